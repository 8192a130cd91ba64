Partial Public Class frmTeltafenAdmin
    Inherits System.Windows.Forms.Form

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
