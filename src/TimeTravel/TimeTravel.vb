' Runs a time-circuit dashboard for five specific vehicle models in a game script: numpad keys
' fill a twelve-slot digit buffer, Enter turns that buffer into a destination string, and
' per-frame drawing renders the destination, present and last-departed rows. All three rows are
' read with one 13-character layout. Several Tick handlers run on every script tick. One starts
' and stops the spark sound and door lock around a speed threshold, one performs the jump when the
' car is armed and fast enough, and others copy values to and from My.Settings, which this class
' reads and writes as shared state. A jump saves the pre-jump present as LastDeparted, makes the
' entered date the new present, and sets ReleadFusion to 0, so no further jump can start until
' that setting is 1 again. Two timers drive the colon blink and the staggered reveal of the
' destination row after an entry.
Imports GTA
Imports GTA.Native
Imports System.Media
Imports System.Threading
Imports System.Drawing
Imports System.Windows.Forms
Imports AppCore

Namespace TimeTravel
''' <summary>
''' As a Script subclass, the class receives Tick, KeyDown and PerFrameDrawing through the Handles
''' clauses below. Every handler shares the instance fields declared here and has no other channel
''' between them, so a field written in one handler is what the next drawing or tick sees.
''' </summary>
Public Class TimeTravel
    Inherits Script
    ''' <summary>
    ''' Toggles BlinkTimBlink every 500 ms while the mode is on. All three row colons read that one
    ''' flag, so they blink in step.
    ''' </summary>
    Private WithEvents TimBlink As GTA.Timer
    ''' <summary>
    ''' Used as a one-shot timer. The Enter handler starts it after a full or date-only entry, and
    ''' its first tick, 600 ms later, reveals the destination row piece by piece and then stops the
    ''' timer.
    ''' </summary>
    Private WithEvents TimBlink2 As GTA.Timer
    ''' <summary>
    ''' Starts true. The cutscene branch of TimeTravel_Tick clears it while the car is hidden and
    ''' sets it again after reentry.
    ''' </summary>
    Dim FenmeRelKITTDayWeek As Boolean = True
    ''' <summary>
    ''' Only OnOff flips this flag. The keypad handler, the main drawing handler, the spark handler
    ''' and the jump handler all require it to be true.
    ''' </summary>
    Dim TimeTravelMode As Boolean = False
    ''' <summary>
    ''' The slot, from 1 to 12, that the next SetValue call fills. It wraps from 13 back to 1, so
    ''' after n digit presses starting from 1 it reads n+1. The Enter handler uses that value to
    ''' tell a 4-, 8- or 12-digit entry apart.
    ''' </summary>
    Dim DigitPos As Integer = 1
    Dim MonthBlank As Texture = Resources.GetTexture(StringTable.ReadString(554))
    ''' <summary>
    ''' Single-character digit strings, one per slot, written by SetValue. They keep their values
    ''' between entries: only the slots a new entry reaches are overwritten, and the Enter handler
    ''' concatenates whatever each slot holds.
    ''' </summary>
    Dim iHourT As String = StringTable.ReadString(145)
    Dim iHourO As String = StringTable.ReadString(163)
    Dim iMinuteT As String = StringTable.ReadString(145)
    Dim iMinuteO As String = StringTable.ReadString(145)
    Dim iMonthT As String = StringTable.ReadString(145)
    Dim iMonthO As String = StringTable.ReadString(145)
    Dim iYear1 As String = StringTable.ReadString(148)
    Dim iYear2 As String = StringTable.ReadString(172)
    Dim iYear3 As String = StringTable.ReadString(160)
    Dim iYear4 As String = StringTable.ReadString(160)
    Dim iDayT As String = StringTable.ReadString(145)
    Dim iDayO As String = StringTable.ReadString(160)
    ''' <summary>
    ''' Composed values built from the slots by the Enter handler. A jump copies iMonth, iDay and
    ''' iYear into the present, and passes iHour and iMinute through CInt to native calls, so those
    ''' two must stay numeric.
    ''' </summary>
    Dim iMonth As String = StringTable.ReadString(121)
    Dim iDay As String = StringTable.ReadString(49)
    Dim iYear As String = StringTable.ReadString(591)
    Dim iHour As String = StringTable.ReadString(61)
    Dim iMinute As String = StringTable.ReadString(236)
    ''' <summary>
    ''' When built by the Enter handler, this holds month (0–1), day (2–3), year (4–7), hour (8–9),
    ''' minute (10–11) and a mark character (12). That is the same shape CurData returns, so one
    ''' indexing scheme draws every row.
    ''' </summary>
    Dim DestinationTime As String = StringTable.ReadString(600)
    ''' <summary>
    ''' Assigned only during a jump, from CurData() taken while CurrentMonth, CurrentDay and
    ''' CurrentYear still hold the pre-jump date.
    ''' </summary>
    Dim LastDeparted As String = StringTable.ReadString(627)
    ''' <summary>
    ''' The date part of the present. CurData prefixes these three fields to the game clock, and
    ''' they change only through the TimeReadyCheck copy in delorean_tick2 or during a jump.
    ''' </summary>
    Dim CurrentMonth As String = StringTable.ReadString(109)
    Dim CurrentDay As String = StringTable.ReadString(654)
    Dim CurrentYear As String = StringTable.ReadString(659)
    ''' <summary>
    ''' Recomputed on every tick in delorean_tick2, and set to false again by both jump branches.
    ''' </summary>
    Dim FixNeeded As Boolean = False
    ''' <summary>
    ''' Selects the jump branch in TimeTravel_Tick: true takes the immediate jump, false takes the
    ''' longer sequence with fire trails and screen fade. InstCut toggles it and mirrors it into
    ''' My.Settings.InstaCut.
    ''' </summary>
    Dim Instacut As Boolean = False
    ''' <summary>
    ''' Latch set by delorean_pressed_2 when the scaled speed reaches 85 and cleared when it drops
    ''' below. The latch keeps the spark sound and door lock from restarting on every tick, and
    ''' TimeTravel_Tick only jumps while it is set.
    ''' </summary>
    Dim BattaryStorm As Boolean = False
    ''' <summary>
    ''' Visibility flags for the four blocks of the destination row. TimBlink2_Tick clears them and
    ''' then turns them back on in order.
    ''' </summary>
    Dim ShowMonth As Boolean = True
    Dim ShowDay As Boolean = True
    Dim ShowYear As Boolean = True
    Dim ShowTime As Boolean = True
    ''' <summary>
    ''' Declares eleven slots, and the constructor fills indices 0 through 9. Each digit is drawn as
    ''' Num(CInt(char)), so any character at a digit position that is not 0–9 makes the drawing call
    ''' throw.
    ''' </summary>
    Public Num(10) As Texture
    ''' <summary>
    ''' The month row sprite is chosen by comparing the two-character month with twelve table
    ''' entries. The same twelve entries appear in delorean_tick and in the Enter handler's day
    ''' limits.
    ''' </summary>
    Public Jan As Texture = Resources.GetTexture(StringTable.ReadString(668))
    Public Feb As Texture = Resources.GetTexture(StringTable.ReadString(683))
    Public Mar As Texture = Resources.GetTexture(StringTable.ReadString(698))
    Public Apr As Texture = Resources.GetTexture(StringTable.ReadString(713))
    Public May As Texture = Resources.GetTexture(StringTable.ReadString(728))
    Public Jun As Texture = Resources.GetTexture(StringTable.ReadString(743))
    Public Jul As Texture = Resources.GetTexture(StringTable.ReadString(758))
    Public Aug As Texture = Resources.GetTexture(StringTable.ReadString(773))
    Public Sep As Texture = Resources.GetTexture(StringTable.ReadString(788))
    Public Oct As Texture = Resources.GetTexture(StringTable.ReadString(803))
    Public Nov As Texture = Resources.GetTexture(StringTable.ReadString(818))
    Public Dec As Texture = Resources.GetTexture(StringTable.ReadString(833))
    ''' <summary>
    ''' The destination row draws DuePunti as its colon and PuntoSu or PuntoGiu as its mark. The
    ''' other two rows use their own colon and dot textures declared below.
    ''' </summary>
    Public DuePunti As Texture = Resources.GetTexture(StringTable.ReadString(848))
    ''' <summary>
    ''' Empty and Fusing both occupy the strip just above the panel. Delorean_PerFrameDrawing picks
    ''' between them by My.Settings.ReleadFusion.
    ''' </summary>
    Public Empty As Texture = Resources.GetTexture(StringTable.ReadString(861))
    Dim Fusing As Texture = Resources.GetTexture(StringTable.ReadString(878))
    Public PuntoSu As Texture = Resources.GetTexture(StringTable.ReadString(897))
    Public PuntoGiu As Texture = Resources.GetTexture(StringTable.ReadString(920))
    ''' <summary>
    ''' The last of the five accepted vehicle models gets TrainPanel, and the other four get
    ''' PanelBackground. Both are drawn in the same rectangle.
    ''' </summary>
    Dim PanelBackground As Texture = Resources.GetTexture(StringTable.ReadString(945))
    Dim TrainPanel As Texture = Resources.GetTexture(StringTable.ReadString(964))
    ''' <summary>
    ''' ColonGold is the colon in the last-departed row and ColonGreen the colon in the present row.
    ''' Both are drawn only while BlinkTimBlink is true.
    ''' </summary>
    Dim ColonGold As Texture = Resources.GetTexture(StringTable.ReadString(999))
    Dim ColonGreen As Texture = Resources.GetTexture(StringTable.ReadString(1048))
    Dim ExtraSprite1 As Texture = Resources.GetTexture(StringTable.ReadString(1095))
    Dim ExtraSprite2 As Texture = Resources.GetTexture(StringTable.ReadString(1156))
    Dim ExtraSprite3 As Texture = Resources.GetTexture(StringTable.ReadString(1201))
    ''' <summary>
    ''' Drawn thirteen times by BlankLastDeparted_PerFrameDrawing to fill the last-departed row
    ''' before the first jump.
    ''' </summary>
    Dim BlankDigit As Texture = Resources.GetTexture(StringTable.ReadString(1260))
    ''' <summary>
    ''' Unlike the destination marks, these four dot sprites are drawn over the whole panel
    ''' rectangle (0.78, 0.36, 0.21, 0.19) rather than at a digit position.
    ''' </summary>
    Dim GoldDotUp As Texture = Resources.GetTexture(StringTable.ReadString(1299))
    Dim GoldDotDown As Texture = Resources.GetTexture(StringTable.ReadString(1314))
    Dim GreenDotDown As Texture = Resources.GetTexture(StringTable.ReadString(1329))
    Dim GreenDotUp As Texture = Resources.GetTexture(StringTable.ReadString(1342))
    ''' <summary>
    ''' Colon phase shared by all rows. TimBlink flips it, and TimBlink2_Tick forces it false and
    ''' then true during the reveal.
    ''' </summary>
    Dim BlinkTimBlink As Boolean = True
    ''' <summary>
    ''' ShowDestination is false between an Enter press and the TimBlink2 tick. ShowLastDeparted
    ''' stays false until the first jump, which is the only code that sets it.
    ''' </summary>
    Dim ShowDestination As Boolean = True
    Dim ShowLastDeparted As Boolean = False
    ''' <summary>
    ''' Set true by SetValue, and no code in this class sets it back to false. Once any digit has
    ''' been entered, the Enter handler's guard therefore always passes.
    ''' </summary>
    Dim keyno As Boolean = False
    ''' <summary>
    ''' Scratch values shared by both drawing handlers: cursor position, digit pitch, digit width
    ''' and string index. Every row resets them before use, so no value carries meaning from one
    ''' frame to the next.
    ''' </summary>
    Public Delta As Single
    Public I As Integer
    Public PosX As Single
    Public PosY As Single
    Public W As Single
    ''' <summary>
    ''' maand, jaar and dag briefly hold the CS settings in delorean_tick2 before they are copied
    ''' into the present fields.
    ''' </summary>
    Public maand, jaar, dag, maandint, jaarint, dayofweek, dagint As String
    Public dayofweekint As Integer
    Dim str1 As String
    ''' <summary>
    ''' Working buffer for CurData, overwritten on every call. Any value read from it lasts only
    ''' until the next CurData call.
    ''' </summary>
    Public str2 As String
    Dim LastUpdate As Date
    Dim TimeReady As Boolean
    Dim Done As Boolean
    Dim TimeSet As Boolean
    Dim SubtractArmed As Boolean
    ''' <summary>
    ''' Built once in the constructor from a resource stream. delorean_pressed_2 plays it when the
    ''' speed threshold is crossed, and it is stopped when the speed falls back or at the end of the
    ''' cutscene jump.
    ''' </summary>
    Public Soundplayer As System.Media.SoundPlayer
    Public CoilSound As System.Threading.Thread
    ''' <summary>
    ''' Keys.Add toggles the mode, Keys.Multiply toggles Instacut, and Keys.Subtract is bound to
    ''' Refuel. Both timers are created here but not started: OnOff starts TimBlink and the Enter
    ''' handler starts TimBlink2.
    ''' </summary>
    Sub New()
        BindKey(Keys.Add, New KeyPressDelegate(AddressOf OnOff))
        BindKey(Keys.Subtract, New KeyPressDelegate(AddressOf Refuel))
        BindKey(Keys.Multiply, New KeyPressDelegate(AddressOf InstCut))
        TimBlink = New GTA.Timer()
        TimBlink.Interval = 500
        TimBlink2 = New GTA.Timer()
        TimBlink2.Interval = 600
        ' Sets the script's Tick interval to 1 ms, which all six Tick handlers below share.
        Interval = 1
        ' The digit sprites are loaded into Num by index, so Num(d) draws digit d.
        Num(0) = Resources.GetTexture(StringTable.ReadString(1355))
        Num(1) = Resources.GetTexture(StringTable.ReadString(1366))
        Num(2) = Resources.GetTexture(StringTable.ReadString(1377))
        Num(3) = Resources.GetTexture(StringTable.ReadString(1388))
        Num(4) = Resources.GetTexture(StringTable.ReadString(1399))
        Num(5) = Resources.GetTexture(StringTable.ReadString(1410))
        Num(6) = Resources.GetTexture(StringTable.ReadString(1421))
        Num(7) = Resources.GetTexture(StringTable.ReadString(1432))
        Num(8) = Resources.GetTexture(StringTable.ReadString(1443))
        Num(9) = Resources.GetTexture(StringTable.ReadString(1454))

        ' SoundPlayer is given the resource stream here, and Play in delorean_pressed_2 reads from
        ' it.
        Soundplayer = New System.Media.SoundPlayer(MediaResources.TimeTravel_sparks)
    End Sub
    ''' <summary>
    ''' Runs on every tick while RadioControl is 1 and writes the RCMonth counterpart of iMonth
    ''' through twelve paired table entries. iMonth changes only on Enter, so each tick rewrites the
    ''' same value, and a month matching none of the twelve leaves RCMonth unchanged.
    ''' </summary>
    Sub delorean_tick(sender As Object, e As EventArgs) Handles MyBase.Tick
        If My.Settings.RadioControl = 1 Then
            If iMonth = StringTable.ReadString(1) Then
                My.Settings.RCMonth = StringTable.ReadString(6)
            ElseIf iMonth = StringTable.ReadString(13) Then
                My.Settings.RCMonth = StringTable.ReadString(18)
            ElseIf iMonth = StringTable.ReadString(25) Then
                My.Settings.RCMonth = StringTable.ReadString(30)
            ElseIf iMonth = StringTable.ReadString(37) Then
                My.Settings.RCMonth = StringTable.ReadString(42)
            ElseIf iMonth = StringTable.ReadString(49) Then
                My.Settings.RCMonth = StringTable.ReadString(54)
            ElseIf iMonth = StringTable.ReadString(61) Then
                My.Settings.RCMonth = StringTable.ReadString(66)
            ElseIf iMonth = StringTable.ReadString(73) Then
                My.Settings.RCMonth = StringTable.ReadString(78)
            ElseIf iMonth = StringTable.ReadString(85) Then
                My.Settings.RCMonth = StringTable.ReadString(90)
            ElseIf iMonth = StringTable.ReadString(97) Then
                My.Settings.RCMonth = StringTable.ReadString(102)
            ElseIf iMonth = StringTable.ReadString(109) Then
                My.Settings.RCMonth = StringTable.ReadString(114)
            ElseIf iMonth = StringTable.ReadString(121) Then
                My.Settings.RCMonth = StringTable.ReadString(126)
            ElseIf iMonth = StringTable.ReadString(133) Then
                My.Settings.RCMonth = StringTable.ReadString(138)
            End If
        End If
    End Sub
    Sub delorean_tick1(sender As Object, e As EventArgs) Handles MyBase.Tick
    End Sub
    ''' <summary>
    ''' Runs on every tick. It copies a requested present date from settings, recomputes FixNeeded,
    ''' and publishes the current display string to My.Settings.CurData.
    ''' </summary>
    Sub delorean_tick2(sender As Object, e As EventArgs) Handles MyBase.Tick
        ' TimeReadyCheck works as a one-shot request flag. When it is 1, the CS month, year and
        ' day become the present date, and the flag is set back to 0 so the copy does not run
        ' again until the setting is raised once more.
        If My.Settings.TimeReadyCheck = 1 Then
            maand = My.Settings.CSMonth
            jaar = My.Settings.CSYear
            dag = My.Settings.CSDay
            ' Waits 1 ms between reading the three settings and assigning them to CurrentMonth,
            ' CurrentYear and CurrentDay.
            Wait(1)
            CurrentMonth = maand
            CurrentYear = jaar
            CurrentDay = dag
            TimeReady = True
            My.Settings.TimeReadyCheck = 0
        End If
        ' FixNeeded is true only while ReleadFusion is 1, the player is in a vehicle, and the
        ' scaled speed is under 80. Any other combination clears it on the same tick.
        If My.Settings.ReleadFusion = 1 AndAlso Player.Character.isInVehicle() AndAlso Player.Character.CurrentVehicle.Speed * 2.7 < 80 Then
            FixNeeded = True
        Else
            FixNeeded = False
        End If
        If My.Settings.ReleadFusion = 0 AndAlso Player.Character.isInVehicle() AndAlso Player.Character.CurrentVehicle.Speed * 2.7 >= 88 AndAlso isKeyPressed(Keys.Subtract) Then
            SubtractArmed = True
        End If
        ' Refreshed on every tick, so the published value follows the game clock minute by minute.
        My.Settings.CurData = CurData()
    End Sub
    ''' <summary>
    ''' Builds the present row's string from the date fields plus a padded game clock. For example,
    ''' at 09:05 the minutes become "05" and the hours give "0905/", while at 14:30 the result ends
    ''' in "1430:". The mark is "/" for hours 0–11 and ":" for hours 12–23, and the drawing code
    ''' picks the up or down dot from that last character.
    ''' </summary>
    Public Function CurData() As String
        Select Case World.CurrentDayTime.Minutes
            ' Pads minutes below 10 to two characters, so minute 5 becomes "05" and the hour and
            ' minute always take four characters together.
            Case 0, 1, 2, 3, 4, 5, 6, 7, 8, 9
                str2 = "0" & World.CurrentDayTime.Minutes
            Case Else
                str2 = World.CurrentDayTime.Minutes
        End Select
        Select Case World.CurrentDayTime.Hours
            ' Hours 0–9 are padded with a leading zero and followed by "/".
            Case 0, 1, 2, 3, 4, 5, 6, 7, 8, 9
                str2 = "0" & World.CurrentDayTime.Hours & "" & str2 & "/"

            ' Hours 10 and 11 are already two digits, so they need no padding, but they still take
            ' the "/" mark.
            Case 10, 11
                str2 = "" & World.CurrentDayTime.Hours & "" & str2 & "/"

            ' Hours 12–23 take the ":" mark, which marks the second half of the day.
            Case 12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 22, 23
                str2 = "" & World.CurrentDayTime.Hours & "" & str2 & ":"

            ' World.CurrentDayTime.Hours is 0–23, so this branch is reached only for a value
            ' outside that range.
            Case Else
                str2 = "0" & World.CurrentDayTime.Hours & "" & str2 & ":"
        End Select
        ' The drawing reads month at 0–1, day at 2–3 and year at 4–7. CurrentMonth and CurrentDay
        ' must therefore be two characters and CurrentYear four, or every later index shifts.
        Return CurrentMonth & CurrentDay & CurrentYear & str2

    End Function
    ''' <summary>
    ''' Appends the hour and minute strings and a half-day mark in the same shape CurData uses. With
    ''' Option Strict off, Select Case compares the string numerically, so "09" matches Case 9 and
    ''' returns "09" &amp; m &amp; "/" unchanged. For 13–23, Int(h) turns "14" into 14, which prints
    ''' the same two digits. An hour above 23 returns "", which would leave DestinationTime without
    ''' its last five characters, so the Enter handler replaces such hours before calling.
    ''' </summary>
    Public Function GetTime(h As String, m As String) As String
        Select Case h
            Case 0
                Return h & m & "/"
            Case 1
                Return h & m & "/"
            Case 2
                Return h & m & "/"
            Case 3
                Return h & m & "/"
            Case 4
                Return h & m & "/"
            Case 5
                Return h & m & "/"
            Case 6
                Return h & m & "/"
            Case 7
                Return h & m & "/"
            Case 8
                Return h & m & "/"
            Case 9
                Return h & m & "/"
            Case 10
                Return h & m & "/"
            Case 11
                Return h & m & "/"
            Case 12
                Return h & m & ":"
            Case 13
                Return "" & Int(h) & m & ":"
            Case 14
                Return "" & Int(h) & m & ":"
            Case 15
                Return "" & Int(h) & m & ":"
            Case 16
                Return "" & Int(h) & m & ":"
            Case 17
                Return "" & Int(h) & m & ":"
            Case 18
                Return "" & Int(h) & m & ":"
            Case 19
                Return "" & Int(h) & m & ":"
            Case 20
                Return "" & Int(h) & m & ":"
            Case 21
                Return "" & Int(h) & m & ":"
            Case 22
                Return "" & Int(h) & m & ":"
            Case 23
                Return "" & Int(h) & m & ":"
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' Toggles Instacut only while the player sits in one of the five models, RadioControl is 0 and
    ''' the scaled speed is below 80. Outside those conditions the Multiply key changes nothing.
    ''' Both branches make the same native call with different table arguments and then write the
    ''' matching 0 or 1 into My.Settings.InstaCut.
    ''' </summary>
    Public Sub InstCut()
        ' The first And is evaluated before AndAlso. If the player is not in a vehicle, evaluation
        ' stops there and CurrentVehicle is never read.
        If Instacut And Player.Character.isInVehicle() AndAlso
            (Player.Character.CurrentVehicle.Model = StringTable.ReadString(246) Or
             Player.Character.CurrentVehicle.Model = StringTable.ReadString(257) Or
             Player.Character.CurrentVehicle.Model = StringTable.ReadString(268) Or
             Player.Character.CurrentVehicle.Model = StringTable.ReadString(281) Or
             Player.Character.CurrentVehicle.Model = StringTable.ReadString(292)) AndAlso
            My.Settings.RadioControl = 0 AndAlso Player.Character.CurrentVehicle.Speed * 2.7 < 80 Then
            Instacut = False
            ' The immediate-jump setting takes effect when this native call runs with the first of
            ' the two arguments.
            GTA.Native.Function.Call(StringTable.ReadString(309), StringTable.ReadString(330))
            My.Settings.InstaCut = 0
        Else
            If Not Instacut And Player.Character.isInVehicle() AndAlso
                (Player.Character.CurrentVehicle.Model = StringTable.ReadString(246) Or
                 Player.Character.CurrentVehicle.Model = StringTable.ReadString(257) Or
                 Player.Character.CurrentVehicle.Model = StringTable.ReadString(268) Or
                 Player.Character.CurrentVehicle.Model = StringTable.ReadString(281) Or
                 Player.Character.CurrentVehicle.Model = StringTable.ReadString(292)) AndAlso
                My.Settings.RadioControl = 0 AndAlso Player.Character.CurrentVehicle.Speed * 2.7 < 80 Then
                ' Setting Instacut true makes the next jump in TimeTravel_Tick the immediate one.
                Instacut = True
                GTA.Native.Function.Call(StringTable.ReadString(309), StringTable.ReadString(347))
                My.Settings.InstaCut = 1
            End If
        End If
    End Sub
    Public Sub OnOff()
        ' Entering the mode resets DigitPos to the first slot and starts the colon blink. Leaving
        ' it stops the blink and clears SparksAndFire and FenmeRelKITTTwinkle.
        If Player.Character.isInVehicle() AndAlso
            (Player.Character.CurrentVehicle.Model = StringTable.ReadString(246) Or
             Player.Character.CurrentVehicle.Model = StringTable.ReadString(257) Or
             Player.Character.CurrentVehicle.Model = StringTable.ReadString(268) Or
             Player.Character.CurrentVehicle.Model = StringTable.ReadString(281) Or
             Player.Character.CurrentVehicle.Model = StringTable.ReadString(292)) Then
            ' Outside the five models the Add key is ignored, so the mode can only be switched on
            ' or off while in one of those cars.
            If TimeTravelMode Then
                TimeTravelMode = False
                ' Stopping TimBlink freezes BlinkTimBlink at whatever value it had last, but no
                ' row is drawn while the mode is off.
                TimBlink.Stop()
                My.Computer.Audio.Play(MediaResources.input_off, AudioPlayMode.Background)
                My.Settings.SparksAndFire = 0
                My.Settings.FenmeRelKITTTwinkle = 0
            Else
                TimeTravelMode = True
                DigitPos = 1
                TimBlink.Start()
                My.Computer.Audio.Play(MediaResources.input_on, AudioPlayMode.Background)
                My.Settings.SparksAndFire = 1
                My.Settings.FenmeRelKITTTwinkle = 1
            End If
        End If
    End Sub
    ''' <summary>
    ''' Receives the Keys.Subtract binding from the constructor and has an empty body.
    ''' delorean_tick2 reads the same key separately through isKeyPressed.
    ''' </summary>
    Public Sub Refuel()
    End Sub


    ''' <summary>
    ''' Writes one digit into the slot named by DigitPos and then advances DigitPos. It is called
    ''' only from the keypad handler, which already requires the mode to be on.
    ''' </summary>
    Public Sub SetValue(num As String)
        If Player.Character.isInVehicle() AndAlso
            (Player.Character.CurrentVehicle.Model = StringTable.ReadString(246) Or
             Player.Character.CurrentVehicle.Model = StringTable.ReadString(257) Or
             Player.Character.CurrentVehicle.Model = StringTable.ReadString(268) Or
             Player.Character.CurrentVehicle.Model = StringTable.ReadString(281) Or
             Player.Character.CurrentVehicle.Model = StringTable.ReadString(292)) Then
            ' Each case compares DigitPos with an integer parsed from the string table, giving the
            ' slot order month tens, month ones, day tens, day ones, four year digits, hour tens,
            ' hour ones, minute tens, minute ones.
            Select Case DigitPos
                Case CInt(StringTable.ReadString(148))
                    iMonthT = num
                Case CInt(StringTable.ReadString(151))
                    iMonthO = num
                Case CInt(StringTable.ReadString(154))
                    iDayT = num
                Case CInt(StringTable.ReadString(157))
                    iDayO = num
                Case CInt(StringTable.ReadString(160))
                    iYear1 = num
                Case CInt(StringTable.ReadString(163))
                    iYear2 = num
                Case CInt(StringTable.ReadString(166))
                    iYear3 = num
                Case CInt(StringTable.ReadString(169))
                    iYear4 = num
                Case CInt(StringTable.ReadString(172))
                    iHourT = num
                Case CInt(StringTable.ReadString(109))
                    iHourO = num
                Case CInt(StringTable.ReadString(121))
                    iMinuteT = num
                Case CInt(StringTable.ReadString(133))
                    iMinuteO = num
            End Select
            ' DigitPos advances even when no case matched. The position count therefore always
            ' equals the number of presses, which the Enter handler relies on.
            DigitPos += 1
            keyno = True
            ' Wraps after the twelfth digit. A complete twelve-digit entry leaves DigitPos at 1,
            ' which the Enter handler treats as a full date and time.
            If DigitPos = 13 Then
                DigitPos = 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws three rows: destination at PosY 0.377 in OrangeRed, present at 0.443 in green, and
    ''' last departed at 0.509 in Goldenrod. Nothing is drawn unless the mode is on, FenmeRelKITTDayWeek
    ''' is true and the car is one of the five models.
    ''' </summary>
    Private Sub Delorean_PerFrameDrawing(sender As Object, e As GraphicsEventArgs) Handles Me.PerFrameDrawing
        Dim rect As RectangleF
        Dim digit As Char
        Dim destMonth, presentMonth, presentMark, lastMonth, lastMark As String
        If TimeTravelMode And Player.Character.isInVehicle() And FenmeRelKITTDayWeek AndAlso
            (Player.Character.CurrentVehicle.Model = StringTable.ReadString(246) Or
             Player.Character.CurrentVehicle.Model = StringTable.ReadString(257) Or
             Player.Character.CurrentVehicle.Model = StringTable.ReadString(268) Or
             Player.Character.CurrentVehicle.Model = StringTable.ReadString(281) Or
             Player.Character.CurrentVehicle.Model = StringTable.ReadString(292)) Then
            ' Switches the drawing to screen units, so every rectangle below is a fraction of the
            ' screen. For example, the panel at x 0.78 with width 0.21 reaches 0.99.
            e.Graphics.Scaling = FontScaling.ScreenUnits
            ' The two model checks cover complementary cases, so exactly one panel texture is
            ' drawn under the rows on every frame that passes the outer condition.
            If Player.Character.CurrentVehicle.Model <> StringTable.ReadString(292) Then
                rect = New RectangleF(0.78F, 0.36F, 0.21F, 0.19F)
                e.Graphics.DrawSprite(PanelBackground, rect, Color.Transparent)
            End If
            If Player.Character.CurrentVehicle.Model = StringTable.ReadString(292) Then
                rect = New RectangleF(0.78F, 0.36F, 0.21F, 0.19F)
                e.Graphics.DrawSprite(TrainPanel, rect, Color.Transparent)
            End If

            ' ReleadFusion is 1 while the car is armed, and the jump handler requires that value.
            ' After a jump it is set to 0, so the strip shows Empty until the setting is raised
            ' again.
            If My.Settings.ReleadFusion = 0 Then
                PosX = 0.78F
                PosY = 0.33F
                rect = New RectangleF(PosX, PosY, 0.21F, 0.019F)
                e.Graphics.DrawSprite(Empty, rect, Color.Transparent)
            Else
                PosX = 0.78F
                PosY = 0.33F
                rect = New RectangleF(PosX, PosY, 0.21F, 0.019F)
                e.Graphics.DrawSprite(Fusing, rect, Color.Transparent)
            End If

            ' The whole destination row is skipped while ShowDestination is false, which is the
            ' window between an Enter press and the TimBlink2 tick.
            If ShowDestination Then
                PosX = 0.79F
                PosY = 0.377F
                Delta = 0.011F
                W = 0.01F

                I = 0
                ' The month is always the first two characters, so Substring(0, 2) needs a string
                ' of at least two characters.
                destMonth = DestinationTime.Substring(I, 2)
                ' The month block moves neither PosX nor I. The day block adds the month sprite's
                ' 0.033 width itself, so the later positions are the same whether or not the month
                ' is shown.
                If ShowMonth Then
                    ' MonthBlank is drawn when the month equals the same table entry that the
                    ' Enter handler treats as a month input error.
                    If destMonth = StringTable.ReadString(236) Then
                        rect = New RectangleF(PosX, PosY, 0.033F, 0.022F)
                        e.Graphics.DrawSprite(MonthBlank, rect, Color.OrangeRed)
                    End If
                    If destMonth = StringTable.ReadString(1) Then
                        rect = New RectangleF(PosX, PosY, 0.033F, 0.022F)
                        e.Graphics.DrawSprite(Jan, rect, Color.OrangeRed)
                    ElseIf destMonth = StringTable.ReadString(13) Then
                        rect = New RectangleF(PosX, PosY, 0.033F, 0.022F)
                        e.Graphics.DrawSprite(Feb, rect, Color.OrangeRed)
                    ElseIf destMonth = StringTable.ReadString(25) Then
                        rect = New RectangleF(PosX, PosY, 0.033F, 0.022F)
                        e.Graphics.DrawSprite(Mar, rect, Color.OrangeRed)
                    ElseIf destMonth = StringTable.ReadString(37) Then
                        rect = New RectangleF(PosX, PosY, 0.033F, 0.022F)
                        e.Graphics.DrawSprite(Apr, rect, Color.OrangeRed)
                    ElseIf destMonth = StringTable.ReadString(49) Then
                        rect = New RectangleF(PosX, PosY, 0.033F, 0.022F)
                        e.Graphics.DrawSprite(May, rect, Color.OrangeRed)
                    ElseIf destMonth = StringTable.ReadString(61) Then
                        rect = New RectangleF(PosX, PosY, 0.033F, 0.022F)
                        e.Graphics.DrawSprite(Jun, rect, Color.OrangeRed)
                    ElseIf destMonth = StringTable.ReadString(73) Then
                        rect = New RectangleF(PosX, PosY, 0.033F, 0.022F)
                        e.Graphics.DrawSprite(Jul, rect, Color.OrangeRed)
                    ElseIf destMonth = StringTable.ReadString(85) Then
                        rect = New RectangleF(PosX, PosY, 0.033F, 0.022F)
                        e.Graphics.DrawSprite(Aug, rect, Color.OrangeRed)
                    ElseIf destMonth = StringTable.ReadString(97) Then
                        rect = New RectangleF(PosX, PosY, 0.033F, 0.022F)
                        e.Graphics.DrawSprite(Sep, rect, Color.OrangeRed)
                    ElseIf destMonth = StringTable.ReadString(109) Then
                        rect = New RectangleF(PosX, PosY, 0.033F, 0.022F)
                        e.Graphics.DrawSprite(Oct, rect, Color.OrangeRed)
                    ElseIf destMonth = StringTable.ReadString(121) Then
                        rect = New RectangleF(PosX, PosY, 0.033F, 0.022F)
                        e.Graphics.DrawSprite(Nov, rect, Color.OrangeRed)
                    ElseIf destMonth = StringTable.ReadString(133) Then
                        rect = New RectangleF(PosX, PosY, 0.033F, 0.022F)
                        e.Graphics.DrawSprite(Dec, rect, Color.OrangeRed)
                    End If
                End If

                ' Starting from x 0.79, the day digits land at 0.79 + 0.033 + 0.011 = 0.834 and
                ' 0.845, taken from indices 2 and 3. A double step of Delta then leaves a gap
                ' before the year.
                If ShowDay Then
                    PosX += 0.033F
                    PosX += Delta
                    I += 2
                    digit = DestinationTime(I)
                    rect = New RectangleF(PosX, PosY, W, 0.022F)
                    e.Graphics.DrawSprite(Num(CInt(digit.ToString())), rect, Color.OrangeRed)
                    PosX += Delta
                    I += 1
                    digit = DestinationTime(I)
                    rect = New RectangleF(PosX, PosY, W, 0.022F)
                    e.Graphics.DrawSprite(Num(CInt(digit.ToString())), rect, Color.OrangeRed)
                    PosX += Delta
                    PosX += Delta
                    I += 1
                End If

                'year
                If ShowYear Then
                    digit = DestinationTime(I)
                    rect = New RectangleF(PosX, PosY, W, 0.022F)
                    e.Graphics.DrawSprite(Num(CInt(digit.ToString())), rect, Color.OrangeRed)
                    PosX += Delta
                    I += 1
                    digit = DestinationTime(I)
                    rect = New RectangleF(PosX, PosY, W, 0.022F)
                    e.Graphics.DrawSprite(Num(CInt(digit.ToString())), rect, Color.OrangeRed)
                    PosX += Delta
                    I += 1
                    digit = DestinationTime(I)
                    rect = New RectangleF(PosX, PosY, W, 0.022F)
                    e.Graphics.DrawSprite(Num(CInt(digit.ToString())), rect, Color.OrangeRed)
                    PosX += Delta
                    I += 1
                    digit = DestinationTime(I)
                    rect = New RectangleF(PosX, PosY, W, 0.022F)
                    e.Graphics.DrawSprite(Num(CInt(digit.ToString())), rect, Color.OrangeRed)
                    ' A step of 1.5 × Delta moves the cursor from 0.900 to 0.9165, which leaves
                    ' room for the mark.
                    PosX += (Delta + (Delta / 2.0F))
                    ' Moves from index 7 to index 12, the mark at the end of the string. The mark
                    ' is drawn before the time digits, which sit at indices 8 to 11.
                    I += 5
                    digit = DestinationTime(I)
                    ' The mark character is compared with two table entries, and a character
                    ' matching neither draws nothing. Both mark sprites use a fixed x of 0.916,
                    ' which matches the cursor computed above.
                    Select Case digit.ToString()
                        Case StringTable.ReadString(230)
                            rect = New RectangleF(0.916F, 0.378F, 0.01F, 0.024F)
                            e.Graphics.DrawSprite(PuntoSu, rect, Color.OrangeRed)
                        Case StringTable.ReadString(233)
                            rect = New RectangleF(0.916F, 0.383F, 0.01F, 0.022F)
                            e.Graphics.DrawSprite(PuntoGiu, rect, Color.OrangeRed)
                    End Select
                End If

                ' Subtracting 4 moves the index from 12 back to 8, the hour tens. This works only
                ' after the year block has run, for the same ordering reason as above. The digits
                ' then land at x 0.9275, 0.9385, colon 0.9495, 0.9605 and 0.9715.
                If ShowTime Then
                    PosX += Delta
                    I -= 4
                    digit = DestinationTime(I)
                    rect = New RectangleF(PosX, PosY, W, 0.022F)
                    e.Graphics.DrawSprite(Num(CInt(digit.ToString())), rect, Color.OrangeRed)
                    PosX += Delta
                    I += 1
                    digit = DestinationTime(I)
                    rect = New RectangleF(PosX, PosY, W, 0.022F)
                    e.Graphics.DrawSprite(Num(CInt(digit.ToString())), rect, Color.OrangeRed)
                    PosX += Delta
                    ' The colon is drawn only on the visible half of the TimBlink cycle, which
                    ' makes it blink at 500 ms.
                    If BlinkTimBlink Then
                        rect = New RectangleF(PosX, PosY, W, 0.022F)
                        e.Graphics.DrawSprite(DuePunti, rect, Color.OrangeRed)
                    End If
                    PosX += Delta
                    I += 1
                    digit = DestinationTime(I)
                    rect = New RectangleF(PosX, PosY, W, 0.022F)
                    e.Graphics.DrawSprite(Num(CInt(digit.ToString())), rect, Color.OrangeRed)
                    PosX += Delta
                    I += 1
                    digit = DestinationTime(I)
                    rect = New RectangleF(PosX, PosY, W, 0.022F)
                    e.Graphics.DrawSprite(Num(CInt(digit.ToString())), rect, Color.OrangeRed)
                End If
            End If

            ' The present row has no Show flags, so it is drawn on every frame that passes the
            ' outer condition, using the same positions as the destination row.
            PosX = 0.79F
            PosY = 0.443F
            Delta = 0.011F
            W = 0.01F

            I = 0
            ' Each CurData() call in this row rebuilds the string from the game clock and
            ' overwrites str2. The row takes a fresh string for every character it reads.
            presentMonth = CurData().Substring(I, 2)
            ' Besides drawing the blank sprite, this decides My.Settings.Aliens on every drawn
            ' frame: it is 1 while the present month equals the blank-month entry and 0 otherwise.
            If presentMonth = StringTable.ReadString(236) Then
                rect = New RectangleF(PosX, PosY, 0.033F, 0.022F)
                e.Graphics.DrawSprite(MonthBlank, rect, Color.FromArgb(133, 243, 72))
                My.Settings.Aliens = 1
            Else
                My.Settings.Aliens = 0
            End If

            If presentMonth = StringTable.ReadString(1) Then
                rect = New RectangleF(PosX, PosY, 0.033F, 0.022F)
                e.Graphics.DrawSprite(Jan, rect, Color.FromArgb(133, 243, 72))
            ElseIf presentMonth = StringTable.ReadString(13) Then
                rect = New RectangleF(PosX, PosY, 0.033F, 0.022F)
                e.Graphics.DrawSprite(Feb, rect, Color.FromArgb(133, 243, 72))
            ElseIf presentMonth = StringTable.ReadString(25) Then
                rect = New RectangleF(PosX, PosY, 0.033F, 0.022F)
                e.Graphics.DrawSprite(Mar, rect, Color.FromArgb(133, 243, 72))
            ElseIf presentMonth = StringTable.ReadString(37) Then
                rect = New RectangleF(PosX, PosY, 0.033F, 0.022F)
                e.Graphics.DrawSprite(Apr, rect, Color.FromArgb(133, 243, 72))
            ElseIf presentMonth = StringTable.ReadString(49) Then
                rect = New RectangleF(PosX, PosY, 0.033F, 0.022F)
                e.Graphics.DrawSprite(May, rect, Color.FromArgb(133, 243, 72))
            ElseIf presentMonth = StringTable.ReadString(61) Then
                rect = New RectangleF(PosX, PosY, 0.033F, 0.022F)
                e.Graphics.DrawSprite(Jun, rect, Color.FromArgb(133, 243, 72))
            ElseIf presentMonth = StringTable.ReadString(73) Then
                rect = New RectangleF(PosX, PosY, 0.033F, 0.022F)
                e.Graphics.DrawSprite(Jul, rect, Color.FromArgb(133, 243, 72))
            ElseIf presentMonth = StringTable.ReadString(85) Then
                rect = New RectangleF(PosX, PosY, 0.033F, 0.022F)
                e.Graphics.DrawSprite(Aug, rect, Color.FromArgb(133, 243, 72))
            ElseIf presentMonth = StringTable.ReadString(97) Then
                rect = New RectangleF(PosX, PosY, 0.033F, 0.022F)
                e.Graphics.DrawSprite(Sep, rect, Color.FromArgb(133, 243, 72))
            ElseIf presentMonth = StringTable.ReadString(109) Then
                rect = New RectangleF(PosX, PosY, 0.033F, 0.022F)
                e.Graphics.DrawSprite(Oct, rect, Color.FromArgb(133, 243, 72))
            ElseIf presentMonth = StringTable.ReadString(121) Then
                rect = New RectangleF(PosX, PosY, 0.033F, 0.022F)
                e.Graphics.DrawSprite(Nov, rect, Color.FromArgb(133, 243, 72))
            ElseIf presentMonth = StringTable.ReadString(133) Then
                rect = New RectangleF(PosX, PosY, 0.033F, 0.022F)
                e.Graphics.DrawSprite(Dec, rect, Color.FromArgb(133, 243, 72))
            End If

            ' The day, year and time steps mirror the destination row: indices 2–3, then 4–7, then
            ' the mark at 12, then 8–11.
            PosX += 0.033F
            PosX += Delta
            I += 2
            digit = CurData()(I)
            rect = New RectangleF(PosX, PosY, W, 0.022F)
            e.Graphics.DrawSprite(Num(CInt(digit.ToString())), rect, Color.FromArgb(133, 243, 72))
            PosX += Delta
            I += 1
            digit = CurData()(I)
            rect = New RectangleF(PosX, PosY, W, 0.022F)
            e.Graphics.DrawSprite(Num(CInt(digit.ToString())), rect, Color.FromArgb(133, 243, 72))
            PosX += Delta
            PosX += Delta
            I += 1
            'year
            digit = CurData()(I)
            rect = New RectangleF(PosX, PosY, W, 0.022F)
            e.Graphics.DrawSprite(Num(CInt(digit.ToString())), rect, Color.FromArgb(133, 243, 72))
            PosX += Delta
            I += 1
            digit = CurData()(I)
            rect = New RectangleF(PosX, PosY, W, 0.022F)
            e.Graphics.DrawSprite(Num(CInt(digit.ToString())), rect, Color.FromArgb(133, 243, 72))
            PosX += Delta
            I += 1
            digit = CurData()(I)
            rect = New RectangleF(PosX, PosY, W, 0.022F)
            e.Graphics.DrawSprite(Num(CInt(digit.ToString())), rect, Color.FromArgb(133, 243, 72))
            PosX += Delta
            I += 1
            digit = CurData()(I)
            rect = New RectangleF(PosX, PosY, W, 0.022F)
            e.Graphics.DrawSprite(Num(CInt(digit.ToString())), rect, Color.FromArgb(133, 243, 72))
            PosX += (Delta + (Delta / 2.0F))
            I += 5
            digit = CurData()(I)
            presentMark = digit.ToString()
            ' The green dots cover the full panel rectangle instead of a digit-sized spot.
            If presentMark = StringTable.ReadString(230) Then
                rect = New RectangleF(0.78F, 0.36F, 0.21F, 0.19F)
                e.Graphics.DrawSprite(GreenDotUp, rect, Color.FromArgb(133, 243, 72))
            ElseIf presentMark = StringTable.ReadString(233) Then
                rect = New RectangleF(0.78F, 0.36F, 0.21F, 0.19F)
                e.Graphics.DrawSprite(GreenDotDown, rect, Color.FromArgb(133, 243, 72))
            End If
            PosX += Delta
            I -= 4
            digit = CurData()(I)
            rect = New RectangleF(PosX, PosY, W, 0.022F)
            e.Graphics.DrawSprite(Num(CInt(digit.ToString())), rect, Color.FromArgb(133, 243, 72))
            PosX += Delta
            I += 1
            digit = CurData()(I)
            rect = New RectangleF(PosX, PosY, W, 0.022F)
            e.Graphics.DrawSprite(Num(CInt(digit.ToString())), rect, Color.FromArgb(133, 243, 72))
            PosX += Delta
            ' ColonGreen shares BlinkTimBlink with the other rows, so the present colon blinks in
            ' step with the destination colon.
            If BlinkTimBlink Then
                rect = New RectangleF(PosX, PosY, W, 0.022F)
                e.Graphics.DrawSprite(ColonGreen, rect, Color.FromArgb(133, 243, 72))
            End If
            PosX += Delta
            I += 1
            digit = CurData()(I)
            rect = New RectangleF(PosX, PosY, W, 0.022F)
            e.Graphics.DrawSprite(Num(CInt(digit.ToString())), rect, Color.FromArgb(133, 243, 72))
            PosX += Delta
            I += 1
            digit = CurData()(I)
            rect = New RectangleF(PosX, PosY, W, 0.022F)
            e.Graphics.DrawSprite(Num(CInt(digit.ToString())), rect, Color.FromArgb(133, 243, 72))


            ' The last-departed row appears only after a jump sets ShowLastDeparted. Until then
            ' BlankLastDeparted_PerFrameDrawing paints blanks in the same row.
            If ShowLastDeparted Then
                ' Reads LastDeparted with the same index walk as the other rows. LastDeparted
                ' comes from CurData, so its positions match the present row as long as the date
                ' fields keep their two-, two- and four-character widths.
                PosX = 0.79F
                PosY = 0.509F
                Delta = 0.011F
                W = 0.01F

                I = 0
                lastMonth = LastDeparted.Substring(I, 2)
                ' A blank-month value captured at departure is drawn here as MonthBlank, in gold.
                If lastMonth = StringTable.ReadString(236) Then
                    rect = New RectangleF(PosX, PosY, 0.033F, 0.022F)
                    e.Graphics.DrawSprite(MonthBlank, rect, Color.Goldenrod)
                End If
                If lastMonth = StringTable.ReadString(1) Then
                    rect = New RectangleF(PosX, PosY, 0.033F, 0.022F)
                    e.Graphics.DrawSprite(Jan, rect, Color.Goldenrod)
                ElseIf lastMonth = StringTable.ReadString(13) Then
                    rect = New RectangleF(PosX, PosY, 0.033F, 0.022F)
                    e.Graphics.DrawSprite(Feb, rect, Color.Goldenrod)
                ElseIf lastMonth = StringTable.ReadString(25) Then
                    rect = New RectangleF(PosX, PosY, 0.033F, 0.022F)
                    e.Graphics.DrawSprite(Mar, rect, Color.Goldenrod)
                ElseIf lastMonth = StringTable.ReadString(37) Then
                    rect = New RectangleF(PosX, PosY, 0.033F, 0.022F)
                    e.Graphics.DrawSprite(Apr, rect, Color.Goldenrod)
                ElseIf lastMonth = StringTable.ReadString(49) Then
                    rect = New RectangleF(PosX, PosY, 0.033F, 0.022F)
                    e.Graphics.DrawSprite(May, rect, Color.Goldenrod)
                ElseIf lastMonth = StringTable.ReadString(61) Then
                    rect = New RectangleF(PosX, PosY, 0.033F, 0.022F)
                    e.Graphics.DrawSprite(Jun, rect, Color.Goldenrod)
                ElseIf lastMonth = StringTable.ReadString(73) Then
                    rect = New RectangleF(PosX, PosY, 0.033F, 0.022F)
                    e.Graphics.DrawSprite(Jul, rect, Color.Goldenrod)
                ElseIf lastMonth = StringTable.ReadString(85) Then
                    rect = New RectangleF(PosX, PosY, 0.033F, 0.022F)
                    e.Graphics.DrawSprite(Aug, rect, Color.Goldenrod)
                ElseIf lastMonth = StringTable.ReadString(97) Then
                    rect = New RectangleF(PosX, PosY, 0.033F, 0.022F)
                    e.Graphics.DrawSprite(Sep, rect, Color.Goldenrod)
                ElseIf lastMonth = StringTable.ReadString(109) Then
                    rect = New RectangleF(PosX, PosY, 0.033F, 0.022F)
                    e.Graphics.DrawSprite(Oct, rect, Color.Goldenrod)
                ElseIf lastMonth = StringTable.ReadString(121) Then
                    rect = New RectangleF(PosX, PosY, 0.033F, 0.022F)
                    e.Graphics.DrawSprite(Nov, rect, Color.Goldenrod)
                ElseIf lastMonth = StringTable.ReadString(133) Then
                    rect = New RectangleF(PosX, PosY, 0.033F, 0.022F)
                    e.Graphics.DrawSprite(Dec, rect, Color.Goldenrod)
                End If

                PosX += 0.033F
                PosX += Delta
                I += 2
                digit = LastDeparted(I)
                rect = New RectangleF(PosX, PosY, W, 0.022F)
                e.Graphics.DrawSprite(Num(CInt(digit.ToString())), rect, Color.Goldenrod)
                PosX += Delta
                I += 1
                digit = LastDeparted(I)
                rect = New RectangleF(PosX, PosY, W, 0.022F)
                e.Graphics.DrawSprite(Num(CInt(digit.ToString())), rect, Color.Goldenrod)
                PosX += Delta
                PosX += Delta
                I += 1
                'year
                digit = LastDeparted(I)
                rect = New RectangleF(PosX, PosY, W, 0.022F)
                e.Graphics.DrawSprite(Num(CInt(digit.ToString())), rect, Color.Goldenrod)
                PosX += Delta
                I += 1
                digit = LastDeparted(I)
                rect = New RectangleF(PosX, PosY, W, 0.022F)
                e.Graphics.DrawSprite(Num(CInt(digit.ToString())), rect, Color.Goldenrod)
                PosX += Delta
                I += 1
                digit = LastDeparted(I)
                rect = New RectangleF(PosX, PosY, W, 0.022F)
                e.Graphics.DrawSprite(Num(CInt(digit.ToString())), rect, Color.Goldenrod)
                PosX += Delta
                I += 1
                digit = LastDeparted(I)
                rect = New RectangleF(PosX, PosY, W, 0.022F)
                e.Graphics.DrawSprite(Num(CInt(digit.ToString())), rect, Color.Goldenrod)
                PosX += (Delta + (Delta / 2.0F))
                I += 5
                ' Reads the mark of the departure time at index 12, before returning to index 8
                ' for the hour.
                digit = LastDeparted(I)
                lastMark = digit.ToString()
                If lastMark = StringTable.ReadString(230) Then
                    rect = New RectangleF(0.78F, 0.36F, 0.21F, 0.19F)
                    e.Graphics.DrawSprite(GoldDotUp, rect, Color.Goldenrod)
                ElseIf lastMark = StringTable.ReadString(233) Then
                    rect = New RectangleF(0.78F, 0.36F, 0.21F, 0.19F)
                    e.Graphics.DrawSprite(GoldDotDown, rect, Color.Goldenrod)
                End If
                PosX += Delta
                I -= 4
                digit = LastDeparted(I)
                rect = New RectangleF(PosX, PosY, W, 0.022F)
                e.Graphics.DrawSprite(Num(CInt(digit.ToString())), rect, Color.Goldenrod)
                PosX += Delta
                I += 1
                digit = LastDeparted(I)
                rect = New RectangleF(PosX, PosY, W, 0.022F)
                e.Graphics.DrawSprite(Num(CInt(digit.ToString())), rect, Color.Goldenrod)

                PosX += Delta
                ' The gold colon follows the same blink flag as the other two colons.
                If BlinkTimBlink Then
                    rect = New RectangleF(PosX, PosY, W, 0.022F)
                    e.Graphics.DrawSprite(ColonGold, rect, Color.Goldenrod)
                End If
                PosX += Delta
                I += 1
                digit = LastDeparted(I)
                rect = New RectangleF(PosX, PosY, W, 0.022F)
                e.Graphics.DrawSprite(Num(CInt(digit.ToString())), rect, Color.Goldenrod)
                PosX += Delta
                I += 1
                digit = LastDeparted(I)
                rect = New RectangleF(PosX, PosY, W, 0.022F)
                e.Graphics.DrawSprite(Num(CInt(digit.ToString())), rect, Color.Goldenrod)
            End If
        End If


    End Sub
    ''' <summary>
    ''' Fills the last-departed row with thirteen BlankDigit sprites until the first jump sets
    ''' ShowLastDeparted. The x positions are three across the 0.79–0.82 month area, then 0.8346 and
    ''' 0.8446 for the day, 0.865–0.902 for the year, 0.929 and 0.939 for the hour, and 0.9625 and
    ''' 0.9725 for the minute. These are close to where Delorean_PerFrameDrawing puts the real
    ''' digits.
    ''' </summary>
    Private Sub BlankLastDeparted_PerFrameDrawing(sender As Object, e As GraphicsEventArgs) Handles Me.PerFrameDrawing
        If ShowLastDeparted = False Then
            PosX = 0.79F
            PosY = 0.509F
            e.Graphics.DrawSprite(BlankDigit, New RectangleF(PosX, PosY, 0.01F, 0.022F), Color.Goldenrod)

            PosX = 0.7996F
            PosY = 0.509F
            e.Graphics.DrawSprite(BlankDigit, New RectangleF(PosX, PosY, 0.01F, 0.022F), Color.Goldenrod)

            PosX = 0.8096F
            PosY = 0.509F
            e.Graphics.DrawSprite(BlankDigit, New RectangleF(PosX, PosY, 0.01F, 0.022F), Color.Goldenrod)

            PosX = 0.8346F
            PosY = 0.509F
            e.Graphics.DrawSprite(BlankDigit, New RectangleF(PosX, PosY, 0.01F, 0.022F), Color.Goldenrod)

            PosX = 0.8446F
            PosY = 0.509F
            e.Graphics.DrawSprite(BlankDigit, New RectangleF(PosX, PosY, 0.01F, 0.022F), Color.Goldenrod)

            PosX = 0.865F
            PosY = 0.509F
            e.Graphics.DrawSprite(BlankDigit, New RectangleF(PosX, PosY, 0.01F, 0.022F), Color.Goldenrod)

            PosX = 0.877F
            PosY = 0.509F
            e.Graphics.DrawSprite(BlankDigit, New RectangleF(PosX, PosY, 0.01F, 0.022F), Color.Goldenrod)

            PosX = 0.889F
            PosY = 0.509F
            e.Graphics.DrawSprite(BlankDigit, New RectangleF(PosX, PosY, 0.01F, 0.022F), Color.Goldenrod)

            PosX = 0.902F
            PosY = 0.509F
            e.Graphics.DrawSprite(BlankDigit, New RectangleF(PosX, PosY, 0.01F, 0.022F), Color.Goldenrod)

            PosX = 0.929F
            PosY = 0.509F
            e.Graphics.DrawSprite(BlankDigit, New RectangleF(PosX, PosY, 0.01F, 0.022F), Color.Goldenrod)

            PosX = 0.939F
            PosY = 0.509F
            e.Graphics.DrawSprite(BlankDigit, New RectangleF(PosX, PosY, 0.01F, 0.022F), Color.Goldenrod)

            PosX = 0.9625F
            PosY = 0.509F
            e.Graphics.DrawSprite(BlankDigit, New RectangleF(PosX, PosY, 0.01F, 0.022F), Color.Goldenrod)

            PosX = 0.9725F
            PosY = 0.509F
            e.Graphics.DrawSprite(BlankDigit, New RectangleF(PosX, PosY, 0.01F, 0.022F), Color.Goldenrod)
        End If


    End Sub
    ''' <summary>
    ''' Runs on every tick while the mode is on in one of the five models. It starts and stops the
    ''' spark sound, windscreen behaviour and door lock around a scaled speed of 85, and publishes
    ''' the remote-control settings when armed.
    ''' </summary>
    Sub delorean_pressed_2(sender As Object, e As EventArgs) Handles MyBase.Tick
        If Player.Character.isInVehicle() And TimeTravelMode AndAlso
            (Player.Character.CurrentVehicle.Model = StringTable.ReadString(246) Or
             Player.Character.CurrentVehicle.Model = StringTable.ReadString(257) Or
             Player.Character.CurrentVehicle.Model = StringTable.ReadString(268) Or
             Player.Character.CurrentVehicle.Model = StringTable.ReadString(281) Or
             Player.Character.CurrentVehicle.Model = StringTable.ReadString(292)) Then
            ' BattaryStorm is false here, so this runs once per upward crossing rather than every
            ' tick. CType(4, GTA.DoorLock) casts a raw value, and the downward branch restores
            ' DoorLock.None.
            If Player.Character.isInVehicle() AndAlso Player.Character.CurrentVehicle.Speed * 2.7 >= 85 AndAlso Not BattaryStorm Then
                BattaryStorm = True
                Player.Character.WillFlyThroughWindscreen = False
                Soundplayer.Play()
                Player.Character.CurrentVehicle.DoorLock = CType(4, GTA.DoorLock)
            End If
            ' This check rounds the scaled speed with CInt and the start check does not. At a
            ' speed of 31.4, for example, 84.78 is below 85 so no start, but CInt gives 85 so no
            ' stop. Such values change nothing.
            If Player.Character.isInVehicle() AndAlso (CInt(Player.Character.CurrentVehicle.Speed * 2.7) < 85 And BattaryStorm) Then
                My.Computer.Audio.Play(MediaResources.TimeTravel_mute, AudioPlayMode.Background)
                BattaryStorm = False
                Soundplayer.Stop()
                Player.Character.WillFlyThroughWindscreen = True
                Player.Character.CurrentVehicle.DoorLock = GTA.DoorLock.None
            End If
            ' With RadioControl at 1 and the car armed above the threshold, the composed entry is
            ' written to the RC settings. AllinOneRC is the plain concatenation of month, day,
            ' year, hour and minute.
            If Player.Character.isInVehicle() AndAlso (Player.Character.CurrentVehicle.Speed * 2.7 >= 85 And My.Settings.ReleadFusion = 1) AndAlso My.Settings.RadioControl = 1 Then
                My.Settings.RCDay = iDay
                My.Settings.RCYear = iYear
                My.Settings.RCHour = iHour
                My.Settings.RCMinute = iMinute
                My.Settings.AllinOneRC = iMonth & iDay & iYear & iHour & iMinute
                My.Settings.RCDelorean = DestinationTime
            End If
        End If
    End Sub

    ''' <summary>
    ''' Jumps only when every condition holds at once: in one of the five models with the mode on,
    ''' scaled speed of at least 85, ReleadFusion at 1, RadioControl at 0, and not multiplayer. Both
    ''' branches set ReleadFusion to 0, which makes this condition false on later ticks and prevents
    ''' a repeat jump.
    ''' </summary>
    Sub TimeTravel_Tick(sender As Object, e As EventArgs) Handles MyBase.Tick
        If Player.Character.isInVehicle() And TimeTravelMode AndAlso
            (Player.Character.CurrentVehicle.Model = StringTable.ReadString(246) Or
             Player.Character.CurrentVehicle.Model = StringTable.ReadString(257) Or
             Player.Character.CurrentVehicle.Model = StringTable.ReadString(268) Or
             Player.Character.CurrentVehicle.Model = StringTable.ReadString(281) Or
             Player.Character.CurrentVehicle.Model = StringTable.ReadString(292)) AndAlso
            (Player.Character.CurrentVehicle.Speed * 2.7 >= 85 And My.Settings.ReleadFusion = 1) AndAlso
            My.Settings.RadioControl = 0 AndAlso Not Game.isMultiplayer Then
            ' Requires the spark latch from delorean_pressed_2, then waits 1700 ms and checks the
            ' speed again against the higher figure of 88. If the car is between 85 and 88 after
            ' the wait, nothing happens and the next tick waits again.
            If BattaryStorm = True Then
                Wait(1700)
                ' Immediate branch, taken when Instacut is true. It changes the present and clock
                ' in place, without hiding the car or fading the screen.
                If Instacut AndAlso (Player.Character.isInVehicle() AndAlso BattaryStorm) AndAlso Player.Character.CurrentVehicle.Speed * 2.7 >= 88 Then
                    My.Settings.WashCar1 = 0
                    My.Settings.CantGetOut = 1
                    DigitPos = 1
                    My.Computer.Audio.Play(MediaResources.TimeTravel_time_travel, AudioPlayMode.Background)
                    ' The explosion is created with power 0.0 at the car's position.
                    World.AddExplosion(Player.Character.CurrentVehicle.Position, ExplosionType.Default,
                                       0.0F,
                                       False, False, 0.0F)
                    ' Order matters: CurData reads CurrentMonth, CurrentDay and CurrentYear. It
                    ' must run before those fields take the destination values, or LastDeparted
                    ' would show the destination instead of the departure.
                    LastDeparted = CurData()
                    CurrentMonth = iMonth
                    CurrentDay = iDay
                    CurrentYear = iYear
                    ShowLastDeparted = True
                    ' Disarms the car. Delorean_PerFrameDrawing switches the strip back to Empty,
                    ' and this handler's outer condition fails until ReleadFusion is 1 again.
                    My.Settings.ReleadFusion = 0
                    My.Settings.HuidgeJaar = CurrentYear
                    ' iHour and iMinute are converted with CInt, so they must hold numeric text
                    ' when the jump fires. The Enter handler builds them from digit slots.
                    GTA.Native.Function.Call(StringTable.ReadString(382), CInt(iHour), CInt(iMinute))
                    GTA.Native.Function.Call(StringTable.ReadString(413), Player.Character.CurrentVehicle.Position.X,
                                  Player.Character.CurrentVehicle.Position.Y, Player.Character.CurrentVehicle.Position.Z, 900.0F,
                                  1)
                    GTA.Native.Function.Call(StringTable.ReadString(434))
                    GTA.Native.Function.Call(StringTable.ReadString(465), 1)
                    My.Settings.TimeHour = iHour
                    My.Settings.TimeMinute = iMinute
                    Player.Character.CurrentVehicle.Dirtyness = 15
                    My.Settings.WeatherChange = 1
                    My.Settings.changetime = 1
                    FixNeeded = False
                    TimeSet = True
                    My.Settings.CleanUp = 1
                    My.Settings.Realtime = 1
                    ' Both jump branches clear the wanted level.
                    Player.WantedLevel = 0
                    My.Settings.UnderScore = 0
                    My.Settings.TailSmoke = 1
                    ' Restores the door lock here, because BattaryStorm stays set in this branch
                    ' until delorean_pressed_2 sees the speed drop.
                    Player.Character.CurrentVehicle.DoorLock = GTA.DoorLock.None
                    If My.Settings.TutorialMission = 1 Then
                        My.Settings.TutorialTimeTravel = 1
                    End If
                ElseIf Not Instacut AndAlso (Player.Character.isInVehicle() AndAlso BattaryStorm) AndAlso Player.Character.CurrentVehicle.Speed * 2.7 >= 88 Then
                    My.Settings.WashCar1 = 0
                    My.Settings.CantGetOut = 1

                    My.Settings.TimeHour = iHour
                    My.Settings.TimeMinute = iMinute
                    DigitPos = 1
                    My.Computer.Audio.Play(MediaResources.TimeTravel_time_travel_cutscene, AudioPlayMode.Background)
                    World.AddExplosion(Player.Character.CurrentVehicle.Position, ExplosionType.Default,
                                       0.0F,
                                       False, False, 0.0F)
                    ' The engine is switched off and the petrol tank health set to 0 before the
                    ' car is hidden.
                    Player.Character.CurrentVehicle.EngineRunning = False
                    Player.Character.CurrentVehicle.PetrolTankHealth = 0
                    ' Captures the speed minus 3 and the heading and position before freezing,
                    ' because the frozen car's values cannot be used later. Only oldspeed is
                    ' applied again after reentry.
                    Dim oldspeed As Single = Player.Character.CurrentVehicle.Speed - 3
                    Dim oldheading As Single = Player.Character.CurrentVehicle.Heading
                    Dim oldpos As Vector3 = Player.Character.CurrentVehicle.Position
                    ' Makes the car damage-proof, keeps the player from being dragged out, and
                    ' hides and freezes both. Each of these is undone in the restore block after
                    ' the reentry explosions.
                    Player.Character.CurrentVehicle.CanBeDamaged = False
                    Player.Character.CanBeDraggedOutOfVehicle = False
                    Player.Character.Visible = False
                    GTA.Native.Function.Call(StringTable.ReadString(492), Player.Character.CurrentVehicle, False)
                    Player.Character.CurrentVehicle.Visible = False
                    Player.Character.FreezePosition = True
                    Player.Character.CurrentVehicle.FreezePosition = True
                    ' Lays two parallel fire lines at lateral offsets of -0.7 and 0.7 and height
                    ' -0.6. The Do...Loop While runs for 2.7, 3.2 and so on up to 22.7, which is
                    ' 41 passes and 82 StartFire calls, because the next value, 23.2, fails the
                    ' test.
                    Dim fireHeight As Single = 2.7F
                    Do
                        Dim fireOffset As Vector3 = New Vector3(-0.7F, fireHeight, -0.6F)
                        World.StartFire(Player.Character.CurrentVehicle.GetOffsetPosition(fireOffset))
                        fireOffset = New Vector3(0.7F, fireHeight, -0.6F)
                        World.StartFire(Player.Character.CurrentVehicle.GetOffsetPosition(fireOffset))
                        fireHeight = fireHeight + 0.5F
                    Loop While fireHeight <= 23

                    ' Delorean_PerFrameDrawing requires FenmeRelKITTDayWeek, so the dashboard stays
                    ' hidden until it is set back to true after reentry.
                    FenmeRelKITTDayWeek = False
                    ' Held at 1 for the whole hidden part of the sequence and set back to 0 right
                    ' after the car reappears.
                    My.Settings.TimeTravel = 1
                    ' The trails burn for 5 seconds before the fade. The date and clock then
                    ' change only after a further 2.5 seconds, while the screen is dark.
                    Wait(5000)
                    Game.FadeScreenOut(250, True)
                    Wait(2500)
                    ' Taken before the present fields change, as in the immediate branch, so it
                    ' records the departure date.
                    LastDeparted = CurData()
                    My.Settings.changetime = 1
                    CurrentMonth = iMonth
                    CurrentDay = iDay
                    CurrentYear = iYear
                    My.Settings.ReleadFusion = 0
                    GTA.Native.Function.Call(StringTable.ReadString(382), CInt(iHour), CInt(iMinute))
                    GTA.Native.Function.Call(StringTable.ReadString(413), Player.Character.CurrentVehicle.Position.X,
                                  Player.Character.CurrentVehicle.Position.Y, Player.Character.CurrentVehicle.Position.Z, 900.0F,
                                  1)
                    GTA.Native.Function.Call(StringTable.ReadString(434))
                    GTA.Native.Function.Call(StringTable.ReadString(465), 1)
                    ' Removes fires within 500 units of the player, including both trails, before
                    ' the fade back in.
                    World.ExtinguishFire(Player.Character.Position, 500)
                    My.Settings.UnderScore = 0
                    ShowLastDeparted = True
                    My.Settings.HuidgeJaar = CurrentYear
                    My.Settings.WeatherChange = 1
                    TimeSet = True
                    FixNeeded = False
                    My.Settings.Realtime = 1

                    Wait(1)
                    ' The two calls advance the world's day twice. This happens after the present
                    ' fields were set, so the displayed present comes from CurrentMonth,
                    ' CurrentDay and CurrentYear, not from the world date.
                    World.OneDayForward()
                    World.OneDayForward()
                    Player.Character.CurrentVehicle.Dirtyness = 100
                    Player.WantedLevel = 0
                    Wait(2000)
                    Game.FadeScreenIn(165, True)
                    Wait(2000)
                    ' Petrol tank health is set to 0 again before the reentry sound and
                    ' explosions.
                    Player.Character.CurrentVehicle.PetrolTankHealth = 0
                    My.Computer.Audio.Play(MediaResources.TimeTravel_reentry, AudioPlayMode.Background)

                    ' Three explosions, 500 ms apart, mark the reentry while the car is still
                    ' hidden and frozen.
                    World.AddExplosion(Player.Character.CurrentVehicle.Position, ExplosionType.Default,
                                       0.0F,
                                       False, False, 0.0F)
                    Wait(500)
                    World.AddExplosion(Player.Character.CurrentVehicle.Position, ExplosionType.Default,
                                       0.0F,
                                       False, False, 0.0F)
                    Wait(500)
                    World.AddExplosion(Player.Character.CurrentVehicle.Position, ExplosionType.Default,
                                       0.0F,
                                       False, False, 0.0F)
                    ' The native call that hid the car earlier is repeated with True. The hidden
                    ' state and freezes are then undone for both player and car.
                    GTA.Native.Function.Call(StringTable.ReadString(492), Player.Character.CurrentVehicle, True)
                    Player.Character.CurrentVehicle.CanBeDamaged = True
                    Player.Character.FreezePosition = False
                    Player.Character.CanBeDraggedOutOfVehicle = True
                    Player.Character.Visible = True
                    My.Settings.TailSmoke = 1
                    Player.Character.CurrentVehicle.EngineRunning = True
                    Player.Character.CurrentVehicle.FreezePosition = False
                    Player.Character.CurrentVehicle.Visible = True
                    ' Gives the car back its pre-jump speed minus 3, so it leaves the reentry
                    ' already moving.
                    Player.Character.CurrentVehicle.Speed = oldspeed
                    FenmeRelKITTDayWeek = True
                    My.Settings.TimeTravel = 0
                    ' The spark latch is released only after a final 2.3-second wait, so
                    ' delorean_pressed_2 does not restart the sound at once.
                    Wait(2300)
                    BattaryStorm = False
                    Soundplayer.Stop()
                    Player.Character.WillFlyThroughWindscreen = True
                    My.Settings.CleanUp = 1
                    Player.Character.CurrentVehicle.DoorLock = GTA.DoorLock.None
                    If My.Settings.TutorialMission = 1 Then
                        My.Settings.TutorialTimeTravel = 1
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps CantGetOut at 1 while the player is dead. Done marks that this happened, so the reset
    ''' to 0 on respawn runs once instead of every tick.
    ''' </summary>
    Private Sub delorean_fixing_car_tick(sender As Object, e As EventArgs) Handles MyBase.Tick
        If Not Player.Character.isAlive Then
            My.Settings.CantGetOut = 1
            Done = True
        End If
        If Player.Character.isAlive AndAlso Done Then
            My.Settings.CantGetOut = 0
            Done = False
        End If
        ' During the tutorial mission, copies the destination to TutorialDate only when it equals
        ' one specific table entry.
        If My.Settings.TutorialMission = 1 AndAlso DestinationTime = StringTable.ReadString(527) Then
            My.Settings.TutorialDate = DestinationTime
        End If
    End Sub
    'BLINKING TRICK
    Private Sub TimBlink_Tick(sender As Object, e As EventArgs) Handles TimBlink.Tick
        If BlinkTimBlink = False Then
            BlinkTimBlink = True
        Else
            BlinkTimBlink = False
        End If
    End Sub


    ''' <summary>
    ''' Runs once, 600 ms after an Enter press, and then stops its timer. It makes the destination
    ''' row visible and brings in month, day, year and time about 100 ms apart, so the row takes
    ''' about 400 ms to fill. The last step makes the colon visible again.
    ''' </summary>
    Private Sub TimBlink2_Tick(sender As Object, e As EventArgs) Handles TimBlink2.Tick
        ShowDestination = True
        ' Clears the four block flags before re-enabling them in month, day, year, time order. The
        ' drawing code depends on that order for its index walk.
        ShowMonth = False
        ShowDay = False
        ShowYear = False
        ShowTime = False
        BlinkTimBlink = False
        ShowMonth = True
        Wait(100)
        ShowDay = True
        Wait(100)
        ShowYear = True
        Wait(100)
        ShowTime = True
        Wait(100)
        BlinkTimBlink = True
        TimBlink2.Stop()
    End Sub

    ''' <summary>
    ''' Handles keypad entry only while the mode is on in one of the five models. Each digit key
    ''' plays its own clip and passes a table digit string to SetValue. Enter composes the slots
    ''' into the destination according to how many digits were typed.
    ''' </summary>
    Private Sub delorean_keys_pressed(sender As Object, e As GTA.KeyEventArgs) Handles MyBase.KeyDown
        If TimeTravelMode And Player.Character.isInVehicle() AndAlso
            (Player.Character.CurrentVehicle.Model = StringTable.ReadString(246) Or
             Player.Character.CurrentVehicle.Model = StringTable.ReadString(257) Or
             Player.Character.CurrentVehicle.Model = StringTable.ReadString(268) Or
             Player.Character.CurrentVehicle.Model = StringTable.ReadString(281) Or
             Player.Character.CurrentVehicle.Model = StringTable.ReadString(292)) Then
            Select Case e.Key
                ' Each key passes the digit's table string to SetValue, which stores it in the
                ' current slot.
                Case Keys.NumPad0
                    My.Computer.Audio.Play(MediaResources.TimeTravelClip01, AudioPlayMode.Background)
                    SetValue(StringTable.ReadString(145))
                Case Keys.NumPad1
                    My.Computer.Audio.Play(MediaResources.TimeTravelClip11, AudioPlayMode.Background)
                    SetValue(StringTable.ReadString(148))
                Case Keys.NumPad2
                    My.Computer.Audio.Play(MediaResources.TimeTravelClip21, AudioPlayMode.Background)
                    SetValue(StringTable.ReadString(151))
                Case Keys.NumPad3
                    My.Computer.Audio.Play(MediaResources.TimeTravelClip31, AudioPlayMode.Background)
                    SetValue(StringTable.ReadString(154))
                Case Keys.NumPad4
                    My.Computer.Audio.Play(MediaResources.TimeTravelClip41, AudioPlayMode.Background)
                    SetValue(StringTable.ReadString(157))
                Case Keys.NumPad5
                    My.Computer.Audio.Play(MediaResources.TimeTravelClip51, AudioPlayMode.Background)
                    SetValue(StringTable.ReadString(160))
                Case Keys.NumPad6
                    My.Computer.Audio.Play(MediaResources.TimeTravelClip61, AudioPlayMode.Background)
                    SetValue(StringTable.ReadString(163))
                Case Keys.NumPad7
                    My.Computer.Audio.Play(MediaResources.TimeTravelClip71, AudioPlayMode.Background)
                    SetValue(StringTable.ReadString(166))
                Case Keys.NumPad8
                    My.Computer.Audio.Play(MediaResources.TimeTravelClip81, AudioPlayMode.Background)
                    SetValue(StringTable.ReadString(169))
                Case Keys.NumPad9
                    My.Computer.Audio.Play(MediaResources.TimeTravelClip91, AudioPlayMode.Background)
                    SetValue(StringTable.ReadString(172))
                ' Enter uses DigitPos to infer the entry length. 1 means twelve digits, or no new
                ' digits since the last entry; 5 means four; 9 means eight. Any other position
                ' discards the partial entry's position, but the typed digits stay in their slots.
                Case Keys.Return
                    If keyno Then
                        Select Case DigitPos
                            ' Full entry: all five composed values are rebuilt from the twelve
                            ' slots and then range-limited before DestinationTime is built.
                            Case 1
                                iMonth = iMonthT & iMonthO
                                iDay = iDayT & iDayO
                                iYear = iYear1 & iYear2 & iYear3 & iYear4
                                iHour = iHourT & iHourO
                                iMinute = iMinuteT & iMinuteO
                                ' A day equal to the blank table entry is replaced with another
                                ' table value, so a blank day never reaches DestinationTime. A
                                ' blank month is kept and flagged as InputError instead.
                                If iDay = StringTable.ReadString(236) Then
                                    iDay = StringTable.ReadString(1)
                                End If
                                ' InputError is decided before the month is clamped. It depends
                                ' only on whether the month equals the blank entry, not on whether
                                ' it was above 12.
                                If iMonth = StringTable.ReadString(236) Then
                                    InputError = True
                                Else
                                    InputError = False
                                End If
                                ' Out-of-range values are replaced with fixed table entries rather
                                ' than rejected. A month above 12, an hour above 23 or a minute
                                ' above 59 each gets its own replacement.
                                If CInt(iMonth) > 12 Then
                                    iMonth = StringTable.ReadString(133)
                                End If
                                ' Seven of the twelve month entries cap the day at 31.
                                If iMonth = StringTable.ReadString(1) Or iMonth = StringTable.ReadString(25) Or iMonth = StringTable.ReadString(49) Or iMonth = StringTable.ReadString(73) Or iMonth = StringTable.ReadString(85) Or iMonth = StringTable.ReadString(109) Or iMonth = StringTable.ReadString(133) Then
                                    If CInt(iDay) > 31 Then
                                        iDay = StringTable.ReadString(362)
                                    End If
                                End If
                                ' One month entry caps the day at 28, whatever the year digits
                                ' are.
                                If iMonth = StringTable.ReadString(13) Then
                                    If CInt(iDay) > 28 Then
                                        iDay = StringTable.ReadString(367)
                                    End If
                                End If
                                ' The remaining four month entries cap the day at 30.
                                If iMonth = StringTable.ReadString(37) Or iMonth = StringTable.ReadString(61) Or iMonth = StringTable.ReadString(97) Or iMonth = StringTable.ReadString(121) Then
                                    If CInt(iDay) > 30 Then
                                        iDay = StringTable.ReadString(372)
                                    End If
                                End If
                                If CInt(iHour) > 23 Then
                                    iHour = StringTable.ReadString(225)
                                End If
                                If CInt(iMinute) > 59 Then
                                    iMinute = StringTable.ReadString(377)
                                End If


                                ' Appending GetTime gives the same 13-character shape CurData
                                ' produces, as long as iHour and iMinute are two characters. The
                                ' drawing code reads DestinationTime by those fixed positions.
                                DestinationTime = iMonth & iDay & iYear & GetTime(iHour, iMinute)
                                DigitPos = 1
                                ' Hides the destination row and starts TimBlink2. The row then
                                ' reappears block by block 600 ms later.
                                ShowDestination = False
                                If Not InputError Then
                                    My.Computer.Audio.Play(MediaResources.TimeTravel_input_enter, AudioPlayMode.Background)
                                Else
                                    My.Computer.Audio.Play(MediaResources.TimeTravel_input_error, AudioPlayMode.Background)
                                End If
                                TimBlink2.Start()
                            ' Four digits set only the time. The first two slots become the hour
                            ' and the next two the minute, and the previous date is kept.
                            ' InputError is not recomputed and the row is not hidden, so the sound
                            ' reflects the last full or date entry.
                            Case 5
                                iHour = iMonthT & iMonthO
                                iMinute = iDayT & iDayO
                                If CInt(iHour) > 23 Then
                                    iHour = StringTable.ReadString(225)
                                End If
                                If CInt(iMinute) > 59 Then
                                    iMinute = StringTable.ReadString(377)
                                End If

                                DestinationTime = iMonth & iDay & iYear & GetTime(iHour, iMinute)
                                DigitPos = 1
                                If Not InputError Then
                                    My.Computer.Audio.Play(MediaResources.TimeTravel_input_enter, AudioPlayMode.Background)
                                Else
                                    My.Computer.Audio.Play(MediaResources.TimeTravel_input_error, AudioPlayMode.Background)
                                End If
                            ' Eight digits set only the date and keep the previous hour and
                            ' minute. Unlike the full entry, the month is clamped before the error
                            ' check, and the day is capped at 31 for every month.
                            Case 9
                                iMonth = iMonthT & iMonthO
                                iDay = iDayT & iDayO
                                iYear = iYear1 & iYear2 & iYear3 & iYear4
                                If CInt(iMonth) > 12 Then
                                    iMonth = StringTable.ReadString(133)
                                End If
                                If CInt(iDay) > 31 Then
                                    iDay = StringTable.ReadString(362)
                                End If
                                If iMonth = StringTable.ReadString(236) Then
                                    InputError = True
                                Else
                                    InputError = False
                                End If
                                If iDay = StringTable.ReadString(236) Then
                                    iDay = StringTable.ReadString(1)
                                End If

                                DestinationTime = iMonth & iDay & iYear & GetTime(iHour, iMinute)
                                DigitPos = 1
                                ShowDestination = False

                                If Not InputError Then
                                    My.Computer.Audio.Play(MediaResources.TimeTravel_input_enter, AudioPlayMode.Background)
                                Else
                                    My.Computer.Audio.Play(MediaResources.TimeTravel_input_error, AudioPlayMode.Background)
                                End If
                                TimBlink2.Start()
                        End Select
                    End If
                    ' Runs on every Enter press, including when keyno is false or the position was
                    ' not 1, 5 or 9. The next digit therefore always goes into the month tens
                    ' slot.
                    DigitPos = 1
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Set only by the full and date-only Enter cases. The time-only case reuses the last value to
    ''' choose between the enter and error sounds.
    ''' </summary>
    Dim InputError As Boolean

End Class
End Namespace
