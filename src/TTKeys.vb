' Holds keyboard bindings for RC, truck, Pluto and KITT actions as Shared Keys fields, so every
' instance reads the same value.
Imports System.Windows.Forms

''' <summary>
''' None of these fields has an initializer, so each binding stays Keys.None until some code assigns
''' it.
''' </summary>
Public Class TTKeys
    Inherits GTA.Script

    ' ### RC Mode ###
    Public Shared HoverMode As Keys
    Public Shared MenuOpen As Keys
    Public Shared FuelReload As Keys
    Public Shared TCsSwitch As Keys
    Public Shared ChangeMode As Keys
    Public Shared RCMode As Keys
    Public Shared RCcamera As Keys

    ' ### Truck Keys ###
    Public Shared TruckLights As Keys
    Public Shared TruckRamp As Keys
    Public Shared TruckGarage As Keys
    Public Shared TruckLoad As Keys

    ' Pluto
    Public Shared TakePluto As Keys

    ' ### KITT Keys ###
    Public Shared KittTurboBoost As Keys
    Public Shared KittHydraulic As Keys
    Public Shared KittFlip As Keys
    Public Shared KittAutoCruise As Keys
    Public Shared KittScanner As Keys
    Public Shared KittSuperPursuitMode As Keys
    Public Shared KittUseWeapon As Keys
    ''' <summary>
    ''' Selecting a KITT weapon and using it have separate keys.
    ''' </summary>
    Public Shared KittSelectWeapon As Keys
End Class
