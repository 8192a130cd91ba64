' Writes an HTML comparison of impacts from a grid as three tables, for ecosystem services,
' biodiversity and management, in that order. Each table holds only the grid rows whose TID equals
' that table's number (1, 2 or 3). Each row gets an icon, a name and three bar cells (total,
' existing, new), drawn by html_impact_horizontal_bars. All bars share one scale taken once from
' get_unweighted_size_group(0, 0).
Imports System.IO

Partial Module Module3

    Public Sub impact_compare_table(ByVal writer As StreamWriter, ByVal cgrid As DataGridView, ByVal hyperlink As Boolean)

        ' With no rows the inner loop would still read Rows(0) and fail, so the method returns
        ' before writing anything.
        If cgrid.Rows.Count = 0 Then
            Exit Sub
        End If

        Dim maxsize As Object

        ' This value is fetched once, so every bar in all three tables is scaled against the same
        ' maximum.
        maxsize = get_unweighted_size_group(0, 0)

        Dim e, p As Object
        Dim q, r, s, ETot1, Tot1, NTot1, ETot2, Tot2, NTot2, diffID As Object

        Dim i, j As Object

        i = 0
        ' The counter i runs 1, 2, 3 and picks the heading, the TID to match and the icon prefix;
        ' the loop stops after 3.
        Do
            i = i + 1

            If i = 1 Then writer.WriteLine("<h2>Ecosystem Services</h2>")
            If i = 2 Then writer.WriteLine("<h2>Biodiversity</h2>")
            If i = 3 Then writer.WriteLine("<h2>Management</h2>")

            writer.WriteLine("<table class=table1>")

            writer.WriteLine("<tbody>")
            writer.WriteLine("<thead>")
            writer.WriteLine("<tr>")
            writer.WriteLine("<th></th>")
            writer.WriteLine("<th>Name</th>")
            writer.WriteLine("<th>Total</th>")
            writer.WriteLine("<th>Existing</th>")
            writer.WriteLine("<th>New</th>")
            writer.WriteLine("</tr>")
            writer.WriteLine("</thead>")

            ' Starting at -1 makes the first increment land on row 0. Every row is scanned once
            ' for each category.
            j = -1
            Do
                j = j + 1
                diffID = cgrid.Rows(j).Cells("TID").Value
                ' Rows whose TID differs from the current category write nothing.
                If diffID <> i Then

                Else
                    p = cgrid.Rows(j).Cells("IID").Value

                    'Multiplied by 100 as a work around for difference between exisitng and new not showing relative to both bars.
                    s = maxsize * 100

                    ' Each column takes a negative and a positive value, passed to the bar drawer
                    ' in that order.
                    Tot1 = cgrid.Rows(j).Cells("Total neg").Value
                    Tot2 = cgrid.Rows(j).Cells("Total pos").Value

                    ETot1 = cgrid.Rows(j).Cells("ETot neg").Value
                    ETot2 = cgrid.Rows(j).Cells("ETot pos").Value

                    NTot1 = cgrid.Rows(j).Cells("NTot neg").Value
                    NTot2 = cgrid.Rows(j).Cells("NTot pos").Value

                    writer.WriteLine("<tr>")

                    e = get_impact_name_central(p, i, 2)

                    ' Ampersands become "and", so the name can go unescaped into both the alt
                    ' attribute and the text cell.
                    e = Replace(e, "&", "and")

                    r = "impact_"

                    If i = 1 Then r = r & "ES_"
                    If i = 2 Then r = r & "BD_"
                    If i = 3 Then r = r & "MG_"

                    ' For example, impact 4 under biodiversity gives "graphics/impact_BD_4.png".
                    r = r & p

                    r = "graphics/" & r & ".png"


                    ' With hyperlink on, the icon links to the impact id, ".ii" and the category,
                    ' such as "4.ii2".
                    If hyperlink = True Then
                        writer.WriteLine("<td class=s1 style=" & ChrW(34) & "width: " & IconSize & "px; text-align: center; height: " & IconSize & "px;" & ChrW(34) & "><a href=" & p & ".ii" & i & ">" & "<img alt=" & ChrW(34) & e & ChrW(34) & " style=" & ChrW(34) & "border: 0px; width: " & IconSize & "px; height: " & IconSize & "px;" & ChrW(34) & " src=" & ChrW(34) & r & ChrW(34) & ">" & "</a></td>")
                    Else
                        writer.WriteLine("<td class=s1 style=" & ChrW(34) & "width: " & IconSize & "px; text-align: center; height: " & IconSize & "px;" & ChrW(34) & ">" & "<img alt=" & ChrW(34) & e & ChrW(34) & " style=" & ChrW(34) & "border: 0px; width: " & IconSize & "px; height: " & IconSize & "px;" & ChrW(34) & " src=" & ChrW(34) & r & ChrW(34) & ">" & "</td>")
                    End If

                    writer.WriteLine("<td class=s1>" & e & "</td>")


                    writer.WriteLine("<td class=s1 style=" & ChrW(34) & "width: " & IconSize * 1.5 & "px; text-align: center; " & ChrW(34) & ">")
                    html_impact_horizontal_bars(writer, CDbl(Tot1), CDbl(Tot2), CDbl(s))
                    writer.WriteLine("</td>")

                    writer.WriteLine("<td class=s1 style=" & ChrW(34) & "width: " & IconSize * 1.5 & "px; text-align: center; " & ChrW(34) & ">")
                    html_impact_horizontal_bars(writer, CDbl(ETot1), CDbl(ETot2), CDbl(s))
                    writer.WriteLine("</td>")

                    writer.WriteLine("<td class=s1 style=" & ChrW(34) & "width: " & IconSize * 1.5 & "px; text-align: center; " & ChrW(34) & ">")
                    html_impact_horizontal_bars(writer, CDbl(NTot1), CDbl(NTot2), CDbl(s))
                    writer.WriteLine("</td>")

                    writer.WriteLine("</tr>")
                End If

                ' The exit test comes after the row is handled, so the last row is still included.
                If j = cgrid.Rows.Count - 1 Then
                    Exit Do
                End If
            Loop

            writer.WriteLine("</tbody>")
            writer.WriteLine("</table>")

            If i = 3 Then
                Exit Do
            End If

        Loop
    End Sub


End Module
