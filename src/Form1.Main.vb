' Starts the time-tracking form. It picks icon sets by screen scale and refuses to run unless a
' registry flag is set. It then builds an OLE DB connection string for one of three database kinds
' from registry values, opens the connection, and loads calendars, tasks, task bars, holidays and
' absences to fill the tree list. All inputs come from registry keys under RegRoot, and the stored
' password value is deleted once it has been read. A failed launch check or connection open shows
' a message box and ends the process with exit code 0; errors while loading do the same for each
' of the three connection types.
Imports DevExpress.XtraTreeList.Columns
Imports System.Data.OleDb
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraTreeList.Nodes.Operations
Imports DevExpress.XtraEditors
Imports System.Globalization
Imports DevExpress.Data


Partial Public Class Form1
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm


    ''' <summary>
    ''' Assigns shared form fields (Connection, ConnType, Res, Data_Path, DBName) that later code
    ''' reads. Tools.Init is called before the first use of Tools.fTrans in the messages below.
    ''' </summary>
    Private Function Main() As Boolean
        DevExpress.LookAndFeel.UserLookAndFeel.Default.SkinName = "Office 2013 Light Gray"

        Dim Open As Boolean
        Dim Reg As Microsoft.Win32.RegistryKey
        Dim LastAllMsgShow = My.Computer.Registry.GetValue(RegRoot & "TimeTracking", "LastMsgShow", DateSerial(2014, 1, 1))

        'Init
        '****************************************************************************************************
        Tools.Init()

        ''''''''''''''''''''''
        ' Resource Images
        ''''''''''''''''''''''
        'Load the correct image collection for screen resolution
        If ScreenScale >= 1.5 Then
            ' At a scale of 1.5 or more, the tree and combo box use the larger ImageCollection2,
            ' and HiDPI records that choice.
            HiDPI = True
            treeList.SelectImageList = ImageCollection2
            treeList.ColumnsImageList = ImageCollection2
            treeList.StateImageList = ImageCollection2
            RepositoryItemImageComboBox1.SmallImages = ImageCollection2

            ' Column widths grow by the same factor. For example, a width of 100 at ScreenScale
            ' 1.5 becomes 150, and the Double product is rounded back to the integer width.
            iGroup.Width *= ScreenScale
            iResource.Width *= ScreenScale
            iLevel.Width *= ScreenScale
        Else
            HiDPI = False
            ' Replaces ribbon icons with 16-pixel files from the Images16 folder beside the
            ' executable, while slots 7 and 10 keep their built-in images. Because one Try wraps
            ' every load, a missing or unreadable file silently stops the remaining loads. Earlier
            ' replacements stay in place and later slots keep their defaults.
            Try
                Dim imgDir As String = Application.StartupPath & "\Images16\"

                ribbonImageCollection.Images(0) = Image.FromFile(imgDir & "folder_open.png")
                ribbonImageCollection.Images(1) = Image.FromFile(imgDir & "media_play.png")
                ribbonImageCollection.Images(2) = Image.FromFile(imgDir & "media_stop.png")
                ribbonImageCollection.Images(3) = Image.FromFile(imgDir & "withoutTimes.png")
                ribbonImageCollection.Images(4) = Image.FromFile(imgDir & "withTimes.png")
                ribbonImageCollection.Images(5) = Image.FromFile(imgDir & "AllTimes.png")
                ribbonImageCollection.Images(6) = Image.FromFile(imgDir & "ParentTimes.png")
                ribbonImageCollection.Images(8) = Image.FromFile(imgDir & "floppy_disk.png")
                ribbonImageCollection.Images(9) = Image.FromFile(imgDir & "close.png")
                ribbonImageCollection.Images(11) = Image.FromFile(imgDir & "element.png")
                ribbonImageCollection.Images(12) = Image.FromFile(imgDir & "elements_cascade.png")
                ribbonImageCollection.Images(13) = Image.FromFile(imgDir & "elements_tree.png")
                ribbonImageCollection.Images(14) = Image.FromFile(imgDir & "clock_forward.png")
                ribbonImageCollection.Images(15) = Image.FromFile(imgDir & "check.png")
                ribbonImageCollection.Images(16) = Image.FromFile(imgDir & "delete.png")
                ribbonImageCollection.Images(17) = Image.FromFile(imgDir & "refresh.png")
                ribbonImageCollection.Images(18) = Image.FromFile(imgDir & "stopwatch2.png")
                ribbonImageCollection.Images(19) = Image.FromFile(imgDir & "Worktime.png")
                ribbonImageCollection.Images(20) = Image.FromFile(imgDir & "clock.png")
                ribbonImageCollection.Images(21) = Image.FromFile(imgDir & "Completed.png")
                ribbonImageCollection.Images(22) = Image.FromFile(imgDir & "about.png")
                ribbonImageCollection.Images(23) = Image.FromFile(imgDir & "question.png")
                ribbonImageCollection.Images(24) = Image.FromFile(imgDir & "close_floppy_disk.png")
            Catch
            End Try
            ' Normal-scale icon sets for the tree and combo box; the memo editor images are set
            ' only in this branch.
            treeList.SelectImageList = ImageCollection1
            treeList.ColumnsImageList = ImageCollection1
            treeList.StateImageList = ImageCollection1
            RepositoryItemImageComboBox1.SmallImages = ImageCollection1
            RepositoryItemMemoExEdit1.Images = ImageCollectionNote16

            Btn_FilterDurationPerDay.Image = My.Resources.funnel
        End If

        'Check if this program is called from A-Plan - otherwise exit it
        Open = My.Computer.Registry.GetValue(RegRoot & "TimeTracking", "Open", False)
        ' When the "Open" value is missing, the default False makes this check fail, so the error
        ' is shown and the process stops.
        If Not Open Then
            MessageBoxEx.Show(Tools.fTrans("Fehler beim Öffnen"), _
                              Tools.fTrans("Die Zeiterfassung kann nur von A-Plan aus geöffnet werden!"), _
                              Tools.fTrans("Bitte starten Sie die Zeiterfassung von A-Plan aus im Menü 'Extras'."), _
                              MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 9999, "", False)
            ' Environment.Exit ends the whole process at once, so nothing after this line runs and
            ' the form never appears.
            System.Environment.Exit(0)
        End If

        ' Missing path and file values default to empty strings. ConnType defaults to the Jet
        ' constant, so a registry without it is treated as a local Access file.
        Data_Path = My.Computer.Registry.GetValue(RegRoot & "Files", "Data_Path", "")
        DBName = My.Computer.Registry.GetValue(RegRoot & "Files", "File", "")
        Profile_Path_local = My.Computer.Registry.GetValue(RegRoot & "Files", "Profile_Path_local", "")
        ConnType = My.Computer.Registry.GetValue(RegRoot & "Files", "ConnType", X_CONN_JET)

        'Connect to database
        '****************************************************************************************************
        Dim server_str As String = ""
        Dim servername As String = ""
        Dim serveruid As String = ""
        Dim serverpw As String = ""

        ' Opened writable under the current user so the password value can be deleted below.
        ' OpenSubKey yields Nothing when the key does not exist, which the close check after the
        ' Select allows for.
        Reg = My.Computer.Registry.CurrentUser.OpenSubKey(RegRootShort & "Files", True)

        Select Case ConnType
            Case X_CONN_JET
                'MSAccess
                DBName += ".apl"
                ' The stored file name has no extension; for example, Data_Path P and File F give
                ' Data Source P\F.apl. DBName keeps the extension afterwards, so the error
                ' messages below show the full file name.
                Connection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Data_Path & "\" & DBName & ";Persist Security Info=True"
            Case X_CONN_SQL
                'MS-SQL-Server
                server_str = My.Computer.Registry.GetValue(RegRoot & "Files", "ServerDBName", "")
                servername = My.Computer.Registry.GetValue(RegRoot & "Files", "ServerName", "")
                serveruid = My.Computer.Registry.GetValue(RegRoot & "Files", "ServerUID", "")
                serverpw = My.Computer.Registry.GetValue(RegRoot & "Files", "PW", "")
                ' The registry value is converted to Integer. Only 1 selects Windows
                ' authentication; any other number uses the user-name and password form.
                Dim SQLWinAuth As Integer = My.Computer.Registry.GetValue(RegRoot & "Files", "SQLWinAuth", "0")
                If SQLWinAuth = 1 Then
                    'A-Plan default for SQL with Windows-Authentification
                    Connection.ConnectionString = "Provider=SQLOLEDB;Data Source=" & servername & ";Integrated Security=SSPI"
                    ' Len of a non-empty name is non-zero and counts as True, so the database
                    ' clause is added only when a database name is stored.
                    If Len(server_str) Then Connection.ConnectionString += ";database=" & server_str
                Else
                    'old A-Plan concept with ServerUID and -PW
                    Connection.ConnectionString = "provider=sqloledb;server=" & servername
                    If Len(server_str) Then Connection.ConnectionString += ";database=" & server_str
                    Connection.ConnectionString += ";UID=" & serveruid & ";PWD=" & serverpw
                End If
                Try
                    ' The password is deleted from the registry once it is in the connection
                    ' string, so it does not stay stored after this start. The empty Catch ignores
                    ' a failed delete, for example when the value is already gone.
                    Reg.DeleteValue("PW")
                Catch
                End Try
            Case X_CONN_MYSQL
                'MySQL-Server
                server_str = My.Computer.Registry.GetValue(RegRoot & "Files", "ServerDBName", "")
                servername = My.Computer.Registry.GetValue(RegRoot & "Files", "ServerName", "")
                serveruid = My.Computer.Registry.GetValue(RegRoot & "Files", "ServerUID", "")
                serverpw = My.Computer.Registry.GetValue(RegRoot & "Files", "PW", "")
                Dim port As Integer
                ' The server name may carry a port after a colon. For example, "srv:3307" gives
                ' InStr 4, Mid from 5 yields "3307" and Left 3 yields "srv". Only the first colon
                ' splits, and without a colon the port clause is left out.
                port = InStr(servername, ":")
                Dim servernameport As String = ""
                If Not port = 0 Then
                    servernameport = Mid(servername, port + 1)
                    servername = Microsoft.VisualBasic.Left(servername, port - 1)
                End If
                If Len(servernameport) Then
                    Connection.ConnectionString = "Provider=MSDASQL;DRIVER={MySQL ODBC 3.51 Driver};server=" & servername & ";port=" & servernameport
                Else
                    Connection.ConnectionString = "Provider=MSDASQL;DRIVER={MySQL ODBC 3.51 Driver};server=" & servername
                End If
                If Len(server_str) Then Connection.ConnectionString += ";database=" & server_str
                ' Credentials and the driver option are appended last, after the optional database
                ' clause.
                Connection.ConnectionString += ";UID=" & serveruid & ";PWD=" & serverpw & ";Option=16387"
                ' A missing value (already removed by an earlier start) is ignored.
                Reg.DeleteValue("PW", False)
        End Select
        ' The key is closed only when OpenSubKey found it. For a ConnType matching none of the
        ' cases, no branch runs and the connection string is not set here.
        If Not IsNothing(Reg) Then Reg.Close()

        'Read Resource values from Registry
        Res.ID_No = My.Computer.Registry.GetValue(RegRoot & "TimeTracking", "Res_ID_No", 0)
        ' Resource identifiers default to 0 when their registry values are absent.
        Res.Ord_ID = My.Computer.Registry.GetValue(RegRoot & "TimeTracking", "Res_Ord_ID", 0)
        Res.Pro_ID = My.Computer.Registry.GetValue(RegRoot & "TimeTracking", "Res_Pro_ID", 0)

        ' Used only to name the resource in the not-found message below.
        Dim Res_Name = My.Computer.Registry.GetValue(RegRoot & "TimeTracking", "Res_Name", 0)

        Try
            'open db_connection
            '****************************************************************************************************
            Connection.Open()

        Catch ex As Exception

            ' The message differs by storage kind: Jet shows the full file path, while the server
            ' kinds show the database name from ServerDBName.
            Select Case ConnType
                Case X_CONN_JET
                    MessageBoxEx.Show(Tools.fTrans("Fehler beim Öffnen"), _
                                      Tools.fTrans("Die Datenbank") & " '" & Data_Path & "\" & DBName & "' " & Tools.fTrans("konnte nicht geöffnet werden!"), _
                                      Tools.fTrans("Fehler: ") & ex.Message, _
                                      MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 9999, "", False)
                Case X_CONN_SQL, X_CONN_MYSQL
                    MessageBoxEx.Show(Tools.fTrans("Fehler beim Öffnen"), _
                                      Tools.fTrans("Die Datenbank") & " '" & server_str & "' " & Tools.fTrans("konnte nicht geöffnet werden!"), _
                                      Tools.fTrans("Fehler: ") & ex.Message, _
                                      MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 9999, "", False)
            End Select
            System.Environment.Exit(0)
        End Try

        Try
            'main
            '****************************************************************************************************
            If Not ResourceFunctions.Check_Existence_of_Res(Res, Connection) Then
                ' A False result from the existence check shows the stored name and ID and ends
                ' the process before any data is loaded.
                MessageBoxEx.Show(Tools.fTrans("Ressource nicht gefunden!"), _
                                  Tools.fTrans("Es wurde keine Ressource mit der Bezeichnung") & " '" & Res_Name & "' " & "(ID: " & Res.ID_No & ") " & Tools.fTrans("gefunden!"), _
                                  Tools.fTrans("Die Zeiterfassung kann daher nicht geöffnet werden!"), _
                                  MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 9999, "", False)
                System.Environment.Exit(0)
            End If

            'Initializations
            '****************************************************************************************************
            Dim Calendars_from_DB As List(Of Calendar)
            Dim Tasks_from_DB As List(Of Task)
            Dim TaskBars_from_DB As List(Of TaskBar)
            Dim Holidays_from_DB As List(Of Absence)
            Dim Absences_from_DB As List(Of Absence)

            ' These lists are only passed on: tasks and task bars go to the tree fill, and
            ' calendars, holidays and absences go to the working-time step. Holidays are read with
            ' RegRoot instead of the connection.
            Calendars_from_DB = ResourceFunctions.Read_Calendars_from_DB(Connection)
            Tasks_from_DB = ResourceFunctions.Read_Tasks_from_DB(Connection)
            TaskBars_from_DB = ResourceFunctions.Read_TaskBars_from_DB(Connection)
            Holidays_from_DB = ResourceFunctions.Read_Holidays_from_DB(RegRoot)
            'get working times after reading the calendars and absences
            Absences_from_DB = ResourceFunctions.Read_Absences_from_DB(Res, Connection)

            Fill_Group_and_Resource_List()

            ResourceFunctions.Add_actTimes_to_Res(Res, Connection)
            ' Both calls update the same Res, the first using only the connection and the second
            ' also using the three lists read above.
            ResourceFunctions.Add_WorkingTimes_to_Res(Res, Calendars_from_DB, Holidays_from_DB, Absences_from_DB, Connection)

            'Fill the treeList
            '****************************************************************************************************
            Dim Work As Boolean = My.Computer.Registry.GetValue(RegRoot & "TimeTracking", "Worktime", False)

            ' The flag is True only while TreeList_Fill runs and is reset when it returns
            ' normally. If it throws, control jumps to the Catch with the flag still set, and the
            ' process then exits.
            TreeList_Fill_Performing = True
            ' The "Worktime" registry value, False when missing, is handed to the fill as Work.
            TreeViewFunctions.TreeList_Fill(Me, ColIDs, Tasks_from_DB, TaskBars_from_DB, treeList, Connection, Work)
            TreeList_Fill_Performing = False

            ' Reads from the filled treeList with the same ColIDs, so it has to follow
            ' TreeList_Fill.
            ResourceFunctions.Fill_Lst_DurationPerDay(treeList, ColIDs, Me)
            '****************************************************************************************************

        Catch ex As Exception

            ' Any error from the existence check through the duration list lands here. For each of
            ' the three connection types, it reports the database and ends the process.
            Select Case ConnType
                Case X_CONN_JET
                    MessageBoxEx.Show(Tools.fTrans("Fehler beim Öffnen"), _
                                      Tools.fTrans("Beim Öffnen der Datenbank '") & Data_Path & "\" & DBName & Tools.fTrans("' ist ein Fehler aufgetreten!"), _
                                      Tools.fTrans("Fehler: ") & ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 9999, "", False)
                    System.Environment.Exit(0)
                Case X_CONN_SQL, X_CONN_MYSQL
                    MessageBoxEx.Show(Tools.fTrans("Fehler beim Öffnen"), _
                                      Tools.fTrans("Beim Öffnen der Datenbank '") & server_str & Tools.fTrans("' ist ein Fehler aufgetreten!"), _
                                      Tools.fTrans("Fehler: ") & ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 9999, "", False)
                    System.Environment.Exit(0)
            End Select

        End Try


    End Function

End Class
