' Radio control and the music overlay.
Imports System.IO

Public Class RadioControlTests
    Inherits HostTest

    Private Shared ReadOnly Property Control As Object
        Get
            ' The script is returned as Object, so StringList is reached by late binding.
            Return Host.Scripts.First(Function(s) s.GetType().Name = "Controlscript")
        End Get
    End Property

    Private Shared Function Texts() As List(Of String)
        Return Host.Log.Where(Function(l) l.StartsWith("BEGIN_TEXT_COMMAND_DISPLAY_HELP")).ToList()
    End Function

    ''' <summary>The player, on foot beside a refuelled "DeLorean" that was the last car, presses R.</summary>
    Private Shared Function CallIn() As Vehicle
        Dim car = Drive("DeLorean")
        ' Unseating keeps the DeLorean as the last car while the player stands on foot beside it.
        World.Unseat(PlayerPed)
        Setting("Full") = "1"
        Setting("ReleadFusion") = "1"
        Host.Press(Keys.R)
        Return car
    End Function

    ''' <summary>Calls in and departs at 33 (scaled 89.1), with the RC values as TimeTravel sets them.</summary>
    Private Shared Function Depart(hour As String) As Vehicle
        Dim car = CallIn()
        Setting("SparksAndFire") = "1"
        ' Each pair is split on = into a setting name and its value.
        For Each value In {"RCMonth=11", "RCDay=05", "RCYear=1955", "RCHour=" & hour, "RCMinute=04", "AllinOneRC=110519552204"}
            Setting(value.Split("="c)(0)) = value.Split("="c)(1)
        Next
        Setting("RCDelorean") = "110519552204:"
        ' Speed 33 scales to 89.1. With SparksAndFire on, the one frame below starts the
        ' departure.
        car.Speed = 33
        Frames(1)
        Return car
    End Function

    <Fact>
    Sub RCallsTheRadioPedInAndOut()
        Dim car = CallIn()
        ' The call-in spawns exactly one ped.
        Dim ped = World.Peds.Single()
        Assert.Equal("8285", ped.Model.ToString())
        Assert.Contains("blip on " & ped.ToString(), Host.Log)
        Assert.Contains("TASK_ENTER_VEHICLE(Ped#1 player, " & car.ToString() & ")", Host.Log)
        Assert.Contains("camera looks at " & ped.ToString(), Host.Log)
        Assert.Same(car, PlayerPed.CurrentVehicle)
        Assert.False(PlayerPed.Visible)
        ' The lock is compared as the number 4, not as a named DoorLock value.
        Assert.Equal(4, CInt(car.DoorLock))
        Assert.Equal({"1", "1"}, {Setting("RadioControl"), Setting("CantGetOut")})
        Host.Press(Keys.R)
        Assert.Equal({"0", "0"}, {Setting("RadioControl"), Setting("CantGetOut")})
        Assert.Equal(DoorLock.None, car.DoorLock)
        Assert.False(PlayerPed.isInVehicle())
        ' Calling back out puts the player where the ped stood, then deletes the ped.
        Assert.Equal(ped.Position, PlayerPed.Position)
        Assert.True(ped.Deleted)
        Assert.True(PlayerPed.Visible)
    End Sub

    <Fact>
    Sub RShowsWhyItRefuses()
        Drive("DeLorean")
        World.Unseat(PlayerPed)
        Setting("Full") = "1"
        Host.Press(Keys.R)
        ' With ReleadFusion not set, the first press shows the refusal text.
        Assert.Contains("Well shit didn't work this time.", Texts().Single())
        Host.Multiplayer = True
        Host.Press(Keys.R)
        Assert.Contains("Trinity Generation Unit", Texts().Last())
        Host.Multiplayer = False
        ' Being seated in a car gives yet another refusal, and no press here spawns a ped.
        Drive("DeLorean")
        Host.Press(Keys.R)
        Assert.Contains("Once you ride back into the past", Texts().Last())
        Assert.Empty(World.Peds)
    End Sub

    <Fact>
    Sub TheDepartureHidesTheCarInFireAndTheTickerRecordsTheTrip()
        Dim car = Depart("10")
        Assert.False(car.Visible Or car.EngineRunning)
        ' There are 82 fires, all of them reported out within 500 of the origin.
        Assert.Equal(82, Count("fire at"))
        Assert.Contains("fires out: 82 within 500 of (0, 0, 0)", Host.Log)
        Assert.False(PlayerPed.isInVehicle())
        Assert.True(World.Peds.Single().Deleted)
        Assert.Equal({"0", "0", "0", "0"}, {Setting("RadioControl"), Setting("ReleadFusion"), Setting("CantGetOut"), Setting("TabMenuRC")})
        ' The entry keeps the AllinOneRC value plus a RadioControl suffix that depends on the
        ' hour: hour 10 gives 1 and hour 15 gives 4.
        Assert.Equal({"110519552204RadioControl=1"}, DirectCast(Control.StringList, ArrayList).Cast(Of String)())
        Assert.Contains("""11/05/1955/10/04 Back on the 12th""", Texts().Single())
        Restart()
        Depart("15")
        Assert.Equal({"110519552204RadioControl=4"}, DirectCast(Control.StringList, ArrayList).Cast(Of String)())
        Assert.Contains("""11/05/1955/15/04""", Texts().Single())
    End Sub

    <Fact>
    Sub TheCarComesBackOnceCurDataReachesTheDestination()
        ' Setting the destination to CurData without any departure must not raise errors.
        Setting("RCDelorean") = "110519552204:"
        Frames(1)
        Setting("RCDelorean") = Setting("CurData")
        Frames(1)
        Assert.Empty(Errors())
        Restart()
        Dim car = Depart("10")
        Frames(2)
        Assert.False(car.Visible)
        Setting("RCDelorean") = Setting("CurData")
        Dim mark = Host.Log.Count
        Frames(1)
        ' The return is marked by three explosions. The last frames show it happens once only.
        Assert.Equal(3, Count("explosion", mark))
        Assert.True(car.Visible And car.EngineRunning)
        Assert.Equal(DoorLock.None, car.DoorLock)
        Assert.Equal(30.0F, car.Speed)
        Assert.Equal({True, False, True, True, True}, car.Proofs)
        mark = Host.Log.Count
        Frames(2)
        Assert.DoesNotContain(LogFrom(mark), Function(l) l.StartsWith("explosion"))
    End Sub

    <Fact>
    Sub WhileCallingOutThePlayerLivesAndDiesWithThePedAndHasNoWantedLevel()
        Dim car = CallIn()
        Dim ped = World.Peds.Single()
        ' The player's health follows the ped's, and the wanted level is cleared each frame.
        ped.Health = 40
        World.Player.WantedLevel = 3
        Frames(1)
        Assert.Equal(40, PlayerPed.Health)
        Assert.Equal(0, World.Player.WantedLevel)
        ped.Health = 0
        Dim start = Host.Clock
        Frames(1)
        ' The death sequence holds the frame for at least 6000 ms before both ped and car are
        ' deleted.
        Assert.True(Host.Clock - start >= 6000)
        Assert.True(ped.Deleted And car.Deleted)
        Assert.Equal({"0", "0"}, {Setting("RadioControl"), Setting("ReleadFusion")})
        ' TimeTravel holds CantGetOut at 1 while the player is dead, and clears it once alive.
        PlayerPed.Health = 100
        Frames(1)
        Assert.Equal("0", Setting("CantGetOut"))
    End Sub

    <Fact>
    Sub TheOldTripFileIsDeletedOncePerRun()
        Dim file = Path.Combine(GameFolder, "TimeTravelFiles", "RCCarsO.txt")
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        IO.File.WriteAllText(file, "")
        Restart()
        Frames(1)
        ' The file is deleted on the first frame after a restart. Written again, it survives the
        ' next frame because deletion happens once per run.
        Assert.False(IO.File.Exists(file))
        IO.File.WriteAllText(file, "")
        Frames(1)
        Assert.True(IO.File.Exists(file))
        IO.File.Delete(file)
    End Sub

    <Fact>
    Sub TabOpensAndClosesTheMusicOverlayWhileTabMenuRCIsZero()
        Host.Press(Keys.Tab)
        Assert.False(World.Player.CanControlCharacter)
        Frames(1)
        Assert.Contains("DRAW_RECT(0.05, 0.05, 0.23, 0.3, 200)", Host.Log)
        ' The overlay draws its title followed by one empty text line.
        Assert.Equal({"Timetraveling Music Player", ""}, Host.Draws.Where(Function(d) d.StartsWith("text")).Select(Function(d) d.Split(""""c)(1)))
        Host.Press(Keys.Tab)
        Assert.True(World.Player.CanControlCharacter)
        Frames(1)
        Assert.Empty(Host.Draws.Where(Function(d) d.StartsWith("text")))
        ' With TabMenuRC at 1, Tab neither takes control away nor draws the overlay.
        Setting("TabMenuRC") = "1"
        Host.Press(Keys.Tab)
        Frames(1)
        Assert.True(World.Player.CanControlCharacter)
        Assert.Empty(Host.Draws.Where(Function(d) d.StartsWith("text")))
    End Sub
End Class
