' Outils / Options and Outils / Mise à jour, run as the host runs them (frmDetail's Shared Subs).
Imports Solsys.slTools
Imports extFenbero

''' <summary>
''' Runs the Options and Update commands the way the host calls them, through frmDetail's Shared
''' Subs. Both open modal dialogs, so each test registers an OnNextForm callback first; it fires
''' from Application.Idle while ShowDialog pumps messages, fills the form and clicks its buttons.
''' Prompts the form raises take their answers from TestAnswers.Answers in order. The checks read
''' back the reloaded settings, the private reappTimer by reflection, the carrier list, and the
''' files extracted next to the module assembly.
''' </summary>
Public Class OptionsTests
    Private Shared ReadOnly Settings As extFenbero.My.MySettings = extFenbero.My.MySettings.Default

    Public Sub New()
        StartTest()
    End Sub


    Private Shared Function TimerRuns() As Boolean
        ' reappTimer is a private Shared field, so it is read by reflection with NonPublic and
        ' Static flags and a Nothing target.
        Dim field = GetType(frmDetail).GetField("reappTimer", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Return CType(field.GetValue(Nothing), System.Windows.Forms.Timer).Enabled
    End Function

    <Fact>
    Sub OptionsSavesSettingsAndCarriers()
        ' The current host is kept so the second pass can put it back.
        Dim oldHost = Settings.FTPHost
        ' Eight hex digits from a Guid give a carrier name that does not clash with earlier runs.
        Dim name = "TR" & Guid.NewGuid.ToString("N").Substring(0, 8)
        ' Adding a carrier asks for its name and then its contract; the answers are queued in that
        ' order.
        TestAnswers.Answers.Enqueue(name)
        TestAnswers.Answers.Enqueue("CONTRAT TEST")
        ' The callback must be registered before Options opens its modal form, because the call
        ' does not return until the form closes.
        OnNextForm("frmOptions", Sub(f)
                                     Dim o = CType(f, frmOptions)
                                     o.tbFTPHost.Text = "ftp.test.example"
                                     o.chkActive1.Checked = True
                                     o.chkActive2.Checked = False
                                     o.btAddTransport.PerformClick()
                                     o.btOK.PerformClick()
                                 End Sub)
        frmDetail.Options()

        ' Reload rereads the persisted values, so the checks below prove that OK saved them.
        Settings.Reload()
        Assert.Equal("ftp.test.example", Settings.FTPHost)
        Assert.True(Settings.ReaproAuto1Active)
        ' Schedule 1 is active, so the timer runs.
        Assert.True(TimerRuns())
        Dim id = def.transportMgr.idTransport(name)
        ' idTransport returns −1 for an unknown name, so any other value means the carrier was
        ' saved.
        Assert.NotEqual(-1, id)

        ' A carrier that a store uses stays; the schedule off stops the timer.
        Exec($"DELETE FROM MS_Mag WHERE idMag = 9301; INSERT INTO MS_Mag (idMag, CodePays, idTransport) VALUES (9301, 'FR', {id})")
        OnNextForm("frmOptions", Sub(f)
                                     Dim o = CType(f, frmOptions)
                                     o.tbFTPHost.Text = oldHost
                                     o.chkActive1.Checked = False
                                     o.lstTransport.SelectedValue = id
                                     o.btDeleteTransport.PerformClick()
                                     o.btOK.PerformClick()
                                 End Sub)
        frmDetail.Options()

        ' Deleting a carrier still used by a store leaves it in place.
        Assert.Equal(id, def.transportMgr.idTransport(name))
        Assert.False(TimerRuns())
        ' The store row goes first, so the carrier is no longer in use and can be deleted.
        Exec("DELETE FROM MS_Mag WHERE idMag = 9301")
        def.transportMgr.DeleteTransport(id)
    End Sub

    <Fact>
    Sub UpdateUnpacksIntoModuleFolder()
        Dim zipFile = IO.Path.Combine(IO.Path.GetTempPath(), "update-" & Guid.NewGuid.ToString("N") & ".zip")
        Using archive = IO.Compression.ZipFile.Open(zipFile, IO.Compression.ZipArchiveMode.Create)
            ' A name ending in '/' makes a directory entry; the file entry below goes inside it.
            archive.CreateEntry("update-test/")
            Using w As New IO.StreamWriter(archive.CreateEntry("update-test/note.txt").Open())
                w.Write("v2")
            End Using
        End Using
        ' The update is expected to unpack beside the module's own assembly, keeping the folder
        ' structure the zip gives.
        Dim dest = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(frmDetail).Assembly.Location), "update-test")

        ' The answer is registered before UpdateExtModule opens its file dialog.
        AnswerFileDialog(zipFile)
        frmDetail.UpdateExtModule()

        Assert.Equal("v2", IO.File.ReadAllText(IO.Path.Combine(dest, "note.txt")))
        IO.Directory.Delete(dest, True)
    End Sub
End Class

''' <summary>Drives the modal dialogs the module opens, from the message loop of their ShowDialog.</summary>
Friend Module ModalDriver
    ''' <summary>Runs action once on the first visible open form whose class is named typeName.</summary>
    Sub OnNextForm(ByVal typeName As String, ByVal action As Action(Of Form))
        ' The handler is declared before it is assigned, so the lambda can refer to itself to
        ' unsubscribe.
        Dim handler As EventHandler = Nothing
        handler = Sub(s, e)
                      ' The match is on the short type name, and only on a visible form, so a form
                      ' that is created but not yet shown is skipped.
                      Dim f = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Visible AndAlso x.GetType.Name = typeName)
                      ' Until the form appears, each Idle event returns here and the handler stays
                      ' subscribed.
                      If f Is Nothing Then Return
                      ' The handler unsubscribes before running the action, so Idle events raised
                      ' while the action clicks buttons cannot run it a second time.
                      RemoveHandler Application.Idle, handler
                      action(f)
                  End Sub
        AddHandler Application.Idle, handler
    End Sub

    ''' <summary>Answers the next open or save file dialog (Mono's) with fileName.</summary>
    Sub AnswerFileDialog(ByVal fileName As String)
        ' The file dialog's window is a form whose type is named DialogForm; its accept button
        ' confirms the typed name.
        OnNextForm("DialogForm", Sub(f)
                                     FileNameBox(f).Text = fileName
                                     CType(f.AcceptButton, Button).PerformClick()
                                 End Sub)
    End Sub

    Private Function FileNameBox(ByVal c As Control) As ComboBox
        For Each child As Control In c.Controls
            ' The search is depth first and takes the first ComboBox of exactly that type with the
            ' editable DropDown style; it returns Nothing when there is none.
            If child.GetType Is GetType(ComboBox) AndAlso CType(child, ComboBox).DropDownStyle = ComboBoxStyle.DropDown Then Return child
            Dim found = FileNameBox(child)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function
End Module
