' Writes an HTML report of TeltaFen results for one land parcel or a group of parcels to the given
' writer. It opens the impact-definition database (efadb) and the current land database
' (current_fmdb) through DAO. It then writes a table of ecosystem service impacts, each summed
' over the selected land, and for group reports (tp2 = 2) a habitat diversity table built as a
' Shannon index over semi-natural habitat areas. Recordsets are walked with a counter checked
' against a RecordCount taken after MoveLast, not by testing EOF. The Finally block closes both
' databases, also when no land matches and the code jumps to end_task.
Imports DAO
Imports System.Math

Module Module3

    ''' <summary>
    ''' tp2 = 1 treats GIDorLID as a Land ID, and tp2 = 2 as a Group ID where 0 selects all land. A
    ''' non-empty title is written as an h1. When hyperlink is True, impact names link to
    ''' "&lt;IID&gt;.qim".
    ''' </summary>
    Public Sub Teltafen_report_table(writer, GIDorLID, tp2, title, hyperlink, showhlink)
        Dim sql, sql3, sqlasList As String
        Dim rx, counter, i_ID, land_counter, land_num, imp_land_count, feature_count As Object
        Dim land_width, land_size, land_length, land_feature_ID As Object
        Dim dbe As DBEngine
        Dim landdb, solvavo_db As Database
        Dim rsLand, rs2, rsil As Recordset
        Dim est, est3 As Object
        Dim sum_of_logs As Object
        Dim contribution As Object
        Dim total_area As Object
        Dim small_feature_area, small_feature_cover_percent As Object

        If title <> "" Then
            writer.WriteLine("<h1>" & title & "</h1>")
        End If

        dbe = New DBEngine
        Try
        ' efadb supplies TeltaFen Impacts, SNHs and Feature-SNH, while current_fmdb supplies Land
        ' and the per-land TeltaFen Impact rows.
        solvavo_db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        landdb = dbe.OpenDatabase(current_fmdb, False, False)

        sqlasList = ""
        If tp2 = 1 Then
            sqlasList = "SELECT * from [Land] where [Land ID] = " & CLng(GIDorLID)
        ElseIf tp2 = 2 Then
            If GIDorLID = 0 Then
                sqlasList = "SELECT * from [Land]"
            Else
                sqlasList = "SELECT * from [Land] where [Group ID] = " & CLng(GIDorLID)
            End If
        End If

        rsLand = landdb.OpenRecordset(sqlasList)
        ' With no matching land, nothing but the optional title is written, and the Finally block
        ' still closes both databases.
        If rsLand.EOF Then
            'no land found 
            rsLand.Close()
            GoTo end_task
        End If
        ' DAO RecordCount only counts records already visited, so MoveLast is needed first to get
        ' the full count that later stops the land loops.
        rsLand.MoveLast()
        land_num = rsLand.RecordCount
        rsLand.MoveFirst()

        'for PDF version 4 headed table
        If title = "" Then
            ' Without a title, a heading table with the project logo is written instead.
            writer.WriteLine("<table class=heading>")
            writer.WriteLine("<tbody>")
            writer.WriteLine("<thead>")
            writer.WriteLine("<tr>")
            writer.WriteLine("<th>TeltaFen outputs</th>")
            writer.WriteLine("<th class=close><a href=""qqq""><img alt=""TeltaFen Project: http://www.teltafen.eu/"" style=""border: 0px; width: 141px; height: 42px;"" src=""graphics/TeltaFen_logo.jpg""></a></th>")
            writer.WriteLine("</tr>")
            writer.WriteLine("</thead>")
            writer.WriteLine("</tbody>")
            writer.WriteLine("</table>")

        End If

        '*****************************
        '***************ES ****************
        '*****************************
        writer.WriteLine("<h2>Ecosystem services</h2>")

        ' ImpType 1 selects the impacts reported as ecosystem services.
        sql3 = "SELECT * from [TeltaFen Impacts] where [ImpType] = 1"

        rsil = solvavo_db.OpenRecordset(sql3)
        If Not rsil.EOF Then

            writer.WriteLine("<table class=table1>")
            writer.WriteLine("<tbody>")
            writer.WriteLine("<thead>")
            writer.WriteLine("<tr>")

            writer.WriteLine("<th>Ecosystem service</th>")
            writer.WriteLine("<th>Value</th>")
            writer.WriteLine("<th>Unit</th>")
            writer.WriteLine("</tr>")
            writer.WriteLine("</thead>")


            rsil.MoveLast()
            imp_land_count = rsil.RecordCount
            rsil.MoveFirst()

            rx = 0

            ' Writes one row per impact record, ordered by the Order field: pass rx looks for the
            ' record whose Order equals rx.
            Do
                rx = rx + 1
                rsil.MoveFirst()
                i_ID = 0
                ' If no record has Order equal to rx, the scan stops on the last record and that
                ' record is reported for this rank.
                Do

                    i_ID = i_ID + 1
                    If rsil.Fields("Order").Value = rx Then Exit Do
                    If i_ID = imp_land_count Then Exit Do
                    rsil.MoveNext()

                Loop 'order

                'slightly inefficient as we are going back round whole lot but have to keep order
                total_area = 0
                counter = 0
                ' Rewinds the land set for each impact and sums Scaled over every land's row for
                ' this IID. Lands with no row or a null Scaled add nothing, and only the first
                ' matching row per land is read.
                rsLand.MoveFirst()
                Do
                    counter = counter + 1
                    sql = "SELECT * from [TeltaFen Impact] where [LID] = " & CLng(rsLand.Fields("Land ID").Value) & " and [IID] = " & CLng(rsil.Fields("IID").Value)
                    rs2 = landdb.OpenRecordset(sql)
                    If Not rs2.EOF Then
                        If Not IsDBNull(rs2.Fields("Scaled").Value) Then
                            total_area = total_area + rs2.Fields("Scaled").Value
                        End If
                    End If
                    rs2.Close()

                    If counter = land_num Then Exit Do
                    rsLand.MoveNext()
                Loop 'land
                'forcefully stop pest control to what is available to farmer
                If TeltaFen_CAP_pest_control Then
                    ' With TeltaFen_CAP_pest_control set, impacts 3 and 4 are capped at 100, so a
                    ' total of 130 is reported as 100.
                    If rsil.Fields("IID").Value = 3 Or rsil.Fields("IID").Value = 4 Then
                        If total_area > 100 Then total_area = 100
                    End If

                End If
                total_area = Round_By_Size(total_area)

                writer.WriteLine("<tr>")
                If hyperlink = True Then
                    ' Field 1 of get_TeltaFen_impact_details gives the impact name and field 2 its
                    ' unit.
                    writer.WriteLine("<td class=s1><a href=" & rsil.Fields("IID").Value & ".qim>" & get_TeltaFen_impact_details(rsil.Fields("IID").Value, 1) & "</a></td>")
                Else
                    writer.WriteLine("<td class=s1>" & get_TeltaFen_impact_details(rsil.Fields("IID").Value, 1) & "</td>")
                End If
                writer.WriteLine("<td class=s1>" & total_area & "</td>")
                writer.WriteLine("<td class=s1>" & get_TeltaFen_impact_details(rsil.Fields("IID").Value, 2) & "</td>")
                writer.WriteLine("</tr>")
                ' Stops after as many rows as there are impact records.
                If rx = imp_land_count Then Exit Do
            Loop
            rsil.Close()  'for this one in the previous if

            writer.WriteLine("</tbody>")
            writer.WriteLine("</table>")

        Else
            ' Shown when no impact has ImpType 1.
            writer.WriteLine("<p>None</p>")
        End If

        rsLand.Close()

        ' Habitat diversity is only computed for group or all-land reports.
        If tp2 = 2 Then
            '*****************************
            '***************Habitat diversity ****************
            '*****************************
            sum_of_logs = 0
            sql3 = "SELECT * from [SNHs]"

            rsil = solvavo_db.OpenRecordset(sql3)

            rsil.MoveLast()
            imp_land_count = rsil.RecordCount

            rsil.MoveFirst()

            counter = 0

            Do
                counter = counter + 1

                ' Cropland (SNHID 5) is skipped unless TeltaFen_Cropland_in_hab_div is set. The
                ' jump lands before the counter check, so the habitat loop still advances and
                ' ends.
                If Not TeltaFen_Cropland_in_hab_div Then
                    If rsil.Fields("SNHID").Value = 5 Then GoTo next_no_cropland_hab_div
                End If

                small_feature_area = 0
                small_feature_cover_percent = 0
                ' Feature-SNH links this habitat to feature IDs, and the area of every land whose
                ' feature ID matches is added up.
                sql = "SELECT * from [Feature-SNH] where [SNHID] = " & CLng(rsil.Fields("SNHID").Value)
                rs2 = solvavo_db.OpenRecordset(sql)
                If Not rs2.EOF Then
                rs2.MoveLast()
                feature_count = rs2.RecordCount

                rs2.MoveFirst()
                rx = 0

                Do

                    rx = rx + 1
                    If GIDorLID = 0 Then
                        sqlasList = "SELECT * from [Land]"
                    Else
                        sqlasList = "SELECT * from [Land] where [Group ID] = " & CLng(GIDorLID)
                    End If

                    ' The land set is re-queried for each feature with the same group filter used
                    ' at the top of the report.
                    rsLand = landdb.OpenRecordset(sqlasList)

                    rsLand.MoveLast()
                    land_num = rsLand.RecordCount
                    rsLand.MoveFirst()

                    land_counter = 0
                    Do 'to ge the item

                        land_counter = land_counter + 1
                        land_feature_ID = get_land_feature_ID(rsLand.Fields("Land ID").Value)

                        If land_feature_ID = rs2.Fields("FID").Value Then
                            'get the size of the land
                            land_size = 0
                            land_width = 0
                            land_length = 9
                            ' Size -4 is used first. Only when -4 gives zero is the area width (-5) times length (-6).
                            land_size = get_land_size(rsLand.Fields("Land ID").Value, -4) 'preferred
                            If CDbl(land_size) = 0 Then
                                land_width = get_land_size(rsLand.Fields("Land ID").Value, -5) 'acceptable
                                land_length = get_land_size(rsLand.Fields("Land ID").Value, -6)
                                land_size = land_length * land_width
                            End If
                            ' A land matching several features linked to this habitat is counted
                            ' once per match.
                            small_feature_area = small_feature_area + land_size

                        End If 'lfid = thei (the one currently IDentified)

                        If land_counter = land_num Then Exit Do 'no difference - done them all for this one
                        rsLand.MoveNext()
                    Loop 'lands (getting the one)

                    rsLand.Close()

                    If rx = feature_count Then Exit Do
                    rs2.MoveNext()
                Loop
                End If

                rs2.Close()
                ' Cropland area is raised to at least arable_area, so the cropland share never
                ' falls below the arable land.
                If rsil.Fields("SNHID").Value = 5 Then
                    If small_feature_area < arable_area Then
                        small_feature_area = arable_area
                    End If
                End If
                'we ignore those that are not present as they simply increase entropy
                If small_feature_area > 0 Then
                    ' The share p is the habitat area over farm_area times 10000. The > 0 test
                    ' also avoids Log(0). For example, an area of 2500 with farm_area 1 gives p =
                    ' 0.25 and adds 0.25 × ln 0.25 ≈ -0.3466.
                    small_feature_cover_percent = small_feature_area / (farm_area * 10000)
                    sum_of_logs = sum_of_logs + small_feature_cover_percent * Log(small_feature_cover_percent)
                End If

next_no_cropland_hab_div:
                If counter = imp_land_count Then Exit Do
                rsil.MoveNext()

            Loop 'habitats

            rsil.Close()

            ' Each p × ln p term is negative while p is below 1, so Abs turns the sum into the
            ' positive Shannon index.
            sum_of_logs = Abs(sum_of_logs)

            ' Gives the index as a percentage of TeltaFen_diversity_max. With a maximum of 1.5, an
            ' index of 0.6831 gives 45.54.
            contribution = sum_of_logs / TeltaFen_diversity_max * 100


            writer.WriteLine("<h2>Habitat diversity</h2>")

            writer.WriteLine("<table class=table1>")
            writer.WriteLine("<tbody>")
            writer.WriteLine("<thead>")
            writer.WriteLine("<tr>")

            writer.WriteLine("<th>Category</th>")
            writer.WriteLine("<th>Value</th>")
            writer.WriteLine("<th>Unit</th>")
            writer.WriteLine("</tr>")
            writer.WriteLine("</thead>")

            ' Impact 7 supplies the habitat diversity name (field 1) and unit (field 2).
            est = get_TeltaFen_impact_details(7, 1)
            est3 = get_TeltaFen_impact_details(7, 2)

            writer.WriteLine("<tr>")

            If hyperlink = True Then
                writer.WriteLine("<td class=s1><a href=" & "7.qim" & ">" & est & " (" & est3 & ")" & "</a></td>")
            Else
                writer.WriteLine("<td class=s1>" & est & " (" & est3 & ")" & "</td>")

            End If

            ' The first row shows the raw index and the second shows the same index as a
            ' percentage of TeltaFen_diversity_max.
            writer.WriteLine("<td class=s1>" & Round_By_Size(sum_of_logs) & "</td>")
            writer.WriteLine("<td class=s1>" & est3 & "</td>")
            'no value just as it is nice to see it spelt out
            writer.WriteLine("</tr>")

            writer.WriteLine("<tr>")

            If hyperlink = True Then
                writer.WriteLine("<td class=s1><a href=" & "7.qim" & ">" & est & " (as % of maximum)</a></td>")
            Else
                writer.WriteLine("<td class=s1>" & est & " (as % of maximum)</td>")

            End If

            writer.WriteLine("<td class=s1>" & Round_By_Size(contribution) & "</td>")
            writer.WriteLine("<td class=s1>%</td>")

            writer.WriteLine("</tr>")

            writer.WriteLine("</tbody>")
            writer.WriteLine("</table>")

            ' The note tells the reader that cropland counted as a habitat.
            If TeltaFen_Cropland_in_hab_div Then
                writer.WriteLine("<p><small><b>Note:</b> Cropland has been included as a habitat in the diversity calculation.</small></p>")
            End If

        End If 'tp2 2
end_task:
        ' On the early exit rs2 and rsil were never opened, so the recordsets are only released
        ' here, not closed.
        rsLand = Nothing
        rs2 = Nothing
        rsil = Nothing

        Finally
        ' A database that failed to open stays Nothing and is not closed.
        If landdb IsNot Nothing Then landdb.Close()
        If solvavo_db IsNot Nothing Then solvavo_db.Close()
        landdb = Nothing
        solvavo_db = Nothing
        End Try

    End Sub

End Module
