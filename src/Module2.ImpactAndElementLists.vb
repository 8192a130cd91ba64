Imports VB = Microsoft.VisualBasic

Partial Module Module2


    'populates listbox with measures for teltafen
    Public Sub TeltaFen_impacts_list(ByVal lst As ListBox, ByVal searchterm As String)



        ' Fills lst with TeltaFen impacts whose name contains searchterm. It then selects the item
        ' for current_IID, or the first item if that is absent.
        Dim db As DAO.Database
        Dim dbEngine As DAO.DBEngine
        dbEngine = New DAO.DBEngine

        Dim t As Object
        Dim z As Object
        Dim f As Object

        Dim i As Object

        lst.Items.Clear()

        Dim sqltext As String
        db = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")

        ' Doubling single quotes keeps a quote in the search text inside the Jet string literal,
        ' e.g. farmer's becomes farmer''s.
        searchterm = Replace(searchterm, "'", "''")
        ' Jet uses * as the LIKE wildcard, so the term matches anywhere in the name.
        sqltext = "SELECT * from [TeltaFen Impacts] where [Impact name] like '*" & searchterm & "*'"

        Dim rs_impact As DAO.Recordset
        rs_impact = db.OpenRecordset(sqltext)

        If rs_impact.EOF = True Then
            rs_impact.Close()

        Else

            ' RecordCount on a DAO recordset counts only rows visited so far, so MoveLast is
            ' needed to get the full count i. MoveFirst then returns to the first row so the loop
            ' starts there.
            rs_impact.MoveLast()

            i = rs_impact.RecordCount

            rs_impact.MoveFirst()

            z = 0
            ' The body runs at least once. The EOF check above ensures i >= 1, and the loop stops
            ' after exactly i rows.
            Do
                z = z + 1

                lst.Items.Add(New ItemData(rs_impact.Fields("Impact name").Value, rs_impact.Fields("IID").Value))

                rs_impact.MoveNext()

            Loop Until z = i

            rs_impact.Close()


        End If

        rs_impact = Nothing

        f = Nothing
        db.Close()
        db = Nothing


        ' This runs after the database is closed because it reads only the list items. Items are
        ' walked from 0, and the one whose s equals current_IID is selected. If no item matches by
        ' the last one, item 0 is selected. The Count > 0 guard keeps item 0 valid.
        If lst.Items.Count > 0 Then

            'this ensures the last selected list item is highlighted or if not present, then defaults to the first item
            z = -1

            Do
                z = z + 1
                t = CType(lst.Items.Item(z), ItemData).s
                If t = current_IID Then
                    lst.SelectedIndex = z
                    Exit Do
                End If

                If z = lst.Items.Count - 1 Then
                    lst.SelectedIndex = 0
                    Exit Do
                End If
            Loop

        End If

    End Sub

    ''' <summary>
    ''' Lists impacts of type current_TID whose plain English text or name contains searchterm. A
    ''' row is shown only if it passes the level limit and has a row in Feature-Impact-All-Levels
    ''' for this TID. When restrict is True, is_impact_in_current_file must also accept it.
    ''' </summary>
    Public Sub impacts_list(ByVal lst As ListBox, ByVal searchterm As String, ByVal restrict As Boolean, icondetail_temp As Integer)

        Dim db As DAO.Database
        Dim dbEngine As DAO.DBEngine

        dbEngine = New DAO.DBEngine

        Dim i As Object
        Dim z As Object

        Dim s As Object
        Dim sqltext As String

        Dim sqltext2 As String
        Dim impact_selected As Object

        lst.Items.Clear()

        Dim tid_string As Object = ""

        ' Table and field names are built from this prefix, so current_TID must be 1, 2 or 3 for
        ' the query to name one of these tables.
        If current_TID = 1 Then tid_string = "ES"
        If current_TID = 2 Then tid_string = "BD"
        If current_TID = 3 Then tid_string = "MG"


        db = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")

        searchterm = Replace(searchterm, "'", "''")
        sqltext = "SELECT * from [" & tid_string & " List] where [" & tid_string & " plain english] like '*" & searchterm & "*' OR [" & tid_string & " name] like '*" & searchterm & "*'"

        Dim rs_impact As DAO.Recordset
        Dim rs_impact2 As DAO.Recordset
        rs_impact = db.OpenRecordset(sqltext)

        If rs_impact.EOF = True Then
            rs_impact.Close()

        Else

            rs_impact.MoveLast()

            i = rs_impact.RecordCount

            rs_impact.MoveFirst()


            z = 0
            Do
                ' z counts every row, shown or not, so the loop still ends after i rows. Rows
                ' above level icondetail_temp + 1 are skipped, as is level 5. For example,
                ' icondetail_temp = 2 allows levels 1 to 3.
                z = z + 1
                'restriction by level

                If rs_impact.Fields(tid_string & " Level").Value > icondetail_temp + 1 Then
                    'nop do nothing
                ElseIf rs_impact.Fields(tid_string & " Level").Value = 5 Then
                    'level 5 is not used
                Else

                    'if only impacts in use for current file are to be displayed, then check whether impact is in file
                    sqltext2 = "SELECT * from [Feature-Impact-All-Levels] where [TID] = " & current_TID & " and [IID] = " & rs_impact.Fields(tid_string & " ID").Value
                    ' Only whether a row exists matters here. The recordset is closed in both
                    ' branches before anything is added.
                    rs_impact2 = db.OpenRecordset(sqltext2)

                    If rs_impact2.EOF = True Then
                        'not in use therefore no need to check as not in file
                        rs_impact2.Close()
                    Else

                        rs_impact2.Close()

                        ' With restrict False, every row that passed the checks above is added.
                        If restrict = True Then
                            impact_selected = is_impact_in_current_file(current_TID, rs_impact.Fields(tid_string & " ID").Value)
                        Else
                            impact_selected = True
                        End If

                        If impact_selected = True Then
                            lst.Items.Add(New ItemData(rs_impact.Fields(tid_string & " plain english").Value, rs_impact.Fields(tid_string & " ID").Value))
                        End If


                    End If


                End If

                rs_impact.MoveNext()

            Loop Until z = i

            rs_impact.Close()

        End If

        rs_impact = Nothing

        rs_impact2 = Nothing
        db.Close()
        db = Nothing

        If lst.Items.Count > 0 Then

            'this ensures the last selected list item is highlighted or if not present, then defaults to the first item
            z = -1

            Do
                z = z + 1
                s = CType(lst.Items.Item(z), ItemData).s
                If s = current_IID Then
                    lst.SelectedIndex = z
                    Exit Do
                End If

                If z = lst.Items.Count - 1 Then
                    lst.SelectedIndex = 0
                    Exit Do
                End If

            Loop

        End If

    End Sub

    ''' <summary>
    ''' Works like impacts_list but has no level filter and no Feature-Impact-All-Levels check. Only
    ''' restrict narrows the rows.
    ''' </summary>
    Public Sub impacts_list_checklistbox(ByVal lst As CheckedListBox, ByVal searchterm As String, ByVal restrict As Boolean)

        Dim db As DAO.Database
        Dim dbEngine As DAO.DBEngine

        dbEngine = New DAO.DBEngine

        Dim i As Object

        Dim k As Object

        Dim j As Object


        Dim sqltext As String
        Dim impact_selected As Object

        lst.Items.Clear()

        Dim tid_string As Object = ""

        If current_TID = 1 Then tid_string = "ES"
        If current_TID = 2 Then tid_string = "BD"
        If current_TID = 3 Then tid_string = "MG"


        db = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")

        searchterm = Replace(searchterm, "'", "''")
        sqltext = "SELECT * from [" & tid_string & " List] where [" & tid_string & " plain english] like '*" & searchterm & "*' OR [" & tid_string & " name] like '*" & searchterm & "*'"


        Dim rs_impact As DAO.Recordset
        rs_impact = db.OpenRecordset(sqltext)

        If rs_impact.EOF = True Then
            rs_impact.Close()

        Else

            rs_impact.MoveLast()

            i = rs_impact.RecordCount

            rs_impact.MoveFirst()


            j = 0
            Do
                j = j + 1

                If restrict = True Then
                    impact_selected = is_impact_in_current_file(current_TID, rs_impact.Fields(tid_string & " ID").Value)
                Else
                    impact_selected = True
                End If

                If impact_selected = True Then
                    lst.Items.Add(New ItemData(rs_impact.Fields(tid_string & " plain english").Value, rs_impact.Fields(tid_string & " ID").Value))
                End If

                rs_impact.MoveNext()

            Loop Until j = i

            rs_impact.Close()

        End If

        rs_impact = Nothing

        db.Close()
        db = Nothing

        If lst.Items.Count > 0 Then

            'this ensures the last selected list item is highlighted or if not present, then defaults to the first item
            j = -1

            Do
                j = j + 1
                k = CType(lst.Items.Item(j), ItemData).s
                If k = current_IID Then
                    lst.SelectedIndex = j
                    Exit Do
                End If

                If j = lst.Items.Count - 1 Then
                    lst.SelectedIndex = 0
                    Exit Do
                End If

            Loop

        End If

    End Sub


    'populates listbox with list of SOLVAVO elements that are in the database for the particular member state 
    ' if MSID = 0 then the EAC wide list of elements is used

    Public Sub SOLVAVO_list(ByVal lst As System.Windows.Forms.ListBox, ByVal MSID As Integer, ByVal solvavo_year As Integer)

        Dim db As DAO.Database
        Dim dbEngine As DAO.DBEngine
        dbEngine = New DAO.DBEngine

        Dim i As Object
        Dim z As Object

        db = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")

        Dim sqltext As String

        ' MSID 0 reads the Elements table and shows its short names. Any other MSID reads only
        ' activated elements of that member state for solvavo_year, named through
        ' get_element_name(..., 2).
        If MSID = 0 Then
            sqltext = "SELECT * from [Elements]"
        Else
            sqltext = "SELECT * from [Element CW] where [Member State ID] = " & MSID & " and [Activated] = 'Y' and [SOLVAVO Year] = " & solvavo_year
        End If


        Dim rs As DAO.Recordset
        rs = db.OpenRecordset(sqltext)

        lst.Items.Clear()

        If rs.EOF = True Then
            'nothing opened
            rs.Close()
        Else

            rs.MoveLast()

            i = rs.RecordCount

            rs.MoveFirst()


            For z = 1 To i
                If MSID = 0 Then
                    lst.Items.Add(New ItemData(rs.Fields("Element name short").Value, rs.Fields("Element ID").Value))
                Else
                    lst.Items.Add(New ItemData(get_element_name(rs.Fields("Element ID").Value, 2), rs.Fields("Element ID").Value))
                End If

                rs.MoveNext()
            Next

            rs.Close()

        End If

        rs = Nothing
        db.Close()
        db = Nothing

        ' Unlike the impact lists, this always selects the first element and keeps no earlier
        ' choice.
        If lst.Items.Count > 0 Then lst.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Same query and filling as SOLVAVO_list, but for a ComboBox.
    ''' </summary>
    Public Sub SOLVAVO_list_combobox(ByVal lst As ComboBox, ByVal MSID As Integer, ByVal solvavo_year As Integer)

        Dim db As DAO.Database
        Dim dbEngine As DAO.DBEngine
        dbEngine = New DAO.DBEngine

        Dim i As Object
        Dim z As Object

        db = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")

        Dim sqltext As String

        If MSID = 0 Then
            sqltext = "SELECT * from [Elements]"
        Else
            sqltext = "SELECT * from [Element CW] where [Member State ID] = " & MSID & " and [Activated] = 'Y' and [SOLVAVO Year] = " & solvavo_year
        End If


        Dim rs As DAO.Recordset
        rs = db.OpenRecordset(sqltext)

        lst.Items.Clear()

        If rs.EOF = True Then
            'nothing opened
            rs.Close()
        Else

            rs.MoveLast()

            i = rs.RecordCount

            rs.MoveFirst()


            For z = 1 To i
                If MSID = 0 Then
                    lst.Items.Add(New ItemData(rs.Fields("Element name short").Value, rs.Fields("Element ID").Value))
                Else
                    lst.Items.Add(New ItemData(get_element_name(rs.Fields("Element ID").Value, 2), rs.Fields("Element ID").Value))
                End If

                rs.MoveNext()
            Next

            rs.Close()

        End If

        rs = Nothing
        db.Close()
        db = Nothing

        If lst.Items.Count > 0 Then lst.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Same query as SOLVAVO_list, written into a grid whose columns are rebuilt on every call. Hidden
    ''' column 0 holds the Element ID and column 1 the name. The Number column is left empty.
    ''' </summary>
    Public Sub SOLVAVO_list_grid(ByVal grd As DataGridView, ByVal MSID As Integer, solvavo_year As Integer)

        Dim db As DAO.Database
        Dim dbEngine As DAO.DBEngine
        dbEngine = New DAO.DBEngine

        Dim i As Object
        Dim z As Object

        Dim m As Object
        db = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")

        Dim sqltext As String

        If MSID = 0 Then
            sqltext = "SELECT * from [Elements]"
        Else
            sqltext = "SELECT * from [Element CW] where [Member State ID] = " & MSID & " and [Activated] = 'Y' and [SOLVAVO Year] = " & solvavo_year
        End If


        Dim rs As DAO.Recordset
        rs = db.OpenRecordset(sqltext)

        grd.Rows.Clear()
        grd.Columns.Clear()
        grd.Columns.Add("EID", "SOLVAVO ID")
        grd.Columns.Add("SOLVAVO Element", "SOLVAVO Element")
        grd.Columns.Add("Number", "Number")

        grd.Columns(0).Visible = False


        If rs.EOF = True Then
            'nothing opened
            rs.Close()
        Else

            rs.MoveLast()

            i = rs.RecordCount

            rs.MoveFirst()


            ' All i rows are created first so the second loop can address row m - 1 for record m;
            ' for example, record 1 goes to row 0.
            For z = 1 To i
                grd.Rows.Add()

            Next
            For m = 1 To i
                If MSID = 0 Then
                    grd.Rows(m - 1).Cells(0).Value = rs.Fields("Element ID").Value
                    grd.Rows(m - 1).Cells(1).Value = rs.Fields("Element name short").Value
                Else
                    grd.Rows(m - 1).Cells(0).Value = rs.Fields("Element ID").Value
                    grd.Rows(m - 1).Cells(1).Value = get_element_name(rs.Fields("Element ID").Value, 2)
                End If

                rs.MoveNext()
            Next

            ' Only the name column is sized to its contents.
            grd.AutoResizeColumn(1, DataGridViewAutoSizeColumnMode.AllCells)

            rs.Close()

        End If

        rs = Nothing
        db.Close()
        db = Nothing

    End Sub

    'populates listbox with list of SOLVAVO elements that are typically affected by a particular feature (used in the assiociation 
    ' of elements with impacts).  Uses information in feature-element database and shows by unit if featuremember state has been notified
    ' with more than one unit for a given element-feature combination then unit needs to be specified in element box so listbox includes
    ' unit info too. List also dependent on member state (and year).
    Public Sub SOLVAVO_Elements_from_feature(ByVal lst As ListBox, ByVal lst2 As ListBox, ByVal MSID As Integer, ByVal FID As Integer)

        Dim i As Object
        Dim r As Object
        Dim k As Object
        Dim m As Object
        Dim p As Integer


        lst.Items.Clear()
        lst2.Items.Clear()

        Dim db As DAO.Database
        Dim dbEngine As DAO.DBEngine
        dbEngine = New DAO.DBEngine

        db = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")

        Dim sqltext As String

        ' The year comes from current_SOLVAVO_year_ADMIN rather than a parameter, so it must be set
        ' before this call.
        sqltext = "SELECT * from [Element-Features] where MSID = " & MSID & " and [FID] = " & FID & " and [SOLVAVO Year] = " & current_SOLVAVO_year_ADMIN


        Dim rs_impact As DAO.Recordset
        rs_impact = db.OpenRecordset(sqltext)

        If rs_impact.EOF = True Then
            rs_impact.Close()

        Else

            rs_impact.MoveLast()

            i = rs_impact.RecordCount

            rs_impact.MoveFirst()

            ' Every matching row adds its element to lst, while lst2 receives each unit only once.
            For m = 1 To i
                lst.Items.Add(New ItemData(get_element_name(rs_impact.Fields("EID").Value, 2), rs_impact.Fields("EID").Value))

                ' The third argument 0 gives the value used as the unit key here. The Add below
                ' passes 2 to get the displayed text.
                r = get_SOLVAVO_Unit(rs_impact.Fields("EID").Value, MSID, 0, current_SOLVAVO_year_ADMIN) 'get_SOLVAVO_Unit Id for current Element ID only
                ' If r is already among the s values in lst2, the GoTo skips the Add but still
                ' reaches MoveNext, so the recordset keeps advancing.
                For p = 0 To lst2.Items.Count - 1
                    k = CType(lst2.Items.Item(p), ItemData).s

                    If k = r Then
                        GoTo finished_adding
                    End If

                Next

                lst2.Items.Add(New ItemData(get_SOLVAVO_Unit(rs_impact.Fields("EID").Value, MSID, 2, current_SOLVAVO_year_ADMIN), r)) 'get_SOLVAVO_Unit name for current Element ID only

finished_adding:

                rs_impact.MoveNext()
            Next

            rs_impact.Close()

        End If

        rs_impact = Nothing
        db.Close()
        db = Nothing

    End Sub

    'populates checklistbox with list of SOLVAVO impacts in accordance with the feature-impact database and the IDs within that database
    Public Sub impacts_checkboxlist(ByVal lst As System.Windows.Forms.CheckedListBox, ByVal tp As Integer, ByVal level As Integer)


        ' For each Feature-Impact row under top impact tp, this looks up the impact in the tp List
        ' table. It adds that impact's Section, Division, Group and Class IDs down to the given
        ' level, each ID only once, named by get_impact_name_central(..., tp, 3). For example,
        ' level 2 adds only Section and Division IDs.
        Dim i As Object
        Dim r As Object
        Dim k As Integer
        Dim m As Object
        Dim n As Object
        Dim p As Object

        lst.Items.Clear()

        Dim sqltext As String
        Dim sqltext2 As String

        Dim tp_string As Object = ""

        If tp = 1 Then tp_string = "ES"
        If tp = 2 Then tp_string = "BD"
        If tp = 3 Then tp_string = "MG"

        Dim db As DAO.Database
        Dim dbEngine As DAO.DBEngine
        dbEngine = New DAO.DBEngine

        db = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")

        Dim rs As DAO.Recordset
        Dim rs2 As DAO.Recordset


        sqltext = "SELECT * from [Feature-Impact] where [Top impact ID] = " & tp

        rs = db.OpenRecordset(sqltext)


        If Not rs.EOF Then rs.MoveLast()

        i = rs.RecordCount

        If Not rs.EOF Then rs.MoveFirst()

        For n = 1 To i
            sqltext2 = "SELECT * from [" & tp_string & " List] where [" & tp_string & " ID] = " & rs.Fields("Impact ID").Value

            rs2 = db.OpenRecordset(sqltext2)

            p = 0

            ' The loop ends only when p equals level, so level must be 1 to 4 for m to name one of
            ' the four columns below.
            Do
                p = p + 1
                m = ""

                If p = 1 Then m = " Section ID"
                If p = 2 Then m = " Division ID"
                If p = 3 Then m = " Group ID"
                If p = 4 Then m = " Class ID"

                ' A null ancestor column adds nothing, but the level test below is still reached.
                If IsDBNull(rs2.Fields(tp_string & m).Value) Then
                Else

                    For k = 0 To lst.Items.Count - 1
                        r = CType(lst.Items.Item(k), ItemData).s
                        If rs2.Fields(tp_string & m).Value = r Then
                            GoTo already_added
                        End If

                    Next

                    lst.Items.Add(New ItemData(get_impact_name_central(rs2.Fields(tp_string & m).Value, tp, 3), rs2.Fields(tp_string & m).Value))

                End If

' Both the duplicate skip and the normal path arrive here, so the level test always runs.
already_added:

                If p = level Then Exit Do

            Loop

            rs2.Close()

            rs.MoveNext()

        Next

        rs.Close()

        rs = Nothing
        db.Close()
        db = Nothing

        ' This always selects the first item and keeps no earlier choice.
        If lst.Items.Count > 0 Then lst.SelectedIndex = 0

    End Sub

End Module
