' Gives the rules admin screen its year and species tools, with each database handler opening and
' closing its own DAO connection to efadb. Two year pickers, ComboBox6 and ToolStripComboBox16,
' share current_SOLVAVO_year_ADMIN and keep each other in step, and the shared skipflag stops each
' from re-entering the other. Button24 registers a new year and copies every row of eleven tables
' from the current admin year into it through create_new_admin_SOLVAVO_year. Other handlers do
' four jobs: save version dates, keep one group-class pair per species in Species Groups CC,
' filter the species grid, and purge Element-Features rows of deactivated elements.
Partial Public Class frmAdmin
    Inherits System.Windows.Forms.Form

    Private Sub ComboBox6_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox6.SelectedIndexChanged


        ' A skipflag of 1 means ToolStripComboBox16's handler is refilling this combo, so the
        ' change is not saved a second time.
        If skipflag = 1 Then Exit Sub
        ToolStripStatusLabel3.Text = ComboBox6.SelectedItem.ToString
        ' The ItemData's s holds the year, which is kept in the shared variable and stored under
        ' the product name's Settings section.
        current_SOLVAVO_year_ADMIN = CType(ComboBox6.SelectedItem, ItemData).s
        SaveSetting(Application.ProductName, "Settings", "current_SOLVAVO_year_ADMIN", current_SOLVAVO_year_ADMIN)
        ' The flag is raised around the refill so ToolStripComboBox16's own SelectedIndexChanged
        ' returns at once instead of saving and refilling this combo in turn.
        skipflag = 1
        SOLVAVO_years_list_toolstripcombo(ToolStripComboBox16, current_SOLVAVO_year_ADMIN)
        skipflag = 0

    End Sub

    Private Sub Button24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button24.Click
        ' KeyPress lets only digits and backspace into TextBox11, so a non-empty box normally
        ' holds a whole number.
        If TextBox11.Text = "" Then Exit Sub

        Dim strSQL As String
        Dim db As DAO.Database
        Dim dbEngine As New DAO.DBEngine
        Dim new_admin_year As Object
        Dim resp As Object
        Dim rs As DAO.Recordset

        ' Typing "2016" gives 2016, which is placed unquoted in the SQL below and in the copy
        ' queries.
        new_admin_year = CInt(TextBox11.Text)
        resp = MsgBox("Are you sure you want to create a new set of rules for " & new_admin_year & " using " & current_SOLVAVO_year_ADMIN & " rules?", MsgBoxStyle.YesNo + MsgBoxStyle.Critical, "Create new set of rules")
        If resp = vbNo Then Exit Sub

        db = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        strSQL = "SELECT * from [SOLVAVO Years] where [SOLVAVO Year] = " & new_admin_year
        rs = db.OpenRecordset(strSQL)
        ' The year must not already be in SOLVAVO Years. When it is absent, the same empty recordset
        ' is reused to insert it.
        If Not rs.EOF Then
            MsgBox("That year already exists", MsgBoxStyle.Critical, "Duplicate year")
            rs.Close()
            db.Close()
            Exit Sub
        Else
            ' The year row is committed before any table is copied, so the new year is listed even
            ' while the copies run.
            rs.AddNew()
            rs.Fields("SOLVAVO Year").Value = new_admin_year
            rs.Update()
            Cursor.Current = Cursors.WaitCursor
            ' Each call copies the current admin year's rows of one table and opens its own
            ' connection, while db stays open here for the Version insert that follows.
            create_new_admin_SOLVAVO_year(current_SOLVAVO_year_ADMIN, new_admin_year, "Element CW")
            create_new_admin_SOLVAVO_year(current_SOLVAVO_year_ADMIN, new_admin_year, "Element-Features")
            create_new_admin_SOLVAVO_year(current_SOLVAVO_year_ADMIN, new_admin_year, "Feature-Dimensions")
            create_new_admin_SOLVAVO_year(current_SOLVAVO_year_ADMIN, new_admin_year, "Rules - Dimensions")
            create_new_admin_SOLVAVO_year(current_SOLVAVO_year_ADMIN, new_admin_year, "Rules - Dimensions - Buffers")
            create_new_admin_SOLVAVO_year(current_SOLVAVO_year_ADMIN, new_admin_year, "Rules - Dimensions - Features")
            create_new_admin_SOLVAVO_year(current_SOLVAVO_year_ADMIN, new_admin_year, "Rules - Invalid Parameters")
            create_new_admin_SOLVAVO_year(current_SOLVAVO_year_ADMIN, new_admin_year, "Rules - Other")
            create_new_admin_SOLVAVO_year(current_SOLVAVO_year_ADMIN, new_admin_year, "Rules - Species")
            create_new_admin_SOLVAVO_year(current_SOLVAVO_year_ADMIN, new_admin_year, "Rules - Species numbers")
            create_new_admin_SOLVAVO_year(current_SOLVAVO_year_ADMIN, new_admin_year, "Species Groups")
            Cursor.Current = Cursors.Default

            ' ComboBox6 is rebuilt only after all eleven copies have finished.
            SOLVAVO_years_list_combo(ComboBox6, current_SOLVAVO_year_ADMIN)
        End If

        ' A Version row of type SOLVAVO data is added with today's date, so this year shows up in the
        ' version grid.
        strSQL = "SELECT * from [Version]"
        ' This point is reached only from the Else branch, because the duplicate branch has
        ' already exited.
        rs = db.OpenRecordset(strSQL)
        rs.AddNew()
        rs.Fields("Version type").Value = "SOLVAVO data"
        rs.Fields("Version").Value = Date.Today
        rs.Fields("SOLVAVO Year").Value = new_admin_year
        rs.Update()
        rs.Close()
        ' The version grid is rebuilt after the Version row is committed, so it can include the
        ' new year.
        setup_SOLVAVODataVerGrid()

        rs = Nothing
        db.Close()
        db = Nothing

    End Sub
    ''' <summary>
    ''' Copies all rows of table_name whose SOLVAVO Year equals source_year. The table must have an SOLVAVO
    ''' Year column, and both years are inserted into the SQL as plain numbers.
    ''' </summary>
    Public Sub create_new_admin_SOLVAVO_year(ByVal source_year As Object, ByVal new_year As Object, ByVal table_name As Object)

        Dim strSQL As String
        Dim db As DAO.Database
        Dim dbEngine As New DAO.DBEngine
        Dim tbd As DAO.TableDef
        Dim rs_existing_year As DAO.Recordset
        Dim rs_new_year As DAO.Recordset
        Dim fld As DAO.Field
        Dim FieldName As Object
        Dim counter As Object
        Dim max As Object

        db = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        ' The TableDef supplies the full column list of the table, which drives the per-field copy
        ' below.
        tbd = db.TableDefs(table_name)
        strSQL = "SELECT * from [" & table_name & "] where [SOLVAVO Year] = " & source_year
        rs_existing_year = db.OpenRecordset(strSQL)
        strSQL = "SELECT * from [" & table_name & "]"
        ' This second recordset spans the whole table and serves only to add rows, keeping the
        ' source recordset fixed to the source year.
        rs_new_year = db.OpenRecordset(strSQL)
        ' A table with no rows for the source year has nothing to copy.
        If rs_existing_year.EOF Then GoTo close_tables
        ' DAO's RecordCount counts only rows already visited, so MoveLast is needed first; with 3
        ' source rows max is 3 and the loop adds exactly 3 rows.
        rs_existing_year.MoveLast()
        max = rs_existing_year.RecordCount
        rs_existing_year.MoveFirst()

        counter = 0
        ' The loop ends on the counter, not on EOF, so it stops after max rows even if rows added
        ' through rs_new_year became visible.
        Do
            counter = counter + 1
            rs_new_year.AddNew()
            For Each fld In tbd.Fields
                FieldName = fld.Name
                ' A field of type 4 with attribute 16, 17 or 18 is skipped, so the database
                ' supplies its value in the new row.
                If fld.Type = 4 Then
                    If fld.Attributes = 16 Or fld.Attributes = 17 Or fld.Attributes = 18 Then
                        GoTo nextfield
                    End If
                End If
                ' Every other field is copied unchanged, so a row in the new year differs from its
                ' source only in SOLVAVO Year and any auto-numbered key.
                If FieldName = "SOLVAVO Year" Then
                    rs_new_year.Fields("SOLVAVO Year").Value = new_year
                Else
                    ' Values are read from the current source row by name, so the source query
                    ' must return every column the TableDef lists.
                    rs_new_year.Fields(FieldName).Value = rs_existing_year.Fields(FieldName).Value
                End If


nextfield:
            Next
            ' Each copied row is committed on its own; an error part way leaves the rows already
            ' copied in place.
            rs_new_year.Update()

            'CHECK IF THIS IS THE END OF THE TABLE AND IF SO BREAK OUT - OTHERWISE GO ONTO NEXT RECORD
            If counter = max Then Exit Do
            rs_existing_year.MoveNext()

        Loop

close_tables:
        ' Both recordsets are open here on every path, including the early jump for a year with no
        ' rows.
        rs_existing_year.Close()
        rs_new_year.Close()
        rs_existing_year = Nothing
        rs_new_year = Nothing
        db.Close()
        db = Nothing

    End Sub

    Private Sub ToolStripComboBox8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox8.Click


    End Sub

    Private Sub ToolStripComboBox4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox4.Click

    End Sub

    ''' <summary>
    ''' Sets SOLVAVO Year to 2015 on every row of the table named in TextBox5, whatever year each
    ''' row held before.
    ''' </summary>
    Private Sub Button25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button25.Click
        Dim strSQL As String
        Dim db As DAO.Database
        Dim dbEngine As New DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim counter As Object
        Dim max As Object

        ' The name is placed between square brackets, so a name containing "]" is refused before
        ' any query is built.
        If InStr(TextBox5.Text, "]") > 0 Then Exit Sub

        db = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        strSQL = "SELECT * from [" & TextBox5.Text & "]"
        rs = db.OpenRecordset(strSQL)
        ' The count is taken after MoveLast for the same reason as in the copy routine, and the
        ' loop edits exactly max rows.
        rs.MoveLast()
        max = rs.RecordCount
        rs.MoveFirst()

        counter = 0
        Do
            counter = counter + 1
            rs.Edit()
            rs.Fields("SOLVAVO Year").Value = 2015
            rs.Update()

            'CHECK IF THIS IS THE END OF THE TABLE AND IF SO BREAK OUT - OTHERWISE GO ONTO NEXT RECORD
            If counter = max Then Exit Do
            rs.MoveNext()

        Loop

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing

    End Sub

    ''' <summary>
    ''' Shows one message box per column of Element CW, in TableDef order, which is the column list
    ''' the copy routine walks.
    ''' </summary>
    Private Sub Button26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button26.Click
        Dim db As DAO.Database
        Dim dbEngine As New DAO.DBEngine
        Dim fld As DAO.Field
        Dim tbd As DAO.TableDef

        db = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        tbd = db.TableDefs("Element CW")
        For Each fld In tbd.Fields
            MsgBox(fld.Name)
        Next
    End Sub

    Private Sub TextBox11_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox11.KeyPress
        ' Backspace (code 8) is let through so digits can still be erased.
        If Asc(e.KeyChar) = 8 Then
            Exit Sub
        End If

        ' Any character outside '0' to '9' (codes 48 to 57) is replaced with ChrW(0) instead of
        ' the typed character.
        If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
            e.KeyChar = ChrW(0)
        End If
    End Sub

    Private Sub TextBox11_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox11.TextChanged

    End Sub


    Private Sub ToolStripComboBox16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox16.Click

    End Sub

    Private Sub ToolStripComboBox16_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox16.SelectedIndexChanged


        ' A skipflag of 1 means ComboBox6's handler is refilling this combo, so nothing is saved
        ' or refreshed a second time.
        If skipflag = 1 Then Exit Sub
        ToolStripStatusLabel3.Text = ToolStripComboBox16.SelectedItem.ToString
        current_SOLVAVO_year_ADMIN = CType(ToolStripComboBox16.SelectedItem, ItemData).s
        SaveSetting(Application.ProductName, "Settings", "current_SOLVAVO_year_ADMIN", current_SOLVAVO_year_ADMIN)
        ' The flag stops ComboBox6's handler from saving again and rebuilding this combo while
        ' ComboBox6 is refilled.
        skipflag = 1
        SOLVAVO_years_list_combo(ComboBox6, current_SOLVAVO_year_ADMIN)
        skipflag = 0

        ' Only tabs 1, 6, 7, 8 and 9 are followed up, each by calling its own toolstrip combo
        ' handler with this combo as sender; any other tab gets no further call.
        If TabControl1.SelectedIndex = 1 Then ToolStripComboBox1_SelectedIndexChanged(sender, New System.EventArgs)
        If TabControl1.SelectedIndex = 6 Then ToolStripComboBox3_SelectedIndexChanged(sender, New System.EventArgs)
        If TabControl1.SelectedIndex = 7 Then ToolStripComboBox4_SelectedIndexChanged(sender, New System.EventArgs)
        If TabControl1.SelectedIndex = 8 Then ToolStripComboBox6_SelectedIndexChanged(sender, New System.EventArgs)
        If TabControl1.SelectedIndex = 9 Then ToolStripComboBox14_SelectedIndexChanged(sender, New System.EventArgs)

    End Sub

    Private Sub Button27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button27.Click
        Cursor.Current = Cursors.WaitCursor
        Dim strSQL As String
        Dim db As DAO.Database
        Dim dbEngine As New DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim grid_year As Object
        Dim counter As Object

        db = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        ' Each grid row's Date is written to the SOLVAVO data Version row for that row's year. A
        ' Version row must already exist for every listed year before Edit is called.
        counter = -1
        Do
            counter = counter + 1
            ' The grid's year cell is read as an integer, so a value of "2015" selects the Version
            ' row whose SOLVAVO Year is 2015.
            grid_year = CInt(SOLVAVODataVerGrid.Rows(counter).Cells("SOLVAVO Year").Value)
            strSQL = "SELECT * from [Version] where [Version type] = 'SOLVAVO data' and [SOLVAVO Year] = " & grid_year
            rs = db.OpenRecordset(strSQL)
            ' Edit changes the first Version row the query returns, and the recordset is closed
            ' before the next grid row.
            rs.Edit()
            rs.Fields("Version").Value = SOLVAVODataVerGrid.Rows(counter).Cells("Date").Value
            rs.Update()
            rs.Close()
            If counter = SOLVAVODataVerGrid.Rows.Count - 1 Then Exit Do
        Loop
        rs = Nothing
        db.Close()
        db = Nothing
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub ToolStripComboBox5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox5.Click

    End Sub

    Private Sub Button28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button28.Click

        ' The panel fills the form and is shown only after the three list boxes are loaded, each
        ' by parameter_classes_list with its own numeric argument.
        Panel7.Dock = DockStyle.Fill
        parameter_classes_list(ListBox9, 106)
        parameter_classes_list(ListBox10, 107)
        parameter_classes_list(ListBox8, 59)

        Panel7.Visible = True

    End Sub

    Private Sub ToolStripButton29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton29.Click
        ' Hiding the panel leaves the list boxes and their selections as they were.
        Panel7.Visible = False
    End Sub

    Private Sub ListBox8_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox8.SelectedIndexChanged

        Dim GCID1 As Object
        Dim GCID2 As Object
        Dim SID As Object
        ' The species ID comes from the selected ItemData's s, converted to an integer for the
        ' unquoted SQL.
        SID = CInt(CType(ListBox8.SelectedItem, ItemData).s)
        Dim strSQL As String
        Dim db As DAO.Database
        Dim dbEngine As New DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim counter As Object

        db = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        strSQL = "SELECT * from [Species Groups CC] where [SID] = " & SID
        rs = db.OpenRecordset(strSQL)

        ' Both selections are cleared first, so a species with no stored row shows no classes.
        ListBox9.SelectedIndex = -1
        ListBox10.SelectedIndex = -1

        If Not rs.EOF Then
            counter = -1
            ' Each item's s is compared with the row's GCID1; if ListBox9 item 2 has s "5" and
            ' GCID1 is 5, index 2 is selected, and a later equal item would take over.
            Do
                counter = counter + 1
                GCID1 = CInt(CType(ListBox9.Items(counter), ItemData).s)
                If GCID1 = rs.Fields("GCID1").Value Then ListBox9.SelectedIndex = counter
                If counter = ListBox9.Items.Count - 1 Then Exit Do
            Loop

            counter = -1
            ' ListBox10 is matched against GCID2 in the same way, and only the first stored row
            ' for the species is used.
            Do
                counter = counter + 1
                GCID2 = CInt(CType(ListBox10.Items(counter), ItemData).s)
                If GCID2 = rs.Fields("GCID2").Value Then ListBox10.SelectedIndex = counter
                If counter = ListBox10.Items.Count - 1 Then Exit Do
            Loop
        End If

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing

    End Sub

    ''' <summary>
    ''' Saves nothing unless a species and both group classes are selected.
    ''' </summary>
    Private Sub ToolStripButton30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton30.Click
        Dim SID As Object
        Dim GCID1 As Object
        Dim GCID2 As Object
        ' The SID, GCID1 and GCID2 values are read from the selected items, so all three
        ' selections are needed.
        If ListBox8.SelectedItem Is Nothing Or ListBox9.SelectedItem Is Nothing Or ListBox10.SelectedItem Is Nothing Then Exit Sub
        SID = CInt(CType(ListBox8.SelectedItem, ItemData).s)
        GCID1 = CInt(CType(ListBox9.SelectedItem, ItemData).s)
        GCID2 = CInt(CType(ListBox10.SelectedItem, ItemData).s)
        Dim strSQL As String
        Dim db As DAO.Database
        Dim dbEngine As New DAO.DBEngine
        Dim rs As DAO.Recordset

        db = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        strSQL = "SELECT * from [Species Groups CC] where [SID] = " & SID
        rs = db.OpenRecordset(strSQL)
        ' A species with no row gets a new one; otherwise the first row found is overwritten,
        ' keeping one pair per species.
        If rs.EOF Then
            rs.AddNew()
        Else
            rs.Edit()
        End If
        ' SID is written on the Edit path too, although it already matches there.
        rs.Fields("SID").Value = SID
        rs.Fields("GCID1").Value = GCID1
        rs.Fields("GCID2").Value = GCID2
        rs.Update()

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing

    End Sub

    Private Sub ToolStripButton31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton31.Click
        Dim SID As Object
        Dim GCID1 As Object
        Dim GCID2 As Object
        ' ListBox8's handler selects the classes of a stored row, so with either class list
        ' unselected (as after a delete) the species has no row to delete.
        If ListBox8.SelectedItem Is Nothing Or ListBox9.SelectedItem Is Nothing Or ListBox10.SelectedItem Is Nothing Then Exit Sub
        SID = CInt(CType(ListBox8.SelectedItem, ItemData).s)
        GCID1 = CInt(CType(ListBox9.SelectedItem, ItemData).s)
        GCID2 = CInt(CType(ListBox10.SelectedItem, ItemData).s)
        Dim strSQL As String
        Dim db As DAO.Database
        Dim dbEngine As New DAO.DBEngine
        Dim rs As DAO.Recordset

        db = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        strSQL = "SELECT * from [Species Groups CC] where [SID] = " & SID
        rs = db.OpenRecordset(strSQL)
        If Not rs.EOF Then
            ' Delete removes only the current row, which is the first row matching the SID.
            rs.Delete()
        End If
        ' Clearing both class lists makes a second click exit at the guard above until ListBox8's
        ' handler selects them again.
        ListBox9.SelectedIndex = -1
        ListBox10.SelectedIndex = -1
        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing

    End Sub

    Private Sub ToolStripButton32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton32.Click

        Dim counter
        counter = -1
        Do
            counter = counter + 1
            ' The tooltip text holds the toggle state: "Hide unselected species" hides rows whose
            ' Selected cell is "N", and any other text shows every row.
            If ToolStripButton32.ToolTipText = "Hide unselected species" Then
                ' Rows whose Selected value is not "N" keep their current visibility while hiding.
                If Species_Grid.Rows.Item(counter).Cells("Selected").Value = "N" Then
                    Species_Grid.Rows.Item(counter).Visible = False
                End If
            Else
                Species_Grid.Rows.Item(counter).Visible = True
            End If
            If counter = Species_Grid.Rows.Count - 1 Then Exit Do
        Loop
        ' The tooltip is flipped after the pass, so the next click does the opposite.
        If ToolStripButton32.ToolTipText = "Hide unselected species" Then
            ToolStripButton32.ToolTipText = "Show all species"
        Else
            ToolStripButton32.ToolTipText = "Hide unselected species"
        End If

    End Sub

    Private Sub ToolStripButton33_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton33.Click


        Dim strSQL As String
        Dim strSQL2 As String
        Dim db As DAO.Database
        Dim dbEngine As New DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim rs2 As DAO.Recordset
        Dim counter As Object
        Dim counter2 As Object
        Dim max As Object
        Dim max2 As Object

        db = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        ' Deactivated elements of every year are taken, not only the current admin year.
        strSQL = "SELECT * from [Element CW] where [Activated] = 'N'"
        rs = db.OpenRecordset(strSQL)
        ' With no deactivated element there is nothing to remove.
        If rs.EOF Then GoTo close_elements
        rs.MoveLast()
        max = rs.RecordCount
        rs.MoveFirst()

        counter = 0
        Do
            counter = counter + 1
            ' Feature rows are matched on member state, element and year together; the Element CW
            ' rows themselves are kept.
            strSQL2 = "SELECT * from [Element-Features] where [MSID] = " & rs.Fields("Member State ID").Value & _
            " and [EID] = " & rs.Fields("Element ID").Value & " and [SOLVAVO Year] = " & rs.Fields("SOLVAVO Year").Value
            rs2 = db.OpenRecordset(strSQL2)
            ' The jump goes to nextrecord, so rs2 is still closed when no feature row matches.
            If rs2.EOF Then GoTo nextrecord
            rs2.MoveLast()
            max2 = rs2.RecordCount
            rs2.MoveFirst()
            counter2 = 0
            Do
                counter2 = counter2 + 1
                ' After Delete the recordset has no current row, and MoveNext moves on to the next
                ' match; max2 bounds the loop to the rows counted before deleting.
                rs2.Delete()

                If counter2 = max2 Then Exit Do
                rs2.MoveNext()

            Loop

nextrecord:
            rs2.Close()
            'CHECK IF THIS IS THE END OF THE TABLE AND IF SO BREAK OUT - OTHERWISE GO ONTO NEXT RECORD
            If counter = max Then Exit Do
            rs.MoveNext()

        Loop

close_elements:
        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Sub
End Class
