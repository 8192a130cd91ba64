' Builds an HTML key page, icon_key.htm under LAD_path, that lists the icons for three impact
' lists read from the Access database through DAO: ecosystem services, biodiversity and
' management. Each list gets a heading, a header row and one row per database record, but only
' when that record's PNG icon exists in the graphics folder. The tp argument picks the layout: 1
' gives three fixed icon sizes plus ID, short name and full name; any other value gives a single
' icon at IconSize plus the short name. General_header frames the start of the page and Endrep the
' end, both inside the writer's Using block.
Imports Microsoft.VisualBasic.Strings
Imports System.Globalization.CultureInfo
Imports System.IO
Imports System.Math

Partial Module Module3

    ''' <summary>
    ''' tp is untyped and is only compared with 1, so only that value selects the detailed layout.
    ''' </summary>
    Sub html_icon_key(ByVal tp)
        Dim s As String
        Dim db As DAO.Database
        Dim Eng As New DAO.DBEngine
        Dim recs As DAO.Recordset
        ' The second and third arguments open the database shared and not read-only, although this
        ' routine only reads from it.
        db = Eng.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        Dim output_file As String = LAD_path + "\icon_key.htm"
        ' The StreamWriter path constructor overwrites any existing icon_key.htm, and the Using
        ' block below disposes and flushes the writer when it exits.
        Dim objWriter2 As New System.IO.StreamWriter(output_file) '(write to file)

        Using objWriter2

            General_header(objWriter2, "core")
            objWriter2.WriteLine("<h1>Ecosystem services</h1>")

            objWriter2.WriteLine("<table class=invis>")
            objWriter2.WriteLine("<tbody>")
            objWriter2.WriteLine("<tr>")

            ' These header cells must match the cells each data row writes under the same tp test,
            ' or the columns shift.
            If tp = 1 Then
                objWriter2.WriteLine("<td class=txt><b>Large</b></td>")
                objWriter2.WriteLine("<td class=txt><b>Mod</b></td>")
                objWriter2.WriteLine("<td class=txt><b>Small</b></td>")
                objWriter2.WriteLine("<td class=txt><b>ID</b></td>")
                objWriter2.WriteLine("<td class=txt><b>Plain English name</b></td>")
                objWriter2.WriteLine("<td class=txt><b>Full name / hierarchy</b></td>")
            Else
                objWriter2.WriteLine("<td class=txt><b>Icon</b></td>")
                objWriter2.WriteLine("<td class=txt><b>Plain English name</b></td>")
            End If

            objWriter2.WriteLine("</tr>")


            s = "SELECT * from [ES List]"
            recs = db.OpenRecordset(s)
            ' DAO's RecordCount counts only the records visited so far, so MoveLast forces the
            ' full count. The EOF guard avoids calling MoveLast on an empty table, and MoveFirst
            ' below returns to the start.
            If Not recs.EOF Then recs.MoveLast(0)
            Dim cnt = recs.RecordCount
            If cnt > 0 Then recs.MoveFirst()
            Dim i = 0
            ' The loop counts to cnt instead of testing EOF. For example, with cnt = 3, records 1
            ' and 2 are each followed by MoveNext, and after record 3 the Exit Do stops before
            ' moving past the end.
            Do While i < cnt

                i = i + 1


                ' These are untyped locals that are reassigned on every pass.
                Dim imp_num, img, imp_name, h_imp_name

                imp_num = recs.Fields("ES ID").Value
                ' The absolute path is used only for the existence check. For ES ID 12, it checks
                ' LAD_path\graphics\impact_ES_12.png.
                img = LAD_path + "\graphics\impact_ES_" & imp_num & ".png"

                ' A record with no icon file writes no row, so the table can be shorter than the
                ' list.
                If File.Exists(img) Then
                    ' The second argument matches the list being read (1 here, 2 and 3 in the
                    ' later loops). The third picks the name: 3 is used for the alt text and Plain
                    ' English column, and 2 for the Full name column.
                    imp_name = get_impact_name_central(imp_num, 1, 3)
                    ' Ampersands become "and" so no bare & is written into the HTML text or the
                    ' alt attribute.
                    imp_name = Replace(imp_name, "&", "and")
                    h_imp_name = get_impact_name_central(imp_num, 1, 2)
                    h_imp_name = Replace(h_imp_name, "&", "and")
                    ' The src is rewritten as a forward-slash path relative to the page, because
                    ' icon_key.htm sits in LAD_path next to the graphics folder. ID 12 gives
                    ' src="graphics/impact_ES_12.png".
                    img = "graphics/impact_ES_" & imp_num & ".png"
                    objWriter2.WriteLine("<tr>")
                    If tp = 1 Then
                        ' Each """" emits one double quote, so this writes alt="name" style="..."
                        ' src="...". The 64, 48 and 32 pixel sizes fill the Large, Mod and Small
                        ' columns.
                        objWriter2.WriteLine("<td class=img32><img alt=" & """" & imp_name & """" & " style=" & """" & "border: 0px; width: 64px; height: 64px;" & """" & " src=" & """" & img & """" & "></td>")
                        objWriter2.WriteLine("<td class=img32><img alt=" & """" & imp_name & """" & " style=" & """" & "border: 0px; width: 48px; height: 48px;" & """" & " src=" & """" & img & """" & "></td>")
                        objWriter2.WriteLine("<td class=img32><img alt=" & """" & imp_name & """" & " style=" & """" & "border: 0px; width: 32px; height: 32px;" & """" & " src=" & """" & img & """" & "></td>")
                        objWriter2.WriteLine("<td class=txt>" & imp_num & "</td>")
                        objWriter2.WriteLine("<td class=txt>" & imp_name & "</td>")
                        objWriter2.WriteLine("<td class=txt>" & h_imp_name & "</td>")

                    Else
                        ' The module-level IconSize sets both width and height, so the compact
                        ' icon stays square.
                        objWriter2.WriteLine("<td class=img32><img alt=" & """" & imp_name & """" & " style=" & """" & "border: 0px; width: " & IconSize & "px; height: " & IconSize & "px;" & """" & " src=" & """" & img & """" & "></td>")
                        objWriter2.WriteLine("<td class=txt>" & imp_name & "</td>")

                    End If
                    objWriter2.WriteLine("</tr>")

                End If

                If i = cnt Then Exit Do
                recs.MoveNext()

            Loop
            ' The recordset is closed before recs is reassigned to the next list.
            recs.Close()

            objWriter2.WriteLine("</tbody>")
            objWriter2.WriteLine("</table>")

            ' This section repeats the ecosystem-services pattern against [BD List], using the BD
            ' ID field, the impact_BD_ prefix and list number 2.
            objWriter2.WriteLine("<h1>Biodiversity</h1>")

            objWriter2.WriteLine("<table class=invis>")
            objWriter2.WriteLine("<tbody>")
            objWriter2.WriteLine("<tr>")

            If tp = 1 Then
                objWriter2.WriteLine("<td class=txt><b>Large</b></td>")
                objWriter2.WriteLine("<td class=txt><b>Mod</b></td>")
                objWriter2.WriteLine("<td class=txt><b>Small</b></td>")
                objWriter2.WriteLine("<td class=txt><b>ID</b></td>")
                objWriter2.WriteLine("<td class=txt><b>Plain English name</b></td>")
                objWriter2.WriteLine("<td class=txt><b>Full name / hierarchy</b></td>")
            Else
                objWriter2.WriteLine("<td class=txt><b>Icon</b></td>")
                objWriter2.WriteLine("<td class=txt><b>Plain English name</b></td>")
            End If
            objWriter2.WriteLine("</tr>")


            s = "SELECT * from [BD List]"
            recs = db.OpenRecordset(s)
            ' The full count is taken the same way as for the first list, since RecordCount would
            ' otherwise be partial.
            If Not recs.EOF Then recs.MoveLast(0)
            cnt = recs.RecordCount
            If cnt > 0 Then recs.MoveFirst()
            i = 0
            Do While i < cnt

                i = i + 1

                Dim imp_num, img, imp_name, h_imp_name
                ' Each list table has its own ID column name, so the field name changes per
                ' section.
                imp_num = recs.Fields("BD ID").Value
                img = LAD_path + "\graphics\impact_BD_" & imp_num & ".png"


                If File.Exists(img) Then
                    ' The biodiversity names use list number 2 with the same two name selectors, 3
                    ' and 2.
                    imp_name = get_impact_name_central(imp_num, 2, 3)
                    imp_name = Replace(imp_name, "&", "and")
                    h_imp_name = get_impact_name_central(imp_num, 2, 2)
                    h_imp_name = Replace(h_imp_name, "&", "and")
                    img = "graphics/impact_BD_" & imp_num & ".png"

                    objWriter2.WriteLine("<tr>")
                    If tp = 1 Then
                        objWriter2.WriteLine("<td class=img32><img alt=" & """" & imp_name & """" & " style=" & """" & "border: 0px; width: 64px; height: 64px;" & """" & " src=" & """" & img & """" & "></td>")
                        objWriter2.WriteLine("<td class=img32><img alt=" & """" & imp_name & """" & " style=" & """" & "border: 0px; width: 48px; height: 48px;" & """" & " src=" & """" & img & """" & "></td>")
                        objWriter2.WriteLine("<td class=img32><img alt=" & """" & imp_name & """" & " style=" & """" & "border: 0px; width: 32px; height: 32px;" & """" & " src=" & """" & img & """" & "></td>")
                        objWriter2.WriteLine("<td class=txt>" & imp_num & "</td>")
                        objWriter2.WriteLine("<td class=txt>" & imp_name & "</td>")
                        objWriter2.WriteLine("<td class=txt>" & h_imp_name & "</td>")

                    Else
                        objWriter2.WriteLine("<td class=img32><img alt=" & """" & imp_name & """" & " style=" & """" & "border: 0px; width: " & IconSize & "px; height: " & IconSize & "px;" & """" & " src=" & """" & img & """" & "></td>")
                        objWriter2.WriteLine("<td class=txt>" & imp_name & "</td>")

                    End If

                    objWriter2.WriteLine("</tr>")

                End If

                ' As in the first loop, this exit keeps MoveNext from running after the last
                ' record.
                If i = cnt Then Exit Do
                recs.MoveNext()

            Loop
            recs.Close()

            objWriter2.WriteLine("</tbody>")
            objWriter2.WriteLine("</table>")

            ' The third section reads [MG List] with list number 3 and the impact_MG_ prefix.
            objWriter2.WriteLine("<h1>Management</h1>")

            objWriter2.WriteLine("<table class=invis>")
            objWriter2.WriteLine("<tbody>")
            objWriter2.WriteLine("<tr>")
            If tp = 1 Then
                objWriter2.WriteLine("<td class=txt><b>Large</b></td>")
                objWriter2.WriteLine("<td class=txt><b>Mod</b></td>")
                objWriter2.WriteLine("<td class=txt><b>Small</b></td>")
                objWriter2.WriteLine("<td class=txt><b>ID</b></td>")
                objWriter2.WriteLine("<td class=txt><b>Plain English name</b></td>")
                objWriter2.WriteLine("<td class=txt><b>Full name / hierarchy</b></td>")
            Else
                objWriter2.WriteLine("<td class=txt><b>Icon</b></td>")
                objWriter2.WriteLine("<td class=txt><b>Plain English name</b></td>")
            End If
            objWriter2.WriteLine("</tr>")


            s = "SELECT * from [MG List]"
            recs = db.OpenRecordset(s)
            If Not recs.EOF Then recs.MoveLast(0)
            cnt = recs.RecordCount
            If cnt > 0 Then recs.MoveFirst()
            i = 0
            Do While i < cnt

                i = i + 1

                Dim imp_num, img, imp_name, h_imp_name
                imp_num = recs.Fields("MG ID").Value
                img = LAD_path + "\graphics\impact_MG_" & imp_num & ".png"


                If File.Exists(img) Then
                    ' The management names use list number 3, with 3 for the short name and 2 for
                    ' the hierarchy.
                    imp_name = get_impact_name_central(imp_num, 3, 3)
                    imp_name = Replace(imp_name, "&", "and")
                    h_imp_name = get_impact_name_central(imp_num, 3, 2)
                    h_imp_name = Replace(h_imp_name, "&", "and")
                    img = "graphics/impact_MG_" & imp_num & ".png"

                    objWriter2.WriteLine("<tr>")
                    If tp = 1 Then
                        objWriter2.WriteLine("<td class=img32><img alt=" & """" & imp_name & """" & " style=" & """" & "border: 0px; width: 64px; height: 64px;" & """" & " src=" & """" & img & """" & "></td>")
                        objWriter2.WriteLine("<td class=img32><img alt=" & """" & imp_name & """" & " style=" & """" & "border: 0px; width: 48px; height: 48px;" & """" & " src=" & """" & img & """" & "></td>")
                        objWriter2.WriteLine("<td class=img32><img alt=" & """" & imp_name & """" & " style=" & """" & "border: 0px; width: 32px; height: 32px;" & """" & " src=" & """" & img & """" & "></td>")
                        objWriter2.WriteLine("<td class=txt>" & imp_num & "</td>")
                        objWriter2.WriteLine("<td class=txt>" & imp_name & "</td>")
                        objWriter2.WriteLine("<td class=txt>" & h_imp_name & "</td>")

                    Else
                        objWriter2.WriteLine("<td class=img32><img alt=" & """" & imp_name & """" & " style=" & """" & "border: 0px; width: " & IconSize & "px; height: " & IconSize & "px;" & """" & " src=" & """" & img & """" & "></td>")
                        objWriter2.WriteLine("<td class=txt>" & imp_name & "</td>")

                    End If
                    objWriter2.WriteLine("</tr>")

                End If

                ' The counted exit again stops the cursor on the last record rather than past it.
                If i = cnt Then Exit Do
                recs.MoveNext()

            Loop
            recs.Close()

            objWriter2.WriteLine("</tbody>")
            objWriter2.WriteLine("</table>")

            ' Endrep has to run inside the Using block, while the writer is still open, so the
            ' page ending is written before disposal.
            Endrep(objWriter2)
        End Using
        ' recs was already closed after the last loop, so this only drops the reference.
        recs = Nothing
        ' The database is closed only after the HTML writer has been disposed at End Using.
        db.Close()
        db = Nothing
    End Sub


End Module
