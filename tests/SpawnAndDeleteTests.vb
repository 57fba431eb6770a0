Public Class SpawnAndDeleteTests
    Private Const ToRow11 As String = "press F9" & vbLf & "press Up" & vbLf & "press Up" & vbLf & "press Up" & vbLf & "press Up" & vbLf & "press Up" & vbLf & "press Up" & vbLf & "press Up" & vbLf & "press Up"

    <Fact>
    Public Sub TheDmc12IsSpawnedWithThePlayerInItButNotFromACar()
        Using game As New GameRun()
            Assert.Contains("in DELNOR#", game.Play(ToRow11, "press Enter", "wait 500", "state"))
            Assert.Contains("subtitle: You are already inside a vehicle", game.Play("press F9", "press Enter"))
        End Using
    End Sub

    <Fact>
    Public Sub KittIsSpawnedThenCalledToThePlayerUntilHeGetsIn()
        Using game As New GameRun()
            Dim shown As String = game.Play(ToRow11, "press Down", "press Down", "press Enter", "wait 2000", "state")
            Assert.Contains("car KittNC#", shown)
            Assert.Contains("car KittSPM#", shown)
            Assert.Contains("subtitle: You must be on foot!", game.Play("enter", "wait 500", "press F9", "press Enter"))
            shown = game.Play("press F9", "exit", "walk 40 0 0", "press F9", "press Enter", "wait 3000", "state")
            Assert.Contains("subtitle: AutoCruise Active", shown)
            Assert.Matches("car KittNC#\d+ at \(40\.00, 3\.00", shown)
            shown = game.Play("enter", "wait 1000", "state")
            Assert.Contains("in KittNC#", shown)
            Assert.DoesNotContain("M_Y_BOUNCER_02", shown)
            Assert.DoesNotContain("error", shown)
        End Using
    End Sub

    <Fact>
    Public Sub DeleteDeloreansDeletesEveryRegisteredCar()
        Using game As New GameRun()
            game.Play("car DELONE 0 5", "walk car -0.05 -2.4 0.55", "press F", "walk 20 0 0", InTimeMachine("DELTWO"), "press H", "wait 500", "exit",
                      "walk 40 0 0", "car DELHOV 0 5", "walk car -0.05 -2.4 0.55", "press F")
            Dim shown As String = game.Play("press F9", Press("Up", "Up", "Up", "Up", "Up", "Enter"), "state")
            Assert.Contains("subtitle: Delorean successfully deleted", shown)
            Assert.DoesNotContain("  car ", shown)
            Assert.DoesNotContain("object", shown)
        End Using
    End Sub

    <Fact>
    Public Sub TheTruckAndKittRowsDeleteWhatExistsAndOnlyOnFoot()
        Using game As New GameRun()
            Assert.Contains("subtitle: Doc's Truck not spawned yet", game.Play("press F9", Press("Up", "Up", "Up", "Up", "Enter")))
            Assert.Contains("subtitle: Knight Rider not spawned yet", game.Play("press Down", "press Enter"))
            game.Play("press Up", "press Up", "press Up", "press Enter", "wait 2000")
            Assert.DoesNotContain("car Kitt", game.Play("press F9", "press Down", "press Down", "press Down", "press Enter", "state"))
            game.Play(Press("Up", "Up", "Up", "Up", "Up", "Enter"), "wait 500")
            Dim shown As String = game.Play("press F9", Press("Down", "Down", "Down", "Down", "Enter"), "press Down", "press Enter")
            Assert.Contains("subtitle: You must be on foot" & vbLf, shown)
            Assert.Contains("in DELNOR#", game.Play("state"))
        End Using
    End Sub
End Class
