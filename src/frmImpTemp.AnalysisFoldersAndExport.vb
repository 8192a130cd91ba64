' Handles the analysis form's toolbar and menu actions: choosing the tool, which refills the
' outputs checklist; checking or clearing that checklist; toggling options kept with SaveSetting;
' picking one or two input folders; listing files in the first folder; and writing the analysis
' grid to an Excel workbook. Three pieces of shared state link the handlers. The checklist, folder
' and export handlers test routine_running before doing anything, and the export sets it for its
' duration and clears it in a Finally block. current_TID is re-read from the combo box, and
' lastpath is updated by the folder pickers and the export and later used as the save dialog's
' start folder.
Imports System.IO

Partial Public Class frmImpTemp
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The tool id comes from the selected ItemData's s field: id 4 fills CheckedListBox1 through
    ''' the TeltaFen routine, and any other id fills it through the impacts routine.
    ''' </summary>
    Private Sub ToolStripComboBox1_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ToolStripComboBox1.SelectedIndexChanged
        'changes outputs list depending on tool selection
        current_TID = CType(ToolStripComboBox1.SelectedItem, ItemData).s
        If current_TID = 4 Then
            TeltaFen_impacts_CheckedListBox(CheckedListBox1, "")
        Else
            impacts_list_checklistbox(CheckedListBox1, "", False)
        End If
    End Sub
    ''' <summary>
    ''' tp is a GetFiles search pattern applied to analysis_Folder_1 only; for example "*.csv" lists
    ''' each matching file name, and the status label then reads "Number of files: " followed by the
    ''' count.
    ''' </summary>
    Public Sub out_file_list(tp)
        Dim di As IO.DirectoryInfo = New IO.DirectoryInfo(analysis_Folder_1)
        Dim aryFi As IO.FileInfo() = di.GetFiles(tp)
        Dim fi As IO.FileInfo
        ' Clearing first means the list shows only the latest call's files, not an accumulation.
        OutListBox.Items.Clear()
        For Each fi In aryFi
            ' Mono's FileInfo.ToString gives the full path where .NET Framework's gives the name found, which the
            ' readers join to the folder: the list holds the name.
            OutListBox.Items.Add(fi.Name)
        Next
        ToolStripStatusLabel1.Text = "Number of files: " & OutListBox.Items.Count
    End Sub
    Private Sub ToolStripButton11_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton11.Click
        'selects all checklist items
        Dim dummy, dummystring
        If routine_running Then
            MsgBox("Please wait for the current process to complete.", MsgBoxStyle.Critical, "Cannot proceed")
        Else
            ' The tool id is re-read here rather than relying on the last selection change, so
            ' select-all follows the combo box as it stands now.
            current_TID = CType(ToolStripComboBox1.SelectedItem, ItemData).s
            ' Ids other than 4 and 1 match neither branch and leave the checklist unchanged.
            If current_TID = 4 Then
                'TeltaFen data
                dummy = -1
                ' Checks each item by index, from 0 up to the last index.
                Do
                    dummy = dummy + 1
                    CheckedListBox1.SetItemCheckState(dummy, CheckState.Checked)
                Loop Until dummy = CheckedListBox1.Items.Count - 1
            ElseIf current_TID = 1 Then
                'EcIMPACT data
                dummy = -1
                ' For id 1, only items whose ItemData.s equals one of the five values below are
                ' checked, and the rest keep their current state.
                Do
                    dummy = dummy + 1
                    dummystring = CType(CheckedListBox1.Items(dummy), ItemData).s
                    If dummystring = 29 Then CheckedListBox1.SetItemCheckState(dummy, CheckState.Checked)
                    If dummystring = 40 Then CheckedListBox1.SetItemCheckState(dummy, CheckState.Checked)
                    If dummystring = 52 Then CheckedListBox1.SetItemCheckState(dummy, CheckState.Checked)
                    If dummystring = 60 Then CheckedListBox1.SetItemCheckState(dummy, CheckState.Checked)
                    If dummystring = 68 Then CheckedListBox1.SetItemCheckState(dummy, CheckState.Checked)
                Loop Until dummy = CheckedListBox1.Items.Count - 1
            End If
        End If
    End Sub
    Private Sub ToolStripButton12_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton12.Click
        'clears all checklist items
        If routine_running Then
            MsgBox("Please wait for the current process to complete.", MsgBoxStyle.Critical, "Cannot proceed")
        Else
            ' Clearing ignores the tool id and unchecks every item, whatever tool is selected.
            For dummy = 0 To CheckedListBox1.Items.Count - 1
                CheckedListBox1.SetItemCheckState(dummy, CheckState.Unchecked)
            Next
        End If
    End Sub
    ''' <summary>
    ''' The analysis options are check items kept in the registry under their own names, as Load
    ''' reads them.
    ''' </summary>
    Private Sub CalculateAreaIndexToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CalculateAreaIndexToolStripMenuItem.Click
        CalculateAreaIndexToolStripMenuItem.Checked = Not CalculateAreaIndexToolStripMenuItem.Checked
        ' Toggling and then saving keeps the menu check and the stored setting in step; CStr of a
        ' Boolean stores "True" or "False".
        SaveSetting(Application.ProductName, "Settings", "CalculateAreaIndexToolStripMenuItem", CStr(CalculateAreaIndexToolStripMenuItem.Checked))
    End Sub
    Private Sub IncludeOSCARAdaptationVulnerabilityClassesInOutputToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles IncludeOSCARAdaptationVulnerabilityClassesInOutputToolStripMenuItem.Click
        IncludeOSCARAdaptationVulnerabilityClassesInOutputToolStripMenuItem.Checked = Not IncludeOSCARAdaptationVulnerabilityClassesInOutputToolStripMenuItem.Checked
        SaveSetting(Application.ProductName, "Settings", "IncludeOSCARAdaptationVulnerabilityClassesInOutputToolStripMenuItem", CStr(IncludeOSCARAdaptationVulnerabilityClassesInOutputToolStripMenuItem.Checked))
    End Sub
    Private Sub TwoInputFoldersToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles TwoInputFoldersToolStripMenuItem.Click
        TwoInputFoldersToolStripMenuItem.Checked = Not TwoInputFoldersToolStripMenuItem.Checked
        SaveSetting(Application.ProductName, "Settings", "TwoInputFoldersToolStripMenuItem", CStr(TwoInputFoldersToolStripMenuItem.Checked))
        ' The second status strip is visible only while the two-folder option is on.
        StatusStrip2.Visible = TwoInputFoldersToolStripMenuItem.Checked
    End Sub
    Private Sub ToolStripStatusLabel4_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripStatusLabel4.Click
        'choose file1 analysis folder
        If routine_running Then
            MsgBox("Please wait for the current process to complete.", MsgBoxStyle.Critical, "Cannot proceed")
        Else
            Dim dirBrowser As New FolderBrowserDialog
            dirBrowser.Description = "Input files folder:"
            ' The dialog opens at the folder stored under the "analysis_Folder" key, or at the
            ' Desktop when that key is absent.
            dirBrowser.SelectedPath = GetSetting(Application.ProductName, "Settings", "analysis_Folder", Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
            If DialogResult.OK = dirBrowser.ShowDialog Then
                ' Cancelling the dialog leaves the folder, the label and the settings as they
                ' were.
                analysis_Folder_1 = dirBrowser.SelectedPath
                ToolStripStatusLabel4.Text = analysis_Folder_1
                ' lastpath also seeds the export save dialog, so the next export starts in the
                ' folder just chosen.
                lastpath = analysis_Folder_1
                SaveSetting(Application.ProductName, "Settings", "lastpath", lastpath)
                SaveSetting(Application.ProductName, "Settings", "analysis_Folder_1", analysis_Folder_1)
            End If
        End If
    End Sub
    Private Sub ToolStripStatusLabel3_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripStatusLabel3.Click
        'choose file2 analysis folder
        If routine_running Then
            MsgBox("Please wait for the current process to complete.", MsgBoxStyle.Critical, "Cannot proceed")
        Else
            Dim dirBrowser As New FolderBrowserDialog
            dirBrowser.Description = "Input files folder:"
            dirBrowser.SelectedPath = GetSetting(Application.ProductName, "Settings", "analysis_Folder", Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
            If DialogResult.OK = dirBrowser.ShowDialog Then
                ' Same flow as the first-folder picker, but the choice goes into analysis_Folder_2
                ' and its own setting key.
                analysis_Folder_2 = dirBrowser.SelectedPath
                ToolStripStatusLabel3.Text = analysis_Folder_2
                lastpath = analysis_Folder_2
                SaveSetting(Application.ProductName, "Settings", "lastpath", lastpath)
                SaveSetting(Application.ProductName, "Settings", "analysis_Folder_2", analysis_Folder_2)
            End If
        End If
    End Sub
    Private Sub ToolStripButton10_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton10.Click
        'export data to excel
        If routine_running Then
            MsgBox("Please wait for the current process to complete.", MsgBoxStyle.Critical, "Cannot proceed")
        Else
            ' An empty grid stops the export before any dialog opens or Excel starts.
            If DGV_Analysis.Rows.Count = 0 Then
                MsgBox("There is no data to export. Please import some data first.", MsgBoxStyle.Critical, "Cannot proceeed")
            Else
                Dim file As String
                Dim sfd As New SaveFileDialog()
                sfd.Filter = "Excel file|*.xlsx"
                sfd.Title = "Save results to Excel file"
                ' An empty lastpath, as on first use, falls back to the Desktop.
                If lastpath = "" Then
                    sfd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                Else
                    sfd.InitialDirectory = lastpath
                End If
                sfd.ShowDialog()
                ' Cancelling the dialog leaves FileName empty, so the sub returns before
                ' routine_running is set.
                If sfd.FileName <> "" Then
                    file = sfd.FileName
                Else
                    Exit Sub
                End If
                ' While the flag is set, the other guarded handlers refuse to run. The Finally
                ' block clears it even if an Excel call throws; in that case the exception
                ' propagates and "File saved" is not shown.
                routine_running = True
                Try
                Cursor.Current = Cursors.WaitCursor
                lastpath = Path.GetDirectoryName(file)
                SaveSetting(Application.ProductName, "Settings", "lastpath", lastpath)
                Dim tit As String = "Analysis data export"
                Dim xlsheet1 As Microsoft.Office.Interop.Excel.Worksheet
                Dim xlapp As Microsoft.Office.Interop.Excel.Application
                ' CreateObject starts a new Excel instance through COM, so Excel must be
                ' installed; the late-bound result is assigned to the interop type.
                xlapp = CreateObject("Excel.Application")
                Dim xlbkOut As Microsoft.Office.Interop.Excel.Workbook
                xlbkOut = xlapp.Workbooks.Add
                xlsheet1 = xlbkOut.Worksheets(1)
                Dim i, j As Integer
                ' Sheet row 1 receives the grid's column headers; Excel cells are 1-based, hence j
                ' + 1.
                For j = 0 To DGV_Analysis.Columns.Count - 1
                    xlsheet1.Cells(1, j + 1) = DGV_Analysis.Columns(j).HeaderText
                Next
                ' Grid row i goes to sheet row i + 2, below the header, so grid row 0 lands in row
                ' 2.
                For i = 0 To DGV_Analysis.Rows.Count - 1
                    For j = 0 To DGV_Analysis.Columns.Count - 1
                        xlsheet1.Cells(i + 2, j + 1) = DGV_Analysis.Rows(i).Cells(j).Value
                    Next
                Next
                ' Selects the header row (for example A1:C1 for three columns) so that the bold
                ' and the fill below apply through Selection.
                xlsheet1.Range(xlsheet1.Cells(1, 1), xlsheet1.Cells(1, DGV_Analysis.Columns.Count)).Select()
                xlapp.Selection.Font.Bold = True
                With xlapp.Selection.Interior
                    .Pattern = Microsoft.Office.Interop.Excel.XlPattern.xlPatternSolid
                    .PatternColorIndex = Microsoft.Office.Interop.Excel.XlPattern.xlPatternAutomatic
                    .ThemeColor = Microsoft.Office.Interop.Excel.XlThemeColor.xlThemeColorDark1
                    ' A negative TintAndShade darkens the theme colour, which gives the header its
                    ' grey fill.
                    .TintAndShade = -0.249977111117893
                    .PatternTintAndShade = 0
                End With
                ' The block spans the header plus the data rows: with 3 columns and 10 rows it is
                ' A1:C11. Autofit, top alignment and borders all apply to it.
                xlbkOut.Sheets(1).Range(xlsheet1.Cells(1, 1), xlsheet1.Cells(DGV_Analysis.Rows.Count + 1, DGV_Analysis.Columns.Count)).Select()
                xlapp.Selection.EntireColumn.AutoFit()
                xlbkOut.Sheets(1).Range(xlsheet1.Cells(1, 1), xlsheet1.Cells(DGV_Analysis.Rows.Count + 1, DGV_Analysis.Columns.Count)).VerticalAlignment = Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignTop
                xlbkOut.Sheets(1).Range(xlsheet1.Cells(1, 1), xlsheet1.Cells(DGV_Analysis.Rows.Count + 1, DGV_Analysis.Columns.Count)).Borders.LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous
                Dim cl
                ' Captured after the block selection, whose active cell is its top-left, and used
                ' after freezing to restore the scroll row.
                cl = xlapp.ActiveCell
                ' Freezing with A2 selected locks row 1, so the headers stay visible while
                ' scrolling. Scrolling to row 1 and column 1 first makes the split fall below the
                ' real first row rather than at a scrolled offset.
                xlapp.Range("A2").Select()
                With xlapp.ActiveWindow
                    .FreezePanes = False
                    .ScrollRow = 1
                    .ScrollColumn = 1
                    .FreezePanes = True
                    .ScrollRow = cl.Row
                End With
                With xlapp.ActiveSheet.PageSetup
                    ' Repeats the header row at the top of each printed page.
                    .PrintTitleRows = "$1:$1"
                    .PrintTitleColumns = ""
                End With
                xlapp.ActiveSheet.PageSetup.PrintArea = ""
                With xlapp.ActiveSheet.PageSetup
                    ' The header carries the title and today's date; in the footer, &P and &N are
                    ' Excel codes for the page number and the page count.
                    .CenterHeader = tit & ": " & Date.Today
                    .CenterFooter = "Page &P of &N"
                End With
                ' With alerts off, Excel does not prompt when the target file already exists, so
                ' SaveAs overwrites it without asking.
                xlapp.DisplayAlerts = False
                xlsheet1.SaveAs(file)
                ' Quit closes the Excel instance started above.
                xlapp.Quit()
                Finally
                Cursor.Current = Cursors.Default
                routine_running = False
                End Try
                ' Reached only when the Try block completes without throwing.
                MsgBox("File saved", MsgBoxStyle.Information, "Save")
            End If
        End If
    End Sub
End Class
