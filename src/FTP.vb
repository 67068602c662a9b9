' Handles the FTP exchange with the server set in My.Settings: files are uploaded to IN, zip
' listings are read from IN or OUT, and files in OUT are downloaded, archived under OUT/Archives
' or deleted. Each call builds its own FTPclient from the host, user and password settings, so
' calls share no connection. Send, GetFileList and GetOUTFile first call CheckParam, which stops
' the operation when any of the three settings is empty.
Imports Solsys.slTools
Module FTP
    ''' <summary>
    ''' Shows the message itself, so callers just return False or exit without reporting again.
    ''' </summary>
    Private Function CheckParam() As Boolean
        If My.Settings.FTPHost.Length = 0 OrElse My.Settings.FTPUser.Length = 0 OrElse My.Settings.FTPPassword.Length = 0 Then
            SolsysMessage.Show("Vous devez aller dans les options pour configurer les paramètrse FTP", "FTP")
            Return False
        Else
            Return True
        End If
    End Function

    Friend Function Send(ByVal fileName As String) As Boolean
        If CheckParam() = False Then Return False
        Dim sMFtp As New FTPclient(My.Settings.FTPHost, My.Settings.FTPUser, My.Settings.FTPPassword)
        ' Only the bare file name is kept remotely, e.g. C:\Envoi\a.xml.zip is uploaded as
        ' IN/a.xml.zip.
        Return sMFtp.Upload(fileName, "IN/" & System.IO.Path.GetFileName(fileName))
    End Function

    Friend Sub GetINFileList(ByRef fileList As List(Of String))
        GetFileList("/IN", fileList)
    End Sub

    Friend Sub GetOUTFileList(ByRef fileList As List(Of String))
        GetFileList("/OUT", fileList)
    End Sub

    Private Sub GetFileList(ByVal directory As String, ByRef fileList As List(Of String))
        If CheckParam() = False Then Exit Sub
        Try
            Dim sMFtp As New FTPclient(My.Settings.FTPHost, My.Settings.FTPUser, My.Settings.FTPPassword)
            Dim subList As FTPdirectory = sMFtp.ListDirectoryDetail(directory)
            ' Only entries returned by GetFiles("zip") are added; fileList is appended to, not
            ' cleared, and on error keeps the names added before the failure.
            For Each zipFile As FTPfileInfo In subList.GetFiles("zip")
                fileList.Add(zipFile.Filename)
            Next
        Catch ex As Exception
            SolsysMessage.Show("Une erreur s'est produite durant la récupération de la liste:", cTools.GetFullExceptionText(ex), "FTP")
        End Try
    End Sub

    Friend Function GetOUTFile(ByVal fileName As String, destDir As String) As Boolean
        If CheckParam() = False Then Return False
        Dim sMFtp As New FTPclient(My.Settings.FTPHost, My.Settings.FTPUser, My.Settings.FTPPassword)
        ' destDir is expected without a trailing separator: C:\Recu and a.zip give C:\Recu\a.zip.
        Dim destFileName As String = destDir & "\" & fileName
        If My.Computer.FileSystem.FileExists(destFileName) Then
            ' Answering No returns False before any transfer, leaving the local file untouched.
            If SolsysMessage.Show("Le fichier " & destFileName & " existe déjà. Voulez-vous le remplacer ?", "Réception de fichiers", SolsysMessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Return False
        End If
        Return sMFtp.Download("/OUT/" & fileName, destFileName, True)
    End Function

    Friend Function ArchiveOUT(ByVal filename As String) As Boolean
        Dim sMFtp As New FTPclient(My.Settings.FTPHost, My.Settings.FTPUser, My.Settings.FTPPassword)
        ' The archive copy is uploaded from the local file under its bare name.
        Return sMFtp.Upload(filename, "OUT/Archives/" & System.IO.Path.GetFileName(filename))
    End Function

    Friend Function DeleteOUTFile(ByVal filename As String) As Boolean
        Dim sMFtp As New FTPclient(My.Settings.FTPHost, My.Settings.FTPUser, My.Settings.FTPPassword)
        Return sMFtp.FtpDelete("/OUT/" & filename)
    End Function

End Module
