' Builds the admin window: the load handler sizes it to the screen, fills the form's combo boxes,
' list boxes and grids through shared helper routines, and then restores the tab that was open
' last. skipflag is held at 1 while the controls are filled and is set back to 0 before the saved
' tab is selected. The grid routines each open the database at efadb through DAO, read one table,
' copy its rows into a DataGridView and close the database. ES_Grid shows one level of a
' four-level Section, Division, Group and Class hierarchy for one of three prefixes, read from a
' single "List" table. ES_Grid_old reads a separate table per level and fills only the ID and name
' columns.
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Data.OleDb

Partial Public Class frmAdmin
    Inherits System.Windows.Forms.Form

    Private Sub frmAdmin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Stays 1 until every control below has been filled, and is reset just before the last tab
        ' is restored.
        skipflag = 1
        'Admin will be used as a resizable window
        Me.Width = Screen.PrimaryScreen.Bounds.Width - 120
        ' Leaves a 60-pixel margin on each side; for example, a 1920x1080 screen gives an 1800x960
        ' form placed at (60,60).
        Me.Height = Screen.PrimaryScreen.Bounds.Height - 120
        Me.Location = New Point(60, 60)
        ' Division gives a Double, which is rounded when it is assigned to the Integer
        ' SplitterDistance; a height of 601 gives 300.5, and banker's rounding makes that 300.
        Dim list_height = SplitContainer4.Height / 2
        SplitContainer5.SplitterDistance = list_height
        'Set size and position
        ToolStrip7.Location = New Point(5, 0)
        ' Stacks the second toolstrip 30 pixels below the first.
        ToolStrip8.Location = New Point(5, 30)
        'Set up Combo-changing toolstrip
        MS_toolstrip_list(ToolStripComboBox1, 2, True)
        'Set up Combo-changing toolstrip on Map Tab
        Set_EMS_Grid()
        ' This needs MS_toolstrip_list to have selected an item, or SelectedItem is Nothing. Its s
        ' value is the mineral system that the SOLVAVO lists below are filtered by.
        Dim si = CType(ToolStripComboBox1.SelectedItem, ItemData).s
        load_MS_Element(si)
        'Parameter list
        parameter_list(ListBox1, "")
        parameter_list_Toolstrip(ToolStripComboBox10, 1)
        parameter_list_grid(ParamGrid)
        'Clone tool
        parameter_list_combo(Clone_PComboList)
        'Synch tool
        parameter_list_combo(Synch_PComboList)
        'Features tab parameter values
        feature_list_checkbox(CheckedListBox3)
        'SOLVAVO DB years
        SOLVAVO_years_list_combo(ComboBox6, current_SOLVAVO_year_ADMIN)
        SOLVAVO_years_list_toolstripcombo(ToolStripComboBox16, current_SOLVAVO_year_ADMIN)
        ' The status bar shows the same year that was used to fill both year combos.
        ToolStripStatusLabel3.Text = current_SOLVAVO_year_ADMIN
        'Maps
        map_list_combobox(ComboBox7) '<-- Combo-box
        ' Numbers 1 to 3 follow the order that ES_Grid's tp uses for its ES, BD and MG prefixes.
        ToolStripComboBox7.Items.Add(New ItemData("Ecosystem services", 1))
        ToolStripComboBox7.Items.Add(New ItemData("Biodiversity", 2))
        ToolStripComboBox7.Items.Add(New ItemData("Management", 3))
        ToolStripComboBox7.SelectedIndex = 0
        ToolStripComboBox11.Items.Add(New ItemData("Ecosystem services", 1))
        ToolStripComboBox11.Items.Add(New ItemData("Biodiversity", 2))
        ToolStripComboBox11.Items.Add(New ItemData("Management", 3))
        ToolStripComboBox11.SelectedIndex = 0
        ' The four approach options are numbered 1 to 4 in display order.
        ToolStripComboBox13.Items.Add(New ItemData("A1: Meta-model", 1))
        ToolStripComboBox13.Items.Add(New ItemData("A2a: RF auto", 2))
        ToolStripComboBox13.Items.Add(New ItemData("A2b: RF manual", 3))
        ToolStripComboBox13.Items.Add(New ItemData("A3: single value", 4))
        ToolStripComboBox13.SelectedIndex = 0

        SOLVAVOVersion.Text = efadb_version
        ImpactVersion.Text = impactdb_version
        TeltaFenVersion.Text = QuESSAdb_version

        reset_ParameterWeightGrid()
        reset_ClassScoreGrid()
        impact_tree(1)

        feature_list_toolstrip(ToolStripComboBox8)

        'Parameter list for values
        MS_toolstrip_list(ToolStripComboBox2, 2, True)
        ' Both SOLVAVO toolstrip lists are filtered by the mineral system si read above and by the
        ' admin year.
        SOLVAVO_list_Toolstrip(ToolStripComboBox3, si, 0, current_SOLVAVO_year_ADMIN)
        MS_toolstrip_list(ToolStripComboBox4, 2, True)
        parameter_classes_Toolstrip_combobox(ToolStripComboBox15, 108) 'territory class for territory  (id 108)
        MS_toolstrip_list(ToolStripComboBox5, 2, True)
        SOLVAVO_list_Toolstrip(ToolStripComboBox6, si, 0, current_SOLVAVO_year_ADMIN)
        MS_list(ComboBox1)
        setup_ParamRulesGrid()
        load_paramrules()

        MS_toolstrip_list(ToolStripComboBox14, 2, True)
        SOLVAVO_list(ListBox3, 0, current_SOLVAVO_year_ADMIN)
        feature_list_checkbox(CheckedListBox1)
        feature_list_checkbox(CheckedListBox2)

        setup_SOLVAVODataVerGrid()

        ' Cleared only after all controls hold their items, so the tab handler below runs with
        ' skipflag at 0.
        skipflag = 0 ' ========= END Admin load routine ==========

        'Last tab windowsstate save
        TabControl1.SelectedIndex = GetSetting(Application.ProductName, "Settings", "LastAdminTab", 0)
        ' Called directly because setting SelectedIndex to the value it already has, such as 0,
        ' raises no SelectedIndexChanged, so the tab's own setup would otherwise not run.
        TabControl1_SelectedIndexChanged(sender, New EventArgs)

    End Sub

    ''' <summary>
    ''' skip is the numeric suffix of the combo to leave alone; for example, skip = 4 sets combos 1,
    ''' 2, 5 and 14 to index si. si must be a valid index for every combo that is set, or assigning
    ''' SelectedIndex throws.
    ''' </summary>
    Public Sub synch_MS_toolstrip_lists(ByVal si, ByVal skip)
        'Changes value of one MS toolstrip to match that of another (without triggering changed_mineral_system routine)
        If skip <> 1 Then ToolStripComboBox1.SelectedIndex = si
        If skip <> 2 Then ToolStripComboBox2.SelectedIndex = si
        If skip <> 4 Then ToolStripComboBox4.SelectedIndex = si
        If skip <> 5 Then ToolStripComboBox5.SelectedIndex = si
        If skip <> 14 Then ToolStripComboBox14.SelectedIndex = si
    End Sub
    Public Sub setup_SOLVAVODataVerGrid()
        ' Columns and rows are cleared first, so calling this again rebuilds the grid rather than
        ' adding duplicate columns.
        SOLVAVODataVerGrid.Columns.Clear()
        SOLVAVODataVerGrid.Rows.Clear()
        SOLVAVODataVerGrid.Columns.Add("SOLVAVO Year", "SOLVAVO Year")
        SOLVAVODataVerGrid.Columns.Add("Date", "Date")

        Dim s As String
        Dim db As DAO.Database
        Dim dbs As DAO.DBEngine
        Dim i, rec_count As Object
        Dim rs As DAO.Recordset
        Dim cu_row As Object

        dbs = New DAO.DBEngine
        ' Opened non-exclusive and not read-only; the connect string sets the Access password.
        db = dbs.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        s = "SELECT * from [SOLVAVO Years]"
        rs = db.OpenRecordset(s)
        ' An empty [SOLVAVO Years] table leaves only the headers.
        If rs.EOF Then
            rs.Close()
        Else
            ' In DAO, RecordCount only counts the records visited so far, so MoveLast is needed
            ' first to get the full count; MoveFirst then returns to the start.
            rs.MoveLast()
            rec_count = rs.RecordCount
            rs.MoveFirst()
            i = 0
            ' The loop stops by count rather than by EOF: with 3 records, rows are added at i = 1,
            ' 2 and 3, and MoveNext is called only twice.
            Do
                i = i + 1
                SOLVAVODataVerGrid.Rows.Add()
                ' After Rows.Add, Count - 1 is the index of the new row; recomputing it on the
                ' next line gives the same value.
                cu_row = SOLVAVODataVerGrid.Rows.Count - 1
                SOLVAVODataVerGrid.Rows(cu_row).Cells("SOLVAVO Year").Value = rs.Fields("SOLVAVO Year").Value
                cu_row = SOLVAVODataVerGrid.Rows.Count - 1
                ' The Date column holds whatever get_database_version returns for "SOLVAVO data"
                ' and this row's year.
                SOLVAVODataVerGrid.Rows(cu_row).Cells("Date").Value = get_database_version("SOLVAVO data", rs.Fields("SOLVAVO Year").Value)
                If i = rec_count Then Exit Do
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        ' Reached from both branches, so the recordset reference and the database are released
        ' whether or not the table had rows.
        rs = Nothing
        db.Close()
        db = Nothing
    End Sub
    ''' <summary>
    ''' tp picks the prefix, and ES_level picks the hierarchy level: T gives level 1 with no parent
    ''' filter, while S, D and G give levels 2 to 4, filtered by the parent ID in ESID.
    ''' </summary>
    Public Sub ES_Grid(ByVal ES_level As Object, ByVal ESID As Object, ByVal tp As Object)
        Impact_Grid.Columns.Clear()
        Impact_Grid.Rows.Clear()
        Impact_Grid.Columns.Add("ID", "ID")
        Impact_Grid.Columns.Add("Name", "Name")
        Impact_Grid.Columns.Add("Value", "Value")


        Dim s As String
        Dim db As DAO.Database
        Dim dbs As DAO.DBEngine
        Dim i, rec_count As Object
        Dim rs As DAO.Recordset
        Dim prefix As Object = ""

        If tp = 1 Then prefix = "ES"
        If tp = 2 Then prefix = "BD"
        If tp = 3 Then prefix = "MG"
        ' These combinations return with only the header columns shown, before any database is
        ' opened; for example, tp = 2 with level G loads no classes.
        If tp = 1 AndAlso ES_level = "C" Then Exit Sub
        If tp = 2 AndAlso ES_level = "G" Then Exit Sub
        If tp = 3 AndAlso ES_level = "S" Then Exit Sub
        dbs = New DAO.DBEngine
        db = dbs.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        s = ""
        Dim titles As Object = ""
        ' ESID goes through Val, so only its leading number is used: "12abc" becomes 12. For
        ' example, tp = 2, level D and ESID 7 query [BD List] where [BD Division ID] = 7 and [BD
        ' Level] = 3, and set titles to "Group".
        If ES_level = "T" Then 'Top level
            s = "SELECT * from [" & prefix & " List] where [" & prefix & " Level] = 1"
            titles = "Section"
        ElseIf ES_level = "S" Then
            s = "SELECT * from [" & prefix & " List] where [" & prefix & " Section ID] = " & Val(ESID) & " and [" & prefix & " Level] = 2"
            titles = "Division"
        ElseIf ES_level = "D" Then
            s = "SELECT * from [" & prefix & " List] where [" & prefix & " Division ID] = " & Val(ESID) & " and [" & prefix & " Level] = 3"
            titles = "Group"
        ElseIf ES_level = "G" Then 'Next level (class)
            s = "SELECT * from [" & prefix & " List] where [" & prefix & " Group ID] = " & Val(ESID) & " and [" & prefix & " Level] = 4"
            titles = "Class"
        End If
        rs = db.OpenRecordset(s)
        If rs.EOF Then
            rs.Close()
        Else
            rs.MoveLast()
            rec_count = rs.RecordCount
            rs.MoveFirst()
            i = 0
            'Add number of rows required (wouldn't have been necessary with a DAO recordset (VB6)
            Do
                i = i + 1
                Impact_Grid.Rows.Add()
                If i = rec_count Then Exit Do
                rs.MoveNext()
            Loop
            rs.MoveFirst()
            i = 0
            Do
                i = i + 1
                'Add rows data
                Impact_Grid.Rows(i - 1).Cells(0).Value = rs.Fields(prefix & " " & titles & " ID").Value
                Impact_Grid.Rows(i - 1).Cells(1).Value = rs.Fields(prefix & " name").Value
                Impact_Grid.Rows(i - 1).Cells(2).Value = rs.Fields(prefix & " Default weight").Value
                If i = rec_count Then Exit Do
                rs.MoveNext()
            Loop
            rs.Close()
            rs = Nothing
        End If
        db.Close()
        db = Nothing

    End Sub
    ''' <summary>
    ''' Same steps as ES_Grid, but each level has its own table, the name field includes the level
    ''' title, and the Value column is left empty.
    ''' </summary>
    Public Sub ES_Grid_old(ByVal ES_level As Object, ByVal ESID As Object, ByVal tp As Object)
        Impact_Grid.Columns.Clear()
        Impact_Grid.Rows.Clear()
        Impact_Grid.Columns.Add("ID", "ID")
        Impact_Grid.Columns.Add("Name", "Name")
        Impact_Grid.Columns.Add("Value", "Value")

        Dim s As String
        Dim db As DAO.Database
        Dim dbs As DAO.DBEngine
        Dim i, rec_count As Object
        Dim rs As DAO.Recordset
        Dim prefix As Object = ""

        If tp = 1 Then prefix = "ES"
        If tp = 2 Then prefix = "BD"
        If tp = 3 Then prefix = "MG"
        If tp = 1 AndAlso ES_level = "C" Then Exit Sub
        If tp = 2 AndAlso ES_level = "G" Then Exit Sub
        If tp = 3 AndAlso ES_level = "S" Then Exit Sub
        dbs = New DAO.DBEngine
        db = dbs.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        s = ""
        Dim titles As Object = ""
        If ES_level = "T" Then 'Top level
            ' For example, tp = 1 with level T reads all of [ES Section] with no filter.
            s = "SELECT * from [" & prefix & " Section]"
            titles = "Section"
        ElseIf ES_level = "S" Then
            s = "SELECT * from [" & prefix & " Division] where [" & prefix & " Section ID] = " & Val(ESID)
            titles = "Division"
        ElseIf ES_level = "D" Then
            s = "SELECT * from [" & prefix & " Group] where [" & prefix & " Division ID] = " & Val(ESID)
            titles = "Group"
        ElseIf ES_level = "G" Then 'Next level (class)
            s = "SELECT * from [" & prefix & " Class] where [" & prefix & " Group ID] = " & Val(ESID)
            titles = "Class"
        End If
        rs = db.OpenRecordset(s)
        If rs.EOF Then
            rs.Close()
        Else
            rs.MoveLast()
            rec_count = rs.RecordCount
            rs.MoveFirst()
            i = 0
            'Add number of rows required (wouldn't have been necessary with a DAO recordset (VB6)
            Do
                i = i + 1
                Impact_Grid.Rows.Add()
                If i = rec_count Then Exit Do
                rs.MoveNext()
            Loop
            rs.MoveFirst()
            i = 0
            Do
                i = i + 1
                'Add rows data
                Impact_Grid.Rows(i - 1).Cells(0).Value = rs.Fields(prefix & " " & titles & " ID").Value
                ' The field name includes the level title, e.g. "ES Division name"; cell 2 is
                ' never set here.
                Impact_Grid.Rows(i - 1).Cells(1).Value = rs.Fields(prefix & " " & titles & " name").Value
                If i = rec_count Then Exit Do
                rs.MoveNext()
            Loop
            rs.Close()
            rs = Nothing
        End If
        db.Close()
        db = Nothing

    End Sub

End Class
