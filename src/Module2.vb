' Fills Windows Forms lists, combo boxes and a grid with rows read through DAO from the Access
' databases at nuts3db and efadb, apart from the fixed batch-option list and the selection helper.
' Each loader opens its own database, runs one SELECT, adds ItemData entries that pair display
' text with a numeric ID, then closes the recordset and database. Rows are counted by MoveLast and
' RecordCount, and the cursor goes back to MoveFirst before stepping exactly that many times,
' because a DAO recordset's count is only complete once the last row has been visited. Several
' loaders then select an entry by comparing a caller-supplied ID with each item's s value
' converted by CInt.
Partial Module Module2

    Public Sub geodatalist_toolstripcombobox(ByVal lst As ToolStripComboBox, ByVal GeoID As Integer)
        Dim DB As DAO.Database
        Dim DBqry As String
        Dim dbs As DAO.DBEngine
        Dim StringValue
        dbs = New DAO.DBEngine
        Dim RS As DAO.Recordset
        Dim counter
        ' The database is opened neither exclusive nor read-only, with the connect string
        ' supplying the password, and it is closed again before the sub returns.
        DB = dbs.OpenDatabase(nuts3db, False, False, "MS Access;PWD=<database-password>")
        DBqry = "SELECT * from [02 GeoData list]"
        RS = DB.OpenRecordset(DBqry)
        Dim looper
        lst.Items.Clear()
        ' The "All" entry with ID 0 goes in first, so the list holds at least one item even when
        ' the table is empty, and a GeoID of 0 selects it.
        lst.Items.Add(New ItemData("All", 0))
        If RS.EOF Then

        Else
            ' MoveLast comes before RecordCount because the count is only complete once the last
            ' row has been reached. MoveFirst then rewinds so the loop runs once per row.
            RS.MoveLast()
            counter = RS.RecordCount()
            RS.MoveFirst()

            For looper = 1 To counter
                lst.Items.Add(New ItemData(RS.Fields("GD name").Value, CLng(RS.Fields("GeoDataID").Value)))
                RS.MoveNext()
            Next looper
        End If
        RS.Close()
        RS = Nothing
        DB.Close()
        DB = Nothing
        If lst.Items.Count > 0 Then
            If GeoID = 0 Then
                lst.SelectedIndex = 0
                Exit Sub
            End If
            Dim X As Integer
            ' This is a linear scan for the first item whose converted s equals GeoID. For
            ' example, GeoID 7 stored as the third data row sits at index 3, after "All". If no
            ' item matches, the sub exits without setting a selection.
            For X = 0 To lst.Items.Count - 1
                StringValue = CInt(CType(lst.Items(X), ItemData).s)
                If StringValue = GeoID Then
                    lst.SelectedIndex = X
                    Exit Sub
                End If
            Next X
        End If
    End Sub

    Public Sub nuts3_search_listbox(ByVal lst As ListBox, st As String)
        'simply find all the EU-27 NUTS3 with a search string somewhere in there
        Dim DB As DAO.Database
        lst.Items.Clear()
        Dim DBqry As String
        Dim dbs As DAO.DBEngine
        dbs = New DAO.DBEngine
        DB = dbs.OpenDatabase(nuts3db, False, False, "MS Access;PWD=<database-password>")
        ' Doubling single quotes keeps the SQL literal closed. For example, st "d'A" becomes
        ' "d''A".
        Dim sq As String = Replace(st, "'", "''")
        ' Access LIKE uses * as its wildcard, so the text may appear anywhere in either the region
        ' name or its code. Only rows flagged EU-27 = 'Y' are returned.
        DBqry = "SELECT * from [01 NUTS3] where [EU-27] = 'Y' and ([NAME] like '*" & sq & "*' or [NUTS3_Code] like '*" & sq & "*')"
        Dim RS As DAO.Recordset
        Dim recordcounter, counter
        RS = DB.OpenRecordset(DBqry)
        If RS.EOF Then
        Else
            RS.MoveLast()
            counter = RS.RecordCount()
            RS.MoveFirst()
            recordcounter = 0
            ' The loop tests the counter before MoveNext, so the cursor is never moved past the
            ' last row.
            Do
                recordcounter += 1
                ' The display text is "code: name", and NUTS3_ID is kept as the item's ID.
                lst.Items.Add(New ItemData(RS.Fields("NUTS3_Code").Value & ": " & RS.Fields("NAME").Value, CLng(RS.Fields("NUTS3_ID").Value)))
                If recordcounter = counter Then Exit Do
                RS.MoveNext()
            Loop
        End If
        RS.Close()
        RS = Nothing
        DB.Close()
        DB = Nothing
    End Sub

    Public Sub nuts3_list_listbox(ByVal lst As ListBox, MSID As Integer)
        Dim DB As DAO.Database
        lst.Items.Clear()
        Dim DBqry As String
        Dim dbs As DAO.DBEngine
        dbs = New DAO.DBEngine
        DB = dbs.OpenDatabase(nuts3db, False, False, "MS Access;PWD=<database-password>")
        Dim msname = ""
        ' An MSID of 0 lists every EU-27 region. Any other value filters on the NUTS0 code that
        ' get_MS_name returns for MSID with argument 2.
        If MSID = 0 Then
            DBqry = "SELECT * from [01 NUTS3] where [EU-27] = 'Y'"
        Else
            msname = get_MS_name(MSID, 2)
            ' The query returns every region of that country code, so the UK and BE cases below
            ' narrow the rows further by prefix.
            DBqry = "SELECT * from [01 NUTS3] where [NUTS0] = '" & msname & "'"
        End If
        Dim RS As DAO.Recordset
        Dim recordcounter, counter
        RS = DB.OpenRecordset(DBqry)
        If Not RS.EOF Then
        RS.MoveLast()
        counter = RS.RecordCount()
        RS.MoveFirst()
        recordcounter = 0
        Do
            Dim nxt
            recordcounter += 1
            ' The filter looks at the first three characters of NUTS3_Code, and a rejected row
            ' jumps to skipitall without being added.
            If MSID <> 0 Then
                nxt = RS.Fields("NUTS3_Code").Value
                If msname = "UK" Then
                    ' MSID 30 keeps only UKN codes, 31 only UKM and 32 only UKL. Any other UK id
                    ' keeps everything except those three prefixes. For example, "UKM61" is kept
                    ' for MSID 31 but skipped for MSID 30.
                    If MSID = 30 Then
                        If nxt.substring(0, 3) <> "UKN" Then GoTo skipitall
                    ElseIf MSID = 31 Then
                        If nxt.substring(0, 3) <> "UKM" Then GoTo skipitall
                    ElseIf MSID = 32 Then
                        If nxt.substring(0, 3) <> "UKL" Then GoTo skipitall
                    Else
                        'UKN-UKM-UKL
                        If nxt.substring(0, 3) = "UKN" Then GoTo skipitall
                        If nxt.substring(0, 3) = "UKM" Then GoTo skipitall
                        If nxt.substring(0, 3) = "UKL" Then GoTo skipitall
                    End If
                ElseIf msname = "BE" Then
                    ' MSID 2 keeps only BE2 codes, and any other id resolving to BE keeps every
                    ' code except BE2.
                    If MSID = 2 Then
                        If nxt.substring(0, 3) <> "BE2" Then GoTo skipitall
                    Else
                        If nxt.substring(0, 3) = "BE2" Then GoTo skipitall
                    End If
                End If
            End If
            ' Unlike the search list, only the code is shown here, not the name.
            lst.Items.Add(New ItemData(RS.Fields("NUTS3_Code").Value, CLng(RS.Fields("NUTS3_ID").Value)))
' The label sits before the end test, so skipped rows still count toward counter and the cursor
' still advances.
skipitall:
            If recordcounter = counter Then Exit Do
            RS.MoveNext()
        Loop
        End If
        RS.Close()
        RS = Nothing
        DB.Close()
        DB = Nothing
    End Sub

    Public Sub batch_process_options_toolstripcombo(ByVal lst As ToolStripComboBox)
        lst.Items.Clear()
        ' Items are added in ID order, so each entry's index equals its ID.
        lst.Items.Add(New ItemData("Stage I only (xlsx to solvavo)", 0))
        lst.Items.Add(New ItemData("Stages I & II (xlsx to solvavo + solvavo impact)", 1))
        lst.Items.Add(New ItemData("Stage II only (solvavo impact)", 2))
        lst.Items.Add(New ItemData("Stages II & III (solvavo impact + data export)", 3))
        lst.Items.Add(New ItemData("Stage III only (data export)", 4))
        lst.Items.Add(New ItemData("Stages I, II & III", 5))
        ' GetSetting reads the saved option under the product name, defaulting to 0. The value is
        ' used directly as an index, so it must lie within 0 to 5.
        Dim bo = GetSetting(Application.ProductName, "Settings", "batch_option", 0)
        lst.SelectedIndex = bo
    End Sub

    Public Sub listbox_select_by_ID(ByVal lst As ListBox, lstID2 As Integer)
        ' This guard is needed because the loop reads item 0 before it checks for the end of the
        ' list.
        If lst.Items.Count = 0 Then Exit Sub
        Dim X, lid
        X = -1
        ' The loop stops at the first item whose converted s equals lstID2. When nothing matches,
        ' the current selection is left as it was.
        Do
            X += 1
            lid = CInt(CType(lst.Items(CInt(X)), ItemData).s)
            If lid = lstID2 Then
                lst.SelectedIndex = X
                Exit Do
            End If
            If X = lst.Items.Count - 1 Then Exit Do
        Loop
    End Sub

    Public Sub biblio_list(ByVal lst As ListBox, ByVal st As String)
        Dim DB As DAO.Database
        Dim DBqry As String
        Dim dbs As DAO.DBEngine
        dbs = New DAO.DBEngine
        DB = dbs.OpenDatabase(efadb, False, False, "MS Access;PWD=<database-password>")
        ' Rows match when the text appears anywhere in the main author field, with single quotes
        ' doubled as in the search above.
        DBqry = "SELECT * from [Biblio] where [Main author] like '*" & Replace(st, "'", "''") & "*'"
        Dim RS As DAO.Recordset
        Dim recordcounter, counter
        RS = DB.OpenRecordset(DBqry)
        lst.Items.Clear()
        If RS.EOF Then
            RS.Close()
        Else
            RS.MoveLast()
            counter = RS.RecordCount()
            RS.MoveFirst()
            For recordcounter = 1 To counter
                ' The display text is get_biblio_details code 2, then code 3 followed directly by
                ' code 5 in parentheses. Each row makes three separate lookups.
                lst.Items.Add(New ItemData(get_biblio_details(RS.Fields("RID").Value, 2) & " (" & get_biblio_details(RS.Fields("RID").Value, 3) & get_biblio_details(RS.Fields("RID").Value, 5) & ")", CLng(RS.Fields("RID").Value)))
                RS.MoveNext()
            Next
            RS.Close()
        End If
        RS = Nothing
        DB.Close()
        DB = Nothing
    End Sub

    Public Sub biblio_for_feature(ByVal lst As ListBox, FID As Integer, tp As Integer)
        Dim DB As DAO.Database
        Dim DBqry As String
        Dim dbs As DAO.DBEngine
        dbs = New DAO.DBEngine
        DB = dbs.OpenDatabase(efadb, False, False, "MS Access;PWD=<database-password>")
        ' Each matching row in this link table supplies one RID for the feature.
        DBqry = "SELECT * from [Feature-Biblio] where [FID] = " & FID 'link file
        Dim RS As DAO.Recordset
        Dim recordcounter, counter
        RS = DB.OpenRecordset(DBqry)
        ' With tp = 1 the list is cleared. Any other tp appends, so references from several
        ' features can be gathered into one list.
        If tp = 1 Then lst.Items.Clear()
        If RS.EOF Then
            RS.Close()
        Else
            RS.MoveLast()
            counter = RS.RecordCount()
            RS.MoveFirst()
            For recordcounter = 1 To counter
                ' Before adding a row, the list is scanned and the row is skipped if an entry with
                ' the same RID is already there. This also drops repeats within a single call.
                If lst.Items.Count > 0 Then
                    Dim y
                    y = -1
                    Do
                        y += 1
                        Dim z = CType(lst.Items(y), ItemData).s
                        If z = RS.Fields("RID").Value Then GoTo nextrecord
                        If y = lst.Items.Count - 1 Then
                            Exit Do
                        End If
                    Loop
                End If
                Dim res, ar
                ar = ""
                res = get_biblio_details(RS.Fields("RID").Value, 4)
                If Not IsNothing(res) And Not IsDBNull(res) Then
                    ' x is the number of commas in res. For example, "b, c, d" gives x = 2, so the
                    ' code-2 text is joined to it with ", ". Values "b" or "b, c" give x of 0 or 1
                    ' and use " & ".
                    Dim x = res.Split(",").Length - 1
                    If x > 1 Then
                        ar = ar & get_biblio_details(RS.Fields("RID").Value, 2) & ", " & res
                    Else
                        ar = ar & get_biblio_details(RS.Fields("RID").Value, 2) & " & " & res
                    End If
                Else
                    ' When code 4 returns nothing or a database null, only the code-2 text is
                    ' used.
                    ar = ar & get_biblio_details(RS.Fields("RID").Value, 2)
                End If
                ar = ar & " (" & get_biblio_details(RS.Fields("RID").Value, 3) & ")"
                lst.Items.Add(New ItemData(ar, CLng(RS.Fields("RID").Value)))
' The label comes before MoveNext, so a skipped duplicate still advances the cursor.
nextrecord:
                RS.MoveNext()
            Next
            RS.Close()
        End If
        RS = Nothing
        DB.Close()
        DB = Nothing
    End Sub

    ''' <summary>
    ''' This is identical to the ComboBox and ListBox versions below, except for the control type.
    ''' </summary>
    Public Sub SOLVAVO_years_list_toolstripcombo(ByVal lst As ToolStripComboBox, ByVal CY As Integer)
        Dim DB As DAO.Database
        Dim DBqry As String
        Dim dbs As DAO.DBEngine
        dbs = New DAO.DBEngine
        DB = dbs.OpenDatabase(efadb, False, False, "MS Access;PWD=<database-password>")
        DBqry = "SELECT * from [SOLVAVO Years]"
        Dim RS As DAO.Recordset
        Dim recordcounter, counter
        RS = DB.OpenRecordset(DBqry)
        lst.Items.Clear()
        If RS.EOF Then
            RS.Close()
        Else
            RS.MoveLast()
            counter = RS.RecordCount()
            RS.MoveFirst()

            For recordcounter = 1 To counter
                ' The year serves as both the display text and the ID.
                lst.Items.Add(New ItemData(RS.Fields("SOLVAVO Year").Value, CLng(RS.Fields("SOLVAVO Year").Value)))
                RS.MoveNext()
            Next
            RS.Close()
            If lst.Items.Count > 0 Then
                ' A CY of 0 selects the first year. Otherwise the matching year is selected, and
                ' when none matches, nothing is selected.
                If CY = 0 Then
                    lst.SelectedIndex = 0
                    GoTo fin
                End If
                Dim StringValue As Object, X As Integer
                For X = 0 To lst.Items.Count - 1
                    StringValue = CInt(CType(lst.Items(X), ItemData).s)
                    If StringValue = CY Then
                        lst.SelectedIndex = X
                        GoTo fin
                    End If
                Next X
            End If
        End If
' The recordset has already been closed in both branches, so the label only releases it and closes
' the database.
fin:    RS = Nothing
        DB.Close()
        DB = Nothing
    End Sub

    ''' <summary>
    ''' This works the same way as the ToolStripComboBox version, but fills a ComboBox.
    ''' </summary>
    Public Sub SOLVAVO_years_list_combo(ByVal lst As ComboBox, ByVal CY As Integer)
        Dim DB As DAO.Database
        Dim DBqry As String
        Dim dbs As DAO.DBEngine
        dbs = New DAO.DBEngine
        DB = dbs.OpenDatabase(efadb, False, False, "MS Access;PWD=<database-password>")
        DBqry = "SELECT * from [SOLVAVO Years]"
        Dim RS As DAO.Recordset
        Dim recordcounter, counter
        RS = DB.OpenRecordset(DBqry)
        lst.Items.Clear()
        If RS.EOF Then
            RS.Close()
        Else
            RS.MoveLast()
            counter = RS.RecordCount()
            RS.MoveFirst()

            For recordcounter = 1 To counter
                lst.Items.Add(New ItemData(RS.Fields("SOLVAVO Year").Value, CLng(RS.Fields("SOLVAVO Year").Value)))
                RS.MoveNext()
            Next
            RS.Close()
            If lst.Items.Count > 0 Then
                If CY = 0 Then
                    lst.SelectedIndex = 0
                    GoTo fin
                End If
                Dim StringValue As Object, X As Integer
                For X = 0 To lst.Items.Count - 1
                    StringValue = CInt(CType(lst.Items(X), ItemData).s)
                    If StringValue = CY Then
                        lst.SelectedIndex = X
                        GoTo fin
                    End If
                Next X
            End If
        End If
fin:    RS = Nothing
        DB.Close()
        DB = Nothing
    End Sub

    ''' <summary>
    ''' This works the same way as the ToolStripComboBox version, but fills a ListBox.
    ''' </summary>
    Public Sub SOLVAVO_years_list_listbox(ByVal lst As ListBox, ByVal CY As Integer)
        Dim DB As DAO.Database
        Dim DBqry As String
        Dim dbs As DAO.DBEngine
        dbs = New DAO.DBEngine
        DB = dbs.OpenDatabase(efadb, False, False, "MS Access;PWD=<database-password>")
        DBqry = "SELECT * from [SOLVAVO Years]"
        Dim RS As DAO.Recordset
        Dim recordcounter, counter
        RS = DB.OpenRecordset(DBqry)
        lst.Items.Clear()
        If RS.EOF Then
            RS.Close()
        Else
            RS.MoveLast()
            counter = RS.RecordCount()
            RS.MoveFirst()

            For recordcounter = 1 To counter
                lst.Items.Add(New ItemData(RS.Fields("SOLVAVO Year").Value, CLng(RS.Fields("SOLVAVO Year").Value)))
                RS.MoveNext()
            Next
            RS.Close()
            If lst.Items.Count > 0 Then
                If CY = 0 Then
                    lst.SelectedIndex = 0
                    GoTo fin
                End If
                Dim StringValue As Object, X As Integer
                For X = 0 To lst.Items.Count - 1
                    StringValue = CInt(CType(lst.Items(X), ItemData).s)
                    If StringValue = CY Then
                        lst.SelectedIndex = X
                        GoTo fin
                    End If
                Next X
            End If
        End If
fin:    RS = Nothing
        DB.Close()
        DB = Nothing
    End Sub

    Public Sub parameter_list_grid(ByVal dgv As DataGridView)
        dgv.Rows.Clear()
        dgv.Columns.Clear()
        ' Columns are rebuilt on each call so that the cell lookups by name below can find them.
        dgv.Columns.Add("PID", "PID")
        dgv.Columns.Add("Parameter", "Parameter")
        dgv.Columns.Add("Order", "Order")
        Dim DB As DAO.Database
        Dim DBqry As String
        Dim dbs As DAO.DBEngine
        dbs = New DAO.DBEngine
        DB = dbs.OpenDatabase(efadb, False, False, "MS Access;PWD=<database-password>")
        DBqry = "SELECT * from [Parameters]"
        Dim RS As DAO.Recordset
        Dim recordcounter, counter
        RS = DB.OpenRecordset(DBqry)
        If RS.EOF Then
            RS.Close()
        Else
            ' The first query only counts the rows. The loop then re-queries once for each Order
            ' value from 1 to that count, so grid rows appear sorted by Order. This requires every
            ' Order from 1 to N to exist, and only the first row matching each value is read. For
            ' example, three rows with Order 1, 2 and 3 produce three queries.
            RS.MoveLast()
            counter = RS.RecordCount()
            RS.MoveFirst()
            RS.Close()
            recordcounter = 0
            Do
                recordcounter += 1
                DBqry = "SELECT * from [Parameters] where [Order] = " & recordcounter
                RS = DB.OpenRecordset(DBqry)
                dgv.Rows.Add()
                Dim x = dgv.Rows.Count - 1
                dgv.Rows.Item(x).Cells("PID").Value = RS.Fields("Parameter ID").Value
                dgv.Rows.Item(x).Cells("Parameter").Value = RS.Fields("Parameter name").Value
                dgv.Rows.Item(x).Cells("Order").Value = RS.Fields("Order").Value
                RS.Close()
                If recordcounter = counter Then Exit Do
            Loop
        End If
        RS = Nothing
        DB.Close()
        DB = Nothing
        ' Sizing runs after filling so that column widths fit the loaded cell contents.
        dgv.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
    End Sub

End Module
