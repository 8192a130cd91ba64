''' <summary>
''' The main window (the hub). It shows the home page written by the modules (welcome_html or
''' getting_started_hub with no file open, current_file_html with one) and dispatches the page's
''' links to the other windows and to the file handling.
''' </summary>
Public Class frmMain

    ' True while the home page shows the getting-started text ("gg2"); "ggg" hides it again.
    Private getting_started As Boolean = False

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        recent_files_menu()
        ' A file given on the command line was accepted by the start-up code.
        If current_fmdb <> "" Then
            open_file(current_fmdb)
        Else
            home_page()
        End If
    End Sub

    ''' <summary>
    ''' Writes home.htm in LAD_path for the current state and shows it.
    ''' </summary>
    Public Sub home_page()
        Dim fn As String = LAD_path & "\home.htm"
        Using oWrite = New System.IO.StreamWriter(fn)
            General_header(oWrite, "core")
            If current_fmdb <> "" Then
                current_file_html(oWrite)
            ElseIf getting_started Then
                getting_started_hub(oWrite)
            Else
                welcome_html(oWrite)
            End If
            Endrep(oWrite)
        End Using
        WebBrowser1.Navigate(fn)
    End Sub

    Private Sub WebBrowser1_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBrowser1.Navigating
        ' capture which link has been clicked: the link code is the last three characters, a
        ' number before it (e.g. "2.fff") is the file name without its extension.
        Dim direct As String = e.Url.ToString
        Dim number As Object = IO.Path.GetFileNameWithoutExtension(direct)
        Dim before As Object = current_fmdb

        Select Case direct.Substring(direct.Length - 3)
            Case "fff"
                e.Cancel = True
                open_file(recent_files(CInt(number)))
            Case "nnn"
                e.Cancel = True
                Dim f As String = saveasdialog(current_fmdb, 0)
                If f <> "" Then new_file(f)
            Case "ooo"
                e.Cancel = True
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
                    open_file(fd.FileName)
                End If
            Case "ccc"
                e.Cancel = True
                current_fmdb = ""
                home_page()
            Case "lll", "fea", "grp"
                e.Cancel = True
                ' A feature or group link opens the manager at that tree node ("L12", "G3").
                current_feature = If(direct.EndsWith("fea"), "L" & CInt(number), Nothing)
                current_group = If(direct.EndsWith("grp"), "G" & CInt(number), Nothing)
                Dim lfm As New frmLandManager
                lfm.ShowDialog()
                home_page()
            Case "aaa", "aa1"
                e.Cancel = True
                If direct.EndsWith("aa1") Then current_assessment = get_assess_name(CInt(number))
                Dim assess As New frmAssess
                assess.ShowDialog()
                home_page()
            Case "rrr"
                e.Cancel = True
                ' report_options(0) 1 reports on the whole farm.
                report_options(0) = 1
                current_group_ID = 0
                Dim newform As New frmReport
                newform.ShowDialog()
                If current_fmdb <> before Then open_file(current_fmdb) Else home_page()
            Case "www"
                e.Cancel = True
                edit_whole_farm = False
                Dim wizard As New frmWizard
                wizard.ShowDialog()
                If current_fmdb <> before Then open_file(current_fmdb) Else home_page()
            Case "eee"
                e.Cancel = True
                ' The explorer shows the current member state only while it is open.
                SaveSetting(Application.ProductName, "Settings", "local_MSID", current_MSID)
                Dim msgRec_frm As New frmSOLVAVOExplore
                msgRec_frm.ShowDialog()
                SaveSetting(Application.ProductName, "Settings", "local_MSID", default_MSID)
            Case "msx"
                e.Cancel = True
                Dim msgRec_frm As New frmListDialog
                msgRec_frm.Text = "Select Member State"
                ' "2" puts frmListDialog into its member state mode.
                msgRec_frm.Label2.Text = "2"
                msgRec_frm.Label1.Text = "Please select a Member State from the list below:"
                Call MS_list_listbox(msgRec_frm.ListBox1, current_MSID)
                msgRec_frm.ShowDialog()
                home_page()
            Case "sss"
                e.Cancel = True
                Dim settings As New frmSettings
                settings.ShowDialog()
                home_page()
            Case "def"
                e.Cancel = True
                definition_html(CInt(number))
                start_shell(LAD_path & "\definition.htm")
            Case "sme"
                e.Cancel = True
                start_shell(LAD_path & "\help\SM_contents1.htm")
            Case "nav"
                e.Cancel = True
                ShowNavKey = False
                SaveSetting(Application.ProductName, "Settings", "ShowNavKey", ShowNavKey)
                home_page()
            Case "gg2", "ggg"
                e.Cancel = True
                getting_started = direct.EndsWith("gg2")
                home_page()
            Case "sw1", "sw2"
                e.Cancel = True
                current_file_display_mode = CInt(direct.Substring(direct.Length - 1))
                SaveSetting(Application.ProductName, "Settings", "current_file_display_mode", current_file_display_mode)
                home_page()
            Case "uuu", "web"
                e.Cancel = True
                Cursor.Current = Cursors.WaitCursor
                update_check()
                Cursor.Current = Cursors.Default
                home_page()
        End Select
    End Sub

    ''' <summary>
    ''' The start-up update check again: the software first, then (if that is up to date) the data
    ''' sets. Each *_updates flag ends as 1, 0 or -1 (not checked or no answer).
    ''' </summary>
    Public Sub update_check()
        efasoft_updates = -1
        efadb_updates = -1
        impactdb_updates = -1
        QuESSAdb_updates = -1
        NUTS3_updates = -1
        Dim check_update As Object = check_for_updates(1)
        If check_update <> -1 Then
            If check_update <> 1 Then
                check_update = check_for_updates(2)
                check_update = check_for_updates(3)
                check_update = check_for_updates(4)
                check_update = check_for_updates(5)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets up a farm file just made by CreateNewMDB with the default settings and opens it.
    ''' </summary>
    Public Sub new_file(ByVal f As String)
        current_fmdb = f
        new_file_defaults(f)
        open_file(f)
    End Sub

    ''' <summary>
    ''' Opens a farm file for every window: checks and updates its version, reads its settings into
    ''' the globals, adds it to the recent files and shows its summary.
    ''' </summary>
    Public Sub open_file(ByVal sfile)
        Dim response
        Dim v = get_version(sfile)

        If v = -1 Then
            MsgBox("Cannot open this file. This is either an invalid file or an old file type that is no longer supported", MsgBoxStyle.Critical, "Open file")
            Exit Sub
        End If

        If current_userfile_version <> v Then
            response = MsgBox("The file you are trying to open was created with an earlier version of the software. The file needs to be updated. Would you like to do this now?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Old file version")
            If response = vbNo Then
                MsgBox("You cannot open this file until it has been updated.", MsgBoxStyle.Critical, "Old file version")
                Exit Sub
            End If
            MsgBox("It is recommended that you save the file as a new file before updating, thus keeping the original as a backup.", MsgBoxStyle.Critical, "Old file version")
            Dim outfile = saveasdialog(sfile, 1)
            If outfile = "" Then
                MsgBox("File update cancelled.", MsgBoxStyle.Critical, "Old file version")
                Exit Sub
            End If
            Call file_structure_update(outfile, v)
            sfile = outfile
        End If

        ' A new open: no feature or group of the last file stays selected, and the rules year is
        ' checked again.
        current_feature = Nothing
        current_group = Nothing
        file_already_opened_flag = False
        current_fmdb = sfile

        load_file_settings(sfile)

        If check_user_solvavo_db_version(sfile) = False Then
            current_fmdb = ""
        Else
            Call add_to_recent_files(current_fmdb)
            Call recent_files_menu()
        End If
        home_page()
    End Sub

    Public Sub recent_files_menu()
        show_recent_files({File1ToolStripMenuItem, File2ToolStripMenuItem, File3ToolStripMenuItem, File4ToolStripMenuItem, File5ToolStripMenuItem, _
                           File6ToolStripMenuItem, File7ToolStripMenuItem, File8ToolStripMenuItem, File9ToolStripMenuItem, File10ToolStripMenuItem})
    End Sub

    Private Sub FileN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File1ToolStripMenuItem.Click, File2ToolStripMenuItem.Click, File3ToolStripMenuItem.Click, _
            File4ToolStripMenuItem.Click, File5ToolStripMenuItem.Click, File6ToolStripMenuItem.Click, File7ToolStripMenuItem.Click, File8ToolStripMenuItem.Click, _
            File9ToolStripMenuItem.Click, File10ToolStripMenuItem.Click
        ' "None" is the caption for an empty first history slot.
        If sender.Text = "None" Then Return
        ' "File7ToolStripMenuItem" opens recent file 7.
        open_file(recent_files(CInt(sender.Name.Replace("File", "").Replace("ToolStripMenuItem", ""))))
    End Sub

    Private Sub SOLVAVOAdminToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SOLVAVOAdminToolStripMenuItem.Click
        Dim admin As New frmAdmin
        admin.ShowDialog()
    End Sub

    Private Sub TeltaFenAdminToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TeltaFenAdminToolStripMenuItem.Click
        Dim admin As New frmTeltafenAdmin
        admin.ShowDialog()
    End Sub

End Class
