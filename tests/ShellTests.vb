Imports System.Reflection

''' <summary>
''' Checks the menu that frmDetail.AddMenuItems builds against the methods of frmDetail itself.
''' </summary>
Public Class ShellTests
    ''' <summary>The host's start gives every entry a Shared Sub of frmDetail and defaults the data folder.</summary>
    <Fact>
    Sub MenuEntriesNameSharedSubsAndDataDirectoryIsDefaulted()
        StartHost()
        ' The setting is saved and blanked so that the default path gets applied. It is restored
        ' in Finally, so later tests see the old value.
        Dim saved = extFenbero.My.MySettings.Default.DataDirectory
        extFenbero.My.MySettings.Default.DataDirectory = ""
        Try
            Dim buttons As New ArrayList
            extFenbero.frmDetail.AddMenuItems(buttons)
            ' Backslashes are turned into the platform separator so the comparison holds on any
            ' OS.
            Assert.Equal(IO.Path.Combine(Application.StartupPath, "Data"), extFenbero.My.MySettings.Default.DataDirectory.Replace("\", IO.Path.DirectorySeparatorChar))
            Dim entries = buttons.Cast(Of Solsys.slBase.extDefs.cMenuDest)().Where(Function(d) Not d.IsSeparator).ToList()
            ' 22 real entries plus 2 separators.
            Assert.Equal(22, entries.Count)
            Assert.Equal(2, buttons.Count - entries.Count)
            For Each dest In entries
                ' Each entry's methodName must name a static method of frmDetail, public or not,
                ' and its image must be 32 pixels wide.
                Dim method = GetType(extFenbero.frmDetail).GetMethod(dest.methodName, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static)
                Assert.True(method IsNot Nothing, dest.methodName)
                Assert.Equal(32, dest.image.Width)
            Next
        Finally
            extFenbero.My.MySettings.Default.DataDirectory = saved
        End Try
    End Sub
End Class
