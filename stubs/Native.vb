' Stand-in for the game host: GTA.Native, the named game functions. Those whose answer or effect
' the plug-in relies on act on the stand-in's world; any other is recorded with its arguments
' and answers the default of the type asked for.

Namespace GTA.Native

    Public Class Parameter
        Friend ReadOnly Value As Object
        Private Sub New(ByVal v As Object)
            Value = v
        End Sub
        Public Shared Widening Operator CType(ByVal v As Integer) As Parameter
            Return New Parameter(v)
        End Operator
        Public Shared Widening Operator CType(ByVal v As Single) As Parameter
            Return New Parameter(v)
        End Operator
        Public Shared Widening Operator CType(ByVal v As Double) As Parameter
            Return New Parameter(v)
        End Operator
        Public Shared Widening Operator CType(ByVal v As Boolean) As Parameter
            Return New Parameter(v)
        End Operator
        Public Shared Widening Operator CType(ByVal v As String) As Parameter
            Return New Parameter(v)
        End Operator
        Public Shared Widening Operator CType(ByVal v As Vehicle) As Parameter
            Return New Parameter(v)
        End Operator
        Public Shared Widening Operator CType(ByVal v As Ped) As Parameter
            Return New Parameter(v)
        End Operator
        Public Shared Widening Operator CType(ByVal v As GTA.Object) As Parameter
            Return New Parameter(v)
        End Operator
        Public Shared Widening Operator CType(ByVal v As Blip) As Parameter
            Return New Parameter(v)
        End Operator
        Public Shared Widening Operator CType(ByVal v As Camera) As Parameter
            Return New Parameter(v)
        End Operator
        Public Overrides Function ToString() As String
            If Value Is Nothing Then Return "null"
            If TypeOf Value Is Entity Then Return Value.GetType().Name & "#" & DirectCast(Value, Entity).Handle
            Return Convert.ToString(Value, CultureInfo.InvariantCulture)
        End Function
    End Class

    Public NotInheritable Class [Function]
        Public Shared Sub [Call](ByVal name As String, ByVal ParamArray args As Parameter())
            Natives.Invoke(name, args)
        End Sub
        Public Shared Function [Call](Of T)(ByVal name As String, ByVal ParamArray args As Parameter()) As T
            Dim result As Object = Natives.Invoke(name, args)
            If result Is Nothing Then Return Nothing
            Return CType(Convert.ChangeType(result, GetType(T), CultureInfo.InvariantCulture), T)
        End Function
    End Class

    Friend NotInheritable Class Natives
        Friend Shared ReadOnly Recorded As New List(Of String)
        Private Shared ReadOnly Loaded As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        Private Shared ReadOnly Effects As New HashSet(Of Integer)
        Private Shared NextEffect As Integer = 100
        Private Shared BriefNext As Boolean
        Private Shared Subtitle As String
        Private Shared SubtitleUntil As Long

        Friend Shared ReadOnly Property ActiveEffects As Integer
            Get
                Return Effects.Count
            End Get
        End Property

        Private Shared Function Arg(ByVal args As Parameter(), ByVal i As Integer) As Object
            If args Is Nothing OrElse i >= args.Length OrElse args(i) Is Nothing Then Return Nothing
            Return args(i).Value
        End Function
        Private Shared Function Num(ByVal args As Parameter(), ByVal i As Integer) As Double
            Return Convert.ToDouble(Arg(args, i), CultureInfo.InvariantCulture)
        End Function
        Private Shared Function Flag(ByVal args As Parameter(), ByVal i As Integer) As Boolean
            Dim v As Object = Arg(args, i)
            If TypeOf v Is Boolean Then Return CBool(v)
            Return Num(args, i) <> 0
        End Function

        Friend Shared Function Invoke(ByVal name As String, ByVal args As Parameter()) As Object
            Dim car As Vehicle = TryCast(Arg(args, 0), Vehicle)
            Select Case name.ToUpperInvariant()
                ' The model counts as loaded as soon as it is requested, whereas the game streams
                ' it in over later frames, so there HAS_MODEL_LOADED can stay false for a while
                ' after REQUEST_MODEL; the anims requests below behave the same way here.
                Case "REQUEST_MODEL"
                    Loaded.Add("model:" & Convert.ToString(Arg(args, 0), CultureInfo.InvariantCulture))
                Case "HAS_MODEL_LOADED"
                    Return Loaded.Contains("model:" & Convert.ToString(Arg(args, 0), CultureInfo.InvariantCulture))
                Case "REQUEST_ANIMS"
                    Loaded.Add("anims:" & CStr(Arg(args, 0)))
                Case "HAVE_ANIMS_LOADED"
                    Return Loaded.Contains("anims:" & CStr(Arg(args, 0)))
                Case "IS_CHAR_PLAYING_ANIM"
                    Dim p As Ped = TryCast(Arg(args, 0), Ped)
                    Return p IsNot Nothing AndAlso p.Anim = (CStr(Arg(args, 1)) & "/" & CStr(Arg(args, 2))).ToLowerInvariant() AndAlso Engine.Now <= p.AnimUntil
                Case "GET_HASH_KEY"
                    Return Model.HashOf(CStr(Arg(args, 0)))
                Case "SET_CAR_ENGINE_ON"
                    If car IsNot Nothing Then car.Engine = Flag(args, 1)
                Case "CHANGE_CAR_COLOUR"
                    If car IsNot Nothing Then
                        car.Colors(0) = CInt(Num(args, 1))
                        car.Colors(1) = CInt(Num(args, 2))
                    End If
                Case "SET_EXTRA_CAR_COLOURS"
                    If car IsNot Nothing Then
                        car.Colors(2) = CInt(Num(args, 1))
                        car.Colors(3) = CInt(Num(args, 2))
                    End If
                Case "SET_CAR_HEADING"
                    If car IsNot Nothing Then car.Heading = CSng(Num(args, 1))
                Case "CONTROL_CAR_DOOR"
                    If car IsNot Nothing Then car.Doors(CInt(Num(args, 1))).Angle = CSng(Num(args, 3))
                Case "TURN_OFF_VEHICLE_EXTRA"
                    If car IsNot Nothing Then car.ExtraParts(CInt(Num(args, 1))).Enabled = Not Flag(args, 2)
                Case "SET_VEHICLE_DIRT_LEVEL"
                    If car IsNot Nothing Then car.Dirtyness = CSng(Num(args, 1))
                Case "SET_TIME_OF_DAY"
                    World.DayTimeMs = (Num(args, 0) * 60 + Num(args, 1)) * 60000.0
                Case "SET_CAR_COLLISION"
                    If car IsNot Nothing Then car.Collision = Flag(args, 1)
                Case "WARP_CHAR_FROM_CAR_TO_COORD"
                    Dim p As Ped = TryCast(Arg(args, 0), Ped)
                    If p IsNot Nothing Then
                        p.LeaveVehicle()
                        p.Pos = New Vector3(CSng(Num(args, 1)), CSng(Num(args, 2)), CSng(Num(args, 3)))
                    End If
                Case "SET_CHAR_COMPONENT_VARIATION"
                    Dim p As Ped = TryCast(Arg(args, 0), Ped)
                    If p IsNot Nothing Then p.Components(CInt(Num(args, 1))) = CInt(Num(args, 2))
                Case "ATTACH_OBJECT_TO_CAR"
                    Dim o As GTA.Object = TryCast(Arg(args, 0), GTA.Object)
                    If o IsNot Nothing Then o.AttachedTo = TryCast(Arg(args, 1), Vehicle)
                Case "ATTACH_CAR_TO_CAR"
                    If car IsNot Nothing Then car.AttachedTo = TryCast(Arg(args, 1), Vehicle)
                Case "DETACH_CAR"
                    If car IsNot Nothing Then car.AttachedTo = Nothing
                Case "START_PTFX", "START_PTFX_ON_VEH", "START_PTFX_ON_OBJ"
                    NextEffect += 1
                    Effects.Add(NextEffect)
                    Return NextEffect
                Case "STOP_PTFX"
                    Effects.Remove(CInt(Num(args, 0)))
                Case "ADD_NEXT_MESSAGE_TO_PREVIOUS_BRIEFS"
                    BriefNext = Flag(args, 0)
                Case "PRINT_STRING_WITH_LITERAL_STRING_NOW"
                    ' The same subtitle shown again while it is still on screen only stays longer.
                    If CStr(Arg(args, 1)) <> Subtitle OrElse Engine.Now > SubtitleUntil Then
                        Engine.Log("subtitle", CStr(Arg(args, 1)))
                        If BriefNext Then Engine.Log("brief", CStr(Arg(args, 1)))
                    End If
                    Subtitle = CStr(Arg(args, 1))
                    SubtitleUntil = Engine.Now + CInt(Num(args, 2))
                Case "ADD_TO_PREVIOUS_BRIEF"
                    Engine.Log("brief", CStr(Arg(args, 0)))
                ' A native not named above changes nothing in this stub and answers Nothing, so
                ' Call(Of T) gives the default of T, whereas in the game the native runs and may
                ' return a real value.
                Case Else
                    Record(name, args)
            End Select
            Return Nothing
        End Function

        Private Shared Sub Record(ByVal name As String, ByVal args As Parameter())
            Dim parts As New List(Of String)
            If args IsNot Nothing Then
                For Each a As Parameter In args
                    parts.Add(If(a Is Nothing, "null", a.ToString()))
                Next
            End If
            SyncLock Recorded
                Recorded.Add(name & "(" & String.Join(", ", parts) & ")")
                If Recorded.Count > 1000 Then Recorded.RemoveAt(0)
            End SyncLock
        End Sub
    End Class

End Namespace
