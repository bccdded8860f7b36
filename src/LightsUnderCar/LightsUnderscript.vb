' On any key press, the script can run a five-step sequence over vehicle extras 4, 6, 7, 8 and 9.
' It runs only while the anotherlightbenath setting is the string "true" and the player is in a
' model 268 vehicle. Each step passes False for exactly one extra and True for the other four,
' moving the False along 4, 6, 7, 8, 9, and then waits 500 ms. Before each later step the three
' conditions are checked again. Leaving the vehicle or changing the setting therefore ends the
' sequence early, and the last step's states stay in place.
Imports GTA
Imports GTA.Native
Imports System

Namespace LightsUnderCar
Public Class LightsUnderscript
    Inherits Script
    Public ExtraParts As Vehicle
    Public lightson As Boolean
    Private Sub LightsUnderscript_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Tick

    End Sub

    ''' <summary>
    ''' The handler ignores which key was pressed, so every key event starts the sequence. The Wait
    ''' calls inside it hold the script for up to 2.5 seconds in all.
    ''' </summary>
    Private Sub LightsUnderscript_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If My.Settings.anotherlightbenath = "true" AndAlso Player.Character.isInVehicle AndAlso Player.Character.CurrentVehicle.Model = 268 Then
            ' veh is taken once here, so later steps change this vehicle even though the rechecks
            ' only test the current vehicle's model.
            Dim veh As Vehicle = Player.Character.CurrentVehicle
            ExtraParts = [Function].Call(Of Vehicle)("SET_VEHICLE_EXTRA", veh, 4, False)
            ExtraParts = [Function].Call(Of Vehicle)("SET_VEHICLE_EXTRA", veh, 6, True)
            ExtraParts = [Function].Call(Of Vehicle)("SET_VEHICLE_EXTRA", veh, 7, True)
            ExtraParts = [Function].Call(Of Vehicle)("SET_VEHICLE_EXTRA", veh, 8, True)
            ExtraParts = [Function].Call(Of Vehicle)("SET_VEHICLE_EXTRA", veh, 9, True)
            Wait(500)
            ' The check runs again after the wait, because the player may have left the car or the
            ' setting may have changed during the 500 ms pause.
            If My.Settings.anotherlightbenath = "true" AndAlso Player.Character.isInVehicle AndAlso Player.Character.CurrentVehicle.Model = 268 Then
                ExtraParts = [Function].Call(Of Vehicle)("SET_VEHICLE_EXTRA", veh, 4, True)
                ExtraParts = [Function].Call(Of Vehicle)("SET_VEHICLE_EXTRA", veh, 6, False)
                ExtraParts = [Function].Call(Of Vehicle)("SET_VEHICLE_EXTRA", veh, 7, True)
                ExtraParts = [Function].Call(Of Vehicle)("SET_VEHICLE_EXTRA", veh, 8, True)
                ExtraParts = [Function].Call(Of Vehicle)("SET_VEHICLE_EXTRA", veh, 9, True)
                Wait(500)
                If My.Settings.anotherlightbenath = "true" AndAlso Player.Character.isInVehicle AndAlso Player.Character.CurrentVehicle.Model = 268 Then
                    ExtraParts = [Function].Call(Of Vehicle)("SET_VEHICLE_EXTRA", veh, 4, True)
                    ExtraParts = [Function].Call(Of Vehicle)("SET_VEHICLE_EXTRA", veh, 6, True)
                    ExtraParts = [Function].Call(Of Vehicle)("SET_VEHICLE_EXTRA", veh, 7, False)
                    ExtraParts = [Function].Call(Of Vehicle)("SET_VEHICLE_EXTRA", veh, 8, True)
                    ExtraParts = [Function].Call(Of Vehicle)("SET_VEHICLE_EXTRA", veh, 9, True)
                    Wait(500)
                    If My.Settings.anotherlightbenath = "true" AndAlso Player.Character.isInVehicle AndAlso Player.Character.CurrentVehicle.Model = 268 Then
                        ExtraParts = [Function].Call(Of Vehicle)("SET_VEHICLE_EXTRA", veh, 4, True)
                        ExtraParts = [Function].Call(Of Vehicle)("SET_VEHICLE_EXTRA", veh, 6, True)
                        ExtraParts = [Function].Call(Of Vehicle)("SET_VEHICLE_EXTRA", veh, 7, True)
                        ExtraParts = [Function].Call(Of Vehicle)("SET_VEHICLE_EXTRA", veh, 8, False)
                        ExtraParts = [Function].Call(Of Vehicle)("SET_VEHICLE_EXTRA", veh, 9, True)
                        Wait(500)
                        If My.Settings.anotherlightbenath = "true" AndAlso Player.Character.isInVehicle AndAlso Player.Character.CurrentVehicle.Model = 268 Then
                            ExtraParts = [Function].Call(Of Vehicle)("SET_VEHICLE_EXTRA", veh, 4, True)
                            ExtraParts = [Function].Call(Of Vehicle)("SET_VEHICLE_EXTRA", veh, 6, True)
                            ExtraParts = [Function].Call(Of Vehicle)("SET_VEHICLE_EXTRA", veh, 7, True)
                            ExtraParts = [Function].Call(Of Vehicle)("SET_VEHICLE_EXTRA", veh, 8, True)
                            ' This is the final step. Afterwards extra 9 holds False and extras 4,
                            ' 6, 7 and 8 hold True until the next key press.
                            ExtraParts = [Function].Call(Of Vehicle)("SET_VEHICLE_EXTRA", veh, 9, False)
                            Wait(500)
                        End If
                    End If
                End If
            End If
        End If

    End Sub

End Class
End Namespace
