' Writes DataGridView contents as HTML table markup to a StreamWriter, one tag per line. html_grid
' copies any grid as it stands, taking headers from the column header texts and writing cell
' values unchanged. impact_grid_html writes nine fixed headers and turns the codes in the first
' columns into names through lookup functions. Both write the header row first and then one tr per
' grid row, using the same counting loops. Neither closes the writer, so the caller owns the
' stream and any markup around the table.
Imports System.IO


Partial Module Module3

    '****************************************************************
    'Creates a HTML table from a datagridview
    '****************************************************************

    Public Sub html_grid(ByVal writer As StreamWriter, ByVal dgv As DataGridView)
        Dim ix_row As Object
        Dim ix_col As Object
        Dim n_col As Object
        Dim n_row As Object
        Dim text As Object

        writer.WriteLine("<table class=table1>")

        writer.WriteLine("<tbody>")

        writer.WriteLine("<thead>")

        writer.WriteLine("<tr>")

        For i As Integer = 0 To dgv.Columns.Count - 1
            writer.WriteLine("<th>" + dgv.Columns(i).HeaderText + "</th>")
        Next

        writer.WriteLine("</tr>")

        writer.WriteLine("</thead>")

        ' n_row is the index of the last row. With no rows it is -1, the body loop is skipped, and
        ' only the header row is written.
        n_row = dgv.Rows.Count - 1

        If n_row = -1 Then

        Else
            n_col = 0

            ' The indices start at -1 and are increased at the top of each pass, so the first pass
            ' reads row 0. The loop stops after the row whose index equals n_row, so three rows
            ' give passes 0, 1 and 2.
            ix_row = -1

            While True

                ix_row = ix_row + 1

                writer.WriteLine("<tr>")

                ix_col = -1

                While True

                    ix_col = ix_col + 1

                    text = ""

                    ' The cell value is joined into the td as it stands.
                    text = dgv.Rows(ix_row).Cells(ix_col).value()

                    writer.WriteLine("<td class=s1>" & text & "</td>")

                    ' The column loop ends at the last column index, so each row gets exactly one
                    ' td per grid column.
                    If ix_col = dgv.Columns.Count - 1 Then

                        Exit While
                    End If

                End While

                writer.WriteLine("</tr>")

                If ix_row = n_row Then

                    Exit While
                End If

            End While

        End If

        writer.WriteLine("</tbody>")

        writer.WriteLine("</table>")

    End Sub

    Public Sub impact_grid_html(ByVal writer As StreamWriter, ByVal dgv As DataGridView)
        Dim ix_row As Object
        Dim ix_col As Object
        Dim attr_impact_category As Object
        Dim n_row As Object
        Dim text As Object

        writer.WriteLine("<table class=table1>")

        writer.WriteLine("<tbody>")

        writer.WriteLine("<thead>")

        writer.WriteLine("<tr>")

        writer.WriteLine("<th>SOLVAVO Element</th>")

        writer.WriteLine("<th>Feature/land</th>")

        writer.WriteLine("<th>Feature type</th>")

        writer.WriteLine("<th>Impact category</th>")

        writer.WriteLine("<th>Impact</th>")

        writer.WriteLine("<th>Range</th>")

        writer.WriteLine("<th>Unit value</th>")

        writer.WriteLine("<th>Scaled range</th>")

        writer.WriteLine("<th>Scaled value</th>")

        writer.WriteLine("</tr>")

        writer.WriteLine("</thead>")

        ' The row loop works as in html_grid, so an empty grid gives a table holding only the
        ' header row.
        n_row = dgv.Rows.Count - 1

        If n_row = -1 Then

        Else

            ' attr_impact_category carries the category read in column 3 over to column 4 of the
            ' same row. Column 3 must therefore be handled before column 4.
            attr_impact_category = 0

            ix_row = -1

            While True

                'Impact row loop

                ix_row = ix_row + 1

                writer.WriteLine("<tr>")

                ix_col = -1

                While True

                    'Impact column loop

                    ix_col = ix_col + 1

                    ' text is reset for every column. A category other than 1 to 3 matches no
                    ' branch and so writes an empty cell.
                    text = ""

                    ' Columns 0 to 2 hold codes that are turned into display names by lookup
                    ' functions. get_element_name always receives 2 as its second argument.
                    If ix_col = 0 Then

                        'SOLVAVO Element

                        text = get_element_name(dgv.Rows(ix_row).Cells(ix_col).value(), 2)

                    End If

                    If ix_col = 1 Then

                        'Feature/land

                        text = get_land_name(dgv.Rows(ix_row).Cells(ix_col).value())

                    End If

                    If ix_col = 2 Then

                        'feature type

                        text = get_feature_name(dgv.Rows(ix_row).Cells(ix_col).value())

                    End If

                    ' Category codes 1, 2 and 3 map to the three labels. Any other code leaves the
                    ' cell empty but is still passed to the column 4 lookup.
                    If ix_col = 3 Then

                        'Impact category

                        attr_impact_category = dgv.Rows(ix_row).Cells(ix_col).value()

                        If attr_impact_category = 1 Then

                            text = "Ecosystem service"

                        End If

                        If attr_impact_category = 2 Then

                            text = "Biodiversity"

                        End If

                        If attr_impact_category = 3 Then

                            text = "Management"

                        End If

                    End If

                    ' The impact name is looked up with both the row's impact code and the
                    ' category held from column 3 of this row.
                    If ix_col = 4 Then

                        'impact name

                        text = get_impact_name_central(dgv.Rows(ix_row).Cells(ix_col).value(), attr_impact_category, 1)

                    End If

                    ' Columns 5 to 8 are written as raw cell values, with no lookup.
                    If ix_col = 5 Then

                        'impact range

                        text = dgv.Rows(ix_row).Cells(ix_col).value()

                    End If


                    If ix_col = 6 Then

                        'impact unit number

                        text = dgv.Rows(ix_row).Cells(ix_col).value()

                    End If

                    If ix_col = 7 Then

                        'impact scale range

                        text = dgv.Rows(ix_row).Cells(ix_col).value()

                    End If

                    If ix_col = 8 Then

                        'impact scaled number

                        text = dgv.Rows(ix_row).Cells(ix_col).value()

                    End If
                    writer.WriteLine("<td class=s1>" & text & "</td>")

                    ' Only columns 0 to 8 are written, matching the nine headers, so any further
                    ' grid columns never appear in the output.
                    If ix_col = 8 Then

                        Exit While
                    End If

                End While

                writer.WriteLine("</tr>")

                If ix_row = n_row Then

                    Exit While
                End If

            End While

        End If

        writer.WriteLine("</tbody>")

        writer.WriteLine("</table>")

    End Sub

End Module
