Partial Module Module4
    ''' <summary>
    ''' Returns the weight of parameter PID as a share of the summed weights of every parameter row
    ''' for this feature, impact and factor. For example, weights 2, 3 and 5 with PID on the 3 give
    ''' 3 / 10 = 0.3. If PID is not among the rows, pweight stays 0 and the result is 0.
    ''' </summary>
    Function get_Parameter_Proportion_TeltaFen(ByVal FID, ByVal IID, ByVal FactorID, ByVal PID) As Double
        Dim db As DAO.Database
        Dim wks As DAO.DBEngine
        Dim outval As Double
        Dim temp, recomb As Object
        Dim srchstr As String
        Dim rs As DAO.Recordset
        Dim ct As Object
        Dim swght, pweight As Object

        outval = 0#

        ' Each call opens its own engine and database and closes it before returning, so nothing
        ' is held between lookups.
        wks = New DAO.DBEngine
        db = wks.OpenDatabase(Module1.efadb, False, False, "MS Access;PWD=<password>")
        ' The IDs go into the SQL unquoted, so they must be numeric.
        srchstr = "SELECT * from [TeltaFen Feature-Impact-Factor-Parameter-Weights] where [FID] = " & FID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID

        rs = db.OpenRecordset(srchstr)
        If rs.EOF = True Then
            rs.Close()
            'returns 0 if no matching record found
            '0 = no parameters from factor analysis or factor analysis not conducted
            GoTo Endpoint
        End If

        ' A DAO recordset opened from SQL only counts the records visited so far, so moving to the
        ' last record is needed for RecordCount to hold the full total. MoveFirst then rewinds for
        ' the summing loop.
        rs.MoveLast()
        recomb = rs.RecordCount
        rs.MoveFirst()
        swght = 0
        pweight = 0
        ct = 0

        Do
            ct = ct + 1
            swght = swght + rs.Fields("Weight").Value

            ' If more than one row carries PID, the weight of the last one read is used.
            If rs.Fields("PID").Value = PID Then pweight = rs.Fields("Weight").Value
            ' The loop stops on the counted total instead of testing EOF, so MoveNext never runs
            ' past the last record.
            If ct = recomb Then Exit Do

            rs.MoveNext()
        Loop

        rs.Close()
        temp = pweight / swght

        outval = CDbl(temp)
' Both the empty and the found path arrive here with rs already closed.
Endpoint:
        rs = Nothing
        db.Close()
        db = Nothing
        Return outval
    End Function

    ''' <summary>
    ''' Same share calculation as get_Parameter_Proportion_TeltaFen, but keyed by FID, TID and IID in
    ''' the non-TeltaFen weights table.
    ''' </summary>
    Function get_Parameter_Proportion(ByVal FID, ByVal TID, ByVal IID, ByVal PID) As Double
        'equation from Clark (2008) page 166
        Dim db As DAO.Database
        Dim wks As DAO.DBEngine
        Dim outval As Double
        Dim temp, recomb As Object
        Dim srchstr As String
        Dim rs As DAO.Recordset
        Dim ct As Object
        Dim swght, pweight As Object

        outval = 0#

        wks = New DAO.DBEngine
        db = wks.OpenDatabase(Module1.efadb, False, False, "MS Access;PWD=<password>")
        srchstr = "SELECT * from [Feature-Impact-Parameter-Weights] where [FID] = " & FID & " and [TID] = " & TID & " and [IID] = " & IID

        rs = db.OpenRecordset(srchstr)
        If rs.EOF = True Then
            rs.Close()
            'returns 0 if no matching record found
            '0 = no parameters from factor analysis or factor analysis not conducted
            GoTo Endpoint
        End If

        rs.MoveLast()
        recomb = rs.RecordCount
        rs.MoveFirst()
        swght = 0
        pweight = 0
        ct = 0

        Do
            ct = ct + 1
            swght = swght + rs.Fields("Weight").Value

            If rs.Fields("PID").Value = PID Then pweight = rs.Fields("Weight").Value
            If ct = recomb Then Exit Do

            rs.MoveNext()
        Loop

        rs.Close()
        temp = pweight / swght

        outval = CDbl(temp)
Endpoint:
        rs = Nothing
        db.Close()
        db = Nothing
        Return outval
    End Function

    ''' <summary>
    ''' Returns the Score of one class of a parameter. With multiVal True the row must also match
    ''' vPID and vCID, so the score depends on the class chosen for a check parameter.
    ''' </summary>
    Function get_RF_Class_Score_TeltaFen(ByVal FID, ByVal IID, ByVal FactorID, ByVal PID, ByVal CID, ByVal multiVal, ByVal vPID, ByVal vCID)
        Dim db As DAO.Database
        Dim wks As DAO.DBEngine
        Dim recid As Object
        Dim srchstr As String
        Dim rs As DAO.Recordset

        recid = 0 'this is the value returned if no record is found
        'for use in river typology method

        wks = New DAO.DBEngine
        db = wks.OpenDatabase(Module1.efadb, False, False, "MS Access;PWD=<password>")

        If multiVal = True Then
            srchstr = "SELECT * from [TeltaFen Feature-Impact-Factor-Parameter-Class-Scores] where [FID] = " & FID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID & " and [PID] = " & PID & " and [CID] = " & CID & " and [vPID] = " & vPID & " and [vCID] = " & vCID
            'this search string searches for a record using the CID of a check parameter 
        Else
            srchstr = "SELECT * from [TeltaFen Feature-Impact-Factor-Parameter-Class-Scores] where [FID] = " & FID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID & " and [PID] = " & PID & " and [CID] = " & CID
        End If
        rs = db.OpenRecordset(srchstr)
        If rs.EOF = True Then
            rs.Close()
            'recid initialised to 0
            'if no matching record found, the recid is returned as 0
            GoTo Endpoint
        End If

        ' If several rows match, the first one's score is returned.
        recid = rs.Fields("Score").Value
        rs.Close()
Endpoint:
        rs = Nothing
        db.Close()
        db = Nothing

        Return recid

    End Function

    Function get_RF_Class_Score(ByVal FID, ByVal TID, ByVal IID, ByVal PID, ByVal CID)
        Dim db As DAO.Database
        Dim wks As DAO.DBEngine
        Dim recid As Object
        Dim srchstr As String
        Dim rs As DAO.Recordset

        recid = 0 'this is the value returned if no record is found
        'for use in river typology method

        wks = New DAO.DBEngine
        db = wks.OpenDatabase(Module1.efadb, False, False, "MS Access;PWD=<password>")

        srchstr = "SELECT * from [Feature-Impact-Parameter-Class-Scores] where [FID] = " & FID & " and [TID] = " & TID & " and [IID] = " & IID & " and [PID] = " & PID & " and [CID] = " & CID
        rs = db.OpenRecordset(srchstr)
        If rs.EOF = True Then
            rs.Close()
            'recid initialised to 0
            'if no matching record found, the recid is returned as 0
            GoTo Endpoint
        End If

        recid = rs.Fields("Score").Value
        rs.Close()
Endpoint:
        rs = Nothing
        db.Close()
        db = Nothing

        Return recid

    End Function

    ''' <summary>
    ''' Any tp other than 1 returns the maximum.
    ''' </summary>
    Function get_RF_Class_Score_MaxMin_TeltaFen(ByVal FID, ByVal IID, ByVal FactorID, ByVal PID, ByVal tp, ByVal multiVal, ByVal vPID, ByVal vCID)
        'tp 1 = minimum, tp 2 = maximum
        Dim db As DAO.Database
        Dim wks As DAO.DBEngine
        Dim recid As Object
        Dim srchstr As String
        Dim rs As DAO.Recordset

        recid = 0 'this is the value returned if no record is found
        'for use in river typology method

        wks = New DAO.DBEngine
        db = wks.OpenDatabase(Module1.efadb, False, False, "MS Access;PWD=<password>")

        srchstr = ""
        If multiVal = True Then
            If tp = 1 Then
                srchstr = "SELECT Min(Score) AS MinScore from [TeltaFen Feature-Impact-Factor-Parameter-Class-Scores] where [FID] = " & FID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID & " and [PID] = " & PID & " and [vPID] = " & vPID & " and [vCID] = " & vCID
            Else
                srchstr = "SELECT MAX(Score) AS MaxScore from [TeltaFen Feature-Impact-Factor-Parameter-Class-Scores] where [FID] = " & FID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID & " and [PID] = " & PID & " and [vPID] = " & vPID & " and [vCID] = " & vCID
            End If
        Else
            If tp = 1 Then
                srchstr = "SELECT Min(Score) AS MinScore from [TeltaFen Feature-Impact-Factor-Parameter-Class-Scores] where [FID] = " & FID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID & " and [PID] = " & PID
            Else
                srchstr = "SELECT MAX(Score) AS MaxScore from [TeltaFen Feature-Impact-Factor-Parameter-Class-Scores] where [FID] = " & FID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID & " and [PID] = " & PID
            End If
        End If
        rs = db.OpenRecordset(srchstr)
        If rs.EOF = True Then
            rs.Close()
            'recid initialised to 0
            'if no matching record found, the recid is returned as 0
            GoTo Endpoint
        End If

        ' An aggregate query returns one row even when nothing matches, so the EOF test above does
        ' not catch that case. Instead Min or Max comes back Null, and recid is left at 0.
        If tp = 1 Then
            If Not IsDBNull(rs.Fields("MinScore").Value) Then recid = rs.Fields("MinScore").Value
        Else
            If Not IsDBNull(rs.Fields("MaxScore").Value) Then recid = rs.Fields("MaxScore").Value
        End If

        rs.Close()
Endpoint:
        rs = Nothing
        db.Close()
        db = Nothing

        Return recid

    End Function


    ''' <summary>
    ''' Minimum or maximum class score for the parameter under the non-TeltaFen scheme, keyed by FID,
    ''' TID and IID. Any tp other than 1 returns the maximum.
    ''' </summary>
    Function get_RF_Class_Score_MaxMin(ByVal FID, ByVal TID, ByVal IID, ByVal PID, ByVal tp)
        'tp 1 = minimum, tp 2 = maximum
        Dim db As DAO.Database
        Dim wks As DAO.DBEngine
        Dim recid As Object
        Dim srchstr As String
        Dim rs As DAO.Recordset

        recid = 0 'this is the value returned if no record is found
        'for use in river typology method

        wks = New DAO.DBEngine
        db = wks.OpenDatabase(Module1.efadb, False, False, "MS Access;PWD=<password>")

        srchstr = ""
        If tp = 1 Then
            srchstr = "SELECT Min(Score) AS MinScore from [Feature-Impact-Parameter-Class-Scores] where [FID] = " & FID & " and [TID] = " & TID & " and [IID] = " & IID & " and [PID] = " & PID

        Else
            srchstr = "SELECT MAX(Score) AS MaxScore from [Feature-Impact-Parameter-Class-Scores] where [FID] = " & FID & " and [TID] = " & TID & " and [IID] = " & IID & " and [PID] = " & PID
        End If
        rs = db.OpenRecordset(srchstr)
        If rs.EOF = True Then
            rs.Close()
            'recid initialised to 0
            'if no matching record found, the recid is returned as 0
            GoTo Endpoint
        End If

        ' As in the TeltaFen version, no match gives a single Null row, so 0 is returned.
        If tp = 1 Then
            If Not IsDBNull(rs.Fields("MinScore").Value) Then recid = rs.Fields("MinScore").Value
        Else
            If Not IsDBNull(rs.Fields("MaxScore").Value) Then recid = rs.Fields("MaxScore").Value
        End If

        rs.Close()
Endpoint:
        rs = Nothing
        db.Close()
        db = Nothing

        Return recid

    End Function


    ''' <summary>
    ''' Returns 1 when the parameter ID is not in Parameters, 2 when it exists but Parameter BA is
    ''' Null, and otherwise the stored value.
    ''' </summary>
    Function get_parameter_BA(ByVal PID) As Object
        'function returns the BA of the given parameter
        Dim db As DAO.Database
        Dim wks As DAO.DBEngine
        Dim recid As Object
        Dim srchstr As String
        Dim rs As DAO.Recordset

        recid = 2

        wks = New DAO.DBEngine
        db = wks.OpenDatabase(Module1.efadb, False, False, "MS Access;PWD=<password>")

        srchstr = "SELECT * from [Parameters] where [Parameter ID] = " & PID
        rs = db.OpenRecordset(srchstr)
        If rs.EOF = True Then
            rs.Close()
            recid = 1
        Else
            If Not IsDBNull(rs.Fields("Parameter BA").Value) Then
                recid = rs.Fields("Parameter BA").Value
            Else
                recid = 2
            End If

            rs.Close()
        End If

        rs = Nothing
        db.Close()
        db = Nothing
        Return recid
    End Function

    ''' <summary>
    ''' There is no EOF test, so PID must exist in Parameters. An unknown ID makes reading the field
    ''' raise a DAO error instead of returning Nothing.
    ''' </summary>
    Function get_parameter_name_fromID(ByVal PID) As Object
        'function returns the name of the given parameter ID
        Dim db As DAO.Database
        Dim wks As DAO.DBEngine
        Dim recid As Object
        Dim srchstr As String
        Dim rs As DAO.Recordset

        recid = Nothing

        wks = New DAO.DBEngine
        db = wks.OpenDatabase(Module1.efadb, False, False, "MS Access;PWD=<password>")

        srchstr = "SELECT * from [Parameters] where [Parameter ID] = " & PID
        rs = db.OpenRecordset(srchstr)
        recid = rs.Fields("Parameter name").Value
        rs.Close()

        rs = Nothing
        db.Close()
        db = Nothing

        Return recid
    End Function

    Function get_parameter_ID_from_name(ByVal Pname) As Object
        'function returns the ID of the given parameter name
        Dim db As DAO.Database
        Dim wks As DAO.DBEngine
        Dim recid As Object
        Dim srchstr As String
        Dim rs As DAO.Recordset

        recid = Nothing

        wks = New DAO.DBEngine
        db = wks.OpenDatabase(Module1.efadb, False, False, "MS Access;PWD=<password>")

        ' Apostrophes in the name are doubled so they match inside the quoted SQL literal.
        ' Appending "" turns Nothing into an empty string.
        srchstr = "SELECT * from [Parameters] where [Parameter name] = '" & Replace(Pname & "", "'", "''") & "'"
        rs = db.OpenRecordset(srchstr)
        If rs.EOF = True Then
            rs.Close()
            GoTo Endpoint
        End If

        recid = rs.Fields("Parameter ID").Value
        rs.Close()

Endpoint:
        rs = Nothing
        db.Close()
        db = Nothing

        Return recid

    End Function

    ''' <summary>
    ''' There is no EOF test, so the class ID must exist in Parameter classes.
    ''' </summary>
    Function get_parameterID_from_classID(ByVal CID) As Object
        'function returns the parameter ID from a given parameter class ID
        Dim db As DAO.Database
        Dim wks As DAO.DBEngine
        Dim recid As Object
        Dim srchstr As String
        Dim rs As DAO.Recordset

        recid = 0


        wks = New DAO.DBEngine
        db = wks.OpenDatabase(Module1.efadb, False, False, "MS Access;PWD=<password>")

        srchstr = "SELECT * from [Parameter classes] where [Class ID] = " & CID

        rs = db.OpenRecordset(srchstr)
        recid = rs.Fields("Parameter ID").Value
        rs.Close()

        rs = Nothing
        db.Close()
        db = Nothing
        Return recid

    End Function

    ''' <summary>
    ''' With no classes for PID, MoveLast is skipped on the empty recordset and 0 is
    ''' returned.
    ''' </summary>
    Function get_class_count(ByVal PID) As Object
        'function returns the number of classes available for the given parameter
        Dim db As DAO.Database
        Dim wks As DAO.DBEngine
        Dim recid As Object
        Dim temp As Object
        Dim srchstr As String
        Dim rs As DAO.Recordset

        recid = 0


        wks = New DAO.DBEngine
        db = wks.OpenDatabase(Module1.efadb, False, False, "MS Access;PWD=<password>")

        srchstr = "SELECT * from [Parameter classes] where [Parameter ID] = " & PID

        rs = db.OpenRecordset(srchstr)
        ' MoveLast is needed for RecordCount to count every class, not just the first.
        If Not rs.EOF Then rs.MoveLast()
        temp = rs.RecordCount
        recid = temp
        rs.Close()

        rs = Nothing
        db.Close()
        db = Nothing
        Return recid

    End Function

    ''' <summary>
    ''' The row is found by CID alone. If the class is missing, reading a field raises an error. A
    ''' Null extended-data field, or a tp outside 1 to 3, returns "".
    ''' </summary>
    Function parameter_class_from_ID(ByVal PID, ByVal CID, ByVal tp) As Object
        'tp 1 = class name
        'tp 2 = extended data 1
        'tp 3 = extended data 2
        'function returns the class name from the parameters class ID
        Dim db As DAO.Database
        Dim wks As DAO.DBEngine
        Dim recid As Object
        Dim srchstr As String
        Dim rs As DAO.Recordset

        recid = ""

        wks = New DAO.DBEngine
        db = wks.OpenDatabase(Module1.efadb, False, False, "MS Access;PWD=<password>")

        srchstr = "SELECT * from [Parameter classes] where [Class ID] = " & CID

        rs = db.OpenRecordset(srchstr)
        If tp = 1 Then recid = rs.Fields("Class name").Value
        If tp = 2 Then
            If Not IsDBNull(rs.Fields("Extended data 1").Value) Then recid = rs.Fields("Extended data 1").Value
        End If
        If tp = 3 Then
            If Not IsDBNull(rs.Fields("Extended data 2").Value) Then recid = rs.Fields("Extended data 2").Value
        End If
        rs.Close()

        rs = Nothing
        db.Close()
        db = Nothing
        Return recid

    End Function

    ''' <summary>
    ''' Returns Nothing for an empty name or when no class matches.
    ''' </summary>
    Function parameter_class_convert_toID(ByVal class_name, ByVal PID) As Object
        'function returns the class ID of the class name for the given parameter
        'used primarily to convert historic (early accessdb) data to the later (quessadb) formats
        Dim db As DAO.Database
        Dim wks As DAO.DBEngine
        Dim recid As Object
        Dim srchstr As String
        Dim rs As DAO.Recordset
        Dim cloneval, posclass, parid As Object

        recid = Nothing

        ' Jumps past Endpoint because the database has not been opened yet.
        If class_name = "" Then GoTo Finish

        wks = New DAO.DBEngine
        db = wks.OpenDatabase(Module1.efadb, False, False, "MS Access;PWD=<password>")

        posclass = Replace(CStr(class_name), "'", "''")

        ' A non-zero result replaces PID, so the classes are looked up under the returned
        ' parameter ID. A result of 0 keeps PID.
        cloneval = is_parameter_a_clone(PID)
        If cloneval = 0 Then
            parid = PID
        Else
            parid = cloneval
        End If

        srchstr = "SELECT * from [Parameter classes] where [Class name] = '" & posclass & "' and [Parameter ID] = " & parid

        rs = db.OpenRecordset(srchstr)
        If rs.EOF = True Then
            rs.Close()
            recid = Nothing

            GoTo Endpoint
        End If

        recid = rs.Fields("Class ID").Value
        rs.Close()

Endpoint:
        rs = Nothing
        db.Close()
        db = Nothing
Finish:
        Return recid

    End Function

End Module
