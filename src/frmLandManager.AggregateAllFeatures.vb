' Rolls the scaled impact values in ImpactGrid up a five-level list hierarchy read from the Access
' database. It fills ClassGrid, GroupGrid, DivisionGrid and SectionGrid with separate positive and
' negative scores, and TopGrid with one overall pair per impact type. One outer pass runs for each
' of three impact types (ES, BD, MG), numbered 1 to 3 in the IType column and in every Top ID
' cell. Each level is computed bottom-up, so the next level can read the grid rows just written. A
' list row's score combines impact rows naming its own ID with its children's computed scores,
' each multiplied by a percentage weight from the registry or the list default. BD enters the
' chain at the group level with no class children, and MG scores sections from their own impact
' rows alone.
Partial Public Class frmLandManager
    Inherits Form

    ''' <summary>
    ''' Needs a populated ImpactGrid: with no impact rows, the grids get fresh columns and the
    ''' method returns before any pass runs.
    ''' </summary>
    Sub aggregate_impact_all_features()
        Dim dbsSOLVAVO As DAO.Database
        Dim tempdb As DAO.DBEngine
        Dim dbsCommon As DAO.Recordset
        Dim dbs_sub As DAO.Recordset
        Dim i As Object
        Dim j As Object
        Dim l As Object

        ' save_weightings runs before any weight is read, so any settings it writes are the ones
        ' the GetSetting calls below see.
        save_weightings()

        tempdb = New DAO.DBEngine
        ' Opened non-exclusive and writable; this one handle serves every recordset below and is
        ' closed only in the Finally block.
        dbsSOLVAVO = tempdb.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        Try

        'Build the grid necessary to handle this aggregation
        ClassGrid.Columns.Clear()
        ' Rebuilding the columns gives the fixed names that every later Cells(...) lookup relies
        ' on. The Top ID column tags each row with the pass number i, so rows from all three
        ' impact types can share one grid.
        ClassGrid.Columns.Clear()
        ClassGrid.Columns.Add("Top ID", "Top ID")
        ClassGrid.Columns.Add("Class ID", "Class ID")
        ClassGrid.Columns.Add("Class Score Neg", "Class Score Neg")
        ClassGrid.Columns.Add("Class Score Pos", "Class Score Pos")

        GroupGrid.Columns.Clear()
        GroupGrid.Columns.Clear()
        GroupGrid.Columns.Add("Top ID", "Top ID")
        GroupGrid.Columns.Add("Group ID", "Group ID")
        GroupGrid.Columns.Add("Group Score Neg", "Group Score Neg")
        GroupGrid.Columns.Add("Group Score Pos", "Group Score Pos")

        DivisionGrid.Columns.Clear()
        DivisionGrid.Columns.Clear()
        DivisionGrid.Columns.Add("Top ID", "Top ID")
        DivisionGrid.Columns.Add("Division ID", "Division ID")
        DivisionGrid.Columns.Add("Division Score Neg", "Division Score Neg")
        DivisionGrid.Columns.Add("Division Score Pos", "Division Score Pos")

        SectionGrid.Columns.Clear()
        SectionGrid.Columns.Clear()
        SectionGrid.Columns.Add("Top ID", "Top ID")
        SectionGrid.Columns.Add("Section ID", "Section ID")
        SectionGrid.Columns.Add("Section Score Neg", "Section Score Neg")
        SectionGrid.Columns.Add("Section Score Pos", "Section Score Pos")

        ' TopGrid has no child ID column because it holds at most one row per pass.
        TopGrid.Columns.Clear()
        TopGrid.Columns.Clear()
        TopGrid.Columns.Add("Top ID", "Top ID")
        TopGrid.Columns.Add("Top Score Neg", "Top Score Neg")
        TopGrid.Columns.Add("Top Score Pos", "Top Score Pos")

        ' Checked only after the grids are rebuilt, so an empty ImpactGrid still leaves empty
        ' grids with fresh columns.
        If ImpactGrid.Rows.Count = 0 Then
            Exit Sub
        End If

        'Start from the bottom, aggregating first to the class level, then group level, etc.
        i = 0
        ' One pass per impact type: i takes the values 1, 2 and 3, and the pass number is matched
        ' against IType in ImpactGrid and Top ID in the result grids.
        Do
            i = i + 1
            Dim strImpact As String = ""
            ' strImpact becomes the table and field prefix; for example, when i = 1 the queries
            ' read [ES List] and fields such as [ES ID] and [ES Level].
            If i = 1 Then strImpact = "ES"
            If i = 2 Then strImpact = "BD"
            If i = 3 Then strImpact = "MG"

            'Skip MG for now
            If i = 2 Then GoTo SkipMK
            ' These jumps land inside the loop body and skip whole levels. When i = 2, the pass
            ' goes straight to the group level, with no class scores. When i = 3, it goes straight
            ' to the section level, with no class, group or division scores.
            If i = 3 Then GoTo SkipMG

            'First, aggregate everything up the class level, first to group, then division, etc.
            Dim sSQL2 As String
            ' Level 4 rows are the class entries; each one yields at most one ClassGrid row.
            sSQL2 = "SELECT * from [" & strImpact & " List] where [" & strImpact & " Level] = 4"
            dbsCommon = dbsSOLVAVO.OpenRecordset(sSQL2)

            ' MoveLast makes DAO count every row, so RecordCount is exact. The j counter then ends
            ' the loop on the last row instead of testing EOF.
            dbsCommon.MoveLast()
            Dim recordcount2 As Object = dbsCommon.RecordCount()
            dbsCommon.MoveFirst()

            j = 0
            Do
                j = j + 1

                ' Last valid ImpactGrid index; the scan runs k from 0 up to it, which relies on
                ' the earlier check that ImpactGrid has at least one row.
                Dim nrecords2 As Object = ImpactGrid.Rows.Count - 1
                ' sum_pos and sum_neg count contributions, and sum_prod_pos and sum_prod_neg hold
                ' their weighted totals; all four restart at zero for each list row.
                Dim sum_pos As Object = 0
                Dim sum_prod_pos As Object = 0
                Dim sum_neg As Object = 0
                Dim sum_prod_neg As Object = 0
                Dim k As Object = -1
                Do

                    k = k + 1
                    ' An impact row counts only when it belongs to this pass's type and names this
                    ' list row's ID.
                    If ImpactGrid.Rows(k).Cells("IType").Value = i And ImpactGrid.Rows(k).Cells("IID").Value = dbsCommon.Fields(strImpact & " ID").Value Then

                        Dim settingname As String

                        settingname = "IID_" & dbsCommon.Fields(strImpact & " ID").Value
                        Dim weight As Object
                        ' Weights are stored per impact type (registry section ImpactAggWeights1
                        ' to ImpactAggWeights3) and per ID (key IID_ followed by the ID); -999 is
                        ' the not-found value.
                        weight = GetSetting(Application.ProductName, "ImpactAggWeights" & i, settingname, -999)

                        ' A missing key returns -999 and falls back to the list's Default weight
                        ' column; a stored value of exactly -999 falls back the same way.
                        If weight = -999 Then
                            weight = dbsCommon.Fields(strImpact & " Default weight").Value
                        End If
                        ' Weights are percentages. A weight of 50 becomes 0.5, so a Scaled value
                        ' of 0.8 adds 0.4 to sum_prod_pos and 1 to sum_pos.
                        weight = weight / 100

                        ' Zero goes to the negative side here: a Scaled value of 0 raises sum_neg
                        ' without changing sum_prod_neg, which pulls the negative average toward
                        ' zero.
                        If CDbl(ImpactGrid.Rows(k).Cells("Scaled").Value) > 0 Then
                            sum_pos = sum_pos + 1
                            sum_prod_pos = sum_prod_pos + CDbl(ImpactGrid.Rows(k).Cells("Scaled").Value) * weight
                        Else
                            sum_neg = sum_neg + 1
                            sum_prod_neg = sum_prod_neg + CDbl(ImpactGrid.Rows(k).Cells("Scaled").Value) * weight
                        End If
                    End If

                    'Close impact vector
                    If k = nrecords2 Then Exit Do
                Loop

                'Now aggregate to the class level. 
                Dim sSQL3 As String
                ' Level 5 rows with this Class ID are the class's children; their impact rows add
                ' into the same four sums as the class's own.
                sSQL3 = "SELECT * from [" & strImpact & " List] where [" & strImpact & " Class ID] = " & dbsCommon.Fields(strImpact & " Class ID").Value & " and [" & strImpact & " Level] = 5"
                dbs_sub = dbsSOLVAVO.OpenRecordset(sSQL3)
                ' The EOF test keeps MoveLast off an empty child set; a class with no level 5 rows
                ' keeps only its direct contributions.
                If Not dbs_sub.EOF Then
                    dbs_sub.MoveLast()
                    Dim recordcount3 As Object = dbs_sub.RecordCount()
                    dbs_sub.MoveFirst()

                    l = 0
                    Do
                        l = l + 1

                        k = -1
                        Do
                            k = k + 1

                            If ImpactGrid.Rows(k).Cells("IType").Value = i And ImpactGrid.Rows(k).Cells("IID").Value = dbs_sub.Fields(strImpact & " ID").Value Then

                                Dim settingname As String

                                ' The key is built from the class row (dbsCommon), not the child
                                ' (dbs_sub), so every level 5 child of one class gets the same
                                ' weight.
                                settingname = "IID_" & dbsCommon.Fields(strImpact & " ID").Value
                                Dim weight As Object
                                weight = GetSetting(Application.ProductName, "ImpactAggWeights" & i, settingname, -999)

                                If weight = -999 Then
                                    weight = dbsCommon.Fields(strImpact & " Default weight").Value
                                End If
                                weight = weight / 100

                                If CDbl(ImpactGrid.Rows(k).Cells("Scaled").Value) > 0 Then
                                    sum_pos = sum_pos + 1
                                    sum_prod_pos = sum_prod_pos + CDbl(ImpactGrid.Rows(k).Cells("Scaled").Value) * weight
                                Else
                                    sum_neg = sum_neg + 1
                                    sum_prod_neg = sum_prod_neg + CDbl(ImpactGrid.Rows(k).Cells("Scaled").Value) * weight
                                End If

                            End If

                            'Close impact vector
                            If k = nrecords2 Then Exit Do
                        Loop

                        ' l counts children against recordcount3, so the loop stops on the last
                        ' child without moving past it.
                        If l = recordcount3 Then Exit Do
                        dbs_sub.MoveNext()
                    Loop
                End If
                ' Closed on both branches, because the recordset is opened even when it turns out
                ' empty.
                dbs_sub.Close()

                'Now add the row to the class grid
                If sum_neg > 0 Or sum_pos > 0 Then
                    ' A row is written only when something contributed. A class with no matching
                    ' impact rows leaves no ClassGrid entry, and the group level then finds
                    ' nothing for it.
                    ClassGrid.Rows.Add()
                    Dim nc As Object
                    nc = ClassGrid.Rows.Count - 1
                    ClassGrid.Rows(nc).Cells("Top ID").Value = i
                    ClassGrid.Rows(nc).Cells("Class ID").Value = dbsCommon.Fields(strImpact & " Class ID").Value
                    ' Each side is its weighted total divided by its count of contributions, not
                    ' by the sum of weights. For example, positive values 0.8 and 0.4 with weights
                    ' 50 and 100 give (0.4 + 0.4) / 2 = 0.4.
                    If sum_neg > 0 Then
                        ClassGrid.Rows(nc).Cells("Class Score Neg").Value = sum_prod_neg / sum_neg
                    Else
                        ' An empty side is stored as 0, so the later > 0 and < 0 tests ignore it.
                        ClassGrid.Rows(nc).Cells("Class Score Neg").Value = 0
                    End If

                    If sum_pos > 0 Then
                        ClassGrid.Rows(nc).Cells("Class Score Pos").Value = sum_prod_pos / sum_pos
                    Else
                        ClassGrid.Rows(nc).Cells("Class Score Pos").Value = 0
                    End If

                End If

                ' Same counter-based stop as above: the loop ends on the last class row before
                ' MoveNext could pass EOF.
                If j = recordcount2 Then Exit Do
                dbsCommon.MoveNext()
            Loop
            dbsCommon.Close()

' Entry point for i = 2; from here on, the group, division, section and top levels run.
SkipMK:

            'Now aggregate to the group level. 
            sSQL2 = "SELECT * from [" & strImpact & " List] where [" & strImpact & " Level] = 3"
            ' Level 3 rows are groups; their direct impact rows are summed exactly as at the class
            ' level.
            dbsCommon = dbsSOLVAVO.OpenRecordset(sSQL2)

            dbsCommon.MoveLast()
            recordcount2 = dbsCommon.RecordCount()
            dbsCommon.MoveFirst()

            j = 0
            Do
                j = j + 1

                Dim nrecords2 As Object = ImpactGrid.Rows.Count - 1
                Dim sum_pos As Object = 0
                Dim sum_prod_pos As Object = 0
                Dim sum_neg As Object = 0
                Dim sum_prod_neg As Object = 0
                Dim k As Object = -1
                Do
                    k = k + 1
                    If ImpactGrid.Rows(k).Cells("IType").Value = i And ImpactGrid.Rows(k).Cells("IID").Value = dbsCommon.Fields(strImpact & " ID").Value Then

                        Dim settingname As String

                        settingname = "IID_" & dbsCommon.Fields(strImpact & " ID").Value
                        Dim weight As Object
                        weight = GetSetting(Application.ProductName, "ImpactAggWeights" & i, settingname, -999)

                        If weight = -999 Then
                            weight = dbsCommon.Fields(strImpact & " Default weight").Value
                        End If
                        weight = weight / 100

                        If CDbl(ImpactGrid.Rows(k).Cells("Scaled").Value) > 0 Then
                            sum_pos = sum_pos + 1
                            sum_prod_pos = sum_prod_pos + CDbl(ImpactGrid.Rows(k).Cells("Scaled").Value) * weight
                        Else
                            sum_neg = sum_neg + 1
                            sum_prod_neg = sum_prod_neg + CDbl(ImpactGrid.Rows(k).Cells("Scaled").Value) * weight
                        End If

                    End If

                    'Close impact vector
                    If k = nrecords2 Then Exit Do
                Loop

                ' For i = 2, ClassGrid has no rows of this type, so the class rollup is skipped
                ' and a BD group's score comes only from its own impact rows.
                If i <> 2 Then

                    Dim sSQL3 As String
                    ' Level 4 rows sharing this Group ID are the group's classes; their scores are
                    ' found in ClassGrid by Class ID and Top ID.
                    sSQL3 = "SELECT * from [" & strImpact & " List] where [" & strImpact & " Group ID] = " & dbsCommon.Fields(strImpact & " Group ID").Value & " and [" & strImpact & " Level] = 4"
                    dbs_sub = dbsSOLVAVO.OpenRecordset(sSQL3)
                    If Not dbs_sub.EOF Then
                        dbs_sub.MoveLast()
                        Dim recordcount3 As Object = dbs_sub.RecordCount()
                        dbs_sub.MoveFirst()

                        l = 0
                        Do
                            l = l + 1
                            ' nrecords2 now holds the last ClassGrid index; -1 means ClassGrid is
                            ' empty, and the scan is skipped.
                            nrecords2 = ClassGrid.Rows.Count - 1

                            If nrecords2 <> -1 Then
                                k = -1
                                Do
                                    k = k + 1
                                    ' Every ClassGrid row with the child's Class ID and this
                                    ' pass's Top ID is counted, so a class ID written twice
                                    ' contributes twice.
                                    If ClassGrid.Rows(k).Cells("Class ID").Value = dbs_sub.Fields(strImpact & " Class ID").Value And ClassGrid.Rows(k).Cells("Top ID").Value = i Then

                                        Dim settingname As String

                                        ' The weight comes from the group row (dbsCommon), so all
                                        ' of a group's classes share it.
                                        settingname = "IID_" & dbsCommon.Fields(strImpact & " ID").Value
                                        Dim weight As Object
                                        weight = GetSetting(Application.ProductName, "ImpactAggWeights" & i, settingname, -999)

                                        If weight = -999 Then
                                            weight = dbsCommon.Fields(strImpact & " Default weight").Value
                                        End If
                                        weight = weight / 100

                                        ' A child row can feed both sides: its positive score
                                        ' counts when above 0 and its negative score when below 0,
                                        ' and zeros are ignored. For example, Pos 0.3 and Neg 0 at
                                        ' weight 0.5 add 0.15 and 1 to the positive side only.
                                        If CDbl(ClassGrid.Rows(k).Cells("Class Score Pos").Value) > 0 Then
                                            sum_pos = sum_pos + 1
                                            sum_prod_pos = sum_prod_pos + CDbl(ClassGrid.Rows(k).Cells("Class Score Pos").Value) * weight
                                        End If

                                        If CDbl(ClassGrid.Rows(k).Cells("Class Score Neg").Value) < 0 Then
                                            sum_neg = sum_neg + 1
                                            sum_prod_neg = sum_prod_neg + CDbl(ClassGrid.Rows(k).Cells("Class Score Neg").Value) * weight
                                        End If

                                    End If

                                    'Close impact vector
                                    If k = nrecords2 Then Exit Do
                                Loop
                            End If

                            If l = recordcount3 Then Exit Do
                            dbs_sub.MoveNext()
                        Loop
                    End If
                    dbs_sub.Close()

                End If

                ' Same rule as for ClassGrid: only groups with at least one contribution get a
                ' row, and the division level reads these rows back.
                If sum_neg > 0 Or sum_pos > 0 Then
                    GroupGrid.Rows.Add()
                    Dim nc As Object
                    nc = GroupGrid.Rows.Count - 1
                    GroupGrid.Rows(nc).Cells("Top ID").Value = i
                    GroupGrid.Rows(nc).Cells("Group ID").Value = dbsCommon.Fields(strImpact & " Group ID").Value
                    If sum_neg > 0 Then
                        GroupGrid.Rows(nc).Cells("Group Score Neg").Value = sum_prod_neg / sum_neg
                    Else
                        GroupGrid.Rows(nc).Cells("Group Score Neg").Value = 0
                    End If

                    If sum_pos > 0 Then
                        GroupGrid.Rows(nc).Cells("Group Score Pos").Value = sum_prod_pos / sum_pos
                    Else
                        GroupGrid.Rows(nc).Cells("Group Score Pos").Value = 0
                    End If

                End If
                If j = recordcount2 Then Exit Do
                dbsCommon.MoveNext()
            Loop
            dbsCommon.Close()

            'Now aggregate to the division level. 
            sSQL2 = "SELECT * from [" & strImpact & " List] where [" & strImpact & " Level] = 2"
            ' Level 2 rows are divisions; the same direct-then-children pattern follows, with
            ' groups as the children.
            dbsCommon = dbsSOLVAVO.OpenRecordset(sSQL2)

            dbsCommon.MoveLast()
            recordcount2 = dbsCommon.RecordCount()
            dbsCommon.MoveFirst()

            j = 0
            Do
                j = j + 1

                Dim nrecords2 As Object = ImpactGrid.Rows.Count - 1
                Dim sum_pos As Object = 0
                Dim sum_prod_pos As Object = 0
                Dim sum_neg As Object = 0
                Dim sum_prod_neg As Object = 0
                Dim k As Object = -1
                Do
                    k = k + 1
                    If ImpactGrid.Rows(k).Cells("IType").Value = i And ImpactGrid.Rows(k).Cells("IID").Value = dbsCommon.Fields(strImpact & " ID").Value Then

                        Dim settingname As String

                        settingname = "IID_" & dbsCommon.Fields(strImpact & " ID").Value
                        Dim weight As Object
                        weight = GetSetting(Application.ProductName, "ImpactAggWeights" & i, settingname, -999)

                        If weight = -999 Then
                            weight = dbsCommon.Fields(strImpact & " Default weight").Value
                        End If
                        weight = weight / 100

                        If CDbl(ImpactGrid.Rows(k).Cells("Scaled").Value) > 0 Then
                            sum_pos = sum_pos + 1
                            sum_prod_pos = sum_prod_pos + CDbl(ImpactGrid.Rows(k).Cells("Scaled").Value) * weight
                        Else
                            sum_neg = sum_neg + 1
                            sum_prod_neg = sum_prod_neg + CDbl(ImpactGrid.Rows(k).Cells("Scaled").Value) * weight
                        End If

                    End If

                    'Close impact vector
                    If k = nrecords2 Then Exit Do
                Loop

                Dim sSQL3 As String
                ' Children are Level 3 rows with this Division ID, read back from GroupGrid by
                ' Group ID. For i = 2, those group rows were built from direct impacts only.
                sSQL3 = "SELECT * from [" & strImpact & " List] where [" & strImpact & " Division ID] = " & dbsCommon.Fields(strImpact & " Division ID").Value & " and [" & strImpact & " Level] = 3"
                dbs_sub = dbsSOLVAVO.OpenRecordset(sSQL3)
                If Not dbs_sub.EOF Then
                    dbs_sub.MoveLast()
                    Dim recordcount3 As Object = dbs_sub.RecordCount()
                    dbs_sub.MoveFirst()

                    l = 0
                    Do
                        l = l + 1

                        ' -1 means GroupGrid has no rows of any type, so the child scan is
                        ' skipped.
                        nrecords2 = GroupGrid.Rows.Count - 1

                        If nrecords2 <> -1 Then
                            k = -1
                            Do
                                k = k + 1
                                If GroupGrid.Rows(k).Cells("Group ID").Value = dbs_sub.Fields(strImpact & " Group ID").Value And GroupGrid.Rows(k).Cells("Top ID").Value = i Then

                                    Dim settingname As String

                                    ' The key again uses the parent division row, not the child
                                    ' group.
                                    settingname = "IID_" & dbsCommon.Fields(strImpact & " ID").Value
                                    Dim weight As Object
                                    weight = GetSetting(Application.ProductName, "ImpactAggWeights" & i, settingname, -999)

                                    If weight = -999 Then
                                        weight = dbsCommon.Fields(strImpact & " Default weight").Value
                                    End If
                                    weight = weight / 100

                                    ' Positive and negative child scores are tested separately, as
                                    ' at the group level.
                                    If CDbl(GroupGrid.Rows(k).Cells("Group Score Pos").Value) > 0 Then
                                        sum_pos = sum_pos + 1
                                        sum_prod_pos = sum_prod_pos + CDbl(GroupGrid.Rows(k).Cells("Group Score Pos").Value) * weight
                                    End If

                                    If CDbl(GroupGrid.Rows(k).Cells("Group Score Neg").Value) < 0 Then
                                        sum_neg = sum_neg + 1
                                        sum_prod_neg = sum_prod_neg + CDbl(GroupGrid.Rows(k).Cells("Group Score Neg").Value) * weight
                                    End If

                                End If

                                'Close impact vector
                                If k = nrecords2 Then Exit Do
                            Loop
                        End If

                        If l = recordcount3 Then Exit Do
                        dbs_sub.MoveNext()
                    Loop
                End If
                dbs_sub.Close()

                ' A division row is written only when it or its groups contributed, so the section
                ' level sees no entry for silent divisions.
                If sum_neg > 0 Or sum_pos > 0 Then
                    DivisionGrid.Rows.Add()
                    Dim nc As Object
                    nc = DivisionGrid.Rows.Count - 1
                    DivisionGrid.Rows(nc).Cells("Top ID").Value = i
                    DivisionGrid.Rows(nc).Cells("Division ID").Value = dbsCommon.Fields(strImpact & " Division ID").Value
                    If sum_neg > 0 Then
                        DivisionGrid.Rows(nc).Cells("Division Score Neg").Value = sum_prod_neg / sum_neg
                    Else
                        DivisionGrid.Rows(nc).Cells("Division Score Neg").Value = 0
                    End If

                    If sum_pos > 0 Then
                        DivisionGrid.Rows(nc).Cells("Division Score Pos").Value = sum_prod_pos / sum_pos
                    Else
                        DivisionGrid.Rows(nc).Cells("Division Score Pos").Value = 0
                    End If

                End If
                If j = recordcount2 Then Exit Do
                dbsCommon.MoveNext()
            Loop
            dbsCommon.Close()

' Entry point for i = 3: only the section and top levels run for MG.
SkipMG:

            'Now aggregate to the section level. 
            sSQL2 = "SELECT * from [" & strImpact & " List] where [" & strImpact & " Level] = 1"
            ' Level 1 rows are sections, the highest list level; the direct impact step below
            ' matches the lower levels.
            dbsCommon = dbsSOLVAVO.OpenRecordset(sSQL2)

            dbsCommon.MoveLast()
            recordcount2 = dbsCommon.RecordCount()
            dbsCommon.MoveFirst()

            j = 0
            Do
                j = j + 1

                Dim nrecords2 As Object = ImpactGrid.Rows.Count - 1
                Dim sum_pos As Object = 0
                Dim sum_prod_pos As Object = 0
                Dim sum_neg As Object = 0
                Dim sum_prod_neg As Object = 0
                Dim k As Object = -1
                Do
                    k = k + 1
                    If ImpactGrid.Rows(k).Cells("IType").Value = i And ImpactGrid.Rows(k).Cells("IID").Value = dbsCommon.Fields(strImpact & " ID").Value Then

                        Dim settingname As String

                        settingname = "IID_" & dbsCommon.Fields(strImpact & " ID").Value
                        Dim weight As Object
                        weight = GetSetting(Application.ProductName, "ImpactAggWeights" & i, settingname, -999)

                        If weight = -999 Then
                            weight = dbsCommon.Fields(strImpact & " Default weight").Value
                        End If
                        weight = weight / 100

                        If CDbl(ImpactGrid.Rows(k).Cells("Scaled").Value) > 0 Then
                            sum_pos = sum_pos + 1
                            sum_prod_pos = sum_prod_pos + CDbl(ImpactGrid.Rows(k).Cells("Scaled").Value) * weight
                        Else
                            sum_neg = sum_neg + 1
                            sum_prod_neg = sum_prod_neg + CDbl(ImpactGrid.Rows(k).Cells("Scaled").Value) * weight
                        End If

                    End If

                    'Close impact vector
                    If k = nrecords2 Then Exit Do
                Loop

                ' For i = 3, DivisionGrid has no rows of this type, so the division rollup is
                ' skipped and MG sections use direct impacts only.
                If i <> 3 Then


                    Dim sSQL3 As String
                    ' Level 2 rows with this Section ID are the section's divisions, found in
                    ' DivisionGrid by Division ID and Top ID.
                    sSQL3 = "SELECT * from [" & strImpact & " List] where [" & strImpact & " Section ID] = " & dbsCommon.Fields(strImpact & " Section ID").Value & " and [" & strImpact & " Level] = 2"
                    dbs_sub = dbsSOLVAVO.OpenRecordset(sSQL3)
                    If Not dbs_sub.EOF Then
                        dbs_sub.MoveLast()
                        Dim recordcount3 As Object = dbs_sub.RecordCount()
                        dbs_sub.MoveFirst()

                        l = 0
                        Do
                            l = l + 1

                            nrecords2 = DivisionGrid.Rows.Count - 1

                            If nrecords2 <> -1 Then
                                k = -1
                                Do
                                    k = k + 1
                                    If DivisionGrid.Rows(k).Cells("Division ID").Value = dbs_sub.Fields(strImpact & " Division ID").Value And DivisionGrid.Rows(k).Cells("Top ID").Value = i Then

                                        Dim settingname As String

                                        ' The weight is the section row's setting, shared by all
                                        ' of its divisions.
                                        settingname = "IID_" & dbsCommon.Fields(strImpact & " ID").Value
                                        Dim weight As Object
                                        weight = GetSetting(Application.ProductName, "ImpactAggWeights" & i, settingname, -999)

                                        If weight = -999 Then
                                            weight = dbsCommon.Fields(strImpact & " Default weight").Value
                                        End If
                                        weight = weight / 100

                                        ' Zero division scores add nothing to either side.
                                        If CDbl(DivisionGrid.Rows(k).Cells("Division Score Pos").Value) > 0 Then
                                            sum_pos = sum_pos + 1
                                            sum_prod_pos = sum_prod_pos + CDbl(DivisionGrid.Rows(k).Cells("Division Score Pos").Value) * weight
                                        End If

                                        If CDbl(DivisionGrid.Rows(k).Cells("Division Score Neg").Value) < 0 Then
                                            sum_neg = sum_neg + 1
                                            sum_prod_neg = sum_prod_neg + CDbl(DivisionGrid.Rows(k).Cells("Division Score Neg").Value) * weight
                                        End If

                                    End If

                                    'Close impact vector
                                    If k = nrecords2 Then Exit Do
                                Loop
                            End If

                            If l = recordcount3 Then Exit Do
                            dbs_sub.MoveNext()
                        Loop
                    End If
                    dbs_sub.Close()

                End If

                ' Section rows carry Top ID = i; the cross-section step below filters on that tag.
                If sum_neg > 0 Or sum_pos > 0 Then
                    SectionGrid.Rows.Add()
                    Dim nc As Object
                    nc = SectionGrid.Rows.Count - 1
                    SectionGrid.Rows(nc).Cells("Top ID").Value = i
                    SectionGrid.Rows(nc).Cells("Section ID").Value = dbsCommon.Fields(strImpact & " Section ID").Value
                    If sum_neg > 0 Then
                        SectionGrid.Rows(nc).Cells("Section Score Neg").Value = sum_prod_neg / sum_neg
                    Else
                        SectionGrid.Rows(nc).Cells("Section Score Neg").Value = 0
                    End If

                    If sum_pos > 0 Then
                        SectionGrid.Rows(nc).Cells("Section Score Pos").Value = sum_prod_pos / sum_pos
                    Else
                        SectionGrid.Rows(nc).Cells("Section Score Pos").Value = 0
                    End If

                End If
                If j = recordcount2 Then Exit Do
                dbsCommon.MoveNext()
            Loop
            dbsCommon.Close()

            'Now aggregate across sections.
            Dim sum_posSEC As Object = 0
            ' The top score for pass i is a plain, unweighted mean of section scores, with
            ' positives and negatives kept apart.
            Dim sum_prod_posSEC As Object = 0
            Dim sum_negSEC As Object = 0
            Dim sum_prod_negSEC As Object = 0

            ' -1 means SectionGrid is empty; the scan is skipped and no TopGrid row is written.
            Dim nrecordsSection As Object = SectionGrid.Rows.Count - 1
            If nrecordsSection <> -1 Then
                Dim k As Object = -1
                Do
                    k = k + 1
                    ' Only this pass's sections count, because SectionGrid also holds rows from
                    ' earlier passes.
                    If SectionGrid.Rows(k).Cells("Top ID").Value = i Then

                        If CDbl(SectionGrid.Rows(k).Cells("Section Score Pos").Value) > 0 Then
                            sum_posSEC = sum_posSEC + 1
                            ' For example, sections with Pos 0.4 and 0.2 and one with Neg -0.6
                            ' give Top Score Pos 0.3 and Top Score Neg -0.6.
                            sum_prod_posSEC = sum_prod_posSEC + CDbl(SectionGrid.Rows(k).Cells("Section Score Pos").Value)
                        End If

                        If CDbl(SectionGrid.Rows(k).Cells("Section Score Neg").Value) < 0 Then
                            sum_negSEC = sum_negSEC + 1
                            sum_prod_negSEC = sum_prod_negSEC + CDbl(SectionGrid.Rows(k).Cells("Section Score Neg").Value)
                        End If

                    End If

                    'Close impact vector
                    If k = nrecordsSection Then Exit Do
                Loop
            End If

            ' TopGrid gets at most one row per pass, and none when no section scored.
            If sum_negSEC > 0 Or sum_posSEC > 0 Then
                TopGrid.Rows.Add()
                Dim nc As Object
                nc = TopGrid.Rows.Count - 1
                TopGrid.Rows(nc).Cells("Top ID").Value = i
                If sum_negSEC > 0 Then
                    TopGrid.Rows(nc).Cells("Top Score Neg").Value = sum_prod_negSEC / sum_negSEC
                Else
                    TopGrid.Rows(nc).Cells("Top Score Neg").Value = 0
                End If

                If sum_posSEC > 0 Then
                    TopGrid.Rows(nc).Cells("Top Score Pos").Value = sum_prod_posSEC / sum_posSEC
                Else
                    TopGrid.Rows(nc).Cells("Top Score Pos").Value = 0
                End If
            End If

            ' The Do loop has no condition of its own; it ends here after the third pass.
            If i = 3 Then Exit Do
        Loop

        ' Recordsets are closed after each level. The database is closed here, whether the
        ' passes finish, exit early or raise an error.
        Finally
            dbsSOLVAVO.Close()
            dbsSOLVAVO = Nothing
        End Try

    End Sub

End Class
