''' <summary>
''' Covers remote control of a time machine with R. The player drives the car from afar while a ped
''' named Marty1985 waits on foot, and the run checks what a remote trip leaves behind.
''' ReadyForRemoteControl prepares a fuelled DELTWO with its date set. The tests then play R, C,
''' drive, clock and exit and read the state, screen and subtitles.
''' </summary>
Public Class RemoteControlTests
    ''' <summary>A refuelled DELTWO with its destination set, the player on foot 3 behind the spot it stood at.</summary>
    Private Shared Function ReadyForRemoteControl(ByVal digits As String) As String
        ' Same as AcrossTimeTests.Travel up to the typed date; the twelve digits give the date
        ' plus hour and minute.
        Return Lines("car DELTWO 0 5", "walk car -0.05 -2.4 0.55", "press F", "press F", "wait 6000", "enter", "wait 2000", "press Add", Enter(digits), "exit", "wait 1000", "walk 0 -3 0")
    End Function

    <Fact>
    Public Sub TheCarIsDrivenRemotelyWhileAStandInWaitsAndTheEnterKeyEndsIt()
        Using game As New GameRun()
            ' With R, the player is listed in the car while marked hidden, and Marty1985 stands
            ' near the spot the player left.
            Dim shown As String = game.Play(ReadyForRemoteControl("102619851230"), "press R", "wait 500", "state")
            Assert.Contains("in DELTWO#", shown)
            Assert.Contains(", hidden, health", shown)
            Assert.Contains("ped Marty1985 at (0.00, -3.00, -1.00), wears Jacket 1", shown)
            ' C turns the remote camera on, and a second C turns it off.
            Assert.Contains("camera active, looking at DELTWO#", game.Play("press C", "state"))
            Assert.DoesNotContain("camera active", game.Play("press C", "state"))
            ' Driving at 10 for two seconds must carry the car to a y in the twenties.
            Assert.Matches("car DELTWO#\d+ at \(0\.00, 2[0-9]\.", game.Play("drive 10", "wait 2000", "state"))
            ' A whole 20 mph shows 2 0 0; a speed printed in exponent form shows 0 0.
            shown = game.Play("drive 8.940785", "wait 100", "screen", "drive 0.000004", "wait 100", "screen")
            Assert.Contains("sprite sd_n_2.png", shown)
            Assert.DoesNotContain("sd_n_9.png", shown)
            Assert.DoesNotContain("error in script", shown)
            ' Exit ends the control: the player is on foot near the old spot, and Marty1985 is
            ' gone.
            shown = game.Play("exit", "state")
            Assert.Contains("player: at (0.00, -3.00, -2.00), on foot, health", shown)
            Assert.DoesNotContain("Marty1985", shown)
        End Using
    End Sub

    <Fact>
    Public Sub ARemoteTripEndsTheControlAndTheCarReturnsAtItsDate()
        ' The scripts run in de-DE, which uses a decimal comma and German month names, yet the
        ' subtitle must still read OCT and no script error may appear.
        Using game As New GameRun(culture:="de-DE")
            ' Driving at 40 for seven seconds sends the car off; the trip ends the control,
            ' leaving the player on foot and the car hidden and frozen.
            Dim shown As String = game.Play(ReadyForRemoteControl("102619851230"), "press R", "wait 500", "drive 40", "wait 7000", "state")
            Assert.Contains("subtitle: OCT 26 1985 12:30PM", shown)
            Assert.DoesNotContain("error in script", shown)
            Assert.Contains("on foot", shown)
            Assert.Contains("hidden, frozen", shown)
            ' At 12:20 plus three seconds the car is still away. After the clock moves to 12:28
            ' and six seconds pass, it must come back with the reentry sound.
            Assert.Contains("engine off, hidden", game.Play("clock 12:20", "wait 3000", "state"))
            shown = game.Play("clock 12:28", "wait 6000", "state")
            Assert.Contains("sound: play general\reentry.wav", shown)
            Assert.Matches("car DELTWO#\d+ at [^\n]+ visible", shown)
        End Using
    End Sub

    <Fact>
    Public Sub TheActiveCarStaysActiveWhenAnEarlierCarLeavesTheRegistry()
        Using game As New GameRun()
            Dim shown As String = game.Play("car DELTWO 0 5", "walk car -0.05 -2.4 0.55", "press F", "walk 30 0 0", "car DELTHR 0 5", "walk car -0.05 -2.4 0.55", "press F",
                                            "walk 0 0 0", "remove", "wait 500", "walk 30 0 0", "press R", "wait 1000", "state")
            Assert.Contains("in DELTHR#", shown)
            Assert.DoesNotContain("error", shown)
        End Using
    End Sub

    <Fact>
    Public Sub TheRemoteTripsDestinationShowsItsMonthByName()
        Using game As New GameRun()
            Dim shown As String = game.Play(ReadyForRemoteControl("011520150600"), "press R", "wait 500", "drive 40", "wait 6000")
            ' 011520150600 must read as JAN 15 2015 06:00AM, with the month by name and the hour
            ' kept at two digits with AM, in both the subtitle and the brief.
            Assert.Contains("subtitle: JAN 15 2015 06:00AM", shown)
            Assert.Contains("brief: Destination Date: JAN 15 2015 06:00AM", shown)
        End Using
    End Sub
End Class
