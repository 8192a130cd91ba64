' Builds HTML report fragments and sends them to a late-bound writer.
' SOLVAVO_declared_from_db_detailed_ALL opens the database named by current_fmdb and walks every
' assessment. For each assessment it queries that assessment's SOLVAVO rows, and for each SOLVAVO
' row it queries the linked features, so output follows assessment, then SOLVAVO, then feature
' order. The database is closed in a Finally block, and recordsets are closed as their loops
' finish normally. export_options_html stands apart and writes two export links built from tp.
Imports System.IO

Partial Module Module3
    ''' <summary>
    ''' writer is late-bound, so any object with a WriteLine method taking a string works. Rows go
    ''' into a table with one row per SOLVAVO, followed by a TOTAL row and an SOLVAVO area row per
    ''' assessment.
    ''' </summary>
    Public Sub SOLVAVO_declared_from_db_detailed_ALL(ByVal writer)
        '##########################################################################
        'START all decalred EFAs and features  
        'Open database
        Dim dbEngineF As New DAO.DBEngine
        ' The open happens before Try, so the Finally block only runs once there is a database to
        ' close; it is opened shared and writable.
        Dim FMdb As DAO.Database = dbEngineF.OpenDatabase(current_fmdb, False, False)
        Try

        Dim str As String = "SELECT * from [Assessments]"
        ' An empty Assessments table writes nothing at all, not even an empty table.
        Dim ASSrs As DAO.Recordset = FMdb.OpenRecordset(str)
        Dim EFASSrs As DAO.Recordset
        If ASSrs.EOF Then
            ASSrs.Close()
        Else
            writer.WriteLine("<table class=table1>")
            writer.WriteLine("<tbody>")

            'Write heading
            writer.WriteLine("<thead>")
            writer.WriteLine("<tr>")
            writer.WriteLine("<th>Assessment</th>")
            writer.WriteLine("<th>SOLVAVO element</th>")
            writer.WriteLine("<th>Size</th>")
            writer.WriteLine("<th>Features included</th>")
            writer.WriteLine("</tr>")
            writer.WriteLine("</thead>")

            '### Assessments START ###
            ASSrs.MoveLast()
            ' MoveLast makes DAO populate the whole recordset so RecordCount is the full count
            ' rather than only the rows visited so far; MoveFirst then rewinds for the loop.
            Dim ASScount = ASSrs.RecordCount()
            ASSrs.MoveFirst()
            Dim ASScounter = 0
            ' The loop ends by matching the counter against ASScount rather than testing EOF; with
            ' three assessments the third pass exits before MoveNext is called.
            Do
                ASScounter = ASScounter + 1
                Dim ass_name = ASSrs.Fields("Assessment name").Value
                ' Doubling single quotes keeps a name such as A'B inside the SQL literal as A''B;
                ' the escaped form is reused for the feature and Achieved queries below.
                Dim ass_name_temp = Replace(ass_name, "'", "''")
                str = "SELECT * from [Assessment EFAs] where [Assessment name] = '" & ass_name_temp & "'"
                EFASSrs = FMdb.OpenRecordset(str)
                ' An assessment with no SOLVAVO rows gets no rows in the table, not even TOTAL.
                If EFASSrs.EOF Then
                    EFASSrs.Close()
                Else
                    EFASSrs.MoveLast()
                    Dim EFAcount = EFASSrs.RecordCount()
                    EFASSrs.MoveFirst()
                    Dim EFAcounter = 0
                    ' Reset for each assessment, so each group starts with a named row.
                    Dim name_written As Boolean = False
                    Do
                        EFAcounter = EFAcounter + 1
                        ' An SOLVAVO with a null or zero size gets no row. The counter still goes up,
                        ' so the exit check further down still matches EFAcount.
                        If IsDBNull(EFASSrs.Fields("SOLVAVO Size").Value) Then
                            'this dosen't get printed
                        ElseIf (EFASSrs.Fields("SOLVAVO Size").Value = 0) Then
                        Else
                            'Start print EFAs
                            writer.WriteLine("<tr>")
                            ' Only the first row written for an assessment shows its name. Later
                            ' rows get an empty first cell, so one assessment's rows read as a
                            ' group.
                            If Not name_written Then
                                writer.WriteLine("<td class=s1>" & ass_name & "</td>")
                                name_written = True
                            Else
                                writer.WriteLine("<td class=s1>" & "</td>")
                            End If

                            ' The element cell shows whatever get_element_name returns for this
                            ' SOLVAVO ID with 1 as its second argument.
                            writer.WriteLine("<td class=s1>" & get_element_name(EFASSrs.Fields("SOLVAVO ID").Value, 1) & "</td>")
                            writer.WriteLine("<td class=s1>" & EFASSrs.Fields("SOLVAVO Size").Value & "</td>")
                            writer.WriteLine("<td class=s1>")

                            ' SEID is appended without quotes, so the query compares it as a
                            ' number.
                            Dim featureSTR As String = "SELECT * from [Assessment SOLVAVO-Features] where [Assessment name] = '" & ass_name_temp & "' and [SEID] = " & EFASSrs.Fields("SEID").Value
                            Dim FEASSrs As DAO.Recordset = FMdb.OpenRecordset(featureSTR)

                            ' With no features the cell stays empty, but the row is still closed
                            ' below.
                            If Not FEASSrs.EOF Then
                            FEASSrs.MoveLast()
                            Dim FEAScount = FEASSrs.RecordCount()
                            FEASSrs.MoveFirst()
                            Dim FEAScounter = 0
                            ' Same count-driven loop as the outer ones: it exits on the last
                            ' counted feature instead of testing EOF.
                            Do
                                FEAScounter = FEAScounter + 1
                                Dim Lid = FEASSrs.Fields("LID").Value
                                Dim Fid = FEASSrs.Fields("FID").Value

                                Dim land_name = get_land_name(Lid)
                                Dim Size_area = Nothing
                                Dim Size_width = Nothing
                                Dim Size_length = Nothing
                                Dim Size_trees = Nothing
                                Dim Size_height = Nothing

                                ' Five get_land_size lookups for the same Lid, differing only in
                                ' the second argument; each result is shown only when it is
                                ' neither Nothing nor zero.
                                Size_area = get_land_size(Lid, -4)
                                Size_width = get_land_size(Lid, -5)
                                Size_length = get_land_size(Lid, -6)
                                Size_trees = get_land_size(Lid, -7)
                                Size_height = get_land_size(Lid, -8)

                                '##########################
                                'Print measurement info
                                Dim size_string = ""
                                'Measured by length?
                                If ((Not IsNothing(Size_length)) And (Size_length <> 0)) Then
                                    size_string = size_string & "Length: " & Size_length & "m"
                                End If
                                If ((Not IsNothing(Size_area)) And (Size_area <> 0)) Then
                                    ' A separator is added only when something already precedes
                                    ' it, so parts keep the order length, area, trees, width,
                                    ' height; length 12 and area 40 give "Length: 12m; Area:
                                    ' 40m²".
                                    If size_string <> "" Then
                                        size_string = size_string & "; "
                                    End If
                                    size_string = size_string & "Area: " & Size_area & "m²"
                                End If
                                If ((Not IsNothing(Size_trees)) And (Size_trees <> 0)) Then
                                    If size_string <> "" Then
                                        size_string = size_string & "; "
                                    End If
                                    size_string = size_string & "Trees: " & Size_trees
                                End If
                                If ((Not IsNothing(Size_width)) And (Size_width <> 0)) Then
                                    If size_string <> "" Then
                                        size_string = size_string & "; "
                                    End If
                                    size_string = size_string & "Width: " & Size_width & "m"
                                End If
                                If ((Not IsNothing(Size_height)) And (Size_height <> 0)) Then
                                    If size_string <> "" Then
                                        size_string = size_string & "; "
                                    End If
                                    size_string = size_string & "Height: " & Size_height & "m"
                                End If

                                ' If every measurement is missing or zero, the line is just the
                                ' land name followed by a colon.
                                writer.WriteLine(land_name & ": " & size_string)

                                ' The <br> goes between features only, never after the last one.
                                If (FEAScounter = FEAScount) Then
                                    Exit Do
                                Else
                                    writer.WriteLine("<br>")
                                End If
                                FEASSrs.MoveNext()
                            Loop
                            End If
                            ' Runs whether or not the feature recordset had rows.
                            FEASSrs.Close()

                            writer.WriteLine("</td>")
                            writer.WriteLine("</tr>")
                        End If 'skip if SOLVAVO size blank
                        ' This check also runs for skipped null or zero rows, so the counter still
                        ' reaches EFAcount and the loop ends on the last record.
                        If (EFAcounter = EFAcount) Then
                            Exit Do
                        End If
                        EFASSrs.MoveNext()
                    Loop
                    EFASSrs.Close()


                    '##########################
                    'concatenate with total percentage
                    '###########################
                    str = "SELECT * from [Assessments] where [Assessment name] = '" & ass_name_temp & "'"
                    ' The assessment is read again to get its Achieved total. The SOLVAVO recordset
                    ' variable is reused for this lookup.
                    EFASSrs = FMdb.OpenRecordset(str)

                    writer.WriteLine("<tr>")
                    writer.WriteLine("<td class=s1>" & "</td>")
                    writer.WriteLine("<td class=s1>" & "TOTAL" & "</td>")
                    ' The TOTAL row shows Achieved as stored on the assessment, not a sum of the
                    ' sizes printed above it.
                    writer.WriteLine("<td class=s1>" & EFASSrs.Fields("Achieved").Value & "</td>")

                    writer.WriteLine("<td class=s1>" & "</td>")

                    writer.WriteLine("</tr>")

                    writer.WriteLine("<tr>")
                    writer.WriteLine("<td class=s1>" & "</td>")
                    writer.WriteLine("<td class=s1>" & "SOLVAVO area" & "</td>")
                    ' Achieved is divided by arable_area times 10000 and scaled to a percent;
                    ' Achieved 5000 with arable_area 10 gives 5000 / 100000 * 100 = 5.
                    Dim percent_area = EFASSrs.Fields("Achieved").Value / (arable_area * 10000) * 100
                    ' Rounds to one decimal place with Math.Round's default to-even rule, so 2.25
                    ' becomes 2.2.
                    percent_area = Math.Round(percent_area, 1)
                    ' The recordset can close here because percent_area already holds the value
                    ' written on the next line.
                    EFASSrs.Close()
                    writer.WriteLine("<td class=s1>" & percent_area & "%" & "</td>")
                    writer.WriteLine("<td class=s1>" & "</td>")
                    writer.WriteLine("</tr>")
                End If

                ' Same counter-based exit as the inner loops, checked after the assessment's TOTAL
                ' and area rows are written.
                If (ASScounter = ASScount) Then
                    Exit Do
                End If
                ASSrs.MoveNext()
            Loop
            ASSrs.Close()

            'End table
            writer.WriteLine("</tbody>")
            writer.WriteLine("</table>")
        End If

        'Clean up
        EFASSrs = Nothing
        Finally
        ' Runs even if a query or writer call throws, so the database is closed on every path out
        ' of the method.
        FMdb.Close()
        FMdb = Nothing
        End Try
        '### Assessments END ###


        '##########################################################################
        'END all decalred EFAs and features 

    End Sub

    ''' <summary>
    ''' Writes a nonPrintable block with two image links whose targets are tp with an extension
    ''' appended; tp "report" links to "report.csv" and "report.xls".
    ''' </summary>
    Public Sub export_options_html(ByVal writer, ByVal tp)
        writer.WriteLine("<div class=nonPrintable>")
        writer.WriteLine("<p>Export options:<br>")

        ' Each """" is one literal quote character, so the href, alt, style and src values come
        ' out double-quoted in the HTML.
        writer.WriteLine("<a href=" & """" & tp & ".csv" & """" & "><img alt=" & """" & "Export to CSV file (csv)" & """" & " style=" & """" & "border: 0px; width: 48px; height: 48px;" & """" & " src=" & """" & "graphics/export_csv.png" & """" & "></a>")
        writer.WriteLine("<a href=" & """" & tp & ".xls" & """" & "><img alt=" & """" & "Export to Excel file (.xlsx)" & """" & " style=" & """" & "border: 0px; width: 48px; height: 48px;" & """" & " src=" & """" & "graphics/export_xlsx.png" & """" & "></a>")
        writer.WriteLine("</p>")

        writer.WriteLine("</div>")
    End Sub

End Module
