' Sets up the time-tracking form at start-up and applies translated texts to its controls.
' Init_Files_and_Settings writes a timestamped temporary file in the local profile folder, resets
' two registry flags and disables ribbon items when the Master value is 0. It then restores window
' bounds, filter toggles, expanded nodes and column and ribbon layouts from XML files in that same
' folder, and hands the saved top node index back to its caller. SetCaptions sets captions, hints
' and tooltips through fTrans and reads the same Master registry value to mark the disabled items.
' Both methods share RegRoot, Profile_Path_local and the ColIDs column indices.
Imports System.ComponentModel
Imports System.IO
Imports System.Data.SqlClient
Imports System.Text
Imports System.Data.OleDb
Imports System.Xml
Imports System.Threading
Imports System.Net.Mail
Imports System.Security.Cryptography
Imports DevExpress.XtraTreeList.Nodes.Operations
Imports DevExpress.XtraTreeList.Rows
Imports DevExpress.XtraBars.Helpers
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.Utils
Imports DevExpress.LookAndFeel
Imports DevExpress.Skins
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraLayout
Imports DevExpress.XtraBars

Partial Public Class Form1
    Inherits RibbonForm

    ''' <summary>
    ''' TopVisibleNodeIndex_last is ByRef so the caller gets the saved scroll position back. It is
    ''' only overwritten when the settings XML is read without error; otherwise the caller's value
    ''' stays as passed. A missing or failed temporary file ends the whole process before any layout
    ''' is restored.
    ''' </summary>
    Private Sub Init_Files_and_Settings(ByRef TopVisibleNodeIndex_last As Integer)


        ' Builds a file-name suffix from the current time by stripping characters that are illegal
        ' or awkward in paths. The format of Now.ToString depends on the culture, so all five
        ' separators are removed. A value shaped like "dd.MM.yyyy HH:mm:ss" becomes
        ' "ddMMyyyy_HHmmss", with the space turned into an underscore.
        Dim BuildDateTimeString As String = Now.ToString
        BuildDateTimeString = BuildDateTimeString.Replace(" ", "_")
        BuildDateTimeString = BuildDateTimeString.Replace(":", "")
        BuildDateTimeString = BuildDateTimeString.Replace(".", "")
        BuildDateTimeString = BuildDateTimeString.Replace("\", "")
        BuildDateTimeString = BuildDateTimeString.Replace("/", "")
        ' StoreFilename is a form-level field, so other code on the form can find this file again.
        ' The seconds in the suffix keep two starts in the same minute apart.
        StoreFilename = Profile_Path_local & "\" & "$APlanTimeTracking" & "_" & BuildDateTimeString

        ' The default value "" is returned when the key or value name is absent, so APlanPath can
        ' be empty.
        APlanPath = My.Computer.Registry.GetValue(RegRoot & "App Path", "", "")

        ' Both flags are reset to "0" on every start, so a value left behind by an earlier session
        ' never carries over.
        My.Computer.Registry.SetValue(RegRoot & "TimeTracking", "Save", "0")
        My.Computer.Registry.SetValue(RegRoot & "TimeTracking", "SaveRestart", "0")


        ' ''''''''''''''''''''''''''' MASTER or not ''''''''''''''''''''''''''''''''''''
        Dim MasterId As Object = My.Computer.Registry.GetValue(RegRoot & "TimeTracking", "Master", 0)
    
        ' The default 0 also applies when no Master value exists, so a missing entry disables the
        ' same three items as an explicit 0.
        If MasterId = 0 Then

            iRestart.Enabled = False
            iGroup.Enabled = False
            iResource.Enabled = False

        End If

        ''''''''''''''''''''''''''''''' tempoary file ''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim SW As StreamWriter = Nothing
        ' StreamWriter opens with append set to True, so an existing file of the same name gets
        ' the two lines added to its end. Each value is written in double quotes on its own line:
        ' the database name first, then the resource number. A file that cannot be created is
        ' reported below.
        Try
            ' Any exception is swallowed here and the result is judged only by the existence check
            ' below.
            SW = New StreamWriter(StoreFilename, True, System.Text.Encoding.UTF8)
        Catch
        End Try
        ' A file that already existed from an earlier attempt also passes this check, because the
        ' writer appends rather than replaces.
        If My.Computer.FileSystem.GetFileInfo(StoreFilename).Exists = True Then
            SW.Write("""" + DBName + """" + vbNewLine)
            SW.Write("""" + Res.ID_No + """" + vbNewLine)
            SW.Close()
        Else
            ' The message and file name pass through fTrans piece by piece, so only the fixed
            ' parts are translated and the path is shown as is.
            MessageBoxEx.Show(fTrans("Fehler bei temporärer Datei"), fTrans("Die Datei") + " '" + StoreFilename + "' " + fTrans("konnte nicht angelegt werden!"), "", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 9999, "", Nothing)
            ' Ends the process at once with exit code 0, skipping the rest of the setup and any
            ' form closing handlers.
            Environment.Exit(0)
        End If

        ''''''''''''''''''''''''''''''' clear date fields ''''''''''''''''''''''''''''''''''''''''''''''''''''

        Tbx_Begin_Plan.Text = ""
        ' The detail boxes start empty so no values from the designer appear before a task is
        ' selected.
        Tbx_End_Plan.Text = ""
        Tbx_Begin_Act.Text = ""
        Tbx_End_Act.Text = ""
        Tbx_Completed_Perc.Text = ""
        Tbx_Work_Act.Text = ""
        Tbx_Work_Plan.Text = ""

        ''''''''''''''''''''''''''''''''' restore frame settings ''''''''''''''''''''''''''''''''''''''''''''''''''

        Dim TimeTrackingSettingsFilename As String = Profile_Path_local + "\" + "TimeTrackingSettings.xml"
        ' Without this file, the else branch applies a default set of filter clicks instead. Any
        ' exception inside the Try silently skips all remaining settings steps, including the menu
        ' toggles and the scroll index.
        If My.Computer.FileSystem.FileExists(TimeTrackingSettingsFilename) Then
            Try
                Dim TimeTrackingProperties As New TimeTrackingProperties
                Dim X As New Xml.Serialization.XmlSerializer(TimeTrackingProperties.GetType)
                Using TimeTrackingSettingsStr As New StreamReader(TimeTrackingSettingsFilename)
                    ' Deserialize returns Object; late binding assigns it to the typed variable,
                    ' and a file of a different shape throws into the empty Catch.
                    TimeTrackingProperties = X.Deserialize(TimeTrackingSettingsStr)
                End Using

                ' A maximized window keeps its designer bounds; the saved bounds are only applied
                ' when the window was not maximized.
                If TimeTrackingProperties.WindowState = FormWindowState.Maximized Then
                    Me.WindowState = FormWindowState.Maximized
                Else
                    ' This changes only the deserialized object and not the form, so a minimized
                    ' save opens with the saved bounds rather than minimized.
                    If TimeTrackingProperties.WindowState = FormWindowState.Minimized Then
                        TimeTrackingProperties.WindowState = FormWindowState.Normal
                    End If
                    ' Each bound is applied only when it is positive. A saved 0 or negative value
                    ' keeps the designer value, so a window saved at the far top or left edge does
                    ' not get placed at 0.
                    If TimeTrackingProperties.Top > 0 Then
                        Me.Top = TimeTrackingProperties.Top
                    End If
                    If TimeTrackingProperties.Left > 0 Then
                        Me.Left = TimeTrackingProperties.Left
                    End If
                    If TimeTrackingProperties.Width > 0 Then
                        Me.Width = TimeTrackingProperties.Width
                    End If
                    If TimeTrackingProperties.Height > 0 Then
                        Me.Height = TimeTrackingProperties.Height
                    End If
                End If

                '''''''''''''''''''''''''' restore menue settings ''''''''''''''''''''''''''''''''''''''''''''''''''''''

                If TimeTrackingProperties.Worktime Then
                    ' PerformClick raises each item's click handlers, so every restored toggle
                    ' runs the same code as a user click.
                    iWorktime.PerformClick()
                End If

                If TimeTrackingProperties.AllTimes Then
                    iAllTimes.PerformClick()
                End If

                If TimeTrackingProperties.TasksWithTimes Then
                    iTasksWithTimes.PerformClick()
                End If

                If TimeTrackingProperties.TasksWithoutTimes Then
                    iTasksWithoutTimes.PerformClick()
                End If

                ' A level of 0 or less keeps the current iLevel value.
                If TimeTrackingProperties.Level > 0 Then
                    iLevel.EditValue = TimeTrackingProperties.Level
                End If

                ' The click runs after iLevel is set, so the tree expands to the restored level
                ' before the open-task list adds further expanded nodes.
                iExpandToLevel.PerformClick()

                If TimeTrackingProperties.RunningTasks Then
                    iRuningTasks.PerformClick()
                End If

                If TimeTrackingProperties.CompletedTasks Then
                    iCompletedTasks.PerformClick()
                End If

                ' Passed back to the caller through the ByRef parameter.
                TopVisibleNodeIndex_last = TimeTrackingProperties.TopVisibleNodeIndex

            Catch
            End Try
        Else
            ' Defaults for a first start: tasks with and without times, expanded to the current
            ' level, with running tasks shown.
            iTasksWithTimes.PerformClick()
            iTasksWithoutTimes.PerformClick()
            iExpandToLevel.PerformClick()
            iRuningTasks.PerformClick()
        End If

        '''''''''''''''''''''''''''''' restore open tasks ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        Dim OpenTasksFilename As String = Profile_Path_local + "\" + "TimeTrackingOpenTasks.xml"
        If My.Computer.FileSystem.FileExists(OpenTasksFilename) Then
            Try
                ' The list type must match the one used when the file was written, or Deserialize
                ' throws and the Catch skips the expansion.
                Dim ExpandedTasksIDs As New List(Of TaskID)
                Dim X As New Xml.Serialization.XmlSerializer(ExpandedTasksIDs.GetType)
                Using ExpandedTaskStr As New StreamReader(OpenTasksFilename)
                    ExpandedTasksIDs = X.Deserialize(ExpandedTaskStr)
                End Using

                '''''''''''''''' expand previously open tasks '''''''''''''''''''
                Dim ExpandNode = New RestoreExpandedTask(ColIDs, ExpandedTasksIDs)
                ' NodesIterator walks the tree nodes and hands each one to the RestoreExpandedTask
                ' operation, built from the column ids and the saved task ids.
                treeList.NodesIterator.DoOperation(ExpandNode)

            Catch
            End Try
        End If

        '''''''''''''''''''''''''''''''' restore column Layout (positions and width)  ''''''''''''''''''''

        Dim ListLayoutFilename As String = Profile_Path_local + "\" + "TimeTrackingListLayout.xml"
        If My.Computer.FileSystem.FileExists(ListLayoutFilename) Then
            ' After the saved layout is applied, date, time, percent and some text columns are
            ' checked against measured widths, so a layout saved under another font or DPI gets
            ' corrected.
            treeList.RestoreLayoutFromXml(ListLayoutFilename)
            ' Widths are measured in bold so a bold cell still fits. The font is disposed after
            ' the loop.
            Dim DateBoldFont = New Font(treeList.Font.Name, treeList.Font.Size, FontStyle.Bold)
            For Each Col In treeList.Columns
                Dim index As Object = Col.AbsoluteIndex
                Dim ColWidth As Integer
                If Index = ColIDs.tBegin_act OrElse Index = ColIDs.tEnd_act OrElse Index = ColIDs.tBegin_pld OrElse Index = ColIDs.tEnd_pld Then
                    ' Each case measures a sample text of the widest expected content for that
                    ' column type.
                    ColWidth = TextRenderer.MeasureText("22.12.2022 22:22", DateBoldFont).Width
                Else
                    If Index = ColIDs.Duration_act Then
                        ColWidth = TextRenderer.MeasureText("222 22:22", DateBoldFont).Width
                    Else
                        If Index = ColIDs.Work_act OrElse Index = ColIDs.Work_pld Then
                            ColWidth = TextRenderer.MeasureText("22:22", DateBoldFont).Width
                        Else
                            If Index = ColIDs.CompletedPercent OrElse Index = ColIDs.Capacity OrElse Index = ColIDs.Work_act_div_pld Then
                                ColWidth = TextRenderer.MeasureText("100,0 %", DateBoldFont).Width
                            Else
                                If Index = ColIDs.Worktime_Realtime OrElse Index = ColIDs.Completed OrElse Index = ColIDs.Note Then
                                    ' These columns hold short values, so the width comes from the
                                    ' caption plus one space.
                                    ColWidth = TextRenderer.MeasureText(Col.Caption & " ", DateBoldFont).Width
                                Else
                                    ' A width of 0 marks columns that keep their restored width
                                    ' untouched.
                                    ColWidth = 0
                                End If
                            End If

                        End If
                    End If
                End If
                ' A column is reset only when it falls outside 80 to 130 percent of the measured
                ' width. For a measured 100 px, a stored 75 is reset to 100, while a stored 120 is
                ' kept.
                If ColWidth > 0 And (Col.width < 0.8 * ColWidth Or Col.width > 1.3 * ColWidth) Then
                    Col.width = ColWidth
                End If
            Next
            DateBoldFont.Dispose()
        Else
            ' Designer widths are scaled only when no saved layout exists, because a restored
            ' layout already holds widths from the user's screen.
            If HiDPI Then
                For Each Col In treeList.Columns
                    Col.width = Col.width * ScreenScale
                Next
            End If
        End If
        If HiDPI Then
            ' Switches the check editor to a fixed glyph style on high-DPI screens.
            RepositoryItemCheckEdit1.CheckStyle = CheckStyles.Style16
        End If

        '''''''''''''''''''''''''''''' restore menu Layout (Visible und Positions)  ''''''''''''''''''''''''''''

        Dim MenuLayoutFilename As String = Profile_Path_local + "\" + "TimeTrackingMenuLayout.xml"
        If My.Computer.FileSystem.FileExists(MenuLayoutFilename) Then
            ' Restores the ribbon layout, then the quick access toolbar from its own file; either
            ' step is skipped when its file is missing.
            ribbonControl.RestoreLayoutFromXml(MenuLayoutFilename)
        End If

        Dim ToolbarLayoutFilename As String = Profile_Path_local + "\" + "TimeTrackingToolbar.xml"
        If My.Computer.FileSystem.FileExists(ToolbarLayoutFilename) Then
            ribbonControl.Toolbar.RestoreLayoutFromXml(ToolbarLayoutFilename)
        End If


        '''''''''''''''''''''''''''''''''' resize duration per day list '''''''''''''''''''''''''''''''''''''''''''''


        For Each Col In Lst_DurationPerDay.Columns
            ' Unlike the tree list, this list is scaled on every start, because its widths come
            ' only from the designer.
            Col.width = Col.width * ScreenScale
        Next

        ' Set after the layout restore, so a saved layout cannot keep the planned begin, end and
        ' work columns hidden.
        treeList.Columns(ColIDs.tBegin_pld).Visible = True
        treeList.Columns(ColIDs.tEnd_pld).Visible = True
        treeList.Columns(ColIDs.Work_pld).Visible = True


    End Sub

    ''' <summary>
    ''' Can run again after the language changes, because every text is rebuilt from the German
    ''' source strings through fTrans.
    ''' </summary>
    Public Sub SetCaptions()


        ' Value and Description are both the translated text, so the stored item value depends on
        ' the current language.
        RepositoryItemImageComboBox1.Items.Item(0).Description = fTrans("Arb.-Zeit")
        RepositoryItemImageComboBox1.Items.Item(0).Value = fTrans("Arb.-Zeit")
        RepositoryItemImageComboBox1.Items.Item(1).Description = fTrans("Echtzeit")
        RepositoryItemImageComboBox1.Items.Item(1).Value = fTrans("Echtzeit")

        treeList.Columns.Item(ColIDs.Capacity).Caption = fTrans("Ausl.")
        ' Multi-line tooltips are built from separate fTrans calls joined with vbNewLine, so each
        ' line is translated on its own.
        treeList.Columns.Item(ColIDs.Capacity).ToolTip = fTrans("Prozentuale Auslastung, mit der der Vorgang") & vbNewLine & fTrans("von der Ressource bearbeitet wird.")
        treeList.Columns.Item(ColIDs.Duration_act).Caption = fTrans("Dauer ist")
        treeList.Columns.Item(ColIDs.Duration_act).ToolTip = fTrans("Dauer der Bearbeitung")
        treeList.Columns.Item(ColIDs.Completed).Caption = fTrans("Erl.")
        treeList.Columns.Item(ColIDs.Completed).ToolTip = fTrans("Vorgang erledigt ja/nein")
        treeList.Columns.Item(ColIDs.CompletedPercent).Caption = fTrans("Erl. %")
        treeList.Columns.Item(ColIDs.CompletedPercent).ToolTip = fTrans("Erledigungsumfang in Prozent (wird von A-Plan u. a. zur") & vbNewLine & fTrans("Berechnung des prognostizierten Endes verwendet)")
        treeList.Columns.Item(ColIDs.Note).Caption = fTrans("Notiz")
        treeList.Columns.Item(ColIDs.Note).ToolTip = fTrans("Notiz")
        treeList.Columns.Item(ColIDs.tBegin_act).Caption = fTrans("Beginn ist")
        treeList.Columns.Item(ColIDs.tBegin_act).ToolTip = fTrans("Beginn der Bearbeitung")
        treeList.Columns.Item(ColIDs.tEnd_act).Caption = fTrans("Ende ist")
        treeList.Columns.Item(ColIDs.tEnd_act).ToolTip = fTrans("Ende der Bearbeitung")
        treeList.Columns.Item(ColIDs.Work_act).Caption = fTrans("Aufw. ist")
        treeList.Columns.Item(ColIDs.Work_act).ToolTip = fTrans("Aufwand (tatsächlich Bearbeitungszeit unter") & vbNewLine & fTrans("Berücksichtigung von Arbeitszeiten und Auslastung)")
        treeList.Columns.Item(ColIDs.Work_act_div_pld).Caption = fTrans("Aufw. ist/gepl")
        treeList.Columns.Item(ColIDs.Work_act_div_pld).ToolTip = fTrans("Verhältnis zwischen bisher geleistetem und geplantem Aufwand")
        treeList.Columns.Item(ColIDs.Worktime_Realtime).Caption = fTrans("Arb-/Echtzeit")
        treeList.Columns.Item(ColIDs.Worktime_Realtime).ToolTip = fTrans("Berechnung von Ende bzw. Dauer in Echtzeit (Dauer = Ende - Beginn)") + vbNewLine & fTrans("oder unter Berücksichtigung arbeitsfreier Zeiten)")

        treeList.Columns.Item(ColIDs.tBegin_pld).Caption = fTrans("Beginn gepl")
        treeList.Columns.Item(ColIDs.tBegin_pld).ToolTip = fTrans("geplanter Beginn des Projektes / Vorgangs")
        treeList.Columns.Item(ColIDs.tEnd_pld).Caption = fTrans("Ende gepl")
        treeList.Columns.Item(ColIDs.tEnd_pld).ToolTip = fTrans("geplantes Ende des Projektes / Vorgangs")
        treeList.Columns.Item(ColIDs.Work_pld).Caption = fTrans("Aufw. gepl")
        treeList.Columns.Item(ColIDs.Work_pld).ToolTip = fTrans("geplanter Aufwand des Projektes / Vorgangs")


        Lbl_LstDurationPerDay.Text = fTrans("Dauer pro Tag")
        Lbl_Complet.Text = fTrans("Erledigt %")
        Lbl_Act.Text = fTrans("Ist")
        Lbl_Plan.Text = fTrans("Geplant")
        Lbl_Work.Text = fTrans("Aufwand")
        Lbl_End.Text = fTrans("Ende")
        Lbl_Begin.Text = fTrans("Beginn")
        Btn_FilterDurationPerDay.Text = fTrans("Filter ein")
        Col_Date.HeaderText = fTrans("Datum")
        Col_Begin.HeaderText = fTrans("Beginn")
        Col_End.HeaderText = fTrans("Ende")
        Col_Duration.HeaderText = fTrans("Dauer")

        ' Empty tooltip titles leave only the tooltip body text shown for each box.
        Tbx_Begin_Plan.ToolTipTitle = ""
        Tbx_End_Plan.ToolTipTitle = ""
        Tbx_Begin_Act.ToolTipTitle = ""
        Tbx_End_Act.ToolTipTitle = ""
        Tbx_Completed_Perc.ToolTipTitle = ""
        Tbx_Work_Act.ToolTipTitle = ""
        Tbx_Work_Plan.ToolTipTitle = ""

        Tbx_Begin_Plan.ToolTip = fTrans("Geplanter Beginn des Vorgangs")
        Tbx_End_Plan.ToolTip = fTrans("Geplantes Ende des Vorgangs")
        Tbx_Begin_Act.ToolTip = fTrans("Ist-Beginn des Vorgangs")
        Tbx_End_Act.ToolTip = fTrans("Ist-Ende des Vorgangs")
        Tbx_Completed_Perc.ToolTip = fTrans("Erledigungsumfang des Vorgangs in Prozent")
        Tbx_Work_Act.ToolTip = fTrans("Ist-Aufwand des Vorgangs")
        Tbx_Work_Plan.ToolTip = fTrans("Geplanter Aufwand des Vorgangs")

        homeRibbonPage.Text = fTrans("Start")
        ' The Master value is read again here, and the same 0 check used at start-up adds the note
        ' to the three disabled items' hints.
        Dim MasterId As Object = My.Computer.Registry.GetValue(RegRoot & "TimeTracking", "Master", 0)
        iResGroup.Text = fTrans("Gruppe / Ressource")
        iGroup.Caption = fTrans("Gruppe")
        iGroup.Hint = fTrans("Gruppe, die die Ressource enthält, für die Zeiten eingegeben werden sollen.")
        If MasterId = 0 Then
            iGroup.Hint = iGroup.Hint + vbNewLine & vbNewLine + fTrans("Nur mit 'Master'-Recht aktiv!")
        End If
        iResource.Caption = fTrans("Ressource")
        iResource.Hint = fTrans("Ressource, für die Zeiten eingegeben werden sollen.")
        If MasterId = 0 Then
            iResource.Hint = iResource.Hint + vbNewLine & vbNewLine + fTrans("Nur mit 'Master'-Recht aktiv!")
        End If
        iRestart.Caption = fTrans("Speichern und mit neuer Ressource öffnen")
        iRestart.Hint = fTrans("Alle neuen und geänderten Daten in der A-Plan-Datenbank speichern und Zeiterfassung mit der eingestellten Ressource wieder öffnen")
        If MasterId = 0 Then
            iRestart.Hint = iRestart.Hint + vbNewLine & vbNewLine + fTrans("Nur mit 'Master'-Recht aktiv!")
        End If
        iFunctions.Text = fTrans("Funktionen")
        ' The ampersand marks the following letter as the item's access key.
        iDelete.Caption = fTrans("&Löschen")
        iDelete.Hint = fTrans("Löschen aller markierter Zeilen")
        iWorktime.Caption = fTrans("&Arbeitszeit")
        iWorktime.Hint = fTrans("Berechnung von Ende bzw. Dauer in Echtzeit (Dauer = Ende - Beginn)") + vbNewLine & fTrans("oder unter Berücksichtigung arbeitsfreier Zeiten)")
        filterRibbonPageGroup.Text = fTrans("Filter")
        iCompletedTasks.Caption = fTrans("&Erledigte Vorgänge")
        iCompletedTasks.Hint = fTrans("Erledigte Vorgänge anzeigen")
        iRuningTasks.Caption = fTrans("&Laufende Vorgänge ")
        iRuningTasks.Hint = fTrans("Laufende Vorgänge anzeigen")
        iTasksWithTimes.Caption = fTrans("Vorgänge &mit Zeiten")
        iTasksWithTimes.Hint = fTrans("Vorgänge mit erfassten Zeiten anzeigen")
        iTasksWithoutTimes.Caption = fTrans("Vorgänge &ohne Zeiten")
        iTasksWithoutTimes.Hint = fTrans("Vorgänge ohne erfasste Zeiten anzeigen")
        iAllTimes.Caption = fTrans("&Alle Zeiten")
        iAllTimes.Hint = fTrans("Alle Zeiten unterhalb der Vorgänge anzeigen")
        iParentTimes.Caption = fTrans("&Übergeordnete Zeiten")
        iParentTimes.Hint = fTrans("Leere Zeilen zur Eingabe von Zeiten übergeordneter Vorgänge anzeigen")
        levelRibbonPageGroup.Text = fTrans("Ebenen")
        iExpandAll.Caption = fTrans("&Alle öffnen")
        iExpandAll.Hint = fTrans("Alle Ebenen öffnen")
        iCollapsAll.Caption = fTrans("Alle &schließen")
        iCollapsAll.Hint = fTrans("Alle Ebenen schließen")
        iExpandToLevel.Caption = fTrans("Öffnen &bis")
        iExpandToLevel.Hint = fTrans("Alle Ebenen bis zu einer bestimmten Ebene öffnen")
        iLevel.Caption = fTrans("&Ebene")
        iLevel.Hint = fTrans("Ebene, bis zu der die Vorgänge geöffnet werden sollen")
        rgbiSkins.Caption = fTrans("&Layout")
        skinsRibbonPageGroup.Text = fTrans("Layout")
        exitRibbonPageGroup.Text = fTrans("Schließen/Speichern")
        iSaveRestart.Caption = fTrans("Speichern und &neu Öffnen")
        iSaveRestart.Hint = fTrans("Alle neuen und geänderten Daten in der A-Plan-Datenbank speichern und Zeiterfassung wieder öffnen")
        iSaveExit.Caption = fTrans("&Speichern und Schließen")
        iSaveExit.Hint = fTrans("A-Plan Zeiterfassung schließen und neue und geänderte Daten in der A-Plan-Datenbank speichern")
        iExit.Caption = fTrans("Schließen &ohne Speichern")
        iExit.Hint = fTrans("A-Plan Zeiterfassung schließen und neue und geänderte Daten verwerfen")
        iAbout.Caption = fTrans("&Info")
        iAbout.Hint = fTrans("Info über die A-Plan Zeiterfassung")
        helpRibbonPage.Text = fTrans("Hilfe")
        helpRibbonPageGroup.Text = fTrans("Hilfe")
        iHelp.Caption = fTrans("&Hilfe")
        iHelp.Hint = fTrans("Öffnen der Onlinehilfe für die A-Plan Zeiterfassung")

        ' The version suffix is appended after translation, so it never passes through fTrans.
        Me.Text = fTrans("A-Plan Zeiterfassung") & " 2.0"

    End Sub

End Class
