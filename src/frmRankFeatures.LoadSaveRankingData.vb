' Loads and saves the ranking settings, criteria weightings and ranking results for the ranking
' selected by current_ranking_ID, all kept in the DAO database at current_fmdb.
' load_ranking_settings and load_saved_ranking_weightings fill shared form-level state, and
' setup_options then copies that state onto the option controls, so it must run after them.
' load_ranking_data rebuilds RankingGrid from the [Ranking] table with one row per feature and one
' column per target, impact and Min/Avr/Max combination. save_ranking_data reverses this by
' parsing each column name back into its TID, IID and MinAvrMax keys. Two toolbar buttons collapse
' and restore the right-hand panel of SplitContainer2.
Partial Public Class frmRankFeatures
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Read from the "Rank-use_whole_farm_data" setting and shown as the second item of
    ''' CheckedListBox1; False when the ranking has no saved settings.
    ''' </summary>
    Public use_whole_farm_data As Boolean

    ''' <summary>
    ''' Each [Ranking Settings] row holds one Setting name and its Value for this ranking, and rows
    ''' are matched by name, so the order of rows does not matter.
    ''' </summary>
    Sub load_ranking_settings()

        Dim r As Object
        Dim sql As String
        Dim cidx As Object
        Dim totrecs As Object

        Dim dbe As DAO.DBEngine
        Dim db As DAO.Database
        Dim rs As DAO.Recordset

        dbe = New DAO.DBEngine
        db = dbe.OpenDatabase(current_fmdb, False, False)

        sql = "SELECT * from [Ranking Settings] where [RID] = " & current_ranking_ID

        rs = db.OpenRecordset(sql)

        ' With no saved rows, every setting takes a default, and the LTOP and FD limits are copied
        ' from the global criteria.
        If rs.EOF = True Then

            rank_option = 0
            SOLVAVO_only = False
            use_whole_farm_data = False
            overallonly = False
            baw = 2
            ranking_done = False
            local_LTOP = LTOP_criteria
            local_FD = FDI_criteria

            rs.Close()

        Else
            ' Moving to the last record makes DAO report the full RecordCount, which the loop
            ' below uses as its stop condition, and MoveFirst then rewinds for reading.
            rs.MoveLast()
            totrecs = rs.RecordCount
            rs.MoveFirst()

            r = 0
            Do

                r = r + 1

                ' Names not listed here are ignored, and if a name appears twice the later row
                ' wins because each match simply overwrites the variable.
                If rs.Fields("Setting").Value = "Rank-CriteriaOption" Then
                    rank_option = rs.Fields("Value").Value
                End If

                If rs.Fields("Setting").Value = "Rank-SOLVAVO_only" Then
                    SOLVAVO_only = rs.Fields("Value").Value
                End If

                If rs.Fields("Setting").Value = "Rank-use_whole_farm_data" Then
                    use_whole_farm_data = rs.Fields("Value").Value
                End If

                If rs.Fields("Setting").Value = "Rank-overallonly" Then
                    overallonly = rs.Fields("Value").Value
                End If

                If rs.Fields("Setting").Value = "Rank-baw" Then
                    baw = rs.Fields("Value").Value
                End If

                If rs.Fields("Setting").Value = "Rank-ranking_done" Then
                    ranking_done = rs.Fields("Value").Value
                End If

                If rs.Fields("Setting").Value = "Rank-local_LTOP" Then
                    local_LTOP = rs.Fields("Value").Value
                End If

                If rs.Fields("Setting").Value = "Rank-local_FD" Then
                    local_FD = rs.Fields("Value").Value
                End If

                If r = totrecs Then

                    Exit Do
                End If

                rs.MoveNext()

            Loop

            rs.Close()

        End If

        rs = Nothing

        db.Close()

        db = Nothing

    End Sub

    ''' <summary>
    ''' Fills top_criteria_weights, indexed by IID, from the top-level (TID = 0) rows of [Criteria]
    ''' for this ranking, and falls back to get_default_weightings when there are none.
    ''' </summary>
    Sub load_saved_ranking_weightings()

        Dim r As Object
        Dim sql As String
        Dim cidx As Object
        Dim totrecs As Object

        Dim dbe As DAO.DBEngine
        Dim db As DAO.Database
        Dim rs As DAO.Recordset

        dbe = New DAO.DBEngine
        db = dbe.OpenDatabase(current_fmdb, False, False)

        'get default weightings from last assessment ie. set of weightings with TID=0 in the Criteria table
        sql = "SELECT * from [Criteria] where [RID] = " & current_ranking_ID & " and [TID] = 0"

        rs = db.OpenRecordset(sql)

        If rs.EOF = True Then

            get_default_weightings()

            rs.Close()

        Else
            rs.MoveLast()
            totrecs = rs.RecordCount
            rs.MoveFirst()

            r = 0
            Do

                r = r + 1

                ' A null Weight is skipped, so that IID keeps whatever value the array already
                ' held rather than being cleared.
                If IsDBNull(rs.Fields("Weight").Value) = False Then
                    top_criteria_weights(rs.Fields("IID").Value) = rs.Fields("Weight").Value
                End If

                If r = totrecs Then
                    Exit Do
                End If

                rs.MoveNext()

            Loop

            rs.Close()

        End If

        rs = Nothing

        db.Close()

        db = Nothing


    End Sub

    ''' <summary>
    ''' Must run after load_ranking_settings, because every control here is set from the variables
    ''' that method fills.
    ''' </summary>
    Sub setup_options()

        Dim r As Object

        ' Index 0 is selected first, so it remains the choice until an item matching rank_option
        ' is found.
        ListBox3.SelectedIndex = 0

        r = -1
        Do

            r = r + 1

            ' Each ListBox3 entry is an ItemData whose s member holds the option code, and the
            ' loop stops at the first item equal to rank_option.
            If CType(ListBox3.Items(r), ItemData).s = rank_option Then
                ListBox3.SelectedIndex = r
                Exit Do
            End If

        Loop

        'SOLVAVO only
        CheckedListBox1.SetItemChecked(0, SOLVAVO_only)

        'Use whole farm data
        CheckedListBox1.SetItemChecked(1, use_whole_farm_data)

        'calculate weightings at the overall level only
        CheckedListBox1.SetItemChecked(2, overallonly)

        ' Items 3 to 5 stand for baw values 1 to 3, and only the matching item is checked; the
        ' other two are left as they were, and any other baw value checks none.
        If baw = 1 Then
            CheckedListBox1.SetItemChecked(3, True)
        ElseIf baw = 2 Then
            CheckedListBox1.SetItemChecked(4, True)
        ElseIf baw = 3 Then
            CheckedListBox1.SetItemChecked(5, True)
        End If

        criteria_list(ListBox2)

        ' The criteria editing controls are enabled only for option 2; for other options this
        ' method leaves their state unchanged.
        If rank_option = 2 Then
            ComboBox1.Enabled = True
            TextBox1.Enabled = True
            Button1.Enabled = True
            ToolStrip3.Enabled = True
            ListBox1.Enabled = True
            ListBox2.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Builds RankingGrid in three passes over [Ranking]: collect the distinct features, create the
    ''' columns from the first feature's records, then fill each feature's row.
    ''' </summary>
    Private Sub load_ranking_data()

        Dim r As Object
        Dim sql As String
        Dim totrecs2 As Object

        Dim fid As Object
        Dim tid As Object
        Dim iid As Object
        Dim value As Object
        Dim impact_name As Object
        Dim header_text As Object

        Dim mav As Object
        Dim mav_text As Object

        Dim c As Object

        Dim dbe As DAO.DBEngine
        Dim db As DAO.Database
        Dim rs As DAO.Recordset

        ' Both rows and columns are cleared, so the grid always ends up shaped by the current
        ' ranking only, and it stays empty apart from FID and Feature when there are no records.
        RankingGrid.Rows.Clear()
        RankingGrid.Columns.Clear()

        RankingGrid.Columns.Add("FID", "FID")
        RankingGrid.Columns.Add("Feature", "Feature")

        dbe = New DAO.DBEngine
        db = dbe.OpenDatabase(current_fmdb, False, False)

        sql = "SELECT * from [Ranking] where [RID] = " & current_ranking_ID

        rs = db.OpenRecordset(sql)

        If rs.EOF = True Then

            rs.Close()

        Else
            rs.MoveLast()
            totrecs2 = rs.RecordCount
            rs.MoveFirst()

            r = 0
            Do

                r = r + 1

                'get feature ID
                fid = rs.Fields("FID").Value

                'add features list
                Dim found As Boolean
                found = False
                ' A linear search of the rows already added, so each FID gets one row, kept in the
                ' order it is first seen in the recordset.
                If RankingGrid.Rows.Count = 0 Then


                Else
                    c = -1
                    Do
                        c = c + 1
                        If rs.Fields("FID").Value = RankingGrid.Rows(c).Cells("FID").Value Then
                            found = True
                            Exit Do
                        End If
                        If c = RankingGrid.Rows.Count - 1 Then
                            Exit Do
                        End If
                    Loop

                End If

                If found = False Then
                    RankingGrid.Rows.Add()

                    RankingGrid.Rows(RankingGrid.Rows.Count - 1).Cells("FID").Value = fid
                    RankingGrid.Rows(RankingGrid.Rows.Count - 1).Cells("Feature").Value = get_feature_name(fid)
                End If


                If r = totrecs2 Then

                    Exit Do
                End If

                rs.MoveNext()

            Loop

            rs.Close()

            'get a feature id
            fid = RankingGrid.Rows(0).Cells("FID").Value


            sql = "SELECT * from [Ranking] where [FID] = " & fid & " and [RID] = " & current_ranking_ID

            rs = db.OpenRecordset(sql)

            rs.MoveLast()
            totrecs2 = rs.RecordCount
            rs.MoveFirst()

            r = 0
            Do

                r = r + 1

                tid = rs.Fields("TID").Value
                iid = rs.Fields("IID").Value
                mav = rs.Fields("MinAvrMax").Value

                mav_text = ""
                impact_name = ""
                ' MinAvrMax codes 1, 2 and 3 become the suffixes Min, Avr and Max, and any other
                ' code leaves the suffix empty.
                If mav = 1 Then
                    mav_text = "Min"
                ElseIf mav = 2 Then
                    mav_text = "Avr"
                ElseIf mav = 3 Then
                    mav_text = "Max"
                End If

                ' The column name is the key that save_ranking_data parses back, for example TID
                ' 2, IID 15, MinAvrMax 3 gives "2-15-Max", while TID 0 and IID 0 gives
                ' "Overall-Max".
                If tid = 0 And iid = 0 Then
                    header_text = "Overall-" & mav_text
                    impact_name = "Overall"
                Else
                    header_text = tid & "-" & iid & "-" & mav_text

                    ' Top-level impacts (TID 0) use fixed captions for IIDs 1 to 5, and other
                    ' targets look up their caption through get_impact_name_central.
                    If tid = 0 Then

                        If iid = 1 Then
                            impact_name = "Ecosystem services"
                        End If


                        If iid = 2 Then
                            impact_name = "Biodiversity"
                        End If


                        If iid = 3 Then
                            impact_name = "Management"
                        End If

                        If iid = 4 Then
                            impact_name = "Land taken out of production"
                        End If

                        If iid = 5 Then
                            impact_name = "Feature diversity index"
                        End If

                    Else
                        impact_name = get_impact_name_central(iid, tid, 3)
                    End If

                End If

                RankingGrid.Columns.Add(header_text, impact_name)

                If r = totrecs2 Then
                    Exit Do
                End If

                rs.MoveNext()

            Loop

            rs.Close()

            c = -1
            Do

                c = c + 1

                fid = RankingGrid.Rows(c).Cells("FID").Value

                sql = "SELECT * from [Ranking] where [FID] = " & fid & " and [RID] = " & current_ranking_ID

                rs = db.OpenRecordset(sql)

                rs.MoveLast()
                totrecs2 = rs.RecordCount
                rs.MoveFirst()

                r = 0
                Do

                    r = r + 1

                    tid = rs.Fields("TID").Value
                    iid = rs.Fields("IID").Value
                    mav = rs.Fields("MinAvrMax").Value

                    mav_text = ""
                    If mav = 1 Then
                        mav_text = "Min"
                    ElseIf mav = 2 Then
                        mav_text = "Avr"
                    ElseIf mav = 3 Then
                        mav_text = "Max"
                    End If

                    ' The name is built here exactly as in the column pass, so that each value
                    ' lands in the column created for its combination.
                    If tid = 0 And iid = 0 Then
                        header_text = "Overall-" & mav_text
                    Else
                        header_text = tid & "-" & iid & "-" & mav_text
                    End If


                    RankingGrid.Rows(c).Cells(header_text).Value = rs.Fields("Value").Value

                    If r = totrecs2 Then

                        Exit Do
                    End If

                    rs.MoveNext()

                Loop

                rs.Close()

                If c = RankingGrid.Rows.Count - 1 Then
                    Exit Do
                End If

            Loop

        End If


        rs = Nothing

        db.Close()

        db = Nothing


    End Sub

    ''' <summary>
    ''' Replaces this ranking's stored results: it deletes every [Ranking] row for
    ''' current_ranking_ID, then writes one row for each data cell in the grid.
    ''' </summary>
    Private Sub save_ranking_data()


        Dim r As Object
        Dim sql As String

        Dim fid As Object
        Dim tid As Object
        Dim iid As Object
        Dim value As Object
        Dim impact_name As Object
        Dim header_text As Object

        Dim mav As Object
        Dim mav_text As Object

        Dim totrecs As Object
        Dim c As Object

        Dim dbe As DAO.DBEngine
        Dim db As DAO.Database
        Dim rs As DAO.Recordset

        dbe = New DAO.DBEngine
        db = dbe.OpenDatabase(current_fmdb, False, False)

        sql = "SELECT * from [Ranking] where [RID] = " & current_ranking_ID

        rs = db.OpenRecordset(sql)

        ' The same recordset is used first to delete the old rows and then, through AddNew, to
        ' append the new ones.
        If rs.EOF = False Then
            rs.MoveLast()
            totrecs = rs.RecordCount
            rs.MoveFirst()

            For r = 1 To totrecs
                rs.Delete()
                rs.MoveNext()
            Next

        End If


        'get feature ID
        If RankingGrid.Rows.Count = 0 Then

            rs.Close()

        Else

            Dim i As Object
            i = -1
            Do

                i = i + 1

                fid = RankingGrid.Rows(i).Cells("FID").Value


                ' Columns 0 and 1 hold FID and Feature, so c starts at 1 and is incremented to 2
                ' before the first data column is read.
                c = 1
                Do

                    c = c + 1

                    header_text = RankingGrid.Columns.Item(c).name

                    If header_text = "Overall-Min" Or header_text = "Overall-Avr" Or header_text = "Overall-Max" Then
                        tid = 0
                        iid = 0
                        value = header_text.Substring(header_text.Length - 3)

                    Else

                        ' Reverses the names built by load_ranking_data: for "2-15-Max" (length 8)
                        ' the TID is the first character "2" and the IID is Substring(2, 8 - 6) =
                        ' "15", so this parsing expects a single-digit TID.
                        tid = CInt(header_text.Substring(0, 1))
                        iid = CInt(header_text.Substring(2, header_text.Length - 6))
                        value = header_text.Substring(header_text.Length - 3)

                    End If


                    ' MinAvrMax defaults to 1 (Min) and is then overridden by the three-letter
                    ' suffix.
                    mav = 1
                    If value = "Min" Then
                        mav = 1
                    End If
                    If value = "Avr" Then
                        mav = 2
                    End If
                    If value = "Max" Then
                        mav = 3
                    End If

                    rs.AddNew()
                    rs.Fields("RID").Value = current_ranking_ID
                    rs.Fields("FID").Value = fid
                    rs.Fields("TID").Value = tid
                    rs.Fields("IID").Value = iid
                    rs.Fields("MinAvrMax").Value = mav
                    rs.Fields("Value").Value = RankingGrid.Rows(i).Cells(c).value
                    ' Commits the new record with a regular update that is not forced.
                    rs.Update(1, False)

                    If c = RankingGrid.Columns.Count - 1 Then
                        Exit Do
                    End If

                Loop

                If i = RankingGrid.Rows.Count - 1 Then
                    Exit Do
                End If

            Loop

            rs.Close()

        End If

        rs = Nothing

        db.Close()

        db = Nothing


    End Sub

    Private Sub ToolStripButton4_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton4.Click
        ' Collapses the right-hand panel to a 32-pixel strip that still holds the toolbar, and
        ' swaps which of the two buttons is shown.
        SplitContainer2.SplitterDistance = SplitContainer2.Width - 32
        ToolStripButton5.Visible = True
        ToolStripButton4.Visible = False
        ' Mono lays this vertical strip's items out side by side after a Visible change, which
        ' leaves the label outside the collapsed panel, until it is laid out again.
        ToolStrip2.PerformLayout()
    End Sub

    Private Sub ToolStripButton5_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton5.Click

        ' Restores the splitter to three quarters of the container width, for example 600 pixels
        ' when the container is 800 wide.
        SplitContainer2.SplitterDistance = (SplitContainer2.Width) * (3 / 4)
        ToolStripButton4.Visible = True
        ToolStripButton5.Visible = False
    End Sub


End Class
