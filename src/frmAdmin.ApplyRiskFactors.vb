' Handlers on the admin form that score risk factors in ImpactGrid, open an icon key document,
' refresh the dimensions grid and write edited default weights back to the database. The scoring
' pass copies ImpactGrid's values into the Duplicate grid and overwrites each cell with a weighted
' class score, marking converted cells yellow. It then sums each row into a signed percentage in
' the last column, copies the original values back and clears the yellow. The order matters: the
' restore leaves the last column alone, so only the computed scores survive. Edits in Impact_Grid
' are limited to column 2 and saved per row when the edit ends.
Imports System.Math
Partial Public Class frmAdmin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Scores every row. Each data column (all but the last, whose name must parse as an integer
    ''' id) gets a proportion and a positive and a negative bound. Cell values are replaced by
    ''' weighted class scores, and the row's weighted sum becomes a signed percentage of the larger
    ''' bound total, written to the last column. The loops stop only at Columns.Count - 2 and
    ''' Rows.Count - 1, so the grid needs at least two columns and one row.
    ''' </summary>
    Private Sub ToolStripButton21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton21.Click 'entire table
        Dim k, x, y, i

        'user selections
        Dim class_type = CType(ToolStripComboBox8.SelectedItem, ItemData).s
        Dim scenario_type = CType(ToolStripComboBox11.SelectedItem, ItemData).s

        Dim parameter_id = selected_impact_ID
        Dim ave_change_from_0() As Double, colsum_minus() As Double, max_min_parameter
        Dim colsum_plus_abs, colsum_plus
        Dim simple_RF_score
        Dim proportion() As Double

        Dim y2
        Dim result
        Dim weighted_impact

        Cursor.Current = Cursors.WaitCursor

        'make a duplicate of the impactgrid show items only. ; formatting not important 
        duplicate_impactgrid_without_values()


        ReDim proportion(ImpactGrid.Columns.Count - 1)
        ReDim ave_change_from_0(ImpactGrid.Columns.Count - 1)
        ReDim colsum_minus(ImpactGrid.Columns.Count - 1)

        k = 0
        y = 0

        x = -1
        Do
            x = x + 1
            y = CInt(ImpactGrid.Columns(x).name)

            proportion(x) = get_Parameter_Proportion(class_type, scenario_type, parameter_id, y)

            'positive
            ave_change_from_0(x) = get_Parameter_maxmin(class_type, scenario_type, parameter_id, y, 1)
            ' A non-negative maximum is replaced by 100, while a negative one is kept as is;
            ' either way it is then weighted by the column's proportion.
            If ave_change_from_0(x) >= 0 Then
                ave_change_from_0(x) = 100
            End If
            ave_change_from_0(x) = ave_change_from_0(x) * proportion(x)

            'negative col totals
            colsum_minus(x) = get_Parameter_maxmin(class_type, scenario_type, parameter_id, y, 2)
            ' Likewise, a non-positive minimum becomes -100 and a positive one is kept before
            ' weighting.
            If colsum_minus(x) <= 0 Then
                colsum_minus(x) = -100
            End If

            colsum_minus(x) = colsum_minus(x) * proportion(x)

            If x = ImpactGrid.Columns.Count - 2 Then
                Exit Do
            End If
        Loop

        'conditions
        '3, 5, 6 are 0 when nothing changes
        ' 4  is 100% if no activty is present
        '2 1 and 7 are all 100% at minumum.

        x = -1
        Do
            x = x + 1
            y = CInt(ImpactGrid.Columns(x).name)

            '----------find average change from 50% PLUS
            'changed value
            k = -1
            Do
                k = k + 1
                ' Yellow marks cells already converted to a weighted score, so they are neither
                ' scored again nor matched against later raw values.
                If ImpactGrid.Item(x, k).Style.Backcolor = Color.Yellow Then
                    'do nothing
                Else
                    y2 = ImpactGrid.Rows.Item(k).Cells(x).value
                    result = get_RF_Class_Score(class_type, scenario_type, parameter_id, y, y2) ' arbitrary feature scores
                    weighted_impact = result * proportion(x)
                    ' Every unconverted cell in the column holding the same raw value gets the
                    ' same weighted score, so each distinct value is looked up once. Example: a
                    ' column 3, 5, 3 scores 3 at row 0 and fills rows 0 and 2, then scores 5 at
                    ' row 1, and skips row 2 because it is yellow.
                    i = -1
                    Do
                        i = i + 1
                        If ImpactGrid.Item(x, i).Style.Backcolor = Color.Yellow Then
                            'do nothing
                        Else
                            If ImpactGrid.Rows(i).Cells(x).value = y2 Then
                                ImpactGrid.Rows(i).Cells(x).value = weighted_impact
                                ImpactGrid.Item(x, i).Style.Backcolor = Color.Yellow
                            End If
                        End If
                        If i = ImpactGrid.Rows.Count() - 1 Then
                            Exit Do
                        End If
                    Loop
                End If
                If k = ImpactGrid.Rows.Count() - 1 Then
                    Exit Do
                End If
            Loop
            'end of the on 0 plus on 50 min

            If x = ImpactGrid.Columns.Count - 2 Then
                Exit Do
            End If
        Loop

        k = -1
        Do
            k = k + 1

            ' The sums restart for each row. The two bound totals come out the same for every row
            ' because they depend only on the columns.
            simple_RF_score = 0
            colsum_plus_abs = 0
            colsum_plus = 0

            x = -1

            Do
                x = x + 1
                y = CInt(ImpactGrid.Columns(x).name)
                colsum_plus_abs = colsum_plus_abs + ave_change_from_0(x)
                colsum_plus = colsum_plus + colsum_minus(x)
                simple_RF_score = simple_RF_score + ImpactGrid.Rows.Item(k).Cells(x).value
                If x = ImpactGrid.Columns.Count - 2 Then
                    Exit Do
                End If
            Loop

            ' Worked example: two columns with proportion 0.5 and bounds 100 and -100 give totals
            ' 100 and -100. That makes max_min_parameter 100, so a weighted row sum of -30 becomes
            ' -30.
            If Abs(colsum_plus_abs) > Abs(colsum_plus) Then
                max_min_parameter = Abs(colsum_plus_abs) 'change to absolute value
            Else
                max_min_parameter = Abs(colsum_plus) 'change to absolute value
            End If

            ' The magnitude is computed from absolute values, and the sign of the raw sum is
            ' restored below.
            result = (Abs(simple_RF_score) / max_min_parameter) * 100


            If (simple_RF_score >= 0) Then
                i = result
            Else
                i = 0 - result
            End If

            ' The last column is excluded from all the loops above and from the restore, so this
            ' score remains after the original values are copied back.
            ImpactGrid.Rows(k).Cells(ImpactGrid.Columns.Count() - 1).Value = i

            If k = ImpactGrid.Rows.Count() - 1 Then
                Exit Do
            End If
        Loop

        'restore items from the duplicate impactgrid.
        restore_impactgrid_without_values()

        Cursor.Current = Cursors.Default

    End Sub
    ''' <summary>
    ''' Rebuilds the Duplicate grid with ImpactGrid's column names and headers and the same number
    ''' of rows, then copies cell values only. Styles such as the yellow markers are not carried
    ''' over.
    ''' </summary>
    Public Sub duplicate_impactgrid_without_values() 'entire table .. doesn't duplicate formatting. 

        Duplicate.Rows.Clear()
        Duplicate.Columns.Clear()

        Dim rowcount, columncount, i, j

        columncount = ImpactGrid.Columns.Count

        For i = 0 To columncount - 1
            Duplicate.Columns.Add(ImpactGrid.Columns(i).Name, ImpactGrid.Columns(i).HeaderText)
        Next

        rowcount = ImpactGrid.Rows.Count()

        For i = 1 To rowcount
            Duplicate.Rows.Add()
        Next

        For j = 0 To rowcount - 1
            For i = 0 To columncount - 1
                Duplicate.Rows(j).Cells(i).value = ImpactGrid.Rows(j).Cells(i).value
            Next
        Next

    End Sub
    ''' <summary>
    ''' Copies values back for every column but the last and resets each cell's back colour to
    ''' Color.Empty, clearing the yellow markers left by the scoring pass. It relies on ImpactGrid
    ''' still having at least as many rows and columns as Duplicate.
    ''' </summary>
    Public Sub restore_impactgrid_without_values()


        Dim i, j As Integer

        'restore .. doesn't do bolding, italic, etc. 

        For i = 0 To Duplicate.Rows.Count() - 1
            For j = 0 To Duplicate.Columns.Count() - 2
                ImpactGrid.Rows(i).Cells(j).Value = Duplicate.Rows(i).Cells(j).Value
                ImpactGrid.Item(j, i).Style.BackColor = Color.Empty
            Next
        Next


    End Sub
    ''' <summary>
    ''' Calls html_icon_key(1), then opens icon_key.htm under LAD_path through the shell so the
    ''' system's default viewer shows it.
    ''' </summary>
    Private Sub ToolStripButton22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton22.Click
        Dim myDOC As String = LAD_path & "\icon_key.htm"

        html_icon_key(1)

        Cursor.Current = Cursors.Default

        Dim myProcess As New Process()
        Dim psi As New ProcessStartInfo(myDOC)
        ' Mono 6.8's shell execute never reaches its xdg-open fallback for a document ("Access denied"): name xdg-open.
        If Type.GetType("Mono.Runtime") IsNot Nothing Then psi = New ProcessStartInfo("xdg-open", """" & psi.FileName.Replace("\", "/") & """")
        psi.UseShellExecute = True
        psi.WindowStyle = ProcessWindowStyle.Normal
        myProcess.StartInfo = psi
        myProcess.Start()
    End Sub
    Private Sub ToolStripButton23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton23.Click
        set_impact_full_name()
    End Sub

    Private Sub ToolStripComboBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox1.Click
    End Sub

    ''' <summary>
    ''' Sets buffer_edit to True, then rebuilds the dimensions grid for the selected scenario and
    ''' reloads it with the selected comparison type.
    ''' </summary>
    Private Sub ToolStripButton24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton24.Click 'dimension grid refresh button

        Dim scenario_type
        Dim comparison_type '2 up1 up2 down1 down2  

        buffer_edit = True

        scenario_type = CType(ToolStripComboBox4.SelectedItem, ItemData).s 'general description
        comparison_type = CType(ToolStripComboBox15.SelectedItem, ItemData).s

        Set_DimensionsGrid(scenario_type, 2)  'id

        load_dimensions(scenario_type, 2, 108, comparison_type)

    End Sub

    Private Sub ToolStripComboBox15_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox15.SelectedIndexChanged
        ' While skipflag is 1 the refresh is suppressed; otherwise the change reruns the refresh
        ' button's handler directly.
        If skipflag = 1 Then Exit Sub
        ToolStripButton24_Click(sender, New System.EventArgs) 'update the comparison
    End Sub

    ''' <summary>
    ''' Only column 2 may be edited, and an edit starting in any other column is cancelled. The
    ''' column comes from CurrentCell rather than from the event arguments.
    ''' </summary>
    Private Sub Impact_Grid_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles Impact_Grid.CellBeginEdit
        Dim column_index
        column_index = Impact_Grid.CurrentCell.ColumnIndex
        If column_index <> 2 Then
            e.Cancel = True
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Saves the edited column 2 value as the default weight of the record whose id is in column 0
    ''' of the same row. Class type 1, 2 or 3 selects the ES, BD or MG table and field prefix.
    ''' </summary>
    Private Sub Impact_Grid_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Impact_Grid.CellEndEdit

        Dim class_type = CType(ToolStripComboBox7.SelectedItem, ItemData).s

        Dim change_class_type
        Dim change_row_index
        Dim ID_value
        Dim New_Value

        change_row_index = Impact_Grid.CurrentCell.RowIndex

        ID_value = Impact_Grid.Rows(CInt(change_row_index)).Cells(0).Value

        New_Value = Impact_Grid.Rows(CInt(change_row_index)).Cells(2).Value

        change_class_type = ""
        If class_type = 1 Then change_class_type = "ES"
        If class_type = 2 Then change_class_type = "BD"
        If class_type = 3 Then change_class_type = "MG"

        Dim recSet As DAO.Recordset
        Dim DBEngine As DAO.DBEngine
        Dim DB As DAO.Database
        Dim qdf As DAO.QueryDef
        Dim strSQL As String
        DBEngine = New DAO.DBEngine

        DB = DBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        ' Only the table and field names are built from the fixed prefix; the id is bound through
        ' the id_param query parameter.
        strSQL = "SELECT * from [" & change_class_type & " List] where [" & change_class_type & " ID] = [id_param]"
        qdf = DB.CreateQueryDef("", strSQL)
        qdf.Parameters("id_param").Value = ID_value
        recSet = qdf.OpenRecordset()
        recSet.Edit()
        recSet.Fields(change_class_type & " Default weight").Value = New_Value
        recSet.Update()
        recSet.Close()
        ' The recordset, query definition and database are closed in reverse order of opening.
        recSet = Nothing
        qdf.Close()
        qdf = Nothing
        DB.Close()
        DB = Nothing

    End Sub
End Class
