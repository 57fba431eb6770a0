' Lets the player on foot swap the hook accessory on a nearby DELONE time machine, provided the
' active time machine exists. Each tick it looks for the closest vehicle within 5 units. If that
' vehicle is a time machine of the DELONE model and the player stands within 0.5 units of a point
' beside it, a prompt is shown and the Action key toggles extras 2 and 3. A shared tick cooldown
' stops one key hold from toggling repeatedly.
Imports GTA

''' <summary>
''' Lets the player on foot swap the hook accessory by standing at a fixed point beside the nearest
''' DELONE time machine.
''' </summary>
Public Class DeloreanControl
    Inherits Script
    ''' <summary>
    ''' Counts ticks, not milliseconds, before another toggle is allowed. It is set to 80 by a
    ''' toggle, counts down only on ticks spent beside a DELONE time machine, and is clamped to zero
    ''' if it ever goes negative.
    ''' </summary>
    Public Shared KeyCoolDown As Integer = 0
    Public Shared HookKept As Boolean = False
    Public Sub New()
        Interval = 1
    End Sub
    Public Sub DeloreanBase_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Tick
        If Exists(CarStructure.DeLoreans.List(CarStructure.DeLoreans.ActiveCar).Car) Then
            If Not Player.Character.isSittingInVehicle Then
                Dim v As Vehicle = World.GetClosestVehicle(Player.Character.Position, 5)
                If v = Nothing Then
                    Exit Sub
                End If
                If CarStructure.isTimeMachine(v) Then
                    If v.Model = My.Settings.DELONE Then
                        If KeyCoolDown > 0 Then
                            KeyCoolDown -= 1
                        ElseIf KeyCoolDown < 0 Then
                            KeyCoolDown = 0
                        End If
                        ' The spot is 1.1 units to the side and 0.55 up in v's local frame.
                        Dim pos As Vector3 = v.GetOffsetPosition(New Vector3(1.1, 0, 0.55))
                        If Player.Character.Position.DistanceTo(pos) <= 0.5 Then
                            If Not HookKept AndAlso v.Extras(2).Enabled Then
                                If KeyCoolDown = 0 Then
                                    NativeCalls.Msg("Press Action key to mount the hook", 100, False, False)
                                End If
                            ElseIf v.Extras(3).Enabled Then
                                If KeyCoolDown = 0 Then
                                    NativeCalls.Msg("Press Action key to unmount the hook", 100, False, False)
                                End If
                            End If
                            ' After a press, KeyCoolDown is 80, so both the prompts and further
                            ' presses are ignored for the next 80 ticks spent near the car.
                            If Game.isGameKeyPressed(GameKey.Action) AndAlso KeyCoolDown = 0 Then
                                KeyCoolDown = 80
                                ' Extras 2 and 3 act as two exclusive states that are swapped. If
                                ' neither is enabled, the press only starts the cooldown.
                                If v.Extras(2).Enabled Then
                                    v.Extras(2).Enabled = False
                                    v.Extras(3).Enabled = True
                                ElseIf v.Extras(3).Enabled Then
                                    v.Extras(3).Enabled = False
                                    v.Extras(2).Enabled = True
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub
End Class
