' Ribbon commands and form-level events for the time-tracking main form. Resource groups and
' resources are read from the database into lists and combo boxes, and the current Res selection
' is preselected in the ribbon editors. Filter buttons write a flag to Filters and toggle
' filtering off and on so the tree list filters again. Closing is refused while a timer runs;
' otherwise it asks about unsaved input, guided by the registry values Save and SaveRestart that
' the exit and restart buttons write before calling Close, and then stores window settings,
' expanded task IDs and layouts as XML in the local profile folder. Timer1 drives running timers
' and a one-time initialisation, and node focus is handled by the row's Level value.
Imports DevExpress.XtraTreeList.Nodes.Operations
Imports DevExpress.XtraTreeList.Nodes
Imports APlanTimeTracking.TreeViewFunctions

Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization


Partial Public Class Form1
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    ''' <summary>
    ''' Runs two queries, both limited to Kennung = 200: one for groups from Ordner and one for
    ''' resources from Projekte. Rows whose Ord_ID is DBNull are skipped. The group whose Ord_ID
    ''' equals Res.Ord_ID becomes the iGroup value.
    ''' </summary>
    Private Sub Fill_Group_and_Resource_List()

        Dim DBCmd As New OleDb.OleDbCommand
        DBCmd.Connection = Connection

        DBCmd.CommandText = "SELECT Ord_ID, Bezeich FROM Ordner WHERE Kennung = 200"

        Dim DBReader As OleDb.OleDbDataReader
        DBReader = DBCmd.ExecuteReader

        While DBReader.Read
            If Not (IsDBNull(DBReader("Ord_ID"))) Then

                Dim ResourceGroup As New ResourceGroup
                ResourceGroup.Name = DBReader("Bezeich")
                ResourceGroup.Ord_ID = DBReader("Ord_ID")
                ResourceGroups.Add(ResourceGroup)
                ComboBox_Groups.Items.Add(ResourceGroup.Name)

                If ResourceGroup.Ord_ID = Res.Ord_ID Then
                    iGroup.EditValue = ResourceGroup.Name
                End If
            End If
        End While
        DBReader.Close()
        DBCmd.Dispose()

        ' Only the resource combo is cleared here, because it is filled again below from the
        ' Resources list.
        ComboBox_Resources.Items.Clear()

        Dim DBCmd2 As New OleDb.OleDbCommand
        DBCmd2.Connection = Connection

        DBCmd2.CommandText = "SELECT Ord_ID, Pro_ID, ID_Nr, Bezeich FROM Projekte WHERE Kennung = 200 ORDER BY Bezeich"

        Dim DBReader2 As OleDb.OleDbDataReader
        DBReader2 = DBCmd2.ExecuteReader

        While DBReader2.Read
            If Not (IsDBNull(DBReader2("Ord_ID"))) Then

                Dim Resource As New Resource
                Resource.Name = DBReader2("Bezeich")
                Resource.Ord_ID = DBReader2("Ord_ID")
                Resource.Pro_ID = DBReader2("Pro_ID")
                Resource.ID_No = DBReader2("ID_Nr")
                Resources.Add(Resource)
            End If
        End While
        DBReader2.Close()
        DBCmd2.Dispose()


        ' Only resources of the current group are offered. For example, with Res.Ord_ID = 5 and
        ' Res.Pro_ID = 12, every resource with Ord_ID 5 is listed, and the one with Pro_ID 12
        ' becomes the iResource value.
        For Each Resource In From R In Resources
                                Where R.Ord_ID = Res.Ord_ID

            ComboBox_Resources.Items.Add(Resource.Name)

            If Resource.Pro_ID = Res.Pro_ID Then
                iResource.EditValue = Resource.Name
            End If
        Next

    End Sub

    ''' <summary>
    ''' Runs in three stages: it refuses to close while a timer runs, it settles whether unsaved
    ''' input is kept, and it writes settings and layouts to the profile folder.
    ''' </summary>
    Private Sub Form1_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim iResult As Integer
        Dim Node = treeList.FindNode(AddressOf FindActiveTimer)
        ' FindActiveTimer found a running row, so its parent's Name is shown and e.Cancel keeps
        ' the form open.
        If Not (Node Is Nothing) Then
            iResult = MessageBoxEx.Show(fTrans("Timer stoppen"), fTrans("Bitte stoppen Sie zuerst den noch laufenden Timer!"), fTrans("Siehe Vorgang '" & Node.ParentNode(ColIDs.Name).ToString & "'"), MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, 9999, "", False)
            e.Cancel = True
            Exit Sub
        End If

        ' The registry value defaults to "0" when missing. Save-exit, save-restart and restart set
        ' it to "1" before Close, so the prompt only appears for a plain close or iExit.
        If ValuesToStore And My.Computer.Registry.GetValue(RegRoot & "TimeTracking", "Save", "0") = "0" Then
            If Not (IsNothing(StoreFilename)) Then
                If My.Computer.FileSystem.GetFileInfo(StoreFilename).Exists Then
                    iResult = MessageBoxEx.Show(fTrans("Eingaben verwerfen?"), fTrans("Sollen Ihre Eingaben bzw. Änderungen verworfen werden?"), fTrans("Wenn Sie auf 'Ja' klicken, werden Ihre Eingaben verworfen, bei 'Nein' werden Ihre Eingaben vor dem Schließen der Zeiterfassung in die A-Plan-Datenbank übernommen."), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, 9999, "", False)
                    If iResult = vbCancel Then
                        e.Cancel = True
                        Exit Sub
                    End If
                Else
                    ' With no store file there is nothing to discard, so the input is treated as
                    ' kept and Save becomes "1".
                    iResult = vbNo
                End If
                ' Yes discards: the store file is deleted and both flags are reset. No marks the
                ' input for saving. Cancel has already aborted the close above.
                If iResult = vbYes Then
                    If My.Computer.FileSystem.GetFileInfo(StoreFilename).Exists Then
                        My.Computer.FileSystem.DeleteFile(StoreFilename)
                    End If
                    My.Computer.Registry.SetValue(RegRoot & "TimeTracking", "Save", "0")
                    My.Computer.Registry.SetValue(RegRoot & "TimeTracking", "SaveRestart", "0")
                Else
                    My.Computer.Registry.SetValue(RegRoot & "TimeTracking", "Save", "1")
                End If
            End If
        End If

        ' Each of the three saving blocks has its own Try with an empty Catch, so a failure only
        ' ends that block and never stops the form from closing.
        Try

            Dim FileName As String
            FileName = Profile_Path_local & "\TimeTrackingSettings.xml"
            If My.Computer.FileSystem.FileExists(FileName) Then
                My.Computer.FileSystem.DeleteFile(FileName)
            End If

            Dim oTimeTrackingProperties As New TimeTrackingProperties
            oTimeTrackingProperties.WindowState = Me.WindowState
            oTimeTrackingProperties.Top = Me.Top
            oTimeTrackingProperties.Left = Me.Left
            oTimeTrackingProperties.Width = Me.Width
            oTimeTrackingProperties.Height = Me.Height
            oTimeTrackingProperties.Worktime = iWorktime.Down
            ' Worktime also goes to the registry, besides the XML file.
            My.Computer.Registry.SetValue(RegRoot & "TimeTracking", "Worktime", iWorktime.Down)
            oTimeTrackingProperties.AllTimes = iAllTimes.Down
            oTimeTrackingProperties.TasksWithTimes = iTasksWithTimes.Down
            oTimeTrackingProperties.TasksWithoutTimes = iTasksWithoutTimes.Down
            oTimeTrackingProperties.Level = iLevel.EditValue
            oTimeTrackingProperties.RunningTasks = iRuningTasks.Down
            oTimeTrackingProperties.CompletedTasks = iCompletedTasks.Down
            oTimeTrackingProperties.TopVisibleNodeIndex = treeList.TopVisibleNodeIndex

            Dim objStreamWriter As New StreamWriter(FileName)
            Dim NewSerializer As New XmlSerializer(oTimeTrackingProperties.GetType)
            NewSerializer.Serialize(objStreamWriter, oTimeTrackingProperties)
            objStreamWriter.Close()

        Catch ex As Exception

        End Try


        Try
            Dim FileName As String
            FileName = Profile_Path_local & "\TimeTrackingOpenTasks.xml"
            If My.Computer.FileSystem.FileExists(FileName) Then
                My.Computer.FileSystem.DeleteFile(FileName)
            End If

            ' SaveExpandedTaskIDs receives the column IDs and an empty list and is run over every
            ' node. Whatever it adds to the list is then serialized as a List(Of TaskID).
            Dim oExpandedIDs = New List(Of TaskID)
            Dim oNodeSaver = New SaveExpandedTaskIDs(ColIDs, oExpandedIDs)
            treeList.NodesIterator.DoOperation(oNodeSaver)

            Dim objStreamWriter As New StreamWriter(FileName)
            Dim NewSerializer As New XmlSerializer(oExpandedIDs.GetType)
            NewSerializer.Serialize(objStreamWriter, oExpandedIDs)
            objStreamWriter.Close()

        Catch ex As Exception

        End Try

        Try
            Dim FileName As String
            FileName = Profile_Path_local & "\TimeTrackingListLayout.xml"
            ' Tree, ribbon and quick-access toolbar layouts are written to separate files, each
            ' overwritten on every close.
            treeList.SaveLayoutToXml(FileName)

            FileName = Profile_Path_local & "\TimeTrackingMenuLayout.xml"
            ribbonControl.SaveLayoutToXml(FileName)

            FileName = Profile_Path_local & "\TimeTrackingToolbar.xml"
            ribbonControl.Toolbar.SaveLayoutToXml(FileName)

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Places the controls by hand, with margins scaled by ScreenScale. For example, with
    ''' ScreenScale 1, client height 800, ribbon 150 and status bar 30, the tree starts at 156 and
    ''' is 800 - 150 - 30 - 12 = 608 high. Container_Left takes the same top and height and sits 5
    ''' units from the right edge.
    ''' </summary>
    Private Sub Form1_Resize(sender As System.Object, e As System.EventArgs) Handles Me.Resize

        treeList.Top = ribbonControl.Height + 6 * ScreenScale
        treeList.Height = Me.ClientSize.Height - ribbonControl.Height - ribbonStatusBar.Height - 12 * ScreenScale
        treeList.Width = Me.ClientSize.Width - Container_Left.Width - 12 * ScreenScale

        Container_Left.Top = treeList.Top
        Container_Left.Height = treeList.Height
        Container_Left.Left = Me.ClientSize.Width - Container_Left.Width - 5 * ScreenScale

        ' The per-day list fills the side container from its own top down to the container's
        ' bottom.
        Lst_DurationPerDay.Height = Container_Left.Height - Lst_DurationPerDay.Top

    End Sub

    ''' <summary>
    ''' Like the other filter buttons, this stores the button state in Filters and switches
    ''' EnableFiltering off and on, so the tree filters again with the new flag.
    ''' </summary>
    Private Sub iAllTimes_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles iAllTimes.ItemClick

        Filters.All_Times = iAllTimes.Down
        treeList.OptionsBehavior.EnableFiltering = False
        treeList.OptionsBehavior.EnableFiltering = True
    End Sub
    Private Sub iCollapsAll_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles iCollapsAll.ItemClick
        treeList.CollapseAll()
    End Sub
    Private Sub iCompletedTasks_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles iCompletedTasks.ItemClick
        Filters.Completed_Tasks = iCompletedTasks.Down
        treeList.OptionsBehavior.EnableFiltering = False
        treeList.OptionsBehavior.EnableFiltering = True
    End Sub
    ''' <summary>
    ''' Acts only on selected rows with Level 99. Rows that have work time are marked for deletion,
    ''' and rows without work time just have their begin and end cleared.
    ''' </summary>
    Private Sub iDelete_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles iDelete.ItemClick
        Dim oDeleteNodes As New List(Of TreeListNode)
        ' Node reloads stay locked until the Finally below, so the changes are applied as one
        ' batch even when a step throws.
        treeList.LockReloadNodes()

        For Each Node In treeList.Selection
            If Node(ColIDs.Level) = 99 Then
                If Node(ColIDs.Work_act) <> "" Then
                    oDeleteNodes.Add(Node)
                Else
                    Node.SetValue(ColIDs.tBegin_act, "")
                    Node.SetValue(ColIDs.tEnd_act, "")
                End If
            End If
        Next

        Try
            Dim oNode As TreeListNode = Nothing
            ' Marked rows stay in the tree with Level 100 and the current time as
            ' LastModification, and are then written by StoreValues.
            For Each TmpNode In oDeleteNodes
                TmpNode.SetValue(ColIDs.Level, 100)
                TmpNode.SetValue(ColIDs.LastModification, Now)
                oNode = TmpNode
            Next

            StoreValues(StoreFilename, treeList, ColIDs, Res)

            ' oNode holds the last marked row. The parents' begin, end and work columns are
            ' updated from it, and when no row was marked the parents are left unchanged.
            If Not (IsNothing(oNode)) Then
                Set_Value_to_Parents(Me, ColIDs, oNode, ColIDs.tBegin_act, Date.MinValue, False)
                Set_Value_to_Parents(Me, ColIDs, oNode, ColIDs.tEnd_act, Date.MinValue, False)
                Set_Value_to_Parents(Me, ColIDs, oNode, ColIDs.Work_act, Date.MinValue, False)
                Set_Value_to_Parents(Me, ColIDs, oNode, ColIDs.Work_act_div_pld, Date.MinValue, False)
            End If

            Fill_Lst_DurationPerDay(treeList, ColIDs, Me)

            treeList.OptionsBehavior.EnableFiltering = False
            treeList.OptionsBehavior.EnableFiltering = True

        Finally
            treeList.UnlockReloadNodes()
        End Try

        ' When the per-day filter is active, its button is clicked twice, which runs its click
        ' handling twice on the updated durations.
        If Filters.ListDurationPerDay Then
            Btn_FilterDurationPerDay.PerformClick()
            Btn_FilterDurationPerDay.PerformClick()
        End If

    End Sub
    Private Sub iExpandAll_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles iExpandAll.ItemClick
        treeList.ExpandAll()
    End Sub
    ''' <summary>
    ''' ExpandToLevel is run over every node. iLevel changes trigger the same operation.
    ''' </summary>
    Private Sub iExpandToLevel_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles iExpandToLevel.ItemClick
        Dim oExpandNodesToLevel As New ExpandToLevel
        treeList.NodesIterator.DoOperation(oExpandNodesToLevel)
    End Sub
    Private Sub iExit_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles iExit.ItemClick
        ' Both flags are cleared, so FormClosing asks about unsaved input instead of keeping it
        ' silently.
        My.Computer.Registry.SetValue(RegRoot & "TimeTracking", "SaveRestart", "0")
        My.Computer.Registry.SetValue(RegRoot & "TimeTracking", "Save", "0")
        Me.Close()
    End Sub
    Private Sub iGroup_EditValueChanged(sender As System.Object, e As System.EventArgs) Handles iGroup.EditValueChanged
        ' Indexing a Visual Basic query uses ElementAtOrDefault, so resQuery(0) is Nothing when no
        ' group has this name, and then nothing changes.
        Dim resQuery = From RG In ResourceGroups
                       Where RG.Name = iGroup.EditValue
        If Not (resQuery(0) Is Nothing) Then
            Res.Ord_ID = resQuery(0).Ord_ID

            Dim resQuery2 = From R In Resources
                            Where R.Ord_ID = Res.Ord_ID

            ' The resource combo is refilled with the new group's resources and the first one is
            ' selected. If the group has none, the translated placeholder text stays.
            ComboBox_Resources.Items.Clear()
            iResource.EditValue = fTrans("(keine Ressource vorhanden)")

            Dim FirstRun As Boolean = True
            For Each Resource In resQuery2

                ComboBox_Resources.Items.Add(Resource.Name)

                If FirstRun Then
                    iResource.EditValue = Resource.Name
                    FirstRun = False
                End If
            Next

        End If
    End Sub
    Private Sub iLevel_EditValueChanged(sender As System.Object, e As System.EventArgs) Handles iLevel.EditValueChanged
        Dim oExpandNodesToLevel As New ExpandToLevel
        treeList.NodesIterator.DoOperation(oExpandNodesToLevel)
    End Sub
    Private Sub iParentTimes_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles iParentTimes.ItemClick
        Filters.Parent_Times = iParentTimes.Down
        treeList.OptionsBehavior.EnableFiltering = False
        treeList.OptionsBehavior.EnableFiltering = True
    End Sub
    ''' <summary>
    ''' Writes the selected resource's IDs and name to the registry and closes with both flags set
    ''' to "1", so FormClosing keeps the input without asking. If no resource has the shown name,
    ''' nothing happens.
    ''' </summary>
    Private Sub iRestart_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles iRestart.ItemClick

        Dim resQuery = From R In Resources
                       Where R.Name = iResource.EditValue

        If Not (resQuery(0) Is Nothing) Then

            My.Computer.Registry.SetValue(RegRoot & "TimeTracking", "Res_ID_No", resQuery(0).ID_No)
            My.Computer.Registry.SetValue(RegRoot & "TimeTracking", "Res_Ord_ID", resQuery(0).Ord_ID)
            My.Computer.Registry.SetValue(RegRoot & "TimeTracking", "Res_Pro_ID", resQuery(0).Pro_ID)
            My.Computer.Registry.SetValue(RegRoot & "TimeTracking", "Res_Name", resQuery(0).Name)

            My.Computer.Registry.SetValue(RegRoot & "TimeTracking", "SaveRestart", "1")
            My.Computer.Registry.SetValue(RegRoot & "TimeTracking", "Save", "1")

            Me.Close()

        Else

        End If

    End Sub
    Private Sub iRuningTasks_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles iRuningTasks.ItemClick
        Filters.Running_Tasks = iRuningTasks.Down
        treeList.OptionsBehavior.EnableFiltering = False
        treeList.OptionsBehavior.EnableFiltering = True
    End Sub
    Private Sub iSaveRestart_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles iSaveRestart.ItemClick

        ' Save-restart sets both flags, while save-exit below sets only Save. Both therefore skip
        ' the discard prompt when closing.
        My.Computer.Registry.SetValue(RegRoot & "TimeTracking", "SaveRestart", "1")
        My.Computer.Registry.SetValue(RegRoot & "TimeTracking", "Save", "1")

        Me.Close()

    End Sub
    Private Sub iSaveExit_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles iSaveExit.ItemClick

        My.Computer.Registry.SetValue(RegRoot & "TimeTracking", "SaveRestart", "0")
        My.Computer.Registry.SetValue(RegRoot & "TimeTracking", "Save", "1")

        Me.Close()

    End Sub
    Private Sub iTasksWithTimes_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles iTasksWithTimes.ItemClick
        Filters.TasksWith_Times = iTasksWithTimes.Down
        treeList.OptionsBehavior.EnableFiltering = False
        treeList.OptionsBehavior.EnableFiltering = True
    End Sub
    Private Sub iTasksWithoutTimes_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles iTasksWithoutTimes.ItemClick
        Filters.TasksWithout_Times = iTasksWithoutTimes.Down
        treeList.OptionsBehavior.EnableFiltering = False
        treeList.OptionsBehavior.EnableFiltering = True
    End Sub
    ''' <summary>
    ''' Every tick runs RunningTimer over all nodes. The first tick also does the one-time
    ''' initialisation, guarded by SettingsPerformed.
    ''' </summary>
    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick

        Dim oRunningTask As New RunningTimer
        treeList.NodesIterator.DoOperation(oRunningTask)

        Dim iTopVisibleNodeIndex As Integer
        If Not (SettingsPerformed) Then

            Init_Files_and_Settings(iTopVisibleNodeIndex)
            SetCaptions()

            SettingsPerformed = True

            treeList.TopVisibleNodeIndex = iTopVisibleNodeIndex
            ' The index is applied again only when it lies above 0 and below VisibleNodesCount +
            ' 3.
            If iTopVisibleNodeIndex > 0 And iTopVisibleNodeIndex < treeList.VisibleNodesCount + 3 Then
                treeList.TopVisibleNodeIndex = iTopVisibleNodeIndex
            End If

        End If

    End Sub

    ''' <summary>
    ''' A one-shot timer: it sends a single Enter keystroke to the focused control and then disables
    ''' itself. It is enabled from treeList_AfterFocusNode.
    ''' </summary>
    Private Sub Timer2_Tick(sender As System.Object, e As System.EventArgs) Handles Timer2.Tick

        SendKeys.Send("{Enter}")
        Timer2.Enabled = False

    End Sub

    ''' <summary>
    ''' Does nothing while the tree is being filled or no node is focused. While a timer runs, it
    ''' only reacts when the column under the mouse is Name.
    ''' </summary>
    Private Sub treeList_AfterFocusNode(sender As System.Object, e As DevExpress.XtraTreeList.NodeEventArgs) Handles treeList.AfterFocusNode

        If TreeList_Fill_Performing Then Exit Sub

        If IsNothing(treeList.FocusedNode) Then Exit Sub

        If TimerIsRunning And ColUnderMouse <> ColIDs.Name Then Exit Sub

        Dim TmpLevel = treeList.FocusedNode(ColIDs.Level)

        ' On a Level 98 row, a click in the Completed column arms Timer2. Every branch then shows
        ' totals, and for Level 99 rows they are the parent's totals after the row is filled.
        If TmpLevel = 98 Then
            If ColUnderMouse = ColIDs.Completed Then
                Timer2.Enabled = True
            End If
            Show_Totals(Me, treeList.FocusedNode, ColIDs, treeList)

        ElseIf TmpLevel = 99 Then

            TreeList_FillRow(Me, treeList.FocusedNode, ColIDs, treeList, ColUnderMouse)
            Show_Totals(Me, treeList.FocusedNode.ParentNode, ColIDs, treeList)

        Else
            Show_Totals(Me, treeList.FocusedNode, ColIDs, treeList)
        End If

    End Sub
    ''' <summary>
    ''' Focus is cleared on every mouse press, so clicking the already focused row focuses it again
    ''' and raises AfterFocusNode. TopVisibleNodeIndex is read before and written back after so the
    ''' list keeps its scroll position.
    ''' </summary>
    Private Sub treeList_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles treeList.MouseDown

        If IsNothing(treeList.FocusedNode) Then Exit Sub
        Dim Pos = treeList.TopVisibleNodeIndex
        treeList.FocusedNode = Nothing
        treeList.TopVisibleNodeIndex = Pos

    End Sub

End Class
