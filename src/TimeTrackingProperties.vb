#Region "Properties"
''' <summary>
''' Holds the saved view and window settings. Every setter stores its value unchanged, with no
''' validation and no change notification.
''' </summary>
Public Class TimeTrackingProperties

    Private _Style As String
    ''' <summary>
    ''' DevExpress-Ribbon
    ''' </summary>
    Public Property Style As String
        Get
            Return _Style
        End Get
        Set(value As String)
            _Style = value
        End Set
    End Property

    Private _Worktime As Boolean
    ''' <summary>
    ''' Arbeitszeit
    ''' </summary>
    Public Property Worktime As Boolean
        Get
            Return _Worktime
        End Get
        Set(value As Boolean)
            _Worktime = value
        End Set
    End Property

    Private _CompletedTasks As Boolean
    ''' <summary>
    ''' Zeitanzeige: geschlossene Vorgänge
    ''' </summary>
    Public Property CompletedTasks As Boolean
        Get
            Return _CompletedTasks
        End Get
        Set(value As Boolean)
            _CompletedTasks = value
        End Set
    End Property

    Private _RunningTasks As Boolean
    ''' <summary>
    ''' Zeitanzeige: laufende Vorgänge
    ''' </summary>
    Public Property RunningTasks As Boolean
        Get
            Return _RunningTasks
        End Get
        Set(value As Boolean)
            _RunningTasks = value
        End Set
    End Property

    Private _AllTimes As Boolean
    ''' <summary>
    ''' alle Zeiten
    ''' </summary>
    Public Property AllTimes As Boolean
        Get
            Return _AllTimes
        End Get
        Set(value As Boolean)
            _AllTimes = value
        End Set
    End Property
    
    Private _ParentTimes As Boolean
    ''' <summary>
    ''' für übergeordneten Vorgang gelten die Einstellungen auch für Unter-Vorgänge
    ''' </summary>
    Public Property ParentTimes As Boolean
        Get
            Return _ParentTimes
        End Get
        Set(value As Boolean)
            _ParentTimes = value
        End Set
    End Property

    ''' <summary>
    ''' TasksWithTimes and TasksWithoutTimes are separate flags. Nothing here stops both from being
    ''' True, so readers must decide which one wins.
    ''' </summary>
    Private _TasksWithTimes As Boolean
    ''' <summary>
    ''' Anzeige nur Aufgaben mit Zeiten
    ''' </summary>
    Public Property TasksWithTimes As Boolean
        Get
            Return _TasksWithTimes
        End Get
        Set(value As Boolean)
            _TasksWithTimes = value
        End Set
    End Property

    Private _TasksWithoutTimes As Boolean
    ''' <summary>
    ''' Anzeige nur Aufgaben ohne Zeiten
    ''' </summary>
    Public Property TasksWithoutTimes As Boolean
        Get
            Return _TasksWithoutTimes
        End Get
        Set(value As Boolean)
            _TasksWithoutTimes = value
        End Set
    End Property

    ''' <summary>
    ''' Level is not range-checked here. Zero or a negative value is stored as is.
    ''' </summary>
    Private _Level As Integer
    ''' <summary>
    ''' Strukturebene
    ''' </summary>
    Public Property Level As Integer
        Get
            Return _Level
        End Get
        Set(value As Integer)
            _Level = value
        End Set
    End Property

    ''' <summary>
    ''' This is stored without a range check. When restoring, it must be compared with the current
    ''' node count, because the tree may have fewer nodes by then.
    ''' </summary>
    Private _TopVisibleNodeIndex As Integer
    ''' <summary>
    ''' TopVisibleNodeIndex/ Scrollleiste-vertical
    ''' </summary>
    Public Property TopVisibleNodeIndex As Integer
        Get
            Return _TopVisibleNodeIndex
        End Get
        Set(value As Integer)
            _TopVisibleNodeIndex = value
        End Set
    End Property

    ''' <summary>
    ''' Top, Left, Width and Height are kept as given. Nothing here checks that the saved bounds
    ''' still fit on a connected screen.
    ''' </summary>
    Private _Top As Integer
    ''' <summary>
    ''' Form Position oben
    ''' </summary>
    Public Property Top As Integer
        Get
            Return _Top
        End Get
        Set(value As Integer)
            _Top = value
        End Set
    End Property

    Private _Left As Integer
    ''' <summary>
    ''' Form Position links
    ''' </summary>
    Public Property Left As Integer
        Get
            Return _Left
        End Get
        Set(value As Integer)
            _Left = value
        End Set
    End Property

    Private _Width As Integer
    ''' <summary>
    ''' Form Width
    ''' </summary>
    Public Property Width As Integer
        Get
            Return _Width
        End Get
        Set(value As Integer)
            _Width = value
        End Set
    End Property

    Private _Height As Integer
    ''' <summary>
    ''' Form Height
    ''' </summary>
    Public Property Height As Integer
        Get
            Return _Height
        End Get
        Set(value As Integer)
            _Height = value
        End Set
    End Property

    ''' <summary>
    ''' FormWindowState.Normal is value 0, so an object built without arguments restores as Normal.
    ''' </summary>
    Private _WindowState As System.Windows.Forms.FormWindowState
    ''' <summary>
    ''' Form WindowState
    ''' </summary>
    Public Property WindowState As System.Windows.Forms.FormWindowState
        Get
            Return _WindowState
        End Get
        Set(value As System.Windows.Forms.FormWindowState)
            _WindowState = value
        End Set
    End Property

    ''' <summary>
    ''' Leaves every setting at its type default: Style Nothing, all flags False, all numbers 0, and
    ''' WindowState Normal.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Parameter Zustand der Zeiterfassung übernehmen, eintragen oder update
    ''' </summary>
    ''' <param name="Style">DevExpress-Ribbon</param>
    ''' <param name="Worktime">Arbeitszeit</param>
    ''' <param name="CompletedTasks">Zeitanzeige: geschlossene Vorgänge</param>
    ''' <param name="RunningTasks">Zeitanzeige: laufende Vorgänge</param>
    ''' <param name="AllTimes">alle Zeiten</param>
    ''' <param name="ParentTimes">für übergeordneten Vorgang gelten die Einstellungen auch für Unter-Vorgänge</param>
    ''' <param name="TasksWithTimes">Anzeige nur Aufgaben mit Zeiten</param>
    ''' <param name="TasksWithoutTimes">Anzeige nur Aufgaben ohne Zeiten</param>
    ''' <param name="Level">Strukturebene</param>
    ''' <param name="TopVisibleNodeIndex">TopVisibleNodeIndex/ Scrollleiste-vertical</param>
    ''' <param name="Top">Form Position oben</param>
    ''' <param name="Left">Form Position links</param>
    ''' <param name="Width">Form Width</param>
    ''' <param name="Height">Form Height</param>
    ''' <param name="WindowState">Form WindowState</param>
    Public Sub New(Style As String,
                  Worktime As Boolean,
                  CompletedTasks As Boolean,
                  RunningTasks As Boolean,
                  AllTimes As Boolean,
                  ParentTimes As Boolean,
                  TasksWithTimes As Boolean,
                  TasksWithoutTimes As Boolean,
                  Level As Integer,
                  TopVisibleNodeIndex As Integer,
                  Top As Integer,
                  Left As Integer,
                  Width As Integer,
                  Height As Integer,
                  WindowState As System.Windows.Forms.FormWindowState)

        ' Each parameter has the same name as its property, so Me. is required. A bare "Style =
        ' Style" would only assign the parameter to itself.
        Me.Style = Style
        Me.Worktime = Worktime
        Me.CompletedTasks = CompletedTasks
        Me.RunningTasks = RunningTasks
        Me.AllTimes = AllTimes
        Me.ParentTimes = ParentTimes
        Me.TasksWithTimes = TasksWithTimes
        Me.TasksWithoutTimes = TasksWithoutTimes
        Me.Level = Level
        Me.TopVisibleNodeIndex = TopVisibleNodeIndex
        Me.Top = Top
        Me.Left = Left
        Me.Width = Width
        Me.Height = Height
        Me.WindowState = WindowState
    End Sub
End Class
#End Region
