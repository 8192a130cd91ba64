' Opens a user data file into this form and builds the grid that lists the land records of one
' group. open_file saves or discards pending changes and checks the file's version, upgrading a
' copy if needed. It then reads the file's settings into shared form fields, fills the toolstrip
' and the tree, and may offer to recalculate impacts; every path, including failures, ends at
' label 100. initialise_DGV_Group creates the grid columns from the efadb database.
' reset_DGV_Group and reset_DGV_Single hide columns or rows by their numeric parameter IDs.
' load_DGV_Group adds one row per land record of the group and then calls the per-feature and data
' loaders.
Partial Public Class frmLandManager
    Inherits System.Windows.Forms.Form

    Public Sub open_file(ByVal sfile)
        Dim response, ctext

        ' The save prompt appears only when a file is already open, auto-save is off and saveflag
        ' is 1; a result of 6 is Yes.
        If current_fmdb <> "" Then
            If AutoSave = False Then
                If saveflag = 1 Then
                    response = MsgBox("Do you wish to save the changes you have made to the data?" & vbCrLf & vbCrLf & "Note: switch on the auto-save option (on the Options menu) to avoid seeing this message", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Save")
                    If response = 6 Then
                        Call manual_save()
                    End If
                End If
            End If
        End If


        Dim response2
        Dim v
        ' get_version returns -1 for a file it cannot read; any other value that differs from
        ' current_userfile_version leads into the update path.
        v = get_version(sfile)

        If v = -1 Then
            MsgBox("Cannot open this file. This is either an invalid file or an old file type that is no longer supported", MsgBoxStyle.Critical, "Open file")
            GoTo 100
        End If

        If current_userfile_version <> v Then
            response = MsgBox("The file you are trying to open was created with an earlier version of the software. The file needs to be updated. Would you like to do this now?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Old file version")
            ' 7 is the No result; declining leaves the previously open file in place and jumps to
            ' the end.
            If response = 7 Then
                MsgBox("You cannot open this file until it has been updated.", MsgBoxStyle.Critical, "Old file version")
                GoTo 100
            End If
            MsgBox("It is recommended that you save the file as a new file before updating, thus keeping the original as a backup.", MsgBoxStyle.Critical, "Old file version")


            Dim outfile
            ' The update is applied to the file chosen in the save-as dialog, and sfile is
            ' switched to it, so the updated copy is the one opened; an empty name cancels.
            outfile = saveasdialog(sfile, 1)
            If outfile = "" Then
                MsgBox("File update cancelled.", MsgBoxStyle.Critical, "Old file version")
                GoTo 100
            End If


            Call file_structure_update(outfile, v)
            sfile = outfile
        End If

        Cursor.Current = Cursors.WaitCursor

        current_fmdb = sfile

        Call harmonise_decimal_sym()
        current_MSID = get_current_MSID()
        arable_area = get_arable_area()
        TeltaFen_arable_area = get_TeltaFen_arable_area()
        farm_area = get_farm_area()
        FullSOLVAVOList = get_FullSOLVAVOList()
        WorstBestCase = get_WorstBestCase()
        BasicAdvanced = get_BasicAdvanced()
        TeltaFen_SE_Baseline = get_TeltaFen_SE_Baseline()

        ' skipflag is set to 1 while the toolstrip combo boxes receive the file's stored values,
        ' and it stays set until the tree selection and status bar have been updated further down.
        skipflag = 1
        ToolStripComboBox2.SelectedIndex = BasicAdvanced

        Call assume_list_ToolStripComboBox(ToolStripComboBox3, WorstBestCase)
        Call SOLVAVOFull_list_toolstrip(ToolStripComboBox1)


        If TeltaFen_Mode > 0 Then
            Call TeltaFen_erosion_baseline_toolstrip_combolist(ToolStripComboBox4, TeltaFen_SE_Baseline)
        End If

        skipflag = 1

        current_SOLVAVO_year = get_SOLVAVO_data_version_for_assessments(sfile, -1998)

        ' A missing or zero year falls back to default_SOLVAVO_year.
        If IsNothing(current_SOLVAVO_year) Then
            current_SOLVAVO_year = default_SOLVAVO_year
        End If

        If current_SOLVAVO_year = 0 Then
            current_SOLVAVO_year = default_SOLVAVO_year
        End If

        efadb_version = get_database_version("SOLVAVO data", current_SOLVAVO_year)

        ' If the SOLVAVO data version check on the user file returns False, current_fmdb and
        ' skipflag are cleared, so no file counts as open, before jumping to the end.
        response = check_user_solvavo_db_version(sfile)

        If response = False Then
            current_fmdb = Nothing
            skipflag = 0
            GoTo 100
        End If

        ' An area of zero is shown as blank text rather than as 0.
        If farm_area = 0 Then
            FarmAreaText.Text = "  "
        Else
            FarmAreaText.Text = farm_area
        End If
        If arable_area = 0 Then
            ArableAreaText.Text = "  "
        Else
            ArableAreaText.Text = arable_area
        End If

        ' The freshly loaded data has no unsaved changes, so saveflag is cleared.
        saveflag = 0

        Call Load_LFM_Groups(TreeView)
        Call Load_LFM_Items(TreeView)
        TreeView.ExpandAll()

        If AutoSave = True Then
            SaveToolStripMenuItem1.Enabled = False
            ToolStripButton10.Enabled = False
        Else
            SaveToolStripMenuItem1.Enabled = True
            ToolStripButton10.Enabled = True
        End If

        ExportDataToExcelToolStripMenuItem.Enabled = True
        ImportDataFromExcelToolStripMenuItem.Enabled = True

        ' With no remembered feature or group, the first root node is selected; otherwise a
        ' remembered feature takes priority over a group, and its key is searched in the whole
        ' tree.
        If IsNothing(current_feature) And IsNothing(current_group) Then
            TreeView.SelectedNode = TreeView.Nodes(0)
        Else
            Dim tag
            If IsNothing(current_feature) Then
                tag = current_group
            Else
                tag = current_feature
            End If

            Dim tarray As TreeNode()
            Dim c_index As Integer

            Try
                tarray = TreeView.Nodes.Find(tag, True)
                ' Each match is selected in turn, so the last match wins; no match leaves the
                ' selection unchanged, and an exception falls back to the first root node.
                For c_index = 0 To tarray.Length - 1
                    TreeView.SelectedNode = tarray(c_index)
                Next c_index
            Catch ex As Exception
                TreeView.SelectedNode = TreeView.Nodes(0)
            End Try
        End If

10:     skipflag = 1
        Call parameter_report(-100)
        ToolStripStatusLabel1.Text = current_fmdb

        SaveToolStripMenuItem.Enabled = True

        ToolStripButton7.Enabled = True
        MSIDFlag.Image = Flags.Images(current_MSID)
        MSIDFlag.ToolTipText = get_MS_name(current_MSID, 1)
        skipflag = 0

        Dim e
        ' Assigning the same node again would not count as a selection change, so the selection is
        ' cleared first and then restored, which makes the tree raise its selection events for
        ' that node.
        e = TreeView.SelectedNode
        TreeView.SelectedNode = Nothing
        TreeView.SelectedNode = e

        ' The recent files list is refreshed both in this form's menu and in frmMain's menu.
        Call add_to_recent_files(current_fmdb)
        Call recent_files_menu()

        Call frmMain.recent_files_menu()
        Cursor.Current = Cursors.Default

        ' If both areas are missing, one combined prompt is used; if only one is zero, only that
        ' area is asked for.
        If farm_area = 0 Or arable_area = 0 Then
            response2 = MsgBox("The farm area and/or arable have not been set. Would you like to do this now?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Farm and arable areas")
            If response2 = 6 Then
                If farm_area = 0 And arable_area = 0 Then
                    Call enter_farm_and_arable_area()
                Else
                    If farm_area = 0 Then
                        Call enter_farm_area()
                    End If
                    If arable_area = 0 Then
                        Call enter_arable_area()
                    End If
                End If
            End If
        End If

        Dim uc
        uc = has_database_been_updated()

        If uc = True Then
            Dim nof
            nof = get_number_of_features()

            ' The wait message depends on the feature count: 29 features gives the short text and
            ' 30 gives the longer one.
            If nof < 30 Then
                ctext = "This may take a few minutes."
            Else
                ctext = "Given the number of features this may take a few minutes, so this might be a good time to have a cup of tea or coffee."
            End If


            ' The style flags add up to OKCancel (1) + AbortRetryIgnore (2) = 3, which is
            ' YesNoCancel, so the buttons are Yes, No and Cancel.
            response = MsgBox("The core database has been updated since the impact assessment for this file was last calculated (and/or data has been imported) for one or more features. This will require recalculating the impact values for all features. " & ctext & vbCrLf & vbCrLf & "Do you want to proceed?", MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, "Recalculate impacts")

            ' No (7) or Cancel (2) skips the recalculation and jumps to the end, which also skips
            ' the arable area and weighting checks below.
            If response = 7 Or response = 2 Then
                GoTo 100
            End If

            Call recalculate_impact_all()
        End If

        ' The arable area check runs only in the TeltaFen modes, i.e. TeltaFen_Mode 1 or 2.
        If TeltaFen_Mode > 0 Then
            Dim uc_a
            uc_a = has_arable_area_changed()

            If uc_a = True Then
                Dim nof
                nof = get_number_of_features()

                If nof < 30 Then
                    ctext = "This may take a few minutes."
                Else
                    ctext = "Given the number of features this may take a few minutes, so this might be a good time to have a cup of tea or coffee."
                End If


                response = MsgBox("The arable area has been changed since the impact assessment for this file was last calculated. This will require recalculating the impact values for all features. " & ctext & vbCrLf & vbCrLf & "Do you want to proceed?", MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, "Recalculate impacts")

                If response = 7 Or response = 2 Then
                    GoTo 100
                End If

                Call recalculate_impact_all()
            End If
        End If

        Dim wc
        ' Weighting changes are checked last, and they lead to the same recalculation prompt and
        ' the same cancel handling.
        wc = have_weightings_have_changed()

        If wc = True Then
            Dim nof
            nof = get_number_of_features()

            If nof < 30 Then
                ctext = "This may take a few minutes."
            Else
                ctext = "Given the number of features this may take a few minutes, so this might be a good time to have a cup of tea or coffee."
            End If

            response = MsgBox("Aggregation weights have been changed since this file was last opened. This will require recalculating the impact values for all features. " & ctext & vbCrLf & vbCrLf & " Do you want to proceed?", MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, "Recalculate impacts")

            If response = 7 Or response = 2 Then
                GoTo 100
            End If

            Call recalculate_impact_all()
        End If

100:
        ' Every exit path passes here, so the mode label is always refreshed; the doubled
        ' ampersand shows a single & in the label text.
        If TeltaFen_Mode = 0 Then
            SoftwareModeLabel.Text = "SOLVAVO only"
        ElseIf TeltaFen_Mode = 1 Then
            SoftwareModeLabel.Text = "SOLVAVO && TeltaFen"
        ElseIf TeltaFen_Mode = 2 Then
            SoftwareModeLabel.Text = "TeltaFen only"
        End If
    End Sub
    ''' <summary>
    ''' Builds the group grid columns from the SOLVAVO database: the ID column, then data items and
    ''' parameters in [Order] sequence.
    ''' </summary>
    Public Sub initialise_DGV_Group()
        ' The ID column is named "0", so reset_DGV_Group reads its name as 0 and never hides it.
        DGV_Group.Columns.Clear()
        DGV_Group.Rows.Clear()
        DGV_Group.Columns.Add("0", "ID")
        Dim sqlstring As String

        Dim edb As DAO.Database
        Dim ds As DAO.Recordset
        Dim eng As New DAO.DBEngine

        edb = eng.OpenDatabase(efadb, False, False, "MS Access;PWD=PLACEHOLDER_PASSWORD")

        sqlstring = "SELECT * from [Data Items]"
        ds = edb.OpenRecordset(sqlstring)

        ' MoveLast is needed so that DAO's RecordCount covers every record; the loop below then
        ' requests one record for each [Order] value from 1 up to that count.
        ds.MoveLast()
        Dim totdi
        totdi = ds.RecordCount
        ds.Close()

        Dim ic
        ic = 0

        Do
            ic = ic + 1

            sqlstring = "SELECT * from [Data Items] where [Order] = " & ic

            ds = edb.OpenRecordset(sqlstring)

            ' Each column's name is the data item's DID and its header is the display name;
            ' reset_DGV_Group later converts these names to numbers.
            DGV_Group.Columns.Add(ds("DID").Value, ds("Data Item Name").Value)
            ds.Close()

            If ic = totdi Then
                Exit Do
            End If
        Loop

        sqlstring = "SELECT * from [Parameters]"
        ds = edb.OpenRecordset(sqlstring)

        ds.MoveLast()
        Dim totp
        totp = ds.RecordCount
        Dim pCode
        ds.MoveFirst()
        ds.Close()

        ic = 0
        Do
            ic = ic + 1

            sqlstring = "SELECT * from [Parameters] where [Order] = " & ic

            ds = edb.OpenRecordset(sqlstring)

            ' Parameters with an SEI of 3 get no column but still use up an [Order] value; e.g.
            ' with 5 parameters, one of them SEI 3, four columns are added.
            If ds("Parameter SEI").Value = 3 Then
                GoTo skip_param
            End If

            pCode = ds("Parameter ID").Value

            DGV_Group.Columns.Add(pCode, get_parameter_name_fromID(pCode))

skip_param:
            ds.Close()

            If ic = totp Then
                Exit Do
            End If
        Loop

        ds = Nothing
        edb.Close()
        edb = Nothing
    End Sub
    ''' <summary>
    ''' Walks rows 0 to the last row; with tp = 1 the Value cells are emptied as well.
    ''' </summary>
    Public Sub reset_DGV_Single(ByVal tp) 'table reset (0 = reset table, 1 = empty value cells)
        Dim ic, jc

        ic = -1

        Do
            ic = ic + 1
            jc = CInt(DGV_Single.Rows(ic).Cells("Parameter ID").Value)
            If tp = 1 Then
                DGV_Single.Rows(ic).Cells("Value").Value = Nothing
            End If
            ' Rows with a Parameter ID above 0 or at or below -4 are hidden, and the others are
            ' left as they were; e.g. IDs 7 and -5 are hidden, while -2 is untouched.
            If jc > 0 Then
                DGV_Single.Rows(ic).Visible = False
            End If

            If jc <= -4 Then
                DGV_Single.Rows(ic).Visible = False
            End If
            If ic = DGV_Single.Rows.Count - 1 Then
                Exit Do
            End If
        Loop
    End Sub
    ''' <summary>
    ''' Hides columns whose numeric name is above 0 or at or below -4, using the same ranges as
    ''' reset_DGV_Single; with tp = 1 all rows are cleared first.
    ''' </summary>
    Public Sub reset_DGV_Group(ByVal tp)
        Dim ic, j

        If tp = 1 Then
            DGV_Group.Rows.Clear()
        End If

        ic = -1
        Do
            ic = ic + 1

            j = CInt(DGV_Group.Columns(ic).name)

            If j > 0 Then
                DGV_Group.Columns(ic).visible = False
            End If
            If j <= -4 Then
                DGV_Group.Columns(ic).visible = False
            End If

            If ic = DGV_Group.Columns.Count - 1 Then
                Exit Do
            End If
        Loop
    End Sub
    Public Sub load_DGV_Group(ByVal GID)
        Dim sqlstring As String
        Dim db As DAO.Database
        Dim ds As DAO.Recordset
        Dim eng As New DAO.DBEngine

        ' The grid is hidden while it is rebuilt and shown again on both exits.
        DGV_Group.Visible = False

        reset_DGV_Group(1)

        db = eng.OpenDatabase(current_fmdb, False, False)
        ' The user file is opened without a password, and CLng makes the group ID a numeric
        ' literal in the SQL.
        sqlstring = "SELECT * from [Land] where [Group ID] = " & CLng(GID)
        ds = db.OpenRecordset(sqlstring)

        Dim ic, fID

        Dim totrec
        ' A group with no land records leaves the grid empty and skips the data loaders.
        If ds.EOF Then
            ds.Close()
            db.Close()
            ds = Nothing
            db = Nothing
            DGV_Group.Visible = True
            Exit Sub
        End If

        ds.MoveLast()
        totrec = ds.RecordCount
        ds.MoveFirst()
        ic = 0

        ' The first pass adds one empty row per record, so the later passes can address the rows
        ' by index.
        Do
            ic = ic + 1
            DGV_Group.Rows.Add()
            ds.MoveNext()
            If ic = totrec Then
                Exit Do
            End If
        Loop

        ds.MoveFirst()

        ic = 0
        Do
            ic = ic + 1

            ' The second pass calls setup_DGV_Group_parameters for every land record whose feature
            ' ID is not -1.
            fID = get_land_feature_ID(ds("Land ID").Value)

            If fID <> -1 Then
                Call setup_DGV_Group_parameters(fID)
            End If


            ds.MoveNext()
            If ic = totrec Then
                Exit Do
            End If
        Loop

        ds.MoveFirst()
        ic = 0

        ' The third pass writes each record's Land ID and Land Name into cells 0 and 1 of row ic -
        ' 1, so the row order matches the recordset order.
        Do
            ic = ic + 1
            DGV_Group.Rows(ic - 1).Cells(0).Value = ds("Land ID").Value
            DGV_Group.Rows(ic - 1).Cells(1).Value = ds("Land Name").Value
            ds.MoveNext()

            If ic = totrec Then
                Exit Do
            End If
        Loop

        ds.Close()
        ds = Nothing

        db.Close()
        db = Nothing

        ' The data and impact values are loaded only after the recordset and database are closed,
        ' and the ID column is then hidden.
        Call load_DGV_Group_data()
        Call display_impact_group_of_features(GID)

        DGV_Group.Columns(0).Visible = False
        DGV_Group.Visible = True
    End Sub
End Class
