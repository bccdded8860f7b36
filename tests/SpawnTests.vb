' Keys 1, 3 and 4, and the repair after key 1.
Public Class SpawnTests
    Inherits HostTest

    <Fact>
    Sub KeyThreeOnFootSeatsThePlayerInANewComet2()
        ' Setting ReleadFusion to 1 first lets the test check that the spawn sets it back to 0.
        Setting("ReleadFusion") = "1"
        Host.Press(Keys.D3)
        Dim car = PlayerPed.CurrentVehicle
        Assert.Equal("Comet2", car.Model.ToString())
        ' The logged native call must name the player ped and the newly made car as its arguments.
        Assert.Contains("SET_PED_INTO_VEHICLE(Ped#1 player, " & car.ToString() & ")", Host.Log)
        ' Each SET_VEHICLE_EXTRA log line is cut to the text after its first ", " with the closing
        ' parenthesis trimmed, so "SET_VEHICLE_EXTRA(car, 2, True)" becomes "2, True"; the
        ' expected list fixes the order and the state of extras 1 to 6.
        Assert.Equal({"1, 1", "2, True", "3, True", "4, True", "5, False", "6, False"},
                     Host.Log.Where(Function(l) l.StartsWith("SET_VEHICLE_EXTRA")).Select(Function(l) l.Substring(l.IndexOf(", ") + 2).TrimEnd(")"c)))
        ' All five proofs are on for the car made on foot, unlike the in-car swap below, where the
        ' second stays False.
        Assert.Equal({True, True, True, True, True}, car.Proofs)
        Assert.False(car.CanBeDamaged Or car.CanBeVisiblyDamaged)
        Assert.Equal("1", Setting("WashCar1"))
        Assert.Equal("0", Setting("ReleadFusion"))
        Assert.Empty(Errors())
    End Sub

    <Fact>
    Sub KeyThreeInACarSwapsItForAComet2InItsPlace()
        ' Drive seats the player in a Sultan moving at 20; its position, rotation and speed are
        ' what the replacement must take over.
        Dim old = Drive("Sultan", 20)
        old.Position = New Vector3(5, 6, 0)
        old.Rotation = New Vector3(0, 0, 90)
        Host.Press(Keys.D3)
        Dim car = PlayerPed.CurrentVehicle
        Assert.True(old.Deleted)
        Assert.Equal("Comet2", car.Model.ToString())
        Assert.Equal(New Vector3(5, 6, 0), car.Position)
        ' The old car's Z rotation of 90 is expected back as the new car's heading.
        Assert.Equal(90.0F, car.Heading)
        Assert.Equal(20.0F, car.Speed)
        Assert.Equal({True, False, True, True, True}, car.Proofs)
        Assert.Empty(Errors())
    End Sub

    <Theory>
    <InlineData(Keys.D1, "246")>
    <InlineData(Keys.D4, "292")>
    Sub KeysOneAndFourMakeTheirCarAndStopAtTheHiddenSeating(key As Keys, model As String)
        Setting("ReleadFusion") = "1"
        Host.Press(key)
        ' Single holds because the key made one car and seated no one in it; it throws if the key
        ' made none or several.
        Dim car = World.Vehicles.Single()
        Assert.Equal(model, car.Model.ToString())
        Assert.Contains("1465(" & car.ToString() & ", 0)", Host.Log)
        Assert.Contains("1496(Ped#1 player, " & car.ToString() & ")", Host.Log)
        ' Native 1533 must be logged six times against the new car, counted by the prefix of each
        ' log line.
        Assert.Equal(6, Host.Log.Where(Function(l) l.StartsWith("1533(" & car.ToString())).Count())
        Assert.Equal({True, True, True, True, True}, car.Proofs)
        Assert.Equal("1", Setting("WashCar1"))
        Assert.Equal("0", Setting("ReleadFusion"))
        ' The hidden seating native leaves the player on foot, so reading the player's car fails.
        Assert.False(PlayerPed.isInVehicle())
        Assert.Single(Errors(), Function(l) l.Contains("NullReferenceException"))
    End Sub

    <Fact>
    Sub KeyOneInACarDeletesTheOldCarAndPutsTheNewOneInItsPlace()
        Dim old = Drive("Sultan", 20)
        old.Position = New Vector3(5, 6, 0)
        Host.Press(Keys.D1)
        ' Last takes the newest vehicle, the one key 1 made after the Sultan.
        Dim car = World.Vehicles.Last()
        Assert.True(old.Deleted)
        Assert.Equal("246", car.Model.ToString())
        Assert.Equal(New Vector3(5, 6, 0), car.Position)
        Assert.Equal(20.0F, car.Speed)
    End Sub

    <Fact>
    Sub EverySpawnKeyRefusesWhileAFlagIsSetAndThreeAndFourInMultiplayer()
        ' Each flag is tried with each of the three keys, six runs in all, with Restart before
        ' each so no flag or car carries over.
        For Each flag In {"CantGetOut", "Reloading"}
            For Each key In {Keys.D1, Keys.D3, Keys.D4}
                Restart()
                Setting(flag) = "1"
                Host.Press(key)
                Assert.Empty(World.Vehicles)
            Next
        Next
        For Each key In {Keys.D1, Keys.D3, Keys.D4}
            Restart()
            ' One frame runs after the mission flag is set so that it is read before the key
            ' press.
            Host.Natives("GET_MISSION_FLAG") = 1
            Frames(1)
            Host.Press(key)
            Assert.Empty(World.Vehicles)
        Next
        For Each key In {Keys.D3, Keys.D4}
            Restart()
            Host.Multiplayer = True
            Host.Press(key)
            Assert.Empty(World.Vehicles)
        Next
        ' Key 1 is the one key still allowed in multiplayer, and it makes exactly one car.
        Restart()
        Host.Multiplayer = True
        Host.Press(Keys.D1)
        Assert.Single(World.Vehicles)
    End Sub

    <Fact>
    Sub TheCarThatKeyOneMadeIsRepairedEveryTickWhileThePlayerSitsInIt()
        ' Key 1 on foot makes the car without seating the player, so Single finds it and the
        ' player must be warped in by hand.
        Host.Press(Keys.D1)
        Dim made = World.Vehicles.Single()
        Dim other = World.CreateVehicle("Sultan", New Vector3())
        PlayerPed.WarpIntoVehicle(other, VehicleSeat.Driver)
        ' The repair touches only the car key 1 made: the Sultan keeps its engine health of 100
        ' across a tick, while the made car is brought back to 1000.
        other.EngineHealth = 100
        Frames(1)
        Assert.Equal(100.0F, other.EngineHealth)
        PlayerPed.WarpIntoVehicle(made, VehicleSeat.Driver)
        made.EngineHealth = 100
        Frames(1)
        Assert.Equal(1000.0F, made.EngineHealth)
    End Sub
End Class
