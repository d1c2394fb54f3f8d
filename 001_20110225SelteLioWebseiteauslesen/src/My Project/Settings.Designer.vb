Option Strict On
Option Explicit On

Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "10.0.0.0"), _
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
         Global.System.Configuration.DefaultSettingValueAttribute("10")> _
        Public Property AktIntervall() As Integer
            Get
                Return CType(Me("AktIntervall"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("AktIntervall") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property Aktualisierung() As Boolean
            Get
                Return CType(Me("Aktualisierung"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("Aktualisierung") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("ftp://home.mnet-online.de/")> _
        Public Property FtpAdresse() As String
            Get
                Return CType(Me("FtpAdresse"), String)
            End Get
            Set(ByVal value As String)
                Me("FtpAdresse") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property LogDatHome() As String
            Get
                Return CType(Me("LogDatHome"), String)
            End Get
            Set(ByVal value As String)
                Me("LogDatHome") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property LogDatPellarex() As String
            Get
                Return CType(Me("LogDatPellarex"), String)
            End Get
            Set(ByVal value As String)
                Me("LogDatPellarex") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property LogStandHome() As String
            Get
                Return CType(Me("LogStandHome"), String)
            End Get
            Set(ByVal value As String)
                Me("LogStandHome") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property LogStandPellarex() As String
            Get
                Return CType(Me("LogStandPellarex"), String)
            End Get
            Set(ByVal value As String)
                Me("LogStandPellarex") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("192.168.178.80")> _
        Public Property LoggerHome() As String
            Get
                Return CType(Me("LoggerHome"), String)
            End Get
            Set(ByVal value As String)
                Me("LoggerHome") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("192.168.76.9")> _
        Public Property LoggerPellarex() As String
            Get
                Return CType(Me("LoggerPellarex"), String)
            End Get
            Set(ByVal value As String)
                Me("LoggerPellarex") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property MinAktNurBeiVollstDaten() As Boolean
            Get
                Return CType(Me("MinAktNurBeiVollstDaten"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("MinAktNurBeiVollstDaten") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property MinimiertStarten() As Boolean
            Get
                Return CType(Me("MinimiertStarten"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("MinimiertStarten") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("c:\temp\")> _
        Public Property Speicherort() As String
            Get
                Return CType(Me("Speicherort"), String)
            End Get
            Set(ByVal value As String)
                Me("Speicherort") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("unbekannt")> _
        Public Property Standort() As String
            Get
                Return CType(Me("Standort"), String)
            End Get
            Set(ByVal value As String)
                Me("Standort") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property UploadHomeNachSonnenertrag() As Boolean
            Get
                Return CType(Me("UploadHomeNachSonnenertrag"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("UploadHomeNachSonnenertrag") = value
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
        Friend ReadOnly Property Settings() As Global._2011_02_25_SelteLio_Webseite_auslesen.My.MySettings
            Get
                Return Global._2011_02_25_SelteLio_Webseite_auslesen.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
