' Checks whether the measurements a land feature needs for SOLVAVO have been entered, and returns
' one sentence per missing value, or an empty string when nothing is missing. Both functions first
' gather area, length, tree number, width and height values. They then test them against two
' sources of demand: the element's SOLVAVO unit from get_SOLVAVO_Unit, and the min/max bounds in
' the dimension rules for the member state, element and year. The group function totals the
' assessment's feature rows in the feature database. The single-feature function reads one land
' record through get_land_size and also raises the shared flag solvavo_data_missing. Each call
' opens its own DAO connections to current_fmdb and efadb and closes both at the end.
Partial Module SOLVAVORules

    ''' <summary>
    ''' Returns "" when the current assessment has no feature rows for SEID, or when every required
    ''' value is nonzero; otherwise the messages are joined with ". ". A stored 0 and a null both
    ''' leave a total at 0, so both count as not entered.
    ''' </summary>
    Public Function are_all_dimensions_needed_entered(ByVal SEID, ByVal EID, ByVal MSID, ByVal solvavo_year)
        Dim strSQL As String
        Dim dmrsql As String
        are_all_dimensions_needed_entered = ""
        Dim current_feature
        Dim FmDB As DAO.Database
        Dim RulesDB As DAO.Database
        Dim fmeng As DAO.DBEngine
        Dim eng As DAO.DBEngine
        Dim total_area
        Dim total_length
        Dim total_number
        Dim total_width
        Dim total_height
        Dim solvavo_unit
        Dim dimensions_message_line As String = ""
        Dim need_area As Boolean = False
        Dim need_length As Boolean = False
        Dim need_number As Boolean = False
        Dim dmrs As DAO.Recordset
        Dim record_count
        Dim current_dim_record
        Dim assessment_name
        Dim new_total_width_features As Boolean = False
        Dim new_total_height_features As Boolean = False

        ' Feature rows come from the database at current_fmdb, and the dimension rules from efadb;
        ' each uses its own engine and connection.
        fmeng = New DAO.DBEngine
        FmDB = fmeng.OpenDatabase(current_fmdb, False, False)

        eng = New DAO.DBEngine
        RulesDB = eng.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_PASSWORD")

        ' Doubling single quotes keeps an assessment name that contains an apostrophe from ending
        ' the SQL string literal early.
        assessment_name = Replace(current_assessment, "'", "''")

        strSQL = "SELECT * from [Assessment SOLVAVO-Features] where [Assessment name] = '" & assessment_name & "' and [SEID] = " & SEID

        Dim rs As DAO.Recordset

        rs = FmDB.OpenRecordset(strSQL)

        ' With no feature rows the unit check and rules lookup are skipped entirely and the
        ' function returns an empty string.
        If rs.EOF Then
            rs.Close()
        Else

            ' DAO's RecordCount only reflects rows visited so far, so MoveLast forces the full
            ' count before MoveFirst rewinds for the loop.
            rs.MoveLast()
            record_count = rs.RecordCount
            rs.MoveFirst()

            total_area = 0
            total_length = 0
            total_number = 0
            total_width = 0
            total_height = 0
            current_feature = 0

            ' Area, number and width are summed across rows, while length and height keep the
            ' largest value. For example, rows with lengths 5 and 8 and areas 2 and 3 give
            ' total_length 8 and total_area 5.
            Do
                current_feature = current_feature + 1
                If Not IsDBNull(rs.Fields("Area").Value) Then
                    total_area = total_area + rs.Fields("Area").Value
                End If

                If Not IsDBNull(rs.Fields("Length").Value) Then
                    If rs.Fields("Length").Value > total_length Then
                        total_length = rs.Fields("Length").Value
                    End If
                End If


                If Not IsDBNull(rs.Fields("Number").Value) Then
                    total_number = total_number + rs.Fields("Number").Value
                End If

                If Not IsDBNull(rs.Fields("Width").Value) Then
                    total_width = total_width + rs.Fields("Width").Value
                End If

                If Not IsDBNull(rs.Fields("Height").Value) Then
                    If rs.Fields("Height").Value > total_height Then
                        total_height = rs.Fields("Height").Value
                    End If
                End If

                ' Leaving here after the last counted row means MoveNext is never called past the
                ' final record.
                If current_feature = record_count Then
                    Exit Do
                End If

                rs.MoveNext()

            Loop Until current_feature = record_count

            rs.Close()

            ' The SOLVAVO unit decides which single measurement the element is counted by.
            solvavo_unit = get_SOLVAVO_Unit(EID, MSID, 0, current_SOLVAVO_year)

            ' Unit 1 demands an area and unit 2 a length, through flags reported later. Unit 3
            ' appends the tree-number message at once. Any other unit value demands nothing here.
            ' The unit lookup uses current_SOLVAVO_year, while the solvavo_year argument only
            ' filters the dimension rules below.
            If solvavo_unit = 1 Then
                If total_area = 0 Then need_area = True
            End If
            If solvavo_unit = 2 Then
                If total_length = 0 Then need_length = True
            End If

            If solvavo_unit = 3 Then
                If total_number = 0 Then
                    If dimensions_message_line <> "" Then
                        dimensions_message_line = dimensions_message_line + ". "
                    End If
                    dimensions_message_line = dimensions_message_line + "The number of trees for the feature must be entered"
                End If

            End If

            ' Element 12 reads its bounds from the buffers rules table; both tables are read
            ' through the same column names below.
            If EID = 12 Then
                dmrsql = "SELECT * from [Rules - Dimensions - Buffers] where [Member State ID] = " & MSID & " and [Element ID] = " & EID & " and [SOLVAVO Year] = " & solvavo_year
            Else
                dmrsql = "SELECT * from [Rules - Dimensions] where [Member State ID] = " & MSID & " and [Element ID] = " & EID & " and [SOLVAVO Year] = " & solvavo_year
            End If

            dmrs = RulesDB.OpenRecordset(dmrsql)

            ' If no rules rows match, the area and length flags set by the unit check are never
            ' turned into messages, because those appends sit in the Else branch; only the unit-3
            ' number message can then be returned.
            If dmrs.EOF Then
                dmrs.Close()
            Else
                ' The same MoveLast/MoveFirst counting pattern as the feature loop;
                ' current_feature is reset and reused as the row counter.
                dmrs.MoveLast()
                current_dim_record = dmrs.RecordCount
                dmrs.MoveFirst()
                current_feature = 0
                Do
                    current_feature = current_feature + 1
                    ' A dimension counts as constrained when either its minimum or its maximum is
                    ' non-null. The flags only ever move to True, so several rules rows bounding
                    ' the same dimension still yield one message.
                    If Not IsDBNull(dmrs.Fields("Min width").Value) Or Not IsDBNull(dmrs.Fields("Max width").Value) Then
                        If total_width = 0 Then
                            new_total_width_features = True
                        End If
                    End If
                    If Not IsDBNull(dmrs.Fields("Min length").Value) Or Not IsDBNull(dmrs.Fields("Max length").Value) Then
                        If total_length = 0 Then
                            need_length = True
                        End If
                    End If

                    If Not IsDBNull(dmrs.Fields("Min area").Value) Or Not IsDBNull(dmrs.Fields("Max area").Value) Then
                        If total_area = 0 Then
                            need_area = True
                        End If
                    End If

                    If Not IsDBNull(dmrs.Fields("Min height").Value) Or Not IsDBNull(dmrs.Fields("Max height").Value) Then
                        If total_height = 0 Then
                            new_total_height_features = True
                        End If
                    End If

                    If current_feature = current_dim_record Then
                        Exit Do
                    End If

                    dmrs.MoveNext()

                Loop Until current_feature = current_dim_record

                dmrs.Close()

                ' Messages follow a fixed order: the unit-3 number message first, then area,
                ' length, number, width and height. For example, unit 1 with no area plus a rule
                ' giving a Min width while width is 0 returns "The area of the feature must be
                ' entered. The width of the feature must be entered".
                If need_area = True Then
                    If dimensions_message_line <> "" Then
                        dimensions_message_line = dimensions_message_line + ". "
                    End If
                    dimensions_message_line = dimensions_message_line + "The area of the feature must be entered"
                End If

                If need_length = True Then
                    If dimensions_message_line <> "" Then
                        dimensions_message_line = dimensions_message_line + ". "
                    End If
                    dimensions_message_line = dimensions_message_line + "The length of the feature must be entered"
                End If

                If need_number = True Then
                    If dimensions_message_line <> "" Then
                        dimensions_message_line = dimensions_message_line + ". "
                    End If
                    dimensions_message_line = dimensions_message_line + "The number of trees for the feature must be entered"
                End If

                If new_total_width_features = True Then
                    If dimensions_message_line <> "" Then
                        dimensions_message_line = dimensions_message_line + ". "
                    End If
                    dimensions_message_line = dimensions_message_line + "The width of the feature must be entered"
                End If

                If new_total_height_features = True Then
                    If dimensions_message_line <> "" Then
                        dimensions_message_line = dimensions_message_line + ". "
                    End If
                    dimensions_message_line = dimensions_message_line + "The height of the feature must be entered"
                End If

            End If

        End If
        ' Both recordsets have already been closed on every path; what follows only releases
        ' references and closes the two databases.
        are_all_dimensions_needed_entered = dimensions_message_line
        rs = Nothing
        dmrs = Nothing
        RulesDB.Close()
        FmDB.Close()
        FmDB = Nothing
        RulesDB = Nothing
    End Function

    ''' <summary>
    ''' This is the single-feature version. It reads the measurements of land record LID instead of
    ''' totalling the assessment's rows. Unlike the group version, it also sets solvavo_data_missing.
    ''' </summary>
    Public Function are_all_dimensions_needed_entered_feature(ByVal LID, ByVal EID, ByVal MSID, ByVal solvavo_year)
        Dim dmrsql As String
        are_all_dimensions_needed_entered_feature = ""
        Dim FmDB As DAO.Database
        Dim RulesDB As DAO.Database
        Dim fmeng As DAO.DBEngine
        Dim eng As DAO.DBEngine
        Dim total_area
        Dim total_length
        Dim total_number
        Dim total_width
        Dim total_height
        Dim solvavo_unit
        Dim current_feature
        Dim dimensions_message_line As String = ""
        Dim need_area As Boolean = False
        Dim need_length As Boolean = False
        Dim need_number As Boolean = False
        Dim dmrs As DAO.Recordset
        Dim current_dim_record
        Dim new_total_width_features As Boolean = False
        Dim new_total_height_features As Boolean = False

        fmeng = New DAO.DBEngine
        FmDB = fmeng.OpenDatabase(current_fmdb, False, False)

        eng = New DAO.DBEngine
        RulesDB = eng.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_PASSWORD")
        total_area = 0
        total_length = 0
        total_number = 0
        total_width = 0
        total_height = 0
        ' Each dimension comes from get_land_size for land record LID, with one call per dimension
        ' and its own selector argument. The results are then tested against 0 exactly as the
        ' group totals are.
        total_area = get_land_size(LID, -4)
        total_length = get_land_size(LID, -6)
        total_number = get_land_size(LID, -7)
        total_width = get_land_size(LID, -5)
        total_height = get_land_size(LID, -8)

        ' The unit rules match the group function: 1 demands area, 2 demands length and 3 appends
        ' the tree-number message immediately.
        solvavo_unit = get_SOLVAVO_Unit(EID, MSID, 0, current_SOLVAVO_year)

        If solvavo_unit = 1 Then
            If total_area = 0 Then need_area = True
        End If
        If solvavo_unit = 2 Then
            If total_length = 0 Then need_length = True
        End If

        If solvavo_unit = 3 Then
            If total_number = 0 Then
                If dimensions_message_line <> "" Then
                    dimensions_message_line = dimensions_message_line + ". "
                End If
                dimensions_message_line = dimensions_message_line + "The number of trees for the feature must be entered"
                ' solvavo_data_missing is only ever set to True here, never back to False. Callers
                ' have to reset it themselves before checking a new feature.
                solvavo_data_missing = True
            End If

        End If

        ' The rules lookup and the bound tests are the same as in the group function, including
        ' the buffers table for element 12.
        If EID = 12 Then
            dmrsql = "SELECT * from [Rules - Dimensions - Buffers] where [Member State ID] = " & MSID & " and [Element ID] = " & EID & " and [SOLVAVO Year] = " & solvavo_year
        Else
            dmrsql = "SELECT * from [Rules - Dimensions] where [Member State ID] = " & MSID & " and [Element ID] = " & EID & " and [SOLVAVO Year] = " & solvavo_year
        End If

        dmrs = RulesDB.OpenRecordset(dmrsql)

        ' When no rules rows match, only the unit-3 message can be returned, and
        ' solvavo_data_missing is then set only by that case.
        If dmrs.EOF Then
            dmrs.Close()
        Else
            ' RecordCount is taken after MoveLast so the counter loop visits every rules row and
            ' stops on the last one without moving past it.
            dmrs.MoveLast()
            current_dim_record = dmrs.RecordCount
            dmrs.MoveFirst()
            current_feature = 0
            Do
                current_feature = current_feature + 1
                If Not IsDBNull(dmrs.Fields("Min width").Value) Or Not IsDBNull(dmrs.Fields("Max width").Value) Then
                    If total_width = 0 Then
                        new_total_width_features = True
                    End If
                End If
                If Not IsDBNull(dmrs.Fields("Min length").Value) Or Not IsDBNull(dmrs.Fields("Max length").Value) Then
                    If total_length = 0 Then
                        need_length = True
                    End If
                End If

                If Not IsDBNull(dmrs.Fields("Min area").Value) Or Not IsDBNull(dmrs.Fields("Max area").Value) Then
                    If total_area = 0 Then
                        need_area = True
                    End If
                End If

                If Not IsDBNull(dmrs.Fields("Min height").Value) Or Not IsDBNull(dmrs.Fields("Max height").Value) Then
                    If total_height = 0 Then
                        new_total_height_features = True
                    End If
                End If

                If current_feature = current_dim_record Then
                    Exit Do
                End If

                dmrs.MoveNext()

            Loop Until current_feature = current_dim_record

            dmrs.Close()

            ' Every message appended in this function also sets solvavo_data_missing, so the flag
            ' has been raised whenever the returned string is non-empty.
            If need_area = True Then
                If dimensions_message_line <> "" Then
                    dimensions_message_line = dimensions_message_line + ". "
                End If
                dimensions_message_line = dimensions_message_line + "The area of the feature must be entered"
                solvavo_data_missing = True
            End If

            If need_length = True Then
                If dimensions_message_line <> "" Then
                    dimensions_message_line = dimensions_message_line + ". "
                End If
                dimensions_message_line = dimensions_message_line + "The length of the feature must be entered"
                solvavo_data_missing = True
            End If

            If need_number = True Then
                If dimensions_message_line <> "" Then
                    dimensions_message_line = dimensions_message_line + ". "
                End If
                dimensions_message_line = dimensions_message_line + "The number of trees for the feature must be entered"
                solvavo_data_missing = True
            End If

            If new_total_width_features = True Then
                If dimensions_message_line <> "" Then
                    dimensions_message_line = dimensions_message_line + ". "
                End If
                dimensions_message_line = dimensions_message_line + "The width of the feature must be entered"
                solvavo_data_missing = True
            End If

            If new_total_height_features = True Then
                If dimensions_message_line <> "" Then
                    dimensions_message_line = dimensions_message_line + ". "
                End If
                dimensions_message_line = dimensions_message_line + "The height of the feature must be entered"
                solvavo_data_missing = True
            End If

        End If
        ' This function opens no recordset on the feature database, so only dmrs is released
        ' before both connections are closed.
        are_all_dimensions_needed_entered_feature = dimensions_message_line

        dmrs = Nothing
        RulesDB.Close()
        FmDB.Close()
        FmDB = Nothing
        RulesDB = Nothing
    End Function


End Module
