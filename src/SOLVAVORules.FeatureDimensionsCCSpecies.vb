' Checks an element's recorded dimensions and a land's chosen species against rule tables keyed by
' member state, element and SOLVAVO year. The first function reads five size values for the land
' through get_land_size. It then loads the matching row of the dimensions rule table and tests
' every bound that row fills in. Any breaches are joined into one message, and the shared
' solvavo_data_missing flag is set when a needed value is zero or less. The second function finds
' the land linked to the current assessment and selected element, reads up to two species value
' IDs for it, and passes each to is_species_valid. Each function opens its own DAO database and
' closes it before returning.
Partial Module SOLVAVORules

    ''' <summary>
    ''' This function checks to see if all appropriate raw CC dimensions meet SOLVAVO minimum and maximum requirements for the input element and CC; it iterates
    ''' through all the CCs for the current land.
    ''' </summary>
    ''' <param name="LID">Current land ID</param>
    ''' <param name="EID">Element ID to process</param>
    ''' <returns>Descriptive text of any problems that occur OR empty</returns>
    ''' <remarks>Called after SOLVAVO dimensions are copied and any group initial/final condition pairs specified.</remarks>
    Public Function are_element_dimensions_eligible_feature(ByVal LID, ByVal EID, ByVal MSID, ByVal solvavo_year) As Object

        Dim SQL As String

        ' The result starts empty and is replaced by problem at the end, so an empty string means
        ' either no rule row was found or no bound was broken.
        are_element_dimensions_eligible_feature = "" 'initialization
        Dim problem As Object = ""
        Dim area, length, width, height, num_reps

        Dim rules As DAO.Recordset

        Dim dao_db_engine As New DAO.DBEngine
        Dim dao_db As DAO.Database
        dao_db = dao_db_engine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        area = 0
        length = 0
        num_reps = 0
        width = 0
        height = 0
        ' A value of zero or less from get_land_size is taken below as "not specified" rather than
        ' as a real size, whatever the rule bounds are.
        area = get_land_size(LID, -4)
        length = get_land_size(LID, -6)
        num_reps = get_land_size(LID, -7)
        width = get_land_size(LID, -5)
        height = get_land_size(LID, -8)

        ' The IDs and the year are joined unquoted, so they must be numeric; only the first row
        ' returned is examined.
        SQL = "SELECT * from [Rules - Dimensions] where [Member State ID] = " & MSID & " and [Element ID] = " & EID & " and [SOLVAVO Year] = " & solvavo_year
        rules = dao_db.OpenRecordset(SQL)
        ' With no rule row there is nothing to check: the recordset is closed here, and the
        ' function returns the empty string.
        If rules.EOF = True Then
            rules.Close()
        Else
            ' A bound applies only when its rule column is not null. Example: Min width 2 and
            ' width 1.5 adds the "less than the minimum" message; width 0 adds "has not been
            ' specified", sets the flag, and jumps past the Max width check so the same message is
            ' not added twice.
            If IsDBNull(rules.Fields("Min width").Value) = False Then
                If width > 0 Then
                    If width < rules.Fields("Min width").Value Then
                        ' The ". " separator goes in only when earlier text exists, so two
                        ' problems read "first. second" with no leading or trailing separator.
                        If problem <> "" Then problem = problem & ". "
                        problem = problem & "The width for " & get_element_name(EID, 2) & " is less than the minimum allowed"
                    End If
                Else
                    If problem <> "" Then problem = problem & ". "
                    problem = problem & "The width for " & get_element_name(EID, 2) & " has not been specified"
                    solvavo_data_missing = True
                    GoTo skip_width_max
                End If
            End If
            ' Reached when Min width is null or the width was positive. If Min width is null and
            ' the width is missing, the missing message is raised here instead, exactly once.
            If IsDBNull(rules.Fields("Max width").Value) = False Then
                If width > 0 Then
                    If width > rules.Fields("Max width").Value Then
                        If problem <> "" Then problem = problem & ". "
                        problem = problem & "The width for " & get_element_name(EID, 2) & " is greater than the maximum allowed"
                    End If
                Else
                    If problem <> "" Then problem = problem & ". "
                    problem = problem & "The width for " & get_element_name(EID, 2) & " has not been specified"
                    solvavo_data_missing = True
                End If
            End If
skip_width_max:
            ' Height, length and area repeat the width pattern: a min check, a jump on a missing
            ' value, then a max check.
            If IsDBNull(rules.Fields("Min height").Value) = False Then
                If height > 0 Then
                    If height < rules.Fields("Min height").Value Then
                        If problem <> "" Then problem = problem & ". "
                        problem = problem & "The height for " & get_element_name(EID, 2) & " is less than the minimum allowed"
                    End If
                Else
                    If problem <> "" Then problem = problem & ". "
                    problem = problem & "The height for " & get_element_name(EID, 2) & " has not been specified"
                    solvavo_data_missing = True
                    GoTo skip_height_max
                End If
            End If
            If IsDBNull(rules.Fields("Max height").Value) = False Then
                If height > 0 Then
                    If height > rules.Fields("Max height").Value Then
                        If problem <> "" Then problem = problem & ". "
                        problem = problem & "The height for " & get_element_name(EID, 2) & " is greater than the maximum allowed"
                    End If
                Else
                    If problem <> "" Then problem = problem & ". "
                    problem = problem & "The height for " & get_element_name(EID, 2) & " has not been specified"
                    solvavo_data_missing = True
                End If
            End If
skip_height_max:
            ' Length and height are checked independently, so one element can collect several
            ' messages, such as a short length and a missing area.
            If IsDBNull(rules.Fields("Min length").Value) = False Then
                If length > 0 Then
                    If length < rules.Fields("Min length").Value Then
                        If problem <> "" Then problem = problem & ". "
                        problem = problem & "The length for " & get_element_name(EID, 2) & " is less than the minimum allowed"
                    End If
                Else
                    If problem <> "" Then problem = problem & ". "
                    problem = problem & "The length for " & get_element_name(EID, 2) & " has not been specified"
                    solvavo_data_missing = True
                    GoTo skip_length_max
                End If
            End If
            If IsDBNull(rules.Fields("Max length").Value) = False Then
                If length > 0 Then
                    If length > rules.Fields("Max length").Value Then
                        If problem <> "" Then problem = problem & ". "
                        problem = problem & "The length for " & get_element_name(EID, 2) & " is greater than the maximum allowed"
                    End If
                Else
                    If problem <> "" Then problem = problem & ". "
                    problem = problem & "The length for " & get_element_name(EID, 2) & " has not been specified"
                    solvavo_data_missing = True
                End If
            End If
skip_length_max:
            ' Area uses the same test. A missing area with both bounds set yields a single "not
            ' specified" message, because of the jump to skip_area_max.
            If IsDBNull(rules.Fields("Min area").Value) = False Then
                If area > 0 Then
                    If area < rules.Fields("Min area").Value Then
                        If problem <> "" Then problem = problem & ". "
                        problem = problem & "The area for " & get_element_name(EID, 2) & " is less than the minimum allowed"
                    End If
                Else
                    If problem <> "" Then problem = problem & ". "
                    problem = problem & "The area for " & get_element_name(EID, 2) & " has not been specified"
                    solvavo_data_missing = True
                    GoTo skip_area_max
                End If
            End If
            If IsDBNull(rules.Fields("Max area").Value) = False Then
                If area > 0 Then
                    If area > rules.Fields("Max area").Value Then
                        If problem <> "" Then problem = problem & ". "
                        problem = problem & "The area for " & get_element_name(EID, 2) & " is greater than the maximum allowed"
                    End If
                Else
                    If problem <> "" Then problem = problem & ". "
                    problem = problem & "The area for " & get_element_name(EID, 2) & " has not been specified"
                    solvavo_data_missing = True
                End If
            End If
skip_area_max:
            ' Closing here and in the EOF branch means the recordset is closed exactly once on
            ' either path, before the database is closed below.
            rules.Close()
        End If
        are_element_dimensions_eligible_feature = problem

        ' The recordset is released before the database it came from is closed.
        rules = Nothing
        dao_db.Close()
        dao_db = Nothing

    End Function
    ''' <summary>
    ''' This function checks input CC values against the assessment tree's SOLVAVO feature species selections to verify that the selected CC
    ''' species are, either or both, valid choices for the SOLVAVO feature species.
    ''' </summary>
    ''' <param name="MSID">Current member state id</param>
    ''' <param name="EID">Current element id</param>
    ''' <param name="SEID">Selected element id</param>
    ''' <returns>Descriptive text if all, some or none of the SOLVAVO feature species are not valid choices for the input CC species input; otherwise, "None".</returns>
    ''' <remarks>Assumptions:
    ''' The function is always passed the interpretation element id (IEID) value and the value is valid.</remarks>
    Public Function are_CC_species_valid_for_MS(ByVal MSID, ByVal EID, ByVal SEID, ByVal solvavo_year) As Object
        Dim SQL, lsql As String
        Dim rs As DAO.Recordset
        Dim parm_rs As DAO.Recordset
        Dim lsp1, lsp1value, lsp2value, temp_value
        Dim is_sp1_valid, is_sp2_valid
        Dim current_assessment_temp

        ' Possible results: "" when no assessment row matches, "None" when neither species
        ' parameter holds a value, or otherwise the class names of the species that failed
        ' validation ("" if every one passed).
        are_CC_species_valid_for_MS = "" 'initialization
        lsp1 = 0
        lsp1value = 0
        lsp2value = 0


        Dim dao_db_engine As New DAO.DBEngine
        Dim dao_db As DAO.Database
        dao_db = dao_db_engine.OpenDatabase(current_fmdb, False, False)

        ' Single quotes are doubled so the assessment name can sit inside the quoted SQL literal
        ' without ending it early.
        current_assessment_temp = Replace(current_assessment, "'", "''")

        SQL = "SELECT * from [Assessment SOLVAVO-Features] where [Assessment name] = " & "'" & current_assessment_temp & "'" & " and [SEID] = " & SEID

        rs = dao_db.OpenRecordset(SQL)
        ' Only the first matching row is used; its LID picks the land whose Data rows are read.
        If rs.EOF = True Then ' this query should return one record.
            rs.Close()
        Else
            rs.MoveFirst()
            ' lsp1 counts how many of the two parameter lookups returned a non-null Value ID. The
            ' first lookup's value goes into lsp1value, the second's into lsp2value, and only the
            ' first Data row for each parameter is considered.
            lsql = "SELECT * from [Data] where [Land ID] = " & rs.Fields("LID").Value & " and [Parameter ID] = " & 59
            parm_rs = dao_db.OpenRecordset(lsql)
            If parm_rs.EOF = False Then
                If IsDBNull(parm_rs.Fields("Value ID").Value) = False Then
                    lsp1 = lsp1 + 1
                    lsp1value = parm_rs.Fields("Value ID").Value
                End If
            End If
            parm_rs.Close()
            lsql = "SELECT * from [Data] where [Land ID] = " & rs.Fields("LID").Value & " and [Parameter ID] = " & 105
            parm_rs = dao_db.OpenRecordset(lsql)
            If parm_rs.EOF = False Then
                If IsDBNull(parm_rs.Fields("Value ID").Value) = False Then
                    lsp1 = lsp1 + 1
                    lsp2value = parm_rs.Fields("Value ID").Value
                End If
            End If
            parm_rs.Close()

            rs.Close()
            ' Neither parameter had a value, so there is nothing to validate and the caller
            ' receives "None".
            If lsp1 = 0 Then
                are_CC_species_valid_for_MS = "None"
            Else
                temp_value = ""
                ' With both values present, each non-zero one is checked on its own, and any
                ' failure adds its class name from parameter_class_from_ID.
                If lsp1 > 1 Then
                    If lsp1value <> 0 Then
                        is_sp1_valid = is_species_valid(MSID, EID, lsp1value, solvavo_year)
                        If is_sp1_valid = False Then
                            temp_value = parameter_class_from_ID(59, lsp1value, 1)
                        End If
                    End If
                    If lsp2value <> 0 Then
                        is_sp2_valid = is_species_valid(MSID, EID, lsp2value, solvavo_year)
                        If is_sp2_valid = False Then
                            ' When both species fail, the names are joined with "; ". Example:
                            ' both rejected gives "nameA; nameB"; only the second rejected gives
                            ' "nameB" alone.
                            If temp_value <> "" Then temp_value = temp_value & "; "
                            temp_value = temp_value & parameter_class_from_ID(59, lsp2value, 1)
                        End If
                    End If
                Else
                    ' With exactly one value present, lsp2value still being 0 shows that the value
                    ' came from the first lookup. Example: only the second lookup returned 12, so
                    ' lsp2value is 12 and the Else branch checks 12.
                    If lsp2value = 0 Then
                        is_sp1_valid = is_species_valid(MSID, EID, lsp1value, solvavo_year)
                        If is_sp1_valid = False Then
                            temp_value = parameter_class_from_ID(59, lsp1value, 1)
                        End If
                    Else
                        is_sp2_valid = is_species_valid(MSID, EID, lsp2value, solvavo_year)
                        If is_sp2_valid = False Then
                            If temp_value <> "" Then temp_value = temp_value & "; "
                            temp_value = temp_value & parameter_class_from_ID(59, lsp2value, 1)
                        End If
                    End If
                End If
                ' The accumulated names, or "" if every checked species was valid, become the
                ' return value.
                are_CC_species_valid_for_MS = temp_value
            End If
        End If

        ' parm_rs stays Nothing when no assessment row matched, so both recordset variables are
        ' cleared here whichever path ran, before the database is closed.
        rs = Nothing
        parm_rs = Nothing
        dao_db.Close()
        dao_db = Nothing

    End Function

End Module
