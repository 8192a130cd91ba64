''' <summary>
''' Fills DataGridView controls with report tables read through DAO from the farm database named by
''' current_fmdb and, for some reports, from the reference database named by efadb. Routines that
''' read data open their own connection and close it before returning. Most walk a recordset with a
''' counted loop: MoveLast, take RecordCount, MoveFirst, then stop when the counter reaches the
''' count. The impact reports share one scoring rule: a stored negative or positive sum divided by
''' an area, grouped under impact categories 1 to 3. ListBox arguments are scratch lists of ItemData
''' entries whose s field carries an ID, and Export_ranking relies on its two helper routines
''' running in a fixed order.
''' </summary>
Module Export
    ''' <summary>
    ''' Builds a side-by-side table with one Negative and one Positive column per assessment in
    ''' asslst. Under each of the three impact categories it adds one row per impact found in any of
    ''' those assessments. Every score is divided by one shared area, the largest of the
    ''' assessments' sizes, so all columns are on one scale. asslst must hold at least one item,
    ''' because each loop reads item 0 before it tests the count.
    ''' </summary>
    Public Sub Export_compare_impacts_assessment(ByVal EGrid As DataGridView, ByVal title As String, ByVal hyperlink As Boolean, ByVal lst As ListBox, ByVal asslst As ListBox)
        'input: empty grid, title, true if with hyperlinks, lst for saving data, list of assessments to compare
        Dim sql As String
        Dim impact_dt As Object
        Dim impact_cat As Object
        Dim feature_impact As Object
        Dim feature_impact_name As Object
        Dim impact_id As Object
        Dim list_impact As Object
        Dim impact_name As Object
        Dim total_size As Object
        Dim direct_size As Object
        Dim direct_size_p As Object
        Dim sum_impactneg As Object
        Dim sum_impactpos As Object
        Dim a As Object
        Dim c As Object
        Dim q As Object
        Dim nr As Object
        Dim nr2 As Object
        Dim ro_s As Object

        Dim DBEngine As DAO.DBEngine
        Dim DB As DAO.Database
        Dim rs As DAO.Recordset

        ' These start at zero, so the first assessment's size is compared with 0 in the search for
        ' the largest area; if every size is 0 or less, total_size stays at 0.
        direct_size = 0
        total_size = 0
        feature_impact = 0
        EGrid.Rows.Clear()
        EGrid.Columns.Clear()
        EGrid.Columns.Add("Impact", "Impact")

        'largest assessment area
        a = -1
        ' Keeps the largest size returned by get_unweighted_size_group with type 4. For sizes 800,
        ' 1500 and 1200 it ends at 1500. That one value is the denominator for every cell, so a
        ' smaller assessment's scores are measured against the largest area, not its own.
        Do
            a += 1
            feature_impact = CType(asslst.Items(a), ItemData).s 'assid
            direct_size = get_unweighted_size_group(feature_impact, 4)
            If direct_size > total_size Then
                total_size = direct_size
            End If
            If a = asslst.Items.Count - 1 Then Exit Do
        Loop

        'table titles
        a = -1
        ' Column keys are the assessment ID plus a suffix, for example 7-Negative and 7-Positive,
        ' while headers use the display name. The score cells are found by these keys further
        ' down, so the ID used there must match the one used here.
        Do
            a += 1
            feature_impact_name = asslst.Items(a).ToString
            feature_impact = CType(asslst.Items(a), ItemData).s
            EGrid.Columns.Add(feature_impact & "-Negative", feature_impact_name & " (Negative)")
            EGrid.Columns.Add(feature_impact & "-Positive", feature_impact_name & " (Positive)")
            If a = asslst.Items.Count - 1 Then Exit Do
        Loop

        'output data
        DBEngine = New DAO.DBEngine
        DB = DBEngine.OpenDatabase(current_fmdb)

        ' The category loop runs for 1, 2 and 3. Each pass writes a heading row, collects the
        ' impacts of that category across all assessments, then writes one row per impact.
        impact_cat = 0
        Do
            impact_cat += 1
            'output data
            EGrid.Rows.Add()
            ro_s = EGrid.Rows.Count - 1 'row number
            If impact_cat = 1 Then EGrid.Rows.Item(ro_s).Cells.Item("Impact").Value = "Ecosystem Services"
            If impact_cat = 2 Then EGrid.Rows.Item(ro_s).Cells.Item("Impact").Value = "Biodiversity"
            If impact_cat = 3 Then EGrid.Rows.Item(ro_s).Cells.Item("Impact").Value = "Management"

            'impact_cats
            lst.Items.Clear()
            a = -1
            Do
                a += 1
                feature_impact = CType(asslst.Items(a), ItemData).s 'assid
                'impact
                sql = "SELECT * from [Impact (aggregated) Group] where [AID] = " & feature_impact & " and [TID] = " & impact_cat & " and [Level] <= " & IconDetail + 1 & " and [Level] <> 0"
                rs = DB.OpenRecordset(sql)
                If Not rs.EOF Then
                    rs.MoveLast() 'this step is needed otherwise recordcount does not work
                    nr = rs.RecordCount
                    rs.MoveFirst()
                    nr2 = 0
                    Do
                        nr2 += 1
                        If rs.Fields("Level").Value = 0 Then GoTo 118
                        impact_dt = rs.Fields("TID").Value
                        impact_id = rs.Fields("IID").Value

                        ' An impact already in lst is skipped by a linear search on its ID, so an
                        ' impact reported by several assessments still gets a single row. The
                        ' empty branch exists because the search reads item 0 and cannot run on an
                        ' empty list.
                        If lst.Items.Count = 0 Then
                        Else
                            q = -1
                            Do
                                q += 1
                                list_impact = CType(lst.Items(q), ItemData).s
                                If impact_id = list_impact Then
                                    GoTo 118
                                End If
                                If q = lst.Items.Count - 1 Then
                                    Exit Do
                                End If
                            Loop
                        End If
                        ' The entry pairs a name from get_impact_name_central in form 2 with the
                        ' impact ID. Only the ID is read back later, and the row label is fetched
                        ' again in form 3.
                        lst.Items.Add(New ItemData(get_impact_name_central(impact_id, impact_dt, 2), impact_id))
118:
                        If nr2 = nr Then Exit Do
                        rs.MoveNext()
                    Loop
                End If
                rs.Close()

                If a = asslst.Items.Count - 1 Then Exit Do
            Loop

            ' If no assessment has an impact in this category, a single None row follows the
            ' heading and no score cells are written for it.
            If lst.Items.Count = 0 Then
                'output data
                EGrid.Rows.Add()
                ro_s = EGrid.Rows.Count - 1 'row number
                EGrid.Rows.Item(ro_s).Cells.Item("Impact").Value = "None"
            Else
                a = -1
                Do
                    a += 1
                    impact_id = CType(lst.Items(a), ItemData).s
                    impact_name = get_impact_name_central(impact_id, impact_cat, 3)
                    'got name, now output data
                    impact_name = Replace(impact_name, "&", "and")
                    'output data
                    EGrid.Rows.Add()
                    ro_s = EGrid.Rows.Count - 1 'row number
                    EGrid.Rows.Item(ro_s).Cells.Item("Impact").Value = impact_name
                    'get assessment data
                    c = -1
                    ' Each assessment is queried for this one impact, and its cells are found by
                    ' the assessment-ID keys built when the columns were added.
                    Do
                        c += 1
                        'next get assessment impact data
                        feature_impact = CType(asslst.Items(c), ItemData).s 'assid
                        ' The extra IID condition narrows the result to this impact's row for this
                        ' assessment, if there is one.
                        sql = "SELECT * from [Impact (aggregated) Group] where [AID] = " & feature_impact & " and [TID] = " & impact_cat & " and [Level] <= " & IconDetail + 1 & " and [IID] = " & impact_id & " and [Level] <> 0"
                        rs = DB.OpenRecordset(sql)
                        ' A missing row means the assessment lacks this impact, so both scores
                        ' come out as 0 rather than blank.
                        If rs.EOF Then
                            'term is a split NA term
                            impact_dt = impact_cat
                            sum_impactneg = 0
                            sum_impactpos = 0
                            direct_size_p = total_size * 100
                            rs.Close()
                        Else
                            impact_dt = rs.Fields("TID").Value
                            ' A row from another category leaves both cells for this assessment
                            ' empty. The recordset is closed before the jump so it is not left
                            ' open.
                            If impact_cat <> impact_dt Then rs.Close() : GoTo 101
                            impact_id = rs.Fields("IID").Value
                            direct_size_p = total_size * 100
                            sum_impactneg = rs.Fields("Sneg").Value
                            sum_impactpos = rs.Fields("Spos").Value
                            rs.Close()
                        End If
                        ' The score is Sneg / (total_size * 100) * 100, which equals Sneg /
                        ' total_size, rounded to one decimal. With Sneg 1234 and total_size 1000
                        ' this is 1234 / 100000 * 100 = 1.234, shown as 1.2. The positive column
                        ' uses Spos the same way.
                        EGrid.Rows.Item(ro_s).Cells.Item(feature_impact & "-Negative").Value = Math.Round(sum_impactneg / direct_size_p * 100, 1)
                        EGrid.Rows.Item(ro_s).Cells.Item(feature_impact & "-Positive").Value = Math.Round(sum_impactpos / direct_size_p * 100, 1)
101:
                        If c = asslst.Items.Count - 1 Then Exit Do
                    Loop
                    If a = lst.Items.Count - 1 Then Exit Do
                Loop
            End If

            If impact_cat = 3 Then Exit Do
        Loop

        ' Every recordset was closed inside the loops, so only the references and the database
        ' remain to release here.
        rs = Nothing
        DB.Close()
        DB = Nothing

    End Sub
    ''' <summary>
    ''' Clears EGrid and copies five columns row by row from LIDGrid: feature name, type, size,
    ''' impact and impact per hectare. impact_unit is used in the two impact headers. LIDGrid must
    ''' have at least one row and columns with these five names.
    ''' </summary>
    Public Sub Export_TeltaFen_impact_LID(ByVal EGrid As DataGridView, ByVal LIDGrid As DataGridView, ByVal impact_unit As String)
        EGrid.Rows.Clear()
        EGrid.Columns.Clear()
        EGrid.Columns.Add("LIDName", "Feature")
        EGrid.Columns.Add("Ftype", "Type of SNH")
        EGrid.Columns.Add("USize", "Size")
        EGrid.Columns.Add("Impact", impact_unit)
        EGrid.Columns.Add("Impactha", impact_unit & "/ha")
        Dim b As Object
        Dim a As Object = -1
        ' Row a of EGrid is added just before it is filled, so both grids share row indexes. The
        ' loop stops after LIDGrid's last row.
        Do
            a += 1
            EGrid.Rows.Add()
            Dim ro_s As Object = EGrid.Rows.Count - 1
            b = -1
            Do
                b += 1
                EGrid.Rows.Item(a).Cells.Item("LIDName").Value = LIDGrid.Rows.Item(a).Cells.Item("LIDName").Value
                EGrid.Rows.Item(a).Cells.Item("Ftype").Value = LIDGrid.Rows.Item(a).Cells.Item("Ftype").Value
                EGrid.Rows.Item(a).Cells.Item("USize").Value = LIDGrid.Rows.Item(a).Cells.Item("USize").Value
                EGrid.Rows.Item(a).Cells.Item("Impact").Value = LIDGrid.Rows.Item(a).Cells.Item("Impact").Value
                EGrid.Rows.Item(a).Cells.Item("Impactha").Value = LIDGrid.Rows.Item(a).Cells.Item("Impactha").Value
                If b = LIDGrid.Columns.Count - 1 Then Exit Do
            Loop
            If a = LIDGrid.Rows.Count - 1 Then Exit Do
        Loop
    End Sub
    ''' <summary>
    ''' Fills EGrid with summed ecosystem-service impacts for the selected land and, for groups, a
    ''' habitat diversity index. DB is the farm file; DB2 holds the reference tables (TeltaFen
    ''' Impacts, SNHs, Feature-SNH).
    ''' </summary>
    Public Sub Export_TeltaFen_overview(ByVal EGrid As DataGridView, ByVal GIDorLID As Integer, ByVal tp2 As Integer)
        'set up connection
        Dim DBEngine As DAO.DBEngine
        Dim DB As DAO.Database
        Dim DB2 As DAO.Database
        DBEngine = New DAO.DBEngine
        ' Both connections come from one engine. DB2 is the reference database, opened with a
        ' connect string, and DB is the current farm file.
        DB2 = DBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD")
        DB = DBEngine.OpenDatabase(current_fmdb)

        Dim sql As String = ""
        ' tp2 1 selects one land record by Land ID. tp2 2 selects a group, where GIDorLID 0 means
        ' all land.
        If tp2 = 1 Then
            sql = "SELECT * from [Land] where [Land ID] = " & GIDorLID
        ElseIf tp2 = 2 Then
            If GIDorLID = 0 Then
                sql = "SELECT * from [Land]"
            Else
                sql = "SELECT * from [Land] where [Group ID] = " & GIDorLID
            End If
        End If

        Dim rs As DAO.Recordset
        Dim rs2 As DAO.Recordset
        Dim rs3 As DAO.Recordset
        rs = DB.OpenRecordset(sql)

        ' With no matching land the grid is left as it was, neither cleared nor given columns, and
        ' nothing else is computed.
        If rs.EOF Then
            rs.Close()
        Else
            rs.MoveLast() 'this step is needed otherwise recordcount does not work
            Dim tlid As Object = rs.RecordCount
            rs.MoveFirst()

            EGrid.Rows.Clear()
            EGrid.Columns.Clear()
            EGrid.Columns.Add("Impact", "Impact")
            EGrid.Columns.Add("Value", "Value")
            EGrid.Columns.Add("Unit", "Unit")

            EGrid.Rows.Add()
            Dim ro_s As Object = EGrid.Rows.Count - 1 'row number
            EGrid.Rows.Item(ro_s).Cells.Item("Impact").Value = "Ecosystem services:"

            'output impact
            sql = "SELECT * from [TeltaFen Impacts] where [ImpType] = 1"
            ' Ecosystem-service impacts are the reference rows with ImpType 1. The outer loop runs
            ' once for each such row.
            rs2 = DB2.OpenRecordset(sql)
            If Not rs2.EOF Then
                rs2.MoveLast() 'this step is needed otherwise recordcount does not work
                Dim im As Object = rs2.RecordCount
                rs2.MoveFirst()
                Dim im2 As Object = 0
                ' Rows are shown in the order of their Order field, not their stored order. For
                ' pass im2 the recordset is scanned from the first record until Order equals im2.
                ' If no record has that value, the scan stops on the final record and that record
                ' is used for the pass.
                Do
                    im2 += 1
                    rs2.MoveFirst()
                    Dim sciter As Object = 0
                    Do
                        sciter += 1
                        If rs2.Fields("Order").Value = im2 Then Exit Do
                        If sciter = im Then Exit Do
                        rs2.MoveNext()
                    Loop
                    Dim impact_value As Object = 0
                    Dim imp As Object = 0
                    ' The land recordset is rewound for each impact, because the previous impact's
                    ' pass left it on the last record.
                    rs.MoveFirst()
                    Do
                        imp += 1
                        'impact
                        sql = "SELECT * from [TeltaFen Impact] where [LID] = " & rs.Fields("Land ID").Value & " and [IID] = " & rs2.Fields("IID").Value
                        ' Adds this impact's Scaled value over every selected land record. A
                        ' record with no row, or with a null Scaled, adds nothing, so three
                        ' parcels with 12, no row and 30.5 give 42.5.
                        rs3 = DB.OpenRecordset(sql)
                        If rs3.EOF Then
                        Else
                            If Not IsDBNull(rs3.Fields("Scaled").Value) Then impact_value += rs3.Fields("Scaled").Value
                        End If
                        rs3.Close()
                        If imp = tlid Then Exit Do

                        rs.MoveNext()
                    Loop
                    'cap crop pests and bird food
                    If TeltaFen_CAP_pest_control = True Then
                        If rs2.Fields("IID").Value = 3 Or rs2.Fields("IID").Value = 4 Then
                            If impact_value > 100 Then impact_value = 100
                        End If
                    End If

                    impact_value = Round_By_Size(impact_value)

                    EGrid.Rows.Add()
                    Dim row_s As Object = EGrid.Rows.Count - 1 'row number
                    ' The label and unit come from get_TeltaFen_impact_details in forms 1 and 2.
                    ' The value has already been through Round_By_Size.
                    EGrid.Rows.Item(row_s).Cells.Item("Impact").Value = get_TeltaFen_impact_details(rs2.Fields("IID").Value, 1)
                    EGrid.Rows.Item(row_s).Cells.Item("Value").Value = impact_value
                    EGrid.Rows.Item(row_s).Cells.Item("Unit").Value = get_TeltaFen_impact_details(rs2.Fields("IID").Value, 2)

                    If im2 = im Then Exit Do
                Loop

            End If
            ' rs2 is closed even when it was empty. rs is closed before the habitat part, which
            ' opens land queries of its own.
            rs2.Close()
            rs.Close()
            'sum biodiversity data
            Dim habitat_diversity As Object = 0
            ' The habitat diversity block runs only for tp2 2, so a single land record gets only
            ' the ecosystem-service rows.
            If tp2 = 2 Then
                EGrid.Rows.Add()
                ro_s = EGrid.Rows.Count - 1 'row number
                EGrid.Rows.Item(ro_s).Cells.Item("Impact").Value = "Habitat diversity:"

                'output impact
                sql = "SELECT * from [SNHs]"
                rs2 = DB2.OpenRecordset(sql)
                ' SNHs must hold at least one row. An SNH with no Feature-SNH rows adds nothing.
                ' Land must also be non-empty for the selection, because MoveLast is called
                ' without an EOF check.
                rs2.MoveLast() 'this step is needed otherwise recordcount does not work
                Dim im As Object = rs2.RecordCount
                rs2.MoveFirst()
                Dim n As Object = 0
                ' For each SNH, adds up the area of land linked to it. Each Feature-SNH row names
                ' a feature type FID. Every selected land record whose feature type equals that
                ' FID adds its size, read with get_land_size and code -4.
                Do
                    n += 1
                    Dim snh_size As Object = 0
                    Dim fract As Object = 0
                    Dim sql2 As String = "SELECT * from [Feature-SNH] where [SNHID] = " & rs2.Fields("SNHID").Value
                    Dim rs_fnew As DAO.Recordset = DB2.OpenRecordset(sql2)
                    If Not rs_fnew.EOF Then rs_fnew.MoveLast()
                    Dim im_fnew As Object = rs_fnew.RecordCount
                    If im_fnew > 0 Then rs_fnew.MoveFirst()
                    Dim ni As Object = 0
                    ' Do While covers the case of zero Feature-SNH rows: im_fnew is 0, the body
                    ' never runs and rs_fnew is never moved.
                    Do While ni < im_fnew
                        ni += 1
                        Dim new_fid As Object
                        If GIDorLID = 0 Then
                            sql = "SELECT * from [Land]"
                        Else
                            sql = "SELECT * from [Land] where [Group ID] = " & GIDorLID
                        End If
                        ' Land is queried again for every Feature-SNH row, with the same group
                        ' filter used at the top of the routine.
                        rs = DB.OpenRecordset(sql)
                        rs.MoveLast() 'this step is needed otherwise recordcount does not work
                        Dim tlid_nfeatures As Object = rs.RecordCount
                        rs.MoveFirst()
                        Dim i_nf As Object = 0
                        Do
                            i_nf += 1
                            new_fid = get_land_feature_ID(rs.Fields("Land ID").Value)
                            If new_fid = rs_fnew.Fields("FID").Value Then snh_size += get_land_size(rs.Fields("Land ID").Value, -4)
                            If i_nf = tlid_nfeatures Then Exit Do
                            rs.MoveNext()
                        Loop
                        rs.Close()
                        If ni = im_fnew Then Exit Do
                        rs_fnew.MoveNext()
                    Loop
                    rs_fnew.Close()
                    ' For SNHID 5 the summed size is raised to arable_area when it is smaller.
                    If rs2.Fields("SNHID").Value = 5 Then
                        If snh_size < arable_area Then snh_size = arable_area
                    End If
                    ' Each SNH with a positive size adds fract * ln(fract), the term of the
                    ' Shannon index, where fract is its size over farm_area * 10000. With snh_size
                    ' 25000 and farm_area 10, fract is 0.25 and the term is 0.25 * ln 0.25 =
                    ' -0.347. Skipping a size of 0 keeps Math.Log(0) and a NaN out of the sum.
                    If snh_size > 0 Then
                        fract = snh_size / (farm_area * 10000)
                        habitat_diversity += fract * Math.Log(fract)
                    End If
                    If n = im Then Exit Do
                    rs2.MoveNext()
                Loop
                rs2.Close()
                ' Each term is negative while fract is below 1, so taking the absolute value turns
                ' the sum into a positive index.
                habitat_diversity = Math.Abs(habitat_diversity)
                ' The index is expressed as a percentage of TeltaFen_diversity_max. For example,
                ' 0.693 / 1.386 * 100 = 50.
                Dim div As Object = habitat_diversity / TeltaFen_diversity_max * 100
                ' Reference impact 7 supplies the label and unit for both habitat rows. The first
                ' row shows the raw index and the second shows it as a percentage.
                Dim impact_name As Object = get_TeltaFen_impact_details(7, 1)
                Dim pi_unit As Object = get_TeltaFen_impact_details(7, 2)

                EGrid.Rows.Add()
                ro_s = EGrid.Rows.Count - 1 'row number
                EGrid.Rows.Item(ro_s).Cells.Item("Impact").Value = impact_name & " (" & pi_unit & ")"
                EGrid.Rows.Item(ro_s).Cells.Item("Value").Value = Round_By_Size(habitat_diversity)
                EGrid.Rows.Item(ro_s).Cells.Item("Unit").Value = get_TeltaFen_impact_details(7, 2)

                EGrid.Rows.Add()
                ro_s = EGrid.Rows.Count - 1 'row number
                EGrid.Rows.Item(ro_s).Cells.Item("Impact").Value = impact_name & " (as % of maximum)"
                EGrid.Rows.Item(ro_s).Cells.Item("Value").Value = Round_By_Size(div)
                EGrid.Rows.Item(ro_s).Cells.Item("Unit").Value = "%"
            End If
        End If
        ' Both databases are closed on every path, and every recordset was closed where it was
        ' used.
        rs = Nothing
        rs2 = Nothing
        rs3 = Nothing
        DB.Close()
        DB2.Close()
        DB = Nothing
        DB2 = Nothing
    End Sub
    ''' <summary>
    ''' Shows ranking RankID in four steps. It reads the ranking's settings, fills the grid with one
    ''' row per feature and one column per stored score, sorts best first on the chosen overall
    ''' column, then appends the weightings used. The weights are loaded after the grid is built and
    ''' sorted, and the weighting rows are added after the sort so they stay at the bottom.
    ''' </summary>
    Public Sub Export_ranking(ByVal EGrid As DataGridView, ByVal RankID As Integer)
        Dim sql As String
        Dim e1 As Object
        Dim e2 As Object
        Dim a1 As Object

        'set up connection
        Dim DBEngine As DAO.DBEngine
        Dim DB As DAO.Database
        DBEngine = New DAO.DBEngine
        DB = DBEngine.OpenDatabase(current_fmdb)
        Dim rs As DAO.Recordset

        ' Ranking Settings holds one row per Setting name with its Value. The loop picks out the
        ' names it knows and ignores the rest. A missing setting keeps its default, and a RankID
        ' with no settings uses all defaults, including weighted criteria and baw 2.
        sql = "SELECT * from [Ranking Settings] where [RID] = " & RankID
        rs = DB.OpenRecordset(sql)
        Dim crit_opt As Object = 0
        Dim eval As Object = False
        Dim whole_farm As Object = False
        Dim rank_value As Object = False
        Dim baw As Object = 2
        If rs.EOF Then
            crit_opt = 0
            eval = False
            whole_farm = False
            rank_value = False
            baw = 2
            rs.Close()
        Else
            rs.MoveLast() 'this step is needed otherwise recordcount does not work
            Dim im As Object = rs.RecordCount
            rs.MoveFirst()
            Dim im2 As Object = 0
            Do
                im2 += 1
                If rs.Fields("Setting").Value = "Rank-CriteriaOption" Then
                    crit_opt = rs.Fields("Value").Value
                End If
                If rs.Fields("Setting").Value = "Rank-SOLVAVO_only" Then
                    eval = rs.Fields("Value").Value
                End If
                If rs.Fields("Setting").Value = "Rank-use_whole_farm_data" Then
                    whole_farm = rs.Fields("Value").Value
                End If
                If rs.Fields("Setting").Value = "Rank-overallonly" Then
                    rank_value = rs.Fields("Value").Value
                End If
                If rs.Fields("Setting").Value = "Rank-baw" Then
                    baw = rs.Fields("Value").Value
                End If
                If rs.Fields("Setting").Value = "Rank-ranking_done" Then
                    a1 = rs.Fields("Value").Value
                End If
                If rs.Fields("Setting").Value = "Rank-local_LTOP" Then
                    e2 = rs.Fields("Value").Value
                End If
                If rs.Fields("Setting").Value = "Rank-local_FD" Then
                    e1 = rs.Fields("Value").Value
                End If
                If im2 = im Then Exit Do
                rs.MoveNext()
            Loop
            rs.Close()
        End If

        ' baw chooses the sort column: 1 gives Overall-Max, 2 gives Overall-Avr, 3 gives
        ' Overall-Min, and any other value keeps Overall-Avr. These match the keys
        ' export_load_ranking_data builds for MinAvrMax 3, 2 and 1.
        Dim baw_open As Object = "Avr"
        Dim baw_name As Object = "Overall-Avr" 'average
        If baw = 1 Then baw_open = "Max"
        If baw = 2 Then baw_open = "Avr"
        If baw = 3 Then baw_open = "Min"
        If baw = 1 Then baw_name = "Overall-Max"
        If baw = 2 Then baw_name = "Overall-Avr"
        If baw = 3 Then baw_name = "Overall-Min"


        export_load_ranking_data(EGrid, RankID)
        ' The sort needs a column keyed baw_name, so the ranking must store an overall score (TID
        ' 0, IID 0) with the matching MinAvrMax. Descending order puts the highest score first.
        EGrid.Sort(EGrid.Columns.Item(baw_name), System.ComponentModel.ListSortDirection.Descending)

        ' Fills top_criteria_weights from saved rows or defaults; the weighting rows below read
        ' it.
        export_load_saved_ranking_weightings(RankID)


        ' When crit_opt is 0, each stored criterion gets its own row, with its weight read from
        ' top_criteria_weights by IID 1 to 5; any other IID adds nothing. Any other crit_opt
        ' writes a single line saying the criteria are weighted equally.
        If crit_opt = 0 Then
            'criteria are weighted
            sql = "SELECT * from [Criteria] where [RID] = " & RankID
            rs = DB.OpenRecordset(sql)
            If rs.EOF Then
                rs.Close()
            Else
                ' Two rows are added so a blank row separates the ranked features from the
                ' weightings heading, which goes in the second row.
                EGrid.Rows.Add()
                EGrid.Rows.Add()
                Dim ro_s As Object = EGrid.Rows.Count - 1 'row number
                EGrid.Rows.Item(ro_s).Cells.Item("Feature").Value = "Weightings used: "

                rs.MoveLast() 'this step is needed otherwise recordcount does not work
                Dim tlid As Object = rs.RecordCount
                rs.MoveFirst()
                Dim sciter As Object = 0
                Do
                    sciter += 1
                    If rs.Fields("IID").Value = 1 Then
                        EGrid.Rows.Add()
                        ro_s = EGrid.Rows.Count - 1
                        EGrid.Rows.Item(ro_s).Cells.Item("Feature").Value = "Ecosystem services: " & top_criteria_weights(1)
                    End If
                    If rs.Fields("IID").Value = 2 Then
                        EGrid.Rows.Add()
                        ro_s = EGrid.Rows.Count - 1
                        EGrid.Rows.Item(ro_s).Cells.Item("Feature").Value = "Biodiversity: " & top_criteria_weights(2)
                    End If
                    If rs.Fields("IID").Value = 3 Then
                        EGrid.Rows.Add()
                        ro_s = EGrid.Rows.Count - 1
                        EGrid.Rows.Item(ro_s).Cells.Item("Feature").Value = "Management: " & top_criteria_weights(3)
                    End If
                    If rs.Fields("IID").Value = 4 Then
                        EGrid.Rows.Add()
                        ro_s = EGrid.Rows.Count - 1
                        EGrid.Rows.Item(ro_s).Cells.Item("Feature").Value = "Land taken out of production: " & top_criteria_weights(4)
                    End If
                    If rs.Fields("IID").Value = 5 Then
                        EGrid.Rows.Add()
                        ro_s = EGrid.Rows.Count - 1
                        EGrid.Rows.Item(ro_s).Cells.Item("Feature").Value = "Feature diversity index: " & top_criteria_weights(5)
                    End If
                    If sciter = tlid Then Exit Do
                    rs.MoveNext()
                Loop
                rs.Close()
            End If
        Else
            EGrid.Rows.Add()
            EGrid.Rows.Add()
            Dim ro_s As Object = EGrid.Rows.Count - 1
            EGrid.Rows.Item(ro_s).Cells.Item("Feature").Value = "All criteria weighted equally."
        End If
        rs = Nothing
        DB.Close()
        DB = Nothing


    End Sub
    ''' <summary>
    ''' Loads the weights for ranking RankID into the shared top_criteria_weights array, indexed by
    ''' each Criteria row's IID. Only rows with TID 0 are read. When there are none,
    ''' Module4.get_default_weightings supplies the values. A row with a null Weight leaves its
    ''' entry as it was.
    ''' </summary>
    Public Sub export_load_saved_ranking_weightings(RankID)
        'load user data
        Dim DBEngine As DAO.DBEngine
        Dim DB As DAO.Database
        DBEngine = New DAO.DBEngine
        DB = DBEngine.OpenDatabase(current_fmdb)

        Dim sql As String

        Dim rs As DAO.Recordset

        sql = "SELECT * from [Criteria] where [RID] = " & RankID & " and [TID] = 0"

        rs = DB.OpenRecordset(sql)

        If rs.EOF Then
            'no criteria data use default weightings

            Module4.get_default_weightings()
            rs.Close()
        Else
            rs.MoveLast() 'this step is needed otherwise recordcount does not work
            Dim tlid As Object = rs.RecordCount
            rs.MoveFirst()
            Dim i As Object = 0
            Do
                i += 1
                If Not IsDBNull(rs.Fields("Weight").Value) Then top_criteria_weights(rs.Fields("IID").Value) = rs.Fields("Weight").Value 'this must change into value index
                If i = tlid Then Exit Do
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        rs = Nothing

        DB.Close()
        DB = Nothing

    End Sub

    ''' <summary>
    ''' Rebuilds the grid from ranking RankID's rows in three passes. The first adds one row per
    ''' distinct feature. The second adds one column per score of the first feature. The third
    ''' writes each feature's values into those columns by key. Every feature must have the same
    ''' TID, IID and MinAvrMax combinations as the first, since a value with no matching column has
    ''' no cell to go to. RankID must have at least one Ranking row.
    ''' </summary>
    Private Sub export_load_ranking_data(ByVal EGrid As DataGridView, ByVal RankID As Integer)

        EGrid.Rows.Clear()
        EGrid.Columns.Clear()
        EGrid.Columns.Add("FID", "FID")
        EGrid.Columns.Add("Feature", "Feature")

        'set up connection
        Dim DBEngine As DAO.DBEngine
        Dim DB As DAO.Database
        DBEngine = New DAO.DBEngine
        DB = DBEngine.OpenDatabase(current_fmdb)
        Dim rs As DAO.Recordset

        Dim sql As String
        sql = "SELECT * from [Ranking] where [RID] = " & RankID
        rs = DB.OpenRecordset(sql)
        rs.MoveLast() 'this step is needed otherwise recordcount does not work
        Dim tr As Object = rs.RecordCount
        rs.MoveFirst()
        Dim i As Object = 0
        Dim rowi As Object
        Do
            i += 1

            rowi = rs.Fields("FID").Value
            'add feature to grid
            If EGrid.Rows.Count = 0 Then
            Else
                Dim co As Object = -1
                Do
                    co += 1
                    If rs.Fields("FID").Value = EGrid.Rows.Item(co).Cells.Item("FID").Value Then GoTo 12
                    If co = EGrid.Rows.Count - 1 Then
                        Exit Do
                    End If
                Loop
            End If
            EGrid.Rows.Add()
            Dim ro_s As Object = EGrid.Rows.Count - 1
            EGrid.Rows.Item(ro_s).Cells.Item("FID").Value = rowi
            EGrid.Rows.Item(ro_s).Cells.Item("Feature").Value = get_feature_name(rowi)
12:         If i = tr Then Exit Do
            rs.MoveNext()
        Loop
        rs.Close()

        ' The column layout is taken from the first feature's rows only.
        rowi = EGrid.Rows.Item(0).Cells.Item("FID").Value
        sql = "SELECT * from [Ranking] where [RID] = " & RankID & " and [FID] = " & rowi
        rs = DB.OpenRecordset(sql)
        rs.MoveLast() 'this step is needed otherwise recordcount does not work
        tr = rs.RecordCount
        rs.MoveFirst()
        Dim TID As Object
        Dim IID As Object
        Dim mam As Object
        Dim impname As Object
        Dim minmaxname As Object
        Dim discr_text As Object
        Dim col_text As Object
        i = 0
        Do
            i += 1

            TID = rs.Fields("TID").Value
            IID = rs.Fields("IID").Value
            mam = rs.Fields("MinAvrMax").Value
            minmaxname = ""
            discr_text = ""
            col_text = ""
            ' MinAvrMax 1, 2 and 3 give the key suffixes Min, Avr and Max and the header words
            ' Worst, Avr and Best. Any other value leaves both empty.
            If mam = 1 Then
                minmaxname = "Min" 'worst case
                discr_text = "Worst"
            ElseIf mam = 2 Then
                minmaxname = "Avr" 'average
                discr_text = "Avr"
            ElseIf mam = 3 Then
                minmaxname = "Max" 'best case
                discr_text = "Best"
            End If
            'output impact name
            If TID = 0 And IID = 0 Then
                impname = "Overall-" & minmaxname
                col_text = "Overall-" & discr_text
            Else
                impname = TID & "-" & IID & "-" & minmaxname
                If TID = 0 Then
                    If IID = 1 Then col_text = "Ecosystem services-" & discr_text
                    If IID = 2 Then col_text = "Biodiversity-" & discr_text
                    If IID = 3 Then col_text = "Management-" & discr_text
                    If IID = 4 Then col_text = "Land taken out of production-" & discr_text
                    If IID = 5 Then col_text = "Feature diversity index-" & discr_text
                Else
                    col_text = get_impact_name_central(IID, TID, 3)
                End If
            End If
            'note this title if to open using the icons
            EGrid.Columns.Add(impname, col_text)
            If i = tr Then Exit Do
            rs.MoveNext()
        Loop
        rs.Close()

        ' In the third pass the key is rebuilt exactly as in the second, so each Value lands in
        ' the column made for that combination.
        Dim ro_f As Object = -1
        Do
            ro_f = ro_f + 1
            rowi = EGrid.Rows.Item(ro_f).Cells.Item("FID").Value
            'add feature to grid
            sql = "SELECT * from [Ranking] where [RID] = " & RankID & " and [FID] = " & rowi
            rs = DB.OpenRecordset(sql)
            rs.MoveLast() 'this step is needed otherwise recordcount does not work
            tr = rs.RecordCount
            rs.MoveFirst()

            i = 0
            Do
                i += 1

                TID = rs.Fields("TID").Value
                IID = rs.Fields("IID").Value
                mam = rs.Fields("MinAvrMax").Value
                minmaxname = ""
                If mam = 1 Then
                    minmaxname = "Min"
                ElseIf mam = 2 Then
                    minmaxname = "Avr"
                ElseIf mam = 3 Then
                    minmaxname = "Max"
                End If
                'output impact name
                If TID = 0 And IID = 0 Then
                    impname = "Overall-" & minmaxname
                Else
                    impname = TID & "-" & IID & "-" & minmaxname
                End If

                EGrid.Rows.Item(ro_f).Cells.Item(impname).Value = rs.Fields("Value").Value
                If i = tr Then Exit Do


                rs.MoveNext()
            Loop
            rs.Close()
            If ro_f = EGrid.Rows.Count - 1 Then Exit Do
        Loop
        rs = Nothing
        DB.Close()
        DB = Nothing
    End Sub


    ''' <summary>
    ''' Writes the impact table for one land record (tp2 1), a group (tp2 2) or an assessment (tp2
    ''' 4). Its six columns are added without clearing EGrid first. Each of the three categories
    ''' gets a total row from its Level 0 row, then one row per impact down to level IconDetail + 1.
    ''' lst serves as a scratch list of impact IDs and is cleared for each category.
    ''' </summary>
    Public Sub Export_icon_report_table_view(ByVal EGrid As DataGridView, ByVal GIDorLID As Integer, ByVal tp2 As Integer, ByVal lst As ListBox)
        EGrid.Columns.Add("Impact", "Impact category")
        EGrid.Columns.Add("NVal", "Negative Impact (raw data)")
        EGrid.Columns.Add("PVal", "Positive Impact (raw data)")
        EGrid.Columns.Add("Area", "Area (m" & ChrW(178) & ")")
        EGrid.Columns.Add("Negative Score", "Negative Impact Score")
        EGrid.Columns.Add("Positive Score", "Positive Impact Score")
        Dim sql As String

        Dim impact_dt As Object
        Dim impact_cat As Object
        Dim feature_impact As Object
        Dim feature_impact_name As Object
        Dim total_size As Object
        Dim total_imp As Object
        Dim GID As Object
        Dim AID As Object

        Dim DBEngine As DAO.DBEngine
        Dim DB As DAO.Database
        Dim rs As DAO.Recordset

        Dim LID As Object = 0
        GID = 0
        AID = 0
        total_size = 0
        ' total_size is the area every score is divided by, and each kind of selection gets it
        ' from its own size routine.
        If tp2 = 1 Then
            LID = GIDorLID
            total_size = get_unweighted_size(LID)
        ElseIf tp2 = 2 Then
            GID = GIDorLID
            total_size = get_unweighted_size_group(GID, 0)
        ElseIf tp2 = 4 Then
            AID = GIDorLID
            total_size = get_unweighted_size_group(AID, tp2)
        End If
        'connect to access db
        DBEngine = New DAO.DBEngine
        DB = DBEngine.OpenDatabase(current_fmdb)

        ' A single land record reads the per-land table by LID, an assessment reads the group
        ' table by AID, and any other tp2 reads the group table by GID. This first query only
        ' checks that data exists; without it no row is added.
        If tp2 = 1 Then
            sql = "SELECT * from [Impact (aggregated)] where [LID] = " & LID
        ElseIf tp2 = 4 Then
            sql = "SELECT * from [Impact (aggregated) Group] where [AID] = " & AID
        Else
            sql = "SELECT * from [Impact (aggregated) Group] where [GID] = " & GID
        End If


        rs = DB.OpenRecordset(sql)
        If rs.EOF Then
            rs.Close()
        Else
            rs.Close()

            Dim impact_cat2 As Object = 0
            Do
                impact_cat2 += 1
                EGrid.Rows.Add()

                Dim ro_s As Object = EGrid.Rows.Count - 1 'row number
                If impact_cat2 = 1 Then EGrid.Rows.Item(ro_s).Cells.Item("Impact").Value = "Ecosystem Services"
                If impact_cat2 = 2 Then EGrid.Rows.Item(ro_s).Cells.Item("Impact").Value = "Biodiversity"
                If impact_cat2 = 3 Then EGrid.Rows.Item(ro_s).Cells.Item("Impact").Value = "Management"


                'get impact cat data
                If tp2 = 1 Then
                    ' A category's total is its Level 0 row whose IID equals the category number,
                    ' so Biodiversity reads TID 2, IID 2.
                    sql = "SELECT * from [Impact (aggregated)] where [LID] = " & LID & " and [TID] = " & impact_cat2 & " and [IID] = " & impact_cat2 & " and [Level] = 0"
                ElseIf tp2 = 4 Then
                    sql = "SELECT * from [Impact (aggregated) Group] where [AID] = " & AID & " and [TID] = " & impact_cat2 & " and [IID] = " & impact_cat2 & " and [Level] = 0"
                Else
                    sql = "SELECT * from [Impact (aggregated) Group] where [GID] = " & GID & " and [TID] = " & impact_cat2 & " and [IID] = " & impact_cat2 & " and [Level] = 0"
                End If
                rs = DB.OpenRecordset(sql)
                ' Raw sums and the area are shown as stored. Each score is divided by total_size *
                ' 100 and multiplied by 100, which is the same as dividing by total_size: Sneg
                ' -600 with total_size 2400 gives -0.25. The negative score takes the absolute
                ' value and negates it, so it is 0 or below whatever sign Sneg has.
                If Not rs.EOF Then
                    Dim direct_size_p As Object = total_size * 100
                    Dim sneg As Object = rs.Fields("Sneg").Value
                    Dim spos As Object = rs.Fields("Spos").Value
                    EGrid.Rows.Item(ro_s).Cells.Item("NVal").Value = sneg
                    EGrid.Rows.Item(ro_s).Cells.Item("PVal").Value = spos
                    EGrid.Rows.Item(ro_s).Cells.Item("Area").Value = total_size
                    EGrid.Rows.Item(ro_s).Cells.Item("Negative Score").Value = 0 - (Math.Abs(sneg) / direct_size_p * 100)
                    EGrid.Rows.Item(ro_s).Cells.Item("Positive Score").Value = spos / direct_size_p * 100
                End If
                rs.Close()

                total_imp = 0
                'impacts of this category
                If tp2 = 1 Then
                    sql = "SELECT * from [Impact (aggregated)] where [LID] = " & LID & " and [TID] = " & impact_cat2 & " and [Level] <= " & IconDetail + 1 & " and [Level] <> 0"
                ElseIf tp2 = 4 Then
                    sql = "SELECT * from [Impact (aggregated) Group] where [AID] = " & AID & " and [TID] = " & impact_cat2 & " and [Level] <= " & IconDetail + 1 & " and [Level] <> 0"
                Else
                    sql = "SELECT * from [Impact (aggregated) Group] where [GID] = " & GID & " and [TID] = " & impact_cat2 & " and [Level] <= " & IconDetail + 1 & " and [Level] <> 0"
                End If
                rs = DB.OpenRecordset(sql)
                If rs.EOF Then
                    rs.Close()
                Else
                    rs.MoveLast() 'this step is needed otherwise recordcount does not work
                    Dim na As Object = rs.RecordCount
                    rs.MoveFirst()
                    ' This category's impacts fill the list in record order, and the Level test
                    ' keeps Level 0 total rows out of it.
                    lst.Items.Clear()
                    Dim ia As Object = 0
                    Do
                        ia += 1
                        If rs.Fields("Level").Value = 0 Then GoTo 113
                        impact_dt = rs.Fields("TID").Value
                        feature_impact = rs.Fields("IID").Value
                        lst.Items.Add(New ItemData(get_impact_name_central(feature_impact, impact_dt, 2), feature_impact))
113:                    If ia = na Then Exit Do
                        rs.MoveNext()
                    Loop
                    rs.Close()
                    ' Each listed impact is queried again on its own for its sums, with no EOF
                    ' check, relying on the row found by the listing query. A row from another
                    ' category is skipped, and in both cases the recordset is closed at the shared
                    ' label.
                    Dim iq As Object = -1
                    Do
                        iq += 1
                        feature_impact = CType(lst.Items(iq), ItemData).s
                        If tp2 = 1 Then
                            sql = "SELECT * from [Impact (aggregated)] where [LID] = " & LID & " and [TID] = " & impact_cat2 & " and [Level] <= " & IconDetail + 1 & " and [IID] = " & feature_impact & " and [Level] <> 0"
                        ElseIf tp2 = 4 Then
                            sql = "SELECT * from [Impact (aggregated) Group] where [AID] = " & AID & " and [TID] = " & impact_cat2 & " and [Level] <= " & IconDetail + 1 & " and [IID] = " & feature_impact & " and [Level] <> 0"
                        Else
                            sql = "SELECT * from [Impact (aggregated) Group] where [GID] = " & GID & " and [TID] = " & impact_cat2 & " and [Level] <= " & IconDetail + 1 & " and [IID] = " & feature_impact & " and [Level] <> 0"
                        End If
                        rs = DB.OpenRecordset(sql)
                        impact_cat = rs.Fields("TID").Value
                        If impact_cat2 <> impact_cat Then GoTo 112
                        feature_impact = rs.Fields("IID").Value
                        Dim direct_size_p As Object = total_size * 100

                        total_imp += 1
                        Dim sneg As Object = rs.Fields("Sneg").Value
                        Dim spos As Object = rs.Fields("Spos").Value
                        feature_impact_name = get_impact_name_central(feature_impact, impact_cat, 2)
                        feature_impact_name = Replace(feature_impact_name, "&", "and")
                        EGrid.Rows.Add()
                        Dim ri_s As Object = EGrid.Rows.Count - 1 'row number
                        EGrid.Rows.Item(ri_s).Cells.Item("Impact").Value = feature_impact_name
                        EGrid.Rows.Item(ri_s).Cells.Item("NVal").Value = sneg
                        EGrid.Rows.Item(ri_s).Cells.Item("PVal").Value = spos
                        EGrid.Rows.Item(ri_s).Cells.Item("Area").Value = total_size
                        EGrid.Rows.Item(ri_s).Cells.Item("Negative Score").Value = 0 - (Math.Abs(sneg) / direct_size_p * 100)
                        EGrid.Rows.Item(ri_s).Cells.Item("Positive Score").Value = spos / direct_size_p * 100
112:                    rs.Close()
                        If iq = lst.Items.Count - 1 Then Exit Do
                    Loop
                End If
                If impact_cat2 = 3 Then Exit Do
            Loop
        End If
        rs = Nothing
        DB.Close()
        DB = Nothing

    End Sub
    ''' <summary>
    ''' Works like the table above, but lists every impact defined in the reference lists and leaves
    ''' cells blank where the selection has no data. Pass one builds all rows with helper TID and
    ''' IID columns. Pass two fills each row from the aggregated tables. The helper columns are then
    ''' removed so only the display columns remain.
    ''' </summary>
    Public Sub Export_icon_report_table_view_ALL_impacts(ByVal EGrid As DataGridView, ByVal GIDorLID As Integer, ByVal tp2 As Integer, ByVal lst As ListBox)
        EGrid.Columns.Add("TID", "TID")
        EGrid.Columns.Add("IID", "IID")
        EGrid.Columns.Add("Impact", "Impact category")
        EGrid.Columns.Add("NVal", "Negative Impact (raw data)")
        EGrid.Columns.Add("PVal", "Positive Impact (raw data)")
        EGrid.Columns.Add("Area", "Area (m" & ChrW(178) & ")")
        EGrid.Columns.Add("Negative Score", "Negative Impact Score")
        EGrid.Columns.Add("Positive Score", "Positive Impact Score")
        Dim sql As String
        Dim sql2 As String

        Dim impact_cat As Object
        Dim feature_impact As Object
        Dim feature_impact_name As Object
        Dim total_size As Object
        Dim GID As Object
        Dim AID As Object
        Dim DBEngine As DAO.DBEngine
        Dim DB As DAO.Database
        Dim DB2 As DAO.Database
        Dim rs As DAO.Recordset
        Dim rs2 As DAO.Recordset
        Dim LID As Object = 0
        GID = 0
        AID = 0
        total_size = 0
        If tp2 = 1 Then
            LID = GIDorLID
            total_size = get_unweighted_size(LID)
        ElseIf tp2 = 2 Then
            GID = GIDorLID
            total_size = get_unweighted_size_group(GID, 0)
        ElseIf tp2 = 4 Then
            AID = GIDorLID
            total_size = get_unweighted_size_group(AID, tp2)
        End If
        'connect to access db
        DBEngine = New DAO.DBEngine
        DB = DBEngine.OpenDatabase(current_fmdb)
        DB2 = DBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD")

        'table titles
        If tp2 = 1 Then
            sql = "SELECT * from [Impact (aggregated)] where [LID] = " & LID
        ElseIf tp2 = 4 Then
            sql = "SELECT * from [Impact (aggregated) Group] where [AID] = " & AID
        Else
            sql = "SELECT * from [Impact (aggregated) Group] where [GID] = " & GID
        End If
        rs = DB.OpenRecordset(sql)
        If rs.EOF Then
            rs.Close()
        Else
            rs.Close()
            Dim ro_s As Object
            Dim m As Object
            Dim impact_cat2 As Object = 0
            ' In pass one each category writes a heading row whose IID is the negative category
            ' number (-1, -2 or -3). Pass two uses that sign to tell headings from impact rows.
            Do
                impact_cat2 += 1
                EGrid.Rows.Add()
                ro_s = EGrid.Rows.Count - 1 'row number
                EGrid.Rows.Item(ro_s).Cells.Item("TID").Value = impact_cat2
                If impact_cat2 = 1 Then EGrid.Rows.Item(ro_s).Cells.Item("Impact").Value = "Ecosystem Services"
                If impact_cat2 = 1 Then EGrid.Rows.Item(ro_s).Cells.Item("IID").Value = -1
                If impact_cat2 = 2 Then EGrid.Rows.Item(ro_s).Cells.Item("Impact").Value = "Biodiversity"
                If impact_cat2 = 2 Then EGrid.Rows.Item(ro_s).Cells.Item("IID").Value = -2
                If impact_cat2 = 3 Then EGrid.Rows.Item(ro_s).Cells.Item("Impact").Value = "Management"
                If impact_cat2 = 3 Then EGrid.Rows.Item(ro_s).Cells.Item("IID").Value = -3

                ' Category 1 reads ES List, 2 reads BD List and 3 reads MG List, each with its own
                ' ID field.
                sql2 = ""
                If impact_cat2 = 1 Then
                    sql2 = "SELECT * from [ES List]"
                ElseIf impact_cat2 = 2 Then
                    sql2 = "SELECT * from [BD List]"
                ElseIf impact_cat2 = 3 Then
                    sql2 = "SELECT * from [MG List]"
                End If
                ' Each category reads its own list table from the reference database. An empty
                ' table adds only the category heading.
                rs2 = DB2.OpenRecordset(sql2)
                If Not rs2.EOF Then rs2.MoveLast() 'this step is needed otherwise recordcount does not work
                Dim tr As Object = rs2.RecordCount
                If tr > 0 Then rs2.MoveFirst()

                'Get pairs of impact names
                lst.Items.Clear()
                m = 0
                Do While m < tr
                    m += 1
                    impact_cat = impact_cat2
                    feature_impact = Nothing
                    If impact_cat2 = 1 Then feature_impact = rs2.Fields("ES ID").Value
                    If impact_cat2 = 2 Then feature_impact = rs2.Fields("BD ID").Value
                    If impact_cat2 = 3 Then feature_impact = rs2.Fields("MG ID").Value
                    lst.Items.Add(New ItemData(get_impact_name_central(feature_impact, impact_cat, 2), feature_impact))
                    If m = tr Then Exit Do
                    rs2.MoveNext()
                Loop
                rs2.Close()
                ' Impact rows follow the order the list table returned, and & in each label
                ' becomes and.
                m = -1
                Do While m < lst.Items.Count - 1
                    m += 1
                    impact_cat = impact_cat2
                    feature_impact = Nothing
                    feature_impact = CType(lst.Items(m), ItemData).s
                    feature_impact_name = lst.Items(m).ToString
                    feature_impact_name = Replace(feature_impact_name, "&", "and")
                    EGrid.Rows.Add()
                    ro_s = EGrid.Rows.Count - 1 'row number
                    EGrid.Rows.Item(ro_s).Cells.Item("TID").Value = impact_cat
                    EGrid.Rows.Item(ro_s).Cells.Item("IID").Value = feature_impact
                    EGrid.Rows.Item(ro_s).Cells.Item("Impact").Value = feature_impact_name
                    If m = lst.Items.Count - 1 Then Exit Do
                Loop

                If impact_cat2 = 3 Then Exit Do
            Loop

            'impact data for each row
            Dim ro As Object = -1
            ' Pass two walks every row added above. A negative IID marks a heading and sets
            ' impact_cat2, so the heading reads the Level 0 row whose IID equals the category: the
            ' Biodiversity heading, TID 2 and IID -2, reads TID 2, IID 2. Impact rows read their
            ' own IID within levels 1 to IconDetail + 1. A row with no data keeps empty value
            ' cells.
            Do
                ro += 1
                feature_impact_name = EGrid.Rows.Item(ro).Cells.Item("Impact").Value
                impact_cat = EGrid.Rows.Item(ro).Cells.Item("TID").Value
                feature_impact = EGrid.Rows.Item(ro).Cells.Item("IID").Value
                If feature_impact = -1 Then impact_cat2 = 1
                If feature_impact = -2 Then impact_cat2 = 2
                If feature_impact = -3 Then impact_cat2 = 3
                If feature_impact < 0 Then
                    If tp2 = 1 Then
                        sql = "SELECT * from [Impact (aggregated)] where [LID] = " & LID & " and [TID] = " & impact_cat & " and [IID] = " & impact_cat2 & " and [Level] = 0"
                    ElseIf tp2 = 4 Then
                        sql = "SELECT * from [Impact (aggregated) Group] where [AID] = " & AID & " and [TID] = " & impact_cat & " and [IID] = " & impact_cat2 & " and [Level] = 0"
                    Else
                        sql = "SELECT * from [Impact (aggregated) Group] where [GID] = " & GID & " and [TID] = " & impact_cat & " and [IID] = " & impact_cat2 & " and [Level] = 0"
                    End If
                    rs = DB.OpenRecordset(sql)
                    If Not rs.EOF Then
                        Dim direct_size_p As Object = total_size * 100
                        Dim sneg As Object = rs.Fields("Sneg").Value
                        Dim spos As Object = rs.Fields("Spos").Value
                        EGrid.Rows.Item(ro).Cells.Item("NVal").Value = sneg
                        EGrid.Rows.Item(ro).Cells.Item("PVal").Value = spos
                        EGrid.Rows.Item(ro).Cells.Item("Area").Value = total_size
                        EGrid.Rows.Item(ro).Cells.Item("Negative Score").Value = 0 - (Math.Abs(sneg) / direct_size_p * 100)
                        EGrid.Rows.Item(ro).Cells.Item("Positive Score").Value = spos / direct_size_p * 100
                    End If
                    rs.Close()
                Else
                    If tp2 = 1 Then
                        sql = "SELECT * from [Impact (aggregated)] where [LID] = " & LID & " and [TID] = " & impact_cat & " and [Level] <= " & IconDetail + 1 & " and [Level] <> 0 and [IID] = " & feature_impact
                    ElseIf tp2 = 4 Then
                        sql = "SELECT * from [Impact (aggregated) Group] where [AID] = " & AID & " and [TID] = " & impact_cat & " and [Level] <= " & IconDetail + 1 & " and [Level] <> 0 and [IID] = " & feature_impact
                    Else
                        sql = "SELECT * from [Impact (aggregated) Group] where [GID] = " & GID & " and [TID] = " & impact_cat & " and [Level] <= " & IconDetail + 1 & " and [Level] <> 0 and [IID] = " & feature_impact
                    End If
                    rs = DB.OpenRecordset(sql)
                    If Not rs.EOF Then
                        Dim direct_size_p As Object = total_size * 100
                        Dim sneg As Object = rs.Fields("Sneg").Value
                        Dim spos As Object = rs.Fields("Spos").Value
                        EGrid.Rows.Item(ro).Cells.Item("NVal").Value = sneg
                        EGrid.Rows.Item(ro).Cells.Item("PVal").Value = spos
                        EGrid.Rows.Item(ro).Cells.Item("Area").Value = total_size
                        EGrid.Rows.Item(ro).Cells.Item("Negative Score").Value = 0 - (Math.Abs(sneg) / direct_size_p * 100)
                        EGrid.Rows.Item(ro).Cells.Item("Positive Score").Value = spos / direct_size_p * 100
                    End If
                    rs.Close()
                End If
                If ro = EGrid.Rows.Count - 1 Then Exit Do
            Loop
        End If
        ' TID and IID only drive pass two and are removed before the grid is shown. This step also
        ' runs when no data was found, which works because both columns are added at the start.
        EGrid.Columns.Remove("TID")
        EGrid.Columns.Remove("IID")

        rs = Nothing
        rs2 = Nothing
        DB.Close()
        DB = Nothing
        DB2.Close()
        DB2 = Nothing
    End Sub

    ''' <summary>
    ''' Lists the stored data of one land record as Parameter and Value rows. Columns are added only
    ''' when tp is 1, so for any other tp EGrid must already have Parameter and Value columns. The
    ''' feature type and Existing or New rows are always written, showing Unknown when no data is
    ''' stored. Each measurement row appears only when a value other than 0 is stored.
    ''' </summary>
    Public Sub Export_feature_details(ByVal EGrid As DataGridView, ByVal LID As Integer, ByVal tp As Integer)
        If tp = 1 Then
            EGrid.Columns.Add("Parameter", "Parameter")
            EGrid.Columns.Add("Value", "Value")
        End If
        Dim sql As String
        'set up connection
        Dim DBEngine As DAO.DBEngine
        Dim DB As DAO.Database
        DBEngine = New DAO.DBEngine
        DB = DBEngine.OpenDatabase(current_fmdb)
        Dim rs As DAO.Recordset

        'type of feature
        EGrid.Rows.Add()
        Dim ro_s As Object = EGrid.Rows.Count - 1 'row number
        EGrid.Rows.Item(ro_s).Cells.Item("Parameter").Value = "Feature type"

        ' Parameter ID -3 stores the feature type in Value ID, which get_feature_name turns into a
        ' name.
        sql = "SELECT * from [Data] where [Land ID] = " & LID & " and [Parameter ID] = -3"
        rs = DB.OpenRecordset(sql)
        Dim value As Object
        If rs.EOF Then
            value = "Unknown"
        Else
            value = get_feature_name(rs.Fields("Value ID").Value)
        End If
        EGrid.Rows.Item(ro_s).Cells.Item("Value").Value = value
        rs.Close()

        'existing or new
        EGrid.Rows.Add()
        ro_s = EGrid.Rows.Count - 1 'row number
        EGrid.Rows.Item(ro_s).Cells.Item("Parameter").Value = "Existing or New"

        sql = "SELECT * from [Data] where [Land ID] = " & LID & " and [Parameter ID] = -2"
        rs = DB.OpenRecordset(sql)
        If rs.EOF Then
            value = "Unknown"
        Else
            ' Value ID 1 reads as Existing, and any other stored value reads as New.
            If rs.Fields("Value ID").Value = 1 Then
                value = "Existing"
            Else
                value = "New"
            End If
        End If
        EGrid.Rows.Item(ro_s).Cells.Item("Value").Value = value
        rs.Close()

        'area
        sql = "SELECT * from [Data] where [Land ID] = " & LID & " and [Parameter ID] = -4"
        rs = DB.OpenRecordset(sql)
        ' Parameters -4 to -8 follow one pattern: a row is added only when a record exists and its
        ' Value is not 0.
        If Not rs.EOF Then
            If rs.Fields("Value").Value <> 0 Then
                EGrid.Rows.Add()
                ro_s = EGrid.Rows.Count - 1 'row number
                EGrid.Rows.Item(ro_s).Cells.Item("Parameter").Value = "Area (m" & ChrW(178) & ")"
                EGrid.Rows.Item(ro_s).Cells.Item("Value").Value = rs.Fields("Value").Value
            End If
        End If
        rs.Close()

        'width
        sql = "SELECT * from [Data] where [Land ID] = " & LID & " and [Parameter ID] = -5"
        rs = DB.OpenRecordset(sql)
        If Not rs.EOF Then
            If rs.Fields("Value").Value <> 0 Then
                EGrid.Rows.Add()
                ro_s = EGrid.Rows.Count - 1 'row number
                EGrid.Rows.Item(ro_s).Cells.Item("Parameter").Value = "Width (m)"
                EGrid.Rows.Item(ro_s).Cells.Item("Value").Value = rs.Fields("Value").Value
            End If
        End If
        rs.Close()

        'length
        sql = "SELECT * from [Data] where [Land ID] = " & LID & " and [Parameter ID] = -6"
        rs = DB.OpenRecordset(sql)
        If Not rs.EOF Then
            If rs.Fields("Value").Value <> 0 Then
                EGrid.Rows.Add()
                ro_s = EGrid.Rows.Count - 1 'row number
                EGrid.Rows.Item(ro_s).Cells.Item("Parameter").Value = "Length (m)"
                EGrid.Rows.Item(ro_s).Cells.Item("Value").Value = rs.Fields("Value").Value
            End If
        End If
        rs.Close()

        'number
        sql = "SELECT * from [Data] where [Land ID] = " & LID & " and [Parameter ID] = -7"
        rs = DB.OpenRecordset(sql)
        If Not rs.EOF Then
            If rs.Fields("Value").Value <> 0 Then
                EGrid.Rows.Add()
                ro_s = EGrid.Rows.Count - 1 'row number
                EGrid.Rows.Item(ro_s).Cells.Item("Parameter").Value = "Number"
                EGrid.Rows.Item(ro_s).Cells.Item("Value").Value = rs.Fields("Value").Value
            End If
        End If
        rs.Close()

        'height
        sql = "SELECT * from [Data] where [Land ID] = " & LID & " and [Parameter ID] = -8"
        rs = DB.OpenRecordset(sql)
        If Not rs.EOF Then
            If rs.Fields("Value").Value <> 0 Then
                EGrid.Rows.Add()
                ro_s = EGrid.Rows.Count - 1 'row number
                EGrid.Rows.Item(ro_s).Cells.Item("Parameter").Value = "Height (m)"
                EGrid.Rows.Item(ro_s).Cells.Item("Value").Value = rs.Fields("Value").Value
            End If
        End If
        rs.Close()

        'distance to SNH
        sql = "SELECT * from [Data] where [Land ID] = " & LID & " and [Parameter ID] = -9"
        rs = DB.OpenRecordset(sql)
        If Not rs.EOF Then
            ' These two parameters may be null or empty text, so those cases are tested first.
            ' AndAlso stops at the first failed test, so a null value never reaches the later
            ' comparisons.
            If Not IsDBNull(rs.Fields("Value").Value) AndAlso rs.Fields("Value").Value <> "" AndAlso rs.Fields("Value").Value <> 0 Then
                EGrid.Rows.Add()
                ro_s = EGrid.Rows.Count - 1 'row number
                EGrid.Rows.Item(ro_s).Cells.Item("Parameter").Value = "Distance to SNH (m)"
                EGrid.Rows.Item(ro_s).Cells.Item("Value").Value = rs.Fields("Value").Value
            End If
        End If
        rs.Close()

        'length of edge adjacent to arable land
        sql = "SELECT * from [Data] where [Land ID] = " & LID & " and [Parameter ID] = -10"
        rs = DB.OpenRecordset(sql)
        If Not rs.EOF Then
            If Not IsDBNull(rs.Fields("Value").Value) AndAlso rs.Fields("Value").Value <> "" AndAlso rs.Fields("Value").Value <> 0 Then
                EGrid.Rows.Add()
                ro_s = EGrid.Rows.Count - 1 'row number
                EGrid.Rows.Item(ro_s).Cells.Item("Parameter").Value = "Length of edge adjacent to arable land (m)"
                EGrid.Rows.Item(ro_s).Cells.Item("Value").Value = rs.Fields("Value").Value
            End If
        End If
        rs.Close()

        rs = Nothing
        DB.Close()
        DB = Nothing
    End Sub

    ''' <summary>
    ''' Lists every Whole Farm Parameters row as a name and a value, adding two columns to EGrid.
    ''' The value depends on PID. A positive PID shows the class text from parameter_class_from_ID
    ''' for CID. PID -2 shows Existing for CID 1 and New for CID 2. Any other PID shows the stored
    ''' Value.
    ''' </summary>
    Public Sub Export_whole_farm_parameters(ByVal EGrid As DataGridView)
        EGrid.Columns.Add("Parameter", "Parameter")
        EGrid.Columns.Add("Value", "Value")
        'output farm data
        Dim sql As String
        'set up connection
        Dim DBEngine As DAO.DBEngine
        Dim DB As DAO.Database
        DBEngine = New DAO.DBEngine
        DB = DBEngine.OpenDatabase(current_fmdb)
        Dim rs As DAO.Recordset

        sql = "SELECT * from [Whole Farm Parameters]"
        rs = DB.OpenRecordset(sql)
        If rs.EOF Then
            rs.Close()
        Else
            rs.MoveLast() 'this step is needed otherwise recordcount does not work
            Dim im As Object = rs.RecordCount
            rs.MoveFirst()
            Dim imp As Object = 0
            Do
                imp += 1
                EGrid.Rows.Add()
                Dim row_s As Object = EGrid.Rows.Count - 1
                Dim u As Object = rs.Fields("PID").Value
                Dim v As Object = rs.Fields("CID").Value
                Dim myStr As Object = get_parameter_name_fromID(u)
                EGrid.Rows.Item(row_s).Cells.Item("Parameter").Value = myStr
                If u > 0 Then
                    myStr = parameter_class_from_ID(u, v, 1)
                ElseIf u = -2 Then
                    If rs.Fields("CID").Value = 1 Then
                        myStr = "Existing"
                    End If
                    If rs.Fields("CID").Value = 2 Then
                        myStr = "New"
                    End If
                Else
                    myStr = rs.Fields("Value").Value
                End If
                EGrid.Rows.Item(row_s).Cells.Item("Value").Value = myStr
                If imp = im Then Exit Do
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        rs = Nothing
        DB.Close()
        DB = Nothing
    End Sub

    ''' <summary>
    ''' Lists land records by group. When sGID is 0 it covers all groups and adds a Group column;
    ''' otherwise it covers only group sGID, with no Group column. Each row shows the land name, its
    ''' feature type name and a size text. With no matching group the routine returns before any
    ''' column is added.
    ''' </summary>
    Public Sub Export_land_table(ByVal sGID As Integer, ByVal EGrid As DataGridView)
        Dim sql As String
        Dim name1 As Object

        'output table
        Dim DBEngine As DAO.DBEngine
        Dim DB As DAO.Database
        Dim rs, rs2 As DAO.Recordset
        DBEngine = New DAO.DBEngine
        DB = DBEngine.OpenDatabase(current_fmdb)

        If sGID = 0 Then
            sql = "SELECT * from [Groups]"
        Else
            sql = "SELECT * from [Groups] where [Group ID] = " & sGID
        End If


        rs = DB.OpenRecordset(sql)
        If rs.EOF Then
            rs.Close()
            DB.Close()
            rs = Nothing
            DB = Nothing
            Exit Sub
        End If
        If sGID = 0 Then EGrid.Columns.Add("Group", "Group")
        EGrid.Columns.Add("Name", "Name")
        EGrid.Columns.Add("Type of feature", "Type of feature")
        EGrid.Columns.Add("Size", "Size")

        rs.MoveLast() 'this step is needed otherwise recordcount does not work
        Dim tG As Object = rs.RecordCount
        rs.MoveFirst()


        Dim iG As Object = 0
        Dim GID As Object
        Dim group_name As Object
        Do
            iG += 1
            'show features from each group

            GID = rs.Fields("Group ID").Value
            group_name = rs.Fields("Group name").Value

            'output features
            'check if feature relates to group
            sql = "SELECT * from [Land] where [Group ID] = " & GID
            ' A group with no land adds no rows; the jump lands on the MoveNext that moves to the
            ' next group.
            rs2 = DB.OpenRecordset(sql)
            If rs2.EOF Then
                rs2.Close()
                GoTo 212
            Else
                rs2.MoveLast() 'this step is needed otherwise recordcount does not work
                Dim t As Object = rs2.RecordCount
                rs2.MoveFirst()
                Dim sciter As Object = 0
                Do
                    sciter += 1
                    Dim LID As Object = rs2.Fields("Land ID").Value

                    EGrid.Rows.Add()
                    Dim row_s As Object = EGrid.Rows.Count - 1 'row number
                    If sGID = 0 Then EGrid.Rows.Item(row_s).Cells.Item("Group").Value = group_name
                    EGrid.Rows.Item(row_s).Cells.Item("Name").Value = rs2.Fields("Land Name").Value
                    Dim ftype As Object = get_land_feature_ID(LID)
                    Dim ftname As Object = get_feature_name(ftype)
                    EGrid.Rows.Item(row_s).Cells.Item("Type of feature").Value = ftname

                    'output data
                    Dim size1 As Object = Nothing
                    Dim size2 As Object = Nothing
                    Dim size3 As Object = Nothing
                    Dim size4 As Object = Nothing
                    Dim size5 As Object = Nothing
                    Dim size6 As Object = Nothing
                    Dim size7 As Object = Nothing

                    size1 = get_land_size(rs2.Fields("Land ID").Value, -4)
                    size2 = get_land_size(rs2.Fields("Land ID").Value, -5)
                    size3 = get_land_size(rs2.Fields("Land ID").Value, -6)
                    size4 = get_land_size(rs2.Fields("Land ID").Value, -7)
                    size5 = get_land_size(rs2.Fields("Land ID").Value, -8)
                    size6 = get_land_size(rs2.Fields("Land ID").Value, -9)
                    size7 = get_land_size(rs2.Fields("Land ID").Value, -10)
                    ' The size text joins the nonzero measurements in a fixed order: Length, Area,
                    ' Trees, Width, Height, Distance to SNH and edge length, with a semicolon
                    ' between them. A length of 120 and a width of 3 give Length: 120m; Width: 3m.
                    name1 = ""
                    If Not IsNothing(size3) And size3 <> 0 Then name1 = name1 & "Length: " & size3 & "m"
                    If Not IsNothing(size1) And size1 <> 0 Then
                        If name1 <> "" Then name1 &= "; "
                        name1 = name1 & "Area: " & size1 & "m" & ChrW(178)
                    End If
                    If Not IsNothing(size4) And size4 <> 0 Then
                        If name1 <> "" Then name1 &= "; "
                        name1 = name1 & "Trees: " & size4
                    End If
                    If Not IsNothing(size2) And size2 <> 0 Then
                        If name1 <> "" Then name1 &= "; "
                        name1 = name1 & "Width: " & size2 & "m"
                    End If
                    If Not IsNothing(size5) And size5 <> 0 Then
                        If name1 <> "" Then name1 &= "; "
                        name1 = name1 & "Height: " & size5 & "m"
                    End If
                    If Not IsNothing(size6) And size6 <> 0 Then
                        If name1 <> "" Then name1 &= "; "
                        name1 = name1 & "Distance to SNH: " & size6 & "m"
                    End If
                    If Not IsNothing(size7) And size7 <> 0 Then
                        If name1 <> "" Then name1 &= "; "
                        name1 = name1 & "Length of edge adjacent to arable land: " & size7 & "m"
                    End If

                    ' With no measurements stored, the cell holds a link whose target is the Land
                    ' ID plus .fea, for example 42.fea, in place of a size.
                    If name1 = "" Then name1 = "<a href=" & LID & ".fea>Enter data</a>"
                    EGrid.Rows.Item(row_s).Cells.Item("Size").Value = name1
                    ' The move comes before the count test, so after the last land record the
                    ' recordset is past its end when the loop exits.
                    rs2.MoveNext()

                    If sciter = t Then Exit Do
                Loop
                rs2.Close()
            End If
212:        rs.MoveNext()
            If iG = tG Then Exit Do
        Loop

        rs.Close()

        rs = Nothing
        DB.Close()
        DB = Nothing
    End Sub
    ''' <summary>
    ''' Adds a Parameter and Value row for each data row of the land record whose Parameter ID is
    ''' positive, showing the parameter name and the class text from parameter_class_from_ID.
    ''' Columns are created only when tp is 1, so for any other tp the grid must already have them.
    ''' </summary>
    Public Sub Export_feature_parameters(ByVal LID As Integer, ByVal EGrid As DataGridView, ByVal tp As Integer)
        Dim sql As String
        Dim v As Object

        If tp = 1 Then
            EGrid.Columns.Add("Parameter", "Parameter")
            EGrid.Columns.Add("Value", "Value")
        End If
        'set up connection
        Dim DBEngine As DAO.DBEngine
        Dim DB As DAO.Database
        DBEngine = New DAO.DBEngine
        DB = DBEngine.OpenDatabase(current_fmdb)
        Dim rs As DAO.Recordset

        'feature parameters

        sql = "SELECT * from [Data] where [Land ID] = " & LID & " and [Parameter ID] > 0"
        rs = DB.OpenRecordset(sql)
        If rs.EOF Then
            rs.Close()
        Else
            rs.MoveLast() 'this step is needed otherwise recordcount does not work
            Dim im As Object = rs.RecordCount
            rs.MoveFirst()
            Dim imp As Object = 0
            Do
                imp += 1
                ' A null Value ID skips the record before any grid row is added, so no half-filled
                ' row appears.
                If IsDBNull(rs.Fields("Value ID").Value) = False Then
                    v = rs.Fields("Value ID").Value
                Else
                    GoTo 231
                End If
                Dim u As Object = rs.Fields("Parameter ID").Value
                Dim myStr As Object = get_parameter_name_fromID(u)
                EGrid.Rows.Add()
                Dim row_s As Object = EGrid.Rows.Count - 1
                EGrid.Rows.Item(row_s).Cells.Item("Parameter").Value = myStr

                myStr = parameter_class_from_ID(u, v, 1)
                EGrid.Rows.Item(row_s).Cells.Item("Value").Value = myStr
231:            If imp = im Then Exit Do
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        rs = Nothing
        DB.Close()
        DB = Nothing
    End Sub
    ''' <summary>
    ''' Lists the declared SOLVAVO elements of one assessment with the parcels that make up each, then
    ''' the total and its share of the arable area.
    ''' </summary>
    Public Sub Export_SOLVAVO_declared_from_db_detailed(ByVal EFAID As Integer, ByVal EGrid As DataGridView, ByVal aname As String)
        EGrid.Columns.Add("SOLVAVO Element", "SOLVAVO Element")
        EGrid.Columns.Add("Size", "Size")
        EGrid.Columns.Add("Features included", "Features included")
        Dim sql As String
        Dim size1 As Object
        Dim size2 As Object
        Dim size3 As Object
        Dim size4 As Object
        Dim size5 As Object
        Dim size6 As Object
        Dim size7 As Object
        Dim r3 As Object
        Dim ftype As Object
        Dim lname As Object
        Dim name1 As Object
        Dim aname2 As Object
        'set up connection
        Dim DBEngine As DAO.DBEngine
        Dim DB As DAO.Database
        Dim rs_1, rs_2 As DAO.Recordset
        DBEngine = New DAO.DBEngine
        DB = DBEngine.OpenDatabase(current_fmdb)

        ' Single quotes in the name are doubled so it can sit inside the quoted SQL literal:
        ' Field's edge becomes Field''s edge. Every query here uses this escaped name.
        aname2 = Replace(aname, "'", "''")
        sql = "SELECT * from [Assessment EFAs] where [Assessment name] = '" & aname2 & "'"
        rs_1 = DB.OpenRecordset(sql)
        If rs_1.EOF Then
            rs_1.Close()
        Else
            rs_1.MoveLast() 'this step is needed otherwise recordcount does not work
            Dim im As Object = rs_1.RecordCount
            rs_1.MoveFirst()
            Dim imp As Object = 0
            Do
                imp += 1
                'need to get actual SOLVAVO details first description of the land parcel
                If IsDBNull(rs_1.Fields("SOLVAVO Size").Value) Then
                    GoTo 402
                Else
                    If rs_1.Fields("SOLVAVO Size").Value = 0 Then GoTo 402
                End If
                EGrid.Rows.Add()
                Dim row_s As Object = EGrid.Rows.Count - 1
                EGrid.Rows.Item(row_s).Cells.Item("SOLVAVO Element").Value = get_element_name(rs_1.Fields("SOLVAVO ID").Value, 1)
                EGrid.Rows.Item(row_s).Cells.Item("Size").Value = rs_1.Fields("SOLVAVO Size").Value
                name1 = ""
                'output features that make SOLVAVO
                'get what features are included
                sql = "SELECT * from [Assessment SOLVAVO-Features] where [Assessment name] = '" & aname2 & "' and [SEID] = " & rs_1.Fields("SEID").Value
                rs_2 = DB.OpenRecordset(sql)
                ' Each shown element must have at least one SOLVAVO-Features row for its SEID, because
                ' MoveLast runs without an EOF check.
                rs_2.MoveLast() 'this step is needed otherwise recordcount does not work
                Dim tot As Object = rs_2.RecordCount
                rs_2.MoveFirst()
                Dim k As Object = 0
                ' Each feature line starts with the land name and a colon. A semicolon goes before
                ' a measurement only when the text does not already end in ': ', so the first
                ' measurement follows the name directly, as in Hedge A: Length: 80m; Height: 2m.
                ' Parcels are joined by line breaks, with none after the last.
                Do
                    k += 1
                    r3 = rs_2.Fields("LID").Value
                    ftype = rs_2.Fields("FID").Value
                    lname = get_land_name(r3)
                    name1 = name1 & lname & ": "
                    size1 = Nothing
                    size7 = Nothing
                    size5 = Nothing
                    size4 = Nothing
                    size3 = Nothing
                    size2 = Nothing
                    size6 = Nothing
                    size1 = get_land_size(r3, -4)
                    size7 = get_land_size(r3, -5)
                    size5 = get_land_size(r3, -6)
                    size4 = get_land_size(r3, -7)
                    size3 = get_land_size(r3, -8)
                    size2 = get_land_size(r3, -9)
                    size6 = get_land_size(r3, -10)


                    If Not IsNothing(size5) And size5 <> 0 Then name1 = name1 & "Length: " & size5 & "m"
                    If Not IsNothing(size1) And size1 <> 0 Then
                        If Not CStr(name1).EndsWith(": ") Then name1 &= "; "
                        name1 = name1 & "Area: " & size1 & "m" & ChrW(178)
                    End If
                    If Not IsNothing(size4) And size4 <> 0 Then
                        If Not CStr(name1).EndsWith(": ") Then name1 &= "; "
                        name1 = name1 & "Trees: " & size4
                    End If
                    If Not IsNothing(size7) And size7 <> 0 Then
                        If Not CStr(name1).EndsWith(": ") Then name1 &= "; "
                        name1 = name1 & "Width: " & size7 & "m"
                    End If
                    If Not IsNothing(size3) And size3 <> 0 Then
                        If Not CStr(name1).EndsWith(": ") Then name1 &= "; "
                        name1 = name1 & "Height: " & size3 & "m"
                    End If
                    If Not IsNothing(size2) And size2 <> 0 Then
                        If Not CStr(name1).EndsWith(": ") Then name1 &= "; "
                        name1 = name1 & "Distance to SNH: " & size2 & "m"
                    End If
                    If Not IsNothing(size6) And size6 <> 0 Then
                        If Not CStr(name1).EndsWith(": ") Then name1 &= "; "
                        name1 = name1 & "Length of edge adjacent to arable land: " & size6 & "m"
                    End If
                    If k = tot Then Exit Do
                    name1 = name1 & vbCrLf
                    rs_2.MoveNext()
                Loop
                rs_2.Close()
                EGrid.Rows.Item(row_s).Cells.Item("Features included").Value = name1
402:            If imp = im Then Exit Do
                rs_1.MoveNext()
            Loop
            rs_1.Close()
            'totals

            sql = "SELECT * from [Assessments] where [Assessment name] = '" & aname2 & "'"
            ' The totals read Achieved from the Assessments row with the same name. That row must
            ' exist, because its fields are read without an EOF check.
            rs_1 = DB.OpenRecordset(sql)
            EGrid.Rows.Add()
            Dim row_s2 As Object = EGrid.Rows.Count - 1
            EGrid.Rows.Item(row_s2).Cells.Item("SOLVAVO Element").Value = "TOTAL"
            EGrid.Rows.Item(row_s2).Cells.Item("Size").Value = rs_1.Fields("Achieved").Value

            EGrid.Rows.Add()
            row_s2 = EGrid.Rows.Count - 1
            EGrid.Rows.Item(row_s2).Cells.Item("SOLVAVO Element").Value = "Percent of arable area"
            ' The share is Achieved / (arable_area * 10000) * 100, rounded to one decimal. With
            ' Achieved 15000 and arable_area 50 it is 15000 / 500000 * 100 = 3.
            Dim size As Object = rs_1.Fields("Achieved").Value / (arable_area * 10000) * 100
            size = Math.Round(size, 1)
            EGrid.Rows.Item(row_s2).Cells.Item("Size").Value = size
            rs_1.Close()
        End If
        rs_1 = Nothing
        DB.Close()
        DB = Nothing
    End Sub

    ''' <summary>
    ''' Runs the detailed declared report for every assessment in turn, with an Assessment column
    ''' first. An assessment with SOLVAVO rows gets its element rows, then TOTAL and Percent of
    ''' arable area rows with a blank Assessment cell. An assessment without rows adds nothing.
    ''' </summary>
    Public Sub Export_SOLVAVO_declared_from_db_detailed_ALL(ByVal EGrid As DataGridView)
        EGrid.Columns.Add("Assessment", "Assessment")
        EGrid.Columns.Add("SOLVAVO Element", "SOLVAVO Element")
        EGrid.Columns.Add("Size", "Size")
        EGrid.Columns.Add("Features included", "Features included")
        Dim sql As String
        Dim size1 As Object
        Dim size2 As Object
        Dim size3 As Object
        Dim size4 As Object
        Dim size5 As Object
        Dim size6 As Object
        Dim size7 As Object
        Dim r3 As Object
        Dim ftype As Object
        Dim lname As Object
        Dim name1 As Object
        Dim aname As Object
        Dim aname2 As Object
        'set up connection
        Dim DBEngine As DAO.DBEngine
        Dim DB As DAO.Database
        Dim rs_1, rs_2, rs_3 As DAO.Recordset
        DBEngine = New DAO.DBEngine
        DB = DBEngine.OpenDatabase(current_fmdb)


        sql = "SELECT * from [Assessments]"
        rs_2 = DB.OpenRecordset(sql)
        If rs_2.EOF Then
            rs_2.Close()
        Else
            rs_2.MoveLast() 'this step is needed otherwise recordcount does not work
            Dim ic As Object = rs_2.RecordCount
            rs_2.MoveFirst()
            Dim ic2 As Object = 0
            Do
                ic2 += 1
                aname = rs_2.Fields("Assessment name").Value
                ' The escaped name is used only inside queries; the name as stored is the one
                ' shown in the grid.
                aname2 = Replace(aname, "'", "''")
                sql = "SELECT * from [Assessment EFAs] where [Assessment name] = '" & aname2 & "'"
                rs_3 = DB.OpenRecordset(sql)
                If rs_3.EOF Then
                    rs_3.Close()
                Else
                    rs_3.MoveLast() 'this step is needed otherwise recordcount does not work
                    Dim im As Object = rs_3.RecordCount
                    rs_3.MoveFirst()
                    Dim imp As Object = 0
                    Dim name_written As Boolean = False
                    Do
                        imp += 1
                        'need to get actual SOLVAVO details first description of the land parcel
                        If IsDBNull(rs_3.Fields("SOLVAVO Size").Value) Then
                            GoTo 22
                        Else
                            If rs_3.Fields("SOLVAVO Size").Value = 0 Then GoTo 22
                        End If
                        EGrid.Rows.Add()
                        Dim row_s As Object = EGrid.Rows.Count - 1
                        ' The name is written only on the first row written for the assessment, so
                        ' a first record skipped for a null or zero size does not leave the rows
                        ' without a name.
                        If Not name_written Then EGrid.Rows.Item(row_s).Cells.Item("Assessment").Value = aname : name_written = True Else EGrid.Rows.Item(row_s).Cells.Item("Assessment").Value = ""

                        EGrid.Rows.Item(row_s).Cells.Item("SOLVAVO Element").Value = get_element_name(rs_3.Fields("SOLVAVO ID").Value, 1)
                        EGrid.Rows.Item(row_s).Cells.Item("Size").Value = rs_3.Fields("SOLVAVO Size").Value
                        name1 = ""
                        'output features that make SOLVAVO
                        'get what features are included
                        sql = "SELECT * from [Assessment SOLVAVO-Features] where [Assessment name] = '" & aname2 & "' and [SEID] = " & rs_3.Fields("SEID").Value
                        rs_1 = DB.OpenRecordset(sql)
                        rs_1.MoveLast() 'this step is needed otherwise recordcount does not work
                        Dim tot As Object = rs_1.RecordCount
                        rs_1.MoveFirst()
                        Dim k As Object = 0
                        ' Feature text follows the same separator rule as the single-assessment
                        ' report: no semicolon right after a parcel name, and line breaks between
                        ' parcels.
                        Do
                            k += 1
                            r3 = rs_1.Fields("LID").Value
                            ftype = rs_1.Fields("FID").Value
                            lname = get_land_name(r3)
                            name1 = name1 & lname & ": "
                            size1 = Nothing
                            size7 = Nothing
                            size5 = Nothing
                            size4 = Nothing
                            size3 = Nothing
                            size2 = Nothing
                            size6 = Nothing
                            size1 = get_land_size(r3, -4)
                            size7 = get_land_size(r3, -5)
                            size5 = get_land_size(r3, -6)
                            size4 = get_land_size(r3, -7)
                            size3 = get_land_size(r3, -8)
                            size2 = get_land_size(r3, -9)
                            size6 = get_land_size(r3, -10)


                            If Not IsNothing(size5) And size5 <> 0 Then name1 = name1 & "Length: " & size5 & "m"
                            If Not IsNothing(size1) And size1 <> 0 Then
                                If Not CStr(name1).EndsWith(": ") Then name1 &= "; "
                                name1 = name1 & "Area: " & size1 & "m" & ChrW(178)
                            End If
                            If Not IsNothing(size4) And size4 <> 0 Then
                                If Not CStr(name1).EndsWith(": ") Then name1 &= "; "
                                name1 = name1 & "Trees: " & size4
                            End If
                            If Not IsNothing(size7) And size7 <> 0 Then
                                If Not CStr(name1).EndsWith(": ") Then name1 &= "; "
                                name1 = name1 & "Width: " & size7 & "m"
                            End If
                            If Not IsNothing(size3) And size3 <> 0 Then
                                If Not CStr(name1).EndsWith(": ") Then name1 &= "; "
                                name1 = name1 & "Height: " & size3 & "m"
                            End If
                            If Not IsNothing(size2) And size2 <> 0 Then
                                If Not CStr(name1).EndsWith(": ") Then name1 &= "; "
                                name1 = name1 & "Distance to SNH: " & size2 & "m"
                            End If
                            If Not IsNothing(size6) And size6 <> 0 Then
                                If Not CStr(name1).EndsWith(": ") Then name1 &= "; "
                                name1 = name1 & "Length of edge adjacent to arable land: " & size6 & "m"
                            End If
                            If k = tot Then Exit Do
                            name1 = name1 & vbCrLf
                            rs_1.MoveNext()
                        Loop
                        rs_1.Close()
                        EGrid.Rows.Item(row_s).Cells.Item("Features included").Value = name1
22:                     If imp = im Then Exit Do
                        rs_3.MoveNext()
                    Loop
                    rs_3.Close()
                    'totals

                    sql = "SELECT * from [Assessments] where [Assessment name] = '" & aname2 & "'"
                    ' As in the single report, the Assessments row for this name is read without
                    ' an EOF check, so it must exist for every assessment that has element rows.
                    rs_3 = DB.OpenRecordset(sql)
                    EGrid.Rows.Add()
                    Dim row_s2 As Object = EGrid.Rows.Count - 1
                    EGrid.Rows.Item(row_s2).Cells.Item("Assessment").Value = ""
                    EGrid.Rows.Item(row_s2).Cells.Item("SOLVAVO Element").Value = "TOTAL"
                    EGrid.Rows.Item(row_s2).Cells.Item("Size").Value = rs_3.Fields("Achieved").Value

                    EGrid.Rows.Add()
                    row_s2 = EGrid.Rows.Count - 1
                    EGrid.Rows.Item(row_s2).Cells.Item("Assessment").Value = ""
                    EGrid.Rows.Item(row_s2).Cells.Item("SOLVAVO Element").Value = "Percent of arable area"
                    ' Each assessment's percentage divides its own Achieved by one shared
                    ' arable_area. Two assessments with Achieved 6000 and 12000 over arable_area
                    ' 40 give 1.5 and 3.
                    Dim size As Object = rs_3.Fields("Achieved").Value / (arable_area * 10000) * 100
                    size = Math.Round(size, 1)
                    EGrid.Rows.Item(row_s2).Cells.Item("Size").Value = size
                    rs_3.Close()
                End If
                If ic2 = ic Then Exit Do
                rs_2.MoveNext()
            Loop
            rs_2.Close()
        End If
        rs_3 = Nothing
        DB.Close()
        DB = Nothing
    End Sub


    ''' <summary>
    ''' Short form of the declared SOLVAVO report: element sizes, the total and the percent of arable
    ''' area, without parcel details.
    ''' </summary>
    Public Sub Export_SOLVAVO_declared_from_db(ByVal EFAID As Integer, ByVal EGrid As DataGridView, ByVal aname As String)
        EGrid.Columns.Add("SOLVAVO Element", "SOLVAVO Element")
        EGrid.Columns.Add("Size", "Size")

        Dim sql As String
        'set up connection
        Dim DBEngine As DAO.DBEngine
        Dim DB As DAO.Database
        Dim rs As DAO.Recordset
        DBEngine = New DAO.DBEngine
        DB = DBEngine.OpenDatabase(current_fmdb)

        Dim aname2 As Object
        ' The name is escaped once and used for both the element query and the totals query.
        aname2 = Replace(aname, "'", "''")
        sql = "SELECT * from [Assessment EFAs] where [Assessment name] = '" & aname2 & "'"
        rs = DB.OpenRecordset(sql)
        If rs.EOF Then
            rs.Close()
        Else
            rs.MoveLast() 'this step is needed otherwise recordcount does not work
            Dim im As Object = rs.RecordCount
            rs.MoveFirst()
            Dim imp As Object = 0
            Do
                imp += 1
                'need to get actual SOLVAVO details first description of the land parcel
                If IsDBNull(rs.Fields("SOLVAVO Size").Value) Then
                    GoTo 40
                Else
                    If rs.Fields("SOLVAVO Size").Value = 0 Then GoTo 40
                End If
                EGrid.Rows.Add()
                Dim row_s As Object = EGrid.Rows.Count - 1
                EGrid.Rows.Item(row_s).Cells.Item("SOLVAVO Element").Value = get_element_name(rs.Fields("SOLVAVO ID").Value, 1)
                EGrid.Rows.Item(row_s).Cells.Item("Size").Value = rs.Fields("SOLVAVO Size").Value
40:             If imp = im Then Exit Do
                rs.MoveNext()
            Loop
            rs.Close()
            'totals

            sql = "SELECT * from [Assessments] where [Assessment name] = '" & aname2 & "'"
            ' The totals row is read by name without an EOF check, so an Assessments row must
            ' exist whenever element rows do.
            rs = DB.OpenRecordset(sql)
            EGrid.Rows.Add()
            Dim row_s2 As Object = EGrid.Rows.Count - 1
            EGrid.Rows.Item(row_s2).Cells.Item("SOLVAVO Element").Value = "TOTAL"
            EGrid.Rows.Item(row_s2).Cells.Item("Size").Value = rs.Fields("Achieved").Value

            EGrid.Rows.Add()
            row_s2 = EGrid.Rows.Count - 1
            EGrid.Rows.Item(row_s2).Cells.Item("SOLVAVO Element").Value = "Percent of arable area"
            ' With Achieved 7500 and arable_area 20, 7500 / 200000 * 100 = 3.75, which Math.Round
            ' shows as 3.8.
            Dim size As Object = rs.Fields("Achieved").Value / (arable_area * 10000) * 100
            size = Math.Round(size, 1)
            EGrid.Rows.Item(row_s2).Cells.Item("Size").Value = size
            rs.Close()
        End If
        rs = Nothing
        DB.Close()
        DB = Nothing
    End Sub
    ''' <summary>
    ''' Short form repeated for every assessment. Assessments with no SOLVAVO rows add nothing, not even
    ''' totals.
    ''' </summary>
    Public Sub Export_SOLVAVO_declared_from_db_ALL(ByVal EGrid As DataGridView)
        EGrid.Columns.Add("Assessment", "Assessment")
        EGrid.Columns.Add("SOLVAVO Element", "SOLVAVO Element")
        EGrid.Columns.Add("Size", "Size")

        Dim sql As String
        Dim aname As Object
        'set up connection
        Dim DBEngine As DAO.DBEngine
        Dim DB As DAO.Database
        Dim rs, rs_2 As DAO.Recordset
        DBEngine = New DAO.DBEngine
        DB = DBEngine.OpenDatabase(current_fmdb)
        Dim aname2 As Object

        ' The outer loop covers every assessment; each name is escaped before it goes into the
        ' inner queries.
        sql = "SELECT * from [Assessments]"
        rs_2 = DB.OpenRecordset(sql)
        If rs_2.EOF Then
            rs_2.Close()
        Else
            rs_2.MoveLast() 'this step is needed otherwise recordcount does not work
            Dim ic As Object = rs_2.RecordCount
            rs_2.MoveFirst()
            Dim ic2 As Object = 0
            Do
                ic2 += 1
                aname = rs_2.Fields("Assessment name").Value
                aname2 = Replace(aname, "'", "''")
                sql = "SELECT * from [Assessment EFAs] where [Assessment name] = '" & aname2 & "'"
                ' rs is used first for the element list and then for the totals row, and is closed
                ' before each new open.
                rs = DB.OpenRecordset(sql)
                If rs.EOF Then
                    rs.Close()
                Else
                    rs.MoveLast() 'this step is needed otherwise recordcount does not work
                    Dim im As Object = rs.RecordCount
                    rs.MoveFirst()
                    Dim imp As Object = 0
                    Dim name_written As Boolean = False
                    Do
                        imp += 1
                        'need to get actual SOLVAVO details first description of the land parcel
                        If IsDBNull(rs.Fields("SOLVAVO Size").Value) Then
                            GoTo 20
                        Else
                            If rs.Fields("SOLVAVO Size").Value = 0 Then GoTo 20
                        End If
                        EGrid.Rows.Add()
                        Dim row_s As Object = EGrid.Rows.Count - 1
                        ' As in the detailed version, the name appears only on the first row written
                        ' for the assessment.
                        If Not name_written Then EGrid.Rows.Item(row_s).Cells.Item("Assessment").Value = aname : name_written = True Else EGrid.Rows.Item(row_s).Cells.Item("Assessment").Value = ""
                        EGrid.Rows.Item(row_s).Cells.Item("SOLVAVO Element").Value = get_element_name(rs.Fields("SOLVAVO ID").Value, 1)
                        EGrid.Rows.Item(row_s).Cells.Item("Size").Value = rs.Fields("SOLVAVO Size").Value
20:                     If imp = im Then Exit Do
                        rs.MoveNext()
                    Loop
                    rs.Close()
                    'totals

                    sql = "SELECT * from [Assessments] where [Assessment name] = '" & aname2 & "'"
                    rs = DB.OpenRecordset(sql)
                    EGrid.Rows.Add()
                    Dim row_s2 As Object = EGrid.Rows.Count - 1
                    EGrid.Rows.Item(row_s2).Cells.Item("Assessment").Value = ""
                    EGrid.Rows.Item(row_s2).Cells.Item("SOLVAVO Element").Value = "TOTAL"
                    EGrid.Rows.Item(row_s2).Cells.Item("Size").Value = rs.Fields("Achieved").Value

                    EGrid.Rows.Add()
                    row_s2 = EGrid.Rows.Count - 1
                    EGrid.Rows.Item(row_s2).Cells.Item("Assessment").Value = ""
                    EGrid.Rows.Item(row_s2).Cells.Item("SOLVAVO Element").Value = "Percent of arable area"
                    ' Same percentage as the single report: Achieved 9000 with arable_area 30
                    ' gives 9000 / 300000 * 100 = 3.
                    Dim size As Object = rs.Fields("Achieved").Value / (arable_area * 10000) * 100
                    size = Math.Round(size, 1)
                    EGrid.Rows.Item(row_s2).Cells.Item("Size").Value = size
                    rs.Close()
                End If
                If ic2 = ic Then Exit Do
                rs_2.MoveNext()
            Loop
            rs_2.Close()
        End If
        rs_2 = Nothing
        DB.Close()
        DB = Nothing
    End Sub
End Module
