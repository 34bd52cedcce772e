Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "9.0.0.0"), _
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
         Global.System.Configuration.DefaultSettingValueAttribute("localhost")> _
        Public Property CDRTarget() As String
            Get
                Return CType(Me("CDRTarget"), String)
            End Get
            Set(ByVal value As String)
                Me("CDRTarget") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("CDR")> _
        Public Property CDRDatabase() As String
            Get
                Return CType(Me("CDRDatabase"), String)
            End Get
            Set(ByVal value As String)
                Me("CDRDatabase") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property SqlUname() As String
            Get
                Return CType(Me("SqlUname"), String)
            End Get
            Set(ByVal value As String)
                Me("SqlUname") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property SqlPassword() As String
            Get
                Return CType(Me("SqlPassword"), String)
            End Get
            Set(ByVal value As String)
                Me("SqlPassword") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("30")> _
        Public Property SqlConnTimeout() As Integer
            Get
                Return CType(Me("SqlConnTimeout"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("SqlConnTimeout") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("(GMT) Greenwich Mean Time")> _
        Public Property GMTOffset() As String
            Get
                Return CType(Me("GMTOffset"), String)
            End Get
            Set(ByVal value As String)
                Me("GMTOffset") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property LicenseKey() As String
            Get
                Return CType(Me("LicenseKey"), String)
            End Get
            Set(ByVal value As String)
                Me("LicenseKey") = value
            End Set
        End Property
    End Class

End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
        Friend ReadOnly Property Settings() As Global.qqCDR.My.MySettings
            Get
                Return Global.qqCDR.My.MySettings.Default
            End Get
        End Property

    End Module

End Namespace
