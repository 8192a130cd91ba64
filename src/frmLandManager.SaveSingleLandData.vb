' Writes the parameter grid for one land entry into the Data table of the current database, then
' reruns the impact assessment and reports for that entry. Grid rows other than those with ID 0 or
' -1 become Data records keyed by Land ID and Parameter ID. A record is added if none exists and
' edited otherwise, and the negative IDs carry fixed names and their own Value ID rules. Rows 59
' and 105 also refresh derived group records. After the loop the connection is closed, the
' assessment chosen by TeltaFen_Mode runs with the feature ID taken from the grid, and then
' reports, assessment data and file settings are updated in that order.
Partial Public Class frmLandManager
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' DGV_Single must hold the parameter ID in column 0, the name in column 1 and the value in
    ''' column 2. LID keys every query. When tp is 1, only the row whose ID equals sPID is written.
    ''' </summary>
    Public Sub save_land_data_single(ByVal LID, ByVal sPID, ByVal tp)
        data_coherence_check_single() 'ensure that chosen values conform to parameter ranges and are consistent with each other
        Dim sql As String
        Dim recordset As DAO.Recordset
        Dim DBEngine As New DAO.DBEngine
        Dim database As DAO.Database
        ' The connection opened here is closed both in the Catch block and after the loop, so it
        ' is not left open whether the save succeeds or fails.
        database = DBEngine.OpenDatabase(current_fmdb)
        Dim val_id
        Dim row
        Dim pID
        Dim SNHsize
        Dim FID
        Dim unweighted_size
        Dim c2sum
        Dim tree_number
        Dim hedge_dimensions
        Dim farm_unweighted
        Dim l_TC
        Dim CSOIL
        Dim COVER
        Dim SOILC
        Dim COLLC
        Dim CSEQ
        Dim WL
        Dim FS
        Dim HS

        ' Parameters missing from the grid stay Nothing. FID in particular reaches the
        ' assessments as Nothing when there is no -3 row.
        FID = Nothing
        CSEQ = Nothing
        unweighted_size = Nothing
        COVER = Nothing
        FS = Nothing
        tree_number = Nothing
        WL = Nothing
        HS = Nothing
        SNHsize = Nothing
        c2sum = Nothing
        hedge_dimensions = Nothing
        l_TC = Nothing
        farm_unweighted = Nothing
        COLLC = Nothing
        CSOIL = Nothing
        SOILC = Nothing
        ' Starting at -1 lets the increment at the top of the loop read row 0 on the first pass.
        row = -1
        Try
        Do
            row = row + 1
            ' Rows with ID 0 or -1 fall through the empty branch and are never written.
            pID = CInt(DGV_Single.Rows(row).Cells(0).Value)
            If pID = 0 Or pID = -1 Then
            Else
                If pID = -3 Then
                    ' The feature ID is read before the tp filter below, so the -3 row still
                    ' supplies FID to the assessments even when only one other parameter is
                    ' being saved.
                    FID = get_feature_ID_from_name(DGV_Single.Rows(row).Cells(2).Value, 2)
                End If
                'protects SNH related parameterisation from being altered
                If tp = 1 Then
                    ' For example, with tp = 1 and sPID = 59, only the row with ID 59 is stored,
                    ' along with its derived record 106. Every other row jumps straight to the
                    ' end-of-loop check.
                    If sPID <> pID Then
                        GoTo get_out
                    End If
                End If
                '-
                sql = "SELECT * from [Data] where [Land ID] = " & CLng(LID) & " and [Parameter ID] = " & pID
                recordset = database.OpenRecordset(sql)
                ' Only a new record gets the key fields set; an edited record keeps the keys it
                ' already has.
                If recordset.EOF = True Then 'no record exists so create new
                    Call recordset.AddNew()
                    recordset.Fields("Land ID").Value = LID
                    recordset.Fields("Parameter ID").Value = pID
                Else
                    Call recordset.Edit() 'otherwise edit the record
                End If

                If pID > 0 Then
                    recordset.Fields("Parameter name").Value = DGV_Single.Rows(row).Cells(1).Value
                    ' AndAlso ensures the comparison with "" runs only on a value that is not
                    ' DBNull. A blank or DBNull value clears Value ID but still stores the raw
                    ' cell in Value.
                    If Not IsDBNull(DGV_Single.Rows(row).Cells(2).Value) AndAlso DGV_Single.Rows(row).Cells(2).Value <> "" Then
                        val_id = parameter_class_convert_toID(DGV_Single.Rows(row).Cells(2).Value, pID)
                        recordset.Fields("Value ID").Value = val_id
                    Else
                        recordset.Fields("Value ID").Value = Nothing
                    End If
                    recordset.Fields("Value").Value = DGV_Single.Rows(row).Cells(2).Value
                ElseIf pID = -2 Then
                    recordset.Fields("Parameter name").Value = DGV_Single.Rows(row).Cells(1).Value
                    ' An empty cell maps to 0, "Existing" maps to 1, and any other text maps to 2.
                    If DGV_Single.Rows(row).Cells(2).Value = "" Then
                        recordset.Fields("Value ID").Value = 0
                    ElseIf DGV_Single.Rows(row).Cells(2).Value = "Existing" Then
                        recordset.Fields("Value ID").Value = 1
                    Else
                        recordset.Fields("Value ID").Value = 2
                    End If
                    recordset.Fields("Value").Value = DGV_Single.Rows(row).Cells(2).Value
                ElseIf pID = -3 Then
                    recordset.Fields("Parameter name").Value = DGV_Single.Rows(row).Cells(1).Value
                    If DGV_Single.Rows(row).Cells(2).Value <> "" Then
                        ' FID was taken from this same cell earlier in the pass, so the record
                        ' stores the looked-up feature ID rather than the name.
                        recordset.Fields("Value ID").Value = FID
                    Else
                        recordset.Fields("Value ID").Value = Nothing
                    End If
                    recordset.Fields("Value").Value = DGV_Single.Rows(row).Cells(2).Value
                    'deal with assessment parameters also now using 'value definition'
                ElseIf pID = -4 Then
                    recordset.Fields("Parameter name").Value = "Area (m²)"
                    ' For IDs -4 to -8, a DBNull or empty cell is overwritten with "0" in the grid
                    ' itself. The stored Value and the visible cell therefore both read "0", and
                    ' the value is also copied into a local.
                    If IsDBNull(DGV_Single.Rows(row).Cells(2).Value) Then
                        DGV_Single.Rows(row).Cells(2).Value = "0"
                    ElseIf DGV_Single.Rows(row).Cells(2).Value = "" Then
                        DGV_Single.Rows(row).Cells(2).Value = "0"
                    End If
                    recordset.Fields("Value").Value = DGV_Single.Rows(row).Cells(2).Value
                    COVER = DGV_Single.Rows(row).Cells(2).Value
                    ' For all the fixed negative IDs, Value ID is set to the parameter ID itself,
                    ' e.g. -4 here.
                    recordset.Fields("Value ID").Value = -4
                ElseIf pID = -5 Then
                    recordset.Fields("Parameter name").Value = "Width (m)"
                    If IsDBNull(DGV_Single.Rows(row).Cells(2).Value) Then
                        DGV_Single.Rows(row).Cells(2).Value = "0"
                    ElseIf DGV_Single.Rows(row).Cells(2).Value = "" Then
                        DGV_Single.Rows(row).Cells(2).Value = "0"
                    End If
                    recordset.Fields("Value").Value = DGV_Single.Rows(row).Cells(2).Value
                    WL = DGV_Single.Rows(row).Cells(2).Value
                    recordset.Fields("Value ID").Value = -5
                ElseIf pID = -6 Then
                    recordset.Fields("Parameter name").Value = "Length (m)"
                    If IsDBNull(DGV_Single.Rows(row).Cells(2).Value) Then
                        DGV_Single.Rows(row).Cells(2).Value = "0"
                    ElseIf DGV_Single.Rows(row).Cells(2).Value = "" Then
                        DGV_Single.Rows(row).Cells(2).Value = "0"
                    End If
                    recordset.Fields("Value").Value = DGV_Single.Rows(row).Cells(2).Value
                    FS = DGV_Single.Rows(row).Cells(2).Value
                    recordset.Fields("Value ID").Value = -6
                ElseIf pID = -7 Then
                    recordset.Fields("Parameter name").Value = "Number of trees"
                    If IsDBNull(DGV_Single.Rows(row).Cells(2).Value) Then
                        DGV_Single.Rows(row).Cells(2).Value = "0"
                    ElseIf DGV_Single.Rows(row).Cells(2).Value = "" Then
                        DGV_Single.Rows(row).Cells(2).Value = "0"
                    End If
                    recordset.Fields("Value").Value = DGV_Single.Rows(row).Cells(2).Value
                    tree_number = DGV_Single.Rows(row).Cells(2).Value
                    recordset.Fields("Value ID").Value = -7
                ElseIf pID = -8 Then
                    recordset.Fields("Parameter name").Value = "Height (m)"
                    If IsDBNull(DGV_Single.Rows(row).Cells(2).Value) Then
                        DGV_Single.Rows(row).Cells(2).Value = "0"
                    ElseIf DGV_Single.Rows(row).Cells(2).Value = "" Then
                        DGV_Single.Rows(row).Cells(2).Value = "0"
                    End If
                    recordset.Fields("Value").Value = DGV_Single.Rows(row).Cells(2).Value
                    HS = DGV_Single.Rows(row).Cells(2).Value
                    recordset.Fields("Value ID").Value = -8
                ElseIf pID = -9 Then
                    recordset.Fields("Parameter name").Value = "Distance to other SNH (m)"
                    ' Unlike -4 to -8, IDs -9 to -16 store the cell exactly as it is, with no
                    ' blank-to-"0" substitution.
                    recordset.Fields("Value").Value = DGV_Single.Rows(row).Cells(2).Value
                    SNHsize = DGV_Single.Rows(row).Cells(2).Value
                    recordset.Fields("Value ID").Value = -9
                ElseIf pID = -10 Then
                    recordset.Fields("Parameter name").Value = "Length of edge adjacent/parallel to arable land (no barriers) (m)"
                    recordset.Fields("Value").Value = DGV_Single.Rows(row).Cells(2).Value
                    c2sum = DGV_Single.Rows(row).Cells(2).Value
                    recordset.Fields("Value ID").Value = -10
                ElseIf pID = -11 Then
                    recordset.Fields("Parameter name").Value = "Distance to arable land (no barriers) (m)"
                    recordset.Fields("Value").Value = DGV_Single.Rows(row).Cells(2).Value
                    l_TC = DGV_Single.Rows(row).Cells(2).Value
                    recordset.Fields("Value ID").Value = -11
                ElseIf pID = -12 Then
                    recordset.Fields("Parameter name").Value = "Length of edge adjacent/parallel to arable land (with barriers) (m)"
                    recordset.Fields("Value").Value = DGV_Single.Rows(row).Cells(2).Value
                    hedge_dimensions = DGV_Single.Rows(row).Cells(2).Value
                    recordset.Fields("Value ID").Value = -12
                ElseIf pID = -13 Then
                    recordset.Fields("Parameter name").Value = "Distance to arable land (with barriers) (m)"
                    recordset.Fields("Value").Value = DGV_Single.Rows(row).Cells(2).Value
                    farm_unweighted = DGV_Single.Rows(row).Cells(2).Value
                    recordset.Fields("Value ID").Value = -13
                ElseIf pID = -14 Then
                    recordset.Fields("Parameter name").Value = "Gradient"
                    recordset.Fields("Value").Value = DGV_Single.Rows(row).Cells(2).Value
                    COLLC = DGV_Single.Rows(row).Cells(2).Value
                    recordset.Fields("Value ID").Value = -14
                ElseIf pID = -15 Then
                    recordset.Fields("Parameter name").Value = "Slope length"
                    recordset.Fields("Value").Value = DGV_Single.Rows(row).Cells(2).Value
                    CSOIL = DGV_Single.Rows(row).Cells(2).Value
                    recordset.Fields("Value ID").Value = -15
                ElseIf pID = -16 Then
                    recordset.Fields("Parameter name").Value = "Rainfall erosivity"
                    recordset.Fields("Value").Value = DGV_Single.Rows(row).Cells(2).Value
                    SOILC = DGV_Single.Rows(row).Cells(2).Value
                    recordset.Fields("Value ID").Value = -16
                End If
                ' The record is committed and closed before the derived records below reuse the
                ' same recordset variable.
                Call recordset.Update(1)
                recordset.Close()
                'convert cc species parameter name to value ID and store its group as value ID
                If pID = 59 Then
                    ' If the conversion yields Nothing, record 106 is still created or saved, but
                    ' its Value ID is left untouched.
                    val_id = parameter_class_convert_toID(DGV_Single.Rows(row).Cells(2).Value, pID)
                    sql = "SELECT * from [Data] where [Land ID] = " & CLng(LID) & " and [Parameter ID] = 106"
                    recordset = database.OpenRecordset(sql)
                    If recordset.EOF = True Then 'no record exists so create new
                        Call recordset.AddNew()
                        recordset.Fields("Land ID").Value = LID
                        recordset.Fields("Parameter ID").Value = 106
                        recordset.Fields("Parameter name").Value = "CC species groups 1"
                    Else
                        Call recordset.Edit() 'otherwise edit the record
                    End If
                    If IsNothing(val_id) Then
                    Else
                        recordset.Fields("Value ID").Value = convert_CC_species_to_group(val_id, 1)
                    End If

                    Call recordset.Update(1)
                    recordset.Close()
                End If

                If pID = 105 Then
                    ' Mirrors the 59 → 106 step: the species in row 105 is converted with group
                    ' set 2 and stored under parameter 107.
                    val_id = parameter_class_convert_toID(DGV_Single.Rows(row).Cells(2).Value, pID)
                    sql = "SELECT * from [Data] where [Land ID] = " & CLng(LID) & " and [Parameter ID] = 107"
                    recordset = database.OpenRecordset(sql)
                    If recordset.EOF = True Then 'no record exists so create new
                        Call recordset.AddNew()
                        recordset.Fields("Land ID").Value = LID
                        recordset.Fields("Parameter ID").Value = 107
                        recordset.Fields("Parameter name").Value = "CC species groups 2"
                    Else
                        Call recordset.Edit() 'otherwise edit the record
                    End If
                    If IsNothing(val_id) Then
                    Else
                        recordset.Fields("Value ID").Value = convert_CC_species_to_group(val_id, 2)
                    End If

                    Call recordset.Update(1)
                    recordset.Close()
                End If
            End If

' Rows that are skipped by the tp filter or by ID 0/-1 still reach this check, so the row counter
' keeps advancing.
get_out:
            ' The loop exits only after the last row has been processed. Its index is Rows.Count -
            ' 1, e.g. 4 for a five-row grid.
            If row = DGV_Single.Rows.Count - 1 Then
                Exit Do
            End If
        Loop
        Catch
            ' Closing the database also closes any recordset still open on it.
            database.Close()
            ' Rethrowing passes the original error to the caller once the database is closed. The
            ' assessment and reports below do not run after a failed save.
            Throw
        End Try
        recordset = Nothing
        database.Close()
        database = Nothing

        ' This runs only after all writes are committed and the connection is closed, so any read
        ' it makes of this land's data follows the save.
        unweighted_size = get_unweighted_size(LID)
        If TeltaFen_Mode > 0 Then
            Dim SNHID
            SNHID = Nothing
            ' If the grid had no -3 row, FID is still Nothing when it reaches this lookup and the
            ' TeltaFen assessment.
            SNHID = get_SNHID_for_FID(FID)
            setup_TeltaFen_ImpactGrid()
            assess_TeltaFen_impact_new(LID, FID, SNHID, unweighted_size)
            save_TeltaFen_impact_data(LID)
        End If
        ' Mode 1 runs both the TeltaFen and the standard assessment, 0 or less runs only the
        ' standard one, and 2 or more runs only TeltaFen.
        If TeltaFen_Mode <= 1 Then
            assess_impact(LID, FID, unweighted_size)
            aggregate_impact_single_feature(LID)
            save_impact_data(LID)
        End If

        ' This call sits outside both mode checks, so it runs whatever TeltaFen_Mode holds.
        save_impact_data_mode(LID)

        Dim ARsize
        Dim tn
        ARsize = unweighted_size
        tn = get_land_name(LID)

        ' The area passed to the report is the unweighted size fetched after the save, and tn is
        ' the land's stored name.
        impact_report(ARsize, tn, LID, 1)
        solvavo_report(LID)
        report_display()
        ' Reports are produced before the assessment data is updated. The file settings are stored
        ' last, once all of these steps are done.
        update_assessment_data(LID, 1)

        'write the parameters to the filesettings (calibration will not..)
        Call store_file_settings(current_fmdb)
    End Sub

End Class
