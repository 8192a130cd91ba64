' Recomputes which rows of the DGV_Options grid are shown, so that options that do not apply to
' the current settings are hidden. It makes three passes over the grid's rows. The first makes
' every row visible, the second copies each row's "Setting" into a local chosen by matching the
' row's "Option" text, and the third hides rows according to those settings. Because visibility is
' reset first, the routine can be called again after any setting changes without hidden rows
' building up.
Partial Public Class frmImpTemp
    Inherits System.Windows.Forms.Form

#Region "Load form and dgv's"

    Public Sub adapt_DGV_options()
        'The subroutine makes all rows in the DGV_options data grid view visible to the user,
        'then hides the options that do not apply to the current settings

        Dim ig

        'First make all rows visible
        ig = -1
        ' Each pass reads row 0 before it compares against the row count, so the grid must hold at
        ' least one row when this is called.
        Do
            ig = ig + 1
            DGV_Options.Rows(ig).Visible = True
            If ig = DGV_Options.Rows.Count - 1 Then
                ' This jump is the only way out of the loop, taken right after the last row has
                ' been made visible.
                GoTo set_invisible
            End If
        Loop

set_invisible:

        'Now set variables
        Dim options_use_nuts2 = Nothing
        Dim options_nuts1_selection = Nothing
        Dim options_geography = Nothing
        Dim options_geography_selection = Nothing
        Dim options_MS_selection = Nothing
        Dim options_farm_types = Nothing
        Dim Option_Member_State = Nothing
        Dim dgv_options_n_farms_option = Nothing
        Dim options_farm_size = Nothing
        Dim options_farm_size_value = Nothing
        Dim options_arable_area = Nothing
        Dim options_arable_area_value = Nothing
        Dim dgv_options_Feature_size_option = Nothing
        Dim dgv_options_Feature_size_selection = Nothing
        Dim options_output_folder = Nothing


        ' In the second pass each label is compared with every known label. If a label appears on
        ' more than one row, the last such row's Setting wins, because each match overwrites the
        ' local.
        ig = -1
        Do
            ig = ig + 1

            ' Labels are matched as exact text, so a row whose label is spelled differently leaves
            ' its local unchanged.
            If DGV_Options.Rows(ig).Cells("Option").Value = "Use NUTS3 regions" Then
                options_use_nuts2 = DGV_Options.Rows(ig).Cells("Setting").Value
            End If

            If DGV_Options.Rows(ig).Cells("Option").Value = "Exclude NUTS3 regions with zero arable area" Then
                options_nuts1_selection = DGV_Options.Rows(ig).Cells("Setting").Value
            End If

            If DGV_Options.Rows(ig).Cells("Option").Value = "Features" Then
                options_geography = DGV_Options.Rows(ig).Cells("Setting").Value
            End If

            If DGV_Options.Rows(ig).Cells("Option").Value = "Data items" Then
                options_geography_selection = DGV_Options.Rows(ig).Cells("Setting").Value
            End If
            If DGV_Options.Rows(ig).Cells("Option").Value = "Parameters" Then
                options_MS_selection = DGV_Options.Rows(ig).Cells("Setting").Value
            End If
            If DGV_Options.Rows(ig).Cells("Option").Value = "Single file" Then
                options_farm_types = DGV_Options.Rows(ig).Cells("Setting").Value
            End If
            If DGV_Options.Rows(ig).Cells("Option").Value = "Output folder" Then
                options_output_folder = DGV_Options.Rows(ig).Cells("Setting").Value
            End If


            If DGV_Options.Rows(ig).Cells("Option").Value = "Member State" Then
                If DGV_Options.Rows(ig).Cells("Setting").Value = "All" Then
                    ' 0 stands for "All"; any other setting is turned into an ID by
                    ' get_MSID_from_name.
                    Option_Member_State = 0
                Else
                    Option_Member_State = get_MSID_from_name(DGV_Options.Rows(ig).Cells("Setting").Value)
                End If
            End If

            If DGV_Options.Rows(ig).Cells("Option").Value = "Number of farms" Then
                dgv_options_n_farms_option = DGV_Options.Rows(ig).Cells("Setting").Value
            End If
            If DGV_Options.Rows(ig).Cells("Option").Value = "Farm size option" Then
                options_farm_size = DGV_Options.Rows(ig).Cells("Setting").Value
            End If
            If DGV_Options.Rows(ig).Cells("Option").Value = "Farm size" Then
                options_farm_size_value = DGV_Options.Rows(ig).Cells("Setting").Value
            End If

            If DGV_Options.Rows(ig).Cells("Option").Value = "Arable area option" Then
                options_arable_area = DGV_Options.Rows(ig).Cells("Setting").Value
            End If
            If DGV_Options.Rows(ig).Cells("Option").Value = "Arable area" Then
                options_arable_area_value = DGV_Options.Rows(ig).Cells("Setting").Value
            End If

            If DGV_Options.Rows(ig).Cells("Option").Value = "Feature size option" Then
                dgv_options_Feature_size_option = DGV_Options.Rows(ig).Cells("Setting").Value
            End If

            If DGV_Options.Rows(ig).Cells("Option").Value = "Feature size" Then
                dgv_options_Feature_size_selection = DGV_Options.Rows(ig).Cells("Setting").Value
            End If

            ' Leaves the pass after the last row and continues at prepare_grid_view_options, just
            ' below the loop.
            If ig = DGV_Options.Rows.Count - 1 Then GoTo prepare_grid_view_options

        Loop

        'Now prepare the options grid view

prepare_grid_view_options:

        'remove unavialable options
        ig = -1
        ' Rows are only hidden here, never shown, so each rule below can only narrow what the
        ' first pass made visible.
        Do
            ig = ig + 1
            ' The two rows are exclusive. When "Use NUTS3 regions" is "Yes", "Number of farms" is
            ' hidden. For any other value, or no such row, the exclusion row is hidden instead.
            ' For example, "No" shows "Number of farms" and hides "Exclude NUTS3 regions with zero
            ' arable area".
            If options_use_nuts2 = "Yes" Then
                If DGV_Options.Rows(ig).Cells("Option").Value = "Number of farms" Then
                    DGV_Options.Rows(ig).Visible = False
                End If
            ElseIf DGV_Options.Rows(ig).Cells("Option").Value = "Exclude NUTS3 regions with zero arable area" Then
                DGV_Options.Rows(ig).Visible = False
            End If

            ' The farm size, arable area and feature size rules share one pattern: a particular
            ' choice in the "... option" row hides its matching value row.
            If options_farm_size = "NUTS3 area" Then
                If DGV_Options.Rows(ig).Cells("Option").Value = "Farm size" Then
                    DGV_Options.Rows(ig).Visible = False
                End If
            End If
            If options_arable_area = "NUTS3 arable area" Then
                If DGV_Options.Rows(ig).Cells("Option").Value = "Arable area" Then
                    DGV_Options.Rows(ig).Visible = False
                End If
            End If
            If dgv_options_Feature_size_option = "5% of arable area" Then
                If DGV_Options.Rows(ig).Cells("Option").Value = "Feature size" Then
                    DGV_Options.Rows(ig).Visible = False
                End If
            End If
            ' Exit Do ends this last pass after the last row; no label is needed because nothing
            ' follows the loop.
            If ig = DGV_Options.Rows.Count - 1 Then
                Exit Do
            End If
        Loop
        'end of remove

    End Sub


#End Region

End Class
