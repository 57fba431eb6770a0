''' <summary>
''' Computes the screen rectangles of the instrument displays from one Size value and lets the
''' player resize them live. Every rectangle is anchored to the bottom-right of GTA.Game.Resolution
''' and scaled so the time circuit panel is Size pixels wide. The constructor loads Size, builds the
''' layout and starts MenuIndexDetect, which polls TTMenu.IsChangingSize every 75 ms and calls Press
''' to start tKeys. tKeys then nudges Size with the arrow keys, recomputes the layout and saves it.
''' </summary>
Public Class ChangeSize
    Inherits GTA.Script
    Public Shared pTCS As RectangleF
    Public Shared pDigitSpeed As RectangleF
    Public Shared pAnalogSpeed(2) As RectangleF
    Public Shared pNeedle(3) As RectangleF
    Public Shared pRPMTacho As RectangleF
    Public Shared pEmpty(2) As RectangleF
    ''' <summary>
    ''' Rows 0 to 2 are the three display lines and columns 0 to 12 are the cells in each line.
    ''' UpdateSize never sets row 3 or column 13, so they keep empty rectangles.
    ''' </summary>
    Public Shared pNumTCS(3, 13) As RectangleF
    Public Shared pNumDigitSpeed(2) As RectangleF
    Public Shared KittBackGround As RectangleF
    Public Shared KittAC As RectangleF
    Public Shared KittNC As RectangleF
    Public Shared KittPursuit As RectangleF
    Public Shared w, h, t As Single
    ''' <summary>
    ''' Holds the Size in effect when adjusting began; a second Press restores it.
    ''' </summary>
    Private OldValue As Single
    Public ChangingOn As Boolean = False
    Public WithEvents tKeys As GTA.Timer
    Public WithEvents MenuIndexDetect As GTA.Timer
    Sub New()
        CarStructure.ConfFile = GTA.SettingsFile.Open("common\data\tt_settings.dat")
        CarStructure.ConfFile.Load()
        My.Settings.Size = CarStructure.ConfFile.GetValueInteger("Size", "SETTINGS", My.Settings.Size)
        UpdateSize()
        tKeys = New GTA.Timer()
        tKeys.Interval = 75
        MenuIndexDetect = New GTA.Timer()
        MenuIndexDetect.Interval = 75
        MenuIndexDetect.Start()
    End Sub
    Public Sub Press()
        ' These checks ensure List is only indexed when a car exists, OnRC is False, and the
        ' player sits in the active car.
        If CarStructure.DeLoreans.OnRC = False And CarStructure.DeLoreans.CarCount <> 0 Then
            If Player.Character.isSittingInVehicle(CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar).Car) Then
                If CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar).OnTimeTravel = False Then
                    If tKeys.isRunning Then
                        tKeys.Stop()
                        My.Settings.Size = OldValue
                        UpdateSize()
                    Else
                        OldValue = My.Settings.Size
                        tKeys.Start()
                    End If
                    My.Settings.ChangingSize = tKeys.isRunning
                End If
            End If
        End If
    End Sub
    Public Sub UpdateSize()
        ' SizeOfObjects is 467 / Size, so each division by it scales a design length by Size /
        ' 467. At Size 467 the factor is 1: pTCS is 467 wide and 279.5 high, with its top 725
        ' above the bottom of the screen. At Size 934 all of these values double.
        Dim SizeOfObjects As Single = (934 / My.Settings.Size) / 2
        h = 1450 / (SizeOfObjects * 2)
        pTCS = New RectangleF(GTA.Game.Resolution.Width - My.Settings.Size, GTA.Game.Resolution.Height - h, My.Settings.Size, 559 / (SizeOfObjects * 2))

        h = 111 / SizeOfObjects
        w = 270 / SizeOfObjects
        ' The digital speed box is right-aligned, with its top 589.5 design units below the top of
        ' pTCS at factor 1.
        pDigitSpeed = New RectangleF(GTA.Game.Resolution.Width - w, pTCS.Y + 1179 / (SizeOfObjects * 2), w, h)

        h = 77 / SizeOfObjects
        w = 48 / SizeOfObjects
        pNumDigitSpeed(0) = New RectangleF(GTA.Game.Resolution.Width - 127 / SizeOfObjects, pDigitSpeed.Y + 16 / SizeOfObjects, w, h)
        pNumDigitSpeed(1) = New RectangleF(GTA.Game.Resolution.Width - 185 / SizeOfObjects, pDigitSpeed.Y + 16 / SizeOfObjects, w, h)

        h = 280 / SizeOfObjects
        w = 280 / SizeOfObjects
        pAnalogSpeed(0) = New RectangleF(GTA.Game.Resolution.Width - w, pDigitSpeed.Y - h, w, h)
        pAnalogSpeed(1) = New RectangleF(GTA.Game.Resolution.Width - w, pDigitSpeed.Y - h + 110 / SizeOfObjects, w, h)
        ' The needle rectangle's corner sits at the centre of its dial: X is the dial's left edge
        ' plus half its width, and Y is its top plus half its height. pNeedle(1) applies the same
        ' rule to the dial that is lowered by 110.
        pNeedle(0) = New RectangleF(GTA.Game.Resolution.Width - w / 2, pDigitSpeed.Y - h / 2, w, h)
        pNeedle(1) = New RectangleF(GTA.Game.Resolution.Width - w / 2, pDigitSpeed.Y - (h - 220 / SizeOfObjects) / 2, w, h)

        h = 280 / SizeOfObjects
        w = 280 / SizeOfObjects
        pRPMTacho = New RectangleF(GTA.Game.Resolution.Width - w - 296 / SizeOfObjects, pDigitSpeed.Y - h + 113 / SizeOfObjects, w, h)
        ' Lands near the tachometer's centre: 435 design units from the right edge against a
        ' centre at 436, and 30 units above the digital box against 27.
        pNeedle(2) = New RectangleF(GTA.Game.Resolution.Width - w - (310 / SizeOfObjects) / 2, pDigitSpeed.Y - (h - 220 / SizeOfObjects) / 2, w, h)

        h = 70 / SizeOfObjects
        w = 93 / SizeOfObjects
        pEmpty(0) = New RectangleF(pTCS.X + (pTCS.Width - pDigitSpeed.Width) / 2 - w / 2, pDigitSpeed.Y + pDigitSpeed.Height / 2 - 327.5 / SizeOfObjects, w, h)

        h = 221 / SizeOfObjects
        w = 290 / SizeOfObjects
        pEmpty(1) = New RectangleF(GTA.Game.Resolution.Width - w, pAnalogSpeed(0).Y, w, h)

        ' The three display lines start 93 design units apart (26, 119, 212). Column 0 is the wide
        ' cell; columns 1 to 6, 8, 9, 11 and 12 are equal narrow cells; columns 7 and 10 each have
        ' their own size and vertical offset.
        For i As Integer = 0 To 2
            Select Case i
                Case 0
                    t = pTCS.Y + 26 / SizeOfObjects
                Case 1
                    t = pTCS.Y + 119 / SizeOfObjects
                Case 2
                    t = pTCS.Y + 212 / SizeOfObjects
            End Select

            h = 39 / SizeOfObjects 'blueF
            w = 81 / SizeOfObjects
            pNumTCS(i, 0) = New RectangleF(pTCS.X + 15 / SizeOfObjects, t, w, h)

            h = 40 / SizeOfObjects 'redF
            w = 25 / SizeOfObjects
            pNumTCS(i, 1) = New RectangleF(pTCS.X + 111 / SizeOfObjects, t, w, h)
            pNumTCS(i, 2) = New RectangleF(pTCS.X + 140 / SizeOfObjects, t, w, h)
            pNumTCS(i, 3) = New RectangleF(pTCS.X + 186 / SizeOfObjects, t, w, h)
            pNumTCS(i, 4) = New RectangleF(pTCS.X + 214 / SizeOfObjects, t, w, h)
            pNumTCS(i, 5) = New RectangleF(pTCS.X + 243 / SizeOfObjects, t, w, h)
            pNumTCS(i, 6) = New RectangleF(pTCS.X + 271 / SizeOfObjects, t, w, h)
            pNumTCS(i, 8) = New RectangleF(pTCS.X + 323 / SizeOfObjects, t, w, h)
            pNumTCS(i, 9) = New RectangleF(pTCS.X + 352 / SizeOfObjects, t, w, h)

            pNumTCS(i, 11) = New RectangleF(pTCS.X + 397 / SizeOfObjects, t, w, h)
            pNumTCS(i, 12) = New RectangleF(pTCS.X + 426 / SizeOfObjects, t, w, h)

            h = 47 / SizeOfObjects 'yellowF
            w = 22 / SizeOfObjects
            Select Case i
                Case 0
                    t = pTCS.Y + 18 / SizeOfObjects
                Case 1
                    t = pTCS.Y + 111 / SizeOfObjects
                Case 2
                    t = pTCS.Y + 204 / SizeOfObjects
            End Select

            pNumTCS(i, 7) = New RectangleF(pTCS.X + 299 / SizeOfObjects, t, w, h)

            h = 22 / SizeOfObjects 'Mf
            w = 15 / SizeOfObjects
            Select Case i
                Case 0
                    t = pTCS.Y + 34 / SizeOfObjects
                Case 1
                    t = pTCS.Y + 128 / SizeOfObjects
                Case 2
                    t = pTCS.Y + 220 / SizeOfObjects
            End Select

            pNumTCS(i, 10) = New RectangleF(pTCS.X + 380 / SizeOfObjects, t, w, h)
        Next

        h = 650 / (SizeOfObjects * 2)
        ' The KITT background is 120 screen pixels wider than Size, a fixed amount that does not
        ' scale, and the three overlays share one identical rectangle.
        KittBackGround = New RectangleF(GTA.Game.Resolution.Width - (My.Settings.Size + 120), GTA.Game.Resolution.Height - h, My.Settings.Size + 120, 679 / (SizeOfObjects * 2))
        KittAC = New RectangleF(GTA.Game.Resolution.Width - My.Settings.Size, GTA.Game.Resolution.Height - h, My.Settings.Size, 559 / (SizeOfObjects * 2))
        KittNC = New RectangleF(GTA.Game.Resolution.Width - My.Settings.Size, GTA.Game.Resolution.Height - h, My.Settings.Size, 559 / (SizeOfObjects * 2))
        KittPursuit = New RectangleF(GTA.Game.Resolution.Width - My.Settings.Size, GTA.Game.Resolution.Height - h, My.Settings.Size, 559 / (SizeOfObjects * 2))
    End Sub
    ''' <summary>
    ''' Polls the menu flag. When the flag turns on, Press runs once; when it is off, tKeys stops.
    ''' Back, NumPad0 or the menu-open key ends the mode and clears the flag. Ending this way keeps
    ''' the adjusted Size, whereas a second Press reverts it.
    ''' </summary>
    Private Sub ChangeOptionMenu_DetectorTick(ByVal sender As Object, ByVal e As EventArgs) Handles MenuIndexDetect.Tick
        If ChangingOn = False Then
            If TTMenu.IsChangingSize = True Then
                Press()
                ChangingOn = True
                My.Settings.ChangingSize = True
            End If
        End If
        If TTMenu.IsChangingSize = False Then
            tKeys.Stop()
            ChangingOn = False
            My.Settings.ChangingSize = False
        End If
        If isKeyPressed(Keys.Back) Or isKeyPressed(Keys.NumPad0) Or isKeyPressed(TTKeys.MenuOpen) Then
            If ChangingOn = True Then
                tKeys.Stop()
                ChangingOn = False
                TTMenu.IsChangingSize = False
                My.Settings.ChangingSize = False
            End If
        End If

    End Sub

    Private Sub tKeys_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tKeys.Tick
        ' While a key is held, each 75 ms tick moves Size by 1 pixel (about 13 per second) and
        ' saves the file at once. Right takes precedence when both directions are held.
        If GTA.Game.isKeyPressed(Keys.Right) Or GTA.Game.isKeyPressed(Keys.NumPad6) Then
            My.Settings.Size += 1
            UpdateSize()
            CarStructure.ConfFile.SetValue("Size", "SETTINGS", My.Settings.Size)
            CarStructure.ConfFile.Save()
        ElseIf GTA.Game.isKeyPressed(Keys.Left) Or GTA.Game.isKeyPressed(Keys.NumPad4) Then
            My.Settings.Size -= 1
            UpdateSize()
            CarStructure.ConfFile.SetValue("Size", "SETTINGS", My.Settings.Size)
            CarStructure.ConfFile.Save()
        End If
    End Sub
End Class
