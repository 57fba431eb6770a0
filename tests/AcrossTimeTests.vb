''' <summary>
''' Checks when a time machine that has travelled is shown or hidden, judged against the game's
''' present, and that a removed car drops out of the registry the menu deletes from. Each test
''' builds its input with Travel, Lines and Enter and plays it through a GameRun. It then matches
''' the car's line in the text printed by "state". Some tests edit the Travel script with Replace,
''' so the lines "walk " &amp; spot and "press Add" followed by a line feed must keep exactly that
''' spelling there.
''' </summary>
Public Class AcrossTimeTests
    ''' <summary>Refuels the DELTWO standing 5 ahead of the spot, gets in and jumps, instantly, to the date.</summary>
    Private Shared Function Travel(ByVal spot As String, ByVal digits As String) As String
        ' After the date is typed, the car is driven at 40 for five seconds, then stopped and
        ' given a second to settle before the caller's next lines run.
        Return Lines("walk " & spot, "walk car -0.05 -2.4 0.55", "press F", "press F", "wait 6000", "enter", "wait 2000", "press Add", Enter(digits),
                     "drive 40", "wait 5000", "drive 0", "wait 1000")
    End Function

    <Fact>
    Public Sub ACarWhoseArrivalIsAfterThePresentIsHiddenUntilThePresentPassesIt()
        Using game As New GameRun()
            ' Two cars are placed, one beside the origin and one beside 20 0 0, so each Travel
            ' call can pick its car by the spot it walks to.
            game.Play("car DELTWO 0 5", "walk 20 0 0", "car DELTWO 0 5")
            ' An extra Multiply press goes in after Add; Multiply is the default travel mode key,
            ' as RedefineKeysTests shows when it rebinds it.
            game.Play(Travel("0 0 0", "10212015").Replace("press Add", "press Add" & vbLf & "press Multiply"), "press H", "wait 500", "exit", "wait 1000")
            Dim shown As String = game.Play(Travel("20 0 0", "10261985"), "state")
            ' The pattern pins x and z to 0.00, so it matches the first car, whose arrival date
            ' lies after the present the second trip set, and expects it hidden.
            Assert.Matches("car DELTWO#\d+ at \(0\.00, [0-9.]+, 0\.00\) heading 0 speed 0\.0 engine off, hidden", shown)
            ' For the third trip, "walk 20 0 0" becomes "walk car 0 0 0" and the Add line is
            ' dropped, so a present of 01012020 is reached without walking back to the 20 0 0
            ' spot.
            shown = game.Play("exit", "wait 36000", Travel("20 0 0", "01012020").Replace("walk 20 0 0", "walk car 0 0 0").Replace("press Add" & vbLf, ""), "state")
            Assert.Matches("car DELTWO#\d+ at \(0\.00, [0-9.]+, 0\.00\) heading 0 speed 0\.0 engine on, visible", shown)
            Assert.DoesNotContain("object Struts", shown)
        End Using
    End Sub

    <Fact>
    Public Sub ACarArrivedInTheNoonHourIsNotAfterALaterAfternoonPresent()
        Using game As New GameRun()
            ' The last four of the twelve digits put the arrival at 12:30; "clock 13:05" then sets
            ' a present 35 minutes later, so the car must count as arrived and be visible.
            game.Play("car DELTWO 0 5", "press Multiply", Travel("0 0 0", "102619851230").Replace("press Add", "press Add" & vbLf & "press Multiply"), "exit", "wait 1000")
            Assert.Contains("engine off, visible", game.Play("clock 13:05", "wait 500", "state"))
        End Using
    End Sub

    <Fact>
    Public Sub ARegisteredCarThatIsGoneLeavesTheRegistry()
        Using game As New GameRun()
            ' Three cars are registered with F, at 0, 20 and 40 along x; "remove" is then played
            ' beside the first one.
            game.Play("car DELONE 0 5", "walk car -0.05 -2.4 0.55", "press F", "walk 20 0 0", "car DELTWO 0 5", "walk car -0.05 -2.4 0.55", "press F",
                      "walk 40 0 0", "car DELHOV 0 5", "walk car -0.05 -2.4 0.55", "press F", "walk 0 0 0", "remove", "wait 100")
            ' From the first menu row, five Ups wrap to the fifth row from the bottom. One Up
            ' alone reaches the truck delete row, as LoadAndMenuTests shows.
            Dim shown As String = game.Play("walk 20 0 0", "press F9", Press("Up", "Up", "Up", "Up", "Up", "Enter"), "state")
            Assert.Contains("subtitle: Delorean successfully deleted", shown)
            Assert.DoesNotContain("  car ", shown)
        End Using
    End Sub
End Class
