''' <summary>
''' One run of the game: the host stand-in, in an application domain of its own, loads the built
''' plug-in from a game folder as the start does, and plays lines of player input.
''' </summary>
Public Class GameRun
    Implements IDisposable

    Public ReadOnly Folder As String
    Private ReadOnly Domain As AppDomain
    Private ReadOnly Session As GameHost.Session

    ''' <summary>Stands beside a new time machine of the model, registers it with the refuel key, gets
    ''' in and waits for the engine.</summary>
    Public Shared Function InTimeMachine(ByVal model As String) As String
        Return Lines("car " & model & " 0 5", "walk car -0.05 -2.4 0.55", "press F", "enter", "wait 2000")
    End Function

    Public Shared Function Lines(ByVal ParamArray parts As String()) As String
        Return String.Join(vbLf, parts)
    End Function

    Public Shared Function Press(ByVal ParamArray keys As String()) As String
        Return String.Join(vbLf, Array.ConvertAll(keys, Function(k) "press " & k))
    End Function

    ''' <summary>Types a date on the keypad, one key a digit, and enters it.</summary>
    Public Shared Function Enter(ByVal digits As String) As String
        Dim keys As New List(Of String)
        For Each c As Char In digits
            keys.Add("NumPad" & c)
        Next
        keys.Add("Enter")
        Return Press(keys.ToArray()) & vbLf & "wait 500"
    End Function

    ''' <summary>The labels of one time circuits row as the last frame shows them (d destination,
    ''' p present, l last departed), colons left out: "11 0 5 1 9 5 5 am 0 6 0 0".</summary>
    Public Shared Function Row(ByVal screen As String, ByVal prefix As String) As String
        Dim parts As New List(Of String)
        For Each line As String In screen.Split(ControlChars.Lf)
            Dim at As Integer = line.IndexOf("sprite " & prefix & "_")
            If at < 0 OrElse line.Contains("colons") Then Continue For
            Dim start As Integer = at + ("sprite " & prefix & "_").Length
            parts.Add(line.Substring(start, line.IndexOf(".png") - start).Replace("n_", ""))
        Next
        Return String.Join(" ", parts)
    End Function

    ''' <summary>A new game folder, or, to restart, the folder of an earlier run; the scripts run
    ''' in the culture named, or in the machine's.</summary>
    Public Sub New(Optional ByVal gameFolder As String = Nothing, Optional ByVal culture As String = Nothing)
        Folder = If(gameFolder, IO.Path.Combine(IO.Path.GetTempPath(), "tt-" & Guid.NewGuid().ToString("N")))
        Dim setup As New AppDomainSetup()
        setup.ApplicationBase = AppDomain.CurrentDomain.BaseDirectory
        Domain = AppDomain.CreateDomain("game", Nothing, setup)
        If culture IsNot Nothing Then
            Domain.SetData("culture", culture)
            Domain.DoCallBack(AddressOf UseCulture)
        End If
        Session = CType(Domain.CreateInstanceAndUnwrap("GTA", "GameHost.Session"), GameHost.Session)
        Session.Start(Folder, IO.Path.Combine(setup.ApplicationBase, "TimeTravel.dll"), False)
    End Sub

    Private Shared Sub UseCulture()
        Globalization.CultureInfo.DefaultThreadCurrentCulture = New Globalization.CultureInfo(CStr(AppDomain.CurrentDomain.GetData("culture")))
    End Sub

    ''' <summary>Plays the lines and returns what the player saw and heard meanwhile.</summary>
    Public Function Play(ByVal ParamArray parts As String()) As String
        Return Session.Play(Lines(parts)).Replace(vbCr, "")
    End Function

    Public Function Saved(ByVal file As String) As String
        Return IO.File.ReadAllText(IO.Path.Combine(Folder, "common", "data", file)).Replace(vbCr, "")
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        AppDomain.Unload(Domain)
    End Sub
End Class
