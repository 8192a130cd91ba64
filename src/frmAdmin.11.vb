Partial Public Class frmAdmin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Remembers the open tab for the next opening of the panel (read in frmAdmin_Load) and sets up
    ''' the tab with the same handlers a change of rules year calls.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        If skipflag = 1 Then Exit Sub
        SaveSetting(Application.ProductName, "Settings", "LastAdminTab", TabControl1.SelectedIndex)
        If TabControl1.SelectedIndex = 1 Then ToolStripComboBox1_SelectedIndexChanged(sender, New System.EventArgs)
        If TabControl1.SelectedIndex = 6 Then ToolStripComboBox3_SelectedIndexChanged(sender, New System.EventArgs)
        If TabControl1.SelectedIndex = 7 Then ToolStripComboBox4_SelectedIndexChanged(sender, New System.EventArgs)
        If TabControl1.SelectedIndex = 8 Then ToolStripComboBox6_SelectedIndexChanged(sender, New System.EventArgs)
        If TabControl1.SelectedIndex = 9 Then ToolStripComboBox14_SelectedIndexChanged(sender, New System.EventArgs)
    End Sub

    Private Sub ToolStripComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox1.SelectedIndexChanged
        If skipflag = 1 Then Exit Sub
        load_MS_Element(CType(ToolStripComboBox1.SelectedItem, ItemData).s)
    End Sub

    ''' <summary>
    ''' Lists the species groups of the member state (ToolStripComboBox2) and element, and the
    ''' species of the first group.
    ''' </summary>
    Private Sub ToolStripComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox3.SelectedIndexChanged
        If skipflag = 1 Then Exit Sub
        Species_Grid.Rows.Clear()
        ' skipflag keeps ToolStripComboBox12's handler quiet while the list is emptied and refilled.
        skipflag = 1
        species_group_list_toolstrip(ToolStripComboBox12, CType(ToolStripComboBox2.SelectedItem, ItemData).s, CType(ToolStripComboBox3.SelectedItem, ItemData).s, current_SOLVAVO_year_ADMIN)
        skipflag = 0
        If ToolStripComboBox12.SelectedIndex <> -1 Then ToolStripComboBox12_SelectedIndexChanged(sender, New System.EventArgs)
    End Sub

    Private Sub ToolStripComboBox4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox4.SelectedIndexChanged
        If skipflag = 1 Then Exit Sub
        Dim MSID As Object = CType(ToolStripComboBox4.SelectedItem, ItemData).s
        Set_DimensionsGrid(MSID, 1)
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
        Other_Grid.Columns.Clear()
        Other_Grid.Rows.Clear()
        Other_Grid.Columns.Add("Rule name", "Rule name")
        Other_Grid.Columns.Add("Rule details", "Rule details")
        dbWS = New DAO.DBEngine
        db = dbWS.OpenDatabase(Module1.efadb, False, False, "MS Access;PWD=<password>")
        qdf = db.CreateQueryDef("", "PARAMETERS pMSID Long, pEID Long, pYear Long; SELECT * from [Rules - Other] where [Member State ID] = pMSID and [Element ID] = pEID and [SOLVAVO Year] = pYear")
        qdf.Parameters("pMSID").Value = CType(ToolStripComboBox5.SelectedItem, ItemData).s
        qdf.Parameters("pEID").Value = CType(ToolStripComboBox6.SelectedItem, ItemData).s
        qdf.Parameters("pYear").Value = current_SOLVAVO_year_ADMIN
        rs = qdf.OpenRecordset()
        Do Until rs.EOF = True
            row = Other_Grid.Rows.Add()
            Other_Grid.Rows(row).Cells("Rule name").Value = rs.Fields("Rule name").Value
            Other_Grid.Rows(row).Cells("Rule details").Value = rs.Fields("Rule details").Value
            rs.MoveNext()
        Loop
        rs.Close()
        qdf.Close()
        db.Close()
    End Sub

    Private Sub ToolStripComboBox14_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox14.SelectedIndexChanged
        If skipflag = 1 Then Exit Sub
        SOLVAVO_list(ListBox3, CType(ToolStripComboBox14.SelectedItem, ItemData).s, current_SOLVAVO_year_ADMIN)
    End Sub

    ''' <summary>
    ''' Lists the impacts the feature has under the top impact chosen in ToolStripComboBox11.
    ''' </summary>
    Private Sub ToolStripComboBox8_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox8.SelectedIndexChanged
        If skipflag = 1 Then Exit Sub
        SOLVAVO_Impact_list_Toolstrip(ToolStripComboBox9, CType(ToolStripComboBox8.SelectedItem, ItemData).s, CType(ToolStripComboBox11.SelectedItem, ItemData).s, 0)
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
        For i = 0 To Element_MS_Grid.Rows.Count - 1
            qdf = db.CreateQueryDef("", "PARAMETERS pMSID Long, pEID Long, pYear Long; SELECT * from [Element CW] where [Member State ID] = pMSID and [Element ID] = pEID and [SOLVAVO Year] = pYear")
            qdf.Parameters("pMSID").Value = MSID
            qdf.Parameters("pEID").Value = Element_MS_Grid.Rows(i).Cells("ID").Value
            qdf.Parameters("pYear").Value = current_SOLVAVO_year_ADMIN
            rs = qdf.OpenRecordset()
            ' An element with no row for this member state and year shows empty cells.
            If rs.EOF Then
                Element_MS_Grid.Rows(i).Cells("Activated").Value = Nothing
                Element_MS_Grid.Rows(i).Cells("Unit").Value = Nothing
                Element_MS_Grid.Rows(i).Cells("Conversion").Value = Nothing
                Element_MS_Grid.Rows(i).Cells("Weighting").Value = Nothing
            Else
                Element_MS_Grid.Rows(i).Cells("Activated").Value = rs.Fields("Activated").Value
                Element_MS_Grid.Rows(i).Cells("Unit").Value = unit_convert_tostring(rs.Fields("Unit ID").Value, 2)
                Element_MS_Grid.Rows(i).Cells("Conversion").Value = rs.Fields("Conversion").Value
                Element_MS_Grid.Rows(i).Cells("Weighting").Value = rs.Fields("Weighting").Value
            End If
            rs.Close()
            qdf.Close()
        Next
        db.Close()
    End Sub

    Public Sub reset_ParameterWeightGrid()
        ParameterWeightGrid.Rows.Clear()
        ParameterWeightGrid.Columns.Clear()
        ParameterWeightGrid.Columns.Add("PID", "PID")
        ParameterWeightGrid.Columns.Add("Pname", "Parameter name")
        ParameterWeightGrid.Columns.Add("Weight", "Weight")
    End Sub

    Public Sub reset_ClassScoreGrid()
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
        Dim tp_name As Object = ""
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
        TreeView1.Nodes.Add("T" & tp, tp_name)
        dbWS = New DAO.DBEngine
        db = dbWS.OpenDatabase(Module1.efadb, False, False, "MS Access;PWD=<password>")
        For lvl = 1 To 4
            qdf = db.CreateQueryDef("", "PARAMETERS pLevel Long; SELECT * from [" & tp_name & " List] where [" & tp_name & " Level] = pLevel")
            qdf.Parameters("pLevel").Value = lvl
            rs = qdf.OpenRecordset()
            Do Until rs.EOF = True
                If lvl = 1 Then
                    parent_node = TreeView1.Nodes.Find("T" & tp, False)
                Else
                    parent_node = TreeView1.Nodes.Find(titles(lvl - 2).Substring(0, 1) & rs.Fields(tp_name & " " & titles(lvl - 2) & " ID").Value, True)
                End If
                If parent_node.Length > 0 Then parent_node(0).Nodes.Add(titles(lvl - 1).Substring(0, 1) & rs.Fields(tp_name & " " & titles(lvl - 1) & " ID").Value, rs.Fields(tp_name & " name").Value)
                rs.MoveNext()
            Loop
            rs.Close()
            qdf.Close()
        Next
        db.Close()
        TreeView1.ExpandAll()
    End Sub

    Public Sub setup_ParamRulesGrid()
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
            row = ParamRulesGrid.Rows.Add()
            ' The grid's columns are named as the table's fields.
            For col = 0 To ParamRulesGrid.Columns.Count - 1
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
        Dim param As Object = 0
        If EID = 16 Then param = 60
        If EID = 18 Then param = 59
        If EID = 19 Then param = 58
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
            qdf2 = db.CreateQueryDef("", "PARAMETERS pMSID Long, pEID Long, pSID Long, pGID Long, pYear Long; SELECT * from [Rules - Species] where [Member State ID] = pMSID and [Element ID] = pEID and [Species ID] = pSID and [Group ID] = pGID and [SOLVAVO Year] = pYear")
            qdf2.Parameters("pMSID").Value = MSID
            qdf2.Parameters("pEID").Value = EID
            qdf2.Parameters("pSID").Value = rs.Fields("Class ID").Value
            qdf2.Parameters("pGID").Value = GID
            qdf2.Parameters("pYear").Value = current_SOLVAVO_year_ADMIN
            rs2 = qdf2.OpenRecordset()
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
        rs = db.OpenRecordset("SELECT * from [Parameter classes] where [Parameter ID] = 59")
        Do Until rs.EOF = True
            row = Species_Grid.Rows.Add()
            Species_Grid.Rows(row).Cells("ID").Value = rs.Fields("Class ID").Value
            Species_Grid.Rows(row).Cells("Name").Value = rs.Fields("Class name").Value
            qdf = db.CreateQueryDef("", "PARAMETERS pSID Long, pGCID Long; SELECT * from [Species Groups CC] where [SID] = pSID and ([GCID1] = pGCID or [GCID2] = pGCID)")
            qdf.Parameters("pSID").Value = rs.Fields("Class ID").Value
            qdf.Parameters("pGCID").Value = GCID
            rs2 = qdf.OpenRecordset()
            If rs2.EOF Then Species_Grid.Rows(row).Cells("Selected").Value = "N" Else Species_Grid.Rows(row).Cells("Selected").Value = "Y"
            rs2.Close()
            qdf.Close()
            rs.MoveNext()
        Loop
        rs.Close()
        db.Close()
    End Sub

    Private Sub setup_Species_Grid()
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
        If tp = 2 Then
            sSQL = "PARAMETERS pMSID Long, pEID Long, pYear Long, pPID Long, pCID Long; SELECT * from [Rules - Dimensions - Buffers] where [Member State ID] = pMSID and [Element ID] = pEID and [SOLVAVO Year] = pYear and [PID] = pPID and [CID] = pCID"
        Else
            sSQL = "PARAMETERS pMSID Long, pEID Long, pYear Long; SELECT * from [Rules - Dimensions] where [Member State ID] = pMSID and [Element ID] = pEID and [SOLVAVO Year] = pYear"
        End If
        dbWS = New DAO.DBEngine
        db = dbWS.OpenDatabase(Module1.efadb, False, False, "MS Access;PWD=<password>")
        For i = 0 To Dimensions_Grid.Rows.Count - 1
            qdf = db.CreateQueryDef("", sSQL)
            qdf.Parameters("pMSID").Value = MSID
            qdf.Parameters("pEID").Value = Dimensions_Grid.Rows(i).Cells("EID").Value
            qdf.Parameters("pYear").Value = current_SOLVAVO_year_ADMIN
            If tp = 2 Then
                qdf.Parameters("pPID").Value = PID
                qdf.Parameters("pCID").Value = CID
            End If
            rs = qdf.OpenRecordset()
            If Not rs.EOF Then
                ' Columns 0 and 1 hold the element's ID and name.
                For j = 2 To Dimensions_Grid.Columns.Count - 1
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
        Cursor.Current = Cursors.WaitCursor
        dbWS = New DAO.DBEngine
        db = dbWS.OpenDatabase(Module1.efadb, False, False, "MS Access;PWD=<password>")
        For Each table_name In New String() {"TeltaFen Feature-Lookup-Factor-Parameters", "TeltaFen Feature-Impact-Factor-Parameter-Weights"}
            rs = db.OpenRecordset("SELECT * from [" & table_name & "]")
            Do Until rs.EOF = True
                qdf = db.CreateQueryDef("", "PARAMETERS pFID Long, pPID Long; SELECT * from [Feature-Parameters] where [FID] = pFID and [PID] = pPID")
                qdf.Parameters("pFID").Value = rs.Fields("FID").Value
                qdf.Parameters("pPID").Value = rs.Fields("PID").Value
                rsFP = qdf.OpenRecordset()
                If rsFP.EOF Then
                    rsFP.AddNew()
                    rsFP.Fields("FID").Value = rs.Fields("FID").Value
                    rsFP.Fields("PID").Value = rs.Fields("PID").Value
                    rsFP.Fields("TeltaFen only").Value = 1
                Else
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
            CFCWeight.Text = rs.Fields("CFC Weight").Value & ""
            ' The type list holds types 1 to 4 in order; skipflag keeps its handler from clearing
            ' the grid.
            skipflag = 1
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
            ImpactGrid.Columns.Add(rs.Fields("PID").Value, get_parameter_name_fromID(rs.Fields("PID").Value))
            rs.MoveNext()
        Loop
        rs.Close()
        qdf.Close()
        If ImpactGrid.Columns.Count > 0 Then ImpactGrid.Columns.Add("Value", "Value")

        qdf = db.CreateQueryDef("", "PARAMETERS pFID Long, pIID Long; SELECT * from [Feature-Impact-Values_" & CLng(TID) & "] where [FID] = pFID and [IID] = pIID")
        qdf.Parameters("pFID").Value = FID
        qdf.Parameters("pIID").Value = IID
        rs = qdf.OpenRecordset()
        Do Until rs.EOF = True
            If ImpactGrid.Columns.Count = 0 Then
                SingleVal.Text = rs.Fields("Value").Value & ""
            Else
                row = ImpactGrid.Rows.Add()
                ImpactGrid.Rows(row).Cells("Value").Value = rs.Fields("Value").Value
                ' ClassCode holds the row's class IDs joined by "-", e.g. "3-12-40".
                For Each CID In Split(rs.Fields("ClassCode").Value & "", "-")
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
        reset_ParameterWeightGrid()
        dbe = New DAO.DBEngine
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        qdf = db.CreateQueryDef("", "PARAMETERS pFID Long, pTID Long, pIID Long; SELECT * from [Feature-Impact-Parameter-Weights] where [FID] = pFID and [TID] = pTID and [IID] = pIID")
        qdf.Parameters("pFID").Value = FID
        qdf.Parameters("pTID").Value = TID
        qdf.Parameters("pIID").Value = IID
        rs = qdf.OpenRecordset()
        Do Until rs.EOF = True
            row = ParameterWeightGrid.Rows.Add()
            ParameterWeightGrid.Rows(row).Cells("PID").Value = rs.Fields("PID").Value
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
        Do Until rs.EOF = True
            rs.Delete()
            rs.MoveNext()
        Loop
        qdf2 = db.CreateQueryDef("", sSQL)
        qdf2.Parameters("pFID").Value = from_FID
        qdf2.Parameters("pTID").Value = from_TID
        qdf2.Parameters("pIID").Value = from_IID
        rs2 = qdf2.OpenRecordset()
        Do Until rs2.EOF = True
            rs.AddNew()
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
        If rs.EOF Then
            rs.AddNew()
            rs.Fields("Feature ID").Value = FID
            rs.Fields("Top impact ID").Value = TID
            rs.Fields("Impact ID").Value = selected_impact_ID
        Else
            rs.Edit()
        End If
        rs.Fields("Type").Value = CType(ToolStripComboBox13.SelectedItem, ItemData).s
        rs.Fields("CFC Weight").Value = Val(CFCWeight.Text)
        rs.Update()
        rs.Close()
        qdf.Close()

        qdf = db.CreateQueryDef("", "PARAMETERS pFID Long, pIID Long; SELECT * from [Feature-Impact-Parameters_" & CLng(TID) & "] where [FID] = pFID and [IID] = pIID")
        qdf.Parameters("pFID").Value = FID
        qdf.Parameters("pIID").Value = selected_impact_ID
        rs = qdf.OpenRecordset()
        Do Until rs.EOF = True
            rs.Delete()
            rs.MoveNext()
        Loop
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
        Do Until rs.EOF = True
            rs.Delete()
            rs.MoveNext()
        Loop
        If ImpactGrid.Columns.Count = 0 Then
            rs.AddNew()
            rs.Fields("FID").Value = FID
            rs.Fields("IID").Value = selected_impact_ID
            rs.Fields("ClassCode").Value = ""
            rs.Fields("Value").Value = Val(SingleVal.Text)
            rs.Update()
        End If
        For row = 0 To ImpactGrid.Rows.Count - 1
            ClassID.Clear()
            For col = 0 To ImpactGrid.Columns.Count - 1
                If ImpactGrid.Columns(col).Name <> "Value" Then ClassID.Add(CInt(ImpactGrid.Rows(row).Cells(col).Value))
            Next
            ClassID.Sort()
            rs.AddNew()
            rs.Fields("FID").Value = FID
            rs.Fields("IID").Value = selected_impact_ID
            rs.Fields("ClassCode").Value = String.Join("-", ClassID)
            rs.Fields("Value").Value = Val(ImpactGrid.Rows(row).Cells("Value").Value & "")
            rs.Update()
        Next
        rs.Close()
        qdf.Close()
        db.Close()
    End Sub

End Class
