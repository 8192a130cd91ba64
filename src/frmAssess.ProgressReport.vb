' Builds two HTML report pages for the assessment form, then calls report_display. The first,
' prog_rep.htm, shows progress toward the 5% SOLVAVO target, land not in production and the
' current alerts. The second, options_rep.htm, suggests new features and, if available, ranked
' features. Between the two, ranking settings are read from the farm database to choose the sort
' and display options. get_aggregated_impact_score is a separate lookup of one TopGrid row's
' negative or positive score.
Imports System.IO
Imports System.ComponentModel
Imports DAO
Imports System.Data.OleDb


Partial Public Class frmAssess
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Scans TopGrid from the first row and stops at the first row whose "Top ID" equals tp. If pn
    ''' is 1 it returns "Top Score Neg", made positive when absolute is 1. Any other pn returns "Top
    ''' Score Pos". The result stays 0 when the grid is empty or no row matches.
    ''' </summary>
    Private Function get_aggregated_impact_score(ByVal tp, ByVal pn, ByVal absolute)
        Dim result = 0
        If TopGrid.Rows.Count = 0 Then

        Else
            Dim rowIndex = -1
            Do
                rowIndex += 1
                If TopGrid.Rows(rowIndex).Cells("Top ID").Value = tp Then
                    If pn = 1 Then
                        If absolute = 1 Then
                            result = Math.Abs(TopGrid.Rows(rowIndex).Cells("Top Score Neg").Value)
                        Else
                            result = TopGrid.Rows(rowIndex).Cells("Top Score Neg").Value
                        End If

                    Else
                        result = TopGrid.Rows(rowIndex).Cells("Top Score Pos").Value
                    End If
                    Exit Do
                ElseIf rowIndex = TopGrid.Rows.Count - 1 Then
                    Exit Do
                End If
            Loop
        End If


        Return result


    End Function

    ''' <summary>
    ''' T_percent is compared with 1, so it acts as the fraction of the target reached. RT and FT
    ''' are the allocated and target areas in m². farm_total sets the 5.5% safety margin, and
    ''' NoProdSize is in m². The same StreamWriter pattern is used for both pages: header, heading,
    ''' body, then Endrep.
    ''' </summary>
    Sub progress_report(ByVal T_percent, ByVal RT, ByVal FT, ByVal farm_total, ByVal UWRT, ByVal NoProdSize)

        Cursor.Current = Cursors.WaitCursor

        ' The report is overwritten on each call, and report_display at the end shows what was
        ' written.
        Dim path As String = LAD_path & "\prog_rep.htm"

        Using sw As StreamWriter = New StreamWriter(path)

            General_header(sw, "core")

            Dim p_head = "Progress towards SOLVAVO target and alerts on features selected"
            progress_heading(sw, T_percent, p_head)
            progress_html(sw, T_percent)

            ' r_five scales the allocated share onto the 5% target. For example, RT 400 and FT
            ' 1000 give r_percent 40 and r_five 2.0, shown as "(2%)".
            Dim r_percent = (RT / FT) * 100
            Dim r_five = (r_percent / 100) * 5
            r_percent = Math.Round(r_percent, 1)
            r_five = Math.Round(r_five, 1)

            sw.WriteLine("<p style=""text-align: center;"">" & "Target: " & FT & "m²" & " (5%) | Currently allocated: " & RT & "m² (" & r_five & "%)" & "</p>")

            If NoProdSize > 0 Then
                ' Divides by 10000 to convert m² to ha, then takes a share of arable_area. For
                ' example, 25000 m² is 2.5 ha, which is 5% of a 50 ha arable area.
                sw.WriteLine("<p style=""text-align: center;"">" & "Land not in production: " & Math.Round(NoProdSize / 10000, 2) & " ha " & "(" & Math.Round((NoProdSize / 10000) / arable_area * 100, 1) & "% of arable area)" & "</p>")
            End If

            ' Below 15 ha, only the note and the suggestion or tool link are written, and the 5.5%
            ' margin check is skipped.
            If arable_area < 15 Then
                sw.WriteLine("<p style=""text-align: center;""><b>Note</b>: As the arable area is less than 15 ha the implementation of EFAs is not compulsory.</p>")
                If T_percent < 1 Then
                    sw.WriteLine("<p style=""text-align: center;""><a href=opt.vss>Click here to view suggestions</a> on additional features you could add/create.</p>")
                Else
                    sw.WriteLine("<p style=""text-align: center;"">The 5% target achieved. However, you may want to consider creating additional features to enhance the impact of the farm (<a href=nfw.nnn>click here for the new feature ranking and creation tool</a>).</p>")
                End If

            Else

                ' A margin of 5.5% of farm_total. For example, a farm_total of 10000 gives 550, so
                ' an RT of 520 meets the target but is reported as "only just".
                Dim five_farm = farm_total * 0.055

                If T_percent < 1 Then
                    sw.WriteLine("<p style=""text-align: center;"">Additional features need to be declared as SOLVAVO to reach the 5% target, <a href=opt.vss>click here to view suggestions</a>.</p>")
                Else

                    If RT < five_farm Then
                        sw.WriteLine("<p style=""text-align: center;"">The 5% target has been achieved, but only just. You may wish to consider selecting some additional SOLVAVO elements to ensure a safe margin (e.g. 5.5%).<br>" & "(<a href=nfw.nnn>click here for the new feature ranking and creation tool</a>)" & "</p>")
                    Else
                        sw.WriteLine("<p style=""text-align: center;"">The 5% target achieved. However, you may want to consider creating additional features to enhance the impact of the farm (<a href=nfw.nnn>click here for the new feature ranking and creation tool</a>).</p>")
                    End If

                End If

            End If

            If AlertList.Items.Count > 0 Then

                sw.WriteLine("<p><img style=""width: 16px; height: 16px;"" src=""graphics/alert.png""> Alerts:</p>")
                sw.WriteLine("<ul>")

                For x = 0 To AlertList.Items.Count - 1

                    ' Each alert item is cast to ItemData, and its s value is passed to
                    ' get_element_name to label the line before the item's own text.
                    Dim itemValue = (CType(AlertList.Items(x), ItemData)).s
                    sw.WriteLine("<li>" & get_element_name(itemValue, 2) & ": " & AlertList.Items(x).ToString & "</li>")
                Next
                sw.WriteLine("</ul>")

            End If


            Endrep(sw)

        End Using

        Dim rdata
        ' Ranked data is offered only when a ranking is selected, its data exists and it is
        ' SOLVAVO-only. Otherwise rdata is False.
        If Not IsNothing(current_ranking_ID) Then
            rdata = is_there_ranking_data()

            If rdata = True Then
                Dim onlySOLVAVO = is_ranked_data_SOLVAVO_Only()
                If onlySOLVAVO = False Then
                    rdata = False
                End If
            End If
        Else
            rdata = False
        End If

        ' These defaults apply when no ranking is selected or no settings rows exist: criteria
        ' option 0, flip 2 (averages), and all three flags False.
        Dim df = 0
        Dim efaonly = False
        Dim whole = False
        Dim rankrange = False
        Dim flip = 2


        If Not IsNothing(current_ranking_ID) Then
            Dim dbe As DBEngine = New DAO.DBEngine
            ' current_fmdb is opened through DAO, and the database is closed before the second
            ' report is written.
            Dim db As Database = dbe.OpenDatabase(current_fmdb)

            Dim sql = "SELECT * from [Ranking Settings] where [RID] = " & current_ranking_ID

            Dim rst As Recordset = db.OpenRecordset(sql)

            If rst.EOF = True Then
                df = 0
                efaonly = False
                whole = False
                rankrange = False
                flip = 2
                rst.Close()
            Else

                ' Moves to the last record before reading RecordCount, so the count covers every
                ' row, then returns to the first record for the loop.
                rst.MoveLast()
                Dim rc = rst.RecordCount
                rst.MoveFirst()

                Dim recnum = 0
                ' Reads each settings row once and stops when recnum reaches rc. Only rows whose
                ' Setting name matches one of the known names change the local values.
                Do
                    recnum += 1

                    If rst.Fields("Setting").Value = "Rank-CriteriaOption" Then
                        df = rst.Fields("Value").Value
                    End If

                    If rst.Fields("Setting").Value = "Rank-SOLVAVO_only" Then
                        efaonly = rst.Fields("Value").Value
                    End If

                    If rst.Fields("Setting").Value = "Rank-use_whole_farm_data" Then
                        whole = rst.Fields("Value").Value
                    End If

                    If rst.Fields("Setting").Value = "Rank-overallonly" Then
                        rankrange = rst.Fields("Value").Value
                    End If

                    If rst.Fields("Setting").Value = "Rank-baw" Then
                        ' Rank-baw holds the flip value, which selects the ranking statistic used
                        ' below.
                        flip = rst.Fields("Value").Value
                    End If

                    If rst.Fields("Setting").Value = "Rank-ranking_done" Then
                        Dim ranking_done = rst.Fields("Value").Value
                    End If

                    If rst.Fields("Setting").Value = "Rank-local_LTOP" Then
                        Dim localranking = rst.Fields("Value").Value
                    End If

                    If rst.Fields("Setting").Value = "Rank-local_FD" Then
                        Dim ranking_FD = rst.Fields("Value").Value
                    End If

                    If recnum = rc Then Exit Do
                    rst.MoveNext()

                Loop
                rst.Close()

            End If
            rst = Nothing

            db.Close()
            db = Nothing
        End If

        ' Maps flip 1, 2 or 3 to Max, Avr or Min. orderme2 names the RankingGrid column used for
        ' the descending sort, and orderme is passed to ranking_grid_html. Any other flip value
        ' keeps the Avr defaults.
        Dim orderme = "Avr"
        Dim orderme2 = "Overall-Avr"
        If flip = 1 Then
            orderme = "Max"
        End If

        If flip = 2 Then
            orderme = "Avr"
        End If

        If flip = 3 Then
            orderme = "Min"
        End If

        If flip = 1 Then
            orderme2 = "Overall-Max"
        End If

        If flip = 2 Then
            orderme2 = "Overall-Avr"
        End If
        If flip = 3 Then
            orderme2 = "Overall-Min"
        End If

        path = LAD_path & "\options_rep.htm"

        Using sw As StreamWriter = New StreamWriter(path)

            General_header(sw, "core")

            Dim p_head = "Options for creating new SOLVAVO features"
            progress_heading(sw, T_percent, p_head)

            ' The same 5.5% margin as in the progress page decides which of the three option
            ' branches is written.
            Dim five_farm = farm_total * 0.055

            If T_percent < 1 Then
                sw.WriteLine("<p>Adding one of the following SOLVAVO elements would achieve the 5% target:" & "<br>" & "(<a href=nfw.nnn>click here for the new feature ranking and creation tool</a>)" & "</p>")

                ' The ranked table is shown only if rdata passed the SOLVAVO-only check and
                ' show_options_ranked is set. Otherwise, a link is written when ranked data
                ' exists, and the plain options list follows.
                If rdata = True And show_options_ranked = True Then
                    options_html(sw, T_percent, FT, current_SOLVAVO_year)

                    ' load_ranking_data fills RankingGrid, and it must run before the sort and
                    ' before ranking_grid_html reads the grid.
                    load_ranking_data()
                    RankingGrid.Sort(RankingGrid.Columns(orderme2), System.ComponentModel.ListSortDirection.Descending)

                    sw.WriteLine("<p>" & "<b>Ranked features:</b>" & "</p>")

                    ranking_grid_html(sw, RankingGrid, orderme, rankrange, True, True)

                Else
                    If rdata = True And show_options_ranked = False Then
                        sw.WriteLine("<p>" & "Features have been previously ranked, <a href=nfw.rrr>click here to display ranked features</a>." & "</p>")
                    End If
                    options_html(sw, T_percent, FT, current_SOLVAVO_year)
                End If
            Else
                If RT < five_farm Then
                    sw.WriteLine("<p>The 5% target has been achieved, but only just. You may wish to consider selecting some additional SOLVAVO elements to ensure a safe margin (e.g. 5.5%)." & "<br>" & "(<a href=nfw.nnn>click here for the new feature ranking and creation tool</a>)" & "</p>")

                    If rdata = True And show_options_ranked = True Then
                        ' Once the target is met, options are measured against the 5.5% margin
                        ' instead of FT. For example, an RT of 520 against a five_farm of 550
                        ' passes a fraction of about 0.945 with a target of 550.
                        options_html(sw, RT / five_farm, five_farm, current_SOLVAVO_year)
                        load_ranking_data()
                        RankingGrid.Sort(RankingGrid.Columns(orderme2), System.ComponentModel.ListSortDirection.Descending)
                        sw.WriteLine("<p>" & "<b>Ranked features:</b>" & "</p>")

                        ranking_grid_html(sw, RankingGrid, orderme, rankrange, True, True)


                    Else
                        If rdata = True And show_options_ranked = False Then
                            sw.WriteLine("<p>" & "Features have been previously ranked, <a href=nfw.rrr>click here to display ranked features</a>." & "</p>")
                        End If
                        options_html(sw, RT / five_farm, five_farm, current_SOLVAVO_year)
                    End If


                Else
                    sw.WriteLine("<p>The 5% target achieved. However, you may want to consider creating additional features to enhance the impact of the farm (<a href=nfw.nnn>click here for the new feature ranking and creation tool</a>).</p>")
                    ' When the target is met, ranking data is checked again without the SOLVAVO-only
                    ' filter and without regard to show_options_ranked.
                    rdata = is_there_ranking_data()

                    ' Any ranking data found by the fresh check is loaded, sorted and listed in
                    ' the same way as in the branches above.
                    If rdata = True Then
                        load_ranking_data()
                        RankingGrid.Sort(RankingGrid.Columns(orderme2), System.ComponentModel.ListSortDirection.Descending)
                        sw.WriteLine("<p>" & "<b>Ranked features:</b>" & "</p>")

                        ranking_grid_html(sw, RankingGrid, orderme, rankrange, True, True)

                    ElseIf rdata = True And show_options_ranked = False Then
                        sw.WriteLine("<p>" & "Features have been previously ranked, <a href=nfw.rrr>click here to display ranked features</a>." & "</p>")
                    End If

                End If

            End If

            Endrep(sw)

        End Using

        ' Called after both Using blocks have closed their writers, so both files are complete on
        ' disk when they are displayed.
        report_display()

    End Sub

End Class
