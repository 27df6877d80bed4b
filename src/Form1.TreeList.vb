' Handles the task tree's events: cell styling, filtering, tooltips, editing locks and the start
' and stop of a time-measurement timer. Rows are told apart by the number in the Level column.
' Level 99 rows are recorded times and level 98 rows are their parents. Edits flow from
' CellValueChanged into the dependent-value calculation and then into StoreValues. Several
' handlers share state: ColUnderMouse is set in MouseMove and read in BeforeFocusNode.
' TimerIsRunning is set by the image click and blocks edits while a timer runs.
Imports Microsoft.Win32
Imports System.Xml.Serialization 'a serialising object
Imports System.Text  'needed to use UTF8Encoding for serialiser
Imports System.Globalization
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraTreeList.ViewInfo
Imports DevExpress.Utils
Imports System.Runtime.InteropServices

Partial Public Class Form1
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    'Colors

    Private Sub treelist_NodeCellStyle(sender As Object, e As DevExpress.XtraTreeList.GetCustomNodeCellStyleEventArgs) Handles treeList.NodeCellStyle
        ' A cell whose column index lies beyond the column collection keeps its default
        ' appearance.
        If e.Column.AbsoluteIndex > treeList.Columns.Count - 1 Then Exit Sub
        Dim ThisNode As TreeListNode
        ' Level drives every style choice below: 1 is a day, 2 a calendar week, 3 to 90 get
        ' underlined, and 98 and 99 only get a fore colour.
        Dim Level As Int32 = Convert.ToInt32(e.Node(ColIDs.Level))

        If Level = 1 Then
            'day
            e.Appearance.Font = New Font(e.Appearance.Font, FontStyle.Bold)
            e.Appearance.ForeColor = Color.DarkBlue
        ElseIf Level = 2 Then
            'calendar week
            e.Appearance.Font = New Font(e.Appearance.Font, FontStyle.Bold Or FontStyle.Underline)
        ElseIf Level >= 3 And Level <= 90 Then
            e.Appearance.Font = New Font(e.Appearance.Font, FontStyle.Underline)
        ElseIf Level = 98 Then
            e.Appearance.ForeColor = Color.DarkBlue
        ElseIf Level = 99 Then
            e.Appearance.ForeColor = Color.Brown
        End If
        'check act times (overlapping)
        If Convert.ToInt32(e.Node(ColIDs.Level)) = 99 Then

            ' Overlap is tested only when both actual times of this level 99 row are dates.
            If IsDate(e.Node(ColIDs.tEnd_act)) And IsDate(e.Node(ColIDs.tBegin_act)) Then

                ' Searches the whole tree for any other level 99 row whose interval overlaps this
                ' one. For example, this row runs 09:00 to 10:00 and another runs 09:30 to 11:00:
                ' 09:30 < 10:00 and 11:00 > 09:00, so they overlap. A row running 08:00 to 09:00
                ' only touches this one and does not match, since 09:00 > 09:00 is false.
                ThisNode = treeList.FindNode(Function(n As TreeListNode) n IsNot e.Node AndAlso n(ColIDs.Level) = 99 AndAlso IsDate(n(ColIDs.tBegin_act)) AndAlso IsDate(n(ColIDs.tEnd_act)) AndAlso n(ColIDs.tBegin_act) < e.Node(ColIDs.tEnd_act) AndAlso n(ColIDs.tEnd_act) > e.Node(ColIDs.tBegin_act))
                If Not IsNothing(ThisNode) Then
                    ' The marker is appended only if absent, so repainting the cell many times
                    ' never stacks duplicates.
                    If InStr(e.Node(ColIDs.Name), fTrans(" (Überlagerung!)")) = 0 Then
                        e.Node.SetValue(ColIDs.Name, e.Node(ColIDs.Name) & fTrans(" (Überlagerung!)"))
                    End If
                Else
                    ' Once no overlap remains, the marker text is cut out of the name again, so
                    ' the mark follows the current times.
                    If InStr(e.Node(ColIDs.Name), fTrans(" (Überlagerung!)")) Then
                        e.Node.SetValue(ColIDs.Name, Replace(e.Node(ColIDs.Name), fTrans(" (Überlagerung!)"), ""))
                    End If

                End If

            End If
        End If

        'backcolor when editable
        If TreeViewFunctions.IsCellEditable(ColIDs, treeList, e.Node, e.Column.AbsoluteIndex) Then
            ' Editable cells get a pale background, and a row carrying the overlap marker gets a
            ' darker one. Later steps in this handler may overwrite either colour.
            e.Appearance.BackColor = Color.LemonChiffon
            If InStr(e.Node(ColIDs.Name), fTrans(" (Überlagerung!)")) Then
                e.Appearance.BackColor = Color.Moccasin
            End If
        End If


        ' Only the CompletedPercent cell of a level 98 row can turn green.
        If e.Node(ColIDs.Level) = 98 And e.Column.AbsoluteIndex = ColIDs.CompletedPercent Then
            'green underlaying colored background if Erledigungsumfang = Istaufwand / Planaufwand (Capacity)
            'check if there is a Soll-Ist-Division
            If Not IsNothing(e.Node(ColIDs.Work_act_div_pld)) Then
                ' Green when the completion percentage is within 0.1 of the actual-to-planned work
                ' ratio, for example 0.5 against 0.45. When no ratio is stored the cell is green
                ' unconditionally.
                If Math.Abs(e.Node(ColIDs.CompletedPercent) - e.Node(ColIDs.Work_act_div_pld)) < 0.1 Then e.Appearance.BackColor = LightGreen2
            Else
                e.Appearance.BackColor = LightGreen2
            End If
        End If

        ' Image iStop marks a running timer. Its colours replace the editable and green
        ' backgrounds set above.
        If e.Node.ImageIndex = ImageIndx.iStop Then
            e.Appearance.ForeColor = Color.Black
            e.Appearance.BackColor = Color.MistyRose
        End If
        ' A time row takes its parent's Completed flag, while other rows use their own. Either way
        ' the grey colours replace everything set above, including the running-timer colours.
        If e.Node(ColIDs.Level) = 99 Then
            If e.Node.ParentNode(ColIDs.Completed) Then
                e.Appearance.ForeColor = Color.Black
                e.Appearance.BackColor = Color.WhiteSmoke
            End If
        ElseIf e.Node(ColIDs.Completed) Then
            e.Appearance.ForeColor = Color.Black
            e.Appearance.BackColor = Color.WhiteSmoke
        End If

        ' Applied last, so the Completed checkbox cell of a level 98 row always keeps the editable
        ' colour, even on completed rows.
        If e.Node(ColIDs.Level) = 98 And e.Column.AbsoluteIndex = ColIDs.Completed Then
            e.Appearance.BackColor = Color.LemonChiffon
        End If


    End Sub
    Private Sub treeList_CellValueChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraTreeList.CellValueChangedEventArgs) Handles treeList.CellValueChanged
        ' Outside the per-day view, every edit first calls Add_EmptyTimeNode on the changed row,
        ' before any recalculation.
        If Not Filters.ListDurationPerDay Then
            TreeViewFunctions.Add_EmptyTimeNode(e.Node, ColIDs, treeList, False)
        End If

        Select Case e.Column.AbsoluteIndex
            ' Only these columns trigger recalculation of the dependent time values and an
            ' immediate save to StoreFilename. Edits to other columns are not saved here.
            Case ColIDs.Worktime_Realtime, ColIDs.tBegin_act, ColIDs.tEnd_act, ColIDs.Duration_act, ColIDs.Capacity, ColIDs.Completed, ColIDs.CompletedPercent, ColIDs.Note
                TreeViewFunctions.Calc_dependend_values_of_act_time(Me, e.Node, ColIDs, treeList, -1)
                TreeViewFunctions.StoreValues(StoreFilename, treeList, ColIDs, Res)
        End Select


        If Filters.ListDurationPerDay Then
            ' While the per-day list is active, the button is clicked twice in a row. The list is
            ' thus refreshed from the changed value without the handler changing which view is
            ' shown.
            Btn_FilterDurationPerDay.PerformClick()
            Btn_FilterDurationPerDay.PerformClick()

        End If
    End Sub

    Private Sub treeList_BeforeFocusNode(sender As Object, e As DevExpress.XtraTreeList.BeforeFocusNodeEventArgs) Handles treeList.BeforeFocusNode
        Dim ret As Int32
        Dim CurNode As TreeListNode = e.Node
        ' Keeps its value between calls: the counter reading when the warning was last shown, and
        ' 0 until the first warning.
        Static m As Decimal
        Dim CurCount As Decimal
        If TimerIsRunning Then
            ' While a timer runs, only the Name column may be entered. Any other column under the
            ' mouse is refused.
            If ColUnderMouse <> ColIDs.Name Then

                ret = QueryPerformanceCounter(CurCount)
                ' The warning appears on the first attempt. After that it appears again only once
                ' the counter has advanced more than 1000 since the last warning, so a burst of
                ' focus events gives one message.
                If m = 0 Or CurCount - m > 1000 Then
                    'cancel edit
                    MessageBoxEx.Show("Timer", Tools.fTrans("Bitte stoppen Sie zuerst den noch laufenden Timer!"), Tools.fTrans("Wenn ein Timer aktiv ist, kann die Tabelle nicht editiert werden."), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, 9999, "", False)
                    ret = QueryPerformanceCounter(m)
                    Me.treeList.Columns(ColUnderMouse).OptionsColumn.AllowEdit = False
                    ' Resetting the mouse column to Name means later focus changes do not repeat
                    ' the lock until MouseMove reports another column.
                    ColUnderMouse = ColIDs.Name
                End If

            End If
        Else
            ' With no timer running, editability of the column under the mouse is decided per row,
            ' from the node about to receive focus.
            Me.treeList.Columns(ColUnderMouse).OptionsColumn.AllowEdit = TreeViewFunctions.IsCellEditable(ColIDs, treeList, CurNode, ColUnderMouse)
        End If

    End Sub

    Private Sub treeList_FilterNode(ByVal sender As Object, ByVal e As FilterNodeEventArgs) Handles treeList.FilterNode
        If Filters.ListDurationPerDay Then

            ' In the per-day view this handler switches filtering off and leaves node visibility
            ' unchanged.
            treeList.OptionsBehavior.EnableFiltering = False

        Else
            Dim Show As Boolean
            'first filter out the levels 1 - 98
            If e.Node(ColIDs.Level) > 1 And e.Node(ColIDs.Level) <= 98 Then
                Show = False
                If Filters.Running_Tasks Then
                    If e.Node(ColIDs.Completed) = False Then Show = True
                End If
                If Filters.Completed_Tasks Then
                    If e.Node(ColIDs.Completed) Then Show = True
                End If
                If IsDate(e.Node(ColIDs.LastModification)) Then
                    If e.Node(ColIDs.LastModification) > SessionStartTime.AddMinutes(-1) Then Show = True
                End If
            Else
                Show = True
            End If
            If Show Then
                ' Second stage: a levels 2 to 98 row that survived stage one must also pass the
                ' with-times or without-times switch on its Times count. Levels 1 and 99 pass both
                ' stages.
                If e.Node(ColIDs.Level) <= 98 And e.Node(ColIDs.Level) > 1 Then
                    Show = False
                    If Filters.TasksWith_Times Then
                        If e.Node(ColIDs.Times) > 0 Then Show = True
                    End If
                    If Filters.TasksWithout_Times Then
                        If e.Node(ColIDs.Times) = 0 Then Show = True
                    End If
                Else
                    Show = True
                End If
                If e.Node(ColIDs.Level) = 99 Then
                    If Not Filters.Parent_Times Then
                        'evtl. parent aktive Zeit auszblenden.
                        If Not IsNothing(e.Node.ParentNode) Then
                            ' Without Parent_Times, a time row whose parent is below level 98 is
                            ' hidden.
                            If e.Node.ParentNode(ColIDs.Level) < 98 Then Show = False
                        End If

                    End If
                    If Not Filters.All_Times Then
                        'herausfinden, ob es sich um die kürzerste Zeit handelt
                        If e.Node.ParentNode(ColIDs.Level) = 98 Then
                            Dim TimeNo As Int64, TimeNoMax As Int32
                            Dim ThisTimeNode As TreeListNode
                            TimeNoMax = 0
                            ' Finds the highest number among the sibling time rows. The number is
                            ' read with Val after the translated word for time is removed from
                            ' each name.
                            For Each ThisTimeNode In e.Node.ParentNode.Nodes
                                TimeNo = Val(Replace(ThisTimeNode(ColIDs.Name), fTrans("Zeit"), ""))
                                If TimeNo > TimeNoMax Then TimeNoMax = TimeNo
                            Next
                            ' Keeps only the two newest times. Siblings whose names reduce to 1
                            ' through 5 give a maximum of 5, so 1 to 3 are hidden and 4 and 5 stay
                            ' visible.
                            If Val(Replace(e.Node(ColIDs.Name), fTrans("Zeit"), "")) < TimeNoMax - 1 Then Show = False

                        End If
                    End If
                    ' Time rows under a completed parent are hidden, unless a rule below shows
                    ' them again.
                    If e.Node.ParentNode(ColIDs.Completed) Then Show = False
                End If
                ' A running timer, or any change since the application started, overrides every
                ' hiding rule above. Levels 100 and 0 are checked last, so they are always hidden.
                If e.Node.ImageIndex = ImageIndx.iStop Then 'timer is running
                    Show = True
                End If


                'Show all tasks created and/or modified since the application start
                If IsDate(e.Node(ColIDs.LastModification)) Then
                    If e.Node(ColIDs.LastModification) > AppStartTime Then
                        Show = True
                    End If
                End If

                If e.Node(ColIDs.Level) = 100 Then Show = False
                If e.Node(ColIDs.Level) = 0 Then Show = False
            End If
            e.Node.Visible = Show
            ' Marking the event handled makes the visibility set here final for the node.
            e.Handled = True
            treeList.OptionsBehavior.EnableFiltering = True
        End If
    End Sub

    Private Sub treeList_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles treeList.MouseMove
        Dim showHint As Boolean = False
        Dim hintCell As String = ""
        Dim hitInfo As TreeListHitInfo = Me.treeList.CalcHitInfo(New Point(e.X, e.Y))
        If Not hitInfo.Column Is Nothing Then
            ' Records the column under the pointer for BeforeFocusNode. Hovering outside any
            ' column leaves the previous value in place.
            ColUnderMouse = hitInfo.Column.AbsoluteIndex
        End If

        If hitInfo.HitInfoType = HitInfoType.Cell Then
            'Here for the cell
            If ColUnderMouse = ColIDs.Worktime_Realtime Then

                If hitInfo.Node(ColIDs.Worktime_Realtime) = Tools.sRealtime Then
                    hintCell = fTrans("Berechnung von Ende bzw. Dauer") & vbCrLf & fTrans("in Echtzeit (Dauer = Ende - Beginn)")
                ElseIf hitInfo.Node(ColIDs.Worktime_Realtime) = Tools.sWorktime Then
                    hintCell = fTrans("Berechnung von Ende bzw. Dauer unter") & vbCrLf & fTrans("Berücksichtigung arbeitsfreier Zeiten")
                End If
                showHint = True
            ElseIf ColUnderMouse = ColIDs.CompletedPercent Then
                'green underlaying colored background ?erledigt = Istaufwand / Planaufwand (Capacity)
                Dim app As AppearanceObject = GetCellAppearance(treeList, hitInfo.Node, treeList.Columns(ColIDs.CompletedPercent))
                Dim c As Color = app.BackColor
                If c = LightGreen2 Then
                    hintCell = fTrans("Erledigungsumfang mit grünem Hintergrund, wenn er dem") & vbCrLf & fTrans("Verhältnis des Ist- zum geplanten Aufwand entspricht.")
                    showHint = True
                End If
            End If

        ElseIf hitInfo.HitInfoType = HitInfoType.SelectImage Then
            'hier für das Ausführ/Pause-Icon
            If hitInfo.Node.SelectImageIndex = ImageIndx.iStart Then
                hintCell = fTrans("Zeitmessung starten")
                showHint = True
            ElseIf hitInfo.Node.SelectImageIndex = ImageIndx.iStop Then
                hintCell = fTrans("Zeitmessung stoppen")
                showHint = True
            ElseIf hitInfo.Node.SelectImageIndex = ImageIndx.FolderWithTime Then
                hintCell = fTrans("Vorgang mit erfassten Zeiten")
                showHint = True
            ElseIf hitInfo.Node.SelectImageIndex = ImageIndx.FolderWithoutTime Then
                hintCell = fTrans("Vorgang ohne erfasste Zeiten")
                showHint = True
            End If
        End If

        If showHint Then
            ' One tooltip serves every case. Moving to any spot without a hint hides it again.
            Dim info As ToolTipControlInfo = New ToolTipControlInfo(hitInfo.MousePoint, hintCell)
            ToolTipController1.ShowHint(info)
        Else
            ToolTipController1.HideHint()

        End If

    End Sub

    Private Sub treeList_SelectionChanged(sender As Object, e As System.EventArgs) Handles treeList.SelectionChanged
        If IsNothing(treeList.FocusedNode) Then Exit Sub
        Dim fLev, idxTo As Object
        Dim ColU As Object
        Dim ThisNode As TreeListNode

        fLev = treeList.FocusedNode(ColIDs.Level)
        ' Day, week and task rows cannot stay selected, so only time rows or rows outside levels 1
        ' to 98 remain selected.
        If fLev >= 1 AndAlso fLev <= 98 Then
            treeList.FocusedNode.Selected = False
        ElseIf fLev = 99 Then
            'act Times allow edition per cell
            'replace Values to Parent-Node
            ThisNode = treeList.FindNode(Function(n As TreeListNode) n Is treeList.FocusedNode.ParentNode)
            For Each ColU In treeList.Columns
                idxTo = ColU.AbsoluteIndex
                If idxTo = ColIDs.tBegin_act OrElse idxTo = ColIDs.tEnd_act OrElse idxTo = ColIDs.Duration_act OrElse idxTo = ColIDs.Capacity OrElse idxTo = ColIDs.Work_act Then
                    Try
                        ThisNode.SetValue(ColU.AbsoluteIndex, treeList.FocusedNode(ColU.AbsoluteIndex))
                    Catch
                    End Try
                End If
            Next
        End If
    End Sub
    Private Sub treeList_SelectImageClick(sender As Object, e As DevExpress.XtraTreeList.NodeClickEventArgs) Handles treeList.SelectImageClick
        Dim TimerNode As TreeListNode
        If treeList.FocusedNode Is Nothing Then Exit Sub
        ' Image iStart starts a timer. The parent holding the timer icon is first turned into a plain
        ' time node and saved.
        If treeList.FocusedNode.ImageIndex = ImageIndx.iStart Then
            ' The parent, which carried the timer icon, is first turned into an ordinary time row,
            ' but only when Add_EmptyTimeNode reports success. Only in that case is the tree saved
            ' here.
            TimerNode = treeList.FindNode(Function(n As TreeListNode) n Is treeList.FocusedNode.ParentNode)
            If Not TimerNode Is Nothing Then
                TimerIsRunning = False
                If TreeViewFunctions.Add_EmptyTimeNode(TimerNode, ColIDs, treeList, False) Then
                    'TimerNode with timer selection icon becomes to act Time node
                    TimerNode.ImageIndex = -1
                    TimerNode.SelectImageIndex = -1
                    TreeViewFunctions.StoreValues(StoreFilename, treeList, ColIDs, Res)
                End If
            End If
            treeList.FocusedNode.ImageIndex = ImageIndx.iStop
            treeList.FocusedNode.SelectImageIndex = ImageIndx.iStop

            ' A timer always measures real time, so any other setting on the row is replaced after
            ' the message.
            If treeList.FocusedNode(ColIDs.Worktime_Realtime) <> Tools.sRealtime Then
                MessageBoxEx.Show("Timer", Tools.fTrans("Die Timer-Funktion unterstützt nur Echtzeit!"), Tools.fTrans("Die Einstellung wurde daher entsprechend geändert."), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, 9999, "", False)
                treeList.FocusedNode.SetValue(ColIDs.Worktime_Realtime, Tools.sRealtime)
            End If
            ' Starting the timer stamps the begin time without seconds and sets capacity to 100
            ' before TimerIsRunning is raised.
            treeList.FocusedNode.SetValue(ColIDs.tBegin_act, Tools.RemoveSeconds(Now))
            treeList.FocusedNode.SetValue(ColIDs.Capacity, 100)
            TimerIsRunning = True
        ElseIf treeList.FocusedNode.ImageIndex = ImageIndx.iStop Then
            'aktualisieren
            TimerIsRunning = False
            ' Stopping clears the icons and saves only if Add_EmptyTimeNode succeeds. Otherwise
            ' the row keeps the stop icon while TimerIsRunning is already false.
            If TreeViewFunctions.Add_EmptyTimeNode(treeList.FocusedNode, ColIDs, treeList, False) Then
                treeList.FocusedNode.ImageIndex = -1
                treeList.FocusedNode.SelectImageIndex = -1
                TreeViewFunctions.StoreValues(StoreFilename, treeList, ColIDs, Res)
            End If
        End If
    End Sub

    Private Sub toolTipController1_GetActiveObjectInfo(ByVal sender As Object, ByVal e As DevExpress.Utils.ToolTipControllerGetActiveObjectInfoEventArgs)
        ' For cell hits this builds a tooltip with the cell value, column caption and node Id.
        ' Other hit types leave e.Info unchanged.
        If TypeOf e.SelectedControl Is TreeList Then
            ' Retrieve the target treeView, the node information
            Dim tree As TreeList = CType(e.SelectedControl, TreeList)
            Dim hi = tree.CalcHitInfo(e.ControlMousePosition)
            If hi.HitInfoType = HitInfoType.Cell Then
                ' Initialize a ToolTipinfo object for cells
                Dim cellInfo As Object = New TreeListCellToolTipInfo(hi.Node, hi.Column, Nothing)
                ' Specify the tooltip text
                Dim text As String = String.Format("{0} (Column: {1}, Node ID: {2})", _
                    hi.Node(hi.Column), hi.Column.Caption, hi.Node.Id)
                ' Create a ToolTipControlInfo object
                e.Info = New ToolTipControlInfo(cellInfo, text)
            End If


        End If
    End Sub

    Private Sub RepositoryItemDateEdit1_Closed(sender As Object, e As DevExpress.XtraEditors.Controls.ClosedEventArgs) Handles RepositoryItemDateEdit1.Closed
        ' When the date popup closes, an Enter keystroke is posted to the focused control, so the
        ' picked date is handled as if Enter had been typed.
        System.Windows.Forms.SendKeys.Send("{Enter}")
    End Sub

    Private Sub RepositoryItemSpinEdit3_ValueChanged(sender As Object, e As System.EventArgs) Handles RepositoryItemSpinEdit3.ValueChanged
        ' Runs the ExpandToLevel operation over every node through the tree's node iterator
        ' whenever the spin value changes.
        Dim op As New TreeViewFunctions.ExpandToLevel()
        Me.treeList.NodesIterator.DoOperation(op)

    End Sub
End Class
