' Pressing 3 puts the player in a Comet2 with a fixed set of extras, with proofing on and damage
' turned off. On foot, a new car is spawned at the player and the player is seated in it. In a
' vehicle, the current car is swapped for a new Comet2 that takes over its position, rotation,
' speed and dirt. Both paths run only while the CantGetOut, MissionFlag and Reloading settings are
' 0 and the game is not multiplayer, and both set ReleadFusion to 0.
Imports System
Imports GTA
Imports GTA.Native
Imports System.Windows.Forms


Namespace SpawnDeLoreanThree
Public Class SpawnThreescript
    Inherits Script


    Dim ExtraParts As Vehicle
    Public SpawnCount As Integer

    Public Sub New()
        ' The handler is bound to the 3 key here, and SpawnThree is not called from anywhere else.
        BindKey(Keys.D3, AddressOf SpawnThree)
    End Sub


    Private Sub SpawnThree()
        If Properties.Settings.Default.CantGetOut = 0 AndAlso Properties.Settings.Default.MissionFlag = 0 AndAlso GTA.Game.isMultiplayer = False AndAlso Properties.Settings.Default.Reloading = 0 Then
            If Player.Character.isInVehicle = False Then

                Dim newCar As Vehicle = World.CreateVehicle("Comet2", Player.Character.Position)

                If Exists(newCar) Then

                    newCar.Heading = Player.Character.Heading
                    Native.Function.Call("SET_PED_INTO_VEHICLE", Player.Character, newCar)
                    ' Extras 1 to 4 get a true value and extras 5 and 6 get False. The swap branch
                    ' below sets the same pattern, so the two should change together.
                    ExtraParts = Native.Function.Call(Of Vehicle)("SET_VEHICLE_EXTRA", newCar, 1, 1)
                    ExtraParts = Native.Function.Call(Of Vehicle)("SET_VEHICLE_EXTRA", newCar, 2, True)
                    ExtraParts = Native.Function.Call(Of Vehicle)("SET_VEHICLE_EXTRA", newCar, 3, True)
                    ExtraParts = Native.Function.Call(Of Vehicle)("SET_VEHICLE_EXTRA", newCar, 4, True)
                    ExtraParts = Native.Function.Call(Of Vehicle)("SET_VEHICLE_EXTRA", newCar, 5, False)
                    ExtraParts = Native.Function.Call(Of Vehicle)("SET_VEHICLE_EXTRA", newCar, 6, False)
                    Properties.Settings.Default.WashCar1 = 1
                    newCar.MakeProofTo(True, True, True, True, True)
                    newCar.FreezePosition = False

                    Properties.Settings.Default.ReleadFusion = 0

                    ' CurrentVehicle is newCar here, because SET_PED_INTO_VEHICLE has just seated
                    ' the player.
                    Player.Character.CurrentVehicle.CanBeDamaged = False
                    Player.Character.CurrentVehicle.CanBeVisiblyDamaged = False

                End If

            ElseIf Properties.Settings.Default.Reloading = 0 Then

                ' The outer If already requires Reloading = 0, so this branch runs whenever the
                ' player is in a vehicle.
                Dim oldCar As Vehicle = Player.Character.CurrentVehicle
                ' Position, speed and rotation are read before oldCar is deleted, because they
                ' cannot be read afterward.
                Dim vLoc As Vector3 = Player.Character.CurrentVehicle.Position
                Dim vSpd As Double = Player.Character.CurrentVehicle.Speed
                Dim vDirt As Double = Player.Character.CurrentVehicle.Dirtyness


                ' The new car is first created at the player's position and takes vLoc only after
                ' the old car is deleted.
                Dim vNew As Vehicle = World.CreateVehicle("Comet2", Player.Character.Position)

                If Exists(vNew) Then

                    vNew.Heading = Player.Character.Heading
                    ' Rotation is copied after Heading, so the whole orientation of the old car,
                    ' including pitch and roll, carries over.
                    vNew.Rotation = Player.Character.CurrentVehicle.Rotation

                    Script.Wait(1)

                    oldCar.Delete()

                    vNew.Position = vLoc


                    ExtraParts = Native.Function.Call(Of Vehicle)("SET_VEHICLE_EXTRA", vNew, 1, 1)
                    ExtraParts = Native.Function.Call(Of Vehicle)("SET_VEHICLE_EXTRA", vNew, 2, True)
                    ExtraParts = Native.Function.Call(Of Vehicle)("SET_VEHICLE_EXTRA", vNew, 3, True)
                    ExtraParts = Native.Function.Call(Of Vehicle)("SET_VEHICLE_EXTRA", vNew, 4, True)
                    ExtraParts = Native.Function.Call(Of Vehicle)("SET_VEHICLE_EXTRA", vNew, 5, False)
                    ExtraParts = Native.Function.Call(Of Vehicle)("SET_VEHICLE_EXTRA", vNew, 6, False)


                    ' Restoring vSpd lets a moving car keep its speed across the swap.
                    vNew.Speed = vSpd
                    Native.Function.Call("SET_PED_INTO_VEHICLE", Player.Character, vNew)

                    ' CurrentVehicle is vNew after the seating call, so the old car's dirt carries
                    ' over.
                    Player.Character.CurrentVehicle.Dirtyness = vDirt
                    ' Unlike the on-foot branch, the second proof flag is False here.
                    vNew.MakeProofTo(True, False, True, True, True)
                    vNew.FreezePosition = False
                    Properties.Settings.Default.ReleadFusion = 0

                    Player.Character.CurrentVehicle.CanBeDamaged = False
                    Player.Character.CurrentVehicle.CanBeVisiblyDamaged = False

                End If

            End If
        End If
    End Sub

    Private Sub SpawnThreescript_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Tick

    End Sub
End Class
End Namespace
