' Writes HTML fragments for a scheme element's other rules, species minimum, eligible features, a
' list of available elements and a feature's impacts, reading each from an Access database through
' DAO. Every sub opens its own connection to the module-level efadb path, binds typed parameters
' on a temporary query, reads the recordset, writes lines to the supplied writer and closes the
' database before returning. Shared module state (efadb, FullSOLVAVOList, current_MSID) and the
' lookup helpers get_element_name, get_impact_name_central and get_feature_name come from
' elsewhere in Module3. The subs do not depend on each other, so callers may invoke them in any
' order, and an empty query result usually means no heading is written.
Partial Module Module3

    ''' <summary>
    ''' Writes an "Other rules" heading followed by one "name: details" paragraph per rule row for
    ''' the member state, element and year, and writes nothing when no row matches.
    ''' </summary>
    Sub solvavo_other_html(ByVal writer, ByVal MSID, ByVal EID, ByVal solvavo_year)

        Dim strSQL As String
        Dim db As DAO.Database
        Dim dbEngine As DAO.DBEngine
        Dim recset As DAO.Recordset
        Dim qdf As DAO.QueryDef
        Dim seq, recordCount

        dbEngine = New DAO.DBEngine
        ' The database is opened non-exclusive and not read-only, and it is closed again at the
        ' end of the sub.
        db = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DATABASE_PASSWORD")

        ' The values are declared as Long parameters and bound through the QueryDef, so the
        ' caller's values are never concatenated into the SQL text.
        strSQL = "PARAMETERS [pMSID] Long, [pEID] Long, [pYear] Long; SELECT * from [Rules - Other] where [Member State ID] = [pMSID] and [Element ID] = [pEID] and [SOLVAVO Year] = [pYear]"

        ' An empty name makes DAO create a temporary query that is not saved in the database.
        qdf = db.CreateQueryDef("", strSQL)
        qdf.Parameters("pMSID").Value = MSID
        qdf.Parameters("pEID").Value = EID
        qdf.Parameters("pYear").Value = solvavo_year

        'open the recordset
        recset = qdf.OpenRecordset()

        If recset.EOF Then
        Else

            writer.WriteLine("<h3>Other rules</h3>")

            ' A DAO recordset's RecordCount only counts rows visited so far, so moving to the last
            ' row gives the full count before rewinding to the first.
            recset.MoveLast()
            recordCount = recset.RecordCount
            recset.MoveFirst()

            seq = 0

            ' Counting rows lets the loop exit right after writing the last one without calling
            ' MoveNext past it. For example, with 3 rows it writes at seq 1, 2 and 3, moves twice
            ' and exits.
            Do
                seq = seq + 1

                writer.WriteLine("<p>" & recset.Fields("Rule name").Value & ": " & recset.Fields("Rule details").Value & "</p>")

                If seq = recordCount Then
                    Exit Do
                Else
                    recset.MoveNext()
                End If

            Loop

        End If

        recset.Close()
        recset = Nothing

        db.Close()
        db = Nothing

    End Sub

    ' ###############################
    ' #### Elements (show only the short name)
    ' ###############################

    Sub solvavo_list_html(ByVal writer, ByVal solvavo_year)

        ' Writes "Options available:" and a bulleted list of element names, either every element
        ' or only those activated for the current member state and year.
        Dim strSQL As String
        Dim db As DAO.Database
        Dim dbEngine As DAO.DBEngine
        Dim recset As DAO.Recordset
        Dim qdf As DAO.QueryDef
        Dim seq, recordCount, x_MSID, element_name

        dbEngine = New DAO.DBEngine
        db = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DATABASE_PASSWORD")

        ' When FullSOLVAVOList is 1, every element is listed regardless of the current member state.
        ' Otherwise only the elements activated for current_MSID in solvavo_year are listed.
        If FullSOLVAVOList = 1 Then
            x_MSID = 0
        Else
            x_MSID = current_MSID
        End If

        ' x_MSID is also 0 when FullSOLVAVOList is not 1 but current_MSID is 0, so the full
        ' unfiltered list is shown then too.
        If x_MSID = 0 Then
            strSQL = "SELECT * from [Elements]"
        Else
            strSQL = "PARAMETERS [pMSID] Long, [pYear] Long; SELECT * from [Element CW] where [Member State ID] = [pMSID] and [Activated] = 'Y' and [SOLVAVO Year] = [pYear]"
        End If

        'open the recordset

        qdf = db.CreateQueryDef("", strSQL)
        ' Only the filtered query declares parameters. The unfiltered one has none to set, so
        ' solvavo_year is ignored in that case.
        If x_MSID <> 0 Then
            qdf.Parameters("pMSID").Value = x_MSID
            qdf.Parameters("pYear").Value = solvavo_year
        End If

        recset = qdf.OpenRecordset()

        ' With no rows nothing at all is written, not even the "Options available" line.
        If recset.EOF Then
            recset.Close()
        Else

            recset.MoveLast()
            recordCount = recset.RecordCount

            recset.MoveFirst()

            writer.WriteLine("<p>Options available:</p>")
            writer.WriteLine("<ul>")

            For seq = 1 To recordCount

                element_name = ""

                ' Rows from [Elements] carry the short name directly, while [Element CW] rows only
                ' give an Element ID, which is resolved through get_element_name with 2 as its
                ' second argument.
                If x_MSID = 0 Then
                    element_name = recset.Fields("Element name short").Value
                Else
                    element_name = get_element_name(recset.Fields("Element ID").Value, 2)
                End If

                writer.WriteLine("<li>" & element_name & "</li>")

                recset.MoveNext()

            Next

            recset.Close()

            writer.WriteLine("</ul>")

        End If

        ' Both branches above have already closed the recordset, so only the reference is released
        ' here.
        recset = Nothing

        db.Close()
        db = Nothing

    End Sub


    ' ###############################
    ' #### Impacts
    ' ###############################

    Sub solvavo_impact_html(ByVal writer, ByVal FID)

        ' Writes the Impacts heading, then one subheading for each of the three top impact IDs,
        ' each followed by that feature's impact names and notes, or "None" when it has none.
        writer.WriteLine("<h1>Impacts</h1>")

        Dim strSQL As String
        Dim db As DAO.Database
        Dim dbEngine As DAO.DBEngine
        Dim recset As DAO.Recordset
        Dim qdf As DAO.QueryDef
        Dim seq, recordCount, impact_ID, tID, impact_name

        dbEngine = New DAO.DBEngine
        db = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DATABASE_PASSWORD")

        ' tID is used as the subheading selector, the pTopID parameter and the second argument to
        ' get_impact_name_central, so it maps 1 to Ecosystem Services, 2 to Biodiversity and 3 to
        ' Management.
        For tID = 1 To 3

            If tID = 1 Then
                writer.WriteLine("<h2>Ecosystem Services</h2>")
            End If

            If tID = 2 Then
                writer.WriteLine("<h2>Biodiversity</h2>")
            End If

            If tID = 3 Then
                writer.WriteLine("<h2>Management</h2>")
            End If


            strSQL = "PARAMETERS [pTopID] Long, [pFID] Long; SELECT * from [Feature-Impact] where [Top impact ID] = [pTopID] and [Feature ID] = [pFID]"

            ' A fresh temporary query is built on each pass with the same SQL text and only the
            ' top impact ID changed.
            qdf = db.CreateQueryDef("", strSQL)
            qdf.Parameters("pTopID").Value = tID
            qdf.Parameters("pFID").Value = FID

            recset = qdf.OpenRecordset()

            If recset.EOF Then
                writer.WriteLine("<p>None</p>")
                recset.Close()
            Else

                recset.MoveLast()

                recordCount = recset.RecordCount
                recset.MoveFirst()

                seq = 0
                ' Unlike the other loops, MoveNext runs before the count check, so after the last
                ' row the cursor sits at EOF when the loop exits. For example, with 2 rows it
                ' exits at seq 2 after two moves.
                Do
                    seq = seq + 1
                    impact_ID = recset.Fields("Impact ID").Value


                    impact_name = get_impact_name_central(impact_ID, tID, 1)
                    writer.WriteLine("<p><strong>" & impact_name & ":</strong></p>")

                    writer.WriteLine("<p>" & recset.Fields("Notes").Value & "</p>")

                    recset.MoveNext()

                    If seq = recordCount Then
                        Exit Do
                    End If
                Loop

                recset.Close()
                recset = Nothing
            End If

        Next

        db.Close()
        db = Nothing

    End Sub


    ' ###############################
    ' #### Species Summary
    ' ###############################

    Sub solvavo_species_summary_html(ByVal writer, ByVal MSID, ByVal EID, ByVal solvavo_year)

        ' Writes the species rule sentence for an element, combining a minimum species number with
        ' the count of species groups, and writes nothing when no species group matches.
        Dim strSQL As String
        Dim db As DAO.Database
        Dim dbEngine As DAO.DBEngine
        Dim recset As DAO.Recordset
        Dim qdf As DAO.QueryDef
        Dim recordCount, minimum

        dbEngine = New DAO.DBEngine
        db = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DATABASE_PASSWORD")

        minimum = 0

        strSQL = "PARAMETERS [pMSID] Long, [pEID] Long, [pYear] Long; SELECT * from [Rules - Species numbers] where [MSID] = [pMSID] and [EID] = [pEID] and [SOLVAVO Year] = [pYear]"

        qdf = db.CreateQueryDef("", strSQL)
        qdf.Parameters("pMSID").Value = MSID
        qdf.Parameters("pEID").Value = EID
        qdf.Parameters("pYear").Value = solvavo_year

        recset = qdf.OpenRecordset()

        If recset.EOF Then
            ' When no [Rules - Species numbers] row exists, the minimum defaults to 1.
            minimum = 1
        Else
            ' If several rows match, only the first row's Number is used.
            minimum = recset.Fields("Number").Value
        End If

        ' The recordset must be closed before it is reused for the species group query.
        recset.Close()

        strSQL = "PARAMETERS [pMSID] Long, [pEID] Long, [pYear] Long; SELECT * from [Species Groups] where [MSID] = [pMSID] and [EID] = [pEID] and [SOLVAVO Year] = [pYear]"

        qdf = db.CreateQueryDef("", strSQL)
        qdf.Parameters("pMSID").Value = MSID
        qdf.Parameters("pEID").Value = EID
        qdf.Parameters("pYear").Value = solvavo_year

        recset = qdf.OpenRecordset()

        If recset.EOF Then
            recset.Close()
        Else

            writer.WriteLine("<h3>Species rules</h3>")

            recset.MoveLast()
            ' Only the row count is needed here, so the recordset is closed straight after
            ' MoveLast without rewinding.
            recordCount = recset.RecordCount
            recset.Close()
            recset = Nothing

            ' One group gives "from those listed", and more groups name the count. For example,
            ' minimum 3 with 4 groups reads "minimum of 3 species from 4 different species
            ' groups". The link target is the EID plus ".xxx", such as 12.xxx for EID 12.
            If recordCount = 1 Then
                writer.WriteLine("<p>You must grow a minimum of " & minimum & " species from those listed - <a href=" & EID & ".xxx>click here for details...</a></p>")
            Else
                writer.WriteLine("<p>You must grow a minimum of " & minimum & " species from " & recordCount & " different species groups - <a href=" & EID & ".xxx>click here for details...</a></p>")
            End If

        End If

        db.Close()
        db = Nothing

    End Sub


    Sub solvavo_features_html(ByVal writer, ByVal MSID, ByVal EID, ByVal solvavo_year)

        ' Writes a table of eligible features for the element with a Required column, using two
        ' passes over the same recordset.
        Dim strSQL As String, Reqd, recordCount, seq1, feature_ID, feature_name
        Dim db As DAO.Database
        Dim dbEngine As DAO.DBEngine
        Dim recset As DAO.Recordset
        Dim qdf As DAO.QueryDef

        dbEngine = New DAO.DBEngine
        db = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DATABASE_PASSWORD")

        strSQL = "PARAMETERS [pMSID] Long, [pEID] Long, [pYear] Long; SELECT * from [Element-Features] where [MSID] = [pMSID] and [EID] = [pEID] and [SOLVAVO Year] = [pYear]"

        qdf = db.CreateQueryDef("", strSQL)
        qdf.Parameters("pMSID").Value = MSID
        qdf.Parameters("pEID").Value = EID
        qdf.Parameters("pYear").Value = solvavo_year

        recset = qdf.OpenRecordset()

        If recset.EOF Then
            recset.Close()
        Else

            writer.WriteLine("<h3>Eligible features</h3>")

            recset.MoveLast()
            recordCount = recset.RecordCount
            recset.MoveFirst()

            writer.WriteLine("<table class=table1>")
            writer.WriteLine("<tbody>")

            writer.WriteLine("<thead>")
            writer.WriteLine("<tr>")
            writer.WriteLine("<th>Feature</th>")
            writer.WriteLine("<th>Required</th>")
            writer.WriteLine("</tr>")
            writer.WriteLine("</thead>")

            'Check if any of these features are required
            Reqd = 0

            ' The first pass only checks whether any row has Required = 1. It stops on the last
            ' row without MoveNext, so the MoveFirst below can rewind from a valid row.
            For seq1 = 1 To recordCount

                If recset.Fields("Required").Value = 1 Then
                    Reqd = 1
                End If

                If seq1 = recordCount Then
                    Exit For
                End If

                recset.MoveNext()

            Next

            recset.MoveFirst()

            For seq1 = 1 To recordCount

                    writer.WriteLine("<tr>")

                    feature_ID = recset.Fields("FID").Value
                    feature_name = get_feature_name(feature_ID)

                    writer.WriteLine("<td class=s1>" & feature_name & "</td>")

                    Dim required As String

                    ' If no row is marked required, every row shows "Yes/No*" and the footnote is
                    ' added. Otherwise each row shows Yes or No, so rows with Required 0, 1, 0
                    ' become No, Yes, No with no footnote.
                    If Reqd = 0 Then
                        required = "Yes/No*"
                    ElseIf recset.Fields("Required").Value = 1 Then
                        required = "Yes"
                    Else
                        required = "No"
                    End If

                    writer.WriteLine("<td class=s1>" & required & "</td>")

                    writer.WriteLine("</tr>")

                    If seq1 = recordCount Then
                        Exit For
                    End If

                    recset.MoveNext()

            Next

            recset.Close()

            writer.WriteLine("</tbody>")
            writer.WriteLine("</table>")
            If Reqd = 0 Then
                writer.WriteLine("<p>* One or more of these features is required, but none are specifically required.</p>")
            End If
        End If

        ' Both branches have closed the recordset already, so only the reference is released here.
        recset = Nothing

        db.Close()
        db = Nothing

    End Sub


End Module
