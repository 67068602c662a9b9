' Stand-in for the host's barcode voucher entry (frmSaisieCB): loads a code file ("code;quantity"
' lines), lets the user add or remove codes, and saves the voucher of the kind asked with its lines
' and its stock effect.
Namespace Solsys.slBons
    Public Class frmSaisieCB
        Inherits Solsys.slBase.frmBaseDlg

        ''' <summary>File of lines "code;quantity" (code = article id or EAN) loaded when the dialog opens.</summary>
        Public Property CodeFileName As String
        ''' <summary>Reason written into the voucher.</summary>
        Public Property Motif As String = ""
        ''' <summary>Store issuing the voucher (its stock moves; the depot for internal orders).</summary>
        Public Property IdMag As Integer
        ''' <summary>Destination store (internal orders).</summary>
        Public Property IdDest As Integer
        ''' <summary>Saves without showing the dialog.</summary>
        Public Property AutoValidation As Boolean
        ''' <summary>How the lines of an internal order are priced for the destination store.</summary>
        Public Property InitialTypeRetro As Solsys.slBase.TypeRetro = Solsys.slBase.TypeRetro.PRIX_DE_REVIENT
        ''' <summary>Margin (%) over cost when InitialTypeRetro is MARGE.</summary>
        Public Property MargeRetro As Double

        Public ReadOnly Property SuccessfullySaved As Boolean
        Public ReadOnly Property IdBon As Integer
        Public ReadOnly Property NumBon As String = ""
        Public ReadOnly Property QteBon As Integer
        Public ReadOnly Property TotalBon As Double

        ''' <summary>LivraisonRetour.type of the notes written here (after TypeBonLivraison's 1 delivery and 2 return).</summary>
        Private Const NoteCreation As Byte = 3, NoteCasse As Byte = 4

        Private typeBon As Solsys.slBase.TypeBon
        Private ReadOnly lines As New DataTable
        Private ReadOnly lblInfo As New Label With {.Dock = DockStyle.Top, .Height = 24, .TextAlign = ContentAlignment.MiddleLeft}
        Private ReadOnly tbCode As New TextBox With {.Location = New Point(50, 30), .Width = 140}
        Private ReadOnly nudQte As New NumericUpDown With {.Location = New Point(235, 30), .Width = 60, .Minimum = 1, .Maximum = 100000}
        Private ReadOnly dgLignes As New DataGridView With {.Location = New Point(4, 60), .Size = New Size(592, 300), .ReadOnly = True,
            .AllowUserToAddRows = False, .RowHeadersVisible = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect,
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
        Private ReadOnly lblTotal As New Label With {.Location = New Point(4, 372), .AutoSize = True}
        Private ReadOnly lblErreur As New Label With {.Location = New Point(4, 392), .Size = New Size(420, 30), .ForeColor = Color.Red}

        Public Sub New()
            ClientSize = New Size(600, 430)
            lines.Columns.Add("Code", GetType(Long))
            lines.Columns.Add("Désignation", GetType(String))
            lines.Columns.Add("Quantité", GetType(Integer))
            lines.Columns.Add("Prix", GetType(Decimal))
            lines.Columns.Add("P.V.", GetType(Decimal))
            lines.PrimaryKey = {lines.Columns("Code")}
            dgLignes.DataSource = lines
            Dim btAdd As New Button With {.Text = "Ajouter", .Location = New Point(305, 28)}
            Dim btSave As New Button With {.Text = "Enregistrer", .Location = New Point(430, 395)}
            Dim btCancel As New Button With {.Text = "Annuler", .Location = New Point(515, 395), .DialogResult = DialogResult.Cancel}
            Controls.AddRange({lblInfo, New Label With {.Text = "Code :", .Location = New Point(4, 33), .AutoSize = True}, tbCode,
                               New Label With {.Text = "Qté :", .Location = New Point(200, 33), .AutoSize = True}, nudQte, btAdd,
                               dgLignes, lblTotal, lblErreur, btSave, btCancel})
            AcceptButton = btAdd
            CancelButton = btCancel
            AddHandler btAdd.Click, Sub()
                                        AddCode(tbCode.Text.Trim, CInt(nudQte.Value))
                                        tbCode.Clear()
                                        tbCode.Focus()
                                    End Sub
            AddHandler btSave.Click, Sub()
                                         Save()
                                         If SuccessfullySaved Then DialogResult = DialogResult.OK
                                     End Sub
            AddHandler lines.RowDeleted, Sub() ShowTotal()
        End Sub

        ''' <summary>
        ''' Opens the entry of a voucher of that kind, loaded with CodeFileName. With AutoValidation
        ''' it is saved at once; in tests the next answer of TestAnswers is DialogResult.Cancel to
        ''' give up, anything else to save.
        ''' </summary>
        Public Overloads Function ShowDialog(ByVal type As Solsys.slBase.TypeBon) As DialogResult
            typeBon = type
            _SuccessfullySaved = False
            _IdBon = 0
            _NumBon = ""
            lines.Clear()
            lblErreur.Text = ""
            Select Case type
                Case Solsys.slBase.TypeBon.Creation
                    Text = "Bon de création de stock"
                Case Solsys.slBase.TypeBon.Casse
                    Text = "Bon de casse"
                Case Else
                    Text = "Bon de commande interne"
            End Select
            lblInfo.Text = String.Format("{0} - {1}{2}{3}", Text, StoreName(IdMag),
                                         If(type = Solsys.slBase.TypeBon.SAI_MAG, " vers " & StoreName(IdDest), ""),
                                         If(String.IsNullOrEmpty(Motif), "", " - " & Motif))
            If Not String.IsNullOrEmpty(CodeFileName) Then
                For Each line In IO.File.ReadAllLines(CodeFileName)
                    Dim fields = line.Split({";"c, ","c, vbTab(0)}, StringSplitOptions.RemoveEmptyEntries)
                    If fields.Length > 0 Then AddCode(fields(0).Trim, If(fields.Length > 1, CInt(fields(1).Trim), 1))
                Next
            End If
            Dim autoSave = AutoValidation
            If Not autoSave AndAlso Solsys.slTools.TestAnswers.Active Then
                If Equals(Solsys.slTools.TestAnswers.NextAnswer(), DialogResult.Cancel) Then Return DialogResult.Cancel
                autoSave = True
            End If
            If Not autoSave Then Return ShowDialog()
            Save()
            Return If(SuccessfullySaved, DialogResult.OK, DialogResult.Abort)
        End Function

        ''' <summary>Adds quantity units of an article given by id or EAN; unknown codes are listed as errors.</summary>
        Private Sub AddCode(ByVal code As String, ByVal quantity As Integer)
            If code = "" Then Return
            Dim id As Long
            If Not Long.TryParse(code, id) Then id = -1
            Dim art = Solsys.slBase.FormsDb.Query(
                "SELECT a.id, CONCAT(COALESCE(m.nom, ''), ' ', COALESCE(c.nom, ''), ' ', COALESCE(t.nom, '')) AS descr, " &
                "COALESCE(s.prixAchatMoy, a.dernierPA) AS pa, COALESCE(s.prixVente, 0) AS pv, COALESCE(d.marge, 0) AS margeDest " &
                "FROM Article a LEFT JOIN Model m ON m.id = a.idMod LEFT JOIN couleur c ON c.id = a.idCoul LEFT JOIN Taille t ON t.id = a.idTail " &
                "LEFT JOIN StockMag s ON s.idArt = a.id AND s.idMag = @p1 LEFT JOIN FournMag d ON d.id = @p2 " &
                "WHERE a.id = @p0 OR a.codeB_EAN = @p3", id, IdMag, IdDest, code)
            If art.Rows.Count = 0 Then
                lblErreur.Text &= If(lblErreur.Text = "", "Codes inconnus : ", ", ") & code
                Return
            End If
            Dim a = art.Rows(0)
            Dim existing = lines.Rows.Find(a("id"))
            If existing IsNot Nothing Then
                existing("Quantité") = CInt(existing("Quantité")) + quantity
            Else
                lines.Rows.Add(a("id"), a("descr"), quantity, Math.Round(CDec(a("pa")) * (1 + CDec(RetroPercent(CDec(a("margeDest")))) / 100), 2), a("pv"))
            End If
            ShowTotal()
        End Sub

        ''' <summary>Percent added to the cost price: only internal orders are priced for their destination.</summary>
        Private Function RetroPercent(ByVal destMarge As Decimal) As Double
            If typeBon <> Solsys.slBase.TypeBon.SAI_MAG Then Return 0
            Select Case InitialTypeRetro
                Case Solsys.slBase.TypeRetro.MARGE
                    Return MargeRetro
                Case Solsys.slBase.TypeRetro.POUR_CENT_DIRECT
                    Return destMarge
                Case Else
                    Return 0
            End Select
        End Function

        Private Sub ShowTotal()
            _QteBon = 0
            _TotalBon = 0
            For Each r As DataRow In lines.Rows
                If r.RowState = DataRowState.Deleted Then Continue For
                _QteBon += CInt(r("Quantité"))
                _TotalBon += CInt(r("Quantité")) * CDbl(r("Prix"))
            Next
            lblTotal.Text = String.Format("{0} article(s), total {1:c}", _QteBon, _TotalBon)
        End Sub

        Private Shared Function StoreName(ByVal id As Integer) As String
            Return CStr(Solsys.slBase.FormsDb.Execute("SELECT raison_sociale FROM FournMag WHERE id = @p0", id))
        End Function

        ''' <summary>
        ''' Writes the voucher in one transaction: an internal order (Commande + LigneCom, from IdMag to
        ''' IdDest, no stock moved until delivery) or a stock creation / breakage note (LivraisonRetour +
        ''' LigneLivr) with the stock of IdMag raised / lowered.
        ''' </summary>
        Private Sub Save()
            lines.AcceptChanges()
            ShowTotal()
            If lines.Rows.Count = 0 Then
                Solsys.slTools.SolsysMessage.Show("Le bon ne contient aucune ligne.", Text)
                Return
            End If
            Dim tx = Solsys.slConnect.defs.gTxMgr
            tx.StartTransaction()
            Try
                Dim sign = If(typeBon = Solsys.slBase.TypeBon.Casse, -1, 1)
                If typeBon = Solsys.slBase.TypeBon.SAI_MAG Then
                    Solsys.slBase.FormsDb.Execute("INSERT INTO Commande (idMag, idFourn, dateCom, obs, remise, etat, comRetro, tempo) VALUES (@p0, @p1, @p2, @p3, 0, 0, @p4, 0)",
                                                  IdMag, IdDest, Now, Motif, RetroPercent(0))
                Else
                    Solsys.slBase.FormsDb.Execute("INSERT INTO LivraisonRetour (type, idMag, idFourn, dateLivr, pointe, obs, tempo) VALUES (@p0, @p1, @p2, @p3, 1, @p4, 0)",
                                                  If(typeBon = Solsys.slBase.TypeBon.Casse, NoteCasse, NoteCreation), IdMag, IdDest, Now, Motif)
                End If
                _IdBon = CInt(Solsys.slBase.FormsDb.Execute("SELECT LAST_INSERT_ID()"))
                _NumBon = CStr(_IdBon)
                Solsys.slBase.FormsDb.Execute(If(typeBon = Solsys.slBase.TypeBon.SAI_MAG, "UPDATE Commande", "UPDATE LivraisonRetour") & " SET numero = @p0 WHERE id = @p1", _NumBon, _IdBon)
                For Each r As DataRow In lines.Rows
                    If typeBon = Solsys.slBase.TypeBon.SAI_MAG Then
                        Solsys.slBase.FormsDb.Execute("INSERT INTO LigneCom (idCom, idArt, quantiteCom, quantiteRest, prixAchat, prixVente, prixAchatExpediteur) " &
                                                      "SELECT @p0, @p1, @p2, @p2, @p3, @p4, COALESCE((SELECT prixAchatMoy FROM StockMag WHERE idArt = @p1 AND idMag = @p5), @p3)",
                                                      _IdBon, r("Code"), r("Quantité"), r("Prix"), r("P.V."), IdMag)
                    Else
                        Solsys.slBase.FormsDb.Execute("INSERT INTO LigneLivr (idLivr, idArt, quantite, prixAchat, prixVente) VALUES (@p0, @p1, @p2, @p3, @p4)",
                                                      _IdBon, r("Code"), r("Quantité"), r("Prix"), r("P.V."))
                        Solsys.slBase.FormsDb.Execute("INSERT INTO StockMag (idArt, idMag, quantite, prixAchatMoy, prixVente, PVSolde, alarm1, alarm2, alarm3) " &
                                                      "VALUES (@p0, @p1, @p2, @p3, @p4, @p4, 0, 0, 0) ON DUPLICATE KEY UPDATE quantite = quantite + @p2",
                                                      r("Code"), IdMag, sign * CInt(r("Quantité")), r("Prix"), r("P.V."))
                    End If
                Next
                tx.CommitTransaction()
                _SuccessfullySaved = True
            Catch ex As Exception
                tx.RollbackTransaction()
                _IdBon = 0
                _NumBon = ""
                Solsys.slTools.SolsysMessage.Show("Le bon n'a pas pu être enregistré.", ex.Message, Text)
            End Try
        End Sub
    End Class
End Namespace
