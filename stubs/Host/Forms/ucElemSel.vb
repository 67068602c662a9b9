' Stand-in for the host's single-store picker of its search dialogs (elemSel): the partner stores
' in a drop-down list.
Namespace Solsys.slCommun
    Public Class ucElemSel
        Inherits UserControl

        Private ReadOnly cbElem As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(60, 2), .Width = 200}
        Private ids As List(Of Integer)

        Public Sub New()
            Size = New Size(264, 26)
            Controls.Add(New Label With {.Text = "Magasin :", .Location = New Point(0, 5), .AutoSize = True})
            Controls.Add(cbElem)
        End Sub

        ''' <summary>Id of the chosen store; at first gMagSelector.MonoSelection, else the first store.</summary>
        Public Property MonoSelectionId As Integer
            Get
                If ids Is Nothing Then SelectId(gMagSelector.MonoSelection)
                Return If(cbElem.SelectedIndex < 0, 0, ids(cbElem.SelectedIndex))
            End Get
            Set(ByVal value As Integer)
                SelectId(value)
            End Set
        End Property

        Private Sub SelectId(ByVal value As Integer)
            If ids Is Nothing Then
                ids = New List(Of Integer)
                Dim stores = gMagSelector.ElemList
                For i = 0 To stores.Count - 1
                    ids.Add(CInt(stores(i)("id")))
                    cbElem.Items.Add(stores(i)("raison_sociale"))
                Next
            End If
            cbElem.SelectedIndex = If(ids.Contains(value), ids.IndexOf(value), Math.Min(0, ids.Count - 1))
        End Sub
    End Class
End Namespace
