' Manages the DeLorean engine through shared flags whenever the player sits in a time machine.
' GeneralEngineControl_tick restarts the engine after the player gets back in, and stops it when
' EnterCar is pressed at low speed. It also runs a "dead engine" sequence, which starts once
' DeadCounterOn is set: after a random 10–19 ticks the engine dies, and the player must then hold
' Action in that car for a random 200–649 ticks of cranking before it restarts.
' DeloreanEngineStart, DeloreanEngineStop and SetEngineON wrap the native SET_CAR_ENGINE_ON and
' keep the active car's isEngineRunning flag in step, and that flag is what isEngineRunning
' reports. GetEngineRPM turns the game's RPM into a smoothed display value with a 0.3 idle floor.
Imports GTA
Imports GTA.Native

Public Class EngineState
    Inherits Script
    Public Shared EngineRunning As Boolean
    Public Shared EngForcedOff As Boolean = False
    Public Shared isSwitchingOn As Boolean = False
    Private Shared EngineSwitchedOFFManually As Boolean = False
    Public Shared GetInSwitchOn As Boolean = False
    Public Shared isEngineStopped As Boolean = False
    Public Shared isForcingRPMtoZero As Boolean = False
    Public Shared isForcingRPM As Boolean = False
    ''' <summary>
    ''' Display value kept between calls, so GetEngineRPM can ramp it up or down instead of jumping.
    ''' </summary>
    Public Shared RPMdisplayed As Double
    Public Shared RPMreal As Double
    ''' <summary>
    ''' RPM captured when the engine stops. It is the starting point of the ramp down and is
    ''' compared against while ramping back up.
    ''' </summary>
    Public Shared StoppingRPMDisplayed As Double
    Public Shared DeadVeh, CurrentDel As Vehicle
    Public v As Vehicle
    ''' <summary>
    ''' Phase of the dead-engine sequence: -1 means dead and waiting to be cranked, 1 means cranked
    ''' enough and ready to restart, 0 means normal.
    ''' </summary>
    Private Restarted As Integer = 0
    ''' <summary>
    ''' Tick counter that is reused. It first counts ticks until the engine dies, then counts only
    ''' the ticks during which Action is held while cranking.
    ''' </summary>
    Private tDead As Integer
    Public Shared DeadCounterOn As Boolean = False
    Private CrankingSoundOn As Boolean = False
    Private CrankingStopPlayed As Boolean = True
    ''' <summary>
    ''' Random target for tDead. Zero means not yet chosen, so each phase picks its own range on its
    ''' first tick.
    ''' </summary>
    Private RandomDefined As Integer = 0
    Dim WithEvents tForcingOFF As New GTA.Timer
    Public Sub New()
        tForcingOFF.Interval = 1
    End Sub
    Public Sub GeneralEngineControl_tick(sender As Object, e As EventArgs) Handles MyBase.Tick
        If Player.Character.isSittingInVehicle Then
            If Player.Character.CurrentVehicle = CurrentDel Then 'EngForcedOff goes true when a Delorean's engine is forced off (ex. RC engine switch on/off)
                If EngForcedOff Then
                    If Exists(CurrentDel) Then 'if the car for which engine was forced off is the car in which the player is (for avoid a loop generated when a Delorean's engine is forced off when the player is getting out of it)
                        ' Re-issuing the native off call and then SetEngineON with ForceOFF keeps
                        ' the engine off on every tick while EngForcedOff holds, because the
                        ' forced-off path sets the flag again.
                        [Function].Call("SET_CAR_ENGINE_ON", CurrentDel, 0, 0)
                        SetEngineON(Player.Character.CurrentVehicle, False, True)
                    End If
                End If
            Else
                ' Sitting in any car other than the one that was forced off clears the forcing
                ' flags, so they do not carry over to that car.
                EngForcedOff = False
                EngineSwitchedOFFManually = False
            End If
            If CarStructure.isTimeMachine(Player.Character.CurrentVehicle) Then
                If Not CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar).isSwitching Then
                    If GetInSwitchOn Then 'if a Delorean engine was forced off because the player was getting out of it, it starts again after this occurs
                        If Not CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar).EngineIsDead Then
                            If Not isEngineRunning(Player.Character.CurrentVehicle) Then
                                If Not TimeTravel.StuckedInTravellingCar Then
                                    ' The half-second pause blocks this script before the
                                    ' automatic restart. DeloreanEngineStart then clears
                                    ' GetInSwitchOn, so the restart happens once per entry.
                                    Game.WaitInCurrentScript(500)
                                    SetEngineON(Player.Character.CurrentVehicle, False, True)
                                    DeloreanEngineStart(Player.Character.CurrentVehicle)
                                End If
                            End If
                        End If
                    End If
                    If Game.isGameKeyPressed(GameKey.EnterCar) Then 'if a Delorean's engine is forced off because of the exit key, there is a coolDown before it can be started up
                        If Not TimeTravel.StuckedInTravellingCar Then
                            If Player.Character.CurrentVehicle.EngineRunning Then
                                If Not CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar).EngineIsDead Then
                                    ' The engine is only shut off by this key when the car is
                                    ' nearly stationary (speed below 3).
                                    If Player.Character.CurrentVehicle.Speed < 3 Then
                                        DeloreanEngineStop(Player.Character.CurrentVehicle, False, True)
                                        If Not CarStructure.DeLoreans.OnRC Then
                                            Game.WaitInCurrentScript(500)
                                            ' Arming GetInSwitchOn makes the engine restart
                                            ' automatically the next time the player is seated.
                                            ' This is skipped while OnRC is set.
                                            GetInSwitchOn = True
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                    With CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar)
                        If Not .OnTimeTravel Then
                            If Exists(.Car) Then
                                Dim r As New Random
                                If DeadCounterOn Then
                                    If RandomDefined = 0 Then
                                        RandomDefined = r.Next(10, 20)
                                    Else
                                        If tDead = RandomDefined Then
                                            ' The stop sound and turning TCsOn off only happen
                                            ' when the player is within 20 units of DeadVeh. The
                                            ' dead state itself is applied either way.
                                            If Player.Character.Position.DistanceTo(DeadVeh.Position) < 20 Then
                                                .TCsOn = False
                                                AudioPlayer.Play(Sounds.DelStop, "")
                                            End If
                                            DeadCounterOn = False
                                            .EngineIsDead = True
                                            .isEngineRunning = False
                                            Restarted = -1
                                            tDead = 0
                                            ' Resetting RandomDefined and tDead lets the cranking
                                            ' phase below choose its own target on the next tick.
                                            RandomDefined = 0
                                        Else
                                            tDead += 1
                                        End If
                                    End If
                                End If
                                If .EngineIsDead AndAlso Restarted = -1 Then 'keep the engine in its "Dead" state until it is cranked back to life
                                    ' Forcing the engine off on every tick of the dead phase stops
                                    ' it from being started by any other path until Restarted
                                    ' becomes 1.
                                    SetEngineON(DeadVeh, False, True)
                                    If RandomDefined = 0 Then
                                        RandomDefined = r.Next(200, 650)
                                    Else
                                        If Player.Character.isSittingInVehicle Then
                                            If Player.Character.CurrentVehicle = DeadVeh Then
                                                If Game.isGameKeyPressed(GameKey.Action) Then
                                                    tDead += 1
                                                    ' The cranking sound starts once per press and the
                                                    ' stop sound plays once per release, instead of every
                                                    ' tick.
                                                    If Not CrankingSoundOn Then
                                                        AudioPlayer.Play(Sounds.DelStarting, "")
                                                        CrankingSoundOn = True
                                                        CrankingStopPlayed = False
                                                    End If
                                                Else
                                                    CrankingSoundOn = False
                                                    If Not CrankingStopPlayed Then
                                                        AudioPlayer.Play(Sounds.DelStartingStop, "")
                                                        Game.WaitInCurrentScript(100)
                                                        AudioPlayer.StopAudio(Sounds.DelStarting)
                                                        CrankingStopPlayed = True
                                                    End If
                                                    ' Releasing Action clears the player's tasks, and
                                                    ' tDead keeps its count, so cranking can be resumed
                                                    ' with further presses.
                                                    Player.Character.Task.ClearAll()
                                                End If
                                                ' tDead only grows while Action is held, and the
                                                ' check is for equality. For example, with a target
                                                ' of 300, the engine is ready after 300 ticks of
                                                ' holding, however many presses that takes.
                                                If RandomDefined = tDead Then
                                                    RandomDefined = 0
                                                    Restarted = 1
                                                End If
                                            End If
                                        End If
                                    End If
                                ElseIf Restarted = 1 AndAlso .EngineIsDead Then
                                    ' Unlike the forced-off calls above, this path also sets the
                                    ' car's isEngineRunning flag and clears EngForcedOff.
                                    SetEngineON(DeadVeh, True, False)
                                    tDead = 0
                                    AudioPlayer.Play(Sounds.DelStart, "")
                                    AudioPlayer.StopAudio(Sounds.DelStarting)
                                    CrankingStopPlayed = True
                                    Restarted = 0
                                    .EngineIsDead = False
                                    .isEngineRunning = True
                                End If
                            End If
                        End If
                    End With
                End If
            End If
        Else
            EngineSwitchedOFFManually = False
            EngForcedOff = False
            ' Being on foot arms GetInSwitchOn, so the next time the player enters a time machine
            ' its engine restarts automatically, unless it is dead.
            GetInSwitchOn = True
        End If
    End Sub
    Public Sub AccelerationControl_tick(sender As Object, e As EventArgs) Handles MyBase.Tick 'controls the various Delorean cars's accelerations
        If Player.Character.isSittingInVehicle Then
            If CarStructure.isTimeMachine(Player.Character.CurrentVehicle) Then
                If Game.isGameKeyPressed(GameKey.MoveForward) Then
                    isAccelerating(CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar).Car)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' With IstantSwitchOn, the engine turns on at once with an optional start sound. Otherwise it
    ''' plays the cranking sound, blocks for about half a second in total, and acts only if the
    ''' stored flag says the engine is off. Both paths clear GetInSwitchOn so the tick does not
    ''' restart the engine again.
    ''' </summary>
    Public Shared Sub DeloreanEngineStart(ByVal Car As Vehicle, Optional ByVal IstantSwitchOn As Boolean = False, Optional ByVal SoundPlay As Boolean = True) 'start a Delorean's engine
        If EngForcedOff Then
            EngForcedOff = False
        End If
        If IstantSwitchOn Then
            If SoundPlay Then
                AudioPlayer.Play(Sounds.DelStart, "")
            End If
            SetEngineON(Car, True)
            CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar).isEngineRunning = True
            GetInSwitchOn = False
        Else
            If Not isEngineRunning(Car) Then
                AudioPlayer.Play(Sounds.DelStarting, "")
                Game.WaitInCurrentScript(400)
                AudioPlayer.Play(Sounds.DelStart, "")
                EngForcedOff = False
                EngineSwitchedOFFManually = False
                SetEngineON(Car, True)
                CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar).isEngineRunning = True
                GetInSwitchOn = False
                Game.WaitInCurrentScript(100)
                AudioPlayer.StopAudio(Sounds.DelStarting)
                AudioPlayer.StopAudio(Sounds.DelStop)
            End If
        End If
    End Sub
    ''' <summary>
    ''' The stop sound plays only if the stored flag says the engine was running. The engine is then
    ''' switched off unconditionally. When the player is not getting out, CurrentDel and
    ''' EngForcedOff are recorded, and the tick uses them to keep this car's engine off.
    ''' </summary>
    Public Shared Sub DeloreanEngineStop(ByVal Car As Vehicle, ByVal ForceOFF As Boolean, ByVal isPlayerGettingOut As Boolean, Optional ByVal SoundPlay As Boolean = True) 'stops a Delorean's engine with the Ignition key and relative sounds
        If isEngineRunning(Car) Then
            If SoundPlay Then
                AudioPlayer.Play(Sounds.DelStop, "")
            End If
            AudioPlayer.StopAudio(Sounds.DelStart)
        End If
        SetEngineON(Car, False)
        CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar).isEngineRunning = False
        If Not isPlayerGettingOut Then
            ' This must come after the SetEngineON call above, because that call clears
            ' EngForcedOff, and reversing the order would lose the ForceOFF request.
            EngForcedOff = ForceOFF
            CurrentDel = Car
            EngineSwitchedOFFManually = True
        Else
            EngineSwitchedOFFManually = False
        End If
    End Sub
    ''' <summary>
    ''' The result comes from the active car's stored flag, and the Car argument is not consulted.
    ''' </summary>
    Public Shared Function isEngineRunning(ByVal Car As Vehicle) As Boolean 'check if a Delorean's engine is running by checking its state
        If CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar).isEngineRunning = False Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Toggles the active car's engine. Stopping uses ForceOFF True, so the tick keeps the engine
    ''' off until it is started again.
    ''' </summary>
    Public Sub ManualEngineSwitch()
        With CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar)
            If Exists(CarStructure.DeLoreans.ActiveCar) AndAlso Player.Character.isSittingInVehicle AndAlso Player.Character.CurrentVehicle = CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar).Car AndAlso Not .EngineIsDead Then
                v = .Car
                If Not isEngineRunning(Player.Character.CurrentVehicle) Then
                    DeloreanEngineStart(Player.Character.CurrentVehicle)
                    CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar).isEngineRunning = True
                Else
                    DeloreanEngineStop(.Car, True, False)
                    CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar).isEngineRunning = False
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Blocks for about 1.4 seconds of 100 ms steps. The first native call uses (0,1), and repeated
    ''' off calls follow. The cranking sound starts after about 600 ms, and the start sound plays
    ''' with the engine turned on (1,1) at about 1.3 s.
    ''' </summary>
    Public Shared Sub FirstEngineOn(ByVal Car As Vehicle)
        [Function].Call("SET_CAR_ENGINE_ON", Car, 0, 1)
        Game.WaitInCurrentScript(100)
        [Function].Call("SET_CAR_ENGINE_ON", Car, 0, 0)
        Game.WaitInCurrentScript(100)
        [Function].Call("SET_CAR_ENGINE_ON", Car, 0, 0)
        Game.WaitInCurrentScript(100)
        [Function].Call("SET_CAR_ENGINE_ON", Car, 0, 0)
        Game.WaitInCurrentScript(100)
        [Function].Call("SET_CAR_ENGINE_ON", Car, 0, 0)
        Game.WaitInCurrentScript(100)
        [Function].Call("SET_CAR_ENGINE_ON", Car, 0, 0)
        Game.WaitInCurrentScript(100)
        [Function].Call("SET_CAR_ENGINE_ON", Car, 0, 0)
        AudioPlayer.Play(Sounds.DelStarting, "")
        Game.WaitInCurrentScript(100)
        [Function].Call("SET_CAR_ENGINE_ON", Car, 0, 0)
        Game.WaitInCurrentScript(100)
        [Function].Call("SET_CAR_ENGINE_ON", Car, 0, 0)
        Game.WaitInCurrentScript(100)
        [Function].Call("SET_CAR_ENGINE_ON", Car, 0, 0)
        Game.WaitInCurrentScript(100)
        [Function].Call("SET_CAR_ENGINE_ON", Car, 0, 0)
        Game.WaitInCurrentScript(100)
        [Function].Call("SET_CAR_ENGINE_ON", Car, 0, 0)
        Game.WaitInCurrentScript(100)
        [Function].Call("SET_CAR_ENGINE_ON", Car, 0, 0)
        Game.WaitInCurrentScript(100)
        [Function].Call("SET_CAR_ENGINE_ON", Car, 0, 0)
        AudioPlayer.Play(Sounds.DelStart, "")
        [Function].Call("SET_CAR_ENGINE_ON", Car, 1, 1)
        CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar).isEngineRunning = True
        Game.WaitInCurrentScript(100)
        AudioPlayer.StopAudio(Sounds.DelStarting)
    End Sub
    ''' <summary>
    ''' With ForceOFF, EngineON is ignored: the engine is switched off and EngForcedOff is set, but
    ''' the stored isEngineRunning flag is left unchanged. Otherwise the Boolean is passed to both
    ''' native arguments as 1 or 0, the flag is updated and EngForcedOff is cleared.
    ''' </summary>
    Public Shared Function SetEngineON(ByVal Car As Vehicle, ByVal EngineON As Boolean, Optional ByVal ForceOFF As Boolean = False) 'set the engine with the native script function "SET_CAR_ENGINE_ON"
        If ForceOFF Then
            EngForcedOff = True
            [Function].Call("SET_CAR_ENGINE_ON", Car, 0, 0)
        Else
            Dim x As Integer
            If EngineON Then
                x = 1
            Else
                x = 0
            End If
            [Function].Call("SET_CAR_ENGINE_ON", Car, x, x)
            CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar).isEngineRunning = EngineON
            EngForcedOff = False
        End If
    End Function
    Public Shared Function isAccelerating(ByVal Car As Vehicle) As Boolean
    End Function
    Public Shared Function GetEngineRPM(ByVal Car As Vehicle) As Double
        ' A reading of exactly zero leaves the previous display value in place.
        If Car.CurrentRPM = 0 Then
            Return RPMdisplayed
        End If
        If CarStructure.isTimeMachine(Car) Then
            If Not isEngineRunning(Car) Then
                isEngineStopped = True
                ' On the first call after a stop, the ramp down starts from the current RPM,
                ' floored at 0.3. Each later call subtracts 0.08; for example, 0.3 becomes 0.22,
                ' then 0.14, then 0.06. Once the value is no longer positive it is pinned at 0 and
                ' isForcingRPMtoZero is set.
                If Not isForcingRPM Then
                    If Car.CurrentRPM < 0.3 Then
                        StoppingRPMDisplayed = 0.3
                    Else
                        StoppingRPMDisplayed = Car.CurrentRPM
                    End If
                    RPMdisplayed = StoppingRPMDisplayed
                    isForcingRPM = True
                Else
                    If RPMdisplayed > 0 Then
                        RPMdisplayed = RPMdisplayed - 0.08
                    Else
                        isForcingRPMtoZero = True
                        RPMdisplayed = 0
                    End If
                End If
            Else
                ' After a restart, the display climbs 0.07 per call, for example 0, 0.07, 0.14,
                ' 0.21, 0.28, 0.35, and is then set to 0.3. Forcing ends once the real RPM is
                ' above the stored stopping value, or at or below 0.29.
                If isForcingRPM Then
                    If RPMdisplayed < 0.3 Then
                        RPMdisplayed = RPMdisplayed + 0.07
                        isForcingRPMtoZero = False
                    Else
                        RPMdisplayed = 0.3
                        isEngineStopped = False
                        If Car.CurrentRPM > 0.29 Then
                            If Car.CurrentRPM < StoppingRPMDisplayed Then
                                StoppingRPMDisplayed = Car.CurrentRPM
                                isForcingRPM = True
                            ElseIf Car.CurrentRPM > StoppingRPMDisplayed Then
                                isForcingRPM = False
                            End If
                        Else
                            isForcingRPM = False
                        End If
                    End If
                Else
                    ' A running engine shows its real RPM, but never less than the 0.3 idle floor.
                    If Car.CurrentRPM < 0.3 Then
                        RPMdisplayed = 0.3
                    ElseIf Car.CurrentRPM >= 0.3 Then
                        RPMdisplayed = Car.CurrentRPM
                    End If
                End If
            End If
        Else
            ' DeLoreans that are not time machines get the same 0.3 floor without any ramping.
            ' Other vehicles leave RPMdisplayed unchanged, and the last value is returned.
            If CarStructure.isDelorean(Car) Then
                If Car.CurrentRPM < 0.3 Then
                    RPMdisplayed = 0.3
                ElseIf Car.CurrentRPM >= 0.3 Then
                    RPMdisplayed = Car.CurrentRPM
                End If
            End If
        End If
        Return RPMdisplayed
    End Function
    End Class
