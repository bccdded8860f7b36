' Stand-in for the game's .NET script host API: an in-memory world of plain records (player,
' peds, vehicles, blips, checkpoints, lights, fires) on flat ground at Z = 0. Creating and
' deleting, seating, explosions, fires, fades, teleports, texts, tasks and forces go into
' Host.Log. The game itself cannot be had here and is not rebuilt.
Imports System.Drawing
Imports System.Globalization

Namespace GTA

    Public Enum DoorLock
        None = 0
        ImpossibleToOpen = 1
        ForceShutAndLock = 2
    End Enum

    Public Enum VehicleSeat
        Driver
        RightFront
    End Enum

    Public Enum ExplosionType
        [Default]
    End Enum

    Public Enum GroundType
        Normal
        Highest
    End Enum

    Public Enum Weather
        Sunny
    End Enum

    Public Structure Vector3
        Public X As Single
        Public Y As Single
        Public Z As Single

        Public Sub New(x As Single, y As Single, z As Single)
            Me.X = x
            Me.Y = y
            Me.Z = z
        End Sub

        Public Shared ReadOnly Property WorldUp As Vector3
            Get
                Return New Vector3(0, 0, 1)
            End Get
        End Property

        Public Function DistanceTo(other As Vector3) As Single
            Return CSng(Math.Sqrt((X - other.X) ^ 2 + (Y - other.Y) ^ 2 + (Z - other.Z) ^ 2))
        End Function

        Public Function ToGround() As Vector3
            Return New Vector3(X, Y, 0)
        End Function

        Public Shared Operator +(a As Vector3, b As Vector3) As Vector3
            Return New Vector3(a.X + b.X, a.Y + b.Y, a.Z + b.Z)
        End Operator

        Public Shared Operator *(a As Vector3, factor As Single) As Vector3
            Return New Vector3(a.X * factor, a.Y * factor, a.Z * factor)
        End Operator

        Public Overrides Function ToString() As String
            Return String.Format(CultureInfo.InvariantCulture, "({0:0.##}, {1:0.##}, {2:0.##})", X, Y, Z)
        End Function
    End Structure

    ''' <summary>A model is its name, compared without case; one given as a number is that number's text.</summary>
    Public Structure Model
        Private ReadOnly modelName As String

        Public Sub New(name As String)
            modelName = name
        End Sub

        Public Shared Widening Operator CType(name As String) As Model
            Return New Model(name)
        End Operator

        ''' <summary>
        ''' A hash becomes its decimal text, so a model made from a number never equals the same
        ''' model made by name, whereas the game's Model compares by hash.
        ''' </summary>
        Public Shared Widening Operator CType(hash As Integer) As Model
            Return New Model(hash.ToString(CultureInfo.InvariantCulture))
        End Operator

        Public Shared Operator =(a As Model, b As Model) As Boolean
            Return String.Equals(a.ToString(), b.ToString(), StringComparison.OrdinalIgnoreCase)
        End Operator

        Public Shared Operator <>(a As Model, b As Model) As Boolean
            Return Not a = b
        End Operator

        Public Overrides Function ToString() As String
            Return If(modelName, "")
        End Function
    End Structure

    ''' <summary>A thing in the world: = is True only for the same object, and Nothing equals only Nothing.</summary>
    Public MustInherit Class WorldObject
        Public ReadOnly Property Id As Integer = World.NewId()
        Public Property Deleted As Boolean

        Public Shared Operator =(a As WorldObject, b As WorldObject) As Boolean
            Return a Is b
        End Operator

        Public Shared Operator <>(a As WorldObject, b As WorldObject) As Boolean
            Return a IsNot b
        End Operator
    End Class

    Public Class Player
        Public ReadOnly Property Character As New Ped("player", New Vector3())
        Public Property CanControlCharacter As Boolean = True
        Public Property WantedLevel As Integer
        Public Property Money As Integer
        Public Property LastVehicle As Vehicle

        Public Sub TeleportTo(position As Vector3)
            Character.Position = position
            Host.Write("teleport to " & position.ToString())
        End Sub
    End Class

    Public Class Ped
        Inherits WorldObject
        Private ownPosition As Vector3
        Public ReadOnly Property Model As Model
        Public Property CurrentVehicle As Vehicle
        Public Property Heading As Single
        Public Property Health As Integer = 100
        Public Property Visible As Boolean = True
        Public Property FreezePosition As Boolean
        Public Property WillFlyThroughWindscreen As Boolean = True
        Public Property CanBeDraggedOutOfVehicle As Boolean = True
        Public Property PreventRagdoll As Boolean
        Public Property Voice As String
        Public ReadOnly Property Task As New PedTasks(Me)
        ''' <summary>
        ''' Always False here, even while a ped is being put into a vehicle, whereas the game
        ''' reports whether the ped is getting in.
        ''' </summary>
        Public ReadOnly Property isGettingIntoAVehicle As Boolean = False

        Public Sub New(model As Model, position As Vector3)
            Me.Model = model
            ownPosition = position
        End Sub

        ''' <summary>A seated ped is where its vehicle is, and moving it moves the vehicle.</summary>
        Public Property Position As Vector3
            Get
                Return If(CurrentVehicle Is Nothing, ownPosition, CurrentVehicle.Position)
            End Get
            Set(value As Vector3)
                If CurrentVehicle Is Nothing Then ownPosition = value Else CurrentVehicle.Position = value
            End Set
        End Property

        Public ReadOnly Property isAlive As Boolean
            Get
                Return Health > 0
            End Get
        End Property

        Public ReadOnly Property isDead As Boolean
            Get
                Return Not isAlive
            End Get
        End Property

        Public Function isInVehicle() As Boolean
            Return CurrentVehicle IsNot Nothing
        End Function

        Public Sub WarpIntoVehicle(vehicle As Vehicle, seat As VehicleSeat)
            World.Seat(Me, vehicle, seat)
        End Sub

        Public Sub SetDefaultVoice()
            Voice = Nothing
        End Sub

        Public Function AttachBlip() As Blip
            Host.Write("blip on " & ToString())
            Return New Blip With {.Position = Position}
        End Function

        Public Sub Delete()
            World.Unseat(Me)
            Deleted = True
            Host.Write("delete " & ToString())
        End Sub

        Public Overrides Function ToString() As String
            Return "Ped#" & Id & " " & Model.ToString()
        End Function
    End Class

    Public Class PedTasks
        Private ReadOnly ped As Ped

        Friend Sub New(ped As Ped)
            Me.ped = ped
        End Sub

        ''' <summary>
        ''' Neither the ped nor the vehicle moves and the speed goes unused, whereas the game's task
        ''' makes the ped drive there.
        ''' </summary>
        Public Sub DriveTo(vehicle As Vehicle, target As Vector3, speed As Single, obeyTraffic As Boolean)
            Host.Write(ped.ToString() & " task: drive " & vehicle.ToString() & " to " & target.ToString() & " at " & speed)
        End Sub

        Public Sub DriveTo(target As Ped, speed As Single, first As Boolean, second As Boolean)
            Host.Write(ped.ToString() & " task: drive to " & target.ToString() & " at " & speed)
        End Sub

        Public Sub TurnTo(target As Vector3)
            Host.Write(ped.ToString() & " task: turn to " & target.ToString())
        End Sub

        Public Sub ClearAllImmediately()
            Host.Write(ped.ToString() & " task: clear all")
        End Sub

        Public Sub WarpIntoVehicle(vehicle As Vehicle, seat As VehicleSeat)
            World.Seat(ped, vehicle, seat)
        End Sub
    End Class

    Public Class Vehicle
        Inherits WorldObject
        Friend ReadOnly Seats As New Dictionary(Of VehicleSeat, Ped)
        Public ReadOnly Property Model As Model
        Public Property Position As Vector3
        ''' <summary>Pitch, roll and heading in degrees; upside down once the roll passes 90.</summary>
        Public Property Rotation As Vector3
        Public Property Speed As Single
        Public Property Dirtyness As Single
        Public Property DoorLock As DoorLock
        Public Property EngineRunning As Boolean
        Public Property FreezePosition As Boolean
        Public Property CanBeDamaged As Boolean = True
        Public Property CanBeVisiblyDamaged As Boolean = True
        Public Property Visible As Boolean = True
        Public Property Color As Integer
        Public Property EngineHealth As Single = 1000
        Public Property PetrolTankHealth As Single = 1000
        Public Property InteriorLightOn As Boolean
        Public Property isRequiredForMission As Boolean
        Public Property Proofs As Boolean() = New Boolean(4) {}

        Public Sub New(model As Model, position As Vector3)
            Me.Model = model
            Me.Position = position
        End Sub

        Public Property Heading As Single
            Get
                Return Rotation.Z
            End Get
            Set(value As Single)
                Rotation = New Vector3(Rotation.X, Rotation.Y, value)
            End Set
        End Property

        Public ReadOnly Property isUpsideDown As Boolean
            Get
                Return Math.Abs(Rotation.Y) > 90
            End Get
        End Property

        Public ReadOnly Property isOnAllWheels As Boolean
            Get
                ' Worked out from rotation and height on flat ground rather than reported by
                ' physics as in the game: a car at Z 0.5 or higher counts as off its wheels.
                Return Not isUpsideDown AndAlso Position.Z < 0.5
            End Get
        End Property

        ''' <summary>Turns an offset in the car's own frame (X right, Y forward, Z up) into the world.</summary>
        Public Function GetOffsetPosition(offset As Vector3) As Vector3
            ' Only the heading turns the offset, and pitch and roll are ignored, unlike the game,
            ' which uses the vehicle's full orientation. At heading 90 the offset (-2, 0, 0) lands
            ' 2 units along negative Y.
            Dim angle = Heading * Math.PI / 180
            Return Position + New Vector3(CSng(offset.X * Math.Cos(angle) - offset.Y * Math.Sin(angle)),
                                          CSng(offset.X * Math.Sin(angle) + offset.Y * Math.Cos(angle)), offset.Z)
        End Function

        Public Function GetPedOnSeat(seat As VehicleSeat) As Ped
            Dim ped As Ped = Nothing
            Seats.TryGetValue(seat, ped)
            Return ped
        End Function

        Public Sub MakeProofTo(bullets As Boolean, fire As Boolean, explosions As Boolean, collisions As Boolean, melee As Boolean)
            Proofs = {bullets, fire, explosions, collisions, melee}
        End Sub

        Public Sub Repair()
            EngineHealth = 1000
            PetrolTankHealth = 1000
        End Sub

        Public Sub Wash()
            Dirtyness = 0
        End Sub

        ''' <summary>
        ''' The body is empty, whereas the game releases the vehicle for clean-up. Here it stays in
        ''' World.Vehicles unchanged.
        ''' </summary>
        Public Sub NoLongerNeeded()
        End Sub

        Public Sub ApplyForce(force As Vector3)
            ' Position, rotation and speed stay as they were, whereas the game pushes the vehicle.
            Host.Write("force " & force.ToString() & " on " & ToString())
        End Sub

        Public Sub Delete()
            For Each ped In Seats.Values.ToList()
                World.Unseat(ped)
            Next
            Deleted = True
            Host.Write("delete " & ToString())
        End Sub

        Public Overrides Function ToString() As String
            Return "Vehicle#" & Id & " " & Model.ToString()
        End Function
    End Class

    Public Class Blip
        Inherits WorldObject
        Public Property Position As Vector3
    End Class

    Public Class Checkpoint
        Inherits WorldObject
        Private shown As Boolean
        Public Property Position As Vector3
        Public Property Diameter As Single
        Public Property Color As Color

        Public Property Visible As Boolean
            Get
                Return shown
            End Get
            Set(value As Boolean)
                If value AndAlso Not shown Then Host.Write("checkpoint shown at " & Position.ToString())
                shown = value
            End Set
        End Property
    End Class

    Public Class Light
        Public Property Enabled As Boolean
        Public Property Position As Vector3
        Public Property Color As Color
        Public Property Intensity As Single
        Public Property Range As Single

        Public Sub New()
            World.Lights.Add(Me)
        End Sub
    End Class

    Public Class Camera
        Public Sub LookAt(target As Ped)
            Host.Write("camera looks at " & target.ToString())
        End Sub

        Public Sub TargetPed(target As Ped)
            Host.Write("camera follows " & target.ToString())
        End Sub
    End Class

    Public NotInheritable Class World
        Private Shared lastId As Integer
        Public Shared Property Player As Player
        Public Shared ReadOnly Property Vehicles As New List(Of Vehicle)
        Public Shared ReadOnly Property Peds As New List(Of Ped)
        Public Shared ReadOnly Property Fires As New List(Of Vector3)
        Public Shared ReadOnly Property Lights As New List(Of Light)
        ''' <summary>The game's date and time of day; the host's frames and Wait move it on.</summary>
        Public Shared Property Now As Date
        Public Shared Property PedDensity As Single
        Public Shared Property CarDensity As Single
        Public Shared Property Weather As Weather

        Friend Shared Function NewId() As Integer
            lastId += 1
            Return lastId
        End Function

        ''' <summary>An empty world at noon on 1 January 2000, the player on foot at the origin.</summary>
        Public Shared Sub Reset()
            lastId = 0
            Vehicles.Clear()
            Peds.Clear()
            Fires.Clear()
            Lights.Clear()
            Now = New Date(2000, 1, 1, 12, 0, 0)
            PedDensity = 1
            CarDensity = 1
            Player = New Player()
        End Sub

        Public Shared ReadOnly Property CurrentDate As Date
            Get
                Return Now.Date
            End Get
        End Property

        Public Shared ReadOnly Property CurrentDayTime As TimeSpan
            Get
                Return Now.TimeOfDay
            End Get
        End Property

        Public Shared Sub OneDayForward()
            Now = Now.AddDays(1)
        End Sub

        Public Shared Function CreateVehicle(model As Model, position As Vector3) As Vehicle
            If model = New Model() Then Return Nothing
            Dim vehicle As New Vehicle(model, position)
            Vehicles.Add(vehicle)
            Host.Write("create " & vehicle.ToString() & " at " & position.ToString())
            Return vehicle
        End Function

        Public Shared Function CreatePed(model As Model, position As Vector3) As Ped
            Dim ped As New Ped(model, position)
            Peds.Add(ped)
            Host.Write("create " & ped.ToString() & " at " & position.ToString())
            Return ped
        End Function

        Public Shared Function GetClosestVehicle(position As Vector3, radius As Single, model As Model) As Vehicle
            Return Vehicles.Where(Function(v) Not v.Deleted AndAlso v.Model = model AndAlso v.Position.DistanceTo(position) <= radius).
                            OrderBy(Function(v) v.Position.DistanceTo(position)).FirstOrDefault()
        End Function

        Public Shared Function GetGroundPosition(position As Vector3, type As GroundType) As Vector3
            Return position.ToGround()
        End Function

        Public Shared Function GetNextPositionOnStreet(position As Vector3) As Vector3
            ' Returns the point itself at Z 0 rather than the nearest position on a street, as the
            ' game does.
            Return position.ToGround()
        End Function

        Public Shared Sub AddExplosion(position As Vector3, Optional type As ExplosionType = ExplosionType.Default,
                                       Optional power As Single = 1, Optional withSound As Boolean = True,
                                       Optional invisible As Boolean = False, Optional cameraShake As Single = 1)
            ' Type, power, sound, visibility and shake are ignored and nothing is damaged, whereas
            ' the game's explosion hurts peds and vehicles nearby.
            Host.Write("explosion at " & position.ToString())
        End Sub

        Public Shared Function StartFire(position As Vector3) As Integer
            Fires.Add(position)
            Host.Write("fire at " & position.ToString())
            Return Fires.Count
        End Function

        Public Shared Sub ExtinguishFire(position As Vector3, radius As Single)
            Dim count = Fires.RemoveAll(Function(f) f.DistanceTo(position) <= radius)
            Host.Write("fires out: " & count & " within " & radius & " of " & position.ToString())
        End Sub

        ''' <summary>Seats a ped, taking it out of any seat it had and putting the seat's ped on foot.</summary>
        Friend Shared Sub Seat(ped As Ped, vehicle As Vehicle, seat As VehicleSeat)
            Unseat(ped)
            Dim sitting = vehicle.GetPedOnSeat(seat)
            If sitting IsNot Nothing Then Unseat(sitting)
            vehicle.Seats(seat) = ped
            ped.CurrentVehicle = vehicle
            If ped Is Player.Character Then Player.LastVehicle = vehicle
            Host.Write(ped.ToString() & " seated in " & vehicle.ToString() & " as " & seat.ToString())
        End Sub

        ''' <summary>Puts a seated ped on foot beside its vehicle.</summary>
        Public Shared Sub Unseat(ped As Ped)
            Dim vehicle = ped.CurrentVehicle
            If vehicle Is Nothing Then Return
            For Each taken In vehicle.Seats.Where(Function(s) s.Value Is ped).Select(Function(s) s.Key).ToList()
                vehicle.Seats.Remove(taken)
            Next
            ped.CurrentVehicle = Nothing
            ped.Position = vehicle.GetOffsetPosition(New Vector3(-2, 0, 0))
            Host.Write(ped.ToString() & " on foot at " & ped.Position.ToString())
        End Sub
    End Class

    Public NotInheritable Class Game
        Public Shared ReadOnly Property CurrentCamera As New Camera
        Public Shared ReadOnly Property DefaultCamera As New Camera

        Public Shared ReadOnly Property isMultiplayer As Boolean
            Get
                Return Host.Multiplayer
            End Get
        End Property

        ''' <summary>A world object until deleted; a model with a name; a string is a file path.</summary>
        Public Shared Function Exists(thing As Object) As Boolean
            If thing Is Nothing Then Return False
            If TypeOf thing Is WorldObject Then Return Not DirectCast(thing, WorldObject).Deleted
            If TypeOf thing Is Model Then Return DirectCast(thing, Model).ToString() <> ""
            If TypeOf thing Is String Then Return IO.File.Exists(DirectCast(thing, String))
            Return True
        End Function

        Public Shared Function GetWaypoint() As Blip
            Return Host.Waypoint
        End Function

        Public Shared Sub FadeScreenOut(ms As Integer, wait As Boolean)
            ' The screen does not fade and the wait flag is ignored, whereas the game fades the
            ' screen.
            Host.Write("fade out " & ms & " ms")
        End Sub

        Public Shared Sub FadeScreenIn(ms As Integer, wait As Boolean)
            Host.Write("fade in " & ms & " ms")
        End Sub

        Public Shared Sub DisplayText(text As String, ms As Integer)
            ' Nothing appears on screen, whereas the game shows the text for the given
            ' milliseconds.
            Host.Write("text """ & text & """ " & ms & " ms")
        End Sub
    End Class

End Namespace
