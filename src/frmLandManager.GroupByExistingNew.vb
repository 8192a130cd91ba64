' Handles the land manager form's browser links, report buttons, recent-file menu, impact
' recalculation and automatic regrouping of land into Existing and New groups. Links in the
' embedded browsers are recognised by the last three characters of their URL: the navigation is
' cancelled and a local action runs instead. Several handlers read the selected tree node's name.
' Its first letter (R, G or L) gives the kind of item and the rest gives its numeric ID. Work on
' the open farm file goes through DAO against current_fmdb. The regrouping rewrites the Groups
' table, reassigns each Land row, then calls recalculate_impact_all before showing the tree again.
Imports System.IO
Partial Public Class frmLandManager
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Dispatches on the URL's last three characters, so a link ending "/17.def" yields code "def"
    ''' and feature number 17. Only recognised codes cancel navigation; any other link is left to
    ''' load in the browser.
    ''' </summary>
    Private Sub WebBrowser2_Navigating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBrowser2.Navigating
        ' capture which link has been clicked

        Dim direct As String = e.Url.ToString

        Dim code As New Object, number As New Object, feature_no As New Object, lfm_typ As New Object, grp_no As New Object


        code = direct.Substring(direct.Length - 3)
        ' The "key" link calls html_icon_key(0) and then opens icon_key.htm from LAD_path in a
        ' separate process, not inside the embedded browser.
        If code = "key" Then
            e.Cancel = True
            Dim keyfile As String
            keyfile = LAD_path & "\icon_key.htm"
            html_icon_key(0)

            Cursor.Current = System.Windows.Forms.Cursors.Default
            Dim keywindow As New System.Diagnostics.Process
            Dim startInfo As New System.Diagnostics.ProcessStartInfo(keyfile)
            ' Mono 6.8's shell execute never reaches its xdg-open fallback for a document ("Access denied"): name xdg-open.
            If Type.GetType("Mono.Runtime") IsNot Nothing Then startInfo = New ProcessStartInfo("xdg-open", """" & startInfo.FileName.Replace("\", "/") & """")
            ' UseShellExecute is set on whichever ProcessStartInfo is in use, so the xdg-open
            ' replacement also launches through the shell.
            startInfo.UseShellExecute = True
            startInfo.WindowStyle = ProcessWindowStyle.Normal
            keywindow.StartInfo = startInfo
            keywindow.Start()
        ElseIf code = "def" Then
            current_group = Nothing
            ' The file name without extension must be numeric for CInt, so "…/17.def" gives "17"
            ' and feature 17; current_group is cleared before the definition page is built.
            number = Path.GetFileNameWithoutExtension(direct)
            feature_no = CInt(number)
            e.Cancel = True
            Dim deffile As String
            deffile = LAD_path & "\definition.htm"
            ' definition_html is called for the feature before definition.htm is opened, using the
            ' same launch pattern as the icon key.
            definition_html(feature_no)

            Dim defwindow As New System.Diagnostics.Process
            Dim startInfo As New System.Diagnostics.ProcessStartInfo(deffile)
            ' Mono 6.8's shell execute never reaches its xdg-open fallback for a document ("Access denied"): name xdg-open.
            If Type.GetType("Mono.Runtime") IsNot Nothing Then startInfo = New ProcessStartInfo("xdg-open", """" & startInfo.FileName.Replace("\", "/") & """")
            startInfo.UseShellExecute = True
            startInfo.WindowStyle = ProcessWindowStyle.Normal
            defwindow.StartInfo = startInfo
            defwindow.Start()



        ElseIf direct.Substring(direct.Length - 3) = "ggg" Then
            e.Cancel = True
            ' The "ggg" link switches the tab control back to its first tab.
            TabControl1.SelectedIndex = 0
        ElseIf direct.Substring(direct.Length - 3) = "sss" Then
            e.Cancel = True
            manual_save()

        ElseIf direct.Substring(direct.Length - 3) = "aus" Then
            ' Auto-save is switched on only after Yes. No or Cancel returns with the navigation
            ' already cancelled, and Yes runs the same handler as the menu item.
            e.Cancel = True
            Dim answer
            answer = MsgBox("This will switch on the auto-save function, which will automatically save data as you enter it. This will make data entry slightly slower. Do you want to proceed with switching on auto-save?", MsgBoxStyle.Question + vbYesNoCancel, "Auto-save")
            If answer = vbNo Or answer = vbCancel Then
                Return
            End If
            AutoSaveToolStripMenuItem_Click(sender, New System.EventArgs)
        ElseIf direct.Substring(direct.Length - 3) = "hhh" Then
            e.Cancel = True
            Dim grpname
            Dim groupnumber
            Dim lfm_type_ID
            Dim r_no
            Dim helpfile As String
            helpfile = LAD_path & "\impact_icons_hierarchy.htm"

            ' Requires a selected tree node, whose first letter picks the report scope. R sets
            ' group 0 and report option 1. G sets a group and option 2. L sets a single feature
            ' and option 3.
            grpname = TreeView.SelectedNode.Name
            lfm_type_ID = grpname.Substring(0, 1)
            If lfm_type_ID = "R" Then
                current_group_ID = 0
                report_options(0) = 1
                switch_on_hreport(1)
            End If
            If lfm_type_ID = "G" Then

                ' Substring(length - (length - 1)) is Substring(1), which drops the one-letter
                ' prefix; for "G12", 3 - 2 = 1 gives "12" and current_group_ID 12.
                groupnumber = TreeView.SelectedNode.Name.substring(grpname.length - (grpname.length - 1))
                current_group_ID = CInt(groupnumber)

                report_options(0) = 2

                switch_on_hreport(2)
            End If
            ' A feature uses report option 3 but marks content in report 2, the same RID a group
            ' uses, while R passes RID 1.
            If lfm_type_ID = "L" Then
                groupnumber = TreeView.SelectedNode.Name.substring(grpname.length - (grpname.length - 1))
                current_feature_ID = CInt(groupnumber)
                report_options(0) = 3
                switch_on_hreport(2)
            End If


            ' current_fmdb is remembered before the modal report dialog, and open_file runs only
            ' if the path differs after the dialog closes.
            Dim before As New Object
            before = current_fmdb
            Dim newform As New frmReport
            newform.ShowDialog()

            If current_fmdb <> before Then

                open_file(current_fmdb)
            End If



        Else

        End If


    End Sub
    ''' <summary>
    ''' Sets Selected = 1 on the Reports content row for report RID with Content ID 3, in the efadb
    ''' database rather than the open farm file. Edit applies to the recordset's current row, so
    ''' with several matches only the first is changed.
    ''' </summary>
    Sub switch_on_hreport(ByVal RID)

        Dim db_link As String = efadb
        Dim DBEngine As New DAO.DBEngine
        Dim db As DAO.Database = DBEngine.OpenDatabase(db_link, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        Dim Rstn As DAO.Recordset
        Dim RstSQLn As String
        RstSQLn = "SELECT * from [Reports content]"
        ' RID passes through CLng before being joined into the SQL, so the WHERE clause receives a
        ' whole number.
        RstSQLn = RstSQLn & " where [RID] = " & CLng(RID) & " and [Content ID] = 3"
        Rstn = db.OpenRecordset(RstSQLn)
        With Rstn
            .Edit()
            .Fields("Selected").Value = 1
            .Update()
            .Close()
        End With

        Rstn = Nothing

        db.Close()
        db = Nothing
    End Sub

    ''' <summary>
    ''' Selects the scope the same way as the hhh link but marks no report content. With no file
    ''' open, the node is not read and the report dialog still opens with whatever scope values were
    ''' set earlier.
    ''' </summary>
    Private Sub ToolStripButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton8.Click
        Dim grpname
        Dim groupnumber
        Dim lfm_type_ID
        Dim r_no

        If current_fmdb = "" Then
        Else
            grpname = TreeView.SelectedNode.Name
            lfm_type_ID = grpname.Substring(0, 1)
            ' Option 1 is set first, so a node whose prefix is not R, G or L gets option 1 and
            ' keeps the previous group and feature IDs.
            report_options(0) = 1
            If lfm_type_ID = "R" Then
                current_group_ID = 0
                report_options(0) = 1
            End If
            If lfm_type_ID = "G" Then

                groupnumber = TreeView.SelectedNode.Name.substring(grpname.length - (grpname.length - 1))
                current_group_ID = CInt(groupnumber)

                report_options(0) = 2

            End If
            If lfm_type_ID = "L" Then
                groupnumber = TreeView.SelectedNode.Name.substring(grpname.length - (grpname.length - 1))
                current_feature_ID = CInt(groupnumber)
                report_options(0) = 3

            End If

        End If

        Dim before As New Object
        before = current_fmdb
        Dim newform As New frmReport
        newform.ShowDialog()

        If current_fmdb <> before Then

            open_file(current_fmdb)
        End If
    End Sub

    ''' <summary>
    ''' A first entry labelled "None" is ignored; the other entries do not check this. Each handler
    ''' clears the current feature and group and resets file_already_opened_flag, then calls
    ''' open_file on recent_files at its own index from 1 to 10.
    ''' </summary>
    Private Sub File1ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File1ToolStripMenuItem.Click
        If File1ToolStripMenuItem.Text = "None" Then Return
        current_feature = Nothing
        current_group = Nothing
        file_already_opened_flag = False
        open_file(recent_files(1))

    End Sub

    'functions for the history list
    Private Sub File2ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File2ToolStripMenuItem.Click
        current_feature = Nothing
        current_group = Nothing
        file_already_opened_flag = False
        open_file(recent_files(2))
    End Sub

    Private Sub File3ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File3ToolStripMenuItem.Click
        current_feature = Nothing
        current_group = Nothing
        file_already_opened_flag = False
        open_file(recent_files(3))
    End Sub

    Private Sub File4ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File4ToolStripMenuItem.Click
        current_feature = Nothing
        current_group = Nothing
        file_already_opened_flag = False
        open_file(recent_files(4))
    End Sub

    Private Sub File5ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File5ToolStripMenuItem.Click
        current_feature = Nothing
        current_group = Nothing
        file_already_opened_flag = False
        open_file(recent_files(5))
    End Sub

    Private Sub File6ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File6ToolStripMenuItem.Click
        current_feature = Nothing
        current_group = Nothing
        file_already_opened_flag = False
        open_file(recent_files(6))
    End Sub

    Private Sub File7ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File7ToolStripMenuItem.Click
        current_feature = Nothing
        current_group = Nothing
        file_already_opened_flag = False
        open_file(recent_files(7))
    End Sub

    Private Sub File8ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File8ToolStripMenuItem.Click
        current_feature = Nothing
        current_group = Nothing
        file_already_opened_flag = False
        open_file(recent_files(8))
    End Sub

    Private Sub File9ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File9ToolStripMenuItem.Click
        current_feature = Nothing
        current_group = Nothing
        file_already_opened_flag = False
        open_file(recent_files(9))
    End Sub

    Private Sub File10ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File10ToolStripMenuItem.Click
        current_feature = Nothing
        current_group = Nothing
        file_already_opened_flag = False
        open_file(recent_files(10))
    End Sub

    ''' <summary>
    ''' Recalculation needs an open file; otherwise only a message is shown.
    ''' </summary>
    Private Sub ToolStripButton9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton9.Click
        If current_fmdb = "" Then
            MsgBox("Please open a file first.", MsgBoxStyle.Information, "Cannot proceed")

        Else

            recalculate_impact_all()

        End If

    End Sub
    ''' <summary>
    ''' Walks each Land row of the open file, passing its Land ID to load_DGV_Single and then
    ''' save_land_data_single(ID, 0, 0), with progress shown in the status strip.
    ''' </summary>
    Sub recalculate_impact_all()

        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Dim db_link As String = current_fmdb
        Dim DBEngine As New DAO.DBEngine
        Dim db As DAO.Database = DBEngine.OpenDatabase(db_link)

        Dim sql As String
        Dim Rst As DAO.Recordset
        sql = "SELECT * from [Land]"

        Rst = db.OpenRecordset(sql)
        If Rst.EOF = True Then
            Rst.Close()

        Else
            ' DAO's RecordCount counts only rows already visited, so MoveLast comes first to get
            ' the full count, then MoveFirst returns to the start.
            Rst.MoveLast()
            Dim max
            max = Rst.RecordCount()
            Dim c
            Dim NUM
            Rst.MoveFirst()
            ToolStripProgressBar1.Value = 0
            ToolStripProgressBar1.Maximum = max
            ToolStripProgressBar1.Visible = True
            ToolStripStatusLabel2.Text = "Calculating..."
            ToolStripStatusLabel2.Visible = True

            ' In a batch run a second progress bar tracks the same count, and DoEvents lets
            ' pending window messages be processed between rows; outside a batch the bars update
            ' without it.
            If batch_flag = True Then
                ToolStripProgressBar2.Value = 0
                ToolStripProgressBar2.Maximum = max
                ToolStripProgressBar2.Step = 1
                ToolStripProgressBar2.Visible = True
                ToolStripStatusLabel6.Text = "Calculating..."
                ToolStripStatusLabel6.Visible = True

            End If


            ' Refresh paints the progress bar and label before the loop, which holds the UI thread
            ' until it ends.
            Refresh()

            c = 0
            ' The loop stops when the counter reaches the count found by MoveLast rather than on
            ' EOF, so 40 rows give exactly 40 passes.
            Do
                c = c + 1

                NUM = Rst.Fields("Land ID").Value
                load_DGV_Single(NUM)
                save_land_data_single(NUM, 0, 0)

                ToolStripProgressBar1.Value = c

                If batch_flag = True Then
                    ToolStripProgressBar2.Value = c
                    ToolStripProgressBar3.Value = ToolStripProgressBar3.Value
                    Application.DoEvents()
                End If
                Rst.MoveNext()
                If c = max Then Exit Do

            Loop
            Rst.Close()

            ToolStripProgressBar1.Visible = False

            ToolStripStatusLabel2.Visible = False

            If batch_flag = True Then
                ToolStripProgressBar2.Visible = False
                ToolStripStatusLabel6.Visible = False
            End If
        End If

        Rst = Nothing
        db.Close()
        db = Nothing
        ' A batch works on files that the tree (the file open before it) does not show.
        If batch_flag = False Then data_display()
        Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' skipflag = 1 marks a selection change made by code, so resetting the combo after a refusal
    ''' does not ask again.
    ''' </summary>
    Private Sub ToolStripComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox3.SelectedIndexChanged

        If skipflag = 1 Then Return
        Dim answer
        Dim nlfm
        Dim nlfms
        ' Fewer than 30 features gets the shorter warning text.
        nlfm = get_number_of_features()
        If nlfm < 30 Then
            nlfms = "This may take a few minutes."
        Else
            nlfms = "Given the number of features this may take a few minutes, so this might be a good time to have a cup of tea or coffee."
        End If
        answer = MsgBox("This will require recalculating the impact values for all features. " & nlfms & vbCrLf & vbCrLf & "Do you want to proceed?", MsgBoxStyle.YesNoCancel + vbQuestion, "Recalculate impacts")

        If answer = vbNo Or answer = vbCancel Then
            skipflag = 1
            ' On No or Cancel the combo is put back to the stored WorstBestCase, with skipflag
            ' raised around the call.
            assume_list_ToolStripComboBox(ToolStripComboBox3, WorstBestCase)
            skipflag = 0
            Return

        End If

        ' On Yes, the selected ItemData's s value becomes WorstBestCase and is written to the
        ' file's settings before all Land rows are recalculated.
        WorstBestCase = CInt(CType(ToolStripComboBox3.SelectedItem, ItemData).s)
        CreateFile.store_file_settings(current_fmdb)
        recalculate_impact_all()
    End Sub

    Private Sub ToolStripComboBox3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripComboBox3.Click


    End Sub

    ''' <summary>
    ''' Replaces all groups with Existing, New and, if needed, Unknown, then moves each Land row
    ''' into one of them by get_existing_new. A value of -1 gives Unknown, 1 gives Existing, and
    ''' anything else gives New, so 0 or 2 both go to New.
    ''' </summary>
    Private Sub ByExistingNewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ByExistingNewToolStripMenuItem.Click
        If current_fmdb = "" Then
            MsgBox("Please open or create a new file before attempting to create a new group.", MsgBoxStyle.Critical, "Cannot proceed")
            Return
        End If

        Dim answer
        answer = MsgBox("This will automatically sort all land and features into feature groups. This will delete any existing groups and create new groups. Are you sure you want to proceed?", MsgBoxStyle.YesNoCancel + vbQuestion, "Automatically Group Features")

        If answer = vbCancel Or answer = vbNo Then Return

        Dim db_link As String = current_fmdb
        Dim DBEngine As New DAO.DBEngine
        Dim db As DAO.Database = DBEngine.OpenDatabase(db_link)

        Dim sql As String
        Dim Rst As DAO.Recordset
        sql = "SELECT * from [Groups]"

        Rst = db.OpenRecordset(sql)

        ' A file with no groups at all returns here, before anything is hidden, deleted or
        ' created.
        If Rst.EOF = True Then
            Rst.Close()
            db.Close()
            Rst = Nothing
            db = Nothing
            Return
        End If

        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        'hide LFM
        TreeView.Visible = False
        DGV_Group.Visible = False
        DGV_Single.Visible = False

        Rst.MoveLast()
        Dim max
        max = Rst.RecordCount()

        Dim c, r, gid

        Rst.MoveFirst()
        c = 0
        Do
            c = c + 1
            ' delete_group runs with mode 2 for each group while the rows still exist. A second
            ' pass then deletes the Groups rows themselves through the same recordset.
            delete_group(Rst.Fields("Group ID").Value, 2)


            Rst.MoveNext()
            If c = max Then Exit Do
        Loop
        Rst.MoveFirst()
        c = 0
        Do
            c = c + 1

            Rst.Delete()
            Rst.MoveNext()
            If c = max Then Exit Do
        Loop

        ' Groups are added through the now empty Groups recordset. get_new_group_details(1)
        ' supplies the ID that save_group_level uses, so each call follows its own Update.
        Rst.AddNew()
        Rst.Fields("Group name").Value = "Existing"
        Rst.Update()
        gid = get_new_group_details(1)


        save_group_level(gid, 1, 0)


        Rst.AddNew()
        Rst.Fields("Group name").Value = "New"
        Rst.Update()
        gid = get_new_group_details(1)

        save_group_level(gid, 1, 0)

        Dim sql2 As String
        Dim Rst2 As DAO.Recordset
        sql2 = "SELECT * from [Land]"

        ' This first Land pass only decides whether an Unknown group is needed. At the first row
        ' marked -1 it closes the recordset and jumps to label 1, so Unknown is created at most
        ' once. With no Land rows, or none marked -1, it skips to label 2.
        Rst2 = db.OpenRecordset(sql2)
        If Rst2.EOF = True Then
            Rst2.Close()
            GoTo 2
        End If
        Rst2.MoveLast()
        Dim max2, new_existing, lid, grpname
        max2 = Rst2.RecordCount()

        Rst2.MoveFirst()
        c = 0
        Do
            c = c + 1

            lid = Rst2.Fields("Land ID").Value

            new_existing = get_existing_new(lid)

            If new_existing = -1 Then


                Rst2.Close()


                GoTo 1
            End If


            Rst2.MoveNext()
            If c = max2 Then Exit Do
        Loop
        Rst2.Close()

        GoTo 2
1:


        'create unknown group

        Rst.AddNew()
        Rst.Fields("Group name").Value = "Unknown"
        Rst.Update()
        gid = get_new_group_details(1)

        save_group_level(gid, 1, 0)
2:
        ' Label 2 is reached on every path, closing the Groups recordset before the Land table is
        ' reopened.
        Rst.Close()
        Rst = Nothing


        sql = "SELECT * from [Land]"

        Rst = db.OpenRecordset(sql)
        If Rst.EOF = True Then
            Rst.Close()

        Else
            Rst.MoveLast()

            max = Rst.RecordCount()

            Rst.MoveFirst()

            c = 0
            Do
                c = c + 1
                lid = Rst.Fields("Land ID").Value
                ' get_existing_new is called again for each row and the group ID is looked up by
                ' name, so these names must match the group names written above.
                new_existing = get_existing_new(lid)

                If new_existing = -1 Then
                    grpname = "Unknown"
                ElseIf new_existing = 1 Then
                    grpname = "Existing"
                Else
                    grpname = "New"
                End If

                gid = get_group_ID_from_name(grpname)
                Rst.Edit()
                Rst.Fields("Group ID").Value = gid
                Rst.Update()
                Rst.MoveNext()
                If c = max Then Exit Do
            Loop
            Rst.Close()

            Rst = Nothing
        End If

        db.Close()
        db = Nothing

        ' The tree is reloaded groups first, then items. After that, impacts are recalculated and
        ' the hidden controls are shown again.
        Load_LFM_Groups(TreeView)
        Load_LFM_Items(TreeView)
        TreeView.ExpandAll()
        recalculate_impact_all()
        Cursor.Current = System.Windows.Forms.Cursors.Default
        TreeView.Visible = True
        DGV_Group.Visible = True
        DGV_Single.Visible = True
    End Sub

    ''' <summary>
    ''' The context menu handler is attached to each loaded Document rather than to the browser
    ''' control, so it is added again on every completed load.
    ''' </summary>
    Private Sub WebBrowser3_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser3.DocumentCompleted
        AddHandler WebBrowser3.Document.ContextMenuShowing, AddressOf WebContextMenuShowing

    End Sub
    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        AddHandler WebBrowser1.Document.ContextMenuShowing, AddressOf WebContextMenuShowing
    End Sub

    Private Sub WebBrowser2_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser2.DocumentCompleted
        AddHandler WebBrowser2.Document.ContextMenuShowing, AddressOf WebContextMenuShowing
    End Sub

    Private Sub ToolStripButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton7.Click
        ' The feature ranking tool works on the open farm file (current_fmdb).
        Dim rf As New frmRankFeatures
        rf.ShowDialog()
        ' A feature that the tool added to the farm is then in the tree.
        reload_tree(TreeView.SelectedNode.Name)
    End Sub

    ''' <summary>
    ''' Links here select tree items. "…/5.fea" sets current_feature to "L5" and "…/5.grp" sets
    ''' current_group to "G5", clearing the other, before find_item runs. Both use the
    ''' letter-plus-number form that tree node names have.
    ''' </summary>
    Private Sub WebBrowser3_Navigating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBrowser3.Navigating
        ' capture which link has been clicked
        Dim direct As String = e.Url.ToString
        Dim code As New Object, number As New Object, feature_no As New Object, lfm_typ As New Object, grp_no As New Object
        code = direct.Substring(direct.Length - 3)
        If code = "fea" Then
            e.Cancel = True
            current_group = Nothing
            number = Path.GetFileNameWithoutExtension(direct)
            feature_no = CInt(number)
            current_feature = "L" & feature_no
            find_item()

        ElseIf code = "grp" Then
            e.Cancel = True
            current_feature = Nothing
            number = Path.GetFileNameWithoutExtension(direct)
            grp_no = CInt(number)
            current_group = "G" & grp_no
            find_item()

        ElseIf code = "wfd" Then
            e.Cancel = True
            WholeFarmParametersToolStripMenuItem_Click(sender, New System.EventArgs)
        ElseIf code = "alf" Then
            e.Cancel = True
            whole_farm_report_full()

        Else
        End If
    End Sub

End Class
