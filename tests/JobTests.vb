' Ein kurzer Test je Aufgabe des Programms, durch Form1 wie beim Programmstart.
Imports APlanTimeTracking

<TestFixture, Apartment(Threading.ApartmentState.STA), NonParallelizable>
Public Class JobTests
    Private F As Form1

    <TearDown>
    Public Sub CloseForm()
        If F Is Nothing OrElse F.IsDisposed Then Exit Sub
        If F.TimerIsRunning Then Click(F, Nodes(F).First(Function(n) n.ImageIndex = ImageIndx.iStop), -1)
        Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\evvelin\A-Plan12\TimeTracking", "Save", "1")
        F.Close()
        F.Dispose()
    End Sub

    ' Start for the host's resource on each connection kind: its tasks, bars and booked times, the per-day list.
    <TestCase("mysql"), TestCase("access"), TestCase("sqlserver")>
    Public Sub Start_ShowsTheResourcesTasks(Kind As String)
        F = StartForm(Kind:=Kind)
        Dim Names = Nodes(F).Select(Function(n) CStr(n(F.ColIDs.Name))).ToList
        Assert.That(Names, Does.Contain("Kundenportal").And.Contain("Anmeldeseite gestalten").And.Contain("Zeiterfassung einführen"))
        Assert.That(Names, Has.None.EqualTo("Umsetzung").And.None.EqualTo("Schulung"))
        Assert.That(Nodes(F).Where(Function(n) n(F.ColIDs.Level) = 99 AndAlso IsDate(n(F.ColIDs.tEnd_act))).Count, [Is].EqualTo(4))
        Assert.That(F.Lst_DurationPerDay.Rows.Count, [Is].EqualTo(5))
        Assert.That(F.iGroup.EditValue, [Is].EqualTo("Entwicklung"))
        Assert.That(F.treeList.Columns(F.ColIDs.tBegin_act).Caption, [Is].EqualTo("Beginn ist"))
    End Sub

    ' Focusing a task bar shows its planned and actual totals in the side panel.
    <Test>
    Public Sub FocusTask_ShowsTotals()
        F = StartForm()
        Dim Bar = Named(F, "Zeiterfassung einführen").Nodes(0)
        F.treeList.FocusedNode = Bar
        Assert.That(F.Tbx_Begin_Plan.Text, [Is].EqualTo(Format(Bar(F.ColIDs.tBegin_pld), "dd.MM.yyyy HH:mm")))
        Assert.That(F.Tbx_Begin_Act.Text, [Is].EqualTo("01.12.2026 09:00"))
        Assert.That(F.Tbx_Work_Act.Text, [Is].EqualTo(Bar(F.ColIDs.Work_act)))
    End Sub

    ' Book a time by begin and end: duration and work follow, a new empty row appears, the store file gets
    ' the row, and the time overlapping the one booked before on 01.12. is marked.
    <Test>
    Public Sub BookTime_StoresRowAndAddsEmptyRow()
        F = StartForm()
        Dim Row = EmptyTime(F, "Zeiterfassung einführen")
        Edit(F, Row, F.ColIDs.tBegin_act, #12/1/2026 10:00:00 AM#)
        Edit(F, Row, F.ColIDs.tEnd_act, #12/1/2026 11:30:00 AM#)
        Assert.That(Row(F.ColIDs.Duration_act), [Is].EqualTo("00 01:30"))
        Assert.That(Row(F.ColIDs.Work_act), [Is].EqualTo("01:30"))
        Assert.That(EmptyTime(F, "Zeiterfassung einführen"), [Is].Not.SameAs(Row))
        Assert.That(StoreLines(F).Last, Does.Contain("""01.12.2026 10:00:00"";""01.12.2026 11:30:00"";""100"";""01:30""").And.EndWith("""keep"""))
        F.Size = New Drawing.Size(1500, 950) ' so dass die Zeile zu sehen ist
        PrivateItem(F, "iExpandAll").PerformClick()
        F.treeList.Refresh()
        Assert.That(Row(F.ColIDs.Name), [Is].EqualTo("Zeit 2 (Überlagerung!)"))
        Assert.That(Nodes(F).First(Function(n) IsDate(n(F.ColIDs.tBegin_act)) AndAlso n(F.ColIDs.tBegin_act) = #11/3/2026 1:00:00 PM#)(F.ColIDs.Name), [Is].EqualTo("Zeit 2"))
        Assert.That(F.iSaveExit.Enabled, [Is].True)
    End Sub

    ' Marking a bar completed sets 100 % and stores it as "completed".
    <Test>
    Public Sub CompleteBar_StoredAsCompleted()
        F = StartForm()
        Dim Bar = Named(F, "Zeiterfassung einführen").Nodes(0)
        Edit(F, Bar, F.ColIDs.Completed, True)
        Assert.That(Bar(F.ColIDs.CompletedPercent), [Is].EqualTo(100))
        Assert.That(StoreLines(F).Last, Does.EndWith("""completed"""))
    End Sub

    ' The timer starts on an empty row, its end follows the clock, closing is refused, stopping stores it.
    <Test>
    Public Sub Timer_RunsRefusesCloseAndStores()
        F = StartForm()
        Dim Row = EmptyTime(F, "Zeiterfassung einführen")
        Click(F, Row, -1)
        Assert.That(F.TimerIsRunning And Row.ImageIndex = ImageIndx.iStop)
        Row.SetValue(F.ColIDs.tBegin_act, Row(F.ColIDs.tBegin_act).AddMinutes(-30)) ' als liefe er seit einer halben Stunde
        Pump(Function() Row(F.ColIDs.Duration_act) = "00 00:30", 5)
        Dim Seen = AnswerNextMessage(DialogResult.OK)
        F.Close()
        Assert.That(Seen, Has.Member("Bitte stoppen Sie zuerst den noch laufenden Timer!"))
        Assert.That(F.Visible)
        Click(F, Row, -1)
        Assert.That(F.TimerIsRunning, [Is].False)
        Assert.That(StoreLines(F).Last, Does.Contain("""00:30"""))
    End Sub

    ' Deleting a selected time stores it as "delete" and takes it out of the totals of its bar, the tasks
    ' above it and the per-day list.
    <Test>
    Public Sub DeleteTime_StoredAsDeleteAndTotalsDrop()
        F = StartForm()
        Dim Task = Named(F, "Anmeldeseite gestalten")
        Dim Bar = Task.Nodes(0), Entwurf = Task.ParentNode
        Dim Time = Bar.Nodes(0)
        F.treeList.FocusedNode = Time
        F.treeList.Selection.Set(Time)
        F.iDelete.PerformClick()
        Assert.That(Time(F.ColIDs.Level), [Is].EqualTo(100))
        Assert.That(StoreLines(F).Last, Does.Contain(";""02.11.2026 08:00:00"";").And.EndWith(";""delete"""))
        Dim V = Function(x As DevExpress.XtraTreeList.Nodes.TreeListNode) New Object() {x(F.ColIDs.tBegin_act), x(F.ColIDs.tEnd_act), x(F.ColIDs.Work_act), x(F.ColIDs.Work_act_div_pld)}
        Assert.That(V(Bar), [Is].EqualTo(New Object() {#11/3/2026 1:00:00 PM#, #11/3/2026 4:30:00 PM#, "03:30", 17.5}))
        Assert.That(Bar(F.ColIDs.Times), [Is].EqualTo(1))
        Assert.That(V(Task), [Is].EqualTo(New Object() {#11/3/2026 1:00:00 PM#, #11/3/2026 4:30:00 PM#, "03:30", CSng(9.7)}))
        Assert.That(V(Entwurf), [Is].EqualTo(New Object() {#11/3/2026 1:00:00 PM#, #11/11/2026 1:30:00 AM#, "07:00", 13.5}))
        Assert.That(V(Entwurf.ParentNode)(2), [Is].EqualTo("07:00"))
        Assert.That(F.Lst_DurationPerDay.Rows.Count, [Is].EqualTo(4))
    End Sub

    ' The "completed tasks" filter shows the completed task's bar, which is hidden without it.
    <Test>
    Public Sub Filter_CompletedTasks()
        F = StartForm()
        Dim Bar = Named(F, "Datenmodell").Nodes(0)
        Assert.That(Bar.Visible, [Is].False)
        F.iCompletedTasks.PerformClick()
        Assert.That(F.iCompletedTasks.Down And Bar.Visible)
    End Sub

    ' Expand all, collapse all, expand to the level of the level box.
    <Test>
    Public Sub Expand_AllNoneAndToLevel()
        F = StartForm()
        Dim Parents = Nodes(F).Where(Function(n) n.HasChildren).ToList
        PrivateItem(F, "iExpandAll").PerformClick()
        Assert.That(Parents.All(Function(n) n.Expanded))
        PrivateItem(F, "iCollapsAll").PerformClick()
        Assert.That(Parents.Any(Function(n) n.Expanded), [Is].False)
        F.iLevel.EditValue = 5
        Assert.That(Parents.All(Function(n) n.Expanded = (n(F.ColIDs.Level) < 5)))
    End Sub

    ' Selecting a day in the per-day list filters the tree to that day's times; the button switches it off.
    <Test>
    Public Sub DurationsPerDay_FilterAndOff()
        F = StartForm()
        Dim Day = F.Lst_DurationPerDay.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("Col_Date").Value).EndsWith("03.11.2026"))
        Assert.That(Day.Cells("Col_Duration").Value, [Is].EqualTo("03:30"))
        Dim Cell = F.Lst_DurationPerDay.GetCellDisplayRectangle(0, Day.Index, False)
        Dim Args As New MouseEventArgs(MouseButtons.Left, 1, Cell.X + 2, Cell.Y + 2, 0)
        For Each Name In {"OnMouseDown", "OnMouseUp"}
            GetType(DataGridView).GetMethod(Name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(F.Lst_DurationPerDay, {Args})
        Next
        Dim Shown = Nodes(F).Where(Function(n) n.Visible AndAlso n(F.ColIDs.Level) = 99 AndAlso IsDate(n(F.ColIDs.tBegin_act))).ToList
        Assert.That(Shown.Count, [Is].EqualTo(1))
        Assert.That(CDate(Shown(0)(F.ColIDs.tBegin_act)).Date, [Is].EqualTo(#11/3/2026#))
        ' the last day selected as well, then its only time deleted: the list gets shorter than the selection
        F.Lst_DurationPerDay.Rows(4).Selected = True
        Dim Last = Nodes(F).First(Function(n) n(F.ColIDs.Level) = 99 AndAlso IsDate(n(F.ColIDs.tBegin_act)) AndAlso CDate(n(F.ColIDs.tBegin_act)).Date = #11/2/2026#)
        F.treeList.FocusedNode = Last
        F.treeList.Selection.Set(Last)
        F.iDelete.PerformClick()
        Assert.That(F.Lst_DurationPerDay.Rows.Count, [Is].EqualTo(4))
        F.Btn_FilterDurationPerDay.PerformClick()
        Assert.That(F.Filters.ListDurationPerDay, [Is].False)
        Assert.That(Nodes(F).Where(Function(n) n.Visible AndAlso n(F.ColIDs.Level) = 99 AndAlso IsDate(n(F.ColIDs.tBegin_act))).Count, [Is].GreaterThan(1))
    End Sub

    ' With the master right another group and resource can be chosen and reopened; without it they are locked.
    <Test>
    Public Sub OtherResource_MasterOnly()
        F = StartForm()
        Assert.That(F.iRestart.Enabled Or F.iResource.Enabled, [Is].False)
        CloseForm()
        F = StartForm(Master:=True)
        F.iGroup.EditValue = "Entwicklung"
        F.iResource.EditValue = "Bernd Adler"
        F.iRestart.PerformClick()
        Assert.That(F.IsDisposed Or Not F.Visible)
        Assert.That(Registry("Res_ID_No"), [Is].EqualTo("R2"))
        Assert.That(Registry("SaveRestart"), [Is].EqualTo("1"))
    End Sub

    ' Close without saving asks when there are entries (Cancel keeps the window, Yes discards the store
    ' file); window, filters, level and column widths are saved and come back at the next start.
    <Test>
    Public Sub Close_AsksAndSavesSettings()
        F = StartForm()
        Dim Row = EmptyTime(F, "Zeiterfassung einführen")
        Edit(F, Row, F.ColIDs.tBegin_act, #12/2/2026 9:00:00 AM#)
        Edit(F, Row, F.ColIDs.tEnd_act, #12/2/2026 10:00:00 AM#)
        F.iCompletedTasks.PerformClick()
        F.iLevel.EditValue = 4
        F.treeList.Columns(F.ColIDs.Name).Width = 333
        Dim Seen = AnswerNextMessage(DialogResult.Cancel)
        F.iExit.PerformClick()
        Assert.That(Seen, Has.Member("Eingaben verwerfen?"))
        Assert.That(F.Visible)
        AnswerNextMessage(DialogResult.Yes)
        Dim Store = F.StoreFilename
        F.iExit.PerformClick()
        Assert.That(File.Exists(Store), [Is].False)
        Assert.That(Registry("Save"), [Is].EqualTo("0"))
        F = StartForm(Fresh:=False)
        Assert.That(F.iCompletedTasks.Down, [Is].True)
        Assert.That(CInt(F.iLevel.EditValue), [Is].EqualTo(4))
        Assert.That(F.treeList.Columns(F.ColIDs.Name).Width, [Is].EqualTo(333))
    End Sub

    ' The about box opens.
    <Test>
    Public Sub About_Opens()
        F = StartForm()
        PrivateItem(F, "iAbout").PerformClick()
        Dim Box = Application.OpenForms.OfType(Of AboutBox1).Single
        Assert.That(Box.Text, [Is].EqualTo("Info A-Plan Zeiterfassung"))
        Box.Close()
    End Sub

    ' Help hands the help file to the help viewer.
    <Test>
    Public Sub Help_GoesToTheViewer()
        Dim Log = Path.Combine(RunDir, "helpviewer.log")
        Environment.SetEnvironmentVariable("HELPVIEWER_LOG", Log)
        File.Delete(Log)
        F = StartForm()
        F.iHelp.PerformClick()
        Pump(Function() File.Exists(Log))
        Assert.That(File.ReadAllText(Log), Does.Contain("A-Plan12.chm"))
    End Sub

    ' The working-time switch is remembered; new times of the next start use working time.
    <Test>
    Public Sub Worktime_RememberedForNewTimes()
        F = StartForm()
        If Not F.iWorktime.Down Then F.iWorktime.PerformClick()
        CloseForm()
        Assert.That(Registry("Worktime"), [Is].EqualTo("True"))
        F = StartForm(Fresh:=False)
        Assert.That(EmptyTime(F, "Zeiterfassung einführen")(F.ColIDs.Worktime_Realtime), [Is].EqualTo("Arb.-Zeit"))
        F.iWorktime.PerformClick()
        CloseForm()
        Assert.That(Registry("Worktime"), [Is].EqualTo("False"))
    End Sub
    ' Refusals at the start: not started by the host, a database that cannot be opened (also a MySQL start whose password
    ' an earlier start has already removed), an unknown resource, no calendar: the program says why and ends (run as
    ' its own process; the message is answered with Enter).
    <TestCase("Open", "Fehler beim"), TestCase("Data_Path", "Fehler beim"), TestCase("PW", "Fehler beim"), TestCase("Res_ID_No", "Ressource nicht gefunden"), TestCase("Calendar", "Fehler!")>
    Public Sub Start_Refused(Broken As String, Title As String)
        Host.WriteSettings(If(Broken = "PW", "mysql", "access"), RunDir, False, R1)
        Host.WritePassword()
        Dim Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\evvelin\A-Plan12\" & If(Broken = "Open" Or Broken = "Res_ID_No", "TimeTracking", "Files"))
        Select Case Broken
            Case "Open" : Key.SetValue("Open", 0)
            Case "Data_Path" : Key.SetValue("Data_Path", RunDir & "/fehlt")
            Case "PW" : Key.DeleteValue("PW")
            Case "Res_ID_No" : Key.SetValue("Res_ID_No", "R9")
            Case "Calendar"
                Dim Dir = Directory.CreateDirectory(Path.Combine(RunDir, "ohneKalender")).FullName
                File.Copy(Path.Combine(RunDir, "Plan.apl"), Path.Combine(Dir, "Plan.apl"), True)
                Process.Start("sqlite3", Dir & "/Plan.apl ""DELETE FROM Projekte WHERE Kennung IN (100, 101)""").WaitForExit()
                Key.SetValue("Data_Path", Dir)
        End Select
        Key.Close() ' schreibt die Werte für das Programm
        Dim Program = Process.Start(New ProcessStartInfo("mono", """" & GetType(Form1).Assembly.Location & """") With {.UseShellExecute = False})
        Dim Enter = Process.Start("xdotool", "search --sync --onlyvisible --name """ & Title & """ windowfocus key Return")
        Dim Ended = Enter.WaitForExit(30000) AndAlso Program.WaitForExit(30000)
        If Not Ended Then Enter.Kill() : Program.Kill()
        If Ended Then Program.WaitForExit()
        Assert.That(Ended AndAlso Program.ExitCode = 0, "ended " & Ended & If(Ended, " exit " & Program.ExitCode & " key " & Enter.ExitCode, ""))
    End Sub

    ' Start without tasks: the program says that the resource has no tasks and opens an empty tree.
    <Test>
    Public Sub Start_WithoutTasks_SaysSo()
        Dim Dir = Directory.CreateDirectory(Path.Combine(RunDir, "ohneVorgaenge")).FullName
        File.Copy(Path.Combine(RunDir, "Plan.apl"), Path.Combine(Dir, "Plan.apl"), True)
        Process.Start("sqlite3", Dir & "/Plan.apl ""DELETE FROM Vorgaenge""").WaitForExit()
        Host.WriteSettings("access", Dir, False, R1)
        File.Copy(Path.Combine(RunDir, "holidays.apl"), Path.Combine(Dir, "holidays.apl"), True)
        Dim Seen = AnswerNextMessage(DialogResult.OK)
        F = APlanTimeTracking.My.MyProject.Forms.Form1
        Assert.That(Seen, Has.Member("Keine Vorgänge"))
        Assert.That(F.treeList.Nodes.Count, [Is].EqualTo(0))
    End Sub

    ' Hints on the work-/real-time cells and on the timer icons.
    <Test>
    Public Sub Hints_OnCellsAndIcons()
        F = StartForm()
        Dim Row = EmptyTime(F, "Zeiterfassung einführen")
        Assert.That(Hint(F, Row, F.ColIDs.Worktime_Realtime), Does.StartWith("Berechnung von Ende bzw. Dauer"))
        Assert.That(Hint(F, Row, -1), [Is].EqualTo("Zeitmessung starten"))
    End Sub

    Private Function Hint(F As Form1, Node As DevExpress.XtraTreeList.Nodes.TreeListNode, Col As Integer) As String
        Dim P = F.treeList.PointToScreen(OnScreen(F, Node, Col))
        ' der angezeigte Hinweistext des ToolTipControllers
        Dim Shown = GetType(DevExpress.Utils.ToolTipController).GetField("lastText", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        Dim Before = Shown.GetValue(F.ToolTipController1)
        Process.Start("xdotool", "mousemove " & P.X & " " & P.Y).WaitForExit()
        Pump(Function() Shown.GetValue(F.ToolTipController1) IsNot Before, 5)
        Return Shown.GetValue(F.ToolTipController1)
    End Function
End Class
