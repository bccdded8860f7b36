' Ties a "sultan" car to player keys: while left Shift is held with the player alive in an upright
' sultan on all four wheels, two salmon-coloured lamps are placed at fixed offsets on the car,
' native lights are drawn there, windscreen ejection is disabled and speed is nudged toward a cap.
' A separate 1 ms timer trims speed while S is held above a threshold. The Enabled flags of
' Light1Right and Light2Left carry state between ticks, so DrawLightsTick, registered first on
' Tick, can restore the windscreen flag before deciding again.
Imports GTA
Imports System.Drawing
Imports System.Windows.Forms

Namespace LightFenmeRelKITT
Public Class Main
    Inherits Script

    Private Light1Left As New Light
    Private Light1Right As New Light
    Private Light2Left As New Light
    Private Light2Right As New Light
    Private Light3Left As New Light
    Private Light3Right As New Light
    Private Light4Left As New Light
    Private Light4Right As New Light
    Public Light1 As Boolean
    Public Light2 As Boolean
    Public Light3 As Boolean
    Public Light4 As Boolean
    Private LightsMaxDistance As Single = 10.5F
    Public GettheLightOn As Boolean
    Private Kittspos As Vector3
    Private LightsOn As Boolean
    Private ShowLight1 As Integer
    Private KittTimer As New GTA.Timer
    Private FunctionMode As Boolean
    Private NemanClarionCar As Vehicle
    Private PhoneDialHandler As PhoneDialDelegate


    ''' <summary>
    ''' Sets intensity and range on the lamp objects, wires the Tick handlers in order and starts
    ''' the braking timer.
    ''' </summary>
    Sub New()
        MyBase.New()
        Light1Right.Intensity = 1000.0F
        Light1Right.Range = 0.75F
        Light2Left.Intensity = 1000.0F
        Light2Left.Range = 0.75F
        Light2Right.Intensity = 1000.0F
        Light2Right.Range = 0.6F
        Light3Left.Intensity = 1000.0F
        Light3Left.Range = 0.6F
        Light3Right.Intensity = 1000.0F
        Light3Right.Range = 0.6F
        Light4Left.Intensity = 1000.0F
        Light4Left.Range = 0.6F
        Light4Right.Intensity = 10000.0F
        Light4Right.Range = 0.3F
        ' A 1 ms interval makes the timer fire as often as the script host allows, so the braking
        ' step repeats many times a second.
        KittTimer.Interval = 1
        AddHandler KittTimer.Tick, AddressOf KittTimer_Ticked
        AddHandler Tick, AddressOf DrawLightsTick
        AddHandler KeyDown, AddressOf KeyDownHandle
        AddHandler Tick, AddressOf OnTick
        AddHandler Tick, AddressOf TestTick
        KittTimer.Start()
    End Sub

    
    Private Sub TestTick(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Private Sub OnTick(ByVal sender As Object, ByVal e As EventArgs)
        ' Caches the player's position dropped to ground level, refreshed every game tick.
        Kittspos = Player.Character.Position.ToGround()
    End Sub

    Private Sub KeyDownHandle(ByVal sender As Object, ByVal e As GTA.KeyEventArgs)
    End Sub

    ''' <summary>
    ''' Applies a fixed braking step while S is held in a sultan that is on all wheels and fast
    ''' enough.
    ''' </summary>
    Private Sub KittTimer_Ticked(ByVal sender As Object, ByVal e As EventArgs)
        If IsKeyPressed(Keys.S) Then
            If Player.Character.isInVehicle Then
                ' Example: at Speed 15 the product is 40.5, which passes, and Speed drops to 12;
                ' at Speed 14 it is 37.8 and nothing happens.
                If (Player.Character.CurrentVehicle.Speed * 2.7) >= 40 Then
                    If Player.Character.CurrentVehicle.Model = "sultan" Then
                        If Player.Character.CurrentVehicle.isOnAllWheels Then
                            Player.Character.CurrentVehicle.Speed = Player.Character.CurrentVehicle.Speed - 3
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub DrawLightsTick(ByVal sender As Object, ByVal e As EventArgs)
        ' Every early exit turns both lamps off, so they don't stay lit once the key is released
        ' or a condition fails. Lamps lit on the last tick give the windscreen back first; a tick
        ' that keeps them lit takes it again below.
        If Light1Right.Enabled Then Player.Character.WillFlyThroughWindscreen = True
        If Not IsKeyPressed(Keys.LShiftKey) Then
            Light1Right.Enabled = False
            Light2Left.Enabled = False
            Exit Sub
        Else
            If Not Player.Character.isInVehicle Then
                Light1Right.Enabled = False
                Light2Left.Enabled = False
                Exit Sub
            Else
                ' All three conditions must hold to keep the lamps; another model, a dead player
                ' or an upside-down car falls to the Else branch and switches them off.
                If Player.Character.CurrentVehicle.Model = "sultan" AndAlso Player.Character.isAlive AndAlso Not Player.Character.CurrentVehicle.isUpsideDown Then
                    If Not Player.Character.CurrentVehicle.isOnAllWheels Then
                        Light1Right.Enabled = False
                        Light2Left.Enabled = False
                        Exit Sub
                    End If
                Else
                    Light1Right.Enabled = False
                    Light2Left.Enabled = False
                    Exit Sub
                End If
                Light1Right.Enabled = True
                Light2Left.Enabled = True

                Dim Offset As Vector3
                ' The two offsets differ only in the sign of X, so the lamps sit mirrored about
                ' the car's centre line; recomputed each tick, they follow the car.
                Offset = New Vector3(0.38F, -2.35F, 0.6F)
                Light1Right.Position = Player.Character.CurrentVehicle.GetOffsetPosition(Offset)

                Offset = New Vector3(-0.38F, -2.35F, 0.6F)
                Light2Left.Position = Player.Character.CurrentVehicle.GetOffsetPosition(Offset)

                Light1Right.Color = Drawing.Color.LightSalmon
                Light2Left.Color = Drawing.Color.LightSalmon
                If Light1Right.Enabled = True AndAlso Light2Left.Enabled = True Then
                    Player.Character.WillFlyThroughWindscreen = False
                    ' The native light is drawn fresh each tick, so it vanishes as soon as a tick
                    ' exits early.
                    GTA.Native.Function.Call("_DRAW_LIGHT_WITH_RANGE", Light1Right.Position.X, Light1Right.Position.Y, Light1Right.Position.Z, 60.5F, 0, 0, 50, 50, 50)
                    GTA.Native.Function.Call("_DRAW_LIGHT_WITH_RANGE", Light2Left.Position.X, Light2Left.Position.Y, Light2Left.Position.Z, 60.5F, 0, 0, 50, 50, 50)
                    ' Adds 0.25 per tick up to the cap: at Speed 35 the product is 94.5, so Speed
                    ' becomes 35.25; then 95.175 exceeds 95 and boosting stops.
                    If Light1Right.Enabled AndAlso Light2Left.Enabled AndAlso Player.Character.CurrentVehicle.Speed * 2.7 <= 95 Then
                        Player.Character.CurrentVehicle.Speed = Player.Character.CurrentVehicle.Speed + 0.25F
                    End If
                Else
                    Player.Character.WillFlyThroughWindscreen = True
                    Light1Right.Enabled = False
                    Light2Left.Enabled = False

                End If
            End If
        End If
    End Sub


End Class
End Namespace
