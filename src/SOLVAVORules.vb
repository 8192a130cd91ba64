' Checks recorded feature sizes against rule rows in the password-protected efadb database and
' builds readable messages for each failed width, height or area check. The rule row is chosen by
' member state, element, feature and year. The first function walks every feature row of the
' current assessment for one SEID, read from current_fmdb. The second checks a single feature,
' using sizes fetched through get_land_size. For each dimension, both test the minimum and then
' the maximum, only where the rule gives that bound. A missing value under a minimum is reported
' once and the maximum test for it is skipped.
Partial Module SOLVAVORules


    ''' <summary>
    ''' Returns all messages concatenated, each ending in ". " so they can be appended directly; the
    ''' result is empty when the assessment has no feature rows for SEID, no rule row matches, or
    ''' every check passes. Depends on the globals current_assessment, current_fmdb and efadb.
    ''' </summary>
    Function are_feature_dimensions_eligible(ByVal SEID, ByVal EID, ByVal MSID, ByVal solvavo_year)
        Dim feature_dims = ""
        Dim db_fm As DAO.Database
        Dim newEngine_fm As DAO.DBEngine
        Dim db As DAO.Database
        Dim newEngine As DAO.DBEngine
        Dim features_to_check = ""
        Dim pull_feature_dimensions As DAO.Recordset
        Dim pull_features_to_check As DAO.Recordset
        Dim x = 0
        Dim total As Object

        ' Two separate engines are needed because assessment feature rows live in current_fmdb
        ' while rule rows live in efadb; both databases are closed at the end of the function.
        newEngine_fm = New DAO.DBEngine
        db_fm = newEngine_fm.OpenDatabase(current_fmdb, False, False)
        newEngine = New DAO.DBEngine
        db = newEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DATABASE_PASSWORD")

        ' Doubling single quotes stops an assessment name containing an apostrophe from ending the
        ' SQL string literal early.
        Dim local_current_assessment = Replace(current_assessment, "'", "''")
        'First, we need to pull the relevant rows from Assessment SOLVAVO-Features and add them into an array. We will use that to pull features into a separate recordset from the database to test the dimensions for each feature in the array.
        features_to_check = "SELECT * from [Assessment SOLVAVO-Features] where [Assessment name] = '" & local_current_assessment & "' and [SEID] = " & SEID
        pull_feature_dimensions = db_fm.OpenRecordset(features_to_check)

        ' With no feature rows only this recordset is closed, and the function falls through to
        ' return the empty string.
        If pull_feature_dimensions.EOF Then
            pull_feature_dimensions.Close()
        Else
            ' DAO reports a dependable RecordCount only after moving to the last record, so the
            ' cursor goes to the end and back before looping; total then drives the loop exit.
            pull_feature_dimensions.MoveLast()
            total = pull_feature_dimensions.RecordCount
            pull_feature_dimensions.MoveFirst()

            'Now, create a loop to pull the data for each of the features from the last one until the last feature from the first one.
            x = 0

            ' x counts processed rows and the loop exits when it reaches total, so MoveNext is
            ' never called past the last row; with 3 rows: x=1 check then MoveNext, x=2 check then
            ' MoveNext, x=3 check then exit.
            Do
                x = x + 1
                ' Only the first matching rule row is read; if several rows match the same member
                ' state, element, feature and year, the others are ignored.
                features_to_check = "SELECT * from [Rules - Dimensions - Features] where [Member State ID] = " & MSID & " and [Element ID] = " & EID & " and [Feature ID] = " & pull_feature_dimensions.Fields("FID").Value & " and [SOLVAVO Year] = " & solvavo_year
                pull_features_to_check = db.OpenRecordset(features_to_check)

                ' A feature with no rule row for this year adds no message at all.
                If pull_features_to_check.EOF Then
                    pull_features_to_check.Close()
                Else
                    ' Each bound is tested only when it is not null in the rule row, so a rule
                    ' with only a maximum never produces a "less than" message.
                    If Not IsDBNull(pull_features_to_check.Fields("Min width").Value) Then
                        If Not IsDBNull(pull_feature_dimensions.Fields("Width").Value) Then
                            If pull_feature_dimensions.Fields("Width").Value < pull_features_to_check.Fields("Min width").Value Then feature_dims = feature_dims & "The width for " & get_feature_name(pull_feature_dimensions.Fields("FID").Value) & " is less than the minimum allowed. "
                        Else
                            ' When a minimum exists but the width is null, one "not specified"
                            ' message is added and the jump skips the maximum test, so the same
                            ' missing width is not reported twice.
                            feature_dims = feature_dims & "The width for " & get_feature_name(pull_feature_dimensions.Fields("FID").Value) & " has not been specified. "
                            GoTo check_height
                        End If
                    End If

                    If Not IsDBNull(pull_features_to_check.Fields("Max width").Value) Then
                        If Not IsDBNull(pull_feature_dimensions.Fields("Width").Value) Then
                            If pull_feature_dimensions.Fields("Width").Value > pull_features_to_check.Fields("Max width").Value Then feature_dims = feature_dims & "The width for " & get_feature_name(pull_feature_dimensions.Fields("FID").Value) & " is greater than the maximum allowed. "
                        Else
                            ' Reached only when the rule has no minimum or the width was present,
                            ' so a missing width is reported here just when the rule sets only a
                            ' maximum.
                            feature_dims = feature_dims & "The width for " & get_feature_name(pull_feature_dimensions.Fields("FID").Value) & " has not been specified. "
                        End If
                    End If

' Height follows the same pattern; a missing height under a minimum jumps straight to the area
' checks.
check_height:
                    If Not IsDBNull(pull_features_to_check.Fields("Min height").Value) Then
                        If Not IsDBNull(pull_feature_dimensions.Fields("Height").Value) Then
                            If pull_feature_dimensions.Fields("Height").Value < pull_features_to_check.Fields("Min height").Value Then feature_dims = feature_dims & "The height for " & get_feature_name(pull_feature_dimensions.Fields("FID").Value) & " is less than the minimum allowed. "
                        Else
                            feature_dims = feature_dims & "The height for " & get_feature_name(pull_feature_dimensions.Fields("FID").Value) & " has not been specified. "
                            GoTo check_area
                        End If
                    End If

                    If Not IsDBNull(pull_features_to_check.Fields("Max height").Value) Then
                        If Not IsDBNull(pull_feature_dimensions.Fields("Height").Value) Then
                            If pull_feature_dimensions.Fields("Height").Value > pull_features_to_check.Fields("Max height").Value Then feature_dims = feature_dims & "The height for " & get_feature_name(pull_feature_dimensions.Fields("FID").Value) & " is greater than the maximum allowed. "
                        Else
                            feature_dims = feature_dims & "The height for " & get_feature_name(pull_feature_dimensions.Fields("FID").Value) & " has not been specified. "
                        End If
                    End If

check_area:
                    If Not IsDBNull(pull_features_to_check.Fields("Min area").Value) Then
                        If Not IsDBNull(pull_feature_dimensions.Fields("Area").Value) Then
                            If pull_feature_dimensions.Fields("Area").Value < pull_features_to_check.Fields("Min area").Value Then feature_dims = feature_dims & "The area for " & get_feature_name(pull_feature_dimensions.Fields("FID").Value) & " is less than the minimum allowed. "
                        Else
                            feature_dims = feature_dims & "The area for " & get_feature_name(pull_feature_dimensions.Fields("FID").Value) & " has not been specified. "
                            ' A missing area under a minimum jumps past the maximum test directly
                            ' to closing the rule recordset.
                            GoTo close_rules
                        End If
                    End If

                    If Not IsDBNull(pull_features_to_check.Fields("Max area").Value) Then
                        If Not IsDBNull(pull_feature_dimensions.Fields("Area").Value) Then
                            If pull_feature_dimensions.Fields("Area").Value > pull_features_to_check.Fields("Max area").Value Then feature_dims = feature_dims & "The area for " & get_feature_name(pull_feature_dimensions.Fields("FID").Value) & " is greater than the maximum allowed. "
                        Else
                            feature_dims = feature_dims & "The area for " & get_feature_name(pull_feature_dimensions.Fields("FID").Value) & " has not been specified. "
                        End If
                    End If
close_rules:
                    ' The rule recordset is reopened for every feature row, so it is closed here
                    ' whenever a rule was found; the EOF branch above closes it otherwise.
                    pull_features_to_check.Close()
                End If
                'We have tested all feature dimensions for the individual feature - now, we need to check for multiples of that feature - loop back and repeat the check to check all other multiples of that feature
                If x = total Then
                    Exit Do
                Else
                    pull_feature_dimensions.MoveNext()
                End If
            Loop
            pull_feature_dimensions.Close()
        End If
        ' The result is assigned before cleanup; the recordsets were already closed on every path,
        ' so only their references are dropped here before both databases are closed.
        are_feature_dimensions_eligible = feature_dims

        'CLOSE ALL DATABASES AND RECORDSETS

        pull_feature_dimensions = Nothing
        pull_features_to_check = Nothing
        db.Close()
        db_fm.Close()
        db_fm = Nothing
        db = Nothing
    End Function

    ''' <summary>
    ''' Checks the sizes of one land parcel, read through get_land_size, against the rule row for
    ''' the given feature. Messages are joined with ". " and have no trailing separator.
    ''' solvavo_data_missing is set whenever a required value is missing.
    ''' </summary>
    Function are_feature_dimensions_eligible_feature(ByVal LID, ByVal FID, ByVal EID, ByVal MSID, ByVal solvavo_year)
        Dim feature_dims = ""
        Dim db_solvavo As DAO.Database
        Dim newEngine_solvavo As DAO.DBEngine
        Dim features_to_check = ""
        Dim pull_features_to_check As DAO.Recordset
        Dim tot_area_ft = 0
        Dim length = 0
        Dim number = 0
        Dim width = 0
        Dim height = 0

        ' The five sizes for this LID are each fetched by their own code from get_land_size, all
        ' before the rules database is opened.
        tot_area_ft = get_land_size(LID, -4)
        length = get_land_size(LID, -6)
        number = get_land_size(LID, -7)
        width = get_land_size(LID, -5)
        height = get_land_size(LID, -8)

        newEngine_solvavo = New DAO.DBEngine
        ' This function opens its own engine on efadb instead of sharing one with the function
        ' above, and closes it after the result is assigned.
        db_solvavo = newEngine_solvavo.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DATABASE_PASSWORD")

        features_to_check = "SELECT * from [Rules - Dimensions - Features] where [Member State ID] = " & MSID & " and [Element ID] = " & EID & " and [Feature ID] = " & FID & " and [SOLVAVO Year] = " & solvavo_year
        pull_features_to_check = db_solvavo.OpenRecordset(features_to_check)

        ' Without a rule row the result stays empty and solvavo_data_missing is left untouched.
        If pull_features_to_check.EOF Then
            pull_features_to_check.Close()
        Else
            ' Same minimum-then-maximum order as the function above; for example a width under its
            ' minimum and a height over its maximum give "The width for A is less than the minimum
            ' allowed. The height for A is greater than the maximum allowed".
            If Not IsDBNull(pull_features_to_check.Fields("Min width").Value) Then
                If Not IsNothing(width) Then
                    If width < pull_features_to_check.Fields("Min width").Value Then
                        ' The separator is written only when text already exists, which is why the
                        ' first message has no leading ". " and the last has none trailing.
                        If feature_dims <> "" Then feature_dims = feature_dims & ". "
                        feature_dims = feature_dims & "The width for " & get_feature_name(FID) & " is less than the minimum allowed"
                    End If
                Else
                    If feature_dims <> "" Then feature_dims = feature_dims & ". "
                    feature_dims = feature_dims & "The width for " & get_feature_name(FID) & " has not been specified"
                    ' This function only ever sets solvavo_data_missing to True and never clears it,
                    ' so the flag keeps its value across calls until it is reset elsewhere.
                    solvavo_data_missing = True
                    ' Jumping to check_height avoids a second "not specified" message for the same
                    ' width under the maximum test.
                    GoTo check_height
                End If
            End If

            If Not IsDBNull(pull_features_to_check.Fields("Max width").Value) Then
                If Not IsNothing(width) Then
                    If width > pull_features_to_check.Fields("Max width").Value Then
                        If feature_dims <> "" Then feature_dims = feature_dims & ". "
                        feature_dims = feature_dims & "The width for " & get_feature_name(FID) & " is greater than the maximum allowed"
                    End If
                Else
                    ' Reached only when the rule has no minimum width, or when the width was
                    ' present for the minimum test.
                    If feature_dims <> "" Then feature_dims = feature_dims & ". "
                    feature_dims = feature_dims & "The width for " & get_feature_name(FID) & " has not been specified"
                    solvavo_data_missing = True
                End If
            End If

check_height:
            ' Height uses the height value from get_land_size; a missing height under a minimum
            ' jumps to the area checks.
            If Not IsDBNull(pull_features_to_check.Fields("Min height").Value) Then
                If Not IsNothing(height) Then
                    If height < pull_features_to_check.Fields("Min height").Value Then
                        If feature_dims <> "" Then feature_dims = feature_dims & ". "
                        feature_dims = feature_dims & "The height for " & get_feature_name(FID) & " is less than the minimum allowed"
                    End If
                Else
                    If feature_dims <> "" Then feature_dims = feature_dims & ". "
                    feature_dims = feature_dims & "The height for " & get_feature_name(FID) & " has not been specified"
                    solvavo_data_missing = True
                    ' Skips the maximum-height test so a missing height is reported once.
                    GoTo check_area
                End If
            End If

            If Not IsDBNull(pull_features_to_check.Fields("Max height").Value) Then
                If Not IsNothing(height) Then
                    If height > pull_features_to_check.Fields("Max height").Value Then
                        If feature_dims <> "" Then feature_dims = feature_dims & ". "
                        feature_dims = feature_dims & "The height for " & get_feature_name(FID) & " is greater than the maximum allowed"
                    End If
                Else
                    If feature_dims <> "" Then feature_dims = feature_dims & ". "
                    feature_dims = feature_dims & "The height for " & get_feature_name(FID) & " has not been specified"
                    solvavo_data_missing = True
                End If
            End If

check_area:
            ' The rule's area bounds are compared with tot_area_ft.
            If Not IsDBNull(pull_features_to_check.Fields("Min area").Value) Then
                If Not IsNothing(tot_area_ft) Then
                    If tot_area_ft < pull_features_to_check.Fields("Min area").Value Then
                        If feature_dims <> "" Then feature_dims = feature_dims & ". "
                        feature_dims = feature_dims & "The area for " & get_feature_name(FID) & " is less than the minimum allowed"
                    End If
                Else
                    If feature_dims <> "" Then feature_dims = feature_dims & ". "
                    feature_dims = feature_dims & "The area for " & get_feature_name(FID) & " has not been specified"
                    solvavo_data_missing = True
                    ' A missing area under a minimum jumps straight to closing the rule recordset,
                    ' skipping the maximum-area test.
                    GoTo close_rules
                End If
            End If

            If Not IsDBNull(pull_features_to_check.Fields("Max area").Value) Then
                If Not IsNothing(tot_area_ft) Then
                    If tot_area_ft > pull_features_to_check.Fields("Max area").Value Then
                        If feature_dims <> "" Then feature_dims = feature_dims & ". "
                        feature_dims = feature_dims & "The area for " & get_feature_name(FID) & " is greater than the maximum allowed"
                    End If
                Else
                    If feature_dims <> "" Then feature_dims = feature_dims & ". "
                    feature_dims = feature_dims & "The area for " & get_feature_name(FID) & " has not been specified"
                    solvavo_data_missing = True
                End If
            End If
close_rules:
            ' Closed here only when a rule row was found; the EOF branch closes it otherwise.
            pull_features_to_check.Close()
        End If

        ' The return value is set before cleanup, so closing the database does not affect what the
        ' caller receives.
        are_feature_dimensions_eligible_feature = feature_dims

        pull_features_to_check = Nothing
        db_solvavo.Close()
        db_solvavo = Nothing
    End Function
End Module
