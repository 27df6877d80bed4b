''' <summary>
''' Calendar record for an order and project, holding a name, default and holiday flags, a
''' working-minutes string, hours per day and per week, and seven-slot arrays of first and last
''' hours. The parameterless constructor leaves everything at default values, while the other sets
''' only the name and the two IDs.
''' </summary>
Public Class Calendar
    Private _Ord_ID As Integer
    Private _Pro_ID As Integer
    Private _Name As String
    Private _Default As Boolean
    Private _HolidaysEnabled As Boolean
    Private _WorkingMinutes As String
    Private _HoursPerDay As Single
    Private _HoursPerWeek As Single
    ''' <summary>
    ''' New String(6) {} creates seven elements, indexes 0 through 6, each Nothing until set. Any
    ''' index outside that range throws IndexOutOfRangeException in FirstHour or LastHour.
    ''' </summary>
    Private _FirstHour() As String = New String(6) {}
    Private _LastHour() As String = New String(6) {}

    Public Property Ord_ID() As Integer
        Get
            Return _Ord_ID
        End Get

        Set(value As Integer)
            _Ord_ID = value
        End Set
    End Property

    Public Property Pro_ID() As Integer
        Get
            Return _Pro_ID
        End Get

        Set(value As Integer)
            _Pro_ID = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return _Name
        End Get

        Set(value As String)
            _Name = value
        End Set
    End Property

    Public Property IsDefault() As Boolean
        Get
            Return _Default
        End Get

        Set(value As Boolean)
            _Default = value
        End Set
    End Property

    Public Property HolidaysEnabled() As Boolean
        Get
            Return _HolidaysEnabled
        End Get

        Set(value As Boolean)
            _HolidaysEnabled = value
        End Set
    End Property

    ''' <summary>
    ''' Here WorkingMinutes is a plain String that this class never parses. It is distinct from the
    ''' WorkingMinutes type that Resource holds.
    ''' </summary>
    Public Property WorkingMinutes() As String
        Get
            Return _WorkingMinutes
        End Get

        Set(value As String)
            _WorkingMinutes = value
        End Set
    End Property

    ''' <summary>
    ''' HoursPerDay and HoursPerWeek are stored independently, and nothing keeps them consistent
    ''' with each other or with the hour arrays.
    ''' </summary>
    Public Property HoursPerDay() As Single
        Get
            Return _HoursPerDay
        End Get

        Set(value As Single)
            _HoursPerDay = value
        End Set
    End Property

    Public Property HoursPerWeek() As Single
        Get
            Return _HoursPerWeek
        End Get

        Set(value As Single)
            _HoursPerWeek = value
        End Set
    End Property


    ''' <summary>
    ''' Because this property is Default, calendar(i) reads or writes FirstHour(i), while LastHour
    ''' must always be called by name.
    ''' </summary>
    Default Public Property FirstHour(Index As Integer) As String
        Get
            Return _FirstHour(Index)
        End Get

        Set(value As String)
            _FirstHour(Index) = value
        End Set
    End Property

    Public Property LastHour(Index As Integer) As String
        Get
            Return _LastHour(Index)
        End Get

        Set(value As String)
            _LastHour(Index) = value
        End Set
    End Property

    Public Sub New()
    End Sub 'New

    Public Sub New(Name As String, Ord_ID As Integer, Pro_ID As Integer)
        Me.Name = Name
        Me.Ord_ID = Ord_ID
        Me.Pro_ID = Pro_ID
    End Sub 'New
End Class 'Calendar
