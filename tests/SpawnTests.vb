Public Class SpawnTests
    Inherits HostTest

    <Fact>
    Sub KeyThreeOnFootSeatsThePlayerInANewComet2()
        Host.Press(Keys.D3)
        Assert.Equal("Comet2", PlayerPed.CurrentVehicle.Model.ToString())
        Assert.Equal("1", Setting("WashCar1"))
        Assert.DoesNotContain(Host.Log, Function(l) l.StartsWith("error"))
    End Sub
End Class
