' Stands in for ComponentOne C1Ribbon (C1.Win.C1Ribbon): the VisualStyle names the forms pass to the
' host, and the C1StatusBar the host's search forms carry.
Imports System.ComponentModel

Namespace C1.Win.C1Ribbon

    Public Enum VisualStyle
        Office2007Blue
        Office2007Silver
        Office2010Black
    End Enum

    ''' <summary>A status strip docked at the bottom of its form.</summary>
    Public Class C1StatusBar
        Inherits StatusStrip
        Implements ISupportInitialize

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
