' Writes HTML fragments for the feature wizard to an open StreamWriter. One part reads the
' Features table of the Access database named by efadb and writes it as a bullet list of links.
' The other two walk DataGridView rows: one builds a feature table with impact icons from a second
' grid, and the other builds a six-column impact summary table. Each routine writes its own
' opening and closing tags, and only the caller closes the writer.
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Imports System.IO

Partial Module Module3
    Sub html_featurewiz_featurelist(ByVal writer As StreamWriter)
        ' List of Features as a list
        writer.WriteLine("<h1>Features</h1>")
        writer.WriteLine("<ul>")
        Dim database As DAO.Database
        Dim dbengine As New DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim rowcount As Object
        Dim row As Object

        Dim fname_short As Object
        Dim fid As Object


        database = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        Dim SQL_string As String

        SQL_string = "SELECT * from [Features]"
        rs = database.OpenRecordset(SQL_string)
        ' The heading and opening list tag were already written, so an empty table still gets the
        ' closing tag.
        If rs.EOF Then
            writer.WriteLine("</ul>")
            rs.Close()
        Else
            ' DAO fills RecordCount only as far as the cursor has read, so moving to the last
            ' record first gives the full count before returning to the start.
            rs.MoveLast()
            rowcount = rs.RecordCount
            rs.MoveFirst()
            For row = 1 To rowcount Step 1
                ' Skipped rows jump to MoveNext so the cursor still advances in step with the row
                ' counter.
                If rs.Fields("Can create new").Value = "N" Then
                    GoTo skip_feature
                End If
                If IsDBNull(rs.Fields("Feature name short").Value) Then GoTo skip_feature
                fid = rs.Fields("Feature ID").Value
                fname_short = rs.Fields("Feature name short").Value
                ' The link target is the feature ID plus ".fff", so ID 12 gives href=12.fff.
                writer.WriteLine("<li><a href=" & fid & ".fff>" & fname_short & "</a></li>")
skip_feature:
                rs.MoveNext()
            Next row
            writer.WriteLine("</ul>")
            rs.Close()
        End If
        rs = Nothing
        database.Close()
        database = Nothing
    End Sub

    ''' <summary>
    ''' Writes one table row per feature in dgv. For each icon row in igrid, it draws an icon only
    ''' when that icon's Neg/Pos values are not the same for all features.
    ''' </summary>
    Sub html_featurewiz_classes_icons(ByVal writer As StreamWriter, ByVal dgv As DataGridView, ByVal pname As String, ByVal igrid As DataGridView)
        Dim rowscount1, row1, irow, row2, p, m As Object
        Dim impacts_found As Object
        Dim fid, fname, cid, icon_id, icon_type As Object

        writer.WriteLine("<table class=table1>")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<thead>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<th>" & pname & "</th>")
        writer.WriteLine("<th>Impact</th>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</thead>")

        ' This is the last row index, so -1 means an empty grid and only the closing tags are
        ' written.
        rowscount1 = dgv.Rows.Count - 1 ' how many features 
        If rowscount1 = -1 Then GoTo no_features

        icon_id = 0
        ' Counters start at -1 because each loop increments before reading.
        row1 = -1
        Do
            ' Step through all the features

            row1 = row1 + 1
            writer.WriteLine("<tr>")
            fid = dgv.Rows(row1).Cells(0).Value
            fname = dgv.Rows(row1).Cells(1).Value

            writer.WriteLine("<td class=s1><a href=" & fid & ".xxx>" & fname & "</a></td>")
            writer.WriteLine("<td class=s1>")

            ' Look for impacts for each feature in the impacts grid

            irow = -1
            ' Row 0 is read before any exit check, so igrid needs at least one row.
            Do
                irow = irow + 1
                icon_id = igrid.Rows(irow).Cells(0).Value
                icon_type = igrid.Rows(irow).Cells(1).Value
                p = 0
                m = 0
                impacts_found = False

                row2 = -1
                ' The first feature's values are stored in p (Neg) and m (Pos), and each later
                ' feature is compared with them. For example, Neg values 0, 0, 2 set impacts_found
                ' at the third feature.
                Do
                    ' Note that I only need to check if any exist
                    row2 = row2 + 1

                    ' Each feature ID names two igrid columns, so ID 7 reads "7 Neg" and "7 Pos".
                    cid = dgv.Rows(row2).Cells(0).Value ' get feature class ID
                    If row2 = 0 Then
                        p = igrid.Rows(irow).Cells(cid & " Neg").Value
                        m = igrid.Rows(irow).Cells(cid & " Pos").Value
                    Else
                        If (p <> igrid.Rows(irow).Cells(cid & " Neg").Value) Then
                            impacts_found = True
                        End If
                        If (m <> igrid.Rows(irow).Cells(cid & " Pos").Value) Then
                            impacts_found = True
                        End If
                    End If
                    If row2 = dgv.Rows.Count - 1 Then Exit Do
                Loop
                If impacts_found = True Then
                    ' The shown values are the current feature's own, not the first feature's.
                    p = igrid.Rows(irow).Cells(fid & " Neg").Value
                    m = igrid.Rows(irow).Cells(fid & " Pos").Value
                    html_icon_with_bars(writer, icon_id, icon_type, p, m, 100, 1, True, False)
                End If
                If irow = igrid.Rows.Count - 1 Then Exit Do
            Loop
            writer.WriteLine("</td>")
            writer.WriteLine("</tr>")
            If row1 = rowscount1 Then Exit Do ' reached end of features
        Loop
no_features:
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
    End Sub

    ''' <summary>
    ''' Writes one table row per dgv row, translating the first two cells through lookup functions.
    ''' </summary>
    Sub impact_sum_grid_html(ByVal writer As StreamWriter, ByVal dgv As DataGridView)
        Dim row, col, rowscount, dbr As Object
        Dim total As Object

        writer.WriteLine("<table class=table1>")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<thead>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<th>SOLVAVO Element</th>")
        writer.WriteLine("<th>Feature/land</th>")
        writer.WriteLine("<th>SOLVAVO contribution</th>")
        writer.WriteLine("<th>Ecosystem services</th>")
        writer.WriteLine("<th>Biodiversity</th>")
        writer.WriteLine("<th>Management</th>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</thead>")

        ' First find the number of rows to read
        rowscount = dgv.Rows.Count - 1
        If rowscount = -1 Then GoTo no_classes
        dbr = 0
        row = -1
        Do
            row = row + 1
            writer.WriteLine("<tr>")
            ' Write the data in there according to the original layout
            col = -1
            Do
                col = col + 1
                total = ""
                ' Only one test matches per column, and total is reset to "" each pass. Column 2
                ' gets a percent sign, so 35 is written as "35%".
                If col = 0 Then total = get_element_name(dgv.Rows(row).Cells(col).value, 2)
                If col = 1 Then total = get_land_name(dgv.Rows(row).Cells(col).value)
                If col = 2 Then total = dgv.Rows(row).Cells(col).value & "%"
                If col = 3 Then total = dgv.Rows(row).Cells(col).value
                If col = 4 Then total = dgv.Rows(row).Cells(col).value
                If col = 5 Then total = dgv.Rows(row).Cells(col).value
                writer.WriteLine("<td class=s1>" & total & "</td>")
                ' Only columns 0 to 5 are read, so any extra grid columns are ignored.
                If col = 5 Then Exit Do
            Loop
            If row = rowscount Then Exit Do
        Loop
no_classes:
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
    End Sub
End Module
