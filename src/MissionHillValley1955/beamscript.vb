' Each tick tests whether the HuidgeJaar setting is "1955", the player is in a model 246 vehicle,
' a DeLorean time travel script file exists and MissionFlag is 0.
Imports GTA
Imports GTA.Native
Imports System
Imports System.IO.File


Namespace MissionHillValley1955
Public Class beamscript
    Inherits Script


    Private Sub beamscript_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Tick
        ' The file path is relative, so it resolves against the process's current directory, and
        ' AndAlso checks the file only after the cheaper tests pass.
        If My.Settings.HuidgeJaar = "1955" AndAlso Player.Character.isInVehicle AndAlso Player.Character.CurrentVehicle.Model = 246 AndAlso Exists("scripts\DeLoreanTimeTravel.net.dll") AndAlso My.Settings.MissionFlag = 0 Then


        End If
    End Sub

    Private Sub beamscript_Tick1(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Tick

    End Sub


    Private Sub beamscript_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown

    End Sub
End Class
End Namespace
