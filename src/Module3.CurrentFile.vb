''' <summary>
''' Writes an HTML data summary for the currently open farm file to the writer passed in by the
''' caller. It always writes the file name heading, the Member State, the farm and arable areas, and
''' a note when the core impact data has been updated. current_file_display_mode picks the layout:
''' mode 1 is a simple view with counts and a navigation key, and any other value is a detailed view
''' built by land_table_html and assessment_table_html. TeltaFen_Mode decides whether the SOLVAVO
''' assessment content and the arable-area note appear. Links use short href codes such as "lll",
''' "aaa" and "sw1" rather than page addresses.
''' </summary>
Module Module3
    'Sub to display a HTML formatted data summary for the current file
    Public Sub current_file_html(writer)

        ' Only the bare file name is shown in the heading, so "north.fmdb" in any folder becomes
        ' "north".
        Dim current_name As Object = System.IO.Path.GetFileNameWithoutExtension(current_fmdb)
        ' The counts and flags are declared As Object, and writer has no declared type, so the
        ' comparisons and the WriteLine calls below are resolved late, at run time.
        Dim num_features As Object, num_assessments As Object
        Dim db_updated As Object, area_changed As Object

        ' These three wrapper divs are written empty. Anything they show comes from the stylesheet
        ' classes top, left and right, and the nonPrintable class on each one keeps them out of
        ' the printed page.
        writer.WriteLine("<div class=nonPrintable><div id=wrapper class=top>")
        writer.WriteLine("</div></div>")
        writer.WriteLine("<div class=nonPrintable><div id=wrapper class=left>")
        writer.WriteLine("</div></div>")
        writer.WriteLine("<div class=nonPrintable><div id=wrapper class=right>")
        writer.WriteLine("</div></div>")

        'write table of features and assessments
        writer.WriteLine("<table class=heading>")

        writer.WriteLine("<tbody>")
        writer.WriteLine("<thead>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<th>" & current_name & " - " & "Data summary</th>")
        ' The close icon links to the code "ccc" and sits inside a nonPrintable div, so it shows
        ' on screen but not in print.
        writer.WriteLine("<th class=close><div class=nonPrintable><a href=""ccc""><img alt=""Close file"" style=""border: 0px; width: 48px; height: 48px;"" src=""graphics/close.png""></a></div></th>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</thead>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")

        'a line to start things off
        writer.WriteLine("<hr>")
        ' This empty paragraph only adds on-screen spacing, because it is inside a nonPrintable
        ' div.
        writer.WriteLine("<div class=nonPrintable><p></p></div>")

        'tell the user what the current Member State is
        writer.WriteLine("<p>Country: <a href=""msx"" title=""Click to change the Member State"">" & get_MS_name(current_MSID, 1) & "</a></p>")

        'show the farm area and arable area
        writer.WriteLine("<p>Farm area: " & get_farm_area() & " ha <br>")
        ' This line finishes the paragraph that the farm area line opened, so both areas share one
        ' paragraph split by a line break.
        writer.WriteLine("Arable area: " & get_arable_area() & " ha </p>")

        ' Mode 1 gives the simple view. The same test is repeated further down to choose between
        ' the navigation key and the detailed tables, so the counts never appear in the detailed
        ' view.
        If current_file_display_mode = 1 Then
            'create lists of features

            'Start by checking if there are any features or assessments
            num_features = get_number_of_features()

            ' A count of zero gets a prompt to create features. Any other count is written as it
            ' is, in a sentence worded to fit both one and many.
            If num_features = 0 Then
                writer.WriteLine("<p>No land or features have been created yet. Open the <a href=""lll"">land and feature manager</a> to create them.</p>")
            Else
                writer.WriteLine("<p>The farm has " & num_features & " features or areas of land. Open the <a href=""" & "lll" & """" & ">land and feature manager</a> to edit them or create more.</p>")
            End If

            'check how many SOLVAVO assessments have been made
            If TeltaFen_Mode < 2 Then
                ' Assessments are counted only when TeltaFen_Mode is below 2, so at mode 2 or
                ' above no SOLVAVO assessment sentence is written at all.
                num_assessments = get_number_of_assessments()

                ' The wording follows the count. For example, 0 gives the prompt to create one, 1
                ' gives "1 SOLVAVO assessment has been created", and 3 gives "3 SOLVAVO
                ' assessments have been created".
                If num_assessments = 0 Then
                    writer.WriteLine("<p>No SOLVAVO assessments have been created yet. Open the <a href=""aaa"">SOLVAVO assessment screen</a> to create one.</p>")
                ElseIf num_assessments = 1 Then
                    writer.WriteLine("<p>" & num_assessments & " SOLVAVO assessment has been created. Open the <a href=""" & "aaa" & """" & ">SOLVAVO assessment screen</a> to edit it or create more.</p>")
                Else
                    writer.WriteLine("<p>" & num_assessments & " SOLVAVO assessments have been created. Open the <a href=""" & "aaa" & """" & ">SOLVAVO assessment screen</a> to edit then or create more.</p>")
                End If

            End If
        End If

        'check if core database has been updated. If getting this far then
        'FMdb has the table IIDB so no need to check this.
        db_updated = has_database_been_updated()
        ' This note is written in both views and for every TeltaFen_Mode, because the check sits
        ' outside both the display-mode and TeltaFen_Mode tests.
        If db_updated = True Then
            writer.WriteLine("<p><b>Note:</b> The impact data in core database has been updated since the impact assessment for this file was last calculated for one or more features. You should recalculate the impact values for all features. Open the <a href=""" & "lll" & """" & ">land and feature manager</a> to do this.</p>")
        End If

        'now do this if doing QuEESA stuff
        If TeltaFen_Mode > 0 Then
            'check if arable area has changed
            area_changed = has_arable_area_changed()
            ' The arable-area note needs TeltaFen_Mode above 0, while the assessment content needs
            ' it below 2. So mode 0 shows only the assessment content, mode 1 shows both, and mode
            ' 2 or above shows only this note.
            If area_changed = True Then
                writer.WriteLine("<p><b>Note:</b> The arable area has been changed since the impact assessment for this file was last calculated. You should recalculate the impact values for all features. Open the <a href=""" & "lll" & """" & ">land and feature manager</a> to do this.</p>")
            End If
        End If

        ' This is the same display-mode test as above. Mode 1 writes the icon key, and any other
        ' mode writes the land and assessment tables.
        If current_file_display_mode = 1 Then
            '---------------------------------------
            'do icon key table
            writer.WriteLine("<div class=nonPrintable>")
            ' The whole key is inside a nonPrintable div, so printed summaries carry only the data
            ' above it.
            writer.WriteLine("<h2>Navigation key:</h2>")
            writer.WriteLine("<table class=invis>")
            writer.WriteLine("<tbody>")
            writer.WriteLine("<tr>")
            writer.WriteLine("<td class=img32><a href=""lll""><img alt=""Open the land/feature manager"" style=""border: 0px; width: 32px; height: 32px;"" src=""graphics/land.png""></a></td>")
            writer.WriteLine("<td class=txtspaced>Open the land and feature manager<br>")
            ' definition_link builds the link markup for the word "features" inside the
            ' description text. The same call is used again in the assessment row.
            writer.WriteLine("<small>Use this tool to add data about the " & definition_link("features", 2) & " on the farm.</small></td>")
            writer.WriteLine("</tr>")

            ' The rule is the same as for the assessment count: this row is left out when
            ' TeltaFen_Mode is 2 or more.
            If TeltaFen_Mode < 2 Then
                writer.WriteLine("<tr>")
                writer.WriteLine("<td class=img32><a href=""aaa""><img alt=""Open the assessment screen"" style=""border: 0px; width: 32px; height: 32px;"" src=""graphics/assess.png""></a></td>")
                writer.WriteLine("<td class=txtspaced>Open the SOLVAVO assessment screen<br>")
                writer.WriteLine("<small>Use this tool to calculate the contribution of " & definition_link("features", 2) & " towards the 5% SOLVAVO target.</small></td>")
                writer.WriteLine("</tr>")
            End If

            ' The report, settings, Explorer and help rows are written in every simple view,
            ' whatever the value of TeltaFen_Mode.
            writer.WriteLine("<tr>")
            writer.WriteLine("<td class=img32><a href=""rrr""><img alt=""Open the report builder screen"" style=""border: 0px; width: 32px; height: 32px;"" src=""graphics/report.png""></a></td>")
            writer.WriteLine("<td class=txtspaced>Open the report builder screen<br>")
            writer.WriteLine("<small>Use this tool to create reports using the data you have entered and to also view further analysis on the potential impact of the features.</small></td>")
            writer.WriteLine("</tr>")
            writer.WriteLine("<tr>")
            writer.WriteLine("<td class=img32><a href=""sss""><img alt=""Open the settings"" style=""border: 0px; width: 32px; height: 32px;"" src=""graphics/settings.png""></a></td>")
            writer.WriteLine("<td class=txtspaced>Open the settings<br>")
            writer.WriteLine("<small>This allows you to adjust the software settings and customise them to your requirements.</small></td>")
            writer.WriteLine("</tr>")
            writer.WriteLine("<tr>")
            writer.WriteLine("<td class=img32><a href=""eee""><img alt=""Open the SOLVAVO Explorer"" style=""border: 0px; width: 32px; height: 32px;"" src=""graphics/explore.png""></a></td>")
            writer.WriteLine("<td class=txtspaced>Open the SOLVAVO Explorer<br>")
            writer.WriteLine("<small>This provides an overview of EFAs in different Member States, including rules for their selection.</small></td>")
            writer.WriteLine("</tr>")
            writer.WriteLine("<tr>")
            writer.WriteLine("<td class=img32><a href=""sme""><img alt=""Open the Show Me Help Centre"" style=""border: 0px; width: 32px; height: 32px;"" src=""graphics/help.png""></a></td>")
            writer.WriteLine("<td class=txtspaced>Open the Show Me Help Centre<br>")
            writer.WriteLine("<small>This provides an collection of annotated videos demonstrating how to use the software.</small></td>")

            writer.WriteLine("</tr>")
            writer.WriteLine("</tbody>")
            writer.WriteLine("</table>")
            ' The link code "sw2" is labelled as the switch to the detailed view. The detailed
            ' view ends with the matching link "sw1".
            writer.WriteLine("<p><a href=""sw2"">(Switch to detailed view)</a></p>")
            writer.WriteLine("</div>")
        Else
            '---------------------------------------

            writer.WriteLine("<table class=heading>")

            ' In the detailed view this heading, with its icon link to the land and feature
            ' manager, comes first. land_table_html then writes the table into the same writer
            ' with the arguments 0, 0.
            writer.WriteLine("<tbody>")
            writer.WriteLine("<thead>")
            writer.WriteLine("<tr>")
            writer.WriteLine("<th>Land and features</th>")
            writer.WriteLine("<th class=close><div class=nonPrintable><a href=""lll""><img alt=""Open the land/feature manager"" style=""border: 0px; width: 48px; height: 48px;"" src=""graphics/land.png""></a></div></th>")
            writer.WriteLine("</tr>")
            writer.WriteLine("</thead>")
            writer.WriteLine("</tbody>")
            writer.WriteLine("</table>")

            'do land/feature table
            land_table_html(writer, 0, 0)

            ' As in the key, the assessment heading and table are written only when TeltaFen_Mode is
            ' below 2.
            If TeltaFen_Mode < 2 Then
                'do a small table
                writer.WriteLine("<div class=nonPrintable><p></p></div>")
                ' This heading is written just before assessment_table_html fills in the table.
                ' Both sit under the same TeltaFen_Mode test, so a heading is never written
                ' without its table.
                writer.WriteLine("<table class=heading>")
                writer.WriteLine("<tbody>")

                writer.WriteLine("<thead>")
                writer.WriteLine("<tr>")

                writer.WriteLine("<th>Assessments</th>")
                writer.WriteLine("<th class=close><div class=nonPrintable><a href=""aaa""><img alt=""Open the assessment screen"" style=""border: 0px; width: 48px; height: 48px;"" src=""graphics/assess.png""></a></div></th>")
                writer.WriteLine("</tr>")
                writer.WriteLine("</thead>")
                writer.WriteLine("</tbody>")
                writer.WriteLine("</table>")

                'do the assessment table
                assessment_table_html(writer)

            End If

            ' Unlike the key, this part of the view is printable, so the switch link has its own
            ' nonPrintable wrapper to keep it off the printed page.
            writer.WriteLine("<p><div class=nonPrintable><a href=""sw1"">(Switch to simple view)</a></div></p>")
        End If

    End Sub

End Module
