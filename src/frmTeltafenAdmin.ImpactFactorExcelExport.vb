' Exports impact-factor class scores to Excel workbooks and supports related editing on the
' TeltaFen admin form. Nearly every routine reads its keys from the ItemData.s of the selected
' item in the feature, impact and factor toolstrip combo boxes (ToolStripComboBox2, 3 and 4). The
' export changes the feature selection itself and calls get_feature_impact_factor_data_hub and
' load_RF_Class_Scores to refill ParameterWeightGrid and ClassScoreGrid, then copies those grids
' into worksheets, so the grids act as the hand-off between database and workbook. The delete and
' list-loading handlers open the Access database through DAO and walk recordsets by counting
' records.
Imports System.Math
Imports System.Diagnostics
Imports Excel = Microsoft.Office.Interop.Excel


Partial Public Class frmTeltafenAdmin
    Inherits System.Windows.Forms.Form

    Friend WithEvents ListBox6 As System.Windows.Forms.ListBox
    Friend WithEvents ListBox5 As System.Windows.Forms.ListBox
    Friend WithEvents ComboBox7 As System.Windows.Forms.ComboBox
    Friend WithEvents ListBox8 As System.Windows.Forms.ListBox

    ''' <summary>
    ''' Builds one workbook for the selected impact and factor: a "Contents" sheet, then one sheet
    ''' per feature that has parameters, each holding a block per parameter. tp = 1 saves without
    ''' opening the file, which is how the batch loops in ToolStripButton17_Click call it; any other
    ''' value restores the cursor and opens the saved file.
    ''' </summary>
    Private Sub excel_export(ByVal tp As Object)

        'export all available impacts and factors

        Dim FID As Object
        Dim IID As Object
        Dim FactorID As Object
        Dim linkflag As Object
        Dim FIPName As Object
        Dim ImpactName As Object
        Dim FactorName As Object
        Dim PID As Object
        Dim i As Object
        Dim ii As Object
        Dim tf As Object
        Dim iii As Object
        Cursor.Current = Cursors.WaitCursor
        Dim sw As Stopwatch = Stopwatch.StartNew

        FID = (CType(ToolStripComboBox2.SelectedItem, ItemData)).s
        IID = (CType(ToolStripComboBox3.SelectedItem, ItemData)).s
        FactorID = (CType(ToolStripComboBox4.SelectedItem, ItemData)).s

        'check for linked impact and factor
        linkflag = are_impact_and_factor_linked(IID, FactorID)
        ' An unlinked impact and factor pair returns before Excel is started, so no file is
        ' written for it.
        If linkflag = False Then
            Exit Sub
        End If

        ImpactName = ToolStripComboBox3.SelectedItem.ToString
        FactorName = ToolStripComboBox4.SelectedItem.ToString

        Dim path As String = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        ' The TeltaFen_Excel_Exports folder on the desktop must already exist, because SaveAs does
        ' not create folders.
        Dim filename As String = path & "\TeltaFen_Excel_Exports\" & ImpactName & "-" & FactorName & ".xlsx"

        Dim Xcel As Excel.Application = CreateObject("Excel.Application")

        'Add a workbook with one blank sheet
        Dim wb As Excel.Workbook = Xcel.Workbooks.Add()

        Dim ws As Excel.Worksheet = wb.Worksheets(1)
        Dim pg As Object
        pg = 0
        pg = pg + 1
        ' The workbook's single sheet is renamed here and later gets the title in row 1 and the
        ' links from row 3 on.
        Xcel.Sheets(Xcel.Sheets.Count).name = "Contents"
        ws.Cells(pg, 1) = "Parameters and factor scores: " & ImpactName & "-" & FactorName

        ' Every feature in the combo box is visited by index, and the loop ends after the last
        ' index. Selecting a feature here also leaves that feature selected after the export
        ' returns.
        i = -1
        Do While True

            i = i + 1
            pg = pg + 1
            ' skipflag is 1 only while the index is set; the feature data is then loaded
            ' explicitly by the following call.
            skipflag = 1
            ToolStripComboBox2.SelectedIndex = i
            skipflag = 0

            Call get_feature_impact_factor_data_hub()

            ' Features without parameter rows get no sheet, and the link loop below skips them by
            ' the same test.
            If ParameterWeightGrid.Rows.Count = 0 Then GoTo next_feature
            FID = (CType(ToolStripComboBox2.SelectedItem, ItemData)).s
            FIPName = ToolStripComboBox2.SelectedItem.ToString
            wb.Sheets.Add(After:=Xcel.Sheets(Xcel.Sheets.Count))

            ' Sheet names may not contain "/" or run past 31 characters. A name of 40 characters
            ' is cut to its first 25, while a name of exactly 31 is kept whole.
            FIPName = Replace(FIPName, "/", "-")
            If FIPName.length > 31 Then
                FIPName = FIPName.Substring(0, 25)
            End If

            Xcel.Sheets(Xcel.Sheets.Count).name = FIPName
            ws = wb.Worksheets(FIPName)
            ws.Activate()
            ' Row numbering restarts so each feature sheet begins at row 1.
            pg = 0

            ii = -1
            Do While True

                ii = ii + 1
                ParameterWeightGrid.CurrentCell = ParameterWeightGrid.Rows(ii).Cells("PID")

                pg = pg + 1
                ws.Cells(pg, 1) = "Parameter: " & ParameterWeightGrid.Rows(ii).Cells("Pname").Value
                PID = ParameterWeightGrid.Rows(ii).Cells("PID").Value
                reset_ClassScoreGrid(FID, IID, FactorID, PID)
                Call load_RF_Class_Scores(FID, IID, FactorID, PID)
                ' A parameter with no class scores keeps only its "Parameter:" line.
                If ClassScoreGrid.Rows.Count = 0 Then GoTo next_parameter

                pg = pg + 1
                ws.Cells(pg, 1) = "Variant: " & ToolStripLabel2.Text

                ' Headers are taken from grid columns 1 to Count-1, and grid column 0 is never
                ' written. A 4-column grid fills sheet columns 1 to 3 with the headers of grid
                ' columns 1 to 3.
                pg = pg + 1
                iii = 0
                Do While True
                    iii = iii + 1
                    ws.Cells(pg, iii) = ClassScoreGrid.Columns.Item(iii).HeaderText
                    If iii = ClassScoreGrid.Columns.Count - 1 Then Exit Do
                Loop

                tf = -1
                Do While True

                    tf = tf + 1
                    pg = pg + 1

                    iii = 0
                    Do While True
                        iii = iii + 1
                        ' Each data row uses the same column range as the header row, so values
                        ' stay under their headers.
                        ws.Cells(pg, iii) = ClassScoreGrid.Rows(tf).Cells.Item(iii).value
                        If iii = ClassScoreGrid.Columns.Count - 1 Then
                            Exit Do
                        End If
                    Loop

                    If tf = ClassScoreGrid.Rows.Count - 1 Then Exit Do

                Loop
                ' This leaves one empty row between parameter blocks.
                pg = pg + 1

next_parameter:
                If ii = ParameterWeightGrid.Rows.Count - 1 Then Exit Do

            Loop
            ' Columns are fitted to their contents, and A1 is selected so the sheet opens at its
            ' top.
            ws.Cells.Select()
            ws.Cells.EntireColumn.AutoFit()
            Xcel.Range("A1").Select()

next_feature:
            If i = ToolStripComboBox2.Items.Count - 1 Then Exit Do

        Loop

        'add links on the 'Contents' worksheet
        ws = wb.Worksheets(1)
        ws.Activate()
        ' Links start at row 3, because pg is incremented before each write.
        pg = 2

        i = -1
        Do While True

            i = i + 1
            ToolStripComboBox2.SelectedIndex = i
            ' Each feature is reloaded so the same empty-parameter test decides which links are
            ' made. The name cleanup must match the one used for the sheets, or the link target
            ' will not exist.
            Call get_feature_impact_factor_data_hub()

            If ParameterWeightGrid.Rows.Count = 0 Then GoTo next_link
            pg = pg + 1

            FIPName = ToolStripComboBox2.SelectedItem.ToString
            FIPName = Replace(FIPName, "/", "-")
            If FIPName.length > 31 Then
                FIPName = FIPName.Substring(0, 25)
            End If

            ws.Cells(pg, 1) = FIPName
            Xcel.Range("A" & pg).Select()
            Dim desc As Object
            desc = FIPName
            With ws
                ' The quoted sheet name with "!A1" makes an in-workbook link, so Address stays
                ' empty.
                .Hyperlinks.Add(Anchor:=.Range("A" & pg), Address:="", SubAddress:="'" & FIPName & "'!A1", _
                ScreenTip:="", TextToDisplay:=desc)
            End With

next_link:
            If i = ToolStripComboBox2.Items.Count - 1 Then Exit Do

        Loop

        ' With alerts off, SaveAs replaces an existing file of the same name without asking.
        Xcel.DisplayAlerts = False
        ws.SaveAs(filename)
        Xcel.Quit()

        ' In batch mode the wait cursor is left in place and no file is opened.
        If tp = 1 Then
            Exit Sub
        Else

            Cursor.Current = Cursors.Default
            Dim procx As New Process()
            Dim p_sinfox As New ProcessStartInfo(filename)
            ' Mono 6.8's shell execute never reaches its xdg-open fallback for a document ("Access denied"): name xdg-open.
            If Type.GetType("Mono.Runtime") IsNot Nothing Then p_sinfox = New ProcessStartInfo("xdg-open", """" & p_sinfox.FileName.Replace("\", "/") & """")
            p_sinfox.UseShellExecute = True
            p_sinfox.WindowStyle = ProcessWindowStyle.Normal
            procx.StartInfo = p_sinfox
            procx.Start()
            procx.Dispose()

        End If

    End Sub
    ''' <summary>
    ''' Two Yes/No/Cancel prompts choose the scope. Yes exports the current pair and opens it. No
    ''' then Yes exports every impact with every factor. No then No exports every factor of the
    ''' current impact. Cancel at either prompt stops. Batch runs pass 1, so their files are only
    ''' saved.
    ''' </summary>
    Private Sub ToolStripButton17_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton17.Click
        Dim t As Object
        Dim s As Object
        Dim response As Object
        response = MsgBox("Do current impact and factor only?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, "Excel Export")
        If response = vbCancel Then
            Exit Sub
        End If
        If response = vbYes Then

            call excel_export(0)
            Exit Sub

        End If

        response = MsgBox("Do all impacts and factors? (else just do current impact)", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, "Excel Export")
        If response = vbCancel Then
            Exit Sub
        End If
        If response = vbYes Then
            s = -1
            Do While True
                s = s + 1
                ' The impact must be selected before its factors are walked, because excel_export
                ' reads both combo boxes for its keys.
                ToolStripComboBox3.SelectedIndex = s
                t = -1

                Do While True
                    t = t + 1
                    ToolStripComboBox4.SelectedIndex = t
                    call excel_export(1)

                    If t = ToolStripComboBox4.Items.Count - 1 Then Exit Do
                Loop
                If s = ToolStripComboBox3.Items.Count - 1 Then Exit Do
            Loop

        Else

            t = -1
            Do While True
                t = t + 1
                ToolStripComboBox4.SelectedIndex = t
                call excel_export(1)

                If t = ToolStripComboBox4.Items.Count - 1 Then Exit Do
            Loop


        End If

    End Sub

    ''' <summary>
    ''' Adds every class of the current parameter that is missing from ClassScoreGrid, with a score
    ''' of 0. Rows already in the grid keep their scores.
    ''' </summary>
    Private Sub ToolStripButton28_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton28.Click
        Dim scr As String
        Dim r As Object
        Dim i As Object
        Dim x As Object
        Dim PID As Object
        r = ParameterWeightGrid.CurrentCell.RowIndex
        PID = ParameterWeightGrid.Rows(r).Cells("PID").Value

            Dim db As DAO.Database
            Dim ws As DAO.DBEngine = New DAO.DBEngine
            db = ws.OpenDatabase(efadb, False, False, "MS Access;PWD=<database-password>")

            scr = "SELECT * from [Parameter classes] where [Parameter ID] = " & CLng(PID)

            Dim rst As DAO.Recordset
            rst = db.OpenRecordset(scr)

            ' MoveLast makes the DAO RecordCount cover all rows. MoveFirst then returns to the
            ' start for the walk.
            rst.MoveLast()
            Dim RecordCount As Object
            RecordCount = rst.RecordCount
            rst.MoveFirst()

            x = 0
            ' x counts the records visited, and the walk ends when it reaches RecordCount.
            Do While True

                x = x + 1
                r = -1

                ' An empty grid (a parameter with no scores yet) gets every class.
                Do While r < ClassScoreGrid.Rows.Count - 1

                    r = r + 1
                    ' Rows added on earlier passes are also checked, so a class ID appearing twice
                    ' in the table is added once.
                    If ClassScoreGrid.Rows(r).Cells("CID").Value = rst.Fields("Class ID").Value Then
                        GoTo no_needy
                    End If
                    If r = ClassScoreGrid.Rows.Count - 1 Then Exit Do
                Loop
                ClassScoreGrid.Rows.Add()
                i = ClassScoreGrid.Rows.Count - 1
                ClassScoreGrid.Rows(i).Cells("CID").Value = rst.Fields("Class ID").Value
                ' The class name comes from parameter_class_from_ID with the parameter and class
                ' IDs.
                ClassScoreGrid.Rows(i).Cells("Cname").Value = parameter_class_from_ID(PID, rst.Fields("Class ID").Value, 1)
                ClassScoreGrid.Rows(i).Cells("Score").Value = 0

no_needy:
                If x = RecordCount Then Exit Do

                rst.movenext()
            Loop

            rst.Close()
            db.Close()


            rst = Nothing
            db = Nothing


    End Sub

    ''' <summary>
    ''' The map dialog is modal, so Dispose and the cursor reset run only after it closes.
    ''' </summary>
    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        current_Map = (CType(ComboBox7.SelectedItem, ItemData)).s
        ' Set the cursor to the WaitCursor.
        Cursor.Current = Cursors.WaitCursor

        Dim fcM As New frmClickMap
        fcM.ShowDialog()
        fcM.Dispose()
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Removes one feature, impact and factor association. Its parameter weights are deleted first,
    ''' then its class scores, then the association row itself.
    ''' </summary>
    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click
        'Delete impact assoc with a factor
        Dim FID As Object
        Dim IID As Object
        Dim FactorID As Object
        Dim t As Object


        FID = (CType(ToolStripComboBox2.SelectedItem, ItemData)).s
        selected_impact_ID = (CType(ToolStripComboBox3.SelectedItem, ItemData)).s
        IID = selected_impact_ID
        FactorID = (CType(ToolStripComboBox4.SelectedItem, ItemData)).s

        ' An impact ID of 0 stops here before any prompt.
        If selected_impact_ID = 0 Then Exit Sub

        t = MsgBox("Are you sure you want to delete " & ToolStripComboBox4.SelectedItem.ToString & " from " & ToolStripComboBox3.SelectedItem.ToString & " for " & ToolStripComboBox2.SelectedItem.ToString & "?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Critical, "Delete")
        ' 7 and 2 are the No and Cancel results, so only Yes goes on to delete.
        If t = 7 Or t = 2 Then Exit Sub
            Dim scr As String

        Dim db As DAO.Database
        Dim ws As DAO.DBEngine = New DAO.DBEngine
        db = ws.OpenDatabase(efadb, False, False, "MS Access;PWD=<database-password>")
        Dim rst As DAO.Recordset

        'Clean up weights (3 tables)
        scr = "SELECT * from [TeltaFen Feature-Impact-Factor-Parameter-Weights] where [FID] = " & CLng(FID) & " and [IID] = " & CLng(IID) & " and [Factor ID] = " & CLng(FactorID)
        rst = db.OpenRecordset(scr)

        ' The EOF test keeps MoveLast off an empty recordset. Each deleted record is followed by
        ' MoveNext until RecordCount deletions are done.
        If rst.EOF = False Then
            rst.MoveLast()
            Dim RecordCount As Object
            RecordCount = rst.RecordCount
            rst.MoveFirst()
            Dim i As Object
            i = 0

            Do While True
                i = i + 1
                rst.Delete()
                If i = RecordCount Then Exit Do
                rst.MoveNext()
            Loop

        End If
        rst.close()
            scr = "SELECT * from [TeltaFen Feature-Impact-Factor-Parameter-Class-Scores] where [FID] = " & CLng(FID) & " and [IID] = " & CLng(IID) & " and [Factor ID] = " & CLng(FactorID)
            rst = db.OpenRecordset(scr)

            ' The class scores use the same count-and-delete walk as the weights above.
            If rst.EOF = False Then
            rst.MoveLast()
            Dim RecordCount As Object
            RecordCount = rst.RecordCount
            rst.MoveFirst()
            Dim i As Object
            i = 0

            Do While True
                i = i + 1
                rst.Delete()
                If i = RecordCount Then Exit Do
                rst.MoveNext()
            Loop

        End If
        rst.close()

        scr = "SELECT * from [TeltaFen Feature-Impact-Factor] where [FID] = " & CLng(FID) & " and [IID] = " & CLng(IID) & " and [Factor ID] = " & CLng(FactorID)
        rst = db.OpenRecordset(scr)
        If rst.EOF = False Then


            ' Only the first matching association row is deleted.
            rst.Delete()

        End If
        rst.close()

            rst = Nothing
            db.Close()
            db = Nothing

    End Sub

    ''' <summary>
    ''' Loads the chosen feature's bibliography into ListBox8, then fills ListBox6 with its linked
    ''' impacts. Each item shows the text from get_TeltaFen_impact_details and carries the IID as a
    ''' Long.
    ''' </summary>
    Private Sub ListBox5_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox5.SelectedIndexChanged

        Dim scr As String
        Dim FID As Object
        Dim i As Object

        FID = (CType(ListBox5.SelectedItem, ItemData)).s

        'Load biblio for selected feature (5 = ListBox8)
        Call biblio_for_feature(ListBox8, FID, 1)

        Dim db As DAO.Database
        Dim ws As DAO.DBEngine = New DAO.DBEngine
        db = ws.OpenDatabase(efadb, False, False, "MS Access;PWD=<database-password>")

        Dim rst As DAO.Recordset

        scr = "SELECT * from [TeltaFen Feature-Impact] where [FID] = " & CLng(FID)
        rst = db.OpenRecordset(scr)

        'Load impact list
        ListBox6.Items.Clear()

        ' A feature with no impacts leaves ListBox6 empty, since the list was cleared first.
        If rst.EOF = False Then
            rst.MoveLast()
            Dim RecordCount As Object
            RecordCount = rst.RecordCount
            rst.MoveFirst()
            i = 0

            Do While True

                i = i + 1
                ListBox6.Items.Add(New ItemData(get_TeltaFen_impact_details(rst.Fields("IID").Value, 1), CLng(rst.Fields("IID").Value)))
                If i = RecordCount Then Exit Do
                rst.MoveNext()
            Loop
        End If

        rst.close()
        rst = Nothing
        db.Close()


        db = Nothing

    End Sub


End Class
