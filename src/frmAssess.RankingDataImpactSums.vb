' Builds the form's ranking table and sums impact scores. load_ranking_data reads the Ranking rows
' for the current ranking ID and builds one grid row per distinct FID. It then adds one column per
' impact key found for the first feature and fills each row's cells with the stored Value for that
' key. calc_neg_value and calc_pos_value total one impact type's Scaled values in ImpactGrid by
' sign. calc_max_value opens the efadb database and sums, over every impact under a top impact ID,
' the larger of the maximum and the absolute minimum value, weighted by FT. Each database routine
' opens and closes its own DAO connection.
Partial Public Class frmAssess
    Inherits System.Windows.Forms.Form

    Private Sub load_ranking_data()

        ' this procedure loads the scores for all deliveries for ranking into the grid

        Dim q As String
        Dim ft, tp, id As Object
        Dim r As DAO.Recordset
        Dim fmdb As DAO.Database
        Dim dbengine1 As DAO.DBEngine
        Dim i As Object

        ' Both rows and columns are cleared so that impact columns from a previously loaded
        ' ranking do not remain alongside the new ones.
        RankingGrid.Rows.Clear()
        RankingGrid.Columns.Clear()

        RankingGrid.Columns.Add("FID", "FID")
        RankingGrid.Columns.Add("Feature", "Feature")

        dbengine1 = New DAO.DBEngine
        fmdb = dbengine1.OpenDatabase(current_fmdb, False, False)

        q = "SELECT * from [Ranking] where [RID] = " & current_ranking_ID
        r = fmdb.OpenRecordset(q)
        ' DAO only counts records it has visited, so moving to the last record makes RecordCount
        ' the full total; each loop stops when its counter p reaches that total.
        r.MoveLast()
        Dim recs As Object = r.RecordCount
        r.MoveFirst()

        Dim p As Object
        p = 0

        ' first add all features to the rows such that there is a row for each FID in the ranking table

        Do
            p = p + 1
            ft = r.Fields("FID").Value
            If RankingGrid.Rows.Count = 0 Then
            Else

                ' Scans every existing row for this FID; a match jumps to ex and skips the add, so
                ' FIDs 5, 5, 7 give two rows (5 and 7).
                i = -1
                Do
                    i = i + 1
                    If r.Fields("FID").Value = RankingGrid.Rows(i).Cells("FID").Value Then
                        GoTo ex
                    End If

                    If i = RankingGrid.Rows.Count - 1 Then
                        Exit Do
                    End If
                Loop
            End If

            RankingGrid.Rows.Add()
            Dim newr As Object
            newr = RankingGrid.Rows.Count - 1
            RankingGrid.Rows(newr).Cells("FID").Value = ft
            RankingGrid.Rows(newr).Cells("Feature").Value = get_feature_name(ft)
' Reached both after adding a row and after finding a duplicate.
ex:
            If p = recs Then Exit Do
            r.MoveNext()
        Loop
        r.Close()

        ' now loop through and add a column for each impact in the ranking rable

        ft = RankingGrid.Rows(0).Cells("FID").Value

        ' Columns come only from the first grid row's feature, so that feature's set of impact
        ' keys defines every column the fill loop below can address.
        q = "SELECT * from [Ranking] where [RID] = " & current_ranking_ID & " and [FID] = " & ft
        r = fmdb.OpenRecordset(q)
        r.MoveLast()
        recs = r.RecordCount
        r.MoveFirst()
        p = 0

        Do
            p = p + 1
            tp = r.Fields("TID").Value
            id = r.Fields("IID").Value
            Dim mam As Object
            mam = r.Fields("MinAvrMax").Value

            Dim ams As Object
            ams = ""

            Dim varName1 As Object
            varName1 = ""

            ' either one value to display for whole delivery (special case) or scores per impact type.
            ' first check that not a whole delivery special case

            If mam = 1 Then
                ams = "Min"
            ElseIf mam = 2 Then
                ams = "Avr"
            ElseIf mam = 3 Then
                ams = "Max"
            End If

            Dim varName2 As Object

            ' Builds the column key and header, e.g. TID 0, IID 0, code 2 gives key "Overall-Avr";
            ' TID 4, IID 12, code 3 gives key "4-12-Max".
            If tp = 0 And id = 0 Then
                varName2 = "Overall-" & ams
                varName1 = "Overall"
            Else
                varName2 = tp & "-" & id & "-" & ams

                ' With TID 0, IIDs 1 to 5 map to fixed summary labels; any other IID leaves the
                ' header empty.
                If tp = 0 Then
                    If id = 1 Then varName1 = "Ecosystem services"
                    If id = 2 Then varName1 = "Biodiversity"
                    If id = 3 Then varName1 = "Management"
                    If id = 4 Then varName1 = "Land taken out of production"
                    If id = 5 Then varName1 = "Feature diversity index"
                Else
                    ' feature impact 
                    varName1 = get_impact_name_central(id, tp, 3)
                End If
            End If

            ' The first argument is the column name used for cell lookups; the second is the
            ' visible header text.
            RankingGrid.Columns.Add(varName2, varName1)

            If p = recs Then Exit Do
            r.MoveNext()
        Loop
        r.Close()

        ' now for each feature loop through all impacts found above and get score (for the designated max/avr/min selection)

        i = -1
        Do
            i = i + 1
            ft = RankingGrid.Rows(i).Cells("FID").Value
            q = "SELECT * from [Ranking] where [RID] = " & current_ranking_ID & " and [FID] = " & ft

            r = fmdb.OpenRecordset(q)
            r.MoveLast()
            recs = r.RecordCount
            r.MoveFirst()
            p = 0

            Do
                p = p + 1
                tp = r.Fields("TID").Value
                id = r.Fields("IID").Value

                Dim mam As Object
                mam = r.Fields("MinAvrMax").Value

                Dim ams As Object
                ams = ""

                ' either one value to display for whole delivery (special case) or scores per impact type.
                ' first check that not a whole delivery special case

                If mam = 1 Then
                    ams = "Min"
                ElseIf mam = 2 Then
                    ams = "Avr"
                ElseIf mam = 3 Then
                    ams = "Max"
                End If

                Dim varName2 As Object

                ' The key is built exactly as in the column loop, so the cell lookup by column
                ' name matches the column created there.
                If tp = 0 And id = 0 Then
                    varName2 = "Overall-" & ams
                Else
                    varName2 = tp & "-" & id & "-" & ams
                End If

                RankingGrid.Rows(i).Cells.Item(varName2).Value = r.Fields("Value").Value

                If p = recs Then Exit Do
                r.MoveNext()
            Loop
            r.Close()

            ' Ends after the last grid row, since each row holds one distinct feature.
            If i = RankingGrid.Rows.Count - 1 Then Exit Do
        Loop

        r = Nothing
        fmdb.Close()
        fmdb = Nothing

    End Sub
    ''' <summary>
    ''' Sums the negative Scaled values of rows whose IType equals tp and returns the magnitude,
    ''' e.g. -2, 3 and -1.5 give 3.5; the loop reads row 0 before checking the count.
    ''' </summary>
    Public Function calc_neg_value(ByVal tp) As Object
        calc_neg_value = 0
        Dim ans As Object
        ans = 0

        Dim i As Object
        i = -1
        Do
            i = i + 1
            If ImpactGrid.Rows(i).Cells("IType").Value = tp Then
                If ImpactGrid.Rows(i).Cells("Scaled").Value < 0 Then
                    ans = ans + ImpactGrid.Rows(i).Cells("Scaled").Value
                End If
            End If

            If i = ImpactGrid.Rows.Count - 1 Then Exit Do
        Loop

        calc_neg_value = Math.Abs(ans)

    End Function
    ''' <summary>
    ''' Sums the positive Scaled values of rows whose IType equals tp, e.g. -2, 3 and 1.5 give 4.5.
    ''' </summary>
    Public Function calc_pos_value(ByVal tp) As Object
        calc_pos_value = 0
        Dim ans As Object
        ans = 0

        Dim i As Object
        i = -1
        Do
            i = i + 1
            If ImpactGrid.Rows(i).Cells("IType").Value = tp Then
                If ImpactGrid.Rows(i).Cells("Scaled").Value > 0 Then
                    ans = ans + ImpactGrid.Rows(i).Cells("Scaled").Value
                End If
            End If

            If i = ImpactGrid.Rows.Count - 1 Then Exit Do
        Loop

        calc_pos_value = Math.Abs(ans)

    End Function
    Public Function calc_max_value(ByVal tp As Object, ByVal FT As Object) As Object

        ' will be the maximum of the max 
        ' and abs of min sum for that impact type

        calc_max_value = 0

        Dim maxval, minval, finalans As Object
        Dim q, q1 As String
        Dim fmdb, r1 As DAO.Recordset
        Dim fmdb2 As DAO.Database
        Dim dbengine As DAO.DBEngine
        Dim k, j, i As Object

        dbengine = New DAO.DBEngine
        fmdb2 = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        q = "SELECT * from [Feature-Impact] where [Top impact ID] = " & tp
        fmdb = fmdb2.OpenRecordset(q)
        ' With no impacts under this top impact, the function keeps its initial result of 0.
        If fmdb.EOF Then
            fmdb.Close()
        Else
            fmdb.MoveLast()
            k = fmdb.RecordCount
            fmdb.MoveFirst()

            j = 0
            i = 0

            Do While True
                i = i + 1

                ' Values are held in one table per top impact type, whose name is built from tp;
                ' each query aggregates over this impact's IID only.
                q1 = "SELECT MAX(Value) AS MaxVal from [Feature-Impact-Values_" & tp & "] where [IID] = " & fmdb.Fields("Impact ID").Value
                r1 = fmdb2.OpenRecordset(q1)
                maxval = r1.Fields("MaxVal").Value
                r1.Close()

                q1 = "SELECT MIN(Value) AS MinVal from [Feature-Impact-Values_" & tp & "] where [IID] = " & fmdb.Fields("Impact ID").Value
                r1 = fmdb2.OpenRecordset(q1)
                minval = r1.Fields("MinVal").Value
                r1.Close()
                ' An aggregate over no matching rows returns DBNull, which is treated as 0.
                If IsDBNull(maxval) Then maxval = 0
                If IsDBNull(minval) Then minval = 0
                minval = Math.Abs(minval)
                ' Uses the larger magnitude, e.g. a maximum of 4 and a minimum of -6 give 6; with
                ' FT 2 this adds 12 to the total.
                If maxval > minval Then finalans = maxval Else finalans = minval
                j = j + (FT * finalans)
                ' Stops after k impacts, the count taken from the Feature-Impact query above.
                If i = k Then Exit Do
                fmdb.MoveNext()

            Loop
            fmdb.Close()
            calc_max_value = j
        End If
        fmdb = Nothing
        r1 = Nothing
        fmdb2.Close()
        fmdb2 = Nothing

    End Function


End Class
