' Builds a per-region comparison grid in DGV_Analysis from Excel output workbooks, one row per
' workbook. Setup runs in order: the checks, then the column layout, then one Excel instance that
' is reused for every file. Each impact column's name encodes its impact id before a "~". The read
' loop parses that id back out of the name to pick a worksheet row and column and to pick the
' target cell. The shared routine_running flag blocks a second run while one is in progress, and
' it is cleared on success and in the Catch path.
Imports System.IO
Imports Microsoft.Office.Interop

Partial Public Class frmImpTemp
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the whole analysis on the UI thread: validate, lay out columns, read every listed
    ''' workbook through Excel interop, then optionally compute an area index relative to the
    ''' largest feature area.
    ''' </summary>
    Private Sub ToolStripButton9_Click(sender As Object, e As EventArgs) Handles ToolStripButton9.Click

        'Get to analysing results from the selected output folders
        'All files in one folder identical except filenames which denote what adaptation class we're looking at
        'Filter for our impact. Get which adaptations happen.

        If routine_running = True Then
            MsgBox("Please wait for the current process to complete.", MsgBoxStyle.Critical, "Cannot proceed")
            Exit Sub
        End If

        ' Both menu options are read once, so changing them mid-run has no effect on this pass.
        Dim TOSCA_Calculation As Boolean = IncludeOSCARAdaptationVulnerabilityClassesInOutputToolStripMenuItem.Checked
        Dim TwoFoldersAnalysis As Boolean = TwoInputFoldersToolStripMenuItem.Checked

        ' These locals have no type, so they are Object and late-bound; impact, for example, holds
        ' an id, then a column name string, then an integer parsed from it.
        Dim filenames, area, col_counter, col_index, impact
        Dim temp_item, index, current_row
        Dim possible_impact, possible_neg_impact, possible_pos_impact, impact_name, row_index
        Dim adapt_name
        Dim oApp As Excel.Application
        Dim oBook As Excel.Workbook
        Dim oSheet As Excel.Worksheet

        Dim min_area

        'First dim in the acceptable columns
        Dim NUTS3_Columns() As Boolean

        Dim imp_found As Boolean
        Dim ite As Integer

        imp_found = False

        'Check an impact has actually been selected
        ite = -1
        ' Stops at the first checked item; imp_found only records whether any item is checked at
        ' all.
        Do
            ite += 1
            If CheckedListBox1.GetItemCheckState(ite) = Windows.Forms.CheckState.Checked Then
                imp_found = True
                Exit Do
            End If
            If ite = CheckedListBox1.Items.Count - 1 Then Exit Do
        Loop
        If imp_found = False Then
            MsgBox("Please select one or more impacts by checking items on the list.", MsgBoxStyle.Critical, "Cannot proceed")
            Exit Sub
        End If

        ' The first folder is always needed; the second is only needed when two-folder mode is on.
        If IsNothing(analysis_Folder_1) Then
            MsgBox("Please select a folder in which the output files are located.", MsgBoxStyle.Critical, "Cannot proceed: no valid folder selected")
            Exit Sub
        End If

        If TwoFoldersAnalysis = True Then
            If IsNothing(analysis_Folder_2) Then
                MsgBox("Please select a second folder in which the output files are located.", MsgBoxStyle.Critical, "Cannot proceed: no valid second folder selected")
                Exit Sub
            End If
        End If

        'Search out_list for files called up by getAdapt TIDs
        current_TID = CType(ToolStripComboBox1.SelectedItem, ItemData).s

        ' out_file_list is given an xlsx pattern, and the rest of the method reads the resulting
        ' file names from OutListBox by index.
        out_file_list("*.xlsx")


        If OutListBox.Items.Count = 0 Then
            MsgBox("No files found to retrieve data. Please check that you have selected the correct folder and it contains files exported from the SOLVAVO Calculator software.", MsgBoxStyle.Critical, "Cannot proceed")
            Exit Sub
        End If

        ' Set only after every early exit above, so a rejected click never leaves the flag stuck
        ' on.
        routine_running = True

        ' Any failure inside closes Excel, releases the COM references, clears the flag and
        ' rethrows.
        Try
        DGV_Analysis.Rows.Clear()
        DGV_Analysis.Columns.Clear()
        ' Column order matters: NUTS3 is index 0, Feature area 1, the optional Area Index 2, then
        ' the class columns, then the impact columns. The read loops compute their starting index
        ' from this layout.
        DGV_Analysis.Columns.Add("NUTS3", "NUTS3")
        DGV_Analysis.Columns.Add("Feature area", "Feature area")

        If CalculateAreaIndexToolStripMenuItem.Checked = True Then DGV_Analysis.Columns.Add("Area Index", "Area Index")

        ' Flags are indexed directly by impact id (0 to 100) and mark which class columns exist,
        ' so later rows only fill columns that were added.
        ReDim NUTS3_Columns(100)

        ' col_counter counts the class columns so the read loops can skip past them; impact 40
        ' adds two.
        col_counter = 0

        'OSCAR placeholder
        If current_TID = 4 Then
            ' Do nowt
            ' This screws up the analysis for now
        Else

            ' Turns out we need this for any analysis.
            If TOSCA_Calculation = True Then

                'Add columns and store to array
                ite = -1
                ' Walks every list item, checked or not, so the class columns depend on which ids
                ' the list contains rather than on the ticks.
                Do
                    ite += 1
                    impact = CType(CheckedListBox1.Items.Item(ite), ItemData).s
                    If impact = 29 Then
                        DGV_Analysis.Columns.Add("Water provision", "Water provision")
                        col_counter += 1
                        NUTS3_Columns(29) = True
                    End If

                    If impact = 40 Then
                        DGV_Analysis.Columns.Add("Dilution", "Dilution")
                        col_counter += 1
                        DGV_Analysis.Columns.Add("Filtration", "Filtration")
                        col_counter += 1
                        NUTS3_Columns(40) = True
                    End If

                    If impact = 52 Then
                        DGV_Analysis.Columns.Add("Flooding", "Flooding")
                        col_counter += 1
                        NUTS3_Columns(52) = True
                    End If

                    If impact = 60 Then
                        DGV_Analysis.Columns.Add("Soil erosion", "Soil erosion")
                        col_counter += 1
                        NUTS3_Columns(60) = True
                    End If

                    If impact = 68 Then
                        DGV_Analysis.Columns.Add("Pollination", "Pollination")
                        col_counter += 1
                        NUTS3_Columns(68) = True
                    End If

                    If ite = CheckedListBox1.Items.Count - 1 Then Exit Do
                Loop

            End If

        End If

        ' Set progress bar to current operation
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        ToolStripStatusLabel2.Visible = True
        ToolStripProgressBar1.Visible = True

        ToolStripStatusLabel2.Text = "Importing data..."
        ToolStripProgressBar1.Value = 0
        ' One progress step per listed file, including files that are later skipped.
        ToolStripProgressBar1.Maximum = OutListBox.Items.Count


        ' Under TID 4, each checked impact gets columns named "<id>~ (Worst)" (and "<id>~ (Best)"
        ' in two-folder mode) with no sign prefix; the header shows the item text.
        If current_TID = 4 Then

            ite = -1
            Do
                ite += 1
                If CheckedListBox1.GetItemCheckState(ite) = Windows.Forms.CheckState.Checked Then
                    area = CInt(CType(CheckedListBox1.Items.Item(ite), ItemData).s)
                    impact = CheckedListBox1.Items.Item(ite).ToString

                    If TwoFoldersAnalysis = True Then
                        DGV_Analysis.Columns.Add(area & "~ (Worst)", impact & " (Worst)")
                        DGV_Analysis.Columns.Add(area & "~ (Best)", impact & " (Best)")
                    Else
                        DGV_Analysis.Columns.Add(area & "~ (Worst)", impact)
                    End If

                End If
                If ite = CheckedListBox1.Items.Count - 1 Then
                    Exit Do
                End If
            Loop

        Else

            ' Other TIDs get a negative and a positive column per impact. For id 12 the names are
            ' "-12~ (Worst)" and "+12~ (Worst)", plus the matching "(Best)" pair when two folders
            ' are used.
            ite = -1
            Do
                ite += 1
                If CheckedListBox1.GetItemCheckState(ite) = Windows.Forms.CheckState.Checked Then
                    area = CInt(CType(CheckedListBox1.Items.Item(ite), ItemData).s)
                    impact = CheckedListBox1.Items.Item(ite).ToString

                    If TwoFoldersAnalysis = True Then
                        DGV_Analysis.Columns.Add("-" & area & "~ (Worst)", impact & "- Negative (Worst)")
                        DGV_Analysis.Columns.Add("+" & area & "~ (Worst)", impact & "- Positive (Worst)")
                        DGV_Analysis.Columns.Add("-" & area & "~ (Best)", impact & "- Negative (Best)")
                        DGV_Analysis.Columns.Add("+" & area & "~ (Best)", impact & "- Positive (Best)")
                    Else
                        DGV_Analysis.Columns.Add("-" & area & "~ (Worst)", impact & "- Negative")
                        DGV_Analysis.Columns.Add("+" & area & "~ (Worst)", impact & "- Positive")
                    End If

                End If
                If ite = CheckedListBox1.Items.Count - 1 Then
                    Exit Do
                End If
            Loop

        End If

        'Start work with Excel
        oApp = CreateObject("Excel.Application")
        ' Despite its name, min_area ends up holding the largest scaled feature area; it starts at
        ' 0 and only grows.
        min_area = 0

        ite = -1

        Do

            ite += 1

            ' The bare file name is used as the region code for the row label and for every lookup
            ' below.
            filenames = Path.GetFileNameWithoutExtension(OutListBox.Items(ite).ToString)

            'Fix naming for OSCAR
            If current_TID = 4 Then
                ' Under TID 4 only "_teltafen" files are used, and other TIDs skip them. Skipped
                ' files get no grid row, so the row count can be below the file count.
                index = InStr(filenames, "_teltafen")
                If index = 0 Then
                    oBook = Nothing
                    oSheet = Nothing
                    GoTo NextFile
                Else
                    ' Strips "_teltafen" and everything after it to get the region name. For
                    ' "AB12_teltafen" InStr gives 5 and the substring is "AB12".
                    filenames = filenames.substring(0, index - 1)
                End If
            Else
                ' Outside TID 4 the "_teltafen" files are skipped, which also leaves them without
                ' a row.
                index = InStr(filenames, "_teltafen")
                If index <> 0 Then
                    oBook = Nothing
                    oSheet = Nothing
                    GoTo NextFile
                End If
            End If

            'Add row to table for NUTS3 area
            DGV_Analysis.Rows.Add()
            ' The row just added is the last one, so its index is Count - 1.
            current_row = DGV_Analysis.Rows.Count - 1
            DGV_Analysis.Rows(current_row).Cells("NUTS3").Value = filenames

            ' The looked-up area is scaled by 0.05 both for display and for the running maximum
            ' used by the area index.
            area = get_NUTS3_area_data(filenames, 2)
            DGV_Analysis.Rows(current_row).Cells("Feature area").Value = area * 0.05

            'Keep the largest feature area as base size in index calc
            If area * 0.05 > min_area Then min_area = area * 0.05

            ' Each class value comes from the same lookup with a class-specific column name and a
            ' fixed multiplier (1, 1.429, 10, 1.786 or 2).
            If NUTS3_Columns(29) = True Then
                area = get_NUTS3_data_efadb(filenames, "Adaptation RVC Water provision", "Class")
                DGV_Analysis.Rows(current_row).Cells("Water provision").Value = area * 1
            End If

            If NUTS3_Columns(40) = True Then
                area = get_NUTS3_data_efadb(filenames, "Adaptation RVC Dilution", "Class")
                DGV_Analysis.Rows(current_row).Cells("Dilution").Value = area * 1

                area = get_NUTS3_data_efadb(filenames, "Adaptation RVC Filtration", "Class")
                DGV_Analysis.Rows(current_row).Cells("Filtration").Value = area * 1.429
            End If

            If NUTS3_Columns(52) = True Then
                area = get_NUTS3_data_efadb(filenames, "Adaptation RVC Flooding", "Class")
                DGV_Analysis.Rows(current_row).Cells("Flooding").Value = area * 10
            End If

            If NUTS3_Columns(60) = True Then
                area = get_NUTS3_data_efadb(filenames, "Adaptation RVC Soil Erosion", "Class")
                DGV_Analysis.Rows(current_row).Cells("Soil erosion").Value = area * 1.786
            End If

            If NUTS3_Columns(68) = True Then
                area = get_NUTS3_data_efadb(filenames, "Adaptation RVC Pollination", "Class")
                DGV_Analysis.Rows(current_row).Cells("Pollination").Value = area * 2
            End If

            ' The workbook is opened by joining folder 1 with the listed file name.
            adapt_name = analysis_Folder_1 & "\" & OutListBox.Items(ite).ToString

            'Open corresponding workbook and read the impact values into the table
            oBook = oApp.Workbooks.Open(adapt_name)

            ' Activate is required because the reads below go through oApp.Cells, which addresses
            ' the application's active sheet rather than oSheet.
            oSheet = oBook.Worksheets(1)
            oSheet.Activate()

            ' Points one before the first impact column, since the loop increments before reading.
            ' With Area Index on and Dilution plus Filtration added, col_counter is 2, col_index
            ' starts at 4 and the first read is column 5.
            If CalculateAreaIndexToolStripMenuItem.Checked = True Then
                col_index = col_counter + 2
            Else
                col_index = col_counter + 1
            End If

            Do
                col_index += 1

                ' Parses the id from the column name. For "-12~ (Worst)", InStr finds "~" at 4,
                ' the substring is "-12" and CInt gives -12. A "+" prefix parses to a positive id.
                impact = DGV_Analysis.Columns.Item(col_index).name

                index = InStr(impact, "~")
                temp_item = impact.substring(0, index - 1)

                impact = CInt(temp_item)

                If current_TID = 4 Then

                    possible_impact = Nothing

                    ' Under TID 4, the id alone decides the target, so every impact column, Worst
                    ' or Best, writes into that id's "(Worst)" cell.
                    possible_impact = CStr(impact) & "~ (Worst)"
                    impact = Math.Abs(impact)

                    impact_name = get_TeltaFen_impact_details(impact, 1)

                    row_index = 0

                    ' Maps TeltaFen impact ids 1–9 to worksheet rows; the value is read from column
                    ' 2.
                    If impact = 1 Then row_index = 10
                    If impact = 2 Then row_index = 9
                    If impact = 3 Then row_index = 6
                    If impact = 4 Then row_index = 7
                    If impact = 5 Then row_index = 3
                    If impact = 6 Then row_index = 5
                    If impact = 7 Then row_index = 12
                    If impact = 8 Then row_index = 8
                    If impact = 9 Then row_index = 4

                    ' TeltaFen values are read from column 2 of the mapped row.
                    If Not IsNothing(possible_impact) Then DGV_Analysis.Rows(current_row).Cells(possible_impact).Value = oApp.Cells(row_index, 2).value

                Else


                    possible_neg_impact = Nothing
                    possible_pos_impact = Nothing

                    ' The sign picks the target cell and the sheet column: negative ids fill "-id~
                    ' (Worst)" from column 5, and positive ids fill "+id~ (Worst)" from column 6.
                    ' In two-folder mode the loop also visits the Best columns, whose ids lead
                    ' back to these same Worst cells, so those cells are written again with the
                    ' same sheet values.
                    If impact > 0 Then
                        possible_pos_impact = CStr("+" & impact) & "~ (Worst)"
                    Else
                        possible_neg_impact = CStr(impact) & "~ (Worst)"
                    End If

                    impact = Math.Abs(impact)
                    impact_name = get_impact_name_central(impact, current_TID, 2)
                    impact_name = Replace(impact_name, "&", "and")
                    row_index = 0

                    ' The worksheet row for a non-TeltaFen impact comes from
                    ' get_impact_name_central with selector 4, looked up by the id's absolute
                    ' value.
                    row_index = get_impact_name_central(impact, current_TID, 4)

                    If Not IsNothing(possible_neg_impact) Then DGV_Analysis.Rows(current_row).Cells(possible_neg_impact).Value = oApp.Cells(row_index, 5).value
                    If Not IsNothing(possible_pos_impact) Then DGV_Analysis.Rows(current_row).Cells(possible_pos_impact).Value = oApp.Cells(row_index, 6).value

                End If


                ' The loop runs up to the last grid column, so every impact column is visited once
                ' per workbook.
                If col_index = DGV_Analysis.Columns.Count - 1 Then
                    Exit Do
                End If
            Loop

            ' Closed before the next file so only one workbook per folder is open at a time.
            oBook.Close()


            If TwoFoldersAnalysis = True Then

                ' The second folder is matched by the same file name, and its values go into the
                ' "(Best)" columns.
                adapt_name = analysis_Folder_2 & "\" & OutListBox.Items(ite).ToString

                ' If the file is missing from folder 2, that row's Best cells stay empty and no
                ' error is raised.
                If File.Exists(adapt_name) Then

                    'Open corresponding workbook and read the impact values into the table
                    oBook = oApp.Workbooks.Open(adapt_name)

                    oSheet = oBook.Worksheets(1)
                    oSheet.Activate()

                    If CalculateAreaIndexToolStripMenuItem.Checked = True Then
                        col_index = col_counter + 2
                    Else
                        col_index = col_counter + 1
                    End If

                    Do
                        col_index += 1

                        ' The same parsing as the first pass, but the targets carry "(Best)", so
                        ' each visited column writes into the Best cell of its id and sign.
                        impact = DGV_Analysis.Columns.Item(col_index).name

                        index = InStr(impact, "~")
                        temp_item = impact.substring(0, index - 1)

                        impact = CInt(temp_item)

                        If current_TID = 4 Then

                            possible_impact = Nothing

                            possible_impact = CStr(impact) & "~ (Best)"
                            impact = Math.Abs(impact)

                            impact_name = get_TeltaFen_impact_details(impact, 1)

                            row_index = 0

                            If impact = 1 Then row_index = 10
                            If impact = 2 Then row_index = 9
                            If impact = 3 Then row_index = 6
                            If impact = 4 Then row_index = 7
                            If impact = 5 Then row_index = 3
                            If impact = 6 Then row_index = 5
                            If impact = 7 Then row_index = 12
                            If impact = 8 Then row_index = 8
                            If impact = 9 Then row_index = 4

                            If Not IsNothing(possible_impact) Then DGV_Analysis.Rows(current_row).Cells(possible_impact).Value = oApp.Cells(row_index, 2).value

                        Else


                            possible_neg_impact = Nothing
                            possible_pos_impact = Nothing

                            If impact > 0 Then
                                possible_pos_impact = CStr("+" & impact) & "~ (Best)"
                            Else
                                possible_neg_impact = CStr(impact) & "~ (Best)"
                            End If

                            impact = Math.Abs(impact)
                            impact_name = get_impact_name_central(impact, current_TID, 2)
                            impact_name = Replace(impact_name, "&", "and")
                            row_index = 0

                            row_index = get_impact_name_central(impact, current_TID, 4)

                            If Not IsNothing(possible_neg_impact) Then DGV_Analysis.Rows(current_row).Cells(possible_neg_impact).Value = oApp.Cells(row_index, 5).value
                            If Not IsNothing(possible_pos_impact) Then DGV_Analysis.Rows(current_row).Cells(possible_pos_impact).Value = oApp.Cells(row_index, 6).value

                        End If


                        If col_index = DGV_Analysis.Columns.Count - 1 Then
                            Exit Do
                        End If
                    Loop

                    oBook.Close()

                End If

            End If

NextFile:
            ' Skipped files jump here as well, so the progress bar advances for every listed file.
            ToolStripProgressBar1.Value = ite

            If ite = OutListBox.Items.Count - 1 Then
                Exit Do
            End If

        Loop
        Catch
            ' Cleanup mirrors the success path, and Throw rethrows the original exception to the
            ' caller.
            routine_running = False
            If oApp IsNot Nothing Then oApp.Quit()
            ReleaseObject(oSheet)
            ReleaseObject(oBook)
            ReleaseObject(oApp)
            oSheet = Nothing
            oBook = Nothing
            oApp = Nothing
            Throw
        End Try

        ' Excel is quit here only when the loop finishes without an exception; the Catch path
        ' quits it itself.
        oApp.Quit()

        If CalculateAreaIndexToolStripMenuItem.Checked = True Then
            'Now can calculate area index.
            If DGV_Analysis.Rows.Count > 0 Then

                DGV_Analysis.Visible = False

                row_index = -1
                Do
                    row_index += 1
                    ' Each row's index is its feature area as a percentage of the largest one.
                    ' With a largest area of 200, a row of 50 gets 25, and the largest row gets
                    ' 100.
                    DGV_Analysis.Rows(row_index).Cells("Area Index").Value = ((CDbl(DGV_Analysis.Rows(row_index).Cells("Feature area").Value) / min_area) * 100)
                    If row_index = DGV_Analysis.Rows.Count - 1 Then Exit Do
                Loop

                DGV_Analysis.Visible = True

            End If
        End If

        ' The COM references are released and cleared so the Excel process is not held open after
        ' Quit.
        ReleaseObject(oSheet)
        ReleaseObject(oBook)
        ReleaseObject(oApp)

        oSheet = Nothing
        oBook = Nothing
        oApp = Nothing

        ' Reset visuals
        System.Windows.Forms.Cursor.Current = Cursors.Default
        ToolStripStatusLabel2.Visible = False
        ToolStripProgressBar1.Visible = False

        ' The flag is cleared only after cleanup, so a new run cannot start while Excel objects
        ' are still being released.
        routine_running = False

        MsgBox("Data retrieval complete", MsgBoxStyle.Information, "Data import")

    End Sub


End Class
