' Handles refuelling of registered time-machine cars on a key press and draws a blinking "empty"
' indicator while the player sits in the active car unfuelled. The KeyDown handler ReFuel runs a
' timed, blocking refuel sequence chosen by car model. It shares FuelCar and MrFusionState with
' the per-frame handler, which reads them each frame to swing the trunk open or shut. StartBlink,
' reachable by the "startblink" script command, runs a timer that toggles BlinkEmpty, which the
' per-frame handler reads to choose the lit or unlit sprite. The constructor must load the shared
' ConfFile before UpdateKey can save to it.
Imports System.Windows.Forms
Imports GTA

Public Class Fuel
    Inherits Script

    ''' <summary>
    ''' Created in the constructor but not started there; only StartBlink starts it, and its own
    ''' Tick handler stops it.
    ''' </summary>
    Dim WithEvents tBlinkEmpty As GTA.Timer

    ''' <summary>
    ''' Shared stock of plutonium units; each completed refuel of the DELONE model takes one, and
    ''' that refuel is refused while the stock is 0.
    ''' </summary>
    Public Shared Plutonium As Integer = 0
    ''' <summary>
    ''' 0 means idle, 1 opens the trunk, 2 means fully open and -1 closes it; the per-frame handler
    ''' advances 1 to 2 and acts on 1 and -1 only.
    ''' </summary>
    Private MrFusionState As Integer = 0
    Private Empty As Boolean = True

    ''' <summary>
    ''' Loads the settings file into the shared CarStructure.ConfFile and reads the refuel key from
    ''' section KEYS, falling back to Keys.None when the entry is absent.
    ''' </summary>
    Public Sub New()
        Me.GUID = My.Settings.FuelGUID
        CarStructure.ConfFile = SettingsFile.Open("common\data\tt_settings.dat")
        CarStructure.ConfFile.Load()
        TTKeys.FuelReload = CarStructure.ConfFile.GetValueKey("FuelReload", "KEYS", Keys.None)
        BindScriptCommand("startblink", AddressOf StartBlink)
        tBlinkEmpty = New GTA.Timer()
        tBlinkEmpty.Interval = 500
    End Sub

#Region "Fuel Launcher"

    ''' <summary>
    ''' Shows the new key, updates menu item "3", writes it to the KEYS section of ConfFile and
    ''' saves, then switches the live key, so the change survives a restart.
    ''' </summary>
    Public Shared Sub UpdateKey(NewKey As Keys)
        NativeCalls.Msg("Fuel Reload: " & NewKey.ToString, 5000, False, False)
        TTMenu.RedefKeyMenu.updateDescription("3", "  Fuel Reload: " & NewKey.ToString)

        CarStructure.ConfFile.SetValue("FuelReload", "KEYS", NewKey.ToString)
        CarStructure.ConfFile.Save()

        TTKeys.FuelReload = NewKey
    End Sub

    ''' <summary>
    ''' Acts only when the player is on foot and a time machine is within 5.0 units; an unregistered
    ''' car is handed to the main script with "newcar" and "fuel", and this call then does nothing
    ''' more.
    ''' </summary>
    Public Sub ReFuel(ByVal sender As Object, ByVal e As GTA.KeyEventArgs) Handles Me.KeyDown
        If e.Key = TTKeys.FuelReload Then

            If Not Player.Character.isInVehicle Then
                Dim Veh As Vehicle = World.GetClosestVehicle(Player.Character.Position, 5.0F)
                If Veh = Nothing Then Exit Sub

                If CarStructure.isTimeMachine(Veh) Then
                    Dim delnum As Integer = CarStructure.isInDeloreans(Veh)

                    If delnum = -1 Then
                        SendScriptCommand(My.Settings.MainGUID, "newcar", Veh, "fuel")
                        Exit Sub
                    End If

                    If CarStructure.DeLoreans.List(delnum).Full Then Exit Sub
                    ' The refuel point lies 2.4 units behind the car's origin and 0.55 up, and the
                    ' player must stand within 0.3 units of it.
                    Dim RefuelPoint As Vector3 = CarStructure.DeLoreans.List(delnum).Car.GetOffsetPosition(New Vector3(-0.05F, -2.4F, 0.55F))

                    If Player.Character.Position.DistanceTo(RefuelPoint) <= 0.3 Then

                        ' Player and car are frozen for the whole blocking sequence below and
                        ' unfrozen in the common tail at its end.
                        Player.Character.Task.ClearAllImmediately()
                        Player.Character.Weapons.Select(Weapon.Unarmed)

                        Player.Character.FreezePosition = True

                        CarStructure.DeLoreans.List(delnum).Car.FreezePosition = True

                        Empty = True
                        ' Set before any state change so the per-frame handler animates this car's
                        ' trunk.
                        FuelCar = delnum

                        ' Three paths by model hash: DELONE uses plutonium and the trunk
                        ' animation, DELHOV only plays a sound, and any other model plays steam
                        ' effects with the trunk animation.
                        If Veh.Model.Hash = My.Settings.DELONE Then

                            If Plutonium > 0 Then

                                ' State 1 makes the per-frame handler open the refuelled car's trunk
                                ' by 0.15 a frame until it reaches 1.0. From 0 that takes 7
                                ' frames, ending at 1.05, after which the state becomes 2.
                                MrFusionState = 1
                                AudioPlayer.Play(Sounds.Pluto, "")

                                Player.Character.Task.TurnTo(CarStructure.DeLoreans.List(delnum).Car.Position)

                                CarStructure.DeLoreans.List(delnum).Car.Door(VehicleDoor.Trunk).Open()
                                NativeCalls.Msg("Plutonium: " & Plutonium, 3000, False, False)
                                ' Each wait blocks this script while other handlers keep running;
                                ' this path waits 1200 + 1152 + 1035 + 300 = 3687 ms in total.
                                Game.WaitInCurrentScript(1200)

                                NativeCalls.PlayAnimation(Player.Character, "pickup_object", "putdown_high",
                                                          5.0F, False, False, False)
                                Game.WaitInCurrentScript(1152)

                                Empty = False
                                Plutonium -= 1
                                NativeCalls.Msg("Plutonium: " & Plutonium, 2000, False, False)
                                Game.WaitInCurrentScript(1035)

                                ' Closing runs 0.2 a frame while the angle is above 0; from 1.05
                                ' that takes 6 frames (1.05, 0.85, 0.65, 0.45, 0.25, 0.05), ending
                                ' at -0.15.
                                MrFusionState = -1

                                Game.WaitInCurrentScript(300)
                                CarStructure.DeLoreans.List(delnum).Full = True
                            Else
                                ' Full stays false here, but control still reaches the common
                                ' tail, which closes the trunk and unfreezes player and car.
                                NativeCalls.Msg("Out of plutonium. You can bring it from Doc's Truck", 5000, True, False)
                                If Exists(CarStructure.DeLoreans.Truck.Veh) Then _
                                    NativeCalls.FlashBlip(CarStructure.DeLoreans.Truck.Blip, False)
                            End If

                        ElseIf Veh.Model.Hash = My.Settings.DELHOV Then

                            Player.Character.Task.TurnTo(CarStructure.DeLoreans.List(delnum).Car.Position)

                            AudioPlayer.Play(Sounds.TrashQuick, "")
                            Game.WaitInCurrentScript(2150)
                            Empty = False
                            Game.WaitInCurrentScript(450)
                            AudioPlayer.StopAudio(Sounds.TrashQuick)
                            CarStructure.DeLoreans.List(delnum).Full = True

                        Else

                            MrFusionState = 1
                            CarStructure.DeLoreans.List(delnum).Car.Door(VehicleDoor.Trunk).Open()
                            Player.Character.Task.TurnTo(CarStructure.DeLoreans.List(delnum).Car.Position)

                            AudioPlayer.Play(Sounds.Trash, "")

                            ' Both effect handles are kept in fields so the common tail can stop
                            ' them with STOP_PTFX.
                            effect = Native.Function.Call(Of Integer) _
                                ("START_PTFX_ON_VEH", "ambient_steam_vent", CarStructure.DeLoreans.List(delnum).Car,
                                 0, -1.6, 0.6, 90.0R, 0.0R, 0.0R, 0.3)
                            effect2 = Native.Function.Call(Of Integer) _
                                ("START_PTFX_ON_VEH", "ambient_steam_vent", CarStructure.DeLoreans.List(delnum).Car,
                                 0, -1.6, 0.6, 90.0R, 0.0R, 0.0R, 0.3)

                            Game.WaitInCurrentScript(600)

                            NativeCalls.PlayAnimation(Player.Character, "pickup_object", "putdown_high",
                                                      5.0F, True, False, False)

                            ' This path waits 600 + 3115 + 911 + 750 = 5376 ms in total before the
                            ' car is marked full.
                            Game.WaitInCurrentScript(3115)
                            Empty = False

                            NativeCalls.StopAnimation(Player.Character)
                            TimeTravel.StopAllFx(delnum)

                            Game.WaitInCurrentScript(911)

                            MrFusionState = -1

                            Game.WaitInCurrentScript(750)
                            AudioPlayer.StopAudio(Sounds.Trash)
                            CarStructure.DeLoreans.List(delnum).Full = True

                        End If

                        ' Common tail run after every model path, including the out-of-plutonium
                        ' case.
                        CarStructure.DeLoreans.List(delnum).Car.Door(VehicleDoor.Trunk).Close()

                        Native.Function.Call("STOP_PTFX", effect)
                        Native.Function.Call("STOP_PTFX", effect2)

                        Player.Character.FreezePosition = False
                        Player.CanControlCharacter = True

                        CarStructure.DeLoreans.List(delnum).Car.FreezePosition = False

                    End If
                End If
            End If
        End If
    End Sub

    Private effect As Integer
    Private effect2 As Integer
    ' The car being refuelled, whose trunk the per-frame handler opens and closes.
    Private FuelCar As Integer
#End Region

#Region "OnTick, Mr Fusion and Blink"

    ''' <summary>
    ''' Indexes List(FuelCar) every frame, so FuelCar, which starts at 0, must always be a valid
    ''' list index.
    ''' </summary>
    Private Sub Fuel_PerFrameDrawing(ByVal sender As Object, ByVal e As GTA.GraphicsEventArgs) _
        Handles Me.PerFrameDrawing
        If Exists(CarStructure.DeLoreans.List(FuelCar).Car) Then
            If MrFusionState = 1 Then
                If CarStructure.DeLoreans.List(FuelCar).Car.Door(VehicleDoor.Trunk).Angle < 1.0F Then
                    CarStructure.DeLoreans.List(FuelCar).Car.Door(VehicleDoor.Trunk).Angle += 0.15
                Else
                    MrFusionState = 2
                End If
            ElseIf MrFusionState = -1 Then
                If CarStructure.DeLoreans.List(FuelCar).Car.Door(VehicleDoor.Trunk).Angle > 0.0F Then _
                    CarStructure.DeLoreans.List(FuelCar).Car.Door(VehicleDoor.Trunk).Angle -= 0.2
            End If
        End If

        ' The indicator is drawn only while the player sits in the active car and that car is not
        ' Full; the sprite depends on BlinkEmpty and the background setting.
        If Player.Character.isSittingInVehicle Then
            If My.Settings.Display Then
                If Not CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar).Full Then
                    If Player.Character.CurrentVehicle = _
                        CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar).Car Then
                        e.Graphics.Scaling = FontScaling.FontSize
                        If BlinkEmpty Then
                            If My.Settings.EmptyLedBackground Then
                                e.Graphics.DrawSprite(EmptyOn_bkg, ChangeSize.pEmpty(0))
                            Else
                                e.Graphics.DrawSprite(EmptyOn_nobkg, ChangeSize.pEmpty(0))

                            End If

                        Else
                            If My.Settings.EmptyLedBackground Then
                                e.Graphics.DrawSprite(EmptyOff_bkg, ChangeSize.pEmpty(0))

                            Else
                                e.Graphics.DrawSprite(EmptyOff_nobkg, ChangeSize.pEmpty(0))

                            End If

                        End If

                    End If
                End If

            End If
        End If
    End Sub

    Private EmptyOff_nobkg As Texture = Resources.GetTexture("empty_off_nobkg.png")
    Private EmptyOn_nobkg As Texture = Resources.GetTexture("empty_on_nobkg.png")
    Private EmptyOff_bkg As Texture = Resources.GetTexture("empty_off_bkg.png")
    Private EmptyOn_bkg As Texture = Resources.GetTexture("empty_on_bkg.png")
    ''' <summary>
    ''' Stays True whenever the timer is idle, so outside a blink run the indicator shows as lit.
    ''' </summary>
    Private BlinkEmpty As Boolean = True

    ''' <summary>
    ''' Stopping the beep before playing it makes it restart from the beginning when StartBlink is
    ''' called again quickly.
    ''' </summary>
    Public Sub StartBlink()
        tBlinkEmpty.Start()
        AudioPlayer.StopAudio(Sounds.EmptySingleBeep)
        AudioPlayer.Play(Sounds.EmptySingleBeep, "")
    End Sub

    ''' <summary>
    ''' Counts lit phases within one blink run, starting at 1.
    ''' </summary>
    Private CountEmpty As Integer = 1
    ''' <summary>
    ''' Trace from BlinkEmpty True and count 1: six ticks alternate unlit for 350 ms and lit for 450
    ''' ms, each lit tick beeping and raising the count to 2, 3 and 4. The sixth tick resets the
    ''' count and stops the timer in the lit state, giving four beeps counting StartBlink's own.
    ''' </summary>
    Private Sub TimBlinkEmpty_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tBlinkEmpty.Tick
        If BlinkEmpty Then
            BlinkEmpty = False
            tBlinkEmpty.Interval = 350

        Else
            BlinkEmpty = True
            tBlinkEmpty.Interval = 450
            CountEmpty += 1
            AudioPlayer.Play(Sounds.EmptySingleBeep, "")
        End If

        ' The interval is left at 450 when the timer stops, so only the first run waits 500 ms
        ' before its first tick.
        If CountEmpty = 4 Then

            CountEmpty = 1
            tBlinkEmpty.Stop()

        End If
    End Sub

#End Region
End Class
