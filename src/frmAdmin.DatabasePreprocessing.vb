' Button handlers on the admin form that precompute and reset data in the Access database opened
' from efadb through DAO. The heavier handlers each open their own database, walk a recordset row
' by row with a counter bounded by a RecordCount taken after MoveLast, write derived values back
' with Edit and Update, then close everything. Feature-Impact and SNH-Impact rows get their Min
' value and Max value columns filled, the Highest level table is rebuilt, report order and
' selection go back to defaults, and Version rows take text box values. Other handlers only put a
' date in a text box or pass work to routines elsewhere on the form.
Partial Public Class frmAdmin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills Min value and Max value on every Feature-Impact row in two passes over one recordset,
    ''' minima first and maxima second. Type 2 rows sum per-parameter class scores weighted by
    ''' parameter proportion; other types take the lowest or highest raw value. Each result is then
    ''' multiplied by the row's CFC Weight. Example: proportions 0.6 and 0.4 with scores 3 and 5
    ''' give 0.6*3 + 0.4*5 = 3.8, and a CFC Weight of 2 stores 7.6.
    ''' </summary>
    Private Sub Button17_Click(sender As System.Object, e As System.EventArgs) Handles Button17.Click
        Cursor.Current = Cursors.WaitCursor

        Dim strsql As String
        Dim daoengine As New DAO.DBEngine
        Dim dbsrc As DAO.Database = daoengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        strsql = "SELECT * from [Feature-Impact]"
        Dim impact As DAO.Recordset = dbsrc.OpenRecordset(strsql)
        Dim feature_impact As DAO.Recordset
        ' DAO RecordCount counts only records already visited, so moving to the last row first
        ' makes it the full row count that bounds both passes.
        impact.MoveLast()
        Dim rimpact As Object = impact.RecordCount
        Dim rest As Object = 0
        Dim best As Object = 0
        Dim strsql2 As String
        impact.MoveFirst()
        Dim counter1 As Object = 0
        ' The loop ends by counting rows against rimpact rather than testing EOF, so the cursor is
        ' still on the last record after its Update.
        Do While 1
            counter1 += 1
            Dim impact_type As Object = impact.Fields("Type").Value
            Dim weight As Object = impact.Fields("CFC Weight").Value
            Dim feature_id As Object = impact.Fields("Feature ID").Value
            Dim top_impact_id As Object = impact.Fields("Top impact ID").Value
            Dim impact_id As Object = impact.Fields("Impact ID").Value
            If impact_type = 2 Then
                ' Parameter and value tables are split per top impact, so the table name is built
                ' from top_impact_id; top impact 3 reads [Feature-Impact-Parameters_3].
                strsql2 = "SELECT * from [Feature-Impact-Parameters_" & top_impact_id & "] where [FID] = " & feature_id & " and [IID] = " & impact_id
                feature_impact = dbsrc.OpenRecordset(strsql2)
                ' A type 2 row with no matching parameters stores 0 rather than a weighted sum.
                If feature_impact.EOF = True Then
                    feature_impact.Close()
                    rest = 0
                Else
                    feature_impact.MoveLast()
                    Dim r As Object = feature_impact.RecordCount
                    feature_impact.MoveFirst()
                    Dim total As Object = 0
                    Dim count As Object = 0
                    Do
                        count = count + 1
                        Dim total_ps As Object = 0
                        Dim pv As Object = 0
                        Dim pid As Object = feature_impact.Fields("PID").Value
                        Dim p As Object = get_Parameter_Proportion(feature_id, top_impact_id, impact_id, pid)
                        ' The final argument 1 asks for the minimum class score; the max pass
                        ' passes 2 for the same parameter.
                        Dim maxmin As Object = get_RF_Class_Score_MaxMin(feature_id, top_impact_id, impact_id, pid, 1)
                        pv = maxmin
                        total_ps = pv * p
                        total = total + total_ps
                        If count = r Then Exit Do
                        feature_impact.MoveNext()
                    Loop
                    feature_impact.Close()
                    rest = total * weight
                End If
            Else
                ' An aggregate without GROUP BY returns exactly one row, so the field is read
                ' without an EOF check; MIN is Null when no values match, and that becomes 0.
                strsql2 = "SELECT MIN(Value) AS MinVal from [Feature-Impact-Values_" & top_impact_id & "] where [IID] = " & impact_id & " and [FID] = " & feature_id
                feature_impact = dbsrc.OpenRecordset(strsql2)
                Dim pv As Object
                If Not IsDBNull(feature_impact.Fields("MinVal").Value) Then
                    pv = feature_impact.Fields("MinVal").Value
                Else
                    pv = 0
                End If
                rest = pv * weight
                feature_impact.Close()
            End If

            ' Edit and Update write to the row under the cursor, the same row whose fields were
            ' read at the top of this iteration.
            impact.Edit()
            impact.Fields("Min value").Value = rest
            impact.Update()
            If counter1 = rimpact Then Exit Do
            impact.MoveNext()
        Loop

        ' The second pass rewinds the same recordset and repeats the first pass, taking maxima and
        ' writing Max value; counter1 restarts at 0 so the exit test fires on the last row.
        impact.MoveFirst()
        counter1 = 0
        Do While 1
            counter1 += 1
            Dim impact_type As Object = impact.Fields("Type").Value
            Dim weight As Object = impact.Fields("CFC Weight").Value
            Dim feature_id As Object = impact.Fields("Feature ID").Value
            Dim top_impact_id As Object = impact.Fields("Top impact ID").Value
            Dim impact_id As Object = impact.Fields("Impact ID").Value
            If impact_type = 2 Then
                strsql2 = "SELECT * from [Feature-Impact-Parameters_" & top_impact_id & "] where [FID] = " & feature_id & " and [IID] = " & impact_id
                feature_impact = dbsrc.OpenRecordset(strsql2)
                If feature_impact.EOF = True Then
                    feature_impact.Close()
                    best = 0
                Else
                    feature_impact.MoveLast()
                    Dim cp As Object = feature_impact.RecordCount
                    feature_impact.MoveFirst()
                    Dim total As Object = 0
                    Dim count As Object = 0
                    Do
                        count = count + 1
                        Dim total_ps As Object = 0
                        Dim pv As Object = 0
                        Dim pid As Object = feature_impact.Fields("PID").Value
                        Dim p As Object = get_Parameter_Proportion(feature_id, top_impact_id, impact_id, pid)
                        ' Mode 2 selects the maximum class score, mirroring mode 1 in the min
                        ' pass.
                        Dim maxmin As Object = get_RF_Class_Score_MaxMin(feature_id, top_impact_id, impact_id, pid, 2)
                        pv = maxmin
                        total_ps = pv * p
                        total = total + total_ps
                        If count = cp Then Exit Do
                        feature_impact.MoveNext()
                    Loop
                    feature_impact.Close()
                    best = total * weight
                End If
            Else
                ' A Null MAX, from no matching values, becomes 0, so the stored product is 0
                ' whatever the weight.
                strsql2 = "SELECT MAX(Value) AS MaxVal from [Feature-Impact-Values_" & top_impact_id & "] where [IID] = " & impact_id & " and [FID] = " & feature_id
                feature_impact = dbsrc.OpenRecordset(strsql2)
                Dim maxmin As Object
                If Not IsDBNull(feature_impact.Fields("MaxVal").Value) Then
                    maxmin = feature_impact.Fields("MaxVal").Value
                Else
                    maxmin = 0
                End If
                best = maxmin * weight
                feature_impact.Close()
            End If

            impact.Edit()
            impact.Fields("Max value").Value = best
            impact.Update()
            If counter1 = rimpact Then Exit Do
            impact.MoveNext()
        Loop

        impact.Close()
        impact = Nothing
        feature_impact = Nothing
        dbsrc.Close()

        dbsrc = Nothing
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Writes the text box values into the Version rows typed 'Impact data' and 'TeltaFen data'. Edit
    ''' needs each row to exist already.
    ''' </summary>
    Private Sub Button18_Click(sender As System.Object, e As System.EventArgs) Handles Button18.Click
        Cursor.Current = Cursors.WaitCursor

        Dim strsql As String
        Dim daoengine As New DAO.DBEngine
        Dim dbsrc As DAO.Database = daoengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        strsql = "SELECT * from [Version] where [Version type] = 'Impact data'"
        Dim table As DAO.Recordset = dbsrc.OpenRecordset(strsql)
        ' Edit changes only the current row, the first one the query returns; any other row with
        ' the same Version type keeps its old value.
        table.Edit()
        table.Fields("Version").Value = ImpactVersion.Text
        table.Update()
        table.Close()

        strsql = "SELECT * from [Version] where [Version type] = 'TeltaFen data'"
        table = dbsrc.OpenRecordset(strsql)
        table.Edit()
        table.Fields("Version").Value = TeltaFenVersion.Text
        table.Update()
        table.Close()
        table = Nothing
        dbsrc.Close()

        dbsrc = Nothing

        Cursor.Current = Cursors.Default
    End Sub

    Private Sub ToolStripButton25_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton25.Click
        Cursor.Current = Cursors.WaitCursor
        ' The wait cursor covers the whole report call and is reset only after impact_report
        ' returns.
        impact_report(2)
        Cursor.Current = Cursors.Default
    End Sub


    ''' <summary>
    ''' Rebuilds Highest level as three rows keyed by TID. TID 1 gets the lowest ES Level, counting
    ''' up from 1, that has an ES ID used as Impact ID in a Feature-Impact row whose Top impact ID
    ''' is 1; TIDs 2 and 3 get level 1. Example: if level 1 has no such ES ID but level 2 does, TID
    ''' 1 stores 2.
    ''' </summary>
    Private Sub Button11_Click(sender As System.Object, e As System.EventArgs) Handles Button11.Click
        Cursor.Current = Cursors.WaitCursor

        Dim strsql As String
        Dim daoengine As New DAO.DBEngine
        Dim dbsrc As DAO.Database = daoengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        strsql = "SELECT * from [Highest level]"
        Dim hghlevel As DAO.Recordset = dbsrc.OpenRecordset(strsql)
        Dim eslevels2 As DAO.Recordset
        Dim esid As DAO.Recordset
        Dim strsql2, strsql1 As String
        Dim count As Object
        Dim levelid As Object = 0
        Dim lrecords As Object
        If hghlevel.EOF = False Then
            hghlevel.MoveLast()
            lrecords = hghlevel.RecordCount
            hghlevel.MoveFirst()
            ' After Delete the current record is no longer valid, so MoveNext is needed to reach
            ' the next row; the count taken after MoveLast bounds the deletions.
            For o As Object = 1 To lrecords Step 1
                hghlevel.Delete()
                hghlevel.MoveNext()
            Next
        End If

        Dim newlid As Object
        ' The outer loop ends only through GoTo exit1, which leaves both loops at the first level
        ' with a match.
        Do While 1
            levelid = levelid + 1
            strsql2 = "SELECT * from [ES List] where [ES Level] = " & levelid
            eslevels2 = dbsrc.OpenRecordset(strsql2)
            eslevels2.MoveLast()
            Dim reslevels2 As Object = eslevels2.RecordCount
            eslevels2.MoveFirst()
            count = 0
            Do While 1
                count = count + 1
                strsql1 = "SELECT * from [Feature-Impact] where [Top impact ID] = 1 and [Impact ID] = " & eslevels2.Fields("ES ID").Value
                esid = dbsrc.OpenRecordset(strsql1)
                ' One matching Feature-Impact row is enough; both recordsets are closed here
                ' because the jump skips the closes further down.
                If esid.EOF = False Then
                    esid.Close()
                    eslevels2.Close()
                    newlid = levelid
                    GoTo exit1
                End If
                esid.Close()
                If count = reslevels2 Then Exit Do
                eslevels2.MoveNext()
            Loop
            eslevels2.Close()
        Loop
exit1:
        ' AddNew on the emptied recordset appends new rows, and each Update commits one row before
        ' the next AddNew.
        hghlevel.AddNew()
        hghlevel.Fields("TID").Value = 1
        hghlevel.Fields("Level").Value = newlid
        hghlevel.Update()
        hghlevel.AddNew()
        hghlevel.Fields("TID").Value = 2
        hghlevel.Fields("Level").Value = 1
        hghlevel.Update()
        hghlevel.AddNew()
        hghlevel.Fields("TID").Value = 3
        hghlevel.Fields("Level").Value = 1
        hghlevel.Update()

        hghlevel.Close()
        hghlevel = Nothing
        eslevels2 = Nothing
        esid = Nothing
        dbsrc.Close()

        dbsrc = Nothing

        Cursor.Current = Cursors.Default
        MsgBox("Done")
    End Sub

    ''' <summary>
    ''' Restores every Reports content row's Order and Selected from its Default Order and Default
    ''' Selected columns.
    ''' </summary>
    Private Sub Button13_Click(sender As System.Object, e As System.EventArgs) Handles Button13.Click
        Cursor.Current = Cursors.WaitCursor
        Dim strsql As String

        Dim daoengine As New DAO.DBEngine
        Dim dbsrc As DAO.Database = daoengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        strsql = "SELECT * from [Reports content]"
        Dim report As DAO.Recordset = dbsrc.OpenRecordset(strsql)
        report.MoveLast()
        Dim reccount As Object = report.RecordCount
        report.MoveFirst()
        Dim counter As Object = 0
        Do While 1
            counter += 1
            report.Edit()
            report.Fields("Order").Value = report.Fields("Default Order").Value
            report.Fields("Selected").Value = report.Fields("Default Selected").Value
            report.Update()
            If counter = reccount Then Exit Do
            report.MoveNext()
        Loop
        report.Close()
        report = Nothing
        dbsrc.Close()

        dbsrc = Nothing
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub Button16_Click(sender As System.Object, e As System.EventArgs) Handles Button16.Click
        ' Date.Today is turned into text using the current culture's date format.
        SOLVAVOVersion.Text = Date.Today
    End Sub

    Private Sub Button19_Click(sender As System.Object, e As System.EventArgs) Handles Button19.Click
        ImpactVersion.Text = Date.Today
    End Sub

    Private Sub ToolStripComboBox9_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripComboBox9.Click

    End Sub

    ''' <summary>
    ''' Same two-pass min/max fill as Button17, but over SNH-Impact rows keyed by SNHID and Impact
    ''' ID. It reads one shared SNH-Impact-Values table and applies no weight, so the raw aggregate
    ''' is stored. A Null aggregate from unmatched rows is stored as 0.
    ''' </summary>
    Private Sub Button20_Click(sender As System.Object, e As System.EventArgs) Handles Button20.Click
        Cursor.Current = Cursors.WaitCursor

        Dim strsql As String
        Dim daoengine As New DAO.DBEngine
        Dim dbsrc As DAO.Database = daoengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        strsql = "SELECT * from [SNH-Impact]"
        Dim impact As DAO.Recordset = dbsrc.OpenRecordset(strsql)
        impact.MoveLast()
        Dim rimpact As Object = impact.RecordCount
        Dim rest As Object = 0
        Dim best As Object = 0
        Dim strsql2 As String
        Dim feature_impact As DAO.Recordset
        Dim pv As Object
        Dim maxmin As Object
        impact.MoveFirst()
        Dim counter1 As Object = 0
        Do While 1
            counter1 += 1
            Dim snh As Object = impact.Fields("SNHID").Value
            Dim impact_id As Object = impact.Fields("Impact ID").Value
            strsql2 = "SELECT MIN(Value) AS MinVal from [SNH-Impact-Values] where [IID] = " & impact_id & " and [SNHID] = " & snh
            feature_impact = dbsrc.OpenRecordset(strsql2)
            If Not IsDBNull(feature_impact.Fields("MinVal").Value) Then
                pv = feature_impact.Fields("MinVal").Value
            Else
                pv = 0
            End If
            rest = pv
            feature_impact.Close()
            impact.Edit()
            impact.Fields("Min value").Value = rest
            impact.Update()
            If counter1 = rimpact Then Exit Do
            impact.MoveNext()
        Loop

        ' Rewinds the same recordset for the max pass; counter1 must restart at 0 so the exit test
        ' fires on the last row.
        impact.MoveFirst()
        counter1 = 0
        Do While 1
            counter1 += 1
            Dim impact_typex As Object = impact.Fields("SNHID").Value
            Dim impact_id As Object = impact.Fields("Impact ID").Value
            strsql2 = "SELECT MAX(Value) AS MaxVal from [SNH-Impact-Values] where [IID] = " & impact_id & " and [SNHID] = " & impact_typex
            feature_impact = dbsrc.OpenRecordset(strsql2)
            If Not IsDBNull(feature_impact.Fields("MaxVal").Value) Then
                maxmin = feature_impact.Fields("MaxVal").Value
            Else
                maxmin = 0
            End If
            best = maxmin
            feature_impact.Close()
            impact.Edit()
            impact.Fields("Max value").Value = best
            impact.Update()
            If counter1 = rimpact Then Exit Do
            impact.MoveNext()
        Loop

        impact.Close()
        impact = Nothing
        feature_impact = Nothing
        dbsrc.Close()

        dbsrc = Nothing

        Cursor.Current = Cursors.Default
    End Sub

    Private Sub Button21_Click(sender As System.Object, e As System.EventArgs) Handles Button21.Click
        ' All the work is done in teltafen_feature_parameters; unlike the other long-running
        ' handlers, no wait cursor is set here.
        teltafen_feature_parameters()

    End Sub
End Class
