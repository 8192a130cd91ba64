' Writes the HTML for the start page to a writer supplied by the caller. welcome_html and
' getting_started_hub each choose a pair of column percentages from RecentFilesFullPath. They pass
' that pair to home_page_banner so the banner's two columns line up with the content table written
' after it. The content cells are filled by recent_files_html, updates_html, nav_key_html or
' getting_started_html. ShowNavKey decides whether the updates list shares the first cell with
' recent files or gets the second cell to itself.
Option Explicit On
Imports System.Data.OleDb

Partial Module Module3


#Region "New views"

   ''' <summary>
   ''' Writes a banner table with the title and subtitle on the left, logo images on the right and a
   ''' coloured rule row below. tdwidth1 and tdwidth2 are inserted as percentages, so passing 30 and
   ''' 70 yields "width: 30%" and "width: 70%".
   ''' </summary>
   Sub home_page_banner(ByVal writer, ByVal tdwidth1, ByVal tdwidth2)

      writer.WriteLine("<table class=invis>")
      writer.WriteLine("<tbody>")
      writer.WriteLine("<tr>")
      writer.WriteLine("<td class=txtspaced style=""width: " & tdwidth1 & "%" & """" & ">")
      ' The heading comes from the application's assembly title.
      writer.WriteLine("<h1>" & My.Application.Info.Title & "</h1>")
      writer.WriteLine("<h3>Incorporating TeltaFen</h3>")
      writer.WriteLine("</td>")
      writer.WriteLine("<td class=txt style=""width: " & tdwidth2 & "%" & """" & ">")
      ' A nested table keeps the three images on one line in fixed-pixel cells matching the image
      ' sizes.
      writer.WriteLine("<table class=invis>")
      writer.WriteLine("<tbody>")
      writer.WriteLine("<tr>")
      writer.WriteLine("<td class=txt style=""width: 64px"">")
      writer.WriteLine("<a href=""efw""><img alt=""SOLVAVO Project: http://solvavo-project.example/"" style=""border: 0px; width: 64px; height: 64px;"" src=""graphics/bee-png-trans-64.png""></a>")
      writer.WriteLine("</td>")
      writer.WriteLine("<td class=txt style=""width: 32px; vertical-align: middle"">")
      writer.WriteLine("<img style=""border: 0px; width: 32px; height: 32px;"" src=""graphics/plus-icon-32.png""></a>")
      writer.WriteLine("</td>")
      writer.WriteLine("<td class=txt style=""width: 215px"">")
      writer.WriteLine("<a href=""qqq""><img alt=""TeltaFen Project: http://partner-project.example/"" style=""border: 0px; width: 215px; height: 64px;"" src=""graphics/TeltaFen_logo_png_trans.png""></a>")
      writer.WriteLine("</td>")
      writer.WriteLine("</tr>")
      writer.WriteLine("</tbody>")
      writer.WriteLine("</table>")


      writer.WriteLine("</td>")
      writer.WriteLine("</tr>")
      writer.WriteLine("<tr>")
      ' colspan 2 makes the rule span both banner cells.
      writer.WriteLine("<td colspan=""2"" style=""width: 566px; height: 2px; background-color: #05347A;""></td>")

      writer.WriteLine("</tr>")
      writer.WriteLine("</tbody>")
      writer.WriteLine("</table>")
   End Sub

   Sub welcome_html(ByVal writer)
      Dim tdwidth1
      Dim tdwidth2

      ' A true value gives an even 50/50 split; otherwise the left column gets 30% and the right
      ' 70%.
      If RecentFilesFullPath Then
         tdwidth1 = 50
         tdwidth2 = 50
      Else
         tdwidth1 = 30
         tdwidth2 = 70
      End If
      home_page_banner(writer, tdwidth1, tdwidth2)

      writer.WriteLine("<table class=invis>")
      writer.WriteLine("<tbody>")
      writer.WriteLine("<tr>") ' open row 1

      writer.WriteLine("<td class=txtspaced style=""width: " & tdwidth1 & "%" & """" & ">")

      writer.WriteLine("<br>")

      ' The left cell always starts with the recent files list.
      recent_files_html(writer)

      ' When the navigation key takes the right cell, the updates list is stacked under recent
      ' files here. Otherwise updates_html runs in the right cell instead, so it is written once
      ' either way.
      If ShowNavKey Then updates_html(writer)

      writer.WriteLine("</td>")  ' close row 1

      If ShowNavKey Then
         writer.WriteLine("<td class=txt style=""width: " & tdwidth2 & "%" & """" & ">")
         writer.WriteLine("<br>")

         nav_key_html(writer)
         writer.WriteLine("</td>")  ' close row 2
      Else
         writer.WriteLine("<td class=txtspaced style=""width: " & tdwidth2 & "%" & """" & ">")
         writer.WriteLine("<br>")

         updates_html(writer)
         writer.WriteLine("</td>")  ' close row 2
      End If

      writer.WriteLine("</tr>")  ' close row

      writer.WriteLine("</tbody>")
      writer.WriteLine("</table>")

   End Sub


   ''' <summary>
   ''' Uses the same banner and width choice as welcome_html, but the content table has a single
   ''' unsized cell, so the widths only shape the banner.
   ''' </summary>
   Sub getting_started_hub(ByVal writer)

      Dim tdwidth1
      Dim tdwidth2

      If RecentFilesFullPath Then
         tdwidth1 = 50
         tdwidth2 = 50
      Else
         tdwidth1 = 30
         tdwidth2 = 70
      End If
      home_page_banner(writer, tdwidth1, tdwidth2)

      writer.WriteLine("<table class=invis>")
      writer.WriteLine("<tbody>")
      writer.WriteLine("<tr>") ' open row 1

      writer.WriteLine("<td class=txtspaced >")

      writer.WriteLine("<br>")
      getting_started_html(writer)

      writer.WriteLine("</td>")  ' close

      writer.WriteLine("</tr>")  ' close row

      writer.WriteLine("</tbody>")
      writer.WriteLine("</table>")
   End Sub

   ''' <summary>
   ''' Uses fixed 50% cells and no banner. With ShowNavKey the key cell comes first, on the left,
   ''' followed by recent files and updates together.
   ''' </summary>
   Sub welcome_html_old(ByVal writer)
      writer.WriteLine("<table class=invis>")
      writer.WriteLine("<tbody>")
      If ShowNavKey Then
         writer.WriteLine("<tr>")
         writer.WriteLine("<td class=txt style=""width: 50%"">")

         nav_key_html(writer)

         writer.WriteLine("</td>")
      End If

      writer.WriteLine("<td class=txtspaced style=""width: 50%"">")

      recent_files_html(writer)

      If ShowNavKey Then updates_html(writer)

      writer.WriteLine("</td>")

      If Not ShowNavKey Then
         writer.WriteLine("<td class=txtspaced style=""width: 50%"">")

         updates_html(writer)

         writer.WriteLine("</td>")
      End If

      writer.WriteLine("</tr>")

      writer.WriteLine("</tbody>")
      writer.WriteLine("</table>")
   End Sub

#End Region

End Module
