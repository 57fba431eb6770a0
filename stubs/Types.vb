' Stand-in for the game host: the value types and enums of the script hook's API.
Namespace GTA

    ''' <summary>
    ''' These enums hold only the members listed here, while the script hook's enums of the same
    ''' names define many more values.
    ''' </summary>
    Public Enum GameKey
        Action
        MoveForward
        EnterCar
        VehicleAccelerate
    End Enum

    Public Enum VehicleSeat
        Driver = -1
        RightFront = 0
    End Enum

    Public Enum VehicleDoor
        FrontLeftDoor = 0
        FrontRightDoor = 1
        BackLeftDoor = 2
        BackRightDoor = 3
        Hood = 4
        Trunk = 5
    End Enum

    Public Enum BlipColor
        Green = 1
    End Enum

    Public Enum BlipIcon
        Police = 3
    End Enum

    Public Enum BlipDisplay
        MapAndRadar = 2
    End Enum

    Public Enum PedComponent
        Jacket = 3
    End Enum

    <Flags()>
    Public Enum AnimationFlags
        None = 0
        Unknown05 = 16
        Unknown09 = 256
        Unknown11 = 1024
    End Enum

    Public Enum FontScaling
        Pixel
        FontSize
    End Enum

    Public Enum Weapon
        Unarmed = 0
    End Enum

    Public Structure Vector3
        Public X, Y, Z As Single
        Public Sub New(ByVal x As Single, ByVal y As Single, ByVal z As Single)
            Me.X = x
            Me.Y = y
            Me.Z = z
        End Sub
        Public Function DistanceTo(ByVal other As Vector3) As Single
            Return CSng(Math.Sqrt((X - other.X) ^ 2 + (Y - other.Y) ^ 2 + (Z - other.Z) ^ 2))
        End Function
        Public Shared ReadOnly Property WorldUp As Vector3
            Get
                Return New Vector3(0, 0, 1)
            End Get
        End Property
        Public Shared ReadOnly Property WorldNorth As Vector3
            Get
                Return New Vector3(0, 1, 0)
            End Get
        End Property
        Public Shared ReadOnly Property WorldSouth As Vector3
            Get
                Return New Vector3(0, -1, 0)
            End Get
        End Property
        Public Shared ReadOnly Property WorldEast As Vector3
            Get
                Return New Vector3(1, 0, 0)
            End Get
        End Property
        Public Shared ReadOnly Property WorldWest As Vector3
            Get
                Return New Vector3(-1, 0, 0)
            End Get
        End Property
        Public Shared Operator *(ByVal v As Vector3, ByVal f As Single) As Vector3
            Return New Vector3(v.X * f, v.Y * f, v.Z * f)
        End Operator
        Public Shared Operator +(ByVal a As Vector3, ByVal b As Vector3) As Vector3
            Return New Vector3(a.X + b.X, a.Y + b.Y, a.Z + b.Z)
        End Operator
        Public Overrides Function ToString() As String
            Return String.Format(Globalization.CultureInfo.InvariantCulture, "({0:0.00}, {1:0.00}, {2:0.00})", X, Y, Z)
        End Function
    End Structure

    Public Structure Quaternion
        Public X, Y, Z, W As Single
    End Structure

    Public Structure Model
        Private ReadOnly ModelHash As Integer
        Private Shared ReadOnly Names As New Dictionary(Of Integer, String)
        ''' <summary>The names of the game's models that the plug-in names only by their hash.</summary>
        Private Shared ReadOnly GameModels As String() = {"DELNOR", "DELONE", "DELTWO", "DELTHR", "DELRRO", "DELHOV", "DELCUSDMC", "DELCUSTHR", "DELCUSRRO", "Marty1985"}
        Public Sub New(ByVal hash As Integer)
            ModelHash = hash
        End Sub
        Public ReadOnly Property Hash As Integer
            Get
                Return ModelHash
            End Get
        End Property
        ''' <summary>The game's hash of a model name (Jenkins one-at-a-time over the lower-case name).</summary>
        Friend Shared Function HashOf(ByVal name As String) As Integer
            Dim h As UInteger = 0
            For Each c As Char In name.ToLowerInvariant()
                h = CUInt((CULng(h) + AscW(c)) And &HFFFFFFFFUL)
                h = CUInt((CULng(h) + (CULng(h) << 10)) And &HFFFFFFFFUL)
                h = h Xor (h >> 6)
            Next
            h = CUInt((CULng(h) + (CULng(h) << 3)) And &HFFFFFFFFUL)
            h = h Xor (h >> 11)
            h = CUInt((CULng(h) + (CULng(h) << 15)) And &HFFFFFFFFUL)
            Dim hash As Integer = BitConverter.ToInt32(BitConverter.GetBytes(h), 0)
            SyncLock Names
                Names(hash) = name
            End SyncLock
            Return hash
        End Function
        Friend Shared Function ModelName(ByVal hash As Integer) As String
            SyncLock Names
                If Not Names.ContainsKey(hash) Then Array.ForEach(GameModels, Sub(n) HashOf(n))
                If Names.ContainsKey(hash) Then Return Names(hash)
            End SyncLock
            Return hash.ToString()
        End Function
        Public Shared Widening Operator CType(ByVal hash As Integer) As Model
            Return New Model(hash)
        End Operator
        Public Shared Widening Operator CType(ByVal name As String) As Model
            Return New Model(HashOf(name))
        End Operator
        Public Shared Operator =(ByVal a As Model, ByVal b As Model) As Boolean
            Return a.ModelHash = b.ModelHash
        End Operator
        Public Shared Operator <>(ByVal a As Model, ByVal b As Model) As Boolean
            Return a.ModelHash <> b.ModelHash
        End Operator
        Public Overrides Function ToString() As String
            Return ModelName(ModelHash)
        End Function
    End Structure

    Public Structure ColorIndex
        Private ReadOnly Value As Integer
        Public Sub New(ByVal index As Integer)
            Value = index
        End Sub
        Public ReadOnly Property Index As Integer
            Get
                Return Value
            End Get
        End Property
        Public Shared ReadOnly Property Black As ColorIndex
            Get
                Return New ColorIndex(0)
            End Get
        End Property
        Public Shared Widening Operator CType(ByVal index As Integer) As ColorIndex
            Return New ColorIndex(index)
        End Operator
    End Structure

    Public Class AnimationSet
        Friend ReadOnly Name As String
        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub
    End Class

End Namespace
