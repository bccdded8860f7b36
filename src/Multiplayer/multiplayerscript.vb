' Each tick (Interval 1), the script sets pedestrian and car density to 0 in a multiplayer game,
' and to 1 outside multiplayer when the Aliens setting is 0. A second tick handler watches for the
' player driving one table-named model fast enough in multiplayer with SparksAndFire and Reload
' both 1. It then waits, re-checks the speed, causes an explosion at the player, makes a native
' call and finally sets TailSmoke to 1.
Imports GTA
Imports GTA.Native
Imports System.Windows.Forms
Imports NAudio

Namespace Multiplayer
  Public Class multiplayerscript
    Inherits Script

    Private timer As GTA.Timer
    Public CurVeh As Vehicle

    Public dirtyness As Single
    Public SupressModel As Model


    Sub New()
      Interval = 1

    End Sub
    ''' <summary>
    ''' Both Tick handlers run on every tick. Outside multiplayer with Aliens nonzero, neither
    ''' branch fires, so the densities keep whatever was last set.
    ''' </summary>
    Private Sub MultiplayerSpecific(sender As Object, e As EventArgs) Handles MyBase.Tick


      If Game.isMultiplayer Then
        World.PedDensity = 0
        World.CarDensity = 0

      End If
      If Not Game.isMultiplayer AndAlso Properties.Settings.Default.Aliens = 0 Then
        World.CarDensity = 1
        World.PedDensity = 1

      End If

    End Sub

    Private Sub OnTick(sender As Object, e As EventArgs) Handles MyBase.Tick


      ' Speed times 2.7 must reach 88: a Speed of 33 gives 89.1 and passes, while 32 gives 86.4
      ' and fails.
      If Player.Character.isInVehicle AndAlso Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(246) AndAlso Game.isMultiplayer AndAlso Properties.Settings.Default.SparksAndFire = 1 AndAlso Properties.Settings.Default.Reload = 1 AndAlso Player.Character.CurrentVehicle.Speed * 2.7 >= 88 Then

        ' Wait pauses this script for 1.7 s, so vehicle presence and speed are read again before
        ' the explosion.
        Wait(1700)

        If Player.Character.isInVehicle AndAlso Game.isMultiplayer AndAlso Player.Character.CurrentVehicle.Speed * 2.7 >= 88 Then

          World.AddExplosion(Player.Character.Position, ExplosionType.Default, 0, False, False, 0)

          [Function].Call(AppCore.StringTable.ReadString(434), 0)
          Wait(1500)

          Properties.Settings.Default.TailSmoke = 1


        End If
      End If
    End Sub

    Private Sub OnKeyDown(sender As Object, e As GTA.KeyEventArgs) Handles MyBase.KeyDown


    End Sub

    Private Sub DisplayNotification(subtitle As String, time As Integer)
      [Function].Call(AppCore.StringTable.ReadString(1673), AppCore.StringTable.ReadString(1746), subtitle, time, 1)
    End Sub
  End Class
End Namespace
