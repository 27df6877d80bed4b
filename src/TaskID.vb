''' <summary>
''' Identifies a task by the four integers Ord_ID, Pro_ID, Vor_ID and Dat_ID, the same key fields
''' that begin each ActTime. Equals and GetHashCode are not overridden, so two TaskID objects with
''' equal IDs still compare unequal and act as different Dictionary keys.
''' </summary>
Public Class TaskID

    Private _Ord_ID As Integer
    Private _Pro_ID As Integer
    Private _Vor_ID As Integer
    Private _Dat_ID As Integer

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

    Public Property Vor_ID() As Integer
        Get
            Return _Vor_ID
        End Get

        Set(value As Integer)
            _Vor_ID = value
        End Set
    End Property

    Public Property Dat_ID() As Integer
        Get
            Return _Dat_ID
        End Get

        Set(value As Integer)
            _Dat_ID = value
        End Set
    End Property

    ''' <summary>
    ''' The empty constructor leaves all four IDs at zero.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(Ord_ID As Integer, Pro_ID As Integer, Vor_ID As Integer, Dat_ID As Integer)
        Me.Ord_ID = Ord_ID
        Me.Pro_ID = Pro_ID
        Me.Vor_ID = Vor_ID
        Me.Dat_ID = Dat_ID
    End Sub

End Class
