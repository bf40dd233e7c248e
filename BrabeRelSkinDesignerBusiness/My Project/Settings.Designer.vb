Option Strict On
Option Explicit On

Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "16.0.0.0"), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("TemporaryFiles/App_Themes/theme/images/")> _
        Public ReadOnly Property ImagePath() As String
            Get
                Return CType(Me("ImagePath"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("TemporaryFiles/App_Themes/Default/images/")> _
        Public ReadOnly Property DefaultImagePath() As String
            Get
                Return CType(Me("DefaultImagePath"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("TemporaryFiles/App_Themes/theme/css/")> _
        Public ReadOnly Property StylesPath() As String
            Get
                Return CType(Me("StylesPath"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("TemporaryFiles/App_Themes/Default/css/")> _
        Public ReadOnly Property DefaultStylesPath() As String
            Get
                Return CType(Me("DefaultStylesPath"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("TemporaryFiles/Settings.xml")> _
        Public ReadOnly Property SettingsPath() As String
            Get
                Return CType(Me("SettingsPath"), String)
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute()> _
        Public Property RecentSites() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("RecentSites"), Global.System.Collections.Specialized.StringCollection)
            End Get
            Set(ByVal value As Global.System.Collections.Specialized.StringCollection)
                Me("RecentSites") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute()> _
        Public Property RecentThemes() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("RecentThemes"), Global.System.Collections.Specialized.StringCollection)
            End Get
            Set(ByVal value As Global.System.Collections.Specialized.StringCollection)
                Me("RecentThemes") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property PreferredUrl() As String
            Get
                Return CType(Me("PreferredUrl"), String)
            End Get
            Set(ByVal value As String)
                Me("PreferredUrl") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
        Friend ReadOnly Property Settings() As Global.BrabeRel.SkinDesigner.Business.My.MySettings
            Get
                Return Global.BrabeRel.SkinDesigner.Business.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
