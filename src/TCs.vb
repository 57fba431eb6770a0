' Drives a three-row time-circuit display for the active time-machine car. While the circuits are
' on, keypad digits are collected one character at a time by SetValue, and Enter turns them into a
' destination string of the form MMDDYYYY plus hhmm and A or P, for example 110519550600A. The key
' handler, the per-frame drawing handler and the timers share state through instance and shared
' fields: PosInput and the digit fields track entry progress, the Blink flags decide which
' destination groups are drawn, and InputError selects the blink pattern tBlinkDestData plays
' after Enter. Drawing reads the destination, current and last dates and renders each character as
' a sprite from per-row texture tables loaded in the constructor. tPastFuture runs on every tick
' over every stored car: it plays door sounds, hides or shows cars whose old destination lies
' after or before the current date, and sends commands to other scripts to switch hover or delete
' cars that no longer exist.
Imports GTA

Public Class TCs
    Inherits Script

#Region "Declarations"
    ''' <summary>
    ''' Set True by every rejected Enter and False by a successful long or short-month entry;
    ''' tBlinkDestData_Tick reads it to choose between the three-flash error pattern and the
    ''' group-by-group reveal.
    ''' </summary>
    Public Shared InputError As Boolean
    ''' <summary>
    ''' True once at least one digit has been typed since the last Enter; an Enter while it is False
    ''' is treated as an error, so pressing Enter twice in a row never commits anything.
    ''' </summary>
    Dim Change As Boolean = False

    ''' <summary>
    ''' Each flag gates drawing of one group on the destination row only (row 0); the other two rows
    ''' ignore them, except BlinkColon, which gates the colon on all three rows.
    ''' </summary>
    Public Shared BlinkColon As Boolean = True, BlinkHour As Boolean = True, BlinkYear As Boolean = True, BlinkDay As Boolean = True, BlinkMonth As Boolean = True
    Public Shared SwitchTCsOn As Boolean = False

    ''' <summary>
    ''' Single-character digit slots filled by SetValue in typing order: positions 1-2 go to
    ''' mm1/mm2, 3-4 to d1/d2, 5-8 to y1-y4, 9-10 to h1/h2 and 11-12 to m1/m2. Short time entry
    ''' reuses mm1, mm2, d1 and d2 as hour and minute digits.
    ''' </summary>
    Dim h1 As String = "0"
    Dim h2 As String = "6"
    Dim m1 As String = "0"
    Dim m2 As String = "0"
    Dim mm1 As String = "0"
    Dim mm2 As String = "0"
    Dim y1 As String = "1"
    Dim y2 As String = "9"
    Dim y3 As String = "5"
    Dim y4 As String = "5"
    Dim d1 As String = "0"
    Dim d2 As String = "5"

    ''' <summary>
    ''' Working copies of the destination parts; Enter first reloads them from the car's DestData,
    ''' then overwrites only the parts that entry mode supplies, and concatenates them back into
    ''' DestData.
    ''' </summary>
    Private Shared DestMonth As String = "11"
    Private Shared DestDay As String = "05"
    Private Shared DestYear As String = "1955"
    Private Shared DestTime As String = "0600A"
    Private Shared DestHour As String = "06"
    Private Shared DestMinute As String = "00"

    ''' <summary>
    ''' Next digit position, 1 to 12. SetValue wraps it to 1 after the twelfth digit, and its value
    ''' at Enter selects the mode: 1 is long, 5 is short time, 9 is short month, and anything else
    ''' is an error.
    ''' </summary>
    Dim PosInput As Integer = 1
    ''' <summary>
    ''' Tick counter shared by both tBlinkDestData patterns; each pattern resets it to 1 when it
    ''' stops.
    ''' </summary>
    Dim PosDestData As Integer = 1

    ''' <summary>
    ''' Sprite drawn behind the digits when My.Settings.TCBackground is on; tcd2 is used otherwise.
    ''' </summary>
    Private Background As Texture = Resources.GetTexture("tcd.png")
    ''' <summary>
    ''' Row index 0, 1 and 2 is destination, present and last. NumP uses columns 0-9 for digits,
    ''' MonthsP uses columns 1-12 for months, AMPM uses 0 for AM and 1 for PM, and Colons holds one
    ''' texture per row.
    ''' </summary>
    Dim Colons As Texture() = New Texture(3) {}, NumP As Texture(,) = New Texture(3, 11) {}, MonthsP As Texture(,) = New Texture(3, 13) {},
        AMPM As Texture(,) = New Texture(3, 3) {}

    Private tcd2 As Texture

    Dim DoorAngle As Integer
    ''' <summary>
    ''' Shared by every car in the tPastFuture loop: it blocks repeated door-close sounds until some
    ''' door is seen opening again.
    ''' </summary>
    Dim DoorClosed As Boolean = False
    Dim tClosingStop As Integer = 0
    Dim tClosingStart As Integer = 0
    Dim ClosingStopped As Boolean = False

    Public Shared kTCsSwitch As Windows.Forms.Keys

    ''' <summary>
    ''' tBlinkColon toggles the colon every 500 ms, tBlinkDestData steps the post-Enter blink every
    ''' 40 ms, tPastFuture runs the per-car checks, and KeysUpdate applies a pending key change.
    ''' </summary>
    Dim WithEvents tBlinkColon, tBlinkDestData, tPastFuture, tSwitchTCsOn, KeysUpdate As GTA.Timer
#End Region 'CONTAINS DECLARATIONS

#Region "Script Settings"
    ''' <summary>
    ''' Sets the script identity and tick interval, loads the key setting, creates the timers and
    ''' loads every texture into the row tables used by the drawing handler.
    ''' </summary>
    Public Sub New()
        GUID = My.Settings.TCSGUID
        Interval = 1

        ConfFile = SettingsFile.Open("common\data\tt_settings.dat")
        ConfFile.Load()
        ' Reads the on/off key from the settings file, falling back to the Add key when the
        ' setting is absent.
        TTKeys.TCsSwitch = ConfFile.GetValueKey("TCsSwitch", "KEYS", Keys.Add)

        tBlinkColon = New GTA.Timer
        tBlinkColon.Interval = 500
        tBlinkColon.Start()

        tBlinkDestData = New GTA.Timer
        ' Not started here; Enter starts it so the destination row blinks once a date has been
        ' submitted.
        tBlinkDestData.Interval = 40

        tPastFuture = New GTA.Timer
        tPastFuture.Interval = 1
        tPastFuture.Start()

        KeysUpdate = New GTA.Timer
        KeysUpdate.Interval = 1
        KeysUpdate.Start()

        ' Row 0 (destination) digit textures use the d_ prefix, row 1 (present) uses p_ and row 2
        ' (last) uses l_.
        NumP(0, 0) = Resources.GetTexture("d_n_0.png")
        NumP(0, 1) = Resources.GetTexture("d_n_1.png")
        NumP(0, 2) = Resources.GetTexture("d_n_2.png")
        NumP(0, 3) = Resources.GetTexture("d_n_3.png")
        NumP(0, 4) = Resources.GetTexture("d_n_4.png")
        NumP(0, 5) = Resources.GetTexture("d_n_5.png")
        NumP(0, 6) = Resources.GetTexture("d_n_6.png")
        NumP(0, 7) = Resources.GetTexture("d_n_7.png")
        NumP(0, 8) = Resources.GetTexture("d_n_8.png")
        NumP(0, 9) = Resources.GetTexture("d_n_9.png")
        ' Month textures start at column 1, so a two-digit month converted with CInt indexes them
        ' directly, e.g. "11" selects column 11.
        MonthsP(0, 1) = Resources.GetTexture("d_1.png")
        MonthsP(0, 2) = Resources.GetTexture("d_2.png")
        MonthsP(0, 3) = Resources.GetTexture("d_3.png")
        MonthsP(0, 4) = Resources.GetTexture("d_4.png")
        MonthsP(0, 5) = Resources.GetTexture("d_5.png")
        MonthsP(0, 6) = Resources.GetTexture("d_6.png")
        MonthsP(0, 7) = Resources.GetTexture("d_7.png")
        MonthsP(0, 8) = Resources.GetTexture("d_8.png")
        MonthsP(0, 9) = Resources.GetTexture("d_9.png")
        MonthsP(0, 10) = Resources.GetTexture("d_10.png")
        MonthsP(0, 11) = Resources.GetTexture("d_11.png")
        MonthsP(0, 12) = Resources.GetTexture("d_12.png")
        ' Column 0 is AM and column 1 is PM, matching the A/P branch in the drawing code.
        AMPM(0, 0) = Resources.GetTexture("d_am.png")
        AMPM(0, 1) = Resources.GetTexture("d_pm.png")
        NumP(1, 0) = Resources.GetTexture("p_n_0.png")
        NumP(1, 1) = Resources.GetTexture("p_n_1.png")
        NumP(1, 2) = Resources.GetTexture("p_n_2.png")
        NumP(1, 3) = Resources.GetTexture("p_n_3.png")
        NumP(1, 4) = Resources.GetTexture("p_n_4.png")
        NumP(1, 5) = Resources.GetTexture("p_n_5.png")
        NumP(1, 6) = Resources.GetTexture("p_n_6.png")
        NumP(1, 7) = Resources.GetTexture("p_n_7.png")
        NumP(1, 8) = Resources.GetTexture("p_n_8.png")
        NumP(1, 9) = Resources.GetTexture("p_n_9.png")
        MonthsP(1, 1) = Resources.GetTexture("p_1.png")
        MonthsP(1, 2) = Resources.GetTexture("p_2.png")
        MonthsP(1, 3) = Resources.GetTexture("p_3.png")
        MonthsP(1, 4) = Resources.GetTexture("p_4.png")
        MonthsP(1, 5) = Resources.GetTexture("p_5.png")
        MonthsP(1, 6) = Resources.GetTexture("p_6.png")
        MonthsP(1, 7) = Resources.GetTexture("p_7.png")
        MonthsP(1, 8) = Resources.GetTexture("p_8.png")
        MonthsP(1, 9) = Resources.GetTexture("p_9.png")
        MonthsP(1, 10) = Resources.GetTexture("p_10.png")
        MonthsP(1, 11) = Resources.GetTexture("p_11.png")
        MonthsP(1, 12) = Resources.GetTexture("p_12.png")
        AMPM(1, 0) = Resources.GetTexture("p_am.png")
        AMPM(1, 1) = Resources.GetTexture("p_pm.png")
        NumP(2, 0) = Resources.GetTexture("l_n_0.png")
        NumP(2, 1) = Resources.GetTexture("l_n_1.png")
        NumP(2, 2) = Resources.GetTexture("l_n_2.png")
        NumP(2, 3) = Resources.GetTexture("l_n_3.png")
        NumP(2, 4) = Resources.GetTexture("l_n_4.png")
        NumP(2, 5) = Resources.GetTexture("l_n_5.png")
        NumP(2, 6) = Resources.GetTexture("l_n_6.png")
        NumP(2, 7) = Resources.GetTexture("l_n_7.png")
        NumP(2, 8) = Resources.GetTexture("l_n_8.png")
        NumP(2, 9) = Resources.GetTexture("l_n_9.png")
        MonthsP(2, 1) = Resources.GetTexture("l_1.png")
        MonthsP(2, 2) = Resources.GetTexture("l_2.png")
        MonthsP(2, 3) = Resources.GetTexture("l_3.png")
        MonthsP(2, 4) = Resources.GetTexture("l_4.png")
        MonthsP(2, 5) = Resources.GetTexture("l_5.png")
        MonthsP(2, 6) = Resources.GetTexture("l_6.png")
        MonthsP(2, 7) = Resources.GetTexture("l_7.png")
        MonthsP(2, 8) = Resources.GetTexture("l_8.png")
        MonthsP(2, 9) = Resources.GetTexture("l_9.png")
        MonthsP(2, 10) = Resources.GetTexture("l_10.png")
        MonthsP(2, 11) = Resources.GetTexture("l_11.png")
        MonthsP(2, 12) = Resources.GetTexture("l_12.png")
        AMPM(2, 0) = Resources.GetTexture("l_am.png")
        AMPM(2, 1) = Resources.GetTexture("l_pm.png")
        ' One colon texture per row, drawn between the hour and minute digits.
        Colons(0) = Resources.GetTexture("d_colons.png")
        Colons(1) = Resources.GetTexture("p_colons.png")
        Colons(2) = Resources.GetTexture("l_colons.png")
        tcd2 = Resources.GetTexture("tcd2.png")
    End Sub

    Public Shared Function KeyUpdate(ByVal TTKeys As Object, ByVal NewKey As Object)
        TTKeys = NewKey
        Return Nothing
    End Function

    Public Shared bNewOnOff As Boolean = True
    ''' <summary>
    ''' Fires every tick, but only does work while bNewOnOff is True: it copies TTMenu.kTCNew into
    ''' the key holder once and clears the flag. The flag starts True, so the first tick always
    ''' applies it.
    ''' </summary>
    Private Sub KeysUpdate_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles KeysUpdate.Tick
        If bNewOnOff Then
            TTKeys.TCsSwitch = TTMenu.kTCNew
            bNewOnOff = False
        End If
    End Sub

    ''' <summary>
    ''' Updates the Time Circuits On/Off Key
    ''' </summary>
    Public Shared Sub UpdateKey(ByVal NewKey As Keys)
        ' Announces the new key, writes it to the settings file and saves it, then updates the
        ' in-memory key.
        Msg("Time Circuits On/OFF Key: " & NewKey.ToString, 5000, False, False)

        ' Saving matters for the toggle check in TCs_KeyDown, which rereads the key from ConfFile
        ' on every key press rather than using TTKeys.
        ConfFile.SetValue("TCsSwitch", "KEYS", NewKey.ToString)
        ConfFile.Save()
        TTKeys.TCsSwitch = NewKey
    End Sub

#End Region

#Region "Time Circuits On/OFF and Data Input"
    ''' <summary>
    ''' Handles two jobs in sequence: toggling the circuits with the configured key, then digit and
    ''' Enter entry for the active car. Both are skipped while any of the three menus is open.
    ''' </summary>
    Private Sub TCs_KeyDown(ByVal sender As Object, ByVal e As GTA.KeyEventArgs) Handles MyBase.KeyDown
        If Not TTMenu.MainMenu.bMenuON AndAlso Not TTMenu.TruckMenu.bMenuON AndAlso Not TTMenu.RedefKeyMenu.bMenuON Then
            ' GetValueKey is called on each key press, so a key saved by UpdateKey takes effect
            ' immediately.
            If e.Key = ConfFile.GetValueKey("TCsSwitch", "KEYS", Keys.Add) Then 'Checks for Keys.Add or anything that's been set
                If Player.Character.isSittingInVehicle And CarStructure.DeLoreans.CarCount > 0 And Not My.Settings.ChangingSize Then
                    If Player.Character.isSittingInVehicle(CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar).Car) And Not CarStructure.DeLoreans.OnRC And Not StuckedInTravellingCar Then
                        ' Turning the circuits off stops the colon timer and leaves BlinkColon in
                        ' whatever state it last had; turning them on restarts the timer.
                        If CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar).TCsOn Then
                            CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar).TCsOn = False
                            Play(Sounds.InputOFF, "")
                            tBlinkColon.Stop()
                        Else
                            CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar).TCsOn = True
                            PosInput = 1 'When Time Circuits are turned on, the system returns to the first number
                            tBlinkColon.Start()
                            Play(Sounds.InputON, "")
                        End If
                    End If
                End If
            End If

            ' Entry is accepted only when the player is in the active car with its circuits on,
            ' not in remote-control mode, and either not time travelling or travelling with
            ' SteamOn.
            If Player.Character.isSittingInVehicle And CarStructure.DeLoreans.CarCount > 0 Then
                With CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar)
                    If Not My.Settings.ChangingSize And Player.Character.CurrentVehicle = .Car And .TCsOn And Not CarStructure.DeLoreans.OnRC _
                        And (Not .OnTimeTravel Or (.OnTimeTravel And .SteamOn)) Then
                        Select Case e.Key
                            'Sets the value of each digit in the value called DestData
                            Case Keys.NumPad0
                                Play(Sounds.D0, "")
                                SetValue("0")
                            Case Keys.NumPad1
                                Play(Sounds.D1, "")
                                SetValue("1")
                            Case Keys.NumPad2
                                Play(Sounds.D2, "")
                                SetValue("2")
                            Case Keys.NumPad3
                                Play(Sounds.D3, "")
                                SetValue("3")
                            Case Keys.NumPad4
                                Play(Sounds.D4, "")
                                SetValue("4")
                            Case Keys.NumPad5
                                Play(Sounds.D5, "")
                                SetValue("5")
                            Case Keys.NumPad6
                                Play(Sounds.D6, "")
                                SetValue("6")
                            Case Keys.NumPad7
                                Play(Sounds.D7, "")
                                SetValue("7")
                            Case Keys.NumPad8
                                Play(Sounds.D8, "")
                                SetValue("8")
                            Case Keys.NumPad9
                                Play(Sounds.D9, "")
                                SetValue("9")
                            ' Commits the typed digits. Which digits are used depends on how far
                            ' PosInput advanced, and afterwards DestData, RCDestData and PosInput
                            ' are always rewritten when Change was set.
                            Case Keys.Enter, Keys.Return 'When Enter is pressed
                                If Change Then
                                    Change = False
                                    ' Seeds every part from the current DestData (MMDDYYYY then
                                    ' the time suffix at index 8), so a mode that supplies only
                                    ' some parts leaves the rest unchanged.
                                    DestMonth = .DestData.Substring(0, 2)
                                    DestDay = .DestData.Substring(2, 2)
                                    DestYear = .DestData.Substring(4, 4)
                                    DestTime = .DestData.Substring(8)
                                    DestHour = .DestHour
                                    DestMinute = .DestMinute

                                    Select Case PosInput
                                        ' Four digits were typed. Example: 1,5,4,5 gives hour "15"
                                        ' and minute "45", GetTime returns "0345P", and month, day
                                        ' and year stay as they were.
                                        Case 5 'Short Mode
                                            'Hours
                                            DestHour = mm1 & mm2
                                            DestMinute = d1 & d2
                                            'Checks for invalid entries
                                            If CInt(DestHour) > 23 Then
                                                DestHour = "23"
                                            End If
                                            If CInt(DestMinute) > 59 Then
                                                DestMinute = "59"
                                            End If
                                            ' Example: "23","59" gives "1159P". The hour and
                                            ' minute are also stored on the car for other readers.
                                            DestTime = GetTime(DestHour, DestMinute)
                                            .DestHour = DestHour
                                            .DestMinute = DestMinute
                                            Play(Sounds.InputEnter, "")
                                            StopAudio(Sounds.InputError)
                                        ' PosInput is back at 1 only after all twelve digits were
                                        ' typed and SetValue wrapped. Example:
                                        ' 1,0,2,6,1,9,8,5,0,9,0,0 yields DestData "102619850900A".
                                        Case 1 'Long Mode
                                            'Prevents an invalid entry
                                            If mm1 = 0 AndAlso mm2 = 0 Then
                                                InputError = True
                                                Play(Sounds.InputError, "")
                                                tBlinkDestData.Start()
                                                BlinkYear = False : BlinkHour = False : BlinkMonth = False : BlinkDay = False
                                            Else
                                                ' The same rejection applies to a day of 00.
                                                If d1 = 0 And d2 = 0 Then
                                                    InputError = True
                                                    Play(Sounds.InputError, "")
                                                    tBlinkDestData.Start()
                                                    BlinkYear = False : BlinkHour = False : BlinkMonth = False : BlinkDay = False
                                                Else
                                                    'Months
                                                    DestMonth = mm1 & mm2
                                                    'Days
                                                    DestDay = d1 & d2
                                                    'Years
                                                    DestYear = y1 & y2 & y3 & y4
                                                    'Hours
                                                    DestHour = h1 & h2
                                                    DestMinute = m1 & m2
                                                    'Checks for invalid entries
                                                    If CInt(DestMonth) > 12 Then
                                                        DestMonth = "12"
                                                    End If
                                                    If CInt(DestDay) > 31 Then
                                                        DestDay = "31"
                                                    End If
                                                    If CInt(DestHour) > 23 Then
                                                        DestHour = "23"
                                                    End If
                                                    If CInt(DestMinute) > 59 Then
                                                        DestMinute = "59"
                                                    End If
                                                    DestTime = GetTime(DestHour, DestMinute)
                                                    .DestHour = DestHour
                                                    .DestMinute = DestMinute
                                                    ' All groups are hidden, then tBlinkDestData reveals
                                                    ' them one per tick in model-dependent order, giving
                                                    ' the successful-entry animation.
                                                    BlinkYear = False : BlinkHour = False : BlinkMonth = False : BlinkDay = False
                                                    tBlinkDestData.Start()
                                                    InputError = False
                                                    Play(Sounds.InputEnter, "")
                                                    StopAudio(Sounds.InputError)
                                                End If
                                            End If
                                        ' Eight digits were typed, covering month, day and year.
                                        ' DestTime keeps the time suffix taken from the old
                                        ' DestData. Example: 0,7,0,4,1,7,7,6 gives "07041776"
                                        ' followed by the previous time.
                                        Case 9 'Short Month Mode
                                            'Prevents an invalid entry
                                            If mm1 = 0 AndAlso mm2 = 0 Then
                                                InputError = True
                                                Play(Sounds.InputError, "")
                                                tBlinkDestData.Start()
                                                BlinkYear = False : BlinkHour = False : BlinkMonth = False : BlinkDay = False
                                            Else
                                                If d1 = 0 And d2 = 0 Then
                                                    InputError = True
                                                    Play(Sounds.InputError, "")
                                                    tBlinkDestData.Start()
                                                    BlinkYear = False : BlinkHour = False : BlinkMonth = False : BlinkDay = False
                                                Else
                                                    'Months
                                                    DestMonth = mm1 & mm2
                                                    'Days
                                                    DestDay = d1 & d2
                                                    'Years
                                                    DestYear = y1 & y2 & y3 & y4
                                                    'Checks for invalid entries
                                                    If CInt(DestMonth) > 12 Then
                                                        DestMonth = "12"
                                                    End If
                                                    If CInt(DestDay) > 31 Then
                                                        DestDay = "31"
                                                    End If
                                                    ' BlinkHour stays True because the time group is
                                                    ' unchanged and should remain visible during the
                                                    ' reveal.
                                                    BlinkYear = False : BlinkHour = True : BlinkMonth = False : BlinkDay = False
                                                    tBlinkDestData.Start()
                                                    InputError = False
                                                    Play(Sounds.InputEnter, "")
                                                    StopAudio(Sounds.InputError)
                                                End If
                                            End If

                                        ' Any other digit count (2-4, 6-8, 10-12 digits) is an
                                        ' incomplete entry and triggers the error pattern.
                                        Case Else
                                            InputError = True
                                            Play(Sounds.InputError, "")
                                            tBlinkDestData.Start()
                                            BlinkYear = False : BlinkHour = False : BlinkMonth = False : BlinkDay = False
                                    End Select
                                    ' Rebuilds the full destination even after a rejected entry;
                                    ' in that case the parts equal the seeded ones, so DestData is
                                    ' effectively unchanged.
                                    .DestData = DestMonth & DestDay & DestYear & DestTime
                                    ' Stores the destination minus a one-minute TimeSpan,
                                    ' converted back to the same string form by setData.
                                    .RCDestData = setData(getData(.DestData).Subtract(New TimeSpan(0, 1, 0)))
                                    ' Every Enter with pending digits restarts entry at the first
                                    ' position, whether it succeeded or not.
                                    PosInput = 1
                                Else
                                    ' Enter with no digits typed since the last commit is treated
                                    ' as an error.
                                    InputError = True
                                    Play(Sounds.InputError, "")
                                    tBlinkDestData.Start()
                                    BlinkYear = False : BlinkHour = False : BlinkMonth = False : BlinkDay = False
                                End If
                        End Select
                    End If
                End With
            End If
        End If
    End Sub
#End Region 'CONTAINS CODE FOR THE BUTTONS TO WORK

    ''' <summary>
    ''' Draws the Time Circuits.
    ''' </summary>
    Private Sub TCs_PerFrameDrawing(ByVal sender As Object, ByVal e As GraphicsEventArgs) Handles MyBase.PerFrameDrawing
        ' Draws only when the player sits in the active time machine, the display setting is on,
        ' not in remote-control mode and the circuits are on.
        If Exists(CarStructure.DeLoreans.ActiveCar) Then
            If Player.Character.isSittingInVehicle Then
                If isTimeMachine(Player.Character.CurrentVehicle) And My.Settings.Display And CarStructure.DeLoreans.CarCount > 0 Then
                    If Player.Character.isSittingInVehicle(CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar).Car) And Not CarStructure.DeLoreans.OnRC Then
                        If CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar).TCsOn Then
                            e.Graphics.Scaling = FontScaling.FontSize
                            ' With the background texture off, tcd2 is drawn instead, and unlit
                            ' segments are shaded later in the loop.
                            If My.Settings.TCBackground Then
                                e.Graphics.DrawSprite(Background, pTCS)
                            Else
                                e.Graphics.DrawSprite(tcd2, pTCS)
                            End If

                            Dim x As Integer
                            Dim TempData As String
                            Dim TempColor As System.Drawing.Color
                            ' One pass per row: 0 is the car's destination, 1 is the current date
                            ' from settings, and 2 is the car's last departure date, each in its
                            ' own colour.
                            For t As Integer = 0 To 2
                                'Destination time
                                If t = 0 Then
                                    TempData = CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar).DestData
                                    TempColor = System.Drawing.Color.FromArgb(255, 255, 27, 48)

                                    'Current time
                                ElseIf t = 1 Then
                                    TempData = My.Settings.CurData
                                    TempColor = System.Drawing.Color.FromArgb(255, 38, 255, 0)

                                    'Last time
                                ElseIf t = 2 Then
                                    TempData = CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar).LastData
                                    TempColor = System.Drawing.Color.Yellow

                                End If

                                ' Without the background, the AM, PM and colon sprites are first
                                ' drawn in translucent black, so the lit ones drawn later stand
                                ' out against unlit shapes.
                                If Not My.Settings.TCBackground Then
                                    e.Graphics.DrawSprite(AMPM(t, 0), pNumTCS(t, 7), System.Drawing.Color.FromArgb(55, 0, 0, 0))
                                    e.Graphics.DrawSprite(AMPM(t, 1), pNumTCS(t, 7), System.Drawing.Color.FromArgb(55, 0, 0, 0))
                                    e.Graphics.DrawSprite(Colons(t), pNumTCS(t, 10), System.Drawing.Color.FromArgb(55, 0, 0, 0))
                                End If
                                ' x walks the 13-character date string. Month is at 0-1, day at
                                ' 2-3, year at 4-7, hour at 8-9, minute at 10-11 and A/P at 12.
                                ' The last row is skipped when LastData is empty.
                                x = 0

                                'Display digits only if not invalid
                                If Not (t = 2 AndAlso TempData = "") Then
                                    'MONTHS
                                    If BlinkMonth Or t <> 0 Then
                                        ' The month is drawn as one word sprite chosen by its
                                        ' numeric value, not as two digits.
                                        e.Graphics.DrawSprite(MonthsP(t, CInt(TempData.Substring(0, 2))), pNumTCS(t, 0), TempColor)
                                    End If
                                    x += 2

                                    'DAYS
                                    If BlinkDay Or t <> 0 Then
                                        ' Each digit character is converted with CInt to pick its
                                        ' NumP column; pNumTCS column 1 is the first day slot.
                                        e.Graphics.DrawSprite(NumP(t, CInt(TempData.Chars(x).ToString)), pNumTCS(t, 1), TempColor)
                                    End If
                                    x += 1
                                    If BlinkDay Or t <> 0 Then
                                        e.Graphics.DrawSprite(NumP(t, CInt(TempData.Chars(x).ToString)), pNumTCS(t, 2), TempColor)
                                    End If
                                    x += 1

                                    'YEARS
                                    If BlinkYear Or t <> 0 Then
                                        ' Four year digits go to pNumTCS columns 3 through 6.
                                        e.Graphics.DrawSprite(NumP(t, CInt(TempData.Chars(x).ToString)), pNumTCS(t, 3), TempColor)
                                    End If
                                    x += 1
                                    If BlinkYear Or t <> 0 Then
                                        e.Graphics.DrawSprite(NumP(t, CInt(TempData.Chars(x).ToString)), pNumTCS(t, 4), TempColor)
                                    End If
                                    x += 1
                                    If BlinkYear Or t <> 0 Then
                                        e.Graphics.DrawSprite(NumP(t, CInt(TempData.Chars(x).ToString)), pNumTCS(t, 5), TempColor)
                                    End If
                                    x += 1
                                    If BlinkYear Or t <> 0 Then
                                        e.Graphics.DrawSprite(NumP(t, CInt(TempData.Chars(x).ToString)), pNumTCS(t, 6), TempColor)
                                    End If
                                    ' x was 7, the last year digit, so adding 5 reaches index 12,
                                    ' the A or P marker.
                                    x += 5

                                    'AM/PM
                                    If BlinkHour Or t <> 0 Then
                                        ' Only "A" and "P" draw a sprite; any other character
                                        ' leaves the marker blank.
                                        Select Case TempData.Chars(x).ToString
                                            Case "A"
                                                e.Graphics.DrawSprite(AMPM(t, 0), pNumTCS(t, 7), TempColor)
                                            Case "P"
                                                e.Graphics.DrawSprite(AMPM(t, 1), pNumTCS(t, 7), TempColor)
                                        End Select
                                    End If

                                    'HOURS
                                    x -= 4
                                    ' x stepped back by 4 from 12 to 8, the first hour digit.
                                    If BlinkHour Or t <> 0 Then
                                        e.Graphics.DrawSprite(NumP(t, CInt(TempData.Chars(x).ToString)), pNumTCS(t, 8), TempColor)
                                    End If
                                    x += 1
                                    If BlinkHour Or t <> 0 Then
                                        e.Graphics.DrawSprite(NumP(t, CInt(TempData.Chars(x).ToString)), pNumTCS(t, 9), TempColor)
                                    End If

                                    'COLON
                                    If BlinkColon Then
                                        ' Colon visibility follows the 500 ms toggle on every row,
                                        ' independent of entry blinking.
                                        e.Graphics.DrawSprite(Colons(t), pNumTCS(t, 10), TempColor)
                                    End If

                                    'MINUTES
                                    x += 1
                                    ' x is 10 here; the minute digits are at 10 and 11.
                                    If BlinkHour Or t <> 0 Then
                                        e.Graphics.DrawSprite(NumP(t, CInt(TempData.Chars(x).ToString)), pNumTCS(t, 11), TempColor)
                                    End If
                                    x += 1
                                    If BlinkHour Or t <> 0 Then
                                        e.Graphics.DrawSprite(NumP(t, CInt(TempData.Chars(x).ToString)), pNumTCS(t, 12), TempColor)
                                    End If
                                End If
                            Next
                        End If
                    End If
                End If
            End If
        End If
    End Sub

#Region "Get time and date in the right format, allow to blink and switch between time machines"
    ''' <summary>
    ''' Setup the value of DestData Variables
    ''' </summary>
    Public Sub SetValue(ByVal num As String)      'This sub and the PosInput Integer allow to set the date manually with numbers from 0 to 9 in the right format (3 = > 03 , 15 = > 15)
        ' Stores one typed character in the slot for the current position, then advances. Example:
        ' after 1 and 1 the month slots hold "11" and PosInput is 3.
        Select Case PosInput
            Case 1
                mm1 = num
            Case 2
                mm2 = num
            Case 3
                d1 = num
            Case 4
                d2 = num
            Case 5
                y1 = num
            Case 6
                y2 = num
            Case 7
                y3 = num
            Case 8
                y4 = num
            Case 9
                h1 = num
            Case 10
                h2 = num
            Case 11
                m1 = num
            Case 12
                m2 = num
        End Select

        ' Advancing past 12 wraps to 1, so a thirteenth digit starts overwriting the month again.
        PosInput += 1
        ' Marks that Enter has something to commit.
        Change = True

        If PosInput = 13 Then
            PosInput = 1
        End If
    End Sub

    ''' <summary>
    ''' Gets the time in the format <c>hour</c>, and <c>minut</c> to a format such as 1201P (12:01pm).
    ''' </summary>
    Public Shared Function GetTime(ByVal h As String, ByVal m As String) As String   'Returns and formats the time in the right format
        Select h
            ' Two-digit 24-hour input is turned into a 12-hour hhmm string with an A or P suffix,
            ' e.g. "00","15" gives "0015A" and "12","30" gives "1230P".
            Case "00", "01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11"
                Return h & m & "A"
            Case "12"
                Return h & m & "P"
            Case "13", "14", "15", "16", "17", "18", "19", "20", "21"
                ' Subtraction binds tighter than &, so "13","05" computes 1 and returns "0105P";
                ' the leading "0" keeps the hour two characters wide.
                Return "0" & CInt(h) - 12 & m & "P"
            Case "22", "23"
                ' Results of 10 and 11 are already two digits, so no padding is added, e.g.
                ' "22","10" gives "1010P".
                Return CInt(h) - 12 & m & "P"
        End Select
        ' Any hour outside "00" to "23" in two-digit form yields an empty string.
        Return ""
    End Function

    ''' <summary>
    ''' Returns the name of a month of single date such as <c>01111955</c>.
    ''' </summary>
    Function GetMonthName(ByVal d As String) As String
        ' Reads only the first two characters as the month, e.g. "11051955" gives "NOV"; any other
        ' prefix gives an empty string.
        Select Case d.Substring(0, 2)
            Case "01"
                Return "JAN"
            Case "02"
                Return "FEB"
            Case "03"
                Return "MAR"
            Case "04"
                Return "APR"
            Case "05"
                Return "MAY"
            Case "06"
                Return "JUN"
            Case "07"
                Return "JUL"
            Case "08"
                Return "AUG"
            Case "09"
                Return "SEP"
            Case "10"
                Return "OCT"
            Case "11"
                Return "NOV"
            Case "12"
                Return "DEC"
        End Select
        Return ""
    End Function

    ''' <summary>
    ''' Flips BlinkColon each tick. The blink sound plays only on the switch to visible, and only
    ''' when the player is in the active car with circuits on, outside remote-control modes, and the
    ''' setting allows it.
    ''' </summary>
    Private Sub tBlinkColon_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tBlinkColon.Tick 'Blink colons
        If Not BlinkColon Then
            BlinkColon = True
            If Not StuckedInTravellingCar Then
                If player.character.isSittingInVehicle Then
                    If player.character.CurrentVehicle = CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar).Car AndAlso Not CarStructure.DeLoreans.OnRC Then
                        If CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar).TCsOn AndAlso Not CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar).OnRCTT Then
                            If My.Settings.BlinkColonSound Then
                                Play(Sounds.ColonBlink, "")
                            End If
                        End If
                    End If
                End If
            End If
        Else
            ' Switching to hidden cuts off any blink sound still playing.
            BlinkColon = False
            StopAudio(Sounds.ColonBlink)
        End If
    End Sub

    ''' <summary>
    ''' This timer allows to blink the date for those who use only the numbers. (When you press a valid key)
    ''' </summary>
    Private Sub tBlinkDestData_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tBlinkDestData.Tick
        ' Success pattern: ticks 1 and 2 are a pause, ticks 3 to 6 each reveal one group, and tick
        ' 7 resets the counter and stops the timer.
        If Not InputError Then      'When a valid key is pressed..

            ' For the two models named in settings the groups reveal month, day, year, hour; for
            ' every other model the order is reversed.
            If (CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar).Car.Model = My.Settings.DELTHR _
                Or CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar).Car.Model = My.Settings.DELRRO) Then

                Select Case PosDestData     'Show next number
                    Case 3
                        BlinkMonth = True
                    Case 4
                        BlinkDay = True
                    Case 5
                        BlinkYear = True
                    Case 6
                        BlinkHour = True
                End Select
                PosDestData += 1
                If PosDestData = 7 Then
                    PosDestData = 1
                    tBlinkDestData.Stop()         'After displaying all the numbers, the blinking stops
                End If
            Else

                Select Case PosDestData     'Show next number
                    Case 3
                        BlinkHour = True
                    Case 4
                        BlinkYear = True
                    Case 5
                        BlinkDay = True
                    Case 6
                        BlinkMonth = True
                End Select
                PosDestData += 1
                If PosDestData = 7 Then
                    PosDestData = 1
                    tBlinkDestData.Stop()         'After displaying all the numbers, the blinking stops
                End If
            End If
        Else     'When an invalid key is pressed..
            ' Error pattern: tick 1 hides all groups, tick 3 shows them, tick 5 hides them again,
            ' and tick 8 shows everything and stops the timer.
            Select Case PosDestData
                Case 1
                    BlinkYear = False : BlinkHour = False : BlinkMonth = False : BlinkDay = False   'Hide numbers
                Case 3
                    BlinkYear = True : BlinkHour = True : BlinkMonth = True : BlinkDay = True        'Show numbers
                Case 5
                    BlinkYear = False : BlinkHour = False : BlinkMonth = False : BlinkDay = False   'Hide numbers
            End Select
            PosDestData += 1
            If PosDestData = 8 Then                                                                 'After 3 blinks, the blinking stops
                PosDestData = 1 : BlinkYear = True : BlinkHour = True : BlinkMonth = True : BlinkDay = True
                tBlinkDestData.Stop()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs every tick once at least one car exists and a current date is known, walking every
    ''' stored car, not only the active one.
    ''' </summary>
    Private Sub tPastFuture_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tPastFuture.Tick
        If CarStructure.DeLoreans.CarCount > 0 And My.Settings.CurData <> "" Then       'Checks for invalid current date and waits for a valid one
            For c = 0 To CarStructure.DeLoreans.CarCount - 1
                With CarStructure.DeLoreans.List(c)
                    If Exists(.Car) Then    'If the car and all the script variables exist..

                        'Door Open Sound
                        If .Car.Door(0).isOpen And .DoorLeftSound = False Then
                            DoorClosed = False  'allows to make closing sound
                            ' Door-open sounds are edge-triggered by the per-door flags and play
                            ' only when the player is within 40 units of the car.
                            If Player.Character.Position.DistanceTo(.Car.Position) < 40 Then
                                ' The sound choice depends on the active car's Dirtyness, not on
                                ' the car being checked in this loop.
                                If CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar).Car.Dirtyness > 1 Then
                                    Play(Sounds.DoorOpenIced, "")
                                Else
                                    Play(Sounds.DoorOpen, "")
                                End If
                                ' Only the left door cuts off a door-close sound still playing.
                                StopAudio(Sounds.DoorClose)
                            End If
                            ' The flag stays set while the door remains open, so the sound plays
                            ' once per opening.
                            .DoorLeftSound = True
                        ElseIf Not .Car.Door(0).isOpen Then
                            If .DoorLeftSound Then
                                .DoorLeftSound = False
                            End If
                        End If
                        ' Same edge-triggered open sound for the right door, which also resets
                        ' DoorClosed.
                        If .Car.Door(1).isOpen And .DoorRightSound = False Then
                            DoorClosed = False  'allows to make closing sound
                            If Player.Character.Position.DistanceTo(.Car.Position) < 40 Then
                                If CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar).Car.Dirtyness > 1 Then
                                    Play(Sounds.DoorOpenIced, "")
                                Else
                                    Play(Sounds.DoorOpen, "")
                                End If
                            End If
                            .DoorRightSound = True
                        ElseIf Not .Car.Door(1).isOpen Then
                            If .DoorRightSound Then
                                .DoorRightSound = False
                            End If
                        End If

                        'Close Door Sound
                        If Player.Character.isInVehicle Then
                            If Player.Character.CurrentVehicle = .Car Then
                                ' Animation checks run only when both vehicle animation sets are
                                ' loaded.
                                If GTA.Native.Function.Call(Of Boolean)("HAVE_ANIMS_LOADED", "veh@low") Then
                                    If GTA.Native.Function.Call(Of Boolean)("HAVE_ANIMS_LOADED", "veh@low_infernus") Then
                                        ' Entering closes and exiting closes both play the same
                                        ' sound once; DoorClosed stays True until a door opens
                                        ' again.
                                        If IsPlayingAnim(Player.Character, "veh@low", "d_close_in_ds") Or
                                        IsPlayingAnim(Player.Character, "veh@low", "d_close_in_ps") Or
                                        IsPlayingAnim(Player.Character, "veh@low", "d_close_out_ds_angry") Then
                                            If Not DoorClosed Then 'close the door soon
                                                Play(Sounds.DoorClose, "")
                                                ClosingStopped = False  'allows to stop the door closing sound
                                                DoorClosed = True
                                            End If
                                        ElseIf IsPlayingAnim(Player.Character, "veh@low_infernus", "d_close_out_ds") Or
                                            IsPlayingAnim(Player.Character, "veh@low_infernus", "d_close_out_ps") Or
                                            IsPlayingAnim(Player.Character, "veh@low", "d_close_out_ds") Or
                                            IsPlayingAnim(Player.Character, "veh@low", "d_close_out_ps") Then
                                            If Not DoorClosed Then 'close the door
                                                Play(Sounds.DoorClose, "")
                                                ClosingStopped = False  'allows to stop the door closing sound
                                                DoorClosed = True
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        'Time Travel Loops
                        If .OldDestData <> "" Then
                            ' Cars with a recorded old destination are managed only while the
                            ' player is not inside them.
                            If Not Player.Character.isInVehicle(.Car) Then
                                ' Clears JustTravelled once the active car's trip is finished,
                                ' either instantly or after its tFX counter reaches 60, so the
                                ' reappear branch below can run.
                                If CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar).OnTimeTravel And Not CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar).OnRCTT And .JustTravelled Then
                                    If My.Settings.InstantTravel Or (Not My.Settings.InstantTravel And CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar).tFX >= 60) Then
                                        .JustTravelled = False
                                    End If
                                End If
                                ' If the old destination is still in the future relative to the
                                ' current date, the visible car is sent back to its last pose and
                                ' hidden, or its hover state is switched through the hover script
                                ' when it was hovering.
                                If CarStructure.getData(.OldDestData) > CarStructure.getData(My.Settings.CurData) And .Visible And Not .OnRCTT Then
                                    StopAllFX(c)
                                    .OnTimeTravel = False
                                    .OnRCTT = True             'This is to prevent time travels before setting a new dest manually too
                                    .Car.Position = .LastPosition
                                    .Car.RotationQuaternion = .LastRotation
                                    If .wasHover Then
                                        If Not .Hover Then
                                            SendScriptCommand(My.Settings.HoverGUID, "switchnoanim", c)
                                        End If
                                    Else
                                        ShowCar(c, False, Player)
                                    End If


                                ElseIf CarStructure.getData(.OldDestData) < CarStructure.getData(My.Settings.CurData) And Not .Visible And Not .JustTravelled Then

                                    ' Once the current date has passed the old destination, the
                                    ' hidden car is restored to its stored pose, hover is switched
                                    ' if needed, and the car is shown.
                                    .Car.Position = .Position
                                    .Car.RotationQuaternion = .Rotation

                                    If .Hover Then
                                        SendScriptCommand(My.Settings.HoverGUID, "switchnoanim", c)
                                    End If
                                    ShowCar(c, True, Player)
                                    .OnRCTT = False 'simulating RC as timetravelling to exit routine


                                End If
                            End If

                        End If
                    Else
                        ' A stored car that no longer exists is removed through the main script
                        ' unless it is flagged doNotDelete; a dead engine also turns its circuits
                        ' off and stops the colon timer.
                        If Not .doNotDelete Then
                            SendScriptCommand(My.Settings.MainGUID, "deletecar", c)
                            If .EngineIsDead Then
                                .TCsOn = False
                                tBlinkColon.Stop()
                            End If
                        End If
                    End If
                End With
            Next
        End If
    End Sub

#End Region 'CONTAINS CODE TO DISPLAY TIME IN THE RIGHT FORMAT, CALCULATE TIME AND SWITCHING AMONG DIFFERENT MACHINES AUTOMATICALLY
End Class
