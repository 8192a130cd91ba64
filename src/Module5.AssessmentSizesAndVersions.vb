' Derives assessment sizes and reads or maintains assessment records, version values and the MSID
' setting, each routine opening its own DAO engine and database and closing it before returning.
' Most routines work on the database at Module1.current_fmdb, while get_version and the SOLVAVO
' data version routines take a file path instead. Sizes build upward: get_unweighted_size turns
' one land record's [Data] parameter rows into a size, get_out_of_production_size adds those sizes
' over an assessment's feature rows for one SEID, and get_total_unweighted_size_for_SOLVAVO adds a
' stored Area, Length or Number column instead. Module1.current_fmdb, current_assessment,
' current_MSID and current_SOLVAVO_year are read as shared state, so they must be set before these
' routines are called.
Partial Module Module5

    ''' <summary>
    ''' Scans every [Data] row for the land ID, keeping the last non-null value of parameter -3
    ''' (from Value ID) and of -4 to -7 (from Value), then picks a size. A non-zero -4 value wins.
    ''' Otherwise, in TeltaFen mode, number times length is used when both are non-zero. Failing
    ''' that, an element found from the -3 feature ID is passed to calc_SOLVAVO_CW. No rows gives 0.
    ''' </summary>
    Function get_unweighted_size(ByVal LID)
        Dim dbs As DAO.Database
        Dim dbe As DAO.DBEngine
        dbe = New DAO.DBEngine
        dbs = dbe.OpenDatabase(Module1.current_fmdb, False, False)
        Dim sqs As String
        Dim rst As DAO.Recordset
        Dim i
        Dim ntotal As Integer
        Dim total = 0
        Dim find_value_ID
        Dim area_value, stratum_area_value
        Dim stratum_length_value
        Dim stratum_number_value
        Dim locate_val
        stratum_length_value = Nothing
        stratum_number_value = Nothing
        locate_val = Nothing
        find_value_ID = Nothing
        area_value = Nothing
        stratum_area_value = Nothing
        ' The land ID is joined into the SQL unquoted, so it has to be a numeric value.
        sqs = "SELECT * from [Data] where [Land ID] = " & LID
        rst = dbs.OpenRecordset(sqs)
        If rst.EOF = True Then 'no data found
            rst.Close()
            total = 0
            GoTo 1
        End If
        ' DAO reports a full RecordCount only after the last row has been visited; the loop then
        ' counts rows against ntotal instead of testing EOF.
        rst.MoveLast()
        ntotal = rst.RecordCount 'get record count
        rst.MoveFirst() 'Reset pointer back to first record
        i = 0
        Do While True
            i = i + 1
            ' If a parameter appears on more than one row, the later row overwrites the earlier
            ' value.
            If rst.Fields("Parameter ID").Value = -3 Then 'there is a feature ID, so there was false cluster
                If Not IsDBNull(rst.Fields("Value ID").Value) Then find_value_ID = rst.Fields("Value ID").Value
            End If
            If rst.Fields("Parameter ID").Value = -4 Then
                If Not IsDBNull(rst.Fields("Value").Value) Then stratum_area_value = rst.Fields("Value").Value
            End If
            If rst.Fields("Parameter ID").Value = -5 Then
                If Not IsDBNull(rst.Fields("Value").Value) Then stratum_length_value = rst.Fields("Value").Value
            End If
            If rst.Fields("Parameter ID").Value = -6 Then
                If Not IsDBNull(rst.Fields("Value").Value) Then stratum_number_value = rst.Fields("Value").Value
            End If
            If rst.Fields("Parameter ID").Value = -7 Then
                If Not IsDBNull(rst.Fields("Value").Value) Then area_value = rst.Fields("Value").Value
            End If
            If i = ntotal Then Exit Do
            rst.MoveNext()
        Loop
        rst.Close()
        ' With no -3 row, or with a Value ID of -1, no branch assigns total, so the size stays at
        ' its starting 0.
        If IsNothing(find_value_ID) Then
        ElseIf find_value_ID = -1 Then
            'natural
            'size
        ElseIf IsNothing(stratum_area_value) Or stratum_area_value = 0 Then
            'old data structure
            If TeltaFen_Mode > 0 Then
                'try for "new" area etc
                If IsNothing(stratum_number_value) = False And stratum_number_value <> 0 Then
                    If IsNothing(stratum_length_value) = False And stratum_length_value <> 0 Then
                        ' Only when TeltaFen_Mode > 0 and both number and length are non-zero, e.g.
                        ' 4 * 2.5 gives 10. This skips the calc_SOLVAVO_CW path below.
                        total = stratum_number_value * stratum_length_value 'calculate value as Stratum Number * Stratum Length
                        GoTo 1
                    End If
                End If
            End If
            ' The value handed to calc_SOLVAVO_CW prefers number, then length, then area, skipping
            ' zeros. For example, number 0 and length 3.2 give 3.2. If all three are missing or
            ' zero, locate_val is still Nothing when it is passed on.
            If IsNothing(stratum_number_value) = False And stratum_number_value <> 0 Then
                locate_val = stratum_number_value
            ElseIf IsNothing(stratum_length_value) = False And stratum_length_value <> 0 Then
                locate_val = stratum_length_value
            ElseIf IsNothing(area_value) = False And area_value <> 0 Then
                'zero should not be in any of the above but just to be sure
                locate_val = area_value
            Else
                'check if this option is valid
                'a set of Number = 0 or a set of Length = 0 or a set of Number = 0 Length = 0
                'e.g. pictures of saddle wood in Australia
            End If
            Dim temp_SOLVAVO_selection As Object
            ' The element is looked up from the current MSID, the -3 feature ID and the current
            ' SOLVAVO year; a Nothing result makes the size 0.
            temp_SOLVAVO_selection = get_element_ID_from_feature_ID(Module1.current_MSID, find_value_ID, Module1.current_SOLVAVO_year)
            If temp_SOLVAVO_selection = Nothing Then
                total = 0
            Else
                total = calc_SOLVAVO_CW(locate_val, 0, temp_SOLVAVO_selection, 2, Module1.current_SOLVAVO_year)
            End If
        Else
            ' A non-zero stratum area overrides everything else. For example, a -4 value of 12.5
            ' returns 12.5 even when number and length rows are present.
            total = stratum_area_value
        End If
1:
        ' The label is reached from the empty-recordset exit and from the TeltaFen shortcut, and
        ' the database is closed on every path.
        get_unweighted_size = total
        rst = Nothing
        dbs.Close()
        dbs = Nothing
    End Function

    ''' <summary>
    ''' Adds one column over the assessment's feature rows for this SEID, chosen from the SOLVAVO
    ''' unit of EID: 1 reads Area, 2 reads Length and 3 reads Number. The unit is fetched again on
    ''' each row with the same arguments, so every row reads the same column. Null cells add
    ''' nothing, so Length values 2, null and 3 sum to 5.
    ''' </summary>
    Function get_total_unweighted_size_for_SOLVAVO(ByVal SEID, ByVal EID, ByVal solvavo_year)
        Dim dbs As DAO.Database
        Dim dbe As DAO.DBEngine
        dbe = New DAO.DBEngine
        dbs = dbe.OpenDatabase(Module1.current_fmdb, False, False)
        Dim sqs As String
        Dim rst As DAO.Recordset
        Dim i, ntotal As Integer
        Dim s
        Dim total
        Dim fname As String
        get_total_unweighted_size_for_SOLVAVO = 0
        ' Apostrophes are doubled so the assessment name can sit inside the quoted SQL literal.
        fname = Replace(Module1.current_assessment, "'", "''")
        sqs = "SELECT * from [Assessment SOLVAVO-Features] where [Assessment name] = '" & fname & "' and [SEID] = " & SEID
        rst = dbs.OpenRecordset(sqs)
        If rst.EOF = True Then 'no data found
            rst.Close()
            get_total_unweighted_size_for_SOLVAVO = 0
            GoTo 1
        End If
        rst.MoveLast()
        ntotal = rst.RecordCount 'get record count
        rst.MoveFirst() 'Reset pointer back to first record
        i = 0
        Dim ltype As Object
        total = 0
        Do While True
            i = i + 1
            s = ""
            ltype = get_SOLVAVO_Unit(EID, Module1.current_MSID, 0, solvavo_year)
            If ltype = 1 Then s = "Area"
            If ltype = 2 Then s = "Length"
            If ltype = 3 Then s = "Number"
            If Not IsDBNull(rst.Fields(s).Value) Then total = total + rst.Fields(s).Value
            If i = ntotal Then Exit Do
            rst.MoveNext()
        Loop
        get_total_unweighted_size_for_SOLVAVO = total
        rst.Close()
1:
        rst = Nothing
        dbs.Close()
        dbs = Nothing
    End Function

    ''' <summary>
    ''' Walks the assessment's feature rows for this SEID. When EID is not 15, it adds
    ''' get_unweighted_size of each row's LID, skipping rows whose feature get_feature_OutProd marks
    ''' "N". Each added row opens the database again through get_unweighted_size.
    ''' </summary>
    Function get_out_of_production_size(ByVal SEID, ByVal EID)
        Dim dbs As DAO.Database
        Dim dbe As DAO.DBEngine
        dbe = New DAO.DBEngine
        dbs = dbe.OpenDatabase(Module1.current_fmdb, False, False)
        Dim sqs As String
        Dim rst As DAO.Recordset
        Dim i, ntotal As Integer
        Dim total
        Dim fname As String
        Dim fid
        Dim mark, inc As Object
        get_out_of_production_size = 0
        fname = Replace(Module1.current_assessment, "'", "''")
        sqs = "SELECT * from [Assessment SOLVAVO-Features] where [Assessment name] = '" & fname & "' and [SEID] = " & SEID
        rst = dbs.OpenRecordset(sqs)
        If rst.EOF = True Then 'no data found
            rst.Close()
            get_out_of_production_size = 0
            GoTo 2
        End If
        rst.MoveLast()
        ntotal = rst.RecordCount 'get record count
        rst.MoveFirst() 'Reset pointer back to first record
        i = 0
        total = 0
        Do While True
            i = i + 1
            fid = rst.Fields("FID").Value
            If EID = 15 Then
                'don't care about feature availability for SOLVAVO 1501 Saddle Wood
                'as don't want to exclude individual pictures
            Else
                mark = get_feature_OutProd(fid)
                ' Jumping to the loop counter leaves a feature marked "N" out of the total.
                If mark = "N" Then GoTo 1
                inc = get_unweighted_size(rst.Fields("LID").Value)
                total = total + inc
            End If
1:
            If i = ntotal Then Exit Do
            rst.MoveNext()
        Loop
        get_out_of_production_size = total
        rst.Close()
2:
        rst = Nothing
        dbs.Close()
        dbs = Nothing
    End Function

    ''' <summary>
    ''' Returns the SEID of the first feature row that links this land ID to the named assessment,
    ''' or 0 when there is none. A non-zero result both says the land is taken and tells which SEID
    ''' holds it.
    ''' </summary>
    Function land_already_used(ByVal LID, ByVal aname)
        Dim dbs As DAO.Database
        Dim dbe As DAO.DBEngine
        dbe = New DAO.DBEngine
        dbs = dbe.OpenDatabase(Module1.current_fmdb, False, False)
        Dim sqs As String
        Dim rst As DAO.Recordset
        Dim s
        land_already_used = False
        s = Replace(aname, "'", "''")
        sqs = "SELECT * from [Assessment SOLVAVO-Features] where [Assessment name] = '" & s & "' and [LID] = " & LID
        rst = dbs.OpenRecordset(sqs)
        If rst.EOF = True Then
            land_already_used = 0
        Else
            land_already_used = rst.Fields("SEID").Value
        End If
        rst.Close()
        rst = Nothing
        dbs.Close()
        dbs = Nothing
    End Function

    ''' <summary>
    ''' Finds the lowest unused SEID in [Assessment EFAs] for the assessment by probing 1, 2, 3 and
    ''' so on, and returns 1 when the assessment has no rows. For example, SEIDs 1, 2 and 4 make the
    ''' probe for 3 miss, so 3 is returned. With SEIDs 1 and 2 it returns 3.
    ''' </summary>
    Function get_SEID(ByVal aname)
        Dim dbs As DAO.Database
        Dim dbe As DAO.DBEngine
        dbe = New DAO.DBEngine
        dbs = dbe.OpenDatabase(Module1.current_fmdb, False, False)
        Dim i, ntotal As Integer
        Dim sqs, sqs1 As String
        Dim rst, rst1 As DAO.Recordset
        Dim s
        get_SEID = 1
        s = Replace(aname, "'", "''")
        sqs = "SELECT * from [Assessment EFAs] where [Assessment name] = '" & s & "'"
        rst = dbs.OpenRecordset(sqs)
        If rst.EOF = True Then
            rst.Close()
        Else
            rst.MoveLast()
            ntotal = rst.RecordCount 'get record count
            rst.MoveFirst() 'Reset pointer back to first record
            i = 0
            Do While True
                i = i + 1
                ' Each probe runs a separate query. The outer recordset only bounds the loop: at
                ' most one more probe than there are rows is needed to find a gap.
                sqs1 = "SELECT * from [Assessment EFAs] where [Assessment name] = '" & s & "' and [SEID] = " & i
                rst1 = dbs.OpenRecordset(sqs1)
                If rst1.EOF = True Then 'get next land ID
                    rst1.Close()
                    get_SEID = i
                    rst.Close()
                    Exit Do
                Else
                    rst1.Close()
                End If
                rst.MoveNext()
            Loop
        End If
        rst1 = Nothing
        rst = Nothing
        dbs.Close()
        dbs = Nothing
    End Function

    ''' <summary>
    ''' Reads the Version field of the first [Version] row in the given file. If the query or field
    ''' read throws, for example because the table is absent, it returns -1. Opening the file is
    ''' outside the Try block, so a failure there still propagates.
    ''' </summary>
    Function get_version(ByVal sfile)
        Dim dbs As DAO.Database
        Dim dbe As DAO.DBEngine
        dbe = New DAO.DBEngine
        dbs = dbe.OpenDatabase(sfile, False, False)
        Dim sqs As String
        Dim rst As DAO.Recordset
        get_version = -1
        Try
            sqs = "SELECT * from [Version]"
            rst = dbs.OpenRecordset(sqs)
            get_version = rst.Fields("Version").Value
            rst.Close()
            rst = Nothing
        Catch ex As Exception
            get_version = -1
        End Try
        dbs.Close()
        dbs = Nothing
    End Function

    ''' <summary>
    ''' Empties [Assessments], [Assessment EFAs] and [Assessment SOLVAVO-Features] in that order,
    ''' deleting the current row and then moving next, once per counted row.
    ''' </summary>
    Sub delete_all_assessment_data()
        Dim dbs As DAO.Database
        Dim dbe As DAO.DBEngine
        dbe = New DAO.DBEngine
        dbs = dbe.OpenDatabase(Module1.current_fmdb, False, False)
        Dim i, ntotal As Integer
        Dim sqs As String
        Dim rst As DAO.Recordset
        sqs = "SELECT * from [Assessments]"
        rst = dbs.OpenRecordset(sqs)
        If rst.EOF = False Then
            rst.MoveLast()
            ntotal = rst.RecordCount 'get record count
            rst.MoveFirst() 'Reset pointer back to first record
            i = 0
            Do While True
                i = i + 1
                rst.Delete()
                If i = ntotal Then Exit Do
                rst.MoveNext()
            Loop
        End If
        rst.Close()
        sqs = "SELECT * from [Assessment EFAs]"
        rst = dbs.OpenRecordset(sqs)
        If rst.EOF = False Then
            rst.MoveLast()
            ntotal = rst.RecordCount 'get record count
            rst.MoveFirst() 'Reset pointer back to first record
            i = 0
            Do While True
                i = i + 1
                rst.Delete()
                If i = ntotal Then Exit Do
                rst.MoveNext()
            Loop
        End If
        rst.Close()
        sqs = "SELECT * from [Assessment SOLVAVO-Features]"
        rst = dbs.OpenRecordset(sqs)
        If rst.EOF = False Then
            rst.MoveLast()
            ntotal = rst.RecordCount 'get record count
            rst.MoveFirst() 'Reset pointer back to first record
            i = 0
            Do While True
                i = i + 1
                rst.Delete()
                If i = ntotal Then Exit Do
                rst.MoveNext()
            Loop
        End If
        rst.Close()
        rst = Nothing
        dbs.Close()
        dbs = Nothing
    End Sub

    ''' <summary>
    ''' True when [Assessments] holds at least one row.
    ''' </summary>
    Function are_there_any_assessments() As Boolean
        Dim dbs As DAO.Database
        Dim dbe As DAO.DBEngine
        dbe = New DAO.DBEngine
        dbs = dbe.OpenDatabase(Module1.current_fmdb, False, False)
        Dim sqs As String
        Dim rst As DAO.Recordset
        sqs = "SELECT * from [Assessments]"
        rst = dbs.OpenRecordset(sqs)
        If rst.EOF = True Then
            are_there_any_assessments = False
        Else
            are_there_any_assessments = True
        End If
        rst.Close()
        rst = Nothing
        dbs.Close()
        dbs = Nothing
    End Function

    ''' <summary>
    ''' Returns True without reading aname or any table, so callers never see a failed check.
    ''' </summary>
    Function assessment_data_check(ByVal aname) As Boolean
        'not currently being used - jst be cautious for incompatible assessments
        Return True
    End Function

    ''' <summary>
    ''' Returns True only when every land row of the assessment has a Size equal to its -2 Value and
    ''' a SOLVAVO ID equal to its -3 Value ID. Rows with a null Land ID are skipped. An assessment
    ''' with no land rows returns False, because the exit jumps past the True assignment.
    ''' </summary>
    Function assessment_data_check_old(ByVal aname) As Boolean
        'Once assessment is started we shouldn't change anything for that database
        'Once assessment is used we shouldn't switch database versions for that database
        'However we catch the user if they load a landuse or field measures that don't match !!!
        Dim dbs As DAO.Database
        Dim dbe As DAO.DBEngine
        dbe = New DAO.DBEngine
        dbs = dbe.OpenDatabase(Module1.current_fmdb, False, False)
        Dim sqs, sqs1 As String
        Dim rst, rst1 As DAO.Recordset
        Dim i, ntotal As Integer
        Dim s, LID
        assessment_data_check_old = False
        s = Replace(aname, "'", "''")
        sqs = "SELECT * from [Assessment Land-SOLVAVO] where [Assessment name] = '" & s & "'"
        rst = dbs.OpenRecordset(sqs)
        If rst.EOF = True Then
            GoTo 2
        End If
        rst.MoveLast()
        ntotal = rst.RecordCount 'get record count
        rst.MoveFirst() 'Reset pointer back to first record
        i = 0
        Do While True
            i = i + 1
            LID = 0
            If IsDBNull(rst.Fields("Land ID").Value) Then GoTo 1
            LID = rst.Fields("Land ID").Value
            sqs1 = "SELECT * from [Data] where [Land ID] = " & LID & " and [Parameter ID] = -2"
            rst1 = dbs.OpenRecordset(sqs1)
            ' For every land row the stored Size must match parameter -2 and the SOLVAVO ID must match
            ' the -3 Value ID. The first mismatch returns False.
            If rst1.Fields("Value").Value <> rst.Fields("Size").Value Then
                assessment_data_check_old = False
                rst1.Close()
                GoTo 2
            End If
            rst1.Close()
            sqs1 = "SELECT * from [Data] where [Land ID] = " & LID & " and [Parameter ID] = -3"
            rst1 = dbs.OpenRecordset(sqs1)
            If rst1.Fields("Value ID").Value <> rst.Fields("SOLVAVO ID").Value Then
                assessment_data_check_old = False
                rst1.Close()
                GoTo 2
            End If
            rst1.Close()
1:
            If i = ntotal Then Exit Do
            rst.MoveNext()
        Loop
        ' Reached only when the loop ends without finding a mismatch.
        assessment_data_check_old = True
2:
        rst.Close()
        rst = Nothing
        dbs.Close()
        dbs = Nothing
    End Function

    ''' <summary>
    ''' Returns the Setting column of the first [Settings] row whose Value equals tp, or Nothing
    ''' when there is no such row. tp is joined into the SQL unquoted, so it must be numeric.
    ''' </summary>
    Function get_SOLVAVO_data_version_for_assessments(ByVal sfile, ByVal tp)
        Dim dbs As DAO.Database
        Dim dbe As DAO.DBEngine
        dbe = New DAO.DBEngine
        dbs = dbe.OpenDatabase(sfile, False, False)
        Dim sqs As String
        Dim rst As DAO.Recordset
        sqs = "SELECT * from [Settings] where [Value] = " & tp
        rst = dbs.OpenRecordset(sqs)
        get_SOLVAVO_data_version_for_assessments = Nothing
        If rst.EOF = True Then
            rst.Close()
            get_SOLVAVO_data_version_for_assessments = Nothing
        Else
            get_SOLVAVO_data_version_for_assessments = rst.Fields("Setting").Value
            rst.Close()
        End If
        rst = Nothing
        dbs.Close()
        dbs = Nothing
    End Function

    Sub set_SOLVAVO_data_version_for_assessments(ByVal sfile)
        Dim dbs As DAO.Database
        Dim dbe As DAO.DBEngine
        dbe = New DAO.DBEngine
        dbs = dbe.OpenDatabase(sfile, False, False)
        Dim sqs As String
        Dim rst As DAO.Recordset
        ' Updates the existing row or adds one. -1999 holds the SOLVAVO database version and -1998 the
        ' SOLVAVO year, and both are read back through get_SOLVAVO_data_version_for_assessments.
        sqs = "SELECT * from [Settings] where [Value] = -1999"
        rst = dbs.OpenRecordset(sqs)
        If rst.EOF = False Then
            rst.Edit()
        Else
            rst.AddNew()
        End If
        rst.Fields("Setting").Value = Module1.efadb_version
        rst.Fields("Value").Value = -1999
        ' Each key row is committed before the recordset is closed and reopened for the next key.
        ' This way both -1999 and -1998 are written even when one row is new and the other already
        ' exists.
        rst.Update(DAO.UpdateTypeEnum.dbUpdateRegular, False)
        rst.Close()
        sqs = "SELECT * from [Settings] where [Value] = -1998"
        rst = dbs.OpenRecordset(sqs)
        If rst.EOF = False Then
            rst.Edit()
        Else
            rst.AddNew()
        End If
        rst.Fields("Setting").Value = Module1.current_SOLVAVO_year
        rst.Fields("Value").Value = -1998
        rst.Update(DAO.UpdateTypeEnum.dbUpdateRegular, False)
        rst.Close()
        rst = Nothing
        dbs.Close()
        dbs = Nothing
    End Sub

    ''' <summary>
    ''' Reads Value from the [Settings] row whose Setting is 'MSID', falling back to
    ''' Module1.default_MSID when that row is missing. Here the lookup is keyed by the Setting
    ''' column, the reverse of the version rows, which are keyed by Value.
    ''' </summary>
    Function get_current_MSID()
        Dim dbs As DAO.Database
        Dim dbe As DAO.DBEngine
        dbe = New DAO.DBEngine
        dbs = dbe.OpenDatabase(Module1.current_fmdb, False, False)
        Dim sqs As String
        Dim rst As DAO.Recordset
        get_current_MSID = 0
        sqs = "SELECT * from [Settings] where [Setting] = 'MSID'"
        rst = dbs.OpenRecordset(sqs)
        If rst.EOF = True Then
            rst.Close()
            get_current_MSID = Module1.default_MSID
        Else
            get_current_MSID = rst.Fields("Value").Value
            rst.Close()
        End If
        rst = Nothing
        dbs.Close()
        dbs = Nothing
    End Function

End Module
