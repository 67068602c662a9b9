' Stand-in for the host's FTP client (slTools.FTPclient, FTPdirectory, FTPfileInfo): real FTP through
' FtpWebRequest. Paths are relative to the server's root; host may carry a port ("127.0.0.1:2121").
Imports System.Net

Namespace Solsys.slTools

    Public Class FTPclient
        Private ReadOnly host As String
        Private ReadOnly credentials As NetworkCredential

        Public Sub New(ByVal host As String, ByVal user As String, ByVal password As String)
            Me.host = host
            credentials = New NetworkCredential(user, password)
        End Sub

        Private Function Request(ByVal remotePath As String, ByVal method As String) As FtpWebRequest
            Dim req = CType(WebRequest.Create("ftp://" & host & "/" & remotePath.TrimStart("/"c)), FtpWebRequest)
            req.Credentials = credentials
            req.Method = method
            req.UseBinary = True
            req.KeepAlive = False
            Return req
        End Function

        Public Function Upload(ByVal localFile As String, ByVal remotePath As String) As Boolean
            Try
                Dim req = Request(remotePath, WebRequestMethods.Ftp.UploadFile)
                Using stream = req.GetRequestStream(), source = IO.File.OpenRead(localFile)
                    source.CopyTo(stream)
                End Using
                req.GetResponse().Close()
                Return True
            Catch ex As WebException
                SolsysMessage.Show("Envoi de " & localFile & " impossible:", ex.Message, "FTP")
                Return False
            End Try
        End Function

        Public Function Download(ByVal remotePath As String, ByVal localFile As String, ByVal permitOverwrite As Boolean) As Boolean
            If Not permitOverwrite AndAlso IO.File.Exists(localFile) Then Return False
            Try
                Using response = Request(remotePath, WebRequestMethods.Ftp.DownloadFile).GetResponse(),
                      target = IO.File.Create(localFile)
                    response.GetResponseStream().CopyTo(target)
                End Using
                Return True
            Catch ex As WebException
                SolsysMessage.Show("Réception de " & remotePath & " impossible:", ex.Message, "FTP")
                Return False
            End Try
        End Function

        Public Function FtpDelete(ByVal remotePath As String) As Boolean
            Try
                Request(remotePath, WebRequestMethods.Ftp.DeleteFile).GetResponse().Close()
                Return True
            Catch ex As WebException
                SolsysMessage.Show("Suppression de " & remotePath & " impossible:", ex.Message, "FTP")
                Return False
            End Try
        End Function

        ''' <summary>Lists a remote folder (Unix-style LIST lines). Errors are thrown.</summary>
        Public Function ListDirectoryDetail(ByVal directory As String) As FTPdirectory
            Dim result As New FTPdirectory
            Using response = Request(directory, WebRequestMethods.Ftp.ListDirectoryDetails).GetResponse(),
                  reader As New IO.StreamReader(response.GetResponseStream())
                Dim line As String = reader.ReadLine()
                Do While line IsNot Nothing
                    ' "-rw-r--r-- 1 owner group 1234 Dec 16 02:20 name": the name is the 9th field.
                    Dim fields = line.Split(New Char() {" "c}, 9, StringSplitOptions.RemoveEmptyEntries)
                    If fields.Length = 9 Then result.Add(New FTPfileInfo With {.Filename = fields(8).TrimStart(), .IsDirectory = fields(0).StartsWith("d")})
                    line = reader.ReadLine()
                Loop
            End Using
            Return result
        End Function
    End Class

    Public Class FTPfileInfo
        Public Property Filename As String
        Public Property IsDirectory As Boolean
    End Class

    Public Class FTPdirectory
        Inherits List(Of FTPfileInfo)

        ''' <summary>The files (not folders) whose extension is the one given, without its dot.</summary>
        Public Function GetFiles(ByVal extension As String) As List(Of FTPfileInfo)
            Return FindAll(Function(f) Not f.IsDirectory AndAlso f.Filename.EndsWith("." & extension, StringComparison.OrdinalIgnoreCase))
        End Function
    End Class

End Namespace
