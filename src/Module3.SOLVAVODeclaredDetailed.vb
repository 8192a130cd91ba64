Partial Module Module3

    Public Sub SOLVAVO_declared_from_db_detailed(writer, aname)
        Dim dbase1 As DAO.DBEngine
        Dim db As DAO.Database
        Dim rstdat As DAO.Recordset
        Dim rstdat2 As DAO.Recordset
        Dim fid, lid, sc, start_row_year As Object
        Dim wd, ht, bl, angle, deg As Object
        Dim final_size As Object
        Dim t_cev As Object
        Dim prw As String
        Dim prw2 As String
        Dim mstr As Object
        Dim i As Object, j As Object
        Dim e As Object
        dbase1 = New DAO.DBEngine
        db = dbase1.OpenDatabase(current_fmdb, False, False)
        ' Quotes are doubled so the name can sit inside the quoted SQL literals of all three
        ' queries below.
        mstr = Replace(aname, "'", "''")
        prw = "SELECT * from [Assessment EFAs] where [Assessment name] = '" & mstr & "'"
        rstdat = db.OpenRecordset(prw)
        ' With no declared elements, nothing at all is written, not even an empty table.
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
            ' DAO reports a full RecordCount only after moving to the last record. The count then
            ' ends the loop, which never checks EOF.
            rstdat.MoveLast()
            sc = rstdat.RecordCount
            rstdat.MoveFirst()
            i = 0
            Do
                i = i + 1
                ' Elements with a null or zero size get no table row but still count towards sc.
                If IsDBNull(rstdat.Fields("SOLVAVO Size").Value) Then
                Else
                    If rstdat.Fields("SOLVAVO Size").Value = 0 Then
                    Else
                        writer.WriteLine("<tr>")
                        writer.WriteLine("<td class=s1>" & get_element_name(rstdat.Fields("SOLVAVO ID").Value, 1) & "</td>")
                        writer.WriteLine("<td class=s1>" & rstdat.Fields("SOLVAVO Size").Value & "</td>")
                        writer.WriteLine("<td class=s1>")
                        prw2 = "SELECT * from [Assessment SOLVAVO-Features] where [Assessment name] = '" & mstr & "' and [SEID] = " & rstdat.Fields("SEID").Value
                        rstdat2 = db.OpenRecordset(prw2)
                        ' Every element with a nonzero size is expected to have at least one
                        ' feature row in this table.
                        rstdat2.MoveLast()
                        start_row_year = rstdat2.RecordCount
                        rstdat2.MoveFirst()
                        j = 0
                        Do
                            j = j + 1
                            lid = rstdat2.Fields("LID").Value
                            fid = rstdat2.Fields("FID").Value
                            t_cev = get_land_name(lid)
                            wd = Nothing
                            ht = Nothing
                            bl = Nothing
                            deg = Nothing
                            angle = Nothing
                            ' The label depends on the argument, not the variable name: -6 is
                            ' shown as Length, -4 as Area, -7 as Trees, -5 as Width and -8 as
                            ' Height.
                            wd = get_land_size(lid, -4)
                            ht = get_land_size(lid, -5)
                            bl = get_land_size(lid, -6)
                            deg = get_land_size(lid, -7)
                            angle = get_land_size(lid, -8)
                            final_size = ""

                            ' Zero dimensions are left out, and the rest are joined with "; ", as
                            ' in "Length: 120m; Width: 3m".
                            If Not IsNothing(bl) And bl <> 0 Then
                                final_size = final_size & "Length: " & bl & "m"
                            End If
                            If Not IsNothing(wd) And wd <> 0 Then
                                If final_size <> "" Then final_size = final_size & "; "
                                final_size = final_size & "Area: " & wd & "m²"
                            End If
                            If Not IsNothing(deg) And deg <> 0 Then
                                If final_size <> "" Then final_size = final_size & "; "
                                final_size = final_size & "Trees: " & deg
                            End If
                            If Not IsNothing(ht) And ht <> 0 Then
                                If final_size <> "" Then final_size = final_size & "; "
                                final_size = final_size & "Width: " & ht & "m"
                            End If
                            If Not IsNothing(angle) And angle <> 0 Then
                                If final_size <> "" Then final_size = final_size & "; "
                                final_size = final_size & "Height: " & angle & "m"
                            End If

                            writer.WriteLine(t_cev & ": " & final_size)

                            ' The break goes only between features, so the last feature has none
                            ' after it.
                            If j = start_row_year Then Exit Do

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
            ' The total comes from the stored Achieved value, not from adding up the rows above.
            prw = "SELECT * from [Assessments] where [Assessment name] = '" & mstr & "'"
            rstdat = db.OpenRecordset(prw)
            writer.WriteLine("<tr>")
            writer.WriteLine("<td class=s1>TOTAL</td>")
            writer.WriteLine("<td class=s1>" & rstdat.Fields("Achieved").Value & "</td>")
            writer.WriteLine("<td class=s1></td>")
            writer.WriteLine("</tr>")

            writer.WriteLine("<tr>")
            writer.WriteLine("<td class=s1>SOLVAVO area</td>")

            ' arable_area × 10000 puts hectares into m². For example, 5000 m² on 10 ha gives 5000
            ' / 100000 × 100 = 5.0%.
            e = (rstdat.Fields("Achieved").Value / (arable_area * 10000)) * 100
            e = System.Math.Round(e, 1)
            writer.WriteLine("<td class=s1>" & e & "%</td>")
            writer.WriteLine("<td class=s1></td>")

            writer.WriteLine("</tr>")
            writer.WriteLine("</tbody>")
            writer.WriteLine("</table>")

        End If

        rstdat = Nothing
        db.Close()
        db = Nothing
    End Sub
End Module
