' Rolls up the scaled impact scores held in ImpactGrid for one LID into averaged scores at several
' levels of three hierarchies read from an Access database through DAO, and writes them to
' ClassGrid, GroupGrid, DivisionGrid, SectionGrid and TopGrid. For each node, the code averages
' positive and negative contributions separately. A node's contributions are its own matching
' impact rows plus the averages already written for its child nodes one level down. Each level
' reads the grid filled by the level below it, so within a pass the levels must run in the order
' class, group, division, section, top. The ES pass walks all five levels, the BD pass starts at
' division, and the MG pass starts at section.
Partial Public Class frmAssess
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' LID is compared with each ImpactGrid row's LID cell. Nothing is returned: the results are
    ''' left in the five output grids, whose columns are re-created on every call.
    ''' </summary>
    Public Sub aggregate_impact_single_feature(ByVal LID)
        Dim SQL As String
        Dim SQL1 As String
        Dim DAODBEngine As DAO.DBEngine
        Dim DB As DAO.Database
        DAODBEngine = New DAO.DBEngine
        ' The database is opened non-exclusive and read-write (False, False). This one handle
        ' serves every recordset below and is closed on both the early exit and the normal end.
        DB = DAODBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        ' The column names added here are the exact keys the lookups below index cells by, so a
        ' renamed header must also be renamed in those lookups.
        ClassGrid.Columns.Clear()
        ClassGrid.Columns.Clear()
        ' Top ID in every output grid stores the pass number j (1 = ES, 2 = BD, 3 = MG), not a
        ' record ID.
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
        ' TopGrid has no child-ID column because it receives at most one row per pass, keyed only
        ' by Top ID.
        TopGrid.Columns.Add("Top ID", "Top ID")
        TopGrid.Columns.Add("Top Score Neg", "Top Score Neg")
        TopGrid.Columns.Add("Top Score Pos", "Top Score Pos")

        ' Leaving here also protects every ImpactGrid scan below. Those scans read row 0 first and
        ' stop only when the index reaches Rows.Count - 1, so an empty grid would make them read a
        ' row that does not exist.
        If ImpactGrid.Rows.Count = 0 Then
            DB.Close()
            Exit Sub
        End If

        '1) For Each Feature
        '2) For Each Top, Calc Pos or Neg Sums
        '3) For Each Class Within Each Top, Calc Pos or Neg Sums
        '4) Calc Class Piles = Class Pile Sum/Class Pile Count
        '5) For Each Group Within Each Class Within Each Top, Calc Pos or Neg Sums
        '6) Calc Group Piles = Sum of Class Piles/Count of Class Piles
        '7) For Each Div Within Each Class Within Each Top, Calc Pos or Neg Sums
        '9) Calc Div Piles = Sum of Group Piles/Count of Group Piles
        '8) Calc Results

        Dim j
        ' j drives three passes. It picks the table-name prefix, must equal each impact row's
        ' IType, and is stored as Top ID.
        j = 0
        Do
            j = j + 1
            Dim typ
            typ = ""
            If j = 1 Then typ = "ES"
            If j = 2 Then typ = "BD"
            If j = 3 Then typ = "MG"

            ' BD jumps straight to divisions and MG straight to sections. Those hierarchies get no
            ' class or group rows, and their first computed level averages direct impacts only.
            If j = 2 Then GoTo skipclass
            If j = 3 Then GoTo skipdiv

            ' Table names are built as prefix plus level, for example "ES Class", so each
            ' hierarchy needs its own set of tables.
            SQL = "SELECT * from [" & typ & " Class" & "]"
            Dim class1ref As DAO.Recordset
            ' MoveLast before RecordCount makes DAO count every record, and the loop then stops by
            ' that count rather than by EOF. The table is expected to hold at least one row, since
            ' MoveLast needs a current record.
            class1ref = DB.openrecordset(SQL)
            class1ref.movelast()
            Dim ctr3 = class1ref.recordcount
            class1ref.movefirst()
            Dim ctr As Integer = 0
            Do
                ctr = ctr + 1

                Dim ctr1 As Integer
                Dim ctr2 As Integer
                Dim sum_pos As Double
                Dim sum_neg As Double
                Dim ictr As Integer
                Dim ictrmax As Integer
                ' The accumulators are reset for each class explicitly, because a Dim inside a
                ' loop keeps its value across iterations in Visual Basic.
                ictrmax = ImpactGrid.Rows.Count - 1
                ctr1 = 0
                sum_pos = 0
                ctr2 = 0
                sum_neg = 0
                ictr = -1
                Do
                    ictr = ictr + 1
                    ' An impact row counts toward this class when its LID, its IType (the pass)
                    ' and its IID (the class's ID field) all match. Scaled above zero feeds the
                    ' positive side; zero or below feeds the negative side, so a zero still raises
                    ' the negative count. For example, scores 0.6, -0.2 and 0 give a positive mean
                    ' of 0.6 and a negative mean of -0.2/2 = -0.1.
                    If ImpactGrid.Rows(ictr).Cells("LID").Value = LID Then
                        If ImpactGrid.Rows(ictr).Cells("IType").Value = j And ImpactGrid.Rows(ictr).Cells("IID").Value = class1ref.Fields(typ & " ID").Value Then
                            If CDbl(ImpactGrid.Rows(ictr).Cells("Scaled").Value) > 0.0# Then
                                ctr1 = ctr1 + 1
                                sum_pos = sum_pos + CDbl(ImpactGrid.Rows(ictr).Cells("Scaled").Value)
                            Else
                                ctr2 = ctr2 + 1
                                sum_neg = sum_neg + CDbl(ImpactGrid.Rows(ictr).Cells("Scaled").Value)
                            End If
                        End If
                    End If
                    If ictr = ictrmax Then Exit Do
                Loop

                ' Sub-classes are selected through this record's Class ID field, while impact
                ' matching and the ClassGrid row use its ID field.
                SQL1 = "SELECT * from [" & typ & " Sub-Class" & "] where [" & typ & " Class ID] = " & class1ref.Fields(typ & " Class ID").Value
                Dim class2ref As DAO.Recordset
                class2ref = DB.openrecordset(SQL1)
                ' The EOF test avoids MoveLast when a class has no sub-classes; the recordset is
                ' still closed below either way.
                If class2ref.EOF = False Then
                    class2ref.movelast()
                    Dim ctr03 = class2ref.recordcount
                    class2ref.movefirst()
                    Dim ctr0 As Integer = 0
                    ' Sub-class impact rows are pooled into the class's own totals, so the class
                    ' score is a mean over all matching rows, not a mean of sub-class means. For
                    ' example, a class row of 0.4 plus sub-class rows of 0.2 and 0.9 give
                    ' (0.4+0.2+0.9)/3 = 0.5.
                    Do
                        ctr0 = ctr0 + 1

                        'FIND SCORES FOR SUB-CLASS
                        ictr = -1
                        Do
                            ictr = ictr + 1
                            If ImpactGrid.Rows(ictr).Cells("LID").Value = LID Then
                                If ImpactGrid.Rows(ictr).Cells("IType").Value = j And ImpactGrid.Rows(ictr).Cells("IID").Value = class2ref.Fields(typ & " ID").Value Then
                                    If CDbl(ImpactGrid.Rows(ictr).Cells("Scaled").Value) > 0.0# Then
                                        ctr1 = ctr1 + 1
                                        sum_pos = sum_pos + CDbl(ImpactGrid.Rows(ictr).Cells("Scaled").Value)
                                    Else
                                        ctr2 = ctr2 + 1
                                        sum_neg = sum_neg + CDbl(ImpactGrid.Rows(ictr).Cells("Scaled").Value)
                                    End If
                                End If
                            End If
                            If ictr = ictrmax Then Exit Do
                        Loop 'FIND IMPACT SCORES FOR EACH CLASS

                        ' The loop ends by comparing the counter with the record count taken after
                        ' MoveLast, not by testing EOF.
                        If ctr0 = ctr03 Then Exit Do
                        class2ref.movenext()
                    Loop
                End If 'class2ref.eof=false
                class2ref.Close()

                ' A row is written only when at least one impact matched, so classes with no
                ' impact for this LID are absent and add nothing upward. An empty side is stored
                ' as 0, which the parent levels skip because they take only positive Pos values
                ' and negative Neg values.
                If ctr2 > 0 Or ctr1 > 0 Then
                    'insert row on grid
                    ClassGrid.Rows.Add()
                    Dim RowNum3 As Integer
                    RowNum3 = ClassGrid.Rows.Count - 1
                    ClassGrid.Rows(RowNum3).Cells("Top ID").Value = j
                    ClassGrid.Rows(RowNum3).Cells("Class ID").Value = class1ref.Fields(typ & " ID").Value
                    If ctr2 > 0 Then
                        ClassGrid.Rows(RowNum3).Cells("Class Score Neg").Value = sum_neg / ctr2
                    Else
                        ClassGrid.Rows(RowNum3).Cells("Class Score Neg").Value = 0
                    End If
                    If ctr1 > 0 Then
                        ClassGrid.Rows(RowNum3).Cells("Class Score Pos").Value = sum_pos / ctr1
                    Else
                        ClassGrid.Rows(RowNum3).Cells("Class Score Pos").Value = 0
                    End If
                End If

                If ctr = ctr3 Then Exit Do
                class1ref.movenext()
            Loop
            class1ref.Close()

            ' Groups follow the same pattern. Each group starts from its own direct impacts, then
            ' adds the averages of its classes.
            SQL = "SELECT * from [" & typ & " Group" & "]"
            Dim group1ref As DAO.Recordset
            group1ref = DB.openrecordset(SQL)
            group1ref.movelast()
            Dim ctrX2 = group1ref.recordcount
            group1ref.movefirst()
            ctr = 0
            Do
                ctr = ctr + 1

                Dim ctr1 As Integer
                Dim ctr2 As Integer
                Dim sum_pos As Double
                Dim sum_neg As Double
                Dim ictr As Integer
                Dim ictrmax As Integer
                ictrmax = ImpactGrid.Rows.Count - 1
                ctr1 = 0
                sum_pos = 0
                ctr2 = 0
                sum_neg = 0
                ictr = -1
                Do
                    ictr = ictr + 1
                    If ImpactGrid.Rows(ictr).Cells("LID").Value = LID Then
                        If ImpactGrid.Rows(ictr).Cells("IType").Value = j And ImpactGrid.Rows(ictr).Cells("IID").Value = group1ref.Fields(typ & " ID").Value Then
                            If CDbl(ImpactGrid.Rows(ictr).Cells("Scaled").Value) > 0.0# Then
                                ctr1 = ctr1 + 1
                                sum_pos = sum_pos + CDbl(ImpactGrid.Rows(ictr).Cells("Scaled").Value)
                            Else
                                ctr2 = ctr2 + 1
                                sum_neg = sum_neg + CDbl(ImpactGrid.Rows(ictr).Cells("Scaled").Value)
                            End If
                        End If
                    End If
                    If ictr = ictrmax Then Exit Do
                Loop

                ' Member classes are found by this group's Group ID field and then matched in
                ' ClassGrid by their ID field.
                SQL1 = "SELECT * from [" & typ & " Class" & "] where [" & typ & " Group ID] = " & group1ref.Fields(typ & " Group ID").Value
                Dim group2ref As DAO.Recordset
                group2ref = DB.openrecordset(SQL1)
                If group2ref.EOF = False Then
                    group2ref.movelast()
                    Dim ctrX02 = group2ref.recordcount
                    group2ref.movefirst()
                    Dim ctrX0 As Integer = 0
                    Do
                        ctrX0 = ctrX0 + 1

                        '***calc scores for class
                        'find impact score for each class
                        ictrmax = ClassGrid.Rows.Count - 1
                        ' ictrmax is reused here as the ClassGrid bound, and the -1 check skips
                        ' the lookup when no class scored. Each class average counts as one item,
                        ' and no Top ID test is needed because only the ES pass writes ClassGrid
                        ' rows. For example, a direct impact of 0.4 plus class averages 0.8 and
                        ' 0.2 give a group positive of (0.4+0.8+0.2)/3 ≈ 0.467.
                        If ictrmax <> -1 Then
                            ictr = -1
                            Do
                                ictr = ictr + 1
                                If ClassGrid.Rows(ictr).Cells("Class ID").Value = group2ref.Fields(typ & " ID").Value Then
                                    If CDbl(ClassGrid.Rows(ictr).Cells("Class Score Pos").Value) > 0.0# Then
                                        ctr1 = ctr1 + 1
                                        sum_pos = sum_pos + CDbl(ClassGrid.Rows(ictr).Cells("Class Score Pos").Value)
                                    End If
                                    If CDbl(ClassGrid.Rows(ictr).Cells("Class Score Neg").Value) < 0.0# Then
                                        ctr2 = ctr2 + 1
                                        sum_neg = sum_neg + CDbl(ClassGrid.Rows(ictr).Cells("Class Score Neg").Value)
                                    End If
                                End If
                                If ictr = ictrmax Then Exit Do
                            Loop 'find impact score for each class
                        End If

                        If ctrX0 = ctrX02 Then Exit Do
                        group2ref.movenext()
                    Loop
                End If 'group2ref.eof=false
                group2ref.Close()

                ' As at the class level, an empty side is written as 0 and is therefore ignored
                ' when divisions read GroupGrid.
                If ctr2 > 0 Or ctr1 > 0 Then
                    'insert row on grid
                    GroupGrid.Rows.Add()
                    Dim RowNum2 As Integer
                    RowNum2 = GroupGrid.Rows.Count - 1
                    ' Top ID is always 1 here, since BD and MG jump past the group level.
                    GroupGrid.Rows(RowNum2).Cells("Top ID").Value = j
                    GroupGrid.Rows(RowNum2).Cells("Group ID").Value = group1ref.Fields(typ & " ID").Value
                    If ctr2 > 0 Then
                        GroupGrid.Rows(RowNum2).Cells("Group Score Neg").Value = sum_neg / ctr2
                    Else
                        GroupGrid.Rows(RowNum2).Cells("Group Score Neg").Value = 0
                    End If
                    If ctr1 > 0 Then
                        GroupGrid.Rows(RowNum2).Cells("Group Score Pos").Value = sum_pos / ctr1
                    Else
                        GroupGrid.Rows(RowNum2).Cells("Group Score Pos").Value = 0
                    End If
                End If

                If ctr = ctrX2 Then Exit Do
                group1ref.movenext()
            Loop
            group1ref.Close()
skipclass:            'class and subclass section

            ' Divisions are computed on the ES and BD passes; MG jumps past this block to skipdiv.
            SQL = "SELECT * from [" & typ & " Division" & "]"
            Dim div1ref As DAO.Recordset
            div1ref = DB.openrecordset(SQL)
            div1ref.movelast()
            Dim ctrX = div1ref.recordcount
            div1ref.movefirst()
            ctr = 0
            Do
                ctr = ctr + 1

                Dim ctr1 As Integer
                Dim ctr2 As Integer
                Dim sum_pos As Double
                Dim sum_neg As Double
                Dim ictr As Integer
                Dim ictrmax As Integer
                ' ictrmax is set back to the ImpactGrid bound for each division, because the child
                ' lookup below overwrites it with the GroupGrid bound.
                ictrmax = ImpactGrid.Rows.Count - 1
                ctr1 = 0
                sum_pos = 0
                ctr2 = 0
                sum_neg = 0
                ictr = -1
                Do
                    ictr = ictr + 1
                    If ImpactGrid.Rows(ictr).Cells("LID").Value = LID Then
                        If ImpactGrid.Rows(ictr).Cells("IType").Value = j And ImpactGrid.Rows(ictr).Cells("IID").Value = div1ref.Fields(typ & " ID").Value Then
                            If CDbl(ImpactGrid.Rows(ictr).Cells("Scaled").Value) > 0.0# Then
                                ctr1 = ctr1 + 1
                                sum_pos = sum_pos + CDbl(ImpactGrid.Rows(ictr).Cells("Scaled").Value)
                            Else
                                ctr2 = ctr2 + 1
                                sum_neg = sum_neg + CDbl(ImpactGrid.Rows(ictr).Cells("Scaled").Value)
                            End If
                        End If
                    End If
                    If ictr = ictrmax Then Exit Do
                Loop

                ' Only ES pulls in child groups. BD has no group level, so a BD division score
                ' averages its direct impacts alone.
                If j <> 2 Then
                    SQL1 = "SELECT * from [" & typ & " Group" & "] where [" & typ & " Division ID] = " & div1ref.Fields(typ & " Division ID").Value
                    Dim div2ref As DAO.Recordset
                    div2ref = DB.openrecordset(SQL1)
                    If div2ref.EOF = False Then
                        div2ref.movelast()
                        Dim ctrX0 = div2ref.recordcount
                        div2ref.movefirst()
                        Dim ctrX1 As Integer = 0
                        Do
                            ctrX1 = ctrX1 + 1

                            '***calc scores for group
                            'find impact score for each group
                            ictrmax = GroupGrid.Rows.Count - 1
                            ' GroupGrid holds only ES rows, so matching on Group ID alone is
                            ' enough here.
                            If ictrmax <> -1 Then
                                ictr = -1
                                Do
                                    ictr = ictr + 1
                                    If GroupGrid.Rows(ictr).Cells("Group ID").Value = div2ref.Fields(typ & " ID").Value Then
                                        If CDbl(GroupGrid.Rows(ictr).Cells("Group Score Pos").Value) > 0.0# Then
                                            ctr1 = ctr1 + 1
                                            sum_pos = sum_pos + CDbl(GroupGrid.Rows(ictr).Cells("Group Score Pos").Value)
                                        End If
                                        If CDbl(GroupGrid.Rows(ictr).Cells("Group Score Neg").Value) < 0.0# Then
                                            ctr2 = ctr2 + 1
                                            sum_neg = sum_neg + CDbl(GroupGrid.Rows(ictr).Cells("Group Score Neg").Value)
                                        End If
                                    End If
                                    If ictr = ictrmax Then Exit Do
                                Loop 'find impact score for each class
                            End If

                            If ctrX1 = ctrX0 Then Exit Do
                            div2ref.movenext()
                        Loop
                    End If 'div2ref.eof=false
                    div2ref.Close()
                End If

                If ctr2 > 0 Or ctr1 > 0 Then
                    'insert row on grid
                    DivisionGrid.Rows.Add()
                    Dim RowNum1 As Integer
                    RowNum1 = DivisionGrid.Rows.Count - 1
                    ' DivisionGrid collects rows from both ES and BD, and this Top ID is what
                    ' keeps them apart for the section level.
                    DivisionGrid.Rows(RowNum1).Cells("Top ID").Value = j
                    DivisionGrid.Rows(RowNum1).Cells("Division ID").Value = div1ref.Fields(typ & " ID").Value
                    If ctr2 > 0 Then
                        DivisionGrid.Rows(RowNum1).Cells("Division Score Neg").Value = sum_neg / ctr2
                    Else
                        DivisionGrid.Rows(RowNum1).Cells("Division Score Neg").Value = 0
                    End If
                    If ctr1 > 0 Then
                        DivisionGrid.Rows(RowNum1).Cells("Division Score Pos").Value = sum_pos / ctr1
                    Else
                        DivisionGrid.Rows(RowNum1).Cells("Division Score Pos").Value = 0
                    End If
                End If

                If ctr = ctrX Then Exit Do
                div1ref.movenext()
            Loop
            div1ref.Close()
skipdiv:

            ' Sections are computed on every pass; on MG they are the first and only level below
            ' the top.
            SQL = "SELECT * from [" & typ & " Section" & "]"
            Dim sec1ref As DAO.Recordset
            sec1ref = DB.openrecordset(SQL)
            sec1ref.movelast()
            Dim ctr8 = sec1ref.recordcount
            sec1ref.movefirst()
            ctr = 0
            Do
                ctr = ctr + 1

                Dim ctr1 As Integer
                Dim ctr2 As Integer
                Dim sum_pos As Double
                Dim sum_neg As Double
                Dim ictr As Integer
                Dim ictrmax As Integer
                ictrmax = ImpactGrid.Rows.Count - 1
                ctr1 = 0
                sum_pos = 0
                ctr2 = 0
                sum_neg = 0
                ictr = -1
                Do
                    ictr = ictr + 1
                    If ImpactGrid.Rows(ictr).Cells("LID").Value = LID Then
                        If ImpactGrid.Rows(ictr).Cells("IType").Value = j And ImpactGrid.Rows(ictr).Cells("IID").Value = sec1ref.Fields(typ & " ID").Value Then
                            If CDbl(ImpactGrid.Rows(ictr).Cells("Scaled").Value) > 0.0# Then
                                ctr1 = ctr1 + 1
                                sum_pos = sum_pos + CDbl(ImpactGrid.Rows(ictr).Cells("Scaled").Value)
                            Else
                                ctr2 = ctr2 + 1
                                sum_neg = sum_neg + CDbl(ImpactGrid.Rows(ictr).Cells("Scaled").Value)
                            End If
                        End If
                    End If
                    If ictr = ictrmax Then Exit Do
                Loop

                ' MG has no division level, so MG section scores come from direct impacts only.
                If j <> 3 Then
                    SQL1 = "SELECT * from [" & typ & " Division" & "] where [" & typ & " Section ID] = " & sec1ref.Fields(typ & " Section ID").Value
                    Dim sec2ref As DAO.Recordset
                    sec2ref = DB.openrecordset(SQL1)
                    If sec2ref.EOF = False Then
                        sec2ref.movelast()
                        Dim ctr9 = sec2ref.recordcount
                        sec2ref.movefirst()
                        Dim ctr7 As Integer = 0
                        Do
                            ctr7 = ctr7 + 1

                            '***calc scores for div
                            'find impact score for each div
                            ictrmax = DivisionGrid.Rows.Count - 1
                            If ictrmax <> -1 Then
                                ictr = -1
                                Do
                                    ictr = ictr + 1
                                    ' DivisionGrid holds rows from two passes, so Top ID must
                                    ' match j as well. Without it, a BD section could absorb an ES
                                    ' division that happens to share its ID number.
                                    If DivisionGrid.Rows(ictr).Cells("Top ID").Value = j AndAlso DivisionGrid.Rows(ictr).Cells("Division ID").Value = sec2ref.Fields(typ & " ID").Value Then
                                        If CDbl(DivisionGrid.Rows(ictr).Cells("Division Score Pos").Value) > 0.0# Then
                                            ctr1 = ctr1 + 1
                                            sum_pos = sum_pos + CDbl(DivisionGrid.Rows(ictr).Cells("Division Score Pos").Value)
                                        End If
                                        If CDbl(DivisionGrid.Rows(ictr).Cells("Division Score Neg").Value) < 0.0# Then
                                            ctr2 = ctr2 + 1
                                            sum_neg = sum_neg + CDbl(DivisionGrid.Rows(ictr).Cells("Division Score Neg").Value)
                                        End If
                                    End If
                                    If ictr = ictrmax Then Exit Do
                                Loop 'find impact score for each class
                            End If

                            If ctr7 = ctr9 Then Exit Do
                            sec2ref.movenext()
                        Loop
                    End If 'sec2ref.eof=false
                    sec2ref.Close()
                End If

                If ctr2 > 0 Or ctr1 > 0 Then
                    'insert row on grid
                    SectionGrid.Rows.Add()
                    Dim RowNum As Integer
                    RowNum = SectionGrid.Rows.Count - 1
                    SectionGrid.Rows(RowNum).Cells("Top ID").Value = j
                    SectionGrid.Rows(RowNum).Cells("Section ID").Value = sec1ref.Fields(typ & " ID").Value
                    If ctr2 > 0 Then
                        SectionGrid.Rows(RowNum).Cells("Section Score Neg").Value = sum_neg / ctr2
                    Else
                        SectionGrid.Rows(RowNum).Cells("Section Score Neg").Value = 0
                    End If
                    If ctr1 > 0 Then
                        SectionGrid.Rows(RowNum).Cells("Section Score Pos").Value = sum_pos / ctr1
                    Else
                        SectionGrid.Rows(RowNum).Cells("Section Score Pos").Value = 0
                    End If
                End If

                If ctr = ctr8 Then Exit Do
                sec1ref.movenext()
            Loop
            sec1ref.Close()

            ' The top-level counts are Integers and the sums are Doubles. Their initializers reset
            ' them to zero on each pass, unlike the bare Dims above.
            Dim sum_pos1 As Integer = 0
            Dim sum_pos2 As Double = 0.0#
            Dim sum_neg1 As Integer = 0
            Dim sum_neg2 As Double = 0.0#
            Dim ictrmax1 As Integer
            ictrmax1 = SectionGrid.Rows.Count - 1
            ' An empty SectionGrid skips the scan, leaving both counts at zero, so no TopGrid row
            ' is written for this pass.
            If ictrmax1 = -1 Then GoTo skipstuff
            Dim ictr1 As Integer
            ictr1 = -1
            Do
                ictr1 = ictr1 + 1
                ' The top score for pass j is the mean of that pass's section averages, each
                ' counting once, with the two sides kept apart. For example, section positives 0.5
                ' and 0.3 and one section negative of -0.4 give Top Score Pos 0.4 and Top Score
                ' Neg -0.4.
                If SectionGrid.Rows(ictr1).Cells("Top ID").Value = j Then
                    If CDbl(SectionGrid.Rows(ictr1).Cells("Section Score Pos").Value) > 0.0# Then
                        sum_pos1 = sum_pos1 + 1
                        sum_pos2 = sum_pos2 + CDbl(SectionGrid.Rows(ictr1).Cells("Section Score Pos").Value)
                    End If 'SectionGrid.Rows(ictr1).Cells("Section Score Pos").Value>0
                    If CDbl(SectionGrid.Rows(ictr1).Cells("Section Score Neg").Value) < 0.0# Then
                        sum_neg1 = sum_neg1 + 1
                        sum_neg2 = sum_neg2 + CDbl(SectionGrid.Rows(ictr1).Cells("Section Score Neg").Value)
                    End If 'SectionGrid.Rows(ictr1).Cells("Section Score Neg").Value<0
                End If 'SectionGrid.Rows(ictr1).Cells("Top ID").Value=j
                If ictr1 = ictrmax1 Then Exit Do
            Loop
skipstuff:

            ' TopGrid gets a row for j only when at least one section of this pass scored on
            ' either side.
            If sum_neg1 > 0 Or sum_pos1 > 0 Then
                'insert row on grid
                TopGrid.Rows.Add()
                Dim RowNum As Integer
                RowNum = TopGrid.Rows.Count - 1
                TopGrid.Rows(RowNum).Cells("Top ID").Value = j
                If sum_neg1 > 0 Then
                    TopGrid.Rows(RowNum).Cells("Top Score Neg").Value = sum_neg2 / sum_neg1
                Else
                    TopGrid.Rows(RowNum).Cells("Top Score Neg").Value = 0
                End If
                If sum_pos1 > 0 Then
                    TopGrid.Rows(RowNum).Cells("Top Score Pos").Value = sum_pos2 / sum_pos1
                Else
                    TopGrid.Rows(RowNum).Cells("Top Score Pos").Value = 0
                End If
            End If
            ' The loop ends after the third pass; there is no loop-level condition.
            If j = 3 Then Exit Do
        Loop

        ' All recordsets were closed inside their own blocks, so closing the database here ends
        ' the DAO work for this call.
        DB.Close()
        DB = Nothing


    End Sub

End Class
