Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraTreeList.Nodes.Operations

Module TreeViewFunctions

    ' Function and Sub available for Form1: everything between the data read from the database and the tree.
    '
    ' Baumebenen (Spalte Level): 1, 2 = oberste Gliederungszeilen, 3..90 = Vorgänge nach ihrer Ebene,
    ' 98 = Vorgangsbalken der Ressource, 99 = erfasste Zeit ("Zeit n"), 100 = gelöschte Zeit, 0 = nie angezeigt.
    ' Leere Zellen sind "", Datumsspalten Date, Completed Boolean, Prozentspalten Single in Prozent
    ' (Spaltenformat "##0.0 \%"), Aufwand "HH:MM", Dauer "DD HH:MM".

    ''' <summary>
    ''' Time of the last store; before the first store it is the start-up time of Form1.
    ''' </summary>
    Private LastStoreTime As Date = Date.MinValue

    ''' <summary>
    ''' Builds the tree inside Form1's constructor, so only the Form1 handed in is used. Tasks form an outline
    ''' per Ord_ID/Pro_ID in Vor_ID order, each under the nearest earlier task of a lower Ebene. Only the
    ''' resource's tasks (Vor_ID2 = Res.Pro_ID) and the tasks above them are shown; under each of the resource's
    ''' tasks come its bars (98), under each bar its booked times (99) and one empty time row.
    ''' </summary>
    Public Sub TreeList_Fill(ByVal Form1 As Form1, ByVal ColIDs As STR_COLUMN_IDS, ByVal Tasks As List(Of Task), ByVal TaskBars As List(Of TaskBar), _
                             ByVal TreeList As TreeList, ByVal Connection As OleDb.OleDbConnection, ByVal Work As Boolean)

        Dim Res As Resource = Form1.Res
        Dim sMode As String = If(Work, Tools.sWorktime, Tools.sRealtime)
        Dim HoursPerDay As Single = Res.MainCalendar.HoursPerDay
        Dim ActTimes As List(Of ActTime) = If(Res.ActTimes, New List(Of ActTime))

        ' Gliederung: übergeordneter Vorgang = letzter vorheriger Vorgang derselben Ord_ID/Pro_ID mit kleinerer Ebene
        Dim SortedTasks As List(Of Task) = (From T In Tasks Order By T.Ord_ID, T.Pro_ID, T.Vor_ID).ToList
        Dim ParentTask As New Dictionary(Of Task, Task)
        Dim ShownTasks As New HashSet(Of Task)
        Dim Outline As New List(Of Task)
        For Each T As Task In SortedTasks
            Do While Outline.Count > 0
                Dim Last As Task = Outline(Outline.Count - 1)
                If Last.Ord_ID = T.Ord_ID And Last.Pro_ID = T.Pro_ID And Last.tLevel < T.tLevel Then Exit Do
                Outline.RemoveAt(Outline.Count - 1)
            Loop
            ParentTask(T) = If(Outline.Count > 0, Outline(Outline.Count - 1), Nothing)
            Outline.Add(T)
            ' Vorgang der Ressource: er und alle übergeordneten Vorgänge werden angezeigt
            If T.Vor_ID2 = Res.Pro_ID Then
                Dim P As Task = T
                Do While Not IsNothing(P) AndAlso ShownTasks.Add(P)
                    P = ParentTask(P)
                Loop
            End If
        Next

        Dim TaskNodes As New Dictionary(Of Task, TreeListNode)
        TreeList.BeginUnboundLoad()
        Try
            For Each T As Task In SortedTasks
                If Not ShownTasks.Contains(T) Then Continue For

                Dim Row As Object() = New_Row(TreeList, ColIDs, T.tName, Math.Max(1, Math.Min(90, T.tLevel)), T.Vor_ID, T.Ord_ID, T.Pro_ID, T.Vor_ID, 0)
                Set_Planned_Values(Row, ColIDs, T.tBegin_act, T.tEnd_act, T.tWork, T.isCompleted, T.tCompletedPercent)
                Dim ParentNode As TreeListNode = Nothing
                If Not IsNothing(ParentTask(T)) Then ParentNode = TaskNodes(ParentTask(T))
                Dim TaskNode As TreeListNode = TreeList.AppendNode(Row, ParentNode)
                TaskNode.ImageIndex = ImageIndx.Folder
                TaskNode.SelectImageIndex = ImageIndx.Folder
                TaskNodes(T) = TaskNode

                If T.Vor_ID2 <> Res.Pro_ID Then Continue For

                'Vorgangsbalken des Vorgangs
                For Each B As TaskBar In From X In TaskBars Where X.Ord_ID = T.Ord_ID And X.Pro_ID = T.Pro_ID And X.Vor_ID = T.Vor_ID Order By X.Dat_ID
                    Row = New_Row(TreeList, ColIDs, If(B.tName = "", T.tName, B.tName), 98, B.Dat_ID, B.Ord_ID, B.Pro_ID, B.Vor_ID, B.Dat_ID)
                    Set_Planned_Values(Row, ColIDs, B.tBegin_pld, B.tEnd_pld, B.tWork, B.isCompleted, B.tCompletedPercent)
                    Row(ColIDs.Capacity) = CSng(Math.Round(B.tWorkload * 100, 2))
                    Row(ColIDs.Worktime_Realtime) = sMode
                    Dim BarNode As TreeListNode = TreeList.AppendNode(Row, TaskNode)

                    'erfasste Zeiten der Ressource zum Balken
                    Dim No As Integer = 0
                    For Each A As ActTime In From X In ActTimes Where X.Ord_ID = B.Ord_ID And X.Pro_ID = B.Pro_ID And X.Vor_ID = B.Vor_ID And X.Dat_ID = B.Dat_ID Order By X.lfd_Nr
                        No += 1
                        Row = New_Row(TreeList, ColIDs, Tools.fTrans("Zeit") & " " & No, 99, No, A.Ord_ID, A.Pro_ID, A.Vor_ID, A.Dat_ID)
                        Row(ColIDs.Time_ID) = A.Zeit_ID
                        Row(ColIDs.tBegin_act) = A.tBegin_act
                        Row(ColIDs.tEnd_act) = A.tEnd_act
                        Row(ColIDs.Duration_act) = Tools.Conv_Single_to_DurationString(DateInterval.Hour, sMode <> Tools.sWorktime, HoursPerDay, A.tDuration_act)
                        Row(ColIDs.Work_act) = Tools.Conv_Single_to_WorkString(DateInterval.Hour, A.tWork_act)
                        Row(ColIDs.Capacity) = CSng(Math.Round(A.tWorkLoad * 100, 2))
                        Row(ColIDs.Note) = If(A.tNote, "")
                        Row(ColIDs.Worktime_Realtime) = sMode
                        Row(ColIDs.LastModification) = A.tLastMod
                        Dim TimeNode As TreeListNode = TreeList.AppendNode(Row, BarNode)
                        TimeNode.ImageIndex = -1
                        TimeNode.SelectImageIndex = -1
                    Next
                    Append_EmptyTime(TreeList, ColIDs, BarNode, No + 1)
                Next
            Next

            ' Ist-Werte (Summen) von unten nach oben
            For Each N As TreeListNode In TreeList.Nodes
                Calc_Aggregates(ColIDs, N)
            Next
        Finally
            TreeList.EndUnboundLoad()
        End Try

    End Sub

    ''' <summary>
    ''' For the bar of Node (Node itself at 98, its parent when Node is at 99/100): when the bar has no open time
    ''' row, appends an empty one and returns True, else False. Open is a row without a begin, and the row of a
    ''' running timer until it is stopped (it keeps the place of the empty row while it runs).
    ''' </summary>
    Public Function Add_EmptyTimeNode(ByVal Node As TreeListNode, ByVal ColIDs As STR_COLUMN_IDS, ByVal TreeList As TreeList, ByVal Refresh As Boolean) As Boolean

        If IsNothing(Node) Then Return False
        Dim Bar As TreeListNode = Node
        Dim Level As Integer = Tools.Conv_to_Int(Node(ColIDs.Level), 0)
        If Level = 99 Or Level = 100 Then Bar = Node.ParentNode
        If IsNothing(Bar) Then Return False
        If Tools.Conv_to_Int(Bar(ColIDs.Level), 0) <> 98 Then Return False

        Dim MaxNo As Integer = 0
        For Each N As TreeListNode In Bar.Nodes
            If Tools.Conv_to_Int(N(ColIDs.Level), 0) = 99 Then
                If Not IsDate(N(ColIDs.tBegin_act)) Then Return False
                If N.ImageIndex = ImageIndx.iStop AndAlso (Not IsDate(N(ColIDs.tEnd_act)) OrElse Form1.TimerIsRunning) Then Return False
            End If
            ' die Nummer steht hinter "Zeit", wie sie FilterNode zurückliest
            MaxNo = Math.Max(MaxNo, CInt(Val(Replace("" & N(ColIDs.Name), Tools.fTrans("Zeit"), ""))))
        Next

        ' das Start-Symbol wandert von der bisher leeren Zeile zur neuen
        For Each N As TreeListNode In Bar.Nodes
            If N.ImageIndex = ImageIndx.iStart Then
                N.ImageIndex = -1
                N.SelectImageIndex = -1
            End If
        Next
        Append_EmptyTime(TreeList, ColIDs, Bar, MaxNo + 1)
        Return True

    End Function

    ''' <summary>
    ''' Recalculates a row after a change of column ColID (-1 = the tree's focused column, i.e. the one the user
    ''' just edited). Time row: a typed duration sets the end; duration and work follow from begin and end (real
    ''' time or working time); then the parents' totals. Bar: Completed and CompletedPercent follow each other.
    ''' </summary>
    Public Sub Calc_dependend_values_of_act_time(ByVal Form1 As Form1, ByVal Node As TreeListNode, ByVal ColIDs As STR_COLUMN_IDS, ByVal TreeList As TreeList, ByVal ColID As Integer)

        If IsNothing(Node) Then Exit Sub
        If ColID = -1 AndAlso Not IsNothing(TreeList.FocusedColumn) Then ColID = TreeList.FocusedColumn.AbsoluteIndex

        Select Case Tools.Conv_to_Int(Node(ColIDs.Level), 0)
            Case 99
                Dim Realtime As Boolean = ("" & Node(ColIDs.Worktime_Realtime)) <> Tools.sWorktime
                Dim Cal As Calendar = Form1.Res.MainCalendar
                Dim tBegin As Object = Node(ColIDs.tBegin_act)
                Dim tEnd As Object = Node(ColIDs.tEnd_act)
                Dim sDuration As String = "" & Node(ColIDs.Duration_act)
                Dim sWork As String = "" & Node(ColIDs.Work_act)
                ' eine Notiz ändert Dauer und Aufwand nicht
                Dim Recalc As Boolean = ColID = -1 OrElse ColID = ColIDs.tBegin_act OrElse ColID = ColIDs.tEnd_act OrElse ColID = ColIDs.Duration_act _
                                        OrElse ColID = ColIDs.Capacity OrElse ColID = ColIDs.Worktime_Realtime

                If Recalc Then
                    sDuration = ""
                    sWork = ""
                    Try
                        'eingegebene Dauer (z. B. "1:30", "2h", "1d") => Ende
                        If ColID = ColIDs.Duration_act And IsDate(tBegin) Then
                            Dim Hours As Single = Tools.Conv_String_to_Hours(Not Realtime, Realtime, Cal.HoursPerDay, Cal.HoursPerWeek, "" & Node(ColIDs.Duration_act))
                            If Hours > 0 Then
                                If Realtime Then
                                    tEnd = CDate(tBegin).AddMinutes(Math.Round(Hours * 60))
                                Else
                                    tEnd = Tools.RemoveSeconds(Tools.Calc_Worktime_End(CDate(tBegin), CInt(Hours * 60)))
                                End If
                                Node.SetValue(ColIDs.tEnd_act, tEnd)
                            End If
                        End If

                        'Beginn und Ende => Dauer und Aufwand (Dauer x Auslastung); Ende vor Beginn => leer
                        If IsDate(tBegin) AndAlso IsDate(tEnd) AndAlso CDate(tEnd) >= CDate(tBegin) Then
                            Dim Minutes As Single
                            If Realtime Then
                                Minutes = Math.Round((CDate(tEnd) - CDate(tBegin)).TotalMinutes)
                            Else
                                Minutes = Tools.Calc_Worktime_Duration_Minutes(Form1, CDate(tBegin), CDate(tEnd))
                            End If
                            If Not IsNumeric(Node(ColIDs.Capacity)) Then Node.SetValue(ColIDs.Capacity, CSng(100))
                            sDuration = Tools.Conv_Single_to_DurationString(DateInterval.Minute, Realtime, Cal.HoursPerDay, Minutes)
                            sWork = Tools.Conv_Single_to_WorkString(DateInterval.Minute, Minutes * CSng(Node(ColIDs.Capacity)) / 100)
                        End If
                    Catch
                        ' außerhalb des eingelesenen Arbeitszeitraums: Dauer und Aufwand bleiben leer
                        sDuration = ""
                        sWork = ""
                    End Try
                End If

                Node.SetValue(ColIDs.Duration_act, sDuration)
                Node.SetValue(ColIDs.Work_act, sWork)
                Node.SetValue(ColIDs.LastModification, Now)

                For Each Col As Integer In {ColIDs.tBegin_act, ColIDs.tEnd_act, ColIDs.Work_act, ColIDs.Work_act_div_pld}
                    Set_Value_to_Parents(Form1, ColIDs, Node, Col, Date.MinValue, False)
                Next

            Case 98
                'erledigt <=> 100 %
                If ColID = ColIDs.Completed Then
                    If Tools.Conv_to_Bool(Node(ColIDs.Completed)) Then
                        Node.SetValue(ColIDs.CompletedPercent, CSng(100))
                    ElseIf Tools.Conv_to_Dbl(Node(ColIDs.CompletedPercent)) >= 100 Then
                        Dim OldPercent As Double = Tools.Conv_to_Dbl(Node(ColIDs.CompletedPercentOld))
                        Node.SetValue(ColIDs.CompletedPercent, CSng(If(OldPercent < 100, OldPercent, 0)))
                    End If
                ElseIf ColID = ColIDs.CompletedPercent Then
                    Dim Percent As Single = Math.Max(0, Math.Min(100, Tools.Conv_to_Dbl(Node(ColIDs.CompletedPercent))))
                    Node.SetValue(ColIDs.CompletedPercent, Percent)
                    Node.SetValue(ColIDs.Completed, Percent >= 100)
                Else
                    Exit Sub
                End If
                Node.SetValue(ColIDs.LastModification, Now)
        End Select

    End Sub

    ''' <summary>
    ''' Recomputes column ColID of every parent of Node from its children (earliest begin, latest end, summed
    ''' work, and with the work the number of times) or, for Work_act_div_pld, from the parent's own actual and
    ''' planned work. Deleted rows (level 100) are left out. Value and the flag are not needed for this.
    ''' </summary>
    Public Sub Set_Value_to_Parents(ByVal Form1 As Form1, ByVal ColIDs As STR_COLUMN_IDS, ByVal Node As TreeListNode, ByVal ColID As Integer, _
                                    ByVal Value As Date, ByVal Flag As Boolean)

        If IsNothing(Node) Then Exit Sub
        Dim ParentNode As TreeListNode = Node.ParentNode
        Do While Not IsNothing(ParentNode)
            Set_Aggregate(ColIDs, ParentNode, ColID)
            If ColID = ColIDs.Work_act Then Set_Aggregate(ColIDs, ParentNode, ColIDs.Times)
            ParentNode = ParentNode.ParentNode
        Loop

    End Sub

    ''' <summary>
    ''' Time rows: begin, end, duration, capacity, note and work/real-time mode, unless the bar is completed.
    ''' Bars: Completed and CompletedPercent. Nothing else.
    ''' </summary>
    Public Function IsCellEditable(ByVal ColIDs As STR_COLUMN_IDS, ByVal TreeList As TreeList, ByVal Node As TreeListNode, ByVal ColIndex As Integer) As Boolean

        If IsNothing(Node) Then Return False
        Select Case Tools.Conv_to_Int(Node(ColIDs.Level), 0)
            Case 99
                If Not IsNothing(Node.ParentNode) AndAlso Tools.Conv_to_Bool(Node.ParentNode(ColIDs.Completed)) Then Return False
                Return ColIndex = ColIDs.tBegin_act OrElse ColIndex = ColIDs.tEnd_act OrElse ColIndex = ColIDs.Duration_act OrElse _
                       ColIndex = ColIDs.Capacity OrElse ColIndex = ColIDs.Note OrElse ColIndex = ColIDs.Worktime_Realtime
            Case 98
                Return ColIndex = ColIDs.Completed OrElse ColIndex = ColIDs.CompletedPercent
        End Select
        Return False

    End Function

    ''' <summary>
    ''' A click on the begin of an empty time row puts in the begin of the next working time, a click on the end
    ''' of a row with a begin but no end puts in the current time without seconds; the row is then recalculated,
    ''' completed by an empty row and stored, as after an edit.
    ''' </summary>
    Public Sub TreeList_FillRow(ByVal Form1 As Form1, ByVal Node As TreeListNode, ByVal ColIDs As STR_COLUMN_IDS, ByVal TreeList As TreeList, ByVal ColUnderMouse As Integer)

        If IsNothing(Node) Then Exit Sub
        If Not IsCellEditable(ColIDs, TreeList, Node, ColUnderMouse) Then Exit Sub

        Dim tValue As Date
        If ColUnderMouse = ColIDs.tBegin_act And Not IsDate(Node(ColIDs.tBegin_act)) And Not IsDate(Node(ColIDs.tEnd_act)) Then
            tValue = Tools.Begin_of_next_Workday(Form1)
        ElseIf ColUnderMouse = ColIDs.tEnd_act And IsDate(Node(ColIDs.tBegin_act)) And Not IsDate(Node(ColIDs.tEnd_act)) Then
            tValue = Tools.RemoveSeconds(Now)
        Else
            Exit Sub
        End If
        If tValue = Date.MinValue Then Exit Sub

        ' Wert und Neuberechnung ohne CellValueChanged; danach wie nach einer Eingabe
        TreeList.BeginUnboundLoad()
        Try
            Node.SetValue(ColUnderMouse, tValue)
            Calc_dependend_values_of_act_time(Form1, Node, ColIDs, TreeList, ColUnderMouse)
        Finally
            TreeList.EndUnboundLoad()
        End Try
        If Not Form1.Filters.ListDurationPerDay Then
            Add_EmptyTimeNode(Node, ColIDs, TreeList, False)
        End If
        StoreValues(Form1.StoreFilename, TreeList, ColIDs, Form1.Res)

    End Sub

    ''' <summary>
    ''' Shows the node's planned and actual begin, end, work and its completed percent in the side panel,
    ''' formatted like their columns, empty where the cell is empty.
    ''' </summary>
    Public Sub Show_Totals(ByVal Form1 As Form1, ByVal Node As TreeListNode, ByVal ColIDs As STR_COLUMN_IDS, ByVal TreeList As TreeList)

        If IsNothing(Node) Then Exit Sub
        Form1.Tbx_Begin_Plan.Text = Cell_Text(TreeList, Node, ColIDs.tBegin_pld)
        Form1.Tbx_End_Plan.Text = Cell_Text(TreeList, Node, ColIDs.tEnd_pld)
        Form1.Tbx_Work_Plan.Text = Cell_Text(TreeList, Node, ColIDs.Work_pld)
        Form1.Tbx_Begin_Act.Text = Cell_Text(TreeList, Node, ColIDs.tBegin_act)
        Form1.Tbx_End_Act.Text = Cell_Text(TreeList, Node, ColIDs.tEnd_act)
        Form1.Tbx_Work_Act.Text = Cell_Text(TreeList, Node, ColIDs.Work_act)
        Form1.Tbx_Completed_Perc.Text = Cell_Text(TreeList, Node, ColIDs.CompletedPercent)

    End Sub

    ''' <summary>
    ''' Appends the rows changed since the last store to the store file (Form1.WriteTimesToCSV); when anything
    ''' was written, the form has values to store and both save buttons are enabled. Runs after start-up only.
    ''' </summary>
    Public Sub StoreValues(ByVal StoreFilename As String, ByVal TreeList As TreeList, ByVal ColIDs As STR_COLUMN_IDS, ByVal Res As Resource)

        If LastStoreTime = Date.MinValue Then LastStoreTime = Form1.AppStartTime
        Dim tStore As Date = Now
        Dim Writer As New Form1.WriteTimesToCSV(StoreFilename, TreeList, ColIDs, Res, LastStoreTime)
        TreeList.NodesIterator.DoOperation(Writer)
        LastStoreTime = tStore

        If Writer.ValuesToStore Then
            Form1.ValuesToStore = True
            Form1.iSaveRestart.Enabled = True
            Form1.iSaveExit.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' FindNode predicate: the row whose timer runs (image iStop).
    ''' </summary>
    Public Function FindActiveTimer(ByVal node As TreeListNode) As Boolean
        Return node.ImageIndex = ImageIndx.iStop
    End Function

    ''' <summary>
    ''' Tree operation: nodes whose level (Ebene) is below the level chosen in Form1.iLevel are expanded, all
    ''' others collapsed.
    ''' </summary>
    Public Class ExpandToLevel
        Inherits TreeListOperation

        Private _Level As Integer = -1
        Private _ColIDs As STR_COLUMN_IDS

        Public Overrides Sub Execute(ByVal node As TreeListNode)
            ' erst hier, nicht im Konstruktor: iLevel meldet schon in InitializeComponent eine Änderung (leerer Baum)
            If _Level = -1 Then
                _Level = Tools.Conv_to_Int(Form1.iLevel.EditValue, 0)
                _ColIDs = Form1.ColIDs
            End If
            node.Expanded = Tools.Conv_to_Int(node(_ColIDs.Level), 0) < _Level
        End Sub
    End Class

    ''' <summary>
    ''' Tree operation run by the clock: on the row whose timer runs (image iStop) the end follows the clock
    ''' (now without seconds) and the row is recalculated. Nothing is stored while it runs; stopping stores it.
    ''' </summary>
    Public Class RunningTimer
        Inherits TreeListOperation

        Public Overrides Sub Execute(ByVal node As TreeListNode)
            If node.ImageIndex <> ImageIndx.iStop Then Exit Sub

            Dim ColIDs As STR_COLUMN_IDS = Form1.ColIDs
            Dim tNow As Date = Tools.RemoveSeconds(Now)
            Dim tEnd As Object = node(ColIDs.tEnd_act)
            ' nur bei einer neuen Minute
            If IsDate(tEnd) AndAlso Format(CDate(tEnd), "yyyyMMddHHmm") = Format(tNow, "yyyyMMddHHmm") Then Exit Sub

            node.TreeList.BeginUnboundLoad()
            Try
                node.SetValue(ColIDs.tEnd_act, tNow)
                Calc_dependend_values_of_act_time(Form1, node, ColIDs, node.TreeList, ColIDs.tEnd_act)
            Finally
                node.TreeList.EndUnboundLoad()
            End Try
        End Sub
    End Class

    ''' <summary>
    ''' Cell values of a new node, by column AbsoluteIndex: empty cells "", Completed False, no ratio (Nothing),
    ''' and the given name, level, number and IDs.
    ''' </summary>
    Private Function New_Row(ByVal TreeList As TreeList, ByVal ColIDs As STR_COLUMN_IDS, ByVal Name As String, ByVal Level As Integer, ByVal No As Integer, _
                             ByVal Ord_ID As Integer, ByVal Pro_ID As Integer, ByVal Vor_ID As Integer, ByVal Dat_ID As Integer) As Object()
        Dim Row(TreeList.Columns.Count - 1) As Object
        For i As Integer = 0 To Row.Length - 1
            Row(i) = ""
        Next
        Row(ColIDs.Completed) = False
        Row(ColIDs.CompletedOld) = False
        Row(ColIDs.Work_act_div_pld) = Nothing
        Row(ColIDs.Name) = Name
        Row(ColIDs.Level) = Level
        Row(ColIDs.No) = No
        Row(ColIDs.Ord_ID) = Ord_ID
        Row(ColIDs.Pro_ID) = Pro_ID
        Row(ColIDs.Vor_ID) = Vor_ID
        Row(ColIDs.Dat_ID) = Dat_ID
        Return Row
    End Function

    ''' <summary>
    ''' Planned values of a task or bar; a date that Conv_to_Date gave as "zero" (31.12.1899) stays empty.
    ''' </summary>
    Private Sub Set_Planned_Values(ByVal Row As Object(), ByVal ColIDs As STR_COLUMN_IDS, ByVal tBegin As Date, ByVal tEnd As Date, _
                                   ByVal tWork As Single, ByVal isCompleted As Boolean, ByVal tCompletedPercent As Single)
        If tBegin > DateSerial(1900, 1, 1) Then Row(ColIDs.tBegin_pld) = tBegin
        If tEnd > DateSerial(1900, 1, 1) Then Row(ColIDs.tEnd_pld) = tEnd
        Row(ColIDs.Work_pld) = Tools.Conv_Single_to_WorkString(DateInterval.Hour, tWork)
        Row(ColIDs.Completed) = isCompleted
        Row(ColIDs.CompletedOld) = isCompleted
        Row(ColIDs.CompletedPercent) = tCompletedPercent
        Row(ColIDs.CompletedPercentOld) = tCompletedPercent
    End Sub

    ''' <summary>
    ''' Appends an empty time row "Zeit No" to the bar, with the bar's IDs and mode and the start image.
    ''' </summary>
    Private Sub Append_EmptyTime(ByVal TreeList As TreeList, ByVal ColIDs As STR_COLUMN_IDS, ByVal Bar As TreeListNode, ByVal No As Integer)
        Dim Row As Object() = New_Row(TreeList, ColIDs, Tools.fTrans("Zeit") & " " & No, 99, No, _
                                      Bar(ColIDs.Ord_ID), Bar(ColIDs.Pro_ID), Bar(ColIDs.Vor_ID), Bar(ColIDs.Dat_ID))
        Row(ColIDs.Worktime_Realtime) = Bar(ColIDs.Worktime_Realtime)
        Dim TimeNode As TreeListNode = TreeList.AppendNode(Row, Bar)
        TimeNode.ImageIndex = ImageIndx.iStart
        TimeNode.SelectImageIndex = ImageIndx.iStart
    End Sub

    ''' <summary>
    ''' Sets the actual totals of a node and, first, of all nodes below it (used once by TreeList_Fill).
    ''' </summary>
    Private Sub Calc_Aggregates(ByVal ColIDs As STR_COLUMN_IDS, ByVal Node As TreeListNode)
        Dim Level As Integer = Tools.Conv_to_Int(Node(ColIDs.Level), 0)
        If Level = 99 Or Level = 100 Then Exit Sub
        For Each N As TreeListNode In Node.Nodes
            Calc_Aggregates(ColIDs, N)
        Next
        For Each Col As Integer In {ColIDs.tBegin_act, ColIDs.tEnd_act, ColIDs.Work_act, ColIDs.Work_act_div_pld, ColIDs.Times}
            Set_Aggregate(ColIDs, Node, Col)
        Next
    End Sub

    ''' <summary>
    ''' Computes column ColID of Node from its children (levels 100 and 0 left out): earliest begin, latest end,
    ''' summed work "HH:MM", number of times (rows with a begin); Work_act_div_pld = actual / planned work in
    ''' percent (Nothing without planned work). A bar's select image tells whether it has times.
    ''' </summary>
    Private Sub Set_Aggregate(ByVal ColIDs As STR_COLUMN_IDS, ByVal Node As TreeListNode, ByVal ColID As Integer)
        Dim Result As Object = ""
        Dim Sum As Single = 0
        Dim Count As Integer = 0
        Dim Found As Boolean = False

        For Each N As TreeListNode In Node.Nodes
            Dim Level As Integer = Tools.Conv_to_Int(N(ColIDs.Level), 0)
            If Level = 100 Or Level = 0 Then Continue For
            Dim Value As Object = N(ColID)
            Select Case ColID
                Case ColIDs.tBegin_act
                    If IsDate(Value) AndAlso (Not Found OrElse CDate(Value) < CDate(Result)) Then Result = CDate(Value) : Found = True
                Case ColIDs.tEnd_act
                    If IsDate(Value) AndAlso (Not Found OrElse CDate(Value) > CDate(Result)) Then Result = CDate(Value) : Found = True
                Case ColIDs.Work_act
                    If ("" & Value) <> "" Then
                        Sum += Tools.Conv_DurationString_to_Single(DateInterval.Hour, True, 24, "" & Value)
                        Found = True
                    End If
                Case ColIDs.Times
                    If Level = 99 Then
                        If IsDate(N(ColIDs.tBegin_act)) Then Count += 1
                    Else
                        Count += Tools.Conv_to_Int(Value, 0)
                    End If
            End Select
        Next

        Select Case ColID
            Case ColIDs.Work_act
                If Found Then Result = Tools.Conv_Single_to_WorkString(DateInterval.Hour, Sum)
            Case ColIDs.Work_act_div_pld
                Dim Planned As Single = Tools.Conv_DurationString_to_Single(DateInterval.Hour, True, 24, "" & Node(ColIDs.Work_pld))
                Dim Actual As Single = Tools.Conv_DurationString_to_Single(DateInterval.Hour, True, 24, "" & Node(ColIDs.Work_act))
                Result = Nothing
                If Planned > 0 Then Result = CSng(Math.Round(Actual / Planned * 100, 1))
            Case ColIDs.Times
                Result = Count
                If Tools.Conv_to_Int(Node(ColIDs.Level), 0) = 98 Then
                    Node.ImageIndex = If(Count > 0, ImageIndx.FolderWithTime, ImageIndx.FolderWithoutTime)
                    Node.SelectImageIndex = Node.ImageIndex
                End If
            Case ColIDs.tBegin_act, ColIDs.tEnd_act
            Case Else
                Exit Sub
        End Select

        ' nur geänderte Werte setzen (jedes SetValue außerhalb von CellValueChanged löst es aus)
        If Not Object.Equals(Node(ColID), Result) Then Node.SetValue(ColID, Result)
    End Sub

    ''' <summary>
    ''' Text of a cell in its column's format, "" for an empty cell.
    ''' </summary>
    Private Function Cell_Text(ByVal TreeList As TreeList, ByVal Node As TreeListNode, ByVal ColID As Integer) As String
        Dim Value As Object = Node(ColID)
        If IsNothing(Value) OrElse IsDBNull(Value) Then Return ""
        Dim Fmt As String = TreeList.Columns(ColID).Format.FormatString
        If TypeOf Value Is IFormattable AndAlso Not String.IsNullOrEmpty(Fmt) Then Return DirectCast(Value, IFormattable).ToString(Fmt, Nothing)
        Return Value.ToString
    End Function

End Module
