' Declares the designer-managed part of the frmAdmin window, a Form subclass holding a tab control
' whose pages carry data grids, tool strips with combo boxes, buttons and separators, list boxes,
' text boxes, labels, and a split container with a tree view. It also declares a few integer and
' boolean fields for form state. Because the class is Partial, these declarations merge with any
' other Partial declarations of frmAdmin into one type, so every member there can use these fields
' directly. The DesignerGenerated attribute marks the class as one the Windows Forms designer
' maintains.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmAdmin
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each control field is Friend WithEvents, so code in the same assembly can reach it. When the
    ''' field is reassigned, any method with a Handles clause naming it is unhooked from the old
    ''' control and hooked to the new one.
    ''' </summary>
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' This is the first of four DataGridView fields, the others being Species_Grid,
    ''' Dimensions_Grid and Other_Grid, each declared next to the tool strip items of its own tab
    ''' page.
    ''' </summary>
    Friend WithEvents Element_MS_Grid As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripComboBox1 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripContainer2 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents ToolStripContainer3 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripComboBox2 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripComboBox3 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Species_Grid As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents ToolStripContainer4 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip4 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripComboBox4 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Dimensions_Grid As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents ToolStripContainer5 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents Other_Grid As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStrip5 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripComboBox5 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripComboBox6 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton6 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripContainer6 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip6 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripComboBox7 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton32 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton33 As System.Windows.Forms.ToolStripButton

    ''' <summary>
    ''' A class-level Dim is Private by default, so these state fields are reachable only inside
    ''' frmAdmin, and an Integer starts at 0 until it is assigned.
    ''' </summary>
    Dim skipflag As Integer
    ''' <summary>
    ''' These three Integer fields share one Dim statement, and each starts at 0, so reading one
    ''' before any assignment gives 0 rather than an error.
    ''' </summary>
    Dim copied_impact As Integer, copied_FID As Integer, copied_TID As Integer
    ''' <summary>
    ''' A Boolean field starts as False when the form is constructed.
    ''' </summary>
    Dim buffer_edit As Boolean
    Dim IcalcType As Integer
End Class
