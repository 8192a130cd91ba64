' Links a piece of land (LID) to the SOLVAVO element in row i of DataGridView1, then records the
' land's sizes against the matching feature of that element. When the row has no element yet, the
' matching elements come from the Access database, and one is taken directly or picked in a list
' dialog, then created with add_SOLVAVO. The element's feature grid is then loaded and the row for
' the land's feature is searched for, filled and saved through save_SOLVAVO_features. Shared form
' fields carry outcomes: group_add_landskip is set to 1 when the land is rejected or the user
' cancels, and group_being_added suppresses most message boxes.
Partial Public Class frmAssess
    Inherits System.Windows.Forms.Form

    Dim a As Date

    ''' <summary>
    ''' i is a row index into DataGridView1, where -1 means the last row. The outer loop only
    ''' repeats when the user agrees to add the feature as a new element; i then points at the last
    ''' row.
    ''' </summary>
    Private Sub add_land(ByVal i, ByVal LID, ByVal landname)
        Dim FeatureID = get_land_feature_ID(LID)
        Dim EFAID
        Dim SEID
        Dim j
        Do
            If i = -1 Then i = DataGridView1.Rows.Count - 1
            SEID = DataGridView1.Rows(i).Cells("SEID").Value
            EFAID = DataGridView1.Rows(i).Cells("SOLVAVO ID").Value
            ' A nonzero result means the land is already in use in this assessment. It is compared
            ' with this row's SEID, so adding it again to the same element exits without a
            ' message.
            Dim landnameF = land_already_used(LID, current_assessment)
            If (landnameF <> 0) Then
                land_drag = False
                If (landnameF <> SEID) Then
                    If Not group_being_added Then
                        MsgBox("The feature has already been used for another SOLVAVO element.", MsgBoxStyle.Information, "Feature already used")
                    End If
                End If
                group_add_landskip = 1
                Exit Sub
            End If
            ' An empty element cell means the row has no element yet, so one is chosen from the
            ' elements that accept this feature for the current member state and year.
            If IsNothing(EFAID) Then
                Dim dbe As New DAO.DBEngine
                Dim db As DAO.Database = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
                Dim sql As String = "SELECT * from [Element-Features] where MSID = [pMSID] and [FID] = [pFID] and [SOLVAVO Year] = [pYear]"
                Dim qd As DAO.QueryDef = db.CreateQueryDef("", sql)
                qd.Parameters("pMSID").Value = current_MSID
                qd.Parameters("pFID").Value = FeatureID
                qd.Parameters("pYear").Value = current_SOLVAVO_year
                Dim rs As DAO.Recordset = qd.OpenRecordset()
                If rs.EOF Then
                    rs.Close()
                    rs = Nothing
                    db.Close()
                    db = Nothing
                    group_add_landskip = 1
                    uflag = 1
                    If Not group_being_added Then
                        MsgBox(get_land_name(LID) & " is not a valid SOLVAVO feature for " & get_MS_name(current_MSID, 1) & "." & vbCrLf & vbCrLf & "It has not been added to the assessment.", MsgBoxStyle.Information, "Invalid SOLVAVO feature")
                    End If

                    Exit Sub
                End If
                ' DAO's RecordCount only counts the records visited so far, so moving to the last
                ' record first gives the full count, and MoveFirst goes back for reading.
                rs.MoveLast()
                Dim nc = rs.RecordCount
                rs.MoveFirst()
                ' With exactly one matching element, no choice is needed. Several matches open a
                ' list dialog instead.
                If nc = 1 Then
                    EFAID = rs.Fields("EID").Value
                    add_SOLVAVO(i, EFAID)
                    ' SEID is read again because add_SOLVAVO fills the row.
                    SEID = DataGridView1.Rows(i).Cells("SEID").Value
                    rs.Close()
                    rs = Nothing
                    db.Close()
                    db = Nothing
                Else
                    Dim lf As New frmListDialog
                    lf.Label2.Text = "1"
                    lf.Text = landname
                    j = 0
                    ' j counts the records added, so MoveNext is never called after the last of
                    ' the nc records.
                    Do
                        j = j + 1
                        lf.ListBox1.Items.Add(New ItemData(get_element_name(rs.Fields("EID").Value, 2), rs.Fields("EID").Value))
                        If j = nc Then Exit Do
                        rs.MoveNext()
                    Loop
                    lf.ListBox1.SelectedIndex = 0
                    ' The value is reset before the dialog opens. If it is still -1 afterwards, no
                    ' element was chosen and the land is skipped.
                    selected_EID_listdia = -1
                    lf.ShowDialog()
                    If Not (selected_EID_listdia = -1) Then
                        EFAID = selected_EID_listdia
                        add_SOLVAVO(i, EFAID)
                        SEID = DataGridView1.Rows(i).Cells("SEID").Value
                    Else
                        group_add_landskip = 1
                        rs.Close()
                        rs = Nothing
                        db.Close()
                        db = Nothing
                        Exit Sub
                    End If
                    rs.Close()
                    rs = Nothing
                    db.Close()
                    db = Nothing
                End If
            End If
            setup_SOLVAVOFeatureGrid(EFAID)
            ' An element with no features leaves nothing to match, so the method exits without
            ' saving.
            If SOLVAVOFeatureGrid.Rows.Count = 0 Then
                Exit Sub
            End If
            j = -1
            Do
                j = j + 1
                ' GoTo leaves both the inner search and the outer retry loop at once.
                If SOLVAVOFeatureGrid.Rows(j).Cells("FID").Value = FeatureID Then GoTo found
                If j = SOLVAVOFeatureGrid.Rows.Count - 1 Then
                    Exit Do
                End If
            Loop
            ' Reached only when no feature row matches. The grid is reloaded for the element, and
            ' answering Yes repeats the whole process on the last row.
            load_SOLVAVO_features(SEID, EFAID)
            group_add_landskip = 1
            Dim r = MsgBox("The feature (" & get_feature_name(FeatureID) & ") is not valid for this SOLVAVO element (" & get_element_name(EFAID, 2) & ")." & vbCrLf & vbCrLf & "Would you like to add this feature as a new SOLVAVO element?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Add feature")
            If r <> MsgBoxResult.Yes Then Exit Do
            i = DataGridView1.Rows.Count - 1
        Loop
        Exit Sub

found:
        load_SOLVAVO_features(SEID, EFAID)

        Dim lsize = Nothing
        Dim lsizew = Nothing
        Dim lsizel = Nothing
        Dim lsizen = Nothing
        Dim lsizeht = Nothing
        Dim lsized = Nothing
        Dim lsizebl = Nothing
        ' The element's unit decides which measure feeds calc_SOLVAVO_CW below. Unit 1 uses lsize,
        ' 2 uses lsizel and 3 uses lsizen; any other unit leaves LengthC at 0.
        Dim EFAunit = get_SOLVAVO_Unit(EFAID, current_MSID, 0, current_SOLVAVO_year)
        lsize = get_land_size(LID, -4)
        lsizew = get_land_size(LID, -5)
        lsizel = get_land_size(LID, -6)
        lsizen = get_land_size(LID, -7)
        lsizeht = get_land_size(LID, -8)
        lsized = get_land_size(LID, -9)
        lsizebl = get_land_size(LID, -10)
        ' Builds a readable summary that skips values that are Nothing or zero and joins the rest
        ' with "; ". For example, lsizel 12.34, lsize 0 and lsizew 2.06 give "Length: 12.3m;
        ' Width: 2.1m".
        Dim s
        s = ""
        If Not IsNothing(lsizel) And lsizel <> 0 Then
            s = s & "Length: " & Math.Round(lsizel, 1) & "m"
        End If
        If Not IsNothing(lsize) And lsize <> 0 Then
            If s <> "" Then s = s & "; "
            s = s & "Area: " & Math.Round(lsize, 1) & "m²"
        End If
        If Not IsNothing(lsizen) And lsizen <> 0 Then
            If s <> "" Then s = s & "; "
            s = s & "Trees: " & Math.Round(lsizen, 1)
        End If
        If Not IsNothing(lsizew) And lsizew <> 0 Then
            If s <> "" Then s = s & "; "
            s = s & "Width: " & Math.Round(lsizew, 1) & "m"
        End If
        If Not IsNothing(lsizeht) And lsizeht <> 0 Then
            If s <> "" Then s = s & "; "
            s = s & "Height: " & Math.Round(lsizeht, 1) & "m"
        End If
        If Not IsNothing(lsized) And lsized <> 0 Then
            If s <> "" Then s = s & "; "
            s = s & "Distance to SNH: " & Math.Round(lsized, 1) & "m"
        End If
        If Not IsNothing(lsizebl) And lsizebl <> 0 Then
            If s <> "" Then s = s & "; "
            s = s & "Length of edge adjacent to arable land: " & Math.Round(lsizebl, 1) & "m"
        End If
        Dim LengthC = 0
        If EFAunit = 1 Then LengthC = lsize
        If EFAunit = 2 Then LengthC = lsizel
        If EFAunit = 3 Then LengthC = lsizen
        j = -1
        ' Only the first row whose FID matches is filled. lsized and lsizebl appear only in the
        ' summary text, not in cells of their own.
        Do
            j = j + 1
            If SOLVAVOFeatureGrid.Rows(j).Cells("FID").Value = FeatureID Then
                SOLVAVOFeatureGrid.Rows(j).Cells("LID").Value = LID
                SOLVAVOFeatureGrid.Rows(j).Cells("Feature/Land").Value = get_land_name(LID)
                SOLVAVOFeatureGrid.Rows(j).Cells("Area").Value = Math.Round(lsize, 1)
                SOLVAVOFeatureGrid.Rows(j).Cells("Length").Value = Math.Round(lsizel, 1)
                SOLVAVOFeatureGrid.Rows(j).Cells("Number").Value = Math.Round(lsizen, 1)
                SOLVAVOFeatureGrid.Rows(j).Cells("Width").Value = Math.Round(lsizew, 1)
                SOLVAVOFeatureGrid.Rows(j).Cells("Height").Value = Math.Round(lsizeht, 1)
                SOLVAVOFeatureGrid.Rows(j).Cells("SizeDisplay").Value = s
                SOLVAVOFeatureGrid.Rows(j).Cells("SOLVAVOSize").Value = Math.Round(calc_SOLVAVO_CW(LengthC, current_MSID, EFAID, 1, current_SOLVAVO_year), 1)
                Exit Do
            End If
            If j = SOLVAVOFeatureGrid.Rows.Count - 1 Then Exit Do
        Loop
        ' When the land went into the last row, a new row is added and the current cell moves one
        ' row below the current one, ready for the next element.
        If Not (i < DataGridView1.Rows.Count - 1) Then
            DataGridView1.Rows.Add()
            Dim tie = DataGridView1.CurrentCell.RowIndex
            DataGridView1.CurrentCell = DataGridView1.Rows(tie + 1).Cells("SOLVAVO Element")
        End If
        ' The feature grid, now holding this land's values, is saved for the element row's SEID.
        save_SOLVAVO_features(SEID, EFAID)
    End Sub
End Class
