' Builds a set of in-game menus for the mod's settings, key bindings and vehicle spawning, then
' drives them from key presses and draws them on every frame. The constructor loads ConfFile and
' copies its values into My.Settings. It also fills each Menu with rows whose ids match the
' selection index that the handlers switch on. Three KeyDown handlers share the key stream and
' coordinate only through each Menu's bMenuON flag and the shared IsRedefining and IsChangingSize
' flags, so which menu reacts depends on which flags are set when a key arrives. Settings changed
' from the menu are written back to ConfFile and saved at once. The spawn and delete rows act on
' the vehicle records held in DeLoreans and KnightRider.
Imports GTA
Imports GTA.Native
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' Runs as a script with its own key and per-frame drawing events; the Handles clauses below attach
''' the handler methods to those events of this instance.
''' </summary>
Public Class TTMenu
    Inherits Script
    ''' <summary>
    ''' Shared, so other code can reach the most recent car created by SpawnCar or
    ''' SpawnCarTravelling; each call replaces it.
    ''' </summary>
    Public Shared SpawnedCar As Vehicle
    ''' <summary>
    ''' Scale factors from the game resolution to a 1980 by 1080 layout, computed once in the
    ''' constructor from the resolution at that moment. A 1920 by 1080 screen gives about 0.97 for
    ''' width and exactly 1.0 for height.
    ''' </summary>
    Public width_Coef As Double
    Public height_Coef As Double
    Public TextColor As Drawing.Color = Color.White
    Public TextShadowColor As Drawing.Color = Color.Black
    ''' <summary>
    ''' Color.FromArgb takes alpha first, so this backdrop is black at 100 of 255 opacity, roughly
    ''' 39 percent; the title and section colors below use 170.
    ''' </summary>
    Public TextBackColor As Drawing.Color = Color.FromArgb(100, 0, 0, 0)
    Public TextBackColorTitle As Drawing.Color = Color.FromArgb(170, 0, 0, 0)
    Public TextBackColorSection As Drawing.Color = Color.FromArgb(170, 30, 30, 30)
    Public TextSelectedColor As Drawing.Color = Color.FromArgb(160, 100, 100, 255)
    Public TextAddDescriptionColor As Drawing.Color = Color.FromArgb(150, 0, 0, 40)
    Public TextSelectedColor2 As Drawing.Color = Color.FromArgb(160, 0, 255, 0)
    Public DOCTextSelectedColor2 As Drawing.Color = Color.FromArgb(160, 0, 255, 0)
    Public TextAddDescriptionColor2 As Drawing.Color = Color.FromArgb(150, 0, 40, 0)
    Public Width As Short = 25
    Public Height As Short = 20
    Public textureLeft As Short = 500
    Public textureTop As Short = 100
    Public textureWidth As Short = 200
    Public textureHeight As Short = 200


    ' elementi
    Private timeResetControl As Double = 0.0F
    Public Shared ReadyForGarage2 As Boolean
    ''' <summary>
    ''' Shared menu instances, created once in the constructor. Each one's bMenuON flag decides
    ''' whether the matching KeyDown handler in this class responds to keys.
    ''' </summary>
    Public Shared MainMenu As Menu
    Public Shared TruckMenu As Menu
    Public Shared RedefKeyMenu As Menu
    Public Shared MartyChar As Menu
    Public Shared ClothesMenu As Menu
    Public Shared CustomDeloreanMenu As Menu
    Public Shared DeloreanComponentsMenu As Menu
    Public Shared indexselection As Integer = -1
    ''' <summary>
    ''' True while the HUD Size row of the main menu is selected. Most other rows clear it, and so
    ''' do closing the main menu and leaving the Marty menu.
    ''' </summary>
    Public Shared IsChangingSize As Boolean = False
    Public TestBool As Boolean
    Public Shared ConversionSelected As Boolean = False
    Public Shared tAttachStart As Boolean = False
    Public index As Integer = 0
    Public indexdoc As Integer = 0
    ''' <summary>
    ''' Set to 4 whenever the redefine menu is left through its first close check.
    ''' </summary>
    Public indexredkey As Integer = 0
    Public MenuOn As Boolean = False
    Public DocMenuOn As Boolean = False
    Public RedefineMenuOn As Boolean = False
    ''' <summary>
    ''' True from the Enter press on a redefine row until a usable key is captured or Back cancels.
    ''' While it is true, the next key press is taken as the new binding rather than as navigation.
    ''' </summary>
    Public Shared IsRedefining As Boolean = False
    ''' <summary>
    ''' Holds the key captured during redefinition; it is assigned only while IsRedefining is true.
    ''' </summary>
    Public Shared NewTempKey As Keys
    Public Shared kTCNew As Keys = Keys.None
    Public Shared kChangeNew As Keys = Keys.None
    ''' <summary>
    ''' These fields are compared with the pressed key on the speedometer row, so changing them
    ''' changes which keys cycle the style there. Other rows test Keys.Left and Keys.Right directly.
    ''' </summary>
    Public Left As Keys = Keys.Left
    Public Right As Keys = Keys.Right
    ''' <summary>
    ''' Label for the HUD style, built once in the constructor; the main menu row draws its own
    ''' string and is rewritten directly when the style changes.
    ''' </summary>
    Public ShowBG As String
    Public AutoLoadChar As String
    ''' <summary>
    ''' Last help text given to the main menu's AdditionalDescription row.
    ''' </summary>
    Public AddDescrShowed As String
    ''' <summary>
    ''' Line count for the help text box. The handler sets the main menu's copy to 1 or 2 to match
    ''' the number of vbCrLf-separated lines in the text it shows.
    ''' </summary>
    Public AddDescrSize As Integer = 3
    Private TitleFont As GTA.Font
    Private SectionFont As GTA.Font

    ' initialize
    Public Sub New()
        ' Sets the script's tick interval to 1 millisecond.
        Interval = 1
        ' The file must be loaded before any of the GetValue calls below, which read from it.
        ConfFile.Load() ' Settings
        TTKeys.MenuOpen = ConfFile.GetValueKey("MenuOpen", "KEYS", Keys.None)
        ' Each read passes the current My.Settings value as the default, so a missing entry leaves
        ' that setting as it was.
        My.Settings.BackGroundStyle = ConfFile.GetValueInteger("BackGroundStyle", "Settings", My.Settings.BackGroundStyle)
        ' Runs after the style is read, so the background and display flags match the style just
        ' loaded.
        ApplyBackGroundStyle()
        My.Settings.SpeedoType = ConfFile.GetValueInteger("SpeedoType", "SETTINGS", My.Settings.SpeedoType)
        My.Settings.BlinkColonSound = ConfFile.GetValueInteger("BlinkColonSound", "SETTINGS", My.Settings.BlinkColonSound)
        My.Settings.TachometerEnabled = ConfFile.GetValueInteger("TachometerEnabled", "SETTINGS", My.Settings.TachometerEnabled)
        ' Each menu is created empty, and the rows are added further down.
        MainMenu = New Menu("back to the future iv", Player)
        TruckMenu = New Menu("DR.E.BROWN TRUCK", Player)
        RedefKeyMenu = New Menu("REDEFINE KEYS MENU", Player)
        MartyChar = New Menu("MARTY'S CHARACTER", Player)
        ClothesMenu = New Menu("Niko McFly Clothes", Player)
        CustomDeloreanMenu = New Menu("DELOREAN CUSTOM", Player)
        DeloreanComponentsMenu = New Menu("DELOREAN COMPONENTS", Player)



        width_Coef = Game.Resolution.Width / 1980.0
        height_Coef = Game.Resolution.Height / 1080.0

        Dim strSpeedo As String
        Dim strTac As String
        Dim strBlinkC As String
        ShowBG = "  HUD Style                            < " & My.Settings.BackGroundStyle & " >"
        ' Each toggle label is picked from the loaded setting. The differing runs of spaces line
        ' up the bracketed value with the rows above and below it.
        If My.Settings.TachometerEnabled Then
            strTac = "< Yes >"
        Else
            strTac = " < No >"
        End If
        If My.Settings.BlinkColonSound Then
            strBlinkC = "  Colon Blink Sound        < Yes >"
        Else
            strBlinkC = "  Colon Blink Sound         < No >"
        End If

        If My.Settings.AutoloadMartyChar Then
            AutoLoadChar = "  Autoload Marty Char.    < Yes >"
        Else
            AutoLoadChar = "  Autoload Marty Char.     < No >"
        End If

        ' Only SpeedoType values 0, 1 and 2 produce a label. Any other value leaves strSpeedo
        ' unassigned, and row 2 is added with no text.
        If My.Settings.SpeedoType = 0 Then
            strSpeedo = "  Speedo Style                  < Both >"
        ElseIf My.Settings.SpeedoType = 1 Then
            strSpeedo = "  Speedo Style               < Digital >"
        ElseIf My.Settings.SpeedoType = 2 Then
            strSpeedo = "  Speedo Style              < Analog >"
        End If
        ' menu
        MainMenu.addItem(99, "99", "Settings", "", "") ' sezione

        ' addItem takes a numeric id, a key string that updateDescription and
        ' updateAdditionalDescription use to find the row, the main text and a second text. On the
        ' main menu the id equals the MainMenu.index value that selects it, so row 0 here is Case
        ' 0 in MainMenuNavigation. Ids 96 to 99 are section headings outside the 0 to 18 range the
        ' index moves through.
        MainMenu.addItem(0, "0", "  HUD Style                          < " & My.Settings.BackGroundStyle & " >", "", "")
        ' The size value sits in the second text, which is why the handler refreshes it with
        ' updateAdditionalDescription keyed "1" rather than with updateDescription.
        MainMenu.addItem(1, "1", "  HUD Size                         ", "< " & My.Settings.Size & " >", "")
        MainMenu.addItem(2, "2", strSpeedo, "", "")
        MainMenu.addItem(3, "3", strBlinkC, "", "")
        MainMenu.addItem(4, "4", "  Tachometer Enabled     " & strTac, "", "")
        MainMenu.addItem(5, "5", "  Nico McFly Clothes (coming soon)", "", "")
        MainMenu.addItem(6, "6", "  Redefine Keys                            >", "", "")
        ' The ids jump from 6 to 10, and the navigation handler skips 7 to 9, so the selection
        ' goes straight between this row and the Redefine Keys row.
        MainMenu.addItem(10, "10", "  Save current vehicle", "", "")
        MainMenu.addItem(98, "98", "Vehicle Spawner", "", "")

        MainMenu.addItem(11, "11", "  DMC-12 Delorean", "", "")

        MainMenu.addItem(12, "12", "  Doc's Truck", "", "")
        MainMenu.addItem(13, "13", "   Knight Rider 2000", "", "")

        ' Rows 14, 15 and 16 act only while the player is on foot.
        MainMenu.addItem(97, "97", "Delete Spawned Cars", "", "")
        MainMenu.addItem(14, "14", "  Delete Deloreans", "", "")
        MainMenu.addItem(15, "15", "  Delete Doc's Truck", "", "")
        MainMenu.addItem(16, "16", "  Delete Knight Rider", "", "")


        MainMenu.addItem(96, "96", "Delete Saved Cars", "", "")
        MainMenu.addItem(17, "17", "  Delete last Delorean saved", "", "")
        MainMenu.addItem(18, "18", "  Delete Doc's Truck saved", "", "")

        ' This row, keyed AdditionalDescription, is the help box: each main menu case replaces its
        ' text and sets AddDescrSize to its line count. The starting text has three lines joined
        ' by vbCrLf.
        MainMenu.addItem(20, "AdditionalDescription", "", "Show/hide backgrounds (works" & vbCrLf & "on TC, digital speedometer and" & vbCrLf & "Empty led.)", "")

        '        DeloreanTruck menu
        TruckMenu.addItem(99, "99", "Vehicle Coversion", "", "")
        ' The truck, component and custom Delorean menus are filled here and ticked by
        ' MenusDrawing each frame.
        TruckMenu.addItem(0, "0", "  BTTF 1 Delorean", "", "")
        TruckMenu.addItem(1, "1", "  BTTF 2 Delorean", "", "")
        TruckMenu.addItem(2, "2", "  BTTF 3 Delorean", "", "")
        TruckMenu.addItem(3, "3", "  BTTF 3 RailRoad Delorean", "", "")
        TruckMenu.addItem(4, "4", "  DMC-12 Delorean", "", "")
        TruckMenu.addItem(5, "5", "  Delorean Custom", "", "")
        TruckMenu.addItem(6, "6", "  DeloKITT (coming soon)", "", "")
        DeloreanComponentsMenu.addItem(99, "99", "BTTF Components", "", "")
        DeloreanComponentsMenu.addItem(0, "0", "  Outatime plate", "", "")
        DeloreanComponentsMenu.addItem(1, "1", "  Hook & alarm clock", "", "")

        'RedefineKey menu
        RedefKeyMenu.addItem(99, "99", "General", "", "")
        ' Ids 0 to 17 match RedefKeyMenu.index and the Case labels in the redefine handler. The
        ' headings 99, 98 and 2000 are never named by that Select Case, and the index wraps within
        ' 0 to 17.
        RedefKeyMenu.addItem(0, "0", "  Main Menu Open:  " & TTKeys.MenuOpen.ToString, "", "")
        RedefKeyMenu.addItem(1, "1", "  Time Circuits On/OFF: " & TTKeys.TCsSwitch.ToString, "", "")
        RedefKeyMenu.addItem(2, "2", "  Istant/Cutscene TT: " & TTKeys.ChangeMode.ToString, "", "")
        RedefKeyMenu.addItem(3, "3", "  Fuel Reload: " & TTKeys.FuelReload.ToString, "", "")
        RedefKeyMenu.addItem(4, "4", "  Hover Mode Switch: " & TTKeys.HoverMode.ToString, "", "")
        RedefKeyMenu.addItem(5, "5", "  RC Mode: " & TTKeys.RCMode.ToString, "", "")
        RedefKeyMenu.addItem(6, "6", "  RC Camera: " & TTKeys.RCcamera.ToString, "", "")
        RedefKeyMenu.addItem(98, "98", "Doc's Truck", "", "")
        RedefKeyMenu.addItem(7, "7", "  Open/close ramp: " & TTKeys.TruckRamp.ToString, "", "")
        RedefKeyMenu.addItem(8, "8", "  Lights On/OFF: " & TTKeys.TruckLights.ToString, "", "")
        RedefKeyMenu.addItem(9, "9", "  Conversion Garage: " & TTKeys.TruckGarage.ToString, "", "")
        RedefKeyMenu.addItem(2000, "2000", " Knight Rider 2000", "", "")
        RedefKeyMenu.addItem(10, "10", "  TurboBoost: " & TTKeys.KittTurboBoost.ToString, "", "")
        RedefKeyMenu.addItem(11, "11", "  Hydraulic: " & TTKeys.KittHydraulic.ToString, "", "")
        RedefKeyMenu.addItem(12, "12", "  Flip: " & TTKeys.KittFlip.ToString, "", "")
        RedefKeyMenu.addItem(13, "13", "  AutoCruise: " & TTKeys.KittAutoCruise.ToString, "", "")
        RedefKeyMenu.addItem(14, "14", "  Scanner: " & TTKeys.KittScanner.ToString, "", "")
        RedefKeyMenu.addItem(15, "15", "  Super Pursuit Mode: " & TTKeys.KittSuperPursuitMode.ToString, "", "")
        RedefKeyMenu.addItem(16, "16", "  Select Weapon: " & TTKeys.KittSelectWeapon.ToString, "", "")
        RedefKeyMenu.addItem(17, "17", "  Use Weapon: " & TTKeys.KittUseWeapon.ToString, "", "")

        ' Three lines of help, matching the AddDescrSize of 3 that the redefine handler sets.
        RedefKeyMenu.addItem(20, "AdditionalDescription", "", "Up & Down: scroll the menu" & vbCrLf & "Enter: select option" & vbCrLf & "Then press key to set.", "")

        'MartyChar Menu
        MartyChar.addItem(99, "99", "Marty Character", "", "")
        ' The row labels start from the BTTFpeds default values; nothing in this class updates
        ' them afterwards.
        MartyChar.addItem(0, "0", "Era:  " & BTTFpeds.EraDefault, "", "")
        MartyChar.addItem(1, "1", "UpperBody: " & BTTFpeds.JacketDefault, "", "")
        MartyChar.addItem(2, "2", "LowerBody: " & BTTFpeds.LowerBodyDefault, "", "")
        MartyChar.addItem(3, "3", "Glasses: " & BTTFpeds.GlassesDefault, "", "")
        MartyChar.addItem(4, "4", "Autoload Marty's Character: <" & My.Settings.AutoloadMartyChar & ">", "", "")
        MartyChar.addItem(5, "5", "Load Marty's Character now", "", "")

        'ClothesMenu menu
        ClothesMenu.addItem(99, "99", "Nico McFly Clothes", "", "")
        ClothesMenu.addItem(0, "0", "Era:  " & BTTFpeds.EraDefault, "", "")
        ClothesMenu.addItem(1, "1", "Outfit:  " & BTTFpeds.EraDefault, "", "")


        'custom delorean menu
        CustomDeloreanMenu.addItem(0, "0", "Wheels:  < DMC >", "", "")
        CustomDeloreanMenu.addItem(1, "1", "Fuel Chamber:  < Plutonium >", "", "")
        CustomDeloreanMenu.addItem(2, "2", "Plate:  < Outatime >", "", "")
        CustomDeloreanMenu.addItem(3, "3", "Hoodbox BTTF3:  < No >", "", "")
        CustomDeloreanMenu.addItem(4, "4", "Alarm Clock:  < No >", "", "")
        CustomDeloreanMenu.addItem(5, "5", "Hook BTTF1:  < No >", "", "")
        CustomDeloreanMenu.addItem(6, "6", "Hover Mode:  < No >", "", "")
        CustomDeloreanMenu.addItem(7, "7", "Color:  < 0 >", "", "")
        CustomDeloreanMenu.addItem(8, "8", "Corona color:  < 0 >", "", "")
        CustomDeloreanMenu.addItem(9, "9", "Build Custom Delorean", "", "")
    End Sub
    ''' <summary>
    ''' Handles keys for the redefine menu: navigation and closing while idle, then capture of one
    ''' key as a new binding once Enter has set IsRedefining. One key press can pass through several
    ''' of the blocks below, because each block tests the flags again instead of returning.
    ''' </summary>
    Private Sub RedefineKeysMenuNavigation_KeyDown(ByVal sender As Object, ByVal e As GTA.KeyEventArgs) Handles Me.KeyDown
        If RedefKeyMenu.bMenuON = False Then Exit Sub

        If RedefKeyMenu.bMenuON = True Then
            If IsRedefining = False Then
                ' Closing sends the user back to the main menu and records 4 in indexredkey. It
                ' applies only while no key is being captured.
                If e.Key = Keys.Left Or e.Key = Keys.Back Or e.Key = Keys.NumPad0 Or e.Key = Keys.NumPad4 Then
                    indexredkey = 4
                    TTMenu.MainMenu.bMenuON = True
                    RedefKeyMenu.bMenuON = False
                End If
            End If
            If IsRedefining = False Then
                If e.Key = Keys.Down Or e.Key = Keys.NumPad2 Then
                    RedefKeyMenu.index += 1
                    timeResetControl = 1000.0F
                ElseIf e.Key = Keys.Up Or e.Key = Keys.NumPad8 Then
                    RedefKeyMenu.index -= 1
                    timeResetControl = 1000.0F
                End If
            End If

            ' Wraps the selection over ids 0 to 17: Down on 17 gives 18, which becomes 0, and Up
            ' on 0 gives -1, which becomes 17.
            If RedefKeyMenu.index > 17 Then
                RedefKeyMenu.index = 0
            End If
            If RedefKeyMenu.index < 0 Then
                RedefKeyMenu.index = 17
            End If

            If IsRedefining = False Then
                ' Enter starts capture for the highlighted row and records that row in indexredef.
                ' The same Enter then reaches the capture block below within this call, where it
                ' is refused, so capture waits for the next key.
                If e.Key = Keys.Enter Then
                    IsRedefining = True
                    RedefKeyMenu.indexredef = RedefKeyMenu.index


                ElseIf e.Key = Keys.Back Or e.Key = Keys.Left Or e.Key = Keys.NumPad4 Or e.Key = Keys.NumPad6 Then
                    IsRedefining = False
                    RedefKeyMenu.bMenuON = False
                    TTMenu.MainMenu.bMenuON = True
                End If
            End If
            If IsRedefining Then
                ' Enter, Return (the same Keys value as Enter), Escape, Back, both Windows keys
                ' and NumLock are refused as bindings. Any other key is accepted as soon as it
                ' arrives.
                NewTempKey = e.Key
                If NewTempKey <> Keys.Return _
                   And NewTempKey <> Keys.Enter _
                   And NewTempKey <> Keys.Escape _
                   And NewTempKey <> Keys.Back _
                   And NewTempKey <> Keys.LWin _
                   And NewTempKey <> Keys.RWin _
                   And NewTempKey <> Keys.NumLock Then
                    RedefKeyMenu.AddDescrSize = 3
                    ' For most rows the owning class is given the new key along with the current
                    ' TTKeys value, and TTKeys is assigned only after that call, so the call still
                    ' sees the old binding. Row 0 instead writes MenuOpen to the config file and
                    ' saves it before updating TTKeys.MenuOpen.
                    Select Case RedefKeyMenu.index

                        Case 0
                            NativeCalls.Msg("Menu Open Key: " & NewTempKey.ToString, 5000, False, False)
                            RedefKeyMenu.updateDescription("0", "  Main Menu Open: " & NewTempKey.ToString)
                            ' Saved here so the constructor's GetValueKey reads the new menu key
                            ' back on the next start.
                            CarStructure.ConfFile.SetValue("MenuOpen", "KEYS", NewTempKey.ToString)
                            CarStructure.ConfFile.Save()
                            ' Takes effect immediately, since MainMenuNavigation compares every
                            ' key with TTKeys.MenuOpen.
                            TTKeys.MenuOpen = NewTempKey
                        Case 1
                            RedefKeyMenu.updateDescription("1", "  Time Circuits On/OFF: " & NewTempKey.ToString)
                            TCs.UpdateKey(NewTempKey)

                        Case 2
                            TimeTravel.UpdateKey(NewTempKey)


                        Case 3
                            Fuel.UpdateKey(NewTempKey)


                        Case 4
                            Hover.UpdateKey(NewTempKey)


                        Case 5
                            ' Rows 5 and 6 pass the current TTKeys value to RC.UpdateKey but do
                            ' not assign TTKeys here.
                            RC.UpdateKey(NewTempKey, TTKeys.RCMode)
                            RedefKeyMenu.updateDescription("5", "  RC Mode: " & NewTempKey.ToString)

                        Case 6
                            RC.UpdateKey(NewTempKey, TTKeys.RCcamera)
                            RedefKeyMenu.updateDescription("6", "  RC Camera: " & NewTempKey.ToString)

                        Case 7
                            Truck.UpdateKey(NewTempKey, TTKeys.TruckRamp)
                            RedefKeyMenu.updateDescription("7", "  Open/close ramp: " & NewTempKey.ToString)
                            TTKeys.TruckRamp = NewTempKey

                        Case 8
                            Truck.UpdateKey(NewTempKey, TTKeys.TruckLights)
                            RedefKeyMenu.updateDescription("8", "  Lights On/OFF: " & NewTempKey.ToString)
                            TTKeys.TruckLights = NewTempKey

                        Case 9
                            Truck.UpdateKey(NewTempKey, TTKeys.TruckGarage)
                            RedefKeyMenu.updateDescription("9", "  Conversion Garage: " & NewTempKey.ToString)
                            TTKeys.TruckGarage = NewTempKey

                        Case 10
                            KnightRider.UpdateKey(NewTempKey, TTKeys.KittTurboBoost)
                            RedefKeyMenu.updateDescription("10", "  TurboBoost: " & NewTempKey.ToString)
                            TTKeys.KittTurboBoost = NewTempKey

                        Case 11
                            KnightRider.UpdateKey(NewTempKey, TTKeys.KittHydraulic)
                            RedefKeyMenu.updateDescription("11", "  Hydraulics: " & NewTempKey.ToString)
                            TTKeys.KittHydraulic = NewTempKey

                        Case 12
                            KnightRider.UpdateKey(NewTempKey, TTKeys.KittFlip)
                            RedefKeyMenu.updateDescription("12", "  Flip: " & NewTempKey.ToString)
                            TTKeys.KittFlip = NewTempKey

                        Case 13
                            KnightRider.UpdateKey(NewTempKey, TTKeys.KittAutoCruise)
                            RedefKeyMenu.updateDescription("13", "  AutoCruise: " & NewTempKey.ToString)
                            TTKeys.KittAutoCruise = NewTempKey

                        Case 14
                            KnightRider.UpdateKey(NewTempKey, TTKeys.KittScanner)
                            RedefKeyMenu.updateDescription("14", "  Scanner: " & NewTempKey.ToString)
                            TTKeys.KittScanner = NewTempKey

                        Case 15
                            KnightRider.UpdateKey(NewTempKey, TTKeys.KittSuperPursuitMode)
                            RedefKeyMenu.updateDescription("15", "  Super Pursuit Mode: " & NewTempKey.ToString)
                            TTKeys.KittSuperPursuitMode = NewTempKey

                        Case 16
                            KnightRider.UpdateKey(NewTempKey, TTKeys.KittSelectWeapon)
                            RedefKeyMenu.updateDescription("16", "  Select Weapon: " & NewTempKey.ToString)
                            TTKeys.KittSelectWeapon = NewTempKey

                        Case 17
                            KnightRider.UpdateKey(NewTempKey, TTKeys.KittUseWeapon)
                            RedefKeyMenu.updateDescription("17", "  Use Weapon: " & NewTempKey.ToString)
                            TTKeys.KittUseWeapon = NewTempKey
                    End Select
                    ' After any accepted key, capture ends and indexredef goes to 127, a value
                    ' that none of the row ids use. The main menu flag is also cleared while the
                    ' redefine menu stays open.
                    IsRedefining = False
                    timeResetControl = 1000.0F
                    RedefKeyMenu.indexredef = 127
                    MainMenu.bMenuON = False
                End If
            Else
                ' Reached only with one of the refused keys. Back cancels capture, while Enter,
                ' Escape, the Windows keys and NumLock leave IsRedefining set, so capture keeps
                ' waiting.
                If NewTempKey = Keys.Back Then
                    IsRedefining = False
                    RedefKeyMenu.indexredef = 127

                    MainMenu.bMenuON = False

                End If
            End If
        End If
    End Sub

    ' menu navigation
    Private Sub MainMenuNavigation(ByVal sender As Object, ByVal e As GTA.KeyEventArgs) Handles Me.KeyDown
        ' The main menu opens only while no submenu is showing, and character control is taken
        ' away so the navigation keys do not also move the player. Closing the menu hands control
        ' back.
        If MainMenu.bMenuON = False Then

            If e.Key = TTKeys.MenuOpen Then
                If RedefKeyMenu.bMenuON = False Then
                    If TruckMenu.bMenuON = False Then
                        MainMenu.bMenuON = True
                        Player.CanControlCharacter = False
                    End If
                End If
            End If

        Else
            ' MenuOpen, Back and NumPad0 all count as close keys. With the redefine menu showing,
            ' Back, or NumPad0 outside of capture, closes only that menu and leaves the main menu
            ' on.
            If e.Key = TTKeys.MenuOpen Or e.Key = Keys.Back Or e.Key = Keys.NumPad0 Then
                If RedefKeyMenu.bMenuON = False AndAlso TruckMenu.bMenuON = False Then
                    ' Close
                    MainMenu.bMenuON = False
                    Player.CanControlCharacter = True
                    ' Leaving the menu also ends the HUD resizing mode started on row 1.
                    IsChangingSize = False
                ElseIf e.Key = Keys.Back Or (e.Key = Keys.NumPad0 AndAlso RedefKeyMenu.bMenuON = True AndAlso Not IsRedefining) Then
                    RedefKeyMenu.bMenuON = False
                    MainMenu.bMenuON = True
                End If

            End If

            ' The index changes by one per press; the wrap and skip checks below correct it before
            ' the Select Case reads it.
            If e.Key = Keys.Down Or e.Key = Keys.NumPad2 Then

                MainMenu.index += 1
                timeResetControl = 1000.0F

            ElseIf e.Key = Keys.Up Or e.Key = Keys.NumPad8 Then

                MainMenu.index -= 1
                timeResetControl = 1000.0F

            End If

            ' Wraps over 0 to 18: Down on 18 gives 19, which becomes 0, and Up on 0 gives -1,
            ' which becomes 18.
            If MainMenu.index > 18 Then
                MainMenu.index = 0
            End If
            If MainMenu.index < 0 Then
                MainMenu.index = 18
            End If

            ' Ids 7 to 9 have no rows, so they are jumped over in the direction of travel: Down
            ' from 6 reaches 7 and becomes 10, and Up from 10 reaches 9 and becomes 6. The wrap
            ' above never lands on 7 to 9, so these two checks are enough.
            If e.Key = Keys.Up Or e.Key = Keys.NumPad8 Then
                If MainMenu.index = 9 Then
                    MainMenu.index = 6
                End If
            ElseIf e.Key = Keys.Down Or e.Key = Keys.NumPad2 Then
                If MainMenu.index = 7 Then
                    MainMenu.index = 10
                End If
            End If
            ' Every key press while the main menu is open, plain navigation included, runs the
            ' case for the row now selected, which refreshes the help box. The Left, Right and
            ' Enter tests inside each case decide whether a setting changes or an action runs.
            Select Case MainMenu.index

                Case 0
                    MainMenu.AddDescrSize = 2
                    AddDescrShowed = "Choose the HUD style inside" & vbCrLf & "the time machine."
                    MainMenu.updateAdditionalDescription("AdditionalDescription", AddDescrShowed)
                    If IsChangingSize Then IsChangingSize = False
                    Dim change As Boolean = False

                    ' Left steps the style down and Right steps it up, wrapping over the nine
                    ' styles 0 to 8 that ApplyBackGroundStyle knows. Left on 0 gives -1, which
                    ' becomes 8, and Right on 8 gives 9, which becomes 0.
                    If e.Key = Keys.Left Or e.Key = Keys.NumPad4 Then

                        My.Settings.BackGroundStyle -= 1
                        If My.Settings.BackGroundStyle < 0 Then My.Settings.BackGroundStyle = 8
                        If My.Settings.BackGroundStyle > 8 Then My.Settings.BackGroundStyle = 0
                        change = True
                        ' The new style is written and the file saved on every press, so the
                        ' constructor reads the choice back on the next start.
                        ConfFile.SetValue("BackGroundStyle", "Settings", My.Settings.BackGroundStyle)
                        ConfFile.Save()
                        MainMenu.updateDescription("0", "  HUD Style                          < " & My.Settings.BackGroundStyle & " >")
                    ElseIf e.Key = Keys.Right Or e.Key = Keys.NumPad6 Then

                        My.Settings.BackGroundStyle += 1
                        If My.Settings.BackGroundStyle < 0 Then My.Settings.BackGroundStyle = 8
                        If My.Settings.BackGroundStyle > 8 Then My.Settings.BackGroundStyle = 0
                        change = True
                        ConfFile.SetValue("BackGroundStyle", "Settings", My.Settings.BackGroundStyle)
                        ConfFile.Save()
                        MainMenu.updateDescription("0", "  HUD Style                          < " & My.Settings.BackGroundStyle & " >")
                    End If
                    ' The flags are re-applied only after a Left or Right press has changed the
                    ' style.
                    If change = True Then
                        ApplyBackGroundStyle()
                    End If

                Case 1
                    MainMenu.AddDescrSize = 2
                    AddDescrShowed = "Change the size of the TT hud." & vbCrLf & "You must sit in a Time Machine."
                    MainMenu.updateAdditionalDescription("AdditionalDescription", AddDescrShowed)
                    ' Selecting this row turns resizing on. This handler does not change
                    ' My.Settings.Size itself; it only redisplays the current value in the row's
                    ' second text.
                    IsChangingSize = True
                    MainMenu.updateAdditionalDescription("1", "< " & My.Settings.Size & " >")


                Case 2
                    MainMenu.AddDescrSize = 1
                    AddDescrShowed = "Change speedometer's style."
                    MainMenu.updateAdditionalDescription("AdditionalDescription", AddDescrShowed)
                    If IsChangingSize Then IsChangingSize = False

                    If e.Key = Left Or e.Key = Keys.NumPad4 Then
                        ' Left cycles Both (0) to Analog (2) to Digital (1) and back to Both, and
                        ' Right runs the other way, 0 to 1 to 2 to 0. A SpeedoType outside 0 to 2
                        ' matches no case, so neither key changes it.
                        Select Case My.Settings.SpeedoType
                            Case 0
                                ' passo ad analog
                                My.Settings.SpeedoType = 2
                                ConfFile.SetValue("SpeedoType", "SETTINGS", My.Settings.SpeedoType)
                                ConfFile.Save()
                                MainMenu.updateDescription("2", "  Speedo Style              < Analog >")
                            Case 1
                                ' passo ad both
                                My.Settings.SpeedoType = 0
                                ConfFile.SetValue("SpeedoType", "SETTINGS", My.Settings.SpeedoType)
                                ConfFile.Save()
                                MainMenu.updateDescription("2", "  Speedo Style                  < Both >")
                            Case 2
                                ' passo a digital
                                My.Settings.SpeedoType = 1
                                ConfFile.SetValue("SpeedoType", "SETTINGS", My.Settings.SpeedoType)
                                ConfFile.Save()
                                MainMenu.updateDescription("2", "  Speedo Style               < Digital >")
                        End Select


                    ElseIf e.Key = Right Or e.Key = Keys.NumPad6 Then
                        Select Case My.Settings.SpeedoType
                            Case 0
                                ' passo a digital
                                My.Settings.SpeedoType = 1
                                ConfFile.SetValue("SpeedoType", "SETTINGS", My.Settings.SpeedoType)
                                ConfFile.Save()
                                MainMenu.updateDescription("2", "  Speedo Style               < Digital >")
                            Case 1
                                ' passo ad analog
                                My.Settings.SpeedoType = 2
                                ConfFile.SetValue("SpeedoType", "SETTINGS", My.Settings.SpeedoType)
                                ConfFile.Save()
                                MainMenu.updateDescription("2", "  Speedo Style              < Analog >")
                            Case 2
                                ' passo a both
                                My.Settings.SpeedoType = 0
                                ConfFile.SetValue("SpeedoType", "SETTINGS", My.Settings.SpeedoType)
                                ConfFile.Save()
                                MainMenu.updateDescription("2", "  Speedo Style                 < Both >")
                        End Select
                    End If
                Case 3
                    MainMenu.AddDescrSize = 2
                    AddDescrShowed = "Activate or deactivate the sound" & vbCrLf & "of Time Circuit's colon blink."
                    MainMenu.updateAdditionalDescription("AdditionalDescription", AddDescrShowed)
                    If IsChangingSize Then IsChangingSize = False
                    ' Any horizontal key flips the setting, since it has only two values. The new
                    ' value is saved and the row label redrawn to match.
                    If e.Key = Keys.Right Or e.Key = Keys.Left Or e.Key = Keys.NumPad6 Or e.Key = Keys.NumPad4 Then
                        My.Settings.BlinkColonSound = Not My.Settings.BlinkColonSound
                        ConfFile.SetValue("BlinkColonSound", "SETTINGS", My.Settings.BlinkColonSound)
                        ConfFile.Save()
                        If My.Settings.BlinkColonSound = False Then
                            MainMenu.updateDescription("3", "  Colon Blink Sound         < No >")
                        Else
                            MainMenu.updateDescription("3", "  Colon Blink Sound        < Yes >")
                        End If
                    End If
                Case 4
                    MainMenu.AddDescrSize = 2
                    AddDescrShowed = "Activate or deactivate the" & vbCrLf & "tachometer on the deloreans."
                    MainMenu.updateAdditionalDescription("AdditionalDescription", AddDescrShowed)
                    If IsChangingSize Then IsChangingSize = False
                    If e.Key = Keys.Right Or e.Key = Keys.Left Or e.Key = Keys.NumPad6 Or e.Key = Keys.NumPad4 Then
                        My.Settings.TachometerEnabled = Not My.Settings.TachometerEnabled
                        ConfFile.SetValue("TachometerEnabled", "SETTINGS", My.Settings.TachometerEnabled)
                        ConfFile.Save()
                        If My.Settings.TachometerEnabled = False Then
                            MainMenu.updateDescription("4", "  Tachometer Enabled      < No >")
                        Else
                            MainMenu.updateDescription("4", "  Tachometer Enabled     < Yes >")
                        End If
                    End If
                Case 5
                    MainMenu.AddDescrSize = 2
                    AddDescrShowed = "Load Marty Character and" & vbCrLf & "change his clothes."
                    MainMenu.updateAdditionalDescription("AdditionalDescription", AddDescrShowed)
                    If IsChangingSize Then IsChangingSize = False
                Case 6
                    MainMenu.AddDescrSize = 1
                    AddDescrShowed = "Redefine all the mod's keys."
                    MainMenu.updateAdditionalDescription("AdditionalDescription", AddDescrShowed)
                    If IsChangingSize Then IsChangingSize = False
                    ' Right or Enter hides the main menu and shows the redefine menu. From then on
                    ' MainMenuNavigation ignores keys until the redefine handler sets
                    ' MainMenu.bMenuON again.
                    If e.Key = Keys.Right Or e.Key = Keys.Enter Then
                        MainMenu.bMenuON = False
                        RedefKeyMenu.bMenuON = True
                    End If

                Case 10
                    MainMenu.AddDescrSize = 2
                    AddDescrShowed = "Save current vehicle." & vbCrLf & "Must be a BTTF IV vehicle."
                    MainMenu.updateAdditionalDescription("AdditionalDescription", AddDescrShowed)

                    If e.Key = Keys.Enter Then
                        ' A time machine not yet in the DeLoreans list is added first, and then
                        ' the entry at DeLoreans.ActiveCar is saved. The truck, KITT, its SPMode
                        ' car and the DELONE model end the case without saving.
                        If Player.Character.isSittingInVehicle Then
                            If CarStructure.isTimeMachine(Player.Character.CurrentVehicle) Then
                                If CarStructure.isInDeloreans(Player.Character.CurrentVehicle) = -1 Then Main.AddCar(Player.Character.CurrentVehicle)
                                Main.SingleSaveDel(CarStructure.DeLoreans.ActiveCar)
                                Exit Select
                            ElseIf Exists(DeLoreans.Truck.Veh) AndAlso Player.Character.CurrentVehicle = DeLoreans.Truck.Veh Then
                                Exit Select
                            ElseIf Exists(KnightRider.Knight) AndAlso Player.Character.CurrentVehicle = KnightRider.Knight Then
                                Exit Select
                            ElseIf Exists(KnightRider.SPMode) AndAlso Player.Character.CurrentVehicle = KnightRider.SPMode Then
                                Exit Select
                            ElseIf Player.Character.CurrentVehicle.Model = My.Settings.DELONE Then
                                Exit Select
                            End If
                        Else
                            NativeCalls.Msg("You must sit on a BTTF IV vehicle.", 4000, False, False)
                        End If
                    End If

                Case 11
                    MainMenu.AddDescrSize = 2
                    AddDescrShowed = "Press Enter to spawn a 1985" & vbCrLf & "DMC-12 Delorean."
                    MainMenu.updateAdditionalDescription("AdditionalDescription", AddDescrShowed)

                    If IsChangingSize Then IsChangingSize = False
                    If e.Key = Keys.Enter Then
                        ' Spawning needs the player on foot. Both branches close the menu and give
                        ' control back, but only the first spawns the car, which SpawnCar then
                        ' warps the player into.
                        If Player.Character.isInVehicle = False Then

                            MainMenu.bMenuON = False
                            Player.CanControlCharacter = True
                            SpawnCar(My.Settings.DELNOR)

                            ' funzione enter quando si seleziona il delorean
                            ' spawn DMC
                        Else
                            MainMenu.bMenuON = False
                            Player.CanControlCharacter = True
                            NativeCalls.Msg("You are already inside a vehicle", 3000, False, False)
                        End If
                    End If
                Case 12
                    MainMenu.AddDescrSize = 2
                    AddDescrShowed = "Press Enter to spawn the" & vbCrLf & "Dr. Brown Enterprise Truck."
                    MainMenu.updateAdditionalDescription("AdditionalDescription", AddDescrShowed)
                Case 13
                    MainMenu.AddDescrSize = 1
                    AddDescrShowed = "Spawn or call KITT."
                    MainMenu.updateAdditionalDescription("AdditionalDescription", AddDescrShowed)
                    If IsChangingSize Then IsChangingSize = False
                    If e.Key = Keys.Enter Then
                        ' The menu is closed and control returned before SpawnKITT runs, and
                        ' SpawnKITT waits across several frames before returning.
                        If Player.Character.isInVehicle = True Then
                            NativeCalls.Msg("You must be on foot!", 3000, False, False)
                        Else
                            MainMenu.bMenuON = False
                            Player.CanControlCharacter = True
                            SpawnKITT()
                        End If
                    End If

                Case 14
                    MainMenu.AddDescrSize = 2
                    AddDescrShowed = "Delete all the Deloreans" & vbCrLf & "spawned."
                    MainMenu.updateAdditionalDescription("AdditionalDescription", AddDescrShowed)
                    If IsChangingSize Then IsChangingSize = False
                    If e.Key = Keys.Enter Then
                        If Player.Character.isInVehicle = False Then
                            If Exists(DeLoreans.ActiveCar) Then
                                ' DeleteAllDeloreans removes every entry not marked doNotDelete,
                                ' and the success message follows either way.
                                DeleteAllDeloreans()
                                NativeCalls.Msg("Delorean successfully deleted", 3000, False, False)

                            Else
                                NativeCalls.Msg("No Deloreans spawned", 3000, False, False)

                            End If

                        Else
                            NativeCalls.Msg("You must be on foot", 3000, False, False)
                        End If
                    End If
                Case 15

                    MainMenu.AddDescrSize = 1
                    AddDescrShowed = "Delete Doc's Truck."
                    MainMenu.updateAdditionalDescription("AdditionalDescription", AddDescrShowed)
                    If IsChangingSize Then IsChangingSize = False
                    If e.Key = Keys.Enter Then
                        If Player.Character.isInVehicle = False Then
                            ' The truck can only be deleted on foot and while its isFull flag is
                            ' off.
                            If DeLoreans.Truck.isFull = True Then
                                NativeCalls.Msg("Doc's Truck must be empty", 3000, False, False)
                            Else
                                If Exists(DeLoreans.Truck.Veh) Then
                                    With DeLoreans.Truck
                                        ' tAttachStart is reset, and each prop attached to the
                                        ' truck is deleted separately if it exists, before the
                                        ' truck itself.
                                        Truck.tAttachStart = False
                                        If Exists(.Blip) Then
                                            .Blip.Delete()
                                        End If
                                        If Exists(.InsideCam) Then
                                            .InsideCam.Delete()
                                        End If
                                        If Exists(Truck.o_backdoor) Then
                                            Truck.o_backdoor.Delete()

                                        End If
                                        If Exists(Truck.o_ramps) Then
                                            Truck.o_ramps.Delete()
                                        End If
                                        If Exists(Truck.o_rods) Then
                                            Truck.o_rods.Delete()
                                        End If
                                        If Exists(Truck.o_stabilizers) Then
                                            Truck.o_stabilizers.Delete()
                                        End If
                                        If Exists(Truck.o_doorleft) Then
                                            Truck.o_doorleft.Delete()
                                        End If
                                        If Exists(Truck.o_doorright) Then
                                            Truck.o_doorright.Delete()
                                        End If
                                        ' Set before the vehicle is removed, so it is already true
                                        ' by the time the truck stops existing.
                                        .ManuallyDeleted = True
                                        .Veh.Delete()
                                        NativeCalls.Msg("Doc's Truck successfully deleted!", 3000, False, False)
                                    End With
                                Else
                                    NativeCalls.Msg("Doc's Truck not spawned yet", 3000, False, False)
                                End If
                            End If

                        Else
                            NativeCalls.Msg("You must be on foot", 3000, False, False)
                        End If
                    End If
                Case 16
                    MainMenu.AddDescrSize = 1
                    AddDescrShowed = "Delete Knight Rider 2000."
                    MainMenu.updateAdditionalDescription("AdditionalDescription", AddDescrShowed)
                    If e.Key = Keys.Enter Then
                        If Player.Character.isInVehicle = False Then
                            If Exists(KnightRider.Knight) Then
                                ' Deleting KITT also removes its attached SPMode car when that
                                ' exists; no message is shown on success.
                                KnightRider.Knight.Delete()
                                If Exists(KnightRider.SPMode) Then
                                    KnightRider.SPMode.Delete()
                                End If
                            Else
                                NativeCalls.Msg("Knight Rider not spawned yet", 3000, False, False)

                            End If

                        Else
                            NativeCalls.Msg("You must be on foot", 3000, False, False)
                        End If
                    End If
                Case 17
                    MainMenu.AddDescrSize = 1
                    AddDescrShowed = "Delete last Delorean saved."
                    MainMenu.updateAdditionalDescription("AdditionalDescription", AddDescrShowed)
                    If e.Key = Keys.Enter Then
                        ' This case runs wherever the player is, with no on-foot check.
                        Main.DeleteLastSavedDel()
                    End If
                Case 18
                    MainMenu.AddDescrSize = 1
                    AddDescrShowed = "Delete Doc's Truck saved."
                    MainMenu.updateAdditionalDescription("AdditionalDescription", AddDescrShowed)
            End Select

        End If
    End Sub

    ''' <summary>
    ''' Ticks six menus with this frame's Graphics on every drawn frame, without testing bMenuON
    ''' here. The main menu uses TickMainMenuOnly and the others use Tick.
    ''' </summary>
    Private Sub MenusDrawing(ByVal sender As Object, ByVal e As GraphicsEventArgs) Handles Me.PerFrameDrawing

        MainMenu.TickMainMenuOnly(e.Graphics)

        TruckMenu.Tick(e.Graphics)

        CustomDeloreanMenu.Tick(e.Graphics)

        DeloreanComponentsMenu.Tick(e.Graphics)

        RedefKeyMenu.Tick(e.Graphics)

        MartyChar.Tick(e.Graphics)

    End Sub
#Region "Other Functions"
    ''' <summary>
    ''' Turns the HUD style number into the Display flag and three background flags. Styles 1 to 8
    ''' set all four: 1 shows no backgrounds, 2 the digital speedometer only, 3 the speedometer and
    ''' empty led, 4 all three, 5 the empty led and time circuits, 6 the time circuits only, 7 the
    ''' speedometer and time circuits, and 8 the empty led only. Style 0 only turns Display off and
    ''' leaves the background flags as they were; values outside 0 to 8 change nothing.
    ''' </summary>
    Public Shared Sub ApplyBackGroundStyle()
        Select Case My.Settings.BackGroundStyle
            Case 0
                My.Settings.Display = False
            Case 1
                My.Settings.DigitalSpeedoBackground = False
                My.Settings.EmptyLedBackground = False
                My.Settings.TCBackground = False
                My.Settings.Display = True
            Case 2
                My.Settings.DigitalSpeedoBackground = True
                My.Settings.EmptyLedBackground = False
                My.Settings.TCBackground = False
                My.Settings.Display = True
            Case 3
                My.Settings.DigitalSpeedoBackground = True
                My.Settings.EmptyLedBackground = True
                My.Settings.TCBackground = False
                My.Settings.Display = True
            Case 4
                My.Settings.DigitalSpeedoBackground = True
                My.Settings.EmptyLedBackground = True
                My.Settings.TCBackground = True
                My.Settings.Display = True
            Case 5
                My.Settings.DigitalSpeedoBackground = False
                My.Settings.EmptyLedBackground = True
                My.Settings.TCBackground = True
                My.Settings.Display = True
            Case 6
                My.Settings.DigitalSpeedoBackground = False
                My.Settings.EmptyLedBackground = False
                My.Settings.TCBackground = True
                My.Settings.Display = True
            Case 7
                My.Settings.DigitalSpeedoBackground = True
                My.Settings.EmptyLedBackground = False
                My.Settings.TCBackground = True
                My.Settings.Display = True
            Case 8
                My.Settings.DigitalSpeedoBackground = False
                My.Settings.EmptyLedBackground = True
                My.Settings.TCBackground = False
                My.Settings.Display = True
        End Select
    End Sub
    ''' <summary>
    ''' Requests the model and waits one frame at a time until it has loaded, then creates the car
    ''' at the player's position and waits again until the vehicle exists. The car is then painted,
    ''' cleaned, turned to the player's heading and entered by the player. Only a time machine is
    ''' announced to the script at My.Settings.MainGUID with the newcar command and given its first
    ''' engine start.
    ''' </summary>
    Public Sub SpawnCar(ByVal Model As Integer)
        Native.Function.Call("REQUEST_MODEL", New Parameter() {Model})
        Do
            Game.WaitInCurrentScript(1)
        Loop While Not Native.Function.Call(Of Boolean)("HAS_MODEL_LOADED", New Parameter() {Model})
        SpawnedCar = World.CreateVehicle(Model, Player.Character.Position)
        Do
            Game.WaitInCurrentScript(1)
        Loop While Not SpawnedCar.Exists
        ' Primary, secondary and both extra colours all take DeloreanColor.Index.
        Native.Function.Call("CHANGE_CAR_COLOUR", SpawnedCar, CarStructure.DeloreanColor.Index, CarStructure.DeloreanColor.Index)
        Native.Function.Call("SET_EXTRA_CAR_COLOURS", SpawnedCar, CarStructure.DeloreanColor.Index, CarStructure.DeloreanColor.Index)
        SpawnedCar.Dirtyness = 0
        SpawnedCar.Extras(1).Enabled = False
        Native.Function.Call("SET_CAR_HEADING", SpawnedCar, Player.Character.Heading)
        Player.Character.WarpIntoVehicle(SpawnedCar, GTA.VehicleSeat.Driver)

        ' Cleared before FirstEngineOn, which runs below only for a time machine.
        EngineState.GetInSwitchOn = False

        SpawnedCar.Door(VehicleDoor.Hood).Angle = 0.5

        ' Explicitly unfrozen here; SpawnCarTravelling leaves FreezePosition alone.
        SpawnedCar.FreezePosition = False

        If isTimeMachine(SpawnedCar) Then
            SendScriptCommand(My.Settings.MainGUID, "newcar", SpawnedCar)
            EngineState.FirstEngineOn(SpawnedCar)
        End If

    End Sub
    ''' <summary>
    ''' Handles keys while the Marty menu is open. MenuOpen, Back or NumPad0 return to the main menu
    ''' and clear both IsChangingSize and IsRedefining, and Up and Down move the selection.
    ''' </summary>
    Private Sub MartyCharacterNavigation(ByVal sender As Object, ByVal e As GTA.KeyEventArgs) Handles Me.KeyDown
        If MartyChar.bMenuON = True Then
            If e.Key = TTKeys.MenuOpen Or e.Key = Keys.Back Or e.Key = Keys.NumPad0 Then
                MartyChar.bMenuON = False
                MainMenu.bMenuON = True
                IsChangingSize = False
                IsRedefining = False
            End If

            If e.Key = Keys.Down Or e.Key = Keys.NumPad2 Then

                MartyChar.index += 1
                timeResetControl = 1000.0F

            ElseIf e.Key = Keys.Up Or e.Key = Keys.NumPad8 Then

                MartyChar.index -= 1
                timeResetControl = 1000.0F

            End If

            ' The selection wraps between 0 and 3: Down on 3 gives 0, and Up on 0 gives 3.
            If MartyChar.index > 3 Then
                MartyChar.index = 0
            End If
            If MartyChar.index < 0 Then
                MartyChar.index = 3
            End If

            Select Case MartyChar.index

                Case 0


                Case 1
                    If e.Key = Keys.Left Then

                    End If
                Case 2
                Case 3

            End Select
        End If



    End Sub

    ''' <summary>
    ''' Follows the same load, create and wait steps as SpawnCar. The differences are that the car
    ''' appears at an offset from the player, is made invisible and has its engine switched off
    ''' before the time machine check.
    ''' </summary>
    Public Sub SpawnCarTravelling(ByVal Model As Integer)
        Native.Function.Call("REQUEST_MODEL", New Parameter() {Model})
        Do
            Game.WaitInCurrentScript(1)
        Loop While Not Native.Function.Call(Of Boolean)("HAS_MODEL_LOADED", New Parameter() {Model})
        ' GetOffsetPosition works in the player's own frame, so (2, 20, 0) places the car 2 units
        ' to the player's right and 20 ahead, at the same height.
        SpawnedCar = World.CreateVehicle(Model, Player.Character.GetOffsetPosition(New Vector3(2, 20, 0)))

        Do
            Game.WaitInCurrentScript(1)
        Loop While Not SpawnedCar.Exists
        Native.Function.Call("CHANGE_CAR_COLOUR", SpawnedCar, CarStructure.DeloreanColor.Index, CarStructure.DeloreanColor.Index)
        Native.Function.Call("SET_EXTRA_CAR_COLOURS", SpawnedCar, CarStructure.DeloreanColor.Index, CarStructure.DeloreanColor.Index)
        SpawnedCar.Dirtyness = 0
        SpawnedCar.Extras(1).Enabled = False
        ' The car stays invisible after this, and nothing in this method shows it again.
        SpawnedCar.Visible = False
        ' The car faces the way the player faces.
        Native.Function.Call("SET_CAR_HEADING", SpawnedCar, Player.Character.Heading)
        Player.Character.WarpIntoVehicle(SpawnedCar, VehicleSeat.Driver)
        EngineState.GetInSwitchOn = False
        ' The engine is switched off here, which SpawnCar does not do, before FirstEngineOn runs
        ' for a time machine.
        EngineState.SetEngineON(SpawnedCar, False, False)
        SpawnedCar.Door(VehicleDoor.Hood).Angle = 0.5

        If isTimeMachine(SpawnedCar) Then
            SendScriptCommand(My.Settings.MainGUID, "newcar", SpawnedCar)
            EngineState.FirstEngineOn(SpawnedCar)
        End If

    End Sub
    ''' <summary>
    ''' Entries marked doNotDelete are left untouched. Otherwise the hover parts go, the effects
    ''' stop before Car2 and then Car are deleted, and the list is shifted down.
    ''' </summary>
    Public Shared Sub DeleteCarSub(ByVal ind As Integer)
        With DeLoreans.List(ind)
            If .doNotDelete = False Then
                ' SwitchHover is called only while Hover is set, and before the cars are deleted.
                If .Hover Then Hover.SwitchHover(ind)

                If Exists(.Car) Then
                    TimeTravel.StopAllFx(ind)
                    If Exists(.Car2) Then
                        .Car2.Delete()
                    End If
                    .Car.Delete()
                End If
                ' The shift copies each later entry down one slot and reads List(CarCount), so the
                ' list must hold at least one slot past CarCount. With CarCount 3 and ind 1,
                ' List(1) takes List(2) and List(2) takes List(3), and then CarCount becomes 2.
                For xv = ind To (DeLoreans.CarCount - 1)
                    DeLoreans.List(xv) = DeLoreans.List(xv + 1)
                Next
                ' The guard keeps CarCount from going below zero.
                If DeLoreans.CarCount > 0 Then
                    DeLoreans.CarCount -= 1
                End If
                ' If the removed entry was the active car, ActiveCar falls back to 0; a later
                ' active car moves down with its entry.
                If DeLoreans.ActiveCar = ind Then
                    DeLoreans.ActiveCar = 0
                ElseIf DeLoreans.ActiveCar > ind Then
                    ' With ind 1 and ActiveCar 2, the active entry has moved into slot 1, so
                    ' ActiveCar becomes 1.
                    DeLoreans.ActiveCar -= 1
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Deletes from the last entry down, so the shift in DeleteCarSub never moves an entry that is
    ''' still to come.
    ''' </summary>
    Public Sub DeleteAllDeloreans()
        ' With CarCount 3 this calls DeleteCarSub for 2, 1 and 0 in turn. An entry marked
        ' doNotDelete is skipped, keeps its slot and is still counted in CarCount.
        For index As Integer = Deloreans.CarCount - 1 To 0 Step -1
            DeleteCarSub(index)
        Next
    End Sub

    ''' <summary>
    ''' Two paths. When KITT and its SPMode car both exist, a hidden driver ped drives KITT to the
    ''' next street position near the player. Otherwise both cars are spawned in front of the player
    ''' and set up from scratch.
    ''' </summary>
    Public Sub SpawnKITT(Optional ByVal AutoLoad As Boolean = False)

        If Exists(KnightRider.Knight) = True AndAlso Exists(KnightRider.SPMode) Then

            ' Nothing happens if the player is already in KITT. An existing driver ped is removed
            ' before a new one is created.
            If Player.Character.isInVehicle(KnightRider.Knight) Then Exit Sub
            If KnightRider.Knight.isSeatFree(VehicleSeat.Driver) = False Then
                KnightRider.CruiseDriver.Delete()
            End If
            NativeCalls.Msg("AutoCruise Active", 5000, False, False)
            KnightRider.KittBlip = KnightRider.Knight.AttachBlip()
            KnightRider.Dest = World.GetNextPositionOnStreet(Player.Character.Position)
            ' The driver's model is loaded the same way as in SpawnCar, waiting frame by frame
            ' until HAS_MODEL_LOADED reports true.
            Native.Function.Call("REQUEST_MODEL", New Parameter() {KnightRider.ACPedInt})
            Do
                Game.WaitInCurrentScript(1)
            Loop While Not Native.Function.Call(Of Boolean)("HAS_MODEL_LOADED", New Parameter() {KnightRider.ACPedInt})
            ' The driver is created 4 units in front of the player, hidden and warped straight
            ' into KITT's driver seat, and then told to drive to Dest at speed 70.
            KnightRider.CruiseDriver = GTA.World.CreatePed(KnightRider.ACPedStr, Player.Character.GetOffsetPosition(New Vector3(0, 4, 0)))
            KnightRider.CruiseDriver.Visible = False
            KnightRider.CruiseDriver.WarpIntoVehicle(KnightRider.Knight, VehicleSeat.Driver)

            KnightRider.CruiseDriver.Task.DriveTo(KnightRider.Knight, KnightRider.Dest, 70.0F, False)
            Game.WaitInCurrentScript(500)
            ' Driving stays 1 while the loop below polls every 300 ms. This call does not return
            ' until the player starts getting into a vehicle, which deletes the driver and the
            ' blip and sets Driving back to 0.
            KnightRider.Driving = 1
            While True
                If Player.Character.isGettingIntoAVehicle Then
                    KnightRider.CruiseDriver.Delete()
                    KnightRider.Driving = 0
                    KnightRider.KittBlip.Delete()
                    Exit While
                End If
                Game.WaitInCurrentScript(300)
            End While
        Else
            MainMenu.bMenuON = False

            Try
                If Player.Character.Exists Then

                    KnightRider.Knight = NativeCalls.SpawnVehicle(My.Settings.KittNC, KnightRider.Kitt, Player.Character.GetOffsetPosition(New Vector3(0, 4, 0)), "Spawning Knight Rider 2000", False)

                    ' All of the setup below depends on the spawn having produced a vehicle, so it
                    ' is skipped when KnightRider.Knight does not exist.
                    If Exists(KnightRider.Knight) Then
                        KnightRider.IsInConv = False
                        Native.Function.Call("SET_CAR_ENGINE_ON", KnightRider.Knight, 1, 1)
                        KnightRider.Knight.Heading = Player.Character.Heading
                        KnightRider.Knight.Dirtyness = 0
                        KnightRider.Knight.EngineRunning = False
                        Native.Function.Call("TURN_OFF_VEHICLE_EXTRA", KnightRider.Knight, 6, True)
                        KnightRider.Knight.FeatureColor1 = ColorIndex.Black
                        KnightRider.Knight.FeatureColor2 = ColorIndex.Black
                        KnightRider.Knight.SpecularColor = ColorIndex.Black
                        KnightRider.Knight.Color = ColorIndex.Black
                        KnightRider.SPMA = False

                        ' The starting rotation is stored in KnightRider.rot before the one-second
                        ' wait below.
                        KnightRider.rot = KnightRider.Knight.RotationQuaternion
                        Native.Function.Call("SET_CAR_ENGINE_ON", KnightRider.Knight, 1, 1)
                        Game.WaitInCurrentScript(1000)
                        AudioPlayer.Play(Sounds.KittGetIn, "")

                        KnightRider.Knight.Door(VehicleDoor.FrontLeftDoor).Angle = 0.5
                        ' KITT is made proof to damage through every setter used here, and SPMode
                        ' gets the same treatment below.
                        KnightRider.Knight.CanBeVisiblyDamaged = False
                        KnightRider.Knight.CanBeDamaged = False
                        KnightRider.Knight.CanTiresBurst = False
                        KnightRider.Knight.MakeProofTo(True, True, True, True, True)
                        KnightRider.SuperPMode = False


                        ' A green police-icon blip, scaled to 1.1, marks KITT on both the map and
                        ' the radar.
                        KnightRider.NCBlip = KnightRider.Knight.AttachBlip()
                        KnightRider.NCBlip.Color = BlipColor.Green
                        KnightRider.NCBlip.Scale = 1.1F
                        KnightRider.NCBlip.Icon = BlipIcon.Police
                        KnightRider.NCBlip.Display = BlipDisplay.MapAndRadar
                        Native.Function.Call("DISABLE_FRONTEND_RADIO")
                        ' In this inner Try, a failure while creating SPMode shows Error but
                        ' leaves KITT as spawned; the outer Try covers the rest of the spawn.
                        Try
                            If KnightRider.Knight.Exists Then
                                Player.Character.WillFlyThroughWindscreen = False
                                ' SPMode is spawned 10 units above the point where KITT appeared.
                                ' It is hidden, loses collision, faces the opposite way and is
                                ' then attached to KITT.
                                KnightRider.SPMode = NativeCalls.SpawnVehicle(My.Settings.KittSPM, KnightRider.SPM, Player.Character.GetOffsetPosition(New Vector3(0, 4, 10)), "", False)

                                Native.Function.Call("SET_CAR_COLLISION", KnightRider.SPMode, False)
                                Native.Function.Call("SET_CAR_ENGINE_ON", KnightRider.SPMode, 1, 1)
                                KnightRider.SPMode.Visible = False
                                KnightRider.SPMode.Dirtyness = 0
                                ' Subtracting 180 points SPMode opposite to the player, so a
                                ' player heading of 90 gives -90.
                                KnightRider.SPMode.Heading = Player.Character.Heading - 180
                                KnightRider.SPMode.FeatureColor1 = ColorIndex.Black
                                KnightRider.SPMode.FeatureColor2 = ColorIndex.Black
                                KnightRider.SPMode.SpecularColor = ColorIndex.Black
                                KnightRider.SPMode.Color = ColorIndex.Black

                                KnightRider.SPMode.CanBeVisiblyDamaged = False
                                KnightRider.SPMode.CanBeDamaged = False
                                KnightRider.SPMode.CanTiresBurst = False
                                KnightRider.SPMode.MakeProofTo(True, True, True, True, True)
                                KnightRider.SPMode.Door(VehicleDoor.BackLeftDoor).Angle = 100
                                KnightRider.SPMode.Door(VehicleDoor.BackRightDoor).Angle = 100
                                NativeCalls.AttachCarToCar(KnightRider.SPMode, KnightRider.Knight, False, 0, 0, 10000.0, 0, 0, 0)
                                Native.Function.Call("RETUNE_RADIO_TO_STATION_INDEX", 255)
                            End If
                        Catch
                            Game.DisplayText("Error")


                        End Try
                    End If
                End If

            Catch
                Game.DisplayText("Error")

            End Try
        End If
    End Sub
#End Region
End Class
