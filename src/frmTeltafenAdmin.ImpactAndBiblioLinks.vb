' Edits link tables in an Access database through DAO and runs two calculations for the admin
' form. Features selected in ListBox5 give the id for the database link handlers: indicators are
' staged in ListBox6 from ListBox7 and written to [TeltaFen Feature-Impact] as a whole set, while
' bibliography links in [Feature-Biblio] are added from ListBox9 or removed from ListBox8 one at a
' time. Each database handler opens its own engine and database and closes it before returning, so
' no connection is shared between clicks. Other handlers refill ListBox9 with unlinked
' bibliography records, turn the weight and class-score grids into a weighted score range, and
' copy crop areas into area data.
Partial Public Class frmTeltafenAdmin
    Inherits System.Windows.Forms.Form

    Friend WithEvents ListBox7 As System.Windows.Forms.ListBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents ListBox9 As System.Windows.Forms.ListBox


    Private Sub Button14_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button14.Click
        Dim indicator_id
        If ListBox7.SelectedItem Is Nothing Then Exit Sub
        ' The cast means ListBox7 must hold ItemData items; the s member is what is compared and
        ' stored below.
        indicator_id = CType(ListBox7.SelectedItem, ItemData).s
        If IsNothing(indicator_id) Then Exit Sub 'nothing currently selected
        ' Only the staging list changes here; nothing reaches the database until Button16 saves
        ' the whole list.
        If ListBox6.Items.Count > 0 Then
            For t = 0 To ListBox6.Items.Count - 1
                If CType(ListBox6.Items(t), ItemData).s = indicator_id Then Exit Sub 'prevents duplication of indicators
            Next
        End If

        ' The new item keeps the ListBox7 text and the same s value, so later duplicate checks and
        ' the save in Button16 see that id.
        ListBox6.Items.Add(New ItemData(ListBox7.SelectedItem.ToString, indicator_id))


    End Sub

    Private Sub Button15_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button15.Click
        ' SelectedIndex is -1 when nothing is selected, and then there is nothing to remove.
        Dim i = ListBox6.SelectedIndex
        If i = -1 Then Exit Sub
        ' Only the staged entry goes; saved links stay until Button16 rewrites the set.
        ListBox6.Items.RemoveAt(i)
    End Sub

    ''' <summary>
    ''' Replaces every indicator link of the selected feature with the contents of ListBox6:
    ''' existing rows are deleted first, then one row is added per staged item, so saving an empty
    ''' ListBox6 clears all links of the feature.
    ''' </summary>
    Private Sub Button16_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button16.Click
        Dim s$
        If ListBox5.SelectedItem Is Nothing Then Exit Sub
        Dim fid = CType(ListBox5.SelectedItem, ItemData).s
        If fid = Nothing Then Exit Sub
        Dim DBE As New DAO.DBEngine
        Dim DB As DAO.Database = DBE.OpenDatabase(Module1.efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        s = "SELECT * from [TeltaFen Feature-Impact] where [FID] = " & fid
        Dim rs As DAO.Recordset = DB.OpenRecordset(s)
        If Not rs.EOF Then
            ' A DAO recordset counts only records it has visited, so MoveLast is needed before
            ' RecordCount; with three links c is 3 and the loop deletes three rows.
            rs.MoveLast()
            Dim c = rs.RecordCount
            rs.MoveFirst()
            For t = 1 To c
                rs.Delete()
                ' After the last delete there is no next record, so the loop leaves before
                ' MoveNext.
                If t = c Then Exit For
                rs.MoveNext()
            Next
        End If

        If ListBox6.Items.Count > 0 Then
            For i = 0 To ListBox6.Items.Count - 1
                rs.AddNew()
                ' Both ids are stored as integers, so CInt fails on a staged id that is not
                ' numeric.
                rs("FID").Value = CInt(fid)
                rs("IID").Value = CInt(CType(ListBox6.Items(i), ItemData).s)
                rs.Update()
                If i = ListBox6.Items.Count - 1 Then Exit For

            Next
        End If

        rs.Close()
        rs = Nothing
        DB.Close()
        DB = Nothing
    End Sub

    Private Sub ListBox7_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox7.DoubleClick
        Button14_Click(sender, New System.EventArgs)
    End Sub

    Private Sub ToolStripComboBox2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripComboBox2.Click

    End Sub

    Private Sub ToolStripComboBox3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripComboBox3.Click

    End Sub

    Private Sub ToolStripComboBox8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripComboBox8.Click

    End Sub

    Private Sub ImpactGrid_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ImpactGrid.KeyDown
        ' Ctrl+V in the impact grid is handed to PasteData.
        If e.Control And e.KeyCode = Keys.V Then
            PasteData(ImpactGrid)
        End If
    End Sub

    Private Sub Button19_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button19.Click
        ' The list is hidden while biblio_list refills it from the TextBox6 search text, then
        ' shown again.
        ListBox9.Visible = False
        biblio_list(ListBox9, TextBox6.Text)
        ListBox9.Visible = True
    End Sub


    Private Sub Button17_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button17.Click
        Dim s$
        If ListBox5.SelectedItem Is Nothing Or ListBox9.SelectedItem Is Nothing Then Exit Sub
        Dim fid = CInt(CType(ListBox5.SelectedItem, ItemData).s)
        Dim biblio_id = CInt(CType(ListBox9.SelectedItem, ItemData).s)

        Dim DBE As New DAO.DBEngine
        Dim DB As DAO.Database = DBE.OpenDatabase(Module1.efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        s = "SELECT * from [Feature-Biblio] where [FID] = " & fid & " and [RID] = " & biblio_id
        Dim rs As DAO.Recordset = DB.OpenRecordset(s)
        ' An existing FID and RID pair skips the insert and the refresh and jumps straight to the
        ' shared cleanup.
        If rs.EOF = False Then GoTo ending
        rs.AddNew()
        rs("FID").Value = fid
        rs("RID").Value = biblio_id
        rs.Update()
        rs.Close()
        ' ListBox8 is rebuilt for the feature so the new link appears in it.
        biblio_for_feature(ListBox8, fid, 1)



ending:
        rs = Nothing
        DB.Close()
        DB = Nothing
    End Sub

    ''' <summary>
    ''' Deletes the link between the selected feature and the ListBox8 record; when no row matches,
    ''' nothing changes and ListBox8 is not refreshed.
    ''' </summary>
    Private Sub Button18_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button18.Click
        Dim s$
        If ListBox5.SelectedItem Is Nothing Or ListBox8.SelectedItem Is Nothing Then Exit Sub
        Dim fid = CInt(CType(ListBox5.SelectedItem, ItemData).s)
        Dim biblio_id = CInt(CType(ListBox8.SelectedItem, ItemData).s)

        Dim DBE As New DAO.DBEngine
        Dim DB As DAO.Database = DBE.OpenDatabase(Module1.efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        s = "SELECT * from [Feature-Biblio] where [FID] = " & fid & " and [RID] = " & biblio_id
        Dim rs As DAO.Recordset = DB.OpenRecordset(s)
        If rs.EOF Then
            rs.Close()
            GoTo ending
        End If

        ' Only the current row is deleted, so if the same pair were stored twice, one copy would
        ' remain.
        rs.Delete()
        rs.Close()
        biblio_for_feature(ListBox8, fid, 1)

ending:
        rs = Nothing
        DB.Close()
        DB = Nothing
    End Sub

    Private Sub ListBox9_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox9.DoubleClick
        ' Double-clicking a search result links it just as Button17 does.
        Button17_Click(sender, New System.EventArgs)
    End Sub

    Private Sub ListBox9_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox9.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Fills ListBox9 with each Biblio record that has no row in [Feature-Biblio], running one
    ''' lookup query per record.
    ''' </summary>
    Private Sub Button20_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button20.Click
        Dim s$, s2$
        Dim DBE As New DAO.DBEngine
        Dim DB As DAO.Database = DBE.OpenDatabase(Module1.efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        s = "SELECT * from [Biblio]"
        Dim rs As DAO.Recordset = DB.OpenRecordset(s)
        Dim rs2 As DAO.Recordset
        ListBox9.Items.Clear()
        If rs.EOF Then
            rs.Close()
        Else
            rs.MoveLast()
            Dim c = rs.RecordCount
            rs.MoveFirst()
            For i = 1 To c
                s2 = "SELECT * from [Feature-Biblio] where [RID] = " & rs("RID").Value
                rs2 = DB.OpenRecordset(s2)
                If rs2.EOF Then
                    rs2.Close()
                    ' The label joins get_biblio_details results for detail codes 2, then 3 and 5
                    ' in brackets, and the item keeps RID as its id.
                    ListBox9.Items.Add(New ItemData(get_biblio_details(rs("RID").Value, 2) & " (" & get_biblio_details(rs("RID").Value, 3) & get_biblio_details(rs("RID").Value, 5) & ")", rs("RID").Value))
                Else
                    rs2.Close()
                End If
                rs.MoveNext()
            Next
            rs.Close()

        End If
        rs = Nothing
        rs2 = Nothing
        DB.Close()
        DB = Nothing
    End Sub
    ''' <summary>
    ''' For each parameter row, the shown class scores give a min, max and midpoint; each is
    ''' multiplied by the row weight, summed, and divided by the total weight.
    ''' </summary>
    Private Sub ToolStripButton29_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton29.Click

        Dim total_weight As Double = 0
        Dim total_min As Double = 0
        Dim total_avg As Double = 0
        Dim total_max As Double = 0
        Dim min, max, weight
        Dim avg As Double

        For i = 0 To ParameterWeightGrid.Rows.Count - 1
            ' Row i is made current and PWG_parameter_select runs before ClassScoreGrid is read
            ' for that parameter.
            ParameterWeightGrid.CurrentCell = ParameterWeightGrid.Rows(i).Cells(0)
            PWG_parameter_select()
            total_weight = total_weight + ParameterWeightGrid.Rows(i).Cells("Weight").Value
            weight = ParameterWeightGrid.Rows(i).Cells("Weight").Value
            avg = 0
            ' With min starting at 1 and max at 0, a score above 1 never becomes min and one below
            ' 0 never becomes max; with no score rows they stay 1 and 0.
            min = 1
            max = 0
            For j = 0 To ClassScoreGrid.Rows.Count - 1
                ' With more than two columns, every column from index 2 on is read as a score;
                ' otherwise only the Score column is used.
                If ClassScoreGrid.Columns.Count > 2 Then
                    For k = 2 To ClassScoreGrid.Columns.Count - 1
                        If ClassScoreGrid.Rows(j).Cells(k).Value < min Then min = ClassScoreGrid.Rows(j).Cells(k).Value
                        If ClassScoreGrid.Rows(j).Cells(k).Value > max Then max = ClassScoreGrid.Rows(j).Cells(k).Value
                        If k = ClassScoreGrid.Columns.Count - 1 Then Exit For
                    Next
                Else
                    If ClassScoreGrid.Rows(j).Cells("Score").Value < min Then min = ClassScoreGrid.Rows(j).Cells("Score").Value
                    If ClassScoreGrid.Rows(j).Cells("Score").Value > max Then max = ClassScoreGrid.Rows(j).Cells("Score").Value

                End If
                If j = ClassScoreGrid.Rows.Count - 1 Then Exit For
            Next

            ' avg is the midpoint of the range, not a mean; with min 0.2, max 0.6 and weight 3
            ' this row adds 0.6, 1.2 and 1.8 to the min, avg and max totals.
            avg = (min + max) / 2
            min = min * weight
            total_min = total_min + min
            avg = avg * weight
            total_avg = total_avg + avg
            max = max * weight
            total_max = total_max + max

            If i = ParameterWeightGrid.Rows.Count - 1 Then GoTo breakout

        Next

breakout:
        ' If the weights sum to zero, or there are no rows, the Double division yields NaN or
        ' infinity rather than raising an error.
        total_min = total_min / total_weight
        total_avg = total_avg / total_weight
        total_max = total_max / total_weight


        ' Only the min to max range, rounded to two places, goes to the clipboard; the message
        ' shows all three totals unrounded.
        Clipboard.SetText(Math.Round(total_min, 2) & " - " & Math.Round(total_max, 2))
        MsgBox("Min: " & total_min & vbCrLf & "Av: " & total_avg & vbCrLf & "Max: " & total_max)

    End Sub

    ''' <summary>
    ''' Sets agri_AREA_ha on each [Area data] row from the Arable land column of a second database,
    ''' matched by NUTS3_Code against NUTS_Code; with no match or a null value, agri_AREA_ha_old is
    ''' copied instead.
    ''' </summary>
    Private Sub Button21_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button21.Click
        Cursor.Current = Cursors.WaitCursor
        Dim s$, s2$
        Dim DBE As New DAO.DBEngine
        Dim DB As DAO.Database = DBE.OpenDatabase(Module1.nuts3db, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")


        Dim DBE2 As New DAO.DBEngine
        Dim DB2 As DAO.Database = DBE2.OpenDatabase("D:\Work\Project SOLVAVO\data export\NUTS3 2013 data\NUTS_import.mdb", False, False)

        s = "SELECT * from [Area data]"
        Dim rs As DAO.Recordset = DB.OpenRecordset(s)
        rs.MoveLast()
        Dim c = rs.RecordCount
        rs.MoveFirst()

        Dim rs2 As DAO.Recordset

        For i = 1 To c
            ' Apostrophes are doubled so a code containing one still forms a valid text literal,
            ' and joining "" turns a null code into text.
            s2 = "SELECT * from [JRC_croparea_ha_2010] where [NUTS_Code] = '" & Replace(rs("NUTS3_Code").Value & "", "'", "''") & "'"
            rs2 = DB2.OpenRecordset(s2)
            ' Edit runs on every row, so each row is rewritten even when only the old value is
            ' copied back.
            rs.Edit()
            If rs2.EOF = False Then
                If Not IsDBNull(rs2("Arable land").Value) Then
                    rs("agri_AREA_ha").Value = rs2("Arable land").Value
                Else
                    rs("agri_AREA_ha").Value = rs("agri_AREA_ha_old").Value
                End If
            Else
                rs("agri_AREA_ha").Value = rs("agri_AREA_ha_old").Value
            End If
            rs.Update()
            rs2.Close()
            ' As in Button16, the loop stops on the last row before MoveNext would pass the end.
            If i = c Then Exit For
            rs.MoveNext()
        Next
        rs.Close()
        rs = Nothing
        DB.Close()
        DB = Nothing
        DB2.Close()
        DB2 = Nothing
        Cursor.Current = Cursors.Default


    End Sub

End Class
