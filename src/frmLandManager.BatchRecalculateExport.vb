' Runs a batch export over the .solvavo files in in_Folder and writes one or two Excel workbooks
' per file into out_Folder. Each routine lists the files into InListBox. For each entry it sets
' current_fmdb, fills shared fields such as arable_area, farm_area and efadb_version through the
' get_ helpers, builds ExportGrid and passes it to batch_excel_export. batch_process_II_III
' recalculates impacts before exporting, while batch_process_III_only skips that call and checks
' for existing output before loading anything. Both update the same progress bar and status
' labels, keep batch_flag set while running, and check STOP_Batch between files.
Partial Public Class frmLandManager
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Processes every .solvavo file in in_Folder: loads each farm's settings, recalculates impacts,
    ''' then writes the workbooks. Settings are loaded and impacts recalculated before the check for
    ''' an existing output, so a file that is then skipped still costs a full recalculation.
    ''' </summary>
    Sub batch_process_II_III()
        ' Assigning Nothing to a Double gives 0, so the running total of per-file seconds starts
        ' empty.
        Dim time_sum As Double = Nothing
        Dim time_sum_string
        ' These are Static, but both are reassigned on every pass, so values left over from an
        ' earlier batch are never read.
        Static time1 As Date
        Static time2 As Date
        Dim dif_time As Double
        Dim dif_timespan As TimeSpan
        Dim ans As Object
        Dim file_index As Object
        Dim est_style As Object

        batch_file_list("*.solvavo")
        ' The loop indexes InListBox from item 0 and leaves only at the last index, so an empty
        ' list must stop here; the cursor is reset because no cleanup code runs on this path.
        If InListBox.Items.Count = 0 Then
            MsgBox("No input files could be found", MsgBoxStyle.Critical, "Cannot proceed")
            Cursor.Current = Cursors.Default
            Exit Sub
        End If

        ' The bar's Maximum equals the file count, and Value is set to file_index + 1, so it
        ' reaches Maximum exactly on the last file.
        ToolStripStatusLabel8.Text = "Progress (0/" & InListBox.Items.Count & "):"
        ToolStripStatusLabel8.Visible = True
        ToolStripProgressBar3.Maximum = InListBox.Items.Count
        ToolStripProgressBar3.Step = 1
        ToolStripProgressBar3.Value = 0
        ToolStripProgressBar3.Visible = True
        Dim estimated_time_remaining As Double
        Dim batch_est_timer

        batch_flag = True
        file_index = -1
        Do
            file_index = file_index + 1
            ' The stop flag is checked before a file is started, so the current file always
            ' finishes first. Answering No clears the flag and continues with this same index,
            ' while Yes leaves the loop and still runs the normal cleanup and completion message.
            If STOP_Batch Then
                ans = MsgBox("Batch processing halted." & vbNewLine & vbNewLine & "Do you want to cancel the batch processing (Yes) or Continue (No)", MsgBoxStyle.Critical + MsgBoxStyle.YesNo, "Batch processing halted")
                If ans = vbYes Then
                    Exit Do
                Else
                    STOP_Batch = False
                End If
            End If
            time1 = Now
            ToolStripStatusLabel8.Text = "Progress (" & file_index + 1 & "/" & InListBox.Items.Count & "):"
            ToolStripProgressBar3.Value = file_index + 1
            Dim x
            Dim y
            x = in_Folder & "\" & InListBox.Items(file_index).ToString
            ' current_fmdb is set before any getter runs, and
            ' get_SOLVAVO_data_version_for_assessments receives it directly, so the year lookup
            ' applies to this file.
            current_fmdb = x
            ToolStripStatusLabel9.Visible = True
            ToolStripStatusLabel9.Text = "Processing: " & current_fmdb
            current_MSID = get_current_MSID()
            arable_area = get_arable_area()
            TeltaFen_arable_area = get_TeltaFen_arable_area()
            farm_area = get_farm_area()
            FullSOLVAVOList = get_FullSOLVAVOList()
            WorstBestCase = get_option_ID_from_text(DGV_Options.Rows(8).Cells(1).Value, 4)
            BasicAdvanced = get_BasicAdvanced()
            TeltaFen_SE_Baseline = get_TeltaFen_SE_Baseline()

            ' The year must be resolved before get_database_version, which takes it as an
            ' argument.
            current_SOLVAVO_year = get_SOLVAVO_data_version_for_assessments(current_fmdb, -1998)
            If IsNothing(current_SOLVAVO_year) Then
                current_SOLVAVO_year = default_SOLVAVO_year
            End If
            ' A missing or zero data year from the file falls back to default_SOLVAVO_year before the
            ' database version is looked up.
            If current_SOLVAVO_year = 0 Then
                current_SOLVAVO_year = default_SOLVAVO_year
            End If
            efadb_version = get_database_version("SOLVAVO data", current_SOLVAVO_year)

            ' DoEvents lets queued UI messages run, including repaints of the status labels,
            ' before the recalculation blocks the UI thread.
            Application.DoEvents()
            recalculate_impact_all()
            Cursor.Current = Cursors.WaitCursor

            ' x is reused here to hold the bare file name. Mode 2 writes only the _teltafen
            ' workbook, so that is the name tested.
            x = IO.Path.GetFileNameWithoutExtension(current_fmdb)
            y = out_Folder & "\" & x & ".xlsx"
            If TeltaFen_Mode = 2 Then y = out_Folder & "\" & x & "_teltafen.xlsx"

            If System.IO.File.Exists(y) Then
                ' Only the first output name for the mode is tested. A skipped file jumps to the timing code, so
                ' its short time still counts toward the average.
                If batch_overwrite = False Then GoTo 20
            End If

            ' IconDetail is forced to 3 for the export and restored afterwards. A skipped file
            ' jumps past both the change and the restore, so the value is left as it was.
            Dim exporttemp As Object
            exporttemp = IconDetail
            IconDetail = 3

            'export
            If TeltaFen_Mode = 0 Or TeltaFen_Mode = 1 Then
                ExportGrid.Rows.Clear()
                ExportGrid.Columns.Clear()
                Export_icon_report_table_view_ALL_impacts(ExportGrid, 0, 2, ListBox2)
                x = IO.Path.GetFileNameWithoutExtension(current_fmdb)
                y = out_Folder & "\" & x & ".xlsx"
                batch_excel_export(y, 10)
            End If

            If TeltaFen_Mode = 1 Or TeltaFen_Mode = 2 Then
                ExportGrid.Rows.Clear()
                ExportGrid.Columns.Clear()
                Export_TeltaFen_overview(ExportGrid, 0, 2)
                x = IO.Path.GetFileNameWithoutExtension(current_fmdb)
                y = out_Folder & "\" & x & "_teltafen.xlsx"
                batch_excel_export(y, 12)
            End If
            IconDetail = exporttemp
20:
            ' Timing runs for skipped files too, because the GoTo lands here.
            time2 = Now
            dif_timespan = time2.Subtract(time1)
            dif_time = dif_timespan.TotalSeconds
            time_sum_string = CDbl(dif_time.ToString)
            time_sum = CDbl(time_sum + time_sum_string)
            ' The remaining-time estimate is the mean time per file handled so far, multiplied by
            ' the files still to do. For example, 30 s total after 3 of 10 files gives a mean of
            ' 10 s, and 7 files remain, so the estimate is 70 s.
            estimated_time_remaining = CDbl(time_sum / (file_index + 1))
            batch_est_timer = estimated_time_remaining * (InListBox.Items.Count - (file_index + 1))
            batch_est_timer = CInt(batch_est_timer)

            dif_timespan = TimeSpan.FromSeconds(CDbl(batch_est_timer))
            Dim est_timer As Object
            ' Over 60 s the estimate is shown in minutes, and over 60 minutes in hours. For
            ' example, 70 s becomes "~1.2 minutes" and 5000 s becomes "~1.4 hours".
            If batch_est_timer > 60 Then
                est_timer = dif_timespan.TotalMinutes.ToString("0.0")
                If CDbl(est_timer) > 60 Then
                    est_style = "~" & dif_timespan.TotalHours.ToString("0.0") & " hours"
                Else
                    est_style = "~" & dif_timespan.TotalMinutes.ToString("0.0") & " minutes"
                End If
            Else
                est_style = "~" & dif_timespan.TotalSeconds.ToString("0.0") & " seconds"
            End If
            ToolStripStatusLabel10.Text = "Estimated time remaining: " & est_style & " (from " & Now & ")"
            ToolStripStatusLabel10.Visible = True
            ' This is the loop's only normal exit, reached after the last entry has been handled.
            If file_index = InListBox.Items.Count - 1 Then Exit Do
        Loop
        ' batch_flag and Batch_Running are cleared here on both the completed path and the
        ' cancelled path.
        batch_flag = False
        ToolStripStatusLabel8.Visible = False
        ToolStripProgressBar3.Visible = False
        ToolStripStatusLabel9.Visible = False
        ToolStripStatusLabel10.Visible = False
        Batch_Running = False
        MsgBox("Batch processing complete", MsgBoxStyle.Information, "Batch processing")
    End Sub

    ''' <summary>
    ''' Runs the same loop and exports as batch_process_II_III, but never calls
    ''' recalculate_impact_all. The workbooks are therefore built from whatever impact state the
    ''' exporters read without a fresh recalculation.
    ''' </summary>
    Sub batch_process_III_only()
        Dim time_sum As Double = Nothing
        Static time1 As Date
        Static time2 As Date
        Dim dif_time As Double
        Dim dif_timespan As TimeSpan
        Dim ans As Object
        Dim est_style As Object

        batch_file_list("*.solvavo")
        If InListBox.Items.Count = 0 Then
            MsgBox("No input files could be found", MsgBoxStyle.Critical, "Cannot proceed")
            Cursor.Current = Cursors.Default
            Exit Sub
        End If

        ToolStripStatusLabel8.Text = "Progress (0/" & InListBox.Items.Count & "):"
        ToolStripStatusLabel8.Visible = True
        ToolStripProgressBar3.Maximum = InListBox.Items.Count
        ToolStripProgressBar3.Step = 1
        ToolStripProgressBar3.Value = 0
        ToolStripProgressBar3.Visible = True
        Dim estimated_time_remaining As Double
        Dim batch_est_timer

        batch_flag = True
        ' file_index starts at -1 because it is incremented at the top of each pass, so the first
        ' file handled is index 0.
        Dim file_index As Object = -1
        Do
            file_index = file_index + 1

            If STOP_Batch Then
                ans = MsgBox("Batch processing halted." & vbNewLine & vbNewLine & "Do you want to cancel the batch processing (Yes) or Continue (No)", MsgBoxStyle.Critical + MsgBoxStyle.YesNo, "Batch processing halted")
                If ans = vbYes Then
                    Exit Do
                Else
                    STOP_Batch = False
                End If
            End If

            time1 = Now
            ToolStripStatusLabel8.Text = "Progress (" & file_index + 1 & "/" & InListBox.Items.Count & "):"
            ToolStripProgressBar3.Value = file_index + 1
            Dim x
            Dim y
            x = in_Folder & "\" & InListBox.Items(file_index).ToString
            current_fmdb = x

            x = IO.Path.GetFileNameWithoutExtension(current_fmdb)
            y = out_Folder & "\" & x & ".xlsx"
            If TeltaFen_Mode = 2 Then y = out_Folder & "\" & x & "_teltafen.xlsx"

            ' This check runs before any settings are loaded, so skipped files cost almost
            ' nothing. Only the first output name for the mode is tested.
            If System.IO.File.Exists(y) Then
                If batch_overwrite = False Then GoTo 20
            End If

            ' Settings and the data year are loaded only for files that are not skipped.
            ToolStripStatusLabel9.Visible = True
            ToolStripStatusLabel9.Text = "Processing: " & current_fmdb
            current_MSID = get_current_MSID()
            arable_area = get_arable_area()
            TeltaFen_arable_area = get_TeltaFen_arable_area()
            farm_area = get_farm_area()
            FullSOLVAVOList = get_FullSOLVAVOList()
            WorstBestCase = get_option_ID_from_text(DGV_Options.Rows(8).Cells(1).Value, 4)
            BasicAdvanced = get_BasicAdvanced()
            TeltaFen_SE_Baseline = get_TeltaFen_SE_Baseline()
            current_SOLVAVO_year = get_SOLVAVO_data_version_for_assessments(current_fmdb, -1998)
            If IsNothing(current_SOLVAVO_year) Then current_SOLVAVO_year = default_SOLVAVO_year
            If current_SOLVAVO_year = 0 Then current_SOLVAVO_year = default_SOLVAVO_year
            efadb_version = get_database_version("SOLVAVO data", current_SOLVAVO_year)
            ' No recalculation sits between this point and the export. This is the only step in
            ' the per-file sequence that differs from batch_process_II_III.
            Application.DoEvents()

            Dim exporttemp As Object
            exporttemp = IconDetail
            IconDetail = 3

            'export
            If TeltaFen_Mode = 0 Or TeltaFen_Mode = 1 Then
                ExportGrid.Rows.Clear()
                ExportGrid.Columns.Clear()
                Export_icon_report_table_view_ALL_impacts(ExportGrid, 0, 2, ListBox2)
                x = IO.Path.GetFileNameWithoutExtension(current_fmdb)
                y = out_Folder & "\" & x & ".xlsx"
                batch_excel_export(y, 10)
            End If

            If TeltaFen_Mode = 1 Or TeltaFen_Mode = 2 Then
                ExportGrid.Rows.Clear()
                ExportGrid.Columns.Clear()
                Export_TeltaFen_overview(ExportGrid, 0, 2)
                x = IO.Path.GetFileNameWithoutExtension(current_fmdb)
                y = out_Folder & "\" & x & "_teltafen.xlsx"
                batch_excel_export(y, 12)
            End If

            IconDetail = exporttemp
20:
            time2 = Now
            dif_timespan = time2.Subtract(time1)
            dif_time = dif_timespan.TotalSeconds
            Dim time_sum_string
            time_sum_string = CDbl(dif_time.ToString)

            ' The running total is divided by every file handled so far, skipped ones included.
            ' Quick skips therefore lower the average and the remaining-time estimate.
            time_sum = CDbl(time_sum + time_sum_string)
            estimated_time_remaining = CDbl(time_sum / (file_index + 1))
            batch_est_timer = estimated_time_remaining * (InListBox.Items.Count - (file_index + 1))
            batch_est_timer = CInt(batch_est_timer)
            dif_timespan = TimeSpan.FromSeconds(CDbl(batch_est_timer))
            Dim est_timer As Object
            If batch_est_timer > 60 Then
                est_timer = dif_timespan.TotalMinutes.ToString("0.0")
                If CDbl(est_timer) > 60 Then
                    est_style = "~" & dif_timespan.TotalHours.ToString("0.0") & " hours"
                Else
                    est_style = "~" & dif_timespan.TotalMinutes.ToString("0.0") & " minutes"
                End If
            Else
                est_style = "~" & dif_timespan.TotalSeconds.ToString("0.0") & " seconds"
            End If
            ToolStripStatusLabel10.Text = "Estimated time remaining: " & est_style & " (from " & Now & ")"
            ToolStripStatusLabel10.Visible = True
            ' When the last index is reached the loop ends, and the cleanup below hides the
            ' progress controls and reports completion.
            If file_index = InListBox.Items.Count - 1 Then Exit Do
        Loop
        batch_flag = False
        ToolStripStatusLabel8.Visible = False
        ToolStripProgressBar3.Visible = False
        ToolStripStatusLabel9.Visible = False
        ToolStripStatusLabel10.Visible = False
        Batch_Running = False
        MsgBox("Batch processing complete", MsgBoxStyle.Information, "Batch processing")
    End Sub

End Class
