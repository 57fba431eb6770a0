Imports GTA

''' <summary>
''' Marty's character: the default components read from the settings file and the clothes that
''' the remote control's stand-in ped wears.
''' </summary>
Public Class BTTFpeds
    Public Shared JacketDefault As Integer
    Public Shared LowerBodyDefault As Integer
    Public Shared FaceDefault As Integer
    Public Shared GlassesDefault As Integer
    Public Shared EraDefault As String = "1985"

    Public Enum MartyClothes
        RedVest_1985 = 1
    End Enum

    Public Shared Sub SetCharComponentVariation(ByVal ped As Ped, ByVal component As PedComponent, ByVal value As Integer, ByVal texture As Integer)
        GTA.Native.Function.Call("SET_CHAR_COMPONENT_VARIATION", ped, component, value, texture)
    End Sub
End Class
