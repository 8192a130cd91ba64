''' <summary>
''' Answers membership and name questions against the DAO database at current_fmdb and adds rows to
''' its Groups table. Each routine opens its own DBEngine and Database, runs SQL built by string
''' concatenation, and closes the database before returning, so no connection is shared between
''' calls. A group's feature is found by walking the group's Land rows and probing Data rows with
''' Parameter ID -3 for the feature's Value ID.
''' </summary>
Module Module5
    Public Function does_group_have_feature(ByVal FID, ByVal GID) As Boolean
        Dim mySelectQuery As String
        Dim mySelectQuery2 As String
        
        'open database again
        Dim DBEngine As New DAO.DBEngine
        Dim DB As DAO.Database
        Dim rs As DAO.Recordset
        Dim rs2 As DAO.Recordset

        ' The result stays False when the group has no land rows or no land row matches.
        does_group_have_feature = False

        DB = DBEngine.OpenDatabase(current_fmdb)

        'select all land areas in a group
        mySelectQuery = "SELECT * from [Land] where [Group ID] = " & CLng(GID)
        rs = DB.OpenRecordset(mySelectQuery)

        If rs.EOF Then
            rs.Close()
        Else

            'if there is at least one land area in the group
            'we look for the feature in each land area
            rs.MoveLast()

            'declare counters
            Dim TotalRecordCtr
            Dim RecordCtr

            'initialize counters
            TotalRecordCtr = rs.RecordCount
            ' The earlier MoveLast makes RecordCount cover every row, so the scan rewinds to the
            ' first row here.
            rs.MoveFirst()
            RecordCtr = 0

            Do While True
                RecordCtr = RecordCtr + 1
                'search for land feature
                mySelectQuery2 = "SELECT * from [Data] where [Parameter ID] = -3 and [Value ID] = " & CLng(FID) & " and [Land ID] = " & rs.Fields("Land ID").Value
                rs2 = DB.OpenRecordset(mySelectQuery2)

                If Not rs2.EOF Then
                    does_group_have_feature = True
                    rs2.Close()
                    Exit Do
                End If
                rs2.Close()

                ' The loop ends by count rather than by EOF; with 3 land rows it stops after the
                ' third probe, or sooner at the first matching Data row.
                If RecordCtr = TotalRecordCtr Then
                    Exit Do
                End If

                rs.MoveNext()
            Loop
            rs.Close()
        End If

        rs = Nothing
        rs2 = Nothing

        DB.Close()
        DB = Nothing
    End Function
    Function does_featurename_exist(ByVal fname) As Boolean
        Dim mySelectQuery As String
        
        'open database again
        Dim DBEngine As New DAO.DBEngine
        Dim DB As DAO.Database
        Dim rs As DAO.Recordset

        does_featurename_exist = True

        DB = DBEngine.OpenDatabase(current_fmdb)

        'select all land areas with this name
        mySelectQuery = "SELECT * from [Land] where [Land name] = '" & Replace(fname, "'", "''") & "'"
        ' Doubling single quotes keeps a name containing an apostrophe inside the SQL literal.
        rs = DB.OpenRecordset(mySelectQuery)

        If Not rs.EOF Then
            does_featurename_exist = True
        Else
            does_featurename_exist = False
        End If
        rs.Close()
        rs = Nothing

        DB.Close()
        DB = Nothing
    End Function
    Public Sub add_new_group()
        Dim mySelectQuery As String
        'open db once again for more processing
        Dim DBEngine As New DAO.DBEngine
        Dim DB As DAO.Database
        Dim rs As DAO.Recordset

        DB = DBEngine.OpenDatabase(current_fmdb)
        
        ' ctr starts at zero, so the first candidate tried is "New Group 1".
        Dim ctr As Integer = Nothing
        Do While True
            ctr = ctr + 1
            mySelectQuery = "SELECT * from [Groups] where [Group name] = 'New Group " & ctr & "'"
            rs = DB.OpenRecordset(mySelectQuery)
            ' If "New Group 1" and "New Group 2" exist, the loop exits with ctr = 3.
            If rs.EOF = True Then
                Exit Do
            End If
            rs.Close()
        Loop

        ' The empty recordset from the last query is reused for the insert, so the new row gets
        ' the first unused "New Group n".
        rs.AddNew()
        rs.Fields("Group name").Value = "New Group " & ctr
        rs.Update(1, False)
        rs.Close()

        rs = Nothing

        DB.Close()
        DB = Nothing
    End Sub
    Public Sub add_new_group_withname(ByVal gname)
        Dim mySelectQuery As String
        'open db once again for more processing
        Dim DBEngine As New DAO.DBEngine
        Dim DB As DAO.Database
        Dim rs As DAO.Recordset

        DB = DBEngine.OpenDatabase(current_fmdb)
        
        mySelectQuery = "SELECT * from [Groups]"
        ' All Groups rows are opened only to get a recordset for AddNew, and gname is stored
        ' without checking for a duplicate name.
        rs = DB.OpenRecordset(mySelectQuery)


        rs.AddNew()
        rs.Fields("Group name").Value = gname
        rs.Update(1, False)
        rs.Close()

        rs = Nothing

        DB.Close()
        DB = Nothing
    End Sub
End Module
