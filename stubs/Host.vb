' Stand-in for the game host: it loads the plug-in from a game folder and plays a plain-text file
' of player input, one action a line, printing what the player sees and hears.
Imports GTA

Namespace GameHost

    Public Class Session
        Inherits MarshalByRefObject

        Private WorkFolder As String = IO.Directory.GetCurrentDirectory()
        Private Shown As Integer

        Public Overrides Function InitializeLifetimeService() As Object
            Return Nothing
        End Function

        ''' <summary>Lays the game folder out from the shipped files when it does not exist yet, loads
        ''' the plug-in and creates its scripts.</summary>
        Public Sub Start(ByVal gameFolder As String, ByVal pluginPath As String, ByVal echo As Boolean)
            Engine.Echo = echo
            gameFolder = IO.Path.GetFullPath(gameFolder)
            pluginPath = IO.Path.GetFullPath(pluginPath)
            If Not IO.Directory.Exists(gameFolder) Then
                CopyFolder(IO.Path.Combine(IO.Path.GetDirectoryName(pluginPath), "game"), gameFolder)
                Engine.Write("game folder laid out: " & gameFolder)
            End If
            Engine.GameFolder = gameFolder
            IO.Directory.SetCurrentDirectory(gameFolder)
            Engine.LoadScripts(Reflection.Assembly.LoadFrom(pluginPath))
            Engine.RunFrame()
        End Sub

        ''' <summary>Plays the lines and returns what was printed while they ran.</summary>
        Public Function Play(ByVal lines As String) As String
            For Each raw As String In lines.Split(ControlChars.Lf)
                Dim line As String = raw.Trim()
                If line = "" OrElse line.StartsWith("#") Then Continue For
                Try
                    Execute(line.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries))
                Catch ex As Exception
                    Engine.Log("play", "cannot do """ & line & """: " & ex.Message)
                End Try
            Next
            Dim all As String
            SyncLock Engine.Output
                all = Engine.Output.ToString()
            End SyncLock
            Dim fresh As String = all.Substring(Shown)
            Shown = all.Length
            Return fresh
        End Function

        Private Shared ReadOnly Property Hero As Ped
            Get
                Return World.ThePlayer.Character
            End Get
        End Property

        Private Shared Function Num(ByVal s As String) As Single
            Return Single.Parse(s, CultureInfo.InvariantCulture)
        End Function

        Private Shared Function Offset(ByVal w As String(), ByVal from As Integer) As Vector3
            If w.Length < from + 2 Then Return New Vector3(0, 4, 0)
            Return New Vector3(Num(w(from)), Num(w(from + 1)), If(w.Length > from + 2, Num(w(from + 2)), 0))
        End Function

        Private Sub Execute(ByVal w As String())
            Dim g As GameKey
            Select Case w(0).ToLowerInvariant()
                Case "press"
                    Dim k As Keys = ParseKey(w(1))
                    Engine.KeysDown.Add(k)
                    Engine.Pressed.Add(k)
                    Engine.Released.Add(k)
                    Engine.RunFrame()
                Case "hold"
                    If [Enum].TryParse(w(1), True, g) Then
                        Engine.GameKeysDown.Add(g)
                    Else
                        Dim k As Keys = ParseKey(w(1))
                        Engine.KeysDown.Add(k)
                        Engine.Pressed.Add(k)
                    End If
                Case "release"
                    If [Enum].TryParse(w(1), True, g) Then
                        Engine.GameKeysDown.Remove(g)
                    Else
                        Engine.KeysDown.Remove(ParseKey(w(1)))
                    End If
                Case "wait"
                    Engine.RunFrames(Math.Max(1, CInt(Math.Ceiling(Num(w(1)) / Engine.FrameMs))))
                Case "car"
                    Dim v As Vehicle = World.CreateVehicle(w(1), Hero.GetOffsetPosition(Offset(w, 2)))
                    v.Heading = Hero.Heading
                    Engine.Log("world", "a " & w(1) & " stands at " & v.Position.ToString())
                    Engine.RunFrame()
                Case "walk"
                    If Hero.isInVehicle() Then Throw New InvalidOperationException("the player sits in a car")
                    If w(1).ToLowerInvariant() = "car" Then
                        Dim v As Vehicle = World.GetClosestVehicle(Hero.Position, 20)
                        If v Is Nothing Then Throw New InvalidOperationException("no car within 20 m")
                        Hero.Position = v.GetOffsetPosition(Offset(w, 2))
                        Hero.Heading = World.HeadingTo(Hero.Position, v.Position)
                    Else
                        Hero.Position = Offset(w, 1)
                    End If
                    Engine.RunFrame()
                Case "enter"
                    Dim v As Vehicle = World.GetClosestVehicle(Hero.Position, 10)
                    If v Is Nothing Then Throw New InvalidOperationException("no car within 10 m")
                    Hero.Entering = v
                    Hero.EnterFramesLeft = 30
                    For i As Integer = 1 To 200
                        Engine.RunFrame()
                        If Hero.Entering Is Nothing Then Exit For
                    Next
                Case "exit"
                    Dim v As Vehicle = Hero.CurrentVehicle
                    If v Is Nothing Then Throw New InvalidOperationException("the player is on foot")
                    Engine.GameKeysDown.Add(GameKey.EnterCar)
                    ' Getting out takes a fixed count of frames here: 4 before the player stops
                    ' sitting, 10 with the door open and 4 after it closes. The game instead takes
                    ' as long as its exit animation runs.
                    Engine.RunFrames(4)
                    If Hero.CurrentVehicle Is v Then
                        ' In the car, no longer sitting, while the door opens and closes; then on foot.
                        Hero.Seated = False
                        v.Doors(0).Open()
                        Engine.RunFrames(10)
                        v.Doors(0).Close()
                        Hero.PlayAnim("veh@low", "d_close_out_ds", 500)
                        Engine.RunFrames(4)
                        Hero.LeaveVehicle()
                    End If
                    Engine.GameKeysDown.Remove(GameKey.EnterCar)
                    Engine.RunFrame()
                Case "remove"
                    Dim v As Vehicle = World.GetClosestVehicle(Hero.Position, 20)
                    If v Is Nothing Then Throw New InvalidOperationException("no car within 20 m")
                    v.Delete()
                    Engine.Log("world", "the " & Describe(v) & " is gone")
                    Engine.RunFrame()
                Case "drive"
                    If Hero.CurrentVehicle Is Nothing Then Throw New InvalidOperationException("the player is on foot")
                    Hero.CurrentVehicle.Speed = Num(w(1))
                    Engine.RunFrame()
                Case "clock"
                    Dim t As TimeSpan = TimeSpan.Parse(w(1), CultureInfo.InvariantCulture)
                    World.DayTimeMs = t.TotalMilliseconds
                    Engine.RunFrame()
                Case "wanted"
                    World.ThePlayer.WantedLevel = CInt(Num(w(1)))
                    Engine.RunFrame()
                Case "waypoint"
                    If w(1).ToLowerInvariant() = "off" Then
                        World.Waypoint = Nothing
                    Else
                        World.Waypoint = New Blip(Offset(w, 1))
                    End If
                Case "frame"
                    Dim path As String = IO.Path.GetFullPath(IO.Path.Combine(WorkFolder, w(1)))
                    Engine.LastFrame.Save(path)
                    Engine.Log("frame", "saved " & path)
                Case "screen"
                    For Each s As String In Engine.LastFrame.Shown
                        Engine.Write("  screen: " & s)
                    Next
                Case "state"
                    PrintState()
                Case "natives"
                    SyncLock GTA.Native.Natives.Recorded
                        For Each n As String In GTA.Native.Natives.Recorded
                            Engine.Write("  native: " & n)
                        Next
                        GTA.Native.Natives.Recorded.Clear()
                    End SyncLock
                Case "call"
                    Dim parts As String() = w(1).Split("."c)
                    For Each r As ScriptRunner In Engine.Runners
                        If r.Script IsNot Nothing AndAlso r.Script.GetType().Name = parts(0) Then
                            Dim s As Script = r.Script
                            r.Run(Sub() s.GetType().GetMethod(parts(1)).Invoke(s, Nothing))
                        End If
                    Next
                    Engine.RunFrame()
                Case Else
                    Throw New ArgumentException("unknown action " & w(0))
            End Select
        End Sub

        Private Shared Function ParseKey(ByVal name As String) As Keys
            Dim k As Keys
            If Not [Enum].TryParse(name, True, k) Then Throw New ArgumentException("no key named " & name)
            Return k
        End Function

        Private Shared Sub PrintState()
            Dim t As TimeSpan = World.CurrentDayTime
            Engine.Write(String.Format("state at {0:00}:{1:00}, game time {2} ms, wanted level {3}", t.Hours, t.Minutes, Engine.Now, World.ThePlayer.WantedLevel))
            Dim car As Vehicle = Hero.CurrentVehicle
            Engine.Write("  player: at " & Hero.Position.ToString() & If(car Is Nothing, ", on foot", ", in " & Describe(car)) &
                         If(World.ThePlayer.Control, "", ", no control") & If(Hero.Shown, "", ", hidden") & If(Hero.Frozen, ", frozen", "") & ", health " & Hero.Life)
            For Each v As Vehicle In World.Vehicles
                If Not v.Alive Then Continue For
                Dim doors As New List(Of String)
                For i As Integer = 0 To 5
                    If v.Doors(i).Angle > 0 Then doors.Add(CType(i, VehicleDoor).ToString() & " " & v.Doors(i).Angle.ToString("0.00", CultureInfo.InvariantCulture))
                Next
                Dim extras As New List(Of String)
                For i As Integer = 0 To 9
                    If v.ExtraParts(i).Enabled Then extras.Add(i.ToString())
                Next
                Engine.Write(String.Format(CultureInfo.InvariantCulture, "  car {0} at {1} heading {2:0} speed {3:0.0} engine {4}, {5}{6}, doors open: {7}, extras: {8}, dirt {9:0.00}{10}",
                    Describe(v), v.Position, v.Heading, v.Speed, If(v.Engine, "on", "off"), If(v.Shown, "visible", "hidden"), If(v.Frozen, ", frozen", ""),
                    If(doors.Count = 0, "none", String.Join(", ", doors)), String.Join(" ", extras), v.Dirt, If(v.Locked <> 0, ", locked", "") & If(v.Collision, "", ", no collision") & If(v.AttachedTo Is Nothing, "", ", attached to " & Describe(v.AttachedTo))))
            Next
            For Each p As Ped In World.Peds
                If Not p.Alive OrElse p Is Hero Then Continue For
                Dim wears As New List(Of String)
                For Each c As KeyValuePair(Of Integer, Integer) In p.Components
                    wears.Add(CType(c.Key, PedComponent).ToString() & " " & c.Value)
                Next
                Engine.Write("  ped " & p.Model.ToString() & " at " & p.Position.ToString() & If(p.CurrentVehicle Is Nothing, "", " in " & Describe(p.CurrentVehicle)) &
                             If(p.Shown, "", ", hidden") & If(wears.Count = 0, "", ", wears " & String.Join(", ", wears)))
            Next
            For Each c As Camera In World.Cameras
                If c.Alive AndAlso c.Active Then Engine.Write("  camera active" & If(c.Target Is Nothing, "", ", looking at " & Describe(c.Target)))
            Next
            For Each o As GTA.Object In World.Objects
                If o.Alive Then Engine.Write("  object " & o.ObjectModel.ToString() & If(o.AttachedTo Is Nothing, " at " & o.Position.ToString(), " on " & Describe(o.AttachedTo)) & If(o.Shown, "", ", hidden"))
            Next
            Engine.Write("  effects running: " & GTA.Native.Natives.ActiveEffects)
        End Sub

        Private Shared Function Describe(ByVal v As Vehicle) As String
            Return v.Model.ToString() & "#" & v.Handle
        End Function

        Private Shared Sub CopyFolder(ByVal source As String, ByVal target As String)
            IO.Directory.CreateDirectory(target)
            If Not IO.Directory.Exists(source) Then Return
            For Each f As String In IO.Directory.GetFiles(source)
                IO.File.Copy(f, IO.Path.Combine(target, IO.Path.GetFileName(f)))
            Next
            For Each d As String In IO.Directory.GetDirectories(source)
                CopyFolder(d, IO.Path.Combine(target, IO.Path.GetFileName(d)))
            Next
        End Sub
    End Class

    Public Module Program
        ''' <summary>GTA.exe GAMEFOLDER PLAYFILE [PLUGIN]</summary>
        Public Function Main(ByVal args As String()) As Integer
            If args.Length < 2 Then
                Console.Error.WriteLine("usage: GTA.exe GAMEFOLDER PLAYFILE [PLUGIN.dll]")
                Return 2
            End If
            Dim plugin As String = If(args.Length > 2, args(2), IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TimeTravel.dll"))
            Dim text As String = IO.File.ReadAllText(args(1))
            Dim s As New Session()
            s.Start(args(0), plugin, True)
            s.Play(text)
            Return 0
        End Function
    End Module

End Namespace
