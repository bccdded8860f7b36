' Shows a small panel with a title and the RCDelorean setting, opened and closed with Tab.
' InTabMenu is the state shared by the Tab binding, the key handler and the per-frame drawing. The
' TabMenuRC setting gates all three: the panel only opens, closes or draws while that setting is
' 0. Opening takes character control away, and the KeyDown handler gives it back.
Imports GTA
Imports System.Windows.Forms
Imports System.Media
Imports GTA.Native


Namespace Menu
Public Class Menuscript : Inherits Script
    Dim InTabMenu As Boolean

    Dim TextSpawnInt As Integer

    Dim Font1 As GTA.Font
    Dim Font2 As GTA.Font

    Dim KeyNum As Integer


    Public Sub New()
        BindKey(Keys.Tab, AddressOf SwitchTabMenu)
        AddHandler PerFrameDrawing, AddressOf drawText
        AddHandler Tick, AddressOf DoSomeShitEveryInterval

        AddHandler KeyDown, AddressOf onKeyDown

        Font1 = New GTA.Font("Keyboard", 0.6F, CType(0, FontScaling))
        Font2 = New GTA.Font("BankGothic", 0.6F, CType(0, FontScaling))

    End Sub

    Private Sub DoSomeShitEveryInterval(sender As Object, e As EventArgs)

    End Sub


    Private Sub drawText(sender As Object, e As GraphicsEventArgs)
        ' ScreenUnits makes the DrawText coordinates below fractions of the screen, so 0.07 places
        ' the text near the top-left corner.
        e.Graphics.Scaling = FontScaling.ScreenUnits
        ' A nonzero TabMenuRC hides an open panel without clearing InTabMenu.
        If Not InTabMenu OrElse Not Properties.Settings.Default.TabMenuRC = 0 Then
            Exit Sub
        End If
        Native.Function.Call("DRAW_RECT", 0.05, 0.05, 0.23, 0.3, 200)
        e.Graphics.DrawText("Timetraveling Music Player", 0.07, 0.07, Font1)
        e.Graphics.DrawText(Properties.Settings.Default.RCDelorean, 0.07, 0.1, Font2)
    End Sub

    Private Sub SwitchTabMenu()
        ' Closing does not restore control here. Control comes back only through onKeyDown, which
        ' needs InTabMenu to still be set when it sees Tab.
        If Not InTabMenu AndAlso Properties.Settings.Default.TabMenuRC = 0 Then
            Player.CanControlCharacter = False
            InTabMenu = True
            Exit Sub
        End If

        If InTabMenu AndAlso Properties.Settings.Default.TabMenuRC = 0 Then
            InTabMenu = False
        End If
    End Sub

    Private Sub onKeyDown(sender As Object, e As GTA.KeyEventArgs)
        If Not InTabMenu OrElse Not e.Key = Windows.Forms.Keys.Tab Then
            Exit Sub
        End If
        Player.CanControlCharacter = True
    End Sub


    Private Sub TextSpawn(ByVal Tekst As String, ByVal Tijd As Integer)
        Native.Function.Call("BEGIN_TEXT_COMMAND_DISPLAY_HELP", "STRING", Tekst, Tijd, 1)
    End Sub
End Class
End Namespace
