Namespace Properties

<Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "10.0.0.0")> _
Friend NotInheritable Class Settings
    Inherits Global.System.Configuration.ApplicationSettingsBase

    Public Sub New()
    End Sub

    Private Shared defaultInstance As Settings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New Settings), Settings)

    Private Sub SettingChangingEventHandler(ByVal sender As Object, ByVal e As Global.System.Configuration.SettingChangingEventArgs)
    End Sub

    Private Sub SettingsSavingEventHandler(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CancelEventArgs)
    End Sub

    Public Shared ReadOnly Property [Default]() As Settings
        Get
            Return defaultInstance
        End Get
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property WashCar1() As Integer
        Get
            Return CType(Me("WashCar1"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("WashCar1") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property SparksAndFire() As Integer
        Get
            Return CType(Me("SparksAndFire"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("SparksAndFire") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property TimeTravelError() As Integer
        Get
            Return CType(Me("TimeTravelError"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("TimeTravelError") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property AP() As Integer
        Get
            Return CType(Me("AP"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("AP") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property TailSmoke() As Integer
        Get
            Return CType(Me("TailSmoke"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("TailSmoke") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property CleanUp() As Integer
        Get
            Return CType(Me("CleanUp"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("CleanUp") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property LightUnder2H() As Integer
        Get
            Return CType(Me("LightUnder2H"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("LightUnder2H") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property anotherlightbenath() As String
        Get
            Return CType(Me("anotherlightbenath"), String)
        End Get
        Set(ByVal value As String)
            Me("anotherlightbenath") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property Convert() As String
        Get
            Return CType(Me("Convert"), String)
        End Get
        Set(ByVal value As String)
            Me("Convert") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property BummingLIGHTS() As String
        Get
            Return CType(Me("BummingLIGHTS"), String)
        End Get
        Set(ByVal value As String)
            Me("BummingLIGHTS") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property Reload() As Integer
        Get
            Return CType(Me("Reload"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("Reload") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property Realtime() As Integer
        Get
            Return CType(Me("Realtime"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("Realtime") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property TimeHour() As String
        Get
            Return CType(Me("TimeHour"), String)
        End Get
        Set(ByVal value As String)
            Me("TimeHour") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property TimeMinute() As String
        Get
            Return CType(Me("TimeMinute"), String)
        End Get
        Set(ByVal value As String)
            Me("TimeMinute") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("1")> _
    Public Property changetime() As Integer
        Get
            Return CType(Me("changetime"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("changetime") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property CSYear() As String
        Get
            Return CType(Me("CSYear"), String)
        End Get
        Set(ByVal value As String)
            Me("CSYear") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property CSDay() As String
        Get
            Return CType(Me("CSDay"), String)
        End Get
        Set(ByVal value As String)
            Me("CSDay") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property CSMonth() As String
        Get
            Return CType(Me("CSMonth"), String)
        End Get
        Set(ByVal value As String)
            Me("CSMonth") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property TimeReadyCheck() As Integer
        Get
            Return CType(Me("TimeReadyCheck"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("TimeReadyCheck") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property DayOfWeek() As String
        Get
            Return CType(Me("DayOfWeek"), String)
        End Get
        Set(ByVal value As String)
            Me("DayOfWeek") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property CantGetOut() As Integer
        Get
            Return CType(Me("CantGetOut"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("CantGetOut") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property RadioControl() As Integer
        Get
            Return CType(Me("RadioControl"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("RadioControl") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property Full() As Integer
        Get
            Return CType(Me("Full"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("Full") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property ReleadFusion() As Integer
        Get
            Return CType(Me("ReleadFusion"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("ReleadFusion") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property RCDelorean() As String
        Get
            Return CType(Me("RCDelorean"), String)
        End Get
        Set(ByVal value As String)
            Me("RCDelorean") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property CurData() As String
        Get
            Return CType(Me("CurData"), String)
        End Get
        Set(ByVal value As String)
            Me("CurData") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property HuidgeJaar() As String
        Get
            Return CType(Me("HuidgeJaar"), String)
        End Get
        Set(ByVal value As String)
            Me("HuidgeJaar") = value
        End Set
    End Property

    <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString), _
     Global.System.Configuration.DefaultSettingValueAttribute("Data Source=|DataDirectory|\TimeTravel\My\RemoteControl.sdf")> _
    Public ReadOnly Property RemoteControlConnectionString() As String
        Get
            Return CType(Me("RemoteControlConnectionString"), String)
        End Get
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property WeatherChange() As Integer
        Get
            Return CType(Me("WeatherChange"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("WeatherChange") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property TimeTravel() As Integer
        Get
            Return CType(Me("TimeTravel"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("TimeTravel") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property smoke2H() As Integer
        Get
            Return CType(Me("smoke2H"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("smoke2H") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property Timer() As Integer
        Get
            Return CType(Me("Timer"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("Timer") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property Lightning() As Integer
        Get
            Return CType(Me("Lightning"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("Lightning") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property TutorialDate() As String
        Get
            Return CType(Me("TutorialDate"), String)
        End Get
        Set(ByVal value As String)
            Me("TutorialDate") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property TutorialMission() As Integer
        Get
            Return CType(Me("TutorialMission"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("TutorialMission") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property TutorialTimeTravel() As Integer
        Get
            Return CType(Me("TutorialTimeTravel"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("TutorialTimeTravel") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property InstaCut() As Integer
        Get
            Return CType(Me("InstaCut"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("InstaCut") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property UnderScore() As Integer
        Get
            Return CType(Me("UnderScore"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("UnderScore") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property MissionFlag() As Integer
        Get
            Return CType(Me("MissionFlag"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("MissionFlag") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property Update() As String
        Get
            Return CType(Me("Update"), String)
        End Get
        Set(ByVal value As String)
            Me("Update") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property RCMonth() As String
        Get
            Return CType(Me("RCMonth"), String)
        End Get
        Set(ByVal value As String)
            Me("RCMonth") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property RCDay() As String
        Get
            Return CType(Me("RCDay"), String)
        End Get
        Set(ByVal value As String)
            Me("RCDay") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property RCYear() As String
        Get
            Return CType(Me("RCYear"), String)
        End Get
        Set(ByVal value As String)
            Me("RCYear") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property RCHour() As String
        Get
            Return CType(Me("RCHour"), String)
        End Get
        Set(ByVal value As String)
            Me("RCHour") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property RCMinute() As String
        Get
            Return CType(Me("RCMinute"), String)
        End Get
        Set(ByVal value As String)
            Me("RCMinute") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property AllinOneRC() As String
        Get
            Return CType(Me("AllinOneRC"), String)
        End Get
        Set(ByVal value As String)
            Me("AllinOneRC") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property ErrorMode() As Integer
        Get
            Return CType(Me("ErrorMode"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("ErrorMode") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property FenmeRelKITTTwinkle() As Integer
        Get
            Return CType(Me("FenmeRelKITTTwinkle"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("FenmeRelKITTTwinkle") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property TabMenuRC() As Integer
        Get
            Return CType(Me("TabMenuRC"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("TabMenuRC") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("1.0")> _
    Public Property Version() As String
        Get
            Return CType(Me("Version"), String)
        End Get
        Set(ByVal value As String)
            Me("Version") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property Aliens() As Integer
        Get
            Return CType(Me("Aliens"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("Aliens") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property Reloading() As Integer
        Get
            Return CType(Me("Reloading"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("Reloading") = value
        End Set
    End Property
End Class
End Namespace
