' Writes two HTML tables from a DAO database opened at current_fmdb: one lists land features by
' group with their type and size, the other lists assessments against their area target. Each
' method opens its own database connection and closes it before returning, on both the empty path
' and the table path. Records are walked with a counter that is checked against RecordCount rather
' than by testing EOF. Row content comes from lookup helpers such as get_land_feature_ID,
' get_feature_name, get_land_size and assessment_data_check. Each data cell links to a page named
' by a record ID with an extension such as .grp, .fea or .aa1.
Partial Module Module3

    ''' <summary>
    ''' Sends HTML rows to writer through WriteLine. An sGID of 0 lists every group and adds a Group
    ''' column; any other value lists only that group. A tp of 0 turns an empty size cell into an
    ''' "Enter data" link, and any other tp shows "No data".
    ''' </summary>
    Public Sub land_table_html(writer, sGID, tp)

        Dim rsGroups As DAO.Recordset
        Dim rsLand As DAO.Recordset
        Dim strGSQL As String
        Dim strLSQL As String
        Dim DBEngine As New DAO.DBEngine
        Dim dbFM As DAO.Database
        Dim GID As Object
        Dim GName As Object
        Dim LID As Object
        Dim GRIndex As Object
        Dim RCount As Object
        Dim RTCounter As Object
        Dim GRCount As Object
        Dim LFID As Object
        Dim FeatureName As Object
        Dim LSize As Object

        dbFM = DBEngine.OpenDatabase(current_fmdb)

        'Get all groups
        If sGID = 0 Then
            strGSQL = "SELECT * from [Groups]"
        Else
            ' CLng makes the group ID numeric before it goes into the SQL, so a value that cannot
            ' be converted raises an error before any query runs.
            strGSQL = "SELECT * from [Groups] where [Group ID] = " & CLng(sGID)
        End If

        rsGroups = dbFM.OpenRecordset(strGSQL)
        ' When no group matches, only a "None created" paragraph is written and no table is
        ' started.
        If rsGroups.EOF Then
            writer.WriteLine("<p>None created</p>")
            rsGroups.Close()
            dbFM.Close()
            rsGroups = Nothing
            dbFM = Nothing

        Else

            writer.WriteLine("<table class=table1>")
            writer.WriteLine("<tbody>")

            writer.WriteLine("<thead>")
            writer.WriteLine("<tr>")
            ' The Group header appears under the same sGID = 0 condition as the group cell written
            ' per row, so the two must change together to keep the columns aligned.
            If sGID = 0 Then writer.WriteLine("<th>Group</th>")
            writer.WriteLine("<th>Name</th>")
            writer.WriteLine("<th>Type of feature</th>")
            writer.WriteLine("<th>Size</th>")
            writer.WriteLine("</tr>")
            writer.WriteLine("</thead>")

            ' MoveLast fills RecordCount before MoveFirst returns to the start. The loop below
            ' stops when GRIndex reaches this count, so GRCount must be set before the loop
            ' begins.
            rsGroups.MoveLast()
            GRCount = rsGroups.RecordCount
            rsGroups.MoveFirst()
            GRIndex = 0
            Do
                GRIndex = GRIndex + 1
                GID = rsGroups.Fields("Group ID").Value
                GName = rsGroups.Fields("Group name").Value

                ' A group that has no Land records adds no rows, so a group can exist without
                ' appearing in the table.
                strLSQL = "SELECT * from [Land] where [Group ID] = " & GID
                rsLand = dbFM.OpenRecordset(strLSQL)
                If rsLand.EOF Then
                    rsLand.Close()

                Else
                    rsLand.MoveLast()
                    RCount = rsLand.RecordCount
                    rsLand.MoveFirst()
                    RTCounter = 0
                    Do
                        RTCounter = RTCounter + 1
                        LID = rsLand.Fields("Land ID").Value

                        writer.WriteLine("<tr>")
                        If sGID = 0 Then writer.WriteLine("<td class=s1><a href=" & GID & ".grp>" & GName & "</a></td>")
                        writer.WriteLine("<td class=s1><a href=" & LID & ".fea>" & rsLand.Fields("Land Name").Value & "</a></td>")
                        ' The feature type takes two lookups: first the land record's feature ID,
                        ' then that ID's name. An empty name is replaced with an edit link.
                        LFID = get_land_feature_ID(LID)
                        FeatureName = get_feature_name(LFID)
                        If FeatureName = "" Then FeatureName = "<a href=" & LID & ".fea>Enter data</a>"
                        writer.WriteLine("<td class=s1>" & FeatureName & "</td>")

                        'Get the land size
                        Dim la = Nothing
                        Dim lw = Nothing
                        Dim ll = Nothing
                        Dim lh = Nothing
                        Dim lt = Nothing
                        Dim lpd = Nothing
                        Dim lls = Nothing

                        ' Each size figure is fetched separately from get_land_size using a
                        ' negative code from -4 to -10. The labels used below show which code
                        ' holds which measure.
                        la = get_land_size(rsLand.Fields("Land ID").Value, -4)

                        lw = get_land_size(rsLand.Fields("Land ID").Value, -5)
                        ll = get_land_size(rsLand.Fields("Land ID").Value, -6)
                        lt = get_land_size(rsLand.Fields("Land ID").Value, -7)
                        lh = get_land_size(rsLand.Fields("Land ID").Value, -8)
                        lpd = get_land_size(rsLand.Fields("Land ID").Value, -9)
                        lls = get_land_size(rsLand.Fields("Land ID").Value, -10)


                        ' The size text lists only the values that are set and non-zero, in a
                        ' fixed order joined by "; ". For example, a length of 12, an area of 0
                        ' and 5 trees give "Length: 12m; Trees: 5".
                        LSize = ""
                        If Not (IsNothing(ll)) And ll <> 0 Then
                            LSize = LSize & "Length: " & ll & "m"
                        End If
                        If Not (IsNothing(la)) And la <> 0 Then
                            If LSize <> "" Then LSize = LSize & "; "
                            LSize = LSize & "Area: " & la & "m²"
                        End If
                        If Not (IsNothing(lt)) And lt <> 0 Then
                            If LSize <> "" Then LSize = LSize & "; "
                            LSize = LSize & "Trees: " & lt
                        End If
                        If Not (IsNothing(lw)) And lw <> 0 Then
                            If LSize <> "" Then LSize = LSize & "; "
                            LSize = LSize & "Width: " & lw & "m"
                        End If
                        If Not (IsNothing(lh)) And lh <> 0 Then
                            If LSize <> "" Then LSize = LSize & "; "
                            LSize = LSize & "Height: " & lh & "m"
                        End If


                        ' The distance and edge-length values are shown only when TeltaFen_Mode is
                        ' above 0.
                        If TeltaFen_Mode > 0 Then
                            If Not (IsNothing(lpd)) And lpd <> 0 Then
                                If LSize <> "" Then LSize = LSize & "; "
                                LSize = LSize & "Distance to SNH: " & lpd & "m"
                            End If
                            If Not (IsNothing(lls)) And lls <> 0 Then
                                If LSize <> "" Then LSize = LSize & "; "
                                LSize = LSize & "Length of edge adjacent to arable land: " & lls & "m"
                            End If
                        End If

                        ' The empty size cell is filled only after every measure, including the
                        ' mode-dependent ones, has been checked.
                        If LSize = "" Then
                            If tp = 0 Then
                                LSize = "<a href=" & LID & ".fea>Enter data</a>"
                            Else
                                LSize = "No data"
                            End If
                        End If

                        writer.WriteLine("<td class=s1>" & LSize & "</td>")

                        writer.WriteLine("</tr>")
                        rsLand.MoveNext()
                        ' The cursor moves before this test, so the last record is written and the
                        ' loop then exits without reading past it.
                        If RTCounter = RCount Then Exit Do
                    Loop
                    rsLand.Close()
                End If

                rsGroups.MoveNext()
                If GRIndex = GRCount Then Exit Do
            Loop

            rsGroups.Close()
            rsGroups = Nothing
            dbFM.Close()
            dbFM = Nothing

            ' The closing tags are written after the database is closed because they need no data.
            writer.WriteLine("</tbody>")
            writer.WriteLine("</table>")

        End If
    End Sub

    ''' <summary>
    ''' Writes one row per assessment. When assessment_data_check returns False, the figures are
    ''' replaced by "Review data" and dashes.
    ''' </summary>
    Public Sub assessment_table_html(writer)

        Dim rsAssessments As DAO.Recordset
        Dim strSQL As String
        Dim DBEngine As New DAO.DBEngine
        Dim dbFM As DAO.Database
        Dim RCount As Object
        Dim RTCounter As Object
        Dim adc As Object
        Dim Value As Object

        dbFM = DBEngine.OpenDatabase(current_fmdb)

        strSQL = "SELECT * from [Assessments]"
        rsAssessments = dbFM.OpenRecordset(strSQL)
        ' An empty Assessments table produces only a paragraph, matching the empty case of
        ' land_table_html.
        If rsAssessments.EOF Then
            writer.WriteLine("<p>None created</p>")

            rsAssessments.Close()
            dbFM.Close()
            rsAssessments = Nothing
            dbFM = Nothing

        Else
            writer.WriteLine("<table class=table1>")

            writer.WriteLine("<thead>")
            writer.WriteLine("<tr>")
            writer.WriteLine("<th>Assessment</th>")
            writer.WriteLine("<th>5% SOLVAVO Target</th>")
            writer.WriteLine("<th>SOLVAVO allocated (area)</th>")
            writer.WriteLine("<th>SOLVAVO allocated (%)</th>")
            writer.WriteLine("</tr>")
            writer.WriteLine("</thead>")

            ' The record count is taken in the same way as in land_table_html, and the loop again
            ' stops on the counter.
            rsAssessments.MoveLast()
            RCount = rsAssessments.RecordCount
            rsAssessments.MoveFirst()
            RTCounter = 0
            Do
                RTCounter = RTCounter + 1
                writer.WriteLine("<tr>")
                writer.WriteLine("<td class=s1><a href=" & rsAssessments.Fields("Assessment ID").Value & ".aa1>" & rsAssessments.Fields("Assessment name").Value & "</a></td>")

                ' The check is passed the assessment name, not its ID.
                adc = assessment_data_check(rsAssessments.Fields("Assessment name").Value)
                If adc = False Then
                    writer.WriteLine("<td class=s1>Review data</td>")
                    writer.WriteLine("<td class=s1>-</td>")
                    writer.WriteLine("<td class=s1>-</td>")
                Else
                    writer.WriteLine("<td class=s1>" & rsAssessments.Fields("Target").Value & " m²</td>")
                    writer.WriteLine("<td class=s1>" & rsAssessments.Fields("Achieved").Value & " m²</td>")

                    ' A null Target or Achieved shows 0, a Target of 0 shows "-" so that no
                    ' division by zero occurs, and otherwise the ratio is scaled so that meeting
                    ' the target exactly shows 5.
                    If IsDBNull(rsAssessments.Fields("Target").Value) Or IsDBNull(rsAssessments.Fields("Achieved").Value) Then
                        Value = 0
                    Else
                        If rsAssessments.Fields("Target").Value = 0 Then
                            Value = "-"
                        Else
                            ' For example, Achieved 300 and Target 1200 give 300 / 1200 * 5 =
                            ' 1.25. Math.Round by default rounds a midpoint to the even digit, so
                            ' the cell shows 1.2.
                            Value = rsAssessments.Fields("Achieved").Value / rsAssessments.Fields("Target").Value * 5
                            Value = Math.Round(Value, 1)
                        End If
                    End If
                    writer.WriteLine("<td class=s1>" & Value & "</td>")
                End If
                writer.WriteLine("</tr>")

                rsAssessments.MoveNext()
                If RTCounter = RCount Then Exit Do
            Loop

            ' The recordset and database are released before the closing tags are written, as in
            ' the land table.
            rsAssessments.Close()
            rsAssessments = Nothing
            dbFM.Close()
            dbFM = Nothing

            writer.WriteLine("</tbody>")
            writer.WriteLine("</table>")

        End If

    End Sub


End Module
