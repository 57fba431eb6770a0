''' <summary>
''' Tests saving time machines from the main menu's save row, reached with seven Downs, and deleting
''' the last saved one, two Ups from the top. The tests read tt_savedcars.dat directly through
''' Saved. The first test reopens the same folder twice: a saved car comes back registered, and it
''' is gone once deleted.
''' </summary>
Public Class SavedCarsTests
    <Fact>
    Public Sub ASavedCarStandsRegisteredAfterARestartUntilTheLastSavedIsDeleted()
        Dim folder As String
        Using game As New GameRun()
            folder = game.Folder
            Assert.Contains("subtitle: Delorean saved", game.Play(InTimeMachine("DELTWO"), "press F9", Press("Down", "Down", "Down", "Down", "Down", "Down", "Down", "Enter")))
            ' The file keeps a count of saved cars, here 1.
            Assert.Contains("Count=1", game.Saved("tt_savedcars.dat"))
        End Using
        Using game As New GameRun(folder)
            Assert.Contains("  car DELTWO#", game.Play("wait 100", "state"))
            ' The respawned car answers Add with the time circuits sound, so it came back
            ' registered as a time machine and not as a plain car.
            Assert.Contains("sound: play general\tcs\input_on.wav", game.Play("enter", "wait 2000", "press Add"))
            Assert.Contains("subtitle: Last Delorean saved deleted", game.Play("press F9", "press Up", "press Up", "press Enter"))
            Assert.Contains("Count=0", game.Saved("tt_savedcars.dat"))
        End Using
        Using game As New GameRun(folder)
            ' A third run on the same folder must spawn no car at all.
            Assert.DoesNotContain("  car ", game.Play("wait 100", "state"))
        End Using
    End Sub

    <Fact>
    Public Sub SavingATimeMachineNotYetRegisteredSavesTheCarThePlayerSitsIn()
        Using game As New GameRun()
            ' Only the DELTHR at the origin is registered. The player sits in an unregistered
            ' DELTWO at 30, and saving must take that car, as X=30 in the file shows.
            Dim shown As String = game.Play("car DELTHR 0 5", "walk car -0.05 -2.4 0.55", "press F", "walk 30 0 0", "car DELTWO 0 5", "enter", "wait 500",
                                            "press F9", Press("Down", "Down", "Down", "Down", "Down", "Down", "Down", "Enter"))
            Assert.Contains("subtitle: Delorean saved", shown)
            Assert.DoesNotContain("error", shown)
            Assert.Contains("X=30", game.Saved("tt_savedcars.dat"))
        End Using
    End Sub

    <Fact>
    Public Sub SavingOnFootIsRefused()
        Using game As New GameRun()
            Assert.Contains("subtitle: You must sit on a BTTF IV vehicle.", game.Play("press F9", Press("Down", "Down", "Down", "Down", "Down", "Down", "Down", "Enter")))
        End Using
    End Sub
End Class
