' Refuelling and the effects around the jump. The natives and effects behind string
' table entries show in the log by their offsets.
Public Class EffectTests
    Inherits HostTest

    <Fact>
    Sub RefuellingInTheCarTakes3400msAndFillsTheFusion()
        ' Speed 29 scales by 2.7 to 78.3. That is below the 80 at which refuelling is refused, so
        ' this press is accepted.
        Dim car = Drive("246", 29)
        Dim start = Host.Clock
        Host.Press(Keys.Subtract)
        ' The whole refuel sequence has run by the time Press returns, so the clock has moved by
        ' exactly its 3400 ms.
        Assert.Equal(start + 3400, Host.Clock)
        ' The filter must yield exactly these two entries, for this car, each with 5, in this
        ' order.
        Assert.Equal({"1827(" & car.ToString() & ", 5)", "8171(" & car.ToString() & ", 5)"}, Host.Log.Where(Function(l) l.StartsWith("1827") Or l.StartsWith("8171")))
        Assert.Equal({"1", "1", "0"}, {Setting("ReleadFusion"), Setting("Full"), Setting("Reloading")})
        Dim mark = Host.Log.Count
        ' A second press on a car that is already filled must log no new 1827 entry.
        Host.Press(Keys.Subtract)
        Assert.Equal(0, Count("1827", mark))
    End Sub

    <Fact>
    Sub RefuellingRefusesAtScaled80AndLeavesFullAloneInThe257_268And281Cars()
        ' Speed 30 scales to 81, which is at or above the limit of 80, so ReleadFusion stays 0.
        Drive("292", 30)
        Host.Press(Keys.Subtract)
        Assert.Equal("0", Setting("ReleadFusion"))
        ' These three models refuel at speed 29 but never raise Full.
        For Each model In {"257", "268", "281"}
            Restart()
            Drive(model, 29)
            Host.Press(Keys.Subtract)
            Assert.Equal({"1", "0"}, {Setting("ReleadFusion"), Setting("Full")})
        Next
    End Sub

    <Fact>
    Sub RefuellingOnFootNeedsSubtractHeldAtTheFillerOfThe246Or292Car()
        For Each model In {"246", "292"}
            Restart()
            Dim car = World.CreateVehicle(model, New Vector3(3, 0, 0))
            ' The player starts 0.6 to the side of the filler point, so one frame there must not
            ' refuel even with Subtract held.
            PlayerPed.Position = car.GetOffsetPosition(New Vector3(-0.38F, -2.35F, 0.6F)) + New Vector3(0.6F, 0, 0)
            Host.HeldKeys.Add(Keys.Subtract)
            Frames(1)
            Assert.Equal("0", Setting("ReleadFusion"))
            ' Standing exactly on the filler offset, which is the left rear point, refuels within
            ' a single frame.
            PlayerPed.Position = car.GetOffsetPosition(New Vector3(-0.38F, -2.35F, 0.6F))
            Frames(1)
            Assert.Equal("1", Setting("ReleadFusion"))
            Assert.Equal(1, Count("1827(" & car.ToString()))
            Assert.True(World.Player.CanControlCharacter)
            ' Only the 292 car turns the player towards the filler.
            Assert.Equal(If(model = "292", 1, 0), Count("Ped#1 player task: turn to"))
        Next
    End Sub

    <Fact>
    Sub TheTailSmokeSequenceRunsOnceInTheFiveCarsOnly()
        ' The Sultan is not one of the five cars, so TailSmoke stays as set and smoke2H is not
        ' raised.
        Drive("Sultan")
        Setting("TailSmoke") = "1"
        Frames(1)
        Assert.Equal({"1", "0"}, {Setting("TailSmoke"), Setting("smoke2H")})
        Restart()
        Drive("268")
        Setting("TailSmoke") = "1"
        Dim start = Host.Clock
        Frames(1)
        ' One frame here spans the 11100 ms sequence plus the frame's own length.
        Assert.Equal(start + 11100 + Host.FrameMs, Host.Clock)
        Assert.Equal({"1", "1", "0"}, {Setting("smoke2H"), Setting("CleanUp"), Setting("TailSmoke")})
        ' These counts of 1578 entries per string, along with the 15 entries of 1654, fix the
        ' shape of the sequence.
        Assert.Equal(6, Count("1578(""7986"""))
        Assert.Equal(1, Count("1578(""8025"""))
        Assert.Equal(15, Count("1654("))
    End Sub

    <Fact>
    Sub CleaningLowersTheDirtAndAtExactlyZeroAllowsWashing()
        Dim car = Drive("257")
        ' The dirt falls from 1 to 0.5 in one frame and to exactly 0 within the next 20 frames,
        ' which raises WashCar1 and ends the cleaning.
        car.Dirtyness = 1
        Setting("CantGetOut") = "1"
        Frames(1)
        Assert.Equal({"0.5", "0"}, {car.Dirtyness.ToString(Globalization.CultureInfo.InvariantCulture), Setting("CantGetOut")})
        Frames(20)
        Assert.Equal({"1", "0", "0"}, {Setting("WashCar1"), Setting("CleanUp"), Setting("Timer")})
        Restart()
        car = Drive("257")
        ' If the dirt falls by 0.5 per step, as the first case shows, 0.3 passes below zero
        ' without ever equalling it, so washing is not allowed.
        car.Dirtyness = 0.3F
        Frames(20)
        Assert.Equal("0", Setting("WashCar1"))
    End Sub

    <Fact>
    Sub CleanUpStopsTheCleaningAndGivesTheWindscreenBackAfter3s()
        Dim car = Drive("292")
        car.Dirtyness = 5
        ' This starts False so that the assertion below shows CleanUp restoring it.
        PlayerPed.WillFlyThroughWindscreen = False
        Setting("CleanUp") = "1"
        Dim start = Host.Clock
        Frames(1)
        Assert.Equal("1", Setting("Timer"))
        Assert.True(PlayerPed.WillFlyThroughWindscreen)
        Assert.True(Host.Clock - start >= 3000)
        Dim dirt = car.Dirtyness
        ' Once CleanUp has run, later frames must leave the dirt untouched.
        Frames(20)
        Assert.Equal(dirt, car.Dirtyness)
    End Sub

    <Fact>
    Sub SparksNeedScaled85BothFlagsAndAListedModel()
        ' Speed 32 scales to 86.4, at or above 85, while 31 scales to 83.7, below it.
        Dim car = Drive("246", 32)
        Setting("SparksAndFire") = "1"
        Setting("ReleadFusion") = "1"
        Dim start = Host.Clock
        Frames(1)
        Assert.Equal(2, Count("5243("))
        Assert.Equal(14, Count("1578(""5332"""))
        Assert.Equal(1, Count("1578(""5375"""))
        Assert.True(Host.Clock - start >= 6600)
        ' Each pass breaks exactly one of speed, ReleadFusion or model, and any one of these alone
        ' prevents the sparks.
        For Each change In {"speed", "ReleadFusion", "model"}
            Restart()
            car = Drive(If(change = "model", "Sultan", "246"), If(change = "speed", 31, 32))
            Setting("SparksAndFire") = "1"
            Setting("ReleadFusion") = If(change = "ReleadFusion", "0", "1")
            Frames(1)
            Assert.Equal(0, Count("5243("))
        Next
    End Sub

    <Fact>
    Sub TheExtraFollowsSpeedAndSetting()
        ' At speed 32 with SparksAndFire off, extra 1 is logged as True. Once sparks are on, it is
        ' 0 while fast and 1 at speed 30, which scales to 81.
        Dim car = Drive("246", 32)
        Frames(1)
        Assert.Contains("1533(" & car.ToString() & ", 1, True)", Host.Log)
        Setting("SparksAndFire") = "1"
        Frames(1)
        Assert.Contains("1533(" & car.ToString() & ", 1, 0)", Host.Log)
        car.Speed = 30
        Frames(1)
        Assert.Contains("1533(" & car.ToString() & ", 1, 1)", Host.Log)
        Restart()
        ' The 268 car toggles extra 5 instead of extra 1.
        car = Drive("268", 30)
        Setting("SparksAndFire") = "1"
        Frames(1)
        Assert.Contains("1533(" & car.ToString() & ", 5, 1)", Host.Log)
    End Sub

    <Fact>
    Sub TheFireTrailBurnsInFourModelsAtScaled85()
        ' 268 is included as the one model here without the trail.
        For Each model In {"246", "257", "281", "292", "268"}
            Restart()
            Drive(model, 32)
            Setting("SparksAndFire") = "1"
            Frames(2)
            Assert.Equal(If(model = "268", 0, 8), Count("1578(""1613"""))
        Next
        Restart()
        ' Speed 31 scales to 83.7, just under 85, so no trail burns.
        Drive("246", 31)
        Setting("SparksAndFire") = "1"
        Frames(1)
        Assert.Equal(0, Count("1578(""1613"""))
    End Sub

    <Fact>
    Sub The292CarSweepsItsExtrasWithSparksAndShowsThemAllWithout()
        Drive("292")
        Dim car = Drive("292")
        Setting("SparksAndFire") = "1"
        Dim start = Host.Clock
        Frames(1)
        ' The sweep holds the frame for at least 1000 ms.
        Assert.True(Host.Clock - start >= 1000)
        Dim hidden = Host.Log.Where(Function(l) l.StartsWith("1533(" & car.ToString()) AndAlso l.EndsWith(", False)")).
                              Select(Function(l) l.Split(","c)(1).Trim())
        ' The extras hide outwards from 3 to 9 and back down to 4, and extra 5 is skipped both
        ' ways.
        Assert.Equal({"3", "4", "6", "7", "8", "9", "8", "7", "6", "4"}, hidden)
        Setting("SparksAndFire") = "0"
        Dim mark = Host.Log.Count
        Frames(2)
        ' There are six sweep extras (3, 4, 6, 7, 8, 9) shown in each of two frames, giving 12.
        ' Lines for extra 5 are left out of the count.
        Assert.Equal(12, LogFrom(mark).Where(Function(l) l.StartsWith("1533(" & car.ToString()) AndAlso l.EndsWith(", True)") AndAlso Not l.Contains(", 5, ")).Count())
    End Sub

    <Fact>
    Sub TheModelIsSuppressedEveryTickInTheFiveCars()
        Drive("281")
        Frames(3)
        ' That is one entry per frame over three frames.
        Assert.Equal(3, Count("5701(281)"))
        Drive("Sultan")
        Dim mark = Host.Log.Count
        Frames(3)
        ' Counting from mark leaves out the three entries made for the 281 car.
        Assert.Equal(0, Count("5701(", mark))
    End Sub
End Class
