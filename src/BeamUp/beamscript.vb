' Two tick handlers act only while the player is in a vehicle of the model named by string-table
' entry 268. Up records the vehicle's position projected to the ground and force-locks its doors.
' Beam finds the ground below the vehicle and, when the Convert setting matches entry 148 and the
' vehicle is upright, pushes it upward while it sits close to that ground.
Imports System
Imports System.Windows.Forms
Imports GTA
Imports GTA.Native
Imports System.Media
Namespace BeamUp

Public Class beamscript
    Inherits Script

    Public heightjump As Single = 5
    Public myextra As Vehicle
    ''' <summary>
    ''' Ground-projected position of the vehicle, written by Up on each qualifying tick.
    ''' </summary>
    Dim normalHight As Vector3
    ''' <summary>
    ''' Ground position under the vehicle, recomputed by Beam on each qualifying tick before its
    ''' distance test.
    ''' </summary>
    Dim newHight As Vector3

    Sub New()
    End Sub

    Private Sub Up(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Tick
        If Not Player.Character.isInVehicle OrElse Not Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(268) Then
            Exit Sub
        End If
        normalHight = Player.Character.CurrentVehicle.Position.ToGround

        ' This runs on every tick while the player stays in that model, so the lock is set again
        ' each frame rather than once.
        Player.Character.CurrentVehicle.DoorLock = DoorLock.ForceShutAndLock
    End Sub

    Private Sub Beam(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Tick
        If Player.Character.isInVehicle AndAlso Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(268) AndAlso Properties.Settings.Default.Convert = AppCore.StringTable.ReadString(148) AndAlso Not Player.Character.CurrentVehicle.isUpsideDown Then
            newHight = World.GetGroundPosition(Player.Character.CurrentVehicle.Position, GroundType.Normal)
            If Not Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(268) Then
                Exit Sub
            Else
                ' The force is applied on each tick while the vehicle is under 1 unit from the
                ' ground. At 0.4 above it the vehicle is pushed, and at 1.2 it is not, so the
                ' pushing stops once the vehicle has risen past that distance.
                If Player.Character.CurrentVehicle.Position.DistanceTo(newHight) < 1 Then
                    Player.Character.CurrentVehicle.ApplyForce(Vector3.WorldUp * 0.5F)
                Else
                    Exit Sub
                End If
            End If
            Exit Sub
        End If
        ' When Convert matches entry 145, no force is applied; this branch only recomputes the
        ' ground position.
        If Player.Character.isInVehicle AndAlso Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(268) AndAlso Properties.Settings.Default.Convert = AppCore.StringTable.ReadString(145) Then
            newHight = World.GetGroundPosition(Player.Character.CurrentVehicle.Position, GroundType.Normal)
            If Not Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(268) Then
                Exit Sub
            Else
                If Player.Character.CurrentVehicle.Position.DistanceTo(newHight) < 1 Then
                    Exit Sub
                Else
                End If
            End If
        End If
    End Sub

    Private Sub OnKeyDown(ByVal sender As Object, ByVal e As GTA.KeyEventArgs) Handles MyBase.KeyDown


    End Sub
End Class
End Namespace
