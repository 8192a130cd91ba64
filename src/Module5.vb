' Procedures here work on Access databases through DAO: they make the decimal separator of stored
' land sizes match the current one, recompute SOLVAVO sizes and each assessment's Achieved total,
' derive a diversity index for a feature, and check whether a file's stored impact results still
' match the current database versions and impact assessment mode. They share module-level settings
' such as current_fmdb, decimal_sym, current_MSID, current_SOLVAVO_year, TeltaFen_Mode,
' impactdb_version and QuESSAdb_version. Each routine opens its own DBEngine and database and
' closes it before returning. The Data table keys rows by Land ID and negative Parameter IDs: -3
' links land to a feature, -4 to -8 hold sizes, and -100, -101 and -200 hold version and mode
' markers.
Partial Module Module5


    ''' <summary>
    ''' Rewrites the Value text of the selected Data rows so its separator matches decimal_sym. With
    ''' "," every "." becomes ",", so "1.5" becomes "1,5". With "." it works the other way. With any
    ''' other decimal_sym the value is written back unchanged. Null values are skipped, and every
    ''' non-null row is edited and updated, even when its text does not change.
    ''' </summary>
    Sub harmonise_decimal_sym()
        Dim database_E As String


        Dim dbe_H As New DAO.DBEngine
        Dim db_H As DAO.Database
        db_H = dbe_H.OpenDatabase(current_fmdb)


        Dim new_value
        Dim old_value

        ' Parameter IDs of -4 and below, apart from the version and mode rows (-100, -101 and
        ' -200), hold the stored land sizes whose decimal separator is unified here.
        database_E = "SELECT * from " & "[Data]" & " where " & "[Parameter ID] <= -4 and [Parameter ID] not in (-100, -101, -200)"
        Dim rs_E As DAO.Recordset
        rs_E = db_H.OpenRecordset(database_E)
        If rs_E.EOF = True Then
            rs_E.Close()
        Else
            ' DAO's RecordCount only counts the records reached so far, so MoveLast is needed
            ' before reading it to get the full count. MoveFirst then returns to the start. The
            ' loop runs exactly max times and stops on c = max instead of testing EOF. The same
            ' pattern is used for every recordset loop in this module.
            rs_E.MoveLast()
            Dim max
            max = rs_E.RecordCount
            rs_E.MoveFirst()
            Dim c
            c = 0

            Do
                c = c + 1
                If IsDBNull(rs_E.Fields("Value").Value) = True Then

                Else
                    old_value = rs_E.Fields("Value").Value
                    new_value = old_value
                    If decimal_sym = "," Then
                        new_value = Replace(old_value, ".", ",")
                    ElseIf decimal_sym = "." Then
                        new_value = Replace(old_value, ",", ".")
                    End If
                    rs_E.Edit()
                    rs_E.Fields("Value").Value = new_value
                    rs_E.Update()
                End If

                If c = max Then
                    Exit Do
                Else
                    rs_E.MoveNext()
                End If
            Loop

        End If
        rs_E = Nothing
        db_H.Close()
        db_H = Nothing
    End Sub
    ''' <summary>
    ''' Recomputes SOLVAVO sizes in the database at sfile rather than in current_fmdb. For each
    ''' assessment, its SOLVAVO rows whose element is not activated are deleted along with their
    ''' features. Each remaining row's features are resized from land sizes, the row's SOLVAVO Size
    ''' is set to their sum, and the assessment's Achieved is set to the total over its rows. The
    ''' data version is stamped on the file only after every assessment has been processed.
    ''' </summary>
    Sub update_SOLVAVO_calculation(ByVal sfile)
        Dim database_B As String

        Dim dbe_H As New DAO.DBEngine
        Dim db_H As DAO.Database
        db_H = dbe_H.OpenDatabase(sfile)

        database_B = "SELECT * from " & "[Assessments]"

        Dim rs_B As DAO.Recordset
        rs_B = db_H.OpenRecordset(database_B)

        Dim database_B3 As String
        Dim rs_B3 As DAO.Recordset
        Dim rs_B32 As DAO.Recordset
        Dim qd_B3 As DAO.QueryDef

        Dim LID
        Dim SOLVAVO_A
        Dim SOLVAVO_size
        Dim SOLVAVO_unit
        Dim max3
        Dim c3
        Dim achieved

        achieved = 0

        If rs_B.EOF = True Then
            rs_B.Close()
        Else
            rs_B.MoveLast()
            Dim max = rs_B.RecordCount
            rs_B.MoveFirst()
            Dim c = 0


            Do
                c = c + 1

A:
                achieved = 0
                ' The assessment name goes in through the p_assessment parameter instead of being
                ' joined into the SQL, so a name containing quotes still matches.
                database_B3 = "PARAMETERS p_assessment Text ( 255 ); SELECT * from " & "[Assessment EFAs]" & " where " & "[Assessment name] = p_assessment"
                qd_B3 = db_H.CreateQueryDef("", database_B3)
                qd_B3.Parameters(0).Value = rs_B.Fields("Assessment name").Value
                rs_B3 = qd_B3.OpenRecordset()
                If rs_B3.EOF = True Then
                    rs_B3.Close()
                Else
                    rs_B3.MoveLast()
                    max3 = rs_B3.RecordCount
                    rs_B3.MoveFirst()
                    c3 = 0

                    Do
                        c3 = c3 + 1
                        ' Activation is checked against the current MSID and SOLVAVO year. A False
                        ' result sends the row down the deletion path instead of the recalculation
                        ' below.
                        SOLVAVO_A = is_SOLVAVO_element_activated(rs_B3.Fields("SOLVAVO ID").Value, current_MSID, current_SOLVAVO_year)
                        If SOLVAVO_A = False Then

                            ' SEIDs are numbered within each assessment, so its features are those of this assessment.
                            database_B3 = "PARAMETERS p_assessment Text ( 255 ); SELECT * from " & "[Assessment SOLVAVO-Features]" & " where " & "[SEID]" & " = " & CLng(rs_B3.Fields("SEID").Value) & " and [Assessment name] = p_assessment"

                            qd_B3 = db_H.CreateQueryDef("", database_B3)
                            qd_B3.Parameters(0).Value = rs_B.Fields("Assessment name").Value
                            rs_B32 = qd_B3.OpenRecordset()
                            If rs_B32.EOF = True Then
                                rs_B32.Close()
                            Else

                                rs_B32.MoveLast()
                                Dim max32 = rs_B32.RecordCount
                                rs_B32.MoveFirst()
                                Dim c32 = 0

                                Do
                                    c32 = c32 + 1

                                    ' A deactivated SOLVAVO's feature rows are deleted before the SOLVAVO
                                    ' row itself, so no feature row is left pointing at a removed
                                    ' SEID.
                                    rs_B32.Delete()

                                    If c32 = max32 Then
                                        Exit Do
                                    Else
                                        rs_B32.MoveNext()
                                    End If
                                Loop
                                rs_B32.Close()
                            End If

                            rs_B3.Delete()
                            rs_B3.Close()
                            qd_B3.Close()
                            ' Restarting at A reopens this assessment's SOLVAVO rows, so the deleted
                            ' row is gone from the count and the sum starts again at zero; c is
                            ' not incremented again, so the same assessment is redone.
                            GoTo A
                        End If

                        ' The same features query is run again for an activated SOLVAVO row, this
                        ' time to recalculate the features rather than delete them.
                        database_B3 = "PARAMETERS p_assessment Text ( 255 ); SELECT * from " & "[Assessment SOLVAVO-Features]" & " where " & "[SEID]" & " = " & CLng(rs_B3.Fields("SEID").Value) & " and [Assessment name] = p_assessment"

                        qd_B3 = db_H.CreateQueryDef("", database_B3)
                        qd_B3.Parameters(0).Value = rs_B.Fields("Assessment name").Value
                        rs_B32 = qd_B3.OpenRecordset()

                        ' SOLVAVO_size is reset for each SOLVAVO row, so it only ever holds the
                        ' sum of that row's own features.
                        SOLVAVO_size = 0

                        If rs_B32.EOF = True Then
                            rs_B32.Close()
                        Else

                            rs_B32.MoveLast()
                            Dim max32 = rs_B32.RecordCount
                            rs_B32.MoveFirst()
                            Dim c32 = 0

                            Do
                                c32 = c32 + 1

                                LID = rs_B32.Fields("LID").Value
                                SOLVAVO_A = rs_B32.Fields("SOLVAVO ID").Value
                                SOLVAVO_unit = get_SOLVAVO_Unit(SOLVAVO_A, current_MSID, 0, current_SOLVAVO_year)
                                Dim fsize
                                Dim psize
                                Dim tsize
                                Dim bsize
                                Dim size
                                ' Each size is read from the land's Data row with that Parameter
                                ' ID. The SOLVAVO's unit then chooses which size is used: unit 1
                                ' takes -4, unit 2 takes -6 and unit 3 takes -7.
                                fsize = get_land_size(LID, -4)
                                psize = get_land_size(LID, -5)
                                tsize = get_land_size(LID, -6)
                                bsize = get_land_size(LID, -7)
                                size = get_land_size(LID, -8)

                                Dim eunit
                                ' Any unit other than 1, 2 or 3 leaves eunit at 0, so the feature
                                ' is calculated from a size of zero. For example, unit 2 on land
                                ' whose -6 size is 3.5 gives an eunit of 3.5.
                                eunit = 0
                                If SOLVAVO_unit = 1 Then
                                    eunit = fsize
                                End If
                                If SOLVAVO_unit = 2 Then
                                    eunit = tsize
                                End If
                                If SOLVAVO_unit = 3 Then
                                    eunit = bsize
                                End If

                                Dim calc
                                Dim SOLVAVO_size_C


                                ' The chosen land measure is turned into the feature's SOLVAVO
                                ' size, using the current MSID, this SOLVAVO ID and the current
                                ' year.
                                calc = calc_SOLVAVO_CW(eunit, current_MSID, SOLVAVO_A, 1, current_SOLVAVO_year)


                                ' Each feature is rounded to one decimal before it is stored and
                                ' summed, so the SOLVAVO total always equals the sum of its stored
                                ' feature sizes. Math.Round rounds halves to even, so 0.25 becomes
                                ' 0.2.
                                SOLVAVO_size_C = Math.Round(calc, 1)

                                rs_B32.Edit()
                                rs_B32.Fields("SOLVAVO Size").Value = SOLVAVO_size_C
                                rs_B32.Update()

                                ' For example, two features rounded to 1.2 and 2.1 give a SOLVAVO
                                ' Size of 3.3 on the row.
                                SOLVAVO_size = SOLVAVO_size + SOLVAVO_size_C

                                If c32 = max32 Then
                                    Exit Do
                                Else
                                    rs_B32.MoveNext()
                                End If
                            Loop
                            rs_B32.Close()

                            ' A SOLVAVO row with no feature rows never reaches this point, so it
                            ' keeps its stored SOLVAVO Size and adds nothing to achieved.
                            rs_B3.Edit()
                            rs_B3.Fields("SOLVAVO Size").Value = SOLVAVO_size
                            rs_B3.Update()

                            achieved = achieved + SOLVAVO_size
                        End If

                        If c3 = max3 Then
                            Exit Do
                        Else
                            rs_B3.MoveNext()
                        End If
                    Loop

                    ' Achieved is written only when the assessment has at least one SOLVAVO row; an
                    ' assessment with none keeps its stored Achieved value.
                    rs_B3.Close()

                    rs_B.Edit()
                    rs_B.Fields("Achieved").Value = achieved
                    rs_B.Update()

                End If

                If c = max Then
                    Exit Do
                Else
                    rs_B.MoveNext()
                End If
            Loop

            rs_B.Close()

        End If


        ' Runs after every assessment has been recalculated and the assessment recordset has been
        ' closed, but while db_H is still open.
        Call set_SOLVAVO_data_version_for_assessments(sfile)

        rs_B = Nothing
        rs_B3 = Nothing
        rs_B32 = Nothing

        db_H.Close()
        db_H = Nothing
    End Sub

    ''' <summary>
    ''' Returns 100 minus the percentage of the total unweighted area that the land linked to
    ''' feature FID takes up. A feature with no -3 rows, or a total area of zero, scores 100.
    ''' </summary>
    Function get_feature_diversity_index(ByVal FID) As Double
        Dim index As Double
        Dim database_Y As String

        index = 0

        Dim dbe_Y As New DAO.DBEngine
        Dim db_Y As DAO.Database

        db_Y = dbe_Y.OpenDatabase(current_fmdb)

        database_Y = "SELECT * from " & "[Data]" & " where " & "[Parameter ID] = -3" & " and " & "[Value ID] = " & CLng(FID)

        Dim rs_Y As DAO.Recordset

        rs_Y = db_Y.OpenRecordset(database_Y)
        If rs_Y.EOF = True Then
            rs_Y.Close()
            index = 100
        Else
            rs_Y.MoveLast()
            Dim max = rs_Y.RecordCount
            rs_Y.MoveFirst()
            Dim c = 0
            Dim sum
            sum = 0

            Do
                c = c + 1

                ' Each -3 row for FID adds the unweighted size of its land. A land that appears in
                ' two such rows is counted twice.
                sum = sum + get_unweighted_size(rs_Y.Fields("Land ID").Value)

                If c = max Then
                    Exit Do
                Else
                    rs_Y.MoveNext()
                End If
            Loop
            rs_Y.Close()

            Dim area
            ' The total comes from get_unweighted_size_group(0, 0). For example, a feature sum of
            ' 30 against an area of 120 gives 1 - 0.25 = 0.75, which becomes an index of 75.
            area = get_unweighted_size_group(0, 0)
            Dim percentage

            If area <> 0 Then
                percentage = 1 - (sum / area)
            Else
                percentage = 1
            End If

            index = percentage * 100
        End If

        rs_Y = Nothing
        db_Y.Close()
        db_Y = Nothing

        Return index
    End Function
    ''' <summary>
    ''' Returns True only when a stored TeltaFen arable area exists and differs from arable_area.
    ''' </summary>
    Function has_arable_area_changed()
        has_arable_area_changed = False
        ' With no stored TeltaFen arable area, the area is reported as unchanged.
        If Not IsNothing(TeltaFen_arable_area) Then
            If TeltaFen_arable_area <> arable_area Then
                has_arable_area_changed = True
            End If
        End If
    End Function
    ''' <summary>
    ''' Works in two stages. First it compares the file's stored mode with TeltaFen_Mode and may let
    ''' the user take over the file's mode. Then it scans the land and returns True as soon as one
    ''' checked land's version or mode markers are missing or out of date. Land with no -3 rows, or
    ''' with no positive size among -4 to -8, is not checked.
    ''' </summary>
    Function has_database_been_updated()
        Dim has_changed

        has_changed = False

        Dim dbe_D As New DAO.DBEngine
        Dim db_D As DAO.Database

        db_D = dbe_D.OpenDatabase(current_fmdb)

        Dim database_D As String

        database_D = "SELECT * from [Data] where [Parameter ID] = -101"
        Dim r_D As DAO.Recordset
        Dim f_D

        r_D = db_D.OpenRecordset(database_D)
        If r_D.EOF = True Then

        Else

            r_D.MoveFirst()

            f_D = r_D.Fields("Value").Value

            r_D.Close()

            ' A file stored under mode 1 (SOLVAVO and TeltaFen) never prompts. Only the first -101 row
            ' is read.
            If f_D <> 1 Then
                If f_D <> TeltaFen_Mode Then
                    Dim msg As String
                    msg = ""
                    ' Modes: 0 is SOLVAVO only, 1 is SOLVAVO and TeltaFen, 2 is TeltaFen only.
                    If f_D = 0 Then
                        msg = "SOLVAVO only"
                    End If
                    If f_D = 1 Then
                        msg = "SOLVAVO and TeltaFen"
                    End If
                    If f_D = 2 Then
                        msg = "TeltaFen only"
                    End If

                    Dim msg2 As String
                    msg2 = ""
                    If TeltaFen_Mode = 0 Then
                        msg2 = "SOLVAVO only"
                    End If
                    If TeltaFen_Mode = 1 Then
                        msg2 = "SOLVAVO and TeltaFen"
                    End If
                    If TeltaFen_Mode = 2 Then
                        msg2 = "TeltaFen only"
                    End If
                    Dim answer = MsgBox("The impact assessment mode used for this file (" & msg & ") is different to the current mode (" & msg2 & ")." & vbNewLine & vbNewLine & "Would you like to switch the impact assessment mode to: " & msg & " now?" & vbNewLine & vbNewLine & "(note: keeping the current mode (" & msg2 & ") will require recalculating all the impacts in the file, which could take a few mins)", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Impact assessment mode")
                    ' Yes adopts the file's mode. No leaves TeltaFen_Mode as it is, so any land
                    ' row that reaches the mode check below with that other stored mode makes the
                    ' function return True.
                    If answer = vbYes Then
                        TeltaFen_Mode = f_D
                    End If
                End If
            End If
        End If

        Dim database_D3 As String

        database_D = "SELECT * from [Land]"
        Dim r_D2 As DAO.Recordset
        Dim r_D3 As DAO.Recordset
        Dim LID
        Dim db_v3
        Dim max_land
        Dim c_land
        r_D2 = db_D.OpenRecordset(database_D)
        If r_D2.EOF = True Then
            r_D2.Close()
        Else
            r_D2.MoveLast()
            max_land = r_D2.RecordCount
            r_D2.MoveFirst()
            c_land = 0

            Do
                c_land = c_land + 1
                LID = r_D2.Fields("Land ID").Value

                ' Only land that has at least one -3 row is checked. Other land goes straight to
                ' the next row.
                database_D3 = "SELECT * from [Data] where [Land ID] = " & CLng(LID) & " and [Parameter ID] = -3"

                r_D3 = db_D.OpenRecordset(database_D3)
                If r_D3.EOF = True Then
                    r_D3.Close()
                Else

                    r_D3.Close()

                    database_D3 = "SELECT * from [Data] where [Land ID] = " & CLng(LID) & " and ([Parameter ID] <= -4 and [Parameter ID] >= -8)"
                    r_D3 = db_D.OpenRecordset(database_D3)
                    If r_D3.EOF = True Then
                        r_D3.Close()
                    Else

                        r_D3.MoveLast()
                        Dim max3 = r_D3.RecordCount
                        r_D3.MoveFirst()
                        Dim c3 = 0
                        Dim value
                        Dim sizechk
                        sizechk = 0
                        ' A land is checked only if at least one of its -4 to -8 values is above
                        ' zero. Null values count as 0, so land whose sizes are all null, zero or
                        ' negative is passed over.
                        Do
                            c3 = c3 + 1

                            If IsDBNull(r_D3.Fields("Value").Value) Then
                                value = 0
                            Else
                                value = CDbl(r_D3.Fields("Value").Value)
                            End If


                            If value > 0 Then
                                sizechk = 1
                            End If

                            If c3 = max3 Then
                                Exit Do
                            Else
                                r_D3.MoveNext()
                            End If
                        Loop
                        r_D3.Close()

                        If sizechk = 0 Then
                            GoTo land_loop_next
                        End If

                        ' A checked land with no -100 row marks the file as changed. Every early
                        ' exit closes the land recordset r_D2 first and then jumps to the shared
                        ' cleanup at Skip.
                        database_D3 = "SELECT * from [Data] where [Land ID] = " & CLng(LID) & " and [Parameter ID] = " & "-100"
                        r_D3 = db_D.OpenRecordset(database_D3)
                        If r_D3.EOF = True Then
                            r_D3.Close()
                            has_changed = True
                            r_D2.Close()
                            GoTo Skip
                        End If

                        Dim db_v9 As Date

' From here, On Error Resume Next stays in force for the rest of the function. Any failing read or
' Date conversion after this point is passed over instead of being raised.
On Error Resume Next
                        db_v9 = r_D3.Fields("Value").Value

                        r_D3.Close()
                        Dim v_v9 As Date

                        v_v9 = impactdb_version

                        ' The stored -100 value must equal impactdb_version exactly, or the file
                        ' counts as changed.
                        If v_v9 <> db_v9 Then
                            has_changed = True
                            r_D2.Close()
                            GoTo Skip
                        End If


                        ' A checked land with no -101 mode row also marks the file as changed.
                        database_D3 = "SELECT * from [Data] where [Land ID] = " & CLng(LID) & " and [Parameter ID] = -101"

                        r_D3 = db_D.OpenRecordset(database_D3)
                        If r_D3.EOF = True Then
                            has_changed = True
                            r_D3.Close()
                            r_D2.Close()
                            GoTo Skip
                        End If

                        db_v3 = r_D3.Fields("Value").Value

                        r_D3.Close()
                        ' A land row stored under mode 1 (SOLVAVO and TeltaFen) counts as current for
                        ' any mode. Any other mismatch marks the file as out of date.
                        If db_v3 <> TeltaFen_Mode Then
                            If db_v3 = 1 Then
                                GoTo land_loop_next
                            Else
                                has_changed = True
                                r_D2.Close()
                                GoTo Skip
                            End If
                        Else
                            ' The TeltaFen version (-200) is compared only when the stored mode
                            ' matches and includes TeltaFen.
                            If TeltaFen_Mode > 0 Then

                                database_D3 = "SELECT * from [Data] where [Land ID] = " & CLng(LID) & " and [Parameter ID] = -200"

                                r_D3 = db_D.OpenRecordset(database_D3)
                                If r_D3.EOF = True Then
                                    has_changed = True
                                    r_D3.Close()
                                    r_D2.Close()
                                    GoTo Skip
                                End If

                                Dim db_v32 As Date

On Error Resume Next
                                db_v32 = r_D3.Fields("Value").Value

                                r_D3.Close()
                                Dim v_v As Date

                                v_v = QuESSAdb_version

                                ' The stored -200 value must equal QuESSAdb_version.
                                If v_v <> db_v32 Then
                                    has_changed = True
                                    r_D2.Close()
                                    GoTo Skip
                                End If
                            End If
                        End If

                    End If

                End If
' Reached both after a land passes every check and when it is skipped early, so the count-based
' loop moves on one land at a time.
land_loop_next:
                If c_land = max_land Then
                    Exit Do
                Else
                    r_D2.MoveNext()
                End If
            Loop

            r_D2.Close()

        End If
Skip:
        ' Both the early exits and the normal end of the scan come here, so the database is always
        ' closed before the result is returned.
        r_D2 = Nothing
        r_D3 = Nothing
        db_D.Close()
        db_D = Nothing
        Return has_changed

    End Function
    ''' <summary>
    ''' Checks for changes using version parts stored in the Settings table instead of per-land Data
    ''' rows. With no matching setting the file counts as unchanged. Otherwise it returns True when
    ''' the stored date differs from impactdb_version.
    ''' </summary>
    Function has_database_been_updated_old()
        Dim has_changed

        has_changed = False

        Dim dbe_D As New DAO.DBEngine
        Dim db_D As DAO.Database

        db_D = dbe_D.OpenDatabase(current_fmdb)

        Dim database_D As String

        ' In Access SQL through DAO, * is the LIKE wildcard, so this matches any setting name that
        ' contains "Database version".
        database_D = "SELECT * from " & "[Settings] where [Setting] like '*Database version*'"

        Dim r_D As DAO.Recordset

        r_D = db_D.OpenRecordset(database_D)
        If r_D.EOF = True Then
            r_D.Close()
            has_changed = False
        Else
            r_D.Close()

            ' These three reads do not check for EOF, so the day, month and year rows must all
            ' exist once any version setting has been found.
            database_D = "SELECT * from " & "[Settings] where [Setting] = 'Database version day'"
            r_D = db_D.OpenRecordset(database_D)
            Dim db_v_d
            db_v_d = r_D.Fields("Value").Value
            r_D.Close()

            database_D = "SELECT * from " & "[Settings] where [Setting] = 'Database version month'"
            r_D = db_D.OpenRecordset(database_D)
            Dim db_v_m
            db_v_m = r_D.Fields("Value").Value
            r_D.Close()

            database_D = "SELECT * from " & "[Settings] where [Setting] = 'Database version year'"
            r_D = db_D.OpenRecordset(database_D)
            Dim db_v_y
            db_v_y = r_D.Fields("Value").Value
            r_D.Close()

            Dim V_D As Date
            V_D = impactdb_version

            Dim db_v As String
            ' The Settings parts are joined in day/month/year order, and the Date below is built
            ' from the year, month and day parts directly.
            db_v = db_v_d & "/" & db_v_m & "/" & db_v_y

            Dim db_v2 As Date
            ' CInt converts each stored part before DateSerial builds the date, so the parts must
            ' be numeric. The resulting Date is compared as a whole with impactdb_version.
            db_v2 = DateSerial(CInt(db_v_y), CInt(db_v_m), CInt(db_v_d))

            If db_v2 = V_D Then
                has_changed = False
            Else
                has_changed = True
            End If
        End If

        r_D = Nothing

        db_D.Close()
        db_D = Nothing
        Return has_changed

    End Function


End Module
