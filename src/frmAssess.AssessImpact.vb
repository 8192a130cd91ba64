' Reads the feature rows of the current assessment from the module database and builds the impact
' grids from them. For each row, assess_impact_feature_loop works out a size and the row's own
' SOLVAVO size, then calls assess_impact. That call adds one summary row to ImpactGridSum and one
' detail row to ImpactGrid for each Impact record of the row's LID. It then writes the negative
' and positive totals for the three impact types, ES, BD and MGT. Both methods rely on shared form
' state: current_fmdb, current_assessment, current_MSID, current_SOLVAVO_year and
' default_Aggregate.
Imports DAO

Partial Public Class frmAssess
    Inherits System.Windows.Forms.Form

    Sub assess_impact_feature_loop(ByVal SEID, ByVal EID, ByVal unweighted_size, ByVal SOLVAVO_size, ByVal farm_target)
        Dim sSQL As String
        Dim DB1 As Database
        Dim Assess1 As Recordset
        Dim db As DBEngine
        Dim edit_fields, number_ef_impacts, count1, SOLVAVO_type_1, i, resource_type, value, solvavo_unit, Size_SOLVAVO_unweighted

        'Open module database
        db = New DBEngine
        DB1 = db.OpenDatabase(current_fmdb, False, False)

        Dim current_assessment2
        ' Doubles single quotes so the name can sit inside the quoted SQL literal, e.g. Farm's
        ' plan becomes Farm''s plan.
        current_assessment2 = Replace(current_assessment, "'", "''")

        ' SEID and EID are joined in without quotes, so they must be numeric.
        sSQL = "SELECT * from [Assessment SOLVAVO-Features] where [Assessment name] = '" & current_assessment2 & "' and [SEID] = " & SEID & " and [SOLVAVO ID] = " & EID
        Assess1 = DB1.OpenRecordset(sSQL)
        If Assess1.EOF Then
            Assess1.Close()
        Else
            ' A DAO recordset gives its full RecordCount only after it has moved to the last
            ' record, so the code steps there and back before counting.
            Assess1.MoveLast()
            number_ef_impacts = Assess1.RecordCount
            Assess1.MoveFirst()
            count1 = 0

            ' The loop stops by comparing the counter with the record count rather than by testing
            ' EOF, so MoveNext is never called past the last record.
            Do
                count1 = count1 + 1
                SOLVAVO_type_1 = ""
                ' The unit depends only on EID and the shared year, so each record gets the same
                ' field name: 1 gives Area, 2 gives Length, 3 gives Number.
                solvavo_unit = get_SOLVAVO_Unit(EID, current_MSID, 0, current_SOLVAVO_year)
                If solvavo_unit = 1 Then
                    SOLVAVO_type_1 = "Area"
                End If
                If solvavo_unit = 2 Then
                    SOLVAVO_type_1 = "Length"
                End If
                If solvavo_unit = 3 Then
                    SOLVAVO_type_1 = "Number"
                End If

                ' A null measure gives a size of 0; otherwise the value goes through
                ' calc_SOLVAVO_CW with mode 2.
                If Not IsDBNull(Assess1.Fields(SOLVAVO_type_1).Value) Then
                    Size_SOLVAVO_unweighted = calc_SOLVAVO_CW(Assess1.Fields(SOLVAVO_type_1).Value, current_MSID, EID, 2, current_SOLVAVO_year)
                Else
                    Size_SOLVAVO_unweighted = 0
                End If
                If Not IsDBNull(Assess1.Fields("SOLVAVO Size").Value) Then
                    ' Each record's own SOLVAVO Size replaces the value passed in, and a null becomes
                    ' 0.
                    SOLVAVO_size = Assess1.Fields("SOLVAVO Size").Value
                Else
                    SOLVAVO_size = 0
                End If

                ' farm_target is passed on unchanged and becomes the divisor of the percentage in
                ' assess_impact.
                assess_impact(Assess1.Fields("LID").Value, EID, Size_SOLVAVO_unweighted, SOLVAVO_size, farm_target)

                If count1 = number_ef_impacts Then
                    Exit Do
                End If
                Assess1.MoveNext()
            Loop
            Assess1.Close()
        End If
        Assess1 = Nothing
        DB1.Close()
        DB1 = Nothing

    End Sub

    Sub assess_impact(ByVal LID, ByVal EID, ByVal uwsize, ByVal SOLVAVO_size, ByVal farm_target)
        Dim sSQL As String
        Dim DB1 As Database
        Dim Assess1 As Recordset
        Dim db As DBEngine
        Dim i, count1, number_ps_impacts, edit_fields, impact_score_ES, CWsum, ESsum, impact_score_BD, impact_score_MGT, impact_ES, impact_BD, impact_MGT
        ' The first index is the IType, from 1 to 3; the second index is 1 for the sum of negative
        ' Scaled values and 2 for the sum of the rest. For example, type 1 scores of -1.5, 2 and
        ' 0.5 give (1,1) = -1.5 and (1,2) = 2.5.
        Dim impactsum(3, 2) As Double

        'Open module database
        db = New DBEngine
        DB1 = db.OpenDatabase(current_fmdb, False, False)

        ' Each call adds exactly one summary row, and SumRow keeps its index so the type totals
        ' can be filled in at the end.
        ImpactGridSum.Rows.Add()
        Dim SumRow As Object = ImpactGridSum.Rows.Count - 1
        ImpactGridSum.Rows(SumRow).Cells("EID").Value = EID
        ImpactGridSum.Rows(SumRow).Cells("LID").Value = LID
        ' Gives the SOLVAVO share of the farm target as a percentage, e.g. 2.5 / 50 * 100 = 5.0.
        ImpactGridSum.Rows(SumRow).Cells("SOLVAVO").Value = Math.Round((SOLVAVO_size / farm_target) * 100, 1)

        sSQL = "SELECT * from [Impact] where [LID] = " & LID
        Assess1 = DB1.OpenRecordset(sSQL)
        If Assess1.EOF Then
            Assess1.Close()
        Else
            Assess1.MoveLast()
            number_ps_impacts = Assess1.RecordCount
            Assess1.MoveFirst()
            count1 = 0

            Do
                count1 = count1 + 1

                ' Each Impact record of this LID gets its own detail row, copied field by field.
                ImpactGrid.Rows.Add()
                Dim GridRow As Object = ImpactGrid.Rows.Count - 1
                ImpactGrid.Rows(GridRow).Cells("EID").Value = EID
                ImpactGrid.Rows(GridRow).Cells("LID").Value = LID
                ImpactGrid.Rows(GridRow).Cells("FID").Value = Assess1.Fields("FID").Value
                ImpactGrid.Rows(GridRow).Cells("IType").Value = Assess1.Fields("IType").Value
                ImpactGrid.Rows(GridRow).Cells("IID").Value = Assess1.Fields("IID").Value
                ImpactGrid.Rows(GridRow).Cells("Range1").Value = Assess1.Fields("Range1").Value
                ImpactGrid.Rows(GridRow).Cells("Value").Value = Assess1.Fields("Value").Value
                ImpactGrid.Rows(GridRow).Cells("Range2").Value = Assess1.Fields("Range2").Value
                ImpactGrid.Rows(GridRow).Cells("Scaled").Value = Assess1.Fields("Scaled").Value

                i = Assess1.Fields("IType").Value
                ' A Scaled value of zero goes into the positive bucket.
                If Assess1.Fields("Scaled").Value < 0 Then
                    impactsum(i, 1) += Assess1.Fields("Scaled").Value
                Else
                    impactsum(i, 2) += Assess1.Fields("Scaled").Value
                End If

                If count1 = number_ps_impacts Then
                    Exit Do
                End If
                Assess1.MoveNext()
            Loop
            Assess1.Close()
        End If


        ' The database is closed before the totals are written, since the rest of the method
        ' touches only the grid.
        DB1.Close()
        DB1 = Nothing


        ' When default_Aggregate is 0, the sums built above are thrown away. They are replaced by
        ' scores from get_aggregated_impact_score, read after aggregate_impact_single_feature has
        ' run for this LID.
        If default_Aggregate = 0 Then

            aggregate_impact_single_feature(LID)

            impactsum(1, 1) = get_aggregated_impact_score(1, 1, 0)
            impactsum(1, 2) = get_aggregated_impact_score(1, 2, 0)
            impactsum(2, 1) = get_aggregated_impact_score(2, 1, 0)
            impactsum(2, 2) = get_aggregated_impact_score(2, 2, 0)
            impactsum(3, 1) = get_aggregated_impact_score(3, 1, 0)
            impactsum(3, 2) = get_aggregated_impact_score(3, 2, 0)

            i = 0
            Do
                i = i + 1
                Dim SOLVAVOSumName As Object = ""
                If i = 1 Then
                    SOLVAVOSumName = "ES"
                End If
                If i = 2 Then
                    SOLVAVOSumName = "BD"
                End If
                If i = 3 Then
                    SOLVAVOSumName = "MGT"
                End If

                ' With both signs present the cell shows a range such as "-1.5 to 2.5", and with
                ' only negatives it shows the negative sum. Otherwise it shows the positive sum,
                ' which is 0 when the type had no records.
                If impactsum(i, 1) < 0 Then
                    If impactsum(i, 2) > 0 Then
                        ImpactGridSum.Rows(SumRow).Cells.Item(SOLVAVOSumName).Value = Math.Round(impactsum(i, 1), 1) & " to " & Math.Round(impactsum(i, 2), 1)
                    Else
                        ImpactGridSum.Rows(SumRow).Cells.Item(SOLVAVOSumName).Value = Math.Round(impactsum(i, 1), 1)
                    End If
                Else
                    ImpactGridSum.Rows(SumRow).Cells.Item(SOLVAVOSumName).Value = Math.Round(impactsum(i, 2), 1)
                End If
                If i = 3 Then
                    Exit Do
                End If
            Loop
        Else 'If default_Aggregate = 0 Then
            ' This branch writes the sums taken straight from the Impact records, using the same
            ' formatting as above.
            i = 0
            Do
                i = i + 1
                Dim SOLVAVOSumName As Object = ""
                If i = 1 Then
                    SOLVAVOSumName = "ES"
                End If
                If i = 2 Then
                    SOLVAVOSumName = "BD"
                End If
                If i = 3 Then
                    SOLVAVOSumName = "MGT"
                End If

                If impactsum(i, 1) < 0 Then
                    If impactsum(i, 2) > 0 Then
                        ImpactGridSum.Rows(SumRow).Cells.Item(SOLVAVOSumName).Value = Math.Round(impactsum(i, 1), 1) & " to " & Math.Round(impactsum(i, 2), 1)
                    Else
                        ImpactGridSum.Rows(SumRow).Cells.Item(SOLVAVOSumName).Value = Math.Round(impactsum(i, 1), 1)
                    End If
                Else
                    ImpactGridSum.Rows(SumRow).Cells.Item(SOLVAVOSumName).Value = Math.Round(impactsum(i, 2), 1)
                End If
                If i = 3 Then
                    Exit Do
                End If
            Loop
        End If

    End Sub


End Class
