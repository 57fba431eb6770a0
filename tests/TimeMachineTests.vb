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
            Assert.Contains("engine off", game.Play("enter", "wait 2000", "call EngineState.ManualEngineSwitch", "wait 2000", "state"))
            shown = game.Play("call EngineState.ManualEngineSwitch", "wait 1000", "drive 10", "exit", "wait 1000", "state")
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
    Public Sub TheHoverCarsTachometerNeedleTurnsWithTheEngineAsTheOthersDo()
        Using game As New GameRun()
            ' 1.3 * pi * RPM squared: 0.83 at speed 10 (RPM 0.45), 3.69 at speed 30 (RPM 0.95); the speed needle shows 0.45 and 2.79.
            Dim shown As String = game.Play(InTimeMachine("DELHOV"), "drive 10", "wait 500", "screen", "drive 30", "wait 500", "screen")
            Assert.Contains("dmc_mph_needle.png turned 0.83", shown)
            Assert.Contains("dmc_mph_needle.png turned 3.69", shown)
        End Using
    End Sub

    <Fact>
    Public Sub ACarRegisteredAfterAnUnregisteredOneRanStartsAfresh()
        Using game As New GameRun()
            Dim shown As String = game.Play("car DELTWO 0 5", "enter", "wait 2000", "drive 10", "exit", "walk 30 0 0", InTimeMachine("DELTWO"), "wait 1000", "state")
            Assert.Matches("DELTWO#\d+ at \(30\.00, 5\.00, 0\.00\) [^\n]+ engine on", shown)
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
