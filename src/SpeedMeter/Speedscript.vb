' Draws a speedometer in the lower right of the screen each frame while the player is in one of
' five listed vehicle models and the TimeTravel setting is nonzero. The sprite face is drawn
' first. The speed is then drawn on top as red text, computed as vehicle speed times 2.7, padded
' to two digits and shown as 88 once it reaches 88.
Imports GTA
Imports GTA.Native
Imports System
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Media
Imports System.IO.Directory
Imports System.IO.Path

Namespace SpeedMeter
Public Class Speedscript
    Inherits Script

    Private font As GTA.Font
    Private Texture As GTA.Texture
    Public rect As System.Drawing.RectangleF

    Public Sub New()
        font = New GTA.Font("Segeo UI", 0.125F, FontScaling.ScreenUnits)
        Texture = MyBase.Resources.GetTexture("bmx_spdo_face.png")
        ' Screen-unit box for the digits, spanning x 0.875 to 0.955 and y 0.855 to 0.982. It sits
        ' inside the sprite's box of 0.81 to 0.99 by 0.85 to 0.98.
        rect = New System.Drawing.RectangleF(0.875F, 0.855F, 0.08F, 0.127F)

    End Sub

    Private Sub Speedscript_PerFrameDrawing(ByVal sender As Object, ByVal e As GTA.GraphicsEventArgs) Handles MyBase.PerFrameDrawing
        e.Graphics.Scaling = FontScaling.ScreenUnits

        Dim myColorRED As Color


        If Player.Character.isInVehicle AndAlso (Player.Character.CurrentVehicle.Model = "TimeMachine" Or Player.Character.CurrentVehicle.Model = "Oracle" Or Player.Character.CurrentVehicle.Model = "Oracle2" Or Player.Character.CurrentVehicle.Model = "Comet2" Or Player.Character.CurrentVehicle.Model = "ZType") AndAlso Not Properties.Settings.Default.TimeTravel = 0 Then
            ' This local rect shadows the field only inside this If; the text below uses the
            ' field.
            Dim rect As New System.Drawing.RectangleF(0.81F, 0.85F, 0.18F, 0.13F)
            e.Graphics.DrawSprite(Texture, rect, Color.Transparent)

        End If

        If Player.Character.isInVehicle AndAlso (Player.Character.CurrentVehicle.Model = "TimeMachine" Or Player.Character.CurrentVehicle.Model = "Oracle" Or Player.Character.CurrentVehicle.Model = "Oracle2" Or Player.Character.CurrentVehicle.Model = "Comet2" Or Player.Character.CurrentVehicle.Model = "ZType") AndAlso Not Properties.Settings.Default.TimeTravel = 0 Then
            ' A speed of 32.6 gives 88.02 and is shown as 88, and any higher speed is also shown
            ' as 88.
            If Player.Character.CurrentVehicle.Speed * 2.7 >= 88 Then
                myColorRED = Color.FromArgb(251, 54, 56)
                e.Graphics.DrawText("88", rect, TextAlignment.Center Or TextAlignment.VerticalCenter, myColorRED, font)
            ElseIf Player.Character.CurrentVehicle.Speed * 2.7 < 10 Then
                ' Below 10 a leading zero is added. A speed of 3 gives 8.1, which is floored to 8
                ' and shown as 08, and a stopped car shows 00.
                myColorRED = Color.FromArgb(251, 54, 56)
                e.Graphics.DrawText("0" + Math.Floor(Player.Character.CurrentVehicle.Speed * 2.7).ToString(), rect, TextAlignment.Center Or TextAlignment.VerticalCenter, myColorRED, font)
            ElseIf Player.Character.CurrentVehicle.Speed * 2.7 >= 10 Then
                ' A speed of 20 gives 54, shown as 54.
                myColorRED = Color.FromArgb(251, 54, 56)
                e.Graphics.DrawText(Math.Floor(Player.Character.CurrentVehicle.Speed * 2.7).ToString(), rect, TextAlignment.Center Or TextAlignment.VerticalCenter, myColorRED, font)
            End If
        End If

    End Sub

    Private Sub Speedscript_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Tick

    End Sub

    Private Sub Speedscript_KeyDown(ByVal sender As Object, ByVal e As GTA.KeyEventArgs) Handles MyBase.KeyDown

    End Sub
End Class
End Namespace
