' Runs a batch over the input folder's .xlsx files. For each InListBox entry it builds or reopens
' a .solvavo database in the input folder, imports the spreadsheet into it, recalculates impacts
' and writes one or two .xlsx reports to the output folder. The steps share form-level fields such
' as current_fmdb, current_SOLVAVO_year and IconDetail, so each file's settings must be in place
' before recalculate_impact_all and the exports run. batch_flag stays raised for the whole loop,
' STOP_Batch is polled at the top of each pass, and a time estimate is refreshed after each file.
Partial Public Class frmLandManager
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' end_date is stamped when a file starts and start_date when it finishes, so start_date minus
    ''' end_date is that file's duration despite the names.
    ''' </summary>
    Dim start_date As Date
    Dim check_date As Date
    Dim end_date As Date

    ''' <summary>
    ''' Needs at least one .xlsx in the input folder. In single-file mode it needs exactly one, and
    ''' that workbook must yield at least one list entry.
    ''' </summary>
    Sub batch_process_I_to_III()
        Cursor.Current = Cursors.WaitCursor

        Dim current_file As Object
        Dim elapsed_time As System.TimeSpan
        Dim total_time_I_to_III As Double

        'get needed info from folder
        Dim batch_file_selector As Object = ""
        ' Row 9 of the options grid set to "Yes" selects single-file mode, where one workbook
        ' supplies many farms instead of one workbook per farm.
        Dim batch_single_selector As Boolean = CBool(Me.DGV_Options.Rows(9).Cells(1).Value = "Yes")
        Call batch_file_list("*.xlsx") 'load all spreadsheet names into listbox
        If Me.InListBox.Items.Count = 0 Then 'no files selected or no files in directory
            MsgBox("No input files could be found", MsgBoxStyle.Critical, "Cannot proceed")
            Cursor.Current = Cursors.Default
            Exit Sub
        End If

        Me.ToolStripStatusLabel8.Text = "Progress (0/" & Me.InListBox.Items.Count & "):"
        If batch_single_selector = True Then
            If Me.InListBox.Items.Count > 1 Then
                MsgBox("'Single input file' has been selected, but there is more than one file in the input folder.", MsgBoxStyle.Critical, "Cannot proceed")
                Cursor.Current = Cursors.Default
                Exit Sub
            Else
                batch_file_selector = in_Folder & "\" & Me.InListBox.Items(0).ToString
                ' The list box is emptied here and tested again below, so the count call must
                ' refill it with one entry per farm for the loop to have anything to process.
                Me.InListBox.Items.Clear()
                Me.ToolStripStatusLabel4.Text = "Scanning single file for data to be imported..."
                Dim farm_count As Object = excel_single_input_file_farms_count(batch_file_selector)
                Me.ToolStripStatusLabel4.Text = "Number of files: " & farm_count
                If Me.InListBox.Items.Count = 0 Then 'no farms found in the single input file
                    MsgBox("No input files could be found", MsgBoxStyle.Critical, "Cannot proceed")
                    Cursor.Current = Cursors.Default
                    Exit Sub
                End If
            End If
        End If

        Dim this_file_name As Object
        Dim this_file_path As Object
        Dim out_file_path As Object

        Me.ToolStripStatusLabel8.Visible = True
        Me.ToolStripProgressBar3.Maximum = Me.InListBox.Items.Count
        Me.ToolStripProgressBar3.Step = 1
        Me.ToolStripProgressBar3.Value = 0
        Me.ToolStripProgressBar3.Visible = True
        Me.batch_flag = True

        ' Starts at -1 because the loop increments before use, giving index 0 on the first pass.
        Dim i As Object = -1
        Do
            i = i + 1
            ' The stop request is only seen between files, never in the middle of one. Yes leaves
            ' the loop; No clears the flag and carries on with this file.
            If STOP_Batch = True Then 'write a msgbox for cancel task
                Dim msgbox_result As Object
                msgbox_result = MsgBox("Batch processing halted." & vbNewLine & vbNewLine & _
                    "Do you want to cancel the batch processing (Yes) or Continue (No)", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, "Batch processing halted")
                If msgbox_result = vbYes Then
                    Exit Do
                Else
                    Me.STOP_Batch = False
                End If
            End If

            end_date = Now
            Me.ToolStripStatusLabel8.Text = "Progress (" & i + 1 & "/" & Me.InListBox.Items.Count & "):"
            Me.ToolStripProgressBar3.Value = i + 1
            current_file = in_Folder & "\" & Me.InListBox.Items(i).ToString
            Me.ToolStripStatusLabel9.Visible = True
            Me.ToolStripStatusLabel9.Text = "Processing: " & current_file

            this_file_name = IO.Path.GetFileNameWithoutExtension(current_file)
            this_file_path = in_Folder & "\" & this_file_name & ".solvavo"
            ' An existing database is reused unless overwrite is set. Its stored settings are
            ' loaded into the shared fields and generation and import are skipped. With overwrite
            ' on, the file is deleted and rebuilt below.
            If System.IO.File.Exists(this_file_path) Then
                If batch_overwrite = False Then
                    current_fmdb = this_file_path
                    current_MSID = get_current_MSID()
                    arable_area = get_arable_area()
                    TeltaFen_arable_area = get_TeltaFen_arable_area()
                    farm_area = get_farm_area()
                    FullSOLVAVOList = get_FullSOLVAVOList()
                    WorstBestCase = get_option_ID_from_text(Me.DGV_Options.Rows(8).Cells(1).Value, 4)
                    BasicAdvanced = get_BasicAdvanced()
                    TeltaFen_SE_Baseline = get_TeltaFen_SE_Baseline()
                    current_SOLVAVO_year = get_SOLVAVO_data_version_for_assessments(current_fmdb, -1998)
                    ' A missing or zero stored year falls back to default_SOLVAVO_year before the
                    ' data version is looked up.
                    If IsNothing(current_SOLVAVO_year) Then
                        current_SOLVAVO_year = default_SOLVAVO_year
                    End If
                    If current_SOLVAVO_year = 0 Then
                        current_SOLVAVO_year = default_SOLVAVO_year
                    End If
                    efadb_version = CStr(get_database_version("SOLVAVO data", current_SOLVAVO_year))
                    GoTo Skip_Generation
                Else
                    IO.File.Delete(this_file_path)
                End If
            End If
            ' A fresh database starts from defaults and zero areas. Only WorstBestCase comes from
            ' the options grid (row 8), and the settings are stored in the file before import.
            CreateNewMDB(this_file_path, 64, 2)
            current_fmdb = this_file_path
            current_MSID = default_MSID
            arable_area = 0
            TeltaFen_arable_area = 0
            farm_area = 0
            FullSOLVAVOList = default_FullSOLVAVOList
            WorstBestCase = get_option_ID_from_text(Me.DGV_Options.Rows(8).Cells(1).Value, 4)
            BasicAdvanced = default_BasicAdvanced
            TeltaFen_SE_Baseline = default_TeltaFen_SE_Baseline
            current_SOLVAVO_year = latest_SOLVAVO_year
            Call store_file_settings(this_file_path)
            Call set_SOLVAVO_data_version_for_assessments(this_file_path) 'Set SE table at SOLVAVO default. Processing single and I to III files default to current SOLVAVO year

            ' In single-file mode the list entry is a farm name inside the one workbook, passed
            ' with mode 2. Otherwise the entry's own workbook is imported with mode 1.
            If batch_single_selector = True Then
                excel_import(batch_file_selector, 2, this_file_name)
            Else
                excel_import(current_file, 1, "")
            End If

            ' The year is read back from the database after import instead of keeping
            ' latest_SOLVAVO_year.
            current_SOLVAVO_year = get_SOLVAVO_data_version_for_assessments(current_fmdb, -1998)
            ' Same fallback as for a reused database: Nothing or 0 becomes default_SOLVAVO_year.
            If IsNothing(current_SOLVAVO_year) Then
                current_SOLVAVO_year = default_SOLVAVO_year
            End If
            If current_SOLVAVO_year = 0 Then
                current_SOLVAVO_year = default_SOLVAVO_year
            End If
            efadb_version = CStr(get_database_version("SOLVAVO data", current_SOLVAVO_year))
Skip_Generation:
            ' Both the new-database and reused-database paths meet here, so recalculation always
            ' runs before export. The wait cursor is restored because DoEvents and the
            ' recalculation may reset it.
            Application.DoEvents()
            Call recalculate_impact_all()
            Cursor.Current = Cursors.WaitCursor

            'Export section must be done on export workbook
            this_file_name = IO.Path.GetFileNameWithoutExtension(current_fmdb)
            out_file_path = out_Folder & "\" & this_file_name & ".xlsx"

            ' An existing icon output (or the _teltafen output when only that is produced) skips
            ' both exports unless overwrite is set.
            If TeltaFen_Mode = 2 Then
                out_file_path = out_Folder & "\" & this_file_name & "_teltafen.xlsx"
            End If
            ' TeltaFen_Mode 0 writes only the icon report, 1 writes both, and 2 writes only the
            ' _teltafen report. The check uses the icon path unless the mode is 2.
            If System.IO.File.Exists(out_file_path) Then
                If batch_overwrite = False Then
                    GoTo Skip_Export
                End If
            End If

            Dim current_IconDetail As Object
            ' IconDetail is forced to 3 for the exports and restored afterwards. Skip_Export lands
            ' after the restore, which is reached only before the value is changed.
            current_IconDetail = IconDetail

            IconDetail = 3 'Set icon detail to high for exports
            'Run Icon report if applicable
            If TeltaFen_Mode = 0 Or TeltaFen_Mode = 1 Then
                ' ExportGrid is cleared before each report so that columns from a previous report
                ' or file do not carry into the workbook.
                Me.ExportGrid.Rows.Clear()
                Me.ExportGrid.Columns.Clear()
                Call Export_icon_report_table_view_ALL_impacts(Me.ExportGrid, 0, 2, Me.ListBox2)
                this_file_name = IO.Path.GetFileNameWithoutExtension(current_fmdb)
                out_file_path = out_Folder & "\" & this_file_name & ".xlsx"
                Call batch_excel_export(out_file_path, 10)
            End If

            'run teltafen report if applicable
            If TeltaFen_Mode = 1 Or TeltaFen_Mode = 2 Then
                Me.ExportGrid.Rows.Clear()
                Me.ExportGrid.Columns.Clear()
                Call Export_TeltaFen_overview(Me.ExportGrid, 0, 2)
                this_file_name = IO.Path.GetFileNameWithoutExtension(current_fmdb)
                out_file_path = out_Folder & "\" & this_file_name & "_teltafen.xlsx"
                Call batch_excel_export(out_file_path, 12)
            End If

            IconDetail = current_IconDetail
' Reached by both exported and skipped files, so skipped files still count toward the time
' average.
Skip_Export:
            'calculate remaining time
            start_date = Now
            elapsed_time = start_date.Subtract(end_date)
            Dim total_seconds_for_this_file As Double = elapsed_time.TotalSeconds
            Dim timer_I_to_III As Object = CDbl(total_seconds_for_this_file.ToString)
            total_time_I_to_III += timer_I_to_III
            ' The average covers every file so far. For example, 30 s over 2 files gives 15 s, and
            ' with 8 files left that is 120 s remaining.
            Dim timer_average_I_to_III As Double = total_time_I_to_III / (i + 1)
            Dim time_remaining_I_to_III As Object = timer_average_I_to_III * (Me.InListBox.Items.Count - (i + 1))
            time_remaining_I_to_III = CInt(time_remaining_I_to_III)
            Dim time_remaining_I_to_III_2 As TimeSpan = TimeSpan.FromSeconds(time_remaining_I_to_III)
            Dim Time_string As Object
            Dim time_remaining_I_to_III_str As Object
            ' Above 60 s the value is shown in minutes, and above 60 minutes in hours. For
            ' example, 120 s shows "~2.0 minutes" and 5400 s shows "~1.5 hours".
            If time_remaining_I_to_III > 60 Then
                total_seconds_for_this_file = time_remaining_I_to_III_2.TotalMinutes
                Time_string = total_seconds_for_this_file.ToString("0.0")
                If CDbl(Time_string) > 60 Then
                    total_seconds_for_this_file = time_remaining_I_to_III_2.TotalHours
                    time_remaining_I_to_III_str = "~" & total_seconds_for_this_file.ToString("0.0") & " hours"
                Else
                    total_seconds_for_this_file = time_remaining_I_to_III_2.TotalMinutes
                    time_remaining_I_to_III_str = "~" & total_seconds_for_this_file.ToString("0.0") & " minutes"
                End If
            Else
                total_seconds_for_this_file = time_remaining_I_to_III_2.TotalSeconds
                time_remaining_I_to_III_str = "~" & total_seconds_for_this_file.ToString("0.0") & " seconds"
            End If
            Me.ToolStripStatusLabel10.Text = "Estimated time remaining: " & time_remaining_I_to_III_str & " (from " & Now & ")"
            Me.ToolStripStatusLabel10.Visible = True

            ' This is the only normal exit from the loop. The input guards above ensure the list
            ' has at least one item, so the index can reach Count - 1.
            If i = Me.InListBox.Items.Count - 1 Then 'finished the list
                Exit Do
            End If
        Loop
        ' Cleanup and the completion message also run when the user cancels through the stop
        ' prompt.
        Me.batch_flag = False
        Me.ToolStripStatusLabel8.Visible = False
        Me.ToolStripProgressBar3.Visible = False
        Me.ToolStripStatusLabel9.Visible = False
        Me.ToolStripStatusLabel10.Visible = False
        Cursor.Current = Cursors.Default
        Batch_Running = False
        MsgBox("Batch processing complete", MsgBoxStyle.Information, "Batch processing")
    End Sub

End Class
