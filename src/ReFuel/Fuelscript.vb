' Runs a refuel sequence on the numpad minus key, either from inside a vehicle (Fill) or on foot
' next to one (OnTick). Fill handles five table-named models while the vehicle is below a speed
' threshold. OnTick polls the key each tick and starts when the player stands at a fixed rear
' offset of one of two models. The shared full flag blocks a second sequence during the 3.4 s
' wait. Every path sets ReleadFusion to 1 and none resets it, so each path only starts while
' ReleadFusion is still 0.
Imports GTA
Imports GTA.Native
Imports System.Windows.Forms
Imports System.Media
Imports System.IO

Namespace ReFuel
  Public Class Fuelscript
    Inherits Script

    Public CurVeh As Vehicle

    ''' <summary>
    ''' Set for the whole refuel sequence so that Fill and OnTick cannot start another while Wait is
    ''' blocking.
    ''' </summary>
    Public full As Boolean
    Public Sub New()

      ' Fill runs on every press of Subtract, and all conditions are checked inside it.
      BindKey(Keys.Subtract, AddressOf Fill)

    End Sub
    Public RefuelPosition As Vector3
    Sub Fill()

      ' Covers two models. Speed times 2.7 must stay under 80, so a Speed of 29 (78.3) qualifies
      ' but 30 (81) does not. This is the only branch that sets Full to 1.
      If Not full AndAlso Player.Character.isInVehicle AndAlso (Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(246) Or Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(292)) AndAlso Properties.Settings.Default.ReleadFusion = 0 AndAlso Player.Character.CurrentVehicle.Speed * 2.7 < 80 Then
        Dim v = Player.Character.CurrentVehicle
        full = True

        Properties.Settings.Default.Reloading = 1
        Properties.Settings.Default.ReleadFusion = 1
        Properties.Settings.Default.Full = 1

        Dim st = New SoundPlayer(AppCore.MediaResources.preload)
        st.Play()
        ' The same vehicle and value 5 go to one native call before the 3.4 s pause and to another
        ' after it, bracketing the sound.
        [Function].Call(AppCore.StringTable.ReadString(1827), v, 5)
        Wait(3400)

        [Function].Call(AppCore.StringTable.ReadString(8171), v, 5)
        ' Reloading goes back to 0, but ReleadFusion stays 1, so the ReleadFusion = 0 checks in
        ' this file fail from now on.
        Properties.Settings.Default.Reloading = 0

        full = False

      ElseIf Not full AndAlso Player.Character.isInVehicle AndAlso (Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(257) Or _
      Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(268) Or Player.Character.CurrentVehicle.Model = AppCore.StringTable.ReadString(281)) AndAlso Properties.Settings.Default.ReleadFusion = 0 AndAlso Player.Character.CurrentVehicle.Speed * 2.7 < 80 Then
        ' Handles three other models with a different sound and leaves Full unchanged.
        Dim v = Player.Character.CurrentVehicle
        full = True
        Properties.Settings.Default.Reloading = 1
        Properties.Settings.Default.ReleadFusion = 1

        Dim st = New SoundPlayer(AppCore.MediaResources.MrFusion)
        st.Play()
        [Function].Call(AppCore.StringTable.ReadString(1827), v, 5)
        Wait(3400)
        [Function].Call(AppCore.StringTable.ReadString(8171), v, 5)
        Properties.Settings.Default.Reloading = 0
        full = False
      End If
    End Sub

    Private Sub OnTick(sender As Object, e As EventArgs) Handles MyBase.Tick


      ' Finds the nearest vehicle of each of the two models within 3 units of the player. Either
      ' may not exist, hence the Game.Exists checks below.
      Dim closestveh As Vehicle = World.GetClosestVehicle(Player.Character.Position, 3, AppCore.StringTable.ReadString(246))
      Dim closestveh2 As Vehicle = World.GetClosestVehicle(Player.Character.Position, 3, AppCore.StringTable.ReadString(292))

      If Not Player.Character.IsInVehicle AndAlso Not full AndAlso Game.Exists(closestveh) AndAlso closestveh.Model = AppCore.StringTable.ReadString(246) AndAlso isKeyPressed(Keys.Subtract) AndAlso Properties.Settings.Default.ReleadFusion = 0 Then

        ' The offset is in the vehicle's local frame, and the player must be within 0.5 of that
        ' point to begin.
        Dim offset As New Vector3(-0.38, -2.35, 0.6)


        If Player.Character.Position.DistanceTo(closestveh.GetOffsetPosition(offset)) < 0.5 Then

          full = True

          ' Control is taken away for the 3.4 s wait and given back afterwards. Reloading is not
          ' touched on the on-foot paths.
          Player.CanControlCharacter = False


          Properties.Settings.Default.ReleadFusion = 1

          Dim st = New SoundPlayer(AppCore.MediaResources.preload)
          st.Play()
          [Function].Call(AppCore.StringTable.ReadString(1827), closestveh, 5)
          Wait(3400)
          [Function].Call(AppCore.StringTable.ReadString(8171), closestveh, 5)

          Player.CanControlCharacter = True

          full = False


        End If
      End If

      If Not Player.Character.IsInVehicle AndAlso Not full AndAlso Game.Exists(closestveh2) AndAlso closestveh2.Model = AppCore.StringTable.ReadString(292) AndAlso isKeyPressed(Keys.Subtract) AndAlso Properties.Settings.Default.ReleadFusion = 0 Then

        Dim offset As New Vector3(-0.38, -2.35, 0.6)

        If Player.Character.Position.DistanceTo(closestveh2.GetOffsetPosition(offset)) < 0.5 Then

          full = True

          ' Unlike the first model's path, this one also turns the player to face the vehicle
          ' before control is locked.
          Player.Character.Task.TurnTo(closestveh2.Position)

          Player.CanControlCharacter = False

          Properties.Settings.Default.ReleadFusion = 1

          Dim st = New SoundPlayer(AppCore.MediaResources.preload)
          st.Play()
          [Function].Call(AppCore.StringTable.ReadString(1827), closestveh2, 5)
          Wait(3400)
          [Function].Call(AppCore.StringTable.ReadString(8171), closestveh2, 5)
          Player.CanControlCharacter = True
          full = False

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
