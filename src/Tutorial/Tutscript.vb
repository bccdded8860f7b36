' Runs a staged driving tutorial driven by key bindings, flags and shared settings. F12
' (Start_Tut) moves the player, on foot, to the start point and sets benaan. Funwith then fades in
' and sets Tutorial1 and Tutorial2. Pressing 1 in a vehicle (Start_Tut_Del1) clears Tutorial2 and
' freezes and locks the car. From then on Tutorial_Tick plays one-shot hint stages, each guarded
' by its own flag, until the last stage teleports the player, pays 4000 and resets the stage
' flags. Wait calls inside handlers pause the script between messages and fades.
Imports System.Windows.Forms
Imports GTA
Imports GTA.Native

Namespace Tutorial
Public Class Tutscript
    Inherits Script

    ''' <summary>
    ''' Start point used by the F12 teleport and again by the drive stage's teleport.
    ''' </summary>
    Public Start_Tutorial As Vector3 = New Vector3(2207.55F, 523.36F, 5.94F)
    ''' <summary>
    ''' Hand-off from the F12 binding to Funwith, which fades in and sets the tutorial flags on a
    ''' later tick.
    ''' </summary>
    Public benaan As Boolean

    Dim Timer As Integer = 0


    ''' <summary>
    ''' Tutorial1 stays True for the whole tutorial. Tutorial2 is True only between Funwith and the
    ''' 1-key step, and every stage in Tutorial_Tick waits for it to be False.
    ''' </summary>
    Public Tutorial1 As Boolean
    Public Tutorial2 As Boolean


    ''' <summary>
    ''' Each flag is set when its stage starts so that the stage plays once; the closing stage
    ''' clears them all so the tutorial can run again.
    ''' </summary>
    Public minus As Boolean
    Public plus As Boolean

    Public enter As Boolean
    Public drive As Boolean
    Public star As Boolean
    Public done1 As Boolean

    ''' <summary>
    ''' Where the player is placed after the last stage.
    ''' </summary>
    Public EndMission As Vector3 = New Vector3(2316.28F, 477.84F, 6.09F)

    Public Sub New()
        ' Each bound method also checks IsKeyPressed for its own key before acting.
        Me.BindKey(Keys.F12, AddressOf Start_Tut)
        Me.BindKey(Keys.D1, AddressOf Start_Tut_Del1)


    End Sub


    Private Sub ChaseScript_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Tick

    End Sub


    Private Sub Tutorial_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Tick


        ' Minus stage: needs only ReleadFusion 1 once the car step is done.
        If Tutorial1 = True AndAlso Tutorial2 = False AndAlso Player.Character.isInVehicle AndAlso Properties.Settings.Default.ReleadFusion = 1 Then
            If minus = False Then
                minus = True



                Wait(500)
                Play("Press the ~r~'-' ~w~key to overheat the engine.", 3500)
                Wait(3500)
                Play("The ~r~more mph ~w~you lose, the more overheated your engine gets.", 3500)


            End If
        End If

        ' Plus stage: also needs SparksAndFire 1; when both stages qualify on one tick, the minus
        ' messages play first.
        If Tutorial1 = True AndAlso Tutorial2 = False AndAlso Player.Character.isInVehicle AndAlso Properties.Settings.Default.ReleadFusion = 1 AndAlso Properties.Settings.Default.SparksAndFire = 1 Then
            If plus = False Then
                plus = True


                Wait(1000)
                Play("Press the ~r~'+' ~w~key to reheat the engine.", 2500)
                Wait(2500)
                Play("Be careful, if your engine gets ~r~too overheated, ~w~the engine will explode and so will your car.", 2500)
                Wait(2500)
                ' This last hint needs TutorialDate to equal string-table entry 527, while the
                ' enter stage below requires it to differ.
                If Tutorial1 = True AndAlso Tutorial2 = False AndAlso Player.Character.isInVehicle AndAlso Properties.Settings.Default.ReleadFusion = 1 AndAlso Properties.Settings.Default.SparksAndFire = 1 AndAlso plus = True AndAlso Properties.Settings.Default.TutorialDate = AppCore.StringTable.ReadString(527) Then
                    Play("Try to go top speed, the more mph you lose, the more overheated your engine gets.", 20000)
                End If


            End If
        End If

        ' Enter stage: the only place here that sets FreezePosition back to False after the 1-key
        ' step froze the car. It calls Play with empty text before the two hints.
        If Tutorial1 = True AndAlso Tutorial2 = False AndAlso Player.Character.isInVehicle AndAlso Properties.Settings.Default.ReleadFusion = 1 AndAlso Properties.Settings.Default.SparksAndFire = 1 AndAlso enter = False AndAlso Properties.Settings.Default.TutorialDate <> AppCore.StringTable.ReadString(527) Then
            enter = True
            Play("", 10)
            Wait(500)
            Play("If you accidently turn your car off press the ~r~'Enter' ~w~key to restart your engine", 2500)
            Wait(2500)
            Play("You can also do that if you are trailed by the police, so they won't go on your backview.", 2500)
            Player.Character.CurrentVehicle.FreezePosition = False

        End If


        ' Drive stage: does not check ReleadFusion; it fires once TutorialTimeTravel is 1 while
        ' the player is in a vehicle.
        If Tutorial1 = True AndAlso Tutorial2 = False AndAlso Player.Character.isInVehicle AndAlso drive = False AndAlso Properties.Settings.Default.TutorialTimeTravel = 1 Then
            drive = True
            Wait(4500)
            Play("Now lets time travel calm down and drive to the front entrance of ~r~FIB.", 2500)


            Wait(3500)


            ' Reset before the teleport, so the star stage's TutorialTimeTravel = 0 test can pass
            ' on a later tick.
            Properties.Settings.Default.TutorialTimeTravel = 0

            Game.FadeScreenOut(250, True)
            Wait(2500)
            Player.TeleportTo(Start_Tutorial)
            Player.Character.CurrentVehicle.Heading = 179.91F

            Game.FadeScreenIn(165, True)

            Wait(1750)
            Play("Do it quickly or you'd have to do it all over again.", 2500)


        End If

        ' Star stage: needs InstaCut 1 and TutorialTimeTravel 0. TutorialTimeTravel is also 0
        ' before any drive stage, so this stage does not require the drive stage to have run.
        If Tutorial1 = True AndAlso Tutorial2 = False AndAlso Player.Character.isInVehicle AndAlso star = False AndAlso Properties.Settings.Default.TutorialTimeTravel = 0 AndAlso Properties.Settings.Default.InstaCut = 1 Then
            star = True
            Wait(1500)
            Play("You arrive at the initial point. But things ~r~ain't ~w~looking too well.", 4500)
            Wait(3500)
            Play("You are surrounded by corrupt Law Enforcement, you must get away at all costs.", 3500)


            Wait(4500)
            Player.Character.CurrentVehicle.DoorLock = GTA.DoorLock.None
            Wait(500)
            Game.FadeScreenOut(250, True)
            Wait(1500)

            ' The closing block is checked right after, so it starts on this same tick.
            done1 = True
        End If

        ' The door is unlocked before the fade-out, so the player may be on foot by now; the
        ' closing stage runs either way and deletes the car last sat in.
        If Tutorial1 = True AndAlso Tutorial2 = False AndAlso done1 Then
            If Properties.Settings.Default.TutorialTimeTravel = 0 Then
                done1 = False
                Player.LastVehicle.Delete()
                Wait(1500)

                Player.TeleportTo(EndMission)
                Wait(10)
                Player.Character.Heading = 273.4F
                Wait(1000)


                Game.FadeScreenIn(165, True)
                ' Undoes the CantGetOut 1 set by the 1-key step.
                Properties.Settings.Default.CantGetOut = 0

                Native.Function.Call("_SET_AUDIO_FLAG", "DisableWantedMusic")
                ' Example: money of 1500 becomes 5500.
                Player.Money = Player.Money + 4000
                Tutorial1 = False
                minus = False
                plus = False
                enter = False
                drive = False
                star = False
                done1 = False

            End If
        End If


    End Sub

    ''' <summary>
    ''' Also shows the outside-the-vehicle message when MissionFlag is not 0 or F12 is no longer
    ''' held.
    ''' </summary>
    Public Sub Start_Tut()


        If Player.Character.isInVehicle = False AndAlso Properties.Settings.Default.MissionFlag = 0 AndAlso IsKeyPressed(Keys.F12) Then

            Game.FadeScreenOut(250, True)
            Wait(1500)
            Player.TeleportTo(Start_Tutorial)
            Wait(10)
            Properties.Settings.Default.TutorialMission = 1
            Player.Character.Heading = 179.91F
            benaan = True

        Else

            Play("This can be only activated outside the vehicle.", 3500)

        End If

    End Sub
    ''' <summary>
    ''' Both branches need Tutorial1 and Tutorial2 True, which holds only after Funwith and before
    ''' the car step.
    ''' </summary>
    Public Sub Start_Tut_Del1()
        If Tutorial1 = True AndAlso Tutorial2 = True AndAlso IsKeyPressed(Keys.D1) Then
            Wait(500)
            If Player.Character.isInVehicle Then
                Wait(1000)

                Tutorial2 = False
                Properties.Settings.Default.CantGetOut = 1


                Play("The vehicle won't move until you press another key. (Leading keypresses to prevent stealing)", 3500)
                ' The car stays in place with the player inside until the enter stage unfreezes it
                ' or the star stage unlocks its doors.
                Player.Character.CurrentVehicle.FreezePosition = True
                Player.Character.CurrentVehicle.DoorLock = GTA.DoorLock.ImpossibleToOpen
            End If
        End If

        ' D2 is tested only inside the 1-key callback. It can still find Tutorial2 True only if
        ' the first branch found the player on foot. It clears Tutorial1 without resetting the
        ' stage flags.
        If Tutorial1 = True AndAlso Tutorial2 = True AndAlso IsKeyPressed(Keys.D2) Then
            Wait(500)
            If Player.Character.isInVehicle Then


                Tutorial1 = False
            End If
        End If
    End Sub

    Private Sub Funwith(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Tick

        ' Runs on a tick after F12 while MissionFlag stays 0; clearing benaan makes it run once
        ' per F12 start.
        If benaan = True AndAlso Properties.Settings.Default.MissionFlag = 0 Then

            Wait(1500)
            Game.FadeScreenIn(165, True)
            Wait(2500)
            Play("You have entered the ~r~TUTORIAL~W~ where things won't be so hard.", 5500)
            Tutorial1 = True
            Tutorial2 = True
            benaan = False


        End If
    End Sub

    ''' <summary>
    ''' The same four-argument PLAY_MISSION_COMPLETE_AUDIO call as in Timescript; every tutorial
    ''' message goes through it.
    ''' </summary>
    Private Sub Play(ByVal text As String, ByVal duration As Integer)
        Dim c As Parameter() = New Parameter(3) {}
        c(0) = "END_CREDITS_SPACESHIP_ROCKETS"
        c(1) = text
        c(2) = duration
        c(3) = 1
        Native.Function.Call("PLAY_MISSION_COMPLETE_AUDIO", c)

    End Sub

    Private Sub Tutscript_KeyDown(ByVal sender As Object, ByVal e As GTA.KeyEventArgs) Handles Me.KeyDown


    End Sub

End Class
End Namespace
