' Runs a remote-control time-travel sequence for a DeLorean, driven by the R key, three Tick
' handlers and a timer. They share state through fields and Properties.Settings.Default. R hides
' the player in their last DeLorean and leaves a spawned ped at their spot, and pressing R again
' reverses that. Reaching speed also reverses it: Control_Tick stores the car in CurrentVehicle,
' hides it behind two lines of fire, then sets fire and OKBool. fire lets DeloreanTicker log the
' car and show the date, and OKBool lets RCDelorean_Tick bring the car back once CurData matches
' RCDelorean, so CurrentVehicle must be set before either flag.
Imports System.IO
Imports GTA
Imports System.Windows.Forms
Imports System.Media
Imports GTA.Native


Namespace RadioControl
Public Class Controlscript : Inherits Script
    Public RadioPed As Ped
    Public Position As Vector3
    Public heading As Single
    ''' <summary>
    ''' True while no session runs; Radio_Control's spawn branch requires it, and each hand-back
    ''' sets it again.
    ''' </summary>
    Dim FirstTimeBoolean As Boolean = True
    ''' <summary>
    ''' True from the ped spawn until a hand-back or death. While it is set, Control_Tick mirrors
    ''' the ped's health onto the player and clears the wanted level.
    ''' </summary>
    Dim CallingOutBoolean As Boolean
    Public fire As Boolean
    Public car As Integer
    Public CurrentVehicle As Vehicle
    Public Vehicle1 As Vehicle
    Public Vehicle0 As Vehicle
    ''' <summary>
    ''' Arms the re-entry in RCDelorean_Tick. It is set at departure or by the re-arm check and
    ''' cleared once the car is restored.
    ''' </summary>
    Dim OKBool As Boolean

    Public StringList As New ArrayList()
    Public VehList As New ArrayList()
    Public HeadingList As New ArrayList()

    Public OriginalPos As Vector3 = New Vector3()

    Public deletefile As Boolean

    Dim Seconde As Integer
    Dim Year As Integer
    Dim OriginalTime As Integer

    Dim TijdInString As String


    Public NIEUWESTRING As String
    Public newveh As Vehicle
    Public ExtraParts As Vehicle

    Dim TickerStage As Integer = 0

    Public Sub New()
        AddHandler Tick, AddressOf Control_Tick
        AddHandler Tick, AddressOf DeloreanTicker
        AddHandler Tick, AddressOf checkfiledel
        BindKey(Keys.R, AddressOf Radio_Control)
        AddHandler KeyDown, AddressOf onKeyDown

        ' Polls the CurData/RCDelorean comparison in RCDelorean_Tick separately from the Tick
        ' handlers.
        Dim RCDeloreanTimer = New GTA.Timer(1, True)
        AddHandler RCDeloreanTimer.Tick, AddressOf RCDelorean_Tick
        RCDeloreanTimer.Start()


        FirstTimeBoolean = True
    End Sub

    Private Sub checkfiledel(ByVal sender As Object, ByVal e As EventArgs)
        ' Deletes RCCarsO.txt only the first time it is found; deletefile then stays True, so a
        ' file written later in the session is kept.
        If Not deletefile AndAlso IO.File.Exists("TimeTravelFiles/RCCarsO.txt") Then
            System.IO.File.Delete("TimeTravelFiles/RCCarsO.txt")
            deletefile = True
        End If
    End Sub

    Private Sub DeloreanTicker(ByVal sender As Object, ByVal e As EventArgs)
        If Not fire Then Exit Sub
        ' The hour picks the branch. An hour of 9 tags the entry RadioControl=1 and adds "Back on
        ' the 12th" to the message, while 15 tags it RadioControl=4 with no suffix.
        Year = Convert.ToInt32(Properties.Settings.Default.RCHour)
        ' One position and one heading are appended per departure, since fire is cleared before
        ' the handler ends.
        VehList.Add(CurrentVehicle.Position)
        HeadingList.Add(CurrentVehicle.Heading)
        If Year <= 12 Then
            Wait(1)
            StringList.Add(Properties.Settings.Default.AllinOneRC & "RadioControl=1")
            If Not IO.File.Exists("TimeTravelFiles/RCCarsO.txt") Then
                For Each RadioString As String In StringList
                    NIEUWESTRING = NIEUWESTRING & RadioString & vbNewLine
                Next
                NIEUWESTRING = ""
            End If
        Else
            Wait(1)
            StringList.Add(Properties.Settings.Default.AllinOneRC & "RadioControl=4")
            If Not IO.File.Exists("TimeTravelFiles/RCCarsO.txt") Then
                For Each RadioString As String In StringList
                    NIEUWESTRING = NIEUWESTRING & RadioString & vbNewLine
                Next
                NIEUWESTRING = ""
            End If
        End If
        ' Delays the date message and the extinguishing by 7.5 seconds after departure.
        Wait(7500)
        If Year <= 12 Then
            TextSpawn(Properties.Settings.Default.RCMonth & "/" & Properties.Settings.Default.RCDay & "/" & Properties.Settings.Default.RCYear & "/" & Properties.Settings.Default.RCHour & "/" & Properties.Settings.Default.RCMinute & " Back on the 12th", 7000)
        Else
            TextSpawn(Properties.Settings.Default.RCMonth & "/" & Properties.Settings.Default.RCDay & "/" & Properties.Settings.Default.RCYear & "/" & Properties.Settings.Default.RCHour & "/" & Properties.Settings.Default.RCMinute & "", 7000)
        End If
        ' Clears the fires started along the car at departure.
        GTA.World.ExtinguishFire(CurrentVehicle.Position, 500)
        ' Clearing fire limits this handler to one run per departure. A TabMenuRC of 0 lets the
        ' Tab panel in MenuScript open again.
        fire = False
        Wait(10)
        TickerStage = 1
        Properties.Settings.Default.TabMenuRC = 0
    End Sub

#Region "RCDelorean"
    Public Sub Radio_Control()
        ' Spawn branch: it runs only in single player, on foot, with no ped already out, with a
        ' last vehicle that is a DeLorean, and with Full and ReleadFusion both 1.
        If FirstTimeBoolean AndAlso Not Player.Character.isInVehicle AndAlso Exists(Player.LastVehicle) AndAlso Player.LastVehicle.Model = "DeLorean" AndAlso Not Exists(Me.RadioPed) AndAlso Properties.Settings.Default.Full = 1 AndAlso Not Game.isMultiplayer AndAlso Properties.Settings.Default.ReleadFusion = 1 Then
            ' Both settings are reset to 0 on every hand-back and on death.
            Properties.Settings.Default.RadioControl = 1
            Properties.Settings.Default.CantGetOut = 1
            Wait(100)
            RadioPed = World.CreatePed(AppCore.StringTable.ReadString(8285), Player.Character.Position)
            If Exists(RadioPed) Then
                Native.Function.Call("SET_ENTITY_INVINCIBLE", Player.Character, True)
                RadioPed.Heading = Player.Character.Heading
                RadioPed.Position = RadioPed.Position.ToGround()
                Native.Function.Call("TASK_ENTER_VEHICLE", Player.Character, Player.LastVehicle)
                Player.Character.Visible = False
                ' The camera looks at the ped for one second, then follows the player again, now
                ' in the car.
                Game.DefaultCamera.LookAt(RadioPed)
                Wait(1000)
                Game.CurrentCamera.TargetPed(Player.Character)

                RadioPed.PreventRagdoll = True
                Player.Character.Voice = "EXEC"
                Wait(1)
                RadioPed.AttachBlip()
                Player.Character.CurrentVehicle.DoorLock = CType(4, DoorLock)
                Wait(1500)
                RadioPed.PreventRagdoll = False
                ' The flags change only after CreatePed succeeded, so a failed spawn can be
                ' retried with another press.
                CallingOutBoolean = True
                FirstTimeBoolean = False
            End If
        ElseIf Player.Character.isInVehicle AndAlso Player.Character.CurrentVehicle.Model = "DeLorean" AndAlso Exists(Me.RadioPed) AndAlso Properties.Settings.Default.Full = 1 AndAlso Not Game.isMultiplayer Then
            Properties.Settings.Default.RadioControl = 0
            Properties.Settings.Default.CantGetOut = 0
            Player.Character.CurrentVehicle.DoorLock = DoorLock.None
            Wait(100)
            Native.Function.Call("TASK_LEAVE_VEHICLE", Player.Character, Me.RadioPed.Position.X, Me.RadioPed.Position.Y, Me.RadioPed.Position.Z)
            Player.Character.Heading = RadioPed.Heading
            RadioPed.Delete()
            Player.Character.SetDefaultVoice()
            Player.Character.Position = Player.Character.Position.ToGround()
            Player.Character.Task.TurnTo(Player.LastVehicle.Position)
            Player.Character.Visible = True
            CallingOutBoolean = False
            FirstTimeBoolean = True
        End If
        ' These hints are checked after either branch, independently of which one ran.
        If Properties.Settings.Default.ReleadFusion <> 1 AndAlso Not Game.isMultiplayer AndAlso Not Player.Character.isInVehicle Then
            TextSpawn("Well shit didn't work this time.", 2500)
        End If
        If Game.isMultiplayer Then
            TextSpawn("Did you try fiddling with your Trinity Generation Unit Reception first?", 2500)
        End If

        If Player.Character.isInVehicle AndAlso Not CallingOutBoolean Then
            TextSpawn("Once you ride back into the past you will not be able to get out without reloading, Calling Out of RadioControl will not teleport you back", 2500)
        End If

    End Sub
#End Region


#Region "Back in the Past Stuff"

    Public Sub Control_Tick(ByVal sender As Object, ByVal e As EventArgs)
        ' Two-stage speed gate: Speed × 2.7 must reach 85 here and 88 after 1.7 seconds. A speed
        ' of 31.5 gives 85.05 and passes this gate, but departure needs about 32.6 (88 ÷ 2.7) at
        ' the second check.
        If Player.Character.isInVehicle AndAlso Player.Character.CurrentVehicle.Model = "DeLorean" AndAlso Exists(Me.RadioPed) AndAlso Properties.Settings.Default.SparksAndFire = 1 AndAlso Player.Character.CurrentVehicle.Speed * 2.7 >= 85 AndAlso Properties.Settings.Default.ReleadFusion = 1 AndAlso Not Game.isMultiplayer Then
            Wait(1700)
            If Player.Character.isInVehicle AndAlso Player.Character.CurrentVehicle.Model = "DeLorean" AndAlso Exists(Me.RadioPed) AndAlso Properties.Settings.Default.SparksAndFire = 1 AndAlso Player.Character.CurrentVehicle.Speed * 2.7 >= 88 Then
                ' The car captured here is the one DeloreanTicker and RCDelorean_Tick later act
                ' on.
                CurrentVehicle = Player.Character.CurrentVehicle
                CurrentVehicle.isRequiredForMission = True
                Dim sp As New SoundPlayer(AppCore.MediaResources.TimeTravel_time_travel)
                sp.Play()
                World.AddExplosion(Player.Character.CurrentVehicle.Position, ExplosionType.Default, 0, False, False, 0)
                Native.Function.Call("SET_ENTITY_INVINCIBLE", CurrentVehicle, False)
                CurrentVehicle.Visible = False
                CurrentVehicle.EngineRunning = False
                ' The car stays hidden and stopped where it vanished, recorded in OriginalPos,
                ' until RCDelorean_Tick restores it.
                CurrentVehicle.FreezePosition = True
                OriginalPos = CurrentVehicle.Position
                Dim FirePos As Vector3
                Dim i As Single = 2.7
                Do
                    FirePos = New Vector3(-0.7, i, -0.6)
                    World.StartFire(CurrentVehicle.GetOffsetPosition(FirePos))
                    FirePos = New Vector3(0.7, i, -0.6)
                    World.StartFire(CurrentVehicle.GetOffsetPosition(FirePos))
                    i = i + 0.5
                Loop While i <= 23

                ' Same hand-back as in Radio_Control, plus ReleadFusion set to 0, so R cannot
                ' start a new session until that setting is 1 again.
                Native.Function.Call("TASK_LEAVE_VEHICLE", Player.Character, Me.RadioPed.Position.X, Me.RadioPed.Position.Y, Me.RadioPed.Position.Z)
                Player.Character.Heading = RadioPed.Heading
                RadioPed.Delete()
                Player.Character.SetDefaultVoice()
                Player.Character.Position = Player.Character.Position.ToGround()
                Player.Character.Task.TurnTo(Player.LastVehicle.Position)
                Player.Character.FreezePosition = False
                Player.Character.Visible = True
                CallingOutBoolean = False
                Properties.Settings.Default.RadioControl = 0
                Properties.Settings.Default.ReleadFusion = 0
                Properties.Settings.Default.CantGetOut = 0
                FirstTimeBoolean = True
                fire = True

                CurrentVehicle.FreezePosition = False

                ' If CurData already equals RCDelorean, re-entry starts on the next timer tick.
                OKBool = True
            End If

        End If
        If CallingOutBoolean AndAlso Exists(RadioPed) Then
            ' Damage to the ped thus shows on the player each tick.
            Player.Character.Health = RadioPed.Health
        End If

        ' When both are dead, after 6 seconds the ped and the player's current vehicle are deleted
        ' and the settings are reset as in a hand-back.
        If CallingOutBoolean = True AndAlso Exists(RadioPed) AndAlso RadioPed.isDead AndAlso Player.Character.isDead AndAlso Not Game.isMultiplayer Then
            Wait(6000)
            RadioPed.Delete()
            Player.Character.CurrentVehicle.Delete()
            Properties.Settings.Default.RadioControl = 0
            Properties.Settings.Default.ReleadFusion = 0
            Properties.Settings.Default.CantGetOut = 0
            CallingOutBoolean = False
            FirstTimeBoolean = True
        End If
        If CallingOutBoolean = True AndAlso Exists(RadioPed) AndAlso Not Game.isMultiplayer Then
            Player.WantedLevel = 0
        End If

        ' Re-arms re-entry whenever CurData differs from RCDelorean, once a departure has set
        ' the car that comes back.
        If Properties.Settings.Default.CurData <> Properties.Settings.Default.RCDelorean AndAlso Not Game.isMultiplayer AndAlso Not OKBool AndAlso Exists(CurrentVehicle) Then
            OKBool = True
        End If
    End Sub

    Public Sub RCDelorean_Tick(ByVal sender As Object, ByVal e As EventArgs)
        ' Runs once per arming. OKBool is cleared at the end, and a departure or the re-arm check
        ' in Control_Tick sets it again.
        If Properties.Settings.Default.CurData = Properties.Settings.Default.RCDelorean AndAlso Not Game.isMultiplayer AndAlso OKBool Then
            Dim reader = New NAudio.Wave.WaveFileReader(AppCore.MediaResources.TimeTravel_reentry)
            Dim channel = New NAudio.Wave.WaveChannel32(reader) With {.PadWithZeroes = False}
            ' The sound plays asynchronously while the explosions below go on. Unpadded, it ends
            ' with the sound, so the playback stops and releases its sound buffers.
            Dim p = New NAudio.Wave.DirectSoundOut()
            p.Init(channel)
            p.Play()
            ' Three explosions go off at the car, 0.5 seconds apart.
            World.AddExplosion(CurrentVehicle.Position, ExplosionType.Default, 0, False, False, 1)
            Wait(500)
            World.AddExplosion(CurrentVehicle.Position, ExplosionType.Default, 0, False, False, 0)
            Wait(500)
            World.AddExplosion(CurrentVehicle.Position, ExplosionType.Default, 0, False, False, 0)

            ' Undoes the departure hiding: the car is visible, unfrozen, unlocked, engine on and
            ' moving at speed 30, damageable but with proofs set and no visible damage.
            Native.Function.Call("SET_ENTITY_INVINCIBLE", CurrentVehicle, True)
            CurrentVehicle.Dirtyness = 15
            CurrentVehicle.EngineRunning = True
            CurrentVehicle.InteriorLightOn = True
            CurrentVehicle.DoorLock = DoorLock.None
            CurrentVehicle.CanBeDamaged = True
            CurrentVehicle.EngineRunning = True
            CurrentVehicle.FreezePosition = False
            CurrentVehicle.Visible = True
            CurrentVehicle.Speed = 30


            CurrentVehicle.MakeProofTo(True, False, True, True, True)
            CurrentVehicle.CanBeVisiblyDamaged = False

            OKBool = False
        End If
    End Sub
#End Region

    Private Sub onKeyDown(sender As Object, e As GTA.KeyEventArgs)

    End Sub


    ''' <summary>
    ''' Passes the text and its duration Tijd to the help-text native with the STRING format, as
    ''' MenuScript's helper does.
    ''' </summary>
    Private Sub TextSpawn(ByVal Tekst As String, ByVal Tijd As Integer)
        Native.Function.Call("BEGIN_TEXT_COMMAND_DISPLAY_HELP", "STRING", Tekst, Tijd, 1)
    End Sub
End Class
End Namespace
