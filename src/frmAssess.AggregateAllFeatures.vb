' Rolls the scaled impact scores in ImpactGrid up a category hierarchy into five summary grids:
' ClassGrid, GroupGrid, DivisionGrid, SectionGrid and TopGrid. aggregate_impact_all_features opens
' the Access database at efadb through DAO and rebuilds the grid columns. It then makes three
' passes, one per category (1 ES, 2 BD, 3 MG), each walking its level tables from the lowest level
' upward. Every level row averages the positive and the non-positive scores found for it, and each
' higher level also folds in the averages already written to the grid of the level below, so the
' levels must be built in this order. Category 1 uses every level, category 2 starts at Division
' and category 3 starts at Section.
Option Strict Off
Option Explicit On
Imports System.Xml.XPath
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.PowerPacks
Imports dao
Partial Public Class frmAssess
    Inherits System.Windows.Forms.Form

    '------------------------------------------------
    'Prepare Grid data for all Impact/Tasks   
    '-------------------------------------------------
    Public Sub aggregate_impact_all_features()

        ' strSQL and rsH hold the level table being summarised; strSQL2 and rsH2 hold its child
        ' rows, filtered by the current rsH record.
        Dim strSQL As String
        Dim strSQL2 As String
        Dim rsH As DAO.Recordset
        Dim rsH2 As DAO.Recordset
        Dim dbengine As New DAO.DBEngine
        Dim db As DAO.Database

        ' All counters and sums are late-bound Objects under Option Strict Off, so arithmetic and
        ' comparisons with grid cell values are resolved at run time. iCount is the category (1 to
        ' 3), iCount3 counts rsH records, iCount2 counts rsH2 records and iCount4 indexes the grid
        ' being scanned.
        Dim iCount As Object
        Dim iCount3 As Object
        Dim iCount4 As Object
        ' These totals are reset before each level record is summarised; rowtotal is the index of
        ' the summary row just added.
        Dim pos_sum As Object
        Dim pos_count As Object
        Dim neg_count As Object
        Dim neg_sum As Object
        Dim rowtotal As Object


        ' currentrow is the last index of whichever grid is being scanned; rowcount and rowcount2
        ' are record counts that end the recordset loops instead of EOF tests.
        Dim iCount2 As Object
        Dim currentrow As Object
        Dim acro As Object
        Dim rowcount As Object
        Dim rowcount2 As Object

        'Run Impact Calculations - This is consistent for all items

        db = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        ' Each summary grid is rebuilt on every call, and the later loops read cells by these
        ' exact column names, so renaming a column means changing every matching Cells(...)
        ' lookup.
        ClassGrid.Columns.Clear()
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

        ' TopGrid has no child ID column, because it gets at most one row per category.
        TopGrid.Columns.Clear()
        TopGrid.Columns.Clear()
        TopGrid.Columns.Add("Top ID", "Top ID")
        TopGrid.Columns.Add("Top Score Neg", "Top Score Neg")
        TopGrid.Columns.Add("Top Score Pos", "Top Score Pos")

        ' Every ImpactGrid scan below reads index 0 before testing for the end, so at least one
        ' impact row is required; with none, the method stops with the empty columns in place.
        If ImpactGrid.Rows.Count = 0 Then
            db.Close()
            db = Nothing
            Exit Sub
        End If

        iCount = 0
        Do
            iCount = iCount + 1
            acro = ""
            ' acro is the prefix of this category's table and field names, e.g. category 1 reads
            ' [ES Class] and its [ES ID] field.
            If iCount = 1 Then acro = "ES"
            If iCount = 2 Then acro = "BD"
            If iCount = 3 Then acro = "MG"
            ' Category 2 has no Class or Group pass and starts at Division; category 3 goes
            ' straight to Section. Their later passes also skip some child roll-ups, see the
            ' checks after the direct impact scans.
            If iCount = 2 Then GoTo nextstep

            If iCount = 3 Then GoTo sectionstep

            strSQL = "SELECT * from [" & acro & " Class]"

            ' MoveLast makes RecordCount report the whole table rather than only the records
            ' visited so far; it also needs a current record, so each level table must hold at
            ' least one record.
            rsH = db.OpenRecordset(strSQL)
            rsH.MoveLast()
            rowcount = rsH.RecordCount
            rsH.MoveFirst()

            ' Counting records against rowcount visits each record once and exits on the last one
            ' before any MoveNext past the end.
            iCount3 = 0
            Do

                iCount3 = iCount3 + 1
                ' Each class first collects the impact rows attached directly to it: IType must
                ' equal the current category and IID must equal the record's [acro ID].
                currentrow = ImpactGrid.Rows.Count - 1

                pos_count = 0
                pos_sum = 0
                neg_count = 0
                neg_sum = 0


                iCount4 = -1
                Do
                    iCount4 = iCount4 + 1

                    ' Scaled values above zero go to the positive side; zero and negative values
                    ' both go to the negative side, so a zero pulls the Neg mean toward 0.
                    If ImpactGrid.Rows(iCount4).Cells("IType").Value = iCount And ImpactGrid.Rows(iCount4).Cells("IID").Value = rsH.Fields(acro & " ID").Value Then

                        'Find and Count positive / negative amouts for totaling
                        If CDbl(ImpactGrid.Rows(iCount4).Cells("Scaled").Value) > 0 Then
                            pos_count = pos_count + 1
                            pos_sum = pos_sum + CDbl(ImpactGrid.Rows(iCount4).Cells("Scaled").Value)
                        Else
                            neg_count = neg_count + 1
                            neg_sum = neg_sum + CDbl(ImpactGrid.Rows(iCount4).Cells("Scaled").Value)
                        End If

                    End If

                    If iCount4 = currentrow Then Exit Do
                Loop


                ' Sub-classes are linked by [acro Class ID], and their own impact rows are added
                ' to the same totals, so one Class row covers the class and all its sub-classes.
                strSQL2 = "SELECT * from [" & acro & " Sub-Class] where [" & acro & " Class ID] = " & rsH.Fields(acro & " Class ID").Value

                rsH2 = db.OpenRecordset(strSQL2)

                ' Testing EOF first lets a class with no sub-classes skip the child loop without
                ' calling MoveLast on an empty recordset; rsH2 is closed either way.
                If Not rsH2.EOF Then
                    rsH2.MoveLast()
                    rowcount2 = rsH2.RecordCount
                    rsH2.MoveFirst()

                    iCount2 = 0
                    Do
                        iCount2 = iCount2 + 1

                        iCount4 = -1
                        Do
                            iCount4 = iCount4 + 1

                            If ImpactGrid.Rows(iCount4).Cells("IType").Value = iCount And ImpactGrid.Rows(iCount4).Cells("IID").Value = rsH2.Fields(acro & " ID").Value Then

                                'Find and Count positive / negative amouts for totaling
                                If CDbl(ImpactGrid.Rows(iCount4).Cells("Scaled").Value) > 0 Then
                                    pos_count = pos_count + 1
                                    pos_sum = pos_sum + CDbl(ImpactGrid.Rows(iCount4).Cells("Scaled").Value)
                                Else
                                    neg_count = neg_count + 1
                                    neg_sum = neg_sum + CDbl(ImpactGrid.Rows(iCount4).Cells("Scaled").Value)
                                End If

                            End If

                            If iCount4 = currentrow Then Exit Do
                        Loop

                        If iCount2 = rowcount2 Then Exit Do

                        rsH2.MoveNext()
                    Loop

                End If
                rsH2.Close()

                'Total impact scores and calculate and averages

                If neg_count > 0 Or pos_count > 0 Then

                    ' A row is added only when some score was found, so a class without scores
                    ' leaves no row and the Group pass simply finds nothing for it.
                    ClassGrid.Rows.Add()


                    rowtotal = ClassGrid.Rows.Count - 1

                    ' Top ID records the category so later passes can tell rows of different
                    ' categories apart.
                    ClassGrid.Rows(rowtotal).Cells("Top ID").Value = iCount
                    ClassGrid.Rows(rowtotal).Cells("Class ID").Value = rsH.Fields(acro & " ID").Value

                    If neg_count > 0 Then
                        ' The Neg column is the mean of every non-positive leaf score, zeros
                        ' included. For example, scaled values -3, -1 and 0 give neg_count 3, neg_sum
                        ' -4 and a Neg score of -1.333.
                        ClassGrid.Rows(rowtotal).Cells("Class Score Neg").Value = neg_sum / neg_count
                    Else
                        ' An empty side is written as 0; parent levels count only Pos > 0 and Neg
                        ' < 0, so such a 0 is never carried upward.
                        ClassGrid.Rows(rowtotal).Cells("Class Score Neg").Value = 0
                    End If

                    If pos_count > 0 Then
                        ' Example: Scaled values 2 and 4 give pos_sum 6 and pos_count 2, so Pos is
                        ' 3.
                        ClassGrid.Rows(rowtotal).Cells("Class Score Pos").Value = pos_sum / pos_count
                    Else
                        ClassGrid.Rows(rowtotal).Cells("Class Score Pos").Value = 0
                    End If

                End If

                If iCount3 = rowcount Then Exit Do

                rsH.MoveNext()
            Loop

            rsH.Close()

            ' Group pass, category 1 only: direct impact rows of each group, then the averages of
            ' its classes from ClassGrid.
            strSQL = "SELECT * from [" & acro & " Group]"

            rsH = db.OpenRecordset(strSQL)
            rsH.MoveLast()
            rowcount = rsH.RecordCount
            rsH.MoveFirst()

            iCount3 = 0
            Do

                iCount3 = iCount3 + 1
                currentrow = ImpactGrid.Rows.Count - 1

                pos_count = 0
                pos_sum = 0
                neg_count = 0
                neg_sum = 0

                iCount4 = -1
                Do
                    iCount4 = iCount4 + 1

                    If ImpactGrid.Rows(iCount4).Cells("IType").Value = iCount And ImpactGrid.Rows(iCount4).Cells("IID").Value = rsH.Fields(acro & " ID").Value Then

                        'Find and Count positive / negative amouts for totaling
                        If CDbl(ImpactGrid.Rows(iCount4).Cells("Scaled").Value) > 0 Then
                            pos_count = pos_count + 1
                            pos_sum = pos_sum + CDbl(ImpactGrid.Rows(iCount4).Cells("Scaled").Value)
                        Else
                            neg_count = neg_count + 1
                            neg_sum = neg_sum + CDbl(ImpactGrid.Rows(iCount4).Cells("Scaled").Value)
                        End If

                    End If

                    If iCount4 = currentrow Then Exit Do
                Loop

                ' Classes of this group are found by [acro Group ID] and then looked up in
                ' ClassGrid by their [acro ID], which is why the Class pass must run first.
                strSQL2 = "SELECT * from [" & acro & " Class] where [" & acro & " Group ID] = " & rsH.Fields(acro & " Group ID").Value

                rsH2 = db.OpenRecordset(strSQL2)

                If Not rsH2.EOF Then
                    rsH2.MoveLast()
                    rowcount2 = rsH2.RecordCount
                    rsH2.MoveFirst()

                    iCount2 = 0
                    Do
                        iCount2 = iCount2 + 1

                        ' currentrow now bounds ClassGrid, not ImpactGrid; -1 means ClassGrid is
                        ' empty, and the scan is skipped because it would otherwise read index 0.
                        currentrow = ClassGrid.Rows.Count - 1

                        If currentrow = -1 Then GoTo endloop

                        iCount4 = -1
                        Do
                            iCount4 = iCount4 + 1
                            ' Only Class ID is matched, as ClassGrid is filled only in category 1,
                            ' the only category with a Group pass.
                            If ClassGrid.Rows(iCount4).Cells("Class ID").Value = rsH2.Fields(acro & " ID").Value Then

                                ' Each class adds its mean once, so every class weighs the same
                                ' whatever its number of impacts. Example: a direct group score of
                                ' 5, class A with Pos 3 and Neg 0, and class B with Pos 1 and Neg
                                ' -2 give Pos (5+3+1)/3 = 3 and Neg -2/1 = -2.
                                If CDbl(ClassGrid.Rows(iCount4).Cells("Class Score Pos").Value) > 0 Then
                                    pos_count = pos_count + 1
                                    pos_sum = pos_sum + CDbl(ClassGrid.Rows(iCount4).Cells("Class Score Pos").Value)
                                End If
                                ' Unlike the leaf scans, a child Neg of exactly 0 is skipped here,
                                ' so only negative child means enter the Neg average.
                                If CDbl(ClassGrid.Rows(iCount4).Cells("Class Score Neg").Value) < 0 Then
                                    neg_count = neg_count + 1
                                    neg_sum = neg_sum + CDbl(ClassGrid.Rows(iCount4).Cells("Class Score Neg").Value)
                                End If
                            End If

                            If iCount4 = currentrow Then Exit Do
                        Loop

endloop:
                        ' endloop is also reached when ClassGrid is empty, so the child record
                        ' count still advances.
                        If iCount2 = rowcount2 Then Exit Do

                        rsH2.MoveNext()
                    Loop

                End If
                rsH2.Close()

                'Total impact scores and calculate and averages

                If neg_count > 0 Or pos_count > 0 Then

                    ' Group rows are written the same way as Class rows, with the same 0 for an
                    ' empty side.
                    GroupGrid.Rows.Add()


                    rowtotal = GroupGrid.Rows.Count - 1

                    GroupGrid.Rows(rowtotal).Cells("Top ID").Value = iCount
                    GroupGrid.Rows(rowtotal).Cells("Group ID").Value = rsH.Fields(acro & " ID").Value

                    If neg_count > 0 Then
                        GroupGrid.Rows(rowtotal).Cells("Group Score Neg").Value = neg_sum / neg_count
                    Else
                        GroupGrid.Rows(rowtotal).Cells("Group Score Neg").Value = 0
                    End If

                    If pos_count > 0 Then
                        GroupGrid.Rows(rowtotal).Cells("Group Score Pos").Value = pos_sum / pos_count
                    Else
                        GroupGrid.Rows(rowtotal).Cells("Group Score Pos").Value = 0
                    End If

                End If

                If iCount3 = rowcount Then Exit Do

                rsH.MoveNext()
            Loop

            rsH.Close()

' Division pass, run for categories 1 and 2.
nextstep:

            strSQL = "SELECT * from [" & acro & " Division]"

            rsH = db.OpenRecordset(strSQL)
            rsH.MoveLast()
            rowcount = rsH.RecordCount
            rsH.MoveFirst()

            iCount3 = 0
            Do

                iCount3 = iCount3 + 1
                currentrow = ImpactGrid.Rows.Count - 1

                pos_count = 0
                pos_sum = 0
                neg_count = 0
                neg_sum = 0

                iCount4 = -1
                Do

                    iCount4 = iCount4 + 1

                    If ImpactGrid.Rows(iCount4).Cells("IType").Value = iCount And ImpactGrid.Rows(iCount4).Cells("IID").Value = rsH.Fields(acro & " ID").Value Then

                        'Find and Count positive / negative amouts for totaling
                        If CDbl(ImpactGrid.Rows(iCount4).Cells("Scaled").Value) > 0 Then
                            pos_count = pos_count + 1
                            pos_sum = pos_sum + CDbl(ImpactGrid.Rows(iCount4).Cells("Scaled").Value)
                        Else
                            neg_count = neg_count + 1
                            neg_sum = neg_sum + CDbl(ImpactGrid.Rows(iCount4).Cells("Scaled").Value)
                        End If

                    End If

                    If iCount4 = currentrow Then Exit Do
                Loop

                ' For category 2 the division score comes only from its direct impact rows; the
                ' jump passes the child query and its Close, since no child recordset is opened
                ' for it.
                If iCount = 2 Then GoTo nextstep2


                ' Groups of this division are linked by [acro Division ID] and looked up in
                ' GroupGrid by Group ID.
                strSQL2 = "SELECT * from [" & acro & " Group] where [" & acro & " Division ID] = " & rsH.Fields(acro & " Division ID").Value

                rsH2 = db.OpenRecordset(strSQL2)

                If Not rsH2.EOF Then
                    rsH2.MoveLast()
                    rowcount2 = rsH2.RecordCount
                    rsH2.MoveFirst()

                    iCount2 = 0
                    Do
                        iCount2 = iCount2 + 1


                        ' currentrow now bounds GroupGrid; -1 means no group rows exist and the
                        ' scan is skipped.
                        currentrow = GroupGrid.Rows.Count - 1

                        If currentrow = -1 Then GoTo endloop2

                        iCount4 = -1
                        Do
                            iCount4 = iCount4 + 1
                            ' Only Group ID is matched, as GroupGrid holds only category 1 rows.
                            If GroupGrid.Rows(iCount4).Cells("Group ID").Value = rsH2.Fields(acro & " ID").Value Then

                                If CDbl(GroupGrid.Rows(iCount4).Cells("Group Score Pos").Value) > 0 Then
                                    pos_count = pos_count + 1
                                    pos_sum = pos_sum + CDbl(GroupGrid.Rows(iCount4).Cells("Group Score Pos").Value)
                                End If
                                If CDbl(GroupGrid.Rows(iCount4).Cells("Group Score Neg").Value) < 0 Then
                                    neg_count = neg_count + 1
                                    neg_sum = neg_sum + CDbl(GroupGrid.Rows(iCount4).Cells("Group Score Neg").Value)
                                End If
                            End If

                            If iCount4 = currentrow Then Exit Do
                        Loop


endloop2:
                        If iCount2 = rowcount2 Then Exit Do

                        rsH2.MoveNext()
                    Loop

                End If
                rsH2.Close()

' Both categories reach here, so DivisionGrid ends up with rows of categories 1 and 2, told apart
' by Top ID.
nextstep2:
                'Total impact scores and calculate and averages

                If neg_count > 0 Or pos_count > 0 Then

                    DivisionGrid.Rows.Add()


                    rowtotal = DivisionGrid.Rows.Count - 1

                    DivisionGrid.Rows(rowtotal).Cells("Top ID").Value = iCount
                    DivisionGrid.Rows(rowtotal).Cells("Division ID").Value = rsH.Fields(acro & " ID").Value

                    If neg_count > 0 Then
                        DivisionGrid.Rows(rowtotal).Cells("Division Score Neg").Value = neg_sum / neg_count
                    Else
                        DivisionGrid.Rows(rowtotal).Cells("Division Score Neg").Value = 0
                    End If

                    If pos_count > 0 Then
                        DivisionGrid.Rows(rowtotal).Cells("Division Score Pos").Value = pos_sum / pos_count
                    Else
                        DivisionGrid.Rows(rowtotal).Cells("Division Score Pos").Value = 0
                    End If

                End If

                If iCount3 = rowcount Then Exit Do

                rsH.MoveNext()
            Loop

            rsH.Close()

' Section pass, run for all three categories.
sectionstep:

            strSQL = "SELECT * from [" & acro & " Section]"

            rsH = db.OpenRecordset(strSQL)
            rsH.MoveLast()
            rowcount = rsH.RecordCount
            rsH.MoveFirst()

            iCount3 = 0
            Do

                iCount3 = iCount3 + 1
                currentrow = ImpactGrid.Rows.Count - 1

                pos_count = 0
                pos_sum = 0
                neg_count = 0
                neg_sum = 0

                iCount4 = -1
                Do
                    iCount4 = iCount4 + 1

                    If ImpactGrid.Rows(iCount4).Cells("IType").Value = iCount And ImpactGrid.Rows(iCount4).Cells("IID").Value = rsH.Fields(acro & " ID").Value Then

                        'Find and Count positive / negative amouts for totaling
                        If CDbl(ImpactGrid.Rows(iCount4).Cells("Scaled").Value) > 0 Then
                            pos_count = pos_count + 1
                            pos_sum = pos_sum + CDbl(ImpactGrid.Rows(iCount4).Cells("Scaled").Value)
                        Else
                            neg_count = neg_count + 1
                            neg_sum = neg_sum + CDbl(ImpactGrid.Rows(iCount4).Cells("Scaled").Value)
                        End If

                    End If

                    If iCount4 = currentrow Then Exit Do
                Loop

                ' Category 3 sections are scored only from their direct impact rows.
                If iCount = 3 Then GoTo nextstep3

                ' Divisions of this section are linked by [acro Section ID] and looked up in
                ' DivisionGrid.
                strSQL2 = "SELECT * from [" & acro & " Division] where [" & acro & " Section ID] = " & rsH.Fields(acro & " Section ID").Value

                rsH2 = db.OpenRecordset(strSQL2)

                If Not rsH2.EOF Then
                    rsH2.MoveLast()
                    rowcount2 = rsH2.RecordCount
                    rsH2.MoveFirst()

                    iCount2 = 0
                    Do
                        iCount2 = iCount2 + 1

                        ' currentrow now bounds DivisionGrid; -1 means it is empty and the scan is
                        ' skipped.
                        currentrow = DivisionGrid.Rows.Count - 1

                        If currentrow = -1 Then GoTo endloop3

                        iCount4 = -1
                        Do
                            iCount4 = iCount4 + 1
                            ' Matching is on Top ID and Division ID. During category 2, DivisionGrid
                            ' still holds the category 1 rows, so Top ID keeps this pass to the
                            ' current category.
                            If DivisionGrid.Rows(iCount4).Cells("Top ID").Value = iCount And DivisionGrid.Rows(iCount4).Cells("Division ID").Value = rsH2.Fields(acro & " ID").Value Then

                                If CDbl(DivisionGrid.Rows(iCount4).Cells("Division Score Pos").Value) > 0 Then
                                    pos_count = pos_count + 1
                                    pos_sum = pos_sum + CDbl(DivisionGrid.Rows(iCount4).Cells("Division Score Pos").Value)
                                End If
                                If CDbl(DivisionGrid.Rows(iCount4).Cells("Division Score Neg").Value) < 0 Then
                                    neg_count = neg_count + 1
                                    neg_sum = neg_sum + CDbl(DivisionGrid.Rows(iCount4).Cells("Division Score Neg").Value)
                                End If
                            End If

                            If iCount4 = currentrow Then Exit Do
                        Loop

endloop3:
                        If iCount2 = rowcount2 Then Exit Do

                        rsH2.MoveNext()
                    Loop

                End If
                rsH2.Close()

nextstep3:

                'Total impact scores and calculate and averages

                If neg_count > 0 Or pos_count > 0 Then

                    SectionGrid.Rows.Add()


                    rowtotal = SectionGrid.Rows.Count - 1

                    SectionGrid.Rows(rowtotal).Cells("Top ID").Value = iCount
                    SectionGrid.Rows(rowtotal).Cells("Section ID").Value = rsH.Fields(acro & " ID").Value

                    If neg_count > 0 Then
                        SectionGrid.Rows(rowtotal).Cells("Section Score Neg").Value = neg_sum / neg_count
                    Else
                        SectionGrid.Rows(rowtotal).Cells("Section Score Neg").Value = 0
                    End If

                    If pos_count > 0 Then
                        SectionGrid.Rows(rowtotal).Cells("Section Score Pos").Value = pos_sum / pos_count
                    Else
                        SectionGrid.Rows(rowtotal).Cells("Section Score Pos").Value = 0
                    End If

                End If

                If iCount3 = rowcount Then Exit Do

                rsH.MoveNext()
            Loop

            rsH.Close()

            ' Top roll-up for this category: the totals are reset and filled from the section
            ' averages just written.
            pos_count = 0
            pos_sum = 0
            neg_count = 0
            neg_sum = 0

            currentrow = SectionGrid.Rows.Count - 1

            ' With no section rows at all, the scan is skipped and no Top row is added, since both
            ' counts stay 0.
            If currentrow = -1 Then GoTo endloop4

            iCount4 = -1
            Do
                iCount4 = iCount4 + 1

                ' SectionGrid keeps rows from earlier categories, so Top ID limits this to the
                ' current one. Example: sections with Pos 4 and 2 and Neg -1 and 0 give Pos 3 and
                ' Neg -1.
                If SectionGrid.Rows(iCount4).Cells("Top ID").Value = iCount Then

                    If CDbl(SectionGrid.Rows(iCount4).Cells("Section Score Pos").Value) > 0 Then
                        pos_count = pos_count + 1
                        pos_sum = pos_sum + CDbl(SectionGrid.Rows(iCount4).Cells("Section Score Pos").Value)
                    End If
                    If CDbl(SectionGrid.Rows(iCount4).Cells("Section Score Neg").Value) < 0 Then
                        neg_count = neg_count + 1
                        neg_sum = neg_sum + CDbl(SectionGrid.Rows(iCount4).Cells("Section Score Neg").Value)
                    End If

                End If

                If iCount4 = currentrow Then Exit Do
            Loop

endloop4:
            If neg_count > 0 Or pos_count > 0 Then

                TopGrid.Rows.Add()


                rowtotal = TopGrid.Rows.Count - 1

                TopGrid.Rows(rowtotal).Cells("Top ID").Value = iCount

                If neg_count > 0 Then
                    TopGrid.Rows(rowtotal).Cells("Top Score Neg").Value = neg_sum / neg_count
                Else
                    TopGrid.Rows(rowtotal).Cells("Top Score Neg").Value = 0
                End If

                If pos_count > 0 Then
                    TopGrid.Rows(rowtotal).Cells("Top Score Pos").Value = pos_sum / pos_count
                Else
                    TopGrid.Rows(rowtotal).Cells("Top Score Pos").Value = 0
                End If

            End If

            ' The pass for category 3 is the last, so the loop makes exactly three passes.
            If iCount = 3 Then Exit Do


        Loop

        ' Every recordset was closed inside its pass, so only the database is left to close.
        db.Close()
        db = Nothing


    End Sub


End Class
