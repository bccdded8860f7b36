' Runs a timed sequence through three Tick handlers. It runs while the player is in a vehicle
' whose model matches one of five string-table entries and the TailSmoke setting is 1. Tick2
' creates seven handles on the car through a native call, and jumped limits it to once per
' sequence. Tick1 waits, plays two sounds, creates seven more handles and then passes every stored
' handle to a second native. It then resets TailSmoke to 0 and jumped to False so a later sequence
' can start. The integer fields are shared so that Tick1 can pass on the handles Tick2 stored.
Imports GTA
Imports GTA.Native
Imports NAudio.Wave
Imports AppCore
Namespace TailSmoke
Public Class Smokescript
    Inherits GTA.Script

    Private targetcar As Vehicle
    ''' <summary>
    ''' The integer fields hold handles returned by the ReadString(1578) native. Tick1 fills h01R01,
    ''' h01L02, h02R03, h02L02, h01R03, h02L04 and frontred, and Tick2 fills h02R02, backred,
    ''' h01R04, h02R04, frontmax1, frontmax2 and h02L01.
    ''' </summary>
    Private h01R01 As Integer
    Private h02R01 As Integer
    Private backmax1 As Integer
    Private backmax2 As Integer
    Private h01R02 As Integer
    Private h02R02 As Integer
    Private backred As Integer
    Private h01R04 As Integer
    Private h02R04 As Integer
    Private frontmax1 As Integer
    Private frontmax2 As Integer
    Private h02L01 As Integer
    Private h02R03 As Integer
    Private h01L02 As Integer
    Private h02L02 As Integer
    Private h01R03 As Integer
    Private h02L04 As Integer
    Private frontred As Integer
    Private CleanThingy As Integer
    Private frontlight As Integer
    ''' <summary>
    ''' Captured at the start of Tick1, so every handle that Tick1 creates is tied to that car even
    ''' if the player's vehicle changes during the waits.
    ''' </summary>
    Private jumpcar As Vehicle
    ''' <summary>
    ''' Stays True from Tick2's spawn until the end of Tick1, so a second set of seven cannot
    ''' overwrite the stored handles before they are passed on.
    ''' </summary>
    Private jumped As Boolean


    Public Sub New()

    End Sub

    Private Sub Smokescript_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Tick
        ' AndAlso keeps CurrentVehicle from being read on foot; the five model tests use Or, so
        ' all of them are evaluated. Because smoke2H must still be 0, this sets smoke2H once.
        If Player.Character.isInVehicle AndAlso (Player.Character.CurrentVehicle.Model = StringTable.ReadString(246) Or Player.Character.CurrentVehicle.Model = StringTable.ReadString(257) Or Player.Character.CurrentVehicle.Model = StringTable.ReadString(281) Or Player.Character.CurrentVehicle.Model = StringTable.ReadString(268) Or Player.Character.CurrentVehicle.Model = StringTable.ReadString(292)) _
            AndAlso Properties.Settings.Default.TailSmoke = 1 AndAlso Properties.Settings.Default.smoke2H = 0 Then
            Properties.Settings.Default.smoke2H = 1
        End If

    End Sub

    Private Sub Smokescript_Tick1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Tick
        ' There is no jumped or smoke2H test here, so the sequence runs whenever TailSmoke is 1 in
        ' a matching car.
        If Player.Character.isInVehicle AndAlso (Player.Character.CurrentVehicle.Model = StringTable.ReadString(246) Or Player.Character.CurrentVehicle.Model = StringTable.ReadString(257) Or Player.Character.CurrentVehicle.Model = StringTable.ReadString(281) _
                                                                                        Or Player.Character.CurrentVehicle.Model = StringTable.ReadString(268) Or Player.Character.CurrentVehicle.Model = StringTable.ReadString(292)) _
                                                                                        AndAlso Properties.Settings.Default.TailSmoke = 1 Then
            jumpcar = Player.Character.CurrentVehicle
            ' The two waits give 3000 ms before the first sound starts.
            Wait(1500)
            Wait(1500)
            ' WaveChannel32 turns the WAV reader into a 32-bit float stream before
            ' DirectSoundOut.Init. Unpadded, it ends with the sound, so the playback stops and
            ' releases its sound buffers instead of playing silence for good.
            Dim SmokeWav As New NAudio.Wave.WaveFileReader(MediaResources.Smoke)
            Dim s1 As New NAudio.Wave.WaveChannel32(SmokeWav) With {.PadWithZeroes = False}
            Dim o As New NAudio.Wave.DirectSoundOut()

            ' Init must be called before Play.
            o.Init(s1)
            o.Play()
            ' The first group of handles is created 500 ms into the sound.
            Wait(500)
            ' The six calls with string 7986 differ only in the first number (-0.4 or 0.4) and the
            ' third (0.3, 0.4 or 0.5), forming a two-by-three set; the other numbers are shared.
            h01R01 = [Function].Call(Of Integer)(StringTable.ReadString(1578), StringTable.ReadString(7986), jumpcar, -0.4, -1.9, 0.4, -180.0, 100.0, 90.0, 2.0)
            h01L02 = [Function].Call(Of Integer)(StringTable.ReadString(1578), StringTable.ReadString(7986), jumpcar, -0.4, -1.9, 0.5, -180.0, 100.0, 90.0, 2.0)
            h02R03 = [Function].Call(Of Integer)(StringTable.ReadString(1578), StringTable.ReadString(7986), jumpcar, 0.4, -1.9, 0.4, -180.0, 100.0, 90.0, 2.0)
            h02L02 = [Function].Call(Of Integer)(StringTable.ReadString(1578), StringTable.ReadString(7986), jumpcar, 0.4, -1.9, 0.5, -180.0, 100.0, 90.0, 2.0)
            h01R03 = [Function].Call(Of Integer)(StringTable.ReadString(1578), StringTable.ReadString(7986), jumpcar, -0.4, -1.9, 0.3, -180.0, 100.0, 90.0, 2.0)
            h02L04 = [Function].Call(Of Integer)(StringTable.ReadString(1578), StringTable.ReadString(7986), jumpcar, 0.4, -1.9, 0.3, -180.0, 100.0, 90.0, 2.0)
            ' Uses a different string (8025) with zeros for the first three numbers.
            frontred = [Function].Call(Of Integer)(StringTable.ReadString(1578), StringTable.ReadString(8025), jumpcar, 0, 0, 0, -180.0, 100.0, 90.0, 2.0)
            Wait(1000)
            Wait(1000)
            Dim playerMP3 As New System.Media.SoundPlayer(MediaResources.plutonium)
            ' SoundPlayer.Play returns at once and plays in the background, so the 3100 ms wait
            ' runs while the sound plays.
            playerMP3.Play()
            Wait(3100)

            ' Handles are passed to the ReadString(1654) native in two batches: Tick1's own
            ' handles and CleanThingy first, then Tick2's seven after a further 2500 ms.
            [Function].Call(StringTable.ReadString(1654), h01R01)
            [Function].Call(StringTable.ReadString(1654), h02R03)
            [Function].Call(StringTable.ReadString(1654), h01L02)
            [Function].Call(StringTable.ReadString(1654), h02L02)
            [Function].Call(StringTable.ReadString(1654), h01R03)
            [Function].Call(StringTable.ReadString(1654), h02L04)
            [Function].Call(StringTable.ReadString(1654), frontred)
            [Function].Call(StringTable.ReadString(1654), CleanThingy)

            ' CleanUp becomes 1 between the two batches, 2500 ms before Tick2's handles are passed
            ' on.
            Properties.Settings.Default.CleanUp = 1
            Wait(2500)
            [Function].Call(StringTable.ReadString(1654), h02R02)
            [Function].Call(StringTable.ReadString(1654), backred)
            [Function].Call(StringTable.ReadString(1654), h01R04)
            [Function].Call(StringTable.ReadString(1654), h02R04)
            [Function].Call(StringTable.ReadString(1654), frontmax1)
            [Function].Call(StringTable.ReadString(1654), frontmax2)
            [Function].Call(StringTable.ReadString(1654), h02L01)
            ' Resetting TailSmoke to 0 stops Tick1 and Tick2 from running their blocks again until
            ' it is set back to 1, and clearing jumped lets Tick2 spawn for the next sequence.
            Properties.Settings.Default.TailSmoke = 0
            jumped = False
        End If
    End Sub

    ''' <summary>
    ''' Spawns seven effects on the current car once per sequence while TailSmoke is 1; jumped
    ''' keeps it from spawning again until Tick1 has removed them.
    ''' </summary>
    Private Sub Smokescript_Tick2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Tick
        If Player.Character.isInVehicle AndAlso (Player.Character.CurrentVehicle.Model = StringTable.ReadString(246) Or Player.Character.CurrentVehicle.Model = StringTable.ReadString(257) Or Player.Character.CurrentVehicle.Model = StringTable.ReadString(268) _
                                                                                        Or Player.Character.CurrentVehicle.Model = StringTable.ReadString(281) Or Player.Character.CurrentVehicle.Model = StringTable.ReadString(292)) _
                                                                                        AndAlso Properties.Settings.Default.TailSmoke = 1 AndAlso Not jumped Then
            ' Set before spawning, so the next tick's check fails even while this sequence is
            ' still running.
            jumped = True
            Dim car As Vehicle = Player.Character.CurrentVehicle
            ' All seven use the numbers 0, 2, 0 and 0.4 and differ only in the string (8068 or
            ' 8103) and the fifth number (0, 180 or 0.9). h02R02 and frontmax2 get identical
            ' arguments, as do backred and h02L01, and h02R04 and frontmax1.
            h02R02 = [Function].Call(Of Integer)(StringTable.ReadString(1578), StringTable.ReadString(8068), car, 0, 2, 0, 0, 0, 0, 0.4)
            backred = [Function].Call(Of Integer)(StringTable.ReadString(1578), StringTable.ReadString(8068), car, 0, 2, 0, 0, 180, 0, 0.4)
            h01R04 = [Function].Call(Of Integer)(StringTable.ReadString(1578), StringTable.ReadString(8068), car, 0, 2, 0, 0, 0.9, 0, 0.4)
            h02R04 = [Function].Call(Of Integer)(StringTable.ReadString(1578), StringTable.ReadString(8103), car, 0, 2, 0, 0, 0.9, 0, 0.4)
            frontmax1 = [Function].Call(Of Integer)(StringTable.ReadString(1578), StringTable.ReadString(8103), car, 0, 2, 0, 0, 0.9, 0, 0.4)
            frontmax2 = [Function].Call(Of Integer)(StringTable.ReadString(1578), StringTable.ReadString(8068), car, 0, 2, 0, 0, 0, 0, 0.4)
            h02L01 = [Function].Call(Of Integer)(StringTable.ReadString(1578), StringTable.ReadString(8068), car, 0, 2, 0, 0, 180, 0, 0.4)
        End If
    End Sub

    Private Sub Smokescript_KeyDown(ByVal sender As Object, ByVal e As GTA.KeyEventArgs) Handles Me.KeyDown
        'Key Down Event Handler                 NOTE* only use for simple key checking or menu checking, use KeyPressDelegate for most other things
    End Sub

End Class
End Namespace
