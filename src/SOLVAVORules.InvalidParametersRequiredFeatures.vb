' Validation checks for an assessment, each opening its own DAO connection to the rules database
' (efadb), the farm database (current_fmdb) or both, and releasing them at a shared the_end label
' that early exits reach by GoTo. Farm-side rows come from [Data], keyed by land ID and parameter
' ID, and from [Assessment SOLVAVO-Features], filtered by SEID and by the module-level
' current_assessment with its single quotes doubled. Rule-side rows come from tables filtered by
' member state, element, feature or species and SOLVAVO year. Multi-row results are walked by
' calling MoveLast to get a full RecordCount, then counting passes up to that count instead of
' testing EOF. Results are a Boolean, a message string, or a -1/0/1 code.
Partial Module SOLVAVORules

    ''' <summary>
    ''' Decides whether the species groups selected under parameters 59 and 105 for one land ID fit
    ''' the element's group rules. Only the first [Data] row of each parameter is read, and a
    ''' missing or null value leaves that Value ID at 0, which is still passed to get_species_group.
    ''' </summary>
    Function are_CC_species_groups_correct_feature(MSID, EID, LID, solvavo_year)

        are_CC_species_groups_correct_feature = False

        Dim Value1_59_applies
        Value1_59_applies = 0
        Dim Max_VID_59, Max_VID_105
        Max_VID_59 = 0
        Max_VID_105 = 0

        Dim VID_1

        Dim fmrs As DAO.Recordset
        Dim dbEngine2 As DAO.DBEngine
        Dim db2 As DAO.Database
        Dim fmsqlstring As String
        Dim Max_sp_new
        Dim CC_max_sps_new
        Dim test_species_no
        ' Each call creates its own DAO engine and opens the farm database, which
        ' is closed again at the_end.
        dbEngine2 = New DAO.DBEngine
        db2 = dbEngine2.OpenDatabase(current_fmdb, False, False)

        'Get all CC species groups selected from 59 and 105
        fmsqlstring = "SELECT * from [Data] where [Land ID] = " & LID & " and [Parameter ID] = 59"
        fmrs = db2.OpenRecordset(fmsqlstring)
        If fmrs.EOF = False Then
            If IsDBNull(fmrs.Fields("Value ID").Value) = False Then
                Value1_59_applies = Value1_59_applies + 1
                Max_VID_59 = fmrs.Fields("Value ID").Value
            End If
        End If
        fmrs.Close()

        fmsqlstring = "SELECT * from [Data] where [Land ID] = " & LID & " and [Parameter ID] = 105"
        fmrs = db2.OpenRecordset(fmsqlstring)
        If fmrs.EOF = False Then
            If IsDBNull(fmrs.Fields("Value ID").Value) = False Then
                Value1_59_applies = Value1_59_applies + 1
                Max_VID_105 = fmrs.Fields("Value ID").Value
            End If
        End If
        fmrs.Close()

        ' For MSID 15, value 578 under either parameter forces the single-species branch without
        ' calling get_species_numbers; every other case asks get_species_numbers.
        If MSID = 15 Then
            If Max_VID_59 = 578 Or Max_VID_105 = 578 Then
                test_species_no = 1
            Else
                test_species_no = get_species_numbers(MSID, EID, solvavo_year)
            End If
        Else
            test_species_no = get_species_numbers(MSID, EID, solvavo_year)
        End If

        CC_max_sps_new = get_species_group_number(MSID, EID, solvavo_year)

        ' In the single-species branch it fails only when both groups resolve to 0, so groups 3
        ' and 0 pass while 0 and 0 fail.
        If test_species_no = 1 Then
            Max_sp_new = get_species_group(MSID, EID, Max_VID_59, solvavo_year)
            VID_1 = get_species_group(MSID, EID, Max_VID_105, solvavo_year)

            If Max_sp_new = 0 And VID_1 = 0 Then
                are_CC_species_groups_correct_feature = False
                GoTo the_end
            End If
        Else
            Max_sp_new = get_species_group(MSID, EID, Max_VID_59, solvavo_year)
            VID_1 = get_species_group(MSID, EID, Max_VID_105, solvavo_year)

            ' When get_species_group_number allows at most one group, both selections must still
            ' resolve to a non-zero group.
            If CC_max_sps_new <= 1 Then

                If Max_sp_new = 0 Or VID_1 = 0 Then
                    are_CC_species_groups_correct_feature = False
                    GoTo the_end
                End If
            Else
                If Max_sp_new = 0 Or VID_1 = 0 Then
                    are_CC_species_groups_correct_feature = False
                    GoTo the_end
                End If

                ' With more than one allowed group, the two selections must also be different
                ' groups: groups 2 and 2 fail, while 2 and 4 pass.
                If Max_sp_new = VID_1 Then
                    are_CC_species_groups_correct_feature = False
                    GoTo the_end
                End If
            End If
        End If

        are_CC_species_groups_correct_feature = True

' Every path closes fmrs before reaching here, so only the reference and the database remain to
' release.
the_end:

        fmrs = Nothing

        db2.Close()

        db2 = Nothing

    End Function
    ''' <summary>
    ''' Nested scan: the outer loop walks the assessment's features under SEID, the inner loop walks
    ''' the rules for MSID, EID, that feature's FID and the year, and each rule probes the feature's
    ''' land ID for a [Data] row holding the rule's PID and CID. No features, no rules or no hits
    ''' give "".
    ''' </summary>
    Function any_invalid_parameter_classes(MSID, EID, SEID, solvavo_year)

        'This function loops through each rule in the [Rules - Invalid Parameters] 
        'database table and checks to see if the current assessment triggers any 
        'of the invalid parameter rules.  If there is a match on a specific rule, 
        'the message from that issue is returned.

        Dim MyQuery As String
        Dim efafeaturearray As String

        Dim invalid_parameters As String
        Dim ip_max, ip_counter

        Dim data_max, data_counter

        any_invalid_parameter_classes = ""
        Dim fmrs, rs1, rs2 As DAO.Recordset
        Dim dbEngine1, dbEngine2 As DAO.DBEngine
        Dim arranged_assessment
        Dim db1, db2 As DAO.Database
        dbEngine1 = New DAO.DBEngine
        ' The rules database is opened with a password connect string, while the farm database is
        ' opened without one.
        db1 = dbEngine1.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        dbEngine2 = New DAO.DBEngine
        db2 = dbEngine2.OpenDatabase(current_fmdb, False, False)
        ' Doubling single quotes keeps an assessment name containing an apostrophe from ending the
        ' SQL string literal early.
        arranged_assessment = Replace(current_assessment, "'", "''")

        MyQuery = "SELECT * from [Assessment SOLVAVO-Features] where [Assessment name] = '" & arranged_assessment & "' and [SEID] = " & SEID
        fmrs = db2.OpenRecordset(MyQuery)
        If fmrs.EOF = True Then
            any_invalid_parameter_classes = ""
            fmrs.Close()
            GoTo the_end
        Else
            'Get last record
            fmrs.MoveLast()
            ' A DAO recordset's RecordCount is only complete after MoveLast, so the loop bound is
            ' taken here and the cursor is returned to the first row.
            data_max = fmrs.RecordCount
            fmrs.MoveFirst()
            data_counter = 0

            Do
                data_counter = data_counter + 1

                ' The IDs are concatenated unquoted, so the query expects numeric FID and year
                ' values.
                efafeaturearray = "SELECT * from [Rules - Invalid Parameters] where [MSID] = " & MSID & " and [EID] = " & EID & " and [FID] = " & fmrs.Fields("FID").Value & " and [SOLVAVO Year] = " & solvavo_year
                rs2 = db1.OpenRecordset(efafeaturearray)
                If rs2.EOF = False Then
                    'Begin loop to get invalid parameters
                    'Get last record in rs
                    rs2.MoveLast()
                    ip_max = rs2.RecordCount
                    rs2.MoveFirst()
                    ip_counter = 0

                    Do
                        ip_counter = ip_counter + 1

                        invalid_parameters = "SELECT * from [Data] where [Land ID] = " & fmrs.Fields("LID").Value & " and [Parameter ID] = " & rs2.Fields("PID").Value & " and [Value ID] = " & rs2.Fields("CID").Value
                        rs1 = db2.OpenRecordset(invalid_parameters)

                        If rs1.EOF = False Then

                            ' The first hit wins, so the row order of the feature and rule queries
                            ' decides which message is returned. All three recordsets are closed
                            ' before jumping because the_end only drops references.
                            any_invalid_parameter_classes = rs2.Fields("Message").Value
                            rs2.Close()
                            rs1.Close()
                            fmrs.Close()
                            GoTo the_end

                        End If
                        rs1.Close()

                        If ip_counter = ip_max Then
                            Exit Do
                        End If

                        rs2.MoveNext()
                    Loop
                    rs2.Close()
                    'End loop to get invalid parameters

                Else
                    rs2.Close()
                End If

                ' The loop stops by count, so a single feature row makes exactly one pass and
                ' never calls MoveNext past the end.
                If data_counter = data_max Then
                    Exit Do
                End If
                fmrs.MoveNext()
            Loop

        End If

        fmrs.Close()
the_end:

        rs1 = Nothing
        rs2 = Nothing
        fmrs = Nothing

        db2.Close()
        db1.Close()
        db1 = Nothing
        db2 = Nothing

    End Function

    ''' <summary>
    ''' Same rule check as any_invalid_parameter_classes, but for one feature whose FID and land ID
    ''' the caller supplies, so no assessment lookup is needed.
    ''' </summary>
    Function any_invalid_parameter_classes_feature(MSID, LID, EID, FID, solvavo_year)

        'This function loops through each rule in the [Rules - Invalid Parameters] 
        'database table and checks to see if the current feature triggers any 
        'of the invalid parameter rules.  If there is a match on a specific rule, 
        'the message from that issue is returned.

        Dim efafeaturearray As String

        Dim invalid_parameters As String
        Dim ip_max, ip_counter

        any_invalid_parameter_classes_feature = ""
        Dim rs2 As DAO.Recordset
        Dim fmrs
        Dim rs1 As DAO.Recordset
        Dim dbEngine1, dbEngine2 As DAO.DBEngine
        Dim db1, db2 As DAO.Database
        dbEngine1 = New DAO.DBEngine
        db1 = dbEngine1.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        dbEngine2 = New DAO.DBEngine
        db2 = dbEngine2.OpenDatabase(current_fmdb, False, False)

        efafeaturearray = "SELECT * from [Rules - Invalid Parameters] where [MSID] = " & MSID & " and [EID] = " & EID & " and [FID] = " & FID & " and [SOLVAVO Year] = " & solvavo_year
        rs2 = db1.OpenRecordset(efafeaturearray)
        If rs2.EOF = False Then
            'Begin loop to get invalid parameters

            'Get last record in rs
            rs2.MoveLast()
            ip_max = rs2.RecordCount
            rs2.MoveFirst()
            ip_counter = 0

            Do
                ip_counter = ip_counter + 1

                invalid_parameters = "SELECT * from [Data] where [Land ID] = " & LID & " and [Parameter ID] = " & rs2.Fields("PID").Value & " and [Value ID] = " & rs2.Fields("CID").Value
                rs1 = db2.OpenRecordset(invalid_parameters)

                If rs1.EOF = False Then

                    ' Both open recordsets are closed before the jump because the_end only
                    ' releases references and closes the databases.
                    any_invalid_parameter_classes_feature = rs2.Fields("Message").Value
                    rs2.Close()
                    rs1.Close()
                    GoTo the_end

                End If
                rs1.Close()

                If ip_counter = ip_max Then
                    Exit Do
                End If

                rs2.MoveNext()
            Loop
            rs2.Close()
            'End loop to get invalid parameters

        Else
            rs2.Close()
        End If

the_end:

        rs1 = Nothing
        rs2 = Nothing
        fmrs = Nothing
        db2.Close()
        db1.Close()
        db1 = Nothing
        db2 = Nothing

    End Function

    ''' <summary>
    ''' Returns 1 when every feature land of the assessment under SEID has value 700 for parameter
    ''' 138, and 0 when there are no features or some land holds another value. It returns -1 as
    ''' soon as a land has no parameter 138 row or a null value there.
    ''' </summary>
    Function is_it_on_arable_land(SEID, EID)

        Dim sqlstring, arable_lnds_array As String

        Dim Count_Of_Arable
        is_it_on_arable_land = 0
        Dim data_max, data_counter

        Dim LandID

        Dim rs3 As DAO.Recordset
        Dim fmrs As DAO.Recordset
        Dim dbEngine3 As DAO.DBEngine
        Dim db3 As DAO.Database
        Dim arranged_assessment
        dbEngine3 = New DAO.DBEngine
        db3 = dbEngine3.OpenDatabase(current_fmdb, False, False)
        arranged_assessment = Replace(current_assessment, "'", "''")

        sqlstring = "SELECT * from [Assessment SOLVAVO-Features] where [Assessment name] = '" & arranged_assessment & "' and [SEID] = " & SEID
        fmrs = db3.OpenRecordset(sqlstring)

        If fmrs.EOF = True Then
            is_it_on_arable_land = 0
            fmrs.Close()
            GoTo the_end
        Else
            'Get last record
            fmrs.MoveLast()
            data_max = fmrs.RecordCount
            fmrs.MoveFirst()
            data_counter = 0
            Count_Of_Arable = 0

            Do
                data_counter = data_counter + 1

                LandID = fmrs.Fields("LID").Value

                arable_lnds_array = "SELECT * from [Data] where [Land ID] = " & LandID & " and [Parameter ID] = " & 138
                rs3 = db3.OpenRecordset(arable_lnds_array)

                ' Only the first [Data] row per land is read, and the -1 exit stops at once, so
                ' lands after the first one without a value are never checked.
                If rs3.EOF = True Then
                    is_it_on_arable_land = -1
                    rs3.Close()
                    fmrs.Close()
                    GoTo the_end
                End If

                If IsDBNull(rs3.Fields("Value ID").Value) = False Then
                    If rs3.Fields("Value ID").Value = 700 Then
                        Count_Of_Arable = Count_Of_Arable + 1
                    End If
                Else
                    is_it_on_arable_land = -1
                    rs3.Close()
                    fmrs.Close()
                    GoTo the_end
                End If

                rs3.Close()

                If data_counter = data_max Then
                    Exit Do
                End If
                fmrs.MoveNext()
            Loop
            fmrs.Close()
            ' Example: three lands valued 700, 700 and 650 give a count of 2 against 3, so the
            ' result stays 0; lands valued 700 and 700 give 1.
            If Count_Of_Arable = data_max Then
                is_it_on_arable_land = 1
            End If
        End If

the_end:

        rs3 = Nothing
        fmrs = Nothing
        db3.Close()
        db3 = Nothing

    End Function

    ''' <summary>
    ''' Checks that every required feature ([Required] = 1) of the element for MSID, EID and the
    ''' year appears among the assessment's features under SEID. An element with no required
    ''' features passes at once, but one with required features and no assessment features fails.
    ''' </summary>
    Function required_features_included(ByVal SEID As Integer, ByVal MSID As Integer, ByVal EID As Integer, ByVal solvavo_year As Integer)

        Dim efafeaturearray, sqlstring As String

        required_features_included = False
        Dim solvavo_max, solvavo_counter
        Dim mandatory_max, mandatory_counter, mandatory_feature_count

        Dim rs1, rs2 As DAO.Recordset
        Dim dbEngine1, dbEngine2 As DAO.DBEngine
        Dim db1, db2 As DAO.Database
        dbEngine1 = New DAO.DBEngine
        db1 = dbEngine1.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        dbEngine2 = New DAO.DBEngine
        db2 = dbEngine2.OpenDatabase(current_fmdb, False, False)

        'Get the required features for this element
        efafeaturearray = "SELECT * from [Element-Features] where [MSID] = " & MSID & " and [EID] = " & EID & " and [Required] = 1" & " and [SOLVAVO Year] = " & solvavo_year

        rs1 = db1.OpenRecordset(efafeaturearray)

        If rs1.EOF = True Then
            required_features_included = True
            GoTo the_end
        End If

        'Loop through efafeaturearray and add up the number of unique FID's on mandatory list
        rs1.MoveLast()
        solvavo_max = rs1.RecordCount
        rs1.MoveFirst()
        solvavo_counter = 0
        mandatory_feature_count = 0
        Do
            solvavo_counter = solvavo_counter + 1
            Dim arranged_assessment2
            ' The assessment-feature query is rerun for every required feature, so each inner scan
            ' starts again from the first assessment feature.
            arranged_assessment2 = Replace(current_assessment, "'", "''")
            sqlstring = "SELECT * from [Assessment SOLVAVO-Features] where [Assessment name] = '" & arranged_assessment2 & "' and [SEID] = " & SEID
            rs2 = db2.OpenRecordset(sqlstring)
            If rs2.EOF = True Then
                required_features_included = False
                rs2.Close()
                GoTo the_end
            End If
            rs2.MoveLast()
            mandatory_max = rs2.RecordCount
            rs2.MoveFirst()
            mandatory_counter = 0
            Do
                mandatory_counter = mandatory_counter + 1
                ' Each required feature adds one on its first match. A required FID that appears
                ' twice among the assessment features still adds only one to mandatory_feature_count.
                If rs1.Fields("FID").Value = rs2.Fields("FID").Value Then
                    mandatory_feature_count = mandatory_feature_count + 1
                    Exit Do
                End If
                If mandatory_counter = mandatory_max Then
                    Exit Do
                End If
                rs2.MoveNext()
            Loop
            rs2.Close()
            If solvavo_counter = solvavo_max Then
                Exit Do
            End If
            rs1.MoveNext()
        Loop

        ' Passes only when the number of matched required-feature rows equals the number of
        ' required-feature rows.
        If mandatory_feature_count = solvavo_max Then
            required_features_included = True
        Else
            required_features_included = False
        End If

the_end:

        ' rs1 is open on every path that reaches here, including both early exits, while rs2 is
        ' already closed before each jump.
        rs1.Close()
        rs1 = Nothing
        db1.Close()
        db1 = Nothing
        rs2 = Nothing
        db2.Close()
        db2 = Nothing

    End Function

    ''' <summary>
    ''' Returns True when [Rules - Species] has at least one row for the member state, element,
    ''' species and year, using only the rules database.
    ''' </summary>
    Function is_SRC_species_valid(ByVal SpID, ByVal EID, ByVal MSID, ByVal solvavo_year) As Boolean

        Dim rs As DAO.Recordset
        Dim db As DAO.Database
        Dim sqlstring As String
        Dim dbEngine As DAO.DBEngine
        Dim isvalid As Boolean = False
        dbEngine = New DAO.DBEngine
        db = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        sqlstring = "SELECT * from [Rules - Species] where [Member State ID] = " & MSID & " and [Element ID] = " & EID & " and [Species ID] = " & SpID & " and [SOLVAVO Year] = " & solvavo_year
        rs = db.OpenRecordset(sqlstring)

        If rs.EOF = True Then
            rs.Close()
        Else
            isvalid = True
            rs.Close()
        End If

        rs = Nothing
        db.Close()
        db = Nothing

        Return isvalid

    End Function

    ''' <summary>
    ''' Runs the same query against the same table as is_SRC_species_valid, so both return the same
    ''' result for the same arguments.
    ''' </summary>
    Function is_Nfix_species_valid(ByVal SpID, ByVal EID, ByVal MSID, ByVal solvavo_year) As Boolean

        Dim rs As DAO.Recordset
        Dim db As DAO.Database
        Dim sqlstring As String
        Dim dbEngine As DAO.DBEngine
        Dim isvalid As Boolean = False
        dbEngine = New DAO.DBEngine
        db = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        sqlstring = "SELECT * from [Rules - Species] where [Member State ID] = " & MSID & " and [Element ID] = " & EID & " and [Species ID] = " & SpID & " and [SOLVAVO Year] = " & solvavo_year
        rs = db.OpenRecordset(sqlstring)

        If rs.EOF = True Then
            rs.Close()
        Else
            isvalid = True
            rs.Close()
        End If

        rs = Nothing
        db.Close()
        db = Nothing

        Return isvalid

    End Function

End Module
