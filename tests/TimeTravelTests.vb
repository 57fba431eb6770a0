Public Class TimeTravelTests
    ''' <summary>A refuelled DELTWO with the player in it and the circuits on.</summary>
    Private Shared ReadOnly Fuelled As String = Lines("car DELTWO 0 5", "walk car -0.05 -2.4 0.55", "press F", "press F", "wait 6000", "enter", "wait 2000", "press Add")

    <Fact>
    Public Sub AtEightyEightMphWithFullFuelTheCarJumpsAndArrivesAtTheDestination()
        Using game As New GameRun()
            game.Play("clock 10:30", Fuelled, Enter("110519550600"))
            Dim shown As String = game.Play("drive 40", "wait 5000", "state")
            Assert.Contains("sound: play general\sparks.wav", shown)
            Assert.Contains("sound: play general\time_travel_cutscene.wav", shown)
            Assert.Contains(", hidden, frozen", shown)
            shown = game.Play("wait 8000", "state", "screen")
            Assert.Contains("screen: fades out", shown)
            Assert.Contains("state at 06:", shown)
            Assert.Equal("11 0 5 1 9 5 5 am 0 6 0 0", Row(shown, "d"))
            Assert.StartsWith("11 0 5 1 9 5 5 am 0 6", Row(shown, "p"))
            Assert.StartsWith("10 2 6 1 9 8 5 am 1 0", Row(shown, "l"))
            Assert.Contains("text NOV 5 1955", shown)
            Dim saved As String = game.Saved("tt_settings.dat")
            Assert.Contains("CurDay=5" & vbLf, saved)
            Assert.Contains("CurMonth=11" & vbLf, saved)
            Assert.Contains("CurYear=1955" & vbLf, saved)
        End Using
        Using game As New GameRun()
            Dim shown As String = game.Play(Fuelled, Enter("110519550000"), "drive 40", "wait 13000", "state")
            Assert.DoesNotContain("error in script", shown)
            Assert.Contains("state at 23:59", shown)
        End Using
    End Sub

    <Fact>
    Public Sub WithoutHoverTheJumpNeedsMoreThanEightyEightAndWithHoverEightyEightIsEnough()
        Using game As New GameRun()
            game.Play(Fuelled, Enter("110519550600"))
            Dim shown As String = game.Play("drive 39.35", "wait 6000", "state")
            Assert.Contains("sound: play general\sparks.wav", shown)
            Assert.DoesNotContain("time_travel", shown)
            Assert.Contains("sound: play general\time_travel_cutscene.wav", game.Play("press H", "wait 1000"))
        End Using
    End Sub

    <Fact>
    Public Sub WithoutFuelOrWithTheCircuitsOffThereIsNoJump()
        Using game As New GameRun()
            Assert.DoesNotContain("time_travel", game.Play(InTimeMachine("DELTWO"), "press Add", "drive 40", "wait 6000"))
            Assert.DoesNotContain("time_travel", game.Play("exit", "wait 3000", "walk car -0.05 -2.4 0.55", "press F", "wait 6000", "enter", "wait 2000", "drive 40", "wait 6000"))
        End Using
    End Sub

    <Fact>
    Public Sub InstantTravelArrivesAtOnceWithTheFlash()
        Using game As New GameRun()
            game.Play(Fuelled, Enter("010120000000"), "press Multiply")
            Dim shown As String = game.Play("drive 40", "wait 5000", "state", "screen")
            Assert.Contains("sound: play general\time_travel.wav", shown)
            Assert.DoesNotContain("time_travel_cutscene", shown)
            Assert.Contains("state at 00:0", shown)
            Assert.StartsWith("1 0 1 2 0 0 0 am 0 0", Row(shown, "p"))
        End Using
    End Sub

    <Fact>
    Public Sub TheModeKeyTogglesCutsceneAndInstantTravelAndSavesIt()
        Dim folder As String
        Using game As New GameRun()
            folder = game.Folder
            Assert.Contains("subtitle: Istant mode selected", game.Play(InTimeMachine("DELTWO"), "press Multiply"))
            Assert.Contains("InstantTravel=True", game.Saved("tt_settings.dat"))
        End Using
        Using game As New GameRun(folder)
            Assert.Contains("subtitle: Cutscene mode selected", game.Play(InTimeMachine("DELTWO"), "press Multiply"))
            Assert.Contains("InstantTravel=False", game.Saved("tt_settings.dat"))
        End Using
    End Sub

    <Fact>
    Public Sub AfterTravelTheCarSteamsThawsAndNeedsFuelWithTheEmptyLightBlinking()
        Using game As New GameRun()
            game.Play(Fuelled, "press Multiply", "drive 40", "wait 4500", "drive 0")
            Dim shown As String = game.Play("wait 1000", "state")
            Assert.Matches("dirt 1[56]\.", shown)
            Assert.DoesNotContain("effects running: 0", shown)
            shown = game.Play("wait 4000", "screen")
            Assert.Contains("sound: play general\empty_singlebeep.wav", shown)
            Assert.Contains("sprite empty_", shown)
            shown = game.Play("wait 31000", "state")
            Assert.Contains("dirt 0.00", shown)
            Assert.Contains("effects running: 0", shown)
            Assert.DoesNotContain("time_travel", game.Play("drive 40", "wait 6000"))
        End Using
    End Sub

    <Fact>
    Public Sub TheFirstDeloreanStallsAfterTravelAndRestartsWhileActionIsHeld()
        Dim folder As String
        Using game As New GameRun()
            folder = game.Folder
            game.Play(InTimeMachine("DELONE"), "press F9", Press("Down", "Down", "Down", "Down", "Down", "Down", "Down", "Enter"))
        End Using
        Dim file As String = IO.Path.Combine(folder, "common", "data", "tt_savedcars.dat")
        IO.File.WriteAllText(file, IO.File.ReadAllText(file).Replace("Full=False", "Full=True"))
        Using game As New GameRun(folder)
            game.Play("wait 100", "enter", "wait 2000", "press Add", "press Multiply", "drive 40", "wait 5000", "drive 0")
            Dim shown As String = game.Play("wait 37000", "state")
            Assert.Contains("sound: play bttf1\vent.wav", shown)
            Assert.Contains("sound: play general\delorean\engine\delstop.wav", shown)
            Assert.Contains("engine off", shown)
            shown = game.Play("hold Action", "wait 17000", "release Action", "state")
            Assert.Contains("sound: play general\delorean\engine\delenginefail.wav", shown)
            Assert.Contains("sound: play general\delorean\engine\delstart.wav", shown)
            Assert.Contains("engine on", shown)
        End Using
    End Sub
End Class
