' Handles the batch-processing options grid of the land manager form, plus a map-click way of
' filling a land parameter cell. geobutton_old works from the current cell of either the
' single-land grid or the group grid. It opens the click-map dialog and writes the picked value
' back, converting it to a class when the parameter needs one. Then it either saves at once or
' marks the data unsaved. intialise_BP_DGV_Options builds ten option rows in a fixed order from
' stored settings, setup_BP_DGV_Options shows the subset a batch option needs by row index, and
' DGV_Options_CellBeginEdit turns an option's text cell into a choice list when editing starts.
' in_Folder, out_Folder and Batch_Running are shared by all three.
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Data.OleDb
Imports System.IO
Imports System.Drawing.Drawing2D

Partial Public Class frmLandManager
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The branch is chosen by DGV_Single.Visible. current_Map is set before the dialog opens, and
    ''' map_cancel, map_value_number and map_value_text are read after it closes, so that order must
    ''' hold in both branches.
    ''' </summary>
    Sub geobutton_old()
        Dim clickmap_form As New frmClickMap
        Cursor.Current = Cursors.WaitCursor
        Dim PID As Object
        Dim row
        Dim column
        Dim land_ID
        Dim YearNo
        Dim CMC As Object
        Dim cell
        Dim converted_class

        If DGV_Single.Visible = True Then
            Dim land_ID_with_name As Object
            land_ID_with_name = TreeView.SelectedNode.Name
            ' Substring(length - (length - 1)) is Substring(1), dropping only the first character:
            ' a 3-character name "x42" gives start index 1 and "42", then CInt gives 42. A
            ' remainder that is not numeric makes CInt throw.
            land_ID_with_name = land_ID_with_name.substring(land_ID_with_name.length - (land_ID_with_name.length - 1))
            land_ID = CInt(land_ID_with_name)
            column = DGV_Single.CurrentCell.ColumnIndex
            row = DGV_Single.CurrentCell.RowIndex
            CMC = DGV_Single.Rows(row).Cells.Item(column).Value
            ' In the single grid each row is one parameter, with its ID in column 0.
            PID = CInt(DGV_Single.Rows(row).Cells(0).Value)
            current_Map = get_map_for_PID(PID)


            clickmap_form.ShowDialog()
            clickmap_form.Dispose()
            ' On cancel the cell is left unchanged and nothing is saved or flagged.
            If map_cancel = True Then
                Exit Sub
            End If
            Dim input_data_type
            input_data_type = get_map_data_type(current_Map)
            converted_class = is_it_convert_to_class(PID, current_Map)


            ' When the parameter is class-based, the numeric map value is converted to a class,
            ' and the class text is written. A Nothing result leaves the cell untouched.
            If converted_class = True Then

                cell = convert_to_class(PID, map_value_number)
                If IsNothing(cell) Then Exit Sub
                DGV_Single.Rows(row).Cells("Value").Value = parameter_class_from_ID(PID, cell, 1)
            Else
                ' Data type 1 takes the numeric map value, stored as text in the cell. Any other
                ' type takes the text value.
                If input_data_type = 1 Then
                    DGV_Single.Rows(row).Cells("Value").Value = CStr(map_value_number)
                Else
                    DGV_Single.Rows(row).Cells("Value").Value = map_value_text
                End If
            End If
            ' With AutoSave the change is written at once. Otherwise saveflag = 1 records unsaved
            ' changes, and the save report is refreshed for the land's name.
            If AutoSave = True Then
                save_land_data_single(land_ID, PID, 1)

            Else
                saveflag = 1
                impact_save_report(get_land_name(land_ID))
            End If

        Else
            ' In the group grid each column is named by a parameter ID, the row index is used as
            ' the year number, and column 0 holds the land ID. For example, row 3 of the column
            ' named "12" gives PID 12 and YearNo 3.
            column = DGV_Group.CurrentCell.ColumnIndex
            row = DGV_Group.CurrentCell.RowIndex
            PID = CInt(DGV_Group.Columns.Item(column).Name)
            YearNo = row
            land_ID = DGV_Group.Rows(row).Cells(0).Value
            current_Map = get_map_for_PID(PID)


            clickmap_form.ShowDialog()
            clickmap_form.Dispose()
            If map_cancel = True Then
                Exit Sub
            End If
            Dim input_data_type
            input_data_type = get_map_data_type(current_Map)
            converted_class = is_it_convert_to_class(PID, current_Map)


            If converted_class = True Then

                cell = convert_to_class(PID, map_value_number)
                If IsNothing(cell) Then Exit Sub
                DGV_Group.Rows(row).Cells.Item(column).Value = parameter_class_from_ID(PID, cell, 1)
            Else
                If input_data_type = 1 Then
                    DGV_Group.Rows(row).Cells.Item(column).Value = CStr(map_value_number)
                Else
                    DGV_Group.Rows(row).Cells.Item(column).Value = map_value_text
                End If
            End If
            If AutoSave = True Then
                save_land_data_group(land_ID, YearNo, PID, 1)
            Else
                saveflag = 1
                impact_save_report(get_land_name(land_ID))
            End If

        End If

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Closing the hub is refused while a batch is running, so the grid and folders it uses stay in
    ''' place.
    ''' </summary>
    Private Sub ToolStripButton12_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton12.Click
        If Batch_Running = True Then
            MsgBox("Batch processing is still running." & vbNewLine & vbNewLine & "Click on the Stop button to halt the process.", MsgBoxStyle.Critical, "Cannot proceed")
            Exit Sub
        End If
        close_batch_processing_hub()
    End Sub

    ''' <summary>
    ''' Rows are added in a fixed order: 0 input folder, 1 output folder, 2 farm area, 3 arable
    ''' area, 4 overwrite, 5 year, 6 lists, 7 impact mode, 8 impact scoring, 9 single input file.
    ''' setup_BP_DGV_Options and DGV_Options_CellBeginEdit address rows by these indexes, so any
    ''' reordering must be made in all three.
    ''' </summary>
    Sub intialise_BP_DGV_Options()
        Dim BPO_option As Object



        ' The stored batch option, 0 when none is saved, picks which file type is listed from the
        ' input folder below.
        BPO_option = GetSetting(Application.ProductName, "Settings", "batch_option", 0)
        DGV_Options.Rows.Clear()
        DGV_Options.Columns.Clear()


        DGV_Options.Columns.Add("Option", "Option")
        DGV_Options.Columns.Add("Value", "Value")
        DGV_Options.Columns.Add("Button", "")
        DGV_Options.Rows.Add()
        DGV_Options.Rows(0).Cells.Item(0).Value = "Input Folder:"
        ' A stored folder is shown only if it still exists. Otherwise in_Folder is cleared so that
        ' no file list is built from it.
        in_Folder = GetSetting(Application.ProductName, "Settings", "in_Folder", Nothing)
        If IsNothing(in_Folder) = False Then
            If Directory.Exists(in_Folder) Then
                DGV_Options.Rows(0).Cells.Item(1).Value = in_Folder
            Else
                in_Folder = Nothing
            End If

        End If


        ' Rows 0 and 1 get a Browse button in column 2. Column 1 of these rows is kept read-only
        ' by DGV_Options_CellBeginEdit.
        Dim buttonCell As DataGridViewButtonCell
        buttonCell = New DataGridViewButtonCell
        buttonCell.Value = "Browse..."

        DGV_Options.Item(2, 0) = buttonCell

        If IsNothing(in_Folder) = False Then
            If in_Folder <> "" Then
                ' Options 0, 1 and 5 list spreadsheets. Any other option lists project files.
                If BPO_option = 0 Or BPO_option = 1 Or BPO_option = 5 Then
                    batch_file_list("*.xlsx")
                Else
                    batch_file_list("*.solvavo")
                End If

            End If

        End If


        DGV_Options.Rows.Add()
        DGV_Options.Rows(1).Cells.Item(0).Value = "Output folder:"
        out_Folder = GetSetting(Application.ProductName, "Settings", "out_Folder", Nothing)
        If IsNothing(out_Folder) = False Then
            If Directory.Exists(out_Folder) Then
                DGV_Options.Rows(1).Cells.Item(1).Value = out_Folder
            Else
                out_Folder = Nothing
            End If

        End If

        Dim buttonCell_2 As DataGridViewButtonCell
        buttonCell_2 = New DataGridViewButtonCell
        buttonCell_2.Value = "Browse..."

        DGV_Options.Item(2, 1) = buttonCell_2

        DGV_Options.Rows.Add()
        DGV_Options.Rows(2).Cells.Item(0).Value = "Farm area (ha):"

        ' The two area rows get plain text cells. DGV_Options_CellBeginEdit leaves them as free
        ' text instead of turning them into choice lists.
        Dim textcell_farm_area As DataGridViewTextBoxCell
        textcell_farm_area = New DataGridViewTextBoxCell


        DGV_Options.Item(1, 2) = textcell_farm_area

        DGV_Options.Rows.Add()
        DGV_Options.Rows(3).Cells.Item(0).Value = "Arable area (ha):"

        Dim textcell_arable_area As DataGridViewTextBoxCell
        textcell_arable_area = New DataGridViewTextBoxCell

        DGV_Options.Item(1, 3) = textcell_arable_area

        DGV_Options.Rows.Add()
        DGV_Options.Rows(4).Cells.Item(0).Value = ("Overwrite existing files:")
        DGV_Options.Rows(4).Cells.Item(1).Value = ("Yes")

        DGV_Options.Rows.Add()
        DGV_Options.Rows(5).Cells.Item(0).Value = ("SOLVAVO Year:")
        DGV_Options.Rows(5).Cells.Item(1).Value = (default_SOLVAVO_year)

        DGV_Options.Rows.Add()
        DGV_Options.Rows(6).Cells.Item(0).Value = ("Lists:")
        DGV_Options.Rows(6).Cells.Item(1).Value = get_option_text_from_ID(default_FullSOLVAVOList, 2)

        DGV_Options.Rows.Add()
        DGV_Options.Rows(7).Cells.Item(0).Value = ("Impact mode:")
        DGV_Options.Rows(7).Cells.Item(1).Value = get_software_mode_name()


        DGV_Options.Rows.Add()
        DGV_Options.Rows(8).Cells.Item(0).Value = ("Impact scoring:")
        DGV_Options.Rows(8).Cells.Item(1).Value = get_option_text_from_ID(default_WorstBestCase, 4)


        DGV_Options.Rows.Add()
        DGV_Options.Rows(9).Cells.Item(0).Value = ("Single input file:")
        DGV_Options.Rows(9).Cells.Item(1).Value = "No"


        ' Column 1 takes what is left after column 0, the fixed 100-pixel button column and a
        ' 20-pixel margin: a 600-wide grid with a 150-wide column 0 gives 600 - 20 - 150 - 100 =
        ' 330.
        DGV_Options.AutoResizeColumn(1, DataGridViewAutoSizeColumnMode.AllCells)
        DGV_Options.Columns(2).Width = 100

        DGV_Options.Columns(1).Width = DGV_Options.Width - 20 - DGV_Options.Columns(0).Width - DGV_Options.Columns(2).Width

    End Sub

    ''' <summary>
    ''' All rows are hidden first, then only those for option bo are shown. The loop reads Rows(0)
    ''' before any count check, so intialise_BP_DGV_Options must have built the rows beforehand. No
    ''' value from 0 to 5 shows rows 2, 3, 5 or 6, and any other value leaves every row hidden.
    ''' </summary>
    Sub setup_BP_DGV_Options(ByVal bo)
        Dim bo_counter
        ' In VB, comparing Nothing with "" is True, so an empty or missing folder both end as
        ' Nothing. That way the IsNothing checks below skip the file listing.
        If in_Folder = "" Then
            in_Folder = Nothing
        End If
        bo_counter = -1
        Do
            bo_counter = bo_counter + 1
            DGV_Options.Rows(bo_counter).Visible = False
            If bo_counter = DGV_Options.Rows.Count - 1 Then
                Exit Do
            End If
        Loop

        ' Option 0 shows the input folder, overwrite and single-input rows, and lists
        ' spreadsheets.
        If bo = 0 Then
            DGV_Options.Rows(0).Visible = True
            DGV_Options.Rows(4).Visible = True
            DGV_Options.Rows(9).Visible = True
            If IsNothing(in_Folder) = False Then
                batch_file_list("*.xlsx")
            End If
        End If

        If bo = 1 Then
            DGV_Options.Rows(0).Visible = True
            DGV_Options.Rows(4).Visible = True
            DGV_Options.Rows(7).Visible = True
            DGV_Options.Rows(8).Visible = True
            DGV_Options.Rows(9).Visible = True
            If IsNothing(in_Folder) = False Then
                batch_file_list("*.xlsx")
            End If
        End If


        ' Options 2, 3 and 4 list project files, and options 0, 1 and 5 list spreadsheets. This
        ' matches the rule in intialise_BP_DGV_Options.
        If bo = 2 Then
            DGV_Options.Rows(0).Visible = True
            DGV_Options.Rows(7).Visible = True
            DGV_Options.Rows(8).Visible = True
            If IsNothing(in_Folder) = False Then
                batch_file_list("*.solvavo")
            End If
        End If

        If bo = 3 Then
            DGV_Options.Rows(0).Visible = True
            DGV_Options.Rows(1).Visible = True
            DGV_Options.Rows(4).Visible = True
            DGV_Options.Rows(7).Visible = True
            DGV_Options.Rows(8).Visible = True


            If IsNothing(in_Folder) = False Then
                batch_file_list("*.solvavo")
            End If
        End If

        If bo = 4 Then
            DGV_Options.Rows(0).Visible = True
            DGV_Options.Rows(1).Visible = True
            DGV_Options.Rows(4).Visible = True
            If IsNothing(in_Folder) = False Then
                batch_file_list("*.solvavo")
            End If
        End If

        If bo = 5 Then
            DGV_Options.Rows(0).Visible = True
            DGV_Options.Rows(1).Visible = True
            DGV_Options.Rows(4).Visible = True
            DGV_Options.Rows(7).Visible = True
            DGV_Options.Rows(8).Visible = True
            DGV_Options.Rows(9).Visible = True
            If IsNothing(in_Folder) = False Then
                batch_file_list("*.xlsx")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Only column 1 can be edited, and not in the two folder rows. Any other row except the file
    ''' and area rows has its cell replaced by a choice list, filled according to the row's label in
    ''' column 0.
    ''' </summary>
    Private Sub DGV_Options_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles DGV_Options.CellBeginEdit

        Dim Column
        Dim oldtext
        Dim row
        Dim bname
        Dim DGVOB_cbc As DataGridViewComboBoxCell
        Dim options_index


        If Batch_Running = True Then
            MsgBox("Batch processing is still running." & vbNewLine & vbNewLine & "Click on the Stop button to halt the process.", MsgBoxStyle.Critical, "Cannot proceed")
            e.Cancel = True
            Exit Sub
        End If


        Column = DGV_Options.CurrentCell.ColumnIndex
        If Column <> 1 Then
            e.Cancel = True
            Exit Sub
        End If
        row = DGV_Options.CurrentCell.RowIndex
        If Column = 1 And (row = 0 Or row = 1) Then
            e.Cancel = True
            Exit Sub
        End If
        ' The cell is a choice list already, as when the edit is begun again on it for Mono below.
        If TypeOf DGV_Options.CurrentCell Is DataGridViewComboBoxCell Then Exit Sub



        ' The current text is kept before the cell is replaced, so that the matching item can be
        ' selected in the new list.
        oldtext = DGV_Options.Rows(row).Cells.Item(Column).Value
        bname = DGV_Options.Rows(row).Cells(0).Value


        If bname = "File:" Then
            Exit Sub
        End If
        If bname = "Farm area (ha):" Then
            Exit Sub
        End If

        If bname = "Arable area (ha):" Then
            Exit Sub
        End If

        DGVOB_cbc = New DataGridViewComboBoxCell
        options_index = 0

        ' Impact mode uses the software-mode list. Other labels pick a user-option list index,
        ' with overwrite and single input sharing index 7 and unmatched labels using 0.
        If DGV_Options.Rows(row).Cells(0).Value = "Impact mode:" Then
            pop_grid_combo_settings_software_mode(DGVOB_cbc)
        Else
            If DGV_Options.Rows(row).Cells(0).Value = "SOLVAVO Year:" Then
                options_index = 2
            End If

            If DGV_Options.Rows(row).Cells(0).Value = "Lists:" Then
                options_index = 3
            End If
            If DGV_Options.Rows(row).Cells(0).Value = "Level of detail:" Then
                options_index = 4
            End If

            If DGV_Options.Rows(row).Cells(0).Value = "Impact scoring:" Then
                options_index = 5
            End If

            If DGV_Options.Rows(row).Cells(0).Value = "Grouping:" Then
                options_index = 6
            End If

            If DGV_Options.Rows(row).Cells(0).Value = "Overwrite existing files:" Then
                options_index = 7
            End If

            If DGV_Options.Rows(row).Cells(0).Value = "Single input file:" Then
                options_index = 7
            End If
            pop_grid_combo_user_options(DGVOB_cbc, options_index)
        End If


        ' With DisplayStyle Nothing the drop-down button is not drawn while the cell is not being
        ' edited.
        DGVOB_cbc.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
        DGV_Options.Item(Column, row) = DGVOB_cbc
        ' Mono's cell collection inserts the new cell in front of the old one instead of replacing it, and Mono's
        ' BeginEdit goes on with the old cell: the old cell goes to the end of the row, where no column shows it
        ' (the grid still points at it as the cell under the mouse), and the edit is begun again on the new one.
        If DGV_Options.Rows(row).Cells.Count > DGV_Options.Columns.Count Then
            ' e.Cancel stops the edit of the stale cell. BeginInvoke delays the new BeginEdit
            ' until this event handler has returned.
            Dim old_cell = DGV_Options.Rows(row).Cells(Column + 1)
            DGV_Options.Rows(row).Cells.RemoveAt(Column + 1)
            DGV_Options.Rows(row).Cells.Add(old_cell)
            DGV_Options.CurrentCell = DGVOB_cbc
            e.Cancel = True
            BeginInvoke(New MethodInvoker(Sub() DGV_Options.BeginEdit(True)))
        End If

        ' The old text is matched against each item's string form. If none matches, the first item
        ' is selected.
        Dim cell_cbc As DataGridViewComboBoxCell
        cell_cbc = DGV_Options.Rows(row).Cells.Item(Column)
        For i As Integer = 0 To cell_cbc.Items.Count - 1
            If cell_cbc.Items(i).ToString() = oldtext Then
                'Set the ComboBoxCell value
                cell_cbc.Value = cell_cbc.Items(i).ToString()
                Exit Sub
            End If
        Next
        cell_cbc.Value = cell_cbc.Items(0).ToString()


    End Sub


End Class
