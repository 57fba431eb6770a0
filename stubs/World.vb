' Stand-in for the game host: the world (its things, the clock, movement) and the Game class.

Namespace GTA

    Public NotInheritable Class World
        Private Shared HandleCount As Integer
        Friend Shared ReadOnly Vehicles As New List(Of Vehicle)
        Friend Shared ReadOnly Peds As New List(Of Ped)
        Friend Shared ReadOnly Objects As New List(Of [Object])
        Friend Shared ReadOnly Blips As New List(Of Blip)
        Friend Shared ReadOnly Cameras As New List(Of Camera)
        Friend Shared ReadOnly ThePlayer As New Player(NewPed("player", New Vector3(0, 0, 0)))
        Friend Shared LastVehicle As Vehicle
        Friend Shared Waypoint As Blip
        Friend Shared Selected As Integer
        ''' <summary>The clock, in ms of the day; it runs 30 times faster than game time, as the game's does.</summary>
        Friend Shared DayTimeMs As Double = 12 * 3600000.0

        Friend Shared Function NextHandle() As Integer
            HandleCount += 1
            Return HandleCount
        End Function

        Public Shared ReadOnly Property CurrentDayTime As TimeSpan
            Get
                Return TimeSpan.FromMinutes(Math.Floor(DayTimeMs / 60000.0))
            End Get
        End Property

        Public Shared Function GetClosestVehicle(ByVal position As Vector3, ByVal radius As Single) As Vehicle
            Dim best As Vehicle = Nothing
            For Each v As Vehicle In Vehicles
                If v.Alive AndAlso v.Pos.DistanceTo(position) <= radius AndAlso (best Is Nothing OrElse v.Pos.DistanceTo(position) < best.Pos.DistanceTo(position)) Then best = v
            Next
            Return best
        End Function

        Public Shared Function GetNextPositionOnStreet(ByVal position As Vector3) As Vector3
            ' The game looks for the nearest point on a road, while this stub always answers a
            ' point 3 units north of the given one at height 0, whatever lies there.
            Return New Vector3(position.X, position.Y + 3, 0)
        End Function

        Public Shared Function CreateObject(ByVal model As Model, ByVal position As Vector3) As [Object]
            Dim o As New [Object](model, position)
            Objects.Add(o)
            Return o
        End Function

        Public Shared Function CreatePed(ByVal model As Model, ByVal position As Vector3) As Ped
            Return NewPed(model, position)
        End Function

        ''' <summary>For a model held in an untyped variable: a name, a hash or a Model.</summary>
        Public Shared Function CreatePed(ByVal model As Object, ByVal position As Vector3) As Ped
            If TypeOf model Is String Then Return NewPed(CStr(model), position)
            If TypeOf model Is Model Then Return NewPed(DirectCast(model, Model), position)
            Return NewPed(CInt(model), position)
        End Function

        Public Shared Function CreateVehicle(ByVal model As Model, ByVal position As Vector3) As Vehicle
            Dim v As New Vehicle(model, position)
            Vehicles.Add(v)
            Return v
        End Function

        Private Shared Function NewPed(ByVal model As Model, ByVal position As Vector3) As Ped
            Dim p As New Ped(model, position)
            Peds.Add(p)
            Return p
        End Function

        ''' <summary>Turns an offset (right, forward, up) by a heading in degrees, counter-clockwise from north.</summary>
        Friend Shared Function Rotate(ByVal offset As Vector3, ByVal heading As Single) As Vector3
            Dim a As Double = heading * Math.PI / 180
            Return New Vector3(CSng(offset.X * Math.Cos(a) - offset.Y * Math.Sin(a)), CSng(offset.X * Math.Sin(a) + offset.Y * Math.Cos(a)), offset.Z)
        End Function

        Friend Shared Function HeadingTo(ByVal from As Vector3, ByVal target As Vector3) As Single
            Return NormalHeading(CSng(Math.Atan2(-(target.X - from.X), target.Y - from.Y) * 180 / Math.PI))
        End Function

        Friend Shared Function NormalHeading(ByVal h As Single) As Single
            h = h Mod 360
            If h < 0 Then h += 360
            Return h
        End Function

        ''' <summary>One frame of the world: the clock runs, cars move, the player gets in.</summary>
        Friend Shared Sub Advance(ByVal ms As Integer)
            DayTimeMs = (DayTimeMs + ms * 30.0) Mod (24 * 3600000.0)
            For Each v As Vehicle In Vehicles.ToArray()
                If Not v.Alive OrElse v.Frozen Then Continue For
                If v.Lift <> 0 Then
                    v.Pos.Z += v.Lift * ms / 1000.0F
                    v.Lift -= 9.8F * ms / 1000.0F
                    If v.Pos.Z <= v.GroundZ Then
                        v.Pos.Z = v.GroundZ
                        v.Lift = 0
                    End If
                End If
                If v.DriveTarget.HasValue Then
                    Dim target As Vector3 = v.DriveTarget.Value
                    Dim dist As Single = v.Pos.DistanceTo(target)
                    Dim stepLength As Single = v.DriveSpeed * ms / 1000.0F
                    v.Head = HeadingTo(v.Pos, target)
                    If dist <= stepLength Then
                        v.Pos = target
                        v.Velocity = 0
                        v.DriveTarget = Nothing
                    Else
                        v.Velocity = v.DriveSpeed
                        v.Pos = v.Pos + Rotate(New Vector3(0, stepLength, 0), v.Head)
                    End If
                ElseIf v.Velocity <> 0 Then
                    v.Pos = v.Pos + Rotate(New Vector3(0, v.Velocity * ms / 1000.0F, 0), v.Head)
                    ' A car with nobody at the wheel rolls to a stop.
                    If v.isSeatFree(VehicleSeat.Driver) Then v.Velocity = Math.Sign(v.Velocity) * Math.Max(0, Math.Abs(v.Velocity) - 10.0F * ms / 1000.0F)
                End If
            Next
            Dim hero As Ped = ThePlayer.Character
            If hero.Entering IsNot Nothing Then
                hero.EnterFramesLeft -= 1
                Dim car As Vehicle = hero.Entering
                If hero.EnterFramesLeft = 10 Then
                    ' In the car, not yet sitting, while the door opens and closes.
                    car.Doors(0).Open()
                    hero.WarpIntoVehicle(car, VehicleSeat.Driver)
                    hero.Seated = False
                    hero.Entering = car
                End If
                If hero.EnterFramesLeft <= 0 Then
                    hero.Seated = True
                    hero.Entering = Nothing
                    car.Doors(0).Close()
                    hero.PlayAnim("veh@low", "d_close_in_ds", 500)
                End If
            End If
        End Sub
    End Class

    Public Class GameConsole
        Public Sub Print(ByVal text As String)
            Engine.Log("console", text)
        End Sub
    End Class

    Public NotInheritable Class Game
        Private Shared ReadOnly TheConsole As New GameConsole()
        Private Shared ReadOnly TheCamera As New Camera()

        Public Shared ReadOnly Property Resolution As Drawing.Size
            Get
                ' This is a fixed value, whereas the game reports the screen's actual resolution.
                Return New Drawing.Size(1280, 720)
            End Get
        End Property
        Public Shared ReadOnly Property FPS As Single
            Get
                Return 1000.0F / Engine.FrameMs
            End Get
        End Property
        Public Shared ReadOnly Property InstallFolder As String
            Get
                Return Engine.GameFolder
            End Get
        End Property
        Public Shared ReadOnly Property Console As GameConsole
            Get
                Return TheConsole
            End Get
        End Property
        Public Shared ReadOnly Property DefaultCamera As Camera
            Get
                Return TheCamera
            End Get
        End Property
        Public Shared Function isGameKeyPressed(ByVal key As GameKey) As Boolean
            Return Engine.GameKeysDown.Contains(key)
        End Function
        Public Shared Function isKeyPressed(ByVal key As Keys) As Boolean
            Return Engine.KeysDown.Contains(key)
        End Function
        Public Shared Sub WaitInCurrentScript(ByVal ms As Integer)
            Engine.WaitCurrent(ms)
        End Sub
        Public Shared Sub DisplayText(ByVal text As String)
            Engine.Log("text", text)
        End Sub
        ''' <summary>
        ''' The duration is ignored and the text is only logged, whereas the game shows it on screen
        ''' for the given number of milliseconds.
        ''' </summary>
        Public Shared Sub DisplayText(ByVal text As String, ByVal ms As Integer)
            Engine.Log("text", text)
        End Sub
        Public Shared Function Exists(ByVal v As Vehicle) As Boolean
            Return v IsNot Nothing AndAlso v.Alive
        End Function
        Public Shared Function GetWaypoint() As Blip
            Return World.Waypoint
        End Function
        ''' <summary>
        ''' Both the duration and wait are ignored and the call returns at once, whereas the game
        ''' fades the screen over ms and, with wait True, returns only once the fade has finished;
        ''' FadeScreenIn below behaves the same way.
        ''' </summary>
        Public Shared Sub FadeScreenOut(ByVal ms As Integer, ByVal wait As Boolean)
            Engine.Log("screen", "fades out")
        End Sub
        Public Shared Sub FadeScreenIn(ByVal ms As Integer, ByVal wait As Boolean)
            Engine.Log("screen", "fades in")
        End Sub
    End Class

End Namespace
