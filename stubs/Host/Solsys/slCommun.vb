' Stand-in for the host's common library (slCommun): global options, the Utils module (exchange
' folders, message files, operations log), SqlUtils, workstation settings and the inventory file format.
Imports System.Data.Common
Imports System.IO.Compression
Imports Solsys.slConnect
Imports Solsys.slTools

Namespace Solsys.slCommun

    Public Class cGlobalOptions
        ''' <summary>Id of the central depot (FournMag.id).</summary>
        Public Property IdDepot As Integer
        Public Property FormatInventaire As String = ""
    End Class

    Public Module defs
        Public gGlobalOptions As New cGlobalOptions
    End Module

    ''' <summary>
    ''' Exchange folders under ExchangeDirectory (created on first use, each ending with a separator):
    ''' IN (messages to send), IN/Archives (sent), OUT (received), OUT/Archives (processed).
    ''' </summary>
    Public Module Utils
        ''' <summary>Root of the host's exchange folders, set by the host at start.</summary>
        Public Property ExchangeDirectory As String

        ''' <summary>Whether the current user may see purchase prices.</summary>
        Public Property CanViewPA As Boolean = True

        Private Function Folder(ByVal ParamArray parts As String()) As String
            Dim path = IO.Path.Combine(ExchangeDirectory, IO.Path.Combine(parts))
            IO.Directory.CreateDirectory(path)
            Return path & IO.Path.DirectorySeparatorChar
        End Function

        Public ReadOnly Property DirectoryIn As String
            Get
                Return Folder("IN")
            End Get
        End Property

        Public ReadOnly Property DirectoryInArchive As String
            Get
                Return Folder("IN", "Archives")
            End Get
        End Property

        Public ReadOnly Property DirectoryOut As String
            Get
                Return Folder("OUT")
            End Get
        End Property

        ''' <summary>New path "&lt;type&gt;_&lt;timestamp&gt;.xml" in DirectoryIn, used by no file yet.</summary>
        Public Function GetFileName(ByVal messageType As String) As String
            Dim name As String
            Dim n = 0
            Do
                name = String.Format("{0}{1}_{2:yyyyMMdd_HHmmss}{3}.xml", DirectoryIn, messageType, Now, If(n = 0, "", "_" & n))
                n += 1
            Loop While IO.File.Exists(name) OrElse IO.File.Exists(name & ".zip")
            Return name
        End Function

        ''' <summary>Zips the file into "&lt;file&gt;.zip", deletes the file and returns the zip's path.</summary>
        Public Function CompressFile(ByVal fileName As String) As String
            Dim zipName = fileName & ".zip"
            IO.File.Delete(zipName)
            Using archive = ZipFile.Open(zipName, ZipArchiveMode.Create)
                archive.CreateEntryFromFile(fileName, IO.Path.GetFileName(fileName))
            End Using
            IO.File.Delete(fileName)
            Return zipName
        End Function

        ''' <summary>
        ''' Lets the user pick a received message (*.xml.zip in DirectoryOut) and returns the XML
        ''' extracted beside it, or Nothing when cancelled.
        ''' </summary>
        Public Function GetMessageFile(ByVal messageType As String) As String
            Dim zipName As String
            If TestAnswers.Active Then
                zipName = CStr(TestAnswers.NextAnswer())
            Else
                Using dlg As New OpenFileDialog With {.Title = "Message " & messageType & " à traiter", .InitialDirectory = DirectoryOut,
                                                      .Filter = String.Format("Messages {0}|*{0}*.xml.zip|Messages reçus|*.xml.zip", messageType)}
                    zipName = If(dlg.ShowDialog() = DialogResult.OK, dlg.FileName, Nothing)
                End Using
            End If
            If zipName Is Nothing Then Return Nothing
            Dim xmlName = zipName.Substring(0, zipName.Length - ".zip".Length)
            Using archive = ZipFile.OpenRead(zipName)
                archive.Entries(0).ExtractToFile(xmlName, True)
            End Using
            Return xmlName
        End Function

        ''' <summary>Working copy ("tmp" + name, beside the file) whose elements are in urn:L4:Fenbero:&lt;type&gt;.</summary>
        Public Function AddSchemaReference(ByVal fileName As String, ByVal messageType As String) As String
            Dim ns As XNamespace = "urn:L4:Fenbero:" & messageType
            Dim doc = XDocument.Load(fileName)
            For Each element In doc.Root.DescendantsAndSelf()
                If element.Name.Namespace = XNamespace.None Then element.Name = ns + element.Name.LocalName
            Next
            Dim workName = IO.Path.Combine(IO.Path.GetDirectoryName(fileName), "tmp" & IO.Path.GetFileName(fileName))
            doc.Save(workName)
            Return workName
        End Function

        ''' <summary>Moves a processed message, its .log and its .zip to OUT/Archives.</summary>
        Public Sub MoveFileToArchive(ByVal fileName As String)
            Dim archive = Folder("OUT", "Archives")
            For Each name In {fileName, fileName & ".log", fileName & ".zip"}
                If IO.File.Exists(name) Then FileIO.FileSystem.MoveFile(name, archive & IO.Path.GetFileName(name), True)
            Next
        End Sub

        ''' <summary>Article description: model, colour and size.</summary>
        Public Function GetArtDesc(ByVal dc As Data.Linq.DataContext, ByVal idArt As Long) As String
            Using cmd = dc.Connection.CreateCommand()
                cmd.Transaction = dc.Transaction
                cmd.CommandText = "SELECT m.nom, c.nom, t.nom FROM Article a INNER JOIN Model m ON m.id = a.idMod " &
                    "INNER JOIN couleur c ON c.id = a.idCoul INNER JOIN Taille t ON t.id = a.idTail WHERE a.id = @idArt"
                AddParameter(cmd, "@idArt", idArt)
                Using reader = cmd.ExecuteReader()
                    If Not reader.Read() Then Return ""
                    Return String.Format("{0} {1} T.{2}", reader(0), reader(1), reader(2))
                End Using
            End Using
        End Function

        ''' <summary>The host's standard grid look.</summary>
        Public Sub SetGridVisualStyle(ByVal grid As C1.Win.C1FlexGrid.C1FlexGrid)
            grid.BackColor = Color.White
        End Sub

        ''' <summary>Adds an entry to the host's operations log (table Operations).</summary>
        Public Sub LogOperation(ByVal idMag As Integer, ByVal text As String, Optional ByVal montant As Double = 0, Optional ByVal quantite As Integer = 0,
                                Optional ByVal type As slBase.TypeOperation = slBase.TypeOperation.Livraison, Optional ByVal idBon As Integer = 0,
                                Optional ByVal flag1 As Boolean = False, Optional ByVal flag2 As Boolean = False)
            Using cmd = HostCommand("INSERT INTO Operations (dateOp, idMag, texte, montant, quantite, typeOp, idBon, flag1, flag2) " &
                                    "VALUES (@dateOp, @idMag, @texte, @montant, @quantite, @typeOp, @idBon, @flag1, @flag2)")
                AddParameter(cmd, "@dateOp", Now)
                AddParameter(cmd, "@idMag", idMag)
                AddParameter(cmd, "@texte", text)
                AddParameter(cmd, "@montant", montant)
                AddParameter(cmd, "@quantite", quantite)
                AddParameter(cmd, "@typeOp", CInt(type))
                AddParameter(cmd, "@idBon", idBon)
                AddParameter(cmd, "@flag1", flag1)
                AddParameter(cmd, "@flag2", flag2)
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        ''' <summary>A command on the host connection, in the current transaction if one is open.</summary>
        Friend Function HostCommand(ByVal sql As String) As DbCommand
            Dim cmd = gTxMgr.cx.CreateCommand()
            cmd.Transaction = gTxMgr.CurrentTransaction
            cmd.CommandText = sql
            Return cmd
        End Function

        Friend Sub AddParameter(ByVal cmd As IDbCommand, ByVal name As String, ByVal value As Object)
            Dim p = cmd.CreateParameter()
            p.ParameterName = name
            p.Value = If(value, DBNull.Value)
            cmd.Parameters.Add(p)
        End Sub
    End Module

    Public Class SqlUtils
        ''' <summary>Runs the query on the host connection and joins the first column of every row.</summary>
        Public Shared Function GetXMLStringFromBase(ByVal query As String) As String
            Dim xml As New Text.StringBuilder
            Using cmd = HostCommand(query), reader = cmd.ExecuteReader()
                While reader.Read()
                    xml.Append(Convert.ToString(reader(0)))
                End While
            End Using
            Return xml.ToString()
        End Function
    End Class

    ''' <summary>Settings of the current workstation.</summary>
    Public Class MyPoste
        ''' <summary>Inventory file format of this workstation; "" = the global one.</summary>
        Public Shared Property FormatInventaire As String = ""
    End Class

    ''' <summary>Writes the lines of an inventory file for the host's inventory import.</summary>
    Public Class cFormatInventaire
        Implements IDisposable

        Private lineFormat As String = "{0};{1}"

        ''' <summary>format: composite format of a line, {0} = article code, {1} = quantity; "" = "{0};{1}".</summary>
        Public Sub Initialize(ByVal format As String)
            lineFormat = If(String.IsNullOrEmpty(format), "{0};{1}", format)
        End Sub

        Public Function FormatLine(ByVal idArt As Long, ByVal quantity As Integer) As String
            Return String.Format(lineFormat, idArt, quantity)
        End Function

        ''' <summary>Asks where to save the inventory file; Nothing when cancelled.</summary>
        Public ReadOnly Property SelectSaveFile As String
            Get
                If TestAnswers.Active Then Return CStr(TestAnswers.NextAnswer())
                Using dlg As New SaveFileDialog With {.Title = "Fichier d'inventaire", .FileName = "Inventaire.csv",
                                                      .Filter = "Fichiers d'inventaire (*.csv;*.txt)|*.csv;*.txt|Tous les fichiers|*.*"}
                    Return If(dlg.ShowDialog() = DialogResult.OK, dlg.FileName, Nothing)
                End Using
            End Get
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
