' Reveals rows of the single-parameter grid DGV_Single for a feature, fills their values for a
' land ID, and loads the impact grid, reading Access databases through DAO.
' setup_DGV_Single_parameters decides which rows become visible: unit rows from
' Feature-Dimensions, then width and height rows via add_dimensions_for_rules_DGV_Single, then
' TeltaFen data-item rows, then rows listed in Feature-Parameters after mode filters.
' load_DGV_Single_data then writes each row's stored value for a land ID from current_fmdb into
' column 2, and load_impact_data appends one ImpactGrid row per Impact record. Grid rows are
' matched by the parameter ID held in column 0, and each routine opens and closes its own
' database.
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.PowerPacks
Imports System
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports DAO

Partial Public Class frmLandManager
    Inherits System.Windows.Forms.Form

#Region "Sub routines"

    ''' <summary>
    ''' Makes the DGV_Single row whose column 0 equals PID visible when any dimension rule for the
    ''' feature's elements, or for the feature itself, has a nonzero min or max. Only PID -5 (width
    ''' fields) and -8 (height fields) select column names, and setup_DGV_Single_parameters calls it
    ''' with exactly these two.
    ''' </summary>
    Public Sub add_dimensions_for_rules_DGV_Single(ByVal PID, ByVal FID)

        Dim query, sql As String
        Dim parameter_min, parameter_max, parameter_name As Object
        Dim dbe As DBEngine
        Dim db As DAO.Database
        Dim search_recordset, rules_recordset As Recordset
        dbe = New DAO.DBEngine
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        parameter_min = ""
        parameter_max = ""
        parameter_name = ""

        ' The field names chosen here index both rule tables below, e.g. PID -8 reads "Min height"
        ' and "Max height".
        If PID = -5 Then
            parameter_min = "Min width"
            parameter_max = "Max width"
            parameter_name = "Width (m)"
        End If
        If PID = -8 Then
            parameter_min = "Min height"
            parameter_max = "Max height"
            parameter_name = "Height (m)"
        End If

        query = "SELECT * from [Element-Features] where [MSID] = " & current_MSID & " and [FID] = " & CLng(FID) & " and [SOLVAVO Year] = " & current_SOLVAVO_year

        search_recordset = db.OpenRecordset(query)

        ' With no elements the jump goes straight to close_db, so the feature-level rules further
        ' down are not checked either.
        If search_recordset.EOF Then
            '... no elements for this feature, so close and exit
            search_recordset.Close()
            GoTo close_db
        End If
        Dim number_of_elements, counter1, counter2, number_of_rules, y As Object
        ' MoveLast is needed before RecordCount because a DAO recordset counts only the records
        ' visited so far; the loop then stops by comparing the counter with this total rather than
        ' testing EOF.
        search_recordset.MoveLast()
        number_of_elements = search_recordset.RecordCount
        search_recordset.MoveFirst()

        counter1 = 0
        Do
            counter1 = counter1 + 1
            '... check if value is set - if so then show the PID.
            If search_recordset.Fields("EID").Value = 12 Then
                sql = "SELECT * from [Rules - Dimensions - Buffers] where [Member State ID] = " & current_MSID & " and [Element ID] = " & search_recordset.Fields("EID").Value & " and [SOLVAVO Year] = " & current_SOLVAVO_year
            Else
                sql = "SELECT * from [Rules - Dimensions] where [Member State ID] = " & current_MSID & " and [Element ID] = " & search_recordset.Fields("EID").Value & " and [SOLVAVO Year] = " & current_SOLVAVO_year
            End If
            rules_recordset = db.OpenRecordset(sql)

            ' An element with no rules is passed over, but the element counter is still checked at
            ' next_element.
            If rules_recordset.EOF Then
                rules_recordset.Close()
                GoTo next_element
            End If
            rules_recordset.MoveLast()
            number_of_rules = rules_recordset.RecordCount
            rules_recordset.MoveFirst()

            counter2 = 0
            Do
                counter2 = counter2 + 1

                ' A rule qualifies when either bound is present and nonzero; a null or zero min
                ' falls through to the max test, so min 0 with max 5 shows the row, while min null
                ' with max 0 does not.
                If Not IsDBNull(rules_recordset.Fields(parameter_min).Value) Then
                    If rules_recordset.Fields(parameter_min).Value <> 0 Then GoTo set_param_visible
                    If Not IsDBNull(rules_recordset.Fields(parameter_max).Value) Then
                        If rules_recordset.Fields(parameter_max).Value <> 0 Then GoTo set_param_visible
                    End If
                End If
                If Not IsDBNull(rules_recordset.Fields(parameter_max).Value) Then
                    If rules_recordset.Fields(parameter_max).Value <> 0 Then GoTo set_param_visible
                End If
                GoTo skip_rule

' Scans from row 0 for the matching ID and stops at the first match or the last row, so a PID
' absent from the grid changes nothing; several qualifying rules simply set Visible again.
set_param_visible:
                y = -1
                Do
                    y = y + 1
                    If DGV_Single.Rows(y).Cells(0).Value = PID Then
                        DGV_Single.Rows(y).Visible = True
                        Exit Do
                    ElseIf y = DGV_Single.Rows.Count - 1 Then
                        Exit Do
                    End If
                Loop
skip_rule:
                ' The count test comes before MoveNext so the cursor is never moved past the last
                ' record.
                If counter2 = number_of_rules Then Exit Do

                rules_recordset.MoveNext()
            Loop
            rules_recordset.Close()
next_element:
            If counter1 = number_of_elements Then Exit Do

            search_recordset.MoveNext()
        Loop
        search_recordset.Close()

        ' Second pass over rules attached directly to the feature rather than to its elements,
        ' using the same nonzero-bound test.
        query = "SELECT * from [Rules - Dimensions - Features] where [Member State ID] = " & current_MSID & " and [Feature ID] = " & CLng(FID) & " and [SOLVAVO Year] = " & current_SOLVAVO_year
        search_recordset = db.OpenRecordset(query)

        If search_recordset.EOF Then
            '... no elements for this feature, so close and exit
            search_recordset.Close()
            GoTo close_db
        End If
        search_recordset.MoveLast()
        number_of_elements = search_recordset.RecordCount
        search_recordset.MoveFirst()
        counter1 = 0
        Do
            counter1 = counter1 + 1
            '... check if value is set - if so then show the PID.
            If Not IsDBNull(search_recordset.Fields(parameter_min).Value) Then
                If search_recordset.Fields(parameter_min).Value <> 0 Then GoTo show_param_from_feature
                If Not IsDBNull(search_recordset.Fields(parameter_max).Value) Then
                    If search_recordset.Fields(parameter_max).Value <> 0 Then GoTo show_param_from_feature
                End If
            End If
            If Not IsDBNull(search_recordset.Fields(parameter_max).Value) Then
                If search_recordset.Fields(parameter_max).Value <> 0 Then GoTo show_param_from_feature
            End If
            GoTo skip_FE_rule
show_param_from_feature:
            y = -1
            Do
                y = y + 1
                If DGV_Single.Rows(y).Cells(0).Value = PID Then
                    DGV_Single.Rows(y).Visible = True
                    Exit Do
                ElseIf y = DGV_Single.Rows.Count - 1 Then
                    Exit Do
                End If
            Loop
skip_FE_rule:
            If counter1 = number_of_elements Then Exit Do

            search_recordset.MoveNext()
        Loop
        search_recordset.Close()

' Both recordset variables are released here whichever path reached this label.
close_db:
        rules_recordset = Nothing
        search_recordset = Nothing
        db.Close()
        db = Nothing
    End Sub

    ''' <summary>
    ''' Only ever sets rows visible, never hides them, so any reset must happen before the call.
    ''' TeltaFen_Mode below 2 runs the dimension pass and above 0 runs the data-item pass, so mode 1
    ''' runs both; the Feature-Parameters pass runs in every mode.
    ''' </summary>
    Public Sub setup_DGV_Single_parameters(ByVal FID)
        Dim query As String
        '... populate the parameter surface

        Dim back_guid As Object
        Dim dbe As DBEngine
        Dim db As DAO.Database
        Dim search_recordset As Recordset
        Dim counter, checker, number_of_elements As Object
        dbe = New DAO.DBEngine
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")

        If TeltaFen_Mode < 2 Then

            '... set values in parameter data grid view from efadb.
            query = "SELECT * from [Feature-Dimensions] where [MSID] = " & current_MSID & " and [FID] = " & CLng(FID) & " and [SOLVAVO Year] = " & current_SOLVAVO_year
            search_recordset = db.OpenRecordset(query)
            ' When the current member state has no dimension record, the records stored under MSID
            ' 0 are used instead.
            If search_recordset.EOF Then
                search_recordset.Close()
                'try msid = 0
                query = "SELECT * from [Feature-Dimensions] where [MSID] = 0 and [FID] = " & CLng(FID) & " and [SOLVAVO Year] = " & current_SOLVAVO_year
                search_recordset = db.OpenRecordset(query)
                ' With no dimension record under either MSID, row -4 is shown and the unit loop is
                ' bypassed by jumping to the width and height checks.
                If search_recordset.EOF Then
                    search_recordset.Close()
                    Dim PID_NA As Object
                    PID_NA = -4
                    '... look for values and change
                    checker = -1
                    Do
                        checker = checker + 1
                        ' Continue Do in a Do...Loop While still evaluates the While test, so the
                        ' scan ends at the last row when no ID matches.
                        If Not CInt(DGV_Single.Rows(checker).Cells(0).Value) = PID_NA Then Continue Do
                        DGV_Single.Rows(checker).Visible = True
                        GoTo update_attributes
                    Loop While Not checker = DGV_Single.Rows.Count - 1
                End If
            End If

            search_recordset.MoveLast()
            number_of_elements = search_recordset.RecordCount
            search_recordset.MoveFirst()
            Dim unit_id As Object

            counter = 0
            Do
                counter = counter + 1
                ' Unit ID 1, 2 and 3 map to rows -4, -6 and -7; any other unit leaves 0, which
                ' reveals a row only if one carries ID 0.
                unit_id = 0
                If search_recordset.Fields("Unit ID").Value = 1 Then unit_id = -4
                If search_recordset.Fields("Unit ID").Value = 2 Then unit_id = -6
                If search_recordset.Fields("Unit ID").Value = 3 Then unit_id = -7
                '... look for value and change
                checker = -1
                Do
                    checker = checker + 1
                    If Not CInt(DGV_Single.Rows(checker).Cells(0).Value) = unit_id Then Continue Do
                    DGV_Single.Rows(checker).Visible = True
                    Exit Do
                Loop While Not checker = DGV_Single.Rows.Count - 1

                ' MoveNext runs before the count test here, so after the last record the cursor
                ' only reaches EOF before the loop exits.
                search_recordset.MoveNext()
                If counter = number_of_elements Then Exit Do
            Loop

            search_recordset.Close()

' Width (-5) and height (-8) rows are evaluated after the unit rows, adding rule-driven dimensions
' on top of them.
update_attributes:
            '... update relevant attributes
            add_dimensions_for_rules_DGV_Single(-5, FID)
            add_dimensions_for_rules_DGV_Single(-8, FID)

        End If
        If TeltaFen_Mode > 0 Then
            If Not IsNothing(FID) Then

                ' Data items are matched on FID alone, with no member state or year filter.
                query = "SELECT * from [TeltaFen Feature-Data Items] where [FID] = " & CLng(FID)
                search_recordset = db.OpenRecordset(query)
                If Not search_recordset.EOF Then

                    search_recordset.MoveLast()
                    number_of_elements = search_recordset.RecordCount
                    search_recordset.MoveFirst()

                    counter = 0
                    Do
                        counter = counter + 1
                        '... look for value and change
                        checker = -1
                        Do
                            checker = checker + 1
                            ' Unlike the other scans this one does not stop at the first match, so
                            ' every row carrying the DID becomes visible.
                            If DGV_Single.Rows(checker).Cells(0).Value = search_recordset.Fields("DID").Value Then
                                DGV_Single.Rows(checker).Visible = True
                            End If
                            If checker = DGV_Single.Rows.Count - 1 Then Exit Do
                        Loop
                        If counter = number_of_elements Then Exit Do
                        search_recordset.MoveNext()
                    Loop
                End If
                search_recordset.Close()

                checker = -1
                Do
                    checker = checker + 1
                    ' Row -4 is shown in TeltaFen modes whenever FID is set, whether or not any
                    ' data items were found.
                    If DGV_Single.Rows(checker).Cells(0).Value = -4 Then DGV_Single.Rows(checker).Visible = True
                    If checker = DGV_Single.Rows.Count - 1 Then Exit Do
                Loop
            End If
        End If

        '... set grid rows - FID = 0 shows the core parameters
        If FID = 0 Then
            ' FID 0 selects every Feature-Parameters record, so all listed parameters are
            ' candidates.
            query = "SELECT * from [Feature-Parameters]"
        Else
            query = "SELECT * from [Feature-Parameters] where [FID] = " & CLng(FID)
        End If
        '... open the recordset and find the last record
        search_recordset = db.OpenRecordset(query)
        If search_recordset.EOF Then

            search_recordset.Close()
        Else
            search_recordset.MoveLast()
            Dim number_of_parameters As Object = search_recordset.RecordCount
            search_recordset.MoveFirst()
            Dim PID_E, p_value As Object

            counter = 0
            Do
                counter = counter + 1
                PID_E = search_recordset.Fields("PID").Value
                '... check if obj is for TeltaFen or SOLVAVO only
                If TeltaFen_Mode = 0 Then
                    If Not IsDBNull(search_recordset.Fields("TeltaFen only").Value) Then
                        If search_recordset.Fields("TeltaFen only").Value = 1 Then GoTo disable_parameter
                    End If
                End If
                '... Set SE_only_TeltaFen parameters not applicable
                If TeltaFen_SE_Baseline = 1 Then
                    ' With the SE baseline flag at 1, parameter 139 is never revealed by this
                    ' loop.
                    If PID_E = 139 Then
                        GoTo disable_parameter
                    End If
                End If
                If TeltaFen_Mode = 2 Then
                    If Not IsDBNull(search_recordset.Fields("SOLVAVO only").Value) Then
                        If search_recordset.Fields("SOLVAVO only").Value = 1 Then GoTo disable_parameter
                    End If
                End If

                ' In mode BasicAdvanced 0, parameters for which get_parameter_BA returns 2 are not
                ' revealed.
                If BasicAdvanced = 0 Then
                    p_value = get_parameter_BA(PID_E)
                    If p_value = 2 Then
                        GoTo disable_parameter
                    End If
                End If
                '... look for parameter and change
                checker = -1
                Do
                    checker = checker + 1
                    If Not CInt(DGV_Single.Rows(checker).Cells(0).Value) = PID_E Then Continue Do
                    DGV_Single.Rows(checker).Visible = True
                    Exit Do
                Loop While Not checker = DGV_Single.Rows.Count - 1
disable_parameter:
                search_recordset.MoveNext()
                If counter = number_of_parameters Then Exit Do
            Loop

            search_recordset.Close()
        End If
        '... now close the database
        search_recordset = Nothing
        back_guid = Nothing
        db.Close()
        db = Nothing
    End Sub

    ''' <summary>
    ''' Writes column 2 of every DGV_Single row, visible or not, from the Data records for land LID
    ''' in current_fmdb; rows with no matching record keep what column 2 already held.
    ''' </summary>
    Public Sub load_DGV_Single_data(ByVal LID)
        Dim counter, PID_E As Object
        Dim query As String
        Dim dbe As DBEngine
        Dim db As DAO.Database
        Dim search_recordset As Recordset
        '... find rows using counter
        dbe = New DAO.DBEngine
        db = dbe.OpenDatabase(current_fmdb, False, False)

        counter = -1
        Do
            counter = counter + 1
            PID_E = CInt(DGV_Single.Rows(counter).Cells(0).Value)
            ' One query per grid row, keyed by land ID and that row's parameter ID.
            query = "SELECT * from [Data] where [Land ID] = " & CLng(LID) & " and [Parameter ID] = " & PID_E

            '... open data recordset and
            search_recordset = db.OpenRecordset(query)
            If search_recordset.EOF Then
                GoTo next_row
            End If

            ' IDs -4 and below show the raw Value field; -3 stores a feature ID shown through
            ' get_feature_name; -2 stores 1 or 2 shown as "Existing" or "New", with null shown as
            ' "Existing" and any other value leaving the cell unchanged.
            If PID_E <= -4 Then
                DGV_Single.Rows(counter).Cells(2).Value = search_recordset.Fields("Value").Value
                GoTo next_row
            End If
            If PID_E = -3 Then
                If Not IsDBNull(search_recordset.Fields("Value ID").Value) Then
                    DGV_Single.Rows(counter).Cells(2).Value = get_feature_name(search_recordset.Fields("Value ID").Value)
                End If
                GoTo next_row
            End If
            If PID_E = -2 Then
                If Not IsDBNull(search_recordset.Fields("Value ID").Value) Then
                    If search_recordset.Fields("Value ID").Value = 1 Then
                        DGV_Single.Rows(counter).Cells(2).Value = "Existing"
                    ElseIf search_recordset.Fields("Value ID").Value = 2 Then
                        DGV_Single.Rows(counter).Cells(2).Value = "New"
                    End If
                Else
                    DGV_Single.Rows(counter).Cells(2).Value = "Existing"
                End If
                GoTo next_row
            End If
            ' All remaining IDs turn Value ID into display text through parameter_class_from_ID
            ' with a third argument of 1; a null Value ID leaves the cell unchanged.
            If Not IsDBNull(search_recordset.Fields("Value ID").Value) Then
                DGV_Single.Rows(counter).Cells(2).Value = parameter_class_from_ID(PID_E, search_recordset.Fields("Value ID").Value, 1)
            End If
next_row:
            ' Every path, including the EOF jump, passes here, so each per-row recordset is closed
            ' before the next query opens.
            search_recordset.Close()

            If counter = DGV_Single.Rows.Count - 1 Then Exit Do
        Loop

        search_recordset = Nothing

        '... now close the database
        db.Close()
        db = Nothing
    End Sub

    ''' <summary>
    ''' Appends one ImpactGrid row per Impact record for land LID; existing rows are kept, so
    ''' calling it twice for the same land adds the records twice.
    ''' </summary>
    Public Sub load_impact_data(ByVal LID)
        Dim query As String
        Dim counter, row2, number_of_impacts As Object
        Dim dbe As DBEngine
        Dim db As DAO.Database
        Dim search_recordset As Recordset
        '... open the dbe object
        dbe = New DAO.DBEngine
        db = dbe.OpenDatabase(current_fmdb, False, False)
        '... add a new row to the ImpactGrid
        query = "SELECT * from [Impact] where [LID] = " & CLng(LID)
        '... open recordset and
        search_recordset = db.OpenRecordset(query)
        ' An empty result leaves ImpactGrid untouched and goes straight to closing the database.
        If search_recordset.EOF Then
            search_recordset.Close()
            GoTo close_db
        End If
        search_recordset.MoveLast()
        number_of_impacts = search_recordset.RecordCount
        search_recordset.MoveFirst()
        counter = 0

        Do
            counter = counter + 1
            Me.ImpactGrid.Rows.Add()
            row2 = Me.ImpactGrid.Rows.Count - 1

            ' Cells are addressed by column name, so ImpactGrid needs columns LID, FID, IType,
            ' IID, Range1, Value, Range2 and Scaled; LID comes from the argument, which every
            ' selected record matches.
            Me.ImpactGrid.Rows(row2).Cells("LID").Value = LID
            Me.ImpactGrid.Rows(row2).Cells("FID").Value = search_recordset.Fields("FID").Value
            Me.ImpactGrid.Rows(row2).Cells("IType").Value = search_recordset.Fields("IType").Value
            Me.ImpactGrid.Rows(row2).Cells("IID").Value = search_recordset.Fields("IID").Value
            Me.ImpactGrid.Rows(row2).Cells("Range1").Value = search_recordset.Fields("Range1").Value
            Me.ImpactGrid.Rows(row2).Cells("Value").Value = search_recordset.Fields("Value").Value
            Me.ImpactGrid.Rows(row2).Cells("Range2").Value = search_recordset.Fields("Range2").Value
            Me.ImpactGrid.Rows(row2).Cells("Scaled").Value = search_recordset.Fields("Scaled").Value

            ' The count test before MoveNext keeps the cursor on a valid record when the loop
            ' ends.
            If counter = number_of_impacts Then Exit Do
            search_recordset.MoveNext()
        Loop
        search_recordset.Close()

close_db:
        '... now close the database
        db.Close()
        db = Nothing
    End Sub

#End Region

End Class
