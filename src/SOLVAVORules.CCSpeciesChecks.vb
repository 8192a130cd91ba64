' Checks the forest species recorded for one land feature against rules that depend on MSID, EID
' and the SOLVAVO year, reading the Access database at current_fmdb through DAO. Every function
' opens its own database, reads the first Value ID of the Parameter 59 (natural forest) and
' Parameter 105 (stocked forest) rows in [Data] for one Land ID, and counts how many it found. The
' SEID variants first look up that Land ID in the [Assessment SOLVAVO-Features] row for
' current_assessment, while the _feature variants are given it directly. The IDs and counts then
' go to is_species_valid, get_species_numbers, get_species_group and get_species_group_number, and
' each function closes the database before returning either a text list of failing species or
' True/False.
Partial Module SOLVAVORules
    ''' <summary>
    ''' Returns "None" when neither parameter holds a species, an empty string when every recorded
    ''' species passes is_species_valid, and otherwise the class names of the failing species joined
    ''' by "; ". Example: natural 120 valid and stocked 340 invalid gives only the class name for
    ''' 340.
    ''' </summary>
    Function are_CC_species_valid_for_MS_feature(ByVal MSID, ByVal EID, ByVal LID, ByVal solvavo_year)
        Dim sql As String
        Dim species_validity_condition
        ' fn counts how many of the two parameters held a non-null Value ID, and a zero left in
        ' first_natural or first_stocked means that parameter gave nothing.
        Dim fn As Object = 0
        Dim first_natural As Object = 0
        Dim first_stocked As Object = 0

        species_validity_condition = ""
        Dim db As DAO.Database
        Dim oDBEngine As DAO.DBEngine
        Dim trs As DAO.Recordset

        oDBEngine = New DAO.DBEngine
        db = oDBEngine.OpenDatabase(current_fmdb)

        'look at the feature first and see if it is a natural forest and/or stocked forest
        sql = "SELECT * from [Data] where [Land ID] = " & CLng(LID) & " and [Parameter ID] = 59"
        trs = db.OpenRecordset(sql)

        If Not trs.EOF Then
            If Not IsDBNull(trs.Fields("Value ID").Value) Then
                fn = fn + 1
                first_natural = trs.Fields("Value ID").Value
            End If
        End If
        ' The recordset is closed before trs is reassigned to the next query.
        trs.Close()

        sql = "SELECT * from [Data] where [Land ID] = " & CLng(LID) & " and [Parameter ID] = 105"
        trs = db.OpenRecordset(sql)

        If Not trs.EOF Then
            If Not IsDBNull(trs.Fields("Value ID").Value) Then
                fn = fn + 1
                first_stocked = trs.Fields("Value ID").Value
            End If
        End If
        trs.Close()

        If fn = 0 Then
            species_validity_condition = "None"
        Else
            Dim species_validity
            species_validity_condition = ""
            'one or two natural forests
            If fn > 1 Then
                ' Each ID is still tested, because a stored Value ID of 0 raises fn but leaves the
                ' ID at 0, and then there is nothing to check.
                If first_natural <> 0 Then
                    species_validity = is_species_valid(MSID, EID, first_natural, solvavo_year)
                    If species_validity = False Then
                        species_validity_condition = parameter_class_from_ID(59, first_natural, 1)
                    End If
                End If
                If first_stocked <> 0 Then
                    'second natural forest
                    species_validity = is_species_valid(MSID, EID, first_stocked, solvavo_year)
                    If species_validity = False Then
                        ' A separator is added only when the natural species already failed, so a
                        ' single failure carries no leading "; ".
                        If species_validity_condition <> "" Then
                            species_validity_condition = species_validity_condition & "; "
                        End If
                        species_validity_condition = species_validity_condition & parameter_class_from_ID(59, first_stocked, 1)
                    End If
                End If
            Else 'question applies to one natural forest
                ' With fn = 1 only one read succeeded, so a zero first_stocked means the single
                ' species is the natural one.
                If first_stocked = 0 Then
                    'non-stock forest
                    species_validity = is_species_valid(MSID, EID, first_natural, solvavo_year)
                    If species_validity = False Then
                        species_validity_condition = parameter_class_from_ID(59, first_natural, 1)
                    End If
                Else
                    'stocked forest
                    species_validity = is_species_valid(MSID, EID, first_stocked, solvavo_year)
                    If species_validity = False Then
                        If species_validity_condition <> "" Then
                            species_validity_condition = species_validity_condition & "; "
                        End If
                        species_validity_condition = species_validity_condition & parameter_class_from_ID(59, first_stocked, 1)
                    End If
                End If
            End If
        End If
        ' The recordset was closed after each query, so here only the references and the database
        ' are released.
        trs = Nothing
        db.Close()
        db = Nothing

        are_CC_species_valid_for_MS_feature = species_validity_condition
    End Function
    ''' <summary>
    ''' Returns False when the assessment has no feature row for SEID; otherwise True when the count
    ''' of distinct species is at least the required number.
    ''' </summary>
    Function is_number_of_CC_species_correct(ByVal MSID, ByVal EID, ByVal SEID, ByVal solvavo_year) 'Logical True/False
        Dim sqlt As String
        Dim sql As String
        Dim species_number_condition = False

        Dim fn As Object = 0
        Dim first_natural As Object = 0
        Dim first_stocked As Object = 0

        Dim db As DAO.Database
        Dim oDBEngine As DAO.DBEngine
        Dim data_trs As DAO.Recordset
        Dim trs As DAO.Recordset

        Dim number As Object

        oDBEngine = New DAO.DBEngine
        db = oDBEngine.OpenDatabase(current_fmdb)

        Dim tassessment
        tassessment = Replace(current_assessment, "'", "''")
        ' Doubling apostrophes keeps a name such as North's block from ending the SQL string
        ' literal early.
        sqlt = "SELECT * from [Assessment SOLVAVO-Features] where [Assessment name] = '" & tassessment & "' and [SEID] = " & CLng(SEID)
        trs = db.OpenRecordset(sqlt)

        If trs.EOF Then
            trs.Close()
        Else
            ' Only the first feature row for this assessment and SEID is used.
            trs.MoveFirst()
            'look at the feature first and see if it is a natural forest and/or stocked forest
            sql = "SELECT * from [Data] where [Land ID] = " & CLng(trs.Fields("LID").Value) & " and [Parameter ID] = 59"
            data_trs = db.OpenRecordset(sql)

            If Not data_trs.EOF Then
                If Not IsDBNull(data_trs.Fields("Value ID").Value) Then
                    fn = fn + 1
                    first_natural = data_trs.Fields("Value ID").Value
                End If
            End If
            data_trs.Close()

            sql = "SELECT * from [Data] where [Land ID] = " & CLng(trs.Fields("LID").Value) & " and [Parameter ID] = 105"
            data_trs = db.OpenRecordset(sql)

            If Not data_trs.EOF Then
                If Not IsDBNull(data_trs.Fields("Value ID").Value) Then
                    ' A stocked species equal to the natural one is not counted again, so natural
                    ' 120 and stocked 120 give fn = 1.
                    If data_trs.Fields("Value ID").Value <> first_natural Then
                        fn = fn + 1
                        first_stocked = data_trs.Fields("Value ID").Value
                    End If
                End If
            End If
            data_trs.Close()

            ' trs stays open until both Data queries have read its LID, and is closed only after
            ' them.
            trs.Close()

            ' For MSID 15, species 578 in either slot lowers the required number to 1, whatever
            ' get_species_numbers would return.
            If MSID = 15 Then
                Dim MSID_15_578_condition As Boolean

                MSID_15_578_condition = (first_natural = 578 Or first_stocked = 578)

                If MSID_15_578_condition = True Then
                    number = 1
                Else
                    number = get_species_numbers(MSID, EID, solvavo_year)
                End If
            Else
                number = get_species_numbers(MSID, EID, solvavo_year)
            End If

            ' Example: two distinct species against a required number of 2 give True, while one
            ' species against 2 gives False.
            If fn < number Then
                species_number_condition = False
            Else 'fn >= number
                species_number_condition = True
            End If
        End If

        trs = Nothing
        data_trs = Nothing
        db.Close()
        db = Nothing

        is_number_of_CC_species_correct = species_number_condition
    End Function

    ''' <summary>
    ''' Same count rule as is_number_of_CC_species_correct, but the Land ID is passed in, so there
    ''' is no assessment lookup and no early False for a missing feature row.
    ''' </summary>
    Function is_number_of_CC_species_correct_feature(ByVal MSID, ByVal EID, ByVal LID, ByVal solvavo_year) 'Logical True/False
        Dim sql As String
        Dim species_number_condition = False

        Dim fn As Object = 0
        Dim first_natural As Object = 0
        Dim first_stocked As Object = 0

        Dim db As DAO.Database
        Dim oDBEngine As DAO.DBEngine
        Dim data_trs
        Dim trs As DAO.Recordset

        Dim number As Object

        oDBEngine = New DAO.DBEngine
        db = oDBEngine.OpenDatabase(current_fmdb)

        'look at the feature first and see if it is a natural forest and/or stocked forest
        sql = "SELECT * from [Data] where [Land ID] = " & CLng(LID) & " and [Parameter ID] = 59"
        trs = db.OpenRecordset(sql)

        If Not trs.EOF Then
            If Not IsDBNull(trs.Fields("Value ID").Value) Then
                fn = fn + 1
                first_natural = trs.Fields("Value ID").Value
            End If
        End If
        trs.Close()

        sql = "SELECT * from [Data] where [Land ID] = " & CLng(LID) & " and [Parameter ID] = 105"
        trs = db.OpenRecordset(sql)

        If Not trs.EOF Then
            If Not IsDBNull(trs.Fields("Value ID").Value) Then
                If trs.Fields("Value ID").Value <> first_natural Then
                    fn = fn + 1
                    first_stocked = trs.Fields("Value ID").Value
                End If
            End If
        End If
        trs.Close()

        ' Same MSID 15 and species 578 exception as in the SEID variant, so both return the same
        ' result for the same Land ID.
        If MSID = 15 Then
            Dim MSID_15_578_condition As Boolean

            MSID_15_578_condition = (first_natural = 578 Or first_stocked = 578)

            If MSID_15_578_condition = True Then
                number = 1
            Else
                number = get_species_numbers(MSID, EID, solvavo_year)
            End If
        Else
            number = get_species_numbers(MSID, EID, solvavo_year)
        End If

        If fn < number Then
            species_number_condition = False
        Else 'fn >= number
            species_number_condition = True
        End If

        data_trs = Nothing
        trs = Nothing
        db.Close()
        db = Nothing

        is_number_of_CC_species_correct_feature = species_number_condition
    End Function
    
    ''' <summary>
    ''' Returns False when the assessment has no feature row for SEID or when a group rule fails
    ''' below, and True only when every applicable rule passes.
    ''' </summary>
    Function are_CC_species_groups_correct(ByVal MSID, ByVal EID, ByVal SEID, ByVal solvavo_year) 'Logical True/False
        Dim sqlt As String
        Dim sql As String
        Dim species_group_condition = False

        Dim fn As Object = 0
        Dim first_natural As Object = 0
        Dim first_stocked As Object = 0

        Dim db As DAO.Database
        Dim oDBEngine As DAO.DBEngine
        Dim data_trs As DAO.Recordset
        Dim trs As DAO.Recordset

        Dim number, sgroup1, sgroup2, sgroup3 As Object

        oDBEngine = New DAO.DBEngine
        db = oDBEngine.OpenDatabase(current_fmdb)

        'look at the assessment first and see if there are SOLVAVO features to evaluate

        Dim tassessment
        tassessment = Replace(current_assessment, "'", "''")
        sqlt = "SELECT * from [Assessment SOLVAVO-Features] where [Assessment name] = '" & tassessment & "' and [SEID] = " & CLng(SEID)
        trs = db.OpenRecordset(sqlt)

        If trs.EOF Then
            trs.Close()
        Else
            trs.MoveFirst()
            'look at the feature first and see if it is a natural forest and/or stocked forest
            sql = "SELECT * from [Data] where [Land ID] = " & CLng(trs.Fields("LID").Value) & " and [Parameter ID] = 59"
            data_trs = db.OpenRecordset(sql)

            If Not data_trs.EOF Then
                If Not IsDBNull(data_trs.Fields("Value ID").Value) Then
                    fn = fn + 1
                    first_natural = data_trs.Fields("Value ID").Value
                End If
            End If
            data_trs.Close()

            sql = "SELECT * from [Data] where [Land ID] = " & CLng(trs.Fields("LID").Value) & " and [Parameter ID] = 105"
            data_trs = db.OpenRecordset(sql)

            If Not data_trs.EOF Then
                If Not IsDBNull(data_trs.Fields("Value ID").Value) Then
                    ' Unlike the counting functions, a stocked species equal to the natural one is
                    ' still stored here, so both group lookups below then use the same ID.
                    fn = fn + 1
                    first_stocked = data_trs.Fields("Value ID").Value
                End If
            End If
            data_trs.Close()

            trs.Close()


            If MSID = 15 Then
                Dim MSID_15_578_condition As Boolean

                MSID_15_578_condition = (first_natural = 578 Or first_stocked = 578)

                If MSID_15_578_condition = True Then
                    number = 1
                Else
                    number = get_species_numbers(MSID, EID, solvavo_year)
                End If
            Else
                number = get_species_numbers(MSID, EID, solvavo_year)
            End If

            ' sgroup3 holds the number of species groups that get_species_group_number gives for
            ' this MSID, EID and year, and decides which branch applies when more than one species
            ' is required.
            sgroup3 = get_species_group_number(MSID, EID, solvavo_year)

            ' With one required species the check passes as long as at least one of the two
            ' species belongs to a group other than 0.
            If number = 1 Then
                'just one species group
                sgroup1 = get_species_group(MSID, EID, first_natural, solvavo_year)
                sgroup2 = get_species_group(MSID, EID, first_stocked, solvavo_year)

                If sgroup1 = 0 And sgroup2 = 0 Then
                    species_group_condition = False
                    ' The jump skips the assignment of True below, so the result stays False.
                    GoTo l11
                End If
            Else
                sgroup1 = get_species_group(MSID, EID, first_natural, solvavo_year)
                sgroup2 = get_species_group(MSID, EID, first_stocked, solvavo_year)

                ' With more than one required species both must have a group, and when more than
                ' one group exists they must also differ. Example: sgroup3 = 3 with groups 2 and 2
                ' gives False, while 2 and 4 gives True.
                If sgroup3 <= 1 Then
                    If sgroup1 = 0 Or sgroup2 = 0 Then
                        species_group_condition = False
                        GoTo l11
                    End If
                Else
                    If sgroup1 = 0 Or sgroup2 = 0 Then
                        species_group_condition = False
                        GoTo l11
                    End If

                    If sgroup1 = sgroup2 Then
                        species_group_condition = False
                        GoTo l11
                    End If
                End If
            End If

            species_group_condition = True
        End If

' All paths, including the GoTo jumps, reach this label, so the database is closed before the
' result is returned.
l11:    trs = Nothing
        data_trs = Nothing
        db.Close()
        db = Nothing

        are_CC_species_groups_correct = species_group_condition
    End Function
End Module
