''' <summary>
''' Holds one row of a task schedule as a mutable record: identifiers at three levels, names, actual
''' begin and end dates, hours worked, completion figures and a list of TaskBar items. The
''' constructor fills only the task's own values. The parent-level names, dates, percentage and
''' state, Ord_ID2, Pro_ID2, tRessources, SortField, isParent and TaskBars must be assigned
''' afterwards through their properties. No getter or setter checks or derives anything, so each
''' property reads back exactly what was last written, and no member depends on another's value.
''' </summary>
Public Class Task

    ''' <summary>
    ''' Copies the twelve arguments into their properties in order, with no checks. A negative tWork
    ''' or a tEnd_act earlier than tBegin_act is stored as given. isCompleted is taken separately
    ''' from tCompletedPercent, so passing 100 with False yields a task whose two completion values
    ''' disagree. Vor_ID2 is the only member of the second id set filled here.
    ''' </summary>
    Public Sub New(ByVal tLevel As Integer, ByVal tTyp As Integer, ByVal Ord_ID As Integer, ByVal Pro_ID As Integer, ByVal Vor_ID As Integer, ByVal Vor_ID2 As Integer _
                   , ByVal tName As String, ByVal tBegin_act As Date, ByVal tEnd_act As Date, ByVal tWork As Single, ByVal tCompletedPercent As Single, ByVal isCompleted As Boolean)
        Me.tLevel = tLevel
        Me.tTyp = tTyp
        Me.Ord_ID = Ord_ID
        Me.Pro_ID = Pro_ID
        Me.Vor_ID = Vor_ID
        Me.Vor_ID2 = Vor_ID2
        Me.tName = tName
        Me.tBegin_act = tBegin_act
        Me.tEnd_act = tEnd_act
        Me.tWork = tWork
        Me.tCompletedPercent = tCompletedPercent
        Me.isCompleted = isCompleted
    End Sub

    Private m_sintCompletedPercent As Single = 0

    Private _tLevel As Integer
    ''' <summary>
    ''' Aufgabenlevel
    ''' </summary>
    Public Property tLevel() As Integer
        Get
            Return _tLevel
        End Get
        Set(ByVal value As Integer)
            _tLevel = value
        End Set
    End Property

    Private _tType As Integer
    ''' <summary>
    ''' Aufgabentyp
    ''' </summary>
    Public Property tTyp() As Integer
        Get
            Return _tType
        End Get
        Set(ByVal value As Integer)
            _tType = value
        End Set
    End Property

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

    ''' <summary>
    ''' Ord_ID2 and Pro_ID2 are not constructor arguments, so they stay 0 until assigned, while
    ''' Vor_ID2 from the same group is set at construction.
    ''' </summary>
    Private _Ord_ID2 As Integer
    ''' <summary>
    ''' Organisations-ID
    ''' </summary>
    Public Property Ord_ID2() As Integer
        Get
            Return _Ord_ID2
        End Get
        Set(ByVal value As Integer)
            _Ord_ID2 = value
        End Set
    End Property
    Private _Pro_ID2 As Integer
    ''' <summary>
    ''' Personen-ID
    ''' </summary>
    Public Property Pro_ID2() As Integer
        Get
            Return _Pro_ID2
        End Get
        Set(ByVal value As Integer)
            _Pro_ID2 = value
        End Set
    End Property

    Private _Vor_ID2 As Integer
    ''' <summary>
    ''' Ressourcen-ID
    ''' </summary>
    Public Property Vor_ID2() As Integer
        Get
            Return _Vor_ID2
        End Get
        Set(ByVal value As Integer)
            _Vor_ID2 = value
        End Set
    End Property

    ''' <summary>
    ''' tName_Ord, tName_Pro and tRessources are never set by the constructor and stay Nothing until
    ''' assigned, so calling an instance member such as Length on them before then throws a
    ''' NullReferenceException.
    ''' </summary>
    Private _Name_Ord As String
    ''' <summary>
    ''' Projektname
    ''' </summary>
    Public Property tName_Ord() As String
        Get
            Return _Name_Ord
        End Get
        Set(ByVal value As String)
            _Name_Ord = value
        End Set
    End Property


    Private _Name_Pro As String
    ''' <summary>
    ''' Maßnahmenname
    ''' </summary>
    Public Property tName_Pro() As String
        Get
            Return _Name_Pro

        End Get
        Set(ByVal value As String)
            _Name_Pro = value
        End Set
    End Property

    Private _Name As String
    ''' <summary>
    ''' Aufgabenname
    ''' </summary>
    Public Property tName() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property
    Private _Ressources As String
    ''' <summary>
    ''' Ressourcenname
    ''' </summary>
    Public Property tRessources() As String
        Get
            Return _Ressources
        End Get
        Set(ByVal value As String)
            _Ressources = value
        End Set
    End Property

    ''' <summary>
    ''' The two _Pro dates are not set by the constructor and start at the Date default, midnight on
    ''' 1 January of year 1, which compares earlier than any real begin or end date.
    ''' </summary>
    Private _tBegin_Pro As Date
    ''' <summary>
    ''' Begin der Maßnahme
    ''' </summary>
    Public Property tBegin_act_Pro() As Date
        Get
            Return _tBegin_Pro
        End Get
        Set(ByVal value As Date)
            _tBegin_Pro = value
        End Set
    End Property

    ''' <summary>
    ''' Set by the constructor. Nothing here ties it to tEnd_act or to the _Pro dates, so a task may
    ''' start before or after its parent measure.
    ''' </summary>
    Private _tBegin As Date
    ''' <summary>
    ''' Beginn-Datum
    ''' </summary>
    Public Property tBegin_act() As Date
        Get
            Return _tBegin
        End Get
        Set(ByVal value As Date)
            _tBegin = value
        End Set
    End Property

    Private _tEnd_Pro As Date
    ''' <summary>
    ''' Ende der Maßnahme
    ''' </summary>
    Public Property tEnd_act_Pro() As Date
        Get
            Return _tEnd_Pro
        End Get
        Set(ByVal value As Date)
            _tEnd_Pro = value
        End Set
    End Property

    Private _tEnd As Date
    ''' <summary>
    ''' Ende-Datum
    ''' </summary>
    Public Property tEnd_act() As Date
        Get
            Return _tEnd
        End Get
        Set(ByVal value As Date)
            _tEnd = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as Single, about seven significant digits, so an hour count like 0.1 is held
    ''' approximately and long sums of such values can drift.
    ''' </summary>
    Private _tWork As Single
    ''' <summary>
    ''' geleistete Stunden
    ''' </summary>
    Public Property tWork() As Single
        Get
            Return _tWork
        End Get
        Set(ByVal value As Single)
            _tWork = value
        End Set
    End Property

    ''' <summary>
    ''' Held separately and not computed from tCompletedPercent or from the TaskBars values, so it
    ''' changes only when assigned.
    ''' </summary>
    Private _tCompletedPercent_Pro As Single
    ''' <summary>
    ''' Fertigstellungs-Prozentsatz der Maßnahme
    ''' </summary>
    Public Property tCompletedPercent_Pro() As Single
        Get
            Return _tCompletedPercent_Pro
        End Get
        Set(ByVal value As Single)
            _tCompletedPercent_Pro = value
        End Set
    End Property

    ''' <summary>
    ''' No range is enforced, so values such as 150 or -5 are kept unchanged.
    ''' </summary>
    Private _tCompletedPercent As Single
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

    ''' <summary>
    ''' Both state values start at 0 and are plain integers, independent of isCompleted and of the
    ''' percentages.
    ''' </summary>
    Private _tState_Pro As Integer
    ''' <summary>
    ''' Fertigstellung erfolgt
    ''' </summary>
    Public Property tState_Pro() As Integer
        Get
            Return _tState_Pro
        End Get
        Set(ByVal value As Integer)
            _tState_Pro = value
        End Set
    End Property

    Private _tState As Integer
    ''' <summary>
    ''' Fertigstellung erfolgt
    ''' </summary>
    Public Property tState() As Integer
        Get
            Return _tState
        End Get
        Set(ByVal value As Integer)
            _tState = value
        End Set
    End Property

    ''' <summary>
    ''' Not derived from tLevel or from TaskBars, so it stays False until a caller sets it, even for
    ''' a task that has bars.
    ''' </summary>
    Private _isParent As Boolean
    ''' <summary>
    ''' Knotenpunkt
    ''' </summary>
    Public Property isParent() As Boolean
        Get
            Return _isParent
        End Get
        Set(ByVal value As Boolean)
            _isParent = value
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
    ''' Starts as Nothing and is not read by any member of this class.
    ''' </summary>
    Private _SortField As String
    Public Property SortField() As String
        Get
            Return _SortField
        End Get
        Set(ByVal value As String)
            _SortField = value
        End Set
    End Property

    ''' <summary>
    ''' Starts as Nothing because the constructor never creates a list, so TaskBars.Add on a fresh
    ''' Task throws until a list is assigned. The getter returns the stored list reference itself,
    ''' so adding to or removing from the returned list changes this task's bars.
    ''' </summary>
    Private _TaskBars As List(Of TaskBar)
    ''' <summary>
    ''' Liste mit Ressourcen
    ''' </summary>
    Public Property TaskBars() As List(Of TaskBar)
        Get
            Return _TaskBars
        End Get
        Set(ByVal value As List(Of TaskBar))
            _TaskBars = value
        End Set
    End Property
End Class
