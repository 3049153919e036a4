Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' The user's defaults, read through My.Settings and saved when the program ends.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("PSI")> _
        Public Property setPressUnits() As String
            Get
                Return CType(Me("setPressUnits"), String)
            End Get
            Set(value As String)
                Me("setPressUnits") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("MS")> _
        Public Property setTimeUnits() As String
            Get
                Return CType(Me("setTimeUnits"), String)
            End Get
            Set(value As String)
                Me("setTimeUnits") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property setPressure() As Single
            Get
                Return CType(Me("setPressure"), Single)
            End Get
            Set(value As Single)
                Me("setPressure") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("12")> _
        Public Property setSpikeVolt() As Single
            Get
                Return CType(Me("setSpikeVolt"), Single)
            End Get
            Set(value As Single)
                Me("setSpikeVolt") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("12")> _
        Public Property setHoldVolt() As Single
            Get
                Return CType(Me("setHoldVolt"), Single)
            End Get
            Set(value As Single)
                Me("setHoldVolt") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("5")> _
        Public Property setSpikeTime() As Integer
            Get
                Return CType(Me("setSpikeTime"), Integer)
            End Get
            Set(value As Integer)
                Me("setSpikeTime") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("1000")> _
        Public Property setFlushTime() As Integer
            Get
                Return CType(Me("setFlushTime"), Integer)
            End Get
            Set(value As Integer)
                Me("setFlushTime") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property setVoltageOffset() As Single
            Get
                Return CType(Me("setVoltageOffset"), Single)
            End Get
            Set(value As Single)
                Me("setVoltageOffset") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property setPOffset() As Integer
            Get
                Return CType(Me("setPOffset"), Integer)
            End Get
            Set(value As Integer)
                Me("setPOffset") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("PD")> _
        Public Property setDefaultIdleState() As String
            Get
                Return CType(Me("setDefaultIdleState"), String)
            End Get
            Set(value As String)
                Me("setDefaultIdleState") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property setCleanHRS() As Integer
            Get
                Return CType(Me("setCleanHRS"), Integer)
            End Get
            Set(value As Integer)
                Me("setCleanHRS") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("5")> _
        Public Property setCleanMIN() As Integer
            Get
                Return CType(Me("setCleanMIN"), Integer)
            End Get
            Set(value As Integer)
                Me("setCleanMIN") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property setCleanSEC() As Integer
            Get
                Return CType(Me("setCleanSEC"), Integer)
            End Get
            Set(value As Integer)
                Me("setCleanSEC") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("200")> _
        Public Property setTubingSize() As Integer
            Get
                Return CType(Me("setTubingSize"), Integer)
            End Get
            Set(value As Integer)
                Me("setTubingSize") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("10")> _
        Public Property setSyringe() As Integer
            Get
                Return CType(Me("setSyringe"), Integer)
            End Get
            Set(value As Integer)
                Me("setSyringe") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property setFlow() As Single
            Get
                Return CType(Me("setFlow"), Single)
            End Get
            Set(value As Single)
                Me("setFlow") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("uL/min")> _
        Public Property setFlowUnits() As String
            Get
                Return CType(Me("setFlowUnits"), String)
            End Get
            Set(value As String)
                Me("setFlowUnits") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property setDisplayMode() As Boolean
            Get
                Return CType(Me("setDisplayMode"), Boolean)
            End Get
            Set(value As Boolean)
                Me("setDisplayMode") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property setLastFileUsed() As String
            Get
                Return CType(Me("setLastFileUsed"), String)
            End Get
            Set(value As String)
                Me("setLastFileUsed") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.OctaflowII64.My.MySettings
            Get
                Return Global.OctaflowII64.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
