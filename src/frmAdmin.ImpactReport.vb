' Writes an HTML impact report from an Access database through DAO, then opens the file with the
' system's handler for it; a toolbar handler also pastes copied impact data onto the selected
' feature. impact_report walks three impact areas in turn. For each area it fills ListBox7 with
' the area's impact IDs from its list table, then reads them back in list order and queries
' Feature-Impact rows whose Top impact ID equals the area index. With tp = 1 it writes a table per
' impact; with tp = 2 it writes parameter guidance per feature instead. The database opened at the
' start is released in Finally, so the launch runs only after the writer and database are closed.
Imports System.IO
Partial Public Class frmAdmin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' tp selects the output: 1 writes impact_report.htm with a feature list and tables, 2 writes
    ''' impact_guidance.htm with guidance text; any other value writes only area and impact headings
    ''' to impact_report.htm.
    ''' </summary>
    Public Sub impact_report(tp As Object)
        Dim sql, sqlII, sqlFP, sqlPG As String
        Dim db As DAO.Database
        Dim DbEngine As DAO.DBEngine
        Dim P01, P02, P03, P04, QuestionPD, Q1, Q2, Q3, Q4, Q5, r1, r2, TID, pID, parID, hint, text_code, T2, numrows_FID, numrows_PID, numrows_par, maxVal, sel, kWeb As Object
        Dim doc_dir As String
        Dim Rst01, Rst02, Rst03, Rst04 As DAO.Recordset
        Dim iWeb As Object
        Dim i As Integer, j As String, sfID As Object, impact_type As String, jWeb As Object
        Dim control As String
        Dim combo_type As String
        Dim App As Process  'starts browser
        Dim AppStart As ProcessStartInfo  'starts browser
        DbEngine = New DAO.DBEngine
        ' The connect string carries the password, and the two False arguments open the file
        ' neither exclusively nor read-only.
        db = DbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        Try

        ' This default keeps doc_dir set when tp is neither 1 nor 2.
        doc_dir = LAD_path & "\impact_report.htm"
        If tp = 1 Then
            doc_dir = LAD_path & "\impact_report.htm"
        ElseIf tp = 2 Then
            doc_dir = LAD_path & "\impact_guidance.htm"
        End If

        ' StreamWriter replaces any earlier report at this path; Using closes it before the file
        ' is launched below.
        Using sw As New StreamWriter(doc_dir)
            'HTML header
            General_header(sw, "report2")
            If tp = 1 Then
                sw.WriteLine("<h1>List of features:</h1>")
                sql = "SELECT * from [Features]"
                Rst01 = db.OpenRecordset(sql)
                ' DAO's RecordCount only counts records already visited, so MoveLast is needed
                ' before reading it, and MoveFirst rewinds for the loop.
                Rst01.MoveLast()
                numrows_FID = Rst01.RecordCount
                Rst01.MoveFirst()
                text_code = ""
                iWeb = 0
                ' The loop stops on a counter matching the record count rather than on EOF; names
                ' are joined as "A; B; C".
                Do While True
                    iWeb = iWeb + 1
                    If text_code <> "" Then
                        text_code = text_code & "; "
                    End If
                    text_code = text_code & Rst01.Fields("Feature name short").Value
                    If iWeb = numrows_FID Then
                        Exit Do
                    End If
                    Rst01.MoveNext()
                Loop
                Rst01.Close()
                sw.WriteLine("<p>" & text_code & "</p>")
                sw.WriteLine("<hr>")
            End If

            ' i is the area index 1 to 3; it picks the heading colour, the list table, the field
            ' prefix and the Top impact ID filter.
            i = 0
            Do While True
                i = i + 1
                sel = "0, 0, 153"
                If i = 1 Then sel = "0, 0, 153"
                If i = 2 Then sel = "0, 153, 0"
                If i = 3 Then sel = "153, 0, 0"
                ListBox7.Items.Clear()
                If i = 1 Then sw.WriteLine("<h1 style=""color: rgb(" & sel & ");" & """" & ">Ecosystem Services</h1>")
                If i = 2 Then sw.WriteLine("<h1 style=""color: rgb(" & sel & ");" & """" & ">Biodiversity</h1>")
                If i = 3 Then sw.WriteLine("<h1 style=""color: rgb(" & sel & ");" & """" & ">Management</h1>")
                sql = ""
                If i = 1 Then sql = "SELECT * from [ES List]"
                If i = 2 Then sql = "SELECT * from [BD List]"
                If i = 3 Then sql = "SELECT * from [MG List]"
                Rst01 = db.OpenRecordset(sql)
                ' An empty area jumps to Area_end, which writes no impact headings but still
                ' writes the separator unless this is the last area.
                If Rst01.EOF Then
                    Rst01.Close()
                    GoTo Area_end
                End If
                Rst01.MoveLast()
                numrows_FID = Rst01.RecordCount
                Rst01.MoveFirst()
                iWeb = 0
                Do While True
                    iWeb = iWeb + 1
                    j = "ES"
                    If i = 1 Then j = "ES"
                    If i = 2 Then j = "BD"
                    If i = 3 Then j = "MG"
                    ' The ID field name is built from the area code, e.g. "BD ID" when i = 2.
                    pID = Rst01.Fields(j & " ID").Value
                    ' Name mode 2 is the short label shown in the small text later; the list
                    ' entries set the order in which the second pass visits impacts.
                    ListBox7.Items.Add(New ItemData(get_impact_name_central(pID, i, 2), CLng(pID)))
                    If iWeb = numrows_FID Then
                        Exit Do
                    End If
                    Rst01.MoveNext()
                Loop
                Rst01.Close()
                iWeb = -1
                ' Starting at -1 makes the first index 0; the pass ends at Count - 1, which the
                ' earlier EOF check keeps at least 0.
                Do While True
                    iWeb = iWeb + 1
                    j = "ES"
                    If i = 1 Then j = "ES"
                    If i = 2 Then j = "BD"
                    If i = 3 Then j = "MG"
                    pID = DirectCast(ListBox7.Items(iWeb), ItemData).s
                    sqlII = "SELECT * from [Feature-Impact] where [Top impact ID] = " & i & " and [Impact ID] = " & pID
                    Rst02 = db.OpenRecordset(sqlII)
                    ' An impact linked to no feature gets no heading at all; Item_end is placed
                    ' after the Close, since this branch closes the recordset itself.
                    If Rst02.EOF Then
                        Rst02.Close()
                        GoTo Item_end
                    End If

                    Rst02.MoveLast()
                    numrows_PID = Rst02.RecordCount
                    Rst02.MoveFirst()
                    text_code = ListBox7.Items(iWeb).ToString()

                    ' Name mode 3 gives the heading text, while text_code keeps the list entry's
                    ' mode-2 label.
                    r1 = get_impact_name_central(pID, i, 3)
                    sw.WriteLine("<h2 style=""color: rgb(" & sel & ");" & """" & ">" & r1 & ":</h2>")
                    sw.WriteLine("<p><small>(" & text_code & ")</small></p>")

                    If tp = 1 Then
                        'create table
                        sw.WriteLine("<table class=table1>")
                        sw.WriteLine("<tbody>")
                        sw.WriteLine("<thead>")
                        sw.WriteLine("<tr>")
                        sw.WriteLine("<th>SOLVAVO Element</th>")
                        sw.WriteLine("<th>Type</th>")
                        sw.WriteLine("<th>CFC Weight</th>")
                        sw.WriteLine("<th>Parameters</th>")
                        sw.WriteLine("<th>Combinations</th>")
                        sw.WriteLine("<th>Min Value</th>")
                        sw.WriteLine("<th>Max Value</th>")
                        sw.WriteLine("</tr>")
                        sw.WriteLine("</thead>")


                        ' kWeb counts Feature-Impact rows for this impact against numrows_PID, one
                        ' table row per feature.
                        kWeb = 0
                        Do While True
                            kWeb = kWeb + 1
                            TID = Rst02.Fields("Feature ID").Value
                            sfID = Rst02.Fields("Type").Value
                            Q1 = 0
                            ' The final argument 1 fills the Min Value column and 2 the Max Value
                            ' column; both are rounded to one decimal when written, so 2.46 shows
                            ' as 2.5.
                            Q1 = get_impact_maxmin_value(TID, i, Rst02.Fields("Impact ID").Value, Rst02.Fields("Type").Value, 1)
                            Q3 = 0
                            Q3 = get_impact_maxmin_value(TID, i, Rst02.Fields("Impact ID").Value, Rst02.Fields("Type").Value, 2)

                            'parameters
                            sqlFP = "SELECT * from [Feature-Impact-Parameters_" & i & "] where [IID] = " & Rst02.Fields("Impact ID").Value & " and [FID] = " & TID
                            ' The parameter table name takes the area index as a suffix, e.g.
                            ' Feature-Impact-Parameters_2 for area 2. numrows_FID is reused here
                            ' as the parameter count, because the area row count it held is no
                            ' longer needed once ListBox7 is filled. It stays 0 when no parameter
                            ' row exists.
                            Rst04 = db.OpenRecordset(sqlFP)
                            numrows_FID = 0
                            If Rst04.EOF = False Then
                                Rst04.MoveLast()
                                numrows_FID = Rst04.RecordCount
                            End If
                            Rst04.Close()

                            'number of combinations
                            Q5 = 0 : Q5 = get_combo_number(TID, i, Rst02.Fields("Impact ID").Value)


                            impact_type = ""
                            ' Only Type codes 1 to 4 have labels; any other code leaves the Type
                            ' cell empty.
                            If Rst02.Fields("Type").Value = 1 Then impact_type = "Meta-model"
                            If Rst02.Fields("Type").Value = 2 Then impact_type = "Risk factor - auto"
                            If Rst02.Fields("Type").Value = 3 Then impact_type = "Risk factor - manual"
                            If Rst02.Fields("Type").Value = 4 Then impact_type = "Single value"

                            sw.WriteLine("<tr>")
                            sw.WriteLine("<td class=s2>" & get_feature_name(TID) & "</td>")
                            sw.WriteLine("<td class=s2>" & impact_type & "</td>")
                            sw.WriteLine("<td class=s2>" & Rst02.Fields("CFC Weight").Value & "</td>")
                            sw.WriteLine("<td class=s2>" & numrows_FID & "</td>")
                            sw.WriteLine("<td class=s2>" & Q5 & "</td>")
                            sw.WriteLine("<td class=s2>" & Math.Round(Q1, 1) & "</td>")
                            sw.WriteLine("<td class=s2>" & Math.Round(Q3, 1) & "</td>")
                            sw.WriteLine("</tr>")

                            If kWeb = numrows_PID Then
                                Exit Do
                            End If
                            Rst02.MoveNext()
                        Loop
                        sw.WriteLine("</tbody>")
                        sw.WriteLine("</table>")
                    ElseIf tp = 2 Then

                        kWeb = 0
                        Do While True
                            kWeb = kWeb + 1
                            TID = Rst02.Fields("Feature ID").Value
                            sfID = Rst02.Fields("Type").Value

                            sw.WriteLine("<h3>" & get_feature_name(TID) & ":</h3>")

                            ' Type 2 features take their parameter list from the weights table,
                            ' keyed by area and impact; every other type uses the per-area
                            ' parameters table. pID equals this row's Impact ID through the
                            ' Feature-Impact filter.
                            If sfID <> 2 Then
                                sqlFP = "SELECT * from [Feature-Impact-Parameters_" & i & "] where [IID] = " & Rst02.Fields("Impact ID").Value & " and [FID] = " & TID

                                Rst04 = db.OpenRecordset(sqlFP)
                            Else
                                sqlFP = "SELECT * from [Feature-Impact-Parameter-Weights] where [FID] = " & TID & " and [TID] = " & i & " and [IID] = " & pID

                                Rst04 = db.OpenRecordset(sqlFP)
                            End If

                            'parameters
                            If Rst04.EOF Then
                                ' A feature without parameters still gets its heading, and the
                                ' jump to Feature_end still advances to the next feature row.
                                sw.WriteLine("<p>No parameters</p>")
                                Rst04.Close()
                                GoTo Feature_end
                            End If


                            Rst04.MoveLast()
                            numrows_par = Rst04.RecordCount
                            Rst04.MoveFirst()
                            jWeb = 0
                            Do While True
                                jWeb = jWeb + 1
                                parID = Rst04.Fields("PID").Value
                                hint = ""
                                hint = get_parameter_name_fromID(parID) & ": "
                                ' Guidance is looked up for each feature, area, impact and
                                ' parameter; a missing row shows as bold NONE, and found text is
                                ' written into the HTML as it is stored.
                                sqlPG = "SELECT * from [Feature-Impact-Parameter-Guidance] where [FID] = " & TID & " and [TID] = " & i & " and [IID] = " & pID & " and [PID] = " & parID

                                Rst03 = db.OpenRecordset(sqlPG)

                                If Rst03.EOF Then
                                    hint = hint & "<b>NONE</b>"
                                Else
                                    hint = hint & "<i>" & Rst03.Fields("Guidance").Value & "</i>"
                                End If

                                Rst03.Close()

                                sw.WriteLine("<p>" & hint & "</p>")
                                If jWeb = numrows_par Then
                                    Exit Do
                                End If

                                Rst04.MoveNext()
                            Loop

                            Rst04.Close()

Feature_end:
                            ' Feature_end sits before the counter test so that skipped features
                            ' still end the loop on the last row.
                            If kWeb = numrows_PID Then
                                Exit Do
                            End If
                            Rst02.MoveNext()
                        Loop
                    End If
                    Rst02.Close()
Item_end:
                    ' ListBox7 stays filled with the current area until the next area clears it.
                    If iWeb = ListBox7.Items.Count - 1 Then
                        Exit Do
                    End If
                Loop

Area_end:
                ' No separator follows the last area.
                If i = 3 Then
                    Exit Do
                End If
                sw.WriteLine("<hr>")
            Loop
        End Using
        Finally
        ' Finally runs even if writing fails, so the database is always closed; the recordsets are
        ' only dereferenced here, having been closed inside the loops.
        Rst01 = Nothing
        Rst02 = Nothing
        Rst03 = Nothing
        Rst04 = Nothing

        db.Close()
        db = Nothing
        End Try
        ' The cursor reset and the launch are skipped when an exception leaves the method.
        Cursor.Current = Cursors.Default

        App = New Process
        AppStart = New ProcessStartInfo(doc_dir)
        ' Mono 6.8's shell execute never reaches its xdg-open fallback for a document ("Access denied"): name xdg-open.
        If Type.GetType("Mono.Runtime") IsNot Nothing Then AppStart = New ProcessStartInfo("xdg-open", """" & AppStart.FileName.Replace("\", "/") & """")
        ' With UseShellExecute the report opens in the program registered for .htm files.
        AppStart.UseShellExecute = True
        AppStart.WindowStyle = ProcessWindowStyle.Normal
        App.StartInfo = AppStart
        App.Start()
    End Sub


    ''' <summary>
    ''' Loads the copied impact and RF parameters for the copied feature, then copies RF class
    ''' scores onto the selected feature only when the selected type is 2 and the user confirms.
    ''' </summary>
    Private Sub ToolStripButton17_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton17.Click
        'paste copied impact data for this feature

        Dim chkd, chkdRF, s_type, s_impact_t, sel_t, imp_area, TID2, ans
        chkd = DirectCast(ToolStripComboBox11.SelectedItem, ItemData).s

        ' Both loads run from the copied_* values before the type check and the prompt, so they
        ' run even when nothing is pasted.
        get_impact_data(copied_TID, copied_impact, copied_FID)
        get_RF_parameters(copied_FID, copied_TID, copied_impact)
        TID2 = DirectCast(ToolStripComboBox8.SelectedItem, ItemData).s
        s_type = DirectCast(ToolStripComboBox13.SelectedItem, ItemData).s

        If s_type = 2 Then 'copy
            ans = MsgBox("Copy RF class scores and save data", vbQuestion + vbYesNoCancel, "RF class scores")
            ' Cancel and No both abort; only Yes reaches ToolStripButton8's click handler and then
            ' the score copy, in that order.
            If ans = vbCancel Or ans = vbNo Then Exit Sub
            ToolStripButton8_Click(sender, New System.EventArgs())
            copy_RF_class_scores(chkd, selected_impact_ID, TID2, copied_TID, copied_impact, copied_FID)
        End If
    End Sub

End Class
