Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' Application settings read from brilaNo.exe.config (applicationSettings/brilaNo.My.MySettings).
    ''' </summary>
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        ''' <summary>
        ''' Address of the licence key web service (WebReference.KeyGenerator).
        ''' </summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl), _
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8731/KeyGenerator.asmx")> _
        Public ReadOnly Property brilaNo_WebReference_KeyGenerator() As String
            Get
                Return CType(Me("brilaNo_WebReference_KeyGenerator"), String)
            End Get
        End Property
    End Class

End Namespace
