' Reads lookup values and flags from the Access database named by efadb through DAO, and rebuilds
' one TeltaFen link table. Every routine opens its own DBEngine and database, builds SQL by
' joining IDs into the text, and closes the database before it returns, so calls share no
' connection. The routines share module-level globals instead: TeltaFen_Mode decides the validity
' checks, TeltaFen_Cropland_in_hab_div decides the diversity maxima, and
' load_TeltaFen_factor_attributes fills TeltaFen_Factor_Attributes. Most lookups fall back to 0,
' False or Nothing when no row or only a null field is found. get_impact_maxmin_value calls
' get_Parameter_Proportion and get_RF_Class_Score_MaxMin once for each parameter row.
Partial Module Module4
    ''' <summary>
    ''' Returns the smallest (tp = 1) or largest (any other tp) value a feature's impact can reach.
    ''' For IType = 2 it adds up, over each parameter row of the feature and impact, the parameter's
    ''' extreme class score times its proportion. For example, scores 4 and 2 with proportions 1 and
    ''' 0.5 give 4 + 1 = 5. For other types it takes MIN or MAX of the stored values. If nothing is
    ''' found the result stays 0.
    ''' </summary>
    Public Function get_impact_maxmin_value(FID, TID, IID, IType, tp)
        Dim strSQL As String
        Dim db As DAO.Database
        Dim dbs As DAO.DBEngine
        Dim rst As DAO.Recordset
        get_impact_maxmin_value = 0
        dbs = New DAO.DBEngine
        db = dbs.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        Dim i
        If IType = 2 Then
            strSQL = "SELECT * from [Feature-Impact-Parameters_" & TID & "] where [FID] = " & FID & " and [IID] = " & IID
            rst = db.OpenRecordset(strSQL)
            If rst.EOF = True Then
                rst.Close()
            Else
                ' MoveLast makes DAO count the whole set, so RecordCount is exact. The loop stops
                ' by this count instead of by EOF, which is why MoveFirst must return to the first
                ' row before the loop starts.
                rst.MoveLast()
                Dim rcnt = rst.RecordCount
                rst.MoveFirst()
                Dim total_value = 0
                Dim a = 0
                Do
                    a = a + 1
                    Dim classcnt = 0
                    Dim PID = rst.Fields.Item("PID").Value
                    Dim pprop = Module4.get_Parameter_Proportion(FID, TID, IID, PID)
                    ' tp is passed through so that each parameter's class score uses the same
                    ' extreme (min or max) as the overall result.
                    Dim val = Module4.get_RF_Class_Score_MaxMin(FID, TID, IID, PID, tp)
                    i = val
                    classcnt = i * pprop
                    total_value = total_value + classcnt
                    If a = rcnt Then Exit Do Else rst.MoveNext()
                Loop
                rst.Close()
                get_impact_maxmin_value = total_value
            End If
        'get min or max value for a non-semiquant impact
        Else
            ' tp = 1 selects MIN, and every other tp value selects MAX, which matches the branch
            ' that reads the result below.
            If tp = 1 Then
                strSQL = "SELECT MIN(Value) AS MinVal from [Feature-Impact-Values_" & TID & "] where [IID] = " & IID & " and [FID] = " & FID
            Else
                strSQL = "SELECT MAX(Value) AS MaxVal from [Feature-Impact-Values_" & TID & "] where [IID] = " & IID & " and [FID] = " & FID
            End If
            rst = db.OpenRecordset(strSQL)
            If tp = 1 Then
                If rst.EOF = False Then
                    ' An aggregate over no matching rows still returns one row, with a null value.
                    ' The null check is what keeps the default 0 in that case, since the EOF test
                    ' alone would not.
                    If IsDBNull(rst.Fields.Item("MinVal").Value) = False Then
                        get_impact_maxmin_value = rst.Fields.Item("MinVal").Value
                    End If
                End If
            Else
                If rst.EOF = False Then
                    If IsDBNull(rst.Fields.Item("MaxVal").Value) = False Then
                        get_impact_maxmin_value = rst.Fields.Item("MaxVal").Value
                    End If
                End If
            End If
            rst.Close()
        End If
        rst = Nothing
        db.Close()
        db = Nothing
    End Function
    ''' <summary>
    ''' Counts how many class combinations the parameters of a feature's impact can form: the
    ''' product of each parameter's row count in [Parameter classes]. For example, parameters with
    ''' 3, 2 and 4 classes give 24. A parameter with no classes keeps classcnt at 1, so it does not
    ''' change the product. An impact with no parameters returns 0, not 1.
    ''' </summary>
    Public Function get_combo_number(FID, TID, IID)
        Dim strSQL As String
        Dim strSQL2 As String
        Dim db As DAO.Database
        Dim dbs As DAO.DBEngine
        Dim rst As DAO.Recordset
        Dim rst2 As DAO.Recordset
        get_combo_number = 0
        dbs = New DAO.DBEngine
        db = dbs.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        strSQL = "SELECT * from [Feature-Impact-Parameters_" & TID & "] where [FID] = " & FID & " and [IID] = " & IID
        rst = db.OpenRecordset(strSQL)
        If rst.EOF = True Then
            rst.Close()
        Else
            rst.MoveLast()
            Dim rcnt = rst.RecordCount
            rst.MoveFirst()
            Dim combo_number = 1
            Dim a = 0
            Do
                a = a + 1
                Dim classcnt = 1
                Dim PID = rst.Fields.Item("PID").Value
                strSQL2 = "SELECT * from [Parameter classes] where [Parameter ID] = " & PID
                rst2 = db.OpenRecordset(strSQL2)
                If rst2.EOF = True Then
                    rst2.Close()
                Else
                    ' RecordCount is exact only after MoveLast, so the cursor moves before the
                    ' count is read.
                    rst2.MoveLast()
                    classcnt = rst2.RecordCount
                    rst2.Close()
                End If
                combo_number = combo_number * classcnt
                If a = rcnt Then Exit Do Else rst.MoveNext()
            Loop
            get_combo_number = combo_number
        End If
        rst = Nothing
        db.Close()
        db = Nothing
    End Function
    ''' <summary>
    ''' Returns the Sorted field of the parameter row as stored. A null field gives False, and a
    ''' missing parameter gives 0.
    ''' </summary>
    Public Function is_parameter_sorted(PID)
        Dim strSQL As String
        Dim db As DAO.Database
        Dim dbs As DAO.DBEngine
        Dim rst As DAO.Recordset
        is_parameter_sorted = False
        dbs = New DAO.DBEngine
        db = dbs.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        strSQL = "SELECT * from [Parameters] where [Parameter ID] = " & PID
        rst = db.OpenRecordset(strSQL)
        If rst.EOF = True Then
            rst.Close()
            is_parameter_sorted = 0
        Else
            If IsDBNull(rst.Fields.Item("Sorted").Value) = False Then
                is_parameter_sorted = rst.Fields.Item("Sorted").Value
            Else
                is_parameter_sorted = False
            End If
            rst.Close()
        End If
        rst = Nothing
        db.Close()
        db = Nothing
    End Function
    ''' <summary>
    ''' Returns the parameter's Synch value when it is present and nonzero. A missing row, a null
    ''' field or a zero value all give 0.
    ''' </summary>
    Public Function is_parameter_synched(PID)
        Dim strSQL As String
        Dim db As DAO.Database
        Dim dbs As DAO.DBEngine
        Dim rst As DAO.Recordset
        is_parameter_synched = 0
        dbs = New DAO.DBEngine
        db = dbs.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        strSQL = "SELECT * from [Parameters] where [Parameter ID] = " & PID
        rst = db.OpenRecordset(strSQL)
        If rst.EOF = True Then
            rst.Close()
            is_parameter_synched = 0
        Else
            If IsDBNull(rst.Fields.Item("Synch").Value) = False Then
                If rst.Fields.Item("Synch").Value <> 0 Then is_parameter_synched = rst.Fields.Item("Synch").Value
            Else
                is_parameter_synched = 0
            End If
            rst.Close()
        End If
        rst = Nothing
        db.Close()
        db = Nothing
    End Function
    'This function checks if a parameter is valid for the run mode
    Public Function is_parameter_valid_for_mode(PID)
        ' Checks every [Feature-Parameters] row for the PID against the global TeltaFen_Mode. A
        ' PID with no rows gives False, and so does any mode other than 0, 1 or 2.
        Dim strSQL As String
        Dim db As DAO.Database
        Dim dbs As DAO.DBEngine
        Dim rst As DAO.Recordset
        is_parameter_valid_for_mode = False
        dbs = New DAO.DBEngine
        db = dbs.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        strSQL = "SELECT * from [Feature-Parameters] where [PID] = " & PID
        rst = db.OpenRecordset(strSQL)
        If rst.EOF = True Then
        Else
            rst.MoveLast()
            Dim rcnt = rst.RecordCount
            rst.MoveFirst()
            Dim true_count = 0
            Dim false_count = 0
            Dim qla = 0
            Do
                qla = qla + 1
                ' The flags are compared with 1 here. The data item check compares its flags with
                ' True instead.
                If TeltaFen_Mode = 0 Then
                    If IsDBNull(rst.Fields.Item("TeltaFen only").Value) = False Then
                        If rst.Fields.Item("TeltaFen only").Value = 1 Then
                            true_count = true_count + 1
                        End If
                    End If
                ElseIf TeltaFen_Mode = 1 Then
                    ' Mode 1 accepts the parameter as soon as one row exists. Mode 1 is not tested
                    ' again after the loop, so this True stands.
                    is_parameter_valid_for_mode = True
                    Exit Do
                ElseIf TeltaFen_Mode = 2 Then
                    If IsDBNull(rst.Fields.Item("SOLVAVO only").Value) = False Then
                        If rst.Fields.Item("SOLVAVO only").Value = 1 Then
                            false_count = false_count + 1
                        End If
                    End If
                End If
                If qla = rcnt Then Exit Do Else rst.MoveNext()
            Loop
            If TeltaFen_Mode = 0 Then
                ' In mode 0 a parameter is rejected only when every one of its feature links is
                ' flagged TeltaFen only. A single unflagged link makes it valid.
                If true_count = rcnt Then is_parameter_valid_for_mode = False Else is_parameter_valid_for_mode = True
            ElseIf TeltaFen_Mode = 2 Then
                ' In mode 2 a parameter is rejected only when every one of its feature links is
                ' flagged SOLVAVO only.
                If false_count = rcnt Then is_parameter_valid_for_mode = False Else is_parameter_valid_for_mode = True
            End If
        End If
        rst.Close()
        rst = Nothing
        db.Close()
        db = Nothing
    End Function
    ''' <summary>
    ''' Decides by the global TeltaFen_Mode using the single [Data Items] row for DID. Mode 1
    ''' accepts any existing item. Mode 0 rejects an item whose TeltaFen only flag is True, and mode
    ''' 2 rejects an item whose SOLVAVO only flag is True. Any other mode leaves the result False.
    ''' </summary>
    Public Function is_dataitem_valid_for_mode(DID)
        Dim strSQL As String
        Dim db As DAO.Database
        Dim dbs As DAO.DBEngine
        Dim rst As DAO.Recordset
        is_dataitem_valid_for_mode = False
        dbs = New DAO.DBEngine
        db = dbs.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        strSQL = "SELECT * from [Data Items] where [DID] = " & DID
        rst = db.OpenRecordset(strSQL)
        If rst.EOF = True Then
        Else
            ' A null TeltaFen only or SOLVAVO only flag leaves the data item invalid in modes 0 and 2. A
            ' missing row leaves it invalid in every mode.
            If TeltaFen_Mode = 0 Then
                If IsDBNull(rst.Fields.Item("TeltaFen only").Value) = False Then
                    If rst.Fields.Item("TeltaFen only").Value = True Then
                        is_dataitem_valid_for_mode = False
                    Else
                        is_dataitem_valid_for_mode = True
                    End If
                End If
            ElseIf TeltaFen_Mode = 1 Then
                is_dataitem_valid_for_mode = True
            ElseIf TeltaFen_Mode = 2 Then
                If IsDBNull(rst.Fields.Item("SOLVAVO only").Value) = False Then
                    If rst.Fields.Item("SOLVAVO only").Value = True Then
                        is_dataitem_valid_for_mode = False
                    Else
                        is_dataitem_valid_for_mode = True
                    End If
                End If
            End If
        End If
        rst.Close()
        rst = Nothing
        db.Close()
        db = Nothing
    End Function
    ''' <summary>
    ''' Returns the Clone field when it is present and nonzero, and otherwise 0. It reads the field
    ''' the same way is_parameter_synched reads Synch.
    ''' </summary>
    Public Function is_parameter_a_clone(PID)
        Dim strSQL As String
        Dim db As DAO.Database
        Dim dbs As DAO.DBEngine
        Dim rst As DAO.Recordset
        is_parameter_a_clone = 0
        dbs = New DAO.DBEngine
        db = dbs.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        strSQL = "SELECT * from [Parameters] where [Parameter ID] = " & PID
        rst = db.OpenRecordset(strSQL)
        If rst.EOF = True Then
            rst.Close()
            is_parameter_a_clone = 0
        Else
            If IsDBNull(rst.Fields.Item("Clone").Value) = False Then
                If rst.Fields.Item("Clone").Value <> 0 Then is_parameter_a_clone = rst.Fields.Item("Clone").Value
            Else
                is_parameter_a_clone = 0
            End If
            rst.Close()
        End If
        rst = Nothing
        db.Close()
        db = Nothing
    End Function

    ''' <summary>
    ''' Reads the first [SNHs] row for SNHID without an EOF check. Only tp = 1 is handled, returning
    ''' SNH Name; any other tp returns Nothing.
    ''' </summary>
    Public Function get_TeltaFen_SNH_details(SNHID, tp)
        Dim strSQL As String
        Dim db As DAO.Database
        Dim dbs As DAO.DBEngine
        Dim rst As DAO.Recordset
        get_TeltaFen_SNH_details = Nothing
        dbs = New DAO.DBEngine
        db = dbs.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        strSQL = "SELECT * from [SNHs] where [SNHID] = " & SNHID
        rst = db.OpenRecordset(strSQL)
        If tp = 1 Then get_TeltaFen_SNH_details = rst.Fields.Item("SNH Name").Value
        rst.Close()
        rst = Nothing
        db.Close()
        db = Nothing
    End Function
    ''' <summary>
    ''' Gives the maximum Shannon diversity over habitats. With n equal shares, each term is
    ''' (1/n)·ln(1/n), so the absolute value of the sum is ln(n). For example, with 4 rows: 4 × 0.25
    ''' × ln(0.25) = −1.386, which gives 1.386.
    ''' </summary>
    Public Function get_TeltaFen_diversity_max() As Double
        Dim strSQL As String
        Dim db As DAO.Database
        Dim dbs As DAO.DBEngine
        Dim rst As DAO.Recordset
        dbs = New DAO.DBEngine
        db = dbs.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        strSQL = "SELECT * from [SNHs]"
        rst = db.OpenRecordset(strSQL)
        rst.MoveLast()
        Dim rcnt = rst.RecordCount
        rst.Close()
        ' When TeltaFen_Cropland_in_hab_div is False, one row is taken off the count so that
        ' cropland is not counted as a habitat. For example, 5 SNH rows give n = 4 and a result of
        ' ln 4.
        If TeltaFen_Cropland_in_hab_div = False Then rcnt = rcnt - 1
        Dim a
        Dim pi As Double = 0
        Dim Pii
        a = 0
        ' The loop adds the same term n times. The body always runs at least once before the count
        ' check.
        Do
            a = a + 1
            Pii = 1 / rcnt
            pi = pi + (Pii * Math.Log(Pii))
            If a = rcnt Then Exit Do
        Loop
        get_TeltaFen_diversity_max = Math.Abs(pi)
        rst = Nothing
        db.Close()
        db = Nothing
    End Function
    ''' <summary>
    ''' Gives the same maximum, ln(n), as get_TeltaFen_diversity_max, but n is counted over
    ''' [Features]. When cropland is excluded, each feature whose Cropland flag is True is skipped,
    ''' rather than one row being subtracted. For example, 10 features with 2 cropland rows give ln
    ''' 8.
    ''' </summary>
    Public Function get_TeltaFen_feature_diversity_max() As Double
        Dim strSQL As String
        Dim db As DAO.Database
        Dim dbs As DAO.DBEngine
        Dim rst As DAO.Recordset
        dbs = New DAO.DBEngine
        db = dbs.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        strSQL = "SELECT * from [Features]"
        rst = db.OpenRecordset(strSQL)
        rst.MoveLast()
        Dim rcnt = rst.RecordCount
        rst.MoveFirst()
        Dim n = 0
        Dim a = 0
        Do
            a = a + 1
            If TeltaFen_Cropland_in_hab_div = False Then
                ' An empty Then branch means a cropland feature is simply not counted. Every other
                ' feature adds 1 to n.
                If rst.Fields.Item("Cropland").Value = True Then
                Else
                    n = n + 1
                End If
            Else
                n = n + 1
            End If
            If a = rcnt Then Exit Do Else rst.MoveNext()
        Loop
        rst.Close()
        Dim pi As Double = 0
        Dim Pii
        a = 0
        Do
            a = a + 1
            Pii = 1 / n
            pi = pi + (Pii * Math.Log(Pii))
            If a >= n Then Exit Do
        Loop
        get_TeltaFen_feature_diversity_max = Math.Abs(pi)
        rst = Nothing
        db.Close()
        db = Nothing
    End Function
    ''' <summary>
    ''' Copies each factor's Best case direction and Best or worst only values into the global
    ''' TeltaFen_Factor_Attributes, indexed by FactorID. It reads every row of [TeltaFen Equation
    ''' Factors] and stops by the record count.
    ''' </summary>
    Public Sub load_TeltaFen_factor_attributes()
        Dim strSQL As String
        Dim db As DAO.Database
        Dim dbs As DAO.DBEngine
        Dim rst As DAO.Recordset
        dbs = New DAO.DBEngine
        db = dbs.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        strSQL = "SELECT * from [TeltaFen Equation Factors]"
        rst = db.OpenRecordset(strSQL)
        rst.MoveLast()
        Dim rcnt = rst.RecordCount
        rst.MoveFirst()
        Dim a = 0
        Do
            a = a + 1
            ' Rows are stored by FactorID, so TeltaFen_Factor_Attributes must already be sized to
            ' hold the largest FactorID. Column 1 holds the best case direction and column 2 holds
            ' the best-or-worst-only flag.
            TeltaFen_Factor_Attributes(rst.Fields.Item("FactorID").Value, 1) = rst.Fields.Item("Best case direction").Value
            TeltaFen_Factor_Attributes(rst.Fields.Item("FactorID").Value, 2) = rst.Fields.Item("Best or worst only").Value
            If a = rcnt Then Exit Do Else rst.MoveNext()
        Loop
        rst.Close()
        rst = Nothing
        db.Close()
        db = Nothing
    End Sub
    ''' <summary>
    ''' tp = 1 returns Factor name, tp = 2 returns Best case direction, and any other value returns
    ''' Nothing. The first matching row is read without an EOF check.
    ''' </summary>
    Public Function get_TeltaFen_factor_details(FactorID, tp)
        Dim strSQL As String
        Dim db As DAO.Database
        Dim dbs As DAO.DBEngine
        Dim rst As DAO.Recordset
        get_TeltaFen_factor_details = Nothing
        dbs = New DAO.DBEngine
        db = dbs.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        strSQL = "SELECT * from [TeltaFen Equation Factors] where [FactorID] = " & FactorID
        rst = db.OpenRecordset(strSQL)
        If tp = 1 Then get_TeltaFen_factor_details = rst.Fields.Item("Factor name").Value
        If tp = 2 Then get_TeltaFen_factor_details = rst.Fields.Item("Best case direction").Value
        rst.Close()
        rst = Nothing
        db.Close()
        db = Nothing
    End Function
    ''' <summary>
    ''' Returns Baseline name from the first [TeltaFen impact baselines] row for BID, read without
    ''' an EOF check.
    ''' </summary>
    Public Function get_teltafen_baseline_name(BID)
        Dim strSQL As String
        Dim db As DAO.Database
        Dim dbs As DAO.DBEngine
        Dim rst As DAO.Recordset
        get_teltafen_baseline_name = Nothing
        dbs = New DAO.DBEngine
        db = dbs.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        strSQL = "SELECT * from [TeltaFen impact baselines] where [BID] = " & BID
        rst = db.OpenRecordset(strSQL)
        get_teltafen_baseline_name = rst.Fields.Item("Baseline name").Value
        rst.Close()
        rst = Nothing
        db.Close()
        db = Nothing
    End Function

    ''' <summary>
    ''' Rebuilds [TeltaFen Feature-Data Items] (the Data Items buttons of both admin panels).
    ''' </summary>
    Public Sub rebuild_TeltaFen_feature_data_items()

        Dim odb As DAO.Database
        Dim sql As String
        Dim odbEngine As DAO.DBEngine 'Access database engine, used to initalize database
        Dim oRS As DAO.Recordset
        Dim oRS2 As DAO.Recordset
        Dim oRS22 As DAO.Recordset
        Dim oRS23 As DAO.Recordset
        Dim i As Object

        ' The rebuild runs in three steps. First it clears every row. Then it adds fixed feature
        ' rows with DID -9. Last, it adds one row for each feature reached from a data item
        ' through an equation and its impact.
        odbEngine = New DAO.DBEngine
        odb = odbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        sql = "SELECT * from [TeltaFen Feature-Data Items]"
        oRS = odb.OpenRecordset(sql)
        If oRS.EOF = False Then
            oRS.MoveLast()
            Dim maxcount As Object
            maxcount = oRS.RecordCount
            oRS.MoveFirst()

            ' After Delete the cursor stays on the deleted row. MoveNext then reaches the next
            ' row, and the count taken before the loop stops it.
            i = 0
            Do
                i = i + 1

                oRS.Delete()


                If i = maxcount Then
                    Exit Do
                End If

                oRS.MoveNext()
            Loop
        End If


        Dim FID As Object
        FID = 0

        i = 0
        ' Writes the eleven fixed FIDs 3, 4, 5, 7, 9, 13, 17, 18, 19, 25 and 26, one per pass,
        ' each with DID -9. The pass with i = 11 ends the loop. These inserts reuse the oRS
        ' recordset from the clearing step.
        Do
            i = i + 1

            Select Case i
                Case 1
                    FID = 3
                Case 2
                    FID = 4
                Case 3
                    FID = 5
                Case 4
                    FID = 7
                Case 5
                    FID = 9
                Case 6
                    FID = 13
                Case 7
                    FID = 17
                Case 8
                    FID = 18
                Case 9
                    FID = 19
                Case 10
                    FID = 25
                Case 11
                    FID = 26

            End Select


            oRS.AddNew()

            oRS.Fields("FID").Value = FID
            oRS.Fields("DID").Value = -9
            oRS.Update()


            If i = 11 Then
                Exit Do
            End If
        Loop


        Dim i2 As Object
        Dim i3 As Object


        ' For each data item, its Data Handle is searched for in the equation text. Each equation
        ' that contains it links that DID to the features of the equation's impact.
        sql = "SELECT * from [Data Items]"
        oRS2 = odb.OpenRecordset(sql)
        oRS2.MoveLast()
        Dim maxcount2 As Object
        maxcount2 = oRS2.RecordCount
        oRS2.MoveFirst()

        i = 0
        Do
            i = i + 1

            Dim handle_temp As Object
            handle_temp = oRS2.Fields("Data Handle").Value

            Dim DID As Object
            DID = oRS2.Fields("DID").Value
            Dim sql2 As String

            ' Access LIKE with * on both sides matches any equation whose text contains the handle
            ' anywhere, including inside a longer handle. Single quotes are doubled so that the
            ' handle cannot close the string literal, and & "" turns a null handle into a string
            ' before Replace.
            sql2 = "SELECT * from [TeltaFen Equations] where [Equation] like '*" & Replace(handle_temp & "", "'", "''") & "*'"
            oRS22 = odb.OpenRecordset(sql2)
            If oRS22.EOF = True Then
                oRS22.Close()
            Else
                oRS22.MoveLast()
                Dim maxcount22 As Object
                maxcount22 = oRS22.RecordCount
                oRS22.MoveFirst()

                i2 = 0
                Do
                    i2 = i2 + 1

                    Dim sql3 As String
                    ' The IID of each matching equation leads to every feature row that uses that
                    ' impact in [TeltaFen Feature-Impact].
                    sql3 = "SELECT * from [TeltaFen Feature-Impact] where [IID] = " & oRS22.Fields("IID").Value
                    oRS23 = odb.OpenRecordset(sql3)
                    If oRS23.EOF = True Then
                        oRS23.Close()
                    Else
                        oRS23.MoveLast()
                        Dim maxcount23 As Object
                        maxcount23 = oRS23.RecordCount
                        oRS23.MoveFirst()

                        i3 = 0
                        Do
                            i3 = i3 + 1

                            Dim sql4 As String

                            ' The existing FID and DID pair is checked for before the insert. This
                            ' keeps the table free of duplicates when several equations or impacts
                            ' lead to the same feature and data item.
                            sql4 = "SELECT * from [TeltaFen Feature-Data Items] where [FID] = " & oRS23.Fields("FID").Value & " and [DID] = " & DID


                            ' oRS is opened again for each pair and closed right after, so the
                            ' outer recordsets keep their positions.
                            oRS = odb.OpenRecordset(sql4)

                            If oRS.EOF = True Then
                                'add 
                                oRS.AddNew()
                                oRS.Fields("FID").Value = oRS23.Fields("FID").Value
                                oRS.Fields("DID").Value = DID
                                oRS.Update()

                            End If
                            oRS.Close()


                            If i3 = maxcount23 Then
                                Exit Do
                            End If

                            oRS23.MoveNext()

                        Loop
                        oRS23.Close()

                    End If

                    If i2 = maxcount22 Then
                        Exit Do
                    End If

                    oRS22.MoveNext()
                Loop

                oRS22.Close()

            End If

            ' Each of the three nested loops stops by the record count taken after MoveLast, not
            ' by EOF. The MoveNext comes after the count check so the cursor never moves past the
            ' last row.
            If i = maxcount2 Then
                Exit Do
            End If

            oRS2.MoveNext()
        Loop

        oRS2.Close()
        oRS2 = Nothing

        oRS22 = Nothing
        oRS23 = Nothing
        oRS = Nothing

        odb.Close()
        odb = Nothing

    End Sub
End Module
