Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' The address of the program's own copy of the SOAP client; it points at the stand-in server on
    ''' this machine and can be set in BralaNia.exe.config.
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
        Public ReadOnly Property BralaNia_BELTELIO_SyncService_SyncService() As String
            Get
                Return CType(Me("BralaNia_BELTELIO_SyncService_SyncService"), String)
            End Get
        End Property
    End Class
End Namespace
