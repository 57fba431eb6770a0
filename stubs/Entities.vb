' Stand-in for the game host: the small world's things (vehicles, peds, objects, blips,
' cameras, the player) that the plug-in's calls change and read back.
Namespace GTA

    ''' <summary>Base of every thing in the world; Alive is its existence.</summary>
    Public MustInherit Class Entity
        Friend Alive As Boolean = True
        Friend ReadOnly Handle As Integer = World.NextHandle()
    End Class

    Public Class VehicleDoorState
        Private Opening As Single
        Private Broken As Boolean
        Public Property Angle As Single
            Get
                Return Opening
            End Get
            Set(ByVal value As Single)
                Opening = Math.Max(0, value)
            End Set
        End Property
        Public ReadOnly Property isDamaged As Boolean
            Get
                Return Broken
            End Get
        End Property
        Public ReadOnly Property isOpen As Boolean
            Get
                Return Opening > 0.05F
            End Get
        End Property
        Public Sub Break()
            Broken = True
        End Sub
        Public Sub Open()
            Angle = 1
        End Sub
        Public Sub Close()
            Angle = 0
        End Sub
    End Class

    Public Class VehicleExtra
        Private IsOn As Boolean
        Friend Sub New(ByVal enabled As Boolean)
            IsOn = enabled
        End Sub
        Public Property Enabled As Boolean
            Get
                Return IsOn
            End Get
            Set(ByVal value As Boolean)
                IsOn = value
            End Set
        End Property
    End Class

    Public Class Vehicle
        Inherits Entity
        Private ReadOnly VehicleModel As Model
        Friend Pos As Vector3
        Friend Head As Single
        Friend Velocity As Single
        Friend Dirt As Single
        Friend Engine As Boolean
        Friend Shown As Boolean = True
        Friend Frozen As Boolean
        Friend Collision As Boolean = True
        Friend Locked As Integer
        Friend Rotation As Quaternion
        Friend Colors(3) As Integer
        Friend ReadOnly Doors(5) As VehicleDoorState
        Friend ReadOnly ExtraParts(9) As VehicleExtra
        Friend ReadOnly Seats As New Dictionary(Of VehicleSeat, Ped)
        Friend DriveTarget As Vector3?
        Friend DriveSpeed As Single
        Friend AttachedTo As Vehicle
        Friend Lift As Single
        Friend GroundZ As Single

        Friend Sub New(ByVal m As Model, ByVal p As Vector3)
            VehicleModel = m
            Pos = p
            For i As Integer = 0 To 5
                Doors(i) = New VehicleDoorState()
            Next
            For i As Integer = 0 To 9
                ExtraParts(i) = New VehicleExtra(i = 1 OrElse i = 2)
            Next
        End Sub

        Public ReadOnly Property Model As Model
            Get
                Return VehicleModel
            End Get
        End Property
        Public Property Position As Vector3
            Get
                Return Pos
            End Get
            Set(ByVal value As Vector3)
                Pos = value
            End Set
        End Property
        Public Property Heading As Single
            Get
                Return Head
            End Get
            Set(ByVal value As Single)
                Head = World.NormalHeading(value)
            End Set
        End Property
        Public Property Speed As Single
            Get
                Return Velocity
            End Get
            Set(ByVal value As Single)
                Velocity = value
            End Set
        End Property
        Public Property RotationQuaternion As Quaternion
            Get
                Return Rotation
            End Get
            Set(ByVal value As Quaternion)
                Rotation = value
            End Set
        End Property
        Public Property Dirtyness As Single
            Get
                Return Dirt
            End Get
            Set(ByVal value As Single)
                Dirt = Math.Max(0, value)
            End Set
        End Property
        Public Property EngineRunning As Boolean
            Get
                Return Engine
            End Get
            Set(ByVal value As Boolean)
                Engine = value
            End Set
        End Property
        ''' <summary>
        ''' In this stub the RPM comes from speed alone, unlike the game, which reads the engine: 0
        ''' with the engine off, else 0.2 plus speed/40 capped at 0.8, so a car at speed 20 gives
        ''' 0.7 and any car at 32 or faster gives 1.0.
        ''' </summary>
        Public ReadOnly Property CurrentRPM As Single
            Get
                If Not Engine Then Return 0
                Return 0.2F + Math.Min(0.8F, Math.Abs(Velocity) / 40.0F)
            End Get
        End Property
        Public ReadOnly Property LightsOn As Boolean
            Get
                Return World.CurrentDayTime.Hours >= 20 OrElse World.CurrentDayTime.Hours < 6
            End Get
        End Property
        ''' <summary>
        ''' Always true here, and isUpsideDown below always false, whatever happens to the car; in
        ''' the game both report the car's real state.
        ''' </summary>
        Public ReadOnly Property isOnAllWheels As Boolean
            Get
                Return True
            End Get
        End Property
        Public ReadOnly Property isUpsideDown As Boolean
            Get
                Return False
            End Get
        End Property
        Public ReadOnly Property Direction As Vector3
            Get
                Return World.Rotate(New Vector3(0, 1, 0), Head)
            End Get
        End Property
        Public WriteOnly Property Visible As Boolean
            Set(ByVal value As Boolean)
                Shown = value
            End Set
        End Property
        Public WriteOnly Property FreezePosition As Boolean
            Set(ByVal value As Boolean)
                Frozen = value
            End Set
        End Property
        ''' <summary>
        ''' This setter and the others through isRequiredForMission store nothing, and MakeProofTo
        ''' has an empty body, so damage, tyre and proofing settings have no effect in this stub,
        ''' unlike the game.
        ''' </summary>
        Public WriteOnly Property CanBeVisiblyDamaged As Boolean
            Set(ByVal value As Boolean)
            End Set
        End Property
        Public WriteOnly Property CanBeDamaged As Boolean
            Set(ByVal value As Boolean)
            End Set
        End Property
        Public WriteOnly Property CanTiresBurst As Boolean
            Set(ByVal value As Boolean)
            End Set
        End Property
        Public WriteOnly Property isRequiredForMission As Boolean
            Set(ByVal value As Boolean)
            End Set
        End Property
        Public WriteOnly Property Color As ColorIndex
            Set(ByVal value As ColorIndex)
                Colors(0) = value.Index
            End Set
        End Property
        Public WriteOnly Property FeatureColor1 As ColorIndex
            Set(ByVal value As ColorIndex)
                Colors(1) = value.Index
            End Set
        End Property
        Public WriteOnly Property FeatureColor2 As ColorIndex
            Set(ByVal value As ColorIndex)
                Colors(2) = value.Index
            End Set
        End Property
        Public WriteOnly Property SpecularColor As ColorIndex
            Set(ByVal value As ColorIndex)
                Colors(3) = value.Index
            End Set
        End Property
        Public WriteOnly Property DoorLock As Integer
            Set(ByVal value As Integer)
                Locked = value
            End Set
        End Property
        Public Function Door(ByVal index As VehicleDoor) As VehicleDoorState
            Return Doors(CInt(index))
        End Function
        Public Function Extras(ByVal index As Integer) As VehicleExtra
            Return ExtraParts(index)
        End Function
        Public Function GetOffsetPosition(ByVal offset As Vector3) As Vector3
            Return Pos + World.Rotate(offset, Head)
        End Function
        Public Function isSeatFree(ByVal seat As VehicleSeat) As Boolean
            Return GetPedOnSeat(seat) Is Nothing
        End Function
        Public Function GetPedOnSeat(ByVal seat As VehicleSeat) As Ped
            If Seats.ContainsKey(seat) AndAlso Seats(seat).Alive AndAlso Seats(seat).InCar Is Me Then Return Seats(seat)
            Return Nothing
        End Function
        Public Sub MakeProofTo(ByVal bullets As Boolean, ByVal fire As Boolean, ByVal explosions As Boolean, ByVal collisions As Boolean, ByVal melee As Boolean)
        End Sub
        ''' <summary>An upward force makes the car hop and fall back; a sideways one is taken as speed.</summary>
        Public Sub ApplyForce(ByVal force As Vector3)
            ' Only the Y part adds to speed and the Z part to lift; X and the rotation overload's
            ' rotation are ignored, whereas the game's physics pushes the car along the whole
            ' force.
            Velocity += force.Y
            If force.Z > 0 AndAlso Lift = 0 Then GroundZ = Pos.Z
            Lift += force.Z
        End Sub
        Public Sub ApplyForce(ByVal force As Vector3, ByVal rotation As Vector3)
            ApplyForce(force)
        End Sub
        Public Function AttachBlip() As Blip
            Dim b As New Blip(Me)
            World.Blips.Add(b)
            Return b
        End Function
        Public Sub PlaceOnGroundProperly()
            ' Puts the car at height 0 rather than on the ground beneath it, as the game does.
            Pos.Z = 0
        End Sub
        Public Sub Repair()
            ' Only closes the doors here; a broken door's isDamaged stays true, unlike the game's
            ' repair, which fixes the car.
            For Each d As VehicleDoorState In Doors
                d.Close()
            Next
        End Sub
        Public Sub Wash()
            Dirt = 0
        End Sub
        Public Function Exists() As Boolean
            Return Alive
        End Function
        Public Sub Delete()
            Alive = False
            For Each p As Ped In Seats.Values.ToArray()
                If p.InCar Is Me Then p.LeaveVehicle()
            Next
        End Sub
        Public Shared Operator =(ByVal a As Vehicle, ByVal b As Vehicle) As Boolean
            Return a Is b
        End Operator
        Public Shared Operator <>(ByVal a As Vehicle, ByVal b As Vehicle) As Boolean
            Return a IsNot b
        End Operator
    End Class

    Public Class PedTasks
        Private ReadOnly Owner As Ped
        Friend Sub New(ByVal p As Ped)
            Owner = p
        End Sub
        Public Sub ClearAll()
            Owner.Anim = Nothing
        End Sub
        Public Sub ClearAllImmediately()
            Owner.Anim = Nothing
        End Sub
        Public Sub TurnTo(ByVal target As Vector3)
            ' Turns the ped at once here, where the game's task turns it over time.
            Owner.Head = World.HeadingTo(Owner.Position, target)
        End Sub
        Public Sub DriveTo(ByVal car As Vehicle, ByVal target As Vector3, ByVal speed As Single, ByVal obeyTraffic As Boolean)
            ' obeyTraffic is ignored; only the target and speed are stored.
            car.DriveTarget = target
            car.DriveSpeed = speed
        End Sub
    End Class

    Public Class PedAnimation
        Private ReadOnly Owner As Ped
        Friend Sub New(ByVal p As Ped)
            Owner = p
        End Sub
        Public Sub Play(ByVal animSet As AnimationSet, ByVal name As String, ByVal speed As Single, ByVal flags As AnimationFlags)
            ' Speed and flags are ignored and every animation lasts a fixed 1000 ms in this stub,
            ' unlike the game, where the clip's length and the speed decide.
            Owner.PlayAnim(animSet.Name, name, 1000)
        End Sub
    End Class

    Public Class WeaponSlot
        Private ReadOnly SlotWeapon As Integer
        Private Rounds As Integer
        Private InClip As Integer
        Friend Sub New(ByVal w As Integer)
            SlotWeapon = w
        End Sub
        Public Property Ammo As Integer
            Get
                Return Rounds
            End Get
            Set(ByVal value As Integer)
                Rounds = value
            End Set
        End Property
        Public Property AmmoInClip As Integer
            Get
                Return InClip
            End Get
            Set(ByVal value As Integer)
                InClip = value
            End Set
        End Property
        Public Sub [Select]()
            World.Selected = SlotWeapon
        End Sub
        Public Shared Widening Operator CType(ByVal slot As WeaponSlot) As Integer
            Return slot.SlotWeapon
        End Operator
    End Class

    Public Class PedWeapons
        Private ReadOnly Slots(10) As WeaponSlot
        Friend Sub New()
            For i As Integer = 0 To 10
                Slots(i) = New WeaponSlot(i)
            Next
        End Sub
        Public Sub [Select](ByVal w As Weapon)
            World.Selected = CInt(w)
        End Sub
        Public Function inSlot(ByVal slot As Integer) As WeaponSlot
            Return Slots(slot)
        End Function
        Public ReadOnly Property Unarmed As WeaponSlot
            Get
                Return Slots(0)
            End Get
        End Property
    End Class

    Public Class Ped
        Inherits Entity
        Private ReadOnly PedModel As Model
        Friend Pos As Vector3
        Friend Head As Single
        Friend InCar As Vehicle
        Friend Seated As Boolean ' False while in the car getting in or out
        Friend Shown As Boolean = True
        Friend Frozen As Boolean
        Friend Life As Integer = 100
        Friend Anim As String
        Friend AnimUntil As Long
        Friend Entering As Vehicle
        Friend EnterFramesLeft As Integer
        Friend Components As New Dictionary(Of Integer, Integer)
        Private ReadOnly Tasks As PedTasks
        Private ReadOnly Arms As New PedWeapons()
        Private ReadOnly Anims As PedAnimation

        Friend Sub New(ByVal m As Model, ByVal p As Vector3)
            PedModel = m
            Pos = p
            Tasks = New PedTasks(Me)
            Anims = New PedAnimation(Me)
        End Sub

        Public ReadOnly Property Model As Model
            Get
                Return PedModel
            End Get
        End Property
        Public ReadOnly Property CurrentVehicle As Vehicle
            Get
                If InCar IsNot Nothing AndAlso InCar.Alive Then Return InCar
                Return Nothing
            End Get
        End Property
        Public ReadOnly Property isDead As Boolean
            Get
                Return Life <= 0
            End Get
        End Property
        Public ReadOnly Property isGettingIntoAVehicle As Boolean
            Get
                Return Entering IsNot Nothing
            End Get
        End Property
        Public ReadOnly Property Task As PedTasks
            Get
                Return Tasks
            End Get
        End Property
        Public ReadOnly Property Weapons As PedWeapons
            Get
                Return Arms
            End Get
        End Property
        Public ReadOnly Property Animation As PedAnimation
            Get
                Return Anims
            End Get
        End Property
        Public Property Position As Vector3
            Get
                If CurrentVehicle IsNot Nothing Then Return InCar.Pos
                Return Pos
            End Get
            Set(ByVal value As Vector3)
                If CurrentVehicle IsNot Nothing Then InCar.Pos = value Else Pos = value
            End Set
        End Property
        Public Property Heading As Single
            Get
                If CurrentVehicle IsNot Nothing Then Return InCar.Head
                Return Head
            End Get
            Set(ByVal value As Single)
                Head = World.NormalHeading(value)
            End Set
        End Property
        Public WriteOnly Property Visible As Boolean
            Set(ByVal value As Boolean)
                Shown = value
            End Set
        End Property
        Public WriteOnly Property FreezePosition As Boolean
            Set(ByVal value As Boolean)
                Frozen = value
            End Set
        End Property
        ''' <summary>
        ''' This setter and the others through FireDamageMultiplier store nothing in this stub; the
        ''' game applies them to the ped.
        ''' </summary>
        Public WriteOnly Property WillFlyThroughWindscreen As Boolean
            Set(ByVal value As Boolean)
            End Set
        End Property
        Public WriteOnly Property CanSwitchWeapons As Boolean
            Set(ByVal value As Boolean)
            End Set
        End Property
        Public WriteOnly Property CanBeDraggedOutOfVehicle As Boolean
            Set(ByVal value As Boolean)
            End Set
        End Property
        Public WriteOnly Property Health As Integer
            Set(ByVal value As Integer)
                Life = value
            End Set
        End Property
        Public WriteOnly Property FireDamageMultiplier As Single
            Set(ByVal value As Single)
            End Set
        End Property
        Public Function isSittingInVehicle() As Boolean
            Return Seated AndAlso CurrentVehicle IsNot Nothing
        End Function
        Public Function isSittingInVehicle(ByVal v As Vehicle) As Boolean
            Return Seated AndAlso v IsNot Nothing AndAlso CurrentVehicle Is v
        End Function
        Public Function isInVehicle() As Boolean
            Return CurrentVehicle IsNot Nothing
        End Function
        Public Function isInVehicle(ByVal v As Vehicle) As Boolean
            Return v IsNot Nothing AndAlso CurrentVehicle Is v
        End Function
        Public Sub WarpIntoVehicle(ByVal v As Vehicle, ByVal seat As VehicleSeat)
            If v Is Nothing OrElse Not v.Alive Then Return
            LeaveVehicle()
            Dim other As Ped = v.GetPedOnSeat(seat)
            If other IsNot Nothing Then other.LeaveVehicle()
            v.Seats(seat) = Me
            InCar = v
            Seated = True
            Entering = Nothing
        End Sub
        Public Function GetOffsetPosition(ByVal offset As Vector3) As Vector3
            Return Position + World.Rotate(offset, Heading)
        End Function
        Public Function Exists() As Boolean
            Return Alive
        End Function
        Public Sub Delete()
            LeaveVehicle()
            Alive = False
        End Sub

        Friend Sub LeaveVehicle()
            If InCar Is Nothing Then Return
            Dim v As Vehicle = InCar
            Pos = v.GetOffsetPosition(New Vector3(-1.5F, 0, 0))
            Head = v.Head
            For Each s As VehicleSeat In v.Seats.Keys.ToArray()
                If v.Seats(s) Is Me Then v.Seats.Remove(s)
            Next
            InCar = Nothing
            If Me Is World.ThePlayer.Character Then World.LastVehicle = v
        End Sub

        Friend Sub PlayAnim(ByVal animSet As String, ByVal name As String, ByVal ms As Integer)
            Anim = animSet.ToLowerInvariant() & "/" & name.ToLowerInvariant()
            AnimUntil = Engine.Now + ms
        End Sub
    End Class

    Public Class Player
        Private ReadOnly Body As Ped
        Private Wanted As Integer
        Friend Control As Boolean = True
        Friend Sub New(ByVal p As Ped)
            Body = p
        End Sub
        Public ReadOnly Property Character As Ped
            Get
                Return Body
            End Get
        End Property
        Public Property WantedLevel As Integer
            Get
                Return Wanted
            End Get
            Set(ByVal value As Integer)
                Wanted = value
            End Set
        End Property
        Public WriteOnly Property CanControlCharacter As Boolean
            Set(ByVal value As Boolean)
                Control = value
            End Set
        End Property
        Public ReadOnly Property LastVehicle As Vehicle
            Get
                Return World.LastVehicle
            End Get
        End Property
    End Class

    Public Class [Object]
        Inherits Entity
        Friend ReadOnly ObjectModel As Model
        Friend Pos As Vector3
        Friend Shown As Boolean = True
        Friend AttachedTo As Vehicle
        Friend Sub New(ByVal m As Model, ByVal p As Vector3)
            ObjectModel = m
            Pos = p
        End Sub
        Public ReadOnly Property Position As Vector3
            Get
                ' An attached object reports the car's position here, with no attach offset,
                ' whereas the game gives the object's own place on the car.
                If AttachedTo IsNot Nothing Then Return AttachedTo.Pos
                Return Pos
            End Get
        End Property
        Public WriteOnly Property Visible As Boolean
            Set(ByVal value As Boolean)
                Shown = value
            End Set
        End Property
        Public Sub ApplyForce(ByVal force As Vector3)
            ' Moves the object by the force vector itself, while in the game the force acts
            ' through physics.
            Pos = Pos + force
        End Sub
        Public Function Exists() As Boolean
            Return Alive
        End Function
        Public Sub Delete()
            Alive = False
        End Sub
    End Class

    Public Class Blip
        Inherits Entity
        Friend ReadOnly Target As Vehicle
        Friend Pos As Vector3
        Friend Sub New(ByVal v As Vehicle)
            Target = v
        End Sub
        Friend Sub New(ByVal p As Vector3)
            Pos = p
        End Sub
        Public ReadOnly Property Position As Vector3
            Get
                If Target IsNot Nothing Then Return Target.Pos
                Return Pos
            End Get
        End Property
        ''' <summary>
        ''' Colour, scale, icon and display are ignored in this stub; the game changes how the blip
        ''' looks.
        ''' </summary>
        Public WriteOnly Property Color As BlipColor
            Set(ByVal value As BlipColor)
            End Set
        End Property
        Public WriteOnly Property Scale As Single
            Set(ByVal value As Single)
            End Set
        End Property
        Public WriteOnly Property Icon As BlipIcon
            Set(ByVal value As BlipIcon)
            End Set
        End Property
        Public WriteOnly Property Display As BlipDisplay
            Set(ByVal value As BlipDisplay)
            End Set
        End Property
        Public Sub Delete()
            Alive = False
        End Sub
    End Class

    Public Class Camera
        Inherits Entity
        Friend Pos As Vector3
        Friend Active As Boolean
        Friend Target As Vehicle
        Public Sub New()
            World.Cameras.Add(Me)
        End Sub
        Public WriteOnly Property Position As Vector3
            Set(ByVal value As Vector3)
                Pos = value
            End Set
        End Property
        Public ReadOnly Property isActive As Boolean
            Get
                Return Active
            End Get
        End Property
        Public Sub Activate()
            For Each c As Camera In World.Cameras
                c.Active = False
            Next
            Active = True
        End Sub
        Public Sub Deactivate()
            Active = False
        End Sub
        Public Sub LookAt(ByVal v As Vehicle)
            Target = v
        End Sub
        Public Sub Delete()
            Alive = False
            Active = False
        End Sub
    End Class

End Namespace
