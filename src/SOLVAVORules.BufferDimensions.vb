' Checks a buffer strip's recorded dimensions against dimension rules for its member state,
' element, regulatory context and year, and returns the problems found as text. The single
' function first reads the assessed feature's area, length, width, height and land ID from the
' assessment database. It then looks up that land's parameter 108 value and uses it to fetch one
' rule row from the rules database. Each minimum and maximum present in that row is compared with
' the measured value, and every failure or missing measurement appends a sentence, so an empty
' result means no message was produced.
Imports DAO

Partial Module SOLVAVORules


    ''' <summary>
    ''' SEID, EID, MSID and solvavo_year are placed into SQL without quotes, so they are expected to
    ''' be numeric; the result is the concatenation of every message appended below.
    ''' </summary>
    Function are_buffer_dimensions_eligible(ByVal SEID, ByVal EID, ByVal MSID, ByVal solvavo_year)
        '*********************************************************************************************
        'This function verifies whether restrictions on the dimensions and areas of a buffer strip
        'are met for the assessment of flexible options
        '*********************************************************************************************

        Dim ws As DAO.DBEngine
        Dim solvavo_db, fm_db As DAO.Database
        Dim str_db_SQL_fm, str_db_SQL_solvavo As String
        Dim rs As DAO.Recordset
        Dim LID As Object
        Dim value_id_context, parameter_context As Object
        Dim eligibility_string As Object
        ' These are late-bound Objects so arithmetic and comparisons with field values work
        ' directly; they start at 0, and 0 is treated later as a measurement that was not
        ' specified.
        Dim footprint_area, footprint_length, footprint_number, footprint_width, footprint_height As Object


        '+++++++++++++++++++++++++++++++++++++++
        'DATA BASE CONNECTION + DEFINITIONS
        '+++++++++++++++++++++++++++++++++++++++

        ws = New DAO.DBEngine
        ' Each database gets its own DBEngine instance, and both must be closed at the end of the
        ' function.
        fm_db = ws.OpenDatabase(current_fmdb, False, False)

        ws = New DAO.DBEngine
        solvavo_db = ws.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_PASSWORD")

        ' The default return is an empty string, which is what callers receive when no checks can
        ' be run.
        are_buffer_dimensions_eligible = ""

        eligibility_string = ""

        '*********************************************
        'We need to do on everything in the AEFA-Features Table first
        'because we need to avoid the apostrophe role problem in
        'accessing databases

        Dim current_assessment_cleaned = Replace(current_assessment, "'", "''")

        ' Apostrophes are doubled so the assessment name can sit inside a quoted SQL literal,
        ' while SEID is inserted bare.
        str_db_SQL_fm = "SELECT * from [Assessment SOLVAVO-Features] where [Assessment name] = '" & current_assessment_cleaned & "' and [SEID] = " & SEID

        rs = fm_db.OpenRecordset(str_db_SQL_fm)
        ' With no feature row the function returns the empty string without applying any rule.
        If rs.EOF = True Then
            rs.Close()
            GoTo skip_rules_test
        End If
        ' Only the first matching row is read, so the totals below simply take that row's values.
        rs.MoveFirst()

        footprint_area = 0
        footprint_length = 0
        footprint_number = 0
        footprint_width = 0
        footprint_height = 0

        ' Area, number and width are added to 0, so they take the value as stored.
        If IsDBNull(rs.Fields("Area").Value) = False Then
            footprint_area = footprint_area + rs.Fields("Area").Value
        End If

        ' Length and height are taken only when greater than 0, so a zero or negative value leaves
        ' 0 and later reads as not specified.
        If IsDBNull(rs.Fields("Length").Value) = False Then
            If rs.Fields("Length").Value > footprint_length Then
                footprint_length = rs.Fields("Length").Value
            End If
        End If

        If IsDBNull(rs.Fields("Number").Value) = False Then
            footprint_number = footprint_number + rs.Fields("Number").Value
        End If

        If IsDBNull(rs.Fields("Width").Value) = False Then
            footprint_width = footprint_width + rs.Fields("Width").Value
        End If

        If IsDBNull(rs.Fields("Height").Value) = False Then
            If rs.Fields("Height").Value > footprint_height Then
                footprint_height = rs.Fields("Height").Value
            End If
        End If

        ' LID is read without a null check and is inserted unquoted into the next query.
        LID = rs.Fields("LID").Value

        rs.Close()

        '*********************************************

        'Finding out the regulatory context of the SOLVAVO
        str_db_SQL_fm = "SELECT * from [Data] where [Land ID] = " & LID & " and [Parameter ID] = 108"
        rs = fm_db.OpenRecordset(str_db_SQL_fm)

        If rs.EOF = True Then
            ' A missing context row returns this single message and skips every dimension check.
            eligibility_string = "The regulatory context of the buffer strip has not been specified."
            rs.Close()
            GoTo skip_rules_test
        Else
            rs.MoveFirst()
            value_id_context = Nothing
            If IsDBNull(rs.Fields("Value ID").Value) = False Then
                value_id_context = rs.Fields("Value ID").Value
            Else
                value_id_context = Nothing
            End If

            ' A null Value ID leaves value_id_context as Nothing, which is handled the same way as
            ' a missing row.
            If value_id_context = Nothing Then
                eligibility_string = "The regulatory context of the buffer strip has not been specified."
                rs.Close()
                GoTo skip_rules_test
            End If

            rs.Close()
        End If
        ' The returned text is used only inside the messages built below.
        parameter_context = parameter_class_from_ID(108, value_id_context, 1)

        ' The context value becomes the CID key, so rules differ per context; if several rows
        ' match, only the current first record is used.
        str_db_SQL_solvavo = "SELECT * from [Rules - Dimensions - Buffers] where [Member State ID] = " & MSID & " and [Element ID] = " & EID & " and [PID] = 108 and [CID] = " & value_id_context & " and [SOLVAVO Year] = " & solvavo_year
        rs = solvavo_db.OpenRecordset(str_db_SQL_solvavo)

        ' With no rule row the function returns the still-empty eligibility_string, meaning
        ' nothing is reported.
        If rs.EOF = True Then
            rs.Close()
            GoTo skip_rules_test
        Else

            ' A null limit means that bound is not checked at all.
            If IsDBNull(rs.Fields("Min width").Value) = False Then

                If footprint_width > 0 Then

                    ' For example, a width of 3 against a Min width of 5 appends the "less than
                    ' the minimum" sentence.
                    If footprint_width < rs.Fields("Min width").Value Then
                        eligibility_string = eligibility_string & "The width for " & get_element_name(EID, 2) & " is less than the minimum allowed for " & parameter_context & " buffer strips."
                    End If
                Else
                    eligibility_string = eligibility_string & "The width for " & get_element_name(EID, 2) & " has not been specified. "
                    ' Jumping past the maximum check reports an unspecified width once, not twice,
                    ' when both limits are set.
                    GoTo width_max
                End If
            End If

            If IsDBNull(rs.Fields("Max width").Value) = False Then

                If footprint_width > 0 Then
                    ' For example, a width of 12 against a Max width of 10 appends the "greater
                    ' than the maximum" sentence.
                    If footprint_width > rs.Fields("Max width").Value Then
                        eligibility_string = eligibility_string & "The width for " & get_element_name(EID, 2) & " is greater than the maximum allowed for " & parameter_context & " buffer strips."
                    End If
                Else
                    ' This branch is reached only when no minimum width is set, because the
                    ' minimum check otherwise jumps past it.
                    eligibility_string = eligibility_string & "The width for " & get_element_name(EID, 2) & " has not been specified. "
                End If
            End If

width_max:
            ' Height repeats the width pattern: a missing value is reported once, and the maximum
            ' check is skipped after a minimum-check report.
            If IsDBNull(rs.Fields("Min height").Value) = False Then
                If footprint_height > 0 Then
                    If footprint_height < rs.Fields("Min height").Value Then
                        eligibility_string = eligibility_string & "The height for " & get_element_name(EID, 2) & " is less than the minimum allowed for " & parameter_context & " buffer strips."
                    End If
                Else
                    eligibility_string = eligibility_string & "The height for " & get_element_name(EID, 2) & " has not been specified. "
                    GoTo height_max
                End If
            End If

            If IsDBNull(rs.Fields("Max height").Value) = False Then
                If footprint_height > 0 Then
                    If footprint_height > rs.Fields("Max height").Value Then
                        eligibility_string = eligibility_string & "The height for " & get_element_name(EID, 2) & " is greater than the maximum allowed for " & parameter_context & " buffer strips."
                    End If
                Else
                    eligibility_string = eligibility_string & "The height for " & get_element_name(EID, 2) & " has not been specified. "
                End If
            End If

height_max:
            ' Length follows the same pattern, using the largest positive length taken from the
            ' feature row.
            If IsDBNull(rs.Fields("Min length").Value) = False Then
                If footprint_length > 0 Then
                    If footprint_length < rs.Fields("Min length").Value Then
                        eligibility_string = eligibility_string & "The length for " & get_element_name(EID, 2) & " is less than the minimum allowed for " & parameter_context & " buffer strips."
                    End If
                Else
                    eligibility_string = eligibility_string & "The length for " & get_element_name(EID, 2) & " has not been specified. "
                    GoTo length_max
                End If
            End If

            If IsDBNull(rs.Fields("Max length").Value) = False Then
                If footprint_length > 0 Then
                    If footprint_length > rs.Fields("Max length").Value Then
                        eligibility_string = eligibility_string & "The length for " & get_element_name(EID, 2) & " is greater than the maximum allowed for " & parameter_context & " buffer strips."
                    End If
                Else
                    eligibility_string = eligibility_string & "The length for " & get_element_name(EID, 2) & " has not been specified. "
                End If
            End If

length_max:
            ' Area follows the same pattern, and a zero area is treated as not specified.
            If IsDBNull(rs.Fields("Min area").Value) = False Then
                If footprint_area > 0 Then
                    If footprint_area < rs.Fields("Min area").Value Then
                        eligibility_string = eligibility_string & "The area for " & get_element_name(EID, 2) & " is less than the minimum allowed for " & parameter_context & " buffer strips."
                    End If
                Else
                    eligibility_string = eligibility_string & "The area for " & get_element_name(EID, 2) & " has not been specified. "
                    GoTo area_max
                End If
            End If

            If IsDBNull(rs.Fields("Max area").Value) = False Then
                If footprint_area > 0 Then
                    If footprint_area > rs.Fields("Max area").Value Then
                        eligibility_string = eligibility_string & "The area for " & get_element_name(EID, 2) & " is greater than the maximum allowed for " & parameter_context & " buffer strips."
                    End If
                Else
                    eligibility_string = eligibility_string & "The area for " & get_element_name(EID, 2) & " has not been specified. "
                End If
            End If

area_max:
            '*************************************************************
            rs.Close()

        End If
' Every early exit jumps here, so the return value is always assigned and both databases closed;
' any new exit should jump here instead of returning directly.
skip_rules_test:

        are_buffer_dimensions_eligible = eligibility_string

        rs = Nothing
        rs = Nothing
        ' Both databases opened at the start are closed here on every path.
        solvavo_db.Close()
        fm_db.Close()
        fm_db = Nothing
        solvavo_db = Nothing


    End Function

End Module
