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
    Public Sub The_land_managers_data_export_is_sorted_by_feature_and_parameter()
        current_fmdb = NewFarmFile()
        add_new_group()
        Dim gid = get_group_ID_from_name("New Group 1")
        add_new_land_withname(gid, "Zeta strip", 1, 1)
        add_new_land_withname(gid, "Alpha strip", 1, 1)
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
    End Sub
End Class
