Imports GTA

''' <summary>
''' Switches a hover-capable time machine between driving and hovering. While a car hovers, its
''' struts and wheel parts stand attached to it, made and removed here.
''' </summary>
Public Class Hover
    Inherits Script

    ''' <summary>
    ''' The DELHOV tachometer needle's angle, which Trainer draws.
    ''' </summary>
    Public Shared RPM As Double

    Public Sub New()
        GUID = My.Settings.HoverGUID
        CarStructure.ConfFile = SettingsFile.Open("common\data\tt_settings.dat")
        CarStructure.ConfFile.Load()
        TTKeys.HoverMode = CarStructure.ConfFile.GetValueKey("HoverMode", "KEYS", Keys.None)
        BindScriptCommand("switchnoanim", AddressOf SwitchNoAnim)
    End Sub

    Public Shared Sub UpdateKey(ByVal NewKey As Keys)
        NativeCalls.Msg("Hover Mode Switch: " & NewKey.ToString, 5000, False, False)
        TTMenu.RedefKeyMenu.updateDescription("4", "  Hover Mode Switch: " & NewKey.ToString)

        CarStructure.ConfFile.SetValue("HoverMode", "KEYS", NewKey.ToString)
        CarStructure.ConfFile.Save()

        TTKeys.HoverMode = NewKey
    End Sub

    ''' <summary>
    ''' While the player sits in a DELHOV, RPM is the needle's angle from the engine's RPM, turned
    ''' as Trainer turns it for the other models.
    ''' </summary>
    Private Sub Hover_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Tick
        If Player.Character.isSittingInVehicle AndAlso Player.Character.CurrentVehicle.Model = My.Settings.DELHOV Then
            Dim EngineRPM As Double = EngineState.GetEngineRPM(Player.Character.CurrentVehicle)
            RPM = EngineRPM * (Math.PI * (1.3F * EngineRPM))
        End If
    End Sub

    Private Sub HoverMode_KeyDown(ByVal sender As Object, ByVal e As GTA.KeyEventArgs) Handles Me.KeyDown
        If e.Key = TTKeys.HoverMode AndAlso CarStructure.DeLoreans.CarCount > 0 Then
            With CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar)
                If Player.Character.isSittingInVehicle(.Car) AndAlso (.Car.Model = My.Settings.DELTWO Or .Car.Model = My.Settings.DELHOV) Then
                    SwitchHover(CarStructure.DeLoreans.ActiveCar)
                    If .Hover Then
                        AudioPlayer.Play(Sounds.HoverON, "")
                    Else
                        AudioPlayer.Play(Sounds.HoverOFF, "")
                    End If
                End If
            End With
        End If
    End Sub

    Private Sub SwitchNoAnim(ByVal sender As Script, ByVal Parameter As Object())
        SwitchHover(Parameter(0))
    End Sub

    ''' <summary>
    ''' Turns the car's hover state over. Hovering makes the four parts that ShowCar shows and
    ''' hides and attaches them to the car; landing deletes them.
    ''' </summary>
    Public Shared Sub SwitchHover(ByVal ind As Integer)
        With CarStructure.DeLoreans.List(ind)
            If .Hover Then
                .StrutsLeft.Delete()
                .StrutsRight.Delete()
                .WheelsLeft.Delete()
                .WheelsRight.Delete()
                .Hover = False
            Else
                .StrutsLeft = HoverPart("StrutsLeft", .Car, New Vector3(-0.9, 0, -0.3), .Visible)
                .StrutsRight = HoverPart("StrutsRight", .Car, New Vector3(0.9, 0, -0.3), .Visible)
                .WheelsLeft = HoverPart("WheelsLeft", .Car, New Vector3(-0.9, 0, -0.5), .Visible)
                .WheelsRight = HoverPart("WheelsRight", .Car, New Vector3(0.9, 0, -0.5), .Visible)
                .Hover = True
            End If
        End With
    End Sub

    Private Shared Function HoverPart(ByVal model As String, ByVal car As Vehicle, ByVal offset As Vector3, ByVal visible As Boolean) As GTA.Object
        Dim part As GTA.Object = CarStructure.CreateObject(GTA.Native.Function.Call(Of Integer)("GET_HASH_KEY", model), car.GetOffsetPosition(offset), visible)
        CarStructure.AttachObjToCar(part, car, offset, New Vector3(0, 0, 0))
        Return part
    End Function
End Class
