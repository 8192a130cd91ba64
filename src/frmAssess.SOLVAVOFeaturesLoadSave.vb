' Loads and saves the SOLVAVO feature records for one SEID under the current assessment. The
' records move between the [Assessment SOLVAVO-Features] table of the database at current_fmdb and
' SOLVAVOFeatureGrid. Both methods open their own DAO engine and database, then select records
' with the same parameterised query on current_assessment and SEID. Loading only fills grid rows
' whose FID is already in the grid, so the grid must hold its feature rows before
' load_SOLVAVO_features is called. Saving rewrites the stored records from the grid and then
' pushes the summed size into the DataGridView1 rows with the same SEID.
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices
Imports DAO
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports System.Security.Permissions
Partial Public Class frmAssess
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' For each grid row whose FID matches a stored record, fills in the LID, the land name, the
    ''' five measures, a combined size text and the SOLVAVO size. Grid rows with no matching record
    ''' keep their current values. Returns at once when SEID is Nothing or the grid is empty, which
    ''' also stops the row loop below from reading row 0 of an empty grid.
    ''' </summary>
    Private Sub load_SOLVAVO_features(ByVal SEID, ByVal EID)
        If IsNothing(SEID) Then Exit Sub
        If SOLVAVOFeatureGrid.Rows.Count = 0 Then Exit Sub
        Dim db As DAO.Database
        Dim dbe As New DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim sql As String
        Dim i, j, Area, Length, Number, Height, Width, ids, solvavo_unit
        db = dbe.OpenDatabase(current_fmdb)
        ' The Finally block closes the database even when the query or a grid update throws.
        Try
        sql = "PARAMETERS [pAssessment] Text ( 255 ), [pSEID] Long; SELECT * from [Assessment SOLVAVO-Features] where [Assessment name] = [pAssessment] and [SEID] = [pSEID]"
        Dim qd As DAO.QueryDef = db.CreateQueryDef("", sql)
        qd.Parameters("pAssessment").Value = current_assessment
        qd.Parameters("pSEID").Value = SEID
        rs = qd.OpenRecordset()
        If rs.EOF Then
            rs.Close()
        Else
            solvavo_unit = get_SOLVAVO_Unit(EID, current_MSID, 0, current_SOLVAVO_year)
            Dim output As Object
            ' RecordCount only reports the full count after MoveLast, so it is called before
            ' reading the count and then MoveFirst returns to the start.
            rs.MoveLast()
            j = rs.RecordCount
            rs.MoveFirst()
            i = -1
            Do
                i = i + 1
                Dim k
                k = SOLVAVOFeatureGrid.Rows.Item(i).Cells("FID").Value
                ids = 0
                ' Each grid row rescans the recordset from the start, so the records can be in any
                ' order. ids counts the records visited so the scan stops after the last one
                ' instead of moving past it.
                rs.MoveFirst()
                Do
                    ids = ids + 1
                    If rs.Fields("FID").Value = k Then
                        SOLVAVOFeatureGrid.Rows.Item(i).Cells("SEID").Value = rs.Fields("SEID").Value
                        If Not IsDBNull(rs.Fields("LID").Value) Then
                            SOLVAVOFeatureGrid.Rows.Item(i).Cells("LID").Value = rs.Fields("LID").Value
                            SOLVAVOFeatureGrid.Rows.Item(i).Cells("Feature/Land").Value = get_land_name(rs.Fields("LID").Value)
                        End If


                        ' The grid cells show values rounded to one decimal, while the raw values
                        ' are read again below for the text summary.
                        If Not IsDBNull(rs.Fields("Area").Value) Then SOLVAVOFeatureGrid.Rows.Item(i).Cells("Area").Value = System.Math.Round(rs.Fields("Area").Value, 1)
                        If Not IsDBNull(rs.Fields("Length").Value) Then SOLVAVOFeatureGrid.Rows.Item(i).Cells("Length").Value = System.Math.Round(rs.Fields("Length").Value, 1)
                        If Not IsDBNull(rs.Fields("Number").Value) Then SOLVAVOFeatureGrid.Rows.Item(i).Cells("Number").Value = System.Math.Round(rs.Fields("Number").Value, 1)
                        If Not IsDBNull(rs.Fields("Width").Value) Then SOLVAVOFeatureGrid.Rows.Item(i).Cells("Width").Value = System.Math.Round(rs.Fields("Width").Value, 1)
                        If Not IsDBNull(rs.Fields("Height").Value) Then SOLVAVOFeatureGrid.Rows.Item(i).Cells("Height").Value = System.Math.Round(rs.Fields("Height").Value, 1)
                        ' Resetting each measure keeps a value from the previously matched record
                        ' out of this row's summary.
                        Area = Nothing
                        Length = Nothing
                        Number = Nothing
                        Width = Nothing
                        Height = Nothing
                        If Not IsDBNull(rs.Fields("Area").Value) Then Area = rs.Fields("Area").Value
                        If Not IsDBNull(rs.Fields("Length").Value) Then Length = rs.Fields("Length").Value
                        If Not IsDBNull(rs.Fields("Number").Value) Then Number = rs.Fields("Number").Value
                        If Not IsDBNull(rs.Fields("Width").Value) Then Width = rs.Fields("Width").Value
                        If Not IsDBNull(rs.Fields("Height").Value) Then Height = rs.Fields("Height").Value
                        ' Builds a "; "-separated summary of the non-zero measures. For example,
                        ' Length 12.34, Area 0 and Number 3 give "Length: 12.3m; Trees: 3". A
                        ' missing measure stays Nothing and is skipped as well.
                        output = ""
                        If Not IsNothing(Length) And Length <> 0 Then
                            output = output & "Length: " & Math.Round(Length, 1) & "m"
                        End If
                        If Not IsNothing(Area) And Area <> 0 Then
                            If output <> "" Then output = output & "; "
                            output = output & "Area: " & Math.Round(Area, 1) & "m²"
                        End If
                        If Not IsNothing(Number) And Number <> 0 Then
                            If output <> "" Then output = output & "; "
                            output = output & "Trees: " & Math.Round(Number, 1)
                        End If
                        If Not IsNothing(Width) And Width <> 0 Then
                            If output <> "" Then output = output & "; "
                            output = output & "Width: " & Math.Round(Width, 1) & "m"
                        End If
                        If Not IsNothing(Height) And Height <> 0 Then
                            If output <> "" Then output = output & "; "
                            output = output & "Height: " & Math.Round(Height, 1) & "m"
                        End If
                        SOLVAVOFeatureGrid.Rows.Item(i).Cells("SizeDisplay").Value = output
                        If Not IsDBNull(rs.Fields("SOLVAVO Size").Value) Then SOLVAVOFeatureGrid.Rows.Item(i).Cells("SOLVAVOSize").Value = System.Math.Round(rs.Fields("SOLVAVO Size").Value, 1)
                        ' Only the first record with this FID is used.
                        Exit Do
                    End If
                    If ids = j Then Exit Do
                    rs.MoveNext()
                Loop
                ' The outer loop ends after the last grid row has been matched.
                If i = SOLVAVOFeatureGrid.Rows.Count - 1 Then Exit Do
            Loop
            rs.Close()
        End If
        rs = Nothing
        Finally
        db.Close()
        db = Nothing
        End Try
        ' Columns are resized to fit the values that were just loaded.
        SOLVAVOFeatureGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
    End Sub

    ''' <summary>
    ''' Replaces every stored record for this assessment and SEID with the grid rows that have an
    ''' LID. It then writes their SOLVAVO size total to the matching overview rows.
    ''' </summary>
    Private Sub save_SOLVAVO_features(ByVal SEID, ByVal EID)
        Dim db As DAO.Database
        Dim dbe As New DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim sql As String
        Dim i, j, output_size
        db = dbe.OpenDatabase(current_fmdb)
        ' Check if this SEID has already entries in the "Assessment SOLVAVO-Features" table
        sql = "PARAMETERS [pAssessment] Text ( 255 ), [pSEID] Long; SELECT * from [Assessment SOLVAVO-Features] where [Assessment name] = [pAssessment] and [SEID] = [pSEID]"
        Dim qd As DAO.QueryDef = db.CreateQueryDef("", sql)
        qd.Parameters("pAssessment").Value = current_assessment
        qd.Parameters("pSEID").Value = SEID
        rs = qd.OpenRecordset()
        ' Deletes each matching record, moving on with MoveNext after each Delete. The now-empty
        ' recordset is then reused to add the new rows.
        If Not rs.EOF Then
            rs.MoveLast()
            j = rs.RecordCount
            rs.MoveFirst()
            For i = 1 To j
                rs.Delete()
                rs.MoveNext()
            Next
        End If
        ' output_size sums the SOLVAVO size of every row that gets written back.
        output_size = 0
        i = -1
        Do
            i = i + 1
            ' Rows without an LID are not written back, so after the delete above any data stored
            ' for them earlier is gone.
            If Not IsNothing(SOLVAVOFeatureGrid.Rows.Item(i).Cells("LID").Value) Then
                rs.AddNew()
                rs.Fields("Assessment name").Value = current_assessment
                rs.Fields("SEID").Value = SEID
                rs.Fields("SOLVAVO ID").Value = CInt(EID)
                rs.Fields("FID").Value = SOLVAVOFeatureGrid.Rows.Item(i).Cells("FID").Value
                rs.Fields("LID").Value = SOLVAVOFeatureGrid.Rows.Item(i).Cells("LID").Value
                rs.Fields("Area").Value = SOLVAVOFeatureGrid.Rows.Item(i).Cells("Area").Value
                rs.Fields("Length").Value = SOLVAVOFeatureGrid.Rows.Item(i).Cells("Length").Value
                rs.Fields("Number").Value = SOLVAVOFeatureGrid.Rows.Item(i).Cells("Number").Value
                rs.Fields("Width").Value = SOLVAVOFeatureGrid.Rows.Item(i).Cells("Width").Value
                rs.Fields("Height").Value = SOLVAVOFeatureGrid.Rows.Item(i).Cells("Height").Value
                rs.Fields("SOLVAVO Size").Value = SOLVAVOFeatureGrid.Rows.Item(i).Cells("SOLVAVOSize").Value
                ' For example, two saved rows with sizes 2.5 and 4 give an output_size of 6.5.
                output_size = output_size + SOLVAVOFeatureGrid.Rows.Item(i).Cells("SOLVAVOSize").Value
                rs.Update(1, False)
            End If
            If i = SOLVAVOFeatureGrid.Rows.Count - 1 Then
                Exit Do
            End If
        Loop
        ' In the second pass, every overview row in DataGridView1 with this SEID receives the same
        ' total.
        i = -1
        Do
            i = i + 1
            If DataGridView1.Rows.Item(i).Cells("SEID").Value = SEID Then
                ' The overview cell is replaced by a fresh text box cell before the total is
                ' written into it.
                Dim solvavo As New DataGridViewTextBoxCell
                DataGridView1.Rows.Item(i).Cells("SOLVAVO Size") = solvavo
                ' Mono's DataGridViewCellCollection inserts the cell instead of replacing the old one, which then follows it.
                If DataGridView1.Rows.Item(i).Cells.Count > DataGridView1.Columns.Count Then DataGridView1.Rows.Item(i).Cells.RemoveAt(DataGridView1.Columns("SOLVAVO Size").Index + 1)
                DataGridView1.Rows.Item(i).Cells("SOLVAVO Size").Value = output_size
            End If
            If i = DataGridView1.Rows.Count - 1 Then
                Exit Do
            End If
        Loop
        ' The recordset and database are closed only at the end, after both passes are done.
        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Sub
End Class
