' Writes HTML fragments for a wizard report using a StreamWriter-style writer: per-feature SOLVAVO
' element tables and per-element species rules read from the Access database at efadb through DAO,
' plus a summary of three wizard grids. The database routines each open their own DBEngine and
' connection and close it before returning. They filter queries by member state, element or
' feature ID and year, then count rows with MoveLast/RecordCount/MoveFirst before looping exactly
' that many times. features_solvavo_html calls the other element writers inside an open table
' cell, so those must write only cell-level markup to the same writer. wiz_summary_html reads each
' grid twice: once to see whether any row qualifies, once to write the qualifying rows.
Imports Microsoft.Office.Interop
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.IO

Partial Module Module3
    ''' <summary>
    ''' Writes the SOLVAVO section for one feature: one table row per element linked to the MSID, FID
    ''' and year, or a not-applicable line if none is linked.
    ''' </summary>
    Sub features_solvavo_html(ByVal writer, ByVal MSID, ByVal FID, ByVal solvavo_year)
        ' Open the Access table of SOLVAVO elements for the feature
        Dim sqlStr As String
        Dim coneFA As DAO.Database
        Dim dbe As DAO.DBEngine
        Dim SOLVAVO_set As DAO.Recordset

        dbe = New DAO.DBEngine
        ' The connection opened here is closed at the end of the routine on both the empty and the
        ' non-empty path.
        coneFA = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_PASSWORD")

        ' Each ID passes through CLng before concatenation, so non-numeric input raises a
        ' conversion error rather than changing the SQL text; for example, MSID "3" yields "[MSID]
        ' = 3".
        sqlStr = "SELECT * from [Element-Features] where [MSID] = " & CLng(MSID) & " and [FID] = " & CLng(FID) & " and [SOLVAVO Year] = " & CLng(solvavo_year)

        SOLVAVO_set = coneFA.OpenRecordset(sqlStr)

        writer.WriteLine("<p><b>Ecological Focus Area (SOLVAVO) Details:</b></p>")

        ' EOF straight after opening means no row matches the feature, member state and year.
        If SOLVAVO_set.EOF Then
            ' Empty set
            writer.WriteLine("<p>Not applicable in " & get_MS_name(MSID, 1) & "</p>")
            SOLVAVO_set.Close()
        Else
            writer.WriteLine("<p>Can be used for the following SOLVAVO elements:</p>")

            Dim i, nrows, eid, el_name
            ' A DAO recordset reports its full RecordCount only after the last record has been
            ' visited; MoveFirst then rewinds so the loop starts on the first row.
            SOLVAVO_set.MoveLast()
            nrows = SOLVAVO_set.RecordCount
            SOLVAVO_set.MoveFirst()

            writer.WriteLine("<table class=table1>")
            writer.WriteLine("<tbody>")
            writer.WriteLine("<thead>")
            writer.WriteLine("<tr>")
            writer.WriteLine("<th>SOLVAVO Element</th>")
            writer.WriteLine("<th>Rules</th>")
            writer.WriteLine("</tr>")
            writer.WriteLine("</thead>")

            i = 0
            ' The counter is checked after each row is written and before MoveNext, so the cursor
            ' never moves past the last record; with nrows = 2 the loop writes row 1, moves,
            ' writes row 2 and exits.
            Do
                i = i + 1

                writer.WriteLine("<tr>")
                eid = SOLVAVO_set.Fields("EID").Value
                el_name = get_element_name(eid, 2)

                writer.WriteLine("<td class=s1>" & el_name & "</td>")

                ' The three helpers share this writer, MSID, element ID and year, and their output
                ' lands inside this one cell in the order dimensions, other, species.
                writer.WriteLine("<td class=s1>")
                ' Summarizes all the dimensions for one element (not yet including the species bits)
                solvavo_dimensions_html(writer, MSID, eid, solvavo_year)
                solvavo_other_html(writer, MSID, eid, solvavo_year)

                ' Lists all the species rules
                solvavo_species_summary_html(writer, MSID, eid, solvavo_year)
                writer.WriteLine("</td>")

                writer.WriteLine("</tr>")

                If i = nrows Then Exit Do
                SOLVAVO_set.MoveNext()

            Loop
            ' This close covers the non-empty branch; the empty branch closes at its own line, so
            ' the recordset is closed once on either path.
            SOLVAVO_set.Close()

            writer.WriteLine("</tbody>")
            writer.WriteLine("</table>")

        End If
        SOLVAVO_set = Nothing

        coneFA.Close()
        coneFA = Nothing
    End Sub
    Sub solvavo_species_full_html(ByVal writer, ByVal MSID, ByVal EID, ByVal solvavo_year)
        ' Summarises the species rules for an SOLVAVO element for the HTML output
        ' Needs MSID, EID then Read the file
        Dim el_name, i
        Dim minMS, sl, max_nrows
        Dim sqlStr As String
        Dim coneSOLVAVO_new As DAO.Database
        Dim dbe As DAO.DBEngine
        Dim SOLVAVO_set As DAO.Recordset

        dbe = New DAO.DBEngine
        coneSOLVAVO_new = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_PASSWORD")

        ' minMS stays 0 when the species-numbers table has no matching row; otherwise only the
        ' first matching row's Number is used.
        minMS = 0
        sqlStr = "SELECT * from [Rules - Species numbers] where [MSID] = " & CLng(MSID) & " and [EID] = " & CLng(EID) & " and [SOLVAVO Year] = " & CLng(solvavo_year)
        SOLVAVO_set = coneSOLVAVO_new.OpenRecordset(sqlStr)
        If SOLVAVO_set.EOF Then
            minMS = 0
        Else
            minMS = SOLVAVO_set.Fields("Number").Value
        End If

        SOLVAVO_set.Close()

        ' Get the details for species groups
        sqlStr = "SELECT * from [Species Groups] where [MSID] = " & CLng(MSID) & " and [EID] = " & CLng(EID) & " and [SOLVAVO Year] = " & CLng(solvavo_year)
        SOLVAVO_set = coneSOLVAVO_new.OpenRecordset(sqlStr)

        If SOLVAVO_set.EOF Then
            ' Not applicable
            SOLVAVO_set.Close()
        Else
            writer.WriteLine("<h3>Species rules</h3>")

            ' Only element 18 states the minimum count; every other element asks for one species.
            ' WriteLine ends each fragment with a line break, which HTML renders as a space, so
            ' the sentence continues with the text written below.
            If EID = 18 Then
                writer.WriteLine("<p>You must grow a minimum of " & minMS & " species from ")
            Else
                writer.WriteLine("<p>You must grow one species from")
            End If

            SOLVAVO_set.MoveLast()
            max_nrows = SOLVAVO_set.RecordCount
            SOLVAVO_set.MoveFirst()

            ' The sentence ending depends on the group count, e.g. three groups give "...from
            ' different groups listed below:".
            If max_nrows > 1 Then
                writer.WriteLine("different groups listed below:</p>")
            Else
                writer.WriteLine("the list below:</p>")
            End If

            Dim sqlStr2 As String, groups As Object, sp_nrows As Object, Species_set As DAO.Recordset

            i = 0
            Do
                i = i + 1
                groups = SOLVAVO_set.Fields.Item("Group ID").Value
                ' This table names its columns [Member State ID] and [Element ID] rather than MSID
                ' and EID as the other tables do.
                sqlStr2 = "SELECT * from [Rules - Species] where [Member State ID] = " & CLng(MSID) & " and [Element ID] = " & CLng(EID) & " and [Group ID] = " & CLng(groups) & " and [SOLVAVO Year] = " & CLng(solvavo_year)

                Species_set = coneSOLVAVO_new.OpenRecordset(sqlStr2)
                ' A group with no species writes nothing, not even its heading.
                If Species_set.EOF Then
                    ' Empty set
                    Species_set.Close()
                Else
                    Species_set.MoveLast()
                    sp_nrows = Species_set.RecordCount
                    Species_set.MoveFirst()

                    sl = ""
                    el_name = SOLVAVO_set.Fields.Item("Group Name").Value
                    ' Heading for element
                    If EID = 16 Then
                        ' length - (length - 4) equals 4, so this drops the first four characters
                        ' of the group name; "ABCDxyz" gives "xyz". A name shorter than the cut
                        ' makes Substring throw ArgumentOutOfRangeException. Elements other than
                        ' 16, 18 and 19 leave sl empty.
                        sl = el_name.substring(el_name.length - (el_name.length - 4))
                    End If
                    If EID = 18 Then
                        sl = el_name.substring(el_name.length - (el_name.length - 3))
                    End If
                    If EID = 19 Then
                        ' Heading for element
                        sl = el_name.substring(el_name.length - (el_name.length - 4))
                    End If

                    ' Loops through the species
                    Dim j, param

                    param = 0

                    ' param selects what parameter_class_from_ID looks up for this element; any
                    ' other element passes 0.
                    If EID = 16 Then
                        param = 60
                    ElseIf EID = 18 Then
                        param = 59
                    ElseIf EID = 19 Then
                        param = 58
                    End If

                    ' Only write heading if more than one option for this element
                    If max_nrows > 1 Then
                        ' A single group needs no sub-heading because the sentence above already
                        ' says "the list below".
                        writer.WriteLine("<p>" & sl & "</p>")
                    End If

                    writer.WriteLine("<ul>")
                    j = 0
                    Do
                        j = j + 1
                        ' The same Species ID is looked up twice, with third argument 2 for the
                        ' italic text and 3 for the text in brackets.
                        writer.WriteLine("<li><i>" & parameter_class_from_ID(param, Species_set.Fields.Item("Species ID").Value, 2) & "</i> (" & parameter_class_from_ID(param, Species_set.Fields.Item("Species ID").Value, 3) & ")</li>")

                        If j = sp_nrows Then Exit Do
                        Species_set.MoveNext()
                    Loop
                    writer.WriteLine("</ul>")

                    Species_set.Close()
                End If
                ' The group counter advances for empty groups too, so the outer loop still stops
                ' after exactly max_nrows rows.
                If i = max_nrows Then Exit Do

                SOLVAVO_set.MoveNext()
            Loop

            SOLVAVO_set.Close()
            SOLVAVO_set = Nothing
        End If

        coneSOLVAVO_new.Close()
        coneSOLVAVO_new = Nothing

    End Sub
    ''' <summary>
    ''' Writes the wizard summary: options, non-zero SOLVAVO element counts, and visible whole-farm
    ''' parameters that hold a value.
    ''' </summary>
    Sub wiz_summary_html(ByVal writer As System.IO.StreamWriter, ByVal dgvO As System.Windows.Forms.DataGridView, ByVal dgvSOLVAVO As System.Windows.Forms.DataGridView, ByVal dgvWF As System.Windows.Forms.DataGridView)
        ' Puts a table in the writer with the summary from the wizard
        Dim sh

        writer.WriteLine("<h1>Summary and check</h1>")
        writer.WriteLine("<p class=s1>Please check the details you have selected below. If you would like to proceed click on the 'Finish' button and the file will be created. Click on the 'Previous' button to go back and amend and items.</p>")

        writer.WriteLine("<h2>Options</h2>")
        writer.WriteLine("<table class=table1>")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<thead>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<th>Option</th>")
        writer.WriteLine("<th>Value</th>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</thead>")

        ' Starting at -1 makes the first index 0; the loop exits after index Count - 1, and
        ' because row 0 is read before that check, dgvO must hold at least one row.
        sh = -1
        Do
            sh = sh + 1
            writer.WriteLine("<tr>")
            writer.WriteLine("<td class=s1>" & dgvO.Rows(sh).Cells(0).Value & "</td>")
            writer.WriteLine("<td class=s1>" & dgvO.Rows(sh).Cells(1).Value & "</td>")
            writer.WriteLine("</tr>")
            If sh = (dgvO.Rows.Count - 1) Then Exit Do
        Loop
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")

        ' SOLVAVO elements summary
        writer.WriteLine("<h2>SOLVAVO elements</h2>")

        ' This pass only detects whether any row has a non-empty, non-zero count in column 2; if
        ' none does, the message replaces the table and control jumps past it.
        sh = -1
        Do
            sh = sh + 1
            ' Row 0 is read before the count is checked, so dgvSOLVAVO must hold at least one row.
            If (Not IsNothing(dgvSOLVAVO.Rows(sh).Cells(2).Value)) Then
                ' Late-bound comparison with 0, so a count of 0 is treated the same as an empty
                ' cell.
                If dgvSOLVAVO.Rows(sh).Cells(2).Value <> 0 Then
                    Exit Do
                End If
            End If
            If sh = (dgvSOLVAVO.Rows.Count - 1) Then
                writer.WriteLine("<p class=s1>No features selected.</p>")

                GoTo WholeFarm
            End If
        Loop

        writer.WriteLine("<table class=table1>")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<thead>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<th>SOLVAVO Element</th>")
        writer.WriteLine("<th>Number</th>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</thead>")

        ' Second pass over the same rows with the same filter, writing the name from column 1 and
        ' the count from column 2.
        sh = -1
        Do
            sh = sh + 1
            ' If there is a table entry
            If (Not IsNothing(dgvSOLVAVO.Rows(sh).Cells(2).Value)) Then
                If dgvSOLVAVO.Rows(sh).Cells(2).Value <> 0 Then
                    ' And is not zero
                    writer.WriteLine("<tr>")
                    writer.WriteLine("<td class=s1>" & dgvSOLVAVO.Rows(sh).Cells(1).Value & "</td>")
                    writer.WriteLine("<td class=s1>" & dgvSOLVAVO.Rows(sh).Cells(2).Value & "</td>")
                    writer.WriteLine("</tr>")
                End If
            End If
            If sh = (dgvSOLVAVO.Rows.Count - 1) Then Exit Do
        Loop

        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")

' Reached both by the GoTo when no element is selected and by falling through after the element
' table.
WholeFarm:
        ' Parameters selected
        If dgvWF.Rows.Count = 0 Then Exit Sub
        writer.WriteLine("<h2>Whole farm parameters</h2>")
        sh = -1
        Do
            sh = sh + 1
            ' Hidden rows are ignored even if they hold a value, so only rows currently visible in
            ' the grid count as set.
            If dgvWF.Rows(sh).Visible = True Then
                If (Not IsNothing(dgvWF.Rows(sh).Cells("Value").Value)) Then
                    ' A value is taken as set when it is neither Nothing nor the empty string.
                    If dgvWF.Rows(sh).Cells("Value").Value <> "" Then
                        Exit Do
                    End If
                End If
            End If
            If sh = (dgvWF.Rows.Count - 1) Then
                writer.WriteLine("<p class=s1>No parameters set.</p>")
                Exit Sub
            End If
        Loop

        writer.WriteLine("<table class=table1>")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<thead>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<th>Parameter</th>")
        writer.WriteLine("<th>Value</th>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</thead>")

        ' Writes the Item and Value columns for each row that passes the same visibility and value
        ' test as the first pass.
        sh = -1
        Do
            sh = sh + 1
            ' If there is a table entry
            If dgvWF.Rows(sh).Visible = True Then
                If (Not IsNothing(dgvWF.Rows(sh).Cells("Value").Value)) Then
                    If dgvWF.Rows(sh).Cells("Value").Value <> "" Then
                        writer.WriteLine("<tr>")
                        writer.WriteLine("<td class=s1>" & dgvWF.Rows(sh).Cells("Item").Value & "</td>")
                        writer.WriteLine("<td class=s1>" & dgvWF.Rows(sh).Cells("Value").Value & "</td>")
                        writer.WriteLine("</tr>")
                    End If
                End If
            End If
            If sh = (dgvWF.Rows.Count - 1) Then Exit Do
        Loop

        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")

    End Sub

End Module
