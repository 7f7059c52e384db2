Namespace My

<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "17.1.0.0"), _
 Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
Partial Friend NotInheritable Class MySettings
    Inherits Global.System.Configuration.ApplicationSettingsBase

    Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

    Public Shared ReadOnly Property [Default]() As MySettings
        Get
            Return defaultInstance
        End Get
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("True")> _
    Public Property UpdateSettings() As Boolean
        Get
            Return CType(Me("UpdateSettings"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me("UpdateSettings") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property DatabaseLocation() As String
        Get
            Return CType(Me("DatabaseLocation"), String)
        End Get
        Set(ByVal value As String)
            Me("DatabaseLocation") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property SubscriptionUserID() As String
        Get
            Return CType(Me("SubscriptionUserID"), String)
        End Get
        Set(ByVal value As String)
            Me("SubscriptionUserID") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property SubscriptionKey() As String
        Get
            Return CType(Me("SubscriptionKey"), String)
        End Get
        Set(ByVal value As String)
            Me("SubscriptionKey") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property SubscriptionData() As String
        Get
            Return CType(Me("SubscriptionData"), String)
        End Get
        Set(ByVal value As String)
            Me("SubscriptionData") = value
        End Set
    End Property

    <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:5810/")> _
    Public ReadOnly Property ServerAddress() As String
        Get
            Return CType(Me("ServerAddress"), String)
        End Get
    End Property
End Class

    ''' <summary>My.Settings: the user settings above, saved with My.Settings.Save.</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
        Friend ReadOnly Property Settings() As Global.QuavaVio.My.MySettings
            Get
                Return Global.QuavaVio.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
