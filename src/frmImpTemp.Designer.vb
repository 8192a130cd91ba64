Partial Class frmImpTemp
    Inherits System.Windows.Forms.Form

    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CloseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents DGV_Options As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStripContainer2 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton6 As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents ToolStripButton7 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ParameterList As System.Windows.Forms.ListBox
    Friend WithEvents DataList As System.Windows.Forms.ListBox
    Friend WithEvents FeatureList As System.Windows.Forms.ListBox
    Friend WithEvents NUTS3List As System.Windows.Forms.ListBox
    Friend WithEvents ToolStripButton8 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents ToolStripContainer3 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents DGV_Analysis As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton9 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripComboBox1 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents CheckedListBox1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents OutListBox As System.Windows.Forms.ListBox
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton11 As System.Windows.Forms.ToolStripButton
    Friend WithEvents StatusStrip3 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStrip2 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripButton10 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton12 As System.Windows.Forms.ToolStripButton
    Friend WithEvents AnalysisOptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    'Lays out the controls declared above and in frmImpTemp.vb as the code uses them.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnalysisOptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CalculateAreaIndexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IncludeOSCARAdaptationVulnerabilityClassesInOutputToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TwoInputFoldersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton8 = New System.Windows.Forms.ToolStripButton()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.DGV_Options = New System.Windows.Forms.DataGridView()
        Me.ToolStripContainer2 = New System.Windows.Forms.ToolStripContainer()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton13 = New System.Windows.Forms.ToolStripButton()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.ListBox2 = New System.Windows.Forms.ListBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ParameterList = New System.Windows.Forms.ListBox()
        Me.DataList = New System.Windows.Forms.ListBox()
        Me.FeatureList = New System.Windows.Forms.ListBox()
        Me.NUTS3List = New System.Windows.Forms.ListBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.ToolStripContainer3 = New System.Windows.Forms.ToolStripContainer()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripComboBox1 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton11 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton12 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton9 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton10 = New System.Windows.Forms.ToolStripButton()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.CheckedListBox1 = New System.Windows.Forms.CheckedListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DGV_Analysis = New System.Windows.Forms.DataGridView()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.OutListBox = New System.Windows.Forms.ListBox()
        Me.StatusStrip2 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStrip3 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.WebBrowser1 = New StandIns.WebBrowserStandIn()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        CType(Me.DGV_Options, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGV_Analysis, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1: File (New, Open, Save, Save as, Close) and the analysis options
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.OpenToolStripMenuItem, Me.SaveToolStripMenuItem, Me.SaveAsToolStripMenuItem, Me.ToolStripMenuItem1, Me.CloseToolStripMenuItem})
        Me.FileToolStripMenuItem.Text = "File"
        Me.NewToolStripMenuItem.Text = "New"
        Me.OpenToolStripMenuItem.Text = "Open"
        Me.SaveToolStripMenuItem.Text = "Save"
        Me.SaveAsToolStripMenuItem.Text = "Save as"
        Me.SaveAsToolStripMenuItem.Enabled = False
        Me.CloseToolStripMenuItem.Text = "Close"
        Me.AnalysisOptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CalculateAreaIndexToolStripMenuItem, Me.IncludeOSCARAdaptationVulnerabilityClassesInOutputToolStripMenuItem, Me.TwoInputFoldersToolStripMenuItem})
        Me.AnalysisOptionsToolStripMenuItem.Text = "Analysis options"
        Me.CalculateAreaIndexToolStripMenuItem.Text = "Calculate area index"
        Me.IncludeOSCARAdaptationVulnerabilityClassesInOutputToolStripMenuItem.Text = "Include OSCAR adaptation vulnerability classes in output"
        Me.TwoInputFoldersToolStripMenuItem.Text = "Two input folders"
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.AnalysisOptionsToolStripMenuItem})
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'StatusStrip1: file name, and the progress of a running routine (hidden until it runs)
        '
        Me.ToolStripStatusLabel2.Visible = False
        Me.ToolStripProgressBar1.Visible = False
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripProgressBar1})
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'SplitContainer4: the two tabs on the left, the report page on the right
        '
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.Name = "SplitContainer4"
        Me.SplitContainer4.Panel1.Controls.Add(Me.TabControl1)
        Me.SplitContainer4.Panel2.Controls.Add(Me.WebBrowser1)
        Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Name = "TabControl1"
        '
        'TabPage1: options file (DGV_Options) and the lists of its selected items
        '
        Me.TabPage1.Controls.Add(Me.ToolStripContainer1)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Text = "Parameterisation"
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SplitContainer1)
        Me.ToolStripButton1.Text = "New"
        Me.ToolStripButton4.Text = "Open"
        Me.ToolStripButton5.Text = "Save"
        Me.ToolStripButton6.Text = "Create import spreadsheets"
        Me.ToolStripButton8.Text = "OSCAR data transfer"
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.ToolStripButton4, Me.ToolStripButton5, Me.ToolStripSeparator1, Me.ToolStripButton6, Me.ToolStripButton8})
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplitContainer1.Panel1.Controls.Add(Me.DGV_Options)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ToolStripContainer2)
        Me.DGV_Options.AllowUserToAddRows = False
        Me.DGV_Options.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_Options.Name = "DGV_Options"
        Me.DGV_Options.Visible = False
        Me.ToolStripContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer2.Name = "ToolStripContainer2"
        Me.ToolStripContainer2.TopToolStripPanel.Controls.Add(Me.ToolStrip2)
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.SplitContainer2)
        Me.ToolStripButton2.Enabled = False
        Me.ToolStripButton2.Text = "Add"
        Me.ToolStripButton3.Enabled = False
        Me.ToolStripButton3.Text = "Remove"
        Me.ToolStripButton7.Enabled = False
        Me.ToolStripButton7.Text = "Add all"
        Me.ToolStripButton13.Enabled = False
        Me.ToolStripButton13.Text = "Add NUTS3 items"
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton2, Me.ToolStripButton3, Me.ToolStripButton7, Me.ToolStripButton13})
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Panel1.Controls.Add(Me.ListBox1)
        Me.SplitContainer2.Panel2.Controls.Add(Me.ListBox2)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Panel1)
        Me.ListBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBox2.Name = "ListBox2"
        'Panel1 holds the work lists; it is never shown.
        Me.Panel1.Controls.Add(Me.ParameterList)
        Me.Panel1.Controls.Add(Me.DataList)
        Me.Panel1.Controls.Add(Me.FeatureList)
        Me.Panel1.Controls.Add(Me.NUTS3List)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Visible = False
        Me.ParameterList.Name = "ParameterList"
        Me.DataList.Name = "DataList"
        Me.FeatureList.Name = "FeatureList"
        Me.NUTS3List.Name = "NUTS3List"
        '
        'TabPage2: batch output analysis (impacts, results grid, input folders)
        '
        Me.TabPage2.Controls.Add(Me.ToolStripContainer3)
        Me.TabPage2.Controls.Add(Me.StatusStrip2)
        Me.TabPage2.Controls.Add(Me.StatusStrip3)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Text = "Analysis"
        Me.ToolStripContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer3.Name = "ToolStripContainer3"
        Me.ToolStripContainer3.TopToolStripPanel.Controls.Add(Me.ToolStrip3)
        Me.ToolStripContainer3.ContentPanel.Controls.Add(Me.SplitContainer3)
        Me.ToolStripComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox1.Name = "ToolStripComboBox1"
        Me.ToolStripButton11.Text = "Select all"
        Me.ToolStripButton12.Text = "Clear all"
        Me.ToolStripButton9.Text = "Import batch output"
        Me.ToolStripButton10.Text = "Export to Excel"
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripComboBox1, Me.ToolStripSeparator2, Me.ToolStripButton11, Me.ToolStripButton12, Me.ToolStripButton9, Me.ToolStripButton10})
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Panel1.Controls.Add(Me.CheckedListBox1)
        Me.SplitContainer3.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer3.Panel2.Controls.Add(Me.DGV_Analysis)
        Me.SplitContainer3.Panel2.Controls.Add(Me.Panel2)
        Me.CheckedListBox1.CheckOnClick = True
        Me.CheckedListBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CheckedListBox1.Name = "CheckedListBox1"
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Impacts:"
        Me.DGV_Analysis.AllowUserToAddRows = False
        Me.DGV_Analysis.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_Analysis.Name = "DGV_Analysis"
        'Panel2 holds the list of output files; it is never shown.
        Me.Panel2.Controls.Add(Me.OutListBox)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Visible = False
        Me.OutListBox.Name = "OutListBox"
        Me.StatusStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel3})
        Me.StatusStrip2.Name = "StatusStrip2"
        Me.StatusStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel4})
        Me.StatusStrip3.Name = "StatusStrip3"
        '
        'frmImpTemp
        '
        Me.ClientSize = New System.Drawing.Size(1000, 700)
        Me.Controls.Add(Me.SplitContainer4)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmImpTemp"
        CType(Me.DGV_Options, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGV_Analysis, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
