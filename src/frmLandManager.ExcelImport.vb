' Reads the first worksheet of an Excel workbook into the ImportGrid staging table, then writes
' the staged rows into the Data table of the current file (current_fmdb). The work runs in four
' phases in a fixed order. Phase 1 stages the rows, handles farm-level settings and maps names to
' IDs. Phase 2 finds or creates a land record for each land name. Phase 3 deletes any existing
' Data rows for those lands. Phase 4 appends the staged rows. The grid is the only state carried
' between phases, and each later phase reads its cells by column name.
Imports Microsoft.Office.Interop

Partial Public Class frmLandManager
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' sfile is the workbook path. tp selects the mode: 0 is interactive, with prompts,
    ''' name-conflict checks and message boxes; any other value runs without prompts and also drives
    ''' the second status label and progress bar. With tp = 2, only rows whose first column equals
    ''' farmname are imported.
    ''' </summary>
    Sub excel_import(ByVal sfile, ByVal tp, ByVal farmname)
        Dim SQL As String
        Dim imported_value
        Dim mb_answer
        Dim per_value
        Dim class_value
        Dim column_offset
        Dim xcelApp As Excel.Application
        Dim xcelWorkbook As Excel.Workbook
        Dim xcelWorkSheet As Excel.Worksheet
        Dim efadbp As DAO.Database
        Dim db As DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim name_query As DAO.QueryDef
        Dim total_rows
        Dim previous_feature As Object
        Dim current_feature As Object
        Dim does_feature_name_exist As Object
        Dim pc
        Dim convert_name_to_ID_value
        Dim new_group_details_value
        Dim new_group_land_level_details
        Dim new_group_ID
        Dim current_index
        Dim new_land_value
        Dim current_land_ID
        Dim new_record

        ' 6 is the MsgBox Yes result, so the modes other than 0 import farm-level data without
        ' asking. With 0, the question is asked the first time a farm data row is met.
        If tp = 0 Then
            mb_answer = 0
            Cursor.Current = Cursors.WaitCursor
        Else
            mb_answer = 6
        End If
        ' With tp = 2, column 1 holds the farm name, so every field moves one column right. The
        ' feature name is then read from column 2, the parameter from column 3 and the value from
        ' column 4.
        If tp = 2 Then
            column_offset = 1
        Else
            column_offset = 0
        End If
        ' The grid is rebuilt on every call. Phases 2 to 4 address its cells by these header
        ' names, so renaming a column breaks them.
        ImportGrid.Columns.Clear()
        ImportGrid.Rows.Clear()
        ImportGrid.Columns.Add("Land ID", "Land ID")
        ImportGrid.Columns.Add("Land name", "Land name")
        ImportGrid.Columns.Add("Parameter ID", "Parameter ID")
        ImportGrid.Columns.Add("Parameter name", "Parameter name")
        ImportGrid.Columns.Add("Value ID", "Value ID")
        ImportGrid.Columns.Add("Value", "Value")

        ' Excel is created by late binding. The Try block makes sure the workbook is closed and
        ' Excel quits however phase 1 ends.
        xcelApp = CreateObject("Excel.Application")
        Try

        xcelWorkbook = xcelApp.Workbooks.Open(sfile)
        xcelWorkSheet = xcelWorkbook.Worksheets(1)

        xcelWorkSheet.Activate()

        If tp = 2 Then
            pc = 1
            current_index = 1
        Else
            pc = 1
            current_index = 1
        End If

' Counting pass that sizes the progress bar. It stops at the first empty cell in column 1,
' starting from row 2. In the other modes, data in rows 2 to 11 with row 12 empty gives pc = 12.
' With tp = 2, pc is 1 plus the number of rows matching farmname above that empty cell.
NextCell:
        current_index = current_index + 1
        If tp = 2 Then
            ToolStripStatusLabel6.Visible = True
            ToolStripStatusLabel6.Text = "Scanning data for import..."
            If xcelApp.Cells(current_index, 1).value = farmname Then
                pc = pc + 1
            End If
            If xcelApp.Cells(current_index, 1).value = Nothing Then

                GoTo endload
            End If
        Else
            pc = pc + 1
            If xcelApp.Cells(current_index, 1).value = Nothing Then
                GoTo endload
            End If
        End If
        GoTo NextCell
endload:

        ToolStripStatusLabel2.Visible = True
        ToolStripProgressBar1.Visible = True
        ToolStripStatusLabel2.Text = "Import phase 1/4..."
        ToolStripProgressBar1.Value = 0
        ToolStripProgressBar1.Maximum = pc
        If tp >= 1 Then
            ToolStripStatusLabel6.Visible = True
            ToolStripProgressBar2.Visible = True
            ToolStripStatusLabel6.Text = "Import phase 1/4..."
            ToolStripProgressBar2.Value = 0
            ToolStripProgressBar2.Maximum = pc
        End If
        Application.DoEvents()
        Me.Refresh()
        new_record = 0
        ' current_index is reset to 1 and the jump below skips the increment, so row 1 is examined
        ' too. A header reading "Feature name" in column 1 is passed over.
        current_index = 1


        previous_feature = Nothing
        does_feature_name_exist = Nothing
        current_feature = Nothing
        GoTo check_feature_name
Next_land_ID:
        current_index = current_index + 1
check_feature_name:
        If xcelApp.Cells(current_index, 1).value = "Feature name" Then GoTo Next_land_ID
        ' With tp = 2, rows before the first match are skipped. Loading then ends at the first row
        ' after it whose column 1 differs, so only one contiguous block of the farm's rows is
        ' imported.
        If tp = 2 Then
            If xcelApp.Cells(current_index, 1).value = Nothing Then GoTo load_complete
            If IsNothing(current_feature) = False Then
                If xcelApp.Cells(current_index, 1).value <> current_feature Then
                    GoTo load_complete
                End If
            End If
            If xcelApp.Cells(current_index, 1).value <> farmname Then
                GoTo Next_land_ID
            End If
            current_feature = farmname
            new_record = new_record + 1
        Else
            If xcelApp.Cells(current_index, 1).value = Nothing Then

                GoTo load_complete
            End If
        End If

        imported_value = xcelApp.Cells(current_index, 1 + column_offset).value
        ' Farm-level rows are not staged. Column 2 names the setting and column 3 holds its value.
        ' The settings are saved to current_fmdb after each such row.
        If imported_value = "0 Farm Data" Then

            ' The answer is kept in mb_answer, so the user is asked once per import. A No skips
            ' every later farm data row.
            If mb_answer = 0 Then mb_answer = MsgBox("Do you wish to import the farm level data (i.e. farm size, arable area and country)?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Data import")
            If mb_answer = vbNo Then
                GoTo Next_land_ID
            End If

            Select Case xcelApp.Cells(current_index, 2 + column_offset).value
                Case "Farm area"
                    farm_area = xcelApp.Cells(current_index, 3 + column_offset).value
                Case "Arable area"
                    arable_area = xcelApp.Cells(current_index, 3 + column_offset).value
                    TeltaFen_arable_area = xcelApp.Cells(current_index, 3 + column_offset).value
                Case "Country"
                    current_MSID = get_MSID_from_name(xcelApp.Cells(current_index, 3 + column_offset).value)
            End Select
            store_file_settings(current_fmdb)
            GoTo Next_land_ID
        End If


        ' Consecutive rows with the same feature name reuse the existence result cached for the
        ' previous row. The lookup and the conflict message therefore happen once per block of
        ' rows, not once per row.
        If IsNothing(previous_feature) = False Then
            If previous_feature = imported_value Then
                If does_feature_name_exist = True Then
                    GoTo feature_name_already_exists
                End If
                GoTo add_import_row
            End If
        End If

        previous_feature = imported_value
        ' Only interactive mode rejects names that already exist. In the other modes, existing
        ' features are accepted, and phase 2 reuses their land ID.
        If tp = 0 Then
            does_feature_name_exist = does_featurename_exist(imported_value)
            If does_feature_name_exist = True Then
                MsgBox(imported_value & " cannot be imported as a feature with the same name already exists.", MsgBoxStyle.Critical, "Name conflict")
                GoTo feature_name_already_exists
            End If
        End If

add_import_row:
        ImportGrid.Rows.Add()
        total_rows = ImportGrid.Rows.Count - 1

        ImportGrid.Rows(total_rows).Cells("Land name").Value = xcelApp.Cells(current_index, 1 + column_offset).value
        convert_name_to_ID_value = Nothing
        new_group_details_value = Nothing
        per_value = xcelApp.Cells(current_index, 2 + column_offset).value
        ImportGrid.Rows(total_rows).Cells("Parameter name").Value = per_value
        class_value = xcelApp.Cells(current_index, 3 + column_offset).value
        ImportGrid.Rows(total_rows).Cells("Value").Value = class_value
        ' Parameter names are first looked up in the Data Items table of efadb. A match writes its
        ' DID into both ID cells and jumps straight to the progress update, bypassing the
        ' conversions below.
        If per_value <> "Feature" And per_value <> "Existing or New" Then
            db = New DAO.DBEngine
            efadbp = db.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
            SQL = "PARAMETERS [item_name] Text ( 255 ); SELECT * from [Data Items] where [Data Item Name] = [item_name]"
            name_query = efadbp.CreateQueryDef("", SQL)
            name_query.Parameters("item_name").Value = per_value
            rs = name_query.OpenRecordset()
            If rs.EOF = False Then
                convert_name_to_ID_value = rs.Fields("DID").value
                ImportGrid.Rows(total_rows).Cells("Parameter ID").Value = convert_name_to_ID_value
                ImportGrid.Rows(total_rows).Cells("Value ID").Value = convert_name_to_ID_value
                rs.Close()
                efadbp.Close()
                GoTo feature_name_already_exists
            End If
            rs.Close()
            efadbp.Close()
        End If
        ' The pseudo-parameters get fixed IDs: -3 for Feature and -2 for Existing or New. Their
        ' value ID is the feature's ID, or 1 for Existing and 2 for New.
        If per_value = "Feature" Then
            convert_name_to_ID_value = -3
            new_group_details_value = get_feature_ID_from_name(class_value, 1)
        Else
            If per_value = "Existing or New" Then
                convert_name_to_ID_value = -2
                If class_value = "Existing" Then new_group_details_value = 1
                If class_value = "New" Then new_group_details_value = 2
            Else
                ' An unknown parameter leaves the Parameter ID cell empty and clears the name and
                ' value cells. Phase 4 skips such rows. An unconvertible value clears only the
                ' Value cell.
                convert_name_to_ID_value = get_parameter_ID_from_name(xcelApp.Cells(current_index, 2 + column_offset).value)
                If convert_name_to_ID_value = Nothing Then
                    ImportGrid.Rows(total_rows).Cells("Parameter name").Value = Nothing
                    ImportGrid.Rows(total_rows).Cells("Value").Value = Nothing
                Else
                    new_group_details_value = parameter_class_convert_toID(class_value, convert_name_to_ID_value)
                    If new_group_details_value = Nothing Then
                        ImportGrid.Rows(total_rows).Cells("Value").Value = Nothing
                    End If
                End If
            End If
        End If
        ImportGrid.Rows(total_rows).Cells("Parameter ID").Value = convert_name_to_ID_value
        ImportGrid.Rows(total_rows).Cells("Value ID").Value = new_group_details_value
feature_name_already_exists:
        ' With tp = 2, progress counts matched rows (new_record), which matches the pc counted for
        ' that mode. The other modes use the sheet row index.
        If tp = 2 Then
            ToolStripProgressBar1.Value = new_record
            If tp >= 1 Then ToolStripProgressBar2.Value = new_record
        Else
            ToolStripProgressBar1.Value = current_index
            If tp >= 1 Then ToolStripProgressBar2.Value = current_index
        End If

        Application.DoEvents()

        GoTo Next_land_ID
load_complete:
        Finally
            If xcelWorkbook IsNot Nothing Then xcelWorkbook.Close(False)
            xcelApp.Quit()
        End Try

        ' An empty grid means nothing was staged. Only interactive mode reports it, and no group
        ' or land records are created.
        If ImportGrid.Rows.Count = 0 Then
            If tp = 0 Then MsgBox("No data imported")
        Else
            ' A new group is created and saved first. new_group_details_value now holds that
            ' group's details, and phase 2 passes it when creating lands.
            add_new_group()
            new_group_details_value = get_new_group_details(1)
            new_group_land_level_details = get_new_group_details(2)
            new_land_value = 1
            new_group_ID = 0
            save_group_level(new_group_details_value, new_land_value, new_group_ID)
            current_feature = Nothing
            ToolStripStatusLabel2.Text = "Import phase 2/4..."
            ToolStripProgressBar1.Value = 0
            ToolStripProgressBar1.Maximum = ImportGrid.Rows.Count - 1
            If tp >= 1 Then
                ToolStripStatusLabel6.Text = "Import phase 2/4..."
                ToolStripProgressBar2.Value = 0
                ToolStripProgressBar2.Maximum = ImportGrid.Rows.Count - 1
            End If
            Application.DoEvents()
            Me.Refresh()

            'in this loop, the land ID numbers are recovered for the land names
            current_index = -1
next_land_loop:
            current_index = current_index + 1
            current_feature = ImportGrid.Rows(current_index).Cells("Land name").Value

            ' A land name that already exists gets its existing ID. Otherwise a land is created
            ' under the new group and its ID is fetched. Repeated names in the grid create only
            ' one land.
            does_feature_name_exist = does_featurename_exist(current_feature)
            If does_feature_name_exist = False Then
                add_new_land_withname(new_group_details_value, current_feature, Nothing, 1)
                current_land_ID = get_new_land_details(1)
            Else
                current_land_ID = get_land_ID_from_name(current_feature)
            End If

            ImportGrid.Rows(current_index).Cells("Land ID").Value = current_land_ID
            ' The exit test comes after the row's ID is stored, so the last grid row is processed
            ' before leaving.
            If current_index = ImportGrid.Rows.Count - 1 Then GoTo end_ID_record_loop

            ToolStripProgressBar1.Value = current_index
            If tp >= 1 Then ToolStripProgressBar2.Value = current_index
            Application.DoEvents()
            GoTo next_land_loop


end_ID_record_loop:
            ' Phase 3 clears existing Data rows for each staged land, so the import replaces
            ' earlier data. It must finish before phase 4. If it did not, rows just added for a
            ' land would be deleted when that land appeared again later in the grid.
            db = New DAO.DBEngine
            ToolStripStatusLabel2.Text = "Import phase 3/4..."
            ToolStripProgressBar1.Value = 0
            ToolStripProgressBar1.Maximum = ImportGrid.Rows.Count - 1
            If tp >= 1 Then
                ToolStripStatusLabel6.Text = "Import phase 3/4..."
                ToolStripProgressBar2.Value = 0
                ToolStripProgressBar2.Maximum = ImportGrid.Rows.Count - 1
            End If
            Application.DoEvents()
            Me.Refresh()
            current_index = -1
            Dim recct
            Dim counter
next_record_delete_Loop:
            current_index = current_index + 1
            current_land_ID = ImportGrid.Rows(current_index).Cells("Land ID").Value
            efadbp = db.OpenDatabase(current_fmdb)

            SQL = "SELECT * from [Data] where [Land ID] = " & current_land_ID
            rs = efadbp.OpenRecordset(SQL, )
            ' DAO's RecordCount is only complete after MoveLast. The loop then deletes exactly
            ' recct records, starting from the first.
            If rs.EOF = False Then
                rs.MoveLast()
                recct = rs.RecordCount
                rs.MoveFirst()
                counter = 0
del_loop:
                counter = counter + 1
                rs.Delete()
                If counter = recct Then GoTo all_deleted
                rs.MoveNext()
                GoTo del_loop
            End If
all_deleted:
            rs.Close()
            efadbp.Close()
            If current_index = ImportGrid.Rows.Count - 1 Then GoTo end_DB_record_delete

            ToolStripProgressBar1.Value = current_index
            If tp >= 1 Then ToolStripProgressBar2.Value = current_index
            System.Windows.Forms.Application.DoEvents()

            GoTo next_record_delete_Loop
end_DB_record_delete:
            ToolStripStatusLabel2.Text = "Import phase 4/4..."
            ToolStripProgressBar1.Value = 0
            ToolStripProgressBar1.Maximum = ImportGrid.Rows.Count - 1
            If tp >= 1 Then
                ToolStripStatusLabel6.Text = "Import phase 4/4..."
                ToolStripProgressBar2.Value = 0
                ToolStripProgressBar2.Maximum = ImportGrid.Rows.Count - 1
            End If
            Application.DoEvents()
            Me.Refresh()
            ' Phase 4 opens one recordset on the Data table and appends every staged row that has
            ' a Parameter ID. Rows are written in grid order.
            efadbp = db.OpenDatabase(current_fmdb)

            SQL = "SELECT * from [Data]"
            rs = efadbp.OpenRecordset(SQL, )
            current_index = -1
add_Loop:
            current_index = current_index + 1

            If IsNothing(ImportGrid.Rows(current_index).Cells("Parameter ID").Value) = True Then
                GoTo skip_record
            End If
            rs.AddNew()

            rs.Fields("Land ID").value = ImportGrid.Rows(current_index).Cells("Land ID").Value

            rs.Fields("Parameter ID").value = ImportGrid.Rows(current_index).Cells("Parameter ID").Value
            rs.Fields("Parameter name").value = ImportGrid.Rows(current_index).Cells("Parameter name").Value
            rs.Fields("Value ID").value = ImportGrid.Rows(current_index).Cells("Value ID").Value
            rs.Fields("Value").value = ImportGrid.Rows(current_index).Cells("Value").Value
            rs.Update()
skip_record:

            If current_index = ImportGrid.Rows.Count - 1 Then GoTo end_DB_store

            ToolStripProgressBar1.Value = current_index
            If tp >= 1 Then ToolStripProgressBar2.Value = current_index
            Application.DoEvents()
            GoTo add_Loop
end_DB_store:
            rs.Close()
            rs = Nothing
            efadbp.Close()
            efadbp = Nothing
            ToolStripStatusLabel2.Visible = False
            ToolStripProgressBar1.Visible = False
            If tp >= 1 Then
                ToolStripStatusLabel6.Visible = False
                ToolStripProgressBar2.Visible = False
            End If
            ' In interactive mode, the file is reopened after the success message so the form
            ' shows the imported data.
            If tp = 0 Then
                MsgBox("Import successful", MsgBoxStyle.Information, "Import from Excel")
                open_file(current_fmdb)
            End If
        End If
        ' Also reached when nothing was imported, so the phase 1 status label, progress bar and
        ' wait cursor are reset either way.
        ToolStripStatusLabel2.Visible = False
        ToolStripProgressBar1.Visible = False
        If tp = 0 Then Cursor.Current = Cursors.Default
    End Sub
End Class
