Partial Module Module3

    ''' <summary>
    ''' Writes the icon section for one item; tp2 picks the kind of ID in GIDorLID: 1 for a land
    ''' feature (LID), 2 for a group (GID), 4 for an area (AID). Any other value leaves all three
    ''' IDs and unwt at 0.
    ''' </summary>
    Sub icon_report_from_db(ByVal writer, ByVal GIDorLID, ByVal tp2, ByVal title, ByVal hyperlink, ByVal showhlink)
        Dim sql As String, db As DAO.Database, rs As DAO.Recordset
        Dim n As DAO.DBEngine, TID, num_icons, no_data, LID
        Dim impact_core, j, GID, IID, unwt, scoreneg, scorepos, feature_ID, impact_key, k
        Dim AID
        If title <> "" Then
            writer.WriteLine("<h1>" & title & "</h1>")
        End If
        LID = 0
        GID = 0
        AID = 0
        unwt = 0
        If tp2 = 1 Then
            LID = GIDorLID
            unwt = get_unweighted_size(LID)
        ElseIf tp2 = 2 Then
            GID = GIDorLID
            unwt = get_unweighted_size_group(GID, 0)
        ElseIf tp2 = 4 Then
            AID = GIDorLID
            unwt = get_unweighted_size_group(AID, tp2)
        End If
        n = New DAO.DBEngine
        db = n.OpenDatabase(current_fmdb)
        If tp2 = 1 Then
            sql = "SELECT * from [Impact (aggregated)] where [LID] = " & Val(LID)
        ElseIf tp2 = 4 Then
            sql = "SELECT * from [Impact (aggregated) Group] where [AID] = " & Val(AID)
        Else
            sql = "SELECT * from [Impact (aggregated) Group] where [GID] = " & Val(GID)
        End If
        ' This first query only checks whether any impact rows exist; it is closed straight after
        ' and reopened for each archetype and level.
        rs = db.OpenRecordset(sql)
        If rs.EOF Then
            'There are no impact records for this feature
            writer.WriteLine("<p>No impacts have been determined for this feature</p>")
            ' Module-level flag, set only here, so callers can tell that this item had no impact
            ' data.
            no_impacts_flag = True
            If tp2 = 1 Then
                feature_ID = get_land_feature_ID(LID)
                If feature_ID = 26 Then
                    writer.WriteLine("<p>Grassland has only been recently added to the software. Impact data has yet to be calculated. It will be provided in an update in the future.</p>")
                End If
                If feature_ID = 27 Then
                    writer.WriteLine("<p>Arable land has only been recently added to the software. Impact data has yet to be calculated. It will be provided in an update in the future.</p>")
                End If 'Details for the two newer land features that do not have complete data loaded onto the app
            End If
            rs.Close()
            rs = Nothing
            db.Close()
            db = Nothing
            ' Leaving early means the explanation, icon-key and hierarchy links are not written
            ' for an item with no impacts.
            Exit Sub
        End If
        rs.Close()
        TID = 0 'Track TID as a sort of index for the archetype
        ' Runs once for each archetype, with TID 1, 2 and 3, each under its own heading.
        Do
            TID = TID + 1
            writer.WriteLine("<table class=invis>")
            writer.WriteLine("<tbody>")
            writer.WriteLine("<tr>")
            If TID = 1 Then
                writer.WriteLine("<td><h2>Ecosystem Services</h2></td>")
            End If
            If TID = 2 Then
                writer.WriteLine("<td><h2>Biodiversity</h2></td>")
            End If
            If TID = 3 Then
                writer.WriteLine("<td><h2>Management</h2></td>")
            End If
            writer.WriteLine("</tr>")
            writer.WriteLine("</tbody>")
            writer.WriteLine("</table>")


            writer.WriteLine("<table class=invis>")
            writer.WriteLine("<tbody>")
            writer.WriteLine("<tr>")
            writer.WriteLine("<td>")
            num_icons = 0 ' Counter for the number of iocns per score
            j = 0 ' Counter for the number of levels of impacts (1-5) 
            ' Levels run from 1 up to IconDetail + 1, inclusive.
            Do 'Cycle through the archetype levels
                j = j + 1
                If tp2 = 1 Then
                    sql = "SELECT * from [Impact (aggregated)] where [LID] = " & Val(LID) & " and [TID] = " & TID & " and [Level] = " & j
                ElseIf tp2 = 4 Then
                    sql = "SELECT * from [Impact (aggregated) Group] where [AID] = " & Val(AID) & " and [TID] = " & TID & " and [Level] = " & j
                Else
                    sql = "SELECT * from [Impact (aggregated) Group] where [GID] = " & Val(GID) & " and [TID] = " & TID & " and [Level] = " & j
                End If
                rs = db.OpenRecordset(sql)
                If rs.EOF Then
                    'There are no impact records for this feature at this archetype or level
                    rs.Close()
                Else
                    ' DAO counts only the records it has visited, so the recordset moves to the
                    ' last row before RecordCount is read and then back to the first.
                    rs.MoveLast()
                    no_data = rs.RecordCount
                    rs.MoveFirst()
                    k = 0 'Counter for number of records for that level
                    ' The loop stops once k reaches the record count, not on EOF.
                    Do
                        k = k + 1
                        impact_core = rs.Fields("TID").Value
                        ' Rows whose TID differs from the current archetype still count towards k
                        ' but draw no icon.
                        If TID <> impact_core Then
                            'Dont process this data it has already been processed                            
                        Else
                            IID = rs.Fields("IID").Value 'Obtain impact ID
                            ' Every icon gets the same key; an unweighted size of 0.35 gives 35.
                            impact_key = unwt * 100 ' Since these cores are for 1 hectare only, make number large enough so that a decimal can be extracted
                            ' Reset to 0 for each archetype, so it counts icons written for the
                            ' current TID only.
                            num_icons = num_icons + 1 'increment counter
                            scoreneg = rs.Fields("Sneg").Value 'get score
                            scorepos = rs.Fields("Spos").Value 'get score
                            html_icon_with_bars(writer, impact_core, IID, scoreneg, scorepos, impact_key, j, True, hyperlink)
                        End If

                        If k = no_data Then
                            Exit Do
                        End If
                        rs.MoveNext()
                    Loop
                    rs.Close()
                End If

                If j = IconDetail + 1 Then
                    Exit Do
                End If
            Loop
            'End of the archetype
            writer.WriteLine("</td>")
            writer.WriteLine("</tr>")
            writer.WriteLine("</tbody>")
            writer.WriteLine("</table>")
            ' Check if any icons have been written, if not write symbol as 'none'
            If num_icons = 0 Then
                writer.WriteLine("<table class=invis>")
                writer.WriteLine("<tbody>")
                writer.WriteLine("<tr>")
                writer.WriteLine("<td><small>None</small></td>")
                writer.WriteLine("</tr>")
                writer.WriteLine("</tbody>")
                writer.WriteLine("</table>")
            End If
            If TID = 3 Then Exit Do
        Loop
        writer.WriteLine("</p>")

        writer.WriteLine("<div class=nonPrintable>")
        writer.WriteLine("<p>" & definition_link("Click here for an explanation/defintion of the impact icons", 4) & "</p>")
        writer.WriteLine("<p><a href=icon.key>Click here to view icon key</a></p>")
        writer.WriteLine("</div>")

        ' The hierarchy link is added only when showhlink is True.
        If showhlink = True Then
            writer.WriteLine("<div class=nonPrintable>")
            writer.WriteLine("<p><a href=hierarchy.hhh>Click here to view icons using the impact hierarchy (in the report builder)</a></p>")
            writer.WriteLine("<p>")
            writer.WriteLine("</div>")
        End If
        rs = Nothing
        db.Close()
        db = Nothing
    End Sub
End Module
