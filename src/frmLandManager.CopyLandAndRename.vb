' Copies a land record with all its dependent rows, filters keystrokes in the grid edit boxes, and
' commits a land rename typed into the group grid. copy_land opens the database at current_fmdb
' and picks an unused name by raising a " - Copy N" suffix. It then inserts a new Land row under
' the given group, copies the Data, Impact and Impact (aggregated) rows onto the new ID, and
' re-aggregates group impacts. Both key-press handlers apply one rule: cells whose parameter ID is
' -4 or lower accept only digits, backspace and a decimal symbol that decimalcheck allows.
' check_and_save_landname_DGV_Group sets skip_land_display while it moves the tree selection and
' clears it on each of its three exit paths.
Partial Public Class frmLandManager
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets the size label to the unit text from unit_convert_tostring(UID, 2). When tp is 1 it
    ''' changes the DGV_Single row whose first cell holds -2; otherwise it changes the DGV_Group
    ''' column whose name parses to -2. It does nothing when UID is Nothing.
    ''' </summary>
    Sub size_unit_set2(ByVal UID, ByVal tp)
        If IsNothing(UID) Then Exit Sub

        If tp = 1 Then
            For k = 0 To DGV_Single.Rows.Count - 1
                If DGV_Single.Rows(k).Cells(0).Value = -2 Then DGV_Single.Rows(k).Cells(1).Value = "Size (" & unit_convert_tostring(UID, 2) & ")"
            Next
        Else
            For i = 0 To DGV_Group.Columns.Count - 1
                If CInt(DGV_Group.Columns(i).Name) = -2 Then DGV_Group.Columns(i).HeaderCell.Value = "Size (" & unit_convert_tostring(UID, 2) & ")"
            Next
        End If
    End Sub

    Sub copy_land(ByVal LID, ByVal GID)
        Dim DBEngine As DAO.DBEngine
        Dim DB As DAO.Database
        Dim sSQL As String
        Dim sSQL2 As String
        Dim rs As DAO.Recordset
        Dim rs2 As DAO.Recordset

        Dim newName, newLID, name_check, last_record_no, rec_count

        DBEngine = New DAO.DBEngine
        DB = DBEngine.OpenDatabase(current_fmdb, False, False)

        sSQL = "SELECT * from [Land] where [Land ID] = " & LID
        rs = DB.OpenRecordset(sSQL)

        ' The suffix starts at 1 and rises until no Land row has that name. For example, if "Field
        ' - Copy 1" exists, "Field - Copy 2" is tried next.
        name_check = 1
        Do
            newName = rs.Fields("Land name").Value & " - Copy " & name_check
            ' Single quotes are doubled so that a name containing an apostrophe still forms a
            ' valid SQL string literal.
            sSQL2 = "SELECT * from [Land] where [Land name] = '" & Replace(newName, "'", "''") & "'"
            rs2 = DB.OpenRecordset(sSQL2)
            If rs2.EOF = True Then
                Exit Do
            Else
                name_check += 1
                rs2.Close()
            End If
        Loop
        ' The loop exits with rs2 still open on the empty lookup, so that recordset is closed
        ' here.
        rs2.Close()

        'land table
        sSQL2 = "SELECT * from [Land]"
        rs2 = DB.OpenRecordset(sSQL2)
        rs2.AddNew()
        rs2.Fields("Land name").Value = newName
        rs2.Fields("Group ID").Value = GID
        rs2.Update()
        ' The code takes the last record of the table recordset as the row just added and reads
        ' the new Land ID from it.
        rs2.MoveLast()
        newLID = rs2.Fields("Land ID").Value
        rs2.Close()

        rs.Close()
        ' The new ID is kept in last_LID so the rest of the form can reach the copy.
        last_LID = newLID

        'data table
        sSQL = "SELECT * from [Data] where [Land ID] = " & LID
        rs = DB.OpenRecordset(sSQL)
        If rs.EOF = True Then
            rs.Close()
        Else
            ' MoveLast is done before reading RecordCount so DAO reports every row, not just the
            ' rows visited so far. MoveFirst then rewinds for copying.
            rs.MoveLast()
            rec_count = rs.RecordCount
            rs.MoveFirst()

            sSQL2 = "SELECT * from [Data]"
            rs2 = DB.OpenRecordset(sSQL2)

            last_record_no = 0
            ' The loop stops after exactly rec_count inserts. For example, with 3 source rows it
            ' exits after the third copy, so it never reads past EOF.
            Do
                last_record_no += 1
                rs2.AddNew()
                ' Each copied row keeps its parameter and value fields but points at the new land
                ' ID.
                rs2.Fields("Land ID").Value = newLID
                rs2.Fields("Parameter ID").Value = rs.Fields("Parameter ID").Value
                rs2.Fields("Parameter name").Value = rs.Fields("Parameter name").Value
                rs2.Fields("Value ID").Value = rs.Fields("Value ID").Value
                rs2.Fields("Value").Value = rs.Fields("Value").Value
                rs2.Update()
                rs.MoveNext()
                If last_record_no = rec_count Then Exit Do
            Loop
            rs.Close()
            rs2.Close()
        End If

        'Impact table
        sSQL = "SELECT * from [Impact] where [LID] = " & LID
        rs = DB.OpenRecordset(sSQL)
        If rs.EOF = True Then
            'Empty set
            rs.Close()
        Else
            ' This is the same count-then-copy pattern as the Data table, keyed on LID instead of
            ' Land ID.
            rs.MoveLast()
            rec_count = rs.RecordCount
            rs.MoveFirst()

            sSQL2 = "SELECT * from [Impact]"
            rs2 = DB.OpenRecordset(sSQL2)

            last_record_no = 0
            Do
                last_record_no += 1
                rs2.AddNew()
                rs2.Fields("LID").Value = newLID
                rs2.Fields("FID").Value = rs.Fields("FID").Value
                rs2.Fields("IType").Value = rs.Fields("IType").Value
                rs2.Fields("IID").Value = rs.Fields("IID").Value
                rs2.Fields("Range1").Value = rs.Fields("Range1").Value
                rs2.Fields("Value").Value = rs.Fields("Value").Value
                rs2.Fields("Range2").Value = rs.Fields("Range2").Value
                rs2.Fields("Scaled").Value = rs.Fields("Scaled").Value
                rs2.Update()
                rs.MoveNext()
                If last_record_no = rec_count Then Exit Do
            Loop
            rs.Close()
            rs2.Close()
        End If

        'Impact (aggregated) table
        sSQL = "SELECT * from [Impact (aggregated)] where [LID] = " & LID
        rs = DB.OpenRecordset(sSQL)
        If rs.EOF = True Then
            'Empty set
            rs.Close()
        Else
            ' Aggregated impact rows are copied as they stand rather than recomputed for the new
            ' land.
            rs.MoveLast()
            rec_count = rs.RecordCount
            rs.MoveFirst()

            sSQL2 = "SELECT * from [Impact (aggregated)]"
            rs2 = DB.OpenRecordset(sSQL2)

            last_record_no = 0
            Do
                last_record_no += 1
                rs2.AddNew()
                rs2.Fields("LID").Value = newLID
                rs2.Fields("Level").Value = rs.Fields("Level").Value
                rs2.Fields("TID").Value = rs.Fields("TID").Value
                rs2.Fields("IID").Value = rs.Fields("IID").Value
                rs2.Fields("Sneg").Value = rs.Fields("Sneg").Value
                rs2.Fields("Spos").Value = rs.Fields("Spos").Value
                rs2.Update()
                rs.MoveNext()
                If last_record_no = rec_count Then Exit Do
            Loop
            rs.Close()
            rs2.Close()
        End If

        ' Group totals are recomputed for the target group first and then with 0, so the copied
        ' impacts are included in both.
        aggregate_impacts_into_groups(GID, 0) 'aggregate the impacts into the group record
        aggregate_impacts_into_groups(0, 0)

        rs = Nothing
        rs2 = Nothing

        DB.Close()
        DB = Nothing

    End Sub

    ''' <summary>
    ''' Filters keys in the DGV_Group cell editor. The current column's name gives the parameter ID,
    ''' and only IDs of -4 or lower are restricted.
    ''' </summary>
    Private Sub txtEdit_Keypress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        Dim ColClick As Object = DGV_Group.CurrentCell.ColumnIndex
        Dim RowClick As Object = DGV_Group.CurrentCell.RowIndex
        Dim v_old As Object = DGV_Group.Rows(RowClick).Cells(ColClick).Value

        Dim c As Object = CInt(DGV_Group.Columns.Item(ColClick).Name) 'column name is always the unique column ID
        Dim v As String = CType(sender, TextBox).Text 'new value as string

        Dim sign
        If c <= -4 Then
            If Asc(e.KeyChar) = 8 Then Exit Sub
            If Asc(e.KeyChar) = decimal_sym_ascii Then
                ' When decimalcheck returns 1 for the current text, the decimal key is cancelled;
                ' any other result lets it through.
                sign = decimalcheck(v)
                If sign = 1 Then
                    e.KeyChar = ChrW(0)
                    Exit Sub
                Else
                    Exit Sub
                End If
            ElseIf Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                ' Setting KeyChar to ChrW(0) swallows the key, so only digits (ASCII 48 to 57)
                ' pass this branch.
                e.KeyChar = ChrW(0)
            End If
        End If

    End Sub

    Private Sub txtEdit2_Keypress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        Dim ColClick As Object = DGV_Single.CurrentCell.ColumnIndex
        Dim RowClick As Object = DGV_Single.CurrentCell.RowIndex
        Dim v_old As Object = DGV_Single.Rows(RowClick).Cells(ColClick).Value

        ' In DGV_Single the parameter ID comes from the row's first cell, because parameters are
        ' laid out as rows there, not as columns.
        Dim c As Object = CInt(DGV_Single.Rows(RowClick).Cells(0).Value)
        Dim v As String = CType(sender, TextBox).Text

        Dim sign
        If c <= -4 Then
            If Asc(e.KeyChar) = 8 Then Exit Sub 'Check for backspace on keyboard
            If Asc(e.KeyChar) = decimal_sym_ascii Then
                sign = decimalcheck(v)
                If sign = 1 Then
                    e.KeyChar = ChrW(0)
                    Exit Sub
                Else
                    Exit Sub
                End If
            ElseIf Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.KeyChar = ChrW(0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Validates and saves the land name edited in the current DGV_Group cell. The land's tree node
    ''' supplies the old name, which is used to restore the cell when the new name is rejected.
    ''' </summary>
    Sub check_and_save_landname_DGV_Group()
        Dim ColClick As Object = DGV_Group.CurrentCell.ColumnIndex
        Dim RowClick As Object = DGV_Group.CurrentCell.RowIndex
        Dim new_v As Object = DGV_Group.Rows(RowClick).Cells(ColClick).Value 'new value

        Dim LID As Object = DGV_Group.Rows(RowClick).Cells(0).Value 'land ID
        Dim GID As Object = get_group_land_is_in(LID) 'group the land is in

        ' The flag stays set while the tree selection moves between the land node and the group
        ' node, and each exit path resets it.
        skip_land_display = True

        Select_TV_node(TreeView, "L" & LID)
        Dim old_v As Object = TreeView.SelectedNode.Text 'old value

        Dim txt As Object = DGV_Group.Rows(RowClick).Cells(ColClick).Value
        ' A blank name is rejected and the cell is put back to the old name taken from the tree
        ' node.
        If txt = "" Then
            MsgBox("The name cannot be blank. Please enter a different name.", MsgBoxStyle.Critical, "Land name")
            DGV_Group.Rows(RowClick).Cells(ColClick).Value = old_v
            DGV_Group.Rows(RowClick).Cells(ColClick).Selected = True
            skip_land_display = False
            Exit Sub
        End If

        Dim name_check As Object = 0
        name_check = save_land_name(CInt(LID), old_v, txt)
        ' When save_land_name returns -1 the name is taken, so the cell is restored and nothing
        ' else changes.
        If name_check = -1 Then
            MsgBox("This name already exists. Please enter a different name.", MsgBoxStyle.Critical, "Name already exists")
            DGV_Group.Rows(RowClick).Cells(ColClick).Value = old_v
            DGV_Group.Rows(RowClick).Cells(ColClick).Selected = True
            skip_land_display = False
            Exit Sub
        End If

        ' Once the save succeeds, the tree node text is set to the edited cell value, and
        ' selection then returns to the group node.
        TreeView.SelectedNode.Text = DGV_Group.Rows(DGV_Group.CurrentRow.Index).Cells(DGV_Group.CurrentCell.ColumnIndex).Value
        Select_TV_node(TreeView, "G" & GID)
        skip_land_display = False

    End Sub
End Class
