Imports GTA

''' <summary>
''' Holds the time machines' registry: "newcar" adds a time machine to CarStructure.DeLoreans and
''' makes it the active car, "deletecar" takes one out. It keeps the present date in
''' My.Settings.CurData and saves cars to, and loads them from, the saved-cars file.
''' </summary>
Public Class Main
    Inherits Script

    Private SavedCarsLoaded As Boolean = False

    Public Sub New()
        GUID = My.Settings.MainGUID
        ' The list always has one free entry past the last car, which DeleteCarSub reads.
        ReDim CarStructure.DeLoreans.List(0)
        CarStructure.ConfFile = SettingsFile.Open("common\data\tt_settings.dat")
        CarStructure.ConfFile.Load()
        My.Settings.CurMonth = CarStructure.ConfFile.GetValueInteger("CurMonth", "Settings", My.Settings.CurMonth)
        My.Settings.CurDay = CarStructure.ConfFile.GetValueInteger("CurDay", "Settings", My.Settings.CurDay)
        My.Settings.CurYear = CarStructure.ConfFile.GetValueInteger("CurYear", "Settings", My.Settings.CurYear)
        UpdateCurData()
        CarStructure.SavedCarsFile = SettingsFile.Open("common\data\tt_savedcars.dat")
        CarStructure.SavedCarsFile.Load()
        BindScriptCommand("newcar", AddressOf NewCar)
        BindScriptCommand("deletecar", AddressOf DeleteCar)
    End Sub

    Private Sub Main_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Tick
        If Not SavedCarsLoaded Then
            SavedCarsLoaded = True
            LoadSavedCars()
        End If
        UpdateCurData()
        ' The active car follows the registered car the player sits in.
        If Player.Character.isSittingInVehicle Then
            Dim ind As Integer = CarStructure.isInDeloreans(Player.Character.CurrentVehicle)
            If ind <> -1 Then CarStructure.DeLoreans.ActiveCar = ind
        End If
    End Sub

    ''' <summary>
    ''' Month, day and year of the present, then the game clock's time as TCs.GetTime forms it.
    ''' </summary>
    Private Shared Sub UpdateCurData()
        My.Settings.CurData = Format(My.Settings.CurMonth, "00") & Format(My.Settings.CurDay, "00") & Format(My.Settings.CurYear, "0000") &
            TCs.GetTime(Format(World.CurrentDayTime.Hours, "00"), Format(World.CurrentDayTime.Minutes, "00"))
    End Sub

    Private Sub NewCar(ByVal sender As Script, ByVal Parameter As Object())
        Dim Veh As Vehicle = Parameter(0)
        If CarStructure.isInDeloreans(Veh) = -1 Then AddCar(Veh)
    End Sub

    Private Sub DeleteCar(ByVal sender As Script, ByVal Parameter As Object())
        TTMenu.DeleteCarSub(Parameter(0))
    End Sub

    ''' <summary>
    ''' Adds the car as the last entry, made afresh, and makes it the active car. Its arrays are
    ''' sized for the highest index the effects use, and its time circuits start at their own default.
    ''' </summary>
    Public Shared Function AddCar(ByVal Veh As Vehicle) As Integer
        With CarStructure.DeLoreans
            ReDim Preserve .List(.CarCount + 1)
            .List(.CarCount) = New CarStructure.CarProp()
            With .List(.CarCount)
                .Car = Veh
                .Model = Veh.Model
                .Visible = True
                .Position = Veh.Position
                .LastPosition = Veh.Position
                ReDim .Sparks(7)
                ReDim .WheelFires(3)
                ReDim .Steam(7)
                ReDim .FireLeft(80)
                ReDim .FireRight(80)
                .DestData = "110519550600A"
                .DestHour = "06"
                .DestMinute = "00"
                .LastData = ""
            End With
            .ActiveCar = .CarCount
            .CarCount += 1
            Return .ActiveCar
        End With
    End Function

    ''' <summary>
    ''' Saves the car at index ind as the last one in the saved-cars file: its model, place,
    ''' heading, destination and last departed dates and Full. Only integers are stored.
    ''' </summary>
    Public Shared Sub SingleSaveDel(ByVal ind As Integer)
        Dim count As Integer = CarStructure.SavedCarsFile.GetValueInteger("Count", "SavedCars", 0) + 1
        Dim section As String = "Car" & count
        With CarStructure.DeLoreans.List(ind)
            CarStructure.SavedCarsFile.SetValue("Model", section, .Car.Model.Hash)
            CarStructure.SavedCarsFile.SetValue("X", section, CInt(.Car.Position.X * 100))
            CarStructure.SavedCarsFile.SetValue("Y", section, CInt(.Car.Position.Y * 100))
            CarStructure.SavedCarsFile.SetValue("Z", section, CInt(.Car.Position.Z * 100))
            CarStructure.SavedCarsFile.SetValue("Heading", section, CInt(.Car.Heading * 100))
            SaveDate(section, "Dest", CarStructure.getData(.DestData))
            If .LastData = "" Then
                CarStructure.SavedCarsFile.SetValue("LastYear", section, 0)
            Else
                SaveDate(section, "Last", CarStructure.getData(.LastData))
            End If
            CarStructure.SavedCarsFile.SetValue("Full", section, .Full)
        End With
        CarStructure.SavedCarsFile.SetValue("Count", "SavedCars", count)
        CarStructure.SavedCarsFile.Save()
        NativeCalls.Msg("Delorean saved", 3000, False, False)
    End Sub

    Public Shared Sub DeleteLastSavedDel()
        Dim count As Integer = CarStructure.SavedCarsFile.GetValueInteger("Count", "SavedCars", 0)
        If count = 0 Then
            NativeCalls.Msg("No Delorean saved", 3000, False, False)
        Else
            CarStructure.SavedCarsFile.SetValue("Count", "SavedCars", count - 1)
            CarStructure.SavedCarsFile.Save()
            NativeCalls.Msg("Last Delorean saved deleted", 3000, False, False)
        End If
    End Sub

    Private Shared Sub SaveDate(ByVal section As String, ByVal name As String, ByVal d As Date)
        CarStructure.SavedCarsFile.SetValue(name & "Year", section, d.Year)
        CarStructure.SavedCarsFile.SetValue(name & "Month", section, d.Month)
        CarStructure.SavedCarsFile.SetValue(name & "Day", section, d.Day)
        CarStructure.SavedCarsFile.SetValue(name & "Hour", section, d.Hour)
        CarStructure.SavedCarsFile.SetValue(name & "Minute", section, d.Minute)
    End Sub

    ''' <summary>
    ''' The date saved under name, in the time circuits' form (MMDDYYYYhhmm and A or P).
    ''' </summary>
    Private Shared Function LoadDate(ByVal section As String, ByVal name As String) As String
        Return Format(CarStructure.SavedCarsFile.GetValueInteger(name & "Month", section, 1), "00") &
            Format(CarStructure.SavedCarsFile.GetValueInteger(name & "Day", section, 1), "00") &
            Format(CarStructure.SavedCarsFile.GetValueInteger(name & "Year", section, 1985), "0000") &
            TCs.GetTime(Format(CarStructure.SavedCarsFile.GetValueInteger(name & "Hour", section, 0), "00"), Format(CarStructure.SavedCarsFile.GetValueInteger(name & "Minute", section, 0), "00"))
    End Function

    ''' <summary>
    ''' Each saved car stands in the world again where it was saved, registered with its dates.
    ''' </summary>
    Private Sub LoadSavedCars()
        For c As Integer = 1 To CarStructure.SavedCarsFile.GetValueInteger("Count", "SavedCars", 0)
            Dim section As String = "Car" & c
            Dim model As Integer = CarStructure.SavedCarsFile.GetValueInteger("Model", section, 0)
            GTA.Native.Function.Call("REQUEST_MODEL", model)
            Do
                Game.WaitInCurrentScript(1)
            Loop While Not GTA.Native.Function.Call(Of Boolean)("HAS_MODEL_LOADED", model)
            Dim Veh As Vehicle = World.CreateVehicle(model, New Vector3(CarStructure.SavedCarsFile.GetValueInteger("X", section, 0) / 100,
                CarStructure.SavedCarsFile.GetValueInteger("Y", section, 0) / 100, CarStructure.SavedCarsFile.GetValueInteger("Z", section, 0) / 100))
            Veh.Heading = CarStructure.SavedCarsFile.GetValueInteger("Heading", section, 0) / 100
            Dim ind As Integer = AddCar(Veh)
            With CarStructure.DeLoreans.List(ind)
                .DestData = LoadDate(section, "Dest")
                .DestHour = Format(CarStructure.SavedCarsFile.GetValueInteger("DestHour", section, 6), "00")
                .DestMinute = Format(CarStructure.SavedCarsFile.GetValueInteger("DestMinute", section, 0), "00")
                If CarStructure.SavedCarsFile.GetValueInteger("LastYear", section, 0) <> 0 Then .LastData = LoadDate(section, "Last")
                .Full = CarStructure.SavedCarsFile.GetValueInteger("Full", section, 0)
            End With
        Next
    End Sub
End Class
