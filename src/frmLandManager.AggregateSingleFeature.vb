' Computes weighted impact scores for one land feature across a five-level hierarchy and shows
' them in five result grids. For each of three impact types, the ImpactGrid rows that match the
' feature's LID are averaged per record of an Access list table. Each level's grid then feeds the
' level above it: classes fill ClassGrid, groups read ClassGrid into GroupGrid, divisions read
' GroupGrid into DivisionGrid, sections read DivisionGrid into SectionGrid, and sections are
' averaged into TopGrid. Positive and negative scores stay apart throughout, and some impact types
' start higher up the hierarchy, so the levels must run bottom-up in this order.
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports System.Data.SqlClient

Partial Public Class frmLandManager
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' LID selects which ImpactGrid rows belong to the feature; it is untyped, so each comparison
  ''' against a cell value is late-bound.
  ''' </summary>
  Sub aggregate_impact_single_feature(ByVal LID)

    ' Runs before any weight is read back with GetSetting below.
    save_weightings()

    Dim strSQL0, strSQL1 As String

    Dim count As Integer
    Dim User As Object

    Dim RowId As Integer

    Dim last0 As Integer
    Dim i As Integer

    Dim dbe As DAO.DBEngine = New DAO.DBEngine
    ' One DAO connection serves every level and impact type, and it is closed before the routine
    ' returns.
    Dim db As DAO.Database = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
    Try


    ' Columns are rebuilt on every call, and the names added here are the keys that every later
    ' Cells(...) lookup depends on.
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

    TopGrid.Columns.Clear()
    TopGrid.Columns.Clear()
    TopGrid.Columns.Add("Top ID", "Top ID")
    TopGrid.Columns.Add("Top Score Neg", "Top Score Neg")
    TopGrid.Columns.Add("Top Score Pos", "Top Score Pos")

    ' With no impacts there is nothing to aggregate, so the grids keep headers only, and the
    ' Finally block still closes the database.
    If ImpactGrid.Rows.Count = 0 Then Exit Sub


    count = 0

    ' count is the impact type, 1 to 3; the While test is always true, and the loop ends at the
    ' count = 3 exit at the bottom.
    Do While count >= 0

      count += 1

      User = ""

      ' Each impact type has its own list table prefixed by this code, and ImpactGrid rows are
      ' matched to it through IType = count.
      If count = 1 Then User = "ES"
      If count = 2 Then User = "BD"
      If count = 3 Then User = "MG"


      ' Type 2 starts at level 3 and type 3 at level 1, so their lists have no class level;
      ' further down, the child scans are skipped for type 2 groups and type 3 sections.
      If count = 2 Then GoTo _next2
      If count = 3 Then GoTo _next1


      ' Level 4 is the class level; each record becomes at most one ClassGrid row.
      strSQL0 = "SELECT * from [" & User & " List] where [" & User & " Level] = 4"

      Dim rs As DAO.Recordset = db.OpenRecordset(strSQL0)

      ' MoveLast makes DAO report the full RecordCount, which the loop uses as its stop condition
      ' (count0 = rec_count0); an empty list makes the move fail, and the error leaves the routine
      ' after the Finally closes the database.
      rs.MoveLast(0)
      Dim rec_count0 = rs.RecordCount
      rs.MoveFirst()

      Dim count0 As Integer = 0

      Do While count0 >= 0

        count0 = count0 + 1

        ' last0 is reused as the last row index of whichever grid is being scanned, so it is reset
        ' before every scan.
        last0 = ImpactGrid.Rows.Count - 1

        ' Totals reset per class record, so each class averages only its own impacts and those of
        ' its level-5 children.
        Dim count_pos = 0
        Dim sum_pos As Double = 0
        Dim count_neg = 0
        Dim sum_neg As Double = 0

        For i = 0 To last0


          If ImpactGrid.Rows(i).Cells("LID").Value = LID Then

            ' A row counts only when it belongs to this feature, has this impact type and its IID
            ' equals the record's own ID.
            If ImpactGrid.Rows(i).Cells("IType").Value = count And
               ImpactGrid.Rows(i).Cells("IID").Value = rs.Fields(User & " ID").Value Then

              Dim weight_name As String
              weight_name = "IID_" & rs.Fields(User & " ID").Value

              ' Weights come from the application settings store, one section per impact type and
              ' one key per ID, for example section ImpactAggWeights1, key IID_12; -999 marks a
              ' missing key, and the list's Default weight column is used instead.
              Dim weight = GetSetting(Application.ProductName, "ImpactAggWeights" & count, weight_name, -999)

              If weight = -999 Then weight = rs.Fields(User & " Default weight").Value


              ' Weights are percentages: 50 becomes 0.5.
              weight = weight / 100


              ' Zero counts as positive here, so a scaled value of 0 raises count_pos and pulls
              ' the positive average down.
              If CDbl(ImpactGrid.Rows(i).Cells("Scaled").Value) >= 0 Then

                count_pos = count_pos + 1
                sum_pos = sum_pos + (CDbl(ImpactGrid.Rows(i).Cells("Scaled").Value) * weight)

              Else

                count_neg = count_neg + 1
                sum_neg = sum_neg + (CDbl(ImpactGrid.Rows(i).Cells("Scaled").Value) * weight)

              End If

            End If

          End If

          If i = last0 Then Exit For

        Next

        ' Level-5 records carry the Class ID of the class they sit under, which is how the
        ' children are found.
        strSQL1 = "SELECT * from [" & User & " List] where [" & User & " Class ID] = " _
                  & rs.Fields(User & " Class ID").Value _
                  & " and [" & User & " Level] = 5"

        Dim rs1 As DAO.Recordset = db.OpenRecordset(strSQL1)

        ' A class with no level-5 children goes straight to Close and keeps only its direct
        ' impacts.
        If Not rs1.EOF Then

          rs1.MoveLast(0)
          Dim rec_count1 = rs1.RecordCount
          rs1.MoveFirst()

          Dim count1 As Integer = 0

          Do While count1 >= 0

            count1 = count1 + 1


            For i = 0 To last0


              If ImpactGrid.Rows(i).Cells("LID").Value = LID Then

                If ImpactGrid.Rows(i).Cells("IType").Value = count And
                   ImpactGrid.Rows(i).Cells("IID").Value = rs1.Fields(User & " ID").Value Then

                  Dim weight_name As String
                  ' The weight key and default come from the parent class record rs, not the child
                  ' rs1, so every child impact gets the class's weight.
                  weight_name = "IID_" & rs.Fields(User & " ID").Value

                  Dim weight = GetSetting(Application.ProductName, "ImpactAggWeights" & count, weight_name, -999)

                  If weight = -999 Then weight = rs.Fields(User & " Default weight").Value


                  weight = weight / 100


                  If CDbl(ImpactGrid.Rows(i).Cells("Scaled").Value) >= 0 Then

                    count_pos = count_pos + 1
                    sum_pos = sum_pos + (CDbl(ImpactGrid.Rows(i).Cells("Scaled").Value) * weight)

                  Else

                    count_neg = count_neg + 1
                    sum_neg = sum_neg + (CDbl(ImpactGrid.Rows(i).Cells("Scaled").Value) * weight)

                  End If
                End If

              End If

              If i = last0 Then Exit For

            Next

            ' The counter, not EOF, ends the walk, so it relies on rec_count1 having been read
            ' after MoveLast.
            If count1 = rec_count1 Then Exit Do
            rs1.MoveNext()

          Loop

        End If

        rs1.Close()

        ' A class with no matching impacts writes no row, so the higher levels never see it.
        If count_neg > 0 Or count_pos > 0 Then

          ClassGrid.Rows.Add()
          RowId = ClassGrid.Rows.Count - 1

          ' Top ID stores the impact type, because the grid collects rows for all three types and
          ' the next level filters on it.
          ClassGrid.Rows(RowId).Cells("Top ID").Value = count
          ClassGrid.Rows(RowId).Cells("Class ID").Value = rs.Fields(User & " Class ID").Value

          If count_neg > 0 Then

            ' Example: weighted positives 0.3 and 0.1 give Pos 0.2; with no negatives, Neg is
            ' written as 0 instead of dividing by zero.
            ClassGrid.Rows(RowId).Cells("Class Score Neg").Value = sum_neg / count_neg

          Else

            ClassGrid.Rows(RowId).Cells("Class Score Neg").Value = 0

          End If

          If count_pos > 0 Then

            ClassGrid.Rows(RowId).Cells("Class Score Pos").Value = sum_pos / count_pos

          Else

            ClassGrid.Rows(RowId).Cells("Class Score Pos").Value = 0

          End If

        End If

        If count0 = rec_count0 Then Exit Do
        rs.MoveNext()

      Loop

      rs.Close()

' Type 2 enters here; rs and rec_count0 are assigned afresh below rather than declared.
_next2:

      ' Level 3 is the group level: direct impacts on the group record first, then the averages of
      ' its classes.
      strSQL0 = "SELECT * from [" & User & " List] where [" & User & " Level] = 3"

      rs = db.OpenRecordset(strSQL0)

      rs.MoveLast(0)
      rec_count0 = rs.RecordCount
      rs.MoveFirst()

      count0 = 0

      Do While count0 >= 0

        count0 = count0 + 1

        last0 = ImpactGrid.Rows.Count - 1

        Dim count_pos = 0
        Dim sum_pos As Double = 0
        Dim count_neg = 0
        Dim sum_neg As Double = 0

        For i = 0 To last0


          If ImpactGrid.Rows(i).Cells("LID").Value = LID Then

            If ImpactGrid.Rows(i).Cells("IType").Value = count And
               ImpactGrid.Rows(i).Cells("IID").Value = rs.Fields(User & " ID").Value Then

              Dim weight_name As String
              weight_name = "IID_" & rs.Fields(User & " ID").Value

              Dim weight = GetSetting(Application.ProductName, "ImpactAggWeights" & count, weight_name, -999)

              If weight = -999 Then weight = rs.Fields(User & " Default weight").Value

              weight = weight / 100

              If CDbl(ImpactGrid.Rows(i).Cells("Scaled").Value) >= 0 Then

                count_pos = count_pos + 1
                sum_pos = sum_pos + (CDbl(ImpactGrid.Rows(i).Cells("Scaled").Value) * weight)

              Else

                count_neg = count_neg + 1
                sum_neg = sum_neg + (CDbl(ImpactGrid.Rows(i).Cells("Scaled").Value) * weight)

              End If

            End If

          End If

          If i = last0 Then Exit For

        Next

        ' Type 2 lists have no class level, so its groups use only their direct impacts.
        If count = 2 Then GoTo _next4

        ' Child classes are the level-4 records that carry this Group ID; their scores are read
        ' from ClassGrid, not recomputed.
        strSQL1 = "SELECT * from [" & User & " List] where [" & User & " Group ID] = " _
                  & rs.Fields(User & " Group ID").Value _
                  & " and [" & User & " Level] = 4"

        Dim rs1 As DAO.Recordset = db.OpenRecordset(strSQL1)

        If Not rs1.EOF Then

          rs1.MoveLast(0)
          Dim rec_count1 = rs1.RecordCount
          rs1.MoveFirst()

          Dim count1 As Integer = 0

          Do While count1 >= 0

            count1 = count1 + 1

            last0 = ClassGrid.Rows.Count - 1

            ' An empty ClassGrid skips the scan but still advances rs1, keeping count1 in step
            ' with the records.
            If last0 = -1 Then GoTo _next5

            For i = 0 To last0


              ' Top ID must equal the current type, so class rows left by earlier types with the
              ' same Class ID are not mixed in.
              If ClassGrid.Rows(i).Cells("Class ID").Value = rs1.Fields(User & " Class ID").Value _
                 And ClassGrid.Rows(i).Cells("Top ID").Value = count Then

                Dim weight_name As String
                ' Each class average is weighted with the group record's weight, not the class's.
                weight_name = "IID_" & rs.Fields(User & " ID").Value

                Dim weight = GetSetting(Application.ProductName, "ImpactAggWeights" & count, weight_name, -999)

                If weight = -999 Then weight = rs.Fields(User & " Default weight").Value

                weight = weight / 100


                ' A class row adds to the positive side whenever its Pos is 0 or more, and to the
                ' negative side only when its Neg is below 0; Pos 0.4 and Neg 0 at weight 50 adds
                ' 0.2 to sum_pos and nothing to the negatives.
                If CDbl(ClassGrid.Rows(i).Cells("Class Score Pos").Value) >= 0 Then

                  count_pos = count_pos + 1
                  sum_pos = sum_pos + (CDbl(ClassGrid.Rows(i).Cells("Class Score Pos").Value) * weight)

                End If

                If CDbl(ClassGrid.Rows(i).Cells("Class Score Neg").Value) < 0 Then

                  count_neg = count_neg + 1
                  sum_neg = sum_neg + (CDbl(ClassGrid.Rows(i).Cells("Class Score Neg").Value) * weight)

                End If

              End If

              If i = last0 Then Exit For

            Next
_next5:
            If count1 = rec_count1 Then Exit Do
            rs1.MoveNext()

          Loop

        End If
        ' Type 2 jumps past both the Open and this Close.
        rs1.Close()
_next4:
        ' Weighted direct impacts and weighted class averages each count as one item in these
        ' averages.
        If count_neg > 0 Or count_pos > 0 Then

          GroupGrid.Rows.Add()
          RowId = GroupGrid.Rows.Count - 1

          GroupGrid.Rows(RowId).Cells("Top ID").Value = count
          GroupGrid.Rows(RowId).Cells("Group ID").Value = rs.Fields(User & " Group ID").Value

          If count_neg > 0 Then

            GroupGrid.Rows(RowId).Cells("Group Score Neg").Value = sum_neg / count_neg

          Else

            GroupGrid.Rows(RowId).Cells("Group Score Neg").Value = 0

          End If

          If count_pos > 0 Then

            GroupGrid.Rows(RowId).Cells("Group Score Pos").Value = sum_pos / count_pos

          Else

            GroupGrid.Rows(RowId).Cells("Group Score Pos").Value = 0

          End If

        End If

        If count0 = rec_count0 Then Exit Do
        rs.MoveNext()

      Loop

      rs.Close()


      ' Division level: the same pattern one step up, with child groups read from GroupGrid and
      ' matched by Group ID.
      strSQL0 = "SELECT * from [" & User & " List] where [" & User & " Level] = 2"

      rs = db.OpenRecordset(strSQL0)

      rs.MoveLast(0)
      rec_count0 = rs.RecordCount
      rs.MoveFirst()

      count0 = 0

      Do While count0 >= 0

        count0 = count0 + 1

        last0 = ImpactGrid.Rows.Count - 1

        Dim count_pos = 0
        Dim sum_pos As Double = 0
        Dim count_neg = 0
        Dim sum_neg As Double = 0

        For i = 0 To last0


          If ImpactGrid.Rows(i).Cells("LID").Value = LID Then

            If ImpactGrid.Rows(i).Cells("IType").Value = count And
               ImpactGrid.Rows(i).Cells("IID").Value = rs.Fields(User & " ID").Value Then

              Dim weight_name As String
              weight_name = "IID_" & rs.Fields(User & " ID").Value

              Dim weight = GetSetting(Application.ProductName, "ImpactAggWeights" & count, weight_name, -999)

              If weight = -999 Then weight = rs.Fields(User & " Default weight").Value

              weight = weight / 100

              If CDbl(ImpactGrid.Rows(i).Cells("Scaled").Value) >= 0 Then

                count_pos = count_pos + 1
                sum_pos = sum_pos + (CDbl(ImpactGrid.Rows(i).Cells("Scaled").Value) * weight)

              Else

                count_neg = count_neg + 1
                sum_neg = sum_neg + (CDbl(ImpactGrid.Rows(i).Cells("Scaled").Value) * weight)

              End If
            End If

          End If

          If i = last0 Then Exit For

        Next

        ' Child groups are the level-3 records that carry this Division ID.
        strSQL1 = "SELECT * from [" & User & " List] where [" & User & " Division ID] = " _
                  & rs.Fields(User & " Division ID").Value _
                  & " and [" & User & " Level] = 3"

        Dim rs1 As DAO.Recordset = db.OpenRecordset(strSQL1)

        If Not rs1.EOF Then

          rs1.MoveLast(0)
          Dim rec_count1 = rs1.RecordCount
          rs1.MoveFirst()

          Dim count1 As Integer = 0

          Do While count1 >= 0

            count1 = count1 + 1

            last0 = GroupGrid.Rows.Count - 1

            ' As at the group level, an empty GroupGrid skips the scan but keeps rs1 moving.
            If last0 = -1 Then GoTo _next3

            For i = 0 To last0


              ' Divisions have no type-specific skip, so types 1 and 2 both fold in their child
              ' groups here.
              If GroupGrid.Rows(i).Cells("Group ID").Value = rs1.Fields(User & " Group ID").Value _
                 And GroupGrid.Rows(i).Cells("Top ID").Value = count Then

                Dim weight_name As String
                weight_name = "IID_" & rs.Fields(User & " ID").Value

                Dim weight = GetSetting(Application.ProductName, "ImpactAggWeights" & count, weight_name, -999)

                If weight = -999 Then weight = rs.Fields(User & " Default weight").Value

                weight = weight / 100

                If CDbl(GroupGrid.Rows(i).Cells("Group Score Pos").Value) >= 0 Then

                  count_pos = count_pos + 1
                  sum_pos = sum_pos + (CDbl(GroupGrid.Rows(i).Cells("Group Score Pos").Value) * weight)

                End If

                If CDbl(GroupGrid.Rows(i).Cells("Group Score Neg").Value) < 0 Then

                  count_neg = count_neg + 1
                  sum_neg = sum_neg + (CDbl(GroupGrid.Rows(i).Cells("Group Score Neg").Value) * weight)

                End If
              End If

              If i = last0 Then Exit For

            Next

_next3:
            If count1 = rec_count1 Then Exit Do
            rs1.MoveNext()

          Loop

        End If

        rs1.Close()

        If count_neg > 0 Or count_pos > 0 Then

          DivisionGrid.Rows.Add()
          RowId = DivisionGrid.Rows.Count - 1

          DivisionGrid.Rows(RowId).Cells("Top ID").Value = count
          DivisionGrid.Rows(RowId).Cells("Division ID").Value = rs.Fields(User & " Division ID").Value

          If count_neg > 0 Then

            DivisionGrid.Rows(RowId).Cells("Division Score Neg").Value = sum_neg / count_neg

          Else

            DivisionGrid.Rows(RowId).Cells("Division Score Neg").Value = 0

          End If

          If count_pos > 0 Then

            DivisionGrid.Rows(RowId).Cells("Division Score Pos").Value = sum_pos / count_pos

          Else

            DivisionGrid.Rows(RowId).Cells("Division Score Pos").Value = 0

          End If

        End If

        If count0 = rec_count0 Then Exit Do
        rs.MoveNext()

      Loop

      rs.Close()

' Type 3 enters here: its list starts at level 1, so only sections and the top score are built for
' it.
_next1:

      ' Level 1 is the section level; child divisions come from DivisionGrid.
      strSQL0 = "SELECT * from [" & User & " List] where [" & User & " Level] = 1"

      rs = db.OpenRecordset(strSQL0)

      rs.MoveLast(0)
      rec_count0 = rs.RecordCount
      rs.MoveFirst()

      count0 = 0

      Do While count0 >= 0

        count0 = count0 + 1

        last0 = ImpactGrid.Rows.Count - 1

        Dim count_pos = 0
        Dim sum_pos As Double = 0
        Dim count_neg = 0
        Dim sum_neg As Double = 0

        For i = 0 To last0


          If ImpactGrid.Rows(i).Cells("LID").Value = LID Then

            If ImpactGrid.Rows(i).Cells("IType").Value = count And
               ImpactGrid.Rows(i).Cells("IID").Value = rs.Fields(User & " ID").Value Then

              Dim weight_name As String
              weight_name = "IID_" & rs.Fields(User & " ID").Value

              Dim weight = GetSetting(Application.ProductName, "ImpactAggWeights" & count, weight_name, -999)

              If weight = -999 Then weight = rs.Fields(User & " Default weight").Value

              weight = weight / 100


              If CDbl(ImpactGrid.Rows(i).Cells("Scaled").Value) >= 0 Then

                count_pos = count_pos + 1
                sum_pos = sum_pos + (CDbl(ImpactGrid.Rows(i).Cells("Scaled").Value) * weight)

              Else

                count_neg = count_neg + 1
                sum_neg = sum_neg + (CDbl(ImpactGrid.Rows(i).Cells("Scaled").Value) * weight)

              End If
            End If

          End If

          If i = last0 Then Exit For

        Next

        ' Type 3 has no division level, so its sections use only their direct impacts.
        If count = 3 Then GoTo _next3b

        ' Child divisions are the level-2 records that carry this Section ID.
        strSQL1 = "SELECT * from [" & User & " List] where [" & User & " Section ID] = " _
                  & rs.Fields(User & " Section ID").Value _
                  & " and [" & User & " Level] = 2"

        Dim rs1 As DAO.Recordset = db.OpenRecordset(strSQL1)

        If Not rs1.EOF Then

          rs1.MoveLast(0)
          Dim rec_count1 = rs1.RecordCount
          rs1.MoveFirst()

          Dim count1 As Integer = 0

          Do While count1 >= 0

            count1 = count1 + 1

            last0 = DivisionGrid.Rows.Count - 1

            If last0 = -1 Then GoTo _next6

            For i = 0 To last0


              ' Matching by both Division ID and Top ID keeps division rows from other impact
              ' types out.
              If DivisionGrid.Rows(i).Cells("Division ID").Value = rs1.Fields(User & " Division ID").Value _
                 And DivisionGrid.Rows(i).Cells("Top ID").Value = count Then

                Dim weight_name As String
                weight_name = "IID_" & rs.Fields(User & " ID").Value

                Dim weight = GetSetting(Application.ProductName, "ImpactAggWeights" & count, weight_name, -999)

                If weight = -999 Then weight = rs.Fields(User & " Default weight").Value

                weight = weight / 100


                If CDbl(DivisionGrid.Rows(i).Cells("Division Score Pos").Value) >= 0 Then

                  count_pos = count_pos + 1
                  sum_pos = sum_pos + (CDbl(DivisionGrid.Rows(i).Cells("Division Score Pos").Value) * weight)

                End If

                If CDbl(DivisionGrid.Rows(i).Cells("Division Score Neg").Value) < 0 Then

                  count_neg = count_neg + 1
                  sum_neg = sum_neg + (CDbl(DivisionGrid.Rows(i).Cells("Division Score Neg").Value) * weight)

                End If
              End If

              If i = last0 Then Exit For

            Next

_next6:
            If count1 = rec_count1 Then Exit Do
            rs1.MoveNext()

          Loop

        End If

        rs1.Close()

_next3b:

        ' Each section row written here is one input to the top-level average below.
        If count_neg > 0 Or count_pos > 0 Then

          SectionGrid.Rows.Add()
          RowId = SectionGrid.Rows.Count - 1

          SectionGrid.Rows(RowId).Cells("Top ID").Value = count
          SectionGrid.Rows(RowId).Cells("Section ID").Value = rs.Fields(User & " Section ID").Value

          If count_neg > 0 Then

            SectionGrid.Rows(RowId).Cells("Section Score Neg").Value = sum_neg / count_neg

          Else

            SectionGrid.Rows(RowId).Cells("Section Score Neg").Value = 0

          End If

          If count_pos > 0 Then

            SectionGrid.Rows(RowId).Cells("Section Score Pos").Value = sum_pos / count_pos

          Else

            SectionGrid.Rows(RowId).Cells("Section Score Pos").Value = 0

          End If

        End If

        If count0 = rec_count0 Then Exit Do
        rs.MoveNext()

      Loop

      rs.Close()

      ' The top score is an unweighted average over this type's sections, kept in its own totals.
      Dim count_pos2 = 0
      Dim sum_pos2 As Double = 0
      Dim count_neg2 = 0
      Dim sum_neg2 As Double = 0

      last0 = SectionGrid.Rows.Count - 1

      ' With no sections at all, both counts stay 0 and no TopGrid row is added for this type.
      If last0 = -1 Then GoTo _next7

      For i = 0 To last0


        If SectionGrid.Rows(i).Cells("Top ID").Value = count Then
          ' Unlike the lower levels, Pos must be strictly above 0 here, so a section with Pos 0
          ' does not pull the top average down; section Pos values 0.2, 0.4 and 0 give 0.3.
          If CDbl(SectionGrid.Rows(i).Cells("Section Score Pos").Value) > 0 Then
            count_pos2 = count_pos2 + 1
            sum_pos2 = sum_pos2 + CDbl(SectionGrid.Rows(i).Cells("Section Score Pos").Value)
          End If
          If CDbl(SectionGrid.Rows(i).Cells("Section Score Neg").Value) < 0 Then
            count_neg2 = count_neg2 + 1
            sum_neg2 = sum_neg2 + CDbl(SectionGrid.Rows(i).Cells("Section Score Neg").Value)
          End If
        End If

        If i = last0 Then Exit For

      Next

_next7:

      If count_neg2 > 0 Or count_pos2 > 0 Then

        TopGrid.Rows.Add()
        RowId = TopGrid.Rows.Count - 1

        ' TopGrid gets at most one row per impact type, keyed by Top ID.
        TopGrid.Rows(RowId).Cells("Top ID").Value = count

        If count_neg2 > 0 Then

          TopGrid.Rows(RowId).Cells("Top Score Neg").Value = sum_neg2 / count_neg2

        Else

          TopGrid.Rows(RowId).Cells("Top Score Neg").Value = 0

        End If

        If count_pos2 > 0 Then

          TopGrid.Rows(RowId).Cells("Top Score Pos").Value = sum_pos2 / count_pos2

        Else

          TopGrid.Rows(RowId).Cells("Top Score Pos").Value = 0

        End If

      End If

      ' Type 3 is the last one, and this is the normal exit from the outer loop.
      If count = 3 Then Exit Do

    Loop

    ' The connection is released here, whether the three impact types finish, the routine exits
    ' early or an error is raised.
    Finally
      db.Close()
      db = Nothing
    End Try

  End Sub


End Class
