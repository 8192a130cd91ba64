' Keeps the database at current_fmdb in step with land, group and assessment edits made elsewhere
' in the program. update_assessment_data rolls sizes upward in two passes: feature rows first,
' then one EFA row per SEID and assessment, then Achieved per assessment, so each level is summed
' from the level below it. The land creation routines insert a Land row, read back its Land ID,
' and then seed [Data] through add_whole_farm_values_to_land and add_default_values_to_land in
' that order. The remaining functions are existence and flatness checks over the same tables. Each
' routine opens its own connection and closes it before returning.
Partial Module Module5
    ''' <summary>
    ''' For each feature row of land LID, this stores the land measures and the SOLVAVO size. It then
    ''' writes the sum of sizes for the SEID and assessment into Assessment EFAs, and finally totals
    ''' Achieved per assessment.
    ''' </summary>
    Public Sub update_assessment_data(ByVal LID, ByVal tp)
        Dim mdb As DAO.DBEngine
        Dim cdb As DAO.Database
        Dim qry As String
        Dim dsase As DAO.Recordset
        Dim dassess As DAO.Recordset
        Dim i, j
        Dim aid, efaid, seid, numase
        Dim rec_count
        Dim fsize
        Dim aname, qname
        'UPDATE SOLVAVO SIZE IN [ASSESSMENT SOLVAVO-FEATURES]
        Dim dfeature As DAO.Recordset
        Dim ha_area, m_width, m_length, as_number, m_height, solvavo_unit
        mdb = New DAO.DBEngine
        cdb = mdb.OpenDatabase(current_fmdb)
        ' Rows are matched on LID alone, so every assessment that uses this land is refreshed in
        ' one call.
        qry = "SELECT * from [Assessment SOLVAVO-Features] where [LID] = " & LID
        dfeature = cdb.OpenRecordset(qry)
        If dfeature.EOF = True Then
            dfeature.Close()
        Else
            ' MoveLast before reading RecordCount makes DAO count the whole set. The loop then
            ' runs exactly numase times, counting with i rather than testing EOF.
            dfeature.MoveLast()
            numase = dfeature.RecordCount
            dfeature.MoveFirst()
            i = 0
            Do
                i = i + 1
                efaid = dfeature.Fields("SOLVAVO ID").Value
                seid = dfeature.Fields("SEID").Value
                aname = dfeature.Fields("Assessment name").Value
                aid = get_assess_ID_from_name(aname)
                ' If the assessment name does not resolve to an ID, get_assess_ID_from_name
                ' returns 0 and the row is skipped. Its measures, its size and its EFA total are
                ' then left as they were.
                If aid = 0 Then
                Else
                    ' Runs once for each matched feature row, before any measure is read, so it
                    ' can run several times for one assessment.
                    aggregate_impacts_into_groups(-1, aid)
                    'here we update the size
                    ha_area = Nothing : m_width = Nothing : m_length = Nothing : as_number = Nothing : m_height = Nothing
                    ' The unit code picks which measure becomes the size below: 1 takes area, 2
                    ' takes length and 3 takes number. Width and height are stored but never used
                    ' as the size.
                    solvavo_unit = get_SOLVAVO_Unit(efaid, current_MSID, 0, current_SOLVAVO_year)

                    ' All five measures are read whatever the unit, because all five are written
                    ' back to the feature row.
                    ha_area = get_land_size(LID, -4)
                    m_width = get_land_size(LID, -5)
                    m_length = get_land_size(LID, -6)
                    as_number = get_land_size(LID, -7)
                    m_height = get_land_size(LID, -8)
                    fsize = 0
                    ' When tp is not 1, or the unit code is not 1, 2 or 3, fsize stays 0 and
                    ' calc_SOLVAVO_CW gets 0 as its input.
                    If tp = 1 Then
                        ' For example, with tp = 1, unit 2 and a length of 120, fsize is 120
                        ' before calc_SOLVAVO_CW converts it.
                        If solvavo_unit = 1 Then
                            fsize = ha_area
                        End If
                        If solvavo_unit = 2 Then
                            fsize = m_length
                        End If
                        If solvavo_unit = 3 Then
                            fsize = as_number
                        End If
                    End If
                    dfeature.Edit()
                    dfeature.Fields("Area").Value = ha_area
                    dfeature.Fields("Length").Value = m_length
                    dfeature.Fields("Number").Value = as_number
                    dfeature.Fields("Width").Value = m_width
                    dfeature.Fields("Height").Value = m_height
                    ' The raw measures are stored first; SOLVAVO Size holds the value after
                    ' calc_SOLVAVO_CW.
                    fsize = calc_SOLVAVO_CW(fsize, current_MSID, efaid, 1, current_SOLVAVO_year)
                    dfeature.Fields("SOLVAVO Size").Value = fsize
                    ' This row is committed before the SEID query below runs, so its new SOLVAVO
                    ' Size is counted in that total.
                    dfeature.Update(1, 0)

                    'NOW Updating SOLVAVO SIZE
                    j = 0
                    ' Single quotes in the name are doubled so the name can sit inside the quoted
                    ' SQL literal.
                    qname = Replace(aname, "'", "''")
                    qry = "SELECT * from [Assessment SOLVAVO-Features] where [SEID] = " & seid & " and [Assessment name] = '" & qname & "'"
                    dsase = cdb.OpenRecordset(qry)
                    ' The query matches at least the row just updated, since that row shares the
                    ' SEID and assessment name, so the set is not empty here.
                    dsase.MoveLast()
                    rec_count = dsase.RecordCount
                    dsase.MoveFirst()
                    ' aid is reused here as the running total of SOLVAVO Size. get_assess_ID_from_name
                    ' sets it again for the next feature row.
                    aid = 0
                    ' Null sizes are skipped. For example, sizes of 2.5, null and 4 give a total
                    ' of 6.5, and a total of 0 can mean the rows were all null.
                    Do
                        j = j + 1

                        If IsDBNull(dsase.Fields("SOLVAVO Size").Value) = False Then
                            aid = aid + dsase.Fields("SOLVAVO Size").Value
                        End If
                        If j = rec_count Then
                            Exit Do
                        End If
                        dsase.MoveNext()
                    Loop

                    dsase.Close()
                    qname = Replace(aname, "'", "''")
                    ' This step expects an [Assessment EFAs] row for this SEID and assessment to
                    ' exist. Only the first match is written.
                    qry = "SELECT * from [Assessment EFAs] where [SEID] = " & seid & " and [Assessment name] = '" & qname & "'"
                    dsase = cdb.OpenRecordset(qry)
                    dsase.Edit()
                    dsase.Fields("SOLVAVO Size").Value = aid
                    dsase.Update(1, 0)
                    dsase.Close()

                End If
                ' Stopping on the count keeps MoveNext from being called past the last row.
                If i = numase Then Exit Do
                dfeature.MoveNext()
            Loop
            dfeature.Close()
        End If
        'UPDATE ACHIEVED ESSETS IN [ASSESSMENTS]
        qry = "SELECT * from [Assessments]"
        dassess = cdb.OpenRecordset(qry)
        If dassess.EOF = True Then
            dassess.Close()
        Else
            dassess.MoveLast()
            numase = dassess.RecordCount
            dassess.MoveFirst()
            i = 0
            Do
                i = i + 1
                ' The total is reset for each assessment, so an assessment with no EFA rows gets
                ' an Achieved of 0.
                aid = 0
                aname = dassess.Fields("Assessment name").Value
                'get assessment name
                qname = Replace(aname, "'", "''")
                qry = "SELECT * from [Assessment EFAs] where [Assessment name] = '" & qname & "'"
                dsase = cdb.OpenRecordset(qry)
                If dsase.EOF = True Then
                    dsase.Close()
                Else
                    dsase.MoveLast()
                    rec_count = dsase.RecordCount
                    dsase.MoveFirst()
                    j = 0
                    Do
                        j = j + 1
                        If IsDBNull(dsase.Fields("SOLVAVO Size").Value) = False Then
                            aid = aid + dsase.Fields("SOLVAVO Size").Value
                        End If
                        If j = rec_count Then
                            Exit Do
                        End If
                        dsase.MoveNext()
                    Loop
                    dsase.Close()
                End If



                ' For example, EFA sizes of 6.5 and 3 for one assessment give an Achieved of 9.5.
                dassess.Edit()
                dassess.Fields("Achieved").Value = aid
                dassess.Update(1, False)

                If i = numase Then Exit Do
                dassess.MoveNext()
            Loop
            dassess.Close()
        End If
        dsase = Nothing
        dassess = Nothing
        cdb.Close()
        cdb = Nothing
    End Sub

    ''' <summary>
    ''' Deletes every [Impact (aggregated) Group] row for GID. When tp is 1 it also deletes the
    ''' group's row in [Groups]; for any other tp the group stays and only its aggregated rows are
    ''' removed.
    ''' </summary>
    Sub delete_group(ByVal GID, ByVal tp)
        Dim mdb As DAO.DBEngine
        Dim cdb As DAO.Database
        Dim qry As String
        Dim dgrp As DAO.Recordset
        mdb = New DAO.DBEngine
        cdb = mdb.OpenDatabase(current_fmdb)
        qry = "SELECT * from [Impact (aggregated) Group] where [GID] = " & GID
        dgrp = cdb.OpenRecordset(qry)
        If dgrp.EOF = False Then
            Dim i, j
            dgrp.MoveLast()
            j = dgrp.RecordCount
            dgrp.MoveFirst()
            i = 0
            Do
                i = i + 1

                ' After Delete there is no current row, so MoveNext moves on to the next one. The
                ' count j is taken before any deletion, and it ends the loop.
                dgrp.Delete()
                dgrp.MoveNext()
                If i = j Then Exit Do

            Loop

        End If
        dgrp.Close()
        If tp = 1 Then
            '===delete group from Groups===
            qry = "SELECT * from [Groups] where [Group ID] = " & GID
            dgrp = cdb.OpenRecordset(qry)
            ' Only the first [Groups] row for GID is deleted. When tp is 1, one such row is
            ' expected to exist.
            dgrp.Delete()
            dgrp.Close()
        End If

        dgrp = Nothing
        cdb.Close()
        cdb = Nothing
    End Sub
    'Insert a row into LAND and add its default values (name, id, default impact id (set as Layer 11: New feature, ID:700)
    Sub add_new_land(ByVal GID)
        Dim mdb As DAO.DBEngine
        Dim cdb As DAO.Database
        Dim qry As String
        Dim dgrp As DAO.Recordset
        Dim i As Integer
        Dim lid
        mdb = New DAO.DBEngine
        cdb = mdb.OpenDatabase(current_fmdb)
' Tries the names New feature 1, New feature 2 and so on until one is absent from [Land]; i starts
' at 0, so the first name tried ends in 1. For example, if 1 and 2 exist, the new land is named
' New feature 3.
NEXT_LAND_NAME:
        i = i + 1
        qry = "SELECT * from [Land] where [Land name] = " & "'New feature " & i & "'"
        dgrp = cdb.OpenRecordset(qry)
        ' The empty recordset from the successful name query is kept open and used for the AddNew
        ' below.
        If dgrp.EOF = True Then
        Else
            dgrp.Close()
            GoTo NEXT_LAND_NAME
        End If
        dgrp.AddNew()
        dgrp.Fields("Land name").Value = "New feature " & i
        dgrp.Fields("Group ID").Value = GID
        dgrp.Update(1, 0)
        ' The Land ID is read from the last row after the append, and that value is used as the
        ' new land's ID in [Data].
        dgrp.MoveLast()
        lid = dgrp.Fields("Land ID").Value
        dgrp.Close()
        dgrp = Nothing
        'add default values
        qry = "SELECT * from [Data] where [Land ID] = " & lid
        dgrp = cdb.OpenRecordset(qry)
        ' Whole farm values are added before the fixed default row. Each helper opens its own
        ' connection and appends to [Data] for this lid.
        add_whole_farm_values_to_land(lid)
        add_default_values_to_land(lid)
        dgrp.Close()
        dgrp = Nothing
        cdb.Close()
        cdb = Nothing
    End Sub
    ''' <summary>
    ''' Returns False as soon as any [Data] row for parameter 3 has a Value ID other than 8, or any
    ''' row for parameter 34 has a Value ID other than 133. Null Value IDs are ignored. The Whole
    ''' Farm Parameters checks run only when no land row returned early, and they only ever set flat
    ''' to True.
    ''' </summary>
    Function is_farm_flat() As Boolean
        'determines whether farm increase sediment (gully) or not
        Dim mdb As DAO.DBEngine
        Dim cdb As DAO.Database
        Dim qry As String
        Dim dgrp As DAO.Recordset
        Dim i, j
        ' Starts as True, so a farm with no [Data] rows for either parameter counts as flat.
        Dim flat As Boolean = True
        mdb = New DAO.DBEngine
        cdb = mdb.OpenDatabase(current_fmdb)
        qry = "SELECT * from [Data] where [Parameter ID] = 3"
        dgrp = cdb.OpenRecordset(qry)
        If dgrp.EOF = True Then
            dgrp.Close()
        Else
            dgrp.MoveLast()
            j = dgrp.RecordCount
            dgrp.MoveFirst()
            i = 0
            Do
                i = i + 1
                If IsDBNull(dgrp.Fields("Value ID").Value) = False Then
                    If dgrp.Fields("Value ID").Value <> 8 Then
                        flat = False
                        dgrp.Close()
                        GoTo EXIT_FUNCTION
                    End If
                End If
                If i = j Then Exit Do
                dgrp.MoveNext()
            Loop
            dgrp.Close()
        End If


        qry = "SELECT * from [Data] where [Parameter ID] = 34"
        dgrp = cdb.OpenRecordset(qry)
        If dgrp.EOF = True Then
            dgrp.Close()
        Else
            dgrp.MoveLast()
            j = dgrp.RecordCount
            dgrp.MoveFirst()
            i = 0
            Do
                i = i + 1
                If IsDBNull(dgrp.Fields("Value ID").Value) = False Then
                    If dgrp.Fields("Value ID").Value <> 133 Then
                        flat = False
                        dgrp.Close()
                        GoTo EXIT_FUNCTION
                    End If
                End If
                If i = j Then Exit Do
                dgrp.MoveNext()
            Loop
            dgrp.Close()
        End If

        '=========================whole farm======
        qry = "SELECT * from [Whole Farm Parameters] where [PID] = 3"
        dgrp = cdb.OpenRecordset(qry)
        If dgrp.EOF = True Then
            dgrp.Close()
        Else
            If dgrp.EOF = False Then
                ' Only the first Whole Farm Parameters row for PID 3 is read. PID 34 below is
                ' handled the same way.
                If dgrp.Fields("CID").Value = 8 Then
                    flat = True
                    dgrp.Close()
                    GoTo EXIT_FUNCTION
                Else
                    dgrp.Close()
                End If
            Else

            End If
        End If

        qry = "SELECT * from [Whole Farm Parameters] where [PID] = 34"
        dgrp = cdb.OpenRecordset(qry)
        If dgrp.EOF = True Then
            dgrp.Close()
        Else
            If dgrp.EOF = False Then
                If dgrp.Fields("CID").Value = 133 Then
                    flat = True
                    dgrp.Close()
                    GoTo EXIT_FUNCTION
                Else
                    dgrp.Close()
                End If
            Else

            End If
        End If

EXIT_FUNCTION:
        dgrp = Nothing
        cdb.Close()
        cdb = Nothing
        Return flat
    End Function
    'Add new land will add GRAZING impact to LAND, this sub will simply add all other whole farm vals to this land
    Sub add_whole_farm_values_to_land(ByVal LID)
        'Add rows to Data based on the contents of Whole farms
        Dim mdb As DAO.DBEngine
        Dim cdb As DAO.Database, qry2 As String
        Dim dpid As DAO.Recordset, ddata As DAO.Recordset
        Dim qry As String, sum_params
        Dim i
        mdb = New DAO.DBEngine
        cdb = mdb.OpenDatabase(current_fmdb)
        qry = "SELECT * from [Whole Farm Parameters]"

        ' When there are no whole farm parameters, nothing is added and ddata is never opened.
        dpid = cdb.OpenRecordset(qry)
        If dpid.EOF = True Then
            dpid.Close()
        Else  'there is whole farm params. to add
            '===open data
            qry2 = "SELECT * from [Data] where [Land ID] = " & LID
            ' This recordset is used only to append rows for LID.
            ddata = cdb.OpenRecordset(qry2)


            dpid.MoveLast()
            sum_params = dpid.RecordCount
            dpid.MoveFirst()
            i = 0
            Do
                i = i + 1
                ddata.AddNew()
                ddata.Fields("Land ID").Value = LID
                ddata.Fields("Parameter ID").Value = dpid.Fields("PID").Value
                ' For positive PIDs and for -2, the choice is stored in CID and copied into Value
                ' ID. Any other PID copies the Value field instead. For example, PID -2 with CID 5
                ' becomes a Data row with Parameter ID -2 and Value ID 5.
                If dpid.Fields("PID").Value > 0 Then
                    ddata.Fields("Value ID").Value = dpid.Fields("CID").Value
                ElseIf dpid.Fields("PID").Value = -2 Then
                    ddata.Fields("Value ID").Value = dpid.Fields("CID").Value
                Else
                    ddata.Fields("Value").Value = dpid.Fields("Value").Value
                End If
                ' Each call appends one Data row for each Whole Farm Parameters row. It does not
                ' look for rows already held by this land.
                ddata.Update(1, 0)
                If i = sum_params Then Exit Do
                dpid.MoveNext()
            Loop
            dpid.Close()
            ddata.Close()
        End If


        dpid = Nothing : ddata = Nothing
        cdb.Close()
        cdb = Nothing
    End Sub
    ''' <summary>
    ''' Appends one fixed Data row to the land: Parameter ID 138 with Value ID 700. It opens its own
    ''' connection, so it can be called after add_whole_farm_values_to_land has closed its own.
    ''' </summary>
    Sub add_default_values_to_land(ByVal LID)
        Dim mdb As DAO.DBEngine
        Dim cdb As DAO.Database
        Dim qry As String
        Dim dgrp As DAO.Recordset
        mdb = New DAO.DBEngine
        cdb = mdb.OpenDatabase(current_fmdb)
        qry = "SELECT * from [Data] where [Land ID] = " & LID
        dgrp = cdb.OpenRecordset(qry)
        dgrp.AddNew()
        dgrp.Fields("Land ID").Value = LID
        dgrp.Fields("Parameter ID").Value = 138
        dgrp.Fields("Value ID").Value = 700
        dgrp.Update(1, 0)
        dgrp.Close()
        dgrp = Nothing
        cdb.Close()
        cdb = Nothing
    End Sub
    ''' <summary>
    ''' Takes the name exactly as given, with no uniqueness check, unlike add_new_land. It writes
    ''' the feature row (-3) and the NorE row (-2) before the shared defaults are added.
    ''' </summary>
    Sub add_new_land_withname(ByVal GID, ByVal lname, ByVal FID, ByVal NorE)
        Dim mdb As DAO.DBEngine
        Dim cdb As DAO.Database
        Dim qry As String
        Dim dgrp As DAO.Recordset
        Dim lid
        mdb = New DAO.DBEngine
        cdb = mdb.OpenDatabase(current_fmdb)

        qry = "SELECT * from [Land]"
        dgrp = cdb.OpenRecordset(qry)
        dgrp.AddNew()
        dgrp.Fields("Land name").Value = lname
        dgrp.Fields("Group ID").Value = GID
        dgrp.Update(1, 0)
        dgrp.MoveLast()
        lid = dgrp.Fields("Land ID").Value
        dgrp.Close()
        dgrp = Nothing
        'Add feature and NorE
        qry = "SELECT * from [Data] where [Land ID] = " & lid
        dgrp = cdb.OpenRecordset(qry)
        dgrp.AddNew()
        dgrp.Fields("Land ID").Value = lid
        dgrp.Fields("Parameter ID").Value = -3
        ' A Nothing FID leaves both fields empty. Otherwise Value stores the feature name from
        ' get_feature_name next to its ID in Value ID.
        If IsNothing(FID) Then
            dgrp.Fields("Value ID").Value = Nothing
            dgrp.Fields("Value").Value = Nothing
        Else
            dgrp.Fields("Value ID").Value = FID
            dgrp.Fields("Value").Value = get_feature_name(FID)
        End If
        dgrp.Update(1, False)

        '2. n or e
        'NorE=-2
        dgrp.AddNew()
        dgrp.Fields("Land ID").Value = lid
        dgrp.Fields("Parameter ID").Value = -2
        dgrp.Fields("Value ID").Value = NorE

        dgrp.Update(1, False)

        '============================================================
        'add default values
        add_whole_farm_values_to_land(lid)
        ' The same two helpers as in add_new_land run here, in the same order, after this land's
        ' own -3 and -2 rows are written.
        add_default_values_to_land(lid)


        dgrp.Close()
        dgrp = Nothing
        cdb.Close()
        cdb = Nothing
    End Sub
    ''' <summary>
    ''' Returns True when at least one [TeltaFen Impact] row has this IID. With no As clause, the
    ''' result is an Object holding a Boolean.
    ''' </summary>
    Function does_teltafen_impact_exist(ByVal IID)
        Dim mdb As DAO.DBEngine
        Dim cdb As DAO.Database
        Dim qry As String
        Dim dq As DAO.Recordset
        does_teltafen_impact_exist = False
        mdb = New DAO.DBEngine
        cdb = mdb.OpenDatabase(current_fmdb)
        qry = "SELECT * from [TeltaFen Impact] where [IID] = " & IID
        dq = cdb.OpenRecordset(qry)
        If dq.EOF = False Then
            does_teltafen_impact_exist = True
        Else
            does_teltafen_impact_exist = False
        End If
        dq.Close()
        dq = Nothing
        cdb.Close()
        cdb = Nothing
    End Function
    Function does_group_exist(ByVal gname) As Boolean
        Dim mdb As DAO.DBEngine
        Dim cdb As DAO.Database
        Dim qry As String
        Dim dq As DAO.Recordset
        does_group_exist = True
        mdb = New DAO.DBEngine
        cdb = mdb.OpenDatabase(current_fmdb)
        ' Appending an empty string turns a Nothing name into an empty one before its quotes are
        ' doubled for the SQL literal.
        qry = "SELECT * from [Groups] where [Group name] = '" & Replace(gname & "", "'", "''") & "'"
        dq = cdb.OpenRecordset(qry)
        If dq.EOF = False Then
            does_group_exist = True
        Else
            does_group_exist = False
        End If

        dq.Close()
        dq = Nothing
        cdb.Close()
        cdb = Nothing
    End Function
    Function does_farm_have_feature(ByVal FID) As Boolean
        Dim mdb As DAO.DBEngine
        Dim cdb As DAO.Database
        Dim qry As String
        Dim dg As DAO.Recordset
        does_farm_have_feature = False
        mdb = New DAO.DBEngine
        cdb = mdb.OpenDatabase(current_fmdb)
        ' Returns True when any land has a -3 feature row with this Value ID, which is how
        ' add_new_land_withname stores a feature.
        qry = "SELECT * from [Data] where [Parameter ID] = -3 and [Value ID] = " & FID
        dg = cdb.OpenRecordset(qry)
        If dg.EOF = False Then
            does_farm_have_feature = True
        Else
            does_farm_have_feature = False
        End If
        dg.Close()
        dg = Nothing
        cdb.Close()
        cdb = Nothing
    End Function
End Module
