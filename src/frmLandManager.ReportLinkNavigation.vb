Partial Public Class frmLandManager
   Inherits System.Windows.Forms.Form

   ''' <summary>
   ''' Handles every link clicked in the report view. URLs starting with "http" go to the user's
   ''' browser; the rest are routed by their last three characters (sbl, map, geo, def, sal).
   ''' </summary>
   Private Sub WebBrowser1_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBrowser1.Navigating
      Dim webPath = e.Url.ToString()
      Dim TBL_index_no, TBL_x, TBL_y, TBL_ID, TBL_z, TBL_z2, TBL_counter, col, row, temp, temp1, temp2, temp3, nodeName As Object

      TBL_index_no = webPath.LastIndexOf("/")

      'Open all external link in user's normal web browser
      If webPath.Substring(0, 4) = "http" Then
         ' open webPage in user assigned normal web browser

         e.Cancel = True
         ' Navigation was cancelled above, so the report view keeps its page. UseShellExecute
         ' hands the URL to the system's default browser. The "http" test also matches "https".
         Dim p As New System.Diagnostics.Process
         Dim si As New System.Diagnostics.ProcessStartInfo(webPath)
         ' Mono 6.8's shell execute never reaches its xdg-open fallback for a document ("Access denied"): name xdg-open.
         If Type.GetType("Mono.Runtime") IsNot Nothing Then si = New ProcessStartInfo("xdg-open", """" & si.FileName.Replace("\", "/") & """")
         si.UseShellExecute = True
         si.WindowStyle = ProcessWindowStyle.Normal
         p.StartInfo = si
         p.Start()
      Else


         ' Only the final three characters are compared, so a link such as "12.map" is routed by
         ' its extension.
         Select Case webPath.Substring(webPath.Length - 3)
            Case "sbl"
               'Very important! Do not let WebBrowser opern a new IE instance
               e.Cancel = True

               ' With no current cell, the report falls back to column 1, row 0.
               If DGV_Single.Visible = True Then
                  If IsNothing(DGV_Single.CurrentCell) Then
                     TBL_x = 1
                     TBL_y = 0
                  Else
                     TBL_x = DGV_Single.CurrentCell.ColumnIndex
                     TBL_y = DGV_Single.CurrentCell.RowIndex()
                  End If
               Else
                  If IsNothing(DGV_Group.CurrentCell) Then
                     TBL_x = 1
                     TBL_y = 0
                  Else
                     TBL_x = DGV_Group.CurrentCell.ColumnIndex
                     TBL_y = DGV_Group.CurrentCell.RowIndex()
                  End If
               End If


               BasicAdvanced = 0
               ToolStripComboBox2.SelectedIndex = BasicAdvanced

               ' Stays -100 if neither grid is visible, and that value is passed to
               ' parameter_report.
               TBL_ID = -100

               If (DGV_Single.Visible = True) Then
                  ' DataGridView refuses a CurrentCell in a hidden row, so a filtered-out row
                  ' falls back to row 0.
                  If Not DGV_Single.Rows(TBL_y).Visible Then TBL_y = 0

                  DGV_Single.CurrentCell = DGV_Single.Item(TBL_x, TBL_y)
                  ' In the single grid the parameter ID sits in column 0 of each row. In the group
                  ' grid it is the column's Name.
                  TBL_ID = CInt(DGV_Single.Rows(TBL_y).Cells(0).Value)
               Else
                  If DGV_Group.Visible = True Then
                     ' Same guard for hidden columns: fall back to column 1.
                     If DGV_Group.Columns.Item(TBL_x).visible = False Then TBL_x = 1
                     DGV_Group.CurrentCell = DGV_Group.Item(TBL_x, TBL_y)
                     TBL_ID = CInt(DGV_Group.Columns.Item(TBL_x).Name)
                  End If
               End If


               parameter_report(TBL_ID)                   'activate webbrowser with selected item shown

            Case "map", "geo"
               'valid map from "geo" style
               current_Map = 0
               current_GeoData = 0
               Dim fileName As String = System.IO.Path.GetFileNameWithoutExtension(webPath)
               If (webPath.Substring(webPath.Length - 3) = "map") Then
                  geoMode = 0
                  current_Map = fileName
               End If

               If (webPath.Substring(webPath.Length - 3) = "geo") Then
                  geoMode = 1
                  current_GeoData = fileName
                  ' A geo link names geo data, and its map is looked up from that record.
                  current_Map = get_geo_data_details(current_GeoData, 6)
               End If

               'Very important! Do not let WebBrowser opern a new IE instance
               e.Cancel = True
               Cursor.Current = Cursors.WaitCursor
               Dim frm As New frmClickMap
               ' ShowDialog blocks until the map closes. The results are read afterwards from
               ' map_cancel, map_value_number, map_value_text and GeoData_store.
               frm.ShowDialog()
               frm.Dispose()
               ' Cancelling skips every update and save, but the cursor is still reset.
               If map_cancel = True Then GoTo ResetCursor

               'after click, change value so do below
               If geoMode = 0 Then
                  Dim dataType = get_map_data_type(current_Map)
                  If DGV_Single.Visible = True Then
                     nodeName = TreeView.SelectedNode.Name
                     ' length - (length - 1) is 1, so this drops the node name's first character:
                     ' "n12" gives 12.
                     TBL_z = CInt(nodeName.substring(nodeName.length - (nodeName.length - 1)))
                     TBL_x = DGV_Single.CurrentCell.ColumnIndex
                     TBL_y = DGV_Single.CurrentCell.RowIndex
                     temp = DGV_Single.Rows(TBL_y).Cells.Item(TBL_x).Value
                     'which data need to be changed, which value use as new data
                     TBL_ID = CInt(DGV_Single.Rows(TBL_y).Cells(0).Value)
                     Dim tempId = is_it_convert_to_class(TBL_ID, current_Map)

                     If tempId = True Then
                        Dim subId = convert_to_class(TBL_ID, map_value_number)
                        ' No class for the clicked number leaves the cell unchanged and saves
                        ' nothing.
                        If IsNothing(subId) Then GoTo ResetCursor
                        DGV_Single.Rows(TBL_y).Cells("Value").Value = parameter_class_from_ID(TBL_ID, subId, 1)
                     Else
                        ' Data type 1 stores the clicked number as text; any other type stores the
                        ' clicked text.
                        If dataType = 1 Then
                           DGV_Single.Rows(TBL_y).Cells("Value").Value = CStr(map_value_number)
                        Else
                           DGV_Single.Rows(TBL_y).Cells("Value").Value = map_value_text
                        End If
                     End If

                     'Save data to database + activate dynamic control
                     If Module1.AutoSave = True Then
                        save_land_data_single(TBL_z, TBL_ID, 1)
                     Else
                        ' Marks data as unsaved instead of writing it now.
                        saveflag = 1
                        impact_save_report(get_land_name(TBL_z))       'activate land data running flags
                     End If
                  Else
                     TBL_x = DGV_Group.CurrentCell.ColumnIndex
                     TBL_y = DGV_Group.CurrentCell.RowIndex
                     TBL_ID = CInt(DGV_Group.Columns.Item(TBL_x).Name)
                     ' In the group grid each row is one land, and column 0 holds its land item.
                     TBL_z2 = TBL_y                                            'land index
                     TBL_z = DGV_Group.Rows(TBL_y).Cells.Item(0).Value     'land items
                     Dim tempId = is_it_convert_to_class(TBL_ID, current_Map)

                     If tempId = True Then
                        Dim subId = convert_to_class(TBL_ID, map_value_number)
                        If IsNothing(subId) Then GoTo ResetCursor
                        DGV_Group.Rows(TBL_y).Cells.Item(TBL_x).Value = parameter_class_from_ID(TBL_ID, subId, 1)
                     Else
                        If dataType = 1 Then
                           DGV_Group.Rows(TBL_y).Cells.Item(TBL_x).Value = CStr(map_value_number)
                        Else
                           DGV_Group.Rows(TBL_y).Cells.Item(TBL_x).Value = map_value_text
                        End If
                     End If

                     If Module1.AutoSave = True Then
                        save_land_data_group(TBL_z, TBL_z2, TBL_ID, 1)
                     Else
                        saveflag = 1
                        impact_save_report(get_land_name(TBL_z))       'activate land data running flags
                     End If
                  End If
               Else      '1= geo mode
                  If DGV_Single.Visible = True Then
                     nodeName = TreeView.SelectedNode.Name
                     TBL_z = CInt(nodeName.substring(nodeName.length - (nodeName.length - 1)))
                     TBL_x = DGV_Single.CurrentCell.ColumnIndex
                     TBL_y = DGV_Single.CurrentCell.RowIndex
                     temp = DGV_Single.Rows(TBL_y).Cells.Item(TBL_x).Value
                     'which data need to be changed, which value use as new data
                     TBL_ID = CInt(DGV_Single.Rows(TBL_y).Cells(0).Value)
                     ' Walks GeoData_store from index 0 until column 1 is empty or index 20 is
                     ' done, so at most 21 entries. Each (name, value) pair goes into the first
                     ' row whose "Item" equals the name. Names with no matching row are skipped.
                     TBL_counter = 0
                     col = -1
                     Do 'probe geo_data table, find out all record shares same map
                        col = col + 1
                        If (GeoData_store(col, 1) = Nothing) Then Exit Do
                        TBL_counter = TBL_counter + 1
                        temp1 = GeoData_store(col, 1)
                        temp2 = GeoData_store(col, 2)
                        row = -1
                        Do
                           row = row + 1
                           If DGV_Single.Rows(row).Cells("Item").Value = temp1 Then
                              DGV_Single.Rows(row).Cells("Value").Value = temp2
                              Exit Do
                           ElseIf row = (DGV_Single.Rows.Count() - 1) Then
                              Exit Do
                           End If
                        Loop
                        If col = 20 Then Exit Do
                     Loop

                     'Save data to database + activate dynamic control
                     If Module1.AutoSave = True Then
                        ' Counts entries read, not rows changed. More than one entry saves
                        ' everything at once; zero or one saves only the clicked parameter.
                        If TBL_counter > 1 Then
                           manual_save()                             'when display multiple result and automatically save, save process will turn off to save time
                        Else
                           save_land_data_single(TBL_z, TBL_ID, 1)
                        End If
                     Else
                        saveflag = 1
                        impact_save_report(get_land_name(TBL_z))       'activate land data running flags
                     End If
                  Else
                     TBL_x = DGV_Group.CurrentCell.ColumnIndex
                     TBL_y = DGV_Group.CurrentCell.RowIndex
                     TBL_ID = CInt(DGV_Group.Columns.Item(TBL_x).Name)
                     TBL_z2 = TBL_y                                            'land index
                     TBL_z = DGV_Group.Rows(TBL_y).Cells.Item(0).Value     'land items
                     TBL_counter = 0
                     col = -1
                     Do 'probe geo_data table, find out all record shares same map
                        col = col + 1
                        If (GeoData_store(col, 1) = Nothing) Then Exit Do
                        TBL_counter = TBL_counter + 1
                        temp1 = GeoData_store(col, 1)
                        temp2 = GeoData_store(col, 2)

                        ' The entry name is turned into a column Name. If it is not a parameter
                        ' name, it falls back to get_data_item_ID_from_name.
                        Dim filterNumber = get_parameter_ID_from_name(temp1)
                        If IsNothing(filterNumber) Then filterNumber = get_data_item_ID_from_name(temp1)
                        temp3 = CStr(filterNumber)

                        row = -1
                        Do
                           row = row + 1
                           ' Despite its name, "row" indexes columns here. Only the clicked land's
                           ' row (TBL_y) is written.
                           If DGV_Group.Columns.Item(row).Name = temp3 Then
                              DGV_Group.Rows(TBL_y).Cells.Item(temp3).Value = temp2
                              Exit Do
                           ElseIf row = (DGV_Group.Columns.Count - 1) Then
                              Exit Do
                           End If
                        Loop

                        If col = 20 Then Exit Do
                     Loop

                     If Module1.AutoSave = True Then
                        If TBL_counter > 1 Then
                           manual_save()                             'when display multiple result and automatically save, save process will turn off to save time
                        Else
                           save_land_data_group(TBL_z, TBL_z2, TBL_ID, 1)
                        End If
                     Else
                        saveflag = 1
                        impact_save_report(get_land_name(TBL_z))       'activate land data running flags
                     End If
                  End If
               End If
' Reached on normal completion and on both early exits, so the wait cursor is always cleared after
' the map dialog.
ResetCursor:
               Cursor.Current = Cursors.Default  'Change cursor to default no matter file exist or not

               'choose definition 
            Case "def"
               current_group = Nothing
               Dim fileName As String = System.IO.Path.GetFileNameWithoutExtension(webPath)
               ' The file name must be numeric, e.g. "…/15.def" gives 15; otherwise CInt throws.
               Dim TBL_def = CInt(fileName)

               'Very important! Do not let WebBrowser opern a new IE instance
               e.Cancel = True

               Dim LAD_definition_path = LAD_path & "\definition.htm"

               definition_html(TBL_def)

               Dim p As New System.Diagnostics.Process
               ' Opens the local definition page with the shell's default handler, not inside the
               ' report view.
               Dim si As New System.Diagnostics.ProcessStartInfo(LAD_definition_path)
               ' Mono 6.8's shell execute never reaches its xdg-open fallback for a document ("Access denied"): name xdg-open.
               If Type.GetType("Mono.Runtime") IsNot Nothing Then si = New ProcessStartInfo("xdg-open", """" & si.FileName.Replace("\", "/") & """")
               si.UseShellExecute = True
               si.WindowStyle = ProcessWindowStyle.Normal
               p.StartInfo = si
               p.Start()

               'choose lookup table "sal", activit lookup outcome
            Case "sal"
               'Very important! Do not let WebBrowser opern a new IE instance
               e.Cancel = True

               If DGV_Single.Visible = True Then
                  If IsNothing(DGV_Single.CurrentCell) Then
                     TBL_x = 1
                     TBL_y = 0
                  Else
                     TBL_x = DGV_Single.CurrentCell.ColumnIndex
                     TBL_y = DGV_Single.CurrentCell.RowIndex()
                  End If
               Else
                  If IsNothing(DGV_Group.CurrentCell) Then
                     TBL_x = 1
                     TBL_y = 0
                  Else
                     TBL_x = DGV_Group.CurrentCell.ColumnIndex
                     TBL_y = DGV_Group.CurrentCell.RowIndex()
                  End If
               End If

               ' Same as the "sbl" case but selects index 1 instead of 0.
               BasicAdvanced = 1
               ToolStripComboBox2.SelectedIndex = BasicAdvanced

               TBL_ID = -100

               If (DGV_Single.Visible = True) Then
                  If Not DGV_Single.Rows(TBL_y).Visible Then TBL_y = 0
                  DGV_Single.CurrentCell = DGV_Single.Item(TBL_x, TBL_y)
                  TBL_ID = CInt(DGV_Single.Rows(TBL_y).Cells(0).Value)
               Else
                  If DGV_Group.Visible = True Then
                     If DGV_Group.Columns.Item(TBL_x).visible = False Then TBL_x = 1
                     DGV_Group.CurrentCell = DGV_Group.Item(TBL_x, TBL_y)
                     TBL_ID = CInt(DGV_Group.Columns.Item(TBL_x).Name)
                  End If
               End If

               parameter_report(TBL_ID)                       'TBL_ID = lookup ID

            ' Navigation is not cancelled here, so any other link loads in the report view itself.
            Case Else
               'none of condition happen, fill this block to meet end_if condition on top
         End Select
      End If

   End Sub


End Class
