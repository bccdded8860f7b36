' Attaches four effects to the player's vehicle on every tick while that vehicle is one of four
' string-table models, the SparksAndFire setting is 1 and its speed passes a threshold. On each
' such tick the creating native's returned handles go into four fields and are then passed
' straight to a second native. Nothing carries over between ticks except the last handles and
' vehicle, so a fresh set is made every frame the conditions hold.
Imports System
Imports System.Windows.Forms
Imports GTA
Imports GTA.Native
Imports System.Media
Namespace FireTrail
Public Class Firescript
    Inherits Script

    Dim leftleftFire As Integer
    Dim rightleftFire As Integer
    Dim leftrightFire As Integer
    Dim rightrightFire As Integer
    ''' <summary>
    ''' Vehicle that the most recent set of effects was attached to.
    ''' </summary>
    Public CurVeh As Vehicle
    Public Sub New()

    End Sub

    Private Sub FireSmokeBack(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Tick
        

    End Sub

    Private Sub FireTrail(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Tick
        ' Speed is multiplied by 2.7 before the comparison: a speed of 31.5 gives 85.05 and
        ' qualifies, while 31 gives 83.7 and does not.
        If Player.Character.isInVehicle AndAlso (Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(246) Or Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(257) Or Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(281) Or Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(292)) AndAlso Properties.Settings.Default.SparksAndFire = 1 AndAlso Player.Character.CurrentVehicle.Speed * 2.7 >= 85 Then
            CurVeh = Player.Character.CurrentVehicle
            ' The four calls differ only in the sign of the first number, in the second number
            ' (1.17 for the first pair, -1.4 for the second) and in the last number (1.4, then
            ' 1.5).
            leftleftFire = Native.Function.Call(Of Integer)(AppCore.StringTable.ReadString(1578), AppCore.StringTable.ReadString(1613), CurVeh, 0.8, 1.17, -0.5, -180.0, 90.0, 90.0, 1.4)
            rightleftFire = Native.Function.Call(Of Integer)(AppCore.StringTable.ReadString(1578), AppCore.StringTable.ReadString(1613), CurVeh, -0.8, 1.17, -0.5, -180.0, 90.0, 90.0, 1.4)
            leftrightFire = Native.Function.Call(Of Integer)(AppCore.StringTable.ReadString(1578), AppCore.StringTable.ReadString(1613), CurVeh, 0.8, -1.4, -0.5, -180.0, 90.0, 90.0, 1.5)
            rightrightFire = Native.Function.Call(Of Integer)(AppCore.StringTable.ReadString(1578), AppCore.StringTable.ReadString(1613), CurVeh, -0.8, -1.4, -0.5, -180.0, 90.0, 90.0, 1.5)
            ' Each handle created above is handed on to the native named by entry 1654 in the same
            ' tick.
            Native.Function.Call(AppCore.StringTable.ReadString(1654), leftleftFire)
            Native.Function.Call(AppCore.StringTable.ReadString(1654), rightleftFire)
            Native.Function.Call(AppCore.StringTable.ReadString(1654), leftrightFire)
            Native.Function.Call(AppCore.StringTable.ReadString(1654), rightrightFire)
        End If
    End Sub

    Private Sub OnKeyDown(ByVal sender As Object, ByVal e As GTA.KeyEventArgs) Handles Me.KeyDown


    End Sub
    Private Sub DisplayText(ByVal text As String, ByVal time As Integer)

        ' Passes the text and time to the native named by entry 1673, along with a fixed
        ' string-table entry and a final 1.
        Native.Function.Call(AppCore.StringTable.ReadString(1673), AppCore.StringTable.ReadString(1746), text, time, 1)

    End Sub
End Class
End Namespace
