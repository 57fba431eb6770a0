' Adds Kitt features to the car the player drives: a roof scanner sweep and pop-up headlight cover
' animated one step per tick, a swap between a normal and a Super Pursuit Mode car, turbo boost,
' hydraulics, a rocket launcher, a microjam, an auto-cruise driver and a dashboard overlay.
' KeyDown handlers change Shared flags such as ScannerMode, WeaponType, SPMA, ACEn and Hydraulic,
' and the tick and drawing handlers act on those flags every frame. Two vehicles, Knight and
' SPMode, exist together: one is driven and the other is hidden and attached to it, and the
' conversion handler swaps their roles. Key bindings live in tt_settings.dat, which most handlers
' reload on each press and UpdateKey writes back.
Imports System.Drawing
Imports GTA
Imports Keys = System.Windows.Forms.Keys

''' <summary>
''' Every handler is wired by a Handles clause, so the script host calls them. All state shared
''' between handlers is Shared, which also lets UpdateKey, a Shared method, reach ini and TTKeys.
''' </summary>
Public Class KnightRider
    Inherits Script

    ''' <summary>
    ''' Knight and SPMode are the two car forms, and SPMA is True while SPMode is the one being
    ''' driven. ScannerMode cycles through 0 (off), 1 (sweeping with a looped sound) and 2 (sweeping
    ''' muted). doortime, doortime2 and doortime3 are step counters, not angles, for Knight's
    ''' headlight cover, Knight's scanner panel and SPMode's scanner panel: below 1 the part opens,
    ''' above 1 it closes. IsInConv blocks re-entry during a swap, and ConversionDone flips the
    ''' HUD's car near its end. Kitt and SPM are the model names compared against the current
    ''' vehicle.
    ''' </summary>
    Public Shared doortime As Double = 0, doorangle As Double, doortime2 As Double = 0, doortime3 As Double = 0, doorangle2 As Double, doorangle3 As Double, cdoorangle As Double, HoodAngle As Double, Dest As Vector3, PDest As Vector3, PPos As Vector3, pos As Vector3, ZPos As Vector3, Dir As Vector3, Knight As Vehicle, CHead As Integer, SPMode As Vehicle, NearCar As Vehicle, Offset1 As Vector3, Rock As Vector3, lightangle As Integer, lighttime As Integer, Speed As Integer, KHeading As Integer, Driving As Integer, Head As Integer, WeaponType As Integer, Wayp As Blip, KittBlip As Blip, timeOut As Short = 0, SPMA As Boolean, IsInConv As Boolean = False, SCOn As Boolean, SuperPMode As Boolean, ConvTime As Integer = 0, EnterSoundPlayed As Boolean = False, VoicePlayed As Boolean = False, TurboB As Boolean = False, SYPlay As Boolean = False, Kitt As String = "KittNC", SPM As String = "KittSPM", ScannerKitt As Boolean = False, DueRuoteKitt As Boolean = False, KRSpawn As Boolean = False, ACEn As Boolean = False, PursMode As Boolean = False, ConversionDone As Boolean = False, ScannerMode As Integer = 0, TDoor As Boolean = False, OnTwoWheels As Boolean = False, RocketLaunched As Boolean = False
    ''' <summary>
    ''' Hydraulic gates the numpad forces. CruiseDriver is the hidden ped that drives during auto
    ''' cruise. ped2 holds the last ped moved: the passenger in a swap or the jammed driver in the
    ''' microjam. Rocket exists only while a rocket is live, and that blocks a second launch.
    ''' Effect1 is the particle handle on the rocket.
    ''' </summary>
    Public Shared Hydraulic As Boolean = False, ACPedInt As Integer, ACPedStr = "M_Y_BOUNCER_02", CruiseDriver As Ped, ped2 As Ped, TPed As Ped, SPed As Ped, MPed As Ped, PModel As Model, NCBlip As Blip, SPMBlip As Blip, Rocket As GTA.Object, Rocket2 As GTA.Object, Effect1 As Integer, Effect2 As Integer
    ''' <summary>
    ''' ini is opened once in the constructor and kept for the life of the script. Handlers call
    ''' Load on it before reading, so edits made on disk are picked up.
    ''' </summary>
    Public Shared Key As Keys, AudioFolder As String, ini As SettingsFile, rot As Quaternion, rot2 As Quaternion, CoefFPS As Integer, RocketHash As Integer
    ''' <summary>
    ''' These timers are declared WithEvents so that the Handles clauses on Lights_Tick and
    ''' EnterSound_Tick can bind to them. Scanner_Tick is bound to the script's own Tick, not to the
    ''' Scanner timer.
    ''' </summary>
    Private WithEvents Scanner As Timer, Lights As Timer, EnterSound As Timer, RLaunch As Timer, DetTrailer As Timer, ACDest As Timer, TwoWheels As Timer
    ''' <summary>
    ''' Door indices for the moving parts: index 4 is driven as the scanner panel and index 2 as the
    ''' headlight cover. They are cast to VehicleDoor to read angles and to Integer for
    ''' CONTROL_CAR_DOOR.
    ''' </summary>
    Enum KittDoors
        Scanner = 4
        Lights = 2
    End Enum
    ''' <summary>
    ''' Sets up the timers, model hashes, audio folder and key bindings. The texture fields below
    ''' are initialised before this body runs.
    ''' </summary>
    Public Sub New()
        ' Sets the script's own tick interval to 1. Weapons_tick adds this same value to timeOut
        ' on each tick.
        Interval = 1
        ' Scanner, Lights, EnterSound and RLaunch start at once. ACDest and TwoWheels are only
        ' created here, and AutoCruise_KeyDown starts ACDest when a cruise begins.
        Scanner = New Timer
        Scanner.Interval = 1
        Scanner.Start()
        Lights = New Timer
        Lights.Interval = 1
        Lights.Start()
        EnterSound = New Timer
        EnterSound.Interval = 1
        EnterSound.Start()
        RLaunch = New Timer
        RLaunch.Interval = 1
        RLaunch.Start()
        ACDest = New Timer
        ACDest.Interval = 1
        TwoWheels = New Timer
        TwoWheels.Interval = 1

        ' Model hashes are computed once at startup. The conversion handler passes the two stored
        ' in My.Settings to REQUEST_MODEL and HAS_MODEL_LOADED, and Weapons_KeyDown does the same
        ' with RocketHash.
        My.Settings.KittNC = Native.Function.Call(Of Integer)("GET_HASH_KEY", "KittNC")
        My.Settings.KittSPM = Native.Function.Call(Of Integer)("GET_HASH_KEY", "KittSPM")
        ACPedInt = Native.Function.Call(Of Integer)("GET_HASH_KEY", "M_Y_BOUNCER_02")
        RocketHash = Native.Function.Call(Of Integer)("GET_HASH_KEY", "cj_rpg_rocket")

        ' Sounds played through My.Computer.Audio are file paths under the game folder. A Sounds
        ' name is appended directly, so this folder string must end with a backslash.
        AudioFolder = Game.InstallFolder + "\pc\audio\TTAudio\"

        ini = SettingsFile.Open("common\data\tt_settings.dat")

        ' TTKeys holds the startup bindings, each falling back to the default shown when its KEYS
        ' entry is missing. UpdateKey compares against these values to find which action is being
        ' rebound, while the key handlers read the file again on each press instead.
        TTKeys.KittAutoCruise = ini.GetValueKey("KittAutoCruise", "KEYS", Keys.F1)
        TTKeys.KittUseWeapon = ini.GetValueKey("KittUseWeapon", "KEYS", Keys.RShiftKey)
        TTKeys.KittFlip = ini.GetValueKey("KittFlip", "KEYS", Keys.Multiply)
        TTKeys.KittHydraulic = ini.GetValueKey("KittHydraulic", "KEYS", Keys.Add)
        TTKeys.KittScanner = ini.GetValueKey("KittScanner", "KEYS", Keys.F4)
        TTKeys.KittSelectWeapon = ini.GetValueKey("KittSelectWeapon", "KEYS", Keys.F6)
        TTKeys.KittTurboBoost = ini.GetValueKey("KittTurboBoost", "KEYS", Keys.LShiftKey)
        TTKeys.KittSuperPursuitMode = ini.GetValueKey("KittSuperPursuitMode", "KEYS", Keys.F5)

    End Sub
    ''' <summary>
    ''' The HUD draws the background, then one of KittAC, KittNC or KittPursuit, then one SpeedoBar
    ''' texture picked by speed band.
    ''' </summary>
    Private KittBackground As Texture = Resources.GetTexture("KittBackGround.png")
    Private KittAC As Texture = Resources.GetTexture("KittAC.png")
    Private KittNC As Texture = Resources.GetTexture("KittNC.png")
    Private KittPursuit As Texture = Resources.GetTexture("KittPursuit.png")
    Private SpeedoBar1 As Texture = Resources.GetTexture("SpeedoBar1.png")
    Private SpeedoBar2 As Texture = Resources.GetTexture("SpeedoBar2.png")
    Private SpeedoBar3 As Texture = Resources.GetTexture("SpeedoBar3.png")
    Private SpeedoBar4 As Texture = Resources.GetTexture("SpeedoBar4.png")
    Private SpeedoBar5 As Texture = Resources.GetTexture("SpeedoBar5.png")
    Private SpeedoBar6 As Texture = Resources.GetTexture("SpeedoBar6.png")
    Private SpeedoBar7 As Texture = Resources.GetTexture("SpeedoBar7.png")
    Private SpeedoBar8 As Texture = Resources.GetTexture("SpeedoBar8.png")
    Private SpeedoBar9 As Texture = Resources.GetTexture("SpeedoBar9.png")
    Private SpeedoBar10 As Texture = Resources.GetTexture("SpeedoBar10.png")
    Private SpeedoBar11 As Texture = Resources.GetTexture("SpeedoBar11.png")
    Private SpeedoBar12 As Texture = Resources.GetTexture("SpeedoBar12.png")
    Private SpeedoBar13 As Texture = Resources.GetTexture("SpeedoBar13.png")
    Private SpeedoBar14 As Texture = Resources.GetTexture("SpeedoBar14.png")
    Private SpeedoBar15 As Texture = Resources.GetTexture("SpeedoBar15.png")
    Private RPM1 As Texture = Resources.GetTexture("RPM1.png")
    Private RPM2 As Texture = Resources.GetTexture("RPM2.png")
    Private RPM3 As Texture = Resources.GetTexture("RPM3.png")
    Private RPM4 As Texture = Resources.GetTexture("RPM4.png")
    Private RPM5 As Texture = Resources.GetTexture("RPM5.png")
    Private RPM6 As Texture = Resources.GetTexture("RPM6.png")
    Private RPM7 As Texture = Resources.GetTexture("RPM7.png")
    Private RPM8 As Texture = Resources.GetTexture("RPM8.png")
    Private RPM9 As Texture = Resources.GetTexture("RPM9.png")
    Private RPM10 As Texture = Resources.GetTexture("RPM10.png")
    Private RPM11 As Texture = Resources.GetTexture("RPM11.png")
    Private RPM12 As Texture = Resources.GetTexture("RPM12.png")
    Private RPM13 As Texture = Resources.GetTexture("RPM13.png")
    Private RPM14 As Texture = Resources.GetTexture("RPM14.png")
    Private RPM15 As Texture = Resources.GetTexture("RPM15.png")
    Private RPM16 As Texture = Resources.GetTexture("RPM16.png")
    Private RPM17 As Texture = Resources.GetTexture("RPM17.png")
    Private RPM18 As Texture = Resources.GetTexture("RPM18.png")
    Private RPM19 As Texture = Resources.GetTexture("RPM19.png")
    Private RPM20 As Texture = Resources.GetTexture("RPM20.png")
    Private RPM21 As Texture = Resources.GetTexture("RPM21.png")
    Private RPM22 As Texture = Resources.GetTexture("RPM22.png")
    Private RPM23 As Texture = Resources.GetTexture("RPM23.png")
    Private RPM24 As Texture = Resources.GetTexture("RPM24.png")
    Private RPM25 As Texture = Resources.GetTexture("RPM25.png")
    Private RPM26 As Texture = Resources.GetTexture("RPM26.png")
    Private RPM27 As Texture = Resources.GetTexture("RPM27.png")
    Private RPM28 As Texture = Resources.GetTexture("RPM28.png")
    Private RPM29 As Texture = Resources.GetTexture("RPM29.png")
    Private RPM30 As Texture = Resources.GetTexture("RPM30.png")
    ''' <summary>
    ''' Moves the scanner panel of both cars one step per script tick while ScannerMode is 1 or 2,
    ''' and only while both Knight and SPMode exist. Leaving the car stops any audio and turns mode
    ''' 1 into mode 2, so the sweep goes on silently.
    ''' </summary>
    Public Sub Scanner_Tick(sender As Object, e As EventArgs) Handles Me.Tick
        ' Game.FPS / 30 is rounded to an Integer with round-half-to-even. At 45 FPS, 1.5 becomes
        ' 2. At 75 FPS, 2.5 also becomes 2.
        CoefFPS = Game.FPS / 30

        If Exists(Knight) AndAlso Exists(SPMode) Then
            If Not Player.Character.isSittingInVehicle Then
                If ScannerMode = 1 Then
                    ScannerMode = 2
                End If
                My.Computer.Audio.Stop()
            End If

            If ScannerMode = 1 Or ScannerMode = 2 Then
                ' Knight's sweep. While doortime2 is below 1, the panel opens by 0.067 and the
                ' counter grows by 0.066. Once the counter is above 1, the panel closes by 0.063
                ' per tick while the counter keeps growing. When the angle drops below 0, the
                ' counter resets to 0 for the next sweep. Starting from 0, the 16th opening step
                ' takes the counter to 1.056, and closing starts in that same tick.
                doorangle2 = Knight.Door(CType(KittDoors.Scanner, VehicleDoor)).Angle
                If Exists(doorangle2) Then
                    If Knight.Extras(6).Enabled Then
                        If doortime2 < 1 Then
                            Native.Function.Call("CONTROL_CAR_DOOR", Knight, CType(KittDoors.Scanner, Integer), True, Knight.Door(CType(KittDoors.Scanner, VehicleDoor)).Angle + 0.067)
                            doortime2 = doortime2 + 0.066
                            doorangle2 = Knight.Door(CType(KittDoors.Scanner, VehicleDoor)).Angle
                        End If
                    Else
                        ' When extra 6 is not enabled, it is set with False, and the headlight
                        ' cover is forced to 1.1 if the lights are on. The opening step that
                        ' follows matches the one in the enabled branch.
                        Native.Function.Call("TURN_OFF_VEHICLE_EXTRA", Knight, 6, False)
                        If Knight.LightsOn Then
                            Knight.Door(CType(KittDoors.Lights, VehicleDoor)).Angle = 1.1F
                        End If
                        If doortime2 < 1 Then
                            Native.Function.Call("CONTROL_CAR_DOOR", Knight, CType(KittDoors.Scanner, Integer), True, Knight.Door(CType(KittDoors.Scanner, VehicleDoor)).Angle + 0.067)
                            doortime2 = doortime2 + 0.066
                            doorangle2 = Knight.Door(CType(KittDoors.Scanner, VehicleDoor)).Angle
                        End If
                    End If
                    If doortime2 > 1 Then
                        Native.Function.Call("CONTROL_CAR_DOOR", Knight, CType(KittDoors.Scanner, Integer), True, Knight.Door(CType(KittDoors.Scanner, VehicleDoor)).Angle - 0.063)
                        doortime2 = doortime2 + 0.066
                        doorangle2 = Knight.Door(CType(KittDoors.Scanner, VehicleDoor)).Angle
                        If doorangle2 < 0 Then
                            doortime2 = 0
                        End If
                    End If
                End If

                ' SPMode's panel follows the same cycle on its own counter, doortime3, opening by
                ' 0.066 per step instead of 0.067. Both cars keep sweeping even though only one is
                ' visible at a time.
                doorangle3 = SPMode.Door(CType(KittDoors.Scanner, VehicleDoor)).Angle
                If Exists(doorangle3) Then
                    If SPMode.Extras(6).Enabled Then
                        If doortime3 < 1 Then
                            Native.Function.Call("CONTROL_CAR_DOOR", SPMode, CType(KittDoors.Scanner, Integer), True, SPMode.Door(CType(KittDoors.Scanner, VehicleDoor)).Angle + 0.066)
                            doortime3 = doortime3 + 0.066
                            doorangle3 = SPMode.Door(CType(KittDoors.Scanner, VehicleDoor)).Angle
                        End If
                    Else
                        Native.Function.Call("TURN_OFF_VEHICLE_EXTRA", SPMode, 6, False)
                        If SPMode.LightsOn Then
                            SPMode.Door(CType(KittDoors.Lights, VehicleDoor)).Angle = 1.1F
                        End If
                        If doortime3 < 1 Then
                            Native.Function.Call("CONTROL_CAR_DOOR", SPMode, CType(KittDoors.Scanner, Integer), True, SPMode.Door(CType(KittDoors.Scanner, VehicleDoor)).Angle + 0.066)
                            doortime3 = doortime3 + 0.066
                            doorangle3 = SPMode.Door(CType(KittDoors.Scanner, VehicleDoor)).Angle
                        End If
                    End If
                    If doortime3 > 1 Then
                        Native.Function.Call("CONTROL_CAR_DOOR", SPMode, CType(KittDoors.Scanner, Integer), True, SPMode.Door(CType(KittDoors.Scanner, VehicleDoor)).Angle - 0.063)
                        doortime3 = doortime3 + 0.066
                        doorangle3 = SPMode.Door(CType(KittDoors.Scanner, VehicleDoor)).Angle
                        If doorangle3 < 0 Then
                            doortime3 = 0
                        End If
                    End If
                End If
            Else
                ' With ScannerMode 0, extra 6 is set with True on both cars, the opposite flag
                ' from the sweep branch, and the looped scanner sound is stopped.
                Native.Function.Call("TURN_OFF_VEHICLE_EXTRA", Knight, 6, True)
                Native.Function.Call("TURN_OFF_VEHICLE_EXTRA", SPMode, 6, True)
                My.Computer.Audio.Stop()
            End If

            If IsInConv Then
                If ConvTime < 19 Then
                    ConvTime = 1
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Cycles ScannerMode from 0 to 1 to 2 and back to 0 on the KittScanner key. It works only
    ''' inside either car form and never during a swap. Mode 1 starts the scanner sound looping.
    ''' Mode 2 replaces it with the Mute file while the panel keeps moving. On mode 0, Scanner_Tick
    ''' stops the audio.
    ''' </summary>
    Private Sub Scanner_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If Player.Character.isInVehicle And Not IsInConv Then
            If Player.Character.CurrentVehicle.Model = Kitt Or Player.Character.CurrentVehicle.Model = SPM Then
                ' Reloads the file so that a binding edited on disk applies on the next press.
                ini.Load()
                Key = ini.GetValueKey("KittScanner", "KEYS", Keys.F4)
                If e.Key = Key Then
                    If ScannerMode = 0 Then
                        My.Computer.Audio.Play(AudioFolder & Sounds.KittScanner, AudioPlayMode.BackgroundLoop)
                        ScannerMode = 1
                    ElseIf ScannerMode = 1 Then
                        My.Computer.Audio.Play(AudioFolder & Sounds.Mute, AudioPlayMode.Background)
                        ScannerMode = 2
                    ElseIf ScannerMode = 2 Then
                        ScannerMode = 0
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Swaps the driven car between the Kitt and SPM forms on the KittSuperPursuitMode key. The
    ''' outgoing car's speed, orientation, hood angle and front passenger carry over to the hidden
    ''' car, which is detached, moved into place and made visible. The outgoing car is then deleted,
    ''' and a new hidden copy of its model is created and attached to the car now being driven. SPMA
    ''' records which form is active, so the next press goes the other way.
    ''' </summary>
    Private Sub SPMConversion_keydown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ini.Load()
        Key = ini.GetValueKey("KittSuperPursuitMode", "Keys", Keys.F5)

        If e.Key = Key Then
            If Player.Character.isSittingInVehicle Then
                If Not SPMA AndAlso Player.Character.CurrentVehicle.Model = Kitt Then
                    ' The scanner is reset to mode 0 first, so its looped sound does not run
                    ' through the swap.
                    If ScannerMode = 1 Or ScannerMode = 2 Then
                        ScannerMode = 0
                        My.Computer.Audio.Stop()
                    End If
                    ' IsInConv stops a second press from starting another swap while this one is
                    ' waiting.
                    If IsInConv Then
                        Exit Sub
                    End If

                    AudioPlayer.Play(Sounds.KittSPMActivate, "")
                    IsInConv = True
                    ' The 2150 ms wait lets the activation sound lead the swap. ConversionDone is
                    ' set 30 ms before the cars change roles, so the HUD already reads the
                    ' incoming car.
                    Game.WaitInCurrentScript(2150)
                    ConversionDone = True
                    Game.WaitInCurrentScript(30)

                    ' Speed and KHeading are Integers, so the carried values are rounded. A speed
                    ' of 23.6 is restored as 24.
                    Speed = Knight.Speed
                    rot2 = Knight.RotationQuaternion
                    KHeading = Knight.Heading
                    HoodAngle = Knight.Door(VehicleDoor.Hood).Angle
                    ' Any front passenger is warped across first, because Knight is deleted a few
                    ' steps later.
                    If Not Knight.isSeatFree(VehicleSeat.RightFront) Then
                        ped2 = Knight.GetPedOnSeat(VehicleSeat.RightFront)
                        ped2.WarpIntoVehicle(SPMode, VehicleSeat.RightFront)
                    End If
                    ' The hidden SPMode is detached, placed at Knight's exact position with a zero
                    ' offset, given collision and made visible, all before Knight is deleted.
                    Native.Function.Call("DETACH_CAR", SPMode)
                    SPMode.Position = Knight.GetOffsetPosition(New Vector3(0.0F, 0.0F, 0.0F))
                    SPMode.Visible = True
                    Native.Function.Call("SET_CAR_COLLISION", SPMode, True)
                    Knight.Delete()

                    ' The player is warped in only after Knight is gone. The quaternion is written
                    ' after both heading assignments, so the captured full orientation is what
                    ' remains.
                    Player.Character.WarpIntoVehicle(SPMode, VehicleSeat.Driver)

                    SPMode.Heading = Player.Character.Heading
                    SPMode.Dirtyness = 0.0F
                    SPMode.Heading = KHeading
                    SPMode.RotationQuaternion = rot2
                    SPMode.Speed = Speed
                    SuperPMode = True

                    SPMode.Door(VehicleDoor.Hood).Angle = CSng(HoodAngle)

                    ' Builds a fresh hidden Kitt for the next swap. The loop waits one frame at a
                    ' time, with no time limit, until the model is loaded. The car spawns 4 ahead
                    ' of and 10 above the player, without collision, with its engine on, colours
                    ' zeroed and proofs set, and is then attached to SPMode.
                    Try
                        If SPMode.Exists Then
                            Native.Function.Call("REQUEST_MODEL", My.Settings.KittNC)
                            Do
                                Game.WaitInCurrentScript(1)
                            Loop While Not Native.Function.Call(Of Boolean)("HAS_MODEL_LOADED", My.Settings.KittNC)

                            Knight = World.CreateVehicle("kittnc", Player.Character.GetOffsetPosition(New Vector3(0, 4, 10)))
                            Native.Function.Call("SET_CAR_COLLISION", Knight, False)
                            Native.Function.Call("SET_CAR_ENGINE_ON", Knight, 1, 1)
                            Knight.Visible = False
                            Knight.Dirtyness = 0.0F
                            Knight.Heading = Player.Character.Heading - 180
                            Knight.FeatureColor1 = 0
                            Knight.FeatureColor2 = 0
                            Knight.SpecularColor = 0
                            Knight.Color = 0
                            Knight.CanBeVisiblyDamaged = False
                            Knight.CanBeDamaged = False
                            Knight.CanTiresBurst = False
                            Knight.MakeProofTo(True, True, True, True, True)
                            NativeCalls.AttachCarToCar(Knight, SPMode, False, 0.0F, 0.0F, 10000.0F, 0.0F, 0.0F, 0.0F)

                            ' Extras 1, 2 and 3 are mirrored: each is set with False on SPMode
                            ' only when the same call on the new Knight returns True.
                            If Native.Function.Call(Of Boolean)("TURN_OFF_VEHICLE_EXTRA", Knight, 1, False) Then
                                Native.Function.Call("TURN_OFF_VEHICLE_EXTRA", SPMode, 1, False)
                            End If
                            If Native.Function.Call(Of Boolean)("TURN_OFF_VEHICLE_EXTRA", Knight, 2, False) Then
                                Native.Function.Call("TURN_OFF_VEHICLE_EXTRA", SPMode, 2, False)
                            End If
                            If Native.Function.Call(Of Boolean)("TURN_OFF_VEHICLE_EXTRA", Knight, 3, False) Then
                                Native.Function.Call("TURN_OFF_VEHICLE_EXTRA", SPMode, 3, False)
                            End If

                        End If
                    Catch
                        ' An exception while building the hidden car only shows "Error". The flags
                        ' below are still set, so SPMA flips even if that step failed.
                        Game.DisplayText("Error")
                    End Try
                    ' SPMA flips only after the swap is done. IsInConv and ConversionDone clear
                    ' together, so from here the HUD picks SPMode through SPMA alone.
                    SPMA = True
                    IsInConv = False
                    ConversionDone = False
                ElseIf SPMA AndAlso Player.Character.CurrentVehicle.Model = SPM Then
                    If ScannerMode = 1 Or ScannerMode = 2 Then
                        ScannerMode = 0
                        My.Computer.Audio.Stop()
                    End If
                    If IsInConv Then
                        Exit Sub
                    End If

                    IsInConv = True
                    AudioPlayer.Play(Sounds.KittSPMDeactivate, "")
                    Game.WaitInCurrentScript(1800)
                    ConversionDone = True
                    Game.WaitInCurrentScript(30)

                    Speed = SPMode.Speed
                    rot2 = SPMode.RotationQuaternion
                    KHeading = SPMode.Heading
                    HoodAngle = SPMode.Door(VehicleDoor.Hood).Angle
                    If Not SPMode.isSeatFree(VehicleSeat.RightFront) Then
                        ped2 = SPMode.GetPedOnSeat(VehicleSeat.RightFront)
                        ped2.WarpIntoVehicle(Knight, VehicleSeat.RightFront)
                    End If

                    Native.Function.Call("DETACH_CAR", Knight)
                    Knight.Position = SPMode.GetOffsetPosition(New Vector3(0.0F, 0.0F, 0.0F))
                    Knight.Visible = True
                    Native.Function.Call("SET_CAR_COLLISION", Knight, True)
                    SPMode.Delete()
                    Player.Character.WarpIntoVehicle(Knight, VehicleSeat.Driver)
                    Knight.Heading = Player.Character.Heading

                    Knight.Dirtyness = 0.0F
                    Knight.Heading = KHeading
                    Knight.RotationQuaternion = rot2
                    Knight.Speed = Speed
                    SuperPMode = False

                    Knight.Door(VehicleDoor.Hood).Angle = CSng(HoodAngle)

                    Try
                        ' Same rebuild as above for the SPM model. Extras 1 to 3 are again copied
                        ' from Knight to SPMode according to the return value.
                        If Knight.Exists Then
                            Native.Function.Call("REQUEST_MODEL", My.Settings.KittSPM)
                            Do
                                Game.WaitInCurrentScript(1)
                            Loop While Not Native.Function.Call(Of Boolean)("HAS_MODEL_LOADED", My.Settings.KittSPM)
                            SPMode = World.CreateVehicle("kittspm", Player.Character.GetOffsetPosition(New Vector3(0, 4, 10)))
                            Native.Function.Call("SET_CAR_COLLISION", SPMode, False)
                            Native.Function.Call("SET_CAR_ENGINE_ON", SPMode, 1, 1)

                            SPMode.Visible = False
                            SPMode.Dirtyness = 0.0F
                            SPMode.Heading = Player.Character.Heading - 180
                            SPMode.FeatureColor1 = 0
                            SPMode.FeatureColor2 = 0
                            SPMode.SpecularColor = 0
                            SPMode.Color = 0
                            SPMode.CanBeVisiblyDamaged = False
                            SPMode.CanBeDamaged = False
                            SPMode.CanTiresBurst = False
                            SPMode.MakeProofTo(True, True, True, True, True)
                            NativeCalls.AttachCarToCar(SPMode, Knight, False, 0.0F, 0.0F, 10000.0F, 0.0F, 0.0F, 0.0F)

                            If Native.Function.Call(Of Boolean)("TURN_OFF_VEHICLE_EXTRA", Knight, 1, False) Then
                                Native.Function.Call("TURN_OFF_VEHICLE_EXTRA", SPMode, 1, False)
                            End If
                            If Native.Function.Call(Of Boolean)("TURN_OFF_VEHICLE_EXTRA", Knight, 2, False) Then
                                Native.Function.Call("TURN_OFF_VEHICLE_EXTRA", SPMode, 2, False)
                            End If
                            If Native.Function.Call(Of Boolean)("TURN_OFF_VEHICLE_EXTRA", Knight, 3, False) Then
                                Native.Function.Call("TURN_OFF_VEHICLE_EXTRA", SPMode, 3, False)
                            End If
                        End If
                    Catch
                        Game.DisplayText("Error")
                    End Try
                    ' Back in the Kitt form, the next press converts to SPM again.
                    SPMA = False
                    IsInConv = False
                    ConversionDone = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs on the EnterSound timer. The first entry in a session plays the voice clip and sets
    ''' VoicePlayed. Later entries play KittBack instead. Leaving the car clears EnterSoundPlayed,
    ''' so the clip plays again on the next entry.
    ''' </summary>
    Public Sub EnterSound_Tick(sender As Object, e As EventArgs) Handles EnterSound.Tick
        If Player.Character.isSittingInVehicle Then
            If Player.Character.CurrentVehicle.Model = Kitt Or Player.Character.CurrentVehicle.Model = SPM Then
                ' EnterSoundPlayed stays True while the player is seated, so each entry triggers
                ' at most one clip.
                If Not EnterSoundPlayed Then
                    If Not VoicePlayed Then
                        EnterSoundF_Playaudio()
                    Else
                        EnterSound_Playaudio()
                    End If
                End If
            End If
        Else
            EnterSoundPlayed = False
        End If
    End Sub

    ''' <summary>
    ''' Plays the greeting once per session. If the player is no longer seated when this runs,
    ''' VoicePlayed is still set to True, so a greeting missed this way is never played later.
    ''' </summary>
    Public Sub EnterSoundF_Playaudio()
        If Player.Character.isSittingInVehicle Then
            If Player.Character.CurrentVehicle.Model = Kitt Or Player.Character.CurrentVehicle.Model = SPM Then
                AudioPlayer.Play(Sounds.KittVoice, "")
                EnterSoundPlayed = True
                VoicePlayed = True
            End If
        Else
            EnterSoundPlayed = False
            VoicePlayed = True
        End If
    End Sub

    ''' <summary>
    ''' Used on every entry after the greeting. If the player has already left the car, the KittBack
    ''' clip is stopped and EnterSoundPlayed is cleared, so the next entry plays again.
    ''' </summary>
    Public Sub EnterSound_Playaudio()
        If Player.Character.isSittingInVehicle Then
            If Player.Character.CurrentVehicle.Model = Kitt Or Player.Character.CurrentVehicle.Model = SPM Then
                EnterSoundPlayed = True
                AudioPlayer.Play(Sounds.KittBack, "")
            End If
        Else
            EnterSoundPlayed = False
            AudioPlayer.StopAudio(Sounds.KittBack)
        End If
    End Sub

    ''' <summary>
    ''' Pushes the car straight up with a force of 7 on the KittTurboBoost key. Only the Kitt form
    ''' qualifies, not SPM, and only with all wheels on the ground, so boosts cannot be chained in
    ''' the air.
    ''' </summary>
    Private Sub TurboBoost_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If Player.Character.isSittingInVehicle Then
            If Player.Character.CurrentVehicle.Model = Kitt Then
                If Player.Character.CurrentVehicle.isOnAllWheels Then
                    If Player.Character.CurrentVehicle.Model = Kitt Then
                        ini.Load()
                        Key = ini.GetValueKey("KittTurboBoost", "Keys", Keys.LShiftKey)

                        If e.Key = Key Then
                            AudioPlayer.Play(Sounds.KittTurboBoost, "")
                            Player.Character.CurrentVehicle.ApplyForce(Vector3.WorldUp * 7)
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The toggle key is KittHydraulic in the KEYS section, default F10, read again on every
    ''' press.
    ''' </summary>
    Private Sub Hydraulic_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If Player.Character.isSittingInVehicle Then
            If Player.Character.CurrentVehicle.Model = Kitt Or Player.Character.CurrentVehicle.Model = SPM Then
                ini.Load()
                Key = ini.GetValueKey("KittHydraulic", "KEYS", Keys.F10)

                If e.Key = Key Then
                    If Not Hydraulic Then
                        Hydraulic = True
                        Game.DisplayText("Hydraulic Suspensions Enabled", 2000)
                    Else
                        Hydraulic = False
                        Game.DisplayText("Hydraulic Suspensions Disabled", 2000)
                    End If
                End If
            End If

            ' The numpad forces apply to any vehicle the player sits in, not only the two car
            ' forms, once Hydraulic is on and all wheels touch the ground. Each key lifts by 1 and
            ' adds a second vector laid out like the keypad: 8 is north 2, 2 is south 2, 4 is west
            ' 1.3 and 6 is east 1.3. The corner keys combine 1.3 east or west with 1.6 north or
            ' south. Key 5 is a plain upward push of 2.7.
            If Player.Character.CurrentVehicle.isOnAllWheels Then
                If Hydraulic Then

                    If e.Key = Keys.NumPad1 Then
                        Player.Character.CurrentVehicle.ApplyForce(Vector3.WorldUp * 1, Vector3.WorldWest * 1.3 + Vector3.WorldSouth * 1.6)
                    End If

                    If e.Key = Keys.NumPad2 Then
                        Player.Character.CurrentVehicle.ApplyForce(Vector3.WorldUp * 1, Vector3.WorldSouth * 2)
                    End If

                    If e.Key = Keys.NumPad3 Then
                        Player.Character.CurrentVehicle.ApplyForce(Vector3.WorldUp * 1, Vector3.WorldEast * 1.3 + Vector3.WorldSouth * 1.6)
                    End If

                    If e.Key = Keys.NumPad4 Then
                        Player.Character.CurrentVehicle.ApplyForce(Vector3.WorldUp * 1, Vector3.WorldWest * 1.3)
                    End If

                    If e.Key = Keys.NumPad5 Then
                        Player.Character.CurrentVehicle.ApplyForce(Vector3.WorldUp * 2.7)
                    End If

                    If e.Key = Keys.NumPad6 Then
                        Player.Character.CurrentVehicle.ApplyForce(Vector3.WorldUp * 1, Vector3.WorldEast * 1.3)
                    End If

                    If e.Key = Keys.NumPad7 Then
                        Player.Character.CurrentVehicle.ApplyForce(Vector3.WorldUp * 1, Vector3.WorldWest * 1.3 + Vector3.WorldNorth * 1.6)
                    End If

                    If e.Key = Keys.NumPad8 Then
                        Player.Character.CurrentVehicle.ApplyForce(Vector3.WorldUp * 1, Vector3.WorldNorth * 2)
                    End If

                    If e.Key = Keys.NumPad9 Then
                        Player.Character.CurrentVehicle.ApplyForce(Vector3.WorldUp * 1, Vector3.WorldEast * 1.3 + Vector3.WorldNorth * 1.6)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Raises or lowers Knight's headlight cover by 0.101 per tick to follow its lights, in the
    ''' Kitt form only. doortime grows by 0.1 per step, so about ten steps open the cover. Once
    ''' doortime is above 1 and the lights go off, the cover closes step by step until its angle
    ''' reaches 0, which resets doortime. Turning the lights off before doortime passes 1 leaves the
    ''' cover where it stopped, because closing needs doortime above 1.
    ''' </summary>
    Public Sub Lights_Tick(sender As Object, e As EventArgs) Handles Lights.Tick
        If Exists(Knight) Then
            If Not SPMA Then
                If Knight.LightsOn Then
                    If doortime < 1 Then
                        Native.Function.Call("CONTROL_CAR_DOOR", Knight, CType(KittDoors.Lights, Integer), True, Knight.Door(CType(KittDoors.Lights, VehicleDoor)).Angle + 0.101)
                        doortime = doortime + 0.1
                        doorangle = Knight.Door(CType(KittDoors.Lights, VehicleDoor)).Angle
                    End If
                Else
                    If doortime > 1 Then
                        Native.Function.Call("CONTROL_CAR_DOOR", Knight, CType(KittDoors.Lights, Integer), True, Knight.Door(CType(KittDoors.Lights, VehicleDoor)).Angle - 0.101)
                        doortime = doortime + 0.1
                        doorangle = Knight.Door(CType(KittDoors.Lights, VehicleDoor)).Angle
                        If doorangle <= 0 Then
                            doortime = 0
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fires the selected weapon on the KittUseWeapon key from the Kitt form. Nothing happens while
    ''' a rocket is still live, because Weapons_tick deletes Rocket only when it explodes.
    ''' </summary>
    Private Sub Weapons_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ini.Load()
        Key = ini.GetValueKey("KittUseWeapon", "Keys", Keys.RShiftKey)
        If Player.Character.isInVehicle Then
            If Player.Character.CurrentVehicle.Model = Kitt Then
                If e.Key = Key Then
                    If Not Exists(Rocket) Then
                        If WeaponType = 0 Then
                            NativeCalls.Msg("The Kitt's weapons are disabled!", 3000, False, False)
                        ElseIf WeaponType = 1 Then
                            ' RocketL is Knight's speed with a floor of 10, and the rocket spawns
                            ' 3.2 * RocketL / 10 ahead. That is 3.2 at speed 10 or less and 8.0 at
                            ' speed 25, which keeps the rocket in front of a fast car.
                            Dim RocketL As Double
                            If Knight.Speed <= 10 Then
                                RocketL = 10
                            Else
                                RocketL = Knight.Speed
                            End If
                            ' Both loops wait one frame at a time with no limit, first for the
                            ' model and then for the object.
                            Native.Function.Call("REQUEST_MODEL", RocketHash)
                            Do
                                Game.WaitInCurrentScript(1)
                            Loop While Not Native.Function.Call(Of Boolean)("HAS_MODEL_LOADED", RocketHash)
                            Rocket = World.CreateObject("cj_rpg_rocket", Knight.GetOffsetPosition(New Vector3(0.0F, CSng(3.2F * (RocketL / 10)), 0.0F)))
                            Do
                                Game.WaitInCurrentScript(1)
                            Loop While Not Rocket.Exists
                            ' timeOut restarts for this rocket. Collision recording is switched on
                            ' so that HAS_OBJECT_COLLIDED_WITH_ANYTHING in Weapons_tick can report
                            ' a hit.
                            timeOut = 0
                            Native.Function.Call("SET_OBJECT_RECORDS_COLLISIONS", Rocket, 1)

                            Offset1 = Player.Character.GetOffsetPosition(New Vector3(0, 400, 0))
                            NearCar = World.GetClosestVehicle(Offset1, 300)
                            ' Rock is the car's direction at launch. Weapons_tick pushes along
                            ' this fixed vector, so steering after launch does not turn the
                            ' rocket.
                            Rock = Player.Character.CurrentVehicle.Direction

                            If Exists(Rocket) Then
                                Effect1 = Native.Function.Call(Of Integer)("START_PTFX_ON_OBJ", "weap_rocket_player", Rocket, 0, 0, 0, 0, 0, 0, 0.8)
                            End If
                            AudioPlayer.Play(Sounds.KittRocketLauncher, "")
                        ElseIf WeaponType = 2 Then
                            ' The microjam targets the closest vehicle within 4 of a point 10
                            ' ahead of the player. It stops that vehicle's engine and replaces any
                            ' driver with a new ped of the same model, created 20000 above the car
                            ' and warped into the seat. The engine is then switched off once more.
                            Offset1 = Player.Character.GetOffsetPosition(New Vector3(0, 10, 0))
                            NearCar = World.GetClosestVehicle(Offset1, 4)
                            If Exists(NearCar) Then
                                AudioPlayer.Play(Sounds.KittMicroJam, "")
                                NearCar.EngineRunning = False
                                If Not NearCar.isSeatFree(VehicleSeat.Driver) Then
                                    ped2 = NearCar.GetPedOnSeat(VehicleSeat.Driver)
                                    PModel = NearCar.GetPedOnSeat(VehicleSeat.Driver).Model
                                    MPed = World.CreatePed(PModel, NearCar.GetOffsetPosition(New Vector3(0.0F, 0.0F, 20000.0F)))
                                    If Exists(MPed) Then
                                        ped2.Delete()
                                        MPed.WarpIntoVehicle(NearCar, VehicleSeat.Driver)
                                    End If
                                End If
                                Native.Function.Call("SET_CAR_ENGINE_ON", NearCar, 0, 0)
                            Else
                                NativeCalls.Msg("No Near Car", 3000, False, False)
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs every script tick and pushes the rocket with force 60 + Knight.Speed, so 80 at speed
    ''' 20. A rocket in flight goes on even when another weapon has been selected since.
    ''' </summary>
    Private Sub Weapons_tick(sender As Object, e As EventArgs) Handles Me.Tick
        If WeaponType = 1 Or Exists(Rocket) Then
            If Not Exists(Rocket) OrElse Not Exists(Knight) Then
                Exit Sub
            Else
                ' timeOut grows by Interval, which the constructor sets to 1, so a rocket that
                ' hits nothing detonates on the 100th tick. The check is for exactly 100.
                timeOut = timeOut + Interval
                Rocket.ApplyForce(Rock * (60 + Knight.Speed))
                If Native.Function.Call(Of Boolean)("HAS_OBJECT_COLLIDED_WITH_ANYTHING", Rocket) Or timeOut = 100 Then
                    Native.Function.Call("STOP_PTFX", Effect1)
                    ' The explosion is placed at the rocket's current position before the object
                    ' is deleted. After the deletion, Exists(Rocket) fails and the next launch is
                    ' allowed.
                    Native.Function.Call("ADD_EXPLOSION", Rocket.Position.X, Rocket.Position.Y, Rocket.Position.Z, 2, 2.0F, True, False, 0.0F)

                    Rocket.Delete()
                    AudioPlayer.StopAudio(Sounds.KittRocketLauncher)
                    NativeCalls.StopPTFX(Effect1)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Toggles auto cruise on the KittAutoCruise key from the Kitt form. Switching on needs a map
    ''' waypoint: the player moves to the front passenger seat, and a hidden ped drives Knight at
    ''' speed 60 toward the street point nearest the waypoint. Switching off deletes that ped and
    ''' puts the player back at the wheel.
    ''' </summary>
    Private Sub AutoCruise_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ini.Load()
        Key = ini.GetValueKey("KittAutoCruise", "Keys", Keys.F1)
        If Player.Character.isSittingInVehicle Then
            If Player.Character.CurrentVehicle.Model = Kitt Then
                If e.Key = Key Then
                    If Not ACEn Then
                        NativeCalls.Msg("AutoCruise active", 5000, False, False)

                        ' With no waypoint, only a prompt and a sound are given, and ACEn stays
                        ' False.
                        Wayp = Game.GetWaypoint()
                        If Wayp Is Nothing Then
                            NativeCalls.Msg("Set a Waypoint first!", 4000, False, False)
                            AudioPlayer.Play(Sounds.KittWhereGoing, "")
                        Else
                            ACEn = True
                            Dest = World.GetNextPositionOnStreet(Wayp.Position)
                            ' The player leaves the driver seat first so that the hidden ped can
                            ' take it.
                            Player.Character.WarpIntoVehicle(Knight, VehicleSeat.RightFront)
                            CruiseDriver = World.CreatePed("M_Y_BOUNCER_02", Player.Character.Position)
                            CruiseDriver.Visible = False
                            CruiseDriver.WarpIntoVehicle(Knight, VehicleSeat.Driver)
                            CruiseDriver.Task.DriveTo(Knight, Dest, 60, False)
                            ' The 500 ms wait follows the DriveTo order. Driving is then set and
                            ' the ACDest timer started.
                            Wait(500)
                            Driving = 1
                            ACDest.Start()
                        End If
                    Else
                        ' Both conditions already hold on entry, so the first pass ends the cruise
                        ' and leaves the loop.
                        Do
                            If e.Key = Key AndAlso ACEn Then
                                ACEn = False
                                CruiseDriver.Delete()
                                Player.Character.WarpIntoVehicle(Knight, VehicleSeat.Driver)
                                AudioPlayer.Play(Sounds.KittArr, "")
                                Exit Do
                            End If
                            Wait(300)
                        Loop
                    End If
                End If
            End If
        Else
            ' Any key pressed while the player is not seated cancels an active cruise and deletes
            ' the driver if it still exists.
            If ACEn Then
                ACEn = False
                If Exists(CruiseDriver) Then
                    CruiseDriver.Delete()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Cycles WeaponType through 0 (disabled), 1 (rocket launcher) and 2 (microjam) and back to 0
    ''' on the KittSelectWeapon key, from the Kitt form only. Each press plays a sound and shows the
    ''' weapon's name.
    ''' </summary>
    Private Sub Weapons_Select(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ini.Load()
        Key = ini.GetValueKey("KittSelectWeapon", "Keys", Keys.F6)
        If Player.Character.isInVehicle Then
            If Player.Character.CurrentVehicle.Model = Kitt Then
                If e.Key = Key Then
                    AudioPlayer.Play(Sounds.D0, "")
                    If WeaponType = 0 Then
                        WeaponType = 1
                        NativeCalls.Msg("Rocket Launcher", 2000, False, False)
                    ElseIf WeaponType = 1 Then
                        WeaponType = 2
                        NativeCalls.Msg("Microjam", 2000, False, False)
                    ElseIf WeaponType = 2 Then
                        WeaponType = 0
                        NativeCalls.Msg("Weapons disabled", 2000, False, False)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws the dashboard each frame while the player sits in either car form. All sprites are
    ''' placed by ChangeSize.KittBackGround.
    ''' </summary>
    Private Sub KittHUD_PerFrameDrawing(sender As Object, e As GraphicsEventArgs) Handles Me.PerFrameDrawing
        If Exists(Player.Character) Then
            If Player.Character.isSittingInVehicle Then
                Dim VehicleHUD As Vehicle
                ' The speed source is the active form according to SPMA, swapped while
                ' ConversionDone is set, so the gauge follows the incoming car during a swap. The
                ' gauge reads this car, not the current vehicle.
                If SPMA Then : VehicleHUD = SPMode : Else : VehicleHUD = Knight : End If
                If ConversionDone Then
                    If VehicleHUD = Knight Then
                        VehicleHUD = SPMode
                    Else
                        VehicleHUD = Knight
                    End If
                End If

                If Player.Character.CurrentVehicle.Model = Kitt Or Player.Character.CurrentVehicle.Model = SPM Then
                    e.Graphics.DrawSprite(KittBackground, ChangeSize.KittBackGround)
                    ' The overlay is KittAC during auto cruise. Otherwise it is KittNC in the Kitt
                    ' form and KittPursuit in SPM.
                    If ACEn Then
                        e.Graphics.DrawSprite(KittAC, ChangeSize.KittBackGround)
                    Else
                        If Player.Character.CurrentVehicle.Model = Kitt Then
                            e.Graphics.DrawSprite(KittNC, ChangeSize.KittBackGround)
                        Else
                            e.Graphics.DrawSprite(KittPursuit, ChangeSize.KittBackGround)
                        End If
                    End If

                    ' Speed is scaled by My.Settings.SpeedMultiplier, rounded to an Integer and
                    ' mapped to 20-unit bands. Below 20 no bar is drawn, 20 to 39 draws
                    ' SpeedoBar1, and so on up to SpeedoBar15 at 300 or more. A value of 137 falls
                    ' in the 120 to 139 band and draws SpeedoBar6.
                    Dim SpeedMph As Integer = VehicleHUD.Speed * My.Settings.SpeedMultiplier
                    If SpeedMph >= 20 And SpeedMph < 40 Then : e.Graphics.DrawSprite(SpeedoBar1, ChangeSize.KittBackGround) : ElseIf SpeedMph >= 40 And SpeedMph < 60 Then : e.Graphics.DrawSprite(SpeedoBar2, ChangeSize.KittBackGround) : ElseIf SpeedMph >= 60 And SpeedMph < 80 Then : e.Graphics.DrawSprite(SpeedoBar3, ChangeSize.KittBackGround) : ElseIf SpeedMph >= 80 And SpeedMph < 100 Then : e.Graphics.DrawSprite(SpeedoBar4, ChangeSize.KittBackGround) : ElseIf SpeedMph >= 100 And SpeedMph < 120 Then : e.Graphics.DrawSprite(SpeedoBar5, ChangeSize.KittBackGround) : ElseIf SpeedMph >= 120 And SpeedMph < 140 Then : e.Graphics.DrawSprite(SpeedoBar6, ChangeSize.KittBackGround) : ElseIf SpeedMph >= 140 And SpeedMph < 160 Then : e.Graphics.DrawSprite(SpeedoBar7, ChangeSize.KittBackGround) : ElseIf SpeedMph >= 160 And SpeedMph < 180 Then : e.Graphics.DrawSprite(SpeedoBar8, ChangeSize.KittBackGround) : ElseIf SpeedMph >= 180 And SpeedMph < 200 Then : e.Graphics.DrawSprite(SpeedoBar9, ChangeSize.KittBackGround) : ElseIf SpeedMph >= 200 And SpeedMph < 220 Then : e.Graphics.DrawSprite(SpeedoBar10, ChangeSize.KittBackGround) : ElseIf SpeedMph >= 220 And SpeedMph < 240 Then : e.Graphics.DrawSprite(SpeedoBar11, ChangeSize.KittBackGround) : ElseIf SpeedMph >= 240 And SpeedMph < 260 Then : e.Graphics.DrawSprite(SpeedoBar12, ChangeSize.KittBackGround) : ElseIf SpeedMph >= 260 And SpeedMph < 280 Then : e.Graphics.DrawSprite(SpeedoBar13, ChangeSize.KittBackGround) : ElseIf SpeedMph >= 280 And SpeedMph < 300 Then : e.Graphics.DrawSprite(SpeedoBar14, ChangeSize.KittBackGround) : ElseIf SpeedMph >= 300 Then : e.Graphics.DrawSprite(SpeedoBar15, ChangeSize.KittBackGround) : End If

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebinds one action. TTKey is the action's current key, matched against each TTKeys value in
    ''' turn. NewKey is written to the KEYS section under that action's name by its ToString enum
    ''' name, saved at once and copied into TTKeys. The first matching action wins, so if two
    ''' actions share a key, only the earlier one in this chain changes. A key that matches none
    ''' changes nothing.
    ''' </summary>
    Public Shared Sub UpdateKey(ByVal NewKey As Keys, ByVal TTKey As Keys)
        If TTKey = TTKeys.KittAutoCruise Then
            NativeCalls.Msg("AutoCruise: " & NewKey.ToString, 5000, False, False)
            ini.SetValue("KittAutoCruise", "KEYS", NewKey.ToString)
            ini.Save()
            TTKeys.KittAutoCruise = NewKey
        ElseIf TTKey = TTKeys.KittHydraulic Then
            NativeCalls.Msg("Hydraulic: " & NewKey.ToString, 5000, False, False)
            ini.SetValue("KittHydraulic", "KEYS", NewKey.ToString)
            ini.Save()
            TTKeys.KittHydraulic = NewKey
        ElseIf TTKey = TTKeys.KittScanner Then
            NativeCalls.Msg("Scanner: " & NewKey.ToString, 5000, False, False)
            ini.SetValue("KittScanner", "KEYS", NewKey.ToString)
            ini.Save()
            TTKeys.KittScanner = NewKey
        ElseIf TTKey = TTKeys.KittSuperPursuitMode Then
            NativeCalls.Msg("Super Pursuit Mode: " & NewKey.ToString, 5000, False, False)
            ini.SetValue("KittSuperPursuitMode", "KEYS", NewKey.ToString)
            ini.Save()
            TTKeys.KittSuperPursuitMode = NewKey
        ElseIf TTKey = TTKeys.KittUseWeapon Then
            NativeCalls.Msg("Use Weapon: " & NewKey.ToString, 5000, False, False)
            ini.SetValue("KittUseWeapon", "KEYS", NewKey.ToString)
            ini.Save()
            TTKeys.KittUseWeapon = NewKey
        ElseIf TTKey = TTKeys.KittSelectWeapon Then
            NativeCalls.Msg("Select Weapon: " & NewKey.ToString, 5000, False, False)
            ini.SetValue("KittSelectWeapon", "KEYS", NewKey.ToString)
            ini.Save()
            TTKeys.KittSelectWeapon = NewKey
        ElseIf TTKey = TTKeys.KittFlip Then
            NativeCalls.Msg("Flip: " & NewKey.ToString, 5000, False, False)
            ini.SetValue("KittFlip", "KEYS", NewKey.ToString)
            ini.Save()
            TTKeys.KittFlip = NewKey
        ElseIf TTKey = TTKeys.KittTurboBoost Then
            NativeCalls.Msg("Turbo Boost: " & NewKey.ToString, 5000, False, False)
            ini.SetValue("KittTurboBoost", "KEYS", NewKey.ToString)
            ini.Save()
            TTKeys.KittTurboBoost = NewKey
        End If
    End Sub

    Public Shared Function GetCopsAround(ByVal Position As Vector3, ByVal Radius As Single) As Object

    End Function

End Class
