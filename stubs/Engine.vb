' Stand-in for the game host: its clock, the frame loop that fires every script's events, the
' routing of script commands, and what the player sees and hears, printed as lines.

Namespace GTA

    Friend NotInheritable Class Engine
        ''' <summary>
        ''' Each frame moves the clock on by this fixed 25 ms, whereas the game's frame time varies
        ''' with its frame rate.
        ''' </summary>
        Friend Const FrameMs As Integer = 25
        Friend Shared Now As Long
        Friend Shared GameFolder As String = IO.Directory.GetCurrentDirectory()
        Friend Shared ReadOnly Runners As New List(Of ScriptRunner)
        Friend Shared ReadOnly KeysDown As New HashSet(Of Keys)
        Friend Shared ReadOnly GameKeysDown As New HashSet(Of GameKey)
        Friend Shared ReadOnly Pressed As New List(Of Keys)
        Friend Shared ReadOnly Released As New List(Of Keys)
        Friend Shared ReadOnly Output As New StringBuilder()
        Friend Shared Echo As Boolean
        Friend Shared LastFrame As New Graphics()
        Private Shared ReadOnly ErrorsSeen As New Dictionary(Of String, Integer)
        Private Shared ReadOnly Commands As New List(Of KeyValuePair(Of ScriptRunner, Action))

        <DllImport("winmm.dll")>
        Private Shared Function winmm_drain(ByVal out As StringBuilder, ByVal size As Integer) As Integer
        End Function

        Friend Shared Sub Log(ByVal kind As String, ByVal text As String)
            DrainSounds()
            Write(String.Format("[{0,7} ms] {1}: {2}", Now, kind, text))
        End Sub

        Friend Shared Sub Write(ByVal line As String)
            SyncLock Output
                Output.AppendLine(line)
            End SyncLock
            If Echo Then Console.WriteLine(line)
        End Sub

        Friend Shared Sub DrainSounds()
            Dim sb As New StringBuilder(65536)
            Do While winmm_drain(sb, sb.Capacity) > 0
                For Each cmd As String In sb.ToString().Split(ControlChars.Lf)
                    If cmd <> "" Then Write(String.Format("[{0,7} ms] sound: {1}", Now, cmd))
                Next
                sb.Clear()
            Loop
        End Sub

        ''' <summary>The first time a script throws a given error it is reported with the script's name.</summary>
        Friend Shared Sub ReportError(ByVal scriptName As String, ByVal ex As Exception)
            If TypeOf ex Is Reflection.TargetInvocationException AndAlso ex.InnerException IsNot Nothing Then ex = ex.InnerException
            Dim where As String = ""
            If ex.StackTrace IsNot Nothing Then
                For Each frame As String In ex.StackTrace.Split(ControlChars.Lf)
                    If frame.Contains("TimeTravel.") Then
                        where = " (" & frame.Trim() & ")"
                        Exit For
                    End If
                Next
            End If
            Dim msg As String = ex.GetType().Name & ": " & ex.Message & where
            Dim key As String = scriptName & msg
            If ErrorsSeen.ContainsKey(key) Then
                ErrorsSeen(key) += 1
            Else
                ErrorsSeen(key) = 1
                Log("error in script " & scriptName, msg)
            End If
        End Sub

        Friend Shared Sub WaitCurrent(ByVal ms As Integer)
            Dim r As ScriptRunner = ScriptRunner.Current
            If r Is Nothing Then
                RunFrames(Math.Max(1, CInt(Math.Ceiling(ms / FrameMs))))
            Else
                r.Suspend(ms)
            End If
        End Sub

        ''' <summary>The command waits until the sender's event has run, then runs as an event of the
        ''' script whose GUID bound it, on that script's own thread.</summary>
        Friend Shared Sub SendCommand(ByVal sender As Script, ByVal target As Guid, ByVal command As String, ByVal args As Object())
            For Each r As ScriptRunner In Runners
                If r.Script IsNot Nothing AndAlso r.Script.GUID = target AndAlso r.Script.Commands.ContainsKey(command) Then
                    Dim handler As ScriptCommandDelegate = r.Script.Commands(command)
                    Commands.Add(New KeyValuePair(Of ScriptRunner, Action)(r, Sub() handler(sender, args)))
                    Return
                End If
            Next
        End Sub

        ''' <summary>Runs a job of the script, then the script commands sent meanwhile; a command for a
        ''' script that is waiting stays queued until it can run.</summary>
        Private Shared Sub RunOn(ByVal r As ScriptRunner, ByVal job As Action)
            r.Run(job)
            DrainCommands()
        End Sub

        Private Shared Sub DrainCommands()
            Dim kept As New List(Of KeyValuePair(Of ScriptRunner, Action))
            Do While Commands.Count > 0
                Dim c As KeyValuePair(Of ScriptRunner, Action) = Commands(0)
                Commands.RemoveAt(0)
                If c.Key.Waiting Then kept.Add(c) Else c.Key.Run(c.Value)
            Loop
            Commands.AddRange(kept)
        End Sub

        Friend Shared Sub RunFrames(ByVal count As Integer)
            For i As Integer = 1 To count
                RunFrame()
            Next
        End Sub

        Friend Shared Sub RunFrame()
            Now += FrameMs
            World.Advance(FrameMs)
            For Each r As ScriptRunner In Runners.ToArray()
                r.ResumeIfDue()
                DrainCommands()
            Next
            For Each k As Keys In Pressed.ToArray()
                For Each r As ScriptRunner In Runners.ToArray()
                    Dim s As Script = r.Script
                    If s IsNot Nothing Then RunOn(r, Sub() s.RaiseKeyDown(k))
                Next
            Next
            Pressed.Clear()
            For Each r As ScriptRunner In Runners.ToArray()
                Dim s As Script = r.Script
                If s Is Nothing Then Continue For
                ' Because time only moves in whole 25 ms frames, a script's Interval is in effect
                ' rounded up to a multiple of 25 ms, and an Interval under 25 ms still ticks at
                ' most once a frame.
                If Now - s.LastTick >= s.Interval AndAlso Not r.Waiting Then
                    s.LastTick = Now
                    RunOn(r, AddressOf s.RaiseTick)
                End If
                For Each t As Timer In r.Timers.ToArray()
                    If t.IsDue() AndAlso Not r.Waiting Then RunOn(r, AddressOf t.Fire)
                Next
            Next
            Dim frame As New Graphics()
            For Each r As ScriptRunner In Runners.ToArray()
                Dim s As Script = r.Script
                If s IsNot Nothing Then RunOn(r, Sub() s.RaisePerFrameDrawing(frame))
            Next
            LastFrame = frame
            For Each k As Keys In Released
                KeysDown.Remove(k)
            Next
            Released.Clear()
            DrainSounds()
        End Sub

        ''' <summary>Creates every script of the plug-in, in the order of their type names.</summary>
        Friend Shared Sub LoadScripts(ByVal plugin As Reflection.Assembly)
            Dim types As New List(Of Type)
            For Each t As Type In plugin.GetTypes()
                If t.IsSubclassOf(GetType(Script)) AndAlso Not t.IsAbstract Then types.Add(t)
            Next
            types.Sort(Function(a, b) StringComparer.OrdinalIgnoreCase.Compare(a.Name, b.Name))
            For Each t As Type In types
                Dim r As New ScriptRunner(t.FullName)
                Runners.Add(r)
                Dim scriptType As Type = t
                r.Run(Sub() r.Script = DirectCast(Activator.CreateInstance(scriptType), Script))
                If r.Script IsNot Nothing Then Log("script", "created " & t.FullName)
            Next
        End Sub
    End Class

End Namespace
