''' <summary>
''' Exercises the KITT car's keys: spawning it from the main menu, its HUD, turbo boost, hydraulics,
''' auto cruise, scanner, pursuit mode and weapons. Every test starts with SpawnAndEnterKitt. It
''' then reads sound, subtitle and sprite lines, or the car's height through Height, from the text
''' each Play call returns.
''' </summary>
Public Class KittTests
    ''' <summary>
    ''' Six Ups from the top row wrap to the row that four Downs reach in RedefineKeysTests, the one
    ''' that spawns KITT. Two seconds pass for the spawn before "enter" gets the player in.
    ''' </summary>
    Private Const SpawnAndEnterKitt As String = "press F9" & vbLf & "press Up" & vbLf & "press Up" & vbLf & "press Up" & vbLf & "press Up" & vbLf & "press Up" & vbLf & "press Up" & vbLf &
        "press Enter" & vbLf & "wait 2000" & vbLf & "enter" & vbLf & "wait 1000"

    ''' <summary>
    ''' Reads the third coordinate of the first KittNC line with the invariant culture, because the
    ''' state prints a dot decimal whatever culture the run uses. If no such line is shown, the
    ''' group is empty and Single.Parse throws, so the test fails instead of reading 0.
    ''' </summary>
    Private Shared Function Height(ByVal shown As String) As Single
        Dim m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(shown, "car KittNC#\d+ at \([-0-9.]+, [-0-9.]+, ([-0-9.]+)\)")
        Return Single.Parse(m.Groups(1).Value, Globalization.CultureInfo.InvariantCulture)
    End Function

    <Fact>
    Public Sub KittGreetsShowsItsHudBoostsAndLiftsOnItsKeys()
        Using game As New GameRun()
            Dim shown As String = game.Play(SpawnAndEnterKitt, "screen")
            Assert.Contains("sound: play KITT\Voice.wav", shown)
            Assert.Contains("sprite KittBackGround.png", shown)
            Assert.Contains("sprite KittNC.png", shown)
            ' Left Shift is the default turbo boost key; RedefineKeysTests rebinds it away. After
            ' 200 ms the car must be above 0.5.
            shown = game.Play("press LShiftKey", "wait 200", "state")
            Assert.Contains("sound: play KITT\TurboBoost.wav", shown)
            Assert.True(Height(shown) > 0.5)
            ' Two seconds later the boost is over and the height is back to exactly 0.
            Assert.Equal(0, Height(game.Play("wait 2000", "state")))
            ' NumPad5 leaves the car on the ground until Add enables the hydraulics; after that,
            ' the same key lifts it above 0.2.
            Assert.Equal(0, Height(game.Play("press NumPad5", "wait 200", "state")))
            Assert.Contains("text: Hydraulic Suspensions Enabled", game.Play("press Add"))
            Assert.True(Height(game.Play("press NumPad5", "wait 200", "state")) > 0.2)
        End Using
    End Sub

    <Fact>
    Public Sub AutoCruiseNeedsAWaypointAndTheScannerCyclesThreeSteps()
        Using game As New GameRun()
            ' With no waypoint set, F1 only answers with a subtitle.
            Assert.Contains("subtitle: Set a Waypoint first!", game.Play(SpawnAndEnterKitt, "press F1"))
            Dim shown As String = game.Play("waypoint 0 60 0", "press F1", "wait 3000", "state")
            Assert.Contains("subtitle: AutoCruise active", shown)
            ' Three seconds of auto cruise toward the waypoint at 0 60 0 must bring the car to x
            ' 0.00 and y 63.00.
            Assert.Matches("car KittNC#\d+ at \(0\.00, 63\.00", shown)
            ' The extras list after each F4 press traces the scanner's three steps: 1 2 6, then
            ' still 1 2 6, then 1 2 again. Between the first two presses the hood opens to a value
            ' from 0.1 up to 0.9.
            Assert.Matches("KittNC#[^\n]+extras: 1 2 6,", game.Play("press F4", "wait 200", "state"))
            Assert.Matches("KittNC#[^\n]+Hood 0\.[1-9]", game.Play("wait 300", "state"))
            Assert.Matches("KittNC#[^\n]+extras: 1 2 6,", game.Play("press F4", "wait 200", "state"))
            Assert.Matches("KittNC#[^\n]+extras: 1 2,", game.Play("press F4", "wait 200", "state"))
        End Using
    End Sub

    <Fact>
    Public Sub SuperPursuitModeConvertsAndBackAndTheWeaponsAreSelectedAndUsed()
        Using game As New GameRun()
            ' F5 swaps the car for the KittSPM model, so the player is then listed in KittSPM; a
            ' second F5 brings back KittNC.
            Dim shown As String = game.Play(SpawnAndEnterKitt, "press F5", "wait 3000", "state", "screen")
            Assert.Contains("sound: play KITT\SPMActivate.wav", shown)
            Assert.Contains("in KittSPM#", shown)
            Assert.Contains("sprite KittPursuit.png", shown)
            shown = game.Play("press F5", "wait 3000", "state")
            Assert.Contains("sound: play KITT\SPMDeactivate.wav", shown)
            Assert.Contains("in KittNC#", shown)
            ' Right Shift fires the selected weapon and is refused while none is selected. F6
            ' cycles through Rocket Launcher, Microjam and disabled.
            Assert.Contains("subtitle: The Kitt's weapons are disabled!", game.Play("press RShiftKey"))
            Assert.Contains("subtitle: Rocket Launcher", game.Play("press F6"))
            shown = game.Play("press RShiftKey", "wait 200", "state")
            Assert.Contains("sound: play KITT\RLauncher.wav", shown)
            ' A fired rocket appears in the state as a cj_rpg_rocket object.
            Assert.Contains("object cj_rpg_rocket", shown)
            Assert.Contains("subtitle: Microjam", game.Play("press F6"))
            Assert.Contains("subtitle: Weapons disabled", game.Play("press F6"))
        End Using
    End Sub
End Class
