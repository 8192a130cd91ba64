' Handles renaming, view switching and automatic regrouping on the land manager form, with land
' shown both in a TreeView and in two grids. A rename typed into DGV_Single is checked for blank
' or duplicate names, saved, and then copied to the matching tree node, while skip_land_display is
' held True so that reselecting the node does not redisplay land. The two toolbar combo boxes
' store a setting for the open file and refresh the display, and both do nothing while skipflag is
' 1 or no file (current_fmdb) is open. The regroup command empties the Groups table, creates one
' group per included feature plus an "Unknown" group when needed, moves every land into the group
' named after its feature, and then reloads the tree and recalculates impacts.
Partial Public Class frmLandManager
    Inherits System.Windows.Forms.Form

    Dim MouseIsDown As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Saves the name just edited in the current DGV_Single cell for the land selected in the tree,
    ''' and puts the old tree text back into the cell if the new name is rejected.
    ''' </summary>
    Sub check_and_save_landname_DGV_Single()
        Dim landstr As Object = TreeView.SelectedNode.Name
        ' Substring(length - (length - 1)) is Substring(1), which drops the first character of the
        ' node name. For example, "L12" gives "12", which becomes land id 12.
        Dim len As Object = landstr.substring(landstr.length - (landstr.length - 1))
        Dim l As Object = CInt(len)
        Dim c As Object = DGV_Single.CurrentCell.ColumnIndex
        Dim r As Object = DGV_Single.CurrentCell.RowIndex
        Dim original_name As Object
        Dim tree_name As Object
        Dim new_name As Object
        Dim g As Object
        original_name = DGV_Single.Rows(r).Cells.Item(c).Value()

        g = get_group_land_is_in(l)

        ' This stays True while the node is reselected and is set back to False on each of the
        ' three exit paths, so any new early Return must reset it too.
        skip_land_display = True
        Select_TV_node(TreeView, "L" & l)
        ' The tree text still holds the old name, so it is the value restored into the cell when
        ' the new name is rejected.
        tree_name = TreeView.SelectedNode.Text
        new_name = DGV_Single.Rows(r).Cells.Item(c).Value()
        ' Under late binding an empty cell value (Nothing) also compares equal to "", so it is
        ' rejected as blank.
        If new_name = "" Then
            MsgBox("The name cannot be blank. Please enter a different name.", MsgBoxStyle.Critical, "Land name")
            DGV_Single.Rows(r).Cells.Item(c).Value = tree_name
            DGV_Single.Rows(r).Cells.Item(c).Selected = True
            skip_land_display = False
            Return
        End If
        Dim result As Object = 0
        result = save_land_name(CInt(l), tree_name, new_name)
        ' A result of -1 means the name clashes with an existing name, and nothing is changed.
        If result = -1 Then
            MsgBox("This name already exists. Please enter a different name.", MsgBoxStyle.Critical, "Name already exists")
            DGV_Single.Rows(r).Cells.Item(c).Value = tree_name
            DGV_Single.Rows(r).Cells.Item(c).Selected = True
            skip_land_display = False
            Return
        End If

        ' The tree is only updated after a successful save, and it is reselected by its "L" key
        ' afterwards.
        TreeView.SelectedNode.Text = DGV_Single.Rows(r).Cells.Item(c).Value()
        Select_TV_node(TreeView, "L" & l)
        skip_land_display = False
    End Sub


    Private Sub ToolStripComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox2.SelectedIndexChanged
        If skipflag = 1 Then Exit Sub

        If current_fmdb = "" Then
            Exit Sub
        End If

        ' The chosen item's s string is parsed as an integer and stored for the current file
        ' before the display is rebuilt.
        BasicAdvanced = CInt(CType(ToolStripComboBox2.SelectedItem, ItemData).s)
        store_file_settings(current_fmdb)
        data_display()
    End Sub

    Private Sub ToolStripComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox1.SelectedIndexChanged
        If skipflag = 1 Then Exit Sub

        If current_fmdb = "" Then
            Exit Sub
        End If

        FullSOLVAVOList = CInt(CType(ToolStripComboBox1.SelectedItem, ItemData).s)
        store_file_settings(current_fmdb)

        Dim c As Object
        Dim r As Object

        ' fresh display of DGV's

        If DGV_Single.Visible Then
            ' With no current cell, the selection falls back to column 1 of row 0.
            If IsNothing(DGV_Single.CurrentCell) Then
                c = 1
                r = 0
            Else
                c = DGV_Single.CurrentCell.ColumnIndex
                r = DGV_Single.CurrentCell.RowIndex
            End If
        Else
            If IsNothing(DGV_Group.CurrentCell) Then
                c = 1
                r = 0
            Else
                c = DGV_Group.CurrentCell.ColumnIndex
                r = DGV_Group.CurrentCell.RowIndex
            End If
        End If

        ' -100 is passed to parameter_report only when neither grid is visible.
        Dim g As Object = -100

        If DGV_Single.Visible Then
            ' A row hidden by the new list setting cannot become the current cell, so row 0 is
            ' used instead.
            If Not DGV_Single.Rows.Item(r).Visible Then r = 0
            ' this prevents an error when a feature which has associated land is selected and given path, then FEL changed.
            DGV_Single.CurrentCell = DGV_Single.Item(c, r)
            ' Column 0 of DGV_Single holds the group id of the selected row.
            g = CInt(DGV_Single.Rows.Item(r).Cells.Item(0).Value())
        ElseIf DGV_Group.Visible Then
            If DGV_Group.Columns.Item(c).visible = False Then
                c = 1   ' if currently selected feature group not shown on this FEL, then select the first column (feature)
            End If
            DGV_Group.CurrentCell = DGV_Group.Item(c, r)
            ' In DGV_Group each column's Name is its group id.
            g = CInt(DGV_Group.Columns.Item(c).Name())
        End If

        parameter_report(g)

    End Sub

    ''' <summary>
    ''' Replaces all groups with one group per included feature. Nothing is regrouped when the
    ''' Groups table is empty.
    ''' </summary>
    Private Sub BySOLVAVOElementToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BySOLVAVOElementToolStripMenuItem.Click
        Dim sql_groups As String
        Dim sql As String
        Dim group_name As Object
        Dim db As DAO.Database
        Dim solvavo_db As DAO.Database
        Dim dbe As DAO.DBEngine
        Dim feature_id As Object
        Dim group_id As Object
        Dim included As Object
        Dim n As Object
        Dim land_id As Object
        Dim response As Object
        Dim group_count As Object
        Dim count As Object
        Dim rs As DAO.Recordset
        Dim rs2 As DAO.Recordset
        Dim unknown_found As Boolean = False

        If current_fmdb = "" Then
            MsgBox("Please open or create a new file before attempting to create a new group.", MsgBoxStyle.Critical, "Cannot proceed")
            Exit Sub
        End If

        response = MsgBox("This will automatically sort all land and features into feature groups. This will delete any existing groups and create new groups. Are you sure you want to proceed?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "Automatically Group Features")
        ' Only Yes goes on. Cancel, No or closing the box leaves the groups as they are.
        If response = MsgBoxResult.Cancel Or response = MsgBoxResult.No Then
            Exit Sub
        End If

        dbe = New DAO.DBEngine
        db = dbe.OpenDatabase(current_fmdb, False, False)
        sql_groups = "SELECT * from [Groups]"
        rs = db.OpenRecordset(sql_groups)
        If rs.EOF Then
            rs.Close()
            db.Close()
            rs = Nothing
            db = Nothing
            Exit Sub
        End If

        ' The tree and grids stay hidden during the rebuild and are shown again, with the normal
        ' cursor, at the end.
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        TreeView.Visible = False
        DGV_Group.Visible = False
        DGV_Single.Visible = False

        ' remove the existing groups
        rs.MoveLast()
        ' DAO only knows the full RecordCount after MoveLast, and the loops below rely on it to
        ' count records.
        group_count = rs.RecordCount
        rs.MoveFirst()
        n = 0
        Do
            n = n + 1
            delete_group(rs.Fields("Group ID").Value, 2)
            rs.MoveNext()
        Loop Until n = group_count

        ' The first pass removes the groups through delete_group, and this second pass deletes the
        ' Groups rows themselves.
        rs.MoveFirst()
        n = 0
        Do
            n = n + 1
            rs.Delete()
            rs.MoveNext()
        Loop Until n = group_count

        ' create one group for each included feature
        solvavo_db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        sql = "SELECT * from [Features]"
        rs2 = solvavo_db.OpenRecordset(sql)
        rs2.MoveLast()
        count = rs2.RecordCount
        rs2.MoveFirst()
        n = 0
        Do
            n = n + 1
            ' Each included feature gets a new group named after its short name, added through the
            ' same rs recordset, so the old rows are gone before the new ones are added.
            included = is_feature_included(rs2.Fields("Feature ID").Value)
            If included = True Then
                rs.AddNew()
                rs.Fields("Group name").Value = rs2.Fields("Feature name short").Value
                rs.Update()
                group_id = get_new_group_details(1)
                save_group_level(group_id, 1, 0)
            End If
            rs2.MoveNext()
        Loop Until n = count
        rs2.Close()
        solvavo_db.Close()
        solvavo_db = Nothing

        ' an extra group is needed for land without a feature
        sql = "SELECT * from [Land]"
        rs2 = db.OpenRecordset(sql)
        If Not rs2.EOF Then
            rs2.MoveLast()
            count = rs2.RecordCount
            rs2.MoveFirst()
            n = 0
            ' The scan stops at the first land whose feature id is Nothing, 0 or -1, because one
            ' such land is enough to need the "Unknown" group.
            Do
                n = n + 1
                land_id = rs2.Fields("Land ID").Value
                feature_id = get_land_feature_ID(land_id)
                ' With late binding a feature id of 0 also equals Nothing, so that land counts as
                ' having no feature, as does get_land_feature_ID's -1 for a land without one.
                If feature_id = Nothing Or feature_id = -1 Then
                    unknown_found = True
                    Exit Do
                End If
                rs2.MoveNext()
            Loop Until n = count
        End If
        rs2.Close()

        ' The "Unknown" group is created only when the scan found such land, which matches the
        ' test used below to assign land to it.
        If unknown_found Then
            rs.AddNew()
            rs.Fields("Group name").Value = "Unknown"
            rs.Update()
            group_id = get_new_group_details(1)
            save_group_level(group_id, 1, 0)
        End If

        rs.Close()
        rs = Nothing

        ' put each land into the group of its feature
        sql_groups = "SELECT * from [Land]"
        rs = db.OpenRecordset(sql_groups)
        If rs.EOF Then
            rs.Close()
        Else
            rs.MoveLast()
            group_count = rs.RecordCount
            rs.MoveFirst()
            n = 0
            Do
                n = n + 1
                land_id = rs.Fields("Land ID").Value
                feature_id = get_land_feature_ID(land_id)
                ' The same test as the scan above, so every land it sends to "Unknown" has a group
                ' of that name to find.
                If feature_id = Nothing Or feature_id = -1 Then
                    group_name = "Unknown"
                Else
                    group_name = get_feature_name(feature_id)
                End If
                ' The group is found by name, so it relies on group names matching feature names
                ' returned by get_feature_name.
                group_id = get_group_ID_from_name(group_name)
                rs.Edit()
                rs.Fields("Group ID").Value = group_id
                rs.Update()
                rs.MoveNext()
            Loop Until n = group_count
            rs.Close()
            rs = Nothing
        End If

        db.Close()
        db = Nothing

        ' After the database is closed, the tree is rebuilt as groups and then items, and impacts
        ' are recalculated for the new grouping.
        Load_LFM_Groups(TreeView)
        Load_LFM_Items(TreeView)
        TreeView.ExpandAll()
        recalculate_impact_all()

        System.Windows.Forms.Cursor.Current = Cursors.Default
        TreeView.Visible = True
        DGV_Group.Visible = True
        DGV_Single.Visible = True
    End Sub

    Private Sub DGV_Single_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DGV_Single.Click
        ' A click outside any cell leaves no current cell, so there is nothing to report.
        If IsNothing(DGV_Single.CurrentCell) Then Exit Sub

        Dim c As Object = DGV_Single.CurrentCell.ColumnIndex
        Dim cell_value As Object
        Dim g As Object
        Dim r As Object = DGV_Single.CurrentCell.RowIndex
        cell_value = DGV_Single.Rows(r).Cells.Item(c).Value()
        ' The report uses the group id from column 0 of the clicked row, whichever column was
        ' clicked.
        g = CInt(DGV_Single.Rows(r).Cells.Item(0).Value())
        parameter_report(g)
    End Sub

End Class
