Namespace My

    ''' <summary>My.Settings: the module's user settings (MySettings.Default), which the VB compiler does
    ''' not generate by itself. Save() writes them in the host program's user.config.</summary>
    <HideModuleName()>
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As MySettings
            Get
                Return MySettings.Default
            End Get
        End Property
    End Module

    Partial Friend NotInheritable Class MySettings
        ''' <summary>Mono saves a user setting still at its default value as an empty value, which then
        ''' reads back as "" (or 0, midnight...): give every user setting its value first.</summary>
        Public Overrides Sub Save()
            For Each p As Global.System.Configuration.SettingsProperty In Properties
                If p.Attributes.Contains(GetType(Global.System.Configuration.UserScopedSettingAttribute)) Then Me(p.Name) = Me(p.Name)
            Next
            MyBase.Save()
        End Sub
    End Class

End Namespace
