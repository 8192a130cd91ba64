' Both functions turn a land record's parameter answers into a numeric factor value read from
' lookup tables in the EFA database. Each call opens the EFA database and the current FM database
' itself and reads the factor's value rows. If there is exactly one value row, its Value is
' returned directly. Otherwise the function lists the factor's parameters and reads the land's
' Value ID for each one from the FM [Data] table. The sorted IDs are joined into a dash-separated
' class code, which is then looked up. If any answer is missing, the result falls back to the
' worst, best or average of the candidate rows, chosen by WorstBestCase.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports System.Math

Imports Microsoft.Office.Interop


Partial Public Class frmLandManager
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Looks up a factor value in the TeltaFen feature tables for land LID. FID, IID and FactorID
    ''' select the factor's rows. BestCaseDir decides whether high or low values count as best. When
    ''' baseline is True, the parameter whose PID equals bPID takes its answer from bCID. The
    ''' function returns 0 whenever no matching row is found.
    ''' </summary>
    Private Function get_lookup_factor_value(ByVal LID, ByVal FID, ByVal IID, ByVal FactorID, ByVal BestCaseDir, ByVal BestorWorst, ByVal baseline, ByVal bPID, ByVal bCID)
        Dim Factor_Value_Parameters_rst As DAO.Recordset, Factor_Value_rst As DAO.Recordset, value_ID As DAO.Recordset
        Dim param_value_rst
        Dim factor_params, query1, query As String
        Dim mI
        Dim inc_ranking() As Integer
        Dim EFADB As DAO.Database, FMDB As DAO.Database
        Dim DBEngine As DAO.DBEngine
        Dim pvValue
        Dim count As Object
        Dim rst_count
        Dim condition
        Dim bestVal, worstVal
        ' The result defaults to 0, and pvValue stays 0 on every path that finds no row.
        get_lookup_factor_value = 0

        pvValue = 0
        'get the databases
        DBEngine = New DAO.DBEngine
        ' Both databases are opened on each call and closed just before returning, so callers hold
        ' no connection between calls.
        EFADB = DBEngine.OpenDatabase(ZaldeNor.Module1.efadb, False, False, "MS Access;PWD=<EFADB_PASSWORD>")
        FMDB = DBEngine.OpenDatabase(ZaldeNor.Module1.current_fmdb, False, False)

        'get factor parameters
        factor_params = "SELECT * from [TeltaFen Feature-Lookup-Factor-Values] where [FID] = " & FID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID
        ' FID, IID and FactorID are pasted straight into the SQL text, so they are expected to be
        ' numeric.
        Factor_Value_Parameters_rst = EFADB.OpenRecordset(factor_params)

        'check the recordcount
        If Factor_Value_Parameters_rst.EOF = True Then
            Factor_Value_Parameters_rst.Close()
        Else
            ' DAO's RecordCount only counts the rows visited so far, so MoveLast is needed before
            ' reading it. MoveFirst then puts the cursor back on the first row.
            Factor_Value_Parameters_rst.MoveLast()
            Dim count2 As Object = Factor_Value_Parameters_rst.RecordCount

            Factor_Value_Parameters_rst.MoveFirst()

            'factor value with no parameters
            If count2 = 1 Then
                ' A single value row means the factor does not depend on any parameter, so that
                ' row's Value is the answer and no class code is built.
                pvValue = Factor_Value_Parameters_rst.Fields("Value").Value
                Factor_Value_Parameters_rst.Close()
            Else
                Factor_Value_Parameters_rst.Close()
                'get the parameter ids
                factor_params = "SELECT * from [TeltaFen Feature-Lookup-Factor-Parameters] where [FID] = " & FID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID
                ' This table lists the PIDs whose answers make up the class code. If it has no
                ' rows, the result stays 0.
                Factor_Value_Parameters_rst = EFADB.OpenRecordset(factor_params)

                If Factor_Value_Parameters_rst.EOF = True Then
                    Factor_Value_Parameters_rst.Close()
                Else
                    'get the recordcount
                    Factor_Value_Parameters_rst.MoveLast()
                    rst_count = Factor_Value_Parameters_rst.RecordCount
                    Factor_Value_Parameters_rst.MoveFirst()

                    ' inc_ranking holds one Value ID per parameter. ReDim fills it with zeros, so
                    ' a parameter with no answer keeps 0 in its slot.
                    ReDim inc_ranking(rst_count - 1)

                    'Create the classcode
                    param_value_rst = ""
                    ' mI is the 1-based position of the current parameter record, and it fills
                    ' slot mI - 1.
                    mI = 0
                    'loop through all of the parameters
                    While True
                        mI = mI + 1

                        If baseline = True Then
                            ' In baseline mode the matching parameter uses bCID instead of the
                            ' land's Data row. A missing bCID marks the code Unknown but still
                            ' leaves 0 in the slot. GoTo skips the database read for this
                            ' parameter only.
                            If Factor_Value_Parameters_rst.Fields("PID").Value = bPID Then
                                'get value id
                                If (IsNothing(bCID)) Then
                                    param_value_rst = "Unknown"
                                    inc_ranking(mI - 1) = 0
                                Else
                                    inc_ranking(mI - 1) = bCID
                                End If

                                GoTo go_on
                            End If
                        End If


                        'get value id
                        query = "SELECT * from [Data] where [Land ID] = " & LID & " and [Parameter ID] = " & Factor_Value_Parameters_rst.Fields("PID").Value
                        ' This reads the land's answer for the parameter. A missing row or a null
                        ' Value ID makes the code Unknown. The loop still goes on, so the other
                        ' IDs can narrow the fallback search.
                        value_ID = FMDB.OpenRecordset(query)

                        If value_ID.EOF = True Then
                            param_value_rst = "Unknown"
                            value_ID.Close()
                        Else
                            If IsDBNull(value_ID.Fields("Value ID").Value) = True Then
                                param_value_rst = "Unknown"
                                inc_ranking(mI - 1) = 0
                            Else
                                inc_ranking(mI - 1) = value_ID.Fields("Value ID").Value
                            End If
                            value_ID.Close()
                        End If
' Leaving the loop once mI reaches the parameter count stops MoveNext from moving past the last
' record.
go_on:
                        'loop
                        If mI = rst_count Then Exit While

                        Factor_Value_Parameters_rst.MoveNext()

                    End While
                    Factor_Value_Parameters_rst.Close()

                    'get the factor value
                    If param_value_rst = "Unknown" Then
                    Else
                        ' Sorting makes the code independent of parameter order. For example, IDs
                        ' 12, 3 and 7 sort numerically to 3, 7, 12 and build "3-7-12".
                        Array.Sort(inc_ranking)

                        For count = 0 To rst_count - 1 Step 1
                            If param_value_rst <> "" Then param_value_rst = param_value_rst & "-"
                            param_value_rst = param_value_rst & inc_ranking(count)
                        Next
                    End If

                    If (param_value_rst = "Unknown") Then   ' if the factor value is unknown, then find the min and max and take the worst, best or average as the value.
                        ' Each known, nonzero ID adds a clause that requires it as the first,
                        ' middle or last element of ClassCode, using the * wildcard of Access
                        ' LIKE. Unknown slots add nothing. For example, IDs 0 and 5 add one clause
                        ' matching '5-*', '*-5-*' or '*-5'.
                        condition = ""
                        For count = 0 To rst_count - 1 Step 1
                            If (inc_ranking(count) <> 0) Then
                                condition = condition & " and ([ClassCode] like '" & inc_ranking(count) & "-*' OR [ClassCode] like '*-" & inc_ranking(count) & "-*' OR [ClassCode] like '*-" & inc_ranking(count) & "')"
                            End If
                        Next
                        bestVal = 0
                        worstVal = 0
                        query = "SELECT MAX(Value) AS MaxVal from [TeltaFen Feature-Lookup-Factor-Values] where [FID] = " & FID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID
                        query = query & condition
                        Factor_Value_rst = EFADB.OpenRecordset(query)
                        ' BestCaseDir 1 means larger values are better, so MAX is the best value
                        ' and MIN the worst. Any other value of BestCaseDir swaps the two.
                        If BestCaseDir = 1 Then
                            bestVal = Factor_Value_rst.Fields("MaxVal").Value
                        Else
                            worstVal = Factor_Value_rst.Fields("MaxVal").Value
                        End If
                        Factor_Value_rst.Close()
                        query = "SELECT MIN(Value) AS MinVal from [TeltaFen Feature-Lookup-Factor-Values] where [FID] = " & FID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID
                        query = query & condition
                        Factor_Value_rst = EFADB.OpenRecordset(query)
                        If BestCaseDir = 1 Then
                            worstVal = Factor_Value_rst.Fields("MinVal").Value
                        Else
                            bestVal = Factor_Value_rst.Fields("MinVal").Value
                        End If
                        Factor_Value_rst.Close()
                        ' MAX or MIN over no matching rows comes back null, and a null is counted
                        ' as 0.
                        If IsNothing(bestVal) OrElse IsDBNull(bestVal) Then bestVal = 0
                        If IsNothing(worstVal) OrElse IsDBNull(worstVal) Then worstVal = 0
                        ' WorstBestCase 0 takes the worst value and 1 takes the best. Anything
                        ' else takes the midpoint; for example, worst 2 and best 8 give 5.
                        If WorstBestCase = 0 Then
                            pvValue = worstVal
                        ElseIf WorstBestCase = 1 Then
                            pvValue = bestVal
                        Else
                            pvValue = (worstVal + bestVal) / 2
                        End If
                    Else
                        'get the value from the classcode
                        query1 = "SELECT * from [TeltaFen Feature-Lookup-Factor-Values] where [FID] = " & FID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID & " and [ClassCode] = '" & param_value_rst & "'"
                        ' The complete class code must match ClassCode exactly. If no row matches,
                        ' the result stays 0.
                        Factor_Value_rst = EFADB.OpenRecordset(query1)

                        If Factor_Value_rst.EOF = True Then
                            Factor_Value_rst.Close()
                        Else
                            pvValue = Factor_Value_rst.Fields("Value").Value
                            Factor_Value_rst.Close()
                        End If

                    End If
                End If
            End If
        End If

        ' The result is assigned before the two databases opened on entry are closed.
        Factor_Value_Parameters_rst = Nothing
        'close the databases

        get_lookup_factor_value = pvValue

        EFADB.Close()
        EFADB = Nothing

        FMDB.Close()
        FMDB = Nothing
    End Function
    ''' <summary>
    ''' Performs the same lookup against the SNH impact tables, keyed by SNHID instead of FID. It
    ''' has no baseline substitution, so every parameter answer comes from the land's Data rows. It
    ''' also returns 0 when nothing matches.
    ''' </summary>
    Private Function get_impact_factor_value_old(ByVal LID, ByVal SNHID, ByVal IID, ByVal FactorID, ByVal BestCaseDir)
        Dim Factor_Value_Parameters_rst As DAO.Recordset, Factor_Value_rst As DAO.Recordset, value_ID As DAO.Recordset
        Dim param_value_rst
        Dim factor_params, query1, query As String
        Dim mI
        Dim inc_ranking() As Integer
        Dim EFADB As DAO.Database, FMDB As DAO.Database
        Dim DBEngine As DAO.DBEngine
        Dim pvValue
        Dim count As Object
        Dim rst_count
        Dim condition
        Dim bestVal, worstVal
        get_impact_factor_value_old = 0

        pvValue = 0
        'get the databases
        DBEngine = New DAO.DBEngine
        ' As above, both databases are opened per call and closed at the end of the function.
        EFADB = DBEngine.OpenDatabase(ZaldeNor.Module1.efadb, False, False, "MS Access;PWD=<EFADB_PASSWORD>")
        FMDB = DBEngine.OpenDatabase(ZaldeNor.Module1.current_fmdb, False, False)

        'get factor parameters
        factor_params = "SELECT * from [SNH-Impact-Factor-Values] where [SNHID] = " & SNHID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID
        Factor_Value_Parameters_rst = EFADB.OpenRecordset(factor_params)

        'check the recordcount
        If Factor_Value_Parameters_rst.EOF = True Then
            Factor_Value_Parameters_rst.Close()
        Else
            Factor_Value_Parameters_rst.MoveLast()
            ' The record count is taken after MoveLast, because DAO counts only the rows visited
            ' so far.
            Dim count2 As Object = Factor_Value_Parameters_rst.RecordCount

            Factor_Value_Parameters_rst.MoveFirst()

            'factor value with no parameters
            If count2 = 1 Then                            
                ' A single value row needs no parameters, and its Value is returned as it stands.
                pvValue = Factor_Value_Parameters_rst.Fields("Value").Value
                Factor_Value_Parameters_rst.Close()
            Else
                Factor_Value_Parameters_rst.Close()
                'get the parameter ids
                factor_params = "SELECT * from [SNH-Impact-Factor-Parameters] where [SNHID] = " & SNHID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID
                Factor_Value_Parameters_rst = EFADB.OpenRecordset(factor_params)

                If Factor_Value_Parameters_rst.EOF = True Then
                    Factor_Value_Parameters_rst.Close()
                Else
                    'get the recordcount
                    Factor_Value_Parameters_rst.MoveLast()
                    rst_count = Factor_Value_Parameters_rst.RecordCount
                    Factor_Value_Parameters_rst.MoveFirst()

                    ' The array is zero-filled by ReDim, so unanswered parameters keep 0.
                    ReDim inc_ranking(rst_count - 1)

                    'Create the classcode
                    param_value_rst = ""
                    mI = 0
                    'loop through all of the parameters
                    While True
                        mI = mI + 1

                        'get value id
                        query = "SELECT * from [Data] where [Land ID] = " & LID & " and [Parameter ID] = " & Factor_Value_Parameters_rst.Fields("PID").Value
                        ' A missing or null Value ID marks the code Unknown, but the remaining
                        ' parameters are still read for the fallback condition.
                        value_ID = FMDB.OpenRecordset(query)

                        If value_ID.EOF = True Then
                            param_value_rst = "Unknown"
                            value_ID.Close()
                        Else
                            If IsDBNull(value_ID.Fields("Value ID").Value) = True Then
                                param_value_rst = "Unknown"
                                inc_ranking(mI - 1) = 0

                            Else
                                inc_ranking(mI - 1) = value_ID.Fields("Value ID").Value

                            End If

                            value_ID.Close()

                        End If

                        'loop
                        If mI = rst_count Then Exit While

                        Factor_Value_Parameters_rst.MoveNext()

                    End While
                    Factor_Value_Parameters_rst.Close()

                    'get the factor value
                    If param_value_rst = "Unknown" Then

                    Else
                        ' Sorting numerically gives one class code for any order of parameter
                        ' records.
                        Array.Sort(inc_ranking)

                        For count = 0 To rst_count - 1 Step 1
                            If param_value_rst <> "" Then param_value_rst = param_value_rst & "-"
                            param_value_rst = param_value_rst & inc_ranking(count)

                        Next

                    End If

                    If (param_value_rst = "Unknown") Then   ' if the factor value is unknown, then find the min and max and take the worst, best or average as the value.
                        condition = ""
                        For count = 0 To rst_count - 1 Step 1
                            If (inc_ranking(count) <> 0) Then
                                ' Only known IDs constrain the fallback rows, matched as the
                                ' first, middle or last dash-separated element of ClassCode.
                                condition = condition & " and ([ClassCode] like '" & inc_ranking(count) & "-*' OR [ClassCode] like '*-" & inc_ranking(count) & "-*' OR [ClassCode] like '*-" & inc_ranking(count) & "')"
                            End If
                        Next

                        bestVal = 0
                        worstVal = 0

                        query = "SELECT MAX(Value) AS MaxVal from [SNH-Impact-Factor-Values] where [SNHID] = " & SNHID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID
                        query = query & condition
                        Factor_Value_rst = EFADB.OpenRecordset(query)
                        ' With BestCaseDir 1 the maximum is the best value; otherwise the maximum
                        ' is the worst.
                        If BestCaseDir = 1 Then
                            bestVal = Factor_Value_rst.Fields("MaxVal").Value
                        Else
                            worstVal = Factor_Value_rst.Fields("MaxVal").Value
                        End If
                        Factor_Value_rst.Close()

                        query = "SELECT MIN(Value) AS MinVal from [SNH-Impact-Factor-Values] where [SNHID] = " & SNHID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID
                        query = query & condition

                        Factor_Value_rst = EFADB.OpenRecordset(query)
                        If BestCaseDir = 1 Then
                            worstVal = Factor_Value_rst.Fields("MinVal").Value
                        Else
                            bestVal = Factor_Value_rst.Fields("MinVal").Value
                        End If
                        Factor_Value_rst.Close()
                        If IsNothing(bestVal) OrElse IsDBNull(bestVal) Then bestVal = 0
                        If IsNothing(worstVal) OrElse IsDBNull(worstVal) Then worstVal = 0

                        ' WorstBestCase chooses worst (0), best (1) or otherwise their mean, with
                        ' null aggregates already turned into 0.
                        If WorstBestCase = 0 Then
                            pvValue = worstVal
                        ElseIf WorstBestCase = 1 Then
                            pvValue = bestVal
                        Else
                            pvValue = (worstVal + bestVal) / 2
                        End If

                    Else
                        'get the value from the classcode
                        query1 = "SELECT * from [SNH-Impact-Factor-Values] where [SNHID] = " & SNHID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID & " and [ClassCode] = '" & param_value_rst & "'"
                        ' No exact class code match leaves the result at 0.
                        Factor_Value_rst = EFADB.OpenRecordset(query1)

                        If Factor_Value_rst.EOF = True Then
                            Factor_Value_rst.Close()
                        Else
                            pvValue = Factor_Value_rst.Fields("Value").Value
                            Factor_Value_rst.Close()

                        End If

                    End If

                End If

            End If

        End If

        Factor_Value_Parameters_rst = Nothing
        'close the databases

        get_impact_factor_value_old = pvValue

        ' Both databases are closed only after the result has been assigned.
        EFADB.Close()
        EFADB = Nothing

        FMDB.Close()
        FMDB = Nothing

    End Function
End Class
