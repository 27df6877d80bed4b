''' <summary>
''' Holds one planned bar of a task as a mutable record: the Ord_ID, Pro_ID and Vor_ID keys it
''' shares by name with Task, a Dat_ID, a name, planned begin and end dates, three hour figures and
''' completion values. Unlike Task, its constructor assigns every property, so a new instance holds
''' only caller-supplied values. No accessor computes or validates anything.
''' </summary>
Public Class TaskBar

    ''' <summary>
    ''' Arguments are copied in order without checks. tBegin_pld may fall after tEnd_pld, and
    ''' tCompletedPercent need not agree with isCompleted; for example, 40 with True is stored as
    ''' is.
    ''' </summary>
    Public Sub New(ByVal Ord_ID As Integer, ByVal Pro_ID As Integer, ByVal Vor_ID As Integer, ByVal Dat_ID As Integer, _
                   ByVal tName As String, ByVal tBegin_pld As Date, ByVal tEnd_pld As Date, ByVal tDuration As Single, ByVal tWorkload As Single, ByVal tWork As Single, ByVal tCompletedPercent As Single, ByVal isCompleted As Boolean)
        Me.Ord_ID = Ord_ID
        Me.Pro_ID = Pro_ID
        Me.Vor_ID = Vor_ID
        Me.Dat_ID = Dat_ID
        Me.tName = tName
        Me.tBegin_pld = tBegin_pld
        Me.tEnd_pld = tEnd_pld
        Me.tDuration = tDuration
        Me.tWorkload = tWorkload
        Me.tWork = tWork
        Me.tCompletedPercent = tCompletedPercent
        Me.isCompleted = isCompleted
    End Sub

    Private _Ord_ID As Integer
    ''' <summary>
    ''' Projekt-ID
    ''' </summary>
    Public Property Ord_ID() As Integer
        Get
            Return _Ord_ID
        End Get
        Set(ByVal value As Integer)
            _Ord_ID = value
        End Set
    End Property
    Private _Pro_ID As Integer
    ''' <summary>
    ''' Maßnahmen-ID
    ''' </summary>
    Public Property Pro_ID() As Integer
        Get
            Return _Pro_ID
        End Get
        Set(ByVal value As Integer)
            _Pro_ID = value
        End Set
    End Property

    Private _Vor_ID As Integer
    ''' <summary>
    ''' Aktivitäten-ID
    ''' </summary>
    Public Property Vor_ID() As Integer
        Get
            Return _Vor_ID
        End Get
        Set(ByVal value As Integer)
            _Vor_ID = value
        End Set
    End Property

    Private _Dat_ID As Integer
    ''' <summary>
    ''' Dateien-ID
    ''' </summary>
    Public Property Dat_ID() As Integer
        Get
            Return _Dat_ID
        End Get
        Set(ByVal value As Integer)
            _Dat_ID = value
        End Set
    End Property

    ''' <summary>
    ''' Filled only from the constructor argument, so it is Nothing if the caller passes Nothing.
    ''' </summary>
    Private _Name As String
    Public Property tName() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property

    Private _tBegin As Date
    ''' <summary>
    ''' Beginn-Datum
    ''' </summary>
    Public Property tBegin_pld() As Date
        Get
            Return _tBegin
        End Get
        Set(ByVal value As Date)
            _tBegin = value
        End Set
    End Property

    Private _tEnd As Date
    ''' <summary>
    ''' Ende-Datum
    ''' </summary>
    Public Property tEnd_pld() As Date
        Get
            Return _tEnd
        End Get
        Set(ByVal value As Date)
            _tEnd = value
        End Set
    End Property

    ''' <summary>
    ''' tDuration, tWorkload and tWork are three independent Singles, and none is computed from the
    ''' dates. A bar running Monday to Wednesday with tDuration 5 keeps 5 even if tBegin_pld or
    ''' tEnd_pld is later changed.
    ''' </summary>
    Private _tDuration As single
    ''' <summary>
    ''' Arbeitsstunden
    ''' </summary>
    Public Property tDuration() As Single
        Get
            Return _tDuration
        End Get
        Set(ByVal value As Single)
            _tDuration = value
        End Set
    End Property

    Private _tWorkload As single
    Public Property tWorkload() As Single
        Get
            Return _tWorkload
        End Get
        Set(ByVal value As Single)
            _tWorkload = value
        End Set
    End Property

    Private _tWork As single
    Public Property tWork() As Single
        Get
            Return _tWork
        End Get
        Set(ByVal value As Single)
            _tWork = value
        End Set
    End Property

    Private _isCompleted As Boolean
    ''' <summary>
    ''' Aufgabe erledigt
    ''' </summary>
    Public Property isCompleted() As Boolean
        Get
            Return _isCompleted
        End Get
        Set(ByVal value As Boolean)
            _isCompleted = value
        End Set
    End Property
    ''' <summary>
    ''' No clamping to 0 to 100, and isCompleted is not updated when this value changes.
    ''' </summary>
    Private _tCompletedPercent As single
    ''' <summary>
    ''' Fertigstellungs-Prozentsatz
    ''' </summary>
    Public Property tCompletedPercent() As Single
        Get
            Return _tCompletedPercent
        End Get
        Set(ByVal value As Single)
            _tCompletedPercent = value
        End Set
    End Property

End Class
