' Writes HTML fragments to a stream. compare_impacts_assessment builds one section for each of
' three impact themes. Each section has a table with a row for every impact found in any listed
' assessment and a column for each assessment, read from the DAO database at current_fmdb. Every
' cell is drawn by html_impact_horizontal_bars at one shared scale, taken from the largest group
' size among the assessments. The lst ListBox serves as a scratch list of distinct impact IDs, so
' its previous items are lost. firstuse_html writes a heading table showing the application title
' and version.
Partial Module Module3

    ''' <summary>
    ''' Each item in asslst and lst must be an ItemData whose s holds an assessment ID or an impact
    ''' ID.
    ''' </summary>
    Sub compare_impacts_assessment(ByVal writer As IO.StreamWriter, ByVal title As String, ByVal hyperlink As Boolean, ByVal lst As ListBox, ByVal asslst As ListBox)

        ' used in HTML report to create table of impacts (before mitigation) for two assessments

        Dim AID
        Dim max_size
        Dim q As String
        Dim itemp
        Dim TID
        Dim IID
        Dim listed_IID
        Dim i
        Dim j
        Dim database As DAO.Database
        Dim dbengine As DAO.DBEngine
        Dim tempRecordSet1 As DAO.Recordset
        Dim AIDMAX
        Dim ipath
        Dim m
        Dim n
        Dim sneg
        Dim spos

        ' Finds the largest unweighted group size of type 4 over all assessments, so that every
        ' bar in every column shares one scale. The loop reads item 0 before it tests the count,
        ' so asslst must hold at least one item.
        i = 0
        AID = 0
        max_size = 0
        TID = 0
        AIDMAX = -1
        Do
            AIDMAX += 1
            AID = CType(asslst.Items.Item(AIDMAX), ItemData).s
            itemp = get_unweighted_size_group(AID, 4)
            If itemp > max_size Then max_size = itemp
            If AIDMAX = asslst.Items.Count - 1 Then Exit Do
        Loop

        dbengine = New DAO.DBEngine
        ' One connection serves every query below and is closed only after all three sections are
        ' written.
        database = dbengine.OpenDatabase(current_fmdb)

        If title <> "" Then writer.WriteLine("<h1>" & title & "</h1>")

        m = 0

        ' m runs 1, 2, 3, choosing both the section heading and the TID filter used in every query
        ' of that pass.
        Do

            m += 1

            If m = 1 Then writer.WriteLine("<h2>Ecosystem Services</h2>")
            If m = 2 Then writer.WriteLine("<h2>Biodiversity</h2>")
            If m = 3 Then writer.WriteLine("<h2>Management</h2>")

            ' Cleared on each pass so that a section lists only impacts of its own theme.
            lst.Items.Clear()

            AIDMAX = -1
            Do
                AIDMAX += 1

                AID = CType(asslst.Items.Item(AIDMAX), ItemData).s

                ' Keeps only levels 1 to IconDetail + 1. With IconDetail = 2, levels 1, 2 and 3
                ' are kept.
                q = "SELECT * from [Impact (aggregated) Group]" & " where [AID] = " & AID & " and [TID] = " & m & " and [Level] <= " & IconDetail + 1 & " and [Level] <> 0"
                tempRecordSet1 = database.OpenRecordset(q)
                If tempRecordSet1.EOF = False Then
                    ' DAO gives a full RecordCount only after moving to the last record, hence the
                    ' move to the end and back.
                    tempRecordSet1.MoveLast()
                    j = tempRecordSet1.RecordCount
                    tempRecordSet1.MoveFirst()
                    For itemp = 1 To j

                        If tempRecordSet1.Fields("Level").Value = 0 Then GoTo nexti

                        TID = tempRecordSet1.Fields("TID").Value
                        IID = tempRecordSet1.Fields("IID").Value

                        If lst.Items.Count = 0 Then GoTo newimpact

                        ' A linear scan skips IDs already listed, so an impact found in several
                        ' assessments gets one row, placed where it was first met.
                        For i = 0 To lst.Items.Count - 1
                            listed_IID = CType(lst.Items.Item(i), ItemData).s
                            If IID = listed_IID Then GoTo nexti
                        Next

newimpact:

                        lst.Items.Add(New ItemData(get_impact_name_central(IID, TID, 2), IID))

nexti:

                        ' Advances only while records remain, so the cursor stops on the last
                        ' record.
                        If itemp < j Then tempRecordSet1.MoveNext()

                    Next itemp

                End If

                tempRecordSet1.Close()

                If AIDMAX = asslst.Items.Count - 1 Then Exit Do

            Loop

            ' A theme with no impacts in any assessment prints None instead of an empty table.
            If lst.Items.Count = 0 Then

                writer.WriteLine("<p>None</p>")

            Else
                writer.WriteLine("<table class=table1>")
                writer.WriteLine("<tbody>")
                writer.WriteLine("<thead>")
                writer.WriteLine("<tr>")
                writer.WriteLine("<th>Impact</th>")
                AIDMAX = -1
                Do
                    AIDMAX += 1
                    ' Column headings use each assessment item's display text, not its ID.
                    ipath = asslst.Items.Item(AIDMAX).ToString
                    writer.WriteLine("<th>" & ipath & "</th>")
                    If AIDMAX = asslst.Items.Count - 1 Then Exit Do
                Loop
                writer.WriteLine("</tr>")
                writer.WriteLine("</thead>")

                AIDMAX = -1
                Do

                    AIDMAX += 1
                    IID = CType(lst.Items.Item(AIDMAX), ItemData).s
                    writer.WriteLine("<tr>")

                    ' Ampersands in the name become "and", since the name is written into the alt
                    ' attribute.
                    ipath = get_impact_name_central(IID, m, 2)
                    ipath = Replace(ipath, "&", "and")
                    q = "impact_"
                    If m = 1 Then q &= ("ES_")
                    If m = 2 Then q &= ("BD_")
                    If m = 3 Then q &= ("MG_")
                    q &= (IID)
                    ' For m = 2 and IID = 7 this gives graphics/impact_BD_7.png. With hyperlink
                    ' on, the icon links to 7.ii2.
                    q = "graphics/" & q & ".png"

                    If hyperlink Then
                        writer.WriteLine("<td class=s1 style=" & """" & "width: " & IconSize & "px; text-align: center; height: " & IconSize & "px;" & """" & "><a href=" & IID & ".ii" & m & ">" & "<img alt=" & """" & ipath & """" & " style=" & """" & "border: 0px; width: " & IconSize & "px; height: " & IconSize & "px;" & """" & " src=" & """" & q & """" & "></a></td>")
                    Else
                        writer.WriteLine("<td class=s1 style=" & """" & "width: " & IconSize & "px; text-align: center; height: " & IconSize & "px;" & """" & "><img alt=" & """" & ipath & """" & " style=" & """" & "border: 0px; width: " & IconSize & "px; height: " & IconSize & "px;" & """" & " src=" & """" & q & """" & "></td>")
                    End If

                    For n = 0 To asslst.Items.Count - 1
                        AID = CType(asslst.Items.Item(n), ItemData).s
                        ' Queries one assessment for this single impact, so each cell holds that
                        ' assessment's own values.
                        q = "SELECT * from [Impact (aggregated) Group]" & " where [AID] = " & AID & " and [TID] = " & m & " and [Level] <= " & IconDetail + 1 & " and [IID] = " & IID & " and [Level] <> 0"
                        tempRecordSet1 = database.OpenRecordset(q)
                        ' An assessment lacking this impact still gets a cell, drawn with zero
                        ' negative and positive values to keep the columns aligned.
                        If tempRecordSet1.EOF Then
                            TID = m
                            sneg = 0
                            spos = 0
                            ' The scale value is the same for every cell, so bar lengths compare
                            ' across assessments.
                            itemp = max_size * 100
                            tempRecordSet1.Close()
                        Else
                            TID = tempRecordSet1.Fields("TID").Value
                            ' A record whose TID differs from the section skips writing the cell
                            ' entirely.
                            If m <> TID Then tempRecordSet1.Close() : GoTo nextn
                            IID = tempRecordSet1.Fields("IID").Value
                            itemp = max_size * 100
                            sneg = tempRecordSet1.Fields("Sneg").Value
                            spos = tempRecordSet1.Fields("Spos").Value
                            tempRecordSet1.Close()
                        End If

                        writer.WriteLine("<td class=s1 style=" & """" & "width: " & IconSize & "px; text-align: center; " & """" & ">")
                        html_impact_horizontal_bars(writer, sneg, spos, itemp)
                        writer.WriteLine("</td>")

nextn:
                        ' Leaves the loop after the last assessment, the point where the For would
                        ' end anyway.
                        If n = asslst.Items.Count - 1 Then Exit For
                    Next

                    writer.WriteLine("</tr>")

                    If AIDMAX = lst.Items.Count - 1 Then Exit Do

                Loop
                writer.WriteLine("</tbody>")
                writer.WriteLine("</table>")
            End If

            If m = 3 Then Exit Do

        Loop

        ' Every recordset was closed inside the loops, so only the reference and the database
        ' remain to release.
        tempRecordSet1 = Nothing

        database.Close()
        database = Nothing

    End Sub

    ''' <summary>
    ''' writer is late-bound, so any object with a WriteLine method taking a string is accepted.
    ''' </summary>
    Sub firstuse_html(ByVal writer As Object)


        writer.WriteLine("<p>" & "<table class=heading>")
        writer.WriteLine("<tbody>")

        writer.WriteLine("<thead>")
        writer.WriteLine("<tr>")
        ' The first cell holds a fixed-size image. The second holds the application title and the
        ' version from the assembly info, prefixed by dev_version.
        writer.WriteLine("<td style=" & """width: 116px; padding: 2px;" & """" & "><img style=" & """" & "border: 0px; width: 110px; height: 107px;" & """" & " src=" & """" & "graphics/bee.png" & """" & "></td>")
        writer.WriteLine("<td style=" & """width: 166px; padding: 2px;" & """>" & My.Application.Info.Title & "<br>")
        writer.WriteLine("<br>")
        writer.WriteLine(dev_version & " Version: " & My.Application.Info.Version.ToString & "</td>")
        writer.WriteLine("<td style=" & """width: 282px; padding: 8px;" & """" & "><small>Incorporating:</small><br>")
        writer.WriteLine("<a href=" & """qqq" & """" & "><img alt=" & """" & "TeltaFen Project: " & "http://www.teltafen.eu/" & """ style=" & """" & "border: 0px; width: 282px; height: 84px;" & """" & " src=" & """" & "graphics/TeltaFen_logo.jpg" & """" & "></a></td>")
        writer.WriteLine("</tr>")

        writer.WriteLine("<tr>")
        ' A final 2-pixel coloured row spans all three cells and acts as a rule under the heading.
        writer.WriteLine("<td colspan=" & """3""" & " style=" & """" & "width: 566px; height: 2px; background-color: #05347A;" & """>" & "</td>")
        writer.WriteLine("</tr>")

        writer.WriteLine("</thead>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table></p>")

    End Sub

End Module
