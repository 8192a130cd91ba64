' Writes HTML tables of declared SOLVAVO elements, read through DAO from the database at
' current_fmdb, to a caller-supplied writer. The first method walks every row of Assessments; the
' second handles one named assessment. For each assessment, rows in Assessment EFAs give element
' rows, labelled by get_element_name with 1, and Assessments gives the Achieved figure for the
' TOTAL and SOLVAVO area rows. Each method opens and closes its own database and reads the shared
' values current_fmdb and arable_area, which must be set before the call.
Partial Module Module3

    ''' <summary>
    ''' Writes a single table covering all assessments, or nothing at all when Assessments is empty.
    ''' </summary>
    Public Sub SOLVAVO_declared_from_db_ALL(ByVal writer)

        Dim db_full As DAO.Database
        Dim db_fullEngine As DAO.DBEngine
        db_fullEngine = New DAO.DBEngine
        ' This database is closed at the end of the method on both the empty and the non-empty
        ' branch.
        db_full = db_fullEngine.OpenDatabase(current_fmdb)

        Dim sql_fm As String
        Dim rs_fm As DAO.Recordset
        Dim rs_fm_2 As DAO.Recordset
        sql_fm = "SELECT * from [Assessments]"
        rs_fm = db_full.OpenRecordset(sql_fm)
        If rs_fm.EOF = True Then
            rs_fm.Close()
        Else
            writer.WriteLine("<table class=table1>")
            writer.WriteLine("<tbody>")
            writer.WriteLine("<thead>")
            writer.WriteLine("<tr>")
            writer.WriteLine("<th>Assessment</th>")
            writer.WriteLine("<th>SOLVAVO element</th>")
            writer.WriteLine("<th>Size</th>")
            writer.WriteLine("</tr>")
            writer.WriteLine("</thead>")
            Dim rowcount_fm As Object
            ' For DAO recordsets that are not table-type, RecordCount counts only the records
            ' visited so far. Moving to the end first gives the full count that ends the loop, and
            ' MoveFirst then rewinds.
            rs_fm.MoveLast()
            rowcount_fm = rs_fm.RecordCount
            rs_fm.MoveFirst()
            Dim j As Object
            j = 0
            Dim j_fm As Object
            Dim assessment_name As Object
            Dim filter_string_fm As String
            Dim replace_assessment_name As Object
            Dim total_percent As Object

            ' The loop is ended by a count rather than by EOF. With 3 assessments, j reaches 3 on
            ' the third pass and the loop exits before a third MoveNext, so the cursor never moves
            ' past the last record.
            Do
                j = j + 1
                assessment_name = rs_fm.Fields("Assessment name").Value
                ' Doubling the quotes keeps a name such as North's field as a single SQL string
                ' literal, North''s field.
                replace_assessment_name = Replace(assessment_name, "'", "''")

                filter_string_fm = "SELECT * from [Assessment EFAs] where [Assessment name] = '" & replace_assessment_name & "'"
                rs_fm_2 = db_full.OpenRecordset(filter_string_fm)
                ' An assessment with no SOLVAVO records gets neither element rows nor total rows.
                If rs_fm_2.EOF = True Then
                    rs_fm_2.Close()
                Else
                    rs_fm_2.MoveLast()
                    j_fm = rs_fm_2.RecordCount
                    rs_fm_2.MoveFirst()
                    Dim i As Object
                    i = 0
                    Dim name_written As Boolean = False

                    Do
                        i = i + 1
                        ' Null and zero sizes produce no row, but i still counts them, so the exit
                        ' test below stays in step with the record count.
                        If IsDBNull(rs_fm_2.Fields("SOLVAVO Size").Value) Then

                        Else
                            If rs_fm_2.Fields("SOLVAVO Size").Value = 0 Then

                            Else
                                writer.WriteLine("<tr>")
                                ' The assessment name is written only in the first row written
                                ' for it. Later rows leave that cell blank so they read as one
                                ' group.
                                If Not name_written Then
                                    writer.WriteLine("<td class=s1>" & assessment_name & "</td>")
                                    name_written = True
                                Else
                                    writer.WriteLine("<td class=s1></td>")
                                End If
                                writer.WriteLine("<td class=s1>" & get_element_name(rs_fm_2.Fields("SOLVAVO ID").Value, 1) & "</td>")
                                writer.WriteLine("<td class=s1>" & rs_fm_2.Fields("SOLVAVO Size").Value & "</td>")
                                writer.WriteLine("</tr>")
                            End If
                        End If

                        ' The exit test comes before MoveNext, so the last record is read and the
                        ' cursor is not advanced past it.
                        If i = j_fm Then Exit Do
                        rs_fm_2.MoveNext()
                    Loop
                    rs_fm_2.Close()
                    ' Achieved is read from the first Assessments row that has this name. The
                    ' cursor that was just closed is reopened on that row.
                    filter_string_fm = "SELECT * from [Assessments] where [Assessment name] = '" & replace_assessment_name & "'"
                    rs_fm_2 = db_full.OpenRecordset(filter_string_fm)
                    writer.WriteLine("<tr>")
                    writer.WriteLine("<td class=s1></td>")
                    writer.WriteLine("<td class=s1>TOTAL</td>")
                    writer.WriteLine("<td class=s1>" & rs_fm_2.Fields("Achieved").Value & "</td>")
                    writer.WriteLine("</tr>")
                    writer.WriteLine("<tr>")
                    writer.WriteLine("<td class=s1></td>")
                    writer.WriteLine("<td class=s1>SOLVAVO area</td>")
                    ' The percentage is Achieved divided by arable_area × 10000, times 100. For
                    ' Achieved 12345 and arable_area 50, the result is 12345 / 500000 × 100 =
                    ' 2.469, which is rounded to one decimal and written as 2.5%.
                    total_percent = (rs_fm_2.Fields("Achieved").Value / (arable_area * 10000)) * 100
                    total_percent = Math.Round(total_percent, 1)
                    writer.WriteLine("<td class=s1>" & total_percent & "%</td>")
                    writer.WriteLine("</tr>")

                    rs_fm_2.Close()

                End If
                ' This is the same count-based exit as the inner loop, applied to the outer list
                ' of assessments.
                If j = rowcount_fm Then Exit Do
                rs_fm.MoveNext()
            Loop
            rs_fm.Close()
            writer.WriteLine("</tbody>")
            writer.WriteLine("</table>")

        End If
        rs_fm = Nothing
        db_full.Close()
        db_full = Nothing

    End Sub

    ''' <summary>
    ''' Same layout for the single assessment aname, without the Assessment column. No table is
    ''' written when it has no SOLVAVO records.
    ''' </summary>
    Public Sub SOLVAVO_declared_from_db(ByVal writer, ByVal aname)
        Dim db_full As DAO.Database
        Dim db_fullEngine As DAO.DBEngine
        db_fullEngine = New DAO.DBEngine
        db_full = db_fullEngine.OpenDatabase(current_fmdb)

        Dim rs_fm_2 As DAO.Recordset
        Dim filter_string_fm As String
        Dim replace_assessment_name As Object
        Dim total_percent As Object

        replace_assessment_name = Replace(aname, "'", "''")

        filter_string_fm = "SELECT * from [Assessment EFAs] where [Assessment name] = '" & replace_assessment_name & "'"

        ' Only this method's Assessment EFAs query decides whether a table is written at all.
        rs_fm_2 = db_full.OpenRecordset(filter_string_fm)
        If rs_fm_2.EOF = True Then
            rs_fm_2.Close()
        Else
            writer.WriteLine("<table class=table1>")
            writer.WriteLine("<tbody>")
            writer.WriteLine("<thead>")

            writer.WriteLine("<tr>")
            writer.WriteLine("<th>SOLVAVO element</th>")
            writer.WriteLine("<th>Size</th>")
            writer.WriteLine("</tr>")
            writer.WriteLine("</thead>")
            Dim rowcount_fm As Object
            ' The count is taken after MoveLast for the same DAO reason as in the method above.
            rs_fm_2.MoveLast()
            rowcount_fm = rs_fm_2.RecordCount
            rs_fm_2.MoveFirst()
            Dim j_fm As Object
            j_fm = 0

            ' j_fm counts every record, including skipped null or zero sizes, and the loop stops
            ' when it equals rowcount_fm.
            Do
                j_fm = j_fm + 1
                If IsDBNull(rs_fm_2.Fields("SOLVAVO Size").Value) Then

                Else
                    If rs_fm_2.Fields("SOLVAVO Size").Value = 0 Then

                    Else
                        writer.WriteLine("<tr>")
                        writer.WriteLine("<td class=s1>" & get_element_name(rs_fm_2.Fields("SOLVAVO ID").Value, 1) & "</td>")
                        writer.WriteLine("<td class=s1>" & rs_fm_2.Fields("SOLVAVO Size").Value & "</td>")
                        writer.WriteLine("</tr>")
                    End If
                End If
                If j_fm = rowcount_fm Then Exit Do
                rs_fm_2.MoveNext()
            Loop
            rs_fm_2.Close()

            filter_string_fm = "SELECT * from [Assessments] where [Assessment name] = '" & replace_assessment_name & "'"
            ' The cursor variable is reused for the Assessments row that provides the Achieved
            ' figure.
            rs_fm_2 = db_full.OpenRecordset(filter_string_fm)
            writer.WriteLine("<tr>")
            writer.WriteLine("<td class=s1>TOTAL</td>")
            writer.WriteLine("<td class=s1>" & rs_fm_2.Fields("Achieved").Value & "</td>")
            writer.WriteLine("</tr>")
            writer.WriteLine("<tr>")
            writer.WriteLine("<td class=s1>SOLVAVO area</td>")
            ' This uses the same formula as the all-assessments method, so the two tables report
            ' matching percentages for the same assessment.
            total_percent = (rs_fm_2.Fields("Achieved").Value / (arable_area * 10000)) * 100
            total_percent = Math.Round(total_percent, 1)
            writer.WriteLine("<td class=s1>" & total_percent & "%</td>")
            writer.WriteLine("</tr>")
            writer.WriteLine("</tbody>")
            writer.WriteLine("</table>")
            rs_fm_2.Close()

        End If
        rs_fm_2 = Nothing
        db_full.Close()
        db_full = Nothing
    End Sub
End Module
