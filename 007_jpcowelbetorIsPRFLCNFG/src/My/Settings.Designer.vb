Namespace My

    ' Application settings (My.Settings): the master models offered for communication.
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<?xml version=""1.0"" encoding=""utf-16""?>" & vbCrLf &
            "<ArrayOfString xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"">" & vbCrLf &
            "  <string>UT55A</string>" & vbCrLf & "  <string>UT52A</string>" & vbCrLf & "  <string>UT35A</string>" & vbCrLf &
            "  <string>UT32A</string>" & vbCrLf & "  <string>UM33A</string>" & vbCrLf & "  <string>UP55A</string>" & vbCrLf &
            "  <string>UP35A</string>" & vbCrLf & "  <string>UP32A</string>" & vbCrLf & "  <string>UT75A</string>" & vbCrLf &
            "  <string>UT32D</string>" & vbCrLf & "</ArrayOfString>")>
        Public ReadOnly Property MasterModels() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("MasterModels"), Global.System.Collections.Specialized.StringCollection)
            End Get
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.jp.co.welbetor.Is.PRFLCNFG.My.MySettings
            Get
                Return Global.jp.co.welbetor.Is.PRFLCNFG.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
