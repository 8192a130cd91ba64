' Fills the form's group and single-feature grids from DAO Access databases and drives the impact
' reports. The group grid is filled row by row from the land ID in each row's first cell, and each
' Data record's Parameter ID names the column it is written to. The single grid is built in
' [Order] sequence from the Data Items and Parameters tables, then filled for one land ID. Each
' display_impact routine first sets up the impact grid, gathers unweighted sizes for one land, a
' group or the whole farm, calls impact_report in mode 1 or 2 and finishes with report_display.
' Every database routine opens and closes its own connection, and the display routines do nothing
' when skipflag is 1.
Partial Public Class frmLandManager
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' For each grid row, reads every Data record for that row's land ID and writes it into the
    ''' column whose name is the record's Parameter ID text, formatted by the ID's range. Rows(0) is
    ''' read before any count check, so the grid must hold at least one row.
    ''' </summary>
    Public Sub load_DGV_Group_data()

        Dim sql As String

        Dim FMDB As DAO.Database
        Dim workspace_current_fm As DAO.DBEngine = New DAO.DBEngine
        FMDB = workspace_current_fm.OpenDatabase(current_fmdb, False, False)

        Dim index, searchID, paraID, value_ID, FI As Object

        Dim PV_RS As DAO.Recordset
        Dim n As Object
        Dim i As Object

        ' Starting at -1 makes the first increment address row 0.
        searchID = -1

        Do
            searchID = searchID + 1
            index = DGV_Group.Rows(searchID).Cells(0).Value

            sql = "SELECT * from [Data] where [Land ID] = " & CLng(index)
            PV_RS = FMDB.OpenRecordset(sql)
            ' A land ID with no Data records leaves its row untouched.
            If PV_RS.EOF Then
                PV_RS.Close()
            Else
                ' MoveLast makes RecordCount report every record, and the inner loop then stops
                ' when i reaches n rather than on EOF.
                PV_RS.MoveLast(0)
                n = PV_RS.RecordCount
                PV_RS.MoveFirst()
                i = 0

                Do
                    i = i + 1
                    ' FI is the column key, so Parameter ID 12 writes into the column named "12".
                    ' Cells.Item with a name that matches no column raises an exception.
                    FI = CStr(PV_RS.Fields("Parameter ID").Value)
                    paraID = CInt(PV_RS.Fields("Parameter ID").Value)

                    ' IDs of -100 and below, and 106 and 107, are left as they are.
                    If paraID <= -100 Or paraID <= -200 Then

                    ElseIf paraID = 106 Or paraID = 107 Then

                    ElseIf paraID <= -4 Then
                        ' IDs from -99 to -4 hold a raw entry in Value. A null leaves the cell
                        ' unchanged.
                        If Not IsDBNull(PV_RS.Fields("Value").Value) Then
                            Me.DGV_Group.Rows(searchID).Cells.Item(FI).value = PV_RS.Fields("Value").Value
                        End If
                    ElseIf paraID = -3 Then
                        ' For -3, Value ID refers to a feature, which is shown by its name.
                        If Not IsDBNull(PV_RS.Fields("Value ID").Value) Then Me.DGV_Group.Rows(searchID).Cells.Item(FI).value = get_feature_name(PV_RS.Fields("Value ID").Value)
                    ElseIf paraID = -2 Then
                        ' For -2, a Value ID of 1 shows "Existing" and 2 shows "New", and any
                        ' other ID leaves the cell alone. A null Value ID defaults to "Existing".
                        If Not IsDBNull(PV_RS.Fields("Value ID").Value) Then

                            If PV_RS.Fields("Value ID").Value = 1 Then
                                Me.DGV_Group.Rows(searchID).Cells.Item(FI).value = "Existing"
                            ElseIf PV_RS.Fields("Value ID").Value = 2 Then
                                Me.DGV_Group.Rows(searchID).Cells.Item(FI).value = "New"
                            End If
                        Else

                            Me.DGV_Group.Rows(searchID).Cells.Item(FI).value = "Existing"
                        End If
                    Else
                        ' All remaining IDs (-1 and above, apart from 106 and 107) are class IDs,
                        ' turned into text by parameter_class_from_ID.
                        If Not IsDBNull(PV_RS.Fields("Value ID").Value) Then Me.DGV_Group.Rows(searchID).Cells.Item(FI).value = parameter_class_from_ID(paraID, PV_RS.Fields("Value ID").Value, 1)
                    End If


                    If i = n Then
                        Exit Do
                    Else
                        PV_RS.MoveNext()
                    End If
                Loop
                PV_RS.Close()
                PV_RS = Nothing
            End If

            If searchID = DGV_Group.Rows.Count - 1 Then
                Exit Do
            End If
        Loop

        FMDB.Close()
        FMDB = Nothing

    End Sub

    ''' <summary>
    ''' Column-driven variant that runs one query per row and visible column, using the column name
    ''' as the Parameter ID. Column names must parse as integers, and only the first matching record
    ''' is used.
    ''' </summary>
    Public Sub load_DGV_Group_data_old()

        Dim FMDB As DAO.Database
        Dim workspace_current_fm As DAO.DBEngine = New DAO.DBEngine
        FMDB = workspace_current_fm.OpenDatabase(current_fmdb, False, False)

        Dim LID, searchID, i, paraID As Object
        Dim PV_RS As DAO.Recordset
        Dim sql As String

        searchID = -1

        Do
            searchID = searchID + 1
            LID = DGV_Group.Rows(searchID).Cells(0).Value
            i = -1

            Do
                i = i + 1
                If DGV_Group.Columns.Item(i).visible = False Then
                Else

                    paraID = CInt(Me.DGV_Group.Columns.Item(i).Name)
                    ' Columns named 0 and -1 are not data parameters and are skipped.
                    If paraID = 0 Or paraID = -1 Then

                    Else

                        Dim FI As Object = i
                        sql = "SELECT * from [Data] where [Land ID] = " & CLng(LID) & " and [Parameter ID] = " & paraID
                        PV_RS = FMDB.OpenRecordset(sql)

                        If PV_RS.EOF Then
                            PV_RS.Close()
                        Else
                            If Not IsDBNull(PV_RS.Fields("Value ID").Value) Then

                                ' A Value ID of -2 marks a raw entry in Value. Otherwise Parameter
                                ' ID -3 shows a feature name, and any other ID shows a class name.
                                ' A null Value ID leaves the cell unchanged.
                                If CInt(PV_RS.Fields("Value ID").Value) = -2 Then
                                    Me.DGV_Group.Rows(searchID).Cells.Item(FI).value = PV_RS.Fields("Value").Value

                                ElseIf CInt(PV_RS.Fields("Parameter ID").Value) = -3 Then
                                    Me.DGV_Group.Rows(searchID).Cells.Item(FI).value = get_feature_name(PV_RS.Fields("Value ID").Value)

                                Else
                                    Me.DGV_Group.Rows(searchID).Cells.Item(FI).value = parameter_class_from_ID(paraID, PV_RS.Fields("Value ID").Value, 1)

                                End If
                            End If
                            PV_RS.Close()
                            PV_RS = Nothing
                        End If

                    End If

                End If


                If i = DGV_Group.Columns.Count - 1 Then
                    Exit Do
                End If
            Loop

            If searchID = DGV_Group.Rows.Count - 1 Then
                Exit Do
            End If
        Loop

        FMDB.Close()
        FMDB = Nothing

    End Sub


    ''' <summary>
    ''' Rebuilds DGV_Single from nothing. It adds three columns, then one row per data item, then
    ''' one row per parameter whose Parameter SEI is not 3, with Value blank on every row.
    ''' </summary>
    Public Sub initialise_DGV_Single()

        DGV_Single.Columns.Clear()
        DGV_Single.Rows.Clear()

        DGV_Single.Columns.Add("Parameter ID", "Parameter ID")
        DGV_Single.Columns.Add("Item", "Item")
        DGV_Single.Columns.Add("Value", "Value")

        Dim sql As String
        Dim i, paraID, paraName, rowIndex, n As Object

        Dim EFADB As DAO.Database
        Dim workspace_efadb As DAO.DBEngine = New DAO.DBEngine
        EFADB = workspace_efadb.OpenDatabase(Module1.efadb, False, False, "MS Access;PWD=DATABASE_PASSWORD_PLACEHOLDER")

        Dim RS As DAO.Recordset
        sql = "SELECT * from [Data Items]"
        RS = EFADB.OpenRecordset(sql)
        ' The record count is used as the top [Order] value, so Orders must run from 1 to n
        ' without gaps. Each lookup reads fields from the matched record without an EOF check.
        RS.MoveLast(0)
        n = RS.RecordCount
        RS.Close()

        i = 0
        Do

            i = i + 1
            sql = "SELECT * from [Data Items] where [Order] = " & i
            RS = EFADB.OpenRecordset(sql)

            ' Rows.Add fills the first two cells, and the lines after it set them again and blank
            ' Value.
            DGV_Single.Rows.Add(RS.Fields("DID").Value, RS.Fields("Data Item Name").Value)

            rowIndex = DGV_Single.Rows.Count - 1
            DGV_Single.Rows.Item(rowIndex).Cells(0).Value = RS.Fields("DID").Value
            DGV_Single.Rows.Item(rowIndex).Cells(1).Value = RS.Fields("Data Item Name").Value
            DGV_Single.Rows.Item(rowIndex).Cells(2).value = ""

            RS.Close()
            If i = n Then Exit Do

        Loop

        sql = "SELECT * from [Parameters]"
        RS = EFADB.OpenRecordset(sql)
        RS.MoveLast(0)
        n = RS.RecordCount
        RS.MoveFirst()
        RS.Close()

        i = 0

        Do
            i = i + 1

            sql = "SELECT * from [Parameters] where [Order] = " & i
            RS = EFADB.OpenRecordset(sql)

            ' Parameters with SEI 3 get no row but still advance i, so the loop still ends at n.
            If RS.Fields("Parameter SEI").Value = 3 Then
            Else

                paraID = RS.Fields("Parameter ID").Value
                paraName = get_parameter_name_fromID(paraID)

                DGV_Single.Rows.Add()

                rowIndex = DGV_Single.Rows.Count - 1
                DGV_Single.Rows.Item(rowIndex).Cells(0).Value = paraID
                DGV_Single.Rows.Item(rowIndex).Cells(1).Value = paraName
                DGV_Single.Rows.Item(rowIndex).Cells(2).value = ""

            End If
            RS.Close()
            If i = n Then Exit Do
        Loop

        RS = Nothing
        EFADB.Close()
        EFADB = Nothing

        ' The ID column is hidden but still holds the values that other code reads.
        DGV_Single.Columns(0).Visible = False

    End Sub

    ''' <summary>
    ''' Resets the grid and puts the land name into the first row's Value cell. It adds that
    ''' feature's parameter rows unless get_land_feature_ID returns -1, then loads the values and
    ''' shows the impact.
    ''' </summary>
    Public Sub load_DGV_Single(ByVal LID)

        reset_DGV_Single(1)
        DGV_Single.Rows(0).Cells("Value").Value = get_land_name(LID)

        Dim fi As Object = get_land_feature_ID(LID)
        If fi <> -1 Then setup_DGV_Single_parameters(fi)

        DGV_Single.Columns(0).Visible = False

        load_DGV_Single_data(LID)
        DGV_Single.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells

        display_impact_single_feature(LID)

    End Sub

    Public Sub display_impact_single_feature(ByVal LID)
        ' skipflag 1 suppresses the whole impact display.
        If skipflag = 1 Then

        Else
            setup_ImpactGrid()
            load_impact_data(LID)

            Dim FS, FName As Object

            FS = get_unweighted_size(LID)
            FName = get_land_name(LID)

            ' Mode 1 reports one feature; solvavo_report follows only in this single-feature path.
            impact_report(FS, FName, LID, 1)
            solvavo_report(LID)

            report_display()
        End If
    End Sub

    Public Sub display_impact_group_of_features(ByVal GID)
        If skipflag = 1 Then
            Exit Sub
        End If

        ' Runs load_impact_data for each land in the group and adds their unweighted sizes into
        ' TFS. For example, sizes 2.5 and 4 give TFS 6.5, which goes to impact_report in mode 2
        ' under the group's name.
        setup_ImpactGrid()

        Dim index, TFS, FS, FName, FName2, i As Object
        TFS = 0

        Dim FMDB As DAO.Database
        Dim workspace_current_fm As DAO.DBEngine = New DAO.DBEngine
        FMDB = workspace_current_fm.OpenDatabase(current_fmdb, False, False)
        Dim RS As DAO.Recordset

        Dim sql As String
        sql = "SELECT * from [Land] where [Group ID] = " & CLng(GID)
        RS = FMDB.OpenRecordset(sql)
        ' An empty group closes everything and returns without reporting, so only the impact grid
        ' setup has happened.
        If RS.EOF Then
            RS.Close()
            FMDB.Close()
            RS = Nothing
            FMDB = Nothing
            Exit Sub
        End If
        RS.MoveLast(0)
        ' Despite its name, FName holds the record count, which is the loop's upper bound.
        FName = RS.RecordCount
        RS.MoveFirst()

        i = 0

        Do
            i = i + 1
            index = RS.Fields("Land ID").Value
            load_impact_data(index)
            FS = get_unweighted_size(index)
            TFS = TFS + FS

            RS.MoveNext()
            If i = FName Then Exit Do
        Loop

        RS.Close()
        RS = Nothing
        FMDB.Close()
        FMDB = Nothing

        Dim arrayimpactName
        arrayimpactName = get_group_name(GID)

        impact_report(TFS, arrayimpactName, GID, 2)
        report_display()

    End Sub

    ''' <summary>
    ''' Sums the unweighted size of every Land record and reports it in mode 2 with ID 0. Unlike the
    ''' group path, it never calls load_impact_data.
    ''' </summary>
    Public Sub display_impact_all_features()
        If skipflag = 1 Then
            Exit Sub
        End If

        setup_ImpactGrid()

        Dim index, TFS, FS, FName, FName2, i As Object
        TFS = 0

        Dim FMDB As DAO.Database
        Dim workspace_current_fm As DAO.DBEngine = New DAO.DBEngine
        FMDB = workspace_current_fm.OpenDatabase(current_fmdb, False, False)
        Dim RS As DAO.Recordset

        Dim sql As String
        sql = "SELECT * from [Land]"
        RS = FMDB.OpenRecordset(sql)
        ' With no Land records, TFS stays 0 and the report is still produced.
        If RS.EOF Then
            RS.Close()

        Else
            RS.MoveLast(0)
            FName = RS.RecordCount
            RS.MoveFirst()

            i = 0

            Do
                i = i + 1
                index = RS.Fields("Land ID").Value
                FS = get_unweighted_size(index)
                TFS = TFS + FS

                RS.MoveNext()
                If i = FName Then Exit Do
            Loop

            RS.Close()
        End If
        RS = Nothing
        FMDB.Close()
        FMDB = Nothing

        Dim arrayimpactName
        arrayimpactName = "All features on the farm"

        impact_report(TFS, arrayimpactName, 0, 2)

        report_display()
    End Sub

End Class
