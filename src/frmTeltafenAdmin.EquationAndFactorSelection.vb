' Lets an admin form read and edit equation, factor and feature-link records in an Access database
' through DAO. Each handler opens its own DBEngine and database and closes both before it returns,
' so no connection is shared between calls. Toolbar combo box changes go through the hub methods,
' which read the selected items, check the IDs and then call the loaders; every such handler
' returns at once while skipflag is 1. The copy and paste buttons share three IDs through the
' copied_ fields, so paste does nothing until a copy has stored non-zero values. The grid reset
' methods rebuild columns from scratch, so they must run before rows are added.
Partial Public Class frmTeltafenAdmin
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolStripComboBox2 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripComboBox3 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripComboBox4 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ParameterWeightGrid As System.Windows.Forms.DataGridView
    Friend WithEvents ClassScoreGrid As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel

#Region "Localized Veriables"


    ''' <summary>
    ''' Set only by the copy button (ToolStripButton1) and read by the paste button
    ''' (ToolStripButton3). These Integer fields start at 0, and paste treats a 0 in any of them as
    ''' nothing copied yet.
    ''' </summary>
    Dim copied_selected_impact_ID As Integer
    Dim copied_FactorID As Integer
    Dim copied_FID As Integer


#End Region



#Region "Tab4"

    ''' <summary>
    ''' Assumes an item is selected and that its value converts to a number, or CInt throws. The
    ''' grid is reset here and again inside get_equation, so the reload never stacks rows on the old
    ''' ones.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged


        setup_EquationGrid()

        Dim IID As Object
        IID = CInt(CType(ComboBox1.SelectedItem, ItemData).s)


        get_equation(IID)

    End Sub

    ''' <summary>
    ''' Fills TextBox5 and EQnotes from the first matching equation row, then adds one EquationGrid
    ''' row per calc-factor row for the same IID. Both text boxes are blanked first, so an IID with
    ''' no equation leaves them empty instead of showing the last equation.
    ''' </summary>
    Sub get_equation(ByVal IID As Object)
        Dim odb As DAO.Database
        Dim odbEngine As DAO.DBEngine 'Access database engine, used to initalize database
        Dim oRS As DAO.Recordset
        Dim sql As String
        Dim test As Object

        '========================================================================================================
        '==== Open database
        '========================================================================================================

        setup_EquationGrid()
        TextBox5.Text = ""
        EQnotes.Text = ""


        odbEngine = New DAO.DBEngine
        ' The first argument is the database path held in efadb. The database is opened shared and
        ' read-write for this call only.
        odb = odbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        ' IID is added to the SQL without quotes, so it must be a numeric literal for the WHERE
        ' clause to parse.
        sql = "SELECT * from [TeltaFen Equations] where [IID] = " & IID
        oRS = odb.OpenRecordset(sql)
        If oRS.EOF = True Then
        Else

            TextBox5.Text = oRS.Fields("Equation").Value

            ' Notes may be Null in the table. A Null note leaves EQnotes blank from the clearing
            ' above.
            If IsDBNull(oRS.Fields("Notes").Value) = False Then
                EQnotes.Text = oRS.Fields("Notes").Value
            End If

        End If
        oRS.Close()

        sql = "SELECT * from [TeltaFen Calc Factors] where [IID] = " & IID
        oRS = odb.OpenRecordset(sql)
        If oRS.EOF = True Then
            oRS.Close()
        Else
            ' A DAO recordset reports its full RecordCount only after a move to the last record,
            ' so the code moves there for the count and then back to the first row.
            oRS.MoveLast()
            test = oRS.RecordCount()


            oRS.MoveFirst()
            Dim i As Object, m As Object


            i = 0
            ' The loop stops by count, not by EOF, so MoveNext is never called after the last row.
            ' For 3 records, i becomes 1 and 2 with a MoveNext after each, then reaches 3 and
            ' exits, giving exactly 3 grid rows.
            Do
                i = i + 1

                EquationGrid.Rows.Add()

                m = EquationGrid.Rows.Count - 1

                EquationGrid.Rows.Item(m).Cells("Factor type").Value = oRS.Fields("Factor type").Value

                EquationGrid.Rows.Item(m).Cells("Factor").Value = oRS.Fields("Factor name").Value
                EquationGrid.Rows.Item(m).Cells("System ID").Value = oRS.Fields("System ID").Value
                EquationGrid.Rows.Item(m).Cells("Handle").Value = oRS.Fields("Factor handle").Value
                EquationGrid.Rows.Item(m).Cells("Source").Value = oRS.Fields("Source").Value

                If i = test Then
                    Exit Do
                End If

                oRS.MoveNext()

            Loop

            oRS.Close()

        End If

        oRS = Nothing



        odb.Close()    'Closes access database
        odb = Nothing  'Resets database to nothing

        ' Column widths are fitted after all rows exist, so every cell's content is measured.
        EquationGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells

    End Sub

    ''' <summary>
    ''' Replaces the tokens F1 to F4 with 2 and evaluates the result with DataTable.Compute to test
    ''' the equation's syntax. For example, F1*F2+F3 becomes 2*2+2 and shows 6. The replacement is
    ''' plain text, so a token such as F12 becomes 22.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click

        Dim mystring As Object

        mystring = TextBox5.Text

        mystring = Replace(mystring, "F1", "2")
        mystring = Replace(mystring, "F2", "2")
        mystring = Replace(mystring, "F3", "2")
        mystring = Replace(mystring, "F4", "2")

        Dim mytest As Object
        Dim mytest2 As New DataTable
        mytest = mytest2.Compute(mystring, Nothing)
        MsgBox(mytest)

    End Sub

    Private Sub ToolStripComboBox9_Click(sender As Object, e As EventArgs) Handles ToolStripComboBox9.Click

    End Sub


    Private Sub ToolStripComboBox1_Click(sender As Object, e As EventArgs) Handles ToolStripComboBox1.Click

    End Sub

    ''' <summary>
    ''' While skipflag is 1 the handler does nothing, so selection changes made by code do not start
    ''' a lookup.
    ''' </summary>
    Private Sub ToolStripComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ToolStripComboBox1.SelectedIndexChanged


        If skipflag = 1 Then
            Exit Sub
        End If

        get_feature_lookup_factor_data_hub()


    End Sub


    ''' <summary>
    ''' Loads the chosen factor's name and its two flags into TextBox3, CheckBox1 and CheckBox2.
    ''' Only a stored value of 1 checks a box. A Null best-case direction defaults to checked, and a
    ''' Null best-or-worst-only defaults to unchecked.
    ''' </summary>
    Private Sub ListBox4_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox4.SelectedIndexChanged


        '========================================================================================================
        '==== Function step 1: changes selected parameter
        '========================================================================================================

        Dim odb As DAO.Database
        Dim sql As String
        Dim odbEngine As DAO.DBEngine 'Access database engine, used to initalize database
        Dim oRS As DAO.Recordset

        If ListBox4.SelectedIndex = -1 Then
            Exit Sub
        End If

        Dim factorselection As Object
        factorselection = CType(ListBox4.SelectedItem, ItemData).s


        '==== open database
        odbEngine = New DAO.DBEngine
        odb = odbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        sql = "SELECT * from [TeltaFen Equation Factors] where [FactorID] = " & factorselection
        oRS = odb.OpenRecordset(sql)
        ' With no matching factor, the connection is closed and the text box and check boxes keep
        ' their earlier values.
        If oRS.EOF = True Then
            oRS.Close()
            oRS = Nothing
            odb.Close()
            odb = Nothing
            Exit Sub
        End If

        TextBox3.Text = oRS.Fields("Factor name").Value


        If IsDBNull(oRS.Fields("Best case direction").Value) = False Then
            If oRS.Fields("Best case direction").Value = 1 Then
                CheckBox1.Checked = True
            Else
                CheckBox1.Checked = False
            End If
        Else
            CheckBox1.Checked = True
        End If

        If IsDBNull(oRS.Fields("Best or worst only").Value) = False Then
            If oRS.Fields("Best or worst only").Value = 1 Then
                CheckBox2.Checked = True
            Else
                CheckBox2.Checked = False
            End If
        Else
            CheckBox2.Checked = False
        End If


        oRS.Close()
        oRS = Nothing

        '==== closes database
        odb.Close()    'Closes access database
        odb = Nothing  'Resets database to nothing


    End Sub

#End Region


#Region "Tab6"


    ''' <summary>
    ''' Resets ImpactGrid to one column named Single value with one empty row.
    ''' </summary>
    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        'feature dataset button
        ImpactGrid.Rows.Clear()
        ImpactGrid.Columns.Clear()
        ImpactGrid.Columns.Add("Single value", "Single value")
        ImpactGrid.Rows.Add()
    End Sub


    Private Sub ToolStripComboBox8_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ToolStripComboBox8.SelectedIndexChanged


        If skipflag = 1 Then
            Exit Sub
        End If

        get_feature_lookup_factor_data_hub()

    End Sub

    ''' <summary>
    ''' Reads the impact, feature and factor selections and loads data only when all three are set.
    ''' selected_impact_ID is a form-level field, so it is updated even when the method exits early.
    ''' </summary>
    Sub get_feature_lookup_factor_data_hub()

        selected_impact_ID = CType(ToolStripComboBox9.SelectedItem, ItemData).s

        Dim FID As Object
        FID = CType(ToolStripComboBox8.SelectedItem, ItemData).s

        Dim FactorID As Object
        FactorID = CType(ToolStripComboBox1.SelectedItem, ItemData).s

        ' Because these are late-bound Objects, comparing with Nothing treats Nothing as the other
        ' value's default. A zero or empty ID therefore also stops the lookup.
        If selected_impact_ID = 0 Then
            Exit Sub
        ElseIf FID = Nothing Then
            Exit Sub
        ElseIf FactorID = Nothing Then
            Exit Sub
        End If

        get_feature_lookup_factor_data(selected_impact_ID, FID, FactorID)

    End Sub

    ''' <summary>
    ''' Runs the same checks as the lookup hub, then keeps the three IDs so the paste button can
    ''' later load that data into the current view. The Object values are converted to the Integer
    ''' fields as they are assigned.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click


        selected_impact_ID = CType(ToolStripComboBox9.SelectedItem, ItemData).s

        Dim FID As Object
        FID = CType(ToolStripComboBox8.SelectedItem, ItemData).s

        Dim FactorID As Object
        FactorID = CType(ToolStripComboBox1.SelectedItem, ItemData).s

        If selected_impact_ID = 0 Then
            Exit Sub
        ElseIf FID = Nothing Then
            Exit Sub
        ElseIf FactorID = Nothing Then
            Exit Sub
        End If


        copied_selected_impact_ID = selected_impact_ID
        copied_FID = FID
        copied_FactorID = FactorID
    End Sub

    ''' <summary>
    ''' Reloads the data for the copied IDs. If any copied value is still 0, the method exits.
    ''' </summary>
    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles ToolStripButton3.Click

        '=====================paste data
        If copied_selected_impact_ID = 0 Then
            Exit Sub
        ElseIf copied_FID = 0 Then
            Exit Sub
        ElseIf copied_FactorID = 0 Then
            Exit Sub
        End If

        get_feature_lookup_factor_data(copied_selected_impact_ID, copied_FID, copied_FactorID)

    End Sub

    ''' <summary>
    ''' Finds the Feature-SNH link for the chosen feature and selects the matching ListBox3 item. If
    ''' there is no link or the SNHID is 0, the selection is cleared. If no item matches, the
    ''' selection is left as it was.
    ''' </summary>
    Private Sub ListBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox2.SelectedIndexChanged

        If ListBox2.SelectedIndex = -1 Then
            Exit Sub
        End If

        Dim Fsel As Object
        Fsel = CInt(CType(ListBox2.SelectedItem, ItemData).s)

        '========================================================================================================
        '==== open database
        '========================================================================================================

        Dim odb As DAO.Database
        Dim sql As String
        Dim odbEngine As DAO.DBEngine 'Access database engine, used to initalize database
        Dim oRS As DAO.Recordset

        odbEngine = New DAO.DBEngine
        odb = odbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        sql = "SELECT * from [Feature-SNH] where [FID] = " & Fsel
        oRS = odb.OpenRecordset(sql)
        If oRS.EOF = True Then
            oRS.Close()
            ListBox3.SelectedIndex = -1
        Else
            Dim SNHsel As Object

            SNHsel = oRS.Fields("SNHID").Value

            '=====================update selection
            If ListBox3.Items.Count > 0 Then
                If SNHsel = 0 Then
                    ListBox3.SelectedIndex = -1
                Else

                    Dim i As Integer
                    For i = 0 To ListBox3.Items.Count - 1

                        Dim tmp As Object
                        tmp = CType(ListBox3.Items(i), ItemData).s

                        ' Compared late-bound, so a numeric string value and a numeric SNHID can
                        ' still match.
                        If tmp = SNHsel Then
                            ListBox3.SelectedIndex = i
                            Exit For
                        End If
                    Next i
                End If
            End If

            oRS.Close()
        End If

        oRS = Nothing

        odb.Close()
        odb = Nothing

    End Sub

    ''' <summary>
    ''' Needs a selection in both lists. Delete acts on the current record, so only the first
    ''' Feature-SNH row for the chosen FID is removed. ListBox3's selection is cleared afterward,
    ''' whether or not a row existed.
    ''' </summary>
    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click

        '========================================================================================================
        '==== delete record button
        '========================================================================================================

        If ListBox2.SelectedIndex = -1 Then
            Exit Sub
        End If

        If ListBox3.SelectedIndex = -1 Then
            Exit Sub
        End If


        '============================================================================================================================
        '============================================================================================================================


        Dim Fsel As Object
        Fsel = CInt(CType(ListBox2.SelectedItem, ItemData).s)

        Dim SNHsel As Object
        SNHsel = CInt(CType(ListBox3.SelectedItem, ItemData).s)


        '========================================================================================================
        '==== open database
        '========================================================================================================

        Dim odb As DAO.Database
        Dim sql As String
        Dim odbEngine As DAO.DBEngine 'Access database engine, used to initalize database
        Dim oRS As DAO.Recordset


        odbEngine = New DAO.DBEngine
        odb = odbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")


        sql = "SELECT * from [Feature-SNH] where [FID] = " & Fsel
        oRS = odb.OpenRecordset(sql)
        If oRS.EOF = True Then
        Else
            oRS.Delete()
        End If

        ListBox3.SelectedIndex = -1

        oRS.Close()
        oRS = Nothing


        odb.Close()
        odb = Nothing


        '==== end of delete record
        '========================================================================================================

    End Sub

    Private Sub ToolStripButton13_Click(sender As Object, e As EventArgs) Handles ToolStripButton13.Click
    End Sub

    ''' <summary>
    ''' Rebuilds the feature data items through rebuild_TeltaFen_feature_data_items.
    ''' </summary>
    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        rebuild_TeltaFen_feature_data_items()
    End Sub

#End Region


#Region "tab7"



#End Region


    ''' <summary>
    ''' Drops all rows and columns and recreates the three PID, Parameter name and Weight columns,
    ''' so callers can add rows with a known layout.
    ''' </summary>
    Sub reset_ParameterWeightGrid()

        ParameterWeightGrid.Rows.Clear()
        ParameterWeightGrid.Columns.Clear()

        ParameterWeightGrid.Columns.Add("PID", "PID")
        ParameterWeightGrid.Columns.Add("Pname", "Parameter name")
        ParameterWeightGrid.Columns.Add("Weight", "Weight")

    End Sub

    ''' <summary>
    ''' Rebuilds ClassScoreGrid with CID and Class name columns plus either one Score column or one
    ''' column per class. The Score column and a label of None are used when PID is 0 or Nothing,
    ''' when no score row matches, or when that row's vPID is Null. Otherwise the label shows the
    ''' parameter name for vPID, and each class of that parameter becomes a column keyed by Class
    ''' ID.
    ''' </summary>
    Sub reset_ClassScoreGrid(ByVal FID As Object, ByVal IID As Object, ByVal FactorID As Object, ByVal PID As Object)

        ClassScoreGrid.Rows.Clear()
        ClassScoreGrid.Columns.Clear()

        ClassScoreGrid.Columns.Add("CID", "CID")
        ClassScoreGrid.Columns.Add("Cname", "Class name")

        '====================================================================
        '==== get vPID and set label
        '========================================================================================================

        Dim odb As DAO.Database
        Dim sql As String
        Dim odbEngine As DAO.DBEngine 'Access database engine, used to initalize database
        Dim oRS As DAO.Recordset

        ' CStr of Nothing does not throw, so a Nothing PID passes this test and is caught by the
        ' IsNothing check below.
        If CStr(PID) = "0" Then
            ClassScoreGrid.Columns.Add("Score", "Score")
            ToolStripLabel2.Text = "None"
            Exit Sub
        End If

        If IsNothing(PID) Then
            ClassScoreGrid.Columns.Add("Score", "Score")
            ToolStripLabel2.Text = "None"
            Exit Sub
        End If

        '==== open database
        odbEngine = New DAO.DBEngine
        odb = odbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        '====add scores to classes

        Dim test2 As Object
        Dim vPID As Object


        vPID = Nothing
        test2 = Nothing

        ' All four IDs are added unquoted, so each must be numeric. Only the first matching row's
        ' vPID is used.
        sql = "SELECT * from [TeltaFen Feature-Impact-Factor-Parameter-Class-Scores] where [FID] = " & FID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID & " and [PID] = " & PID
        oRS = odb.OpenRecordset(sql)
        If oRS.EOF = True Then

            ClassScoreGrid.Columns.Add("Score", "Score")
            ToolStripLabel2.Text = "None"
            oRS.Close()
        Else
            oRS.MoveFirst()

            If IsDBNull(oRS.Fields("vPID").Value) = True Then
                ClassScoreGrid.Columns.Add("Score", "Score")
                ToolStripLabel2.Text = "None"
            Else
                vPID = oRS.Fields("vPID").Value
                ToolStripLabel2.Text = get_parameter_name_fromID(vPID)
                oRS.Close()

                '==== valid classes... add columns...
                sql = "SELECT * from [Parameter classes] where [Parameter ID] = " & vPID
                oRS = odb.OpenRecordset(sql)

                ' If the parameter has no classes, the grid keeps only the CID and Class name
                ' columns, with no Score column. With 3 classes, the grid ends up with 5 columns.
                If Not oRS.EOF Then
                oRS.MoveLast()
                Dim maxcount As Object
                maxcount = oRS.RecordCount
                oRS.MoveFirst()

                Dim i As Object
                i = 0

                Do
                    i = i + 1

                    ' The column name is the class ID, so later code can find a class's cell by
                    ' its ID. The header shows the class name.
                    ClassScoreGrid.Columns.Add(oRS.Fields("Class ID").Value, oRS.Fields("Class name").Value)

                    If i = maxcount Then
                        Exit Do
                    End If

                    oRS.MoveNext()

                Loop
                End If

                oRS.Close()
            End If
        End If

        '==== close database
        oRS = Nothing
        odb.Close()
        odb = Nothing

        '========================================================================================================
        '==== End of get classes
        '========================================================================================================


    End Sub

    ''' <summary>
    ''' One handler serves all three feature, impact and factor combo boxes, so a change to any of
    ''' them reloads the same view.
    ''' </summary>
    Private Sub ToolStripComboBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ToolStripComboBox2.SelectedIndexChanged, ToolStripComboBox3.SelectedIndexChanged, ToolStripComboBox4.SelectedIndexChanged


        If skipflag = 1 Then
            Exit Sub
        End If

        get_feature_impact_factor_data_hub()


    End Sub

    ''' <summary>
    ''' skipflag is checked here too, so direct callers also respect it. The parameter grid is
    ''' cleared first. Passing Nothing as PID sends reset_ClassScoreGrid down its None branch, which
    ''' leaves a single Score column until a parameter is chosen. get_RF_parameters then receives
    ''' the same three IDs.
    ''' </summary>
    Sub get_feature_impact_factor_data_hub()

        '========================================================================================================
        '==== Feature Impact data selection change event
        '========================================================================================================

        If skipflag = 1 Then
            Exit Sub
        End If

        reset_ParameterWeightGrid()


        Dim FID As Object
        Dim FactorID As Object


        FID = CType(ToolStripComboBox2.SelectedItem, ItemData).s
        ' This updates the shared selected_impact_ID field, so other methods that read it will see
        ' this combo box's value.
        selected_impact_ID = CType(ToolStripComboBox3.SelectedItem, ItemData).s
        FactorID = CType(ToolStripComboBox4.SelectedItem, ItemData).s

        reset_ClassScoreGrid(FID, selected_impact_ID, FactorID, Nothing)
        get_RF_parameters(FID, selected_impact_ID, FactorID)


    End Sub


End Class
