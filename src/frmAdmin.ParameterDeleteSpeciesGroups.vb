' Handles admin-form actions for parameters and species groups. Deleting a parameter either trims
' the in-memory impact grid or removes matching class-score records from the database through DAO,
' then reminds the user to save. Adding a species group rejects a duplicate name, takes the lowest
' free Group ID from new_group_id and refills the group combo box. The combo-box handlers do
' nothing while skipflag is 1; otherwise they reload species or reset the impact grid. The report
' buttons write HTML files and open them.
Partial Public Class frmAdmin
    Inherits System.Windows.Forms.Form

    Private Sub ToolStripButton13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton13.Click
        'delete row from grid
        If TabControl2.SelectedIndex = 0 Then
            'delete impact parameter
            Dim CC As Object, parameterName, aerr, group_or_all
            Dim x As Integer
            CC = ImpactGrid.CurrentCell.ColumnIndex
            ' The column's Name holds a numeric parameter ID, which CInt converts so the prompt
            ' can show the readable name.
            parameterName = ImpactGrid.Columns.Item(CC).Name
            'confirm delete
            aerr = MsgBox("Are you sure you want to delete the parameter: " & get_parameter_name_fromID(CInt(parameterName)) & "?", MsgBoxStyle.Question + vbYesNo, "Delete")
            If aerr = vbNo Then Exit Sub
            ' The current cell's value is the class whose rows are kept if the user chooses
            ' automatic deletion.
            group_or_all = ImpactGrid.Rows(ImpactGrid.CurrentCell.RowIndex).Cells.Item(CC).Value
            'ask if want to delete all or just group
            aerr = MsgBox("Do you want to manually delete rows (Yes) or automatically delete rows keeping data for Class: " & group_or_all & "?", vbQuestion + vbYesNoCancel, "Delete")
            ' 2 is the Cancel result. Yes, meaning manual deletion, skips the row removal below
            ' and only drops the column.
            If aerr = 2 Then Exit Sub
            If aerr = vbNo Then
                'check for a row for just the class
restartcheck:
                ' After each removal the scan restarts from row 0, because removing a row shifts
                ' the indexes and the row count. For example, with values A, B, A and B kept, row
                ' 0 goes, the scan restarts, B stays, the next A goes, and only B remains.
                For x = 0 To ImpactGrid.Rows.Count - 1
                    If ImpactGrid.Rows(x).Cells.Item(CC).value <> group_or_all Then
                        ImpactGrid.Rows.Remove(ImpactGrid.Rows(x))
                        GoTo restartcheck
                    End If
                Next
            End If
            ' The column index and name are read again after any row removals, before the column
            ' is dropped.
            CC = ImpactGrid.CurrentCell.ColumnIndex
            parameterName = ImpactGrid.Columns.Item(CC).Name
            ' When only two columns remain, the whole column set is cleared instead of removing
            ' just this one.
            If ImpactGrid.Columns.Count = 2 Then
                'if last class
                ImpactGrid.Columns.Clear()
            Else
                ImpactGrid.Columns.Remove(parameterName)
            End If
        Else
            'delete specific parameter from parameter grid
            Dim CR, parameterName, PID, aerr, group_or_all, numpar, y
            Dim db As DAO.Database, sql As String, rst As DAO.Recordset
            CR = ParameterWeightGrid.CurrentCell.RowIndex

            ' The PID cell of the current row is the parameter ID. The variable PID, despite its
            ' name, holds the feature ID from ToolStripComboBox8 and is matched against [FID].
            parameterName = ParameterWeightGrid.Rows(CR).Cells("PID").Value
            PID = CType(ToolStripComboBox8.SelectedItem, ItemData).s
            group_or_all = CType(ToolStripComboBox11.SelectedItem, ItemData).s

            aerr = MsgBox("Are you sure you want to delete the parameter: " & get_parameter_name_fromID(CInt(parameterName)) & "?", MsgBoxStyle.Question + vbYesNo, "Delete")
            If aerr = vbNo Then Exit Sub
            Dim dbengine As New DAO.DBEngine
            db = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
            ' Selects every class score for this feature, class group, selected impact and
            ' parameter. The IDs are concatenated as unquoted numbers.
            sql = "SELECT * from [Feature-Impact-Parameter-Class-Scores] where [FID] = " & PID & " and [TID] = " & group_or_all & " and [IID] = " & selected_impact_ID & " and [PID] = " & parameterName
            rst = db.OpenRecordset(sql)
            If Not rst.EOF Then
                ' RecordCount gives the full count only after moving to the last record, so the
                ' code moves there and back first. With three matches the loop runs Delete and
                ' MoveNext three times.
                rst.MoveLast()
                numpar = rst.RecordCount
                rst.MoveFirst()
                For y = 1 To numpar
                    rst.Delete()
                    rst.MoveNext()
                Next
            End If
            rst.Close()
            rst = Nothing
            db.Close()
            db = Nothing
            ' The grid row is removed only after the database records are gone, so the grid
            ' matches the stored data.
            ParameterWeightGrid.Rows.Remove(ParameterWeightGrid.Rows(CR))
        End If
        MsgBox("Click Save to store changes", MsgBoxStyle.Critical, "Delete")
    End Sub

    Private Sub ToolStripComboBox12_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox12.SelectedIndexChanged
        If skipflag = 1 Then Exit Sub
        Dim msID, EID, CCGID
        msID = CType(ToolStripComboBox2.SelectedItem, ItemData).s
        EID = CType(ToolStripComboBox3.SelectedItem, ItemData).s
        CCGID = CType(ToolStripComboBox12.SelectedItem, ItemData).s

        ' An msID of 0 loads species by the CC group alone; any other value filters by msID, EID
        ' and the group.
        If msID = 0 Then
            'CC when exclude from species
            load_species_CC_Group(CCGID)
        Else
            load_species(msID, EID, CCGID)
        End If
    End Sub

    Private Sub ToolStripButton14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton14.Click
        'add group button
        Dim db As DAO.Database, rst As DAO.Recordset, sql As String, msID, EID
        msID = CType(ToolStripComboBox2.SelectedItem, ItemData).s
        EID = CType(ToolStripComboBox3.SelectedItem, ItemData).s
        Dim dbengine As New DAO.DBEngine
        db = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        ' Apostrophes in the typed name are doubled so they stay inside the SQL string literal.
        sql = "SELECT * from [Species Groups] where [EID] = " & EID & " and [MSID] = " & msID & " and [Group Name] = '" & Replace(ToolStripTextBox1.Text, "'", "''") & "'" & " and [SOLVAVO Year] = " & current_SOLVAVO_year_ADMIN
        rst = db.OpenRecordset(sql)
        ' A name counts as a duplicate only for the same EID, MSID and SOLVAVO year. The same name is
        ' allowed under another combination.
        If Not rst.EOF Then
            MsgBox("That group name already exists, please enter a different name", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Group name")
            rst.Close()
            rst = Nothing
            db.Close()
            db = Nothing
            Exit Sub
        End If
        rst.AddNew()
        ' new_group_id opens its own connection and scans the whole table, not only this EID and
        ' MSID.
        rst.Fields("Group ID").Value = new_group_id()
        rst.Fields("Group Name").Value = ToolStripTextBox1.Text
        rst.Fields("MSID").Value = CInt(msID)
        rst.Fields("EID").Value = CInt(EID)
        rst.Fields("SOLVAVO Year").Value = current_SOLVAVO_year_ADMIN
        rst.Update()
        rst.Close()
        rst = Nothing
        db.Close()
        db = Nothing
        ' Refills ToolStripComboBox12 so the new group can be picked straight away.
        species_group_list_toolstrip(ToolStripComboBox12, msID, EID, current_SOLVAVO_year_ADMIN)
    End Sub

    Private Function new_group_id()
        Dim sql As String, db As DAO.Database, rst As DAO.Recordset
        Dim i
        new_group_id = Nothing
        Dim dbengine As New DAO.DBEngine
        db = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        i = 0

        ' IDs are probed upward from 1, with one query each, until one has no row. Gaps are
        ' reused: with IDs 1, 2 and 4 present, the result is 3.
        Do While 1
            i = i + 1
            sql = "SELECT * from [Species Groups] where [Group ID] = " & i
            rst = db.OpenRecordset(sql)

            If rst.EOF Then
                rst.Close()
                Exit Do
            End If
            rst.Close()
        Loop
        new_group_id = i
        rst = Nothing
        db.Close()
        db = Nothing
    End Function

    Private Sub ToolStripComboBox13_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox13.SelectedIndexChanged
        'check if abioitic parameter and force to be category
        ' Apply RF works on risk-factor impacts (type 2, A2a: RF auto) only.
        ToolStripButton21.Enabled = (CType(ToolStripComboBox13.SelectedItem, ItemData).s = 2)
        If skipflag = 1 Then Exit Sub
        Dim tid
        tid = CType(ToolStripComboBox13.SelectedItem, ItemData).s
        ' The grid is reset only when it has no rows. Type 4 switches to the parameter tab; any
        ' other type clears the rows and columns.
        If ImpactGrid.Rows.Count <> 0 Then Exit Sub
        If tid = 4 Then
            TabControl2.SelectedIndex = 1
        Else
            ImpactGrid.Rows.Clear()
            ImpactGrid.Columns.Clear()
        End If
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        'parameter grid to report
        Dim pars, temp, oldFullList
        Dim path As String
        Dim x As Integer

        Cursor.Current = Cursors.WaitCursor

        Dim Date1 As Date = Today

        'gather feature info to write to file 
        path = LAD_path & "\parameters.htm"
        Using newp As New System.IO.StreamWriter(path)
            Call General_header(newp, "report")
            newp.WriteLine("<h1>Parameters used in SOLVAVO software</h1>")
            newp.WriteLine("<p class=s1>Date created:" & Date1 & "</p>")

            For x = 0 To ListBox1.Items.Count - 1
                ' Each item is selected in turn so that SelectedItem gives its text and ID. The
                ' last item stays selected afterwards.
                ListBox1.SelectedIndex = x
                pars = ListBox1.SelectedItem.ToString
                temp = CType(ListBox1.SelectedItem, ItemData).s
                newp.WriteLine("<h2>" & pars & "</h2>")
                ' FullSOLVAVOList is forced to 1 only for this call and then restored, so the global
                ' setting is the same after the report.
                oldFullList = FullSOLVAVOList
                FullSOLVAVOList = 1
                ' Writes the class table for this parameter ID into the open report.
                parameter_classes_html(newp, temp, current_SOLVAVO_year_ADMIN)
                FullSOLVAVOList = oldFullList
            Next

            Endrep(newp)
        End Using
        Cursor.Current = Cursors.Default

        Dim p As New Process()
        ' Passing the .htm path with shell execute opens the report in the system's default
        ' viewer.
        Dim psi As New ProcessStartInfo(path)
        ' Mono 6.8's shell execute never reaches its xdg-open fallback for a document ("Access denied"): name xdg-open.
        If Type.GetType("Mono.Runtime") IsNot Nothing Then psi = New ProcessStartInfo("xdg-open", """" & psi.FileName.Replace("\", "/") & """")
        psi.UseShellExecute = True
        psi.WindowStyle = ProcessWindowStyle.Normal
        p.StartInfo = psi
        p.Start()

    End Sub

    Private Sub ToolStripButton15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton15.Click
        ' create impact report in html
        Cursor.Current = Cursors.WaitCursor
        ' The impact report is built and opened by impact_report; the wait cursor shows while it
        ' runs.
        Call impact_report(1)
        Cursor.Current = Cursors.Default
    End Sub
End Class
