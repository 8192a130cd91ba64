' Moves per-feature parameter data between the project's Access database and an Excel workbook,
' using Excel through Office Interop. Export reads the [Data] table through DAO and writes one row
' per record under a three-column header. It then sorts the sheet and saves it as .xlsx. Import
' asks for a workbook and hands its path to excel_import. Both handlers share the lastpath folder,
' which is also written to the registry, and export drives the status-bar label and progress bar.
' The counting function opens a workbook, adds each run of names in column A to InListBox, and
' counts those runs.
Imports System.Runtime.InteropServices
Imports System.Data.OleDb
Imports DAO

Imports Microsoft.Office.Interop
Imports System.IO

Partial Public Class frmLandManager
    Inherits System.Windows.Forms.Form

#Region "Excel_data"

    ''' <summary>
    ''' Runs in a fixed order: Excel check, a possible recalculation for older databases, choosing
    ''' the file, the optional farm-level rows, a record-by-record copy, sorting, then saving.
    ''' </summary>
    Private Sub ExportDataToExcelToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportDataToExcelToolStripMenuItem.Click
        Dim excel_check As Object = isInstalled(MSApplications.EXCEL)

        If excel_check = False Then

            Dim qResult = MsgBox("MS Excel does not appear to be installed. This may result in error or you may not be able to open the file after export. Do you want to proceed?", CType(MsgBoxStyle.OkCancel + MsgBoxStyle.Exclamation + MsgBoxStyle.SystemModal, MsgBoxStyle), "Export to MS Excel")
            If qResult = vbCancel Or qResult = vbAbort Then
                Exit Sub
            End If
        End If
        Dim v_version As Date = impactdb_version
        Dim v_date As Date = New Date(2017, 4, 20)
        ' Databases dated before the fixed cutoff are resaved through recalculate_impact_all
        ' before any export, and the user may cancel at this point.
        If impactdb_version < v_date Then
            Dim f_log_text As Object

            Dim f_count = get_number_of_features()
            ' The feature count only chooses the wording of the prompt; for example, 45 features
            ' gives the longer message.
            If f_count < 30 Then
                f_log_text = "This may take a few minutes."
            Else
                f_log_text = "Given the number of features this may take a few minutes, so this might be a good time to have a cup of tea or coffee."
            End If

            Dim qResult = MsgBox("The data will need to be resaved before exporting. This will require recalculating the impact values for all features. " & f_log_text & vbNewLine & vbNewLine & "Do you want to proceed?", CType(MsgBoxStyle.OkCancel + MsgBoxStyle.Exclamation + MsgBoxStyle.SystemModal, MsgBoxStyle), "Recalculate impacts")
            If qResult = vbAbort Or qResult = vbCancel Then
                Exit Sub
            End If

            ' The recalculation uses the same status label and progress bar, so they are hidden
            ' again before the export shows them.
            recalculate_impact_all()
            ToolStripStatusLabel2.Visible = False
            ToolStripProgressBar1.Visible = False
        End If

        Dim SaveFileDialog1 As New SaveFileDialog
        SaveFileDialog1.Filter = "Excel Workbook|*.xlsx"
        SaveFileDialog1.Title = "Save Excel Workbook"
        ' lastpath is shared with the import handler and comes back from the registry through
        ' SaveSetting below, so both dialogs open in the folder used last.
        If lastpath = "" Then
            SaveFileDialog1.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Else
            SaveFileDialog1.InitialDirectory = lastpath
        End If
        SaveFileDialog1.FileName = ""

        If SaveFileDialog1.ShowDialog() = DialogResult.Cancel Then
            Exit Sub
        End If

        Dim saveFile As Object 'get the filename and path to be saved as from user
        If SaveFileDialog1.FileName <> "" Then
            saveFile = SaveFileDialog1.FileName
        Else
            Exit Sub
        End If
        lastpath = System.IO.Path.GetDirectoryName(saveFile)
        SaveSetting(Application.ProductName, "Settings", "lastpath", lastpath) 'write last path to registry

        Dim db As Database 'create database object
        Dim xlxapp As New Microsoft.Office.Interop.Excel.Application 'create an instance of Excel
        ' The whole Excel session sits inside this Try, so any failure passes the Excel instance
        ' and the database to export_failed and skips the success message.
        Try
        Dim xlxwbook As Microsoft.Office.Interop.Excel.Workbook
        Dim xlxsheet As Microsoft.Office.Interop.Excel.Worksheet
        xlxwbook = xlxapp.Workbooks.Add
        xlxsheet = xlxwbook.Worksheets(1)
        Dim accessInstance As New DBEngine 'create an instance of Access DBEngine
        Dim rst As Recordset
        Dim strSQL, array_length, oldland_name, answer As Object


        db = accessInstance.OpenDatabase(current_fmdb)
        strSQL = "SELECT * from [Data]"
        rst = db.OpenRecordset(strSQL)

        ' An empty [Data] table ends the export quietly: no file is written and no message is
        ' shown.
        If rst.EOF = True Then
            rst.Close()
            db.Close()
            xlxapp.Quit()
            Exit Sub
        End If

        ' Row 1 holds the header, so every data write below targets row j + 1.
        xlxsheet.Cells(1, 1) = "Feature name"
        xlxsheet.Cells(1, 2) = "Parameter name"
        xlxsheet.Cells(1, 3) = "Data"

        xlxsheet.Range(xlxsheet.Cells(1, 1), xlxsheet.Cells(1, 3)).Select()
        xlxapp.Selection.Font.Bold = True

        ' With DAO, RecordCount reflects every row only after MoveLast. The count then sets the
        ' progress maximum and the loop's stopping point.
        rst.MoveLast()
        array_length = rst.RecordCount
        rst.MoveFirst()

        answer = MsgBox("Do you wish to export the farm level data (i.e. farm size, arable area and country)?", CType(MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.SystemModal, MsgBoxStyle), "Data export")

        Cursor.Current = Cursors.WaitCursor
        ToolStripStatusLabel2.Visible = True
        ToolStripProgressBar1.Visible = True
        ToolStripStatusLabel2.Text = "Exporting data..."
        ToolStripProgressBar1.Value = 0
        ToolStripProgressBar1.Maximum = array_length

        Dim j As Integer = 0

        ' When accepted, rows 2 to 4 hold farm area, arable area and country, all under the label
        ' "0 Farm Data", and j ends at 3.
        If answer = vbYes Then
            j += 1
            xlxsheet.Cells(j + 1, 1) = "0 Farm Data"
            xlxsheet.Cells(j + 1, 2) = "Farm area"
            xlxsheet.Cells(j + 1, 3) = farm_area
            j += 1
            xlxsheet.Cells(j + 1, 1) = "0 Farm Data"
            xlxsheet.Cells(j + 1, 2) = "Arable area"
            xlxsheet.Cells(j + 1, 3) = arable_area 'add farm level data for arable land
            j += 1
            xlxsheet.Cells(j + 1, 1) = "0 Farm Data"
            xlxsheet.Cells(j + 1, 2) = "Country"
            xlxsheet.Cells(j + 1, 3) = get_MS_name(current_MSID, 1)
        Else
            j = 0
        End If

        Dim i As Integer = 0

        ' i counts records visited and the loop exits once i equals array_length. For 3 records,
        ' records 1 and 2 are written and then MoveNext is called; record 3 is written and the
        ' loop exits, so MoveNext is never called past the end.
        Do While 1 = 1
            i += 1

            ' Parameter IDs -100, -101, -200 and -201 produce no row and do not advance j.
            Select Case rst.Fields("Parameter ID").Value
                Case Is = -100
                Case Is = -101
                Case Is = -200
                Case Is = -201
                Case Else
                    j += 1
                    oldland_name = get_land_name(rst.Fields("Land ID").Value)
                    ' A feature that is really named "0 Farm Data" is written under the first name
                    ' "k 0 Farm Data" that is not an existing feature name, such as "1 0 Farm
                    ' Data", so it stays apart from the farm-level rows. This loop reuses answer.
                    If oldland_name = "0 Farm Data" Then
                        Dim k As Integer = 0
                        Do While 1 = 1
                            k += 1
                            oldland_name = k & " 0 Farm Data"
                            answer = does_featurename_exist(oldland_name)
                            If answer = False Then
                                Exit Do
                            End If
                        Loop
                    End If
                    xlxsheet.Cells(j + 1, 1) = oldland_name
                    xlxsheet.Cells(j + 1, 2) = rst.Fields("Parameter name").Value
                    xlxsheet.Cells(j + 1, 3) = rst.Fields("Value").Value
            End Select

            If i = array_length Then Exit Do
            ToolStripProgressBar1.Value = i
            rst.MoveNext()
        Loop

        rst.Close()
        ' After the increment, j equals the last written row. For example, with farm data (j = 3)
        ' and 5 exported records, j goes from 8 to 9, so the ranges below cover rows 2 to 9.
        j += 1

        xlxsheet.Columns("A:C").Select()
        xlxapp.Selection.EntireColumn.AutoFit()
        With xlxapp.Selection
            .VerticalAlignment = Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignTop
            .HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignLeft
        End With
        ' Sorts by feature name and then by parameter name, keeping row 1 as the header.
        xlxapp.ActiveSheet.Sort.SortFields.Clear()
        xlxapp.ActiveSheet.Sort.SortFields.Add(Key:=xlxapp.Range("A2:A" & j), SortOn:=Microsoft.Office.Interop.Excel.XlSortOn.xlSortOnValues, Order:=Microsoft.Office.Interop.Excel.XlSortOrder.xlAscending, DataOption:=Microsoft.Office.Interop.Excel.XlSortDataOption.xlSortNormal)
        xlxapp.ActiveSheet.Sort.SortFields.Add(Key:=xlxapp.Range("B2:B" & j), SortOn:=Microsoft.Office.Interop.Excel.XlSortOn.xlSortOnValues, Order:=Microsoft.Office.Interop.Excel.XlSortOrder.xlAscending, DataOption:=Microsoft.Office.Interop.Excel.XlSortDataOption.xlSortNormal)
        With xlxapp.ActiveSheet.Sort
            .SetRange(xlxapp.Range("A1:C" & j))
            .Header = Microsoft.Office.Interop.Excel.XlYesNoGuess.xlYes
            .MatchCase = False
            .Orientation = Microsoft.Office.Interop.Excel.XlSortOrientation.xlSortColumns
            .SortMethod = Microsoft.Office.Interop.Excel.XlSortMethod.xlPinYin
            .Apply()
        End With

        ' Selecting A2 before FreezePanes keeps the header row fixed while scrolling.
        Dim cell_A1 = xlxapp.ActiveCell
        xlxapp.Range("A2").Select()

        With xlxapp.ActiveWindow
            .FreezePanes = False
            .ScrollRow = 1
            .ScrollColumn = 1
            .FreezePanes = True
            .ScrollRow = cell_A1.Row
        End With

        rst = Nothing
        db.Close()
        db = Nothing

        ' Alerts are turned off so SaveAs writes to the chosen path without Excel prompting.
        xlxapp.DisplayAlerts = False
        xlxsheet.SaveAs(saveFile)
        xlxapp.Quit()
        Catch ex As Exception
            export_failed(xlxapp, db, "Export failed: " & ex.Message)
            Exit Sub
        End Try

        ' Reached only when the Try block finished without an exception.
        ToolStripStatusLabel2.Visible = False
        ToolStripProgressBar1.Visible = False

        Cursor.Current = Cursors.Default
        MsgBox("Export successful", CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Information + MsgBoxStyle.SystemModal, MsgBoxStyle), "Export to Excel")

    End Sub
    ''' <summary>
    ''' Checks for Excel, warns about the required layout, gets a workbook path, stores its folder,
    ''' and passes the path to excel_import.
    ''' </summary>
    Private Sub ImportDataFromExcelToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImportDataFromExcelToolStripMenuItem.Click
        Dim excel_check As Object = isInstalled(MSApplications.EXCEL)

        If excel_check = False Then

            Dim qResult As Object = MsgBox("MS Excel does not appear to be installed. This may result in error or you may not be able to open the file after export. Do you want to proceed?", CType(MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, MsgBoxStyle), "Import from MS Excel")
            If qResult = vbCancel Or qResult = vbNo Then
                Exit Sub
            End If
        End If

        MsgBox("Please note the data must be structured in the same way as the data is exported (and without any gaps between rows), else this may result in import errors and/or corrupt data.", CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, MsgBoxStyle), "Import data from Excel")

        Dim OpenFileDialog1 As New OpenFileDialog
        OpenFileDialog1.Filter = "Excel Workbook|*.xlsx"
        OpenFileDialog1.Title = "Open Excel Workbook"
        If lastpath = "" Then
            OpenFileDialog1.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Else
            OpenFileDialog1.InitialDirectory = lastpath
        End If

        ' The dialog result is not checked here; a cancelled dialog leaves FileName empty, and the
        ' check below then exits.
        OpenFileDialog1.ShowDialog()

        Dim sFile As Object
        If OpenFileDialog1.FileName <> "" Then ' get the file path from the user
            sFile = OpenFileDialog1.FileName
        Else
            Exit Sub
        End If

        lastpath = System.IO.Path.GetDirectoryName(sFile)
        SaveSetting(Application.ProductName, "Settings", "lastpath", lastpath) 'write last path to registry

        excel_import(sFile, 0, "")

    End Sub

    ''' <summary>
    ''' Scans column A from row 2 down to the first empty cell. Each time a row differs from the
    ''' remembered value, i goes up by one and that row's value becomes the remembered one. For
    ''' example, A2:A5 = X, X, Y, Y returns 2.
    ''' </summary>
    Private Function excel_single_input_file_farms_count(ByVal sfile As Object) As Object 'get the count of number of farm/features on a spreadsheet

        ' The Finally block closes the workbook without saving and quits this Excel instance,
        ' whether or not the scan succeeds.
        Dim xlxapp As Microsoft.Office.Interop.Excel.Application = CreateObject("Excel.Application") 'create an instance of Excel

        Dim xlxwbook As Microsoft.Office.Interop.Excel.Workbook
        Dim xlxsheet As Microsoft.Office.Interop.Excel.Worksheet

        Dim lastData As Object

        Try
        xlxwbook = xlxapp.Workbooks.Open(CStr(sfile))
        xlxsheet = xlxwbook.Worksheets(1)
        xlxsheet.Activate()

        Dim i, j As Integer

        excel_single_input_file_farms_count = 0
        lastData = Nothing
        j = 1
        i = 1
        Do While 1 = 1
            j += 1
            ' On the first pass lastData is seeded from A2 and added to InListBox. i starts at 1
            ' to count that first value, and later changes add one item and one count each. Values
            ' that repeat without being adjacent count again, so X, Y, X gives 3.
            If IsNothing(lastData) = True Then
                lastData = xlxapp.Cells(j, 1).value
                If lastData IsNot Nothing Then InListBox.Items.Add(lastData)
            End If
            ' The scan stops at the first empty cell, so any rows after a gap in column A are
            ' ignored.
            If xlxapp.Cells(j, 1).value = Nothing Then
                Exit Do
            End If
            If xlxapp.Cells(j, 1).value <> lastData Then
                lastData = xlxapp.Cells(j, 1).value
                InListBox.Items.Add(lastData)
                i += 1
            End If
        Loop

        excel_single_input_file_farms_count = i
        Finally
        If xlxwbook IsNot Nothing Then xlxwbook.Close(SaveChanges:=False)
        xlxapp.Quit()
        End Try

    End Function

#End Region


End Class
