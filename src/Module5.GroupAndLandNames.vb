''' <summary>
''' Provides lookups and edits over the database file named by current_fmdb: it maps group, land,
''' ranking and assessment IDs to names and back, renames land and groups, sets a group's level and
''' parent, moves land between groups, and deletes a land feature along with its dependent rows.
''' Each routine opens its own DBEngine and database, builds a SQL string, works through one or more
''' DAO recordsets and closes everything before returning, so no recordset or connection is shared
''' between calls. Numeric IDs are concatenated into the SQL unquoted, while names have single
''' quotes doubled before being embedded as string literals.
''' </summary>
Module Module5

    ' Returns the group name for the given group id
    Function get_group_name(ByVal GID)
        get_group_name = ""
        Dim dbE As New DAO.DBEngine
        Dim db As DAO.Database
        Dim szSQL As String
        Dim rs As DAO.Recordset
        db = dbE.OpenDatabase(current_fmdb)
        ' There is no EOF check before the field is read, so the caller must pass a Group ID that
        ' exists.
        szSQL = "SELECT * from [Groups] where [Group ID] = " & GID
        rs = db.OpenRecordset(szSQL)
        get_group_name = rs.Fields("Group name").Value
        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing

    End Function

    ' Returns the ID of the given group
    Function get_group_ID_from_name(ByVal gname)
        ' An empty string means no group has that name, so callers must test for "" rather than
        ' for a numeric ID.
        get_group_ID_from_name = ""
        Dim dbE As New DAO.DBEngine
        Dim db As DAO.Database
        Dim szSQL As String
        Dim rs As DAO.Recordset
        db = dbE.OpenDatabase(current_fmdb)
        ' Doubling quotes keeps the literal valid, e.g. O'Neil is sent as 'O''Neil'; if several
        ' groups share the name, the first row returned supplies the ID.
        szSQL = "SELECT * from [Groups] where [Group name] = '" & Replace(gname, "'", "''") & "'"
        rs = db.OpenRecordset(szSQL)
        If Not rs.EOF Then get_group_ID_from_name = rs.Fields("Group ID").Value
        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing

    End Function

    ' Returns the land name for the given land ID
    Function get_land_name(ByVal LID)
        get_land_name = ""
        ' A Nothing ID returns "" before any database is opened; a non-matching ID still needs an
        ' existing row, since the field read below is not guarded by EOF.
        If IsNothing(LID) Then Exit Function
        Dim dbE As New DAO.DBEngine
        Dim db As DAO.Database
        Dim szSQL As String
        Dim rs As DAO.Recordset
        db = dbE.OpenDatabase(current_fmdb)
        szSQL = "SELECT * from [Land] where [Land ID] = " & LID
        rs = db.OpenRecordset(szSQL)
        get_land_name = rs.Fields("Land name").Value
        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing

    End Function

    ' Returns the ID of the given land name
    Function get_land_ID_from_name(ByVal Lname)
        get_land_ID_from_name = ""
        ' A Nothing name returns "" without touching the database, and an unknown name also
        ' returns "".
        If IsNothing(Lname) Then Exit Function
        Dim dbE As New DAO.DBEngine
        Dim db As DAO.Database
        Dim szSQL As String
        Dim rs As DAO.Recordset
        db = dbE.OpenDatabase(current_fmdb)
        szSQL = "SELECT * from [Land] where [Land name] = '" & Replace(Lname, "'", "''") & "'"
        rs = db.OpenRecordset(szSQL)
        If Not rs.EOF Then get_land_ID_from_name = rs.Fields("Land ID").Value
        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing

    End Function

    ' Returns the ID of the given ranking name
    Function get_rank_ID_from_name(ByVal aname)
        ' Unlike the group and land lookups, the not-found value here is 0, not "".
        get_rank_ID_from_name = 0
        Dim dbE As New DAO.DBEngine
        Dim db As DAO.Database
        Dim szSQL As String
        Dim rs As DAO.Recordset
        db = dbE.OpenDatabase(current_fmdb)
        szSQL = "SELECT * from [Ranking List] where [Ranking name] = '" & Replace(aname, "'", "''") & "'"
        rs = db.OpenRecordset(szSQL)
        If Not rs.EOF Then get_rank_ID_from_name = rs.Fields("RID").Value
        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing

    End Function

    ' Returns the ID of the given assessment name
    Function get_assess_ID_from_name(ByVal aname)
        ' 0 is the not-found result, and get_assess_name treats 0 as meaning no assessment.
        get_assess_ID_from_name = 0
        Dim dbE As New DAO.DBEngine
        Dim db As DAO.Database
        Dim szSQL As String
        Dim rs As DAO.Recordset
        db = dbE.OpenDatabase(current_fmdb)
        szSQL = "SELECT * from [Assessments] where [Assessment name] = '" & Replace(aname, "'", "''") & "'"
        rs = db.OpenRecordset(szSQL)
        If rs.EOF Then
            get_assess_ID_from_name = 0
        Else
            get_assess_ID_from_name = rs.Fields("Assessment ID").Value
        End If
        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing

    End Function

    ' Returns the name of the given Assessment
    Function get_assess_name(ByVal AID)
        get_assess_name = ""
        ' An ID of 0 is answered with "" and no query; any other ID must exist in Assessments.
        If AID = 0 Then Exit Function
        Dim dbE As New DAO.DBEngine
        Dim db As DAO.Database
        Dim szSQL As String
        Dim rs As DAO.Recordset
        db = dbE.OpenDatabase(current_fmdb)
        szSQL = "SELECT * from [Assessments] where [Assessment ID] = " & AID
        rs = db.OpenRecordset(szSQL)
        get_assess_name = rs.Fields("Assessment name").Value
        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing

    End Function

    ' Replaces the land name with the input name
    Function save_land_name(ByVal LID, ByVal oldname, ByVal newname)
        ' The escaped copy is used only inside the duplicate-check SQL; the unescaped newname is
        ' what gets stored in the field.
        Dim cname As String = Replace(newname, "'", "''")
        Dim dbE As New DAO.DBEngine
        Dim db As DAO.Database
        Dim szSQL As String
        Dim rs As DAO.Recordset
        db = dbE.OpenDatabase(current_fmdb)
        ' Collects every Land row already carrying the requested name, so a clash with another
        ' feature can be detected before writing.
        szSQL = "SELECT * from [Land] where [Land name] = '" & cname & "'"
        rs = db.OpenRecordset(szSQL)
        If rs.EOF Then
            rs.Close()
        Else
            ' A DAO recordset's RecordCount only covers rows visited so far, so the cursor is
            ' moved to the end before counting and then back to the start.
            rs.MoveLast()
            Dim l = rs.RecordCount
            rs.MoveFirst()
            For i = 1 To l
                ' Any same-named row with a different ID rejects the rename with -1 and writes
                ' nothing; e.g. renaming land 5 to North when land 8 is already North returns -1,
                ' while renaming land 5 to its own current name passes.
                If rs.Fields("Land ID").Value <> LID Then
                    save_land_name = -1
                    GoTo quit7
                End If
                rs.MoveNext()
            Next i
            rs.Close()
            rs = Nothing
        End If
        ' Reached only when no other land uses the name; the row for LID must exist, since Edit is
        ' called without an EOF check.
        szSQL = "SELECT * from [Land] where [Land ID] = " & LID
        rs = db.OpenRecordset(szSQL)
        rs.Edit()
        rs.Fields("Land name").Value = newname
        rs.Update()
        ' 1 signals the name was written; callers distinguish it from -1 for a duplicate.
        save_land_name = 1

' Both the success path and the duplicate jump arrive with rs open, so the shared cleanup can
' close it.
quit7:

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing

    End Function

    ' Replaces the group name with the input name
    Function save_group_name(ByVal GID, ByVal oldname, ByVal newname)
        ' Mirrors save_land_name for the Groups table: -1 when another Group ID already has the
        ' name, 1 after the row for GID is updated.
        Dim cname As String = Replace(newname, "'", "''")
        Dim dbE As New DAO.DBEngine
        Dim db As DAO.Database
        Dim szSQL As String
        Dim rs As DAO.Recordset
        db = dbE.OpenDatabase(current_fmdb)
        szSQL = "SELECT * from [Groups] where [Group name] = '" & cname & "'"
        rs = db.OpenRecordset(szSQL)
        If rs.EOF Then
            rs.Close()
        Else
            rs.MoveLast()
            Dim l = rs.RecordCount
            rs.MoveFirst()
            For i = 1 To l
                If rs.Fields("Group ID").Value <> GID Then
                    save_group_name = -1
                    GoTo quit4
                End If
                rs.MoveNext()
            Next i
            rs.Close()
            rs = Nothing
        End If
        szSQL = "SELECT * from [Groups] where [Group ID] = " & GID
        rs = db.OpenRecordset(szSQL)
        rs.Edit()
        rs.Fields("Group name").Value = newname
        rs.Update()
        save_group_name = 1

quit4:
        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing

    End Function

    ' Saves the level and the parent of the group
    Sub save_group_level(ByVal GID, ByVal level, ByVal parentID)

        Dim dbE As New DAO.DBEngine
        Dim db As DAO.Database
        Dim szSQL As String
        Dim rs As DAO.Recordset
        db = dbE.OpenDatabase(current_fmdb)
        ' Overwrites Level and Parent ID on the existing row for GID with no validation of either
        ' value.
        szSQL = "SELECT * from [Groups] where [Group ID] = " & GID
        rs = db.OpenRecordset(szSQL)
        rs.Edit()
        rs.Fields("Level").Value = level
        rs.Fields("Parent ID").Value = parentID
        rs.Update()

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing

    End Sub

    ' Change the land group
    Sub change_group(ByVal LID, ByVal GID)

        Dim dbE As New DAO.DBEngine
        Dim db As DAO.Database
        Dim szSQL As String
        Dim rs As DAO.Recordset
        db = dbE.OpenDatabase(current_fmdb)
        ' Reassigns the land to GID by rewriting its Group ID only; unlike delete_land, no group
        ' aggregation is rerun here.
        szSQL = "SELECT * from [Land] where [Land ID] = " & LID
        rs = db.OpenRecordset(szSQL)
        rs.Edit()
        rs.Fields("Group ID").Value = GID
        rs.Update()
        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing

    End Sub

    ''' <summary>
    ''' Deletes a land feature and every row keyed on its ID across the assessment, data and impact
    ''' tables, then re-aggregates group impacts; returns False if the user declines at the prompt
    ''' and True once everything is removed.
    ''' </summary>
    Function delete_land(ByVal LID) As Boolean

        ' Check if in an assessment
        Dim result, gid, x, lc
        delete_land = False
        Dim dbE As New DAO.DBEngine
        Dim db As DAO.Database
        Dim szSQL As String
        Dim rs As DAO.Recordset
        db = dbE.OpenDatabase(current_fmdb)
        ' This recordset serves twice: finding any rows triggers the confirmation prompt, and the
        ' same still-open recordset is emptied further down.
        szSQL = "SELECT * from [Assessment SOLVAVO-Features] where [LID] = " & LID
        rs = db.OpenRecordset(szSQL)
        If rs.EOF = False Then
            result = MsgBox("This feature is included in one or more assessments. Deleting the feature will delete it from the assessment. Do you want to proceed?", MsgBoxStyle.OkCancel + MsgBoxStyle.Critical + MsgBoxStyle.AbortRetryIgnore, "Delete feature")
            ' Cancel or No abandons the deletion with nothing changed and returns False.
            If result = vbCancel Or result = vbNo Then
                rs.Close()
                delete_land = False
                GoTo quit6
            End If
        End If
        ' Called before any rows are deleted, with mode 2 and the land's ID.
        update_assessment_data(LID, 2)
        ' The group is looked up now because the Land row is deleted below, and this ID is still
        ' needed for the group re-aggregation afterwards.
        gid = get_group_land_is_in(LID)

        ' Delete all instances of the land

        If rs.EOF = False Then       ' Assessments
            ' The loop deletes exactly the counted rows; with 3 matching rows, lc is 3 and the
            ' loop exits after the third Delete and MoveNext.
            rs.MoveLast()
            lc = rs.RecordCount
            rs.MoveFirst()
            x = 0
            Do
                x = x + 1
                rs.Delete()
                rs.MoveNext()
                If x = lc Then Exit Do
            Loop
        End If
        rs.Close()

        ' The Data table keys land on [Land ID], whereas the assessment and impact tables use
        ' [LID].
        szSQL = "SELECT * from [Data] where [Land ID] = " & LID
        rs = db.OpenRecordset(szSQL)
        If rs.EOF = False Then       ' Data
            rs.MoveLast()
            lc = rs.RecordCount
            rs.MoveFirst()
            x = 0
            Do
                x = x + 1
                rs.Delete()
                rs.MoveNext()
                If x = lc Then Exit Do
            Loop
        End If
        rs.Close()

        szSQL = "SELECT * from [Impact] where [LID] = " & LID
        rs = db.OpenRecordset(szSQL)
        If rs.EOF = False Then       ' Impact
            rs.MoveLast()
            lc = rs.RecordCount
            rs.MoveFirst()
            x = 0
            Do
                x = x + 1
                rs.Delete()
                rs.MoveNext()
                If x = lc Then Exit Do
            Loop
        End If
        rs.Close()

        szSQL = "SELECT * from [Impact (aggregated)] where [LID] = " & LID
        rs = db.OpenRecordset(szSQL)
        If rs.EOF = False Then       ' Impact (aggregated)
            rs.MoveLast()
            lc = rs.RecordCount
            rs.MoveFirst()
            x = 0
            Do
                x = x + 1
                rs.Delete()
                rs.MoveNext()
                If x = lc Then Exit Do
            Loop
        End If
        rs.Close()

        szSQL = "SELECT * from [TeltaFen Impact] where [LID] = " & LID
        rs = db.OpenRecordset(szSQL)
        If rs.EOF = False Then       ' TeltaFen Impact
            rs.MoveLast()
            lc = rs.RecordCount
            rs.MoveFirst()
            x = 0
            Do
                x = x + 1
                rs.Delete()
                rs.MoveNext()
                If x = lc Then Exit Do
            Loop
        End If
        rs.Close()

        szSQL = "SELECT * from [Land] where [Land ID] = " & LID
        rs = db.OpenRecordset(szSQL)
        ' The Land row itself is removed only after all dependent rows, and it must exist, since
        ' Delete is called without an EOF check.
        rs.Delete()
        rs.Close()

        ' Update group EFAs

        aggregate_impacts_into_groups(gid, 0)

        ' Update ultimate group EFAs

        aggregate_impacts_into_groups(0, 0)

        ' True is set only after every table has been cleared and both the group and top-level
        ' aggregations have run.
        delete_land = True

' The cancel path arrives with rs already closed, so this cleanup only releases the references and
' closes the database.
quit6:
        rs = Nothing
        db.Close()
        db = Nothing

    End Function

End Module
