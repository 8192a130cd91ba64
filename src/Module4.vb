' Read-only lookups against Access databases through DAO. Each database function creates its own
' DBEngine, opens a database, builds one SELECT from its arguments, reads fields from the current
' record, and then closes the recordset and database before returning. Most queries go to the
' files named by nuts3db or efadb. The RVC functions open a fixed operations file, or one chosen
' by country ID. A missing row is shown by Nothing, -1 or an empty string, depending on the
' function, and several functions choose a field with a numeric tp selector.
Partial Module Module4


    Public Function convert_geodata_to_parameter(GeoDataID, GDName, GDConvType, GeoData, PID) ' GDConvType = 1 (into cat), 2 = into interval, 3 = rounding
        ' gets the cat of interval or the rounded value of GeoData

        convert_geodata_to_parameter = Nothing

        ' A Nothing GeoData returns Nothing before any database is opened, so no connection is
        ' made.
        If IsNothing(GeoData) Then
            Exit Function
        End If
        Dim mydbe As DAO.DBEngine = New DAO.DBEngine

        Dim db As DAO.Database
        db = mydbe.OpenDatabase(nuts3db, False, False, "MS Access;PWD=<password>")


        ' open table with geo data and find Parameter class or value
        Dim sSQL As String = ""

        ' Only types 1, 2 and 3 build a query, and each one is filtered on both PID and GeoDataID.
        If GDConvType = 1 Then
            sSQL = "SELECT * from [03 GeoData conversion] where [PID] = " & PID & " and [GeoDataID] = " & GeoDataID & " and [GeoData value] = " & GeoData
        ElseIf GDConvType = 2 Then
            ' The interval excludes its lower bound and includes its upper bound. For example,
            ' GeoData 5 matches a row with lower 0 and upper 5, but not a row with lower 5 and
            ' upper 10. Adjacent ranges therefore never both match a boundary value.
            sSQL = "SELECT * from [03 GeoData conversion] where [PID] = " & PID & " and [GeoDataID] = " & GeoDataID & " and " & GeoData & " > [GeoData lower] and " & GeoData & " <= [GeoData upper]"
        ElseIf GDConvType = 3 Then
            sSQL = "SELECT * from [03 GeoData conversion] where [PID] = " & PID & " and [GeoDataID] = " & GeoDataID
        End If

        Dim rs As DAO.Recordset
        Dim t_cnt, y_cnt

        rs = db.OpenRecordset(sSQL)

        If rs.EOF Then
            convert_geodata_to_parameter = Nothing
        Else
            ' In rounding mode the matching rows only confirm that the PID/GeoDataID pair is
            ' configured, and the result comes from GeoData itself. Math.Round with 0 digits
            ' rounds halves to even, so 12.5 gives 12 and 13.5 gives 14.
            If GDConvType = 3 Then
                convert_geodata_to_parameter = Math.Round(GeoData, 0)
            Else
                ' DAO's RecordCount counts only the records visited so far, so the code moves to
                ' the last record to get the full count and then MoveFirst rewinds before the
                ' scan.
                rs.MoveLast(0)
                y_cnt = rs.RecordCount
                rs.MoveFirst()
                t_cnt = 0
                ' The loop runs exactly y_cnt times and steps with MoveNext. Every row with a
                ' non-zero CID overwrites the result, so the last such row decides it. If all
                ' matching rows have CID 0, the function still returns Nothing.
                Do While (1)
                    t_cnt = t_cnt + 1
                    If rs.Fields("CID").Value <> 0 Then
                        convert_geodata_to_parameter = parameter_class_from_ID(rs.Fields("PID").Value, rs.Fields("CID").Value, 1)
                    End If
                    If t_cnt = y_cnt Then Exit Do
                    rs.MoveNext()
                Loop
            End If

        End If

        ' The recordset is closed before the database that owns it.
        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Function
    Public Function get_geo_data_for_PID(PID)
        ' gets the first GeoDataID for a PID
        Dim mydbe As DAO.DBEngine = New DAO.DBEngine

        Dim db As DAO.Database
        db = mydbe.OpenDatabase(nuts3db, False, False, "MS Access;PWD=<password>")


        Dim sSQL As String

        ' No ORDER BY is given, so when several rows share a PID, the row returned first depends
        ' on the database.
        sSQL = "SELECT * from [03 GeoData conversion] where [PID] = " & PID

        Dim rs As DAO.Recordset

        get_geo_data_for_PID = Nothing
        rs = db.OpenRecordset(sSQL)

        ' An unknown PID returns Nothing instead of a GeoDataID.
        If rs.EOF Then
            get_geo_data_for_PID = Nothing
        Else
            get_geo_data_for_PID = rs.Fields("GeoDataID").Value
        End If

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Function
    Public Function GeoDataID_from_MapID(MapID)
        ' gets the GeoDataID for a MapID
        Dim mydbe As DAO.DBEngine = New DAO.DBEngine

        Dim db As DAO.Database
        db = mydbe.OpenDatabase(nuts3db, False, False, "MS Access;PWD=<password>")


        Dim sSQL As String

        sSQL = "SELECT * from [02 GeoData list] where [MapID] = " & MapID

        Dim rs As DAO.Recordset

        rs = db.OpenRecordset(sSQL)

        ' This reads the current record without an EOF test, so the caller must pass a MapID that
        ' has a row in the list.
        GeoDataID_from_MapID = rs.Fields("GeoDataID").Value

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Function
    Public Function get_geo_data_details(GeoDataID, tp)
        ' tp = 1 - name, 2 - desc, 3 - table, 4 - field, 5 - ref id, 6 - map id
        Dim mydbe As DAO.DBEngine = New DAO.DBEngine

        Dim db As DAO.Database
        db = mydbe.OpenDatabase(nuts3db, False, False, "MS Access;PWD=<password>")

        Dim sSQL As String

        sSQL = "SELECT * from [02 GeoData list] where [GeoDataID] = " & GeoDataID

        Dim rs As DAO.Recordset

        get_geo_data_details = Nothing
        rs = db.OpenRecordset(sSQL)

        ' The tp tests are independent, so a tp outside 1 to 6 matches none of them and returns
        ' Nothing. The field read still needs an existing GeoDataID row.
        If tp = 1 Then
            get_geo_data_details = rs.Fields("GD name").Value
        End If
        If tp = 2 Then
            get_geo_data_details = rs.Fields("GD desc").Value
        End If
        If tp = 3 Then
            get_geo_data_details = rs.Fields("GD table").Value
        End If
        If tp = 4 Then
            get_geo_data_details = rs.Fields("GD field").Value
        End If
        If tp = 5 Then
            get_geo_data_details = rs.Fields("Ref ID").Value
        End If
        If tp = 6 Then
            get_geo_data_details = rs.Fields("MapID").Value
        End If

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Function
    Public Function get_nuts3_code_from_nuts3_id(NUTS3_ID)
        ' gets the NUTS3 code for a NUTS3_ID
        Dim mydbe As DAO.DBEngine = New DAO.DBEngine

        Dim db As DAO.Database
        db = mydbe.OpenDatabase(nuts3db, False, False, "MS Access;PWD=<password>")

        Dim sSQL As String

        sSQL = "SELECT * from [01 NUTS3] where [NUTS3_ID] = " & NUTS3_ID

        Dim rs As DAO.Recordset

        get_nuts3_code_from_nuts3_id = Nothing
        rs = db.OpenRecordset(sSQL)

        ' As with the other direct reads, the NUTS3_ID must exist, because there is no EOF test
        ' before the field access.
        get_nuts3_code_from_nuts3_id = rs.Fields("NUTS3_Code").Value

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Function
    Public Function get_RVC_data(NUTS3_systemID, RVCID, tp)
        ' gets quess1 data based on NUTS3_systemID as in OSCAR
        Dim mydbe As DAO.DBEngine = New DAO.DBEngine

        Dim db As DAO.Database
        ' Unlike the functions above, this opens its own fixed operations database rather than
        ' nuts3db.
        Dim OOp_dbase = "D:\Work\EC OSCAR project\VB and DB\dbases\new_oscar_operations_UK.mdb"
        db = mydbe.OpenDatabase(OOp_dbase, False, False, "MS Access;PWD=<password>")

        Dim sSQL As String = "SELECT * from [NUTS3_RVC_Data] where [NUTS3_ID] = " & NUTS3_systemID & " and [RVC ID] = " & RVCID
        Dim rs As DAO.Recordset


        get_RVC_data = Nothing
        rs = db.OpenRecordset(sSQL)

        ' No matching NUTS3/RVC row, or a tp outside 1 to 3, leaves the result as Nothing.
        If rs.EOF Then
        Else
            If tp = 1 Then
                get_RVC_data = rs.Fields("Average").Value
            End If
            If tp = 2 Then
                get_RVC_data = rs.Fields("Min").Value
            End If
            If tp = 3 Then
                get_RVC_data = rs.Fields("Max").Value
            End If
        End If

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Function
    Public Function get_RVC_data_dist(NUTS3_systemID, RVCID)
        ' gets quess1 data based on NUTS3_systemID as in OSCAR
        ' calls the function that returns the most likely RVC class based on the percentage of farms
        Dim mydbe As DAO.DBEngine = New DAO.DBEngine

        Dim db As DAO.Database
        Dim OOp_dbase = "D:\Work\EC OSCAR project\VB and DB\dbases\new_oscar_operations_UK.mdb"
        db = mydbe.OpenDatabase(OOp_dbase, False, False, "MS Access;PWD=<password>")

        Dim sSQL As String = "SELECT * from [NUTS3_RVC_Data_Dist] where [NUTS3_ID] = " & NUTS3_systemID & " and [RVC ID] = " & RVCID

        Dim rs As DAO.Recordset
        get_RVC_data_dist = Nothing
        rs = db.OpenRecordset(sSQL)

        Dim rec_cnt, cnt, j, h

        If rs.EOF Then
        Else
            ' RecordCount is only complete after MoveLast, and it decides between the
            ' single-record path and the scan below.
            rs.MoveLast(0)
            rec_cnt = rs.RecordCount
            rs.MoveFirst()

            ' With one record, class 0 is treated as "no class" and gives Nothing.
            If rec_cnt = 1 Then
                ' single record in this NUTS3 x RVC combination
                If rs.Fields("RVC Class").Value = 0 Then
                    get_RVC_data_dist = Nothing
                Else
                    get_RVC_data_dist = rs.Fields("RVC Class").Value
                End If
            Else
                ' more than 1, find most likely class based on percentage
                h = 0
                j = 0
                cnt = 0
                ' The scan keeps the non-zero class with the highest Percent. Because the
                ' comparison is a strict greater-than, a tie keeps the earlier row. For example,
                ' rows (class 0, 60), (class 2, 30), (class 3, 30) give class 2.
                Do While (1)
                    cnt = cnt + 1
                    If rs.Fields("RVC Class").Value = 0 Then
                    Else
                        If rs.Fields("Percent").Value > h Then
                            h = rs.Fields("Percent").Value
                            j = rs.Fields("RVC Class").Value
                        End If
                    End If
                    If cnt = rec_cnt Then Exit Do
                    rs.MoveNext()
                Loop
                ' If every row has class 0, or no non-zero class has a Percent above 0, j stays 0.
                ' In that case the multi-row path returns 0, while the single-row path returns
                ' Nothing.
                get_RVC_data_dist = j
            End If
        End If

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Function
    Public Function get_RVC_data_dist_trans(NUTS3_systemID, RVCID, NUTS0_ID)
        ' gets quess1 data based on NUTS3_systemID as in OSCAR
        ' calls the function that returns the most likely RVC class based on the percentage of farms
        Dim mydbe As DAO.DBEngine = New DAO.DBEngine

        Dim db As DAO.Database
        ' The database file is chosen by appending NUTS0_ID to a fixed name, so each country ID
        ' needs its own file. The selection logic below is the same as in get_RVC_data_dist.
        Dim OOp_dbase = "D:\Work\EC OSCAR project\VB and DB\dbases\prepro\new_oscar_operations_" & NUTS0_ID & ".mdb"
        db = mydbe.OpenDatabase(OOp_dbase, False, False, "MS Access;PWD=<password>")

        Dim sSQL As String = "SELECT * from [NUTS3_RVC_Data_Dist] where [NUTS3_ID] = " & NUTS3_systemID & " and [RVC ID] = " & RVCID

        Dim rs As DAO.Recordset
        get_RVC_data_dist_trans = Nothing
        rs = db.OpenRecordset(sSQL)

        Dim rec_cnt, cnt, j, h

        If rs.EOF Then
        Else
            ' The full count must be known before the loop, because the loop exits by counting
            ' rows rather than by testing EOF.
            rs.MoveLast(0)
            rec_cnt = rs.RecordCount
            rs.MoveFirst()

            If rec_cnt = 1 Then
                ' single record in this NUTS3 x RVC combination
                If rs.Fields("RVC Class").Value = 0 Then
                    get_RVC_data_dist_trans = Nothing
                Else
                    get_RVC_data_dist_trans = rs.Fields("RVC Class").Value
                End If
            Else
                ' more than 1, find most likely class based on percentage
                h = 0
                ' As in get_RVC_data_dist, 0 marks "no class chosen", and ties keep the first row
                ' with the highest Percent.
                j = 0
                cnt = 0
                Do While (1)
                    cnt = cnt + 1
                    If rs.Fields("RVC Class").Value = 0 Then
                    Else
                        If rs.Fields("Percent").Value > h Then
                            h = rs.Fields("Percent").Value
                            j = rs.Fields("RVC Class").Value
                        End If
                    End If
                    If cnt = rec_cnt Then Exit Do
                    rs.MoveNext()
                Loop
                get_RVC_data_dist_trans = j
            End If
        End If

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Function
    Public Function get_software_mode_name()
        ' return the user given name of the software mode
        get_software_mode_name = ""
        ' A TeltaFen_Mode outside 0 to 2 leaves the name empty.
        If TeltaFen_Mode = 0 Then get_software_mode_name = "SOLVAVO only (TeltaFen Off)"
        If TeltaFen_Mode = 1 Then get_software_mode_name = "TeltaFen & SOLVAVO"
        If TeltaFen_Mode = 2 Then get_software_mode_name = "TeltaFen only (SOLVAVO Off)"
    End Function
    Public Function get_NUTS3_area_data(NUTS3_Code, tp)
        ' uses the FSS 2010 table
        ' tp = 1 - NUTS3 area
        ' tp = 2 - utilised agricultural area
        Dim mydbe As DAO.DBEngine = New DAO.DBEngine

        Dim db As DAO.Database
        db = mydbe.OpenDatabase(nuts3db, False, False, "MS Access;PWD=<password>")


        Dim sSQL As String

        ' Appending "" turns a Nothing code into an empty string, and doubling each apostrophe
        ' keeps a code that contains a quote inside the SQL string literal.
        sSQL = "SELECT * from [Area data] where [NUTS3_Code] = '" & Replace(NUTS3_Code & "", "'", "''") & "'"

        Dim rs As DAO.Recordset

        get_NUTS3_area_data = 0
        rs = db.OpenRecordset(sSQL)

        ' A missing code returns -1, which callers can tell apart from a real area. Any tp other
        ' than 1, such as 2 or 7, reads the agricultural area.
        If rs.EOF Then
            get_NUTS3_area_data = -1
        Else
            If tp = 1 Then
                get_NUTS3_area_data = rs.Fields("NUTS3_AREA_ha").Value
            Else
                get_NUTS3_area_data = rs.Fields("agri_AREA_ha").Value
            End If
        End If

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Function
    Public Function get_NUTS3_data_efadb(NUTS3_Code, tbn, fname)
        ' gets field fname of table tbn for a NUTS3 code
        Dim mydbe As DAO.DBEngine = New DAO.DBEngine

        Dim db As DAO.Database
        db = mydbe.OpenDatabase(nuts3db, False, False, "MS Access;PWD=<password>")


        Dim sSQL As String

        ' The table name tbn is placed inside brackets, so names with spaces work. The code value
        ' is quoted the same way as in get_NUTS3_area_data.
        sSQL = "SELECT * from [" & tbn & "] where [NUTS3_Code] = '" & Replace(NUTS3_Code & "", "'", "''") & "'"

        Dim rs As DAO.Recordset

        get_NUTS3_data_efadb = 0
        rs = db.OpenRecordset(sSQL)

        ' There are three outcomes: -1 means no row for the code, Nothing means the field is Null,
        ' and otherwise the stored value is returned. The initial 0 is always overwritten.
        If rs.EOF Then
            get_NUTS3_data_efadb = -1
        Else
            If IsDBNull(rs.Fields(fname).Value) = False Then
                get_NUTS3_data_efadb = rs.Fields(fname).Value
            Else
                get_NUTS3_data_efadb = Nothing
            End If
        End If

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Function
    Public Function get_latest_SOLVAVO_year()
        ' finds the latest SOLVAVO year as in SOLVAVO tables
        get_latest_SOLVAVO_year = Nothing
        Dim mydbe As DAO.DBEngine = New DAO.DBEngine

        Dim db As DAO.Database
        db = mydbe.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")

        ' The query assumes the year is flagged with Latest = 'Y'. If more than one row is
        ' flagged, the first returned row wins.
        Dim sSQL As String = "SELECT * from [SOLVAVO Years] where [Latest] = 'Y'"
        Dim rs As DAO.Recordset

        rs = db.OpenRecordset(sSQL)

        ' There is no EOF test, so at least one flagged row must exist.
        get_latest_SOLVAVO_year = rs.Fields("SOLVAVO Year").Value

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Function
    Public Function get_biblio_details(RID, tp)
        ' tp = 1 - title
        ' tp = 2 - main author
        ' tp = 3 - pub date
        ' tp = 4 - other authors
        ' tp = 5 - unique id
        Dim mydbe As DAO.DBEngine = New DAO.DBEngine

        Dim db As DAO.Database
        db = mydbe.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")


        Dim sSQL As String

        sSQL = "SELECT * from [Biblio] where [RID] = " & RID

        Dim rs As DAO.Recordset

        get_biblio_details = Nothing
        rs = db.OpenRecordset(sSQL)
        ' A tp outside 1 to 5 returns Nothing. Any tp needs an existing RID, because the current
        ' record is read directly.
        If tp = 1 Then
            get_biblio_details = rs.Fields("Title").Value
        End If
        If tp = 2 Then
            get_biblio_details = rs.Fields("Main author").Value
        End If
        If tp = 3 Then
            get_biblio_details = rs.Fields("Publication date").Value
        End If
        If tp = 4 Then
            get_biblio_details = rs.Fields("Other authors").Value
        End If
        If tp = 5 Then
            get_biblio_details = rs.Fields("Unique ID").Value
        End If

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Function
    Public Function convert_to_class(PID, mapvalue)
        ' gets the CID for a specified PID and map value
        ' for now only works on the open database

        convert_to_class = Nothing
        Dim mydbe As DAO.DBEngine = New DAO.DBEngine

        Dim db As DAO.Database
        db = mydbe.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")


        ' open table with map values and find Parameter class
        Dim sSQL As String = "SELECT * from [Map-CID convert] where [PID] = " & PID & " and ([Lower] <= " & mapvalue & " and [Upper] >= " & mapvalue & ")"

        Dim rs As DAO.Recordset

        rs = db.OpenRecordset(sSQL)

        ' A map value outside every range leaves no current record, so Nothing is returned.
        If Not rs.EOF Then convert_to_class = rs.Fields("CID").Value

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Function
    Public Function is_it_convert_to_class(PID, MapID)
        ' finds if specified pid/map need to be converted into a class
        ' for now only works on the open database

        is_it_convert_to_class = Nothing
        Dim mydbe As DAO.DBEngine = New DAO.DBEngine

        Dim db As DAO.Database
        db = mydbe.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")


        ' open table with parameters and check whether MapID needs to be converted into a CID
        Dim sSQL As String = "SELECT * from [Parameters-Maps] where [PID] = " & PID & " and [MapID] = " & MapID

        Dim rs As DAO.Recordset

        rs = db.OpenRecordset(sSQL)

        ' The flag is read from the current record, so the PID/MapID pair must have a row in the
        ' table. The value is returned exactly as stored.
        is_it_convert_to_class = rs.Fields("Convert to class").Value

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Function
    Public Function get_map_tolerance(MapID)
        ' gets the tolerance as in Maps for specified MapID
        Dim mydbe As DAO.DBEngine = New DAO.DBEngine

        Dim db As DAO.Database
        db = mydbe.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")


        Dim sSQL As String = "SELECT * from [Maps] where [MapID] = " & MapID

        Dim rs As DAO.Recordset

        rs = db.OpenRecordset(sSQL)

        ' The MapID must exist in Maps, because the tolerance is read without an EOF test.
        get_map_tolerance = rs.Fields("Tolerance").Value

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Function
End Module
