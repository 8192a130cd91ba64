' Reads and rebuilds group-level impact totals in the DAO database at current_fmdb.
' aggregate_impacts_into_groups first deletes a group's or an assessment's rows in [Impact
' (aggregated) Group]. It then walks that set's land objects, taken from [Land] or from
' [Assessment SOLVAVO-Features], and adds each object's [Impact (aggregated)] rows into group rows
' keyed by Level, TID and IID, summing Sneg and Spos. get_aggregated_impact reads one such Sneg or
' Spos value back. get_unweighted_size_group sums get_unweighted_size over the same kind of land
' set, and each method opens and closes its own database.
Imports DAO
Imports System.Data.OleDb
Partial Module Module5


    ''' <summary>
    ''' Only the first matching row is read, so the result assumes at most one row per TID, IID,
    ''' Level and object key, which the aggregation below keeps by updating an existing row instead
    ''' of adding another. Example: tp2 = 2 and GIDorLID = 5 set GID = 5 and query the group table
    ''' by GID.
    ''' </summary>
    Public Function get_aggregated_impact(ByVal GIDorLID, ByVal tp2, ByVal TID, ByVal IID, ByVal Level, ByVal pn)
        ' IID, Level имеют то же значение, TID - временной период
        ' tp2: 1 -> берём Spos и Sneg по LID
        ' 2 -> берём Spos и Sneg по GID
        ' 4 -> берём Spos и Sneg по AID
        ' pn: 0 -> Sneg
        ' 1 -> Spos
        ' получаем сумму по текущему IID и уровню Level воздействий для текущего природно-антропогенного объекта
        ' LID - идентификатор объекта
        Dim LID, GID, AID
        Dim SQLtext As String
        Dim fmdb As Database
        Dim dbEngine As DAO.DBEngine
        Dim sm As Object = 0

        GID = 0
        LID = 0
        AID = 0

        ' A tp2 other than 1, 2 or 4 leaves every key at 0, and the query then falls into the GID
        ' branch with GID = 0.
        If tp2 = 1 Then
            LID = GIDorLID
        ElseIf tp2 = 2 Then
            GID = GIDorLID
        ElseIf tp2 = 4 Then
            AID = GIDorLID
        End If

        dbEngine = New DAO.DBEngine
        fmdb = dbEngine.OpenDatabase(current_fmdb, False, False)

        SQLtext = ""
        If tp2 = 1 Then
            SQLtext = "SELECT * from [Impact (aggregated)] where [TID] = " & TID & " and [IID] = " & IID & " and [Level] = " & Level & " and [LID] = " & LID

        ElseIf tp2 = 4 Then
            SQLtext = "SELECT * from [Impact (aggregated) Group] where [TID] = " & TID & " and [IID] = " & IID & " and [Level] = " & Level & " and [AID] = " & AID
        Else ' tp2 = 2
            SQLtext = "SELECT * from [Impact (aggregated) Group] where [TID] = " & TID & " and [IID] = " & IID & " and [Level] = " & Level & " and [GID] = " & GID
        End If

        Dim reccnt2 As Recordset
        reccnt2 = fmdb.OpenRecordset(SQLtext)
        ' With no matching row, sm keeps its initial 0, so a missing row and a stored zero return
        ' the same value.
        If reccnt2.EOF = True Then
            reccnt2.Close()
        Else

            ' Only pn = 0 selects Sneg; any other value, not just 1, selects Spos.
            If pn = 0 Then
                sm = reccnt2.Fields("Sneg").Value
            Else
                sm = reccnt2.Fields("Spos").Value
            End If

            reccnt2.Close()
        End If
        reccnt2 = Nothing
        fmdb.Close()
        fmdb = Nothing
        get_aggregated_impact = sm
    End Function

    ''' <summary>
    ''' A nonzero AID switches to assessment mode: GID no longer chooses which rows are deleted or
    ''' which land objects are read, but it is still written into the GID field of new rows.
    ''' </summary>
    Public Sub aggregate_impacts_into_groups(ByVal GID, ByVal AID)
        Dim assess_name, TID, LID, IID, Level
        Dim sql_text, sql_text2, sql_text3 As String
        Dim fmdb As Database
        Dim var_Sneg, var_Spos
        Dim dbEngine As DAO.DBEngine
        Dim i, cnt1, cnt2, cnt3, ergl, ergl2


        dbEngine = New DAO.DBEngine
        fmdb = dbEngine.OpenDatabase(current_fmdb, False, False)

        ' Every existing group row for this key is removed first, so rerunning the aggregation
        ' rebuilds the totals instead of adding to old ones.
        If AID = 0 Then
            sql_text = "SELECT * from [Impact (aggregated) Group] where [GID] = " & GID
        Else
            sql_text = "SELECT * from [Impact (aggregated) Group] where [AID] = " & AID
        End If

        Dim reccnt2 As Recordset
        reccnt2 = fmdb.OpenRecordset(sql_text)

        If reccnt2.EOF = False Then
            ' In DAO, RecordCount counts only records visited so far, so MoveLast is needed before
            ' reading it. MoveFirst then returns to the start for the delete loop, which runs
            ' exactly cnt1 times.
            reccnt2.MoveLast()
            cnt1 = reccnt2.RecordCount
            reccnt2.MoveFirst()

            For i = 1 To cnt1
                reccnt2.Delete()
                reccnt2.MoveNext()
            Next
        End If
        reccnt2.Close()
        ' The removal of the previously aggregated data is completed

        If AID = 0 Then
            ' GID = 0 selects every land object in [Land], not a group with ID 0.
            If GID = 0 Then
                sql_text = "SELECT * from [Land]"
            Else
                sql_text = "SELECT * from [Land] where [Group ID] = " & GID
            End If
        Else
            assess_name = get_assess_name(AID)
            ' Doubling single quotes keeps an assessment name that contains an apostrophe from
            ' ending the SQL string literal early.
            sql_text = "SELECT * from [Assessment SOLVAVO-Features] where [Assessment name] = '" & Replace(assess_name & "", "'", "''") & "'"
        End If
        Dim reccnt3 As Recordset
        Dim reccnt4 As Recordset
        reccnt3 = fmdb.OpenRecordset(sql_text)
        If reccnt3.EOF = True Then
            reccnt3.Close()
        Else
            reccnt3.MoveLast()
            cnt2 = reccnt3.RecordCount
            reccnt3.MoveFirst()

            ergl = 0

            ' The loop ends by comparing the counter with cnt2 rather than testing EOF, so it
            ' depends on the count taken after MoveLast above.
            Do While True
                ergl = ergl + 1
                If AID = 0 Then
                    ' The two source tables name the land key differently: "Land ID" in Land and
                    ' "LID" in Assessment SOLVAVO-Features.
                    LID = reccnt3.Fields("Land ID").Value
                Else
                    LID = reccnt3.Fields("LID").Value
                End If

                ' Every aggregated row of this land object is taken, whatever its TID, IID or
                ' Level; each row is then routed to its own group row below.
                sql_text2 = "SELECT * from [Impact (aggregated)] where [LID] = " & LID

                reccnt4 = fmdb.OpenRecordset(sql_text2)
                If reccnt4.EOF = True Then
                    reccnt4.Close()
                Else
                    reccnt4.MoveLast()
                    cnt3 = reccnt4.RecordCount
                    reccnt4.MoveFirst()

                    ergl2 = 0

                    ' Same counted-loop pattern over this object's impact rows, ending when ergl2
                    ' reaches cnt3.
                    Do While True
                        ergl2 = ergl2 + 1
                        Level = reccnt4.Fields("Level").Value
                        TID = reccnt4.Fields("TID").Value ' temporal'nyi period
                        IID = reccnt4.Fields("IID").Value ' ID meopriyatiya, which specifies the impact (irrelevant to the threat)

                        var_Sneg = reccnt4.Fields("Sneg").Value
                        var_Spos = reccnt4.Fields("Spos").Value

                        ' The lookup is reopened for each source row, so a group row inserted
                        ' while handling an earlier land object is found and added to when a later
                        ' object has the same Level, TID and IID.
                        If AID = 0 Then
                            sql_text3 = "SELECT * from [Impact (aggregated) Group] where [GID] = " & GID & " and [Level] = " & Level & " and [TID] = " & TID & " and [IID] = " & IID
                        Else
                            sql_text3 = "SELECT * from [Impact (aggregated) Group] where [AID] = " & AID & " and [Level] = " & Level & " and [TID] = " & TID & " and [IID] = " & IID
                        End If
                        reccnt2 = fmdb.OpenRecordset(sql_text3)
                        If reccnt2.EOF = True Then
                            ' The first contribution creates the row with its own values. Example:
                            ' two land objects each have Level 1, TID 2, IID 3 with Sneg 4 and 6;
                            ' the first inserts Sneg 4, and the second finds that row and edits it
                            ' to 10.
                            reccnt2.AddNew()
                            reccnt2.Fields("GID").Value = GID
                            reccnt2.Fields("AID").Value = AID
                            reccnt2.Fields("Level").Value = Level
                            reccnt2.Fields("TID").Value = TID ' temporal'nyi period
                            reccnt2.Fields("IID").Value = IID ' ID meopriyatiya, which specifies the impact (irrelevant to the threat)
                            reccnt2.Fields("Sneg").Value = var_Sneg
                            reccnt2.Fields("Spos").Value = var_Spos
                            ' The Update call commits the pending AddNew or Edit; without it the
                            ' new or changed values are discarded when the recordset closes.
                            reccnt2.Update(1, False)
                        Else
                            reccnt2.Edit()
                            reccnt2.Fields("Sneg").Value = reccnt2.Fields("Sneg").Value + var_Sneg
                            reccnt2.Fields("Spos").Value = reccnt2.Fields("Spos").Value + var_Spos
                            reccnt2.Update(1, False)
                        End If
                        reccnt2.Close()

                        If ergl2 = cnt3 Then Exit Do

                        reccnt4.MoveNext()
                    Loop
                    reccnt4.Close()
                End If

                If ergl = cnt2 Then Exit Do
                reccnt3.MoveNext()

            Loop
            reccnt3.Close()
        End If
        ' These variables are cleared even when their recordsets were never opened in this call,
        ' for example when the land set is empty.
        reccnt2 = Nothing
        reccnt3 = Nothing
        reccnt4 = Nothing
        fmdb.Close()
        fmdb = Nothing

    End Sub

    ''' <summary>
    ''' Rebuilds totals for a group keyed only by GID. It deletes and re-adds group rows like
    ''' aggregate_impacts_into_groups, but reads land objects only from [Land] and never sets the
    ''' AID field on rows it adds.
    ''' </summary>
    Public Sub aggregate_impacts_into_groups_old(ByVal GID)
        Dim sql_text, sql_text2 As String
        Dim TID, IID, Level
        Dim fmdb As Database
        Dim var_Sneg, var_Spos
        Dim dbEngine As DAO.DBEngine
        Dim i, cnt1, cnt2, cnt3, ergl, ergl2


        dbEngine = New DAO.DBEngine
        fmdb = dbEngine.OpenDatabase(current_fmdb, False, False)

        sql_text = "SELECT * from [Impact (aggregated) Group] where [GID] = " & GID

        Dim reccnt2 As Recordset
        reccnt2 = fmdb.OpenRecordset(sql_text)

        If reccnt2.EOF = False Then
            reccnt2.MoveLast()
            cnt1 = reccnt2.RecordCount
            reccnt2.MoveFirst()

            For i = 1 To cnt1
                reccnt2.Delete()
                reccnt2.MoveNext()
            Next
        End If
        reccnt2.Close()
        ' The removal of the previously aggregated data is completed

        Dim sql_text3 As String
        ' As above, GID = 0 aggregates over every land object in [Land].
        If GID = 0 Then
            sql_text3 = "SELECT * from [Land]"
        Else
            sql_text3 = "SELECT * from [Land] where [Group ID] = " & GID
        End If
        Dim reccnt3 As Recordset
        Dim reccnt4 As Recordset
        reccnt3 = fmdb.OpenRecordset(sql_text3)
        If reccnt3.EOF = True Then
            reccnt3.Close()
        Else
            reccnt3.MoveLast()
            cnt2 = reccnt3.RecordCount
            reccnt3.MoveFirst()

            ergl = 0

            Do While True
                ergl = ergl + 1
                ' Each land object's key is read here from the "Land ID" field and put directly
                ' into the query.
                sql_text2 = "SELECT * from [Impact (aggregated)] where [LID] = " & reccnt3.Fields("Land ID").Value

                reccnt4 = fmdb.OpenRecordset(sql_text2)
                If reccnt4.EOF = True Then
                    reccnt4.Close()
                Else
                    reccnt4.MoveLast()
                    cnt3 = reccnt4.RecordCount
                    reccnt4.MoveFirst()

                    ergl2 = 0

                    Do While True
                        ergl2 = ergl2 + 1
                        Level = reccnt4.Fields("Level").Value
                        TID = reccnt4.Fields("TID").Value ' temporal'nyi period
                        IID = reccnt4.Fields("IID").Value ' ID meopriyatiya, which specifies the impact (irrelevant to the threat)

                        var_Sneg = reccnt4.Fields("Sneg").Value
                        var_Spos = reccnt4.Fields("Spos").Value

                        ' The same per-key lookup is repeated for each source row, so totals for a
                        ' key build up across land objects.
                        sql_text = "SELECT * from [Impact (aggregated) Group] where [GID] = " & GID & " and [Level] = " & Level & " and [TID] = " & TID & " and [IID] = " & IID
                        reccnt2 = fmdb.OpenRecordset(sql_text)
                        ' The first contribution for a key inserts a row; later ones are added
                        ' into its Sneg and Spos.
                        If reccnt2.EOF = True Then
                            reccnt2.AddNew()
                            reccnt2.Fields("GID").Value = GID
                            reccnt2.Fields("Level").Value = Level
                            reccnt2.Fields("TID").Value = TID ' temporal'nyi period
                            reccnt2.Fields("IID").Value = IID ' ID meopriyatiya, which specifies the impact (irrelevant to the threat)
                            reccnt2.Fields("Sneg").Value = var_Sneg
                            reccnt2.Fields("Spos").Value = var_Spos
                            reccnt2.Update(1, False)
                        Else
                            reccnt2.Edit()
                            reccnt2.Fields("Sneg").Value = reccnt2.Fields("Sneg").Value + var_Sneg
                            reccnt2.Fields("Spos").Value = reccnt2.Fields("Spos").Value + var_Spos
                            reccnt2.Update(1, False)
                        End If
                        reccnt2.Close()

                        If ergl2 = cnt3 Then Exit Do

                        reccnt4.MoveNext()
                    Loop
                    reccnt4.Close()
                End If

                If ergl = cnt2 Then Exit Do
                reccnt3.MoveNext()

            Loop
            reccnt3.Close()
        End If
        reccnt2 = Nothing
        reccnt3 = Nothing
        reccnt4 = Nothing
        fmdb.Close()
        fmdb = Nothing
    End Sub

    ''' <summary>
    ''' With tp = 4, GID is treated as an assessment ID and its land objects come from [Assessment
    ''' SOLVAVO-Features]; otherwise GID = 0 means all of [Land] and any other value filters by
    ''' "Group ID". An empty set returns 0.
    ''' </summary>
    Public Function get_unweighted_size_group(ByVal GID, ByVal tp)

        Dim assess_name
        Dim sql_text As String
        Dim fmdb As Database
        Dim dbEngine As DAO.DBEngine
        Dim sm As Object = 0
        Dim cnt1, ergl


        dbEngine = New DAO.DBEngine
        fmdb = dbEngine.OpenDatabase(current_fmdb, False, False)

        sql_text = ""
        If tp = 4 Then
            assess_name = get_assess_name(GID)
            sql_text = "SELECT * from [Assessment SOLVAVO-Features] where [Assessment name] = '" & Replace(assess_name & "", "'", "''") & "'"
        Else

            If GID = 0 Then
                sql_text = "SELECT * from [Land]"
            Else
                sql_text = "SELECT * from [Land] where [Group ID] = " & GID
            End If
        End If

        Dim reccnt3 As Recordset
        reccnt3 = fmdb.OpenRecordset(sql_text)
        If reccnt3.EOF = True Then
            reccnt3.Close()
        Else
            ' MoveLast fills RecordCount before MoveFirst returns to the start for the summing
            ' loop.
            reccnt3.MoveLast()
            cnt1 = reccnt3.RecordCount
            reccnt3.MoveFirst()
            sm = 0
            ergl = 0

            Do While True
                ergl = ergl + 1

                If tp = 4 Then
                    ' The land key field is "LID" in the assessment table and "Land ID" in [Land],
                    ' so the field name follows tp.
                    sm = sm + get_unweighted_size(reccnt3.Fields("LID").Value)
                Else
                    sm = sm + get_unweighted_size(reccnt3.Fields("Land ID").Value)
                End If

                ' The loop ends after cnt1 records, counted with ergl, rather than by testing EOF.
                If ergl = cnt1 Then
                    Exit Do
                End If
                reccnt3.MoveNext()
            Loop
            reccnt3.Close()

        End If
        reccnt3 = Nothing
        fmdb.Close()
        fmdb = Nothing
        get_unweighted_size_group = sm
    End Function

End Module
