' Writes HTML parameter tables to a text writer from the DAO database named by current_fmdb: one
' table for a single land ID's rows in [Data], and one for every row of [Whole Farm Parameters].
' Each sub opens its own engine and database, walks a recordset, emits a two-column
' Parameter/Value table (or a short "No ... parameters" paragraph when empty), then closes the
' recordset and database. Positive IDs are named and valued through get_parameter_name_fromID and
' parameter_class_from_ID; other IDs are named through get_data_item_details.
Partial Module Module3
    Sub feature_parameters_table(ByVal writer, ByVal LID)
        Dim fmdb As DAO.Database
        Dim fmdbEngine As New DAO.DBEngine
        fmdb = fmdbEngine.OpenDatabase(current_fmdb)

        Dim sqlstring As String
        ' [pLID] is a query parameter, filled from LID through the QueryDef below rather than
        ' joined into the SQL text.
        sqlstring = "SELECT * from [Data] where [Land ID] = [pLID]"
        Dim qd As DAO.QueryDef
        qd = fmdb.CreateQueryDef("", sqlstring)
        qd.Parameters("pLID").Value = LID
        Dim pDataRS As DAO.Recordset
        pDataRS = qd.OpenRecordset()

        ' A fresh recordset at EOF has no rows for this land ID, so it is closed here; the Else
        ' branch closes its own copy after the loop.
        If pDataRS.EOF Then
            writer.WriteLine("<p>No parameters</p>")
            pDataRS.Close()
        Else
            writer.WriteLine("<table class=table1>")
            writer.WriteLine("<tbody>")

            'set up table header
            writer.WriteLine("<thead>")
            writer.WriteLine("<tr>")
            writer.WriteLine("<th>Parameter</th>")
            writer.WriteLine("<th>Value</th>")
            writer.WriteLine("</tr>")
            writer.WriteLine("</thead>")

            'go through each data item row adding details to table
            pDataRS.MoveLast(0)
            Dim DataNumberRows
            ' RecordCount is read only after MoveLast because a DAO recordset counts just the rows
            ' visited so far; MoveFirst then rewinds for the loop.
            DataNumberRows = pDataRS.RecordCount
            pDataRS.MoveFirst()
            Dim DataRowCounter
            Dim string_1
            Dim value_1
            DataRowCounter = 0

            Do

                ' The loop ends by comparing this counter to the row count rather than testing
                ' EOF, so with 3 rows it exits after the third without a final MoveNext.
                DataRowCounter = DataRowCounter + 1
                string_1 = pDataRS.Fields("Parameter ID").Value
                Dim string_3
                string_3 = Nothing

                ' A positive Parameter ID needs a Value ID; if that is null the row is skipped
                ' entirely and no <tr> is written.
                If string_1 > 0 Then
                    If Not IsDBNull(pDataRS.Fields("Value ID").Value) Then
                        string_3 = pDataRS.Fields("Value ID").Value
                    Else
                        GoTo goaround
                    End If
                End If

                ' IDs below -16 and IDs -1 and -2 produce no output. Other non-positive IDs, e.g.
                ' -5, show the data item name and the raw [Value] field, while -20 shows nothing.
                If string_1 < -16 Then
                ElseIf string_1 = -1 Or string_1 = -2 Then
                    GoTo goaround
                ElseIf string_1 > 0 Then
                    'data is message flag
                    value_1 = get_parameter_name_fromID(string_1)
                    writer.WriteLine("<tr>")
                    writer.WriteLine("<td class=s1>" & value_1 & "</td>")
                    ' The display value comes from the parameter ID, its Value ID and the flag 1,
                    ' not from the [Value] column.
                    value_1 = parameter_class_from_ID(string_1, string_3, 1)

                    writer.WriteLine("<td class=s1>" & value_1 & "</td>")
                    writer.WriteLine("</tr>")

                Else
                    value_1 = get_data_item_details(string_1, 1)
                    writer.WriteLine("<tr>")
                    writer.WriteLine("<td class=s1>" & value_1 & "</td>")


                    value_1 = pDataRS.Fields("Value").Value
                    writer.WriteLine("<td class=s1>" & value_1 & "</td>")

                    writer.WriteLine("</tr>")
                End If

' Skipped rows still arrive here, so they count toward the total and the loop still ends on the
' last row.
goaround:
                If DataRowCounter = DataNumberRows Then
                    Exit Do
                End If
                pDataRS.MoveNext()
            Loop
            pDataRS.Close()

            writer.WriteLine("</tbody>")
            writer.WriteLine("</table>")
        End If

        pDataRS = Nothing
        ' The database is closed only after the recordset has been closed in whichever branch ran.
        fmdb.Close()
        fmdb = Nothing
    End Sub
    Sub whole_farm_parameters_table(ByVal writer)
        Dim fmdb As DAO.Database
        Dim fmdbEngine As New DAO.DBEngine
        fmdb = fmdbEngine.OpenDatabase(current_fmdb)

        Dim sqlstring As String
        sqlstring = "SELECT * from [Whole Farm Parameters]"
        Dim pDataRS As DAO.Recordset
        pDataRS = fmdb.OpenRecordset(sqlstring)

        If pDataRS.EOF Then
            writer.WriteLine("<p>No whole farm parameters</p>")
            pDataRS.Close()
        Else
            writer.WriteLine("<table class=table1>")
            writer.WriteLine("<tbody>")

            'set up table header
            writer.WriteLine("<thead>")
            writer.WriteLine("<tr>")
            writer.WriteLine("<th>Parameter</th>")
            writer.WriteLine("<th>Value</th>")
            writer.WriteLine("</tr>")
            writer.WriteLine("</thead>")

            'go through each data item row adding details to table
            pDataRS.MoveLast(0)
            Dim DataNumberRows
            DataNumberRows = pDataRS.RecordCount
            pDataRS.MoveFirst()
            Dim DataRowCounter
            Dim PID
            Dim CID
            Dim value_1
            DataRowCounter = 0

            Do
                DataRowCounter = DataRowCounter + 1

                writer.WriteLine("<tr>")

                PID = pDataRS.Fields("PID").Value
                CID = pDataRS.Fields("CID").Value
                Dim string_3
                string_3 = Nothing

                ' Unlike the per-land table, every row gets a <tr>, and a positive PID passes CID
                ' straight through without a null check.
                If PID > 0 Then 'this is a message flag
                    value_1 = get_parameter_name_fromID(PID)
                    writer.WriteLine("<td class=s1>" & value_1 & "</td>")
                    value_1 = parameter_class_from_ID(PID, CID, 1)
                    writer.WriteLine("<td class=s1>" & value_1 & "</td>")
                Else                    'it's a Data Item
                    value_1 = get_data_item_details(PID, 1)
                    writer.WriteLine("<td class=s1>" & value_1 & "</td>")
                    ' For PID -2 the CID is shown as a word: 1 gives "Existing", 2 gives "New",
                    ' and any other CID leaves string_3 Nothing, so the cell is empty.
                    If PID = -2 Then
                        If CID = 1 Then
                            string_3 = "Existing"
                        End If
                        If CID = 2 Then
                            string_3 = "New"
                        End If
                        writer.WriteLine("<td class=s1>" & string_3 & "</td>")
                    Else
                        writer.WriteLine("<td class=s1>" & pDataRS.Fields("Value").Value & "</td>")
                    End If
                End If

                writer.WriteLine("</tr>")

                ' Same count-based exit as the per-land loop, so MoveNext is never called past the
                ' last row.
                If DataRowCounter = DataNumberRows Then
                    Exit Do
                End If
                pDataRS.MoveNext()
            Loop
            pDataRS.Close()

            writer.WriteLine("</tbody>")
            writer.WriteLine("</table>")
        End If

        pDataRS = Nothing
        fmdb.Close()
        fmdb = Nothing
    End Sub
End Module
