Imports GTA
Imports GTA.Native
Imports System.Drawing


''' <summary>
''' Script whose Tick handles the blip flash timeout; the shared helpers below call game natives and
''' keep their state in shared fields.
''' </summary>
Public Class NativeCalls : Inherits Script
#Region "Native Function Call Warper/Sample"
    Public WithEvents InfoDrawing As GTA.Timer
    Public WithEvents tForceEngineOff As GTA.Timer
#Region "SCRIPT VARIABLES"
    Public Shared InfoOnScreen As Boolean = False
    Public Shared BeepPlayed As Boolean = False
    Public Shared InfoDisplayed As Boolean = False
    Public Shared InfoSoundPlayed As Boolean = False
    Public Shared InfoText As String
    Public Shared XPosBG, YPosBG, YSizeBG As Integer
    Public Shared infoDeloreanDead As Integer = 0
#End Region
    Public Sub New()
        ' Interval 1 makes Tick fire as often as the script allows, so tFlashBlip counts ticks,
        ' not milliseconds.
        Interval = 1
        tForceEngineOff = New GTA.Timer
        tForceEngineOff.Interval = 1
        ' Upper bound 10 gives 11 elements (0 to 10), matching the slot loops in getCharAllWeapons
        ' and GiveAllWeaponToChar. Change both together.
        ReDim Preserve Weapon(10)
        ReDim Preserve Ammo(10)
        ReDim Preserve clipAmmo(10)
        ' These animation sets are requested at start so they can load before PlayAnimation and
        ' PlayAnimationInCar first need them.
        [Function].Call("REQUEST_ANIMS", "veh@low")
        [Function].Call("REQUEST_ANIMS", "veh@low_infernus")
        [Function].Call("REQUEST_ANIMS", "pickup_object")
        ' The file is loaded before any value is read. Keys missing from the MartyComponents
        ' section fall back to 0.
        CarStructure.ConfFile = GTA.SettingsFile.Open("common\data\tt_settings.dat")
        CarStructure.ConfFile.Load()
        BTTFpeds.JacketDefault = CarStructure.ConfFile.GetValueInteger("Jacket", "MartyComponents", 0)
        BTTFpeds.LowerBodyDefault = CarStructure.ConfFile.GetValueInteger("LowerBody", "MartyComponents", 0)
        BTTFpeds.FaceDefault = CarStructure.ConfFile.GetValueInteger("Face", "MartyComponents", 0)
        BTTFpeds.GlassesDefault = CarStructure.ConfFile.GetValueInteger("Glasses", "MartyComponents", 0)
    End Sub
    ''' <summary>
    ''' Only one blip is tracked at a time. A new FlashBlip call replaces Blip but does not reset
    ''' tFlashBlip, so the timeout counts from whenever the counter last started.
    ''' </summary>
    Public Shared bFlashBlip As Boolean = False
    Public Shared tFlashBlip As Integer
    Public Shared Blip As Blip

    Public Sub GeneralNative_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Tick
        If bFlashBlip Then
            tFlashBlip += 1
            ' The blip stops on the 201st tick after flashing began. The counter and flag are
            ' reset before the stop call.
            If tFlashBlip > 200 Then
                bFlashBlip = False
                tFlashBlip = 0
                ' Stopping only sends the native with flash off; it does not touch Blip or
                ' bFlashBlip.
                FlashBlip(Blip, True)
            End If
        End If
    End Sub
    Public Shared Sub PlayAnimation(ByVal Ped As Ped, ByVal AnimSet As String, ByVal AnimName As String, ByVal Speed As Single, Optional ByVal IsLoop As Boolean = False, Optional ByVal InsideCar As Boolean = False, Optional ByVal CanWalk As Boolean = False)
        Dim AnimationSet As New AnimationSet(AnimSet)
        ' The flags are OR-ed together at the Play call, so None adds nothing.
        Dim flag1 As AnimationFlags = If(IsLoop = True, AnimationFlags.Unknown05, AnimationFlags.None)
        Dim flag2 As AnimationFlags = If(InsideCar = True, AnimationFlags.Unknown09, AnimationFlags.None)
        Dim flag3, flag4 As AnimationFlags
        If CanWalk Then
            flag3 = AnimationFlags.Unknown09 : flag4 = AnimationFlags.Unknown11
        Else
            flag3 = AnimationFlags.None : flag4 = AnimationFlags.None
        End If
        Ped.Animation.Play(AnimationSet, AnimName, Speed, flag1 Or flag2 Or flag3 Or flag4)
    End Sub
    Public Shared Sub PlayAnimationInCar(ByVal Ped As Ped, ByVal AnimSet As String, ByVal AnimName As String, ByVal Speed As Single, Optional ByVal IsLoop As Boolean = False, Optional ByVal InsideCar As Boolean = False, Optional ByVal CanWalk As Boolean = False)
        ' This native receives the set and animation names as strings, with fixed values for the
        ' other arguments.
        [Function].Call("TASK_PLAY_ANIM_SECONDARY_IN_CAR", Ped, AnimSet, AnimName, Speed, False, True, False, False)
    End Sub
    Public Shared Sub StopAnimation(ByVal Ped As Ped)
        Ped.Task.ClearAllImmediately()
    End Sub
    Public Shared Function IsPlayingAnim(ByVal PChar As Ped, ByVal AnimSet As String, ByVal AnimName As String) As Boolean
        Return [Function].Call(Of Boolean)("IS_CHAR_PLAYING_ANIM", PChar, AnimSet, AnimName)
    End Function
    ''' <summary>
    ''' Returns the effect handle the native gives back. Keep it to pass to StopPTFX later.
    ''' </summary>
    Public Shared Function StartPTFXOnVeh(ByVal PTFX As String, ByVal Vehicle As GTA.Vehicle, ByVal XPos As Double, ByVal YPos As Double, ByVal ZPos As Double, ByVal Yaw As Double, ByVal Pitch As Double, ByVal Roll As Double, ByVal FxScale As Double) As Integer
        Return [Function].Call(Of Integer)("START_PTFX_ON_VEH", PTFX, Vehicle, XPos, YPos, ZPos, Yaw, Pitch, Roll, FxScale)
    End Function
    ''' <summary>
    ''' PTFX is the handle returned by StartPTFXOnVeh.
    ''' </summary>
    Public Shared Function StopPTFX(ByVal PTFX As Integer)
        [Function].Call("STOP_PTFX", PTFX)
    End Function
    Public Shared Function ControlCarDoor(ByVal Car As GTA.Vehicle, ByVal CarDoor As GTA.VehicleDoor, ByVal UnknownBool As Boolean, ByVal DoorAngle As Double)
        [Function].Call("CONTROL_CAR_DOOR", Car, CarDoor, UnknownBool, DoorAngle)
    End Function
    Public Shared Function SetVehicleExtra(ByVal Car As GTA.Vehicle, ByVal ExtraID As Integer, ByVal Enabled As Boolean)
        ' The native turns an extra off, so Enabled is inverted: True shows the extra, False hides
        ' it.
        [Function].Call("TURN_OFF_VEHICLE_EXTRA", Car, ExtraID, Not Enabled)
    End Function
    Public Shared Function SetVehicleExtraWithDoorAngle(ByVal Car As GTA.Vehicle, ByVal ExtraID As Integer, ByVal Enabled As Boolean)
        ' Same native call as SetVehicleExtra, with Enabled inverted the same way.
        [Function].Call("TURN_OFF_VEHICLE_EXTRA", Car, ExtraID, Not Enabled)
    End Function
    ''' <summary>
    ''' Damage is copied one way only, from Car1 to Car2. A Car2 door is broken only when it is
    ''' intact and the matching Car1 door is damaged. Nothing is ever repaired.
    ''' </summary>
    Public Shared Function DamageCarDoors(ByVal Car1 As GTA.Vehicle, ByVal Car2 As GTA.Vehicle, Optional ByVal HaveMrFusion As Boolean = False)
        ' Only door indices 0 and 1 are copied here. The trunk is handled separately below.
        For i As Integer = 0 To 1
            If Car1.Door(i).isDamaged Then
                If Car2.Door(i).isDamaged = False Then
                    Car2.Door(i).Break()
                End If
            End If
        Next
        ' When HaveMrFusion is True, trunk damage is not copied.
        If Not HaveMrFusion AndAlso Car1.Door(VehicleDoor.Trunk).isDamaged Then
            If Car2.Door(VehicleDoor.Trunk).isDamaged = False Then
                Car2.Door(VehicleDoor.Trunk).Break()
            End If
        End If
    End Function
    Public Shared Function GetCarRadio()
        Return [Function].Call(Of Integer)("GET_PLAYER_RADIO_STATION_INDEX")
    End Function
    Public Shared Function SetCarRadio(ByVal RadioID As Integer)
        [Function].Call("RETUNE_RADIO_TO_STATION_INDEX", RadioID)
    End Function
    Public Shared Sub Msg(ByVal Text As String, Optional ByVal Time As Integer = 4000, Optional ByVal BriefDisplay As Boolean = False, Optional ByVal IsRCdestdate As Boolean = False) 'Text in subtitles and brief
        ' The destination-date form always adds the message to the briefs and also stores a second
        ' brief with the "Destination Date: " prefix.
        If IsRCdestdate Then
            [Function].Call("ADD_NEXT_MESSAGE_TO_PREVIOUS_BRIEFS", False)
            [Function].Call("PRINT_STRING_WiTH_LITERAL_STRING_NOW", "STRING", Text, Time, 1)
            [Function].Call("ADD_TO_PREVIOUS_BRIEF", "Destination Date: " & Text)
        Else
            ' BriefDisplay decides whether this message is kept in the brief history.
            [Function].Call("ADD_NEXT_MESSAGE_TO_PREVIOUS_BRIEFS", BriefDisplay)
            [Function].Call("PRINT_STRING_WiTH_LITERAL_STRING_NOW", "STRING", Text, Time, 1)
        End If
    End Sub
    Public Shared Function EnableRadio(ByVal Enabled As Boolean)
        If Enabled Then
            [Function].Call("ENABLE_FRONTEND_RADIO")
        Else
            [Function].Call("DISABLE_FRONTEND_RADIO")
        End If
    End Function
    Public Shared Sub InfoMessageStop()
        ' Clears the flag the per-frame handler checks, so the background box stops drawing on the
        ' next frame.
        InfoDisplayed = False
    End Sub
    Public Shared Sub DrawLight(ByVal PosX As Single, ByVal PosY As Single, ByVal PosZ As Single, ByVal Red As Short, ByVal Green As Short, ByVal Blue As Short, ByVal Intensity As Single, ByVal Range As Single, Optional ByVal Brightness_1_To_10 As Integer = 1)
        ' Brightness comes from repeating the same light draw n times in one frame, not from
        ' Intensity. For example, 3 stacks three identical lights. Values outside 1 to 10 match no
        ' case, so no light is drawn.
        Select Case Brightness_1_To_10
            Case 1
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
            Case 2
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
            Case 3
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
            Case 4
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
            Case 5
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
            Case 6
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
            Case 7
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
            Case 8
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
            Case 9
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
            Case 10
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
                [Function].Call(Of Integer)("DRAW_LIGHT_WITH_RANGE", PosX, PosY, PosZ, Red, Green, Blue, Intensity, Range) 'Draws a light with the properties in native arguments
        End Select
    End Sub
    Public Shared Sub DrawCorona(ByVal PosX As Single, ByVal PosY As Single, ByVal PosZ As Single, ByVal Radius As Single, ByVal Red As Short, ByVal Green As Short, ByVal Blue As Short, Optional ByVal Intensity_0_To_100 As Integer = 100)
        ' Intensity scales the colour channels rather than an alpha. Example: 50 gives 0.5, and
        ' Red 255 becomes 127.5, which Integer conversion rounds to 128. Values above 100 are not
        ' clamped here.
        Dim State As Double = Intensity_0_To_100 / 100
        Dim RedInt As Integer = Red * State
        Dim GreenInt As Integer = Green * State
        Dim BlueInt As Integer = Blue * State
        [Function].Call("DRAW_CORONA", PosX, PosY, PosZ, Radius, 0, 0.0F, RedInt, GreenInt, BlueInt)
    End Sub
    Public Shared Sub VehicleIce(ByVal ice As Double)
        ' Always acts on the active car, not on a car passed in.
        Dim ActiveDelorean As GTA.Vehicle = CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar).Car
        [Function].Call("SET_VEHICLE_DIRT_LEVEL", ActiveDelorean, ice) ' 0=no ice, 15=on ice
        ' For these two models the second car gets the same level, but only while it still exists.
        If ActiveDelorean.Model = My.Settings.DELTWO Or ActiveDelorean.Model = My.Settings.DELHOV Then
            If Game.Exists(CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar).Car2) Then 'if car still exists
                [Function].Call("SET_VEHICLE_DIRT_LEVEL", CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar).Car2, ice)
            End If
        End If
    End Sub
    Public Shared Sub InfoMessage(ByVal TableName As String, ByVal EntryName As String, ByVal Time As Integer)
    End Sub
    Public Shared Sub InfoMessageDraw_PerFrameDrawing(ByVal sender As Object, ByVal e As GTA.GraphicsEventArgs) Handles MyBase.PerFrameDrawing
        ' Draws a 430-wide box, semi-transparent black at alpha 100 of 255. Its position and
        ' height come from the shared XPosBG, YPosBG and YSizeBG, which are set elsewhere.
        If InfoDisplayed Then
            e.Graphics.DrawRectangle(XPosBG, YPosBG, 430, YSizeBG, Color.FromArgb(100, 0, 0, 0))
        End If
    End Sub
    Public Shared Function CreateSubChar(ByVal Position As Vector3, ByVal Visible As Boolean) As Ped
        With CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar)
            ' The loop blocks this script until the model loads, with no timeout.
            [Function].Call("REQUEST_MODEL", My.Settings.Marty1985)
            Do
                Game.WaitInCurrentScript(1)
            Loop While Not [Function].Call(Of Boolean)("HAS_MODEL_LOADED", My.Settings.Marty1985)
            ' The new ped is stored on the active car's SubChar. The function itself always
            ' returns Nothing.
            .SubChar = World.CreatePed(My.Settings.Marty1985, Position)
            If Not Visible Then
                .SubChar.Visible = False
            Else
                .SubChar.Visible = True
            End If
        End With
        Return Nothing
    End Function
    ''' <summary>
    ''' The arrays hold zeros until getCharAllWeapons has run. Calling GiveAllWeaponToChar first
    ''' would restore zeros.
    ''' </summary>
    Public Shared Weapon(), Ammo(), clipAmmo() As Integer ' For backing up the player's ammo and weapon
    Public Shared Function getCharAllWeapons(ByVal Player As Ped)
        For i As Integer = 0 To 10
            ' Stores the slot's weapon as an Integer so GiveAllWeaponToChar can select it again.
            Weapon(i) = Player.Weapons.inSlot(i)
            Ammo(i) = Player.Weapons.inSlot(i).Ammo
            clipAmmo(i) = Player.Weapons.inSlot(i).AmmoInClip
        Next
    End Function
    Public Shared Function GiveAllWeaponToChar(ByVal Player As Ped)
        ' In each slot the weapon is selected before its ammo and clip are written, so the counts
        ' go to the weapon just restored.
        For i As Integer = 0 To 10
            Player.Weapons.Select(Weapon(i))
            Player.Weapons.inSlot(i).Ammo = Ammo(i)
            Player.Weapons.inSlot(i).AmmoInClip = clipAmmo(i)
        Next
    End Function
    Public Shared Function SetRoute(ByVal Blip As Blip, ByVal Enable As Boolean)
        Dim EnableInt As Integer
        If Enable = True Then
            ' The native takes 1 or 0 rather than a Boolean.
            EnableInt = 1
        Else
            EnableInt = 0
        End If
        [Function].Call("SET_ROUTE", Blip, EnableInt)
    End Function
    Public Shared Function FlashBlip(ByVal Blip As Blip, Optional ByVal StopFlash As Boolean = False)
        ' Only a start registers the blip for the automatic stop in Tick. A stop call leaves the
        ' tracking state alone.
        If StopFlash = False Then
            NativeCalls.Blip = Blip
            bFlashBlip = True
        End If
        ' The native receives a true "flash" flag, so StopFlash is inverted.
        [Function].Call("FLASH_BLIP", Blip, Not StopFlash)
    End Function
    Public Shared Function AttachCarToCar(ByVal Car1 As GTA.Vehicle, ByVal Car2 As GTA.Vehicle, ByVal AbOffs As Boolean, ByVal PosX As Single, ByVal PosY As Single, ByVal PosZ As Single, ByVal RotX As Single, ByVal RotY As Single, ByVal RotZ As Single)
        [Function].Call("ATTACH_CAR_TO_CAR", Car1, Car2, AbOffs, PosX, PosY, PosZ, RotX, RotY, RotZ)
    End Function
    Public Shared Sub AttachCamToVehicle(ByVal Camera As Camera, ByVal Vehicle As GTA.Vehicle, ByVal X As Single, ByVal Y As Single, ByVal Z As Single, ByVal IsOffsetRelative As Boolean)
        Dim IsOffsetRelativeInt As Integer
        ' The native takes 1 or 0 rather than a Boolean.
        If IsOffsetRelative Then
            IsOffsetRelativeInt = 1
        Else
            IsOffsetRelativeInt = 0
        End If
        ' The camera is attached first; the offset and its relative flag are applied after.
        [Function].Call("ATTACH_CAM_TO_VEHICLE", Camera, Vehicle)
        [Function].Call("SET_CAM_ATTACH_OFFSET", Camera, X, Y, Z)
        [Function].Call("SET_CAM_ATTACH_OFFSET_IS_RELATIVE", Camera, IsOffsetRelativeInt)
    End Sub
    Public Shared Sub DetachCam(ByVal Camera As Camera)
        [Function].Call("UNATTACH_CAM", Camera)
    End Sub
    Public Shared Function SpawnVehicle(ByVal ModelID As Integer, ByVal Model As String, ByVal SpawnPos As Vector3, Optional ByVal MsgText As String = "", Optional ByVal LeftUpMsgType As Boolean = False) As Vehicle
        ' The model is requested and awaited by ModelID but created by the Model name. Both must
        ' name the same model, or the wait covers the wrong one.
        [Function].Call("REQUEST_MODEL", ModelID)
        Do
            Game.WaitInCurrentScript(1)
            ' The message is re-sent on every waiting tick, so it stays on screen while the model
            ' loads. There is no timeout.
            If MsgText <> "" Then
                If LeftUpMsgType Then
                    Game.DisplayText(MsgText, 1500)
                Else
                    Msg(MsgText, 1000, False, False)
                End If
            End If
        Loop While Not [Function].Call(Of Boolean)("HAS_MODEL_LOADED", ModelID)
        Return World.CreateVehicle(Model, SpawnPos)
    End Function
    Public Shared Function AddExplosion(ByVal Position As Vector3, ByVal ExplosionType As Integer, ByVal Radius As Single, ByVal Audio As Boolean, ByVal Visible As Boolean, ByVal CameraShake As Single)
        ' The native takes an "invisible" flag, so Visible is inverted.
        [Function].Call("ADD_EXPLOSION", Position.X, Position.Y, Position.Z, ExplosionType, Radius, Audio, Not Visible, CameraShake)
    End Function

#End Region
End Class
