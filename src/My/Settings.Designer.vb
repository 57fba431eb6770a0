Option Strict On
Option Explicit On

Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "17.0.0.0"), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("ede86939-af98-5a7b-8a37-497a6f963da0")>  _
        Public ReadOnly Property MainGUID() As Global.System.Guid
            Get
                Return CType(Me("MainGUID"), Global.System.Guid)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("3f3ae8f8-ced4-50cc-ba7a-6533670b91e1")>  _
        Public ReadOnly Property FuelGUID() As Global.System.Guid
            Get
                Return CType(Me("FuelGUID"), Global.System.Guid)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("97c14e6a-010f-5780-b344-73522fd3dd85")>  _
        Public ReadOnly Property RCGUID() As Global.System.Guid
            Get
                Return CType(Me("RCGUID"), Global.System.Guid)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("07ed3261-e6c9-5ac5-93bc-4f2ba1ef9e81")>  _
        Public ReadOnly Property TCSGUID() As Global.System.Guid
            Get
                Return CType(Me("TCSGUID"), Global.System.Guid)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("49863f0c-6ecf-55e8-86cb-717637bd6644")>  _
        Public ReadOnly Property HoverGUID() As Global.System.Guid
            Get
                Return CType(Me("HoverGUID"), Global.System.Guid)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("-1204775827")>  _
        Public ReadOnly Property DELNOR() As Integer
            Get
                Return CType(Me("DELNOR"), Integer)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("-1442700409")>  _
        Public ReadOnly Property DELONE() As Integer
            Get
                Return CType(Me("DELONE"), Integer)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("-2073096249")>  _
        Public ReadOnly Property DELTWO() As Integer
            Get
                Return CType(Me("DELTWO"), Integer)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("-1674484615")>  _
        Public ReadOnly Property DELTHR() As Integer
            Get
                Return CType(Me("DELTHR"), Integer)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1279770384")>  _
        Public ReadOnly Property DELRRO() As Integer
            Get
                Return CType(Me("DELRRO"), Integer)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("-922933185")>  _
        Public ReadOnly Property DELHOV() As Integer
            Get
                Return CType(Me("DELHOV"), Integer)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1551099525")>  _
        Public ReadOnly Property DELCUSDMC() As Integer
            Get
                Return CType(Me("DELCUSDMC"), Integer)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("-937134139")>  _
        Public ReadOnly Property DELCUSTHR() As Integer
            Get
                Return CType(Me("DELCUSTHR"), Integer)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("-632853058")>  _
        Public ReadOnly Property DELCUSRRO() As Integer
            Get
                Return CType(Me("DELCUSRRO"), Integer)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("598156121")>  _
        Public ReadOnly Property Marty1985() As Integer
            Get
                Return CType(Me("Marty1985"), Integer)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("2.23694")>  _
        Public ReadOnly Property SpeedMultiplier() As Single
            Get
                Return CType(Me("SpeedMultiplier"), Single)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public ReadOnly Property AutoloadMartyChar() As Boolean
            Get
                Return CType(Me("AutoloadMartyChar"), Boolean)
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property KittNC() As Integer
            Get
                Return CType(Me("KittNC"), Integer)
            End Get
            Set
                Me("KittNC") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property KittSPM() As Integer
            Get
                Return CType(Me("KittSPM"), Integer)
            End Get
            Set
                Me("KittSPM") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property CurData() As String
            Get
                Return CType(Me("CurData"), String)
            End Get
            Set
                Me("CurData") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("26")>  _
        Public Property CurDay() As Integer
            Get
                Return CType(Me("CurDay"), Integer)
            End Get
            Set
                Me("CurDay") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("10")>  _
        Public Property CurMonth() As Integer
            Get
                Return CType(Me("CurMonth"), Integer)
            End Get
            Set
                Me("CurMonth") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1985")>  _
        Public Property CurYear() As Integer
            Get
                Return CType(Me("CurYear"), Integer)
            End Get
            Set
                Me("CurYear") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("4")>  _
        Public Property BackGroundStyle() As Integer
            Get
                Return CType(Me("BackGroundStyle"), Integer)
            End Get
            Set
                Me("BackGroundStyle") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("400")>  _
        Public Property Size() As Integer
            Get
                Return CType(Me("Size"), Integer)
            End Get
            Set
                Me("Size") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property SpeedoType() As Integer
            Get
                Return CType(Me("SpeedoType"), Integer)
            End Get
            Set
                Me("SpeedoType") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property BlinkColonSound() As Boolean
            Get
                Return CType(Me("BlinkColonSound"), Boolean)
            End Get
            Set
                Me("BlinkColonSound") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property TachometerEnabled() As Boolean
            Get
                Return CType(Me("TachometerEnabled"), Boolean)
            End Get
            Set
                Me("TachometerEnabled") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property InstantTravel() As Boolean
            Get
                Return CType(Me("InstantTravel"), Boolean)
            End Get
            Set
                Me("InstantTravel") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property Display() As Boolean
            Get
                Return CType(Me("Display"), Boolean)
            End Get
            Set
                Me("Display") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property DigitalSpeedoBackground() As Boolean
            Get
                Return CType(Me("DigitalSpeedoBackground"), Boolean)
            End Get
            Set
                Me("DigitalSpeedoBackground") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property EmptyLedBackground() As Boolean
            Get
                Return CType(Me("EmptyLedBackground"), Boolean)
            End Get
            Set
                Me("EmptyLedBackground") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property TCBackground() As Boolean
            Get
                Return CType(Me("TCBackground"), Boolean)
            End Get
            Set
                Me("TCBackground") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ChangingSize() As Boolean
            Get
                Return CType(Me("ChangingSize"), Boolean)
            End Get
            Set
                Me("ChangingSize") = value
            End Set
        End Property

    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.TimeTravel.My.MySettings
            Get
                Return Global.TimeTravel.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
