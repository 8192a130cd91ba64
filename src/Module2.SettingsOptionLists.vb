' Fills settings and option controls (list boxes, combo boxes, toolstrip combo boxes, checked
' lists and grid combo cells) with labelled items. The database-backed lists open an Access
' database through DAO, either current_fmdb or efadb. They count the rows with MoveLast and
' RecordCount, walk them adding an ItemData built from a name column and a numeric key column, and
' close the recordset and database before setting a selection. The fixed lists add ItemData pairs
' whose number is the stored setting, so the selected index either equals that setting or is found
' by scanning the items for a matching value and falling back to the first. Report lists and
' report contents are filtered by the global TeltaFen_Mode, while grid combo cells get text-only
' items with no numeric values.
Partial Module Module2

    ''' <summary>
    ''' Lists the ranking names that contain searchterm, keyed by RID, from current_fmdb, and
    ''' selects the first entry when any match.
    ''' </summary>
    Public Sub ranking_list_listbox(lst As ListBox, searchterm As String)
        lst.Items.Clear()
        Dim strSQL As String
        Dim db As DAO.Database
        Dim dbe As New DAO.DBEngine
        Dim numplans, i As Object
        Dim rs1 As DAO.Recordset
        Dim qdf As DAO.QueryDef

        db = dbe.OpenDatabase(CStr(current_fmdb), False, False)
        ' The search text goes in as a query parameter rather than being joined into the SQL, so
        ' quotes in it do not break the statement; in DAO's Access SQL, * is the LIKE wildcard, so
        ' a term of "north" becomes the pattern *north*, and any * or ? the user types also acts
        ' as a wildcard.
        strSQL = "PARAMETERS [pSearch] Text ( 255 ); SELECT * from [Ranking List] where [Ranking name] like '*' & [pSearch] & '*'"
        qdf = db.CreateQueryDef("", strSQL)
        ' A Nothing search term becomes an empty string, giving the pattern ** which matches every
        ' non-null ranking name.
        qdf.Parameters("pSearch").Value = If(searchterm, "")
        rs1 = qdf.OpenRecordset()


        ' Query the field list

        lst.Items.Clear()
        ' An empty result is closed here without calling MoveLast, which would raise an error on
        ' an empty recordset.
        If rs1.EOF = True Then
            rs1.Close()
        Else
            ' RecordCount only counts rows DAO has visited, so moving to the last row first makes
            ' it the full total; MoveFirst then returns to the start for the loop.
            rs1.MoveLast()
            numplans = rs1.RecordCount
            rs1.MoveFirst()
            For i = 1 To numplans Step 1
                lst.Items.Add(New ItemData(CStr(rs1("Ranking name").Value), CLng(rs1("RID").Value)))
                rs1.MoveNext()
            Next i
            rs1.Close()
        End If
        ' Close the database

        rs1 = Nothing
        db.Close()
        db = Nothing

        If lst.Items.Count > 0 Then
            lst.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Lists every ranking with no search filter, and selects the one whose key equals RID.
    ''' </summary>
    Public Sub ranking_list_toolstrip(lst As ToolStripComboBox, RID As Integer)
        lst.Items.Clear()
        Dim strSQL As String
        Dim db As DAO.Database
        Dim dbe As New DAO.DBEngine
        Dim numplans, i, xxx As Object
        Dim rs1 As DAO.Recordset

        db = dbe.OpenDatabase(CStr(current_fmdb), False, False)
        strSQL = "SELECT * from [Ranking List]"
        rs1 = db.OpenRecordset(strSQL)


        ' Query the field list

        lst.Items.Clear()
        If rs1.EOF = True Then
            rs1.Close()
        Else
            rs1.MoveLast()
            numplans = rs1.RecordCount
            rs1.MoveFirst()
            For i = 1 To numplans Step 1
                lst.Items.Add(New ItemData(CStr(rs1("Ranking name").Value), CLng(rs1("RID").Value)))
                rs1.MoveNext()
            Next i
            rs1.Close()
        End If
        ' Close the database

        rs1 = Nothing
        db.Close()
        db = Nothing

        ' Scans items from index 0: a match selects that index, and reaching the last index
        ' without a match selects index 0. With items keyed 3, 5, 7 and RID 7, index 2 is chosen
        ' because the match test runs before the last-item test; with RID 9 the scan ends on index
        ' 2 and picks index 0. The Count check keeps the loop from reading an empty list.
        If lst.Items.Count > 0 Then
            xxx = -1
            Do
                xxx = xxx + 1
                i = CType(lst.Items(CInt(xxx)), ItemData).s
                If i = RID Then
                    lst.SelectedIndex = xxx
                    Exit Do
                ElseIf xxx = lst.Items.Count - 1 Then
                    lst.SelectedIndex = 0
                    Exit Do
                End If
            Loop
        End If
    End Sub

    ''' <summary>
    ''' Lists the content rows of report RID in [Order] order, with text from
    ''' get_report_content_desc and value from Content ID, ticking those whose Selected field is 1.
    ''' </summary>
    Public Sub reports_contents_list_checkbox(lst As CheckedListBox, RID As Integer) ' selects reports that are saved as solvavo only and not teltafen only - all saved reports in teltafen are teltafen only

        lst.Items.Clear()

        Dim strSQL As String
        Dim db As DAO.Database
        Dim dbe As New DAO.DBEngine
        Dim numplans, i, xxx As Object
        Dim rs1 As DAO.Recordset
        Dim teltafen_only, solvavo_only As Object
        ' Report data comes from efadb rather than current_fmdb, opened shared and writable with
        ' an Access connect string.
        db = dbe.OpenDatabase(CStr(efadb), False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")
        Try
        ' RID is an Integer, so concatenating it into the SQL can only yield a number.
        strSQL = "SELECT * from [Reports content] where [RID] = " & RID & " ORDER BY [Order]"
        rs1 = db.OpenRecordset(strSQL)

        ' DAO counts only the rows it has visited, so MoveLast is needed before RecordCount gives
        ' the full total. A report with no content rows leaves the list empty, as MoveLast on an
        ' empty recordset raises an error.
        If rs1.EOF Then Exit Try
        rs1.MoveLast()
        numplans = rs1.RecordCount
        rs1.MoveFirst()


        ' i counts only the items actually added, so i - 1 stays the list index of the newest item
        ' even when filtered rows are skipped. For rows A (skipped) and B, B is added at index 0
        ' and i becomes 1, so index 0 is ticked or cleared.
        i = 0
        For xxx = 1 To numplans Step 1

            ' Content rows are read one by one from the recordset, in [Order] order.

            ' Mode 0 hides TeltaFen-only content and mode 2 hides SOLVAVO-only content. Any other mode
            ' shows every row.
            If TeltaFen_Mode = 0 Then
                ' The helper is called once per row, and only a result equal to True hides the
                ' row.
                teltafen_only = is_report_content_teltafen(rs1("Content ID").Value)
                If teltafen_only = True Then
                    ' do not display values
                    GoTo 100
                End If
            End If
            If TeltaFen_Mode = 2 Then
                solvavo_only = is_report_content_solvavo(rs1("Content ID").Value)
                If solvavo_only = True Then
                    ' do not display values
                    GoTo 100
                End If
            End If
            lst.Items.Add(New ItemData(get_report_content_desc(rs1("Content ID").Value), CLng(rs1("Content ID").Value)))
            i = i + 1
            ' A Selected value of 1 ticks the item, and any other value leaves it unticked.
            If rs1("Selected").Value = 1 Then
                lst.SetItemChecked(CInt(i - 1), True)
            Else
                lst.SetItemChecked(CInt(i - 1), False)
            End If
100:
            ' Skipped rows jump here, so the recordset still advances one row per pass.
            rs1.MoveNext()

        Next xxx
        Finally
        ' Close the database
        If rs1 IsNot Nothing Then rs1.Close()
        rs1 = Nothing
        ' Reached after the loop, after Exit Try on an empty report, and on an error, so the
        ' database is closed on each of these paths; rs1 is Nothing only when OpenRecordset did
        ' not return.
        db.Close()
        db = Nothing
        End Try

        ' Runs only when no error escaped the Try block; setting SelectedIndex highlights the
        ' first item but does not tick it.
        If lst.Items.Count > 0 Then
            lst.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Lists reports from efadb in RID order, with text from Report name and value from RID,
    ''' filtered by TeltaFen_Mode.
    ''' </summary>
    Public Sub reports_list_listbox(lst As ListBox)

        lst.Items.Clear()

        Dim strSQL As String
        Dim db As DAO.Database
        Dim dbe As New DAO.DBEngine
        Dim numplans, i As Object

        Dim rs1 As DAO.Recordset
        db = dbe.OpenDatabase(CStr(efadb), False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")
        strSQL = "SELECT * from [Reports] ORDER BY [RID]"
        rs1 = db.OpenRecordset(strSQL)
        ' Query the field list
        numplans = 0
        ' numplans stays 0 for an empty table, so the For loop below runs zero times and MoveLast
        ' is never called on an empty recordset.
        If Not rs1.EOF Then
            rs1.MoveLast()
            numplans = rs1.RecordCount
            rs1.MoveFirst()
        End If
        For i = 1 To numplans Step 1
            ' Reports are read one by one from the recordset, in RID order.
            ' Same filter as the report contents: mode 0 drops TeltaFen-only reports, mode 2 drops
            ' SOLVAVO-only reports, and other modes keep all.
            If TeltaFen_Mode = 0 Then
                ' Unlike the contents list, the flags are read straight from the row's TeltaFen
                ' only and SOLVAVO only fields rather than through helper calls.
                If rs1.Fields("TeltaFen only").Value = True Then GoTo 100
            End If
            If TeltaFen_Mode = 2 Then
                If rs1.Fields("SOLVAVO only").Value = True Then GoTo 100
            End If
            lst.Items.Add(New ItemData(CStr(rs1.Fields("Report name").Value), CLng(rs1("RID").Value)))
100:
            ' Filtered reports also land here, so each pass moves on one row.
            rs1.MoveNext()
        Next i
        rs1.Close()

        ' Close the database

        rs1 = Nothing

        db.Close()
        db = Nothing

        If lst.Items.Count > 0 Then
            lst.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Items carry the values 16 and 32; a ToolStripSize that is neither leaves nothing selected,
    ''' since Clear resets the selection.
    ''' </summary>
    Public Sub toolstripsize_list(lst As ComboBox)
        lst.Items.Clear()
        lst.Items.Add(New ItemData("Small", 16))
        lst.Items.Add(New ItemData("Large", 32))
        If ToolStripSize = 16 Then lst.SelectedIndex = 0
        If ToolStripSize = 32 Then lst.SelectedIndex = 1
    End Sub
    Public Sub iconsize_list(lst As ComboBox)
        lst.Items.Clear()
        lst.Items.Add(New ItemData("Small", 32))
        lst.Items.Add(New ItemData("Moderate", 48))
        lst.Items.Add(New ItemData("Large", 64))
        ' Any IconSize other than 32 or 48, say 40, falls through to Large at index 2.
        If IconSize = 32 Then
            lst.SelectedIndex = 0
        ElseIf IconSize = 48 Then
            lst.SelectedIndex = 1
        Else
            lst.SelectedIndex = 2
        End If
    End Sub
    Public Sub icondetail_list(lst As ComboBox)
        lst.Items.Clear()
        lst.Items.Add(New ItemData("Low (section)", 0))
        lst.Items.Add(New ItemData("Moderate (division)", 1))
        lst.Items.Add(New ItemData("High (Group)", 2))
        lst.Items.Add(New ItemData("Very high (class & sub-class)", 3))
        ' Item values 0 to 3 match their positions, so IconDetail is used directly as the index
        ' and must be in that range, or setting SelectedIndex throws ArgumentOutOfRangeException.
        lst.SelectedIndex = IconDetail
    End Sub
    Public Sub aggregation_list(lst As ComboBox)
        lst.Items.Clear()
        lst.Items.Add(New ItemData("Aggregate scores", 0))
        lst.Items.Add(New ItemData("Sum all scores (do not aggregate)", 1))
        ' Same position-equals-value rule, so default_Aggregate must be 0 or 1.
        lst.SelectedIndex = default_Aggregate
    End Sub
    Public Sub detail_list(lst As ComboBox)
        lst.Items.Clear()
        lst.Items.Add(New ItemData("Basic", 0))
        lst.Items.Add(New ItemData("Advanced", 1))
        ' default_BasicAdvanced must be 0 or 1 for the same reason.
        lst.SelectedIndex = default_BasicAdvanced
    End Sub
    ''' <summary>
    ''' Worst, best and average case carry values 0, 1 and 2 in that order, so wbc doubles as the
    ''' index and must be 0 to 2.
    ''' </summary>
    Public Sub assume_list(lst As ComboBox, wbc As Integer)
        lst.Items.Clear()
        lst.Items.Add(New ItemData("Worst case", 0))
        lst.Items.Add(New ItemData("Best case", 1))
        lst.Items.Add(New ItemData("Average case", 2))
        lst.SelectedIndex = wbc
    End Sub
    ''' <summary>
    ''' Same items and index rule as assume_list, for a toolstrip combo box.
    ''' </summary>
    Public Sub assume_list_ToolStripComboBox(lst As ToolStripComboBox, wbc As Integer)
        lst.Items.Clear()
        lst.Items.Add(New ItemData("Worst case", 0))
        lst.Items.Add(New ItemData("Best case", 1))
        lst.Items.Add(New ItemData("Average case", 2))
        lst.SelectedIndex = wbc
    End Sub
    ''' <summary>
    ''' Short labels for the toolstrip; SOLVAVOFull_list gives the same two values longer labels.
    ''' </summary>
    Public Sub SOLVAVOFull_list_toolstrip(lst As ToolStripComboBox)
        lst.Items.Clear()
        lst.Items.Add(New ItemData("Restricted by MS", 0))
        lst.Items.Add(New ItemData("Full list", 1))
        ' FullSOLVAVOList must be 0 or 1.
        lst.SelectedIndex = FullSOLVAVOList
    End Sub
    Public Sub SOLVAVOFull_list(lst As ComboBox)
        lst.Items.Clear()
        lst.Items.Add(New ItemData("Restrict lists (EFAs, features, species) to those activated by the MS for SOLVAVO", 0))
        lst.Items.Add(New ItemData("Show the full list of features and SOLVAVO elements", 1))
        ' default_FullSOLVAVOList must be 0 or 1.
        lst.SelectedIndex = default_FullSOLVAVOList
    End Sub

    ''' <summary>
    ''' Grid cells get plain strings, so a cell's value is the chosen text itself; items are
    ''' appended to whatever the cell already holds.
    ''' </summary>
    Public Sub pop_grid_combo_ToolStripSize_settings(cbo As DataGridViewComboBoxCell)
        'Called by the details dialogue

        cbo.Items.Add("Small")
        cbo.Items.Add("Large")

    End Sub

    ''' <summary>
    ''' Same two options, in the same order, as the baseline combo lists, which key them 1 and 2.
    ''' </summary>
    Public Sub pop_grid_combo_TeltaFen_erosion_baseline_settings(cbo As DataGridViewComboBoxCell)
        'Called by the details dialogue

        cbo.Items.Add("Actual value (no baseline")
        cbo.Items.Add("Value relative to baseline")

    End Sub

    ''' <summary>
    ''' Same order as assume_list, so positions 0, 1 and 2 line up with its values.
    ''' </summary>
    Public Sub pop_grid_combo_assume_list_settings(cbo As DataGridViewComboBoxCell)
        'Called by the details dialogue

        cbo.Items.Add("Worst case")
        cbo.Items.Add("Best case")
        cbo.Items.Add("Average case")
    End Sub
    ''' <summary>
    ''' Same order as icondetail_list, whose values equal these positions.
    ''' </summary>
    Public Sub pop_grid_combo_icondetail_list_settings(cbo As DataGridViewComboBoxCell)
        'Called by the details dialogue
        cbo.Items.Add("Low (section)")
        cbo.Items.Add("Moderate (division)")
        cbo.Items.Add("High (Group)")
        cbo.Items.Add("Very high (class & sub-class)")
    End Sub
    ''' <summary>
    ''' Same order as iconsize_list, which keys these labels 32, 48 and 64.
    ''' </summary>
    Public Sub pop_grid_combo_iconsize_list_settings(cbo As DataGridViewComboBoxCell)
        'Called by the details dialogue
        cbo.Items.Add("Small")
        cbo.Items.Add("Moderate")
        cbo.Items.Add("Large")
    End Sub
    Public Sub pop_grid_combo_current_file_display_mode_settings(cbo As DataGridViewComboBoxCell)
        'Called by the details dialogue
        cbo.Items.Add("Simple")
        cbo.Items.Add("Detailed")
    End Sub
    ''' <summary>
    ''' tp picks the option set: 1 and 2 read from efadb, 3 to 11 add fixed text, and any other
    ''' value adds nothing. Each block is a separate If, so only the one matching block runs.
    ''' </summary>
    Public Sub pop_grid_combo_user_options(cbo As DataGridViewComboBoxCell, tp As Integer)
        'Called by the details dialogue

        If tp = 1 Then
            ' list of member states

            Dim strSQL As String
            Dim db As DAO.Database
            Dim dbe As New DAO.DBEngine
            Dim numplans, i As Object

            Dim rs1 As DAO.Recordset
            db = dbe.OpenDatabase(CStr(efadb), False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")
            strSQL = "SELECT * from [Member States]"
            rs1 = db.OpenRecordset(strSQL)
            ' The table is expected to hold at least one row here, as MoveLast runs without an EOF
            ' check.
            rs1.MoveLast()
            numplans = rs1.RecordCount
            rs1.MoveFirst()
            For i = 1 To numplans Step 1
                ' The raw field value is added, whereas the years below go through CStr.
                cbo.Items.Add(rs1.Fields("Member State Name").Value)
                rs1.MoveNext()
            Next i
            rs1.Close()
            rs1 = Nothing
            db.Close()
            db = Nothing
        End If

        If tp = 2 Then
            ' list of SOLVAVO years
            Dim xstrSQL As String
            Dim xdb As DAO.Database
            Dim xdbe As New DAO.DBEngine
            Dim xnumplans, xi As Object
            Dim xrs1 As DAO.Recordset
            ' Same read pattern as tp = 1, again expecting at least one row before MoveLast.
            xdb = xdbe.OpenDatabase(CStr(efadb), False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")
            xstrSQL = "SELECT * from [SOLVAVO Years]"
            xrs1 = xdb.OpenRecordset(xstrSQL)
            xrs1.MoveLast()
            xnumplans = xrs1.RecordCount
            xrs1.MoveFirst()
            For xi = 1 To xnumplans Step 1
                cbo.Items.Add(CStr(xrs1.Fields("SOLVAVO Year").Value))
                xrs1.MoveNext()
            Next xi
            xrs1.Close()
            xrs1 = Nothing
            xdb.Close()
            xdb = Nothing
        End If


        If tp = 3 Then
            ' Full list comes first here, whereas SOLVAVOFull_list gives "Full list" the value 1 and
            ' puts it second.
            cbo.Items.Add("Full list")
            cbo.Items.Add("Restricted by MS")
        End If

        If tp = 4 Then
            cbo.Items.Add("Basic")
            cbo.Items.Add("Advanced")
        End If

        If tp = 5 Then
            cbo.Items.Add("Worst case")
            cbo.Items.Add("Best case")
            cbo.Items.Add("Average case")
        End If

        If tp = 6 Then
            cbo.Items.Add("Single group")
            cbo.Items.Add("Group by feature type")
        End If

        If tp = 7 Then
            cbo.Items.Add("Yes")
            cbo.Items.Add("No")
        End If

        If tp = 8 Then
            cbo.Items.Add("All")
            cbo.Items.Add("Selected")
        End If

        If tp = 9 Then
            cbo.Items.Add("NUTS3 area")
            cbo.Items.Add("Manually entered")
        End If

        If tp = 10 Then
            cbo.Items.Add("NUTS3 arable area")
            cbo.Items.Add("Manually entered")
        End If

        If tp = 11 Then
            cbo.Items.Add("5% of arable area")
            cbo.Items.Add("Manually entered")
        End If
    End Sub

    ''' <summary>
    ''' Fixed impact list keyed 1 to 3 that selects the entry whose value equals the global
    ''' current_IID, or else the first. current_IID 3 selects index 2, and 0 selects index 0.
    ''' </summary>
    Public Sub top_impact_list(lst As ListBox)

        lst.Items.Clear()
        lst.Items.Add(New ItemData("Ecosystem services", 1))
        lst.Items.Add(New ItemData("Biodiversity", 2))
        lst.Items.Add(New ItemData("Management", 3))

        Dim i, xx As Object
        If lst.Items.Count > 0 Then
            xx = -1
            Do
                xx = xx + 1
                i = CType(lst.Items(CInt(xx)), ItemData).s
                If i = current_IID Then
                    lst.SelectedIndex = xx
                    Exit Do
                ElseIf xx = lst.Items.Count - 1 Then
                    lst.SelectedIndex = 0
                    Exit Do
                End If
            Loop
        End If
    End Sub

    ''' <summary>
    ''' Offers the two baseline options keyed 1 and 2 and selects the one equal to current_SEB_ID. A
    ''' value of 2 selects index 1, and anything other than 1 or 2 selects index 0.
    ''' </summary>
    Public Sub TeltaFen_erosion_baseline_toolstrip_combolist(lst As ToolStripComboBox, current_SEB_ID As Integer)

        lst.Items.Clear()
        lst.Items.Add(New ItemData("Actual value (no baseline)", 1))
        lst.Items.Add(New ItemData("Value relative to baseline", 2))

        Dim i, xxx As Object
        If lst.Items.Count > 0 Then
            i = -1
            Do
                i = i + 1
                xxx = CType(lst.Items(CInt(i)), ItemData).s
                If xxx = current_SEB_ID Then
                    lst.SelectedIndex = i
                    Exit Do
                ElseIf i = lst.Items.Count - 1 Then
                    lst.SelectedIndex = 0
                    Exit Do
                End If
            Loop
        End If

    End Sub

    ''' <summary>
    ''' Same items and selection rule as the toolstrip version, for an ordinary ComboBox.
    ''' </summary>
    Public Sub TeltaFen_erosion_baseline_combolist(lst As ComboBox, current_SEB_ID As Integer)

        lst.Items.Clear()
        lst.Items.Add(New ItemData("Actual value (no baseline)", 1))
        lst.Items.Add(New ItemData("Value relative to baseline", 2))

        Dim i, xxx As Object
        If lst.Items.Count > 0 Then
            i = -1
            Do
                i = i + 1
                xxx = CType(lst.Items(CInt(i)), ItemData).s
                If xxx = current_SEB_ID Then
                    lst.SelectedIndex = i
                    Exit Do
                ElseIf i = lst.Items.Count - 1 Then
                    lst.SelectedIndex = 0
                    Exit Do
                End If
            Loop
        End If

    End Sub


    ''' <summary>
    ''' Builds the baseline list from [Soil erosion baselines] in efadb instead of fixed items, with
    ''' text from Baseline name and value from SEB ID, then selects by current_SEB_ID as above.
    ''' </summary>
    Public Sub TeltaFen_erosion_baseline_combolist_old(lst As ComboBox, current_SEB_ID As Integer)

        Dim strSQL As String
        Dim db As DAO.Database
        Dim dbe As DAO.DBEngine
        Dim numplans, i As Object
        Dim i2, xxx As Object
        Dim rs1 As DAO.Recordset

        dbe = New DAO.DBEngine
        lst.Items.Clear()

        db = dbe.OpenDatabase(CStr(efadb), False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")

        strSQL = "SELECT * from [Soil erosion baselines]"
        rs1 = db.OpenRecordset(strSQL)
        ' Query the field list

        i = 0
        If rs1.EOF Then
            rs1.Close()
        Else
            rs1.MoveLast()
            numplans = rs1.RecordCount
            rs1.MoveFirst()
            ' Adds a row and advances, stopping once i reaches numplans, so exactly RecordCount
            ' rows are read; the EOF test above keeps the loop from running on an empty table.
            Do
                i = i + 1
                lst.Items.Add(New ItemData(CStr(rs1.Fields("Baseline name").Value), CLng(rs1.Fields("SEB ID").Value)))
                rs1.MoveNext()
                If i = numplans Then Exit Do
            Loop
            rs1.Close()
        End If
        ' Close the database

        rs1 = Nothing
        ' i2 is cleared here and then reused below to hold each item's s.
        i2 = Nothing
        db.Close()
        db = Nothing

        If lst.Items.Count > 0 Then
            xxx = -1
            Do
                xxx = xxx + 1
                i2 = CType(lst.Items(CInt(xxx)), ItemData).s
                If i2 = current_SEB_ID Then
                    lst.SelectedIndex = xxx
                    Exit Do
                ElseIf xxx = lst.Items.Count - 1 Then
                    lst.SelectedIndex = 0
                    Exit Do
                End If
            Loop
        End If

        Exit Sub

    End Sub
    ''' <summary>
    ''' Lists the impacts whose name contains searchterm, with text from Impact name and value from
    ''' IID, using the same parameterised LIKE search as ranking_list_listbox.
    ''' </summary>
    Public Sub TeltaFen_impacts_CheckedListBox(lst As CheckedListBox, searchterm As String)

        Dim strSQL As String
        Dim db As DAO.Database
        Dim dbe As DAO.DBEngine
        Dim numplans, i, xxx As Object
        Dim i2 As Object
        Dim rs1 As DAO.Recordset
        Dim qdf As DAO.QueryDef

        dbe = New DAO.DBEngine
        lst.Items.Clear()

        db = dbe.OpenDatabase(CStr(efadb), False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")

        strSQL = "PARAMETERS [pSearch] Text ( 255 ); SELECT * from [TeltaFen Impacts] where [Impact name] like '*' & [pSearch] & '*'"
        qdf = db.CreateQueryDef("", strSQL)
        ' Nothing becomes an empty string, so every non-null impact name matches.
        qdf.Parameters("pSearch").Value = If(searchterm, "")
        rs1 = qdf.OpenRecordset()
        ' Query the field list

        xxx = 0
        If rs1.EOF Then
            rs1.Close()
        Else
            rs1.MoveLast()
            numplans = rs1.RecordCount
            rs1.MoveFirst()
            Do
                xxx = xxx + 1
                lst.Items.Add(New ItemData(CStr(rs1.Fields("Impact name").Value), CLng(rs1.Fields("IID").Value)))
                rs1.MoveNext()
                If xxx = numplans Then Exit Do
            Loop
            rs1.Close()
        End If
        ' Close the database

        rs1 = Nothing
        i2 = Nothing
        db.Close()
        db = Nothing

        ' The selection target is the global current_IID, not a parameter, and index 0 is picked
        ' when the filtered list lacks it. On a CheckedListBox this highlights the item without
        ' ticking it.
        If lst.Items.Count > 0 Then
            xxx = -1
            Do
                xxx = xxx + 1
                i = CType(lst.Items(CInt(xxx)), ItemData).s
                If i = current_IID Then ' impact we are looking for
                    lst.SelectedIndex = xxx
                    Exit Do
                ElseIf xxx = lst.Items.Count - 1 Then
                    lst.SelectedIndex = 0
                    Exit Do
                End If
            Loop
        End If

        Exit Sub

    End Sub
End Module
