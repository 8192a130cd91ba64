Partial Public Class frmAdmin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Remembers the open tab for the next opening of the panel (read in frmAdmin_Load) and sets up
    ''' the tab with the same handlers a change of rules year calls.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' While another handler holds skipflag at 1 and is refilling lists, a tab change neither
        ' records the tab nor reloads anything.
        If skipflag = 1 Then Exit Sub
        ' The index is written under the Settings section, so the next session can reopen the same
        ' tab.
        SaveSetting(Application.ProductName, "Settings", "LastAdminTab", TabControl1.SelectedIndex)
        ' Tabs 1 and 5 to 10 are reloaded by calling the handler that fills them. Any other index
        ' only saves the setting. ToolStripComboBox16's year handler refreshes tabs 1 and 6 to 9,
        ' but not 5 or 10.
        If TabControl1.SelectedIndex = 1 Then ToolStripComboBox1_SelectedIndexChanged(sender, New System.EventArgs)
        If TabControl1.SelectedIndex = 5 Then ToolStripComboBox8_SelectedIndexChanged(sender, New System.EventArgs)
        If TabControl1.SelectedIndex = 6 Then ToolStripComboBox3_SelectedIndexChanged(sender, New System.EventArgs)
        If TabControl1.SelectedIndex = 7 Then ToolStripComboBox4_SelectedIndexChanged(sender, New System.EventArgs)
        If TabControl1.SelectedIndex = 8 Then ToolStripComboBox6_SelectedIndexChanged(sender, New System.EventArgs)
        If TabControl1.SelectedIndex = 9 Then ToolStripComboBox14_SelectedIndexChanged(sender, New System.EventArgs)
        ' The Invalid Parameters tab reloads by restarting its cascade at the member state list,
        ' ComboBox1.
        If TabControl1.SelectedIndex = 10 Then ComboBox1_SelectedIndexChanged(sender, New System.EventArgs)
    End Sub

    Private Sub ToolStripComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox1.SelectedIndexChanged
        ' The skipflag guard keeps the element grid from reloading while a list is being refilled.
        If skipflag = 1 Then Exit Sub
        ' The selected item's s value is the member state ID. load_MS_Element only writes into
        ' rows already in Element_MS_Grid, so those rows must exist before this runs.
        load_MS_Element(CType(ToolStripComboBox1.SelectedItem, ItemData).s)
    End Sub

    ''' <summary>
    ''' Lists the species groups of the member state (ToolStripComboBox2) and element, and the
    ''' species of the first group.
    ''' </summary>
    Private Sub ToolStripComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox3.SelectedIndexChanged
        If skipflag = 1 Then Exit Sub
        ' Clearing first means an element with no species groups shows an empty grid, not the
        ' previous group's species.
        Species_Grid.Rows.Clear()
        ' skipflag keeps ToolStripComboBox12's handler quiet while the list is emptied and refilled.
        skipflag = 1
        ' The group list is filled for the member state in ToolStripComboBox2, the element in
        ' ToolStripComboBox3 and the admin year.
        species_group_list_toolstrip(ToolStripComboBox12, CType(ToolStripComboBox2.SelectedItem, ItemData).s, CType(ToolStripComboBox3.SelectedItem, ItemData).s, current_SOLVAVO_year_ADMIN)
        skipflag = 0
        ' The group handler stayed silent during the fill because skipflag was 1, so it is called
        ' here once for the selected group. With nothing selected, the grid stays as cleared
        ' above.
        If ToolStripComboBox12.SelectedIndex <> -1 Then ToolStripComboBox12_SelectedIndexChanged(sender, New System.EventArgs)
    End Sub

    Private Sub ToolStripComboBox4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox4.SelectedIndexChanged
        If skipflag = 1 Then Exit Sub
        ' The s value of ToolStripComboBox4's item is the member state for both calls below.
        Dim MSID As Object = CType(ToolStripComboBox4.SelectedItem, ItemData).s
        ' The rows must be built first, because load_dimensions loops over whatever rows
        ' Dimensions_Grid already holds.
        Set_DimensionsGrid(MSID, 1)
        ' tp 1 selects [Rules - Dimensions]. The PID and CID arguments of 0 are never bound,
        ' because only the tp 2 query declares pPID and pCID.
        load_dimensions(MSID, 1, 0, 0)
    End Sub

    ''' <summary>
    ''' Lists the other rules of the member state (ToolStripComboBox5) and element in Other_Grid.
    ''' </summary>
    Private Sub ToolStripComboBox6_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox6.SelectedIndexChanged
        If skipflag = 1 Then Exit Sub
        Dim db As DAO.Database
        Dim dbWS As DAO.DBEngine
        Dim qdf As DAO.QueryDef
        Dim rs As DAO.Recordset
        Dim row As Object
        ' The columns are rebuilt on each call. Their names "Rule name" and "Rule details" are the
        ' keys used to place the field values below.
        Other_Grid.Columns.Clear()
        Other_Grid.Rows.Clear()
        Other_Grid.Columns.Add("Rule name", "Rule name")
        Other_Grid.Columns.Add("Rule details", "Rule details")
        dbWS = New DAO.DBEngine
        db = dbWS.OpenDatabase(Module1.efadb, False, False, "MS Access;PWD=<password>")
        ' A QueryDef with an empty name is a temporary query and is not saved in the database. The
        ' three IDs are bound as Long parameters, not joined into the SQL text.
        qdf = db.CreateQueryDef("", "PARAMETERS pMSID Long, pEID Long, pYear Long; SELECT * from [Rules - Other] where [Member State ID] = pMSID and [Element ID] = pEID and [SOLVAVO Year] = pYear")
        qdf.Parameters("pMSID").Value = CType(ToolStripComboBox5.SelectedItem, ItemData).s
        qdf.Parameters("pEID").Value = CType(ToolStripComboBox6.SelectedItem, ItemData).s
        ' Because the admin year is bound, changing the rules year lists a different set of rows
        ' for the same member state and element.
        qdf.Parameters("pYear").Value = current_SOLVAVO_year_ADMIN
        rs = qdf.OpenRecordset()
        ' If no row matches, the loop never runs and the grid shows only its two headers.
        Do Until rs.EOF = True
            ' Rows.Add returns the index of the new row, and that index addresses its cells.
            row = Other_Grid.Rows.Add()
            Other_Grid.Rows(row).Cells("Rule name").Value = rs.Fields("Rule name").Value
            Other_Grid.Rows(row).Cells("Rule details").Value = rs.Fields("Rule details").Value
            rs.MoveNext()
        Loop
        ' The recordset, the temporary query and the database are closed in that order.
        rs.Close()
        qdf.Close()
        db.Close()
    End Sub

    Private Sub ToolStripComboBox14_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox14.SelectedIndexChanged
        If skipflag = 1 Then Exit Sub
        ' ListBox3's handler checks skipflag, so it does not run for each change while
        ' SOLVAVO_list refills the list.
        skipflag = 1
        ' ListBox3 is filled with the elements of the member state in ToolStripComboBox14 for the
        ' admin year.
        SOLVAVO_list(ListBox3, CType(ToolStripComboBox14.SelectedItem, ItemData).s, current_SOLVAVO_year_ADMIN)
        skipflag = 0
        ' The features and dimension limits are then loaded once for the resulting selection. The
        ' handler returns at once when ListBox3 has nothing selected.
        ListBox3_SelectedIndexChanged(sender, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' Lists the impacts the feature has under the top impact chosen in ToolStripComboBox11.
    ''' </summary>
    Private Sub ToolStripComboBox8_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox8.SelectedIndexChanged
        If skipflag = 1 Then Exit Sub
        ' The impact list is built for the feature in ToolStripComboBox8 and the top impact in
        ' ToolStripComboBox11.
        SOLVAVO_Impact_list_Toolstrip(ToolStripComboBox9, CType(ToolStripComboBox8.SelectedItem, ItemData).s, CType(ToolStripComboBox11.SelectedItem, ItemData).s, 0)
        ' An emptied list raises no change of its own: the last impact's data is cleared here.
        If ToolStripComboBox9.SelectedIndex = -1 Then ToolStripComboBox9_SelectedIndexChanged(sender, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' Fills the Activated, Unit, Conversion and Weighting columns of Element_MS_Grid, whose rows
    ''' Set_EMS_Grid made, from [Element CW] for the member state and the admin year.
    ''' </summary>
    Public Sub load_MS_Element(ByVal MSID As Object)
        Dim db As DAO.Database
        Dim dbWS As DAO.DBEngine
        Dim qdf As DAO.QueryDef
        Dim rs As DAO.Recordset
        Dim i As Object
        dbWS = New DAO.DBEngine
        db = dbWS.OpenDatabase(Module1.efadb, False, False, "MS Access;PWD=<password>")
        ' Each grid row's "ID" cell is the element ID, so one query runs per element row.
        For i = 0 To Element_MS_Grid.Rows.Count - 1
            ' A fresh temporary QueryDef is created for each row and closed at the end of the
            ' pass.
            qdf = db.CreateQueryDef("", "PARAMETERS pMSID Long, pEID Long, pYear Long; SELECT * from [Element CW] where [Member State ID] = pMSID and [Element ID] = pEID and [SOLVAVO Year] = pYear")
            qdf.Parameters("pMSID").Value = MSID
            qdf.Parameters("pEID").Value = Element_MS_Grid.Rows(i).Cells("ID").Value
            ' The admin year scopes the lookup, so the same member state shows different values
            ' after a year change.
            qdf.Parameters("pYear").Value = current_SOLVAVO_year_ADMIN
            ' Only the first matching row is read. Any further rows for the same member state,
            ' element and year are ignored.
            rs = qdf.OpenRecordset()
            ' An element with no row for this member state and year shows empty cells.
            If rs.EOF Then
                ' Setting the cells to Nothing clears values left from the previously shown member
                ' state.
                Element_MS_Grid.Rows(i).Cells("Activated").Value = Nothing
                Element_MS_Grid.Rows(i).Cells("Unit").Value = Nothing
                Element_MS_Grid.Rows(i).Cells("Conversion").Value = Nothing
                Element_MS_Grid.Rows(i).Cells("Weighting").Value = Nothing
            Else
                Element_MS_Grid.Rows(i).Cells("Activated").Value = rs.Fields("Activated").Value
                ' The stored Unit ID is shown as text through unit_convert_tostring, not as the
                ' raw ID.
                Element_MS_Grid.Rows(i).Cells("Unit").Value = unit_convert_tostring(rs.Fields("Unit ID").Value, 2)
                Element_MS_Grid.Rows(i).Cells("Conversion").Value = rs.Fields("Conversion").Value
                Element_MS_Grid.Rows(i).Cells("Weighting").Value = rs.Fields("Weighting").Value
            End If
            ' Each pass closes its recordset and query before the next row opens new ones, while
            ' the one database connection stays open for the whole loop.
            rs.Close()
            qdf.Close()
        Next
        db.Close()
    End Sub

    Public Sub reset_ParameterWeightGrid()
        ' Rows are cleared before columns. The column names PID, Pname and Weight are the cell
        ' keys used by get_RF_parameters, ToolStripButton9 and ToolStripButton20.
        ParameterWeightGrid.Rows.Clear()
        ParameterWeightGrid.Columns.Clear()
        ParameterWeightGrid.Columns.Add("PID", "PID")
        ParameterWeightGrid.Columns.Add("Pname", "Parameter name")
        ParameterWeightGrid.Columns.Add("Weight", "Weight")
    End Sub

    Public Sub reset_ClassScoreGrid()
        ' CID, Cname and Score are the cell keys read by ParameterWeightGrid_Click and
        ' ToolStripButton20. Renaming a column here breaks those lookups.
        ClassScoreGrid.Rows.Clear()
        ClassScoreGrid.Columns.Clear()
        ClassScoreGrid.Columns.Add("CID", "CID")
        ClassScoreGrid.Columns.Add("Cname", "Class name")
        ClassScoreGrid.Columns.Add("Score", "Score")
    End Sub

    ''' <summary>
    ''' Builds TreeView1 from the one-table list of tp (1 ES, 2 BD, 3 MG), level by level. Keys
    ''' carry the level (S section, D division, G group, C class) and the ID, as in impact_tree_old,
    ''' so each row is hung under the node of its parent's ID one level up.
    ''' </summary>
    Public Sub impact_tree(ByVal tp As Object)
        ' For a tp other than 1, 2 or 3, tp_name stays empty and the table name below becomes "
        ' List".
        Dim tp_name As Object = ""
        ' The first letter of each title is the key prefix for that level: S, D, G and C.
        Dim titles() As String = {"Section", "Division", "Group", "Class"}
        Dim db As DAO.Database
        Dim dbWS As DAO.DBEngine
        Dim qdf As DAO.QueryDef
        Dim rs As DAO.Recordset
        Dim lvl As Integer
        Dim parent_node() As TreeNode
        If tp = 1 Then tp_name = "ES"
        If tp = 2 Then tp_name = "BD"
        If tp = 3 Then tp_name = "MG"
        TreeView1.Nodes.Clear()
        ' The root node's key is "T" followed by tp, so level 1 rows are found under "T1", "T2" or
        ' "T3".
        TreeView1.Nodes.Add("T" & tp, tp_name)
        dbWS = New DAO.DBEngine
        db = dbWS.OpenDatabase(Module1.efadb, False, False, "MS Access;PWD=<password>")
        ' Levels are loaded in order 1 to 4, so every parent level is already in the tree when its
        ' children look for it.
        For lvl = 1 To 4
            ' The table and its level column come from tp_name. With tp 2, for example, the query
            ' reads [BD List] where [BD Level] equals the level.
            qdf = db.CreateQueryDef("", "PARAMETERS pLevel Long; SELECT * from [" & tp_name & " List] where [" & tp_name & " Level] = pLevel")
            qdf.Parameters("pLevel").Value = lvl
            rs = qdf.OpenRecordset()
            Do Until rs.EOF = True
                If lvl = 1 Then
                    ' Section rows hang from the root. A non-recursive Find is enough, because the
                    ' root is a top-level node.
                    parent_node = TreeView1.Nodes.Find("T" & tp, False)
                Else
                    ' The parent's key is built from the title one level up. For a level 3 row,
                    ' titles(1) is "Division", so the key is "D" followed by that row's [ES
                    ' Division ID] (for ES). Find searches the whole tree.
                    parent_node = TreeView1.Nodes.Find(titles(lvl - 2).Substring(0, 1) & rs.Fields(tp_name & " " & titles(lvl - 2) & " ID").Value, True)
                End If
                ' A row whose parent key is not found is skipped without any message. Example: a
                ' level 2 ES row with ES Section ID 4 and ES Division ID 12 becomes node "D12",
                ' showing its ES name, under node "S4".
                If parent_node.Length > 0 Then parent_node(0).Nodes.Add(titles(lvl - 1).Substring(0, 1) & rs.Fields(tp_name & " " & titles(lvl - 1) & " ID").Value, rs.Fields(tp_name & " name").Value)
                rs.MoveNext()
            Loop
            rs.Close()
            qdf.Close()
        Next
        db.Close()
        ' The whole tree is expanded so every level can be seen without clicking.
        TreeView1.ExpandAll()
    End Sub

    Public Sub setup_ParamRulesGrid()
        ' Each column is named as the matching field of [Rules - Invalid Parameters].
        ' load_paramrules and Button8 map cells to fields by these names, so a renamed column
        ' breaks both.
        ParamRulesGrid.Columns.Clear()
        ParamRulesGrid.Rows.Clear()
        ParamRulesGrid.Columns.Add("MSID", "MSID")
        ParamRulesGrid.Columns.Add("EID", "EID")
        ParamRulesGrid.Columns.Add("FID", "FID")
        ParamRulesGrid.Columns.Add("PID", "PID")
        ParamRulesGrid.Columns.Add("CID", "CID")
        ParamRulesGrid.Columns.Add("Message", "Message")
    End Sub

    ''' <summary>
    ''' Lists the [Rules - Invalid Parameters] rows of the admin year in ParamRulesGrid.
    ''' </summary>
    Public Sub load_paramrules()
        Dim db As DAO.Database
        Dim dbWS As DAO.DBEngine
        Dim qdf As DAO.QueryDef
        Dim rs As DAO.Recordset
        Dim row, col As Object
        dbWS = New DAO.DBEngine
        db = dbWS.OpenDatabase(Module1.efadb, False, False, "MS Access;PWD=<password>")
        qdf = db.CreateQueryDef("", "PARAMETERS pYear Long; SELECT * from [Rules - Invalid Parameters] where [SOLVAVO Year] = pYear")
        qdf.Parameters("pYear").Value = current_SOLVAVO_year_ADMIN
        rs = qdf.OpenRecordset()
        Do Until rs.EOF = True
            ' Rows are appended, because the grid is not cleared here. setup_ParamRulesGrid runs
            ' before this for a fresh list.
            row = ParamRulesGrid.Rows.Add()
            ' The grid's columns are named as the table's fields.
            For col = 0 To ParamRulesGrid.Columns.Count - 1
                ' Each of the six grid columns must exist as a field in the table, or the field
                ' lookup fails.
                ParamRulesGrid.Rows(row).Cells(col).Value = rs.Fields(ParamRulesGrid.Columns(col).Name).Value
            Next
            rs.MoveNext()
        Loop
        rs.Close()
        qdf.Close()
        db.Close()
    End Sub

    ''' <summary>
    ''' Lists the species of the element in Species_Grid (classes of parameter 60, 59 or 58 for
    ''' elements 16, 18 and 19, as Module3.23 names them), Selected "Y" for those that [Rules -
    ''' Species] puts in group GID and "N" for the rest.
    ''' </summary>
    Public Sub load_species(ByVal MSID As Object, ByVal EID As Object, ByVal GID As Object)
        Dim db As DAO.Database
        Dim dbWS As DAO.DBEngine
        Dim qdf, qdf2 As DAO.QueryDef
        Dim rs, rs2 As DAO.Recordset
        Dim row As Object
        ' param stays 0 for any element other than 16, 18 or 19, and the classes query is run with
        ' that 0.
        Dim param As Object = 0
        If EID = 16 Then param = 60
        If EID = 18 Then param = 59
        If EID = 19 Then param = 58
        ' The grid is rebuilt with fresh columns and no rows before any species is added.
        setup_Species_Grid()
        dbWS = New DAO.DBEngine
        db = dbWS.OpenDatabase(Module1.efadb, False, False, "MS Access;PWD=<password>")
        qdf = db.CreateQueryDef("", "PARAMETERS pPID Long; SELECT * from [Parameter classes] where [Parameter ID] = pPID")
        qdf.Parameters("pPID").Value = param
        rs = qdf.OpenRecordset()
        Do Until rs.EOF = True
            row = Species_Grid.Rows.Add()
            Species_Grid.Rows(row).Cells("ID").Value = rs.Fields("Class ID").Value
            Species_Grid.Rows(row).Cells("Name").Value = rs.Fields("Class name").Value
            ' One existence check runs per species class. The species counts as selected when
            ' [Rules - Species] has a row for it in group GID, for this member state, element and
            ' admin year.
            qdf2 = db.CreateQueryDef("", "PARAMETERS pMSID Long, pEID Long, pSID Long, pGID Long, pYear Long; SELECT * from [Rules - Species] where [Member State ID] = pMSID and [Element ID] = pEID and [Species ID] = pSID and [Group ID] = pGID and [SOLVAVO Year] = pYear")
            qdf2.Parameters("pMSID").Value = MSID
            qdf2.Parameters("pEID").Value = EID
            qdf2.Parameters("pSID").Value = rs.Fields("Class ID").Value
            qdf2.Parameters("pGID").Value = GID
            qdf2.Parameters("pYear").Value = current_SOLVAVO_year_ADMIN
            rs2 = qdf2.OpenRecordset()
            ' The value is "Y" or "N" exactly. ToolStripButton32 hides only rows whose Selected
            ' value is "N".
            If rs2.EOF Then Species_Grid.Rows(row).Cells("Selected").Value = "N" Else Species_Grid.Rows(row).Cells("Selected").Value = "Y"
            rs2.Close()
            qdf2.Close()
            rs.MoveNext()
        Loop
        rs.Close()
        qdf.Close()
        db.Close()
    End Sub

    ''' <summary>
    ''' Lists the species (classes of parameter 59, as ListBox8 lists them for [Species Groups CC])
    ''' in Species_Grid, Selected "Y" for those [Species Groups CC] maps to the group GCID.
    ''' </summary>
    Public Sub load_species_CC_Group(ByVal GCID As Object)
        Dim db As DAO.Database
        Dim dbWS As DAO.DBEngine
        Dim qdf As DAO.QueryDef
        Dim rs, rs2 As DAO.Recordset
        Dim row As Object
        setup_Species_Grid()
        dbWS = New DAO.DBEngine
        db = dbWS.OpenDatabase(Module1.efadb, False, False, "MS Access;PWD=<password>")
        ' The parameter ID is a fixed literal here, so a plain recordset is opened without a
        ' QueryDef.
        rs = db.OpenRecordset("SELECT * from [Parameter classes] where [Parameter ID] = 59")
        Do Until rs.EOF = True
            row = Species_Grid.Rows.Add()
            Species_Grid.Rows(row).Cells("ID").Value = rs.Fields("Class ID").Value
            Species_Grid.Rows(row).Cells("Name").Value = rs.Fields("Class name").Value
            ' A species is selected when group GCID is in either of its two slots, GCID1 or GCID2.
            qdf = db.CreateQueryDef("", "PARAMETERS pSID Long, pGCID Long; SELECT * from [Species Groups CC] where [SID] = pSID and ([GCID1] = pGCID or [GCID2] = pGCID)")
            qdf.Parameters("pSID").Value = rs.Fields("Class ID").Value
            qdf.Parameters("pGCID").Value = GCID
            rs2 = qdf.OpenRecordset()
            ' A species with no [Species Groups CC] row at all shows "N".
            If rs2.EOF Then Species_Grid.Rows(row).Cells("Selected").Value = "N" Else Species_Grid.Rows(row).Cells("Selected").Value = "Y"
            rs2.Close()
            qdf.Close()
            rs.MoveNext()
        Loop
        rs.Close()
        db.Close()
    End Sub

    Private Sub setup_Species_Grid()
        ' The column named "Selected" is read by ToolStripButton32 to hide or show rows, so the
        ' name must stay as it is.
        Species_Grid.Columns.Clear()
        Species_Grid.Rows.Clear()
        Species_Grid.Columns.Add("ID", "ID")
        Species_Grid.Columns.Add("Name", "Name")
        Species_Grid.Columns.Add("Selected", "Selected")
    End Sub

    ''' <summary>
    ''' Fills the limit columns of Dimensions_Grid, whose rows Set_DimensionsGrid made, from [Rules -
    ''' Dimensions], or with tp 2 from [Rules - Dimensions - Buffers] for class CID of parameter PID.
    ''' The limit columns are named as the tables' fields.
    ''' </summary>
    Public Sub load_dimensions(ByVal MSID As Object, ByVal tp As Object, ByVal PID As Object, ByVal CID As Object)
        Dim db As DAO.Database
        Dim dbWS As DAO.DBEngine
        Dim qdf As DAO.QueryDef
        Dim rs As DAO.Recordset
        Dim sSQL As String
        Dim i, j As Object
        ' tp 2 reads the buffer table, which adds PID and CID to the key. Any other tp reads
        ' [Rules - Dimensions] with member state, element and year only.
        If tp = 2 Then
            sSQL = "PARAMETERS pMSID Long, pEID Long, pYear Long, pPID Long, pCID Long; SELECT * from [Rules - Dimensions - Buffers] where [Member State ID] = pMSID and [Element ID] = pEID and [SOLVAVO Year] = pYear and [PID] = pPID and [CID] = pCID"
        Else
            sSQL = "PARAMETERS pMSID Long, pEID Long, pYear Long; SELECT * from [Rules - Dimensions] where [Member State ID] = pMSID and [Element ID] = pEID and [SOLVAVO Year] = pYear"
        End If
        dbWS = New DAO.DBEngine
        db = dbWS.OpenDatabase(Module1.efadb, False, False, "MS Access;PWD=<password>")
        ' Each row's "EID" cell supplies the element, so one query runs per element row.
        For i = 0 To Dimensions_Grid.Rows.Count - 1
            qdf = db.CreateQueryDef("", sSQL)
            qdf.Parameters("pMSID").Value = MSID
            qdf.Parameters("pEID").Value = Dimensions_Grid.Rows(i).Cells("EID").Value
            qdf.Parameters("pYear").Value = current_SOLVAVO_year_ADMIN
            ' pPID and pCID exist only in the buffer SQL, so they are bound only when tp is 2.
            If tp = 2 Then
                qdf.Parameters("pPID").Value = PID
                qdf.Parameters("pCID").Value = CID
            End If
            rs = qdf.OpenRecordset()
            ' When no rule row exists, the row's limit cells keep whatever they already held.
            If Not rs.EOF Then
                ' Columns 0 and 1 hold the element's ID and name.
                For j = 2 To Dimensions_Grid.Columns.Count - 1
                    ' Every grid column from index 2 onward must match a field name of the table
                    ' being read.
                    Dimensions_Grid.Rows(i).Cells(j).Value = rs.Fields(Dimensions_Grid.Columns(j).Name).Value
                Next
            End If
            rs.Close()
            qdf.Close()
        Next
        db.Close()
    End Sub

    ''' <summary>
    ''' Adds to [Feature-Parameters] each feature-parameter pair that TeltaFen uses (lookup factor
    ''' parameters and impact factor parameter weights), as Button7 does for SOLVAVO. A new pair gets
    ''' [TeltaFen only] = 1; a pair SOLVAVO already has gets [SOLVAVO only] = 0, as both use it.
    ''' </summary>
    Public Sub teltafen_feature_parameters()
        Dim db As DAO.Database
        Dim dbWS As DAO.DBEngine
        Dim qdf As DAO.QueryDef
        Dim rs, rsFP As DAO.Recordset
        Dim table_name As Object
        ' The wait cursor covers the whole pass over both source tables.
        Cursor.Current = Cursors.WaitCursor
        dbWS = New DAO.DBEngine
        db = dbWS.OpenDatabase(Module1.efadb, False, False, "MS Access;PWD=<password>")
        ' Both source tables are read whole, and each must have FID and PID fields.
        For Each table_name In New String() {"TeltaFen Feature-Lookup-Factor-Parameters", "TeltaFen Feature-Impact-Factor-Parameter-Weights"}
            rs = db.OpenRecordset("SELECT * from [" & table_name & "]")
            Do Until rs.EOF = True
                ' Each source pair is looked up in [Feature-Parameters] by FID and PID.
                qdf = db.CreateQueryDef("", "PARAMETERS pFID Long, pPID Long; SELECT * from [Feature-Parameters] where [FID] = pFID and [PID] = pPID")
                qdf.Parameters("pFID").Value = rs.Fields("FID").Value
                qdf.Parameters("pPID").Value = rs.Fields("PID").Value
                rsFP = qdf.OpenRecordset()
                ' A pair not yet present is added. Fields other than FID, PID and TeltaFen only
                ' are left to the table's defaults.
                If rsFP.EOF Then
                    rsFP.AddNew()
                    rsFP.Fields("FID").Value = rs.Fields("FID").Value
                    rsFP.Fields("PID").Value = rs.Fields("PID").Value
                    rsFP.Fields("TeltaFen only").Value = 1
                Else
                    ' An existing pair only has SOLVAVO only set to 0, and its TeltaFen only value
                    ' is left unchanged. A pair listed in both source tables is added with
                    ' TeltaFen only = 1 in the first pass, then found in the second pass, which
                    ' sets SOLVAVO only = 0.
                    rsFP.Edit()
                    rsFP.Fields("SOLVAVO only").Value = 0
                End If
                rsFP.Update()
                rsFP.Close()
                qdf.Close()
                rs.MoveNext()
            Loop
            rs.Close()
        Next
        db.Close()
        Cursor.Current = Cursors.Default
        ' The message appears only after both tables have been processed.
        MsgBox("Done")
    End Sub

    ''' <summary>
    ''' Loads one feature impact for editing: type and CFC weight from [Feature-Impact], its
    ''' parameters as ImpactGrid columns named by PID (as add_normal_parameter_classes names them)
    ''' and one row per [Feature-Impact-Values_TID] row, whose ClassCode is split back into each
    ''' parameter's class. An impact with no parameters shows its value in SingleVal.
    ''' </summary>
    Public Sub get_impact_data(ByVal TID As Object, ByVal IID As Object, ByVal FID As Object)
        Dim db As DAO.Database
        Dim dbe As DAO.DBEngine
        Dim qdf As DAO.QueryDef
        Dim rs As DAO.Recordset
        Dim row, CID As Object
        ' The grid and SingleVal are reset first, so an impact with no data shows nothing from the
        ' previous one.
        ImpactGrid.Rows.Clear()
        ImpactGrid.Columns.Clear()
        SingleVal.Text = ""
        dbe = New DAO.DBEngine
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        qdf = db.CreateQueryDef("", "PARAMETERS pFID Long, pTID Long, pIID Long; SELECT * from [Feature-Impact] where [Feature ID] = pFID and [Top impact ID] = pTID and [Impact ID] = pIID")
        qdf.Parameters("pFID").Value = FID
        qdf.Parameters("pTID").Value = TID
        qdf.Parameters("pIID").Value = IID
        rs = qdf.OpenRecordset()
        If Not rs.EOF Then
            ' Joining with "" turns a Null weight into an empty text box instead of raising an
            ' error.
            CFCWeight.Text = rs.Fields("CFC Weight").Value & ""
            ' The type list holds types 1 to 4 in order; skipflag keeps its handler from clearing
            ' the grid.
            skipflag = 1
            ' Type 2, for example, selects index 1.
            ToolStripComboBox13.SelectedIndex = rs.Fields("Type").Value - 1
            skipflag = 0
        End If
        rs.Close()
        qdf.Close()

        ' The top impact is part of the table name, as in the rest of the code.
        qdf = db.CreateQueryDef("", "PARAMETERS pFID Long, pIID Long; SELECT * from [Feature-Impact-Parameters_" & CLng(TID) & "] where [FID] = pFID and [IID] = pIID")
        qdf.Parameters("pFID").Value = FID
        qdf.Parameters("pIID").Value = IID
        rs = qdf.OpenRecordset()
        Do Until rs.EOF = True
            ' The column's Name is the PID and its header is the parameter's name. Cells are later
            ' addressed by that PID string.
            ImpactGrid.Columns.Add(rs.Fields("PID").Value, get_parameter_name_fromID(rs.Fields("PID").Value))
            rs.MoveNext()
        Loop
        rs.Close()
        qdf.Close()
        ' The Value column is added only when parameters exist. A column count of 0 below
        ' therefore means the impact holds a single value.
        If ImpactGrid.Columns.Count > 0 Then ImpactGrid.Columns.Add("Value", "Value")

        qdf = db.CreateQueryDef("", "PARAMETERS pFID Long, pIID Long; SELECT * from [Feature-Impact-Values_" & CLng(TID) & "] where [FID] = pFID and [IID] = pIID")
        qdf.Parameters("pFID").Value = FID
        qdf.Parameters("pIID").Value = IID
        rs = qdf.OpenRecordset()
        Do Until rs.EOF = True
            ' With no parameter columns, each value row writes SingleVal, so if there are several
            ' rows the last one read is the one shown.
            If ImpactGrid.Columns.Count = 0 Then
                SingleVal.Text = rs.Fields("Value").Value & ""
            Else
                row = ImpactGrid.Rows.Add()
                ' A grid row is added for each stored value, and its Value cell is set before the
                ' class cells.
                ImpactGrid.Rows(row).Cells("Value").Value = rs.Fields("Value").Value
                ' ClassCode holds the row's class IDs joined by "-", e.g. "3-12-40".
                For Each CID In Split(rs.Fields("ClassCode").Value & "", "-")
                    ' Each class ID is matched to its parameter through
                    ' get_parameterID_from_classID and placed in that parameter's column.
                    ' "3-12-40" fills three cells, one for each parameter the classes belong to.
                    ImpactGrid.Rows(row).Cells(CStr(get_parameterID_from_classID(CLng(CID)))).Value = CLng(CID)
                Next
            End If
            rs.MoveNext()
        Loop
        rs.Close()
        qdf.Close()
        db.Close()
    End Sub

    ''' <summary>
    ''' Fills ParameterWeightGrid with the weighted risk-factor parameters of a feature impact.
    ''' </summary>
    Public Sub get_RF_parameters(ByVal FID As Object, ByVal TID As Object, ByVal IID As Object)
        Dim db As DAO.Database
        Dim dbe As DAO.DBEngine
        Dim qdf As DAO.QueryDef
        Dim rs As DAO.Recordset
        Dim row As Object
        ' The grid is reset to its three columns, so rows from a previous impact do not remain.
        reset_ParameterWeightGrid()
        dbe = New DAO.DBEngine
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        ' The weights table uses the short key names FID, TID and IID, unlike the [Feature-Impact]
        ' field names.
        qdf = db.CreateQueryDef("", "PARAMETERS pFID Long, pTID Long, pIID Long; SELECT * from [Feature-Impact-Parameter-Weights] where [FID] = pFID and [TID] = pTID and [IID] = pIID")
        qdf.Parameters("pFID").Value = FID
        qdf.Parameters("pTID").Value = TID
        qdf.Parameters("pIID").Value = IID
        rs = qdf.OpenRecordset()
        Do Until rs.EOF = True
            row = ParameterWeightGrid.Rows.Add()
            ParameterWeightGrid.Rows(row).Cells("PID").Value = rs.Fields("PID").Value
            ' The parameter name is looked up for each row, because only the PID is stored with
            ' the weight.
            ParameterWeightGrid.Rows(row).Cells("Pname").Value = get_parameter_name_fromID(rs.Fields("PID").Value)
            ParameterWeightGrid.Rows(row).Cells("Weight").Value = rs.Fields("Weight").Value
            rs.MoveNext()
        Loop
        rs.Close()
        qdf.Close()
        db.Close()
    End Sub

    ''' <summary>
    ''' Replaces the risk-factor class scores of feature FID's impact IID (top impact TID) with
    ''' those of the copied feature impact.
    ''' </summary>
    Public Sub copy_RF_class_scores(ByVal TID As Object, ByVal IID As Object, ByVal FID As Object, ByVal from_TID As Object, ByVal from_IID As Object, ByVal from_FID As Object)
        Dim db As DAO.Database
        Dim dbe As DAO.DBEngine
        Dim qdf, qdf2 As DAO.QueryDef
        Dim rs, rs2 As DAO.Recordset
        ' The same SQL serves both the target and the source recordsets. Only the values bound to
        ' the parameters differ.
        Dim sSQL As String = "PARAMETERS pFID Long, pTID Long, pIID Long; SELECT * from [Feature-Impact-Parameter-Class-Scores] where [FID] = pFID and [TID] = pTID and [IID] = pIID"
        ' Copying onto itself would delete the scores it copies.
        If FID = from_FID And TID = from_TID And IID = from_IID Then Exit Sub
        dbe = New DAO.DBEngine
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        qdf = db.CreateQueryDef("", sSQL)
        qdf.Parameters("pFID").Value = FID
        qdf.Parameters("pTID").Value = TID
        qdf.Parameters("pIID").Value = IID
        rs = qdf.OpenRecordset()
        ' All existing scores of the target feature impact are removed first, covering every
        ' parameter.
        Do Until rs.EOF = True
            ' After Delete, MoveNext moves on to the next row, so a single pass clears them all.
            rs.Delete()
            rs.MoveNext()
        Loop
        qdf2 = db.CreateQueryDef("", sSQL)
        qdf2.Parameters("pFID").Value = from_FID
        qdf2.Parameters("pTID").Value = from_TID
        qdf2.Parameters("pIID").Value = from_IID
        ' The source is opened only after the target is cleared. Its rows are then read one by
        ' one.
        rs2 = qdf2.OpenRecordset()
        Do Until rs2.EOF = True
            ' New rows are added through rs, the target recordset, which stays open after its rows
            ' were deleted.
            rs.AddNew()
            ' The key fields come from the target, while PID, CID and Score are taken from each
            ' source row.
            rs.Fields("FID").Value = FID
            rs.Fields("TID").Value = TID
            rs.Fields("IID").Value = IID
            rs.Fields("PID").Value = rs2.Fields("PID").Value
            rs.Fields("CID").Value = rs2.Fields("CID").Value
            rs.Fields("Score").Value = rs2.Fields("Score").Value
            rs.Update()
            rs2.MoveNext()
        Loop
        rs2.Close()
        rs.Close()
        qdf2.Close()
        qdf.Close()
        db.Close()
    End Sub

    ''' <summary>
    ''' Saves the impact being edited (feature ToolStripComboBox8, top impact ToolStripComboBox11,
    ''' selected_impact_ID): its [Feature-Impact] row, its parameters (the ImpactGrid columns other
    ''' than "Value") and one value per grid row, keyed by the row's class IDs sorted and joined by
    ''' "-" as frmAssess builds the ClassCode it looks up. With no parameter columns the single
    ''' value in SingleVal is stored. Old parameter and value rows are deleted first.
    ''' </summary>
    Private Sub ToolStripButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton8.Click
        Dim db As DAO.Database
        Dim dbe As DAO.DBEngine
        Dim qdf As DAO.QueryDef
        Dim rs As DAO.Recordset
        Dim FID, TID, row, col As Object
        Dim ClassID As New List(Of Integer)
        ' selected_impact_ID is 0 when no impact is chosen (ToolStripComboBox9's handler sets
        ' this), and then nothing is written.
        If selected_impact_ID = 0 Then Exit Sub
        FID = CType(ToolStripComboBox8.SelectedItem, ItemData).s
        TID = CType(ToolStripComboBox11.SelectedItem, ItemData).s
        dbe = New DAO.DBEngine
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        qdf = db.CreateQueryDef("", "PARAMETERS pFID Long, pTID Long, pIID Long; SELECT * from [Feature-Impact] where [Feature ID] = pFID and [Top impact ID] = pTID and [Impact ID] = pIID")
        qdf.Parameters("pFID").Value = FID
        qdf.Parameters("pTID").Value = TID
        qdf.Parameters("pIID").Value = selected_impact_ID
        rs = qdf.OpenRecordset()
        ' The [Feature-Impact] row is added if it is missing and edited otherwise, so saving again
        ' updates it in place.
        If rs.EOF Then
            rs.AddNew()
            rs.Fields("Feature ID").Value = FID
            rs.Fields("Top impact ID").Value = TID
            rs.Fields("Impact ID").Value = selected_impact_ID
        Else
            rs.Edit()
        End If
        ' Type is stored as the s value of the selected type item.
        rs.Fields("Type").Value = CType(ToolStripComboBox13.SelectedItem, ItemData).s
        ' Val turns non-numeric or empty text into 0.
        rs.Fields("CFC Weight").Value = Val(CFCWeight.Text)
        rs.Update()
        rs.Close()
        qdf.Close()

        ' The parameter rows go to the per-top-impact table, for example
        ' [Feature-Impact-Parameters_1] when TID is 1.
        qdf = db.CreateQueryDef("", "PARAMETERS pFID Long, pIID Long; SELECT * from [Feature-Impact-Parameters_" & CLng(TID) & "] where [FID] = pFID and [IID] = pIID")
        qdf.Parameters("pFID").Value = FID
        qdf.Parameters("pIID").Value = selected_impact_ID
        rs = qdf.OpenRecordset()
        ' Every stored parameter of this feature impact is deleted before the grid's parameter
        ' columns are written back.
        Do Until rs.EOF = True
            rs.Delete()
            rs.MoveNext()
        Loop
        ' Each column other than Value is named by a PID, so CLng of its Name gives the parameter
        ' ID to store.
        For col = 0 To ImpactGrid.Columns.Count - 1
            If ImpactGrid.Columns(col).Name <> "Value" Then
                rs.AddNew()
                rs.Fields("FID").Value = FID
                rs.Fields("IID").Value = selected_impact_ID
                rs.Fields("PID").Value = CLng(ImpactGrid.Columns(col).Name)
                rs.Update()
            End If
        Next
        rs.Close()
        qdf.Close()

        qdf = db.CreateQueryDef("", "PARAMETERS pFID Long, pIID Long; SELECT * from [Feature-Impact-Values_" & CLng(TID) & "] where [FID] = pFID and [IID] = pIID")
        qdf.Parameters("pFID").Value = FID
        qdf.Parameters("pIID").Value = selected_impact_ID
        rs = qdf.OpenRecordset()
        ' All old value rows are removed, so grid rows deleted by the user do not survive the
        ' save.
        Do Until rs.EOF = True
            rs.Delete()
            rs.MoveNext()
        Loop
        ' With no parameters, one row with an empty ClassCode carries the single value.
        If ImpactGrid.Columns.Count = 0 Then
            rs.AddNew()
            rs.Fields("FID").Value = FID
            rs.Fields("IID").Value = selected_impact_ID
            rs.Fields("ClassCode").Value = ""
            rs.Fields("Value").Value = Val(SingleVal.Text)
            rs.Update()
        End If
        ' Each grid row becomes one value row. With no columns there are no rows, so only the
        ' single-value row is written.
        For row = 0 To ImpactGrid.Rows.Count - 1
            ClassID.Clear()
            For col = 0 To ImpactGrid.Columns.Count - 1
                ' Each parameter cell must hold a class ID number here for CInt to convert it.
                If ImpactGrid.Columns(col).Name <> "Value" Then ClassID.Add(CInt(ImpactGrid.Rows(row).Cells(col).Value))
            Next
            ' Sorting makes the key independent of column order. Cells 40, 3 and 12 give
            ' "3-12-40", whichever columns they came from.
            ClassID.Sort()
            rs.AddNew()
            rs.Fields("FID").Value = FID
            rs.Fields("IID").Value = selected_impact_ID
            rs.Fields("ClassCode").Value = String.Join("-", ClassID)
            ' An empty Value cell is stored as 0.
            rs.Fields("Value").Value = Val(ImpactGrid.Rows(row).Cells("Value").Value & "")
            rs.Update()
        Next
        rs.Close()
        qdf.Close()
        db.Close()
    End Sub

    Private Sub ToolStripComboBox14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox14.Click

    End Sub

    ''' <summary>
    ''' Shows the features of element ListBox3 for the member state ToolStripComboBox14 and the admin
    ''' year: checked in CheckedListBox1 where [Element-Features] lists them and in CheckedListBox2
    ''' where they are required, with their dimension rules in FeatureDimensionsGrid.
    ''' </summary>
    Private Sub ListBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox3.Click, ListBox3.SelectedIndexChanged
        ' Handling Click as well as SelectedIndexChanged means clicking the element that is
        ' already selected reloads it.
        If skipflag = 1 Or ListBox3.SelectedIndex = -1 Then Exit Sub
        Dim db As DAO.Database
        Dim dbe As DAO.DBEngine
        Dim qdf As DAO.QueryDef
        Dim rs As DAO.Recordset
        Dim i, col As Object
        Dim MSID As Object = CType(ToolStripComboBox14.SelectedItem, ItemData).s
        Dim EID As Object = CType(ListBox3.SelectedItem, ItemData).s
        dbe = New DAO.DBEngine
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        ' One query runs per feature in CheckedListBox1. The item index i also addresses the same
        ' feature in CheckedListBox2.
        For i = 0 To CheckedListBox1.Items.Count - 1
            qdf = db.CreateQueryDef("", "PARAMETERS pMSID Long, pEID Long, pFID Long, pYear Long; SELECT * from [Element-Features] where [MSID] = pMSID and [EID] = pEID and [FID] = pFID and [SOLVAVO Year] = pYear")
            qdf.Parameters("pMSID").Value = MSID
            qdf.Parameters("pEID").Value = EID
            qdf.Parameters("pFID").Value = CType(CheckedListBox1.Items(i), ItemData).s
            qdf.Parameters("pYear").Value = current_SOLVAVO_year_ADMIN
            rs = qdf.OpenRecordset()
            ' A feature is checked exactly when [Element-Features] has a row for it.
            CheckedListBox1.SetItemChecked(i, Not rs.EOF)
            ' AndAlso skips reading Required when there is no row. A Null Required becomes "" and
            ' Val gives 0, so the box is left unchecked.
            CheckedListBox2.SetItemChecked(i, Not rs.EOF AndAlso Val(rs.Fields("Required").Value & "") = 1)
            rs.Close()
            qdf.Close()
        Next
        ' The grid rows are built before their limits are filled, because the loop below walks the
        ' existing rows.
        Set_Feature_DimensionsGrid(MSID, EID)
        For i = 0 To FeatureDimensionsGrid.Rows.Count - 1
            qdf = db.CreateQueryDef("", "PARAMETERS pMSID Long, pEID Long, pFID Long, pYear Long; SELECT * from [Rules - Dimensions - Features] where [Member State ID] = pMSID and [Element ID] = pEID and [Feature ID] = pFID and [SOLVAVO Year] = pYear")
            qdf.Parameters("pMSID").Value = MSID
            qdf.Parameters("pEID").Value = EID
            qdf.Parameters("pFID").Value = FeatureDimensionsGrid.Rows(i).Cells("ID").Value
            qdf.Parameters("pYear").Value = current_SOLVAVO_year_ADMIN
            rs = qdf.OpenRecordset()
            ' A feature with no dimension rule keeps its cells as Set_Feature_DimensionsGrid left
            ' them.
            If Not rs.EOF Then
                ' Columns 0 and 1 hold the feature's ID and name; the others are named as the fields.
                For col = 2 To FeatureDimensionsGrid.Columns.Count - 1
                    FeatureDimensionsGrid.Rows(i).Cells(col).Value = rs.Fields(FeatureDimensionsGrid.Columns(col).Name).Value
                Next
            End If
            rs.Close()
            qdf.Close()
        Next
        db.Close()
    End Sub

    ''' <summary>
    ''' Lists the elements and units of the feature chosen in CheckedListBox1 (ListBox4, ListBox5)
    ''' and selects the unit [Feature-Dimensions] holds for it.
    ''' </summary>
    Private Sub CheckedListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckedListBox1.SelectedIndexChanged
        If CheckedListBox1.SelectedIndex = -1 Then Exit Sub
        Dim db As DAO.Database
        Dim dbe As DAO.DBEngine
        Dim qdf As DAO.QueryDef
        Dim rs As DAO.Recordset
        Dim i As Object
        Dim MSID As Object = CType(ToolStripComboBox14.SelectedItem, ItemData).s
        Dim FID As Object = CType(CheckedListBox1.SelectedItem, ItemData).s
        ' ListBox4 and ListBox5 are filled first, so the unit items exist when the stored unit is
        ' matched below.
        SOLVAVO_Elements_from_feature(ListBox4, ListBox5, MSID, FID)
        dbe = New DAO.DBEngine
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        ' The unit is looked up by member state, feature and year. No element is part of the key,
        ' so one unit serves the feature in every element.
        qdf = db.CreateQueryDef("", "PARAMETERS pMSID Long, pFID Long, pYear Long; SELECT * from [Feature-Dimensions] where [MSID] = pMSID and [FID] = pFID and [SOLVAVO Year] = pYear")
        qdf.Parameters("pMSID").Value = MSID
        qdf.Parameters("pFID").Value = FID
        qdf.Parameters("pYear").Value = current_SOLVAVO_year_ADMIN
        rs = qdf.OpenRecordset()
        If Not rs.EOF Then
            For i = 0 To ListBox5.Items.Count - 1
                ' If no item matches the stored Unit ID, ListBox5 keeps the selection the fill
                ' left. If several match, the last one is selected.
                If CType(ListBox5.Items(i), ItemData).s = rs.Fields("Unit ID").Value Then ListBox5.SelectedIndex = i
            Next
        End If
        rs.Close()
        qdf.Close()
        db.Close()
    End Sub

    ''' <summary>
    ''' Stores the unit selected in ListBox5 as the [Feature-Dimensions] unit of the feature chosen
    ''' in CheckedListBox1, for the member state and the admin year.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        ' Both a feature and a unit must be chosen before anything is written.
        If CheckedListBox1.SelectedIndex = -1 Or ListBox5.SelectedIndex = -1 Then Exit Sub
        Dim db As DAO.Database
        Dim dbe As DAO.DBEngine
        Dim qdf As DAO.QueryDef
        Dim rs As DAO.Recordset
        dbe = New DAO.DBEngine
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        qdf = db.CreateQueryDef("", "PARAMETERS pMSID Long, pFID Long, pYear Long; SELECT * from [Feature-Dimensions] where [MSID] = pMSID and [FID] = pFID and [SOLVAVO Year] = pYear")
        qdf.Parameters("pMSID").Value = CType(ToolStripComboBox14.SelectedItem, ItemData).s
        qdf.Parameters("pFID").Value = CType(CheckedListBox1.SelectedItem, ItemData).s
        qdf.Parameters("pYear").Value = current_SOLVAVO_year_ADMIN
        rs = qdf.OpenRecordset()
        ' The row is added when it is missing and edited otherwise, so each member state, feature
        ' and year keeps a single unit row.
        If rs.EOF Then
            rs.AddNew()
            rs.Fields("MSID").Value = CType(ToolStripComboBox14.SelectedItem, ItemData).s
            rs.Fields("FID").Value = CType(CheckedListBox1.SelectedItem, ItemData).s
            rs.Fields("SOLVAVO Year").Value = current_SOLVAVO_year_ADMIN
        Else
            rs.Edit()
        End If
        rs.Fields("Unit ID").Value = CType(ListBox5.SelectedItem, ItemData).s
        rs.Update()
        rs.Close()
        qdf.Close()
        db.Close()
    End Sub

    ''' <summary>
    ''' Rewrites the [Rules - Dimensions - Features] rows of element ListBox3 from FeatureDimensionsGrid;
    ''' a feature with no limit filled in keeps no row.
    ''' </summary>
    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        If ListBox3.SelectedIndex = -1 Then Exit Sub
        Dim db As DAO.Database
        Dim dbe As DAO.DBEngine
        Dim qdf As DAO.QueryDef
        Dim rs As DAO.Recordset
        Dim i, col As Object
        Dim added As Boolean
        dbe = New DAO.DBEngine
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        ' Each feature row is rewritten separately: its stored rule rows are deleted first and
        ' then rebuilt from the grid.
        For i = 0 To FeatureDimensionsGrid.Rows.Count - 1
            qdf = db.CreateQueryDef("", "PARAMETERS pMSID Long, pEID Long, pFID Long, pYear Long; SELECT * from [Rules - Dimensions - Features] where [Member State ID] = pMSID and [Element ID] = pEID and [Feature ID] = pFID and [SOLVAVO Year] = pYear")
            qdf.Parameters("pMSID").Value = CType(ToolStripComboBox14.SelectedItem, ItemData).s
            qdf.Parameters("pEID").Value = CType(ListBox3.SelectedItem, ItemData).s
            qdf.Parameters("pFID").Value = FeatureDimensionsGrid.Rows(i).Cells("ID").Value
            qdf.Parameters("pYear").Value = current_SOLVAVO_year_ADMIN
            rs = qdf.OpenRecordset()
            Do Until rs.EOF = True
                rs.Delete()
                rs.MoveNext()
            Loop
            ' added makes sure AddNew runs once per row, on the first filled limit cell.
            added = False
            For col = 2 To FeatureDimensionsGrid.Columns.Count - 1
                ' Joining with "" handles Nothing cells, and Trim makes a cell holding only spaces
                ' count as empty.
                If Trim(FeatureDimensionsGrid.Rows(i).Cells(col).Value & "") <> "" Then
                    If Not added Then
                        rs.AddNew()
                        rs.Fields("Member State ID").Value = CType(ToolStripComboBox14.SelectedItem, ItemData).s
                        rs.Fields("Element ID").Value = CType(ListBox3.SelectedItem, ItemData).s
                        rs.Fields("Feature ID").Value = FeatureDimensionsGrid.Rows(i).Cells("ID").Value
                        rs.Fields("SOLVAVO Year").Value = current_SOLVAVO_year_ADMIN
                        added = True
                    End If
                    ' The column name picks the field. Val stores "12.5" as 12.5 and any
                    ' non-numeric text as 0. Empty cells are left unset.
                    rs.Fields(FeatureDimensionsGrid.Columns(col).Name).Value = Val(FeatureDimensionsGrid.Rows(i).Cells(col).Value & "")
                End If
            Next
            ' A row whose limit cells are all empty gets no Update, so after the delete above that
            ' feature has no rule row.
            If added Then rs.Update()
            rs.Close()
            qdf.Close()
        Next
        db.Close()
    End Sub

    ''' <summary>
    ''' Rewrites the [Element-Features] rows of element ListBox3 for the member state and the admin
    ''' year: one per feature checked in CheckedListBox1, Required 1 where CheckedListBox2 checks it.
    ''' </summary>
    Private Sub ToolStripButton18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton18.Click
        If ListBox3.SelectedIndex = -1 Then Exit Sub
        Dim db As DAO.Database
        Dim dbe As DAO.DBEngine
        Dim qdf As DAO.QueryDef
        Dim rs As DAO.Recordset
        Dim i As Object
        dbe = New DAO.DBEngine
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        ' Every feature row of this element for the member state and year is deleted first, so
        ' unchecked features disappear from the table.
        qdf = db.CreateQueryDef("", "PARAMETERS pMSID Long, pEID Long, pYear Long; SELECT * from [Element-Features] where [MSID] = pMSID and [EID] = pEID and [SOLVAVO Year] = pYear")
        qdf.Parameters("pMSID").Value = CType(ToolStripComboBox14.SelectedItem, ItemData).s
        qdf.Parameters("pEID").Value = CType(ListBox3.SelectedItem, ItemData).s
        qdf.Parameters("pYear").Value = current_SOLVAVO_year_ADMIN
        rs = qdf.OpenRecordset()
        Do Until rs.EOF = True
            rs.Delete()
            rs.MoveNext()
        Loop
        ' Both checklists hold the same features in the same order.
        For i = 0 To CheckedListBox1.Items.Count - 1
            If CheckedListBox1.GetItemChecked(i) Then
                rs.AddNew()
                rs.Fields("MSID").Value = CType(ToolStripComboBox14.SelectedItem, ItemData).s
                rs.Fields("EID").Value = CType(ListBox3.SelectedItem, ItemData).s
                rs.Fields("FID").Value = CType(CheckedListBox1.Items(i), ItemData).s
                rs.Fields("SOLVAVO Year").Value = current_SOLVAVO_year_ADMIN
                ' Required is stored as 1 or 0, the same value ListBox3's handler compares with 1
                ' when it checks CheckedListBox2.
                rs.Fields("Required").Value = IIf(CheckedListBox2.GetItemChecked(i), 1, 0)
                rs.Update()
            End If
        Next
        rs.Close()
        qdf.Close()
        db.Close()
    End Sub

    ' Rules - Invalid Parameters: member state, element, feature, parameter and class, each list
    ' filled from the choice above it.
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' Each list in the cascade exits when nothing is selected, so a cleared list does not
        ' start a lookup with no value.
        If skipflag = 1 Or ComboBox1.SelectedIndex = -1 Then Exit Sub
        ' The elements of the chosen member state for the admin year fill ComboBox2.
        SOLVAVO_list_combobox(ComboBox2, CType(ComboBox1.SelectedItem, ItemData).s, current_SOLVAVO_year_ADMIN)
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        If skipflag = 1 Or ComboBox2.SelectedIndex = -1 Then Exit Sub
        ' The features depend on both the member state and the element, so both selections are
        ' read.
        feature_list_by_element(ComboBox3, CType(ComboBox1.SelectedItem, ItemData).s, CType(ComboBox2.SelectedItem, ItemData).s, current_SOLVAVO_year_ADMIN)
    End Sub

    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
        If skipflag = 1 Or ComboBox3.SelectedIndex = -1 Then Exit Sub
        ' Only the feature is passed on to find its parameters.
        parameters_by_feature(ComboBox4, CType(ComboBox3.SelectedItem, ItemData).s)
    End Sub

    Private Sub ComboBox4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox4.SelectedIndexChanged
        If skipflag = 1 Or ComboBox4.SelectedIndex = -1 Then Exit Sub
        ' The classes of the chosen parameter become the last choice in the chain.
        parameter_classes_combobox(ComboBox5, CType(ComboBox4.SelectedItem, ItemData).s)
    End Sub

    ''' <summary>
    ''' Adds the rule chosen in the five lists, with the message in TextBox10, to ParamRulesGrid.
    ''' </summary>
    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        ' All five lists must have a selection before a rule row is added.
        If ComboBox1.SelectedIndex = -1 Or ComboBox2.SelectedIndex = -1 Or ComboBox3.SelectedIndex = -1 Or ComboBox4.SelectedIndex = -1 Or ComboBox5.SelectedIndex = -1 Then Exit Sub
        ' The rule goes only into the grid. Nothing reaches the database until Button8 saves. The
        ' same rule can be added more than once.
        Dim row As Object = ParamRulesGrid.Rows.Add()
        ParamRulesGrid.Rows(row).Cells("MSID").Value = CType(ComboBox1.SelectedItem, ItemData).s
        ParamRulesGrid.Rows(row).Cells("EID").Value = CType(ComboBox2.SelectedItem, ItemData).s
        ParamRulesGrid.Rows(row).Cells("FID").Value = CType(ComboBox3.SelectedItem, ItemData).s
        ParamRulesGrid.Rows(row).Cells("PID").Value = CType(ComboBox4.SelectedItem, ItemData).s
        ParamRulesGrid.Rows(row).Cells("CID").Value = CType(ComboBox5.SelectedItem, ItemData).s
        ParamRulesGrid.Rows(row).Cells("Message").Value = TextBox10.Text
    End Sub

    ''' <summary>
    ''' Replaces the admin year's [Rules - Invalid Parameters] rows, which load_paramrules listed,
    ''' with the rows of ParamRulesGrid.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Dim db As DAO.Database
        Dim dbe As DAO.DBEngine
        Dim qdf As DAO.QueryDef
        Dim rs As DAO.Recordset
        Dim row, col As Object
        dbe = New DAO.DBEngine
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        ' Only rows of the admin year are deleted, so the rules of other years are kept.
        qdf = db.CreateQueryDef("", "PARAMETERS pYear Long; SELECT * from [Rules - Invalid Parameters] where [SOLVAVO Year] = pYear")
        qdf.Parameters("pYear").Value = current_SOLVAVO_year_ADMIN
        rs = qdf.OpenRecordset()
        Do Until rs.EOF = True
            rs.Delete()
            rs.MoveNext()
        Loop
        ' Every grid row becomes one table row, with each column's value written to the field of
        ' the same name.
        For row = 0 To ParamRulesGrid.Rows.Count - 1
            rs.AddNew()
            For col = 0 To ParamRulesGrid.Columns.Count - 1
                rs.Fields(ParamRulesGrid.Columns(col).Name).Value = ParamRulesGrid.Rows(row).Cells(col).Value
            Next
            ' The year is stamped after the columns are copied, because the grid has no year
            ' column.
            rs.Fields("SOLVAVO Year").Value = current_SOLVAVO_year_ADMIN
            rs.Update()
        Next
        rs.Close()
        qdf.Close()
        db.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds [Feature-Impact-All-Levels]: for each [Feature-Impact] row, the impact and each
    ''' impact above it (the section, division, group and class IDs of its list row), once each.
    ''' </summary>
    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        Dim db As DAO.Database
        Dim dbe As DAO.DBEngine
        Dim qdf As DAO.QueryDef
        Dim rs, rsImpact, rsAll As DAO.Recordset
        Dim prefix, level, key As Object
        ' The keys added so far stop a feature, top impact and impact from being inserted twice in
        ' one run.
        Dim added As New List(Of String)
        Cursor.Current = Cursors.WaitCursor
        dbe = New DAO.DBEngine
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        ' The whole table is emptied first, for every feature and top impact, and then rebuilt
        ' from [Feature-Impact].
        rsAll = db.OpenRecordset("SELECT * from [Feature-Impact-All-Levels]")
        Do Until rsAll.EOF = True
            rsAll.Delete()
            rsAll.MoveNext()
        Loop
        rs = db.OpenRecordset("SELECT * from [Feature-Impact]")
        Do Until rs.EOF = True
            ' Choose maps Top impact ID 1, 2 and 3 to the ES, BD and MG list tables.
            prefix = Choose(rs.Fields("Top impact ID").Value, "ES", "BD", "MG")
            ' The impact's own row in its list table supplies the IDs of all its levels.
            qdf = db.CreateQueryDef("", "PARAMETERS pIID Long; SELECT * from [" & prefix & " List] where [" & prefix & " ID] = pIID")
            qdf.Parameters("pIID").Value = rs.Fields("Impact ID").Value
            rsImpact = qdf.OpenRecordset()
            ' An impact ID not found in its list adds nothing.
            If Not rsImpact.EOF Then
                ' Five level columns are read, Sub-Class included.
                For Each level In New String() {"Section", "Division", "Group", "Class", "Sub-Class"}
                    ' A level whose ID is Null is skipped.
                    If Not IsDBNull(rsImpact.Fields(prefix & " " & level & " ID").Value) Then
                        ' The key joins feature, top impact and level ID. Feature 7 under top
                        ' impact 1 with a Division ID of 25 gives "7-1-25".
                        key = rs.Fields("Feature ID").Value & "-" & rs.Fields("Top impact ID").Value & "-" & rsImpact.Fields(prefix & " " & level & " ID").Value
                        If Not added.Contains(key) Then
                            added.Add(key)
                            rsAll.AddNew()
                            rsAll.Fields("FID").Value = rs.Fields("Feature ID").Value
                            rsAll.Fields("TID").Value = rs.Fields("Top impact ID").Value
                            rsAll.Fields("IID").Value = rsImpact.Fields(prefix & " " & level & " ID").Value
                            rsAll.Update()
                        End If
                    End If
                Next
            End If
            rsImpact.Close()
            qdf.Close()
            rs.MoveNext()
        Loop
        rs.Close()
        rsAll.Close()
        db.Close()
        Cursor.Current = Cursors.Default
        MsgBox("Done")
    End Sub

    Private Sub Button22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button22.Click
        ' Today's date is written into the text box as text formatted by the current culture.
        TeltaFenVersion.Text = Date.Today
    End Sub

    ''' <summary>
    ''' Shows the child impacts of the node chosen in the tree, with their default weights, in
    ''' Impact_Grid (keys are the level letter and the ID, as impact_tree makes them).
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        ' The node key is split into its level letter and its ID. "D12" gives "D" and "12", and
        ' the root "T1" gives "T" and "1". The s value of ToolStripComboBox7 is passed as the
        ' third argument.
        ES_Grid(Microsoft.VisualBasic.Left(e.Node.Name, 1), Mid(e.Node.Name, 2), CType(ToolStripComboBox7.SelectedItem, ItemData).s)
    End Sub

    ''' <summary>
    ''' Loads the impact chosen in ToolStripComboBox9 for editing: its values, and its risk-factor
    ''' parameters and weights.
    ''' </summary>
    Private Sub ToolStripComboBox9_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox9.SelectedIndexChanged
        If skipflag = 1 Then Exit Sub
        ' The class scores and guidance of the previous impact are cleared whatever happens next.
        reset_ClassScoreGrid()
        RichTextBox1.Text = ""
        ' A feature with no impact under this top impact leaves nothing to edit or save.
        If ToolStripComboBox9.SelectedIndex = -1 Then
            ' Setting selected_impact_ID to 0 makes ToolStripButton8 and ToolStripButton20 return
            ' without writing.
            selected_impact_ID = 0
            ImpactGrid.Rows.Clear()
            ImpactGrid.Columns.Clear()
            reset_ParameterWeightGrid()
            Exit Sub
        End If
        ' The chosen impact's ID is kept for the save buttons and for ParameterWeightGrid_Click.
        selected_impact_ID = CType(ToolStripComboBox9.SelectedItem, ItemData).s
        ' get_impact_data takes its arguments as top impact, impact, feature, while
        ' get_RF_parameters on the next line takes feature, top impact, impact.
        get_impact_data(CType(ToolStripComboBox11.SelectedItem, ItemData).s, selected_impact_ID, CType(ToolStripComboBox8.SelectedItem, ItemData).s)
        get_RF_parameters(CType(ToolStripComboBox8.SelectedItem, ItemData).s, CType(ToolStripComboBox11.SelectedItem, ItemData).s, selected_impact_ID)
    End Sub

    ''' <summary>
    ''' Finds an impact of the chosen top impact with frmImpSearch and chooses it in
    ''' ToolStripComboBox9, adding it there when the feature has no data for it yet.
    ''' </summary>
    Private Sub ToolStripButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton7.Click
        Dim i As Object
        ' The top impact is stored before the dialog opens.
        selected_top_impact_ID = CType(ToolStripComboBox11.SelectedItem, ItemData).s
        Dim search As New frmImpSearch
        search.ShowDialog()
        ' The rest acts on selected_impact_ID as it stands after the dialog closes. A value of 0
        ' ends the handler.
        If selected_impact_ID = 0 Then Exit Sub
        For i = 0 To ToolStripComboBox9.Items.Count - 1
            If CType(ToolStripComboBox9.Items(i), ItemData).s = selected_impact_ID Then
                ' Selecting an existing item raises ToolStripComboBox9's handler, which loads that
                ' impact.
                ToolStripComboBox9.SelectedIndex = i
                Exit Sub
            End If
        Next
        ' Items.Add returns the new item's index, and setting SelectedIndex to it raises the
        ' handler for the new impact.
        ToolStripComboBox9.SelectedIndex = ToolStripComboBox9.Items.Add(New ItemData(get_impact_name_central(selected_impact_ID, selected_top_impact_ID, 1), selected_impact_ID))
    End Sub

    ''' <summary>
    ''' Adds the parameter chosen in ToolStripComboBox10: its classes to ImpactGrid on the variable
    ''' impact tab, or a row to ParameterWeightGrid on the risk factor tab.
    ''' </summary>
    Private Sub ToolStripButton9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton9.Click
        If ToolStripComboBox10.SelectedIndex = -1 Then Exit Sub
        Dim PID As Object = CType(ToolStripComboBox10.SelectedItem, ItemData).s
        Dim row As Object
        ' Tab 0 of TabControl2 takes parameter columns and tab 2 takes weight rows. Any other tab
        ' adds nothing.
        If TabControl2.SelectedIndex = 0 Then
            ' A parameter already in the grid is not added twice.
            If ImpactGrid.Columns.Contains(CStr(PID)) Then Exit Sub
            ' The new column is named by the PID, the key ToolStripButton8 converts back with
            ' CLng.
            add_normal_parameter_classes(ToolStripComboBox10.SelectedItem.ToString, PID)
        ElseIf TabControl2.SelectedIndex = 2 Then
            For row = 0 To ParameterWeightGrid.Rows.Count - 1
                ' A PID already listed stops the handler, so each parameter has one weight row.
                If ParameterWeightGrid.Rows(row).Cells("PID").Value = PID Then Exit Sub
            Next
            ' The Weight cell starts empty, and ToolStripButton20 saves it as 0 unless the user
            ' fills it in.
            row = ParameterWeightGrid.Rows.Add()
            ParameterWeightGrid.Rows(row).Cells("PID").Value = PID
            ParameterWeightGrid.Rows(row).Cells("Pname").Value = ToolStripComboBox10.SelectedItem.ToString
        End If
    End Sub

    ''' <summary>
    ''' Shows each class of a parameter column as its name instead of its ID. Yellow marks a cell
    ''' already shown by name, so each cell is changed once.
    ''' </summary>
    Private Sub ToolStripButton19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton19.Click
        Dim row, col As Object
        Cursor.Current = Cursors.WaitCursor
        For col = 0 To ImpactGrid.Columns.Count - 1
            ' The Value column holds numbers, not class IDs, so it is skipped.
            If ImpactGrid.Columns(col).Name <> "Value" Then
                For row = 0 To ImpactGrid.Rows.Count - 1
                    ' Checking the colour first stops a name from being looked up again as if it
                    ' were an ID.
                    If ImpactGrid.Item(col, row).Style.BackColor <> Color.Yellow Then
                        ' The column name gives the parameter ID and the cell gives the class.
                        ' After this the cell holds the class name, not the ID.
                        ImpactGrid.Rows(row).Cells(col).Value = parameter_class_from_ID(CInt(ImpactGrid.Columns(col).Name), ImpactGrid.Rows(row).Cells(col).Value, 1)
                        ImpactGrid.Item(col, row).Style.BackColor = Color.Yellow
                    End If
                Next
            End If
        Next
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Remembers the feature impact being edited for ToolStripButton17 to paste.
    ''' </summary>
    Private Sub ToolStripButton16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton16.Click
        ' The feature, top impact and impact are stored in shared variables, where the paste
        ' button reads them.
        copied_FID = CType(ToolStripComboBox8.SelectedItem, ItemData).s
        copied_TID = CType(ToolStripComboBox11.SelectedItem, ItemData).s
        copied_impact = selected_impact_ID
    End Sub

    ''' <summary>
    ''' Shows the class scores of the risk-factor parameter clicked in ParameterWeightGrid, every
    ''' class of it with its stored score (0 where none), and its guidance in RichTextBox1.
    ''' ClassScoreGrid.Tag keeps the parameter for ToolStripButton20.
    ''' </summary>
    Private Sub ParameterWeightGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ParameterWeightGrid.Click
        ' A click with no current row, such as on the header of an empty grid, does nothing.
        If ParameterWeightGrid.CurrentRow Is Nothing Then Exit Sub
        Dim db As DAO.Database
        Dim dbe As DAO.DBEngine
        Dim qdf As DAO.QueryDef
        Dim rs As DAO.Recordset
        Dim row As Object
        Dim FID As Object = CType(ToolStripComboBox8.SelectedItem, ItemData).s
        Dim TID As Object = CType(ToolStripComboBox11.SelectedItem, ItemData).s
        Dim PID As Object = ParameterWeightGrid.CurrentRow.Cells("PID").Value
        reset_ClassScoreGrid()
        ' The Tag remembers which parameter the score rows belong to, because ClassScoreGrid
        ' itself has no PID column.
        ClassScoreGrid.Tag = PID
        RichTextBox1.Text = ""
        dbe = New DAO.DBEngine
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        ' Every class of the parameter is listed, whether or not a score is stored for it.
        qdf = db.CreateQueryDef("", "PARAMETERS pPID Long; SELECT * from [Parameter classes] where [Parameter ID] = pPID")
        qdf.Parameters("pPID").Value = PID
        rs = qdf.OpenRecordset()
        Do Until rs.EOF = True
            row = ClassScoreGrid.Rows.Add()
            ClassScoreGrid.Rows(row).Cells("CID").Value = rs.Fields("Class ID").Value
            ClassScoreGrid.Rows(row).Cells("Cname").Value = rs.Fields("Class name").Value
            ' The score is looked up for each class of this feature impact and parameter.
            ClassScoreGrid.Rows(row).Cells("Score").Value = get_RF_Class_Score(FID, TID, selected_impact_ID, PID, rs.Fields("Class ID").Value)
            rs.MoveNext()
        Loop
        rs.Close()
        qdf.Close()
        qdf = db.CreateQueryDef("", "PARAMETERS pTID Long, pFID Long, pIID Long, pPID Long; SELECT * from [Feature-Impact-Parameter-Guidance] where [TID] = pTID and [FID] = pFID and [IID] = pIID and [PID] = pPID")
        qdf.Parameters("pTID").Value = TID
        qdf.Parameters("pFID").Value = FID
        qdf.Parameters("pIID").Value = selected_impact_ID
        qdf.Parameters("pPID").Value = PID
        rs = qdf.OpenRecordset()
        ' Only the first guidance row is shown. A Null Guidance becomes empty text.
        If Not rs.EOF Then RichTextBox1.Text = rs.Fields("Guidance").Value & ""
        rs.Close()
        qdf.Close()
        db.Close()
    End Sub

    ''' <summary>
    ''' Saves the risk-factor weights of the impact being edited (ParameterWeightGrid) and the class
    ''' scores shown in ClassScoreGrid, replacing the stored ones.
    ''' </summary>
    Private Sub ToolStripButton20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton20.Click
        ' Nothing is saved unless an impact is chosen.
        If selected_impact_ID = 0 Then Exit Sub
        Dim db As DAO.Database
        Dim dbe As DAO.DBEngine
        Dim qdf As DAO.QueryDef
        Dim rs As DAO.Recordset
        Dim row As Object
        Dim FID As Object = CType(ToolStripComboBox8.SelectedItem, ItemData).s
        Dim TID As Object = CType(ToolStripComboBox11.SelectedItem, ItemData).s
        dbe = New DAO.DBEngine
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        qdf = db.CreateQueryDef("", "PARAMETERS pTID Long, pFID Long, pIID Long; SELECT * from [Feature-Impact-Parameter-Weights] where [TID] = pTID and [FID] = pFID and [IID] = pIID")
        qdf.Parameters("pTID").Value = TID
        qdf.Parameters("pFID").Value = FID
        qdf.Parameters("pIID").Value = selected_impact_ID
        rs = qdf.OpenRecordset()
        ' All stored weights of the feature impact are deleted, so a parameter removed from the
        ' grid loses its weight.
        Do Until rs.EOF = True
            rs.Delete()
            rs.MoveNext()
        Loop
        For row = 0 To ParameterWeightGrid.Rows.Count - 1
            rs.AddNew()
            rs.Fields("TID").Value = TID
            rs.Fields("FID").Value = FID
            rs.Fields("IID").Value = selected_impact_ID
            rs.Fields("PID").Value = ParameterWeightGrid.Rows(row).Cells("PID").Value
            ' Val stores an empty or non-numeric Weight as 0.
            rs.Fields("Weight").Value = Val(ParameterWeightGrid.Rows(row).Cells("Weight").Value & "")
            rs.Update()
        Next
        rs.Close()
        qdf.Close()
        ' Class scores are rewritten only for the parameter held in Tag. Scores of the impact's
        ' other parameters are left as they are.
        If ClassScoreGrid.Tag IsNot Nothing Then
            qdf = db.CreateQueryDef("", "PARAMETERS pTID Long, pFID Long, pIID Long, pPID Long; SELECT * from [Feature-Impact-Parameter-Class-Scores] where [TID] = pTID and [FID] = pFID and [IID] = pIID and [PID] = pPID")
            qdf.Parameters("pTID").Value = TID
            qdf.Parameters("pFID").Value = FID
            qdf.Parameters("pIID").Value = selected_impact_ID
            qdf.Parameters("pPID").Value = ClassScoreGrid.Tag
            rs = qdf.OpenRecordset()
            ' The stored scores of that one parameter are removed before the grid's rows are
            ' written back.
            Do Until rs.EOF = True
                rs.Delete()
                rs.MoveNext()
            Loop
            For row = 0 To ClassScoreGrid.Rows.Count - 1
                rs.AddNew()
                rs.Fields("TID").Value = TID
                rs.Fields("FID").Value = FID
                rs.Fields("IID").Value = selected_impact_ID
                rs.Fields("PID").Value = ClassScoreGrid.Tag
                rs.Fields("CID").Value = ClassScoreGrid.Rows(row).Cells("CID").Value
                ' Each class is stored with its grid score, and an empty cell is saved as 0.
                rs.Fields("Score").Value = Val(ClassScoreGrid.Rows(row).Cells("Score").Value & "")
                rs.Update()
            Next
            rs.Close()
            qdf.Close()
        End If
        db.Close()
    End Sub

    ' Param Order: ToolStripButton26 moves the chosen parameter up and ToolStripButton27 down by the
    ' number of places in ToolStripTextBox3; ToolStripButton28 saves the order.
    Private Sub ToolStripButton26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton26.Click
        ' The count is negated to move the row up. Val("3") gives a move of -3, and empty text
        ' gives 0, which leaves the row in place but still renumbers the grid.
        move_ParamGrid_row(-Val(ToolStripTextBox3.Text))
    End Sub

    Private Sub ToolStripButton27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton27.Click
        move_ParamGrid_row(Val(ToolStripTextBox3.Text))
    End Sub

    Private Sub move_ParamGrid_row(ByVal places As Object)
        If ParamGrid.CurrentRow Is Nothing Then Exit Sub
        Dim row As DataGridViewRow = ParamGrid.CurrentRow
        ' The target index is the current index plus the signed count.
        Dim new_index As Integer = row.Index + CInt(places)
        Dim i As Object
        ' The target is clamped to the grid. Row 1 moved up 3 places gives -2, which becomes 0.
        If new_index < 0 Then new_index = 0
        If new_index > ParamGrid.Rows.Count - 1 Then new_index = ParamGrid.Rows.Count - 1
        ' The same row object is removed and then inserted at the target index, so its cells move
        ' with it.
        ParamGrid.Rows.Remove(row)
        ParamGrid.Rows.Insert(new_index, row)
        ' After each move every row's Order cell is renumbered 1 to N from the top.
        For i = 0 To ParamGrid.Rows.Count - 1
            ParamGrid.Rows(i).Cells("Order").Value = i + 1
        Next
        ' The moved row stays current, so repeated clicks keep moving the same parameter.
        ParamGrid.CurrentCell = ParamGrid.Rows(new_index).Cells(0)
    End Sub

    ''' <summary>
    ''' Saves each parameter's place in ParamGrid as its [Parameters].[Order], 1 to N.
    ''' </summary>
    Private Sub ToolStripButton28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton28.Click
        Dim db As DAO.Database
        Dim dbe As DAO.DBEngine
        Dim qdf As DAO.QueryDef
        Dim rs As DAO.Recordset
        Dim i As Object
        dbe = New DAO.DBEngine
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        ' Each row's place, plus one, becomes that parameter's Order.
        For i = 0 To ParamGrid.Rows.Count - 1
            qdf = db.CreateQueryDef("", "PARAMETERS pPID Long; SELECT * from [Parameters] where [Parameter ID] = pPID")
            qdf.Parameters("pPID").Value = ParamGrid.Rows(i).Cells("PID").Value
            rs = qdf.OpenRecordset()
            ' A PID with no [Parameters] row is skipped.
            If Not rs.EOF Then
                rs.Edit()
                rs.Fields("Order").Value = i + 1
                rs.Update()
            End If
            rs.Close()
            qdf.Close()
        Next
        db.Close()
    End Sub

    Private Sub Button23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button23.Click
        ' The button only calls rebuild_TeltaFen_feature_data_items, which does all the work.
        rebuild_TeltaFen_feature_data_items()
    End Sub

End Class
