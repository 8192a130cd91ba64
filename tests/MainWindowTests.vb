''' <summary>The main window's home page, shown in the browser stand-in, and the jobs its links start.</summary>
Public Class MainWindowTests
    ''' <summary>
    ''' No farm file is open at the start of each test, so current_fmdb and the home page do not
    ''' carry a file over from an earlier test.
    ''' </summary>
    Public Sub New()
        UseShippedData()
        current_fmdb = ""
    End Sub

    Private Shared Function PageText(hub As frmMain) As String
        ' Reads the text of WebBrowser1's first child control, which these tests search for words
        ' the home page shows.
        Return hub.WebBrowser1.Controls(0).Text
    End Function

    <Fact>
    Public Sub The_home_page_lists_the_recent_files_and_a_click_opens_one()
        Dim first = NewFarmFile("first"), second = NewFarmFile("second")
        ' Slots 1 to 10 are emptied first, so the page can list only the two files added next.
        For i = 1 To 10 : recent_files(i) = "" : Next
        add_to_recent_files(first)
        add_to_recent_files(second)
        Using hub As New frmMain
            hub.Show()
            Assert.Contains("first", PageText(hub))
            Assert.Contains("second", PageText(hub))
            ' A recent file's link is its index in recent_files followed by .fff, so the index is
            ' looked up rather than assumed from the order of the two calls above.
            Dim n = Array.IndexOf(recent_files, first)
            hub.WebBrowser1.ClickLink(n & ".fff")
            ' The click must make the file current and show its path as the text of
            ' File1ToolStripMenuItem.
            Assert.Equal(first, current_fmdb)
            Assert.Equal(first, hub.File1ToolStripMenuItem.Text)
        End Using
    End Sub

    <Fact>
    Public Sub A_new_farm_file_from_the_hub_is_one_the_program_accepts()
        ' The new file's name is placed in a fresh temporary folder made by NewFarmFile. Because
        ' the path contains a slash, Answers types it into the file dialog the nnn link shows.
        Dim f = Path.Combine(Path.GetDirectoryName(NewFarmFile()), "made by the hub.solvavo")
        Using hub As New frmMain, answers As New Answers(f)
            hub.Show()
            hub.WebBrowser1.ClickLink("nnn")
            ' Fails unless the single expected file dialog came up and was answered.
            answers.AllAnswered()
        End Using
        Assert.Equal(f, current_fmdb)
        ' The file must be at version 8, the current_userfile_version that UseShippedData sets.
        ' Its assessment data version must equal latest_SOLVAVO_year, which is 2015 on the shipped
        ' data.
        Assert.Equal(8, CInt(get_version(f)))
        Assert.Equal(CDbl(latest_SOLVAVO_year), CDbl(get_SOLVAVO_data_version_for_assessments(f, -1998)))
    End Sub

    <Fact>
    Public Sub The_update_check_reports_newer_versions_and_none_when_they_match()
        ' UseShippedData does not set these two versions, and the check below compares against
        ' each installed version.
        QuESSAdb_version = get_database_version("TeltaFen data", 0)
        NUTS3_version = get_nuts3_database_version("NUTS3 data")
        Dim folder = Path.GetDirectoryName(NewFarmFile())
        ' One version file is written per key, each holding the installed value, so at first every
        ' product matches.
        Dim versions As New Dictionary(Of String, String) From {
            {"software_Beta", My.Application.Info.Version.ToString}, ' the test runner's version stands in
            {"database_efadata_2015", CStr(efadb_version)}, {"database_efadata_2014", CStr(get_database_version("SOLVAVO data", 2014))}, {"database_impact", CStr(impactdb_version)},
            {"database_teltafen", CStr(QuESSAdb_version)}, {"database_nuts3", CStr(NUTS3_version)}}
        ' Making the server's endpoint the default web proxy routes the program's web requests to
        ' it. Finally stops the server and puts the saved proxy back even when an assert fails, so
        ' later tests are not routed to a stopped server.
        Dim server = StandIns.UpdateServer.Start(folder, 0)
        Dim saved = Net.WebRequest.DefaultWebProxy
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://" & server.LocalEndpoint.ToString)
        ' Beta is the suffix of the software key written below.
        dev_version = "Beta"
        Try
            Using hub As New frmMain
                hub.Show()
                For Each v In versions
                    File.WriteAllText(Path.Combine(folder, "solvavo_teltafen_" & v.Key & ".txt"), v.Value)
                Next
                ' A date far later than the shipped impact version, so only the impact count is
                ' expected to be 1.
                File.WriteAllText(Path.Combine(folder, "solvavo_teltafen_database_impact.txt"), "01/01/2099")
                hub.WebBrowser1.ClickLink("uuu")
                ' The counts are in the order software, SOLVAVO data, impact, TeltaFen, NUTS3.
                Assert.Equal({0, 0, 1, 0, 0}, {efasoft_updates, efadb_updates, impactdb_updates, QuESSAdb_updates, NUTS3_updates})
                Assert.Contains("update", PageText(hub).ToLower)

                ' With the installed impact version written back, a second check must report all
                ' zeros, so no count from the first check may remain.
                File.WriteAllText(Path.Combine(folder, "solvavo_teltafen_database_impact.txt"), CStr(impactdb_version))
                hub.WebBrowser1.ClickLink("uuu")
                Assert.Equal({0, 0, 0, 0, 0}, {efasoft_updates, efadb_updates, impactdb_updates, QuESSAdb_updates, NUTS3_updates})
            End Using
        Finally
            server.Stop()
            Net.WebRequest.DefaultWebProxy = saved
        End Try
    End Sub
End Class

Public Class MainWindowLinkTests
    Public Sub New()
        UseShippedData()
    End Sub

    ''' <summary>Each window the home page links to opens on a farm file (and closes again).</summary>
    <Theory>
    <InlineData("lll", "Land and Feature Manager")>
    <InlineData("aaa", "SOLVAVO Assessment")>
    <InlineData("rrr", "Report")>
    <InlineData("www", "Wizard")>
    <InlineData("eee", "SOLVAVO element")>
    <InlineData("msx", "Member State")>
    Public Sub A_home_page_link_opens_its_window(link As String, title As String)
        farm_area = 10 : arable_area = 8 ' set, so no window asks for them
        ' Each window opens on a new, empty farm file.
        current_fmdb = NewFarmFile()
        ' Answers closes the single modal window the link opens. Seen then holds its caption and
        ' label text, which must contain the expected title, with case ignored.
        Using hub As New frmMain, answers As New Answers("Close")
            hub.Show()
            hub.WebBrowser1.ClickLink(link)
            answers.AllAnswered()
            Assert.Contains(title.ToLower, answers.Seen.Single.ToLower)
        End Using
    End Sub

    ''' <summary>The Admin menu opens the two panels for the reference database.</summary>
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub The_admin_menu_opens_its_panel(item As Integer)
        Using hub As New frmMain, answers As New Answers("Close")
            hub.Show()
            ' Index 0 picks the SOLVAVO panel and 1 the TeltaFen panel. The window's caption and
            ' labels must contain the menu item's own text.
            Dim menuItem = {hub.SOLVAVOAdminToolStripMenuItem, hub.TeltaFenAdminToolStripMenuItem}(item)
            menuItem.PerformClick()
            answers.AllAnswered()
            Assert.Contains(menuItem.Text, answers.Seen.Single)
        End Using
    End Sub
End Class
