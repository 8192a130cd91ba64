' Locates the current feature or group in the tree view, opens the whole-farm parameters wizard,
' saves land data, toggles autosave, opens the help contents page and builds an Excel entry
' template. Saving and export both use the shared status label and progress bar in the status
' strip and hide them again when finished. The template export reads names from the Parameters and
' Data Items tables of the database at efadb. It writes one row per name under a "Feature X"
' placeholder, sorts the sheet and freezes its header. It then hands the sheet to pick_list_sheet
' and data_validation_rules before saving. An exception anywhere in that export goes to
' export_failed, which quits Excel and resets the status strip.
Imports System.Data.OleDb
Imports System.IO
Imports DAO
Imports System.Data
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Imports WF = System.Windows.Forms
Imports ZaldeNor.Module1
Imports System.Math
Imports ZaldeNor.ExcelRoutines

Partial Public Class frmLandManager
    Inherits System.Windows.Forms.Form

    Public Sub find_item()
        
        ' There is nothing to search for when neither a feature nor a group is current.
        If IsNothing(current_feature) And IsNothing(current_group) Then Exit Sub
        Dim search As Object
        ' A current feature takes precedence over a current group.
        If IsNothing(current_feature) Then
            search = current_group
        Else
            search = current_feature
        End If

        Try
            Dim search_count As TreeNode()
            ' Nodes.Find matches node keys at every level because of True; selecting each match in
            ' turn leaves the last match selected.
            search_count = TreeView.Nodes.Find(search, True)
            For i = 0 To search_count.Length - 1
                TreeView.SelectedNode = search_count(i)
            Next
        Catch ex As Exception
            ' Any exception from the search, such as Find rejecting an empty key, falls back to
            ' selecting the first root node.
            TreeView.SelectedNode = TreeView.Nodes.Item(0)
        End Try

    End Sub

    Private Sub WholeFarmParametersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WholeFarmParametersToolStripMenuItem.Click
        If current_fmdb = "" Then
            MsgBox("Please open or create a new file before attempting to edit whole farm parameters.", MsgBoxStyle.Critical, "Cannot proceed")
            Exit Sub
        End If
        ' recalc_flag is cleared first so that only changes made while this dialog is open trigger
        ' a recalculation; edit_whole_farm is true only for the duration of the modal ShowDialog
        ' call.
        recalc_flag = False
        edit_whole_farm = True
        Dim editform As New frmWizard
        editform.ShowDialog()
        edit_whole_farm = False
        ' recalculate_impact_all runs once, after the wizard closes.
        If recalc_flag Then recalculate_impact_all()
        recalc_flag = False

    End Sub

    Private Sub WholeFarmParametersToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WholeFarmParametersToolStripMenuItem1.Click
        ' The second menu item reuses the first handler, including its check for an open file.
        WholeFarmParametersToolStripMenuItem_Click(sender, New System.EventArgs)
    End Sub

    Private Sub ToolStripButton10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton10.Click
        ' The toolbar button takes the same path as the Save menu item.
        SaveToolStripMenuItem1_Click(sender, New System.EventArgs)
    End Sub

    Private Sub SaveToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem1.Click
        manual_save()
    End Sub
    Public Sub manual_save()

        ToolStripProgressBar1.Value = 0
        ToolStripProgressBar1.Visible = True
        ToolStripStatusLabel2.Visible = True
        ToolStripStatusLabel2.Text = "Saving data..."
        Me.Refresh()
        Dim i As Object
        Dim j As Object
        Cursor.Current = Windows.Forms.Cursors.WaitCursor

        ' A nonzero current_feature_ID is saved as a single record, so the progress maximum is 1.
        ' Both this block and the group block run when both IDs are set.
        If Not IsNothing(current_feature_ID) And Not current_feature_ID = 0 Then
            ToolStripProgressBar1.Maximum = 1
            save_land_data_single(current_feature_ID, 0, 0)
            ToolStripProgressBar1.Value = 1
        End If

        If Not IsNothing(current_group_ID) And Not current_group_ID = 0 Then

            ' The grid stays hidden for the whole save loop and is shown again after it.
            DGV_Group.Visible = False

            ' The maximum is the last row index because j runs from 0 upward; for example, 5 rows
            ' give j = 0 to 4 and a maximum of 4.
            ToolStripProgressBar1.Maximum = DGV_Group.Rows.Count - 1
            j = -1
            Do

                j = j + 1
                i = j
                ' Each row's first cell value is passed with its row index.
                save_land_data_group(DGV_Group.Rows(j).Cells(0).Value, i, 0, 0)
                ' The exit test comes after the save, so the last row is saved but the bar is not
                ' advanced for it.
                If j = DGV_Group.Rows.Count - 1 Then Exit Do
                ToolStripProgressBar1.Value = j
                Me.Refresh()
            Loop
            DGV_Group.Visible = True

        End If
        Cursor.Current = Windows.Forms.Cursors.Default

        ToolStripProgressBar1.Visible = False
        ToolStripStatusLabel2.Visible = False
        ' Clearing saveflag marks the data as saved; the autosave toggle only saves when saveflag
        ' is 1.
        saveflag = 0
        report_display()

    End Sub

    Private Sub AutoSaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutoSaveToolStripMenuItem.Click
        ' The check state is flipped here by hand, and AutoSave mirrors it.
        AutoSaveToolStripMenuItem.Checked = Not AutoSaveToolStripMenuItem.Checked
        If AutoSaveToolStripMenuItem.Checked Then
            AutoSave = True
        Else
            AutoSave = False
        End If
        If AutoSave Then
            ' Switching autosave on first saves any pending changes, then disables both manual
            ' save controls; switching it off enables them again.
            If saveflag = 1 Then manual_save()
            SaveToolStripMenuItem1.Enabled = False
            ToolStripButton10.Enabled = False
        Else
            SaveToolStripMenuItem1.Enabled = True
            ToolStripButton10.Enabled = True
        End If
        ' The choice persists through SaveSetting under the product name's Settings section.
        SaveSetting(Application.ProductName, "Settings", "AutoSave", AutoSave)
    End Sub

    Private Sub ShowMeHelpCentreToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowMeHelpCentreToolStripMenuItem.Click
        Dim strFileName As Object = LAD_path & "\help\SM_contents1.htm"
        html_icon_key(0)
        Cursor.Current = Windows.Forms.Cursors.Default
        Dim proc As New Process()
        Dim si As New ProcessStartInfo(strFileName)
        ' Mono 6.8's shell execute never reaches its xdg-open fallback for a document ("Access denied"): name xdg-open.
        If Type.GetType("Mono.Runtime") IsNot Nothing Then si = New ProcessStartInfo("xdg-open", """" & si.FileName.Replace("\", "/") & """")
        ' Shell execution opens the .htm page in the system's default handler rather than running
        ' it.
        si.UseShellExecute = True

        si.WindowStyle = ProcessWindowStyle.Normal
        proc.StartInfo = si

        proc.Start()

    End Sub
   
    Public Sub export_excel_proforma()
        Dim strsql As String
    
        Dim db As DAO.Database
        Dim ws As DAO.DBEngine
        Dim result As Object = isInstalled(MSApplications.EXCEL)
        ' Export continues past a missing Excel install only when the user answers Yes.
        If result = False Then
            Dim reply As Object = MsgBox("MS Excel does not appear to be installed. This may result in error or you may not be able to open the file after export. Do you want to proceed?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "Export to MS Excel")
            If reply = MsgBoxResult.Cancel Or reply = MsgBoxResult.No Then Exit Sub
        End If
        Dim save1 As New System.Windows.Forms.SaveFileDialog()
        save1.Filter = "Excel Workbook|*.xlsx"

        save1.Title = "Save Excel Workbook"
        ' The dialog starts in the last export folder, or on the desktop when none is remembered
        ' yet.
        If lastpath = "" Then
            save1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Else
            save1.InitialDirectory = lastpath
        End If

        save1.FileName = ""
        If save1.ShowDialog() = WF.DialogResult.Cancel Then Exit Sub
        Dim export_proforma_file As Object
        Dim rs As DAO.Recordset
        Dim rec_count As Object
        Dim data_count As Object
        Dim active_sheet As Object
        ' An empty file name ends the export the same way as Cancel.
        If save1.FileName <> "" Then
            export_proforma_file = save1.FileName
        Else
            Exit Sub
        End If

        ToolStripStatusLabel2.Text = ""
        Cursor.Current = Cursors.WaitCursor
        ' The chosen folder is remembered and persisted as lastpath for the next dialog.
        lastpath = Path.GetDirectoryName(export_proforma_file)
        SaveSetting(Application.ProductName, "Settings", "lastpath", lastpath)

        ' Excel is created through COM before the Try block so that export_failed can quit it on
        ' any failure.
        Dim objExcel As Microsoft.Office.Interop.Excel.Application = CreateObject("Excel.Application")
        Try
        Dim objWorkBook As Microsoft.Office.Interop.Excel.Workbook
        Dim Worksheet As Microsoft.Office.Interop.Excel.Worksheet

        objWorkBook = objExcel.Workbooks.Add
        Worksheet = objWorkBook.Worksheets(1)
        ws = New DAO.DBEngine

        ' The farm data is read through DAO from the database at efadb.
        db = ws.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        strsql = "SELECT * from [Parameters]"
        rs = db.OpenRecordset(strsql)
        ' With no parameters the code jumps to close_db, so the empty workbook is still saved and
        ' success is reported.
        If rs.EOF = True Then
            rs.Close()
            GoTo close_db
        End If
        
        Worksheet.Cells(1, 1) = "Feature name"
        Worksheet.Cells(1, 2) = "Parameter name"
        Worksheet.Cells(1, 3) = "Data"

        Worksheet.Range(Worksheet.Cells(1, 1), Worksheet.Cells(1, 3)).Select()
        objExcel.Selection.Font.Bold = True

        ' DAO's RecordCount is only complete after moving to the last record, hence MoveLast
        ' before reading it and MoveFirst after.
        rs.MoveLast(0)
        rec_count = rs.RecordCount

        rs.MoveFirst()
        ToolStripStatusLabel2.Visible = True
        ToolStripStatusLabel2.Text = "Creating template..."
        ToolStripProgressBar1.Visible = True
        ToolStripProgressBar1.Value = 0
        ToolStripProgressBar1.Maximum = rec_count
        data_count = 0
        active_sheet = 0
        ' active_sheet counts records read and data_count counts rows written, and row data_count
        ' + 1 keeps row 1 for the headers; for example, 3 parameters fill rows 2 to 4.
        Do
            active_sheet = active_sheet + 1
            data_count = data_count + 1

            Worksheet.Cells((data_count + 1), 1) = "Feature X"
            Worksheet.Cells((data_count + 1), 2) = rs.Fields("Parameter name").Value
            Worksheet.Cells((data_count + 1), 3) = ""
            If active_sheet = rec_count Then Exit Do
            ToolStripProgressBar1.Value = active_sheet

            rs.MoveNext()

        Loop
        rs.Close()

        strsql = "SELECT * from [Data Items]"
        rs = db.OpenRecordset(strsql)
        If rs.EOF = True Then
            rs.Close()
            GoTo no_items
        End If
        rs.MoveLast(0)
        rec_count = rs.RecordCount
        rs.MoveFirst()

        ToolStripStatusLabel2.Text = "Creating template..."
        ToolStripProgressBar1.Value = 0
        ToolStripProgressBar1.Maximum = rec_count

        active_sheet = 0
        Do
            active_sheet = active_sheet + 1

            ' The "Name" data item gets no row, but it still counts in active_sheet so the loop
            ' ends at rec_count.
            If rs.Fields("Data Item Name").Value = "Name" Then GoTo skip_item

            data_count = data_count + 1

            Worksheet.Cells((data_count + 1), 1) = "Feature X"
            Worksheet.Cells((data_count + 1), 2) = rs.Fields("Data Item Name").Value
            Worksheet.Cells((data_count + 1), 3) = Nothing

skip_item:
            If active_sheet = rec_count Then Exit Do
            ToolStripProgressBar1.Value = active_sheet
            rs.MoveNext()
        Loop
        rs.Close()
no_items:

        ' After this increment data_count equals the last used row; for example, 3 parameters and
        ' 2 items give rows 2 to 6 and data_count goes from 5 to 6.
        data_count = data_count + 1

        ' Columns A and B fit their text, while column C gets a fixed width of 60 for entering
        ' data.
        Worksheet.Columns("A:B").Select()
        objExcel.Selection.EntireColumn.AutoFit()

        objExcel.Selection.VerticalAlignment = Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignTop
        objExcel.Selection.HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignLeft

        Worksheet.Columns("C:C").Select()
        objExcel.Selection.ColumnWidth = 60
        objExcel.Selection.VerticalAlignment = Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignTop
        objExcel.Selection.HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignLeft

        ' Rows are sorted by column A and then B below the header. Every column A value is
        ' "Feature X", so the order follows the names in B.
        objExcel.ActiveSheet.Sort.SortFields.Clear()
        objExcel.ActiveSheet.Sort.SortFields.Add(Key:=objExcel.Range("A2:A" & data_count), SortOn:=Microsoft.Office.Interop.Excel.XlSortOn.xlSortOnValues, Order:=Microsoft.Office.Interop.Excel.XlSortOrder.xlAscending, DataOption:=Microsoft.Office.Interop.Excel.XlSortDataOption.xlSortNormal)
        objExcel.ActiveSheet.Sort.SortFields.Add(Key:=objExcel.Range("B2:B" & data_count), SortOn:=Microsoft.Office.Interop.Excel.XlSortOn.xlSortOnValues, Order:=Microsoft.Office.Interop.Excel.XlSortOrder.xlAscending, DataOption:=Microsoft.Office.Interop.Excel.XlSortDataOption.xlSortNormal)

        With objExcel.ActiveSheet.Sort
            .SetRange(objExcel.Range("A1:C" & data_count))
            .Header = Microsoft.Office.Interop.Excel.XlYesNoGuess.xlYes
            .MatchCase = False
            .Orientation = Microsoft.Office.Interop.Excel.XlSortOrientation.xlSortColumns
            .SortMethod = Microsoft.Office.Interop.Excel.XlSortMethod.xlPinYin
            .Apply()
        End With

        ' The active cell is remembered before A2 is selected, so that freezing panes keeps row 1
        ' fixed. The window then scrolls back to the remembered cell's row.
        Dim t_rng As Object = objExcel.ActiveCell
        objExcel.Range("A2").Select()

        With objExcel.ActiveWindow
            .FreezePanes = False
            .ScrollRow = 1
            .ScrollColumn = 1
            .FreezePanes = True
            .ScrollRow = t_rng.Row
        End With

        ToolStripStatusLabel2.Text = "Formatting template (1/2)..."
        Me.Refresh()
        ' Both formatting routines receive the same workbook, sheet, last row and progress bar,
        ' and they run in this order.
        pick_list_sheet(objExcel, objWorkBook, Worksheet, data_count, ToolStripProgressBar1)
        ToolStripStatusLabel2.Text = "Formatting template (2/2)..."
        Me.Refresh()

        ToolStripProgressBar1.Value = 0
        data_validation_rules(objExcel, objWorkBook, Worksheet, data_count, ToolStripProgressBar1)

        objExcel.Range("A1").Select()
' This point is also reached straight from an empty Parameters table.
close_db:

        rs = Nothing
        db.Close()
        db = Nothing

        ' With alerts off, SaveAs overwrites an existing file without asking.
        objExcel.DisplayAlerts = False

        Worksheet.SaveAs(export_proforma_file)

        objExcel.Quit()
        Catch ex As Exception
            ' db may still be Nothing here if the failure came before OpenDatabase returned, and
            ' export_failed allows for that.
            export_failed(objExcel, db, "Template creation failed: " & ex.Message)
            Exit Sub
        End Try

        ToolStripStatusLabel2.Visible = False
        ToolStripProgressBar1.Visible = False
        ToolStripStatusLabel2.Text = ""
        Cursor.Current = Cursors.Default

        MsgBox("Template creation successful", MsgBoxStyle.Information, "Export to Excel")
    End Sub

    ''' <summary>
    ''' After a failed export to Excel: quits Excel without prompts, closes the farm database if it is
    ''' open, clears the status strip and tells the user why.
    ''' </summary>
    Private Sub export_failed(ByVal xlapp As Microsoft.Office.Interop.Excel.Application, ByVal db As DAO.Database, ByVal message As String)
        xlapp.DisplayAlerts = False
        xlapp.Quit()
        ' The database is closed only when it was opened, so a failure before OpenDatabase is
        ' handled too.
        If Not IsNothing(db) Then db.Close()
        ToolStripStatusLabel2.Visible = False
        ToolStripProgressBar1.Visible = False
        ToolStripStatusLabel2.Text = ""
        Cursor.Current = Cursors.Default
        MsgBox(message, MsgBoxStyle.Critical, "Export to Excel")
    End Sub

    
End Class
