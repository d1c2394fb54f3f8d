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
        Public Property LogStandBezug() As String
            Get
                Return CType(Me("LogStandBezug"), String)
            End Get
            Set(ByVal value As String)
                Me("LogStandBezug") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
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
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property LoggerBugFix() As Boolean
            Get
                Return CType(Me("LoggerBugFix"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("LoggerBugFix") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property L1Quelle() As Integer
            Get
                Return CType(Me("L1Quelle"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("L1Quelle") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property L2Quelle() As Integer
            Get
                Return CType(Me("L2Quelle"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("L2Quelle") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property L3Quelle() As Integer
            Get
                Return CType(Me("L3Quelle"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("L3Quelle") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property L1Kurzbezeichnung() As String
            Get
                Return CType(Me("L1Kurzbezeichnung"), String)
            End Get
            Set(ByVal value As String)
                Me("L1Kurzbezeichnung") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property L2Kurzbezeichnung() As String
            Get
                Return CType(Me("L2Kurzbezeichnung"), String)
            End Get
            Set(ByVal value As String)
                Me("L2Kurzbezeichnung") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property L3Kurzbezeichnung() As String
            Get
                Return CType(Me("L3Kurzbezeichnung"), String)
            End Get
            Set(ByVal value As String)
                Me("L3Kurzbezeichnung") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property L1Name() As String
            Get
                Return CType(Me("L1Name"), String)
            End Get
            Set(ByVal value As String)
                Me("L1Name") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property L2Name() As String
            Get
                Return CType(Me("L2Name"), String)
            End Get
            Set(ByVal value As String)
                Me("L2Name") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property L3Name() As String
            Get
                Return CType(Me("L3Name"), String)
            End Get
            Set(ByVal value As String)
                Me("L3Name") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property L1PVLogNummer() As String
            Get
                Return CType(Me("L1PVLogNummer"), String)
            End Get
            Set(ByVal value As String)
                Me("L1PVLogNummer") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property L2PVLogNummer() As String
            Get
                Return CType(Me("L2PVLogNummer"), String)
            End Get
            Set(ByVal value As String)
                Me("L2PVLogNummer") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property L3PVLogNummer() As String
            Get
                Return CType(Me("L3PVLogNummer"), String)
            End Get
            Set(ByVal value As String)
                Me("L3PVLogNummer") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property L1FreeSolURL() As String
            Get
                Return CType(Me("L1FreeSolURL"), String)
            End Get
            Set(ByVal value As String)
                Me("L1FreeSolURL") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property L2FreeSolURL() As String
            Get
                Return CType(Me("L2FreeSolURL"), String)
            End Get
            Set(ByVal value As String)
                Me("L2FreeSolURL") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property L3FreeSolURL() As String
            Get
                Return CType(Me("L3FreeSolURL"), String)
            End Get
            Set(ByVal value As String)
                Me("L3FreeSolURL") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property L1LoggerAktiv() As Boolean
            Get
                Return CType(Me("L1LoggerAktiv"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("L1LoggerAktiv") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property L2LoggerAktiv() As Boolean
            Get
                Return CType(Me("L2LoggerAktiv"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("L2LoggerAktiv") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property L3LoggerAktiv() As Boolean
            Get
                Return CType(Me("L3LoggerAktiv"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("L3LoggerAktiv") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property L1PVLogEinlesen() As Boolean
            Get
                Return CType(Me("L1PVLogEinlesen"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("L1PVLogEinlesen") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property L1FreeSolEinlesen() As Boolean
            Get
                Return CType(Me("L1FreeSolEinlesen"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("L1FreeSolEinlesen") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property L2FreeSolEinlesen() As Boolean
            Get
                Return CType(Me("L2FreeSolEinlesen"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("L2FreeSolEinlesen") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property L3FreeSolEinlesen() As Boolean
            Get
                Return CType(Me("L3FreeSolEinlesen"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("L3FreeSolEinlesen") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property l1Anlagenleistung() As String
            Get
                Return CType(Me("l1Anlagenleistung"), String)
            End Get
            Set(ByVal value As String)
                Me("l1Anlagenleistung") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property L1Jahressollertrag() As String
            Get
                Return CType(Me("L1Jahressollertrag"), String)
            End Get
            Set(ByVal value As String)
                Me("L1Jahressollertrag") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property FilePrefix() As String
            Get
                Return CType(Me("FilePrefix"), String)
            End Get
            Set(ByVal value As String)
                Me("FilePrefix") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property CBSolar() As Boolean
            Get
                Return CType(Me("CBSolar"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("CBSolar") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property CBBezug() As Boolean
            Get
                Return CType(Me("CBBezug"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("CBBezug") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property CBEinspeisung() As Boolean
            Get
                Return CType(Me("CBEinspeisung"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("CBEinspeisung") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property CBVerbrauch() As Boolean
            Get
                Return CType(Me("CBVerbrauch"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("CBVerbrauch") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property CBSolarverbrauch() As Boolean
            Get
                Return CType(Me("CBSolarverbrauch"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("CBSolarverbrauch") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property CBBasisverbrauch() As Boolean
            Get
                Return CType(Me("CBBasisverbrauch"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("CBBasisverbrauch") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property PortalURL() As String
            Get
                Return CType(Me("PortalURL"), String)
            End Get
            Set(ByVal value As String)
                Me("PortalURL") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property PortalAktiv() As Boolean
            Get
                Return CType(Me("PortalAktiv"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("PortalAktiv") = value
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
