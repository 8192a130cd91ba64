' Ranks features across several farm files and manages the saved rankings of the current file. The
' mass ranking walks ListBox4's farm files, gives each one the first file's ranking criteria, runs
' the ranking, and collects each feature's position into ExportGrid. It then writes that grid to
' an Excel workbook and opens it. The toolstrip handlers add, rename, delete and select rankings
' or clear their criteria, then refresh ToolStripComboBox1 through ranking_list_toolstrip. These
' routines share state: current_fmdb, current_ranking_ID and current_ranking decide which file and
' ranking the called routines act on.
Partial Public Class frmRankFeatures
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set True while a mass ranking runs. It is reset both when the save dialog is cancelled and
    ''' when the export finishes.
    ''' </summary>
    Public mass_rank As Boolean

    ''' <summary>
    ''' Mass ranking: builds one ExportGrid row per farm file in ListBox4, holding each feature
    ''' type's rank, then exports the grid to an .xlsx workbook and opens it.
    ''' </summary>
    Private Sub ToolStripButton7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton7.Click
        Dim p As Process
        Dim index As Integer
        Dim temp_item As Object

        Cursor.Current = Cursors.WaitCursor
        mass_rank = True
        ExportGrid.Columns.Clear()
        ExportGrid.Rows.Clear()
        ' Each column's name is a feature ID and its header is the readable type. Ranks are placed
        ' by looking up the column whose name equals the FID, so every FID that RankingGrid shows
        ' must match one of these names.
        ExportGrid.Columns.Add("13", "Agroforestry")
        ExportGrid.Columns.Add("18", "Catch crops or green cover")
        ExportGrid.Columns.Add("9", "Ditches")
        ExportGrid.Columns.Add("1", "Fallow land")
        ExportGrid.Columns.Add("3", "Hedges or wooded strips")
        ExportGrid.Columns.Add("4", "Isolated trees")
        ExportGrid.Columns.Add("7", "Land strips (adjacent/parallel to water)")
        ExportGrid.Columns.Add("25", "Land strips (other)")
        ExportGrid.Columns.Add("19", "Nitrogen fixing crops")
        ExportGrid.Columns.Add("8", "Ponds")
        ExportGrid.Columns.Add("16", "Short rotation coppice")
        ExportGrid.Columns.Add("2", "Terraces")
        ExportGrid.Columns.Add("10", "Traditional stone walls")
        ExportGrid.Columns.Add("5", "Trees in line")
        ExportGrid.Columns.Add("17", "Woodland")
        Dim temp_fid As Object
        Dim temp_row As Object
        Dim temp_ID As Object = Nothing
        Dim temp_ranking_ID As Object = Nothing
        Dim temp_text As Object = Nothing

        Dim temp_ID2 As Object
        ' The file chosen before the run is kept here and put back in current_fmdb once every
        ' listed file has been ranked.
        Dim temp_fmdb As Object = current_fmdb
        temp_ID2 = -1
        ' Items are read from index 0 upward and the loop stops after the last one, so ListBox4
        ' must hold at least one farm file.
        While True
            temp_ID2 += 1
            temp_text = ListBox4.Items(temp_ID2).ToString
            ToolStripStatusLabel2.Text = temp_text
            current_fmdb = temp_text
            ' The toolstrip is refilled from the file now in current_fmdb, and the ID of its
            ' selected item becomes the ranking that this file's weightings and settings are saved
            ' under.
            ranking_list_toolstrip(ToolStripComboBox1, 0)
            current_ranking_ID = CType(ToolStripComboBox1.SelectedItem, ItemData).s
            get_default_weightings()
            save_ranking_settings()
            save_ranking_weightings()
            If temp_ID2 = 0 Then  'saving of ranking criteria and initialisation only needs to be done once
                ' The first file and its ranking are the source. Each later file has its criteria
                ' for the selected ranking replaced by a copy of these.
                temp_ID = temp_text
                temp_ranking_ID = current_ranking_ID
            Else
                save_ranking_criteria_mass_rank(temp_ID, temp_ranking_ID)
            End If
            initialise_DGV_Single()
            load_whole_farm_parameter_classes()
            multiple_ranking_done = False
            ranking_done = False
            display_ranking(True)
            ' The loop body is empty, so this waits until multiple_ranking_done is set True by
            ' code outside this method.
            While multiple_ranking_done = False


            End While
            ExportGrid.Rows.Add()
            temp_row = ExportGrid.Rows.Count - 1
            temp_item = -1
            While True
                temp_item += 1
                ' Row order in RankingGrid is the rank. For example, if the third row holds FID 8,
                ' this file's row gets 3 in the Ponds column.
                temp_fid = RankingGrid.Rows(temp_item).Cells("FID").Value
                ExportGrid.Rows(temp_row).Cells(CStr(temp_fid)).Value = temp_item + 1
                If temp_item = RankingGrid.Rows.Count - 1 Then
                    Exit While
                End If
            End While
            If temp_ID2 = ListBox4.Items.Count - 1 Then
                Exit While
            End If
        End While
        current_fmdb = temp_fmdb
        '-----export to excel---------------------
        Dim oSaveFileDialog1 As New SaveFileDialog
        Dim heading
        Dim temp_file
        heading = ""

        oSaveFileDialog1.Filter = "Excel Workbook (*.xlsx)|*.xlsx"
        oSaveFileDialog1.FileName = "output.xlsx"
        ' Cancelling skips the Excel export and clears the mass-rank state. The ranks stay in
        ' ExportGrid.
        If oSaveFileDialog1.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
            Cursor.Current = Cursors.Default
            mass_rank = False
            Exit Sub
        End If
        temp_file = oSaveFileDialog1.FileName

        Dim objApp As Microsoft.Office.Interop.Excel.Application
        Dim objBook As Microsoft.Office.Interop.Excel.Workbook
        Dim objSheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim index1 As Integer
        Dim index2 As Integer
        Dim objCells As Object


        'start new excel export
        objApp = CreateObject("Excel.Application")
        objBook = objApp.Workbooks.Add
        objSheet = objBook.Worksheets(1)

        'output the column headings
        For index1 = 0 To ExportGrid.Columns.Count - 1
            ' Excel cells are 1-based. Row 1 takes the headers, and grid row index goes to sheet
            ' row index + 2.
            objSheet.Cells(1, index1 + 1) = ExportGrid.Columns(index1).HeaderText
        Next

        ' Process data rows
        For index = 0 To ExportGrid.Rows.Count - 1
            ' Process cells in each row
            For index2 = 0 To ExportGrid.Columns.Count - 1
                ' Assign value of cell to cell in Excel spreadsheet
                objSheet.Cells(index + 2, index2 + 1) = ExportGrid.Rows(index).Cells(index2).Value
            Next


        Next


        objSheet.Range(objSheet.Cells(1, 1), objSheet.Cells(1, ExportGrid.Columns.Count)).Select()
        objApp.Selection.Font.Bold = True
        With objApp.Selection.Interior
            .Pattern = Microsoft.Office.Interop.Excel.XlPattern.xlPatternSolid
            .PatternColorIndex = Microsoft.Office.Interop.Excel.XlPattern.xlPatternAutomatic
            .ThemeColor = Microsoft.Office.Interop.Excel.XlThemeColor.xlThemeColorDark1
            ' A negative tint darkens the white theme colour by about a quarter, giving the header
            ' row a grey fill.
            .TintAndShade = -0.249977111117893
            .PatternTintAndShade = 0
        End With

        ' Rows.Count + 1 so that the header row is included in the range.
        With objBook.Sheets(1).Range(objSheet.Cells(1, 1), objSheet.Cells(ExportGrid.Rows.Count + 1, ExportGrid.Columns.Count))
            .VerticalAlignment = Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignTop
        End With

        objBook.Sheets(1).Range(objSheet.Cells(1, 1), objSheet.Cells(ExportGrid.Rows.Count + 1, ExportGrid.Columns.Count)).Borders.LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous

        ' The active cell is captured before A2 is selected, so the window can scroll back to its
        ' row after the panes are frozen.
        objCells = objApp.ActiveCell

        objApp.Range("A2").Select()
        Dim objWindow As Microsoft.Office.Interop.Excel.Window = objApp.ActiveWindow

        ' With A2 selected and the view scrolled to the top-left, freezing keeps row 1 fixed on
        ' screen.
        objWindow.FreezePanes = False
        objWindow.ScrollRow = 1
        objWindow.ScrollColumn = 1
        objWindow.FreezePanes = True
        objWindow.ScrollRow = objCells.Row

        ' set the title rows for printing
        With objApp.ActiveSheet.PageSetup
            ' Repeats the heading row at the top of every printed page.
            .PrintTitleRows = "$1:$1"
            .PrintTitleColumns = ""
        End With

        With objApp.ActiveSheet.PageSetup
            .PrintArea = ""
        End With

        With objApp.ActiveSheet.PageSetup
            .CenterHeader = heading & ": " & DateTime.Today
            ' &P and &N are Excel header/footer codes for the current page number and the page
            ' count.
            .CenterFooter = "Page &P of &N"
        End With
        ' Stops Excel from asking for confirmation, so SaveAs overwrites an existing file of the
        ' same name without a prompt.
        objApp.DisplayAlerts = False
        'save the excel file
        objSheet.SaveAs(temp_file)
        objApp.Quit()

        Cursor.Current = Cursors.Default

        'display the excel file
        p = New Process()
        Dim psi As New ProcessStartInfo(temp_file)
        ' Mono 6.8's shell execute never reaches its xdg-open fallback for a document ("Access denied"): name xdg-open.
        If Type.GetType("Mono.Runtime") IsNot Nothing Then psi = New ProcessStartInfo("xdg-open", """" & psi.FileName.Replace("\", "/") & """")
        psi.UseShellExecute = True
        psi.WindowStyle = ProcessWindowStyle.Normal
        p.StartInfo = psi
        p.Start()
        p.Dispose()
        mass_rank = False
    End Sub

    ''' <summary>
    ''' Replaces the Criteria rows of current_ranking_ID in current_fmdb with those of ranking CR_ID
    ''' in the farm file rfile, copying TID, IID and Weight.
    ''' </summary>
    Sub save_ranking_criteria_mass_rank(ByVal rfile As Object, ByVal CR_ID As Object)
        Dim sqltext As String
        Dim sqltext2 As String
        Dim db As DAO.Database
        Dim db1 As DAO.Database
        Dim dbengine As DAO.DBEngine
        Dim dbengine1 As Object
        Dim temp_item As Object
        Dim temp_item2 As Object
        Dim temp_item3 As Object
        Dim rs As DAO.Recordset
        Dim rs2 As DAO.Recordset



        dbengine = New DAO.DBEngine
        dbengine1 = New DAO.DBEngine
        db = dbengine.OpenDatabase(current_fmdb, False, False)
        db1 = dbengine1.OpenDatabase(rfile, False, False)


        ' The recordset opened here is used twice: first to delete the old rows, then (through
        ' rs.AddNew) to write the copied ones.
        sqltext = "SELECT * from [Criteria] where [RID] = " & current_ranking_ID


        rs = db.OpenRecordset(sqltext)

        ' Deletion is skipped when the ranking has no criteria yet. MoveLast is needed before
        ' RecordCount gives the full number of rows.
        If rs.EOF = False Then
            rs.MoveLast()
            temp_item2 = rs.RecordCount
            rs.MoveFirst()
            For temp_item = 1 To temp_item2 Step 1
                rs.Delete()
                rs.MoveNext()
            Next
        End If
        sqltext2 = "SELECT * from [Criteria] where [RID] = " & CR_ID


        rs2 = db1.OpenRecordset(sqltext2)
        ' MoveLast also fills in RecordCount for this recordset. The source ranking must have at
        ' least one criterion row.
        rs2.MoveLast()
        temp_item3 = rs2.RecordCount
        rs2.MoveFirst()
        ' The number of rows copied is set by the count of ListBox2 items, not by the source
        ' recordset. The source therefore needs at least that many rows.
        temp_item2 = -1
        While True
            temp_item2 += 1
            rs.AddNew()
            ' Copied rows are keyed to this file's ranking ID, not to the source's CR_ID.
            rs.Fields("RID").Value = current_ranking_ID
            rs.Fields("TID").Value = rs2.Fields("TID").Value
            rs.Fields("IID").Value = rs2.Fields("IID").Value
            rs.Fields("Weight").Value = rs2.Fields("Weight").Value
            rs.Update(1, False)
            If temp_item2 = ListBox2.Items.Count - 1 Then
                Exit While
            End If
            rs2.MoveNext()

        End While


        rs2.Close()
        rs.Close()

        rs = Nothing
        rs2 = Nothing


        db.Close()
        db = Nothing

        db1.Close()
        db1 = Nothing
    End Sub

    Private Sub ToolStripComboBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox1.Click

    End Sub

    ''' <summary>
    ''' The selected saved ranking becomes the current one and is loaded with its criteria,
    ''' settings and results (also while the form loads, so a calculation uses the ranking shown).
    ''' </summary>
    Private Sub ToolStripComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox1.SelectedIndexChanged
        ' The handler can fire while the list is being cleared or refilled, when nothing is
        ' selected.
        If IsNothing(ToolStripComboBox1.SelectedItem) Then Exit Sub
        current_ranking = ToolStripComboBox1.SelectedItem.ToString
        current_ranking_ID = CType(ToolStripComboBox1.SelectedItem, ItemData).s
        ' Stored with SaveSetting so the same ranking can be chosen again in a later session.
        SaveSetting(Application.ProductName, "Settings", "current_ranking_ID", current_ranking_ID)
        load_ranking()
    End Sub

    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        'add a ranking: frmEditName stores the name and makes it current
        frmEditName_flag = 2
        Dim en As New frmEditName
        en.Text = ToolStripButton3.ToolTipText : en.Label1.Text = "Name of the new ranking:"
        If en.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        ' frmEditName has set current_ranking to the new name, so the new ranking's ID is looked
        ' up from that name.
        current_ranking_ID = get_rank_ID_from_name(current_ranking)
        local_LTOP = LTOP_criteria : local_FD = FDI_criteria
        ' The new ranking starts with default criteria and default weightings before the list is
        ' refreshed and the ranking is selected.
        setup_default_criteria(2)
        Call get_default_weightings()
        ranking_list_toolstrip(ToolStripComboBox1, current_ranking_ID)
    End Sub

    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
        'rename the current ranking
        frmEditName_flag = 4
        Dim en As New frmEditName
        ' The dialog opens prefilled with the current name. The ID does not change, so the list is
        ' refreshed and the same ranking is reselected.
        en.Text = ToolStripButton6.ToolTipText : en.Label1.Text = "New name of the ranking:" : en.TextBox1.Text = current_ranking
        If en.ShowDialog() = System.Windows.Forms.DialogResult.OK Then ranking_list_toolstrip(ToolStripComboBox1, current_ranking_ID)
    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        'delete the current ranking with its criteria, settings and results
        If MsgBox("Are you sure you want to delete the ranking " & current_ranking & "?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Delete") <> MsgBoxResult.Yes Then Exit Sub
        ' Removes the ranking's list entry together with its criteria, settings and stored
        ' results, all of which are keyed by RID.
        delete_ranking_rows({"Ranking List", "Criteria", "Ranking Settings", "Ranking"})
        ' Refreshes the list after the deletion so the toolstrip no longer shows the deleted
        ' ranking.
        ranking_list_toolstrip(ToolStripComboBox1, 0)
        'Create a ranking if none are left
        If ToolStripComboBox1.Items.Count = 0 Then
            create_initial_ranking()
            local_LTOP = LTOP_criteria : local_FD = FDI_criteria
            setup_default_criteria(2)
            Call get_default_weightings()
            ranking_list_toolstrip(ToolStripComboBox1, current_ranking_ID)
        End If
    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        'clear the list of criteria
        delete_ranking_rows({"Criteria"})
        Call criteria_list(ListBox2)
        ' Marks the previous ranking results as no longer matching the now-empty criteria list.
        ranking_done = False
        recalculate_report()        'prompt to rerank
    End Sub

    ''' <summary>Deletes the rows of the current ranking from each of the farm file's tables named.</summary>
    Sub delete_ranking_rows(ByVal tables As String())
        Dim DAODBEngine As New DAO.DBEngine
        Dim db As DAO.Database = DAODBEngine.OpenDatabase(current_fmdb, False, False)
        For Each t In tables
            ' The RID is passed as a query parameter rather than joined into the SQL text. Table
            ' names are concatenated, so callers pass only fixed table names.
            Dim qdf As DAO.QueryDef = db.CreateQueryDef("", "SELECT * from [" & t & "] where [RID] = [pRID]")
            qdf.Parameters("pRID").Value = current_ranking_ID
            Dim rs As DAO.Recordset = qdf.OpenRecordset()
            ' Do Until checks EOF first, so a table with no rows for the ranking is left
            ' untouched.
            Do Until rs.EOF
                rs.Delete()
                rs.MoveNext()
            Loop
            rs.Close()
        Next
        db.Close()
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        'list the criteria of the type chosen
        If skipflag = 1 Then Exit Sub
        Button1_Click(sender, e)
    End Sub

    Private Sub ToolStripLabel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripLabel1.Click
        'collapse or expand the criteria and options panel
        If ToolStripButton4.Visible Then ToolStripButton4_Click(sender, e) Else ToolStripButton5_Click(sender, e)
    End Sub
End Class
