' The world around: real-time clock, densities, Doc's mission, tutorial, twinkle, speed
' meter, Hill Valley.
Imports System.IO

Public Class WorldTests
    Inherits HostTest

    ''' <summary>
    ''' Only the existence of the file matters: WithFile writes it empty and deletes it afterwards.
    ''' </summary>
    Private Shared ReadOnly Music As String = Path.Combine(GameFolder, "LC_ANTHEM_DRIVE_MC.mp3")
    Private Shared ReadOnly Mark As String = Path.Combine(GameFolder, "scripts", "Time2BlowFun.dat")

    Private Shared ReadOnly Property Tutorial As Object
        Get
            ' The script is found by its short type name, and First throws if none is loaded; its
            ' members are later read late-bound through Object.
            Return Host.Scripts.First(Function(s) s.GetType().Name = "Tutscript")
        End Get
    End Property

    ''' <summary>Runs the test with the file in place, restarted so that the scripts see it.</summary>
    Private Shared Sub WithFile(file As String, test As Action)
        IO.File.WriteAllText(file, "")
        ' The Finally deletes the file even when an assertion inside the test fails, so later
        ' tests start without it.
        Try
            Restart()
            test()
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Sub TheClockFollowsTheSystemAndTodaysDateIsHandedOverWithTheMusicFile()
        WithFile(Music, Sub()
                            Setting("WeatherChange") = "1"
                            Frames(2)
                            Assert.Equal(Date.Now.Hour, World.CurrentDayTime.Hours)
                            Assert.Equal(Date.Now.ToString("MM"), Setting("CSMonth"))
                            Assert.Equal(Date.Now.ToString("dd"), Setting("CSDay"))
                            ' DayOfWeek is compared with the enum name, such as "Tuesday".
                            Assert.Equal({Date.Now.Year.ToString(), Date.Now.DayOfWeek.ToString()}, {Setting("CSYear"), Setting("DayOfWeek")})
                            Assert.StartsWith(Date.Now.ToString("MMddyyyy"), Setting("CurData"))
                            Assert.Equal("0", Setting("WeatherChange"))
                        End Sub)
        ' Without the music file the hand-over does not happen: no clock is set and WeatherChange
        ' stays pending at 1.
        Restart()
        Setting("WeatherChange") = "1"
        Frames(2)
        Assert.Equal(0, Count("SET_CLOCK_TIME"))
        Assert.Equal({"0", "1"}, {Setting("CSMonth"), Setting("WeatherChange")})
    End Sub

    <Fact>
    Sub InRealtimeTheClockShowsTheTimeOfTheJumpAndGainsAMinuteEvery60s()
        WithFile(Music, Sub()
                            ' Starting at 23:58 makes the third step wrap past midnight: 23:59,
                            ' then 0:00, then 0:01.
                            Setting("TimeHour") = "23"
                            Setting("TimeMinute") = "58"
                            Setting("changetime") = "1"
                            Setting("Realtime") = "1"
                            Frames(2)
                            Assert.Equal("0", Setting("changetime"))
                            Assert.Equal("SET_CLOCK_TIME(23, 58)", Host.Log.Last(Function(l) l.StartsWith("SET_CLOCK_TIME")))
                            For Each expected In {"23, 59", "0, 0", "0, 1"}
                                ' Host.Clock moves 60000 ms per step, one game minute per 60 s,
                                ' and two frames run so that the new time is logged.
                                Host.Clock += 60000
                                Frames(2)
                                Assert.Equal("SET_CLOCK_TIME(" & expected & ")", Host.Log.Last(Function(l) l.StartsWith("SET_CLOCK_TIME")))
                            Next
                        End Sub)
    End Sub

    <Fact>
    Sub DensitiesFollowAliensAndTheGameMode()
        ' Aliens at 1 sets both densities to 0 and at 0 sets them to 1; multiplayer sets them to 0
        ' again even with Aliens at 0.
        Setting("Aliens") = "1"
        Frames(1)
        Assert.Equal({0.0F, 0.0F}, {World.PedDensity, World.CarDensity})
        Setting("Aliens") = "0"
        Frames(1)
        Assert.Equal({1.0F, 1.0F}, {World.PedDensity, World.CarDensity})
        Host.Multiplayer = True
        Frames(1)
        Assert.Equal({0.0F, 0.0F}, {World.PedDensity, World.CarDensity})
    End Sub

    <Fact>
    Sub TheMultiplayerExplosionAtScaled88NeedsReload()
        Host.Multiplayer = True
        ' 33 scales to 89.1, past 88, so Reload is the only missing condition; native 434 with 0
        ' must be logged along with the explosion.
        Drive("246", 33)
        Setting("SparksAndFire") = "1"
        Frames(1)
        Assert.Equal(0, Count("explosion"))
        Setting("Reload") = "1"
        Frames(1)
        Assert.Equal(1, Count("explosion"))
        Assert.Contains("434(0)", Host.Log)
    End Sub

    <Fact>
    Sub DocsMissionStartsOnFootAtThePointAndBlowsTheCarUpOnce()
        ' At mission flag 2 the checkpoint is shown once, and standing on it starts nothing; the
        ' fade and teleport come only once the flag falls to 0.
        Host.Natives("GET_MISSION_FLAG") = 2
        Frames(1)
        Assert.Equal("2", Setting("MissionFlag"))
        Assert.Equal(1, Count("checkpoint shown at (2213.84, 424.41, 4.94)"))
        PlayerPed.Position = New Vector3(2213.84F, 424.41F, 4.94F)
        Frames(1)
        Assert.Equal(0, Count("fade"))
        Host.Natives("GET_MISSION_FLAG") = 0
        Frames(1)
        ' Only the first two fade or teleport lines are compared, so the fade out must come before
        ' the teleport.
        Assert.Equal({"fade out 250 ms", "teleport to (2237.93, 419.88, 5.91)"}, Host.Log.Where(Function(l) l.StartsWith("fade") Or l.StartsWith("teleport")).Take(2))
        Dim car = World.Vehicles.Single()
        ' The driver is the newest ped, and with the player it makes two.
        Dim driver = World.Peds.Last()
        Assert.Equal("TimeMachine", car.Model.ToString())
        Assert.Same(driver, car.GetPedOnSeat(VehicleSeat.Driver))
        Assert.Equal(2, World.Peds.Count)
        Assert.False(World.Player.CanControlCharacter)
        Assert.Contains("fade in 165 ms", Host.Log)
        ' On the next frame the car and driver are hidden and frozen, the driver is sent towards
        ' the player, one explosion and 82 fires follow and control returns; three more frames add
        ' no explosion, so the blast happens once.
        Frames(1)
        Assert.False(driver.Visible Or car.Visible)
        Assert.True(car.FreezePosition)
        Assert.Contains("Ped#" & driver.Id & " Hipster01AMM task: drive to Ped#1 player at 34", Host.Log)
        Assert.Equal(1, Count("explosion"))
        Assert.Equal(82, Count("fire at"))
        Assert.True(World.Player.CanControlCharacter)
        Frames(3)
        Assert.Equal(1, Count("explosion"))
    End Sub

    <Fact>
    Sub DocsMissionAsksToLeaveTheCarAndHidesTheCheckpointWithTheMark()
        Drive("Sultan")
        PlayerPed.Position = New Vector3(2213.84F, 424.41F, 4.94F)
        Frames(1)
        ' Standing at the point while in a car shows only the help text asking the player to get
        ' out.
        Assert.Contains("BEGIN_TEXT_COMMAND_DISPLAY_HELP(""STRING"", ""Please Exit Vehicle To Start the Mission!!!"", 3500, 1)", Host.Log)
        WithFile(Mark, Sub()
                           ' With the mark file present after the restart, even on foot at the
                           ' point no checkpoint is shown and no car is made.
                           PlayerPed.Position = New Vector3(2213.84F, 424.41F, 4.94F)
                           Frames(2)
                           Assert.Equal(0, Count("checkpoint shown"))
                           Assert.Empty(World.Vehicles)
                       End Sub)
    End Sub

    <Fact>
    Sub TheTutorialRunsFromF12ThroughItsStagesToTheEnd()
        Drive("Sultan")
        Host.Press(Keys.F12)
        Assert.Contains("This can be only activated outside the vehicle.", Host.Log.Last())
        World.Unseat(PlayerPed)
        ' With MissionFlag at 1, F12 plays the mission-complete audio twice and does not teleport;
        ' only at 0 does it teleport and set TutorialMission.
        Setting("MissionFlag") = "1"
        Host.Press(Keys.F12)
        Assert.Equal(2, Count("PLAY_MISSION_COMPLETE_AUDIO"))
        Assert.Equal(0, Count("teleport"))
        Setting("MissionFlag") = "0"
        Host.Press(Keys.F12)
        Assert.Contains("teleport to (2207.55, 523.36, 5.94)", Host.Log)
        Assert.Equal("1", Setting("TutorialMission"))
        Frames(1)
        Assert.Contains(Host.Log, Function(l) l.Contains("You have entered the ~r~TUTORIAL"))
        Assert.True(Tutorial.Tutorial1 And Tutorial.Tutorial2)
        Dim car = Drive("Sultan")
        ' Key 1 also runs Spawnonescript, which would swap the car; Reloading keeps it out here.
        Setting("Reloading") = "1"
        Host.Press(Keys.D1)
        ' Key 1 in the tutorial freezes and locks the car and sets CantGetOut.
        Assert.True(car.FreezePosition)
        Assert.Equal(DoorLock.ImpossibleToOpen, car.DoorLock)
        Assert.Equal("1", Setting("CantGetOut"))
        ' hints counts the earlier audio calls so that only the two caused by refuelling are
        ' checked.
        Dim hints = Count("PLAY_MISSION_COMPLETE_AUDIO")
        Setting("ReleadFusion") = "1"
        Frames(1)
        Assert.Equal(hints + 2, Count("PLAY_MISSION_COMPLETE_AUDIO"))
        Setting("SparksAndFire") = "1"
        Frames(1)
        Assert.False(car.FreezePosition)
        ' TutorialTimeTravel puts the car back at the tutorial start point and resets itself
        ' within a frame.
        Setting("TutorialTimeTravel") = "1"
        Frames(1)
        Assert.Equal("0", Setting("TutorialTimeTravel"))
        Assert.Equal(New Vector3(2207.55F, 523.36F, 5.94F), car.Position)
        Setting("InstaCut") = "1"
        Frames(1)
        Assert.True(car.Deleted)
        Assert.Equal(New Vector3(2316.28F, 477.84F, 6.09F), PlayerPed.Position)
        Assert.Equal(4000, World.Player.Money)
        Assert.Equal("0", Setting("CantGetOut"))
        ' The stage flags are read late-bound as Booleans, so Or being False means every one of
        ' them is False.
        Assert.False(Tutorial.Tutorial1 Or Tutorial.minus Or Tutorial.plus Or Tutorial.enter Or Tutorial.drive Or Tutorial.star Or Tutorial.done1)
    End Sub

    <Fact>
    Sub TheTutorialWaitsForTheTopSpeedHintWhenTheDateMatches()
        Host.Press(Keys.F12)
        Frames(1)
        Dim car = Drive("Sultan")
        Setting("Reloading") = "1"
        Host.Press(Keys.D1)
        ' With TutorialDate at 527 the tutorial shows the top-speed hint and keeps the car frozen,
        ' even with SparksAndFire set.
        Setting("TutorialDate") = "527"
        Setting("ReleadFusion") = "1"
        Setting("SparksAndFire") = "1"
        Frames(1)
        Assert.Contains(Host.Log, Function(l) l.Contains("Try to go top speed"))
        Assert.True(car.FreezePosition)
    End Sub

    <Fact>
    Sub TheTwinkleQuotePlaysOncePerRunInTheMission()
        ' With both natives set, the quote prompt must not appear while the flag is 1; it appears
        ' once after the flag drops to 0, at least 5000 ms of Host.Clock later, followed by an
        ' empty text for 10 ms.
        Host.Natives("IS_SCRIPT_MISSION_NAME_HASH") = True
        Host.Natives("GET_MISSION_FLAG") = 1
        Frames(2)
        Assert.Equal(0, Count("text ""Want to hear the quote again?"))
        Host.Natives("GET_MISSION_FLAG") = 0
        Dim start = Host.Clock
        Frames(3)
        Assert.Equal(1, Count("text ""Want to hear the quote again?"))
        Assert.Contains("text """" 10 ms", Host.Log)
        Assert.True(Host.Clock - start >= 5000)
    End Sub

    <Fact>
    Sub TheSpeedMeterShowsTheFloorOfTheScaledSpeedDuringTheJump()
        ' meter collects draws of the speedometer face or its font, so an empty list means no part
        ' of the meter was drawn.
        Dim meter = Function() Host.Draws.Where(Function(d) d.Contains("bmx_spdo_face") Or d.Contains("Segeo UI")).ToList()
        Dim car = Drive("Comet2", 18.6F)
        Frames(1)
        Assert.Empty(meter())
        Setting("TimeTravel") = "1"
        ' Each entry pairs a speed with the number shown: 18.6 scales to 50.22, floored to 50; 3.5
        ' gives 9.45, shown as "09"; 33 gives 89.1 and 40 gives 108, both shown as 88.
        For Each shown In {"18.6=50", "3.5=09", "33=88", "40=88"}
            car.Speed = Single.Parse(shown.Split("="c)(0), Globalization.CultureInfo.InvariantCulture)
            Frames(1)
            Assert.Contains("sprite bmx_spdo_face.png at (0.81, 0.85, 0.18, 0.13) Transparent", Host.Draws)
            Assert.Contains("text """ & shown.Split("="c)(1) & """ in (0.875, 0.855, 0.08, 0.127) fffb3638 Segeo UI", Host.Draws)
        Next
        ' Switching to a Sultan removes the meter even with TimeTravel still at 1.
        Drive("Sultan")
        Frames(1)
        Assert.Empty(meter())
    End Sub

    <Fact>
    Sub HillValleyScriptsLoadAndTickWithoutError()
        Setting("HuidgeJaar") = "1955"
        Drive("246")
        Frames(3)
        Assert.Contains(Host.Scripts, Function(s) s.GetType().FullName = "HillValley.Valleyscript")
        Assert.Contains(Host.Scripts, Function(s) s.GetType().FullName = "MissionHillValley1955.beamscript")
        Assert.DoesNotContain(Host.Log, Function(l) l.Contains("Valley"))
        ' The count of 29 pins the number of scripts the host loaded, so adding or removing a
        ' script makes this assertion fail.
        Assert.Equal(29, Host.Scripts.Count)
    End Sub
End Class
