Partial Public Class frmRankFeatures
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the class, group, division, section and top result grids for the one feature LID
    ''' from the rows in ImpactGrid. For each element type the levels run bottom-up, because each
    ''' level reads the grid the level below has just filled. Running a level earlier would make it
    ''' see no child scores.
    ''' </summary>
    Sub aggregate_impact_single_feature(ByVal LID)

        '--------------------------------- Step three: Aggregation -----------------------------------------------

        Dim efadb As DAO.Database

        'Open the database
        Dim engine As New DAO.DBEngine
        ' The database is opened shared and writable, and it is closed only at the end of this
        ' method.
        efadb = engine.OpenDatabase(Module1.efadb, False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")
        Try

        'Initialize the grid on the form to display the data
        ClassGrid.Columns.Clear()
        ' Clearing the columns of a DataGridView also removes its rows, so each call starts from
        ' empty grids and scores from an earlier call never mix in.
        ClassGrid.Columns.Clear()
        ' The header names given here are the keys used by every Cells.Item lookup below. Renaming
        ' a column means changing all of those lookups as well.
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


        TopGrid.Columns.Clear()
        TopGrid.Columns.Clear()
        ' The top grid has no level ID column because it gets at most one row per element type.
        TopGrid.Columns.Add("Top ID", "Top ID")
        TopGrid.Columns.Add("Top Score Neg", "Top Score Neg")
        TopGrid.Columns.Add("Top Score Pos", "Top Score Pos")


        'Check whether data is loaded in the impacts grid
        If ImpactGrid.Rows.Count = 0 Then Exit Sub

        Dim wtname
        Dim TopClass, TopGroup, TopDivision, TopSection, TopTop As Object
        Dim ClassNReason, GroupNReason, DivisionNReason, SectionNReason, TopNReason As Double
        Dim ClassPReason, GroupPReason, DivisionPReason, SectionPReason, TopPReason As Double
        Dim TopSectionList, TopDivisionList, TopGroupList, TopClassList As Object
        Dim index, index2, index3 As Integer
        Dim NCount, PCount As Integer
        Dim TopType As Object
        Dim wkey As String
        Dim value As Object

        'The computation is done level by level, from Level 4 up to Level 0 (the correponding levels in solvavo database).
        'Within each level, the computation process is basically the same.
        'The computation proceeds from bottom up. The score (both pos score and neg score) of a lower level (aggregate group) element
        'is computed as the weighted average of all present impacts attributed to that layer to a particular top level(structure, process and resource)
        'element. The score of an upper level element then is computed as the weighted average of its subordinate level elements' scores. By doing so,
        'the system works up through the layers to the most superior elements that are coi from there.
        'Between levels, the computation is also done in a basically similar way with one noted exception: if more than two types of elements(i.e. element 1
        'and element 2, in which each element has both pos scores and neg scores, there could be two types in which pos/element 1 or neg/element 1 combined with
        'pos/element 2 or neg/element2), the current level scores and the upper level scores are computed separately by two groups. Such exception occurs between
        'level 3 and level 4, and between level 1 and level 2
        Dim rs As DAO.Recordset
        ' rs walks the rows of the current level, while rs2 walks the children of the current rs
        ' row.
        Dim rs2 As DAO.Recordset
        ' The querydef is created with an empty name, so it is a temporary one and is not saved in
        ' the database.
        Dim qdf As DAO.QueryDef
        Dim strTextData, strTextData2 As String


        'Aggregation is done for each of the three types of elements, from type 1 through type 3,
        'and within each type from level 4 up to level 0
        For TopType = 1 To 3
            'Get all classes for a particular type
            wtname = ""
            ' wtname is the prefix for the table name "[xx List]" and for every column read below.
            ' One table per type holds all levels, and they are told apart by its Level column.
            If TopType = 1 Then wtname = "ES"
            If TopType = 2 Then wtname = "BD"
            If TopType = 3 Then wtname = "MG"

            '-----------------------------------------------Aggregation for Level 4 ----------------------------------------
            'Level 4 is only aggregated for the first type
            If TopType = 1 Then

                '----At level 4, the calculation of the score for the classes includes two steps shown as below---
                '----Step 1----
                'The scores of classes are derived from the individual impacts listed in the impacts grid.
                'Loop through the classes from the same type.
                'Aggregate the pos score and neg score for each class.

                strTextData = "SELECT * from [" & wtname & " List] where [" & wtname & " Level] = 4"
                ' This assumes the type has at least one row at this level, because MoveLast
                ' raises an error on an empty DAO recordset.
                rs = efadb.OpenRecordset(strTextData)
                '----Loop through all classes----
                rs.MoveLast()
                ' A DAO RecordCount is only complete after MoveLast, so the cursor is moved to the
                ' end first and then back to the start.
                TopClassList = rs.RecordCount
                rs.MoveFirst()
                ' index only counts the rows. The current class is always read from rs, and the
                ' check before MoveNext stops the walk on the last row.
                For index = 1 To TopClassList
                    'Aggregate the scores for each class
                    'index2 is used to loop through the whole impact grid to find whether there is a record of that particular type and that
                    'particular class and that particular feature, which is generally located in the same table
                    TopClass = ImpactGrid.Rows.Count - 1
                    ' The sums and counts are reset for every class, so nothing carries over from
                    ' the class before it.
                    ClassPReason = 0
                    ClassNReason = 0
                    NCount = 0
                    PCount = 0
                    For index2 = 0 To TopClass
                        ' An impact counts only if it belongs to this feature, this element type
                        ' and exactly this list item. Impacts on child items are picked up in Step
                        ' 2.
                        If ImpactGrid.Rows(index2).Cells.Item("LID").Value = LID AndAlso (ImpactGrid.Rows(index2).Cells.Item("IType").Value = TopType And _
                        ImpactGrid.Rows(index2).Cells.Item("IID").Value = rs.Fields(wtname & " ID").Value) Then

                            'Add the score to the correponding pos score or neg score
                            wkey = "IID_" & rs.Fields(wtname & " ID").Value
                            ' The saved weights are kept per type in the section
                            ' "ImpactAggWeights1", "ImpactAggWeights2" or "ImpactAggWeights3",
                            ' under the key "IID_" plus the item ID. -999 marks a weight that was
                            ' never saved.
                            value = GetSetting(Application.ProductName, "ImpactAggWeights" & TopType, wkey, -999)
                            ' If no weight was saved, the row's default weight is used. A saved
                            ' weight of exactly -999 also falls back to the default.
                            If value = -999 Then value = rs.Fields(wtname & " Default weight").Value

                            ' Weights are stored as percentages. For example, a weight of 50
                            ' becomes 0.5, and an impact with a Scaled value of 4 then adds 2.
                            value = value / 100

                            ' Only values above zero count as positive. A Scaled value of 0 falls
                            ' into the negative branch, where it raises NCount but adds nothing to
                            ' the sum.
                            If CDbl(ImpactGrid.Rows(index2).Cells.Item("Scaled").Value) > 0 Then
                                PCount = PCount + 1
                                ClassPReason = ClassPReason + (CDbl(ImpactGrid.Rows(index2).Cells.Item("Scaled").Value) * value)
                            Else
                                NCount = NCount + 1
                                ClassNReason = ClassNReason + (CDbl(ImpactGrid.Rows(index2).Cells.Item("Scaled").Value) * value)
                            End If
                        End If
                    Next index2

                    '----Step 2-----
                    'The impacts of the level 5 items that belong to this class are added to the class score as well.
                    'If there are no level 5 items for this class, nothing more is added.
                    '----Get all level 5 items which belong to this class------
                    strTextData2 = "SELECT * from [" & wtname & " List] where [" & wtname & " Class ID] = [pID] and [" & wtname & " Level] = 5"
                    ' [pID] is not a column, so the temporary querydef treats it as a parameter.
                    ' The ID is passed in below rather than written into the SQL text.
                    qdf = efadb.CreateQueryDef("", strTextData2)
                    qdf.Parameters("pID").Value = rs.Fields(wtname & " Class ID").Value
                    rs2 = qdf.OpenRecordset()
                    ' A class with no level 5 items skips this step, which also keeps MoveLast
                    ' away from an empty result.
                    If rs2.EOF = False Then
                        rs2.MoveLast()
                        TopGroupList = rs2.RecordCount
                        rs2.MoveFirst()
                        ' Every level 5 item is matched against the whole impact grid, so the work
                        ' grows with the number of items times the number of impact rows.
                        For index2 = 1 To TopGroupList
                            'Look in the impacts grid for impacts of this level 5 item
                            For index3 = 0 To TopClass
                                If ImpactGrid.Rows(index3).Cells.Item("LID").Value = LID AndAlso (ImpactGrid.Rows(index3).Cells.Item("IType").Value = TopType And _
                               ImpactGrid.Rows(index3).Cells.Item("IID").Value = rs2.Fields(wtname & " ID").Value) Then
                                    'Add the score to the correponding pos score or neg score
                                    wkey = "IID_" & rs.Fields(wtname & " ID").Value
                                    value = GetSetting(Application.ProductName, "ImpactAggWeights" & TopType, wkey, -999)
                                    If value = -999 Then value = rs.Fields(wtname & " Default weight").Value

                                    value = value / 100

                                    If CDbl(ImpactGrid.Rows(index3).Cells.Item("Scaled").Value) > 0 Then
                                        PCount = PCount + 1
                                        ClassPReason = ClassPReason + (CDbl(ImpactGrid.Rows(index3).Cells.Item("Scaled").Value) * value)
                                    Else
                                        NCount = NCount + 1
                                        ClassNReason = ClassNReason + (CDbl(ImpactGrid.Rows(index3).Cells.Item("Scaled").Value) * value)
                                    End If
                                End If
                                'Since in this step using a loop that goes over the level 5 items one by one, as well as using a loop that goes over the whole impact grid,
                                'the search needs to be repeated for each succeeding rows, from first row to the last one by a loop as index
                                'from 0 to TopClass
                            Next index3

                            'Get the next level 5 item that belongs to that class
                            If index2 = TopGroupList Then Exit For
                            rs2.MoveNext()

                        Next index2

                    End If
                    rs2.Close()

                    'Something has to be collected in order to store the computed class score in the class grid for
                    'future usage in aggregation from level 4 to level 3

                    If NCount > 0 Or PCount > 0 Then
                        'Put the computed class score into the class grid
                        ClassGrid.Rows.Add()
                        ' TopClass is reused here as the index of the new class row. That is safe
                        ' because it is set back to the impact-grid bound at the start of the next
                        ' class.
                        TopClass = ClassGrid.Rows.Count - 1
                        ClassGrid.Rows(TopClass).Cells.Item("Top ID").Value = TopType
                        ClassGrid.Rows(TopClass).Cells.Item("Class ID").Value = rs.Fields(wtname & " Class ID").Value
                        If NCount > 0 Then
                            ' This divides by the number of impacts, not by the sum of the
                            ' weights. For example, impacts of 4 and 2 at weight 50 give (2 + 1) /
                            ' 2 = 1.5, so weights below 100 shrink the score instead of only
                            ' rebalancing it.
                            ClassGrid.Rows(TopClass).Cells.Item("Class Score Neg").Value = ClassNReason / NCount
                        Else
                            ' A side with no impacts is stored as 0. The upper levels only count
                            ' positive pos scores and negative neg scores, so this 0 is never
                            ' counted as a child.
                            ClassGrid.Rows(TopClass).Cells.Item("Class Score Neg").Value = 0
                        End If
                        If PCount > 0 Then
                            ClassGrid.Rows(TopClass).Cells.Item("Class Score Pos").Value = ClassPReason / PCount
                        Else
                            ClassGrid.Rows(TopClass).Cells.Item("Class Score Pos").Value = 0
                        End If

                    End If

                    'Get the next class
                    If index = TopClassList Then Exit For
                    rs.MoveNext()
                Next index
                ' A class row is only added when at least one impact matched, so the class grid
                ' holds only classes that have a score.
                rs.Close()
            End If

            'Levels 3 and 2 are not aggregated for the third type
            If TopType <> 3 Then

                '----------------------------------------Aggregation for Level 3----------------------------------------

                '----At level 3, the calculation of the score for the groups includes two steps shown as below---
                '----Step 1----
                'The impacts listed directly for the group are aggregated first.
                '----Step 2----
                'Since the class at level 4 are computed and stored, the class scores of the group are added (not from individual impacts)

                'Get all Groups for a particular type
                strTextData = "SELECT * from [" & wtname & " List] where [" & wtname & " Level] = 3"
                ' Levels 3 and 2 run for types 1 and 2. Type 3 goes straight from its impacts to
                ' level 1.
                rs = efadb.OpenRecordset(strTextData)
                '----Loop through all Groups----
                rs.MoveLast()
                TopGroupList = rs.RecordCount
                rs.MoveFirst()
                For index = 1 To TopGroupList
                    'Aggregate the scores for each Group
                    TopClass = ImpactGrid.Rows.Count - 1
                    GroupPReason = 0
                    GroupNReason = 0
                    NCount = 0
                    PCount = 0
                    For index2 = 0 To TopClass
                        If ImpactGrid.Rows(index2).Cells.Item("LID").Value = LID AndAlso (ImpactGrid.Rows(index2).Cells.Item("IType").Value = TopType And _
                        ImpactGrid.Rows(index2).Cells.Item("IID").Value = rs.Fields(wtname & " ID").Value) Then

                            'Add the score to the correponding pos score or neg score
                            wkey = "IID_" & rs.Fields(wtname & " ID").Value
                            value = GetSetting(Application.ProductName, "ImpactAggWeights" & TopType, wkey, -999)
                            If value = -999 Then value = rs.Fields(wtname & " Default weight").Value

                            value = value / 100

                            If CDbl(ImpactGrid.Rows(index2).Cells.Item("Scaled").Value) > 0 Then
                                PCount = PCount + 1
                                GroupPReason = GroupPReason + (CDbl(ImpactGrid.Rows(index2).Cells.Item("Scaled").Value) * value)
                            Else
                                NCount = NCount + 1
                                GroupNReason = GroupNReason + (CDbl(ImpactGrid.Rows(index2).Cells.Item("Scaled").Value) * value)
                            End If
                        End If
                    Next index2
                    '----Step 2-----
                    'This step is taken between level 3 and level 4 and is skipped for the second type.
                    'Because the scores of classes are already stored, the calculation uses the stored class scores.
                    'Define the query based on that group, need to check whether there are any classes associated with that group value.
                    'If yes, see whether that class has been put into the class grid which stored the computed class score.
                    'If not, there is nothing to add for this class since it has not been used in any record

                    If TopType <> 2 Then
                        '----Loop all classes which belongs to the group from table Class------------
                        strTextData2 = "SELECT * from [" & wtname & " List] where [" & wtname & " Group ID] = [pID] and [" & wtname & " Level] = 4"
                        ' Class scores feed into groups only for type 1, which is also the only
                        ' type whose classes are computed at level 4.
                        qdf = efadb.CreateQueryDef("", strTextData2)
                        qdf.Parameters("pID").Value = rs.Fields(wtname & " Group ID").Value
                        rs2 = qdf.OpenRecordset()
                        If rs2.EOF = False Then
                            'Found at least one class 
                            rs2.MoveLast()
                            ' Each class under this group is looked up in the class grid. A class
                            ' with no grid row adds nothing.
                            TopClassList = rs2.RecordCount
                            rs2.MoveFirst()
                            For index2 = 1 To TopClassList
                                'See whether that class has a score which has been computed and stored in class grid
                                'If already has score, then find the record in Class grid and use it directly to compute group score
                                TopGroup = ClassGrid.Rows.Count - 1
                                'If there are no classes in the class grid, there is nothing to add
                                If TopGroup = -1 Then Exit For
                                ' The grid lookup matches both the class ID and the Top ID,
                                ' because the same ID can appear in more than one type.
                                For index3 = 0 To TopGroup
                                    If ClassGrid.Rows(index3).Cells.Item("Class ID").Value = rs2.Fields(wtname & " Class ID").Value And _
                                   ClassGrid.Rows(index3).Cells.Item("Top ID").Value = TopType Then
                                        'The class is in the grid, extract and use it directly from the class grid. 
                                        'Aggregate the scores for each class that belongs to that group

                                        '----Load the appropriate weighting value for a particular impact item----
                                        wkey = "IID_" & rs.Fields(wtname & " ID").Value
                                        value = GetSetting(Application.ProductName, "ImpactAggWeights" & TopType, wkey, -999)
                                        If value = -999 Then value = rs.Fields(wtname & " Default weight").Value

                                        value = value / 100

                                        'Adding the class score to group pos or neg score depending on the particular scores
                                        'The class grid contains both pos score and neg score of a class, each is added to the matching group score
                                        'and the pos/neg numbers are counted anew
                                        If CDbl(ClassGrid.Rows(index3).Cells.Item("Class Score Pos").Value) > 0 Then
                                            ' This is reached only for a positive class score. The
                                            ' 0 stored for a class with no positive impacts does
                                            ' not lower the group average.
                                            PCount = PCount + 1
                                            ' A stored class score is weighted once more here. For
                                            ' example, a class pos score of 1.5 with a weight of
                                            ' 80 adds 1.2 and counts as one item.
                                            GroupPReason = GroupPReason + (CDbl(ClassGrid.Rows(index3).Cells.Item("Class Score Pos").Value) * value)
                                        End If
                                        If CDbl(ClassGrid.Rows(index3).Cells.Item("Class Score Neg").Value) < 0 Then
                                            NCount = NCount + 1
                                            GroupNReason = GroupNReason + (CDbl(ClassGrid.Rows(index3).Cells.Item("Class Score Neg").Value) * value)
                                        End If
                                    End If
                                Next index3

                                'Get the next class that belongs to that group from Class table
                                If index2 = TopClassList Then Exit For
                                rs2.MoveNext()
                            Next index2
                        End If
                        rs2.Close()
                    End If

                    'Something has to be collected in order to store the computed group score in the group grid for
                    'future usage in aggregation from level 3 to level 2
                    If NCount > 0 Or PCount > 0 Then
                        'Adding a new record into group grid which collects all groups and their score for a particular top type
                        GroupGrid.Rows.Add()
                        TopGroup = GroupGrid.Rows.Count - 1
                        GroupGrid.Rows(TopGroup).Cells.Item("Top ID").Value = TopType
                        ' This Group ID is the value the division step matches on when it reads
                        ' the group grid.
                        GroupGrid.Rows(TopGroup).Cells.Item("Group ID").Value = rs.Fields(wtname & " Group ID").Value
                        If NCount > 0 Then
                            'Computing the neg score for the group
                            GroupGrid.Rows(TopGroup).Cells.Item("Group Score Neg").Value = GroupNReason / NCount
                        Else
                            GroupGrid.Rows(TopGroup).Cells.Item("Group Score Neg").Value = 0
                        End If
                        If PCount > 0 Then
                            'Computing the pos score for the group
                            GroupGrid.Rows(TopGroup).Cells.Item("Group Score Pos").Value = GroupPReason / PCount
                        Else
                            GroupGrid.Rows(TopGroup).Cells.Item("Group Score Pos").Value = 0
                        End If

                    End If


                    'Finish going through groups from the level 3
                    'Get the next group from the level
                    If index = TopGroupList Then Exit For
                    rs.MoveNext()
                Next index
                rs.Close()

                '-----------------------------------------------Aggregation for Level 2 ----------------------------------------------------

                '----At level 2, the calculation of the score for the division includes two steps shown as below---
                '----Step 1----
                'The impacts listed directly for the division are aggregated first.
                '----Step 2----
                'Since the group at level 3 are computed and stored, the group scores of the division are added (not from individual impacts)

                'Get all Divisions for a particular type
                strTextData = "SELECT * from [" & wtname & " List] where [" & wtname & " Level] = 2"
                ' This level uses the same two steps as the group level. The first step takes the
                ' division's own impacts, and the second takes the stored group scores.
                rs = efadb.OpenRecordset(strTextData)
                '----Loop through all divisions----
                rs.MoveLast()
                TopDivisionList = rs.RecordCount
                rs.MoveFirst()
                For index = 1 To TopDivisionList
                    'Aggregate the scores for each individual division
                    'index2 is used to loop through the whole impact grid to find whether there is a record of that particular type and that
                    'particular division
                    TopClass = ImpactGrid.Rows.Count - 1
                    DivisionPReason = 0
                    DivisionNReason = 0
                    NCount = 0
                    PCount = 0
                    For index2 = 0 To TopClass
                        If ImpactGrid.Rows(index2).Cells.Item("LID").Value = LID AndAlso (ImpactGrid.Rows(index2).Cells.Item("IType").Value = TopType And _
                        ImpactGrid.Rows(index2).Cells.Item("IID").Value = rs.Fields(wtname & " ID").Value) Then

                            'Add the score to the correponding pos score or neg score
                            wkey = "IID_" & rs.Fields(wtname & " ID").Value
                            value = GetSetting(Application.ProductName, "ImpactAggWeights" & TopType, wkey, -999)
                            If value = -999 Then value = rs.Fields(wtname & " Default weight").Value

                            value = value / 100

                            If CDbl(ImpactGrid.Rows(index2).Cells.Item("Scaled").Value) > 0 Then
                                PCount = PCount + 1
                                DivisionPReason = DivisionPReason + (CDbl(ImpactGrid.Rows(index2).Cells.Item("Scaled").Value) * value)
                            Else
                                NCount = NCount + 1
                                DivisionNReason = DivisionNReason + (CDbl(ImpactGrid.Rows(index2).Cells.Item("Scaled").Value) * value)
                            End If
                        End If
                    Next index2
                    '----Step 2-----
                    'Because the scores of Groups are already stored, the calculation uses the stored Group scores.

                    'Define the query based on that Division, need to check whether there are any Groups associated with that Division value.

                    '----Loop all Groups which belongs to the Division from table Groups------------
                    strTextData2 = "SELECT * from [" & wtname & " List] where [" & wtname & " Division ID] = [pID] and [" & wtname & " Level] = 3"
                    qdf = efadb.CreateQueryDef("", strTextData2)
                    ' The groups under a division are found through the division's Division ID
                    ' column, not through its list ID.
                    qdf.Parameters("pID").Value = rs.Fields(wtname & " Division ID").Value
                    rs2 = qdf.OpenRecordset()
                    If rs2.EOF = False Then
                        'Found at least one Group 
                        rs2.MoveLast()
                        TopGroupList = rs2.RecordCount
                        rs2.MoveFirst()
                        For index2 = 1 To TopGroupList
                            'See whether that Group has a score which has been computed and stored in group grid
                            'If already has score, then find the record in Groups grid and use it directly to compute Division score
                            TopGroup = GroupGrid.Rows.Count - 1
                            'If there are no groups in the group grid, there is nothing to add
                            If TopGroup = -1 Then Exit For
                            For index3 = 0 To TopGroup
                                ' Only groups of this type that received a score are found here.
                                ' Groups without impacts never got a grid row.
                                If GroupGrid.Rows(index3).Cells.Item("Group ID").Value = rs2.Fields(wtname & " Group ID").Value And _
                               GroupGrid.Rows(index3).Cells.Item("Top ID").Value = TopType Then
                                    'The Group is in the grid, extract and use it directly from the Groups grid. 
                                    'Aggregate the scores for each Group that belongs to that Division

                                    '----Load the appropriate weighting value for a particular impact item----
                                    wkey = "IID_" & rs.Fields(wtname & " ID").Value
                                    value = GetSetting(Application.ProductName, "ImpactAggWeights" & TopType, wkey, -999)
                                    If value = -999 Then value = rs.Fields(wtname & " Default weight").Value

                                    value = value / 100

                                    'Adding the Group score to Division pos or neg score depending on the particular scores
                                    'The Groups grid contains both pos score and neg score of a Group, each is added to the matching Division score
                                    'and the pos/neg numbers are counted anew
                                    If CDbl(GroupGrid.Rows(index3).Cells.Item("Group Score Pos").Value) > 0 Then
                                        PCount = PCount + 1
                                        DivisionPReason = DivisionPReason + (CDbl(GroupGrid.Rows(index3).Cells.Item("Group Score Pos").Value) * value)
                                    End If
                                    If CDbl(GroupGrid.Rows(index3).Cells.Item("Group Score Neg").Value) < 0 Then
                                        NCount = NCount + 1
                                        DivisionNReason = DivisionNReason + (CDbl(GroupGrid.Rows(index3).Cells.Item("Group Score Neg").Value) * value)
                                    End If
                                End If
                            Next index3

                            'Get the next Group that belongs to that Division from Group table
                            If index2 = TopGroupList Then Exit For
                            rs2.MoveNext()
                        Next index2
                    End If
                    rs2.Close()

                    'Something has to be collected in order to store the computed Division score in the Division grid for
                    'future usage in aggregation from level 2 to level 1
                    If NCount > 0 Or PCount > 0 Then
                        'Adding a new record into Division grid which collects all Divisions and their score for a particular top type
                        DivisionGrid.Rows.Add()
                        TopDivision = DivisionGrid.Rows.Count - 1
                        DivisionGrid.Rows(TopDivision).Cells.Item("Top ID").Value = TopType
                        ' This Division ID is what the section step matches on when it reads the
                        ' division grid.
                        DivisionGrid.Rows(TopDivision).Cells.Item("Division ID").Value = rs.Fields(wtname & " Division ID").Value
                        If NCount > 0 Then
                            'Computing the neg score for the Division
                            DivisionGrid.Rows(TopDivision).Cells.Item("Division Score Neg").Value = DivisionNReason / NCount
                        Else
                            DivisionGrid.Rows(TopDivision).Cells.Item("Division Score Neg").Value = 0
                        End If
                        If PCount > 0 Then
                            'Computing the pos score for the Division
                            DivisionGrid.Rows(TopDivision).Cells.Item("Division Score Pos").Value = DivisionPReason / PCount
                        Else
                            DivisionGrid.Rows(TopDivision).Cells.Item("Division Score Pos").Value = 0
                        End If

                    End If


                    'Finish going through divisions from the level 2
                    'Get the next division from the level
                    If index = TopDivisionList Then Exit For
                    rs.MoveNext()
                Next index
                rs.Close()
            End If


            '----------------------------------------Aggregation for Level 1 ----------------------------------------

            '----At level 1, the calculation of the score for the sections includes two steps shown as below---
            '----Step 1----
            'The impacts listed directly for the section are aggregated first.
            'Aggregate the pos score and neg score for each section.

            'Get all Sections for a particular type
            strTextData = "SELECT * from [" & wtname & " List] where [" & wtname & " Level] = 1"
            ' Level 1 runs for all three types and is the first level that type 3 reaches.
            rs = efadb.OpenRecordset(strTextData)
            '----Loop through all sections----
            rs.MoveLast()
            TopSectionList = rs.RecordCount
            rs.MoveFirst()
            For index = 1 To TopSectionList
                'Aggregate the scores for each Section
                'index2 is used to loop through the whole impact grid to find whether there is a record of that particular type and that
                'particular Section
                TopClass = ImpactGrid.Rows.Count - 1
                SectionPReason = 0
                SectionNReason = 0
                NCount = 0
                PCount = 0
                For index2 = 0 To TopClass
                    If ImpactGrid.Rows(index2).Cells.Item("LID").Value = LID AndAlso (ImpactGrid.Rows(index2).Cells.Item("IType").Value = TopType And _
                    ImpactGrid.Rows(index2).Cells.Item("IID").Value = rs.Fields(wtname & " ID").Value) Then

                        'Add the score to the correponding pos score or neg score
                        wkey = "IID_" & rs.Fields(wtname & " ID").Value
                        value = GetSetting(Application.ProductName, "ImpactAggWeights" & TopType, wkey, -999)
                        If value = -999 Then value = rs.Fields(wtname & " Default weight").Value

                        value = value / 100
                        If CDbl(ImpactGrid.Rows(index2).Cells.Item("Scaled").Value) > 0 Then
                            PCount = PCount + 1
                            SectionPReason = SectionPReason + (CDbl(ImpactGrid.Rows(index2).Cells.Item("Scaled").Value) * value)
                        Else
                            NCount = NCount + 1
                            SectionNReason = SectionNReason + (CDbl(ImpactGrid.Rows(index2).Cells.Item("Scaled").Value) * value)
                        End If
                    End If
                Next index2
                '----Step 2----
                'This step is taken between level 2 and level 1 and is skipped for the third type.
                'Because the scores of Divisions are already stored, the calculation uses the stored Division scores.

                'Define the query based on that Section, need to check whether there are any Divisions associated with that Section value.
                'If yes, see whether that Division has been put into the Divisions grid which stored the computed Division score.
                'If not, there is nothing to add for this Division since it has not been used in any record

                If TopType <> 3 Then
                    '----Loop all Divisions which belong to the Section from table Divisions------------
                    strTextData2 = "SELECT * from [" & wtname & " List] where [" & wtname & " Section ID] = [pID] and [" & wtname & " Level] = 2"
                    ' Division scores feed into sections only for types 1 and 2, because type 3
                    ' has no division rows in the grid.
                    qdf = efadb.CreateQueryDef("", strTextData2)
                    qdf.Parameters("pID").Value = rs.Fields(wtname & " Section ID").Value
                    rs2 = qdf.OpenRecordset()
                    If rs2.EOF = False Then
                        'Found at least one Division 
                        rs2.MoveLast()
                        TopDivisionList = rs2.RecordCount
                        rs2.MoveFirst()

                        For index2 = 1 To TopDivisionList
                            'Check whether that Divisions has a score which was computed and stored in Divisions grid
                            'In this case, the Division should have a computed score stored in the Divisions grid that needs to be used directly to compute Sections score
                            TopDivision = DivisionGrid.Rows.Count - 1
                            'Since using the division score, need to make sure that whether the division has been computated, the close way is to check whether
                            'the division is in the division grid. If there are some divisions in the grid from the similar type. 
                            '---This is changed on May/12/2011, in order to not lose any records, the sections score is computed based on the whole division list from data
                            'table one at a time whether the division record contains any impact. If the division record does not have any impact, it will directly goes to
                            'the next division record rather than get out of the loop. This makes sure that every division that has been considered into account is used to compute
                            'the section. On the other hand, even there are no divisions have been computed previously and nothing in the divisions grid, still make sure that 
                            'the loop goes over each division record but only if the div record has any impact will the section record be stored. 
                            For index3 = 0 To TopDivision
                                ' When the division grid is empty, TopDivision is -1 and this loop
                                ' does nothing. The outer loop still walks every division, so the
                                ' section's own impacts from Step 1 are kept.
                                If DivisionGrid.Rows(index3).Cells.Item("Division ID").Value = rs2.Fields(wtname & " Division ID").Value And _
                               DivisionGrid.Rows(index3).Cells.Item("Top ID").Value = TopType Then
                                    'The Division is in the grid, extract and use it directly from the Divisions grid. 
                                    'Aggregate the scores for each Division that belongs to that Section

                                    '----Load the appropriate weighting value for a particular impact item----
                                    wkey = "IID_" & rs.Fields(wtname & " ID").Value
                                    value = GetSetting(Application.ProductName, "ImpactAggWeights" & TopType, wkey, -999)
                                    If value = -999 Then value = rs.Fields(wtname & " Default weight").Value

                                    value = value / 100
                                    'Adding the Division score to Section pos or neg score depending on the particular scores
                                    'The Divisions grid contains both pos score and neg score of a Division, each is added to the matching Section score
                                    'and the pos/neg numbers are counted anew
                                    If CDbl(DivisionGrid.Rows(index3).Cells.Item("Division Score Pos").Value) > 0 Then
                                        PCount = PCount + 1
                                        SectionPReason = SectionPReason + (CDbl(DivisionGrid.Rows(index3).Cells.Item("Division Score Pos").Value) * value)
                                    End If
                                    If CDbl(DivisionGrid.Rows(index3).Cells.Item("Division Score Neg").Value) < 0 Then
                                        NCount = NCount + 1
                                        SectionNReason = SectionNReason + (CDbl(DivisionGrid.Rows(index3).Cells.Item("Division Score Neg").Value) * value)
                                    End If
                                End If
                            Next index3

                            'Get the next Division that belongs to that Section from Division table
                            If index2 = TopDivisionList Then Exit For
                            rs2.MoveNext()
                        Next index2
                    End If
                    rs2.Close()
                End If

                'Something has to be collected in order to store the computed Sections score in the Sections grid for
                'future usage in aggregation from level 1 to top (level 0)
                If NCount > 0 Or PCount > 0 Then
                    'Adding a new record into Sections grid which collects all Sections and their score for a particular top type
                    SectionGrid.Rows.Add()
                    ' The section grid collects sections of all three types. The level 0 step
                    ' picks out the current type through Top ID.
                    TopSection = SectionGrid.Rows.Count - 1
                    SectionGrid.Rows(TopSection).Cells.Item("Top ID").Value = TopType
                    ' The Section ID stored here is informational only. Level 0 reads only the Top
                    ' ID and the scores.
                    SectionGrid.Rows(TopSection).Cells.Item("Section ID").Value = rs.Fields(wtname & " Section ID").Value
                    If NCount > 0 Then
                        'Computing the neg score for the Section
                        SectionGrid.Rows(TopSection).Cells.Item("Section Score Neg").Value = SectionNReason / NCount
                    Else
                        SectionGrid.Rows(TopSection).Cells.Item("Section Score Neg").Value = 0
                    End If
                    If PCount > 0 Then
                        'Computing the pos score for the Section
                        SectionGrid.Rows(TopSection).Cells.Item("Section Score Pos").Value = SectionPReason / PCount
                    Else
                        SectionGrid.Rows(TopSection).Cells.Item("Section Score Pos").Value = 0
                    End If

                End If


                'Finish going through Sections from the level 1
                'Get the next Section from the level
                If index = TopSectionList Then Exit For
                rs.MoveNext()
            Next index
            rs.Close()


            '---------------------------------Aggregation for Level 0 -------------------------------------------

            '----At level 0, the score of the top is computed from the stored section scores---
            'Since the sections at level 1 are computed and stored, loop through the section grid and take the sections of the same type.
            'The pos score and neg score of the top are the plain averages of the section scores (not from individual impacts)
            PCount = 0
            ' The top score is a plain average with no weights. For example, section pos scores of
            ' 1.2 and 0.6 give a top pos score of 0.9.
            TopPReason = 0
            NCount = 0
            TopNReason = 0

            'Aggregate the scores for each section that belongs to a particular type from the section score grid.
            'Loop through the section score grid to find those sections that belong to the same type
            TopSection = SectionGrid.Rows.Count - 1
            ' With no section rows at all, the scan is skipped and the check below finds both
            ' counts at zero.
            If TopSection = -1 Then GoTo Skip
            For index = 0 To TopSection
                ' Rows of other types in the section grid are ignored, because the grid is filled
                ' across all three passes of the type loop.
                If SectionGrid.Rows(index).Cells.Item("Top ID").Value = TopType Then
                    If CDbl(SectionGrid.Rows(index).Cells.Item("Section Score Pos").Value) > 0 Then
                        PCount = PCount + 1
                        TopPReason = TopPReason + CDbl(SectionGrid.Rows(index).Cells.Item("Section Score Pos").Value)
                    End If
                    If CDbl(SectionGrid.Rows(index).Cells.Item("Section Score Neg").Value) < 0 Then
                        NCount = NCount + 1
                        TopNReason = TopNReason + CDbl(SectionGrid.Rows(index).Cells.Item("Section Score Neg").Value)
                    End If
                End If
                'Get the next row with section score already computed in the grid

            Next index
Skip:

            ' A type gets no top row when none of its sections has a nonzero score.
            If NCount > 0 Or PCount > 0 Then
                'Adding a new record into Tops grid which collects all Tops and their score for a particular top type
                TopGrid.Rows.Add()
                TopTop = TopGrid.Rows.Count - 1
                TopGrid.Rows(TopTop).Cells.Item("Top ID").Value = TopType
                If NCount > 0 Then
                    'Computing the neg score for the top
                    TopGrid.Rows(TopTop).Cells.Item("Top Score Neg").Value = TopNReason / NCount
                Else
                    TopGrid.Rows(TopTop).Cells.Item("Top Score Neg").Value = 0
                End If
                If PCount > 0 Then
                    'Computing the pos score for the top
                    TopGrid.Rows(TopTop).Cells.Item("Top Score Pos").Value = TopPReason / PCount
                Else
                    TopGrid.Rows(TopTop).Cells.Item("Top Score Pos").Value = 0
                End If

            End If


            If TopType = 3 Then Exit For
        Next TopType

        Finally
        'Clean up environment
        efadb.Close()
        ' Releasing the reference after Close means the closed database object cannot be used
        ' again by mistake.
        efadb = Nothing
        End Try
    End Sub

End Class
