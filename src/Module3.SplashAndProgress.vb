Partial Module Module3

    Public Sub splash_html(writer, sp)

        writer.WriteLine("<p style=""text-align: center""><a href=""jjj""><img alt=""Partner Institute: https://institute.example/"" style=""border: 0px;"" src=""graphics/DORDALIA.jpg""></a></p>")

        writer.WriteLine("<p><table class=heading>")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<thead>")
        writer.WriteLine("<td style=""width: 116px; padding: 2px;""><img style=""border: 0px; width: 110px; height: 107px;"" src=""graphics/bee.png""></td>")
        writer.WriteLine("<td>" & My.Application.Info.Title & "<br>")
        writer.WriteLine("<br>")
        writer.WriteLine(dev_version & " Version: " & My.Application.Info.Version.ToString & "</td>")

        ' The extra partner logo columns appear only when TeltaFen_Mode is positive.
        If TeltaFen_Mode > 0 Then
            writer.WriteLine("<td style=""width: 2px; background-color: #05347A;""></td>")
            writer.WriteLine("<td style=""width: 282px; padding: 8px;""><small>Incorporating:</small><br>")
            writer.WriteLine("<a href=""qqq""><img alt=""Partner Project: https://project.example/"" style=""border: 0px; width: 282px; height: 84px;"" src=""graphics/TeltaFen_logo.jpg""></a></td>")
            writer.WriteLine("<td style=""width: 128px; padding: 8px; text-align: right;""><a href=""777""><img alt=""EU 7th Framework Programme: https://ec.europa.eu/research/fp7/"" style=""border: 0px; width: 128px; height: 104px;"" src=""graphics/7th_prog.png""></a></td>")
        End If

        writer.WriteLine("</tr>")
        writer.WriteLine("</thead>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table></p>")

        writer.WriteLine("<p><table class=heading>")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<thead>")
        writer.WriteLine("<td style=""background-color: #05347A;"" class=normwhite>" & My.Application.Info.Copyright & "</td>")
        writer.WriteLine("<td style=""background-color: #05347A;"" class=close><a href=""uuu""><img alt=""Developer Group, Example Institute: https://developer.example/"" style=""border: 0px;"" src=""graphics/UH.jpg""></a></td>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</thead>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table></p>")

        ' Any sp other than 1, including zero, gets the static blue_bar.jpg strip instead of the
        ' pbar_blue.gif image.
        If sp = 1 Then
            writer.WriteLine("<p><img style=""border: 0px; width: 100%; height: 10px;"" src=""graphics/pbar_blue.gif""></p>")
        Else
            writer.WriteLine("<p><img style=""border: 0px; width: 100%; height: 10px;"" src=""graphics/blue_bar.jpg""></p>")
        End If

    End Sub

    ''' <summary>
    ''' Turns the fraction into a percentage and splits a two-cell bar. The right cell always takes
    ''' 100 minus the left width, so the widths sum to 100.
    ''' </summary>
    Public Sub progress_html_old_old(ByVal writer, ByVal T_percent)

        T_percent = T_percent * 100
        ' Only the top is clamped, so 1.3 becomes 130 and then 100, which leaves the right cell at
        ' 0%.
        If T_percent > 100 Then T_percent = 100

        writer.WriteLine("<p><table style=""text-align: centre; width: 100%; height: 15px;"" cellpadding=""0"" cellspacing=""0"">")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<td><small>Progress:</small></td>")
        ' GetSetting returns the stored colour under this product's Settings section, or the given
        ' default when none is stored.
        Dim colourl = GetSetting(Application.ProductName, "Settings", "ColourLeft", "#228B22")
        writer.WriteLine("<td style=""background-color: " & colourl & "; width: " & T_percent & "%; text-align: center;" & """></td>")
        Dim colourr = GetSetting(Application.ProductName, "Settings", "ColourRight", "#FF0000")
        writer.WriteLine("<td style=""background-color: " & colourr & "; width: " & (100 - T_percent) & "%;" & """></td>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table></p>")

    End Sub

    ''' <summary>
    ''' Picks one of ten gauge images by banding T_percent. For example, 0.5 lies in [0.49, 0.6) and
    ''' gets gauge_55_48.png. Values below 0.05, negatives included, get gauge_0. Values of 0.97 and
    ''' above get gauge_100.
    ''' </summary>
    Public Sub progress_heading(ByVal writer, ByVal T_percent, ByVal title)

        Dim imagename = "graphics/gauge_0_48.png"
        If T_percent < 0.05 Then imagename = "graphics/gauge_0_48.png"
        If T_percent >= 0.05 And T_percent < 0.16 Then imagename = "graphics/gauge_11_48.png"
        If T_percent >= 0.16 And T_percent < 0.27 Then imagename = "graphics/gauge_22_48.png"
        If T_percent >= 0.27 And T_percent < 0.38 Then imagename = "graphics/gauge_33_48.png"
        If T_percent >= 0.38 And T_percent < 0.49 Then imagename = "graphics/gauge_44_48.png"
        If T_percent >= 0.49 And T_percent < 0.6 Then imagename = "graphics/gauge_55_48.png"
        If T_percent >= 0.6 And T_percent < 0.71 Then imagename = "graphics/gauge_66_48.png"
        If T_percent >= 0.71 And T_percent < 0.83 Then imagename = "graphics/gauge_77_48.png"
        If T_percent >= 0.83 And T_percent < 0.97 Then imagename = "graphics/gauge_88_48.png"
        If T_percent >= 0.97 Then imagename = "graphics/gauge_100_48.png"

        writer.WriteLine("<table class=heading>")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<th>" & title & "</th>")
        writer.WriteLine("<th class=close><img alt=""Progress towards 5% target"" style=""border: 0px; width: 48px; height: 48px;"" src=""" & imagename & """></th>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")

    End Sub

    ''' <summary>
    ''' The bar has a 90% main region for progress up to the target and a 10% region for overshoot
    ''' up to 110%, so four cells always total 100%.
    ''' </summary>
    Public Sub progress_html(ByVal writer, ByVal T_percent)

        Dim colour_name

        ' Worked example: 1.05 gives 94.5. Math.Round rounds half to even, giving 94, which is
        ' then capped at 90, so Blankwidth is 0. With 0.5 it gives 45 filled and 45 blank.
        Dim T_percent_w = 90 * T_percent
        T_percent_w = Math.Round(T_percent_w, 0)
        If T_percent_w > 90 Then T_percent_w = 90
        Dim Blankwidth = 90 - T_percent_w

        writer.WriteLine("<p><table style=""text-align: centre; width: 100%; height: 15px;"" cellpadding=""0"" cellspacing=""0"">")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<tr>")
        colour_name = GetSetting(Application.ProductName, "Settings", "PosColour", "#228B22")
        writer.WriteLine("<td style=""background-color: " & colour_name & "; width: " & T_percent_w & "%; text-align: center;" & """></td>")
        colour_name = GetSetting(Application.ProductName, "Settings", "NegColour", "#FF0000")
        writer.WriteLine("<td style=""background-color: " & colour_name & "; width: " & Blankwidth & "%;" & """></td>")
        ' The overshoot colour is fetched here but used only after its width is computed below.
        colour_name = GetSetting(Application.ProductName, "Settings", "ExtraPosColour", "#00E100")

        ' T_percent is ByVal, so rescaling it to a percentage does not change the caller's value.
        T_percent = 100 * T_percent
        ' Only the part above 100% feeds the overshoot cell. 1.05 gives 5, and anything below the
        ' target goes negative and is clamped to 0.
        Dim midwidth_w = T_percent - 100
        midwidth_w = Math.Round(midwidth_w, 0)
        If midwidth_w < 0 Then midwidth_w = 0
        If midwidth_w > 10 Then midwidth_w = 10

        writer.WriteLine("<td style=""background-color: " & colour_name & "; width: " & midwidth_w & "%;" & """></td>")
        ' The last cell has no colour and pads the overshoot region, so 5 filled leaves 5 blank.
        Dim Blankwidth_l = 10 - midwidth_w
        writer.WriteLine("<td style=""width: " & Blankwidth_l & "%;" & """></td>")

        writer.WriteLine("</tr>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table></p>")

    End Sub


End Module
