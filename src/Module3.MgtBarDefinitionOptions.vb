' Writes HTML fragments for reports: a two-sided impact bar graph, a one-page definition file, and
' a table of element sizes. mgt_impact_html and options_html write markup into a writer the caller
' already has open. definition_html creates its own file under LAD_path and frames its content
' with General_header and Endrep. Each database method opens efadb through DAO and closes it
' before returning. options_html also reads the module-level current_MSID to choose its query.
Partial Module Module3
    '
    '******************************************************************
    ' mgt impact mini-graph
    '******************************************************************
    '
    Public Sub mgt_impact_html(ByVal writer, ByVal i_Neg, ByVal i_Pos, ByVal MV)
        Dim scaled_neg, scaled_pos, scale, before, bar_color, bar As Object
        '
        ' this module produces coloured bar(s) with a value between 0 and 100% 
        ' then writes them as an html representation to the document object html stream 
        '
        If i_Neg = 0 Then
            ' A zero input gives an empty bar without dividing by MV.
            scaled_neg = 0
        Else
            ' The negative side uses the magnitude, so i_Neg = -30 with MV = 60 gives 50.
            scaled_neg = Math.Abs(i_Neg) / MV * 100
        End If
        If i_Pos = 0 Then
            scaled_pos = 0
        Else
            ' The positive value is used as given, without Math.Abs.
            scaled_pos = i_Pos / MV * 100
        End If
        scale = 100
        writer.WriteLine("<table style=""text-align: centre; width: 100%; height: 15px;"" cellpadding=""0"" cellspacing=""1"">")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<td style=""width: 45%; text-align: center"">")
        writer.WriteLine("<table style=""text-align: centre; width: 100%; height: 15px;"" cellpadding=""0"" cellspacing=""0"">")
        writer.WriteLine("<tbody>")
        bar_color = GetSetting(Application.ProductName, "Settings", "ColourRight", "#FF0000")
        ' A full 100% input fills at most 90% of the half-cell. For example, scaled_neg 50 gives
        ' bar 45 and before 55, so the two widths total 100.
        bar = (scaled_neg / 100) * 90
        bar = Math.Round(bar, 0)
        before = (100 - bar)
        before = Math.Round(before, 0)
        '
        writer.WriteLine("<td style=""width: " & before & "%;""></td>")
        ' The spacer comes before the coloured cell, so the negative bar grows leftward from the
        ' centre image. Its colour comes from the "ColourRight" setting, which defaults to red.
        writer.WriteLine("<td style=""background-color: " & bar_color & "; width: " & bar & "%;""></td>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
        writer.WriteLine("</td>")
        writer.WriteLine("<td style=""width: 10%; text-align: center""><img alt=""Impact on Farm management"" style=""border: 0px; width: 48px; height: 48px;"" src=""graphics/mgt_48.png""></td>")
        writer.WriteLine("<td style=""width: 45%; text-align: center"">")
        writer.WriteLine("<table style=""text-align: centre; width: 100%; height: 15px;"" cellpadding=""0"" cellspacing=""0"">")
        writer.WriteLine("<tbody>")
        ' The positive bar takes its colour from the "ColourLeft" setting, which defaults to
        ' green.
        bar_color = GetSetting(Application.ProductName, "Settings", "ColourLeft", "#228B22")
        bar = (scaled_pos / 100) * 90
        bar = Math.Round(bar, 0)
        before = (100 - bar)
        before = Math.Round(before, 0)
        ' Here the coloured cell comes before the spacer, so the positive bar grows rightward from
        ' the centre image.
        writer.WriteLine("<td style=""background-color: " & bar_color & "; width: " & bar & "%; text-align: center;""></td>")
        '
        writer.WriteLine("<td style=""width: " & before & "%;""></td>")

        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
        writer.WriteLine("</td>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")

    End Sub
    Public Sub definition_html(ByVal DID)
        Dim cnn As New DAO.DBEngine()
        Dim db As DAO.Database
        Dim rst As DAO.Recordset
        Dim qdf As DAO.QueryDef
        Dim strSQL, strFilename As String
        ''
        db = cnn.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        ''
        strSQL = "SELECT * from [Definitions] where [DID] = [pDID]"
        ' DID is bound through the pDID parameter rather than joined into the SQL text.
        qdf = db.CreateQueryDef("", strSQL)
        qdf.Parameters("pDID").Value = DID
        rst = qdf.OpenRecordset()
        strFilename = LAD_path & "\definition.htm"
        Using swDef As System.IO.StreamWriter = New System.IO.StreamWriter(strFilename)
            General_header(swDef, "report")
            swDef.WriteLine("<h1>Definition</h1>")
            ' Term and Definition are read from the row the recordset is positioned on after
            ' opening.
            swDef.WriteLine("<h2>" & rst.Fields("Term").Value & "</h2>")
            swDef.WriteLine("<p>" & rst.Fields("Definition").Value & "</p>")
            ' The Image column is optional, and the img tag is written only when it holds a value.
            ' The path is taken relative to the graphics folder.
            If Not IsDBNull(rst.Fields("Image").Value) Then
                swDef.WriteLine("<p><img src=""graphics/" & rst.Fields("Image").Value & """></p>")
            End If
            Endrep(swDef)
        End Using

        ' The StreamWriter has already been closed by the Using block. DAO objects are released
        ' here in reverse order of creation.
        rst.Close()
        rst = Nothing
        qdf.Close()
        qdf = Nothing
        db.Close()
        db = Nothing
    End Sub
    Public Sub options_html(ByVal writer, ByVal T_percent, ByVal FT, ByVal solvavo_year)
        Dim strSQL As String
        Dim cnn As New DAO.DBEngine()
        Dim db As DAO.Database
        Dim qdf As DAO.QueryDef
        Dim rc, unt As Object
        Dim counter, rec_count As Object
        ''
        Dim rst11 As DAO.Recordset
        ''
        Dim element_size = (1 - T_percent) * FT
        writer.WriteLine("<table class=table1>")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<thead>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<th>SOLVAVO Element</th>")
        writer.WriteLine("<th>Size</th>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</thead>")
        ''
        db = cnn.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        ''
        If current_MSID = 0 Then
            strSQL = "SELECT * from [Elements]"
        Else
            strSQL = "SELECT * from [Element CW] where [Member State ID] = " & current_MSID & _
                " and [Activated] = 'Y' and [SOLVAVO Year] = [pSolvavoYear]"
        End If
        qdf = db.CreateQueryDef("", strSQL)
        ' Only the Element CW query declares pSolvavoYear, so the parameter is set only on that
        ' branch.
        If current_MSID <> 0 Then qdf.Parameters("pSolvavoYear").Value = solvavo_year
        rst11 = qdf.OpenRecordset()
        ''
        If Not (rst11.BOF And rst11.EOF) Then
        ' MoveLast is called first so that RecordCount counts every row. MoveFirst then returns to
        ' the start.
        rst11.MoveLast()
        rec_count = rst11.RecordCount
        rst11.MoveFirst()
        counter = 0
        ' The loop stops after rec_count rows instead of testing EOF.
        Do
            counter = counter + 1
            writer.WriteLine("<tr>")
            ' The size is divided by Conversion and then by Weighting, then rounded up. For
            ' example, 150/4/1 = 37.5 becomes 38.
            rc = (element_size / rst11.Fields("Conversion").Value) / rst11.Fields("Weighting").Value
            rc = Math.Ceiling(rc)
            writer.WriteLine("<td class=s1>" & get_element_name(rst11.Fields("Element ID").Value, 2) & "</td>")
            unt = unit_convert_tostring(rst11.Fields("Unit ID").Value, 2)
            writer.WriteLine("<td class=s1>" & rc & " " & unt & "</td>")
            writer.WriteLine("</tr>")
            If counter = rec_count Then Exit Do
            rst11.MoveNext()
        Loop
        End If
        rst11.Close()
        rst11 = Nothing
        qdf.Close()
        qdf = Nothing
        ''
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
        db.Close()
        db = Nothing
    End Sub
End Module
