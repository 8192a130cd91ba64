' The admin form's impact tools live here. They grow the impact grid into every combination of
' parameter classes, pass combo-box changes on to the handlers that reload data, and delete a
' selected impact together with its dependent rows. They can also export the current feature and
' impact to a workbook and open it. The handlers share form state: the database path efadb, the
' selected_impact_ID, the skipflag re-entry guard and the lastpath export folder. The Duplicate
' grid serves as scratch space while ImpactGrid is rebuilt.
Partial Public Class frmAdmin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adds one column to ImpactGrid for the parameter PID and multiplies the existing rows by that
    ''' parameter's classes. The grid then holds every combination of class IDs, plus a "Value"
    ''' column. If the parameter has no classes, the method returns without adding the column.
    ''' </summary>
    Private Sub add_normal_parameter_classes(ByVal Pname As Object, ByVal PID As Object)
        Dim SQL As String
        Dim PClassTable As DAO.Recordset
        Dim db As DAO.Database, dbe As DAO.DBEngine
        Dim i, j As Object
        dbe = New DAO.DBEngine
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_PASSWORD")
        SQL = "SELECT * from [Parameter classes] where [Parameter ID] = " & CLng(PID)
        PClassTable = db.OpenRecordset(SQL)

        If PClassTable.EOF Then
            PClassTable.Close()
            db.Close()
            PClassTable = Nothing
            db = Nothing
            Exit Sub
        End If

        ' DAO reports a reliable RecordCount only after the last record has been visited, so the
        ' code moves to the end and then rewinds.
        PClassTable.MoveLast()
        Dim PrecordCount As Object = PClassTable.RecordCount
        PClassTable.MoveFirst()
        Dim cc As Object = 0
        ' Columns.Add appends, so the new parameter's column is always the last column in the
        ' collection, even when "Value" is shown after it.
        ImpactGrid.Columns.Add(PID, Pname)
        cc = cc + 1
        ' On the first parameter the grid is empty. The code adds one row per class, puts the
        ' class ID in that first column, and only then creates the "Value" column.
        If ImpactGrid.Rows.Count = 0 Then
            For i = 1 To PrecordCount
                ImpactGrid.Rows.Add()
                PClassTable.MoveNext()
            Next

            PClassTable.MoveFirst()
            For i = 0 To PrecordCount - 1
                ImpactGrid.Rows(i).Cells(cc - 1).Value = PClassTable.Fields("Class ID").Value
                PClassTable.MoveNext()
            Next
            ImpactGrid.Columns.Add("Value", "Value")
        Else

            'paste the parameter Info into ImpactGrid

            Duplicate.Rows.Clear()
            Duplicate.Columns.Clear()
            Dim ImpactGridColumncount As Object = ImpactGrid.Columns.Count
            For i = 0 To ImpactGridColumncount - 1
                Duplicate.Columns.Add(ImpactGrid.Columns.Item(i).Name, ImpactGrid.Columns.Item(i).HeaderText)
            Next
            Dim ImpactGridRowCount As Object = ImpactGrid.Rows.Count
            For i = 1 To ImpactGridRowCount
                Duplicate.Rows.Add()
            Next

            For i = 0 To ImpactGridRowCount - 1
                For j = 0 To ImpactGridColumncount - 1
                    Duplicate.Rows(i).Cells(j).value = ImpactGrid.Rows(i).Cells(j).value
                Next
            Next

            ImpactGrid.Rows.Clear()
            ImpactGrid.Columns.Clear()
            For ii As Integer = 0 To Duplicate.Columns.Count - 1
                ImpactGrid.Columns.Add(Duplicate.Columns.Item(ii).Name, Duplicate.Columns.Item(ii).HeaderText)
            Next
            ' The rebuilt grid has old rows × new classes rows. For example, 2 rows (A1, A2) and a
            ' parameter B with 3 classes give 6 rows: A1-B1, A2-B1, A1-B2, A2-B2, A1-B3, A2-B3.
            For i = 1 To Duplicate.Rows.Count * PrecordCount
                ImpactGrid.Rows.Add()
            Next
            ' j is the running target row across both loops. It starts at -1 because it is
            ' incremented before each use.
            j = -1
            For i = 1 To PrecordCount
                For k As Integer = 0 To Duplicate.Rows.Count - 1
                    j = j + 1
                    For jj As Integer = 0 To Duplicate.Columns.Count - 1
                        ImpactGrid.Rows(j).Cells(jj).Value = Duplicate.Rows(k).Cells(jj).Value
                    Next
                    ' Each copied block of old rows gets the current class ID in the last column,
                    ' which is the new parameter's column. The next class is read only after the
                    ' whole block is written.
                    ImpactGrid.Rows(j).Cells(Duplicate.Columns.Count - 1).Value = PClassTable.Fields("Class ID").Value
                Next
                PClassTable.MoveNext()
            Next
            ' "Value" keeps its position in the collection but is displayed last, after the newly
            ' appended parameter column.
            ImpactGrid.Columns("Value").DisplayIndex = ImpactGrid.Columns.Count - 1

        End If

        PClassTable.Close()
        PClassTable = Nothing
        db.Close()
        db = Nothing
    End Sub

    Private Sub ToolStripComboBox7_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox7.SelectedIndexChanged
        ' The .s member of the selected ItemData is the key that impact_tree uses to rebuild the
        ' impact tree.
        Dim ImpactFID As Object = CType(ToolStripComboBox7.SelectedItem, ItemData).s
        impact_tree(ImpactFID)
    End Sub

    Private Sub ToolStripComboBox11_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox11.SelectedIndexChanged
        ' skipflag is 1 while code refills the lists, so programmatic changes do not trigger a
        ' reload through the combo-8 handler.
        If skipflag = 1 Then Exit Sub
        ToolStripComboBox8_SelectedIndexChanged(sender, New System.EventArgs)
    End Sub
    Private Sub ToolStripButton10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton10.Click
        If selected_impact_ID = 0 Then Exit Sub
        ' Style 3 + 32 gives Yes/No/Cancel buttons with a question icon. Only Yes continues.
        Dim result As Object = MsgBox("Are you sure you want to delete the impact " + ToolStripComboBox9.SelectedItem.ToString + " from " + ToolStripComboBox8.SelectedItem.ToString + "?", 3 + 32, "Delete")
        If result = vbNo Or result = vbCancel Then Exit Sub
        Dim i, j
        Dim TID As Integer = CType(ToolStripComboBox11.SelectedItem, ItemData).s
        Dim EID As Object = CType(ToolStripComboBox8.SelectedItem, ItemData).s
        Dim db As DAO.Database, dbe As DAO.DBEngine
        Dim recT As DAO.Recordset
        dbe = New DAO.DBEngine
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_PASSWORD")
        ' A single link row is identified by feature, top impact and impact. Only the first
        ' matching row is deleted.
        Dim SQL As String = "SELECT * from [Feature-Impact] " & "where [Feature ID] = " & CLng(EID) & _
                            " and [Top impact ID] = " & TID & " and [Impact ID] = " & selected_impact_ID
        recT = db.OpenRecordset(SQL)

        If recT.EOF = False Then recT.Delete()
        recT.Close()

        ' The per-top-impact tables are named with TID as a suffix, for example TID 3 gives
        ' [Feature-Impact-Parameters_3]. Within them, rows are matched only on FID and IID.
        SQL = "SELECT * from [Feature-Impact-Parameters_" & TID & "]" & " where [FID] = " & CLng(EID) & " and [IID] = " & selected_impact_ID
        recT = db.OpenRecordset(SQL)

        If recT.EOF = False Then
            recT.MoveLast()
            Dim recTC As Object = recT.RecordCount
            recT.MoveFirst()
            For i = 1 To recTC
                recT.Delete()
                recT.MoveNext()
            Next
        End If
        recT.Close()
        SQL = "SELECT * from [Feature-Impact-Values_" & TID & "]" & " where [FID] = " & CLng(EID) & " and [IID] = " & selected_impact_ID
        recT = db.OpenRecordset(SQL)
        If recT.EOF = False Then
            recT.MoveLast()
            Dim recTC As Object = recT.RecordCount
            recT.MoveFirst()
            For i = 1 To recTC
                recT.Delete()
                recT.MoveNext()
            Next
        End If
        recT.Close()
        SQL = "SELECT * from [Feature-Impact-Calibration_" & TID & "]" & " where [FID] = " & CLng(EID) & " and [IID] = " & selected_impact_ID
        recT = db.OpenRecordset(SQL)
        If recT.EOF = False Then
            recT.MoveLast()
            Dim recTC As Object = recT.RecordCount
            recT.MoveFirst()
            For i = 1 To recTC
                recT.Delete()
                recT.MoveNext()
            Next
        End If
        recT.Close()

        ' The shared weights and scores tables hold every top impact, so these queries also filter
        ' on the TID column.
        SQL = "SELECT * from [Feature-Impact-Parameter-Weights] " & "where [FID] = " & CLng(EID) & " and [TID] = " & TID & " and [IID] = " & selected_impact_ID
        recT = db.OpenRecordset(SQL)
        If recT.EOF = False Then
            recT.MoveLast()
            Dim rrdC As Object = recT.RecordCount
            recT.MoveFirst()
            For i = 1 To rrdC
                recT.Delete()
                recT.MoveNext()
            Next

        End If
        recT.Close()

        SQL = "SELECT * from [Feature-Impact-Parameter-Class-Scores] " & "where [FID] = " & CLng(EID) & " and [TID] = " & TID & " and [IID] = " & selected_impact_ID
        recT = db.OpenRecordset(SQL)
        If recT.EOF = False Then
            recT.MoveLast()
            Dim rrdC As Object = recT.RecordCount
            recT.MoveFirst()
            For i = 1 To rrdC
                recT.Delete()
                recT.MoveNext()
            Next

        End If
        recT.Close()

        recT = Nothing
        db.Close()
        db = Nothing
        ' The impact list is refilled with skipflag raised, so handlers that check it return early
        ' during the rebuild. The flag is then cleared.
        skipflag = 1
        SOLVAVO_Impact_list_Toolstrip(ToolStripComboBox9, EID, TID, 0)
        skipflag = 0
    End Sub

    Private Sub ToolStripButton11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton11.Click
        Dim filename
        Dim savefILE As New SaveFileDialog()
        savefILE.Filter = "Excel Workbook|*.xlsx"
        savefILE.Title = "Save Excel Workbook"

        ' With no remembered folder the dialog opens on the desktop. Otherwise it opens in the
        ' last export folder.
        If lastpath = "" Then
            savefILE.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Else
            savefILE.InitialDirectory = lastpath
        End If

        ' The suggested file name combines the feature and impact shown in the two combo boxes.
        savefILE.FileName = ToolStripComboBox8.Text + " - " + ToolStripComboBox9.Text + ".xlsx"
        If savefILE.ShowDialog() <> DialogResult.OK Then Exit Sub

        If savefILE.FileName <> "" Then
            filename = savefILE.FileName
        Else
            Exit Sub
        End If

        lastpath = System.IO.Path.GetDirectoryName(filename)
        ' The chosen folder is stored in the application's settings under "Settings/lastpath" so
        ' the next export starts there.
        SaveSetting(Application.ProductName, "Settings", "lastpath", lastpath)
        ' The workbook is written before any attempt to open it, so the file exists when the shell
        ' launches it.
        create_expertise_list_excel(filename)
        Dim P As New Process

        Dim PI As New ProcessStartInfo(filename)
        ' Mono 6.8's shell execute never reaches its xdg-open fallback for a document ("Access denied"): name xdg-open.
        If Type.GetType("Mono.Runtime") IsNot Nothing Then PI = New ProcessStartInfo("xdg-open", """" & PI.FileName.Replace("\", "/") & """")

        ' Shell execution opens the file with whatever program the system associates with .xlsx.
        PI.UseShellExecute = True
        PI.WindowStyle = ProcessWindowStyle.Normal

        P.StartInfo = PI
        P.Start()


    End Sub

End Class
