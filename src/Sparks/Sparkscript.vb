' Two Tick handlers drive effects on the player's vehicle when it is one of several models picked
' by string-table entries. FlameFX runs when the SparksAndFire and ReleadFusion settings are both
' 1 and speed times 2.7 reaches 85. It makes two calls at the vehicle's position, then cycles
' vehicle-attached handles kept in the myFX fields, pausing the script with Wait between passes.
' DeLoreFX sets a vehicle extra on every tick, choosing index 1 or 5 by model and the final
' argument by setting and speed. FlameFX keeps its vehicle in CurVeh and its handles across ticks,
' while DeLoreFX only overwrites myextra.
Imports GTA.Native
Imports GTA
Namespace Sparks
Public Class Sparkscript
    Inherits Script
    ''' <summary>
    ''' Receives the result of the latest extra-setting call in DeLoreFX, overwritten on each tick
    ''' that reaches one.
    ''' </summary>
    Public myextra As Vehicle
    Public CurVeh As Vehicle ' Time Travel Vehicle
    Public myFX1 As Integer ' PTFX handles
    Public myFX2 As Integer
    Public myFX3 As Integer
    Public myFX4 As Integer
    Public myFX5 As Integer
    Public myFX6 As Integer
    Public myFX7 As Integer
    Public myFX8 As Integer
    Public myFX9 As Integer

    ''' <summary>
    ''' The handler holds its tick through Wait, for about 500 ms in the first block and up to 6.1 s
    ''' more in the second.
    ''' </summary>
    Private Sub FlameFX(sender As Object, e As EventArgs) Handles MyBase.Tick
        Dim pos As Vector3
        Dim i As Short

        ' Speed is scaled by 2.7 before the check, so a speed of 31.5 gives 85.05 and passes,
        ' while 31.4 gives 84.78 and fails.
        If Player.Character.isInVehicle() AndAlso (Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(246) Or
        Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(257) Or
        Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(281) Or
        Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(5228) Or
        Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(292) Or
        Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(268)) AndAlso Properties.Settings.Default.SparksAndFire = 1 AndAlso Player.Character.CurrentVehicle.Speed * 2.7 >= 85 AndAlso Properties.Settings.Default.ReleadFusion = 1 Then
            ' Stored in the field so the second block, which makes no assignment of its own,
            ' attaches its handles to the same vehicle.
            CurVeh = Player.Character.CurrentVehicle
            pos = CurVeh.Position
            ' Both calls use the vehicle position raised by 1.0 on Z and differ only in the string
            ' entry passed first.
            [Function].Call(AppCore.StringTable.ReadString(5243), AppCore.StringTable.ReadString(5264), pos.X, pos.Y, pos.Z + 1.0F, 0, 0, 0, 3.0)
            [Function].Call(AppCore.StringTable.ReadString(5243), AppCore.StringTable.ReadString(5299), pos.X, pos.Y, pos.Z + 1.0F, 0, 0, 0, 3.0)
            For i = 1 To 5
                ' Each stored handle is passed to the 1654 call before being overwritten by a new
                ' one, so the previous handle is handed over before its value is lost.
                [Function].Call(AppCore.StringTable.ReadString(1654), myFX1)
                [Function].Call(AppCore.StringTable.ReadString(1654), myFX2)
                ' The two attached handles use the same entry and differ only in offset, rotation
                ' and final scale arguments.
                myFX1 = [Function].Call(Of Integer)(AppCore.StringTable.ReadString(1578), AppCore.StringTable.ReadString(5332), CurVeh, 0, 2.6, 0, 0, 0, 0, 6.0)
                myFX2 = [Function].Call(Of Integer)(AppCore.StringTable.ReadString(1578), AppCore.StringTable.ReadString(5332), CurVeh, -0.8, 2.4, 0, -90.0, 90.0, 90.0, 1.0)
                ' Five passes of 100 ms each keep the effect refreshed for roughly half a second.
                Wait(100)
            Next
            ' Clears the last pair of handles created by the final pass.
            [Function].Call(AppCore.StringTable.ReadString(1654), myFX1)
            [Function].Call(AppCore.StringTable.ReadString(1654), myFX2)
        End If
        ' Still at speed after the passes above, four effects and then the extra effect follow.
        If Player.Character.isInVehicle() AndAlso (Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(246) Or
        Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(257) Or
        Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(281) Or
        Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(5228) Or
        Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(292) Or
        Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(268)) AndAlso Properties.Settings.Default.SparksAndFire = 1 AndAlso Player.Character.CurrentVehicle.Speed * 2.7 >= 85 AndAlso Properties.Settings.Default.ReleadFusion = 1 Then
            [Function].Call(AppCore.StringTable.ReadString(1654), myFX1)
            [Function].Call(AppCore.StringTable.ReadString(1654), myFX2)
            [Function].Call(AppCore.StringTable.ReadString(1654), myFX3)
            [Function].Call(AppCore.StringTable.ReadString(1654), myFX4)
            myFX1 = [Function].Call(Of Integer)(AppCore.StringTable.ReadString(1578), AppCore.StringTable.ReadString(5332), CurVeh, 0, 2.6, 0, 0, 0, 0, 6.0)
            myFX2 = [Function].Call(Of Integer)(AppCore.StringTable.ReadString(1578), AppCore.StringTable.ReadString(5332), CurVeh, -0.8, 2.4, 0, -40.0, 90.0, 90.0, 1.0)
            myFX3 = [Function].Call(Of Integer)(AppCore.StringTable.ReadString(1578), AppCore.StringTable.ReadString(5332), CurVeh, 0.8, 1.0, 0.35, -90.0, 90.0, 90.0, 1.0)
            myFX4 = [Function].Call(Of Integer)(AppCore.StringTable.ReadString(1578), AppCore.StringTable.ReadString(5332), CurVeh, -0.8, 1.0, 0.35, -90.0, 90.0, 90.0, 1.0)
            ' The handle from entry 5375 is created before the four others are passed to 1654,
            ' then is itself passed to 1654 after 100 ms.
            If CurVeh.Speed * 2.7 >= 85 Then
                myFX9 = [Function].Call(Of Integer)(AppCore.StringTable.ReadString(1578), AppCore.StringTable.ReadString(5375), CurVeh, 0, 2.6, 0, 0, 0, 0, 6.0)
                [Function].Call(AppCore.StringTable.ReadString(1654), myFX1)
                [Function].Call(AppCore.StringTable.ReadString(1654), myFX2)
                [Function].Call(AppCore.StringTable.ReadString(1654), myFX3)
                [Function].Call(AppCore.StringTable.ReadString(1654), myFX4)
                Wait(100)
                [Function].Call(AppCore.StringTable.ReadString(1654), myFX9)
                ' The six-second pause delays the next tick of this handler, which spaces out
                ' repeats of the effect.
                Wait(6000)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Inner and outer tests split by setting: 0 takes the first branch, 1 the Else branch, and any
    ''' other value or no vehicle exits.
    ''' </summary>
    Private Sub DeLoreFX(sender As Object, e As EventArgs) Handles MyBase.Tick

        ' Switches the DeLorean's vehicle extras depending on its speed

        If Not Player.Character.isInVehicle() OrElse Properties.Settings.Default.SparksAndFire <> 1 Then

            If Not Player.Character.isInVehicle() OrElse Properties.Settings.Default.SparksAndFire <> 0 Then Exit Sub

            ' With the setting at 0 the extra is set with True as its final argument, using index
            ' 5 for these two models and 1 for the three below.
            If Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(268) Or
            Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(292) Then
                myextra = [Function].Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), Player.Character.CurrentVehicle, 5, True)
            End If

            If Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(246) Or
            Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(257) Or
            Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(281) Then
                myextra = [Function].Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), Player.Character.CurrentVehicle, 1, True)
            End If

        Else

            ' Entry 5228 appears only here, so that model gets no extra call when the setting is
            ' 0.
            If Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(246) Or
            Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(257) Or
            Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(281) Or
            Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(5228) Then

                ' Threshold is 84 after scaling, about 31.1 in raw speed; at or above it the final
                ' argument is 0, below it 1.
                If Player.Character.CurrentVehicle.Speed * 2.7 >= 84 Then
                    myextra = [Function].Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), Player.Character.CurrentVehicle, 1, 0)
                End If

                If Player.Character.CurrentVehicle.Speed * 2.7 < 84 Then
                    myextra = [Function].Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), Player.Character.CurrentVehicle, 1, 1)
                End If

            End If

            If Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(268) Or
            Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(292) Then

                If Player.Character.CurrentVehicle.Speed * 2.7 >= 84 Then
                    myextra = [Function].Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), Player.Character.CurrentVehicle, 5, 0)
                End If

                ' At exactly 84 both this test and the one above are true, so both calls run and
                ' the call passing 1 comes last.
                If Player.Character.CurrentVehicle.Speed * 2.7 <= 84 Then
                    myextra = [Function].Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), Player.Character.CurrentVehicle, 5, 1)
                End If

            End If

        End If

    End Sub

    Private Sub Rebuild(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown


    End Sub

    Private Sub LoopFX(sender As Object, e As EventArgs) Handles MyBase.Tick


    End Sub

End Class
End Namespace
