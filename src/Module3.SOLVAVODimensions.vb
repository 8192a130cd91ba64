' Both routines write HTML sections listing dimension limits for one member state, element and
' year, using a writer the caller supplies. Each opens the Access database through DAO and runs a
' parameterised query on a rules table. When that query returns no rows, it tries the buffers
' table instead and sets rec_count, so each row also gets a regulatory context line. Rows are
' walked by counting up to RecordCount, and each non-null limit column becomes one line of text.
' Both routines close the recordset and the database at a shared label, and the early exit for an
' empty result also goes there.
Imports System.Math
Imports Microsoft.Office.Interop.Word

Imports Microsoft.Office.Interop.Excel
Partial Module Module3

    ''' <summary>
    ''' The parameters are untyped, so writer is late-bound and only needs a WriteLine method. MSID,
    ''' EID and solvavo_year are bound to query parameters declared Double.
    ''' </summary>
    Sub solvavo_dimensions_html(ByVal writer, ByVal MSID, ByVal EID, ByVal solvavo_year)

        'Purpose is to assemble the Risk dimension data and output it as part of the SOLVAVO document

        writer.WriteLine("<h3>SOLVAVO dimension rules</h3>")
        Dim db As DAO.Database
        Dim dBE As DAO.DBEngine
        Dim sql_string As String
        Dim qdf As DAO.QueryDef
        Dim rec_count As Integer = 0
        Dim record_number, total_records As Object
        Dim rs As DAO.Recordset
        dBE = New DAO.DBEngine
        ' Each call opens its own connection to the database named by efadb, not exclusive and not
        ' read-only, and closes it at close_and_return.
        db = dBE.OpenDatabase(efadb, False, False, "MS Access;PWD=<database password>")

        'Dimension rules
        sql_string = "PARAMETERS p_msid Double, p_eid Double, p_year Double; SELECT * from [Rules - Dimensions] where [Member State ID] = p_msid and [Element ID] = p_eid and [SOLVAVO Year] = p_year"

        ' An empty name makes a temporary QueryDef that is not saved in the database. The
        ' PARAMETERS clause binds the three values by name, so they are never spliced into the SQL
        ' text.
        qdf = db.CreateQueryDef("", sql_string)
        qdf.Parameters("p_msid").Value = MSID
        qdf.Parameters("p_eid").Value = EID
        qdf.Parameters("p_year").Value = solvavo_year
        rs = qdf.OpenRecordset()

        ' EOF straight after opening means no row matched. Only then is the buffers table queried.
        If rs.EOF Then

            rs.Close()

            sql_string = "PARAMETERS p_msid Double, p_eid Double, p_year Double; SELECT * from [Rules - Dimensions - Buffers] where [Member State ID] = p_msid and [Element ID] = p_eid and [SOLVAVO Year] = p_year"

            qdf = db.CreateQueryDef("", sql_string)
            qdf.Parameters("p_msid").Value = MSID
            qdf.Parameters("p_eid").Value = EID
            qdf.Parameters("p_year").Value = solvavo_year
            rs = qdf.OpenRecordset()

            If rs.EOF Then

                writer.WriteLine("<p>No dimension limits</p>")
                ' The jump skips the loop. rs is still open on the empty buffers result and is
                ' closed at the label.
                GoTo close_and_return

            End If

            ' rec_count 1 marks the rows as coming from the buffers table, which makes the loop
            ' write a regulatory context line for each row.
            rec_count = 1

        End If

        ' A DAO RecordCount only counts the rows visited so far. Moving to the last row forces a
        ' full count, and MoveFirst returns to the start before the loop. For example, with three
        ' matching rows the count may read 1 before MoveLast and reads 3 after it.
        rs.MoveLast()
        total_records = rs.RecordCount
        rs.MoveFirst()

        Dim x, record_count 'variables
        ' x is set only once, before the loop. Limits from every record therefore go into one
        ' paragraph, and its closing tag is written after the loop. With buffers rows, each
        ' regulatory context line first closes an open paragraph and sets x to 2: the next limit
        ' opens a new paragraph, and the fallback text is not written.
        x = 0
        record_count = 0
        ' The loop exits when the counter reaches total_records rather than by testing EOF. With
        ' three rows it stops after the third, without a MoveNext past the end.
        Do

            record_count = record_count + 1

            If rec_count = 1 Then
                If x = 1 Then
                    writer.WriteLine("</p>")
                    x = 2
                End If
                ' The context text comes from parameter_class_from_ID, which is given the row's
                ' PID and CID fields and the constant 1.
                writer.WriteLine("<p>Regulatory context: " & parameter_class_from_ID(rs.Fields.Item("PID").Value, rs.Fields.Item("CID").Value, 1) & "</p>")
            End If

            ' Each column block follows the same pattern. When x is 1 a paragraph is already open
            ' and a <br> separates the lines; otherwise a new <p> is opened. For a row with Min
            ' width 2 and Max width 5 the output is "<p>", "Minimum width: 2m", "<br>", "Maximum
            ' width: 5m".
            If Not IsDBNull(rs.Fields.Item("Min width").Value) Then
                If x = 1 Then
                    writer.WriteLine("<br>")
                Else
                    writer.WriteLine("<p>")
                End If
                writer.WriteLine("Minimum width: " & rs.Fields.Item("Min width").Value & "m")
                x = 1

            End If

            If Not IsDBNull(rs.Fields.Item("Max width").Value) Then
                If x = 1 Then
                    writer.WriteLine("<br>")
                Else
                    writer.WriteLine("<p>")
                End If
                writer.WriteLine("Maximum width: " & rs.Fields.Item("Max width").Value & "m")
                x = 1

            End If

            If Not IsDBNull(rs.Fields.Item("Min height").Value) Then
                If x = 1 Then
                    writer.WriteLine("<br>")
                Else
                    writer.WriteLine("<p>")
                End If
                writer.WriteLine("Minimum height: " & rs.Fields.Item("Min height").Value & "m")
                x = 1

            End If

            If Not IsDBNull(rs.Fields.Item("Max height").Value) Then
                If x = 1 Then
                    writer.WriteLine("<br>")
                Else
                    writer.WriteLine("<p>")
                End If
                writer.WriteLine("Maximum height: " & rs.Fields.Item("Max height").Value & "m")
                x = 1

            End If

            If Not IsDBNull(rs.Fields.Item("Min area").Value) Then
                If x = 1 Then
                    writer.WriteLine("<br>")
                Else
                    writer.WriteLine("<p>")
                End If
                ' &sup2; displays as a superscript 2, so area limits show in square metres.
                writer.WriteLine("Minimum area: " & rs.Fields.Item("Min area").Value & "m&sup2;")
                x = 1

            End If

            If Not IsDBNull(rs.Fields.Item("Max area").Value) Then
                If x = 1 Then
                    writer.WriteLine("<br>")
                Else
                    writer.WriteLine("<p>")
                End If
                writer.WriteLine("Maximum area: " & rs.Fields.Item("Max area").Value & "m&sup2;")
                x = 1

            End If

            If Not IsDBNull(rs.Fields.Item("Min length").Value) Then
                If x = 1 Then
                    writer.WriteLine("<br>")
                Else
                    writer.WriteLine("<p>")
                End If
                writer.WriteLine("Minimum length: " & rs.Fields.Item("Min length").Value & "m")
                x = 1

            End If

            If Not IsDBNull(rs.Fields.Item("Max length").Value) Then
                If x = 1 Then
                    writer.WriteLine("<br>")
                Else
                    writer.WriteLine("<p>")
                End If
                writer.WriteLine("Maximum length: " & rs.Fields.Item("Max length").Value & "m")
                x = 1

            End If

            ' total_records was fixed before the loop, so this check matches the last row only
            ' once.
            If record_count = total_records Then

                Exit Do

            End If

            rs.MoveNext()

        Loop

        ' x is 1 when a paragraph is still open and needs closing. x is 0 when no limit was
        ' written for any row. x is 2 when the last context line closed a paragraph and no limit
        ' followed it, so nothing more is written.
        If x = 1 Then
            writer.WriteLine("</p>")
        ElseIf x = 0 Then
            writer.WriteLine("<p>No dimension limits</p>")
        End If

' Both the empty-result jump and the normal end of the loop arrive here, so rs and db are always
' closed once.
close_and_return:

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing

    End Sub

    ''' <summary>
    ''' Uses the same lookup with the buffers fallback as above, but writes one bold feature heading
    ''' and one limits paragraph per row. It reads no length columns.
    ''' </summary>
    Sub solvavo_dimensions_features_html(ByVal writer, ByVal MSID, ByVal EID, ByVal solvavo_year)

        'Purpose is to assemble the Risk dimension data and output it as part of the SOLVAVO document

        writer.WriteLine("<h3>Feature dimension rules</h3>")
        Dim db As DAO.Database
        Dim dBE As DAO.DBEngine
        Dim sql_string As String
        Dim qdf As DAO.QueryDef
        Dim rec_count As Integer = 0
        Dim record_number, total_records As Object
        Dim rs As DAO.Recordset
        dBE = New DAO.DBEngine
        db = dBE.OpenDatabase(efadb, False, False, "MS Access;PWD=<database password>")

        'Dimension rules
        sql_string = "PARAMETERS p_msid Double, p_eid Double, p_year Double; SELECT * from [Rules - Dimensions - Features] where [Member State ID] = p_msid and [Element ID] = p_eid and [SOLVAVO Year] = p_year"

        qdf = db.CreateQueryDef("", sql_string)
        qdf.Parameters("p_msid").Value = MSID
        qdf.Parameters("p_eid").Value = EID
        qdf.Parameters("p_year").Value = solvavo_year
        rs = qdf.OpenRecordset()

        If rs.EOF Then

            rs.Close()

            sql_string = "PARAMETERS p_msid Double, p_eid Double, p_year Double; SELECT * from [Rules - Dimensions - Buffers] where [Member State ID] = p_msid and [Element ID] = p_eid and [SOLVAVO Year] = p_year"

            qdf = db.CreateQueryDef("", sql_string)
            qdf.Parameters("p_msid").Value = MSID
            qdf.Parameters("p_eid").Value = EID
            qdf.Parameters("p_year").Value = solvavo_year
            rs = qdf.OpenRecordset()

            If rs.EOF Then

                writer.WriteLine("<p>No dimension limits</p>")
                GoTo close_and_return

            End If

            rec_count = 1

        End If

        rs.MoveLast()
        total_records = rs.RecordCount
        rs.MoveFirst()

        Dim x, record_count 'variables
        ' In this routine record_number counts the rows and record_count is not assigned.
        record_number = 0
        Do

            record_number = record_number + 1
            ' x is reset for each row, so every feature gets its own paragraph and its own
            ' fallback text.
            x = 0

            ' Every row, including buffers rows, is expected to carry a Feature ID column, which
            ' get_feature_name turns into the heading text.
            writer.WriteLine("<p><strong>" & get_feature_name(rs.Fields.Item("Feature ID").Value) & ":</strong></p>")
            ' Buffer rows (rec_count 1) apply in their regulatory context, as the element's rules show them.
            If rec_count = 1 Then writer.WriteLine("<p>Regulatory context: " & parameter_class_from_ID(rs.Fields.Item("PID").Value, rs.Fields.Item("CID").Value, 1) & "</p>")

            ' x was just reset to 0, so the minimum width always opens a new paragraph.
            If Not IsDBNull(rs.Fields.Item("Min width").Value) Then

                writer.WriteLine("<p>Minimum width: " & rs.Fields.Item("Min width").Value & "m")
                x = 1

            End If

            If Not IsDBNull(rs.Fields.Item("Max width").Value) Then
                If x = 1 Then
                    writer.WriteLine("<br>")
                Else
                    writer.WriteLine("<p>")
                End If
                writer.WriteLine("Maximum width: " & rs.Fields.Item("Max width").Value & "m")
                x = 1

            End If

            If Not IsDBNull(rs.Fields.Item("Min height").Value) Then
                If x = 1 Then
                    writer.WriteLine("<br>")
                Else
                    writer.WriteLine("<p>")
                End If
                writer.WriteLine("Minimum height: " & rs.Fields.Item("Min height").Value & "m")
                x = 1

            End If

            If Not IsDBNull(rs.Fields.Item("Max height").Value) Then
                If x = 1 Then
                    writer.WriteLine("<br>")
                Else
                    writer.WriteLine("<p>")
                End If
                writer.WriteLine("Maximum height: " & rs.Fields.Item("Max height").Value & "m")
                x = 1

            End If

            If Not IsDBNull(rs.Fields.Item("Min area").Value) Then
                If x = 1 Then
                    writer.WriteLine("<br>")
                Else
                    writer.WriteLine("<p>")
                End If
                writer.WriteLine("Minimum area: " & rs.Fields.Item("Min area").Value & "m&sup2;")
                x = 1

            End If

            If Not IsDBNull(rs.Fields.Item("Max area").Value) Then
                If x = 1 Then
                    writer.WriteLine("<br>")
                Else
                    writer.WriteLine("<p>")
                End If
                writer.WriteLine("Maximum area: " & rs.Fields.Item("Max area").Value & "m&sup2;")
                x = 1

            End If

            ' The paragraph for this feature is closed here. A feature with all limit columns null
            ' gets "No dimension limits" under its heading instead.
            If x = 1 Then
                writer.WriteLine("</p>")
            Else
                writer.WriteLine("<p>No dimension limits</p>")
            End If

            ' The loop exits when the counter reaches the full count taken after MoveLast, so
            ' there is no MoveNext past the last row.
            If record_number = total_records Then

                Exit Do

            End If

            rs.MoveNext()

        Loop

' Reached from the empty-result jump and from the loop's exit. The recordset and database are
' closed and released in that order.
close_and_return:

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing

    End Sub

End Module
