' Stands in for ComponentOne C1Zip (C1.Win.C1Zip): reading a zip file's entries and extracting them,
' on System.IO.Compression.
Imports System.IO
Imports System.IO.Compression

Namespace C1.Win.C1Zip

    Public Class C1ZipFile
        Private archive As ZipArchive

        ''' <summary>Opens an existing zip file for reading.</summary>
        Public Sub Open(fileName As String)
            Close()
            archive = ZipFile.OpenRead(fileName)
        End Sub

        Public ReadOnly Property Entries As C1ZipEntryCollection
            Get
                Return New C1ZipEntryCollection(archive)
            End Get
        End Property

        Public Sub Close()
            If archive IsNot Nothing Then archive.Dispose()
            archive = Nothing
        End Sub
    End Class

    Public Class C1ZipEntry
        Friend Sub New(fileName As String)
            Me.FileName = fileName
        End Sub
        ''' <summary>Path of the entry inside the zip.</summary>
        Public ReadOnly Property FileName As String
    End Class

    Public Class C1ZipEntryCollection
        Implements IEnumerable(Of C1ZipEntry)

        Private ReadOnly archive As ZipArchive
        Friend Sub New(archive As ZipArchive)
            Me.archive = archive
        End Sub

        ''' <summary>Writes one entry to <paramref name="destFileName"/>, replacing the file.</summary>
        Public Sub Extract(entryName As String, destFileName As String)
            Dim entry = archive.GetEntry(entryName)
            If entry Is Nothing Then Throw New FileNotFoundException("No such entry in the zip file", entryName)
            entry.ExtractToFile(destFileName, True)
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of C1ZipEntry) Implements IEnumerable(Of C1ZipEntry).GetEnumerator
            Return archive.Entries.Select(Function(e) New C1ZipEntry(e.FullName)).GetEnumerator()
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class
End Namespace
