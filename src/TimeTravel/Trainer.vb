' Runs its tick handlers at a 1 ms interval. For five string-table models, it keeps the player's
' vehicle from showing damage and washes it while WashCar1 is set and CleanUp and Timer are 0.
' GetZero puts a string-table entry in front of numbers below 10.
Imports GTA
Imports GTA.Native
Imports System.Math
Imports System.Windows.Forms
Imports System.Media
Imports AppCore.StringTable
Imports AppCore
Namespace TimeTravel
Public Class Trainer
    Inherits Script

    Sub New()
        ' An Interval of 1 makes the Tick handlers fire as often as the script host allows.
        Interval = 1

    End Sub

    Sub FF(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Tick
    End Sub

    Public Function GetZero(ByVal number As String) As String
        ' The string is converted to a number implicitly: "7" gets entry 145 in front of it, "12"
        ' is returned unchanged, and non-numeric text raises a cast exception.
        If number < 10 Then
            GetZero = ReadString(145) & number
        Else
            GetZero = number
        End If
    End Function

    Private Sub WashCar(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Tick
        If Player.Character.isInVehicle Then
            If Player.Character.CurrentVehicle.Model = ReadString(246) Or Player.Character.CurrentVehicle.Model = ReadString(257) Or Player.Character.CurrentVehicle.Model = ReadString(268) Or Player.Character.CurrentVehicle.Model = ReadString(281) Or Player.Character.CurrentVehicle.Model = ReadString(292) Then
                Player.Character.CurrentVehicle.CanBeVisiblyDamaged = False
            End If
        End If
        ' WashCar1 is raised by SpawnDeloscript when it spawns a vehicle.
        If Player.Character.isInVehicle AndAlso (Player.Character.CurrentVehicle.Model = ReadString(246) Or Player.Character.CurrentVehicle.Model = ReadString(257) Or Player.Character.CurrentVehicle.Model = ReadString(268) Or Player.Character.CurrentVehicle.Model = ReadString(281) Or Player.Character.CurrentVehicle.Model = ReadString(292)) AndAlso Properties.Settings.Default.WashCar1 = 1 AndAlso Properties.Settings.Default.CleanUp = 0 AndAlso Properties.Settings.Default.Timer = 0 Then
            Player.Character.CurrentVehicle.Wash()
        End If
    End Sub

End Class
End Namespace
