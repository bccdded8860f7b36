' Swaps the player's current vehicle between two models, the entry-268 and entry-257 models, each
' time Left Control is pressed. Each swap spawns a new vehicle, copies speed, dirt, engine health,
' rotation and the front passenger onto it, deletes the old one and warps the player in as driver.
' The constructor loads key and model settings and binds Hover, and OnTick keeps On_Air in step
' with the current model so Hover can pick a direction. Hover blocks on Wait calls while its fade
' loops and timed setting changes run, and it shares state through string and numeric values in
' Properties.Settings.Default.
Imports GTA
Imports GTA.Native
Imports AppCore
Imports System.Windows.Forms
Imports System.Media

Namespace HoverUp
Public Class HoverScript : Inherits Script

#Region "Variables"
    Dim Hover_Key As Integer
    Dim TOGGLE As Pointer
    Dim DeLorean As Pointer
    Dim DeLorean2 As Pointer
    Dim HovBOARD As Integer
    Dim KeyColBar As Integer
    Dim ActiavteNo As Integer
    Dim HoverBikeModel As Model
    Dim HoverBikePartModel As Model
    Dim WhitepartModel As Model
    Dim DeloreanP1Model As Model
    Dim DeloreanPart1Model As Model
    Dim On_Air As Boolean
    Dim PlayerVeh As Integer
    Dim ActiavteNo2 As Integer
    Dim ActiavteNo3 As Integer
    Dim DeloreanBL As Light
    Dim xxx As Single
    Dim bike As Vehicle

#End Region

    Sub New()
        ' Hover is bound to the literal Left Control key; the key values read below are only
        ' stored in fields, not used to bind anything.
        BindKey(Keys.LControlKey, New KeyPressDelegate(AddressOf Hover))
        ' Each key setting is looked up by name under the entry-1943 section, and the third
        ' argument is the default when the setting is absent; model settings use the entry-2033
        ' section.
        HovBOARD = Settings.GetValueKey(StringTable.ReadString(1918), StringTable.ReadString(1943), Keys.LControlKey)
        KeyColBar = Settings.GetValueKey(StringTable.ReadString(1952), StringTable.ReadString(1943), Keys.RControlKey)
        ActiavteNo = Settings.GetValueKey(StringTable.ReadString(1983), StringTable.ReadString(1943), Keys.F)
        HoverBikeModel = Settings.GetValueModel(StringTable.ReadString(2012), StringTable.ReadString(2033))
        HoverBikePartModel = Settings.GetValueModel(StringTable.ReadString(2052), StringTable.ReadString(2033))
        WhitepartModel = Settings.GetValueModel(StringTable.ReadString(2073), StringTable.ReadString(2033))
        DeloreanP1Model = Settings.GetValueModel(StringTable.ReadString(2096), StringTable.ReadString(2033))
        DeloreanPart1Model = Settings.GetValueModel(StringTable.ReadString(2117), StringTable.ReadString(2033))
        ActiavteNo3 = Settings.GetValueKey(StringTable.ReadString(2142), StringTable.ReadString(1943), Keys.Down)
        ActiavteNo2 = Settings.GetValueKey(StringTable.ReadString(2159), StringTable.ReadString(1943), Keys.Z)
        Hover_Key = Settings.GetValueKey(StringTable.ReadString(2180), StringTable.ReadString(1943), Keys.M)
        TOGGLE = New Pointer(GetType(Vehicle))
        DeLorean = New Pointer(GetType(Vehicle))
        DeLorean2 = New Pointer(GetType(Vehicle))
        DeloreanBL = New Light
        ' A 10 ms interval makes the Tick handler below run about a hundred times a second.
        Me.Interval = 10
        ' PlayerVeh is read once here from the native named by entry 2221, and the shown code
        ' never refreshes it.
        PlayerVeh = [Function].Call(Of Integer)(StringTable.ReadString(2221))
    End Sub

#Region "Ticks"

    Private Sub HoverScript_DrawUI(sender As Object, e As GTA.GraphicsEventArgs)

    End Sub

    Private Sub OnTick(sender As Object, e As EventArgs) Handles Me.Tick

        ' On_Air is set in the entry-268 model and cleared in the entry-257 model, both with
        ' CantGetOut at 0. This runs every 10 ms, and each tick overwrites the On_Air values
        ' that Hover assigns.
        If Player.Character.isInVehicle() AndAlso Player.Character.CurrentVehicle.Model = StringTable.ReadString(268) AndAlso Properties.Settings.Default.CantGetOut = 0 Then
            On_Air = True
        End If

        If Player.Character.isInVehicle() AndAlso Player.Character.CurrentVehicle.Model = StringTable.ReadString(257) AndAlso Properties.Settings.Default.CantGetOut = 0 Then
            On_Air = False
        End If

    End Sub
#End Region

    ''' <summary>
    ''' Passes the text and a time in milliseconds to the native named by entry 1673, with entry
    ''' 1746 as the first argument and 1 as the last.
    ''' </summary>
    Private Sub DisplayText(text As String, time As Integer)
        [Function].Call(StringTable.ReadString(1673), StringTable.ReadString(1746), text, time, 1)
    End Sub

#Region "Hover_Script"

    Public Sub Hover()
        ' AndAlso short-circuits, so CurrentVehicle is only read once isInVehicle is true. This
        ' path also needs CantGetOut at 0, On_Air set, the entry-268 model and an upright vehicle.
        Dim DeLorean1HoverOFF As Boolean = Player.Character.isInVehicle() AndAlso Properties.Settings.Default.CantGetOut = 0 AndAlso On_Air AndAlso Player.Character.CurrentVehicle.Model = StringTable.ReadString(268) AndAlso Not Player.Character.CurrentVehicle.isUpsideDown

        If DeLorean1HoverOFF Then

            Properties.Settings.Default.anotherlightbenath = StringTable.ReadString(145)
            Dim HoverSND As New SoundPlayer(MediaResources.HoverOff)
            HoverSND.Play()

            ' j rises from 0 by 0.017 while below 1, about 59 steps with Wait(1) each. It is
            ' passed as the last argument to native 1759 for indexes 2 and 3.
            Dim j As Double = 0
            Do While j < 1

                [Function].Call(StringTable.ReadString(1759), Player.Character.CurrentVehicle, 2, 1, j)
                [Function].Call(StringTable.ReadString(1759), Player.Character.CurrentVehicle, 3, 1, j)
                Wait(1)
                Properties.Settings.Default.Convert = StringTable.ReadString(145)
                Properties.Settings.Default.BummingLIGHTS = StringTable.ReadString(145)
                j += 0.017
            Loop

            ' Speed, colour and passenger are captured now because Veh is deleted before they are
            ' applied to the new vehicle.
            Dim Veh As Vehicle = Player.Character.CurrentVehicle
            Dim mySpeed = Player.Character.CurrentVehicle.Speed
            Dim col = Player.Character.CurrentVehicle.Color
            Dim ped = Player.Character.CurrentVehicle.GetPedOnSeat(VehicleSeat.RightFront)
            ' The new entry-257 vehicle spawns 6 units above the player. This branch never moves
            ' it back to the old position, so it starts from that height.
            Dim m = World.CreateVehicle(StringTable.ReadString(257), Player.Character.Position + (Vector3.WorldUp * 6.0F))

            If Exists(m) Then

                [Function].Call(StringTable.ReadString(1792), m, 1, 1)
                Properties.Settings.Default.smoke2H = 0
                m.Dirtyness = Veh.Dirtyness
                m.NoLongerNeeded()
                m.EngineHealth = Veh.EngineHealth
                m.Rotation = Player.Character.CurrentVehicle.Rotation

                ' The passenger is moved before Veh.Delete so the new vehicle is occupied first.
                If Exists(ped) Then
                    ped.Task.WarpIntoVehicle(m, VehicleSeat.RightFront)
                End If

                ' bike keeps the result of native 1533 called with (m, 5, 0). The later call with
                ' (m, 1, 1) discards its result.
                bike = [Function].Call(Of Vehicle)(StringTable.ReadString(1533), m, 5, 0)
                Wait(1)
                Veh.Delete()
                m.Speed = mySpeed
                m.Color = col
                Player.Character.WarpIntoVehicle(m, VehicleSeat.Driver)
                [Function].Call(StringTable.ReadString(1533), m, 1, 1)
                ' OnTick would also clear On_Air on its next tick, because the player is now in
                ' the entry-257 model.
                On_Air = False

            Else

                ' Runs when the spawn failed, so the player stays in the original vehicle. The
                ' fade runs backwards, passing 1 - i from 1 down to 0.02 over 50 steps, then
                ' BummingLIGHTS and Convert are set to entry 148 and BummingLIGHTS returns to
                ' entry 145 about 3.2 s after the loop.
                Dim HoverOnSND As New SoundPlayer(MediaResources.HoverOn)
                HoverOnSND.Play()

                Dim i As Double = 0
                Do While i < 1
                    [Function].Call(StringTable.ReadString(1759), Player.Character.CurrentVehicle, 2, 1, 1 - i)
                    [Function].Call(StringTable.ReadString(1759), Player.Character.CurrentVehicle, 3, 1, 1 - i)
                    Wait(1)
                    i += 0.02
                Loop
                Wait(1600)
                Properties.Settings.Default.BummingLIGHTS = StringTable.ReadString(148)
                Wait(100)
                Properties.Settings.Default.Convert = StringTable.ReadString(148)
                Wait(1500)
                Properties.Settings.Default.BummingLIGHTS = StringTable.ReadString(145)

            End If

        Else

            ' The reverse swap needs only the entry-257 model and an upright vehicle. Unlike the
            ' first branch, it does not check CantGetOut or On_Air.
            Dim DeLorean2HoverOFF As Boolean = Player.Character.isInVehicle() AndAlso Player.Character.CurrentVehicle.Model = StringTable.ReadString(257) AndAlso Not Player.Character.CurrentVehicle.isUpsideDown

            If DeLorean2HoverOFF Then

                Dim Veh As Vehicle = Player.Character.CurrentVehicle
                ' Pos is saved because m spawns 6 units up and is moved back onto it once Veh is
                ' gone.
                Dim Pos = Player.Character.CurrentVehicle.Position
                Dim mySpeed = Player.Character.CurrentVehicle.Speed
                Dim ped = Player.Character.CurrentVehicle.GetPedOnSeat(VehicleSeat.RightFront)
                Dim m = World.CreateVehicle(StringTable.ReadString(268), Player.Character.Position + (Vector3.WorldUp * 6.0F))

                ' The passenger is only moved when both the passenger and the new vehicle exist.
                If Exists(ped) AndAlso Exists(m) Then
                    ped.Task.WarpIntoVehicle(m, VehicleSeat.RightFront)
                End If

                If Exists(m) Then

                    ' smoke2H is 1 after a swap to the entry-268 model and 0 after a swap back, as
                    ' set in the first branch.
                    Properties.Settings.Default.smoke2H = 1
                    m.Dirtyness = Veh.Dirtyness
                    m.NoLongerNeeded()
                    ' Only the entry-268 vehicle is made immune to damage; the vehicle spawned in
                    ' the first branch keeps the default.
                    m.CanBeDamaged = False
                    m.EngineHealth = Veh.EngineHealth
                    m.Rotation = Player.Character.CurrentVehicle.Rotation
                    Wait(1)
                    Veh.Delete()
                    m.Position = Pos
                    m.Speed = mySpeed
                    Dim HoverSND As New SoundPlayer(MediaResources.HoverOn)
                    HoverSND.Play()
                    Player.Character.WarpIntoVehicle(m, VehicleSeat.Driver)

                    [Function].Call(StringTable.ReadString(1533), m, 5, 1)
                    [Function].Call(StringTable.ReadString(1827), m, 3)
                    [Function].Call(StringTable.ReadString(1827), m, 2)
                    [Function].Call(StringTable.ReadString(1792), m, 1, 1)
                    ' Eight calls to native 1578 with entry 1854 at four offsets: x of plus or
                    ' minus 0.75, y of 1.2 or -1.3, z of -0.55. The first four calls repeat
                    ' unchanged as the last four, each with rotation (-90, 90, 90) and 3.0.
                    [Function].Call(StringTable.ReadString(1578), StringTable.ReadString(1854), Player.Character.CurrentVehicle, 0.75, 1.2, -0.55, -90.0, 90.0, 90.0, 3.0)
                    [Function].Call(StringTable.ReadString(1578), StringTable.ReadString(1854), Player.Character.CurrentVehicle, -0.75, 1.2, -0.55, -90.0, 90.0, 90.0, 3.0)
                    [Function].Call(StringTable.ReadString(1578), StringTable.ReadString(1854), Player.Character.CurrentVehicle, 0.75, -1.3, -0.55, -90.0, 90.0, 90.0, 3.0)
                    [Function].Call(StringTable.ReadString(1578), StringTable.ReadString(1854), Player.Character.CurrentVehicle, -0.75, -1.3, -0.55, -90.0, 90.0, 90.0, 3.0)
                    [Function].Call(StringTable.ReadString(1578), StringTable.ReadString(1854), Player.Character.CurrentVehicle, 0.75, 1.2, -0.55, -90.0, 90.0, 90.0, 3.0)
                    [Function].Call(StringTable.ReadString(1578), StringTable.ReadString(1854), Player.Character.CurrentVehicle, -0.75, 1.2, -0.55, -90.0, 90.0, 90.0, 3.0)
                    [Function].Call(StringTable.ReadString(1578), StringTable.ReadString(1854), Player.Character.CurrentVehicle, 0.75, -1.3, -0.55, -90.0, 90.0, 90.0, 3.0)
                    [Function].Call(StringTable.ReadString(1578), StringTable.ReadString(1854), Player.Character.CurrentVehicle, -0.75, -1.3, -0.55, -90.0, 90.0, 90.0, 3.0)
                    [Function].Call(StringTable.ReadString(1875), 0.35, -2.3, 0.47, 255, 255, 255, 10, 70)
                    ' On_Air is only set when the spawn succeeded; a failed spawn leaves it as it
                    ' was.
                    On_Air = True
                End If

                ' This fade runs whether or not the spawn succeeded, on whatever vehicle the
                ' player is in by then, passing 1 - i from 1 down to 0.02 over 50 steps.
                Dim i As Double = 0
                Do While i < 1
                    [Function].Call(StringTable.ReadString(1759), Player.Character.CurrentVehicle, 2, 1, 1 - i)
                    [Function].Call(StringTable.ReadString(1759), Player.Character.CurrentVehicle, 3, 1, 1 - i)
                    Wait(1)
                    i += 0.02
                Loop
                ' Convert then anotherlightbenath switch to entry 148, about 100 ms and 1.6 s
                ' after the fade, undoing the entry-145 values the first branch wrote.
                Wait(100)
                Properties.Settings.Default.Convert = StringTable.ReadString(148)
                Wait(1500)
                Properties.Settings.Default.anotherlightbenath = StringTable.ReadString(148)
            End If
        End If
    End Sub
#End Region

End Class
End Namespace
