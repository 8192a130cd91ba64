' Responds to the selection in the tree by showing either a farm-wide HTML report or one of two
' grids, and checks grouped rows for consistency. data_display first offers to save pending edits,
' then reads the selected node's name to pick a view. The view is "Root" for the whole farm, a
' name starting with "L" for a single feature, or any other name for a group. It then records the
' matching current_feature_ID or current_group_ID, and the other is reset to 0. Both report
' methods write the same HTML file and load it into WebBrowser3. data_coherence_check_group
' adjusts or flags cells in one row of DGV_Group.
Partial Public Class frmLandManager
    Inherits System.Windows.Forms.Form

    Private p As Date

    ' this sub shows data
    Public Sub data_display()
        Dim newstring, RIND
        ' Nothing is shown until a node with a name is selected, so the current IDs and visible
        ' view stay as they were.
        If IsNothing(TreeView.SelectedNode) Then
            Exit Sub
        End If
        If IsNothing(TreeView.SelectedNode.Name) Then
            Exit Sub
        End If
        tree_drag = False
        ' The prompt appears only when auto-save is off and saveflag is 1. Answering No still
        ' clears the flag, so the same edits are not asked about again.
        If AutoSave = False Then
            If Me.saveflag = 1 Then
                RIND = MsgBox("Do you wish to save the changes you have made to the data?" & vbNewLine & vbNewLine & "Note: switch on the auto-save option (on the Options menu) to avoid seeing this message", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Save")
                If RIND = vbYes Then
                    manual_save()
                End If
            End If
            Me.saveflag = 0
        End If

        Cursor.Current = Cursors.WaitCursor
        newstring = TreeView.SelectedNode.Name
        Select Case newstring
            ' The farm-wide view has no single feature or group, so both IDs become 0 and both
            ' save controls are disabled.
            Case "Root"
                ' farm-wide data
                WebBrowser3.Dock = DockStyle.Fill
                DGV_Group.Visible = False
                DGV_Single.Visible = False
                WebBrowser3.Visible = True
                whole_farm_report()
                info_splitter_orientation()
                display_impact_all_features()
                current_feature_ID = 0
                current_group_ID = 0
                SaveToolStripMenuItem1.Enabled = False
                ToolStripButton10.Enabled = False
                Cursor.Current = Cursors.Default
            Case Else
                ' The first character of the node name marks the node kind, and the rest must be
                ' the numeric ID that CInt expects.
                If newstring.Substring(0, 1) = "L" Then
                    ' feature only (no group) leaf selected
                    DGV_Single.Dock = DockStyle.Fill
                    ' This is Substring(1), which drops the one-character prefix; for example
                    ' "L12" becomes "12", and feature 12 is loaded.
                    newstring = newstring.substring(newstring.length - (newstring.length - 1))
                    Call load_DGV_Single(CInt(newstring))
                    current_feature_ID = newstring
                    current_group_ID = 0
                    DGV_Single.Visible = True
                    DGV_Group.Visible = False
                    WebBrowser3.Visible = False
                    ' With auto-save on, edits are stored without the user asking, so the manual
                    ' save controls are disabled.
                    If AutoSave = True Then
                        SaveToolStripMenuItem1.Enabled = False
                        ToolStripButton10.Enabled = False
                    Else
                        SaveToolStripMenuItem1.Enabled = True
                        ToolStripButton10.Enabled = True
                    End If
                    info_splitter_orientation()
                Else
                    ' group leaf selected
                    newstring = newstring.substring(newstring.length - (newstring.length - 1))
                    DGV_Single.Visible = False
                    WebBrowser3.Visible = False
                    Call load_DGV_Group(CInt(newstring))
                    DGV_Group.Dock = DockStyle.Fill
                    DGV_Group.Visible = True
                    current_feature_ID = 0
                    current_group_ID = newstring
                    If AutoSave = True Then
                        SaveToolStripMenuItem1.Enabled = False
                        ToolStripButton10.Enabled = False
                    Else
                        SaveToolStripMenuItem1.Enabled = True
                        ToolStripButton10.Enabled = True
                    End If
                    info_splitter_orientation()
                End If
                Cursor.Current = Cursors.Default
        End Select
    End Sub

    Public Sub whole_farm_report()
        Dim path_report As String
        Cursor.Current = Cursors.WaitCursor
        ' The file name is fixed, so each call overwrites the previous report in LAD_path.
        path_report = LAD_path & "\" & "whole_farm_report.htm"
        ' The Using block closes the writer before Navigate runs, so the browser reads the
        ' finished file.
        Using oWrite = New System.IO.StreamWriter(path_report)
            General_header(oWrite, "core")
            oWrite.WriteLine("<h1>Land and features</h1>")
            oWrite.WriteLine("<p><a href=wfd.wfd>Click here to edit whole farm parameters</a>.</p>")
            oWrite.WriteLine("<p><a href=alf.alf>Click here to view a report of all land and features</a>.</p>")
            Call Endrep(oWrite)
        End Using
        Cursor.Current = Cursors.Default
        WebBrowser3.Navigate(path_report)
    End Sub

    Public Sub whole_farm_report_full()
        Dim path_report As String
        Cursor.Current = Cursors.WaitCursor
        ' This writes to the same file as whole_farm_report, so whichever report ran last is the
        ' one shown.
        path_report = LAD_path & "\" & "whole_farm_report.htm"
        Using oWrite = New System.IO.StreamWriter(path_report)
            General_header(oWrite, "core")
            oWrite.WriteLine("<h1>Land and features</h1>")
            oWrite.WriteLine("<p><a href=wfd.wfd>Click here to edit whole farm parameters</a>.</p>")
            ' Unlike the short report, this one embeds the land table built by land_table_html in
            ' place of the link to it.
            Call land_table_html(oWrite, 0, 0)
            Call Endrep(oWrite)
        End Using
        Cursor.Current = Cursors.Default
        WebBrowser3.Navigate(path_report)
    End Sub

    ''' <summary>
    ''' RIND is the row index in DGV_Group. Every column Name must parse as an integer, and the scan
    ''' assumes at least one column.
    ''' </summary>
    Sub data_coherence_check_group(ByVal RIND)
        Dim temp_ID, temp_dist, jj
        temp_dist = Nothing
        jj = -1
        ' Each column is visited once; the loop exits after the last index, Columns.Count - 1.
        Do
            jj = jj + 1
            temp_ID = CInt(DGV_Group.Columns.Item(jj).Name)
            If temp_ID = -4 Then
                temp_dist = DGV_Group.Rows(RIND).Cells.Item(jj).Value
            End If
            If jj = (DGV_Group.Columns.Count - 1) Then
                Exit Do
            End If
        Loop
        ' When column -4 held a value, column 46 is set from it; for example 12 gives the class
        ' for 165 and 7 gives the class for 164.
        If Not temp_dist = Nothing Then
            jj = -1
            Do
                jj = jj + 1
                temp_ID = CInt(DGV_Group.Columns.Item(jj).Name)
                If temp_ID = 46 Then
                    If temp_dist >= 10 Then
                        DGV_Group.Rows(RIND).Cells.Item(jj).Value = parameter_class_from_ID(temp_ID, 165, 1) ' setting to "with barriers"
                    Else
                        DGV_Group.Rows(RIND).Cells.Item(jj).Value = parameter_class_from_ID(temp_ID, 164, 1) ' setting to "No barriers"
                    End If
                End If
                If jj = (DGV_Group.Columns.Count - 1) Then
                    Exit Do
                End If
            Loop
        End If
        ' This check runs only when TeltaFen_Mode is 1 or more.
        If TeltaFen_Mode >= 1 Then
            ' only for when dist_arable params are showing in TeltaFen mode
            temp_dist = Nothing
            jj = -1
            Do
                jj = jj + 1
                temp_ID = CInt(DGV_Group.Columns.Item(jj).Name)
                If temp_ID = -12 Then
                    ' An empty cell leaves temp_dist as Nothing, so the warning below is skipped;
                    ' any other text must convert with CDbl.
                    If DGV_Group.Rows(RIND).Cells.Item(jj).Value <> "" Then
                        temp_dist = CDbl(DGV_Group.Rows(RIND).Cells.Item(jj).Value)
                    End If
                End If
                If jj = (DGV_Group.Columns.Count - 1) Then
                    Exit Do
                End If
            Loop
            If Not IsNothing(temp_dist) Then
                jj = -1
                Do
                    jj = jj + 1
                    temp_ID = CInt(DGV_Group.Columns.Item(jj).Name)
                    If temp_ID = 144 Then
                        ' The cell is not changed. The user is warned, and the current cell moves
                        ' to the barrier column so it can be corrected.
                        If DGV_Group.Rows(RIND).Cells.Item(jj).Value = "None" Then
                            MsgBox("You have entered a value for the length of edge adjacent/parallel to arable land (with barriers), but selected 'None' for barriers. Please review your data.", MsgBoxStyle.Information, "Distance to arable land (with barriers)")
                            DGV_Group.CurrentCell = DGV_Group.Rows(RIND).Cells.Item(jj)
                        End If
                    End If
                    If jj = (DGV_Group.Columns.Count - 1) Then
                        Exit Do
                    End If
                Loop
            End If
        End If

    End Sub

End Class
