Imports extFenbero.cCtrlReceptionMgr

Module CRPCMD

    ''' <summary>
    ''' Returns Nothing when the file has no bare &lt;OPCR&gt; tag; otherwise it writes a
    ''' tmp-prefixed copy beside the original and leaves the original unchanged.
    ''' </summary>
    Private Function AddCRPCMDSchemaReference(ByVal fileName As String) As String
        Dim XMLContent = My.Computer.FileSystem.ReadAllText(fileName)
        If XMLContent.Contains("<OPCR>") Then
            XMLContent = XMLContent.Replace("<OPCR>", String.Format("<OPCR xmlns=""urn:L4:Fenbero:CRPCMD"">"))
            Dim tmpName = System.IO.Path.GetDirectoryName(fileName) + "\tmp" + System.IO.Path.GetFileName(fileName)
            My.Computer.FileSystem.WriteAllText(tmpName, XMLContent, False)
            Return tmpName
        Else
            Return Nothing
        End If

    End Function


End Module
