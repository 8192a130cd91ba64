''' <summary>
''' The feature ranking tool, opened as the land manager and the assessment window open it: a farm
''' file open as current_fmdb, then frmRankFeatures shown.
''' </summary>
Public Class RankFeaturesTests
    Public Sub New()
        UseShippedData()
        current_fmdb = NewFarmFile()
    End Sub

    Private Shared Function Rows(sql As String) As List(Of String)
        Dim db = New DAO.DBEngine().OpenDatabase(current_fmdb)
        Dim rs = db.OpenRecordset(sql), found As New List(Of String)
        Do Until rs.EOF
            found.Add(String.Join(" ", Enumerable.Range(0, rs.Fields.Count).Select(Function(i) CStr(rs.Fields(i).Value))))
            rs.MoveNext()
        Loop
        db.Close()
        Return found
    End Function

    <Fact>
    Public Sub A_new_ranking_gets_the_default_criteria()
        Using tool As New frmRankFeatures, answers As New Answers("Ranking 1|OK", "OK", "Ranking 2|OK")
            tool.Show()
            Assert.Equal({"Ranking 1"}, Rows("SELECT [Ranking name] from [Ranking List]"))
            Assert.Contains("ranking_welcome.htm", tool.WebBrowser1.Url.ToString)
            tool.ToolStripButton3.PerformClick()
            answers.AllAnswered()
            Assert.Equal("Invalid Ranking Name: ", answers.Seen(1))
            Assert.Equal("Ranking 2", tool.ToolStripComboBox1.Text)
            Assert.Equal({"0 1", "0 2", "0 3"}, Rows("SELECT [TID], [IID] from [Criteria] where [RID] = " & current_ranking_ID))
            Assert.Equal({"Biodiversity", "Ecosystem services", "Management"}, tool.ListBox2.Items.Cast(Of Object).Select(Function(i) i.ToString))
        End Using
    End Sub

    ''' <summary>
    ''' Overall (average case) is the sum, over the three top-level impacts, of the rounded mean of a
    ''' feature's lowest and highest impact values: feature 1 2 + 1 + 2, feature 3 0 + 0 + 2; feature
    ''' 2 scores 0 on a flat farm (no slope data). A feature's link adds it to the farm as new. The
    ''' ranking was made by an earlier use of the tool, before the program started again.
    ''' </summary>
    <Fact>
    Public Sub Calculating_ranks_the_shipped_features_by_their_impact_values()
        Using tool As New frmRankFeatures
            tool.Show()
        End Using
        Array.Clear(top_criteria_weights, 0, top_criteria_weights.Length)
        Using tool As New frmRankFeatures, answers As New Answers("OK")
            tool.Show()
            tool.WebBrowser1.ClickLink("calculate.rcc")
            Assert.Contains("ranking.htm", tool.WebBrowser1.Url.ToString)
            Assert.Equal({"1: 5", "3: 2", "2: 0"}, tool.RankingGrid.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("FID").Value & ": " & r.Cells("Overall-Avr").Value))
            Assert.Equal({"1 5", "2 0", "3 2"}, Rows("SELECT [FID], [Value] from [Ranking] where [TID] = 0 and [IID] = 0 and [MinAvrMax] = 2 ORDER BY [FID]"))
            Assert.Equal({"1 2", "3 2"}, Rows("SELECT [FID], [Value] from [Ranking] where [TID] = 0 and [IID] = 3 and [MinAvrMax] = 2 and [FID] <> 2 ORDER BY [FID]"))
            tool.WebBrowser1.ClickLink("1.fff")
            answers.AllAnswered()
            Assert.Equal({"Example buffer strip 1 -3 1", "Example buffer strip 1 -2 2"}, Rows("SELECT [Land name], [Parameter ID], [Value ID] from [Land], [Data], [Groups] where [Land].[Land ID] = [Data].[Land ID] and [Land].[Group ID] = [Groups].[Group ID] and [Group name] = 'New' and [Parameter ID] < 0"))
        End Using
    End Sub

    ''' <summary>
    ''' Feature 2 (the nitrogen-fixing crop) on a farm with sloping land, entered in the land manager:
    ''' no longer left at 0 as on a flat farm, its Management score (the shipped single value 1) reaches
    ''' its [Ranking] rows.
    ''' </summary>
    <Fact>
    Public Sub The_crop_on_sloping_land_keeps_its_Management_score()
        AutoSave = True
        add_new_group_withname("Fields") : save_group_level(get_new_group_details(1), 1, 0)
        add_new_land_withname(get_group_ID_from_name("Fields"), "Clover", 2, 1)
        Using lfm As New frmLandManager, answers As New Answers("No") ' areas not set: not now
            lfm.Show()
            lfm.TreeView.SelectedNode = lfm.TreeView.Nodes.Find("L" & get_land_ID_from_name("Clover"), True)(0)
            lfm.DGV_Single.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells(1).Value = "Slope").Cells("Value").Value = "Sloping"
            lfm.manual_save()
        End Using
        Using tool As New frmRankFeatures
            tool.Show()
            tool.WebBrowser1.ClickLink("calculate.rcc")
            Assert.Equal({"1 1", "2 1", "3 1"}, Rows("SELECT [MinAvrMax], [Value] from [Ranking] where [FID] = 2 and [TID] = 0 and [IID] = 3 ORDER BY [MinAvrMax]"))
        End Using
    End Sub

    <Fact>
    Public Sub Deleting_a_ranking_removes_its_rows_and_selects_another()
        Using tool As New frmRankFeatures, answers As New Answers("Ranking 2|OK", "Yes")
            tool.Show()
            Dim first = current_ranking_ID
            tool.ToolStripButton3.PerformClick()
            tool.WebBrowser1.ClickLink("calculate.rcc")
            Dim second = current_ranking_ID
            Assert.NotEmpty(Rows("SELECT * from [Ranking] where [RID] = " & second))
            tool.ToolStripButton2.PerformClick()
            answers.AllAnswered()
            For Each t In {"Ranking List", "Criteria", "Ranking Settings", "Ranking"}
                Assert.Empty(Rows("SELECT * from [" & t & "] where [RID] = " & second))
            Next
            Assert.Equal("Ranking 1", tool.ToolStripComboBox1.Text)
            Assert.Equal(first, current_ranking_ID)
            Assert.Equal(3, tool.ListBox2.Items.Count)
        End Using
    End Sub
End Class
