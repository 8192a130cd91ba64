' Scores how one land unit is affected by one feature and shows the result in two grids: the
' detail grid gets one row per impact, and the summary grid gets a row keyed by land and feature.
' The routine reads impact definitions from the reference database opened from efadb. It reads the
' land unit's recorded parameter values from the database at current_fmdb. It combines the two
' through the helpers get_Parameter_Proportion, get_RF_Class_Score and get_RF_Class_Score_MaxMin,
' along with the form-level WorstBestCase choice. Both databases are opened and closed inside the
' one call.
Partial Public Class frmLandManager
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' LID identifies the land unit, FID the feature and uwsize the multiplier applied to every
    ''' score to produce the Scaled columns; each of the three top impact types is assessed in turn
    ''' and its scaled scores are summed into negative and positive totals.
    ''' </summary>
    Sub assess_impact(ByVal LID, ByVal FID, ByVal uwsize)
        setup_ImpactGrid()
        ' The summary grid is reset and its columns rebuilt before the guard below, so even an
        ' early exit leaves it emptied with only headers.
        ImpactGridSum.Rows.Clear()
        ImpactGridSum.Columns.Clear()
        ImpactGridSum.Columns.Add("LID", "LID")
        ImpactGridSum.Columns.Add("FID", "FID")
        ImpactGridSum.Columns.Add("SOLVAVO", "SOLVAVO")
        ImpactGridSum.Columns.Add("ES", "ES")
        ImpactGridSum.Columns.Add("BD", "BD")
        ImpactGridSum.Columns.Add("MGT", "MGT")

        Dim sql As String
        Dim sql_impactlabel As String
        Dim sql_parameter As String
        Dim rs_impact As DAO.Recordset
        Dim cfc_imp
        Dim value_imp
        Dim value_label
        Dim impact_ID_imp
        Dim impact_pair
        Dim impact_counter
        Dim rs_label As DAO.Recordset
        Dim value_parameter
        Dim para_ID_imp
        Dim p_value As DAO.Recordset
        Dim score_max
        Dim score_min
        Dim score
        Dim value_score_id
        Dim para_proportion
        Dim impact_type
        Dim rs_parametertotal As DAO.Recordset
        Dim paracount
        Dim subscore2
        Dim sort_code
        Dim class_code() As Integer
        Dim class_max
        Dim i
        Dim c
        Dim row As Integer
        Dim db_solvavo As DAO.Database
        Dim db_current As DAO.Database
        Dim dbEngine As DAO.DBEngine
        Dim tipval
        Dim impacttypeloop

        '--------open database connections--------

        If FID = Nothing Or uwsize = Nothing Then
            ' Returning here happens before any database is opened, so the Finally block has
            ' nothing to close in this case.
            Exit Sub
        End If
        Try
        dbEngine = New DAO.DBEngine
        ' This reference connection serves the Feature-Impact, Feature-Impact-Parameters_n and
        ' Feature-Impact-Values_n tables, while db_current serves only the [Data] table of
        ' recorded land values.
        db_solvavo = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        db_current = dbEngine.OpenDatabase(current_fmdb)

        '------for each feature and impact, assess all impacts and insert into impact grid------

        Dim impactarray(3, 2) As Double

        ' One summary row per call holds the land and feature identifiers.
        ImpactGridSum.Rows.Add()
        row = ImpactGridSum.Rows.Count - 1
        ImpactGridSum.Rows(row).Cells("LID").Value = LID
        ImpactGridSum.Rows(row).Cells("FID").Value = FID

        ' impactarray is indexed from 1 to 3 by impact type, leaving row 0 untouched; column 1
        ' collects negative scaled contributions and column 2 collects zero or positive ones, and
        ' both are reset at the start of each type.
        impacttypeloop = 0
        Do
            impacttypeloop = impacttypeloop + 1
            impactarray(impacttypeloop, 1) = 0
            impactarray(impacttypeloop, 2) = 0
            ' The numeric loop counter doubles as the [Top impact ID] filter and as the suffix of
            ' the per-type parameter and value table names, so types 1, 2 and 3 read tables ending
            ' in _1, _2 and _3.
            sql = "SELECT * from [Feature-Impact] where [Top impact ID] = " & impacttypeloop & " and [Feature ID] = " & FID
            rs_impact = db_solvavo.OpenRecordset(sql)
            If rs_impact.EOF Then
                rs_impact.Close()
            Else
                ' A DAO recordset's RecordCount is only reliable after moving to the last record,
                ' so the count is taken there before rewinding; the loop below then stops by count
                ' rather than by testing EOF.
                rs_impact.MoveLast()
                impact_pair = rs_impact.RecordCount
                rs_impact.MoveFirst()
                impact_counter = 0
                Do
                    impact_counter = impact_counter + 1
                    cfc_imp = rs_impact.Fields("CFC Weight").Value
                    ' Type 4 impacts carry a fixed value per feature and impact; only the first
                    ' matching value row is used.
                    If rs_impact.Fields("Type").Value = 4 Then
                        'there is no parameter value, so simply add to score
                        sql_impactlabel = "SELECT * from [Feature-Impact-Values_" & impacttypeloop & "] where [FID] = " & FID & " and [IID] = " & rs_impact.Fields("Impact ID").Value
                        rs_label = db_solvavo.OpenRecordset(sql_impactlabel)
                        If rs_label.EOF Then
                            rs_label.Close()
                        Else
                            ImpactGrid.Rows.Add()
                            row = ImpactGrid.Rows.Count - 1
                            ImpactGrid.Rows(row).Cells("LID").Value = LID
                            ImpactGrid.Rows(row).Cells("FID").Value = FID
                            ImpactGrid.Rows(row).Cells("IType").Value = impacttypeloop
                            ImpactGrid.Rows(row).Cells("IID").Value = rs_impact.Fields("Impact ID").Value
                            ' Example: a stored Value of -2 with CFC Weight 0.5 and uwsize 10
                            ' shows Value -1.0 and Scaled -10.0.
                            ImpactGrid.Rows(row).Cells("Value").Value = Math.Round(rs_label.Fields("Value").Value * cfc_imp, 1)
                            ImpactGrid.Rows(row).Cells("Scaled").Value = Math.Round((rs_label.Fields("Value").Value * cfc_imp) * uwsize, 1)
                            ' The sign of the raw stored value picks the accumulator, so a zero
                            ' value is added to the positive column.
                            If rs_label.Fields("Value").Value < 0 Then
                                impactarray(impacttypeloop, 1) = impactarray(impacttypeloop, 1) + (rs_label.Fields("Value").Value * cfc_imp * uwsize)
                            Else
                                impactarray(impacttypeloop, 2) = impactarray(impacttypeloop, 2) + (rs_label.Fields("Value").Value * cfc_imp * uwsize)
                            End If

                            rs_label.Close()
                        End If
                    ElseIf rs_impact.Fields("Type").Value = 2 Then
                        'Only one parameter
                        impact_ID_imp = rs_impact.Fields("Impact ID").Value
                        ' Although named for one parameter, type 2 walks every parameter row of
                        ' the impact and sums score times proportion for each one.
                        sql_parameter = "SELECT * from [Feature-Impact-Parameters_" & impacttypeloop & "] where [FID] = " & FID & " and [IID] = " & impact_ID_imp
                        rs_parametertotal = db_solvavo.OpenRecordset(sql_parameter)
                        If rs_parametertotal.EOF Then
                            rs_parametertotal.Close()
                        Else
                            rs_parametertotal.MoveLast()
                            paracount = rs_parametertotal.RecordCount
                            rs_parametertotal.MoveFirst()
                            value_parameter = 0
                            subscore2 = 0
                            Do
                                subscore2 = subscore2 + 1
                                tipval = 0
                                para_ID_imp = rs_parametertotal.Fields("PID").Value
                                impact_type = impacttypeloop
                                ' The proportion is looked up per parameter and weights that
                                ' parameter's class score in the sum.
                                para_proportion = get_Parameter_Proportion(FID, impact_type, impact_ID_imp, para_ID_imp)
                                sql = "SELECT * from [Data] where [Land ID] = " & LID & " and [Parameter ID] = " & rs_parametertotal.Fields("PID").Value
                                p_value = db_current.OpenRecordset(sql)
                                ' When the land unit has no [Data] row for this parameter, tipval
                                ' stays 0 and the parameter adds nothing.
                                If p_value.EOF Then
                                    p_value.Close()
                                Else
                                    ' A [Data] row with no Value ID falls back to the two bound
                                    ' scores, choosing between them by WorstBestCase: 0 takes the
                                    ' flag-1 result, 1 takes the flag-2 result, and any other
                                    ' setting takes their mean.
                                    If IsDBNull(p_value.Fields("Value ID").Value) Then
                                        'give load toward worst case scenario value by user perference
                                        score_max = get_RF_Class_Score_MaxMin(FID, impact_type, impact_ID_imp, para_ID_imp, 1)
                                        score_min = get_RF_Class_Score_MaxMin(FID, impact_type, impact_ID_imp, para_ID_imp, 2)
                                        If WorstBestCase = 0 Then 'worst case
                                            score = score_max
                                        ElseIf WorstBestCase = 1 Then 'best case
                                            score = score_min
                                        Else 'Average
                                            score = (score_max + score_min) / 2
                                        End If
                                    Else
                                        value_score_id = p_value.Fields("Value ID").Value
                                        ' A recorded Value ID is turned into a score for this
                                        ' exact class.
                                        score = get_RF_Class_Score(FID, impact_type, impact_ID_imp, para_ID_imp, value_score_id)
                                    End If
                                    p_value.Close()
                                    ' Example: scores 5 and -2 with proportions 0.6 and 0.4 give 3
                                    ' and -0.8, so value_parameter ends at 2.2.
                                    tipval = score * para_proportion
                                End If
                                value_parameter = value_parameter + tipval
                                ' Exiting on the count before MoveNext keeps the cursor from
                                ' stepping past the final parameter.
                                If subscore2 = paracount Then Exit Do
                                rs_parametertotal.MoveNext()
                            Loop
                            rs_parametertotal.Close()
                            ' A detail row is added whenever the impact has parameters, even if no
                            ' parameter had data and the sum is 0.
                            ImpactGrid.Rows.Add()
                            row = ImpactGrid.Rows.Count - 1
                            ImpactGrid.Rows(row).Cells("LID").Value = LID
                            ImpactGrid.Rows(row).Cells("FID").Value = FID
                            ImpactGrid.Rows(row).Cells("IType").Value = impacttypeloop
                            ImpactGrid.Rows(row).Cells("IID").Value = rs_impact.Fields("Impact ID").Value
                            ImpactGrid.Rows(row).Cells("Value").Value = Math.Round(value_parameter * cfc_imp, 1)
                            ImpactGrid.Rows(row).Cells("Scaled").Value = Math.Round((value_parameter * cfc_imp) * uwsize, 1)
                            ' Here the sign of the weighted sum decides the accumulator, and the
                            ' CFC weight and uwsize are applied once to it.
                            If value_parameter < 0 Then
                                impactarray(impacttypeloop, 1) = impactarray(impacttypeloop, 1) + (value_parameter * cfc_imp * uwsize)
                            Else
                                impactarray(impacttypeloop, 2) = impactarray(impacttypeloop, 2) + (value_parameter * cfc_imp * uwsize)
                            End If
                        End If
                    Else
                        'There are more than one parameter in this impact.
                        sql_parameter = "SELECT * from [Feature-Impact-Parameters_" & impacttypeloop & "] where [FID] = " & FID & " and [IID] = " & rs_impact.Fields("Impact ID").Value
                        ' Other impact types are scored by the combination of class codes across
                        ' all parameters, matched against a ClassCode string in the values table.
                        rs_parametertotal = db_solvavo.OpenRecordset(sql_parameter)
                        If rs_parametertotal.EOF Then
                            rs_parametertotal.Close()
                        Else
                            rs_parametertotal.MoveLast()
                            paracount = rs_parametertotal.RecordCount
                            rs_parametertotal.MoveFirst()
                            ' ReDim zeroes every slot, so a parameter with no [Data] row keeps
                            ' code 0.
                            ReDim class_code(paracount - 1)
                            sort_code = ""
                            subscore2 = 0
                            Do
                                subscore2 = subscore2 + 1
                                sql = "SELECT * from [Data] where [Land ID] = " & LID & " and [Parameter ID] = " & rs_parametertotal.Fields("PID").Value
                                p_value = db_current.OpenRecordset(sql)
                                If p_value.EOF Then
                                    ' Any missing row or missing Value ID marks the whole
                                    ' combination as Unknown, and later parameters still fill
                                    ' their own slots.
                                    sort_code = "Unknown"
                                    p_value.Close()
                                Else
                                    If IsDBNull(p_value.Fields("Value ID").Value) Then
                                        sort_code = "Unknown"
                                        class_code(subscore2 - 1) = 0
                                    Else
                                        class_code(subscore2 - 1) = p_value.Fields("Value ID").Value
                                    End If
                                    p_value.Close()
                                End If
                                If subscore2 = paracount Then Exit Do
                                rs_parametertotal.MoveNext()
                            Loop
                            rs_parametertotal.Close()

                            ' Unknown codes are left unsorted and unjoined; they are resolved as a
                            ' range below instead.
                            If sort_code = "Unknown" Then 'check to see there is a best case/worst case scenario
                            Else
                                ' The codes are sorted ascending and joined with dashes. Example:
                                ' codes 12, 3 and 7 become "3-7-12", which must match ClassCode
                                ' exactly. The first code gets no leading dash because sort_code
                                ' starts empty.
                                Array.Sort(class_code)
                                For c = 0 To (paracount - 1)
                                    If sort_code <> "" Then
                                        sort_code = sort_code & "-"
                                    End If
                                    sort_code = sort_code & class_code(c)
                                Next
                            End If

                            ' With part of the combination unknown, the score becomes the span of
                            ' every stored value whose class code contains all the known codes.
                            If sort_code = "Unknown" Then
                                class_max = ""
                                For i = 0 To paracount - 1
                                    If class_code(i) <> 0 Then
                                        ' The three Jet patterns match a code as the first, a
                                        ' middle or the last element. Example: code 3 yields
                                        ' '3-*', '*-3-*' and '*-3', and each known code adds one
                                        ' more AND condition; if no code is known, every value row
                                        ' of the impact qualifies.
                                        class_max = class_max & " and ([ClassCode] like '" & class_code(i) & "-*' OR [ClassCode] like '*-" & class_code(i) & "-*' OR [ClassCode] like '*-" & class_code(i) & "')"
                                    End If
                                Next
                                sql_impactlabel = "SELECT MAX(Value) AS MaxVal from [Feature-Impact-Values_" & impacttypeloop & "] where [FID] = " & FID & " and [IID] = " & rs_impact.Fields("Impact ID").Value
                                sql_impactlabel = sql_impactlabel & class_max
                                rs_label = db_solvavo.OpenRecordset(sql_impactlabel)
                                ' MAX and MIN are taken in separate queries, and each is
                                ' multiplied by the CFC weight here, so value_imp is the weighted
                                ' maximum and value_label the weighted minimum.
                                value_imp = If(IsDBNull(rs_label.Fields("MaxVal").Value), Nothing, rs_label.Fields("MaxVal").Value * cfc_imp)
                                rs_label.Close()
                                sql_impactlabel = "SELECT MIN(Value) AS MinVal from [Feature-Impact-Values_" & impacttypeloop & "] where [FID] = " & FID & " and [IID] = " & rs_impact.Fields("Impact ID").Value
                                sql_impactlabel = sql_impactlabel & class_max
                                rs_label = db_solvavo.OpenRecordset(sql_impactlabel)
                                value_label = If(IsDBNull(rs_label.Fields("MinVal").Value), Nothing, rs_label.Fields("MinVal").Value * cfc_imp)
                                rs_label.Close()
                                ImpactGrid.Rows.Add()
                                row = ImpactGrid.Rows.Count - 1
                                ImpactGrid.Rows(row).Cells("LID").Value = LID
                                ImpactGrid.Rows(row).Cells("FID").Value = FID
                                ImpactGrid.Rows(row).Cells("IType").Value = impacttypeloop
                                ImpactGrid.Rows(row).Cells("IID").Value = rs_impact.Fields("Impact ID").Value
                                ' An empty match gives a null aggregate, which becomes 0 so the
                                ' range shows "0 to 0" rather than failing.
                                If IsNothing(value_imp) Then
                                    value_imp = 0
                                End If
                                If IsNothing(value_label) Then
                                    value_label = 0
                                End If
                                ' Range1 reads minimum to maximum. Example: stored values -4 and 2
                                ' with weight 0.5 show "-2 to 1".
                                ImpactGrid.Rows(row).Cells("Range1").Value = Math.Round(value_label, 1) & " to " & Math.Round(value_imp, 1)
                                ' In this branch worst case takes the weighted minimum and best
                                ' case the weighted maximum.
                                If WorstBestCase = 0 Then 'worst case
                                    score = value_label
                                ElseIf WorstBestCase = 1 Then 'best case
                                    score = value_imp
                                Else 'Average
                                    score = (value_label + value_imp) / 2
                                End If
                                ImpactGrid.Rows(row).Cells("Value").Value = Math.Round(score, 1)
                                ImpactGrid.Rows(row).Cells("Range2").Value = Math.Round(value_label * uwsize, 1) & " to " & Math.Round(value_imp * uwsize, 1)
                                ImpactGrid.Rows(row).Cells("Scaled").Value = Math.Round((score * uwsize), 1)
                                If score < 0 Then
                                    ' The CFC weight is already inside score here, so only uwsize
                                    ' is applied. Example: score -2 with uwsize 10 adds -20 to the
                                    ' negative column.
                                    impactarray(impacttypeloop, 1) = impactarray(impacttypeloop, 1) + (score * uwsize)
                                Else
                                    impactarray(impacttypeloop, 2) = impactarray(impacttypeloop, 2) + (score * uwsize)
                                End If
                            Else
                                ' A fully known combination needs an exact ClassCode match; the
                                ' weighting then follows the same steps as type 4.
                                sql_impactlabel = "SELECT * from [Feature-Impact-Values_" & impacttypeloop & "] where [FID] = " & FID & " and [IID] = " & rs_impact.Fields("Impact ID").Value & " and [ClassCode] = '" & sort_code & "'"
                                rs_label = db_solvavo.OpenRecordset(sql_impactlabel)
                                ' A combination with no stored value produces no detail row and
                                ' adds nothing to the sums.
                                If rs_label.EOF Then
                                    rs_label.Close()
                                Else
                                    ImpactGrid.Rows.Add()
                                    row = ImpactGrid.Rows.Count - 1
                                    ImpactGrid.Rows(row).Cells("LID").Value = LID
                                    ImpactGrid.Rows(row).Cells("FID").Value = FID
                                    ImpactGrid.Rows(row).Cells("IType").Value = impacttypeloop
                                    ImpactGrid.Rows(row).Cells("IID").Value = rs_impact.Fields("Impact ID").Value
                                    ImpactGrid.Rows(row).Cells("Value").Value = Math.Round(rs_label.Fields("Value").Value * cfc_imp, 1)
                                    ImpactGrid.Rows(row).Cells("Scaled").Value = Math.Round((rs_label.Fields("Value").Value * cfc_imp) * uwsize, 1)
                                    If rs_label.Fields("Value").Value < 0 Then
                                        impactarray(impacttypeloop, 1) = impactarray(impacttypeloop, 1) + (rs_label.Fields("Value").Value * cfc_imp * uwsize)
                                    Else
                                        impactarray(impacttypeloop, 2) = impactarray(impacttypeloop, 2) + (rs_label.Fields("Value").Value * cfc_imp * uwsize)
                                    End If
                                    rs_label.Close()
                                End If
                            End If
                        End If
                    End If
                    ' Stopping on the counter matched to RecordCount processes each impact row
                    ' exactly once.
                    If impact_counter = impact_pair Then Exit Do
                    rs_impact.MoveNext()
                Loop
                rs_impact.Close()
                rs_impact = Nothing
            End If
            ' Type 3 is the last one assessed, so the loop ends after its pass.
            If impacttypeloop = 3 Then Exit Do
        Loop
        Finally
            ' Both databases are closed here, whether the assessment completes or not.
            If db_solvavo IsNot Nothing Then db_solvavo.Close()
            db_solvavo = Nothing
            If db_current IsNot Nothing Then db_current.Close()
            db_current = Nothing
        End Try
    End Sub
End Class
