' Host shell stand-in: does the host program's part in starting the module and no more. It opens the
' database, sets the host globals, loads extFenbero.dll by name, calls InitModule and AddMenuItems,
' shows one button per menu entry and runs the Shared Sub of frmDetail that the entry names.
Imports System.Configuration
Imports System.Reflection
Imports Solsys.slBase

Public Module ShellMain
    <STAThread>
    Public Sub Main()
        Application.EnableVisualStyles()
        ' An error a module's dialog leaves to the host is shown, and the program goes on.
        AddHandler Application.ThreadException, Sub(s, e) MessageBox.Show(e.Exception.ToString, "Erreur", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Dim settings = ConfigurationManager.AppSettings
        Solsys.slConnect.defs.gTxMgr.Open(settings("ConnectionString"))
        Solsys.slCommun.defs.gGlobalOptions.IdDepot = CInt(settings("IdDepot"))
        Solsys.slCommun.Utils.ExchangeDirectory = IO.Path.Combine(Application.StartupPath, settings("DataFolder"))
        ' The host's install folder holds the Data folder the module defaults its DataDirectory to.
        IO.Directory.CreateDirectory(IO.Path.Combine(Application.StartupPath, "Data"))
        Application.Run(New frmShell)
    End Sub
End Module

Public Class frmShell
    Inherits Form

    Private frmDetail As Type
    Private tabs As New TabControl With {.Dock = DockStyle.Fill}
    Private tTip As New ToolTip

    Public Sub New()
        Text = "Back-office (hôte de démonstration)"
        Size = New Size(1000, 700)
        Controls.Add(tabs)
        Try
            frmDetail = Assembly.LoadFrom(IO.Path.Combine(Application.StartupPath, "extFenbero.dll")).GetType("extFenbero.frmDetail")
        Catch ex As Exception
            frmDetail = Nothing
        End Try
        If frmDetail Is Nothing Then
            Controls.Add(New Label With {.Text = "Le module extFenbero ne contient pas encore frmDetail.", .Dock = DockStyle.Top})
            Return
        End If
        frmDetail.GetMethod("InitModule").Invoke(Nothing, Nothing)
        Dim args As Object() = {New ArrayList}
        frmDetail.GetMethod("AddMenuItems").Invoke(Nothing, args)
        For Each dest As extDefs.cMenuDest In CType(args(0), ArrayList)
            AddEntry(dest)
        Next
    End Sub

    ''' <summary>Finds or adds the page of the entry's tab and the box of its group.</summary>
    Private Sub AddEntry(ByVal dest As extDefs.cMenuDest)
        If Not tabs.TabPages.ContainsKey(dest.tab) Then
            Dim newPage As New TabPage(dest.tab) With {.Name = dest.tab}
            newPage.Controls.Add(New FlowLayoutPanel With {.Dock = DockStyle.Fill, .AutoScroll = True})
            tabs.TabPages.Add(newPage)
        End If
        Dim groups = CType(tabs.TabPages(dest.tab).Controls(0), FlowLayoutPanel)
        If Not groups.Controls.ContainsKey(dest.group) Then
            Dim box As New GroupBox With {.Text = dest.group, .Name = dest.group, .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink}
            box.Controls.Add(New FlowLayoutPanel With {.WrapContents = False, .AutoSize = True, .Location = New Point(6, 18)})
            groups.Controls.Add(box)
        End If
        Dim buttons = CType(groups.Controls(dest.group).Controls(0), FlowLayoutPanel)
        If dest.IsSeparator Then
            buttons.Controls.Add(New Label With {.BorderStyle = BorderStyle.Fixed3D, .Width = 2, .Height = 70})
            Return
        End If
        Dim bt As New Button With {.Text = dest.caption, .Name = dest.methodName, .Image = dest.image, .Size = New Size(110, 70),
            .TextImageRelation = TextImageRelation.ImageAboveText}
        tTip.SetToolTip(bt, dest.toolTip)
        AddHandler bt.Click, Sub() RunEntry(dest.methodName)
        buttons.Controls.Add(bt)
    End Sub

    ''' <summary>Calls the Shared Sub of frmDetail named by the entry, as the host does.</summary>
    Private Sub RunEntry(ByVal methodName As String)
        Try
            Dim method = frmDetail.GetMethod(methodName, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static)
            If method Is Nothing Then Throw New MissingMethodException("extFenbero.frmDetail", methodName)
            method.Invoke(Nothing, Nothing)
        Catch ex As TargetInvocationException
            MessageBox.Show(ex.InnerException.ToString, methodName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            MessageBox.Show(ex.ToString, methodName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
