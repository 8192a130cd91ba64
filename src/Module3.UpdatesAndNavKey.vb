' Writes two HTML fragments for a status or start page to a writer passed in by the caller. The
' first fragment reports software and database versions and any available updates. The second is a
' navigation key: a table of icon links, each with a description. Both read shared module-level
' state: version strings, update flags and TeltaFen_Mode. Neither procedure opens, closes or
' flushes the writer, so the caller owns it and decides where each fragment goes in the
' surrounding document.
Imports System.IO
Imports System.Data.OleDb
Partial Module Module3


    ''' <summary>
    ''' The writer parameter is untyped, so WriteLine is resolved at run time and any object with a
    ''' WriteLine(String) member works. The paragraph opened with class s1 stays open through the
    ''' version and mode lines. Each branch of the update test at the end writes the closing tag, so
    ''' the paragraph is closed whatever the flags are.
    ''' </summary>
    Public Sub updates_html(ByVal writer)

        writer.WriteLine("<h2>Software and database status:</h2>")
        Dim thissoft = dev_version & " Version: " & My.Application.Info.Version.ToString
        writer.WriteLine("<p class=s1>Software version: " & thissoft & "<br>")

        ' Every update flag in this procedure is tested against exactly 1, so any other value,
        ' including 0, counts as no update.
        If efasoft_updates = 1 Then
            writer.WriteLine("<strong>Note:</strong> A software update is available.<br>")
        End If

        writer.WriteLine("Database version installed (SOLVAVO data): " & efadb_version & "<br>")
        writer.WriteLine("Database version installed (Impact data): " & impactdb_version & "<br>")
        writer.WriteLine("Database version installed (TeltaFen data): " & QuESSAdb_version & "<br>")
        writer.WriteLine("Database version installed (Spatial data): " & NUTS3_version & "<br>")
        writer.WriteLine("Default SOLVAVO data year: " & default_SOLVAVO_year & "<br>")

        ' The mode line is written only for values 0, 1 and 2; any other TeltaFen_Mode value
        ' prints no mode line.
        If TeltaFen_Mode = 0 Then
            writer.WriteLine("Software mode: SOLVAVO only<br>")
        ElseIf TeltaFen_Mode = 1 Then
            writer.WriteLine("Software mode: SOLVAVO and TeltaFen<br>")
        ElseIf TeltaFen_Mode = 2 Then
            writer.WriteLine("Software mode: TeltaFen only<br>")
        End If


        ' When a software update is pending, the database flags are not listed one by one. The
        ' single note tells the user that installing the new software brings the database update.
        ' The software note itself was already written near the top of the paragraph.
        If efasoft_updates = 1 Then
            If efadb_updates = 1 Or impactdb_updates = 1 Or QuESSAdb_updates = 1 Or NUTS3_updates = 1 Then
                writer.WriteLine("<strong>Note:</strong> A database update is available. A new version of the software is available. You need to download and install this to update the database</p>")

            Else
                writer.WriteLine("</p>")

            End If

        Else

            ' The four database names are joined into a comma-separated list in a fixed order:
            ' SOLVAVO, Impact, TeltaFen, Spatial. A separator is added only when the list already
            ' holds a name, so there is never a leading comma. For example, with only
            ' impactdb_updates and NUTS3_updates set to 1, the list becomes "Impact data, Spatial
            ' data".
            If efadb_updates = 1 Or impactdb_updates = 1 Or QuESSAdb_updates = 1 Or NUTS3_updates = 1 Then
                Dim list = ""
                If efadb_updates = 1 Then list = list & "SOLVAVO data"

                If impactdb_updates = 1 Then


                    If list <> "" Then list = list & ", "
                    list = list & "Impact data"

                End If

                If QuESSAdb_updates = 1 Then


                    If list <> "" Then list = list & ", "
                    list = list & "TeltaFen data"

                End If

                If NUTS3_updates = 1 Then


                    If list <> "" Then list = list & ", "
                    list = list & "Spatial data"

                End If
                ' The download link's href is the short code uuu, not a page address, like the
                ' other links this module writes.
                writer.WriteLine("<strong>Note:</strong> A database update (" & list & ") is available - <a href=" & Chr(34) & "uuu" & Chr(34) & ">click here to download</a></p>")

            Else
                writer.WriteLine("</p>")

            End If

        End If


    End Sub

    ''' <summary>
    ''' Writes the navigation key as a two-column table: an icon cell of class img32 holding a 32x32
    ''' image link, and a text cell with a title and a small description. Each row's href is a short
    ''' code, and the same code can appear in several places. For example, lll is used by the land
    ''' manager icon and by the text links in the first two rows. Image paths are relative to
    ''' graphics/.
    ''' </summary>
    Public Sub nav_key_html(ByVal writer)
        writer.WriteLine("<h2>Navigation key:</h2>")
        writer.WriteLine("<table class=invis>")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<td class=img32><a href=" & Chr(34) & "www" & Chr(34) & "><img alt=" & Chr(34) & "New file wizard" & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 32px; height: 32px;" & Chr(34) & " src=" & Chr(34) & "graphics/wizard.png" & Chr(34) & "></a></td>")
        writer.WriteLine("<td class=txtspaced>Create a new file using the file creation wizard<br>")
        writer.WriteLine("<small>This will set up the basics for the file, then you can add data using the <a href=" & Chr(34) & "lll" & Chr(34) & ">land and feature manager</a>.</small></td>")
        writer.WriteLine("</tr>")

        writer.WriteLine("<tr>")
        writer.WriteLine("<td class=img32><a href=" & Chr(34) & "nnn" & Chr(34) & "><img alt=" & Chr(34) & "New file" & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 32px; height: 32px;" & Chr(34) & " src=" & Chr(34) & "graphics/new.png" & Chr(34) & "></a></td>")
        writer.WriteLine("<td class=txtspaced>Create a new file<br>")
        writer.WriteLine("<small>Create a completely new blank file, then add data using the <a href=" & Chr(34) & "lll" & Chr(34) & ">land and feature manager</a>.</small></td>")
        writer.WriteLine("</tr>")

        writer.WriteLine("<tr>")
        writer.WriteLine("<td class=img32><a href=" & Chr(34) & "ooo" & Chr(34) & "><img alt=" & Chr(34) & "Open file" & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 32px; height: 32px;" & Chr(34) & " src=" & Chr(34) & "graphics/open.png" & Chr(34) & "></a></td>")
        writer.WriteLine("<td class=txtspaced>Open an existing file<br>")
        writer.WriteLine("<small>Open a file you have created previously</small></td>")
        writer.WriteLine("</tr>")

        writer.WriteLine("<tr>")
        writer.WriteLine("<td class=img32><a href=" & Chr(34) & "lll" & Chr(34) & "><img alt=" & Chr(34) & "Open the land/feature manager" & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 32px; height: 32px;" & Chr(34) & " src=" & Chr(34) & "graphics/land.png" & Chr(34) & "></a></td>")
        writer.WriteLine("<td class=txtspaced>Open the land and feature manager<br>")
        ' definition_link("features", 2) returns a string that is spliced straight into the
        ' description text. The same call is repeated in the assessment row.
        writer.WriteLine("<small>Use this tool to add data about the " & definition_link("features", 2) & " on the farm.</small></td>")
        writer.WriteLine("</tr>")

        ' The assessment row is shown in modes 0 and 1 and hidden in mode 2 (TeltaFen only). A
        ' negative mode also shows it.
        If TeltaFen_Mode < 2 Then
            ' Adding, removing or reordering rows only changes the visible order. Nothing else in
            ' this procedure depends on the row count.
            writer.WriteLine("<tr>")
            writer.WriteLine("<td class=img32><a href=" & Chr(34) & "aaa" & Chr(34) & "><img alt=" & Chr(34) & "Open the assessment screen" & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 32px; height: 32px;" & Chr(34) & " src=" & Chr(34) & "graphics/assess.png" & Chr(34) & "></a></td>")
            writer.WriteLine("<td class=txtspaced>Open the SOLVAVO assessment screen<br>")
            writer.WriteLine("<small>Use this tool to calculate the contribution of " & definition_link("features", 2) & " towards the 5% SOLVAVO target.</small></td>")
            writer.WriteLine("</tr>")
        End If

        writer.WriteLine("<tr>")
        writer.WriteLine("<td class=img32><a href=" & Chr(34) & "rrr" & Chr(34) & "><img alt=" & Chr(34) & "Open the report builder screen" & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 32px; height: 32px;" & Chr(34) & " src=" & Chr(34) & "graphics/report.png" & Chr(34) & "></a></td>")
        writer.WriteLine("<td class=txtspaced>Open the report builder screen<br>")
        writer.WriteLine("<small>Use this tool to create reports using the data you have entered and to also view further analysis on the potential impact of the features.</small></td>")
        writer.WriteLine("</tr>")

        writer.WriteLine("<tr>")
        writer.WriteLine("<td class=img32><a href=" & Chr(34) & "sss" & Chr(34) & "><img alt=" & Chr(34) & "Open the settings" & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 32px; height: 32px;" & Chr(34) & " src=" & Chr(34) & "graphics/settings.png" & Chr(34) & "></a></td>")
        writer.WriteLine("<td class=txtspaced>Open the settings<br>")
        writer.WriteLine("<small>This allows you to adjust the software settings and customise them to your requirements.</small></td>")
        writer.WriteLine("</tr>")

        writer.WriteLine("<tr>")
        writer.WriteLine("<td class=img32><a href=" & Chr(34) & "eee" & Chr(34) & "><img alt=" & Chr(34) & "Open the SOLVAVO Explorer" & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 32px; height: 32px;" & Chr(34) & " src=" & Chr(34) & "graphics/explore.png" & Chr(34) & "></a></td>")
        writer.WriteLine("<td class=txtspaced>Open the SOLVAVO Explorer<br>")
        writer.WriteLine("<small>This provides an overview of EFAs in different Member States, including rules for their selection.</small></td>")
        writer.WriteLine("</tr>")

        writer.WriteLine("<tr>")
        writer.WriteLine("<td class=img32><a href=" & Chr(34) & "sme" & Chr(34) & "><img alt=" & Chr(34) & "Open the Show Me Help Centre" & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 32px; height: 32px;" & Chr(34) & " src=" & Chr(34) & "graphics/help.png" & Chr(34) & "></a></td>")
        writer.WriteLine("<td class=txtspaced>Open the Show Me Help Centre<br>")
        writer.WriteLine("<small>This provides an collection of annotated videos demonstrating how to use the software.</small></td>")

        ' The two rows after the help row leave their first cell empty, so their link text lines
        ' up under the description column instead of the icon column.
        writer.WriteLine("</tr>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<td class=txt></td>")
        ' The nav and gg2 codes carry the hide-key and getting-started actions. Unlike the rows
        ' above, these two rows have text links only and no icons.
        writer.WriteLine("<td class=txt>(<a href=" & Chr(34) & "nav" & Chr(34) & ">hide navigation key</a>)</td>")
        writer.WriteLine("</tr>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<td class=txt></td>")
        writer.WriteLine("<td class=txt>(<a href=" & Chr(34) & "gg2" & Chr(34) & ">Show getting started guidance</a>)</td>")
        writer.WriteLine("</tr>")

        ' Only the table is closed here. Any enclosing page markup is left to whatever wrote the
        ' rest of the document.
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")

    End Sub
End Module
