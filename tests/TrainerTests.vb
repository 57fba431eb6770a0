Public Class TrainerTests
    <Fact>
    Public Sub TheTrainerHelpersMoveHealRepairAndClearTheWantedLevel()
        Using game As New GameRun()
            game.Play("press F9", Press("Up", "Up", "Up", "Up", "Up", "Up", "Up", "Up", "Enter"), "wait 500")
            Assert.Contains("doors open: Hood", game.Play("state"))
            Dim shown As String = game.Play("call Trainer.Health", "call Trainer.Airport", "state")
            Assert.Contains("player: at (2272.86, 892.07, 0.00), in DELNOR#", shown)
            Assert.Contains("doors open: none", shown)
            Assert.Contains("wanted level 0", game.Play("wanted 3", "call Trainer.WantedLevel", "state"))
            Assert.Contains("text: Never Wanted On", game.Play("call Trainer.NoPoliceSub"))
            Assert.Contains("wanted level 0", game.Play("wanted 3", "wait 100", "state"))
            Assert.Contains("text: Never Wanted Off", game.Play("call Trainer.NoPoliceSub"))
            Assert.Contains("wanted level 2", game.Play("wanted 2", "wait 100", "state"))
        End Using
    End Sub
End Class
