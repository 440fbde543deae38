'------------------------------------------------------------------------------
' The add-in's settings: application scope but for Updatecheck, which is the user's. Their values
' are read from zenbeBex.dll.config (app.config), these defaults where it has none.
'------------------------------------------------------------------------------

Option Strict On
Option Explicit On

Namespace My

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
         Global.System.Configuration.DefaultSettingValueAttribute("STRUCT Assist")>
        Public ReadOnly Property App_Name() As String
            Get
                Return CType(Me("App_Name"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("1")>
        Public ReadOnly Property fid_STRUCT_Assist_multi() As Integer
            Get
                Return CType(Me("fid_STRUCT_Assist_multi"), Integer)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("STRUCT Assist Script")>
        Public ReadOnly Property Struct_Assist_Mult_Tab_name() As String
            Get
                Return CType(Me("Struct_Assist_Mult_Tab_name"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("INPUT")>
        Public ReadOnly Property INPUT_Prefix() As String
            Get
                Return CType(Me("INPUT_Prefix"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("Output")>
        Public ReadOnly Property OUTPUT_Prefix() As String
            Get
                Return CType(Me("OUTPUT_Prefix"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("C:\Program Files (x86)\zalmeRo\STRUCT Assist\STRUCT Assist.exe")>
        Public ReadOnly Property STRUCT_Assist_Path() As String
            Get
                Return CType(Me("STRUCT_Assist_Path"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("C:\Program Files (x86)\zalmeRo\Application Manager\zalmeRo Application Manager.exe")>
        Public ReadOnly Property zalmeRo_Application_Manager() As String
            Get
                Return CType(Me("zalmeRo_Application_Manager"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("https://updates.example/Installation-Files/main/Apps.json")>
        Public ReadOnly Property AppsJsonUrl() As String
            Get
                Return CType(Me("AppsJsonUrl"), String)
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute()>
        Public Property Updatecheck() As Date
            Get
                Return CType(Me("Updatecheck"), Date)
            End Get
            Set(value As Date)
                Me("Updatecheck") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
        Friend ReadOnly Property Settings() As Global.zenbeBex.My.MySettings
            Get
                Return Global.zenbeBex.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
