' Sets up the assessment window when it loads and lets entries be dragged out of the tree. The
' load handler sizes the form and restores its splitters from saved settings. It then builds the
' grid's columns and either opens the current file or fills the year and element lists with
' defaults. A module flag, skipflag, stays 1 for the whole load and drops to 0 only at the end.
' already_added looks up the grid row for an ID by checking column 0, which holds SEID.
Imports System.Drawing.Imaging
Imports System.IO

Partial Public Class frmAssess
    Inherits System.Windows.Forms.Form

    Dim d As Date


   Private Sub frmAssess_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        skipflag = 1
        Call recent_files_menu()
        Me.TargetProgressText.Text = ""
        last_tab = 0
        ' Leaves a 60-pixel margin on every side; a 1920×1080 screen gives a 1800×960 form at
        ' (60,60).
        Me.Width = Screen.PrimaryScreen.Bounds.Width - 120
        Me.Height = Screen.PrimaryScreen.Bounds.Height - 120
        Me.Location = New Point(60, 60)
        Me.Label3.Text = "SOLVAVO elements activated in " & get_MS_name(current_MSID, 1) & ":"

        If TeltaFen_Mode = 0 Then
            Me.SoftwareModeLabel.Text = "SOLVAVO only"
        ElseIf TeltaFen_Mode = 1 Then
            Me.SoftwareModeLabel.Text = "SOLVAVO && TeltaFen"
        ElseIf TeltaFen_Mode = 2 Then
            Me.SoftwareModeLabel.Text = "TeltaFen only"
        End If

        Dim sett, defval
        ' The saved splitter position falls back to half the form height if the stored value is
        ' larger than the current height. With a form height of 960, a stored 1000 is replaced by
        ' 480.
        defval = Me.Height / 2
        sett = GetSetting(Application.ProductName, "Settings", "SplitContainer3", defval)

        If sett > Me.Height Then sett = defval
        Me.SplitContainer3.SplitterDistance = sett

        AssessRightSplit = CInt(GetSetting(Application.ProductName, "Settings", "AssessRightSplit", 1))


        ' A saved 0 collapses the right pane to a 32-pixel strip and shows button 7 to reopen it.
        ' Any other value, including the default 1, gives the left pane two thirds of the width
        ' (1200 becomes 792) and shows button 8.
        If AssessRightSplit = 0 Then
            Me.SplitContainer2.SplitterDistance = Me.SplitContainer2.Width - 32
            Me.ToolStripButton7.Visible = True
            Me.ToolStripButton8.Visible = False
        Else
            Me.SplitContainer2.SplitterDistance = Me.SplitContainer2.Width * 0.66
            Me.ToolStripButton8.Visible = True
            Me.ToolStripButton7.Visible = False

        End If


        ' The tree's own menu: open the manager, delete a land.
        TreeView1.ContextMenuStrip = ContextMenuStrip1
        ' Mono's side ToolStripPanels leave their toolstrips laid out across, where .NET stacks them.
        ToolStrip2.LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow
        ToolStrip3.LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow
        WebBrowser1.WebBrowserShortcutsEnabled = False
        WebBrowser2.WebBrowserShortcutsEnabled = False
        WebBrowser3.WebBrowserShortcutsEnabled = False





        DataGridView1.Columns.Add("SEID", "SEID")
        DataGridView1.Columns.Add("SOLVAVO ID", "SOLVAVO ID")
        DataGridView1.Columns.Add("SOLVAVO Element", "SOLVAVO Element")
        DataGridView1.Columns.Add("SOLVAVO Size", "SOLVAVO Size (m²)")


        ' Initialize the button column.
        Dim buttonColumn As New DataGridViewButtonColumn()
        buttonColumn.HeaderText = "Delete"
        buttonColumn.Name = "Delete"
        buttonColumn.Text = "Delete"
        ' Use the Text property for the button text for all cells rather 
        ' than using each cell's value as the text for its own button.
        buttonColumn.UseColumnTextForButtonValue = True


        DataGridView1.Columns.Add(buttonColumn)
        DataGridView1.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGridView1.Columns("SOLVAVO Element").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGridView1.Columns("SOLVAVO Size").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter


        ' Starts the grid with one empty row; already_added skips it because its cells hold no
        ' value.
        DataGridView1.Rows.Add()
        DataGridView1.CurrentCell = DataGridView1.Rows(0).Cells(1)
        Dim a, b, c
        a = -1
1:

        ' Steps the index a from 0 up to the last column, so the loop needs at least one column,
        ' and the five added above satisfy that.
        a = a + 1
        ' Hides every column whose name ends in "ID", here SEID and SOLVAVO ID; all names have at
        ' least two characters, so Substring cannot fail.
        b = DataGridView1.Columns.Item(a).Name
        c = b.Substring(b.length - 2, 2)
        If c = "ID" Then DataGridView1.Columns.Item(a).Visible = False

        If DataGridView1.Columns.Item(a).Name = "Size" Then DataGridView1.Columns.Item(a).Visible = False

        If a = DataGridView1.Columns.Count - 1 Then GoTo 2
        GoTo 1
2:

        ' If a file path is already set, the file is opened; otherwise the default SOLVAVO year
        ' and element lists are loaded, and saving is disabled until a file exists.
        If Not current_fmdb = "" Then
            open_file(current_fmdb)
        Else
            SOLVAVO_years_list_toolstripcombo(ToolStripComboBox1, default_SOLVAVO_year)
            ToolStripStatusLabel1.Text = "No file open"
            SOLVAVO_list(ListBox1, current_MSID, default_SOLVAVO_year)

            FarmSizeText.Text = "1"
            SaveAsToolStripMenuItem.Enabled = False
            ToolStripButton11.Enabled = False
        End If

        skipflag = 0

        SOLVAVO_drag = False
        land_drag = False

        Call Sizecontrols()

    End Sub

    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        Call OpenLandAndFeatureManagerToolStripMenuItem_Click(sender, New System.EventArgs)

    End Sub

    Private Sub TreeView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TreeView1.DoubleClick
        ' Runs the same action as ToolStripButton3, then expands every level under the selected
        ' node.
        Call ToolStripButton3_Click(sender, New System.EventArgs)
        Me.TreeView1.SelectedNode.ExpandAll()
    End Sub

    Private Sub TreeView1_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles TreeView1.ItemDrag
        Dim rootornot
        rootornot = Me.TreeView1.SelectedNode.Name
        ' A node whose Name starts with "R" cannot be dragged. The test reads the selected node's
        ' name, while the dragged payload is e.Item, and only a Copy drop is offered.
        rootornot = rootornot.Substring(0, 1)

        If rootornot = "R" Then
            Exit Sub
        End If

        Me.DoDragDrop(e.Item, DragDropEffects.Copy)

    End Sub

    ''' <summary>
    ''' Returns the index of the first grid row whose column 0 equals LID, or -1 when there is none.
    ''' Cells with no value are skipped. For example, with SEID 7 in row 0 and an empty row 1, LID 7
    ''' returns 0 and LID 9 returns -1.
    ''' </summary>
    Private Function already_added(ByVal LID) As Integer
        already_added = -1
        If Me.DataGridView1.Rows.Count = 0 Then
            already_added = -1
            Exit Function
        End If

        Dim a
        a = -1
1:
        a = a + 1

        If Not IsNothing(Me.DataGridView1.Rows.Item(a).Cells(0).Value) Then

            If CInt(Me.DataGridView1.Rows.Item(a).Cells(0).Value) = LID Then
                already_added = a
                Exit Function
            End If
        End If


        ' The scan stops after the last row and keeps the -1 set at entry when nothing matched.
        If a = Me.DataGridView1.Rows.Count - 1 Then Exit Function
        GoTo 1

    End Function

End Class
