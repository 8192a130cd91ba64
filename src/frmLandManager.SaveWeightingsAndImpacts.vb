' Keeps the land manager's working database in step with on-screen and stored settings. Impact
' weightings come from per-user registry settings, falling back to each reference list's default
' weight from efadb. One function compares these weightings with the working [Weightings] table,
' and a companion sub rewrites that table with the same values. Three save routines replace a
' land's impact rows with the contents of the form's grids and upsert marker rows in [Data]; the
' general one then triggers group aggregation. The remaining helpers snapshot, clear and restore
' the group grid's row selection through a one-column copy grid, and place a select-all control on
' that grid.
Partial Public Class frmLandManager
    Inherits System.Windows.Forms.Form

    Public Function have_weightings_have_changed() As Boolean
        'have the weightings changed?
        'linked to "save_weightings"
        Dim tSQL As String
        Dim tSQL_NewValues As String
        Dim i As Object
        Dim j As Object
        Dim rs_current As DAO.Recordset
        Dim rs_previous As DAO.Recordset
        Dim db_current As DAO.Database
        Dim db_previous As DAO.Database
        Dim kId As Object
        Dim tsumkId As Object
        Dim NewValue As Object
        Dim ws_current As DAO.DBEngine
        Dim ws_previous As DAO.DBEngine
        Dim tnewid As Object
        Dim fn_return As Boolean
        Dim tfieldname As Object

        fn_return = False

        ws_previous = New DAO.DBEngine
        ' Reference lists come from efadb and the current weightings from current_fmdb; both
        ' databases stay open until dbexit.
        db_previous = ws_previous.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        ws_current = New DAO.DBEngine
        db_current = ws_current.OpenDatabase(current_fmdb)

        tSQL = "SELECT * from [Weightings]"
        rs_current = db_current.OpenRecordset(tSQL)

        ' An empty [Weightings] table returns False without any comparison, so an unsaved file
        ' does not count as changed.
        If rs_current.EOF Then
            rs_current.Close()
            GoTo dbexit
        End If

        rs_current.Close()

        ' i runs from 1 to 3 and doubles as the TID stored in [Weightings]; each value selects one
        ' reference list table, e.g. i = 2 reads [BD List].
        i = 0
        Do
            i = i + 1

            tnewid = ""
            If i = 1 Then tnewid = "ES"
            If i = 2 Then tnewid = "BD"
            If i = 3 Then tnewid = "MG"

            tSQL = "SELECT * from [" & tnewid & " List]"
            rs_previous = db_previous.OpenRecordset(tSQL)

            ' DAO only reports the full RecordCount after moving to the last record, so the cursor
            ' goes there and back before counting. An empty list gives 0 and skips the inner loop.
            If Not rs_previous.EOF Then rs_previous.MoveLast()
            tsumkId = rs_previous.RecordCount
            If tsumkId > 0 Then rs_previous.MoveFirst()

            j = 0
            ' The loop leaves on j = tsumkId before MoveNext, so the cursor never steps past the
            ' last record.
            Do While j < tsumkId
                j = j + 1
                kId = rs_previous.Fields(tnewid & " ID").Value

                tfieldname = "IID_" & CStr(rs_previous.Fields(tnewid & " ID").Value)

                ' A registry value under section ImpactAggWeights<i>, key IID_<id>, takes
                ' priority; the -999 default means nothing is stored, so the list's default weight
                ' is used instead. For i = 1 and ID 7 the key is IID_7 in ImpactAggWeights1.
                NewValue = GetSetting(Application.ProductName, "ImpactAggWeights" & i, tfieldname, -999)
                If NewValue = -999 Then
                    NewValue = rs_previous.Fields(tnewid & " Default weight").Value
                End If
                tSQL_NewValues = "SELECT * from [Weightings] where [TID] = " & i & " and [IID] = " & kId
                rs_current = db_current.OpenRecordset(tSQL_NewValues)

                ' A missing row and a differing Value both count as changed. The first one found
                ' ends the search at dbexit, after the open recordsets are closed.
                If rs_current.EOF Then
                    rs_current.Close()
                    fn_return = True
                    rs_previous.Close()
                    GoTo dbexit
                Else
                    If rs_current.Fields("Value").Value <> NewValue Then
                        fn_return = True
                        rs_current.Close()
                        rs_previous.Close()
                        GoTo dbexit
                    End If
                End If

                rs_current.Close()

                If j = tsumkId Then
                    Exit Do
                End If

                rs_previous.MoveNext()
            Loop

            rs_previous.Close()

            If i = 3 Then
                Exit Do
            End If

        Loop

' Every path that reaches here has already closed any recordset it opened, so this block only
' drops references and closes both databases.
dbexit:
        rs_previous = Nothing
        db_previous.Close()
        db_previous = Nothing
        rs_current = Nothing
        db_current.Close()
        db_current = Nothing

        Return fn_return
    End Function

    ''' <summary>
    ''' Rebuilds [Weightings] from scratch with the values have_weightings_have_changed compares
    ''' against. Every existing row is deleted, then one row is added per reference list entry, with
    ''' TID = list number, IID = the entry's ID and Value resolved the same way (registry, else
    ''' default weight).
    ''' </summary>
    Public Sub save_weightings()
        Dim tSQL As String
        Dim i As Object
        Dim j As Object
        Dim rs_current As DAO.Recordset
        Dim rs_previous As DAO.Recordset
        Dim db_current As DAO.Database
        Dim db_previous As DAO.Database
        Dim tsumkId As Object
        Dim NewValue As Object
        Dim ws_current As DAO.DBEngine
        Dim ws_previous As DAO.DBEngine
        Dim tnewid As Object
        Dim tfieldname As Object

        ws_previous = New DAO.DBEngine
        db_previous = ws_previous.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        ws_current = New DAO.DBEngine
        db_current = ws_current.OpenDatabase(current_fmdb)

        tSQL = "SELECT * from [Weightings]"
        rs_current = db_current.OpenRecordset(tSQL)

        ' Rows are counted after MoveLast and deleted in place one at a time. The same recordset
        ' stays open afterwards and receives the new rows.
        If Not rs_current.EOF Then
            rs_current.MoveLast()
            tsumkId = rs_current.RecordCount
            rs_current.MoveFirst()

            For kk = 1 To tsumkId
                rs_current.Delete()
                rs_current.MoveNext()
            Next
        End If

        i = 0
        Do
            i = i + 1

            tnewid = ""
            If i = 1 Then tnewid = "ES"
            If i = 2 Then tnewid = "BD"
            If i = 3 Then tnewid = "MG"

            tSQL = "SELECT * from [" & tnewid & " List]"
            rs_previous = db_previous.OpenRecordset(tSQL)

            If Not rs_previous.EOF Then rs_previous.MoveLast()
            tsumkId = rs_previous.RecordCount
            If tsumkId > 0 Then rs_previous.MoveFirst()

            j = 0
            Do While j < tsumkId
                j = j + 1

                tfieldname = "IID_" & CStr(rs_previous.Fields(tnewid & " ID").Value)

                ' Same lookup as in the check: -999 means no saved weight, so the list's default
                ' weight is used.
                NewValue = GetSetting(Application.ProductName, "ImpactAggWeights" & i, tfieldname, -999)
                If NewValue = -999 Then
                    NewValue = rs_previous.Fields(tnewid & " Default weight").Value
                End If

                rs_current.AddNew()
                rs_current.Fields("TID").Value = i
                rs_current.Fields("IID").Value = rs_previous.Fields(tnewid & " ID").Value
                rs_current.Fields("Value").Value = NewValue
                rs_current.Update(, False)

                If j = tsumkId Then
                    Exit Do
                End If

                rs_previous.MoveNext()
            Loop

            rs_previous.Close()

            If i = 3 Then
                Exit Do
            End If

        Loop

        ' Closed only after all three lists have been written, because rs_current collects rows
        ' from every list.
        rs_current.Close()
        rs_previous = Nothing
        db_previous.Close()
        db_previous = Nothing
        rs_current = Nothing
        db_current.Close()
        db_current = Nothing
    End Sub

    ''' <summary>
    ''' Upserts the single [Data] row for this land with Parameter ID -101 and stores TeltaFen_Mode
    ''' as its Value. An existing row is edited, otherwise one is added; all key fields are
    ''' rewritten in either case.
    ''' </summary>
    Public Sub save_impact_data_mode(ByVal LID)
        Dim tSQL As String
        Dim rs As DAO.Recordset
        Dim db As DAO.Database
        Dim wb As DAO.DBEngine

        wb = New DAO.DBEngine
        db = wb.OpenDatabase(current_fmdb)

        tSQL = "SELECT * from [Data] where [Land ID] = " & LID & " and [Parameter ID] = -101"
        rs = db.OpenRecordset(tSQL)

        If Not rs.EOF Then
            rs.Edit()
        Else
            rs.AddNew()
        End If

        rs.Fields("Land ID").Value = LID
        rs.Fields("Parameter ID").Value = -101
        rs.Fields("Value ID").Value = 1
        rs.Fields("Value").Value = TeltaFen_Mode

        rs.Update(, False)

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Sub

    ''' <summary>
    ''' Replaces every [TeltaFen Impact] row for LID with the grid's rows, then records
    ''' QuESSAdb_version under Parameter ID -200.
    ''' </summary>
    Public Sub save_TeltaFen_impact_data(ByVal LID)
        Dim tSQL As String
        Dim rs As DAO.Recordset
        Dim db As DAO.Database
        Dim i As Object
        Dim tsumX As Object
        Dim wb As DAO.DBEngine

        wb = New DAO.DBEngine
        db = wb.OpenDatabase(current_fmdb)

        ' Old rows are deleted before the grid is written, so the table ends up holding only what
        ' TeltaFen_Impact shows.
        tSQL = "SELECT * from [TeltaFen Impact] where [LID] = " & LID
        rs = db.OpenRecordset(tSQL)

        If Not rs.EOF Then
            rs.MoveLast()
            tsumX = rs.RecordCount
            rs.MoveFirst()

            ' Deletion stops when i reaches the counted total, so MoveNext is never called after
            ' the last delete.
            i = 0
            Do
                i = i + 1
                rs.Delete()
                If i = tsumX Then
                    Exit Do
                End If
                rs.MoveNext()
            Loop

        End If

        ' With an empty grid the land keeps no TeltaFen impact rows, since the old rows were already
        ' deleted above.
        If TeltaFen_Impact.Rows.Count = 0 Then
            rs.Close()
            rs = Nothing
        Else


            ' i starts at -1 so the first pass writes grid row 0, and the loop ends after row
            ' Rows.Count - 1. One table row is added per grid row, with LID taken from the
            ' argument rather than from the grid.
            i = -1
            Do
                i = i + 1
                rs.AddNew()

                rs.Fields("LID").Value = LID
                rs.Fields("FID").Value = TeltaFen_Impact.Rows(i).Cells("FID").Value
                rs.Fields("SNHID").Value = TeltaFen_Impact.Rows(i).Cells("SNHID").Value
                rs.Fields("IID").Value = TeltaFen_Impact.Rows(i).Cells("IID").Value
                rs.Fields("Range1").Value = TeltaFen_Impact.Rows(i).Cells("Range1").Value
                rs.Fields("Value").Value = TeltaFen_Impact.Rows(i).Cells("Value").Value
                rs.Fields("Range2").Value = TeltaFen_Impact.Rows(i).Cells("Range2").Value
                rs.Fields("Scaled").Value = TeltaFen_Impact.Rows(i).Cells("Scaled").Value

                rs.Update(, False)

                If i = TeltaFen_Impact.Rows.Count - 1 Then
                    Exit Do
                End If
            Loop

            rs.Close()
        End If

        ' Same edit-or-add pattern as save_impact_data_mode, keyed by Parameter ID -200.
        tSQL = "SELECT * from [Data] where [Land ID] = " & LID & " and [Parameter ID] = -200"
        rs = db.OpenRecordset(tSQL)

        If Not rs.EOF Then
            rs.Edit()
        Else
            rs.AddNew()
        End If

        rs.Fields("Land ID").Value = LID
        rs.Fields("Parameter ID").Value = -200
        rs.Fields("Value ID").Value = 1
        rs.Fields("Value").Value = QuESSAdb_version

        rs.Update(, False)

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Sub


    ''' <summary>
    ''' Saves a land's impact state in four steps. It replaces the land's [Impact] rows with
    ''' ImpactGrid, replaces its [Impact (aggregated)] rows with the five level grids, upserts the
    ''' -100 [Data] row with impactdb_version, then calls aggregate_impacts_into_groups.
    ''' </summary>
    Public Sub save_impact_data(ByVal LID)
        Dim tSQL As String
        Dim rs As DAO.Recordset
        Dim db As DAO.Database
        Dim i As Object
        Dim tsumX As Object
        Dim t_grid As DataGridView
        Dim tName As Object
        Dim ro As Object
        Dim group_id As Object
        Dim wb As DAO.DBEngine

        wb = New DAO.DBEngine
        ' The land's group is looked up before anything is written and reused for aggregation at
        ' the end.
        group_id = get_group_land_is_in(LID)

        db = wb.OpenDatabase(current_fmdb)

        tSQL = "SELECT * from [Impact] where [LID] = " & LID
        rs = db.OpenRecordset(tSQL)

        If Not rs.EOF Then
            rs.MoveLast()
            tsumX = rs.RecordCount
            rs.MoveFirst()

            i = 0
            Do
                i = i + 1
                rs.Delete()
                If i = tsumX Then
                    Exit Do
                End If
                rs.MoveNext()
            Loop

        End If

        ' An empty ImpactGrid leaves the land with no [Impact] rows, because the old ones are
        ' already deleted.
        If ImpactGrid.Rows.Count = 0 Then
            rs.Close()
            rs = Nothing
        Else

            i = -1
            Do
                i = i + 1
                rs.AddNew()

                rs.Fields("LID").Value = LID
                rs.Fields("FID").Value = ImpactGrid.Rows(i).Cells("FID").Value
                rs.Fields("IType").Value = ImpactGrid.Rows(i).Cells("IType").Value
                rs.Fields("IID").Value = ImpactGrid.Rows(i).Cells("IID").Value
                rs.Fields("Range1").Value = ImpactGrid.Rows(i).Cells("Range1").Value
                rs.Fields("Value").Value = ImpactGrid.Rows(i).Cells("Value").Value
                rs.Fields("Range2").Value = ImpactGrid.Rows(i).Cells("Range2").Value
                rs.Fields("Scaled").Value = ImpactGrid.Rows(i).Cells("Scaled").Value

                rs.Update(, False)

                If i = ImpactGrid.Rows.Count - 1 Then
                    Exit Do
                End If
            Loop

            rs.Close()
        End If

        tSQL = "SELECT * from [Impact (aggregated)] where [LID] = " & LID
        rs = db.OpenRecordset(tSQL)

        If Not rs.EOF Then
            rs.MoveLast()
            tsumX = rs.RecordCount
            rs.MoveFirst()

            i = 0
            Do
                i = i + 1
                rs.Delete()
                If i = tsumX Then
                    Exit Do
                End If
                rs.MoveNext()
            Loop

        End If

        ' i walks the five grids in order and becomes the Level field, from 0 (Top) to 4 (Class).
        ' tName builds the column names: i = 1 reads Section ID, Section Score Neg and Section
        ' Score Pos. TID always comes from each grid's Top ID column.
        t_grid = TopGrid

        i = -1
        Do
            i = i + 1
            tName = ""

            If i = 0 Then t_grid = TopGrid : tName = "Top"
            If i = 1 Then t_grid = SectionGrid : tName = "Section"
            If i = 2 Then t_grid = DivisionGrid : tName = "Division"
            If i = 3 Then t_grid = GroupGrid : tName = "Group"
            If i = 4 Then t_grid = ClassGrid : tName = "Class"

            ' An empty level grid writes nothing for that level.
            If t_grid.Rows.Count = 0 Then
            Else
                ro = -1
                Do
                    ro = ro + 1

                    rs.AddNew()

                    rs.Fields("LID").Value = LID
                    rs.Fields("Level").Value = i
                    rs.Fields("TID").Value = t_grid.Rows(ro).Cells("Top ID").Value
                    rs.Fields("IID").Value = t_grid.Rows(ro).Cells(tName & " ID").Value
                    rs.Fields("Sneg").Value = t_grid.Rows(ro).Cells(tName & " Score Neg").Value
                    rs.Fields("Spos").Value = t_grid.Rows(ro).Cells(tName & " Score Pos").Value

                    rs.Update(, False)

                    If ro = t_grid.Rows.Count - 1 Then
                        Exit Do
                    End If
                Loop
            End If


            If i = 4 Then
                Exit Do
            End If
        Loop

        rs.Close()

        tSQL = "SELECT * from [Data] where [Land ID] = " & LID & " and [Parameter ID] = -100"
        rs = db.OpenRecordset(tSQL)

        If Not rs.EOF Then
            rs.Edit()
        Else
            rs.AddNew()
        End If

        rs.Fields("Land ID").Value = LID
        rs.Fields("Parameter ID").Value = -100
        rs.Fields("Value ID").Value = 1
        rs.Fields("Value").Value = impactdb_version

        rs.Update(, False)

        rs.Close()

        ' Runs only after every row above has been written and its recordset closed: first for the
        ' land's own group, then with 0.
        aggregate_impacts_into_groups(group_id, 0)
        aggregate_impacts_into_groups(0, 0)

        rs = Nothing
        db.Close()
        db = Nothing
    End Sub

    ''' <summary>
    ''' Sets DGV_Group_MSelect when more than one group row is selected. It then snapshots the
    ''' selection into DGV_Group_copied, a one-column grid with one row per DGV_Group row, so
    ''' DGV_Group_reselect can restore it later.
    ''' </summary>
    Private Sub isDGV_Groupmultiselected()
        Dim tSum As Object
        Dim i As Integer

        tSum = 0

        For ii = 0 To (DGV_Group.Rows.Count - 1)
            If DGV_Group.Rows(ii).Selected = True Then
                tSum = tSum + 1
            End If
        Next

        If tSum > 1 Then
            DGV_Group_MSelect = True
        Else
            DGV_Group_MSelect = False
        End If

        ' Columns and rows are cleared first, so the copy's row count equals DGV_Group's.
        ' Rows.Add(n) adds n blank rows in one call.
        DGV_Group_copied.Columns.Clear()
        DGV_Group_copied.Rows.Clear()

        DGV_Group_copied.Columns.Add("ID", "ID")
        If DGV_Group.Rows.Count > 0 Then DGV_Group_copied.Rows.Add(DGV_Group.Rows.Count)

        For i = 0 To (DGV_Group.Rows.Count - 1)
            If DGV_Group.Rows(i).Selected = True Then
                DGV_Group_copied.Rows(i).Selected = True
            Else
                DGV_Group_copied.Rows(i).Selected = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Clears every selection in the snapshot grid and leaves its rows in place.
    ''' </summary>
    Private Sub clear_auto_select()
        If DGV_Group_copied.Rows.Count = 0 Then Exit Sub

        For ii = 0 To (DGV_Group_copied.Rows.Count - 1)
            DGV_Group_copied.Rows(ii).Selected = False
        Next
    End Sub


    ''' <summary>
    ''' Copies the snapshot's selection flags back to DGV_Group by row index. This needs
    ''' DGV_Group_copied to have at least as many rows, which holds if the group grid has not grown
    ''' since isDGV_Groupmultiselected ran. Rows are matched by position, so reordering in between
    ''' moves the selection.
    ''' </summary>
    Private Sub DGV_Group_reselect()

        Dim i As Integer

        If DGV_Group.Rows.Count = 0 Then Exit Sub

        For i = 0 To (DGV_Group.Rows.Count - 1)
            If DGV_Group_copied.Rows(i).Selected = True Then
                DGV_Group.Rows(i).Selected = True
            Else
                DGV_Group.Rows(i).Selected = False
            End If
        Next
    End Sub


    ''' <summary>
    ''' Places AllSelect as a child of DGV_Group at (1,1), with no text and a transparent
    ''' background, so it sits over the grid's top-left corner.
    ''' </summary>
    Public Sub locate_all_selector()

        AllSelect.Top = 1
        AllSelect.Left = 1
        AllSelect.Text = ""
        AllSelect.Parent = DGV_Group
        AllSelect.BackColor = Color.Transparent
    End Sub

End Class
