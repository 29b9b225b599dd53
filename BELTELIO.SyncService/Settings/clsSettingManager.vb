Namespace Global.BELTELIO.Settings

    ''' <summary>
    ''' Settings that last across starts of the program, kept with Visual Basic's GetSetting and
    ''' SaveSetting.
    ''' </summary>
    Public Class clsSettingManager
        Private Const AppName As String = "BELTELIO"
        Private Const Section As String = "SyncService"

        Public Shared Function GetSetting(ByVal sName As String, ByVal sDefault As String) As String
            Return Interaction.GetSetting(AppName, Section, sName, sDefault)
        End Function

        Public Shared Sub SetSetting(ByVal sName As String, ByVal sValue As String)
            Interaction.SaveSetting(AppName, Section, sName, sValue)
        End Sub
    End Class
End Namespace
