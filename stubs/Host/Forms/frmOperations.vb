' Stand-in for the host's operations-log viewer (frmOperations): the Operations rows, newest first,
' optionally only those whose text starts with FilterBeginOperation.
Namespace Solsys.slCommun
    Public Class frmOperations
        Inherits Solsys.slBase.frmBaseDlg

        ''' <summary>Only the operations whose text starts with this ("" = all).</summary>
        Public Property FilterBeginOperation As String = ""

        Private ReadOnly dgOperations As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
            .AllowUserToDeleteRows = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .RowHeadersVisible = False,
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells}

        Public Sub New()
            Text = "Rapports des opérations"
            ClientSize = New Size(800, 450)
            Dim btClose As New Button With {.Text = "Fermer", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.Cancel}
            Controls.Add(dgOperations)
            Controls.Add(btClose)
            CancelButton = btClose
        End Sub

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            dgOperations.DataSource = Solsys.slBase.FormsDb.Query(
                "SELECT o.dateOp AS Date, m.raison_sociale AS Magasin, o.texte AS Opération, o.montant AS Montant, o.quantite AS Quantité " &
                "FROM Operations o LEFT JOIN FournMag m ON m.id = o.idMag WHERE o.texte LIKE CONCAT(@p0, '%') ORDER BY o.dateOp DESC, o.id DESC",
                FilterBeginOperation)
            MyBase.OnLoad(e)
        End Sub
    End Class
End Namespace
