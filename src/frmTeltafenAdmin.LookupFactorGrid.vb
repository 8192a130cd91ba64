Imports System.IO
Partial Public Class frmTeltafenAdmin
    Inherits System.Windows.Forms.Form

    Friend WithEvents ListBox3 As System.Windows.Forms.ListBox
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents ToolStripComboBox10 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents Duplicate As System.Windows.Forms.DataGridView

    ''' <summary>
    ''' Each feature keeps at most one SNH link: an existing row for the FID is removed before the
    ''' new pair is added.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        'set snh to feature.

        If ListBox2.SelectedIndex = -1 Then
            Exit Sub
        End If

        If ListBox3.SelectedIndex = -1 Then
            Exit Sub
        End If

        Dim FID
        Dim SNHID
        Dim SQL1 As String

        FID = CInt(CType(ListBox2.SelectedItem, ItemData).s)
        SNHID = CInt(CType(ListBox3.SelectedItem, ItemData).s)

        'open the db
        Dim DAO_DBEngine As DAO.DBEngine = New DAO.DBEngine
        Dim Database As DAO.Database
        Dim Recordset As DAO.Recordset
        Database = DAO_DBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        Try
            SQL1 = "SELECT * from [Feature-SNH] where [FID] = " & FID
            Recordset = Database.OpenRecordset(SQL1)
            'if its already there then delete it.
            If Recordset.EOF = False Then
                ' Only the first matching row is deleted, so a single row per FID is assumed.
                Recordset.Delete()
            End If
            Recordset.AddNew()
            Recordset.Fields("FID").Value = FID
            Recordset.Fields("SNHID").Value = SNHID
            Recordset.Update()
        Finally
            If Recordset IsNot Nothing Then Recordset.Close()
            Recordset = Nothing
            Database.Close()
            Database = Nothing
        End Try

    End Sub
    Private Sub ToolStripButton9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton9.Click
        'add a lookup or factor

        If ToolStripComboBox10.SelectedIndex = -1 Then
            Exit Sub
        End If

        Dim param_name
        param_name = ToolStripComboBox10.SelectedItem.ToString
        Dim param_id
        param_id = CType(ToolStripComboBox10.SelectedItem, ItemData).s

        'add a parameter to the impact grid
        ' dont add a classification point
        If ImpactGrid.Columns.Count > 0 Then
            Dim cnt As Integer
            For cnt = 0 To ImpactGrid.Columns.Count - 1
                If ImpactGrid.Columns.Item(cnt).Name <> "Value" Then
                    If CInt(ImpactGrid.Columns.Item(cnt).Name) = param_id Then
                        'do nothin is the param is already there.
                        Exit Sub
                    End If
                End If
            Next
        End If

        add_normal_parameter_classes(param_name, param_id)

    End Sub
    ''' <summary>
    ''' Builds every combination of classes across the parameter columns. With 3 rows and a new
    ''' parameter of 2 classes, the grid becomes 6 rows: the 3 old rows with class 1, then the same
    ''' 3 with class 2.
    ''' </summary>
    Private Sub add_normal_parameter_classes(ByVal Pname, ByVal PID)
        'add the classes of the normalized parameter to the impact grid.
        'SELECT * from Parameter classes where Parameter ID=605
        Dim SQL1 As String

        'open the db
        Dim DAO_DBEngine As DAO.DBEngine = New DAO.DBEngine
        Dim Database As DAO.Database
        Dim Recordset As DAO.Recordset
        Database = DAO_DBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        SQL1 = "SELECT * from [Parameter classes] where [Parameter ID] = " & PID
        Recordset = Database.OpenRecordset(SQL1)

        ' A parameter with no classes adds no column, so the grid is left unchanged.
        If Recordset.EOF = True Then
            Recordset.Close()
            Database.Close()
            Recordset = Nothing
            Database = Nothing
            Exit Sub
        End If

        ' DAO reports a full RecordCount only after moving to the last record, so MoveLast comes
        ' before reading it and MoveFirst rewinds.
        Recordset.MoveLast()
        Dim howmany
        howmany = Recordset.RecordCount
        Recordset.MoveFirst()
        Dim newcolumn
        newcolumn = 0
        Dim parent_row_count


        'add the parameter to the x axis.
        ImpactGrid.Columns.Add(PID, Pname)
        'find out which column it is... its  the last one so it doesnt matter. 
        newcolumn = newcolumn + 1

        ' For the first parameter there is nothing to multiply: one row per class, then the
        ' "Value" column.
        If ImpactGrid.Rows.Count = 0 Then
            'this is our first insertion... no backcolumn.. no parent rows.

            For q = 1 To howmany
                ImpactGrid.Rows.Add()
                Recordset.MoveNext()
            Next
            'for every new column added, we add columncount + 1 rows, equal to the number of classes
            'then we put the class.classname in the column down each row.
            Recordset.MoveFirst()
            For q = 0 To howmany - 1
                ImpactGrid.Rows.Item(q).Cells.Item(newcolumn - 1).Value = Recordset.Fields.Item("Class ID").Value
                Recordset.MoveNext()
            Next
            ImpactGrid.Columns.Add("Value", "Value")
        Else
            'add the class of that parameter to the impact grid.. go down the rows and add 1 col for the class
            'in the row foe the last rows.
            Duplicate.Rows.Clear()
            Duplicate.Columns.Clear()
            Dim XX
            XX = ImpactGrid.Columns.Count 'the old count
            'duplicate the impact grid.
            For F = 0 To XX - 1
                'add the column
                Duplicate.Columns.Add(ImpactGrid.Columns.Item(F).Name, ImpactGrid.Columns.Item(F).HeaderText)
            Next
            parent_row_count = ImpactGrid.Rows.Count
            For F = 1 To parent_row_count
                Duplicate.Rows.Add()
            Next
            For F = 0 To parent_row_count - 1
                For G = 0 To XX - 1
                    Duplicate.Rows.Item(F).Cells.Item(G).value = ImpactGrid.Rows.Item(F).Cells.Item(G).value
                Next
            Next

            'clear the impact grid
            ImpactGrid.Rows.Clear()
            ImpactGrid.Columns.Clear()

            For F = 0 To Duplicate.Columns.Count - 1
                ImpactGrid.Columns.Add(Duplicate.Columns.Item(F).Name, Duplicate.Columns.Item(F).HeaderText)
            Next
            For F = 1 To Duplicate.Rows.Count * howmany
                ImpactGrid.Rows.Add()
            Next
            Dim counter
            counter = -1
            ' The new parameter's classes change slowest: each pass of E repeats every old row and
            ' writes one Class ID into the last column.
            For E = 1 To howmany
                For F = 0 To Duplicate.Rows.Count - 1
                    counter = counter + 1
                    For G = 0 To Duplicate.Columns.Count - 1
                        ImpactGrid.Rows.Item(counter).Cells.Item(G).value = Duplicate.Rows.Item(F).Cells.Item(G).Value
                    Next
                    ImpactGrid.Rows.Item(counter).Cells.Item(Duplicate.Columns.Count - 1).value = Recordset.Fields.Item("Class ID").Value
                Next
                Recordset.MoveNext()
            Next
            ' The "Value" column is moved back to the end for display only; its index in the
            ' column list does not change.
            ImpactGrid.Columns("Value").DisplayIndex = ImpactGrid.Columns.Count - 1
        End If
        Recordset.Close()
        Recordset = Nothing
        Database.Close()
        Database = Nothing
    End Sub


    ''' <summary>
    ''' Yellow marks a cell whose class ID has already been swapped for its class name, so each cell
    ''' is converted once. Every column except "Value" must have a numeric name.
    ''' </summary>
    Private Sub ToolStripButton19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton19.Click
        'highlight the cells that share a class with a cell that is not yellow yet

        If ImpactGrid.Columns.Count = 0 OrElse ImpactGrid.Rows.Count = 0 Then
            Exit Sub
        End If

        'go through the grid and get the cells that are switched
        'Parameter IDs cant be 0 or -1
        Cursor.Current = Cursors.WaitCursor

        Dim MrColumnCounter
        MrColumnCounter = -1

        Do

            MrColumnCounter = MrColumnCounter + 1
            If ImpactGrid.Columns.Item(MrColumnCounter).name = "Value" Then
                ' The jump still reaches the end-of-columns check, so "Value" being the last
                ' column ends the loop.
                GoTo skipem
            End If

            'got a column
            'ok so we found a column in the impact grid, that is a parameter or lookup
            Dim thisprimaryparamID
            Dim ThisPrimaryParameterValue
            Dim thisprimaryclassname
            thisprimaryparamID = CInt(ImpactGrid.Columns.Item(MrColumnCounter).name)
            Dim ClassCounter
            ClassCounter = -1
            Do
                'go down the rows.
                ClassCounter = ClassCounter + 1
                If ImpactGrid.Item(MrColumnCounter, ClassCounter).Style.Backcolor = Color.Yellow Then
                    'already done.. pass
                Else
                    'the primary param and value is this .... 
                    'find every row where the value is the same as the one we have selected.
                    ThisPrimaryParameterValue = ImpactGrid.Rows.Item(ClassCounter).Cells.Item(MrColumnCounter).value
                    thisprimaryclassname = parameter_class_from_ID(thisprimaryparamID, ThisPrimaryParameterValue, 1)

                    Dim XT
                    XT = -1
                    ' Every row that still has the same class ID gets the name at once, which is
                    ' why later rows of that class are yellow and get skipped.
                    Do

                        XT = XT + 1
                        If ImpactGrid.Item(MrColumnCounter, XT).Style.Backcolor = Color.Yellow Then
                            'wrong row.. pass
                            'pass
                        Else
                            'right row.. no row can be yellow more than once.

                            If ImpactGrid.Rows.Item(XT).Cells.Item(MrColumnCounter).value = ThisPrimaryParameterValue Then
                                ImpactGrid.Rows.Item(XT).Cells.Item(MrColumnCounter).value = thisprimaryclassname
                                ImpactGrid.Item(MrColumnCounter, XT).Style.Backcolor = Color.Yellow


                            End If
                        End If

                        If XT = ImpactGrid.Rows.Count - 1 Then
                            Exit Do
                        End If


                    Loop

                End If

                If ClassCounter = ImpactGrid.Rows.Count - 1 Then
                    'leave the do
                    Exit Do
                End If
            Loop
skipem:
            If MrColumnCounter = ImpactGrid.Columns.Count - 1 Then
                'end the do
                Exit Do
            End If

        Loop

        Cursor.Current = Cursors.Default

    End Sub
    Private Sub ToolStripButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton8.Click
        'save the impact grid (feature lookup factor data ()

        'if the impact grid has no items in it , cant save.
        If ImpactGrid.Columns.Count = 0 Then
            MsgBox("Please add some parameters or a single value", MsgBoxStyle.Critical, "Cannot proceed")
            Exit Sub
        End If
        save_feature_lookup_factor_data()
    End Sub
    Private Sub ToolStripComboBox9_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox9.SelectedIndexChanged
        'show the feature with the combo selected... if the places combo has a parameter saved, load the parameters into the datagrid.
        If skipflag = 1 Then
            Exit Sub
        End If
        get_feature_lookup_factor_data_hub()
    End Sub

    Private Sub ToolStripButton11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton11.Click
        'export the datagridview.
        Dim x As New SaveFileDialog
        Dim filename
        x.Filter = "Excel Workbook|*.xlsx"
        x.Title = "Save Excel Workbook"
        If lastpath = "" Then
            x.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Else
            x.InitialDirectory = lastpath
        End If
        x.FileName = ToolStripComboBox8.Text & " - " & ToolStripComboBox9.Text & ".xlsx"
        If x.ShowDialog() <> DialogResult.OK Then
            Exit Sub
        End If
        If x.FileName <> "" Then
            filename = x.FileName
        Else
            Exit Sub
        End If
        lastpath = Path.GetDirectoryName(filename)
        ' The folder is stored so that the next export dialog opens there.
        SaveSetting(Application.ProductName, "Settings", "lastpath", lastpath)
        export_VELRAVIA_impact_data_to_excel(filename)

        Dim oProcess As New Process()
        Dim oStartInfo As New ProcessStartInfo(filename)
        ' Mono 6.8's shell execute never reaches its xdg-open fallback for a document ("Access denied"): name xdg-open.
        If Type.GetType("Mono.Runtime") IsNot Nothing Then oStartInfo = New ProcessStartInfo("xdg-open", """" & oStartInfo.FileName.Replace("\", "/") & """")
        ' Shell execute opens the workbook in whatever program is associated with .xlsx files.
        oStartInfo.UseShellExecute = True
        oStartInfo.WindowStyle = ProcessWindowStyle.Normal
        oProcess.StartInfo = oStartInfo
        oProcess.Start()
        oProcess.Dispose()
    End Sub
End Class
