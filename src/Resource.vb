''' <summary>
''' Resource record keyed by ID_No within an order and project. It links a main Calendar, a
''' WorkingMinutes object and a list of ActTime entries. Neither constructor creates any of these
''' three, so they are Nothing until assigned.
''' </summary>
Public Class Resource

    Private _ID_No As String
    Private _Name As String
    Private _Ord_ID As Integer
    Private _Pro_ID As Integer
    Private _MainCalendar As Calendar
    Private _WorkingMinutes As WorkingMinutes

    ''' <summary>
    ''' ActTimes starts as Nothing, not an empty list, so code that adds entries must first assign a
    ''' List through the ActTimes setter.
    ''' </summary>
    Private _ActTimes As List(Of ActTime)


    Public Property ID_No() As String
        Get
            Return _ID_No
        End Get

        Set(value As String)
            _ID_No = value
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

    Public Property MainCalendar() As Calendar
        Get
            Return _MainCalendar
        End Get

        Set(value As Calendar)
            _MainCalendar = value
        End Set
    End Property

    Public Property WorkingMinutes() As WorkingMinutes
        Get
            Return _WorkingMinutes
        End Get

        Set(value As WorkingMinutes)
            _WorkingMinutes = value
        End Set
    End Property

    ''' <summary>
    ''' The setter keeps the list reference it is given, so later changes the caller makes to that
    ''' list show up here as well.
    ''' </summary>
    Public Property ActTimes As List(Of ActTime)
        Get
            Return _ActTimes
        End Get

        Set(value As List(Of ActTime))
            _ActTimes = value
        End Set
    End Property

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Name is not a constructor argument and stays Nothing until it is set.
    ''' </summary>
    Public Sub New(ID_No As String, Ord_ID As Integer, Pro_ID As Integer)
        Me.ID_No = ID_No
        Me.Ord_ID = Ord_ID
        Me.Pro_ID = Pro_ID
    End Sub

End Class
