''' <summary>
''' The Land and Feature Manager's result pages and dialogs (impact, SOLVAVO and parameter pages,
''' region search, report), on a farm file whose lands' data are entered in the window.
''' </summary>
Public Class LandManagerPagesTests
    Implements IDisposable

    Public Sub New()
        UseShippedData()
        AutoSave = True
        TeltaFen_Mode = 1 ' SOLVAVO and TeltaFen: every impact page is written
        current_MSID = 1 ' Exampleland, whose SOLVAVO rules the reference data ship
        current_feature = Nothing : current_group = Nothing
        farm_area = 50 : arable_area = 40 : TeltaFen_arable_area = 40 ' set, so opening the file asks nothing
        current_fmdb = NewFarmFile()
        add_new_group_withname("Field edges") : save_group_level(get_new_group_details(1), 1, 0)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        TeltaFen_Mode = 0 : farm_area = 0 : arable_area = 0 : TeltaFen_arable_area = 0
    End Sub

    ''' <summary>New lands (name, shipped feature), and the window opened on them.</summary>
    Private Shared Function Open(ParamArray lands As Object()) As frmLandManager
        For i = 0 To lands.Length - 1 Step 2
            add_new_land_withname(get_group_ID_from_name("Field edges"), lands(i), lands(i + 1), 1)
        Next
        Dim lfm As New frmLandManager
        lfm.Show()
        Return lfm
    End Function

    ''' <summary>
    ''' Shows the land in the window, puts each value in its parameter's row of the grid and saves
    ''' the land, which assesses it (manual_save, as Save does). Returns the land's ID.
    ''' </summary>
    Private Shared Function Enter(lfm As frmLandManager, land As String, values As Object(,)) As Integer
        Dim lid = CInt(get_land_ID_from_name(land))
        lfm.TreeView.SelectedNode = lfm.TreeView.Nodes.Find("L" & lid, True)(0)
        For i = 0 To values.GetUpperBound(0)
            Dim pid = CInt(values(i, 0))
            lfm.DGV_Single.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells(0).Value) = pid).Cells("Value").Value = values(i, 1)
        Next
        lfm.manual_save()
        Return lid
    End Function

    ''' <summary>
    ''' A 6 m by 400 m strip (2400 m²) on fine soil with over 600 mm of rain: the shipped risk
    ''' factor scores fine soil 3, a bar of 3 x 90% of the 100 that a score per m² can reach; the
    ''' TeltaFen service is 0.8 (fine soil) + 2 (rain), 0.672 for the strip's 0.24 ha. Its habitat
    ''' (2400 m² of the farm's 50 ha) gives a Shannon index of -0.0048 ln 0.0048 = 0.0256.
    ''' </summary>
    <Fact>
    Public Sub The_impact_pages_show_the_impacts_computed_for_the_land_and_the_farm()
        Using lfm = Open("River strip", 1)
            Enter(lfm, "River strip", {{-5, "6"}, {-6, "400"}, {1, "Fine"}, {5, "Over 600 mm"}})
            lfm.TabControl1.SelectedIndex = 1
            Assert.EndsWith("impact_bars.htm", lfm.WebBrowser2.Url.ToString)
            Dim bars = File.ReadAllText(TestDir & "/impact_bars.htm")
            Assert.Contains("<h1>River strip</h1>", bars)
            Assert.Contains("background-color: #228B22; width: 3%", bars)
            lfm.TabControl2.SelectedIndex = 2
            Assert.EndsWith("impact_TeltaFen.htm", lfm.WebBrowser2.Url.ToString)
            Assert.Same(lfm.TabControl2.TabPages(2), lfm.WebBrowser2.Parent)
            Assert.Contains("<td class=s1>0.672</td>", File.ReadAllText(TestDir & "/impact_TeltaFen.htm"))
            lfm.TreeView.SelectedNode = lfm.TreeView.Nodes(0)
            Dim farm = File.ReadAllText(TestDir & "/impact_TeltaFen.htm")
            Assert.Contains("All features on the farm", farm)
            Assert.Contains("Habitat diversity (as % of maximum)", farm)
            Assert.Contains("<td class=s1>0.0256</td>", farm)
        End Using
    End Sub

    ''' <summary>
    ''' A nitrogen-fixing crop on fine soil with over 600 mm of rain scores -2 (ES and BD): its
    ''' negative bars and icon bars are drawn with the score's size.
    ''' </summary>
    <Fact>
    Public Sub The_impact_pages_draw_a_negative_score_as_a_bar_of_its_size()
        IconSize = 48 ' as start-up sets it
        Using lfm = Open("Clover field", 2)
            Enter(lfm, "Clover field", {{-4, "10000"}, {1, "Fine"}, {5, "Over 600 mm"}})
            lfm.TabControl1.SelectedIndex = 1
            Dim bars = File.ReadAllText(TestDir & "/impact_bars.htm")
            Assert.DoesNotContain("width: -", bars)
            Assert.Contains("background-color: #FF0000; width: 2%", bars)
            Dim icons = File.ReadAllText(TestDir & "/impact_icons.htm")
            Assert.DoesNotContain("height: -", icons)
            Assert.Contains("background-color: #FF0000; width: 10px; height: 1px", icons)
        End Using
    End Sub

    <Fact>
    Public Sub The_SOLVAVO_rules_pass_a_valid_feature_and_name_the_rule_that_each_other_breaks()
        Using lfm = Open("Strip", 1, "Wide strip", 1, "Clover", 2, "Crop", 2, "Fine crop", 2, "Vetch", 2)
            Dim check = Function(land As String, values As Object(,), eid As Integer) lfm.check_solvavo_rules(Enter(lfm, land, values), Nothing, eid, get_land_feature_ID(get_land_ID_from_name(land)))
            Assert.Equal("", check("Strip", {{-5, "6"}, {-6, "400"}, {108, "Example watercourse"}}, 12))
            ' the buffer strip element has no feature rows: its feature rules are its buffer rows, in their context
            Assert.Contains("<p><strong>Example buffer strip:</strong></p>" & Environment.NewLine & "<p>Regulatory context: Example watercourse</p>", File.ReadAllText(TestDir & "/solvavo_report.htm"))
            Assert.Equal("", check("Clover", {{-4, "2000"}, {1, "Coarse"}, {58, "Example clover"}}, 19))
            ' dimensions that the rules need and that were not entered: the eligibility is uncertain
            Assert.StartsWith("<li>The length of the feature must be entered", lfm.check_solvavo_rules(get_land_ID_from_name("Clover"), Nothing, 12, 2))
            Assert.True(solvavo_data_missing)
            ' dimensions: the buffer strip's greatest width, the element's least area (100 m²; the feature's is 50)
            Assert.Equal("<li>The width for Example buffer strip is greater than the maximum allowed for Example watercourse buffer strips</li>", check("Wide strip", {{-5, "25"}, {-6, "400"}, {108, "Example watercourse"}}, 12))
            Assert.Equal("<li>The area for Example nitrogen-fixing crop is less than the minimum allowed</li>", check("Crop", {{-4, "80"}, {1, "Coarse"}, {58, "Example clover"}}, 19))
            ' a parameter class the element rules out, and a species it does not list
            Assert.Equal("<li>Example rule: a nitrogen-fixing crop on fine soil is not eligible.</li>", check("Fine crop", {{-4, "2000"}, {1, "Fine"}, {58, "Example clover"}}, 19))
            Assert.Equal("<li>The Nitrogen fixing species selected is not valid for this SOLVAVO element for Exampleland</li>", check("Vetch", {{-4, "2000"}, {1, "Coarse"}, {58, "Example vetch"}}, 19))
        End Using
    End Sub

    ''' <summary>
    ''' The parameter page's region link: the search finds the shipped region Example South, whose
    ''' soil texture (3) and rainfall (800 mm) convert to the classes Fine and Over 600 mm.
    ''' </summary>
    <Fact>
    Public Sub The_region_search_fills_the_lands_geodata_parameters_from_a_shipped_region()
        Using lfm = Open("River strip", 1), search As New Timer With {.Interval = 200}
            Dim lid = Enter(lfm, "River strip", {{1, "Coarse"}})
            lfm.DGV_Single.CurrentCell = lfm.DGV_Single.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells(0).Value) = 1).Cells("Value")
            Assert.Contains("<a href=10.geo>", File.ReadAllText(TestDir & "/parameter_rep.htm"))
            AddHandler search.Tick, Sub()
                                        Dim map = Application.OpenForms.OfType(Of frmClickMap).FirstOrDefault()
                                        If map Is Nothing Then Return
                                        search.Stop()
                                        map.TextBox1.Text = "south"
                                        map.Button3.PerformClick()
                                        map.ListBox1.SelectedIndex = 0
                                        map.ToolStripComboBox1.SelectedIndex = 0 ' all the region's data
                                        map.Button1.PerformClick()
                                    End Sub
            search.Start()
            lfm.WebBrowser1.ClickLink("10.geo")
            Assert.Equal({"Annual rainfall: Over 600 mm", "Soil texture: Fine"}, Enumerable.Range(0, 21).TakeWhile(Function(i) GeoData_store(i, 1) IsNot Nothing).Select(Function(i) GeoData_store(i, 1) & ": " & GeoData_store(i, 2)))
            ' saved as the classes' IDs
            Assert.Equal({3.0, 5.0}, {get_parameter_valueID(lid, 1), get_parameter_valueID(lid, 5)})
        End Using
    End Sub

    ''' <summary>The report builder as the main window's report link opens it, and its land export.</summary>
    <Fact>
    Public Sub The_report_dialog_writes_the_farms_lands_to_the_file_picked()
        Using lfm = Open("River strip", 1, "Clover field", 2)
            Enter(lfm, "River strip", {{-5, "6"}, {-6, "400"}})
            Enter(lfm, "Clover field", {{-4, "2000"}})
        End Using
        report_options(0) = 1 : current_group_ID = 0 ' the whole farm
        Dim csv = Path.ChangeExtension(current_fmdb, ".csv")
        Using report As New frmReport, answers As New Answers(csv.Replace("\", "/"))
            report.Show()
            Assert.Contains("River strip", File.ReadAllText(TestDir & "/report.htm"))
            report.WebBrowser1.ClickLink("3.csv") ' the land and features section's CSV link
            answers.AllAnswered()
        End Using
        Assert.Equal({"""Group"",""Name"",""Type of feature"",""Size""",
                      """Field edges"",""River strip"",""Example buffer strip"",""Length: 400m; Width: 6m""",
                      """Field edges"",""Clover field"",""Example nitrogen-fixing crop"",""Area: 2000m²"""}, File.ReadAllLines(csv))
    End Sub
End Class
