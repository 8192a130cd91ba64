' Builds an impact hierarchy grid and answers questions about ranking criteria and impacts,
' reading through DAO from a reference database (efadb) and from the current working database
' (current_fmdb). The grid routine walks the reference hierarchy one level at a time: sections,
' then divisions, groups and classes. It keeps a node only when the working database holds an
' aggregated impact row for it, and writes that node's ID into the grid row for its level. The
' other routines each run one query keyed by their arguments or by the shared current_ranking_ID.
' Every routine opens its own DBEngine connection and closes it before returning, so no open
' database handle survives between calls.
Partial Module Module5

    ''' <summary>
    ''' Places hierarchy node IDs into IHGrid: row 0 holds sections, row 1 divisions, row 2 groups
    ''' and row 3 classes. The grid must already have at least four rows and one column. tp picks
    ''' the hierarchy family and its depth: 1 goes down to classes, 2 down to groups, and 3 shows
    ''' sections only. tp2 picks which impact table and key column filter the nodes. Columns are
    ''' added only when a node needs a position to the right of everything already placed.
    ''' </summary>
    Public Sub impact_icon_hierarchy_grid(tp As Integer, GIDorLID As Integer, tp2 As Integer, IHGrid As DataGridView)

        ' The abbreviation is used both in table names such as "[ES List]" and in field-name
        ' prefixes such as "ES Section ID", so every query below depends on it.
        Dim sect_abrev As Object = ""
        If (tp = 1) Then sect_abrev = "ES"
        If (tp = 2) Then sect_abrev = "BD"
        If (tp = 3) Then sect_abrev = "MG"

        ' GIDorLID goes into GID when tp2 is 1, where it filters the LID column. It goes into AID
        ' when tp2 is 2. Otherwise both variables stay 0.
        Dim GID As Object = 0
        Dim AID As Object = 0
        If (tp2 = 1) Then GID = GIDorLID
        If (tp2 = 2) Then AID = GIDorLID


        Dim solvavo_db As DAO.Database
        Dim dbengine As DAO.DBEngine

        dbengine = New DAO.DBEngine
        ' The reference database supplies the hierarchy "List" tables. It is opened non-exclusive
        ' and not read-only.
        solvavo_db = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")

        Dim current_fmdb_modif As DAO.Database
        Dim dbengine_modif As DAO.DBEngine

        dbengine_modif = New DAO.DBEngine
        ' The working database supplies the "Impact (aggregated)" tables, so each node's presence
        ' is checked against this connection.
        current_fmdb_modif = dbengine_modif.OpenDatabase(current_fmdb, False, False)

        'get all sections
        Dim sql As String

        ' Level 1 rows of the List table are the top-level sections.
        sql = "SELECT * from [" & sect_abrev & " List] where [" & sect_abrev & " Level] = 1"

        Dim rs_sect As DAO.Recordset
        rs_sect = solvavo_db.OpenRecordset(sql)

        ' In DAO, RecordCount counts every row only after moving to the last record. MoveLast on
        ' an empty recordset raises an error, so at least one level-1 row must exist.
        rs_sect.MoveLast()

        Dim nrsect As Object = rs_sect.RecordCount
        rs_sect.MoveFirst()

        ' progr counts placed nodes. It only decides whether the first section reuses the grid's
        ' existing column.
        Dim sect_idx As Object = 0
        Dim progr As Object = 0


        ' Every loop here exits by comparing its counter with the precomputed count, so MoveNext
        ' is never called past the last row.
        Do

            sect_idx = sect_idx + 1

            'get impact
            Dim sql2 As String

            ' With tp2 1 the per-file table is filtered by LID. With tp2 4 the group table is
            ' filtered by AID. Any other tp2 filters the group table's GID column with the AID
            ' variable.
            If (tp2 = 1) Then sql2 = "SELECT * from [Impact (aggregated)] where [TID] = " & tp & " and [IID] = " & rs_sect.Fields(sect_abrev & " Section ID").Value & " and [Level] = 1 and [LID] = " & GID
            If (tp2 = 4) Then sql2 = "SELECT * from [Impact (aggregated) Group] where [TID] = " & tp & " and [IID] = " & rs_sect.Fields(sect_abrev & " Section ID").Value & " and [Level] = 1 and [AID] = " & AID
            If ((tp2 <> 1) And (tp2 <> 4)) Then sql2 = "SELECT * from [Impact (aggregated) Group] where [TID] = " & tp & " and [IID] = " & rs_sect.Fields(sect_abrev & " Section ID").Value & " and [Level] = 1 and [GID] = " & AID

            Dim rs_imp As DAO.Recordset
            rs_imp = current_fmdb_modif.OpenRecordset(sql2)

            ' A section without an impact row is skipped together with its whole subtree, so
            ' children only appear under placed parents.
            If Not rs_imp.EOF Then


                'add impact icon/link
                If progr > 0 Then
                    ' The first placed section writes into the grid's existing last column. Each
                    ' later section adds a new column to the right of everything placed so far.
                    IHGrid.Columns.Add("", "")

                End If
                progr = progr + 1
                Dim last_column_index As Object = IHGrid.Columns.Count - 1

                ' last_column_index becomes the anchor from which this section's divisions are
                ' laid out.
                IHGrid.Rows(0).Cells.Item(last_column_index).Value = rs_sect.Fields(sect_abrev & " Section ID").Value


                ' MG hierarchies stop at sections, so nothing below level 1 is read.
                If tp = 3 Then
                Else

                    'get divisions
                    Dim sql_div As String

                    sql_div = "SELECT * from [" & sect_abrev & " List] where [" & sect_abrev & " Section ID] = " & rs_sect.Fields(sect_abrev & " Section ID").Value & " and [" & sect_abrev & " Level] = 2"


                    Dim rs_div As DAO.Recordset
                    rs_div = solvavo_db.OpenRecordset(sql_div)

                    ' If the section has no divisions, the recordset is closed and the section
                    ' occupies only its own column.
                    If rs_div.EOF Then
                        rs_div.Close()
                    Else

                        rs_div.MoveLast()

                        Dim nrdiv As Object = rs_div.RecordCount
                        rs_div.MoveFirst()

                        Dim div_idx As Object = 0
                        ' Starting one column to the left lets the first increment put the first
                        ' division in the section's own column.
                        Dim last_col_ind_prev As Object = last_column_index - 1

                        Do
                            div_idx = div_idx + 1

                            'get impact
                            Dim sql3 As String

                            If (tp2 = 1) Then sql3 = "SELECT * from [Impact (aggregated)] where [TID] = " & tp & " and [IID] = " & rs_div.Fields(sect_abrev & " Division ID").Value & " and [Level] = 2 and [LID] = " & GID
                            If (tp2 = 4) Then sql3 = "SELECT * from [Impact (aggregated) Group] where [TID] = " & tp & " and [IID] = " & rs_div.Fields(sect_abrev & " Division ID").Value & " and [Level] = 2 and [AID] = " & AID
                            If ((tp2 <> 1) And (tp2 <> 4)) Then sql3 = "SELECT * from [Impact (aggregated) Group] where [TID] = " & tp & " and [IID] = " & rs_div.Fields(sect_abrev & " Division ID").Value & " and [Level] = 2 and [GID] = " & AID

                            Dim rs_impdiv As DAO.Recordset
                            rs_impdiv = current_fmdb_modif.OpenRecordset(sql3)

                            If Not rs_impdiv.EOF Then


                                'add impact icon/link
                                last_col_ind_prev = last_col_ind_prev + 1
                                progr = progr + 1
                                ' A new column is needed only when the pointer has moved past the
                                ' last column. The pointer is then clamped to that new column.
                                ' Example: section in column 0; division A in column 0; its groups
                                ' go to columns 0 and 1, with column 1 added. That leaves the
                                ' division pointer at 2. Division B moves it to 3, which is past
                                ' Count-1 = 1, so a column is added and the pointer is reset to 2,
                                ' just right of the groups.
                                If last_col_ind_prev > (IHGrid.Columns.Count - 1) Then
                                    IHGrid.Columns.Add("", "")
                                    last_col_ind_prev = IHGrid.Columns.Count - 1
                                End If
                                ' Division IDs go in row 1, in the column chosen by the pointer.
                                IHGrid.Rows(1).Cells.Item(last_col_ind_prev).Value = rs_div.Fields(sect_abrev & " Division ID").Value


                                'get groups
                                Dim sql_grp As String

                                sql_grp = "SELECT * from [" & sect_abrev & " List] where [" & sect_abrev & " Division ID] = " & rs_div.Fields(sect_abrev & " Division ID").Value & " and [" & sect_abrev & " Level] = 3"


                                Dim rs_grp As DAO.Recordset
                                rs_grp = solvavo_db.OpenRecordset(sql_grp)


                                If rs_grp.EOF Then
                                    rs_grp.Close()
                                Else

                                    rs_grp.MoveLast()

                                    Dim nrgrp As Object = rs_grp.RecordCount
                                    rs_grp.MoveFirst()

                                    Dim grp_idx As Object = 0
                                    ' The group pointer starts one column left of the division, so
                                    ' the first group sits under its division.
                                    Dim last_col_ind_prev2 As Object = last_col_ind_prev - 1
                                    Do
                                        grp_idx = grp_idx + 1

                                        'get impact
                                        Dim sql4 As String

                                        If (tp2 = 1) Then sql4 = "SELECT * from [Impact (aggregated)] where [TID] = " & tp & " and [IID] = " & rs_grp.Fields(sect_abrev & " Group ID").Value & " and [Level] = 3 and [LID] = " & GID
                                        If (tp2 = 4) Then sql4 = "SELECT * from [Impact (aggregated) Group] where [TID] = " & tp & " and [IID] = " & rs_grp.Fields(sect_abrev & " Group ID").Value & " and [Level] = 3 and [AID] = " & AID
                                        If ((tp2 <> 1) And (tp2 <> 4)) Then sql4 = "SELECT * from [Impact (aggregated) Group] where [TID] = " & tp & " and [IID] = " & rs_grp.Fields(sect_abrev & " Group ID").Value & " and [Level] = 3 and [GID] = " & AID

                                        Dim rs_impgrp As DAO.Recordset
                                        rs_impgrp = current_fmdb_modif.OpenRecordset(sql4)

                                        If Not rs_impgrp.EOF Then

                                            'add impact icon/link
                                            last_col_ind_prev2 = last_col_ind_prev2 + 1
                                            ' Each placed group also advances the division
                                            ' pointer, so the next division starts to the right of
                                            ' this division's groups. The clamp before the next
                                            ' division's write then pulls it back onto the actual
                                            ' new column.
                                            last_col_ind_prev = last_col_ind_prev + 1
                                            If last_col_ind_prev2 > (IHGrid.Columns.Count - 1) Then
                                                IHGrid.Columns.Add("", "")
                                                last_col_ind_prev2 = IHGrid.Columns.Count - 1
                                            End If
                                            IHGrid.Rows(2).Cells.Item(last_col_ind_prev2).Value = rs_grp.Fields(sect_abrev & " Group ID").Value


                                            ' BD (tp 2) and MG (tp 3) stop at groups, so classes
                                            ' are read only for ES.
                                            If tp = 2 Or tp = 3 Then
                                            Else
                                                'get classes
                                                Dim sql_cls As String

                                                ' Level 4 rows linked by group ID are the classes
                                                ' under this group.
                                                sql_cls = "SELECT * from [" & sect_abrev & " List] where [" & sect_abrev & " Group ID] = " & rs_grp.Fields(sect_abrev & " Group ID").Value & " and [" & sect_abrev & " Level] = 4"


                                                Dim rs_cls As DAO.Recordset
                                                rs_cls = solvavo_db.OpenRecordset(sql_cls)


                                                If rs_cls.EOF Then
                                                    rs_cls.Close()
                                                Else

                                                    rs_cls.MoveLast()

                                                    Dim nrcls As Object = rs_cls.RecordCount
                                                    rs_cls.MoveFirst()

                                                    Dim cls_idx As Object = 0
                                                    ' As with groups, the class pointer starts one
                                                    ' column left, so the first class sits under its
                                                    ' group.
                                                    Dim last_col_ind_prev3 As Object = last_col_ind_prev2 - 1

                                                    Do
                                                        cls_idx = cls_idx + 1

                                                        'get impact
                                                        Dim sql5 As String

                                                        If (tp2 = 1) Then sql5 = "SELECT * from [Impact (aggregated)] where [TID] = " & tp & " and [IID] = " & rs_cls.Fields(sect_abrev & " Class ID").Value & " and [Level] = 4 and [LID] = " & GID
                                                        If (tp2 = 4) Then sql5 = "SELECT * from [Impact (aggregated) Group] where [TID] = " & tp & " and [IID] = " & rs_cls.Fields(sect_abrev & " Class ID").Value & " and [Level] = 4 and [AID] = " & AID
                                                        If ((tp2 <> 1) And (tp2 <> 4)) Then sql5 = "SELECT * from [Impact (aggregated) Group] where [TID] = " & tp & " and [IID] = " & rs_cls.Fields(sect_abrev & " Class ID").Value & " and [Level] = 4 and [GID] = " & AID

                                                        Dim rs_impcls As DAO.Recordset
                                                        rs_impcls = current_fmdb_modif.OpenRecordset(sql5)

                                                        If Not rs_impcls.EOF Then

                                                            'add impact icon/link
                                                            last_col_ind_prev3 = last_col_ind_prev3 + 1
                                                            ' Each class placed advances the group and division
                                                            ' pointers in the same way, so the next group or
                                                            ' division starts to the right of these classes.
                                                            last_col_ind_prev2 = last_col_ind_prev2 + 1
                                                            last_col_ind_prev = last_col_ind_prev + 1
                                                            ' Columns are added from the deepest level. Because
                                                            ' the group and division pointers have already
                                                            ' advanced, they stay in step with the new width.
                                                            If last_col_ind_prev3 > (IHGrid.Columns.Count - 1) Then
                                                                IHGrid.Columns.Add("", "")
                                                                last_col_ind_prev3 = IHGrid.Columns.Count - 1
                                                            End If
                                                            ' Class IDs go in row 3.
                                                            IHGrid.Rows(3).Cells.Item(last_col_ind_prev3).Value = rs_cls.Fields(sect_abrev & " Class ID").Value

                                                        End If
                                                        ' Each impact lookup recordset is closed on every
                                                        ' pass, whether or not the node was placed.
                                                        rs_impcls.Close()
                                                        If cls_idx = nrcls Then Exit Do

                                                        rs_cls.MoveNext()
                                                    Loop
                                                    rs_cls.Close()

                                                End If
                                            End If
                                        End If
                                        rs_impgrp.Close()

                                        If grp_idx = nrgrp Then Exit Do

                                        rs_grp.MoveNext()
                                    Loop
                                    rs_grp.Close()

                                End If
                            End If
                            rs_impdiv.Close()

                            If div_idx = nrdiv Then Exit Do

                            rs_div.MoveNext()
                        Loop
                        rs_div.Close()

                    End If
                End If
            End If
            ' Closing here covers sections that were skipped as well as those that were placed.
            rs_imp.Close()

            If sect_idx = nrsect Then Exit Do

            rs_sect.MoveNext()
        Loop

        ' Both connections are closed only after the outer loop, so they stay open for the whole
        ' walk.
        rs_sect.Close()
        rs_sect = Nothing


        solvavo_db.Close()
        solvavo_db = Nothing

        current_fmdb_modif.Close()
        current_fmdb_modif = Nothing

    End Sub

    ''' <summary>
    ''' Returns True when the working database has at least one Criteria row whose RID equals the
    ''' shared current_ranking_ID.
    ''' </summary>
    Public Function are_there_ranking_criteria() As Boolean


        are_there_ranking_criteria = False


        Dim current_fmdb_modif As DAO.Database
        Dim dbengine_modif As DAO.DBEngine

        dbengine_modif = New DAO.DBEngine
        current_fmdb_modif = dbengine_modif.OpenDatabase(current_fmdb, False, False)

        Dim sql As String
        ' Only existence matters, so the test is simply whether the recordset starts at EOF.
        sql = "SELECT * from [Criteria] where [RID] = " & current_ranking_ID

        Dim rs As DAO.Recordset
        rs = current_fmdb_modif.OpenRecordset(sql)


        If rs.EOF Then
            are_there_ranking_criteria = False
        Else

            are_there_ranking_criteria = True

        End If

        rs.Close()
        rs = Nothing

        current_fmdb_modif.Close()
        current_fmdb_modif = Nothing
    End Function

    ''' <summary>
    ''' Fills lst with one ItemData per criterion of the current ranking, pairing a display name
    ''' with its Criteria ID. It then selects the first entry if there is one.
    ''' </summary>
    Public Sub criteria_list(lst As ListBox)

        Dim current_fmdb_modif As DAO.Database, dbengine_modif As DAO.DBEngine
        dbengine_modif = New DAO.DBEngine
        current_fmdb_modif = dbengine_modif.OpenDatabase(current_fmdb, False, False)
        ' The list is cleared before querying, so an empty result leaves it empty with no
        ' selection.
        lst.Items.Clear()

        Dim sql As String
        sql = "SELECT * from [Criteria] where [RID] = " & current_ranking_ID

        Dim rs As DAO.Recordset
        rs = current_fmdb_modif.OpenRecordset(sql)

        'criteria...
        If rs.EOF Then
            rs.Close()
        Else

            ' The record count is made exact with MoveLast so the loop can stop on the last row
            ' without passing EOF.
            rs.MoveLast()
            Dim nr_rsult As Object = rs.RecordCount
            rs.MoveFirst()

            'write each item
            Dim idx As Object = 0
            Do
                idx = idx + 1
                Dim c_s As Object = ""


                'ES impacts
                If rs.Fields("TID").Value = 0 Then

                    ' When TID is 0, IID values 1 to 5 map to fixed display names. Any other IID
                    ' leaves c_s as an empty string.
                    If (rs.Fields("IID").Value = 1) Then c_s = "Ecosystem services"
                    If (rs.Fields("IID").Value = 2) Then c_s = "Biodiversity"
                    If (rs.Fields("IID").Value = 3) Then c_s = "Management"
                    If (rs.Fields("IID").Value = 4) Then c_s = "Land taken out of production"
                    If (rs.Fields("IID").Value = 5) Then c_s = "Feature diversity index"

                Else
                    ' For any other TID, the name is looked up with get_impact_name_central,
                    ' passing 3 as its third argument.
                    c_s = get_impact_name_central(rs.Fields("IID").Value, rs.Fields("TID").Value, 3)
                End If

                ' The Criteria ID travels with the text, so callers can recover the key from the
                ' selected item.
                lst.Items.Add(New ItemData(c_s, rs.Fields("Criteria ID").Value))


                If idx = nr_rsult Then
                    Exit Do
                End If

                rs.MoveNext()
            Loop
            rs.Close()

        End If
        rs = Nothing

        current_fmdb_modif.Close()
        current_fmdb_modif = Nothing
        ' Selecting index 0 happens after the database is closed, so any selection-change handler
        ' runs without this connection open.
        If (lst.Items.Count > 0) Then lst.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Returns True when "Impact (aggregated)" in the working database has a row for this TID and
    ''' IID at any level other than 0.
    ''' </summary>
    Public Function is_impact_in_current_file(TID, IID) As Boolean

        is_impact_in_current_file = False


        Dim current_fmdb_modif As DAO.Database
        Dim dbengine_modif As DAO.DBEngine

        dbengine_modif = New DAO.DBEngine
        current_fmdb_modif = dbengine_modif.OpenDatabase(current_fmdb, False, False)


        Dim sql As String
        ' TID and IID are untyped parameters concatenated straight into the SQL text. Both must
        ' therefore render as valid numeric literals.
        sql = "SELECT * from [Impact (aggregated)] where [TID] = " & TID & " and [IID] = " & IID & " and [Level] <> 0"

        Dim rs_imp As DAO.Recordset
        rs_imp = current_fmdb_modif.OpenRecordset(sql)

        If rs_imp.EOF Then
            rs_imp.Close()
        Else
            is_impact_in_current_file = True
            rs_imp.Close()
        End If

        rs_imp = Nothing

        current_fmdb_modif.Close()
        current_fmdb_modif = Nothing
    End Function

End Module
