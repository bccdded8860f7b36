' While the player sits in a vehicle of model 246, 257, 268, 281 or 292, one tick handler lowers
' that vehicle's dirt by 0.5 every tick; once the dirt is zero, it sets WashCar1 and clears
' CleanUp and Timer. A second handler, on the same tick, sets Timer to 1 whenever CleanUp is 1 and
' Timer is 0, which stops the first handler's cleaning. After a 3 second pause it then lets the
' player fly through the windscreen. The two handlers share state only through My.Settings.
Imports GTA
Imports GTA.Native
Imports System
Namespace CleanUp
Public Class Cleanscript
    Inherits Script
    Public CurVeh As Vehicle
    Public LastVeh As Vehicle

    Public LastDirtyness As Single
    Public dirtyness As Single
    Private Sub Cleanscript_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Tick
        If Player.Character.isInVehicle AndAlso (Player.Character.CurrentVehicle.Model = 246 Or Player.Character.CurrentVehicle.Model = 257 Or Player.Character.CurrentVehicle.Model = 268 Or Player.Character.CurrentVehicle.Model = 281 Or Player.Character.CurrentVehicle.Model = 292) AndAlso My.Settings.Timer <> 1 Then
            My.Settings.CantGetOut = 0
            CurVeh = Player.Character.CurrentVehicle
            dirtyness = CurVeh.Dirtyness
            ' At the 100 ms interval, a dirt level of 2.0 reaches zero after four ticks, about 0.4
            ' seconds.
            If CurVeh.Dirtyness <> 0 Then
                CurVeh.Dirtyness -= 0.5
            Else
                My.Settings.WashCar1 = 1
                My.Settings.CleanUp = 0
                My.Settings.Timer = 0

            End If
        End If
    End Sub

    Private Sub Cleanscript_Tick1(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Tick
        If Player.Character.isInVehicle AndAlso (Player.Character.CurrentVehicle.Model = 246 Or Player.Character.CurrentVehicle.Model = 257 Or Player.Character.CurrentVehicle.Model = 268 Or Player.Character.CurrentVehicle.Model = 281 Or Player.Character.CurrentVehicle.Model = 292) AndAlso My.Settings.CleanUp = 1 AndAlso My.Settings.Timer = 0 Then
            My.Settings.Timer = 1
        End If

        If Player.Character.isInVehicle AndAlso (Player.Character.CurrentVehicle.Model = 246 Or Player.Character.CurrentVehicle.Model = 257 Or Player.Character.CurrentVehicle.Model = 268 Or Player.Character.CurrentVehicle.Model = 281 Or Player.Character.CurrentVehicle.Model = 292) AndAlso My.Settings.CleanUp = 1 Then
            ' Wait suspends this script for 3000 ms, holding back its tick handlers until the
            ' windscreen flag is set.
            Wait(3000)
            Player.Character.WillFlyThroughWindscreen = True
        End If
    End Sub

    Private Sub Cleanscript_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown

    End Sub
    Private Sub PrintHelp(ByVal text As String, ByVal Duration As Integer)
        [Function].Call("_PRINT_HELP_FOR_TIME", New Parameter() {"CASH_PICKUP", text, Duration, 1})

    End Sub
    Public Sub New()
        Interval = 100
    End Sub
End Class
End Namespace
