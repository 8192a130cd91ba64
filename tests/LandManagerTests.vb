''' <summary>The Land and Feature Manager's jobs, through the window as the main window opens it.</summary>
Public Class LandManagerTests
    Public Sub New()
        UseShippedData()
        AutoSave = True
    End Sub

    <Fact>
    Public Sub A_new_file_opens_in_the_window_with_the_shipped_member_state()
        current_MSID = 1 ' the member state the reference data ships (Exampleland)
        current_fmdb = NewFarmFile()
        Using lfm As New frmLandManager, answers As New Answers("No") ' areas not set: not now
            lfm.Show()
            answers.AllAnswered()
            Assert.Equal("Exampleland", lfm.MSIDFlag.ToolTipText)
            Assert.Equal(current_fmdb, lfm.ToolStripStatusLabel1.Text)
            Assert.Equal("Root", lfm.TreeView.SelectedNode.Name)
            Assert.True(lfm.WebBrowser3.Visible)
        End Using
    End Sub
End Class
