Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' Application settings of the library. Each value can be set in the program's .config under
    ''' applicationSettings/BELTELIO.SyncService.My.MySettings; the defaults point at the stand-in
    ''' server on this machine.
    ''' </summary>
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "17.0.0.0"),
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),
         Global.System.Configuration.DefaultSettingValueAttribute("http://localhost:8080/BELTELIOWebsite/WebService/FileService.asmx")>
        Public ReadOnly Property BELTELIOServiceLib_SyncService_SyncService() As String
            Get
                Return CType(Me("BELTELIOServiceLib_SyncService_SyncService"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("http://localhost:8080/Server.xml")>
        Public ReadOnly Property BELTELIOServerListDefaultUrl() As String
            Get
                Return CType(Me("BELTELIOServerListDefaultUrl"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("tls12")>
        Public ReadOnly Property TlsDefault() As String
            Get
                Return CType(Me("TlsDefault"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("100000")>
        Public ReadOnly Property MaxWebserviceTimeout() As Integer
            Get
                Return CType(Me("MaxWebserviceTimeout"), Integer)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public ReadOnly Property RootPath() As String
            Get
                Return CType(Me("RootPath"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("52428800")>
        Public ReadOnly Property MaxFileSize() As Integer
            Get
                Return CType(Me("MaxFileSize"), Integer)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("5")>
        Public ReadOnly Property NewestFileMinuteIntervall() As Integer
            Get
                Return CType(Me("NewestFileMinuteIntervall"), Integer)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public ReadOnly Property CheckDirectoryExists() As Boolean
            Get
                Return CType(Me("CheckDirectoryExists"), Boolean)
            End Get
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
        Friend ReadOnly Property Settings() As Global.BELTELIO.SyncService.My.MySettings
            Get
                Return Global.BELTELIO.SyncService.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
