' Keeps the game clock on either the computer's clock or a scripted clock, and copies today's date
' into the shared settings; every action is gated on the file LC_ANTHEM_DRIVE_MC.mp3 existing in
' the working directory. Three of the tick handlers do the work. set_old_time loads a start hour
' and minute from settings when changetime is 1. Timescript_Tick picks the clock source from the
' Realtime setting and sends the time with SET_CLOCK_TIME. Coordinationz writes the date once. A
' separate 60-second timer advances the scripted minute and hour that Timescript_Tick sends.
Imports System.IO
Imports System.Windows.Forms
Imports GTA
Imports GTA.Native


Namespace RealTime
Public Class Timescript
    Inherits Script
    ''' <summary>
    ''' Fires every 60000 ms, once per scripted minute; it is started only in the constructor when
    ''' the file exists, so without the file the scripted clock never advances.
    ''' </summary>
    Dim time As GTA.Timer
    Dim time_unscaled As System.Windows.Forms.Timer
    Public CurVeh As Vehicle
    Public dirtyness As Single
    ''' <summary>
    ''' Hour and minute parsed from the TimeHour and TimeMinute settings on every tick; they reach
    ''' the clock only when changetime is 1.
    ''' </summary>
    Dim Global489 As Integer
    Dim Global490 As Integer
    ''' <summary>
    ''' Date parts are kept as strings so Coordinationz can zero-pad them by their length.
    ''' </summary>
    Dim Month As String
    Dim Day As String
    Dim Year As String
    Dim DayOfWeek As String
    Dim Global10494 As Integer
    '—————————–REAL TIME VARIABLES—————————–''
    Dim Global78 As Integer
    ''' <summary>
    ''' Global479 is the scripted minute and Global78 the scripted hour; time_Tick advances them and
    ''' Timescript_Tick sends them to the game when Realtime is 1.
    ''' </summary>
    Dim Global479 As Integer
    Dim Global10492 As Integer

    ''' <summary>
    ''' truetime and RTim record which clock source the previous tick chose; they change only at the
    ''' end of Timescript_Tick, so a new Realtime value takes effect on the following tick.
    ''' </summary>
    Dim truetime As Boolean
    Dim RTim As Boolean
    ''' <summary>
    ''' Day_Month_Year marks a captured date still to be written; DayOfWeek_RideENded is never
    ''' cleared here, so the date is captured once per script instance.
    ''' </summary>
    Dim Day_Month_Year As Boolean
    Dim DayOfWeek_RideENded As Boolean
    ''' <summary>
    ''' Both start True and are cleared together after the first weather write in Timescript_Tick.
    ''' </summary>
    Dim Weatherrrchecker As Boolean
    Dim Variabl As Boolean


    Dim Weathrrr As String
    Public Iteration As Integer
    Public weathercheck As Boolean
    Public Sub New()

        ' A 1 ms interval makes the Tick handlers run as often as the script host allows.
        Me.Interval = 1
        Me.time = New GTA.Timer(60000, True)
        AddHandler Me.time.Tick, AddressOf time_Tick
        ' Without the file every flag keeps its False default and the minute timer is never
        ' started.
        If File.Exists("LC_ANTHEM_DRIVE_MC.mp3") Then
            Day_Month_Year = False
            truetime = False
            Variabl = True
            RTim = False
            Weatherrrchecker = True
            weathercheck = True
            Me.time.Start()

        End If


    End Sub

    Private Sub NewGame(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Tick


    End Sub


    Private Sub set_old_time(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Tick
        ' The settings are parsed only when the file exists. An unparsable value gives 0.
        If File.Exists("LC_ANTHEM_DRIVE_MC.mp3") Then
            Integer.TryParse(Properties.Settings.Default.TimeMinute, Global490)
            Integer.TryParse(Properties.Settings.Default.TimeHour, Global489)
        End If

        If Properties.Settings.Default.changetime = 1 Then

            If File.Exists("LC_ANTHEM_DRIVE_MC.mp3") Then
                Global78 = Global489
                Global479 = Global490
                ' Restarting the timer makes the next minute step come a full 60 seconds after the
                ' new time is set.
                Me.time.Stop()
                Me.time.Start()

                ' Clearing the flag makes the copy one-shot; another copy needs changetime set to
                ' 1 again.
                Properties.Settings.Default.changetime = 0
            End If
        End If

    End Sub

    Private Sub Timescript_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Tick

        Dim Menu As Boolean
        ' With Realtime 0 the computer-clock branch needs truetime True and RTim False from a
        ' previous tick; on the first tick both are False, so no clock is set yet.
        If Properties.Settings.Default.Realtime = 0 AndAlso truetime = True AndAlso RTim = False Then
            Menu = File.Exists("LC_ANTHEM_DRIVE_MC.mp3") = False
        Else : Menu = True
        End If
        If Menu = False Then
            ' Only hour and minute are taken from the computer clock.
            Native.Function.Call("SET_CLOCK_TIME", DateTime.Now.Hour, DateTime.Now.Minute)
        Else
            ' Scripted branch: needs the flags a previous tick set for Realtime 1.
            If Properties.Settings.Default.Realtime = 1 AndAlso RTim = True AndAlso truetime = False AndAlso File.Exists("LC_ANTHEM_DRIVE_MC.mp3") = True Then

                Native.Function.Call("SET_CLOCK_TIME", Global78, Global479)
            End If

        End If
        Dim currentweather As Weather
        ' WeatherChange 1 is a one-shot request: the current weather is written back to
        ' World.Weather and the setting reset to 0.
        If Properties.Settings.Default.WeatherChange = 1 AndAlso File.Exists("LC_ANTHEM_DRIVE_MC.mp3") = True Then
            currentweather = World.Weather
            World.Weather = currentweather
            Properties.Settings.Default.WeatherChange = 0
        End If
        If Variabl = True AndAlso Weatherrrchecker = True AndAlso File.Exists("LC_ANTHEM_DRIVE_MC.mp3") = True Then
            currentweather = World.Weather
            World.Weather = currentweather
            Variabl = False
            Weatherrrchecker = False
        End If

        ' The mode is decided after the clock was already set using the previous tick's mode.
        If Properties.Settings.Default.Realtime = 1 AndAlso File.Exists("LC_ANTHEM_DRIVE_MC.mp3") = True Then
            truetime = False
            weathercheck = False
            RTim = True
        Else
            Menu = File.Exists("LC_ANTHEM_DRIVE_MC.mp3") = False
            If Menu = False Then
                truetime = True
                RTim = False


            End If
        End If
    End Sub
    ''' <summary>
    ''' Example: starting at 10:58, two calls give 10:59 and then 11:00.
    ''' </summary>
    Private Sub time_Tick(ByVal sender As Object, ByVal e As EventArgs)
        If Global479 <> 59 AndAlso File.Exists("LC_ANTHEM_DRIVE_MC.mp3") = True Then
            Global479 += 1

        ' Minute 59 rolls over to minute 0 of the next hour on the following call, and hour 23
        ' to hour 0.
        ElseIf Global479 = 59 AndAlso File.Exists("LC_ANTHEM_DRIVE_MC.mp3") = True Then
            Global479 = 0
            Global78 = (Global78 + 1) Mod 24
        End If

    End Sub

    ' \\—————————-SETTING REAL TIME CLOCK OF THE GAME. CHECK THEM ON SETTINGS ENDS HEREs—————————/// 

    Private Sub Coordinationz(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Tick

        If Day_Month_Year = False AndAlso DayOfWeek_RideENded = False AndAlso File.Exists("LC_ANTHEM_DRIVE_MC.mp3") = True Then
            Month = CStr(DateTime.Now.Month())
            Day = CStr(DateTime.Now.Day())
            Year = CStr(DateTime.Now.Year())
            DayOfWeek = DateTime.Now.DayOfWeek.ToString()
            DayOfWeek_RideENded = True
            Day_Month_Year = True

        End If
        ' Example: 7 March gives CSMonth "03" and CSDay "07"; the year is written unpadded and
        ' DayOfWeek as the enum name, such as "Monday".
        If Day_Month_Year = True AndAlso File.Exists("LC_ANTHEM_DRIVE_MC.mp3") = True Then

            Wait(10)


            If Month.Length < 2 Then
                Properties.Settings.Default.CSMonth = "0" & Month
            Else
                Properties.Settings.Default.CSMonth = Month
            End If

            If Day.Length < 2 Then
                Properties.Settings.Default.CSDay = "0" & Day
            Else
                Properties.Settings.Default.CSDay = Day
            End If


            Properties.Settings.Default.CSYear = Year


            Properties.Settings.Default.DayOfWeek = DayOfWeek

            Wait(1)
            ' TimeReadyCheck is set to 1 only after all four date settings have been written.
            Properties.Settings.Default.TimeReadyCheck = 1

            ' With DayOfWeek_RideENded still True, clearing this keeps both blocks from running
            ' again.
            Day_Month_Year = False
        End If

    End Sub

    Private Sub Timescript_KeyDown(ByVal sender As Object, ByVal e As GTA.KeyEventArgs) Handles Me.KeyDown

    End Sub

    ''' <summary>
    ''' Builds the four arguments for PLAY_MISSION_COMPLETE_AUDIO: a fixed sound name, the text, the
    ''' duration and 1.
    ''' </summary>
    Private Sub Play(ByVal text As String, ByVal duration As Integer)
        Dim c As Parameter() = New Parameter(3) {}
        c(0) = "END_CREDITS_SPACESHIP_ROCKETS"
        c(1) = text
        c(2) = duration
        c(3) = 1
        Native.Function.Call("PLAY_MISSION_COMPLETE_AUDIO", c)

    End Sub

End Class
End Namespace
