' Reads one Version value from the Version table of an Access database through DAO; each call
' opens its own engine and connection and closes both recordset and database before returning,
' even when the read fails.
Partial Module Module4

    ''' <summary>
    ''' Returns the Version field for type vtp from the main database. A solvavo_year of 0 means
    ''' any year.
    ''' </summary>
    Public Function get_database_version(vtp As Object, solvavo_year As Object) As Object
        Dim vers As Object = ""
        Dim mydb As DAO.Database
        Dim dbengine As DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim sqlstr As String
        dbengine = New DAO.DBEngine
        mydb = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        If solvavo_year = 0 Then
            ' Doubling single quotes keeps the type inside the SQL literal, so O'Neil becomes
            ' 'O''Neil'.
            sqlstr = "SELECT * from [Version] where [Version type] = '" & Replace(CStr(vtp), "'", "''") & "'"
        Else
            ' Val takes the leading number, so "2021x" filters on 2021 and non-numeric text
            ' filters on year 0.
            sqlstr = "SELECT * from [Version] where [Version type] = '" & Replace(CStr(vtp), "'", "''") & "' and [SOLVAVO Year] = " & Val(solvavo_year)
        End If
        rs = mydb.OpenRecordset(sqlstr)
        Try
            ' Only the first matching record is read; with no match DAO raises a no-current-record
            ' error, which propagates after the Finally cleanup.
            vers = rs.Fields("Version").Value
        Finally
            rs.Close()
            rs = Nothing
            mydb.Close()
            mydb = Nothing
        End Try
        Return (vers)
    End Function

    Public Function get_nuts3_database_version(vtp) As Object
        Dim vers As Object = ""
        Dim mydb As DAO.Database
        Dim dbengine As DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim sqlstr As String
        dbengine = New DAO.DBEngine
        mydb = dbengine.OpenDatabase(nuts3db, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        ' Same lookup against nuts3db, with no year filter.
        sqlstr = "SELECT * from [Version] where [Version type] = '" & Replace(CStr(vtp), "'", "''") & "'"
        rs = mydb.OpenRecordset(sqlstr)
        Try
            vers = rs.Fields("Version").Value
        Finally
            rs.Close()
            rs = Nothing
            mydb.Close()
            mydb = Nothing
        End Try
        Return (vers)
    End Function

End Module
