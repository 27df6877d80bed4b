' Regeln, auf denen die Aufgaben ruhen: Umrechnungen, Arbeitszeitkalender,
' Tagesliste, Speicherdatei, Baumregeln und Filter. Erwartete Werte aus den Regeln des Codes und sample.sql.
Imports APlanTimeTracking
Imports DevExpress.XtraTreeList.Nodes

''' <summary>
''' Each test runs in a single-threaded apartment, as WinForms forms require, and never in parallel
''' with another. The tests share the form field F, the connection C, the files in RunDir and the
''' values under the A-Plan12 registry root. Tests that call Start get a fresh form; pure rule tests
''' use only Tools and ResourceFunctions.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA), NonParallelizable>
Public Class RuleTests
    ''' <summary>
    ''' F is set by Start and released in CloseForm after each test. Tests that never call Start
    ''' leave a previous disposed form here, which CloseForm then skips.
    ''' </summary>
    Private F As Form1
    ''' <summary>
    ''' C is opened once in PrepareData on the prepared Plan.apl and closed in CloseDb. The calendar
    ''' tests read from it without starting a form.
    ''' </summary>
    Private C As New System.Data.OleDb.OleDbConnection

    ' Zum Beispielplan: 220 'Samstag' am Sa 09.01. und Di 12.01.2027, 210 'Samstag' am Di 19.01.2027, Kalender 'Leer'
    ' ohne Zeilen (ohne Feiertage), 'Samstag2' (Sa 10-12) und 'Ohne' (Ressourcen NULL); Monday.apl dazu 210 ab Mo 25.01.2027
    ' 00:00, 220 ab Mo 01.02.2027 00:00 für eine Woche und 210 von 2000 bis zwei Tage nach dem Beginn des eingelesenen
    ' Zeitraums (heute vor zwei Jahren); englische Texte.
    Const Setup As String = "set -e; bash stubs/host/prepare-db.sh access ""$R/en"" english; bash stubs/host/prepare-db.sh access ""$R""
sqlite3 ""$R/Plan.apl"" ""INSERT INTO Datum (Ord_ID, Pro_ID, Vor_ID, Dat_ID, Kennung, Bezeichn, Beginn, Fällig, Dauer) VALUES
 (900,1,0,3,220,'Samstag','2027-01-09 00:00:00','2027-01-10 00:00:00',NULL), (900,1,0,4,220,'Samstag','2027-01-12 00:00:00','2027-01-13 00:00:00',NULL),
 (900,1,0,5,210,'Samstag','2027-01-19 00:00:00','2027-01-20 00:00:00',NULL), (800,4,6,1,100,NULL,'1900-01-01 10:00:00','1900-01-01 12:00:00',2);
 INSERT INTO Projekte (Ord_ID, Pro_ID, Kennung, Bezeich, Ressourcen) VALUES (800,3,100,'Leer','0'), (800,4,100,'Samstag2','1'), (800,5,100,'Ohne',NULL);""
cp ""$R/Plan.apl"" ""$R/Monday.apl""
sqlite3 ""$R/Monday.apl"" ""INSERT INTO Datum (Ord_ID, Pro_ID, Vor_ID, Dat_ID, Kennung, Bezeichn, Beginn, Fällig) VALUES (900,1,0,6,210,'Samstag','2027-01-25 00:00:00','2027-01-26 00:00:00'),
 (900,1,0,7,220,'Samstag','2027-02-01 00:00:00','2027-02-08 00:00:00'), (900,1,0,8,210,'Samstag','2000-01-03 00:00:00',datetime('now','localtime','start of day','-2 years','+2 days'))""
sqlite3 ""$R/en/english.res"" ""INSERT INTO Strings VALUES ('Leer', '*'), ('Summe  ', 'Total')"""

    ''' <summary>
    ''' Runs once before any test. Bash builds the German and English data with prepare-db.sh, adds
    ''' the rows listed above and copies Plan.apl to Monday.apl.
    ''' </summary>
    <OneTimeSetUp>
    Public Sub PrepareData()
        ' UseShellExecute must be False for RedirectStandardInput. The working directory four
        ' levels above the test directory lets the script's relative path stubs/host/prepare-db.sh
        ' resolve.
        Dim P As New ProcessStartInfo("bash") With {.UseShellExecute = False, .RedirectStandardInput = True,
            .WorkingDirectory = Path.GetFullPath(Path.Combine(TestContext.CurrentContext.TestDirectory, "../../../.."))}
        Dim Proc = Process.Start(P)
        ' Every $R in the script becomes RunDir. Writing the UTF-8 bytes to the base stream passes
        ' the umlauts, as in Fällig, to bash and sqlite3 as UTF-8.
        Dim Script = Text.Encoding.UTF8.GetBytes(Setup.Replace("$R", RunDir))
        Proc.StandardInput.BaseStream.Write(Script, 0, Script.Length)
        ' Closing standard input ends bash's input, so the script finishes and WaitForExit
        ' returns; without it bash would wait for more lines.
        Proc.StandardInput.Close()
        Proc.WaitForExit()
        ' The set -e at the script's start makes any failing command end bash with a non-zero
        ' code, which fails the whole fixture here.
        Assert.That(Proc.ExitCode, [Is].EqualTo(0), "prepare-db")
        ' The Jet OLEDB provider opens Plan.apl only after the inserts above, so C sees the extra
        ' calendars and special periods.
        C.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & RunDir & "/Plan.apl"
        C.Open()
    End Sub

    <OneTimeTearDown>
    Public Sub CloseDb()
        C.Close()
    End Sub

    <TearDown>
    Public Sub CloseForm()
        ' Nothing to close when no form was started or the form has already closed itself.
        If F Is Nothing OrElse F.IsDisposed Then Exit Sub
        ' Save is set to "1" in the TimeTracking key before every close.
        ' Close_AsksAndSavesSettings shows the program writing "0" there when entries are
        ' discarded.
        Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\evvelin\A-Plan12\TimeTracking", "Save", "1")
        ' Close runs the form's own closing steps. Dispose then frees it, so the next Start builds
        ' a new form.
        F.Close()
        F.Dispose()
    End Sub

    Private Sub Start()
        ' Always uses the access kind, the same Plan.apl that C reads, so form values and calendar
        ' rows agree.
        F = StartForm(Kind:="access")
    End Sub

    ' Knoten nach Ebene, Ord_ID, Vor_ID, Dat_ID und Nummer (No: Vorgang = Vor_ID, Balken = Dat_ID, Zeit = n)
    Private Function N(Level As Integer, Ord As Integer, Vor As Integer, Dat As Integer, No As Integer) As TreeListNode
        ' Single throws on zero or several matches, so each lookup also asserts the key is unique.
        ' For example, N(99, 10, 3, 1, 1) is the first time of bar Dat_ID 1 under task Vor_ID 3 of
        ' Ord_ID 10.
        Return Nodes(F).Single(Function(x) x(F.ColIDs.Level) = Level AndAlso x(F.ColIDs.Ord_ID) = Ord AndAlso x(F.ColIDs.Vor_ID) = Vor _
                                   AndAlso x(F.ColIDs.Dat_ID) = Dat AndAlso x(F.ColIDs.No) = No)
    End Function

    ' Eingabe wie im Baum: Wert setzen und die Zeile neu berechnen, ohne CellValueChanged
    Private Sub Edit(Node As TreeListNode, Col As Integer, Value As Object)
        ' The value is set inside an unbound load. Calc_dependend_values_of_act_time receives the
        ' edited column, so it knows which of begin, end and duration was typed and which follow.
        F.treeList.BeginUnboundLoad()
        Node.SetValue(Col, Value)
        TreeViewFunctions.Calc_dependend_values_of_act_time(F, Node, F.ColIDs, F.treeList, Col)
        F.treeList.EndUnboundLoad()
    End Sub

    <Test>
    Public Sub ConvStringToHours_UnitsSignsAndWorkPrefix()
        ' The arguments are: work prefix allowed, real time (days of 24 h), 8 hours per workday,
        ' 40 hours per week. Without real time, "2 5:30" gives 2 × 8 + 5.5 = 21.5; with real time
        ' it gives 2 × 24 + 5.5 = 53.5.
        Dim H = Function(s As String) Tools.Conv_String_to_Hours(False, False, 8, 40, s)
        Dim Real = Function(s As String) Tools.Conv_String_to_Hours(False, True, 8, 40, s)
        Assert.That(H("1:30"), [Is].EqualTo(1.5))
        Assert.That(H("2 5:30"), [Is].EqualTo(21.5))          ' Tage vor H:MM mit Stunden je Arbeitstag
        Assert.That(Real("2 5:30"), [Is].EqualTo(53.5))
        Assert.That(H("2h"), [Is].EqualTo(2))
        Assert.That(H("1,5"), [Is].EqualTo(1.5))               ' ohne Einheit Stunden
        Assert.That(H("1d"), [Is].EqualTo(8))
        Assert.That(Real("1d"), [Is].EqualTo(24))
        Assert.That(H("1d 2h"), [Is].EqualTo(10))
        Assert.That(H("30m"), [Is].EqualTo(0.5))               ' m = Minuten, M = Monate
        Assert.That(H("45 min"), [Is].EqualTo(0.75))
        ' The expected values equal 40 h × 365.25/7 weeks ≈ 2087.14 for 1J and one twelfth of
        ' that, ≈ 173.93, for 1M.
        Assert.That(H("1M"), [Is].EqualTo(173.92857).Within(0.001))
        Assert.That(H("1W"), [Is].EqualTo(40))
        Assert.That(H("1J"), [Is].EqualTo(2087.1428).Within(0.001))
        Assert.That(H("-2h"), [Is].EqualTo(-2))
        Assert.That({H("-1:30"), H("-2 5:30")}, [Is].EqualTo({-1.5, -21.5}))  ' Vorzeichen auch mit Doppelpunkt
        Assert.That(H("+2h"), [Is].EqualTo(2))
        Assert.That(Tools.Conv_String_to_Hours(True, False, 8, 40, "2ASTD"), [Is].EqualTo(2))   ' Arbeits-Präfix A fällt weg
        Assert.That(H("2ASTD"), [Is].EqualTo(0))
    End Sub

    <Test>
    Public Sub DurationAndWorkStrings_SplitDaysAndCarryMinutes()
        ' Hours split into days of the given hours per day: 20.5 h at 8 h per day is 2 days and
        ' 4.5 h, so "02 04:30". With real time, 1470 minutes are 24.5 h, so "01 00:30".
        Assert.That(Tools.Conv_Single_to_DurationString(DateInterval.Hour, False, 8, 20.5), [Is].EqualTo("02 04:30"))
        Assert.That(Tools.Conv_Single_to_DurationString(DateInterval.Minute, True, 8, 1470), [Is].EqualTo("01 00:30"))
        Assert.That(Tools.Conv_Single_to_DurationString(DateInterval.Hour, True, 8, 1.9999), [Is].EqualTo("00 02:00"))
        Assert.That(Tools.Conv_Single_to_DurationString(DateInterval.Hour, False, 0, 30.25), [Is].EqualTo("30:15"))
        Assert.That(Tools.Conv_Single_to_WorkString(DateInterval.Hour, 30.25), [Is].EqualTo("30:15"))
        Assert.That(Tools.Conv_Single_to_WorkString(DateInterval.Minute, 90), [Is].EqualTo("01:30"))
        Assert.That(Tools.Conv_Single_to_WorkString(DateInterval.Hour, 2.9999), [Is].EqualTo("03:00"))
        ' The reverse conversion: "2 08:30" at 8 h per day is 16 + 8.5 = 24.5 h, or 1470 minutes.
        ' A string without a day part, like "1:45", is plain hours.
        Assert.That(Tools.Conv_DurationString_to_Single(DateInterval.Hour, False, 8, "2 08:30"), [Is].EqualTo(24.5))
        Assert.That(Tools.Conv_DurationString_to_Single(DateInterval.Minute, False, 8, "2 08:30"), [Is].EqualTo(1470))
        Assert.That(Tools.Conv_DurationString_to_Single(DateInterval.Hour, True, 8, "1:45"), [Is].EqualTo(1.75))
    End Sub

    <Test>
    Public Sub Calendars_MinuteStringHoursAndFlagsFromDatumRows()
        ' Reads every calendar from the shared connection; the names are the Bezeich values of the
        ' Projekte rows.
        Dim Cals = ResourceFunctions.Read_Calendars_from_DB(C)
        Dim Std = Cals.Single(Function(x) x.Name = "Standard")
        Dim Sat = Cals.Single(Function(x) x.Name = "Samstag")
        Dim Ones = Function(s As String) s.Count(Function(ch) ch = "1"c)
        Assert.That(Std.IsDefault And Std.HolidaysEnabled And Not Sat.IsDefault, [Is].True)
        ' One character per minute of a week, 7 × 1440 = 10080, with "1" for a working minute.
        ' 2400 ones are 40 h × 60. The Mid windows start one character early and end late so they
        ' also check the zeros around a block.
        Assert.That(Std.WorkingMinutes.Length, [Is].EqualTo(10080))
        Assert.That(Mid(Std.WorkingMinutes, 479, 243), [Is].EqualTo("0" & StrDup(240, "1") & "00"))   ' Mo 08:00-12:00
        Assert.That(Ones(Std.WorkingMinutes), [Is].EqualTo(2400))
        Assert.That({Std.HoursPerWeek, Std.HoursPerDay}, [Is].EqualTo({40, 8}))
        ' The default indexer gives a weekday's first working hour and LastHour its last, with 1
        ' as Monday. Sunday (0) and Saturday (6) return Nothing in Standard.
        Assert.That({Std(1), Std.LastHour(1), Std(0), Std(6)}, [Is].EqualTo({"08:00", "17:00", Nothing, Nothing}))
        Assert.That(Mid(Sat.WorkingMinutes, 7739, 242), [Is].EqualTo("0" & StrDup(240, "1") & "0"))  ' Sa 09:00-13:00
        ' 4 hours per day and 240 ones mean one Saturday block of 09:00 to 13:00 in the week.
        Assert.That({Sat.HoursPerDay, Ones(Sat.WorkingMinutes)}, [Is].EqualTo({4, 240}))
        ' ohne Zeilen: 5 Tage zu 40 Stunden; Ressourcen weder leer noch "1": keine Feiertage
        Dim Empty = Cals.Single(Function(x) x.Name = "Leer")
        Assert.That({Empty.HoursPerWeek, Empty.HoursPerDay, Ones(Empty.WorkingMinutes)}, [Is].EqualTo({40, 8, 0}))
        Assert.That(Empty.HolidaysEnabled, [Is].False)
        Assert.That(Cals.Single(Function(x) x.Name = "Ohne").HolidaysEnabled, [Is].True)   ' Ressourcen NULL: Feiertage gelten
        ' ein Samstag-Kalender nach einem, dessen letzter Tag auch Samstag war: 1 Tag zu 2 Stunden
        Dim Sat2 = Cals.Single(Function(x) x.Name = "Samstag2")
        ' Samstag2's only row is the Datum row for Ord 800, Pro 4 that the Setup script inserts:
        ' 10:00 to 12:00, duration 2.
        Assert.That({Sat2.HoursPerWeek, Sat2.HoursPerDay}, [Is].EqualTo({2, 2}))
    End Sub

    <Test>
    Public Sub WorktimeMinutes_FollowCalendarAbsenceAndHolidays()
        Start()
        ' Calc_Worktime_Duration_Minutes counts the minutes of the resource that the form loaded,
        ' F.Res. Calendar, absences and holidays are all already folded in.
        Dim M = Function(a As Date, b As Date) Tools.Calc_Worktime_Duration_Minutes(F, a, b)
        Assert.That(M(#11/23/2026 7:00:00 AM#, #11/23/2026 6:00:00 PM#), [Is].EqualTo(480))   ' Mo ohne Mittagspause
        Assert.That(M(#11/23/2026 6:00:00 PM#, #11/23/2026 7:00:00 AM#), [Is].EqualTo(0))    ' Ende vor Beginn
        Assert.That(M(#11/19/2026 4:00:00 PM#, #11/23/2026 9:00:00 AM#), [Is].EqualTo(120))  ' Urlaub Fr 20.11.
        Assert.That(M(#12/23/2026 4:00:00 PM#, #12/28/2026 9:00:00 AM#), [Is].EqualTo(120))  ' 24.12.2026 fest, 25.12. jährlich
        ' 24.12.2025 is a Wednesday, so the three days give 24th and 26th at 480 minutes each, 960
        ' in all.
        Assert.That(M(#12/24/2025#, #12/27/2025#), [Is].EqualTo(960))                         ' 2025 nur der 25.12.
        ' Urlaub ab der ersten Minute des eingelesenen Zeitraums (ein Montag); gezählt wird von dort an
        Dim First = F.Res.WorkingMinutes.tFirstDay
        ' Rebuilds F.Res's minute string, with the second absence list holding one day off from
        ' the first minute of the range. Later tests in this fixture start a new form, so the
        ' change does not outlive this test.
        ResourceFunctions.Add_WorkingTimes_to_Res(F.Res, ResourceFunctions.Read_Calendars_from_DB(C), New List(Of Absence),
                                                  New List(Of Absence) From {New Absence("Urlaub", First, First.AddDays(1))}, C)
        Assert.That(M(First, First.AddDays(2)), [Is].EqualTo(480))   ' Mo frei, Di 8 h
        ' Monday is off and Tuesday starts at 08:00, so 60 working minutes end at 09:00. The extra
        ' 30 seconds appear in every expected Calc_Worktime_End result here.
        Assert.That(Tools.Calc_Worktime_End(First, 60), [Is].EqualTo(First.AddDays(1).AddHours(9).AddSeconds(30)))
    End Sub

    <Test>
    Public Sub SpecialCalendarPeriods_Mode1ReplacesMode0Adds()
        Start()
        ' M counts the working minutes of one whole calendar day, from midnight of a to the next
        ' midnight.
        Dim M = Function(a As Date) Tools.Calc_Worktime_Duration_Minutes(F, a, a.AddDays(1))
        Assert.That(M(#11/28/2026#), [Is].EqualTo(240))   ' 210: Samstag 28.11.2026 nach Kalender 'Samstag'
        Assert.That(M(#1/19/2027#), [Is].EqualTo(0))      ' 210 an einem Dienstag: ersetzt, 'Samstag' hat dienstags nichts
        Assert.That(M(#1/12/2027#), [Is].EqualTo(480))    ' 220 an einem Dienstag: fügt nur hinzu
        Assert.That(M(#1/9/2027#), [Is].EqualTo(240))     ' 220 am Samstag: 09:00-13:00
    End Sub

    <Test>
    Public Sub SpecialCalendarPeriods_StartingMondayMidnightOrBeforeTheRange()
        ' Monday.apl is the copy made by Setup with three more special periods. Finally closes the
        ' connection even when reading fails.
        Dim C2 As New System.Data.OleDb.OleDbConnection With {.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & RunDir & "/Monday.apl"}
        C2.Open()
        ' A fresh resource R1, Ord 900, Pro 1, built without a form, so only the Monday.apl rows
        ' shape its minutes.
        Dim R As New Resource("R1", 900, 1)
        Try
            ResourceFunctions.Add_WorkingTimes_to_Res(R, ResourceFunctions.Read_Calendars_from_DB(C2), New List(Of Absence), New List(Of Absence), C2)
        Finally
            C2.Close()
        End Try
        ' Mon is the offset in minutes of 25.01.2027 00:00 from the range start. The 2880
        ' characters from there cover Monday and Tuesday.
        Dim Mon As Integer = DateDiff(DateInterval.Minute, R.WorkingMinutes.tFirstDay, #1/25/2027#)
        Assert.That(Mid(R.WorkingMinutes.Minutes, Mon, 2880).Count(Function(ch) ch = "1"c), [Is].EqualTo(480))   ' Mo frei, Di 8 h
        Dim Sat As Integer = DateDiff(DateInterval.Minute, R.WorkingMinutes.tFirstDay, #2/6/2027#)
        Assert.That(Mid(R.WorkingMinutes.Minutes, Sat, 1440).Count(Function(ch) ch = "1"c), [Is].EqualTo(240))   ' 220 ab Mo 00:00: Sa 09-13
        Assert.That(Mid(R.WorkingMinutes.Minutes, 1440, 1440).Count(Function(ch) ch = "1"c), [Is].EqualTo(0))   ' 210 seit 2000: erster Di frei
    End Sub

    <Test>
    Public Sub WorktimeEnd_CountsWorkingMinutesFromTheBegin()
        Start()
        Assert.That(Tools.Calc_Worktime_End(#11/23/2026 8:00:00 AM#, 60), [Is].EqualTo(#11/23/2026 9:00:30 AM#))
        Assert.That(Tools.Calc_Worktime_End(#11/23/2026 11:30:00 AM#, 60), [Is].EqualTo(#11/23/2026 1:30:30 PM#))
        Assert.That(Tools.Calc_Worktime_End(#11/19/2026 4:00:00 PM#, 120), [Is].EqualTo(#11/23/2026 9:00:30 AM#))
        ' Beginn vor der Arbeitszeit: 60 Arbeitsminuten enden um 09:00
        Assert.That(Tools.Calc_Worktime_End(#11/23/2026 7:00:00 AM#, 60), [Is].EqualTo(#11/23/2026 9:00:30 AM#))
    End Sub

    <Test>
    Public Sub BeginOfNextWorkday_TodayOrNextDayWithHours()
        Start()
        ' The resource's main calendar is swapped for a blank Calendar and restored in Finally, so
        ' later uses of F.Res see the real one.
        Dim Saved = F.Res.MainCalendar
        ' The weekday as a number (Sunday 0) indexes the Calendar the same way Std(1) means
        ' Monday.
        Dim d As Integer = Now.DayOfWeek
        Try
            Dim Cal As New Calendar
            F.Res.MainCalendar = Cal
            ' A calendar with no first hour on any day yields Date.MinValue.
            Assert.That(Tools.Begin_of_next_Workday(F), [Is].EqualTo(Date.MinValue))
            ' (d + 6) Mod 7 is yesterday's weekday, so it next comes six days from today; 09:30 is
            ' 570 minutes.
            Cal((d + 6) Mod 7) = "09:30"
            Assert.That(Tools.Begin_of_next_Workday(F), [Is].EqualTo(Today.AddDays(6).AddMinutes(570)))
            ' A day two ahead is nearer than one six ahead and wins.
            Cal((d + 2) Mod 7) = "10:00"
            Assert.That(Tools.Begin_of_next_Workday(F), [Is].EqualTo(Today.AddDays(2).AddHours(10)))
            ' Today wins as soon as it has an hour: 07:15 is 435 minutes. The 13:45 case (825
            ' minutes) is expected for today whatever hour the test runs at.
            Cal(d) = "07:15"
            Assert.That(Tools.Begin_of_next_Workday(F), [Is].EqualTo(Today.AddMinutes(435)))
            Cal(d) = "13:45"
            Assert.That(Tools.Begin_of_next_Workday(F), [Is].EqualTo(Today.AddMinutes(825)))
        Finally
            F.Res.MainCalendar = Saved
        End Try
    End Sub

    <Test>
    Public Sub FTrans_GermanWithoutAndEnglishWithResFile()
        Dim AppPath = "HKEY_CURRENT_USER\Software\evvelin\A-Plan12\App Path"
        ' pLanguage is saved and set to None, so fTrans chooses the language again from the res
        ' file under App Path.
        Dim Saved = Tools.pLanguage
        Try
            Tools.pLanguage = enuLanguage.None
            ' RunDir has no english.res from Setup, so the first call settles on German and
            ' returns texts unchanged.
            Microsoft.Win32.Registry.SetValue(AppPath, "", RunDir & "/")
            Assert.That(Tools.fTrans("Notiz"), [Is].EqualTo("Notiz"))
            ' A double quote in the text comes back doubled.
            Assert.That(Tools.fTrans("a""b"), [Is].EqualTo("a""""b"))
            Assert.That(Tools.pLanguage, [Is].EqualTo(enuLanguage.German))
            Tools.pLanguage = enuLanguage.None
            ' RunDir/en holds the english.res built by Setup, including the rows for Leer and
            ' Summe added there.
            Microsoft.Win32.Registry.SetValue(AppPath, "", RunDir & "/en/")
            Assert.That(Tools.fTrans("Notiz"), [Is].EqualTo("Note"))
            Assert.That(Tools.fTrans("Zeit"), [Is].EqualTo("Zeit"))        ' ohne Übersetzung unverändert
            Assert.That(Tools.fTrans("Leer"), [Is].EqualTo(""))            ' "*" = leer
            Assert.That(Tools.fTrans("Summe  "), [Is].EqualTo("Total  "))  ' Leerzeichen am Ende bleiben
        Finally
            Tools.pLanguage = Saved
            ' Restores App Path to RunDir with a trailing slash, the form Host.WriteSettings
            ' writes.
            Microsoft.Win32.Registry.SetValue(AppPath, "", RunDir & "/")
        End Try
    End Sub

    <Test>
    Public Sub DurationPerDay_OneEntryPerDateWidened()
        ' Entries of one date merge: begin is the earliest (07:00), end the latest (16:30) and
        ' duration the sum 4 + 3.5 + 1 = 8.5. Entries of 03.11. form a second entry.
        Dim L As New List(Of DurationPerDay)
        ResourceFunctions.Add_DurationPerDay_to_Coll(L, #11/2/2026#, #11/2/2026 8:00:00 AM#, #11/2/2026 12:00:00 PM#, 4)
        ResourceFunctions.Add_DurationPerDay_to_Coll(L, #11/2/2026#, #11/2/2026 1:00:00 PM#, #11/2/2026 4:30:00 PM#, 3.5)
        ResourceFunctions.Add_DurationPerDay_to_Coll(L, #11/2/2026#, #11/2/2026 7:00:00 AM#, #11/2/2026 9:00:00 AM#, 1)
        ResourceFunctions.Add_DurationPerDay_to_Coll(L, #11/3/2026#, #11/3/2026 8:00:00 AM#, #11/3/2026 9:00:00 AM#, 1)
        Assert.That(L.Count, [Is].EqualTo(2))
        Assert.That({L(0).tBegin_act, L(0).tEnd_act}, [Is].EqualTo({#11/2/2026 7:00:00 AM#, #11/2/2026 4:30:00 PM#}))
        Assert.That(L(0).tDuration, [Is].EqualTo(8.5))
    End Sub

    <Test>
    Public Sub DurationPerDayList_SplitsATimeAcrossMidnight()
        Start()
        Dim Rows = F.Lst_DurationPerDay.Rows
        ' Reads the first four cells of a row as strings: date, begin, end and duration.
        Dim Row = Function(i As Integer) Enumerable.Range(0, 4).Select(Function(c) CStr(Rows(i).Cells(c).Value)).ToArray
        Assert.That(Rows.Count, [Is].EqualTo(5))
        ' neueste zuerst: 01.12., 11.11. (00:00-01:30), 10.11. (22:00-24:00), 03.11., 02.11. (Aufwand 2 h bei 50 %)
        Assert.That(Row(1)(0), Does.EndWith(" 11.11.2026"))
        Assert.That(Row(1).Skip(1), [Is].EqualTo({"00:00", "01:30", "01:30"}))
        Assert.That(Row(2)(0), Does.EndWith(" 10.11.2026"))
        Assert.That(Row(2).Skip(1), [Is].EqualTo({"22:00", "00:00", "02:00"}))
        Assert.That(Row(4).Skip(1), [Is].EqualTo({"08:00", "12:00", "02:00"}))
    End Sub

    <Test>
    Public Sub StoreFile_ChangedRowsOnceWithNoteOnOneLine()
        Start()
        ' A store file of its own, deleted first, so the form's store file stays untouched.
        Dim Store = Path.Combine(RunDir, "rules.csv")
        File.Delete(Store)
        ' The date passed in is compared with each row's last modification. Only rows changed
        ' after it, like T4 and T3, are written.
        Dim W As New Form1.WriteTimesToCSV(Store, F.treeList, F.ColIDs, F.Res, #11/5/2026#)
        Dim T1 = N(99, 10, 3, 1, 1), T3 = N(99, 10, 4, 1, 1), T4 = N(99, 20, 2, 1, 1)
        W.Execute(T1)                      ' vor der letzten Speicherung geändert
        W.Execute(N(99, 10, 3, 1, 3))      ' leere Zeile
        W.Execute(N(98, 10, 3, 1, 1))      ' Balken ohne Änderung
        Assert.That(File.Exists(Store) Or W.ValuesToStore, [Is].False)
        ' A directory in place of the file makes the write fail. The test expects the exception to
        ' reach the caller and ValuesToStore to stay False.
        Directory.CreateDirectory(Store)   ' Speicherdatei nicht schreibbar: der Fehler kommt an, nichts gilt als gespeichert
        Assert.That(Sub() W.Execute(T4), Throws.Exception)
        Assert.That(W.ValuesToStore, [Is].False)
        Directory.Delete(Store)
        W.Execute(T4)
        W.Execute(T4)                      ' gleiche Zeile direkt danach: nicht noch einmal
        F.treeList.BeginUnboundLoad()
        ' The note holds CRLF, LF, quotes and a semicolon. The expected line shows both line
        ' breaks as "|" and the quotes doubled, while the semicolon stays inside the quoted field.
        T3.SetValue(F.ColIDs.Note, "Migration" & vbCrLf & "über ""Nacht""" & vbLf & "fertig; gut")
        F.treeList.EndUnboundLoad()
        W.Execute(T3)
        Assert.That(W.ValuesToStore, [Is].True)
        ' Only T4 and T3 end up in the file, each once and in the order written; the last field is
        ' the action "keep".
        Assert.That(File.ReadAllLines(Store), [Is].EqualTo({
            """" & T4.Id & """;""20"";""1"";""2"";""1"";""4"";""R1"";""01.12.2026 09:00:00"";""01.12.2026 10:30:00"";""100"";""01:30"";""10"";""Einführung"";""01.12.2026 10:30:00"";""keep""",
            """" & T3.Id & """;""10"";""1"";""4"";""1"";""3"";""R1"";""10.11.2026 22:00:00"";""11.11.2026 01:30:00"";""100"";""03:30"";""100"";""Migration|über """"Nacht""""|fertig; gut"";""11.11.2026 01:35:00"";""keep"""}))
    End Sub

    <Test>
    Public Sub Completed_FollowsPercentAndIsStoredAsCompleted()
        Start()
        ' Bar Dat_ID 2 of task Vor_ID 3. A percent of 120 is cut to 100, and Completed follows the
        ' percent.
        Dim Bar = N(98, 10, 3, 2, 2)
        Dim Set1 = Sub(Col As Integer, V As Object) Edit(Bar, Col, V)
        Set1(F.ColIDs.CompletedPercent, CSng(120))
        Assert.That({Bar(F.ColIDs.CompletedPercent), Bar(F.ColIDs.Completed)}, [Is].EqualTo({100, True}))
        Set1(F.ColIDs.Completed, False)
        Assert.That(Bar(F.ColIDs.CompletedPercent), [Is].EqualTo(0))      ' zurück auf den alten Wert
        Set1(F.ColIDs.Completed, True)
        Assert.That(Bar(F.ColIDs.CompletedPercent), [Is].EqualTo(100))
        Assert.That(IsDate(Bar(F.ColIDs.LastModification)), [Is].True)
        Dim Store = Path.Combine(RunDir, "rules.csv")
        File.Delete(Store)
        ' The store time is one minute back, so the bar's fresh LastModification counts as
        ' changed.
        Dim W As New Form1.WriteTimesToCSV(Store, F.treeList, F.ColIDs, F.Res, Now.AddMinutes(-1))
        W.Execute(Bar)
        Dim Fields = File.ReadAllLines(Store).Single.Split(";"c)
        Assert.That(Fields.Skip(1).Take(4), [Is].EqualTo({"""10""", """1""", """3""", """2"""}))
        ' Field 11 holds the percent and field 14 the action, "completed" for a finished bar.
        Assert.That({Fields(11), Fields(14)}, [Is].EqualTo({"""100""", """completed"""}))
    End Sub

    <Test>
    Public Sub TypedDuration_SetsEndInRealAndWorkingTime()
        Start()
        Dim Ids = F.ColIDs
        Dim Row = N(99, 20, 2, 1, 2)
        Dim Set1 = Sub(Col As Integer, Value As Object) Edit(Row, Col, Value)
        Dim V = Function() New Object() {Row(Ids.tEnd_act), Row(Ids.Duration_act), Row(Ids.Work_act)}
        Set1(Ids.tBegin_act, #12/7/2026 10:00:00 AM#)
        Set1(Ids.Duration_act, "1:30")
        Assert.That(V(), [Is].EqualTo({#12/7/2026 11:30:00 AM#, "00 01:30", "01:30"}))
        Assert.That(Row(Ids.Capacity), [Is].EqualTo(100))
        ' At 50 % capacity a 2 h duration gives end 12:00 and work "01:00", half the duration.
        Set1(Ids.Capacity, CSng(50))
        Set1(Ids.Duration_act, "2h")
        Assert.That(V(), [Is].EqualTo({#12/7/2026 12:00:00 PM#, "00 02:00", "01:00"}))
        ' der Balken summiert: 01:30 (Zeit 1) + 01:00
        Assert.That({Row.ParentNode(Ids.Work_act), Row.ParentNode(Ids.Times)}, [Is].EqualTo({"02:30", 2}))
        ' An end before the begin empties both duration and work rather than storing a negative
        ' value.
        Set1(Ids.tEnd_act, #12/7/2026 9:00:00 AM#)
        Assert.That(V().Skip(1), [Is].EqualTo({"", ""}))
        ' Arbeitszeit: Fr 16:00 + 1 Arbeitstag = Mo 16:00
        Set1(Ids.Worktime_Realtime, Tools.sWorktime)
        Set1(Ids.tBegin_act, #12/4/2026 4:00:00 PM#)
        Set1(Ids.Duration_act, "1d")
        ' In working time "1d" is 8 working hours: Friday 16:00 to 17:00, then Monday 08:00 to
        ' 16:00. Work is "04:00" because the capacity is still 50 %.
        Assert.That(V(), [Is].EqualTo({#12/7/2026 4:00:00 PM#, "01 00:00", "04:00"}))
    End Sub

    <Test>
    Public Sub CellEditable_TimeRowsAndBarsOnly()
        Start()
        Dim Ids = F.ColIDs
        ' Only time rows and bars are asked about; per the expected values, tasks allow no edits.
        Dim E = Function(x As TreeListNode, Col As Integer) TreeViewFunctions.IsCellEditable(Ids, F.treeList, x, Col)
        Dim Time = N(99, 10, 3, 1, 1), Bar = N(98, 10, 3, 1, 1), Task = N(5, 10, 3, 0, 3)
        Assert.That({E(Time, Ids.tBegin_act), E(Time, Ids.Duration_act), E(Time, Ids.Note), E(Time, Ids.Worktime_Realtime)}, [Is].All.True)
        Assert.That({E(Time, Ids.Work_act), E(Time, Ids.Completed), E(Time, Ids.Name)}, [Is].All.False)
        Assert.That({E(Bar, Ids.Completed), E(Bar, Ids.CompletedPercent)}, [Is].All.True)
        Assert.That({E(Bar, Ids.tBegin_act), E(Task, Ids.Completed), E(Task, Ids.tBegin_act)}, [Is].All.False)
        Assert.That(E(N(99, 10, 4, 1, 1), Ids.tBegin_act), [Is].False)   ' Balken erledigt
    End Sub

    <Test>
    Public Sub FilterNode_LevelsTimesAndRecentChanges()
        Start()
        Dim Ids = F.ColIDs
        ' Filter sets all flags at once, always with Parent_Times on and the per-day filter off.
        ' Switching EnableFiltering off and on makes the tree run its node filter again with the
        ' new flags.
        Dim Filter = Sub(Running As Boolean, Completed As Boolean, WithT As Boolean, WithoutT As Boolean, AllT As Boolean)
                         F.Filters.Running_Tasks = Running : F.Filters.Completed_Tasks = Completed
                         F.Filters.TasksWith_Times = WithT : F.Filters.TasksWithout_Times = WithoutT
                         F.Filters.All_Times = AllT : F.Filters.Parent_Times = True : F.Filters.ListDurationPerDay = False
                         F.treeList.OptionsBehavior.EnableFiltering = False
                         F.treeList.OptionsBehavior.EnableFiltering = True
                     End Sub
        Dim Done = N(5, 10, 4, 0, 4), Open = N(5, 10, 3, 0, 3), Bar1 = N(98, 10, 3, 1, 1), Bar2 = N(98, 10, 3, 2, 2)
        Dim Z1 = N(99, 10, 3, 1, 1), Z2 = N(99, 10, 3, 1, 2), Z3 = N(99, 10, 3, 1, 3), DoneTime = N(99, 10, 4, 1, 1)
        Dim Vis = Function(x As TreeListNode()) x.Select(Function(y) y.Visible).ToArray
        Filter(True, False, True, True, False)
        Assert.That(Vis({Open, Bar1, Bar2, Z2, Z3}), [Is].All.True)
        Assert.That(Vis({Done, Z1, DoneTime}), [Is].All.False)          ' erledigt; nur die letzten zwei Zeiten
        Filter(False, True, True, True, True)
        Assert.That(Vis({Done, Z1}), [Is].EqualTo({True, True}))
        Assert.That(Vis({Open, DoneTime}), [Is].EqualTo({False, False}))
        Filter(True, False, True, False, True)
        Assert.That(Vis({Bar1, Bar2}), [Is].EqualTo({True, False}))      ' nur mit Zeiten
        F.treeList.BeginUnboundLoad()
        ' A LastModification of now marks a change in this session, which shows a node even where
        ' the filters would hide it.
        Done.SetValue(Ids.LastModification, Now)
        Z1.SetValue(Ids.LastModification, Now)
        ' Level 100 is the mark a deleted time gets, as the delete tests show, and such a row
        ' stays hidden.
        Z2.SetValue(Ids.Level, 100)
        F.treeList.EndUnboundLoad()
        Filter(True, False, True, True, False)
        Assert.That(Vis({Done, Z1, Z2}), [Is].EqualTo({True, True, False}))  ' in dieser Sitzung geändert; gelöscht
    End Sub
End Class
