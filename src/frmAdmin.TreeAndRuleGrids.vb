' Fills an admin form's tree view and three grids from an Access database read through DAO. Each
' method opens its own DBEngine and Database on Module1.efadb, reads one or more tables, and
' closes everything before returning. Recordsets are walked by taking RecordCount after MoveLast
' and then looping exactly that many times. The tree method links each level to its parent through
' node keys built from a letter prefix and the row ID. The grid methods list IDs and names,
' filtered by member state, element and current_SOLVAVO_year_ADMIN.
Imports System.Security.AccessControl
Imports System.Security.Permissions
Partial Public Class frmAdmin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a Section, Division, Group, Class and Sub-Class hierarchy for the type tp. Each level
    ''' is read from its own table, and each row is attached under the node whose key matches its
    ''' parent ID, so every level must load after the one above it.
    ''' </summary>
    Public Sub impact_tree_old(ByVal tp)
        Dim sSQL As String
        Dim Set_Section
        Dim Set_Division
        Dim Set_Group
        Dim tp_name As Object = ""
        Dim dbWS As DAO.DBEngine
        Dim db As DAO.Database
        Dim rs As DAO.Recordset
        Dim root As TreeNode
        Dim parent_node As TreeNode
        ' Only 1, 2 and 3 set a table prefix. Any other value leaves tp_name empty, which still
        ' goes into the table names below.
        If tp = 1 Then tp_name = "ES"
        If tp = 2 Then tp_name = "BD"
        If tp = 3 Then tp_name = "MG"
        TreeView1.Nodes.Clear()
        ' Every later lookup starts from this root key "T" & tp and walks down by key, for example
        ' "T1" then "S4" then "D9".
        root = TreeView1.Nodes.Add("T" & tp, tp_name)
        dbWS = New DAO.DBEngine
        db = dbWS.OpenDatabase(Module1.efadb, False, False, "MS Access;PWD=<password>")
        sSQL = "SELECT * from [" & tp_name & " Section]"
        rs = db.OpenRecordset(sSQL)
        ' With no sections the tree keeps only the root. The database is closed and the tree is
        ' not expanded.
        If rs.EOF Then
            rs.Close()
            db.Close()
            rs = Nothing
            db = Nothing
        Else
            Dim i
            Dim iend
            ' MoveLast comes first so RecordCount covers all rows. For 3 rows, i runs 1, 2, 3 and
            ' the loop exits after the third MoveNext.
            rs.MoveLast()
            iend = rs.RecordCount
            rs.MoveFirst()
            i = 0
            Do
                i = i + 1
                parent_node = TreeView1.Nodes("T" & tp)
                parent_node.Nodes.Add("S" & rs.Fields(tp_name & " Section ID").Value, rs.Fields(tp_name & " Section name").Value)
                rs.MoveNext()
                If i = iend Then Exit Do
            Loop
            rs.Close()
            ' Type 3 shows sections only. The jump goes to the shared label, which closes the
            ' database and expands the tree.
            If tp = 3 Then
                GoTo sub_class
            End If
            sSQL = "SELECT * from [" & tp_name & " Division]"
            rs = db.OpenRecordset(sSQL)
            If rs.EOF Then
                rs.Close()
                db.Close()
                rs = Nothing
                db = Nothing
                ' Returning here skips ExpandAll, so sections already added stay in the tree
                ' collapsed.
                Exit Sub
            Else
                rs.MoveLast()
                iend = rs.RecordCount
                rs.MoveFirst()
                i = 0
                Do
                    i = i + 1
                    ' A division row carries its section ID. If no section node has that key, the
                    ' lookup yields Nothing and adding the child fails.
                    parent_node = TreeView1.Nodes("T" & tp).Nodes("S" & rs.Fields(tp_name & " Section ID").Value)
                    parent_node.Nodes.Add("D" & rs.Fields(tp_name & " Division ID").Value, rs.Fields(tp_name & " Division name").Value)
                    rs.MoveNext()
                    If i = iend Then Exit Do
                Loop
                rs.Close()
                sSQL = "SELECT * from [" & tp_name & " Group]"
                rs = db.OpenRecordset(sSQL)
                If rs.EOF Then
                    rs.Close()
                    db.Close()
                    rs = Nothing
                    db = Nothing
                    Exit Sub
                Else
                    rs.MoveLast()
                    iend = rs.RecordCount
                    rs.MoveFirst()
                    i = 0
                    Do
                        i = i + 1
                        ' Group rows carry only a division ID, so the section is looked up through
                        ' the helper before the key path can be built.
                        Set_Section = get_Section_from_Division_ID(rs.Fields(tp_name & " Division ID").Value, tp_name)
                        parent_node = TreeView1.Nodes("T" & tp).Nodes("S" & Set_Section).Nodes("D" & rs.Fields(tp_name & " Division ID").Value)
                        parent_node.Nodes.Add("G" & rs.Fields(tp_name & " Group ID").Value, rs.Fields(tp_name & " Group name").Value)
                        rs.MoveNext()
                        If i = iend Then Exit Do
                    Loop
                    rs.Close()
                    ' Type 2 stops at groups. Classes and sub-classes are built only when tp is
                    ' neither 2 nor 3.
                    If tp = 2 Then
                        GoTo sub_class
                    End If
                    sSQL = "SELECT * from [" & tp_name & " Class]"
                    rs = db.OpenRecordset(sSQL)
                    If rs.EOF Then
                        rs.Close()
                        db.Close()
                        rs = Nothing
                        db = Nothing
                        Exit Sub
                    Else
                        rs.MoveLast()
                        iend = rs.RecordCount
                        rs.MoveFirst()
                        i = 0
                        Do
                            i = i + 1
                            ' Class rows hold only a group ID, so the division and then the
                            ' section are resolved in turn to rebuild the full key path.
                            Set_Division = get_ES_Division_from_Group_ID(rs.Fields(tp_name & " Group ID").Value)
                            Set_Section = get_Section_from_Division_ID(Set_Division, tp_name)
                            parent_node = TreeView1.Nodes("T" & tp).Nodes("S" & Set_Section).Nodes("D" & Set_Division).Nodes("G" & rs.Fields(tp_name & " Group ID").Value)
                            parent_node.Nodes.Add("C" & rs.Fields(tp_name & " Class ID").Value, rs.Fields(tp_name & " Class name").Value)
                            rs.MoveNext()
                            If i = iend Then Exit Do
                        Loop
                        rs.Close()
                        sSQL = "SELECT * from [" & tp_name & " Sub-Class]"
                        rs = db.OpenRecordset(sSQL)
                        If rs.EOF Then
                            rs.Close()
                            db.Close()
                            rs = Nothing
                            db = Nothing
                            Exit Sub
                        Else
                            rs.MoveLast()
                            iend = rs.RecordCount
                            rs.MoveFirst()
                            i = 0
                            Do
                                i = i + 1
                                ' Each sub-class row makes three helper calls, class to group to
                                ' division to section, before its parent node can be found.
                                Set_Group = get_ES_Group_from_Class_ID(rs.Fields(tp_name & " Class ID").Value)
                                Set_Division = get_ES_Division_from_Group_ID(Set_Group)
                                Set_Section = get_Section_from_Division_ID(Set_Division, tp_name)
                                parent_node = TreeView1.Nodes("T" & tp).Nodes("S" & Set_Section).Nodes("D" & Set_Division).Nodes("G" & Set_Group).Nodes("C" & rs.Fields(tp_name & " Class ID").Value)
                                parent_node.Nodes.Add("C" & rs.Fields(tp_name & " Sub-Class ID").Value, rs.Fields(tp_name & " Sub-Class name").Value)
                                rs.MoveNext()
                                If i = iend Then Exit Do
                            Loop
                            rs.Close()
                            rs = Nothing
                        End If
                    End If
                End If
            End If
' Reached by falling through after the last level, or by the GoTo for types 2 and 3.
sub_class:
            db.Close()
            db = Nothing
            TreeView1.ExpandAll()
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the element grid with six columns but fills only ID and short name, one row per
    ''' record in Elements.
    ''' </summary>
    Public Sub Set_EMS_Grid()
        Dim db As DAO.Database
        Dim dbWS As DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim sSQL As String
        Element_MS_Grid.Columns.Clear()
        Element_MS_Grid.Rows.Clear()
        Element_MS_Grid.Columns.Add("ID", "ID")
        Element_MS_Grid.Columns.Add("Name", "Name")
        Element_MS_Grid.Columns.Add("Activated", "Activated")
        Element_MS_Grid.Columns.Add("Unit", "Unit")
        Element_MS_Grid.Columns.Add("Conversion", "Conversion")
        Element_MS_Grid.Columns.Add("Weighting", "Weighting")
        Element_MS_Grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
        dbWS = New DAO.DBEngine
        db = dbWS.OpenDatabase(Module1.efadb, False, False, "MS Access;PWD=<password>")
        sSQL = "SELECT * from [Elements]"
        rs = db.OpenRecordset(sSQL)
        ' MoveLast needs at least one row here, because nothing checks for an empty table first.
        rs.MoveLast()
        Dim iend As Object = rs.RecordCount
        rs.MoveFirst()
        Dim i As Object = 0
        ' The first pass only adds blank rows. The second pass rewinds and fills row i - 1 from
        ' record i, so with 4 records rows 0 to 3 are filled in order.
        Do
            i = i + 1
            Element_MS_Grid.Rows.Add()
            rs.MoveNext()
            If i = iend Then Exit Do
        Loop
        rs.MoveFirst()
        i = 0
        Do
            i = i + 1
            Element_MS_Grid.Rows.Item(i - 1).Cells(0).Value = rs.Fields("Element ID").Value
            Element_MS_Grid.Rows.Item(i - 1).Cells(1).Value = rs.Fields("Element name short").Value
            rs.MoveNext()
            If i = iend Then Exit Do
        Loop
        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Sub
    ''' <summary>
    ''' Lists the features stored for one member state and element in the current year, showing the
    ''' FID and its looked-up name. The dimension columns are left empty.
    ''' </summary>
    Public Sub Set_Feature_DimensionsGrid(ByVal MSID As Object, ByVal EID As Object)
        Dim db As DAO.Database
        Dim dbWS As DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim sSQL As String
        FeatureDimensionsGrid.Columns.Clear()
        FeatureDimensionsGrid.Rows.Clear()
        FeatureDimensionsGrid.Columns.Add("ID", "ID")
        FeatureDimensionsGrid.Columns.Add("Name", "Name")
        FeatureDimensionsGrid.Columns.Add("Min width", "Min width")
        FeatureDimensionsGrid.Columns.Add("Max width", "Max width")
        FeatureDimensionsGrid.Columns.Add("Min height", "Min height")
        FeatureDimensionsGrid.Columns.Add("Max height", "Max height")
        FeatureDimensionsGrid.Columns.Add("Min area", "Min area")
        FeatureDimensionsGrid.Columns.Add("Max area", "Max area")
        dbWS = New DAO.DBEngine
        db = dbWS.OpenDatabase(Module1.efadb, False, False, "MS Access;PWD=<password>")
        ' CLng turns both IDs into whole numbers for the SQL text. A value that cannot convert
        ' raises an error before the query runs.
        sSQL = "SELECT * from [Element-Features] where MSID = " & CLng(MSID) & " and [EID] = " & CLng(EID) & " and [SOLVAVO Year] = " & current_SOLVAVO_year_ADMIN
        rs = db.OpenRecordset(sSQL)
        ' With no match the recordset is closed here, and the jump skips the loop and the second
        ' Close.
        If rs.EOF Then
            rs.Close() : GoTo x
        End If
        rs.MoveLast()
        Dim iend As Object = rs.RecordCount
        rs.MoveFirst()
        Dim i As Object = 0
        Dim row As Object
        Do
            i = i + 1
            FeatureDimensionsGrid.Rows.Add()
            ' The target row is taken as the last index after each Add.
            row = FeatureDimensionsGrid.Rows.Count - 1
            FeatureDimensionsGrid.Rows.Item(row).Cells.Item(0).Value = rs.Fields("FID").Value
            FeatureDimensionsGrid.Rows.Item(row).Cells.Item(1).Value = get_feature_name(rs.Fields("FID").Value)
            rs.MoveNext()
            If i = iend Then Exit Do
        Loop
        rs.Close()
' Both the empty path and the normal path end here to release the recordset and the database.
x:      rs = Nothing
        db.Close()
        db = Nothing
    End Sub
    ''' <summary>
    ''' Fills the grid from the activated Element CW rows for one member state and year. Element ID
    ''' 12 is handled separately depending on tp.
    ''' </summary>
    Public Sub Set_DimensionsGrid(ByVal MSID As Object, ByVal tp As Object)
        Dim db As DAO.Database
        Dim dbWS As DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim sSQL As String
        Dimensions_Grid.Columns.Clear()
        Dimensions_Grid.Rows.Clear()
        Dimensions_Grid.Columns.Add("EID", "EID")
        Dimensions_Grid.Columns.Add("Name", "Name")
        Dimensions_Grid.Columns.Add("Min width", "Min width")
        Dimensions_Grid.Columns.Add("Max width", "Max width")
        Dimensions_Grid.Columns.Add("Min height", "Min height")
        Dimensions_Grid.Columns.Add("Max height", "Max height")
        Dimensions_Grid.Columns.Add("Min length", "Min length")
        Dimensions_Grid.Columns.Add("Max length", "Max length")
        Dimensions_Grid.Columns.Add("Min area", "Min area")
        Dimensions_Grid.Columns.Add("Max area", "Max area")
        dbWS = New DAO.DBEngine
        db = dbWS.OpenDatabase(Module1.efadb, False, False, "MS Access;PWD=<password>")
        Try
        sSQL = "SELECT * from [Element CW] where [Member State ID] = " & CLng(MSID) & " and [Activated] = 'Y' and [SOLVAVO Year] = " & current_SOLVAVO_year_ADMIN
        rs = db.OpenRecordset(sSQL)
        ' The cursor moves only when at least one activated row exists. With none the grid keeps
        ' only its headers.
        If Not rs.EOF Then rs.MoveLast()
        Dim iend As Object = rs.RecordCount
        If Not rs.EOF Then rs.MoveFirst()
        ' For tp 1 both toolbar controls start disabled and are turned on only if element 12 is
        ' among the activated rows.
        If tp = 1 Then
            ToolStripButton24.Enabled = False
            ToolStripComboBox15.Enabled = False
        End If
        ' Exit Try still runs the Finally block, but it skips the column resize.
        If rs.EOF Then Exit Try
        rs.MoveFirst()
        Dim row As Object
        Dim i As Object = 0
        Do
            i = i + 1
            ' For activated IDs 3, 12 and 7, tp 1 lists 3 and 7 and enables the controls, while
            ' any other tp lists only 12.
            If tp = 1 Then
                If rs.Fields("Element ID").Value = 12 Then
                    ToolStripButton24.Enabled = True
                    ToolStripComboBox15.Enabled = True
                Else
                    Dimensions_Grid.Rows.Add()
                    row = Dimensions_Grid.Rows.Count - 1
                    Dimensions_Grid.Rows.Item(row).Cells.Item(0).Value = rs.Fields("Element ID").Value
                    Dimensions_Grid.Rows.Item(row).Cells.Item(1).Value = get_element_name(rs.Fields("Element ID").Value, 2)
                End If
            Else
                If rs.Fields("Element ID").Value = 12 Then
                    Dimensions_Grid.Rows.Add()
                    row = Dimensions_Grid.Rows.Count - 1
                    Dimensions_Grid.Rows.Item(row).Cells.Item(0).Value = rs.Fields("Element ID").Value
                    Dimensions_Grid.Rows.Item(row).Cells.Item(1).Value = get_element_name(rs.Fields("Element ID").Value, 2)
                End If
            End If
            rs.MoveNext()
            If i = iend Then Exit Do
        Loop
        Dimensions_Grid.AutoResizeColumn(1, DataGridViewAutoSizeColumnMode.DisplayedCells)
        Finally
        ' Runs on every path, including errors. The recordset is closed only if the query created
        ' it, and the database is always closed.
        If rs IsNot Nothing Then rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
        End Try
    End Sub
End Class
