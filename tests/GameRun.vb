''' <summary>
''' One run of the game: the host stand-in, in an application domain of its own, loads the built
''' plug-in from a game folder as the start does, and plays lines of player input.
''' </summary>
Public Class GameRun
    Implements IDisposable

    Public ReadOnly Folder As String
    Private ReadOnly Domain As AppDomain
    Private ReadOnly Session As GameHost.Session

    ''' <summary>A new game folder, or, to restart, the folder of an earlier run.</summary>
    Public Sub New(Optional ByVal gameFolder As String = Nothing)
        Folder = If(gameFolder, IO.Path.Combine(IO.Path.GetTempPath(), "tt-" & Guid.NewGuid().ToString("N")))
        Dim setup As New AppDomainSetup()
        setup.ApplicationBase = AppDomain.CurrentDomain.BaseDirectory
        Domain = AppDomain.CreateDomain("game", Nothing, setup)
        Session = CType(Domain.CreateInstanceAndUnwrap("GTA", "GameHost.Session"), GameHost.Session)
        Session.Start(Folder, IO.Path.Combine(setup.ApplicationBase, "TimeTravel.dll"), False)
    End Sub

    ''' <summary>Plays the lines and returns what the player saw and heard meanwhile.</summary>
    Public Function Play(ByVal lines As String) As String
        Return Session.Play(lines)
    End Function

    Public Function Saved(ByVal file As String) As String
        Return IO.File.ReadAllText(IO.Path.Combine(Folder, "common", "data", file))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        AppDomain.Unload(Domain)
    End Sub
End Class
