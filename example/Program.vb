' The start: a short example program that plays the game's script host with the stand-in of
' stubs/. It loads every script of scripts/*.net.dll in the working directory, then reads one
' command a line from standard input and prints what the log gained (a line that came N times
' shows once, with "(xN)"). The commands are listed in the README.
Imports System.Globalization
Imports System.Windows.Forms
Imports GTA

''' <summary>
''' Main starts the host once and prints its start-up log, then loops until standard input ends,
''' passing each line's space-separated words to Execute. Before each command it records the length
''' of Host.Log, and PrintLog then shows only the lines added after that point, so each block of
''' output belongs to one command. An exception from a command, such as a missing argument or a bad
''' number, is caught inside the loop and printed after "?", and the loop continues. Execute and
''' PrintStatus read and change the shared World and Host state directly.
''' </summary>
Module Program
    Sub Main()
        Host.Start(Environment.CurrentDirectory)
        PrintLog(0)
        Dim line = Console.ReadLine()
        Do While line IsNot Nothing
            Dim seen = Host.Log.Count
            Try
                Execute(line.Split({" "c}, StringSplitOptions.RemoveEmptyEntries))
            Catch ex As Exception
                Console.WriteLine("? " & ex.Message)
            End Try
            PrintLog(seen)
            line = Console.ReadLine()
        Loop
    End Sub

    Private Sub Execute(words As String())
        ' A blank or all-space line splits into no words and does nothing.
        If words.Length = 0 Then Return
        Dim player = World.Player
        Dim character = player.Character
        Select Case words(0).ToLowerInvariant()
            Case "key"
                Host.Press(KeyOf(words(1)))
            Case "hold"
                Host.HeldKeys.Add(KeyOf(words(1)))
            Case "release"
                Host.HeldKeys.Remove(KeyOf(words(1)))
            Case "frames"
                ' A count of 0 or less runs no frame, and each Host.Frame moves the clock by
                ' Host.FrameMs, so "frames 5" advances 50 ms.
                For i = 1 To CInt(words(1))
                    Host.Frame()
                Next
            Case "draw"
                Host.Frame()
                ' Host.Frame clears Draws first, so this lists only what the scripts drew in this
                ' one frame.
                Host.Draws.ForEach(AddressOf Console.WriteLine)
            Case "spawn"
                World.CreateVehicle(words(1), character.Position + New Vector3(3, 0, 0))
            Case "enter"
                ' Picks the nearest vehicle that is not deleted. If there is none, First throws
                ' and the loop prints the error.
                character.WarpIntoVehicle(World.Vehicles.Where(Function(v) Not v.Deleted).
                    OrderBy(Function(v) v.Position.DistanceTo(character.Position)).First(), VehicleSeat.Driver)
            Case "leave"
                World.Unseat(character)
            Case "speed"
                ' On foot CurrentVehicle is Nothing, so this throws and the loop reports it.
                character.CurrentVehicle.Speed = Number(words(1))
            Case "goto"
                player.TeleportTo(VectorOf(words))
            Case "die"
                ' Without an id the player dies. With an id the player is searched as well, and
                ' Single throws when no ped has that id.
                If words.Length = 1 Then
                    character.Health = 0
                Else
                    World.Peds.Concat({character}).Single(Function(p) p.Id = CInt(words(1))).Health = 0
                End If
            Case "revive"
                character.Health = 100
            Case "wanted"
                player.WantedLevel = CInt(words(1))
            Case "waypoint"
                Host.Waypoint = New Blip With {.Position = VectorOf(words)}
            Case "multiplayer"
                ' Any word other than "on", in any case, turns multiplayer off.
                Host.Multiplayer = words(1).ToLowerInvariant() = "on"
            Case "native"
                ' The value stays a string, and Function.Call(Of T) converts it to T later, so
                ' "native NAME 5" makes an Integer call to NAME answer 5.
                Host.Natives(words(1)) = words(2)
            Case "status"
                PrintStatus()
            Case Else
                Console.WriteLine("? unknown command " & words(0))
        End Select
    End Sub

    Private Sub PrintStatus()
        Dim character = World.Player.Character
        Console.WriteLine("player: at {0}, {1}, control {2}, money {3}, wanted {4}", character.Position,
                          If(character.isAlive, "alive", "dead"), If(World.Player.CanControlCharacter, "on", "off"),
                          World.Player.Money, World.Player.WantedLevel)
        Dim car = character.CurrentVehicle
        If car Is Nothing Then
            Console.WriteLine("car: none")
        Else
            Console.WriteLine(String.Format(CultureInfo.InvariantCulture,
                              "car: {0}, speed {1}, dirt {2}, {3}, {4}, door lock {5}, engine {6}",
                              car, car.Speed, car.Dirtyness, If(car.Visible, "visible", "hidden"),
                              If(car.FreezePosition, "frozen", "not frozen"), CInt(car.DoorLock), If(car.EngineRunning, "on", "off")))
        End If
        Console.WriteLine("clock: {0} ms, game time {1:yyyy-MM-dd HH:mm}", Host.Clock, World.Now)
        Console.WriteLine("settings: " & String.Join(", ", Host.ChangedSettings()))
        Console.WriteLine(String.Format(CultureInfo.InvariantCulture, "density: peds {0}, cars {1}", World.PedDensity, World.CarDensity))
        Dim lit = World.Lights.Where(Function(l) l.Enabled).Select(Function(l) l.Position.ToString()).ToList()
        Console.WriteLine("lights on: " & If(lit.Count = 0, "none", String.Join(", ", lit)))
    End Sub

    Private Sub PrintLog(seen As Integer)
        ' GroupBy keeps the order of first appearance and also joins repeats that are not next to
        ' each other, so new lines A, B, A print as "A (x2)" then "B".
        For Each group In Host.Log.Skip(seen).GroupBy(Function(l) l)
            Console.WriteLine(If(group.Count() > 1, group.Key & " (x" & group.Count() & ")", group.Key))
        Next
    End Sub

    ''' <summary>A Keys name; a lone digit is its number key (3 is D3).</summary>
    Private Function KeyOf(name As String) As Keys
        If name.Length = 1 AndAlso Char.IsDigit(name(0)) Then name = "D" & name
        ' The parse ignores case, so "f5" and "F5" both give Keys.F5. An unknown name throws
        ' ArgumentException, which Main prints.
        Return DirectCast([Enum].Parse(GetType(Keys), name, True), Keys)
    End Function

    Private Function Number(text As String) As Single
        ' The invariant culture makes a dot the decimal separator whatever the machine's settings,
        ' so "goto 1.5 2 0" reads the same everywhere.
        Return Single.Parse(text, CultureInfo.InvariantCulture)
    End Function

    Private Function VectorOf(words As String()) As Vector3
        Return New Vector3(Number(words(1)), Number(words(2)), Number(words(3)))
    End Function
End Module
