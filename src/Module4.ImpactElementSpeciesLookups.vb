' Each function here opens the efadb Access database through its own new DAO engine, looks up rows
' by concatenating CLng-converted IDs into a SELECT, reads fields from the first matching row or
' counts the rows, and then closes the recordset and the database. The only state they share is
' the module-level efadb path, plus current_fmdb and default_TeltaFen_SE_Baseline for the TeltaFen
' name suffix. The ES, BD and MG lists are addressed by building table and column names from a
' two-letter prefix, so the same code serves all three. set_impact_full_name is the one writer: it
' walks every list row and calls get_impact_name_central once per ancestor, and each of those
' calls opens a second connection while the outer recordset is still open for editing. The
' counting functions call MoveLast before reading RecordCount, and each has its own result for an
' empty match.
Partial Module Module4

    ''' <summary>
    ''' Returns the name or the unit of one [TeltaFen Impacts] row chosen by IID, depending on tp.
    ''' Any tp other than 1 or 2 leaves the result as Nothing, although the row is still queried.
    ''' </summary>
    Public Function get_TeltaFen_impact_details(ByVal IID, ByVal tp) As Object

        'tp: 1= impact name, 2= unit
        get_TeltaFen_impact_details = Nothing
        Dim sql As String

        Dim db_e As DAO.DBEngine = New DAO.DBEngine
        Dim db As DAO.Database
        ' The two False arguments open the database as not exclusive and not read-only.
        db = db_e.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        ' CLng turns IID into a whole number before it goes into the SQL text. A fractional IID is
        ' rounded, so 2.6 becomes 3, and a non-numeric IID raises a conversion error before any
        ' query runs.
        sql = "SELECT * from [TeltaFen Impacts] where [IID] = " & CLng(IID)
        Dim rs2 As DAO.Recordset
        rs2 = db.OpenRecordset(sql)

        If tp = 1 Then


            ' Only IIDs 1, 6 and 9 get a suffix. For example, IID 6 with a baseline setting of 1
            ' gives "<Impact name> (actual)", and any other baseline value gives "<Impact name>
            ' (relative to baseline)".
            If IID = 1 Or IID = 6 Or IID = 9 Then
                Dim TeltaFen_SE_Baseline
                ' The baseline comes from get_TeltaFen_SE_Baseline only when current_fmdb is
                ' non-empty; otherwise the module default is used.
                If current_fmdb <> "" Then
                    TeltaFen_SE_Baseline = get_TeltaFen_SE_Baseline()
                Else
                    TeltaFen_SE_Baseline = default_TeltaFen_SE_Baseline
                End If


                If TeltaFen_SE_Baseline = 1 Then
                    get_TeltaFen_impact_details = rs2.Fields("Impact name").Value & " (actual)"
                Else
                    get_TeltaFen_impact_details = rs2.Fields("Impact name").Value & " (relative to baseline)"
                End If

            Else
                get_TeltaFen_impact_details = rs2.Fields("Impact name").Value

            End If


        End If

        If tp = 2 Then
            ' The unit is returned as stored, so an empty field comes back as DBNull rather than a
            ' string.
            get_TeltaFen_impact_details = rs2.Fields("Unit").Value
        End If

        ' The recordset is closed before the database that owns it, and both are released on every
        ' path out of the function.
        rs2.Close()
        rs2 = Nothing
        db.Close()
        db = Nothing
    End Function



    'Obsolete, as integrated in EFAweights
    Public Function get_impact_default_weight(ByVal IID, ByVal TID) As Object

        ' The function starts at 100 so that a null weight still returns a number. It reads
        ' "<prefix> Default weight" from the "<prefix> List" row, for example TID 2 and IID 7
        ' query [BD List] where [BD ID] = 7 and read "BD Default weight".
        get_impact_default_weight = 100

        'TID: 1= ES, 2= BD, 3= MG

        Dim sql As String

        Dim db_e As DAO.DBEngine = New DAO.DBEngine
        Dim db As DAO.Database
        db = db_e.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        sql = ""

        Dim TIDtxt = ""
        If TID = 1 Then TIDtxt = "ES"
        If TID = 2 Then TIDtxt = "BD"
        If TID = 3 Then TIDtxt = "MG"

        sql = "SELECT * from [" & TIDtxt & " List] where [" & TIDtxt & " ID] = " & CLng(IID)


        Dim rs2 As DAO.Recordset
        rs2 = db.OpenRecordset(sql)

        ' IsDBNull is tested before the value is used, so an empty weight in the table falls back
        ' to 100 instead of being returned as DBNull.
        If Not IsDBNull(rs2.Fields(TIDtxt & " Default weight").Value) Then
            get_impact_default_weight = rs2.Fields(TIDtxt & " Default weight").Value
        Else
            get_impact_default_weight = 100
        End If

        rs2.Close()
        rs2 = Nothing
        db.Close()
        db = Nothing
    End Function

    ''' <summary>
    ''' tp picks the list prefix and tp2 picks the column suffix. For example, tp 1 with tp2 3 reads
    ''' "ES plain english", and tp2 4 returns "Excel row" with no null fallback.
    ''' </summary>
    Public Function get_impact_name_central(ByVal IID, ByVal tp, ByVal tp2) As Object

        get_impact_name_central = ""

        'tp: 1= ES, 2= BD, 3= MG
        'tp2: 1= name, 2= full name, 3= plain english, 4= Excel row

        Dim sql As String

        Dim db_e As DAO.DBEngine = New DAO.DBEngine
        Dim db As DAO.Database
        db = db_e.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        sql = ""

        Dim TIDtxt = ""
        If tp = 1 Then TIDtxt = "ES"
        If tp = 2 Then TIDtxt = "BD"
        If tp = 3 Then TIDtxt = "MG"

        sql = "SELECT * from [" & TIDtxt & " List] where [" & TIDtxt & " ID] = " & CLng(IID)


        Dim rs2 As DAO.Recordset
        rs2 = db.OpenRecordset(sql)

        ' The Excel row value is returned as stored, which includes DBNull when the field is
        ' empty.
        If tp2 = 4 Then
            get_impact_name_central = rs2.Fields("Excel row").Value
        Else
            Dim tp2txt = ""

            If tp2 = 1 Then tp2txt = "name"
            If tp2 = 2 Then tp2txt = "full name"
            If tp2 = 3 Then tp2txt = "plain english"

            ' When the requested column is null, the short "<prefix> name" column is returned
            ' instead. So a row without a full name or plain-English text still yields its short
            ' name, which may itself be DBNull.
            If Not IsDBNull(rs2.Fields(TIDtxt & " " & tp2txt).Value) Then
                get_impact_name_central = rs2.Fields(TIDtxt & " " & tp2txt).Value
            Else
                ''default
                get_impact_name_central = rs2.Fields(TIDtxt & " name").Value
            End If

        End If


        rs2.Close()
        rs2 = Nothing
        db.Close()
        db = Nothing
    End Function


    ''' <summary>
    ''' Rewrites the "full name" column of every row in [ES List], [BD List] and [MG List], in that
    ''' order, by joining the names of the row's ancestors with " &gt; ". For example, a level 3 row
    ''' becomes "Section name &gt; Division name &gt; own name".
    ''' </summary>
    Sub set_impact_full_name()

        Dim sql As String

        Dim db_e As DAO.DBEngine = New DAO.DBEngine
        Dim db As DAO.Database
        db = db_e.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        Dim begin, last, len_
        Dim rs2 As DAO.Recordset

        Dim TIDtxt = ""

        begin = 0
        Do
            begin = begin + 1

            TIDtxt = ""
            If begin = 1 Then TIDtxt = "ES"
            If begin = 2 Then TIDtxt = "BD"
            If begin = 3 Then TIDtxt = "MG"

            sql = "SELECT * from [" & TIDtxt & " List]"
            rs2 = db.OpenRecordset(sql)

            ' DAO reports RecordCount only for the records it has visited, so MoveLast is needed
            ' to get the full count. The EOF guard skips MoveLast on an empty list, where last
            ' stays 0 and the inner loop does not run.
            If Not rs2.EOF Then rs2.MoveLast()
            last = rs2.RecordCount
            If last > 0 Then rs2.MoveFirst()

            len_ = 0
            ' len_ counts the rows already written. The loop exits on the last row instead of
            ' calling MoveNext past it.
            Do While len_ < last
                len_ = len_ + 1

                ' A Level value outside 1 to 5 leaves temp as "", and that empty string is written
                ' as the full name.
                Dim temp As Object = ""

                If rs2.Fields(TIDtxt & " Level").Value = 1 Then
                    temp = rs2.Fields(TIDtxt & " name").Value
                End If

                If rs2.Fields(TIDtxt & " Level").Value = 2 Then

                    ' Ancestor IDs are passed with begin as tp, so they are looked up in the same
                    ' list as the current row. Asking for tp2 1 returns each ancestor's short
                    ' name, or null-fallback name.
                    temp = get_impact_name_central(rs2.Fields(TIDtxt & " Section ID").Value, begin, 1) & " > "
                    temp = temp & rs2.Fields(TIDtxt & " name").Value
                End If

                If rs2.Fields(TIDtxt & " Level").Value = 3 Then
                    temp = get_impact_name_central(rs2.Fields(TIDtxt & " Section ID").Value, begin, 1) & " > "
                    temp = temp & get_impact_name_central(rs2.Fields(TIDtxt & " Division ID").Value, begin, 1) & " > "
                    temp = temp & rs2.Fields(TIDtxt & " name").Value
                End If

                If rs2.Fields(TIDtxt & " Level").Value = 4 Then
                    temp = get_impact_name_central(rs2.Fields(TIDtxt & " Section ID").Value, begin, 1) & " > "
                    temp = temp & get_impact_name_central(rs2.Fields(TIDtxt & " Division ID").Value, begin, 1) & " > "
                    temp = temp & get_impact_name_central(rs2.Fields(TIDtxt & " Group ID").Value, begin, 1) & " > "
                    temp = temp & rs2.Fields(TIDtxt & " name").Value
                End If

                If rs2.Fields(TIDtxt & " Level").Value = 5 Then
                    temp = get_impact_name_central(rs2.Fields(TIDtxt & " Section ID").Value, begin, 1) & " > "
                    temp = temp & get_impact_name_central(rs2.Fields(TIDtxt & " Division ID").Value, begin, 1) & " > "
                    temp = temp & get_impact_name_central(rs2.Fields(TIDtxt & " Group ID").Value, begin, 1) & " > "
                    temp = temp & get_impact_name_central(rs2.Fields(TIDtxt & " Class ID").Value, begin, 1) & " > "
                    temp = temp & rs2.Fields(TIDtxt & " name").Value
                End If

                ' Edit and Update write the new full name back into the current row in place. The
                ' other columns of the row are left as they were.
                rs2.Edit()
                rs2.Fields(TIDtxt & " full name").Value = temp
                rs2.Update(1)


                If len_ = last Then
                    Exit Do
                Else
                    rs2.MoveNext()
                End If

            Loop

            ' The recordset is closed on each pass and reopened on the next list. The outer loop
            ' stops after MG, when begin reaches 3.
            rs2.Close()

        Loop Until begin = 3


        rs2 = Nothing
        db.Close()
        db = Nothing
    End Sub


    'EID refers to the element ID stored in the element list
    Public Function element_must_be_adjacent_to_arable(ByVal EID) As Boolean
        'returned value: true = element must be adjacent to arable land, false = it need not be

        element_must_be_adjacent_to_arable = False


        Dim sql As String

        Dim db_e As DAO.DBEngine = New DAO.DBEngine
        Dim db As DAO.Database
        db = db_e.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        sql = "SELECT * from [Elements] where [Element ID] = " & CLng(EID)
        Dim rs2 As DAO.Recordset
        rs2 = db.OpenRecordset(sql)


        ' AndAlso short-circuits, so a DBNull value is never compared with "Y". Only a stored "Y"
        ' returns True; any other value, or an empty field, returns False.
        If Not IsDBNull(rs2.Fields("Arable Adjacent").Value) AndAlso rs2.Fields("Arable Adjacent").Value = "Y" Then
            element_must_be_adjacent_to_arable = True
        Else
            element_must_be_adjacent_to_arable = False
        End If

        rs2.Close()
        rs2 = Nothing
        db.Close()
        db = Nothing
    End Function

    Public Function get_SOLVAVO_OutProd(ByVal EID) As Object
        'EID refers to the element ID
        'returned: the "Not in production" value of the element

        Dim sql As String

        Dim db_e As DAO.DBEngine = New DAO.DBEngine
        Dim db As DAO.Database
        db = db_e.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        sql = "SELECT * from [Elements] where [Element ID] = " & CLng(EID)
        Dim rs2 As DAO.Recordset
        rs2 = db.OpenRecordset(sql)


        ' The "Not in production" value is returned as stored, and can be DBNull.
        get_SOLVAVO_OutProd = rs2.Fields("Not in production").Value

        rs2.Close()
        rs2 = Nothing
        db.Close()
        db = Nothing
    End Function

    Public Function get_feature_OutProd(ByVal FID) As Object
        'FID refers to the feature ID
        'returned: the "Not in production" value of the feature, "N" if the feature is not found

        Dim sql As String

        Dim db_e As DAO.DBEngine = New DAO.DBEngine
        Dim db As DAO.Database
        db = db_e.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        sql = "SELECT * from [Features] where [Feature ID] = " & CLng(FID)
        Dim rs2 As DAO.Recordset
        rs2 = db.OpenRecordset(sql)

        ' When no feature matches FID, both objects are closed and "N" is returned in place of a
        ' field value.
        If rs2.EOF Then
            rs2.Close()
            rs2 = Nothing
            db.Close()
            db = Nothing
            Return "N"
        End If
        get_feature_OutProd = rs2.Fields("Not in production").Value

        rs2.Close()

        rs2 = Nothing
        db.Close()
        db = Nothing

    End Function

    ''' <summary>
    ''' Counts the [Element-Features] rows that match the member state, element and year. For
    ''' example, three matching rows return 3.
    ''' </summary>
    Public Function get_number_of_features_for_SOLVAVO(ByVal MSID, ByVal EID, ByVal solvavo_year) As Object

        'returned: Number of features. MSID = member state ID

        get_number_of_features_for_SOLVAVO = 1

        Dim sql As String

        Dim db_e As DAO.DBEngine = New DAO.DBEngine
        Dim db As DAO.Database
        db = db_e.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        sql = "SELECT * from [Element-Features] where [MSID] = " & CLng(MSID) & " and [EID] = " & CLng(EID) & " and [SOLVAVO Year] = " & CLng(solvavo_year)
        Dim rs2 As DAO.Recordset
        rs2 = db.OpenRecordset(sql)

        ' No matching rows keeps the starting value of 1, not 0, so an unlisted combination counts
        ' as one feature.
        If rs2.EOF Then
            rs2.Close()
            rs2 = Nothing
            db.Close()
            db = Nothing
            Exit Function
        End If

        ' MoveLast is needed here for the same reason as in set_impact_full_name: without it
        ' RecordCount would not cover every matching row.
        rs2.MoveLast()
        Dim nrows = rs2.RecordCount
        get_number_of_features_for_SOLVAVO = nrows

        rs2.Close()
        rs2 = Nothing
        db.Close()
        db = Nothing
    End Function

    Public Function get_ES_name(ByVal ES_ID, ByVal level, ByVal txt) As Object

        'level= 1,2,3,4; txt= ES,BD,MG

        get_ES_name = ""

        Dim sql As String

        Dim db_e As DAO.DBEngine = New DAO.DBEngine
        Dim db As DAO.Database
        db = db_e.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        ' The table, key and column names are built from txt and level. For example, txt "BD" with
        ' level 2 reads [BD 2].[BD 2 name] where [BD 2 ID] matches ES_ID.
        sql = "SELECT * from [" & txt & " " & level & "] where [" & txt & " " & level & " ID] = " & CLng(ES_ID)
        Dim rs2 As DAO.Recordset
        rs2 = db.OpenRecordset(sql)

        get_ES_name = rs2.Fields(txt & " " & level & " name").Value

        rs2.Close()
        rs2 = Nothing
        db.Close()
        db = Nothing
    End Function

    Function get_Section_from_Division_ID(ByVal DID, ByVal txt)

        Dim sql As String

        Dim db_e As DAO.DBEngine = New DAO.DBEngine
        Dim db As DAO.Database
        db = db_e.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        sql = "SELECT * from [" & txt & " Division] where [" & txt & " Division ID] = " & CLng(DID)
        Dim rs2 As DAO.Recordset
        rs2 = db.OpenRecordset(sql)

        ' Returns the Section ID stored on a Division row. For example, txt "MG" reads [MG
        ' Division].[MG Section ID].
        get_Section_from_Division_ID = rs2.Fields(txt & " Section ID").Value

        rs2.Close()
        rs2 = Nothing
        db.Close()
        db = Nothing
    End Function

    ''' <summary>
    ''' Counts the [Species Groups] rows for the member state, element and year, and returns 0 when
    ''' none match.
    ''' </summary>
    Public Function get_species_group_number(ByVal MSID, ByVal EID, ByVal solvavo_year) As Object
        'returned: Number of species group

        get_species_group_number = 0

        Dim sql As String

        Dim db_e As DAO.DBEngine = New DAO.DBEngine
        Dim db As DAO.Database
        db = db_e.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        sql = "SELECT * from [Species Groups] where [MSID] = " & CLng(MSID) & " and [EID] = " & CLng(EID) & " and [SOLVAVO Year] = " & CLng(solvavo_year)
        Dim rs2 As DAO.Recordset
        rs2 = db.OpenRecordset(sql)

        If rs2.EOF Then
            rs2.Close()
            rs2 = Nothing
            db.Close()
            db = Nothing
            Exit Function
        End If

        rs2.MoveLast()
        Dim nrows = rs2.RecordCount
        get_species_group_number = nrows

        rs2.Close()
        rs2 = Nothing
        db.Close()
        db = Nothing
    End Function

    ''' <summary>
    ''' The count is the number of [Rules - Species] rows for the member state, element and year, so
    ''' each rule row stands for one allowed species.
    ''' </summary>
    Public Function how_many_species(ByVal MSID, ByVal EID, ByVal solvavo_year) As Object
        'MSID: Member State ID
        'EID: Element ID

        'returned: How many species are allowed for a particular SOLVAVO

        how_many_species = 0

        Dim sql As String

        Dim db_e As DAO.DBEngine = New DAO.DBEngine
        Dim db As DAO.Database
        db = db_e.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        sql = "SELECT * from [Rules - Species] where [Member State ID] = " & CLng(MSID) & " and [Element ID] = " & CLng(EID) & " and [SOLVAVO Year] = " & CLng(solvavo_year)
        Dim rs2 As DAO.Recordset
        rs2 = db.OpenRecordset(sql)

        ' No matching rule rows returns 0, because the result was set to 0 before the query.
        If rs2.EOF Then
            rs2.Close()
            rs2 = Nothing
            db.Close()
            db = Nothing
            Exit Function
        End If

        rs2.MoveLast()
        Dim nrows = rs2.RecordCount
        how_many_species = nrows

        rs2.Close()
        rs2 = Nothing
        db.Close()
        db = Nothing
    End Function


    ''' <summary>
    ''' A species counts as valid when at least one rule row matches all four IDs. Only the row's
    ''' presence is checked; none of its fields are read.
    ''' </summary>
    Function is_species_valid(ByVal MSID, ByVal EID, ByVal SID, ByVal solvavo_year)

        is_species_valid = False

        Dim sql As String

        Dim db_e As DAO.DBEngine = New DAO.DBEngine
        Dim db As DAO.Database
        db = db_e.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        sql = "SELECT * from [Rules - Species] where [Member State ID] = " & CLng(MSID) & " and [Element ID] = " & CLng(EID) & " and [Species ID] = " & CLng(SID) & " and [SOLVAVO Year] = " & CLng(solvavo_year)
        Dim rs2 As DAO.Recordset

        rs2 = db.OpenRecordset(sql)

        If rs2.EOF Then
            'species = not valid
            rs2.Close()
            rs2 = Nothing
            db.Close()
            db = Nothing
            Exit Function
        Else
            ' An existing matching row is enough to return True.
            is_species_valid = True
        End If

        rs2.Close()
        rs2 = Nothing
        db.Close()
        db = Nothing
    End Function



End Module
