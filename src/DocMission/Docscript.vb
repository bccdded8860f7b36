' Runs a one-time scripted scene through several Tick handlers that share the fields below and a
' file check. An orange checkpoint marks Missionstart. Stepping into it on foot while the native
' mission flag is 0 fades the screen, moves the player, spawns two peds and a TimeMachine vehicle
' with one ped seated in it, and locks player control. The start handler then sets part2, which
' lets BlowFun on a later tick send the driver toward the player, explode the vehicle, lay two
' fire trails and return control. When scripts/Time2BlowFun.dat exists, none of these handlers
' act.
Imports GTA
Imports GTA.Native
Imports System
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Media
Imports System.IO
Imports System.IO.Directory
Imports System.IO.Path
Namespace DocMission
Public Class Docscript
    Inherits Script



    Public Missionstart As Vector3
    Dim checkpoint As Checkpoint
    ''' <summary>
    ''' Set once the start sequence begins and checked by both ShowMissionStart and DoMissionStart.
    ''' Nothing here sets it back to False, so the sequence runs at most once per script instance.
    ''' </summary>
    Public showcheckpoint As Boolean
    Public PlayerStart As Vector3
    Public DocStart As Vector3
    Public DocBrown As Ped
    Public DriveTo As Vector3
    Public DeloreanPosition As Vector3
    Public TestDelorean As Vehicle
    ''' <summary>
    ''' Raised at the end of DoMissionStart, after the vehicle and driver exist. BlowFun acts only
    ''' while it is True and clears it when done.
    ''' </summary>
    Public part2 As Boolean
    Public Driver As Ped
    Public DriverStart As Vector3
    ''' <summary>
    ''' Refreshed every tick by BlowFunBackUp; DoMissionStart starts the scene only while it reads
    ''' 0.
    ''' </summary>
    Public MissionFlag As Integer

    Public Sub New()

        checkpoint = New Checkpoint
        PlayerStart = New Vector3(2237.93, 419.88, 5.91)
        Missionstart = New Vector3(2213.84, 424.41, 4.94)
        DocStart = New Vector3(2236.75, 419.92, 5.91)
        DriveTo = New Vector3(2237.72, 410.27, 6.21)
        DeloreanPosition = New Vector3(2237.4, 538.85, 5.45)
        DriverStart = New Vector3(2237.4, 538.85, 5.45)

    End Sub

    Private Sub Docscript_KeyDown(ByVal sender As Object, ByVal e As GTA.KeyEventArgs) Handles MyBase.KeyDown

    End Sub

    Private Sub BlowFunBackUp(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Tick
        ' Copies the native mission flag into this field and into the MissionFlag setting on each
        ' tick.
        MissionFlag = Native.Function.Call(Of Integer)("GET_MISSION_FLAG")
        Properties.Settings.Default.MissionFlag = MissionFlag
    End Sub

    Private Sub BlowFun(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Tick
        If part2 AndAlso Exists(Driver) AndAlso Exists(TestDelorean) AndAlso Not File.Exists("scripts/Time2BlowFun.dat") Then
            Driver.Visible = False

            DisplayTextUI("Lightning ~b~arc's...", 5000)

            Driver.Task.DriveTo(Player.Character, 34, False, True)

            ' Script.Wait blocks this script for 5000 and then 600 milliseconds, so the driving
            ' task runs about 5.6 seconds before the vehicle is hidden, frozen and exploded.
            Script.Wait(5000)

            Wait(600)

            TestDelorean.Visible = False
            TestDelorean.FreezePosition = True

            World.AddExplosion(TestDelorean.Position)

            For i As Single = 2.7F To 23 Step 0.5F

                Dim downRight As New Vector3(-0.7F, i, -0.6F)
                Dim downLeft As New Vector3(0.7F, i, -0.6F)

                World.StartFire(TestDelorean.GetOffsetPosition(downRight))
                World.StartFire(TestDelorean.GetOffsetPosition(downLeft))
            Next

            ' The player gets back the control that DoMissionStart took. Clearing part2 stops the
            ' next tick from replaying the sequence.
            Player.CanControlCharacter = True
            part2 = False

        End If
    End Sub

    Private Sub ShowMissionStart(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Tick

        ' Reapplies the checkpoint settings every tick until the scene starts. Once showcheckpoint
        ' is True this stops, and the Visible = False set in DoMissionStart stays in effect.
        If Not showcheckpoint AndAlso Not File.Exists("scripts/Time2BlowFun.dat") Then

            checkpoint.Position = Missionstart
            checkpoint.Diameter = 1.5
            checkpoint.Visible = True
            checkpoint.Color = Color.Orange

        End If


    End Sub

    Public Sub DoMissionStart(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Tick

        ' The 1.5 radius matches the checkpoint diameter set in ShowMissionStart. showcheckpoint
        ' is set before any Wait, so this guard is already closed for every later tick.
        If Exists(checkpoint) AndAlso Player.Character.Position.DistanceTo(Missionstart) < 1.5 AndAlso Not Player.Character.isInVehicle AndAlso Not showcheckpoint AndAlso MissionFlag = 0 AndAlso Not File.Exists("scripts/Time2BlowFun.dat") Then
            showcheckpoint = True

            Game.FadeScreenOut(250, True)

            ' Everything up to FadeScreenIn happens while the screen is faded out.
            Script.Wait(2500)

            checkpoint.Visible = False

            Player.TeleportTo(PlayerStart)
            Player.Character.Heading = 358.09

            ' A Doc ped left over from an earlier spawn is deleted before a new one is made.
            If Exists(DocBrown) Then DocBrown.Delete()

            Script.Wait(10)

            DocBrown = World.CreatePed("Hipster01AMM", DocStart)

            DocBrown.Heading = 1.14

            Script.Wait(10)

            TestDelorean = World.CreateVehicle("TimeMachine", DeloreanPosition)
            TestDelorean.Heading = 180.03


            Script.Wait(10)


            Player.CanControlCharacter = False

            DocBrown.FreezePosition = True

            Script.Wait(10)

            ' DriverStart equals DeloreanPosition, so the driver appears on the vehicle's spot
            ' until SET_PED_INTO_VEHICLE seats him.
            Driver = World.CreatePed("Hipster01AMM", DriverStart)
            Driver.Heading = 180.03

            Script.Wait(1250)
            Native.Function.Call("SET_PED_INTO_VEHICLE", Driver, TestDelorean)

            Script.Wait(1250)

            ' part2 is set only after both the vehicle and its driver exist, which BlowFun checks
            ' again.
            part2 = True
            Game.FadeScreenIn(165, True)


        ElseIf Exists(checkpoint) AndAlso Player.Character.Position.DistanceTo(Missionstart) < 1.5 AndAlso Player.Character.isInVehicle AndAlso Not showcheckpoint AndAlso Not File.Exists("scripts/Time2BlowFun.dat") Then

            ' Shown on every tick while the player sits in a vehicle inside the checkpoint. Unlike
            ' the start branch, this one does not check MissionFlag.
            DisplayTextUI("Please Exit Vehicle To Start the Mission!!!", 3500)

        End If
    End Sub

    ''' <summary>
    ''' Passes the text and a display time in milliseconds to one native help-text call; both
    ''' messages in this class go through it.
    ''' </summary>
    Private Sub DisplayTextUI(ByVal msg As String, ByVal ms As Integer)
        Native.Function.Call("BEGIN_TEXT_COMMAND_DISPLAY_HELP", "STRING", msg, ms, 1)
    End Sub
End Class
End Namespace
