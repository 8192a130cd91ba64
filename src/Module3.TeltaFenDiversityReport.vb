' Writes an HTML section to writer with one Shannon diversity row per SNH record, followed by a
' total row. For each SNH, it walks that SNH's [Feature-SNH] rows and scans the [Land] table of
' the current database. It scans all land when GIDorLID is 0 and only that group otherwise,
' summing the area of land whose feature ID matches the row's FID. The summed area becomes a
' proportion of farm_area times 10000, and its p·ln p term is shown as an absolute value and as a
' percentage of TeltaFen_diversity_max. Both databases are opened and closed within this one call.
Partial Module Module3


    Sub Teltafen_report_diversity(ByVal writer As Object, ByVal GIDorLID As Object, ByVal title As Object, ByVal IID As Object)

        Dim sSQL As String

        ' A given title is written as an h1; an empty title instead gets the heading table further
        ' down with the impact name, so one heading appears either way.
        If title <> "" Then

            writer.WriteLine("<h1>" & title & "</h1>")

        End If

        Dim DBE As DAO.DBEngine = New DAO.DBEngine

        Dim landcoverdb As DAO.Database = DBE.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        Dim current_land As DAO.Database = DBE.OpenDatabase(current_fmdb)

        Dim SNHrs As DAO.Recordset
        Dim SNHFeaturers As DAO.Recordset
        Dim Landrs As DAO.Recordset

        Dim current_core_area As Object
        Dim prop As Object

        Dim impactname As Object

        impactname = get_TeltaFen_impact_details(IID, 1)

        If title = "" Then

            writer.WriteLine("<table class=heading>")
            writer.WriteLine("<tbody>")
            writer.WriteLine("<thead>")
            writer.WriteLine("<tr>")
            writer.WriteLine("<th>" & impactname & "</th>")
            writer.WriteLine("<th class=close><a href=""qqq""><img alt=""TeltaFen Project: http://www.teltafen.eu/"" style=""border: 0px; width: 141px; height: 42px;"" src=""graphics/TeltaFen_logo.jpg""></a></th>")
            writer.WriteLine("</tr>")
            writer.WriteLine("</thead>")
            writer.WriteLine("</tbody>")
            writer.WriteLine("</table>")

        End If

        writer.WriteLine("<h3>Habitats</h3>")

        writer.WriteLine("<table class=table1>")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<thead>")

        writer.WriteLine("<tr>")
        writer.WriteLine("<th>SNH</th>")
        writer.WriteLine("<th>Shannon index</th>")
        writer.WriteLine("<th>% of maximum</th>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</thead>")

        Dim total_habitat_diversity As Object = 0

        sSQL = "SELECT * from [SNHs]"

        SNHrs = landcoverdb.OpenRecordset(sSQL)
        ' DAO sets RecordCount only as far as the cursor has moved, so going to the last record
        ' first gives the full count that ends the loop.
        SNHrs.MoveLast()

        Dim total_SNHs As Object = SNHrs.RecordCount

        SNHrs.MoveFirst()

        Dim SNH As Object = 0

        ' The loop stops when the SNH counter reaches total_SNHs rather than on EOF, and the
        ' counter is bumped first so skipped rows still count.
        While True

            SNH = SNH + 1

            ' SNHID 5 is left out of the table and the total unless TeltaFen_Cropland_in_hab_div
            ' is set; the jump lands on the end-of-loop check, so the cursor still advances.
            If Not TeltaFen_Cropland_in_hab_div Then
                If SNHrs.Fields("SNHID").Value = 5 Then
                    GoTo 109
                End If
            End If

            current_core_area = 0

            prop = 0

            sSQL = "SELECT * from [Feature-SNH] where [SNHID] = " & CLng(SNHrs.Fields("SNHID").Value)

            SNHFeaturers = landcoverdb.OpenRecordset(sSQL)
            ' An SNH with no [Feature-SNH] rows skips the loop below and adds no area.
            If Not SNHFeaturers.EOF Then SNHFeaturers.MoveLast()

            Dim number_of_SNH_in_land_cover As Object = SNHFeaturers.RecordCount

            If number_of_SNH_in_land_cover > 0 Then SNHFeaturers.MoveFirst()

            Dim sSQL_current_land As String

            Dim width As Object
            Dim land_length As Object
            Dim land_area As Object
            Dim count_SNH As Object = 0

            Dim feature_ID As Object

            ' There is one pass per [Feature-SNH] row; with no rows the area stays 0 and the SNH
            ' row prints zeros.
            While count_SNH < number_of_SNH_in_land_cover

                count_SNH = count_SNH + 1

                If GIDorLID = 0 Then
                    sSQL_current_land = "SELECT * from [Land]"
                Else
                    sSQL_current_land = "SELECT * from [Land] where [Group ID] = " & CLng(GIDorLID)
                End If

                ' The land recordset is reopened for each feature row, so every scan starts from
                ' the first land record.
                Landrs = current_land.OpenRecordset(sSQL_current_land)

                If Not Landrs.EOF Then

                    Landrs.MoveLast()

                    Dim landcount As Object = Landrs.RecordCount

                    Landrs.MoveFirst()

                    Dim count As Object = 0

                    ' This walks all landcount land records, adding the area of each whose feature
                    ' ID equals the current feature row's FID.
                    While True

                        count = count + 1

                        feature_ID = get_land_feature_ID(Landrs.Fields("Land ID").Value)

                        If feature_ID = SNHFeaturers.Fields("FID").Value Then

                            land_area = 0

                            land_length = 0

                            width = 9

                            land_area = get_land_size(Landrs.Fields("Land ID").Value, -4)

                            ' Only when the -4 size comes back as zero is the area taken as the -5 width
                            ' times the -6 length.
                            If CDbl(land_area) = 0 Then
                                land_length = get_land_size(Landrs.Fields("Land ID").Value, -6)
                                width = get_land_size(Landrs.Fields("Land ID").Value, -5)
                                land_area = width * land_length
                            End If

                            current_core_area = current_core_area + land_area

                        End If

                        If count = landcount Then
                            Exit While
                        End If

                        Landrs.MoveNext()

                    End While

                End If

                Landrs.Close()

                If count_SNH = number_of_SNH_in_land_cover Then
                    Exit While
                End If

                SNHFeaturers.MoveNext()

            End While

            SNHFeaturers.Close()

            ' For SNHID 5 the summed area is raised to arable_area whenever it comes out smaller,
            ' so that value is a floor.
            If SNHrs.Fields("SNHID").Value = 5 Then
                If current_core_area < arable_area Then
                    current_core_area = arable_area
                End If
            End If

            writer.WriteLine("<tr>")

            writer.WriteLine("<td class=s1>" & SNHrs.Fields("SNH Name").Value & "</td>")
            ' A zero area prints 0 directly, because ln 0 is undefined.
            If current_core_area > 0 Then
                ' For example, a core area of 20000 with farm_area 10 gives prop 0.2, and 0.2 × ln
                ' 0.2 ≈ −0.322, which is added to the total as −0.322 and shown as 0.322.
                prop = current_core_area / (farm_area * 10000)
                total_habitat_diversity = total_habitat_diversity + (prop * Math.Log(prop))
                writer.WriteLine("<td class=s1>" & Round_By_Size(Math.Abs((prop * Math.Log(prop)))) & "</td>") 'note zero must be positive to make sense!
                writer.WriteLine("<td class=s1>" & Round_By_Size(Math.Abs((prop * Math.Log(prop))) / TeltaFen_diversity_max * 100) & "</td>") 'note zero must be positive to make sense!
            Else
                writer.WriteLine("<td class=s1>0</td>")
                writer.WriteLine("<td class=s1>0</td>")
            End If


            writer.WriteLine("</tr>")
109:
            If SNH = total_SNHs Then
                Exit While
            End If

            SNHrs.MoveNext()

        End While

        SNHrs.Close()

        ' Each p·ln p term is negative for proportions below 1, so their sum is negative and its
        ' absolute value is the positive index.
        total_habitat_diversity = Math.Abs(total_habitat_diversity)

        ' The total is expressed as a percentage of TeltaFen_diversity_max, the same scale as the
        ' per-SNH percentage column.
        Dim total_hab_diversity_per As Object = (total_habitat_diversity / TeltaFen_diversity_max) * 100

        writer.WriteLine("<tr>")

        writer.WriteLine("<td class=s1>TOTAL</td>")
        writer.WriteLine("<td class=s1>" & Round_By_Size(total_habitat_diversity) & "</td>")
        writer.WriteLine("<td class=s1>" & Round_By_Size(total_hab_diversity_per) & "</td>")

        writer.WriteLine("</tr>")

        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")

        ' The note appears only when the flag let SNHID 5 into the calculation.
        If TeltaFen_Cropland_in_hab_div Then
            writer.WriteLine("<p><small><b>Note:</b> Cropland has been included as a habitat in the diversity calculation.</small></p>")
        End If

        ' Recordset references are dropped and both databases opened at the start are closed
        ' before returning.
        Landrs = Nothing
        SNHFeaturers = Nothing
        SNHrs = Nothing
        current_land.Close()
        landcoverdb.Close()
        current_land = Nothing
        landcoverdb = Nothing


    End Sub

End Module
