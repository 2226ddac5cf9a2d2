' The program's settings (app.config): the database connection points at this machine.
Namespace My
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("Server=localhost;Port=3306;Database=dranerio;Uid=dranerio;Pwd=dranerio;SslMode=None;AllowUserVariables=True;ConvertZeroDateTime=True;TreatTinyAsBoolean=False;NoBackslashEscapes=True")>
        Public ReadOnly Property BDCnxString() As String
            Get
                Return CType(Me("BDCnxString"), String)
            End Get
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.DraneRio.My.MySettings
            Get
                Return Global.DraneRio.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
