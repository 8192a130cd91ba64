' Saves and restores the assessments in the farm database at current_fmdb through DAO, and keeps
' the tab strip, the EFA grid and the land tree in step with them. load_assessment_list builds one
' tab per assessment row, followed by an "Add Assessment..." tab. load_assessment fills
' DataGridView1 from the current assessment's Assessment EFAs rows. save_assessment writes the
' Target, Achieved and farm size boxes, then rewrites that assessment's EFA rows from the grid.
' Each method opens and closes its own database, so the methods share only current_assessment,
' current_fmdb and the form's controls.
Partial Public Class frmAssess
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Nothing is saved when no assessment is selected. Otherwise the order is fixed: first the
    ''' assessment's Target and Achieved values, then the Arable Area setting, then the grid's EFA
    ''' rows. Only after the database is closed are the data version, the tree greying and the
    ''' grouped impacts refreshed.
    ''' </summary>
    Private Sub save_assessment()
        If IsNothing(current_assessment) = True Then Exit Sub
        Dim dbe As New DAO.DBEngine
        Dim dbsSOLVAVO As DAO.Database = dbe.OpenDatabase(current_fmdb)
        Dim sql As String
        ' Save the achieved and target values
        Dim temp = Replace(current_assessment, "'", "''")
        sql = "SELECT * from [Assessments] where [Assessment name] = '" & temp & "'"
        Dim tbl As DAO.Recordset = dbsSOLVAVO.OpenRecordset(sql)

        Dim MSID
        MSID = current_MSID

        ' If the assessment has no row, one is created under the current name; otherwise the
        ' existing row is edited in place. An empty text box stores Null rather than zero, and
        ' non-numeric text makes CDbl throw.
        If tbl.EOF = True Then
            tbl.AddNew()
            tbl.Fields("Assessment name").Value = current_assessment
        Else
            tbl.Edit()
        End If
        If Target.Text = "" Then tbl.Fields("Target").Value = Nothing Else tbl.Fields("Target").Value = CDbl(Target.Text)
        If Achieved.Text = "" Then tbl.Fields("Achieved").Value = Nothing Else tbl.Fields("Achieved").Value = CDbl(Achieved.Text)
        tbl.Update()
        tbl.Close()

        ' The Arable Area row is edited without an EOF check, so that setting row must already
        ' exist.
        sql = "SELECT * from [Settings] where [Setting] = 'Arable Area'"
        tbl = dbsSOLVAVO.OpenRecordset(sql)
        tbl.Edit()
        If FarmSizeText.Text = "" Then tbl.Fields("Value").Value = Nothing Else tbl.Fields("Value").Value = CDbl(FarmSizeText.Text)
        tbl.Update()
        tbl.Close()

        ' This just deletes all of the EFAs recorded for this assessment
        ' in the database, so that the datagrid can be saved back into the database.
        temp = Replace(current_assessment, "'", "''")
        sql = "SELECT * from [Assessment EFAs] where [Assessment name] = '" & temp & "'"
        tbl = dbsSOLVAVO.OpenRecordset(sql)

        ' MoveLast makes DAO report the full RecordCount. Each of the assessment's old EFA records
        ' is then deleted in turn, and the recordset stays open for the AddNew calls below.
        If tbl.EOF = False Then
            tbl.MoveLast()
            Dim rowcount = tbl.RecordCount
            tbl.MoveFirst()
            For i = 1 To rowcount
                tbl.Delete()
                tbl.MoveNext()
            Next i
        End If
        Dim row
        row = -1
        ' The loop walks grid rows from index 0. With two filled rows plus the blank new-entry
        ' row, it visits 0, 1 and 2, and stops after 2 because that equals Rows.Count - 1.
        Do
            row += 1
            ' Rows with no SOLVAVO ID are skipped. This includes the trailing blank row left for new
            ' entries.
            If IsNothing(DataGridView1.Rows(row).Cells("SOLVAVO ID").Value) = False Then
                tbl.AddNew()
                tbl.Fields("Assessment name").Value = current_assessment
                If IsNothing(DataGridView1.Rows(row).Cells("SEID").Value) = False Then tbl.Fields("SEID").Value = CInt(DataGridView1.Rows(row).Cells("SEID").Value) Else tbl.Fields("SEID").Value = Nothing
                If IsNothing(DataGridView1.Rows(row).Cells("SOLVAVO ID").Value) = False Then tbl.Fields("SOLVAVO ID").Value = CInt(DataGridView1.Rows(row).Cells("SOLVAVO ID").Value) Else tbl.Fields("SOLVAVO ID").Value = Nothing
                Dim temp2
                ' A cell's ToString begins with its type name. When the Size cell is a
                ' DataGridViewImageCell, Null is stored instead of the cell's value.
                temp2 = DataGridView1.Rows(row).Cells("SOLVAVO Size").ToString
                If temp2.substring(0, 21) = "DataGridViewImageCell" Then tbl.Fields("SOLVAVO Size").Value = Nothing Else If IsNothing(DataGridView1.Rows(row).Cells("SOLVAVO Size").Value) = False Then tbl.Fields("SOLVAVO Size").Value = DataGridView1.Rows(row).Cells("SOLVAVO Size").Value Else tbl.Fields("SOLVAVO Size").Value = Nothing
                tbl.Update()
            End If
            ' Exit out when we hit the last cell not the first one populated with data.
            If row = DataGridView1.Rows.Count - 1 Then Exit Do
        Loop
        tbl.Close()
        tbl = Nothing

        dbsSOLVAVO.Close()
        dbsSOLVAVO = Nothing
        ' These steps run after the connection is closed. reset_ghost_treeview comes before
        ' ghost_used_features so that nodes the saved EFAs no longer use lose their grey.
        set_SOLVAVO_data_version_for_assessments(current_fmdb)
        reset_ghost_treeview()
        ghost_used_features()

        ' aggregate_impacts_into_groups takes the assessment's ID, not its name, so the name is
        ' looked up first.
        Dim assess_ID = get_assess_ID_from_name(current_assessment)
        aggregate_impacts_into_groups(-1, assess_ID)
    End Sub
    ''' <summary>
    ''' tab_skip is 1 while the tabs are rebuilt and goes back to 0 when done. If the Assessments
    ''' table is empty, a tab named "Assessment 1" is created, saved as a new assessment row and
    ''' selected. The selection handler is then called directly, with Nothing as sender.
    ''' </summary>
    Private Sub load_assessment_list()
        tab_skip = 1
        TabControl1.TabPages.Clear()

        Dim dbe As New DAO.DBEngine
        Dim dbsSOLVAVO As DAO.Database = dbe.OpenDatabase(current_fmdb)
        Dim sql As String

        sql = "SELECT * from [Assessments]"
        Dim tbl As DAO.Recordset = dbsSOLVAVO.OpenRecordset(sql)

        Dim i = Nothing

        If tbl.EOF = True Then
            TabControl1.TabPages.Add("Assessment 1")
            TabControl1.TabPages.Add("Add Assessment...")
            TabControl1.SelectedIndex = 0
            current_assessment = TabControl1.SelectedTab.Text

            tbl.AddNew()
            tbl.Fields("Assessment name").Value = current_assessment
            tbl.Update()

            tbl.Close()
            tab_skip = 0
            TabControl1_SelectedIndexChanged1(i, New System.EventArgs)

            dbsSOLVAVO.Close()
            tbl = Nothing
            dbsSOLVAVO = Nothing
            Exit Sub
        End If

        For x = 1 To TabControl1.TabCount
            Dim temp
            temp = TabControl1.TabPages(x)
            TabControl1.TabPages.Remove(temp)
        Next

        ' One tab is added per assessment, in table order, counted against the RecordCount read
        ' after MoveLast. The "Add Assessment..." tab goes last, and the first tab is selected.
        tbl.MoveLast()
        Dim rowcount = tbl.RecordCount
        tbl.MoveFirst()
        Dim z = 0
        Do
            z += 1
            TabControl1.TabPages.Add(tbl.Fields("Assessment name").Value)
            tbl.MoveNext()
            If z = rowcount Then Exit Do
        Loop
        TabControl1.TabPages.Add("Add Assessment...")
        TabControl1.SelectedIndex = 0

        tab_skip = 0
        dbsSOLVAVO.Close()
        dbsSOLVAVO = Nothing
    End Sub
    ''' <summary>
    ''' Rebuilds the grid from the stored EFA rows, one grid row per record, with the element name
    ''' looked up from the SOLVAVO ID. A Null stored size shows as 0, and both branches leave one
    ''' blank row at the end for new entries.
    ''' </summary>
    Private Sub load_assessment()
        Dim dbe As New DAO.DBEngine
        Dim dbsSOLVAVO As DAO.Database = dbe.OpenDatabase(current_fmdb)
        Dim sql As String
        DataGridView1.Rows.Clear()
        Dim temp
        temp = Replace(current_assessment, "'", "''")
        sql = "SELECT * from [Assessment EFAs] where [Assessment name] = '" & temp & "'"
        Dim tbl As DAO.Recordset = dbsSOLVAVO.OpenRecordset(sql)

        ' Load the SOLVAVO values (size and name) from the database into the assessment data grid
        If tbl.EOF = True Then
            DataGridView1.Rows.Add()
            tbl.Close()
        Else
            tbl.MoveLast()
            Dim rowcount = tbl.RecordCount
            tbl.MoveFirst()
            Dim i = 0
            Do
                i += 1
                DataGridView1.Rows.Add()
                DataGridView1.Rows(i - 1).Cells("SEID").Value = tbl.Fields("SEID").Value
                DataGridView1.Rows(i - 1).Cells("SOLVAVO ID").Value = tbl.Fields("SOLVAVO ID").Value
                DataGridView1.Rows(i - 1).Cells("SOLVAVO Element").Value = get_element_name(tbl.Fields("SOLVAVO ID").Value, 2)
                If IsDBNull(tbl.Fields("SOLVAVO Size").Value) = True Then DataGridView1.Rows(i - 1).Cells("SOLVAVO Size").Value = 0 Else DataGridView1.Rows(i - 1).Cells("SOLVAVO Size").Value = tbl.Fields("SOLVAVO Size").Value
                If i = rowcount Then Exit Do
                tbl.MoveNext()
            Loop
            DataGridView1.Rows.Add()
            tbl.Close()
        End If
        tbl = Nothing
        dbsSOLVAVO.Close()
        dbsSOLVAVO = Nothing

        ' The current row's SOLVAVO and SEID choose which features are shown.
        Dim SOLVAVO_ID = DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells("SOLVAVO ID").Value
        Dim SEID = DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells("SEID").Value
        setup_SOLVAVOFeatureGrid(SOLVAVO_ID)
        load_SOLVAVO_features(SEID, SOLVAVO_ID)
        reset_ghost_treeview()
        ghost_used_features()

        DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
    End Sub
    Private Sub reset_ghost_treeview()
        ' This procedure resets all of the colours in the tree and puts the disabled icons back to
        ' the normal icon
        Dim dbe As New DAO.DBEngine
        Dim dbsSOLVAVO As DAO.Database = dbe.OpenDatabase(current_fmdb)
        Dim sql As String
        sql = "SELECT * from [Land]"
        Dim tbl As DAO.Recordset = dbsSOLVAVO.OpenRecordset(sql)

        If tbl.EOF = True Then
            tbl.Close()
        Else
            tbl.MoveLast()
            Dim rowcount = tbl.RecordCount
            tbl.MoveFirst()
            Dim z = 0
            Dim l_index
            Do
                z += 1
                ' Each Land ID becomes a node key; Land ID 7, for example, gives "L7". Find
                ' searches every level of the tree, so each node with that key turns black with
                ' image index 2. Any exception from the lookup is discarded and the loop goes on
                ' to the next land row.
                l_index = "L" & tbl.Fields("Land ID").Value
                Try
                    Dim found As TreeNode() = TreeView1.Nodes.Find(l_index, True)
                    For c = 0 To found.Length - 1
                        found(c).ForeColor = Color.Black
                        found(c).ImageIndex = 2
                        found(c).SelectedImageIndex = 2
                    Next
                Catch ex As Exception

                End Try
                If z = rowcount Then Exit Do
                tbl.MoveNext()
            Loop
            tbl.Close()
        End If
        tbl = Nothing

        dbsSOLVAVO.Close()
        dbsSOLVAVO = Nothing
    End Sub
    Private Sub ghost_used_features()

        ' This procedure changes the colour of the features in the land in the land tree that are used in
        ' the current assessment to grey.
        Dim dbe As New DAO.DBEngine
        Dim dbsSOLVAVO As DAO.Database = dbe.OpenDatabase(current_fmdb)
        Dim sql As String
        Dim temp = Replace(current_assessment, "'", "''")

        sql = "SELECT * from [Assessment SOLVAVO-Features] where [Assessment name] = '" & temp & "'"
        Dim tbl As DAO.Recordset = dbsSOLVAVO.OpenRecordset(sql)

        If tbl.EOF = True Then
            tbl.Close()
        Else
            tbl.MoveLast()
            Dim rowcount = tbl.RecordCount
            tbl.MoveFirst()
            Dim child = 0
            Dim rs As String
            Dim l_index
            Dim disable_index
            Dim tbl2 As DAO.Recordset
            Do
                child += 1
                l_index = "L" & tbl.Fields("LID").Value

                ' For each used feature, the EFA row in this assessment that has the feature's
                ' SEID chooses the icon. A Null or 0 size gives image index 4; any other size,
                ' such as 2.5, gives index 3.
                rs = "SELECT * from [Assessment EFAs] where [SEID] = " & tbl.Fields("SEID").Value & " and [Assessment name] = '" & temp & "'"
                tbl2 = dbsSOLVAVO.OpenRecordset(rs)
                disable_index = 3
                If IsDBNull(tbl2.Fields("SOLVAVO Size").Value) = True Then disable_index = 4 Else If tbl2.Fields("SOLVAVO Size").Value = 0 Then disable_index = 4 Else disable_index = 3

                tbl2.Close()
                Try
                    ' The same "L" key lookup as in reset_ghost_treeview marks each matching node
                    ' gray with the chosen icon, discarding lookup exceptions.
                    Dim found As TreeNode() = TreeView1.Nodes.Find(l_index, True)
                    For c = 0 To found.Length - 1
                        found(c).ForeColor = Color.Gray
                        found(c).ImageIndex = disable_index
                        found(c).SelectedImageIndex = disable_index
                    Next
                Catch ex As Exception

                End Try
                If child = rowcount Then Exit Do
                tbl.MoveNext()
            Loop
            tbl.Close()
        End If
        tbl = Nothing
        dbsSOLVAVO.Close()
        dbsSOLVAVO = Nothing
    End Sub
    ''' <summary>
    ''' On closing, the SplitContainer3 splitter distance and the AssessRightSplit value are saved
    ''' as strings through SaveSetting, under the application's product name in the "Settings"
    ''' section.
    ''' </summary>
    Private Sub frmAssess_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSetting(Application.ProductName, "Settings", "SplitContainer3", CStr(SplitContainer3.SplitterDistance))
        SaveSetting(Application.ProductName, "Settings", "AssessRightSplit", CStr(AssessRightSplit))
    End Sub
End Class
