' Lookup helpers read single values from the DAO database at efadb and convert option settings
' between display text and numeric codes. Each database function opens its own connection, builds
' its SQL by joining its arguments into the text, and reads one field from the first matching row.
' It then closes the recordset and connection and returns the value late-bound. Most functions
' return Nothing or 0 when no row matches. get_map_class depends on get_map_tolerance, and
' get_default_weightings fills the shared top_criteria_weights array from saved settings.
Partial Module Module4
    Public Function get_map_name(ByVal MapID)
        Dim exsql As String
        Dim dbs As DAO.Database
        Dim dbr As DAO.Recordset
        Dim ans = Nothing
        dbs = New DAO.DBEngine().OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        exsql = "SELECT * from [Maps] where [MapID] = " & MapID
        dbr = dbs.OpenRecordset(exsql)
        ' The first row is read without an EOF check, so the MapID must exist; if no row matches,
        ' DAO raises on the field read instead of returning Nothing.
        ans = dbr.Fields("Map name").Value
        dbr.Close() : dbr = Nothing
        dbs.Close() : dbs = Nothing
        Return ans
    End Function
    Public Function get_map_data_type(ByVal MapID)
        Dim exsql As String
        Dim dbs As DAO.Database
        Dim dbr As DAO.Recordset
        Dim ans = Nothing
        dbs = New DAO.DBEngine().OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        exsql = "SELECT * from [Maps] where [MapID] = " & MapID
        dbr = dbs.OpenRecordset(exsql)
        ' Same query as get_map_name, so the same precondition applies: a missing MapID raises
        ' here.
        ans = dbr.Fields("Data type").Value
        dbr.Close() : dbr = Nothing
        dbs.Close() : dbs = Nothing
        Return ans
    End Function
    Public Function get_map_for_PID(ByVal PID)
        Dim exsql As String
        Dim dbs As DAO.Database
        Dim dbr As DAO.Recordset
        Dim ans = Nothing
        dbs = New DAO.DBEngine().OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        exsql = "SELECT * from [Parameters-Maps] where [PID] = " & PID
        dbr = dbs.OpenRecordset(exsql)
        ' If no mapping row exists for the PID, ans stays Nothing. If several rows match, only the
        ' first row's MapID is returned.
        If dbr.EOF = True Then
            dbr.Close()
        Else
            ans = dbr.Fields("MapID").Value
            dbr.Close()
        End If
        dbr = Nothing
        dbs.Close()
        dbs = Nothing
        Return ans

    End Function
    Public Function get_map_class(ByVal MapID, ByVal Rval, ByVal Gval, ByVal Bval, ByVal tp)
        Dim exsql As String
        Dim dbs As DAO.Database
        Dim dbr As DAO.Recordset
        Dim ans = Nothing
        Dim tol
        dbs = New DAO.DBEngine().OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        ' The tolerance widens each colour channel into an open interval. For example, with Rval
        ' 120 and tol 5 the filter is [Rval] > 115 and [Rval] < 125, so stored values of exactly
        ' 115 or 125 do not match. A tolerance of 0 matches nothing because both bounds are
        ' strict.
        tol = get_map_tolerance(MapID)
        exsql = "SELECT * from [Map classes] where [MapID] = " & MapID & " and ([Rval] > " & Rval - tol & " and [Rval] < " & Rval + tol & ") and ([Gval] > " & Gval - tol & " and [Gval] < " & Gval + tol & ") and ([Bval] > " & Bval - tol & " and [Bval] < " & Bval + tol & ")"
        dbr = dbs.OpenRecordset(exsql)
        If dbr.EOF = True Then
            dbr.Close()
        Else
            ' tp 1 selects the numeric value and any other tp selects the text value. If
            ' overlapping intervals let several classes match, whichever row DAO returns first
            ' wins.
            If tp = 1 Then
                ans = dbr.Fields("Number value").Value
            Else
                ans = dbr.Fields("Text value").Value
            End If
            dbr.Close()
        End If
        dbr = Nothing
        dbs.Close()
        dbs = Nothing
        Return ans
    End Function
    Public Function get_data_item_ID_from_name(ByVal Dname)
        Dim exsql As String
        Dim dbs As DAO.Database
        Dim dbr As DAO.Recordset
        Dim ans = Nothing
        dbs = New DAO.DBEngine().OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        ' Single quotes are doubled so a name containing an apostrophe still forms a valid
        ' literal: O'Neil becomes 'O''Neil'. The match is against the whole name, and an unmatched
        ' name returns Nothing.
        exsql = "SELECT * from [Data Items] where [Data Item Name] = '" & Replace(CStr(Dname), "'", "''") & "'"
        dbr = dbs.OpenRecordset(exsql)
        If dbr.EOF = False Then
            ans = dbr.Fields("DID").Value
        End If
        dbr.Close()
        dbr = Nothing
        dbs.Close()
        dbs = Nothing
        Return ans
    End Function

    Public Function get_data_item_details(ByVal DID, ByVal tp)
        Dim exsql As String
        Dim dbs As DAO.Database
        Dim dbr As DAO.Recordset
        Dim ans = Nothing
        dbs = New DAO.DBEngine().OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        exsql = "SELECT * from [Data Items] where [DID] = " & DID
        dbr = dbs.OpenRecordset(exsql)
        ' tp values outside 1 to 3 leave ans as Nothing. There is no EOF check, so a DID with no
        ' row raises on the field read.
        If tp = 1 Then ans = dbr.Fields("Data Item Name").Value
        If tp = 2 Then ans = dbr.Fields("Guidance").Value
        If tp = 3 Then ans = dbr.Fields("Data Handle").Value
        dbr.Close()
        dbr = Nothing
        dbs.Close()
        dbs = Nothing
        Return ans

    End Function

    Public Sub get_default_weightings()
        Dim val As Double
        ' GetSetting returns a string that is converted to Double on assignment. A missing key
        ' yields the default 100. A stored value that cannot be converted throws, is caught, and
        ' also falls back to 100.
        Try
            val = GetSetting(System.Windows.Forms.Application.ProductName, "TopLevelRanking", "ES", 100)
        Catch ex As Exception
            val = 100
        End Try
        ' The five criteria fill indices 1 to 5, and this routine never writes index 0.
        top_criteria_weights(1) = val
        Try
            val = GetSetting(System.Windows.Forms.Application.ProductName, "TopLevelRanking", "BD", 100)
        Catch ex As Exception
            val = 100
        End Try
        top_criteria_weights(2) = val
        Try
            val = GetSetting(System.Windows.Forms.Application.ProductName, "TopLevelRanking", "MG", 100)
        Catch ex As Exception
            val = 100
        End Try
        top_criteria_weights(3) = val
        Try
            val = GetSetting(System.Windows.Forms.Application.ProductName, "TopLevelRanking", "LTOP", 100)
        Catch ex As Exception
            val = 100
        End Try
        top_criteria_weights(4) = val
        Try
            val = GetSetting(System.Windows.Forms.Application.ProductName, "TopLevelRanking", "FD", 100)
        Catch ex As Exception
            val = 100
        End Try
        top_criteria_weights(5) = val

    End Sub

    ''' <summary>
    ''' tp 1 delegates the lookup to get_MSID_from_name. For tp 2 to 5, text that matches no label,
    ''' or a tp outside 1 to 5, leaves the result at 0. Because 0 is also the code of each list's
    ''' first option, unrecognised text cannot be told apart from that option.
    ''' </summary>
    Public Function get_option_ID_from_text(ByVal txt, ByVal tp)
        Dim ans = 0
        If tp = 1 Then
            ans = get_MSID_from_name(txt)
        End If
        If tp = 2 Then
            If txt = "Restricted by MS" Then ans = 0
            If txt = "Full list" Then ans = 1
        End If
        If tp = 3 Then
            If txt = "Basic" Then ans = 0
            If txt = "Advanced" Then ans = 1
        End If
        If tp = 4 Then
            If txt = "Worst case" Then ans = 0
            If txt = "Best case" Then ans = 1
            If txt = "Average case" Then ans = 2
        End If
        If tp = 5 Then
            If txt = "Single group" Then ans = 0
            If txt = "Group by feature type" Then ans = 1
        End If
        Return ans
    End Function
    ''' <summary>
    ''' This is the reverse mapping of get_option_ID_from_text. For tp 1 an OID of 0 is turned into
    ''' 1 before get_MS_name is called. Unknown codes and unknown tp values return an empty string.
    ''' </summary>
    Public Function get_option_text_from_ID(ByVal OID, ByVal tp)
        Dim ans = ""
        If tp = 1 Then
            If OID = 0 Then OID = 1
            ans = get_MS_name(OID, 1)
        End If
        If tp = 2 Then
            If OID = 0 Then ans = "Restricted by MS"
            If OID = 1 Then ans = "Full list"
        End If
        If tp = 3 Then
            If OID = 0 Then ans = "Basic"
            If OID = 1 Then ans = "Advanced"
        End If
        If tp = 4 Then
            If OID = 0 Then ans = "Worst case"
            If OID = 1 Then ans = "Best case"
            If OID = 2 Then ans = "Average case"
        End If
        If tp = 5 Then
            If OID = 0 Then ans = "Single group"
            If OID = 1 Then ans = "Group by feature type"
        End If
        Return ans
    End Function
    Public Function get_soil_erosion_baseline_factor(ByVal SEB_ID)
        Dim exsql As String
        Dim dbs As DAO.Database
        Dim dbr As DAO.Recordset
        Dim ans = Nothing
        dbs = New DAO.DBEngine().OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        ' The land cover factor comes from the first baseline row with this SEB ID; when no row
        ' matches the result is Nothing.
        exsql = "SELECT * from [Soil erosion baselines] where [SEB ID] = " & SEB_ID
        dbr = dbs.OpenRecordset(exsql)
        If dbr.EOF = True Then
            dbr.Close()
        Else
            ans = dbr.Fields("Land cover factor").Value
            dbr.Close()
        End If
        dbr = Nothing
        dbs.Close()
        dbs = Nothing
        Return ans

    End Function
    Public Function get_equation(ByVal IID) As String
        Dim exsql As String
        Dim dbs As DAO.Database
        Dim dbr As DAO.Recordset
        Dim ans As String = Nothing
        dbs = New DAO.DBEngine().OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        ' The equation text is returned as stored, or Nothing when no row has this IID.
        exsql = "SELECT * from [TeltaFen Equations] where [IID] = " & IID
        dbr = dbs.OpenRecordset(exsql)
        If dbr.EOF = True Then
            dbr.Close()
        Else
            ans = dbr.Fields("Equation").Value
            dbr.Close()
        End If
        dbr = Nothing
        dbs.Close()
        dbs = Nothing
        Return ans
    End Function
    Public Function get_feature_impact_CFC(ByVal FID, ByVal TID, ByVal IID)
        Dim exsql As String
        Dim dbs As DAO.Database
        Dim dbr As DAO.Recordset
        Dim ans = 0
        dbs = New DAO.DBEngine().OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        ' The row is identified by all three IDs together, the same filter get_impact_calc_type
        ' uses. A missing feature-impact row gives a weight of 0, not Nothing.
        exsql = "SELECT * from [Feature-Impact] where [Top impact ID] = " & TID & " and [Impact ID] = " & IID & " and [Feature ID] = " & FID
        dbr = dbs.OpenRecordset(exsql)
        If dbr.EOF = True Then
            dbr.Close()
        Else
            ans = dbr.Fields("CFC Weight").Value
            dbr.Close()
        End If
        dbr = Nothing
        dbs.Close()
        dbs = Nothing
        Return ans

    End Function
    ''' <summary>
    ''' Two queries run on one open connection. The first reads this class's score. The second takes
    ''' the maximum score over every class sharing the same feature, parameter and impact IDs. The
    ''' function returns True only when the two are equal, and it returns False when the class has
    ''' no score row.
    ''' </summary>
    Public Function is_class_max(ByVal FID, ByVal PID, ByVal CID, ByVal TID, ByVal IID) As Boolean
        Dim exsql As String
        Dim ans As Boolean = False
        Dim val
        Dim maxval
        Dim dbs As DAO.Database
        Dim dbr As DAO.Recordset
        dbs = New DAO.DBEngine().OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        exsql = "SELECT * from [Feature-Impact-Parameter-Class-Scores] where [TID] = " & TID & " and [IID] = " & IID & " and [FID] = " & FID & " and [PID] = " & PID & " and [CID] = " & CID
        dbr = dbs.OpenRecordset(exsql)
        If dbr.EOF = True Then
            dbr.Close()
        Else
            val = dbr.Fields("Score").Value
            dbr.Close()
            ' The recordset from the first query is closed before this aggregate query reuses the
            ' variable. Max returns one row even when the filter matches, so the field read here
            ' always has a row.
            exsql = "SELECT Max(Score) as MaxVal from [Feature-Impact-Parameter-Class-Scores] where [TID] = " & TID & " and [IID] = " & IID & " and [FID] = " & FID & " and [PID] = " & PID
            dbr = dbs.OpenRecordset(exsql)
            maxval = dbr.Fields("MaxVal").Value
            dbr.Close()
            ' Ties all count as maximum. For example, if classes score 2, 5 and 5, both classes
            ' scoring 5 return True and the class scoring 2 returns False.
            If val = maxval Then ans = True
        End If
        dbr = Nothing
        dbs.Close()
        dbs = Nothing
        Return ans
    End Function

    Public Function get_impact_calc_type(ByVal FID, ByVal TID, ByVal IID)
        Dim exsql As String
        Dim dbs As DAO.Database
        Dim dbr As DAO.Recordset
        Dim ans = 0
        dbs = New DAO.DBEngine().OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        exsql = "SELECT * from [Feature-Impact] where [Top impact ID] = " & TID & " and [Impact ID] = " & IID & " and [Feature ID] = " & FID
        dbr = dbs.OpenRecordset(exsql)
        If dbr.EOF = True Then
            dbr.Close()
        Else
            ' When no row matches, the result stays 0, so callers cannot tell a missing
            ' feature-impact row from a stored type of 0.
            ans = dbr.Fields("Type").Value
            dbr.Close()
        End If
        dbr = Nothing
        dbs.Close()
        dbs = Nothing
        Return ans

    End Function


End Module
