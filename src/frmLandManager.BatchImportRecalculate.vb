' Builds or refreshes farm assessment files in bulk from an options grid. The user picks input and
' output folders, the matching files in the input folder are listed into InListBox, and a loop
' then walks that list by index. Depending on the routine, it either creates a .solvavo assessment
' from each spreadsheet (optionally recalculating it) or recalculates existing .solvavo files.
' Each pass first sets the form-wide state (current_fmdb, member state, areas, data year) that the
' import and recalculation routines read, so that assignment must come before those calls.
' STOP_Batch is checked only between files, and batch_flag stays true for the length of a loop.
Imports System.IO

Partial Public Class frmLandManager
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only column 2 of rows 0 and 1 opens a folder picker; any other cell does nothing, and every
    ''' click is refused while Batch_Running is true.
    ''' </summary>
    Private Sub DGV_Options_Click(sender As Object, e As EventArgs) Handles DGV_Options.Click
        If Batch_Running = True Then
            MsgBox("Batch processing is still running." & vbCrLf & vbCrLf & "Click on the Stop button to halt the process.", 16, "Cannot proceed")
            Exit Sub
        End If

        'Change the batch input file folder
        If DGV_Options.CurrentCell.ColumnIndex = 2 And DGV_Options.CurrentCell.RowIndex = 0 Then

            Dim fd As New FolderBrowserDialog

            fd.Description = "Input files folder:"
            ' The dialog opens at the input folder saved in the application settings, or at the
            ' desktop when none is stored.
            fd.SelectedPath = GetSetting(Application.ProductName, "Settings", "in_Folder", Environment.GetFolderPath(Environment.SpecialFolder.Desktop))

            If fd.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Input and output folders must differ; on a clash nothing is changed or saved.
                If fd.SelectedPath = out_Folder Then
                    MsgBox("The output folder must be different to the input folder.", MsgBoxStyle.Critical, "Invalid folder")
                    Exit Sub
                Else
                    ' Column 1 shows the path, but in_Folder is what the batch loops read; both it
                    ' and lastpath are saved so the next session starts here.
                    DGV_Options.Rows(0).Cells(1).Value = fd.SelectedPath
                    in_Folder = fd.SelectedPath
                    lastpath = in_Folder
                    SaveSetting(Application.ProductName, "Settings", "lastpath", lastpath)
                    SaveSetting(Application.ProductName, "Settings", "in_Folder", in_Folder)

                    ' The s value of the selected batch mode chooses what to list: modes 0, 1, 4
                    ' and 5 list spreadsheets, and any other mode lists existing .solvavo files.
                    Dim batch_option = DirectCast(ToolStripComboBox5.SelectedItem, ItemData).s

                    If batch_option = 0 Or batch_option = 1 Or batch_option = 4 Or batch_option = 5 Then
                        batch_file_list("*.xlsx")
                    Else
                        batch_file_list("*.solvavo")
                    End If
                End If
            End If

            'Change the batch output file folder
        ElseIf DGV_Options.CurrentCell.ColumnIndex = 2 And DGV_Options.CurrentCell.RowIndex = 1 Then

            Dim fd As New FolderBrowserDialog

            fd.Description = "Output files folder"
            fd.SelectedPath = GetSetting(Application.ProductName, "Settings", "out_Folder", Environment.GetFolderPath(Environment.SpecialFolder.Desktop))

            If fd.ShowDialog = Windows.Forms.DialogResult.OK Then
                If fd.SelectedPath = in_Folder Then
                    MsgBox("The output folder must be different to the input folder.", MsgBoxStyle.Critical, "Invalid folder")
                    Exit Sub
                Else
                    ' Unlike the input folder, choosing an output folder does not refresh
                    ' InListBox.
                    DGV_Options.Rows(1).Cells(1).Value = fd.SelectedPath
                    out_Folder = fd.SelectedPath
                    lastpath = out_Folder
                    SaveSetting(Application.ProductName, "Settings", "lastpath", lastpath)
                    SaveSetting(Application.ProductName, "Settings", "out_Folder", out_Folder)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Replaces the contents of InListBox with the names of files in in_Folder that match the
    ''' wildcard tp (for example "*.xlsx"), in the order GetFiles returns them. Both batch loops
    ''' call it first, so the list they process always reflects the folder at the start of the run.
    ''' </summary>
    Sub batch_file_list(ByVal tp)

        Dim dirInfo As New DirectoryInfo(in_Folder)
        Dim finfo() As System.IO.FileInfo = dirInfo.GetFiles(tp)

        'clear the listbox
        InListBox.Items.Clear()

        'process the files
        For Each f As FileInfo In finfo

            'add file to listbox
            ' The name only: Mono's FileInfo.ToString gives the full path where .NET gives the name
            ' that GetFiles listed, and the batch loops join in_Folder to it.
            InListBox.Items.Add(f.Name)

        Next f
        ToolStripStatusLabel4.Text = "Number of files: " & InListBox.Items.Count
    End Sub

    ''' <summary>
    ''' Creates one assessment per spreadsheet and, when tp is 2, also recalculates its impact. When
    ''' option row 9 is "Yes", the folder must hold exactly one spreadsheet, and the entries that
    ''' excel_single_input_file_farms_count leaves in InListBox become the work list, each giving
    ''' the base name of one assessment.
    ''' </summary>
    Sub batch_process_I(ByVal tp)

        Dim dT As Double, T As Double = 0

        Cursor.Current = Cursors.WaitCursor

        Dim t1
        Dim t2
        Dim t3
        Dim file_count
        Dim msg_result
        Dim file_name
        Dim solvavo_file
        Dim time_left
        Static time_of_first_file As DateTime
        Static time_of_latest_file As DateTime
        Dim final_filename = ""
        Dim TS As TimeSpan
        Dim TS2 As TimeSpan
        Dim mins
        Dim dt3
        ' Only the exact text "Yes" turns on single-input mode; any other value, including empty,
        ' means one spreadsheet per assessment.
        Dim smart_opts = DGV_Options.Rows(9).Cells(1).Value

        'Find the 'single input file' flag
        If smart_opts = "Yes" Then
            t1 = True
        Else
            t1 = False
        End If

        'List the files to convert
        batch_file_list("*.xlsx")

        'Exit if there are no files in the input folder
        If InListBox.Items.Count = 0 Then
            MsgBox("No input files could be found", 16, "Cannot proceed")
            Cursor.Current = Cursors.Default
            Exit Sub
        End If

        ToolStripStatusLabel8.Text = "Progress (0/" & InListBox.Items.Count & "):"

        'Get data from first file in case 'single input file' flag is true
        If t1 = True Then

            'Get number of files
            If InListBox.Items.Count > 1 Then
                MsgBox("'Single input file' has been selected, but there is more than one file in the input folder.", 16, "Cannot proceed")
                Cursor.Current = Cursors.Default
                Exit Sub
            End If

            'Scan file and get data
            final_filename = in_Folder & "\" & CStr(InListBox.Items.Item(0).ToString)
            ' The list is cleared before scanning, so the count check below only passes if the
            ' scan refilled InListBox.
            InListBox.Items.Clear()
            ToolStripStatusLabel4.Text = "Scanning single file for data to be imported..."
            file_count = excel_single_input_file_farms_count(final_filename)
            ToolStripStatusLabel4.Text = "Number of files: " & file_count
            If InListBox.Items.Count = 0 Then 'no farms found in the single input file
                MsgBox("No input files could be found", 16, "Cannot proceed")
                Cursor.Current = Cursors.Default
                Exit Sub
            End If
        End If

        ToolStripStatusLabel8.Visible = True
        ToolStripProgressBar3.Maximum = InListBox.Items.Count
        ToolStripProgressBar3.Step = 1
        ToolStripProgressBar3.Value = 0
        ToolStripProgressBar3.Visible = True
        batch_flag = True
        ' i starts at -1 because it is incremented at the top of the loop, so the first pass
        ' handles entry 0.
        Dim i = -1

        While 1 > 0

            i = i + 1

            ' MsgBox style 16 + 4 shows Yes and No buttons; 6 is Yes, which leaves the loop
            ' through the normal cleanup. No clears the flag and carries on with the current file.
            If STOP_Batch = True Then
                msg_result = MsgBox("Batch processing halted." & vbCrLf & vbCrLf & "Do you want to cancel the batch processing (Yes) or Continue (No)", 16 + 4, "Batch processing halted")
                If msg_result = 6 Then Exit While
                STOP_Batch = False
            End If

            'Get process start time
            time_of_first_file = Now

            'Update progress bars
            ToolStripStatusLabel8.Text = "Progress (" & i + 1 & "/" & InListBox.Items.Count & "):"
            ToolStripProgressBar3.Value = i + 1


            'Get file path
            t2 = in_Folder & "\" & CStr(InListBox.Items.Item(i).ToString)

            ToolStripStatusLabel9.Visible = True
            ToolStripStatusLabel9.Text = "Processing: " & t2

            'Get filename
            file_name = Path.GetFileNameWithoutExtension(t2)
            ' The assessment is written beside its source with the same base name, e.g. farm1.xlsx
            ' becomes farm1.solvavo; in single-input mode the name comes from the farm entry
            ' instead.
            solvavo_file = in_Folder & "\" & file_name & ".solvavo"

            'Delete file if already exists
            If File.Exists(solvavo_file) = True Then
                ' With overwrite off, an existing assessment is left untouched. The jump still
                ' passes through the timing code, so skipped files count toward the average time.
                If batch_overwrite = False Then
                    GoTo skip_file
                Else
                    File.Delete(solvavo_file)
                End If
            End If

            'Create new solvavo
            Call CreateNewMDB(solvavo_file, 64, 2)

            'Set file settings
            current_fmdb = solvavo_file
            current_MSID = default_MSID
            arable_area = 0
            TeltaFen_arable_area = 0
            farm_area = 0
            FullSOLVAVOList = default_FullSOLVAVOList
            WorstBestCase = default_WorstBestCase
            BasicAdvanced = default_BasicAdvanced
            TeltaFen_SE_Baseline = default_TeltaFen_SE_Baseline
            current_SOLVAVO_year = latest_SOLVAVO_year
            store_file_settings(solvavo_file)
            set_SOLVAVO_data_version_for_assessments(solvavo_file)

            'Import data
            If t1 = True Then
                excel_import(final_filename, 2, file_name)
            Else
                excel_import(t2, 1, "")
            End If

            'Recalculate impact
            If tp = 2 Then
                ' The data year stored in the new file selects the SOLVAVO database version;
                ' Nothing and 0 both fall back to default_SOLVAVO_year.
                current_SOLVAVO_year = get_SOLVAVO_data_version_for_assessments(current_fmdb, -1998)
                If IsNothing(current_SOLVAVO_year) Then
                    current_SOLVAVO_year = default_SOLVAVO_year
                End If
                If current_SOLVAVO_year = 0 Then
                    current_SOLVAVO_year = default_SOLVAVO_year
                End If
                efadb_version = get_database_version("SOLVAVO data", current_SOLVAVO_year)
                ' DoEvents lets the form repaint the progress and take a Stop click before the
                ' long recalculation starts.
                Application.DoEvents()
                recalculate_impact_all()
                Cursor.Current = Cursors.WaitCursor
            End If

skip_file:

            'Get process end time
            time_of_latest_file = Now

            'Get time taken to process file
            TS = time_of_latest_file.Subtract(time_of_first_file)
            t3 = CDbl(TS.TotalSeconds.ToString)
            ' T sums the elapsed seconds of every file handled so far, skipped ones included.
            T = T + t3

            'Get estimated time remaining
            dT = T / (i + 1)
            ' Remaining time is the mean seconds per file times the files left. Example: after 4
            ' of 10 files with T = 20, dT = 5 and 6 files remain, giving 30 s, shown as "~30.0
            ' seconds". 150 s would read "~2.5 minutes", and anything over 60 minutes is shown in
            ' hours.
            time_left = dT * (InListBox.Items.Count - (i + 1))
            ' CInt rounds to whole seconds, using banker's rounding on .5, before the value is
            ' formatted.
            time_left = CInt(time_left)
            TS2 = TimeSpan.FromSeconds(time_left)
            If time_left > 60 Then
                mins = TS2.TotalMinutes.ToString("0.0")
                If CDbl(mins) > 60 Then
                    dt3 = "~" & TS2.TotalHours.ToString("0.0") & " hours"
                Else
                    dt3 = "~" & TS2.TotalMinutes.ToString("0.0") & " minutes"
                End If
            Else
                dt3 = "~" & TS2.TotalSeconds.ToString("0.0") & " seconds"
            End If
            If tp = 2 Then
                ToolStripStatusLabel10.Text = "Estimated time remaining: " & dt3 & " (from " & Now & ")"
            Else
                ToolStripStatusLabel10.Text = "Estimated time remaining: " & dt3 & " (from " & Now & ")"
            End If
            ToolStripStatusLabel10.Visible = True

            ' Leaving after the last index means each listed entry is handled exactly once.
            If i = InListBox.Items.Count - 1 Then
                Exit While
            End If

        End While

        ' Runs both after the last file and after a cancel. It hides the progress controls and
        ' clears batch_flag and Batch_Running so the folder options can be changed again.
        batch_flag = False
        ToolStripStatusLabel8.Visible = False
        ToolStripProgressBar3.Visible = False
        ToolStripStatusLabel9.Visible = False
        ToolStripStatusLabel10.Visible = False
        Cursor.Current = Cursors.Default
        Batch_Running = False
        MsgBox("Batch processing complete", 64, "Batch processing")

    End Sub

    ''' <summary>
    ''' Recalculates the impact of existing assessment files in place, with no import. Unlike
    ''' batch_process_I, the worst/best case setting comes from option row 8, and the member state,
    ''' the areas and the data year are read from each file (the recalculation stores them again).
    ''' </summary>
    Sub batch_process_II_only()

        Cursor.Current = Cursors.WaitCursor

        Dim t2
        Dim T As Double = 0
        Dim dT As Double
        Dim TS As TimeSpan
        Dim TS2 As TimeSpan
        Dim mins
        Dim dt3
        Dim t3
        Dim t1
        Static time_of_first_file As DateTime
        Static time_of_latest_file As DateTime
        Dim final_filename

        'List the files to convert
        batch_file_list("*.solvavo")

        'Exit if there are no files in the input folder
        If InListBox.Items.Count = 0 Then
            MsgBox("No input files could be found", 16, "Cannot proceed")
            Cursor.Current = Cursors.Default
            Exit Sub
        End If

        ToolStripStatusLabel8.Text = "Progress (0/" & InListBox.Items.Count & "):"
        ToolStripStatusLabel8.Visible = True
        ToolStripProgressBar3.Maximum = InListBox.Items.Count
        ToolStripProgressBar3.Step = 1
        ToolStripProgressBar3.Value = 0
        ToolStripProgressBar3.Visible = True
        batch_flag = True
        Dim i = -1

        While 1 > 0

            i = i + 1

            If STOP_Batch = True Then
                t2 = MsgBox("Batch processing halted." & vbCrLf & vbCrLf & "Do you want to cancel the batch processing (Yes) or Continue (No)", 16 + 4, "Batch processing halted")
                If t2 = 6 Then Exit While
                STOP_Batch = False
            End If

            'Get process start time
            time_of_first_file = Now

            'Update progress bars
            ToolStripStatusLabel8.Text = "Progress (" & i + 1 & "/" & InListBox.Items.Count & "):"
            ToolStripProgressBar3.Value = i + 1


            'Get file path
            final_filename = in_Folder & "\" & CStr(InListBox.Items.Item(i).ToString)

            ToolStripStatusLabel9.Visible = True
            ToolStripStatusLabel9.Text = "Processing: " & final_filename

            'Set file settings
            current_fmdb = final_filename
            ' These getters take no argument and rely on current_fmdb having been set on the line
            ' above, so reordering these lines would read values from the previous file.
            current_MSID = get_current_MSID()
            arable_area = get_arable_area()
            TeltaFen_arable_area = get_TeltaFen_arable_area()
            farm_area = get_farm_area()
            FullSOLVAVOList = default_FullSOLVAVOList
            ' The worst/best case text in option row 8 is turned into an ID once per file, so
            ' every file in the run uses the same setting.
            WorstBestCase = get_option_ID_from_text(DGV_Options.Rows(8).Cells(1).Value, 4)
            BasicAdvanced = default_BasicAdvanced
            TeltaFen_SE_Baseline = default_TeltaFen_SE_Baseline
            ' The data year stored in the file decides which SOLVAVO database version is used for its
            ' recalculation.
            current_SOLVAVO_year = get_SOLVAVO_data_version_for_assessments(current_fmdb, -1998)

            ' As in batch_process_I, a missing or zero year falls back to default_SOLVAVO_year
            ' before the database version is looked up.
            If IsNothing(current_SOLVAVO_year) Then
                current_SOLVAVO_year = default_SOLVAVO_year
            End If
            If current_SOLVAVO_year = 0 Then
                current_SOLVAVO_year = default_SOLVAVO_year
            End If
            efadb_version = get_database_version("SOLVAVO data", current_SOLVAVO_year)

            'Recalculate impact
            Application.DoEvents()
            recalculate_impact_all()
            Cursor.Current = Cursors.WaitCursor

            'Get process end time
            time_of_latest_file = Now

            'Get time taken to process file
            TS = time_of_latest_file.Subtract(time_of_first_file)
            t3 = CDbl(TS.TotalSeconds.ToString)
            T = T + t3

            'Get estimated time remaining
            dT = T / (i + 1)
            ' The same average-based estimate as in batch_process_I, for example 3 files left at
            ' 40 s each gives 120 s, shown as "~2.0 minutes".
            t1 = dT * (InListBox.Items.Count - (i + 1))
            t1 = CInt(t1)
            TS2 = TimeSpan.FromSeconds(t1)
            If t1 > 60 Then
                mins = TS2.TotalMinutes.ToString("0.0")
                If CDbl(mins) > 60 Then
                    dt3 = "~" & TS2.TotalHours.ToString("0.0") & " hours"
                Else
                    dt3 = "~" & TS2.TotalMinutes.ToString("0.0") & " minutes"
                End If
            Else
                dt3 = "~" & TS2.TotalSeconds.ToString("0.0") & " seconds"
            End If
            ToolStripStatusLabel10.Text = "Estimated time remaining: " & dt3 & " (from " & Now & ")"
            ToolStripStatusLabel10.Visible = True

            If i = InListBox.Items.Count - 1 Then
                Exit While
            End If

        End While

        ' The shared cleanup also runs after a cancel, so Batch_Running is cleared either way.
        batch_flag = False
        ToolStripStatusLabel8.Visible = False
        ToolStripProgressBar3.Visible = False
        ToolStripStatusLabel9.Visible = False
        ToolStripStatusLabel10.Visible = False
        Cursor.Current = Cursors.Default
        Batch_Running = False
        MsgBox("Batch processing complete", 64, "Batch processing")

    End Sub

End Class
