' Moves impact and equation data between this admin form, Excel workbooks and an Access database
' opened through DAO at efadb. The export routine writes ImpactGrid to a new formatted workbook
' and saves it. The import button reads only the last grid column back, by row position, from the
' first worksheet of a chosen workbook. The remaining handlers add, rename and delete factor
' records and save an equation with its factor rows, closing the recordset and database at the
' end. setup_EquationGrid must run before Button8 or Button9, since both look up grid cells by the
' column names it creates.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Imports System.IO

Partial Public Class frmTeltafenAdmin
    Inherits System.Windows.Forms.Form

    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents ListBox4 As System.Windows.Forms.ListBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents EquationGrid As System.Windows.Forms.DataGridView
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents EQnotes As System.Windows.Forms.RichTextBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Builds the workbook through late-bound Excel automation, styles and freezes the header row,
    ''' sets print options, then saves to sFile and quits Excel.
    ''' </summary>
    Sub export_VELRAVIA_impact_data_to_excel(ByVal sFile)
        Dim objAppExcel, objBook, objSheet
        Dim ax
        objAppExcel = CreateObject("Excel.Application")
        objBook = objAppExcel.Workbooks.Add
        objSheet = objBook.Worksheets(1)

        Dim i, j
        Dim C As Integer = 1
        Dim CC As Integer = Me.ImpactGrid.Columns.Count

        Dim rowcount As Integer = Me.ImpactGrid.Rows.Count
        ' Excel cells are 1-based and grid columns 0-based, so sheet column i takes the header of
        ' grid column i - 1.
        For i = C To CC
            objSheet.cells(1, i) = Me.ImpactGrid.Columns(i - 1).HeaderText
        Next

        ' Row 1 holds the headers, so grid row i goes to sheet row i + 2; grid row 0, column 0
        ' lands in A2.
        For i = 0 To Me.ImpactGrid.Rows.Count - 1
            For j = 0 To Me.ImpactGrid.Columns.Count - 1
                objSheet.cells(i + 2, j + 1) = Me.ImpactGrid.Rows(i).Cells(j).Value
            Next
        Next


        ' The styling below acts on objAppExcel.Selection, so the header range must be selected
        ' first.
        objSheet.range(objSheet.Cells(1, 1), objSheet.Cells(1, Me.ImpactGrid.Columns.Count)).Select()
        objAppExcel.Selection.Font.Bold = True
        With objAppExcel.Selection.Interior
            .Pattern = Excel.XlPattern.xlPatternSolid
            .PatternColorIndex = Excel.XlPattern.xlPatternAutomatic
            .ThemeColor = Excel.XlThemeColor.xlThemeColorDark1
            .TintAndShade = -0.249977111117893
            .PatternTintAndShade = 0
        End With

        ' Widths are fixed for columns A to D whatever the grid's column count.
        objSheet.Columns("A").Select()
        objAppExcel.Selection.ColumnWidth = 22

        objSheet.Columns("B:D").Select()
        objAppExcel.Selection.ColumnWidth = 33
        objAppExcel.Sheets(1).Range("A:D").VerticalAlignment = Excel.XlVAlign.xlVAlignTop
        objAppExcel.Sheets(1).Range("A:D").WrapText = True

        ' The border range covers the header plus every data row, hence Rows.Count + 1 rows.
        objSheet.Range(objSheet.Cells(1, 1), objSheet.Cells(Me.ImpactGrid.Rows.Count + 1, Me.ImpactGrid.Columns.Count)).Borders.LineStyle = Excel.XlLineStyle.xlContinuous
        ' The active cell is recorded before A2 is selected so the window can be scrolled back to
        ' its row after freezing.
        ax = objAppExcel.ActiveCell
        objAppExcel.Range("A2").Select()
        Dim win As Excel.Window = objAppExcel.ActiveWindow
        ' Freezing with the window scrolled to the top and A2 selected freezes only row 1.
        win.FreezePanes = False
        win.ScrollRow = 1
        win.ScrollColumn = 1
        win.FreezePanes = True
        win.ScrollRow = ax.Row
        win = Nothing

        Dim ps
        ps = objAppExcel.ActiveSheet.PageSetup
        With ps
            ' Repeats the header row at the top of every printed page.
            .PrintTitleRows = "$1:$1"
            .PrintTitleColumns = ""
        End With
        objAppExcel.ActiveSheet.PageSetup.PrintArea = ""
        Dim SheetPrint
        SheetPrint = objAppExcel.ActiveSheet.PageSetup
        With SheetPrint
            .CenterHeader = "VELRAVIA Impact Data Export: " & Date.Today
            ' &P and &N are Excel's page-number and page-count codes.
            .CenterFooter = "Page &P of &N"
            .Orientation = Excel.XlPageOrientation.xlLandscape
        End With

        objSheet.Application.Visible = True
        ' With alerts off, SaveAs overwrites an existing file without asking.
        objAppExcel.DisplayAlerts = False

        objSheet.SaveAs(sFile)
        objAppExcel.Quit()
    End Sub

    Private Sub ToolStripButton12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton12.Click
        Dim OpenFileDialog1File_Name
        Dim oExcelApp As Excel.Application
        Dim oExcelWkBk As Excel.Workbook
        Dim oExcelWkSht As Excel.Worksheet
        Dim filepath As String
        Dim i As Integer
        Dim j As Integer
        Dim colcount
        Dim rowcount As Integer

        Dim OpenFileDialog1 As New OpenFileDialog
        OpenFileDialog1.Filter = "Excel Workbook|*.xlsx"
        OpenFileDialog1.Title = "Open Excel Workbook"
        OpenFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        ' Starts the dialog in the last folder used, or on the Desktop when none has been saved
        ' yet.
        If lastpath = "" Then
            OpenFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Else
            OpenFileDialog1.InitialDirectory = lastpath
        End If
        OpenFileDialog1.ShowDialog()
        ' A cancelled dialog leaves FileName empty, which ends the handler.
        If OpenFileDialog1.FileName <> "" Then
            OpenFileDialog1File_Name = OpenFileDialog1.FileName
        Else
            Exit Sub
        End If
        lastpath = Path.GetDirectoryName(OpenFileDialog1File_Name)
        ' Stores the chosen folder so later dialogs open there.
        SaveSetting(Application.ProductName, "Settings", "lastpath", lastpath)

        'open the selected workbook
        oExcelApp = CreateObject("Excel.Application")
        Try
        oExcelWkBk = oExcelApp.Workbooks.Open(OpenFileDialog1File_Name)
        'connect to the first worksheet (1) in the file
        oExcelWkSht = oExcelWkBk.Worksheets(1)
        ' Only the last grid column is refreshed, read from sheet column colcount + 1 and row i +
        ' 2, the same layout the export writes, so an exported and edited workbook maps back row
        ' for row.
        For i = 0 To Me.ImpactGrid.Rows.Count - 1
            colcount = Me.ImpactGrid.Columns.Count - 1
            Me.ImpactGrid.Rows(i).Cells(colcount).Value = oExcelWkSht.Cells(i + 2, colcount + 1).value
        Next
        Finally
            ' Quit runs even when opening or reading the workbook throws.
            oExcelApp.Quit()
        End Try
    End Sub

    Private Sub ToolStripButton10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton10.Click
        Dim sql As String
        Dim facid, iid
        Dim difid
        Dim i
        Dim answer
        Dim MyDB As DAO.Database
        Dim ws As DAO.Recordset
        Dim DAOEngine As DAO.DBEngine

        facid = CType(Me.ToolStripComboBox8.SelectedItem, ItemData).s
        iid = CType(Me.ToolStripComboBox9.SelectedItem, ItemData).s
        difid = CType(Me.ToolStripComboBox1.SelectedItem, ItemData).s

        selected_impact_ID = iid
        ' An impact ID of 0 means no impact is selected.
        If selected_impact_ID = 0 Then Exit Sub
        answer = MsgBox("Are you sure you want to delete the impact " & Me.ToolStripComboBox9.SelectedItem.ToString & " from " & Me.ToolStripComboBox8.SelectedItem.ToString & "?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "Delete")
        ' MsgBox returns 7 for No and 2 for Cancel; only Yes continues to the delete.
        If answer = 7 Or answer = 2 Then
            Exit Sub
        End If

        facid = CType(Me.ToolStripComboBox8.SelectedItem, ItemData).s

        DAOEngine = New DAO.DBEngine
        MyDB = DAOEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=<database-password>")

        ' Removes every parameter row for the selected feature, impact and factor combination.
        sql = "SELECT * from [TeltaFen Feature-Lookup-Factor-Parameters] where [FID] = " & facid & " and [IID] = " & selected_impact_ID & " and [Factor ID] = " & difid
        ws = MyDB.OpenRecordset(sql)
        If ws.EOF = False Then
            ' DAO's RecordCount counts only rows visited so far, so MoveLast is needed before
            ' reading it; MoveFirst then returns to the start for the delete loop.
            ws.MoveLast()
            Dim ct
            ct = ws.RecordCount
            ws.MoveFirst()
            For i = 1 To ct Step 1
                ws.Delete()
                ws.MoveNext()
            Next
        End If
        ws.Close()

        ' The same delete is repeated for the value rows of that combination.
        sql = "SELECT * from [TeltaFen Feature-Lookup-Factor-Values] where [FID] = " & facid & " and [IID] = " & selected_impact_ID & " and [Factor ID] = " & difid
        ws = MyDB.OpenRecordset(sql)
        If ws.EOF = False Then
            ws.MoveLast()
            Dim ct
            ct = ws.RecordCount
            ws.MoveFirst()
            For i = 1 To ct Step 1
                ws.Delete()
                ws.MoveNext()
            Next
        End If
        ws.Close()

        ws = Nothing
        MyDB.Close()
        MyDB = Nothing

        skipflag = 1
        skipflag = 0
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Dim iid
        Dim sql As String
        Dim MyDB As DAO.Database
        Dim ws As DAO.Recordset
        Dim DAOEngine As DAO.DBEngine

        ' A blank name adds nothing.
        If TextBox4.Text = "" Then Exit Sub

        DAOEngine = New DAO.DBEngine
        MyDB = DAOEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=<database-password>")
        ' Single quotes are doubled so a name such as O'Neil still matches in the SQL literal.
        sql = "SELECT * from [TeltaFen Equation Factors] where [Factor name] = '" & Replace(TextBox4.Text, "'", "''") & "'"
        ws = MyDB.OpenRecordset(sql)
        If ws.EOF = False Then
            MsgBox("That Factor name name already exists. Please enter another name.", MsgBoxStyle.Exclamation, "Name already exists")
            ws.Close()
            ws = Nothing
            MyDB.Close()
            MyDB = Nothing
            Exit Sub
        Else
            ws.AddNew()
            ws.Fields("Factor name").Value = TextBox4.Text
            ' A new factor starts with best case direction 1.
            ws.Fields("Best case direction").Value = 1
            ws.Update(1, vbFalse)
            ws.Close()
            ws = Nothing
            MyDB.Close()
            MyDB = Nothing
            Call Factor_list(Me.ListBox4, TextBox4.Text)
        End If
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim itemid
        Dim sql As String
        Dim MyDB As DAO.Database
        Dim ws As DAO.Recordset
        Dim DAOEngine As DAO.DBEngine
        Dim i
        Dim item
        Dim titem

        ' Renaming needs both a new name and a factor selected in ListBox4.
        If TextBox3.Text = "" Then Exit Sub
        If Me.ListBox4.SelectedIndex = -1 Then Exit Sub
        itemid = CType(Me.ListBox4.SelectedItem, ItemData).s
        titem = Me.ListBox4.SelectedItem.ToString

        DAOEngine = New DAO.DBEngine
        MyDB = DAOEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=<database-password>")
        sql = "SELECT * from [TeltaFen Equation Factors] where [Factor name] = '" & Replace(TextBox3.Text, "'", "''") & "'"
        ws = MyDB.OpenRecordset(sql)
        ' The name counts as taken only when a row with it has a different FactorID; renaming
        ' factor 5 to its own current name passes, while a name held by factor 8 stops the update.
        If ws.EOF = False Then
            ws.MoveLast()
            Dim ct
            ct = ws.RecordCount
            ws.MoveFirst()
            For i = 1 To ct Step 1
                If ws.Fields("FactorID").Value = itemid Then
                Else
                    MsgBox("That Factor name already exists. Please enter another name.", MsgBoxStyle.Exclamation, "Name already exists")
                    ws.Close()
                    ws = Nothing
                    MyDB.Close()
                    MyDB = Nothing
                    Exit Sub
                End If
                ws.MoveNext()
            Next
            ws.Close()
        End If

        sql = "SELECT * from [TeltaFen Equation Factors] where [FactorID] = " & itemid
        ws = MyDB.OpenRecordset(sql)
        ws.Edit()

        ws.Fields("Factor name").Value = TextBox3.Text
        ' Checked stores 1 and unchecked stores 2, not 0.
        If CheckBox1.Checked Then
            ws.Fields("Best case direction").Value = 1
        Else
            ws.Fields("Best case direction").Value = 2
        End If
        If CheckBox2.Checked Then
            ' This flag is stored as 1 or 0.
            ws.Fields("Best or worst only").Value = 1
        Else
            ws.Fields("Best or worst only").Value = 0
        End If

        ws.Update(1, vbFalse)
        ws.Close()
        ws = Nothing
        MyDB.Close()
        MyDB = Nothing
        Call Factor_list(Me.ListBox4, TextBox3.Text)
    End Sub
    ''' <summary>
    ''' Empties the grid and recreates its five columns; their names are the keys Button8 and
    ''' Button9 use to read and write cells.
    ''' </summary>
    Public Sub setup_EquationGrid()
        EquationGrid.Rows.Clear()
        EquationGrid.Columns.Clear()
        EquationGrid.Columns.Add("Factor type", "Factor type")
        EquationGrid.Columns.Add("Factor", "Factor")
        EquationGrid.Columns.Add("System ID", "System ID")
        EquationGrid.Columns.Add("Handle", "Handle")
        EquationGrid.Columns.Add("Source", "Source")
    End Sub
    ''' <summary>
    ''' Appends the factor selected in ListBox4 as a grid row with Factor type 1 and Source 1,
    ''' leaving Handle empty.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        If Me.ListBox4.SelectedIndex = -1 Then Exit Sub
        Dim fid
        fid = CInt(CType(Me.ListBox4.SelectedItem, ItemData).s)
        EquationGrid.Rows.Add()
        Dim row_count
        row_count = EquationGrid.Rows.Count - 1
        EquationGrid.Rows(row_count).Cells("Factor type").Value = 1
        EquationGrid.Rows(row_count).Cells("Factor").Value = Me.ListBox4.SelectedItem.ToString
        EquationGrid.Rows(row_count).Cells("System ID").Value = fid
        EquationGrid.Rows(row_count).Cells("Source").Value = 1
    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Dim sql As String
        Dim iid
        Dim MyDB As DAO.Database
        Dim ws As DAO.Recordset
        Dim DAOEngine As DAO.DBEngine
        Dim ct
        Dim i

        ' The equation is keyed by the impact selected in ComboBox1.
        iid = CInt(CType(Me.ComboBox1.SelectedItem, ItemData).s)

        DAOEngine = New DAO.DBEngine
        MyDB = DAOEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=<database-password>")
        sql = "SELECT * from [TeltaFen Equations] where [IID] = " & iid
        ws = MyDB.OpenRecordset(sql)
        ' Edits the existing equation row for this impact when there is one; otherwise adds a new
        ' one.
        If ws.EOF = True Then
            ws.AddNew()
        Else
            ws.Edit()
        End If
        ws.Fields("IID").Value = iid
        ws.Fields("Equation").Value = TextBox5.Text
        ws.Fields("Notes").Value = EQnotes.Text
        ws.Update(1, vbFalse)

        'Delete any factors from [TeltaFen Calc Factors] that are in the equation record.
        ws.Close()
        ' The grid is taken as the complete factor list: all saved factors for this impact are
        ' deleted and then rewritten from the grid.
        sql = "SELECT * from [TeltaFen Calc Factors] where [IID] = " & iid
        ws = MyDB.OpenRecordset(sql)
        If ws.EOF = False Then
            ws.MoveLast()
            ct = ws.RecordCount
            ws.MoveFirst()
            i = 0
            ' Deletes exactly ct rows, moving on only between deletes; with ct = 3 it deletes
            ' three times and moves twice.
            Do
                i = i + 1
                ws.Delete()
                If i = ct Then
                    Exit Do
                Else
                    ws.MoveNext()
                End If
            Loop
        End If

        ' Grid rows are written in order from index 0 to Rows.Count - 1, one record per row.
        If EquationGrid.Rows.Count > 0 Then
            i = -1
            Do
                i = i + 1
                ws.AddNew()
                ws.Fields("IID").Value = iid
                ws.Fields("Factor type").Value = EquationGrid.Rows(i).Cells("Factor type").Value
                ws.Fields("Factor name").Value = EquationGrid.Rows(i).Cells("Factor").Value
                ws.Fields("System ID").Value = EquationGrid.Rows(i).Cells("System ID").Value
                ws.Fields("Factor handle").Value = EquationGrid.Rows(i).Cells("Handle").Value
                ws.Fields("Source").Value = EquationGrid.Rows(i).Cells("Source").Value
                ws.Update(1, vbFalse)
                If i = EquationGrid.Rows.Count - 1 Then
                    Exit Do
                End If
            Loop
        End If

        ws.Close()
        ws = Nothing
        MyDB.Close()
        MyDB = Nothing
    End Sub

End Class
