' Checks on each tick that five prop models exist and reads a saved setting; it also has a second
' tick handler, a key handler and a helper that passes a warp task to a native call.
Imports GTA
Imports GTA.Native

Namespace HillValley
Public Class Valleyscript
    Inherits Script
    Public Clocktower As Model = "p_dock_bell_01"
    Public Depot As Model = "prop_yacht_steps_02"
    Public statler As Model = "prop_bumper_car_01"
    Public Cinema As Model = "prop_wd_drive_in"
    Public Lous As Model = "PROP_CS_HK_BOTTLE"
    Public Sub New()
        ' An Interval of 1 asks for Tick to fire every millisecond.
        MyBase.Interval = 1
    End Sub

    Private Sub PropsCheck_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Tick
        ' result is True when any of the five models fails Exists or the HuidgeJaar setting is
        ' "0"; AndAlso stops at the first missing model.
        Dim result As Boolean = Not (Exists(Depot) AndAlso Exists(Clocktower) AndAlso Exists(statler) AndAlso Exists(Cinema) AndAlso Exists(Lous)) OrElse Properties.Settings.Default.HuidgeJaar = "0"
        If Not result Then
        End If
    End Sub
    Private Sub Valleyscript_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Tick
    End Sub

    Private Sub Valleyscript_KeyDown(ByVal sender As Object, ByVal e As GTA.KeyEventArgs) Handles Me.KeyDown
    End Sub
    Private Sub WarpPedIntoVehicle(ByVal target As String, ByVal index As Integer)
        ' The task name, target, index and 1 are passed to the native function in that order.
        Native.Function.Call("ADD_FOLLOW_PED_TASK", New Native.Parameter() {"SEQUENCE_TASK_WARP_PED_INTO_VEHICLE", target, index, 1})
    End Sub
End Class
End Namespace
