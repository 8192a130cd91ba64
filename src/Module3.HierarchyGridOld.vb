' Renders a grid of hierarchy codes as an HTML table of icons joined by black connector lines,
' with grid row 0 as the Section level, 1 as Division, 2 as Group and 3 as Class.
' html_hierarchy_grid_old walks the rows of dgv and writes up to four HTML table rows per grid
' row: icons, a stub below each icon, horizontal spans over sibling children, and stubs down to
' the next level. For each icon it calls get_agg_value twice against that level's score grid to
' fetch the negative and positive scores, then hands them to html_icon_with_bars. The module-level
' IconSize sets the bar height and therefore the width of every horizontal connector.
Partial Module Module3
    Public Sub html_hierarchy_grid_old(ByVal writer As System.IO.StreamWriter, ByVal dgv As DataGridView, ByVal imp_max_value As Double, ByVal SGrid As DataGridView, ByVal DGrid As DataGridView, ByVal GGrid As DataGridView, ByVal CGrid As DataGridView, ByVal TID As Integer)
        writer.WriteLine("<table class=invis2>")
        writer.WriteLine("<tbody>")
        ' Bar height follows IconSize: 32 or any unlisted size gives 5, 48 gives 10, and 64 gives
        ' 15.
        Dim bar_height As Object = 5
        If IconSize = 32 Then bar_height = 5
        If IconSize = 48 Then bar_height = 10
        If IconSize = 64 Then bar_height = 15
        Dim i As Object
        Dim j As Object
        Dim xpos As Object
        Dim icon_ID As Object
        Dim top_icon As Object
        Dim tage As Object
        Dim colx As Object
        Dim coly As Object
        Dim tage_neg As Object
        Dim tage_pos As Object
        Dim topstr As Object
        Dim topset As Object
        Dim value1 As Object
        Dim value2 As Object
        Dim rowpos As Object
        Dim colpos As Object
        Dim lastrow As Object
        Dim cellstr As Object
        Dim belowstr As Object
        Dim nextstr As Object
        lastrow = dgv.Rows.Count - 1
        ' With no rows, only the empty table and tbody tags are written.
        If lastrow = -1 Then
        Else
            rowpos = -1
            Do
                rowpos = rowpos + 1
                colpos = 0
                ' colpos selects which of the four HTML rows is written for the current grid row:
                ' 1 icons, 2 stubs under icons, 3 horizontal spans, 4 stubs down to the next row's
                ' icons.
                Do
                    colpos = colpos + 1
                    ' Grid row 3 (Class) gets only its icon row, so nothing connects below it.
                    If colpos > 1 And rowpos = 3 Then
                    Else
                        writer.WriteLine("<tr>")
                        If colpos = 1 Then
                            colx = -1
                            Do
                                colx = colx + 1
                                cellstr = CStr(dgv.Rows(rowpos).Cells(colx).value)
                                ' An empty cell becomes an empty table cell, keeping the columns
                                ' aligned with the rows above and below.
                                If cellstr = "" Then
                                    writer.WriteLine("<td style=""text-align: center; vertical-align: top;"" class=s1>" & cellstr & "</td>")
                                Else
                                    writer.WriteLine("<td style=""text-align: center; vertical-align: top;"" class=s1>")
                                    top_icon = cellstr
                                    tage_neg = 0
                                    tage_pos = 0
                                    ' The score grid and level name depend on the grid row, and
                                    ' NegPos 0 or 1 picks the negative or positive score. The cell
                                    ' text is passed where get_agg_value takes an Integer ID, so
                                    ' it is converted implicitly.
                                    If rowpos = 0 Then tage_neg = get_agg_value(SGrid, "Section", TID, top_icon, 0)
                                    If rowpos = 0 Then tage_pos = get_agg_value(SGrid, "Section", TID, top_icon, 1)
                                    If rowpos = 1 Then tage_neg = get_agg_value(DGrid, "Division", TID, top_icon, 0)
                                    If rowpos = 1 Then tage_pos = get_agg_value(DGrid, "Division", TID, top_icon, 1)
                                    If rowpos = 2 Then tage_neg = get_agg_value(GGrid, "Group", TID, top_icon, 0)
                                    If rowpos = 2 Then tage_pos = get_agg_value(GGrid, "Group", TID, top_icon, 1)
                                    If rowpos = 3 Then tage_neg = get_agg_value(CGrid, "Class", TID, top_icon, 0)
                                    If rowpos = 3 Then tage_pos = get_agg_value(CGrid, "Class", TID, top_icon, 1)
                                    ' imp_max_value is scaled by 100 before being passed on,
                                    ' together with the row index as xpos.
                                    coly = imp_max_value * 100
                                    xpos = rowpos
                                    html_icon_with_bars(writer, TID, top_icon, tage_neg, tage_pos, coly, xpos, False, True)
                                    writer.WriteLine("</td>")
                                End If
                                If colx = dgv.Columns.Count - 1 Then Exit Do
                            Loop
                        ElseIf colpos = 2 Then
                            colx = -1
                            Do
                                colx = colx + 1
                                ' A stub is drawn only where this row and the next both have a
                                ' code in the same column, so that icons with no child get no line
                                ' beneath them.
                                If CStr(dgv.Rows(rowpos).Cells(colx).value) = "" Or CStr(dgv.Rows(rowpos + 1).Cells(colx).value) = "" Then
                                    writer.WriteLine("<td style=""text-align: center; vertical-align: top;"" class=s1>" & "</td>")
                                Else
                                    writer.WriteLine("<td style=""text-align: center; vertical-align: top; height: 10px;"" class=s1>")
                                    writer.WriteLine("<img style=""border: 0px; width: 2px; height: 10px;"" src=""graphics/black.png"">")
                                    writer.WriteLine("</td>")
                                End If
                                If colx = dgv.Columns.Count - 1 Then Exit Do
                            Loop
                        ElseIf colpos = 3 Then
                            colx = -1
                            Do
                                colx = colx + 1
                                topstr = ""
                                icon_ID = ""
                                tage = ""
                                value1 = 0
                                value2 = 0
                                topstr = CStr(dgv.Rows(rowpos).Cells(colx).value)
                                icon_ID = CStr(dgv.Rows(rowpos + 1).Cells(colx).value)
                                ' tage is the parent code in the next column. For the last column
                                ' there is none, and it is left empty.
                                If colx = dgv.Columns.Count - 1 Then tage = "" Else tage = CStr(dgv.Rows(rowpos).Cells(colx + 1).value)
                                If icon_ID = "" Then
                                    writer.WriteLine("<td style=""text-align: center; vertical-align: top;"" class=s1>" & "</td>")
                                Else
                                    ' value1 stays 0 when this column has no parent code, so a run
                                    ' can start under an empty parent.
                                    If topstr <> "" Then value1 = CInt(dgv.Rows(rowpos).Cells(colx).value)
                                    If tage <> "" Then value2 = CInt(dgv.Rows(rowpos).Cells(colx + 1).value)
                                    i = 1
                                    ' When the next column has a different parent, the child
                                    ' stands alone and i stays 1. Otherwise the scan to the right
                                    ' counts how many columns the span covers.
                                    If tage <> "" AndAlso value1 <> value2 Then
                                    Else
                                        ' A column joins the span if it has a child whose parent
                                        ' is empty or equal to value1. An empty child column joins
                                        ' unless it is the last column or the next column starts a
                                        ' new parent. Example: parents [5,"","",7] and children
                                        ' [11,12,"",13] give i=2 at column 0, because column 2 is
                                        ' empty and column 3 has parent 7.
                                        For topset = colx + 1 To (dgv.Columns.Count - 1)
                                            icon_ID = CStr(dgv.Rows(rowpos + 1).Cells(topset).value)
                                            If icon_ID <> "" Then
                                                topstr = CStr(dgv.Rows(rowpos).Cells(topset).value)
                                                If topstr <> "" Then
                                                    If value1 <> CInt(dgv.Rows(rowpos).Cells(topset).value) Then Exit For
                                                End If
                                            Else
                                                If topset = (dgv.Columns.Count - 1) Then Exit For
                                                nextstr = CStr(dgv.Rows(rowpos).Cells(topset + 1).value)
                                                If nextstr <> "" Then Exit For
                                            End If
                                            i = i + 1
                                        Next
                                    End If
                                    ' A single child needs only a vertical stub. A span of i
                                    ' columns is drawn as i horizontal segments.
                                    If i = 1 Then
                                        writer.WriteLine("<td style=""text-align: center; vertical-align: top;  height: 10px"" class=s1>")
                                        writer.WriteLine("<img style=""border: 0px; width: 2px; height: 10px;"" src=""graphics/black.png"">")
                                        writer.WriteLine("</td>")
                                    Else
                                        For j = 1 To i
                                            If j = 1 Then
                                                writer.WriteLine("<td style=""text-align: right; vertical-align: middle;  height: 2px"" class=s1>")
                                                ' The end segments are half the cell width, aligned
                                                ' toward the span's interior, so that the line
                                                ' starts and ends at the centre of the outer icons.
                                                ' With IconSize 48 and bar height 10, they are 34px
                                                ' wide.
                                                writer.WriteLine("<img style=""border: 0px; width: " & ((IconSize + (bar_height * 2)) / 2) & "px; height: 2px;" & Chr(34) & " src=" & Chr(34) & "graphics/black.png" & Chr(34) & ">")
                                                writer.WriteLine("</td>")
                                            ElseIf j = i Then
                                                writer.WriteLine("<td style=""text-align: left; vertical-align: middle; height: 2px"" class=s1>")
                                                writer.WriteLine("<img style=""border: 0px; width: " & ((IconSize + (bar_height * 2)) / 2) & "px; height: 2px;" & Chr(34) & " src=" & Chr(34) & "graphics/black.png" & Chr(34) & ">")
                                                writer.WriteLine("</td>")
                                            Else
                                                writer.WriteLine("<td style=""text-align: center; vertical-align: middle; height: 2px"" class=s1>")
                                                ' Inner segments are the full width, IconSize plus
                                                ' twice the bar height, for example 68px at IconSize
                                                ' 48.
                                                writer.WriteLine("<img style=""border: 0px; width: " & (IconSize + (bar_height * 2)) & "px; height: 2px;" & Chr(34) & " src=" & Chr(34) & "graphics/black.png" & Chr(34) & ">")
                                                writer.WriteLine("</td>")
                                            End If
                                        Next
                                    End If
                                    ' This skips the columns already covered by the span. With i=2
                                    ' at column 0, the next pass starts at column 2.
                                    colx = colx + i - 1
                                End If
                                ' The check uses >= because the jump by i-1 can land on the last
                                ' column.
                                If colx >= dgv.Columns.Count - 1 Then Exit Do
                            Loop
                        ElseIf colpos = 4 Then
                            colx = -1
                            Do
                                colx = colx + 1
                                ' Each non-empty code in the next row gets a stub rising to the
                                ' horizontal span above it.
                                belowstr = CStr(dgv.Rows(rowpos + 1).Cells(colx).value)
                                If belowstr <> "" Then
                                    writer.WriteLine("<td style=""text-align: center; vertical-align: top;  height: 10px"" class=s1>")
                                    writer.WriteLine("<img style=""border: 0px; width: 2px; height: 10px;"" src=""graphics/black.png"">")
                                    writer.WriteLine("</td>")
                                Else
                                    writer.WriteLine("<td style=""text-align: center; vertical-align: top;"" class=s1>" & belowstr & "</td>")
                                End If
                                If colx = dgv.Columns.Count - 1 Then Exit Do
                            Loop
                        End If
                        writer.WriteLine("</tr>")
                    End If
                    ' After the four HTML rows, processing moves on to the next grid row. The
                    ' outer loop stops after the last row.
                    If colpos = 4 Then Exit Do
                Loop
                If rowpos = lastrow Then Exit Do
            Loop
        End If
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
    End Sub
    ''' <summary>
    ''' Looks up one aggregated score for a hierarchy item. Column names are built from ILevel, for
    ''' example "Group ID", "Group Score Neg" and "Group Score Pos". It returns 0 when the grid is
    ''' empty or no row matches.
    ''' </summary>
    Public Function get_agg_value(ByVal dgv As DataGridView, ByVal ILevel As String, ByVal TID As Integer, ByVal IID As Integer, ByVal NegPos As Integer) As Object
        get_agg_value = 0
        If dgv.Rows.Count = 0 Then
        Else
            For key As Integer = 0 To dgv.Rows.Count - 1
                ' The comparisons are late-bound on the cell values. A row must match both the top
                ' ID and the item ID.
                If dgv.Rows(key).Cells("Top ID").Value = TID Then
                    If dgv.Rows(key).Cells(ILevel & " ID").Value = IID Then
                        If NegPos = 0 Then
                            ' The scan runs to the end without stopping at a match, so if several
                            ' rows match, the last one's value is returned.
                            get_agg_value = dgv.Rows(key).Cells(ILevel & " Score Neg").Value
                        Else
                            get_agg_value = dgv.Rows(key).Cells(ILevel & " Score Pos").Value
                        End If
                    End If
                End If
                If key = dgv.Rows.Count - 1 Then Exit For
            Next
        End If
    End Function
End Module
