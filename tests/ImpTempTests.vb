''' <summary>
''' The import templates and batch analysis window, opened as the land manager's batch hub opens it:
''' the import button removes the analysis tab, the analysis button the import tab.
''' </summary>
Public Class ImpTempTests
    Public Sub New()
        UseShippedData()
    End Sub

    Private Shared Function Window(import As Boolean) As frmImpTemp
        Dim frm As New frmImpTemp
        frm.TabControl1.TabPages.RemoveAt(If(import, 1, 0))
        frm.Show()
        Return frm
    End Function

    Private Shared Sub Click(form As Object, handler As String)
        form.GetType().GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, {Nothing, EventArgs.Empty})
    End Sub

    Private Shared Function OptionRow(frm As frmImpTemp, name As String) As DataGridViewRow
        Return frm.DGV_Options.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("Option").Value = name)
    End Function

    ''' <summary>Picks a setting from the option's list, as a user edits the cell.</summary>
    Private Shared Sub Choose(frm As frmImpTemp, name As String, setting As String)
        frm.DGV_Options.CurrentCell = OptionRow(frm, name).Cells("Setting")
        frm.DGV_Options.BeginEdit(True)
        Application.DoEvents()
        CType(frm.DGV_Options.EditingControl, ComboBox).SelectedItem = setting
        frm.DGV_Options.EndEdit()
    End Sub

    Private Shared Function Listed(lst As ListBox) As String()
        Return lst.Items.Cast(Of ItemData).Select(Function(i) i.ToString).ToArray
    End Function

    <Fact>
    Public Sub An_options_file_saved_and_reopened_keeps_its_settings_and_selected_lists()
        Dim folder = Path.GetDirectoryName(NewFarmFile())
        Dim ecpo = Path.Combine(folder, "options.ecpo"), copy = Path.Combine(folder, "copy.ecpo")
        Dim features, data, parameters As String()
        Using frm = Window(True), answers As New Answers(ecpo, copy)
            Click(frm, "ToolStripButton1_Click")
            Choose(frm, "Single file", "Yes")
            Choose(frm, "Features", "Selected")
            frm.ListBox1.SelectedIndex = 1
            Click(frm, "ListBox1_DoubleClick")
            Choose(frm, "Data items", "Selected")
            Click(frm, "ToolStripButton13_Click")
            Choose(frm, "Parameters", "Selected")
            Click(frm, "ToolStripButton7_Click")
            frm.ListBox2.SelectedIndex = 0
            frm.ListBox1.SelectedIndex = frm.ListBox1.Items.Count - 1
            Click(frm, "ToolStripButton3_Click")
            parameters = Listed(frm.ListBox2)
            Click(frm, "ToolStripButton5_Click")
            Click(frm, "SaveAsToolStripMenuItem_Click")
            answers.AllAnswered()
            frm.DGV_Options.CurrentCell = OptionRow(frm, "Features").Cells(0)
            features = Listed(frm.ListBox2)
            frm.DGV_Options.CurrentCell = OptionRow(frm, "Data items").Cells(0)
            data = Listed(frm.ListBox2)
        End Using
        Assert.Equal({"Example nitrogen-fixing crop"}, features)
        Assert.Equal({"Feature", "Area (m²)", "Rainfall erosivity"}, data)
        Assert.Equal({"Annual rainfall", "Nitrogen-fixing species", "Buffer strip context", "Slope"}, parameters)

        For Each f In {ecpo, copy}
            Using frm = Window(True), answers As New Answers(f)
                Click(frm, "ToolStripButton4_Click")
                answers.AllAnswered()
                Assert.Equal("Yes", OptionRow(frm, "Single file").Cells("Setting").Value)
                frm.DGV_Options.CurrentCell = OptionRow(frm, "Features").Cells(0)
                Assert.Equal(features, Listed(frm.ListBox2))
                frm.DGV_Options.CurrentCell = OptionRow(frm, "Data items").Cells(0)
                Assert.Equal(data, Listed(frm.ListBox2))
                frm.DGV_Options.CurrentCell = OptionRow(frm, "Parameters").Cells(0)
                Assert.Equal(parameters, Listed(frm.ListBox2))
            End Using
        Next

        ' New with its file dialog cancelled leaves the open file's settings, which Save keeps
        Using frm = Window(True), answers As New Answers(ecpo, "Cancel")
            Click(frm, "ToolStripButton4_Click")
            Click(frm, "ToolStripButton1_Click")
            answers.AllAnswered()
            Click(frm, "ToolStripButton5_Click")
            Assert.Equal("Yes", OptionRow(frm, "Single file").Cells("Setting").Value)
        End Using
    End Sub

    <Fact>
    Public Sub Import_spreadsheets_for_the_NUTS3_regions_carry_their_areas_and_geodata_parameters()
        Dim folder = Path.GetDirectoryName(NewFarmFile())
        Using frm = Window(True), answers As New Answers(Path.Combine(folder, "options.ecpo"), "Yes", "OK")
            Click(frm, "ToolStripButton1_Click")
            ' the folder a user picks in the output folder's dialog
            OptionRow(frm, "Output folder").Cells("Setting").Value = folder
            Click(frm, "ToolStripButton6_Click")
            answers.AllAnswered()
        End Using
        For Each region In {("EX001", 250000, 120000, "Coarse", "Up to 600 mm"), ("EX002", 180000, 90000, "Fine", "Over 600 mm")}
            Using wb As New XLWorkbook(Path.Combine(folder, region.Item1 & ".xlsx"))
                Dim rows = wb.Worksheet(1).RangeUsed().Rows().Skip(1).ToDictionary(Function(r) r.Cell(1).GetString() & "/" & r.Cell(2).GetString(), Function(r) r.Cell(3).GetString())
                Assert.Equal(CStr(region.Item2), rows("0 Farm Data/Farm area"))
                Assert.Equal(CStr(region.Item3), rows("0 Farm Data/Arable area"))
                Assert.Equal(region.Item4, rows("Example buffer strip/Soil texture"))
                Assert.Equal(region.Item5, rows("Example buffer strip/Annual rainfall"))
                Assert.Equal(CStr(region.Item3 * 10000 * 0.05), rows("Example buffer strip/Area (m²)"))
            End Using
        Next
    End Sub

    ''' <summary>
    ''' A farm file of 1 ha named after its region, in the folder, with a strip and a crop, each of the
    ''' given area (m²) and no other data: an input file of the land manager's batch stages II and III.
    ''' </summary>
    Private Shared Sub FarmFile(folder As String, region As String, area As Double)
        farm_area = 1 : arable_area = 1
        current_fmdb = NewFarmFile(region)
        File.Move(current_fmdb, Path.Combine(folder, region & ".solvavo"))
        current_fmdb = Path.Combine(folder, region & ".solvavo")
        add_new_group()
        add_new_land_withname(get_group_ID_from_name("New Group 1"), "Strip", 1, 1)
        add_new_land_withname(get_group_ID_from_name("New Group 1"), "Crop", 2, 1)
        Dim db = New DAO.DBEngine().OpenDatabase(current_fmdb)
        Dim rs = db.OpenRecordset("SELECT * from [Data]")
        For Each land In {"Strip", "Crop"}
            rs.AddNew() : rs.Fields("Land ID").Value = get_land_ID_from_name(land) : rs.Fields("Parameter ID").Value = -4 : rs.Fields("Value").Value = area : rs.Update()
        Next
        db.Close()
    End Sub

    Private Shared Function Rows(grid As DataGridView) As IEnumerable(Of String)
        Return grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join(" ", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value))).OrderBy(Function(r) r)
    End Function

    ''' <summary>
    ''' Batch stages II and III (SOLVAVO and TeltaFen) on two farm files, then the analysis of their
    ''' output folder: the ecosystem services that Select all ticks, and every TeltaFen impact.
    ''' </summary>
    <Fact>
    Public Sub The_analysis_of_a_folder_of_batch_output_gives_a_row_per_file_with_its_values_and_exports_them()
        Dim folder = Path.GetDirectoryName(NewFarmFile()), input = Path.Combine(folder, "in"), output = Path.Combine(folder, "out")
        Directory.CreateDirectory(input) : Directory.CreateDirectory(output)
        FarmFile(input, "EX001", 1000)
        FarmFile(input, "EX002", 2000)
        current_fmdb = ""
        Dim stored = GetSetting("SOLVAVO Calculator", "Settings", "batch_option", "0")
        Using lfm As New frmLandManager, answers As New Answers("OK")
            lfm.Show()
            lfm.ToolStripButton16.PerformClick()
            lfm.ToolStripComboBox5.SelectedIndex = 3 ' Stages II and III
            in_Folder = input : out_Folder = output ' as the folders' Browse buttons set them
            lfm.DGV_Options.Rows(7).Cells(1).Value = "TeltaFen & SOLVAVO"
            lfm.ToolStripButton13.PerformClick()
            answers.AllAnswered()
        End Using
        SaveSetting("SOLVAVO Calculator", "Settings", "batch_option", stored)
        Dim xlsx = Path.Combine(folder, "analysis.xlsx")
        ' NUTS3, feature area, area index (the largest feature area is 100), then each impact's columns
        Dim es = {"EX001 6000 100 0 0.5 0 1 0 1.5 -0.5 0 -1 0", "EX002 4500 75 0 0.5 0 1 0 1.5 -0.5 0 -1 0"}
        Using frm = Window(False), answers As New Answers("OK", xlsx, "OK", "OK")
            ' the analysis options, whatever was stored last: the area index only
            frm.CalculateAreaIndexToolStripMenuItem.Checked = True
            frm.IncludeOSCARAdaptationVulnerabilityClassesInOutputToolStripMenuItem.Checked = False
            frm.TwoInputFoldersToolStripMenuItem.Checked = False
            analysis_Folder_1 = output ' as the folder's dialog sets it
            ' the ecosystem services tool: Select all ticks its five services, each a negative and a positive column
            frm.ToolStripComboBox1.SelectedIndex = 0
            Click(frm, "ToolStripButton11_Click")
            Assert.Equal({29, 40, 52, 60, 68}, frm.CheckedListBox1.CheckedItems.Cast(Of ItemData).Select(Function(i) CInt(i.s)))
            Click(frm, "ToolStripButton9_Click")
            Assert.Equal(es, Rows(frm.DGV_Analysis))
            Click(frm, "ToolStripButton10_Click")
            ' the TeltaFen tool: every impact, read from the rows of the TeltaFen workbooks
            frm.ToolStripComboBox1.SelectedIndex = 3
            Click(frm, "ToolStripButton11_Click")
            Click(frm, "ToolStripButton9_Click")
            answers.AllAnswered()
            ' the service, the habitat diversity (Shannon index of three habitats, a tenth or a fifth of the farm
            ' each: the strip's and the crop's two), the topsoil erosion, then six impacts that no shipped feature has
            Assert.Equal({"EX001 6000 100 0.12 0.691 1000 0 0 0 0 0 0", "EX002 4500 75 0.24 0.966 2000 0 0 0 0 0 0"}, Rows(frm.DGV_Analysis))
        End Using
        Using wb As New XLWorkbook(xlsx)
            Dim rows = wb.Worksheet(1).Rows(2, 3).Select(Function(r) String.Join(" ", r.Cells(1, 13).Select(Function(c) c.GetString()))).OrderBy(Function(r) r)
            Assert.Equal(es, rows)
        End Using
    End Sub
End Class
