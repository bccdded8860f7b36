' Pressing 4 creates a vehicle of the model in string-table entry 292, but only when the
' CantGetOut, MissionFlag and Reloading settings are 0 and the game is not multiplayer. On foot,
' the vehicle is created at the player's position and passed to a native together with the player.
' In a vehicle, the current one is swapped for a new one that takes over its position, rotation,
' speed and dirt level. Both paths then apply six extra parts, make the vehicle proof and turn off
' damage.
Imports System
Imports System.Windows.Forms
Imports GTA
Imports GTA.Native
Imports System.Media
Namespace AppCore
''' <summary>
''' Attribute whose constructor accepts a string and keeps nothing from it.
''' </summary>
Public Class [AssemblyInfoAttribute] : Inherits Attribute
    Sub New(ByVal str As String)
    End Sub
End Class
End Namespace
Namespace SpawnDelokitt
Public Class SpawnDeloscript
    Inherits Script
    ''' <summary>
    ''' Receives the return value of each extra-part native call.
    ''' </summary>
    Dim ExtraParts As Vehicle
    Public Index As Integer
    Public Sub New()
        ' The binding happens once, at construction, and every later press of 4 calls
        ' SpawnDelorean.
        Me.BindKey(Keys.D4, AddressOf SpawnDelorean)


    End Sub
     Private Sub OnTick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Tick

    End Sub

    Private Sub SpawnDelorean()
        ' If any of these checks fails, the key press does nothing.
        If Properties.Settings.Default.CantGetOut = 0 AndAlso Properties.Settings.Default.MissionFlag = 0 AndAlso Game.isMultiplayer = False AndAlso Properties.Settings.Default.Reloading = 0 Then


            If Not Player.Character.isInVehicle() Then


                Dim Delorean As Vehicle = World.CreateVehicle(AppCore.StringTable.ReadString(292), Player.Character.Position)

                ' Creation can fail, and in that case the method returns before any setting is
                ' changed.
                If Not Exists(Delorean) Then
                    Exit Sub
                Else
                    Native.Function.Call(AppCore.StringTable.ReadString(1465), Delorean, Player.Character.Heading)
                    Native.Function.Call(AppCore.StringTable.ReadString(1496), Player.Character, Delorean)
                    ' The same native is called with arguments 1 through 6. Each result overwrites
                    ' ExtraParts, so only the last one is kept.
                    ExtraParts = Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), Delorean, 1, 1) : ExtraParts = Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), Delorean, 2, True) : ExtraParts = Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), Delorean, 3, True) : ExtraParts = Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), Delorean, 4, True) : ExtraParts = Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), Delorean, 5, True) : ExtraParts = Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), Delorean, 6, True)
                    ' Trainer.WashCar reads this flag and washes a matching vehicle on each tick
                    ' while it is 1 and CleanUp and Timer are 0.
                    Properties.Settings.Default.WashCar1 = 1
                    Delorean.MakeProofTo(True, True, True, True, True)
                    Delorean.FreezePosition = False
                    Properties.Settings.Default.ReleadFusion = 0
                    ' These act on the player's current vehicle rather than on the local variable,
                    ' so they reach the new vehicle only if the player is in it by now.
                    Player.Character.CurrentVehicle.CanBeDamaged = False
                    Player.Character.CurrentVehicle.CanBeVisiblyDamaged = False
                End If
            Else
                If Properties.Settings.Default.Reloading = 0 Then
                ' Everything needed from the old vehicle is captured here, before that vehicle is
                ' deleted.
                Dim oldcar As Vehicle = Player.Character.CurrentVehicle
                Dim oldpos As Vector3 = Player.Character.CurrentVehicle.Position
                Dim oldspeed As Double = Player.Character.CurrentVehicle.Speed
                Dim oldgrd As Double = Player.Character.CurrentVehicle.Dirtyness
                Dim DeloreanAutomatic As Vehicle = World.CreateVehicle(AppCore.StringTable.ReadString(292), Player.Character.Position)

                If Not Exists(DeloreanAutomatic) Then
                    Exit Sub
                Else
                    Native.Function.Call(AppCore.StringTable.ReadString(1465), DeloreanAutomatic, Player.Character.Heading)
                    ' Rotation is read from the player's current vehicle, which at this point is
                    ' still the old one; after the delete below, it no longer could be read.
                    DeloreanAutomatic.Rotation = Player.Character.CurrentVehicle.Rotation

                    Wait(1)
                    oldcar.Delete()
                    ' The new vehicle is moved only after the old one is gone, so it takes the
                    ' exact spot the old one occupied.
                    DeloreanAutomatic.Position = oldpos


                    ExtraParts = Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), DeloreanAutomatic, 1, 1) : ExtraParts = Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), DeloreanAutomatic, 2, True) : ExtraParts = Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), DeloreanAutomatic, 3, True) : ExtraParts = Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), DeloreanAutomatic, 4, True) : ExtraParts = Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), DeloreanAutomatic, 5, True) : ExtraParts = Native.Function.Call(Of Vehicle)(AppCore.StringTable.ReadString(1533), DeloreanAutomatic, 6, True)

                    ' The captured speed is copied across so the swap keeps the vehicle moving at
                    ' the same rate.
                    DeloreanAutomatic.Speed = oldspeed
                    Native.Function.Call(AppCore.StringTable.ReadString(1496), Player.Character, DeloreanAutomatic)

                    ' This is set through the current vehicle after the native call above, so it
                    ' lands on the new vehicle only once the player is in it.
                    Player.Character.CurrentVehicle.Dirtyness = oldgrd

                    ' Unlike the on-foot path, this path passes False as the second proofing flag.
                    DeloreanAutomatic.MakeProofTo(True, False, True, True, True)
                    DeloreanAutomatic.FreezePosition = False
                    Properties.Settings.Default.ReleadFusion = 0
                    Player.Character.CurrentVehicle.CanBeDamaged = False
                    Player.Character.CurrentVehicle.CanBeVisiblyDamaged = False
                End If
                End If
            End If
        End If

    End Sub

End Class
End Namespace
