' Lets the user find entries in a hierarchical impact classification stored in an Access database
' and pick one of them. On load the form sizes itself and fills a category combo box, which search
' reads to choose a table prefix and how many hierarchy levels to scan. The search runs one query
' per level and appends each level's matches to the grid, filling in the IDs and names of the
' ancestor levels. The search button and the Enter key start the same search. The select button
' writes the first-column ID of the current row to the shared selected_impact_ID and closes the
' form.
Imports System
Imports Microsoft.Win32
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports Excel = Microsoft.Office.Interop.Excel  ' add microsoft excel 12.0 object library under Projects > References > COM
Imports System.Data.OleDb
Public Class frmImpSearch
   Private Sub frmImpSearch_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Subtracting 120 from each screen dimension and placing the form at (60, 60) leaves a
        ' 60-pixel margin on every side of the primary screen.
        Me.Width = Screen.PrimaryScreen.Bounds.Width - 120
        Me.Height = Screen.PrimaryScreen.Bounds.Height - 120
        Me.Location = New Point(60, 60)

        ToolStripComboBox1.Items.Add(New ItemData("Ecosystem Services", 1))
        ToolStripComboBox1.Items.Add(New ItemData("Biodiversity", 2))
        ToolStripComboBox1.Items.Add(New ItemData("Management", 3))
        ' Maps the shared 1-based category number to the 0-based index. For example, 2 selects
        ' index 1, Biodiversity. The shared value must be 1 to 3, because any other index makes
        ' the combo box throw.
        ToolStripComboBox1.SelectedIndex = selected_top_impact_ID - 1
    End Sub

    Private Sub ToolStripButton1_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton1.Click
        search()
    End Sub

    ''' <summary>
    ''' Scans levels 1 to number_of_levels of one "&lt;prefix&gt; List" table and adds matching rows
    ''' to the grid. Each row's own name comes from the row itself. Its ancestor names are looked up
    ''' by ID through get_impact_name_central.
    ''' </summary>
    Sub search()

        DataGridView1.Rows.Clear()
        DataGridView1.Columns.Clear()

        Dim sql As String
        Dim dbs As DAO.Database
        Dim dbe As DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim rows, i, cols, j, k, search_for_level As Object
        ' The value read from the selected combo item is compared with 1, 2 and 3 below. It is
        ' also passed on to get_impact_name_central.
        Dim y As Object = CType(ToolStripComboBox1.SelectedItem, ItemData).s

        Dim number_of_levels As Object = 0 ' number of levels in the table
        Dim level_code As Object
        Dim level_prefix As Object = ""
        ' Each category sets a table prefix and a level depth. For example, Biodiversity gives
        ' "BD" and 3 levels, so only levels 1 to 3 are queried and the Class and Sub-Class columns
        ' stay empty. A value outside 1 to 3 leaves the prefix empty and the depth at 0.
        If y = 1 Then
            level_prefix = "ES"
            number_of_levels = 5
        End If
        If y = 2 Then
            level_prefix = "BD"
            number_of_levels = 3
        End If
        If y = 3 Then
            level_prefix = "MG"
            number_of_levels = 1
        End If

        ' Columns are added with names as keys, so the cell lookups below find them by name. The
        ' prefix ID column must stay first, because the select button reads cell index 0.
        DataGridView1.Columns.Add(CStr(level_prefix & "ID"), CStr(level_prefix & "ID"))
        DataGridView1.Columns.Add("SID", "SID")
        DataGridView1.Columns.Add("Section", "Section")
        DataGridView1.Columns.Add("DID", "DID")
        DataGridView1.Columns.Add("Division", "Division")
        DataGridView1.Columns.Add("GID", "GID")
        DataGridView1.Columns.Add("Group", "Group")
        DataGridView1.Columns.Add("CID", "CID")
        DataGridView1.Columns.Add("Class", "Class")
        DataGridView1.Columns.Add("SCID", "SCID")
        DataGridView1.Columns.Add("Sub-Class", "Sub-Class")

        sql = ""
        dbe = New DAO.DBEngine
        dbs = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=<db-password>")
        ' Single quotes are doubled so that text such as O'Brien stays inside the quoted literal
        ' of the SQL string built below.
        Dim search_for As Object = Replace(ToolStripTextBox1.Text, "'", "''")

        search_for_level = 0

        ' This is a post-tested Do loop, so level 1 is always queried. This holds even when the
        ' depth is 0 for an unknown category; in that case the loop runs once against the table
        ' named " List".
        Do

            search_for_level = search_for_level + 1

            ' The asterisks are the Access/DAO LIKE wildcards, so this matches names that contain
            ' the typed text anywhere. An empty search box therefore matches every row of the
            ' current level.
            sql = "SELECT * from [" & level_prefix & " List] where [" & level_prefix & " name] like '*" & search_for & "*' and [" & level_prefix & " Level] = " & search_for_level

            rs = dbs.OpenRecordset(sql)

            If rs.EOF Then
                rs.Close()
            Else
                ' DAO's RecordCount only counts records already visited. Moving to the last record
                ' first makes it the full count, and MoveFirst then returns to the start for the
                ' copy loop.
                rs.MoveLast()
                rows = rs.RecordCount
                rs.MoveFirst()

                ' The current row count is the offset where this level's results begin. For
                ' example, if level 1 added 3 rows and level 2 finds 2, level 2 fills grid rows 3
                ' and 4.
                cols = DataGridView1.Rows.Count

                For i = 1 To rows ' add as many rows as required
                    DataGridView1.Rows.Add()
                Next

                ' r starts at -1 and is incremented at the top of the loop, so the first record
                ' goes to row cols + 0. The test after MoveNext stops the loop once r reaches rows
                ' - 1, so exactly rows records are copied. rows is at least 1 here, because EOF
                ' was false.
                Dim r As Object = -1
                Do
                    r = r + 1

                    ' At level 1 the row is itself a Section, so its own ID and name fill the
                    ' Section columns and no lookup is needed.
                    If search_for_level = 1 Then
                        DataGridView1.Rows(cols + r).Cells(level_prefix & "ID").Value = rs.Fields(level_prefix & " ID").Value
                        DataGridView1.Rows(cols + r).Cells("SID").Value = rs.Fields(level_prefix & " Section ID").Value
                        DataGridView1.Rows(cols + r).Cells("Section").Value = rs.Fields(level_prefix & " name").Value
                    End If

                    ' From level 2 on, the row stores the IDs of all its ancestors directly. Only
                    ' their names need lookups, each made with the same category value and a last
                    ' argument of 1.
                    If search_for_level = 2 Then
                        DataGridView1.Rows(cols + r).Cells(level_prefix & "ID").Value = rs.Fields(level_prefix & " ID").Value
                        DataGridView1.Rows(cols + r).Cells("DID").Value = rs.Fields(level_prefix & " Division ID").Value
                        DataGridView1.Rows(cols + r).Cells("Division").Value = rs.Fields(level_prefix & " name").Value
                        DataGridView1.Rows(cols + r).Cells("SID").Value = rs.Fields(level_prefix & " Section ID").Value
                        DataGridView1.Rows(cols + r).Cells("Section").Value = get_impact_name_central(rs.Fields(level_prefix & " Section ID").Value, y, 1)
                    End If

                    If search_for_level = 3 Then
                        DataGridView1.Rows(cols + r).Cells(level_prefix & "ID").Value = rs.Fields(level_prefix & " ID").Value
                        DataGridView1.Rows(cols + r).Cells("GID").Value = rs.Fields(level_prefix & " Group ID").Value
                        DataGridView1.Rows(cols + r).Cells("Group").Value = rs.Fields(level_prefix & " name").Value
                        DataGridView1.Rows(cols + r).Cells("DID").Value = rs.Fields(level_prefix & " Division ID").Value
                        DataGridView1.Rows(cols + r).Cells("Division").Value = get_impact_name_central(rs.Fields(level_prefix & " Division ID").Value, y, 1)
                        DataGridView1.Rows(cols + r).Cells("SID").Value = rs.Fields(level_prefix & " Section ID").Value
                        DataGridView1.Rows(cols + r).Cells("Section").Value = get_impact_name_central(rs.Fields(level_prefix & " Section ID").Value, y, 1)
                    End If

                    If search_for_level = 4 Then
                        DataGridView1.Rows(cols + r).Cells(level_prefix & "ID").Value = rs.Fields(level_prefix & " ID").Value
                        DataGridView1.Rows(cols + r).Cells("CID").Value = rs.Fields(level_prefix & " Class ID").Value
                        DataGridView1.Rows(cols + r).Cells("Class").Value = rs.Fields(level_prefix & " name").Value
                        DataGridView1.Rows(cols + r).Cells("GID").Value = rs.Fields(level_prefix & " Group ID").Value
                        DataGridView1.Rows(cols + r).Cells("Group").Value = get_impact_name_central(rs.Fields(level_prefix & " Group ID").Value, y, 1)
                        DataGridView1.Rows(cols + r).Cells("DID").Value = rs.Fields(level_prefix & " Division ID").Value
                        DataGridView1.Rows(cols + r).Cells("Division").Value = get_impact_name_central(rs.Fields(level_prefix & " Division ID").Value, y, 1)
                        DataGridView1.Rows(cols + r).Cells("SID").Value = rs.Fields(level_prefix & " Section ID").Value
                        DataGridView1.Rows(cols + r).Cells("Section").Value = get_impact_name_central(rs.Fields(level_prefix & " Section ID").Value, y, 1)
                    End If

                    If search_for_level = 5 Then
                        DataGridView1.Rows(cols + r).Cells(level_prefix & "ID").Value = rs.Fields(level_prefix & " ID").Value
                        DataGridView1.Rows(cols + r).Cells("SCID").Value = rs.Fields(level_prefix & " Sub-Class ID").Value
                        DataGridView1.Rows(cols + r).Cells("Sub-Class").Value = rs.Fields(level_prefix & " name").Value
                        DataGridView1.Rows(cols + r).Cells("CID").Value = rs.Fields(level_prefix & " Class ID").Value
                        DataGridView1.Rows(cols + r).Cells("Class").Value = get_impact_name_central(rs.Fields(level_prefix & " Class ID").Value, y, 1)
                        DataGridView1.Rows(cols + r).Cells("GID").Value = rs.Fields(level_prefix & " Group ID").Value
                        DataGridView1.Rows(cols + r).Cells("Group").Value = get_impact_name_central(rs.Fields(level_prefix & " Group ID").Value, y, 1)
                        DataGridView1.Rows(cols + r).Cells("DID").Value = rs.Fields(level_prefix & " Division ID").Value
                        DataGridView1.Rows(cols + r).Cells("Division").Value = get_impact_name_central(rs.Fields(level_prefix & " Division ID").Value, y, 1)
                        DataGridView1.Rows(cols + r).Cells("SID").Value = rs.Fields(level_prefix & " Section ID").Value
                        DataGridView1.Rows(cols + r).Cells("Section").Value = get_impact_name_central(rs.Fields(level_prefix & " Section ID").Value, y, 1)
                    End If

                    ' MoveNext comes before the exit test, so after the last record the recordset
                    ' sits at EOF and is not read again.
                    rs.MoveNext()
                    If r = rows - 1 Then
                        Exit Do
                    End If
                Loop

                ' The recordset is closed in both branches, so each level's recordset is released
                ' before the next query reuses rs.
                rs.Close()
            End If

        Loop While search_for_level < number_of_levels

        ' The database is closed only after every level has been queried. All per-level queries
        ' share this one connection.
        dbs.Close()
        dbs = Nothing
        ' Auto-sizing is applied after all rows are filled, so columns fit their final contents.
        DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells

    End Sub


    ''' <summary>
    ''' Fills the same grid layout as search, but it queries a separate table per level
    ''' ("&lt;prefix&gt; Section", "Division", "Group", "Class", "Sub-Class"), each with its own
    ''' name field. Ancestor IDs are resolved by walking upward one level at a time.
    ''' </summary>
    Sub search_old()

        DataGridView1.Rows.Clear()
        DataGridView1.Columns.Clear()

        Dim sql As String
        Dim dbs As DAO.Database
        Dim dbe As DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim rows, i, cols, j, k, search_for_level As Object
        Dim y As Object = CType(ToolStripComboBox1.SelectedItem, ItemData).s
        Dim y_str As String
        Dim n_of_levels As Object = 0 ' number of levels in the table
        Dim level_code As Object
        Dim level_prefix As Object = ""
        If y = 1 Then
            level_prefix = "ES"
            n_of_levels = 5
        End If
        If y = 2 Then
            level_prefix = "BD"
            n_of_levels = 3
        End If
        If y = 3 Then
            level_prefix = "MG"
            n_of_levels = 1
        End If


        DataGridView1.Columns.Add(CStr(level_prefix & "ID"), CStr(level_prefix & "ID"))
        DataGridView1.Columns.Add("SID", "SID")
        DataGridView1.Columns.Add("Section", "Section")
        DataGridView1.Columns.Add("DID", "DID")
        DataGridView1.Columns.Add("Division", "Division")
        DataGridView1.Columns.Add("GID", "GID")
        DataGridView1.Columns.Add("Group", "Group")
        DataGridView1.Columns.Add("CID", "CID")
        DataGridView1.Columns.Add("Class", "Class")
        DataGridView1.Columns.Add("SCID", "SCID")
        DataGridView1.Columns.Add("Sub-Class", "Sub-Class")

        sql = ""
        dbe = New DAO.DBEngine
        dbs = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=<db-password>")

        Dim search_for As Object = Replace(ToolStripTextBox1.Text, "'", "''")

        search_for_level = 0

        Do

            search_for_level = search_for_level + 1

            ' Only one of these conditions is true on each pass, so sql holds the query for the
            ' current level. For a level above 5, sql keeps the previous level's text.
            If search_for_level = 1 Then sql = "SELECT * from [" & level_prefix & " Section] where [" & level_prefix & " Section name] like '*" & search_for & "*'"
            If search_for_level = 2 Then sql = "SELECT * from [" & level_prefix & " Division] where [" & level_prefix & " Division name] like '*" & search_for & "*'"
            If search_for_level = 3 Then sql = "SELECT * from [" & level_prefix & " Group] where [" & level_prefix & " Group name] like '*" & search_for & "*'"
            If search_for_level = 4 Then sql = "SELECT * from [" & level_prefix & " Class] where [" & level_prefix & " Class name] like '*" & search_for & "*'"
            If search_for_level = 5 Then sql = "SELECT * from [" & level_prefix & " Sub-Class] where [" & level_prefix & " Sub-Class name] like '*" & search_for & "*'"

            rs = dbs.OpenRecordset(sql)

            If rs.EOF Then
                rs.Close()
            Else
                rs.MoveLast()
                rows = rs.RecordCount
                rs.MoveFirst()

                cols = DataGridView1.Rows.Count

                For i = 1 To rows ' add as many rows as required
                    DataGridView1.Rows.Add()
                Next

                Dim r As Object = -1
                Do
                    r = r + 1

                    If search_for_level = 1 Then
                        DataGridView1.Rows(cols + r).Cells(level_prefix & "ID").Value = rs.Fields(level_prefix & " ID").Value
                        DataGridView1.Rows(cols + r).Cells("SID").Value = rs.Fields(level_prefix & " Section ID").Value
                        DataGridView1.Rows(cols + r).Cells("Section").Value = rs.Fields(level_prefix & " Section name").Value
                    End If

                    If search_for_level = 2 Then
                        DataGridView1.Rows(cols + r).Cells(level_prefix & "ID").Value = rs.Fields(level_prefix & " ID").Value
                        DataGridView1.Rows(cols + r).Cells("DID").Value = rs.Fields(level_prefix & " Division ID").Value
                        DataGridView1.Rows(cols + r).Cells("Division").Value = rs.Fields(level_prefix & " Division name").Value
                        DataGridView1.Rows(cols + r).Cells("SID").Value = rs.Fields(level_prefix & " Section ID").Value
                        DataGridView1.Rows(cols + r).Cells("Section").Value = get_ES_name(rs.Fields(level_prefix & " Section ID").Value, "Section", level_prefix)
                    End If

                    If search_for_level = 3 Then
                        DataGridView1.Rows(cols + r).Cells(level_prefix & "ID").Value = rs.Fields(level_prefix & " ID").Value
                        DataGridView1.Rows(cols + r).Cells("GID").Value = rs.Fields(level_prefix & " Group ID").Value
                        DataGridView1.Rows(cols + r).Cells("Group").Value = rs.Fields(level_prefix & " Group name").Value
                        DataGridView1.Rows(cols + r).Cells("DID").Value = rs.Fields(level_prefix & " Division ID").Value
                        DataGridView1.Rows(cols + r).Cells("Division").Value = get_ES_name(rs.Fields(level_prefix & " Division ID").Value, "Division", level_prefix)
                        ' The Section ID is derived from the Division ID rather than read from the
                        ' row. Level 4 below chains Group to Division to Section the same way.
                        Dim SID As Object = get_Section_from_Division_ID(rs.Fields(level_prefix & " Division ID").Value, level_prefix)
                        DataGridView1.Rows(cols + r).Cells("SID").Value = SID
                        DataGridView1.Rows(cols + r).Cells("Section").Value = get_ES_name(SID, "Section", level_prefix)
                    End If

                    If search_for_level = 4 Then
                        DataGridView1.Rows(cols + r).Cells(level_prefix & "ID").Value = rs.Fields(level_prefix & " ID").Value
                        DataGridView1.Rows(cols + r).Cells("CID").Value = rs.Fields(level_prefix & " Class ID").Value
                        DataGridView1.Rows(cols + r).Cells("Class").Value = rs.Fields(level_prefix & " Class name").Value
                        DataGridView1.Rows(cols + r).Cells("GID").Value = rs.Fields(level_prefix & " Group ID").Value
                        DataGridView1.Rows(cols + r).Cells("Group").Value = get_ES_name(rs.Fields(level_prefix & " Group ID").Value, "Group", level_prefix)
                        ' Unlike get_ES_name and get_Section_from_Division_ID, this lookup and
                        ' get_ES_Group_from_Class_ID take no prefix argument.
                        Dim DID As Object = get_ES_Division_from_Group_ID(rs.Fields(level_prefix & " Group ID").Value)
                        DataGridView1.Rows(cols + r).Cells("DID").Value = DID
                        DataGridView1.Rows(cols + r).Cells("Division").Value = get_ES_name(DID, "Division", level_prefix)
                        Dim SID As Object = get_Section_from_Division_ID(DID, level_prefix)
                        DataGridView1.Rows(cols + r).Cells("SID").Value = SID
                        DataGridView1.Rows(cols + r).Cells("Section").Value = get_ES_name(SID, "Section", level_prefix)
                    End If

                    If search_for_level = 5 Then
                        DataGridView1.Rows(cols + r).Cells(level_prefix & "ID").Value = rs.Fields(level_prefix & " ID").Value
                        DataGridView1.Rows(cols + r).Cells("SCID").Value = rs.Fields(level_prefix & " Sub-Class ID").Value
                        DataGridView1.Rows(cols + r).Cells("Sub-Class").Value = rs.Fields(level_prefix & " Sub-Class name").Value
                        DataGridView1.Rows(cols + r).Cells("CID").Value = rs.Fields(level_prefix & " Class ID").Value
                        DataGridView1.Rows(cols + r).Cells("Class").Value = get_ES_name(rs.Fields(level_prefix & " Class ID").Value, "Class", level_prefix)
                        ' Level 5 walks the full chain Class → Group → Division → Section. Each
                        ' looked-up ID feeds both its grid cell and the next lookup, so the order
                        ' of these steps matters.
                        Dim GID As Object = get_ES_Group_from_Class_ID(rs.Fields(level_prefix & " Class ID").Value)
                        DataGridView1.Rows(cols + r).Cells("GID").Value = GID
                        DataGridView1.Rows(cols + r).Cells("Group").Value = get_ES_name(GID, "Group", level_prefix)
                        Dim DID As Object = get_ES_Division_from_Group_ID(GID)
                        DataGridView1.Rows(cols + r).Cells("DID").Value = DID
                        DataGridView1.Rows(cols + r).Cells("Division").Value = get_ES_name(DID, "Division", level_prefix)
                        Dim SID As Object = get_Section_from_Division_ID(DID, level_prefix)
                        DataGridView1.Rows(cols + r).Cells("SID").Value = SID
                        DataGridView1.Rows(cols + r).Cells("Section").Value = get_ES_name(SID, "Section", level_prefix)
                    End If

                    rs.MoveNext()
                    If r = rows - 1 Then
                        Exit Do
                    End If
                Loop

                rs.Close()
            End If

        Loop While search_for_level < n_of_levels

        dbs.Close()
        dbs = Nothing
        DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells

    End Sub

    Private Sub ToolStripTextBox1_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles ToolStripTextBox1.KeyPress
        ' Character code 13 is carriage return, so pressing Enter in the search box runs the same
        ' search as the button.
        If Asc(e.KeyChar) = 13 Then
            ToolStripButton1_Click(sender, New System.EventArgs)
        End If
    End Sub

    Private Sub ToolStripButton2_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton2.Click
        ' With no current row there is nothing to select, so the shared selected ID is left
        ' unchanged and the form stays open.
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        ' Cell 0 is the prefix ID column, because it is the first column added in both search
        ' methods.
        selected_impact_ID = DataGridView1.CurrentRow.Cells.Item(0).Value
        Me.Close()
    End Sub

End Class
