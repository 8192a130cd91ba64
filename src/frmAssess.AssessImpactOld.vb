' Assesses one feature on one land unit over three impact groups, adding a detail row per impact
' to ImpactGrid and one summary row to ImpactGridSum. For each group it reads the feature's
' impacts from the efadb database. A Type 2 impact has its value looked up directly. Any other
' type builds a class code from the land's parameter values, read from current_fmdb, and looks the
' value up by that code. Every value found is multiplied by uwsize and added to a negative or a
' non-negative total, which become the group's summary cell. WorstBestCase picks minimum, maximum
' or midpoint when the class code is incomplete.
Partial Public Class frmAssess
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' LID, FID and the impact IDs are joined into SQL text unquoted, so they must be numeric.
    ''' uwsize scales every value placed in the Scaled and Range2 cells and every total.
    ''' </summary>
    Public Sub assess_impact_old(ByVal LID, ByVal FID, ByVal uwsize, ByVal SOLVAVO_size, ByVal farm_target)
        Dim strSQL, strSQL1, strSQL2 As String
        Dim rsImpact, rsData, rsValues As DAO.Recordset
        Dim k As Object
        ' Rows 1 to 3 are the groups, matching IID. Column 1 sums negative scaled values, column 2
        ' sums zero or positive ones. Index 0 is unused.
        Dim impact_scaled(3, 2) As Double
        Dim i, ValID, ValCount, IID As Object
        Dim impactvalue_min, impactvalue_max, impactvalue As Object

        '----------------SET DATABASE-----------------------
        Dim db, db_state As DAO.Database
        Dim dbEngine As DAO.DBEngine
        dbEngine = New DAO.DBEngine
        db = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        ' The Try starts after db is opened, so Finally can always close db, but db_state may
        ' still be Nothing if its open failed.
        Try
        db_state = dbEngine.OpenDatabase(current_fmdb, False, False)

        ImpactGridSum.Rows.Add()
        ' i is the summary row's index for this call and is used again after each group to write
        ' its ES, BD or MGT cell.
        i = ImpactGridSum.Rows.Count - 1
        ImpactGridSum.Rows(i).Cells("LID").Value = LID
        ImpactGridSum.Rows(i).Cells("FID").Value = FID
        ' SOLVAVO size as a percentage of the farm target, e.g. 2 of 40 gives 5.0.
        ImpactGridSum.Rows(i).Cells("SOLVAVO").Value = Math.Round((SOLVAVO_size / farm_target) * 100, 1)

        IID = 0
        ' IID takes the values 1, 2, 3 and also selects the suffixed tables
        ' Feature-Impact-Values_n and Feature-Impact-Parameters_n.
        Do 'impacts - ES, BD, MGT
            IID = IID + 1
            impact_scaled(IID, 1) = 0
            impact_scaled(IID, 2) = 0

            'SELECT IMPACTS OF FEATURE
            strSQL = "SELECT * from [Feature-Impact] where [Top impact ID] = " & IID & " and [Feature ID] = " & FID
            rsImpact = db.OpenRecordset(strSQL)
            ' A group with no impacts jumps to the summary step with both totals at zero, so its
            ' cell shows 0.
            If rsImpact.EOF Then rsImpact.Close() : GoTo norecord
            ' MoveLast is needed so DAO's RecordCount covers every row. The loop is bounded by
            ' this count through k rather than by EOF.
            rsImpact.MoveLast()
            Dim RecCountsImpact As Object = rsImpact.RecordCount
            rsImpact.MoveFirst()

            k = 0
            Do
                k = k + 1
                ' Type 2 impacts have one stored value for the feature, independent of the land's
                ' parameters.
                If rsImpact.Fields("Type").Value = 2 Then
                    'SELECT VALUES OF IMPACT OF FEATURE IN LAND
                    strSQL1 = "SELECT * from [Feature-Impact-Values_" & IID & "] where [FID] = " & FID & " and [IID] = " & rsImpact.Fields("Impact ID").Value
                    rsValues = db.OpenRecordset(strSQL1)

                    ' With no stored value, no detail row is added and the totals are unchanged.
                    If rsValues.EOF Then rsValues.Close() : GoTo nomorevalue

                    ImpactGrid.Rows.Add()
                    ValID = ImpactGrid.Rows.Count - 1

                    ImpactGrid.Rows(ValID).Cells("LID").Value = LID
                    ImpactGrid.Rows(ValID).Cells("FID").Value = FID
                    ImpactGrid.Rows(ValID).Cells("IType").Value = IID
                    ImpactGrid.Rows(ValID).Cells("IID").Value = rsImpact.Fields("Impact ID").Value
                    ImpactGrid.Rows(ValID).Cells("Value").Value = Math.Round(rsValues.Fields("Value").Value, 1)
                    ImpactGrid.Rows(ValID).Cells("Scaled").Value = Math.Round(rsValues.Fields("Value").Value * uwsize, 1)

                    ' Zero counts as non-negative and goes to column 2.
                    If rsValues.Fields("Value").Value < 0 Then
                        impact_scaled(IID, 1) = impact_scaled(IID, 1) + (rsValues.Fields("Value").Value * uwsize)
                    Else
                        impact_scaled(IID, 2) = impact_scaled(IID, 2) + (rsValues.Fields("Value").Value * uwsize)
                    End If
                    rsValues.Close()
nomorevalue:
                Else
                    'SELECT VALUES OF FEATURE PARAMETERS
                    strSQL1 = "SELECT * from [Feature-Impact-Parameters_" & IID & "] where [FID] = " & FID & " and [IID] = " & rsImpact.Fields("Impact ID").Value
                    rsValues = db.OpenRecordset(strSQL1)
                    If rsValues.EOF Then rsValues.Close() : GoTo nomorevalue1
                    rsValues.MoveLast()
                    ValCount = rsValues.RecordCount
                    rsValues.MoveFirst()

                    ' One slot per parameter. Dim with bounds allocates a fresh zero-filled array
                    ' for each impact, so slots not set below stay 0.
                    Dim ClassID(ValCount - 1) As Integer

                    'calc all params and add to grid
                    Dim classcode As Object = ""
                    Dim kkk As Object = 0
                    Do
                        kkk = kkk + 1

                        'create class code from parameters
                        strSQL2 = "SELECT * from [Data] where [Land ID] = " & LID & " and [Parameter ID] = " & rsValues.Fields("PID").Value
                        rsData = db_state.OpenRecordset(strSQL2)
                        ' Missing land data marks the code Unknown and leaves this slot 0. Nothing
                        ' later in the loop resets classcode, so one unknown parameter sends the
                        ' whole impact to the range path.
                        If rsData.EOF Then
                            classcode = "Unknown"
                            rsData.Close()
                            GoTo nodata
                        End If

                        If IsDBNull(rsData.Fields("Value ID").Value) Then
                            ' A Null Value ID also counts as unknown and stores 0, so the wildcard
                            ' below skips it.
                            classcode = "Unknown"  'occurs when population data doesn't correspond to cell boundaries
                            ClassID(kkk - 1) = 0
                        Else
                            ClassID(kkk - 1) = CInt(rsData.Fields("Value ID").Value)
                        End If
                        rsData.Close()
nodata:
                        If kkk = ValCount Then Exit Do
                        rsValues.MoveNext()
                    Loop
                    rsValues.Close()

                    If classcode = "Unknown" Then
                        GoTo unknowncode
                    End If
                    ' Sorting makes the code independent of parameter order. For example, IDs 7,
                    ' 3, 12 give "3-7-12", with no leading dash because classcode starts empty.
                    Array.Sort(ClassID)

                    For h As Object = 0 To ValCount - 1
                        If classcode <> "" Then classcode = classcode & "-"
                        classcode = classcode & ClassID(h)
                    Next
unknowncode:
                    'map classcode to value ID
                    If classcode = "Unknown" Then
                        ' Each known non-zero ID must appear as a whole dash-separated element:
                        ' first, middle or last. For example, ID 3 matches "3-7" and "5-3-9" but
                        ' not "13-7".
                        Dim wildcard As Object = ""
                        For h As Object = 0 To ValCount - 1
                            If ClassID(h) <> 0 Then
                                wildcard = wildcard & " and ([ClassCode] like '" & ClassID(h) & "-*' OR [ClassCode] like '*-" & ClassID(h) & "-*' OR [ClassCode] like '*-" & ClassID(h) & "')"
                            End If
                        Next

                        'FIRST GET MAX CLASSCODE
                        strSQL1 = "SELECT MAX(Value) AS MaxVal from [Feature-Impact-Values_" & IID & "] where [FID] = " & FID & " and [IID] = " & rsImpact.Fields("Impact ID").Value
                        strSQL1 = strSQL1 & wildcard

                        rsValues = db.OpenRecordset(strSQL1)
                        impactvalue_max = rsValues.Fields("MaxVal").Value
                        rsValues.Close()
                        ' No matching class codes makes MAX Null, so the impact is skipped with no
                        ' row. When MAX is not Null, the MIN over the same rows is not Null
                        ' either.
                        If IsDBNull(impactvalue_max) Then GoTo nomorevalue1

                        strSQL1 = "SELECT MIN(Value) AS MinVal from [Feature-Impact-Values_" & IID & "] where [FID] = " & FID & " and [IID] = " & rsImpact.Fields("Impact ID").Value
                        strSQL1 = strSQL1 & wildcard

                        rsValues = db.OpenRecordset(strSQL1)
                        impactvalue_min = rsValues.Fields("MinVal").Value
                        rsValues.Close()

                        ImpactGrid.Rows.Add()
                        ValID = ImpactGrid.Rows.Count - 1

                        ImpactGrid.Rows(ValID).Cells("LID").Value = LID
                        ImpactGrid.Rows(ValID).Cells("FID").Value = FID
                        ImpactGrid.Rows(ValID).Cells("IType").Value = IID
                        ImpactGrid.Rows(ValID).Cells("IID").Value = rsImpact.Fields("Impact ID").Value
                        ' Range1 shows the unscaled spread of every class code still possible.
                        ImpactGrid.Rows(ValID).Cells("Range1").Value = Math.Round(impactvalue_min, 1) & " to " & Math.Round(impactvalue_max, 1)

                        ' For example, min -4 and max 2 give -4 for worst, 2 for best and -1 for
                        ' the midpoint. With uwsize 3, the midpoint scales to -3 and goes to the
                        ' negative total.
                        If WorstBestCase = 0 Then ' worst
                            impactvalue = impactvalue_min
                        ElseIf WorstBestCase = 1 Then 'best
                            impactvalue = impactvalue_max
                        Else
                            impactvalue = (impactvalue_min + impactvalue_max) / 2
                        End If

                        ImpactGrid.Rows(ValID).Cells("Value").Value = Math.Round(impactvalue, 1)
                        ImpactGrid.Rows(ValID).Cells("Range2").Value = Math.Round(impactvalue_min * uwsize, 1) & " to " & Math.Round(impactvalue_max * uwsize, 1)
                        ImpactGrid.Rows(ValID).Cells("Scaled").Value = Math.Round(impactvalue * uwsize, 1)

                        If impactvalue < 0 Then
                            impact_scaled(IID, 1) = impact_scaled(IID, 1) + (impactvalue * uwsize)
                        Else
                            impact_scaled(IID, 2) = impact_scaled(IID, 2) + (impactvalue * uwsize)
                        End If
                        GoTo nomorevalue1
                    End If


                    ' A complete code needs an exact ClassCode match. If none exists, the impact
                    ' adds no row.
                    strSQL1 = "SELECT * from [Feature-Impact-Values_" & IID & "] where [FID] = " & FID & " and [IID] = " & rsImpact.Fields("Impact ID").Value & " and [ClassCode] = '" & classcode & "'"
                    rsValues = db.OpenRecordset(strSQL1)

                    If rsValues.EOF Then
                        rsValues.Close()
                        GoTo nomorevalue1
                    End If

                    '***add parameters to datagrid***
                    ImpactGrid.Rows.Add()
                    ValID = ImpactGrid.Rows.Count - 1

                    ImpactGrid.Rows(ValID).Cells("LID").Value = LID
                    ImpactGrid.Rows(ValID).Cells("FID").Value = FID
                    ImpactGrid.Rows(ValID).Cells("IType").Value = IID
                    ImpactGrid.Rows(ValID).Cells("IID").Value = rsImpact.Fields("Impact ID").Value
                    ImpactGrid.Rows(ValID).Cells("Value").Value = Math.Round(rsValues.Fields("Value").Value, 1)
                    ImpactGrid.Rows(ValID).Cells("Scaled").Value = Math.Round(rsValues.Fields("Value").Value * uwsize, 1)

                    If rsValues.Fields("Value").Value < 0 Then
                        impact_scaled(IID, 1) = impact_scaled(IID, 1) + (rsValues.Fields("Value").Value * uwsize)
                    Else
                        impact_scaled(IID, 2) = impact_scaled(IID, 2) + (rsValues.Fields("Value").Value * uwsize)
                    End If
                    rsValues.Close()
nomorevalue1:
                End If
                ' k counts processed impacts, and the loop exits once it reaches the count taken
                ' before the loop.
                If k = RecCountsImpact Then Exit Do
                rsImpact.MoveNext()
            Loop
            rsImpact.Close()

' Reached after all of a group's impacts, or directly when the group has none.
norecord:
            ' itemname picks the summary column for the group: 1 is ES, 2 is BD, 3 is MGT.
            Dim itemname As Object = ""
            If IID = 1 Then
                itemname = "ES"
            End If
            If IID = 2 Then
                itemname = "BD"
            End If
            If IID = 3 Then
                itemname = "MGT"
            End If

            ' For example, totals of -6.24 and 4 show "-6.2 to 4". If nothing is negative, only
            ' the non-negative total is shown, which may be 0.
            If impact_scaled(IID, 1) < 0 Then
                'saved
                If impact_scaled(IID, 2) > 0 Then
                    ImpactGridSum.Rows(i).Cells.Item(itemname).Value = Math.Round(impact_scaled(IID, 1), 1) & " to " & Math.Round(impact_scaled(IID, 2), 1)
                Else
                    ImpactGridSum.Rows(i).Cells.Item(itemname).Value = Math.Round(impact_scaled(IID, 1), 1)
                End If
            Else
                'added
                ImpactGridSum.Rows(i).Cells.Item(itemname).Value = Math.Round(impact_scaled(IID, 2), 1)
            End If
            'impact final values
            If IID = 3 Then
                Exit Do
            End If
        Loop
        Finally
        ' Each database is closed and its variable cleared, even when an error left the loop
        ' part-way through.
        If db_state IsNot Nothing Then db_state.Close() : db_state = Nothing
        db.Close() : db = Nothing
        End Try
    End Sub
End Class
