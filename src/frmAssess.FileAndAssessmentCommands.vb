Partial Public Class frmAssess
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens farm file sfile in this window: the file's settings, the land tree, the element list
    ''' for its member state and year, and its assessments, the first of them loaded and assessed.
    ''' </summary>
    Public Sub open_file(ByVal sfile)
        Dim v
        v = get_version(sfile)
        If v = -1 Then
            MsgBox("Cannot open this file. This is either an invalid file or an old file type that is no longer supported", MsgBoxStyle.Critical, "Open file")
            Exit Sub
        End If
        If current_userfile_version <> v Then
            MsgBox("The file you are trying to open was created with an earlier version of the software. Open it in the land and feature manager to update it.", MsgBoxStyle.Critical, "Old file version")
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor

        current_fmdb = sfile
        load_file_settings(sfile)

        If check_user_solvavo_db_version(sfile) = False Then
            current_fmdb = Nothing
            Cursor.Current = Cursors.Default
            Exit Sub
        End If

        skipflag = 1
        ToolStripStatusLabel1.Text = current_fmdb
        ToolStripStatusSOLVAVOYear.Text = current_SOLVAVO_year
        ' An area of 0 is not set: blank, so the assessment asks for it.
        If arable_area = 0 Then FarmSizeText.Text = "" Else FarmSizeText.Text = arable_area
        SOLVAVO_years_list_toolstripcombo(ToolStripComboBox1, current_SOLVAVO_year)
        SOLVAVO_list(ListBox1, current_MSID, current_SOLVAVO_year)
        Me.Label3.Text = "SOLVAVO elements activated in " & get_MS_name(current_MSID, 1) & ":"
        MSIDFlag.Image = Flags.Images(current_MSID)
        MSIDFlag.ToolTipText = get_MS_name(current_MSID, 1)
        Call Load_LFM_Groups(TreeView1)
        Call Load_LFM_Items(TreeView1)
        TreeView1.ExpandAll()
        SaveAsToolStripMenuItem.Enabled = True
        ToolStripButton11.Enabled = True
        Call add_to_recent_files(current_fmdb)
        Call recent_files_menu()
        skipflag = 0

        ' load_assessment_list loads an assessment itself only when it creates the first one.
        current_assessment = Nothing
        load_assessment_list()
        If IsNothing(current_assessment) Then TabControl1_SelectedIndexChanged1(Nothing, New System.EventArgs)

        Cursor.Current = Cursors.Default
    End Sub

    Public Sub recent_files_menu()
        show_recent_files({File1ToolStripMenuItem, File2ToolStripMenuItem, File3ToolStripMenuItem, File4ToolStripMenuItem, File5ToolStripMenuItem, _
                           File6ToolStripMenuItem, File7ToolStripMenuItem, File8ToolStripMenuItem, File9ToolStripMenuItem, File10ToolStripMenuItem})
    End Sub

    ''' <summary>
    ''' Asks for the arable area (hectares; frmMyInputBox sets arable_area) and stores it in the
    ''' file.
    ''' </summary>
    Public Sub enter_arable_area()
        Dim myinputbox As New frmMyInputBox
        myinputbox.Text = "Arable area"
        myinputbox.Label1.Text = "Please enter the arable area for the farm (in hectares):"
        myinputbox.TextBox1.Text = CStr(arable_area)
        myinputbox.ShowDialog()
        If myinputbox_Cancel = True Then
        Else
            FarmSizeText.Text = CStr(arable_area)
            store_file_settings(current_fmdb)
        End If
    End Sub

    ''' <summary>
    ''' Shows the report of the selected TabControl2 page: progress and alerts, or the suggested
    ''' additions.
    ''' </summary>
    Public Sub report_display()
        Dim URL = LAD_path + "\prog_rep.htm"
        If TabControl2.SelectedIndex = 1 Then URL = LAD_path + "\options_rep.htm"

        ' WebBrowser3 is one control shared by both pages, so it is moved into the selected page.
        If Not TabControl2.SelectedTab Is Nothing AndAlso Not TabControl2.SelectedTab.Controls.Contains(WebBrowser3) Then
            TabControl2.SelectedTab.Controls.Add(WebBrowser3)
        End If
        WebBrowser3.Navigate(URL)
    End Sub

    ''' <summary>
    ''' The tree and the element list each take two thirds of their height, the descriptions the
    ''' rest.
    ''' </summary>
    Public Sub Sizecontrols()
        SplitContainer4.SplitterDistance = SplitContainer4.Height / 1.5
        SplitContainer5.SplitterDistance = SplitContainer5.Height / 1.5
    End Sub

    ''' <summary>
    ''' One row per feature that element EID takes for the member state and year; add_land and
    ''' load_SOLVAVO_features fill in the land. No element leaves the grid empty.
    ''' </summary>
    Private Sub setup_SOLVAVOFeatureGrid(ByVal EID)
        SOLVAVOFeatureGrid.Rows.Clear()
        SOLVAVOFeatureGrid.Columns.Clear()
        For Each c In {"FID", "SEID", "LID", "Feature", "Feature/Land", "Area", "Length", "Number", "Width", "Height", "SizeDisplay", "SOLVAVOSize"}
            SOLVAVOFeatureGrid.Columns.Add(c, c)
            SOLVAVOFeatureGrid.Columns(c).Visible = (c = "Feature" Or c = "Feature/Land" Or c = "SizeDisplay" Or c = "SOLVAVOSize")
        Next
        SOLVAVOFeatureGrid.Columns("SizeDisplay").HeaderText = "Size"
        SOLVAVOFeatureGrid.Columns("SOLVAVOSize").HeaderText = "SOLVAVO Size (m²)"
        If IsNothing(EID) Then Exit Sub

        Dim dbe As New DAO.DBEngine
        Dim db As DAO.Database = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        Dim qd As DAO.QueryDef = db.CreateQueryDef("", "PARAMETERS [pMSID] Long, [pEID] Long, [pYear] Long; SELECT * from [Element-Features] where [MSID] = [pMSID] and [EID] = [pEID] and [SOLVAVO Year] = [pYear]")
        qd.Parameters("pMSID").Value = current_MSID
        qd.Parameters("pEID").Value = EID
        qd.Parameters("pYear").Value = current_SOLVAVO_year
        Dim rs As DAO.Recordset = qd.OpenRecordset()
        Do Until rs.EOF
            Dim r = SOLVAVOFeatureGrid.Rows.Add()
            SOLVAVOFeatureGrid.Rows(r).Cells("FID").Value = rs.Fields("FID").Value
            SOLVAVOFeatureGrid.Rows(r).Cells("Feature").Value = get_feature_name(rs.Fields("FID").Value)
            rs.MoveNext()
        Loop
        rs.Close()
        db.Close()
    End Sub

    ''' <summary>
    ''' Puts element EID in grid row i under the lowest SEID the assessment has not used, and
    ''' records it in [Assessment EFAs] at once so the next element added gets another SEID.
    ''' </summary>
    Private Sub add_SOLVAVO(ByVal i, ByVal EID)
        Dim SEID = get_SEID(current_assessment)
        DataGridView1.Rows(i).Cells("SEID").Value = SEID
        DataGridView1.Rows(i).Cells("SOLVAVO ID").Value = EID
        DataGridView1.Rows(i).Cells("SOLVAVO Element").Value = get_element_name(EID, 2)
        DataGridView1.Rows(i).Cells("SOLVAVO Size").Value = 0

        Dim dbe As New DAO.DBEngine
        Dim db As DAO.Database = dbe.OpenDatabase(current_fmdb)
        Dim qd As DAO.QueryDef = db.CreateQueryDef("", "PARAMETERS [pAssessment] Text ( 255 ); SELECT * from [Assessment EFAs] where [Assessment name] = [pAssessment]")
        qd.Parameters("pAssessment").Value = current_assessment
        Dim rs As DAO.Recordset = qd.OpenRecordset()
        rs.AddNew()
        rs.Fields("Assessment name").Value = current_assessment
        rs.Fields("SEID").Value = SEID
        rs.Fields("SOLVAVO ID").Value = CInt(EID)
        rs.Fields("SOLVAVO Size").Value = 0
        rs.Update()
        rs.Close()
        db.Close()
    End Sub

    ''' <summary>
    ''' A tab is an assessment, loaded and assessed when selected; the last tab, "Add
    ''' Assessment...", asks for a new assessment's name and selects it.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged1(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        If tab_skip = 1 Or current_fmdb = "" Then Exit Sub

        If TabControl1.SelectedTab.Text = "Add Assessment..." Then
            frmEditName_flag = 1
            Dim en As New frmEditName
            en.Text = "Add assessment"
            en.Label1.Text = "Assessment name:"
            If en.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                ' frmEditName has stored the new assessment and made it current.
                load_assessment_list()
                For x = 0 To TabControl1.TabCount - 1
                    If TabControl1.TabPages(x).Text = current_assessment Then last_tab = x
                Next
            End If
            tab_skip = 1
            TabControl1.SelectedIndex = last_tab
            tab_skip = 0
        End If

        last_tab = TabControl1.SelectedIndex
        current_assessment = TabControl1.SelectedTab.Text
        TabControl1.SelectedTab.Controls.Add(SplitContainer6)
        load_assessment()
        SOLVAVO_Target_Assess()
    End Sub

    Private Sub OpenLandAndFeatureManagerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenLandAndFeatureManagerToolStripMenuItem.Click, OpenLandAndFeatureManagerToolStripMenuItem1.Click
        Dim lfm As New frmLandManager
        lfm.ShowDialog()
        ' The manager may have changed the land or opened another file, so the file is read again.
        If current_fmdb <> "" Then open_file(current_fmdb)
    End Sub

    ''' <summary>
    ''' Adds the selected land, or each land directly under a selected group, to the current row's
    ''' element (add_land moves on to a new blank row once it has filled the blank last row).
    ''' </summary>
    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        Dim node As TreeNode = TreeView1.SelectedNode
        If IsNothing(node) Then Exit Sub

        If node.Name.StartsWith("L") Then
            add_land(If(DataGridView1.CurrentCell Is Nothing, -1, DataGridView1.CurrentCell.RowIndex), CInt(node.Name.Substring(1)), node.Text)
        ElseIf node.Name.StartsWith("G") Then
            group_being_added = True
            For Each child As TreeNode In node.Nodes
                If child.Name.StartsWith("L") Then add_land(If(DataGridView1.CurrentCell Is Nothing, -1, DataGridView1.CurrentCell.RowIndex), CInt(child.Name.Substring(1)), child.Text)
            Next
            group_being_added = False
        Else
            Exit Sub
        End If
        SOLVAVO_Target_Assess()
    End Sub

    Private Sub NewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewToolStripMenuItem.Click, ToolStripButton9.Click
        Dim f As String = saveasdialog(current_fmdb, 0)
        If f = "" Then Exit Sub
        new_file_defaults(f)
        file_already_opened_flag = False
        open_file(f)
    End Sub

    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click, ToolStripButton10.Click
        Dim fd As New OpenFileDialog()
        fd.Filter = "SOLVAVO Calculator file|*.solvavo"
        fd.Title = "Open SOLVAVO Calculator file"
        If lastpath = "" Then
            fd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Else
            fd.InitialDirectory = lastpath
        End If
        If fd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            lastpath = IO.Path.GetDirectoryName(fd.FileName)
            SaveSetting(Application.ProductName, "Settings", "lastpath", lastpath)
            ' Another file: its rules year is checked again.
            file_already_opened_flag = False
            open_file(fd.FileName)
        End If
    End Sub

    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsToolStripMenuItem.Click, ToolStripButton11.Click
        Dim f As String = saveasdialog(current_fmdb, 1)
        If f <> "" Then open_file(f)
    End Sub

    Private Sub FileN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File1ToolStripMenuItem.Click, File2ToolStripMenuItem.Click, File3ToolStripMenuItem.Click, _
            File4ToolStripMenuItem.Click, File5ToolStripMenuItem.Click, File6ToolStripMenuItem.Click, File7ToolStripMenuItem.Click, File8ToolStripMenuItem.Click, _
            File9ToolStripMenuItem.Click, File10ToolStripMenuItem.Click
        ' "None" is the caption for an empty first history slot.
        If sender.Text = "None" Then Return
        file_already_opened_flag = False
        ' "File7ToolStripMenuItem" opens recent file 7.
        open_file(recent_files(CInt(sender.Name.Replace("File", "").Replace("ToolStripMenuItem", ""))))
    End Sub

    Private Sub ReportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReportToolStripMenuItem.Click, ToolStripButton12.Click
        ' report_options(0) 1 reports on the whole farm.
        report_options(0) = 1
        current_group_ID = 0
        Dim before As Object = current_fmdb
        Dim newform As New frmReport
        newform.ShowDialog()
        If current_fmdb <> before Then open_file(current_fmdb)
    End Sub

    Private Sub ShowMeHelpCentreToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowMeHelpCentreToolStripMenuItem.Click
        html_icon_key(0)
        Cursor.Current = Windows.Forms.Cursors.Default
        start_shell(LAD_path & "\help\SM_contents1.htm")
    End Sub

    ''' <summary>
    ''' Add goes to the "Add Assessment..." tab, which asks for the name; rename asks for the new
    ''' name of the current assessment (frmEditName stores both).
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click, AddAssessmentToolStripMenuItem.Click, AddAssessmentToolStripMenuItem1.Click
        If current_fmdb = "" Then Exit Sub
        TabControl1.SelectedIndex = TabControl1.TabCount - 1
    End Sub

    Private Sub ToolStripButton13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton13.Click, RenameAssessmentToolStripMenuItem.Click, RenameAssessmentToolStripMenuItem1.Click
        If current_fmdb = "" Or IsNothing(current_assessment) Then Exit Sub
        frmEditName_flag = 3
        Dim en As New frmEditName
        en.Text = "Rename assessment"
        en.Label1.Text = "Assessment name:"
        en.TextBox1.Text = current_assessment
        If en.ShowDialog() = System.Windows.Forms.DialogResult.OK Then TabControl1.SelectedTab.Text = current_assessment
    End Sub

    ''' <summary>
    ''' Deletes the current assessment with its elements and features, then shows the first one
    ''' left (load_assessment_list makes a new one when none is).
    ''' </summary>
    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click, DeleteAssessmentToolStripMenuItem.Click, DeleteAssessmentToolStripMenuItem1.Click
        If current_fmdb = "" Or IsNothing(current_assessment) Then Exit Sub
        If MsgBox("Are you sure you want to delete the assessment """ & current_assessment & """?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Delete assessment") <> MsgBoxResult.Yes Then Exit Sub
        Dim aid = get_assess_ID_from_name(current_assessment)
        Dim dbe As New DAO.DBEngine
        Dim db As DAO.Database = dbe.OpenDatabase(current_fmdb)
        For Each t In {"Assessment SOLVAVO-Features", "Assessment EFAs", "Assessments"}
            ' With its features gone its impacts aggregate to nothing, which clears its rows in
            ' [Impact (aggregated) Group].
            If t = "Assessments" Then aggregate_impacts_into_groups(-1, aid)
            Dim qd As DAO.QueryDef = db.CreateQueryDef("", "PARAMETERS [pAssessment] Text ( 255 ); SELECT * from [" & t & "] where [Assessment name] = [pAssessment]")
            qd.Parameters("pAssessment").Value = current_assessment
            Dim rs As DAO.Recordset = qd.OpenRecordset()
            Do Until rs.EOF
                rs.Delete()
                rs.MoveNext()
            Loop
            rs.Close()
        Next
        db.Close()
        current_assessment = Nothing
        load_assessment_list()
        If IsNothing(current_assessment) Then TabControl1_SelectedIndexChanged1(Nothing, New System.EventArgs)
    End Sub

    Private Sub TabControl1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.Click
        ' A right click on the tabs offers adding, renaming and deleting assessments.
        If CType(e, MouseEventArgs).Button = MouseButtons.Right Then ContextMenuStrip2.Show(TabControl1, CType(e, MouseEventArgs).Location)
    End Sub

    ''' <summary>
    ''' Shows the features of the selected row's element. The blank last row keeps the features on
    ''' show, so those that add_land has just filled stay when it moves on to that row.
    ''' </summary>
    Private Sub DataGridView1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.CurrentCellChanged
        If skipflag = 1 Or IsNothing(DataGridView1.CurrentCell) Then Exit Sub
        Dim SOLVAVO_ID = DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells("SOLVAVO ID").Value
        If IsNothing(SOLVAVO_ID) Then Exit Sub
        setup_SOLVAVOFeatureGrid(SOLVAVO_ID)
        load_SOLVAVO_features(DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells("SEID").Value, SOLVAVO_ID)
    End Sub

    ''' <summary>
    ''' A row's Delete button takes its element and the element's features out of the assessment.
    ''' </summary>
    Private Sub DataGridView1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.Click
        If IsNothing(DataGridView1.CurrentCell) Then Exit Sub
        If DataGridView1.CurrentCell.OwningColumn.Name <> "Delete" Then Exit Sub
        Dim r = DataGridView1.CurrentCell.RowIndex
        Dim SEID = DataGridView1.Rows(r).Cells("SEID").Value
        Dim EID = DataGridView1.Rows(r).Cells("SOLVAVO ID").Value
        If IsNothing(SEID) Then Exit Sub
        ' The element's features with no land in them are saved over the stored ones.
        setup_SOLVAVOFeatureGrid(EID)
        save_SOLVAVO_features(SEID, EID)
        DataGridView1.Rows.RemoveAt(r)
        setup_SOLVAVOFeatureGrid(Nothing)
        DataGridView1_CurrentCellChanged(sender, e)
        SOLVAVO_Target_Assess()
    End Sub

    Private Sub DeleteFeatureToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteFeatureToolStripMenuItem.Click, DeleteFeatureToolStripMenuItem1.Click
        Dim node As TreeNode = TreeView1.SelectedNode
        If IsNothing(node) OrElse Not node.Name.StartsWith("L") Then Exit Sub
        If delete_land(CInt(node.Name.Substring(1))) = False Then Exit Sub
        Load_LFM_Groups(TreeView1)
        Load_LFM_Items(TreeView1)
        TreeView1.ExpandAll()
        load_assessment()
        SOLVAVO_Target_Assess()
    End Sub

    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click
        If current_fmdb = "" Or IsNothing(ListBox1.SelectedItem) Then Exit Sub
        ' The element goes in the blank last row, and a new blank row follows it.
        Dim i = DataGridView1.Rows.Count - 1
        Dim EID = CType(ListBox1.SelectedItem, ItemData).s
        add_SOLVAVO(i, EID)
        DataGridView1.Rows.Add()
        ' The new element is the current row, for the lands added next.
        DataGridView1.CurrentCell = DataGridView1.Rows(i).Cells("SOLVAVO Element")
        setup_SOLVAVOFeatureGrid(EID)
        SOLVAVO_Target_Assess()
    End Sub

    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
        If current_fmdb = "" Then Exit Sub
        ' Every land in the tree, at any depth of groups, as a group's lands are added.
        Dim nodes As New Stack(Of TreeNode)(TreeView1.Nodes.Cast(Of TreeNode))
        group_being_added = True
        Do While nodes.Count > 0
            Dim node = nodes.Pop()
            For Each child As TreeNode In node.Nodes
                nodes.Push(child)
            Next
            If node.Name.StartsWith("L") Then add_land(-1, CInt(node.Name.Substring(1)), node.Text)
        Loop
        group_being_added = False
        SOLVAVO_Target_Assess()
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        If IsNothing(ListBox1.SelectedItem) Then Exit Sub
        Dim EID = CType(ListBox1.SelectedItem, ItemData).s
        Dim fn As String = LAD_path & "\solvavo_desc.htm"
        Using oWrite = New IO.StreamWriter(fn)
            General_header(oWrite, "core")
            solvavo_desc_html(oWrite, EID, current_MSID)
            solvavo_calc_details_html(oWrite, EID, current_MSID, current_SOLVAVO_year)
            Endrep(oWrite)
        End Using
        WebBrowser2.Navigate(fn)
    End Sub

    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        If Not e.Node.Name.StartsWith("L") Then Exit Sub
        Dim fn As String = LAD_path & "\land_desc.htm"
        Using oWrite = New IO.StreamWriter(fn)
            General_header(oWrite, "core")
            land_desc_html(oWrite, CInt(e.Node.Name.Substring(1)))
            Endrep(oWrite)
        End Using
        WebBrowser1.Navigate(fn)
    End Sub

    Private Sub frmAssess_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Call Sizecontrols()
    End Sub

    Private Sub SplitContainer6_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles SplitContainer6.DoubleClick
        ' A double click on the splitter puts it back at two thirds, as Sizecontrols does the others.
        SplitContainer6.SplitterDistance = SplitContainer6.Height / 1.5
    End Sub

    ''' <summary>
    ''' Show (7) and Hide (8) the right panel of elements, each the reverse of the other as the
    ''' form loads them; the panel's label does whichever is offered.
    ''' </summary>
    Private Sub ToolStripButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton7.Click
        AssessRightSplit = 1
        SplitContainer2.SplitterDistance = SplitContainer2.Width * 0.66
        ToolStripButton8.Visible = True
        ToolStripButton7.Visible = False
    End Sub

    Private Sub ToolStripButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton8.Click
        AssessRightSplit = 0
        SplitContainer2.SplitterDistance = SplitContainer2.Width - 32
        ToolStripButton7.Visible = True
        ToolStripButton8.Visible = False
    End Sub

    Private Sub ToolStripLabel2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripLabel2.Click
        If AssessRightSplit = 0 Then ToolStripButton7_Click(sender, e) Else ToolStripButton8_Click(sender, e)
    End Sub

    Private Sub FarmSizeText_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FarmSizeText.Click
        If current_fmdb = "" Then Exit Sub
        enter_arable_area()
        ' Reloaded first, as a tab is, so no warning cell of the last run stands in for a size.
        load_assessment()
        SOLVAVO_Target_Assess()
    End Sub

    ''' <summary>
    ''' Another SOLVAVO year, as frmListDialog's year choice: every assessment is recalculated under
    ''' its rules, and the file is shown again.
    ''' </summary>
    Private Sub ToolStripComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox1.SelectedIndexChanged
        If skipflag = 1 Or current_fmdb = "" Then Exit Sub
        Dim temp As Object = CInt(CType(ToolStripComboBox1.SelectedItem, ItemData).s)
        If temp = current_SOLVAVO_year Then Exit Sub
        If are_there_any_assessments() = True Then
            If MsgBox("Changing the SOLVAVO Year will change the rules used for all assessments in this file. Each assessment will be recalculated, which may involve " & _
                      "some automatic alteration to the assessments." & vbCrLf & vbCrLf & "Do you want to proceed?", vbQuestion + vbYesNo, "SOLVAVO Year") = vbNo Then
                skipflag = 1
                SOLVAVO_years_list_toolstripcombo(ToolStripComboBox1, current_SOLVAVO_year)
                skipflag = 0
                Exit Sub
            End If
        End If
        current_SOLVAVO_year = temp
        efadb_version = get_database_version("SOLVAVO data", current_SOLVAVO_year)
        update_SOLVAVO_calculation(current_fmdb)
        open_file(current_fmdb)
    End Sub

    Private Sub TabControl2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl2.SelectedIndexChanged
        report_display()
    End Sub

    ''' <summary>
    ''' The report's links: vss shows the suggested additions, nfw.nnn opens the feature ranking
    ''' tool and nfw.rrr lists the ranked features among the suggestions.
    ''' </summary>
    Private Sub WebBrowser3_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBrowser3.Navigating
        Dim direct As String = e.Url.ToString
        Select Case direct.Substring(direct.Length - 3)
            Case "vss"
                e.Cancel = True
                TabControl2.SelectedIndex = 1
            Case "nnn"
                e.Cancel = True
                Dim rf As New frmRankFeatures
                rf.ShowDialog()
                SOLVAVO_Target_Assess()
            Case "rrr"
                e.Cancel = True
                show_options_ranked = True
                SOLVAVO_Target_Assess()
        End Select
    End Sub

    Private Sub WebBrowser2_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBrowser2.Navigating
        Dim direct As String = e.Url.ToString
        If direct.Substring(direct.Length - 3) = "def" Then
            e.Cancel = True
            ' "12.def" is definition 12.
            definition_html(CInt(IO.Path.GetFileNameWithoutExtension(direct)))
            start_shell(LAD_path & "\definition.htm")
        End If
    End Sub

    ' A page's Document is only ready once it has loaded, so the context-menu handler is attached
    ' after each load.
    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        AddHandler WebBrowser1.Document.ContextMenuShowing, AddressOf WebContextMenuShowing
    End Sub

    Private Sub WebBrowser2_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser2.DocumentCompleted
        AddHandler WebBrowser2.Document.ContextMenuShowing, AddressOf WebContextMenuShowing
    End Sub

    Private Sub WebBrowser3_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser3.DocumentCompleted
        AddHandler WebBrowser3.Document.ContextMenuShowing, AddressOf WebContextMenuShowing
    End Sub

    ''' <summary>
    ''' Cancels the browser's default right-click menu.
    ''' </summary>
    Private Sub WebContextMenuShowing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.HtmlElementEventArgs)
        e.ReturnValue = False
    End Sub

End Class
