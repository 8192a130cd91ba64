' Reads single values from a password-protected Access database through DAO. The values map
' species, classes, groups, elements, features and report contents to related IDs, names, flags,
' units and weighting factors. Each function opens its own connection to efadb, builds a SQL
' string from its arguments, reads the first matching row, and closes the recordset and database
' before returning, so calls share no state and need no order. Element CW and Element-Features
' lookups filter by member state, element or feature, and SOLVAVO year, and some retry with member
' state 0. Functions that read a field without first testing EOF require a matching row to exist.
Partial Module Module4
    Public Function convert_CC_species_to_group(ByVal CID, ByVal tp)
        Dim dbs As DAO.Database
        Dim dbe As DAO.DBEngine
        Dim rs As DAO.Recordset

        Dim strsql As String
        Dim GCID As Object = 0

        dbe = New DAO.DBEngine
        dbs = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        strsql = "SELECT * from [Species Groups CC] where [SID] = " & CID
        rs = dbs.OpenRecordset(strsql)

        ' The column name is built from tp, so tp = 2 reads field "GCID2". A row with SID equal to
        ' CID must exist.
        GCID = rs.Fields("GCID" & tp).Value

        rs.Close()
        rs = Nothing
        dbs.Close()
        dbs = Nothing
        Return GCID

    End Function


    Public Function get_alternate_CC_class_id(ByVal GCID)
        Dim dbs As DAO.Database
        Dim dbe As DAO.DBEngine
        Dim rs As DAO.Recordset

        Dim strsql As String
        Dim cname As Object
        Dim CsID As Object = 0

        dbe = New DAO.DBEngine
        dbs = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        ' The two queries translate a class ID under parameter 106 into the class with the same
        ' name under parameter 107. The class name is the only link, so both parameters must use
        ' identical names.
        strsql = "SELECT * from [Parameter classes] where [Parameter ID] = 106 and [Class ID] = " & GCID
        rs = dbs.OpenRecordset(strsql)

        cname = rs.Fields("Class name").Value
        rs.Close()

        ' Appending "" turns a Null class name into an empty string before single quotes are
        ' doubled for the SQL literal. If several classes share the name under parameter 107, the
        ' first row returned wins.
        strsql = "SELECT * from [Parameter classes] where [Class name] = '" & Replace(cname & "", "'", "''") & "' and [Parameter ID] = 107"
        rs = dbs.OpenRecordset(strsql)

        CsID = rs.Fields("Class ID").Value
        rs.Close()
        rs = Nothing
        dbs.Close()
        dbs = Nothing

        Return CsID

    End Function

    Public Function get_species_group(ByVal MSID, ByVal EID, ByVal SID, ByVal solvavo_year)
        Dim dbs As DAO.Database
        Dim dbe As DAO.DBEngine
        Dim rs As DAO.Recordset

        Dim strsql As String
        Dim GID As Object = 0

        dbe = New DAO.DBEngine
        dbs = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        strsql = "SELECT * from [Rules - Species] where [Member State ID] = " & MSID & " and [Element ID] = " & EID & " and [Species ID] = " & SID & " and [SOLVAVO Year] = " & solvavo_year
        rs = dbs.OpenRecordset(strsql)

        ' With no rule row the function returns the initial 0, so callers cannot tell "no group"
        ' from a Group ID of 0.
        If rs.EOF Then
            rs.Close()
        Else
            GID = rs.Fields("Group ID").Value

            rs.Close()
        End If

        rs = Nothing
        dbs.Close()
        dbs = Nothing


        Return GID

    End Function

    Public Function get_species_numbers(ByVal MSID, ByVal EID, ByVal solvavo_year)
        Dim dbs As DAO.Database
        Dim dbe As DAO.DBEngine
        Dim rs As DAO.Recordset

        Dim strsql As String
        Dim NUM As Object = 0

        dbe = New DAO.DBEngine
        dbs = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        strsql = "SELECT * from [Rules - Species numbers] where [MSID] = " & MSID & " and [EID] = " & EID & " and [SOLVAVO Year] = " & solvavo_year
        rs = dbs.OpenRecordset(strsql)

        If rs.EOF Then
            rs.Close()
        Else
            ' A Null Number and a missing row both yield 0. As a result, a configured but empty
            ' count looks the same as no rule at all.
            If Not IsDBNull(rs.Fields("Number").Value) Then
                NUM = rs.Fields("Number").Value
            Else
                NUM = 0
            End If


            rs.Close()
        End If

        rs = Nothing
        dbs.Close()
        dbs = Nothing

        Return NUM


    End Function

    Public Function get_ES_Division_from_Group_ID(ByVal GID)
        Dim dbs As DAO.Database
        Dim dbe As DAO.DBEngine
        Dim rs As DAO.Recordset

        Dim strsql As String
        Dim DivID As Object

        dbe = New DAO.DBEngine
        dbs = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        ' This pairs with get_ES_Group_from_Class_ID. Calling
        ' get_ES_Division_from_Group_ID(get_ES_Group_from_Class_ID(CID)) walks class to group to
        ' division, and each step requires its row to exist.
        strsql = "SELECT * from [ES Group] where [ES Group ID] = " & GID
        rs = dbs.OpenRecordset(strsql)

        DivID = rs.Fields("ES Division ID").Value
        rs.Close()

        rs = Nothing
        dbs.Close()
        dbs = Nothing


        Return DivID

    End Function

    Public Function get_ES_Group_from_Class_ID(ByVal CID)
        Dim dbs As DAO.Database
        Dim dbe As DAO.DBEngine
        Dim rs As DAO.Recordset

        Dim strsql As String
        Dim GID As Object

        dbe = New DAO.DBEngine
        dbs = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        ' The field value is returned as stored, so a Null ES Group ID is passed on to the caller
        ' unchanged.
        strsql = "SELECT * from [ES Class] where [ES Class ID] = " & CID
        rs = dbs.OpenRecordset(strsql)

        GID = rs.Fields("ES Group ID").Value
        rs.Close()

        rs = Nothing
        dbs.Close()
        dbs = Nothing


        Return GID

    End Function
    Public Function is_element_name_valid(ByVal ename, ByVal tp)
        Dim dbs As DAO.Database
        Dim dbe As DAO.DBEngine
        Dim rs As DAO.Recordset

        Dim strsql As String
        Dim valid As Object = False

        dbe = New DAO.DBEngine
        dbs = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        ' tp selects the long name (1) or the short name (2). Any other tp leaves strsql empty, so
        ' callers must pass 1 or 2.
        strsql = ""
        If tp = 1 Then strsql = "SELECT * from [Elements] where [Element name long] = '" & Replace(ename & "", "'", "''") & "'"
        If tp = 2 Then strsql = "SELECT * from [Elements] where [Element name short] = '" & Replace(ename & "", "'", "''") & "'"
        rs = dbs.OpenRecordset(strsql)

        ' A name is valid when at least one row matches. Duplicate names still give True.
        If rs.EOF Then
            valid = False
        Else
            valid = True
        End If

        rs.Close()
        rs = Nothing
        dbs.Close()
        dbs = Nothing

        Return valid

    End Function


    Public Function is_class_name_valid(ByVal PID, ByVal cname)
        Dim dbs As DAO.Database
        Dim dbe As DAO.DBEngine
        Dim rs As DAO.Recordset

        Dim strsql As String
        Dim valid As Object = False

        dbe = New DAO.DBEngine
        dbs = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        ' Validity is scoped to one parameter, so the same class name can be valid under one PID
        ' and invalid under another.
        strsql = "SELECT * from [Parameter classes] where [Parameter ID] = " & PID & " and [Class name] = '" & Replace(cname & "", "'", "''") & "'"
        rs = dbs.OpenRecordset(strsql)

        If rs.EOF Then
            valid = False
        Else
            valid = True
        End If

        rs.Close()
        rs = Nothing
        dbs.Close()
        dbs = Nothing

        Return valid

    End Function

    Public Function is_report_content_solvavo(ByVal ContID)
        Dim dbs As DAO.Database
        Dim dbe As DAO.DBEngine
        Dim rs As DAO.Recordset

        Dim strsql As String
        Dim efaonly As Object = ""

        dbe = New DAO.DBEngine
        dbs = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        strsql = "SELECT * from [Reports contents list] where [Content ID] = " & ContID
        rs = dbs.OpenRecordset(strsql)

        ' The raw "SOLVAVO only" value is returned, whatever its type or Null, and callers must
        ' interpret it. The initial "" is always overwritten because a row is required.
        efaonly = rs.Fields("SOLVAVO only").Value

        rs.Close()
        rs = Nothing
        dbs.Close()
        dbs = Nothing

        Return efaonly

    End Function

    Public Function is_report_content_teltafen(ByVal ContID)
        Dim dbs As DAO.Database
        Dim dbe As DAO.DBEngine
        Dim rs As DAO.Recordset

        Dim strsql As String
        Dim qonly As Object = ""

        dbe = New DAO.DBEngine
        dbs = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        strsql = "SELECT * from [Reports contents list] where [Content ID] = " & ContID
        rs = dbs.OpenRecordset(strsql)

        ' This mirrors is_report_content_solvavo but reads the "TeltaFen only" column of the same
        ' content row.
        qonly = rs.Fields("TeltaFen only").Value

        rs.Close()
        rs = Nothing
        dbs.Close()
        dbs = Nothing

        Return qonly

    End Function

    Public Function get_report_content_desc(ByVal ContID)
        Dim dbs As DAO.Database
        Dim dbe As DAO.DBEngine
        Dim rs As DAO.Recordset

        Dim strsql As String
        Dim desc As Object = ""

        dbe = New DAO.DBEngine
        dbs = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        strsql = "SELECT * from [Reports contents list] where [Content ID] = " & ContID
        rs = dbs.OpenRecordset(strsql)

        ' The content row must exist, and a Null description is returned as is.
        desc = rs.Fields("Content Desc").Value

        rs.Close()
        rs = Nothing
        dbs.Close()
        dbs = Nothing

        Return desc

    End Function

    Public Function is_SOLVAVO_element_activated(ByVal EID, ByVal MSID, ByVal solvavo_year) As Boolean
        Dim dbs As DAO.Database
        Dim dbe As DAO.DBEngine
        Dim rs As DAO.Recordset

        Dim strsql As String
        Dim active As Boolean = False

        dbe = New DAO.DBEngine
        dbs = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        strsql = "SELECT * from [Element CW] where [Member State ID] = " & MSID & " and [Element ID] = " & EID & " and [SOLVAVO Year] = " & solvavo_year
        rs = dbs.OpenRecordset(strsql)

        ' Only the exact value "Y" counts as active. Any other stored value, such as "N", gives
        ' False.
        If rs.Fields("Activated").Value = "Y" Then
            active = True
        Else
            active = False
        End If

        rs.Close()
        rs = Nothing
        dbs.Close()
        dbs = Nothing
        Return active

    End Function

    Public Function get_SOLVAVO_Unit(ByVal EID, ByVal MSID, ByVal tp, ByVal solvavo_year)
        Dim dbs As DAO.Database
        Dim dbe As DAO.DBEngine
        Dim rs As DAO.Recordset

        Dim strsql As String
        Dim UnID As Object = 0

        dbe = New DAO.DBEngine
        dbs = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        strsql = "SELECT * from [Element CW] where [Member State ID] = " & MSID & " and [Element ID] = " & EID & " and [SOLVAVO Year] = " & solvavo_year
        rs = dbs.OpenRecordset(strsql)

        ' Only "N" triggers the fallback to the member state 0 row. Every other Activated value
        ' takes the unit from this row, which is not the same test is_SOLVAVO_element_activated
        ' applies.
        If rs.Fields("Activated").Value = "N" Then
            rs.Close()
            rs = Nothing
        Else
            ' tp 0 returns the raw Unit ID. tp 1 or 2 passes the ID and tp to
            ' unit_convert_tostring. Any other tp leaves UnID at 0.
            If tp = 0 Then UnID = rs.Fields("Unit ID").Value
            If tp = 1 Then UnID = unit_convert_tostring(rs.Fields("Unit ID").Value, tp)
            If tp = 2 Then UnID = unit_convert_tostring(rs.Fields("Unit ID").Value, tp)
            rs.Close()
            ' The jump skips the member state 0 query, so the fallback runs only for a deactivated
            ' member state row.
            GoTo skip
        End If
        ' Member state 0 serves as the default configuration for an element and year. Its row must
        ' exist when the member state row is deactivated.
        strsql = "SELECT * from [Element CW] where [Member State ID] = 0 and [Element ID] = " & EID & " and [SOLVAVO Year] = " & solvavo_year
        rs = dbs.OpenRecordset(strsql)
        If tp = 0 Then UnID = rs.Fields("Unit ID").Value
        If tp = 1 Then UnID = unit_convert_tostring(rs.Fields("Unit ID").Value, tp)
        If tp = 2 Then UnID = unit_convert_tostring(rs.Fields("Unit ID").Value, tp)

        rs.Close()
skip:
        rs = Nothing
        dbs.Close()
        dbs = Nothing

        Return UnID

    End Function

    Public Function get_SOLVAVO_elements_for_feature_as_string(ByVal MSID, ByVal FID, ByVal solvavo_year)
        Dim dbs As DAO.Database
        Dim dbe As DAO.DBEngine
        Dim rs As DAO.Recordset

        Dim strsql As String
        Dim ElementList As Object
        Dim Cpt, RecordCount As Object

        Dim st As Object = Nothing

        dbe = New DAO.DBEngine
        dbs = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        strsql = "SELECT * from [Element-Features] where [MSID] = " & MSID & " and [FID] = " & FID & " and [SOLVAVO Year] = " & solvavo_year
        rs = dbs.OpenRecordset(strsql)

        ' With no linked elements the function returns Nothing rather than an empty string, so
        ' callers must handle both.
        If rs.EOF Then
            rs.Close()
            st = Nothing
            GoTo usual
        Else
            ' A DAO recordset's RecordCount reflects only the rows visited so far. Moving to the
            ' last row makes it the full count, and MoveFirst then rewinds for the loop.
            rs.MoveLast()
            RecordCount = rs.RecordCount
            rs.MoveFirst()

            ElementList = ""
            Cpt = 0
            ' Cpt counts the rows read and ends the loop after RecordCount of them. For example,
            ' three rows whose get_element_name(EID, 2) values are A, B and C produce "A; B; C",
            ' with the separator added only between entries.
            Do
                Cpt = Cpt + 1
                If ElementList <> "" Then ElementList = ElementList & "; "
                ElementList = ElementList & get_element_name(rs.Fields("EID").Value, 2)
                If Cpt = RecordCount Then Exit Do
                rs.MoveNext()
            Loop
            rs.Close()
            st = ElementList
        End If

usual:
        rs = Nothing
        dbs.Close()
        dbs = Nothing

        Return st

    End Function

    Public Function get_SNHID_for_FID(ByVal FID)
        Dim dbs As DAO.Database
        Dim dbe As DAO.DBEngine
        Dim rs As DAO.Recordset

        Dim strsql As String

        Dim SNHID As Object = Nothing

        ' A Nothing FID returns Nothing at once, without opening the database.
        If IsNothing(FID) Then GoTo usuel
        dbe = New DAO.DBEngine
        dbs = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        strsql = "SELECT * from [Feature-SNH] where [FID] = " & FID
        rs = dbs.OpenRecordset(strsql)
        If rs.EOF Then
            rs.Close()
        Else
            ' When several SNH rows are linked to the feature, only the first one's SNHID is
            ' returned.
            rs.MoveFirst()
            SNHID = rs.Fields("SNHID").Value

            rs.Close()
        End If


        rs = Nothing
        dbs.Close()
        dbs = Nothing

usuel:
        Return SNHID

    End Function

    Public Function get_element_ID_from_feature_ID(ByVal MSID, ByVal FID, ByVal solvavo_year)
        Dim dbs As DAO.Database
        Dim dbe As DAO.DBEngine
        Dim rs, rs2 As DAO.Recordset

        Dim strsql, strsql2 As String

        Dim EID As Object = Nothing

        dbe = New DAO.DBEngine
        dbs = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        ' The member-state-specific link is tried first. Only when it has no rows does the
        ' function look for the member state 0 link for the same feature and year.
        strsql = "SELECT * from [Element-Features] where [MSID] = " & MSID & " and [FID] = " & FID & " and [SOLVAVO Year] = " & solvavo_year
        rs = dbs.OpenRecordset(strsql)
        If rs.EOF Then
            rs.Close()
            strsql2 = "SELECT * from [Element-Features] where [MSID] = 0 and [FID] = " & FID & " and [SOLVAVO Year] = " & solvavo_year
            rs2 = dbs.OpenRecordset(strsql2)
            ' If neither query finds a row, EID stays Nothing.
            If rs2.EOF Then
                rs2.Close()
            Else
                rs2.MoveFirst()
                EID = rs2.Fields("EID").Value

                rs2.Close()
            End If

        Else
            rs.MoveFirst()
            EID = rs.Fields("EID").Value

            rs.Close()

        End If

        rs = Nothing
        ' rs2 is assigned only on the fallback path. Setting it to Nothing is harmless when it was
        ' never opened.
        rs2 = Nothing
        dbs.Close()
        dbs = Nothing

        Return EID

    End Function

    Public Function calc_SOLVAVO_CW(ByVal LS, ByVal MSID, ByVal EID, ByVal tp, ByVal solvavo_year)
        Dim dbs As DAO.Database
        Dim dbe As DAO.DBEngine
        Dim rs As DAO.Recordset

        Dim strsql As String
        Dim cw As Object = 0

        dbe = New DAO.DBEngine
        dbs = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        strsql = "SELECT * from [Element CW] where [Member State ID] = " & MSID & " and [Element ID] = " & EID & " and [SOLVAVO Year] = " & solvavo_year
        rs = dbs.OpenRecordset(strsql)

        ' Activated values other than "Y" give 0. For an active row, tp 1 applies both factors: LS
        ' 10, Conversion 2, Weighting 0.5 gives 10 × 2 × 0.5 = 10. Any other tp skips Weighting
        ' and gives 10 × 2 = 20.
        If rs.Fields("Activated").Value = "Y" Then
            If tp = 1 Then
                cw = LS * rs.Fields("Conversion").Value * rs.Fields("Weighting").Value
            Else
                cw = LS * rs.Fields("Conversion").Value
            End If

        Else
            cw = 0
        End If

        rs.Close()
        rs = Nothing
        dbs.Close()
        dbs = Nothing

        Return cw

    End Function

    Public Function get_SOLVAVO_CW(ByVal EID, ByVal MSID, ByVal tp, ByVal solvavo_year)
        Dim dbs As DAO.Database
        Dim dbe As DAO.DBEngine
        Dim rs As DAO.Recordset

        Dim strsql As String
        Dim w As Object = 0


        dbe = New DAO.DBEngine
        dbs = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        ' A row must exist for this member state, element and year. Unlike get_SOLVAVO_Unit, there is
        ' no fallback to member state 0.
        strsql = "SELECT * from [Element CW] where [Member State ID] = " & MSID & " and [Element ID] = " & EID & " and [SOLVAVO Year] = " & solvavo_year
        rs = dbs.OpenRecordset(strsql)

        ' tp 1 returns Conversion and tp 2 returns Weighting. Any other tp returns the initial 0.
        ' The Activated flag is not checked here, unlike in calc_SOLVAVO_CW.
        If tp = 1 Then w = rs.Fields("Conversion").Value
        If tp = 2 Then w = rs.Fields("Weighting").Value

        rs.Close()
        rs = Nothing
        dbs.Close()
        dbs = Nothing

        Return w

    End Function


End Module
