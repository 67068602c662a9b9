Imports Solsys.slTools

Public Class frmReceive
    Inherits Solsys.slBase.frmBaseDlg

    Private Sub frmReceive_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        SetIcon(My.Resources.Resources.FtpReceive_16)
        lblFTPOutDirectory.Text = My.Settings.FTPHost & "/OUT/"
        lblReceiveDirectory.Text = Utils.DirectoryOut
        RefreshLocalFileList()
        RefreshRemoteFileList()
    End Sub

    'Permet de mettre à jour la liste des fichiers locaux déjà reçus
    Private Sub RefreshLocalFileList()
        lstLocal.Items.Clear()
        ' Only top-level *.xml.zip files are listed as received.
        For Each file As String In My.Computer.FileSystem.GetFiles(Utils.DirectoryOut, Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly, "*.xml.zip")
            lstLocal.Items.Add(System.IO.Path.GetFileName(file))
        Next
    End Sub

    'Permet de mettre à jour la liste de fichiers distants qu'il y a à recevoir
    Private Sub RefreshRemoteFileList()
        Using wndStatus As New frmStatus
            wndStatus.DisplayImage = Solsys.slTools.frmStatus.StatusImageEnum.Wait
            wndStatus.Show("Récupération de la liste des fichiers sur le site")
            cLstRemote.Items.Clear()
            Dim lstFiles As New List(Of String)()
            Call FTP.GetOUTFileList(lstFiles)
            For Each file As String In lstFiles
                cLstRemote.Items.Add(file)
            Next
            lstFiles.Clear()
        End Using
    End Sub

    'Récupération des fichiers cochés dans la liste des fichiers distants
    Private Sub ReceiveFiles()
        Using wndStatus As New frmStatus
            wndStatus.DisplayImage = Solsys.slTools.frmStatus.StatusImageEnum.Wait
            For Each obj As Object In cLstRemote.CheckedItems
                ' Utils.DirectoryOut is joined without a separator, so it must end with one to
                ' form the local path.
                Dim localFileName As String = Utils.DirectoryOut & obj.ToString
                wndStatus.Show("Réception du fichier: " & obj.ToString)
                If FTP.GetOUTFile(obj.ToString, Utils.DirectoryOut) Then
                    wndStatus.Show("Archivage du fichier distant: " & obj.ToString)
                    ' The delete runs only after the archive succeeds, so a remote file is never
                    ' removed without being archived. Any failure stops the loop, and files
                    ' already handled stay received.
                    If FTP.ArchiveOUT(localFileName) AndAlso FTP.DeleteOUTFile(obj.ToString) Then
                        ' archivage OK sur le site -> on peut continuer à dépiler les fichiers sélectionnés
                    Else
                        Exit For
                    End If
                Else
                    Exit For
                End If
            Next
        End Using
        ' Both lists are rebuilt even after a failure, so they show what actually moved. Remote
        ' check marks are lost.
        RefreshLocalFileList()
        RefreshRemoteFileList()
    End Sub

    Private Sub btReceive_Click(sender As System.Object, e As System.EventArgs) Handles btReceive.Click
        ReceiveFiles()
    End Sub
End Class
