' Builds the HTML pages for the feature ranking tool, shows them in WebBrowser1, and can replace
' the current ranking's criteria with automatically chosen ones. The welcome page and the ranking
' report are each written to a file under LAD_path. Each file is framed by General_header and
' Endrep and then navigated to. The ranking report reads baw, overallonly, rank_option, local_LTOP
' and local_FD, so these must be set before it runs. It lists weightings from the Criteria rows
' for current_ranking_ID. lowscore_criteria loads impact groups into LowScoreGrid and sorts them
' by Spos. It then rewrites the Criteria rows for current_ranking_ID with up to five candidates
' that have a nonzero maximum in the efadb feature-impact table, and refreshes ListBox2 through
' criteria_list.
Partial Public Class frmRankFeatures
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Passed unchanged to ranking_grid_html as its fourth argument when the ranking report is
    ''' built.
    ''' </summary>
    Public overallonly As Boolean
    ''' <summary>
    ''' Chooses the score column for the report: 1 gives "Max", 3 gives "Min", and 2 or any other
    ''' value leaves "Avr".
    ''' </summary>
    Public baw As Integer
    ''' <summary>
    ''' Zero makes ranking_report list the weightings of the saved criteria; any other value reports
    ''' that all criteria are weighted equally.
    ''' </summary>
    Public rank_option As Integer
    ''' <summary>
    ''' A False flag makes ranking_report suggest activating that criterion, but only when
    ''' rank_option is 0 and the ranking has criteria.
    ''' </summary>
    Public local_LTOP, local_FD As Boolean

    ''' <summary>
    ''' The Using block disposes the writer before Navigate, so the browser loads a complete, closed
    ''' file.
    ''' </summary>
    Sub ranking_welcome_report()
        Dim report_path As String = LAD_path & "\ranking_welcome.htm"
        Using sw As New System.IO.StreamWriter(report_path)
            General_header(sw, "core")
            sw.WriteLine("<h1>New feature ranking and creation tool</h1>")

            ' temp is untyped and reused to build each paragraph's text before it is wrapped in p
            ' tags.
            Dim temp
            temp = ""

            temp = "Use this tool to identify new features that could be created on the farm. "
            temp = temp & "You can use the criteria and options (on the right) (and the weightings for top level criteria in the <a href=settings.sss>settings</a>) to determine how features are ranked. "
            temp = temp & "Click on any feature listed in the rankings to to add it as a new feature, then edit the details in the land and feature manager. "
            sw.WriteLine("<p>" & temp & "</p>")
            temp = ""
            temp = "Select a previously calculated and saved ranking from the drop down list above, or click on the 'Calculate' button below to display the first ranked list, then adjust the options on the right as needed. "
            sw.WriteLine("<p>" & temp & "</p>")
            sw.WriteLine("<a href=calculate.rcc><img alt=""Click to calculate rankings"" style=""border: 0px; width: 150px; height: 48px;"" src=""graphics/calculate25.png""></a>")

            ' Endrep is written last so the closing markup follows the guidance section.
            ranking_guidance_html(sw)
            Endrep(sw)
        End Using
        WebBrowser1.Navigate(report_path)

    End Sub
    Sub ranking_report()
        Dim col_str As Object
        Dim sqltxt As String
        Dim Fdb As DAO.Database
        Dim DBEngine As Object = New DAO.DBEngine
        ' Opens current_fmdb non-exclusive and writable; it stays open until the end of the
        ' method, after the page is shown.
        Fdb = DBEngine.OpenDatabase(current_fmdb, False, False)
        Dim i As Object
        Dim rs As DAO.Recordset

        Dim report_path As String = LAD_path & "\ranking.htm"
        Dim sw As System.IO.StreamWriter
        sw = New System.IO.StreamWriter(report_path)
        Try
            General_header(sw, "core")
            sw.WriteLine("<h1>Ranking report</h1>")
            ' The default holds for unlisted values; for example, baw = 0 passes "Avr" and baw = 3
            ' passes "Min".
            col_str = "Avr"
            If baw = 1 Then col_str = "Max"
            If baw = 2 Then col_str = "Avr"
            If baw = 3 Then col_str = "Min"
            ranking_grid_html(sw, RankingGrid, col_str, overallonly, True, False)

            If rank_option = 0 Then
                sqltxt = "SELECT * from [Criteria] where [RID] = " & current_ranking_ID
                rs = Fdb.OpenRecordset(sqltxt)
                ' When this ranking has no Criteria rows, no weightings section is written at all.
                If rs.EOF Then
                    rs.Close()
                Else
                    sw.WriteLine("<p>Weightings used:</p>")
                    sw.WriteLine("<ul>")
                    Dim cr, nc As Object
                    ' DAO RecordCount counts only the rows visited so far, so moving to the last
                    ' row first gives the full count that the loop uses to stop.
                    rs.MoveLast()
                    nc = rs.RecordCount
                    rs.MoveFirst()
                    cr = 0
                    Do
                        cr = cr + 1
                        ' Only IID values 1 to 5 write a line, each showing the global
                        ' top_criteria_weights entry; other IIDs are counted but print nothing,
                        ' and a repeated IID prints twice.
                        If rs.Fields("IID").Value = 1 Then sw.WriteLine("<li>Ecosystem services: " & top_criteria_weights(1) & "</li>")
                        If rs.Fields("IID").Value = 2 Then sw.WriteLine("<li>Biodiversity: " & top_criteria_weights(2) & "</li>")
                        If rs.Fields("IID").Value = 3 Then sw.WriteLine("<li>Management: " & top_criteria_weights(3) & "</li>")
                        If rs.Fields("IID").Value = 4 Then sw.WriteLine("<li>Land taken out of production: " & top_criteria_weights(4) & "</li>")
                        If rs.Fields("IID").Value = 5 Then sw.WriteLine("<li>Feature diversity index: " & top_criteria_weights(5) & "</li>")
                        If cr = nc Then
                            Exit Do
                        Else
                            rs.MoveNext()
                        End If
                    Loop
                    rs.Close()
                    sw.WriteLine("</ul>")
                    sw.WriteLine("<p>You can edit the weightings used in the <a href=settings.sss>settings and options</a> of the software.</p>")
                    ' Suggestions for inactive criteria appear only inside the weightings branch,
                    ' after the settings link.
                    If local_LTOP = False Or local_FD = False Then
                        sw.WriteLine("<p>The following additional top level criteria can be activated (in the <a href=settings.sss>settings and options</a> of the software):</p>")
                        sw.WriteLine("<ul>")
                        If local_LTOP = False Then sw.WriteLine("<li>Land taken out of production (features that take land out of production will be given a negative impact and which will be taken into account when calculating the rankings).</li>")
                        If local_FD = False Then sw.WriteLine("<li>Feature diversity index (takes account of the diversity of features on the farm and awards a higher ranking for those features that will increase the diversity of features of the farm).</li>")
                        sw.WriteLine("</ul>")
                    End If
                End If
            Else
                sw.WriteLine("<p>All criteria weighted equally.</p>")
            End If

            Endrep(sw)
        Finally
            ' Disposing in Finally releases the file handle even when writing throws.
            If sw IsNot Nothing Then DirectCast(sw, IDisposable).Dispose()
        End Try

        WebBrowser1.Navigate(report_path)
        rs = Nothing
        Fdb.Close()
        Fdb = Nothing

    End Sub
    ''' <summary>
    ''' The answer to the confirmation prompt decides whether the existing criteria are replaced or
    ''' the whole selection is skipped.
    ''' </summary>
    Private Sub lowscore_criteria()

        'Automatically selects most appropriate criteria to add
        LowScoreGrid.Rows.Clear()
        ' Columns are rebuilt on each call so the cells below can be addressed by these names.
        LowScoreGrid.Columns.Clear()

        LowScoreGrid.Columns.Add("Level", "Level")
        LowScoreGrid.Columns.Add("TID", "TID")
        LowScoreGrid.Columns.Add("IID", "IID")
        LowScoreGrid.Columns.Add("Sneg", "Sneg")
        LowScoreGrid.Columns.Add("Spos", "Spos")

        Dim sqltxt, sqltxt1 As String
        Dim Fdb, Fdb1 As DAO.Database
        Dim DBEngine, DBEngine1 As New DAO.DBEngine
        Fdb = DBEngine.OpenDatabase(current_fmdb, False, False)
        ' This second connection supplies the maximum feature-impact values used to reject
        ' candidates.
        Fdb1 = DBEngine1.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_PASSWORD")
        Dim ba1, ba, bi, i, test, test1, newrec, rws, n_imps As Object
        Dim cancelled As Boolean = False
        sqltxt = "SELECT * from [Criteria] where [RID] = " & current_ranking_ID
        Dim rs, rs1 As DAO.Recordset
        rs = Fdb.OpenRecordset(sqltxt)

        ' If criteria already exist, No or Cancel closes rs, selects the last ListBox3 item and
        ' skips the rest, leaving the stored criteria unchanged.
        If Not rs.EOF Then
            test = MsgBox("Do you want to clear the current criteria and replace these with the automatically selected criteria?", vbOKCancel + vbQuestion + vbAbortRetryIgnore, "Use default criteria")
            If test = vbNo Or test = vbCancel Then
                rs.Close()
                ListBox3.SelectedIndex = ListBox3.Items.Count - 1
                cancelled = True
            End If

        End If

        If Not cancelled Then
            sqltxt = "SELECT * from [Impact (aggregated) Group] where [GID] = 0"

            rs = Fdb.OpenRecordset(sqltxt)

            If rs.EOF Then
                rs.Close()
            Else
                rs.MoveLast()
                rws = rs.RecordCount
                rs.MoveFirst()
                ba = 0
                Do
                    ba = ba + 1

                    ' Keeps groups whose Level is nonzero and at most IconDetail + 1; with
                    ' IconDetail = 1, only levels 1 and 2 enter the grid.
                    If rs.Fields("Level").Value <= IconDetail + 1 And rs.Fields("Level").Value <> 0 Then

                        LowScoreGrid.Rows.Add()
                        newrec = LowScoreGrid.Rows.Count() - 1
                        LowScoreGrid.Rows.Item(newrec).Cells("Level").Value = rs.Fields("Level").Value
                        LowScoreGrid.Rows.Item(newrec).Cells("TID").Value = rs.Fields("TID").Value
                        LowScoreGrid.Rows.Item(newrec).Cells("IID").Value = rs.Fields("IID").Value
                        LowScoreGrid.Rows.Item(newrec).Cells("Sneg").Value = rs.Fields("Sneg").Value
                        LowScoreGrid.Rows.Item(newrec).Cells("Spos").Value = rs.Fields("Spos").Value

                    End If
                    ' Stops by count after MoveLast/RecordCount, as ranking_report does, rather
                    ' than by testing EOF.
                    If ba = rws Then Exit Do
                    rs.MoveNext()
                Loop
                rs.Close()

                'What is the next lowest
                LowScoreGrid.Sort(LowScoreGrid.Columns.Item("Spos"), System.ComponentModel.ListSortDirection.Ascending)
                '_____________Clear down old selected criteria

                sqltxt = "SELECT * from [Criteria] where [RID] = " & current_ranking_ID
                ' Every Criteria row for this ranking is deleted before new rows are added, so the
                ' selection replaces the old criteria instead of merging with them. This rs stays
                ' open and receives the AddNew calls below.
                rs = Fdb.OpenRecordset(sqltxt)
                If Not rs.EOF Then
                    rs.MoveLast()
                    rws = rs.RecordCount
                    rs.MoveFirst()
                    For ba = 1 To rws
                        rs.Delete()
                        rs.MoveNext()
                    Next
                End If

                ' Candidates are tried in the order of the Spos sort, lowest first; bi counts only
                ' the criteria actually written.
                Dim tid1, iid1, max_poss_val, nadd As Object
                ba1 = -1
                bi = 0
                Do While ba1 < LowScoreGrid.Rows.Count() - 1
                    ba1 = ba1 + 1
                    ' Rows are read from index 0 upward. The loop ends at Rows.Count - 1, and an
                    ' empty grid is not entered.
                    tid1 = LowScoreGrid.Rows.Item(ba1).Cells("TID").Value
                    iid1 = LowScoreGrid.Rows.Item(ba1).Cells("IID").Value
                    ' tid1 and iid1 are joined into the SQL text, so the grid cells must hold
                    ' numeric IDs.
                    sqltxt1 = "SELECT MAX([Max value]) AS MaxVal from [Feature-Impact] where [Top Impact ID] = " & tid1 & " and [Impact ID] = " & iid1

                    rs1 = Fdb1.OpenRecordset(sqltxt1)
                    ' No row, or a null MAX when no feature-impact rows match, counts as a maximum
                    ' of 0.
                    If rs1.EOF Then
                        max_poss_val = 0
                    Else
                        If Not IsDBNull(rs1.Fields("MaxVal").Value) Then max_poss_val = rs1.Fields("MaxVal").Value Else max_poss_val = 0
                    End If
                    rs1.Close()
                    ' A candidate with maximum 0 is not written and does not count toward the
                    ' limit of five.
                    If max_poss_val = 0 Then
                    Else
                        bi = bi + 1
                        rs.AddNew()
                        rs.Fields("RID").Value = current_ranking_ID
                        rs.Fields("TID").Value = CInt(tid1)
                        rs.Fields("IID").Value = CInt(iid1)
                        rs.Update()
                    End If
                    ' For example, with 8 grid rows where rows 2 and 4 have maximum 0, rows 0, 1,
                    ' 3, 5 and 6 are written and the loop stops after row 6.
                    If bi = 5 Then Exit Do 'only display 5
                    If ba1 = LowScoreGrid.Rows.Count() - 1 Then
                        Exit Do
                    End If

                Loop
                rs.Close()
                ' Refreshes ListBox2 from the rewritten criteria; this step is not reached when
                ' the impact-group query returns nothing.
                criteria_list(ListBox2)

            End If
        End If

        ' This cleanup also runs on the cancelled path, closing both databases.
        rs = Nothing
        Fdb.Close()
        Fdb = Nothing
        rs1 = Nothing
        Fdb1.Close()
        Fdb1 = Nothing
    End Sub


End Class
