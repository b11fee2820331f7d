Option Strict On
Option Explicit On

Namespace My

    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        ''' <summary>
        ''' Mono's settings provider saves a value that was never set as empty, so each loaded
        ''' value is set once, and is saved as it is.
        ''' </summary>
        Protected Overrides Sub OnSettingsLoaded(ByVal sender As Object, ByVal e As Global.System.Configuration.SettingsLoadedEventArgs)
            MyBase.OnSettingsLoaded(sender, e)
            For Each value As Global.System.Configuration.SettingsPropertyValue In Me.PropertyValues
                value.PropertyValue = value.PropertyValue
            Next
        End Sub

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property firstRunProgramer() As Boolean
            Get
                Return CType(Me("firstRunProgramer"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("firstRunProgramer") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property Language() As Integer
            Get
                Return CType(Me("Language"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("Language") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property RecordSavedat() As Integer
            Get
                Return CType(Me("RecordSavedat"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("RecordSavedat") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property TherUpper() As String
            Get
                Return CType(Me("TherUpper"), String)
            End Get
            Set(ByVal value As String)
                Me("TherUpper") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property TherLower() As String
            Get
                Return CType(Me("TherLower"), String)
            End Get
            Set(ByVal value As String)
                Me("TherLower") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property EnviUpper() As String
            Get
                Return CType(Me("EnviUpper"), String)
            End Get
            Set(ByVal value As String)
                Me("EnviUpper") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property EnviLower() As String
            Get
                Return CType(Me("EnviLower"), String)
            End Get
            Set(ByVal value As String)
                Me("EnviLower") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property soundTWavPath() As String
            Get
                Return CType(Me("soundTWavPath"), String)
            End Get
            Set(ByVal value As String)
                Me("soundTWavPath") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property exeTPath() As String
            Get
                Return CType(Me("exeTPath"), String)
            End Get
            Set(ByVal value As String)
                Me("exeTPath") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property soundEWavPath() As String
            Get
                Return CType(Me("soundEWavPath"), String)
            End Get
            Set(ByVal value As String)
                Me("soundEWavPath") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property exeEPath() As String
            Get
                Return CType(Me("exeEPath"), String)
            End Get
            Set(ByVal value As String)
                Me("exeEPath") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property TSoundAlarm() As Boolean
            Get
                Return CType(Me("TSoundAlarm"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("TSoundAlarm") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property TExeAlarm() As Boolean
            Get
                Return CType(Me("TExeAlarm"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("TExeAlarm") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property ESoundAlarm() As Boolean
            Get
                Return CType(Me("ESoundAlarm"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ESoundAlarm") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property EExeAlarm() As Boolean
            Get
                Return CType(Me("EExeAlarm"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("EExeAlarm") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property errorT1000() As Double
            Get
                Return CType(Me("errorT1000"), Double)
            End Get
            Set(ByVal value As Double)
                Me("errorT1000") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property ErrorRepair() As Double
            Get
                Return CType(Me("ErrorRepair"), Double)
            End Get
            Set(ByVal value As Double)
                Me("ErrorRepair") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property ThermometerOffset() As Double
            Get
                Return CType(Me("ThermometerOffset"), Double)
            End Get
            Set(ByVal value As Double)
                Me("ThermometerOffset") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("1")> _
        Public Property ThermometerGain() As Double
            Get
                Return CType(Me("ThermometerGain"), Double)
            End Get
            Set(ByVal value As Double)
                Me("ThermometerGain") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property EnvironmentOffset() As Double
            Get
                Return CType(Me("EnvironmentOffset"), Double)
            End Get
            Set(ByVal value As Double)
                Me("EnvironmentOffset") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("1")> _
        Public Property EnvironmentGain() As Double
            Get
                Return CType(Me("EnvironmentGain"), Double)
            End Get
            Set(ByVal value As Double)
                Me("EnvironmentGain") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property RecordFile() As Boolean
            Get
                Return CType(Me("RecordFile"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("RecordFile") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("C:\TH1000")> _
        Public Property SaveDir() As String
            Get
                Return CType(Me("SaveDir"), String)
            End Get
            Set(ByVal value As String)
                Me("SaveDir") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("5")> _
        Public Property ReadingInterval() As Integer
            Get
                Return CType(Me("ReadingInterval"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("ReadingInterval") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("5")> _
        Public Property RecordingInterval() As Integer
            Get
                Return CType(Me("RecordingInterval"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("RecordingInterval") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("1")> _
        Public Property SendMailTick() As Integer
            Get
                Return CType(Me("SendMailTick"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("SendMailTick") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property SendEmailType() As Integer
            Get
                Return CType(Me("SendEmailType"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("SendEmailType") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property EmailSetting() As String
            Get
                Return CType(Me("EmailSetting"), String)
            End Get
            Set(ByVal value As String)
                Me("EmailSetting") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property Temp_UnitCF() As Integer
            Get
                Return CType(Me("Temp_UnitCF"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("Temp_UnitCF") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property RunStartUp() As Boolean
            Get
                Return CType(Me("RunStartUp"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("RunStartUp") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property EmailRun() As Boolean
            Get
                Return CType(Me("EmailRun"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("EmailRun") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property Lab1000() As Boolean
            Get
                Return CType(Me("Lab1000"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("Lab1000") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.TH1000.My.MySettings
            Get
                Return Global.TH1000.My.MySettings.Default
            End Get
        End Property

    End Module

End Namespace
