' Binds H to GPSFollow and left Control to Lift, both aimed at the vehicle model in string-table
' entry 292. GPSFollow toggles followwaypoint: one press arms it, and a later press, outside
' multiplayer and while alive, tells the player to drive to the street point nearest the map
' waypoint. Lift pushes the airborne car upward and plays a boost sound. A Tick handler keeps
' GetHeight at the car's ground position.
Imports GTA
Imports GTA.Native
Imports System.Windows.Forms
Imports AppCore
Namespace TorteVex
Public Class Functionscript
    Inherits GTA.Script
    Public followwaypoint As Boolean
    Public Destination As Vector3
    Public GetHeight As Vector3
    Public Height As Vector3
    Public GROUND As Vector3
    Public newcar3 As Vehicle
    Public Sub New()
        Me.BindKey(Keys.H, AddressOf Me.GPSFollow) 'Change as you like
        Me.BindKey(Keys.LControlKey, AddressOf Me.Lift) 'Change as you like
        Height = New Vector3(0, 10, 0)
    End Sub

    Private Sub Functionscript_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Tick

    End Sub
    ''' <summary>
    ''' On foot the handler exits early, so GetHeight keeps its last in-vehicle value.
    ''' </summary>
    Private Sub GetHeight_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Tick
        'GetHeight
        If Not Player.Character.isInVehicle() Then
            Exit Sub
        End If

        GetHeight = Player.Character.CurrentVehicle.Position.ToGround()

    End Sub

    Private Sub GPSFollow()
        ' A press while followwaypoint is False and not in multiplayer only sets it True. A press
        ' while True but dead exits.
        If followwaypoint = False OrElse Game.isMultiplayer = True OrElse Not Player.Character.isAlive Then
            If followwaypoint = True OrElse Game.isMultiplayer = True Then Exit Sub
            followwaypoint = True
        Else
            If Not Player.Character.isInVehicle OrElse Player.Character.CurrentVehicle.Model <> StringTable.ReadString(292) Then Exit Sub
            newcar3 = Player.Character.CurrentVehicle
            Dim Waypoint As Blip = Game.GetWaypoint()
            ' With no waypoint the message 8134 is shown for 2000 ms and followwaypoint stays
            ' True.
            If Waypoint = Nothing Then
                DisplayText(StringTable.ReadString(8134), 2000)
                Exit Sub
            End If

            ' The drive target is the next street position from the waypoint, not the blip
            ' position itself.
            Destination = World.GetNextPositionOnStreet(Waypoint.Position)
            Player.Character.Task.DriveTo(newcar3, Destination, 40, True)

            ' Distance is checked once, right after the task is issued. If the car is already
            ' under 10 units away, for example 6, the tasks are cleared at once.
            If newcar3.Position.DistanceTo(Destination) < 10 Then
                Player.Character.Task.ClearAllImmediately()
                followwaypoint = True
            End If
            ' followwaypoint ends False, so the next press only re-arms it.
            followwaypoint = False
        End If
    End Sub

    Private Sub Lift()
        ' Needs at least one wheel off the ground, CantGetOut at 0, the player alive and not in
        ' multiplayer.
        If Player.Character.isInVehicle AndAlso Player.Character.CurrentVehicle.Model = StringTable.ReadString(292) AndAlso Not Game.isMultiplayer _
            AndAlso Properties.Settings.Default.CantGetOut = 0 AndAlso Player.Character.isAlive AndAlso Not Player.Character.CurrentVehicle.isOnAllWheels Then
            GROUND = World.GetGroundPosition(Player.Character.CurrentVehicle.Position, GroundType.Highest)

            ' Within 1 unit of the highest ground, for example 0.6 above, no force is applied.
            If Player.Character.CurrentVehicle.Position.DistanceTo(GROUND) < 1 Then Exit Sub
            ' Each key press applies one upward push of 10.
            Player.Character.CurrentVehicle.ApplyForce(Vector3.WorldUp * 10.0F)
            Dim boostPlayer = New System.Media.SoundPlayer(MediaResources.kr_turboboost)
            boostPlayer.Play()
        End If

    End Sub

    Private Sub Functionscript_KeyDown(ByVal sender As Object, ByVal e As GTA.KeyEventArgs) Handles Me.KeyDown
        'Key Down Event Handler                 NOTE* only use for simple key checking or menu checking, use KeyPressDelegate for most other things
    End Sub

    Private Sub DisplayText(ByVal text As String, ByVal time As Integer)
        ' Calls native 1673 with string 1746, the text, the time in milliseconds and 1.
        [Function].Call(StringTable.ReadString(1673), StringTable.ReadString(1746), text, time, 1)
    End Sub

End Class
End Namespace
