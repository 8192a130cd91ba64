' Fills WinForms lists, combo boxes, a grid and a tree from DAO databases: reference lists come
' from the database at efadb, and groups, assessments and land data come from current_fmdb. Every
' routine follows one pattern: it opens the database, builds a SQL string from its arguments,
' calls MoveLast and MoveFirst so RecordCount holds the full row count, then walks that many rows
' adding entries. Display text and IDs are paired in ItemData objects, and later lookups compare
' an item's .s against an ID. Most routines close the recordset and database before choosing a
' default selection, which is usually the first item or the item matching a given or current ID.
Partial Module Module2


    Public Sub impacts_checkboxlist_old(ByVal lst As CheckedListBox, ByVal tp As Integer)
        Dim i, q As Integer
        Dim t, se As String
        lst.Items.Clear()
        ' tp picks the table prefix: 1 gives "ES", 2 gives "BD" and 3 gives "MG". That prefix
        ' names the table and both columns, so tp = 2 reads [BD List] with its columns [BD list
        ' name] and [BD ID].
        If tp = 1 Then t = "ES"
        If tp = 2 Then t = "BD"
        If tp = 3 Then t = "MG"

        Dim dbEngine As DAO.DBEngine
        Dim db As DAO.Database
        Dim rs As DAO.Recordset
        dbEngine = New DAO.DBEngine
        db = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=<database password>")
        se = "SELECT * from [" & t & " List]"
        rs = db.OpenRecordset(se)
        ' Calling MoveLast makes RecordCount report every row rather than only the rows visited so
        ' far. On an empty recordset, q stays 0 and the loop below is skipped.
        If Not rs.EOF Then rs.MoveLast()
        q = rs.RecordCount
        If q > 0 Then rs.MoveFirst()
        For i = 1 To q
            lst.Items.Add(New ItemData(rs.Fields(t & " list name").Value, rs.Fields(t & " ID").Value))
            rs.MoveNext()
        Next
        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
        If lst.Items.Count > 0 Then lst.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Lists the features of one element for a member state and SOLVAVO year. The display name for
    ''' each FID comes from get_feature_name, and the FID itself is kept as the item's ID.
    ''' </summary>
    Public Sub feature_list_by_element(ByVal lst As ComboBox, ByVal MSID As Integer, ByVal EID As Integer, ByVal solvavo_year As Integer)
        Dim i As Integer
        Dim q As Integer
        Dim r As Object
        Dim t, se As String
        lst.Items.Clear()

        Dim dbEngine As DAO.DBEngine
        Dim db As DAO.Database
        Dim rs As DAO.Recordset
        dbEngine = New DAO.DBEngine
        db = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=<database password>")

        t = "SELECT * from [Element-Features]" & " where MSID = " & MSID & " and [EID] = " & EID & " and [SOLVAVO Year] = " & solvavo_year
        rs = db.OpenRecordset(t)
        ' When the query returns no rows, q keeps its default of 0, so the For loop does not run
        ' and the combo stays empty.
        If Not rs.EOF Then
            rs.MoveLast()
            q = rs.RecordCount
            rs.MoveFirst()
        End If
        For i = 1 To q
            lst.Items.Add(New ItemData(get_feature_name(rs.Fields.Item("FID").Value), rs.Fields.Item("FID").Value))
            rs.MoveNext()
        Next
        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
        If lst.Items.Count > 0 Then lst.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Rebuilds the grid with a hidden FID column, a feature name column and an empty "Number of
    ''' features" column. It holds one row per distinct FID found in [Element-Features] for the
    ''' year, optionally limited to one member state.
    ''' </summary>
    Public Sub Feature_list_grid(ByVal grd As DataGridView, ByVal MSID As Integer, ByVal solvavo_year As Integer)
        Dim i, p As Integer, q As Integer, u As Integer
        Dim s, t, se As String
        Dim g As Integer
        Dim r As Object
        Dim dbEngine As DAO.DBEngine
        Dim db As DAO.Database
        Dim rs As DAO.Recordset
        dbEngine = New DAO.DBEngine
        db = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=<database password>")

        ' An MSID of 0 drops the member-state filter and takes features from every member state
        ' for that year.
        If MSID = 0 Then
            se = "SELECT * from [Element-Features] where [SOLVAVO Year] = " & solvavo_year
        Else
            se = "SELECT * from [Element-Features] where MSID = " & MSID & " and [SOLVAVO Year] = " & solvavo_year
        End If
        rs = db.OpenRecordset(se)
        grd.Rows.Clear()
        grd.Columns.Clear()
        grd.Columns.Add("FID", "FID ID")
        grd.Columns.Add("Feature", "Feature")
        grd.Columns.Add("Number", "Number of features")
        grd.Columns(0).Visible = False
        ' MoveLast on an empty recordset raises an error, so the empty case skips filling. The
        ' TeltaFen rows below are also added only when this first query returned rows.
        If rs.EOF Then
            rs.Close()
        Else
            rs.MoveLast()
            g = rs.RecordCount
            rs.MoveFirst()
            For i = 1 To g
                ' Rows sharing an FID are merged. If the FID is already in column 0, the row is
                ' skipped by jumping to ont, which still advances the recordset. For example, FIDs
                ' 5, 8, 5 give two grid rows.
                For p = 0 To grd.Rows.Count - 1
                    If grd.Rows(p).Cells(0).Value = rs.Fields.Item("FID").Value Then GoTo ont
                Next
                grd.Rows.Add()
                u = grd.Rows.Count - 1
                grd.Rows(u).Cells(0).Value = rs.Fields.Item("FID").Value
                grd.Rows(u).Cells(1).Value = get_feature_name(rs.Fields.Item("FID").Value)
ont:
                rs.MoveNext()
            Next
            rs.Close()
            ' In TeltaFen mode, features flagged [TeltaFen only] are appended unless their ID is
            ' already in the grid.
            If TeltaFen_Mode > 0 Then
                se = "SELECT * from [Features] where [TeltaFen only] = True"
                rs = db.OpenRecordset(se)
                rs.MoveLast()
                g = rs.RecordCount
                rs.MoveFirst()
                For i = 1 To g
                    r = rs.Fields.Item("Feature name short").Value
                    For p = 0 To grd.Rows.Count - 1
                        If grd.Rows(p).Cells(0).Value = rs.Fields.Item("Feature ID").Value Then GoTo cont
                    Next
                    grd.Rows.Add()
                    u = grd.Rows.Count - 1
                    grd.Rows(u).Cells(0).Value = rs.Fields.Item("Feature ID").Value
                    grd.Rows(u).Cells(1).Value = r
cont:               rs.MoveNext()
                Next
                rs.Close()
            End If
            ' Only the name column is resized. The hidden ID column and the count column keep
            ' their default widths.
            grd.AutoResizeColumn(1, DataGridViewAutoSizeColumnMode.AllCells)
        End If
        rs = Nothing
        db.Close()
        db = Nothing
    End Sub

    ''' <summary>
    ''' Loads the species groups for one element, member state and year into a toolstrip combo. Each
    ''' item shows the group name and carries the group ID.
    ''' </summary>
    Public Sub species_group_list_toolstrip(ByVal lst As ToolStripComboBox, ByVal MSID As Integer, ByVal EID As Integer, ByVal solvavo_year As Integer)
        Dim i As Integer
        Dim q As Integer
        Dim r As Object
        Dim t, se As String
        Dim dbEngine As DAO.DBEngine
        Dim db As DAO.Database
        Dim rs As DAO.Recordset
        dbEngine = New DAO.DBEngine
        db = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=<database password>")


        se = "SELECT * from [Species Groups]" & " where [EID] = " & EID & " and [MSID] = " & MSID & " and [SOLVAVO Year] = " & solvavo_year
        rs = db.OpenRecordset(se)
        lst.Items.Clear()
        ' When no groups match, the combo is left cleared and nothing is selected.
        If rs.EOF Then
            rs.Close()
            db.Close()
            rs = Nothing
            db = Nothing
        Else
            rs.MoveLast()
            r = rs.RecordCount
            rs.MoveFirst()
            For i = 1 To r
                lst.Items.Add(New ItemData(rs.Fields.Item("Group Name").Value, rs.Fields.Item("Group ID").Value))
                rs.MoveNext()
            Next
            rs.Close()
            rs = Nothing
            db.Close()
            db = Nothing
            If lst.Items.Count > 0 Then lst.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Lists the impacts attached to one feature under a top impact tp, then selects the item whose
    ''' ID equals IID. An IID of 0 selects the first item instead.
    ''' </summary>
    Public Sub SOLVAVO_Impact_list_Toolstrip(ByVal lst As ToolStripComboBox, ByVal FID As Integer, ByVal tp As Integer, ByVal IID As Integer)
        Dim i As Integer
        Dim q As Integer
        Dim r As Object
        Dim t, se As String
        Dim dbEngine As DAO.DBEngine
        Dim db As DAO.Database
        Dim rs As DAO.Recordset
        dbEngine = New DAO.DBEngine
        db = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=<database password>")

        se = "SELECT * from [Feature-Impact]" & " where [Feature ID] = " & FID & " and [Top impact ID] = " & tp
        rs = db.OpenRecordset(se)
        lst.Items.Clear()
        If rs.EOF Then
            rs.Close()
            db.Close()
            rs = Nothing
            db = Nothing
        Else
            rs.MoveLast()
            r = rs.RecordCount
            rs.MoveFirst()
            For i = 1 To r
                ' Impact names come from get_impact_name_central, called with the impact ID, the
                ' same tp and 1.
                lst.Items.Add(New ItemData(get_impact_name_central(rs.Fields.Item("Impact ID").Value, tp, 1), rs.Fields.Item("Impact ID").Value))
                rs.MoveNext()
            Next
            rs.Close()
            rs = Nothing
            db.Close()
            db = Nothing
            If lst.Items.Count > 0 Then
                If IID = 0 Then
                    lst.SelectedIndex = 0
                Else
                    ' Searches the combo for the requested IID and stops at the first match. If no
                    ' item's ID matches, this routine sets no selection.
                    For i = 0 To lst.Items.Count - 1
                        r = CType(lst.Items(i), ItemData).s
                        If r = IID Then
                            lst.SelectedIndex = i
                            Exit Sub
                        End If
                    Next
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills a toolstrip combo with elements. When tp = 1, a leading "All data" entry with ID 0 is
    ''' added so callers can ask for all elements.
    ''' </summary>
    Public Sub SOLVAVO_list_Toolstrip(ByVal lst As ToolStripComboBox, ByVal MSID As Integer, ByVal tp As Integer, ByVal solvavo_year As Integer)
        Dim i As Integer
        Dim q As Integer
        Dim r As Object
        Dim t, se As String
        Dim dbEngine As DAO.DBEngine
        Dim db As DAO.Database
        Dim rs As DAO.Recordset
        dbEngine = New DAO.DBEngine
        db = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=<database password>")

        ' FullSOLVAVOList = 1 or MSID = 0 lists every element. Otherwise only elements activated ('Y')
        ' for that member state and year are listed.
        If FullSOLVAVOList = 1 Then
            se = "SELECT * from [Elements]"
        Else
            If MSID = 0 Then
                se = "SELECT * from [Elements]"
            Else
                se = "SELECT * from [Element CW] where [Member State ID] = " & MSID & " and [Activated] = 'Y' and [SOLVAVO Year] = " & solvavo_year
            End If
        End If
        rs = db.OpenRecordset(se)
        lst.Items.Clear()
        ' With no rows, control jumps past the filling to the shared cleanup. The "All data" entry
        ' is then not added either, so the combo is empty.
        If rs.EOF Then rs.Close() : GoTo 100

        If tp = 1 Then lst.Items.Add(New ItemData("All data", 0))

        rs.MoveLast()
        r = rs.RecordCount
        rs.MoveFirst()
        ' r holds the RecordCount taken after MoveLast. For example, with 4 elements and tp = 1,
        ' the combo ends with 5 items and "All data" is selected.
        For i = 1 To r
            ' The element name source depends only on MSID. With FullSOLVAVOList = 1 and a nonzero
            ' MSID, [Elements] rows are still named through get_element_name.
            If MSID = 0 Then
                lst.Items.Add(New ItemData(rs.Fields.Item("Element name short").Value, rs.Fields.Item("Element ID").Value))
            Else
                lst.Items.Add(New ItemData(get_element_name(rs.Fields.Item("Element ID").Value, 2), rs.Fields.Item("Element ID").Value))
            End If
            rs.MoveNext()
        Next
        rs.Close()
100:
        rs = Nothing
        db.Close()
        db = Nothing
        If lst.Items.Count > 0 Then lst.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Rebuilds the group hierarchy from the [Groups] table of current_fmdb as a tree under a
    ''' single "Root" node. Each group node's key is "G" followed by its Group ID, and a group is
    ''' attached under the node of its Parent ID.
    ''' </summary>
    Public Sub Load_LFM_Groups(ByVal tvc As TreeView)
        Dim r As Object
        Dim i, p, q As Integer
        Dim t As Object, se As String
        ' The tree is hidden while it is rebuilt and shown again at the end, and this happens even
        ' when [Groups] is empty.
        tvc.Visible = False
        tvc.Nodes.Clear()
        ' Mono's TreeView keeps SelectedNode after its nodes are cleared, where .NET sets it to Nothing.
        tvc.SelectedNode = Nothing
        Dim n = tvc.Nodes.Add("Root", "Land and features", 0, 1)
        Dim dbEngine As DAO.DBEngine
        Dim db As DAO.Database
        Dim rs As DAO.Recordset
        dbEngine = New DAO.DBEngine
        db = dbEngine.OpenDatabase(current_fmdb, False, False)

        'first find out how many levels
        se = "SELECT * from [Groups]"
        rs = db.OpenRecordset(se)

        If rs.EOF Then
            rs.Close()
        Else
            q = 0
            rs.MoveLast()
            p = rs.RecordCount
            rs.MoveFirst()
            For i = 1 To p
                ' Rows with a null Level are ignored when finding the deepest level, so they also
                ' never match any of the per-level queries that follow.
                If Not IsDBNull(rs.Fields.Item("Level").Value) Then
                    If rs.Fields.Item("Level").Value > q Then
                        q = rs.Fields.Item("Level").Value
                    End If
                End If
                rs.MoveNext()
            Next
            rs.Close()
            rs = Nothing

            t = 0
            ' Levels are loaded in ascending order so a parent's node already exists when its
            ' children are attached. For example, with a maximum Level of 3, the queries run for
            ' Level = 1, 2 and 3. Because the test sits at the loop's end, Level 1 is always
            ' queried, even when q is 0.
            Do
                t += 1
                se = "SELECT * from [Groups] where [Level] = " & t
                rs = db.OpenRecordset(se)
                ' A level with no rows is skipped, and the loop goes on to the next level.
                If rs.EOF Then rs.Close() : GoTo next1

                rs.MoveLast()
                p = rs.RecordCount
                rs.MoveFirst()
                For i = 1 To p
                    If t = 1 Then
                        tvc.Nodes.Item("Root").Nodes.Add("G" & rs.Fields("Group ID").Value, rs.Fields("Group name").Value, 0, 1)
                    Else
                        ' Children are added to whatever node is selected once Select_TV_node has
                        ' run for key "G" & Parent ID. The node must be looked up and selected
                        ' before the Add on the next line.
                        Select_TV_node(tvc, "G" & rs.Fields("Parent ID").Value)
                        tvc.SelectedNode.Nodes.Add("G" & rs.Fields("Group ID").Value, rs.Fields("Group name").Value, 0, 1)
                    End If
                    rs.MoveNext()
                Next
                rs.Close()
                rs = Nothing
next1:
            Loop Until t >= q

        End If
        tvc.Visible = True
        db.Close()
        db = Nothing
    End Sub

    ''' <summary>
    ''' Lists the groups whose name contains searchterm, then reselects current_group_ID if it is
    ''' among the results.
    ''' </summary>
    Public Sub farm_groups_list(ByVal lst As ListBox, ByVal searchterm As String)
        Dim i As Object
        Dim t, se As String
        Dim q, p As Integer
        Dim dbEngine As DAO.DBEngine
        Dim db As DAO.Database
        Dim rs As DAO.Recordset
        dbEngine = New DAO.DBEngine
        db = dbEngine.OpenDatabase(current_fmdb, False, False)
        ' In Access SQL, '*' is the LIKE wildcard, so the pattern matches the term anywhere in the
        ' name. Single quotes in the term are doubled so they stay inside the string literal. An
        ' empty term matches every named group.
        se = "SELECT * from [Groups] where [Group name] like '*" & Replace(searchterm, "'", "''") & "*'"
        lst.Items.Clear()
        rs = db.OpenRecordset(se)
        If rs.EOF Then rs.Close() : GoTo 100
        rs.MoveLast()
        q = rs.RecordCount
        rs.MoveFirst()
        p = 0
        ' The loop stops when p reaches the RecordCount q, and q is at least 1 here because the
        ' empty case jumped to 100.
        Do
            p += 1
            lst.Items.Add(New ItemData(rs.Fields.Item("Group name").Value, rs.Fields.Item("Group ID").Value))
            rs.MoveNext()
        Loop Until p = q
        rs.Close()
100:
        rs = Nothing
        db.Close()
        db = Nothing
        ' The item whose ID equals current_group_ID is selected, and if none matches, the first
        ' item is. For example, with IDs 4, 7 and 9, a current ID of 7 selects index 1 and a
        ' current ID of 5 selects index 0.
        If lst.Items.Count > 0 Then
            p = -1
            Do
                p += 1
                i = CType(lst.Items(p), ItemData).s
                If i = current_group_ID Then lst.SelectedIndex = p : Exit Do
                If p = lst.Items.Count - 1 Then lst.SelectedIndex = 0 : Exit Do
            Loop
        End If

    End Sub

    ''' <summary>
    ''' Works like farm_groups_list but searches [Assessments] by assessment name. It reselects
    ''' current_assess_ID, or the first item when that ID is not listed.
    ''' </summary>
    Public Sub solvavo_assessments_list(ByVal lst As ListBox, ByVal searchterm As String)
        Dim i As Object
        Dim t, se As String
        Dim q, p As Integer
        Dim dbEngine As DAO.DBEngine
        Dim db As DAO.Database
        Dim rs As DAO.Recordset
        dbEngine = New DAO.DBEngine
        db = dbEngine.OpenDatabase(current_fmdb, False, False)
        se = "SELECT * from [Assessments] where [Assessment name] like '*" & Replace(searchterm, "'", "''") & "*'"
        lst.Items.Clear()
        rs = db.OpenRecordset(se)
        If rs.EOF Then rs.Close() : GoTo 100
        rs.MoveLast()
        q = rs.RecordCount
        rs.MoveFirst()
        p = 0
        Do
            p += 1
            lst.Items.Add(New ItemData(rs.Fields.Item("Assessment name").Value, rs.Fields.Item("Assessment ID").Value))
            rs.MoveNext()
        Loop Until p = q
        rs.Close()
100:
        rs = Nothing
        db.Close()
        db = Nothing
        If lst.Items.Count > 0 Then
            p = -1
            Do
                p += 1
                i = CType(lst.Items(p), ItemData).s
                If i = current_assess_ID Then lst.SelectedIndex = p : Exit Do
                If p = lst.Items.Count - 1 Then lst.SelectedIndex = 0 : Exit Do
            Loop
        End If
    End Sub

    ''' <summary>
    ''' Collects the distinct values recorded under Parameter ID -3 for all land rows in group GID.
    ''' Each item shows the Value text and carries the Value ID.
    ''' </summary>
    Public Sub feature_types_in_group_list(ByVal lst As ListBox, ByVal GID As Integer)
        Dim i, u As Object
        Dim t, se, sr As String
        Dim q, p, rw, z As Integer
        Dim dbEngine As DAO.DBEngine
        Dim db As DAO.Database
        Dim rs, rs1 As DAO.Recordset
        dbEngine = New DAO.DBEngine
        db = dbEngine.OpenDatabase(current_fmdb, False, False)

        se = "SELECT * from [Land] where [Group ID] = " & GID
        rs = db.OpenRecordset(se)
        lst.Items.Clear()
        If rs.EOF Then rs.Close() : GoTo 100
        rs.MoveLast()
        q = rs.RecordCount
        rs.MoveFirst()
        p = 0
        Do
            p += 1
            ' One [Data] query runs for each land row. A land row with no matching data jumps to
            ' next1, which closes that recordset and moves on to the next land row.
            sr = "SELECT * from [Data] where [Parameter ID] = -3 and [Land ID] = " & rs.Fields("Land ID").Value
            rs1 = db.OpenRecordset(sr)
            If rs1.EOF Then GoTo next1
            rs1.MoveLast()
            rw = rs1.RecordCount
            rs1.MoveFirst()
            z = 0
            Do
                z += 1
                ' Before each value is added, the existing items are scanned for the same Value
                ' ID, and a match skips the Add. For example, if two land rows both carry Value ID
                ' 12, it is listed once.
                If lst.Items.Count > 0 Then
                    u = -1
                    Do
                        u += 1
                        i = CType(lst.Items(u), ItemData).s
                        If i = rs1.Fields("Value ID").Value Then GoTo next2
                        If u = lst.Items.Count - 1 Then Exit Do
                    Loop
                End If
                lst.Items.Add(New ItemData(rs1.Fields("Value").Value, rs1.Fields("Value ID").Value))
' Both loops are counted instead of tested for EOF. z runs up to the data rows' count rw, and p
' runs up to the land rows' count q, and each recordset advances only while rows remain.
next2:          If z = rw Then Exit Do
                rs1.MoveNext()
            Loop
next1:      rs1.Close()
            If p = q Then Exit Do
            rs.MoveNext()
        Loop
        rs.Close()
100:    rs = Nothing
        rs1 = Nothing
        db.Close()
        db = Nothing

    End Sub

End Module
