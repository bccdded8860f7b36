' Each tick, lights are placed around the player's vehicle and native calls are made at their
' positions. When the player is in a vehicle whose model matches string-table entry 268 and the
' Convert setting matches entry 148, four lights are enabled at fixed offsets around it. Otherwise
' those four lights are switched off. Holding left Shift in that model turns on two rear lights,
' makes native calls at them and raises the vehicle's speed every tick. The constructor must
' configure the lights and wire the Tick handlers before any tick runs.
Imports System
Imports System.Windows.Forms
Imports System.Drawing
Imports GTA
Imports AppCore

Namespace LightExample
Public Class Main
    Inherits Script

    'Adding a class variable for our created light.
    Dim propagatorLight As New Light
    ''' <summary>
    ''' Lights One and Two are driven by left Shift in OnTick, and Three to Six follow the Convert
    ''' setting.
    ''' </summary>
    Dim propagatorLightOne As New Light
    Dim propagatorLightTwo As New Light
    Dim propagatorLightThree As New Light
    Dim propagatorLightFour As New Light
    Dim propagatorLightFive As New Light
    Dim propagatorLightSix As New Light
    Dim propagatorLightSeven As New Light

    Sub New()
        'Constructor of our script

        'Customizing propagatorLight.
        propagatorLightOne.Intensity = 1000.0F
        ' The rear pair gets range 0.75, the four around the body get 0.6, and Seven gets ten
        ' times the intensity with range 0.3.
        propagatorLightOne.Range = 0.75F
        propagatorLightTwo.Intensity = 1000.0F
        propagatorLightTwo.Range = 0.75F
        propagatorLightThree.Intensity = 1000.0F
        propagatorLightThree.Range = 0.6F
        propagatorLightFour.Intensity = 1000.0F
        propagatorLightFour.Range = 0.6F
        propagatorLightFive.Intensity = 1000.0F
        propagatorLightFive.Range = 0.6F
        propagatorLightSix.Intensity = 1000.0F
        propagatorLightSix.Range = 0.6F
        propagatorLightSeven.Intensity = 10000.0F
        propagatorLightSeven.Range = 0.3F

        GetLightPosition = 10.5F
        DurationOfLight = New GTA.Timer
        ' The interval is 1, so the timer fires as often as the timer allows.
        DurationOfLight.Interval = 1
        AddHandler DurationOfLight.Tick, AddressOf Me.DurationOfLight_Tick
        ' Tick gets two handlers, OnTick and lights, added in that order.
        AddHandler Tick, AddressOf Me.OnTick
        AddHandler KeyDown, AddressOf Me.OnKeyDown
        AddHandler Tick, AddressOf Me.lights

        'Start our timer (to render our light)
        DurationOfLight.Start()
    End Sub

    Private Sub lights(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub OnKeyDown(ByVal sender As Object, ByVal e As GTA.KeyEventArgs)

    End Sub

    Public boost As Boolean

    Public Light1 As Boolean
    Public Light2 As Boolean
    Public Light3 As Boolean
    Public Light4 As Boolean
    Dim GetLightPosition As Single
    Public GettheLightOn As Boolean
    Dim Vector01 As Vector3
    Dim LightisOn As Boolean
    Dim time As Integer
    Dim DurationOfLight As GTA.Timer

    Dim P_N_O_Light As Boolean
    Dim Converto_Ute As Vehicle
    Dim PhoneDialHandler As PhoneDialDelegate

    Private Sub DurationOfLight_Tick(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub OnTick(ByVal sender As Object, ByVal e As EventArgs)

        ' AndAlso short-circuits, so CurrentVehicle is only read once isInVehicle is true.
        If Player.Character.isInVehicle AndAlso Player.Character.CurrentVehicle.Model = StringTable.ReadString(268) AndAlso Properties.Settings.Default.Convert = StringTable.ReadString(148) Then

            propagatorLightThree.Enabled = True
            propagatorLightFour.Enabled = True
            propagatorLightFive.Enabled = True
            propagatorLightSix.Enabled = True

            ' The offsets are in the vehicle's own frame: X ±1.0 picks the side, Y -1.5 puts Five
            ' and Six behind and Y 1.17 puts Three and Four ahead, all 0.6 below the origin.
            ' GetOffsetPosition turns each offset into a world point, so the lights turn with the
            ' vehicle.
            Dim LightFiveOffset As Vector3 = New Vector3(1.0F, -1.5F, -0.6F)
            propagatorLightFive.Position = Player.Character.CurrentVehicle.GetOffsetPosition(LightFiveOffset)

            Dim LightSixOffset As Vector3 = New Vector3(-1.0F, -1.5F, -0.6F)
            propagatorLightSix.Position = Player.Character.CurrentVehicle.GetOffsetPosition(LightSixOffset)

            Dim LightThreeOffset As Vector3 = New Vector3(1.0F, 1.17F, -0.6F)
            propagatorLightThree.Position = Player.Character.CurrentVehicle.GetOffsetPosition(LightThreeOffset)

            Dim LightFourOffset As Vector3 = New Vector3(-1.0F, 1.17F, -0.6F)
            propagatorLightFour.Position = Player.Character.CurrentVehicle.GetOffsetPosition(LightFourOffset)

        Else

            propagatorLight.Enabled = False
            propagatorLightThree.Enabled = False
            propagatorLightFour.Enabled = False
            propagatorLightFive.Enabled = False
            propagatorLightSix.Enabled = False

        End If

        ' This runs after the positions are set above, so the native calls use this tick's light
        ' positions; without the Convert setting the lights are off and not drawn.
        If Player.Character.isInVehicle AndAlso Player.Character.CurrentVehicle.Model = StringTable.ReadString(268) Then

            ' Both settings are tested against the same string-table entry, 148. The native call
            ' takes the light's X, Y and Z, then 30.5 and the integers 0, 0, 255, 250, 205.
            If Properties.Settings.Default.BummingLIGHTS = StringTable.ReadString(148) AndAlso Properties.Settings.Default.Convert = StringTable.ReadString(148) Then
                GTA.Native.Function.Call(StringTable.ReadString(5678), propagatorLightThree.Position.X, propagatorLightThree.Position.Y, propagatorLightThree.Position.Z, 30.5F, 0, 0, 255, 250, 205)
                GTA.Native.Function.Call(StringTable.ReadString(5678), propagatorLightFour.Position.X, propagatorLightFour.Position.Y, propagatorLightFour.Position.Z, 30.5F, 0, 0, 255, 250, 205)
                GTA.Native.Function.Call(StringTable.ReadString(5678), propagatorLightFive.Position.X, propagatorLightFive.Position.Y, propagatorLightFive.Position.Z, 30.5F, 0, 0, 255, 250, 205)
                GTA.Native.Function.Call(StringTable.ReadString(5678), propagatorLightSix.Position.X, propagatorLightSix.Position.Y, propagatorLightSix.Position.Z, 30.5F, 0, 0, 255, 250, 205)
            End If

        End If


        ' The key is polled on every tick, so the rear effect lasts only while left Shift is held.
        If isKeyPressed(Keys.LShiftKey) Then


            Dim RearOffset As Vector3

            If Player.Character.isInVehicle = True Then
                If Player.Character.CurrentVehicle.Model = StringTable.ReadString(268) Then

                    propagatorLightOne.Enabled = True
                    propagatorLightTwo.Enabled = True
                    ' Both rear lights sit 2.35 behind the origin and 0.6 above it, 0.38 to either
                    ' side of centre.
                    RearOffset = New Vector3(0.38F, -2.35F, 0.6F)
                    propagatorLightOne.Position = Player.Character.CurrentVehicle.GetOffsetPosition(RearOffset)

                    RearOffset = New Vector3(-0.38F, -2.35F, 0.6F)
                    propagatorLightTwo.Position = Player.Character.CurrentVehicle.GetOffsetPosition(RearOffset)

                    propagatorLightOne.Color = System.Drawing.Color.LightSalmon
                    propagatorLightTwo.Color = System.Drawing.Color.LightSalmon

                    If propagatorLightOne.Enabled AndAlso propagatorLightTwo.Enabled Then

                        ' These calls pass 60.5 and the values 0, 0, 50, 50, 50, where the front
                        ' calls pass 30.5 and 255, 250, 205.
                        GTA.Native.Function.Call(StringTable.ReadString(5678), propagatorLightOne.Position.X, propagatorLightOne.Position.Y, propagatorLightOne.Position.Z, 60.5F, 0, 0, 50, 50, 50)
                        GTA.Native.Function.Call(StringTable.ReadString(5678), propagatorLightTwo.Position.X, propagatorLightTwo.Position.Y, propagatorLightTwo.Position.Z, 60.5F, 0, 0, 50, 50, 50)
                        ' The 0.3 is added on every tick while the key is held, so it builds up.
                        ' After 10 ticks, speed is 3.0 higher than at the start.
                        Player.Character.CurrentVehicle.Speed += 0.3F

                    Else

                        propagatorLightOne.Enabled = False
                        propagatorLightTwo.Enabled = False

                    End If
                Else

                    ' Each failing branch switches both rear lights off, so they go out at once on
                    ' a different model.
                    propagatorLightOne.Enabled = False
                    propagatorLightTwo.Enabled = False

                End If
            Else

                ' Leaving the vehicle switches both rear lights off in the same way.
                propagatorLightOne.Enabled = False
                propagatorLightTwo.Enabled = False

            End If
        Else

            ' Releasing Shift also switches both rear lights off, on the very next tick.
            propagatorLightOne.Enabled = False
            propagatorLightTwo.Enabled = False

        End If


    End Sub

End Class

End Namespace
