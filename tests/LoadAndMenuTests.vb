
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class LoadAndMenuTests
    <Fact>
    Public Sub EveryScriptIsCreatedAndTheSavedSettingsAreInForceFromTheFirstFrame()
        ' The folder is kept outside the first Using so that the second run can reopen the same
        ' files after the first run is disposed.
        Dim folder As String
        Using game As New GameRun()
            folder = game.Folder
            Dim shown As String = game.Play("state")
            ' The trailing line feed in the check below makes each name match a whole "created"
            ' line, not the start of a longer name.
            For Each name As String In {"AudioPlayer", "CarStructure", "ChangeSize", "DeloreanControl", "EngineState", "Fuel", "Hover", "KnightRider", "Main",
                                        "NativeCalls", "RC", "TCs", "TimeTravel", "Trainer", "Truck", "TTKeys", "TTMenu"}
                Assert.Contains("created TimeTravel." & name & vbLf, shown)
            Next
            Assert.DoesNotContain("error", shown)
        End Using
        Dim file As String = IO.Path.Combine(folder, "common", "data", "tt_settings.dat")
        ' Each Replace expects the value the first run wrote: MenuOpen=F9, BackGroundStyle=4,
        ' Size=400 and the date 10/26/1985. If a default differed, the text would stay as it is
        ' and the checks after the restart would fail.
        IO.File.WriteAllText(file, IO.File.ReadAllText(file).Replace("MenuOpen=F9", "MenuOpen=F11").Replace("BackGroundStyle=4", "BackGroundStyle=6").Replace("Size=400", "Size=300") _
            .Replace("CurMonth=10", "CurMonth=11").Replace("CurDay=26", "CurDay=5").Replace("CurYear=1985", "CurYear=1955"))
        Using game As New GameRun(folder)
            Dim shown As String = game.Play("press F11", "screen")
            ' The exact run of spaces is part of what the menu prints for this row.
            Assert.Contains("HUD Style                          < 6 >", shown)
            Assert.Contains("< 300 >", shown)
            ' CurMonth=11 must come out as NOV, so the month is printed by name.
            Assert.Contains("text NOV 5 1955", shown)
            Assert.DoesNotContain("error", shown)
        End Using
    End Sub

    <Fact>
    Public Sub TheMainMenuOpensMovesWrapsSkipsTheMissingRowsAndCloses()
        Using game As New GameRun()
            Assert.Contains("Choose the HUD style inside / the time machine.", game.Play("press F9", "press Right", "screen"))
            ' While the menu is open, the player has no control.
            Assert.Contains("no control", game.Play("state"))
            ' Up from the top row wraps to the bottom row; NumPad2 then acts as Down and wraps
            ' back to the top.
            Assert.Contains("text Delete Doc's Truck saved.", game.Play("press Up", "screen"))
            Assert.Contains("text Choose the HUD style inside", game.Play("press NumPad2", "screen"))
            ' Seven Downs from the top reach the save row, and NumPad8 acts as Up and moves one
            ' row back, to the redefine row.
            Assert.Contains("text Save current vehicle. / Must be a BTTF IV vehicle.", game.Play(Press("Down", "Down", "Down", "Down", "Down", "Down", "Down"), "screen"))
            Assert.Contains("text Redefine all the mod's keys.", game.Play("press NumPad8", "screen"))
            ' A second F9 closes the menu and gives control back.
            Dim shown As String = game.Play("press F9", "screen", "state")
            Assert.DoesNotContain("back to the future iv", shown)
            Assert.DoesNotContain("no control", shown)
        End Using
    End Sub
End Class
