' Exports the ImpactGrid to a formatted Excel worksheet, reads the grid's last column back from a
' workbook, and rebuilds the Feature-Parameters table in an Access database through DAO. Each
' Excel routine starts its own Excel instance by COM and quits it when done. The import relies on
' the export's layout: grid row m sits on sheet row m + 2, because row 1 holds the headers. The
' database routine clears each feature's Feature-Parameters rows and then re-adds FID/PID pairs
' from three numbered impact tables and from a SOLVAVO-only table.
Imports Excel = Microsoft.Office.Interop.Excel


Partial Public Class frmAdmin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes grid headers to row 1 and cell values from row 2, formats and saves the sheet to
    ''' sFile, then quits Excel.
    ''' </summary>
    Sub create_expertise_list_excel(ByVal sFile)

        'load values into excel

        Dim e 'used to hold final cell in range of selected cells 
        'see http://support.microsoft.com/kb/306022

        Dim xlapp As Excel.Application

        ' CreateObject starts a new Excel process, separate from any Excel the user already has
        ' open.
        xlapp = CreateObject("Excel.Application")

        'set up document to display
        Dim xlWorkBook As Excel.Workbook
        Dim xlWorkSheet As Excel.Worksheet

        xlWorkBook = xlapp.Workbooks.Add
        xlWorkSheet = xlWorkBook.Worksheets(1)

        'headers
        Dim Arr As Integer = 1
        Dim NoOfColumns As Integer = ImpactGrid.Columns.Count

        For Arr = 1 To NoOfColumns
            ' Grid columns are zero-based and Excel cells one-based, hence Arr - 1.
            xlWorkSheet.Cells(1, Arr) = ImpactGrid.Columns(Arr - 1).HeaderText
        Next

        'then data
        Dim m As Integer
        Dim n As Integer

        For m = 0 To ImpactGrid.Rows.Count - 1
            For n = 0 To ImpactGrid.Columns.Count - 1
                ' Grid row 0, column 0 lands in cell (2, 1), that is A2, below the header row.
                xlWorkSheet.Cells(m + 2, n + 1) = ImpactGrid.Rows(m).Cells(n).Value
            Next
        Next

        'make headings bold and autofit columns
        xlWorkSheet.Range(xlWorkSheet.Cells(1, 1), xlWorkSheet.Cells(1, ImpactGrid.Columns.Count)).Select()
        ' Selection refers to the header range selected just above, so only row 1 is made bold and
        ' shaded.
        xlapp.Selection.Font.Bold = True

        With xlapp.Selection.Interior
            .Pattern = Excel.XlPattern.xlPatternSolid
            .PatternColorIndex = Excel.XlPattern.xlPatternAutomatic
            .ThemeColor = Excel.XlThemeColor.xlThemeColorDark1
            ' A negative TintAndShade darkens the theme colour, giving the headers a shaded fill.
            .TintAndShade = -0.249977111117893
            .PatternTintAndShade = 0
        End With

        ' With PFixed checked, columns A to D get an equal width of 31; otherwise A gets 22 and B
        ' to D get 33. Only A to D are sized, whatever the grid's column count.
        If PFixed.Checked Then
            xlWorkSheet.Columns("A:D").Select()
            xlapp.Selection.ColumnWidth = 31
        Else
            xlWorkSheet.Columns("A").Select()
            xlapp.Selection.ColumnWidth = 22

            xlWorkSheet.Columns("B:D").Select()
            xlapp.Selection.ColumnWidth = 33
        End If

        'wordwrap

        xlWorkBook.Sheets(1).Range("A:D").VerticalAlignment = Excel.XlVAlign.xlVAlignTop

        ' Top alignment together with wrapping keeps long text inside the fixed column widths.
        xlWorkBook.Sheets(1).Range("A:D").WrapText = True

        'insert borders
        With xlWorkBook.Sheets(1).Range(xlWorkSheet.Cells(1, 1), xlWorkSheet.Cells(ImpactGrid.Rows.Count + 1, ImpactGrid.Columns.Count)).Borders

            .LineStyle = Excel.XlLineStyle.xlContinuous

        End With

        ' e keeps the active cell from the last column selection; its row is used below to set the
        ' scroll position after freezing.
        e = xlapp.ActiveCell

        xlapp.Range("A2").Select()

        ' A2 is selected and the scroll is reset to 1,1 before freezing, so the split falls below
        ' row 1 and the header stays visible.
        With xlapp.ActiveWindow
            .FreezePanes = False
            .ScrollRow = 1
            .ScrollColumn = 1
            .FreezePanes = True
            .ScrollRow = e.Row
        End With

        'header & footer
        With xlapp.ActiveSheet.PageSetup
            ' Repeats row 1 at the top of every printed page.
            .PrintTitleRows = "$1:$1"
            .PrintTitleColumns = ""
        End With

        With xlapp.ActiveSheet.PageSetup
            .PrintArea = ""
        End With

        With xlapp.ActiveSheet.PageSetup
            .CenterHeader = "MSc Project Expertise: " & Date.Today
            ' &P and &N are Excel header codes for the current page number and the total page
            ' count.
            .CenterFooter = "Page &P of &N"
            .Orientation = Excel.XlPageOrientation.xlLandscape
        End With
        'open file and save

        xlWorkSheet.Application.Visible = True
        ' With alerts off, SaveAs overwrites an existing file without prompting.
        xlapp.DisplayAlerts = False 'suppress prompts etc.

        xlWorkSheet.SaveAs(sFile)

        xlapp.Quit()

    End Sub


    ''' <summary>
    ''' Lets the user pick a workbook and remembers its folder in lastpath and the registry, so the
    ''' next dialog opens there. It then copies only the last column's values back into the grid.
    ''' </summary>
    Private Sub ToolStripButton12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton12.Click

        Dim ExcelName

        Dim opfd As New OpenFileDialog
        opfd.Filter = "Excel Workbook|*.xlsx"
        opfd.Title = "Open Excel Workbook"
        opfd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)

        If lastpath = "" Then
            opfd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Else
            opfd.InitialDirectory = lastpath
        End If

        opfd.ShowDialog()

        ' Cancelling leaves FileName empty, so the handler exits before lastpath or Excel are
        ' touched.
        If opfd.FileName <> "" Then
            ExcelName = opfd.FileName
        Else
            Exit Sub
        End If

        Dim savepath As String

        savepath = IO.Path.GetDirectoryName(ExcelName)

        lastpath = savepath

        ' SaveSetting stores the folder under the application's VB settings key in the current
        ' user's registry.
        SaveSetting(Application.ProductName, "Settings", "lastpath", lastpath)

        'load values into excel
        Dim xlApp As Excel.Application

        xlApp = CreateObject("Excel.Application")

        Try
        Dim xlWorkBook As Excel.Workbook
        Dim xlWorkSheet As Excel.Worksheet

        xlWorkBook = xlApp.Workbooks.Open(ExcelName)

        xlWorkSheet = xlWorkBook.Worksheets(1)

        Dim m As Integer
        Dim ExcelColRefs

        'then import the data to the grid
        For m = 0 To ImpactGrid.Rows.Count - 1
            ' With 4 grid columns, grid index 3 maps to Excel column 4 (D), so grid row 0 reads
            ' D2.
            ExcelColRefs = ImpactGrid.Columns.Count - 1
            ImpactGrid.Rows(m).Cells.Item(ExcelColRefs).Value = xlWorkSheet.Cells(m + 2, ExcelColRefs + 1).value
        Next

        Finally
            ' Finally quits Excel even when opening or reading the workbook throws.
            xlApp.Quit()
        End Try

    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click

        Cursor.Current = Cursors.WaitCursor

        Dim SQLstring As String
        Dim txtSQLquery As String

        Dim DBEngine As New DAO.DBEngine
        Dim db As DAO.Database

        Dim FID, PID
        Dim FeatureList As DAO.Recordset
        Dim Parameters As DAO.Recordset
        Dim ParameterData As DAO.Recordset

        ' Opens the Access file at efadb non-exclusively and read-write.
        db = DBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        Cursor.Current = Cursors.WaitCursor

        'get list of features
        SQLstring = "SELECT * from [Features]"

        FeatureList = db.OpenRecordset(SQLstring)
        ' DAO's RecordCount counts only the records visited so far, so MoveLast is needed to get
        ' the full count that ends the loop.
        FeatureList.MoveLast()

        Dim RCount = FeatureList.RecordCount

        FeatureList.MoveFirst()

        Dim RecCount = 0

        Do While True
            'cycle through features from list
            RecCount += 1

            ' The loop stops when RecCount reaches RCount, not by testing EOF.
            FID = FeatureList.Fields("Feature ID").Value

            'cycle through the parameters of that feature in Feature-Parameters
            txtSQLquery = "SELECT * from [Feature-Parameters] where [FID] = " & CInt(FID)

            Parameters = db.OpenRecordset(txtSQLquery)

            'remove residual "effect" entries
            'added 20/7/2013

            If Parameters.EOF Then
                Parameters.Close()
            Else

                ' Every existing Feature-Parameters row for this feature is deleted, so the rows
                ' inserted below start from an empty set for this FID.
                Parameters.MoveLast()
                Dim PCount = Parameters.RecordCount

                Parameters.MoveFirst()

                Dim n
                For n = 1 To PCount
                    ' Delete leaves the cursor on the deleted row; MoveNext moves on, and PCount
                    ' bounds the loop.
                    Parameters.Delete()
                    Parameters.MoveNext()
                Next n

                Parameters.Close()

            End If

            'cycle through list
            'for each parameter get the parameter ID

            'ADD RECORD to [Feature-Parameters] table if not exists
            'where FID = Feature.FID and PID = Parameter.PID

            'if not exists add parameter
            'all new added params default parameters so SOLVAVO only = 1

            Dim i = 0

            ' i runs from 1 to 3, reading Feature-Impact-Parameters_1, _2 and _3 in turn.
            Do While True

                i += 1

                txtSQLquery = "SELECT * from [Feature-Impact-Parameters_" & i & "] where [FID] = " & CInt(FID)

                ParameterData = db.OpenRecordset(txtSQLquery)

                ' EOF right after opening means this table has no rows for the feature, so it is
                ' skipped.
                If ParameterData.EOF Then
                    ParameterData.Close()
                Else

                    ParameterData.MoveLast()

                    Dim RowCount = ParameterData.RecordCount

                    ParameterData.MoveFirst()

                    Dim Count = 0

                    Do While True

                        Count += 1

                        PID = ParameterData.Fields("PID").Value

                        SQLstring = "SELECT * from [Feature-Parameters] where [FID] = " & CInt(FID) & " and [PID] = " & CInt(PID)
                        Parameters = db.OpenRecordset(SQLstring)

                        ' The existence check stops a PID that appears in more than one numbered
                        ' table from being inserted twice.
                        If Not Parameters.EOF Then
                            Parameters.Close()
                        Else
                            'add new entry
                            Parameters.AddNew()
                            Parameters.Fields("FID").Value = CInt(FID)
                            Parameters.Fields("PID").Value = CInt(PID)
                            ' Every row inserted in this pass gets SOLVAVO only = 1.
                            Parameters.Fields("SOLVAVO only").Value = 1
                            Parameters.Update()
                            Parameters.Close()
                        End If

                        If Count = RowCount Then Exit Do

                        ParameterData.MoveNext()
                    Loop

                    ParameterData.Close()

                End If

                ' Leaves the table loop after the third table.
                If i = 3 Then Exit Do

            Loop

            If RecCount = RCount Then Exit Do
            FeatureList.MoveNext
        Loop

        FeatureList.Close()

        ' Second pass. It adds any FID/PID pair listed in Feature-Parameters-SOLVAVOOnly that the
        ' first pass did not create. Each added row also gets SOLVAVO only = 1.
        SQLstring = "SELECT * from [Feature-Parameters-SOLVAVOOnly]"

        FeatureList = db.OpenRecordset(SQLstring)

        ' An empty SOLVAVO-only table jumps straight to the shared cleanup.
        If FeatureList.EOF Then
            FeatureList.Close()
            GoTo exitsub
        End If

        FeatureList.MoveLast()
        ' RCount is reused as the bound for the second loop.
        RCount = FeatureList.RecordCount

        FeatureList.MoveFirst()

        Dim j = 0

        Do While True

            j += 1

            FID = FeatureList.Fields("FID").Value
            PID = FeatureList.Fields("PID").Value

            SQLstring = "SELECT * from [Feature-Parameters] where [FID] = " & CInt(FID) & " and [PID] = " & CInt(PID)

            Parameters = db.OpenRecordset(SQLstring)

            ' Pairs already created by the first pass are left as they are.
            If Not Parameters.EOF Then
                Parameters.Close()
            Else
                'add new entry
                Parameters.AddNew()
                Parameters.Fields("FID").Value = CInt(FID)
                Parameters.Fields("PID").Value = CInt(PID)
                Parameters.Fields("SOLVAVO only").Value = 1
                Parameters.Update()
                Parameters.Close()
            End If

            If j = RCount Then Exit Do
            FeatureList.MoveNext()

        Loop

        FeatureList.Close()

' Shared cleanup for both the normal path and the empty-table path.
exitsub:

        FeatureList = Nothing

        ' Closing the database releases the Access file.
        db.Close()
        db = Nothing

        Cursor.Current = Cursors.Default

        ' The cursor is restored before the completion message is shown.
        MsgBox("Done")

    End Sub

End Class
