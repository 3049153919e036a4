''' <summary>
''' Holds one valve's settings (number, solution, spike and hold voltages, spike time, pressure,
''' flow rate and syringe) as independent properties with no validation. Until they are set, numeric
''' properties read 0 and Solution reads Nothing.
''' </summary>
Public Class Valve
    Private number0 As Integer
    Private solution0 As String
    ''' <summary>
    ''' sv0, hv0, p0 and flow0 keep Single values exactly as given, unlike st0.
    ''' </summary>
    Private sv0 As Single
    Private hv0 As Single
    Private p0 As Single
    Private flow0 As Single
    Private syringe0 As Integer
    Private position0 As Integer
    Private st0 As Integer
    Public Property Number() As Integer
        Get
            Return number0
        End Get
        Set(value As Integer)
            number0 = value
        End Set
    End Property
    Public Property Solution() As String
        Get
            Return solution0
        End Get
        Set(value As String)
            solution0 = value
        End Set
    End Property
    Public Property SpikeVolt() As Single
        Get
            Return sv0
        End Get
        Set(value As Single)
            sv0 = value
        End Set
    End Property
    ''' <summary>
    ''' SpikeTime is a Single on the outside but is kept in the Integer st0. A set therefore rounds
    ''' to the nearest whole value with ties to even, so 1.5 and 2.5 both store 2, and a read
    ''' returns that whole number.
    ''' </summary>
    Public Property SpikeTime() As Single
        Get
            Return st0
        End Get
        Set(value As Single)
            st0 = value
        End Set
    End Property
    Public Property HoldVolt() As Single
        Get
            Return hv0
        End Get
        Set(value As Single)
            hv0 = value
        End Set
    End Property
    Public Property Pressure() As Single
        Get
            Return p0
        End Get
        Set(value As Single)
            p0 = value
        End Set
    End Property
    Public Property FlowRate() As Single
        Get
            Return flow0
        End Get
        Set(value As Single)
            flow0 = value
        End Set
    End Property
    Public Property Syringe() As Integer
        Get
            Return syringe0
        End Get
        Set(value As Integer)
            syringe0 = value
        End Set
    End Property

End Class
