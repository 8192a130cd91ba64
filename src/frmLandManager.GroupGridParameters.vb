' Shows the DGV_Group grid columns that apply to one feature. It reads an Access database through
' DAO and compares each column's Name, converted to an integer, with IDs found in query results.
' setup_DGV_Group_parameters is the entry point: depending on TeltaFen_Mode it shows dimension and
' data-item columns, calls add_dimensions_for_rules_DGV_Group for the width (-5) and height (-8)
' columns, then shows parameter columns that pass the TeltaFen, SOLVAVO, SE baseline and
' BasicAdvanced filters. Both methods only set columns visible and never hide them, so columns
' already visible stay visible. Queries are keyed on the shared current_MSID and
' current_SOLVAVO_year values.
Partial Public Class frmLandManager
    Inherits System.Windows.Forms.Form

    Private m As Date

    ''' <summary>
    ''' FID is concatenated straight into the SQL text. FID = 0 is special only in the parameter
    ''' query, where it selects every parameter row. Every column name in DGV_Group must convert
    ''' with CInt, and the grid needs at least one column, because each scan reads Item(0) before
    ''' checking the count.
    ''' </summary>
    Sub setup_DGV_Group_parameters(ByVal FID)
        Dim SQL As String
        Dim db As DAO.Database
        Dim wrkJet As DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim col As Object
        Dim mycount As Object
        Dim i As Object
        Dim DID As Object
        Dim BA As Object
        Dim j As Object
        Dim cnt As Object


        wrkJet = New DAO.DBEngine
        ' Each method opens its own connection, in shared mode and not read-only, and closes it
        ' before returning.
        db = wrkJet.OpenDatabase(efadb, False, _
            False, "MS Access;PWD=YOUR_DB_PASSWORD")
        ' Mode 0 runs only this SOLVAVO block, mode 2 runs only the TeltaFen block below, and mode 1
        ' runs both.
        If TeltaFen_Mode < 2 Then



            ' Dimension rows for the current member state, feature and year come first.
            SQL = "SELECT * from [Feature-Dimensions] where [MSID] = " & current_MSID & " and [FID] = " & FID & " and [SOLVAVO Year] = " & current_SOLVAVO_year

            rs = db.OpenRecordset(SQL)


            If rs.EOF Then
                rs.Close()
                ' treat this like the entry was SOLVAVO_ADA_Select =0

                SQL = "SELECT * from [Feature-Dimensions] where [MSID] = 0 and [FID] = " & FID & " and [SOLVAVO Year] = " & current_SOLVAVO_year

                ' When no rows exist for the current member state, the same query is retried with
                ' MSID 0.
                rs = db.OpenRecordset(SQL)


                If rs.EOF Then
                    rs.Close()

                    ' When neither lookup returns rows, only the column named -4 is shown. GoTo
                    ' then skips the row loop, whose recordset is already closed, and goes
                    ' straight to the width and height checks.
                    DID = -4
                    i = -1
                    Do
                        i += 1
                        If CInt(DGV_Group.Columns.Item(i).name) = DID Then
                            DGV_Group.Columns.Item(i).visible = True
                            GoTo adddims
                        End If
                        If i = DGV_Group.Columns.Count - 1 Then Exit Do
                    Loop
                End If
            End If


            ' DAO's RecordCount counts only the records visited so far, so MoveLast is needed
            ' before the count is taken. The loop then stops on the counter cnt rather than on
            ' EOF.
            rs.MoveLast()
            mycount = rs.RecordCount
            rs.MoveFirst()

            cnt = 0
            Do
                cnt = cnt + 1


                ' Unit IDs map to column IDs: 1 to -4, 2 to -6 and 3 to -7. Any other unit leaves
                ' DID at 0, which only has an effect if a column is named 0. For example, a row
                ' with Unit ID 2 makes the column named -6 visible.
                DID = 0
                If rs.Fields("Unit ID").Value = 1 Then DID = -4
                If rs.Fields("Unit ID").Value = 2 Then DID = -6
                If rs.Fields("Unit ID").Value = 3 Then DID = -7

                'priv. veg has two possible buffer DIDs -6/-7 for private broadleaf/conifer
                'But TeltaFen have combined broadleaf/conifer so only have one corresp. PVColID and use DID=-7

                i = -1
                ' This is a linear scan over the columns that stops at the first column whose name
                ' matches.
                Do
                    i += 1
                    If CInt(DGV_Group.Columns.Item(i).name) = DID Then
                        DGV_Group.Columns.Item(i).visible = True
                        Exit Do
                    End If
                    If i = DGV_Group.Columns.Count - 1 Then Exit Do
                Loop
                rs.MoveNext()
                If cnt = mycount Then Exit Do
            Loop

            rs.Close()
adddims:
            ' The width and height checks run whether the row loop finished or the -4 fallback
            ' jumped here.
            add_dimensions_for_rules_DGV_Group(-5, FID)
            add_dimensions_for_rules_DGV_Group(-8, FID)

        End If


        If TeltaFen_Mode > 0 Then
            If Not IsNothing(FID) Then

                '126, 146, 156 check the TeltaFen Feature - Data Items to set which DIDs are available
                ' there will be a lot of possible combinations for data item options across fields for the different member states (e.g. some fields have all options)

                SQL = "SELECT * from [TeltaFen Feature-Data Items] where [FID] = " & FID
                rs = db.OpenRecordset(SQL)

                ' Unlike the other scans, this inner loop has no Exit Do, so every column whose
                ' name matches the row's DID is shown.
                If Not rs.EOF Then
                    'best to go through every data item avail - and compare with columns created for DGV
                    ' setting the ones needed to visible (note as set in the colnames when the DGV was built that is only DIDs 126,146,156 which could appear in this section

                    rs.MoveLast()
                    mycount = rs.RecordCount
                    rs.MoveFirst()
                    cnt = 0
                    Do
                        cnt = cnt + 1
                        i = -1
                        Do
                            i += 1
                            If CInt(DGV_Group.Columns.Item(i).name) = rs.Fields("DID").Value Then
                                DGV_Group.Columns.Item(i).visible = True

                            End If
                            If i = DGV_Group.Columns.Count - 1 Then Exit Do
                        Loop
                        ' The count is checked before MoveNext, so the cursor is never moved past
                        ' the last record.
                        If cnt = mycount Then Exit Do
                        rs.MoveNext()
                    Loop
                End If
                rs.Close()


                ' need to add Boundary Reconciliation DID - here other colname is DID (not pid)

                i = -1
                ' Whenever the TeltaFen block runs with a non-Nothing FID, the column named -4 is
                ' shown whatever the data items were.
                Do
                    i += 1
                    If CInt(DGV_Group.Columns.Item(i).name) = -4 Then
                        DGV_Group.Columns.Item(i).visible = True
                    End If
                    If i = DGV_Group.Columns.Count - 1 Then Exit Do
                Loop
            End If
        End If


        If FID = 0 Then
            SQL = "SELECT * from [Feature-Parameters]"
        Else

            SQL = "SELECT * from [Feature-Parameters] where [FID] = " & FID
        End If


        ' A feature with no parameter rows closes everything and returns. Any columns shown
        ' earlier in this method stay visible.
        rs = db.OpenRecordset(SQL)

        If rs.EOF Then
            rs.Close()

            db.Close()
            rs = Nothing
            db = Nothing
            Exit Sub
        End If
        rs.MoveLast()
        mycount = rs.RecordCount
        rs.MoveFirst()

        j = 0
        Do
            j += 1
            ' The PID value is matched against the column names further down.
            col = rs.Fields("PID").Value
            'see if it's TeltaFen only
            If TeltaFen_Mode = 0 Then
                ' In mode 0, rows flagged TeltaFen only are skipped; a null flag counts as not
                ' flagged.
                If Not IsDBNull(rs.Fields("TeltaFen only").Value) Then

                    If rs.Fields("TeltaFen only").Value = 1 Then GoTo nxtr
                End If
            End If

            If TeltaFen_SE_Baseline = 1 Then
                ' PID 139 is hidden when TeltaFen_SE_Baseline is 1.
                If col = 139 Then GoTo nxtr
            End If

            ' if its SOLVAVO only
            If TeltaFen_Mode = 2 Then
                ' In mode 2, rows whose SOLVAVO only flag is 1 are skipped. A null flag counts as
                ' not set.
                If Not IsDBNull(rs.Fields("SOLVAVO only").Value) Then

                    If rs.Fields("SOLVAVO only").Value = 1 Then GoTo nxtr
                End If
            End If
            'and if its advanced
            If BasicAdvanced = 0 Then

                ' When BasicAdvanced is 0, any parameter for which get_parameter_BA returns 2
                ' stays hidden.
                BA = get_parameter_BA(col)
                If BA = 2 Then GoTo nxtr
            End If

            i = -1
            Do
                i += 1
                If CInt(DGV_Group.Columns.Item(i).name) = col Then
                    DGV_Group.Columns.Item(i).visible = True
                    Exit Do
                End If
                If i = DGV_Group.Columns.Count - 1 Then Exit Do
            Loop
' Skipped rows still reach MoveNext and the counter test, so the loop always ends after mycount
' rows. For example, with 5 rows, j reaches 5 on the fifth row and the loop exits, even if that
' row was skipped.
nxtr:
            rs.MoveNext()
            If j = mycount Then Exit Do
        Loop

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing


    End Sub

    ''' <summary>
    ''' PID selects which pair of fields is read: -5 reads the Min and Max width fields, and -8
    ''' reads the height fields. The column named PID is shown if any matching element rule or
    ''' feature rule has a non-null, nonzero minimum or maximum.
    ''' </summary>
    Sub add_dimensions_for_rules_DGV_Group(ByVal PID, ByVal FID)
        Dim SQL As String
        Dim db As DAO.Database
        Dim wrkJet As DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim rs2 As DAO.Recordset
        Dim mycount As Object
        Dim mycount2 As Object
        Dim i2 As Object
        Dim j As Object
        Dim colmin As String
        Dim colmax As String
        Dim PIDname As String

        wrkJet = New DAO.DBEngine
        db = wrkJet.OpenDatabase(efadb, False, _
           False, "MS Access;PWD=YOUR_DB_PASSWORD")

        colmin = ""
        colmax = ""
        PIDname = ""
        If PID = -5 Then
            colmin = "Min width"
            colmax = "Max width"
            PIDname = "Width (m)"
        End If

        If PID = -8 Then
            colmin = "Min height"
            colmax = "Max height"
            PIDname = "Height (m)"
        End If

        ' The elements linked to the feature are found first, and each element's rules are then
        ' checked.
        SQL = "SELECT * from [Element-Features] where [MSID] = " & current_MSID & " and [FID] = " & FID & " and [SOLVAVO Year] = " & current_SOLVAVO_year


        rs = db.OpenRecordset(SQL)

        ' When the feature has no elements, the method returns here, and the feature-level rules
        ' further down are never checked.
        If rs.EOF Then
            rs.Close()
            rs = Nothing
            db.Close()
            db = Nothing
            Exit Sub
        End If
        rs.MoveLast()
        mycount = rs.RecordCount
        rs.MoveFirst()
        Dim cnt As Object
        cnt = 0
        Do
            cnt = cnt + 1
            ' Element 12 takes its rules from the buffers rules table. Every other element uses
            ' the general dimensions rules table.
            If rs.Fields("EID").Value = 12 Then
                SQL = "SELECT * from [Rules - Dimensions - Buffers] where [Member State ID] = " & current_MSID & " and [Element ID] = " & rs.Fields("EID").Value & " and [SOLVAVO Year] = " & current_SOLVAVO_year

            Else

                SQL = "SELECT * from [Rules - Dimensions] where [Member State ID] = " & current_MSID & " and [Element ID] = " & rs.Fields("EID").Value & " and [SOLVAVO Year] = " & current_SOLVAVO_year

            End If
            rs2 = db.OpenRecordset(SQL)
            If rs2.EOF Then
                rs2.Close()
                GoTo nxtfeat

            End If
            rs2.MoveLast()
            mycount2 = rs2.RecordCount
            rs2.MoveFirst()

            i2 = 0
            Do
                i2 += 1
                ' The three tests together send a rule to srchrest when either its minimum or its
                ' maximum is non-null and nonzero. Null or 0 in both fields falls through to
                ' nxtrule. For example, Min width 0 and Max width 3 shows the column, while null
                ' and 0 does not.
                If Not IsDBNull(rs2.Fields(colmin).Value) Then
                    If rs2.Fields(colmin).Value <> 0 Then GoTo srchrest
                    If Not IsDBNull(rs2.Fields(colmax).Value) Then
                        If rs2.Fields(colmax).Value <> 0 Then GoTo srchrest
                    End If

                End If
                If Not IsDBNull(rs2.Fields(colmax).Value) Then
                    If rs2.Fields(colmax).Value <> 0 Then GoTo srchrest
                End If

                GoTo nxtrule
srchrest:

                j = -1
                Do
                    j += 1
                    ' Once the column is visible, later rules that match simply set it visible
                    ' again.
                    If CInt(DGV_Group.Columns.Item(j).name) = PID Then
                        DGV_Group.Columns.Item(j).visible = True

                        Exit Do
                    End If
                    If j = DGV_Group.Columns.Count - 1 Then Exit Do
                Loop
nxtrule:
                If i2 = mycount2 Then Exit Do
                rs2.MoveNext()
            Loop
            rs2.Close()
' An element with no rules jumps here with rs2 already closed, and the loop moves on to the next
' element.
nxtfeat:

            If cnt = mycount Then Exit Do
            rs.MoveNext()
        Loop
        rs.Close()

        ' Rules set on the feature itself are checked too, and they can show the column even when
        ' no element rule did.
        SQL = "SELECT * from [Rules - Dimensions - Features] where [Member State ID] = " & current_MSID & " and [Feature ID] = " & FID & " and [SOLVAVO Year] = " & current_SOLVAVO_year

        rs = db.OpenRecordset(SQL)

        If rs.EOF Then
            rs.Close()
            rs = Nothing
            db.Close()
            db = Nothing
            Exit Sub
        End If
        rs.MoveLast()
        mycount = rs.RecordCount
        rs.MoveFirst()

        cnt = 0
        Do
            cnt = cnt + 1
            ' This is the same min and max test as the element rules, applied to each
            ' feature-level rule row.
            If Not IsDBNull(rs.Fields(colmin).Value) Then
                If rs.Fields(colmin).Value <> 0 Then GoTo srchrest2
                If Not IsDBNull(rs.Fields(colmax).Value) Then
                    If rs.Fields(colmax).Value <> 0 Then GoTo srchrest2
                End If

            End If
            If Not IsDBNull(rs.Fields(colmax).Value) Then
                If rs.Fields(colmax).Value <> 0 Then GoTo srchrest2
            End If

            GoTo nxtrule2
srchrest2:

            j = -1
            Do
                j += 1
                If CInt(DGV_Group.Columns.Item(j).name) = PID Then
                    DGV_Group.Columns.Item(j).visible = True

                    Exit Do
                End If
                If j = DGV_Group.Columns.Count - 1 Then Exit Do
            Loop
nxtrule2:
            If cnt = mycount Then Exit Do
            rs.MoveNext()
        Loop
        rs.Close()


        ' rs2 is only released here, since every path that reaches this point has already closed
        ' it.
        rs = Nothing
        rs2 = Nothing
        db.Close()
        db = Nothing


    End Sub

End Class
