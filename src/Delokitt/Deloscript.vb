' Runs a repeating pattern on the numbered extras of one vehicle model while the player is inside
' it, and a settings value chooses between an animated pattern and a static one. Three handlers
' run on every script tick. One stores the player's current vehicle in vehicle5 when its model
' matches string table entry 292. The other two pass that stored reference to the native function
' named by entry 1533. The SparksAndFire setting decides which of those two does the work: 1 runs
' the timed sequence, 0 sets every handled extra index to True on each tick, and any other value
' runs neither.
Imports GTA
Imports GTA.Native
Namespace Delokitt
''' <summary>
''' Inherits Script so that the Tick and KeyDown events reach the Handles clauses below.
''' </summary>
Public Class Deloscript
    Inherits Script

    ''' <summary>
    ''' Receives the return value of each native call, converted to Vehicle; nothing in this class
    ''' reads it back.
    ''' </summary>
    Public ExtraParts As Vehicle
    ''' <summary>
    ''' Holds the last vehicle whose model matched entry 292 and keeps that reference after the
    ''' player leaves it. Both extra handlers pass this field to the native call instead of reading
    ''' CurrentVehicle again.
    ''' </summary>
    Public vehicle5 As Vehicle

    ''' <summary>
    ''' Runs on each tick and updates vehicle5 only while the player sits in a vehicle of the
    ''' matching model, so a vehicle of any other model never replaces it.
    ''' </summary>
    Private Sub CaptureVehicle(sender As Object, e As EventArgs) Handles MyBase.Tick
        ' OrElse short-circuits, so CurrentVehicle is read only when isInVehicle is true.
        If (Not Player.Character.isInVehicle OrElse Not (Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(292))) Then
            Exit Sub
        End If

        vehicle5 = Player.Character.CurrentVehicle
    End Sub

    ''' <summary>
    ''' Plays one pass of a ten-frame pattern per tick, in which one extra index at a time gets
    ''' False while the others get True.
    ''' </summary>
    Private Sub FlashExtras(sender As Object, e As EventArgs) Handles MyBase.Tick
        ' The player must be in the matching model, must not be getting in, and SparksAndFire must
        ' equal 1. The whole test is negated, so if any part fails the handler exits before any
        ' native call.
        If (Not (Player.Character.isInVehicle AndAlso ((Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(292) AndAlso Not Player.Character.isGettingIntoAVehicle) AndAlso (Properties.Settings.Default.SparksAndFire = 1)))) Then
            Exit Sub
        End If

        ' Each frame below makes six calls, one for each extra index 3, 4, 6, 7, 8 and 9, and
        ' passes the flag as the third argument; index 5 is never touched. In every frame exactly
        ' one index gets False and the other five get True.
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 3, False)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 4, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 6, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 7, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 8, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 9, True)

        ' Wait(100) pauses the script for 100 ms so that each frame stays in place before the next
        ' one. Over the ten frames the False slot moves 3, 4, 6, 7, 8, 9 and then back through 8,
        ' 7, 6, 4, so one pass takes about a second.
        Wait(100)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 3, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 4, False)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 6, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 7, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 8, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 9, True)
        Wait(100)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 3, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 4, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 6, False)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 7, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 8, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 9, True)
        Wait(100)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 3, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 4, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 6, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 7, False)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 8, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 9, True)
        Wait(100)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 3, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 4, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 6, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 7, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 8, False)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 9, True)
        Wait(100)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 3, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 4, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 6, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 7, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 8, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 9, False)
        Wait(100)
        ' This is the second half of the sweep, where the False slot moves back down from 8. The
        ' pass ends on index 4 rather than 3, and the next tick's first frame sets 3 to False, so
        ' the movement carries on across ticks.
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 3, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 4, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 6, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 7, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 8, False)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 9, True)
        Wait(100)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 3, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 4, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 6, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 7, False)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 8, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 9, True)
        Wait(100)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 3, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 4, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 6, False)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 7, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 8, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 9, True)
        Wait(100)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 3, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 4, False)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 6, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 7, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 8, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 9, True)
        ' The final wait holds the last frame before the handler returns. The conditions are
        ' checked only on entry, so leaving the vehicle or changing SparksAndFire takes effect
        ' only at the start of the next pass.
        Wait(100)
    End Sub

    Private Sub ShowExtras(sender As Object, e As EventArgs) Handles MyBase.Tick
        ' Unlike FlashExtras, this test does not check isGettingIntoAVehicle, and it passes only
        ' when SparksAndFire is 0.
        If (Not (Player.Character.isInVehicle AndAlso (Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(292) AndAlso (Properties.Settings.Default.SparksAndFire = 0)))) Then
            Exit Sub
        End If

        ' Sets all six indices to True on every tick with no wait, so the extras stay in one fixed
        ' state for as long as the conditions hold.
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 3, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 4, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 6, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 7, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 8, True)
        ExtraParts = GTA.Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), vehicle5, 9, True)
    End Sub

    Private Sub OnKeyDown(sender As Object, e As GTA.KeyEventArgs) Handles MyBase.KeyDown

    End Sub
End Class
End Namespace
