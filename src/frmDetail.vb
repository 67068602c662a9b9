' Provides the Shared entry points of a module: AddMenuItems registers menu entries whose fourth
' argument matches the name of one of the Subs below, and most of those Subs open a dialog or run
' a read, generate or update routine. A Shared one-minute timer is started by InitModule and
' started or stopped again by Options. On each tick it calls OnReapTimer, which runs automatic
' restocking for up to two weekly schedules kept in My.Settings. InitModule, Options and
' OnReapTimer share lastMinute, which marks the last minute checked so that each scheduled minute
' fires once. UpdateExtModule replaces the module's files from a zip archive, moving existing
' files aside so the new ones take effect after a restart.
Imports System.Data.SqlClient
Imports System.Xml.Serialization
Imports System.IO
Imports Solsys.slTools
Imports Solsys.slCommun
Imports Solsys.slConnect
Imports Solsys.DataInterface
Imports Solsys.slBase
Imports Solsys.slBons
Imports Solsys.slStVt
Imports C1.Win.C1Zip

Public Class frmDetail

    ''' <summary>
    ''' A WinForms timer, so Tick runs on the UI thread between messages, including while a modal
    ''' dialog opened by this class is showing.
    ''' </summary>
    Private Shared reappTimer As New System.Windows.Forms.Timer
    ''' <summary>
    ''' The last minute a tick has checked. Each tick checks every minute since, so a late or
    ''' skipped tick still runs a restock due in between, once.
    ''' </summary>
    Private Shared lastMinute As Date = Now.Date.AddHours(Now.Hour).AddMinutes(Now.Minute - 1)

#Region " Module "

    Shared Sub InitModule()
        ' 60000 ms. A tick runs the restocks due since the minute the previous tick checked.
        reappTimer.Interval = 60000 'Timer d'une minute

        ' With neither schedule active the timer stays stopped until Options turns it on.
        If My.Settings.ReaproAuto1Active OrElse My.Settings.ReaproAuto2Active Then reappTimer.Start()

        ' The handler is attached only here; Options only starts or stops the timer and never
        ' attaches it again.
        AddHandler reappTimer.Tick, AddressOf OnReapTimer
    End Sub

    Shared Sub AddMenuItems(ByRef buttons As ArrayList)

        'Réperatoire de données module
        If My.Settings.DataDirectory Is Nothing OrElse My.Settings.DataDirectory.Length = 0 Then
            My.Settings.DataDirectory = Application.StartupPath & "\Data"
            My.Settings.Save()
        End If

        Dim dest As extDefs.cMenuDest

        ' The fourth argument is the name of the Shared Sub in this class that the entry stands
        ' for, here Options; this first entry also carries a tab image.
        dest = New extDefs.cMenuDest("Fenbero", "Outils", "Options", "Options", My.Resources.Options_32)
        dest.tabImage = My.Resources.LogoMS_32
        buttons.Add(dest)

        buttons.Add(New extDefs.cMenuDest("Fenbero", "Outils", "Informations magasins", "MagEditor", My.Resources.Caisse_Base_32, "Paramètres avancés des magasins"))
        buttons.Add(New extDefs.cMenuDest("Fenbero", "Outils", "Informations catégories", "CatEditor", My.Resources.categ_32, "Paramètres avancés des catégories"))
        buttons.Add(New extDefs.cMenuDest("Fenbero", "Outils", "Rapports", "ShowReport", My.Resources.Operations_32, "Affichage des rapports"))
        buttons.Add(New extDefs.cMenuDest("Fenbero", "Outils", "Mise à jour", "UpdateExtModule", My.Resources.update_32, "Mise à jour du module"))

        buttons.Add(New extDefs.cMenuDest("Fenbero", "Livraison fournisseur", "Préparation colis", "PrepareANAPRO", My.Resources.BL_Base_32, "Préparation d'un message d'approvisionnement"))
        buttons.Add(New extDefs.cMenuDest("Fenbero", "Livraison fournisseur", "Validation de préparation", "ReadCRAPRO", My.Resources.BL_Valid_32, "Validation d'un message de compte rendu d'approvisionnement"))

        buttons.Add(New extDefs.cMenuDest("Fenbero", "Approvisionnements", "Préparation commande", "PrepareCMDCLI_Appro", My.Resources.BCI_CodeBarre_32, "Préparation d'un message de commandes internes pour approvisionnement"))
        buttons.Add(New extDefs.cMenuDest("Fenbero", "Approvisionnements", "Validation livraison", "ReadCRPCMD_Appro", My.Resources.BI_Base_32, "Validation d'un message de livraisons internes d'approvisionnement"))

        buttons.Add(New extDefs.cMenuDest("Fenbero", "Commandes internes", "Générer commande", "PrepareCMDCLI", My.Resources.BCI_Rech_32, "Préparation d'un message de commandes internes d'articles"))
        buttons.Add(New extDefs.cMenuDest("Fenbero", "Commandes internes", "Validation livraison", "ReadCRPCMD", My.Resources.BI_Base_32, "Validation d'un message de livraisons internes d'articles"))

        buttons.Add(New extDefs.cMenuDest("Fenbero", "Commandes internes"))

        buttons.Add(New extDefs.cMenuDest("Fenbero", "Commandes internes", "Reappro automatique", "ForceReapAuto", My.Resources.Caisse_ReaAuto_32, "Lance la procédure de réapprovisionnement des magasins sélectionnés comme automatiques sur un nombre de jours donnés"))
        buttons.Add(New extDefs.cMenuDest("Fenbero", "Commandes internes", "Exclusion de réappro", "ExcludeReappro", My.Resources.Caisse_ReaAuto_32, "Empèche certains code produits d'être pris en compte dans les réassorts automatiques"))

        buttons.Add(New extDefs.cMenuDest("Fenbero", "Stocks", "Préparation reférentiel articles", "PrepareREFART", My.Resources.ArtRef_32, "Préparation d'un message contenant le référentiel complet des articles"))

        buttons.Add(New extDefs.cMenuDest("Fenbero", "Stocks"))

        buttons.Add(New extDefs.cMenuDest("Fenbero", "Stocks", "Validation etat des stocks", "ReadSTKETA", My.Resources.Stock_32, "Validation de l'état des stocks"))
        buttons.Add(New extDefs.cMenuDest("Fenbero", "Stocks", "Mouvement de stock", "ReadSTKMVT", My.Resources.StockMvt_32, "Validation d'un mouvement de stock"))

        buttons.Add(New extDefs.cMenuDest("Fenbero", "FTP", "Envoi de fichiers", "SendFTP", My.Resources.FtpSend_32, "Envoi de fichiers par FTP"))
        buttons.Add(New extDefs.cMenuDest("Fenbero", "FTP", "Réception de fichiers", "ReceiveFTP", My.Resources.FtpReceive_32, "Réception de fichiers par FTP"))

        buttons.Add(New extDefs.cMenuDest("Fenbero", "Web", "Préparation articles", "PrepareWebArt", My.Resources.ArtRef_32, "Préparation d'un fichier CSV de codes d'articles pour intégration dans le site Web"))
        buttons.Add(New extDefs.cMenuDest("Fenbero", "Web", "Gestion des retours", "RetoursWeb", My.Resources.ArtRef_32, "Gestion des retours de produits du site Web"))
        buttons.Add(New extDefs.cMenuDest("Fenbero", "Web", "Gestion des livraisons", "LivraisonsWeb", My.Resources.ArtRef_32, "Gestion des livraisons des clients Web"))

        ' Unlike the entries above, this one is placed in another tab and group and maps to
        ' Reassort.
        buttons.Add(New extDefs.cMenuDest("rbTabCaisses", "rbGrpCaisseConsult", "cmd_CaisseReassort", "Reassort", My.Resources.CaisseArtVendus_32, "Liste des articles vendus pour réassort"))

    End Sub

#End Region

    Shared Sub Options()
        Using dlg As New frmOptions

            dlg.ShowDialog()

        End Using

        ' Applies the new settings without a restart: the timer runs only while at least one
        ' schedule is active. A timer started again does not catch up on the time it was stopped.
        If Not reappTimer.Enabled Then lastMinute = Now.Date.AddHours(Now.Hour).AddMinutes(Now.Minute - 1)
        ' Stopping the timer ends the calls to OnReapTimer, and lastMinute keeps the last checked
        ' minute until the line above resets it on the next start.
        If My.Settings.ReaproAuto1Active OrElse My.Settings.ReaproAuto2Active Then reappTimer.Start() Else reappTimer.Stop()
    End Sub

    Shared Sub MagEditor()
        Using dlg As New frmMagExtInfo

            dlg.ShowDialog()

        End Using
    End Sub

    Shared Sub CatEditor()
        Using dlg As New frmCatExtInfo

            dlg.ShowDialog()

        End Using
    End Sub

    Shared Sub ShowReport()

        Using dlg As New frmOperations
            ' The operations dialog opens with its FilterBeginOperation set to "L4" before it is
            ' shown.
            dlg.FilterBeginOperation = "L4"
            dlg.ShowDialog()
        End Using

    End Sub

    Shared Sub UpdateExtModule()
        Dim fName As String
        Using dlg As New OpenFileDialog
            dlg.Title = "Mise à jour du module"
            dlg.Filter = "Archive de mise à jour|*.zip"
            ' Cancelling the file dialog leaves every module file untouched.
            If dlg.ShowDialog <> DialogResult.OK Then Exit Sub
            fName = dlg.FileName
        End Using

        ' Files are extracted beside this assembly, wherever it was loaded from, and each entry
        ' keeps its relative path from the archive.
        Dim moduleDir As String = IO.Path.GetDirectoryName(GetType(frmDetail).Assembly.Location)
        Dim zip As New C1ZipFile
        zip.Open(fName)
        For Each entry As C1ZipEntry In zip.Entries
            Dim destFile As String = IO.Path.Combine(moduleDir, entry.FileName)
            ' The archive's folders are created, and their files extracted into them.
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(destFile))
            If entry.FileName.EndsWith("/") Then Continue For
            ' A loaded assembly can be renamed but not overwritten.
            If IO.File.Exists(destFile) Then IO.File.Delete(destFile & ".old") : IO.File.Move(destFile, destFile & ".old")
            zip.Entries.Extract(entry.FileName, destFile)
        Next
        zip.Close()

        ' The old assemblies stay loaded until the program restarts, so the new files are not in
        ' use yet.
        SolsysMessage.Show("Le module a été mis à jour.", "Redémarrez le programme pour utiliser la nouvelle version.", "Mise à jour du module")
    End Sub

    Shared Sub PrepareANAPRO()
        Using dlg As New frmRechBL
            dlg.ShowDialog()
        End Using
    End Sub

    Shared Sub ReadCRAPRO()
        CRAPRO.Read()
    End Sub

    Shared Sub PrepareCMDCLI_Appro()
        Using dlg As New frmSaisieAppro
            dlg.ShowDialog()
        End Using
    End Sub

    Shared Sub ReadCRPCMD_Appro()
        CRPCMD.Read_Appro()
    End Sub

    Shared Sub PrepareCMDCLI()
        Using dlg As New frmRechBCI
            dlg.ShowDialog()
        End Using
    End Sub

    Shared Sub ReadCRPCMD()
        CRPCMD.Read()
    End Sub

    Shared Sub ForceReapAuto()
        Dim rep As String = cTools.GetInput("Entrez le nombre de jours à générer", 1, "3")
        If rep Is Nothing Then Return
        ' Cancelling returns Nothing and stops here, and text that is not numeric is silently
        ' ignored. CInt rounds, so "2.5" passes IsNumeric and generates 2 days, because it rounds
        ' half to even.
        If IsNumeric(rep) Then Call cAutoCMDCLI.AutoGenerateCMDCLI(CInt(rep))
    End Sub

    Shared Sub ExcludeReappro()
        Using dlg As New frmArtSansReassort
            dlg.ShowDialog()
        End Using
    End Sub

    Private Shared Sub OnReapTimer(ByVal sender As Object, ByVal e As EventArgs)

        ' A tick skipped while a transaction is open is caught up by the next one.
        If gTxMgr.HasTransactionInProgress Then Return
        ' since is the last minute already checked; the new lastMinute is the current time
        ' truncated to the minute, so the window is the interval after since up to and including
        ' lastMinute.
        Dim since As Date = lastMinute
        lastMinute = Now.Date.AddHours(Now.Hour).AddMinutes(Now.Minute)

        'Réassort automatique?
        If My.Settings.ReaproAuto1Active Then
            ' The full weekday name of the current culture is compared without regard to case, so
            ' the setting must be written in that culture's language.
            If Now.ToString("dddd").ToLower = My.Settings.ReaproAuto1Jour.ToLower Then
                ' The due time is today at the configured hour and minute; the seconds of the
                ' setting are dropped.
                Dim due1 As Date = Today.AddHours(My.Settings.ReaproAuto1Heure.Hour).AddMinutes(My.Settings.ReaproAuto1Heure.Minute)
                ' For a 10:05 schedule: since 10:04, tick at 10:05:30 sets lastMinute to 10:05, so
                ' 10:05 > 10:04 and 10:05 <= 10:05 and the restock runs. On the next tick since is
                ' 10:05 and the restock does not run again. If the 10:05 tick had returned early,
                ' the 10:06 tick would have since 10:04 and would still run it.
                If due1 > since Then
                    ' The configured minute is due once, at the first tick from that minute on.
                    If due1 <= lastMinute Then
                        cAutoCMDCLI.AutoGenerateCMDCLI(My.Settings.ReaproAuto1NbrJours)
                    End If
                End If
            End If
        End If

        ' The second schedule is checked on its own with the same window, so when both fall into
        ' the same window both run, one after the other, on the same tick.
        If My.Settings.ReaproAuto2Active Then
            If Now.ToString("dddd").ToLower = My.Settings.ReaproAuto2Jour.ToLower Then
                Dim due2 As Date = Today.AddHours(My.Settings.ReaproAuto2Heure.Hour).AddMinutes(My.Settings.ReaproAuto2Heure.Minute)
                If due2 > since Then
                    If due2 <= lastMinute Then
                        cAutoCMDCLI.AutoGenerateCMDCLI(My.Settings.ReaproAuto2NbrJours)
                    End If
                End If
            End If
        End If


    End Sub

    Shared Sub PrepareREFART()
        ' GenREFART builds the full item reference data, SaveREFART writes it and returns the file
        ' path, and CompressFile returns the path of the compressed file, which the message then
        ' shows.
        Dim file As String = cXMLGen.SaveREFART(cXMLGen.GenREFART)
        file = Utils.CompressFile(file)

        SolsysMessage.Show("Le fichier " & file & " a été généré.", "Génération REFART")
    End Sub

    Shared Sub ReadSTKETA()
        ' Reads and validates a stock status message.
        STKETA.Read()
    End Sub

    Shared Sub ReadSTKMVT()
        ' Reads and validates a stock movement message.
        STKMVT.Read()
    End Sub

    Shared Sub SendFTP()
        ' Each remaining Sub shows its dialog modally and disposes of it when the dialog closes.
        Using dlg As New frmSend

            dlg.ShowDialog()

        End Using
    End Sub

    Shared Sub ReceiveFTP()
        Using dlg As New frmReceive

            dlg.ShowDialog()

        End Using
    End Sub

    Shared Sub PrepareWebArt()
        Using dlg As New frmWebArticles

            dlg.ShowDialog()

        End Using
    End Sub

    Shared Sub RetoursWeb()
        Using dlg As New frmWebRetours

            dlg.ShowDialog()

        End Using
    End Sub

    Shared Sub LivraisonsWeb()
        Using dlg As New frmWebLivraisons

            dlg.ShowDialog()

        End Using
    End Sub

    Shared Sub Reassort()

        ' This is the target of the last entry in AddMenuItems, the one placed outside the Fenbero
        ' tab.
        Using dlg As New frmReassort

            dlg.ShowDialog()

        End Using

    End Sub

End Class
