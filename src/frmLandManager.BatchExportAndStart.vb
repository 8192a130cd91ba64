' Copies the form's ExportGrid into a new Excel workbook, formats and page-sets it, and saves it
' to a given path. It also runs the batch processing hub. The toolbar start button reads the
' chosen batch option and the options grid, checks the needed folders, and sets the shared flags
' Batch_Running, STOP_Batch, batch_overwrite and TeltaFen_Mode. It then calls one batch routine
' and restores the mode afterwards. The option combo box saves the user's choice and rebuilds the
' options grid for it.
Imports System.Data
Imports System.Data.DataRowExtensions
Imports System.Data.OleDb
Imports System.IO
Imports System.Math
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Runtime.InteropServices.Marshal
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class frmLandManager
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' sfile is the full path handed to SaveAs. tp chooses the title text for the printed page
    ''' header and turns on the extra formatting used for impact data (tp = 10).
    ''' </summary>
    Public Sub batch_excel_export(ByVal sfile, ByVal tp)


        'export grid to excel and add proforma info in new workbook

        Dim advce As Object = ""
        
        ' A tp outside 1 to 10 leaves advce empty, so the page header then reads ": " followed by
        ' the date.
        If tp = 1 Then advce = "SOLVAVO Assessment"
        If tp = 2 Then advce = "Feature parameters"
        If tp = 3 Then advce = "Feature summary - whole farm"
        If tp = 4 Then advce = "Feature summary - group"
        If tp = 5 Then advce = "Whole farm parameters"
        If tp = 6 Then advce = "Feature summary"
        If tp = 7 Then advce = "SOLVAVO Assessment (detailed)"
        If tp = 8 Then advce = "All SOLVAVO Assessments"
        If tp = 9 Then advce = "All SOLVAVO Assessments (detailed)"
        If tp = 10 Then advce = "Impact data"

        ' A separate Excel instance is started on each call and closed by Quit at the end.
        Dim ExcelApp As New Excel.Application

        Dim ExcelWkBk As Excel.Workbook = ExcelApp.Workbooks.Add

        Dim ExcelWkSht As Excel.Worksheet = ExcelWkBk.Worksheets(1)

        'copy selected grid to new workbook
        For MyColumn As Integer = 0 To ExportGrid.Columns.Count - 1

            ' Grid columns are 0-based and Excel cells are 1-based, so grid column 0 lands in
            ' Excel column 1 of the header row.
            ExcelWkSht.Cells(1, MyColumn + 1) = ExportGrid.Columns.Item(MyColumn).HeaderText

        Next

        For MyRow As Integer = 0 To ExportGrid.Rows.Count - 1

            For MyColumn As Integer = 0 To ExportGrid.Columns.Count - 1

                ' Row 1 holds the headers, so grid row MyRow is written to Excel row MyRow + 2;
                ' for example, grid row 0 goes to row 2.
                ExcelWkSht.Cells(MyRow + 2, MyColumn + 1) = ExportGrid.Rows(MyRow).Cells(MyColumn).Value

                If tp = 10 Then

                    If MyColumn = 0 Then
                        ' In impact data, a first cell reading one of these three section names
                        ' marks a section heading row, and that whole row is made bold.
                        If ExportGrid.Rows(MyRow).Cells(MyColumn).Value = "Ecosystem Services" Or ExportGrid.Rows(MyRow).Cells(MyColumn).Value = "Biodiversity" Or ExportGrid.Rows(MyRow).Cells(MyColumn).Value = "Management" Then
                            ' The range runs from the current cell to the last grid column of the
                            ' same Excel row, so the full width of the heading row is selected.
                            ExcelWkSht.Range(ExcelWkSht.Cells(MyRow + 2, MyColumn + 1), ExcelWkSht.Cells(MyRow + 2, ExportGrid.Columns.Count)).Select()
                            With ExcelApp.Selection.Font
                                .Bold = True
                            End With
                        End If

                    End If

                End If
            Next

        Next

        'header
        ExcelWkSht.Range(ExcelWkSht.Cells(1, 1), ExcelWkSht.Cells(1, ExportGrid.Columns.Count)).Select()

        ' Selection still points at the header range chosen just above, so the bold and fill below
        ' apply to row 1 only and must follow that Select.
        With ExcelApp.Selection.Font
            .Bold = True
        End With


        ' The header gets a solid fill of the light theme colour, darkened by a negative tint of
        ' about 25 percent to give a grey band.
        With ExcelApp.Selection.Interior
            .Pattern = Excel.XlPattern.xlPatternSolid
            .PatternColorIndex = Excel.XlPattern.xlPatternAutomatic
            .ThemeColor = Excel.XlThemeColor.xlThemeColorDark1
            .TintAndShade = -0.249977111117893
            .PatternTintAndShade = 0
        End With

        'column width etc
        If tp = 10 Then
            ' For impact data, column A gets a fixed width of 50 and wraps its text, so long
            ' descriptions grow downward instead of widening the sheet.
            ExcelWkSht.Columns("A").Select()

            ExcelApp.Selection.ColumnWidth = 50

            ExcelWkBk.Sheets(1).Range("A:A").WrapText = True

            ' This autofit range starts at row 2, so the header texts play no part in the sizing
            ' here.
            ExcelWkBk.Sheets(1).Range(ExcelWkSht.Cells(2, 1), ExcelWkSht.Cells(ExportGrid.Rows.Count + 1, ExportGrid.Columns.Count)).Select()

            ExcelApp.Selection.EntireColumn.AutoFit()

        Else
            ' For every other export type, header and data rows are both included, so column
            ' widths also fit the header text.
            ExcelWkBk.Sheets(1).Range(ExcelWkSht.Cells(1, 1), ExcelWkSht.Cells(ExportGrid.Rows.Count + 1, ExportGrid.Columns.Count)).Select()
            ExcelApp.Selection.EntireColumn.AutoFit()
        End If

        ' The last used row is ExportGrid.Rows.Count + 1 because of the header row; for example,
        ' 10 grid rows fill A1 down to row 11.
        ExcelWkBk.Sheets(1).Range(ExcelWkSht.Cells(1, 1), ExcelWkSht.Cells(ExportGrid.Rows.Count + 1, ExportGrid.Columns.Count)).VerticalAlignment = Excel.XlVAlign.xlVAlignTop

        ExcelWkBk.Sheets(1).Range(ExcelWkSht.Cells(1, 1), ExcelWkSht.Cells(ExportGrid.Rows.Count + 1, ExportGrid.Columns.Count)).Borders.LineStyle = Excel.XlLineStyle.xlContinuous
       

        Dim sActiveCell As Object

        ' The active cell is stored before A2 is selected, so its row can be used to restore the
        ' scroll position after the panes are frozen.
        sActiveCell = ExcelApp.ActiveCell
        ExcelApp.Range("A2").Select()

        ' Scrolling back to row 1 and column 1 before freezing makes the split land just above A2,
        ' which freezes only the header row.
        With ExcelApp.ActiveWindow
            .FreezePanes = False
            .ScrollRow = 1
            .ScrollColumn = 1
            .FreezePanes = True
            .ScrollRow = sActiveCell.Row
        End With


        ' Row 1 is repeated as a title row on every printed page.
        With ExcelApp.ActiveSheet.PageSetup
            .PrintTitleRows = "$1:$1"
            .PrintTitleColumns = ""
        End With

        With ExcelApp.ActiveSheet.PageSetup
            .PrintArea = ""
        End With

        With ExcelApp.ActiveSheet.PageSetup
            ' The date is joined as text, so its format follows the current culture.
            .CenterHeader = advce & ": " & DateTime.Today
        End With

        With ExcelApp.ActiveSheet.PageSetup
            ' &P and &N are Excel header codes for the current page number and the total page
            ' count.
            .CenterFooter = "Page &P of &N"
        End With

        ' With alerts off, SaveAs does not stop to ask before overwriting an existing file, and
        ' Quit does not prompt to save.
        ExcelApp.DisplayAlerts = False    ' Disable alert before saving

        ExcelWkSht.SaveAs(sfile)

        ExcelApp.Quit()

    End Sub

    ''' <summary>
    ''' Batch_Running stops a second run from starting while one is already in progress.
    ''' </summary>
    Private Sub ToolStripButton13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton13.Click
        'BATCH PROCESS
        If Batch_Running Then
            MsgBox("Batch processing is still running." & vbCrLf & vbCrLf & _
                   "Click on the Stop button to halt the process.", MsgBoxStyle.Critical, "Cannot proceed")
            Exit Sub
        End If

        'proceed with batch processing to Excel export
        Batch_Running = True
        Dim var, var2, var4, var5 As Object
        ' EndEdit commits a cell that is still being edited, so the values read from DGV_Options
        ' below are the ones the user just entered.
        DGV_Options.EndEdit() 'close off so value can be registered
        ' The .s code of the selected item (0 to 5) picks which batch routine runs below.
        var = DirectCast(ToolStripComboBox5.SelectedItem, ItemData).s
        ' Row 4 holds the overwrite choice; only the exact text "Yes" turns overwrite on.
        var2 = DGV_Options.Item(1, 4).Value
        STOP_Batch = False

        If var2 = "Yes" Then
            batch_overwrite = True
        Else
            batch_overwrite = False
        End If

        ' The current mode is kept in var4 so it can be restored on every exit path; the mode
        ' chosen in row 7 applies to this run only.
        var4 = TeltaFen_Mode
        var5 = DGV_Options.Item(1, 7).Value

        ' Any other text leaves TeltaFen_Mode unchanged.
        If var5 = "SOLVAVO only (TeltaFen Off)" Then
            TeltaFen_Mode = 0
        ElseIf var5 = "TeltaFen & SOLVAVO" Then
            TeltaFen_Mode = 1
        ElseIf var5 = "TeltaFen only (SOLVAVO Off)" Then
            TeltaFen_Mode = 2
        End If

        ' Each option checks the folders it needs. On failure it clears both flags and restores
        ' the mode before leaving. Options 0 and 1 both call batch_process_I, passing 1 or 2.
        If var = 0 Then 'full batch process - Part I only
            If Not Directory.Exists(in_Folder) Then
                MsgBox("The input folder has not been defined or does not exist." & vbCrLf & vbCrLf & _
                   "Please select a folder.", MsgBoxStyle.Critical, "Cannot proceed")
                Batch_Running = False
                STOP_Batch = False
                TeltaFen_Mode = var4
                Exit Sub
            End If

            batch_process_I(1)

        End If

        If var = 1 Then 'full batch process - Part I & II
            If Not Directory.Exists(in_Folder) Then
                MsgBox("The input folder has not been defined or does not exist." & vbCrLf & vbCrLf & _
                   "Please select a folder.", MsgBoxStyle.Critical, "Cannot proceed")
                Batch_Running = False
                STOP_Batch = False
                TeltaFen_Mode = var4
                Exit Sub
            End If
            batch_process_I(2)

        End If

        If var = 2 Then 'Part II only
            If Not Directory.Exists(in_Folder) Then
                MsgBox("The input folder has not been defined or does not exist." & vbCrLf & vbCrLf & _
                   "Please select a folder.", MsgBoxStyle.Critical, "Cannot proceed")
                Batch_Running = False
                STOP_Batch = False
                TeltaFen_Mode = var4
                Exit Sub
            End If

            batch_process_II_only()

        End If

        ' Options 3 and 5 need both the input and the output folder; option 4 needs only the
        ' output folder.
        If var = 3 Then 'full batch process - Part II & III
            If Not Directory.Exists(in_Folder) Then
                MsgBox("The input folder has not been defined or does not exist." & vbCrLf & vbCrLf & _
                   "Please select a folder.", MsgBoxStyle.Critical, "Cannot proceed")
                Batch_Running = False
                STOP_Batch = False
                TeltaFen_Mode = var4
                Exit Sub
            End If

            If Not Directory.Exists(out_Folder) Then
                MsgBox("The ouput folder has not been defined or does not exist." & vbCrLf & vbCrLf & _
                   "Please select a folder.", MsgBoxStyle.Critical, "Cannot proceed")
                Batch_Running = False
                STOP_Batch = False
                TeltaFen_Mode = var4
                Exit Sub
            End If

            batch_process_II_III()

        End If

        If var = 4 Then 'Part III only
            If Not Directory.Exists(out_Folder) Then
                MsgBox("The ouput folder has not been defined or does not exist." & vbCrLf & vbCrLf & _
                   "Please select a folder.", MsgBoxStyle.Critical, "Cannot proceed")
                Batch_Running = False
                STOP_Batch = False
                TeltaFen_Mode = var4
                Exit Sub
            End If

            batch_process_III_only()

        End If

        If var = 5 Then 'full batch process - Part I-III 'not needed anymore
            If Not Directory.Exists(in_Folder) Then
                MsgBox("The input folder has not been defined or does not exist." & vbCrLf & vbCrLf & _
                   "Please select a folder.", MsgBoxStyle.Critical, "Cannot proceed")
                Batch_Running = False
                STOP_Batch = False
                TeltaFen_Mode = var4
                Exit Sub
            End If

            If Not Directory.Exists(out_Folder) Then
                MsgBox("The ouput folder has not been defined or does not exist." & vbCrLf & vbCrLf & _
                   "Please select a folder.", MsgBoxStyle.Critical, "Cannot proceed")
                Batch_Running = False
                STOP_Batch = False
                TeltaFen_Mode = var4
                Exit Sub
            End If

            batch_process_I_to_III()

        End If
        ' This point is reached after any of the routines returns, or when var matches no option.
        ' In both cases the mode is restored and the running flag is cleared.
        TeltaFen_Mode = var4
        Batch_Running = False

    End Sub

    ''' <summary>
    ''' Builds the options grid for the current selection and remembers current_fmdb in
    ''' fmdb_before_batch. It then hides the menu and lets Panel2 fill the form.
    ''' </summary>
    Public Sub show_batch_processing_hub()
        Dim idx = DirectCast(ToolStripComboBox5.SelectedItem, ItemData).s
        setup_BP_DGV_Options(idx)
        fmdb_before_batch = current_fmdb
        MenuStrip.Visible = False

        Panel2.Dock = DockStyle.Fill
        Panel2.Visible = True

    End Sub

    Private Sub BatchProcessToolStripMenuItem_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BatchProcessToolStripMenuItem.Click
        'called from main menu
        show_batch_processing_hub()

    End Sub

    Private Sub CreateExcelInputFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateExcelInputFileToolStripMenuItem.Click
        export_excel_proforma()
    End Sub

    ''' <summary>
    ''' Counts n up to 17446 and then shows a message; it has no other effect.
    ''' </summary>
    Private Sub TEST_silent_create_feature()
        Dim n As Object = 0
        Do
            n = n + 1
            If n = 17446 Then Exit Do

        Loop

        MsgBox("Done")

    End Sub

    ''' <summary>
    ''' When skipflag is 1, the handler returns without saving or rebuilding anything.
    ''' </summary>
    Private Sub ToolStripComboBox5_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox5.SelectedIndexChanged
        'selected filter option in Combobox

        If skipflag = 1 Then Exit Sub


        Dim var
        var = DirectCast(ToolStripComboBox5.SelectedItem, ItemData).s

        ' SaveSetting stores the option under the product name in the user's VB program settings,
        ' so the choice is kept between sessions.
        SaveSetting(Application.ProductName, "Settings", "batch_option", var)

        setup_BP_DGV_Options(var)

    End Sub

    ''' <summary>
    ''' After each completed load, the page's ContextMenuShowing event is attached to
    ''' WebContextMenuShowing.
    ''' </summary>
    Private Sub WebBrowser4_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser4.DocumentCompleted
        'context menu
        AddHandler WebBrowser4.Document.ContextMenuShowing, AddressOf WebContextMenuShowing
    End Sub

End Class
