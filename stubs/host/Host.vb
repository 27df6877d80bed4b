' Stand-in for the host program that starts the time tracking: writes the values the program reads under its registry root, starts it, restarts it on request.
' Aufruf: mono Host.exe KIND EXE DATADIR [master|nomaster] [ID_Nr Ord_ID Pro_ID Name]
'   KIND    mysql (ConnType 3), access (2), sqlserver (1, UID/PWD), sqlserver-sspi (1, SQLWinAuth 1); DATADIR and database as
'           stubs/host/prepare-db.sh KIND DATADIR builds them (Plan.apl, holidays.apl; MariaDB database aplan, user aplan/aplan)
'   EXE     the program, started as "mono EXE" in the current environment; again while TimeTracking\SaveRestart is "1"
'   DATADIR Data_Path, Profile_Path_local and App Path (english.res, help file)
'   master  gives the Master right; the resource defaults to R1 900 1 "Anna Berger" of sample.sql
' Exit code: that of the program's last run. The store file is not imported.
Imports Microsoft.Win32

Public Module Host

    Const Wurzel As String = "Software\evvelin\A-Plan12\"

    Function Main(args() As String) As Integer
        If args.Length < 3 Then
            Console.Error.WriteLine("usage: Host.exe mysql|access|sqlserver|sqlserver-sspi EXE DATADIR [master|nomaster] [ID_Nr Ord_ID Pro_ID Name]")
            Return 2
        End If
        Dim Art = args(0).ToLowerInvariant
        Dim Exe = IO.Path.GetFullPath(args(1))
        Dim Res() As String = {"R1", "900", "1", "Anna Berger"}
        If args.Length >= 8 Then Res = {args(4), args(5), args(6), args(7)}
        WriteSettings(Art, IO.Path.GetFullPath(args(2)), args.Length > 3 AndAlso args(3) = "master", Res)

        Dim ExitCode As Integer
        Dim TimeTracking As RegistryKey
        Do
            ' Das Programm löscht das Kennwort nach dem Lesen; SaveRestart setzt es selbst
            WritePassword()
            TimeTracking = Registry.CurrentUser.CreateSubKey(Wurzel & "TimeTracking")
            TimeTracking.SetValue("SaveRestart", "0")
            TimeTracking.Close()

            Dim Programm = Process.Start(New ProcessStartInfo("mono", """" & Exe & """") With {.UseShellExecute = False})
            Programm.WaitForExit()
            ExitCode = Programm.ExitCode

            TimeTracking = Registry.CurrentUser.CreateSubKey(Wurzel & "TimeTracking")
            Dim Nochmal = CStr(TimeTracking.GetValue("SaveRestart", "0")) = "1"
            TimeTracking.Close()
            If Not Nochmal Then Exit Do
        Loop

        TimeTracking = Registry.CurrentUser.CreateSubKey(Wurzel & "TimeTracking")
        TimeTracking.SetValue("Open", 0)
        TimeTracking.Close()
        Return ExitCode
    End Function

    ''' <summary>
    ''' Schreibt die Werte, die das Programm liest (Res: ID_Nr, Ord_ID, Pro_ID, Name), mit Open = 1.
    ''' </summary>
    Public Sub WriteSettings(Art As String, DataDir As String, Master As Boolean, Res() As String)
        Dim Daten = DataDir.TrimEnd("/"c)
        Dim Files = Registry.CurrentUser.CreateSubKey(Wurzel & "Files")
        Files.SetValue("Data_Path", Daten)
        Files.SetValue("File", "Plan")
        Files.SetValue("Profile_Path_local", Daten)
        Files.SetValue("ConnType", If(Art = "access", 2, If(Art.StartsWith("sqlserver"), 1, 3)))
        Files.SetValue("ServerName", "localhost")
        Files.SetValue("ServerDBName", "aplan")
        Files.SetValue("ServerUID", "aplan")
        Files.SetValue("SQLWinAuth", If(Art = "sqlserver-sspi", 1, 0))
        Files.Close()

        Dim TimeTracking = Registry.CurrentUser.CreateSubKey(Wurzel & "TimeTracking")
        TimeTracking.SetValue("Open", 1)
        TimeTracking.SetValue("Res_ID_No", Res(0))
        TimeTracking.SetValue("Res_Ord_ID", CInt(Res(1)))
        TimeTracking.SetValue("Res_Pro_ID", CInt(Res(2)))
        TimeTracking.SetValue("Res_Name", Res(3))
        TimeTracking.SetValue("Master", If(Master, 1, 0))
        TimeTracking.SetValue("Holiday_File", Daten & "/holidays.apl")
        If TimeTracking.GetValue("Worktime") Is Nothing Then TimeTracking.SetValue("Worktime", False)
        TimeTracking.Close()

        Dim AppPath = Registry.CurrentUser.CreateSubKey(Wurzel & "App Path")
        AppPath.SetValue("", Daten & "/")
        AppPath.Close()
    End Sub

    Public Sub WritePassword()
        Dim Files = Registry.CurrentUser.CreateSubKey(Wurzel & "Files")
        Files.SetValue("PW", "aplan")
        Files.Close()
    End Sub

End Module
