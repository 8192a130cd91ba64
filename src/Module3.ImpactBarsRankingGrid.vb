Partial Module Module3

    ''' <summary>
    ''' The bars of es_impact_html without its icon: negative on the left half, positive on the
    ''' right half, each filling 90% of its half when the value equals MV.
    ''' </summary>
    Public Sub html_impact_horizontal_bars(ByVal writer As Object, ByVal i_Neg As Double, ByVal i_Pos As Double, ByVal MV As Double)
        Dim c_Left, t_Left, colour_left As Object

        writer.WriteLine("<table style=""text-align: centre; width: 100%; height: 15px;"" cellpadding=""0"" cellspacing=""1"">")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<tr>")

        'On Negative side of site bar
        writer.WriteLine("<td style=""width: 50%; text-align: center"">")
        writer.WriteLine("<table style=""text-align: centre; width: 100%; height: 15px;"" cellpadding=""0"" cellspacing=""0"">")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<tr>")
        colour_left = GetSetting(Application.ProductName, "Settings", "ColourRight", "#FF0000")
        c_Left = 0
        If i_Neg <> 0 Then c_Left = Math.Round(Math.Abs(i_Neg) / MV * 90, 0)
        t_Left = 100 - c_Left
        writer.WriteLine("<td style=""width: " & t_Left & "%;""" & "></td>")
        writer.WriteLine("<td style=""background-color: " & colour_left & "; width: " & c_Left & "%;""" & "></td>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
        writer.WriteLine("</td>")

        'On Positive side of site bar
        writer.WriteLine("<td style=""width: 50%; text-align: center"">")
        writer.WriteLine("<table style=""text-align: centre; width: 100%; height: 15px;"" cellpadding=""0"" cellspacing=""0"">")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<tr>")
        colour_left = GetSetting(Application.ProductName, "Settings", "ColourLeft", "#228B22")
        c_Left = 0
        If i_Pos <> 0 Then c_Left = Math.Round(i_Pos / MV * 90, 0)
        t_Left = 100 - c_Left
        writer.WriteLine("<td style=""background-color: " & colour_left & "; width: " & c_Left & "%; text-align: center;""" & "></td>")
        writer.WriteLine("<td style=""width: " & t_Left & "%;""" & "></td>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
        writer.WriteLine("</td>")

        ' Close Table HTML tag
        writer.WriteLine("</tr>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
    End Sub

    ''' <summary>
    ''' Impact IID of theme TID (1 ES, 2 BD, 3 MG) as its icon between two upright bars, the
    ''' negative score on the left and the positive on the right, each 90% of the icon's height
    ''' when the score equals MV. With inline set the block flows beside its neighbours, so several
    ''' icons can share one cell. level is the impact's level in the hierarchy; the drawing does
    ''' not depend on it.
    ''' </summary>
    Public Sub html_icon_with_bars(ByVal writer As Object, ByVal TID As Object, ByVal IID As Object, ByVal i_Neg As Object, ByVal i_Pos As Object, ByVal MV As Object, ByVal level As Object, ByVal inline As Boolean, ByVal hyperlink As Boolean)
        Dim bar_width, c_Left, c_Right, cat_name, graphic1, img As Object

        ' The hierarchy grids leave IconSize plus two bar widths per column.
        bar_width = 5
        If IconSize = 48 Then bar_width = 10
        If IconSize = 64 Then bar_width = 15
        c_Left = 0
        c_Right = 0
        If i_Neg <> 0 Then c_Left = Math.Round(Math.Abs(i_Neg) / MV * 90 / 100 * IconSize, 0)
        If i_Pos <> 0 Then c_Right = Math.Round(i_Pos / MV * 90 / 100 * IconSize, 0)

        cat_name = Replace(get_impact_name_central(IID, TID, 2), "&", "and")
        graphic1 = "impact_"
        If TID = 1 Then graphic1 = graphic1 & "ES_"
        If TID = 2 Then graphic1 = graphic1 & "BD_"
        If TID = 3 Then graphic1 = graphic1 & "MG_"
        graphic1 = "graphics/" & graphic1 & IID & ".png"
        img = "<img alt=""" & cat_name & """ style=""border: 0px; width: " & IconSize & "px; height: " & IconSize & "px;"" src=""" & graphic1 & """>"
        ' The link target takes the form IID.iiTID, for example 7.ii2.
        If hyperlink Then img = "<a href=" & IID & ".ii" & TID & ">" & img & "</a>"

        If inline Then
            writer.WriteLine("<table style=""display: inline-table;"" cellpadding=""0"" cellspacing=""0"">")
        Else
            writer.WriteLine("<table cellpadding=""0"" cellspacing=""0"">")
        End If
        writer.WriteLine("<tbody>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<td style=""width: " & bar_width & "px; vertical-align: bottom;""><div style=""background-color: " & GetSetting(Application.ProductName, "Settings", "ColourRight", "#FF0000") & "; width: " & bar_width & "px; height: " & c_Left & "px;""></div></td>")
        writer.WriteLine("<td style=""width: " & IconSize & "px; text-align: center; height: " & IconSize & "px;"">" & img & "</td>")
        writer.WriteLine("<td style=""width: " & bar_width & "px; vertical-align: bottom;""><div style=""background-color: " & GetSetting(Application.ProductName, "Settings", "ColourLeft", "#228B22") & "; width: " & bar_width & "px; height: " & c_Right & "px;""></div></td>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
    End Sub

    ''' <summary>
    ''' A ranking grid as a table, one row per feature in the grid's order. Of the columns named
    ''' "...-Max", "...-Avr" or "...-Min" only those of case mam are written, and with overallonly
    ''' only "Overall-" &amp; mam. hyperlink makes each feature name a link FID.fff; numbered puts
    ''' the rank (1, 2, ...) first.
    ''' </summary>
    Public Sub ranking_grid_html(ByVal writer As System.IO.StreamWriter, ByVal dgv As DataGridView, ByVal mam As String, ByVal overallonly As Boolean, ByVal hyperlink As Boolean, ByVal numbered As Boolean)
        Dim shown As New List(Of Integer)
        For c As Integer = 0 To dgv.Columns.Count - 1
            If dgv.Columns(c).Name.EndsWith("-" & mam) And (Not overallonly Or dgv.Columns(c).Name.StartsWith("Overall-")) Then shown.Add(c)
        Next

        writer.WriteLine("<table class=table1>")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<thead>")
        writer.WriteLine("<tr>")
        If numbered Then writer.WriteLine("<th>Rank</th>")
        writer.WriteLine("<th>Feature</th>")
        For Each c In shown
            writer.WriteLine("<th>" & dgv.Columns(c).HeaderText & "</th>")
        Next
        writer.WriteLine("</tr>")
        writer.WriteLine("</thead>")

        For r As Integer = 0 To dgv.Rows.Count - 1
            writer.WriteLine("<tr>")
            If numbered Then writer.WriteLine("<td class=s1>" & r + 1 & "</td>")
            If hyperlink Then
                writer.WriteLine("<td class=s1><a href=" & dgv.Rows(r).Cells("FID").Value & ".fff>" & dgv.Rows(r).Cells("Feature").Value & "</a></td>")
            Else
                writer.WriteLine("<td class=s1>" & dgv.Rows(r).Cells("Feature").Value & "</td>")
            End If
            For Each c In shown
                writer.WriteLine("<td class=s1>" & dgv.Rows(r).Cells(c).Value & "</td>")
            Next
            writer.WriteLine("</tr>")
        Next

        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
    End Sub

End Module
