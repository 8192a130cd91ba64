' Assesses the farm's SOLVAVO elements listed in DataGridView1 against a target of 5% of the farm
' area, measured in square metres. The routine first clears the alert list and impact grids and
' works out the target from the farm size box. It then walks every grid row. For each row with an
' SOLVAVO ID it adds to the weighted and out-of-production totals, then runs a chain of rule
' checks from SOLVAVORules and shared helpers. The first check that fails replaces the row's
' "SOLVAVO Size" cell with a warning image and adds an alert, and only rows that pass every check
' add their size to the achieved area. The results are then shown on the form, saved and passed to
' progress_report.
Option Explicit On

Partial Public Class frmAssess
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Timestamps around the reporting step (the 1 pair) and the row loop (the 0 pair). This
    ''' routine sets them and reads none of them.
    ''' </summary>
    Private starttime1 As DateTime
    Private endtime1 As DateTime
    Private starttime0 As DateTime
    Private endtime0 As DateTime

    Private Sub SOLVAVO_Target_Assess()

        ' The routine runs only when a farm database is open and skipflag is not 1. Either
        ' condition exits before any control is touched.
        If current_fmdb = "" Then
            Exit Sub
        ElseIf skipflag = 1 Then
            Exit Sub
        End If

        Dim SOLVAVO_area As Double
        Dim CWpercent As Object
        Dim allocated_CW As Object
        Dim total_num_EFAs_out_of_production As Object

        ' Alerts and totals are reset before any of the early exits below. Leaving because the
        ' farm size is blank therefore still leaves an empty alert list and blank impact grids.
        AlertList.Items.Clear()
        SOLVAVO_area = 0
        CWpercent = 0
        allocated_CW = 0
        total_num_EFAs_out_of_production = 0

        ' Both impact grids are rebuilt with column headers only, and nothing in this routine adds
        ' rows to them.
        ImpactGrid.Rows.Clear()
        ImpactGrid.Columns.Clear()
        ImpactGrid.Columns.Add("EID", "EID")
        ImpactGrid.Columns.Add("LID", "LID")
        ImpactGrid.Columns.Add("FID", "FID")
        ImpactGrid.Columns.Add("IType", "IType")
        ImpactGrid.Columns.Add("IID", "IID")
        ImpactGrid.Columns.Add("Range1", "Range")
        ImpactGrid.Columns.Add("Value", "Value")
        ImpactGrid.Columns.Add("Range2", "Range Scaled")
        ImpactGrid.Columns.Add("Scaled", "Scaled")
        ImpactGridSum.Rows.Clear()
        ImpactGridSum.Columns.Clear()
        ImpactGridSum.Columns.Add("EID", "EID")
        ImpactGridSum.Columns.Add("LID", "LID")
        ImpactGridSum.Columns.Add("SOLVAVO", "SOLVAVO")
        ImpactGridSum.Columns.Add("ES", "ES")
        ImpactGridSum.Columns.Add("BD", "BD")
        ImpactGridSum.Columns.Add("MGT", "MGT")

        Dim farmsize_m As Double
        ' The farm size box holds hectares. Multiplying by 10000 gives square metres, while
        ' arable_area keeps the hectare figure. A blank box gives zero for both, and text that is
        ' not numeric makes CDbl throw.
        If FarmSizeText.Text = "" Then
            farmsize_m = 0
            arable_area = 0
        Else
            farmsize_m = CDbl(FarmSizeText.Text) * 10000
            arable_area = CDbl(FarmSizeText.Text)
        End If

        'calculate target and update
        Dim SOLVAVOTarget As Double

        ' The target is 5% of the farm in square metres. For example, 20 ha gives 200000 m² and a
        ' target of 10000 m².
        SOLVAVOTarget = farmsize_m * 0.05

        'If the SOLVAVO datagrid is empty then nothing to calculate
        If DataGridView1.Rows.Count = 1 Then
            ' A grid whose only row has no ID counts as empty. The jump skips the loop but still
            ' shows, saves and reports results, with zero achieved area. This test comes before
            ' the farm size test, so it applies even when the box is blank and the target is zero.
            If IsNothing(DataGridView1.Rows(0).Cells("SOLVAVO ID").Value) = True Then
                GoTo show_results
            End If
        End If

        'If there is no value in the farm size text box and a form was not just loaded ....
        'put the alert back - otherwise just leave the form
        If FarmSizeText.Text = "" Then
            ' skipflag 1 has already returned above, so here only 0 prompts for the arable area.
            ' Any other value exits silently, with no results saved.
            If skipflag = 0 Then
                enter_arable_area()
            End If
            Exit Sub
        End If

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        Dim timetaken(4) As TimeSpan
        starttime0 = Now
        Dim SEID, EFAID As Object
        Dim MSID As Object
        MSID = current_MSID

        Dim LID As Object

        Dim final_area As Object

        ' The bar counts rows by index. Maximum is the last row index, and each pass through the
        ' loop sets Value to the current index.
        ToolStripProgressBar1.Visible = True
        Me.Refresh()
        'UPDATE progress bar
        ToolStripProgressBar1.Maximum = DataGridView1.Rows.Count - 1
        If DataGridView1.Rows.Count > 0 Then

            Dim i As Object
            Dim total_area_of_element As Object
            Dim elementcheck1 As Object
            Dim elementcheck2 As Object
            Dim allocatedCW As Object
            Dim issues_with_EPs As Object

            ' i starts at -1 so the first increment reaches row 0. The loop ends after the row at
            ' index Count - 1, so every row, including one with no ID, passes through the cell
            ' clean-up at invalid.
            i = -1
            Do
                i = i + 1

                ' Rows without an SOLVAVO ID are skipped entirely. They add nothing to any total and
                ' get no warning.
                If Not IsNothing(DataGridView1.Rows(CInt(i)).Cells("SOLVAVO ID").Value) Then

                    SEID = DataGridView1.Rows(CInt(i)).Cells("SEID").Value
                    EFAID = DataGridView1.Rows(CInt(i)).Cells("SOLVAVO ID").Value

                    ' Every row with an SOLVAVO ID adds to the CW and out-of-production totals here,
                    ' before any validity check. An element that later fails a check still counts
                    ' in allocated_CW and total_num_EFAs_out_of_production, but never in SOLVAVO_area.
                    total_area_of_element = get_total_unweighted_size_for_SOLVAVO(SEID, EFAID, current_SOLVAVO_year)
                    ' The element's unweighted size goes through calc_SOLVAVO_CW for this MSID,
                    ' element type and year.
                    allocatedCW = calc_SOLVAVO_CW(total_area_of_element, MSID, EFAID, 2, current_SOLVAVO_year)
                    LID = 0

                    total_num_EFAs_out_of_production = total_num_EFAs_out_of_production + get_out_of_production_size(SEID, EFAID)
                    allocated_CW = allocated_CW + allocatedCW

                    ' A False result fails the element. This check needs no GoTo, because every
                    ' later check sits in its Else branch and the failing row falls straight
                    ' through to invalid.
                    issues_with_EPs = SOLVAVORules.required_features_included(CInt(SEID), current_MSID, CInt(EFAID), current_SOLVAVO_year)
                    If issues_with_EPs = False Then
                        ' Each failed check follows the same pattern. It puts warning image 0 in
                        ' the element's "SOLVAVO Size" cell and adds the same text to AlertList,
                        ' tagged with the EFAID.
                        Dim invalidEP_warning As New DataGridViewImageCell
                        invalidEP_warning.Value = WarningImages.Images(0)
                        invalidEP_warning.ImageLayout = DataGridViewImageCellLayout.Normal
                        invalidEP_warning.ToolTipText = "Required features are missing from this SOLVAVO element"

                        AlertList.Items.Add(New ItemData(invalidEP_warning.ToolTipText, EFAID))
                        DataGridView1.Rows(CInt(i)).Cells("SOLVAVO Size") = invalidEP_warning
                    Else

                        'is it on the correct land
                        elementcheck1 = element_must_be_adjacent_to_arable(EFAID)
                        ' The arable-land check applies only to element types for which
                        ' element_must_be_adjacent_to_arable returns True. Other types go straight
                        ' to the location check.
                        If elementcheck1 = True Then

                            elementcheck2 = SOLVAVORules.is_it_on_arable_land(SEID, EFAID)
                            ' is_it_on_arable_land returns -1 when the answer is missing for a
                            ' feature and 0 when a feature is not on or next to arable land. Any
                            ' positive value passes.
                            If elementcheck2 <= 0 Then

                                Dim invalidlanduse As New DataGridViewImageCell
                                invalidlanduse.Value = WarningImages.Images(0)
                                invalidlanduse.ImageLayout = DataGridViewImageCellLayout.Normal

                                If elementcheck2 = -1 Then
                                    invalidlanduse.ToolTipText = "Whether the SOLVAVO is on or adjacent to arable land has not been specified for one or more component features"
                                ElseIf elementcheck2 = 0 Then
                                    invalidlanduse.ToolTipText = "The features selected are not valid, as one or more component features are not on or adjacent to arable land"
                                End If

                                AlertList.Items.Add(New ItemData(invalidlanduse.ToolTipText, EFAID))
                                DataGridView1.Rows(CInt(i)).Cells("SOLVAVO Size") = invalidlanduse

                                GoTo invalid
                            End If
                        End If

                        'is it in a valid location
                        Dim invalidLocation As Object
                        ' A non-empty string from any_invalid_parameter_classes is itself the
                        ' warning text shown to the user.
                        invalidLocation = SOLVAVORules.any_invalid_parameter_classes(current_MSID, EFAID, SEID, current_SOLVAVO_year)
                        If invalidLocation <> "" Then

                            Dim invalidparams As New DataGridViewImageCell
                            invalidparams.Value = WarningImages.Images(0)
                            invalidparams.ImageLayout = DataGridViewImageCellLayout.Normal
                            invalidparams.ToolTipText = CStr(invalidLocation)

                            AlertList.Items.Add(New ItemData(invalidparams.ToolTipText, EFAID))
                            DataGridView1.Rows(CInt(i)).Cells("SOLVAVO Size") = invalidparams

                            GoTo invalid
                            'Nothing about the SOLVAVO is allowed to change if the location is invalid
                        End If

                        ' Element type 16 needs a species stored under parameter 60 of its LID.
                        ' When get_LID_for_SOLVAVO finds no LID, the row goes to invalid with no
                        ' warning image and no alert, and it adds no area.
                        If EFAID = 16 Then 'scattered trees
                            Dim LIDvalue As Object
                            LIDvalue = get_LID_for_SOLVAVO(SEID)
                            If LIDvalue = Nothing Then
                                GoTo invalid
                            End If

                            Dim SRC_species As Object
                            SRC_species = get_parameter_valueID(LIDvalue, 60)

                            ' A missing parameter 60 value gives the no-species warning. A present
                            ' value is passed to is_SRC_species_valid for current_MSID and the
                            ' year.
                            If IsNothing(SRC_species) = True Then
                                Dim noSRCwarning As New DataGridViewImageCell
                                noSRCwarning.Value = WarningImages.Images(0)
                                noSRCwarning.ImageLayout = DataGridViewImageCellLayout.Normal
                                noSRCwarning.ToolTipText = "No species have been selected for short rotation coppice species"

                                AlertList.Items.Add(New ItemData(noSRCwarning.ToolTipText, EFAID))
                                DataGridView1.Rows(CInt(i)).Cells("SOLVAVO Size") = noSRCwarning
                                GoTo invalid

                            Else
                                Dim validSRC As Object

                                validSRC = SOLVAVORules.is_SRC_species_valid(SRC_species, EFAID, current_MSID, current_SOLVAVO_year)
                                If validSRC = False Then

                                    Dim invalidSRC As New DataGridViewImageCell
                                    invalidSRC.Value = WarningImages.Images(0)
                                    invalidSRC.ImageLayout = DataGridViewImageCellLayout.Normal
                                    invalidSRC.ToolTipText = "The short rotation coppice species selected is not valid for this SOLVAVO element for " & get_MS_name(current_MSID, 1)
                                    AlertList.Items.Add(New ItemData(invalidSRC.ToolTipText, EFAID))
                                    DataGridView1.Rows(CInt(i)).Cells("SOLVAVO Size") = invalidSRC

                                    GoTo invalid

                                End If
                            End If
                        End If

                        ' Type 18 runs up to three species checks in this order, each only when
                        ' the setup for current_MSID and year calls for it. Species validity and
                        ' group rules run when how_many_species is above zero, and the species
                        ' count runs when get_species_numbers is above zero.
                        If EFAID = 18 Then 'catch crop winter cover
                            'catch crops / cover crops
                            Dim number As Object
                            number = how_many_species(current_MSID, EFAID, current_SOLVAVO_year)
                            If number > 0 Then

                                Dim invalidCC As Object
                                invalidCC = SOLVAVORules.are_CC_species_valid_for_MS(current_MSID, EFAID, SEID, current_SOLVAVO_year)

                                If invalidCC <> "" Then

                                    Dim invalidsp As New DataGridViewImageCell
                                    invalidsp.Value = WarningImages.Images(0)
                                    invalidsp.ImageLayout = DataGridViewImageCellLayout.Normal
                                    ' are_CC_species_valid_for_MS returns "None" when nothing is
                                    ' selected. Otherwise it returns the names of the invalid
                                    ' species, which are placed into the message.
                                    If invalidCC = "None" Then
                                        invalidsp.ToolTipText = "No cover or catch crop species have been selected."
                                    Else
                                        invalidsp.ToolTipText = "The following species: " & invalidCC & " are not valid for this SOLVAVO element for " & get_MS_name(current_MSID, 1)
                                    End If
                                    AlertList.Items.Add(New ItemData(invalidsp.ToolTipText, EFAID))
                                    DataGridView1.Rows(CInt(i)).Cells("SOLVAVO Size") = invalidsp

                                    GoTo invalid

                                End If
                            End If

                            Dim speciescheck As Object
                            speciescheck = get_species_numbers(current_MSID, EFAID, current_SOLVAVO_year)

                            If speciescheck > 0 Then
                                Dim correctnoCC As Object
                                correctnoCC = SOLVAVORules.is_number_of_CC_species_correct(current_MSID, EFAID, SEID, current_SOLVAVO_year)

                                If correctnoCC = False Then
                                    Dim incorrectnoCCwarning As New DataGridViewImageCell
                                    incorrectnoCCwarning.Value = WarningImages.Images(0)
                                    incorrectnoCCwarning.ImageLayout = DataGridViewImageCellLayout.Normal
                                    incorrectnoCCwarning.ToolTipText = "The number of cover or catch crop species selected does not meet the number required for this SOLVAVO element for " & get_MS_name(current_MSID, 1)
                                    AlertList.Items.Add(New ItemData(incorrectnoCCwarning.ToolTipText, EFAID))
                                    DataGridView1.Rows(CInt(i)).Cells("SOLVAVO Size") = incorrectnoCCwarning

                                    GoTo invalid
                                End If
                            End If

                            If number > 0 Then
                                Dim correctgroupCC As Object
                                correctgroupCC = SOLVAVORules.are_CC_species_groups_correct(current_MSID, EFAID, SEID, current_SOLVAVO_year)

                                If correctgroupCC = False Then
                                    Dim GroupCCwarning As New DataGridViewImageCell
                                    GroupCCwarning.Value = WarningImages.Images(0)
                                    GroupCCwarning.ImageLayout = DataGridViewImageCellLayout.Normal
                                    GroupCCwarning.ToolTipText = "The cover or catch crop species selected do not meet the rules regarding selecting species from different groups for this SOLVAVO element for " & get_MS_name(current_MSID, 1)
                                    AlertList.Items.Add(New ItemData(GroupCCwarning.ToolTipText, EFAID))
                                    DataGridView1.Rows(CInt(i)).Cells("SOLVAVO Size") = GroupCCwarning

                                    GoTo invalid
                                End If
                            End If
                        End If

                        ' Type 19 follows the same steps as type 16, but reads parameter 58 and
                        ' checks it with is_Nfix_species_valid. A missing LID again fails
                        ' silently.
                        If EFAID = 19 Then 'nitrogen-fixing crops

                            Dim LIDvalue As Object
                            LIDvalue = get_LID_for_SOLVAVO(SEID)
                            If LIDvalue = Nothing Then
                                GoTo invalid
                            End If

                            Dim Nfix_species As Object
                            Nfix_species = get_parameter_valueID(LIDvalue, 58)
                            If IsNothing(Nfix_species) = True Then

                                Dim noNfwarning As New DataGridViewImageCell
                                noNfwarning.Value = WarningImages.Images(0)
                                noNfwarning.ImageLayout = DataGridViewImageCellLayout.Normal
                                noNfwarning.ToolTipText = "No species have been selected for Nitrogen fixing species"
                                AlertList.Items.Add(New ItemData(noNfwarning.ToolTipText, EFAID))
                                DataGridView1.Rows(CInt(i)).Cells("SOLVAVO Size") = noNfwarning

                                GoTo invalid
                            Else
                                Dim validNf As Object
                                validNf = SOLVAVORules.is_Nfix_species_valid(Nfix_species, EFAID, current_MSID, current_SOLVAVO_year)

                                If validNf = False Then

                                    Dim invalidNf As New DataGridViewImageCell
                                    invalidNf.Value = WarningImages.Images(0)
                                    invalidNf.ImageLayout = DataGridViewImageCellLayout.Normal
                                    invalidNf.ToolTipText = "The Nitrogen fixing species selected is not valid for this SOLVAVO element for " & get_MS_name(current_MSID, 1)
                                    AlertList.Items.Add(New ItemData(invalidNf.ToolTipText, EFAID))
                                    DataGridView1.Rows(CInt(i)).Cells("SOLVAVO Size") = invalidNf

                                    GoTo invalid
                                End If
                            End If
                        End If

                        'did we enter dimensions for ponds/walls?
                        Dim EFAareavalid As Object
                        ' A non-empty result is the warning text. This failure and the
                        ' feature-dimension failure below need no GoTo, because their branches end
                        ' at invalid anyway and skip the area sum.
                        EFAareavalid = SOLVAVORules.are_all_dimensions_needed_entered(SEID, EFAID, MSID, current_SOLVAVO_year)
                        If EFAareavalid <> "" Then

                            Dim nodimensions As New DataGridViewImageCell
                            nodimensions.Value = WarningImages.Images(0)
                            nodimensions.ImageLayout = DataGridViewImageCellLayout.Normal
                            nodimensions.ToolTipText = CStr(EFAareavalid)
                            AlertList.Items.Add(New ItemData(nodimensions.ToolTipText, EFAID))
                            DataGridView1.Rows(CInt(i)).Cells("SOLVAVO Size") = nodimensions
                        Else
                            'is the area smaller than the buffer strip width? (buffer strips, strip crops)
                            '(or smaller than the feature smallest SOLVAVO element area V2.0)
                            Dim validarea As Object
                            'using the smallest buffer strip working from the setup tables:
                            validarea = SOLVAVORules.are_feature_dimensions_eligible(SEID, EFAID, MSID, current_SOLVAVO_year)
                            If validarea <> "" Then

                                Dim invalidfeaturearea As New DataGridViewImageCell
                                invalidfeaturearea.Value = WarningImages.Images(0)
                                invalidfeaturearea.ImageLayout = DataGridViewImageCellLayout.Normal
                                invalidfeaturearea.ToolTipText = CStr(validarea)
                                AlertList.Items.Add(New ItemData(invalidfeaturearea.ToolTipText, EFAID))
                                DataGridView1.Rows(CInt(i)).Cells("SOLVAVO Size") = invalidfeaturearea
                            Else

                                ' Buffer strips (type 12) use their own eligibility rule, and
                                ' every other type uses the element minimum check. In both cases a
                                ' non-empty string is the warning text.
                                If EFAID = 12 Then 'buffer strips

                                    Dim invalidelement As Object
                                    invalidelement = SOLVAVORules.are_buffer_dimensions_eligible(SEID, EFAID, MSID, current_SOLVAVO_year)

                                    If invalidelement <> "" Then
                                        Dim invalidbufferstrip As New DataGridViewImageCell
                                        invalidbufferstrip.Value = WarningImages.Images(0)
                                        invalidbufferstrip.ImageLayout = DataGridViewImageCellLayout.Normal
                                        invalidbufferstrip.ToolTipText = CStr(invalidelement)
                                        AlertList.Items.Add(New ItemData(invalidbufferstrip.ToolTipText, EFAID))
                                        DataGridView1.Rows(CInt(i)).Cells("SOLVAVO Size") = invalidbufferstrip
                                        GoTo invalid
                                    End If

                                Else
                                    'is the area smaller than the minimum area specified in the element table for this MS?
                                    'gets a string which contains invalid location of names is not empty
                                    Dim invalidelement As Object
                                    invalidelement = SOLVAVORules.are_element_dimensions_eligible(SEID, EFAID, MSID, current_SOLVAVO_year)
                                    If invalidelement <> "" Then

                                        Dim invalidelementarea As New DataGridViewImageCell
                                        invalidelementarea.Value = WarningImages.Images(0)
                                        invalidelementarea.ImageLayout = DataGridViewImageCellLayout.Normal
                                        invalidelementarea.ToolTipText = CStr(invalidelement)
                                        AlertList.Items.Add(New ItemData(invalidelementarea.ToolTipText, EFAID))
                                        DataGridView1.Rows(CInt(i)).Cells("SOLVAVO Size") = invalidelementarea
                                        GoTo invalid

                                    End If
                                End If

                                ' This line is reached only when every check passed. The size is
                                ' read back from the grid cell, which still holds its number
                                ' because no warning replaced it. For example, sizes of 1200 and
                                ' 800 on two valid rows give 2000.
                                final_area = CDbl(DataGridView1.Rows(CInt(i)).Cells("SOLVAVO Size").Value)
                                SOLVAVO_area = CDbl(SOLVAVO_area + final_area)

                            End If
                        End If

                    End If

                End If

invalid:
                ' Mono's DataGridViewCellCollection inserts a cell assigned by name instead of replacing
                ' the old one, which then follows it: a warning cell put in above leaves one extra cell.
                If DataGridView1.Rows(CInt(i)).Cells.Count > DataGridView1.Columns.Count Then DataGridView1.Rows(CInt(i)).Cells.RemoveAt(DataGridView1.Columns("SOLVAVO Size").Index + 1)

                'update progress bar
                ToolStripProgressBar1.Value = CInt(i)

                If i = DataGridView1.Rows.Count - 1 Then
                    Exit Do
                End If

            Loop
        End If

show_results:

        ' Reached either by leaving the loop or by the empty-grid jump. Every step below runs in
        ' both cases.
        endtime0 = Now

        Target.Text = CStr(SOLVAVOTarget)
        Achieved.Text = CStr(SOLVAVO_area)

        Dim SOLVAVORealPercentageF As Object

        ' Achieved area as a percentage of the target. It falls back to 0 when the target is zero,
        ' so a blank or zero farm size cannot cause a division by zero.
        SOLVAVORealPercentageF = If(SOLVAVOTarget > 0, (SOLVAVO_area / SOLVAVOTarget) * 100, 0.0)

        Dim answer As Object
        ' The target is 5% of the farm, so scaling the percentage of target by 5/100 gives
        ' achieved area as a percentage of the farm. For example, 6000 m² against a 10000 m²
        ' target is 60%, which gives 3.0.
        answer = SOLVAVORealPercentageF / 100 * 5
        SOLVAVORealPercentageF = System.Math.Round(SOLVAVORealPercentageF, 1)
        answer = System.Math.Round(answer, 1)

        ' Shows the target and achieved areas in m², with the farm percentage rounded to one
        ' decimal place.
        TargetProgressText.Text = "Target: " & CStr(SOLVAVOTarget) & "m²" & " (5%) | Currently allocated: " & CStr(SOLVAVO_area) & "m² (" & answer & "%)"

        CWpercent = 0

        ' CWpercent is a fraction, not a percentage: 6000 of 10000 gives 0.6. The zero guard
        ' matches the one used for the percentage above.
        If SOLVAVOTarget > 0 Then
            CWpercent = SOLVAVO_area / SOLVAVOTarget
        Else
            CWpercent = 0
        End If

        ' The assessment is saved before progress_report runs, on the empty-grid path as well.
        save_assessment()

        'update the progress bar settings
        starttime1 = Now
        Dim target_area As Object = SOLVAVOTarget
        Dim allocated_area As Object = SOLVAVO_area
        ' allocated_CW and the out-of-production total include rows that failed a check.
        ' allocated_area counts only rows that passed.
        progress_report(CWpercent, allocated_area, target_area, farmsize_m, allocated_CW, total_num_EFAs_out_of_production)

        ToolStripProgressBar1.Visible = False

        endtime1 = Now

        ' The cursor is reset here on both paths. The early exit for a blank farm size leaves
        ' before the wait cursor is ever set.
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

End Class
