Imports System.IO
Imports System.Data.OleDb
Imports System.Math
Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Office.Interop
Imports DAO
Partial Public Class frmLandManager
    Inherits System.Windows.Forms.Form

    Private Sub DGV_Single_CurrentCellChanged(sender As Object, e As System.EventArgs) Handles DGV_Single.CurrentCellChanged
        Dim varChoice As Integer

        If Not DGV_Single Is Nothing AndAlso Not DGV_Single.CurrentRow Is Nothing Then
            varChoice = 1
        Else
            varChoice = 0
        End If

        Dim col_no, col_name, row_no, group_id As Object

        If varChoice = 1 Then
            col_no = DGV_Single.CurrentCell.ColumnIndex
            row_no = DGV_Single.CurrentCell.RowIndex

            ' The group ID is read from the first column of the current row, not from the clicked
            ' column.
            col_name = DGV_Single.Rows(row_no).Cells.Item(col_no).Value
            group_id = CInt(DGV_Single.Rows(row_no).Cells(0).Value)
            parameter_report(group_id)

        End If

    End Sub

    Private Sub DGV_Group_CurrentCellChanged(sender As Object, e As System.EventArgs) Handles DGV_Group.CurrentCellChanged
        Dim varChoice As Integer

        If Not DGV_Group Is Nothing AndAlso Not DGV_Group.CurrentRow Is Nothing Then
            varChoice = 1
        Else
            varChoice = 0
        End If

        Dim col_no, group_id As Object

        If varChoice = 1 Then
            col_no = DGV_Group.CurrentCell.ColumnIndex

            ' Group grid columns must be named with their numeric group ID; CInt throws on any
            ' other column name.
            group_id = CInt(DGV_Group.Columns.Item(col_no).Name)
            parameter_report(group_id)

        End If

    End Sub

    Private Sub AutomaticToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AutomaticToolStripMenuItem.Click
        AutomaticToolStripMenuItem.Checked = True
        VerticalToolStripMenuItem.Checked = False
        HorizontalToolStripMenuItem.Checked = False
        ' 0 is stored as the automatic split choice under FLMInfoSplit.
        SaveSetting(Application.ProductName, "Settings", "FLMInfoSplit", 0)
        ' if DGV_Group is visible set to horizontal - so a split with automatic - group always to top and SOLVAVO feature/elements at bottom
        ' comes into action when DGV_Group is made visible (allocated indicator for at least one group assigned)
        If DGV_Group.Visible Then
            SplitContainer1.Orientation = Orientation.Horizontal
        Else
            SplitContainer1.Orientation = Orientation.Vertical
        End If

    End Sub

    Private Sub SingleGroupToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SingleGroupToolStripMenuItem.Click
        If current_fmdb = "" Then
            MsgBox("Please open or create a new file before attempting to create a new group.", MsgBoxStyle.Critical, "Cannot proceed")
            Exit Sub
        End If
        Dim ans = MsgBox("This will automatically sort features into a single group. This will delete any existing groups and create new groups. Are you sure you want to proceed?", MsgBoxStyle.YesNoCancel + 32, "Automatically Group Features")
        ' 2 is Cancel and 7 is No; only Yes goes on. The 32 in the style adds the question icon.
        If ans = 2 Or ans = 7 Then Exit Sub
        Dim dbEngine As New DAO.DBEngine
        Dim db As DAO.Database
        Dim rs As DAO.Recordset
        Dim SQLst As String
        Dim selectedRowCount, group_no, new_value As Object
        Dim newID As Object

        db = dbEngine.OpenDatabase(current_fmdb, False, False)
        SQLst = "SELECT * from [Groups]"
        rs = db.OpenRecordset(SQLst)
        ' If there are no groups at all, nothing is deleted or created and features keep their
        ' current links.
        If rs.EOF Then
            rs.Close()
            db.Close()
            rs = Nothing
            db = Nothing
            Exit Sub

        End If
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        TreeView.Visible = False
        DGV_Group.Visible = False
        DGV_Single.Visible = False

        ' empty the groups table
        rs.MoveLast(0)
        selectedRowCount = rs.RecordCount
        rs.MoveFirst()
        group_no = 0
        ' remove all the groups
        Do
            ' Loops stop on the count taken above instead of on EOF, so MoveNext never runs past
            ' the last record.
            group_no = group_no + 1
            ' Each group goes through delete_group in this first pass before its row is removed in
            ' the second pass.
            Call delete_group(rs.Fields("Group ID").Value, 2)
            rs.MoveNext()
            If group_no = selectedRowCount Then Exit Do
        Loop

        rs.MoveFirst()
        group_no = 0
        Do
            group_no = group_no + 1
            rs.Delete()              ' Delete the current row.
            rs.MoveNext()
            If group_no = selectedRowCount Then Exit Do
        Loop

        ' add new record to the groups table
        new_value = "New Group"
        ' The emptied recordset is reused to add the one replacement group.
        rs.AddNew()
        rs.Fields("Group name").Value = new_value '  new ID
        rs.Update(DAO.UpdateCriteriaEnum.dbUpdateRegular, False)

        ' refresh the variables linked to the groups table
        newID = get_new_group_details(1)
        ' The ID returned here is the one every Land row is linked to below.
        Call save_group_level(newID, 1, 0)

        rs.Close()
        rs = Nothing

        ' link all features in this land to this group
        SQLst = "SELECT * from [Land]"
        rs = db.OpenRecordset(SQLst)
        ' With no land features the new group is left empty.
        If rs.EOF Then
            rs.Close()
        Else
            rs.MoveLast(0)
            selectedRowCount = rs.RecordCount
            rs.MoveFirst()
            group_no = 0
            Do
                group_no = group_no + 1
                rs.Edit()
                rs.Fields("Group ID").Value = newID
                rs.Update(DAO.UpdateCriteriaEnum.dbUpdateRegular, False)
                rs.MoveNext()
                If group_no = selectedRowCount Then Exit Do
            Loop
            rs.Close()
            rs = Nothing
        End If
        db.Close()
        db = Nothing
        ' refresh the treeview
        Call Load_LFM_Groups(TreeView)
        Call Load_LFM_Items(TreeView)
        TreeView.ExpandAll()

        Call recalculate_impact_all()

        Cursor.Current = Cursors.Default
        TreeView.Visible = True
        DGV_Group.Visible = True
        DGV_Single.Visible = True
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles TabControl1.SelectedIndexChanged, TabControl2.SelectedIndexChanged
        ' While tab_skip is 1, tab changes do not reload the report pane.
        If tab_skip = 1 Then
            Exit Sub
        End If

        ' With no farm file open there is nothing to report on.
        If current_fmdb = "" Then Exit Sub

        report_display()
    End Sub

    Public Sub report_display()
        ' This default stays when no branch below sets another page, e.g. TeltaFen_Mode 0 with the
        ' third impact tab selected still shows parameter_rep.htm.
        Dim URL = LAD_path + "\parameter_rep.htm"

        If TabControl1.SelectedIndex = 0 Then
            ' show a report with detailed breakdown of values that affect impact according to selected Group
            URL = LAD_path + "\parameter_rep.htm"
            WebBrowser1.Navigate(URL)

        ElseIf TabControl1.SelectedIndex = 1 Then
            Dim strvalue As TabPage
            strvalue = TabControl2.SelectedTab
            ' WebBrowser2 is one control shared by every TabControl2 page, so it is moved into the
            ' selected page before navigating; adding it to a page takes it off the page it was
            ' on.
            If Not strvalue Is Nothing AndAlso Not strvalue.Controls.Contains(WebBrowser2) Then
                strvalue.Controls.Add(WebBrowser2)
            End If

            ' With AutoSave off and saveflag at 1, the save page is shown in place of any impact
            ' view.
            If Not AutoSave And saveflag = 1 Then
                URL = LAD_path + "\impact_save.htm"
            Else
                ' TeltaFen_Mode 0 offers bars and icons, 1 adds the TeltaFen page as the third tab,
                ' and 2 shows only the TeltaFen page whatever tab is selected.
                If TeltaFen_Mode = 0 Then
                    If TabControl2.SelectedIndex = 0 Then
                        URL = LAD_path + "\impact_bars.htm"
                    ElseIf TabControl2.SelectedIndex = 1 Then
                        URL = LAD_path + "\impact_icons.htm"
                    End If
                ElseIf TeltaFen_Mode = 1 Then
                    If TabControl2.SelectedIndex = 0 Then
                        URL = LAD_path + "\impact_bars.htm"
                    ElseIf TabControl2.SelectedIndex = 1 Then
                        URL = LAD_path + "\impact_icons.htm"
                    ElseIf TabControl2.SelectedIndex = 2 Then
                        URL = LAD_path + "\impact_TeltaFen.htm"
                    End If
                ElseIf TeltaFen_Mode = 2 Then
                    URL = LAD_path + "\impact_TeltaFen.htm"
                End If
            End If

            WebBrowser2.Navigate(URL)
            ' shows a report of element impact for the current group - has two versions - a bar version and an icon version

        End If
    End Sub

    ''' <summary>
    ''' Writes solvavo_report.htm for one land feature and shows it in WebBrowser4; the file is
    ''' overwritten on every call.
    ''' </summary>
    Public Sub solvavo_report(LID)
        ' Report that provides a breakdown of the SOLVAVO modules that are appropriate for the feature
        ' - rules only; the dimensions and species calculator belong in the elements calculator
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        ' report
        Dim fn As String = LAD_path + "\solvavo_report.htm"
        ' The writer is opened outside Try, so a failure to open the file skips the report and the
        ' navigation.
        Dim objWriter As New System.IO.StreamWriter(fn)

        Try
            Dim feature_ID, feature_name, SOLVAVO_ID, SOLVAVO_name, output As Object
            Dim fieldList As String
            Dim rowNum, SOLVAVO_count As Object
            Dim MSfile As Object
            Dim dbEngine As DAO.DBEngine
            Dim db As DAO.Database
            Dim rs As DAO.Recordset

            Call General_header(objWriter, "core")

            ' With SOLVAVO mode off the report holds only this notice.
            If TeltaFen_Mode = 2 Then
                objWriter.WriteLine("<h1 style=""text-align: center;"">" + "SOLVAVO mode is currently switched off" + "</h1>")
            Else
                objWriter.WriteLine("<h1 style=""text-align: center;"">" & get_land_name(LID) & "</h1>")


                feature_ID = get_land_feature_ID(LID)
                feature_name = get_feature_name(feature_ID)

                objWriter.WriteLine("<h2 style=" & Chr(34) & "text-align: center;" & Chr(34) & ">" & "SOLVAVO Rules for " & feature_name & " for " & get_MS_name(current_MSID, 1) & " in " & "<a href=yyy.yyy" & " title=" & Chr(34) & "Click to change the SOLVAVO year" & Chr(34) & ">" & current_SOLVAVO_year & "</a>" & "</h2>")

                ' the table format is
                ' if there are no EFAs then a statement that the feature can't be used for SOLVAVO
                ' if there are EFAs then - a statement that the feature can be used for x number of EFAs and a bulleted list of them

                ' then the table of SOLVAVO titles and graphic of whether feature eligible or not

                dbEngine = New DAO.DBEngine
                db = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DATABASE_PASSWORD")

                fieldList = "SELECT * from [Element-Features] where [MSID] = " & current_MSID & " and [FID] = " & feature_ID & " and [SOLVAVO Year] = " & current_SOLVAVO_year
                rs = db.OpenRecordset(fieldList)
                ' No Element-Features row for this member state, feature and year means the
                ' feature is not eligible for any SOLVAVO.
                If rs.EOF Then
                    objWriter.WriteLine("<table class=invis>")
                    objWriter.WriteLine("<tbody>")
                    objWriter.WriteLine("<tr>")
                    objWriter.WriteLine("<td class=txt style=" & Chr(34) & "width: 80%" & Chr(34) & ">" & "<strong>" & "Feature" & "</strong>" & "</td>")
                    objWriter.WriteLine("<td class=txtcenter style=" & Chr(34) & "width: 20%" & Chr(34) & ">" & "<strong>" & "Eligibility" & "</strong>" & "</td>")
                    objWriter.WriteLine("</tr>")
                    objWriter.WriteLine("<tr>")
                    objWriter.WriteLine("<td class=txtmid style=" & Chr(34) & "width: 80%" & Chr(34) & ">" & feature_name & "</td>")
                    objWriter.WriteLine("<td class=txtcenter style=" & Chr(34) & "width: 20%" & Chr(34) & ">" & "<img alt=""Not eligible for SOLVAVO"" style=""border: 0px; width: 32px; height: 32px;"" src=" & Chr(34) & "graphics/solvavo_eligible_no_48.png" & Chr(34) & "></td>")
                    objWriter.WriteLine("</tr>")
                    objWriter.WriteLine("</tbody>")
                    objWriter.WriteLine("</table>")

                    rs.Close()
                Else
                    ' Move to the end first so RecordCount gives the full number of EFAs.
                    rs.MoveLast(0)
                    rowNum = rs.RecordCount
                    rs.MoveFirst()

                    If rowNum = 1 Then
                        objWriter.WriteLine("<p>This feature can be used for the following SOLVAVO: ")
                    Else
                        objWriter.WriteLine("<p>This feature can be used for the following EFAs: ")
                    End If

                    output = ""
                    SOLVAVO_count = 0
                    ' For three EFAs A, B and C the text reads "A; B; and C", for two "A; and B",
                    ' and for one just "A".
                    Do
                        ' go through SOLVAVO list and concatenate with commas and an and before the last one
                        SOLVAVO_count = SOLVAVO_count + 1
                        SOLVAVO_ID = rs.Fields("EID").Value
                        If rowNum > 1 Then
                            If output <> "" Then
                                If SOLVAVO_count = rowNum Then
                                    output = output & "; and "
                                Else
                                    output = output & "; "
                                End If
                            End If
                        End If

                        SOLVAVO_name = get_element_name(SOLVAVO_ID, 2)
                        output = output & SOLVAVO_name
                        ' The count is tested before MoveNext, so the loop ends on the last record
                        ' without stepping past it.
                        If SOLVAVO_count = rowNum Then Exit Do
                        rs.MoveNext()
                    Loop

                    objWriter.WriteLine(output & ".</p>")

                    objWriter.WriteLine("<hr>")
                    objWriter.WriteLine("<h2>Rules check</h2>")

                    ' The same recordset is walked three times: the name list, the eligibility
                    ' table and the full rules.
                    rs.MoveFirst()
                    ' run through each SOLVAVO for this feature - facilitate two sections to the report (headings then full details of the rules)

                    ' table header
                    objWriter.WriteLine("<table class=invis>")
                    objWriter.WriteLine("<tbody>")
                    objWriter.WriteLine("<tr>")
                    objWriter.WriteLine("<td class=txt style=" & Chr(34) & "width: 80%" & Chr(34) & ">" & "<strong>" & "SOLVAVO name" & "</strong>" & "</td>")
                    objWriter.WriteLine("<td class=txtcenter style=" & Chr(34) & "width: 20%" & Chr(34) & ">" & "<strong>" & "Eligibility" & "</strong>" & "</td>")
                    objWriter.WriteLine("</tr>")

                    SOLVAVO_count = 0
                    Do
                        SOLVAVO_count = SOLVAVO_count + 1
                        SOLVAVO_ID = rs.Fields("EID").Value
                        SOLVAVO_name = get_element_name(SOLVAVO_ID, 2)
                        ' An empty result marks the SOLVAVO as eligible; any other text is the list of
                        ' rules that were not met.
                        MSfile = check_solvavo_rules(LID, objWriter, SOLVAVO_ID, feature_ID)

                        If MSfile <> "" Then
                            ' not eligible
                            If solvavo_data_missing = True Then
                                objWriter.WriteLine("<tr>")
                                objWriter.WriteLine("<td class=txtmid style=" & Chr(34) & "width: 80%" & Chr(34) & ">" & SOLVAVO_name & "</td>")
                                objWriter.WriteLine("<td class=txtcenter style=" & Chr(34) & "width: 20%" & Chr(34) & ">" & "<img alt=""SOLVAVO eligibility uncertain"" style=""border: 0px; width: 32px; height: 32px;"" src=" & Chr(34) & "graphics/solvavo_eligible_question_48.png" & Chr(34) & "></td>")
                                objWriter.WriteLine("</tr>")
                            Else
                                objWriter.WriteLine("<tr>")
                                objWriter.WriteLine("<td class=txtmid style=" & Chr(34) & "width: 80%" & Chr(34) & ">" & SOLVAVO_name & "</td>")
                                objWriter.WriteLine("<td class=txtcenter style=" & Chr(34) & "width: 20%" & Chr(34) & ">" & "<img alt=""Not eligible for SOLVAVO"" style=""border: 0px; width: 32px; height: 32px;"" src=" & Chr(34) & "graphics/solvavo_eligible_no_48.png" & Chr(34) & "></td>")
                                objWriter.WriteLine("</tr>")
                            End If
                            ' Not eligible
                            objWriter.WriteLine("<tr>")
                            objWriter.WriteLine("<td class=txt>")
                            objWriter.WriteLine("<ul>")
                            ' The text from check_solvavo_rules is written between list tags as the
                            ' rule breakdown under the SOLVAVO row.
                            objWriter.WriteLine(MSfile)
                            objWriter.WriteLine("</ul>")
                            objWriter.WriteLine("</td>")
                            objWriter.WriteLine("<td></td>")
                            objWriter.WriteLine("</tr>")
                        Else
                            ' eligible
                            objWriter.WriteLine("<tr>")
                            objWriter.WriteLine("<td class=txtmid style=" & Chr(34) & "width: 80%" & Chr(34) & ">" & SOLVAVO_name & "</td>")
                            objWriter.WriteLine("<td class=txtcenter style=" & Chr(34) & "width: 20%" & Chr(34) & ">" & "<img alt=""Eligible for SOLVAVO"" style=""border: 0px; width: 32px; height: 32px;"" src=" & Chr(34) & "graphics/solvavo_eligible_yes_48.png" & Chr(34) & "></td>")
                            objWriter.WriteLine("</tr>")
                        End If

                        If SOLVAVO_count = rowNum Then Exit Do
                        rs.MoveNext()
                    Loop

                    objWriter.WriteLine("</tbody>")
                    objWriter.WriteLine("</table>")

                    objWriter.WriteLine("<hr>")
                    objWriter.WriteLine("<h2>Rules</h2>")

                    rs.MoveFirst()
                    SOLVAVO_count = 0
                    Do
                        SOLVAVO_count = SOLVAVO_count + 1
                        SOLVAVO_ID = rs.Fields("EID").Value
                        SOLVAVO_name = get_element_name(SOLVAVO_ID, 2)

                        objWriter.WriteLine("<hr>")
                        ' The element's name links (EID.xxx) to its page in the SOLVAVO explorer.
                        objWriter.WriteLine("<h2><a href=" & SOLVAVO_ID & ".xxx title=" & Chr(34) & "Click to explore this SOLVAVO element" & Chr(34) & ">" & SOLVAVO_name & "</a></h2>")
                        objWriter.WriteLine("<p>" & get_element_desc(SOLVAVO_ID) & "</p>")

                        Call solvavo_dimensions_html(objWriter, current_MSID, SOLVAVO_ID, current_SOLVAVO_year)
                        Call solvavo_other_html(objWriter, current_MSID, SOLVAVO_ID, current_SOLVAVO_year)
                        Call solvavo_species_full_html(objWriter, current_MSID, SOLVAVO_ID, current_SOLVAVO_year)
                        Call solvavo_features_html(objWriter, current_MSID, SOLVAVO_ID, current_SOLVAVO_year)

                        Dim Nb_Dimensions
                        Nb_Dimensions = get_number_of_features_for_SOLVAVO(current_MSID, SOLVAVO_ID, current_SOLVAVO_year)
                        ' if this SOLVAVO has dimensions then provide an additional table - quick summary against dimensions of SOLVAVO
                        If Nb_Dimensions > 1 Then
                            Call solvavo_dimensions_features_html(objWriter, current_MSID, SOLVAVO_ID, current_SOLVAVO_year)
                        End If
                        Call solvavo_calc_details_html(objWriter, SOLVAVO_ID, current_MSID, current_SOLVAVO_year)

                        If SOLVAVO_count = rowNum Then Exit Do
                        rs.MoveNext()

                    Loop
                    rs.Close()
                End If
                ' Reached after both branches, so the database is closed whether or not any SOLVAVO
                ' rows were found.
                rs = Nothing
                db.Close()
                db = Nothing
            End If

            Call Endrep(objWriter)


        Finally
            If Not objWriter Is Nothing Then
                objWriter.Dispose()
            End If
        End Try

        ' Navigation happens after Finally has disposed the writer, so the browser loads a
        ' complete, closed file.
        WebBrowser4.Navigate(fn)
    End Sub


End Class
