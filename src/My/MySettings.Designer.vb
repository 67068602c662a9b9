Namespace My
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "12.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property DataDirectory() As String
            Get
                Return CType(Me("DataDirectory"),String)
            End Get
            Set
                Me("DataDirectory") = value
            End Set
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=dbhost.example;Initial Catalog=Detail;Integrated Security=True")>  _
        Public ReadOnly Property DetailConnectionString() As String
            Get
                Return CType(Me("DetailConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("EXAPAQ MSI")>  _
        Public Property TransporteurReapproAvantLimite() As String
            Get
                Return CType(Me("TransporteurReapproAvantLimite"),String)
            End Get
            Set
                Me("TransporteurReapproAvantLimite") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("ftp.partner.example")>  _
        Public Property FTPHost() As String
            Get
                Return CType(Me("FTPHost"),String)
            End Get
            Set
                Me("FTPHost") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("ftp_user")>  _
        Public Property FTPUser() As String
            Get
                Return CType(Me("FTPUser"),String)
            End Get
            Set
                Me("FTPUser") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property FTPPassword() As String
            Get
                Return CType(Me("FTPPassword"),String)
            End Get
            Set
                Me("FTPPassword") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CHRONO COMFORT MSI")>  _
        Public Property TransporteurAppro() As String
            Get
                Return CType(Me("TransporteurAppro"),String)
            End Get
            Set
                Me("TransporteurAppro") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CHRONO COMFORT MSI")>  _
        Public Property TransporteurReapproApresLimite() As String
            Get
                Return CType(Me("TransporteurReapproApresLimite"),String)
            End Get
            Set
                Me("TransporteurReapproApresLimite") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("20")>  _
        Public Property LimitePoids() As String
            Get
                Return CType(Me("LimitePoids"),String)
            End Get
            Set
                Me("LimitePoids") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Dimanche")>  _
        Public Property ReaproAuto1Jour() As String
            Get
                Return CType(Me("ReaproAuto1Jour"),String)
            End Get
            Set
                Me("ReaproAuto1Jour") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ReaproAuto1Active() As Boolean
            Get
                Return CType(Me("ReaproAuto1Active"),Boolean)
            End Get
            Set
                Me("ReaproAuto1Active") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("05/06/2008 22:20:00")>  _
        Public Property ReaproAuto1Heure() As Date
            Get
                Return CType(Me("ReaproAuto1Heure"),Date)
            End Get
            Set
                Me("ReaproAuto1Heure") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("3")>  _
        Public Property ReaproAuto1NbrJours() As Decimal
            Get
                Return CType(Me("ReaproAuto1NbrJours"),Decimal)
            End Get
            Set
                Me("ReaproAuto1NbrJours") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Mercredi")>  _
        Public Property ReaproAuto2Jour() As String
            Get
                Return CType(Me("ReaproAuto2Jour"),String)
            End Get
            Set
                Me("ReaproAuto2Jour") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ReaproAuto2Active() As Boolean
            Get
                Return CType(Me("ReaproAuto2Active"),Boolean)
            End Get
            Set
                Me("ReaproAuto2Active") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("05/06/2008 22:25:00")>  _
        Public Property ReaproAuto2Heure() As Date
            Get
                Return CType(Me("ReaproAuto2Heure"),Date)
            End Get
            Set
                Me("ReaproAuto2Heure") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("3")>  _
        Public Property ReaproAuto2NbrJours() As Decimal
            Get
                Return CType(Me("ReaproAuto2NbrJours"),Decimal)
            End Get
            Set
                Me("ReaproAuto2NbrJours") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property idWebMag() As String
            Get
                Return CType(Me("idWebMag"),String)
            End Get
            Set
                Me("idWebMag") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("VISA")>  _
        Public Property WebReglCardName() As String
            Get
                Return CType(Me("WebReglCardName"),String)
            End Get
            Set
                Me("WebReglCardName") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("EXAPAQ MSI")>  _
        Public Property ContratReapproAvantLimite() As String
            Get
                Return CType(Me("ContratReapproAvantLimite"),String)
            End Get
            Set
                Me("ContratReapproAvantLimite") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CHRONO MSI")>  _
        Public Property ContratAppro() As String
            Get
                Return CType(Me("ContratAppro"),String)
            End Get
            Set
                Me("ContratAppro") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CHRONO MSI")>  _
        Public Property ContratReapproApresLimite() As String
            Get
                Return CType(Me("ContratReapproApresLimite"),String)
            End Get
            Set
                Me("ContratReapproApresLimite") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("EXAPAQ MSI")>  _
        Public Property IntTransporteurReapproAvantLimite() As String
            Get
                Return CType(Me("IntTransporteurReapproAvantLimite"),String)
            End Get
            Set
                Me("IntTransporteurReapproAvantLimite") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CHRONO INTER COMFORT NORM MSI")>  _
        Public Property IntTransporteurAppro() As String
            Get
                Return CType(Me("IntTransporteurAppro"),String)
            End Get
            Set
                Me("IntTransporteurAppro") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CHRONO INTER COMFORT NORM MSI")>  _
        Public Property IntTransporteurReapproApresLimite() As String
            Get
                Return CType(Me("IntTransporteurReapproApresLimite"),String)
            End Get
            Set
                Me("IntTransporteurReapproApresLimite") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("EXAPAQ MSI")>  _
        Public Property IntContratReapproAvantLimite() As String
            Get
                Return CType(Me("IntContratReapproAvantLimite"),String)
            End Get
            Set
                Me("IntContratReapproAvantLimite") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CHRONO MSI")>  _
        Public Property IntContratAppro() As String
            Get
                Return CType(Me("IntContratAppro"),String)
            End Get
            Set
                Me("IntContratAppro") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CHRONO MSI")>  _
        Public Property IntContratReapproApresLimite() As String
            Get
                Return CType(Me("IntContratReapproApresLimite"),String)
            End Get
            Set
                Me("IntContratReapproApresLimite") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("20")>  _
        Public Property IntLimitePoids() As String
            Get
                Return CType(Me("IntLimitePoids"),String)
            End Get
            Set
                Me("IntLimitePoids") = value
            End Set
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=dbhost2.example;Initial Catalog=Detail;Integrated Security=True")>  _
        Public ReadOnly Property DetailConnectionString1() As String
            Get
                Return CType(Me("DetailConnectionString1"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=(local);Initial Catalog=Detail;Integrated Security=True")>  _
        Public ReadOnly Property DetailConnectionString2() As String
            Get
                Return CType(Me("DetailConnectionString2"),String)
            End Get
        End Property
    End Class
End Namespace
