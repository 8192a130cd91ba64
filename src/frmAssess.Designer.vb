Partial Class frmAssess
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAssess))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.RecentFilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.File1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.File2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.File3ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.File4ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.File5ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.File6ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.File7ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.File8ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.File9ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.File10ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenLandAndFeatureManagerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteFeatureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditAssessmentsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddAssessmentToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.RenameAssessmentToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteAssessmentToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowMeHelpCentreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.MSIDFlag = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel5 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusSOLVAVOYear = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel6 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TargetProgressText = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripStatusLabel7 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SoftwareModeLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.ToolStripContainer2 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.TreeViewKeyLabel = New System.Windows.Forms.Label()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.TreeNodeImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.WebBrowser1 = New StandIns.WebBrowserStandIn()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.Assess1 = New System.Windows.Forms.TabPage()
        Me.SplitContainer6 = New System.Windows.Forms.SplitContainer()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.SOLVAVOFeatureGrid = New System.Windows.Forms.DataGridView()
        Me.Add = New System.Windows.Forms.TabPage()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.RankingGrid = New System.Windows.Forms.DataGridView()
        Me.TopGrid = New System.Windows.Forms.DataGridView()
        Me.SectionGrid = New System.Windows.Forms.DataGridView()
        Me.DivisionGrid = New System.Windows.Forms.DataGridView()
        Me.GroupGrid = New System.Windows.Forms.DataGridView()
        Me.ClassGrid = New System.Windows.Forms.DataGridView()
        Me.ImpactGridSum = New System.Windows.Forms.DataGridView()
        Me.ImpactGrid = New System.Windows.Forms.DataGridView()
        Me.AlertList = New System.Windows.Forms.ListBox()
        Me.Target = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Achieved = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.WebBrowser3 = New StandIns.WebBrowserStandIn()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.ToolStripContainer3 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer5 = New System.Windows.Forms.SplitContainer()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.WebBrowser2 = New StandIns.WebBrowserStandIn()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton8 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStrip4 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton9 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton10 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton11 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton12 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.FarmSizeText = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton13 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripComboBox1 = New System.Windows.Forms.ToolStripComboBox()
        Me.WarningImages = New System.Windows.Forms.ImageList(Me.components)
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Flags = New System.Windows.Forms.ImageList(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OpenLandAndFeatureManagerToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteFeatureToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AddAssessmentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RenameAssessmentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteAssessmentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ToolStripContainer2.ContentPanel.SuspendLayout()
        Me.ToolStripContainer2.RightToolStripPanel.SuspendLayout()
        Me.ToolStripContainer2.SuspendLayout()
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.Assess1.SuspendLayout()
        CType(Me.SplitContainer6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer6.Panel1.SuspendLayout()
        Me.SplitContainer6.Panel2.SuspendLayout()
        Me.SplitContainer6.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SOLVAVOFeatureGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl2.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.RankingGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TopGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SectionGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DivisionGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClassGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImpactGridSum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImpactGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStripContainer3.ContentPanel.SuspendLayout()
        Me.ToolStripContainer3.LeftToolStripPanel.SuspendLayout()
        Me.ToolStripContainer3.SuspendLayout()
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer5.Panel1.SuspendLayout()
        Me.SplitContainer5.Panel2.SuspendLayout()
        Me.SplitContainer5.SuspendLayout()
        Me.ToolStrip3.SuspendLayout()
        Me.ToolStrip4.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.ContextMenuStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.EditToolStripMenuItem, Me.EditAssessmentsToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(895, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.OpenToolStripMenuItem, Me.ToolStripMenuItem1, Me.RecentFilesToolStripMenuItem, Me.ToolStripMenuItem4, Me.SaveAsToolStripMenuItem, Me.ToolStripMenuItem2, Me.ReportToolStripMenuItem, Me.ToolStripMenuItem3, Me.CloseToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.Image = CType(resources.GetObject("NewToolStripMenuItem.Image"), System.Drawing.Image)
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.NewToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.NewToolStripMenuItem.Text = "New"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Image = CType(resources.GetObject("OpenToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.OpenToolStripMenuItem.Text = "Open"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(143, 6)
        '
        'RecentFilesToolStripMenuItem
        '
        Me.RecentFilesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.File1ToolStripMenuItem, Me.File2ToolStripMenuItem, Me.File3ToolStripMenuItem, Me.File4ToolStripMenuItem, Me.File5ToolStripMenuItem, Me.File6ToolStripMenuItem, Me.File7ToolStripMenuItem, Me.File8ToolStripMenuItem, Me.File9ToolStripMenuItem, Me.File10ToolStripMenuItem})
        Me.RecentFilesToolStripMenuItem.Name = "RecentFilesToolStripMenuItem"
        Me.RecentFilesToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.RecentFilesToolStripMenuItem.Text = "Recent Files"
        '
        'File1ToolStripMenuItem
        '
        Me.File1ToolStripMenuItem.Name = "File1ToolStripMenuItem"
        Me.File1ToolStripMenuItem.Size = New System.Drawing.Size(104, 22)
        Me.File1ToolStripMenuItem.Text = "File1"
        '
        'File2ToolStripMenuItem
        '
        Me.File2ToolStripMenuItem.Name = "File2ToolStripMenuItem"
        Me.File2ToolStripMenuItem.Size = New System.Drawing.Size(104, 22)
        Me.File2ToolStripMenuItem.Text = "File2"
        '
        'File3ToolStripMenuItem
        '
        Me.File3ToolStripMenuItem.Name = "File3ToolStripMenuItem"
        Me.File3ToolStripMenuItem.Size = New System.Drawing.Size(104, 22)
        Me.File3ToolStripMenuItem.Text = "File3"
        '
        'File4ToolStripMenuItem
        '
        Me.File4ToolStripMenuItem.Name = "File4ToolStripMenuItem"
        Me.File4ToolStripMenuItem.Size = New System.Drawing.Size(104, 22)
        Me.File4ToolStripMenuItem.Text = "File4"
        '
        'File5ToolStripMenuItem
        '
        Me.File5ToolStripMenuItem.Name = "File5ToolStripMenuItem"
        Me.File5ToolStripMenuItem.Size = New System.Drawing.Size(104, 22)
        Me.File5ToolStripMenuItem.Text = "File5"
        '
        'File6ToolStripMenuItem
        '
        Me.File6ToolStripMenuItem.Name = "File6ToolStripMenuItem"
        Me.File6ToolStripMenuItem.Size = New System.Drawing.Size(104, 22)
        Me.File6ToolStripMenuItem.Text = "File6"
        '
        'File7ToolStripMenuItem
        '
        Me.File7ToolStripMenuItem.Name = "File7ToolStripMenuItem"
        Me.File7ToolStripMenuItem.Size = New System.Drawing.Size(104, 22)
        Me.File7ToolStripMenuItem.Text = "File7"
        '
        'File8ToolStripMenuItem
        '
        Me.File8ToolStripMenuItem.Name = "File8ToolStripMenuItem"
        Me.File8ToolStripMenuItem.Size = New System.Drawing.Size(104, 22)
        Me.File8ToolStripMenuItem.Text = "File8"
        '
        'File9ToolStripMenuItem
        '
        Me.File9ToolStripMenuItem.Name = "File9ToolStripMenuItem"
        Me.File9ToolStripMenuItem.Size = New System.Drawing.Size(104, 22)
        Me.File9ToolStripMenuItem.Text = "File9"
        '
        'File10ToolStripMenuItem
        '
        Me.File10ToolStripMenuItem.Name = "File10ToolStripMenuItem"
        Me.File10ToolStripMenuItem.Size = New System.Drawing.Size(104, 22)
        Me.File10ToolStripMenuItem.Text = "File10"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(143, 6)
        '
        'SaveAsToolStripMenuItem
        '
        Me.SaveAsToolStripMenuItem.Enabled = False
        Me.SaveAsToolStripMenuItem.Image = CType(resources.GetObject("SaveAsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        Me.SaveAsToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F12
        Me.SaveAsToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.SaveAsToolStripMenuItem.Text = "Save As"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(143, 6)
        '
        'ReportToolStripMenuItem
        '
        Me.ReportToolStripMenuItem.Image = CType(resources.GetObject("ReportToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ReportToolStripMenuItem.Name = "ReportToolStripMenuItem"
        Me.ReportToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.ReportToolStripMenuItem.Text = "Report"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(143, 6)
        '
        'CloseToolStripMenuItem
        '
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        Me.CloseToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.CloseToolStripMenuItem.Text = "Close"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenLandAndFeatureManagerToolStripMenuItem, Me.DeleteFeatureToolStripMenuItem})
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(84, 20)
        Me.EditToolStripMenuItem.Text = "Edit features"
        '
        'OpenLandAndFeatureManagerToolStripMenuItem
        '
        Me.OpenLandAndFeatureManagerToolStripMenuItem.Image = CType(resources.GetObject("OpenLandAndFeatureManagerToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenLandAndFeatureManagerToolStripMenuItem.Name = "OpenLandAndFeatureManagerToolStripMenuItem"
        Me.OpenLandAndFeatureManagerToolStripMenuItem.Size = New System.Drawing.Size(242, 22)
        Me.OpenLandAndFeatureManagerToolStripMenuItem.Text = "Open land and feature manager"
        '
        'DeleteFeatureToolStripMenuItem
        '
        Me.DeleteFeatureToolStripMenuItem.Image = CType(resources.GetObject("DeleteFeatureToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DeleteFeatureToolStripMenuItem.Name = "DeleteFeatureToolStripMenuItem"
        Me.DeleteFeatureToolStripMenuItem.Size = New System.Drawing.Size(242, 22)
        Me.DeleteFeatureToolStripMenuItem.Text = "Delete"
        '
        'EditAssessmentsToolStripMenuItem
        '
        Me.EditAssessmentsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddAssessmentToolStripMenuItem1, Me.RenameAssessmentToolStripMenuItem1, Me.DeleteAssessmentToolStripMenuItem1})
        Me.EditAssessmentsToolStripMenuItem.Name = "EditAssessmentsToolStripMenuItem"
        Me.EditAssessmentsToolStripMenuItem.Size = New System.Drawing.Size(107, 20)
        Me.EditAssessmentsToolStripMenuItem.Text = "Edit assessments"
        '
        'AddAssessmentToolStripMenuItem1
        '
        Me.AddAssessmentToolStripMenuItem1.Image = CType(resources.GetObject("AddAssessmentToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.AddAssessmentToolStripMenuItem1.Name = "AddAssessmentToolStripMenuItem1"
        Me.AddAssessmentToolStripMenuItem1.Size = New System.Drawing.Size(180, 22)
        Me.AddAssessmentToolStripMenuItem1.Text = "Add assessment"
        '
        'RenameAssessmentToolStripMenuItem1
        '
        Me.RenameAssessmentToolStripMenuItem1.Image = CType(resources.GetObject("RenameAssessmentToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.RenameAssessmentToolStripMenuItem1.Name = "RenameAssessmentToolStripMenuItem1"
        Me.RenameAssessmentToolStripMenuItem1.Size = New System.Drawing.Size(180, 22)
        Me.RenameAssessmentToolStripMenuItem1.Text = "Rename assessment"
        '
        'DeleteAssessmentToolStripMenuItem1
        '
        Me.DeleteAssessmentToolStripMenuItem1.Image = CType(resources.GetObject("DeleteAssessmentToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.DeleteAssessmentToolStripMenuItem1.Name = "DeleteAssessmentToolStripMenuItem1"
        Me.DeleteAssessmentToolStripMenuItem1.Size = New System.Drawing.Size(180, 22)
        Me.DeleteAssessmentToolStripMenuItem1.Text = "Delete assessment"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowMeHelpCentreToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'ShowMeHelpCentreToolStripMenuItem
        '
        Me.ShowMeHelpCentreToolStripMenuItem.Name = "ShowMeHelpCentreToolStripMenuItem"
        Me.ShowMeHelpCentreToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.ShowMeHelpCentreToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.ShowMeHelpCentreToolStripMenuItem.Text = "'Show Me' Help Centre"
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.BottomToolStripPanel
        '
        Me.ToolStripContainer1.BottomToolStripPanel.Controls.Add(Me.StatusStrip1)
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SplitContainer1)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(895, 447)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(895, 508)
        Me.ToolStripContainer1.TabIndex = 1
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip4)
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MSIDFlag, Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel5, Me.ToolStripStatusSOLVAVOYear, Me.ToolStripStatusLabel6, Me.TargetProgressText, Me.ToolStripStatusLabel3, Me.ToolStripStatusLabel4, Me.ToolStripProgressBar1, Me.ToolStripStatusLabel7, Me.SoftwareModeLabel})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 0)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(895, 22)
        Me.StatusStrip1.TabIndex = 0
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'MSIDFlag
        '
        Me.MSIDFlag.Image = CType(resources.GetObject("MSIDFlag.Image"), System.Drawing.Image)
        Me.MSIDFlag.Name = "MSIDFlag"
        Me.MSIDFlag.Size = New System.Drawing.Size(16, 17)
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(121, 17)
        Me.ToolStripStatusLabel1.Text = "ToolStripStatusLabel1"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(10, 17)
        Me.ToolStripStatusLabel2.Text = "|"
        '
        'ToolStripStatusLabel5
        '
        Me.ToolStripStatusLabel5.Name = "ToolStripStatusLabel5"
        Me.ToolStripStatusLabel5.Size = New System.Drawing.Size(56, 17)
        Me.ToolStripStatusLabel5.Text = "SOLVAVO Year:"
        '
        'ToolStripStatusSOLVAVOYear
        '
        Me.ToolStripStatusSOLVAVOYear.Name = "ToolStripStatusSOLVAVOYear"
        Me.ToolStripStatusSOLVAVOYear.Size = New System.Drawing.Size(53, 17)
        Me.ToolStripStatusSOLVAVOYear.Text = "SOLVAVO Year"
        '
        'ToolStripStatusLabel6
        '
        Me.ToolStripStatusLabel6.Name = "ToolStripStatusLabel6"
        Me.ToolStripStatusLabel6.Size = New System.Drawing.Size(10, 17)
        Me.ToolStripStatusLabel6.Text = "|"
        '
        'TargetProgressText
        '
        Me.TargetProgressText.Name = "TargetProgressText"
        Me.TargetProgressText.Size = New System.Drawing.Size(108, 17)
        Me.TargetProgressText.Text = "TargetProgressText"
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(10, 17)
        Me.ToolStripStatusLabel3.Text = "|"
        Me.ToolStripStatusLabel3.Visible = False
        '
        'ToolStripStatusLabel4
        '
        Me.ToolStripStatusLabel4.Name = "ToolStripStatusLabel4"
        Me.ToolStripStatusLabel4.Size = New System.Drawing.Size(76, 17)
        Me.ToolStripStatusLabel4.Text = "Calculating..."
        Me.ToolStripStatusLabel4.Visible = False
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 16)
        Me.ToolStripProgressBar1.Visible = False
        '
        'ToolStripStatusLabel7
        '
        Me.ToolStripStatusLabel7.Name = "ToolStripStatusLabel7"
        Me.ToolStripStatusLabel7.Size = New System.Drawing.Size(419, 17)
        Me.ToolStripStatusLabel7.Spring = True
        '
        'SoftwareModeLabel
        '
        Me.SoftwareModeLabel.Name = "SoftwareModeLabel"
        Me.SoftwareModeLabel.Size = New System.Drawing.Size(87, 17)
        Me.SoftwareModeLabel.Text = "Software mode"
        Me.SoftwareModeLabel.ToolTipText = "Software mode"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.ToolStripContainer2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(895, 447)
        Me.SplitContainer1.SplitterDistance = 192
        Me.SplitContainer1.TabIndex = 0
        '
        'ToolStripContainer2
        '
        '
        'ToolStripContainer2.ContentPanel
        '
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.SplitContainer4)
        Me.ToolStripContainer2.ContentPanel.Size = New System.Drawing.Size(168, 422)
        Me.ToolStripContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer2.Name = "ToolStripContainer2"
        '
        'ToolStripContainer2.RightToolStripPanel
        '
        Me.ToolStripContainer2.RightToolStripPanel.Controls.Add(Me.ToolStrip2)
        Me.ToolStripContainer2.Size = New System.Drawing.Size(192, 447)
        Me.ToolStripContainer2.TabIndex = 3
        Me.ToolStripContainer2.Text = "ToolStripContainer2"
        '
        'SplitContainer4
        '
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer4.Name = "SplitContainer4"
        Me.SplitContainer4.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.TreeViewKeyLabel)
        Me.SplitContainer4.Panel1.Controls.Add(Me.TreeView1)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.WebBrowser1)
        Me.SplitContainer4.Size = New System.Drawing.Size(168, 422)
        Me.SplitContainer4.SplitterDistance = 306
        Me.SplitContainer4.TabIndex = 9
        '
        'TreeViewKeyLabel
        '
        Me.TreeViewKeyLabel.AutoSize = True
        Me.TreeViewKeyLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TreeViewKeyLabel.Location = New System.Drawing.Point(36, 89)
        Me.TreeViewKeyLabel.Name = "TreeViewKeyLabel"
        Me.TreeViewKeyLabel.Size = New System.Drawing.Size(96, 13)
        Me.TreeViewKeyLabel.TabIndex = 4
        Me.TreeViewKeyLabel.Text = "TreeViewKeyLabel"
        Me.TreeViewKeyLabel.Visible = False
        '
        'TreeView1
        '
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.FullRowSelect = True
        Me.TreeView1.HideSelection = False
        Me.TreeView1.ImageIndex = 0
        Me.TreeView1.ImageList = Me.TreeNodeImageList
        Me.TreeView1.Location = New System.Drawing.Point(0, 0)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.SelectedImageIndex = 0
        Me.TreeView1.Size = New System.Drawing.Size(168, 306)
        Me.TreeView1.TabIndex = 3
        '
        'TreeNodeImageList
        '
        Me.TreeNodeImageList.ImageStream = CType(resources.GetObject("TreeNodeImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.TreeNodeImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.TreeNodeImageList.Images.SetKeyName(0, "ClosedFolder")
        Me.TreeNodeImageList.Images.SetKeyName(1, "OpenFolder")
        Me.TreeNodeImageList.Images.SetKeyName(2, "Rokey-Fantastic-Dream-Layers-grass.ico")
        Me.TreeNodeImageList.Images.SetKeyName(3, "tick_green.ico")
        Me.TreeNodeImageList.Images.SetKeyName(4, "Hopstarter-Soft-Scraps-Button-Warning.ico")
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser1.Location = New System.Drawing.Point(0, 0)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.ScrollBarsEnabled = False
        Me.WebBrowser1.Size = New System.Drawing.Size(168, 112)
        Me.WebBrowser1.TabIndex = 9
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton2, Me.ToolStripButton3, Me.ToolStripButton6})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 3)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(24, 57)
        Me.ToolStrip2.TabIndex = 4
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(22, 20)
        Me.ToolStripButton2.Text = "ToolStripButton2"
        Me.ToolStripButton2.ToolTipText = "Open Land and Feature Manager"
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton3.Image = CType(resources.GetObject("ToolStripButton3.Image"), System.Drawing.Image)
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(22, 20)
        Me.ToolStripButton3.Text = "ToolStripButton3"
        Me.ToolStripButton3.ToolTipText = "Add Land/Feature to Assessment"
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton6.Image = CType(resources.GetObject("ToolStripButton6.Image"), System.Drawing.Image)
        Me.ToolStripButton6.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton6.Name = "ToolStripButton6"
        Me.ToolStripButton6.Size = New System.Drawing.Size(22, 20)
        Me.ToolStripButton6.Text = "ToolStripButton6"
        Me.ToolStripButton6.ToolTipText = "Add everything"
        Me.ToolStripButton6.Visible = False
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.SplitContainer3)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.ToolStripContainer3)
        Me.SplitContainer2.Panel2MinSize = 32
        Me.SplitContainer2.Size = New System.Drawing.Size(699, 447)
        Me.SplitContainer2.SplitterDistance = 493
        Me.SplitContainer2.TabIndex = 0
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.TabControl1)
        Me.SplitContainer3.Panel1MinSize = 100
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.TabControl2)
        Me.SplitContainer3.Size = New System.Drawing.Size(493, 447)
        Me.SplitContainer3.SplitterDistance = 336
        Me.SplitContainer3.TabIndex = 0
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.Assess1)
        Me.TabControl1.Controls.Add(Me.Add)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(493, 336)
        Me.TabControl1.TabIndex = 7
        '
        'Assess1
        '
        Me.Assess1.Controls.Add(Me.SplitContainer6)
        Me.Assess1.Location = New System.Drawing.Point(4, 22)
        Me.Assess1.Name = "Assess1"
        Me.Assess1.Size = New System.Drawing.Size(485, 310)
        Me.Assess1.TabIndex = 2
        Me.Assess1.Text = "Assessment 1"
        Me.Assess1.UseVisualStyleBackColor = True
        '
        'SplitContainer6
        '
        Me.SplitContainer6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer6.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer6.Name = "SplitContainer6"
        Me.SplitContainer6.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer6.Panel1
        '
        Me.SplitContainer6.Panel1.Controls.Add(Me.DataGridView1)
        '
        'SplitContainer6.Panel2
        '
        Me.SplitContainer6.Panel2.Controls.Add(Me.SOLVAVOFeatureGrid)
        Me.SplitContainer6.Size = New System.Drawing.Size(485, 310)
        Me.SplitContainer6.SplitterDistance = 217
        Me.SplitContainer6.TabIndex = 2
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowDrop = True
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(485, 217)
        Me.DataGridView1.TabIndex = 1
        '
        'SOLVAVOFeatureGrid
        '
        Me.SOLVAVOFeatureGrid.AllowUserToAddRows = False
        Me.SOLVAVOFeatureGrid.AllowUserToDeleteRows = False
        Me.SOLVAVOFeatureGrid.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.SOLVAVOFeatureGrid.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.SOLVAVOFeatureGrid.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.SOLVAVOFeatureGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.SOLVAVOFeatureGrid.DefaultCellStyle = DataGridViewCellStyle2
        Me.SOLVAVOFeatureGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SOLVAVOFeatureGrid.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.SOLVAVOFeatureGrid.Location = New System.Drawing.Point(0, 0)
        Me.SOLVAVOFeatureGrid.Name = "SOLVAVOFeatureGrid"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.SOLVAVOFeatureGrid.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.SOLVAVOFeatureGrid.RowHeadersVisible = False
        Me.SOLVAVOFeatureGrid.Size = New System.Drawing.Size(485, 89)
        Me.SOLVAVOFeatureGrid.TabIndex = 0
        '
        'Add
        '
        Me.Add.Location = New System.Drawing.Point(4, 22)
        Me.Add.Name = "Add"
        Me.Add.Padding = New System.Windows.Forms.Padding(3)
        Me.Add.Size = New System.Drawing.Size(485, 310)
        Me.Add.TabIndex = 1
        Me.Add.Text = "Add Assessment..."
        Me.Add.UseVisualStyleBackColor = True
        '
        'TabControl2
        '
        Me.TabControl2.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabControl2.Controls.Add(Me.TabPage1)
        Me.TabControl2.Controls.Add(Me.TabPage2)
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl2.Location = New System.Drawing.Point(0, 0)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(493, 107)
        Me.TabControl2.TabIndex = 11
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Panel1)
        Me.TabPage1.Controls.Add(Me.WebBrowser3)
        Me.TabPage1.Location = New System.Drawing.Point(4, 4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(485, 78)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Progress & Alerts"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Panel1.Controls.Add(Me.RankingGrid)
        Me.Panel1.Controls.Add(Me.TopGrid)
        Me.Panel1.Controls.Add(Me.SectionGrid)
        Me.Panel1.Controls.Add(Me.DivisionGrid)
        Me.Panel1.Controls.Add(Me.GroupGrid)
        Me.Panel1.Controls.Add(Me.ClassGrid)
        Me.Panel1.Controls.Add(Me.ImpactGridSum)
        Me.Panel1.Controls.Add(Me.ImpactGrid)
        Me.Panel1.Controls.Add(Me.AlertList)
        Me.Panel1.Controls.Add(Me.Target)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Achieved)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Location = New System.Drawing.Point(49, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(398, 66)
        Me.Panel1.TabIndex = 10
        Me.Panel1.Visible = False
        '
        'RankingGrid
        '
        Me.RankingGrid.AllowUserToAddRows = False
        Me.RankingGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.RankingGrid.Location = New System.Drawing.Point(326, 40)
        Me.RankingGrid.Name = "RankingGrid"
        Me.RankingGrid.RowHeadersVisible = False
        Me.RankingGrid.Size = New System.Drawing.Size(48, 23)
        Me.RankingGrid.TabIndex = 17
        '
        'TopGrid
        '
        Me.TopGrid.AllowUserToAddRows = False
        Me.TopGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.TopGrid.Location = New System.Drawing.Point(275, 42)
        Me.TopGrid.Name = "TopGrid"
        Me.TopGrid.RowHeadersVisible = False
        Me.TopGrid.Size = New System.Drawing.Size(45, 32)
        Me.TopGrid.TabIndex = 16
        '
        'SectionGrid
        '
        Me.SectionGrid.AllowUserToAddRows = False
        Me.SectionGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.SectionGrid.Location = New System.Drawing.Point(224, 41)
        Me.SectionGrid.Name = "SectionGrid"
        Me.SectionGrid.RowHeadersVisible = False
        Me.SectionGrid.Size = New System.Drawing.Size(45, 32)
        Me.SectionGrid.TabIndex = 15
        '
        'DivisionGrid
        '
        Me.DivisionGrid.AllowUserToAddRows = False
        Me.DivisionGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DivisionGrid.Location = New System.Drawing.Point(326, 3)
        Me.DivisionGrid.Name = "DivisionGrid"
        Me.DivisionGrid.RowHeadersVisible = False
        Me.DivisionGrid.Size = New System.Drawing.Size(45, 32)
        Me.DivisionGrid.TabIndex = 14
        '
        'GroupGrid
        '
        Me.GroupGrid.AllowUserToAddRows = False
        Me.GroupGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GroupGrid.Location = New System.Drawing.Point(275, 3)
        Me.GroupGrid.Name = "GroupGrid"
        Me.GroupGrid.RowHeadersVisible = False
        Me.GroupGrid.Size = New System.Drawing.Size(45, 32)
        Me.GroupGrid.TabIndex = 13
        '
        'ClassGrid
        '
        Me.ClassGrid.AllowUserToAddRows = False
        Me.ClassGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ClassGrid.Location = New System.Drawing.Point(224, 3)
        Me.ClassGrid.Name = "ClassGrid"
        Me.ClassGrid.RowHeadersVisible = False
        Me.ClassGrid.Size = New System.Drawing.Size(45, 32)
        Me.ClassGrid.TabIndex = 12
        '
        'ImpactGridSum
        '
        Me.ImpactGridSum.AllowUserToAddRows = False
        Me.ImpactGridSum.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ImpactGridSum.Location = New System.Drawing.Point(173, 31)
        Me.ImpactGridSum.Name = "ImpactGridSum"
        Me.ImpactGridSum.RowHeadersVisible = False
        Me.ImpactGridSum.Size = New System.Drawing.Size(45, 32)
        Me.ImpactGridSum.TabIndex = 11
        '
        'ImpactGrid
        '
        Me.ImpactGrid.AllowUserToAddRows = False
        Me.ImpactGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ImpactGrid.Location = New System.Drawing.Point(150, 31)
        Me.ImpactGrid.Name = "ImpactGrid"
        Me.ImpactGrid.RowHeadersVisible = False
        Me.ImpactGrid.Size = New System.Drawing.Size(45, 32)
        Me.ImpactGrid.TabIndex = 10
        '
        'AlertList
        '
        Me.AlertList.FormattingEnabled = True
        Me.AlertList.ItemHeight = 16
        Me.AlertList.Location = New System.Drawing.Point(150, 10)
        Me.AlertList.Name = "AlertList"
        Me.AlertList.Size = New System.Drawing.Size(52, 4)
        Me.AlertList.TabIndex = 9
        '
        'Target
        '
        Me.Target.AutoSize = True
        Me.Target.Location = New System.Drawing.Point(96, 17)
        Me.Target.Name = "Target"
        Me.Target.Size = New System.Drawing.Size(15, 16)
        Me.Target.TabIndex = 7
        Me.Target.Text = "1"
        Me.Target.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 16)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Target"
        Me.Label1.Visible = False
        '
        'Achieved
        '
        Me.Achieved.AutoSize = True
        Me.Achieved.Location = New System.Drawing.Point(96, 40)
        Me.Achieved.Name = "Achieved"
        Me.Achieved.Size = New System.Drawing.Size(15, 16)
        Me.Achieved.TabIndex = 8
        Me.Achieved.Text = "0"
        Me.Achieved.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 16)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Achieved"
        Me.Label2.Visible = False
        '
        'WebBrowser3
        '
        Me.WebBrowser3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser3.Location = New System.Drawing.Point(3, 3)
        Me.WebBrowser3.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser3.Name = "WebBrowser3"
        Me.WebBrowser3.Size = New System.Drawing.Size(479, 72)
        Me.WebBrowser3.TabIndex = 9
        '
        'TabPage2
        '
        Me.TabPage2.Location = New System.Drawing.Point(4, 4)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(485, 78)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Suggested additions"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'ToolStripContainer3
        '
        '
        'ToolStripContainer3.ContentPanel
        '
        Me.ToolStripContainer3.ContentPanel.Controls.Add(Me.SplitContainer5)
        Me.ToolStripContainer3.ContentPanel.Size = New System.Drawing.Size(178, 422)
        Me.ToolStripContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'ToolStripContainer3.LeftToolStripPanel
        '
        Me.ToolStripContainer3.LeftToolStripPanel.Controls.Add(Me.ToolStrip3)
        Me.ToolStripContainer3.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer3.Name = "ToolStripContainer3"
        Me.ToolStripContainer3.Size = New System.Drawing.Size(202, 447)
        Me.ToolStripContainer3.TabIndex = 0
        Me.ToolStripContainer3.Text = "ToolStripContainer3"
        '
        'SplitContainer5
        '
        Me.SplitContainer5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer5.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer5.Name = "SplitContainer5"
        Me.SplitContainer5.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer5.Panel1
        '
        Me.SplitContainer5.Panel1.Controls.Add(Me.ListBox1)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Label3)
        '
        'SplitContainer5.Panel2
        '
        Me.SplitContainer5.Panel2.Controls.Add(Me.WebBrowser2)
        Me.SplitContainer5.Size = New System.Drawing.Size(178, 422)
        Me.SplitContainer5.SplitterDistance = 306
        Me.SplitContainer5.TabIndex = 0
        '
        'ListBox1
        '
        Me.ListBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(0, 21)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(178, 285)
        Me.ListBox1.Sorted = True
        Me.ListBox1.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label3.Location = New System.Drawing.Point(0, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Padding = New System.Windows.Forms.Padding(1, 4, 1, 4)
        Me.Label3.Size = New System.Drawing.Size(132, 21)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "SOLVAVO elements activated in"
        '
        'WebBrowser2
        '
        Me.WebBrowser2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser2.Location = New System.Drawing.Point(0, 0)
        Me.WebBrowser2.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser2.Name = "WebBrowser2"
        Me.WebBrowser2.Size = New System.Drawing.Size(178, 112)
        Me.WebBrowser2.TabIndex = 0
        '
        'ToolStrip3
        '
        Me.ToolStrip3.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton4, Me.ToolStripButton7, Me.ToolStripButton8, Me.ToolStripLabel2})
        Me.ToolStrip3.Location = New System.Drawing.Point(0, 3)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.Size = New System.Drawing.Size(24, 156)
        Me.ToolStrip3.TabIndex = 0
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton4.Image = CType(resources.GetObject("ToolStripButton4.Image"), System.Drawing.Image)
        Me.ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Size = New System.Drawing.Size(22, 20)
        Me.ToolStripButton4.Text = "ToolStripButton4"
        Me.ToolStripButton4.ToolTipText = "Add SOLVAVO Element to Assessment"
        '
        'ToolStripButton7
        '
        Me.ToolStripButton7.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton7.Image = CType(resources.GetObject("ToolStripButton7.Image"), System.Drawing.Image)
        Me.ToolStripButton7.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton7.Name = "ToolStripButton7"
        Me.ToolStripButton7.Size = New System.Drawing.Size(22, 20)
        Me.ToolStripButton7.Text = "ToolStripButton7"
        Me.ToolStripButton7.ToolTipText = "Show"
        '
        'ToolStripButton8
        '
        Me.ToolStripButton8.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton8.Image = CType(resources.GetObject("ToolStripButton8.Image"), System.Drawing.Image)
        Me.ToolStripButton8.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton8.Name = "ToolStripButton8"
        Me.ToolStripButton8.Size = New System.Drawing.Size(22, 20)
        Me.ToolStripButton8.Text = "ToolStripButton8"
        Me.ToolStripButton8.ToolTipText = "Hide"
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(22, 73)
        Me.ToolStripLabel2.Text = "SOLVAVO Elements"
        Me.ToolStripLabel2.TextDirection = System.Windows.Forms.ToolStripTextDirection.Vertical90
        '
        'ToolStrip4
        '
        Me.ToolStrip4.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip4.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton9, Me.ToolStripButton10, Me.ToolStripButton11, Me.ToolStripButton12, Me.ToolStripSeparator2, Me.ToolStripLabel1, Me.FarmSizeText, Me.ToolStripSeparator3, Me.ToolStripButton1, Me.ToolStripButton13, Me.ToolStripButton5, Me.ToolStripLabel3, Me.ToolStripComboBox1})
        Me.ToolStrip4.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip4.Name = "ToolStrip4"
        Me.ToolStrip4.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip4.Size = New System.Drawing.Size(858, 39)
        Me.ToolStrip4.TabIndex = 1
        '
        'ToolStripButton9
        '
        Me.ToolStripButton9.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton9.Image = CType(resources.GetObject("ToolStripButton9.Image"), System.Drawing.Image)
        Me.ToolStripButton9.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton9.Name = "ToolStripButton9"
        Me.ToolStripButton9.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripButton9.Text = "ToolStripButton9"
        Me.ToolStripButton9.ToolTipText = "New file"
        '
        'ToolStripButton10
        '
        Me.ToolStripButton10.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton10.Image = CType(resources.GetObject("ToolStripButton10.Image"), System.Drawing.Image)
        Me.ToolStripButton10.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton10.Name = "ToolStripButton10"
        Me.ToolStripButton10.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripButton10.Text = "ToolStripButton10"
        Me.ToolStripButton10.ToolTipText = "Open file"
        '
        'ToolStripButton11
        '
        Me.ToolStripButton11.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton11.Image = CType(resources.GetObject("ToolStripButton11.Image"), System.Drawing.Image)
        Me.ToolStripButton11.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton11.Name = "ToolStripButton11"
        Me.ToolStripButton11.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripButton11.Text = "ToolStripButton11"
        Me.ToolStripButton11.ToolTipText = "Save file as..."
        Me.ToolStripButton11.Visible = False
        '
        'ToolStripButton12
        '
        Me.ToolStripButton12.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton12.Image = CType(resources.GetObject("ToolStripButton12.Image"), System.Drawing.Image)
        Me.ToolStripButton12.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton12.Name = "ToolStripButton12"
        Me.ToolStripButton12.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripButton12.Text = "ToolStripButton12"
        Me.ToolStripButton12.ToolTipText = "Display report"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 39)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(93, 36)
        Me.ToolStripLabel1.Text = "Arable area (ha):"
        '
        'FarmSizeText
        '
        Me.FarmSizeText.ActiveLinkColor = System.Drawing.Color.Black
        Me.FarmSizeText.AutoSize = False
        Me.FarmSizeText.BackColor = System.Drawing.SystemColors.Window
        Me.FarmSizeText.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.FarmSizeText.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FarmSizeText.IsLink = True
        Me.FarmSizeText.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.FarmSizeText.LinkColor = System.Drawing.Color.Black
        Me.FarmSizeText.Name = "FarmSizeText"
        Me.FarmSizeText.Size = New System.Drawing.Size(80, 24)
        Me.FarmSizeText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FarmSizeText.ToolTipText = "Click to enter arable area"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 39)
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(130, 36)
        Me.ToolStripButton1.Text = "Add Assessment"
        '
        'ToolStripButton13
        '
        Me.ToolStripButton13.Image = CType(resources.GetObject("ToolStripButton13.Image"), System.Drawing.Image)
        Me.ToolStripButton13.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton13.Name = "ToolStripButton13"
        Me.ToolStripButton13.Size = New System.Drawing.Size(149, 36)
        Me.ToolStripButton13.Text = "Rename assessment"
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.Image = CType(resources.GetObject("ToolStripButton5.Image"), System.Drawing.Image)
        Me.ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.Size = New System.Drawing.Size(141, 36)
        Me.ToolStripButton5.Text = "Delete Assessment"
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(56, 36)
        Me.ToolStripLabel3.Text = "SOLVAVO Year:"
        '
        'ToolStripComboBox1
        '
        Me.ToolStripComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox1.Name = "ToolStripComboBox1"
        Me.ToolStripComboBox1.Size = New System.Drawing.Size(75, 39)
        '
        'WarningImages
        '
        Me.WarningImages.ImageStream = CType(resources.GetObject("WarningImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.WarningImages.TransparentColor = System.Drawing.Color.Transparent
        Me.WarningImages.Images.SetKeyName(0, "warning_16_V3.ico")
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Flags
        '
        Me.Flags.ImageStream = CType(resources.GetObject("Flags.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.Flags.TransparentColor = System.Drawing.Color.Transparent
        Me.Flags.Images.SetKeyName(0, "European-Union_16.ico")
        Me.Flags.Images.SetKeyName(1, "Austria_16.ico")
        Me.Flags.Images.SetKeyName(2, "Belgium_16.ico")
        Me.Flags.Images.SetKeyName(3, "Belgium_16.ico")
        Me.Flags.Images.SetKeyName(4, "Bulgaria_16.ico")
        Me.Flags.Images.SetKeyName(5, "Croatia_16.ico")
        Me.Flags.Images.SetKeyName(6, "Cyprus_16.ico")
        Me.Flags.Images.SetKeyName(7, "Czech-Republic_16.ico")
        Me.Flags.Images.SetKeyName(8, "Denmark_16.ico")
        Me.Flags.Images.SetKeyName(9, "Estonia_16.ico")
        Me.Flags.Images.SetKeyName(10, "Finland_16.ico")
        Me.Flags.Images.SetKeyName(11, "France_16.ico")
        Me.Flags.Images.SetKeyName(12, "Germany_16.ico")
        Me.Flags.Images.SetKeyName(13, "Greece_16.ico")
        Me.Flags.Images.SetKeyName(14, "Hungary_16.ico")
        Me.Flags.Images.SetKeyName(15, "Ireland_16.ico")
        Me.Flags.Images.SetKeyName(16, "Italy_16.ico")
        Me.Flags.Images.SetKeyName(17, "Latvia_16.ico")
        Me.Flags.Images.SetKeyName(18, "Lithuania_16.ico")
        Me.Flags.Images.SetKeyName(19, "Luxembourg_16.ico")
        Me.Flags.Images.SetKeyName(20, "Malta_16.ico")
        Me.Flags.Images.SetKeyName(21, "Netherlands_16.ico")
        Me.Flags.Images.SetKeyName(22, "Poland_16.ico")
        Me.Flags.Images.SetKeyName(23, "Portugal_16.ico")
        Me.Flags.Images.SetKeyName(24, "Romania_16.ico")
        Me.Flags.Images.SetKeyName(25, "Slovakia_16.ico")
        Me.Flags.Images.SetKeyName(26, "Slovenia_16.ico")
        Me.Flags.Images.SetKeyName(27, "Spain_16.ico")
        Me.Flags.Images.SetKeyName(28, "Sweden_16.ico")
        Me.Flags.Images.SetKeyName(29, "England_16.ico")
        Me.Flags.Images.SetKeyName(30, "Northern Ireland_16.ico")
        Me.Flags.Images.SetKeyName(31, "Scotland_16.ico")
        Me.Flags.Images.SetKeyName(32, "Wales_16.ico")
        '
        'Timer1
        '
        Me.Timer1.Interval = 1
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenLandAndFeatureManagerToolStripMenuItem1, Me.DeleteFeatureToolStripMenuItem1})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(243, 48)
        '
        'OpenLandAndFeatureManagerToolStripMenuItem1
        '
        Me.OpenLandAndFeatureManagerToolStripMenuItem1.Image = CType(resources.GetObject("OpenLandAndFeatureManagerToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.OpenLandAndFeatureManagerToolStripMenuItem1.Name = "OpenLandAndFeatureManagerToolStripMenuItem1"
        Me.OpenLandAndFeatureManagerToolStripMenuItem1.Size = New System.Drawing.Size(242, 22)
        Me.OpenLandAndFeatureManagerToolStripMenuItem1.Text = "Open land and feature manager"
        '
        'DeleteFeatureToolStripMenuItem1
        '
        Me.DeleteFeatureToolStripMenuItem1.Image = CType(resources.GetObject("DeleteFeatureToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.DeleteFeatureToolStripMenuItem1.Name = "DeleteFeatureToolStripMenuItem1"
        Me.DeleteFeatureToolStripMenuItem1.Size = New System.Drawing.Size(242, 22)
        Me.DeleteFeatureToolStripMenuItem1.Text = "Delete"
        '
        'ContextMenuStrip2
        '
        Me.ContextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddAssessmentToolStripMenuItem, Me.RenameAssessmentToolStripMenuItem, Me.DeleteAssessmentToolStripMenuItem})
        Me.ContextMenuStrip2.Name = "ContextMenuStrip2"
        Me.ContextMenuStrip2.Size = New System.Drawing.Size(181, 70)
        '
        'AddAssessmentToolStripMenuItem
        '
        Me.AddAssessmentToolStripMenuItem.Image = CType(resources.GetObject("AddAssessmentToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AddAssessmentToolStripMenuItem.Name = "AddAssessmentToolStripMenuItem"
        Me.AddAssessmentToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.AddAssessmentToolStripMenuItem.Text = "Add assessment"
        '
        'RenameAssessmentToolStripMenuItem
        '
        Me.RenameAssessmentToolStripMenuItem.Image = CType(resources.GetObject("RenameAssessmentToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RenameAssessmentToolStripMenuItem.Name = "RenameAssessmentToolStripMenuItem"
        Me.RenameAssessmentToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.RenameAssessmentToolStripMenuItem.Text = "Rename assessment"
        '
        'DeleteAssessmentToolStripMenuItem
        '
        Me.DeleteAssessmentToolStripMenuItem.Image = CType(resources.GetObject("DeleteAssessmentToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DeleteAssessmentToolStripMenuItem.Name = "DeleteAssessmentToolStripMenuItem"
        Me.DeleteAssessmentToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.DeleteAssessmentToolStripMenuItem.Text = "Delete assessment"
        '
        'frmAssess
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(895, 532)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmAssess"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SOLVAVO Assessment"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ToolStripContainer2.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer2.RightToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer2.RightToolStripPanel.PerformLayout()
        Me.ToolStripContainer2.ResumeLayout(False)
        Me.ToolStripContainer2.PerformLayout()
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel1.PerformLayout()
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.ResumeLayout(False)
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.Assess1.ResumeLayout(False)
        Me.SplitContainer6.Panel1.ResumeLayout(False)
        Me.SplitContainer6.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer6.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SOLVAVOFeatureGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.RankingGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TopGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SectionGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DivisionGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClassGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImpactGridSum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImpactGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStripContainer3.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer3.LeftToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer3.LeftToolStripPanel.PerformLayout()
        Me.ToolStripContainer3.ResumeLayout(False)
        Me.ToolStripContainer3.PerformLayout()
        Me.SplitContainer5.Panel1.ResumeLayout(False)
        Me.SplitContainer5.Panel1.PerformLayout()
        Me.SplitContainer5.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer5.ResumeLayout(False)
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.ToolStrip4.ResumeLayout(False)
        Me.ToolStrip4.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ContextMenuStrip2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
