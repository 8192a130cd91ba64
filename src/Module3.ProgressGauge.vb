' Renders a progress value as HTML through the supplied writer, as a three-cell table: a
' negative-coloured bar on the left, a gauge image in the middle and positive and overshoot bars
' on the right. T_percent comes in as a fraction, where 1 is full, and picks one of the gauge
' images by band. It is then scaled to a percentage to size the bars. The bar colours are read
' from saved application settings, with a fallback for each.
Imports System.Drawing.Drawing2D

Partial Module Module3
    Public Sub progress_html_old(ByVal writer, ByVal T_percent)
        Dim image_file, old_value, _re_old_value
        Dim old_image
        Dim width_value

        image_file = "graphics/gauge_0_48.png"

        ' Each band includes its lower bound and excludes its upper one, so 0.25 falls in
        ' 0.16–0.27 and selects the 22 image.
        If T_percent < 0.05 Then image_file = "graphics/gauge_0_48.png"
        If T_percent >= 0.05 And T_percent < 0.16 Then image_file = "graphics/gauge_11_48.png"
        If T_percent >= 0.16 And T_percent < 0.27 Then image_file = "graphics/gauge_22_48.png"
        If T_percent >= 0.27 And T_percent < 0.38 Then image_file = "graphics/gauge_33_48.png"
        If T_percent >= 0.38 And T_percent < 0.49 Then image_file = "graphics/gauge_44_48.png"
        If T_percent >= 0.49 And T_percent < 0.6 Then image_file = "graphics/gauge_55_48.png"
        If T_percent >= 0.6 And T_percent < 0.71 Then image_file = "graphics/gauge_66_48.png"
        If T_percent >= 0.71 And T_percent < 0.83 Then image_file = "graphics/gauge_77_48.png"
        If T_percent >= 0.83 And T_percent < 0.97 Then image_file = "graphics/gauge_88_48.png"
        If T_percent >= 0.97 Then image_file = "graphics/gauge_100_48.png"

        ' From here on, T_percent is a percentage, which every width formula below assumes.
        T_percent = T_percent * 100

        writer.WriteLine("<table style=""text-align: centre; width: 100%; height: 15px;"" cellpadding=""0"" cellspacing=""1"">")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<tr>")

        writer.WriteLine("<td style=""width: 45%; text-align: center"">")

        writer.WriteLine("<table style=""text-align: centre; width: 100%; height: 15px;"" cellpadding=""0"" cellspacing=""0"">")
        writer.WriteLine("<tbody>")


        ' *************** NEGATIVE COLOUR *********

        old_value = GetSetting(Application.ProductName, "Settings", "NegColour", "#FF0000")

        ' The negative bar takes the unfilled share of 90 points. At 25% this gives 90 - 22.5 =
        ' 67.5, which Math.Round rounds half-to-even to 68. That leaves a 32% spacer, so the bar
        ' sits against the gauge.
        _re_old_value = 90 - T_percent / 100 * 90
        _re_old_value = Math.Round(_re_old_value, 0)
        ' Above 100% the value goes negative: 105% gives -4.5, which rounds to -4. Clamping it to
        ' 0 lets the spacer fill the cell.
        If _re_old_value < 0 Then _re_old_value = 0
        width_value = 100 - _re_old_value
        width_value = Math.Round(width_value, 0)

        writer.WriteLine("<td style=""width: " & width_value & "%;""" & "></td>")
        writer.WriteLine("<td style=""background-color: " & old_value & "; width: " & _re_old_value & "%;""" & "></td>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
        writer.WriteLine("</td>")

        writer.WriteLine("<td style=""width: 10%; text-align: center""><img alt=""Progress towards 5% target"" style=""border: 0px; width: 48px; height: 48px;"" src=""" & image_file & """" & "></td>")

        writer.WriteLine("<td style=""width: 45%; text-align: center"">")

        writer.WriteLine("<table style=""text-align: centre; width: 100%; height: 15px;"" cellpadding=""0"" cellspacing=""0"">")
        writer.WriteLine("<tbody>")


        ' *************** POSITIVE COLOUR *********


        old_value = GetSetting(Application.ProductName, "Settings", "PosColour", "#228B22")

        ' The positive bar fills the same 90 points; at 25%, 22.5 rounds to 22.
        _re_old_value = T_percent / 100 * 90
        _re_old_value = Math.Round(_re_old_value, 0)

        ' The cap keeps this bar within 90 points, leaving the last 10 for the overshoot bar.
        If _re_old_value > 90 Then _re_old_value = 90


        writer.WriteLine("<td style=""background-color: " & old_value & "; width: " & _re_old_value & "%;""" & "></td>")

        '*** EXTRA POSITIVE *****

        old_value = GetSetting(Application.ProductName, "Settings", "ExtraPosColour", "#00E100")

        ' Only progress past 100% shows in this bar, capped at 10 points; 105% gives 5.
        old_image = T_percent - 100
        old_image = Math.Round(old_image, 0)
        If old_image < 0 Then old_image = 0
        If old_image > 10 Then old_image = 10

        writer.WriteLine("<td style=""background-color: " & old_value & "; width: " & old_image & "%;""" & "></td>")


        ' The trailing spacer takes what is left of 100; at 105% that is 100 - 5 - 90 = 5.
        width_value = 100 - old_image - _re_old_value
        width_value = Math.Round(width_value, 0)

        writer.WriteLine("<td style=""width: " & width_value & "%;""" & "></td>")


        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
        writer.WriteLine("</td>")

        writer.WriteLine("</tr>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")

    End Sub

End Module
