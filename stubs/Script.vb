' Stand-in for the game host's script hook: the Script base class, GTA.Timer, the event
' arguments, and the scheduler that runs each script on a thread of its own, one at a time,
' so that Game.WaitInCurrentScript suspends only the calling script while the game goes on.

Namespace GTA

    Public Delegate Sub ScriptCommandDelegate(ByVal sender As Script, ByVal Parameter As Object())

    Public Class KeyEventArgs
        Inherits EventArgs
        Private ReadOnly PressedKey As Keys
        Friend Sub New(ByVal k As Keys)
            PressedKey = k
        End Sub
        Public ReadOnly Property Key As Keys
            Get
                Return PressedKey
            End Get
        End Property
    End Class

    Public Class GraphicsEventArgs
        Inherits EventArgs
        Private ReadOnly Frame As Graphics
        Friend Sub New(ByVal g As Graphics)
            Frame = g
        End Sub
        Public ReadOnly Property Graphics As Graphics
            Get
                Return Frame
            End Get
        End Property
    End Class

    ''' <summary>The object behind Script.Resources: the plug-in's own embedded art.</summary>
    Public Class ScriptResources
        Private ReadOnly Owner As Reflection.Assembly
        Friend Sub New(ByVal a As Reflection.Assembly)
            Owner = a
        End Sub
        Public Function GetTexture(ByVal name As String) As Texture
            For Each res As String In Owner.GetManifestResourceNames()
                If res.Equals(name, StringComparison.OrdinalIgnoreCase) OrElse res.EndsWith("." & name, StringComparison.OrdinalIgnoreCase) Then
                    Using s As IO.Stream = Owner.GetManifestResourceStream(res)
                        Return New Texture(name, New Drawing.Bitmap(s))
                    End Using
                End If
            Next
            Throw New IO.FileNotFoundException("Texture not found in the script's resources: " & name)
        End Function
    End Class

    Public Class Script
        Public Event Tick(ByVal sender As Object, ByVal e As EventArgs)
        Public Event KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Public Event PerFrameDrawing(ByVal sender As Object, ByVal e As GraphicsEventArgs)

        Private TickInterval As Integer
        Private ScriptGuid As Guid
        Private ReadOnly Art As ScriptResources
        Friend ReadOnly Commands As New Dictionary(Of String, ScriptCommandDelegate)(StringComparer.OrdinalIgnoreCase)
        Friend LastTick As Long

        Public Sub New()
            Art = New ScriptResources(Me.GetType().Assembly)
            LastTick = Engine.Now
        End Sub

        Public Property Interval As Integer
            Get
                Return TickInterval
            End Get
            Set(ByVal value As Integer)
                TickInterval = value
            End Set
        End Property

        Public Property GUID As Guid
            Get
                Return ScriptGuid
            End Get
            Set(ByVal value As Guid)
                ScriptGuid = value
            End Set
        End Property

        Public ReadOnly Property Player As Player
            Get
                Return World.ThePlayer
            End Get
        End Property

        Public ReadOnly Property Resources As ScriptResources
            Get
                Return Art
            End Get
        End Property

        ''' <summary>False for Nothing, a game object's own existence for a game object, True for any other value.</summary>
        Public Shared Function Exists(ByVal x As Object) As Boolean
            If x Is Nothing Then Return False
            If TypeOf x Is Entity Then Return DirectCast(x, Entity).Alive
            Return True
        End Function

        Public Function isKeyPressed(ByVal key As Keys) As Boolean
            Return Engine.KeysDown.Contains(key)
        End Function

        Public Sub Wait(ByVal ms As Integer)
            Engine.WaitCurrent(ms)
        End Sub

        Public Sub BindScriptCommand(ByVal command As String, ByVal handler As ScriptCommandDelegate)
            Commands(command) = handler
        End Sub

        Public Sub SendScriptCommand(ByVal target As Guid, ByVal command As String, ByVal ParamArray args As Object())
            Engine.SendCommand(Me, target, command, args)
        End Sub

        Friend Sub RaiseTick()
            RaiseEvent Tick(Me, EventArgs.Empty)
        End Sub
        Friend Sub RaiseKeyDown(ByVal k As Keys)
            RaiseEvent KeyDown(Me, New KeyEventArgs(k))
        End Sub
        Friend Sub RaisePerFrameDrawing(ByVal g As Graphics)
            RaiseEvent PerFrameDrawing(Me, New GraphicsEventArgs(g))
        End Sub
    End Class

    Public Class Timer
        Public Event Tick(ByVal sender As Object, ByVal e As EventArgs)
        Private Period As Integer
        Private Running As Boolean
        Friend LastFire As Long

        Public Sub New()
            If ScriptRunner.Current IsNot Nothing Then ScriptRunner.Current.Timers.Add(Me)
        End Sub
        Public Property Interval As Integer
            Get
                Return Period
            End Get
            Set(ByVal value As Integer)
                Period = value
            End Set
        End Property
        Public ReadOnly Property isRunning As Boolean
            Get
                Return Running
            End Get
        End Property
        Public Sub Start()
            Running = True
            LastFire = Engine.Now
        End Sub
        Public Sub [Stop]()
            Running = False
        End Sub
        Friend Function IsDue() As Boolean
            Return Running AndAlso Engine.Now - LastFire >= Period
        End Function
        Friend Sub Fire()
            LastFire = Engine.Now
            RaiseEvent Tick(Me, EventArgs.Empty)
        End Sub
    End Class

    ''' <summary>One script's thread. The host hands it a job and waits until the job ends or the
    ''' script waits; a waiting script takes no events until the host resumes it.</summary>
    Friend Class ScriptRunner
        <ThreadStatic> Friend Shared Current As ScriptRunner
        Friend ReadOnly Name As String
        Friend Script As Script
        Friend ReadOnly Timers As New List(Of Timer)
        Friend Waiting As Boolean
        Friend WakeAt As Long
        Private ReadOnly ToScript As New SemaphoreSlim(0)
        Private ReadOnly ToHost As New SemaphoreSlim(0)
        Private Job As Action

        Friend Sub New(ByVal scriptName As String)
            Name = scriptName
            Dim t As New Thread(AddressOf Work)
            t.IsBackground = True
            t.Start()
        End Sub

        Private Sub Work()
            Current = Me
            Do
                ToScript.Wait()
                Try
                    Job()
                Catch ex As Exception When Not TypeOf ex Is ThreadAbortException ' the run ends: no fault of the script
                    Engine.ReportError(Name, ex)
                End Try
                Job = Nothing
                ToHost.Release()
            Loop
        End Sub

        Friend Sub Run(ByVal a As Action)
            If Waiting Then Return
            Job = a
            ToScript.Release()
            ToHost.Wait()
        End Sub

        Friend Sub ResumeIfDue()
            If Waiting AndAlso Engine.Now >= WakeAt Then
                ToScript.Release()
                ToHost.Wait()
            End If
        End Sub

        Friend Sub Suspend(ByVal ms As Integer)
            Waiting = True
            WakeAt = Engine.Now + Math.Max(ms, 1)
            ToHost.Release()
            ToScript.Wait()
            Waiting = False
        End Sub
    End Class

End Namespace
