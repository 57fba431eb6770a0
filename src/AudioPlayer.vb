' Drives sound playback through the Windows MCI string interface in winmm.dll, where each open
' file is addressed by an alias. Play opens a file from pc\audio\TTAudio\ and starts it.
' StopAudio, PauseAudio and ResumeAudio send their command to that alias, so they must receive the
' exact string that was given to Play.
Imports System.Runtime.InteropServices
Imports System.Text

Public Class AudioPlayer
    Inherits GTA.Script
    Public Shared Sub StopAudio(ByVal Sound As String)
        mciSendString("stop " & Sound, Nothing, 0, IntPtr.Zero)
    End Sub
    Public Shared Sub PauseAudio(ByVal sound As String)
        mciSendString("pause " & sound, Nothing, 0, IntPtr.Zero)
    End Sub
    Public Shared Sub ResumeAudio(ByVal sound As String)
        mciSendString("resume " & sound, Nothing, 0, IntPtr.Zero)
    End Sub
    Public Shared Sub Play(ByVal Sound As String, Optional ByVal [alias] As String = "")
        ' The optional alias argument is replaced by the sound path, so the path itself always
        ' serves as the MCI alias.
        [alias] = Sound
        ' Closing first lets a sound that is still open restart from the beginning.
        mciSendString("close " + [alias], Nothing, 0, IntPtr.Zero)
        mciSendString("open ""pc\audio\TTAudio\" & Sound & """ alias " & [alias], Nothing, 0, IntPtr.Zero)
        mciSendString("play " + [alias], Nothing, 0, IntPtr.Zero)
    End Sub
    <DllImport("winmm.dll")> _
    Private Shared Function mciSendString(ByVal lpszCommand As String, ByVal lpszReturnString As StringBuilder, ByVal cchReturn As Integer, ByVal hwndCallback As IntPtr) As Integer
    End Function
    <DllImport("winmm.dll", SetLastError:=True, CharSet:=CharSet.Ansi, ExactSpelling:=True, CallingConvention:=CallingConvention.StdCall)> _
    Public Shared Function waveOutGetVolume(ByVal hwo As IntPtr, ByRef dwVolume As UInt32) As Integer
    End Function
    <DllImport("winmm.dll", SetLastError:=True, CharSet:=CharSet.Ansi, ExactSpelling:=True, CallingConvention:=CallingConvention.StdCall)> _
    Public Shared Function waveOutSetVolume(ByVal hwo As IntPtr, ByVal dwVolume As UInt32) As Integer
    End Function
End Class
