Imports GTA
Imports System.Windows.Forms

Public Class RC
    Inherits Script
    Private WithEvents tStopRC As GTA.Timer
    Private WithEvents tRCTT As GTA.Timer
    Private WithEvents tSpeed As GTA.Timer
    Private WithEvents tNoPolice As GTA.Timer
    Private WithEvents Lock As GTA.Timer
    ''' <summary>
    ''' Flipped by the L key in RC_KeyDown, whether or not a session is running.
    ''' </summary>
    Public LockOn As Boolean = False
    ''' <summary>
    ''' Set when a session starts and cleared when the enter-car key ends it.
    ''' </summary>
    Public ReadyToLock As Boolean = False

    Public Sub New()
        GUID = My.Settings.RCGUID
        BindScriptCommand("stoprc", AddressOf StopRC)
        tStopRC = New GTA.Timer
        tStopRC.Interval = 1
        Lock = New GTA.Timer
        Lock.Interval = 1
        ' Lock and tRCTT run for the script's whole life, while tStopRC and tNoPolice only run
        ' during a session.
        Lock.Start()
        tRCTT = New GTA.Timer
        tRCTT.Interval = 1
        tRCTT.Start()
        tNoPolice = New GTA.Timer
        tNoPolice.Interval = 1
        ' The script's own tick every 1 ms drives RC_Tick.
        Interval = 1

        ConfFile = SettingsFile.Open("common\data\tt_settings.dat")
        ConfFile.Load()
        ' A key missing from the settings file falls back to Keys.None.
        TTKeys.RCMode = ConfFile.GetValueKey("RCMode", "KEYS", Keys.None)
        TTKeys.RCcamera = ConfFile.GetValueKey("RCcamera", "KEYS", Keys.None)

    End Sub
    
    ''' <summary>
    ''' TTKey is compared against the current bindings, so if both bindings hold the same key only
    ''' RC mode is rebound.
    ''' </summary>
    Public Shared Sub UpdateKey(ByVal NewKey As Keys, ByVal TTKey As Keys)

        If TTKey = TTKeys.RCMode Then
            Msg("RC Mode On/OFF: " & NewKey.ToString, 5000, False, False)
            ' The file is saved before the in-memory binding changes.
            ConfFile.SetValue("RCMode", "KEYS", NewKey.ToString)
            ConfFile.Save()
            TTKeys.RCMode = NewKey
        ElseIf TTKey = TTKeys.RCcamera Then
            Msg("RC Camera On/OFF: " & NewKey.ToString, 5000, False, False)
            ConfFile.SetValue("RCcamera", "KEYS", NewKey.ToString)
            ConfFile.Save()
            TTKeys.RCcamera = NewKey
        End If


    End Sub


    Private Sub tNoPolice_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tNoPolice.Tick
        ' Runs every tick between StartRC and StopRC, so the wanted level cannot rise while the
        ' player's body is hidden in the car.
        Player.WantedLevel = 0
    End Sub

    Public Sub StartRC(ByVal sender As Object, ByVal e As GTA.KeyEventArgs) Handles Me.KeyDown
        If e.Key = TTKeys.RCMode Then
            ' The key does nothing within 2 units of PlutoCase. With no car registered, it
            ' registers the time machine standing nearest, if any.
            If Exists(Truck.PlutoCase) AndAlso Player.Character.Position.DistanceTo(Truck.PlutoCase.Position) < 2 Then
                Exit Sub
            End If
            ' The active car's entry is looked up once here, and all later dot references use it.
            With DeLoreans.List(DeLoreans.ActiveCar)
                If DeLoreans.CarCount = 0 Then
                    ' The search radius is 5 units from the player.
                    Dim FoundCar As Vehicle = World.GetClosestVehicle(Player.Character.Position, 5.0F)
                    If FoundCar = Nothing Then
                        Exit Sub
                    ElseIf isTimeMachine(FoundCar) Then
                        SendScriptCommand(My.Settings.MainGUID, "newcar", FoundCar, "rc")
                    End If
                ElseIf DeLoreans.OnRC = False And (DeLoreans.List(DeLoreans.ActiveCar).OnTimeTravel = False Or .SteamOn = True) And Player.Character.isInVehicle = False And DeLoreans.List(DeLoreans.ActiveCar).OnRCTT = False Then
                    DeLoreans.OnRC = True
                    .CharPos = Player.Character.Position
                    .CharPos.Z -= 1
                    If Exists(.CharCam) Then .CharCam.Delete()
                    .CharCam = New Camera
                    .CharCam.Position = Player.Character.GetOffsetPosition(New Vector3(0, -2.5, 1.5))
                    Native.Function.Call("REQUEST_MODEL", My.Settings.Marty1985)
                    ' Blocks this script 1 ms at a time until the model is loaded, so CreatePed
                    ' never gets an unloaded model.
                    Do
                        Game.WaitInCurrentScript(1)
                    Loop While Native.Function.Call(Of Boolean)("HAS_MODEL_LOADED", My.Settings.Marty1985) = False
                    .SubChar = World.CreatePed(My.Settings.Marty1985, .CharPos)

                    .SubChar.Position = .CharPos
                    .SubChar.Heading = Player.Character.Heading
                    .SubChar.FireDamageMultiplier = 0
                    .SubChar.Health = 40
                    tNoPolice.Start()

                    Player.Character.Visible = False
                    Player.Character.WarpIntoVehicle(.Car, VehicleSeat.Driver)
                    Player.Character.WillFlyThroughWindscreen = False
                    Player.Character.Weapons.Unarmed.Select()
                    Player.Character.CanSwitchWeapons = False
                    Native.Function.Call("SET_PED_ALPHA", .SubChar, 255)
                    BTTFpeds.SetCharComponentVariation(.SubChar, PedComponent.Jacket, BTTFpeds.MartyClothes.RedVest_1985, 0)
                    Native.Function.Call("SET_ANIM_GROUP_FOR_CHAR", .SubChar, "move_player")
                    tStopRC.Start()
                    Player.Character.Task.ClearAll()
                    ReadyToLock = True
                    DeloreanEngineStart(.Car, True, True)
                End If
            End With
        End If
    End Sub
    ''' <summary>
    ''' Also reached through the "stoprc" script command bound in the constructor.
    ''' </summary>
    Public Sub StopRC()
        With DeLoreans.List(DeLoreans.ActiveCar)
            If DeLoreans.OnRC = True Then
                Dim Coords As Vector3 = .SubChar.Position
                Coords.Z -= 1
                ' The watcher is stopped first so it cannot re-enter StopRC during the wait below.
                tStopRC.Stop()
                Native.Function.Call("WARP_CHAR_FROM_CAR_TO_COORD", Player.Character, Coords.X, Coords.Y, Coords.Z)
                Player.CanControlCharacter = False
                Player.Character.WillFlyThroughWindscreen = True
                Player.Character.Task.ClearAll()
                tNoPolice.Stop()
                DeloreanEngineStop(.Car, False, False, True)
                Player.Character.CanSwitchWeapons = True
                If DeLoreans.List(DeLoreans.ActiveCar).OnRCTT = True Then
                    Game.WaitInCurrentScript(1250)
                End If
                .SubChar.Delete()
                Player.Character.Visible = True
                Player.CanControlCharacter = True
                If .CharCam.isActive = True Then
                    .CharCam.Deactivate()
                End If
                ' The flag is cleared last, so a repeated StopRC does nothing once the teardown
                ' has finished.
                DeLoreans.OnRC = False
            End If
        End With
    End Sub

    Private Sub tStopRC_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tStopRC.Tick
        Dim Dln As CarProp = DeLoreans.List(DeLoreans.ActiveCar)
        Dln.SubChar.Task.TurnTo(DeLoreans.List(DeLoreans.ActiveCar).Car.Position)

        If Dln.CharCam.isActive = True Then
            Dln.CharCam.LookAt(DeLoreans.List(DeLoreans.ActiveCar).Car)
            Dln.CharCam.Position = Dln.SubChar.GetOffsetPosition(New Vector3(0, -2.5, 1.5))
            Game.DefaultCamera.LookAt(DeLoreans.List(DeLoreans.ActiveCar).Car)
        End If
        If Game.isGameKeyPressed(GameKey.EnterCar) = True Then
            StopRC()
            If Dln.CharCam.isActive = True Then
                Dln.CharCam.Deactivate()
            End If
            ReadyToLock = False
        End If
        If Exists(Dln.SubChar) AndAlso Dln.SubChar.isDead = True Then
            StopRC()
            Player.Character.Health = -1
        End If
    End Sub

    ''' <summary>
    ''' Handles the same KeyDown event as StartRC. The camera toggle only works during a session.
    ''' </summary>
    Private Sub RC_KeyDown(ByVal sender As Object, ByVal e As GTA.KeyEventArgs) Handles Me.KeyDown
        With DeLoreans.List(DeLoreans.ActiveCar)
            If e.Key = TTKeys.RCcamera And DeLoreans.OnRC = True Then
                If .CharCam.isActive = True Then
                    .CharCam.Deactivate()
                Else
                    .CharCam.Activate()
                End If
            ElseIf e.Key = Keys.L Then
                LockOn = Not LockOn
            End If
        End With
    End Sub

    Public Sub tRCTT_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tRCTT.Tick
        For i = 0 To DeLoreans.CarCount - 1
            With DeLoreans.List(i)
                If .OnRCTT = True And .OnTimeTravel = False Then
                    ' A car whose RC destination matches the current data starts travelling. tFX
                    ' is 60 when the active car is travelling to the same DestData without instant
                    ' travel, and 55 otherwise.
                    If .RCDestData = My.Settings.CurData Then
                        If DeLoreans.List(DeLoreans.ActiveCar).OnTimeTravel = True And My.Settings.InstantTravel = False And DeLoreans.List(DeLoreans.ActiveCar).DestData = .DestData Then
                            .tFX = 60
                        Else
                            .tFX = 55
                        End If
                        .OnTimeTravel = True
                    ' Otherwise, a car whose DestData already equals the current data starts
                    ' travelling with tFX 60.
                    ElseIf .OnTimeTravel = False And .DestData = My.Settings.CurData Then
                        .tFX = 60
                        .OnTimeTravel = True
                    End If
                End If
            End With
        Next
    End Sub

    Private Sub RC_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Tick
        For i = 0 To DeLoreans.CarCount - 1
            With DeLoreans.List(i)
                If .OnTimeTravel = True Then
                    ' While travelling and moving, speed drops by LastSpeed/80 per tick for at
                    ' most 71 ticks (tRCSpeed 0 to 70). For example, with LastSpeed 40 the speed
                    ' drops by 0.5 per tick, up to 35.5 in total. Position and rotation are
                    ' recorded on every step.
                    If .tRCSpeed >= 0 And .tRCSpeed <= 70 And .Car.Speed > 0 Then
                        .Car.Speed -= .LastSpeed / 80
                        .tRCSpeed += 1
                        .Position = .Car.Position
                        .Rotation = .Car.RotationQuaternion
                    End If
                End If
            End With
        Next
    End Sub

End Class
