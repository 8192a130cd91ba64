Partial Module SOLVAVORules

    ''' <summary>
    ''' Returns an empty string when every recorded dimension is within range, when the assessment
    ''' has no rows for this SEID, or when no rule row exists; otherwise it returns one sentence per
    ''' failed check, joined together.
    ''' </summary>
    Public Function are_element_dimensions_eligible(SEID, EID, MSID, solvavo_year)
        are_element_dimensions_eligible = ""

        'Initialize object to hold errors that will be shown
        'if the error object is null, then the function succeeded
        Dim error_text As Object = ""

        Dim dbWK As DAO.DBEngine
        Dim dbs As DAO.Database
        Dim dbWK_solvavo As DAO.DBEngine
        Dim dbs_solvavo As DAO.Database
        Dim strSQL As String
        Dim strSQL_dimensions As String
        Dim rst As DAO.Recordset
        Dim rst_dimensions As DAO.Recordset

        Dim Total_Width
        Dim Total_Length
        Dim Total_Area
        Dim Total_Number
        Dim Total_Height
        Dim record_count
        Dim Counter
        Dim this_assessment_name

        dbWK = New DAO.DBEngine
        ' Feature rows are read from the current farm database and limits from the separate SOLVAVO
        ' rules database, so both are opened here and closed at the end.
        dbs = dbWK.OpenDatabase(current_fmdb, False, False)
        dbWK_solvavo = New DAO.DBEngine
        dbs_solvavo = dbWK_solvavo.OpenDatabase(efadb, False, False, "MS Access;PWD=" + "DB_PASSWORD_PLACEHOLDER")
        ' Apostrophes are doubled so an assessment name such as O'Brien stays inside the quoted
        ' SQL literal.
        this_assessment_name = Replace(current_assessment, "'", "''")

        'Get the area and length for the specified element in the current assessment
        strSQL = "SELECT * from [Assessment SOLVAVO-Features] where [Assessment name] = '" & this_assessment_name & "' and [SEID] = " & SEID

        rst = dbs.OpenRecordset(strSQL)

        If rst.EOF Then
            rst.Close()
        Else
            ' A DAO RecordCount is only complete after moving to the last record, so the cursor
            ' goes to the end and then back to the first row.
            rst.MoveLast()
            record_count = rst.RecordCount
            rst.MoveFirst()

            'Load the total area as variable tot_area
            Total_Area = 0
            Total_Length = 0
            Total_Number = 0
            Total_Width = 0
            Total_Height = 0
            Counter = 0

            ' The loop stops when Counter reaches record_count rather than on EOF, so it reads
            ' exactly the counted rows.
            Do While True

                Counter = Counter + 1

                If Not IsDBNull(rst.Fields("Area").Value) Then
                    ' Area and width are summed across rows, while length and height keep the
                    ' largest value. For rows with widths 2 and 3 and lengths 10 and 40, the
                    ' totals are width 5 and length 40.
                    Total_Area = Total_Area + rst.Fields("Area").Value
                End If

                If Not IsDBNull(rst.Fields("Length").Value) Then
                    If rst.Fields("Length").Value > Total_Length Then
                        Total_Length = rst.Fields("Length").Value
                    End If
                End If

                If Not IsDBNull(rst.Fields("Number").Value) Then
                    Total_Number = Total_Number + rst.Fields("Number").Value
                End If

                If Not IsDBNull(rst.Fields("Width").Value) Then
                    'For quad window type assessments, width is always specified at the
                    'subsection level, so here, not concerned with the total assessment width.
                    Total_Width = Total_Width + rst.Fields("Width").Value
                End If

                If Not IsDBNull(rst.Fields("Height").Value) Then
                    If rst.Fields("Height").Value > Total_Height Then
                        Total_Height = rst.Fields("Height").Value
                    End If
                End If

                If Counter = record_count Then
                    Exit Do
                End If

                rst.MoveNext()
            Loop

            rst.Close()

            'Check if the values fall into the SOLVAVO table ranges for Rules - Dimensions
            strSQL_dimensions = "SELECT * from [Rules - Dimensions] where [Member State ID] = " & MSID & " and [Element ID] = " & EID & " and [SOLVAVO Year] = " & solvavo_year
            ' Only the first row matching this member state, element and year is used for the
            ' limits.
            rst_dimensions = dbs_solvavo.OpenRecordset(strSQL_dimensions)
            ' Without a rule row, no dimension is checked and the result stays empty.
            If rst_dimensions.EOF Then
                rst_dimensions.Close()
            Else

                'Analyze each dimension to see if it is within range. Allow for multiple messages
                'to the user so that they can correct them all at once. 

                'Get the minimum width for the element
                If Not IsDBNull(rst_dimensions.Fields("Min width").Value) Then
                    ' Null values add nothing, so a total of 0 means the dimension was never
                    ' entered and is reported as not specified, whatever the limits are. Limits
                    ' are exclusive, so a value equal to the minimum or maximum passes.
                    If Total_Width > 0 Then
                        If Total_Width < rst_dimensions.Fields("Min width").Value Then
                            error_text = error_text & "The width for " & get_element_name(EID, 2) & " is less than the minimum allowed. "
                        End If
                    Else
                        ' Jumping past the maximum check stops a second "not specified" message
                        ' being added for the same dimension.
                        error_text = error_text & "The width for " & get_element_name(EID, 2) & " has not been specified. "
                        'if the width is not there then no point in trying other permutations, therefore exit the if condition
                        GoTo passed_width_check
                    End If
                End If

                'Get the maximum width for the element
                If Not IsDBNull(rst_dimensions.Fields("Max width").Value) Then

                    'Check for a zero width that omitted the element sub, this overrides the max condition
                    If Total_Width > 0 Then
                        ' This branch is reached without a minimum check when only a maximum is
                        ' configured, so a zero width still produces one "not specified" message
                        ' here.
                        If Total_Width > rst_dimensions.Fields("Max width").Value Then
                            error_text = error_text & "The width for " & get_element_name(EID, 2) & " is greater than the maximum allowed. "
                        End If
                    Else
                        error_text = error_text & "The width for " & get_element_name(EID, 2) & " has not been specified. "
                    End If
                End If

' Each dimension is checked independently. A missing width does not stop the height, length and
' area checks, so the user sees every problem at once.
passed_width_check:

                'Get the minimum height for the element
                If Not IsDBNull(rst_dimensions.Fields("Min height").Value) Then
                    'Check for a zero height that omitted the element sub, this overrides the max condition
                    If Total_Height > 0 Then
                        If Total_Height < rst_dimensions.Fields("Min height").Value Then
                            error_text = error_text & "The height for " & get_element_name(EID, 2) & " is less than the minimum allowed. "
                        End If
                    Else
                        error_text = error_text & "The height for " & get_element_name(EID, 2) & " has not been specified. "
                        'if the height is not there then no point in trying other permutations, therefore exit the if condition
                        GoTo passed_height_check
                    End If

                End If

                'Get the maximum height for the element
                If Not IsDBNull(rst_dimensions.Fields("Max height").Value) Then
                    'Check for a zero height that omitted the element sub, this overrides the max condition
                    If Total_Height > 0 Then
                        If Total_Height > rst_dimensions.Fields("Max height").Value Then
                            error_text = error_text & "The height for " & get_element_name(EID, 2) & " is greater than the maximum allowed. "
                        End If
                    Else
                        error_text = error_text & "The height for " & get_element_name(EID, 2) & " has not been specified. "
                    End If
                End If
passed_height_check:

                'Get the minimum length for the element
                If Not IsDBNull(rst_dimensions.Fields("Min length").Value) Then
                    'Check for a zero length that omitted the element sub, this overrides the max condition
                    If Total_Length > 0 Then
                        If Total_Length < rst_dimensions.Fields("Min length").Value Then
                            error_text = error_text & "The length for " & get_element_name(EID, 2) & " is less than the minimum allowed. "
                        End If
                    Else
                        error_text = error_text & "The length for " & get_element_name(EID, 2) & " has not been specified. "
                        'if the length is not there then no point in trying other permutations, therefore exit the if condition
                        GoTo passed_length_check
                    End If
                End If

                'Get the maximum length for the element
                If Not IsDBNull(rst_dimensions.Fields("Max length").Value) Then
                    'Check for a zero length that omitted the element sub, this overrides the max condition
                    If Total_Length > 0 Then
                        If Total_Length > rst_dimensions.Fields("Max length").Value Then
                            error_text = error_text & "The length for " & get_element_name(EID, 2) & " is greater than the maximum allowed. "
                        End If
                    Else
                        error_text = error_text & "The length for " & get_element_name(EID, 2) & " has not been specified. "
                    End If
                End If
passed_length_check:

                'Get the minimum area for the element
                If Not IsDBNull(rst_dimensions.Fields("Min area").Value) Then
                    'Check for a zero area that omitted the element sub, this overrides the max condition
                    If Total_Area > 0 Then
                        If Total_Area < rst_dimensions.Fields("Min area").Value Then
                            error_text = error_text & "The area for " & get_element_name(EID, 2) & " is less than the minimum allowed. "
                        End If
                    Else
                        error_text = error_text & "The area for " & get_element_name(EID, 2) & " has not been specified. "
                        'if the area is not there then no point in trying other permutations, therefore exit the if condition
                        GoTo passed_area_check
                    End If
                End If

                'Get the maximum area for the element
                If Not IsDBNull(rst_dimensions.Fields("Max area").Value) Then
                    If Total_Area > 0 Then
                        If Total_Area > rst_dimensions.Fields("Max area").Value Then
                            error_text = error_text & "The area for " & get_element_name(EID, 2) & " is greater than the maximum allowed. "
                        End If
                    Else
                        error_text = error_text & "The area for " & get_element_name(EID, 2) & " has not been specified. "
                    End If
                End If
passed_area_check:


                rst_dimensions.Close()

            End If

        End If

        ' The messages are assigned before cleanup, so closing the databases cannot change the
        ' result.
        are_element_dimensions_eligible = error_text

        rst = Nothing
        ' If the feature query was empty, rst_dimensions was never opened and is already Nothing.
        rst_dimensions = Nothing

        dbs_solvavo.Close()
        dbs.Close()
        dbs = Nothing
        dbs_solvavo = Nothing

    End Function

End Module
