Partial Public Class frmTeltafenAdmin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills every list of the panel from efadb, then shows the data of the first feature, impact and
    ''' factor on the two Feature-Impact-Factor tabs.
    ''' </summary>
    Private Sub frmTeltafenAdmin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Stays 1 while the lists are filled, so the combo boxes' handlers load nothing yet.
        skipflag = 1
        'Home: maps for the click map
        map_list_combobox(ComboBox7)
        'SNHs; Feature-SNH (ListBox3 first: a feature chosen in ListBox2 selects its SNH there)
        SNH_list(ListBox1, "")
        SNH_list(ListBox3, "")
        feature_list_listbox(ListBox2)
        'Feature-Impact-Factor (look up)
        feature_list_toolstrip(ToolStripComboBox8)
        TeltaFen_impacts_list_toolstripcombo(ToolStripComboBox9, "")
        Factor_list_toolstripcombo(ToolStripComboBox1, "")
        parameter_list_Toolstrip(ToolStripComboBox10, 1)
        'Feature-Impact-Factor (single)
        feature_list_toolstrip(ToolStripComboBox2)
        TeltaFen_impacts_list_toolstripcombo(ToolStripComboBox3, "")
        Factor_list_toolstripcombo(ToolStripComboBox4, "")
        parameter_list_Toolstrip(ToolStripComboBox5, 1)
        reset_ParameterWeightGrid()
        'Equations
        Factor_list(ListBox4, "")
        setup_EquationGrid()
        TeltaFen_impacts_list_combo(ComboBox1, "")
        'Feature-Impact and bibliography
        TeltaFen_impacts_list(ListBox7, "")
        feature_list_listbox(ListBox5)
        skipflag = 0
        get_feature_lookup_factor_data_hub()
        get_feature_impact_factor_data_hub()
    End Sub

    ''' <summary>
    ''' Opens the rows of one [TeltaFen Feature-Impact-Factor...] table for a feature, impact and factor.
    ''' </summary>
    Private Function open_FIF(ByVal db As DAO.Database, ByVal table As String, ByVal FID As Object, ByVal IID As Object, ByVal FactorID As Object) As DAO.Recordset
        Dim oQD As DAO.QueryDef
        oQD = db.CreateQueryDef("", "PARAMETERS pFID Long, pIID Long, pFactorID Long; SELECT * from [" & table & "] where [FID] = pFID and [IID] = pIID and [Factor ID] = pFactorID")
        oQD.Parameters("pFID").Value = FID
        oQD.Parameters("pIID").Value = IID
        oQD.Parameters("pFactorID").Value = FactorID
        Return oQD.OpenRecordset()
    End Function

    Private Sub ParameterWeightGrid_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles ParameterWeightGrid.CellClick
        ' A click on a header has no parameter to show.
        If e.RowIndex < 0 Then Exit Sub
        PWG_parameter_select()
    End Sub

    ''' <summary>
    ''' Adds the parameter chosen in ToolStripComboBox5 to ParameterWeightGrid, once, with weight 1.
    ''' </summary>
    Private Sub ToolStripButton14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton14.Click
        Dim PID, m As Object
        If ToolStripComboBox5.SelectedIndex = -1 Then Exit Sub
        PID = CType(ToolStripComboBox5.SelectedItem, ItemData).s
        For m = 0 To ParameterWeightGrid.Rows.Count - 1
            If ParameterWeightGrid.Rows(m).Cells("PID").Value = PID Then Exit Sub
        Next
        m = ParameterWeightGrid.Rows.Add()
        ParameterWeightGrid.Rows(m).Cells("PID").Value = PID
        ParameterWeightGrid.Rows(m).Cells("Pname").Value = ToolStripComboBox5.SelectedItem.ToString
        ParameterWeightGrid.Rows(m).Cells("Weight").Value = 1
    End Sub

    ''' <summary>
    ''' Takes the parameter in the current row out of ParameterWeightGrid; Save stores the change.
    ''' </summary>
    Private Sub ToolStripButton15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton15.Click
        If ParameterWeightGrid.CurrentCell Is Nothing Then Exit Sub
        ParameterWeightGrid.Rows.RemoveAt(ParameterWeightGrid.CurrentCell.RowIndex)
    End Sub

    ''' <summary>
    ''' Saves ParameterWeightGrid as the parameter weights of the feature, impact and factor chosen in
    ''' ToolStripComboBox2, 3 and 4, keeps their [TeltaFen Feature-Impact-Factor] link, and deletes the
    ''' class scores of parameters that are no longer in the grid.
    ''' </summary>
    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click
        Dim odb As DAO.Database
        Dim oRS As DAO.Recordset
        Dim FID, IID, FactorID, m As Object
        Dim PIDs As New List(Of Long)

        FID = CType(ToolStripComboBox2.SelectedItem, ItemData).s
        IID = CType(ToolStripComboBox3.SelectedItem, ItemData).s
        FactorID = CType(ToolStripComboBox4.SelectedItem, ItemData).s
        'value cells must be numeric before any stored rows are removed
        If Not are_values_numeric(ParameterWeightGrid, {ParameterWeightGrid.Columns("Weight").Index}) Then Exit Sub
        odb = New DAO.DBEngine().OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        oRS = open_FIF(odb, "TeltaFen Feature-Impact-Factor", FID, IID, FactorID)
        If oRS.EOF = True Then
            oRS.AddNew()
            oRS.Fields("FID").Value = FID
            oRS.Fields("IID").Value = IID
            oRS.Fields("Factor ID").Value = FactorID
            oRS.Update()
        End If
        oRS.Close()

        oRS = open_FIF(odb, "TeltaFen Feature-Impact-Factor-Parameter-Weights", FID, IID, FactorID)
        Do Until oRS.EOF = True
            oRS.Delete()
            oRS.MoveNext()
        Loop
        For m = 0 To ParameterWeightGrid.Rows.Count - 1
            PIDs.Add(ParameterWeightGrid.Rows(m).Cells("PID").Value)
            oRS.AddNew()
            oRS.Fields("FID").Value = FID
            oRS.Fields("IID").Value = IID
            oRS.Fields("Factor ID").Value = FactorID
            oRS.Fields("PID").Value = ParameterWeightGrid.Rows(m).Cells("PID").Value
            oRS.Fields("Weight").Value = CDbl(ParameterWeightGrid.Rows(m).Cells("Weight").Value)
            oRS.Update()
        Next
        oRS.Close()

        oRS = open_FIF(odb, "TeltaFen Feature-Impact-Factor-Parameter-Class-Scores", FID, IID, FactorID)
        Do Until oRS.EOF = True
            If Not PIDs.Contains(oRS.Fields("PID").Value) Then oRS.Delete()
            oRS.MoveNext()
        Loop
        oRS.Close()
        odb.Close()
    End Sub

    ''' <summary>
    ''' Saves ClassScoreGrid as the class scores of the parameter in the current row of
    ''' ParameterWeightGrid: from its "Score" column, or from one column per class (vCID) of the
    ''' parameter that the scores vary with (vPID).
    ''' </summary>
    Private Sub ToolStripButton21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton21.Click
        Dim odb As DAO.Database
        Dim oRS As DAO.Recordset
        Dim FID, IID, FactorID, PID, m, c As Object

        If ParameterWeightGrid.CurrentCell Is Nothing Then Exit Sub
        FID = CType(ToolStripComboBox2.SelectedItem, ItemData).s
        IID = CType(ToolStripComboBox3.SelectedItem, ItemData).s
        FactorID = CType(ToolStripComboBox4.SelectedItem, ItemData).s
        PID = ParameterWeightGrid.Rows(ParameterWeightGrid.CurrentCell.RowIndex).Cells("PID").Value
        'value cells must be numeric before any stored rows are removed
        If Not are_values_numeric(ClassScoreGrid, From col As DataGridViewColumn In ClassScoreGrid.Columns Where col.Index >= 2 Select col.Index) Then Exit Sub
        odb = New DAO.DBEngine().OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        oRS = open_FIF(odb, "TeltaFen Feature-Impact-Factor-Parameter-Class-Scores", FID, IID, FactorID)
        Do Until oRS.EOF = True
            If oRS.Fields("PID").Value = PID Then oRS.Delete()
            oRS.MoveNext()
        Loop
        For m = 0 To ClassScoreGrid.Rows.Count - 1
            For c = 2 To ClassScoreGrid.Columns.Count - 1
                oRS.AddNew()
                oRS.Fields("FID").Value = FID
                oRS.Fields("IID").Value = IID
                oRS.Fields("Factor ID").Value = FactorID
                oRS.Fields("PID").Value = PID
                oRS.Fields("CID").Value = ClassScoreGrid.Rows(m).Cells("CID").Value
                oRS.Fields("Score").Value = CDbl(ClassScoreGrid.Rows(m).Cells(c).Value)
                If ClassScoreGrid.Columns(c).Name <> "Score" Then
                    oRS.Fields("vCID").Value = CLng(ClassScoreGrid.Columns(c).Name)
                    oRS.Fields("vPID").Value = get_parameterID_from_classID(CLng(ClassScoreGrid.Columns(c).Name))
                End If
                oRS.Update()
            Next
        Next
        oRS.Close()
        odb.Close()
    End Sub

    ''' <summary>
    ''' Takes the feature, impact and factor chosen in ToolStripComboBox2, 3 and 4 for ToolStripButton7.
    ''' </summary>
    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
        copied_FID = CType(ToolStripComboBox2.SelectedItem, ItemData).s
        copied_selected_impact_ID = CType(ToolStripComboBox3.SelectedItem, ItemData).s
        copied_FactorID = CType(ToolStripComboBox4.SelectedItem, ItemData).s
    End Sub

    ''' <summary>
    ''' Gives the feature, impact and factor chosen in ToolStripComboBox2, 3 and 4 the class scores and
    ''' parameter weights of the copied ones, and saves them.
    ''' </summary>
    Private Sub ToolStripButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton7.Click
        Dim odb As DAO.Database
        Dim oRS, oRS2 As DAO.Recordset
        Dim FID, IID, FactorID As Object

        If copied_selected_impact_ID = 0 Then Exit Sub
        FID = CType(ToolStripComboBox2.SelectedItem, ItemData).s
        IID = CType(ToolStripComboBox3.SelectedItem, ItemData).s
        FactorID = CType(ToolStripComboBox4.SelectedItem, ItemData).s
        ' Pasting onto the copied set itself would delete the scores it copies.
        If FID = copied_FID And IID = copied_selected_impact_ID And FactorID = copied_FactorID Then Exit Sub
        odb = New DAO.DBEngine().OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        oRS = open_FIF(odb, "TeltaFen Feature-Impact-Factor-Parameter-Class-Scores", FID, IID, FactorID)
        Do Until oRS.EOF = True
            oRS.Delete()
            oRS.MoveNext()
        Loop
        oRS2 = open_FIF(odb, "TeltaFen Feature-Impact-Factor-Parameter-Class-Scores", copied_FID, copied_selected_impact_ID, copied_FactorID)
        Do Until oRS2.EOF = True
            oRS.AddNew()
            oRS.Fields("FID").Value = FID
            oRS.Fields("IID").Value = IID
            oRS.Fields("Factor ID").Value = FactorID
            oRS.Fields("PID").Value = oRS2.Fields("PID").Value
            oRS.Fields("CID").Value = oRS2.Fields("CID").Value
            oRS.Fields("Score").Value = oRS2.Fields("Score").Value
            oRS.Fields("vPID").Value = oRS2.Fields("vPID").Value
            oRS.Fields("vCID").Value = oRS2.Fields("vCID").Value
            oRS.Update()
            oRS2.MoveNext()
        Loop
        oRS2.Close()
        oRS.Close()
        odb.Close()

        reset_ParameterWeightGrid()
        get_RF_parameters(copied_FID, copied_selected_impact_ID, copied_FactorID)
        ToolStripButton4_Click(sender, e)
        reset_ClassScoreGrid(FID, IID, FactorID, Nothing)
    End Sub

    ''' <summary>
    ''' Fills ParameterWeightGrid, as reset_ParameterWeightGrid leaves it, with the weighted
    ''' parameters of one feature, impact and factor.
    ''' </summary>
    Sub get_RF_parameters(ByVal FID As Object, ByVal IID As Object, ByVal FactorID As Object)
        Dim odb As DAO.Database
        Dim odbEngine As DAO.DBEngine
        Dim oQD As DAO.QueryDef
        Dim oRS As DAO.Recordset
        Dim m As Object

        odbEngine = New DAO.DBEngine
        odb = odbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        oQD = odb.CreateQueryDef("", "PARAMETERS pFID Long, pIID Long, pFactorID Long; SELECT * from [TeltaFen Feature-Impact-Factor-Parameter-Weights] where [FID] = pFID and [IID] = pIID and [Factor ID] = pFactorID")
        oQD.Parameters("pFID").Value = FID
        oQD.Parameters("pIID").Value = IID
        oQD.Parameters("pFactorID").Value = FactorID
        oRS = oQD.OpenRecordset()
        Do Until oRS.EOF = True
            ParameterWeightGrid.Rows.Add()
            m = ParameterWeightGrid.Rows.Count - 1
            ParameterWeightGrid.Rows(m).Cells("PID").Value = oRS.Fields("PID").Value
            ParameterWeightGrid.Rows(m).Cells("Pname").Value = get_parameter_name_fromID(oRS.Fields("PID").Value)
            ParameterWeightGrid.Rows(m).Cells("Weight").Value = oRS.Fields("Weight").Value
            oRS.MoveNext()
        Loop
        oRS.Close()
        oQD.Close()
        odb.Close()
    End Sub

    ''' <summary>
    ''' Fills ClassScoreGrid, as reset_ClassScoreGrid set it up for PID, with one row per class of
    ''' PID that has a stored score. The score goes to the "Score" column, or, where the scores vary
    ''' with a check parameter, to the column named by the check class (vCID).
    ''' </summary>
    Sub load_RF_Class_Scores(ByVal FID As Object, ByVal IID As Object, ByVal FactorID As Object, ByVal PID As Object)
        Dim odb As DAO.Database
        Dim odbEngine As DAO.DBEngine
        Dim oQD As DAO.QueryDef
        Dim oRS As DAO.Recordset
        Dim m, r As Object

        odbEngine = New DAO.DBEngine
        odb = odbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        oQD = odb.CreateQueryDef("", "PARAMETERS pFID Long, pIID Long, pFactorID Long, pPID Long; SELECT * from [TeltaFen Feature-Impact-Factor-Parameter-Class-Scores] where [FID] = pFID and [IID] = pIID and [Factor ID] = pFactorID and [PID] = pPID")
        oQD.Parameters("pFID").Value = FID
        oQD.Parameters("pIID").Value = IID
        oQD.Parameters("pFactorID").Value = FactorID
        oQD.Parameters("pPID").Value = PID
        oRS = oQD.OpenRecordset()
        Do Until oRS.EOF = True
            m = -1
            For r = 0 To ClassScoreGrid.Rows.Count - 1
                If ClassScoreGrid.Rows(r).Cells("CID").Value = oRS.Fields("CID").Value Then m = r
            Next
            If m = -1 Then
                ClassScoreGrid.Rows.Add()
                m = ClassScoreGrid.Rows.Count - 1
                ClassScoreGrid.Rows(m).Cells("CID").Value = oRS.Fields("CID").Value
                ClassScoreGrid.Rows(m).Cells("Cname").Value = parameter_class_from_ID(PID, oRS.Fields("CID").Value, 1)
            End If
            If ClassScoreGrid.Columns.Contains("Score") Then
                ClassScoreGrid.Rows(m).Cells("Score").Value = oRS.Fields("Score").Value
            Else
                ClassScoreGrid.Rows(m).Cells(CStr(oRS.Fields("vCID").Value)).Value = oRS.Fields("Score").Value
            End If
            oRS.MoveNext()
        Loop
        oRS.Close()
        oQD.Close()
        odb.Close()
    End Sub

    ''' <summary>
    ''' Shows the class scores of the parameter in the current row of ParameterWeightGrid, for the
    ''' feature, impact and factor chosen in ToolStripComboBox2, 3 and 4.
    ''' </summary>
    Sub PWG_parameter_select()
        Dim FID, IID, FactorID, PID As Object

        FID = CType(ToolStripComboBox2.SelectedItem, ItemData).s
        IID = CType(ToolStripComboBox3.SelectedItem, ItemData).s
        FactorID = CType(ToolStripComboBox4.SelectedItem, ItemData).s
        PID = ParameterWeightGrid.Rows(ParameterWeightGrid.CurrentCell.RowIndex).Cells("PID").Value
        reset_ClassScoreGrid(FID, IID, FactorID, PID)
        load_RF_Class_Scores(FID, IID, FactorID, PID)
    End Sub

    ''' <summary>
    ''' True when the impact's equation uses the factor, that is when [TeltaFen Calc Factors] has a
    ''' row for the impact whose System ID is the factor.
    ''' </summary>
    Function are_impact_and_factor_linked(ByVal IID As Object, ByVal FactorID As Object) As Boolean
        Dim odb As DAO.Database
        Dim odbEngine As DAO.DBEngine
        Dim oQD As DAO.QueryDef
        Dim oRS As DAO.Recordset
        Dim linked As Boolean

        odbEngine = New DAO.DBEngine
        odb = odbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        oQD = odb.CreateQueryDef("", "PARAMETERS pIID Long, pFactorID Long; SELECT * from [TeltaFen Calc Factors] where [IID] = pIID and [System ID] = pFactorID")
        oQD.Parameters("pIID").Value = IID
        oQD.Parameters("pFactorID").Value = FactorID
        oRS = oQD.OpenRecordset()
        linked = Not oRS.EOF
        oRS.Close()
        oQD.Close()
        odb.Close()
        Return linked
    End Function

    ''' <summary>
    ''' False, after telling the user, when a filled cell of the given columns holds no number; empty
    ''' cells pass. The saves call it before they remove any stored rows.
    ''' </summary>
    Function are_values_numeric(ByVal dgv As DataGridView, ByVal columns As IEnumerable(Of Integer)) As Boolean
        For Each row As DataGridViewRow In dgv.Rows
            For Each c In columns
                If Not IsNothing(row.Cells(c).Value) AndAlso Not IsNumeric(row.Cells(c).Value) Then
                    MsgBox("Please enter a number in each value cell.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Invalid value")
                    Return False
                End If
            Next
        Next
        Return True
    End Function

    ''' <summary>
    ''' Pastes tab-separated clipboard text, as a spreadsheet copies it, into the grid from the
    ''' current cell on. Clipboard rows or columns beyond the grid's last row or column are dropped.
    ''' </summary>
    Sub PasteData(ByVal dgv As DataGridView)
        Dim lines(), cells() As String
        Dim r, c As Integer

        If dgv.CurrentCell Is Nothing Then Exit Sub
        lines = Split(Clipboard.GetText().TrimEnd(ControlChars.Cr, ControlChars.Lf), vbLf)
        For r = 0 To lines.Length - 1
            If dgv.CurrentCell.RowIndex + r > dgv.Rows.Count - 1 Then Exit For
            cells = Split(lines(r).TrimEnd(ControlChars.Cr), vbTab)
            For c = 0 To cells.Length - 1
                If dgv.CurrentCell.ColumnIndex + c > dgv.Columns.Count - 1 Then Exit For
                dgv.Rows(dgv.CurrentCell.RowIndex + r).Cells(dgv.CurrentCell.ColumnIndex + c).Value = cells(c)
            Next
        Next
    End Sub

End Class
