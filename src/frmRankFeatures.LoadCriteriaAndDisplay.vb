' Drives the feature-ranking form. On load it sizes the window, fills the option lists, makes sure
' a ranking and its default top-level criteria exist, and shows the stored whole-farm parameter
' classes. Criteria for the current ranking live in the Criteria table of the open database; they
' are added, removed or replaced through the criteria option list, the add and remove buttons and
' setup_default_criteria. display_ranking reads the check-box options and decides whether a change
' needs a full recalculation or only a re-sort; otherwise it builds, weights and sorts the ranking
' grid. Afterwards the options are written per ranking to Ranking Settings, and default weights go
' to Criteria. The shared flags ranking_done and recalc_shown record whether the grid is current
' and whether the recalculation prompt is showing.
Partial Public Class frmRankFeatures
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set True at the end of each display_ranking that reaches the sort and report.
    ''' </summary>
    Public multiple_ranking_done As Boolean
    ''' <summary>
    ''' True while the recalculation prompt from recalculate_report is showing;
    ''' display_ranking(False) returns early while it is set, and a full run clears it.
    ''' </summary>
    Public recalc_shown As Boolean

    Private Sub frmRankFeatures_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' Keeps ListBox3_SelectedIndexChanged from acting while the lists are filled and the saved
        ' criteria option is selected below; reset to 0 at the end of loading.
        skipflag = 1

        ' The form is 200 pixels smaller than the primary screen in each direction and placed 100
        ' pixels in from the top-left, so it sits centred; e.g. a 1920x1080 screen gives a
        ' 1720x880 form.
        Me.Width = Screen.PrimaryScreen.Bounds.Width - 200
        Me.Height = Screen.PrimaryScreen.Bounds.Height - 200


        Me.Location = New Point(100, 100)

        ' Later default-criteria setups use these copies, not the global flags, to decide whether
        ' to add the land-taken-out-of-production and feature-diversity criteria.
        local_LTOP = LTOP_criteria
        local_FD = FDI_criteria


        ranking_done = False

        If current_fmdb <> "" Then ToolStripStatusLabel2.Text = current_fmdb Else ToolStripStatusLabel2.Text = "No file open"

        MSIDFlag.Image = Flags.Images(current_MSID) : MSIDFlag.ToolTipText = get_MS_name(current_MSID, 1)

        ComboBox1.Items.Clear() : ComboBox1.Items.Add(New ItemData("Top level", 0)) : ComboBox1.Items.Add(New ItemData("Ecosystem services", 1)) : ComboBox1.Items.Add(New ItemData("Biodiversity", 2)) : ComboBox1.Items.Add(New ItemData("Management", 3)) : ComboBox1.SelectedIndex = 0

        ' The saved registry value picks Default (0), Auto-select (1) or Custom (2), falling back
        ' to 0 when nothing has been saved.
        ListBox3.Items.Clear() : ListBox3.Items.Add(New ItemData("Default (top level impacts)", 0)) : ListBox3.Items.Add(New ItemData("Auto-select (lowest scoring impacts on farm)", 1)) : ListBox3.Items.Add(New ItemData("Custom (select criteria manually)", 2)) : ListBox3.SelectedIndex = GetSetting(Application.ProductName, "Ranking Settings", "CriteriaOption", 0)

        ' The item values 1 to 6 are what display_ranking reads; the best, average and worst items
        ' sit at indexes 3, 4 and 5.
        CheckedListBox1.Items.Clear() : CheckedListBox1.Items.Add(New ItemData("Show SOLVAVO features only", 1)) : CheckedListBox1.Items.Add(New ItemData("Refine using whole farm data", 2)) : CheckedListBox1.Items.Add(New ItemData("Show overall ranking only", 3)) : CheckedListBox1.Items.Add(New ItemData("Rank by best case", 4)) : CheckedListBox1.Items.Add(New ItemData("Rank by average case", 5)) : CheckedListBox1.Items.Add(New ItemData("Rank by worst case", 6))

        ' Fills the ranking selector; an empty list means the database holds no ranking yet.
        ranking_list_toolstrip(ToolStripComboBox1, 0)

        'Create a ranking if none exist
        If ToolStripComboBox1.Items.Count = 0 Then
            ' The new ranking gets the default top-level criteria without a prompt (tp = 2) and
            ' default weights before the selector is refilled with it selected.
            create_initial_ranking()
            setup_default_criteria(2)
            Call get_default_weightings()
            ranking_list_toolstrip(ToolStripComboBox1, current_ranking_ID)
            SaveSetting(Application.ProductName, "Settings", "current_ranking_ID", current_ranking_ID)
        End If

        initialise_DGV_Single()

        ' Writes the stored class or value of each whole-farm parameter into matching visible rows
        ' of the single-feature grid, so initialise_DGV_Single has to run first.
        load_whole_farm_parameter_classes()
        ranking_welcome_report()

        skipflag = 0

    End Sub
    ''' <summary>
    ''' Adds a row named "Ranking 1" to the Ranking List table and makes it current, looking its ID
    ''' up by that name after the insert.
    ''' </summary>
    Sub create_initial_ranking()

        Dim db As DAO.Database = Nothing
        Dim rs As DAO.Recordset = Nothing

        Dim DAODBEngine As New DAO.DBEngine
        db = DAODBEngine.OpenDatabase(current_fmdb, False, False)
        Dim sSQL As String = "SELECT * from [Ranking List]"
        rs = db.OpenRecordset(sSQL)
        rs.AddNew()
        rs.Fields("Ranking name").Value = "Ranking 1"
        rs.Update()
        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing

        current_ranking = "Ranking 1"
        current_ranking_ID = get_rank_ID_from_name(current_ranking)

    End Sub

    ''' <summary>
    ''' For each record of the Whole Farm Parameters table, scans every row of DGV_Single and fills
    ''' the Value cell of visible rows whose Parameter ID equals the record's PID; hidden rows are
    ''' left unchanged.
    ''' </summary>
    Sub load_whole_farm_parameter_classes()

        Dim db As DAO.Database = Nothing
        Dim rs As DAO.Recordset = Nothing

        Dim DAODBEngine As New DAO.DBEngine
        db = DAODBEngine.OpenDatabase(current_fmdb, False, False)
        Dim sSQL As String = "SELECT * from [Whole Farm Parameters]"
        rs = db.OpenRecordset(sSQL)

        If rs.EOF Then
            rs.Close()
        Else
            ' Moving to the last record makes RecordCount the full count, which bounds the outer
            ' loop; the loop stops after that many records rather than testing EOF.
            rs.MoveLast()
            Dim rc = rs.RecordCount
            rs.MoveFirst()

            Dim rowc = 0

            Do
                rowc += 1
                Dim c = -1
                Dim pid

                Do
                    c += 1
                    If DGV_Single.Rows(c).Visible = True Then
                        pid = CInt(DGV_Single.Rows(c).Cells("Parameter ID").Value)
                        If pid = rs.Fields("PID").Value Then
                            ' Positive IDs store a class ID (CID) that is shown as its class name;
                            ' -2 stores a yield-factor choice, with CID 1 shown as "Existing" and
                            ' 2 as "New"; any other ID shows the stored Value directly.
                            If pid > 0 Then
                                DGV_Single.Rows(c).Cells("Value").Value = parameter_class_from_ID(pid, rs.Fields("CID").Value, 1)

                            ElseIf pid = -2 Then 'crop expected yield factors
                                If rs.Fields("CID").Value = 1 Then DGV_Single.Rows(c).Cells("Value").Value = "Existing"
                                If rs.Fields("CID").Value = 2 Then DGV_Single.Rows(c).Cells("Value").Value = "New"

                            Else
                                DGV_Single.Rows(c).Cells("Value").Value = rs.Fields("Value").Value

                            End If

                        End If
                    End If
                Loop Until c = DGV_Single.Rows.Count - 1

                If rowc = rc Then Exit Do
                rs.MoveNext()
            Loop

            rs.Close()

        End If


        rs = Nothing
        db.Close()
        db = Nothing

    End Sub
    ''' <summary>
    ''' Fills the picker list for the chosen criteria level. The top level lists the three impact
    ''' groups plus two optional ones, with values matching the IIDs that setup_default_criteria
    ''' uses; other levels list their impacts filtered by the search box text.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click

        ListBox1.Items.Clear()

        current_TID = (CType(ComboBox1.SelectedItem, ItemData)).s

        If current_TID = 0 Then
            ListBox1.Items.Add(New ItemData("Ecosystem services", 1))
            ListBox1.Items.Add(New ItemData("Biodiversity", 2))
            ListBox1.Items.Add(New ItemData("Management", 3))
            ' These follow the global flags, unlike setup_default_criteria, which uses the local
            ' copies taken at load.
            If LTOP_criteria Then ListBox1.Items.Add(New ItemData("Land taken out of production", 4))
            If FDI_criteria Then ListBox1.Items.Add(New ItemData("Feature diversity index", 5))
        Else
            impacts_list(ListBox1, TextBox1.Text, False, IconDetail)
        End If

    End Sub


    ''' <summary>
    ''' Puts the first splitter at a fifth of its container's height and the second at two thirds;
    ''' e.g. heights of 600 give distances of 120 and 400.
    ''' </summary>
    Public Sub Sizecontrols()

        SplitContainer7.SplitterDistance = SplitContainer7.Height / 5

        SplitContainer8.SplitterDistance = SplitContainer8.Height / 1.5

    End Sub

    Private Sub frmRankFeatures_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Call Sizecontrols()
    End Sub

    ''' <summary>
    ''' Also runs on a double-click in the picker list; the chosen level (TID) and impact (IID)
    ''' become one criterion of the current ranking.
    ''' </summary>
    Private Sub ToolStripButton11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton11.Click, ListBox1.DoubleClick

        'add criteria to list

        If IsNothing(ListBox1.SelectedItem) Then Exit Sub

        ranking_done = False

        Dim db As DAO.Database = Nothing
        Dim rs As DAO.Recordset = Nothing
        Dim DAODBEngine As New DAO.DBEngine
        db = DAODBEngine.OpenDatabase(current_fmdb, False, False)

        Dim tID = (CType(ComboBox1.SelectedItem, ItemData)).s
        Dim iID = (CType(ListBox1.SelectedItem, ItemData)).s

        ' The lookup makes the add idempotent: an existing TID/IID pair for this ranking is left
        ' as it is, and no duplicate row is written.
        Dim sSQL As String = "SELECT * from [Criteria] where [TID] = " & tID & " and [IID] = " & iID & " and [RID] = " & current_ranking_ID
        rs = db.OpenRecordset(sSQL)

        If rs.EOF = False Then

            rs.Close()

        Else

            rs.AddNew()
            rs.Fields("RID").Value = current_ranking_ID
            rs.Fields("TID").Value = CInt(tID)
            rs.Fields("IID").Value = CInt(iID)
            rs.Fields("Weight").Value = Nothing

            rs.Update()
            rs.Close()

        End If

        rs = Nothing
        db.Close()
        db = Nothing

        ' Refreshes the criteria list from the table so the new row shows.
        Call criteria_list(ListBox2)

    End Sub

    ''' <summary>
    ''' Deletes the selected criterion by its Criteria ID, limited to the current ranking, then
    ''' refreshes the list and shows the recalculation prompt.
    ''' </summary>
    Private Sub ToolStripButton12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton12.Click

        'remove criteria from list

        If ListBox2.Items.Count = 0 Then Exit Sub

        ranking_done = False

        Dim cID As Object = Nothing

        If IsNothing(ListBox2.SelectedItem) Then Exit Sub
        cID = (CType(ListBox2.SelectedItem, ItemData)).s
        If cID = Nothing Then Exit Sub

        Dim db As DAO.Database = Nothing
        Dim rs As DAO.Recordset = Nothing
        Dim DAODBEngine As New DAO.DBEngine
        db = DAODBEngine.OpenDatabase(current_fmdb, False, False)

        Dim sSQL As String = "SELECT * from [Criteria] where [Criteria ID] = " & cID & " and [RID] = " & current_ranking_ID
        rs = db.OpenRecordset(sSQL)

        rs.Delete()

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing

        Call criteria_list(ListBox2)

        ranking_done = False
        recalculate_report()        'prompt to rerank

    End Sub

    ''' <summary>
    ''' Replaces the current ranking's criteria with the top-level defaults: IIDs 1 to 3, plus 4 and
    ''' 5 when the local flags are set. With tp = 1 it asks first if criteria already exist; any
    ''' other value replaces them without asking.
    ''' </summary>
    Sub setup_default_criteria(ByVal tp)

        ranking_done = False

        Dim db As DAO.Database = Nothing
        Dim rs As DAO.Recordset = Nothing
        Dim DAODBEngine As New DAO.DBEngine
        db = DAODBEngine.OpenDatabase(current_fmdb, False, False)

        Dim sSQL As String = "SELECT * from [Criteria] where [RID] = " & current_ranking_ID
        rs = db.OpenRecordset(sSQL)

        If rs.EOF = False Then

            If tp = 1 Then
                ' OkCancel plus AbortRetryIgnore adds up to the YesNoCancel style, so the box
                ' shows Yes, No and Cancel.
                Dim a = MsgBox("Do you want to clear the current criteria and replace these with the default criteria?", MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, _
            "Use default criteria")

                ' On No or Cancel nothing is deleted or added. Selecting the last option (Custom)
                ' re-enters ListBox3_SelectedIndexChanged, and the jump skips to the closing code.
                If a = vbNo Or a = vbCancel Then rs.Close() : ListBox3.SelectedIndex = ListBox3.Items.Count - 1 : GoTo 10

            End If

            rs.MoveLast()
            Dim rc = rs.RecordCount
            rs.MoveFirst()

            ' Deletes each record in turn and moves on after each delete, rc times in all.
            For x As Object = 1 To rc

                rs.Delete()
                rs.MoveNext()

            Next

        End If

        rs.AddNew() : rs.Fields("RID").Value = current_ranking_ID : rs.Fields("TID").Value = 0 : rs.Fields("IID").Value = 1 : rs.Update()
        rs.AddNew() : rs.Fields("RID").Value = current_ranking_ID : rs.Fields("TID").Value = 0 : rs.Fields("IID").Value = 2 : rs.Update()
        rs.AddNew() : rs.Fields("RID").Value = current_ranking_ID : rs.Fields("TID").Value = 0 : rs.Fields("IID").Value = 3 : rs.Update()
        If local_LTOP Then rs.AddNew() : rs.Fields("RID").Value = current_ranking_ID : rs.Fields("TID").Value = 0 : rs.Fields("IID").Value = 4 : rs.Update()
        If local_FD Then rs.AddNew() : rs.Fields("RID").Value = current_ranking_ID : rs.Fields("TID").Value = 0 : rs.Fields("IID").Value = 5 : rs.Update()

        rs.Close()

10:
        rs = Nothing
        db.Close()
        db = Nothing

        Call criteria_list(ListBox2)

    End Sub
    ''' <summary>
    ''' Reacts to a new criteria option: shows the recalculation prompt, rebuilds the criteria for
    ''' Default or Auto-select, and enables the manual pickers only for Custom.
    ''' </summary>
    Private Sub ListBox3_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListBox3.SelectedIndexChanged

        ' Ignored during form load, when the saved option is selected in code.
        If skipflag = 1 Then Exit Sub

        ranking_done = False

        Dim a

        ' Set before the prompt so that display_ranking(False) at the end only checks that
        ' criteria exist and then returns without ranking.
        recalc_shown = True

        Call recalculate_report()

        a = (CType(ListBox3.SelectedItem, ItemData)).s

        ' For Default and Auto-select the criteria list is re-enabled below but the add button
        ' stays off; Custom re-enables both.
        ListBox2.Enabled = False
        ToolStripButton11.Enabled = False

        If a = 0 Then setup_default_criteria(1) : ListBox2.Enabled = True 'default
        If a = 1 Then lowscore_criteria() : ListBox2.Enabled = True 'lowscore
        ' No or Cancel above switched the option to Custom, whose own call has set the controls.
        If a <> (CType(ListBox3.SelectedItem, ItemData)).s Then Exit Sub
        If a = 2 Then ToolStripButton11.Enabled = True : ComboBox1.Enabled = True : TextBox1.Enabled = True : Button1.Enabled = True : ListBox1.Enabled = True : ListBox2.Enabled = True Else ComboBox1.Enabled = False : TextBox1.Enabled = False : Button1.Enabled = False : ListBox1.Enabled = False

        Call display_ranking(False)

    End Sub
    ''' <summary>
    ''' Ranks the features for the current criteria and options. With skip_recalc False, the ranking
    ''' stops before any work if a recalculation-relevant option changed or the prompt is already
    ''' showing; with True it ranks whatever changed.
    ''' </summary>
    Sub display_ranking(ByVal skip_recalc)

        Dim a = are_there_ranking_criteria()


        If a = False Then MsgBox("Please select some criteria to rank the features.", MsgBoxStyle.Critical, "No ranking criteria selected") : Exit Sub

        ' While recalc_shown is set, only a call with skip_recalc True gets past this point.
        If skip_recalc = False And recalc_shown Then Exit Sub

        Dim t, u, rank_option_previous

        rank_option_previous = rank_option
        t = use_whole_farm_data
        u = SOLVAVO_only

        ' baw is rebuilt from the check boxes. When several of the best, average and worst boxes
        ' are checked, the last one in list order wins; e.g. best and worst both checked gives 3.
        baw = 0

        Dim o

        ' GetItemCheckState returns 1 for a checked box, so unchecked and indeterminate boxes both
        ' count as off.
        For i As Integer = 0 To CheckedListBox1.Items.Count - 1
            o = (CType(CheckedListBox1.Items.Item(i), ItemData).s)
            If o = 1 Then
                If CheckedListBox1.GetItemCheckState(i) = 1 Then
                    SOLVAVO_only = True
                Else
                    SOLVAVO_only = False
                End If
            End If

            If o = 2 Then
                If CheckedListBox1.GetItemCheckState(i) = 1 Then
                    use_whole_farm_data = True
                Else
                    use_whole_farm_data = False
                End If
            End If

            If o = 3 Then
                If CheckedListBox1.GetItemCheckState(i) = 1 Then
                    overallonly = True
                Else
                    overallonly = False
                End If
            End If

            If o = 4 Then
                If CheckedListBox1.GetItemCheckState(i) = 1 Then
                    baw = 1
                End If
            End If

            If o = 5 Then
                If CheckedListBox1.GetItemCheckState(i) = 1 Then
                    baw = 2
                End If
            End If

            If o = 6 Then
                If CheckedListBox1.GetItemCheckState(i) = 1 Then
                    baw = 3
                End If
            End If

        Next i

        ' With none of the three checked, the saved choice (default 2, average) is used, and its
        ' box is checked so the list shows it.
        If baw = 0 Then
            baw = GetSetting(Application.ProductName, "Ranking Settings", "baw", 2)

            If baw = 1 Then
                CheckedListBox1.SetItemChecked(3, True)
            ElseIf baw = 2 Then
                CheckedListBox1.SetItemChecked(4, True)
            ElseIf baw = 3 Then
                CheckedListBox1.SetItemChecked(5, True)
            End If

        End If


        ' Read after the check boxes so it can be compared with the option saved at the start of
        ' this call.
        rank_option = (CType(ListBox3.SelectedItem, ItemData)).s

        If skip_recalc = False Then
            ' A change to whole-farm data, SOLVAVO-only or the criteria option needs a full
            ' recalculation, so only the prompt is shown. Changes to overallonly or
            ' best/average/worst only re-sort the grid.
            If use_whole_farm_data <> t Or SOLVAVO_only <> u Or rank_option <> rank_option_previous Then
                ranking_done = False
                recalculate_report()
                Exit Sub
            End If
        End If

        ' Reaching here means a ranking will be shown, so the prompt no longer applies.
        recalc_shown = False

        ' The grid is rebuilt only when ranking_done is False; otherwise the existing grid is just
        ' re-sorted.
        If ranking_done = False Then

            SetupRankingGrid() 'creates DGV
            ' get_default_weightings must run before PopulateRankingGrid, which weighs the overall
            ' scores with top_criteria_weights, and save_ranking_weightings, which copies them into
            ' the Criteria table.
            Call get_default_weightings()
            PopulateRankingGrid()
            If rank_option = 0 Then save_ranking_weightings()
            ranking_done = True

        End If

        ' baw picks the sort column, highest score first: 1 the maximum, 2 the average and 3 the
        ' minimum overall score, with the average used for any other value.
        Dim rank_option_txt = "Overall-Avr"

        If baw = 1 Then rank_option_txt = "Overall-Max"
        If baw = 2 Then rank_option_txt = "Overall-Avr"
        If baw = 3 Then rank_option_txt = "Overall-Min"

        RankingGrid.Sort(RankingGrid.Columns(rank_option_txt), ComponentModel.ListSortDirection.Descending)

        ' Stores the options just used, so they are kept with this ranking.
        save_ranking_settings()

        ranking_report()
        multiple_ranking_done = True

    End Sub

    ''' <summary>
    ''' Replaces all Ranking Settings rows of the current ranking with eight name/value rows holding
    ''' the criteria option, the check-box options, ranking_done and the local criteria flags.
    ''' </summary>
    Sub save_ranking_settings()
        Dim db As DAO.Database = Nothing
        Dim rs As DAO.Recordset = Nothing

        Dim DAODBEngine As Object = New DAO.DBEngine
        db = DAODBEngine.OpenDatabase(current_fmdb, False, False)
        Dim sSQL As String = "SELECT * from [Ranking Settings] where [RID] = " & current_ranking_ID
        rs = db.OpenRecordset(sSQL)


        If rs.EOF = False Then

            rs.MoveLast()
            Dim rc = rs.RecordCount
            rs.MoveFirst()

            For x As Object = 1 To rc

                rs.Delete()
                rs.MoveNext()

            Next

        End If

        ' Each setting is one row keyed by RID and Setting name, with its value in the Value
        ' field.
        rs.AddNew() : rs.Fields("RID").Value = current_ranking_ID : rs.Fields("Setting").Value = "Rank-CriteriaOption" : rs.Fields("Value").Value = rank_option : rs.Update()

        rs.AddNew() : rs.Fields("RID").Value = current_ranking_ID : rs.Fields("Setting").Value = "Rank-SOLVAVO_only" : rs.Fields("Value").Value = SOLVAVO_only : rs.Update()
        rs.AddNew() : rs.Fields("RID").Value = current_ranking_ID : rs.Fields("Setting").Value = "Rank-use_whole_farm_data" : rs.Fields("Value").Value = use_whole_farm_data : rs.Update()
        rs.AddNew() : rs.Fields("RID").Value = current_ranking_ID : rs.Fields("Setting").Value = "Rank-overallonly" : rs.Fields("Value").Value = overallonly : rs.Update()
        rs.AddNew() : rs.Fields("RID").Value = current_ranking_ID : rs.Fields("Setting").Value = "Rank-baw" : rs.Fields("Value").Value = baw : rs.Update()
        rs.AddNew() : rs.Fields("RID").Value = current_ranking_ID : rs.Fields("Setting").Value = "Rank-ranking_done" : rs.Fields("Value").Value = ranking_done : rs.Update()
        rs.AddNew() : rs.Fields("RID").Value = current_ranking_ID : rs.Fields("Setting").Value = "Rank-local_LTOP" : rs.Fields("Value").Value = local_LTOP : rs.Update()
        rs.AddNew() : rs.Fields("RID").Value = current_ranking_ID : rs.Fields("Setting").Value = "Rank-local_FD" : rs.Fields("Value").Value = local_FD : rs.Update()


        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing

    End Sub

    ''' <summary>
    ''' Copies top_criteria_weights into the Weight field of each top-level (TID 0) criterion of the
    ''' current ranking, but only under the default criteria option.
    ''' </summary>
    Sub save_ranking_weightings()
        'save ranking weights if default criteria in table Criteria (make sure default here is same as default in loading in ranking report
        If rank_option <> 0 Then Exit Sub

        Dim db As DAO.Database = Nothing
        Dim rs As DAO.Recordset = Nothing

        Dim DAODBEngine As New DAO.DBEngine
        db = DAODBEngine.OpenDatabase(current_fmdb, False, False)
        Dim sSQL As String = "SELECT * from [Criteria] where [RID] = " & current_ranking_ID & " and [TID] = 0"
        rs = db.OpenRecordset(sSQL)

        If rs.EOF Then
            rs.Close()
        Else
            rs.MoveLast()
            Dim rc = rs.RecordCount
            rs.MoveFirst()

            Dim rowc = 0

            Do
                rowc += 1

                rs.Edit()
                ' The array is indexed by the criterion's IID, so the row with IID 3 takes
                ' top_criteria_weights(3).
                rs.Fields("Weight").Value = top_criteria_weights(rs.Fields("IID").Value)
                rs.Update()

                If rowc = rc Then Exit Do
                rs.MoveNext()
            Loop

            rs.Close()

        End If

        rs = Nothing
        db.Close()
        db = Nothing

    End Sub


End Class
