' The time circuits of TimeTravel.TimeTravel and TimeTravel.Trainer. With the stand-in
' string table the five cars are the models "246", "257", "268", "281" and "292".
Public Class TimeCircuitTests
    Inherits HostTest

    ''' <summary>
    ''' Colour string of the green sprites as it appears in the draw log.
    ''' </summary>
    Private Const Green As String = "ff85f348"
    ''' <summary>The Num textures of the digits 0 to 9.</summary>
    Private Shared ReadOnly Digits As String() = Enumerable.Range(0, 10).Select(Function(d) (1355 + 11 * d).ToString()).ToArray()

    Private Shared Function DigitSprites(color As String) As String()
        ' Keeps only the digit textures drawn in the given colour and turns each back into its
        ' digit by its index in Digits, so "1366" yields "1"; drawing order is kept.
        Return Sprites(color).Where(Function(t) Digits.Contains(t)).Select(Function(t) Array.IndexOf(Digits, t).ToString()).ToArray()
    End Function

    ''' <summary>Today's date as RealTime.Timescript hands it over.</summary>
    Private Shared Sub HandOverDate()
        ' TimeReadyCheck set to 1 marks the date as ready; the test below expects it back at 0
        ' after one frame.
        Setting("CSMonth") = "12"
        Setting("CSDay") = "16"
        Setting("CSYear") = "2026"
        Setting("TimeReadyCheck") = "1"
    End Sub

    ''' <summary>Mode on in a refuelled 246 car at 33 (scaled 89.1).</summary>
    Private Shared Function ReadyToJump(instacut As Boolean) As Vehicle
        Dim car = Drive("246")
        Setting("ReleadFusion") = "1"
        Host.Press(Keys.Add)
        ' Instacut can be toggled only below scaled 80, which is why the speed is raised to 33
        ' after the Multiply press and not before.
        If instacut Then Host.Press(Keys.Multiply)
        car.Speed = 33
        Return car
    End Function

    <Fact>
    Sub AddTogglesTheModeInTheFiveCarsOnly()
        ' A Sultan is the control case: Add must leave SparksAndFire at 0.
        Drive("Sultan")
        Host.Press(Keys.Add)
        Assert.Equal("0", Setting("SparksAndFire"))
        For Each model In {"246", "257", "268", "281", "292"}
            ' Restart before each model so each toggle starts from off.
            Restart()
            Drive(model)
            Host.Press(Keys.Add)
            Assert.Equal({"1", "1"}, {Setting("SparksAndFire"), Setting("FenmeRelKITTTwinkle")})
            Host.Press(Keys.Add)
            Assert.Equal({"0", "0"}, {Setting("SparksAndFire"), Setting("FenmeRelKITTTwinkle")})
        Next
    End Sub

    <Fact>
    Sub MultiplyTogglesInstacutBelowScaled80OutsideRadioControl()
        ' 29 scales to 78.3, under 80, so Multiply works both ways, and each toggle logs native
        ' 309 with its own string.
        Dim car = Drive("292", 29)
        Host.Press(Keys.Multiply)
        Assert.Equal("1", Setting("InstaCut"))
        Assert.Contains("309(""347"")", Host.Log)
        Host.Press(Keys.Multiply)
        Assert.Equal("0", Setting("InstaCut"))
        Assert.Contains("309(""330"")", Host.Log)
        ' 30 scales to 81, at or above 80, so the press is ignored.
        car.Speed = 30
        Host.Press(Keys.Multiply)
        Assert.Equal("0", Setting("InstaCut"))
        car.Speed = 0
        ' At standstill, RadioControl alone is enough to block the toggle.
        Setting("RadioControl") = "1"
        Host.Press(Keys.Multiply)
        Assert.Equal("0", Setting("InstaCut"))
    End Sub

    <Fact>
    Sub ThePresentDateIsTakenOnceAndCurDataFollowsTheGameClock()
        HandOverDate()
        Frames(1)
        Assert.Equal("0", Setting("TimeReadyCheck"))
        Assert.Equal("121620261200:", Setting("CurData"))
        ' Only the time of day of World.Now shows up: CurData keeps the handed-over 12 16 2026
        ' while the hour and minute follow the clock, so the date is taken once.
        World.Now = New Date(2000, 1, 1, 9, 5, 0)
        Frames(1)
        Assert.Equal("121620260905/", Setting("CurData"))
    End Sub

    <Fact>
    Sub ArmingLocksTheDoorsAtScaled85AndDisarmsBelowARounded85()
        ' 32 scales to 86.4, over 85; without the mode on the doors stay unlocked.
        Dim car = Drive("281", 32)
        Frames(1)
        Assert.Equal(DoorLock.None, car.DoorLock)
        Host.Press(Keys.Add)
        Frames(1)
        Assert.Equal(4, CInt(car.DoorLock))
        Assert.False(PlayerPed.WillFlyThroughWindscreen)
        ' 31.3 scales to 84.51, which rounds to 85 and keeps the lock; 31.2 gives 84.24, which
        ' rounds to 84, so the doors unlock and windscreen ejection comes back.
        car.Speed = 31.3F
        Frames(1)
        Assert.Equal(4, CInt(car.DoorLock))
        car.Speed = 31.2F
        Frames(1)
        Assert.Equal(DoorLock.None, car.DoorLock)
        Assert.True(PlayerPed.WillFlyThroughWindscreen)
    End Sub

    <Fact>
    Sub TheInstantJumpRecordsTheDepartureAndHandsOnToTheOtherScripts()
        HandOverDate()
        Setting("TutorialMission") = "1"
        Dim car = ReadyToJump(instacut:=True)
        ' NumPad1 and two Return presses enter the destination; on the instacut path the test
        ' expects one explosion and no fires, against 82 fires on the cutscene path.
        Host.Press(Keys.NumPad1)
        Host.Press(Keys.Return)
        Host.Press(Keys.Return)
        Frames(1)
        Assert.Equal(1, Count("explosion"))
        Assert.DoesNotContain(Host.Log, Function(l) l.StartsWith("fire at"))
        Assert.Equal("0", Setting("ReleadFusion"))
        For Each name In {"WeatherChange", "Realtime", "CleanUp", "TailSmoke", "TutorialTimeTravel", "CantGetOut"}
            Assert.Equal(name & "=1", name & "=" & Setting(name))
        Next
        ' HuidgeJaar, TimeHour and TimeMinute take the entered year, hour and minute. Their digits
        ' are hidden: here the year is the digits of entries 148, 172, 160 and 160, and the hour
        ' and minute, out of range, are replaced by entries 225 and 377.
        Assert.Equal({"148172160160", "225", "377"}, {Setting("HuidgeJaar"), Setting("TimeHour"), Setting("TimeMinute")})
        ' The instant jump leaves the car at dirt level 15, against 100 after the cutscene jump.
        Assert.Equal(15.0F, car.Dirtyness)
        ' One more frame lets the last-departed row be drawn with the new values before the
        ' sprites are read.
        Frames(1)
        ' The last-departed row shows the present date and time of the departure.
        Assert.Equal("1620261200".Select(Function(c) c.ToString()), DigitSprites("Goldenrod"))
    End Sub

    <Fact>
    Sub TheCutsceneJumpHidesTheCarForTwoDaysForwardAndBringsItBack()
        ' Without instacut the whole cutscene jump runs within the next frame.
        Dim car = ReadyToJump(instacut:=False)
        Dim departure = World.CurrentDate
        Frames(1)
        Assert.Equal(82, Count("fire at"))
        Assert.Contains("fires out: 82 within 500 of (0, 0, 0)", Host.Log)
        Assert.Equal(4, Count("explosion"))
        ' IndexOf finds the first of each line, so the fade out must be logged before the fade in.
        Assert.True(Host.Log.IndexOf("fade out 250 ms") < Host.Log.IndexOf("fade in 165 ms"))
        Assert.Equal(departure.AddDays(2), World.CurrentDate)
        ' The car comes back at 30, though ReadyToJump left it at 33.
        Assert.Equal(30.0F, car.Speed)
        Assert.Equal(100.0F, car.Dirtyness)
        Assert.True(car.Visible AndAlso PlayerPed.Visible AndAlso car.EngineRunning)
        Assert.False(car.FreezePosition Or PlayerPed.FreezePosition)
        Assert.Equal({"0", "1", "1"}, {Setting("ReleadFusion"), Setting("TailSmoke"), Setting("CleanUp")})
    End Sub

    <Fact>
    Sub NoJumpWithoutFuelInRadioControlInMultiplayerOrBelow88AfterTheWait()
        ' Each run starts from a fresh, jump-ready car and changes one condition; for speed, 32
        ' scales to 86.4, short of 88.
        For Each refusal In {"ReleadFusion", "RadioControl", "multiplayer", "speed"}
            Restart()
            Dim car = ReadyToJump(instacut:=True)
            Select Case refusal
                Case "ReleadFusion" : Setting("ReleadFusion") = "0"
                Case "RadioControl" : Setting("RadioControl") = "1"
                Case "multiplayer" : Host.Multiplayer = True
                Case "speed" : car.Speed = 32
            End Select
            Frames(1)
            Assert.Equal(0, Count("explosion"))
        Next
    End Sub

    <Fact>
    Sub CantGetOutIsHeldWhileDeadAndClearedOnceAlive()
        Setting("CantGetOut") = "1"
        Frames(1)
        Assert.Equal("1", Setting("CantGetOut"))
        ' While the player is dead, CantGetOut returns to 1 within a frame even after being
        ' cleared; it clears only once health is back.
        PlayerPed.Health = 0
        Setting("CantGetOut") = "0"
        Frames(1)
        Assert.Equal("1", Setting("CantGetOut"))
        PlayerPed.Health = 100
        Frames(1)
        Assert.Equal("0", Setting("CantGetOut"))
    End Sub

    <Fact>
    Sub TheTrainerKeepsTheFiveCarsUndamagedAndWashesThemWhenAllowed()
        Dim car = Drive("268")
        ' With the trainer running, dirt level 5 drops to 4.5 in a single frame.
        car.Dirtyness = 5
        Frames(1)
        Assert.False(car.CanBeVisiblyDamaged)
        Assert.Equal(4.5F, car.Dirtyness)
        Setting("WashCar1") = "1"
        ' With CleanUp also at 1 the wash is held back; it takes place only once CleanUp returns
        ' to 0.
        Setting("CleanUp") = "1"
        Frames(1)
        Assert.NotEqual(0.0F, car.Dirtyness)
        Setting("CleanUp") = "0"
        Frames(1)
        Assert.Equal(0.0F, car.Dirtyness)
        Dim other = Drive("Sultan")
        Frames(1)
        ' Outside the five cars the trainer leaves visible damage on.
        Assert.True(other.CanBeVisiblyDamaged)
    End Sub

    <Fact>
    Sub TheDashboardShowsPanelFuelAndPresentRowAndRevealsTheDestination600msAfterEnter()
        HandOverDate()
        Drive("292")
        Host.Press(Keys.Add)
        Frames(1)
        ' With the mode on, the Transparent layer holds textures 964 and 861; after refuelling and
        ' entry it holds 945 and 878 instead.
        Assert.Equal({"964", "861"}, Sprites("Transparent"))
        ' The destination row starts from a hidden string that is not a date here: drawing it fails.
        Assert.Single(Errors(), Function(l) l.Contains("Delorean_PerFrameDrawing"))
        Assert.Equal(13, Sprites("Goldenrod").Count)
        Restart()
        HandOverDate()
        Drive("246")
        Setting("ReleadFusion") = "1"
        Host.Press(Keys.Add)
        Host.Press(Keys.NumPad1)
        Host.Press(Keys.Return)
        Host.Press(Keys.Return)
        Frames(1)
        Assert.Equal({"945", "878"}, Sprites("Transparent"))
        Assert.Empty(Sprites("OrangeRed"))
        Assert.Equal("1620261200".Select(Function(c) c.ToString()), DigitSprites(Green))
        ' Sixty frames stand for the 600 ms of the method name, just as the blink test reads
        ' 50-frame gaps as 500 ms.
        Frames(60)
        Assert.NotEmpty(Sprites("OrangeRed"))
    End Sub

    <Fact>
    Sub TheColonsBlinkEvery500ms()
        Drive("246")
        Host.Press(Keys.Add)
        Host.Press(Keys.NumPad1)
        Host.Press(Keys.Return)
        Host.Press(Keys.Return)
        ' Sampling begins after 100 frames; each of the next 120 frames records whether texture
        ' 1048 is drawn in green.
        Frames(100)
        Dim shown As New List(Of Boolean)
        For i = 1 To 120
            Frames(1)
            shown.Add(Sprites(Green).Contains("1048"))
        Next
        ' changes holds the frame indices where the colon flips; 120 samples at a 50-frame period
        ' give two or three flips, for example 30 and 80 or 20, 70 and 120, and each gap between
        ' neighbours must be exactly 50.
        Dim changes = Enumerable.Range(1, shown.Count - 1).Where(Function(i) shown(i) <> shown(i - 1)).ToList()
        Assert.InRange(changes.Count, 2, 3)
        Assert.All(changes.Skip(1).Zip(changes, Function(a, b) a - b), Sub(gap) Assert.Equal(50, gap))
    End Sub
End Class
