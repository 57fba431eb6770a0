Imports GTA

''' <summary>
''' Doc's truck: the parts that the menu deletes and the remote control looks for, and its keys.
''' Nothing spawns the truck yet, so the parts stay Nothing.
''' </summary>
Public Class Truck
    Inherits Script

    Public Shared PlutoCase As GTA.Object
    Public Shared o_backdoor As GTA.Object
    Public Shared o_ramps As GTA.Object
    Public Shared o_rods As GTA.Object
    Public Shared o_stabilizers As GTA.Object
    Public Shared o_doorleft As GTA.Object
    Public Shared o_doorright As GTA.Object
    Public Shared tAttachStart As Boolean = False

    Public Sub New()
        CarStructure.ConfFile = SettingsFile.Open("common\data\tt_settings.dat")
        CarStructure.ConfFile.Load()
        TTKeys.TruckRamp = CarStructure.ConfFile.GetValueKey("TruckRamp", "KEYS", Keys.None)
        TTKeys.TruckLights = CarStructure.ConfFile.GetValueKey("TruckLights", "KEYS", Keys.None)
        TTKeys.TruckGarage = CarStructure.ConfFile.GetValueKey("TruckGarage", "KEYS", Keys.None)
    End Sub

    ''' <summary>
    ''' TTKey is matched against the current bindings; the key is saved under that binding's name
    ''' in the KEYS section. The caller sets the binding itself.
    ''' </summary>
    Public Shared Sub UpdateKey(ByVal NewKey As Keys, ByVal TTKey As Keys)
        If TTKey = TTKeys.TruckRamp Then
            Msg("Open/close ramp: " & NewKey.ToString, 5000, False, False)
            ConfFile.SetValue("TruckRamp", "KEYS", NewKey.ToString)
            ConfFile.Save()
        ElseIf TTKey = TTKeys.TruckLights Then
            Msg("Lights On/OFF: " & NewKey.ToString, 5000, False, False)
            ConfFile.SetValue("TruckLights", "KEYS", NewKey.ToString)
            ConfFile.Save()
        ElseIf TTKey = TTKeys.TruckGarage Then
            Msg("Conversion Garage: " & NewKey.ToString, 5000, False, False)
            ConfFile.SetValue("TruckGarage", "KEYS", NewKey.ToString)
            ConfFile.Save()
        End If
    End Sub
End Class
