''' <summary>
''' Holds one day's span as a date, begin and end times and a Single duration, all set together by
''' the constructor.
''' </summary>
Public Class DurationPerDay
    Private _tDate As Date
    Private _tBegin As Date
    Private _tEnd As Date
    Private _tDuration As Single

    Public Property tDate() As Date
        Get
            Return _tDate
        End Get
        Set(value As Date)
            _tDate = value
        End Set
    End Property

    Public Property tBegin_act() As Date
        Get
            Return _tBegin
        End Get
        Set(value As Date)
            _tBegin = value
        End Set
    End Property

    Public Property tEnd_act() As Date
        Get
            Return _tEnd
        End Get
        Set(value As Date)
            _tEnd = value
        End Set
    End Property

    Public Property tDuration() As Single
        Get
            Return _tDuration
        End Get
        Set(value As Single)
            _tDuration = value
        End Set
    End Property


    ''' <summary>
    ''' tDuration is stored as passed and not derived from tEnd_act minus tBegin_act. The values can
    ''' therefore disagree if a caller computes them separately, so anyone changing the times must
    ''' pass a matching duration.
    ''' </summary>
    Public Sub New(tDate As Date, tBegin_act As Date, tEnd_act As Date, tDuration As Single)
        Me.tDate = tDate
        Me.tBegin_act = tBegin_act
        Me.tEnd_act = tEnd_act
        Me.tDuration = tDuration
    End Sub
End Class
