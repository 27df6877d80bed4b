' Loads calendars, tasks, task bars, holidays, absences and actual times from OleDb connections
' and turns them into working-time and per-day views for a resource. Calendars become
' 10080-character weekly strings of "0" and "1", one character per minute counted from Monday
' 00:00. Add_WorkingTimes_to_Res repeats the resource's main calendar over a window of several
' years, lays special calendars over it and then clears holidays and absences. The calendar list
' and the holiday and absence lists it takes must therefore be read first. Fill_Lst_DurationPerDay
' walks the task tree with Op_Fill_Lst_DurationPerDay, which splits actual-time nodes into per-day
' totals for a grid.
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes.Operations
Imports DevExpress.XtraTreeList.Nodes

Module ResourceFunctions
    ''' <summary>
    ''' Mode codes that Add_WorkingTimes_to_Res hands to Add_Special_Overtime_Calendar; they are
    ''' only compared there, so all that matters is that the two values differ.
    ''' </summary>
    Private Const X_Add As Integer = 0
    Private Const X_Replace As Integer = 1

    ' Function and Sub available for Form1 & frm_Add

    Public Function Check_Existence_of_Res(ByVal Res As Resource, ByVal Connection As OleDb.OleDbConnection) As Boolean
        ' Looks through the Kennung 200 rows of Projekte for the resource's Ord_ID and Pro_ID and
        ' returns True at the first ID_Nr whose text equals Res.ID_No. Null ID_Nr values are
        ' passed over, and with no rows or no match the result stays False.
        Dim SqlCommand_CheckInputID As New OleDb.OleDbCommand
        Dim sSQL As String
        Dim sID_Nr As String
        Dim bMatch As Boolean = False

        SqlCommand_CheckInputID.Connection = Connection
        sSQL = "SELECT ID_Nr FROM Projekte WHERE Ord_ID = " & Res.Ord_ID & " AND Pro_ID = " & Res.Pro_ID & " AND Kennung = 200"
        SqlCommand_CheckInputID.CommandText = sSQL

        Dim SqlRead_CheckInputID As OleDb.OleDbDataReader
        SqlRead_CheckInputID = SqlCommand_CheckInputID.ExecuteReader

        Do While SqlRead_CheckInputID.Read = True
            If Not IsDBNull(SqlRead_CheckInputID.Item("ID_Nr")) Then
                sID_Nr = SqlRead_CheckInputID.Item("ID_Nr").ToString
                If sID_Nr = Res.ID_No Then
                    bMatch = True
                    Exit Do
                End If
            End If
        Loop

        SqlRead_CheckInputID.Close()
        SqlCommand_CheckInputID.Dispose()
        Return bMatch
    End Function

    ''' <summary>
    ''' Rebuilds the Lst_DurationPerDay grid from the tree. The operation object totals actual work
    ''' per calendar day over the tree's nodes, and the totals are listed newest first. The grid's
    ''' row selection and the tree's first selected node are put back afterwards.
    ''' Skip_Filter_DurationPerDay is set before any row is touched.
    ''' </summary>
    Public Sub Fill_Lst_DurationPerDay(ByVal TreeList As TreeList, ByVal ColIDs As STR_COLUMN_IDS, ByVal Form1 As Form1)

        Form1.Skip_Filter_DurationPerDay = True

        ' NodesIterator.DoOperation calls Execute for the tree's nodes. A fresh operation object
        ' is created on each call, so the day list starts empty on every refill.
        Dim TreeListCalculator As Op_Fill_Lst_DurationPerDay = New Op_Fill_Lst_DurationPerDay(ColIDs, Form1)
        TreeList.NodesIterator.DoOperation(TreeListCalculator)
        Dim DurationPerDays As List(Of DurationPerDay) = TreeListCalculator.DurationPerDays

        ' Each DurationPerDay holds one date, and its tBegin_act is the earliest start on that
        ' date, so descending order lists the latest day first. The query is deferred and only
        ' runs in the For Each below.
        Dim SortedDurationPerDays = From SortDate As DurationPerDay In DurationPerDays Order By SortDate.tBegin_act Descending
        ' Row indexes, not row objects, are kept because Rows.Clear removes the rows. After the
        ' refill the same positions are selected again, and those positions may now hold other
        ' dates.
        Dim SelectedCellsCol As DataGridViewSelectedRowCollection = Form1.Lst_DurationPerDay.SelectedRows

        Dim SelectedCellsRow As List(Of Integer) = New List(Of Integer)
        For Each SelectedCell In SelectedCellsCol
            SelectedCellsRow.Add(SelectedCell.Index)
        Next

        ' The first selected tree node is saved so that TreeList.Selection.Set can select it again
        ' once the grid has been rebuilt.
        Dim SelectedNode As TreeListNode = TreeList.Selection(0)

        Form1.Lst_DurationPerDay.Rows.Clear()
        For Each tDurationPerDay As DurationPerDay In SortedDurationPerDays
            ' Each row shows the abbreviated weekday and short date, the day's earliest begin, its
            ' latest end and the summed duration as hours text. Example: entries 08:00–12:00 and
            ' 13:00–17:00 on one day show begin 08:00, end 17:00 and both durations added.
            Form1.Lst_DurationPerDay.Rows.Add(Format(tDurationPerDay.tDate, "ddd") & " " & tDurationPerDay.tDate.ToShortDateString, tDurationPerDay.tBegin_act.ToShortTimeString, _
                                         tDurationPerDay.tEnd_act.ToShortTimeString, Tools.Conv_Single_to_WorkString(DateInterval.Hour, tDurationPerDay.tDuration))
        Next

        ' The selection is restored only while the list filter is on. Row 0 is deselected first so
        ' only the saved rows stay selected; saved rows past the end of a shorter list are dropped.
        If Form1.Filters.ListDurationPerDay = True AndAlso Form1.Lst_DurationPerDay.Rows.Count > 0 Then
            Form1.Lst_DurationPerDay.Rows(0).Selected = False
            For Each SelectedRow As Integer In SelectedCellsRow
                If SelectedRow < Form1.Lst_DurationPerDay.Rows.Count Then Form1.Lst_DurationPerDay.Rows(SelectedRow).Selected = True
            Next
        End If
        TreeList.Selection.Set(SelectedNode)

    End Sub

    ''' <summary>
    ''' Builds one Calendar per Projekte row with Kennung 100 or 101. For each calendar, the Datum
    ''' rows with the same Ord_ID and Pro_ID mark working minutes in a week string and add their
    ''' Dauer to the weekly hours. They also set each day's first begin and last end time. Kennung
    ''' 101 sets IsDefault, which Add_WorkingTimes_to_Res falls back on when a resource names no
    ''' calendar.
    ''' </summary>
    Public Function Read_Calendars_from_DB(ByVal Connection As OleDb.OleDbConnection) As List(Of Calendar)

        Dim Calendars As New List(Of Calendar)
        ' OLE Automation day number that the stored time-of-day values are measured from.
        ' Subtracting it leaves only the fraction of the day.
        Dim CalendarDay_OADate As Integer = 2
        Dim sSQL As String
        Dim SqlCommand As OleDb.OleDbCommand
        Dim SqlCommand_DateTimes As OleDb.OleDbCommand
        SqlCommand = New OleDb.OleDbCommand
        SqlCommand.Connection = Connection
        SqlCommand_DateTimes = New OleDb.OleDbCommand
        SqlCommand_DateTimes.Connection = Connection
        sSQL = "SELECT Ord_ID, Pro_ID, Bezeich, Kennung, Ressourcen FROM Projekte WHERE Kennung = 100 OR Kennung = 101"
        SqlCommand.CommandText = sSQL

        Dim SqlRead As OleDb.OleDbDataReader
        SqlRead = SqlCommand.ExecuteReader
        Dim tCalendar As Calendar
        Dim tWorkingMinutes As String
        Dim Vor_ID_act As Integer
        Dim SqlRead_DateTimes As OleDb.OleDbDataReader
        Dim rWorkingDaysPerWeek As Integer
        Dim tWorkTime As Single
        Dim sSQL_DateTimes As String
        Dim Day_Number As Integer
        Dim day As Integer
        Dim WeekBegin As Integer
        Dim WeekEnd As Integer

        Do While SqlRead.Read = True
            If Not IsDBNull(SqlRead.Item("Kennung")) Then
                tCalendar = New Calendar(SqlRead.Item("Bezeich"), SqlRead.Item("Ord_ID"), SqlRead.Item("Pro_ID"))
                ' A null Ressourcen value counts the same as "1". HolidaysEnabled then lets
                ' Remove_Holidays_Absences clear holidays for resources that use this calendar as
                ' their main calendar.
                tCalendar.IsDefault = If(SqlRead.Item("Kennung") = 101, True, False)
                If IsDBNull(SqlRead.Item("Ressourcen")) OrElse SqlRead.Item("Ressourcen") = "1" Then
                    tCalendar.HolidaysEnabled = True
                Else
                    tCalendar.HolidaysEnabled = False
                End If
                ' Each week starts with no working minute: 7 × 1440 = 10080 characters. Position p
                ' stands for the minute that begins p minutes after Monday 00:00.
                tWorkingMinutes = StrDup(10080, "0")

                ' Rows are sorted by Vor_ID so that the change test further down counts each day
                ' number once. Sorting by Beginn within a day makes the last row of a day the
                ' latest-starting slot.
                sSQL_DateTimes = "SELECT Vor_ID, Beginn, Fällig, Dauer FROM Datum WHERE Ord_ID = " & tCalendar.Ord_ID & " AND Pro_ID = " & tCalendar.Pro_ID
                sSQL_DateTimes = sSQL_DateTimes & " ORDER BY Vor_ID, Beginn"

                SqlCommand_DateTimes.CommandText = sSQL_DateTimes
                SqlRead_DateTimes = SqlCommand_DateTimes.ExecuteReader
                ' These counters are shared across the outer loop, so they are reset for every
                ' calendar.
                rWorkingDaysPerWeek = 0
                Vor_ID_act = 0
                tWorkTime = 0
                While SqlRead_DateTimes.Read
                    If Not IsDBNull(SqlRead_DateTimes.Item("Vor_ID")) Then
                        ' Rows with Vor_ID 0 or a null Beginn add no minutes, no hours and no
                        ' working day. Vor_ID 1 starts at position 0 of the week, and each higher
                        ' number starts 1440 minutes later.
                        If SqlRead_DateTimes.Item("Vor_ID") > 0 And Not IsDBNull(SqlRead_DateTimes.Item("Beginn")) Then
                            day = (SqlRead_DateTimes.Item("Vor_ID") - 1) * 1440
                            ' The OLE Automation value minus CalendarDay_OADate (2, 01.01.1900), times 1440, is
                            ' the minute of the day only when the time is stored on OA day 2.
                            ' Example: 08:00 gives 0.3333 × 1440 = 480, plus 1440 for Vor_ID 2 =
                            ' 1920.
                            WeekBegin = day + CInt((SqlRead_DateTimes.Item("Beginn").toOADate - CalendarDay_OADate) * 1440)
                            WeekEnd = day + CInt((SqlRead_DateTimes.Item("Fällig").toOADate - CalendarDay_OADate) * 1440)
                            ' An end of exactly 10080 (Sunday 24:00) is raised to 10081, so that
                            ' the Mid call below also sets position 10080, the last character of
                            ' the week.
                            If WeekEnd = 10080 Then WeekEnd = 10080 + 1
                            ' A slot that ends at or before its begin still marks one minute, the
                            ' one at WeekBegin.
                            If WeekBegin > 0 Then
                                If WeekEnd > WeekBegin Then
                                Else
                                    WeekEnd = WeekBegin + 1
                                End If
                                ' On Error Resume Next lets a begin past the 10080 characters go
                                ' through without an error, leaving the string unchanged. Mid
                                ' itself shortens a length that runs past the end.
                                On Error Resume Next
                                Mid(tWorkingMinutes, WeekBegin, (WeekEnd - WeekBegin)) = StrDup((WeekEnd - WeekBegin), "1")
                                On Error GoTo 0
                            Else
                                ' A WeekBegin of 0 means a slot that starts Monday 00:00, which
                                ' has no position of its own. Positions 1 to WeekEnd - 1 are set,
                                ' and because the week repeats, position 10080 stands in for that
                                ' first minute. Example: 00:00–06:00 on Vor_ID 1 sets positions
                                ' 1–359 and 10080.
                                If WeekEnd > 1 Then
                                    Mid(tWorkingMinutes, 1, WeekEnd - 1) = StrDup((WeekEnd - WeekBegin), "1")
                                    Mid(tWorkingMinutes, 10080, 1) = "1"
                                End If
                            End If

                            ' Every counted row adds its Dauer, so two slots on one day both count
                            ' toward the weekly hours.
                            If Not IsDBNull(SqlRead_DateTimes.Item("Dauer")) Then
                                tWorkTime = tWorkTime + SqlRead_DateTimes.Item("Dauer")
                            End If

                            ' Rows come sorted by Vor_ID, so a change of Vor_ID means a new day.
                            ' rWorkingDaysPerWeek therefore ends as the number of distinct days
                            ' that have at least one slot.
                            If SqlRead_DateTimes.Item("Vor_ID") <> Vor_ID_act Then
                                rWorkingDaysPerWeek = rWorkingDaysPerWeek + 1
                                Vor_ID_act = SqlRead_DateTimes.Item("Vor_ID")
                            End If

                            ' Vor_ID 7 maps to index 0, the number DayOfWeek uses for Sunday. The
                            ' first row of a day sets its first begin time. Each later row of that
                            ' day overwrites LastHour, which leaves the Fällig of the
                            ' latest-starting slot.
                            Day_Number = SqlRead_DateTimes.Item("Vor_ID")
                            If Day_Number = 7 Then Day_Number = 0
                            If IsNothing(tCalendar(Day_Number)) Then tCalendar(Day_Number) = SqlRead_DateTimes.Item("Beginn").ToShortTimeString
                            tCalendar.LastHour(Day_Number) = SqlRead_DateTimes.Item("Fällig").ToShortTimeString
                        End If
                    End If
                End While

                ' A calendar without counted days or hours gets 5 days and 40 hours. Example: five
                ' days with a Dauer of 8 each give 40 / 5 = 8 HoursPerDay, and the fallback also
                ' gives 8.
                If rWorkingDaysPerWeek = 0 Or tWorkTime = 0 Then
                    rWorkingDaysPerWeek = 5
                    tWorkTime = 40
                End If

                tCalendar.WorkingMinutes = tWorkingMinutes
                tCalendar.HoursPerWeek = tWorkTime
                tCalendar.HoursPerDay = tWorkTime / rWorkingDaysPerWeek

                Calendars.Add(tCalendar)
                SqlRead_DateTimes.Close()
            End If
        Loop
        SqlRead.Close()

        Return Calendars

    End Function

    ''' <summary>
    ''' Reads every Vorgaenge row with Kennung 0 into a Task, sorted by Ord_ID, Pro_ID and Vor_ID.
    ''' Rows without Ord_ID are skipped, and each column passes through the Tools conversion helpers
    ''' before reaching the constructor.
    ''' </summary>
    Public Function Read_Tasks_from_DB(ByVal Connection As OleDb.OleDbConnection) As List(Of Task)
        Dim SqlCommand_Tasks As New OleDb.OleDbCommand
        Dim SqlRead_Tasks As OleDb.OleDbDataReader
        Dim Tasks As New List(Of Task)
        SqlCommand_Tasks.Connection = Connection
        Dim sSQL As String

        sSQL = "SELECT Ebene, Art, Ord_ID, Pro_ID, Vor_ID, Vor_ID2, Bezeich, Beginn, Fällig, Dauer, Aufwand, Status, Erl_Proz FROM Vorgaenge"
        sSQL = sSQL & " WHERE Kennung = 0"
        sSQL = sSQL & " ORDER BY Ord_ID, Pro_ID, Vor_ID"

        SqlCommand_Tasks.CommandText = sSQL
        SqlRead_Tasks = SqlCommand_Tasks.ExecuteReader

        Do While SqlRead_Tasks.Read = True
            If Not IsDBNull(SqlRead_Tasks.Item("Ord_ID")) Then
                Dim tLevel As Integer = Tools.Conv_to_Int(SqlRead_Tasks.Item("Ebene"), 3)
                Dim tKind As Integer = Tools.Conv_to_Int(SqlRead_Tasks.Item("Art"), 0)
                Dim tOrd_ID As Integer = Tools.Conv_to_Int(SqlRead_Tasks.Item("Ord_ID"), 0)
                Dim tPro_ID As Integer = Tools.Conv_to_Int(SqlRead_Tasks.Item("Pro_ID"), 0)
                Dim tVor_ID As Integer = Tools.Conv_to_Int(SqlRead_Tasks.Item("Vor_ID"), 0)
                Dim tVor_ID2 As Integer = Tools.Conv_to_Int(SqlRead_Tasks.Item("Vor_ID2"), 0)
                Dim tName As String = SqlRead_Tasks.Item("Bezeich").ToString
                Dim tBegin As Date = Tools.Conv_to_Date(SqlRead_Tasks.Item("Beginn"), True)
                Dim tEnd As Date = Tools.Conv_to_Date(SqlRead_Tasks.Item("Fällig"), True)
                Dim tDuration As Single = Tools.Conv_to_Dbl(SqlRead_Tasks.Item("Dauer"))
                Dim tEffort As Single = Tools.Conv_to_Dbl(SqlRead_Tasks.Item("Aufwand"))
                ' tStatus is True only when Status converts to 0; every other number gives False.
                Dim tStatus As Boolean = If(Tools.Conv_to_Int(SqlRead_Tasks.Item("Status"), 3) = 0, True, False)
                Dim tPercentComplete As Single = Tools.Conv_to_Dbl(SqlRead_Tasks.Item("Erl_Proz"))

                Dim tTask = New Task(tLevel, tKind, tOrd_ID, tPro_ID, tVor_ID, tVor_ID2, tName, tBegin, tEnd, tEffort, tPercentComplete, tStatus)
                Tasks.Add(tTask)
            End If
        Loop
        SqlRead_Tasks.Close()
        SqlCommand_Tasks.Dispose()

        ' The message box only informs the user. The empty list is still returned.
        If Tasks.Count = 0 Then
            MessageBoxEx.Show(fTrans("Keine Vorgänge"), fTrans("Für den aktuellen User sind keine Vorgänge vorhanden, für die Zeiten eingegeben werden können!"), _
                              fTrans("Bitte prüfen Sie, ob der bei A-Plan angemeldete User als Ressource für die Bearbeitung von Vorgängen zugeordnet ist."), _
                              MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 9999, "", False)
        End If

        Return Tasks

    End Function

    ''' <summary>
    ''' Reads Datum rows with Kennung 0 into TaskBar objects, sorted by Ord_ID, Pro_ID, Vor_ID and
    ''' Dat_ID. Rows without Ord_ID are left out, and so are rows whose Beginn converts to
    ''' DateSerial(0, 0, 0).
    ''' </summary>
    Public Function Read_TaskBars_from_DB(ByVal Connection As OleDb.OleDbConnection) As List(Of TaskBar)
        Dim SqlCommand_TaskBars As New OleDb.OleDbCommand
        Dim SqlRead_TaskBars As OleDb.OleDbDataReader
        Dim TaskBars As New List(Of TaskBar)
        SqlCommand_TaskBars.Connection = Connection
        Dim sSQL As String

        sSQL = "SELECT Ord_ID, Pro_ID, Vor_ID, Dat_ID, Bezeichn, Beginn, Fällig, Dauer, Aufwand, Auslastung, Status, Erl_Proz FROM Datum"
        sSQL = sSQL & " WHERE Kennung = 0"
        sSQL = sSQL & " ORDER BY Ord_ID, Pro_ID, Vor_ID, Dat_ID"

        SqlCommand_TaskBars.CommandText = sSQL
        SqlRead_TaskBars = SqlCommand_TaskBars.ExecuteReader

        Do While SqlRead_TaskBars.Read = True
            If Not IsDBNull(SqlRead_TaskBars.Item("Ord_ID")) Then
                Dim tStartDate As Date = Tools.Conv_to_Date(SqlRead_TaskBars.Item("Beginn"), True)
                If tStartDate <> DateSerial(0, 0, 0) Then
                    Dim tOrd_ID As Integer = Tools.Conv_to_Int(SqlRead_TaskBars.Item("Ord_ID"), 0)
                    Dim tPro_ID As Integer = Tools.Conv_to_Int(SqlRead_TaskBars.Item("Pro_ID"), 0)
                    Dim tVor_ID As Integer = Tools.Conv_to_Int(SqlRead_TaskBars.Item("Vor_ID"), 0)
                    Dim tDat_ID As Integer = Tools.Conv_to_Int(SqlRead_TaskBars.Item("Dat_ID"), 0)
                    Dim tName As String = SqlRead_TaskBars.Item("Bezeichn").ToString
                    Dim tEndDate As Date = Tools.Conv_to_Date(SqlRead_TaskBars.Item("Fällig"), True)
                    Dim tDuration As Single = Tools.Conv_to_Dbl(SqlRead_TaskBars.Item("Dauer"))
                    Dim tWorkload As Single = Tools.Conv_to_Dbl(SqlRead_TaskBars.Item("Auslastung"))
                    Dim tEffort As Single = Tools.Conv_to_Dbl(SqlRead_TaskBars.Item("Aufwand"))
                    Dim tStatus As Boolean = If(Tools.Conv_to_Int(SqlRead_TaskBars.Item("Status"), 3) = 0, True, False)
                    Dim tPercentComplete As Single = Tools.Conv_to_Dbl(SqlRead_TaskBars.Item("Erl_Proz"))

                    Dim tTaskBar = New TaskBar(tOrd_ID, tPro_ID, tVor_ID, tDat_ID, tName, tStartDate, tEndDate, tDuration, tWorkload, tEffort, tPercentComplete, tStatus)
                    TaskBars.Add(tTaskBar)
                End If
            End If
        Loop
        SqlRead_TaskBars.Close()
        SqlCommand_TaskBars.Dispose()

        Return TaskBars
    End Function

    ''' <summary>
    ''' Holidays come from a separate Access file opened through the Jet 4.0 OLE DB provider. Its
    ''' path is the registry value Holiday_File under RegRoot &amp; "TimeTracking", with an empty
    ''' string when the value is missing. The rows are expanded by Create_Collection_of_Holidays
    ''' into dated entries.
    ''' </summary>
    Public Function Read_Holidays_from_DB(ByVal RegRoot As String) As List(Of Absence)
        Dim SqlCommand_Holidays As New OleDb.OleDbCommand
        Dim Access_Pfad As String
        Dim AP_Connection As New OleDb.OleDbConnection
        Dim Absences_DB As New List(Of Absence)
        Dim Absences As New List(Of Absence)

        Access_Pfad = My.Computer.Registry.GetValue(RegRoot & "TimeTracking", "Holiday_File", "")
        ' Any error while opening or reading the file is caught and ignored, and Finally closes
        ' the connection. A missing or unreadable file therefore gives the empty list created
        ' above.
        Try
            AP_Connection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Access_Pfad & ";Persist Security Info=True"
            AP_Connection.Open()
            SqlCommand_Holidays.Connection = AP_Connection
            Dim sSQL As String = "SELECT Bezeichnung, Beginn, Ende FROM Holidays ORDER BY Beginn"
            SqlCommand_Holidays.CommandText = sSQL
            Dim SqlRead_Holidays As OleDb.OleDbDataReader
            Dim tAbsence As Absence

            SqlRead_Holidays = SqlCommand_Holidays.ExecuteReader
            Do While SqlRead_Holidays.Read = True
                ' Rows without Beginn are skipped. Bezeichnung and Ende go to the Absence
                ' constructor as they were read.
                If Not IsDBNull(SqlRead_Holidays.Item("Beginn")) Then
                    tAbsence = New Absence(SqlRead_Holidays.Item("Bezeichnung"), SqlRead_Holidays.Item("Beginn"), SqlRead_Holidays.Item("Ende"))
                    Absences_DB.Add(tAbsence)
                End If
            Loop
            SqlCommand_Holidays.Dispose()
            AP_Connection.Close()

            ' With no rows the expansion is skipped and the list stays empty. Over the fixed
            ' range, each recurring holiday becomes 601 entries, one for each year from 1600 to
            ' 2200.
            If Absences_DB.Count > 0 Then
                Dim FirstDateofHolidays As Date = DateSerial(1600, 1, 1)
                Dim LastDateofHolidays As Date = DateSerial(2200, 12, 31)
                Absences = Create_Collection_of_Holidays(FirstDateofHolidays, LastDateofHolidays, Absences_DB)
            End If

        Catch ex As Exception
        Finally
            AP_Connection.Close()
        End Try

        Return Absences
    End Function

    ''' <summary>
    ''' Returns the resource's Kennung 230 rows from Datum as Absence entries in Beginn order. Rows
    ''' without Beginn are skipped.
    ''' </summary>
    Public Function Read_Absences_from_DB(ByVal Res As Resource, ByVal Connection As OleDb.OleDbConnection) As List(Of Absence)
        Dim SqlCommand_Absences As New OleDb.OleDbCommand
        Dim Absences As New List(Of Absence)
        SqlCommand_Absences.Connection = Connection
        Dim sSQL As String = "SELECT Bezeichn, Beginn, Fällig FROM Datum WHERE Ord_ID = " & Res.Ord_ID & " AND Pro_ID = " & Res.Pro_ID & " AND Kennung = 230 ORDER BY Beginn"
        SqlCommand_Absences.CommandText = sSQL
        Dim SqlRead_Absences As OleDb.OleDbDataReader
        SqlRead_Absences = SqlCommand_Absences.ExecuteReader
        Dim tAbsence As Absence

        Do While SqlRead_Absences.Read = True
            If Not IsDBNull(SqlRead_Absences.Item("Beginn")) Then
                tAbsence = New Absence("" & SqlRead_Absences.Item("Bezeichn"), SqlRead_Absences.Item("Beginn"), SqlRead_Absences.Item("Fällig"))
                Absences.Add(tAbsence)
            End If
        Loop
        SqlRead_Absences.Close()
        SqlCommand_Absences.Dispose()

        Return Absences
    End Function

    ''' <summary>
    ''' Turns holiday rows into concrete dates. A row whose begin lies before 1901 is a yearly
    ''' holiday: its month, day, hour and minute are copied into every year from
    ''' FirstDateofHolidays.Year until that year's begin date passes LastDateofHolidays. Rows from
    ''' 1901 on are copied unchanged.
    ''' </summary>
    Public Function Create_Collection_of_Holidays(ByVal FirstDateofHolidays As Date, ByVal LastDateofHolidays As Date, ByVal Holidays_DB As List(Of Absence)) _
        As List(Of Absence)

        Dim Absences As New List(Of Absence)

        ' Any run-time error jumps to L0 after the Return, so the function then returns Nothing
        ' instead of the entries built so far.
        On Error GoTo L0
        For Each Absence_single In Holidays_DB
            Dim tBegin As Date
            Dim tEnd As Date
            If IsDBNull(Absence_single.tBegin_act) Then tBegin = DateSerial(1900, 1, 1) Else tBegin = Absence_single.tBegin_act
            If IsDBNull(Absence_single.tEnd_act) Then tEnd = DateSerial(1900, 1, 2) Else tEnd = Absence_single.tEnd_act
            If Absence_single.tBegin_act < DateSerial(1901, 1, 1) Then
                Dim Years_of_Absence As Integer = FirstDateofHolidays.Year
                Dim tEndMonth As Integer = tEnd.Month
                Dim tEndDay As Integer = tEnd.Day
                Dim tBeginMonth As Integer = tBegin.Month
                Dim tBeginDay As Integer = tBegin.Day
                Dim tCurrentBeginYear As Integer
                ' A holiday whose end month is earlier than its begin month crosses New Year, so
                ' its end year runs one ahead. Example: 31.12.1900 10:00 to 01.01.1901 18:00 gives
                ' 31.12.1600 10:00 to 01.01.1601 18:00, then the same pair for each later year.
                If tEndMonth < tBeginMonth Then
                    tCurrentBeginYear = Years_of_Absence + 1
                Else
                    tCurrentBeginYear = Years_of_Absence
                End If
                ' The loop runs while the year's begin date is on or before LastDateofHolidays.
                ' DateSerial rolls an invalid day forward, so a 29 February begin becomes 1 March
                ' in years that are not leap years.
                While DateDiff(DateInterval.Day, DateSerial(Years_of_Absence, tBeginMonth, tBeginDay), LastDateofHolidays) >= 0
                    Dim tBeginDate = DateSerial(Years_of_Absence, tBeginMonth, tBeginDay)
                    ' Only hour and minute are carried over; seconds of the stored times are
                    ' dropped.
                    Dim tFinalBeginDate As Date = tBeginDate.AddHours(tBegin.Hour)
                    tFinalBeginDate = tFinalBeginDate.AddMinutes(tBegin.Minute)
                    Dim tEndDate = DateSerial(tCurrentBeginYear, tEndMonth, tEndDay)
                    Dim tFinalEndDate As Date = tEndDate.AddHours(tEnd.Hour)
                    tFinalEndDate = tFinalEndDate.AddMinutes(tEnd.Minute)
                    Dim tHoliday As New Absence(Absence_single.Name, tFinalBeginDate, tFinalEndDate)
                    Absences.Add(tHoliday)
                    Years_of_Absence += 1
                    tCurrentBeginYear += 1
                End While
            Else
                Dim tHoliday As New Absence(Absence_single.Name, tBegin, tEnd)
                Absences.Add(tHoliday)
            End If
        Next

        Return Absences
L0:
    End Function

    Public Function Add_actTimes_to_Res(ByRef Res As Resource, ByVal Connection As OleDb.OleDbConnection) As Boolean
        Dim SqlCommand_actTimesforUser As New OleDb.OleDbCommand
        Dim SqlRead_actTimesforUser As OleDb.OleDbDataReader
        Dim actTimes As New List(Of ActTime)
        SqlCommand_actTimesforUser.Connection = Connection
        Dim actTime As ActTime
        Dim sSQL As String
        sSQL = "SELECT Ord_ID, Pro_ID, Vor_ID, Dat_ID, Zeit_ID, lfd_Nr, Notiz, Beginn_ist, Fällig_ist, Auslastung, Aufwand_ist, Dauer_ist, LastModification FROM Istzeiten"
        sSQL = sSQL & " WHERE ID_Nr = ?"
        sSQL = sSQL & " ORDER BY Ord_ID, Pro_ID, Vor_ID, Dat_ID, lfd_Nr"
        SqlCommand_actTimesforUser.CommandText = sSQL
        SqlCommand_actTimesforUser.Parameters.AddWithValue("@ID_Nr", If(Res.ID_No, ""))
        SqlRead_actTimesforUser = SqlCommand_actTimesforUser.ExecuteReader

        Do While SqlRead_actTimesforUser.Read = True
            If Not IsDBNull(SqlRead_actTimesforUser.Item("Ord_ID")) And Not IsDBNull(SqlRead_actTimesforUser.Item("Beginn_ist")) And Not IsDBNull(SqlRead_actTimesforUser.Item("Fällig_ist")) Then
                Try
                    ' A null Auslastung defaults to 1. Any other failure in the constructor call
                    ' drops just that row through the empty Catch.
                    Dim tWorkload As Single = 1
                    If Not IsDBNull(SqlRead_actTimesforUser.Item("Auslastung")) Then tWorkload = SqlRead_actTimesforUser.Item("Auslastung")
                    actTime = New ActTime(SqlRead_actTimesforUser.Item("Ord_ID"), SqlRead_actTimesforUser.Item("Pro_ID"), SqlRead_actTimesforUser.Item("Vor_ID"), _
                                            SqlRead_actTimesforUser.Item("Dat_ID"), SqlRead_actTimesforUser.Item("Zeit_ID"), SqlRead_actTimesforUser.Item("lfd_Nr"), _
                                            SqlRead_actTimesforUser.Item("Notiz").ToString, SqlRead_actTimesforUser.Item("Beginn_ist"), SqlRead_actTimesforUser.Item("Fällig_ist"), _
                                            tWorkload, SqlRead_actTimesforUser.Item("Aufwand_ist"), SqlRead_actTimesforUser.Item("Dauer_ist"), SqlRead_actTimesforUser.Item("LastModification"))
                    actTimes.Add(actTime)
                Catch
                    'Kein Beginn- oder Endedatum zugeordnet
                End Try
            End If
        Loop

        SqlRead_actTimesforUser.Close()
        SqlCommand_actTimesforUser.Dispose()
        ' The list is assigned even when it is empty, so earlier times on Res are replaced in
        ' every case.
        Res.ActTimes = actTimes

    End Function

    ''' <summary>
    ''' Builds the resource's minute string for a window that runs from the Monday on or before two
    ''' years ago to the Sunday on or after one year ahead, both at midnight. The order of the steps
    ''' matters. The main calendar is repeated first. Kennung 210 periods then overwrite spans and
    ''' Kennung 220 periods add working minutes. Holidays and absences are cleared last, so they win
    ''' over both.
    ''' </summary>
    Public Sub Add_WorkingTimes_to_Res(ByRef Res As Resource, ByVal Calendars As List(Of Calendar), ByVal Holidays_Real As List(Of Absence), _
                                        ByVal Absences As List(Of Absence), ByVal Connection As OleDb.OleDbConnection)

        Dim Date_BeginRangeOfCal As Date
        Dim Date_Currently As Date
        Dim Date_EndRangeOfCal As Date

        Date_Currently = Now
        Date_BeginRangeOfCal = Date_Currently.AddYears(-2)
        Date_EndRangeOfCal = Date_Currently.AddYears(+1)

        Dim SqlCommand_MainCalendar As New OleDb.OleDbCommand
        SqlCommand_MainCalendar.Connection = Connection
        ' The Ressourcen column of the resource's own Projekte row holds the name of its main
        ' calendar. An empty or null value selects the calendar with IsDefault set.
        SqlCommand_MainCalendar.CommandText = "SELECT Ressourcen FROM Projekte WHERE Ord_ID = " & Res.Ord_ID & " AND Pro_ID = " & Res.Pro_ID
        Dim SqlRead_MainCalendar As OleDb.OleDbDataReader

        Dim Calendarname As String
        SqlRead_MainCalendar = SqlCommand_MainCalendar.ExecuteReader
        Calendarname = ""
        If SqlRead_MainCalendar.Read = True Then
            If Not IsDBNull(SqlRead_MainCalendar.Item("Ressourcen")) Then
                Calendarname = "" & SqlRead_MainCalendar.Item("Ressourcen")
            End If
        End If
        SqlCommand_MainCalendar.Dispose()
        SqlRead_MainCalendar.Close()

        If Calendarname = "" Then
            Res.MainCalendar = Calendars.Find(Function(x) x.IsDefault = True)
        Else
            Res.MainCalendar = Calendars.Find(Function(x) x.Name = Calendarname)
        End If

        ' Without a main calendar no minute string can be built. A message is shown and
        ' Environment.Exit(0) ends the whole process here.
        If IsDBNull(Res.MainCalendar) = True Or IsNothing(Res.MainCalendar) Then
            If Calendarname = "" Then
                MessageBoxEx.Show(fTrans("Fehler") & "!", fTrans("Es konnte kein Arbeitszeiten-Kalender eingelesen werden!"), "", _
                                  MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 9999, "", False)
            Else
                MessageBoxEx.Show(fTrans("Fehler") & "!", fTrans("Der Arbeitszeiten-Kalender '" & Calendarname & "' wurde nicht gefunden!"), "", _
                                  MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 9999, "", False)
            End If
            Environment.Exit(0)
        End If

        ' Starting on a Monday puts position 1 of the repeated weekly strings at the start of a
        ' week, matching how Read_Calendars_from_DB lays out each week.
        Do Until Date_BeginRangeOfCal.DayOfWeek = DayOfWeek.Monday
            Date_BeginRangeOfCal = DateAdd(DateInterval.Day, -1, Date_BeginRangeOfCal)
        Loop
        Date_BeginRangeOfCal = Date_BeginRangeOfCal.Date

        Do Until Date_EndRangeOfCal.DayOfWeek = DayOfWeek.Sunday
            Date_EndRangeOfCal = DateAdd(DateInterval.Day, 1, Date_EndRangeOfCal)
        Loop
        Date_EndRangeOfCal = Date_EndRangeOfCal.Date

        Dim maxMinutes As Integer
        maxMinutes = DateDiff(DateInterval.Minute, Date_BeginRangeOfCal, Date_EndRangeOfCal)

        ' The week string is doubled until it is longer than the range. Example: about three years
        ' is roughly 1.6 million minutes. 10080 doubled eight times gives 2,580,480 characters
        ' (256 weeks), so the string reaches past the range end.
        Dim tWorkMinutes As String = Res.MainCalendar.WorkingMinutes
        Do While tWorkMinutes.Length <= maxMinutes
            tWorkMinutes = tWorkMinutes + tWorkMinutes
        Loop

        Dim SqlCommand_OvertimeCals As New OleDb.OleDbCommand
        Dim SqlRead_OvertimeCals As OleDb.OleDbDataReader
        SqlCommand_OvertimeCals.Connection = Connection
        SqlCommand_OvertimeCals.CommandText = "SELECT Bezeichn, Beginn, Fällig FROM Datum WHERE Ord_ID = " & Res.Ord_ID & " AND Pro_ID = " & Res.Pro_ID & " AND Kennung = 210 ORDER BY Beginn"
        SqlRead_OvertimeCals = SqlCommand_OvertimeCals.ExecuteReader
        Dim OvertimeCal As Calendar

        Do While SqlRead_OvertimeCals.Read = True
            If Not IsDBNull(SqlRead_OvertimeCals.Item("Beginn")) Then
                ' Only periods that overlap the window are applied, meaning they begin before its
                ' end and end after its start. The calendar is found by the row's Bezeichn text.
                If SqlRead_OvertimeCals.Item("Beginn") < Date_EndRangeOfCal And SqlRead_OvertimeCals.Item("Fällig") > Date_BeginRangeOfCal Then
                    OvertimeCal = Calendars.Find(Function(x) x.Name = SqlRead_OvertimeCals.Item("Bezeichn"))
                    If Not IsNothing(OvertimeCal) Then
                        ' Kennung 210 rows use X_Replace, which overwrites the span with the named
                        ' calendar's minutes. A missing calendar is reported and skipped.
                        Add_Special_Overtime_Calendar(OvertimeCal, SqlRead_OvertimeCals.Item("Beginn"), SqlRead_OvertimeCals.Item("Fällig"), tWorkMinutes, Date_BeginRangeOfCal, Date_EndRangeOfCal, X_Replace)
                    Else
                        MessageBoxEx.Show(fTrans("Kalender nicht gefunden!"), _
                                fTrans("Der in der Zeile 'Spezielle Kalender' zugeordnete Kalender") & " '" & SqlRead_OvertimeCals.Item("Bezeichn").ToString & "' " & vbLf & _
                                fTrans("wurde nicht gefunden!"), "", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, 9999, "", False)
                    End If
                End If
            End If
        Loop
        SqlCommand_OvertimeCals.Dispose()
        SqlRead_OvertimeCals.Close()

        Dim SqlCommand_Absences As New OleDb.OleDbCommand
        Dim SqlRead_Absences As OleDb.OleDbDataReader
        SqlCommand_Absences.Connection = Connection
        SqlCommand_Absences.CommandText = "SELECT Bezeichn, Beginn, Fällig FROM Datum WHERE Ord_ID = " & Res.Ord_ID & " AND Pro_ID = " & Res.Pro_ID & " AND Kennung = 220 ORDER BY Beginn"
        SqlRead_Absences = SqlCommand_Absences.ExecuteReader
        Dim AbsenceCalendar As Calendar

        Do While SqlRead_Absences.Read = True
            If Not IsDBNull(SqlRead_Absences.Item("Beginn")) Then
                ' Same overlap test and name lookup as for the Kennung 210 rows above.
                If SqlRead_Absences.Item("Beginn") < Date_EndRangeOfCal And SqlRead_Absences.Item("Fällig") > Date_BeginRangeOfCal Then
                    AbsenceCalendar = Calendars.Find(Function(x) x.Name = SqlRead_Absences.Item("Bezeichn"))
                    If Not IsNothing(AbsenceCalendar) Then
                        ' Kennung 220 rows use X_Add, which only adds the named calendar's
                        ' working minutes. A missing calendar is skipped without a message.
                        Add_Special_Overtime_Calendar(AbsenceCalendar, SqlRead_Absences.Item("Beginn"), SqlRead_Absences.Item("Fällig"), tWorkMinutes, Date_BeginRangeOfCal, Date_EndRangeOfCal, X_Add)
                    End If
                End If
            End If
        Loop
        SqlCommand_Absences.Dispose()
        SqlRead_Absences.Close()

        'Feiertage als Sonntage hinzufügen:

        Remove_Holidays_Absences(Res.MainCalendar.HolidaysEnabled, tWorkMinutes, Date_BeginRangeOfCal, Date_EndRangeOfCal, Holidays_Real, Absences)

        ' The string is stored together with the range dates, because its positions only mean
        ' something relative to Date_BeginRangeOfCal.
        Res.WorkingMinutes = New WorkingMinutes(tWorkMinutes, Date_BeginRangeOfCal, Date_EndRangeOfCal)

    End Sub

    ''' <summary>
    ''' Lays a calendar over the resource string for pBeginRangeOfCal to pEndRangeOfCal. X_Replace
    ''' replaces that span with the calendar's minutes. X_Add writes only the calendar's runs of
    ''' "1" and leaves the other minutes as they are. Any other mode changes nothing.
    ''' </summary>
    Private Sub Add_Special_Overtime_Calendar(ByVal Calendar As Calendar, ByVal pBeginRangeOfCal As Date, ByVal pEndRangeOfCal As Date, _
                                              ByRef WorkingMinutes As String, ByVal FirstDayOfWorkingMinutes As Date, ByVal LastDayOfWorkingMinutes As Date,
                                             ByVal Mode As Short)
        ' Stepping back one minute before looking for Monday is what moves a Monday 00:00 begin
        ' into the week before.
        Dim WorkMin_BeginRangeOfCal As Date = pBeginRangeOfCal.AddMinutes(-1)
        Dim WorkMin_EndRangeOfCal As Date
        Dim FirstCalendarMinute As Integer
        Dim FirstWorkingMinute As Integer
        Dim LastCalendarMinute As Integer
        Dim CalendarLenght As Integer
        Dim OvertimeCalendarMinutes As String

        '' Find the earliest Monday before the begin (a begin on Monday 00:00 is minute 10080 of the week before)
        Do Until WorkMin_BeginRangeOfCal.DayOfWeek = DayOfWeek.Monday
            WorkMin_BeginRangeOfCal = DateAdd(DateInterval.Day, -1, WorkMin_BeginRangeOfCal)
        Loop
        WorkMin_BeginRangeOfCal = WorkMin_BeginRangeOfCal.Date

        ''Find the last Monday
        WorkMin_EndRangeOfCal = pEndRangeOfCal
        ' A Monday end stops this loop at once, and .Date then moves it to midnight of that day.
        Do Until WorkMin_EndRangeOfCal.DayOfWeek = DayOfWeek.Monday
            WorkMin_EndRangeOfCal = DateAdd(DateInterval.Day, +1, WorkMin_EndRangeOfCal)
        Loop
        WorkMin_EndRangeOfCal = WorkMin_EndRangeOfCal.Date

        '' calculate the maximum minutes for CalendarLenght
        CalendarLenght = DateDiff(DateInterval.Minute, WorkMin_BeginRangeOfCal, WorkMin_EndRangeOfCal)
        OvertimeCalendarMinutes = Calendar.WorkingMinutes

        '' if CalendarLenght > WorkingMinutes("Ressourcenkalender"), double the WorkingMinutes of the Calendar.
        Do Until OvertimeCalendarMinutes.Length > CalendarLenght
            OvertimeCalendarMinutes = OvertimeCalendarMinutes + OvertimeCalendarMinutes
        Loop

        '' Find the first WorkingMinute of the Calendar, that is inside of the WorkingMinutes of the Resource
        FirstCalendarMinute = DateDiff(DateInterval.Minute, WorkMin_BeginRangeOfCal, pBeginRangeOfCal)

        ' Example: a begin on Wednesday 08:00 starts WorkMin_BeginRangeOfCal at Monday 00:00 of
        ' the same week, so FirstCalendarMinute = 2 × 1440 + 480 = 3360.
        With WorkingMinutes
            ' FirstWorkingMinute is the position of the period's begin in the resource string.
            ' LastCalendarMinute is the position of the period's end in that same string. Both
            ' count minutes from FirstDayOfWorkingMinutes.
            FirstWorkingMinute = DateDiff(DateInterval.Minute, FirstDayOfWorkingMinutes, pBeginRangeOfCal)
            LastCalendarMinute = DateDiff(DateInterval.Minute, FirstDayOfWorkingMinutes, pEndRangeOfCal)
            ' A period that begins before the range, or at its first minute (which has no position in
            ' the string), is laid over it from position 1 on.
            If FirstWorkingMinute < 1 Then
                ' Example: a period that starts 30 minutes before the range gives
                ' FirstWorkingMinute = -30. The calendar index moves on by 31, so position 1 gets
                ' the calendar minute that belongs to it.
                FirstCalendarMinute = FirstCalendarMinute + 1 - FirstWorkingMinute
                FirstWorkingMinute = 1
            End If

            ' Mid with Int32.MaxValue as length replaces as many characters as the copied text
            ' holds, up to the end of the string. The copied length is the period length, so a
            ' period from Wednesday 08:00 to 16:00 writes 480 characters taken from calendar
            ' position 3360 on.
            If Mode = X_Replace Then
                Mid(WorkingMinutes, FirstWorkingMinute, Int32.MaxValue) = _
                    Mid(OvertimeCalendarMinutes, FirstCalendarMinute, LastCalendarMinute - FirstWorkingMinute)
            ElseIf Mode = X_Add Then
                Dim q As Integer
                Dim w As Integer
                Dim RunBeginMinuteofCalendar As Integer
                Dim RunEndMinuteofCalendar As Integer
                Dim PeriodEndReached As Boolean

                ' q is the calendar position to search from. Each pass finds the next run of "1"
                ' and maps it into the resource string by the offset FirstWorkingMinute -
                ' FirstCalendarMinute, where it is set to "1". Calendar zeros are never written,
                ' which keeps the resource's existing minutes.
                q = FirstCalendarMinute
                Do While q < OvertimeCalendarMinutes.Length
                    w = InStr(q, OvertimeCalendarMinutes, "1")
                    ' When no further "1" is found, the whole method ends, since nothing is left
                    ' to write.
                    If w <= 0 Then
                        Exit Sub
                    Else
                        RunBeginMinuteofCalendar = w
                    End If

                    ' The run ends at the next "0" (exclusive), or at the end of the string when none
                    ' follows.
                    RunEndMinuteofCalendar = InStr(w, OvertimeCalendarMinutes, "0")
                    If RunEndMinuteofCalendar <= 0 Then
                        RunEndMinuteofCalendar = OvertimeCalendarMinutes.Length + 1
                    End If

                    ' When a run's mapped end passes the period end, the run is cut to end there
                    ' and the loop stops after it. Example: offset 100000 - 3360, run 3360–3600,
                    ' period end 100120. The mapped end is 100240, so RunEnd becomes 3480 and 120
                    ' minutes are written.
                    If (FirstWorkingMinute - FirstCalendarMinute + RunEndMinuteofCalendar) > LastCalendarMinute Then
                        RunEndMinuteofCalendar = RunEndMinuteofCalendar - (FirstWorkingMinute - FirstCalendarMinute + RunEndMinuteofCalendar - LastCalendarMinute)
                        PeriodEndReached = True
                    End If

                    ' Runs that the cut has left empty are not written.
                    If FirstWorkingMinute + RunBeginMinuteofCalendar <= WorkingMinutes.Length And RunEndMinuteofCalendar > RunBeginMinuteofCalendar Then
                        Mid(WorkingMinutes, FirstWorkingMinute + (RunBeginMinuteofCalendar - FirstCalendarMinute), Int32.MaxValue) = StrDup(RunEndMinuteofCalendar - RunBeginMinuteofCalendar, "1")
                    End If
                    If PeriodEndReached = True Then
                        Exit Do
                    Else
                        ' The search goes on one past the "0" that ended the run, which is itself
                        ' not working time.
                        RunEndMinuteofCalendar = RunEndMinuteofCalendar + 1
                        q = RunEndMinuteofCalendar
                    End If
                Loop
            End If
        End With
    End Sub

    ''' <summary>
    ''' Clears working minutes for holidays and absences that overlap the range by whole days.
    ''' Holidays are cleared only when pFeiertage is True; absences are cleared in every case.
    ''' </summary>
    Private Sub Remove_Holidays_Absences(ByVal pFeiertage As Boolean, ByRef WorkingMinutes As String, ByVal FirstDayOfWorkingMinutes As Date, ByVal LastDayOfWorkingMinutes As Date, _
                                            ByVal Holidays_Real As List(Of Absence), ByVal Absences As List(Of Absence))
        'Holidays
        If pFeiertage = True Then
            For Each tholiday As Absence In Holidays_Real
                If DateDiff(DateInterval.Day, FirstDayOfWorkingMinutes, tholiday.tEnd_act) >= 0 Then
                    If DateDiff(DateInterval.Day, tholiday.tBegin_act, LastDayOfWorkingMinutes) >= 0 Then
                        Dim PosBegin As Integer
                        Dim PosEnd As Integer
                        Dim Length As Integer
                        ' Positions count minutes from FirstDayOfWorkingMinutes. Length = PosEnd -
                        ' PosBegin clears from the begin minute up to, but not including, the end
                        ' minute. Example: 25.12. 00:00 to 26.12. 00:00 clears 1440 characters. A
                        ' holiday at or before the range's first minute is left out entirely.
                        PosBegin = DateDiff(DateInterval.Minute, FirstDayOfWorkingMinutes, tholiday.tBegin_act)
                        PosEnd = DateDiff(DateInterval.Minute, FirstDayOfWorkingMinutes, tholiday.tEnd_act)
                        Length = PosEnd - PosBegin
                        If PosBegin > 0 Then Mid(WorkingMinutes, PosBegin, Length) = StrDup(Length, "0")
                    End If
                End If
            Next
        End If

        'Absences
        For Each tAbsence As Absence In Absences
            If DateDiff(DateInterval.Day, FirstDayOfWorkingMinutes, tAbsence.tEnd_act) >= 0 Then
                If DateDiff(DateInterval.Day, tAbsence.tBegin_act, LastDayOfWorkingMinutes) >= 0 Then
                    Dim PosBegin As Integer
                    Dim PosEnd As Integer
                    Dim Length As Integer
                    PosBegin = DateDiff(DateInterval.Minute, FirstDayOfWorkingMinutes, tAbsence.tBegin_act)
                    PosEnd = DateDiff(DateInterval.Minute, FirstDayOfWorkingMinutes, tAbsence.tEnd_act)
                    ' An absence needs a begin inside the range and an end after the begin. One
                    ' extra minute is cleared so the end minute is included. The range's first
                    ' minute has no position in the string, so a begin there is cleared from 1.
                    If PosBegin >= 0 And PosEnd > PosBegin Then
                        If PosBegin = 0 Then PosBegin = 1
                        ' Example: an absence from 08:00 to 12:00 on the range's first day gives
                        ' PosBegin 480 and PosEnd 720, and clears 241 characters.
                        Length = PosEnd - PosBegin + 1
                        Mid(WorkingMinutes, PosBegin, Length) = StrDup(Length, "0")
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Keeps one entry per date, matched by tDate equality. A new date adds an entry. A known date
    ''' adds the duration and widens begin and end. Example: 08:00–10:00 (2 h) and 13:00–15:30 (2.5
    ''' h) on one day merge into 08:00–15:30 with 4.5 h.
    ''' </summary>
    Public Sub Add_DurationPerDay_to_Coll(ByRef DurationPerDays As List(Of DurationPerDay), tDate As Date, tBegin_act As Date, tEnd_act As Date, tDuration As Single)
        Dim tDurationPerDay As DurationPerDay
        Dim DurationPerDayentry As DurationPerDay = DurationPerDays.Find(Function(x) x.tDate = tDate)
        If IsNothing(DurationPerDayentry) = True Then
            tDurationPerDay = New DurationPerDay(tDate, tBegin_act, tEnd_act, tDuration)
            DurationPerDays.Add(tDurationPerDay)
        Else
            DurationPerDayentry.tDuration = DurationPerDayentry.tDuration + tDuration
            If tBegin_act < DurationPerDayentry.tBegin_act Then
                DurationPerDayentry.tBegin_act = tBegin_act
            End If
            If tEnd_act > DurationPerDayentry.tEnd_act Then
                DurationPerDayentry.tEnd_act = tEnd_act
            End If
        End If
    End Sub

    ''' <summary>
    ''' Tree operation that collects per-day work totals. The list grows across all Execute calls of
    ''' one DoOperation run and is read back through DurationPerDays.
    ''' </summary>
    Public Class Op_Fill_Lst_DurationPerDay
        Inherits TreeListOperation

        Private _ColIDs As STR_COLUMN_IDS
        Private _Form1 As Form1
        ''' <summary>
        ''' The list starts empty for each new operation object, so one object serves one pass over
        ''' the tree.
        ''' </summary>
        Dim _DurationPerDays As New List(Of DurationPerDay)

        ''' <summary>
        ''' Only nodes whose Level column is 99 and whose begin is a date are counted. Work_act is
        ''' turned into hours using the main calendar's HoursPerDay.
        ''' </summary>
        Public Overrides Sub Execute(ByVal node As TreeListNode)
            If node.Item(_ColIDs.Level) = 99 Then
                Dim tBegin_act As Date
                Dim tEnd_act As Date
                Dim tDuration As Single

                Dim tDurationPerDayBeginTemp As Date
                Dim tDurationPerDayEndTemp As Date
                Dim tDurationPerDayEndBuffer As Date
                Dim tDurationPerDayDuraHoursBuffer As Single
                Dim tDurationPerDayDuraHours As Single
                Dim tDurationPerDayDura As Single

                If IsDate(node.Item(_ColIDs.tBegin_act)) Then
                    tBegin_act = Conv_to_Date(node.Item(_ColIDs.tBegin_act), True)
                    tDurationPerDayBeginTemp = tBegin_act.Date
                    tEnd_act = Conv_to_Date(node.Item(_ColIDs.tEnd_act), True)
                    tDuration = Conv_DurationString_to_Single(DateInterval.Hour, False, _Form1.Res.MainCalendar.HoursPerDay, node.Item(_ColIDs.Work_act))

                    ' An entry that ends on its begin date is added in one piece, with its own
                    ' begin and end times.
                    If tEnd_act.Date = tDurationPerDayBeginTemp Then
                        Add_DurationPerDay_to_Coll(_DurationPerDays, tDurationPerDayBeginTemp, tBegin_act, tEnd_act, tDuration)
                    Else
                        ' For an entry that crosses midnight, the whole span is measured first. It
                        ' is measured in working minutes through Calc_Worktime_Duration_Minutes
                        ' when the Worktime_Realtime column equals sWorktime, and in clock minutes
                        ' otherwise.
                        If node.Item(_ColIDs.Worktime_Realtime) = sWorktime Then
                            tDurationPerDayDuraHoursBuffer = Calc_Worktime_Duration_Minutes(_Form1, tBegin_act, tEnd_act) / 60
                        Else
                            tDurationPerDayDuraHoursBuffer = DateDiff(DateInterval.Minute, tBegin_act, tEnd_act) / 60
                        End If
                        tDurationPerDayEndBuffer = tEnd_act
                        ' Each pass handles one calendar day. The slice runs from tBegin_act to
                        ' the next midnight or to the entry's end, whichever comes first, and gets
                        ' the booked hours in proportion to its share of the span. Example: 10 h
                        ' booked from Monday 20:00 to Tuesday 04:00 in clock time gives each 4 h
                        ' slice 10 / 8 × 4 = 5 h.
                        While tDurationPerDayBeginTemp <= tDurationPerDayEndBuffer.Date
                            tDurationPerDayEndTemp = tDurationPerDayBeginTemp.AddDays(1)
                            If tDurationPerDayEndTemp > tDurationPerDayEndBuffer Then tDurationPerDayEndTemp = tDurationPerDayEndBuffer
                            If node.Item(_ColIDs.Worktime_Realtime) = sWorktime Then
                                tDurationPerDayDuraHours = Calc_Worktime_Duration_Minutes(_Form1, tBegin_act, tDurationPerDayEndTemp) / 60
                            Else
                                tDurationPerDayDuraHours = DateDiff(DateInterval.Minute, tBegin_act, tDurationPerDayEndTemp) / 60
                            End If
                            ' A zero span or a zero slice adds nothing. An end at exactly midnight
                            ' gives a last slice of zero, so no empty day appears.
                            If tDurationPerDayDuraHoursBuffer > 0 And tDurationPerDayDuraHours > 0 Then
                                tDurationPerDayDura = (tDuration / tDurationPerDayDuraHoursBuffer) * tDurationPerDayDuraHours
                                Add_DurationPerDay_to_Coll(_DurationPerDays, tBegin_act.Date, tBegin_act, tDurationPerDayEndTemp, tDurationPerDayDura)
                            End If
                            ' After the first day, every slice starts at midnight.
                            tBegin_act = tBegin_act.AddDays(1)
                            tBegin_act = tBegin_act.Date
                            tDurationPerDayBeginTemp = tBegin_act
                        End While
                    End If
                End If
            End If
        End Sub

        Public Sub New(ByVal ColIDs As STR_COLUMN_IDS, ByVal Form1 As Form1)
            _ColIDs = ColIDs
            _Form1 = Form1
        End Sub

        Public Property DurationPerDays() As List(Of DurationPerDay)
            Get
                Return _DurationPerDays
            End Get
            Set(ByVal value As List(Of DurationPerDay))
                _DurationPerDays = value
            End Set
        End Property

    End Class

End Module
