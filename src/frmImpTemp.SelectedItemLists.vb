' The form's code connects the option grid DGV_Options with two list boxes. ListBox1 holds the
' items that can be chosen, and ListBox2 holds the items included for the option in the current
' grid row. Picking an option, or picking an available item, writes one shared HTML file under
' LAD_path and shows it in WebBrowser1. The add, add-all, add-NUTS3 and remove buttons change
' ListBox2 and then call save_list. save_list rewrites the database table named by the current
' row's "Option" cell, and selected_list reads such a table back into a list. The editing and
' export buttons do nothing while routine_running is True.
Partial Public Class frmImpTemp
    Inherits System.Windows.Forms.Form

    'this file contains changes to the UI including double clicking a cell
    ''' <summary>
    ''' Writes a fixed-name HTML page into LAD_path and shows it. Only column 0 of the current row
    ''' is used. Text that matches no case gets just the heading.
    ''' </summary>
    Public Sub options_report()

        'display a report describing the selected option
        If IsNothing(DGV_Options.CurrentCell) Then Exit Sub

        'code here to get the current row information into a myArray object
        Dim i2, i1, myarray As Object
        i2 = DGV_Options.CurrentCell.ColumnIndex
        i1 = DGV_Options.CurrentCell.RowIndex

        ' Only the value in column 0 of the current row is read. The heading repeats that label,
        ' and the separate If tests below compare it with distinct fixed labels, so at most one
        ' paragraph is written.
        myarray = DGV_Options.Rows(i1).Cells(0).Value
        Dim quick_report_file As String = LAD_path & "\parameterisation_options_rep.htm"
        ' Using closes the writer before Navigate runs, so the browser reads a complete page. The
        ' same file name is overwritten on every call, and ListBox1_SelectedIndexChanged also
        ' writes to it.
        Using outputfile As New System.IO.StreamWriter(quick_report_file)
            ' General_header must come before the body and Endrep after it, because they bracket
            ' the page content.
            Call General_header(outputfile, "core")

            outputfile.WriteLine("<h1>" & myarray & "</h1>")

            If myarray = "Use NUTS3 regions" Then
                outputfile.WriteLine("<p>" & "This determines whether to use NUTS3 regions to generate the number and size of farms." & "</p>")
            End If

            If myarray = "Exclude NUTS3 regions with zero arable area" Then
                outputfile.WriteLine("<p>" & "Select this option if you wish to exclude any NUTS3 regions that do not have any arable land." & "</p>")
            End If

            If myarray = "Member State" Then
                outputfile.WriteLine("<p>" & "This sets what Member State is used for the farm(s). For the whole of Europe select 'All' (applies to NUTS3 region selection only)." & "</p>")
            End If

            If myarray = "Number of farms" Then
                outputfile.WriteLine("<p>" & "This sets the number of farms that will be created (only applies when the NUTS3 option is not used)." & "</p>")
            End If

            If myarray = "Farm size option" Then
                outputfile.WriteLine("<p>" & "This sets what value is used for the farm size. If NUTS3 is selected, the farm size will be set to the size of each NUTS3 region." & "</p>")
            End If

            If myarray = "Farm size" Then
                outputfile.WriteLine("<p>" & "Enter the size of the farm (in hectares) (only applies when NUTS3 option is not used)." & "</p>")
            End If

            If myarray = "Arable area option" Then
                outputfile.WriteLine("<p>" & "This sets what value is used for the arable area of the farm. If NUTS3 is selected, the arable area will be set to the arable area of each NUTS3 region." & "</p>")
            End If

            If myarray = "Arable area" Then
                outputfile.WriteLine("<p>" & "Enter the arable area of the farm (in hectares) (only applies when NUTS3 option is not used)." & "</p>")
            End If

            If myarray = "Feature size option" Then
                outputfile.WriteLine("<p>" & "This sets what value is used for the size of SOLVAVO feature on the farm." & "</p>")
            End If

            If myarray = "Feature size" Then
                outputfile.WriteLine("<p>" & "Enter the area of the SOLVAVO feature (in hectares) (only applies when 5% of arable area option is not selected)." & "</p>")
            End If

            If myarray = "Features" Then
                outputfile.WriteLine("<p>" & "This sets whether 'All' SOLVAVO features are added or just a selection. If the latter, please select from the list below." & "</p>")
            End If

            If myarray = "Data items" Then
                outputfile.WriteLine("<p>" & "This sets whether 'All' Data items are added or just a selection. If the latter, please select from the list below." & "</p>")
            End If

            If myarray = "Parameters" Then
                outputfile.WriteLine("<p>" & "This sets whether 'All' Parameters are added or just a selection. If the latter, please select from the list below." & "</p>")
            End If

            If myarray = "Single file" Then
                outputfile.WriteLine("<p>" & "This sets whether the output file is a single file or multiple files, one for each farm (the latter is recommended)." & "</p>")
            End If

            If myarray = "Output folder" Then
                outputfile.WriteLine("<p>" & "This sets the folder into which the output files will be created." & "</p>")
            End If
            Call Endrep(outputfile)
        End Using
        WebBrowser1.Navigate(quick_report_file)
    End Sub
    ''' <summary>
    ''' Opens the database at current_ecit through DAO and adds one ItemData to lst for each row of
    ''' table tbn. Each item keeps the row's ID as s and shows text looked up from that ID.
    ''' </summary>
    Public Sub selected_list(ByVal tbn As String, ByVal lst As ListBox)
        Dim myADOConn As New DAO.DBEngine
        Dim myADOdb As DAO.Database
        myADOdb = myADOConn.OpenDatabase(current_ecit)
        'populate the list with the contents of the pairs table
        Dim sqt As String
        ' Square brackets around the table name let names that contain spaces, such as "Data
        ' items", work in the query.
        sqt = "SELECT * from [" & tbn & "]"
        Dim myADOrs As DAO.Recordset
        myADOrs = myADOdb.OpenRecordset(sqt)
        ' The list is cleared first so that repeated calls do not add the same rows again.
        lst.Items.Clear()
        Dim ma1, ma2 As Object
        ' When the table is empty, a "Data items" list is seeded with the Feature (-3) and Area
        ' (-4) entries. save_list writes ListBox2, not lst, to the table chosen by the current
        ' grid row, so the seed reaches the table only when lst is ListBox2 and that row is "Data
        ' items".
        If myADOrs.EOF Then
            'add the first entry in the 2 pairs tables
            If tbn = "Data items" Then
                lst.Items.Add(New ItemData("Feature", -3))
                lst.Items.Add(New ItemData("Area (m" & "²" & ")", -4))
                save_list()
            End If
        Else
            ' A DAO recordset's RecordCount is only reliable after moving to the last record, so
            ' the code moves there, reads the count and then returns to the first record.
            myADOrs.MoveLast()
            ma2 = myADOrs.RecordCount
            myADOrs.MoveFirst()
            ma1 = 0
            ' The loop counts rows instead of testing EOF. With 3 rows, ma1 takes the values 1, 2
            ' and 3, and the loop exits after the third row without a further MoveNext.
            Do
                ma1 = ma1 + 1
                ' The ID column depends on the table: FID for Features, DID for Data items and PID
                ' for Parameters. Any other table name adds nothing.
                If tbn = "Features" Then lst.Items.Add(New ItemData(get_feature_name(myADOrs.Fields("FID").Value), myADOrs.Fields("FID").Value))
                If tbn = "Data items" Then lst.Items.Add(New ItemData(get_data_item_details(myADOrs.Fields("DID").Value, 1), myADOrs.Fields("DID").Value))
                If tbn = "Parameters" Then lst.Items.Add(New ItemData(get_parameter_name_fromID(myADOrs.Fields("PID").Value), myADOrs.Fields("PID").Value))
                If ma1 = ma2 Then Exit Do
                myADOrs.MoveNext()
            Loop
        End If
        myADOrs.Close()
        myADOrs = Nothing
        myADOdb.Close()
        myADOdb = Nothing
    End Sub
    ''' <summary>
    ''' Copies the item selected in ListBox1 into ListBox2 unless an item with the same id s is
    ''' already there, then saves the list.
    ''' </summary>
    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        If routine_running = True Then
            MsgBox("Please wait for the current process to complete.", MsgBoxStyle.Critical, "Cannot proceed")
            Exit Sub
        End If

        'add selected item to included items 
        If IsNothing(ListBox1.SelectedItem) Then Exit Sub
        Dim i1 As Object
        i1 = CType(ListBox1.SelectedItem, ItemData).s
        If IsNothing(i1) Then Exit Sub
        ' When ListBox2 is empty there is nothing to compare, so the code goes straight to the
        ' add.
        If ListBox2.Items.Count = 0 Then
        Else
            Dim ma1 As Object
            ma1 = -1
            ' This is a linear scan by id that leaves the sub at the first match, so duplicates
            ' are not added. With 2 items, ma1 takes the values 0 and 1 and the loop then exits.
            Do
                ma1 = ma1 + 1
                If CType(ListBox2.Items(ma1), ItemData).s = i1 Then
                    Exit Sub
                End If
                If ma1 = ListBox2.Items.Count - 1 Then Exit Do
            Loop
        End If
        ' save_list runs straight after the add, so the table matches ListBox2 after every change.
        ListBox2.Items.Add(New ItemData(ListBox1.SelectedItem.ToString, i1))
        save_list()
    End Sub
    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        'remove category from data items to include in output file
        If routine_running = True Then
            MsgBox("Please wait for the current process to complete.", MsgBoxStyle.Critical, "Cannot proceed")
            Exit Sub
        End If

        If IsNothing(ListBox2.SelectedItem) Then Exit Sub
        Dim i1 As Object
        i1 = CType(ListBox2.SelectedItem, ItemData).s
        If IsNothing(i1) Then Exit Sub
        ' -3 and -4 are the Feature and Area entries that selected_list seeds into an empty "Data
        ' items" table, and they cannot be removed here.
        If i1 = -3 Or i1 = -4 Then
            MsgBox("This item cannot be removed, it is a minimum requirement.", MsgBoxStyle.Critical, "Cannot remove these items")
        Else
            Dim ad As Object
            ' The item is removed by its SelectedIndex, and -1 means nothing is selected.
            ad = ListBox2.SelectedIndex
            If ad = -1 Then
                Exit Sub
            End If
            ListBox2.Items.RemoveAt(ad)
            'call save to save the changes
            save_list()
        End If
    End Sub
    ''' <summary>
    ''' Saves ListBox2 to the table named by the "Option" cell of the current grid row. Option
    ''' values other than the three listed save nothing. DGV_Options.CurrentCell must be set before
    ''' this is called.
    ''' </summary>
    Public Sub save_list()
        Dim i2, i1 As Object
        i2 = DGV_Options.CurrentCell.ColumnIndex
        i1 = DGV_Options.CurrentCell.RowIndex
        If DGV_Options.Rows(i1).Cells("Option").Value = "Features" Then save_selected_list("Features")
        If DGV_Options.Rows(i1).Cells("Option").Value = "Data items" Then save_selected_list("Data items")
        If DGV_Options.Rows(i1).Cells("Option").Value = "Parameters" Then save_selected_list("Parameters")
    End Sub
    ''' <summary>
    ''' Deletes every row of table tbn and then adds one row per ListBox2 item, in list order, so
    ''' the table mirrors the list.
    ''' </summary>
    Public Sub save_selected_list(ByVal tbn As Object)
        Dim myADOConn As New DAO.DBEngine
        Dim myADOdb As DAO.Database
        myADOdb = myADOConn.OpenDatabase(current_ecit)
        'save a list table
        Dim sqt As String
        sqt = "SELECT * from [" & tbn & "]"
        Dim myADOrs As DAO.Recordset
        myADOrs = myADOdb.OpenRecordset(sqt)
        Dim ma1, ma2 As Object
        If myADOrs.EOF Then
        Else
            ' This uses the same count pattern as selected_list. After Delete removes the current
            ' record, MoveNext steps to the next one, and the loop stops once ma2 rows have been
            ' deleted.
            myADOrs.MoveLast()
            ma2 = myADOrs.RecordCount
            myADOrs.MoveFirst()
            ma1 = 0
            Do
                ma1 = ma1 + 1
                myADOrs.Delete()
                If ma1 = ma2 Then Exit Do
                myADOrs.MoveNext()
            Loop
        End If
        ' An empty ListBox2 leaves the table with no rows.
        If ListBox2.Items.Count = 0 Then
        Else

            'add all items in list back into the table
            ma1 = -1
            Do
                ma1 = ma1 + 1
                myADOrs.AddNew()
                ' The id is converted with CInt. Items added by ToolStripButton7 carry s as a
                ' Long, so this conversion also stores those ids as integers.
                If tbn = "Features" Then myADOrs.Fields("FID").Value = CInt(CType(ListBox2.Items(ma1), ItemData).s)
                If tbn = "Data items" Then myADOrs.Fields("DID").Value = CInt(CType(ListBox2.Items(ma1), ItemData).s)
                If tbn = "Parameters" Then myADOrs.Fields("PID").Value = CInt(CType(ListBox2.Items(ma1), ItemData).s)
                ' Update commits each new row before the next AddNew begins.
                myADOrs.Update()
                If ma1 = ListBox2.Items.Count - 1 Then Exit Do
            Loop
        End If
        myADOrs.Close()
        myADOrs = Nothing
        myADOdb.Close()
        myADOdb = Nothing
    End Sub
    ''' <summary>
    ''' Adds the items that the import spreadsheets fill from the NUTS3 data: the parameters that
    ''' have geo data, and the rainfall erosivity data item.
    ''' </summary>
    Private Sub ToolStripButton13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton13.Click
        If routine_running = True Then
            MsgBox("Please wait for the current process to complete.", MsgBoxStyle.Critical, "Cannot proceed")
            Exit Sub
        End If

        ' The option name is read once, then every ListBox1 item is tested against it.
        Dim option1 = DGV_Options.Rows(DGV_Options.CurrentCell.RowIndex).Cells("Option").Value
        For i3 = 0 To ListBox1.Items.Count - 1
            Dim i1 = CType(ListBox1.Items(i3), ItemData).s
            Dim nuts3_item As Boolean = False
            ' A Parameters item qualifies when get_geo_data_for_PID returns something for its id.
            ' A Data items entry qualifies only when its display text is "Rainfall erosivity".
            ' Under any other option nothing qualifies.
            If option1 = "Parameters" Then nuts3_item = Not IsNothing(get_geo_data_for_PID(i1))
            If option1 = "Data items" Then nuts3_item = (ListBox1.Items(i3).ToString = "Rainfall erosivity")
            ' The Any check on ids keeps duplicates out. save_list runs once after the loop, even
            ' when nothing was added.
            If nuts3_item And Not ListBox2.Items.Cast(Of ItemData).Any(Function(x) x.s = i1) Then ListBox2.Items.Add(New ItemData(ListBox1.Items(i3).ToString, i1))
        Next
        save_list()
    End Sub
    ''' <summary>
    ''' Shows what the item picked in the list of available items is.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        ' Leaves if there is no selected item or no current grid cell. Both IsNothing tests are
        ' evaluated because Or does not short-circuit.
        If IsNothing(ListBox1.SelectedItem) Or IsNothing(DGV_Options.CurrentCell) Then Exit Sub
        Dim id = CType(ListBox1.SelectedItem, ItemData).s
        Dim option1 = DGV_Options.Rows(DGV_Options.CurrentCell.RowIndex).Cells("Option").Value
        ' This is the same file that options_report writes, so the item page replaces the option
        ' description on screen.
        Dim quick_report_file As String = LAD_path & "\parameterisation_options_rep.htm"
        Using outputfile As New System.IO.StreamWriter(quick_report_file)
            Call General_header(outputfile, "core")
            outputfile.WriteLine("<h1>" & option1 & "</h1>")
            ' Parameters pages are built by parameter_desc_html for current_SOLVAVO_year. Other
            ' options get the item text as a heading, and only Data items get a details paragraph
            ' below it.
            If option1 = "Parameters" Then
                parameter_desc_html(outputfile, id, current_SOLVAVO_year)
            Else
                outputfile.WriteLine("<h2>" & ListBox1.SelectedItem.ToString & "</h2>")
                If option1 = "Data items" Then outputfile.WriteLine("<p>" & get_data_item_details(id, 2) & "</p>")
            End If
            Call Endrep(outputfile)
        End Using
        WebBrowser1.Navigate(quick_report_file)
    End Sub
    Private Sub ListBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.DoubleClick
        ' A double-click runs the add button's handler only while that button is enabled, so the
        ' same busy check, duplicate check and save apply.
        If Me.ToolStripButton2.Enabled = True Then ToolStripButton2_Click(sender, New System.EventArgs)
    End Sub
    ''' <summary>
    ''' Adds every ListBox1 item that is not already in ListBox2, skipping certain groups, then
    ''' saves once at the end.
    ''' </summary>
    Private Sub ToolStripButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton7.Click
        'add all items to this list that are not already present
        If routine_running = True Then
            MsgBox("Please wait for the current process to complete.", MsgBoxStyle.Critical, "Cannot proceed")
            Exit Sub
        End If

        If IsNothing(current_ecit) Then
            MsgBox("Please create or open a import template file first", MsgBoxStyle.Information, "Cannot proceed")
            Exit Sub
        End If
        ' The wait cursor is shown while the loops run, and the default cursor is set again after
        ' save_list.
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        Dim mya2, i1, myarray, i2 As Object
        i2 = DGV_Options.CurrentCell.RowIndex
        If DGV_Options.Rows(i2).Cells("Option").Value = "Parameters" AndAlso ListBox1.Items.Count > 0 Then
            'add all items not already present
            Dim i3 As Object
            i3 = -1
            Do
                i3 = i3 + 1
                myarray = CType(ListBox1.Items(i3), ItemData).s 'is the pid
                ' Parameters for which get_parameter_BA returns 2 are left out, matching the "Ba
                ' group" comment.
                mya2 = get_parameter_BA(myarray)
                If mya2 = 2 Then
                    'dont display anything in the Ba group
                Else
                    If ListBox2.Items.Count = 0 Then
                    Else
                        Dim ma1 As Object
                        ma1 = -1
                        Do
                            ma1 = ma1 + 1
                            If CType(ListBox2.Items(ma1), ItemData).s = myarray Then
                                ' GoTo 62 jumps to the loop's end test and skips the add, so it
                                ' works as a "continue" for an id that is already present.
                                GoTo 62
                            End If
                            If ma1 = ListBox2.Items.Count - 1 Then Exit Do
                        Loop
                    End If
                    ListBox2.Items.Add(New ItemData(ListBox1.Items(i3).ToString, CLng(myarray)))
                End If
62:             If i3 = ListBox1.Items.Count - 1 Then Exit Do
            Loop
        End If

        If DGV_Options.Rows(i2).Cells("Option").Value = "Data items" AndAlso ListBox1.Items.Count > 0 Then
            'add all items not already present
            Dim i3 As Object
            i3 = -1
            Do
                i3 = i3 + 1
                i1 = CType(ListBox1.Items(i3), ItemData).s
                ' The ids -16 to -9 and -1 are skipped. Other negative ids, such as -3 and -4, are
                ' added like positive ones if they are missing.
                If i1 = -16 Then
                    'dont display anything in the this group
                ElseIf i1 = -15 Then
                ElseIf i1 = -14 Then
                ElseIf i1 = -13 Then
                ElseIf i1 = -12 Then
                ElseIf i1 = -11 Then
                ElseIf i1 = -10 Then
                ElseIf i1 = -9 Then
                ElseIf i1 = -1 Then
                Else
                    If ListBox2.Items.Count = 0 Then
                    Else
                        Dim ma1 As Object
                        ma1 = -1
                        Do
                            ma1 = ma1 + 1
                            If CType(ListBox2.Items(ma1), ItemData).s = i1 Then
                                ' GoTo 61 skips the add for an id already in ListBox2 and goes on
                                ' to the next item.
                                GoTo 61
                            End If
                            If ma1 = ListBox2.Items.Count - 1 Then Exit Do
                        Loop
                    End If
                    ListBox2.Items.Add(New ItemData(ListBox1.Items(i3).ToString, CLng(i1)))
                End If
61:             If i3 = ListBox1.Items.Count - 1 Then Exit Do
            Loop
        End If

        ' Nothing is added for Features, but save_list below still rewrites the Features table
        ' from the current ListBox2.
        If DGV_Options.Rows(i2).Cells("Option").Value = "Features" Then

        End If

        'call save to save the changes
        save_list()
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub
    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
        'export a spreadsheet to user defined values
        If routine_running = True Then
            MsgBox("Please wait for the current process to complete.", MsgBoxStyle.Critical, "Cannot proceed")
            Exit Sub
        End If
        ' The flag blocks the other buttons during the export. Finally clears it even if
        ' export_excel_template throws, so the form does not stay locked.
        routine_running = True
        Try
        export_excel_template()
        Finally
        routine_running = False
        End Try
    End Sub

End Class
