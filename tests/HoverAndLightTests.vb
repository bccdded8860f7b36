' Hover conversion and the lights.
Public Class HoverAndLightTests
    Inherits HostTest

    ''' <summary>How many enabled lights stand at these offsets of the car.</summary>
    Private Shared Function LightsAt(car As Vehicle, ParamArray offsets As Vector3()) As Integer
        ' A light counts for an offset when it is enabled and lies within 0.001 of that offset
        ' turned into world space by the car. Each offset counts at most once, however many lights
        ' match it.
        Return offsets.Where(Function(o) World.Lights.Any(Function(l) l.Enabled AndAlso l.Position.DistanceTo(car.GetOffsetPosition(o)) < 0.001)).Count()
    End Function

    ''' <summary>
    ''' These are four points below the car, two ahead and two behind, one on each side.
    ''' </summary>
    Private Shared ReadOnly Corners As Vector3() = {New Vector3(1, -1.5F, -0.6F), New Vector3(-1, -1.5F, -0.6F), New Vector3(1, 1.17F, -0.6F), New Vector3(-1, 1.17F, -0.6F)}
    ''' <summary>
    ''' These are two rear points mirrored left and right; the second is also the filler point used
    ''' for refuelling.
    ''' </summary>
    Private Shared ReadOnly RearLamps As Vector3() = {New Vector3(0.38F, -2.35F, 0.6F), New Vector3(-0.38F, -2.35F, 0.6F)}

    <Fact>
    Sub LeftControlTurnsThe268CarIntoA257CarThatTakesItsState()
        Dim old = Drive("268", 10)
        old.Dirtyness = 7
        old.EngineHealth = 500
        old.Heading = 45
        old.Color = 3
        Dim passenger = World.CreatePed("friend", New Vector3())
        passenger.WarpIntoVehicle(old, VehicleSeat.RightFront)
        ' The frame can change the dirt, so the value is read after it, just before the
        ' conversion.
        Frames(1)
        Dim dirt = old.Dirtyness
        Host.Press(Keys.LControlKey)
        Dim car = PlayerPed.CurrentVehicle
        Assert.Equal({"145", "145", "145"}, {Setting("anotherlightbenath"), Setting("Convert"), Setting("BummingLIGHTS")})
        ' 59 steps each log two entries for the old car before it is deleted.
        Assert.Equal(2 * 59, Count("1759(" & old.ToString()))
        Assert.True(old.Deleted)
        Assert.Equal("257", car.Model.ToString())
        Assert.Equal(6.0F, car.Position.Z)
        ' Speed 10 and colour 3 carry over. The colour is cast to Single so that all five values
        ' fit one array.
        Assert.Equal({dirt, 500, 45, 10, 3}, {car.Dirtyness, car.EngineHealth, car.Heading, car.Speed, CSng(car.Color)})
        Assert.Same(passenger, car.GetPedOnSeat(VehicleSeat.RightFront))
        Assert.Same(PlayerPed, car.GetPedOnSeat(VehicleSeat.Driver))
    End Sub

    <Fact>
    Sub LeftControlTurnsThe257CarBackIntoA268CarInItsPlace()
        Dim old = Drive("257", 10)
        ' The car is moved off the spawn point so the test can prove the new car takes this exact
        ' place.
        old.Position = New Vector3(4, 5, 0)
        Host.Press(Keys.LControlKey)
        Dim car = PlayerPed.CurrentVehicle
        Assert.True(old.Deleted)
        Assert.Equal("268", car.Model.ToString())
        Assert.Equal(New Vector3(4, 5, 0), car.Position)
        Assert.Equal(10.0F, car.Speed)
        Assert.Equal(8, Count("1578(""1854"", " & car.ToString()))
        Assert.Equal({"148", "148", "1"}, {Setting("Convert"), Setting("anotherlightbenath"), Setting("smoke2H")})
    End Sub

    <Fact>
    Sub NoHoverWithCantGetOutOrUpsideDown()
        Dim car = Drive("268")
        Frames(1)
        Setting("CantGetOut") = "1"
        Host.Press(Keys.LControlKey)
        Assert.Same(car, PlayerPed.CurrentVehicle)
        Restart()
        car = Drive("268")
        ' Rolled 180 degrees, the car is upside down, which blocks the conversion just as
        ' CantGetOut does.
        car.Rotation = New Vector3(0, 180, 0)
        Frames(1)
        Host.Press(Keys.LControlKey)
        Assert.Same(car, PlayerPed.CurrentVehicle)
    End Sub

    <Fact>
    Sub The268CarIsLockedAndLiftedNearTheGroundOnceConverted()
        Dim car = Drive("268")
        Frames(1)
        ' The car is locked from the first frame, before any conversion, and gets no lift yet.
        Assert.Equal(DoorLock.ForceShutAndLock, car.DoorLock)
        Assert.Equal(0, Count("force"))
        Setting("Convert") = "148"
        Frames(1)
        Assert.Equal(1, Count("force (0, 0, 0.5) on " & car.ToString()))
        ' At height 2 the car is no longer near the ground, so no lift is applied.
        car.Position = New Vector3(0, 0, 2)
        Dim mark = Host.Log.Count
        Frames(1)
        Assert.Equal(0, Count("force", mark))
    End Sub

    <Fact>
    Sub TheCornerLightsFollowTheConverted268CarAndAreDrawnWithBummingLights()
        Dim car = Drive("268")
        ' A heading of 30 makes the check depend on the offsets being rotated with the car, not
        ' only shifted.
        car.Heading = 30
        Frames(1)
        Assert.Equal(0, LightsAt(car, Corners))
        Setting("Convert") = "148"
        Frames(1)
        Assert.Equal(4, LightsAt(car, Corners))
        Assert.Equal(0, Count("5678("))
        Setting("BummingLIGHTS") = "148"
        Frames(1)
        Assert.Equal(4, Count("5678("))
        Setting("Convert") = "145"
        Frames(1)
        ' The total stays at 4, so with Convert back at 145 nothing more is drawn.
        Assert.Equal(4, Count("5678("))
        ' Switching to a Sultan turns every light off.
        Drive("Sultan")
        Frames(1)
        Assert.False(World.Lights.Any(Function(l) l.Enabled))
    End Sub

    <Fact>
    Sub HoldingLeftShiftInThe268CarLightsTheRearAndAddsSpeed()
        Dim car = Drive("268", 10)
        Host.HeldKeys.Add(Keys.LShiftKey)
        Frames(2)
        Assert.Equal(2, LightsAt(car, RearLamps))
        ' From 10, two frames of 0.3 each give 10.6, compared to 3 decimal places.
        Assert.Equal(10.6F, car.Speed, 3)
        Assert.Equal(4, Count("5678("))
        Host.HeldKeys.Remove(Keys.LShiftKey)
        Frames(1)
        Assert.Equal(0, LightsAt(car, RearLamps))
    End Sub

    <Fact>
    Sub AnyKeyCyclesTheExtrasUnderThe268CarWhenTheSettingIsExactlyTrue()
        Dim car = Drive("268")
        ' Only the exact lowercase text true starts the cycle; True with a capital letter is
        ' ignored.
        Setting("anotherlightbenath") = "True"
        Host.Press(Keys.A)
        Assert.Equal(0, Count("SET_VEHICLE_EXTRA"))
        Setting("anotherlightbenath") = "true"
        Dim start = Host.Clock
        Host.Press(Keys.A)
        ' The cycle holds the key press for 2500 ms and hides extras 4 and 6 to 9, skipping 5.
        Assert.Equal(start + 2500, Host.Clock)
        Assert.Equal({"4", "6", "7", "8", "9"}, Host.Log.Where(Function(l) l.StartsWith("SET_VEHICLE_EXTRA") AndAlso l.EndsWith("False)")).Select(Function(l) l.Split(","c)(1).Trim()))
    End Sub

    <Fact>
    Sub LeftShiftInASultanLightsTheRearLampsAndBoostsUpToScaled95()
        ' Speed 35 scales to 94.5, under 95. One boost of 0.25 gives 35.25, which scales to
        ' 95.175, so the next frame adds nothing.
        Dim car = Drive("sultan", 35)
        Host.HeldKeys.Add(Keys.LShiftKey)
        Frames(1)
        Assert.Equal(2, LightsAt(car, RearLamps))
        ' One light is drawn per rear lamp.
        Assert.Equal(2, Count("_DRAW_LIGHT_WITH_RANGE("))
        Assert.False(PlayerPed.WillFlyThroughWindscreen)
        Assert.Equal(35.25F, car.Speed)
        Frames(1)
        Assert.Equal(35.25F, car.Speed)
        For Each failure In {"upside down", "off its wheels", "dead"}
            Select Case failure
                Case "upside down" : car.Rotation = New Vector3(0, 180, 0)
                Case "off its wheels" : car.Position = New Vector3(0, 0, 3)
                Case "dead" : PlayerPed.Health = 0
            End Select
            Frames(1)
            Assert.Equal(0, LightsAt(car, RearLamps))
            Assert.True(PlayerPed.WillFlyThroughWindscreen)
            ' All three conditions are reset on each pass, since each pass broke only one of them.
            car.Rotation = New Vector3()
            car.Position = New Vector3()
            PlayerPed.Health = 100
            Frames(1)
            Assert.Equal(2, LightsAt(car, RearLamps))
            Assert.False(PlayerPed.WillFlyThroughWindscreen)
        Next
        Host.HeldKeys.Remove(Keys.LShiftKey)
        Frames(1)
        Assert.True(PlayerPed.WillFlyThroughWindscreen)
    End Sub

    <Fact>
    Sub HoldingSAboveScaled40BrakesTheSultanBy3ATimerTick()
        Dim car = Drive("sultan", 20)
        Host.HeldKeys.Add(Keys.S)
        Frames(1)
        ' Speed 20 scales to 54 and 17 scales to 45.9, both above 40, so each frame takes off 3.
        ' Speed 14 scales to 37.8, so the third frame leaves it alone.
        Assert.Equal(17.0F, car.Speed)
        Frames(1)
        Assert.Equal(14.0F, car.Speed)
        Frames(1)
        Assert.Equal(14.0F, car.Speed)
    End Sub

    <Fact>
    Sub HArmsThenSendsThe292CarToTheWaypoint()
        Dim car = Drive("292")
        Host.Press(Keys.H)
        ' The first press arms the feature. The second press, with no waypoint set, only shows the
        ' help text.
        Host.Press(Keys.H)
        Assert.Contains("1673(""1746"", ""8134"", 2000, 1)", Host.Log)
        Host.Waypoint = New Blip With {.Position = New Vector3(100, 50, 7)}
        Host.Press(Keys.H)
        ' The drive target keeps the waypoint's X and Y but uses Z 0 instead of 7.
        Assert.Contains("Ped#1 player task: drive " & car.ToString() & " to (100, 50, 0) at 40", Host.Log)
        Host.Press(Keys.H)
        ' The fourth press issues no second drive task.
        Assert.Equal(1, Count("Ped#1 player task: drive"))
    End Sub

    <Fact>
    Sub LeftControlPushesThe292CarUpOnlyWhenItIsOffTheGround()
        Dim car = Drive("292")
        ' On the ground nothing is pushed. Off the ground the push is still blocked while
        ' CantGetOut is 1.
        Host.Press(Keys.LControlKey)
        Assert.Equal(0, Count("force"))
        car.Position = New Vector3(0, 0, 5)
        Setting("CantGetOut") = "1"
        Host.Press(Keys.LControlKey)
        Assert.Equal(0, Count("force"))
        Setting("CantGetOut") = "0"
        Host.Press(Keys.LControlKey)
        Assert.Equal(1, Count("force (0, 0, 10) on " & car.ToString()))
    End Sub
End Class
