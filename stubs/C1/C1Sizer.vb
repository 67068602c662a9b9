' Stands in for ComponentOne C1Sizer (C1.Win.C1Sizer): a panel whose children keep their designed
' bounds, scaled in proportion when the panel is resized.
Imports System.ComponentModel

Namespace C1.Win.C1Sizer

    Public Enum AutoSizeEnum
        Grid
    End Enum

    Public Class C1Sizer
        Inherits Panel
        Implements ISupportInitialize

        Private designSize As Size
        Private ReadOnly designBounds As New Dictionary(Of Control, Rectangle)

        ''' <summary>Kept as given; the layout is the proportional one described above.</summary>
        Public Property GridDefinition As String
        Public Shadows Property AutoSizeMode As AutoSizeEnum
        Public Property SplitterWidth As Integer

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        ''' <summary>Takes the current size and child bounds as the design to scale from.</summary>
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            designSize = Size
            designBounds.Clear()
            For Each c As Control In Controls
                designBounds(c) = c.Bounds
            Next
        End Sub

        Protected Overrides Sub OnLayout(e As LayoutEventArgs)
            MyBase.OnLayout(e)
            If designSize.Width <= 0 OrElse designSize.Height <= 0 OrElse Size = designSize Then Return
            Dim fx = Width / designSize.Width, fy = Height / designSize.Height
            For Each kv In designBounds
                If kv.Key.Parent Is Me Then
                    kv.Key.Bounds = New Rectangle(CInt(kv.Value.X * fx), CInt(kv.Value.Y * fy), CInt(kv.Value.Width * fx), CInt(kv.Value.Height * fy))
                End If
            Next
        End Sub
    End Class
End Namespace
