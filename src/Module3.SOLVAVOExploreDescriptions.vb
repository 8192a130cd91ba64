' Writes HTML fragments for a SOLVAVO page to a writer supplied by the caller. The fragments cover
' a heading with the name, year and flag image, an element's name and description, its unit and
' factors, a land feature's measurements, and a parameter's description with its class options and
' links. Each routine only appends lines, so the caller builds the surrounding page and chooses
' the order of sections. parameter_desc_html calls parameter_classes_html, which opens the
' database, reads the Parameter classes table and closes it before returning.
Partial Module Module3
    Sub solvavo_explore_header(writer, MSID, solvavo_year)
        writer.WriteLine("<table class=heading>")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<thead>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<th>" & get_MS_name(MSID, 1) & " - " & solvavo_year & "</th>")
        ' The flag path is built from MSID directly, so graphics/flags needs a PNG named after
        ' each ID, e.g. MSID 7 gives graphics/flags/7.png.
        writer.WriteLine("<th class=close><img alt=" & """" & get_MS_name(MSID, 1) & """" & " style=" & """" & "border: 0px; width: 48px; height: 48px;" & """" & " src=" & """" & "graphics/flags/" & MSID & ".png" & """" & "></th>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</thead>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
        writer.WriteLine("<hr>")
    End Sub
    Sub solvavo_desc_html(writer, EID, MSID)
        writer.WriteLine("<h1>" & get_element_name(EID, 1) & "</h1>")
        writer.WriteLine("<p>" & get_element_desc(EID) & "</p>")
    End Sub
    Sub solvavo_calc_details_html(writer, EID, MSID, solvavo_year)
        writer.WriteLine("<h3>SOLVAVO calculation details:</h3>")
        Dim units
        units = get_SOLVAVO_Unit(EID, MSID, 2, solvavo_year)
        ' Only this unit is rewritten, as an HTML entity so the superscript renders; other units
        ' pass through unchanged.
        If units = "m²" Then
            units = "m&sup2;"
        End If
        writer.WriteLine("<p align=left>Dimension units: " & units & "<br>")
        writer.WriteLine("<align=left>Conversion factor: " & get_SOLVAVO_CW(EID, MSID, 1, solvavo_year) & "<br>")
        writer.WriteLine("<align=left>Weighting factor: " & get_SOLVAVO_CW(EID, MSID, 2, solvavo_year) & "</p>")
    End Sub
    Sub land_desc_html(writer, LID)
        writer.WriteLine("<p align=left><h2>" & get_land_name(LID) & "</h2></p>")
        writer.WriteLine("<p align=left>Feature type: " & get_feature_name(get_land_feature_ID(LID)) & "<br>")
        Dim size, width, length, trees, output
        size = Nothing
        width = Nothing
        length = Nothing
        trees = Nothing
        ' The negative second arguments select which measurement get_land_size returns, matching
        ' the labels below: -4 area, -5 width, -6 length, -7 tree count.
        size = get_land_size(LID, -4)
        width = get_land_size(LID, -5)
        length = get_land_size(LID, -6)
        trees = get_land_size(LID, -7)

        output = ""

        ' Measurements are appended in the order length, width, area, trees, with "; " added only
        ' once output already holds text; e.g. length 12.34 and area 50 with no width or trees
        ' give "Length: 12.3m; Area: 50m²".
        If Not IsNothing(length) And length <> 0 Then output = output & "Length: " & Math.Round(length, 1) & "m"
        If Not IsNothing(width) And width <> 0 Then
            If output <> "" Then output = output & "; "
            output = output & "Width: " & Math.Round(width, 1) & "m"
        End If
        If Not IsNothing(size) And size <> 0 Then
            If output <> "" Then output = output & "; "
            output = output & "Area: " & Math.Round(size, 1) & "m²"
        End If
        If Not IsNothing(trees) And trees <> 0 Then
            If output <> "" Then output = output & "; "
            output = output & "Trees: " & Math.Round(trees, 1)
        End If
        ' Zero or missing values are all skipped, so a feature with none of them set reads "Not
        ' specified".
        If output = "" Then output = "Not specified"
        writer.WriteLine("Size: " & output & "<br>")
    End Sub
    Sub parameter_desc_html(writer, PID, solvavo_year)
        Dim desc, url, check, tempstring, result, temp2, temp3
        writer.WriteLine("<h2>" & get_parameter_name_fromID(PID) & "</h2>")
        desc = get_parameter_desc(PID)
        If desc <> "" Then writer.WriteLine("<p>" & desc & "</p>")
        ' Class options go between the description and the link list.
        parameter_classes_html(writer, PID, solvavo_year)
        url = get_parameter_url(PID)
        If url <> "" Then
            writer.WriteLine("<p>Further information:</p>")
            writer.WriteLine("<ul>")
            tempstring = url
            ' The URL field can hold several addresses separated by "; ". Each pass writes the
            ' text before the first separator as a list item and keeps the remainder after the
            ' semicolon. A piece with no separator is written last and ends the loop.
            Do
                check = InStr(1, tempstring, "; ", vbTextCompare)
                If check = 0 Then
                    result = tempstring
                    writer.WriteLine("<li><a href=" & result & ">" & result & "</a></li>")
                    Exit Do
                Else
                    temp2 = tempstring
                    result = temp2.substring(0, (check - 1))
                    writer.WriteLine("<li><a href=" & result & ">" & result & "</a></li>")
                    temp3 = temp2.substring(check)
                    tempstring = temp3
                End If
            Loop
            writer.WriteLine("</ul>")
        End If
    End Sub
    Sub parameter_classes_html(writer, PID, solvavo_year)
        Dim strSQL As String
        Dim rst As DAO.Recordset
        ' CLng turns PID into a whole number before it is placed in the query text.
        strSQL = "SELECT * from [Parameter classes] where [Parameter ID] = " & CLng(PID)
        Dim dbs As DAO.Database
        Dim dbEngine As New DAO.DBEngine
        dbs = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        rst = dbs.OpenRecordset(strSQL)
        ' With no matching classes, no options heading or list is written.
        If rst.EOF = True Then
            rst.Close()
        Else
            Dim count, total, valid As Object
            ' Moving to the last row makes the DAO RecordCount cover every row. The loop stops on
            ' this total rather than testing EOF.
            rst.MoveLast()
            total = rst.RecordCount
            rst.MoveFirst()
            writer.WriteLine("<p>Options available:</p>")
            count = 0
            writer.WriteLine("<ul>")
            Do
                count = count + 1
                ' The species filter applies only when FullSOLVAVOList is 0, and only to parameters
                ' 58, 59 and 60; parameter 61 is listed unfiltered.
                If FullSOLVAVOList = 0 Then
                    ' Parameters 59, 58 and 60 each pass a different code (18, 19, 16) to
                    ' is_species_valid with current_MSID and the year. A False result jumps past
                    ' the write.
                    If PID = 59 Then
                        valid = is_species_valid(current_MSID, 18, rst.Fields("Class ID").Value, solvavo_year)
                        If valid = False Then GoTo skip_that
                    End If
                    If PID = 58 Then
                        valid = is_species_valid(current_MSID, 19, rst.Fields("Class ID").Value, solvavo_year)
                        If valid = False Then GoTo skip_that
                    End If
                    If PID = 60 Then
                        valid = is_species_valid(current_MSID, 16, rst.Fields("Class ID").Value, solvavo_year)
                        If valid = False Then GoTo skip_that
                    End If
                End If
                ' These four parameters show Extended data 1 in italics with Extended data 2 in
                ' brackets; all others show the class name.
                If PID = 58 Or PID = 59 Or PID = 60 Or PID = 61 Then
                    writer.WriteLine("<li><i>" & rst.Fields("Extended data 1").Value & "</i> (" & rst.Fields("Extended data 2").Value & ")</li>")
                Else
                    writer.WriteLine("<li>" & rst.Fields("Class name").Value & "</li>")
                End If
' Skipped rows still reach the count check and MoveNext, so filtering a row does not end the loop
' early.
skip_that:
                If count = total Then Exit Do
                rst.MoveNext()
            Loop
            writer.WriteLine("</ul>")
            rst.Close()
        End If
        ' The database is closed in both branches, after the recordset.
        dbs.Close()
        rst = Nothing
        dbs = Nothing
    End Sub
End Module
