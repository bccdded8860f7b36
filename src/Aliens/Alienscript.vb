Imports System.IO.Ports
Imports GTA

Namespace Aliens
Public Class Alienscript
    Inherits Script
    Sub New()
    End Sub

    ''' <summary>
    ''' Runs on every tick; when the Aliens setting is 1 it sets pedestrian and car density to zero,
    ''' reapplying this each frame.
    ''' </summary>
    Sub change(sender As Object, e As EventArgs) Handles Me.Tick
        ' Any other setting value leaves both densities as they were.
        If Not Properties.Settings.Default.Aliens = 1 Then Exit Sub
        World.PedDensity = 0.0F
        World.CarDensity = 0.0F
    End Sub
    Sub Time(sender As Object, e As EventArgs) Handles Me.Tick
        If Not Properties.Settings.Default.Aliens = 1 Then Exit Sub

    End Sub
    Private Sub keyup(sender As Object, e As GTA.KeyEventArgs) Handles Me.KeyDown
    End Sub
End Class
End Namespace
