<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class LoadAndMenuTests
    <Fact>
    Public Sub EveryScriptIsCreatedWithoutErrorAndTheSavedKeysAreInForce()
        Using game As New GameRun()
            Dim shown As String = game.Play("state")
            For Each name As String In {"Main", "Hover", "Truck", "TCs", "TTMenu", "TimeTravel", "KnightRider", "Fuel", "RC"}
                Assert.Contains("created TimeTravel." & name & vbLf, shown.Replace(vbCr, ""))
            Next
            Assert.DoesNotContain("error", shown)
            Assert.Contains("text back to the future iv", game.Play("press F9" & vbLf & "screen"))
        End Using
    End Sub

    <Fact>
    Public Sub TheMainMenuOpensMovesWithItsHelpTextAndCloses()
        Using game As New GameRun()
            Dim shown As String = game.Play("press F9" & vbLf & "press Down" & vbLf & "press Down" & vbLf & "screen")
            Assert.Contains("text Change speedometer's style.", shown)
            Assert.Contains("no control", game.Play("state"))
            shown = game.Play("press F9" & vbLf & "screen" & vbLf & "state")
            Assert.DoesNotContain("back to the future iv", shown)
            Assert.DoesNotContain("no control", shown)
        End Using
    End Sub
End Class
