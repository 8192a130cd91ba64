' Renders two kinds of impact bar as HTML, one for ecosystem services and one for biodiversity, by
' writing markup line by line to a writer passed in by the caller. Each sub scales its negative
' and positive impacts as a percentage of MV. It turns 90% of each percentage into the width of a
' coloured cell, and writes that cell into a 45% half beside a 10% icon column. Bar colours come
' from the user's stored settings under the application's product name, with red and forest green
' as defaults. The writer is late bound, so any object with a WriteLine method works, and the
' markup is appended wherever the caller's stream currently stands.
Partial Module Module3

    ''' <summary>
    ''' The caller supplies MV as the scale's full value; an impact equal to MV fills 90% of its
    ''' half.
    ''' </summary>
    Sub es_impact_html(ByVal writer As Object, ByVal i_Neg As Object, ByVal i_Pos As Object, ByVal MV As Object)
        Dim i_Left As Object
        Dim i_Right As Object
        Dim t_Left As Object
        Dim t_Right As Object
        Dim c_Left As Object

        Dim colour_left As Object
        Dim i As Object

        '=========================================================================================
        ' the percentage of the box that should be "coloured" left/right depends on the value of the impact...
        If i_Neg = 0 Then
            i_Left = 0
        Else
            ' A zero impact skips this division, so MV can be 0 when both impacts are 0.
            ' Negative scores are stored below 0 (Sneg); the bar is drawn with the score's size.
            i_Left = Math.Abs(i_Neg) / MV * 100
        End If
        If i_Pos = 0 Then
            i_Right = 0
        Else
            i_Right = i_Pos / MV * 100
        End If

        i = 100

        ' Write HTML tags for table bar
        writer.WriteLine("<table style=""text-align: centre; width: 100%; height: 15px;"" cellpadding=""0"" cellspacing=""1"">")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<tr>")


        'On Negative side of site bar
        writer.WriteLine("<td style=""width: 45%; text-align: center"">")
        writer.WriteLine("<table style=""text-align: centre; width: 100%; height: 15px;"" cellpadding=""0"" cellspacing=""0"">")
        writer.WriteLine("<tbody>")

        ' The negative half reads the ColourRight setting, defaulting to red; bd_impact_html reads
        ' the same keys, so both bars always share colours.
        colour_left = GetSetting(Application.ProductName, "Settings", "ColourRight", "#FF0000")

        ' Only 90% of the scaled value becomes coloured width, so a full-scale bar leaves a small
        ' gap; continuing the example, 50 becomes 45 coloured and 55 blank.
        c_Left = i_Left / 100 * 90
        ' Math.Round with zero digits rounds halves to the nearest even number, so 22.5 becomes
        ' 22, not 23.
        c_Left = Math.Round(c_Left, 0)
        t_Left = 100 - c_Left
        t_Left = Math.Round(t_Left, 0)


        ' The blank cell comes first, so the negative bar sits against the centre icon and grows
        ' leftward as the impact rises.
        writer.WriteLine("<td style=""width: " & t_Left & "%;""" & "></td>")
        writer.WriteLine("<td style=""background-color: " & colour_left & "; width: " & c_Left & "%;""" & "></td>")

        writer.WriteLine("</tr>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
        writer.WriteLine("</td>")

        ' The 10% icon column plus the two 45% halves make the row's full 100%.
        writer.WriteLine("<td style=""width: 10%; text-align: center""><img alt=""Impact on Ecosystem services"" style=""border: 0px; width: 48px; height: 48px;"" src=""graphics/es_48.png""></td>")

        'On Positive side of site bar
        writer.WriteLine("<td style=""width: 45%; text-align: center"">")
        writer.WriteLine("<table style=""text-align: centre; width: 100%; height: 15px;"" cellpadding=""0"" cellspacing=""0"">")
        writer.WriteLine("<tbody>")

        colour_left = GetSetting(Application.ProductName, "Settings", "ColourLeft", "#228B22")

        ' The positive side reuses the same variables; their negative-side values have already
        ' been written, so overwriting them here is harmless.
        c_Left = i_Right / 100 * 90
        c_Left = Math.Round(c_Left, 0)
        t_Left = 100 - c_Left
        t_Left = Math.Round(t_Left, 0)

        ' The coloured cell comes first this time, so the positive bar also starts at the icon and
        ' grows rightward, mirroring the left half.
        writer.WriteLine("<td style=""background-color: " & colour_left & "; width: " & c_Left & "%; text-align: center;""" & "></td>")
        writer.WriteLine("<td style=""width: " & t_Left & "%;""" & "></td>")

        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
        writer.WriteLine("</td>")

        ' Close Table HTML tag
        writer.WriteLine("</tr>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")

    End Sub

    ''' <summary>
    ''' The markup, scaling and colour settings are the same as in es_impact_html; only the icon and
    ''' its alt text differ, so a layout change must be made in both subs.
    ''' </summary>
    Sub bd_impact_html(ByVal writer As Object, ByVal i_Neg As Object, ByVal i_Pos As Object, ByVal MV As Object)
        Dim i_Left As Object
        Dim i_Right As Object
        Dim t_Left As Object
        Dim t_Right As Object
        Dim c_Left As Object

        Dim colour_left As Object
        Dim i As Object

        '=========================================================================================
        ' the percentage of the box that should be "coloured" left/right depends on the value of the impact...
        If i_Neg = 0 Then
            i_Left = 0
        Else
            i_Left = Math.Abs(i_Neg) / MV * 100
        End If
        If i_Pos = 0 Then
            i_Right = 0
        Else
            i_Right = i_Pos / MV * 100
        End If

        i = 100

        ' Write HTML tags for table bar
        writer.WriteLine("<table style=""text-align: centre; width: 100%; height: 15px;"" cellpadding=""0"" cellspacing=""1"">")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<tr>")


        'On Negative side of site bar
        writer.WriteLine("<td style=""width: 45%; text-align: center"">")
        writer.WriteLine("<table style=""text-align: centre; width: 100%; height: 15px;"" cellpadding=""0"" cellspacing=""0"">")
        writer.WriteLine("<tbody>")

        colour_left = GetSetting(Application.ProductName, "Settings", "ColourRight", "#FF0000")

        c_Left = i_Left / 100 * 90
        c_Left = Math.Round(c_Left, 0)
        t_Left = 100 - c_Left
        t_Left = Math.Round(t_Left, 0)


        writer.WriteLine("<td style=""width: " & t_Left & "%;""" & "></td>")
        writer.WriteLine("<td style=""background-color: " & colour_left & "; width: " & c_Left & "%;""" & "></td>")

        writer.WriteLine("</tr>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
        writer.WriteLine("</td>")

        writer.WriteLine("<td style=""width: 10%; text-align: center""><img alt=""Impact on Biodiversity"" style=""border: 0px; width: 48px; height: 48px;"" src=""graphics/bd_48.png""></td>")

        'On Positive side of site bar
        writer.WriteLine("<td style=""width: 45%; text-align: center"">")
        writer.WriteLine("<table style=""text-align: centre; width: 100%; height: 15px;"" cellpadding=""0"" cellspacing=""0"">")
        writer.WriteLine("<tbody>")

        colour_left = GetSetting(Application.ProductName, "Settings", "ColourLeft", "#228B22")

        ' The same 90% scaling as the negative half keeps equal impacts drawn at equal lengths on
        ' both sides of the icon.
        c_Left = i_Right / 100 * 90
        c_Left = Math.Round(c_Left, 0)
        t_Left = 100 - c_Left
        t_Left = Math.Round(t_Left, 0)

        writer.WriteLine("<td style=""background-color: " & colour_left & "; width: " & c_Left & "%; text-align: center;""" & "></td>")
        writer.WriteLine("<td style=""width: " & t_Left & "%;""" & "></td>")

        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
        writer.WriteLine("</td>")

        ' Close Table HTML tag
        writer.WriteLine("</tr>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")

    End Sub

End Module
