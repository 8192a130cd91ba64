''' <summary>
''' The assessment window as the main window's "aaa" link opens it (frmAssess on current_fmdb), on a
''' farm file the program made, 10 ha arable, with a buffer strip (100 m by 5 m, its regulatory
''' context set) and a nitrogen-fixing crop (2000 m²) entered as the create file wizard enters lands.
''' </summary>
Public Class AssessTests
    Implements IDisposable
    Private ReadOnly strip, crop As Integer
    ' The window leaves the file's member state and arable area in the globals: put back after.
    Private ReadOnly before As Object() = {current_MSID, arable_area}

    Public Sub New()
        UseShippedData()
        current_MSID = 1 ' Exampleland, whose elements the reference data ships
        current_fmdb = NewFarmFile()
        arable_area = 10
        store_file_settings(current_fmdb)
        add_new_group_withname("New Group")
        Dim gid = get_new_group_details(1)
        save_group_level(gid, 1, 0)
        add_new_land_withname(gid, "Strip", 1, 1)
        add_new_land_withname(gid, "Crop", 2, 1)
        strip = get_land_ID_from_name("Strip")
        crop = get_land_ID_from_name("Crop")
        ' the sizes and the context as the land manager's grid saves them
        Dim db = New DAO.DBEngine().OpenDatabase(current_fmdb)
        Dim rs = db.OpenRecordset("SELECT * from [Data]")
        For Each row In {({strip, -6, "100"}), ({strip, -5, "5"}), ({strip, 108, "8"}), ({crop, -4, "2000"})}
            rs.AddNew()
            rs.Fields("Land ID").Value = row(0)
            rs.Fields("Parameter ID").Value = row(1)
            If row(1) = 108 Then rs.Fields("Value ID").Value = CInt(row(2)) Else rs.Fields("Value").Value = row(2)
            rs.Update()
        Next
        db.Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        current_MSID = before(0)
        arable_area = before(1)
    End Sub

    Private Shared Function Rows(sql As String) As List(Of String)
        Dim db = New DAO.DBEngine().OpenDatabase(current_fmdb)
        Dim rs = db.OpenRecordset(sql), found As New List(Of String)
        Do Until rs.EOF
            found.Add(String.Join(" ", Enumerable.Range(0, rs.Fields.Count).Select(Function(i) rs.Fields(i).Value & "")))
            rs.MoveNext()
        Loop
        db.Close()
        Return found
    End Function

    ''' <summary>The tree's land to the current row, as the toolbar's "Add Land/Feature" button adds it.</summary>
    Private Sub AddLand(assess As frmAssess, lid As Integer)
        assess.TreeView1.SelectedNode = assess.TreeView1.Nodes.Find("L" & lid, True).Single
        assess.ToolStripButton3.PerformClick()
    End Sub

    <Fact>
    Public Sub A_land_added_to_a_new_assessment_counts_against_the_5_percent_target()
        Using assess As New frmAssess, answers As New Answers("Main plan|OK")
            assess.Show()
            assess.ToolStripButton1.PerformClick()
            Assert.Equal({"Assessment 1", "Main plan", "Add Assessment..."}, assess.TabControl1.TabPages.Cast(Of TabPage).Select(Function(t) t.Text))
            AddLand(assess, strip)
            answers.AllAnswered()
            ' 100 m of strip, conversion 6 and weighting 1.5: 900 m² of the 5000 m² target (5% of 10 ha)
            Assert.Equal("900", assess.SOLVAVOFeatureGrid.Rows(0).Cells("SOLVAVOSize").Value.ToString)
            Assert.Empty(assess.AlertList.Items)
            Assert.Equal({"5000", "900"}, {assess.Target.Text, assess.Achieved.Text})
            Assert.Contains("Currently allocated: 900m² (0.9%)", assess.TargetProgressText.Text)
        End Using
        Assert.Equal({"Assessment 1 5000 0", "Main plan 5000 900"}, Rows("SELECT [Assessment name], [Target], [Achieved] from [Assessments]"))
        Assert.Equal({"Main plan 1 12 900"}, Rows("SELECT * from [Assessment EFAs]"))
        Assert.Equal({"Main plan 1 " & strip}, Rows("SELECT [Assessment name], [SEID], [LID] from [Assessment SOLVAVO-Features]"))
    End Sub

    ''' <summary>The crop fits two elements (frmListDialog offers them); as a nitrogen-fixing crop it has no species chosen.</summary>
    <Fact>
    Public Sub A_rule_failure_raises_its_alert_and_its_warning_in_place_of_the_size()
        Using assess As New frmAssess, answers As New Answers("OK")
            assess.Show()
            AddLand(assess, crop)
            answers.AllAnswered()
            Assert.Equal("Example nitrogen-fixing crop", assess.DataGridView1.Rows(0).Cells("SOLVAVO Element").Value)
            Assert.Equal({"No species have been selected for Nitrogen fixing species"}, assess.AlertList.Items.Cast(Of ItemData).Select(Function(i) i.ItemText))
            Assert.IsType(Of DataGridViewImageCell)(assess.DataGridView1.Rows(0).Cells("SOLVAVO Size"))
            Assert.Equal(assess.DataGridView1.Columns.Count, assess.DataGridView1.Rows(0).Cells.Count)
            Assert.Equal("0", assess.Achieved.Text)
            Assert.Contains("No species have been selected", File.ReadAllText(LAD_path & "/prog_rep.htm"))
        End Using
        Assert.Equal({"Assessment 1 1 19 "}, Rows("SELECT * from [Assessment EFAs]"))
    End Sub

    <Fact>
    Public Sub A_rename_to_a_taken_name_is_refused_and_a_rename_carries_the_rows()
        Using assess As New frmAssess, answers As New Answers("Second|OK", "Second|OK", "OK", "Main plan|OK")
            assess.Show()
            assess.ToolStripButton1.PerformClick()
            assess.TabControl1.SelectedIndex = 0
            AddLand(assess, strip)
            assess.ToolStripButton13.PerformClick()
            answers.AllAnswered()
            Assert.StartsWith("Invalid Assessment Name", answers.Seen(2))
            Assert.Equal("Main plan", assess.TabControl1.SelectedTab.Text)
        End Using
        Assert.Equal({"Main plan", "Second"}, Rows("SELECT [Assessment name] from [Assessments]"))
        Assert.Equal({"Main plan 1"}, Rows("SELECT [Assessment name], [SEID] from [Assessment EFAs]"))
        Assert.Equal({"Main plan 1"}, Rows("SELECT [Assessment name], [SEID] from [Assessment SOLVAVO-Features]"))
        ' a rename that changes only the letter case does not clash with the assessment's own name
        ' (were it refused, OK and Cancel would close the message and the dialog)
        Using assess As New frmAssess, answers As New Answers("Main Plan|OK", "OK", "|Cancel")
            assess.Show()
            assess.TabControl1.SelectedIndex = 0
            assess.ToolStripButton13.PerformClick()
        End Using
        Assert.Equal({"Main Plan", "Second"}, Rows("SELECT [Assessment name] from [Assessments]"))
    End Sub

    <Fact>
    Public Sub Deleting_an_assessment_removes_its_rows_and_only_its_rows()
        Using assess As New frmAssess, answers As New Answers("Second|OK", "OK", "Yes")
            assess.Show()
            AddLand(assess, strip)
            assess.ToolStripButton1.PerformClick()
            AddLand(assess, crop)
            assess.ToolStripButton5.PerformClick()
            answers.AllAnswered()
            Assert.Equal({"Assessment 1", "Add Assessment..."}, assess.TabControl1.TabPages.Cast(Of TabPage).Select(Function(t) t.Text))
        End Using
        Assert.Equal({"Assessment 1"}, Rows("SELECT [Assessment name] from [Assessments]"))
        Assert.Equal({"Assessment 1 1 12 900"}, Rows("SELECT * from [Assessment EFAs]"))
        Assert.Equal({"Assessment 1 1 " & strip}, Rows("SELECT [Assessment name], [SEID], [LID] from [Assessment SOLVAVO-Features]"))
    End Sub

    ''' <summary>
    ''' The earlier year ships the buffer strip element only: the crop's element goes from the second
    ''' assessment, and the first assessment's element under the same SEID keeps its features.
    ''' </summary>
    <Fact>
    Public Sub Another_SOLVAVO_year_recalculates_each_assessment_under_its_rules()
        Using assess As New frmAssess, answers As New Answers("Second|OK", "OK", "Yes")
            assess.Show()
            AddLand(assess, strip)
            assess.ToolStripButton1.PerformClick()
            AddLand(assess, crop)
            assess.ToolStripComboBox1.SelectedItem = assess.ToolStripComboBox1.Items.Cast(Of ItemData).Single(Function(i) i.ItemText = "2014")
            answers.AllAnswered()
            Assert.Equal("2014", assess.ToolStripStatusSOLVAVOYear.Text)
            Assert.Equal({"Example buffer strip"}, assess.ListBox1.Items.Cast(Of ItemData).Select(Function(i) i.ItemText))
        End Using
        Assert.Equal({"2014"}, Rows("SELECT [Setting] from [Settings] where [Value] = -1998"))
        Assert.Equal({"Assessment 1 1 12 900"}, Rows("SELECT * from [Assessment EFAs]"))
        Assert.Equal({"Assessment 1 1 " & strip}, Rows("SELECT [Assessment name], [SEID], [LID] from [Assessment SOLVAVO-Features]"))
    End Sub

    <Fact>
    Public Sub Save_as_copies_the_farm_file_and_shows_the_copy()
        Dim copy = Path.Combine(Path.GetDirectoryName(current_fmdb), "copy.solvavo")
        Using assess As New frmAssess, answers As New Answers(copy)
            assess.Show()
            AddLand(assess, strip)
            assess.SaveAsToolStripMenuItem.PerformClick()
            answers.AllAnswered()
            Assert.Equal(copy, assess.ToolStripStatusLabel1.Text)
            Assert.Equal(copy, recent_files(1))
        End Using
        current_fmdb = copy
        Assert.Equal({"Assessment 1 1 12 900"}, Rows("SELECT * from [Assessment EFAs]"))
    End Sub
End Class
