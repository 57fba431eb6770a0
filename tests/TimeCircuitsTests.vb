Public Class TimeCircuitsTests
    <Fact>
    Public Sub TheRefuelOrRemoteKeyNearAnUnregisteredTimeMachineRegistersIt()
        Using game As New GameRun()
            Assert.DoesNotContain("input_on", game.Play("car DELTWO 0 5", "enter", "wait 2000", "press Add"))
            Assert.Contains("sound: play general\tcs\input_on.wav", game.Play("exit", "walk car -0.05 -2.4 0.55", "press F", "enter", "wait 2000", "press Add"))
        End Using
        Using game As New GameRun()
            Assert.Contains("sound: play general\tcs\input_on.wav", game.Play("car DELTWO 0 5", "walk car 0 -3 0", "press R", "enter", "wait 2000", "press Add"))
        End Using
    End Sub

    <Fact>
    Public Sub TheActiveCarFollowsTheRegisteredCarThePlayerSitsIn()
        Using game As New GameRun()
            game.Play(InTimeMachine("DELTWO"), "press Add", Enter("10212015"), "exit", "walk 20 0 0", InTimeMachine("DELHOV"), "press Add", "wait 100")
            Assert.Equal("11 0 5 1 9 5 5 am 0 6 0 0", Row(game.Play("screen"), "d"))
            Assert.Equal("10 2 1 2 0 1 5 am 0 6 0 0", Row(game.Play("exit", "walk 0 0 0", "enter", "wait 2000", "screen"), "d"))
        End Using
    End Sub

    <Fact>
    Public Sub TheCircuitsShowDestinationPresentAndLastDepartedAndSwitchOff()
        Using game As New GameRun()
            Dim shown As String = game.Play("clock 15:45", InTimeMachine("DELTWO"), "press Add", "wait 100", "screen")
            Assert.Contains("sound: play general\tcs\input_on.wav", shown)
            Assert.Equal("11 0 5 1 9 5 5 am 0 6 0 0", Row(shown, "d"))
            Assert.Equal("10 2 6 1 9 8 5 pm 0 3 4 6", Row(shown, "p"))
            Assert.Equal("", Row(shown, "l"))
            Assert.Contains("sprite p_colons.png", game.Play("wait 500", "screen") & game.Play("wait 500", "screen"))
            shown = game.Play("press Add", "wait 100", "screen")
            Assert.Contains("sound: play general\tcs\input_off.wav", shown)
            Assert.DoesNotContain("sprite d_", shown)
        End Using
    End Sub

    <Fact>
    Public Sub TwelveDigitsSetDateAndTimeEightTheDateFourTheTime()
        Using game As New GameRun()
            game.Play(InTimeMachine("DELTWO"), "press Add")
            Assert.Equal("12 3 1 2 0 1 5 pm 0 4 2 9", Row(game.Play(Enter("123120151629"), "screen"), "d"))
            Assert.Equal("7 0 4 1 7 7 6 pm 0 4 2 9", Row(game.Play(Enter("07041776"), "screen"), "d"))
            Assert.Equal("7 0 4 1 7 7 6 am 0 9 0 5", Row(game.Play(Enter("0905"), "screen"), "d"))
        End Using
    End Sub

    <Fact>
    Public Sub EnteredValuesAreClampedToTheLastMonthDayHourAndMinute()
        Using game As New GameRun()
            game.Play(InTimeMachine("DELTWO"), "press Add")
            Assert.Equal("12 3 1 1 9 9 9 pm 1 1 5 9", Row(game.Play(Enter("139919992599"), "screen"), "d"))
            Assert.Equal("12 3 1 1 9 9 9 pm 1 1 5 9", Row(game.Play(Enter("3075"), "screen"), "d"))
        End Using
    End Sub

    <Fact>
    Public Sub EnterWithoutDigitsOtherCountsAndMonthOrDayZeroAreRefused()
        Using game As New GameRun()
            game.Play(InTimeMachine("DELTWO"), "press Add")
            For Each digits As String In {"", "123", "001519550600", "10001955"}
                Dim shown As String = game.Play(Enter(digits), "screen")
                Assert.Contains("sound: play general\tcs\input_error.wav", shown)
                Assert.Equal("11 0 5 1 9 5 5 am 0 6 0 0", Row(shown, "d"))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub TheRefusedEntryBlinksTheDestination()
        Using game As New GameRun()
            game.Play(InTimeMachine("DELTWO"), "press Add")
            Dim shown As String = game.Play("press NumPad1", "press Enter", "wait 75", "screen")
            Assert.DoesNotContain("sprite d_n_", shown)
            Assert.Contains("sprite d_n_", game.Play("wait 100", "screen"))
        End Using
    End Sub
End Class
