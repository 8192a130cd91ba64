' Checks one buffer-strip feature's measured width, height, length and area against the limits
' stored for its regulatory context. Five measurements are read first through get_land_size. The
' context value is then looked up in the database at current_fmdb, and the matching rule row is
' looked up in the database at efadb. The context must be found before the rule query can run,
' because its Value ID is one of that query's keys. Each non-null limit is then compared with its
' measurement, and every problem found is added to one message. The module-level
' solvavo_data_missing flag is set whenever absent data, rather than a breached limit, caused a
' message.
Partial Module SOLVAVORules


    ''' <summary>
    ''' Returns an empty string when every applicable limit is met or when no rule row matches.
    ''' Otherwise it returns the problems joined by ". ", with no final full stop. It also sets
    ''' solvavo_data_missing when the context or a needed measurement is absent.
    ''' </summary>
    Function are_buffer_dimensions_eligible_feature(ByVal LID, ByVal EID, ByVal MSID, ByVal solvavo_year)

        'Required data

        are_buffer_dimensions_eligible_feature = ""

        Dim sql As String

        Dim fmdb As DAO.Database
        Dim solvavo_db As DAO.Database

        Dim rsTemp As DAO.Recordset
        Dim rsData As DAO.Recordset

        ' Each database is opened through its own DBEngine instance, and both are closed at the
        ' end of the function.
        Dim fmdbeng As New DAO.DBEngine
        Dim efadbeng As New DAO.DBEngine

        ' The arguments False, False open the database shared rather than exclusive, and writable
        ' rather than read-only.
        fmdb = fmdbeng.OpenDatabase(current_fmdb, False, False)
        solvavo_db = efadbeng.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")

        ' The measurements are held as Object, so the comparisons with zero and with the rule
        ' fields below are late-bound. Any value of zero or less is later treated as "not
        ' specified", not as a real size.
        Dim footprint_area As Object = 0
        Dim footprint_length As Object = 0
        Dim footprint_number As Object = 0
        Dim footprint_width As Object = 0
        Dim footprint_height As Object = 0

        Dim missing_data As Object = ""
        Dim CID As Object
        Dim parameter_context As Object

        ' All five measurements are fetched before anything else runs, so they are read even when
        ' the context turns out to be missing and none of them is used.
        footprint_area = get_land_size(LID, -4)
        footprint_length = get_land_size(LID, -6)
        footprint_number = get_land_size(LID, -7)
        footprint_width = get_land_size(LID, -5)
        footprint_height = get_land_size(LID, -8)

        ' LID is bound as a query parameter rather than spliced into the SQL text. Only the first
        ' matching row is read, so any duplicate rows for parameter 108 are ignored.
        sql = "PARAMETERS pLID Double; SELECT * from [Data] where [Land ID] = pLID and [Parameter ID] = 108"
        Dim qdTemp As DAO.QueryDef = fmdb.CreateQueryDef("", sql)
        qdTemp.Parameters("pLID").Value = LID
        rsTemp = qdTemp.OpenRecordset()

        ' No context row means no rule can be chosen. The message is set and the dimension checks
        ' are skipped entirely.
        If rsTemp.EOF Then
            If missing_data <> "" Then
                missing_data = missing_data & ". "
            End If
            missing_data = "The regulatory context of the buffer strip has not been specified"
            solvavo_data_missing = True
            rsTemp.Close()
        Else
            rsTemp.MoveFirst()

            CID = Nothing

            ' A null Value ID is treated the same as a missing row.
            If Not IsDBNull(rsTemp.Fields("Value ID").Value) Then
                CID = rsTemp.Fields("Value ID").Value
            Else
                CID = Nothing
            End If

            ' With late binding, a Value ID of zero also compares equal to Nothing, so a zero
            ' context is reported as unspecified too.
            If CID = Nothing Then
                If missing_data <> "" Then
                    missing_data = missing_data & ". "
                End If
                missing_data = "The regulatory context of the buffer strip has not been specified"
                solvavo_data_missing = True
                rsTemp.Close()
            Else
                rsTemp.Close()
                ' The readable context name is fetched here because every limit message below
                ' names it, for example "...allowed for <context> buffer strips".
                parameter_context = parameter_class_from_ID(108, CID, 1)
                ' The rule row must match member state, element, context and year, with the
                ' parameter fixed at 108. Only the first matching row's fields are read below.
                sql = "PARAMETERS pMSID Double, pEID Double, pCID Double, pYear Double; SELECT * from [Rules - Dimensions - Buffers] where [Member State ID] = pMSID and [Element ID] = pEID and [PID] = 108 and [CID] = pCID and [SOLVAVO Year] = pYear"
                Dim qdData As DAO.QueryDef = solvavo_db.CreateQueryDef("", sql)
                qdData.Parameters("pMSID").Value = MSID
                qdData.Parameters("pEID").Value = EID
                qdData.Parameters("pCID").Value = CID
                qdData.Parameters("pYear").Value = solvavo_year
                rsData = qdData.OpenRecordset()
                ' With no rule row, nothing is added to the message and solvavo_data_missing is
                ' left untouched.
                If rsData.EOF Then
                    rsData.Close()
                Else
                    ' A null limit field means that dimension has no lower bound for this rule.
                    ' Example: with Min width 3, a width of 2 adds the "less than the minimum"
                    ' message. A width of 0 adds "has not been specified" instead.
                    If Not IsDBNull(rsData.Fields("Min width").Value) Then
                        If footprint_width > 0 Then
                            If footprint_width < rsData.Fields("Min width").Value Then
                                If missing_data <> "" Then
                                    missing_data = missing_data & ". "
                                End If
                                missing_data = missing_data & "The width for " & get_element_name(EID, 2) & " is less than the minimum allowed for " & parameter_context & " buffer strips"
                            End If
                        Else
                            If missing_data <> "" Then
                                missing_data = missing_data & ". "
                            End If
                            missing_data = missing_data & "The width for " & get_element_name(EID, 2) & " has not been specified"
                            solvavo_data_missing = True
                            ' The jump skips the Max width block, so a missing width is reported
                            ' once rather than once per limit.
                            GoTo height_checks
                        End If
                    End If
                    ' This block meets a width of zero or less only when Min width is null,
                    ' because otherwise the jump above has already skipped it. Example: with Max
                    ' width 10, a width of 12 adds the "greater than the maximum" message.
                    If Not IsDBNull(rsData.Fields("Max width").Value) Then
                        If footprint_width > 0 Then
                            If footprint_width > rsData.Fields("Max width").Value Then
                                If missing_data <> "" Then
                                    missing_data = missing_data & ". "
                                End If
                                missing_data = missing_data & "The width for " & get_element_name(EID, 2) & " is greater than the maximum allowed for " & parameter_context & " buffer strips"
                            End If
                        Else
                            If missing_data <> "" Then
                                missing_data = missing_data & ". "
                            End If
                            missing_data = missing_data & "The width for " & get_element_name(EID, 2) & " has not been specified"
                            solvavo_data_missing = True
                        End If
                    End If
' Height follows the same pattern: the minimum is checked first, and a missing value jumps past
' the maximum check.
height_checks:
                    If Not IsDBNull(rsData.Fields("Min height").Value) Then
                        If footprint_height > 0 Then
                            If footprint_height < rsData.Fields("Min height").Value Then
                                If missing_data <> "" Then
                                    missing_data = missing_data & ". "
                                End If
                                missing_data = missing_data & "The height for " & get_element_name(EID, 2) & " is less than the minimum allowed for " & parameter_context & " buffer strips"
                            End If
                        Else
                            If missing_data <> "" Then
                                missing_data = missing_data & ". "
                            End If
                            missing_data = missing_data & "The height for " & get_element_name(EID, 2) & " has not been specified"
                            solvavo_data_missing = True
                            ' The jump avoids a second "height has not been specified" message
                            ' when Max height is also set.
                            GoTo length_checks
                        End If
                    End If
                    ' This block reaches its missing-height branch only when Min height is null.
                    If Not IsDBNull(rsData.Fields("Max height").Value) Then
                        If footprint_height > 0 Then
                            If footprint_height > rsData.Fields("Max height").Value Then
                                If missing_data <> "" Then
                                    missing_data = missing_data & ". "
                                End If
                                missing_data = missing_data & "The height for " & get_element_name(EID, 2) & " is greater than the maximum allowed for " & parameter_context & " buffer strips"
                            End If
                        Else
                            If missing_data <> "" Then
                                missing_data = missing_data & ". "
                            End If
                            missing_data = missing_data & "The height for " & get_element_name(EID, 2) & " has not been specified"
                            solvavo_data_missing = True
                        End If
                    End If
' Length follows the same min-then-max pattern, with the same single report of a missing value.
length_checks:
                    If Not IsDBNull(rsData.Fields("Min length").Value) Then
                        If footprint_length > 0 Then
                            If footprint_length < rsData.Fields("Min length").Value Then
                                If missing_data <> "" Then
                                    missing_data = missing_data & ". "
                                End If
                                missing_data = missing_data & "The length for " & get_element_name(EID, 2) & " is less than the minimum allowed for " & parameter_context & " buffer strips"
                            End If
                        Else
                            If missing_data <> "" Then
                                missing_data = missing_data & ". "
                            End If
                            missing_data = missing_data & "The length for " & get_element_name(EID, 2) & " has not been specified"
                            solvavo_data_missing = True
                            ' The jump skips Max length, so a missing length is reported only
                            ' once.
                            GoTo area_checks
                        End If
                    End If
                    If Not IsDBNull(rsData.Fields("Max length").Value) Then
                        If footprint_length > 0 Then
                            If footprint_length > rsData.Fields("Max length").Value Then
                                If missing_data <> "" Then
                                    missing_data = missing_data & ". "
                                End If
                                missing_data = missing_data & "The length for " & get_element_name(EID, 2) & " is greater than the maximum allowed for " & parameter_context & " buffer strips"
                            End If
                        Else
                            If missing_data <> "" Then
                                missing_data = missing_data & ". "
                            End If
                            missing_data = missing_data & "The length for " & get_element_name(EID, 2) & " has not been specified"
                            solvavo_data_missing = True
                        End If
                    End If
' Area is checked last. Example: with Min width 3 and Min area set, a width of 2 and an area of 0
' give "The width for X is less than the minimum allowed for Y buffer strips. The area for X has
' not been specified", and the flag is set.
area_checks:
                    If Not IsDBNull(rsData.Fields("Min area").Value) Then
                        If footprint_area > 0 Then
                            If footprint_area < rsData.Fields("Min area").Value Then
                                If missing_data <> "" Then
                                    missing_data = missing_data & ". "
                                End If
                                missing_data = missing_data & "The area for " & get_element_name(EID, 2) & " is less than the minimum allowed for " & parameter_context & " buffer strips"
                            End If
                        Else
                            If missing_data <> "" Then
                                missing_data = missing_data & ". "
                            End If
                            missing_data = missing_data & "The area for " & get_element_name(EID, 2) & " has not been specified"
                            solvavo_data_missing = True
                            ' The missing-area branch jumps straight to the close, which skips Max
                            ' area.
                            GoTo close_data
                        End If
                    End If
                    If Not IsDBNull(rsData.Fields("Max area").Value) Then
                        If footprint_area > 0 Then
                            If footprint_area > rsData.Fields("Max area").Value Then
                                If missing_data <> "" Then
                                    missing_data = missing_data & ". "
                                End If
                                missing_data = missing_data & "The area for " & get_element_name(EID, 2) & " is greater than the maximum allowed for " & parameter_context & " buffer strips"
                            End If
                        Else
                            If missing_data <> "" Then
                                missing_data = missing_data & ". "
                            End If
                            missing_data = missing_data & "The area for " & get_element_name(EID, 2) & " has not been specified"
                            solvavo_data_missing = True
                        End If
                    End If
' Every path that opened rsData arrives here, including the area jump, so the rule recordset is
' closed exactly once.
close_data:
                    rsData.Close()
                End If
            End If

        End If

        ' Empty means the strip passed. Callers must read solvavo_data_missing to tell missing data
        ' apart from a limit breach.
        are_buffer_dimensions_eligible_feature = missing_data

        ' rsTemp has already been closed on every branch that opened it. Only the references are
        ' dropped here.
        rsTemp = Nothing
        rsData = Nothing

        ' Both databases are closed only after the result has been assigned, and only on paths
        ' that reach this point without an error.
        solvavo_db.Close()

        fmdb.Close()

        fmdb = Nothing
        solvavo_db = Nothing

    End Function
End Module
