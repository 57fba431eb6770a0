' Stand-in for the game host's settings file: an INI file ([Section], Key=Value) in the game
' folder. Sections and keys are case-insensitive, keys are read and written by their names, and
' every script that opens the same file shares one copy of it. Load re-reads it, Save writes it.

Namespace GTA

    Public Class SettingsFile
        Private Shared ReadOnly Opened As New Dictionary(Of String, SettingsFile)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly Path As String
        Private ReadOnly Sections As New List(Of KeyValuePair(Of String, List(Of String())))

        Private Sub New(ByVal fullPath As String)
            Path = fullPath
        End Sub

        Public Shared Function Open(ByVal filename As String) As SettingsFile
            Dim full As String = IO.Path.GetFullPath(IO.Path.Combine(Engine.GameFolder, filename.Replace("\"c, IO.Path.DirectorySeparatorChar)))
            SyncLock Opened
                If Not Opened.ContainsKey(full) Then
                    Opened(full) = New SettingsFile(full)
                    Opened(full).Load()
                End If
                Return Opened(full)
            End SyncLock
        End Function

        Public Sub Load()
            Sections.Clear()
            If Not IO.File.Exists(Path) Then Return
            Dim current As List(Of String()) = Section("", True)
            For Each raw As String In IO.File.ReadAllLines(Path)
                Dim line As String = raw.Trim()
                If line = "" OrElse line.StartsWith(";") OrElse line.StartsWith("#") Then Continue For
                If line.StartsWith("[") AndAlso line.EndsWith("]") Then
                    current = Section(line.Substring(1, line.Length - 2).Trim(), True)
                ElseIf line.Contains("=") Then
                    Dim at As Integer = line.IndexOf("="c)
                    Put(current, line.Substring(0, at).Trim(), line.Substring(at + 1).Trim())
                End If
            Next
        End Sub

        Public Sub Save()
            Dim lines As New List(Of String)
            For Each s As KeyValuePair(Of String, List(Of String())) In Sections
                If s.Value.Count = 0 Then Continue For
                If s.Key <> "" Then lines.Add("[" & s.Key & "]")
                For Each kv As String() In s.Value
                    lines.Add(kv(0) & "=" & kv(1))
                Next
                lines.Add("")
            Next
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(Path))
            IO.File.WriteAllLines(Path, lines)
        End Sub

        Public Function GetValueKey(ByVal name As String, ByVal sectionName As String, ByVal defaultValue As Keys) As Keys
            Dim v As String = Value(name, sectionName)
            Dim k As Keys
            If v IsNot Nothing AndAlso [Enum].TryParse(v, True, k) Then Return k
            Return defaultValue
        End Function

        ''' <summary>A value saved as True or False reads as -1 or 0, as CInt gives them.</summary>
        Public Function GetValueInteger(ByVal name As String, ByVal sectionName As String, ByVal defaultValue As Integer) As Integer
            Dim v As String = Value(name, sectionName)
            Dim i As Integer
            Dim b As Boolean
            If v Is Nothing Then Return defaultValue
            If Integer.TryParse(v, Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture, i) Then Return i
            If Boolean.TryParse(v, b) Then Return CInt(b)
            Return defaultValue
        End Function

        Public Sub SetValue(ByVal name As String, ByVal sectionName As String, ByVal value As String)
            Put(Section(sectionName, True), name, value)
        End Sub

        Public Sub SetValue(ByVal name As String, ByVal sectionName As String, ByVal value As Integer)
            SetValue(name, sectionName, value.ToString(Globalization.CultureInfo.InvariantCulture))
        End Sub

        Public Sub SetValue(ByVal name As String, ByVal sectionName As String, ByVal value As Boolean)
            SetValue(name, sectionName, value.ToString())
        End Sub

        Private Function Value(ByVal name As String, ByVal sectionName As String) As String
            Dim s As List(Of String()) = Section(sectionName, False)
            If s Is Nothing Then Return Nothing
            For Each kv As String() In s
                If String.Equals(kv(0), name, StringComparison.OrdinalIgnoreCase) Then Return kv(1)
            Next
            Return Nothing
        End Function

        Private Function Section(ByVal sectionName As String, ByVal create As Boolean) As List(Of String())
            For Each s As KeyValuePair(Of String, List(Of String())) In Sections
                If String.Equals(s.Key, sectionName, StringComparison.OrdinalIgnoreCase) Then Return s.Value
            Next
            If Not create Then Return Nothing
            Dim added As New List(Of String())
            Sections.Add(New KeyValuePair(Of String, List(Of String()))(sectionName, added))
            Return added
        End Function

        Private Shared Sub Put(ByVal s As List(Of String()), ByVal name As String, ByVal value As String)
            For Each kv As String() In s
                If String.Equals(kv(0), name, StringComparison.OrdinalIgnoreCase) Then
                    kv(1) = value
                    Return
                End If
            Next
            s.Add(New String() {name, value})
        End Sub
    End Class

End Namespace
