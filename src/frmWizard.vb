''' <summary>
''' With edit_whole_farm set, edits the whole farm parameters of the open file: OK stores them in
''' [Whole Farm Parameters], writes them to every land and sets recalc_flag. Otherwise it is the
''' create file wizard: options, number of each feature type, whole farm parameters and a summary;
''' Finish creates the file (which becomes current_fmdb) with its groups and lands.
''' </summary>
Public Class frmWizard

    ' 0 options, 1 features, 2 whole farm parameters, 3 summary
    Private wiz_step As Integer

    ''' <summary>
    ''' Both modes build the whole farm grid first, because load_whole_farm_values fills it by
    ''' matching Parameter ID. In edit mode Back and Next are hidden and Button1 saves at once, so
    ''' only step 2 is ever shown. The wizard starts at step 0.
    ''' </summary>
    Private Sub frmWizard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        setup_whole_farm_grid()
        If edit_whole_farm Then
            Me.Text = "Whole farm parameters"
            load_whole_farm_values()
            Button3.Visible = False
            Button4.Visible = False
            Button1.Text = "OK"
            show_step(2)
        Else
            Me.Text = "Create file wizard"
            setup_options_grid()
            setup_features_grid()
            show_step(0)
        End If
    End Sub

    ''' <summary>
    ''' Each step shows only its own grid and sets wiz_step, which Back and Next step from. It then
    ''' rewrites wizard.htm under LAD_path with that step's text and navigates to it. At step 3 no
    ''' grid is visible, so the browser is stretched down to the grid's bottom edge; otherwise it
    ''' stops 8 pixels above the grids.
    ''' </summary>
    Private Sub show_step(ByVal n As Integer)
        Dim fn As String = LAD_path & "\wizard.htm"
        wiz_step = n
        DataGridView1.Visible = (n = 0)
        Button5.Visible = (n = 0)
        DataGridView2.Visible = (n = 1)
        DataGridView3.Visible = (n = 2)
        If n = 3 Then WebBrowser1.Height = DataGridView1.Bottom - WebBrowser1.Top Else WebBrowser1.Height = DataGridView1.Top - WebBrowser1.Top - 8
        ' Back works from step 1, Next up to step 2, and Finish only at step 3. In edit mode the
        ' buttons keep the state Load gave them.
        If Not edit_whole_farm Then
            Button3.Enabled = (n > 0)
            Button4.Enabled = (n < 3)
            Button1.Enabled = (n = 3)
        End If
        Using oWrite = New System.IO.StreamWriter(fn)
            General_header(oWrite, "core")
            If n = 0 Then wiz_instructions_html(oWrite)
            If n = 1 Then html_featurewiz_featurelist(oWrite)
            If n = 2 Then wiz_wf_instructions_html(oWrite)
            ' The summary is built from the three grids as they stand, which is why Next commits
            ' pending edits before calling here.
            If n = 3 Then wiz_summary_html(oWrite, DataGridView1, DataGridView2, DataGridView3)
            Endrep(oWrite)
        End Using
        WebBrowser1.Navigate(fn)
    End Sub

    Private Sub add_option(ByVal name As String, ByVal tp As Integer, ByVal value As Object)
        ' The row is built with its cells, a drop-down where tp names a list of
        ' pop_grid_combo_user_options.
        Dim row As New DataGridViewRow
        Dim cbo As New DataGridViewComboBoxCell
        row.Cells.Add(New DataGridViewTextBoxCell With {.Value = name})
        If tp > 0 Then
            pop_grid_combo_user_options(cbo, tp)
            ' A value that is not among the list items leaves the cell empty rather than failing,
            ' so an unknown default shows as no choice.
            If cbo.Items.Contains(value) Then cbo.Value = value
            row.Cells.Add(cbo)
        Else
            row.Cells.Add(New DataGridViewTextBoxCell With {.Value = value})
        End If
        DataGridView1.Rows.Add(row)
    End Sub

    ''' <summary>
    ''' The rows are added in a fixed order that create_file reads by index: 0 file, 1 arable area,
    ''' 2 Member State, 3 year, 4 lists, 5 level of detail, 6 impact scoring, 7 grouping. Adding or
    ''' moving a row here shifts those indexes.
    ''' </summary>
    Private Sub setup_options_grid()
        Dim cbo As New DataGridViewComboBoxCell
        add_option("File", 0, "")
        add_option("Arable area (ha)", 0, "")
        add_option("Member State", 1, get_MS_name(default_MSID, 1))
        add_option("SOLVAVO Year", 2, CStr(latest_SOLVAVO_year))
        add_option("Lists", 3, IIf(default_FullSOLVAVOList = 1, "Full list", "Restricted by MS"))
        ' The item order of these lists matches the stored codes (detail_list, assume_list).
        pop_grid_combo_user_options(cbo, 4)
        ' The stored code is an index into the list, so the default's display text is taken from
        ' that position; for example, a default of 1 shows the second item. create_file turns the
        ' chosen text back into its index with IndexOf.
        add_option("Level of detail", 4, cbo.Items(default_BasicAdvanced))
        ' Cleared so that list 5 is not appended after list 4's items, which would shift the index
        ' used on the next line.
        cbo.Items.Clear()
        pop_grid_combo_user_options(cbo, 5)
        add_option("Impact scoring", 5, cbo.Items(default_WorstBestCase))
        add_option("Grouping", 6, "Single group")
    End Sub

    ''' <summary>
    ''' One row per feature type that can be created, as html_featurewiz_featurelist lists them.
    ''' </summary>
    Private Sub setup_features_grid()
        Dim db As DAO.Database = New DAO.DBEngine().OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        Dim rs As DAO.Recordset = db.OpenRecordset("SELECT * from [Features]")
        Do Until rs.EOF
            ' Features marked N under Can create new, and those without a short name, are left
            ' out. Each row holds the ID, the short name and a count that starts at 0.
            If rs.Fields("Can create new").Value <> "N" And Not IsDBNull(rs.Fields("Feature name short").Value) Then
                DataGridView2.Rows.Add(rs.Fields("Feature ID").Value, rs.Fields("Feature name short").Value, 0)
            End If
            rs.MoveNext()
        Loop
        rs.Close()
        db.Close()
    End Sub

    ''' <summary>
    ''' One row per class parameter (as the land grids, without SEI 3), its classes in a drop-down.
    ''' </summary>
    Private Sub setup_whole_farm_grid()
        Dim db As DAO.Database = New DAO.DBEngine().OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        Dim rs As DAO.Recordset = db.OpenRecordset("SELECT * from [Parameters]")
        Dim cbo As DataGridViewComboBoxCell
        Do Until rs.EOF
            ' Rows with SEI 3, or with an ID of 0 or less, are skipped.
            If rs.Fields("Parameter SEI").Value <> 3 And rs.Fields("Parameter ID").Value > 0 Then
                DataGridView3.Rows.Add(rs.Fields("Parameter ID").Value, rs.Fields("Parameter name").Value)
                cbo = DataGridView3.Rows(DataGridView3.Rows.Count - 1).Cells("Value")
                ' The class list comes from current_SOLVAVO_year as it is when the form loads.
                pop_grid_combo_parameter_classes(rs.Fields("Parameter ID").Value, cbo, current_SOLVAVO_year)
            End If
            rs.MoveNext()
        Loop
        rs.Close()
        db.Close()
    End Sub

    ''' <summary>
    ''' Shows each stored PID/CID pair as class text in the row with the same Parameter ID.
    ''' Parameters with no stored record keep an empty cell.
    ''' </summary>
    Private Sub load_whole_farm_values()
        Dim db As DAO.Database = New DAO.DBEngine().OpenDatabase(current_fmdb, False, False)
        Dim rs As DAO.Recordset = db.OpenRecordset("SELECT * from [Whole Farm Parameters]")
        Do Until rs.EOF
            For Each row As DataGridViewRow In DataGridView3.Rows
                If row.Cells("Parameter ID").Value = rs.Fields("PID").Value Then
                    row.Cells("Value").Value = parameter_class_from_ID(rs.Fields("PID").Value, rs.Fields("CID").Value, 1)
                End If
            Next
            rs.MoveNext()
        Loop
        rs.Close()
        db.Close()
    End Sub

    ''' <summary>
    ''' Replaces [Whole Farm Parameters] with the values chosen; with apply_to_land the values are
    ''' also written to every land's [Data].
    ''' </summary>
    Private Sub save_whole_farm_values(ByVal apply_to_land As Boolean)
        Dim db As DAO.Database = New DAO.DBEngine().OpenDatabase(current_fmdb, False, False)
        Dim rs As DAO.Recordset = db.OpenRecordset("SELECT * from [Whole Farm Parameters]")
        Dim land, rd As DAO.Recordset
        Dim qd As DAO.QueryDef
        ' All existing records are deleted first, so a value cleared in the grid disappears from
        ' the table instead of keeping its old class.
        Do Until rs.EOF
            rs.Delete()
            rs.MoveNext()
        Loop
        For Each row As DataGridViewRow In DataGridView3.Rows
            ' Appending an empty string turns a Nothing cell into an empty one, so cleared rows
            ' are skipped.
            If row.Cells("Value").Value & "" <> "" Then
                rs.AddNew()
                rs.Fields("PID").Value = row.Cells("Parameter ID").Value
                rs.Fields("CID").Value = parameter_class_convert_toID(row.Cells("Value").Value, row.Cells("Parameter ID").Value)
                rs.Update()
            End If
        Next
        rs.Close()

        ' For each land and each filled row, the [Data] record for that land and parameter is
        ' updated if found, or added with its two keys if not. The name, Value ID and Value text
        ' are written in both cases. Rows left empty do not touch the lands' existing values.
        If apply_to_land Then
            land = db.OpenRecordset("SELECT * from [Land]")
            ' One parameter query is made once and reopened for every land and parameter pair.
            qd = db.CreateQueryDef("", "SELECT * from [Data] where [Land ID] = [pLID] and [Parameter ID] = [pPID]")
            Do Until land.EOF
                For Each row As DataGridViewRow In DataGridView3.Rows
                    If row.Cells("Value").Value & "" <> "" Then
                        qd.Parameters("pLID").Value = land.Fields("Land ID").Value
                        qd.Parameters("pPID").Value = row.Cells("Parameter ID").Value
                        rd = qd.OpenRecordset()
                        If rd.EOF Then
                            rd.AddNew()
                            rd.Fields("Land ID").Value = land.Fields("Land ID").Value
                            rd.Fields("Parameter ID").Value = row.Cells("Parameter ID").Value
                        Else
                            rd.Edit()
                        End If
                        rd.Fields("Parameter name").Value = row.Cells("Item").Value
                        rd.Fields("Value ID").Value = parameter_class_convert_toID(row.Cells("Value").Value, row.Cells("Parameter ID").Value)
                        rd.Fields("Value").Value = row.Cells("Value").Value
                        rd.Update()
                        rd.Close()
                    End If
                Next
                land.MoveNext()
            Loop
            land.Close()
            qd.Close()
        End If
        db.Close()
    End Sub

    ''' <summary>
    ''' Creates the file from the options, stores its settings and whole farm parameters, then adds
    ''' the lands: one group for all, or one group per feature type.
    ''' </summary>
    Private Sub create_file()
        ' Options are read by row index, in the order setup_options_grid adds them. The arable
        ' cell stays an Object so that IsNumeric can test it.
        Dim f As String = DataGridView1.Rows(0).Cells(1).Value & ""
        Dim arable As Object = DataGridView1.Rows(1).Cells(1).Value
        Dim by_feature As Boolean = (DataGridView1.Rows(7).Cells(1).Value = "Group by feature type")
        Dim GID As Object = Nothing
        Dim n As Object

        ' A missing name or a non-numeric area returns the user to step 0 before anything is
        ' written.
        If f = "" Then
            MsgBox("Please select a file name.", vbCritical, Me.Text)
            show_step(0)
            Exit Sub
        End If
        If Not IsNumeric(arable) Then
            MsgBox("Please enter the arable area of the farm (in hectares).", vbCritical, Me.Text)
            show_step(0)
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor
        If IO.File.Exists(f) Then IO.File.Delete(f)
        CreateNewMDB(f, 64, 2)

        ' current_fmdb must point to the new file before save_whole_farm_values runs, because that
        ' method opens current_fmdb.
        current_fmdb = f
        ' An empty Member State cell falls back to default_MSID.
        current_MSID = IIf(DataGridView1.Rows(2).Cells(1).Value & "" = "", default_MSID, get_MSID_from_name(DataGridView1.Rows(2).Cells(1).Value))
        arable_area = CDbl(arable)
        TeltaFen_arable_area = arable_area
        farm_area = 0
        current_SOLVAVO_year = CInt(DataGridView1.Rows(3).Cells(1).Value)
        FullSOLVAVOList = IIf(DataGridView1.Rows(4).Cells(1).Value = "Full list", 1, 0)
        ' This is the reverse of setup_options_grid: the chosen text's position in its list is the
        ' stored code. A value that is not in the list gives -1.
        BasicAdvanced = CType(DataGridView1.Rows(5).Cells(1), DataGridViewComboBoxCell).Items.IndexOf(DataGridView1.Rows(5).Cells(1).Value)
        WorstBestCase = CType(DataGridView1.Rows(6).Cells(1), DataGridViewComboBoxCell).Items.IndexOf(DataGridView1.Rows(6).Cells(1).Value)
        TeltaFen_SE_Baseline = default_TeltaFen_SE_Baseline
        store_file_settings(f)
        set_SOLVAVO_data_version_for_assessments(f)

        ' Whole farm values first: each new land copies them (add_new_land_withname).
        save_whole_farm_values(False)

        For Each row As DataGridViewRow In DataGridView2.Rows
            n = row.Cells(2).Value
            If IsNumeric(n) AndAlso CInt(n) > 0 Then
                ' Without grouping by feature, the first feature with a count creates New Group,
                ' and GID is reused for all later features. With grouping, each such feature gets
                ' its own group named after it. For counts 2, 0 and 1 this gives lands A 1, A 2
                ' and C 1, either in one group or in two groups by feature. If every count is 0,
                ' no group is made.
                If IsNothing(GID) Or by_feature Then
                    add_new_group_withname(IIf(by_feature, row.Cells(1).Value, "New Group"))
                    GID = get_new_group_details(1)
                    save_group_level(GID, 1, 0)
                End If
                For k As Integer = 1 To CInt(n)
                    ' Each land is named from the short name and its number, and gets the feature
                    ' ID from column 0.
                    add_new_land_withname(GID, row.Cells(1).Value & " " & k, row.Cells(0).Value, 1)
                Next
            End If
        Next
        Cursor.Current = Cursors.Default
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If edit_whole_farm Then
            save_whole_farm_values(True)
            ' recalc_flag is set because every land's parameters have just been rewritten.
            recalc_flag = True
            Me.Close()
        Else
            create_file()
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        show_step(wiz_step - 1)
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' Commits values still being edited, so that the next step's summary and a later save see
        ' what was typed.
        DataGridView1.EndEdit()
        DataGridView2.EndEdit()
        DataGridView3.EndEdit()
        show_step(wiz_step + 1)
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim sfd As New SaveFileDialog()
        sfd.Filter = "SOLVAVO Calculator file|*.solvavo"
        sfd.Title = "Create SOLVAVO Calculator file"
        If lastpath <> "" Then sfd.InitialDirectory = lastpath
        If sfd.ShowDialog = Windows.Forms.DialogResult.OK Then DataGridView1.Rows(0).Cells(1).Value = sfd.FileName
    End Sub

    Private Sub DataGridView3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView3.KeyDown
        ' Delete clears a whole farm value, as the instructions say.
        If e.KeyCode = Keys.Delete And Not IsNothing(DataGridView3.CurrentCell) Then DataGridView3.CurrentCell.Value = Nothing
    End Sub

    ''' <summary>
    ''' Links ending in .fff are cancelled so the page stays put. The file name, such as 12 in
    ''' 12.fff, is the Feature ID whose count cell gets the focus. Other links navigate normally.
    ''' </summary>
    Private Sub WebBrowser1_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBrowser1.Navigating
        ' A feature of the list (N.fff) selects its row for entering the number.
        Dim url As String = e.Url.ToString
        If Not url.EndsWith(".fff") Then Exit Sub
        e.Cancel = True
        Dim fid As Object = CInt(System.IO.Path.GetFileNameWithoutExtension(url))
        For Each row As DataGridViewRow In DataGridView2.Rows
            If row.Cells(0).Value = fid Then DataGridView2.CurrentCell = row.Cells(2)
        Next
    End Sub

End Class
