' Loads and saves the options grid as rows of an [Options] table in the DAO database whose path is
' in current_ecit, matching each grid row to a table row by its Option name. When a row is missing
' from the table, loading gives it a built-in default, and saving inserts it. Editing a Setting
' cell swaps in a drop-down list or opens a folder browser. Ending an edit sets saveflag to 1,
' which the closing handler checks before offering a save; saving clears it. Selecting a cell
' refills the two list boxes and toolbar buttons, and loading the form restores registry settings
' and shows a start page.
Imports Microsoft.Office.Interop
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Runtime.InteropServices.Marshal

Partial Public Class frmImpTemp
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs one query per grid row, so the grid must hold at least one row: row 0 is read before
    ''' the loop checks the row count, and current_ecit must name a database file DAO can open.
    ''' </summary>
    Public Sub load_DGV_Options()
        setup_DGV_Options()

        Dim sql As String
        Dim db As DAO.Database
        Dim dbengine As DAO.DBEngine
        Dim rs As DAO.Recordset
        dbengine = New DAO.DBEngine
        db = dbengine.OpenDatabase(Me.current_ecit)

        Dim cnt
        cnt = -1
        Do
            cnt = cnt + 1
            ' The option name goes into the SQL with each single quote doubled, so a name such as
            ' Farmer's is sent as 'Farmer''s' and cannot end the string early.
            sql = "SELECT * from [Options] where [Option] = '" & Replace(CStr(Me.DGV_Options.Rows(cnt).Cells("Option").Value), "'", "''") & "'"
            rs = db.OpenRecordset(sql)
            ' No stored row for this option, so a default is chosen by its exact name; a name not
            ' listed below keeps whatever Setting the grid already holds.
            If rs.EOF Then
                If Me.DGV_Options.Rows(cnt).Cells("Option").Value = "Use NUTS3 regions" Then
                    Me.DGV_Options.Rows(cnt).Cells("Setting").Value = "Yes"
                End If
                If Me.DGV_Options.Rows(cnt).Cells("Option").Value = "Exclude NUTS3 regions with zero arable area" Then
                    Me.DGV_Options.Rows(cnt).Cells("Setting").Value = "Yes"
                End If
                If Me.DGV_Options.Rows(cnt).Cells("Option").Value = "Member State" Then
                    Me.DGV_Options.Rows(cnt).Cells("Setting").Value = "All"
                End If
                If Me.DGV_Options.Rows(cnt).Cells("Option").Value = "Number of farms" Then
                    Me.DGV_Options.Rows(cnt).Cells("Setting").Value = "1"
                End If
                If Me.DGV_Options.Rows(cnt).Cells("Option").Value = "Farm size option" Then
                    Me.DGV_Options.Rows(cnt).Cells("Setting").Value = "NUTS3 area"
                End If
                If Me.DGV_Options.Rows(cnt).Cells("Option").Value = "Farm size" Then
                    Me.DGV_Options.Rows(cnt).Cells("Setting").Value = ""
                End If
                If Me.DGV_Options.Rows(cnt).Cells("Option").Value = "Arable area option" Then
                    Me.DGV_Options.Rows(cnt).Cells("Setting").Value = "NUTS3 arable area"
                End If
                If Me.DGV_Options.Rows(cnt).Cells("Option").Value = "Arable area" Then
                    Me.DGV_Options.Rows(cnt).Cells("Setting").Value = ""
                End If
                If Me.DGV_Options.Rows(cnt).Cells("Option").Value = "Feature size option" Then
                    Me.DGV_Options.Rows(cnt).Cells("Setting").Value = "5% of arable area"
                End If
                If Me.DGV_Options.Rows(cnt).Cells("Option").Value = "Feature size" Then
                    Me.DGV_Options.Rows(cnt).Cells("Setting").Value = ""
                End If
                If Me.DGV_Options.Rows(cnt).Cells("Option").Value = "Features" Then
                    Me.DGV_Options.Rows(cnt).Cells("Setting").Value = "All"
                End If
                If Me.DGV_Options.Rows(cnt).Cells("Option").Value = "Data items" Then
                    Me.DGV_Options.Rows(cnt).Cells("Setting").Value = "All"
                End If
                If Me.DGV_Options.Rows(cnt).Cells("Option").Value = "Parameters" Then
                    Me.DGV_Options.Rows(cnt).Cells("Setting").Value = "All"
                End If
                If Me.DGV_Options.Rows(cnt).Cells("Option").Value = "Single file" Then
                    Me.DGV_Options.Rows(cnt).Cells("Setting").Value = "No"
                End If
                If Me.DGV_Options.Rows(cnt).Cells("Option").Value = "Output folder" Then
                    Me.DGV_Options.Rows(cnt).Cells("Setting").Value = ""
                End If
            Else
                ' A stored row always takes priority over the defaults above, even when its
                ' Setting is empty.
                Me.DGV_Options.Rows(cnt).Cells("Setting").Value = rs.Fields("Setting").Value
            End If
            rs.Close()
            ' Stops after the last index, Count - 1; with 14 rows the loop handles rows 0 to 13.
            If cnt = Me.DGV_Options.Rows.Count - 1 Then Exit Do
        Loop

        rs = Nothing
        db.Close()
        db = Nothing

        ' adapt_DGV_options runs only after every Setting is filled, so it works from the loaded
        ' values before the grid is shown.
        Me.DGV_Options.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
        adapt_DGV_options()
        Me.DGV_Options.Visible = True
    End Sub
    Public Sub save_DGV_Options()
        ' Commits any edit still open in a cell, so that a value being typed is included in what
        ' is written below.
        Me.DGV_Options.EndEdit()

        Dim sql As String
        Dim db As DAO.Database
        Dim dbengine As DAO.DBEngine
        Dim rs As DAO.Recordset

        ' Without an open file, saveasdialog is asked for a path; a result of Nothing or an empty
        ' string ends the save without writing anything.
        If IsNothing(Me.current_ecit) Then
            Me.current_ecit = saveasdialog(Me.current_ecit, 0)
            If IsNothing(Me.current_ecit) Then Exit Sub
            If Me.current_ecit = "" Then Exit Sub
            Me.ToolStripStatusLabel1.Text = Me.current_ecit
            setup_DGV_Options()
            Me.DGV_Options.Visible = True
        End If

        dbengine = New DAO.DBEngine
        db = dbengine.OpenDatabase(Me.current_ecit)

        Dim cnt
        cnt = -1
        Do
            cnt = cnt + 1

            sql = "SELECT * from [Options] where [Option] = '" & Replace(CStr(Me.DGV_Options.Rows(cnt).Cells("Option").Value), "'", "''") & "'"
            rs = db.OpenRecordset(sql)
            ' Acts as an upsert: a missing option gets a new record, and an existing one is edited
            ' in place; both paths then write Option and Setting and commit them with Update.
            If rs.EOF Then
                rs.AddNew()
            Else
                rs.Edit()
            End If

            rs.Fields("Option").Value = Me.DGV_Options.Rows(cnt).Cells("Option").Value
            rs.Fields("Setting").Value = Me.DGV_Options.Rows(cnt).Cells("Setting").Value
            rs.Update()
            rs.Close()

            If cnt = Me.DGV_Options.Rows.Count - 1 Then Exit Do
        Loop

        rs = Nothing
        db.Close()
        db = Nothing

        ' After a full write, Save As becomes available and saveflag returns to 0, so closing the
        ' form no longer asks about unsaved changes.
        Me.SaveAsToolStripMenuItem.Enabled = True
        saveflag = 0

    End Sub
    Private Sub frmImpTemp_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' While routine_running is set, closing is cancelled by setting e.Cancel, so a running
        ' process cannot be cut off by the form closing.
        If Me.routine_running Then
            MsgBox("Please wait for the current process to complete.", vbCritical, "Cannot proceed")
            e.Cancel = True
        Else
            ' saveflag 1 means there are unsaved edits; Yes runs the Save menu handler before the
            ' form closes, and No closes without writing.
            If Me.saveflag = 1 Then
                Dim ans As Object
                ans = MsgBox("Do you wish to save the changes you have made to the data?", vbQuestion + vbYesNo, "Save")
                If ans = vbYes Then Me.SaveToolStripMenuItem_Click(sender, New System.EventArgs)
            End If
        End If
    End Sub
    Private Sub frmImpTemp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.saveflag = 0

        ' The form is made 200 pixels narrower and shorter than the primary screen and placed at
        ' 100,100, leaving a 100-pixel margin on each side. On an 1080-pixel-high screen the
        ' height becomes 880 and the top splitter sits at 396.
        Me.Width = Screen.PrimaryScreen.Bounds.Width - 200
        Me.Height = Screen.PrimaryScreen.Bounds.Height - 200
        Me.Location = New Point(100, 100)
        Me.SplitContainer1.SplitterDistance = Me.Height * 0.45
        Me.SplitContainer4.SplitterDistance = Me.Width * 0.45

        ' Grid rows are set up here only when the grid is already visible.
        If Me.DGV_Options.Visible = True Then setup_DGV_Options()

        Me.ToolStripComboBox1.Items.Clear()

        ' Each entry pairs a label with a number; the first entry is selected by default.
        Me.ToolStripComboBox1.Items.Add(New ItemData("Ecosystem services", 1))
        Me.ToolStripComboBox1.Items.Add(New ItemData("Biodiversity", 2))
        Me.ToolStripComboBox1.Items.Add(New ItemData("Management", 3))
        Me.ToolStripComboBox1.Items.Add(New ItemData("TeltaFen", 4))

        Me.ToolStripComboBox1.SelectedIndex = 0

        ' A stored folder is kept only if it still exists on disk; otherwise it is set to Nothing,
        ' and the status label asks the user to click to select a folder.
        analysis_Folder_1 = GetSetting(Application.ProductName, "Settings", "analysis_Folder_1")
        If System.IO.Directory.Exists(analysis_Folder_1) = True Then
            Me.ToolStripStatusLabel4.Text = analysis_Folder_1
        Else
            analysis_Folder_1 = Nothing
            Me.ToolStripStatusLabel4.Text = "Click to select folder"
        End If

        analysis_Folder_2 = GetSetting(Application.ProductName, "Settings", "analysis_Folder_2")
        If System.IO.Directory.Exists(analysis_Folder_2) = True Then
            Me.ToolStripStatusLabel3.Text = analysis_Folder_2
        Else
            analysis_Folder_2 = Nothing
            Me.ToolStripStatusLabel3.Text = "Click to select folder"
        End If

        ' Each check state is stored as text; a setting that was never saved falls back to
        ' "False", which CBool turns into an unchecked item.
        Me.IncludeOSCARAdaptationVulnerabilityClassesInOutputToolStripMenuItem.Checked = CBool(GetSetting(Application.ProductName, "Settings", "IncludeOSCARAdaptationVulnerabilityClassesInOutputToolStripMenuItem", CStr(False)))
        Me.TwoInputFoldersToolStripMenuItem.Checked = CBool(GetSetting(Application.ProductName, "Settings", "TwoInputFoldersToolStripMenuItem", CStr(False)))
        Me.CalculateAreaIndexToolStripMenuItem.Checked = CBool(GetSetting(Application.ProductName, "Settings", "CalculateAreaIndexToolStripMenuItem", CStr(False)))

        ' The second status strip, which shows the second analysis folder, is visible only in
        ' two-folder mode.
        If Me.TwoInputFoldersToolStripMenuItem.Checked = True Then
            Me.StatusStrip2.Visible = True
        Else
            Me.StatusStrip2.Visible = False
        End If
        tool_start_report()
    End Sub
    Private Sub DGV_Options_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles DGV_Options.CellBeginEdit

        Dim col As Object
        Dim row As Object
        Dim items As System.Windows.Forms.DataGridViewComboBoxCell
        Dim ck As DataGridViewComboBoxCell

        ' Row and column come from the grid's current cell, not from the event arguments. Cells 0
        ' and 1 are read as the option name and its old setting.
        col = Me.DGV_Options.CurrentCell.ColumnIndex
        row = Me.DGV_Options.CurrentCell.RowIndex
        Dim option1 = Me.DGV_Options.Rows(row).Cells(0).Value
        Dim oldtext = Me.DGV_Options.Rows(row).Cells(1).Value

        ' Edits in column 0 proceed as plain text edits; only the Setting column gets special
        ' handling.
        If col = 0 Then Exit Sub
        ' The cell is a choice list already, as when the edit is begun again on it for Mono below.
        If TypeOf Me.DGV_Options.CurrentCell Is DataGridViewComboBoxCell Then Exit Sub

        ' A fresh combo cell is filled by pop_grid_combo_user_options using a list number. The
        ' yes/no style options share list 7, and Features, Parameters and Data items share list 8.
        ' Member State also gets an extra "All" entry appended.
        ck = New DataGridViewComboBoxCell
        If option1 = "Single file" Then
            pop_grid_combo_user_options(ck, 7)
            GoTo reps
        End If
        If option1 = "Features" Then
            pop_grid_combo_user_options(ck, 8)
            GoTo reps
        End If
        If option1 = "Parameters" Then
            pop_grid_combo_user_options(ck, 8)
            GoTo reps
        End If
        If option1 = "Data items" Then
            pop_grid_combo_user_options(ck, 8)
            GoTo reps
        End If
        If option1 = "Member State" Then
            pop_grid_combo_user_options(ck, 1)
            ck.Items.Add("All")
            GoTo reps
        End If
        If option1 = "Farm size option" Then
            pop_grid_combo_user_options(ck, 9)
            GoTo reps
        End If
        If option1 = "Arable area option" Then
            pop_grid_combo_user_options(ck, 10)
            GoTo reps
        End If
        If option1 = "Feature size option" Then
            pop_grid_combo_user_options(ck, 11)
            GoTo reps
        End If
        If option1 = "Use NUTS3 regions" Then
            pop_grid_combo_user_options(ck, 7)
            GoTo reps
        End If
        If option1 = "Exclude NUTS3 regions with zero arable area" Then
            pop_grid_combo_user_options(ck, 7)
            GoTo reps
        End If

        ' Output folder is never typed into: the cell edit is cancelled, and a folder browser
        ' opens at the stored in_Folder, or at the desktop if none is stored. Only OK writes the
        ' path to the cell and the registry and marks the data as changed.
        If option1 = "Output folder" Then
            e.Cancel = True
            Dim outputfiledialog As Windows.Forms.FolderBrowserDialog
            outputfiledialog = New System.Windows.Forms.FolderBrowserDialog
            outputfiledialog.Description = "Folder for files:"
            outputfiledialog.SelectedPath = GetSetting(Application.ProductName, "Settings", "in_Folder", _
                                         System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
            If Windows.Forms.DialogResult.OK = outputfiledialog.ShowDialog() Then
                Me.DGV_Options.Rows(row).Cells("Setting").Value = outputfiledialog.SelectedPath
                in_Folder = outputfiledialog.SelectedPath
                lastpath = in_Folder
                SaveSetting(Application.ProductName, "Settings", "lastpath", lastpath)
                SaveSetting(Application.ProductName, "Settings", "in_Folder", in_Folder)
                Me.saveflag = 1
            End If
            Exit Sub
        End If
        ' Options with no list, such as Number of farms or Farm size, fall through to an ordinary
        ' text edit.
        Exit Sub

reps:
        ' Assigning the combo cell replaces the cell in this row only, so other rows keep their
        ' text cells.
        ck.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
        Me.DGV_Options.Item(col, row) = ck
        ' Mono's cell collection inserts the new cell in front of the old one instead of replacing it, and Mono's
        ' BeginEdit goes on with the old cell: make the new cell current and begin the edit again on it.
        If Me.DGV_Options.Rows(row).Cells.Count > Me.DGV_Options.Columns.Count Then
            Me.DGV_Options.CurrentCell = ck
            e.Cancel = True
            Me.BeginInvoke(New MethodInvoker(Sub() Me.DGV_Options.BeginEdit(True)))
        End If

        ' Re-selects the previous setting if it is one of the list's items. If it is not, item 0
        ' is chosen; for example, an empty old Setting on a Yes/No list becomes the first item.
        items = Me.DGV_Options.Rows(row).Cells.Item(col)
        For i = 0 To items.Items.Count - 1
            If items.Items(i).ToString = oldtext Then
                items.Value = items.Items(i).ToString
                Exit Sub
            End If
        Next
        items.Value = items.Items(0).ToString
    End Sub
    Private Sub DGV_Options_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV_Options.CellClick
        Me.DGV_Options_cell_selected()
    End Sub
    Private Sub DGV_Options_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGV_Options.CurrentCellChanged
        ' The grid is being rebuilt while skipflag is 1.
        If Me.skipflag = 1 Then Exit Sub
        Me.DGV_Options_cell_selected()
    End Sub
    Private Sub DGV_Options_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV_Options.CellEndEdit
        ' A changed setting can show or hide other options and the lists below the grid.
        Me.saveflag = 1
        Me.adapt_DGV_options()
        Me.DGV_Options_cell_selected()
    End Sub
    Public Sub DGV_Options_cell_selected()
        ' There is no current cell, for example while the grid is being rebuilt, so nothing can be
        ' selected.
        If IsNothing(Me.DGV_Options.CurrentCell) Then
            Exit Sub
        End If
        Dim col As Object
        Dim val As Object
        Dim row As Object
        Dim item As Object

        col = Me.DGV_Options.CurrentCell.ColumnIndex
        row = Me.DGV_Options.CurrentCell.RowIndex
        item = Me.DGV_Options.Rows(row).Cells("Setting").Value

        ' All four buttons start disabled and are enabled again below only for the selected option
        ' when its Setting is "Selected".
        Me.ToolStripButton2.Enabled = False
        Me.ToolStripButton3.Enabled = False
        Me.ToolStripButton7.Enabled = False
        Me.ToolStripButton13.Enabled = False

        ' val ends as the Setting of the "Use NUTS3 regions" row, or "No" if no row has that name;
        ' if the name appears more than once, the last match wins.
        val = "No"
        Dim cnt
        cnt = -1
        Do
            cnt = cnt + 1
            If Me.DGV_Options.Rows(cnt).Cells("Option").Value = "Use NUTS3 regions" Then val = Me.DGV_Options.Rows(cnt).Cells("Setting").Value
            If cnt = Me.DGV_Options.Rows.Count - 1 Then Exit Do
        Loop


        ' Both lists are rebuilt on every selection: ListBox1 receives the full list, and ListBox2
        ' receives the chosen entries only when the setting is "Selected".
        Me.ListBox1.Items.Clear()
        Me.ListBox2.Items.Clear()

        If Me.DGV_Options.Rows(row).Cells("Option").Value = "Features" Then
            feature_list_listbox(Me.ListBox1)
            If item = "Selected" Then
                selected_list("Features", Me.ListBox2)
                Me.ToolStripButton2.Enabled = True
                Me.ToolStripButton3.Enabled = True
            End If
        End If

        If Me.DGV_Options.Rows(row).Cells("Option").Value = "Data items" Then
            data_items_list_listbox(Me.ListBox1)
            If item = "Selected" Then
                selected_list("Data items", Me.ListBox2)
                Me.ToolStripButton2.Enabled = True
                Me.ToolStripButton3.Enabled = True
                Me.ToolStripButton7.Enabled = True
                ' ToolStripButton13 also needs NUTS3 regions set to "Yes". ToolStripButton7 is
                ' enabled for Data items and Parameters but not for Features.
                If val = "Yes" Then Me.ToolStripButton13.Enabled = True
            End If
        End If

        If Me.DGV_Options.Rows(row).Cells("Option").Value = "Parameters" Then
            parameter_list(Me.ListBox1, "")
            If item = "Selected" Then
                selected_list("Parameters", Me.ListBox2)
                Me.ToolStripButton2.Enabled = True
                Me.ToolStripButton3.Enabled = True
                Me.ToolStripButton7.Enabled = True
                If val = "Yes" Then Me.ToolStripButton13.Enabled = True
            End If

        End If

        ' The options report is refreshed after every selection, whichever option is selected.
        options_report()

    End Sub
    Public Sub tool_start_report()
        Dim c As String
        ' The page is written into LAD_path, replacing any earlier copy. The Using block closes
        ' the writer before Navigate, so the browser reads the complete file.
        c = LAD_path & "\parameterisation_options_rep.htm"
        Using strw As New IO.StreamWriter(c)
            General_header(strw, "core")
            strw.WriteLine("<h1>Parameterisation tool</h1>")
            strw.WriteLine("<p>Please open or create a new file to store parameterisation options.</p>")
            Endrep(strw)
        End Using
        Me.WebBrowser1.Navigate(c)
    End Sub
End Class
