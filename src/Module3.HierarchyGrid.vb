' Writes one hierarchy diagram as an HTML table, reading its layout from a DataGridView in which
' each grid row is one level below the root and each column is a horizontal slot holding an item
' id or nothing. The root TID is drawn first in column 0. Each grid row then becomes an icon row
' followed by connector rows, built from a 2-pixel image stretched vertically or horizontally.
' Icon cells get their two impact figures from get_aggregated_impact and are drawn by
' html_icon_with_bars. Connector widths come from the shared IconSize, so horizontal segments meet
' the centres of the icon columns.
Imports System.Math
Imports System.IO

Partial Module Module3

    ''' <summary>
    ''' The grid must be filled before the call, with blank or Nothing cells meaning an empty slot.
    ''' Filled cells in any row that has a row below it must convert with CInt, because parents are
    ''' compared as integers when children are grouped under them.
    ''' </summary>
    Public Sub html_hierarchy_grid(ByVal writer As StreamWriter, ByVal dgv As DataGridView, ByVal imp_max_value As Double, ByVal TID As Integer, ByVal GIDorLID As Integer, ByVal tp2 As Integer)
        writer.WriteLine("<table class=invis2>")
        writer.WriteLine("<tbody>")
        Dim max_levels, imp1, imp3, imp_max, m, n, jc, c, arrow_start, c2, cbm, levels2show, rowsinGroup, last_group_col, tempcolnr, counter, counter2, next_point, next_point2, target, numb, inc, stop_levels, main_levels As Object
        Dim value1, value2, value3, value4, value5, value6, value7, value8, t1, t2 As String
        Dim next_arrow, last_arrow As Object
        ' Extra space on each side of an icon column. A full horizontal segment is IconSize + 2 ×
        ' arrowsize wide, e.g. 48 + 20 = 68 px, and the half segments that start or end a line are
        ' 34 px. Sizes other than 32, 48 and 64 keep the default of 5.
        Dim arrowsize As Object = 5
        If IconSize = 32 Then
            arrowsize = 5
        End If
        If IconSize = 48 Then
            arrowsize = 10
        End If
        If IconSize = 64 Then
            arrowsize = 15
        End If
        ' Counts rows with a filled first cell only to decide whether anything is drawn. VB treats
        ' Nothing and "" alike in this string comparison, so blank cells are not counted.
        max_levels = 0
        For ic As Integer = 0 To dgv.Rows.Count - 1
            value1 = dgv.Rows(ic).Cells(0).Value
            If value1 <> Nothing Then max_levels = max_levels + 1
        Next
        ' With no such row, only the empty table body is written.
        If max_levels = 0 Then
        Else
            'first row (item icons and TID)
            writer.WriteLine("<tr>")
            ' Emits one cell per grid column so the root row is as wide as the grid. The Do loop
            ' stops on the last column index, so it relies on the grid having at least one column.
            m = -1
            Do
                m = m + 1
                If m = 0 Then
                    ' The root's two figures come from the same call with level 0 and a last
                    ' argument of 0 or 1. The maximum is scaled by 100 before being passed on, as
                    ' for every icon below.
                    imp1 = get_aggregated_impact(GIDorLID, tp2, TID, TID, 0, 0)
                    imp3 = get_aggregated_impact(GIDorLID, tp2, TID, TID, 0, 1)
                    imp_max = imp_max_value * 100
                    writer.WriteLine("<td style=""text-align: center; vertical-align: top;"" class=s1>")
                    html_icon_with_bars(writer, TID, TID, imp1, imp3, imp_max, 0, False, True)
                    writer.WriteLine("</td>")
                Else
                    value1 = ""
                    writer.WriteLine("<td style=""text-align: center; vertical-align: top;"" class=s1>" & value1 & "</td>")
                End If
                If m = dgv.Columns.Count - 1 Then Exit Do
            Loop
            writer.WriteLine("</tr>")

            'second row (arrow down)
            writer.WriteLine("<tr>")
            ' A single stub under the root in column 0; the rest of this row has no cells.
            writer.WriteLine("<td style=""text-align: center; vertical-align: top; height: 10px;"" class=s1>")
            writer.WriteLine("<img style=""border: 0px; width: 2px; height: 10px;"" src=""graphics/black.png"">")
            writer.WriteLine("</td>")
            writer.WriteLine("</tr>")

            'third row (arrows to horizontal line)
            arrow_start = 0
            ' Finds the rightmost column after 0 whose top-row cell is filled, which is where the
            ' horizontal line under the root must end.
            m = -1
            Do
                m = m + 1
                If m > 0 Then
                    value1 = dgv.Rows(0).Cells(m).value
                    If value1 <> Nothing Then arrow_start = m
                End If
                If m = dgv.Columns.Count - 1 Then Exit Do
            Loop

            writer.WriteLine("<tr>")
            ' With no filled column beyond 0, the root has one child slot, so a vertical stub
            ' replaces the horizontal line.
            If arrow_start = 0 Then
                writer.WriteLine("<td style=""text-align: center; vertical-align: top; height: 10px;"" class=s1>")
                writer.WriteLine("<img style=""border: 0px; width: 2px; height: 10px;"" src=""graphics/black.png"">")
                writer.WriteLine("</td>")
            Else
                'write horizontal line
                m = -1
                Do
                    m = m + 1
                    If m = 0 Then
                        writer.WriteLine("<td style=""text-align: right; vertical-align: middle;  height: 2px"" class=s1>")
                        ' Column 0 gets a right-aligned half segment so the line starts at the
                        ' root's centre. Inner columns get full width and arrow_start gets a
                        ' left-aligned half, so the line ends at that column's centre. For
                        ' arrow_start = 3 this writes half, full, full, half.
                        writer.WriteLine("<img style=""border: 0px; width: " & (IconSize + arrowsize * 2) / 2 & "px; height: 2px;"" src=""graphics/black.png"">")
                        writer.WriteLine("</td>")
                    Else
                        If m = arrow_start Then
                            writer.WriteLine("<td style=""text-align: left; vertical-align: middle; height: 2px"" class=s1>")
                            writer.WriteLine("<img style=""border: 0px; width: " & (IconSize + arrowsize * 2) / 2 & "px; height: 2px;"" src=""graphics/black.png"">")
                            writer.WriteLine("</td>")
                        Else
                            writer.WriteLine("<td style=""text-align: center; vertical-align: middle; height: 2px"" class=s1>")
                            writer.WriteLine("<img style=""border: 0px; width: " & (IconSize + arrowsize * 2) & "px; height: 2px;"" src=""graphics/black.png"">")
                            writer.WriteLine("</td>")
                        End If
                    End If
                    ' No cells are written after arrow_start in this row.
                    If m = arrow_start Then Exit Do
                Loop
            End If
            writer.WriteLine("</tr>")

            'fourth row (arrow down)
            writer.WriteLine("<tr>")
            m = -1
            Do
                m = m + 1
                ' Drops a stub onto every filled top-row slot, including column 0, which sits
                ' directly under the root.
                value1 = dgv.Rows(0).Cells(m).value
                If value1 <> Nothing Then
                    writer.WriteLine("<td style=""text-align: center; vertical-align: top; height: 10px;"" class=s1>")
                    writer.WriteLine("<img style=""border: 0px; width: 2px; height: 10px;"" src=""graphics/black.png"">")
                    writer.WriteLine("</td>")
                Else
                    writer.WriteLine("<td style=""text-align: center; vertical-align: top;"" class=s1>" & value1 & "</td>")
                End If
                If m = dgv.Columns.Count - 1 Then Exit Do
            Loop
            writer.WriteLine("</tr>")

            'fifth row (other levels)
            max_levels = dgv.Rows.Count - 1
            If max_levels = -1 Then
            Else
                last_arrow = 0
                n = -1
                Do
                    n = n + 1
                    c = 0
                    Do
                        c = c + 1
                        ' Each grid row n produces up to four table rows: c = 1 icons, c = 2 stubs
                        ' down from parents, c = 3 horizontal connectors, c = 4 stubs onto the
                        ' children in row n + 1. For n = 3 only the icon row is written, so with
                        ' four grid rows (indices 0 to 3) row n + 1 is never read past the end.
                        If c > 1 And n = 3 Then
                        Else
                            writer.WriteLine("<tr>")
                            If c = 1 Then
                                'write text
                                m = -1
                                Do
                                    m = m + 1
                                    ' Empty slots give empty cells; filled ones are drawn with the
                                    ' cell value as the target id.
                                    value1 = dgv.Rows(n).Cells(m).value
                                    If value1 = "" Then
                                        writer.WriteLine("<td style=""text-align: center; vertical-align: top;"" class=s1>" & value1 & "</td>")
                                    Else
                                        writer.WriteLine("<td style=""text-align: center; vertical-align: top;"" class=s1>")
                                        target = value1
                                        imp1 = 0
                                        imp3 = 0
                                        ' Grid row n is hierarchy level n + 1 because the root is
                                        ' level 0. html_icon_with_bars receives n - 1 as
                                        ' levels2show, e.g. -1 for the top grid row.
                                        imp1 = get_aggregated_impact(GIDorLID, tp2, TID, target, n + 1, 0)
                                        imp3 = get_aggregated_impact(GIDorLID, tp2, TID, target, n + 1, 1)
                                        imp_max = imp_max_value * 100
                                        levels2show = n - 1
                                        html_icon_with_bars(writer, TID, target, imp1, imp3, imp_max, levels2show, False, True)
                                        writer.WriteLine("</td>")
                                    End If
                                    If m = dgv.Columns.Count - 1 Then Exit Do
                                Loop
                            ElseIf c = 2 Then
                                'write arrow down
                                m = -1
                                Do
                                    m = m + 1
                                    ' A stub is drawn only where a parent in row n has a filled
                                    ' cell directly below it in row n + 1. CStr turns a missing
                                    ' value into "", so both cases read as empty.
                                    If CStr(dgv.Rows(n).Cells(m).value) = "" Or CStr(dgv.Rows(n + 1).Cells(m).value) = "" Then
                                        writer.WriteLine("<td style=""text-align: center; vertical-align: top;"" class=s1></td>")
                                    Else
                                        writer.WriteLine("<td style=""text-align: center; vertical-align: top; height: 10px;"" class=s1>")
                                        writer.WriteLine("<img style=""border: 0px; width: 2px; height: 10px;"" src=""graphics/black.png"">")
                                        writer.WriteLine("</td>")
                                    End If
                                    If m = dgv.Columns.Count - 1 Then Exit Do
                                Loop
                            ElseIf c = 3 Then
                                'write lines
                                counter2 = 0
                                m = -1
                                Do
                                    m = m + 1
                                    value1 = ""
                                    value2 = ""
                                    t2 = ""
                                    t1 = ""
                                    next_point = 0
                                    next_point2 = 0
                                    ' Row n holds the parent at column m and row n + 1 the child.
                                    ' t2 is the parent slot one column to the right, or "" past
                                    ' the last column.
                                    value1 = dgv.Rows(n).Cells(m).value
                                    value2 = dgv.Rows(n + 1).Cells(m).value
                                    If m = dgv.Columns.Count - 1 Then
                                        t2 = ""
                                    Else
                                        t2 = dgv.Rows(n).Cells(m + 1).value
                                    End If
                                    If value2 = "" Then
                                        writer.WriteLine("<td style=""text-align: center; vertical-align: top;"" class=s1>" & value2 & "</td>")
                                    Else
                                        ' Parent ids are compared as integers; an empty slot stays
                                        ' 0.
                                        If value1 <> "" Then next_point = CInt(dgv.Rows(n).Cells(m).value)
                                        If t2 <> "" Then next_point2 = CInt(dgv.Rows(n).Cells(m + 1).value)
                                        counter = 1
                                        ' If the next column already has a different parent, the
                                        ' child at m gets a plain vertical stub and the scan is
                                        ' skipped.
                                        If t2 <> "" Then
                                            If next_point <> next_point2 Then GoTo write_line
                                        End If
                                        ' A filled top-row cell in the next column also reduces
                                        ' the connector to a single stub, so the line is not
                                        ' extended into that column.
                                        If m <> dgv.Columns.Count - 1 Then
                                            value3 = ""
                                            value3 = dgv.Rows(0).Cells(m + 1).value
                                            If value3 <> "" Then GoTo write_line
                                        End If
                                        ' Widens the line one column at a time. A filled child
                                        ' slot is included unless row n above it holds a different
                                        ' parent. An empty child slot is included only when it is
                                        ' not the last column and the parent slot after it is
                                        ' empty. Example: for n = 0 with row 0 = 7, "", "" and row
                                        ' 1 = 3, 4, 5, counter ends at 3.
                                        For numb = m + 1 To dgv.Columns.Count - 1 Step 1
                                            value2 = dgv.Rows(n + 1).Cells(numb).value
                                            If value2 <> "" Then
                                                value1 = dgv.Rows(n).Cells(numb).value
                                                If value1 <> "" Then
                                                    If next_point <> CInt(dgv.Rows(n).Cells(numb).value) Then
                                                        Exit For
                                                    End If
                                                End If
                                            Else
                                                If numb = dgv.Columns.Count - 1 Then
                                                    Exit For
                                                Else
                                                    value4 = dgv.Rows(n).Cells(numb + 1).value
                                                    If value4 <> "" Then Exit For
                                                End If
                                            End If
                                            counter = counter + 1
                                        Next
write_line:
                                        ' counter = 1 is a lone child under its parent. Otherwise
                                        ' counter cells form one line in the same half, full …,
                                        ' half pattern used under the root: for counter 3 at
                                        ' IconSize 48 that is 34, 68 and 34 px, and for counter 2
                                        ' only the two halves are written.
                                        If counter = 1 Then
                                            writer.WriteLine("<td style=""text-align: center; vertical-align: top;  height: 10px"" class=s1>")
                                            writer.WriteLine("<img style=""border: 0px; width: 2px; height: 10px;"" src=""graphics/black.png"">")
                                            writer.WriteLine("</td>")
                                        Else
                                            For inc = 1 To counter Step 1
                                                If inc = 1 Then
                                                    writer.WriteLine("<td style=""text-align: right; vertical-align: middle;  height: 2px"" class=s1>")
                                                    writer.WriteLine("<img style=""border: 0px; width: " & (IconSize + arrowsize * 2) / 2 & "px; height: 2px;"" src=""graphics/black.png"">")
                                                    writer.WriteLine("</td>")
                                                ElseIf inc = counter Then
                                                    writer.WriteLine("<td style=""text-align: left; vertical-align: middle; height: 2px"" class=s1>")
                                                    writer.WriteLine("<img style=""border: 0px; width: " & (IconSize + arrowsize * 2) / 2 & "px; height: 2px;"" src=""graphics/black.png"">")
                                                    writer.WriteLine("</td>")
                                                Else
                                                    writer.WriteLine("<td style=""text-align: center; vertical-align: middle; height: 2px"" class=s1>")
                                                    writer.WriteLine("<img style=""border: 0px; width: " & IconSize + arrowsize * 2 & "px; height: 2px;"" src=""graphics/black.png"">")
                                                    writer.WriteLine("</td>")
                                                End If
                                            Next
                                        End If
                                        ' Skips the columns just covered by the line, so each
                                        ' column gets exactly one cell in this row.
                                        m = m + counter - 1
                                    End If
                                    ' The jump can land exactly on the last column, which ends the
                                    ' row.
                                    If m >= dgv.Columns.Count - 1 Then Exit Do
                                Loop
                            ElseIf c = 4 Then
                                m = -1
                                Do
                                    m = m + 1
                                    ' Stubs land on every filled slot of row n + 1, just above the
                                    ' icons written for that row on the next pass of n.
                                    value2 = dgv.Rows(n + 1).Cells(m).value
                                    If value2 <> "" Then
                                        writer.WriteLine("<td style=""text-align: center; vertical-align: top;  height: 10px"" class=s1>")
                                        writer.WriteLine("<img style=""border: 0px; width: 2px; height: 10px;"" src=""graphics/black.png"">")
                                        writer.WriteLine("</td>")
                                    Else
                                        writer.WriteLine("<td style=""text-align: center; vertical-align: top;"" class=s1>" & value2 & "</td>")
                                    End If
                                    If m = dgv.Columns.Count - 1 Then Exit Do
                                Loop
                            End If
                            writer.WriteLine("</tr>")
                        End If
                        If c = 4 Then Exit Do
                    Loop
                    ' Stops after the last grid row index.
                    If n = max_levels Then Exit Do
                Loop
            End If
        End If
        ' Always reached, so the table is closed whether or not anything was drawn.
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
    End Sub

End Module
