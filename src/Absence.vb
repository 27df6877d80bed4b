''' <summary>
''' Holds a named absence with a begin and an end time, all set together by the constructor and
''' stored as given, with no check on their order.
''' </summary>
Public Class Absence
    Private _Name As String
    Private _tBegin As Date
    Private _tEnd As Date
    Public Property Name As String
        Get
            Return _Name
        End Get
        Set(value As String)
            _Name = value
        End Set
    End Property
    Public Property tBegin_act As Date
        Get
            Return _tBegin
        End Get
        Set(value As Date)
            _tBegin = value
        End Set
    End Property
    Public Property tEnd_act As Date
        Get
            Return _tEnd
        End Get
        Set(value As Date)
            _tEnd = value
        End Set
    End Property


    ''' <summary>
    ''' Assignments go through the properties, so any logic later added to a setter also applies
    ''' when an Absence is constructed.
    ''' </summary>
    Public Sub New(Name As String, tBegin_act As Date, tEnd_act As Date)

        Me.Name = Name
        Me.tBegin_act = tBegin_act
        Me.tEnd_act = tEnd_act

    End Sub
End Class
