''' <summary>
''' Holds the shared state for every tracked time-machine car, plus helpers to recognise car models,
''' find a car in the list, convert speeds and date strings, and spawn and attach props.
''' DeLoreans.List is an array of CarProp records that ActiveCar indexes. isInDeloreans writes the
''' wanted vehicle into the shared FindCar, then lets Array.FindIndex call HoldsFindCar on each
''' record, so those two run as a pair and FindCar only matters during that search. getData and
''' setData convert between the MMDDYYYY-plus-time strings and Date values. CreateObject pauses the
''' calling script until the model and the object are ready.
''' </summary>
Public Class CarStructure
    Inherits GTA.Script

    ''' <summary>
    ''' Shared by every script class; ChangeSize reads OnRC, CarCount and ActiveCar from it before
    ''' it indexes List.
    ''' </summary>
    Public Shared DeLoreans As Carss
    ''' <summary>
    ''' Scratch value for the isInDeloreans search; HoldsFindCar compares each record's Car against
    ''' it.
    ''' </summary>
    Public Shared FindCar As GTA.Vehicle
    ''' <summary>
    ''' The ChangeSize constructor opens and loads this from common\data\tt_settings.dat, and
    ''' ChangeSize also writes the HUD size back to it.
    ''' </summary>
    Public Shared ConfFile As GTA.SettingsFile
    Public Shared SavedCarsFile As GTA.SettingsFile
    Public Shared DeloreanColor As GTA.ColorIndex

    ''' <summary>
    ''' One record per tracked car. As a Structure it is a value type, so reading List(i) into a
    ''' local makes a copy; changes must be written through DeLoreans.List(i), or the copy must be
    ''' stored back.
    ''' </summary>
    <Serializable()> _
    Public Structure CarProp

        Public Car As GTA.Vehicle
        Public Car2 As GTA.Vehicle
        Public DeadVeh() As GTA.Vehicle
        Public DelBlip As GTA.Blip
        Public Position As GTA.Vector3
        Public Rotation As GTA.Quaternion
        Public LastPosition As GTA.Vector3
        Public LastRotation As GTA.Quaternion
        Public Visible As Boolean
        Public Model As GTA.Model

        Public doNotDelete As Boolean

        Public DestData As String
        Public RCDestData As String
        Public DestHour As String
        Public DestMinute As String

        Public LastData As String
        Public Full As Boolean
        Public JustTravelled As Boolean

        Public OldDestData As String
        Public TCsOn As Boolean

        Public OnTimeTravel As Boolean
        Public OnRCTT As Boolean
        Public Hover As Boolean
        Public wasHover As Boolean

        Public SteamOn As Boolean
        Public Steam() As Integer
        Public SteamVentOn As Boolean

        Public isEngineRunning As Boolean
        Public EngineIsDead As Boolean

        Public tFX As Integer
        Public tSparks As Double
        Public SparksOn As Boolean
        Public FireLeft() As Integer
        Public FireRight() As Integer
        Public WheelFires() As Integer
        Public Sparks() As Integer
        Public Expl As Integer

        Public tSpeed As Single
        Public Speed As Single

        Public Switch As Boolean
        Public isSwitching As Boolean
        Public movingStructs As Boolean
        Public rotatingWheels As Boolean
        Public FromCar2Hover As Boolean
        Public Autolanding As Boolean
        Public tRCSpeed As Integer
        Public LastSpeed As Single
        Public Direzione As Integer
        Public X, rotY, num As Single
        Public offsets, posFX As GTA.Vector3
        Public HoverUp, WaitLanding, HasInternalProps, SetSpeed As Boolean
        Public DoorLeftSound, DoorRightSound As Boolean
        Public OnTruck As Boolean

        Public WheelFiresOn As Boolean

        Public SubChar As GTA.Ped
        Public CharPos As GTA.Vector3
        Public CharCam As GTA.Camera

        Public StrutsLeft As GTA.Object
        Public StrutsRight As GTA.Object
        Public WheelsLeft As GTA.Object
        Public WheelsRight As GTA.Object

        Public InsideCam As GTA.Camera

        Public Props As Props
    End Structure

    ''' <summary>
    ''' Container for all tracked cars. ActiveCar is an index into List, and ChangeSize only uses it
    ''' after checking that CarCount is not 0.
    ''' </summary>
    <Serializable()> _
    Public Structure Carss

        Public List() As CarProp
        Public CarCount As Integer
        Public DeadVehCount As Integer
        Public ActiveCar As Integer
        Public DelProps As Integer
        Public OnRC As Boolean
        Public Truck As Trucks
        Public TTrain As Trains
        Public CarWithProps As Integer
        Public arePropsSpawned As Boolean
    End Structure

    Public Structure Roger131
        Public Veh As GTA.Vehicle
        Public isBraking As Boolean
        Public Direction As Integer
        Public n As Integer
        Public rotWheelCentral As Double
        Public rotRods As Double
        Public Rods As GTA.VehicleDoor
        Public CentralWheel As GTA.VehicleDoor
    End Structure

    Public Structure Trains
        Public Veh, Veh2 As GTA.Vehicle
        Public isHover As Boolean
        Public LWheels() As GTA.Object
        Public LLevers() As GTA.Object
        Public LRod, LPiston As GTA.Object
        Public RWheels() As GTA.Object
        Public RLevers() As GTA.Object
        Public RRod, RPiston As GTA.Object
        Public Tender As GTA.Object
        Public UpDoor, DownDoor As GTA.Object
        Public Spiral, UpSpiral As GTA.Object
        Public Windmeter As GTA.Object
        Public BotBellows, Mid1Bellows, Mid2Bellows, TopBellows As GTA.Object
        Public Magnet() As GTA.Object
        Public LSHammer, RSHammer As GTA.Object
        Public TopGear, TGPivot As GTA.Object
        Public RodTGBell As GTA.Object
        Public LSideAxle, RSideAxle As GTA.Object
        Public LSideAxleMov, RSideAxleMov As GTA.Object
        Public LSideConn, RSideConn As GTA.Object
        Public LSideHo, RSideHo As GTA.Object
        Public LSideMovConn, RSideMovConn As GTA.Object
        Public LSidePi, RSidePi As GTA.Object
        Public LSidePiston() As GTA.Object
        Public RSidePiston() As GTA.Object

        Public Dummy As GTA.Object
        Public animOn As Boolean
        Public gearAnim As Integer
        Public doorOpen As Boolean
    End Structure

    Public Structure Trucks
        Public Veh As GTA.Vehicle
        Public isOpen As Boolean
        Public isFull As Boolean
        Public startAnim As Boolean
        Public indDel As Integer
        Public insideCar As GTA.Vehicle
        Public YCar As Single
        Public ZCar As Single
        Public Blip As GTA.Blip
        Public InsideCam As GTA.Camera
        Public ManuallyDeleted As Boolean
    End Structure

    ''' <summary>
    ''' Multiplies by SpeedMultiplier. Because the result is an Integer, the product is rounded to
    ''' nearest with ties to even: with a multiplier of 2, 10.75 gives 21.5 and then 22, while 10.25
    ''' gives 20.5 and then 20.
    ''' </summary>
    Public Shared Function gs2ns(ByVal val As Single) As Integer
        Return val * My.Settings.SpeedMultiplier
    End Function
    ''' <summary>
    ''' Reverses gs2ns. Since gs2ns rounded, ns2gs(gs2ns(x)) can differ from x by up to 0.5 divided
    ''' by the multiplier.
    ''' </summary>
    Public Shared Function ns2gs(ByVal val As Integer) As Single
        Return val / My.Settings.SpeedMultiplier
    End Function
    ''' <summary>
    ''' The first six checks compare hash values and the last three compare the Model values
    ''' directly; any single match returns True.
    ''' </summary>
    Public Shared Function isDelorean(ByVal car As GTA.Vehicle) As Boolean
        If car.Model.Hash = My.Settings.DELNOR Or car.Model.Hash = My.Settings.DELONE Or car.Model.Hash = My.Settings.DELTWO _
        Or car.Model.Hash = My.Settings.DELTHR Or car.Model.Hash = My.Settings.DELRRO Or car.Model.Hash = My.Settings.DELHOV Or car.Model = My.Settings.DELCUSDMC Or car.Model = My.Settings.DELCUSTHR _
        Or car.Model = My.Settings.DELCUSRRO Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Uses the same model list as isDelorean minus DELNOR, so isDelorean accepts a DELNOR car but
    ''' isTimeMachine rejects it.
    ''' </summary>
    Public Shared Function isTimeMachine(ByVal car As GTA.Vehicle) As Boolean
        If car.Model.Hash = My.Settings.DELONE Or car.Model.Hash = My.Settings.DELTWO _
        Or car.Model.Hash = My.Settings.DELTHR Or car.Model.Hash = My.Settings.DELRRO Or car.Model.Hash = My.Settings.DELHOV Or car.Model = My.Settings.DELCUSDMC Or car.Model = My.Settings.DELCUSTHR _
        Or car.Model = My.Settings.DELCUSRRO Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Returns the index of the record whose Car matches, or -1 when none does. Array.FindIndex
    ''' throws ArgumentNullException if List has not been allocated.
    ''' </summary>
    Public Shared Function isInDeloreans(ByVal car As GTA.Vehicle) As Integer
        FindCar = car
        Return Array.FindIndex(DeLoreans.List, AddressOf HoldsFindCar)
    End Function
    Private Shared Function HoldsFindCar(ByVal car As CarProp) As Boolean
        If car.Car = FindCar Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' data is laid out as MMDDYYYY, then hhmm, then a final A or P. The 12 o'clock hour counts as
    ''' 0, and any last character other than "A" adds 12 hours. For example, "102619850121A" gives
    ''' 26 Oct 1985, 01:21, and "102619851230P" gives 12:30.
    ''' </summary>
    Public Shared Function getData(ByVal data As String) As Date
        ' The month, day and year are read from positions 0, 2 and 4 and converted implicitly to
        ' integers; a string shorter than 8 characters makes Substring(4, 4) throw.
        Dim d As Date = DateSerial(data.Substring(4, 4), data.Substring(0, 2), data.Substring(2, 2))
        If Microsoft.VisualBasic.Right(data, 1) = "A" Then
            ' Right(data, 5) is the hhmm digits plus the A/P letter. For "102619851230P" it is
            ' "1230P", so the hours are 12 Mod 12 + 12 = 12.
            d = d.AddHours(CInt(Microsoft.VisualBasic.Right(data, 5).Substring(0, 2)) Mod 12)
        Else : d = d.AddHours(CInt(Microsoft.VisualBasic.Right(data, 5).Substring(0, 2)) Mod 12 + 12)
        End If
        ' The minutes are characters 2 and 3 of that same five-character tail, "30" in the example
        ' above.
        d = d.AddMinutes(CInt(Microsoft.VisualBasic.Right(data, 5).Substring(2, 2)))
        Return d
    End Function

    Public Shared Function setData(ByVal data As Date) As String
        ' The layout getData reads and My.Settings.CurData holds, in any culture: MMDDYYYY, then
        ' the time as TCs.GetTime forms it, so a time in the 00 hour stays 00 with A.
        Return data.ToString("MMddyyyy", Globalization.CultureInfo.InvariantCulture) & TCs.GetTime(data.ToString("HH"), data.ToString("mm"))
    End Function

    ''' <summary>
    ''' Requests the model and waits one tick at a time until it loads, then waits again until the
    ''' new object exists. The model must be one the game can load, because the first loop only
    ''' exits once it has.
    ''' </summary>
    Public Shared Function CreateObject(ByVal model As Integer, ByVal pos As GTA.Vector3, ByVal visible As Boolean) As GTA.Object
        GTA.Native.Function.Call("REQUEST_MODEL", New GTA.Native.Parameter() {model})
        Do
            GTA.Game.WaitInCurrentScript(1)
        Loop While Not GTA.Native.Function.[Call](Of Boolean)("HAS_MODEL_LOADED", New GTA.Native.Parameter() {model})

        ' Writes the model number and its loaded state to the game console.
        GTA.Game.Console.Print(model & " " & GTA.Native.Function.[Call](Of Boolean)("HAS_MODEL_LOADED", New GTA.Native.Parameter() {model}))

        Dim obj As GTA.Object = GTA.World.CreateObject(model, pos)

        Do
            GTA.Game.WaitInCurrentScript(1)
        Loop While Not obj.Exists()

        obj.Visible = visible

        Return obj
    End Function

    ''' <summary>
    ''' Attaches through the ATTACH_OBJECT_TO_CAR native, passing the offset and rotation vectors
    ''' component by component in X, Y, Z order.
    ''' </summary>
    Public Shared Sub AttachObjToCar(ByVal obj As GTA.Object, ByVal car As GTA.Vehicle, ByVal offsets As GTA.Vector3, ByVal rotation As GTA.Vector3)
        GTA.Native.Function.Call("ATTACH_OBJECT_TO_CAR", New GTA.Native.Parameter() {obj, car, 0, offsets.X, offsets.Y, offsets.Z, rotation.X, rotation.Y, rotation.Z})
    End Sub

End Class
