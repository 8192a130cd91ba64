''' <summary>The settings window, opened by the main window's "Open the settings" link.</summary>
Public Class SettingsTests
    ''' <summary>
    ''' The name under which the program's settings are stored, used for every GetSetting,
    ''' SaveSetting and DeleteSetting here.
    ''' </summary>
    Private Const Product = "SOLVAVO Calculator"

    Public Sub New()
        UseShippedData()
        ' No farm file is open, so the page checked is the home page shown without a file.
        current_fmdb = ""
        ' start-up's defaults for the lists that offer no 0
        IconSize = 48 : ToolStripSize = 32 : default_TeltaFen_SE_Baseline = 1
    End Sub

    ''' <summary>Opens the settings from the home page and does what a user does in the window.</summary>
    Private Shared Sub UseSettings(hub As frmMain, act As Action(Of frmSettings))
        ' A timer looks for the settings window because act has to run while the link's click is
        ' still showing that window. act should end by closing it with OK or Cancel.
        Dim t As New Timer With {.Interval = 200}, opened = False
        AddHandler t.Tick, Sub()
                               Dim f = Application.OpenForms.OfType(Of frmSettings).FirstOrDefault
                               If f Is Nothing Then Return
                               ' Stopped before act runs, so the window is acted on once only.
                               t.Stop()
                               opened = True
                               act(f)
                           End Sub
        t.Start()
        hub.WebBrowser1.ClickLink("sss")
        ' Stopped again in case the window never appeared, so a stray tick cannot act later.
        ' opened then reports the failure.
        t.Stop()
        Assert.True(opened, "the link opened no settings window")
    End Sub

    ''' <summary>Every stored value of the sections the window writes, as {section, key, value}.</summary>
    Private Shared Function Stored() As String()()
        ' GetAllSettings gives Nothing for a section with no stored values, which the Where skips.
        ' Each row of its two-column array becomes one {section, key, value} triple.
        Return (From section In {"Settings", "TeltaFenSettings", "TopLevelRanking"}
                Let all = GetAllSettings(Product, section) Where all IsNot Nothing
                From i In Enumerable.Range(0, all.GetLength(0))
                Select {section, all(i, 0), all(i, 1)}).ToArray
    End Function

    <Fact>
    Public Sub A_new_member_state_and_mode_are_saved_and_the_next_start_reads_them()
        ' This test writes the user's real settings, so the stored values and both globals are
        ' captured first for Finally to restore.
        Dim before = Stored(), mode = TeltaFen_Mode, ms = default_MSID
        Try
            Using hub As New frmMain
                hub.Show()
                UseSettings(hub, Sub(f)
                                     f.ComboBox1.SelectedIndex = 2 ' TeltaFen only
                                     f.ComboBox2.SelectedIndex = 1 ' Sampleland
                                     f.OK_Button.PerformClick()
                                 End Sub)
                Assert.Contains("Software mode: TeltaFen only", hub.WebBrowser1.Controls(0).Text)
            End Using
            Assert.Equal(2, default_MSID)
            ' ComboBox1 index 2 is stored as TeltaFen_Mode 2, and ComboBox2 index 1 as MemberState
            ' 2, the same value as default_MSID.
            Assert.Equal({"2", "2"}, {GetSetting(Product, "Settings", "TeltaFen_Mode"), GetSetting(Product, "Settings", "MemberState")})
            ' A new program process reads the saved settings at start and must show the same mode.
            Assert.Contains("Software mode: TeltaFen only", StartProgramHomePage())
        Finally
            ' OK stored every setting: the user's own values come back
            TeltaFen_Mode = mode : default_MSID = ms
            ' Each section is deleted whole before the captured values are saved back, so any keys
            ' that OK added are removed too.
            For Each section In {"Settings", "TeltaFenSettings", "TopLevelRanking"}
                If GetAllSettings(Product, section) IsNot Nothing Then DeleteSetting(Product, section)
            Next
            For Each v In before : SaveSetting(Product, v(0), v(1), v(2)) : Next
        End Try
    End Sub

    <Fact>
    Public Sub Cancel_leaves_every_stored_value_as_it_was()
        Dim before = Stored()
        Using hub As New frmMain
            hub.Show()
            UseSettings(hub, Sub(f)
                                 f.ComboBox1.SelectedIndex = 2
                                 f.ComboBox2.SelectedIndex = 1
                                 f.CheckBox1.Checked = Not f.CheckBox1.Checked
                                 f.NumericUpDown1.Value = 1
                                 f.NumericUpDown4.Value = 1
                                 f.TextBox1.Text = "#000000"
                                 f.Cancel_Button.PerformClick()
                             End Sub)
        End Using
        ' Comparing the full arrays checks that Cancel wrote no key in any of the three sections.
        Assert.Equal(before, Stored())
        ' Cancel must also leave both globals at 0.
        Assert.Equal({0, 0}, {TeltaFen_Mode, default_MSID})
    End Sub
End Class
