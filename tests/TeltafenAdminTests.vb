''' <summary>
''' The TeltaFen admin panel, opened as the main window's Admin menu opens it, on a copy of the
''' shipped reference database.
''' </summary>
Public Class TeltafenAdminTests
    Implements IDisposable
    ''' <summary>
    ''' Each test gets a window opened on its own copy of the reference database, so edits never
    ''' reach the shipped file or another test.
    ''' </summary>
    Private ReadOnly admin As frmTeltafenAdmin

    Public Sub New()
        UseShippedData()
        ' efadb is repointed after UseShippedData so that the window opened next uses the copy.
        ' The GUID keeps each copy's name apart.
        efadb = Path.Combine(Path.GetTempPath(), "zaldenor-" & Guid.NewGuid().ToString("N") & ".mdb")
        File.Copy(TestDir & "/dbases/SOLVAVO_db.mdb", efadb)
        admin = New frmTeltafenAdmin
        admin.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        admin.Dispose()
    End Sub

    ''' <summary>Chooses the item shown as text, as a user picks it from the list.</summary>
    Private Shared Sub Pick(list As Object, text As String)
        ' list is late bound so the same code serves ToolStripComboBox, ComboBox and ListBox.
        ' Items are matched by ToString; a text not found gives index -1, which leaves nothing
        ' selected.
        list.SelectedIndex = CType(list.Items, IList).Cast(Of Object).ToList().FindIndex(Function(i) i.ToString = text)
    End Sub

    ''' <summary>
    ''' Returns the first field of each row as text. The database is opened on every call, so each
    ''' query sees what the window has written.
    ''' </summary>
    Private Shared Function Column(sql As String) As List(Of String)
        Dim db = New DAO.DBEngine().OpenDatabase(efadb)
        Dim rs = db.OpenRecordset(sql)
        Column = New List(Of String)
        Do Until rs.EOF
            Column.Add(CStr(rs.Fields(0).Value))
            rs.MoveNext()
        Loop
        db.Close()
    End Function

    <Fact>
    Public Sub Adding_an_SNH_with_an_existing_name_is_refused()
        ' Tab 1 holds the SNH list. An existing name must bring up one message and still leave a
        ' single row of that name in [SNHs].
        admin.TabControl1.SelectedIndex = 1
        admin.TextBox1.Text = "Example cropland"
        Using answers As New Answers("OK")
            admin.Button1.PerformClick()
            answers.AllAnswered()
            Assert.Contains("already exists", answers.Seen.Single)
        End Using
        admin.TextBox1.Text = "Example wetland"
        ' A new name brings up no dialog, and the list then ends with it.
        admin.Button1.PerformClick()
        Assert.Equal({"Example cropland", "Example grassland habitat", "Example hedgerow habitat", "Example wetland"}, admin.ListBox1.Items.Cast(Of Object).Select(Function(i) i.ToString))
        Assert.Equal({"Example cropland"}, Column("SELECT [SNH Name] from [SNHs] where [SNH Name] = 'Example cropland'"))
    End Sub

    <Fact>
    Public Sub A_lookup_table_built_and_saved_for_a_feature_reads_back_with_its_class_codes_and_values()
        admin.TabControl1.SelectedIndex = 3
        Pick(admin.ToolStripComboBox8, "Example nitrogen-fixing crop")
        Pick(admin.ToolStripComboBox9, "Example TeltaFen service")
        Pick(admin.ToolStripComboBox1, "Example lookup factor")
        Dim grid = admin.ImpactGrid
        Assert.Equal(0, grid.Columns.Count)
        ' Adding both parameters builds a row for every class pairing. Codes 1 to 3 in column 1
        ' times codes 4 and 5 in column 5 give 6 rows, with column 1 varying fastest.
        For Each p In {"Soil texture", "Annual rainfall"}
            Pick(admin.ToolStripComboBox10, p)
            admin.ToolStripButton9.PerformClick()
        Next
        For r = 0 To grid.Rows.Count - 1
            ' Row r gets r/4, so rows 0 to 5 hold 0, 0.25 … 1.25. CStr writes the current
            ' culture's decimal sign, which the expected strings take as a point.
            grid.Rows(r).Cells("Value").Value = CStr(r / 4)
        Next
        Dim table = Function() Enumerable.Range(0, grid.Rows.Count).Select(Function(r) String.Join(" ", {"1", "5", "Value"}.Select(Function(c) grid.Rows(r).Cells(c).Value))).ToList()
        Dim built = table()
        Assert.Equal({"1 4 0", "2 4 0.25", "3 4 0.5", "1 5 0.75", "2 5 1", "3 5 1.25"}, built)
        ' Saves the table. Picking another feature and back reloads it, and the rows must match
        ' what was built.
        admin.ToolStripButton8.PerformClick()

        Pick(admin.ToolStripComboBox8, "Example buffer strip")
        Pick(admin.ToolStripComboBox8, "Example nitrogen-fixing crop")
        Assert.Equal(built, table())
        ' Feature 2 is the nitrogen-fixing crop. Each class code is stored as the two codes joined
        ' by a hyphen, in the grid's row order.
        Assert.Equal({"1-4", "2-4", "3-4", "1-5", "2-5", "3-5"}, Column("SELECT [ClassCode] from [TeltaFen Feature-Lookup-Factor-Values] where [FID] = 2 order by [RID]"))
    End Sub

    <Fact>
    Public Sub A_saved_equation_tests_to_the_value_its_factors_give()
        admin.TabControl1.SelectedIndex = 5
        Pick(admin.ComboBox1, "Example TeltaFen service")
        Pick(admin.ListBox4, "Example score factor")
        admin.Button8.PerformClick()
        For r = 0 To admin.EquationGrid.Rows.Count - 1
            ' Each EquationGrid row gets handle F1, F2 … in row order, so the equation can name
            ' it.
            admin.EquationGrid.Rows(r).Cells("Handle").Value = "F" & r + 1
        Next
        admin.TextBox5.Text = "F1 * F2 + F3"
        admin.Button9.PerformClick()

        ' A freshly opened window must read back the equation and its three rows, so Button9 must
        ' have stored them. Button10's single message box must show 6.
        Using again As New frmTeltafenAdmin, answers As New Answers("OK")
            again.Show()
            again.TabControl1.SelectedIndex = 5
            Assert.Equal("F1 * F2 + F3", again.TextBox5.Text)
            Assert.Equal(3, again.EquationGrid.Rows.Count)
            again.Button10.PerformClick()
            answers.AllAnswered()
            Assert.Equal("6", answers.Messages.Single)
        End Using
    End Sub

    <Fact>
    Public Sub The_feature_impact_and_reference_buttons_change_nothing_while_their_items_are_not_chosen()
        ' Rows of both link tables are turned into sorted "FID ID" strings, so any row a button
        ' adds or removes changes the list.
        Dim links = Function() Column("SELECT [FID] || ' ' || [IID] from [TeltaFen Feature-Impact]").Concat(Column("SELECT [FID] || ' ' || [RID] from [Feature-Biblio]")).OrderBy(Function(l) l).ToList
        Dim before = links()
        admin.TabControl1.SelectedIndex = 6
        Pick(admin.ListBox5, "Example buffer strip")
        ' With nothing chosen in these three lists, each button below, Save included, must leave
        ' both tables unchanged.
        Assert.Equal({-1, -1, -1}, {admin.ListBox6.SelectedIndex, admin.ListBox8.SelectedIndex, admin.ListBox9.SelectedIndex})
        ' Remove impact, Add reference, Remove reference with nothing chosen in their lists, then Save
        For Each b In {admin.Button15, admin.Button17, admin.Button18, admin.Button16}
            b.PerformClick()
        Next
        Assert.Equal(before, links())
    End Sub

    <Fact>
    Public Sub Linking_a_feature_to_an_SNH_replaces_its_previous_link()
        ' On tab 2 the buffer strip starts linked to the hedgerow habitat.
        admin.TabControl1.SelectedIndex = 2
        Pick(admin.ListBox2, "Example buffer strip")
        Assert.Equal("Example hedgerow habitat", admin.ListBox3.SelectedItem.ToString)
        Pick(admin.ListBox3, "Example cropland")
        admin.Button4.PerformClick()

        ' Picking another feature and back reloads the link. [Feature-SNH] must then hold only SNH
        ' 3 for feature 1, with no row left for the old link.
        Pick(admin.ListBox2, "Example wildflower patch")
        Pick(admin.ListBox2, "Example buffer strip")
        Assert.Equal("Example cropland", admin.ListBox3.SelectedItem.ToString)
        Assert.Equal({"3"}, Column("SELECT [SNHID] from [Feature-SNH] where [FID] = 1"))
    End Sub
End Class
