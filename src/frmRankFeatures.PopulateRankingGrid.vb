' Fills the ranking grid with a Min/Avr/Max score triple for each criterion of each feature row,
' then adds each row's triples into its overall scores. PopulateRankingGrid reads the current
' ranking's criteria from the database. It sends each criterion and feature pair to a fixed value,
' a diversity lookup or ranking_impact_assessment, and writes the result into cells named
' TID-IID-Min/Avr/Max. It then saves through save_ranking_data. The overall pass needs the grid
' columns after the first two to come in Min, Avr, Max triples. load_ranking runs the loaders in a
' fixed order and then picks which report to show.
Imports System.ComponentModel.Design
Imports Microsoft.Win32
Imports System.Windows.Forms

Partial Public Class frmRankFeatures
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Read by load_ranking: when False on a non-empty grid, the report is recalculated instead of
    ''' displayed.
    ''' </summary>
    Public ranking_done As Boolean
    ''' <summary>
    ''' Set to 1 for the whole of load_ranking and back to 0 when it finishes.
    ''' </summary>
    Public skipflag As Integer

    Sub PopulateRankingGrid()

        Dim rs As DAO.Recordset
        Dim dbs As DAO.Database
        Dim mySQL As String
        Dim workspace As DAO.DBEngine

        workspace = New DAO.DBEngine

        dbs = workspace.OpenDatabase(current_fmdb, False, False)

        mySQL = "SELECT * from [Criteria] where [RID] = " & current_ranking_ID

        rs = dbs.OpenRecordset(mySQL)

        ' With no criteria or no feature rows there is nothing to score, so only the recordset is
        ' closed; the database is still closed and the data saved further down.
        If rs.EOF Or RankingGrid.Rows.Count = 0 Then
            rs.Close()
        Else
            ' DAO's RecordCount only counts records already visited, so moving to the last record
            ' first makes ntot the full criteria count.
            rs.MoveLast()
            Dim ntot As Object = rs.RecordCount
            rs.MoveFirst()

            ToolStripStatusLabel1.Visible = True
            ' progress goes up once per criterion and row pair, so it reaches this maximum
            ' exactly, e.g. 4 criteria by 10 rows gives 40.
            ToolStripProgressBar1.Maximum = ntot * RankingGrid.Rows.Count
            ToolStripProgressBar1.Value = 0
            ToolStripProgressBar1.Visible = True
            ' Repaints the form so the status bar shows before the long loop starts.
            Refresh()
            Dim progress As Object = 0
            Dim count As Object = 0
            Dim ix As Object
            Do
                count = count + 1
                ' Starts at -1 so the first increment selects row 0.
                ix = -1
                Do
                    progress = progress + 1
                    ix = ix + 1

                    Dim FID As Object = CInt(RankingGrid.Rows(ix).Cells("FID").Value)
                    Dim TID As Object = rs.Fields("TID").Value
                    Dim IID As Object = rs.Fields("IID").Value

                    ' A flat result for feature 2 zeroes every criterion for that row, including
                    ' the TID 0 categories checked below.
                    If FID = 2 Then
                        Dim is_flat As Object = is_farm_flat()
                        If is_flat = True Then
                            ' Cell names join the criterion keys, e.g. TID 3 and IID 7 address
                            ' "3-7-Min".
                            RankingGrid.Rows(ix).Cells.Item(TID & "-" & IID & "-Min").value = 0
                            RankingGrid.Rows(ix).Cells.Item(TID & "-" & IID & "-Avr").value = 0
                            RankingGrid.Rows(ix).Cells.Item(TID & "-" & IID & "-Max").value = 0
                            GoTo continue_4
                        End If
                    End If

                    'Next do positive only
                    If TID = 0 And IID = 4 Then
                        Dim positive_only_flag As Object = get_feature_OutProd(FID)
                        If positive_only_flag = "N" Then
                            RankingGrid.Rows(ix).Cells.Item(TID & "-" & IID & "-Min").value = 0   'not applicable
                            RankingGrid.Rows(ix).Cells.Item(TID & "-" & IID & "-Avr").value = 0
                            RankingGrid.Rows(ix).Cells.Item(TID & "-" & IID & "-Max").value = 0
                        Else
                            RankingGrid.Rows(ix).Cells.Item(TID & "-" & IID & "-Min").value = -100   'positive only  undefined
                            RankingGrid.Rows(ix).Cells.Item(TID & "-" & IID & "-Avr").value = -100
                            RankingGrid.Rows(ix).Cells.Item(TID & "-" & IID & "-Max").value = -100
                        End If
                        GoTo continue_4
                    End If

                    'Next do diversity index
                    If TID = 0 And IID = 5 Then
                        Dim value As Object = get_feature_diversity_index(FID)
                        RankingGrid.Rows(ix).Cells.Item(TID & "-" & IID & "-Min").value = value
                        RankingGrid.Rows(ix).Cells.Item(TID & "-" & IID & "-Avr").value = value
                        RankingGrid.Rows(ix).Cells.Item(TID & "-" & IID & "-Max").value = value
                        GoTo continue_4
                    End If

                    ' Every other criterion is scored by ranking_impact_assessment, which is given
                    ' the row index so it can write into that row.
                    ranking_impact_assessment(FID, TID, IID, ix)

continue_4:
                    ToolStripProgressBar1.Value = progress
                    If ix = RankingGrid.Rows.Count - 1 Then Exit Do
                Loop
                ' Stops after the last criterion instead of moving past it.
                If count = ntot Then Exit Do
                rs.MoveNext()
            Loop
            rs.Close()
            ToolStripStatusLabel1.Visible = False
            ToolStripProgressBar1.Visible = False

            'Calculate overall
            ix = -1
            Do
                ix = ix + 1
                Dim ovr_min As Double = 0
                Dim ovr_av As Double = 0
                Dim ovr_max As Double = 0
                ' iy is increased before use, so summing starts at column 2 and the first two
                ' columns are never added.
                Dim iy As Object = 1
                Do
                    ' count tracks the position inside one Min/Avr/Max triple and starts again for
                    ' each triple.
                    count = 0
                    Do
                        count = count + 1
                        iy = iy + 1

                        Dim header As Object
                        Dim ext As Object
                        Dim TID As Object
                        Dim IID As Object
                        Dim weight As Object

                        If rank_option = 0 Then
                            header = RankingGrid.Columns.Item(iy).name
                            TID = CInt(header.Substring(0, 1))
                            ' The header is parsed by position, e.g. "0-12-Avr" (length 8) gives
                            ' TID 0 from the first character and IID 12 from Substring(2, 2).
                            IID = CInt(header.Substring(2, header.Length - 6))
                            ext = header.Substring(header.Length - 3)
                            ' Impact criteria (nonzero TID) count at full weight; the overall
                            ' categories (TID 0) use the stored percentage, so a weight of 25 scales
                            ' the score by 0.25.
                            If TID <> 0 Then
                                weight = 1
                            Else
                                weight = top_criteria_weights(CInt(IID))
                                weight = weight / 100
                            End If

                            If count = 1 Then
                                ovr_min = ovr_min + RankingGrid.Rows(ix).Cells.Item(iy).value * weight
                            End If
                            If count = 2 Then
                                ovr_av = ovr_av + RankingGrid.Rows(ix).Cells.Item(iy).value * weight
                            End If
                            If count = 3 Then
                                ovr_max = ovr_max + RankingGrid.Rows(ix).Cells.Item(iy).value * weight
                            End If
                        Else
                            ' For any other rank_option, all triples are added unweighted.
                            If count = 1 Then
                                ovr_min = ovr_min + RankingGrid.Rows(ix).Cells.Item(iy).value
                            End If
                            If count = 2 Then
                                ovr_av = ovr_av + RankingGrid.Rows(ix).Cells.Item(iy).value
                            End If
                            If count = 3 Then
                                ovr_max = ovr_max + RankingGrid.Rows(ix).Cells.Item(iy).value
                            End If
                        End If
                        If count = 3 Then Exit Do
                    Loop
                    ' Summing stops once column Count-4 is used, so the last three columns are
                    ' left out of the totals.
                    If iy = RankingGrid.Columns.Count - 4 Then Exit Do
                Loop
                'save overall results
                RankingGrid.Rows(ix).Cells("Overall-Min").Value = ovr_min
                RankingGrid.Rows(ix).Cells("Overall-Avr").Value = ovr_av
                RankingGrid.Rows(ix).Cells("Overall-Max").Value = ovr_max
                If ix = RankingGrid.Rows.Count - 1 Then Exit Do
            Loop
        End If

        rs = Nothing
        dbs.Close()
        dbs = Nothing

        ' Runs on both paths, so the data is saved even when no scores were computed.
        save_ranking_data()

    End Sub
    Private Sub load_ranking()

        ' skipflag stays 1 while all the loaders and the report call below run.
        skipflag = 1
        ' Settings, weightings and options load before the grid data, and the report is chosen
        ' only after the grid is filled.
        Call load_ranking_settings()    'load ranking settings data
        Call load_saved_ranking_weightings()
        Call setup_options()
        Call load_ranking_data()    'grid data
        ' An empty grid gets the welcome report. A grid not marked done is recalculated. Otherwise
        ' the saved ranking is displayed.
        If RankingGrid.Rows.Count = 0 Then
            Call ranking_welcome_report()
        ElseIf ranking_done = False Then
            Call recalculate_report()
        Else
            Call display_ranking(True)
        End If
        skipflag = 0

    End Sub
End Class
