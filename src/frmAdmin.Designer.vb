Partial Class frmAdmin
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle31 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle32 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAdmin))
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage15 = New System.Windows.Forms.TabPage()
        Me.Button27 = New System.Windows.Forms.Button()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.SOLVAVODataVerGrid = New System.Windows.Forms.DataGridView()
        Me.TextBox11 = New System.Windows.Forms.TextBox()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.Button24 = New System.Windows.Forms.Button()
        Me.ComboBox6 = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.Element_MS_Grid = New System.Windows.Forms.DataGridView()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripComboBox1 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.ToolStripContainer2 = New System.Windows.Forms.ToolStripContainer()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.SplitContainer9 = New System.Windows.Forms.SplitContainer()
        Me.ListBox8 = New System.Windows.Forms.ListBox()
        Me.ToolStripContainer12 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer10 = New System.Windows.Forms.SplitContainer()
        Me.ListBox9 = New System.Windows.Forms.ListBox()
        Me.ListBox10 = New System.Windows.Forms.ListBox()
        Me.ToolStrip13 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton29 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton30 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton31 = New System.Windows.Forms.ToolStripButton()
        Me.Button28 = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.ClassConvert = New System.Windows.Forms.DataGridView()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.ComboBox7 = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TextBox6 = New System.Windows.Forms.RichTextBox()
        Me.TextBox7 = New System.Windows.Forms.RichTextBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.CheckedListBox3 = New System.Windows.Forms.CheckedListBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Synch_PComboList = New System.Windows.Forms.ComboBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Clone_PComboList = New System.Windows.Forms.ComboBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.PFixed = New System.Windows.Forms.RadioButton()
        Me.PVariable = New System.Windows.Forms.RadioButton()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.PImpact = New System.Windows.Forms.RadioButton()
        Me.PEFArules = New System.Windows.Forms.RadioButton()
        Me.PStandard = New System.Windows.Forms.RadioButton()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PAdvanced = New System.Windows.Forms.RadioButton()
        Me.PBasic = New System.Windows.Forms.RadioButton()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.ListBox2 = New System.Windows.Forms.ListBox()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.TabPage14 = New System.Windows.Forms.TabPage()
        Me.ToolStripContainer10 = New System.Windows.Forms.ToolStripContainer()
        Me.ParamGrid = New System.Windows.Forms.DataGridView()
        Me.ToolStrip11 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton26 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton27 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton28 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripTextBox3 = New System.Windows.Forms.ToolStripTextBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.ToolStripContainer6 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.ListBox7 = New System.Windows.Forms.ListBox()
        Me.Impact_Grid = New System.Windows.Forms.DataGridView()
        Me.ToolStrip6 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripComboBox7 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripButton15 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton25 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton22 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton23 = New System.Windows.Forms.ToolStripButton()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.ToolStripContainer7 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabPage11 = New System.Windows.Forms.TabPage()
        Me.PIDBox = New System.Windows.Forms.ListBox()
        Me.Duplicate = New System.Windows.Forms.DataGridView()
        Me.ImpactGrid = New System.Windows.Forms.DataGridView()
        Me.TabPage12 = New System.Windows.Forms.TabPage()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SingleVal = New System.Windows.Forms.TextBox()
        Me.TabPage13 = New System.Windows.Forms.TabPage()
        Me.SplitContainer7 = New System.Windows.Forms.SplitContainer()
        Me.ParameterWeightGrid = New System.Windows.Forms.DataGridView()
        Me.ToolStripContainer9 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer8 = New System.Windows.Forms.SplitContainer()
        Me.ClassScoreGrid = New System.Windows.Forms.DataGridView()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.ToolStrip10 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton20 = New System.Windows.Forms.ToolStripButton()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.RichTextBox2 = New System.Windows.Forms.RichTextBox()
        Me.CalibrateGrid = New System.Windows.Forms.DataGridView()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStrip8 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripComboBox10 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripButton9 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton13 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton11 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton19 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton12 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripComboBox13 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripButton21 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.CFCWeight = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStrip7 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripComboBox8 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripComboBox11 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripComboBox9 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton8 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton10 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton16 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton17 = New System.Windows.Forms.ToolStripButton()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.ToolStripContainer3 = New System.Windows.Forms.ToolStripContainer()
        Me.Species_Grid = New System.Windows.Forms.DataGridView()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripComboBox2 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripComboBox3 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripComboBox12 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripTextBox1 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripButton14 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripTextBox2 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton32 = New System.Windows.Forms.ToolStripButton()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.ToolStripContainer4 = New System.Windows.Forms.ToolStripContainer()
        Me.Dimensions_Grid = New System.Windows.Forms.DataGridView()
        Me.ToolStrip4 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripComboBox4 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton24 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripComboBox15 = New System.Windows.Forms.ToolStripComboBox()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.ToolStripContainer5 = New System.Windows.Forms.ToolStripContainer()
        Me.Other_Grid = New System.Windows.Forms.DataGridView()
        Me.ToolStrip5 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripComboBox5 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripComboBox6 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton()
        Me.TabPage9 = New System.Windows.Forms.TabPage()
        Me.ToolStripContainer8 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.ListBox3 = New System.Windows.Forms.ListBox()
        Me.SplitContainer5 = New System.Windows.Forms.SplitContainer()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.CheckedListBox2 = New System.Windows.Forms.CheckedListBox()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.CheckedListBox1 = New System.Windows.Forms.CheckedListBox()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.ListBox4 = New System.Windows.Forms.ListBox()
        Me.ListBox5 = New System.Windows.Forms.ListBox()
        Me.FeatureDimensionsGrid = New System.Windows.Forms.DataGridView()
        Me.ToolStrip9 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripComboBox14 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton18 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton33 = New System.Windows.Forms.ToolStripButton()
        Me.TabPage10 = New System.Windows.Forms.TabPage()
        Me.SplitContainer6 = New System.Windows.Forms.SplitContainer()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.TextBox10 = New System.Windows.Forms.TextBox()
        Me.ComboBox5 = New System.Windows.Forms.ComboBox()
        Me.ComboBox4 = New System.Windows.Forms.ComboBox()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.ParamRulesGrid = New System.Windows.Forms.DataGridView()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.Button26 = New System.Windows.Forms.Button()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.Button25 = New System.Windows.Forms.Button()
        Me.Button23 = New System.Windows.Forms.Button()
        Me.Button22 = New System.Windows.Forms.Button()
        Me.TeltaFenVersion = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.Button20 = New System.Windows.Forms.Button()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.ImpactVersion = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.SOLVAVOVersion = New System.Windows.Forms.TextBox()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.ListBox6 = New System.Windows.Forms.ListBox()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.StatusStrip2 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.ToolStripContainer11 = New System.Windows.Forms.ToolStripContainer()
        Me.ToolStrip12 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripComboBox16 = New System.Windows.Forms.ToolStripComboBox()
        Me.TabControl1.SuspendLayout()
        Me.TabPage15.SuspendLayout()
        CType(Me.SOLVAVODataVerGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage1.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.Element_MS_Grid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.ToolStripContainer2.ContentPanel.SuspendLayout()
        Me.ToolStripContainer2.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer2.SuspendLayout()
        Me.Panel7.SuspendLayout()
        CType(Me.SplitContainer9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer9.Panel1.SuspendLayout()
        Me.SplitContainer9.Panel2.SuspendLayout()
        Me.SplitContainer9.SuspendLayout()
        Me.ToolStripContainer12.ContentPanel.SuspendLayout()
        Me.ToolStripContainer12.LeftToolStripPanel.SuspendLayout()
        Me.ToolStripContainer12.SuspendLayout()
        CType(Me.SplitContainer10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer10.Panel1.SuspendLayout()
        Me.SplitContainer10.Panel2.SuspendLayout()
        Me.SplitContainer10.SuspendLayout()
        Me.ToolStrip13.SuspendLayout()
        CType(Me.ClassConvert, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel5.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TabPage14.SuspendLayout()
        Me.ToolStripContainer10.ContentPanel.SuspendLayout()
        Me.ToolStripContainer10.LeftToolStripPanel.SuspendLayout()
        Me.ToolStripContainer10.SuspendLayout()
        CType(Me.ParamGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip11.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.ToolStripContainer6.ContentPanel.SuspendLayout()
        Me.ToolStripContainer6.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer6.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.Impact_Grid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip6.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.ToolStripContainer7.ContentPanel.SuspendLayout()
        Me.ToolStripContainer7.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer7.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage11.SuspendLayout()
        CType(Me.Duplicate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImpactGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage12.SuspendLayout()
        Me.TabPage13.SuspendLayout()
        CType(Me.SplitContainer7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer7.Panel1.SuspendLayout()
        Me.SplitContainer7.Panel2.SuspendLayout()
        Me.SplitContainer7.SuspendLayout()
        CType(Me.ParameterWeightGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStripContainer9.ContentPanel.SuspendLayout()
        Me.ToolStripContainer9.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer9.SuspendLayout()
        CType(Me.SplitContainer8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer8.Panel1.SuspendLayout()
        Me.SplitContainer8.Panel2.SuspendLayout()
        Me.SplitContainer8.SuspendLayout()
        CType(Me.ClassScoreGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip10.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        CType(Me.CalibrateGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.ToolStrip8.SuspendLayout()
        Me.ToolStrip7.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.ToolStripContainer3.ContentPanel.SuspendLayout()
        Me.ToolStripContainer3.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer3.SuspendLayout()
        CType(Me.Species_Grid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip3.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.ToolStripContainer4.ContentPanel.SuspendLayout()
        Me.ToolStripContainer4.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer4.SuspendLayout()
        CType(Me.Dimensions_Grid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip4.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.ToolStripContainer5.ContentPanel.SuspendLayout()
        Me.ToolStripContainer5.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer5.SuspendLayout()
        CType(Me.Other_Grid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip5.SuspendLayout()
        Me.TabPage9.SuspendLayout()
        Me.ToolStripContainer8.ContentPanel.SuspendLayout()
        Me.ToolStripContainer8.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer8.SuspendLayout()
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer5.Panel1.SuspendLayout()
        Me.SplitContainer5.Panel2.SuspendLayout()
        Me.SplitContainer5.SuspendLayout()
        CType(Me.FeatureDimensionsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip9.SuspendLayout()
        Me.TabPage10.SuspendLayout()
        CType(Me.SplitContainer6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer6.Panel1.SuspendLayout()
        Me.SplitContainer6.Panel2.SuspendLayout()
        Me.SplitContainer6.SuspendLayout()
        CType(Me.ParamRulesGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage8.SuspendLayout()
        Me.StatusStrip2.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.ToolStripContainer11.ContentPanel.SuspendLayout()
        Me.ToolStripContainer11.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer11.SuspendLayout()
        Me.ToolStrip12.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage15)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage14)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage9)
        Me.TabControl1.Controls.Add(Me.TabPage10)
        Me.TabControl1.Controls.Add(Me.TabPage8)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(933, 611)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage15
        '
        Me.TabPage15.Controls.Add(Me.Button27)
        Me.TabPage15.Controls.Add(Me.Label17)
        Me.TabPage15.Controls.Add(Me.SOLVAVODataVerGrid)
        Me.TabPage15.Controls.Add(Me.TextBox11)
        Me.TabPage15.Controls.Add(Me.RadioButton2)
        Me.TabPage15.Controls.Add(Me.RadioButton1)
        Me.TabPage15.Controls.Add(Me.Button24)
        Me.TabPage15.Controls.Add(Me.ComboBox6)
        Me.TabPage15.Controls.Add(Me.Label13)
        Me.TabPage15.Location = New System.Drawing.Point(4, 22)
        Me.TabPage15.Name = "TabPage15"
        Me.TabPage15.Size = New System.Drawing.Size(925, 585)
        Me.TabPage15.TabIndex = 11
        Me.TabPage15.Text = "Rules Home"
        Me.TabPage15.UseVisualStyleBackColor = True
        '
        'Button27
        '
        Me.Button27.Location = New System.Drawing.Point(126, 418)
        Me.Button27.Name = "Button27"
        Me.Button27.Size = New System.Drawing.Size(89, 41)
        Me.Button27.TabIndex = 37
        Me.Button27.Text = "Save"
        Me.Button27.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(123, 182)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(185, 16)
        Me.Label17.TabIndex = 36
        Me.Label17.Text = "Database version (SOLVAVO data):"
        '
        'SOLVAVODataVerGrid
        '
        Me.SOLVAVODataVerGrid.AllowUserToAddRows = False
        Me.SOLVAVODataVerGrid.AllowUserToDeleteRows = False
        DataGridViewCellStyle31.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle31.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle31.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle31.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle31.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle31.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle31.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.SOLVAVODataVerGrid.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle31
        Me.SOLVAVODataVerGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.SOLVAVODataVerGrid.Location = New System.Drawing.Point(126, 201)
        Me.SOLVAVODataVerGrid.Name = "SOLVAVODataVerGrid"
        Me.SOLVAVODataVerGrid.RowHeadersVisible = False
        DataGridViewCellStyle32.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SOLVAVODataVerGrid.RowsDefaultCellStyle = DataGridViewCellStyle32
        Me.SOLVAVODataVerGrid.Size = New System.Drawing.Size(318, 211)
        Me.SOLVAVODataVerGrid.TabIndex = 35
        '
        'TextBox11
        '
        Me.TextBox11.Location = New System.Drawing.Point(11, 107)
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.Size = New System.Drawing.Size(106, 20)
        Me.TextBox11.TabIndex = 34
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Enabled = False
        Me.RadioButton2.Location = New System.Drawing.Point(236, 84)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(52, 17)
        Me.RadioButton2.TabIndex = 33
        Me.RadioButton2.Text = "Blank"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Location = New System.Drawing.Point(126, 84)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(103, 17)
        Me.RadioButton1.TabIndex = 32
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Use current year"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'Button24
        '
        Me.Button24.Location = New System.Drawing.Point(126, 107)
        Me.Button24.Name = "Button24"
        Me.Button24.Size = New System.Drawing.Size(172, 27)
        Me.Button24.TabIndex = 31
        Me.Button24.Text = "Create new set of rules"
        Me.Button24.UseVisualStyleBackColor = True
        '
        'ComboBox6
        '
        Me.ComboBox6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox6.FormattingEnabled = True
        Me.ComboBox6.Location = New System.Drawing.Point(126, 27)
        Me.ComboBox6.Name = "ComboBox6"
        Me.ComboBox6.Size = New System.Drawing.Size(172, 24)
        Me.ComboBox6.Sorted = True
        Me.ComboBox6.TabIndex = 30
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(8, 27)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(112, 16)
        Me.Label13.TabIndex = 29
        Me.Label13.Text = "Current SOLVAVO year:"
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.ToolStripContainer1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(925, 583)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Element CW"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Element_MS_Grid)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(919, 552)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(3, 3)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(919, 577)
        Me.ToolStripContainer1.TabIndex = 1
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'Element_MS_Grid
        '
        Me.Element_MS_Grid.AllowUserToAddRows = False
        Me.Element_MS_Grid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Element_MS_Grid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Element_MS_Grid.Location = New System.Drawing.Point(0, 0)
        Me.Element_MS_Grid.Name = "Element_MS_Grid"
        Me.Element_MS_Grid.Size = New System.Drawing.Size(919, 552)
        Me.Element_MS_Grid.TabIndex = 0
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripComboBox1, Me.ToolStripSeparator1, Me.ToolStripButton1, Me.ToolStripSeparator2, Me.ToolStripButton2})
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(313, 25)
        Me.ToolStrip1.TabIndex = 0
        '
        'ToolStripComboBox1
        '
        Me.ToolStripComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox1.Name = "ToolStripComboBox1"
        Me.ToolStripComboBox1.Size = New System.Drawing.Size(150, 25)
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(51, 22)
        Me.ToolStripButton1.Text = "Save"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(86, 22)
        Me.ToolStripButton2.Text = "Default Values"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.ToolStripContainer2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(925, 583)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Parameters"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'ToolStripContainer2
        '
        '
        'ToolStripContainer2.ContentPanel
        '
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.Panel7)
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.Button28)
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.Label15)
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.ClassConvert)
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.CheckBox5)
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.Label14)
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.ComboBox7)
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.Label9)
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.Label8)
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.TextBox6)
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.TextBox7)
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.CheckBox4)
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.CheckedListBox3)
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.Panel5)
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.Panel4)
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.Panel3)
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.Panel2)
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.CheckBox1)
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.Label7)
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.Label6)
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.TextBox9)
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.TextBox8)
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.Panel1)
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.Label5)
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.Label4)
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.Button10)
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.Label2)
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.Label1)
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.Button4)
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.Button5)
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.Button6)
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.TextBox3)
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.TextBox4)
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.Button3)
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.Button2)
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.Button1)
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.TextBox2)
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.TextBox1)
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.ListBox2)
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.ListBox1)
        Me.ToolStripContainer2.ContentPanel.Size = New System.Drawing.Size(919, 552)
        Me.ToolStripContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer2.Location = New System.Drawing.Point(3, 3)
        Me.ToolStripContainer2.Name = "ToolStripContainer2"
        Me.ToolStripContainer2.Size = New System.Drawing.Size(919, 577)
        Me.ToolStripContainer2.TabIndex = 0
        Me.ToolStripContainer2.Text = "ToolStripContainer2"
        '
        'ToolStripContainer2.TopToolStripPanel
        '
        Me.ToolStripContainer2.TopToolStripPanel.Controls.Add(Me.ToolStrip2)
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.SplitContainer9)
        Me.Panel7.Location = New System.Drawing.Point(442, 322)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(348, 205)
        Me.Panel7.TabIndex = 57
        Me.Panel7.Visible = False
        '
        'SplitContainer9
        '
        Me.SplitContainer9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer9.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer9.Name = "SplitContainer9"
        '
        'SplitContainer9.Panel1
        '
        Me.SplitContainer9.Panel1.Controls.Add(Me.ListBox8)
        '
        'SplitContainer9.Panel2
        '
        Me.SplitContainer9.Panel2.Controls.Add(Me.ToolStripContainer12)
        Me.SplitContainer9.Size = New System.Drawing.Size(348, 205)
        Me.SplitContainer9.SplitterDistance = 116
        Me.SplitContainer9.TabIndex = 0
        '
        'ListBox8
        '
        Me.ListBox8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBox8.FormattingEnabled = True
        Me.ListBox8.Location = New System.Drawing.Point(0, 0)
        Me.ListBox8.Name = "ListBox8"
        Me.ListBox8.Size = New System.Drawing.Size(116, 205)
        Me.ListBox8.Sorted = True
        Me.ListBox8.TabIndex = 0
        '
        'ToolStripContainer12
        '
        '
        'ToolStripContainer12.ContentPanel
        '
        Me.ToolStripContainer12.ContentPanel.Controls.Add(Me.SplitContainer10)
        Me.ToolStripContainer12.ContentPanel.Size = New System.Drawing.Size(204, 180)
        Me.ToolStripContainer12.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'ToolStripContainer12.LeftToolStripPanel
        '
        Me.ToolStripContainer12.LeftToolStripPanel.Controls.Add(Me.ToolStrip13)
        Me.ToolStripContainer12.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer12.Name = "ToolStripContainer12"
        Me.ToolStripContainer12.Size = New System.Drawing.Size(228, 205)
        Me.ToolStripContainer12.TabIndex = 0
        Me.ToolStripContainer12.Text = "ToolStripContainer12"
        '
        'SplitContainer10
        '
        Me.SplitContainer10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer10.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer10.Name = "SplitContainer10"
        '
        'SplitContainer10.Panel1
        '
        Me.SplitContainer10.Panel1.Controls.Add(Me.ListBox9)
        '
        'SplitContainer10.Panel2
        '
        Me.SplitContainer10.Panel2.Controls.Add(Me.ListBox10)
        Me.SplitContainer10.Size = New System.Drawing.Size(204, 180)
        Me.SplitContainer10.SplitterDistance = 103
        Me.SplitContainer10.TabIndex = 0
        '
        'ListBox9
        '
        Me.ListBox9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBox9.FormattingEnabled = True
        Me.ListBox9.Location = New System.Drawing.Point(0, 0)
        Me.ListBox9.Name = "ListBox9"
        Me.ListBox9.Size = New System.Drawing.Size(103, 180)
        Me.ListBox9.Sorted = True
        Me.ListBox9.TabIndex = 1
        '
        'ListBox10
        '
        Me.ListBox10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBox10.FormattingEnabled = True
        Me.ListBox10.Location = New System.Drawing.Point(0, 0)
        Me.ListBox10.Name = "ListBox10"
        Me.ListBox10.Size = New System.Drawing.Size(97, 180)
        Me.ListBox10.Sorted = True
        Me.ListBox10.TabIndex = 1
        '
        'ToolStrip13
        '
        Me.ToolStrip13.Dock = System.Windows.Forms.DockStyle.None
        ' Mono's side ToolStripPanels leave their toolstrips laid out across, where .NET stacks them.
        Me.ToolStrip13.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.ToolStrip13.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton29, Me.ToolStripSeparator12, Me.ToolStripButton30, Me.ToolStripButton31})
        Me.ToolStrip13.Location = New System.Drawing.Point(0, 3)
        Me.ToolStrip13.Name = "ToolStrip13"
        Me.ToolStrip13.Size = New System.Drawing.Size(24, 86)
        Me.ToolStrip13.TabIndex = 0
        '
        'ToolStripButton29
        '
        Me.ToolStripButton29.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton29.Image = CType(resources.GetObject("ToolStripButton29.Image"), System.Drawing.Image)
        Me.ToolStripButton29.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton29.Name = "ToolStripButton29"
        Me.ToolStripButton29.Size = New System.Drawing.Size(22, 20)
        Me.ToolStripButton29.Text = "Close"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(22, 6)
        '
        'ToolStripButton30
        '
        Me.ToolStripButton30.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton30.Image = CType(resources.GetObject("ToolStripButton30.Image"), System.Drawing.Image)
        Me.ToolStripButton30.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton30.Name = "ToolStripButton30"
        Me.ToolStripButton30.Size = New System.Drawing.Size(22, 20)
        Me.ToolStripButton30.Text = "Save"
        '
        'ToolStripButton31
        '
        Me.ToolStripButton31.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton31.Image = CType(resources.GetObject("ToolStripButton31.Image"), System.Drawing.Image)
        Me.ToolStripButton31.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton31.Name = "ToolStripButton31"
        Me.ToolStripButton31.Size = New System.Drawing.Size(22, 20)
        Me.ToolStripButton31.Text = "Delete"
        '
        'Button28
        '
        Me.Button28.Location = New System.Drawing.Point(351, 508)
        Me.Button28.Name = "Button28"
        Me.Button28.Size = New System.Drawing.Size(107, 21)
        ' Mono draws no caption on a button too low (or narrow) for a line of its wider substitute font: sized to its caption.
        Me.Button28.AutoSize = True
        Me.Button28.TabIndex = 58
        Me.Button28.Text = "CC Species Groups"
        Me.Button28.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(575, 275)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(114, 13)
        Me.Label15.TabIndex = 56
        Me.Label15.Text = "Maps: convert to class"
        '
        'ClassConvert
        '
        Me.ClassConvert.AllowUserToAddRows = False
        Me.ClassConvert.AllowUserToDeleteRows = False
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ClassConvert.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.ClassConvert.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ClassConvert.Location = New System.Drawing.Point(578, 294)
        Me.ClassConvert.Name = "ClassConvert"
        Me.ClassConvert.RowHeadersVisible = False
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClassConvert.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.ClassConvert.Size = New System.Drawing.Size(320, 201)
        Me.ClassConvert.TabIndex = 55
        '
        'CheckBox5
        '
        Me.CheckBox5.AutoSize = True
        Me.CheckBox5.Location = New System.Drawing.Point(44, 551)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(102, 17)
        Me.CheckBox5.TabIndex = 54
        Me.CheckBox5.Text = "Convert to class"
        Me.CheckBox5.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(30, 508)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(33, 13)
        Me.Label14.TabIndex = 53
        Me.Label14.Text = "Maps"
        '
        'ComboBox7
        '
        Me.ComboBox7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox7.FormattingEnabled = True
        Me.ComboBox7.Location = New System.Drawing.Point(44, 524)
        Me.ComboBox7.Name = "ComboBox7"
        Me.ComboBox7.Size = New System.Drawing.Size(223, 21)
        Me.ComboBox7.Sorted = True
        Me.ComboBox7.TabIndex = 52
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(836, 152)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(39, 13)
        Me.Label9.TabIndex = 51
        Me.Label9.Text = "Label9"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(293, 141)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(39, 13)
        Me.Label8.TabIndex = 50
        Me.Label8.Text = "Label8"
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(351, 66)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(193, 99)
        Me.TextBox6.TabIndex = 49
        Me.TextBox6.Text = ""
        '
        'TextBox7
        '
        Me.TextBox7.Location = New System.Drawing.Point(351, 189)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(192, 99)
        Me.TextBox7.TabIndex = 48
        Me.TextBox7.Text = ""
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Location = New System.Drawing.Point(33, 345)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(105, 17)
        Me.CheckBox4.TabIndex = 47
        Me.CheckBox4.Text = "Sort the class list"
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'CheckedListBox3
        '
        Me.CheckedListBox3.Enabled = False
        Me.CheckedListBox3.FormattingEnabled = True
        Me.CheckedListBox3.Location = New System.Drawing.Point(350, 294)
        Me.CheckedListBox3.Name = "CheckedListBox3"
        Me.CheckedListBox3.Size = New System.Drawing.Size(194, 199)
        Me.CheckedListBox3.TabIndex = 46
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.Synch_PComboList)
        Me.Panel5.Controls.Add(Me.CheckBox3)
        Me.Panel5.Location = New System.Drawing.Point(33, 432)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(252, 64)
        Me.Panel5.TabIndex = 45
        '
        'Synch_PComboList
        '
        Me.Synch_PComboList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Synch_PComboList.FormattingEnabled = True
        Me.Synch_PComboList.Location = New System.Drawing.Point(12, 34)
        Me.Synch_PComboList.Name = "Synch_PComboList"
        Me.Synch_PComboList.Size = New System.Drawing.Size(223, 21)
        Me.Synch_PComboList.Sorted = True
        Me.Synch_PComboList.TabIndex = 1
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Location = New System.Drawing.Point(11, 11)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(143, 17)
        Me.CheckBox3.TabIndex = 0
        Me.CheckBox3.Text = "Synched with parameter:"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Clone_PComboList)
        Me.Panel4.Controls.Add(Me.CheckBox2)
        Me.Panel4.Location = New System.Drawing.Point(33, 368)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(252, 64)
        Me.Panel4.TabIndex = 44
        '
        'Clone_PComboList
        '
        Me.Clone_PComboList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Clone_PComboList.FormattingEnabled = True
        Me.Clone_PComboList.Location = New System.Drawing.Point(12, 34)
        Me.Clone_PComboList.Name = "Clone_PComboList"
        Me.Clone_PComboList.Size = New System.Drawing.Size(223, 21)
        Me.Clone_PComboList.Sorted = True
        Me.Clone_PComboList.TabIndex = 1
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(11, 11)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(118, 17)
        Me.CheckBox2.TabIndex = 0
        Me.CheckBox2.Text = "Clone of parameter:"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.PFixed)
        Me.Panel3.Controls.Add(Me.PVariable)
        Me.Panel3.Location = New System.Drawing.Point(33, 198)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(104, 51)
        Me.Panel3.TabIndex = 43
        '
        'PFixed
        '
        Me.PFixed.AutoSize = True
        Me.PFixed.Location = New System.Drawing.Point(0, 3)
        Me.PFixed.Name = "PFixed"
        Me.PFixed.Size = New System.Drawing.Size(50, 17)
        Me.PFixed.TabIndex = 15
        Me.PFixed.TabStop = True
        Me.PFixed.Text = "Fixed"
        Me.PFixed.UseVisualStyleBackColor = True
        '
        'PVariable
        '
        Me.PVariable.AutoSize = True
        Me.PVariable.Location = New System.Drawing.Point(0, 26)
        Me.PVariable.Name = "PVariable"
        Me.PVariable.Size = New System.Drawing.Size(63, 17)
        Me.PVariable.TabIndex = 16
        Me.PVariable.TabStop = True
        Me.PVariable.Text = "Variable"
        Me.PVariable.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.PImpact)
        Me.Panel2.Controls.Add(Me.PEFArules)
        Me.Panel2.Controls.Add(Me.PStandard)
        Me.Panel2.Location = New System.Drawing.Point(33, 278)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(252, 64)
        Me.Panel2.TabIndex = 42
        '
        'PImpact
        '
        Me.PImpact.AutoSize = True
        Me.PImpact.Location = New System.Drawing.Point(0, 44)
        Me.PImpact.Name = "PImpact"
        Me.PImpact.Size = New System.Drawing.Size(166, 17)
        Me.PImpact.TabIndex = 2
        Me.PImpact.TabStop = True
        Me.PImpact.Text = "Impact only (hidden from user)"
        Me.PImpact.UseVisualStyleBackColor = True
        '
        'PEFArules
        '
        Me.PEFArules.AutoSize = True
        Me.PEFArules.Location = New System.Drawing.Point(0, 23)
        Me.PEFArules.Name = "PEFArules"
        Me.PEFArules.Size = New System.Drawing.Size(92, 17)
        Me.PEFArules.TabIndex = 1
        Me.PEFArules.TabStop = True
        Me.PEFArules.Text = "SOLVAVO rules only"
        Me.PEFArules.UseVisualStyleBackColor = True
        '
        'PStandard
        '
        Me.PStandard.AutoSize = True
        Me.PStandard.Location = New System.Drawing.Point(0, 3)
        Me.PStandard.Name = "PStandard"
        Me.PStandard.Size = New System.Drawing.Size(68, 17)
        Me.PStandard.TabIndex = 0
        Me.PStandard.TabStop = True
        Me.PStandard.Text = "Standard"
        Me.PStandard.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(33, 255)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(158, 17)
        Me.CheckBox1.TabIndex = 41
        Me.CheckBox1.Text = "May apply to the whole farm"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(549, 233)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(23, 13)
        Me.Label7.TabIndex = 40
        Me.Label7.Text = "E2:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(549, 208)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(23, 13)
        Me.Label6.TabIndex = 39
        Me.Label6.Text = "E1:"
        '
        'TextBox9
        '
        Me.TextBox9.Location = New System.Drawing.Point(578, 233)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(252, 20)
        Me.TextBox9.TabIndex = 38
        '
        'TextBox8
        '
        Me.TextBox8.Location = New System.Drawing.Point(578, 208)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(252, 20)
        Me.TextBox8.TabIndex = 37
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.PAdvanced)
        Me.Panel1.Controls.Add(Me.PBasic)
        Me.Panel1.Location = New System.Drawing.Point(181, 198)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(104, 51)
        Me.Panel1.TabIndex = 36
        '
        'PAdvanced
        '
        Me.PAdvanced.AutoSize = True
        Me.PAdvanced.Location = New System.Drawing.Point(0, 23)
        Me.PAdvanced.Name = "PAdvanced"
        Me.PAdvanced.Size = New System.Drawing.Size(74, 17)
        Me.PAdvanced.TabIndex = 1
        Me.PAdvanced.TabStop = True
        Me.PAdvanced.Text = "Advanced"
        Me.PAdvanced.UseVisualStyleBackColor = True
        '
        'PBasic
        '
        Me.PBasic.AutoSize = True
        Me.PBasic.Location = New System.Drawing.Point(0, 3)
        Me.PBasic.Name = "PBasic"
        Me.PBasic.Size = New System.Drawing.Size(51, 17)
        Me.PBasic.TabIndex = 0
        Me.PBasic.TabStop = True
        Me.PBasic.Text = "Basic"
        Me.PBasic.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(348, 168)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(90, 13)
        Me.Label5.TabIndex = 28
        Me.Label5.Text = "Further info/URL:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(347, 42)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(63, 13)
        Me.Label4.TabIndex = 26
        Me.Label4.Text = "Description:"
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(33, 5)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(129, 28)
        Me.Button10.TabIndex = 24
        Me.Button10.Text = "HTML reference guide"
        Me.Button10.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(575, 17)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(93, 13)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Parameter classes"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(30, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Parameters"
        '
        'Button4
        '
        Me.Button4.Enabled = False
        Me.Button4.Location = New System.Drawing.Point(836, 73)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(50, 23)
        Me.Button4.TabIndex = 12
        Me.Button4.Text = "Delete"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(836, 171)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(50, 23)
        Me.Button5.TabIndex = 11
        Me.Button5.Text = "Edit"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(836, 42)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(50, 23)
        Me.Button6.TabIndex = 10
        Me.Button6.Text = "Add"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(578, 44)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(252, 20)
        Me.TextBox3.TabIndex = 9
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(578, 173)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(252, 20)
        Me.TextBox4.TabIndex = 8
        '
        'Button3
        '
        Me.Button3.Enabled = False
        Me.Button3.Location = New System.Drawing.Point(291, 71)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(50, 23)
        Me.Button3.TabIndex = 7
        Me.Button3.Text = "Delete"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(291, 169)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(50, 23)
        Me.Button2.TabIndex = 6
        Me.Button2.Text = "Edit"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(291, 42)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(50, 23)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "Add"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(33, 172)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(252, 20)
        Me.TextBox2.TabIndex = 4
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(33, 45)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(252, 20)
        Me.TextBox1.TabIndex = 3
        '
        'ListBox2
        '
        Me.ListBox2.FormattingEnabled = True
        Me.ListBox2.Location = New System.Drawing.Point(578, 70)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.Size = New System.Drawing.Size(252, 95)
        Me.ListBox2.TabIndex = 2
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(33, 71)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(252, 95)
        Me.ListBox1.Sorted = True
        Me.ListBox1.TabIndex = 1
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip2.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(111, 25)
        Me.ToolStrip2.TabIndex = 0
        '
        'TabPage14
        '
        Me.TabPage14.Controls.Add(Me.ToolStripContainer10)
        Me.TabPage14.Location = New System.Drawing.Point(4, 22)
        Me.TabPage14.Name = "TabPage14"
        Me.TabPage14.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage14.Size = New System.Drawing.Size(925, 583)
        Me.TabPage14.TabIndex = 10
        Me.TabPage14.Text = "Param Order"
        Me.TabPage14.UseVisualStyleBackColor = True
        '
        'ToolStripContainer10
        '
        '
        'ToolStripContainer10.ContentPanel
        '
        Me.ToolStripContainer10.ContentPanel.Controls.Add(Me.ParamGrid)
        Me.ToolStripContainer10.ContentPanel.Size = New System.Drawing.Size(890, 552)
        Me.ToolStripContainer10.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'ToolStripContainer10.LeftToolStripPanel
        '
        Me.ToolStripContainer10.LeftToolStripPanel.Controls.Add(Me.ToolStrip11)
        Me.ToolStripContainer10.Location = New System.Drawing.Point(3, 3)
        Me.ToolStripContainer10.Name = "ToolStripContainer10"
        Me.ToolStripContainer10.Size = New System.Drawing.Size(919, 577)
        Me.ToolStripContainer10.TabIndex = 0
        Me.ToolStripContainer10.Text = "ToolStripContainer10"
        '
        'ParamGrid
        '
        Me.ParamGrid.AllowUserToAddRows = False
        Me.ParamGrid.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ParamGrid.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.ParamGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ParamGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ParamGrid.Location = New System.Drawing.Point(0, 0)
        Me.ParamGrid.Name = "ParamGrid"
        Me.ParamGrid.RowHeadersVisible = False
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ParamGrid.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.ParamGrid.Size = New System.Drawing.Size(890, 552)
        Me.ParamGrid.TabIndex = 4
        '
        'ToolStrip11
        '
        Me.ToolStrip11.Dock = System.Windows.Forms.DockStyle.None
        ' Mono's side ToolStripPanels leave their toolstrips laid out across, where .NET stacks them.
        Me.ToolStrip11.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.ToolStrip11.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton26, Me.ToolStripButton27, Me.ToolStripButton28, Me.ToolStripTextBox3})
        Me.ToolStrip11.Location = New System.Drawing.Point(0, 44)
        Me.ToolStrip11.Name = "ToolStrip11"
        Me.ToolStrip11.Size = New System.Drawing.Size(29, 103)
        Me.ToolStrip11.TabIndex = 0
        '
        'ToolStripButton26
        '
        Me.ToolStripButton26.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton26.Image = CType(resources.GetObject("ToolStripButton26.Image"), System.Drawing.Image)
        Me.ToolStripButton26.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton26.Name = "ToolStripButton26"
        Me.ToolStripButton26.Size = New System.Drawing.Size(27, 20)
        Me.ToolStripButton26.Text = "ToolStripButton26"
        '
        'ToolStripButton27
        '
        Me.ToolStripButton27.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton27.Image = CType(resources.GetObject("ToolStripButton27.Image"), System.Drawing.Image)
        Me.ToolStripButton27.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton27.Name = "ToolStripButton27"
        Me.ToolStripButton27.Size = New System.Drawing.Size(27, 20)
        Me.ToolStripButton27.Text = "ToolStripButton27"
        '
        'ToolStripButton28
        '
        Me.ToolStripButton28.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton28.Image = CType(resources.GetObject("ToolStripButton28.Image"), System.Drawing.Image)
        Me.ToolStripButton28.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton28.Name = "ToolStripButton28"
        Me.ToolStripButton28.Size = New System.Drawing.Size(27, 20)
        Me.ToolStripButton28.Text = "ToolStripButton28"
        '
        'ToolStripTextBox3
        '
        Me.ToolStripTextBox3.Name = "ToolStripTextBox3"
        Me.ToolStripTextBox3.Size = New System.Drawing.Size(25, 23)
        Me.ToolStripTextBox3.Text = "1"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.ToolStripContainer6)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(925, 583)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Impact categories"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'ToolStripContainer6
        '
        Me.ToolStripContainer6.BottomToolStripPanelVisible = False
        '
        'ToolStripContainer6.ContentPanel
        '
        Me.ToolStripContainer6.ContentPanel.Controls.Add(Me.SplitContainer1)
        Me.ToolStripContainer6.ContentPanel.Size = New System.Drawing.Size(925, 558)
        Me.ToolStripContainer6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer6.LeftToolStripPanelVisible = False
        Me.ToolStripContainer6.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer6.Name = "ToolStripContainer6"
        Me.ToolStripContainer6.RightToolStripPanelVisible = False
        Me.ToolStripContainer6.Size = New System.Drawing.Size(925, 583)
        Me.ToolStripContainer6.TabIndex = 0
        Me.ToolStripContainer6.Text = "ToolStripContainer6"
        '
        'ToolStripContainer6.TopToolStripPanel
        '
        Me.ToolStripContainer6.TopToolStripPanel.Controls.Add(Me.ToolStrip6)
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TreeView1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.ListBox7)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Impact_Grid)
        Me.SplitContainer1.Size = New System.Drawing.Size(925, 558)
        Me.SplitContainer1.SplitterDistance = 307
        Me.SplitContainer1.TabIndex = 0
        '
        'TreeView1
        '
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.HideSelection = False
        Me.TreeView1.HotTracking = True
        Me.TreeView1.Location = New System.Drawing.Point(0, 0)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(307, 558)
        Me.TreeView1.TabIndex = 0
        '
        'ListBox7
        '
        Me.ListBox7.FormattingEnabled = True
        Me.ListBox7.Location = New System.Drawing.Point(121, 136)
        Me.ListBox7.Name = "ListBox7"
        Me.ListBox7.Size = New System.Drawing.Size(154, 121)
        Me.ListBox7.Sorted = True
        Me.ListBox7.TabIndex = 1
        Me.ListBox7.Visible = False
        '
        'Impact_Grid
        '
        Me.Impact_Grid.AllowUserToAddRows = False
        Me.Impact_Grid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.Impact_Grid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Impact_Grid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Impact_Grid.Location = New System.Drawing.Point(0, 0)
        Me.Impact_Grid.Name = "Impact_Grid"
        Me.Impact_Grid.Size = New System.Drawing.Size(614, 558)
        Me.Impact_Grid.TabIndex = 0
        '
        'ToolStrip6
        '
        Me.ToolStrip6.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip6.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripComboBox7, Me.ToolStripButton15, Me.ToolStripButton25, Me.ToolStripButton22, Me.ToolStripButton23})
        Me.ToolStrip6.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip6.Name = "ToolStrip6"
        Me.ToolStrip6.Size = New System.Drawing.Size(462, 25)
        Me.ToolStrip6.TabIndex = 0
        '
        'ToolStripComboBox7
        '
        Me.ToolStripComboBox7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox7.Name = "ToolStripComboBox7"
        Me.ToolStripComboBox7.Size = New System.Drawing.Size(130, 25)
        '
        'ToolStripButton15
        '
        Me.ToolStripButton15.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton15.Image = CType(resources.GetObject("ToolStripButton15.Image"), System.Drawing.Image)
        Me.ToolStripButton15.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton15.Name = "ToolStripButton15"
        Me.ToolStripButton15.Size = New System.Drawing.Size(83, 22)
        Me.ToolStripButton15.Text = "Impact report"
        '
        'ToolStripButton25
        '
        Me.ToolStripButton25.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton25.Image = CType(resources.GetObject("ToolStripButton25.Image"), System.Drawing.Image)
        Me.ToolStripButton25.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton25.Name = "ToolStripButton25"
        Me.ToolStripButton25.Size = New System.Drawing.Size(100, 22)
        Me.ToolStripButton25.Text = "Impact guidance"
        '
        'ToolStripButton22
        '
        Me.ToolStripButton22.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton22.Image = CType(resources.GetObject("ToolStripButton22.Image"), System.Drawing.Image)
        Me.ToolStripButton22.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton22.Name = "ToolStripButton22"
        Me.ToolStripButton22.Size = New System.Drawing.Size(55, 22)
        Me.ToolStripButton22.Text = "Icon key"
        '
        'ToolStripButton23
        '
        Me.ToolStripButton23.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton23.Image = CType(resources.GetObject("ToolStripButton23.Image"), System.Drawing.Image)
        Me.ToolStripButton23.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton23.Name = "ToolStripButton23"
        Me.ToolStripButton23.Size = New System.Drawing.Size(80, 22)
        Me.ToolStripButton23.Text = "Set full name"
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.ToolStripContainer7)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage7.Size = New System.Drawing.Size(925, 583)
        Me.TabPage7.TabIndex = 6
        Me.TabPage7.Text = "SOLVAVO-Impact"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'ToolStripContainer7
        '
        '
        'ToolStripContainer7.ContentPanel
        '
        Me.ToolStripContainer7.ContentPanel.Controls.Add(Me.SplitContainer2)
        Me.ToolStripContainer7.ContentPanel.Controls.Add(Me.StatusStrip1)
        Me.ToolStripContainer7.ContentPanel.Size = New System.Drawing.Size(919, 550)
        Me.ToolStripContainer7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer7.LeftToolStripPanelVisible = False
        Me.ToolStripContainer7.Location = New System.Drawing.Point(3, 3)
        Me.ToolStripContainer7.Name = "ToolStripContainer7"
        Me.ToolStripContainer7.RightToolStripPanelVisible = False
        Me.ToolStripContainer7.Size = New System.Drawing.Size(919, 577)
        Me.ToolStripContainer7.TabIndex = 0
        Me.ToolStripContainer7.Text = "ToolStripContainer7"
        '
        'ToolStripContainer7.TopToolStripPanel
        '
        Me.ToolStripContainer7.TopToolStripPanel.Controls.Add(Me.ToolStrip7)
        Me.ToolStripContainer7.TopToolStripPanel.Controls.Add(Me.ToolStrip8)
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.TabControl2)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer3)
        Me.SplitContainer2.Size = New System.Drawing.Size(919, 528)
        Me.SplitContainer2.SplitterDistance = 396
        Me.SplitContainer2.TabIndex = 1
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage11)
        Me.TabControl2.Controls.Add(Me.TabPage12)
        Me.TabControl2.Controls.Add(Me.TabPage13)
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl2.Location = New System.Drawing.Point(0, 0)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(919, 396)
        Me.TabControl2.TabIndex = 3
        '
        'TabPage11
        '
        Me.TabPage11.Controls.Add(Me.PIDBox)
        Me.TabPage11.Controls.Add(Me.Duplicate)
        Me.TabPage11.Controls.Add(Me.ImpactGrid)
        Me.TabPage11.Location = New System.Drawing.Point(4, 22)
        Me.TabPage11.Name = "TabPage11"
        Me.TabPage11.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage11.Size = New System.Drawing.Size(911, 370)
        Me.TabPage11.TabIndex = 0
        Me.TabPage11.Text = "Variable impact"
        Me.TabPage11.UseVisualStyleBackColor = True
        '
        'PIDBox
        '
        Me.PIDBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PIDBox.FormattingEnabled = True
        Me.PIDBox.Location = New System.Drawing.Point(197, 37)
        Me.PIDBox.Name = "PIDBox"
        Me.PIDBox.Size = New System.Drawing.Size(119, 121)
        Me.PIDBox.TabIndex = 2
        Me.PIDBox.Visible = False
        '
        'Duplicate
        '
        Me.Duplicate.AllowUserToAddRows = False
        Me.Duplicate.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Duplicate.Location = New System.Drawing.Point(171, 131)
        Me.Duplicate.Name = "Duplicate"
        Me.Duplicate.RowHeadersVisible = False
        Me.Duplicate.Size = New System.Drawing.Size(169, 110)
        Me.Duplicate.TabIndex = 1
        Me.Duplicate.Visible = False
        '
        'ImpactGrid
        '
        Me.ImpactGrid.AllowUserToAddRows = False
        Me.ImpactGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ImpactGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImpactGrid.Location = New System.Drawing.Point(3, 3)
        Me.ImpactGrid.Name = "ImpactGrid"
        Me.ImpactGrid.Size = New System.Drawing.Size(905, 364)
        Me.ImpactGrid.TabIndex = 0
        '
        'TabPage12
        '
        Me.TabPage12.Controls.Add(Me.Label3)
        Me.TabPage12.Controls.Add(Me.SingleVal)
        Me.TabPage12.Location = New System.Drawing.Point(4, 22)
        Me.TabPage12.Name = "TabPage12"
        Me.TabPage12.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage12.Size = New System.Drawing.Size(911, 371)
        Me.TabPage12.TabIndex = 1
        Me.TabPage12.Text = "Single value"
        Me.TabPage12.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(22, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(117, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Single value for impact:"
        '
        'SingleVal
        '
        Me.SingleVal.Location = New System.Drawing.Point(145, 23)
        Me.SingleVal.Name = "SingleVal"
        Me.SingleVal.Size = New System.Drawing.Size(49, 20)
        Me.SingleVal.TabIndex = 0
        '
        'TabPage13
        '
        Me.TabPage13.Controls.Add(Me.SplitContainer7)
        Me.TabPage13.Location = New System.Drawing.Point(4, 22)
        Me.TabPage13.Name = "TabPage13"
        Me.TabPage13.Size = New System.Drawing.Size(911, 371)
        Me.TabPage13.TabIndex = 2
        Me.TabPage13.Text = "Risk factor weights and scores"
        Me.TabPage13.UseVisualStyleBackColor = True
        '
        'SplitContainer7
        '
        Me.SplitContainer7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer7.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer7.Name = "SplitContainer7"
        '
        'SplitContainer7.Panel1
        '
        Me.SplitContainer7.Panel1.Controls.Add(Me.ParameterWeightGrid)
        '
        'SplitContainer7.Panel2
        '
        Me.SplitContainer7.Panel2.Controls.Add(Me.ToolStripContainer9)
        Me.SplitContainer7.Size = New System.Drawing.Size(911, 371)
        Me.SplitContainer7.SplitterDistance = 303
        Me.SplitContainer7.TabIndex = 0
        '
        'ParameterWeightGrid
        '
        Me.ParameterWeightGrid.AllowUserToAddRows = False
        Me.ParameterWeightGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ParameterWeightGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ParameterWeightGrid.Location = New System.Drawing.Point(0, 0)
        Me.ParameterWeightGrid.Name = "ParameterWeightGrid"
        Me.ParameterWeightGrid.RowHeadersVisible = False
        Me.ParameterWeightGrid.Size = New System.Drawing.Size(303, 371)
        Me.ParameterWeightGrid.TabIndex = 1
        '
        'ToolStripContainer9
        '
        '
        'ToolStripContainer9.ContentPanel
        '
        Me.ToolStripContainer9.ContentPanel.Controls.Add(Me.SplitContainer8)
        Me.ToolStripContainer9.ContentPanel.Size = New System.Drawing.Size(604, 346)
        Me.ToolStripContainer9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer9.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer9.Name = "ToolStripContainer9"
        Me.ToolStripContainer9.Size = New System.Drawing.Size(604, 371)
        Me.ToolStripContainer9.TabIndex = 2
        Me.ToolStripContainer9.Text = "ToolStripContainer9"
        '
        'ToolStripContainer9.TopToolStripPanel
        '
        Me.ToolStripContainer9.TopToolStripPanel.Controls.Add(Me.ToolStrip10)
        '
        'SplitContainer8
        '
        Me.SplitContainer8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer8.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer8.Name = "SplitContainer8"
        '
        'SplitContainer8.Panel1
        '
        Me.SplitContainer8.Panel1.Controls.Add(Me.ClassScoreGrid)
        '
        'SplitContainer8.Panel2
        '
        Me.SplitContainer8.Panel2.Controls.Add(Me.RichTextBox1)
        Me.SplitContainer8.Size = New System.Drawing.Size(604, 346)
        Me.SplitContainer8.SplitterDistance = 282
        Me.SplitContainer8.TabIndex = 2
        '
        'ClassScoreGrid
        '
        Me.ClassScoreGrid.AllowUserToAddRows = False
        Me.ClassScoreGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ClassScoreGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ClassScoreGrid.Location = New System.Drawing.Point(0, 0)
        Me.ClassScoreGrid.Name = "ClassScoreGrid"
        Me.ClassScoreGrid.RowHeadersVisible = False
        Me.ClassScoreGrid.Size = New System.Drawing.Size(282, 346)
        Me.ClassScoreGrid.TabIndex = 1
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox1.Location = New System.Drawing.Point(0, 0)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(318, 346)
        Me.RichTextBox1.TabIndex = 0
        Me.RichTextBox1.Text = ""
        '
        'ToolStrip10
        '
        Me.ToolStrip10.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip10.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton20})
        Me.ToolStrip10.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip10.Name = "ToolStrip10"
        Me.ToolStrip10.Size = New System.Drawing.Size(35, 25)
        Me.ToolStrip10.TabIndex = 0
        '
        'ToolStripButton20
        '
        Me.ToolStripButton20.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton20.Image = CType(resources.GetObject("ToolStripButton20.Image"), System.Drawing.Image)
        Me.ToolStripButton20.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton20.Name = "ToolStripButton20"
        Me.ToolStripButton20.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton20.Text = "ToolStripButton20"
        Me.ToolStripButton20.ToolTipText = "Save"
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.RichTextBox2)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.CalibrateGrid)
        Me.SplitContainer3.Size = New System.Drawing.Size(919, 128)
        Me.SplitContainer3.SplitterDistance = 433
        Me.SplitContainer3.TabIndex = 0
        '
        'RichTextBox2
        '
        Me.RichTextBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox2.Location = New System.Drawing.Point(0, 0)
        Me.RichTextBox2.Name = "RichTextBox2"
        Me.RichTextBox2.Size = New System.Drawing.Size(433, 128)
        Me.RichTextBox2.TabIndex = 0
        Me.RichTextBox2.Text = ""
        '
        'CalibrateGrid
        '
        Me.CalibrateGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.CalibrateGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CalibrateGrid.Location = New System.Drawing.Point(0, 0)
        Me.CalibrateGrid.Name = "CalibrateGrid"
        Me.CalibrateGrid.Size = New System.Drawing.Size(482, 128)
        Me.CalibrateGrid.TabIndex = 0
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 528)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(919, 22)
        Me.StatusStrip1.TabIndex = 0
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(109, 17)
        Me.ToolStripStatusLabel1.Text = "No impact selected"
        '
        'ToolStrip8
        '
        Me.ToolStrip8.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip8.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripComboBox10, Me.ToolStripButton9, Me.ToolStripButton13, Me.ToolStripSeparator8, Me.ToolStripButton11, Me.ToolStripButton19, Me.ToolStripButton12, Me.ToolStripComboBox13, Me.ToolStripButton21, Me.ToolStripLabel2, Me.CFCWeight})
        Me.ToolStrip8.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip8.Name = "ToolStrip8"
        Me.ToolStrip8.Size = New System.Drawing.Size(866, 25)
        Me.ToolStrip8.TabIndex = 1
        '
        'ToolStripComboBox10
        '
        Me.ToolStripComboBox10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox10.Name = "ToolStripComboBox10"
        Me.ToolStripComboBox10.Size = New System.Drawing.Size(200, 25)
        Me.ToolStripComboBox10.Sorted = True
        '
        'ToolStripButton9
        '
        Me.ToolStripButton9.Image = CType(resources.GetObject("ToolStripButton9.Image"), System.Drawing.Image)
        Me.ToolStripButton9.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton9.Name = "ToolStripButton9"
        Me.ToolStripButton9.Size = New System.Drawing.Size(49, 22)
        Me.ToolStripButton9.Text = "Add"
        '
        'ToolStripButton13
        '
        Me.ToolStripButton13.Image = CType(resources.GetObject("ToolStripButton13.Image"), System.Drawing.Image)
        Me.ToolStripButton13.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton13.Name = "ToolStripButton13"
        Me.ToolStripButton13.Size = New System.Drawing.Size(60, 22)
        Me.ToolStripButton13.Text = "Delete"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton11
        '
        Me.ToolStripButton11.Image = CType(resources.GetObject("ToolStripButton11.Image"), System.Drawing.Image)
        Me.ToolStripButton11.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton11.Name = "ToolStripButton11"
        Me.ToolStripButton11.Size = New System.Drawing.Size(89, 22)
        Me.ToolStripButton11.Text = "Excel Export"
        '
        'ToolStripButton19
        '
        Me.ToolStripButton19.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton19.Image = CType(resources.GetObject("ToolStripButton19.Image"), System.Drawing.Image)
        Me.ToolStripButton19.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton19.Name = "ToolStripButton19"
        Me.ToolStripButton19.Size = New System.Drawing.Size(71, 22)
        Me.ToolStripButton19.Text = "Add names"
        '
        'ToolStripButton12
        '
        Me.ToolStripButton12.Image = CType(resources.GetObject("ToolStripButton12.Image"), System.Drawing.Image)
        Me.ToolStripButton12.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton12.Name = "ToolStripButton12"
        Me.ToolStripButton12.Size = New System.Drawing.Size(92, 22)
        Me.ToolStripButton12.Text = "Excel Import"
        '
        'ToolStripComboBox13
        '
        Me.ToolStripComboBox13.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox13.Name = "ToolStripComboBox13"
        Me.ToolStripComboBox13.Size = New System.Drawing.Size(121, 25)
        '
        'ToolStripButton21
        '
        Me.ToolStripButton21.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton21.Enabled = False
        Me.ToolStripButton21.Image = CType(resources.GetObject("ToolStripButton21.Image"), System.Drawing.Image)
        Me.ToolStripButton21.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton21.Name = "ToolStripButton21"
        Me.ToolStripButton21.Size = New System.Drawing.Size(58, 22)
        Me.ToolStripButton21.Text = "Apply RF"
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(73, 22)
        Me.ToolStripLabel2.Text = "CFC Weight:"
        '
        'CFCWeight
        '
        Me.CFCWeight.Name = "CFCWeight"
        Me.CFCWeight.Size = New System.Drawing.Size(50, 23)
        ' Mono lays a ToolStripTextBox out as wide as its text (0 while empty) whatever its Size: a minimum width keeps it in view
        Me.CFCWeight.TextBox.MinimumSize = New System.Drawing.Size(50, 0)
        '
        'ToolStrip7
        '
        Me.ToolStrip7.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip7.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripComboBox8, Me.ToolStripComboBox11, Me.ToolStripComboBox9, Me.ToolStripButton7, Me.ToolStripSeparator7, Me.ToolStripButton8, Me.ToolStripButton10, Me.ToolStripButton16, Me.ToolStripButton17})
        Me.ToolStrip7.Location = New System.Drawing.Point(869, 0)
        Me.ToolStrip7.Name = "ToolStrip7"
        Me.ToolStrip7.Size = New System.Drawing.Size(50, 27)
        Me.ToolStrip7.TabIndex = 0
        '
        'ToolStripComboBox8
        '
        Me.ToolStripComboBox8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox8.Name = "ToolStripComboBox8"
        Me.ToolStripComboBox8.Size = New System.Drawing.Size(200, 23)
        Me.ToolStripComboBox8.Sorted = True
        '
        'ToolStripComboBox11
        '
        Me.ToolStripComboBox11.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox11.Name = "ToolStripComboBox11"
        Me.ToolStripComboBox11.Size = New System.Drawing.Size(121, 23)
        '
        'ToolStripComboBox9
        '
        Me.ToolStripComboBox9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox9.Name = "ToolStripComboBox9"
        Me.ToolStripComboBox9.Size = New System.Drawing.Size(252, 23)
        '
        'ToolStripButton7
        '
        Me.ToolStripButton7.Image = CType(resources.GetObject("ToolStripButton7.Image"), System.Drawing.Image)
        Me.ToolStripButton7.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton7.Name = "ToolStripButton7"
        Me.ToolStripButton7.Size = New System.Drawing.Size(102, 20)
        Me.ToolStripButton7.Text = "Impact Search"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton8
        '
        Me.ToolStripButton8.Image = CType(resources.GetObject("ToolStripButton8.Image"), System.Drawing.Image)
        Me.ToolStripButton8.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton8.Name = "ToolStripButton8"
        Me.ToolStripButton8.Size = New System.Drawing.Size(51, 20)
        Me.ToolStripButton8.Text = "Save"
        '
        'ToolStripButton10
        '
        Me.ToolStripButton10.Image = CType(resources.GetObject("ToolStripButton10.Image"), System.Drawing.Image)
        Me.ToolStripButton10.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton10.Name = "ToolStripButton10"
        Me.ToolStripButton10.Size = New System.Drawing.Size(60, 20)
        Me.ToolStripButton10.Text = "Delete"
        '
        'ToolStripButton16
        '
        Me.ToolStripButton16.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton16.Image = CType(resources.GetObject("ToolStripButton16.Image"), System.Drawing.Image)
        Me.ToolStripButton16.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton16.Name = "ToolStripButton16"
        Me.ToolStripButton16.Size = New System.Drawing.Size(23, 20)
        Me.ToolStripButton16.Text = "ToolStripButton16"
        Me.ToolStripButton16.ToolTipText = "Copy data"
        '
        'ToolStripButton17
        '
        Me.ToolStripButton17.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton17.Image = CType(resources.GetObject("ToolStripButton17.Image"), System.Drawing.Image)
        Me.ToolStripButton17.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton17.Name = "ToolStripButton17"
        Me.ToolStripButton17.Size = New System.Drawing.Size(23, 20)
        Me.ToolStripButton17.Text = "ToolStripButton17"
        Me.ToolStripButton17.ToolTipText = "Paste data"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.ToolStripContainer3)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(925, 583)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Rules - Species"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'ToolStripContainer3
        '
        Me.ToolStripContainer3.BottomToolStripPanelVisible = False
        '
        'ToolStripContainer3.ContentPanel
        '
        Me.ToolStripContainer3.ContentPanel.Controls.Add(Me.Species_Grid)
        Me.ToolStripContainer3.ContentPanel.Size = New System.Drawing.Size(919, 552)
        Me.ToolStripContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer3.LeftToolStripPanelVisible = False
        Me.ToolStripContainer3.Location = New System.Drawing.Point(3, 3)
        Me.ToolStripContainer3.Name = "ToolStripContainer3"
        Me.ToolStripContainer3.RightToolStripPanelVisible = False
        Me.ToolStripContainer3.Size = New System.Drawing.Size(919, 577)
        Me.ToolStripContainer3.TabIndex = 0
        Me.ToolStripContainer3.Text = "ToolStripContainer3"
        '
        'ToolStripContainer3.TopToolStripPanel
        '
        Me.ToolStripContainer3.TopToolStripPanel.Controls.Add(Me.ToolStrip3)
        '
        'Species_Grid
        '
        Me.Species_Grid.AllowUserToAddRows = False
        Me.Species_Grid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Species_Grid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Species_Grid.Location = New System.Drawing.Point(0, 0)
        Me.Species_Grid.Name = "Species_Grid"
        Me.Species_Grid.Size = New System.Drawing.Size(919, 552)
        Me.Species_Grid.TabIndex = 0
        '
        'ToolStrip3
        '
        Me.ToolStrip3.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripComboBox2, Me.ToolStripComboBox3, Me.ToolStripComboBox12, Me.ToolStripSeparator3, Me.ToolStripTextBox1, Me.ToolStripButton14, Me.ToolStripLabel1, Me.ToolStripTextBox2, Me.ToolStripSeparator9, Me.ToolStripButton4, Me.ToolStripButton32})
        Me.ToolStrip3.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.Size = New System.Drawing.Size(882, 25)
        Me.ToolStrip3.TabIndex = 0
        '
        'ToolStripComboBox2
        '
        Me.ToolStripComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox2.Name = "ToolStripComboBox2"
        Me.ToolStripComboBox2.Size = New System.Drawing.Size(150, 25)
        '
        'ToolStripComboBox3
        '
        Me.ToolStripComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox3.Name = "ToolStripComboBox3"
        Me.ToolStripComboBox3.Size = New System.Drawing.Size(252, 25)
        '
        'ToolStripComboBox12
        '
        Me.ToolStripComboBox12.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox12.Name = "ToolStripComboBox12"
        Me.ToolStripComboBox12.Size = New System.Drawing.Size(127, 25)
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripTextBox1
        '
        Me.ToolStripTextBox1.Name = "ToolStripTextBox1"
        Me.ToolStripTextBox1.Size = New System.Drawing.Size(100, 25)
        ' Mono lays a ToolStripTextBox out as wide as its text (0 while empty) whatever its Size: a minimum width keeps it in view
        Me.ToolStripTextBox1.TextBox.MinimumSize = New System.Drawing.Size(100, 0)
        '
        'ToolStripButton14
        '
        Me.ToolStripButton14.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton14.Image = CType(resources.GetObject("ToolStripButton14.Image"), System.Drawing.Image)
        Me.ToolStripButton14.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton14.Name = "ToolStripButton14"
        Me.ToolStripButton14.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton14.Text = "ToolStripButton14"
        Me.ToolStripButton14.ToolTipText = "Add Group"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(72, 22)
        Me.ToolStripLabel1.Text = "Min species:"
        '
        'ToolStripTextBox2
        '
        Me.ToolStripTextBox2.Name = "ToolStripTextBox2"
        Me.ToolStripTextBox2.Size = New System.Drawing.Size(50, 25)
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ToolStripButton4.Image = CType(resources.GetObject("ToolStripButton4.Image"), System.Drawing.Image)
        Me.ToolStripButton4.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Size = New System.Drawing.Size(51, 22)
        Me.ToolStripButton4.Text = "Save"
        '
        'ToolStripButton32
        '
        Me.ToolStripButton32.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton32.Image = CType(resources.GetObject("ToolStripButton32.Image"), System.Drawing.Image)
        Me.ToolStripButton32.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton32.Name = "ToolStripButton32"
        Me.ToolStripButton32.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton32.Text = "Hide unselected species"
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.ToolStripContainer4)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(925, 583)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Rules - Dimensions"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'ToolStripContainer4
        '
        Me.ToolStripContainer4.BottomToolStripPanelVisible = False
        '
        'ToolStripContainer4.ContentPanel
        '
        Me.ToolStripContainer4.ContentPanel.Controls.Add(Me.Dimensions_Grid)
        Me.ToolStripContainer4.ContentPanel.Size = New System.Drawing.Size(919, 552)
        Me.ToolStripContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer4.LeftToolStripPanelVisible = False
        Me.ToolStripContainer4.Location = New System.Drawing.Point(3, 3)
        Me.ToolStripContainer4.Name = "ToolStripContainer4"
        Me.ToolStripContainer4.RightToolStripPanelVisible = False
        Me.ToolStripContainer4.Size = New System.Drawing.Size(919, 577)
        Me.ToolStripContainer4.TabIndex = 0
        Me.ToolStripContainer4.Text = "ToolStripContainer4"
        '
        'ToolStripContainer4.TopToolStripPanel
        '
        Me.ToolStripContainer4.TopToolStripPanel.Controls.Add(Me.ToolStrip4)
        '
        'Dimensions_Grid
        '
        Me.Dimensions_Grid.AllowUserToAddRows = False
        Me.Dimensions_Grid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Dimensions_Grid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Dimensions_Grid.Location = New System.Drawing.Point(0, 0)
        Me.Dimensions_Grid.Name = "Dimensions_Grid"
        Me.Dimensions_Grid.Size = New System.Drawing.Size(919, 552)
        Me.Dimensions_Grid.TabIndex = 0
        '
        'ToolStrip4
        '
        Me.ToolStrip4.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripComboBox4, Me.ToolStripSeparator4, Me.ToolStripButton3, Me.ToolStripSeparator5, Me.ToolStripButton5, Me.ToolStripSeparator11, Me.ToolStripButton24, Me.ToolStripComboBox15})
        Me.ToolStrip4.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip4.Name = "ToolStrip4"
        Me.ToolStrip4.Size = New System.Drawing.Size(548, 25)
        Me.ToolStrip4.TabIndex = 1
        '
        'ToolStripComboBox4
        '
        Me.ToolStripComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox4.Name = "ToolStripComboBox4"
        Me.ToolStripComboBox4.Size = New System.Drawing.Size(150, 25)
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ToolStripButton3.Image = CType(resources.GetObject("ToolStripButton3.Image"), System.Drawing.Image)
        Me.ToolStripButton3.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(51, 22)
        Me.ToolStripButton3.Text = "Save"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton5.Image = CType(resources.GetObject("ToolStripButton5.Image"), System.Drawing.Image)
        Me.ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.Size = New System.Drawing.Size(94, 22)
        Me.ToolStripButton5.Text = "Default (Art. 45)"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton24
        '
        Me.ToolStripButton24.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton24.Image = CType(resources.GetObject("ToolStripButton24.Image"), System.Drawing.Image)
        Me.ToolStripButton24.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton24.Name = "ToolStripButton24"
        Me.ToolStripButton24.Size = New System.Drawing.Size(98, 22)
        Me.ToolStripButton24.Text = "Edit Buffer Strips"
        '
        'ToolStripComboBox15
        '
        Me.ToolStripComboBox15.Name = "ToolStripComboBox15"
        Me.ToolStripComboBox15.Size = New System.Drawing.Size(121, 25)
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.ToolStripContainer5)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(925, 583)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "Rules - Other"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'ToolStripContainer5
        '
        Me.ToolStripContainer5.BottomToolStripPanelVisible = False
        '
        'ToolStripContainer5.ContentPanel
        '
        Me.ToolStripContainer5.ContentPanel.Controls.Add(Me.Other_Grid)
        Me.ToolStripContainer5.ContentPanel.Size = New System.Drawing.Size(919, 552)
        Me.ToolStripContainer5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer5.LeftToolStripPanelVisible = False
        Me.ToolStripContainer5.Location = New System.Drawing.Point(3, 3)
        Me.ToolStripContainer5.Name = "ToolStripContainer5"
        Me.ToolStripContainer5.RightToolStripPanelVisible = False
        Me.ToolStripContainer5.Size = New System.Drawing.Size(919, 577)
        Me.ToolStripContainer5.TabIndex = 0
        Me.ToolStripContainer5.Text = "ToolStripContainer5"
        '
        'ToolStripContainer5.TopToolStripPanel
        '
        Me.ToolStripContainer5.TopToolStripPanel.Controls.Add(Me.ToolStrip5)
        '
        'Other_Grid
        '
        Me.Other_Grid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Other_Grid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Other_Grid.Location = New System.Drawing.Point(0, 0)
        Me.Other_Grid.Name = "Other_Grid"
        Me.Other_Grid.Size = New System.Drawing.Size(919, 552)
        Me.Other_Grid.TabIndex = 0
        '
        'ToolStrip5
        '
        Me.ToolStrip5.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip5.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripComboBox5, Me.ToolStripComboBox6, Me.ToolStripSeparator6, Me.ToolStripButton6})
        Me.ToolStrip5.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip5.Name = "ToolStrip5"
        Me.ToolStrip5.Size = New System.Drawing.Size(475, 25)
        Me.ToolStrip5.TabIndex = 1
        '
        'ToolStripComboBox5
        '
        Me.ToolStripComboBox5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox5.Name = "ToolStripComboBox5"
        Me.ToolStripComboBox5.Size = New System.Drawing.Size(150, 25)
        '
        'ToolStripComboBox6
        '
        Me.ToolStripComboBox6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox6.Name = "ToolStripComboBox6"
        Me.ToolStripComboBox6.Size = New System.Drawing.Size(252, 25)
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ToolStripButton6.Image = CType(resources.GetObject("ToolStripButton6.Image"), System.Drawing.Image)
        Me.ToolStripButton6.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton6.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton6.Name = "ToolStripButton6"
        Me.ToolStripButton6.Size = New System.Drawing.Size(51, 22)
        Me.ToolStripButton6.Text = "Save"
        '
        'TabPage9
        '
        Me.TabPage9.Controls.Add(Me.ToolStripContainer8)
        Me.TabPage9.Location = New System.Drawing.Point(4, 22)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Size = New System.Drawing.Size(925, 583)
        Me.TabPage9.TabIndex = 8
        Me.TabPage9.Text = "Element-Features"
        Me.TabPage9.UseVisualStyleBackColor = True
        '
        'ToolStripContainer8
        '
        Me.ToolStripContainer8.BottomToolStripPanelVisible = False
        '
        'ToolStripContainer8.ContentPanel
        '
        Me.ToolStripContainer8.ContentPanel.Controls.Add(Me.SplitContainer4)
        Me.ToolStripContainer8.ContentPanel.Size = New System.Drawing.Size(925, 558)
        Me.ToolStripContainer8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer8.LeftToolStripPanelVisible = False
        Me.ToolStripContainer8.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer8.Name = "ToolStripContainer8"
        Me.ToolStripContainer8.RightToolStripPanelVisible = False
        Me.ToolStripContainer8.Size = New System.Drawing.Size(925, 583)
        Me.ToolStripContainer8.TabIndex = 0
        Me.ToolStripContainer8.Text = "ToolStripContainer8"
        '
        'ToolStripContainer8.TopToolStripPanel
        '
        Me.ToolStripContainer8.TopToolStripPanel.Controls.Add(Me.ToolStrip9)
        '
        'SplitContainer4
        '
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer4.Name = "SplitContainer4"
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.ListBox3)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.SplitContainer5)
        Me.SplitContainer4.Size = New System.Drawing.Size(925, 558)
        Me.SplitContainer4.SplitterDistance = 251
        Me.SplitContainer4.TabIndex = 8
        '
        'ListBox3
        '
        Me.ListBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBox3.FormattingEnabled = True
        Me.ListBox3.ItemHeight = 16
        Me.ListBox3.Location = New System.Drawing.Point(0, 0)
        Me.ListBox3.Name = "ListBox3"
        Me.ListBox3.Size = New System.Drawing.Size(251, 558)
        Me.ListBox3.TabIndex = 0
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
        Me.SplitContainer5.Panel1.Controls.Add(Me.Label16)
        Me.SplitContainer5.Panel1.Controls.Add(Me.CheckedListBox2)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Button12)
        Me.SplitContainer5.Panel1.Controls.Add(Me.CheckedListBox1)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Button9)
        Me.SplitContainer5.Panel1.Controls.Add(Me.ListBox4)
        Me.SplitContainer5.Panel1.Controls.Add(Me.ListBox5)
        '
        'SplitContainer5.Panel2
        '
        Me.SplitContainer5.Panel2.Controls.Add(Me.FeatureDimensionsGrid)
        Me.SplitContainer5.Size = New System.Drawing.Size(670, 558)
        Me.SplitContainer5.SplitterDistance = 368
        Me.SplitContainer5.TabIndex = 0
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(484, 353)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(152, 27)
        Me.Label16.TabIndex = 8
        Me.Label16.Text = "Note: second checklist is whether feature is required."
        '
        'CheckedListBox2
        '
        Me.CheckedListBox2.Dock = System.Windows.Forms.DockStyle.Left
        Me.CheckedListBox2.FormattingEnabled = True
        Me.CheckedListBox2.Location = New System.Drawing.Point(239, 0)
        Me.CheckedListBox2.Name = "CheckedListBox2"
        Me.CheckedListBox2.Size = New System.Drawing.Size(239, 368)
        Me.CheckedListBox2.TabIndex = 7
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(543, 290)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(121, 31)
        Me.Button12.TabIndex = 6
        Me.Button12.Text = "Save dimension rules"
        Me.Button12.UseVisualStyleBackColor = True
        '
        'CheckedListBox1
        '
        Me.CheckedListBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.CheckedListBox1.FormattingEnabled = True
        Me.CheckedListBox1.Location = New System.Drawing.Point(0, 0)
        Me.CheckedListBox1.Name = "CheckedListBox1"
        Me.CheckedListBox1.Size = New System.Drawing.Size(239, 368)
        Me.CheckedListBox1.TabIndex = 1
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(543, 242)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(121, 31)
        Me.Button9.TabIndex = 5
        Me.Button9.Text = "Save dimensions"
        Me.Button9.UseVisualStyleBackColor = True
        '
        'ListBox4
        '
        Me.ListBox4.FormattingEnabled = True
        Me.ListBox4.Location = New System.Drawing.Point(543, 0)
        Me.ListBox4.Name = "ListBox4"
        Me.ListBox4.Size = New System.Drawing.Size(121, 108)
        Me.ListBox4.TabIndex = 3
        '
        'ListBox5
        '
        Me.ListBox5.FormattingEnabled = True
        Me.ListBox5.Location = New System.Drawing.Point(543, 114)
        Me.ListBox5.Name = "ListBox5"
        Me.ListBox5.Size = New System.Drawing.Size(121, 95)
        Me.ListBox5.TabIndex = 4
        '
        'FeatureDimensionsGrid
        '
        Me.FeatureDimensionsGrid.AllowUserToAddRows = False
        Me.FeatureDimensionsGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.FeatureDimensionsGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FeatureDimensionsGrid.Location = New System.Drawing.Point(0, 0)
        Me.FeatureDimensionsGrid.Name = "FeatureDimensionsGrid"
        Me.FeatureDimensionsGrid.Size = New System.Drawing.Size(670, 186)
        Me.FeatureDimensionsGrid.TabIndex = 7
        '
        'ToolStrip9
        '
        Me.ToolStrip9.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip9.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripComboBox14, Me.ToolStripSeparator10, Me.ToolStripButton18, Me.ToolStripButton33})
        Me.ToolStrip9.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip9.Name = "ToolStrip9"
        Me.ToolStrip9.Size = New System.Drawing.Size(352, 25)
        Me.ToolStrip9.TabIndex = 1
        '
        'ToolStripComboBox14
        '
        Me.ToolStripComboBox14.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox14.Name = "ToolStripComboBox14"
        Me.ToolStripComboBox14.Size = New System.Drawing.Size(150, 25)
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton18
        '
        Me.ToolStripButton18.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ToolStripButton18.Image = CType(resources.GetObject("ToolStripButton18.Image"), System.Drawing.Image)
        Me.ToolStripButton18.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton18.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton18.Name = "ToolStripButton18"
        Me.ToolStripButton18.Size = New System.Drawing.Size(51, 22)
        Me.ToolStripButton18.Text = "Save"
        '
        'ToolStripButton33
        '
        Me.ToolStripButton33.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton33.Image = CType(resources.GetObject("ToolStripButton33.Image"), System.Drawing.Image)
        Me.ToolStripButton33.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton33.Name = "ToolStripButton33"
        Me.ToolStripButton33.Size = New System.Drawing.Size(131, 22)
        Me.ToolStripButton33.Text = "Purge use Element CW"
        '
        'TabPage10
        '
        Me.TabPage10.Controls.Add(Me.SplitContainer6)
        Me.TabPage10.Location = New System.Drawing.Point(4, 22)
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.Size = New System.Drawing.Size(925, 583)
        Me.TabPage10.TabIndex = 9
        Me.TabPage10.Text = "Rules - Invalid Parameters"
        Me.TabPage10.UseVisualStyleBackColor = True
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
        Me.SplitContainer6.Panel1.Controls.Add(Me.Button14)
        Me.SplitContainer6.Panel1.Controls.Add(Me.Button8)
        Me.SplitContainer6.Panel1.Controls.Add(Me.TextBox10)
        Me.SplitContainer6.Panel1.Controls.Add(Me.ComboBox5)
        Me.SplitContainer6.Panel1.Controls.Add(Me.ComboBox4)
        Me.SplitContainer6.Panel1.Controls.Add(Me.ComboBox3)
        Me.SplitContainer6.Panel1.Controls.Add(Me.ComboBox2)
        Me.SplitContainer6.Panel1.Controls.Add(Me.ComboBox1)
        '
        'SplitContainer6.Panel2
        '
        Me.SplitContainer6.Panel2.Controls.Add(Me.ParamRulesGrid)
        Me.SplitContainer6.Size = New System.Drawing.Size(925, 583)
        Me.SplitContainer6.SplitterDistance = 129
        Me.SplitContainer6.TabIndex = 0
        '
        'Button14
        '
        Me.Button14.Location = New System.Drawing.Point(343, 86)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(74, 29)
        Me.Button14.TabIndex = 7
        Me.Button14.Text = "Add"
        Me.Button14.UseVisualStyleBackColor = True
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(446, 87)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(74, 29)
        Me.Button8.TabIndex = 6
        Me.Button8.Text = "Save"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'TextBox10
        '
        Me.TextBox10.Location = New System.Drawing.Point(17, 39)
        Me.TextBox10.Multiline = True
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(320, 76)
        Me.TextBox10.TabIndex = 5
        '
        'ComboBox5
        '
        Me.ComboBox5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox5.FormattingEnabled = True
        Me.ComboBox5.Location = New System.Drawing.Point(723, 12)
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.Size = New System.Drawing.Size(168, 21)
        Me.ComboBox5.TabIndex = 4
        '
        'ComboBox4
        '
        Me.ComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox4.FormattingEnabled = True
        Me.ComboBox4.Location = New System.Drawing.Point(549, 12)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(168, 21)
        Me.ComboBox4.TabIndex = 3
        '
        'ComboBox3
        '
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox3.FormattingEnabled = True
        Me.ComboBox3.Location = New System.Drawing.Point(375, 12)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(168, 21)
        Me.ComboBox3.TabIndex = 2
        '
        'ComboBox2
        '
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(201, 12)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(168, 21)
        Me.ComboBox2.TabIndex = 1
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(17, 12)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(168, 21)
        Me.ComboBox1.TabIndex = 0
        '
        'ParamRulesGrid
        '
        Me.ParamRulesGrid.AllowUserToAddRows = False
        Me.ParamRulesGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ParamRulesGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ParamRulesGrid.Location = New System.Drawing.Point(0, 0)
        Me.ParamRulesGrid.Name = "ParamRulesGrid"
        Me.ParamRulesGrid.Size = New System.Drawing.Size(925, 450)
        Me.ParamRulesGrid.TabIndex = 0
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.Button26)
        Me.TabPage8.Controls.Add(Me.TextBox5)
        Me.TabPage8.Controls.Add(Me.Button25)
        Me.TabPage8.Controls.Add(Me.Button23)
        Me.TabPage8.Controls.Add(Me.Button22)
        Me.TabPage8.Controls.Add(Me.TeltaFenVersion)
        Me.TabPage8.Controls.Add(Me.Label12)
        Me.TabPage8.Controls.Add(Me.Button21)
        Me.TabPage8.Controls.Add(Me.Button20)
        Me.TabPage8.Controls.Add(Me.Button19)
        Me.TabPage8.Controls.Add(Me.Button16)
        Me.TabPage8.Controls.Add(Me.ImpactVersion)
        Me.TabPage8.Controls.Add(Me.Label11)
        Me.TabPage8.Controls.Add(Me.Label10)
        Me.TabPage8.Controls.Add(Me.SOLVAVOVersion)
        Me.TabPage8.Controls.Add(Me.Button13)
        Me.TabPage8.Controls.Add(Me.Button11)
        Me.TabPage8.Controls.Add(Me.Button18)
        Me.TabPage8.Controls.Add(Me.Button17)
        Me.TabPage8.Controls.Add(Me.Button15)
        Me.TabPage8.Controls.Add(Me.ListBox6)
        Me.TabPage8.Controls.Add(Me.Button7)
        Me.TabPage8.Location = New System.Drawing.Point(4, 22)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Size = New System.Drawing.Size(925, 585)
        Me.TabPage8.TabIndex = 7
        Me.TabPage8.Text = "Pre-processing"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'Button26
        '
        Me.Button26.Enabled = False
        Me.Button26.Location = New System.Drawing.Point(509, 311)
        Me.Button26.Name = "Button26"
        Me.Button26.Size = New System.Drawing.Size(86, 82)
        Me.Button26.TabIndex = 56
        Me.Button26.Text = "Button26"
        Me.Button26.UseVisualStyleBackColor = True
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(409, 285)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(149, 20)
        Me.TextBox5.TabIndex = 55
        '
        'Button25
        '
        Me.Button25.Enabled = False
        Me.Button25.Location = New System.Drawing.Point(409, 311)
        Me.Button25.Name = "Button25"
        Me.Button25.Size = New System.Drawing.Size(93, 85)
        Me.Button25.TabIndex = 54
        Me.Button25.Text = "Button25"
        Me.Button25.UseVisualStyleBackColor = True
        '
        'Button23
        '
        Me.Button23.Location = New System.Drawing.Point(509, 15)
        Me.Button23.Name = "Button23"
        Me.Button23.Size = New System.Drawing.Size(162, 25)
        Me.Button23.TabIndex = 53
        Me.Button23.Text = "Data Items"
        Me.Button23.UseVisualStyleBackColor = True
        '
        'Button22
        '
        Me.Button22.Location = New System.Drawing.Point(472, 214)
        Me.Button22.Name = "Button22"
        Me.Button22.Size = New System.Drawing.Size(51, 20)
        ' Mono draws no caption on a button too low (or narrow) for a line of its wider substitute font: sized to its caption.
        Me.Button22.AutoSize = True
        Me.Button22.TabIndex = 21
        Me.Button22.Text = "Today"
        Me.Button22.UseVisualStyleBackColor = True
        '
        'TeltaFenVersion
        '
        Me.TeltaFenVersion.Location = New System.Drawing.Point(394, 214)
        Me.TeltaFenVersion.Name = "TeltaFenVersion"
        Me.TeltaFenVersion.Size = New System.Drawing.Size(70, 20)
        Me.TeltaFenVersion.TabIndex = 20
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(230, 220)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(168, 13)
        Me.Label12.TabIndex = 19
        Me.Label12.Text = "Database version (TeltaFen data):"
        '
        'Button21
        '
        Me.Button21.Location = New System.Drawing.Point(316, 15)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(187, 25)
        Me.Button21.TabIndex = 18
        Me.Button21.Text = "TeltaFen Feature-Parameters"
        Me.Button21.UseVisualStyleBackColor = True
        '
        'Button20
        '
        Me.Button20.Enabled = False
        Me.Button20.Location = New System.Drawing.Point(162, 113)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(148, 25)
        Me.Button20.TabIndex = 17
        Me.Button20.Text = "SNH-Impacts MaxMin"
        Me.Button20.UseVisualStyleBackColor = True
        '
        'Button19
        '
        Me.Button19.Location = New System.Drawing.Point(472, 188)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(51, 20)
        ' Mono draws no caption on a button too low (or narrow) for a line of its wider substitute font: sized to its caption.
        Me.Button19.AutoSize = True
        Me.Button19.TabIndex = 16
        Me.Button19.Text = "Today"
        Me.Button19.UseVisualStyleBackColor = True
        '
        'Button16
        '
        Me.Button16.Enabled = False
        Me.Button16.Location = New System.Drawing.Point(472, 161)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(51, 20)
        ' Mono draws no caption on a button too low (or narrow) for a line of its wider substitute font: sized to its caption.
        Me.Button16.AutoSize = True
        Me.Button16.TabIndex = 15
        Me.Button16.Text = "Today"
        Me.Button16.UseVisualStyleBackColor = True
        '
        'ImpactVersion
        '
        Me.ImpactVersion.Location = New System.Drawing.Point(394, 188)
        Me.ImpactVersion.Name = "ImpactVersion"
        Me.ImpactVersion.Size = New System.Drawing.Size(70, 20)
        Me.ImpactVersion.TabIndex = 14
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(230, 194)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(158, 13)
        Me.Label11.TabIndex = 13
        Me.Label11.Text = "Database version (Impact data):"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Enabled = False
        Me.Label10.Location = New System.Drawing.Point(230, 169)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(146, 13)
        Me.Label10.TabIndex = 12
        Me.Label10.Text = "Database version (SOLVAVO data):"
        '
        'SOLVAVOVersion
        '
        Me.SOLVAVOVersion.Enabled = False
        Me.SOLVAVOVersion.Location = New System.Drawing.Point(394, 162)
        Me.SOLVAVOVersion.Name = "SOLVAVOVersion"
        Me.SOLVAVOVersion.Size = New System.Drawing.Size(70, 20)
        Me.SOLVAVOVersion.TabIndex = 11
        '
        'Button13
        '
        Me.Button13.Location = New System.Drawing.Point(8, 163)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(170, 25)
        Me.Button13.TabIndex = 10
        Me.Button13.Text = "Prepare DB for release - reports"
        Me.Button13.UseVisualStyleBackColor = True
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(162, 15)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(148, 25)
        Me.Button11.TabIndex = 9
        Me.Button11.Text = "Highest level"
        Me.Button11.UseVisualStyleBackColor = True
        '
        'Button18
        '
        Me.Button18.Location = New System.Drawing.Point(8, 205)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(170, 25)
        Me.Button18.TabIndex = 8
        Me.Button18.Text = "Prepare DB for release - version"
        Me.Button18.UseVisualStyleBackColor = True
        '
        'Button17
        '
        Me.Button17.Location = New System.Drawing.Point(8, 113)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(148, 25)
        Me.Button17.TabIndex = 7
        Me.Button17.Text = "Feature-Impacts MaxMin"
        Me.Button17.UseVisualStyleBackColor = True
        '
        'Button15
        '
        Me.Button15.Location = New System.Drawing.Point(8, 63)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(148, 25)
        Me.Button15.TabIndex = 5
        Me.Button15.Text = "Feature-Impacts"
        Me.Button15.UseVisualStyleBackColor = True
        '
        'ListBox6
        '
        Me.ListBox6.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ListBox6.FormattingEnabled = True
        Me.ListBox6.Location = New System.Drawing.Point(8, 256)
        Me.ListBox6.Name = "ListBox6"
        Me.ListBox6.Size = New System.Drawing.Size(85, 56)
        Me.ListBox6.TabIndex = 3
        Me.ListBox6.Visible = False
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(8, 15)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(148, 25)
        Me.Button7.TabIndex = 0
        Me.Button7.Text = "Feature-Parameters"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'StatusStrip2
        '
        Me.StatusStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3})
        Me.StatusStrip2.Location = New System.Drawing.Point(0, 636)
        Me.StatusStrip2.Name = "StatusStrip2"
        Me.StatusStrip2.Size = New System.Drawing.Size(933, 26)
        Me.StatusStrip2.TabIndex = 1
        Me.StatusStrip2.Text = "StatusStrip2"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(74, 21)
        Me.ToolStripStatusLabel2.Text = "SOLVAVO Year:"
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(177, 21)
        Me.ToolStripStatusLabel3.Text = "ToolStripStatusLabel3"
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.TabControl1)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel6.Location = New System.Drawing.Point(0, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(933, 611)
        Me.Panel6.TabIndex = 2
        '
        'ToolStripContainer11
        '
        '
        'ToolStripContainer11.ContentPanel
        '
        Me.ToolStripContainer11.ContentPanel.Controls.Add(Me.Panel6)
        Me.ToolStripContainer11.ContentPanel.Size = New System.Drawing.Size(933, 611)
        Me.ToolStripContainer11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer11.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer11.Name = "ToolStripContainer11"
        Me.ToolStripContainer11.Size = New System.Drawing.Size(933, 636)
        Me.ToolStripContainer11.TabIndex = 3
        Me.ToolStripContainer11.Text = "ToolStripContainer11"
        '
        'ToolStripContainer11.TopToolStripPanel
        '
        Me.ToolStripContainer11.TopToolStripPanel.Controls.Add(Me.ToolStrip12)
        '
        'ToolStrip12
        '
        Me.ToolStrip12.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip12.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel3, Me.ToolStripComboBox16})
        Me.ToolStrip12.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip12.Name = "ToolStrip12"
        Me.ToolStrip12.Size = New System.Drawing.Size(191, 25)
        Me.ToolStrip12.TabIndex = 0
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(56, 22)
        Me.ToolStripLabel3.Text = "SOLVAVO Year:"
        '
        'ToolStripComboBox16
        '
        Me.ToolStripComboBox16.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox16.Name = "ToolStripComboBox16"
        Me.ToolStripComboBox16.Size = New System.Drawing.Size(121, 25)
        '
        'frmAdmin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(933, 662)
        Me.Controls.Add(Me.ToolStripContainer11)
        Me.Controls.Add(Me.StatusStrip2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmAdmin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SOLVAVO Admin Control Panel"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage15.ResumeLayout(False)
        Me.TabPage15.PerformLayout()
        CType(Me.SOLVAVODataVerGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage1.ResumeLayout(False)
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        CType(Me.Element_MS_Grid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.ToolStripContainer2.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer2.ContentPanel.PerformLayout()
        Me.ToolStripContainer2.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer2.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer2.ResumeLayout(False)
        Me.ToolStripContainer2.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.SplitContainer9.Panel1.ResumeLayout(False)
        Me.SplitContainer9.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer9.ResumeLayout(False)
        Me.ToolStripContainer12.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer12.LeftToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer12.LeftToolStripPanel.PerformLayout()
        Me.ToolStripContainer12.ResumeLayout(False)
        Me.ToolStripContainer12.PerformLayout()
        Me.SplitContainer10.Panel1.ResumeLayout(False)
        Me.SplitContainer10.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer10.ResumeLayout(False)
        Me.ToolStrip13.ResumeLayout(False)
        Me.ToolStrip13.PerformLayout()
        CType(Me.ClassConvert, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TabPage14.ResumeLayout(False)
        Me.ToolStripContainer10.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer10.LeftToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer10.LeftToolStripPanel.PerformLayout()
        Me.ToolStripContainer10.ResumeLayout(False)
        Me.ToolStripContainer10.PerformLayout()
        CType(Me.ParamGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip11.ResumeLayout(False)
        Me.ToolStrip11.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.ToolStripContainer6.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer6.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer6.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer6.ResumeLayout(False)
        Me.ToolStripContainer6.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.Impact_Grid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip6.ResumeLayout(False)
        Me.ToolStrip6.PerformLayout()
        Me.TabPage7.ResumeLayout(False)
        Me.ToolStripContainer7.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer7.ContentPanel.PerformLayout()
        Me.ToolStripContainer7.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer7.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer7.ResumeLayout(False)
        Me.ToolStripContainer7.PerformLayout()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage11.ResumeLayout(False)
        CType(Me.Duplicate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImpactGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage12.ResumeLayout(False)
        Me.TabPage12.PerformLayout()
        Me.TabPage13.ResumeLayout(False)
        Me.SplitContainer7.Panel1.ResumeLayout(False)
        Me.SplitContainer7.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer7.ResumeLayout(False)
        CType(Me.ParameterWeightGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStripContainer9.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer9.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer9.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer9.ResumeLayout(False)
        Me.ToolStripContainer9.PerformLayout()
        Me.SplitContainer8.Panel1.ResumeLayout(False)
        Me.SplitContainer8.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer8.ResumeLayout(False)
        CType(Me.ClassScoreGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip10.ResumeLayout(False)
        Me.ToolStrip10.PerformLayout()
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        CType(Me.CalibrateGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ToolStrip8.ResumeLayout(False)
        Me.ToolStrip8.PerformLayout()
        Me.ToolStrip7.ResumeLayout(False)
        Me.ToolStrip7.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.ToolStripContainer3.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer3.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer3.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer3.ResumeLayout(False)
        Me.ToolStripContainer3.PerformLayout()
        CType(Me.Species_Grid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.ToolStripContainer4.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer4.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer4.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer4.ResumeLayout(False)
        Me.ToolStripContainer4.PerformLayout()
        CType(Me.Dimensions_Grid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip4.ResumeLayout(False)
        Me.ToolStrip4.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.ToolStripContainer5.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer5.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer5.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer5.ResumeLayout(False)
        Me.ToolStripContainer5.PerformLayout()
        CType(Me.Other_Grid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip5.ResumeLayout(False)
        Me.ToolStrip5.PerformLayout()
        Me.TabPage9.ResumeLayout(False)
        Me.ToolStripContainer8.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer8.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer8.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer8.ResumeLayout(False)
        Me.ToolStripContainer8.PerformLayout()
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.ResumeLayout(False)
        Me.SplitContainer5.Panel1.ResumeLayout(False)
        Me.SplitContainer5.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer5.ResumeLayout(False)
        CType(Me.FeatureDimensionsGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip9.ResumeLayout(False)
        Me.ToolStrip9.PerformLayout()
        Me.TabPage10.ResumeLayout(False)
        Me.SplitContainer6.Panel1.ResumeLayout(False)
        Me.SplitContainer6.Panel1.PerformLayout()
        Me.SplitContainer6.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer6.ResumeLayout(False)
        CType(Me.ParamRulesGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage8.ResumeLayout(False)
        Me.TabPage8.PerformLayout()
        Me.StatusStrip2.ResumeLayout(False)
        Me.StatusStrip2.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.ToolStripContainer11.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer11.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer11.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer11.ResumeLayout(False)
        Me.ToolStripContainer11.PerformLayout()
        Me.ToolStrip12.ResumeLayout(False)
        Me.ToolStrip12.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
