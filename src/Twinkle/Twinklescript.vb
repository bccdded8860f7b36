' One tick handler plays an embedded sound once per script instance when MissionFlag is 0 and the
' IS_SCRIPT_MISSION_NAME_HASH native returns true. It also shows an on-screen note and clears it
' after 5 seconds. Another tick handler compares the speed of a model 292 vehicle, scaled by 2.7,
' against 84 under the FenmeRelKITTTwinkle setting.
Imports GTA
Imports GTA.Native
Imports System
Imports System.Media


Namespace Twinkle
Public Class Twinklescript
    Inherits Script

    Dim quotePlayed As Boolean
    Public sound As New SoundPlayer

    Private Sub Twinklescript_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Tick
        'Kitt Sound

        If My.Settings.FenmeRelKITTTwinkle = 1 AndAlso Player.Character.isInVehicle AndAlso Player.Character.CurrentVehicle.Model = 292 AndAlso Player.Character.CurrentVehicle.Speed * 2.7 <= 84 Then

        ElseIf My.Settings.FenmeRelKITTTwinkle = 0 AndAlso Player.Character.isInVehicle AndAlso Player.Character.CurrentVehicle.Model = 292 AndAlso Player.Character.CurrentVehicle.Speed * 2.7 >= 84 Then

        End If
    End Sub


    Private Sub Twinklescript_PerFrameDrawing(ByVal sender As Object, ByVal e As GTA.GraphicsEventArgs) Handles Me.PerFrameDrawing


    End Sub

    Private Sub Twinklescript_Tick1(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Tick
        ' quotePlayed is set before the sound starts, so the quote plays once per script instance;
        ' nothing shown sets it back to False.
        If My.Settings.MissionFlag = 0 AndAlso [Function].Call(Of Boolean)("IS_SCRIPT_MISSION_NAME_HASH") AndAlso quotePlayed = False Then

            quotePlayed = True
            Dim quoteSound As New SoundPlayer(AppCore.MediaResources.twinkle)
            ' SoundPlayer.Play returns at once and plays on another thread, so the Wait below does
            ' not wait for the sound to end.
            quoteSound.Play()
            Game.DisplayText("Want to hear the quote again? Go back to the start of the mission and you will hear it again.", 5500)
            Wait(5000)
            ' Replacing the text with an empty string for 10 ms ends the 5500 ms message right
            ' after the 5000 ms wait.
            GTA.Game.DisplayText("", 10)

        End If
    End Sub

    
    Private Sub Twinklescript_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
       

    End Sub
    Private Sub PrintHelp(ByVal text As String, ByVal Duration As Integer)
        [Function].Call("_PRINT_HELP_FOR_TIME", New Parameter() {"CASH_PICKUP", text, Duration, 1})

    End Sub

    
End Class
End Namespace
