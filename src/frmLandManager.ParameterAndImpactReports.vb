Partial Public Class frmLandManager

    ''' <summary>
    ''' Writes parameter_rep.htm for parameter (or data item) PID and shows it in WebBrowser1. PID
    ''' -100 (and the ID column, 0) shows no parameter. The page carries the sbl/sal links that
    ''' switch between basic and advanced lists, and map/geo links where spatial data exist.
    ''' </summary>
    Public Sub parameter_report(ByVal PID)
        Dim path_report As String = LAD_path & "\parameter_rep.htm"
        Dim LID As Object = 0
        Dim FID As Object
        Dim MapID, GeoID As Object

        ' The land is the one shown in the single grid, or the row of the current cell in the group
        ' grid.
        If DGV_Single.Visible Then
            LID = current_feature_ID
        ElseIf DGV_Group.Visible And Not IsNothing(DGV_Group.CurrentCell) Then
            LID = DGV_Group.Rows(DGV_Group.CurrentCell.RowIndex).Cells(0).Value
        End If

        Using oWrite = New System.IO.StreamWriter(path_report)
            General_header(oWrite, "core")
            If BasicAdvanced = 0 Then
                oWrite.WriteLine("<p><a href=sal.sal>Click here to show all (advanced) data items</a></p>")
            Else
                oWrite.WriteLine("<p><a href=sbl.sbl>Click here to show the basic data items only</a></p>")
            End If

            If PID = -100 Or PID = 0 Then
                oWrite.WriteLine("<p>Select a cell in the table to view information on that item.</p>")
            ElseIf PID < 0 Then
                ' Negative IDs are data items (name, feature type, dimensions).
                oWrite.WriteLine("<h2>" & get_data_item_details(PID, 1) & "</h2>")
                oWrite.WriteLine("<p>" & get_data_item_details(PID, 2) & "</p>")
            Else
                parameter_desc_html(oWrite, PID, current_SOLVAVO_year)
                MapID = get_map_for_PID(PID)
                If Not IsNothing(MapID) Then
                    oWrite.WriteLine("<p><a href=" & MapID & ".map>Click here to select a value from a map</a></p>")
                End If
                GeoID = get_geo_data_for_PID(PID)
                If Not IsNothing(GeoID) Then
                    oWrite.WriteLine("<p><a href=" & GeoID & ".geo>Click here to look up values for a region</a></p>")
                End If
                If LID > 0 Then
                    FID = get_land_feature_ID(LID)
                    If FID <> -1 Then
                        feature_guidance_report(oWrite, LID, FID, PID)
                        If TeltaFen_Mode > 0 Then feature_teltafen_guidance_report(oWrite, LID, FID, PID)
                    End If
                End If
            End If
            Endrep(oWrite)
        End Using

        WebBrowser1.Navigate(path_report)
    End Sub

    ''' <summary>
    ''' Writes the impact pages for one land (tp 1) or a group (tp 2, id 0 for the whole farm) from
    ''' the aggregated impacts in the file: impact_bars.htm and impact_icons.htm while SOLVAVO impacts
    ''' are on, impact_TeltaFen.htm while TeltaFen is on. The bars are scaled to size x 100, the
    ''' most a score can reach (scores are per hectare).
    ''' </summary>
    Public Sub impact_report(ByVal size, ByVal name, ByVal id, ByVal tp)
        If TeltaFen_Mode <= 1 Then
            Using oWrite = New System.IO.StreamWriter(LAD_path & "\impact_bars.htm")
                General_header(oWrite, "core")
                oWrite.WriteLine("<h1>" & name & "</h1>")
                ' Level 0 holds the top-level score of each impact type, with IID equal to TID.
                es_impact_html(oWrite, get_aggregated_impact(id, tp, 1, 1, 0, 0), get_aggregated_impact(id, tp, 1, 1, 0, 1), size * 100)
                bd_impact_html(oWrite, get_aggregated_impact(id, tp, 2, 2, 0, 0), get_aggregated_impact(id, tp, 2, 2, 0, 1), size * 100)
                mgt_impact_html(oWrite, get_aggregated_impact(id, tp, 3, 3, 0, 0), get_aggregated_impact(id, tp, 3, 3, 0, 1), size * 100)
                Endrep(oWrite)
            End Using
            Using oWrite = New System.IO.StreamWriter(LAD_path & "\impact_icons.htm")
                General_header(oWrite, "core")
                icon_report_from_db(oWrite, id, tp, name, False, True)
                Endrep(oWrite)
            End Using
        End If
        If TeltaFen_Mode > 0 Then
            Using oWrite = New System.IO.StreamWriter(LAD_path & "\impact_TeltaFen.htm")
                General_header(oWrite, "core")
                Teltafen_report_table(oWrite, id, tp, name, False, False)
                Endrep(oWrite)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' With auto-save off, edited data are not assessed until saved: impact_save.htm says so and
    ''' offers the save (sss) and auto-save (aus) links; report_display shows it in place of the
    ''' impact pages.
    ''' </summary>
    Public Sub impact_save_report(ByVal landName)
        Using oWrite = New System.IO.StreamWriter(LAD_path & "\impact_save.htm")
            General_header(oWrite, "core")
            oWrite.WriteLine("<h1>" & landName & "</h1>")
            oWrite.WriteLine("<p>The data have been changed but not saved. The impacts will be recalculated when the data are saved.</p>")
            oWrite.WriteLine("<p><a href=sss.sss>Click here to save the data and recalculate the impacts</a></p>")
            oWrite.WriteLine("<p><a href=aus.aus>Click here to switch on auto-save</a></p>")
            Endrep(oWrite)
        End Using
        report_display()
    End Sub

    ''' <summary>
    ''' Runs the single-feature SOLVAVO rules for land LID against element EID. Returns "" when the
    ''' feature is eligible, otherwise one &lt;li&gt; per broken rule. Resets solvavo_data_missing,
    ''' which the rules set when data needed for a check are missing.
    ''' </summary>
    Function check_solvavo_rules(ByVal LID, ByVal writer, ByVal EID, ByVal FID) As String
        Dim msg As String = ""
        Dim t As Object
        solvavo_data_missing = False

        t = any_invalid_parameter_classes_feature(current_MSID, LID, EID, FID, current_SOLVAVO_year)
        If t <> "" Then msg = msg & "<li>" & t & "</li>"

        ' Short rotation coppice (16) and nitrogen-fixing crops (19) take one species each, checked
        ' as the assessment checks them.
        If EID = 16 Then
            t = get_parameter_valueID(LID, 60)
            If IsNothing(t) Then
                msg = msg & "<li>No species have been selected for short rotation coppice species</li>"
            ElseIf is_SRC_species_valid(t, EID, current_MSID, current_SOLVAVO_year) = False Then
                msg = msg & "<li>The short rotation coppice species selected is not valid for this SOLVAVO element for " & get_MS_name(current_MSID, 1) & "</li>"
            End If
        End If

        If EID = 18 Then 'catch crop / cover crop species
            If how_many_species(current_MSID, EID, current_SOLVAVO_year) > 0 Then
                t = are_CC_species_valid_for_MS_feature(current_MSID, EID, LID, current_SOLVAVO_year)
                If t = "None" Then
                    msg = msg & "<li>No cover or catch crop species have been selected.</li>"
                ElseIf t <> "" Then
                    msg = msg & "<li>The following species: " & t & " are not valid for this SOLVAVO element for " & get_MS_name(current_MSID, 1) & "</li>"
                End If
                If are_CC_species_groups_correct_feature(current_MSID, EID, LID, current_SOLVAVO_year) = False Then
                    msg = msg & "<li>The cover or catch crop species selected do not meet the rules regarding selecting species from different groups for this SOLVAVO element for " & get_MS_name(current_MSID, 1) & "</li>"
                End If
            End If
            If get_species_numbers(current_MSID, EID, current_SOLVAVO_year) > 0 Then
                If is_number_of_CC_species_correct_feature(current_MSID, EID, LID, current_SOLVAVO_year) = False Then
                    msg = msg & "<li>The number of cover or catch crop species selected does not meet the number required for this SOLVAVO element for " & get_MS_name(current_MSID, 1) & "</li>"
                End If
            End If
        End If

        If EID = 19 Then
            t = get_parameter_valueID(LID, 58)
            If IsNothing(t) Then
                msg = msg & "<li>No species have been selected for Nitrogen fixing species</li>"
            ElseIf is_Nfix_species_valid(t, EID, current_MSID, current_SOLVAVO_year) = False Then
                msg = msg & "<li>The Nitrogen fixing species selected is not valid for this SOLVAVO element for " & get_MS_name(current_MSID, 1) & "</li>"
            End If
        End If

        ' The dimension checks follow the order of the assessment: sizes are compared only once
        ' every dimension needed has been entered.
        t = are_all_dimensions_needed_entered_feature(LID, EID, current_MSID, current_SOLVAVO_year)
        If t <> "" Then
            msg = msg & "<li>" & t & "</li>"
        Else
            t = are_feature_dimensions_eligible_feature(LID, FID, EID, current_MSID, current_SOLVAVO_year)
            If t <> "" Then
                msg = msg & "<li>" & t & "</li>"
            ElseIf EID = 12 Then 'buffer strips
                t = are_buffer_dimensions_eligible_feature(LID, EID, current_MSID, current_SOLVAVO_year)
                If t <> "" Then msg = msg & "<li>" & t & "</li>"
            Else
                t = are_element_dimensions_eligible_feature(LID, EID, current_MSID, current_SOLVAVO_year)
                If t <> "" Then msg = msg & "<li>" & t & "</li>"
            End If
        End If

        Return msg
    End Function

    ''' <summary>
    ''' Applies the automatic layout of the information panel (as AutomaticToolStripMenuItem_Click)
    ''' after the grid shown has changed; a fixed vertical or horizontal choice is left as it is.
    ''' </summary>
    Public Sub info_splitter_orientation()
        If AutomaticToolStripMenuItem.Checked Then
            If DGV_Group.Visible Then
                SplitContainer1.Orientation = Orientation.Horizontal
            Else
                SplitContainer1.Orientation = Orientation.Vertical
            End If
        End If
    End Sub

    ''' <summary>
    ''' Cancels the browser's default right-click menu.
    ''' </summary>
    Private Sub WebContextMenuShowing(sender As System.Object, e As System.Windows.Forms.HtmlElementEventArgs)
        e.ReturnValue = False
    End Sub

    ''' <summary>The farm file open when the hub was shown ("" for none); the batch opens others.</summary>
    Private fmdb_before_batch As String

    ''' <summary>
    ''' Reverse of show_batch_processing_hub: hides the hub, brings back the menu and, where a batch
    ''' has opened other files, the file that was open before with its settings.
    ''' </summary>
    Public Sub close_batch_processing_hub()
        Panel2.Visible = False
        Panel2.Dock = DockStyle.None
        MenuStrip.Visible = True
        If current_fmdb <> fmdb_before_batch Then
            current_fmdb = fmdb_before_batch
            If current_fmdb <> "" Then open_file(current_fmdb)
        End If
    End Sub

    ''' <summary>
    ''' After a feature type changed in the group grid: hides every variable column, then shows again
    ''' the columns needed by the feature type now in each row.
    ''' </summary>
    Sub hide_variable_parameters_DGV_Group()
        reset_DGV_Group(0)
        For r As Integer = 0 To DGV_Group.Rows.Count - 1
            If DGV_Group.Rows(r).Cells("-3").Value & "" <> "" Then
                setup_DGV_Group_parameters(get_feature_ID_from_name(DGV_Group.Rows(r).Cells("-3").Value, 2))
            End If
        Next
    End Sub

End Class
