' Routes clicks on the area labels and status-bar labels to the farm-area and arable-area entry
' routines, and handles a new selection in ToolStripComboBox4 that resets the baseline and
' recalculates impacts. geobutton reads the parameter ID from the focused cell of whichever grid
' is visible. It then picks click-map mode (geoMode 0) or region-name mode (geoMode 1) and shows
' frmClickMap modally. Afterwards it reads the shared values left behind (map_cancel,
' map_value_number, map_value_text, GeoData_store) and writes them into the grid. It either saves
' at once when AutoSave is on or marks the data as unsaved.
Imports System.Data.OleDb
Imports System.Resources

Partial Public Class frmLandManager
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The text label and ToolStripStatusLabel5 both lead to the arable-area entry, just as
    ''' FarmAreaText and ToolStripStatusLabel3 both lead to the farm-area entry.
    ''' </summary>
    Private Sub ArableAreaText_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ArableAreaText.Click
        enter_arable_area()
    End Sub

    Private Sub FarmAreaText_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FarmAreaText.Click
        enter_farm_area()

    End Sub


    Private Sub ToolStripStatusLabel3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripStatusLabel3.Click
        enter_farm_area()
    End Sub

    Private Sub ToolStripStatusLabel5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripStatusLabel5.Click
        enter_arable_area()
    End Sub


    Private Sub ToolStripComboBox4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox4.SelectedIndexChanged
        ' skipflag is 1 while the combo is being refilled in code, so that refill does not
        ' re-enter this handler and prompt again.
        If skipflag = 1 Then Exit Sub
        Dim x, numberoffeatures, outputvar
        numberoffeatures = get_number_of_features()
        ' The feature count only picks the wording of the warning; fewer than 30 features gives
        ' the shorter message.
        If numberoffeatures < 30 Then
            x = "This may take a few minutes."
        Else
            x = "Given the number of features this may take a few minutes, so this might be a good time to have a cup of tea or coffee."
        End If
        outputvar = MsgBox("This will require recalculating the impact values for all features. " & x & vbCrLf & vbCrLf & "Do you want to proceed?", MsgBoxStyle.Question + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore, "Recalculate impacts")
        ' Any answer other than No or Cancel proceeds. On refusal the list is rebuilt from the
        ' unchanged TeltaFen_SE_Baseline, with skipflag raised around the rebuild so the resulting
        ' index change is ignored.
        If outputvar = vbNo Or outputvar = vbCancel Then
            skipflag = 1
            TeltaFen_erosion_baseline_toolstrip_combolist(ToolStripComboBox4, TeltaFen_SE_Baseline)
            skipflag = 0
        Else
            ' On acceptance the selected item's s value becomes the new baseline, and it is stored
            ' with the settings of current_fmdb before the impacts of every feature are
            ' recalculated.
            TeltaFen_SE_Baseline = DirectCast(ToolStripComboBox4.SelectedItem, ItemData).s
            store_file_settings(current_fmdb)
            recalculate_impact_all()
        End If
    End Sub

    Private Sub ToolStripButton11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton11.Click
        geobutton()
    End Sub

    Public Sub geobutton()
        Dim row As Integer
        Dim i, x, currentparameter_class, PID, holder, feature_name, currentGeo, currentMap, col_index, convertflag, counter, j, geovalue, outputvar
        Dim F As frmClickMap
        Dim data_type, param_number, LID, parameter, name2, rowIndex

        ' The visible grid decides where the parameter ID comes from: in the single grid it is
        ' column 0 of the focused row.
        If DGV_Single.Visible = True Then
            col_index = DGV_Single.CurrentCell.ColumnIndex
            rowIndex = DGV_Single.CurrentCell.RowIndex

            feature_name = DGV_Single.Rows(rowIndex).Cells(col_index).Value
            PID = CInt(DGV_Single.Rows(rowIndex).Cells(0).Value)
        Else
            col_index = DGV_Group.CurrentCell.ColumnIndex
            rowIndex = DGV_Group.CurrentCell.RowIndex

            ' In the group grid the column name holds the parameter ID and the row index is the
            ' parameter class. CInt throws if the column name is not numeric.
            PID = CInt(DGV_Group.Columns(col_index).Name)
            currentparameter_class = rowIndex
        End If


        'get the map or geo data to use
        current_Map = 0
        ' Both globals are reset before the lookups, so map or geo data left from an earlier
        ' parameter cannot reach the dialog.
        current_GeoData = 0
        currentMap = get_map_for_PID(PID)
        currentGeo = get_geo_data_for_PID(PID)

        ' If there is both a map and geo data, the user chooses. With only a map, click-map mode 0
        ' is used. Otherwise region-name mode 1 is used, and this includes the case where neither
        ' exists.
        If Not IsNothing(currentMap) And Not IsNothing(currentGeo) Then
            outputvar = MsgBox("Do you want to view a clickable map (Yes) or search by region name (No)?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Spatial data")
            If outputvar = vbYes Then
                geoMode = 0
            Else
                geoMode = 1
            End If

        ElseIf Not IsNothing(currentMap) Then
            geoMode = 0
        Else
            geoMode = 1
        End If
        current_Map = currentMap
        current_GeoData = currentGeo

        ' In region-name mode, current_Map is replaced by what get_geo_data_details returns for
        ' the geo data with argument 6.
        If geoMode = 1 Then current_Map = get_geo_data_details(current_GeoData, 6)

        Cursor.Current = Cursors.WaitCursor
        ' The dialog is modal, and the code below reads map_cancel, map_value_number,
        ' map_value_text and GeoData_store after it closes, so those shared values carry its
        ' result.
        F = New frmClickMap
        F.ShowDialog()
        F.Dispose()
        ' A cancel jumps straight to ExitRoutine and leaves the grid untouched.
        If map_cancel = True Then GoTo ExitRoutine
        If geoMode = 0 Then
            data_type = get_map_data_type(current_Map)

            If DGV_Single.Visible = True Then
                param_number = TreeView.SelectedNode.Name

                ' length - (length - 1) is always 1, so this drops the first character of the node
                ' name; for example, a name L12 gives 12.
                holder = param_number.substring(param_number.length - (param_number.length - 1))
                LID = CInt(holder)

                col_index = DGV_Single.CurrentCell.ColumnIndex
                rowIndex = DGV_Single.CurrentCell.RowIndex

                feature_name = DGV_Single.Rows(rowIndex).Cells(col_index).Value
                PID = CInt(DGV_Single.Rows(rowIndex).Cells(0).Value)
                ' If the parameter converts map values to classes, the numeric map value is turned
                ' into a class and the cell shows parameter_class_from_ID for it. A Nothing result
                ' abandons the update. Otherwise, data_type 1 stores the number as a string and
                ' any other type stores the text value.
                convertflag = is_it_convert_to_class(PID, current_Map)

                If convertflag = True Then
                    x = convert_to_class(PID, map_value_number)
                    If IsNothing(x) Then GoTo ExitRoutine
                    DGV_Single.Rows(rowIndex).Cells("Value").Value = parameter_class_from_ID(PID, x, 1)
                ElseIf data_type = 1 Then
                    DGV_Single.Rows(rowIndex).Cells("Value").Value = CStr(map_value_number)
                Else
                    DGV_Single.Rows(rowIndex).Cells("Value").Value = map_value_text
                End If

                ' With AutoSave off nothing is written. Instead, saveflag marks pending changes
                ' and impact_save_report is called with the land name.
                If AutoSave = True Then
                    save_land_data_single(LID, PID, 1)
                Else
                    saveflag = 1
                    impact_save_report(get_land_name(LID))
                End If
            Else
                col_index = DGV_Group.CurrentCell.ColumnIndex
                rowIndex = DGV_Group.CurrentCell.RowIndex

                PID = CInt(DGV_Group.Columns(col_index).Name)
                currentparameter_class = rowIndex
                ' In the group grid each row is a land item with its ID in column 0, and the
                ' result goes into the focused cell itself.
                LID = DGV_Group.Rows(rowIndex).Cells(0).Value
                convertflag = is_it_convert_to_class(PID, current_Map)

                If convertflag = True Then
                    x = convert_to_class(PID, map_value_number)
                    If IsNothing(x) Then GoTo ExitRoutine
                    DGV_Group.Rows(rowIndex).Cells(col_index).Value = parameter_class_from_ID(PID, x, 1)
                ElseIf data_type = 1 Then
                    DGV_Group.Rows(rowIndex).Cells(col_index).Value = CStr(map_value_number)
                Else
                    DGV_Group.Rows(rowIndex).Cells(col_index).Value = map_value_text
                End If

                If AutoSave = True Then
                    save_land_data_group(LID, currentparameter_class, PID, 1)
                Else
                    saveflag = 1
                    impact_save_report(get_land_name(LID))
                End If

            End If
        Else

            ' Region-name mode reads GeoData_store as name and value pairs, with the name in
            ' column 1 and the value in column 2, so one dialog can fill several parameters.
            If DGV_Single.Visible = True Then
                param_number = TreeView.SelectedNode.Name

                holder = param_number.substring(param_number.length - (param_number.length - 1))
                LID = CInt(holder)

                col_index = DGV_Single.CurrentCell.ColumnIndex
                rowIndex = DGV_Single.CurrentCell.RowIndex

                feature_name = DGV_Single.Rows(rowIndex).Cells(col_index).Value
                PID = CInt(DGV_Single.Rows(rowIndex).Cells(0).Value)
                counter = 0
                i = -1

                ' The scan starts at index 0 and stops at the first empty name or after index 20
                ' is applied, so at most 21 entries are used; counter records how many were.
                While 1
                    i = i + 1
                    If GeoData_store(i, 1) = vbNullString Then Exit While
                    counter = counter + 1
                    parameter = GeoData_store(i, 1)
                    geovalue = GeoData_store(i, 2)
                    j = -1
                    ' This is a linear search of the rows for a matching Item, and a name with no
                    ' matching row is skipped without notice.
                    While 1
                        j = j + 1
                        If DGV_Single.Rows(j).Cells("Item").Value = parameter Then
                            DGV_Single.Rows(j).Cells("Value").Value = geovalue
                            Exit While
                        ElseIf j = DGV_Single.Rows.Count - 1 Then
                            Exit While
                        End If
                    End While
                    If i = 20 Then
                        Exit While
                    End If
                End While
                If AutoSave = True Then
                    ' More than one entry means several rows may have changed, so manual_save is
                    ' used. With 0 or 1 entries, only the current LID and PID are saved.
                    If counter > 1 Then
                        manual_save()
                    Else
                        save_land_data_single(LID, PID, 1)
                    End If

                Else
                    saveflag = 1
                    impact_save_report(get_land_name(LID))
                End If
            Else
                col_index = DGV_Group.CurrentCell.ColumnIndex
                rowIndex = DGV_Group.CurrentCell.RowIndex

                PID = CInt(DGV_Group.Columns(col_index).Name)
                currentparameter_class = rowIndex
                LID = DGV_Group.Rows(rowIndex).Cells(0).Value
                counter = 0
                i = -1

                While 1
                    i = i + 1
                    If GeoData_store(i, 1) = vbNullString Then Exit While
                    counter = counter + 1

                    parameter = GeoData_store(i, 1)
                    geovalue = GeoData_store(i, 2)
                    ' Group columns are named by parameter ID. If the parameter lookup gives Nothing,
                    ' the data item ID for that name is used instead.
                    name2 = get_parameter_ID_from_name(parameter)
                    If IsNothing(name2) Then name2 = get_data_item_ID_from_name(parameter)

                    ' The ID is turned into text so it can be compared with column names. Only the
                    ' focused row is written, so each value lands in that land item's column for
                    ' the parameter.
                    holder = CStr(name2)

                    j = -1
                    While 1
                        j = j + 1
                        If DGV_Group.Columns(j).Name = holder Then

                            DGV_Group.Rows(rowIndex).Cells(holder).Value = geovalue
                            Exit While
                        ElseIf j = DGV_Group.Columns.Count - 1 Then
                            Exit While
                        End If
                    End While
                    If i = 20 Then
                        Exit While
                    End If
                End While
                ' The save rule is the same as for the single grid: more than one entry goes
                ' through manual_save, otherwise only the focused land item and parameter are
                ' saved.
                If AutoSave = True Then
                    If counter > 1 Then
                        manual_save()
                    Else
                        save_land_data_group(LID, currentparameter_class, PID, 1)
                    End If
                Else
                    saveflag = 1
                    impact_save_report(get_land_name(LID))
                End If
            End If
        End If

' Every path, including a cancel and a failed class conversion, ends here so the wait cursor set
' before the dialog is restored.
ExitRoutine:
        Cursor.Current = Cursors.Default
    End Sub
End Class
