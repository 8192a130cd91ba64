''' <summary>
''' The user settings that the start-up code (My/MyApplication.vb) and the pages read, one control
''' each. OK saves them under the section and key they are read from and sets their globals, so a
''' change takes effect at once; Cancel leaves everything as it was.
''' </summary>
Public Class frmSettings

    ''' <summary>
    ''' Load fills each control from the current globals, not from the stored settings, so a dialog
    ''' opened twice shows what the last OK set; only the weights and colours are read straight from
    ''' the stored settings here.
    ''' </summary>
    Private Sub frmSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The mode's values are the ones the home page names (updates_html).
        ComboBox1.Items.Add(New ItemData("SOLVAVO only", 0))
        ComboBox1.Items.Add(New ItemData("SOLVAVO and TeltaFen", 1))
        ComboBox1.Items.Add(New ItemData("TeltaFen only", 2))
        ' The items were added in the order 0, 1, 2, so the mode value doubles as the list index:
        ' mode 2 selects "TeltaFen only". A stored mode outside 0 to 2 would make this assignment
        ' throw ArgumentOutOfRangeException.
        ComboBox1.SelectedIndex = TeltaFen_Mode
        MS_list(ComboBox2)
        SOLVAVO_years_list_combo(ComboBox3, default_SOLVAVO_year)
        SOLVAVOFull_list(ComboBox4)
        assume_list(ComboBox5, default_WorstBestCase)
        detail_list(ComboBox6)
        aggregation_list(ComboBox7)
        iconsize_list(ComboBox8)
        icondetail_list(ComboBox9)
        toolstripsize_list(ComboBox10)
        CheckBox1.Checked = UseMostRecentSOLVAVORules_Prompt
        CheckBox2.Checked = show_all_WF_parameters
        CheckBox3.Checked = DataExpDisplay
        CheckBox4.Checked = DataExpFullImp
        CheckBox5.Checked = RecentFilesFullPath
        CheckBox6.Checked = LTOP_criteria
        CheckBox7.Checked = FDI_criteria

        ' Setting NumericUpDown.Value outside the control's Minimum and Maximum throws, so each
        ' forage range global must lie inside its control's bounds.
        NumericUpDown1.Value = ForageRangePoll
        NumericUpDown2.Value = ForageRangePCAerial
        NumericUpDown3.Value = ForageRangePCGround
        TeltaFen_erosion_baseline_combolist(ComboBox11, default_TeltaFen_SE_Baseline)
        CheckBox8.Checked = TeltaFen_CAP_pest_control
        CheckBox9.Checked = TeltaFen_Cropland_in_hab_div

        ' The ranking weights and the colours have no globals: their readers ask for the setting
        ' each time, with these defaults (get_default_weightings, the progress and bar pages).
        NumericUpDown4.Value = CDbl(GetSetting(Application.ProductName, "TopLevelRanking", "ES", 100))
        ' Each weight is stored as text and turned back into a number with CDbl; with nothing
        ' stored, all five weights are 100, so the five top-level criteria weigh equally.
        NumericUpDown5.Value = CDbl(GetSetting(Application.ProductName, "TopLevelRanking", "BD", 100))
        NumericUpDown6.Value = CDbl(GetSetting(Application.ProductName, "TopLevelRanking", "MG", 100))
        NumericUpDown7.Value = CDbl(GetSetting(Application.ProductName, "TopLevelRanking", "LTOP", 100))
        NumericUpDown8.Value = CDbl(GetSetting(Application.ProductName, "TopLevelRanking", "FD", 100))
        ' The colours stay as plain text, and nothing here checks that an entry is a valid colour.
        TextBox1.Text = GetSetting(Application.ProductName, "Settings", "ColourLeft", "#228B22")
        TextBox2.Text = GetSetting(Application.ProductName, "Settings", "ColourRight", "#FF0000")
        TextBox3.Text = GetSetting(Application.ProductName, "Settings", "PosColour", "#228B22")
        TextBox4.Text = GetSetting(Application.ProductName, "Settings", "NegColour", "#FF0000")
        TextBox5.Text = GetSetting(Application.ProductName, "Settings", "ExtraPosColour", "#00E100")
    End Sub

    ''' <summary>
    ''' Each pair sets the global first and then stores that same value, so the running program and
    ''' the next start see one value; some keys differ from their global's name, e.g. default_MSID
    ''' is stored under "MemberState".
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' SelectedItem is read late-bound through its s field, so every combo box must have a
        ' selected ItemData item when OK is pressed.
        TeltaFen_Mode = ComboBox1.SelectedItem.s
        SaveSetting(Application.ProductName, "Settings", "TeltaFen_Mode", TeltaFen_Mode)
        default_MSID = ComboBox2.SelectedItem.s
        SaveSetting(Application.ProductName, "Settings", "MemberState", default_MSID)
        default_SOLVAVO_year = ComboBox3.SelectedItem.s
        SaveSetting(Application.ProductName, "Settings", "default_SOLVAVO_year", default_SOLVAVO_year)
        default_FullSOLVAVOList = ComboBox4.SelectedItem.s
        SaveSetting(Application.ProductName, "Settings", "FullSOLVAVOList", default_FullSOLVAVOList)
        default_WorstBestCase = ComboBox5.SelectedItem.s
        SaveSetting(Application.ProductName, "Settings", "WorstBestCase", default_WorstBestCase)
        default_BasicAdvanced = ComboBox6.SelectedItem.s
        SaveSetting(Application.ProductName, "Settings", "BasicAdvanced", default_BasicAdvanced)
        default_Aggregate = ComboBox7.SelectedItem.s
        SaveSetting(Application.ProductName, "Settings", "Aggregate", default_Aggregate)
        IconSize = ComboBox8.SelectedItem.s
        SaveSetting(Application.ProductName, "Settings", "IconSize", IconSize)
        IconDetail = ComboBox9.SelectedItem.s
        SaveSetting(Application.ProductName, "Settings", "IconDetail", IconDetail)
        ToolStripSize = ComboBox10.SelectedItem.s
        SaveSetting(Application.ProductName, "Settings", "ToolStripSize", ToolStripSize)
        ' SaveSetting stores text, so these Boolean flags are kept as "True" or "False".
        UseMostRecentSOLVAVORules_Prompt = CheckBox1.Checked
        SaveSetting(Application.ProductName, "Settings", "UseMostRecentSOLVAVORules_Prompt", UseMostRecentSOLVAVORules_Prompt)
        show_all_WF_parameters = CheckBox2.Checked
        SaveSetting(Application.ProductName, "Settings", "show_all_WF_parameters", show_all_WF_parameters)
        DataExpDisplay = CheckBox3.Checked
        SaveSetting(Application.ProductName, "Settings", "DataExpDisplay", DataExpDisplay)
        DataExpFullImp = CheckBox4.Checked
        SaveSetting(Application.ProductName, "Settings", "DataExpFullImp", DataExpFullImp)
        RecentFilesFullPath = CheckBox5.Checked
        SaveSetting(Application.ProductName, "Settings", "RecentFilesFullPath", RecentFilesFullPath)
        LTOP_criteria = CheckBox6.Checked
        SaveSetting(Application.ProductName, "Settings", "LTOP_criteria", LTOP_criteria)
        FDI_criteria = CheckBox7.Checked
        SaveSetting(Application.ProductName, "Settings", "FDI_criteria", FDI_criteria)

        ' NumericUpDown.Value is a Decimal, and it is stored as text like the rest.
        ForageRangePoll = NumericUpDown1.Value
        SaveSetting(Application.ProductName, "TeltaFenSettings", "ForageRangePoll", ForageRangePoll)
        ForageRangePCAerial = NumericUpDown2.Value
        SaveSetting(Application.ProductName, "TeltaFenSettings", "ForageRangePCAerial", ForageRangePCAerial)
        ForageRangePCGround = NumericUpDown3.Value
        SaveSetting(Application.ProductName, "TeltaFenSettings", "ForageRangePCGround", ForageRangePCGround)
        default_TeltaFen_SE_Baseline = ComboBox11.SelectedItem.s
        SaveSetting(Application.ProductName, "TeltaFenSettings", "TeltaFen_SE_Baseline", default_TeltaFen_SE_Baseline)
        TeltaFen_CAP_pest_control = CheckBox8.Checked
        SaveSetting(Application.ProductName, "TeltaFenSettings", "TeltaFen_CAP_pest_control", TeltaFen_CAP_pest_control)
        TeltaFen_Cropland_in_hab_div = CheckBox9.Checked
        SaveSetting(Application.ProductName, "TeltaFenSettings", "TeltaFen_Cropland_in_hab_div", TeltaFen_Cropland_in_hab_div)
        ' Both diversity maxima count cropland or not, as start-up works them out after reading it.
        TeltaFen_diversity_max = get_TeltaFen_diversity_max()
        TeltaFen_feature_diversity_max = get_TeltaFen_feature_diversity_max()

        ' The weights and colours are only stored, with no global to set, and take effect the next
        ' time their readers ask for the setting.
        SaveSetting(Application.ProductName, "TopLevelRanking", "ES", NumericUpDown4.Value)
        SaveSetting(Application.ProductName, "TopLevelRanking", "BD", NumericUpDown5.Value)
        SaveSetting(Application.ProductName, "TopLevelRanking", "MG", NumericUpDown6.Value)
        SaveSetting(Application.ProductName, "TopLevelRanking", "LTOP", NumericUpDown7.Value)
        SaveSetting(Application.ProductName, "TopLevelRanking", "FD", NumericUpDown8.Value)
        SaveSetting(Application.ProductName, "Settings", "ColourLeft", TextBox1.Text)
        SaveSetting(Application.ProductName, "Settings", "ColourRight", TextBox2.Text)
        SaveSetting(Application.ProductName, "Settings", "PosColour", TextBox3.Text)
        SaveSetting(Application.ProductName, "Settings", "NegColour", TextBox4.Text)
        SaveSetting(Application.ProductName, "Settings", "ExtraPosColour", TextBox5.Text)

        ' Setting DialogResult to OK tells a caller using ShowDialog that the settings changed;
        ' Load only reads values, so Cancel has nothing to undo.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
