''' <summary>
''' Holds the working minutes and the evaluation date range.
''' </summary>
Public Class WorkingMinutes

    ''' <summary>
    ''' The working minutes arrive as a String and are stored in Minutes unparsed, so any conversion to a
    ''' number falls to the caller. There is no check that tFirstDay lies on or before tLastDay.
    ''' </summary>
    Public Sub New(ByVal WorkingMinutes As String, ByVal tFirstDay As Date, ByVal tLastDay As Date)
        Me.Minutes = WorkingMinutes
        Me.tFirstDay = tFirstDay
        Me.tLastDay = tLastDay
    End Sub

    Private _WorkingMinutes As String
    Public Property Minutes() As String
        Get
            Return _WorkingMinutes
        End Get
        Set(ByVal value As String)
            _WorkingMinutes = value
        End Set
    End Property

    Private _tFirstDay As Date
    ''' <summary>
    ''' Erster Tag des Auswertungszeitraums
    ''' </summary>
    Public Property tFirstDay() As Date
        Get
            Return _tFirstDay
        End Get
        Set(ByVal value As Date)
            _tFirstDay = value
        End Set
    End Property

    Private _tLastDay As Date
    ''' <summary>
    ''' Letzter Tag des Auswertungszeitraums
    ''' </summary>
    Public Property tLastDay() As Date
        Get
            Return _tLastDay
        End Get
        Set(ByVal value As Date)
            _tLastDay = value
        End Set
    End Property

End Class
