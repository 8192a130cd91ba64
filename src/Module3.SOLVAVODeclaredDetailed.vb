' Writes an HTML table to the given writer summarising one named assessment, reading from the DAO
' database at current_fmdb, which is opened here and closed at the end. An outer recordset walks
' the assessment's EFA rows and emits one row for each row with a non-null, nonzero size. For each
' of those rows, an inner recordset on the same open database lists the linked features by
' matching SEID, with their measurements taken from get_land_size. A TOTAL row and a
' percentage-of-arable-area row then come from the assessment's record in Assessments. If the
' assessment has no EFA rows, nothing is written at all.
Partial Module Module3

    Public Sub SOLVAVO_declared_from_db_detailed(writer, aname)
        Dim dbase1 As DAO.DBEngine
        Dim db As DAO.Database
        Dim rstdat As DAO.Recordset
        Dim rstdat2 As DAO.Recordset
        Dim fid, lid, sc, feature_count As Object
        Dim size_area, size_width, size_length, size_height, size_trees As Object
        Dim final_size As Object
        Dim land_name As Object
        Dim prw As String
        Dim prw2 As String
        Dim mstr As Object
        Dim i As Object, j As Object
        Dim total_percent As Object
        dbase1 = New DAO.DBEngine
        db = dbase1.OpenDatabase(current_fmdb, False, False)
        ' Doubling each single quote keeps a name containing an apostrophe inside the SQL string
        ' literal, so O'Hara becomes O''Hara; the same escaped value is reused in all three
        ' queries.
        mstr = Replace(aname, "'", "''")
        prw = "SELECT * from [Assessment EFAs] where [Assessment name] = '" & mstr & "'"
        rstdat = db.OpenRecordset(prw)
        If rstdat.EOF Then
            rstdat.Close()
        Else
            writer.WriteLine("<table class=table1>")
            writer.WriteLine("<tbody>")
            writer.WriteLine("<thead>")
            writer.WriteLine("<tr>")
            writer.WriteLine("<th>SOLVAVO element</th>")
            writer.WriteLine("<th>Size</th>")
            writer.WriteLine("<th>Features included</th>")
            writer.WriteLine("</tr>")
            writer.WriteLine("</thead>")
            ' DAO's RecordCount is reliable only after moving to the last row, so the code moves
            ' last, reads the count and returns to the first row; the loop then stops on the
            ' counter rather than testing EOF.
            rstdat.MoveLast()
            sc = rstdat.RecordCount
            rstdat.MoveFirst()
            i = 0
            Do
                i = i + 1
                ' Null or zero sizes produce no row, but i has already been incremented, so the
                ' exit check below still ends the loop on the last record.
                If IsDBNull(rstdat.Fields("SOLVAVO Size").Value) Then
                Else
                    If rstdat.Fields("SOLVAVO Size").Value = 0 Then
                    Else
                        writer.WriteLine("<tr>")
                        writer.WriteLine("<td class=s1>" & get_element_name(rstdat.Fields("SOLVAVO ID").Value, 1) & "</td>")
                        writer.WriteLine("<td class=s1>" & rstdat.Fields("SOLVAVO Size").Value & "</td>")
                        writer.WriteLine("<td class=s1>")
                        ' SEID is appended unquoted, so it is compared as a number, while the
                        ' assessment name stays a quoted string.
                        prw2 = "SELECT * from [Assessment SOLVAVO-Features] where [Assessment name] = '" & mstr & "' and [SEID] = " & rstdat.Fields("SEID").Value
                        rstdat2 = db.OpenRecordset(prw2)
                        ' The inner list uses the same pattern: move last, count the rows, move
                        ' first, and exit when j reaches feature_count.
                        rstdat2.MoveLast()
                        feature_count = rstdat2.RecordCount
                        rstdat2.MoveFirst()
                        j = 0
                        Do
                            j = j + 1
                            lid = rstdat2.Fields("LID").Value
                            fid = rstdat2.Fields("FID").Value
                            land_name = get_land_name(lid)
                            size_area = Nothing
                            size_width = Nothing
                            size_length = Nothing
                            size_trees = Nothing
                            size_height = Nothing
                            ' Each call fills the variable named on its left from the same land
                            ' id, with a different selector code.
                            size_area = get_land_size(lid, -4)
                            size_width = get_land_size(lid, -5)
                            size_length = get_land_size(lid, -6)
                            size_trees = get_land_size(lid, -7)
                            size_height = get_land_size(lid, -8)
                            ' Parts are added in a fixed order (Length, Area, Trees, Width,
                            ' Height), with "; " only once text already exists. For example,
                            ' length 12, area 0 and width 3 give "Length: 12m; Width: 3m". If
                            ' every part is zero or Nothing, the line reads "name: ".
                            final_size = ""

                            If Not IsNothing(size_length) And size_length <> 0 Then
                                final_size = final_size & "Length: " & size_length & "m"
                            End If
                            If Not IsNothing(size_area) And size_area <> 0 Then
                                If final_size <> "" Then final_size = final_size & "; "
                                final_size = final_size & "Area: " & size_area & "m²"
                            End If
                            If Not IsNothing(size_trees) And size_trees <> 0 Then
                                If final_size <> "" Then final_size = final_size & "; "
                                final_size = final_size & "Trees: " & size_trees
                            End If
                            If Not IsNothing(size_width) And size_width <> 0 Then
                                If final_size <> "" Then final_size = final_size & "; "
                                final_size = final_size & "Width: " & size_width & "m"
                            End If
                            If Not IsNothing(size_height) And size_height <> 0 Then
                                If final_size <> "" Then final_size = final_size & "; "
                                final_size = final_size & "Height: " & size_height & "m"
                            End If

                            writer.WriteLine(land_name & ": " & final_size)

                            ' The exit comes before the "<br>", so breaks separate features but
                            ' none follows the last one.
                            If j = feature_count Then Exit Do

                            writer.WriteLine("<br>")
                            rstdat2.MoveNext()
                        Loop

                        rstdat2.Close()
                        writer.WriteLine("</td>")
                        writer.WriteLine("</tr>")
                    End If
                End If
                If i = sc Then Exit Do
                rstdat.MoveNext()
            Loop

            rstdat.Close()
            ' The totals rows read the current record of this recordset directly after opening,
            ' without any navigation.
            prw = "SELECT * from [Assessments] where [Assessment name] = '" & mstr & "'"
            rstdat = db.OpenRecordset(prw)
            writer.WriteLine("<tr>")
            writer.WriteLine("<td class=s1>TOTAL</td>")
            writer.WriteLine("<td class=s1>" & rstdat.Fields("Achieved").Value & "</td>")
            writer.WriteLine("<td class=s1></td>")
            writer.WriteLine("</tr>")

            writer.WriteLine("<tr>")
            writer.WriteLine("<td class=s1>SOLVAVO area</td>")

            ' Achieved is divided by arable_area times 10000 and turned into a percentage. For
            ' example, Achieved 5000 with arable_area 10 gives 5000 / 100000 × 100 = 5, shown as
            ' "5%" after rounding to one decimal place.
            total_percent = (rstdat.Fields("Achieved").Value / (arable_area * 10000)) * 100
            total_percent = System.Math.Round(total_percent, 1)
            writer.WriteLine("<td class=s1>" & total_percent & "%</td>")
            writer.WriteLine("<td class=s1></td>")

            writer.WriteLine("</tr>")
            writer.WriteLine("</tbody>")
            writer.WriteLine("</table>")

        End If

        rstdat = Nothing
        ' This runs on both branches, so the database is closed whether or not any table was
        ' written.
        db.Close()
        db = Nothing
    End Sub
End Module
