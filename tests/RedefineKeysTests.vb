''' <summary>
''' Checks the redefine-keys submenu. Each of its 18 rows writes its key into tt_settings.dat under
''' the name its feature reads. Keys that can't be bound leave the row waiting, and a new key works
''' at once and after a restart. Names and Labels run parallel by row. OpenRedefineMenu reaches the
''' submenu, and Redefine binds one row and then leaves with Back.
''' </summary>
Public Class RedefineKeysTests
    ''' <summary>
    ''' Entry i of Names and of Labels belong to the same row, top to bottom. Each array holds 18
    ''' entries to match the loops from 0 To 17, and the labels keep the exact spacing the screen
    ''' prints after each colon.
    ''' </summary>
    Private Shared ReadOnly Names As String() = {"MenuOpen", "TCsSwitch", "ChangeTTMode", "FuelReload", "HoverMode", "RCMode", "RCcamera", "TruckRamp", "TruckLights",
        "TruckGarage", "KittTurboBoost", "KittHydraulic", "KittFlip", "KittAutoCruise", "KittScanner", "KittSuperPursuitMode", "KittSelectWeapon", "KittUseWeapon"}
    Private Shared ReadOnly Labels As String() = {"Main Menu Open:  ", "Time Circuits On/OFF: ", "Istant/Cutscene TT: ", "Fuel Reload: ", "Hover Mode Switch: ", "RC Mode: ",
        "RC Camera: ", "Open/close ramp: ", "Lights On/OFF: ", "Conversion Garage: ", "TurboBoost: ", "Hydraulic: ", "Flip: ", "AutoCruise: ", "Scanner: ",
        "Super Pursuit Mode: ", "Select Weapon: ", "Use Weapon: "}
    ''' <summary>
    ''' Six Downs from the top of the main menu reach the redefine row, where LoadAndMenuTests finds
    ''' "Redefine all the mod's keys."
    ''' </summary>
    Private Const OpenRedefineMenu As String = "press F9" & vbLf & "press Down" & vbLf & "press Down" & vbLf & "press Down" & vbLf & "press Down" & vbLf & "press Down" & vbLf & "press Down" & vbLf & "press Enter"

    ''' <summary>Redefines the row of the redefine menu, counted from the top, to the key.</summary>
    Private Shared Function Redefine(ByVal row As Integer, ByVal key As String) As String
        ' Enter on the row starts waiting for a key, the key press binds it, and Back leaves. For
        ' example, Redefine(10, "T") passes ten Downs to the turbo boost row.
        Return OpenRedefineMenu & vbLf & String.Join(vbLf, Enumerable.Repeat("press Down", row)) & vbLf & "press Enter" & vbLf & "press " & key & vbLf & "press Back"
    End Function

    <Fact>
    Public Sub EveryRowSavesItsKeyUnderTheNameItsFeatureReadsBackAfterARestart()
        Dim folder As String
        Using game As New GameRun()
            folder = game.Folder
            game.Play(OpenRedefineMenu)
            ' Row r is bound to the letter r places after A: row 0 (MenuOpen) gets A, and row 17
            ' gets R.
            For row As Integer = 0 To 17
                game.Play("press Enter", "press " & ChrW(AscW("A"c) + row), "press Down")
            Next
            Dim saved As String = game.Saved("tt_settings.dat")
            For row As Integer = 0 To 17
                ' The line feed makes each saved value match whole, so "=A" can't be satisfied by
                ' a longer value.
                Assert.Contains(Names(row) & "=" & ChrW(AscW("A"c) + row) & vbLf, saved)
            Next
        End Using
        Using game As New GameRun(folder)
            ' Row 0 bound MenuOpen to A, so after the restart A, not F9, opens the main menu.
            Dim shown As String = game.Play(OpenRedefineMenu.Replace("F9", "A"), "screen")
            For row As Integer = 0 To 17
                Assert.Contains(Labels(row) & ChrW(AscW("A"c) + row) & vbLf, shown)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub KeysThatCannotBeBoundAreRefusedWhileTheRowWaitsForAKey()
        Using game As New GameRun()
            ' After Enter, none of Escape, NumLock, LWin or Return may be taken, so MenuOpen keeps
            ' F9. The row is still waiting, and the G pressed next is bound.
            game.Play(OpenRedefineMenu, "press Enter", "press Escape", "press NumLock", "press LWin", "press Return")
            Assert.Contains("MenuOpen=F9", game.Saved("tt_settings.dat"))
            game.Play("press G")
            Assert.Contains("MenuOpen=G", game.Saved("tt_settings.dat"))
        End Using
    End Sub

    <Fact>
    Public Sub ARedefinedTravelModeKeyWorksAtOnceAndAfterARestart()
        Dim folder As String
        Using game As New GameRun()
            folder = game.Folder
            ' Row 2 is the travel mode key, bound here to M; after that, the old Multiply key
            ' selects no mode.
            game.Play(Redefine(2, "M"), InTimeMachine("DELTWO"))
            Assert.Contains("subtitle: Istant mode selected", game.Play("press M"))
            Assert.DoesNotContain("mode selected", game.Play("press Multiply"))
        End Using
        Using game As New GameRun(folder)
            ' After the restart, M still switches the mode; this time the press gives Cutscene.
            Assert.Contains("subtitle: Cutscene mode selected", game.Play(InTimeMachine("DELTWO"), "press M"))
        End Using
    End Sub

    <Fact>
    Public Sub ARedefinedKittKeyWorksAtOnceAndAfterARestart()
        Dim folder As String
        Using game As New GameRun()
            folder = game.Folder
            ' Row 10 binds the KITT turbo boost to T. Four Downs and Enter then spawn KITT, and
            ' Left Shift no longer boosts.
            game.Play(Redefine(10, "T"), "press F9", Press("Down", "Down", "Down", "Down", "Enter"), "wait 2000", "enter", "wait 500")
            Assert.Contains("sound: play KITT\TurboBoost.wav", game.Play("press T"))
            Assert.DoesNotContain("TurboBoost", game.Play("press LShiftKey"))
        End Using
        Using game As New GameRun(folder)
            ' Six Ups from the top wrap to the same KITT row as four Downs.
            game.Play("press F9", Press("Up", "Up", "Up", "Up", "Up", "Up", "Enter"), "wait 2000", "enter", "wait 500")
            Assert.Contains("sound: play KITT\TurboBoost.wav", game.Play("press T"))
        End Using
    End Sub
End Class
