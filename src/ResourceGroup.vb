''' <summary>
''' Names a resource group within an order. The parameterless constructor leaves Name as Nothing and
''' Ord_ID as zero, while the other constructor sets both.
''' </summary>
Public Class ResourceGroup
    Private _Name As String
    Private _Ord_ID As Integer
    Public Property Name As String
        Get
            Return _Name
        End Get
        Set(value As String)
            _Name = value
        End Set
    End Property
    Public Property Ord_ID As Integer
        Get
            Return _Ord_ID
        End Get
        Set(value As Integer)
            _Ord_ID = value
        End Set
    End Property

    Public Sub New()
    End Sub

    Public Sub New(Name As String, Ord_ID As Integer)
        Me.Name = Name
        Me.Ord_ID = Ord_ID
    End Sub
End Class
