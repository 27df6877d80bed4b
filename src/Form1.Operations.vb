' Tree-list node operations and handlers for the main form. Two helper operations record which
' task nodes are expanded and later restore that state, sharing a caller-owned list of four-part
' task keys. A filter operation shows only entries whose actual begin–end span covers a date
' selected in the duration-per-day list, together with their ancestors. A CSV writer appends
' changed time records as quoted, semicolon-separated lines and uses a shared field to skip a
' record identical to the last one written. Each operation is run through the tree list's
' NodesIterator, which calls Execute per node.
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraEditors

Partial Public Class Form1
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

#Region "Helper classes"
	''' <summary>
	''' Adds a key to the shared list for each expanded node below Level 99, so RestoreExpandedTask
	''' can reapply the state later over the same list.
	''' </summary>
	Private Class SaveExpandedTaskIDs
		Inherits DevExpress.XtraTreeList.Nodes.Operations.TreeListOperation
		Private _ColIDs As STR_COLUMN_IDS
		Private _TaskIDs As List(Of TaskID)

		Sub New(ColIDs As STR_COLUMN_IDS, TaskIDs As List(Of TaskID))
			_ColIDs = ColIDs
			_TaskIDs = TaskIDs
		End Sub

		Public Overrides Sub Execute(ByVal node As TreeListNode)
			' Nodes at Level 99 or above are never recorded, whatever their expanded state.
			If node(_ColIDs.Level) < 99 Then
				If node.Expanded Then
					' The key is Ord_ID, Pro_ID, Vor_ID and Dat_ID together, so a node with the
					' same four IDs matches again after reloading.
					Dim T As New TaskID(node(_ColIDs.Ord_ID), node(_ColIDs.Pro_ID), node(_ColIDs.Vor_ID), node(_ColIDs.Dat_ID))
					_TaskIDs.Add(T)
				End If
			End If
		End Sub
	End Class

	Private Class RestoreExpandedTask
		Inherits DevExpress.XtraTreeList.Nodes.Operations.TreeListOperation
		Private _ColIDs As STR_COLUMN_IDS
		Private _TaskIDs As List(Of TaskID)

		Sub New(ColIDs As STR_COLUMN_IDS, TaskIDs As List(Of TaskID))
			_ColIDs = ColIDs
			_TaskIDs = TaskIDs
		End Sub

		Public Overrides Sub Execute(ByVal node As TreeListNode)
			If node(_ColIDs.Level) < 99 Then
                ' A node counts as saved only when all four IDs equal those of one stored key.
                Dim T1 As TaskID = _TaskIDs.Find(Function(x) x.Ord_ID = node(_ColIDs.Ord_ID) And x.Pro_ID = node(_ColIDs.Pro_ID) And x.Vor_ID = node(_ColIDs.Vor_ID) And x.Dat_ID = node(_ColIDs.Dat_ID))
				If Not IsNothing(T1) Then
					node.Expanded = True
				Else
					' Nodes below Level 99 without a saved key are collapsed, so expansions made
					' after the save are undone, while Level 99+ nodes are left unchanged.
					node.Expanded = False
				End If
			End If
		End Sub
	End Class
#End Region

#Region "Operation classes"
	Private Class FilterDurationPerDayOperation
		Inherits DevExpress.XtraTreeList.Nodes.Operations.TreeListOperation

		''' <summary>
		''' When a node matches, every ancestor up to the root is made visible too, so the match can
		''' be reached in the tree.
		''' </summary>
		Public Overrides Sub Execute(node As TreeListNode)
			If NodeWithDateInDurationPerDay(node) Then
				node.Visible = True
				Dim ParentNode As TreeListNode = node.ParentNode

				Do While Not ParentNode Is Nothing
					ParentNode.Visible = True
					ParentNode = ParentNode.ParentNode
				Loop
			Else
				node.Visible = False
			End If
		End Sub

		'private methods
		Private Function NodeWithDateInDurationPerDay(ByVal node As TreeListNode) As Boolean
			Dim ret As Boolean = False
			' Only Level 99 nodes with a begin time can match; all others return False and stay
			' hidden unless a matching descendant shows them again.
			If node(Form1.ColIDs.Level) = 99 Then
				If Not IsNothing(node(Form1.ColIDs.tBegin_act)) Then
					Dim found_any As Boolean

                    For Each row As Object In Form1.Lst_DurationPerDay.SelectedRows
                        Dim dDate As Object = Conv_to_Date(row.Cells("Col_Date").Value, False)
                        If IsDate(dDate) Then
                            If IsDate(node(Form1.ColIDs.tBegin_act)) And IsDate(node(Form1.ColIDs.tEnd_act)) Then
                                ' Only the date parts are compared, e.g. begin on the 3rd at
                                ' 22:00, end on the 5th at 01:00 and a selected 4th gives 3 <= 4
                                ' and 5 >= 4, so True. Once any selected row matches, ret stays
                                ' True; with no selected rows it stays False.
                                found_any = node(Form1.ColIDs.tBegin_act).date <= dDate.Date And node(Form1.ColIDs.tEnd_act).date >= dDate.Date
                                If found_any Then
                                    ret = True
                                End If
                            End If
                        End If
                    Next
				End If
			End If

			Return ret
		End Function
	End Class

	Public Class WriteTimesToCSV
		Inherits DevExpress.XtraTreeList.Nodes.Operations.TreeListOperation
		Private _StoreFilename As String
		Private _TreeList As TreeList
		Private _ColIDs As STR_COLUMN_IDS
		Private _Res As Resource
		Private _ValuesToStore As Boolean
		''' <summary>
		''' Only nodes whose LastModification is later than this time are written.
		''' </summary>
		Private _LastSaveTime As Date

        Public Sub New(ByVal StoreFilename As String, TreeList As TreeList, ColIDs As STR_COLUMN_IDS, Res As Resource, _
                       ByVal LastSaveTime As Date)
            _StoreFilename = StoreFilename
            _TreeList = TreeList
            _ColIDs = ColIDs
            _Res = Res
            _LastSaveTime = LastSaveTime
        End Sub

		Public Overrides Sub Execute(ByVal node As TreeListNode)
			Dim p_action As String = "keep"
			Dim WorkNode As TreeListNode
			Dim isDummy As Boolean = False

			' Level 98 writes its first child with an actual duration, or itself as a dummy if no
			' child has one, with action "completed"; Level 100 writes itself as "delete" and
			' Level 99 as "keep".
			If node(_ColIDs.Level) >= 98 And node(_ColIDs.Level) <= 100 And IsDate(node(_ColIDs.LastModification)) Then
				If node(_ColIDs.LastModification) > _LastSaveTime Then
					'standard task
					If node(_ColIDs.Level) = 98 Then
						WorkNode = Nothing
						For Each N As Object In node.Nodes
							If Not IsNothing(N(_ColIDs.Duration_act)) Then
								WorkNode = N
								Exit For
							End If
						Next

						If IsNothing(WorkNode) Then
							WorkNode = node
							isDummy = True
						End If
						p_action = "completed"
					Else
						WorkNode = node
						If node(_ColIDs.Level) = 100 Then
							p_action = "delete"
						End If
					End If

					'Store line in file
					If Not IsNothing(WorkNode(_ColIDs.tBegin_act)) And Not IsNothing(WorkNode(_ColIDs.tEnd_act)) And Not IsNothing(WorkNode(_ColIDs.Duration_act)) Then
						' And binds tighter than Or, so a "completed" record skips the date and
						' non-empty-duration checks, though the three null checks above still
						' apply.
						If (IsDate(WorkNode(_ColIDs.tBegin_act)) And IsDate(WorkNode(_ColIDs.tEnd_act)) And WorkNode(_ColIDs.Duration_act) <> "" Or p_action = "completed") Then
							Dim Duration As Single = Conv_DurationString_to_Single(DateInterval.Hour, True, Form1.Res.MainCalendar.HoursPerDay, WorkNode(_ColIDs.Work_act))
							' A zero or negative duration is written only for "completed" records.
							If Duration > 0 Or p_action = "completed" Then
								Dim sDuration As String = Conv_Single_to_WorkString(DateInterval.Hour, Duration)
								Dim CompletedPercent As String
								If isDummy Then
									CompletedPercent = WorkNode(_ColIDs.CompletedPercent).ToString
								Else
									' A child's percent comes from its Level 98 parent, while a
									' dummy uses its own value.
									CompletedPercent = WorkNode.ParentNode(_ColIDs.CompletedPercent).ToString
								End If
								' Line breaks in the note (also a lone line feed or carriage return)
								' become "|" so each record stays on one CSV line; quotes are doubled
								' so the quoted field keeps its end.
								Dim Note As String = Replace(Replace(Replace(Replace(WorkNode(_ColIDs.Note).ToString, vbCrLf, "|"), vbLf, "|"), vbCr, "|"), """", """""")

								' When Capacity is DBNull the record uses "100".
								Dim Capacity As String = "100"
								If Not IsDBNull(WorkNode(_ColIDs.Capacity)) Then
									Capacity = WorkNode(_ColIDs.Capacity).ToString
								End If
								' Field order: node Id, the four task IDs, Time_ID, resource
								' number, begin, end, capacity, work, percent and note;
								' LastModification and the action follow.
								Dim s_row1 As String = """" & WorkNode.Id.ToString & """;""" & WorkNode(_ColIDs.Ord_ID).ToString & """;""" & WorkNode(_ColIDs.Pro_ID).ToString & """;""" & WorkNode(_ColIDs.Vor_ID).ToString & """;""" & WorkNode(_ColIDs.Dat_ID).ToString & """;""" _
															& WorkNode(_ColIDs.Time_ID).ToString & """;""" & _Res.ID_No.ToString & """;""" & WorkNode(_ColIDs.tBegin_act).ToString & """;""" & WorkNode(_ColIDs.tEnd_act).ToString & """;""" & Capacity & """;""" & sDuration & """;""" & CompletedPercent & """;""" & Note & """;"""

								' LastModification comes after s_row1, so the duplicate check
								' below ignores it; it compares s_row1 with the action.
								Dim s As String = s_row1 & node(_ColIDs.LastModification).ToString & """;""" + p_action + """" + vbCrLf
								' sRow1_last lives on Form1 and survives across calls, so the same
								' record with the same action is not appended twice in a row,
								' while a changed LastModification alone does not count as a
								' change.
								If Form1.sRow1_last <> s_row1 & p_action Then
									' The file is opened in append mode as UTF-8 and closed after
									' each record.
									Dim sw As New System.IO.StreamWriter(_StoreFilename, True, System.Text.Encoding.UTF8)
									sw.Write(s)
									sw.Close()
									Form1.sRow1_last = s_row1 & p_action
								End If

								' Set even when the duplicate check skipped the write, so the
								' caller learns that at least one qualifying record was found; the
								' property lets it read and reset the flag.
								_ValuesToStore = True
							End If
						End If
					End If
				End If
			End If
		End Sub

		Public Property ValuesToStore() As Boolean
			Get
				Return _ValuesToStore
			End Get
			Set(ByVal Value As Boolean)
				_ValuesToStore = Value
			End Set
		End Property
	End Class
#End Region

    Private Sub Lst_DurationPerDay_SelectionChanged(sender As System.Object, e As System.EventArgs) Handles Lst_DurationPerDay.SelectionChanged
        ' MouseDown clears Skip_Filter_DurationPerDay, so selection changes made by the user
        ' refilter the tree, while code that sets the flag can change the selection without
        ' filtering.
        If Not Skip_Filter_DurationPerDay Then
            If Filters.ListDurationPerDay Then
                ' The tree is collapsed before the visibility pass and fully expanded afterwards,
                ' so the remaining matches are shown open.
                treeList.CollapseAll()
                Dim op As New FilterDurationPerDayOperation
                treeList.NodesIterator.DoOperation(op)
                treeList.ExpandAll()
            Else
                ' When the filter is off, clicking the button turns it on, and the click handler
                ' applies the filter itself.
                Btn_FilterDurationPerDay.PerformClick()
            End If
        End If
    End Sub
    Private Sub Lst_DurationPerDay_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Lst_DurationPerDay.MouseDown
        Skip_Filter_DurationPerDay = False
    End Sub
    Private Sub Btn_FilterDurationPerDay_Click(sender As System.Object, e As System.EventArgs) Handles Btn_FilterDurationPerDay.Click
        If Filters.ListDurationPerDay = False Then
            Filters.ListDurationPerDay = True
            Btn_FilterDurationPerDay.Text = "&Filter off"
            Btn_FilterDurationPerDay.BackColor = Color.Coral

            treeList.CollapseAll()
            Dim op As New FilterDurationPerDayOperation
            treeList.NodesIterator.DoOperation(op)
            treeList.ExpandAll()
        Else
            Filters.ListDurationPerDay = False
            Btn_FilterDurationPerDay.Text = "&Filter on"
            Btn_FilterDurationPerDay.BackColor = SystemColors.ButtonFace

            treeList.OptionsBehavior.EnableFiltering = False
            treeList.OptionsBehavior.EnableFiltering = True
        End If
    End Sub

    Private Sub iAbout_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles iAbout.ItemClick
        AboutBox1.Show()
    End Sub

    Private Sub iHelp_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles iHelp.ItemClick
        If pLanguage = enuLanguage.English Then
            Help.ShowHelp(Me, APlanPath & "A-Plan12.chm", "???")
        Else
            Help.ShowHelp(Me, APlanPath & "A-Plan12.chm", "1667")
        End If
    End Sub

    Private Sub ribbonControl_Click(sender As System.Object, e As System.EventArgs) Handles ribbonControl.Click
    End Sub
End Class

Public Class MessageBoxEx

    ''' <summary>
    ''' Builds and shows an fMessageBox, shows the "don't show again" checkbox only when
    ''' pDontShowText has non-blank text, and returns the dialog result with the checkbox state in
    ''' pChecked.
    ''' </summary>
    Public Shared Function Show( _
        ByVal pTitle As String, _
        ByVal pMessage As String, _
        ByVal pMessage2 As String, _
        ByVal pButtons As MessageBoxButtons, _
        ByVal pIcon As MessageBoxIcon, _
        ByVal pDefault As MessageBoxDefaultButton, _
        ByVal pTimeOut As Integer, _
        ByVal pDontShowText As String, _
        ByRef pChecked As Boolean _
    ) As DialogResult

        Dim msgBox As New fMessageBox
        msgBox.Message = pMessage
        msgBox.Message2 = pMessage2
        msgBox.Text = pTitle
        msgBox.Buttons = pButtons
        msgBox.Icon = pIcon
        msgBox.DefaultButton = pDefault
        msgBox.ChkBoxText = pDontShowText
        msgBox.ShowCheckBox = (pDontShowText.Trim.Length > 0)
        msgBox.PerformAutoScale()

        Dim diagResult As DialogResult = msgBox.ShowDialog()
        ' The checkbox is read after ShowDialog returns, so pChecked holds the state the user left
        ' it in.
        pChecked = msgBox.chkDontShowAgain.Checked
        Return diagResult

    End Function

End Class
