Imports DAO

Partial Public Class frmRankFeatures
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the Min, Avr and Max cells of RankingGrid row r for impact IID of feature FID. A first
    ''' pass over the impacts under IID fills ImpactGrid from maximum values and a second pass from
    ''' minimum values. After each pass the aggregated score of IID is read back from its level
    ''' grid.
    ''' </summary>
    Private Sub ranking_impact_assessment(ByVal FID, ByVal TID, ByVal IID, ByVal r)


        Cursor.Current = Cursors.WaitCursor


        Dim str_SQL As String

        Dim db As DAO.Database
        Dim db_engine As DAO.DBEngine
        db_engine = New DAO.DBEngine
        ' The database is opened for this call alone and closed at the end.
        db = db_engine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")


        Dim datagrid_view As DataGridView
        Dim r_name As Object

        Dim Parameter_Weight, Param_Class_Score, FI_Param_Avr, PID, FIV_Avr As Object
        Dim tmp_FI_Param_Avr, FI_Max, FI_Min As Object
        Dim rstfeat, rstPar As DAO.Recordset

        Dim iRecords, iValid_Records, vAvr_ParamVal As Object
        Dim i, j, l As Integer

        Dim FI_Avr_Rate, FI_Param_Fac As Object

        Dim CID() As Integer

        Dim s1, s2 As Object

        Dim Pcounter, ParVal, simple_value As Object

        Dim ImpID, vImpID, FType, tmp, vLev, vRec_count, Pcounter2, k As Object

        ' ImpID keeps the caller's TID before it is overwritten below. The RankingGrid column
        ' names at the end are built from it, so with TID 0 and IID 2 they read "0-2-Min",
        ' "0-2-Avr" and "0-2-Max".
        ImpID = TID
        s1 = ""
        ' TID 0 means IID names a whole category, so all impacts in its list are taken and the
        ' level is 0.
        If TID = 0 Then
            If IID = 1 Then
                s1 = "ES"
            End If
            If IID = 2 Then
                s1 = "BD"
            End If
            If IID = 3 Then
                s1 = "MG"
            End If


            str_SQL = "SELECT * from [" & s1 & " List]"
            vLev = 0
            ' With TID 0 the IID itself is the category, so from here TID carries that number into
            ' per-category table names such as Feature-Impact-Parameters_2.
            TID = IID
        Else
            If TID = 1 Then
                s1 = "ES"
            End If
            If TID = 2 Then
                s1 = "BD"
            End If
            If TID = 3 Then
                s1 = "MG"
            End If

            str_SQL = "SELECT * from [" & s1 & " List] where [" & s1 & " ID] = " & IID
            rstfeat = db.OpenRecordset(str_SQL)
            ' The level of IID decides which parent column, from Section to Sub-Class, the child
            ' impacts are filtered on.
            vLev = rstfeat.Fields(s1 & " Level").Value
            rstfeat.Close()

            s2 = ""
            If vLev = 1 Then
                s2 = " Section ID"
            End If
            If vLev = 2 Then
                s2 = " Division ID"
            End If
            If vLev = 3 Then
                s2 = " Group ID"
            End If
            If vLev = 4 Then
                s2 = " Class ID"
            End If
            If vLev = 5 Then
                s2 = " Sub-Class ID"
            End If
            ' Selects every impact whose column for the found level equals IID, that is, the
            ' impacts beneath it.
            str_SQL = "SELECT * from [" & s1 & " List] where [" & s1 & s2 & "] = " & IID
        End If

        'Step 1. Get current impact assessments for the impact type given feature and impact type
        rstfeat = db.OpenRecordset(str_SQL)




        ' MoveLast is needed before RecordCount because a DAO recordset counts only the rows
        ' visited so far. It raises an error when no impact matches, so the selection must return
        ' at least one row.
        rstfeat.MoveLast()
        vRec_count = rstfeat.RecordCount

        FI_Max = 0

        rstfeat.MoveFirst()
        Call setup_ImpactGrid()

        Pcounter = 0

        'Step 1.1 - Get values for feature-impact with selected impact based on current values
        Do
            ' The loop ends when the counter reaches vRec_count rather than on EOF, so the count
            ' taken above must match the recordset.
            Pcounter = Pcounter + 1

            vImpID = rstfeat.Fields(s1 & " ID").Value

            'value for feature impact calculated (1) if use whole farm's data,vice versa
            FIV_Avr = 1

            If use_whole_farm_data = True Then  'If press "share params cost & weight between iM as default" is cheked
                FIV_Avr = get_feature_impact_CFC(FID, TID, vImpID)
            End If


            ' Type 0 adds no grid row, type 2 builds a weighted sum over the parameters, and every
            ' other type looks up a stored value by class code.
            FType = get_impact_calc_type(FID, TID, vImpID)
            Select Case FType

                Case 0
                Case 2

                    'If press "share params cost & weight between iM as default" is cheked
                    If use_whole_farm_data = True Then

                        'Show parameters for info
                        reset_DGV_Single((2))
                        setup_DGV_Single_parameters_byimpact(FID, vImpID, TID)

                        'Step 4: Compute the linear impact value assessment given a FID and IID and values for each feature parameter
                        'Step 4.1: Check if any feature-impact parameters setup, if Yes, then scale the linear value
                        'over the supplied feature parameters. If not, youse directly the feature-impact assessment

                        str_SQL = "SELECT * from [Feature-Impact-Parameters_" & TID & "] where [FID] = " & FID & " and [IID] = " & vImpID

                        rstPar = db.OpenRecordset(str_SQL)
                        ' Without parameters for this feature and impact the jump skips the grid
                        ' row, so the impact is left out of the aggregate.
                        If rstPar.EOF = True Then
                            rstPar.Close()
                            GoTo SkipImpact_calc
                        End If
                        ' As above, MoveLast fills RecordCount, which ends the parameter loop.
                        rstPar.MoveLast()
                        iRecords = rstPar.RecordCount
                        rstPar.MoveFirst()

                        'run through all parameters and compute the  summation of values
                        'for this impact, type and feature compute the impact value given the values suppied in
                        'Feature-Impact-Values_PID table
                        vAvr_ParamVal = 0
                        Pcounter2 = 0
                        Do
                            Pcounter2 = Pcounter2 + 1
                            tmp_FI_Param_Avr = 0
                            Param_Class_Score = 0
                            PID = rstPar.Fields("PID").Value


                            FI_Avr_Rate = get_Parameter_Proportion(FID, TID, vImpID, PID)
                            For l = 0 To DGV_Single.Rows.Count - 1

                                If DGV_Single.Rows(l).Visible = True AndAlso DGV_Single.Rows(l).Cells("Parameter ID").Value = PID Then
                                    If DGV_Single.Rows(l).Cells("Value").Value = "" Then
                                        ' Flag 2 asks for the highest class score of the parameter
                                        ' when its value is blank. The minimum pass passes 1.
                                        FI_Max = get_RF_Class_Score_MaxMin(FID, TID, vImpID, PID, 2)
                                        FI_Param_Avr = FI_Max
                                        Param_Class_Score = FI_Param_Avr
                                    Else
                                        ParVal = parameter_class_convert_toID(DGV_Single.Rows(l).Cells("Value").Value, DGV_Single.Rows(l).Cells("Parameter ID").Value)

                                        Param_Class_Score = get_RF_Class_Score(FID, TID, vImpID, PID, ParVal)
                                    End If
                                End If

                            Next

                            'Start Average approach for FI Value given all parameters values
                            tmp_FI_Param_Avr = Param_Class_Score * FI_Avr_Rate
                            vAvr_ParamVal = vAvr_ParamVal + tmp_FI_Param_Avr
                            If Pcounter2 = iRecords Then
                                Exit Do
                            End If

                            rstPar.MoveNext()
                        Loop
                        rstPar.Close()

                        ' The factor is applied once to the whole sum.
                        vAvr_ParamVal = vAvr_ParamVal * FIV_Avr
                    Else

                        str_SQL = "SELECT * from [Feature-Impact] where [Feature ID] = " & FID & " and [Top Impact ID] = " & TID & " and [Impact ID] = " & vImpID
                        rstPar = db.OpenRecordset(str_SQL)

                        If rstPar.EOF = True Then
                            rstPar.Close()
                            GoTo SkipImpact_calc
                        End If
                        vAvr_ParamVal = rstPar.Fields("Max value").Value
                        rstPar.Close()
                    End If

                    ImpactGrid.Rows.Add()
                    k = ImpactGrid.Rows.Count - 1
                    ImpactGrid.Rows(k).Cells("LID").Value = 0
                    ImpactGrid.Rows(k).Cells("FID").Value = FID
                    ImpactGrid.Rows(k).Cells("IType").Value = TID
                    ImpactGrid.Rows(k).Cells("IID").Value = vImpID
                    ImpactGrid.Rows(k).Cells("Scaled").Value = vAvr_ParamVal

SkipImpact_calc:
                Case Else
                    simple_value = ""

                    tmp = ""
                    If use_whole_farm_data = True Then

                        'Show parameters for info
                        reset_DGV_Single((2))
                        setup_DGV_Single_parameters_byimpact(FID, vImpID, TID)

                        'Step 4: Compute the linear impact value assessment given a FID and IID and values for each feature parameter
                        'Step 4.1: Check if any feature-impact parameters setup, if Yes, then scale the linear value
                        'over the supplied feature parameters. If not, youse directly the feature-impact assessment

                        iValid_Records = -1 'Get all valid records
                        ' iValid_Records ends as the count of visible rows minus one, the upper
                        ' bound for CID. With no visible rows it stays -1, CID gets no elements
                        ' and the loops over it do not run.
                        For l = 0 To DGV_Single.Rows.Count - 1

                            If DGV_Single.Rows(l).Visible = True Then iValid_Records = iValid_Records + 1
                        Next

                        Parameter_Weight = -1
                        ReDim CID(iValid_Records)

                        For l = 0 To DGV_Single.Rows.Count - 1

                            If DGV_Single.Rows(l).Visible = True Then
                                Parameter_Weight = Parameter_Weight + 1

                                'for this impact, type and feature compute the impact value given the values suppied in Feature-Impact-Values_PID table
                                If DGV_Single.Rows(l).Cells("Value").Value = "" Then

                                    tmp = "Unknown"
                                    CID(Parameter_Weight) = 0
                                Else
                                    CID(Parameter_Weight) = parameter_class_convert_toID(DGV_Single.Rows(l).Cells("Value").Value, DGV_Single.Rows(l).Cells("Parameter ID").Value)
                                End If
                            End If
                        Next

                        ' A single blank value leaves no exact code to build, so the query falls
                        ' back to the per-class LIKE filter over the known values only.
                        If tmp = "Unknown" Then GoTo Next_Imp
                        ' Sorting makes the code independent of grid row order, so class IDs 7, 3
                        ' and 5 always form "3-5-7", the form matched exactly against ClassCode
                        ' below.
                        Array.Sort(CID)

                        For j = 0 To iValid_Records
                            If tmp <> "" Then tmp = tmp & "-"
                            tmp = tmp & CID(j)
                        Next

Next_Imp:
                        simple_value = ""
                        For j = 0 To iValid_Records
                            ' The three LIKE patterns use the Access wildcard * to match the class
                            ' ID as the first, a middle or the last dash-separated part, so 5
                            ' matches "5-9", "3-5-9" and "3-5". Zero IDs, which come from blank
                            ' values, add no condition.
                            If CID(j) <> 0 Then
                                simple_value = simple_value & " and ([ClassCode] like '" & CID(j) & "-*' OR [ClassCode] like '*-" & CID(j) & "-*' OR [ClassCode] like '*-" & CID(j) & "')"
                            End If
                        Next
                        str_SQL = "SELECT MAX(Value) AS MaxVal from [Feature-Impact-Values_" & TID & "] where [IID] = " & vImpID & " and [FID] = " & FID

                        ' tmp is also "" when no parameter row is visible. simple_value is then
                        ' empty as well, and MAX runs over every value stored for this FID and
                        ' IID.
                        If tmp = "Unknown" Or tmp = "" Then
                            'If the class code does not fount, for example  for FI not assessed,
                            'search for class code with only first part exist
                            str_SQL = str_SQL & simple_value

                        Else
                            str_SQL = str_SQL & " and [ClassCode] = '" & tmp & "'"
                        End If

                        rstPar = db.OpenRecordset(str_SQL)

                        FI_Max = 0

                        If rstPar.EOF = False Then

                            ' MAX over no matching rows still returns one row holding Null, so
                            ' this check is what leaves FI_Max at 0 in that case.
                            If IsDBNull(rstPar.Fields("MaxVal").Value) = False Then
                                FI_Max = rstPar.Fields("MaxVal").Value
                            End If
                        End If

                        rstPar.Close()

                        vAvr_ParamVal = FI_Max * FIV_Avr

                    Else

                        ' Without whole-farm data the stored Max value of the feature-impact is
                        ' used as it is, and a missing row skips the impact.
                        str_SQL = "SELECT * from [Feature-Impact] where [Feature ID] = " & FID & " and [Top Impact ID] = " & TID & " and [Impact ID] = " & vImpID
                        rstPar = db.OpenRecordset(str_SQL)


                        If rstPar.EOF = True Then
                            rstPar.Close()
                            GoTo SkipFIV
                        End If
                        vAvr_ParamVal = rstPar.Fields("Max value").Value
                        rstPar.Close()

                    End If

                    ImpactGrid.Rows.Add()
                    k = ImpactGrid.Rows.Count - 1
                    ImpactGrid.Rows(k).Cells("LID").Value = 0
                    ImpactGrid.Rows(k).Cells("FID").Value = FID
                    ImpactGrid.Rows(k).Cells("IID").Value = vImpID
                    ImpactGrid.Rows(k).Cells("IType").Value = TID
                    ImpactGrid.Rows(k).Cells("Scaled").Value = vAvr_ParamVal


SkipFIV:
            End Select


            If Pcounter = vRec_count Then Exit Do

            rstfeat.MoveNext()
        Loop

        ' The level grid read after this call supplies the maximum score for IID.
        Call aggregate_impact_single_feature(0)
        ' The grid and its column prefix follow the level of IID, from 0 for the top grid up to 4
        ' for the class grid.
        datagrid_view = SectionGrid
        r_name = ""
        If vLev = 0 Then datagrid_view = TopGrid
        If vLev = 1 Then datagrid_view = SectionGrid
        If vLev = 2 Then datagrid_view = DivisionGrid
        If vLev = 3 Then datagrid_view = GroupGrid
        If vLev = 4 Then datagrid_view = ClassGrid
        If vLev = 0 Then r_name = "Top"
        If vLev = 1 Then r_name = "Section"
        If vLev = 2 Then r_name = "Division"
        If vLev = 3 Then r_name = "Group"
        If vLev = 4 Then r_name = "Class"

        For i = 0 To datagrid_view.Rows.Count - 1
            If datagrid_view.Rows(i).Cells(r_name & " ID").Value = IID Then
                ' The maximum takes the positive score unless it is zero, in which case the
                ' negative score is used.
                If datagrid_view.Rows(i).Cells(r_name & " Score Pos").Value = 0 Then
                    FI_Max = datagrid_view.Rows(i).Cells(r_name & " Score Neg").Value
                Else
                    FI_Max = datagrid_view.Rows(i).Cells(r_name & " Score Pos").Value
                End If
            End If
        Next

        'Step 5: Compute the minimum impact value given a FID and IID and values for each feature parameter
        FI_Min = 0

        ' The same impact list is walked a second time for the minimum, and it is closed only
        ' after both passes.
        rstfeat.MoveFirst()

        'Step 1.1 - Get values for feature-impact with selected impact based on current values
        Setup_ImpactGrid()

        Pcounter = 0
        Do
            Pcounter = Pcounter + 1

            vImpID = rstfeat.Fields(s1 & " ID").Value

            FIV_Avr = 1
            If use_whole_farm_data = True Then
                FIV_Avr = get_feature_impact_CFC(FID, TID, vImpID)
            End If

            FType = get_impact_calc_type(FID, TID, vImpID)
            If FType = 0 Then
            ElseIf FType = 2 Then

                'If press "share params cost & weight between iM as default" is cheked
                If use_whole_farm_data = True Then

                    'Show parameters for info
                    reset_DGV_Single((2))
                    setup_DGV_Single_parameters_byimpact(FID, vImpID, TID)

                    'Step 4: Compute the linear impact value assessment given a FID and IID and values for each feature parameter
                    'Step 4.1: Check if any feature-impact parameters setup, if Yes, then scale the linear value
                    'over the supplied feature parameters. If not, youse directly the feature-impact assessment

                    str_SQL = "SELECT * from [Feature-Impact-Parameters_" & TID & "] where [FID] = " & FID & " and [IID] = " & vImpID

                    rstPar = db.OpenRecordset(str_SQL)
                    If rstPar.EOF = True Then
                        rstPar.Close()
                        GoTo Min_Skip_calc
                    End If
                    rstPar.MoveLast()
                    iRecords = rstPar.RecordCount
                    rstPar.MoveFirst()

                    'run through all parameters and compute the  summation of values
                    'for this impact, type and feature compute the impact value given the values suppied in
                    'Feature-Impact-Values_PID table
                    vAvr_ParamVal = 0
                    Pcounter2 = 0
                    Do
                        Pcounter2 = Pcounter2 + 1
                        tmp_FI_Param_Avr = 0
                        Param_Class_Score = 0
                        PID = rstPar.Fields("PID").Value


                        FI_Avr_Rate = get_Parameter_Proportion(FID, TID, vImpID, PID)
                        For l = 0 To DGV_Single.Rows.Count - 1

                            If DGV_Single.Rows(l).Visible = True AndAlso DGV_Single.Rows(l).Cells("Parameter ID").Value = PID Then
                                'for this impact, type and feature compute the impact value given the values suppied in Feature-Impact-Values_PID table

                                If DGV_Single.Rows(l).Cells("Value").Value = "" Then
                                    FI_Min = get_RF_Class_Score_MaxMin(FID, TID, vImpID, PID, 1)
                                    FI_Param_Avr = FI_Min
                                    Param_Class_Score = FI_Param_Avr
                                Else
                                    ParVal = parameter_class_convert_toID(DGV_Single.Rows(l).Cells("Value").Value, DGV_Single.Rows(l).Cells("Parameter ID").Value)
                                    Param_Class_Score = get_RF_Class_Score(FID, TID, vImpID, PID, ParVal)
                                End If
                            End If

                        Next

                        'Start Average approach for FI Value given all parameters values
                        tmp_FI_Param_Avr = Param_Class_Score * FI_Avr_Rate

                        vAvr_ParamVal = vAvr_ParamVal + tmp_FI_Param_Avr

                        If Pcounter2 = iRecords Then
                            Exit Do
                        End If

                        rstPar.MoveNext()
                    Loop
                    rstPar.Close()
                    vAvr_ParamVal = vAvr_ParamVal * FIV_Avr
                Else
                    str_SQL = "SELECT * from [Feature-Impact] where [Feature ID] = " & FID & " and [Top Impact ID] = " & TID & " and [Impact ID] = " & vImpID
                    rstPar = db.OpenRecordset(str_SQL)
                    If rstPar.EOF = True Then
                        rstPar.Close()
                        GoTo Min_Skip_calc
                    End If
                    vAvr_ParamVal = rstPar.Fields("Min value").Value
                    rstPar.Close()

                End If
                ImpactGrid.Rows.Add()
                k = ImpactGrid.Rows.Count - 1
                ImpactGrid.Rows(k).Cells("LID").Value = 0
                ImpactGrid.Rows(k).Cells("FID").Value = FID
                ImpactGrid.Rows(k).Cells("IType").Value = TID
                ImpactGrid.Rows(k).Cells("IID").Value = vImpID
                FI_Param_Fac = 1
                ImpactGrid.Rows(k).Cells("Scaled").Value = vAvr_ParamVal

Min_Skip_calc:

            Else


                simple_value = ""

                tmp = ""

                If use_whole_farm_data = True Then

                    'Show parameters for info
                    reset_DGV_Single((2))
                    setup_DGV_Single_parameters_byimpact(FID, vImpID, TID)

                    'Step 4: Compute the linear impact value assessment given a FID and IID and values for each feature parameter
                    'Step 4.1: Check if any feature-impact parameters setup, if Yes, then scale the linear value
                    'over the supplied feature parameters. If not, youse directly the feature-impact assessment

                    iValid_Records = -1 'Get all valid records
                    For l = 0 To DGV_Single.Rows.Count - 1

                        If DGV_Single.Rows(l).Visible = True Then iValid_Records = iValid_Records + 1
                    Next

                    Parameter_Weight = -1
                    ReDim CID(iValid_Records)

                    For l = 0 To DGV_Single.Rows.Count - 1

                        If DGV_Single.Rows(l).Visible = True Then
                            Parameter_Weight = Parameter_Weight + 1

                            'for this impact, type and feature compute the impact value given the values suppied in Feature-Impact-Values_PID table
                            If DGV_Single.Rows(l).Cells("Value").Value = "" Then

                                tmp = "Unknown"
                                CID(Parameter_Weight) = 0
                            Else
                                CID(Parameter_Weight) = parameter_class_convert_toID(DGV_Single.Rows(l).Cells("Value").Value, DGV_Single.Rows(l).Cells("Parameter ID").Value)
                            End If
                        End If
                    Next

                    If tmp = "Unknown" Then GoTo Min_Build_Filter

                    Array.Sort(CID)

                    For j = 0 To iValid_Records
                        If tmp <> "" Then tmp = tmp & "-"
                        tmp = tmp & CID(j)
                    Next

Min_Build_Filter:
                    simple_value = ""
                    For j = 0 To iValid_Records
                        If CID(j) <> 0 Then
                            simple_value = simple_value & " and ([ClassCode] like '" & CID(j) & "-*' OR [ClassCode] like '*-" & CID(j) & "-*' OR [ClassCode] like '*-" & CID(j) & "')"
                        End If
                    Next

                    str_SQL = "SELECT MIN(Value) AS MinVal from [Feature-Impact-Values_" & TID & "] where [IID] = " & vImpID & " and [FID] = " & FID

                    If tmp = "Unknown" Or tmp = "" Then
                        'If the class code does not fount, for example  for FI not assessed,
                        'search for class code with only first part exist
                        str_SQL = str_SQL & simple_value
                    Else
                        str_SQL = str_SQL & " and [ClassCode] = '" & tmp & "'"
                    End If

                    rstPar = db.OpenRecordset(str_SQL)
                    FI_Min = 0
                    If rstPar.EOF = False Then

                        ' As in the maximum pass, MIN over no matching rows yields Null, which
                        ' leaves FI_Min at 0.
                        If IsDBNull(rstPar.Fields("MinVal").Value) = False Then

                            FI_Min = rstPar.Fields("MinVal").Value

                        End If

                    End If

                    vAvr_ParamVal = FI_Min * FIV_Avr
                    rstPar.Close()

                Else

                    str_SQL = "SELECT * from [Feature-Impact] where [Feature ID] = " & FID & " and [Top Impact ID] = " & TID & " and [Impact ID] = " & vImpID
                    rstPar = db.OpenRecordset(str_SQL)
                    If rstPar.EOF = True Then
                        rstPar.Close()
                        GoTo Min_Next_Imp
                    End If
                    vAvr_ParamVal = rstPar.Fields("Min value").Value
                    rstPar.Close()

                End If
                ImpactGrid.Rows.Add()
                k = ImpactGrid.Rows.Count - 1
                ImpactGrid.Rows(k).Cells("LID").Value = 0
                ImpactGrid.Rows(k).Cells("FID").Value = FID
                ImpactGrid.Rows(k).Cells("IID").Value = vImpID
                ImpactGrid.Rows(k).Cells("IType").Value = TID
                ImpactGrid.Rows(k).Cells("Scaled").Value = vAvr_ParamVal
Min_Next_Imp:

            End If

            If Pcounter = vRec_count Then Exit Do
            rstfeat.MoveNext()

        Loop


        ' The level grid read after this call supplies the minimum score for IID.
        Call aggregate_impact_single_feature(0)

        datagrid_view = SectionGrid
        r_name = ""
        If vLev = 0 Then datagrid_view = TopGrid
        If vLev = 1 Then datagrid_view = SectionGrid
        If vLev = 2 Then datagrid_view = DivisionGrid
        If vLev = 3 Then datagrid_view = GroupGrid
        If vLev = 4 Then datagrid_view = ClassGrid
        If vLev = 0 Then r_name = "Top"
        If vLev = 1 Then r_name = "Section"
        If vLev = 2 Then r_name = "Division"
        If vLev = 3 Then r_name = "Group"
        If vLev = 4 Then r_name = "Class"

        For i = 0 To datagrid_view.Rows.Count - 1
            If datagrid_view.Rows(i).Cells(r_name & " ID").Value = IID Then
                ' The minimum prefers the negative score and falls back to the positive one only
                ' when the negative score is zero. The maximum pass does the reverse.
                If datagrid_view.Rows(i).Cells(r_name & " Score Neg").Value = 0 Then
                    FI_Min = datagrid_view.Rows(i).Cells(r_name & " Score Pos").Value
                Else
                    FI_Min = datagrid_view.Rows(i).Cells(r_name & " Score Neg").Value
                End If
            End If
        Next

        rstfeat.Close()

        If FI_Min = 0 Then FI_Min = 0.00001

        With RankingGrid.Rows(r).Cells(ImpID & "-" & IID & "-Min")
            .value = Math.Round(FI_Min, 0)
        End With
        With RankingGrid.Rows(r).Cells(ImpID & "-" & IID & "-Avr")
            ' Math.Round rounds halves to even by default, so a maximum of 7 and a minimum of 2
            ' give 4.5, which shows as 4.
            .value = Math.Round((FI_Max + FI_Min) / 2, 0)
        End With
        With RankingGrid.Rows(r).Cells(ImpID & "-" & IID & "-Max")
            .value = Math.Round(FI_Max, 0)
        End With

        rstPar = Nothing
        db.Close()
        db = Nothing

        Cursor.Current = Cursors.Default


    End Sub

End Class
