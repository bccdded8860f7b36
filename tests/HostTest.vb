' What every test shares: the host started anew in the test output folder, which the build makes
' a game folder (scripts/ holds the built mod). The tests share one world, so none run in parallel.
Imports System.IO

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public MustInherit Class HostTest
    Protected Shared ReadOnly GameFolder As String = AppDomain.CurrentDomain.BaseDirectory

    Protected Sub New()
        Restart()
    End Sub

    Protected Shared Sub Restart()
        Directory.SetCurrentDirectory(GameFolder)
        Host.Start(GameFolder)
    End Sub

    Protected Shared ReadOnly Property PlayerPed As Ped
        Get
            Return World.Player.Character
        End Get
    End Property

    ''' <summary>A car of the model at the player's side with the player at its wheel.</summary>
    Protected Shared Function Drive(model As String, Optional speed As Single = 0) As Vehicle
        Dim car = World.CreateVehicle(model, PlayerPed.Position)
        PlayerPed.WarpIntoVehicle(car, VehicleSeat.Driver)
        car.Speed = speed
        Return car
    End Function

    Protected Shared Sub Frames(count As Integer)
        For i = 1 To count
            Host.Frame()
        Next
    End Sub

    Protected Shared Property Setting(name As String) As String
        Get
            Return Convert.ToString(Host.Setting(name))
        End Get
        Set(value As String)
            Host.Setting(name) = value
        End Set
    End Property

    ''' <summary>How many log lines from the given count on start with the prefix.</summary>
    Protected Shared Function Count(prefix As String, Optional from As Integer = 0) As Integer
        Return LogFrom(from).Where(Function(l) l.StartsWith(prefix)).Count()
    End Function

    ''' <summary>The log lines from the given count on.</summary>
    Protected Shared Function LogFrom(count As Integer) As List(Of String)
        Return Host.Log.Skip(count).ToList()
    End Function

    ''' <summary>The textures of the last frame's sprites drawn in the colour of that name.</summary>
    Protected Shared Function Sprites(color As String) As List(Of String)
        Return Host.Draws.Where(Function(d) d.StartsWith("sprite ") AndAlso d.EndsWith(" " & color)).
                          Select(Function(d) d.Split(" "c)(1)).ToList()
    End Function

    Protected Shared Function Errors() As List(Of String)
        Return Host.Log.Where(Function(l) l.StartsWith("error")).ToList()
    End Function
End Class
