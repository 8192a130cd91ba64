''' <summary>
''' The admin panel (frmAdmin) and Impact Search (frmImpSearch), driven as an administrator drives
''' them, on a copy of the shipped reference database.
''' </summary>
Public Class AdminTests
    ''' <summary>
    ''' Each test gets its own copy of the reference database under a fresh temporary name, so no
    ''' test's writes reach the shipped file or another test. efadb is read here, after
    ''' UseShippedData, and then pointed at the copy, so the form and Rows both work on the copy.
    ''' The admin year starts at 2015, the year the queries below read.
    ''' </summary>
    Public Sub New()
        UseShippedData()
        ' The "N" format gives the GUID as 32 hex digits with no hyphens, so repeated or parallel
        ' runs never share a file name.
        Dim copy = Path.Combine(Path.GetTempPath(), "zaldenor-" & Guid.NewGuid().ToString("N") & ".mdb")
        File.Copy(efadb, copy)
        efadb = copy
        current_SOLVAVO_year_ADMIN = 2015
    End Sub

    ''' <summary>The rows an SQL query reads from the copy, each as its values joined by "|".</summary>
    Private Shared Function Rows(sql As String) As List(Of String)
        ' Runs any statement through SQLite on the current copy. DELETE and UPDATE statements are
        ' sent through it too and simply return an empty list. A row of 590, 1060 and 1071 comes
        ' back as "590|1060|1071", and a null value becomes an empty string.
        Dim found As New List(Of String)
        Using c As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & efadb.Replace("\", "/"))
            c.Open()
            Using r = New Mono.Data.Sqlite.SqliteCommand(sql, c).ExecuteReader()
                Do While r.Read()
                    found.Add(String.Join("|", Enumerable.Range(0, r.FieldCount).Select(Function(i) r(i).ToString)))
                Loop
            End Using
        End Using
        Return found
    End Function

    ''' <summary>
    ''' The control is late-bound, so the same helper works for list boxes, combo boxes and
    ''' toolstrip combo boxes. It selects the first ItemData whose s equals id and throws if there
    ''' is none. Setting SelectedIndex raises the control's selection events, which is how the form
    ''' loads the lists that depend on the choice.
    ''' </summary>
    Private Shared Sub Choose(list As Object, id As Object)
        Dim items As IList = list.Items
        list.SelectedIndex = items.IndexOf(items.Cast(Of ItemData).First(Function(x) x.s = id))
    End Sub

    <Fact>
    Public Sub A_new_rules_year_copies_each_year_keyed_table()
        Dim tables = {"Element CW", "Element-Features", "Feature-Dimensions", "Rules - Dimensions", "Rules - Dimensions - Buffers",
            "Rules - Dimensions - Features", "Rules - Invalid Parameters", "Rules - Other", "Rules - Species", "Rules - Species numbers", "Species Groups"}
        ' Removes the year's digits from each row string and sorts the rows, so two years' rows
        ' compare equal when only the year differs; for example "1|19|2015" becomes "1|19|".
        Dim without_year = Function(t As String, year As Integer) Rows("SELECT * FROM [" & t & "] WHERE [SOLVAVO Year] = " & year).
            Select(Function(r) r.Replace(CStr(year), "")).OrderBy(Function(r) r).ToList
        Using admin As New frmAdmin, answers As New Answers("Yes")
            admin.Show()
            admin.TabControl1.SelectedIndex = 0
            admin.TextBox11.Text = "2016"
            admin.Button24.PerformClick()
            answers.AllAnswered()
        End Using
        For Each t In tables
            ' NotEmpty comes first, so the equality below cannot pass by comparing two empty
            ' lists.
            Assert.NotEmpty(without_year(t, 2015))
            Assert.Equal(without_year(t, 2015), without_year(t, 2016))
        Next
        Assert.Single(Rows("SELECT * FROM [Version] WHERE [Version type] = 'SOLVAVO data' AND [SOLVAVO Year] = 2016"))

        ' The same year again is refused with no second version row; a year made from one with no
        ' rows in a table still gets the tables after it.
        Rows("DELETE FROM [Rules - Dimensions - Buffers] WHERE [SOLVAVO Year] = 2016")
        ' The admin year is now 2016, so 2017 is copied from 2016, whose buffer rules were just
        ' deleted; the first click, on 2016 itself, is the one that must be refused.
        current_SOLVAVO_year_ADMIN = 2016
        Using admin As New frmAdmin, answers As New Answers("Yes", "OK", "Yes")
            admin.Show()
            admin.TabControl1.SelectedIndex = 0
            admin.TextBox11.Text = "2016"
            admin.Button24.PerformClick()
            admin.TextBox11.Text = "2017"
            admin.Button24.PerformClick()
            answers.AllAnswered()
        End Using
        Assert.Single(Rows("SELECT * FROM [Version] WHERE [Version type] = 'SOLVAVO data' AND [SOLVAVO Year] = 2016"))
        For Each t In tables
            ' For the buffers table both sides are empty, while the other tables show that copying
            ' carried on past it.
            Assert.Equal(without_year(t, 2016), without_year(t, 2017))
        Next
    End Sub

    <Fact>
    Public Sub Saving_element_features_writes_the_checked_features_with_required()
        ' Every Element-Features row except those of the element under test, ordered by its first
        ' four columns, so the before and after lists compare position by position.
        Dim others = "SELECT * FROM [Element-Features] WHERE NOT ([MSID] = 1 AND [EID] = 19 AND [SOLVAVO Year] = 2015) ORDER BY 1, 2, 3, 4"
        Dim others_before = Rows(others)
        Using admin As New frmAdmin
            admin.Show()
            admin.TabControl1.SelectedIndex = 9
            Choose(admin.ToolStripComboBox14, 1)
            Choose(admin.ListBox3, 19)
            ' In the shipped data, feature 2 is already checked for element 19.
            Assert.True(admin.CheckedListBox1.GetItemChecked(admin.CheckedListBox1.Items.IndexOf(admin.CheckedListBox1.Items.Cast(Of ItemData).First(Function(x) x.s = 2))))
            ' The same index is used on both checked lists, so their items must be in the same
            ' order. Every feature except FID 1 is checked and only FID 2 is marked required, so
            ' the saved rows are "2|1" and "3|0".
            For i = 0 To admin.CheckedListBox1.Items.Count - 1
                Dim FID = CType(admin.CheckedListBox1.Items(i), ItemData).s
                admin.CheckedListBox1.SetItemChecked(i, FID <> 1)
                admin.CheckedListBox2.SetItemChecked(i, FID = 2)
            Next
            admin.ToolStripButton18.PerformClick()
            ' with no element deactivated, removing their features removes nothing
            Rows("UPDATE [Element CW] SET [Activated] = 'Y'")
            admin.ToolStripButton33.PerformClick()
        End Using
        Assert.Equal({"2|1", "3|0"}, Rows("SELECT [FID], [Required] FROM [Element-Features] WHERE [MSID] = 1 AND [EID] = 19 AND [SOLVAVO Year] = 2015 ORDER BY [FID]"))
        ' The save touched no other element's rows.
        Assert.Equal(others_before, Rows(others))
    End Sub

    <Fact>
    Public Sub A_species_group_pair_is_saved_only_with_both_classes_and_deleted_once()
        Using admin As New frmAdmin
            admin.Show()
            admin.TabControl1.SelectedIndex = 2
            admin.Button28.PerformClick()
            Choose(admin.ListBox8, 590)
            Choose(admin.ListBox9, 1060)
            admin.ToolStripButton30.PerformClick()
            ' With the third class not yet chosen, the save writes no row.
            Assert.Empty(Rows("SELECT * FROM [Species Groups CC]"))
            Choose(admin.ListBox10, 1071)
            admin.ToolStripButton30.PerformClick()
            Assert.Equal({"590|1060|1071"}, Rows("SELECT * FROM [Species Groups CC]"))
            admin.ToolStripButton31.PerformClick()
            ' The delete clears ListBox9's selection, so the second delete runs with nothing
            ' chosen, must not throw, and leaves the table empty.
            Assert.Equal(-1, admin.ListBox9.SelectedIndex)
            admin.ToolStripButton31.PerformClick()
        End Using
        Assert.Empty(Rows("SELECT * FROM [Species Groups CC]"))
    End Sub

    <Fact>
    Public Sub Saving_feature_impact_values_writes_the_class_codes_the_grid_shows()
        Dim expected As New List(Of String)
        Using admin As New frmAdmin
            admin.Show()
            admin.TabControl1.SelectedIndex = 5
            Choose(admin.ToolStripComboBox8, 2)
            Choose(admin.ToolStripComboBox11, 2)
            ' Choosing top impact 2 and feature 2 sets the global selected_impact_ID to 3, the IID
            ' the queries below read.
            Assert.Equal(3, selected_impact_ID)
            Assert.Equal(6, admin.ImpactGrid.Rows.Count) ' soil texture x rainfall, as stored
            Choose(admin.ToolStripComboBox10, 108)
            admin.ToolStripButton9.PerformClick()
            Dim grid = admin.ImpactGrid
            ' 6 stored rows times the 2 classes of parameter 108 gives 12 rows.
            Assert.Equal(12, grid.Rows.Count) ' each stored row with each buffer context class
            For r = 0 To grid.Rows.Count - 1
                Dim row = grid.Rows(r)
                ' The values 0, 0.5, 1 ... 5.5 are all different, so each grid row can be matched
                ' to its own stored row.
                grid.Rows(r).Cells("Value").Value = r / 2
                ' Each column other than Value holds a class code. Sorting the codes makes the
                ' expected key independent of column order; for example, codes 7 and 2 with value
                ' 0.5 give "2-7|0.5".
                Dim codes = grid.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Name <> "Value").Select(Function(c) CInt(row.Cells(c.Index).Value)).OrderBy(Function(x) x)
                expected.Add(String.Join("-", codes) & "|" & (r / 2))
            Next
            admin.ToolStripButton8.PerformClick()
        End Using
        Assert.Equal({"1|1"}, Rows("SELECT [Type], [CFC Weight] FROM [Feature-Impact] WHERE [Feature ID] = 2 AND [Top impact ID] = 2 AND [Impact ID] = 3"))
        ' PID 108 joins the grid's two stored parameters, 1 and 5.
        Assert.Equal({"1", "5", "108"}, Rows("SELECT [PID] FROM [Feature-Impact-Parameters_2] WHERE [FID] = 2 AND [IID] = 3 ORDER BY [PID]"))
        ' Both sides are sorted, because the query sets no row order.
        Assert.Equal(expected.OrderBy(Function(x) x), Rows("SELECT [ClassCode], [Value] FROM [Feature-Impact-Values_2] WHERE [FID] = 2 AND [IID] = 3").OrderBy(Function(x) x))
    End Sub

    <Fact>
    Public Sub An_invalid_parameter_rule_saved_here_is_the_one_the_rules_report()
        Using admin As New frmAdmin
            admin.Show()
            admin.TabControl1.SelectedIndex = 10
            Choose(admin.ComboBox1, 1)
            Choose(admin.ComboBox2, 12)
            Choose(admin.ComboBox3, 1)
            Choose(admin.ComboBox4, 5)
            Choose(admin.ComboBox5, 5)
            admin.TextBox10.Text = "Too wet for this buffer strip."
            admin.Button14.PerformClick()
            admin.Button8.PerformClick()
        End Using
        ' After Button14 and Button8, the 2015 year holds two invalid-parameter rules.
        Assert.Equal(2, Rows("SELECT * FROM [Rules - Invalid Parameters] WHERE [SOLVAVO Year] = 2015").Count)
        ' A fresh farm file gets one DAO row, land 7 with parameter 5 and class 5, which the
        ' report reads through current_fmdb. The report returns the saved text when its fourth
        ' argument is 1 and an empty string when it is 2.
        current_fmdb = NewFarmFile()
        Dim db = New DAO.DBEngine().OpenDatabase(current_fmdb)
        Dim rs = db.OpenRecordset("SELECT * from [Data]")
        rs.AddNew() : rs.Fields("Land ID").Value = 7 : rs.Fields("Parameter ID").Value = 5 : rs.Fields("Value ID").Value = 5 : rs.Update()
        rs.Close() : db.Close()
        Assert.Equal("Too wet for this buffer strip.", any_invalid_parameter_classes_feature(1, 7, 12, 1, 2015))
        Assert.Equal("", any_invalid_parameter_classes_feature(1, 7, 12, 2, 2015))
    End Sub

    <Fact>
    Public Sub The_search_finds_an_impact_by_part_of_its_name_in_another_case()
        ' The globals are set first, so the 5 read after the form closes can only come from the
        ' search's choose button.
        selected_top_impact_ID = 1
        selected_impact_ID = 0
        Using search As New frmImpSearch
            search.Show()
            ' The query text differs in letter case from the stored name, and the search still
            ' returns exactly one row.
            search.ToolStripTextBox1.Text = "POLLINATION by WILD"
            search.ToolStripButton1.PerformClick()
            Assert.Equal(1, search.DataGridView1.Rows.Count)
            Assert.Equal("Example crop pollination", search.DataGridView1.Rows(0).Cells("Class").Value)
            search.DataGridView1.CurrentCell = search.DataGridView1.Rows(0).Cells(0)
            search.ToolStripButton2.PerformClick()
        End Using
        Assert.Equal(5, selected_impact_ID)
    End Sub
End Class
