''' <summary>
''' Edits the user settings held in My.Settings: FTP access, the data directory, the web store id
''' and two automatic restock schedules (each with an active flag, a weekday, an hour and a number
''' of days), plus the carrier list kept by def.transportMgr. On load, each setting is copied into
''' its control, and both weekday lists are filled with the current culture's day names so that
''' FindStringExact can find a stored day; a name not in the list leaves no day selected. idWebMag
''' is stored as text and read back with CInt, so it must hold a number. Carriers are added or
''' deleted at once through def.transportMgr, and the list is rebuilt after each success. All other
''' values reach My.Settings only in btOK_Click, which ends with Save.
''' </summary>
Public Class frmOptions

    Private Sub frmOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetIcon(My.Resources.LogoMS_16)
        tbFTPHost.Text = My.Settings.FTPHost
        tbFTPUser.Text = My.Settings.FTPUser
        tbFTPPassword.Text = My.Settings.FTPPassword
        tbDataDirectory.Text = My.Settings.DataDirectory
        nudWebMag.Value = CInt(My.Settings.idWebMag)

        ' Day names of the current culture, as OnReapTimer compares them with Now.ToString("dddd").
        cbJour1.Items.AddRange(Globalization.CultureInfo.CurrentCulture.DateTimeFormat.DayNames)
        cbJour2.Items.AddRange(Globalization.CultureInfo.CurrentCulture.DateTimeFormat.DayNames)

        chkActive1.Checked = My.Settings.ReaproAuto1Active
        cbJour1.SelectedIndex = cbJour1.FindStringExact(My.Settings.ReaproAuto1Jour)
        dtpHeure1.Value = My.Settings.ReaproAuto1Heure
        nudNbrJours1.Value = My.Settings.ReaproAuto1NbrJours

        chkActive2.Checked = My.Settings.ReaproAuto2Active
        cbJour2.SelectedIndex = cbJour2.FindStringExact(My.Settings.ReaproAuto2Jour)
        dtpHeure2.Value = My.Settings.ReaproAuto2Heure
        nudNbrJours2.Value = My.Settings.ReaproAuto2NbrJours

        FillTransports()
    End Sub

    Private Sub FillTransports()
        lstTransport.DataSource = def.transportMgr.lstTrans.ToList
        lstTransport.DisplayMember = "Value"
        lstTransport.ValueMember = "Key"
    End Sub

    Private Sub btAddTransport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAddTransport.Click
        Dim transporteur As String = Nothing, contrat As String = Nothing
        If def.transportMgr.AddTransport(transporteur, contrat) <> -1 Then FillTransports()
    End Sub

    Private Sub btDeleteTransport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDeleteTransport.Click
        If lstTransport.SelectedItem Is Nothing Then Return
        If def.transportMgr.DeleteTransport(CInt(lstTransport.SelectedValue)) Then FillTransports()
    End Sub

    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        My.Settings.FTPHost = tbFTPHost.Text
        My.Settings.FTPUser = tbFTPUser.Text
        My.Settings.FTPPassword = tbFTPPassword.Text
        My.Settings.DataDirectory = tbDataDirectory.Text
        My.Settings.idWebMag = nudWebMag.Value.ToString

        My.Settings.ReaproAuto1Active = chkActive1.Checked
        My.Settings.ReaproAuto1Jour = cbJour1.Text
        My.Settings.ReaproAuto1Heure = dtpHeure1.Value
        My.Settings.ReaproAuto1NbrJours = nudNbrJours1.Value

        My.Settings.ReaproAuto2Active = chkActive2.Checked
        My.Settings.ReaproAuto2Jour = cbJour2.Text
        My.Settings.ReaproAuto2Heure = dtpHeure2.Value
        My.Settings.ReaproAuto2NbrJours = nudNbrJours2.Value

        My.Settings.Save()
    End Sub
End Class
