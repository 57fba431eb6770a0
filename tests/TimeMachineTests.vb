Public Class TimeMachineTests
    <Fact>
    Public Sub RefuellingAtThePointBehindTheCarFillsItWithItsSound()
        Using game As New GameRun()
            Dim shown As String = game.Play("car DELHOV 0 5", "walk car -0.05 -2.4 0.55", "press F", "walk car -0.05 -2.9 0.55", "press F", "wait 3000")
            Assert.DoesNotContain("trash", shown)
            shown = game.Play("walk car -0.05 -2.4 0.55", "press F", "wait 3000", "enter", "wait 2000", "screen")
            Assert.Contains("sound: play bttf2\trash_quick.wav", shown)
            Assert.DoesNotContain("sprite empty_", shown)
        End Using
    End Sub

    <Fact>
    Public Sub TheFirstDeloreanNeedsPlutoniumToRefuel()
        Using game As New GameRun()
            Dim shown As String = game.Play("car DELONE 0 5", "walk car -0.05 -2.4 0.55", "press F", "press F", "wait 500", "enter", "wait 2000", "screen")
            Assert.Contains("subtitle: Out of plutonium. You can bring it from Doc's Truck", shown)
            Assert.Contains("sprite empty_", shown)
        End Using
    End Sub

    <Fact>
    Public Sub TheEngineStartsOnGettingInAndStopsOnGettingOutBelowSpeedThree()
        Using game As New GameRun()
            Dim shown As String = game.Play(InTimeMachine("DELTWO"), "state")
            Assert.Contains("sound: play general\delorean\engine\delenginefail.wav", shown)
            Assert.Contains("sound: play general\delorean\engine\delstart.wav", shown)
            Assert.Contains("engine on", shown)
            shown = game.Play("exit", "wait 1000", "state")
            Assert.Contains("sound: play general\delorean\engine\delstop.wav", shown)
            Assert.Contains("engine off", shown)
            shown = game.Play("enter", "wait 2000", "drive 10", "exit", "wait 1000", "state")
            Assert.DoesNotContain("play general\delorean\engine\delstop.wav", shown)
            Assert.Contains("engine on", shown)
        End Using
    End Sub

    <Fact>
    Public Sub TheHudShowsClockDateSpeedAndTachometer()
        Using game As New GameRun()
            Dim shown As String = game.Play("clock 09:05", InTimeMachine("DELTWO"), "drive 10", "screen")
            Assert.Contains("text 09:06", shown)
            Assert.Contains("text OCT 26 1985", shown)
            Assert.Contains("sprite sd_n_2.png", shown)
            Assert.Contains("sprite sd_d_2.png", shown)
            Assert.Contains("sprite dmc_mph_face.png", shown)
            Assert.Contains("sprite dmc_rpm_face.png", shown)
            Assert.Contains("sprite empty_on_bkg.png", shown)
            Assert.Contains("dmc_mph_needle.png turned 0.45", shown)
        End Using
    End Sub

    <Fact>
    Public Sub TheHoverCarsTachometerNeedleStandsAtHoverRpm()
        Using game As New GameRun()
            ' Elsewhere the needle turns by 1.3 * pi * RPM squared; in the DELHOV it stands at Hover.RPM.
            Dim angle As String = Text.RegularExpressions.Regex.Match(game.Play(InTimeMachine("DELTWO"), "drive 10", "wait 500", "screen"), "dmc_mph_needle.png turned ([0-9.]+)").Groups(1).Value
            Dim rpm As Double = Math.Sqrt(Double.Parse(angle, Globalization.CultureInfo.InvariantCulture) / (1.3 * Math.PI))
            Assert.Contains("dmc_mph_needle.png turned " & rpm.ToString("0.00", Globalization.CultureInfo.InvariantCulture), game.Play("exit", "wait 500", "walk 20 0 0", InTimeMachine("DELHOV"), "screen"))
        End Using
    End Sub

    <Fact>
    Public Sub AtTheSpotBesideTheFirstDeloreanActionSwapsTheHook()
        Using game As New GameRun()
            Assert.DoesNotContain("hook", game.Play("car DELONE 0 5", "walk car -0.05 -2.4 0.55", "press F", "walk car 1.1 1 0.55", "hold Action", "wait 100", "release Action"))
            Assert.Contains("extras: 1 2,", game.Play("state"))
            Dim shown As String = game.Play("walk car 1.1 0 0.55", "wait 100", "hold Action", "wait 100", "release Action", "state")
            Assert.Contains("subtitle: Press Action key to mount the hook", shown)
            Assert.Contains("extras: 1 3,", shown)
            Assert.Contains("subtitle: Press Action key to unmount the hook", game.Play("wait 2500"))
        End Using
    End Sub

    <Fact>
    Public Sub OpeningAndClosingARegisteredCarsDoorsSounds()
        Using game As New GameRun()
            Assert.Contains("sound: play general\delorean\doorclose.wav", game.Play(InTimeMachine("DELTWO")))
            Dim shown As String = game.Play("exit")
            Assert.Contains("sound: play general\delorean\dooropen.wav", shown)
            Assert.Contains("sound: play general\delorean\doorclose.wav", shown)
        End Using
    End Sub

    <Fact>
    Public Sub TheHoverKeySwitchesAHoverCapableTimeMachineAndItsParts()
        Using game As New GameRun()
            Dim shown As String = game.Play(InTimeMachine("DELTWO"), "press H", "wait 500", "state")
            Assert.Contains("sound: play bttf2\hover\HoverOn.wav", shown)
            For Each part As String In {"StrutsLeft", "StrutsRight", "WheelsLeft", "WheelsRight"}
                Assert.Contains("object " & part & " on DELTWO#", shown)
            Next
            shown = game.Play("press H", "wait 500", "state")
            Assert.Contains("sound: play bttf2\hover\HoverOff.wav", shown)
            Assert.DoesNotContain("object", shown)
            shown = game.Play("exit", "walk 20 0 0", InTimeMachine("DELONE"), "press H", "wait 500", "state")
            Assert.DoesNotContain("Hover", shown)
            Assert.DoesNotContain("object", shown)
        End Using
    End Sub
End Class
