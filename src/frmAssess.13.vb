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

    Private Sub OpenLandAndFeatureManagerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenLandAndFeatureManagerToolStripMenuItem.Click
        Dim lfm As New frmLandManager
        lfm.ShowDialog()
        ' The manager may have changed the land or opened another file, so the file is read again.
        If current_fmdb <> "" Then open_file(current_fmdb)
    End Sub

    ''' <summary>
    ''' Adds the selected land to the assessment, or each land directly under a selected group.
    ''' </summary>
    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        Dim node As TreeNode = TreeView1.SelectedNode
        If IsNothing(node) Then Exit Sub

        If node.Name.StartsWith("L") Then
            add_land(-1, CInt(node.Name.Substring(1)), node.Text)
        ElseIf node.Name.StartsWith("G") Then
            group_being_added = True
            For Each child As TreeNode In node.Nodes
                If child.Name.StartsWith("L") Then add_land(-1, CInt(child.Name.Substring(1)), child.Text)
            Next
            group_being_added = False
        Else
            Exit Sub
        End If
        SOLVAVO_Target_Assess()
    End Sub

End Class
