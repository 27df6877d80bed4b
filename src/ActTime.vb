''' <summary>
''' Holds one recorded time entry of a user for one task. It stores the task's identifiers Ord_ID,
''' Pro_ID, Vor_ID and Dat_ID, the entry keys Zeit_ID and lfd_Nr, a note, a begin and end, three
''' durations and a last-change stamp. The constructor copies all thirteen arguments through the
''' properties and neither derives nor checks any value, so every figure is whatever the caller
''' supplies. Every property can be changed afterwards, and no change updates another.
''' </summary>
Public Class ActTime

    ''' <summary>
    ''' The first four IDs match the fields of TaskID, so an entry's task key can be built as New
    ''' TaskID(Ord_ID, Pro_ID, Vor_ID, Dat_ID).
    ''' </summary>
    Private _Ord_ID As Integer
    Private _Pro_ID As Integer
    Private _Vor_ID As Integer
    Private _Dat_ID As Integer
    Private _Zeit_ID As Integer
    Private _lfd_Nr As Integer
    Private _tNote As String
    ''' <summary>
    ''' Begin and end are separate Date values with no ordering enforced, so an end earlier than the
    ''' begin is stored unchanged.
    ''' </summary>
    Private _tBegin_act As Date
    Private _tEnd_act As Date
    ''' <summary>
    ''' The three durations are Single, which holds about seven significant digits, and this class
    ''' does not fix their unit.
    ''' </summary>
    Private _tWorkLoad As Single
    Private _tWork_act As Single
    Private _tDuration_act As Single
    Private _tLastMod As Date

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
    Public Property Zeit_ID() As Integer
        Get
            Return _Zeit_ID
        End Get
        Set(value As Integer)
            _Zeit_ID = value
        End Set
    End Property
    Public Property lfd_Nr() As Integer
        Get
            Return _lfd_Nr
        End Get
        Set(value As Integer)
            _lfd_Nr = value
        End Set
    End Property
    Public Property tNote() As String
        Get
            Return _tNote
        End Get
        Set(value As String)
            _tNote = value
        End Set
    End Property
    Public Property tBegin_act() As Date
        Get
            Return _tBegin_act
        End Get
        Set(value As Date)
            _tBegin_act = value
        End Set
    End Property
    Public Property tEnd_act() As Date
        Get
            Return _tEnd_act
        End Get
        Set(value As Date)
            _tEnd_act = value
        End Set
    End Property
    Public Property tWorkLoad() As Single
        Get
            Return _tWorkLoad
        End Get
        Set(value As Single)
            _tWorkLoad = value
        End Set
    End Property
    Public Property tWork_act() As Single
        Get
            Return _tWork_act
        End Get
        Set(value As Single)
            _tWork_act = value
        End Set
    End Property
    Public Property tDuration_act() As Single
        Get
            Return _tDuration_act
        End Get
        Set(value As Single)
            _tDuration_act = value
        End Set
    End Property
    Public Property tLastMod() As Date
        Get
            Return _tLastMod
        End Get
        Set(value As Date)
            _tLastMod = value
        End Set
    End Property
    ''' <summary>
    ''' Zeiterfassungsdaten eines Benutzers je Vorgang
    ''' </summary>
    ''' <param name="Ord_ID">Auftragsnummer/Org_ID</param>
    ''' <param name="Pro_ID">Projektnummer</param>
    ''' <param name="Vor_ID">Task ID</param>
    ''' <param name="Dat_ID">Reihenfolge eines Vorgangs im Struktur</param>
    ''' <param name="Zeit_ID">einzutragender Zeit</param>
    ''' <param name="lfd_Nr">laufende Nummer bei mehrmaliger Erfassung an einem Tag</param>
    ''' <param name="tNote">Notiz zur Zeit</param>
    ''' <param name="tBegin_act">Beginn der erfassten Zeit (siehe daten_sh)</param>
    ''' <param name="tEnd_act">Ende der erfassten Zeit (siehe daten_sh)</param>
    ''' <param name="tWorkLoad">errechnete Arbeitszeit aus generierter Zeit siehe daten_sh</param>
    ''' <param name="tWork_act">Arbeitszeit inkl. Differenz bei Start/ Stop der Zeit siehe daten_sh</param>
    ''' <param name="tDuration_act">Dauer der Tätigkeit inkl. Pausen siehe daten_sh</param>
    ''' <param name="tLastMod">Datum/ UHrzeit letzte Änderung siehe daten_sh</param>
    Public Sub New(Ord_ID As Integer,
                   Pro_ID As Integer,
                   Vor_ID As Integer,
                   Dat_ID As Integer,
                   Zeit_ID As Integer,
                   lfd_Nr As Integer,
                   tNote As String,
                   tBegin_act As Date,
                   tEnd_act As Date,
                   tWorkLoad As Single,
                   tWork_act As Single,
                   tDuration_act As Single,
                   tLastMod As Date)

        ' Each parameter has the same name as its property, so Me. is needed to assign the
        ' property rather than the parameter itself.
        Me.Ord_ID = Ord_ID
        Me.Pro_ID = Pro_ID
        Me.Vor_ID = Vor_ID
        Me.Dat_ID = Dat_ID
        Me.Zeit_ID = Zeit_ID
        Me.lfd_Nr = lfd_Nr
        ' A Nothing note stays Nothing rather than becoming an empty string.
        Me.tNote = tNote
        Me.tBegin_act = tBegin_act
        Me.tEnd_act = tEnd_act
        ' The durations are stored as passed and never recomputed from tBegin_act and tEnd_act, so
        ' code that moves the times must also update tWorkLoad, tWork_act and tDuration_act.
        Me.tWorkLoad = tWorkLoad
        Me.tWork_act = tWork_act
        Me.tDuration_act = tDuration_act
        ' tLastMod changes only here or through its own setter, and no other setter touches it, so
        ' edits must set it explicitly if it is to stay current.
        Me.tLastMod = tLastMod

    End Sub
End Class
