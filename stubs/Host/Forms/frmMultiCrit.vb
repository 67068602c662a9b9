' Stand-in for the host's criteria picker (frmMultiCrit): ticks model criteria of a C1 view
' (id, nom) and says whether any or all of them must match.
Namespace Solsys.slStVt
    Public Class frmMultiCrit
        Inherits Solsys.slBase.frmBaseDlg

        Private ReadOnly lstCrit As New CheckedListBox With {.Location = New Point(8, 8), .Size = New Size(284, 250), .CheckOnClick = True}
        Private ReadOnly rbOr As New RadioButton With {.Text = "Au moins un critère", .Location = New Point(8, 264), .AutoSize = True}
        Private ReadOnly rbAnd As New RadioButton With {.Text = "Tous les critères", .Location = New Point(150, 264), .AutoSize = True, .Checked = True}
        Private ids As New List(Of Integer)

        Public Sub New()
            Text = "Sélection des critères"
            ClientSize = New Size(300, 324)
            FormBorderStyle = FormBorderStyle.FixedDialog
            MinimizeBox = False
            MaximizeBox = False
            Dim btOk As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(136, 292)}
            Dim btCancel As New Button With {.Text = "Annuler", .DialogResult = DialogResult.Cancel, .Location = New Point(217, 292)}
            Controls.AddRange({lstCrit, rbOr, rbAnd, btOk, btCancel})
            AcceptButton = btOk
            CancelButton = btCancel
        End Sub

        ''' <summary>True: a model needs one of the criteria; False: all of them.</summary>
        Public Property IsOr As Boolean
            Get
                Return rbOr.Checked
            End Get
            Set(ByVal value As Boolean)
                rbOr.Checked = value
                rbAnd.Checked = Not value
            End Set
        End Property

        ''' <summary>
        ''' Shows the criteria of dv with those of selection ticked. In tests the next answer of
        ''' TestAnswers is the list of criterion ids to tick (Nothing = cancel).
        ''' </summary>
        Public Overloads Function ShowDialog(ByVal dv As C1.Data.C1DataView, ByVal selection As ArrayList) As DialogResult
            lstCrit.Items.Clear()
            ids.Clear()
            For i = 0 To dv.Count - 1
                ids.Add(CInt(dv(i)("id")))
                lstCrit.Items.Add(dv(i)("nom"), selection.Contains(ids(i)))
            Next
            If Not Solsys.slTools.TestAnswers.Active Then Return ShowDialog()
            Dim answer = TryCast(Solsys.slTools.TestAnswers.NextAnswer(), IEnumerable)
            If answer Is Nothing Then Return DialogResult.Cancel
            For i = 0 To ids.Count - 1
                lstCrit.SetItemChecked(i, answer.Cast(Of Object).Any(Function(id) CInt(id) = ids(i)))
            Next
            Return DialogResult.OK
        End Function

        Public ReadOnly Property CountChecked As Integer
            Get
                Return lstCrit.CheckedIndices.Count
            End Get
        End Property

        ''' <summary>The ticked criteria, joined with "ou" or "et".</summary>
        Public ReadOnly Property ReadableCritList As String
            Get
                Return String.Join(If(IsOr, " ou ", " et "), lstCrit.CheckedItems.Cast(Of Object))
            End Get
        End Property

        ''' <summary>Replaces the content of list with the ids of the ticked criteria.</summary>
        Public Sub FillCritList(ByVal list As ArrayList)
            list.Clear()
            For Each i As Integer In lstCrit.CheckedIndices
                list.Add(ids(i))
            Next
        End Sub
    End Class
End Namespace

Namespace Syvoza.slStVt
    Public Class frmMultiCrit
        Inherits Solsys.slStVt.frmMultiCrit
    End Class
End Namespace
