' Computes an impact value for one land record and one feature by filling formula text with
' numbers and evaluating it with DataTable.Compute, then appends a row per impact to the
' TeltaFen_Impact grid. Site values are read first from the [Data] table of the farm database. Any
' that are missing are replaced by defaults that depend on the shared WorstBestCase setting. For
' each impact of the feature, tokens are filled in a fixed order before evaluation: area and range
' tokens, then baseline tokens, then connectivity weights, then factor tokens listed in a table.
' The method reads shared state such as the forage ranges and TeltaFen_SE_Baseline, and writes
' farm_area, arable_area and TeltaFen_arable_area.
Partial Public Class frmLandManager
    Inherits System.Windows.Forms.Form

#Region "OBSOLETE - assess TeltaFen impacts"

    ''' <summary>
    ''' Adds one row to TeltaFen_Impact for each impact listed for feature FID, holding the raw
    ''' value and the value scaled by feature size uwsize. Missing site data is filled according
    ''' to WorstBestCase: 0 worst, 1 best, anything else average.
    ''' </summary>
    Public Sub assess_TeltaFen_impact_new(ByVal LID, ByVal FID, ByVal SNHID, ByVal uwsize)

        Dim sql, sql2, calc As String

        ' This exits before any database is opened. Because the parameters are untyped, comparing
        ' with Nothing is also true for a zero FID or a zero uwsize, so a feature of size 0 adds
        ' no rows.
        If FID = Nothing Or uwsize = Nothing Then
            Exit Sub
        End If

        Dim mydb As DAO.Database
        Dim cd As DAO.Database
        Dim dbEngine As DAO.DBEngine
        Dim rs, rs2, rs3 As DAO.Recordset
        dbEngine = New DAO.DBEngine
        ' Formulas and lookup tables come from the SOLVAVO database, site values from the current
        ' farm database; both are closed at the end.
        mydb = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")
        cd = dbEngine.OpenDatabase(current_fmdb)
        Try

        ' Each of these site values starts as Nothing. A value that is still Nothing after the
        ' read below is what triggers its WorstBestCase default.
        Dim ParameterSD As Object = Nothing
        Dim ConWeightPoll As Object = Nothing
        Dim ConWeightAerial As Object = Nothing
        Dim ConWeightGround As Object = Nothing
        Dim ParameterNBAD As Object = Nothing
        Dim ParameterWBAD As Object = Nothing
        Dim NB_forage_range As Object = Nothing
        Dim WB_forage_range As Object = Nothing
        Dim ParameterNBEL As Object = Nothing
        Dim ParameterWBEL As Object = Nothing
        Dim ParameterSlope As Object = Nothing
        Dim ParameterSlopeBase As Object = Nothing
        Dim ParameterSL As Object = Nothing
        Dim LS As Object = Nothing
        Dim RFactor As Object = Nothing

        Dim LSBase As Object
        Dim offsetLS As Object
        Dim ConValue As Object
        Dim conscore, conscore2 As Object
        Dim classKey, classKey2 As Object
        Dim SE_Value As Object
        Dim TempValue As Object
        Dim factorTotal As Object
        Dim TeltaFen_SQUEAC_Baseline As Object
        Dim TeltaFen_SE_return As Object
        Dim SurveyEffort As Object
        Dim tempMass As Object
        Dim counter As Object
        Dim impactNum As Object
        Dim factorNum As Object
        Dim LD As Object
        Dim field_num_tag As Object
        Dim IID As Object
        Dim baseline_FID As Object
        Dim FactorID As Object
        Dim baseline_pid As Object
        Dim baseline_CID As Object

        'default TeltaFen impact calculations
        sql = "SELECT * from [Data] where [Land ID] = " & CLng(LID) & " and [Parameter ID] <=-9 and [Parameter ID] >=-16"
        ' Only the eight site parameters with IDs -9 down to -16 are read for this land. Each row
        ' sets the one variable that matches its Parameter ID.
        rs = cd.OpenRecordset(sql)
        If Not rs.EOF Then
            ' DAO fills RecordCount only as far as the cursor has moved, so MoveLast runs first to
            ' get the full count. The loop then counts rows and stops on the last one instead of
            ' testing EOF.
            rs.MoveLast(Options:=0)
            TempValue = rs.RecordCount
            rs.MoveFirst()
            counter = 0
            Do
                counter = counter + 1

                ' A null or empty Value leaves the variable as Nothing, and non-numeric text makes
                ' CDbl throw. If a Parameter ID appears twice, the later row wins.
                If rs.Fields("Parameter ID").Value = -9 Then
                    If Not IsDBNull(rs.Fields("Value").Value) Then

                        If rs.Fields("Value").Value <> "" Then
                            ParameterSD = CDbl(rs.Fields("Value").Value)
                        Else
                            ParameterSD = Nothing
                        End If

                    Else
                        ParameterSD = Nothing
                    End If
                End If

                If rs.Fields("Parameter ID").Value = -10 Then
                    If Not IsDBNull(rs.Fields("Value").Value) Then

                        If rs.Fields("Value").Value <> "" Then
                            ParameterNBEL = CDbl(rs.Fields("Value").Value)
                        Else
                            ParameterNBEL = Nothing
                        End If

                    Else
                        ParameterNBEL = Nothing
                    End If

                End If

                If rs.Fields("Parameter ID").Value = -11 Then
                    If Not IsDBNull(rs.Fields("Value").Value) Then

                        If rs.Fields("Value").Value <> "" Then
                            ParameterNBAD = CDbl(rs.Fields("Value").Value)
                        Else
                            ParameterNBAD = Nothing
                        End If

                    Else
                        ParameterNBAD = Nothing
                    End If
                End If

                If rs.Fields("Parameter ID").Value = -12 Then
                    If Not IsDBNull(rs.Fields("Value").Value) Then

                        If rs.Fields("Value").Value <> "" Then
                            ParameterWBEL = CDbl(rs.Fields("Value").Value)
                        Else
                            ParameterWBEL = Nothing
                        End If
                    Else
                        ParameterWBEL = Nothing
                    End If
                End If

                If rs.Fields("Parameter ID").Value = -13 Then
                    If Not IsDBNull(rs.Fields("Value").Value) Then

                        If rs.Fields("Value").Value <> "" Then
                            ParameterWBAD = CDbl(rs.Fields("Value").Value)
                        Else
                            ParameterWBAD = Nothing
                        End If
                    Else
                        ParameterWBAD = Nothing
                    End If
                End If

                If rs.Fields("Parameter ID").Value = -14 Then
                    If Not IsDBNull(rs.Fields("Value").Value) Then

                        If rs.Fields("Value").Value <> "" Then
                            ParameterSlope = CDbl(rs.Fields("Value").Value)
                        Else
                            ParameterSlope = Nothing
                        End If
                    Else
                        ParameterSlope = Nothing
                    End If
                End If

                If rs.Fields("Parameter ID").Value = -15 Then
                    If Not IsDBNull(rs.Fields("Value").Value) Then

                        If rs.Fields("Value").Value <> "" Then
                            ParameterSL = CDbl(rs.Fields("Value").Value)
                        Else
                            ParameterSL = Nothing
                        End If
                    Else
                        ParameterSL = Nothing
                    End If
                End If

                If rs.Fields("Parameter ID").Value = -16 Then
                    If Not IsDBNull(rs.Fields("Value").Value) Then

                        If rs.Fields("Value").Value <> "" Then
                            RFactor = CDbl(rs.Fields("Value").Value)
                        Else
                            RFactor = Nothing
                        End If
                    Else
                        RFactor = Nothing
                    End If
                End If

                ' Exiting here, before MoveNext, leaves the cursor on the last row. The impact and
                ' factor loops below use the same count-and-exit pattern.
                If counter = TempValue Then

                    Exit Do
                End If

                rs.MoveNext()
            Loop
        End If

        rs.Close()
        ' A missing slope becomes 60 in the worst case, 0 in the best case and 30 otherwise. Any
        ' WorstBestCase other than 0 or 1 is therefore treated as average.
        If IsNothing(ParameterSlope) Then
            If WorstBestCase = 0 Then 'worst
                ParameterSlope = 60
            ElseIf WorstBestCase = 1 Then 'best
                ParameterSlope = 0
            Else
                ParameterSlope = 30
            End If
        End If

        ' This keeps the slope before the survey-effort adjustment. LSBase is computed from this
        ' copy, while LS uses the adjusted ParameterSlope, so for any FID other than 2 the two
        ' factors are equal.
        ParameterSlopeBase = ParameterSlope

        If FID = 2 Then

            ' Only feature 2 adjusts the slope. When parameter 148 is missing, the average case
            ' takes class 764 like the worst case, so the slope is unchanged. The best case takes
            ' 763 and halves it. Any other class leaves the slope as it was. Example: a site slope
            ' of 30 with class 763 gives ParameterSlope 15, while ParameterSlopeBase stays 30.
            SurveyEffort = get_parameter_valueID(LID, 148)
            If IsNothing(SurveyEffort) Then
                If WorstBestCase = 0 Then 'worst
                    SurveyEffort = 764
                ElseIf WorstBestCase = 1 Then 'best
                    SurveyEffort = 763
                Else
                    SurveyEffort = 764
                End If

            End If
            '762	n/a
            '763	low survey effort
            '764  high survey effort
            If SurveyEffort = 762 Then
                ParameterSlope = 0
            ElseIf SurveyEffort = 763 Then
                ParameterSlope = ParameterSlope / 2
            ElseIf SurveyEffort = 764 Then
                ParameterSlope = ParameterSlope
            End If

        End If

        ' Each of the three connectivity weights is its forage range divided by site parameter -9,
        ' capped at 1. For example, a range of 500 with a value of 250 gives 2, which is capped to
        ' 1, and a value of 1000 gives 0.5. Without the site value the weights take 0.3, 1 or 0.7.
        ConWeightPoll = 0
        If IsNothing(ParameterSD) Then
            If WorstBestCase = 0 Then 'worst
                ConWeightPoll = 0.3
            ElseIf WorstBestCase = 1 Then 'best
                ConWeightPoll = 1
            Else
                ConWeightPoll = 0.7
            End If
        Else
            ConWeightPoll = ForageRangePoll / ParameterSD
        End If
        If ConWeightPoll > 1 Then
            ConWeightPoll = 1
        End If

        ConWeightAerial = 0
        If IsNothing(ParameterSD) Then
            If WorstBestCase = 0 Then 'worst
                ConWeightAerial = 0.3
            ElseIf WorstBestCase = 1 Then 'best
                ConWeightAerial = 1
            Else
                ConWeightAerial = 0.7
            End If
        Else
            ConWeightAerial = ForageRangePCAerial / ParameterSD
        End If
        If ConWeightAerial > 1 Then
            ConWeightAerial = 1
        End If

        ConWeightGround = 0
        If IsNothing(ParameterSD) Then
            If WorstBestCase = 0 Then 'worst
                ConWeightGround = 0.3
            ElseIf WorstBestCase = 1 Then 'best
                ConWeightGround = 1
            Else
                ConWeightGround = 0.7
            End If
        Else
            ConWeightGround = ForageRangePCGround / ParameterSD
        End If
        If ConWeightGround > 1 Then
            ConWeightGround = 1
        End If

        ' Missing edge lengths become 0 in every case, with no worst or best variant, so their
        ' tokens always receive a number.
        If IsNothing(ParameterNBEL) Then
            ParameterNBEL = 0
        End If

        If IsNothing(ParameterWBEL) Then
            ParameterWBEL = 0
        End If

        LD = 1

        ' The impacts for this feature come from the lookup database. An empty list adds no rows
        ' and only closes the recordset.
        sql = "SELECT * from [TeltaFen Feature-Impact] where [FID] = " & CLng(FID)
        rs = mydb.OpenRecordset(sql)
        If rs.EOF Then
            rs.Close()
        Else

            rs.MoveLast(Options:=0)
            TempValue = rs.RecordCount
            rs.MoveFirst()
            impactNum = 0
            Do
                impactNum = impactNum + 1
                'For this scenario (FID) determine impact factors that are used in the TeltaFen (sd based)

                IID = rs.Fields("IID").Value
                Dim tmp As Object
                ' get_equation returns the formula as text with named tokens. Everything below is
                ' plain text replacement on a copy of that text, and the result must be an
                ' expression DataTable.Compute accepts.
                tmp = get_equation(IID)

                ' A missing farm or arable area is stored back into the shared value as 0 before
                ' it is copied into TeltaFen_arable_area.
                If IsNothing(farm_area) Then
                    farm_area = 0
                End If
                If IsNothing(arable_area) Then
                    arable_area = 0
                End If

                TeltaFen_arable_area = arable_area

                ' A formula that names an area which is 0 is not evaluated; its value is 0 and a
                ' row is still written. InStr with compare mode 1 matches the token name
                ' regardless of case.
                If farm_area = 0 Then
                    If InStr(1, tmp, "FarmArea", 1) > 0 Then
                        SE_Value = 0
                        GoTo SkipCalc
                    End If
                End If
                If arable_area = 0 Then
                    If InStr(1, tmp, "ArableArea", 1) > 0 Then
                        SE_Value = 0
                        GoTo SkipCalc
                    End If
                End If


                Dim existCalc As Object = tmp

                ' For impacts 2, 3 and 4, the two arable distances come from site parameters -11
                ' and -13. When a distance is missing it becomes the matching forage range in the
                ' worst case, 0 in the best case and half the range otherwise. Any value is then
                ' capped at the range. Example: a range of 500 with a site distance of 800 gives
                ' 500, and no site distance in the average case gives 250.
                If IID = 2 Then
                    'ForageRangePoll

                    NB_forage_range = ParameterNBAD
                    If IsNothing(ParameterNBAD) Then
                        If WorstBestCase = 0 Then 'worst
                            NB_forage_range = ForageRangePoll
                        ElseIf WorstBestCase = 1 Then 'best
                            NB_forage_range = 0
                        Else
                            NB_forage_range = ForageRangePoll / 2
                        End If
                    End If

                    WB_forage_range = ParameterWBAD
                    If IsNothing(ParameterWBAD) Then
                        If WorstBestCase = 0 Then 'worst
                            WB_forage_range = ForageRangePoll
                        ElseIf WorstBestCase = 1 Then 'best
                            WB_forage_range = 0
                        Else
                            WB_forage_range = ForageRangePoll / 2
                        End If
                    End If

                    If ForageRangePoll <= NB_forage_range Then NB_forage_range = ForageRangePoll
                    If ForageRangePoll <= WB_forage_range Then WB_forage_range = ForageRangePoll

                End If

                ' This block is the same as the one above except that it uses ForageRangePCAerial.
                If IID = 3 Then
                    'ForageRangePCAerial

                    NB_forage_range = ParameterNBAD
                    If IsNothing(ParameterNBAD) Then
                        'ArableDistanceNB
                        If WorstBestCase = 0 Then 'worst
                            NB_forage_range = ForageRangePCAerial
                        ElseIf WorstBestCase = 1 Then 'best
                            NB_forage_range = 0
                        Else
                            NB_forage_range = ForageRangePCAerial / 2
                        End If
                    End If

                    WB_forage_range = ParameterWBAD
                    If IsNothing(ParameterWBAD) Then
                        'ArableDistanceWB
                        If WorstBestCase = 0 Then 'worst
                            WB_forage_range = ForageRangePCAerial
                        ElseIf WorstBestCase = 1 Then 'best
                            WB_forage_range = 0
                        Else
                            WB_forage_range = ForageRangePCAerial / 2
                        End If
                    End If

                    If ForageRangePCAerial <= NB_forage_range Then NB_forage_range = ForageRangePCAerial
                    If ForageRangePCAerial <= WB_forage_range Then WB_forage_range = ForageRangePCAerial

                End If

                ' This block is the same again, using ForageRangePCGround.
                If IID = 4 Then
                    'ForageRangePCGround
                    NB_forage_range = ParameterNBAD
                    If IsNothing(ParameterNBAD) Then
                        'ArableDistanceNB
                        If WorstBestCase = 0 Then 'worst
                            NB_forage_range = ForageRangePCGround
                        ElseIf WorstBestCase = 1 Then 'best
                            NB_forage_range = 0
                        Else
                            NB_forage_range = ForageRangePCGround / 2
                        End If
                    End If

                    WB_forage_range = ParameterWBAD
                    If IsNothing(ParameterWBAD) Then
                        'ArableDistanceWB
                        If WorstBestCase = 0 Then 'worst
                            WB_forage_range = ForageRangePCGround
                        ElseIf WorstBestCase = 1 Then 'best
                            WB_forage_range = 0
                        Else
                            WB_forage_range = ForageRangePCGround / 2
                        End If
                    End If
                    If ForageRangePCGround <= NB_forage_range Then NB_forage_range = ForageRangePCGround
                    If ForageRangePCGround <= WB_forage_range Then WB_forage_range = ForageRangePCGround

                End If


                ' Fixed tokens are replaced first. FarmArea is multiplied by 10000, so a farm_area
                ' of 2.5 is written as 25000. Replace turns each number into text in the current
                ' culture, which is why commas are changed to dots before evaluation. The distance
                ' variables are declared outside the loop, so for impacts other than 2 to 4 they
                ' hold whatever an earlier impact in this call set.
                existCalc = Replace(existCalc, "FarmArea", farm_area * 10000)
                existCalc = Replace(existCalc, "FeatureArea", uwsize)
                existCalc = Replace(existCalc, "ArableArea", arable_area)
                existCalc = Replace(existCalc, "ForageRangePoll", ForageRangePoll)
                existCalc = Replace(existCalc, "ForageRangeAerial", ForageRangePCAerial)
                existCalc = Replace(existCalc, "ForageRangeGround", ForageRangePCGround)

                existCalc = Replace(existCalc, "ArableDistanceNB", NB_forage_range)
                existCalc = Replace(existCalc, "ArableDistanceWB", WB_forage_range)
                existCalc = Replace(existCalc, "EdgeLengthNB", ParameterNBEL)
                existCalc = Replace(existCalc, "EdgeLengthWB", ParameterWBEL)


                ' For impact 1, the SEBase token is 0 when TeltaFen_SE_Baseline is 1. Otherwise
                ' site parameter 139 chooses the baseline feature. If it is missing, the feature
                ' with the highest Score for factor 4 is used in the worst case and the lowest in
                ' every other case. If it is present, the feature is found through [TeltaFen
                ' impact baselines] by Baseline CID.
                If IID = 1 Then
                    If TeltaFen_SE_Baseline = 1 Then
                        TeltaFen_SE_return = 0
                    Else
                        Dim trmpSETarget As Object
                        trmpSETarget = get_parameter_valueID(LID, 139)
                        FactorID = 4 'SE Target
                        If IsNothing(trmpSETarget) Then

                            If WorstBestCase = 0 Then 'worst
                                calc = "SELECT * from [TeltaFen Feature-Impact-Factor-Parameter-Class-Scores] where [IID] = " & CLng(IID) & " and [Factor ID] = " & FactorID & " and Score = (Select Max(Score) from [TeltaFen Feature-Impact-Factor-Parameter-Class-Scores] where [IID] = " & CLng(IID) & " and [Factor ID] = " & FactorID & ")"
                            Else
                                calc = "SELECT * from [TeltaFen Feature-Impact-Factor-Parameter-Class-Scores] where [IID] = " & CLng(IID) & " and [Factor ID] = " & FactorID & " and Score = (Select Min(Score) from [TeltaFen Feature-Impact-Factor-Parameter-Class-Scores] where [IID] = " & CLng(IID) & " and [Factor ID] = " & FactorID & ")"
                            End If

                            ' If several rows share the extreme score, only the first row the
                            ' query returns is used.
                            rs3 = mydb.OpenRecordset(calc)
                            baseline_FID = rs3.Fields("FID").Value
                            rs3.Close()
                            baseline_pid = Nothing
                            baseline_CID = Nothing
                        Else
                            calc = "SELECT * from [TeltaFen impact baselines] where [Baseline CID] = " & CLng(trmpSETarget)
                            rs3 = mydb.OpenRecordset(calc)
                            baseline_FID = rs3.Fields("FID").Value
                            ' A null PID or CID becomes 0 here, while the path without a target
                            ' passes Nothing for both.
                            If IsDBNull(rs3.Fields("PID").Value) Then
                                baseline_pid = 0
                            Else
                                baseline_pid = rs3.Fields("PID").Value
                            End If
                            If IsDBNull(rs3.Fields("CID").Value) Then
                                baseline_CID = 0
                            Else
                                baseline_CID = rs3.Fields("CID").Value
                            End If
                            rs3.Close()
                        End If

                        ' The baseline calls pass 1, 0, True and the baseline PID and CID. The
                        ' factor loop below instead passes attribute values, False and zeros.
                        TeltaFen_SE_return = get_impact_factor_value(LID, baseline_FID, IID, FactorID, 1, 0, True, baseline_pid, baseline_CID)
                    End If

                    existCalc = Replace(existCalc, "SEBase", TeltaFen_SE_return)

                    ' The defaults are written back into ParameterSL, so later impacts in this
                    ' loop reuse them.
                    If IsNothing(ParameterSL) Then
                        If WorstBestCase = 0 Then 'worst
                            ParameterSL = 300
                        ElseIf WorstBestCase = 1 Then 'best
                            ParameterSL = 0
                        Else
                            ParameterSL = 150
                        End If
                    End If

                    ' The LS exponent steps with slope: below 1 gives 0.2, 1 to under 3 gives 0.3,
                    ' 3 to under 5 gives 0.4, and 5 or more gives 0.5. A slope of 2 therefore uses
                    ' 0.3.
                    If ParameterSlope < 1 Then
                        offsetLS = 0.2
                    ElseIf ParameterSlope >= 1 And ParameterSlope < 3 Then
                        offsetLS = 0.3
                    ElseIf ParameterSlope >= 3 And ParameterSlope < 5 Then
                        offsetLS = 0.4
                    Else
                        offsetLS = 0.5
                    End If

                    ' Example: slope 30 and ParameterSL 150 give 0.065 + 1.368 + 5.887 =
                    ' 7.320, and (150 / 22.1) ^ 0.5 = 2.605, so LS is about 19.07.
                    LS = (0.065 + (0.0456 * ParameterSlope) + (0.006541 * ParameterSlope ^ 2)) * (ParameterSL / 22.1) ^ offsetLS

                    ' The same steps are applied to the unadjusted slope. With FID 2 and low
                    ' survey effort, a base slope of 4 uses 0.4 here, while its halved value 2
                    ' used 0.3 above.
                    If ParameterSlopeBase < 1 Then
                        offsetLS = 0.2
                    ElseIf ParameterSlopeBase >= 1 And ParameterSlopeBase < 3 Then
                        offsetLS = 0.3
                    ElseIf ParameterSlopeBase >= 3 And ParameterSlopeBase < 5 Then
                        offsetLS = 0.4
                    Else
                        offsetLS = 0.5
                    End If

                    ' LSBase uses the same ParameterSL as LS, so the two factors differ only
                    ' through the slope terms and the exponent.
                    LSBase = (0.065 + (0.0456 * ParameterSlopeBase) + (0.006541 * ParameterSlopeBase ^ 2)) * (ParameterSL / 22.1) ^ offsetLS


                    ' A best-case slope of 0 with ParameterSL 0 makes both factors 0. They are
                    ' floored to 0.05 so the substituted value is never zero.
                    If LS = 0 Then LS = 0.05
                    If LSBase = 0 Then LSBase = 0.05

                    existCalc = Replace(existCalc, "LSFactor", LS)
                    existCalc = Replace(existCalc, "LSBaseFactor", LSBase)

                    ' Like ParameterSL, a default RFactor is written back and reused by later
                    ' impacts in this call.
                    If IsNothing(RFactor) Then
                        If WorstBestCase = 0 Then 'worst
                            RFactor = 1301
                        ElseIf WorstBestCase = 1 Then 'best
                            RFactor = 340
                        Else
                            RFactor = 820
                        End If
                    End If

                    existCalc = Replace(existCalc, "RFactor", RFactor)

                End If



                ' Impacts 6 and 9 fill CSBase the same way SEBase is filled, with three
                ' differences. The baseline feature is taken from [TeltaFen
                ' Feature-Lookup-Factor-Values] by the highest or lowest Value. The factor is 15
                ' for impact 6 and 16 for impact 9. The value comes from get_lookup_factor_value.
                If IID = 6 Or IID = 9 Then
                    TeltaFen_SQUEAC_Baseline = 0
                    If TeltaFen_SE_Baseline = 1 Then
                        TeltaFen_SQUEAC_Baseline = 0
                    Else
                        tempMass = get_parameter_valueID(LID, 139)
                        If IsNothing(tempMass) Then
                            FactorID = 0
                            If IID = 6 Then
                                FactorID = 15
                            End If
                            If IID = 9 Then
                                FactorID = 16
                            End If

                            If WorstBestCase = 0 Then 'worst
                                calc = "SELECT * from [TeltaFen Feature-Lookup-Factor-Values] where [IID] = " & CLng(IID) & " and [Factor ID] = " & FactorID & " and Value = (Select Max(Value) from [TeltaFen Feature-Lookup-Factor-Values] where [IID] = " & CLng(IID) & " and [Factor ID] = " & FactorID & ")"
                            Else
                                calc = "SELECT * from [TeltaFen Feature-Lookup-Factor-Values] where [IID] = " & CLng(IID) & " and [Factor ID] = " & FactorID & " and Value = (Select Min(Value) from [TeltaFen Feature-Lookup-Factor-Values] where [IID] = " & CLng(IID) & " and [Factor ID] = " & FactorID & ")"
                            End If

                            rs3 = mydb.OpenRecordset(calc)
                            baseline_FID = rs3.Fields("FID").Value
                            rs3.Close()
                            baseline_pid = Nothing
                            baseline_CID = Nothing
                        Else
                            calc = "SELECT * from [TeltaFen impact baselines] where [Baseline CID] = " & CLng(tempMass)
                            rs3 = mydb.OpenRecordset(calc)
                            baseline_FID = rs3.Fields("FID").Value
                            If IsDBNull(rs3.Fields("PID").Value) Then
                                baseline_pid = 0
                            Else
                                baseline_pid = rs3.Fields("PID").Value
                            End If
                            If IsDBNull(rs3.Fields("CID").Value) Then
                                baseline_CID = 0
                            Else
                                baseline_CID = rs3.Fields("CID").Value
                            End If
                            rs3.Close()
                        End If

                        ' FactorID is set again here because the branch above assigns it only when
                        ' parameter 139 is missing.
                        If IID = 6 Then
                            FactorID = 15
                            TeltaFen_SQUEAC_Baseline = get_lookup_factor_value(LID, baseline_FID, IID, FactorID, 1, 0, True, baseline_pid, baseline_CID)
                        End If

                        If IID = 9 Then
                            FactorID = 16
                            TeltaFen_SQUEAC_Baseline = get_lookup_factor_value(LID, baseline_FID, IID, FactorID, 1, 0, True, baseline_pid, baseline_CID)
                        End If

                    End If

                    existCalc = Replace(existCalc, "CSBase", TeltaFen_SQUEAC_Baseline)
                End If


                ' The three weights are filled in after the baselines, for every impact whose
                ' formula names them.
                existCalc = Replace(existCalc, "ConnectivityWeight1", ConWeightPoll)
                existCalc = Replace(existCalc, "ConnectivityWeight2", ConWeightAerial)
                existCalc = Replace(existCalc, "ConnectivityWeight3", ConWeightGround)


                ' Each [TeltaFen Calc Factors] row names a token in Factor handle and its factor
                ' in System ID. Source 1 takes the value from get_impact_factor_value, and any
                ' other Source takes it from get_lookup_factor_value; both receive the two
                ' TeltaFen_Factor_Attributes values for that factor. Replacements follow recordset
                ' order, so a handle contained in a longer handle has to come after the longer
                ' one.
                sql2 = "SELECT * from [TeltaFen Calc Factors] where [IID] = " & CLng(IID)
                rs2 = mydb.OpenRecordset(sql2)
                If Not rs2.EOF Then
                rs2.MoveLast(Options:=0)
                factorTotal = rs2.RecordCount
                rs2.MoveFirst()
                factorNum = 0
                Do
                    factorNum = factorNum + 1

                    classKey = rs2.Fields("Factor handle").Value

                    FactorID = rs2.Fields("System ID").Value

                    conscore = rs2.Fields("Source").Value

                    ConValue = TeltaFen_Factor_Attributes(FactorID, 1)
                    conscore2 = TeltaFen_Factor_Attributes(FactorID, 2)

                    If conscore = 1 Then
                        classKey2 = get_impact_factor_value(LID, FID, IID, FactorID, ConValue, conscore2, False, 0, 0)
                    Else
                        classKey2 = get_lookup_factor_value(LID, FID, IID, FactorID, ConValue, conscore2, False, 0, 0)
                    End If



                    existCalc = Replace(existCalc, classKey, classKey2)
                    If factorNum = factorTotal Then
                        Exit Do
                    End If
                    rs2.MoveNext()
                Loop
                End If

                ' rs2 is closed whether or not it had rows.
                rs2.Close()

                ' Decimal commas produced by culture formatting become dots, the separator that
                ' DataTable.Compute expects.
                existCalc = Replace(existCalc, ",", ".")

                ' Compute evaluates the text as a DataColumn expression with no row filter. A
                ' token left unreplaced or a malformed formula raises an exception. The exception
                ' leaves through the Finally block, and rows already added stay in the grid.
                SE_Value = New DataTable().Compute(existCalc, Nothing)

' Both skip paths jump here with SE_Value set to 0, so every listed impact still gets a row.
SkipCalc:


                ' The new row is taken to be the last row of the grid. LID, FID and SNHID are
                ' copied as passed, and IID is read again from the recordset.
                TeltaFen_Impact.Rows.Add()
                field_num_tag = TeltaFen_Impact.Rows.Count - 1
                TeltaFen_Impact.Rows(field_num_tag).Cells("LID").Value = LID
                TeltaFen_Impact.Rows(field_num_tag).Cells("FID").Value = FID
                TeltaFen_Impact.Rows(field_num_tag).Cells("SNHID").Value = SNHID

                TeltaFen_Impact.Rows(field_num_tag).Cells("IID").Value = rs.Fields("IID").Value
                TeltaFen_Impact.Rows(field_num_tag).Cells("Value").Value = SE_Value


                ' Impact 1 is multiplied by uwsize. Impacts 5, 6 and 9 are multiplied by
                ' uwsize/10000. Impacts 2, 3, 4 and 8 stay unscaled, and any other IID leaves
                ' Scaled empty. Example: a value of 0.4 with uwsize 25000 scales to 10000 for
                ' impact 1 and to 1 for impact 5.
                If IID = 1 Then
                    TeltaFen_Impact.Rows(field_num_tag).Cells("Scaled").Value = SE_Value * uwsize
                ElseIf IID = 2 Then
                    TeltaFen_Impact.Rows(field_num_tag).Cells("Scaled").Value = SE_Value
                ElseIf IID = 3 Or IID = 4 Or IID = 8 Then
                    TeltaFen_Impact.Rows(field_num_tag).Cells("Scaled").Value = SE_Value
                ElseIf IID = 5 Then
                    TeltaFen_Impact.Rows(field_num_tag).Cells("Scaled").Value = SE_Value * (uwsize / 10000)
                ElseIf IID = 6 Or IID = 9 Then
                    TeltaFen_Impact.Rows(field_num_tag).Cells("Scaled").Value = SE_Value * (uwsize / 10000)
                End If

                If impactNum = TempValue Then
                    Exit Do
                End If
                rs.MoveNext()

            Loop
            rs.Close()
        End If

        Finally
        ' This runs after success or after an exception from any read, lookup or Compute, and
        ' closes both databases. Only the recordset references are cleared here; each recordset
        ' was closed where it was used.
        rs = Nothing
        rs2 = Nothing
        rs3 = Nothing
        mydb.Close()
        mydb = Nothing
        cd.Close()
        cd = Nothing
        End Try

    End Sub

#End Region

End Class
