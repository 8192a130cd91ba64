' Declares the controls and shared state of a Windows Forms window that pairs a TreeView with
' several DataGridView grids, set inside split containers, tab pages, menus, toolbars and a status
' strip. Each control is a Friend WithEvents field, so any method in the class can handle its
' events through a Handles clause, and the handler rebinds when the field is reassigned. After the
' controls come plain Boolean and Integer fields that hold drag, selection, copy, save, tab and
' batch state between event handlers. None is initialised here, so each Boolean starts False and
' each Integer starts 0 when the form is created.
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Drawing.Color
Imports System.Math
Imports System.Environment
Imports System.Windows.Forms.VisualStyles
Imports System.Data.SqlClient
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmLandManager
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Friend scope lets other code in the same assembly, such as other forms, reach these controls
    ''' directly, while WithEvents ties handlers to whichever object the field holds at the time.
    ''' </summary>
    Friend WithEvents TreeNodeImageList As System.Windows.Forms.ImageList
    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintPreviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolBarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FoldersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents TreeView As System.Windows.Forms.TreeView
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Private and without WithEvents because the class handles no events from it; the container
    ''' disposes the components added to it when it is itself disposed.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' DGV_Single, DGV_Group and DGV_Group_copied are three separate DataGridView fields, so each
    ''' grid keeps its own rows, selection and event handlers.
    ''' </summary>
    Friend WithEvents DGV_Single As System.Windows.Forms.DataGridView
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents NewGroupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents NewLandToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents NewGroupToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewLandToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TreeViewKeyLabel As System.Windows.Forms.Label
    Friend WithEvents DGV_Group As System.Windows.Forms.DataGridView
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    ''' <summary>
    ''' Declared with the same type as DGV_Group, but it is an independent control, and nothing here
    ''' links its rows to that grid.
    ''' </summary>
    Friend WithEvents DGV_Group_copied As System.Windows.Forms.DataGridView
    Friend WithEvents AllSelect As System.Windows.Forms.Label
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripComboBox2 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Flags As System.Windows.Forms.ImageList
    Friend WithEvents ToolStripContainer2 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStripContainer3 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton6 As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' Despite its menu-item name, this is a ToolStripSeparator, which draws a divider line and has
    ''' no Click event to handle; the same holds for ToolStripMenuItem2, 3, 4, 5 and 6.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CopyFeatureToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteFeatureToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CopyFeatureToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteFeatureToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ForceSave As System.Windows.Forms.Button
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripComboBox1 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents BySOLVAVOElementToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents WebBrowser1 As StandIns.WebBrowserStandIn
    Friend WithEvents InformationPanelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VerticalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HorizontalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AutomaticToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' ImpactGrid and ImpactGridSum are separate grids, so a total shown in the second changes only
    ''' when code writes it there.
    ''' </summary>
    Friend WithEvents ImpactGridSum As System.Windows.Forms.DataGridView
    Friend WithEvents ImpactGrid As System.Windows.Forms.DataGridView
    Friend WithEvents SingleGroupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' TopGrid, SectionGrid, DivisionGrid, GroupGrid and ClassGrid are five independent
    ''' DataGridView fields, each with its own events and selection.
    ''' </summary>
    Friend WithEvents TopGrid As System.Windows.Forms.DataGridView
    Friend WithEvents SectionGrid As System.Windows.Forms.DataGridView
    Friend WithEvents DivisionGrid As System.Windows.Forms.DataGridView
    Friend WithEvents GroupGrid As System.Windows.Forms.DataGridView
    Friend WithEvents ClassGrid As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStripButton7 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents WebBrowser2 As StandIns.WebBrowserStandIn
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents IHGrid As System.Windows.Forms.DataGridView
    ''' <summary>
    ''' A ToolStripStatusLabel, so whatever it shows is its Text or Image, set by code at run time.
    ''' </summary>
    Friend WithEvents MSIDFlag As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripButton8 As System.Windows.Forms.ToolStripButton
    Friend WithEvents RecentFilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' File1 through File10 are ten separately declared items, so each needs its own handler or a
    ''' shared Handles list naming all ten.
    ''' </summary>
    Friend WithEvents File1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents File2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents File3ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents File4ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents File5ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents File6ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents File7ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents File8ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents File9ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents File10ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton9 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripComboBox3 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' A ToolStripProgressBar keeps Value between Minimum and Maximum and throws if code assigns a
    ''' value outside that range.
    ''' </summary>
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ByExistingNewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WebBrowser3 As StandIns.WebBrowserStandIn
    Friend WithEvents WholeFarmParametersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton15 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripStatusLabel12 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripButton16 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton17 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel6 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator

    ''' <summary>
    ''' Two independent Booleans, both False at start; nothing in their declaration stops both from
    ''' being True at once, so only assignments elsewhere keep them exclusive.
    ''' </summary>
    Public grid_drag As Boolean, tree_drag As Boolean ' Is the Drag done on Tree or grid?
    Public DGV_Group_MSelect As Boolean ' Has the select all been selected?
    Public AllowDrag As Boolean ' Is it allowed to drag in the grid?
    ''' <summary>
    ''' Public Boolean that starts False, so any display step it gates runs until some code sets it
    ''' to True.
    ''' </summary>
    Public skip_land_display As Boolean
    ''' <summary>
    ''' Private Integer that starts at 0, so only code inside this class can change it.
    ''' </summary>
    Private skipflag As Integer
    ''' <summary>
    ''' Two Public Integers that both start at 0, so a check for a copied item cannot tell 0 as a
    ''' real id from 0 as never set.
    ''' </summary>
    Public copy_feature_flag As Integer, LID_copied As Integer
    ''' <summary>
    ''' Three Public Integers that start at 0; being Public, other forms in the program can read or
    ''' overwrite them directly.
    ''' </summary>
    Public last_GID As Integer, last_LID As Integer, edit_tree As Integer
    ''' <summary>
    ''' Starts at 0 when the form is created, which is the same value the note on this line gives
    ''' for cancelling a close.
    ''' </summary>
    Public saveflag As Integer ' Used in the save flag management - if 0 then cancel close
    ''' <summary>
    ''' Private Integer that starts at 0 and is kept between events for as long as the form instance
    ''' lives.
    ''' </summary>
    Private tab_skip As Integer ' is there any tab skipping?


    ' Variable for batch processing
    Private batch_flag As Boolean
    ''' <summary>
    ''' Private Boolean that starts False, so only this class's code can turn overwriting on for a
    ''' batch.
    ''' </summary>
    Private batch_overwrite As Boolean
    ''' <summary>
    ''' Starts False; a running loop sees it only if it reads the field again while working, since
    ''' nothing here signals the loop.
    ''' </summary>
    Private STOP_Batch As Boolean
    ''' <summary>
    ''' Starts False; it holds its value between events, so it stays True after a batch ends unless
    ''' code resets it.
    ''' </summary>
    Private Batch_Running As Boolean
End Class
