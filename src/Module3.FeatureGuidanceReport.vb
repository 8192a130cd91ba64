' Builds HTML guidance fragments for a feature or a parameter by querying an Access database
' through DAO and writing lines to a caller-supplied writer. Each function opens its own database
' connection to efadb and runs SQL built from the numeric IDs it receives. It writes headings and
' list items, closes the recordsets and database it opened, and returns whether matching rows were
' found. feature_guidance_report walks the three top impact types in order and, for each impact of
' the feature, lists the guidance rows that pass the parameter and location filters, relying on
' helpers such as get_parameter_FV and is_max_selected.
Partial Module Module3

    ''' <summary>
    ''' Returns True when [SNH-Impact-Factor-Parameters] has a row for this SNHID and PID, and
    ''' writes the TeltaFen paragraph. LID is not used.
    ''' </summary>
    Public Function feature_teltafen_guidance_report_old(writer As Object, LID As Object, SNHID As Object, PID As Object) As Boolean

        Dim database2 As DAO.Database
        Dim dbengine As DAO.DBEngine
        Dim sql As String
        Dim exists As Boolean = False

        dbengine = New DAO.DBEngine
        database2 = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=<db-password>")

        Dim rs_lookups As DAO.Recordset
        ' CLng turns the IDs into whole numbers before they are concatenated into the SQL, so
        ' non-numeric input fails here rather than producing a malformed query.
        sql = "SELECT * from [SNH-Impact-Factor-Parameters] where [SNHID] = " & CLng(SNHID) & " and [PID] = " & CLng(PID)
        rs_lookups = database2.OpenRecordset(sql)

        ' Only the first matching row is read, so any further rows for the same SNHID and PID are
        ' ignored.
        If rs_lookups.EOF Then
            rs_lookups.Close()
        Else

            exists = True

            writer.WriteLine("<h3>TeltaFen</h3>")

            ' The name is lowercased because it is placed in the middle of the sentence written
            ' below.
            Dim impact_name = get_TeltaFen_impact_details(rs_lookups.Fields("IID").Value, 1)
            impact_name = impact_name.ToLower

            writer.WriteLine("<p>This parameter is used to quantify " & impact_name & " as part of the " & definition_link("TeltaFen", 5) & " calcuations.</p>")

            rs_lookups.Close()
        End If
        rs_lookups = Nothing

        database2.Close()
        database2 = Nothing
        ' The result depends only on whether a row was found and is set the same way whatever the
        ' writer received.
        feature_teltafen_guidance_report_old = exists
    End Function
    ''' <summary>
    ''' Writes guidance for feature FID, grouped by top impact type and then by impact, and returns
    ''' True when the feature has any [Feature-Impact] row, even if filtering then leaves nothing to
    ''' write. A non-zero PID keeps only that parameter's rows and adds a notes heading once. A
    ''' non-zero LID adds the get_parameter_FV and is_max_selected exclusions and prints "No
    ''' guidance" when no list was written.
    ''' </summary>
    Public Function feature_guidance_report(writer As Object, LID As Object, FID As Object, PID As Object) As Boolean

        Dim database2 As DAO.Database
        Dim dbengine As DAO.DBEngine
        Dim sql As String
        Dim exists As Boolean = False

        dbengine = New DAO.DBEngine
        database2 = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=<db-password>")


        Dim rs_impacts As DAO.Recordset 'temporary
        Dim rs_lookups As DAO.Recordset 'temporary
        Dim impact_type
        Dim impact_ID
        Dim impact_type_ID
        Dim impact_type_count

        Dim a

        Dim guide_flag

        Dim some_exist = 0
        Dim first_ecosystem_flag
        Dim first_impact_type = 0

        Dim tmp
        Dim impact_ID_ID
        Dim impact_ID_count
        Dim impact_ID_count_2
        Dim impact_type_list
        ' impact_type_ID takes the values 1, 2 and 3 in turn, and the loop exits after 3 at the
        ' bottom.
        impact_type_ID = 0
        Do
            impact_type_ID = impact_type_ID + 1

            ' Each top type gets its own CSS colour: 1 is dark blue, 2 is green and 3 is red. The
            ' black default is never reached because the ID is always 1 to 3.
            impact_type_list = "0, 0, 0"
            If impact_type_ID = 1 Then
                impact_type_list = "0, 0, 153"
            End If
            If impact_type_ID = 2 Then
                impact_type_list = "0, 153, 0"
            End If
            If impact_type_ID = 3 Then
                impact_type_list = "153, 0, 0"
            End If
            ' Resetting the flag for each top type means its heading is written at most once, just
            ' before its first impact that has surviving guidance.
            first_ecosystem_flag = 0

            sql = "SELECT * from [Feature-Impact] where [Top impact ID] = " & impact_type_ID & " and [Feature ID] = " & CLng(FID)

            rs_impacts = database2.OpenRecordset(sql)


            If rs_impacts.EOF Then
                rs_impacts.Close()
            Else


                exists = True
                ' DAO's RecordCount only counts rows already visited, so the code moves to the
                ' last row first and then rewinds. The loops then stop on a counter instead of
                ' testing EOF.
                rs_impacts.MoveLast()
                impact_ID_count = rs_impacts.RecordCount
                rs_impacts.MoveFirst()
                impact_ID_ID = 0
                Do
                    impact_ID_ID = impact_ID_ID + 1
                    ' The impact's Type is kept because a value of 2 turns on the is_max_selected
                    ' exclusion below.
                    impact_type = rs_impacts.Fields("Type").Value

                    impact_ID = rs_impacts.Fields("Impact ID").Value
                    sql = "SELECT * from [Feature-Impact-Parameter-Guidance] where [TID] = " & impact_type_ID & " and [FID] = " & CLng(FID) & " and [IID] = " & CLng(impact_ID)
                    rs_lookups = database2.OpenRecordset(sql)
                    If rs_lookups.EOF Then
                        rs_lookups.Close()
                    Else

                        rs_lookups.MoveLast()
                        impact_ID_count_2 = rs_lookups.RecordCount
                        rs_lookups.MoveFirst()
                        ' This first pass only counts the rows that survive the filters, so
                        ' headings are written only when at least one item will follow. For
                        ' example, with 3 rows and PID = 7 where one row has PID 7, the count is
                        ' 1.
                        impact_type_count = 0
                        tmp = 0
                        Do
                            tmp = tmp + 1

                            ' A PID of 0 means no parameter filter is applied.
                            If PID <> 0 Then
                                If rs_lookups.Fields("PID").Value <> PID Then
                                    GoTo SKIP
                                End If
                            End If
                            If LID <> 0 Then
                                ' When LID is set, a row is skipped if get_parameter_FV returns 1.
                                ' For impacts of Type 2, it is also skipped when is_max_selected
                                ' returns True.
                                guide_flag = get_parameter_FV(rs_lookups.Fields("PID").Value)
                                If guide_flag = 1 Then
                                    GoTo SKIP
                                Else
                                    If impact_type = 2 Then
                                        a = is_max_selected(LID, FID, rs_lookups.Fields("PID").Value, impact_type_ID, impact_ID)
                                        If a = True Then
                                            GoTo SKIP
                                        End If
                                    End If

                                End If
                            End If


                            impact_type_count = impact_type_count + 1
SKIP:
                            ' The counter check sits after the SKIP label so that skipped rows
                            ' still advance the loop. Exiting on the last row avoids a MoveNext
                            ' past the end.
                            If tmp = impact_ID_count_2 Then
                                Exit Do
                            End If
                            rs_lookups.MoveNext()

                        Loop

                        ' With nothing left after filtering, SKIP2 bypasses all output for this
                        ' impact but still moves on to the next one.
                        If impact_type_count = 0 Then
                            rs_lookups.Close()
                            GoTo SKIP2
                        End If
                        If PID <> 0 Then
                            If first_impact_type = 0 Then
                                writer.WriteLine("<h2>Notes on potential impacts:</h2>")
                                first_impact_type = 1
                            End If
                        End If

                        ' some_exist records that at least one list was written across all types,
                        ' which decides the "No guidance" message.
                        some_exist = 1

                        If first_ecosystem_flag = 0 Then
                            If impact_type_ID = 1 Then
                                writer.WriteLine("<h3 style=""color: rgb(" & impact_type_list & ");""" & ">Ecosystem services</h3>")
                            End If
                            If impact_type_ID = 2 Then
                                writer.WriteLine("<h3 style=""color: rgb(" & impact_type_list & ");""" & ">Biodiversity</h3>")
                            End If
                            If impact_type_ID = 3 Then
                                writer.WriteLine("<h3 style=""color: rgb(" & impact_type_list & ");""" & ">Management</h3>")
                            End If
                            first_ecosystem_flag = 1
                        End If


                        writer.WriteLine("<b style=""color: rgb(" & impact_type_list & ");""" & ">" & get_impact_name_central(impact_ID, impact_type_ID, 3) & "</b>")

                        writer.WriteLine("<ul>")
                        ' The second pass must repeat exactly the same filters as the first.
                        ' Otherwise a heading could be followed by an empty list, or items could
                        ' be written that were not counted.
                        rs_lookups.MoveFirst()
                        tmp = 0
                        Do
                            tmp = tmp + 1
                            If PID <> 0 Then
                                If rs_lookups.Fields("PID").Value <> PID Then
                                    GoTo SKIP3
                                End If
                            End If
                            If LID <> 0 Then
                                guide_flag = get_parameter_FV(rs_lookups.Fields("PID").Value)
                                If guide_flag = 1 Then
                                    GoTo SKIP3
                                Else
                                    If impact_type = 2 Then
                                        a = is_max_selected(LID, FID, rs_lookups.Fields("PID").Value, impact_type_ID, impact_ID)
                                        If a = True Then
                                            GoTo SKIP3
                                        End If
                                    End If
                                End If
                            End If


                            writer.WriteLine("<li>" & rs_lookups.Fields("Guidance").Value & "</li>")


SKIP3:
                            If tmp = impact_ID_count_2 Then
                                Exit Do
                            End If
                            rs_lookups.MoveNext()
                        Loop
                        rs_lookups.Close()
                        writer.WriteLine("</ul>")


                    End If
SKIP2:
                    ' Impacts are walked with the same counter-against-RecordCount scheme as the
                    ' guidance rows.
                    If impact_ID_ID = impact_ID_count Then
                        Exit Do
                    End If
                    rs_impacts.MoveNext()
                Loop

                rs_impacts.Close()
            End If
            If impact_type_ID = 3 Then
                Exit Do
            End If
        Loop

        ' The fallback message is written only when LID is non-zero. With LID 0, an empty result
        ' shows up only as missing output.
        If LID <> 0 Then
            If some_exist = 0 Then
                writer.WriteLine("<p>No guidance</p>")
            End If
        End If

        rs_impacts = Nothing

        database2.Close()
        database2 = Nothing

        ' The return value reflects [Feature-Impact] rows found, not whether any guidance items
        ' were written.
        feature_guidance_report = exists

    End Function
End Module
