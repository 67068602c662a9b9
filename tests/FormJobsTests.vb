' The form jobs as the host runs them (frmDetail's Shared Subs, each dialog driven from the message
' loop of its ShowDialog), and the rules they rest on.
' Ids 9750-9799 / 97500-97999 (9700-9749 and 97000-97499 are used by AutoReapproTests and GridTests).
Imports System.IO.Compression
Imports C1.Win.C1FlexGrid
Imports Solsys.slTools
Imports Solsys.slCommun
Imports extFenbero

''' <summary>
''' Each test gets a new instance. Dispose undoes what the instance changed outside the database:
''' Idle handlers of dialogs that never showed, queued answers, the Silent switch and the depot id.
''' </summary>
Public Class FormJobsTests
    Implements IDisposable

    ' Depot (a partner store, as the host's is), stores A, B, C (MS_Mag.Ordre 1, 2, 3, carrier FORM9750),
    ' supplier 9754; model 9750: articles 97501-97502 (colour 9750), 97511-97513 (colour 9751).
    Const Depot = 9750, SA = 9751, SB = 9752, SC = 9753
    ''' <summary>
    ''' These are the Application.Idle handlers of OnForm that have not found their form yet; Run
    ''' asserts the list is empty, so a dialog the job never opened fails the test.
    ''' </summary>
    Private ReadOnly pending As New List(Of EventHandler)
    ''' <summary>
    ''' Field initializers run before the constructor body, so this keeps the depot id from before
    ''' New sets Depot; Dispose puts it back.
    ''' </summary>
    Private ReadOnly oldDepot As Integer = gGlobalOptions.IdDepot
    ''' <summary>
    ''' This holds the first exception thrown by any dialog action; later ones are dropped, so Run
    ''' reports the first.
    ''' </summary>
    Private failure As Exception

    Public Sub New()
        StartTest()
        ' The jobs read the depot id from the global options, so FournMag 9750 acts as the depot
        ' in every test here.
        gGlobalOptions.IdDepot = Depot
        ' Deletes come before inserts, so a run after a failed one starts clean. Parcels are also
        ' articles under the same id, so their Article rows are deleted through MS_Colis before
        ' MS_Colis itself. MS_Mag rows get Ordre 1, 2 and 3 from m.id − 9750, and the FORM9750
        ' carrier from the cross join, whose WHERE keeps a single MS_Transport row. The depot 9750
        ' gets no MS_Mag row here.
        Exec("DELETE FROM MS_StockCom WHERE idMag = 9750; DELETE FROM MS_LigneCom WHERE idCom IN (SELECT id FROM Commande WHERE idMag = 9750);
            DELETE FROM LigneCom WHERE idCom IN (SELECT id FROM Commande WHERE idMag = 9750); DELETE FROM Commande WHERE idMag = 9750;
            DELETE FROM MS_LigneLivr WHERE idLivr BETWEEN 9750 AND 9759; DELETE FROM LigneLivr WHERE idLivr BETWEEN 9750 AND 9759;
            DELETE FROM LivraisonRetour WHERE id BETWEEN 9750 AND 9759; DELETE FROM MS_ColisDetail WHERE idColis IN (SELECT id FROM MS_Colis WHERE idMod = 9750);
            DELETE FROM Article WHERE id IN (SELECT id FROM MS_Colis WHERE idMod = 9750); DELETE FROM MS_Colis WHERE idMod = 9750;
            DELETE FROM Article WHERE id BETWEEN 97500 AND 97999; DELETE FROM StockMag WHERE idArt BETWEEN 97500 AND 97999;
            DELETE FROM MS_ArtSansReassort WHERE idArt BETWEEN 97500 AND 97999; DELETE FROM Operations WHERE idMag = 9750;
            DELETE FROM MS_Mag WHERE idMag BETWEEN 9750 AND 9753; DELETE FROM FournMag WHERE id BETWEEN 9750 AND 9754;
            DELETE FROM MS_Transport WHERE transporteur LIKE 'FORM975_'; DELETE FROM MS_Categorie WHERE idCat IN (9750, 9751);
            DELETE FROM Categorie WHERE id IN (9750, 9751); DELETE FROM SousCategorie WHERE id = 9750; DELETE FROM Model WHERE id BETWEEN 9750 AND 9759;
            DELETE FROM couleur WHERE id IN (9750, 9751); DELETE FROM Taille WHERE id BETWEEN 9750 AND 9752;
            INSERT INTO FournMag (id, type, raison_sociale, initiales) VALUES (9750, 2, 'Dépôt formulaires', 'DFO'), (9751, 2, 'Formulaire A', 'FA'),
              (9752, 2, 'Formulaire B', 'FB'), (9753, 2, 'Formulaire C', 'FC'), (9754, 1, 'Fournisseur formulaires', NULL);
            INSERT INTO MS_Transport (transporteur, contrat) VALUES ('FORM9750', 'C9750'), ('FORM9751', 'C9751');
            INSERT INTO MS_Mag (idMag, CodePays, Ordre, CommandeAuto, idTransport)
              SELECT m.id, 'FR', m.id - 9750, 0, t.id FROM FournMag m, MS_Transport t WHERE m.id BETWEEN 9751 AND 9753 AND t.transporteur = 'FORM9750';
            INSERT INTO Categorie (id, nom, IdTva) VALUES (9750, 'Cat formulaires', 1); INSERT INTO SousCategorie (id, nom, idCat) VALUES (9750, 'Sous-cat', 9750);
            INSERT INTO Model (id, nom, idSCat, idFourn, idGri1, visible) VALUES (9750, 'Modèle 9750', 9750, 9754, 0, 1);
            INSERT INTO couleur (id, nom) VALUES (9750, 'Vert'), (9751, 'Gris'); INSERT INTO Taille (id, nom) VALUES (9750, 'S'), (9751, 'M'), (9752, 'L');
            INSERT INTO Article (id, idMod, idCoul, idTail, dernierPA, visible) VALUES (97501, 9750, 9750, 9750, 5, 1), (97502, 9750, 9750, 9751, 5, 1),
              (97511, 9750, 9751, 9750, 5, 1), (97512, 9750, 9751, 9751, 5, 1), (97513, 9750, 9751, 9752, 5, 1)")
        ' This runs after the inserts, so the new carrier manager is built once FORM9750 and
        ' FORM9751 exist.
        ReloadCarriers()
    End Sub

    ''' <summary>The carrier cache must see FORM975x (own method: see AutoReapproTests).</summary>
    Private Shared Sub ReloadCarriers()
        def.transportMgr = New cTransportMgr
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' A handler left attached would keep firing on the shared Application.Idle during later
        ' tests.
        For Each h In pending
            RemoveHandler Application.Idle, h
        Next
        ' Answers that were queued but not used must not answer a prompt of the next test, and
        ' Silent is set back on because some tests switch it off.
        TestAnswers.Silent = True
        TestAnswers.Answers.Clear()
        gGlobalOptions.IdDepot = oldDepot
    End Sub

#Region "Driving the dialogs"
    ''' <summary>Runs action on the next visible form named typeName, from the message loop of its
    ''' ShowDialog; a failure is kept for Run and closes the form.</summary>
    Private Sub OnForm(typeName As String, action As Action(Of Form))
        ' h starts as Nothing so the lambda can refer to itself when it unregisters.
        Dim h As EventHandler = Nothing
        h = Sub(s, e)
                ' Idle is raised whenever the message loop has nothing to do, including inside a
                ' modal ShowDialog, so the handler returns until a visible form of that type
                ' exists. Matching on the type name also catches forms from other assemblies, such
                ' as Solsys.slStVt.frmMultiCrit.
                Dim f = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Visible AndAlso x.GetType.Name = typeName)
                If f Is Nothing Then Return
                ' The handler is unregistered before the action runs. The action can open another
                ' modal dialog whose loop raises Idle again, and this handler must not run twice
                ' on the same form.
                RemoveHandler Application.Idle, h
                pending.Remove(h)
                Try
                    action(f)
                Catch ex As Exception
                    ' Without this catch the exception would go into the form's message loop.
                    ' Closing the form ends its ShowDialog, so the job can return and Run can
                    ' rethrow.
                    If failure Is Nothing Then failure = ex
                    TestAnswers.Silent = True
                    If Not f.IsDisposed AndAlso f.Visible Then f.Close()
                End Try
            End Sub
        ' The handler is registered before the job starts, because the job blocks in ShowDialog
        ' until the form closes.
        pending.Add(h)
        AddHandler Application.Idle, h
    End Sub

    ''' <summary>Runs the job, then reports what failed in its dialogs.</summary>
    Private Sub Run(job As Action)
        ' The job runs on the test thread, and every dialog action runs inside this call from a
        ' modal loop.
        job()
        If failure IsNot Nothing Then Throw New Exception("In a dialog: " & failure.Message, failure)
        ' A handler still waiting means its dialog never appeared.
        Assert.Empty(pending)
    End Sub

    Private Shared Function Find(Of T As Control)(root As Control) As IEnumerable(Of T)
        ' This walks depth-first over every nested child, so controls inside panels or tabs are
        ' found; root itself is not checked.
        Return root.Controls.Cast(Of Control).SelectMany(Function(c) If(TypeOf c Is T, {CType(c, T)}, Enumerable.Empty(Of T)).Concat(Find(Of T)(c)))
    End Function

    ''' <summary>Types text in a cell's editor (picks it in a drop-down list) and validates it.</summary>
    Private Shared Sub Edit(g As C1FlexGrid, r As Integer, c As Integer, text As String)
        ' The cursor moves to the cell before the editor opens, as a user's click would move it.
        g.Select(r, c)
        Assert.True(g.StartEditing(r, c, Nothing), $"cell {r},{c} editable")
        ' A drop-down cell takes the text as its SelectedItem, so the text has to be one of the
        ' list's items; other editors take it as typed.
        If TypeOf g.Editor Is ComboBox Then CType(g.Editor, ComboBox).SelectedItem = text Else g.Editor.Text = text
        ' False means finish without cancelling, so the value goes through the grid's validation.
        Assert.True(g.FinishEditing(False))
    End Sub

    ''' <summary>A click on a check box cell: the cursor moves there, then the box toggles.</summary>
    Private Shared Sub Tick(g As C1FlexGrid, r As Integer, c As Integer)
        g.Select(r, c)
        g.ToggleCheck(r, c)
    End Sub

    Private Shared Sub DoubleClick(g As C1FlexGrid, r As Integer)
        g.Select(r, 1)
        ' OnDoubleClick is protected, so it is called through reflection to raise DoubleClick on
        ' the row just selected; in these grids row 0 is the header.
        GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g, {EventArgs.Empty})
    End Sub

    Private Shared Function RowOf(g As C1FlexGrid, col As Integer, value As Object) As Integer
        ' Only data rows after Rows.Fixed are searched. Comparing as strings lets an Integer id
        ' match a cell holding a Long or text, and Single fails when no row or several rows match.
        Return Enumerable.Range(g.Rows.Fixed, g.Rows.Count - g.Rows.Fixed).Single(Function(r) CStr(g(r, col)) = CStr(value))
    End Function

    Private Shared Function Cells(g As C1FlexGrid, r As Integer) As Integer()
        ' This returns every column but the first as integers, and an empty cell reads as 0: a row
        ' {x, 1, Nothing} gives {1, 0}.
        Return Enumerable.Range(1, g.Cols.Count - 1).Select(Function(c) CInt(g(r, c))).ToArray
    End Function

    ''' <summary>The elements named part of the messages of that type zipped in IN.</summary>
    Private Shared Function Sent(type As String, part As String) As List(Of XElement)
        Dim parts As New List(Of XElement)
        ' Every matching file in the IN folder counts, including files from earlier tests, so
        ' callers pick their message with Single on a reference of their own.
        For Each z In IO.Directory.GetFiles(Utils.DirectoryIn, type & "_*.xml.zip")
            ' Only the first entry of each archive is read.
            Using a = ZipFile.OpenRead(z), s = a.Entries(0).Open()
                parts.AddRange(XDocument.Load(s).Root.Elements(part))
            End Using
        Next
        Return parts
    End Function

    ''' <summary>"code:quantity ..." of the children named line of a message part.</summary>
    Private Shared Function Lines(e As XElement, Optional line As String = "Ligne", Optional code As String = "CodeArticle") As String
        ' The lines are sorted so the comparison does not depend on their order in the message.
        Return Sorted(e.Elements(line).Select(Function(l) l.Element(code).Value & ":" & l.Element("Quantite").Value).ToArray)
    End Function

    Private Shared Function Sorted(ParamArray parts As String()) As String
        ' The comparison is ordinal, so the result does not depend on culture: Sorted("97502:2",
        ' "97501:3") gives "97501:3 97502:2".
        Return String.Join(" ", parts.OrderBy(Function(s) s, StringComparer.Ordinal))
    End Function

    ''' <summary>"id:quantity ..." of two columns of a table, in text order.</summary>
    Private Shared Function Pairs(table As String, idCol As String, qtyCol As String, where As String) As String
        ' GROUP_CONCAT returns all rows as one string "id:qty id:qty", which is split and
        ' re-sorted so row order does not matter. The column names and the where clause are pasted
        ' into the SQL text as given.
        Return Sorted(CStr(Exec($"SELECT GROUP_CONCAT({idCol}, ':', {qtyCol} SEPARATOR ' ') FROM {table} WHERE {where}")).Split(" "c))
    End Function
#End Region

    <Fact>
    Sub MagEditorSavesStoreInfoAndAddsMissingRows()
        OnForm("frmMagExtInfo", Sub(f)
            Dim m = CType(f, frmMagExtInfo), g = m.fgMag
            ' This runs while the dialog is open. The constructor left the depot with no MS_Mag
            ' row, and it now has one reading FR/1000/0.
            Assert.Equal("FR/1000/0", Exec("SELECT CONCAT(CodePays, '/', Ordre, '/', CommandeAuto) FROM MS_Mag WHERE idMag = 9750"))
            Dim r = RowOf(g, g.Cols("id").Index, SA)
            Edit(g, r, g.Cols("CodePays").Index, "BE")
            Edit(g, r, g.Cols("Ordre").Index, "7")
            ' CommandeAuto goes from 0 to 1.
            Tick(g, r, g.Cols("CommandeAuto").Index)
            Edit(g, r, g.Cols("Transporteur").Index, "FORM9751")
            ' Every store needs a carrier before saving (restored below for other tests' stores).
            For i = 1 To g.Rows.Count - 1
                ' Starting the rows at 1 assumes a single fixed row; stores left by other tests
                ' may still have no carrier.
                If g(i, "Transporteur") Is Nothing Then Edit(g, i, g.Cols("Transporteur").Index, "FORM9750")
            Next
            ' Store C's country code left empty: nothing is saved, the dialog stays open.
            Edit(g, RowOf(g, g.Cols("id").Index, SC), g.Cols("CodePays").Index, "")
            m.btOK.PerformClick()
            ' The refused save leaves the dialog open and writes nothing, not even store A's
            ' changes: its country is still FR in the database.
            Assert.True(m.Visible)
            Assert.Equal("FR", Exec("SELECT CodePays FROM MS_Mag WHERE idMag = 9751"))
            Edit(g, RowOf(g, g.Cols("id").Index, SC), g.Cols("CodePays").Index, "FR")
            ' The second OK saves the rows and closes the dialog, which ends the job.
            m.btOK.PerformClick()
        End Sub)
        Try
            Run(AddressOf frmDetail.MagEditor)
        Finally
            ' Stores outside this test's range that the loop gave FORM9750 are reset even on
            ' failure, because the next constructor deletes the FORM975x carriers.
            Exec("UPDATE MS_Mag SET idTransport = NULL WHERE idMag NOT BETWEEN 9750 AND 9753 AND idTransport IN (SELECT id FROM MS_Transport WHERE transporteur = 'FORM9750')")
        End Try

        ' After the save, store A has country BE, order 7, automatic orders on and carrier
        ' FORM9751.
        Assert.Equal("BE/7/1/FORM9751", Exec("SELECT CONCAT(m.CodePays, '/', m.Ordre, '/', m.CommandeAuto, '/', t.transporteur) FROM MS_Mag m JOIN MS_Transport t ON t.id = m.idTransport WHERE m.idMag = 9751"))
    End Sub

    <Fact>
    Sub CatEditorSavesSizesAndAddsZeroRows()
        ' This category has no MS_Categorie row before the editor opens.
        Exec("INSERT INTO Categorie (id, nom, IdTva) VALUES (9751, 'Cat sans tailles', 1)")
        Const sizes = "SELECT CONCAT(poids, '/', longueur, '/', largeur, '/', hauteur) FROM MS_Categorie WHERE idCat = 9751"
        OnForm("frmCatExtInfo", Sub(f)
            Dim c = CType(f, frmCatExtInfo), g = c.fgCat
            ' This is read while the dialog is open, so the zero row exists before any save.
            Assert.Equal("0/0/0/0", Exec(sizes))
            ' Column 0 holds the category id.
            Dim r = RowOf(g, 0, 9751)
            Edit(g, r, g.Cols("poids").Index, "250")
            ' A letter in a number cell is not taken: the cell keeps its number.
            Edit(g, r, g.Cols("poids").Index, "abc")
            Assert.Equal(250, g(r, "poids"))
            Edit(g, r, g.Cols("longueur").Index, "30")
            Edit(g, r, g.Cols("largeur").Index, "20")
            Edit(g, r, g.Cols("hauteur").Index, "4")
            c.btOK.PerformClick()
        End Sub)
        Run(AddressOf frmDetail.CatEditor)

        ' OK saved all four values.
        Assert.Equal("250/30/20/4", Exec(sizes))
    End Sub

    <Fact>
    Sub PrepareANAPRO_ParcelsOfADeliveryThenAReturn()
        ' Note 9750 (type 1) holds 10 of 97501 (S) and 7 of 97502 (M). Note 9751 (type 2) holds 2
        ' of 97501. Both are for supplier 9754 and the depot.
        Exec("INSERT INTO LivraisonRetour (id, type, idMag, idFourn, numero, dateLivr, tempo) VALUES (9750, 1, 9750, 9754, 'BL9750', NOW(), 0), (9751, 2, 9750, 9754, 'BR9751', NOW(), 0);
            INSERT INTO LigneLivr (idLivr, idArt, quantite, prixAchat, prixVente) VALUES (9750, 97501, 10, 5, 10), (9750, 97502, 7, 5, 10), (9751, 97501, 2, 5, 10)")
        OnForm("frmRechBL", Sub(f)
            ' The search dialog's only grid lists the notes, with their id in column 2.
            Dim g = Find(Of C1FlexGrid)(f).Single
            ' This is registered before the double-click, which opens frmLivrColis modally from
            ' inside this action.
            OnForm("frmLivrColis", Sub(l)
                Dim lc = CType(l, frmLivrColis)
                Edit(lc.fgColis, 4, 1, "3")     ' 3 parcels of 10 \ 3 = 3 S and 7 \ 3 = 2 M, 1 and 1 left
                ' Row 6 holds what is left per size: 10 − 3 × 3 = 1 and 7 − 3 × 2 = 1.
                Assert.Equal({1, 1}, Cells(lc.fgColis, 6))
                lc.btOK.PerformClick()
            End Sub)
            DoubleClick(g, RowOf(g, 2, 9750))
            ' Only one frmLivrColis action is registered, so the return note is expected to go
            ' through without that dialog.
            DoubleClick(g, RowOf(g, 2, 9751))
            ' Closing the search dialog ends the job.
            f.Close()
        End Sub)
        Run(AddressOf frmDetail.PrepareANAPRO)

        ' Model 9750 in colour 9750 has a single parcel, and its id is also the article code used
        ' below.
        Dim colis = CLng(Exec("SELECT id FROM MS_Colis WHERE idMod = 9750 AND idCoul = 9750"))
        Assert.Equal("97501:3 97502:2", Pairs("MS_ColisDetail", "idArt", "qtt", $"idColis = {colis}"))
        ' The note's lines are rewritten as 3 parcels plus the 1 S and 1 M left over.
        Assert.Equal(Sorted($"{colis}:3", "97501:1", "97502:1"), Pairs("MS_LigneLivr", "idArtCol", "quantite", "idLivr = 9750"))
        Dim appros = Sent("ANAPRO", "Appro")
        ' An Appro element's Reference is "note id/note number".
        Assert.Equal(Sorted($"{colis}:3", "97501:1", "97502:1"), Lines(appros.Single(Function(a) a.Element("Reference").Value = "9750/BL9750")))
        ' The REFART message describes the parcel by its contents.
        Assert.Equal("97501:3 97502:2", Lines(Sent("REFART", "Colis").Single(Function(c) c.Element("Code").Value = colis.ToString), "Article", "Code"))
        ' 85/17 is 17 units (10 + 7) at the lines' prixAchat of 5.
        Assert.Equal("85/17", Exec("SELECT CONCAT(montant, '/', quantite) FROM Operations WHERE idMag = 9750 AND texte LIKE 'L4 (ANAPRO): Génération ANAPRO_%bon fournisseur BL9750'"))
        ' The return note: its ANAPRO at once.
        Assert.Equal("97501:2", Lines(appros.Single(Function(a) a.Element("Reference").Value = "9751/BR9751")))
        Assert.Equal("20/2", Exec("SELECT CONCAT(montant, '/', quantite) FROM Operations WHERE idMag = 9750 AND texte LIKE 'L4 (ANAPRO):%bon de retour N° BR9751 %'"))
    End Sub

    <Fact>
    Sub LivrColis_ContentsLeftoversAndExistingParcel()
        Exec("INSERT INTO LivraisonRetour (id, type, idMag, idFourn, numero, dateLivr, tempo) VALUES (9752, 1, 9750, 9754, 'BL9752', NOW(), 0);
            INSERT INTO LigneLivr (idLivr, idArt, quantite, prixAchat, prixVente) VALUES (9752, 97501, 12, 5, 10), (9752, 97502, 10, 5, 10)")
        ' This opens the dialog directly on note 9752 rather than through a job; both runs below
        ' use it and expect OK as the result.
        Dim open = Sub()
                       Using f As New frmLivrColis
                           Assert.Equal(DialogResult.OK, f.ShowDialog(9752, 22, 110))
                       End Using
                   End Sub
        OnForm("frmLivrColis", Sub(l)
            Dim lc = CType(l, frmLivrColis), g = lc.fgColis
            ' Rows: 4 parcels, 5 content, 6 left. Content 3 of 12 S: 4 parcels; M: 10 \ 4 = 2, 2 left.
            Edit(g, 5, 1, "3")
            ' Rows 4, 5 and 6 are read in turn: parcels {4, 4}, contents {3, 2} and left {0, 2}.
            Assert.Equal({4, 4, 3, 2, 0, 2}, Cells(g, 4).Concat(Cells(g, 5)).Concat(Cells(g, 6)))
            ' Contents by hand from then on: 3 M in 4 parcels leaves -2, refused.
            Edit(g, 5, 2, "3")
            ' For M, 10 − 3 × 4 = −2.
            Assert.Equal({0, -2}, Cells(g, 6))
            Assert.True(lc.lblErreurReste.Visible)
            ' A negative leftover blocks the save, so OK leaves the dialog open.
            lc.btOK.PerformClick()
            Assert.True(lc.Visible)
            Edit(g, 5, 2, "2")
            ' With 2 M per parcel, 10 − 2 × 4 = 2, so the error label hides.
            Assert.False(lc.lblErreurReste.Visible)
            ' F8 saves as OK does, and closes the dialog.
            GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(lc, {New KeyEventArgs(Keys.F8)})
            ' F8 went through the form's protected OnKeyDown, reached by reflection; the
            ' DialogResult it sets is what ShowDialog returns to open.
            Assert.Equal(DialogResult.OK, lc.DialogResult)
        End Sub)
        Run(open)
        Dim colis = CLng(Exec("SELECT id FROM MS_Colis WHERE idMod = 9750 AND idCoul = 9750"))
        ' All 12 S went into 4 parcels of 3, and the 2 M left over stay as their own line.
        Assert.Equal(Sorted($"{colis}:4", "97502:2"), Pairs("MS_LigneLivr", "idArtCol", "quantite", "idLivr = 9752"))

        ' Again, erasing those lines: the parcel exists, its contents are fixed; 2 more announced.
        TestAnswers.Answers.Enqueue(DialogResult.Yes)
        ' The Yes queued above is the answer to this dialog's question about the note's existing
        ' lines.
        OnForm("frmLivrColis", Sub(l)
            Dim lc = CType(l, frmLivrColis), g = lc.fgColis
            ' The parcel already exists, so its contents row is locked and shows its 3 S and 2 M.
            Assert.False(g.Rows(5).AllowEditing)
            Assert.Equal({3, 2}, Cells(g, 5))
            Edit(g, 4, 1, "2")
            ' What is left is 12 − 3 × 2 = 6 and 10 − 2 × 2 = 6.
            Assert.Equal({6, 6}, Cells(g, 6))
            lc.btOK.PerformClick()
        End Sub)
        Run(open)
        ' The note's lines are now the 2 parcels plus 6 S and 6 M.
        Assert.Equal(Sorted($"{colis}:2", "97501:6", "97502:6"), Pairs("MS_LigneLivr", "idArtCol", "quantite", "idLivr = 9752"))
        ' The 4 parcels announced first left the parcel's stock with their erased line.
        Assert.Equal("1/2", Exec("SELECT CONCAT(COUNT(*), '/', SUM(quantite)) FROM MS_Colis WHERE idMod = 9750"))
    End Sub

    ''' <summary>Depot stock of 97511-97513 and parcel 97520 (2 × 97512, 1 × 97513) with its stock.</summary>
    Private Shared Sub ApproStock(s11 As Integer, s12 As Integer, parcels As Integer)
        Exec($"INSERT INTO StockMag (idArt, idMag, quantite, prixAchatMoy, prixVente, PVSolde, alarm1, alarm2, alarm3) VALUES
              (97511, 9750, {s11}, 5, 10, 10, 0, 0, 0), (97512, 9750, {s12}, 5, 10, 10, 0, 0, 0), (97513, 9750, 10, 5, 10, 10, 0, 0, 0);
            INSERT INTO MS_Colis (id, idMod, idCoul, quantite, qttImmo) VALUES (97520, 9750, 9751, {parcels}, 0);
            INSERT INTO MS_ColisDetail (idColis, idArt, qtt) VALUES (97520, 97512, 2), (97520, 97513, 1)")
    End Sub

    <Fact>
    Sub PrepareCMDCLI_Appro_OrdersPerStoreFromArticlesAndParcels()
        ' The depot holds 20 of 97511, 10 of 97512, 10 of 97513 and 5 parcels 97520.
        ApproStock(20, 10, 5)
        ' Stores A and B are chosen when the entry opens; their quantities sit in columns 3 and 4.
        TestAnswers.Answers.Enqueue({SA, SB})
        OnForm("frmSaisieAppro", Sub(f)
            Dim a = CType(f, frmSaisieAppro), g = a.fgLignesBon
            Edit(g, 3, 1, "97511")      ' quantity prompt cancelled: the entry row takes a code again
            ' The entry cell is empty again.
            Assert.Null(g(3, 1))
            TestAnswers.Answers.Enqueue("2")
            Edit(g, 3, 1, "97511")      ' 2 per store
            Edit(g, 3, 4, "3")          ' store B: 3
            ' Column 2 totals the stores: 2 for A + 3 for B = 5.
            Assert.Equal(5, CInt(g(3, 2)))
            ' The category and supplier of model 9750 narrow the parcel list down to 97520.
            a.cbCat.SelectedValue = 9750
            a.cbFourn.SelectedValue = 9754
            ' The list's current row, its one parcel, is the one the button adds.
            TestAnswers.Answers.Enqueue("1")
            ' The "1" queued just above is the number of parcels per store.
            a.btAddCodeToBon.PerformClick()     ' 1 parcel per store
            ' Row 0 of fgColisList is its header, so the double-click adds nothing and the row
            ' count stays 6.
            DoubleClick(a.fgColisList, 0)       ' on the header: nothing added
            Assert.Equal(6, g.Rows.Count)
            a.btOK.PerformClick()
        End Sub)
        Run(AddressOf frmDetail.PrepareCMDCLI_Appro)

        Dim bcA = CInt(Exec("SELECT id FROM Commande WHERE idMag = 9750 AND idFourn = 9751"))
        Dim bcB = CInt(Exec("SELECT id FROM Commande WHERE idMag = 9750 AND idFourn = 9752"))
        ' Order A's lines hold the parcel opened up: 2 of 97511 and, for its one parcel, 2 of
        ' 97512 and 1 of 97513.
        Assert.Equal("97511:2 97512:2 97513:1", Pairs("LigneCom", "idArt", "quantiteCom", $"idCom = {bcA}"))
        ' MS_LigneCom keeps the entry as typed, with the parcel as one line.
        Assert.Equal("97511:2 97520:1", Pairs("MS_LigneCom", "idArtCol", "quantite", $"idCom = {bcA}"))
        ' Store B's reservation at the depot is its 3 of 97511 plus the parcel's contents.
        Assert.Equal("97511:3 97512:2 97513:1", Pairs("MS_StockCom", "idArt", "quantite", $"idCom = {bcB} AND idMag = 9750"))
        Dim ops = Sent("CMDCLI", "OP")
        Dim opA = ops.Single(Function(o) o.Element("Reference").Value = bcA.ToString)
        ' FORM9750 is store A's own carrier from the constructor, and the message lists the parcel
        ' rather than its contents.
        Assert.Equal({"9751", "FORM9750", "97511:2 97520:1"}, {opA.Element("Destinataire").Element("Code").Value, opA.Element("Transporteur").Value, Lines(opA)})
        Assert.Equal("97511:3 97520:1", Lines(ops.Single(Function(o) o.Element("Reference").Value = bcB.ToString)))
        ' 11 counts units with the parcels opened up: 2 + 2 + 1 for A and 3 + 2 + 1 for B.
        Assert.Equal(11, CInt(Exec("SELECT quantite FROM Operations WHERE idMag = 9750 AND texte LIKE 'L4 (CMDCLI): Génération CMDCLI_%'")))
    End Sub

    <Fact>
    Sub SaisieAppro_ShortStockOfArticlesAndParcelsOrdersNothing()
        ' The depot holds 3 of 97511, 3 of 97512 and 1 parcel 97520.
        ApproStock(3, 3, 1)
        ' Parcel 97521 holds 1 of 97513 and has 5 in stock.
        Exec("INSERT INTO MS_Colis (id, idMod, idCoul, quantite, qttImmo) VALUES (97521, 9750, 9751, 5, 0);
            INSERT INTO MS_ColisDetail (idColis, idArt, qtt) VALUES (97521, 97513, 1)")
        Dim report As String = Nothing
        TestAnswers.Answers.Enqueue({SA, SB})
        OnForm("frmSaisieAppro", Sub(f)
            Dim a = CType(f, frmSaisieAppro), g = a.fgLignesBon
            TestAnswers.Answers.Enqueue("2")
            ' This gives 2 per store, so 4 of 97511 against 3 in stock.
            Edit(g, 3, 1, "97511")
            ' Parcel 97520 on two lines (its stock counts once); 97521 ordered, then not at all.
            For r = 4 To 6
                TestAnswers.Answers.Enqueue("1")
                ' Each 97520 line is 1 per store, so 4 parcels against 1 in stock, and 4 × 2 = 8
                ' of 97512 against 3.
                Edit(g, r, 1, If(r = 6, "97521", "97520"))
            Next
            Edit(g, 6, 3, "0")
            ' Store B's quantity of 97521 is set to 0, after store A's on the line above.
            Edit(g, 6, 4, "0")
            TestAnswers.Answers.Enqueue("1")
            Edit(g, 7, 1, "97501")              ' no stock record at the depot: none in stock
            Assert.Equal(9, g.Rows.Count)
            ' The report shows for real (no test answer); the entry stays open.
            TestAnswers.Silent = False
            ' This is registered inside the action because the report opens modally during btOK's
            ' click; its only TextBox holds the report text.
            OnForm("frmExtendedMessage", Sub(m)
                report = Find(Of TextBox)(m).Single.Text
                m.Close()
            End Sub)
            a.btOK.PerformClick()
            ' Silent goes back on before the cancel, whose confirmation takes the queued Yes.
            TestAnswers.Silent = True
            Assert.True(a.Visible)
            TestAnswers.Answers.Enqueue(DialogResult.Yes)   ' give up the entry
            a.btCancel.PerformClick()
        End Sub)
        Run(AddressOf frmDetail.PrepareCMDCLI_Appro)

        ' There is one line per shortage and none for 97521, and the numbers match the counts
        ' above: 4 − 1 = 3 parcels, 2 of 97501, 4 of 97511 and 8 of 97512.
        Assert.Equal({"Il manque 3 colis en stock pour le code colis 97520",
                      "La quantité commandée pour l'article 97501 (2) est supérieure à la quantité en stock (0)",
                      "La quantité commandée pour l'article 97511 (4) est supérieure à la quantité en stock (3)",
                      "La quantité commandée pour l'article 97512 (8) dans le colis 97520 est supérieure à la quantité en stock (3)"},
                     report.Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries))
        ' Nothing was saved for any store.
        Assert.Equal(0, CInt(Exec("SELECT COUNT(*) FROM Commande WHERE idMag = 9750")))
    End Sub

    <Fact>
    Sub SaisieAppro_SavedAgainAfterAStoreFailedOrdersOnlyTheRest()
        ApproStock(20, 10, 5)
        ' The order of store B is refused once (a database error), then taken.
        Exec("CREATE TRIGGER Refus9752 BEFORE INSERT ON Commande FOR EACH ROW IF NEW.idFourn = 9752 THEN SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'refus'; END IF")
        ' The trigger created above fails only the insert of store B's order, so store A's order
        ' can be written while B's save fails.
        TestAnswers.Answers.Enqueue({SA, SB})
        Try
            OnForm("frmSaisieAppro", Sub(f)
                Dim a = CType(f, frmSaisieAppro), g = a.fgLignesBon
                TestAnswers.Answers.Enqueue("2")
                Edit(g, 3, 1, "97511")
                a.btOK.PerformClick()
                Assert.True(a.Visible)
                ' After the failure, store A's column is 0 because its order was saved, and B
                ' keeps its 2; the total in column 2 is 2.
                Assert.Equal({2, 0, 2}, {CInt(g(3, 2)), CInt(g(3, 3)), CInt(g(3, 4))})
                ' The trigger is dropped from inside the dialog so the second OK succeeds.
                Exec("DROP TRIGGER Refus9752")
                a.btOK.PerformClick()
            End Sub)
            Run(AddressOf frmDetail.PrepareCMDCLI_Appro)
        Finally
            ' IF EXISTS covers both the run where the dialog already dropped the trigger and the
            ' one where it failed before doing so.
            Exec("DROP TRIGGER IF EXISTS Refus9752")
        End Try

        ' There is one order per store with 2 each, so store A was not ordered twice.
        Assert.Equal("9751:97511:2 9752:97511:2", Pairs("Commande c JOIN LigneCom l ON l.idCom = c.id", "CONCAT(c.idFourn, ':', l.idArt)", "l.quantiteCom", "c.idMag = 9750"))
    End Sub

    <Fact>
    Sub PrepareCMDCLI_SharesShortStockAndReservesUnderTheOriginals()
        ' Order F9750 is for store A (3 of 97501, 2 of 97502) and F9751 for store B (4 of 97501).
        ' The depot has 5 of 97501 and 10 of 97502, so 97501 is short by 3 + 4 − 5 = 2.
        Exec("INSERT INTO Commande (id, idMag, idFourn, numero, dateCom, tempo) VALUES (9750, 9750, 9751, 'F9750', NOW(), 0), (9751, 9750, 9752, 'F9751', NOW(), 0);
            INSERT INTO LigneCom (idCom, idArt, quantiteCom, quantiteRest, prixAchat, prixVente) VALUES (9750, 97501, 3, 3, 1, 2), (9750, 97502, 2, 2, 1, 2), (9751, 97501, 4, 4, 1, 2);
            INSERT INTO StockMag (idArt, idMag, quantite, prixAchatMoy, prixVente, PVSolde, alarm1, alarm2, alarm3) VALUES (97501, 9750, 5, 1, 2, 2, 0, 0, 0), (97502, 9750, 10, 1, 2, 2, 0, 0, 0)")
        OnForm("frmRechBCI", Sub(f)
            Dim rb = CType(f, frmRechBCI)
            Assert.True(rb.btPrepareCommand.Visible)
            Assert.Same(rb, rb.btPrepareCommand.FindForm)
            ' This is the carrier chosen for this send, and the sent message carries it instead of
            ' the stores' FORM9750.
            rb.cbTransporteur.SelectedItem = "FORM9751"
            Dim g = Find(Of C1FlexGrid)(f).Single
            DoubleClick(g, RowOf(g, 2, 9750))
            DoubleClick(g, RowOf(g, 2, 9751))
            ' frmCheckBCI opens from btPrepareCommand's click, so it is registered first.
            OnForm("frmCheckBCI", Sub(c)
                Dim ck = CType(c, frmCheckBCI), cg = ck.fgResult
                cg.Refresh()
                ' This searches from row 5 in column 0 for the full text "97501", case sensitive
                ' and without wrapping.
                Dim r = cg.FindRow("97501", 5, 0, True, True, False)
                ' Each sharing button keeps its row number in Tag.
                cg.Controls.OfType(Of Button).Single(Function(b) CInt(b.Tag) = r).PerformClick()
                Assert.Equal({3, 2}, {CInt(cg(r, 5)), CInt(cg(r, 6))})  ' 5 for 3 + 4: the odd unit to the first store
                ck.btOK.PerformClick()
            End Sub)
            rb.btPrepareCommand.PerformClick()
            ' Closing the search dialog ends the job.
            f.Close()
        End Sub)
        Run(AddressOf frmDetail.PrepareCMDCLI)

        Dim ops = Sent("CMDCLI", "OP")
        Dim op1 = ops.Single(Function(o) o.Element("Reference").Value = "9750")
        ' Order 9750 is sent in full with the chosen carrier.
        Assert.Equal({"FORM9751", "97501:3 97502:2"}, {op1.Element("Transporteur").Value, Lines(op1)})
        ' Store B gets what is left: 5 − 3 = 2.
        Assert.Equal("97501:2", Lines(ops.Single(Function(o) o.Element("Reference").Value = "9751")))
        ' The reservations stay under the original orders' ids.
        Assert.Equal("97501:3 97502:2", Pairs("MS_StockCom", "idArt", "quantite", "idCom = 9750 AND idMag = 9750"))
        Assert.Equal("97501:2", Pairs("MS_StockCom", "idArt", "quantite", "idCom = 9751 AND idMag = 9750"))
        ' No order of the depot is left with tempo = 1.
        Assert.Equal(0, CInt(Exec("SELECT COUNT(*) FROM Commande WHERE idMag = 9750 AND tempo = 1")))
        ' The log text ends with both order numbers, in either order.
        Assert.Matches("F975[01], F975[01]$", CStr(Exec("SELECT texte FROM Operations WHERE idMag = 9750 AND texte LIKE 'L4 (CMDCLI): Génération CMDCLI_%'")))
    End Sub

    <Fact>
    Sub CheckBCI_ShareOutOfShortStock()
        ' X (97501): stock 10 for 2 + 5 + 6; Y (97502): no stock record for 3 + 1, order 9755 has Y alone.
        Exec("INSERT INTO Commande (id, idMag, idFourn, numero, dateCom, tempo) VALUES (9752, 9750, 9751, 'F9752', NOW(), 0), (9753, 9750, 9752, 'F9753', NOW(), 0),
              (9754, 9750, 9753, 'F9754', NOW(), 0), (9755, 9750, 9752, 'F9755', NOW(), 0);
            INSERT INTO LigneCom (idCom, idArt, quantiteCom, quantiteRest, prixAchat, prixVente) VALUES (9752, 97501, 2, 2, 1, 2), (9753, 97501, 5, 5, 1, 2),
              (9754, 97501, 6, 6, 1, 2), (9754, 97502, 3, 3, 1, 2), (9755, 97502, 1, 1, 1, 2);
            INSERT INTO StockMag (idArt, idMag, quantite, prixAchatMoy, prixVente, PVSolde, alarm1, alarm2, alarm3) VALUES (97501, 9750, 10, 1, 2, 2, 0, 0, 0)")
        ' The form is opened with Show, not ShowDialog, so its buttons are clicked directly on
        ' this thread without OnForm.
        Using f As New frmCheckBCI
            For Each bc In {9752, 9753, 9754, 9755}
                ' Each order is mapped to a value kept with it (9754 → 754), and the copy keeps
                ' that value, as checked below.
                f.LstBons.Add(bc, bc - 9000)
            Next
            f.Show()
            Dim g = f.fgResult
            ' at reads the cell on the article's row, in the column whose row 2 holds the order
            ' id; order columns start at 5.
            Dim at = Function(art As String, bc As Integer) g(g.FindRow(art, 5, 0, True, True, False), Enumerable.Range(5, g.Cols.Count - 5).Single(Function(c) CInt(g(2, c)) = bc))
            ' Short rows left: saving must be forced; No saves nothing.
            TestAnswers.Answers.Enqueue(DialogResult.No)
            f.btOK.PerformClick()
            Assert.True(f.Visible)
            Assert.Empty(f.LstNewBons)
            ' 10 \ 3 = 3: the 2 fits and stays, 8 left for two: 4 and 4. No stock: all to 0.
            f.btRepartAll.PerformClick()
            ' 97502 has no stock record, so both of its orders get 0.
            Assert.Equal({2, 4, 4, 0, 0}, {at("97501", 9752), at("97501", 9753), at("97501", 9754), at("97502", 9754), at("97502", 9755)}.Select(Function(v) CInt(v)))
            ' 97502 is not in order 9752, so its cell there stays empty.
            Assert.Null(at("97502", 9752))
            f.btOK.PerformClick()

            Assert.False(f.Visible)
            ' The orders changed are copied; the one left with nothing is not sent.
            Dim copies = f.LstNewBons.ToDictionary(Function(id) CInt(Exec($"SELECT client FROM Commande WHERE id = {id}")))
            ' The client column of each copy holds its original's id, so the dictionary maps
            ' original to copy. 9752 kept its 2 and was not copied, while 9755, cut to 0, was
            ' copied.
            Assert.Equal({9753, 9754, 9755}, copies.Keys.OrderBy(Function(i) i))
            ' LstBons now lists 9752 and the copies of 9753 and 9754; 9755 and its copy are gone.
            Assert.Equal({9752, copies(9753), copies(9754)}.OrderBy(Function(i) i), f.LstBons.Keys.OrderBy(Function(i) i))
            ' The copy of 9754 keeps its original's value.
            Assert.Equal(754, f.LstBons(copies(9754)))
            Assert.Equal("97501:4 97502:0", Pairs("LigneCom", "idArt", "quantiteRest", $"idCom = {copies(9754)}"))
            ' The original 9754 keeps its remaining quantities.
            Assert.Equal("97501:6 97502:3", Pairs("LigneCom", "idArt", "quantiteRest", "idCom = 9754"))
            ' The log reports 9755, left with nothing to send.
            Assert.Contains("BON NON TRAITE", f.MessageLog.ToString)
        End Using
    End Sub

    <Fact>
    Sub CheckBCI_FailedSaveKeepsNothingAndGivesTheOrdersBack()
        ' Two short orders of 97501 (stores A then B); B's order is deleted by another user before OK.
        Exec("INSERT INTO Commande (id, idMag, idFourn, numero, dateCom, tempo) VALUES (9756, 9750, 9751, 'F9756', NOW(), 0), (9757, 9750, 9752, 'F9757', NOW(), 0);
            INSERT INTO LigneCom (idCom, idArt, quantiteCom, quantiteRest, prixAchat, prixVente) VALUES (9756, 97501, 4, 4, 1, 2), (9757, 97501, 4, 4, 1, 2);
            INSERT INTO StockMag (idArt, idMag, quantite, prixAchatMoy, prixVente, PVSolde, alarm1, alarm2, alarm3) VALUES (97501, 9750, 6, 1, 2, 2, 0, 0, 0)")
        ' The depot has 6 units of 97501 for orders of 4 + 4.
        Using f As New frmCheckBCI
            f.LstBons.Add(9756, SA)
            f.LstBons.Add(9757, SB)
            f.Show()
            ' The sharing runs before the delete, so the form holds lines of an order that no
            ' longer exists.
            f.btRepartAll.PerformClick()
            Exec("DELETE FROM LigneCom WHERE idCom = 9757; DELETE FROM Commande WHERE id = 9757")
            Try
                ' The save fails on the missing order, and no transaction may be left open.
                Assert.ThrowsAny(Of Exception)(Sub() f.btOK.PerformClick())
                Assert.False(Solsys.slConnect.defs.gTxMgr.HasTransactionInProgress)
            Finally
                ' This rolls back only if the save left a transaction open, so later tests do not
                ' run inside it.
                If Solsys.slConnect.defs.gTxMgr.HasTransactionInProgress Then Solsys.slConnect.defs.gTxMgr.RollbackTransaction()
            End Try
            ' No copy was kept, and the form is back to the two originals.
            Assert.Equal(0, CInt(Exec("SELECT COUNT(*) FROM Commande WHERE idMag = 9750 AND tempo = 1")))
            Assert.Equal({9756, 9757}, f.LstBons.Keys.OrderBy(Function(i) i))
            Assert.Empty(f.LstNewBons)
        End Using
    End Sub

    <Fact>
    Sub ExcludeReapproAddsEveryVariantOfACodeOrOfAFile()
        Dim file = IO.Path.Combine(NewFolder(), "codes.csv")
        ' Reading stops at the empty line, so 97999 is not read.
        IO.File.WriteAllLines(file, {"97501;Chemise", "", "97999"})
        OnForm("frmArtSansReassort", Sub(f)
            Dim a = CType(f, frmArtSansReassort), g = a.fgResult
            ' Code 97512, for stores A and B, is model 9750 in colour 9751, whose variants are
            ' 97511 to 97513.
            TestAnswers.Answers.Enqueue("97512")
            TestAnswers.Answers.Enqueue({SA, SB})
            a.btAdd.PerformClick()
            ' A file: the code before ";" of each line, up to the first empty one.
            TestAnswers.Answers.Enqueue({SC})
            ' The file is loaded for store C; AnswerFileDialog answers the file dialog the button
            ' opens.
            AnswerFileDialog(file)
            a.btChargerUnFichier.PerformClick()
            ' For one article, this lists the store ids (from row 1) of the columns ticked on its
            ' row; an empty cell counts as unticked.
            Dim ticked = Function(art As String) String.Join(",", Enumerable.Range(2, g.Cols.Count - 2).
                Where(Function(c) CBool(If(g(g.FindRow(art, 2, 0, True, True, False), c), False))).Select(Function(c) g(1, c)))
            ' 97502 is ticked for C through the file's 97501, which shares model 9750 and colour
            ' 9750.
            Assert.Equal({"9751,9752", "9751,9752", "9753"}, {ticked("97511"), ticked("97513"), ticked("97502")})
            ' Unticking a record another user has already removed.
            Exec("DELETE FROM MS_ArtSansReassort WHERE idArt = 97501 AND idMag = 9753")
            ' The tick clears 97501 for C, whose record is already gone, and the job is expected
            ' to carry on.
            Tick(g, g.FindRow("97501", 2, 0, True, True, False), Enumerable.Range(2, g.Cols.Count - 2).Single(Function(c) CInt(g(1, c)) = SC))
            f.Close()
        End Sub)
        Run(AddressOf frmDetail.ExcludeReappro)

        ' 97501 is gone, 97502 stays for C, and 97999 never appears.
        Assert.Equal("97502:9753 97511:9751 97511:9752 97512:9751 97512:9752 97513:9751 97513:9752",
                     Pairs("MS_ArtSansReassort", "idArt", "idMag", "idArt BETWEEN 97500 AND 97999"))
    End Sub

    <Fact>
    Sub RetoursWebRefundChangesThePayment()
        ' W9750E comes back later today, W9750F at the very start of the first day searched.
        Exec("DELETE FROM MS_RetourWeb WHERE RefColis LIKE 'W9750%'; DELETE FROM TicketPaiement WHERE idTicket IN (97501, 97502); DELETE FROM Ticket WHERE id IN (97501, 97502);
            INSERT INTO Ticket (id, idCaisse, idVendeur, montant, heure) VALUES (97501, 0, 0, -40, NOW()), (97502, 0, 0, -15, NOW());
            INSERT INTO TicketPaiement (idTicket, type, libelle, montant) VALUES (97501, 0, 'TEMPWEB.', -40), (97502, 0, 'TEMPWEB.', -15);
            INSERT INTO MS_RetourWeb (idTicket, RefColis, CodeClient, DateRetour, recu, rembourse, total, idTicketRetour) VALUES
              (0, 'W9750A', 'C1', NOW() - INTERVAL 1 DAY, 1, 0, 40, 97501), (0, 'W9750B', 'C2', NOW() - INTERVAL 1 DAY, 0, 0, 10, NULL),
              (0, 'W9750C', 'C3', NOW() - INTERVAL 1 DAY, 1, 1, 20, NULL), (0, 'W9750D', 'C4', NOW() - INTERVAL 40 DAY, 1, 0, 30, NULL),
              (0, 'W9750E', 'C5', CURDATE() + INTERVAL 1 DAY - INTERVAL 1 SECOND, 1, 0, 15, 97502), (0, 'W9750F', 'C6', CURDATE() - INTERVAL 30 DAY, 1, 0, 5, NULL)")
        ' A was received yesterday and its ticket 97501 is paid 'TEMPWEB.'; B is not received; C
        ' is already refunded; D is 40 days old; E's ticket is 97502; F falls at the start of the
        ' day 30 days back.
        OnForm("frmWebRetours", Sub(f)
            Dim w = CType(f, frmWebRetours), g = w.fgRetoursList
            Dim mine = Function() Enumerable.Range(1, g.Rows.Count - 1).Select(Function(r) CStr(g(r, 0))).Where(Function(s) s.StartsWith("W9750")).OrderBy(Function(s) s).ToArray
            w.btSearch.PerformClick()
            ' The first search keeps the received, unrefunded returns in the range, so D is too
            ' old and B and C are filtered out.
            Assert.Equal({"W9750A", "W9750E", "W9750F"}, mine())
            w.chkIncludeNonRecus.Checked = True
            w.chkIncludeRemb.Checked = True
            w.btSearch.PerformClick()
            ' The two boxes bring in B and C, while D stays out.
            Assert.Equal({"W9750A", "W9750B", "W9750C", "W9750E", "W9750F"}, mine())
            ' Not received: no refund. Payment type refused: unticked again. Then by cheque.
            Dim rB = RowOf(g, 0, "W9750B"), rA = RowOf(g, 0, "W9750A")
            Tick(g, rB, 5)
            ' B is not received, so its tick is taken back at once.
            Assert.False(CBool(g(rB, 5)))
            ' Cancelling the payment dialog takes A's tick back.
            OnForm("frmWebRetoursPayment", Sub(p) CType(p, frmWebRetoursPayment).btCancel.PerformClick())
            Tick(g, rA, 5)
            Assert.False(CBool(g(rA, 5)))
            OnForm("frmWebRetoursPayment", Sub(p)
                Dim pay = CType(p, frmWebRetoursPayment)
                pay.rbChèque.Checked = True
                pay.btOK.PerformClick()
            End Sub)
            Tick(g, rA, 5)
            Assert.True(CBool(g(rA, 5)))
            ' A return ticked, then removed by another user before OK: its sale's payment stays.
            OnForm("frmWebRetoursPayment", Sub(p)
                CType(p, frmWebRetoursPayment).rbChèque.Checked = True
                CType(p, frmWebRetoursPayment).btOK.PerformClick()
            End Sub)
            Tick(g, RowOf(g, 0, "W9750E"), 5)
            ' E is deleted after the tick and before OK.
            Exec("DELETE FROM MS_RetourWeb WHERE RefColis = 'W9750E'")
            w.btOK.PerformClick()
        End Sub)
        Run(AddressOf frmDetail.RetoursWeb)

        ' Only A is refunded, and E's row is gone.
        Assert.Equal("W9750A:1 W9750B:0 W9750C:1 W9750D:0 W9750F:0", Pairs("MS_RetourWeb", "RefColis", "rembourse", "RefColis LIKE 'W9750%'"))
        ' A's sale payment becomes a cheque (type 2) of the same −40.
        Assert.Equal("2/Chèque/-40.00", Exec("SELECT CONCAT(type, '/', libelle, '/', montant) FROM TicketPaiement WHERE idTicket = 97501"))
        ' E's sale payment is left as it was.
        Assert.Equal("0/TEMPWEB.", Exec("SELECT CONCAT(type, '/', libelle) FROM TicketPaiement WHERE idTicket = 97502"))
    End Sub

    <Fact>
    Sub LivraisonsWebShowsParcelsAndTrackingLinks()
        ' Note 9750 is from yesterday with 3 parcels, 9751 is 40 days old, 9752 is later today and
        ' 9753 falls at the start of the day 30 days back.
        Exec("DELETE FROM MS_WebLivrColisDetail WHERE idWebColis BETWEEN 9750 AND 9752; DELETE FROM MS_WebLivrColis WHERE idWebLivr IN (9750, 9751);
            DELETE FROM MS_WebLivrDetail WHERE idWebLivr IN (9750, 9751); DELETE FROM MS_WebLivr WHERE id BETWEEN 9750 AND 9753;
            INSERT INTO MS_WebLivr (id, OrdrePrep, NbColis, DateFinTraitement) VALUES (9750, 'WEB9750', 3, NOW() - INTERVAL 1 DAY), (9751, 'WEB9751', 1, NOW() - INTERVAL 40 DAY),
              (9752, 'WEB9752', 0, CURDATE() + INTERVAL 1 DAY - INTERVAL 1 SECOND), (9753, 'WEB9753', 0, CURDATE() - INTERVAL 30 DAY);
            INSERT INTO MS_WebLivrDetail (idWebLivr, idArt, qteCom, qteLivr) VALUES (9750, 97501, 2, 2), (9750, 97502, 3, 1);
            INSERT INTO MS_WebLivrColis (id, idWebLivr, rang, transport, reference) VALUES (9750, 9750, 1, 'Colissimo Expert', 'CX9750'),
              (9751, 9750, 2, 'Chronopost 13h', 'CH9751'), (9752, 9750, 3, 'Coursier', 'K9752');
            INSERT INTO MS_WebLivrColisDetail (idWebColis, idArt, qtt) VALUES (9750, 97501, 2), (9751, 97502, 1)")
        OnForm("frmWebLivraisons", Sub(f)
            Dim w = CType(f, frmWebLivraisons)
            Dim rows = Function(g As C1FlexGrid) Enumerable.Range(1, g.Rows.Count - 1).Select(Function(r) String.Join(":", Enumerable.Range(0, g.Cols.Count).Select(Function(c) g(r, c)))).ToArray
            w.btSearch.PerformClick()
            ' 9751 is outside the searched dates.
            Assert.DoesNotContain(rows(w.fgBons), Function(s) s.Contains("WEB9751"))
            ' Whole days: later today and the very start of the first day are in.
            Assert.Contains(rows(w.fgBons), Function(s) s.Contains("WEB9752"))
            Assert.Contains(rows(w.fgBons), Function(s) s.Contains("WEB9753"))
            ' Selecting a note shows its lines as article:ordered:delivered.
            w.fgBons.Select(RowOf(w.fgBons, 1, "WEB9750"), 1)
            Assert.Equal({"97501:2:2", "97502:3:1"}, rows(w.fgArticles).OrderBy(Function(s) s))
            ' Column 3 of fgColis holds the carrier cell of the parcel with that rank.
            Dim link = Function(rang As Integer) w.fgColis(RowOf(w.fgColis, 1, rang), 3)
            ' A tracking link keeps its address in a private field named url, which is read
            ' through reflection.
            Dim url = Function(rang As Integer) CStr(link(rang).GetType.GetField("url", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(link(rang)))
            Assert.Equal("Colissimo Expert", link(1).ToString)
            Assert.EndsWith("colispro=CX9750", url(1))
            ' The second parcel's link also ends with its reference, under another parameter.
            Assert.EndsWith("listeNumeros=CH9751", url(2))
            ' The third parcel's cell holds plain text, not a link.
            Assert.Equal("Coursier", link(3))
            w.fgColis.Select(RowOf(w.fgColis, 1, 2), 1)
            ' Selecting parcel 2 shows its contents, 1 of 97502.
            Assert.Equal({"97502:1"}, rows(w.fgArticlesColis))
            ' A search that finds no note shows no note's details.
            w.dtpFrom.Value = #2000-01-01#
            w.dtpTo.Value = #2000-01-02#
            w.btSearch.PerformClick()
            ' Each grid is down to its one fixed row.
            Assert.Equal({1, 1, 1, 1}, {w.fgBons.Rows.Count, w.fgArticles.Rows.Count, w.fgColis.Rows.Count, w.fgArticlesColis.Rows.Count})
            w.btFermer.PerformClick()
        End Sub)
        Run(AddressOf frmDetail.LivraisonsWeb)
    End Sub

    <Fact>
    Sub ReassortAddsPR2AndFiltersOnCriteria()
        ' Sold in store A: 97561 (model with criteria 9756 and 9757), 97562 (9756 only, no stock), 97563 (none).
        Exec("DELETE FROM mod_crit WHERE idMod BETWEEN 9756 AND 9758; DELETE FROM Critere WHERE id IN (9756, 9757);
            DELETE FROM TicketLigne WHERE idTicket = 97561; DELETE FROM Ticket WHERE id = 97561; DELETE FROM Caisse WHERE id = 9751;
            INSERT INTO Model (id, nom, idSCat, idFourn, idGri1, visible) VALUES (9756, 'M9756', 9750, 9754, 0, 1), (9757, 'M9757', 9750, 9754, 0, 1), (9758, 'M9758', 9750, 9754, 0, 1);
            INSERT INTO Article (id, idMod, idCoul, idTail, dernierPA, visible) VALUES (97561, 9756, 9750, 9750, 5, 1), (97562, 9757, 9750, 9750, 5, 1), (97563, 9758, 9750, 9750, 5, 1);
            INSERT INTO Critere (id, nom) VALUES (9756, 'Crit9756'), (9757, 'Crit9757'); INSERT INTO mod_crit (idMod, idCrit) VALUES (9756, 9756), (9756, 9757), (9757, 9756);
            INSERT INTO Caisse (id, idMag) VALUES (9751, 9751); INSERT INTO Ticket (id, idCaisse, idVendeur, montant, heure) VALUES (97561, 9751, 0, 40, NOW());
            INSERT INTO TicketLigne (idTicket, idArticle, pVente, TVA, pAchat, quantite) VALUES (97561, 97561, 10, 20, 5, 1), (97561, 97562, 10, 20, 5, 2), (97561, 97563, 10, 20, 5, 1);
            INSERT INTO StockMag (idArt, idMag, quantite, prixAchatMoy, prixVente, PVSolde, alarm1, alarm2, alarm3) VALUES
              (97561, 9751, 3, 3.33, 10, 10, 0, 0, 0), (97562, 9751, 0, 5, 10, 10, 0, 0, 0), (97563, 9751, 2, 4, 10, 10, 0, 0, 0)")
        ' The job works on store A, whose sales are ticket 97561 at till 9751.
        gMagSelector.MonoSelection = SA
        OnForm("frmReassort", Sub(f)
            Dim ra = CType(f, frmReassort), g = Find(Of C1FlexGrid)(f).Single
            ' The search button is found by its caption.
            Dim search = Find(Of Button)(f).Single(Function(b) b.Text = "Rechercher")
            Dim sold = Function() Enumerable.Range(1, g.Rows.Count - 1).Select(Function(r) CLng(g(r, 1))).OrderBy(Function(i) i).ToArray
            Assert.Equal({97561L, 97562L, 97563L}, sold())
            Assert.Equal("P.R. 2", g.Cols(16).Caption)
            ' 9.99 matches 97561's stock of 3 × its prixAchatMoy of 3.33; 97562, with 0 in stock,
            ' shows nothing.
            Assert.Equal(9.99, CDbl(g(RowOf(g, 1, 97561), 16)), 6)
            Assert.Null(g(RowOf(g, 1, 97562), 16))
            ' Models having both criteria.
            ra.rbIncludeCrit.Checked = True
            ' Criteria 9756 and 9757 are picked, and the text joins them with "et".
            TestAnswers.Answers.Enqueue({9756, 9757})
            ra.btMoreCrit.PerformClick()
            Assert.Equal("Crit9756 et Crit9757", ra.tbCrit.Text)
            search.PerformClick()
            ' Only model 9756 has both criteria.
            Assert.Equal({97561L}, sold())
            ' Models having neither: any of them, asked in the real dialog.
            ra.rbExcludeCrit.Checked = True
            TestAnswers.Silent = False
            OnForm("frmMultiCrit", Sub(m)
                ' IsOr makes the choice "ou".
                CType(m, Solsys.slStVt.frmMultiCrit).IsOr = True
                CType(m.AcceptButton, Button).PerformClick()
            End Sub)
            ra.btMoreCrit.PerformClick()
            TestAnswers.Silent = True
            Assert.Equal("Crit9756 ou Crit9757", ra.tbCrit.Text)
            search.PerformClick()
            ' Excluding models with either criterion drops 9756 and 9757, which leaves 97563 of
            ' model 9758.
            Assert.Equal({97563L}, sold())
            f.Close()
        End Sub)
        Run(AddressOf frmDetail.Reassort)
    End Sub
End Class
