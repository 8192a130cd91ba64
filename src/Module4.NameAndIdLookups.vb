' Translates between IDs, codes and display names for member states, units, elements, features and
' parameters stored in the Access database whose path is in efadb, and maps NUTS3 codes to a
' regional label. Every lookup opens its own DAO connection with the same connection string,
' builds one SQL string, reads a single field from the first row it returns, then closes the
' recordset and database before returning. No state is kept between calls, so they can be made in
' any order. Text arguments are quoted with single quotes doubled, while numeric IDs are
' concatenated exactly as passed. Where a tp argument chooses a column, only the values 1 and 2
' are acted on.
Imports DAO
Imports System.Data.OleDb
Imports System.IO.Directory
Imports System.IO.File
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Math
Partial Module Module4
    ''' <summary>
    ''' NUTS3_Code is late bound, so Substring is resolved at run time; the code needs at least
    ''' three characters, since a shorter string makes Substring(0, 3) throw. Any code that does not
    ''' start with "UK" goes to the Belgian branch.
    ''' </summary>
    Function get_MS_from_NUTS3(ByVal NUTS3_Code)


        Dim RS As String = ""
        ' UK codes are split by their third character, for example "UKM50" gives "UK - Scotland"
        ' and "UKK11" falls through to "UK - England".
        If (NUTS3_Code.substring(0, 2) = "UK") Then
            If (NUTS3_Code.substring(0, 3) = "UKM") Then
                RS = "UK - Scotland"
            ElseIf (NUTS3_Code.substring(0, 3) = "UKL") Then
                RS = "UK - Wales"
            ElseIf (NUTS3_Code.substring(0, 3) = "UKN") Then
                RS = "UK - Northern Ireland"
            Else
                RS = "UK - England"
            End If
        Else
            ' Only the "BE2" prefix gives Flanders; every other prefix, e.g. "BE100", gets the
            ' other Belgian label.
            If (NUTS3_Code.substring(0, 3) = "BE2") Then
                RS = "Belgium - Flanders"
            Else
                RS = "Belgium - Walonia"
            End If

        End If
        Return RS
    End Function

    Function get_MS_name_from_code(ByVal MS_code) As Object
        Dim sSQL As String
        Dim oDB As DAO.Database
        Dim oDBEngine As DAO.DBEngine
        Dim TID As Object = Nothing
        oDBEngine = New DAO.DBEngine
        ' Each lookup opens and later closes its own connection, so a loop of many calls opens the
        ' database once per call.
        oDB = oDBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        Dim oRs As DAO.Recordset
        ' Appending "" turns a Nothing argument into an empty string before Replace doubles
        ' quotes, e.g. O'Brien becomes O''Brien inside the literal.
        sSQL = "SELECT * from [Member States] where [Member State Code] = '" & (Microsoft.VisualBasic.Strings.Replace(MS_code & "", "'", "''") & "'")
        oRs = oDB.OpenRecordset(sSQL)
        ' Reads the first row without checking EOF, so the caller must pass a code that exists in
        ' [Member States].
        TID = oRs.Fields("Member State Name").Value
        oRs.Close()
        oRs = Nothing
        oDB.Close()
        oDB = Nothing
        Return TID
    End Function

    Function get_MS_name(ByVal MSID, ByVal tp) As Object

        ' ID 0 stands for the EU as a whole and has no table row, so it is answered without
        ' touching the database; get_MSID_from_name maps the name back to 0.
        If (MSID = 0 Or IsNothing(MSID)) Then
            Return ("European Union")
        End If
        Dim sSQL As String
        Dim oDB As DAO.Database
        Dim oDBEngine As DAO.DBEngine
        Dim MSname As Object = ""
        oDBEngine = New DAO.DBEngine
        oDB = oDBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        Dim oRs As DAO.Recordset
        ' MSID goes into the SQL unquoted, so it must be numeric.
        sSQL = "SELECT * from [Member States] where [Member State ID] = " & (MSID)
        oRs = oDB.OpenRecordset(sSQL)
        ' tp 1 returns the name and tp 2 returns the code; any other tp leaves the initial empty
        ' string.
        If tp = 1 Then
            MSname = oRs.Fields("Member State Name").Value
        End If
        If tp = 2 Then
            MSname = oRs.Fields("Member State Code").Value
        End If
        oRs.Close()
        oRs = Nothing
        oDB.Close()
        oDB = Nothing

        Return MSname
    End Function

    Function get_MSID_from_name(ByVal MS_name) As Object
        ' The reverse of get_MS_name, which names ID 0 (the EU as a whole, no row) "European Union".
        If MS_name = "European Union" Then Return 0

        Dim sSQL As String
        Dim oDB As DAO.Database
        Dim oDBEngine As DAO.DBEngine
        Dim TID As Object = ""
        oDBEngine = New DAO.DBEngine
        oDB = oDBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        Dim oRs As DAO.Recordset
        sSQL = "SELECT * from [Member States] where [Member State Name] = '" & (Microsoft.VisualBasic.Strings.Replace(MS_name & "", "'", "''") & "'")
        oRs = oDB.OpenRecordset(sSQL)
        ' An unknown name returns an empty string rather than 0 or Nothing, so callers cannot
        ' confuse it with the EU.
        If (Not oRs.EOF) Then
            TID = oRs.Fields("Member State ID").Value
        End If

        oRs.Close()
        oRs = Nothing
        oDB.Close()
        oDB = Nothing

        Return TID
    End Function

    Function unit_convert_tostring(ByVal UID, ByVal tp) As Object
        Dim sSQL As String
        Dim oDB As DAO.Database
        Dim oDBEngine As DAO.DBEngine
        Dim TID As Object = ""
        oDBEngine = New DAO.DBEngine
        oDB = oDBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        Dim oRs As DAO.Recordset
        ' UID is concatenated unquoted and a matching [Units] row is assumed, since the field is
        ' read without an EOF check.
        sSQL = "SELECT * from [Units] where [Unit ID] = " & UID
        oRs = oDB.OpenRecordset(sSQL)
        ' tp 1 gives the long unit name and tp 2 the short one; other values return "".
        If tp = 1 Then
            TID = oRs.Fields("Unit Name Long").Value
        End If
        If tp = 2 Then
            TID = oRs.Fields("Unit Name Short").Value
        End If
        oRs.Close()
        oRs = Nothing
        oDB.Close()
        oDB = Nothing

        Return TID

    End Function
    Function get_unit_desc(ByVal UID) As Object

        Dim sSQL As String
        Dim oDB As DAO.Database
        Dim oDBEngine As DAO.DBEngine
        Dim TID As Object = ""
        oDBEngine = New DAO.DBEngine
        oDB = oDBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        Dim oRs As DAO.Recordset
        sSQL = "SELECT * from [Units] where [Unit ID] = " & UID
        oRs = oDB.OpenRecordset(sSQL)

        ' A Null Description is returned as DBNull, unlike the parameter lookups below, which
        ' replace it with "".
        TID = oRs.Fields("Description").Value
        oRs.Close()
        oRs = Nothing
        oDB.Close()
        oDB = Nothing

        Return TID

    End Function

    Function unit_convert_toID(ByVal unit_name, ByVal tp) As Object
        Dim sSQL As String
        Dim oDB As DAO.Database
        Dim oDBEngine As DAO.DBEngine
        Dim TID As Object = ""
        oDBEngine = New DAO.DBEngine
        oDB = oDBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        Dim oRs As DAO.Recordset
        ' tp must be 1 or 2, because otherwise sSQL stays empty when it reaches OpenRecordset.
        sSQL = ""
        If tp = 1 Then
            sSQL = "SELECT * from [Units] where [Unit Name Long] = '" & Microsoft.VisualBasic.Strings.Replace(unit_name & "", "'", "''") & "'"
        End If
        If tp = 2 Then
            sSQL = "SELECT * from [Units] where [Unit Name Short] = '" & Microsoft.VisualBasic.Strings.Replace(unit_name & "", "'", "''") & "'"
        End If
        oRs = oDB.OpenRecordset(sSQL)

        ' If several units share the name, the ID of the first row returned is used.
        TID = oRs.Fields("Unit ID").Value

        oRs.Close()
        oRs = Nothing
        oDB.Close()
        oDB = Nothing

        Return TID
    End Function

    Function get_element_desc(ByVal EID) As Object
        Dim sSQL As String
        Dim oDB As DAO.Database
        Dim oDBEngine As DAO.DBEngine
        Dim desc As Object = ""
        oDBEngine = New DAO.DBEngine
        oDB = oDBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        Dim oRs As DAO.Recordset
        sSQL = "SELECT * from [Elements] where [Element ID] = " & (EID)
        oRs = oDB.OpenRecordset(sSQL)

        ' The column here is [Desc], not [Description] as in the Units and Parameters tables.
        desc = oRs.Fields("Desc").Value

        oRs.Close()
        oRs = Nothing
        oDB.Close()
        oDB = Nothing

        Return desc
    End Function
    Function get_element_name(ByVal EID, ByVal tp) As Object
        Dim sSQL As String
        Dim oDB As DAO.Database
        Dim oDBEngine As DAO.DBEngine
        Dim ename As Object = ""
        oDBEngine = New DAO.DBEngine
        oDB = oDBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        Dim oRs As DAO.Recordset
        sSQL = "SELECT * from [Elements] where [Element ID] = " & (EID)
        oRs = oDB.OpenRecordset(sSQL)
        ' tp 1 selects the long element name and tp 2 the short one; other values return "".
        If tp = 1 Then
            ename = oRs.Fields("Element name long").Value
        End If
        If tp = 2 Then
            ename = oRs.Fields("Element name short").Value
        End If
        oRs.Close()
        oRs = Nothing
        oDB.Close()
        oDB = Nothing

        Return ename
    End Function

    Function can_feature_be_new(ByVal FID) As Object
        Dim sSQL As String
        Dim CBN As Object = ""
        Dim oDB As DAO.Database
        Dim oDBEngine As DAO.DBEngine
        oDBEngine = New DAO.DBEngine
        oDB = oDBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        Dim oRs As DAO.Recordset
        sSQL = "SELECT * from [Features] where [Feature ID] = " & (FID)

        oRs = oDB.OpenRecordset(sSQL)

        ' The raw field value is returned unconverted, so callers receive whatever type the column
        ' holds.
        CBN = oRs.Fields("Can create new").Value

        oRs.Close()
        oRs = Nothing
        oDB.Close()
        oDB = Nothing


        Return (CBN)
    End Function

    Function get_highest_level(ByVal TID) As Object
        Dim sSQL As String
        ' The initial 1 is always overwritten by the read below, which assumes [Highest level] has
        ' a row for this TID.
        Dim level As Object = 1
        Dim oDB As DAO.Database
        Dim oDBEngine As DAO.DBEngine
        oDBEngine = New DAO.DBEngine
        oDB = oDBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        Dim oRs As DAO.Recordset
        sSQL = "SELECT * from [Highest level] where [TID] = " & (TID)
        oRs = oDB.OpenRecordset(sSQL)
        level = oRs.Fields("Level").Value

        oRs.Close()
        oRs = Nothing
        oDB.Close()
        oDB = Nothing

        Return (level)

    End Function
    Function get_feature_name(ByVal FID) As Object
        Dim TID As Object = ""
        ' FID -1 returns an empty name without opening the database.
        If (FID = -1) Then
            Return TID
        End If
        Dim sSQL As String

        Dim oDB As DAO.Database
        Dim oDBEngine As DAO.DBEngine

        oDBEngine = New DAO.DBEngine
        oDB = oDBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        Dim oRs As DAO.Recordset


        sSQL = "SELECT * from [Features] where [Feature ID] = " & (FID)
        oRs = oDB.OpenRecordset(sSQL)

        TID = oRs.Fields("Feature name short").Value

        oRs.Close()
        oRs = Nothing
        oDB.Close()
        oDB = Nothing


        Return (TID)
    End Function

    Function get_feature_ID_from_name(ByVal fname, ByVal tp) As Object
        Dim FID
        FID = Nothing

        ' A Nothing name returns Nothing before any connection is opened.
        If IsNothing(fname) Then
            Return FID
        End If


        Dim sSQL As String

        Dim oDB As DAO.Database
        Dim oDBEngine As DAO.DBEngine

        oDBEngine = New DAO.DBEngine
        oDB = oDBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        Dim oRs As DAO.Recordset

        ' The match is always on [Feature name short], whatever tp holds.
        sSQL = "SELECT * from [Features] where [Feature name short] = '" & Microsoft.VisualBasic.Strings.Replace(fname & "", "'", "''") & "'"

        oRs = oDB.OpenRecordset(sSQL)

        FID = oRs.Fields("Feature ID").Value

        oRs.Close()
        oRs = Nothing
        oDB.Close()
        oDB = Nothing


        Return (FID)
    End Function

    Function get_element_ID_from_name(ByVal ename, ByVal tp) As Object
        Dim EID
        EID = Nothing

        ' A Nothing name returns Nothing before any connection is opened.
        If IsNothing(ename) Then
            Return EID
        End If


        Dim sSQL As String

        Dim oDB As DAO.Database
        Dim oDBEngine As DAO.DBEngine

        oDBEngine = New DAO.DBEngine
        oDB = oDBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        Dim oRs As DAO.Recordset
        ' tp 1 searches long names and tp 2 short names; tp must be one of these or the query
        ' string stays empty.
        sSQL = ""
        If tp = 1 Then
            sSQL = "SELECT * from [Elements] where [Element name long] = '" & Microsoft.VisualBasic.Strings.Replace(ename & "", "'", "''") & "'"
        End If
        If tp = 2 Then
            sSQL = "SELECT * from [Elements] where [Element name short] = '" & Microsoft.VisualBasic.Strings.Replace(ename & "", "'", "''") & "'"
        End If

        oRs = oDB.OpenRecordset(sSQL)

        ' The first matching row wins if several elements share the name.
        EID = oRs.Fields("Element ID").Value

        oRs.Close()
        oRs = Nothing
        oDB.Close()
        oDB = Nothing


        Return (EID)
    End Function
    Function get_parameter_desc(ByVal PID) As Object

        Dim sSQL As String
        Dim oDB As DAO.Database
        Dim oDBEngine As DAO.DBEngine
        Dim TID As Object = ""
        oDBEngine = New DAO.DBEngine
        oDB = oDBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        Dim oRs As DAO.Recordset
        sSQL = "SELECT * from [Parameters] where [Parameter ID] = " & (PID)
        oRs = oDB.OpenRecordset(sSQL)
        ' A missing parameter and a Null description both yield "", so callers never receive
        ' DBNull.
        If oRs.EOF Then
            oRs.Close()
            TID = ""
        Else
            ' The field is tested for DBNull before assignment, because assigning a DBNull here
            ' would hand it to callers expecting text.
            If Not IsDBNull(oRs.Fields("Description").Value) Then
                TID = oRs.Fields("Description").Value
            Else
                TID = ""
            End If
            oRs.Close()
        End If

        ' The recordset is closed in both branches above, so only the references remain to be
        ' released here.
        oRs = Nothing
        oDB.Close()
        oDB = Nothing

        Return TID
    End Function
    Function get_parameter_url(ByVal PID) As Object

        Dim sSQL As String
        Dim oDB As DAO.Database
        Dim oDBEngine As DAO.DBEngine
        Dim TID As Object = ""
        oDBEngine = New DAO.DBEngine
        oDB = oDBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        Dim oRs As DAO.Recordset
        sSQL = "SELECT * from [Parameters] where [Parameter ID] = " & (PID)
        oRs = oDB.OpenRecordset(sSQL)
        ' Same pattern as get_parameter_desc: a missing row or Null URL gives "".
        If oRs.EOF Then
            oRs.Close()
            TID = ""
        Else
            If Not IsDBNull(oRs.Fields("URL").Value) Then
                TID = oRs.Fields("URL").Value
            Else
                TID = ""
            End If
            oRs.Close()
        End If

        oRs = Nothing
        oDB.Close()
        oDB = Nothing

        Return TID
    End Function

    Function get_parameter_SEI(ByVal PID) As Object

        Dim sSQL As String
        Dim oDB As DAO.Database
        Dim oDBEngine As DAO.DBEngine
        ' A missing parameter row or a Null [Parameter SEI] both return 1.
        Dim TID As Object = 1
        oDBEngine = New DAO.DBEngine
        oDB = oDBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        Dim oRs As DAO.Recordset
        sSQL = "SELECT * from [Parameters] where [Parameter ID] = " & (PID)
        oRs = oDB.OpenRecordset(sSQL)
        If oRs.EOF Then
            oRs.Close()
            TID = 1
        Else
            If Not IsDBNull(oRs.Fields("Parameter SEI").Value) Then
                TID = oRs.Fields("Parameter SEI").Value
            Else
                TID = 1
            End If
            oRs.Close()
        End If

        oRs = Nothing
        oDB.Close()
        oDB = Nothing

        Return TID
    End Function

    Function get_parameter_FV(ByVal PID) As Object

        Dim sSQL As String
        Dim oDB As DAO.Database
        Dim oDBEngine As DAO.DBEngine
        ' A missing parameter row or a Null [Parameter FV] both return 1.
        Dim TID As Object = 1
        oDBEngine = New DAO.DBEngine
        oDB = oDBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        Dim oRs As DAO.Recordset
        sSQL = "SELECT * from [Parameters] where [Parameter ID] = " & (PID)
        oRs = oDB.OpenRecordset(sSQL)
        If oRs.EOF Then
            oRs.Close()
            TID = 1
        Else
            If Not IsDBNull(oRs.Fields("Parameter FV").Value) Then
                TID = oRs.Fields("Parameter FV").Value
            Else
                TID = 1
            End If
            oRs.Close()
        End If

        oRs = Nothing
        oDB.Close()
        oDB = Nothing

        Return TID
    End Function


    ''' <summary>
    ''' Returns the highest (tp 1) or lowest (tp 2) Score for one FID, TID, IID and PID combination,
    ''' or 0 when nothing applies. For example, scores 2, 5 and 3 give 5 for tp 1 and 2 for tp 2.
    ''' </summary>
    Function get_Parameter_maxmin(ByVal FID, ByVal TID, ByVal IID, ByVal PID, ByVal tp) As Double
        Dim sSQL As String
        Dim oDB As DAO.Database
        Dim oDBEngine As DAO.DBEngine
        Dim MaxVal As Double = 0
        oDBEngine = New DAO.DBEngine
        oDB = oDBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        Dim oRs As DAO.Recordset
        ' tp must be 1 or 2, because otherwise this empty string is what reaches OpenRecordset.
        sSQL = ""

        If (tp = 1) Then
            ' Each aggregate is aliased so the matching branch below can read it by name, MaxVal
            ' for tp 1 and MinVal for tp 2.
            sSQL = "SELECT MAX(Score) AS MaxVal from [Feature-Impact-Parameter-Class-Scores] where [FID] = " & (FID) & " and [TID] = " & TID & " and [IID] = " & IID & " and [PID] = " & PID
        End If
        If (tp = 2) Then
            sSQL = "SELECT Min(Score) AS MinVal from [Feature-Impact-Parameter-Class-Scores] where [FID] = " & (FID) & " and [TID] = " & TID & " and [IID] = " & IID & " and [PID] = " & PID

        End If

        oRs = oDB.OpenRecordset(sSQL)
        ' An aggregate query yields one row even with no matches, so the Null test on the first
        ' field is what catches an empty match; EOF is checked as well.
        If oRs.EOF OrElse IsDBNull(oRs.Fields(0).Value) Then
            oRs.Close()

        Else
            If (tp = 1) Then
                ' With no matching score rows MAX and MIN give Null, which the check above
                ' turns into a return of 0.
                MaxVal = oRs.Fields("MaxVal").Value
            End If
            If (tp = 2) Then
                ' The MIN result is stored in the same variable, so the returned Double carries
                ' either bound depending on tp.
                MaxVal = oRs.Fields("MinVal").Value
            End If
            oRs.Close()

        End If
        oRs = Nothing
        oDB.Close()
        oDB = Nothing

        Return MaxVal
    End Function
End Module
