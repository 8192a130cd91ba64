Imports ClosedXML.Excel

''' <summary>The program's Excel jobs, through the Excel stand-in, written to and read from real .xlsx files.</summary>
Public Class ExcelTests
    Public Sub New()
        UseShippedData()
    End Sub

    Private Shared Sub Click(form As Object, handler As String)
        form.GetType().GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, {Nothing, EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub The_land_managers_data_export_is_sorted_and_reads_back_through_its_import()
        current_fmdb = NewFarmFile()
        add_new_group()
        Dim gid = get_group_ID_from_name("New Group 1")
        add_new_land_withname(gid, "Zeta strip", 1, 1)
        add_new_land_withname(gid, "Alpha strip", 1, 1)
        ' the feature rows named as the land manager's grid saves them
        Dim db = New DAO.DBEngine().OpenDatabase(current_fmdb)
        Dim rs = db.OpenRecordset("SELECT * from [Data] where [Parameter ID] = -3")
        Do While Not rs.EOF
            rs.Edit()
            rs.Fields("Parameter name").Value = "Feature"
            rs.Update()
            rs.MoveNext()
        Loop
        db.Close()
        Dim xlsx = Path.ChangeExtension(current_fmdb, ".xlsx")
        Using lfm As New frmLandManager, answers As New Answers(xlsx.Replace("\", "/"), "No", "OK")
            Click(lfm, "ExportDataToExcelToolStripMenuItem_Click")
            answers.AllAnswered()
        End Using
        Using wb As New XLWorkbook(xlsx)
            Dim ws = wb.Worksheet(1)
            Dim names = ws.RangeUsed().Rows().Skip(1).Select(Function(r) r.Cell(1).GetString()).ToList()
            Assert.Equal("Feature name", ws.Cell(1, 1).GetString())
            Assert.Equal(names.OrderBy(Function(n) n).ToList(), names)
            Assert.Equal("Alpha strip", names.First)
            Assert.Equal("Zeta strip", names.Last)
        End Using

        ' the exported workbook read back by the land manager's own import (as batch processing runs it), into another farm file
        current_fmdb = NewFarmFile("imported")
        Using lfm As New frmLandManager
            lfm.excel_import(xlsx, 1, "")
        End Using
        For Each land In {"Alpha strip", "Zeta strip"}
            Dim lid = get_land_ID_from_name(land)
            Assert.Equal(1, CInt(get_land_feature_ID(lid)))
        Next
    End Sub

    <Fact>
    Public Sub The_input_template_offers_each_parameters_classes_and_is_read_back_by_the_import()
        current_fmdb = NewFarmFile()
        Dim xlsx = Path.ChangeExtension(current_fmdb, ".xlsx")
        Using lfm As New frmLandManager, answers As New Answers(xlsx.Replace("\", "/"), "OK")
            lfm.export_excel_proforma()
            answers.AllAnswered()
        End Using
        Using wb As New XLWorkbook(xlsx)
            Dim ws = wb.Worksheet(1)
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
        Dim rs = db.OpenRecordset("SELECT * from [Data] where [Land ID] = " & get_land_ID_from_name("Feature X") & " and [Parameter ID] = 1")
        Assert.Equal("Fine", rs.Fields("Value").Value)
        db.Close()
    End Sub
End Class
