''' <summary>
''' Reads single values, flags and counts from the farm database at current_fmdb, mostly from the
''' Data, Settings, Land, Groups, Assessments and Ranking tables. Each function that reaches the
''' database follows the same pattern: it opens a new DAO.DBEngine database, runs a SELECT built by
''' joining its arguments into the SQL text, reads one field from the first or last row, then closes
''' the recordset and the database before returning. No connection or recordset is kept between
''' calls, so the functions can be called in any order, but every call opens the file again. Only
''' get_TeltaFen_arable_area writes, adding a Settings row on its first use. Missing rows turn into
''' per-function defaults such as -1, Nothing, an empty string, 0 or False.
''' </summary>
Module Module5
    'return the value ID of the parameter which corresponds to "Are these features currently present on the farm, or do you have the potential to implement them?"
    Public Function get_existing_new(ByVal LID) As Object
        ' Value ID -1 is returned in two cases: when no Data row exists for this land and
        ' Parameter ID -2, and when that row's Value ID is null.
        get_existing_new = -1 'if no data has yet been added
        Dim sWhere As String
        ' LID is joined into the SQL without quotes, so it must be numeric. When several rows
        ' match, only the first row reached is read.
        sWhere = "SELECT * from [Data] where [Land ID] = " & LID & " and [Parameter ID] = -2"
        Dim daoDb As DAO.Database
        Dim daoWs As DAO.Workspace
        Dim oDAODBEngine As DAO.DBEngine
        oDAODBEngine = New DAO.DBEngine
        ' The file is opened again on each call, so the result reflects whatever is saved in
        ' current_fmdb at that moment.
        daoDb = oDAODBEngine.OpenDatabase(current_fmdb)
        Dim myRs As DAO.Recordset
        myRs = daoDb.OpenRecordset(sWhere)
        If myRs.EOF = True Then
            myRs.Close()
            get_existing_new = -1
        Else
            If (Not IsDBNull(myRs.Fields("Value ID").Value)) Then
                get_existing_new = myRs.Fields("Value ID").Value
            Else
                get_existing_new = -1
            End If
            myRs.Close()
        End If
        myRs = Nothing
        ' The database is closed on both paths. On the empty path myRs was already closed above.
        daoDb.Close()
        daoDb = Nothing
    End Function

    'return the land feature for any given LID
    Public Function get_land_feature_ID(ByVal LID) As Object
        ' Does the same lookup as get_existing_new, but for Parameter ID -3. get_land_solvavo
        ' reads this same row, yet returns Nothing instead of -1 and converts the value to Double.
        get_land_feature_ID = -1 'if no data has yet been added
        Dim sWhere As String
        sWhere = "SELECT * from [Data] where [Land ID] = " & LID & " and [Parameter ID] = -3"
        Dim daoDb As DAO.Database
        Dim daoWs As DAO.Workspace
        Dim oDAODBEngine As DAO.DBEngine
        oDAODBEngine = New DAO.DBEngine
        daoDb = oDAODBEngine.OpenDatabase(current_fmdb)
        Dim myRs As DAO.Recordset
        myRs = daoDb.OpenRecordset(sWhere)
        If myRs.EOF = True Then
            myRs.Close()
            get_land_feature_ID = -1
        Else
            If (Not IsDBNull(myRs.Fields("Value ID").Value)) Then
                get_land_feature_ID = myRs.Fields("Value ID").Value
            Else
                get_land_feature_ID = -1
            End If
            myRs.Close()
        End If
        myRs = Nothing
        daoDb.Close()
        daoDb = Nothing
    End Function

    'returns the TeltaFen_SE_Baseline flag
    Public Function get_TeltaFen_SE_Baseline() As Object
        get_TeltaFen_SE_Baseline = Nothing
        Dim sWhere As String
        sWhere = "SELECT * from [Settings] where [Setting] = 'TeltaFen_SE_Baseline'"
        Dim daoDb As DAO.Database
        Dim daoWs As DAO.Workspace
        Dim oDAODBEngine As DAO.DBEngine
        oDAODBEngine = New DAO.DBEngine
        daoDb = oDAODBEngine.OpenDatabase(current_fmdb)
        Dim myRs As DAO.Recordset
        myRs = daoDb.OpenRecordset(sWhere)
        ' With no TeltaFen_SE_Baseline row, default_TeltaFen_SE_Baseline is returned. Nothing is
        ' written back, so the next call falls back to the default again.
        If myRs.EOF = True Then
            myRs.Close()
            get_TeltaFen_SE_Baseline = default_TeltaFen_SE_Baseline
        Else
            ' MoveLast makes the last matching row win when the setting was saved more than once.
            ' A null Value on that row leaves the result as Nothing, not the default.
            myRs.MoveLast()
            If (Not IsDBNull(myRs.Fields("Value").Value)) Then
                get_TeltaFen_SE_Baseline = myRs.Fields("Value").Value
            End If
            myRs.Close()
        End If
        myRs = Nothing
        daoDb.Close()
        daoDb = Nothing
    End Function

    'returns the BasicAdvanced setting
    Public Function get_BasicAdvanced() As Object
        get_BasicAdvanced = Nothing
        Dim sWhere As String
        sWhere = "SELECT * from [Settings] where [Setting] = 'BasicAdvanced'"
        Dim daoDb As DAO.Database
        Dim daoWs As DAO.Workspace
        Dim oDAODBEngine As DAO.DBEngine
        oDAODBEngine = New DAO.DBEngine
        daoDb = oDAODBEngine.OpenDatabase(current_fmdb)
        Dim myRs As DAO.Recordset
        myRs = daoDb.OpenRecordset(sWhere)
        ' Unlike get_TeltaFen_SE_Baseline there is no EOF test here, so a BasicAdvanced row has to
        ' exist. The last duplicate wins, and a null Value gives Nothing.
        myRs.MoveLast()
        If (Not IsDBNull(myRs.Fields("Value").Value)) Then
            get_BasicAdvanced = myRs.Fields("Value").Value
        End If
        myRs.Close()
        myRs = Nothing
        daoDb.Close()
        daoDb = Nothing
    End Function

    'returns the WorstBestCase setting
    Public Function get_WorstBestCase() As Object
        get_WorstBestCase = Nothing
        Dim sWhere As String
        sWhere = "SELECT * from [Settings] where [Setting] = 'WorstBestCase'"
        Dim daoDb As DAO.Database
        Dim daoWs As DAO.Workspace
        Dim oDAODBEngine As DAO.DBEngine
        oDAODBEngine = New DAO.DBEngine
        daoDb = oDAODBEngine.OpenDatabase(current_fmdb)
        Dim myRs As DAO.Recordset
        myRs = daoDb.OpenRecordset(sWhere)
        ' Follows the same rules as get_BasicAdvanced: a WorstBestCase row has to be present, the
        ' last one wins, and a null Value gives Nothing.
        myRs.MoveLast()
        If (Not IsDBNull(myRs.Fields("Value").Value)) Then
            get_WorstBestCase = myRs.Fields("Value").Value
        End If
        myRs.Close()
        myRs = Nothing
        daoDb.Close()
        daoDb = Nothing
    End Function

    ''' <summary>
    ''' Returns the FullSOLVAVOList setting, or Nothing when its value is null. A FullSOLVAVOList row must
    ''' exist, or MoveLast raises an error.
    ''' </summary>
    Public Function get_FullSOLVAVOList() As Object
        get_FullSOLVAVOList = Nothing
        Dim sWhere As String
        sWhere = "SELECT * from [Settings] where [Setting] = 'FullSOLVAVOList'"
        Dim daoDb As DAO.Database
        Dim daoWs As DAO.Workspace
        Dim oDAODBEngine As DAO.DBEngine
        oDAODBEngine = New DAO.DBEngine
        daoDb = oDAODBEngine.OpenDatabase(current_fmdb)
        Dim myRs As DAO.Recordset
        myRs = daoDb.OpenRecordset(sWhere)
        ' When several FullSOLVAVOList rows exist, MoveLast takes the last one in the recordset's
        ' order.
        myRs.MoveLast()
        If (Not IsDBNull(myRs.Fields("Value").Value)) Then
            get_FullSOLVAVOList = myRs.Fields("Value").Value
        End If
        myRs.Close()
        myRs = Nothing
        daoDb.Close()
        daoDb = Nothing
    End Function

    'returns the TeltaFen arable area
    'stores the current arable area as the TeltaFen arable area if none has been saved yet
    Public Function get_TeltaFen_arable_area() As Object
        ' The first call stores the current arable_area under 'TeltaFen arable Area', and later
        ' calls return that stored value even after arable_area changes. E.g. arable_area 120 on
        ' the first call and 150 later: this still returns 120.
        get_TeltaFen_arable_area = Nothing
        Dim sWhere As String
        sWhere = "SELECT * from [Settings] where [Setting] = 'TeltaFen arable Area'"
        Dim daoDb As DAO.Database
        Dim daoWs As DAO.Workspace
        Dim oDAODBEngine As DAO.DBEngine
        oDAODBEngine = New DAO.DBEngine
        daoDb = oDAODBEngine.OpenDatabase(current_fmdb)
        Dim myRs As DAO.Recordset
        myRs = daoDb.OpenRecordset(sWhere)
        ' On first use the recordset is empty. AddNew and Update then insert the row through this
        ' same recordset, filling only Setting and Value, and the current arable_area is returned
        ' directly without being read back.
        If myRs.EOF = True Then
            myRs.AddNew()
            myRs.Fields("Setting").Value = "TeltaFen arable Area"
            myRs.Fields("Value").Value = arable_area
            myRs.Update()
            get_TeltaFen_arable_area = arable_area
            myRs.Close()
        Else
            ' Unlike the Settings getters above, this reads the first matching row without
            ' MoveLast. A null stored Value returns Nothing, not arable_area.
            If (Not IsDBNull(myRs.Fields("Value").Value)) Then
                get_TeltaFen_arable_area = myRs.Fields("Value").Value
            End If
            myRs.Close()
        End If
        myRs = Nothing
        daoDb.Close()
        daoDb = Nothing
    End Function

    'returns the arable area, or the farm size if no arable area has been saved
    Public Function get_arable_area() As Object
        get_arable_area = Nothing

        Dim sWhere As String

        sWhere = "SELECT * from [Settings] where [Setting] = 'Arable Area'"

        Dim daoDb As DAO.Database
        Dim daoWs As DAO.Workspace
        Dim oDAODBEngine As DAO.DBEngine
        oDAODBEngine = New DAO.DBEngine
        daoDb = oDAODBEngine.OpenDatabase(current_fmdb)
        Dim myRs As DAO.Recordset
        myRs = daoDb.OpenRecordset(sWhere)

        ' Looks up Arable Area first, then falls back to Farm Size. For example, with only Farm
        ' Size = 200 saved, this returns 200. get_farm_area uses the same two settings in the
        ' opposite order.
        If myRs.EOF = True Then
            myRs.Close()
            sWhere = "SELECT * from [Settings] where [Setting] = 'Farm Size'"
            myRs = daoDb.OpenRecordset(sWhere)
            If myRs.EOF = True Then
                myRs.Close()
                ' With neither setting saved, the jump skips MoveLast and Nothing is returned.
                ' myRs is already closed, so close_db only has to close the database.
                GoTo close_db
            End If
        End If

        ' Reached with whichever of the two recordsets is open. MoveLast takes the last row if
        ' that setting was saved more than once.
        myRs.MoveLast()
        If (Not IsDBNull(myRs.Fields("Value").Value)) Then
            get_arable_area = myRs.Fields("Value").Value
        End If
        myRs.Close()

close_db:
        myRs = Nothing
        daoDb.Close()
        daoDb = Nothing
    End Function

    'returns the farm size, or the arable area if no farm size has been saved
    Public Function get_farm_area() As Object
        get_farm_area = Nothing

        Dim sWhere As String

        sWhere = "SELECT * from [Settings] where [Setting] = 'Farm Size'"

        Dim daoDb As DAO.Database
        Dim daoWs As DAO.Workspace
        Dim oDAODBEngine As DAO.DBEngine
        oDAODBEngine = New DAO.DBEngine
        daoDb = oDAODBEngine.OpenDatabase(current_fmdb)
        Dim myRs As DAO.Recordset
        myRs = daoDb.OpenRecordset(sWhere)

        ' Looks up Farm Size first, then Arable Area. With Farm Size 200 and Arable Area 120 both
        ' saved, this returns 200, while get_arable_area returns 120.
        If myRs.EOF = True Then
            myRs.Close()
            sWhere = "SELECT * from [Settings] where [Setting] = 'Arable Area'"
            myRs = daoDb.OpenRecordset(sWhere)
            If myRs.EOF = True Then
                myRs.Close()
                GoTo close_db
            End If
        End If

        myRs.MoveLast()
        If (Not IsDBNull(myRs.Fields("Value").Value)) Then
            get_farm_area = myRs.Fields("Value").Value
        End If
        myRs.Close()

close_db:
        myRs = Nothing
        daoDb.Close()
        daoDb = Nothing
    End Function

    'returns details of the latest added group - GID or group name
    Public Function get_new_group_details(ByVal tp) As Object
        ' tp selects the field: 1 gives Group ID, 2 gives Group name, and any other value leaves
        ' the empty string.
        get_new_group_details = ""

        Dim sWhere As String
        sWhere = "SELECT * from [Groups]"

        Dim daoDb As DAO.Database
        Dim daoWs As DAO.Workspace
        Dim oDAODBEngine As DAO.DBEngine
        oDAODBEngine = New DAO.DBEngine
        daoDb = oDAODBEngine.OpenDatabase(current_fmdb)
        Dim myRs As DAO.Recordset
        myRs = daoDb.OpenRecordset(sWhere)
        ' The row treated as the newest group is the last row in the recordset's order, since the
        ' SELECT applies no sort.
        myRs.MoveLast()

        If tp = 1 Then
            get_new_group_details = myRs.Fields("Group ID").Value
        End If

        If tp = 2 Then
            get_new_group_details = myRs.Fields("Group name").Value
        End If

        myRs.Close()
        myRs = Nothing
        daoDb.Close()
        daoDb = Nothing
    End Function

    'returns details of the latest added land feature - LID or land name
    Public Function get_new_land_details(ByVal tp) As Object
        ' Same pattern as get_new_group_details, over the Land table: tp 1 gives Land ID, tp 2
        ' gives Land name, and other values give the empty string.
        get_new_land_details = ""

        Dim sWhere As String
        sWhere = "SELECT * from [Land]"

        Dim daoDb As DAO.Database
        Dim daoWs As DAO.Workspace
        Dim oDAODBEngine As DAO.DBEngine
        oDAODBEngine = New DAO.DBEngine
        daoDb = oDAODBEngine.OpenDatabase(current_fmdb)
        Dim myRs As DAO.Recordset
        myRs = daoDb.OpenRecordset(sWhere)
        myRs.MoveLast()

        If tp = 1 Then
            get_new_land_details = myRs.Fields("Land ID").Value
        End If

        If tp = 2 Then
            get_new_land_details = myRs.Fields("Land name").Value
        End If

        myRs.Close()
        myRs = Nothing
        daoDb.Close()
        daoDb = Nothing
    End Function

    'returns the GID of the group a specific LID is in
    Public Function get_group_land_is_in(ByVal LID) As Object
        get_group_land_is_in = ""

        Dim sWhere As String
        sWhere = "SELECT * from [Land] where [Land ID] = " & LID

        Dim daoDb As DAO.Database
        Dim daoWs As DAO.Workspace
        Dim oDAODBEngine As DAO.DBEngine
        oDAODBEngine = New DAO.DBEngine
        daoDb = oDAODBEngine.OpenDatabase(current_fmdb)
        Dim myRs As DAO.Recordset
        myRs = daoDb.OpenRecordset(sWhere)

        ' The field is read from the current row with no EOF test, so a Land row with this LID has
        ' to exist. The empty-string default is only left in place if this line is never reached.
        get_group_land_is_in = myRs.Fields("Group ID").Value

        myRs.Close()
        myRs = Nothing
        daoDb.Close()
        daoDb = Nothing
    End Function

    'returns the number of assessments
    Public Function get_number_of_assessments() As Object
        get_number_of_assessments = 0

        Dim sWhere As String
        sWhere = "SELECT * from [Assessments]"

        Dim daoDb As DAO.Database
        Dim daoWs As DAO.Workspace
        Dim oDAODBEngine As DAO.DBEngine
        oDAODBEngine = New DAO.DBEngine
        daoDb = oDAODBEngine.OpenDatabase(current_fmdb)
        Dim myRs As DAO.Recordset
        myRs = daoDb.OpenRecordset(sWhere)

        Dim rc
        ' An empty table keeps the 0 default. Otherwise MoveLast is needed first, because a DAO
        ' dynaset's RecordCount counts only the rows visited so far and can report 1 right after
        ' opening even when 5 rows exist.
        If Not myRs.EOF = True Then
            myRs.MoveLast()
            rc = myRs.RecordCount
            get_number_of_assessments = rc
        End If

        myRs.Close()
        myRs = Nothing
        daoDb.Close()
        daoDb = Nothing
    End Function

    'returns the number of land features in the current farm
    Public Function get_number_of_features() As Object
        get_number_of_features = 0

        Dim sWhere As String
        sWhere = "SELECT * from [Land]"

        Dim daoDb As DAO.Database
        Dim daoWs As DAO.Workspace
        Dim oDAODBEngine As DAO.DBEngine
        oDAODBEngine = New DAO.DBEngine
        daoDb = oDAODBEngine.OpenDatabase(current_fmdb)
        Dim myRs As DAO.Recordset
        myRs = daoDb.OpenRecordset(sWhere)

        Dim rc
        ' Uses the same counting rule as get_number_of_assessments, over every row of Land. No
        ' filter is applied, so all land features in the file are counted.
        If Not myRs.EOF = True Then
            myRs.MoveLast()
            rc = myRs.RecordCount
            get_number_of_features = rc
        End If

        myRs.Close()
        myRs = Nothing
        daoDb.Close()
        daoDb = Nothing
    End Function

    'returns the SOLVAVO of this LID - shouldn't be used for LID 0 (or any other management LID) - data
    Public Function get_land_solvavo(ByVal LID) As Object
        get_land_solvavo = Nothing
        ' A Nothing LID returns Nothing before the database is opened. Joining Nothing into the
        ' SQL would leave the Land ID comparison with no value.
        If IsNothing(LID) Then Exit Function

        Dim sWhere As String

        sWhere = "SELECT * from [Data] where [Land ID] = " & LID & " and [Parameter ID] = -3"

        Dim daoDb As DAO.Database
        Dim daoWs As DAO.Workspace
        Dim oDAODBEngine As DAO.DBEngine
        oDAODBEngine = New DAO.DBEngine
        daoDb = oDAODBEngine.OpenDatabase(current_fmdb)
        Dim myRs As DAO.Recordset
        myRs = daoDb.OpenRecordset(sWhere)

        If myRs.EOF = True Then
            myRs.Close()
            get_land_solvavo = Nothing
        Else
            If (Not IsDBNull(myRs.Fields("Value ID").Value)) Then
                ' CDbl returns the stored Value ID as a Double. A missing row and a null Value ID
                ' both give Nothing.
                get_land_solvavo = CDbl(myRs.Fields("Value ID").Value)
            Else
                get_land_solvavo = Nothing
            End If
            myRs.Close()
        End If

        myRs = Nothing
        daoDb.Close()
        daoDb = Nothing
    End Function

    'returns the SOLVAVO only flag for ranking
    Public Function is_ranked_data_SOLVAVO_Only() As Boolean
        is_ranked_data_SOLVAVO_Only = False
        Dim sWhere As String
        ' The setting is looked up per ranking through current_ranking_ID, so the result changes
        ' when that global points at another ranking.
        sWhere = "SELECT * from [Ranking Settings] where [RID] = " & current_ranking_ID & " and [Setting] = 'Rank-SOLVAVO_only'"
        Dim daoDb As DAO.Database
        Dim daoWs As DAO.Workspace
        Dim oDAODBEngine As DAO.DBEngine
        oDAODBEngine = New DAO.DBEngine
        daoDb = oDAODBEngine.OpenDatabase(current_fmdb)
        Dim myRs As DAO.Recordset
        myRs = daoDb.OpenRecordset(sWhere)
        If myRs.EOF = True Then
            myRs.Close()
        Else
            ' Only a stored -1, the value VB and Access use for True, counts as set. Any other
            ' value, or no row at all, gives False.
            If myRs.Fields("Value").Value = -1 Then
                is_ranked_data_SOLVAVO_Only = True
            Else
                is_ranked_data_SOLVAVO_Only = False
            End If
            myRs.Close()
        End If
        myRs = Nothing
        daoDb.Close()
        daoDb = Nothing
    End Function

    'returns whether data has been added in this ranking
    Public Function is_there_ranking_data() As Boolean
        is_there_ranking_data = False
        Dim sWhere As String
        sWhere = "SELECT * from [Ranking] where [RID] = " & current_ranking_ID
        Dim daoDb As DAO.Database
        Dim daoWs As DAO.Workspace
        Dim oDAODBEngine As DAO.DBEngine
        oDAODBEngine = New DAO.DBEngine
        daoDb = oDAODBEngine.OpenDatabase(current_fmdb)
        Dim myRs As DAO.Recordset
        myRs = daoDb.OpenRecordset(sWhere)

        ' Any row in Ranking with the current RID makes this True. No rows gives False.
        If myRs.EOF = True Then
            is_there_ranking_data = False
        Else
            is_there_ranking_data = True
        End If

        myRs.Close()
        myRs = Nothing
        daoDb.Close()
        daoDb = Nothing
    End Function

    'returns a boolean for whether or not the input species is present
    'on the maximum selected species on a specific LID for a selected parameter
    'for use by the redundancy checking function by class
    Public Function is_max_selected(ByVal LID, ByVal FID, ByVal PID, ByVal TID, ByVal IID) As Boolean
        is_max_selected = False

        Dim sWhere As String
        ' Reads the value chosen for this land and parameter. Only the first matching row is
        ' considered.
        sWhere = "SELECT * from [Data] where [Land ID] = " & LID & " and [Parameter ID] = " & PID

        Dim daoDb As DAO.Database
        Dim daoWs As DAO.Workspace
        Dim oDAODBEngine As DAO.DBEngine
        oDAODBEngine = New DAO.DBEngine
        daoDb = oDAODBEngine.OpenDatabase(current_fmdb)
        Dim myRs As DAO.Recordset
        myRs = daoDb.OpenRecordset(sWhere)

        If myRs.EOF = True Then
            myRs.Close()
            is_max_selected = False
        Else

            ' A null Value ID means nothing was chosen, so the answer is False without calling
            ' is_class_max.
            If (IsDBNull(myRs.Fields("Value ID").Value)) Then
                is_max_selected = False
            Else

                Dim VID
                VID = myRs.Fields("Value ID").Value
                ' myRs is closed before is_class_max runs, so only the database stays open during
                ' that call.
                myRs.Close()

                Dim t
                ' The chosen VID is passed to is_class_max together with FID, PID, TID and IID.
                ' Only a True result from it changes the answer; otherwise the False default
                ' stays.
                t = is_class_max(FID, PID, VID, TID, IID)

                If t = True Then
                    is_max_selected = True
                End If

            End If

        End If

        myRs = Nothing
        daoDb.Close()
        daoDb = Nothing
    End Function

    'returns a boolean for whether or not there are any land features in the database
    Public Function are_there_any_features() As Boolean
        are_there_any_features = False
        Dim sWhere As String
        sWhere = "SELECT * from [Land]"
        Dim daoDb As DAO.Database
        Dim daoWs As DAO.Workspace
        Dim oDAODBEngine As DAO.DBEngine
        oDAODBEngine = New DAO.DBEngine
        daoDb = oDAODBEngine.OpenDatabase(current_fmdb)
        Dim myRs As DAO.Recordset
        myRs = daoDb.OpenRecordset(sWhere)

        ' Only emptiness is tested, so this avoids the MoveLast that get_number_of_features needs
        ' to count rows.
        If myRs.EOF = True Then
            are_there_any_features = False
        Else
            are_there_any_features = True
        End If

        myRs.Close()
        myRs = Nothing
        daoDb.Close()
        daoDb = Nothing
    End Function

    'returns a boolean for whether or not the selected feature is included in the 
    'scenario being assessed (across ALL variables etc)
    Public Function is_feature_included(ByVal FID) As Boolean
        is_feature_included = False

        Dim sWhere As String
        ' FID is matched against the Value ID of Parameter ID -3 rows across every land feature,
        ' the same row that get_land_feature_ID reads for one LID. A single match anywhere makes
        ' this True.
        sWhere = "SELECT * from [Data] where [Parameter ID] = -3 and [Value ID] = " & FID

        Dim daoDb As DAO.Database
        Dim daoWs As DAO.Workspace
        Dim oDAODBEngine As DAO.DBEngine
        oDAODBEngine = New DAO.DBEngine
        daoDb = oDAODBEngine.OpenDatabase(current_fmdb)
        Dim myRs As DAO.Recordset
        myRs = daoDb.OpenRecordset(sWhere)

        If myRs.EOF Then
            is_feature_included = False
        Else
            is_feature_included = True
        End If

        myRs.Close()
        myRs = Nothing
        daoDb.Close()
        daoDb = Nothing
    End Function

    'returns the value ID of a specific LID and parameter ID - shouldn't be used for LID 0 (or any other management LID) - data
    Public Function get_parameter_valueID(ByVal LID, ByVal PID) As Object
        ' Works like get_land_solvavo, but for any PID. It returns Nothing for a Nothing LID, a
        ' missing row or a null Value ID, and otherwise returns the Value ID as a Double.
        get_parameter_valueID = Nothing
        If IsNothing(LID) Then Exit Function

        Dim sWhere As String

        sWhere = "SELECT * from [Data] where [Land ID] = " & LID & " and [Parameter ID] = " & PID

        Dim daoDb As DAO.Database
        Dim daoWs As DAO.Workspace
        Dim oDAODBEngine As DAO.DBEngine
        oDAODBEngine = New DAO.DBEngine
        daoDb = oDAODBEngine.OpenDatabase(current_fmdb)
        Dim myRs As DAO.Recordset
        myRs = daoDb.OpenRecordset(sWhere)

        If myRs.EOF = True Then
            myRs.Close()
        Else
            If (Not IsDBNull(myRs.Fields("Value ID").Value)) Then
                get_parameter_valueID = CDbl(myRs.Fields("Value ID").Value)
            Else
                get_parameter_valueID = Nothing
            End If
            myRs.Close()
        End If

        myRs = Nothing
        daoDb.Close()
        daoDb = Nothing
    End Function

    'returns the LID of the ambiguous land feature being assimilated into SOLVAVO-type data and selected ambiguous parameter respectively
    Public Function get_LID_for_SOLVAVO(ByVal SEID) As Object
        ' The 0 default survives only the early exit for a Nothing SEID. A database miss returns
        ' Nothing instead, so callers can get two different empty results.
        get_LID_for_SOLVAVO = 0
        If IsNothing(SEID) Then Exit Function

        Dim sWhere As String
        Dim Salias As Object
        ' Single quotes in current_assessment are doubled so the name can sit inside the quoted
        ' SQL literal. For example, Field's End becomes Field''s End.
        Salias = Replace(current_assessment, "'", "''")
        sWhere = "SELECT * from [Assessment SOLVAVO-Features] where [Assessment name] = '" & Salias & "' and [SEID] = " & SEID

        Dim daoDb As DAO.Database
        Dim daoWs As DAO.Workspace
        Dim oDAODBEngine As DAO.DBEngine
        oDAODBEngine = New DAO.DBEngine
        daoDb = oDAODBEngine.OpenDatabase(current_fmdb)
        Dim myRs As DAO.Recordset
        myRs = daoDb.OpenRecordset(sWhere)

        If myRs.EOF = True Then
            myRs.Close()
            get_LID_for_SOLVAVO = Nothing
        Else
            ' The LID of the first matching row is returned as stored, with no null check.
            get_LID_for_SOLVAVO = myRs.Fields("LID").Value
            myRs.Close()
        End If

        myRs = Nothing
        daoDb.Close()
        daoDb = Nothing
    End Function

    'returns the land size of a land feature
    Public Function get_land_size(ByVal LID, ByVal tp) As Object
        get_land_size = Nothing

        If IsNothing(LID) Then Exit Function

        Dim sWhere As String

        ' tp is used as the Parameter ID, so the caller chooses which size parameter to read.
        ' Unlike the Value ID getters, this reads the Value field.
        sWhere = "SELECT * from [Data] where [Land ID] = " & LID & " and [Parameter ID] = " & tp

        Dim daoDb As DAO.Database
        Dim daoWs As DAO.Workspace
        Dim oDAODBEngine As DAO.DBEngine
        oDAODBEngine = New DAO.DBEngine
        daoDb = oDAODBEngine.OpenDatabase(current_fmdb)
        Dim myRs As DAO.Recordset
        myRs = daoDb.OpenRecordset(sWhere)

        If myRs.EOF = True Then
            myRs.Close()
        Else
            If (Not IsDBNull(myRs.Fields("Value").Value)) Then
                ' An empty Value is treated like null and gives Nothing. Otherwise CDbl converts
                ' the stored value; for example, "12.5" becomes 12.5.
                If (myRs.Fields("Value").Value <> "") Then
                    get_land_size = CDbl(myRs.Fields("Value").Value)
                Else
                    get_land_size = Nothing
                End If
            Else
                get_land_size = Nothing
            End If
            myRs.Close()
        End If

        myRs = Nothing
        daoDb.Close()
        daoDb = Nothing
    End Function

End Module
