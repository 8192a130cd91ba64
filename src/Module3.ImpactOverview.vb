' Writes an HTML summary of impacts for a group (tp = 1) or a single unit (tp = 2) under three
' themes: ecosystem services, biodiversity and management. For each theme that has a Level 0 row,
' it rates the overall positive and negative scores against the maximum possible. It then loads
' the finer-level rows into the supplied grid, which serves as scratch storage, and weights each
' row. Finally it lists the impacts that together make up at least 60% of the weighted positive
' total or 40% of the weighted negative total. One database connection serves every query and is
' closed at the end.
Imports System.IO
Imports DAO
Module Module3


    Public Sub impact_overview_html(writer As StreamWriter, OGrid As DataGridView, tp As Integer, GIDorLID As Integer)
        Dim sWHERE As String
        Dim fmDBEng As New DAO.DBEngine
        Dim fmdb As DAO.Database
        fmdb = fmDBEng.OpenDatabase(current_fmdb)
        Dim nofunits, lind, pind, totalunitp, totalunitn, i, totalpairs, has_negative, posloop, neg, t, j2, passes, cumperc, k, j1, pos, iname, info, tbl, keyfield, RecordCount, sum, total_neg, rowid, s, discussed As Object
        If tp = 1 Then
            nofunits = get_unweighted_size_group(GIDorLID, 0)
        Else
            nofunits = get_unweighted_size(GIDorLID)
        End If
        ' Scaling by 100 makes nofunits the maximum possible score, so score / nofunits * 100
        ' below is a percentage of that maximum. For example, 5 units give 500, and an Spos of 300
        ' gives 60, rated "moderate".
        nofunits = nofunits * 100
        Dim RS_imp As DAO.Recordset
        t = 0
        discussed = 0
        ' t is the theme id (TID) and runs 1, 2, 3, with an exit after 3 at the loop's end.
        Do
            t = t + 1
            ' Any tp other than 1 or 2 keeps these group defaults.
            tbl = "[Impact (aggregated) Group]"
            keyfield = "[GID]"
            If tp = 1 Then
                tbl = "[Impact (aggregated) Group]"
                keyfield = "[GID]"
            End If
            If tp = 2 Then
                tbl = "[Impact (aggregated)]"
                keyfield = "[LID]"
            End If
            ' Level 0 rows hold the theme's overall totals, and the finer rows are read later.
            sWHERE = "SELECT * from " & tbl & " where " & keyfield & " = " & GIDorLID & " and [TID] = " & t & " and [Level] = 0"
            RS_imp = fmdb.OpenRecordset(sWHERE)
            ' A theme with no Level 0 row is skipped entirely and writes no heading.
            If RS_imp.EOF = True Then
                RS_imp.Close()
            Else
                If t = 1 Then writer.WriteLine("<p><b>Ecosystem services:</b> ")
                If t = 2 Then writer.WriteLine("<p><b>Biodiversity:</b> ")
                If t = 3 Then writer.WriteLine("<p><b>Management:</b> ")
                lind = RS_imp.Fields("Spos").Value
                totalunitp = lind / nofunits * 100
                pos = "moderate"
                ' Bands are 20 points wide with inclusive upper bounds, so exactly 40 is "low" and
                ' exactly 60 is "moderate".
                If totalunitp <= 20 Then
                    pos = "very low"
                ElseIf totalunitp > 20 And totalunitp <= 40 Then
                    pos = "low"
                ElseIf totalunitp > 40 And totalunitp <= 60 Then
                    pos = "moderate"
                ElseIf totalunitp > 60 And totalunitp <= 80 Then
                    pos = "high"
                ElseIf totalunitp > 80 Then
                    pos = "very high"
                End If
                ' Sneg is taken as a magnitude, so the same bands apply to negative scores.
                pind = Math.Abs(RS_imp.Fields("Sneg").Value)
                totalunitn = pind / nofunits * 100
                neg = "moderate"
                If totalunitn <= 20 Then
                    neg = "very low"
                ElseIf totalunitn > 20 And totalunitn <= 40 Then
                    neg = "low"
                ElseIf totalunitn > 40 And totalunitn <= 60 Then
                    neg = "moderate"
                ElseIf totalunitn > 60 And totalunitn <= 80 Then
                    neg = "high"
                ElseIf totalunitn > 80 Then
                    neg = "very high"
                End If
                RS_imp.Close()
                ' The grid is rebuilt for every theme, so it only ever holds the current theme's
                ' rows.
                OGrid.Rows.Clear()
                OGrid.Columns.Clear()
                OGrid.Columns.Add("IID", "IID")
                OGrid.Columns.Add("SNeg", "SNeg")
                OGrid.Columns.Add("SPos", "SPos")
                OGrid.Columns.Add("AggW", "AggW")
                OGrid.Columns.Add("Prop", "Prop")
                OGrid.Columns.Add("Nofmax", "Nofmax")
                OGrid.Columns.Add("Pofmax", "Pofmax")
                ' The detail level is the lesser of the theme's highest level and IconDetail + 1.
                i = get_highest_level(t)
                If (IconDetail + 1) > i Then
                    i = i
                Else
                    i = IconDetail + 1
                End If
                sWHERE = "SELECT * from " & tbl & " where " & keyfield & " = " & GIDorLID & " and [TID] = " & t & " and [Level] = " & i
                RS_imp = fmdb.OpenRecordset(sWHERE)
                ' Moving to the last row makes DAO report the full RecordCount, and the loop below
                ' stops on that count rather than on EOF.
                RS_imp.MoveLast(0)
                RecordCount = RS_imp.RecordCount
                RS_imp.MoveFirst()
                has_negative = 0
                totalpairs = 0
                posloop = 0
                passes = 0
                Do
                    passes = passes + 1
                    OGrid.Rows.Add()
                    k = OGrid.Rows.Count - 1
                    OGrid.Rows(k).Cells("IID").Value = RS_imp.Fields("IID").Value
                    ' These flags decide whether the positive and negative sections are written at
                    ' all.
                    If RS_imp.Fields("Sneg").Value < 0 Then has_negative = 1
                    If RS_imp.Fields("Spos").Value > 0 Then posloop = 1
                    OGrid.Rows(k).Cells("SNeg").Value = Math.Abs(RS_imp.Fields("Sneg").Value)
                    OGrid.Rows(k).Cells("SPos").Value = RS_imp.Fields("Spos").Value
                    iname = "IID_" & RS_imp.Fields("IID").Value
                    ' A weight saved in the application's settings under ImpactAggWeights<t> /
                    ' IID_<id> takes precedence, and -999 marks "not saved", which falls back to
                    ' the default weight.
                    info = GetSetting(Application.ProductName, "ImpactAggWeights" & t, iname, -999)
                    If info = -999 Then info = get_impact_default_weight(RS_imp.Fields("IID").Value, t)
                    OGrid.Rows(k).Cells("AggW").Value = info
                    ' totalpairs is the sum of weights, and each row's Prop below is its share of
                    ' it.
                    totalpairs = totalpairs + info
                    If passes = RecordCount Then
                        Exit Do
                    End If
                    RS_imp.MoveNext()
                Loop
                RS_imp.Close()
                sum = 0
                total_neg = 0
                rowid = -1
                Do
                    rowid = rowid + 1
                    ' For example, weights 2 and 3 give Prop 0.4 and 0.6. With nofunits 500, an
                    ' SPos of 200 at Prop 0.4 gives Pofmax 200 * 0.4 / 500 * 100 = 16.
                    OGrid.Rows(rowid).Cells("Prop").Value = OGrid.Rows(rowid).Cells("AggW").Value / totalpairs
                    OGrid.Rows(rowid).Cells("Nofmax").Value = OGrid.Rows(rowid).Cells("SNeg").Value * OGrid.Rows(rowid).Cells("Prop").Value / nofunits * 100
                    OGrid.Rows(rowid).Cells("Pofmax").Value = OGrid.Rows(rowid).Cells("SPos").Value * OGrid.Rows(rowid).Cells("Prop").Value / nofunits * 100
                    sum = sum + OGrid.Rows(rowid).Cells("Pofmax").Value
                    total_neg = total_neg + OGrid.Rows(rowid).Cells("Nofmax").Value
                    If rowid = (OGrid.Rows.Count - 1) Then Exit Do
                Loop
                ' Without any positive score, the flow jumps to the negative section, leaving the
                ' theme heading's paragraph open for it.
                If posloop = 0 Then GoTo alldone
                discussed = 1
                writer.WriteLine("The positive impacts are relatively " & pos & ". ")
                ' Rows are ordered by unweighted SPos, while the running share below adds the
                ' weighted Pofmax.
                OGrid.Sort(OGrid.Columns("SPos"), System.ComponentModel.ListSortDirection.Descending)
                cumperc = 0
                s = "<ul>"
                rowid = -1
                Do
                    rowid = rowid + 1
                    j1 = OGrid.Rows(rowid).Cells("IID").Value
                    j2 = OGrid.Rows(rowid).Cells("Prop").Value
                    ' The row that crosses the threshold is still listed. For example, Pofmax
                    ' values 30, 20 and 10 (sum 60) give 50% and then 83%, so two impacts are
                    ' listed.
                    cumperc = cumperc + (OGrid.Rows(rowid).Cells("Pofmax").Value / sum) * 100
                    ' Each item links to "<IID>.ii<t>", with the name from get_impact_name_central
                    ' in mode 3.
                    s = s & "<li><a href=" & j1 & ".ii" & t & ">" & get_impact_name_central(j1, t, 3) & "</a></li>"
                    If cumperc >= 60 Then
                        Exit Do
                    End If
                    If rowid = OGrid.Rows.Count - 1 Then Exit Do
                Loop
                s = s & "</ul>"
                writer.WriteLine("The majority of the positive impacts come from:</p>")
                writer.WriteLine(s)
alldone:
                If has_negative = 0 Then GoTo alldone2
                discussed = 1
                ' When a positive section was written, its paragraph was already closed, so a new
                ' one is opened; otherwise the text continues the heading's paragraph.
                If posloop = 1 Then writer.WriteLine("<p>There are also some negative impacts, which are relatively " & neg & ". ") Else writer.WriteLine("There are some negative impacts, which are relatively " & neg & ". ")
                OGrid.Sort(OGrid.Columns("SNeg"), System.ComponentModel.ListSortDirection.Descending)
                cumperc = 0
                s = "<ul>"
                rowid = -1
                Do
                    rowid = rowid + 1
                    j1 = OGrid.Rows(rowid).Cells("IID").Value
                    j2 = OGrid.Rows(rowid).Cells("Prop").Value
                    cumperc = cumperc + (OGrid.Rows(rowid).Cells("Nofmax").Value / total_neg) * 100
                    s = s & "<li><a href=" & j1 & ".ii" & t & ">" & get_impact_name_central(j1, t, 3) & "</a></li>"
                    ' Negatives use a lower cut-off of 40% of total_neg, so the list is usually
                    ' shorter than the positive one.
                    If cumperc >= 40 Then
                        Exit Do
                    End If
                    If rowid = OGrid.Rows.Count - 1 Then Exit Do
                Loop
                s = s & "</ul>"
                writer.WriteLine("The majority of the negative impacts come from:</p>")
                writer.WriteLine(s)
alldone2:
            End If
            If t = 3 Then Exit Do
        Loop
        ' This is written only when no theme produced a positive or negative section, which
        ' includes themes whose heading was written but had no nonzero scores.
        If discussed = 0 Then writer.WriteLine("None</p>")
        RS_imp = Nothing
        fmdb.Close()
        fmdb = Nothing
    End Sub

End Module
