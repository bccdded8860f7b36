' Every tick, checks whether the player is in a vehicle whose model equals one of five names read
' from the string table. If so, it stores that vehicle in CurVeh and passes its model to a native
' function whose name also comes from the string table.
Imports System.Windows.Forms
Imports GTA
Imports GTA.Native
Imports System.IO.IsolatedStorage

Namespace SupressModel
Public Class Supressscript
    Inherits Script

    Dim cd1 As GTA.Timer
    Public CurVeh As Vehicle
    Public dirtyness As Single
    Public SupressModel As Model
    Public Del1 As Vehicle
    Public Del2 As Vehicle
    Public Del3 As Vehicle

    Public Sub New()
        ' A one-millisecond interval makes the Tick handlers run about as often as the host
        ' allows.
        Interval = 1
    End Sub

    Sub OnSecondTick(sender As Object, e As EventArgs) Handles MyBase.Tick

    End Sub


    Sub OnTick(sender As Object, e As EventArgs) Handles MyBase.Tick
        ' a is True when nothing should happen: either the player is on foot or the vehicle model
        ' matches none of the five names.
        Dim a As Boolean
        If Player.Character.isInVehicle Then
            ' Or, unlike OrElse, evaluates all five comparisons on every tick.
            a = Not (Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(246) _
                        Or Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(257) _
                        Or Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(268) _
                        Or Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(281) _
                        Or Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(292))
        Else
            ' On foot there is no current vehicle, so this case skips the native call.
            a = True
        End If

        If Not a Then
            ' CurVeh is overwritten on each matching tick, so it holds the most recent matching
            ' vehicle.
            CurVeh = Player.Character.CurrentVehicle
            GTA.Native.Function.Call(AppCore.StringTable.ReadString(5701), CurVeh.Model)
        End If
    End Sub

    Sub OnKeyDown(sender As Object, e As GTA.KeyEventArgs) Handles MyBase.KeyDown
    End Sub

    Private Sub DisplayText(ByVal text As String, ByVal time As Integer)
        ' The text and duration go to a native call whose name and leading argument are table
        ' strings, with a trailing 1.
        GTA.Native.Function.Call(AppCore.StringTable.ReadString(1673), AppCore.StringTable.ReadString(1746), text, time, 1)
    End Sub

End Class
End Namespace
