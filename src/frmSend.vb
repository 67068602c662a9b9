' Form that uploads locally prepared .xml.zip files from DirectoryIn to the FTP IN folder. On load
' it lists the local candidates and the zip files already on the server. The user checks files and
' clicks Send. Each file sent successfully is logged, moved with its optional .log companion into
' DirectoryInArchive, and removed from the list. The remote list is then reloaded.
Imports System.Data.Linq
Public Class frmSend

    Private Sub frmSend_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.SetIcon(My.Resources.FtpSend_16)
        lblSendDirectory.Text = DirectoryIn
        lblFTPInDirectory.Text = My.Settings.FTPHost & "/IN/"
        'On envoit depuis le répertoire "A évoyer"
        For Each filename As String In My.Computer.FileSystem.GetFiles(DirectoryIn, FileIO.SearchOption.SearchTopLevelOnly, "*.xml.zip")
            ' Only bare names are listed; SendFiles rebuilds the full path by prefixing
            ' DirectoryIn.
            cLstLocal.Items.Add(System.IO.Path.GetFileName(filename))
        Next

        'On récupère la liste de fichier sur le site
        RefreshRemoteFileList()
    End Sub

    Private Sub RefreshRemoteFileList()
        Using sF As New Solsys.slTools.frmStatus
            sF.DisplayImage = Solsys.slTools.frmStatus.StatusImageEnum.simgWait
            sF.Show("Récupération de la liste des fichiers sur le site")
            ' Cleared before fetching, so a failed fetch, already reported in GetFileList, leaves
            ' the list empty rather than stale.
            lstRemote.Items.Clear()
            Dim fileList As New List(Of String)
            FTP.GetINFileList(fileList)
            For Each filename As String In fileList
                lstRemote.Items.Add(filename)
            Next
            fileList.Clear()
        End Using
    End Sub

    Private Sub SendFiles()
        Using sF As New Solsys.slTools.frmStatus
            Dim doneList As New List(Of Object)
            sF.DisplayImage = Solsys.slTools.frmStatus.StatusImageEnum.simgWait
            'On s'assure du répertoire d'envoi
            If My.Computer.FileSystem.DirectoryExists(DirectoryInArchive) = False Then
                My.Computer.FileSystem.CreateDirectory(DirectoryInArchive)
            End If
            For Each lstItem In cLstLocal.CheckedItems
                ' Plain concatenation, so DirectoryIn must end with a separator: C:\Envoi\ and
                ' a.xml.zip give C:\Envoi\a.xml.zip.
                Dim filename As String = DirectoryIn + lstItem.ToString
                sF.Show("Envoi de fichier: " & lstItem.ToString)
                If FTP.Send(filename) Then
                    Solsys.slCommun.Utils.LogOperation(Solsys.slCommun.defs.gGlobalOptions.IdDepot, "L4 (FTP): Envoi de " & lstItem.ToString, 0, 0, Solsys.slBase.TypeOperation.toFileFlag, 0, False, False)
                    ' Items are removed only after the loop, because changing cLstLocal.Items
                    ' would invalidate the CheckedItems enumeration in progress.
                    doneList.Add(lstItem)
                    'Dans tous les cas on déplace
                    My.Computer.FileSystem.MoveFile(filename, DirectoryInArchive + lstItem.ToString, True)
                    If My.Computer.FileSystem.FileExists(filename & ".log") Then
                        ' The .log file keeps its pairing with the zip by taking the same archived
                        ' name plus .log.
                        My.Computer.FileSystem.MoveFile(filename & ".log", DirectoryInArchive + lstItem.ToString & ".log", True)
                    End If


                Else
                    ' The first failed upload stops the batch; later checked files stay in
                    ' DirectoryIn and in the list.
                    Exit For
                End If
            Next
            For Each lstItem In doneList
                cLstLocal.Items.Remove(lstItem)
            Next
        End Using
        RefreshRemoteFileList()
    End Sub

    Private Sub btSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSend.Click
        SendFiles()
    End Sub

End Class
