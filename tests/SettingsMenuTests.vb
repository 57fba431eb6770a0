
''' <summary>
''' Checks the settings rows at the top of the main menu: HUD style, size, speedo style, colon blink
''' sound and tachometer. Each change is read back from the menu screen and from tt_settings.dat
''' through Saved. A restart on the same folder must show the saved values both in the menu and in
''' the HUD drawn in a DELTWO.
''' </summary>
Public Class SettingsMenuTests
    <Fact>
    Public Sub HudStyleCyclesFromZeroToEightAndIsSaved()
        Using game As New GameRun()
            ' The style starts at 4, and a single Left saves 3 at once.
            game.Play("press F9", "press Left")
            Assert.Contains("BackGroundStyle=3", game.Saved("tt_settings.dat"))
            ' Four more Lefts go 3, 2, 1, 0 and then wrap below zero to 8.
            Assert.Contains("HUD Style                          < 8 >", game.Play(Press("Left", "Left", "Left", "Left"), "screen"))
            ' Right wraps 8 back to 0, and NumPad6 acts as Right, moving 0 to 1.
            Assert.Contains("HUD Style                          < 1 >", game.Play(Press("Right", "NumPad6"), "screen"))
            ' Moving down onto the row with NumPad2 moves the cursor, not the style.
            Assert.Contains("HUD Style                          < 1 >", game.Play(Press("NumPad8", "NumPad2"), "screen"))
            Assert.Contains("BackGroundStyle=1", game.Saved("tt_settings.dat"))
        End Using
    End Sub

    <Fact>
    Public Sub HudStyleSetsTheBackgroundsAndTheDisplayOfItsStyle()
        Using game As New GameRun()
            ' Add turns on the time circuits display, and F9 opens the menu on the style row, so
            ' the Lefts below change the style the HUD is drawn in.
            game.Play(InTimeMachine("DELTWO"), "press Add", "press F9")
            Dim shown As String = game.Play("screen")
            Assert.Contains("sprite tcd.png", shown)
            Assert.Contains("sprite empty_on_bkg.png", shown)
            Assert.Contains("sprite newspeedo2d.png", shown)
            ' Two Lefts take the default style 4 to 2, which swaps in the no-background sprites
            ' but keeps the digital speedo.
            shown = game.Play("press Left", "press Left", "wait 100", "screen")
            Assert.Contains("sprite tcd2.png", shown)
            Assert.Contains("sprite empty_on_nobkg.png", shown)
            Assert.Contains("sprite newspeedo2d.png", shown)
            ' Two more Lefts reach style 0, which draws none of the circuits, empty or digital
            ' speedo sprites.
            shown = game.Play("press Left", "press Left", "wait 100", "screen")
            Assert.DoesNotContain("sprite tcd", shown)
            Assert.DoesNotContain("sprite empty_", shown)
            Assert.DoesNotContain("sprite newspeedo2d.png", shown)
        End Using
    End Sub

    <Fact>
    Public Sub HoldingRightOnTheSizeRowGrowsTheHudAndSavesItsSize()
        Using game As New GameRun()
            game.Play(InTimeMachine("DELTWO"), "press Add")
            ' At the default size of 400, the circuits sprite starts at x 880, which is 1280 -
            ' 400.
            Assert.Contains("sprite tcd.png at 880,", game.Play("screen"))
            ' Down moves to the size row; holding Right for 1.5 s keeps growing the size, and the
            ' saved value must land from 10 to 30 above the default.
            game.Play("press F9", "press Down", "wait 200", "hold Right", "wait 1500", "release Right", "wait 200")
            Dim size As Integer = CInt(Text.RegularExpressions.Regex.Match(game.Saved("tt_settings.dat"), "Size=(\d+)").Groups(1).Value)
            Assert.InRange(size, 410, 430)
            ' The sprite's left edge follows the new size: for example, a size of 420 puts it at x
            ' 860.
            Assert.Contains("sprite tcd.png at " & (1280 - size) & ",", game.Play("screen"))
            Assert.Contains("size " & size & "x", game.Play("screen"))
        End Using
    End Sub

    <Fact>
    Public Sub SpeedoStyleColonSoundAndTachometerRowsCycleRelabelAndSave()
        Using game As New GameRun()
            ' Two Downs reach the speedo row; Right moves it to Digital, saved as SpeedoType=1.
            ' The padding before each value changes with the value's length, so the checks carry
            ' the exact spacing.
            Assert.Contains("Speedo Style               < Digital >", game.Play("press F9", "press Down", "press Down", "press Right", "screen"))
            Assert.Contains("SpeedoType=1", game.Saved("tt_settings.dat"))
            ' NumPad4 steps left, as Left does: Digital, then Both, then Analog.
            Assert.Contains("Speedo Style                  < Both >", game.Play("press NumPad4", "screen"))
            Assert.Contains("Speedo Style              < Analog >", game.Play("press NumPad4", "screen"))
            Assert.Contains("SpeedoType=2", game.Saved("tt_settings.dat"))
            ' Right on the colon blink row and Left on the tachometer row both flip a Yes to No,
            ' so either direction toggles these yes/no rows.
            Assert.Contains("Colon Blink Sound         < No >", game.Play("press Down", "press Right", "screen"))
            Assert.Contains("BlinkColonSound=False", game.Saved("tt_settings.dat"))
            Assert.Contains("Tachometer Enabled      < No >", game.Play("press Down", "press Left", "screen"))
            Assert.Contains("TachometerEnabled=False", game.Saved("tt_settings.dat"))
        End Using
    End Sub

    <Fact>
    Public Sub HudSettingsChangedInTheMenuAreAsSavedAfterARestart()
        Dim folder As String
        Using game As New GameRun()
            folder = game.Folder
            ' Three Lefts take the style from 4 to 1, and each Down-Right pair then sets speedo
            ' Digital, colon sound No and tachometer No before F9 closes the menu.
            game.Play("press F9", Press("Left", "Left", "Left"), "press Down", "press Down", "press Right", "press Down", "press Right", "press Down", "press Right", "press F9")
        End Using
        Using game As New GameRun(folder)
            Dim shown As String = game.Play("press F9", "screen")
            Assert.Contains("HUD Style                          < 1 >", shown)
            Assert.Contains("Speedo Style               < Digital >", shown)
            Assert.Contains("Colon Blink Sound         < No >", shown)
            Assert.Contains("Tachometer Enabled      < No >", shown)
            ' F9 closes the menu, and the HUD is then drawn in a DELTWO with the circuits on. With
            ' style 1, Digital speedo and the tachometer off, it must draw tcd2.png and none of
            ' the speedo or rpm face sprites.
            shown = game.Play("press F9", InTimeMachine("DELTWO"), "press Add", "wait 1100", "screen")
            Assert.Contains("sprite tcd2.png", shown)
            Assert.DoesNotContain("sprite newspeedo2d.png", shown)
            Assert.DoesNotContain("dmc_mph_face", shown)
            Assert.DoesNotContain("dmc_rpm_face", shown)
            ' With the colon sound saved as No, two seconds with the circuits on must pass without
            ' the blink sound.
            Assert.DoesNotContain("play general\tcs\colonblink.wav", game.Play("wait 2000"))
        End Using
    End Sub
End Class
