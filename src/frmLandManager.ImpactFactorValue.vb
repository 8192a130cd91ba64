' Computes a factor score for one land record by combining per-parameter class scores from the
' impact database with the land's stored parameter values from the current database. If the factor
' has exactly one class-score row, that row's Score is the result. Otherwise each weighted
' parameter adds its class score times its proportion, and the sum is returned. A parameter with
' no stored value falls back to max/min class scores picked by the best-case settings, and a
' baseline run can force one class value for one parameter. Both databases are opened and closed
' within each call.
Imports System.Math
Imports DAO
Imports ZaldeNor.Module1

Partial Public Class frmLandManager
    Inherits System.Windows.Forms.Form

    Private Function get_impact_factor_value(ByVal LID, ByVal FID, ByVal IID, ByVal FactorID, ByVal BestCaseDir, ByVal BestorWorst, ByVal baseline, ByVal bPID, ByVal bCID)
        Dim SQL As String
        Dim SQL1 As String
        Dim db As Database

        ' Stays 0 when the factor has no class-score rows or no weight rows, so those cases return
        ' 0 rather than failing.
        Dim get_impact_factor_value_ As Object = 0
        Dim val As Object
        Dim total_score As Object = 0

        Dim rsClass As Recordset
        Dim rs As Recordset
        Dim rs0 As Recordset
        Dim val0 As Object

        Dim PID, par_score As Object

        Dim temp_class_score As Object
        Dim temp_class_score_value As Object
        Dim temp_class_score_other As Object
        Dim s0, s2 As Object
        Dim Number_of_parameters, Number_of_weights As Object
        Dim alias_flag, modify_flag As Object

        Dim Data_Values_limit As Object
        Dim Class_Group As Object

        Dim db1 As Database
        Dim dbEngine As New DBEngine


        ' open databases to determine parameter class scores  not value scores
        db = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        ' Holds the [Data] table of stored values per land and parameter; db holds the scores and
        ' weights.
        db1 = dbEngine.OpenDatabase(current_fmdb, False, False)

        SQL = "SELECT * from [TeltaFen Feature-Impact-Factor-Parameter-Class-Scores] where [FID] = " & FID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID

        rsClass = db.OpenRecordset(SQL)

        If rsClass.EOF Then
            rsClass.Close()

        Else

            ' DAO fills RecordCount only for rows already visited, so moving to the end first
            ' makes the count exact.
            rsClass.MoveLast()
            Number_of_parameters = rsClass.RecordCount
            rsClass.MoveFirst()

            ' With a single parameter the class score is used as-is, and no weighting or land data
            ' lookup takes place.
            If Number_of_parameters = 1 Then
                total_score = rsClass.Fields("Score").Value
                rsClass.Close()
            Else
                rsClass.Close()
                SQL1 = "SELECT * from [TeltaFen Feature-Impact-Factor-Parameter-Weights] where [FID] = " & FID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID
                rs0 = db.OpenRecordset(SQL1)
                If rs0.EOF Then
                    rs0.Close()
                Else
                    ' Number_of_weights is the loop bound, and s2 counts rows visited, so the loop
                    ' stops after the last row without checking EOF.
                    rs0.MoveLast()
                    Number_of_weights = rs0.RecordCount
                    rs0.MoveFirst()
                    s0 = 0
                    s2 = 0
                    Do
                        s2 = s2 + 1
                        val0 = 0
                        PID = rs0.Fields("PID").Value
                        ' The parameter's share of the factor; each contribution is class score ×
                        ' this value. Example: shares 0.6 and 0.4 with class scores 3 and 5 give
                        ' 0.6×3 + 0.4×5 = 3.8.
                        par_score = get_Parameter_Proportion_TeltaFen(FID, IID, FactorID, PID)
                        alias_flag = False
                        Class_Group = Nothing
                        Data_Values_limit = Nothing
                        SQL = "SELECT * from [TeltaFen Feature-Impact-Factor-Parameter-Class-Scores] where [FID] = " & FID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID & " and [PID] = " & PID
                        rsClass = db.OpenRecordset(SQL)

                        ' A weighted parameter with no class-score row adds 0 to the sum, because
                        ' val0 was reset above.
                        If rsClass.EOF Then
                            rsClass.Close()

                        Else


                            rsClass.MoveFirst()
                            ' A non-null vPID turns on alias scoring with that class group, but
                            ' only while get_parameter_valueID finds a limit for this land.
                            If IsDBNull(rsClass.Fields("vPID").Value) Then
                                alias_flag = False
                            Else
                                alias_flag = True
                                Class_Group = rsClass.Fields("vPID").Value
                                Data_Values_limit = get_parameter_valueID(LID, Class_Group)
                                If IsNothing(Data_Values_limit) Then
                                    alias_flag = False
                                End If

                            End If
                            rsClass.Close()

                            modify_flag = False

                            val = Nothing


                            ' In a baseline run the chosen parameter bPID takes class bCID
                            ' directly and skips the land data lookup and the missing-value
                            ' fallback.
                            If baseline = True Then
                                If PID = bPID Then
                                    val = bCID
                                    temp_class_score = get_RF_Class_Score_TeltaFen(FID, IID, FactorID, PID, val, alias_flag, Class_Group, Data_Values_limit)
                                    GoTo label_1
                                Else
                                    SQL = "SELECT * from [Data] where [Land ID] = " & LID & " and [Parameter ID] = " & rs0.Fields("PID").Value
                                    rs = db1.OpenRecordset(SQL)
                                    ' A missing [Data] row skips the Value ID read, since rs has
                                    ' no current record to read from.
                                    If rs.EOF Then
                                        modify_flag = True
                                        rs.Close()
                                        GoTo label_0
                                    End If
                                End If

                            Else

                                SQL = "SELECT * from [Data] where [Land ID] = " & LID & " and [Parameter ID] = " & rs0.Fields("PID").Value

                                rs = db1.OpenRecordset(SQL)
                                If rs.EOF Then
                                    modify_flag = True
                                    rs.Close()
                                    GoTo label_0
                                End If

                            End If

                            ' A row that exists but has a null Value ID is handled the same as a
                            ' missing row.
                            If IsDBNull(rs.Fields("Value ID").Value) Then
                                modify_flag = True
                            Else
                                val = rs.Fields("Value ID").Value
                            End If

                            rs.Close()
label_0:

                            If modify_flag = True Then

                                ' BestCaseDir decides which extreme counts as the value score:
                                ' option 1 when it is 1, option 2 otherwise; the other extreme
                                ' goes to temp_class_score_other.
                                If BestCaseDir = 1 Then
                                    temp_class_score_value = get_RF_Class_Score_MaxMin_TeltaFen(FID, IID, FactorID, PID, 1, alias_flag, Class_Group, Data_Values_limit)
                                    temp_class_score_other = get_RF_Class_Score_MaxMin_TeltaFen(FID, IID, FactorID, PID, 2, alias_flag, Class_Group, Data_Values_limit)

                                Else
                                    temp_class_score_other = get_RF_Class_Score_MaxMin_TeltaFen(FID, IID, FactorID, PID, 1, alias_flag, Class_Group, Data_Values_limit)
                                    temp_class_score_value = get_RF_Class_Score_MaxMin_TeltaFen(FID, IID, FactorID, PID, 2, alias_flag, Class_Group, Data_Values_limit)

                                End If

                                ' WorstBestCase 0 takes the value extreme and 1 takes the other
                                ' one; any other setting defers to BestorWorst.
                                If WorstBestCase = 0 Then
                                    total_score = temp_class_score_value

                                ElseIf WorstBestCase = 1 Then
                                    total_score = temp_class_score_other
                                Else
                                    If BestorWorst = 1 Then
                                        total_score = temp_class_score_value
                                    Else
                                        ' Midpoint of the two extremes; for example, scores 4 and
                                        ' 2 give 3.
                                        total_score = (temp_class_score_value + temp_class_score_other) / 2
                                    End If


                                End If

                                ' total_score serves only as scratch here, since it is overwritten
                                ' with the sum s0 after the loop.
                                temp_class_score = total_score

                            Else

                                temp_class_score = get_RF_Class_Score_TeltaFen(FID, IID, FactorID, PID, val, alias_flag, Class_Group, Data_Values_limit)
                            End If

label_1:
                            ' Both the baseline path and the normal path meet here to weight the
                            ' class score by the parameter's proportion.
                            val0 = temp_class_score * par_score


                        End If
                        s0 = s0 + val0
                        If s2 = Number_of_weights Then
                            Exit Do
                        Else
                            rs0.MoveNext()

                        End If


                    Loop

                    rs0.Close()

                    ' The weighted sum becomes the result only on the multi-parameter path; the
                    ' single-row path kept its Score above.
                    total_score = s0


                End If


            End If

        End If

        rsClass = Nothing

        get_impact_factor_value_ = total_score

        ' Both databases are closed on every path, because every early branch falls through to
        ' here and none returns early.
        db.Close()
        db = Nothing

        db1.Close()
        db1 = Nothing

        Return get_impact_factor_value_
    End Function

End Class
