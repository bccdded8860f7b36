Imports System
Imports System.Windows.Forms
Imports GTA
Imports AppCore

Namespace SpawnDeLoreanOne
''' <summary>
''' Key 1 spawns the model from StringTable entry 246 when the player is on foot, or swaps it for
''' the vehicle the player is driving.
''' </summary>
Public Class Spawnonescript
    Inherits Script

    Private ExtraParts As Vehicle
    Public _spawnCount As Integer

    Public repair As Boolean

    Sub New()
        BindKey(Keys.D1, AddressOf Spawnone)
    End Sub

    Public vehicle6 As Vehicle
    Public vehicle5 As Vehicle


    Private Sub OnTick(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Tick
        ' A repair happens only while repair is False and one of the spawned vehicles still
        ' exists.
        If repair = False AndAlso (Exists(vehicle6) Or Exists(vehicle5)) Then
            ' Check to see if the player is in their last vehicle, if so, repair it.
            If Player.Character.CurrentVehicle = vehicle5 Or Player.Character.CurrentVehicle = vehicle6 Then
                Player.Character.CurrentVehicle.Repair()
            End If
        End If
    End Sub

    Private Sub Spawnone()
        ' Any of these nonzero settings blocks both spawning and swapping.
        If Properties.Settings.Default.CantGetOut <> 0 OrElse Properties.Settings.Default.MissionFlag <> 0 OrElse Properties.Settings.Default.Reloading <> 0 Then Exit Sub

        If Player.Character.isInVehicle = False Then


            vehicle6 = World.CreateVehicle(StringTable.ReadString(246), Player.Character.Position)


            ' Make sure the vehicle was successfully created.
            If Exists(vehicle6) Then

                ' Do basic actions on the vehicle.
                GTA.Native.Function.Call(StringTable.ReadString(1465), vehicle6, Player.Character.Heading)
                GTA.Native.Function.Call(StringTable.ReadString(1496), Player.Character, vehicle6)

                ' The result of each call goes into ExtraParts and is overwritten by the next. Only
                ' indexes 1 to 6 differ between the calls.
                ExtraParts = GTA.Native.Function.Call(Of GTA.Vehicle)(StringTable.ReadString(1533), vehicle6, 1, 1)
                ExtraParts = GTA.Native.Function.Call(Of GTA.Vehicle)(StringTable.ReadString(1533), vehicle6, 2, True)
                ExtraParts = GTA.Native.Function.Call(Of GTA.Vehicle)(StringTable.ReadString(1533), vehicle6, 3, True)
                ExtraParts = GTA.Native.Function.Call(Of GTA.Vehicle)(StringTable.ReadString(1533), vehicle6, 4, True)
                ExtraParts = GTA.Native.Function.Call(Of GTA.Vehicle)(StringTable.ReadString(1533), vehicle6, 5, False)
                ExtraParts = GTA.Native.Function.Call(Of GTA.Vehicle)(StringTable.ReadString(1533), vehicle6, 6, False)

                Properties.Settings.Default.WashCar1 = 1
                vehicle6.MakeProofTo(True, True, True, True, True)

                Properties.Settings.Default.ReleadFusion = 0

                Player.Character.CurrentVehicle.CanBeVisiblyDamaged = False

                ' This script pauses 2.5 seconds before repair is set.
                Wait(2500)
                repair = True

            End If
        Else

            If Properties.Settings.Default.Reloading = 0 Then

                ' Get our old vehicles properties.
                Dim VehicleToDelete As GTA.Vehicle = Player.Character.CurrentVehicle
                Dim VehiclePosition As Vector3 = Player.Character.CurrentVehicle.Position
                Dim VehicleDirty As Single = Player.Character.CurrentVehicle.Dirtyness
                ' Speed is held as a Double and converted back to Single when it is applied to the
                ' new vehicle.
                Dim VehicleSpeed As Double = Player.Character.CurrentVehicle.Speed

                ' Lets spawn the vehicle.
                vehicle5 = World.CreateVehicle(StringTable.ReadString(246), Player.Character.Position)

                ' Make sure the vehicle was successfully created.
                If Exists(vehicle5) Then


                    GTA.Native.Function.Call(StringTable.ReadString(1465), vehicle5, Player.Character.Heading)
                    vehicle5.Rotation = Player.Character.CurrentVehicle.Rotation

                    ' The script yields once before deleting the old vehicle.
                    Wait(1)

                    ' Delete our old vehicle;
                    VehicleToDelete.Delete()

                    ' The new vehicle takes the old position only after the old vehicle is
                    ' deleted, so the two never share the same spot.
                    vehicle5.Position = VehiclePosition

                    ExtraParts = GTA.Native.Function.Call(Of GTA.Vehicle)(StringTable.ReadString(1533), vehicle5, 1, 1)
                    ExtraParts = GTA.Native.Function.Call(Of GTA.Vehicle)(StringTable.ReadString(1533), vehicle5, 2, True)
                    ExtraParts = GTA.Native.Function.Call(Of GTA.Vehicle)(StringTable.ReadString(1533), vehicle5, 3, True)
                    ExtraParts = GTA.Native.Function.Call(Of GTA.Vehicle)(StringTable.ReadString(1533), vehicle5, 4, True)
                    ExtraParts = GTA.Native.Function.Call(Of GTA.Vehicle)(StringTable.ReadString(1533), vehicle5, 5, False)
                    ExtraParts = GTA.Native.Function.Call(Of GTA.Vehicle)(StringTable.ReadString(1533), vehicle5, 6, False)
                    vehicle5.Speed = VehicleSpeed

                    ' Set our ped into the vehicle.
                    GTA.Native.Function.Call(StringTable.ReadString(1496), Player.Character, vehicle5)

                    ' Set our new vehicles feels.
                    Player.Character.CurrentVehicle.Dirtyness = VehicleDirty


                    ' The second proof flag is False here, while it is True when spawning on foot.
                    vehicle5.MakeProofTo(True, False, True, True, True)

                    Properties.Settings.Default.ReleadFusion = 0

                    Player.Character.CurrentVehicle.CanBeVisiblyDamaged = False

                    Wait(2500)
                    repair = True
                End If
            End If
        End If

    End Sub

End Class
End Namespace
