' Provides helpers for a scheduling form: converting database and text values to dates, numbers
' and booleans, converting durations between text and hours or minutes, and working out working
' time from the per-minute calendar string in Form1.Res.WorkingMinutes. Day and week lengths are
' either real time (24 and 168 hours) or the given working lengths. fTrans translates German
' interface text to English from a resource database, and its first call fixes pLanguage for the
' whole session. Init must run before StopWatch, because StopWatch divides by the
' ticks-per-millisecond value Init sets; Init also calls fTrans, so the language is settled there.
Imports System.Globalization

Module Tools

    'APIs, um Unterteilungen von Sekunden zu messen ==>
    Function QueryPerformanceCounter(ByRef X As Long) As Short
        X = System.Diagnostics.Stopwatch.GetTimestamp()
        Return 1
    End Function
    ''' <summary>
    ''' Puts the Stopwatch ticks per second into X and always returns 1.
    ''' </summary>
    Function QueryPerformanceFrequency(ByRef X As Long) As Short
        X = System.Diagnostics.Stopwatch.Frequency
        Return 1
    End Function

    ''' <summary>
    ''' Timer ticks per millisecond once Init has run; zero before that.
    ''' </summary>
    Private lpFrequency As Long
    ''' <summary>
    ''' Set once, when the module is first initialized, not on each call.
    ''' </summary>
    Public SessionStartTime As DateTime = Now
    ''' <summary>
    ''' fTrans opens and closes this connection while it reads the translation table.
    ''' </summary>
    Public ResFileConnection As New OleDb.OleDbConnection
    ''' <summary>
    ''' Label translated once in Init.
    ''' </summary>
    Public sWorktime As String
    Public sRealtime As String
    ''' <summary>
    ''' Stays None until the first fTrans call chooses English or German; later calls keep that
    ''' choice.
    ''' </summary>
    Public pLanguage As enuLanguage

    ''' <summary>
    ''' One row of the translation table: a German text and its English counterpart.
    ''' </summary>
    Private Class LanguageString
        Public Sub New()
        End Sub

        Public Sub New(German As String, English As String)
            Me.German = German
            Me.English = English
        End Sub

        Public Property German As String
        Public Property English As String
    End Class

    ''' <summary>
    ''' Filled once by fTrans; stays empty when German is used.
    ''' </summary>
    Private Strings_Collection As New List(Of LanguageString)

    Public Sub Init()

        QueryPerformanceFrequency(lpFrequency)
        ' Turns ticks per second into ticks per millisecond, e.g. 10,000,000 becomes 10,000, so
        ' StopWatch gets milliseconds when it divides tick differences by it.
        lpFrequency = CLng(lpFrequency / 1000) 'for Milliseconds
        ' This first fTrans call also decides the session language.
        sWorktime = fTrans("Arb.-Zeit")
        sRealtime = fTrans("Echtzeit")

    End Sub

    ''' <summary>
    ''' If today has a start time, it is returned even when that time has already passed. Otherwise
    ''' the following days are tried in order. For example, on Saturday (6) with Sunday off and
    ''' Monday at "07:00", k runs 0 then 1, giving 07:00 on today's date plus 2 days. If no day has
    ''' a start time, the result stays Nothing, the zero date.
    ''' </summary>
    Function Begin_of_next_Workday(Form1 As Form1) As Date
        'Gibt den Beginn der nächsten Arbeitszeit (aktuelle Tag eingeschlossen) als Datum-Uhrzeit zurück

        Begin_of_next_Workday = Nothing
        ' MainCalendar is indexed by DayOfWeek (0 = Sunday). Each entry holds a start time as
        ' "HH:mm" text, or Nothing for a day off. ParseExact with only a time gives that time
        ' today, so the day offset is added afterwards.
        With Form1.Res.MainCalendar
            Dim sTime As String = "HH:mm"
            Dim x As CultureInfo = CultureInfo.InvariantCulture
            Dim d As Integer = Now.DayOfWeek
            If Not IsNothing(.FirstHour(d)) Then
                Begin_of_next_Workday = DateTime.ParseExact(.FirstHour(d), sTime, x)
            Else
                Dim cnt As Integer = 1
                For i = d + 1 To d + 7
                    Dim k As Integer = i
                    ' Wraps the weekday index back into the range 0-6.
                    If k >= 7 Then k -= 7
                    If Not IsNothing(.FirstHour(k)) Then
                        Begin_of_next_Workday = DateTime.ParseExact(.FirstHour(k), sTime, x)
                        Begin_of_next_Workday = Begin_of_next_Workday.AddDays(cnt)
                        Exit Function
                    End If
                    cnt += 1
                Next i
            End If
        End With

    End Function

    Function Calc_Worktime_Duration_Minutes(Form1 As Form1, tBegin As DateTime, tEnd As DateTime) As Integer
        'Ermittelt die spezielle Zeitspanne in Minuten anhand der Kalenderangaben 

        Dim tFirstDay As DateTime = Form1.Res.WorkingMinutes.tFirstDay
        ' Offsets are whole minutes from tFirstDay. For example, a begin 10 minutes and an end 70
        ' minutes after it read 60 characters starting at position 10.
        Dim St_1 As Integer = DateDiff(DateInterval.Minute, tFirstDay, tBegin)
        ' The first minute of tFirstDay has no position in Minutes; counting starts with the next one.
        If St_1 = 0 Then St_1 = 1
        Dim St_2 As Integer = DateDiff(DateInterval.Minute, tFirstDay, tEnd)
        Dim Minuten As Integer = St_2 - St_1
        If Minuten < 0 Then Return 0
        ' Minutes holds one character per minute from tFirstDay, with "1" for working minutes. The
        ' span's working minutes are the number of "1" characters, e.g. "01101" gives 5 - 2 = 3.
        Dim sWork As String = Mid(Form1.Res.WorkingMinutes.Minutes, St_1, Minuten)
        Return Len(sWork) - Len(Replace(sWork, "1", ""))
    End Function

    Function Calc_Worktime_End(tBegin As DateTime, tWorkMinutes As Integer) As DateTime
        'Ermittelt den Endzeitpunkt einer Arbeitszeit anhand der Kalenderangaben (Calendar)

        Dim BeginStunde As Long = DateDiff(DateInterval.Minute, Form1.Res.WorkingMinutes.tFirstDay, tBegin)
        ' NthIndexOf skips index 0, so the part of Minutes starts one minute before the begin; the
        ' index of the n-th working minute then adds directly to the begin offset as its end.
        ' "00" stands for the two minutes before the first position of Minutes (the minute before
        ' tFirstDay and its first minute), so a begin at tFirstDay counts from there as well.
        Dim EndeMinute As Integer = NthIndexOf(Mid("00" & Form1.Res.WorkingMinutes.Minutes, CInt(BeginStunde) + 1), "1", tWorkMinutes)
        ' The result lies half a minute into the end minute. If fewer than tWorkMinutes working
        ' minutes follow the begin, NthIndexOf gives -1, and the result falls 30 seconds before
        ' the begin minute.
        Calc_Worktime_End = DateAdd(DateInterval.Minute, BeginStunde + EndeMinute, Form1.Res.WorkingMinutes.tFirstDay).AddSeconds(30)

    End Function

    ''' <summary>
    ''' Returns an untyped Object: a parsed Date, DBNull or 31 Dec 1899 as the empty value, or
    ''' non-date text unchanged.
    ''' </summary>
    Function Conv_to_Date(Value As Object, Optional DefaultIs0 As Boolean = False)
        'Konvertiert den Parameter in ein Datum, falls möglich, ansonsten DBNull bzw. 0 (abhängig von [DefaultIs0])

        If DefaultIs0 Then
            ' The default is set before error handling starts, so any failure below jumps to
            ' Fehler and returns this value.
            Conv_to_Date = DateSerial(1899, 12, 31)
        Else
            Conv_to_Date = DBNull.Value
        End If
        On Error GoTo Fehler

        If IsDBNull(Value) Then
            If DefaultIs0 Then
                Return DateSerial(1899, 12, 31)
            Else
                Return DBNull.Value
            End If
        Else
            If IsDate(Value) Then
                ' Date.Parse reads the value by the current culture.
                Return Date.Parse(Value)
            Else
                If Value = "" Then
                    If DefaultIs0 Then
                        Return DateSerial(1899, 12, 31)
                    Else
                        Return DBNull.Value
                    End If
                Else
                    ' Text that is neither a date nor empty comes back as it is, not converted.
                    Return Value
                End If
            End If
        End If

Fehler:
    End Function


    ''' <summary>
    ''' A numeric value is converted implicitly to Double. DBNull, any non-numeric value or a
    ''' conversion error leaves 0, because Resume Next skips the failing line.
    ''' </summary>
    Function Conv_to_Dbl(Value) As Double
        'Konvertiert den Parameter in einen Double-Wert, falls möglich, ansonsten = 0

        On Error Resume Next

        Conv_to_Dbl = 0
        If IsDBNull(Value) Then
            Conv_to_Dbl = 0
        ElseIf IsNumeric(Value) Then
            Conv_to_Dbl = Value
        Else
            Conv_to_Dbl = 0
        End If

    End Function

    Function Conv_to_Bool(Value) As Boolean
        'Konvertiert den Parameter in einen Boolean-Wert, falls möglich, ansonsten = 0

        On Error Resume Next

        Conv_to_Bool = False
        If IsDBNull(Value) Then
            Conv_to_Bool = False
        Else
            ' CBool accepts numbers (non-zero is True) and "True" or "False" text. Any other value
            ' raises an error that Resume Next skips, which leaves False.
            Conv_to_Bool = CBool(Value)
        End If

    End Function

    Function Conv_to_Int(Value As Object, DefaultValue As Integer) As Integer
        'Konvertiert den Parameter in einen Integer-Wert, falls möglich, ansonsten = 0

        On Error Resume Next

        Conv_to_Int = DefaultValue
        If IsDBNull(Value) Then
            Conv_to_Int = DefaultValue
        Else
            ' CInt rounds halves to even, e.g. 2.5 gives 2 and 3.5 gives 4. A failed conversion is
            ' skipped and DefaultValue is kept.
            Conv_to_Int = CInt(Value)
        End If

    End Function

    ''' <summary>
    ''' Reads "D HH:MM" text (days before a space) or plain "HH:MM" and returns it in hours or
    ''' minutes. Days count as 24 hours in real time, otherwise as pHoursPerDay. For example, with 8
    ''' hours per day "02 03:15" gives 2*8+3+15/60 = 19.25 hours, or (16+3)*60+15 = 1155 minutes.
    ''' </summary>
    Function Conv_DurationString_to_Single(Interval As DateInterval, Realtime As Boolean, pHoursPerDay As Single, Value As String) As Single
        'Konvertiert einen Zeit-String in einen Stunden/Tage/Minuten-Single

        Dim pFahrzeit As Integer
        Dim pFtStd As Integer
        Dim pFtMin As Integer
        Dim d As Integer
        Dim FahrtagStunden As Single

        If Realtime Then
            FahrtagStunden = 24
        Else
            FahrtagStunden = pHoursPerDay
        End If

        d = InStr(Value, " ") 'Leerzeichen nach Arbeitstagen ==>
        If d > 0 Then
            pFahrzeit = Val(Left(Value, d - 1))
            ' Hours and minutes are read as two characters each at fixed places after the space,
            ' so the time part has to be written as "HH:MM".
            pFtStd = Val(Mid(Value, d + 1, 2))
            pFtMin = Val(Mid(Value, d + 4, 2))
            Select Case Interval
                Case DateInterval.Minute : Return (pFahrzeit * FahrtagStunden + pFtStd) * 60 + pFtMin
                Case DateInterval.Hour : Return pFahrzeit * FahrtagStunden + pFtStd + pFtMin / 60
                Case Else : Return 0
            End Select
        End If
        d = InStr(Value, ":")
        ' With no space, pFahrzeit is still 0, so only hours and minutes count. An interval other
        ' than Hour or Minute returns 0.
        If d Then
            pFtStd = Val(Left(Value, d - 1))         'vor ":" = Stunden
            pFtMin = Val(Mid(Value, d + 1, 2))       'nach ":" = Minuten
            Select Case Interval
                Case DateInterval.Minute : Return (pFahrzeit * FahrtagStunden + pFtStd) * 60 + pFtMin
                Case DateInterval.Hour : Return pFahrzeit * FahrtagStunden + pFtStd + pFtMin / 60
            End Select
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Reverse of Conv_DurationString_to_Single: splits hours into days of FahrtagStunden, hours
    ''' and rounded minutes. For example, 19.25 hours with 8 per day gives w=2, t=3, m=15, which is
    ''' "02 03:15".
    ''' </summary>
    Function Conv_Single_to_DurationString(Interval As DateInterval, Realtime As Boolean, pHoursPerDay As Single, Value As Single) As String
        'Konvertiert einen Stunden/Tage/Minuten-Single-Wert in einen Zeit-String

        Dim w As Integer
        Dim t As Integer
        Dim m As Integer

        Dim FahrtagStunden As Single

        If Realtime Then
            FahrtagStunden = 24
        Else
            FahrtagStunden = pHoursPerDay
        End If

        ' Any interval other than Minute is taken to be hours.
        Select Case Interval
            Case DateInterval.Hour
            Case DateInterval.Minute
                Value /= 60
        End Select

        If FahrtagStunden = 0 Then
            w = 0
        Else
            w = Int(Value / FahrtagStunden)
        End If
        t = Int(Value - w * FahrtagStunden)
        If t >= FahrtagStunden Then
            t = t - FahrtagStunden
            w += 1
        End If
        ' Assigning to the Integer m rounds, so a remainder such as 59.7 minutes becomes 60; the
        ' check below carries that into the hour.
        m = (Value - w * FahrtagStunden - t) * 60
        If m >= 60 Then
            m -= 60
            t += 1
        End If
        ' With a day length of zero no days are split off, so only hours and minutes are shown.
        If FahrtagStunden = 0 Then
            Return Format(t, "00") & ":" & Format(m, "00")
        Else
            Return Format(w, "00") & " " & Format(t, "00") & ":" & Format(m, "00")
        End If

    End Function

    ''' <summary>
    ''' Formats hours (or minutes divided by 60) as total "HH:MM" with no days, e.g. 90 minutes
    ''' gives "01:30"; hours above 99 just take more digits.
    ''' </summary>
    Function Conv_Single_to_WorkString(Interval As DateInterval, Value As Single) As String

        Select Case Interval
            Case DateInterval.Hour
            Case DateInterval.Minute
                Value /= 60
        End Select

        Dim t As Integer = Int(Value)
        Dim m As Integer = (Value - t) * 60

        ' m comes from rounding, so 1.999 hours gives m=60, which is carried to "02:00".
        If m >= 60 Then
            m -= 60
            t += 1
        End If

        Return Format(t, "00") & ":" & Format(m, "00")

    End Function

    ''' <summary>
    ''' Adds up every number-and-unit pair in the text as hours. Text before the first "+" or "-" is
    ''' dropped, and a "-" negates the sum. Days, weeks, months and years use the real-time or
    ''' working lengths chosen below.
    ''' </summary>
    Function Conv_String_to_Hours(WorkMode As Boolean, Realtime As Boolean, pHoursPerDay As Single, pHoursPerWeek As Single, sValue As String) As Single
        'Arbeitszeit als Text in Stunden umwandeln
        '
        'Mögliche Eingaben=   1h   5:30   11D  11TG  30M   3W 1JA 2WY   1Y 1MO 5MON  5MONTH 
        'Liefert Stunden als Single

        Dim Bez(7) As String
        Bez(0) = " J JA JAHR JAHRE Y YE YEAR YEARS AJ WY"
        Bez(1) = " MO MON MONAT MONATE MONTH MONTHS AMO WMO"
        Bez(2) = " M "
        Bez(3) = " W WO WOCH WOCHE WOCHEN WE WEEK WEEKS AW WW"
        Bez(4) = " T TG TAG TAGE D DA DAY DAYS AT WD"
        Bez(5) = " S ST STD STUNDE STUNDEN H HO HOU HOUR HOURS AH WH"
        Bez(6) = " MN MI MIN MINUTE MINUTEN MINUTES AMN AMI WMI WMN"
        Bez(7) = " m "
        Dim c As Single
        Dim Summe As Single
        Dim Negativ As Boolean
        Dim t1 As String
        Dim I As Integer
        Dim FT As String
        Dim pFahrTagStunden As Single
        Dim FahrWocheStunden As Single

        If Realtime Then
            pFahrTagStunden = 24
            FahrWocheStunden = 168
        Else
            pFahrTagStunden = pHoursPerDay
            FahrWocheStunden = pHoursPerWeek
        End If

        Summe = 0
        ' On any error, the sum gathered so far is returned without the sign being applied.
        On Error GoTo Ende
        ' Val reads only a dot as the decimal point, so commas are turned into dots first.
        Dim s As String = Replace(sValue, ",", ".")
        Dim p As Integer = InStr(s, "+")
        If p = 0 Then p = InStr(s, "-")
        If p > 0 Then
            If Mid(s, p, 1) = "-" Then Negativ = True Else Negativ = False
            s = Mid(s, p + 1, 99)
        End If

        Dim d As Integer = InStr(s, ":")

        ' Colon form: the digits just before the colon are hours, the digits after it are minutes,
        ' and a number before those counts as days. For example, "2 5:30" with 8 hours per day
        ' gives p=3 and I=7, so 5 + 30/60 + 2*8 = 21.5.
        If d > 0 Then
            For p = d - 1 To 1 Step -1
                If Not IsNumeric(Mid(s, p, 1)) Then
                    Exit For
                End If
            Next p
            p += 1
            Dim i1 As Integer = d + 1
            For I = i1 To Len(s)
                If Not IsNumeric(Mid(s, I, 1)) Then
                    Exit For
                End If
            Next I
            If I <= 0 Or I = Len(s) Then I = Len(s) + 1
            c = Val(Mid(s, p, d - p))
            Summe += c
            c = Val(Mid(s, d + 1, I - d - 1))
            Summe += c / 60
            If p > 1 Then
                s = Left(s, p - 1)
                c = Val(s)
                Summe += c * pFahrTagStunden
            End If
        Else
            '=======================================================
            '12.05.16
            For x = 0 To 7
                p = 0
                d = 0
                I = 0
                For i1 = 1 To Len(s)
                    If p = 0 Then
                        If IsNumeric(Mid(s, i1, 1)) Then p = i1
                    Else
                        If d = 0 Then
                            If Not IsNumeric(Mid(s, i1, 1)) And Not Mid(s, i1, 1) = "." Then d = i1
                        Else
                            If IsNumeric(Mid(s, i1, 1)) Or Mid(s, i1, 1) = " " Then I = i1
                        End If
                    End If
                    If p > 0 And d > 0 And I > 0 Then Exit For
                Next i1
                ' A number with no unit is taken as hours, e.g. "5" becomes "5h".
                If d = 0 Then
                    s &= "h"
                    d = Len(s)
                End If
                If p > 0 And d > 0 Then
                    If I = 0 Then I = Len(s) + 1
                    For t% = 0 To 7
                        ' Slots 2 and 7 are compared without upper-casing, so a lone "M" means
                        ' months and a lone "m" means minutes. All other units are matched
                        ' regardless of case.
                        If t% = 2 Or t% = 7 Then
                            t1 = LTrim$(Mid$(s, d, I - d)) 'Minute/MIN => min
                        Else
                            t1 = LTrim$(UCase$(Mid$(s, d, I - d)))  'Monate/MONate => MONATE
                        End If

                        ' In work mode a leading "A" (German) or "W" (English) is removed first,
                        ' so "5AT" is read as 5 days.
                        If WorkMode Then
                            If pLanguage = enuLanguage.English Then
                                FT = "W"
                            Else
                                FT = "A"
                            End If
                            If UCase$(Left$(t1, 1)) = UCase$(FT) Then
                                t1 = Mid$(t1, 2, 99)
                            End If
                        End If

                        If InStr(Bez(t%), " " & t1 & " ") Then
                            c = Val(Mid$(s, p, d - p))
                            Select Case t%
                                Case 7, 6 : Summe += c / 60 'Minuten
                                Case 5 : Summe += c 'Stunden
                                Case 4 : Summe += c * pFahrTagStunden 'Tage / Fahrtage
                                Case 3 : Summe += c * FahrWocheStunden 'Wochen
                                ' A month is a twelfth of the year factor. In real time that is
                                ' 168/12*52.17857142857143 = 730.5 hours, and a year is 8766
                                ' hours.
                                Case 1, 2 : Summe += c * FahrWocheStunden / 12 * 52.17857142857143 'Monate
                                Case 0 : Summe += c * FahrWocheStunden * 52.17857142857143 'Jahre
                            End Select
                        End If
                    Next t%
                    ' Stops once the unit reached the end of the text; otherwise scanning resumes
                    ' at I.
                    If I > Len(s) Then Exit For
                    s = Mid(s, I, 99)
                End If
            Next x

            '=======================================================
        End If
        If Negativ Then
            Summe = -Summe
        End If
Ende:
        Conv_String_to_Hours = Summe
    End Function

    ''' <summary>
    ''' Returns the English text for a German one when English is in use, and the input otherwise.
    ''' The first call picks the language. If english.res exists in the application path read from
    ''' the current user's registry, English is chosen and every row with both texts is loaded once
    ''' into Strings_Collection; otherwise German holds for the rest of the session.
    ''' </summary>
    Function fTrans(strGerman As String) As String
        'Übersetzt einen Text vom Deutschen in die verwendete Sprache, wenn möglich
        Dim EingabeDeutsch = strGerman
        Try

            If pLanguage = enuLanguage.None Then
                Dim file As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\evvelin\A-Plan12\App Path", "", "") & "english.res"
                If My.Computer.FileSystem.FileExists(file) Then
                    pLanguage = enuLanguage.English

                    ResFileConnection.ConnectionString =
                    "Provider=Microsoft.Jet.OLEDB.4.0;" &
                    "Data Source=" & file & ";Jet OLEDB:Database Password=" & "YOUR_PASSWORD"

                    ResFileConnection.Open()

                    Dim cmd As New OleDb.OleDbCommand
                    cmd.Connection = ResFileConnection

                    Dim sql As String = "SELECT German, English FROM Strings"
                    cmd.CommandText = sql

                    Dim dr As OleDb.OleDbDataReader = cmd.ExecuteReader()

                    While dr.Read()
                        If Not IsDBNull(dr("German")) And Not IsDBNull(dr("English")) Then
                            Dim ls = New LanguageString(dr("German"), dr("English"))
                            Strings_Collection.Add(ls)
                        End If
                    End While
                    ResFileConnection.Close()

                Else
                    pLanguage = enuLanguage.German
                End If

            End If

            ' Double quotes are doubled before the lookup, so table keys must hold them doubled,
            ' and any result that falls back to the input keeps them doubled.
            EingabeDeutsch = Replace(EingabeDeutsch, Chr(34), Chr(34) & Chr(34))

            Dim strOut As String

            If pLanguage = enuLanguage.German Then
                strOut = EingabeDeutsch
            Else
                ' The first row whose German text matches is used; with no match, the input comes
                ' back unchanged.
                Dim rows = From st As LanguageString In Strings_Collection Where st.German = EingabeDeutsch
                If Not rows(0) Is Nothing Then
                    strOut = rows(0).English
                    ' A "*" in the table maps to an empty text. The translation then gets as many
                    ' trailing spaces as the input had, e.g. "Zeit  " keeps its two spaces.
                    If strOut = "*" Then strOut = ""
                    Dim Spaces = Len(EingabeDeutsch) - Len(RTrim$(EingabeDeutsch))
                    strOut = RTrim(strOut) & StrDup(Spaces, " ")
                Else
                    strOut = EingabeDeutsch
                End If
            End If
            fTrans = strOut

        Catch
            Return EingabeDeutsch
        End Try

    End Function

    ''' <summary>
    ''' Calls the TreeList's non-public InternalGetCustomNodeCellStyle through reflection, with a
    ''' clone of the row paint appearance as the starting style. It returns the appearance that
    ''' method builds for the given node and column.
    ''' </summary>
    Function GetCellAppearance(TreeList As DevExpress.XtraTreeList.TreeList, node As DevExpress.XtraTreeList.Nodes.TreeListNode, cln As DevExpress.XtraTreeList.Columns.TreeListColumn) As DevExpress.Utils.AppearanceObject

        Dim MI = TreeList.GetType().GetMethod("InternalGetCustomNodeCellStyle", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic)
        Dim res = MI.Invoke(TreeList, New Object() {cln, node, TreeList.ViewInfo.PaintAppearance.Row.Clone()})
        Return DirectCast(res, DevExpress.Utils.AppearanceObject)

    End Function

    ''' <summary>
    ''' The search starts at index 1, so a match at index 0 is never counted. For example, "0110"
    ''' with '1' and occurs 2 finds 1 and then 2. Fewer matches than occurs returns -1, and occurs
    ''' of 0 or less returns 0.
    ''' </summary>
    Function NthIndexOf(s As String, pChar As Char, occurs As Integer) As Integer
        ' Gibt die Position des n-ten Vorkommen (n= occurs) eines Zeichens (pChar) in einem String (s)

        Dim i As Integer = 0
        Dim c As Integer = 0

        While (c < occurs) AndAlso (i >= 0)
            i = s.IndexOf(pChar, i + 1)
            c = c + 1
        End While

        Return i

    End Function

    ''' <summary>
    ''' Only the seconds are removed; milliseconds remain, e.g. 10:15:42.500 becomes 10:15:00.500.
    ''' </summary>
    Function RemoveSeconds(Value As DateTime) As DateTime
        'Entfernt die Sekunde der Uhrzeit 

        Return Value.AddSeconds(-Value.Second)

    End Function

    ''' <summary>
    ''' Lap timer kept in static locals that last across calls. "0" resets the totals and starts
    ''' timing. Any other text prints the time since the previous call and the running total, and a
    ''' numeric text from 1 to 5000 also adds the lap to that slot. "9999" adds a last lap, then
    ''' prints every non-zero slot and the sum.
    ''' </summary>
    Public Sub StopWatch(ByVal Text As String, Optional ByVal Note As String = "")
        'Zeitmessfunktion =========>>>>

        Static lpStartTime As Decimal
        Static lpStopTime As Decimal
        Static TotalTime As Double
        Static lpTimes(0 To 5000) As Decimal

        Dim I As Integer
        Dim s As String
        Dim Idx As Integer
        Dim f As Short

        If Text = "0" Then

            TotalTime = 0
            For I = 1 To 5000
                lpTimes(I) = 0
            Next I

            Debug.Print("")

            f = QueryPerformanceCounter(lpStartTime)

        ElseIf Text = "9999" Then
            f = QueryPerformanceCounter(lpStopTime)
            lpStopTime = lpStopTime - lpStartTime - 5
            TotalTime += (lpStopTime / lpFrequency)

            Debug.Print("")

            ' Slot 0 is never filled or printed, since Idx must be above 0.
            For I = 1 To 5000
                If lpTimes(I) > 0 Then
                    s = "StopWatch """ & I & """ " & vbTab & Format(lpTimes(I), "000,000.000") & " ms  "
                    Debug.Print(s)
                End If
            Next I

            s = "Summe:" & vbTab & Format(TotalTime, "000,000.000") & " ms  "
            Debug.Print(s)

        Else
            f = QueryPerformanceCounter(lpStopTime)
            lpStopTime = lpStopTime - lpStartTime - 5
            TotalTime += (lpStopTime / lpFrequency)

            s = Text & vbTab & Format(lpStopTime / lpFrequency, "000,000.000") & " ms  " & Format(TotalTime, "000,000.000") & " ms"

            Debug.Print(s & " " & Note)
            ' Val reads only the leading digits, so text such as "12 load" goes to slot 12, and
            ' text without a leading number goes to no slot.
            Idx = Val(Text)
            If Idx > 0 Then
                lpTimes(Idx) += (lpStopTime / lpFrequency)
            End If
        End If

        ' The next lap starts only after this call's printing, so the time spent printing is left
        ' out of the following lap.
        f = QueryPerformanceCounter(lpStartTime)

    End Sub

End Module
