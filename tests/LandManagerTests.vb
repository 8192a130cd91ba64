''' <summary>The Land and Feature Manager's jobs, through the window as the main window opens it.</summary>
Public Class LandManagerTests
    Public Sub New()
        UseShippedData()
        ' The tests read the file after the window closes without any Save click, so they rely on
        ' automatic saving.
        AutoSave = True
        farm_area = 10 : arable_area = 8 ' a new file with its areas set, so opening it asks nothing
    End Sub

    ''' <summary>
    ''' Returns every row the query gives as an array of its field values in field order, reading to
    ''' EOF and closing the database before returning.
    ''' </summary>
    Private Shared Function Rows(f As String, sql As String) As List(Of Object())
        Dim db = New DAO.DBEngine().OpenDatabase(f)
        Dim rs = db.OpenRecordset(sql)
        Dim found As New List(Of Object())
        Do While Not rs.EOF
            found.Add(Enumerable.Range(0, rs.Fields.Count).Select(Function(i) rs.Fields(i).Value).ToArray())
            rs.MoveNext()
        Loop
        db.Close()
        Return found
    End Function

    ''' <summary>Types or picks a value in the Value cell of the land grid's row, as a user does.</summary>
    Private Shared Sub Enter(lfm As frmLandManager, item As String, value As String)
        Dim grid = lfm.DGV_Single
        ' Single fails unless exactly one row's column 1 holds the item name; column 2 is the cell
        ' that gets edited.
        grid.CurrentCell = grid.Rows.Cast(Of DataGridViewRow).Single(Function(r) r.Cells(1).Value = item).Cells(2)
        ' Starting an edit creates the grid's editing control, so the value goes in through the
        ' same control a user would type or pick in.
        grid.BeginEdit(True)
        If TypeOf grid.EditingControl Is ComboBox Then
            ' The value must equal one of the combo's items, or nothing is selected.
            CType(grid.EditingControl, ComboBox).SelectedItem = value
        Else
            grid.EditingControl.Text = value
        End If
        ' Ending the edit commits the value, so the window's own cell handlers run as they do
        ' after a user's edit.
        grid.EndEdit()
    End Sub

    <Fact>
    Public Sub A_new_file_opens_in_the_window_with_the_shipped_member_state()
        current_MSID = 1 ' the member state the reference data ships (Exampleland)
        ' With the farm area at 0, opening the file prompts for the areas, which the single "No"
        ' answer declines.
        farm_area = 0
        current_fmdb = NewFarmFile()
        Using lfm As New frmLandManager, answers As New Answers("No") ' areas not set: not now
            lfm.Show()
            answers.AllAnswered()
            Assert.Equal("Exampleland", lfm.MSIDFlag.ToolTipText)
            Assert.Equal(current_fmdb, lfm.ToolStripStatusLabel1.Text)
            Assert.Equal("Root", lfm.TreeView.SelectedNode.Name)
            Assert.True(lfm.WebBrowser3.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub A_value_entered_for_a_new_land_stores_its_data_and_the_impacts_from_the_shipped_values()
        current_MSID = 0
        current_fmdb = NewFarmFile()
        Using lfm As New frmLandManager
            lfm.Show()
            ' The new group and land take default names, which is why the land is later found as
            ' "New feature 1".
            lfm.ToolStripButton1.PerformClick() ' Add Group
            lfm.ToolStripButton2.PerformClick() ' Add Feature
            Enter(lfm, "Feature", "Example buffer strip")
            Enter(lfm, "Length (m)", "250")
            Enter(lfm, "Soil texture", "Fine")
        End Using
        Dim lid = get_land_ID_from_name("New feature 1")
        ' Parameter 1's data row holds both the class's value ID (3) and its text.
        Assert.Equal({"3", "Fine"}, Rows(current_fmdb, "SELECT [Value ID], [Value] from [Data] where [Land ID] = " & lid & " and [Parameter ID] = 1").Single().Select(Function(v) CStr(v)))
        ' 250 m of buffer strip count as 1500 m² (the shipped conversion 6); soil class Fine scores 3, the single-value impact is 2
        Dim impacts = Rows(current_fmdb, "SELECT [IID], [Value], [Scaled] from [Impact] where [LID] = " & lid & " and [IID] <> 3 order by [IID]")
        ' Each Scaled value is the impact value times the 1500 m²: 2 × 1500 = 3000 and 3 × 1500 =
        ' 4500.
        Assert.Equal({"1: 2 3000", "4: 3 4500"}, impacts.Select(Function(r) r(0) & ": " & r(1) & " " & r(2)).ToArray())
    End Sub

    <Fact>
    Public Sub Cancel_in_the_area_dialog_leaves_the_area_unchanged()
        current_fmdb = NewFarmFile()
        Using lfm As New frmLandManager, answers As New Answers("Cancel")
            lfm.Show()
            lfm.FarmAreaText.PerformClick()
            answers.AllAnswered()
            ' The area is checked in three places: the window's label, the farm_area global and
            ' the value stored in the file.
            Assert.Equal("10", lfm.FarmAreaText.Text)
        End Using
        Assert.Equal(10.0, CDbl(farm_area))
        Assert.Equal(10.0, CDbl(get_farm_area()))
    End Sub

    <Fact>
    Public Sub Deleting_a_land_removes_its_rows()
        current_fmdb = NewFarmFile()
        Using lfm As New frmLandManager, answers As New Answers("Yes")
            lfm.Show()
            lfm.ToolStripButton1.PerformClick()
            lfm.ToolStripButton2.PerformClick()
            Enter(lfm, "Feature", "Example buffer strip")
            Enter(lfm, "Length (m)", "100")
            Dim lid = get_land_ID_from_name("New feature 1")
            ' The land must have impact rows before the delete; otherwise the empty checks below
            ' would prove nothing.
            Assert.NotEmpty(Rows(current_fmdb, "SELECT * from [Impact] where [LID] = " & lid))
            lfm.DeleteToolStripMenuItem.PerformClick() ' the tree's context menu
            answers.AllAnswered()
            ' The Land and Data tables key the land as [Land ID], the two impact tables as [LID].
            For Each table In {"[Land] where [Land ID]", "[Data] where [Land ID]", "[Impact] where [LID]", "[Impact (aggregated)] where [LID]"}
                Assert.Empty(Rows(current_fmdb, "SELECT * from " & table & " = " & lid))
            Next
            Assert.Empty(lfm.TreeView.Nodes.Find("L" & lid, True))
        End Using
    End Sub

    <Fact>
    Public Sub Auto_group_by_feature_makes_one_group_per_feature()
        current_fmdb = NewFarmFile()
        add_new_group()
        Dim gid = get_new_group_details(1)
        save_group_level(gid, 1, 0)
        add_new_land_withname(gid, "Strip 1", 1, 1)
        add_new_land_withname(gid, "Strip 2", 1, 1)
        add_new_land_withname(gid, "Clover", 2, 1)
        ' This land has no feature type, so it should land in a group of its own named Unknown.
        add_new_land(gid) ' no feature chosen yet
        Using lfm As New frmLandManager, answers As New Answers("Yes")
            lfm.Show()
            lfm.BySOLVAVOElementToolStripMenuItem.PerformClick()
            answers.AllAnswered()
        End Using
        Dim groups = Rows(current_fmdb, "SELECT [Land name], [Group name] from [Land], [Groups] where [Land].[Group ID] = [Groups].[Group ID] order by [Land name]")
        Assert.Equal({"Clover/Example nitrogen-fixing crop", "New feature 1/Unknown", "Strip 1/Example buffer strip", "Strip 2/Example buffer strip"}, groups.Select(Function(r) r(0) & "/" & r(1)).ToArray())
        ' Four lands have three distinct feature outcomes (buffer strip, nitrogen-fixing crop,
        ' Unknown), so three groups are expected, and the group they started in must not remain as
        ' a fourth.
        Assert.Equal(3, Rows(current_fmdb, "SELECT * from [Groups]").Count)
    End Sub

    <Fact>
    Public Sub A_batch_started_with_a_land_selected_processes_every_file()
        current_fmdb = NewFarmFile()
        add_new_group()
        Dim gid = get_new_group_details(1)
        save_group_level(gid, 1, 0)
        add_new_land_withname(gid, "Strip 1", 1, 1)
        add_new_land_withname(gid, "Strip 2", 1, 1)
        Dim folder = Path.Combine(Path.GetDirectoryName(current_fmdb), "in")
        Directory.CreateDirectory(folder)
        For Each farm In {"North", "South"}
            Using wb As New XLWorkbook()
                ' Each workbook holds a header row and then two rows for one feature: its type and
                ' its length.
                wb.AddWorksheet("Sheet1").Cell(1, 1).InsertData({New Object() {"Feature name", "Parameter name", "Data"}, New Object() {farm & " hedge", "Feature", "Example buffer strip"}, New Object() {farm & " hedge", "Length (m)", 100}})
                wb.SaveAs(Path.Combine(folder, farm & ".xlsx"))
            End Using
        Next
        ' The batch choice is stored outside the test folder, so it is read first and written back
        ' afterwards to keep this run's choice out of later runs.
        Dim product = "SOLVAVO Calculator", stored = GetSetting(product, "Settings", "batch_option", "0")
        Using lfm As New frmLandManager, answers As New Answers("OK") ' the batch's end
            lfm.Show()
            ' a land that the batch's files lack (each has one, land 1)
            lfm.TreeView.SelectedNode = lfm.TreeView.Nodes.Find("L" & get_land_ID_from_name("Strip 2"), True)(0)
            lfm.ToolStripButton16.PerformClick()
            lfm.ToolStripComboBox5.SelectedIndex = 1 ' Stages I and II
            in_Folder = folder ' as the input folder's Browse sets it
            lfm.ToolStripButton13.PerformClick()
            answers.AllAnswered()
        End Using
        SaveSetting(product, "Settings", "batch_option", stored)
        For Each farm In {"North", "South"}
            ' Each input workbook must yield a farm file of the same name in the input folder with
            ' aggregated impacts, including the one processed while a land it lacks was selected.
            Assert.NotEmpty(Rows(Path.Combine(folder, farm & ".solvavo"), "SELECT * from [Impact (aggregated)]"))
        Next
    End Sub

    <Fact>
    Public Sub An_old_version_farm_file_is_upgraded_on_open()
        Dim old = NewFarmFile("old")
        MakeVersion7(old)
        ' a file without a stored TeltaFen SE baseline takes the default one
        Using c As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & old)
            c.Open()
            Call New Mono.Data.Sqlite.SqliteCommand("DELETE FROM [Settings] WHERE [Setting] = 'TeltaFen_SE_Baseline'", c).ExecuteNonQuery()
        End Using
        Dim upgraded = Path.Combine(Path.GetDirectoryName(old), "upgraded.solvavo")
        current_fmdb = NewFarmFile()
        ' The answers, in order, give the file to open, then Yes and OK to the prompts that
        ' follow, then the name under which the upgraded file is saved.
        Using lfm As New frmLandManager, answers As New Answers(old.Replace("\", "/"), "Yes", "OK", upgraded.Replace("\", "/"))
            lfm.Show()
            lfm.OpenToolStripMenuItem.PerformClick()
            answers.AllAnswered()
            Assert.Equal(upgraded, lfm.ToolStripStatusLabel1.Text)
        End Using
        ' The window switches to the upgraded copy, which is at version 8, while the old file
        ' keeps version 7.
        Assert.Equal(upgraded, current_fmdb)
        Assert.Equal(default_TeltaFen_SE_Baseline, TeltaFen_SE_Baseline)
        Assert.Equal(8, CInt(get_version(upgraded)))
        Assert.Equal(7, CInt(get_version(old)))
    End Sub
End Class
