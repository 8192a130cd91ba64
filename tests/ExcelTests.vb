''' <summary>The program's Excel jobs, through the Excel stand-in, written to and read from real .xlsx files.</summary>
Public Class ExcelTests
    ''' <summary>
    ''' UseShippedData runs again before every test, because xUnit builds a new instance for each
    ''' test.
    ''' </summary>
    Public Sub New()
        UseShippedData()
    End Sub

    ''' <summary>A farm file's [Data] rows, by land name, less the computed ones (-100, -101, -200, -201).</summary>
    Private Shared Function DataRows(fmdb As String) As List(Of String)
        ' get_land_name is given only an ID, so current_fmdb is pointed at fmdb first, and it
        ' stays pointed there afterwards.
        current_fmdb = fmdb
        Dim rows As New List(Of String)
        Dim db = New DAO.DBEngine().OpenDatabase(fmdb)
        ' This filter drops the four computed parameters and anything lower, but keeps the size
        ' rows such as -6, -5 and -4.
        Dim rs = db.OpenRecordset("SELECT * from [Data] where [Parameter ID] > -100")
        Do While Not rs.EOF
            ' Rows are keyed by land name rather than land ID, because an import into another file
            ' gives new IDs. Null fields join as empty text.
            rows.Add(String.Join("|", get_land_name(rs.Fields("Land ID").Value), rs.Fields("Parameter ID").Value, rs.Fields("Parameter name").Value, rs.Fields("Value ID").Value, rs.Fields("Value").Value))
            rs.MoveNext()
        Loop
        db.Close()
        ' Sorting makes the comparison independent of the record order in the file.
        rows.Sort()
        Return rows
    End Function

    ''' <summary>A workbook in the layout the export and the template write, as a user fills one in.</summary>
    Private Shared Sub SaveWorkbook(file As String, ParamArray rows As Object()())
        Using wb As New XLWorkbook()
            ' The header row goes to A1, and each inner array below it becomes one row, one
            ' element per cell.
            wb.AddWorksheet("Sheet1").Cell(1, 1).InsertData({New Object() {"Feature name", "Parameter name", "Data"}}.Concat(rows))
            wb.SaveAs(file)
        End Using
    End Sub

    <Fact>
    Public Sub The_land_managers_data_export_is_sorted_and_its_import_gives_a_new_farm_file_the_same_rows()
        ' These globals reach the export (its "0 Farm Data" rows), and the import later reads them
        ' back.
        current_MSID = 1 : farm_area = 40 : arable_area = 30
        current_fmdb = NewFarmFile()
        ' two lands, from a filled-in template
        Dim filled = Path.ChangeExtension(current_fmdb, ".xlsx"), xlsx = Path.Combine(Path.GetDirectoryName(filled), "export.xlsx")
        ' Zeta is listed before Alpha, so the export has to sort to pass.
        SaveWorkbook(filled, {"Zeta strip", "Feature", "Example buffer strip"}, {"Zeta strip", "Soil texture", "Fine"}, {"Alpha strip", "Feature", "Example wildflower patch"}, {"Alpha strip", "Length (m)", 120})
        Using lfm As New frmLandManager
            lfm.excel_import(filled, 1, "")
        End Using
        ' The rows the first import wrote, kept to compare after the round trip.
        Dim exported = DataRows(current_fmdb)
        Using lfm As New frmLandManager, answers As New Answers("No", xlsx.Replace("\", "/"), "Yes", "OK")
            lfm.Show()
            lfm.ExportDataToExcelToolStripMenuItem.PerformClick()
            answers.AllAnswered()
        End Using
        Using wb As New XLWorkbook(xlsx)
            Dim ws = wb.Worksheet(1)
            ' Column A of each used row below the header.
            Dim names = ws.RangeUsed().Rows().Skip(1).Select(Function(r) r.Cell(1).GetString()).ToList()
            Assert.Equal("Feature name", ws.Cell(1, 1).GetString())
            Assert.Equal(names.OrderBy(Function(n) n).ToList(), names)
            ' "0 Farm Data" sorts ahead of the land names because it starts with a digit.
            Assert.Equal("0 Farm Data", names.First)
            Assert.Equal("Zeta strip", names.Last)
        End Using

        ' the exported workbook imported from the window into another farm file, which it then reopens
        current_MSID = 0 : farm_area = 0 : arable_area = 0
        ' A separate file, with the globals zeroed, so member state and areas can only come from
        ' the workbook.
        current_fmdb = NewFarmFile("imported")
        Using lfm As New frmLandManager, answers As New Answers("No", "OK", xlsx.Replace("\", "/"), "Yes", "OK", "No")
            lfm.Show()
            lfm.ImportDataFromExcelToolStripMenuItem.PerformClick()
            answers.AllAnswered()
            ' The path is root, then first group, then its lands.
            Assert.Equal({"Alpha strip", "Zeta strip"}, lfm.TreeView.Nodes(0).Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).OrderBy(Function(n) n))
        End Using
        ' Member state 1 and areas 40 and 30 came back from the workbook.
        Assert.Equal("1 40 30", String.Join(" ", get_current_MSID(), get_farm_area(), get_arable_area()))
        ' The round trip gives the same rows, matched by land name, as the first file holds.
        Assert.Equal(exported, DataRows(current_fmdb))
    End Sub

    <Fact>
    Public Sub A_workbook_with_an_unknown_feature_name_stops_the_import_with_the_DAO_error_and_adds_nothing()
        current_fmdb = NewFarmFile()
        Dim xlsx = Path.ChangeExtension(current_fmdb, ".xlsx")
        SaveWorkbook(xlsx, {"Hedge", "Feature", "No such feature"})
        Using lfm As New frmLandManager, answers As New Answers("No", "OK", xlsx.Replace("\", "/"))
            lfm.Show()
            ' get_feature_ID_from_name reads the field of an empty recordset
            Dim e = Assert.Throws(Of InvalidOperationException)(Sub() lfm.ImportDataFromExcelToolStripMenuItem.PerformClick())
            ' The message is the DAO error, and the window lets it through unhandled.
            Assert.Equal("No current record.", e.Message)
            answers.AllAnswered()
        End Using
        ' The error stops the import before any feature is stored.
        Assert.Equal(0, CInt(get_number_of_features()))
    End Sub

    <Fact>
    Public Sub Batch_option_I_makes_a_farm_file_with_its_lands_from_each_workbook_of_the_input_folder()
        current_fmdb = NewFarmFile()
        Dim folder = Path.Combine(Path.GetDirectoryName(current_fmdb), "in")
        Directory.CreateDirectory(folder)
        For Each farm In {"North", "South"}
            SaveWorkbook(Path.Combine(folder, farm & ".xlsx"), {farm & " hedge", "Feature", "Example buffer strip"}, {farm & " hedge", "Length (m)", 100})
        Next
        ' The batch saves its option in the registry under this product name. The stored value is
        ' read first and written back after the run, so the test leaves the setting as it found
        ' it.
        Dim product = "SOLVAVO Calculator", stored = GetSetting(product, "Settings", "batch_option", "0")
        ' areas not set: not now; the batch's end; the same question for the file open before, which Close reopens
        Using lfm As New frmLandManager, answers As New Answers("No", "OK", "No")
            lfm.Show()
            lfm.ToolStripButton16.PerformClick()
            ' in a window narrower than the hub's strip, its last buttons (frmImpTemp) go to the strip's overflow menu
            lfm.WindowState = FormWindowState.Normal : lfm.Width = 500
            Assert.Equal(ToolStripItemPlacement.Overflow, lfm.ToolStripButton17.Placement)
            lfm.ToolStripComboBox5.SelectedIndex = 0 ' Stage I only
            in_Folder = folder ' as the input folder's Browse sets it
            lfm.ToolStripButton13.PerformClick()
            lfm.ToolStripButton12.PerformClick()
            answers.AllAnswered()
            Assert.False(lfm.Panel2.Visible)
            ' The panel is closed, and the status bar names farm.solvavo in the input folder's
            ' parent, the directory where NewFarmFile made the file.
            Assert.Equal(Path.Combine(Path.GetDirectoryName(folder), "farm.solvavo"), lfm.ToolStripStatusLabel1.Text)
        End Using
        SaveSetting(product, "Settings", "batch_option", stored)
        For Each farm In {"North", "South"}
            current_fmdb = Path.Combine(folder, farm & ".solvavo")
            ' Each workbook gives a .solvavo file of the same name in the input folder, and its
            ' hedge's feature ID is 1, the ID the feature name in the workbook resolves to.
            Assert.Equal(1, CInt(get_land_feature_ID(get_land_ID_from_name(farm & " hedge"))))
        Next
    End Sub

    ''' <summary>With 'Single input file', one workbook holds every farm (column A): one farm file each.</summary>
    <Fact>
    Public Sub Batch_option_I_makes_a_farm_file_for_each_farm_of_a_single_input_file()
        current_fmdb = NewFarmFile()
        Dim folder = Path.Combine(Path.GetDirectoryName(current_fmdb), "in")
        Directory.CreateDirectory(folder)
        Dim farms = {"North", "Middle", "South"}
        ' Each row carries its farm name in column A ahead of the usual three columns, so the
        ' whole workbook is shifted one column to the right.
        SaveWorkbook(Path.Combine(folder, "farms.xlsx"), farms.Select(Function(farm) New Object() {farm, farm & " hedge", "Feature", "Example buffer strip"}).ToArray())
        Dim product = "SOLVAVO Calculator", stored = GetSetting(product, "Settings", "batch_option", "0")
        Using lfm As New frmLandManager, answers As New Answers("No", "OK", "No")
            lfm.Show()
            lfm.ToolStripButton16.PerformClick()
            lfm.ToolStripComboBox5.SelectedIndex = 0 ' Stage I only
            lfm.DGV_Options.Rows(9).Cells(1).Value = "Yes" ' Single input file
            in_Folder = folder
            lfm.ToolStripButton13.PerformClick()
            lfm.ToolStripButton12.PerformClick()
            answers.AllAnswered()
        End Using
        SaveSetting(product, "Settings", "batch_option", stored)
        For Each farm In farms
            ' The output files are named after the column A values, not after the workbook.
            current_fmdb = Path.Combine(folder, farm & ".solvavo")
            Assert.Equal(1, CInt(get_land_feature_ID(get_land_ID_from_name(farm & " hedge"))))
        Next
    End Sub

    <Fact>
    Public Sub Batch_stage_II_recalculates_a_farm_file_of_the_input_folder_with_its_own_member_state_and_areas()
        current_MSID = 1 : farm_area = 40 : arable_area = 30
        Dim fmdb = NewFarmFile()
        current_fmdb = fmdb
        add_new_group()
        add_new_land_withname(get_group_ID_from_name("New Group 1"), "Strip", 1, 1)
        ' With current_fmdb empty and the globals zeroed, the values checked at the end can only
        ' come from the file the batch opens.
        current_fmdb = "" : current_MSID = 0 : farm_area = 0 : arable_area = 0
        Dim product = "SOLVAVO Calculator", stored = GetSetting(product, "Settings", "batch_option", "0")
        Using lfm As New frmLandManager, answers As New Answers("OK")
            lfm.Show()
            lfm.ToolStripButton16.PerformClick()
            lfm.ToolStripComboBox5.SelectedIndex = 2 ' Stage II only
            in_Folder = Path.GetDirectoryName(fmdb) ' as the input folder's Browse sets it
            lfm.ToolStripButton13.PerformClick()
            answers.AllAnswered()
        End Using
        SaveSetting(product, "Settings", "batch_option", stored)
        current_fmdb = fmdb
        ' After Stage II, the file still reports member state 1 and areas 40 and 30.
        Assert.Equal("1 40 30", String.Join(" ", get_current_MSID(), get_farm_area(), get_arable_area()))
    End Sub

    <Fact>
    Public Sub The_input_template_offers_each_parameters_classes_and_is_read_back_by_the_import()
        current_fmdb = NewFarmFile()
        Dim xlsx = Path.ChangeExtension(current_fmdb, ".xlsx")
        Using lfm As New frmLandManager, answers As New Answers(xlsx.Replace("\", "/"), "OK")
            ' The template is written without showing the window; the queued path answers its save
            ' dialog.
            lfm.CreateExcelInputFileToolStripMenuItem.PerformClick()
            answers.AllAnswered()
        End Using
        Using wb As New XLWorkbook(xlsx)
            Dim ws = wb.Worksheet(1)
            ' The rows from row 2 down to the first empty cell in column A are the template's
            ' parameter rows, each for the land "Feature X".
            Dim rows = ws.Rows(2, 100).TakeWhile(Function(r) Not r.Cell(1).IsEmpty()).ToList()
            Assert.All(rows, Sub(r) Assert.Equal("Feature X", r.Cell(1).GetString()))
            Dim soil = rows.Single(Function(r) r.Cell(2).GetString() = "Soil texture").Cell(3)
            ' the data cell offers the parameter's classes; a user picks the last and saves the workbook
            Dim classes = ws.Range(soil.GetDataValidation().Value).Cells().Select(Function(c) c.GetString()).ToList()
            Assert.Equal({"Coarse", "Medium", "Fine"}, classes)
            soil.Value = classes.Last
            wb.Save()
        End Using
        Using lfm As New frmLandManager
            lfm.excel_import(xlsx, 1, "")
        End Using
        Dim db = New DAO.DBEngine().OpenDatabase(current_fmdb)
        ' Parameter 1 is the "Soil texture" row, and its chosen class comes back as text in the
        ' Value field.
        Dim rs = db.OpenRecordset("SELECT * from [Data] where [Land ID] = " & get_land_ID_from_name("Feature X") & " and [Parameter ID] = 1")
        Assert.Equal("Fine", rs.Fields("Value").Value)
        db.Close()
    End Sub
End Class
