' Builds HTML pages as files under LAD_path and shows them in the embedded browser, which serves
' as the ranking tool's interface. Clicks on links in those pages come back through the Navigating
' handler. It reads the last three characters of the URL as a command code. "rcc" shows a loading
' page and then recalculates the rankings. "fff" turns the ranked feature, whose number is the
' link's file name, into a new feature. "sss" opens the settings dialog and then reloads the page.
' After every page load, the browser's right-click menu is switched off.
Imports System.IO

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmRankFeatures
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' InitializeComponent creates and wires every control declared below, so it must run before
    ''' any of them is used.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    Friend WithEvents SplitContainer4 As System.Windows.Forms.SplitContainer
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents SplitContainer6 As System.Windows.Forms.SplitContainer
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Flags As System.Windows.Forms.ImageList
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents SplitContainer8 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ToolStripContainer2 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents SplitContainer7 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer5 As System.Windows.Forms.SplitContainer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    ''' <summary>
    ''' Shows the generated report files, and its Navigating event turns clicks on page links into
    ''' actions in this form.
    ''' </summary>
    Friend WithEvents WebBrowser1 As StandIns.WebBrowserStandIn
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents MSIDFlag As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ToolStripContainer3 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton11 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton12 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ListBox3 As System.Windows.Forms.ListBox
    Friend WithEvents RankingGrid As System.Windows.Forms.DataGridView
    Friend WithEvents ImpactGrid As System.Windows.Forms.DataGridView
    Friend WithEvents TopGrid As System.Windows.Forms.DataGridView
    Friend WithEvents SectionGrid As System.Windows.Forms.DataGridView
    Friend WithEvents DivisionGrid As System.Windows.Forms.DataGridView
    Friend WithEvents GroupGrid As System.Windows.Forms.DataGridView
    Friend WithEvents ClassGrid As System.Windows.Forms.DataGridView
    Friend WithEvents DGV_Single As System.Windows.Forms.DataGridView
    Friend WithEvents CheckedListBox1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents LowScoreGrid As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripComboBox1 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripButton6 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton7 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ExportGrid As System.Windows.Forms.DataGridView
    Friend WithEvents SaveFileDialog2 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ListBox4 As System.Windows.Forms.ListBox

    ''' <summary>
    ''' Writes a small placeholder page with a loading image and shows it, so something is on screen
    ''' while the rankings are worked out. The file is overwritten on each call, and the relative
    ''' image path resolves against LAD_path, where the page is written.
    ''' </summary>
    Sub working_report()
        Dim readfilename As String
        readfilename = LAD_path + "\working.htm"
        ' The Using block closes the writer before Navigate, so the whole file is on disk when the
        ' browser reads it.
        Using report As New StreamWriter(readfilename)
            General_header(report, "report")
            report.WriteLine("<h1>Calculating...</h1>")
            report.WriteLine("<img src=" + Chr(34) + "graphics/loading.gif" + Chr(34) + ">")
            Endrep(report)
        End Using
        WebBrowser1.Navigate(readfilename)
    End Sub

    ''' <summary>
    ''' Writes and shows the page asking the user to recalculate. Its calculate.rcc and settings.sss
    ''' links are not real files. The Navigating handler catches them by their last three
    ''' characters.
    ''' </summary>
    Sub recalculate_report()
        Dim readfilename As String
        readfilename = LAD_path + "\ranking_recalc.htm"
        Using report As New StreamWriter(readfilename)
            General_header(report, "core")
            report.WriteLine("<h1>New feature ranking and creation tool</h1>")
            Dim mes
            mes = ""
            mes = "The changes you have made to the criteria and/or options require the rankings to be recalculated. "
            mes = mes & "Please make any further changes to the criteria and options (or the weightings for top level criteria in the <a href=settings.sss>settings</a>), then "
            mes = mes & "click on the 'Calculate' button below when you are ready to display the new rankings. "
            report.WriteLine("<p>" & mes & "</p>")
            ' The link target ends in "rcc", which the Navigating handler maps to showing the
            ' working page and then calling display_ranking.
            report.WriteLine("<a href=calculate.rcc><img alt=" + Chr(34) + "Click to calculate rankings" + Chr(34) + " style=" + Chr(34) + "border: 0px; width: 150px; height: 48px;" + Chr(34) + " src=" + Chr(34) + "graphics/calculate25.png" + Chr(34) + "></a>")
            ranking_guidance_html(report)
            Endrep(report)
        End Using
        WebBrowser1.Navigate(readfilename)
        ' Set only after the prompt page has been written and navigated to.
        recalc_shown = True
    End Sub

    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        ' Runs after every completed load, so each newly loaded document gets the handler that
        ' blocks its context menu.
        AddHandler WebBrowser1.Document.ContextMenuShowing, AddressOf WebContextMenuShowing
    End Sub

    Private Sub WebContextMenuShowing(sender As System.Object, e As System.Windows.Forms.HtmlElementEventArgs)
        ' Setting ReturnValue to False cancels the browser's default right-click menu.
        e.ReturnValue = False
    End Sub

    Private Sub WebBrowser1_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBrowser1.Navigating
        ' capture which link has been clicked: the link code is the last three characters, a
        ' number before it (e.g. "2.fff") is the file name without its extension.
        Dim direct As String = e.Url.ToString
        ' For a URL ending in "/2.fff" this gives "2", which the "fff" case converts with CInt to
        ' pick the ranked feature.
        Dim number As Object = Path.GetFileNameWithoutExtension(direct)

        Select Case direct.Substring(direct.Length - 3)
            Case "rcc"
                ' Cancelling stops the browser from trying to open calculate.rcc, which is only a
                ' command and not a file.
                e.Cancel = True
                working_report()
                display_ranking(True)
            Case "fff"
                ' A ranked feature is added to the farm as a new feature in the group "New", to be
                ' edited in the land and feature manager.
                e.Cancel = True
                ' The "New" group is created on first use only. Later additions reuse it.
                If Not does_group_exist("New") Then add_new_group_withname("New") : save_group_level(get_new_group_details(1), 1, 0)
                Dim k = 1
                ' Finds the first free numbered name. If "X 1" and "X 2" already exist, k stops at
                ' 3 and the feature is named "X 3".
                Do While does_featurename_exist(get_feature_name(CInt(number)) & " " & k) : k += 1 : Loop
                ' The group ID is looked up by name, so it is found whether the group was just
                ' created or already existed.
                add_new_land_withname(get_group_ID_from_name("New"), get_feature_name(CInt(number)) & " " & k, CInt(number), 2)
                MsgBox(get_feature_name(CInt(number)) & " " & k & " has been added as a new feature. Edit its details in the land and feature manager.", MsgBoxStyle.Information, "New feature")
            Case "sss"
                ' The settings hold the top-level weightings and criteria; the page is shown again.
                e.Cancel = True
                Dim settings As New frmSettings
                settings.ShowDialog()
                ' Navigating to the current URL enters this handler again. Because that URL is a
                ' normal page and not one of the three codes, it reloads and picks up the changed
                ' settings.
                WebBrowser1.Navigate(WebBrowser1.Url.ToString)
        End Select
    End Sub

End Class
