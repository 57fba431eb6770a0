' Draws an on-screen clock and date every frame and, while the player sits in a vehicle, speed
' readouts built from digit sprites and needle sprites, plus a tachometer. It also gives the
' player one-shot helpers: a teleport, a heal and repair, and a wanted-level reset. The Tick
' handler only records whether the accelerate key is held into the shared IsAccelerating flag.
' PerFrameDrawing scales the vehicle speed by a settings multiplier and picks digit textures or
' needle angles, with layout rectangles taken from ChangeSize. The never-wanted toggle starts or
' stops tNoPolice, whose own tick clears the wanted level on every interval.
Imports GTA

Public Class Trainer
    Inherits Script

    ''' <summary>
    ''' Shared initializers run once, when the class is first used, so both ratios keep the
    ''' resolution of that moment. A 1280-wide screen gives 0.667, which turns the clock's base x of
    ''' 1765 into about 1177.
    ''' </summary>
    Public Shared width_Coef As Double = Game.Resolution.Width / 1920
    Public Shared height_Coef As Double = Game.Resolution.Height / 1080
    WithEvents tNoPolice As Timer
    Dim DigitSpeedo As Texture = Resources.GetTexture("newspeedo2d.png")
    Dim AnalogSpeedo As Texture = Resources.GetTexture("dmc_mph_face.png")
    Dim AnalogNeedle As Texture = Resources.GetTexture("dmc_mph_needle.png")
    Dim RPMTachometer As Texture = Resources.GetTexture("dmc_rpm_face.png")
    ''' <summary>
    ''' VB array bounds are upper indexes, so NumND has 12 slots and NumD has 11. The constructor
    ''' fills NumND 0 to 10 and NumD 0 to 9, so digit lookups must stay within 0 to 9.
    ''' </summary>
    Dim NumND(11) As Texture
    Dim NumD(10) As Texture
    Dim CTB As [Object]
    WithEvents tDirtness, tEngineOff, tEngineStarting As Timer
    Dim tEng As Integer = 0
    Dim v As Vehicle
    ''' <summary>
    ''' Shared, so it can be read through the class name without an instance; only TrainerBase_Tick
    ''' writes it.
    ''' </summary>
    Public Shared IsAccelerating As Boolean = False
    Public Shared ForcingRPM As Boolean = False
    Public Stopped As Boolean = False
    Public RestartRPM As Double
    Dim StartingState As Integer = 0
    Dim TimeFont As Font
    Dim DateFont As Font

    Public Sub New()

        ' Font sizes follow screen height: at 720 pixels high, 28 * 0.667 gives about 18.7 pixels.
        TimeFont = New Font("Back To The Future 2002", 28 * height_Coef, FontScaling.Pixel, False, False)
        DateFont = New Font("LCDD", 28 * height_Coef, FontScaling.Pixel, True, False)

        ' The script's Tick is asked for at a 1 ms interval, so the accelerate flag is refreshed
        ' as often as the host allows.
        Interval = 1

        tNoPolice = New Timer()
        tNoPolice.Interval = 1

        tDirtness = New Timer()
        tDirtness.Interval = 10

        tEngineOff = New Timer()
        tEngineOff.Interval = 1

        tEngineStarting = New Timer()
        tEngineStarting.Interval = 1
        ' Of the four timers, only tEngineStarting is started here; tNoPolice waits for
        ' NoPoliceSub.
        tEngineStarting.Start()

        NumND(0) = Resources.GetTexture("sd_n_0.png")
        NumND(1) = Resources.GetTexture("sd_n_1.png")
        NumND(2) = Resources.GetTexture("sd_n_2.png")
        NumND(3) = Resources.GetTexture("sd_n_3.png")
        NumND(4) = Resources.GetTexture("sd_n_4.png")
        NumND(5) = Resources.GetTexture("sd_n_5.png")
        NumND(6) = Resources.GetTexture("sd_n_6.png")
        NumND(7) = Resources.GetTexture("sd_n_7.png")
        NumND(8) = Resources.GetTexture("sd_n_8.png")
        NumND(9) = Resources.GetTexture("sd_n_9.png")
        NumND(10) = Resources.GetTexture("sd_n_n.png")

        NumD(0) = Resources.GetTexture("sd_d_0.png")
        NumD(1) = Resources.GetTexture("sd_d_1.png")
        NumD(2) = Resources.GetTexture("sd_d_2.png")
        NumD(3) = Resources.GetTexture("sd_d_3.png")
        NumD(4) = Resources.GetTexture("sd_d_4.png")
        NumD(5) = Resources.GetTexture("sd_d_5.png")
        NumD(6) = Resources.GetTexture("sd_d_6.png")
        NumD(7) = Resources.GetTexture("sd_d_7.png")
        NumD(8) = Resources.GetTexture("sd_d_8.png")
        NumD(9) = Resources.GetTexture("sd_d_9.png")

    End Sub

    Private Sub TrainerBase_Tick(sender As Object, e As EventArgs) Handles Me.Tick
        ' The flag is only updated while seated, so after leaving the vehicle it keeps its last
        ' value.
        If Player.Character.isSittingInVehicle Then
            If Game.isGameKeyPressed(GameKey.VehicleAccelerate) = True Then
                IsAccelerating = True
            Else
                IsAccelerating = False
            End If
        End If
    End Sub

    Private Sub Trainer_PerFrameDrawing(sender As Object, e As GraphicsEventArgs) Handles Me.PerFrameDrawing
        Dim Month As String
        Dim Hours As String
        Dim Minutes As String
        If Exists(Player.Character) Then
            Dim t As TimeSpan = World.CurrentDayTime

            ' Pads single digits with a leading zero: hour 7 gives "0" and 7, so "07", while hour
            ' 14 gets no prefix.
            If Not World.CurrentDayTime.Hours >= 10 Then
                Hours = "0"
            Else
                Hours = ""
            End If
            If Not World.CurrentDayTime.Minutes >= 10 Then
                Minutes = "0"
            Else
                Minutes = ""
            End If
            ' A CurMonth outside 1 to 12 leaves Month as Nothing, which VB concatenates as an
            ' empty string, so the date then starts with a space.
            Select Case My.Settings.CurMonth
                Case 1 : Month = "JAN"
                Case 2 : Month = "FEB"
                Case 3 : Month = "MAR"
                Case 4 : Month = "APR"
                Case 5 : Month = "MAY"
                Case 6 : Month = "JUN"
                Case 7 : Month = "JUL"
                Case 8 : Month = "AGO"
                Case 9 : Month = "SEP"
                Case 10 : Month = "OCT"
                Case 11 : Month = "NOV"
                Case 12 : Month = "DEC"
            End Select
            Dim dt As String = Month & " " & My.Settings.CurDay & " " & My.Settings.CurYear
            Dim ct As String = Hours & t.Hours & ":" & Minutes & t.Minutes
            ' The time goes at base (1765, 30) and the date just above it at (1765 - 40, 4), both
            ' scaled from the 1920x1080 layout.
            e.Graphics.DrawText(ct, 1765 * width_Coef, 30 * height_Coef, Color.White, TimeFont)
            e.Graphics.DrawText(dt, 1725 * width_Coef, 4 * height_Coef, Color.Green, DateFont)
        End If

        If Player.Character.isSittingInVehicle = True And My.Settings.Display = True Then

            Dim mph As Double

            e.Graphics.Scaling = FontScaling.Pixel
            ' With a multiplier of 2.237, a speed of 20 gives 44.74, so mphText is "44.7".
            mph = Player.Character.CurrentVehicle.Speed * My.Settings.SpeedMultiplier
            ' The readouts take their digits from this text, the speed cut after one decimal.
            Dim mphText As String = Format(Int(mph * 10) / 10, "0.0")

            ' When OnRC is true the whole DeLorean block is skipped and the Else branch draws a
            ' yellow three-digit readout instead.
            If Not CarStructure.DeLoreans.OnRC Then
                If CarStructure.isDelorean(Player.Character.CurrentVehicle) = True Then

                    'DIGITAL SPEEDO 2D
                    If (My.Settings.SpeedoType = 0 Or My.Settings.SpeedoType = 1) And CarStructure.isTimeMachine(Player.Character.CurrentVehicle) Then
                        ' The background is optional; the digits are drawn either way.
                        If My.Settings.DigitalSpeedoBackground Then e.Graphics.DrawSprite(DigitSpeedo, ChangeSize.pDigitSpeed)

                        If mph < 10 Then 'Single Digit

                            ' The digit is the first character of the number's text, cut after the
                            ' first decimal, so the value is truncated, not rounded: 7.43 gives
                            ' "7.4" and shows 7, 9.99 still shows 9, and a speed too small for
                            ' plain digits gives "0.0".
                            e.Graphics.DrawSprite(NumD(CInt(mphText(0).ToString())), ChangeSize.pNumDigitSpeed(0), Color.FromArgb(255, 114, 106))


                        ElseIf mph >= 10 AndAlso mph < 88 Then 'Two Digits
                            ' Tens go on the NumND set in slot 1 and units on the NumD set in slot
                            ' 0: 45.67 gives "45.6" and shows 4 then 5.
                            e.Graphics.DrawSprite(NumND(CInt(mphText(0).ToString())), ChangeSize.pNumDigitSpeed(1), Color.FromArgb(255, 114, 106))
                            e.Graphics.DrawSprite(NumD(CInt(mphText(1).ToString())), ChangeSize.pNumDigitSpeed(0), Color.FromArgb(255, 114, 106))

                        ElseIf mph >= 88 Then 'Over Speed
                            ' At 88 and above the readout is pinned, so 120 still shows 88.
                            e.Graphics.DrawSprite(NumND(8), ChangeSize.pNumDigitSpeed(1), Color.FromArgb(255, 114, 106))
                            e.Graphics.DrawSprite(NumD(8), ChangeSize.pNumDigitSpeed(0), Color.FromArgb(255, 114, 106))
                        End If
                    End If

                    If My.Settings.TachometerEnabled AndAlso My.Settings.Display = True Then

                        ' For the DELHOV model, Hover.RPM is used as it stands and drawn as the
                        ' angle directly. Other models first read it from EngineState and draw
                        ' 1.3π·RPM² as the angle: RPM 0.5 gives about 1.02 and RPM 1 about 4.08.
                        If Player.Character.CurrentVehicle.Model = My.Settings.DELHOV Then

                            'DRAWS TACHOMETER THAT IS ABOVE THE FAKE SPEEDOMETER
                            If My.Settings.SpeedoType = 0 Or My.Settings.SpeedoType = 2 Then
                                e.Graphics.DrawSprite(RPMTachometer, ChangeSize.pRPMTacho)
                                e.Graphics.DrawSprite(AnalogNeedle, ChangeSize.pNeedle(2).X, ChangeSize.pNeedle(2).Y, ChangeSize.pNeedle(2).Width, ChangeSize.pNeedle(2).Height, CSng(Hover.RPM))
                            ElseIf My.Settings.SpeedoType = 1 Then
                                ' With SpeedoType 1 the analog speedometer below is not drawn, so
                                ' the tachometer takes its rectangle, pAnalogSpeed(0), and its
                                ' needle takes pNeedle(0).
                                e.Graphics.DrawSprite(RPMTachometer, ChangeSize.pAnalogSpeed(0))
                                e.Graphics.DrawSprite(AnalogNeedle, ChangeSize.pNeedle(0).X, ChangeSize.pNeedle(0).Y, ChangeSize.pNeedle(0).Width, ChangeSize.pNeedle(0).Height, CSng(Hover.RPM))
                            End If
                        Else
                            Hover.RPM = EngineState.GetEngineRPM(Player.Character.CurrentVehicle)
                            'DRAWS TACHOMETER THAT IS ABOVE THE FAKE SPEEDOMETER
                            If My.Settings.SpeedoType = 0 Or My.Settings.SpeedoType = 2 Then
                                e.Graphics.DrawSprite(RPMTachometer, ChangeSize.pRPMTacho)
                                e.Graphics.DrawSprite(AnalogNeedle, ChangeSize.pNeedle(2).X, ChangeSize.pNeedle(2).Y, ChangeSize.pNeedle(2).Width, ChangeSize.pNeedle(2).Height, CSng(Hover.RPM * (Math.PI * (1.3F * Hover.RPM))))
                            ElseIf My.Settings.SpeedoType = 1 Then
                                e.Graphics.DrawSprite(RPMTachometer, ChangeSize.pAnalogSpeed(0))
                                e.Graphics.DrawSprite(AnalogNeedle, ChangeSize.pNeedle(0).X, ChangeSize.pNeedle(0).Y, ChangeSize.pNeedle(0).Width, ChangeSize.pNeedle(0).Height, CSng(Hover.RPM * (Math.PI * (1.3F * Hover.RPM))))
                            End If

                        End If
                    End If

                    If My.Settings.Display = True Then
                        If My.Settings.SpeedoType = 0 Or My.Settings.SpeedoType = 2 Then

                            Dim SpeedoType As Integer
                            ' This local shadows the setting's name and only picks rectangle set 0
                            ' or 1. Set 0 is used only for a time machine with setting 0; setting
                            ' 2, or any car that is not a time machine, uses set 1.
                            If CarStructure.isTimeMachine(Player.Character.CurrentVehicle) And My.Settings.SpeedoType = 0 Then
                                SpeedoType = 0
                            Else
                                SpeedoType = 1
                            End If

                            'DRAWS FAKE SPEEDOMETER
                            e.Graphics.DrawSprite(AnalogSpeedo, ChangeSize.pAnalogSpeed(SpeedoType))

                            If mph >= 15 AndAlso mph < 95 Then
                                ' The angle is linear in speed from the 15 mark at π/60 per unit.
                                ' 15 gives 0.0645, 45 gives about 1.64, and 95 gives about 4.25,
                                ' which matches the fixed angle used above 95. Below 15 the needle
                                ' rests at 0.06.
                                e.Graphics.DrawSprite(AnalogNeedle, ChangeSize.pNeedle(SpeedoType).X, ChangeSize.pNeedle(SpeedoType).Y, ChangeSize.pNeedle(SpeedoType).Width, ChangeSize.pNeedle(SpeedoType).Height, (mph - 15) * (Math.PI / 60) + 0.06451484913621897)
                            ElseIf mph < 15 Then
                                e.Graphics.DrawSprite(AnalogNeedle, ChangeSize.pNeedle(SpeedoType).X, ChangeSize.pNeedle(SpeedoType).Y, ChangeSize.pNeedle(SpeedoType).Width, ChangeSize.pNeedle(SpeedoType).Height, 0.06)
                            ElseIf mph >= 95 Then
                                e.Graphics.DrawSprite(AnalogNeedle, ChangeSize.pNeedle(SpeedoType).X, ChangeSize.pNeedle(SpeedoType).Y, ChangeSize.pNeedle(SpeedoType).Width, ChangeSize.pNeedle(SpeedoType).Height, 4.25)
                            End If
                        End If
                    End If
                End If

            Else

                If mph = 0 Then
                    ' The three slots sit 288, 208 and 130 pixels left of the right edge and 154
                    ' above the bottom, each 72 by 115.5. These are raw pixels, not scaled by the
                    ' coefficients. An exact 0 fills only the two right slots.
                    e.Graphics.DrawSprite(NumD(0), New RectangleF(Game.Resolution.Width - 208, Game.Resolution.Height - 154, 72, 115.5), Color.FromArgb(254, 255, 55))
                    e.Graphics.DrawSprite(NumND(0), New RectangleF(Game.Resolution.Width - 130, Game.Resolution.Height - 154, 72, 115.5), Color.FromArgb(254, 255, 55))
                ElseIf mph < 10 Then
                    e.Graphics.DrawSprite(NumD(CInt(mphText(0).ToString())), New RectangleF(Game.Resolution.Width - 208, Game.Resolution.Height - 154, 72, 115.5), Color.FromArgb(254, 255, 55))
                    ' The second digit is the character after the decimal point: 7.43 gives
                    ' "7.4", and index 2 is 4, so the readout shows 7 then 4. A whole 7 gives "7.0".
                    e.Graphics.DrawSprite(NumND(CInt(mphText(2).ToString())), New RectangleF(Game.Resolution.Width - 130, Game.Resolution.Height - 154, 72, 115.5), Color.FromArgb(254, 255, 55))
                ElseIf mph >= 10 AndAlso mph < 99 Then
                    ' The middle slot at -208 always takes a NumD texture and the outer slots
                    ' NumND, in this branch as in the one below 10.
                    e.Graphics.DrawSprite(NumND(CInt(mphText(0).ToString())), New RectangleF(Game.Resolution.Width - 288, Game.Resolution.Height - 154, 72, 115.5), Color.FromArgb(254, 255, 55))
                    e.Graphics.DrawSprite(NumD(CInt(mphText(1).ToString())), New RectangleF(Game.Resolution.Width - 208, Game.Resolution.Height - 154, 72, 115.5), Color.FromArgb(254, 255, 55))
                    ' Index 3 is the first decimal: 45.67 gives "45.6" and shows 4, 5 and 6, and
                    ' a whole 45 gives "45.0".
                    e.Graphics.DrawSprite(NumND(CInt(mphText(3).ToString())), New RectangleF(Game.Resolution.Width - 130, Game.Resolution.Height - 154, 72, 115.5), Color.FromArgb(254, 255, 55))
                ElseIf mph >= 99 Then
                    ' From 99 upward every slot shows 9.
                    e.Graphics.DrawSprite(NumND(9), New RectangleF(Game.Resolution.Width - 288, Game.Resolution.Height - 154, 72, 115.5), Color.FromArgb(254, 255, 55))
                    e.Graphics.DrawSprite(NumD(9), New RectangleF(Game.Resolution.Width - 208, Game.Resolution.Height - 154, 72, 115.5), Color.FromArgb(254, 255, 55))
                    e.Graphics.DrawSprite(NumND(9), New RectangleF(Game.Resolution.Width - 130, Game.Resolution.Height - 154, 72, 115.5), Color.FromArgb(254, 255, 55))
                End If

            End If


        End If
    End Sub

    Public Sub Airport()
        ' Moves the player to a fixed world coordinate; a vehicle the player is in is then settled
        ' onto the ground at the new spot.
        Player.Character.Position = New Vector3(2272.862, 892.0665, 5.812691)
        If Player.Character.isInVehicle Then
            Player.Character.CurrentVehicle.PlaceOnGroundProperly()
        End If
    End Sub


    Public Sub NoPoliceSub()
        ' Each call flips the state, so two calls in a row return to where they started; the
        ' on-screen message names the new state.
        If tNoPolice.isRunning Then
            tNoPolice.Stop()
            Game.DisplayText("Never Wanted Off")
        Else
            tNoPolice.Start()
            Game.DisplayText("Never Wanted On")
        End If
    End Sub

    Public Sub Health()
        ' Health is set straight to 100 rather than raised. The vehicle, if any, is repaired and
        ' washed, and it is righted only when upside down.
        Player.Character.Health = 100

        If Player.Character.isInVehicle Then
            Player.Character.CurrentVehicle.Repair()
            Player.Character.CurrentVehicle.Wash()

            If Player.Character.CurrentVehicle.isUpsideDown Then
                Player.Character.CurrentVehicle.PlaceOnGroundProperly()
            End If
        End If
    End Sub



    Public Sub WantedLevel()
        ' A single reset: unlike the tNoPolice loop, a wanted level gained afterwards stays.
        Player.WantedLevel = 0
    End Sub



    Private Sub tNoPolice_Tick(sender As Object, e As EventArgs) Handles tNoPolice.Tick
        ' Runs on each tNoPolice tick while the timer is started, so any wanted level gained is
        ' cleared on the next tick.
        Player.WantedLevel = 0
    End Sub

End Class
