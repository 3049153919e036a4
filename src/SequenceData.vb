''' <summary>
''' Holds a sequence's step count, loop count and loop and step bounds as six plain properties.
''' There are no checks and no links between properties, so any rule such as a start coming before
''' its end is up to the callers.
''' </summary>
Public Class SequenceData
    Private stepCount0 As Integer
    Private LPcount0 As Integer
    Private LPStart0 As Integer
    Private LPEnd0 As Integer
    Private StartStep0 As Integer
    Private EndStep0 As Integer

    Public Property StepCount() As Integer
        Get
            Return stepCount0
        End Get
        Set(value As Integer)
            stepCount0 = value
        End Set
    End Property
    Public Property LPCount() As Integer
        Get
            Return LPcount0
        End Get
        Set(value As Integer)
            LPcount0 = value
        End Set
    End Property
    ''' <summary>
    ''' LPStart, LPEnd, StartStep and EndStep accept Single but store Integer, so each set rounds to
    ''' the nearest whole number with ties to even. For example, 2.5 stores 2 and 3.5 stores 4. A
    ''' value beyond the Integer range throws OverflowException.
    ''' </summary>
    Public Property LPStart() As Single
        Get
            Return LPStart0
        End Get
        Set(value As Single)
            LPStart0 = value
        End Set
    End Property
    Public Property LPEnd() As Single
        Get
            Return LPEnd0
        End Get
        Set(value As Single)
            LPEnd0 = value
        End Set
    End Property
    Public Property StartStep() As Single
        Get
            Return StartStep0
        End Get
        Set(value As Single)
            StartStep0 = value
        End Set
    End Property
    Public Property EndStep() As Single
        Get
            Return EndStep0
        End Get
        Set(value As Single)
            EndStep0 = value
        End Set
    End Property

End Class
