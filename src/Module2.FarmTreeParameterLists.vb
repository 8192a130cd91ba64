' Fills Windows Forms list boxes, combo boxes and a tree view from two DAO databases: the farm
' file at current_fmdb and the file at efadb, which is opened with a connect string. Each routine
' opens its own DBEngine connection, runs one SELECT, clears the target control, and walks the
' recordset with a counted loop. Each row becomes an ItemData that pairs display text with an ID.
' Each routine then closes the recordset and database, and several pick a default selection by
' matching an ID or a name, falling back to the first item. Load_LFM_Items relies on
' Select_TV_node and on group nodes keyed "G" plus group ID already being in the tree.
Partial Module Module2

    ''' <summary>
    ''' Loads the [Data] rows for Parameter ID -3 into lst, keeping one entry per Value ID.
    ''' </summary>
    Public Sub feature_types_on_farm_list(ByVal lst As ListBox)


        Dim accdb As DAO.Database
        Dim acc As New DAO.DBEngine
        Dim rs1 As DAO.Recordset
        Dim restr As String

        accdb = acc.OpenDatabase(current_fmdb, False, False)
        restr = "SELECT * from [Data] where [Parameter ID] = -3"
        lst.Items.Clear()
        rs1 = accdb.OpenRecordset(restr)
        If rs1.EOF() = True Then
            rs1.Close()
        Else
            ' DAO's RecordCount on a dynaset counts only the rows visited so far, so MoveLast
            ' makes it the full total before MoveFirst rewinds for the pass; the EOF test above
            ' guarantees there is a row to move to.
            rs1.MoveLast() : Dim reccount As Object
            reccount = rs1.RecordCount
            rs1.MoveFirst()
            Dim i As Object
            i = 0
            ' The loop counts rows against reccount instead of testing EOF, so i equals reccount
            ' exactly on the last row.
            Do
                i = i + 1
                Dim j As Object

                ' Scans the items already added; a Value ID already present jumps to dispense2 and
                ' skips the Add, so the first row's text wins. For example, rows (A,5), (B,7),
                ' (C,5) give two items: A/5 and B/7. The cost grows with the square of the row
                ' count.
                If lst.Items.Count > 0 Then
                    j = -1
                    Do
                        j = j + 1
                        Dim id As Object
                        id = CType(lst.Items.Item(j), ItemData).s
                        If id = rs1.Fields("Value ID").Value Then
                            GoTo dispense2
                        End If
                        If j = lst.Items.Count - 1 Then
                            Exit Do
                        End If
                    Loop
                End If
                lst.Items.Add(New ItemData(rs1.Fields("Value").Value, rs1.Fields("Value ID").Value))
dispense2:
                ' Here the exit test comes before MoveNext, so the cursor is never moved past the
                ' last row; the other routines move first, and both forms stop after reccount
                ' rows.
                If i = reccount Then Exit Do
                rs1.MoveNext()
            Loop
            rs1.Close()
        End If
        ' The recordset has been closed in whichever branch ran, so only the references and the
        ' database remain to release.
        rs1 = Nothing
        accdb.Close()
        accdb = Nothing

    End Sub

    ''' <summary>
    ''' Lists [Land] rows whose name contains searchterm, then selects the entry for
    ''' current_feature_ID.
    ''' </summary>
    Public Sub farm_features_list(ByVal lst As ListBox, ByVal searchterm As String)


        Dim accdb As DAO.Database
        Dim acc As New DAO.DBEngine
        Dim rs1 As DAO.Recordset
        Dim restr As String

        accdb = acc.OpenDatabase(current_fmdb, False, False)
        ' '*' is the Access/DAO wildcard, so the match is "contains". Single quotes are doubled so
        ' that a name like O'Neil stays inside the literal.
        restr = "SELECT * from [Land] where [Land name] like '*" & Replace(searchterm, "'", "''") & "*'"
        lst.Items.Clear()
        rs1 = accdb.OpenRecordset(restr)
        If rs1.EOF() = True Then
            rs1.Close()
        Else
            rs1.MoveLast() : Dim reccount As Object
            reccount = rs1.RecordCount
            rs1.MoveFirst()
            Dim i As Object
            i = 0
            Do
                i = i + 1
                lst.Items.Add(New ItemData(rs1.Fields("Land name").Value, rs1.Fields("Land ID").Value))
                rs1.MoveNext()
                If i = reccount Then Exit Do
            Loop
            rs1.Close()
        End If
        rs1 = Nothing
        accdb.Close()
        accdb = Nothing
        ' Selects the item whose ID equals current_feature_ID, or index 0 once the scan reaches
        ' the last item without a match. For example, IDs 3, 8 and 12 with a current ID of 8
        ' select index 1, while a current ID of 5 selects index 0.
        If lst.Items.Count > 0 Then
            Dim i As Object
            Dim selID As Object
            i = -1
            Do
                i = i + 1
                selID = CType(lst.Items.Item(i), ItemData).s
                If selID = current_feature_ID Then
                    lst.SelectedIndex = i
                    Exit Do
                End If
                If i = lst.Items.Count - 1 Then
                    lst.SelectedIndex = 0
                    Exit Do
                End If

            Loop
        End If

    End Sub

    ''' <summary>
    ''' Adds every [Land] row as a child of its group node. The tree is hidden while it fills, and
    ''' both exit paths set it visible again.
    ''' </summary>
    Public Sub Load_LFM_Items(ByVal tvc As TreeView)
        tvc.Visible = False
        Dim accdb As DAO.Database
        Dim acc As New DAO.DBEngine
        Dim rs1 As DAO.Recordset
        Dim restr As String

        accdb = acc.OpenDatabase(current_fmdb, False, False)
        restr = "SELECT * from [Land]"
        rs1 = accdb.OpenRecordset(restr)
        ' An empty table returns early, so the database must be closed here as well as at the end.
        If rs1.EOF() = True Then
            rs1.Close()
            accdb.Close()
            rs1 = Nothing
            accdb = Nothing
            tvc.Visible = True
            Exit Sub
        Else
            rs1.MoveLast() : Dim reccount As Object
            reccount = rs1.RecordCount
            rs1.MoveFirst()
            Dim i As Object
            i = 0
            Do
                i = i + 1
                ' The child is added under whatever SelectedNode is after the lookup. It therefore
                ' lands under the right group only when a node keyed "G"+Group ID exists;
                ' otherwise it lands under the previously selected node. The new node gets key
                ' "L"+Land ID and image 2 for both the normal and selected state.
                Select_TV_node(tvc, "G" & rs1.Fields("Group ID").Value)
                tvc.SelectedNode.Nodes.Add("L" & rs1.Fields("Land ID").Value, rs1.Fields("Land name").Value, 2, 2)
                rs1.MoveNext()
                If i = reccount Then Exit Do
            Loop
            rs1.Close()
        End If
        rs1 = Nothing
        accdb.Close()
        accdb = Nothing
        tvc.Visible = True
    End Sub
    ''' <summary>
    ''' Searches every level of the tree for the key. If several nodes share it, the last one found
    ''' stays selected; if none is found, the selection is left unchanged.
    ''' </summary>
    Public Sub Select_TV_node(ByVal tvc As TreeView, ByVal key As String)
        Dim TreeNodes As TreeNode() = tvc.Nodes.Find(key, True)
        For Each tnode As TreeNode In TreeNodes
            tvc.Focus()
            tvc.SelectedNode = tnode
        Next
    End Sub

    ''' <summary>
    ''' Loads the classes of parameter PID into lst and selects the first one; an empty result
    ''' leaves the list cleared with no selection.
    ''' </summary>
    Public Sub parameter_classes_list(ByVal lst As ListBox, ByVal PID As Integer)


        Dim accdb As DAO.Database
        Dim acc As New DAO.DBEngine
        Dim rs1 As DAO.Recordset
        Dim restr As String

        ' efadb is opened non-exclusive and writable, with the password supplied through the
        ' connect string.
        accdb = acc.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        restr = "SELECT * from [Parameter classes] where [Parameter ID] = " & PID
        rs1 = accdb.OpenRecordset(restr)
        lst.Items.Clear()
        If rs1.EOF() = True Then
            rs1.Close()
            accdb.Close()
            rs1 = Nothing
            accdb = Nothing
        Else
            rs1.MoveLast() : Dim reccount As Object
            reccount = rs1.RecordCount
            rs1.MoveFirst()
            Dim i As Object
            If 0 = 0 Then
                ' Runs exactly reccount times. MoveNext after the last row only reaches EOF and is
                ' not read again.
                For i = 1 To reccount Step 1
                    lst.Items.Add(New ItemData(rs1.Fields("Class name").Value, rs1.Fields("Class ID").Value))
                    rs1.MoveNext()
                Next
            End If
            rs1.Close()
            rs1 = Nothing
            accdb.Close()
            accdb = Nothing
            ' The default selection is set only in the branch that found rows.
            If lst.Items.Count > 0 Then lst.SelectedIndex = 0
        End If


    End Sub
    ''' <summary>
    ''' Same query and fill as parameter_classes_list, but for a ComboBox; the three class routines
    ''' need to change together.
    ''' </summary>
    Public Sub parameter_classes_combobox(ByVal lst As ComboBox, ByVal PID As Integer)


        Dim accdb As DAO.Database
        Dim acc As New DAO.DBEngine
        Dim rs1 As DAO.Recordset
        Dim restr As String

        accdb = acc.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        restr = "SELECT * from [Parameter classes] where [Parameter ID] = " & PID
        rs1 = accdb.OpenRecordset(restr)
        lst.Items.Clear()
        If rs1.EOF() = True Then
            rs1.Close()
            accdb.Close()
            rs1 = Nothing
            accdb = Nothing
        Else
            rs1.MoveLast() : Dim reccount As Object
            reccount = rs1.RecordCount
            rs1.MoveFirst()
            Dim i As Object
            If 0 = 0 Then
                For i = 1 To reccount Step 1
                    lst.Items.Add(New ItemData(rs1.Fields("Class name").Value, rs1.Fields("Class ID").Value))
                    rs1.MoveNext()
                Next
            End If
            rs1.Close()
            rs1 = Nothing
            accdb.Close()
            accdb = Nothing
            If lst.Items.Count > 0 Then lst.SelectedIndex = 0
        End If


    End Sub
    ''' <summary>
    ''' Same as parameter_classes_list, but for a ToolStripComboBox.
    ''' </summary>
    Public Sub parameter_classes_Toolstrip_combobox(ByVal lst As ToolStripComboBox, ByVal PID As Integer)


        Dim accdb As DAO.Database
        Dim acc As New DAO.DBEngine
        Dim rs1 As DAO.Recordset
        Dim restr As String

        accdb = acc.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        restr = "SELECT * from [Parameter classes] where [Parameter ID] = " & PID
        rs1 = accdb.OpenRecordset(restr)
        lst.Items.Clear()
        If rs1.EOF() = True Then
            rs1.Close()
            accdb.Close()
            rs1 = Nothing
            accdb = Nothing
        Else
            rs1.MoveLast() : Dim reccount As Object
            reccount = rs1.RecordCount
            rs1.MoveFirst()
            Dim i As Object
            If 0 = 0 Then
                For i = 1 To reccount Step 1
                    lst.Items.Add(New ItemData(rs1.Fields("Class name").Value, rs1.Fields("Class ID").Value))
                    rs1.MoveNext()
                Next
            End If
            rs1.Close()
            rs1 = Nothing
            accdb.Close()
            accdb = Nothing
            If lst.Items.Count > 0 Then lst.SelectedIndex = 0
        End If


    End Sub

    ''' <summary>
    ''' Fills lst with the parameters linked to feature FID in [Feature-Parameters]. The display
    ''' text comes from get_parameter_name_fromID, called once for each kept row, and the PID serves
    ''' as the ID.
    ''' </summary>
    Public Sub parameters_by_feature(ByVal lst As ComboBox, ByVal FID As Integer)


        Dim accdb As DAO.Database
        Dim acc As New DAO.DBEngine
        Dim rs1 As DAO.Recordset
        Dim restr As String

        accdb = acc.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        restr = "SELECT * from [Feature-Parameters] where [FID] = " & FID
        rs1 = accdb.OpenRecordset(restr)
        lst.Items.Clear()
        If rs1.EOF() = True Then
            rs1.Close()
        Else
            rs1.MoveLast() : Dim reccount As Object
            reccount = rs1.RecordCount
            rs1.MoveFirst()
            Dim i As Object
            If 0 = 0 Then
                For i = 1 To reccount Step 1
                    ' Rows whose PID is 0 are skipped. The jump lands on MoveNext, so the cursor
                    ' still advances and stays in step with the counted loop.
                    If rs1.Fields("PID").Value = 0 Then
                        GoTo skip1
                    End If
                    lst.Items.Add(New ItemData(get_parameter_name_fromID(rs1.Fields("PID").Value), rs1.Fields("PID").Value))
skip1:
                    rs1.MoveNext()
                Next
            End If
            rs1.Close()
        End If
        rs1 = Nothing
        accdb.Close()
        accdb = Nothing
        ' Runs after everything is closed; on an empty result, Count is 0 and no selection is
        ' made.
        If lst.Items.Count > 0 Then lst.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Same as parameters_by_feature, but for a ToolStripComboBox.
    ''' </summary>
    Public Sub parameters_by_feature_toolstripcombo(ByVal lst As ToolStripComboBox, ByVal FID As Integer)


        Dim accdb As DAO.Database
        Dim acc As New DAO.DBEngine
        Dim rs1 As DAO.Recordset
        Dim restr As String

        accdb = acc.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        restr = "SELECT * from [Feature-Parameters] where [FID] = " & FID
        rs1 = accdb.OpenRecordset(restr)
        lst.Items.Clear()
        If rs1.EOF() = True Then
            rs1.Close()
        Else
            rs1.MoveLast() : Dim reccount As Object
            reccount = rs1.RecordCount
            rs1.MoveFirst()
            Dim i As Object
            If 0 = 0 Then
                For i = 1 To reccount Step 1
                    If rs1.Fields("PID").Value = 0 Then
                        GoTo skip1
                    End If
                    lst.Items.Add(New ItemData(get_parameter_name_fromID(rs1.Fields("PID").Value), rs1.Fields("PID").Value))
skip1:
                    rs1.MoveNext()
                Next
            End If
            rs1.Close()
        End If
        rs1 = Nothing
        accdb.Close()
        accdb = Nothing
        If lst.Items.Count > 0 Then lst.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Lists every row of [Parameters] by name and ID. Unlike the other routines, it leaves the
    ''' selection unset.
    ''' </summary>
    Public Sub parameter_list_combo(ByVal lst As ComboBox)


        Dim accdb As DAO.Database
        Dim acc As New DAO.DBEngine
        Dim rs1 As DAO.Recordset
        Dim restr As String

        accdb = acc.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        restr = "SELECT * from [Parameters]"
        rs1 = accdb.OpenRecordset(restr)
        lst.Items.Clear()
        If rs1.EOF() = True Then
            rs1.Close()
        Else
            rs1.MoveLast() : Dim reccount As Object
            reccount = rs1.RecordCount
            rs1.MoveFirst()
            Dim i As Object
            If 0 = 0 Then
                For i = 1 To reccount Step 1
                    lst.Items.Add(New ItemData(rs1.Fields("Parameter name").Value, rs1.Fields("Parameter ID").Value))
                    rs1.MoveNext()
                Next
            End If
            rs1.Close()
        End If
        rs1 = Nothing
        accdb.Close()
        accdb = Nothing
    End Sub

    ''' <summary>
    ''' Lists the equation factors and preselects the one whose name equals sp. eSp stays 0 until a
    ''' name matches, so 0 means "no match" and falls back to index 0.
    ''' </summary>
    Public Sub Factor_list_toolstripcombo(ByVal lst As ToolStripComboBox, ByVal sp As String)


        Dim accdb As DAO.Database
        Dim acc As New DAO.DBEngine
        Dim rs1 As DAO.Recordset
        Dim restr As String
        Dim eSp As Object = 0

        accdb = acc.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        restr = "SELECT * from [TeltaFen Equation Factors]"
        rs1 = accdb.OpenRecordset(restr)
        lst.Items.Clear()
        If rs1.EOF() = True Then
            rs1.Close()
        Else
            rs1.MoveLast() : Dim reccount As Object
            reccount = rs1.RecordCount
            rs1.MoveFirst()
            Dim i As Object
            If 0 = 0 Then
                For i = 1 To reccount Step 1
                    lst.Items.Add(New ItemData(rs1.Fields("Factor name").Value, rs1.Fields("FactorID").Value))
                    ' If several rows share the name sp, the last one's FactorID is kept. A factor
                    ' whose FactorID is 0 can never be preselected, since 0 is read as no match.
                    If rs1.Fields("Factor name").Value = sp Then eSp = rs1.Fields("FactorID").Value
                    rs1.MoveNext()
                Next
            End If
            rs1.Close()
            If lst.Items.Count > 0 Then
                ' The selection is found in a second pass over the items by ID. For example, with
                ' items X/1 and Y/4 and sp = "Y", eSp becomes 4 and index 1 is selected.
                If eSp = 0 Then
                    lst.SelectedIndex = 0
                Else
                    For idx As Integer = 0 To lst.Items.Count - 1 Step 1
                        Dim s As Object = CType(lst.Items.Item(idx), ItemData).s
                        If s = eSp Then
                            lst.SelectedIndex = idx
                            Exit For
                        End If
                    Next

                End If

            End If
        End If
        rs1 = Nothing
        accdb.Close()
        accdb = Nothing
    End Sub
    ''' <summary>
    ''' Same as Factor_list_toolstripcombo, but for a ListBox.
    ''' </summary>
    Public Sub Factor_list(ByVal lst As ListBox, ByVal sp As String)


        Dim accdb As DAO.Database
        Dim acc As New DAO.DBEngine
        Dim rs1 As DAO.Recordset
        Dim restr As String
        Dim eSp As Object = 0
        accdb = acc.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        restr = "SELECT * from [TeltaFen Equation Factors]"
        rs1 = accdb.OpenRecordset(restr)
        lst.Items.Clear()
        If rs1.EOF() = True Then
            rs1.Close()
        Else
            rs1.MoveLast() : Dim reccount As Object
            reccount = rs1.RecordCount
            rs1.MoveFirst()
            Dim i As Object
            If 0 = 0 Then
                For i = 1 To reccount Step 1
                    lst.Items.Add(New ItemData(rs1.Fields("Factor name").Value, rs1.Fields("FactorID").Value))
                    If rs1.Fields("Factor name").Value = sp Then eSp = rs1.Fields("FactorID").Value
                    rs1.MoveNext()
                Next
            End If
            rs1.Close()
            If lst.Items.Count > 0 Then
                If eSp = 0 Then
                    lst.SelectedIndex = 0
                Else
                    For idx As Integer = 0 To lst.Items.Count - 1 Step 1
                        Dim s As Object = CType(lst.Items.Item(idx), ItemData).s
                        If s = eSp Then
                            lst.SelectedIndex = idx
                            Exit For
                        End If
                    Next

                End If

            End If
        End If
        rs1 = Nothing
        accdb.Close()
        accdb = Nothing
    End Sub

    ''' <summary>
    ''' Same name-to-ID preselection pattern as Factor_list, applied to [SNHs] with SNH Name and
    ''' SNHID.
    ''' </summary>
    Public Sub SNH_list(ByVal lst As ListBox, ByVal sp As String)

        Dim accdb As DAO.Database
        Dim acc As New DAO.DBEngine
        Dim rs1 As DAO.Recordset
        Dim restr As String
        Dim eSp As Object = 0
        accdb = acc.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        restr = "SELECT * from [SNHs]"
        rs1 = accdb.OpenRecordset(restr)
        lst.Items.Clear()
        If rs1.EOF() = True Then
            rs1.Close()
        Else
            rs1.MoveLast() : Dim reccount As Object
            reccount = rs1.RecordCount
            rs1.MoveFirst()
            Dim i As Object
            If 0 = 0 Then
                For i = 1 To reccount Step 1
                    lst.Items.Add(New ItemData(rs1.Fields("SNH Name").Value, rs1.Fields("SNHID").Value))
                    If rs1.Fields("SNH Name").Value = sp Then eSp = rs1.Fields("SNHID").Value
                    rs1.MoveNext()
                Next
            End If
            rs1.Close()
            If lst.Items.Count > 0 Then
                ' A zero eSp, meaning no name equalled sp, selects the first item.
                If eSp = 0 Then
                    lst.SelectedIndex = 0
                Else
                    For idx As Integer = 0 To lst.Items.Count - 1 Step 1
                        Dim s As Object = CType(lst.Items.Item(idx), ItemData).s
                        If s = eSp Then
                            lst.SelectedIndex = idx
                            Exit For
                        End If
                    Next

                End If

            End If
        End If
        rs1 = Nothing
        accdb.Close()
        accdb = Nothing

    End Sub
    ''' <summary>
    ''' Same as SNH_list, but for a ToolStripComboBox.
    ''' </summary>
    Public Sub SNH_list_toolstripcombo(ByVal lst As ToolStripComboBox, ByVal sp As String)

        Dim accdb As DAO.Database
        Dim acc As New DAO.DBEngine
        Dim rs1 As DAO.Recordset
        Dim restr As String
        Dim eSp As Object = 0
        accdb = acc.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        restr = "SELECT * from [SNHs]"
        rs1 = accdb.OpenRecordset(restr)
        lst.Items.Clear()
        If rs1.EOF() = True Then
            rs1.Close()
        Else
            rs1.MoveLast() : Dim reccount As Object
            reccount = rs1.RecordCount
            rs1.MoveFirst()
            Dim i As Object
            If 0 = 0 Then
                For i = 1 To reccount Step 1
                    lst.Items.Add(New ItemData(rs1.Fields("SNH Name").Value, rs1.Fields("SNHID").Value))
                    If rs1.Fields("SNH Name").Value = sp Then eSp = rs1.Fields("SNHID").Value
                    rs1.MoveNext()
                Next
            End If
            rs1.Close()
            If lst.Items.Count > 0 Then
                If eSp = 0 Then
                    lst.SelectedIndex = 0
                Else
                    For idx As Integer = 0 To lst.Items.Count - 1 Step 1
                        Dim s As Object = CType(lst.Items.Item(idx), ItemData).s
                        If s = eSp Then
                            lst.SelectedIndex = idx
                            Exit For
                        End If
                    Next

                End If

            End If
        End If
        ' Release happens only after the selection is set, because the selection pass reads the
        ' items already in lst and not the closed recordset.
        rs1 = Nothing
        accdb.Close()
        accdb = Nothing

    End Sub

End Module
