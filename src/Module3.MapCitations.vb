' Writes the bibliography for one map as HTML paragraphs. It reads every reference link for the
' given map ID, looks up each linked bibliography record, and builds a citation string whose
' layout depends on the record's document type. Each citation goes to the supplied writer as its
' own <p> line, in the order the link recordset returns them. The link recordset and the database
' are closed in the Finally block, so this also happens when the map has no links and the sub
' exits early.
Partial Module Module3
    Sub html_map_citations(writer As System.IO.StreamWriter, MapID As Integer)
        Dim engine As DAO.DBEngine
        Dim db As DAO.Database
        Dim solvavoMapBiblio As DAO.Recordset
        Dim solvavoMapRefs As DAO.Recordset
        Dim sqlr As String
        Dim sql As String
        Dim citation As Object
        Dim RID As Object
        Dim tmp As Object
        Dim MaxRecs As Object
        Dim counter As Object
        engine = New DAO.DBEngine
        ' The database is opened shared and not read-only. This call sits outside the Try, so if
        ' it fails there is nothing for the Finally block to close.
        db = engine.OpenDatabase(Module1.efadb, False, False, "MS Access;PWD=<password>")
        Try
        ' MapID is an Integer, so concatenating it into the SQL gives a plain numeric filter.
        sqlr = "SELECT * from [Map-Refs] where [MapID] = " & MapID
        solvavoMapRefs = db.OpenRecordset(sqlr)
        ' No links means no output. Exit Sub inside the Try still runs the Finally block, which
        ' closes the recordset and database.
        If solvavoMapRefs.EOF Then Exit Sub
        ' DAO's RecordCount reflects only the records visited so far, so moving to the last record
        ' first makes it the full count. MoveFirst then rewinds for the loop.
        solvavoMapRefs.MoveLast()
        MaxRecs = solvavoMapRefs.RecordCount
        solvavoMapRefs.MoveFirst()
        counter = 0
        ' The loop ends by comparing counter with MaxRecs rather than testing EOF. With 3 links it
        ' writes 3 paragraphs and exits before a third MoveNext.
        Do While True
            counter = counter + 1
            RID = solvavoMapRefs.Fields("RID").Value
            sql = "SELECT * from [Biblio] where [RID] = " & RID
            solvavoMapBiblio = db.OpenRecordset(sql)
            citation = ""
            ' The author part is the main author alone when there are no other authors.
            If IsDBNull(solvavoMapBiblio.Fields("Other authors").Value) Then
                citation = citation & solvavoMapBiblio.Fields("Main author").Value
            Else
                tmp = solvavoMapBiblio.Fields("Other authors").Value
                ' Counts the commas in the other-authors text. "B, C, D" has two commas, giving
                ' "A, B, C, D". "B, C" or "B" has at most one, giving "A & B, C" or "A & B".
                If tmp.Split(",").Length - 1 > 1 Then
                    citation = citation & solvavoMapBiblio.Fields("Main author").Value & ", " & solvavoMapBiblio.Fields("Other authors").Value
                Else
                    citation = citation & solvavoMapBiblio.Fields("Main author").Value & " & " & solvavoMapBiblio.Fields("Other authors").Value
                End If
            End If
            ' The date part is the publication date in parentheses with Unique ID appended
            ' directly, so 2001 and "b" give "(2001b)".
            If Not IsDBNull(solvavoMapBiblio.Fields("Publication date").Value) Then
                If citation <> "" Then citation = citation & " "
                citation = citation & "(" & solvavoMapBiblio.Fields("Publication date").Value
                If Not IsDBNull(solvavoMapBiblio.Fields("Unique ID").Value) Then citation = citation & solvavoMapBiblio.Fields("Unique ID").Value
                citation = citation & ")"
            End If
            ' A null document type is formatted as a journal article. Types that match none of the
            ' branches get only author, date and DOI.
            If IsDBNull(solvavoMapBiblio.Fields("Document type").Value) OrElse solvavoMapBiblio.Fields("Document type").Value = "Journal Article" Then
                If Not IsDBNull(solvavoMapBiblio.Fields("Title").Value) Then
                    If citation <> "" Then citation = citation & " "
                    citation = citation & solvavoMapBiblio.Fields("Title").Value & "."
                End If
                If Not IsDBNull(solvavoMapBiblio.Fields("Journal").Value) Then
                    If citation <> "" Then citation = citation & " "
                    citation = citation & "<em>" & solvavoMapBiblio.Fields("Journal").Value & "</em>"
                End If
                If Not IsDBNull(solvavoMapBiblio.Fields("Volume").Value) Then
                    If citation <> "" Then citation = citation & ", "
                    citation = citation & "<b>" & solvavoMapBiblio.Fields("Volume").Value & "</b>"
                End If
                ' The issue follows the volume in parentheses, so volume 12 and issue 3 give
                ' "<b>12</b>(3)".
                If Not IsDBNull(solvavoMapBiblio.Fields("Issue").Value) Then
                    If citation <> "" Then citation = citation & "("
                    citation = citation & solvavoMapBiblio.Fields("Issue").Value & ")"
                End If
                ' Page start 45 and end 67 give ", 45-67." after the volume and issue.
                If Not IsDBNull(solvavoMapBiblio.Fields("Page start").Value) Then
                    If citation <> "" Then citation = citation & ", "
                    citation = citation & solvavoMapBiblio.Fields("Page start").Value
                End If
                If Not IsDBNull(solvavoMapBiblio.Fields("Page end").Value) Then
                    If citation <> "" Then citation = citation & "-"
                    citation = citation & solvavoMapBiblio.Fields("Page end").Value & "."
                End If
            ElseIf solvavoMapBiblio.Fields("Document type").Value = "Book" Or solvavoMapBiblio.Fields("Document type").Value = "Book Chapter" Or solvavoMapBiblio.Fields("Document type").Value = "Report" Or solvavoMapBiblio.Fields("Document type").Value = "Thesis" Or solvavoMapBiblio.Fields("Document type").Value = "Conference Proceedings" Then
                If Not IsDBNull(solvavoMapBiblio.Fields("Title").Value) Then
                    If citation <> "" Then citation = citation & " "
                    citation = citation & "<em>" & solvavoMapBiblio.Fields("Title").Value & "</em>" & "."
                End If
                ' For chapters and proceedings, " In: " follows the title, so the next filled
                ' field names the containing work.
                If solvavoMapBiblio.Fields("Document type").Value = "Book Chapter" Or solvavoMapBiblio.Fields("Document type").Value = "Conference Proceedings" Then
                    citation = citation & " In: "
                End If
                If Not IsDBNull(solvavoMapBiblio.Fields("Other identifiers").Value) Then
                    If citation <> "" Then citation = citation & " "
                    citation = citation & solvavoMapBiblio.Fields("Other identifiers").Value & "."
                End If
                If Not IsDBNull(solvavoMapBiblio.Fields("Publisher").Value) Then
                    If citation <> "" Then citation = citation & " "
                    citation = citation & solvavoMapBiblio.Fields("Publisher").Value & "."
                End If
                If Not IsDBNull(solvavoMapBiblio.Fields("Place published").Value) Then
                    If citation <> "" Then citation = citation & " "
                    citation = citation & solvavoMapBiblio.Fields("Place published").Value & "."
                End If
                ' In this branch the page range is prefixed with "pp ", so start 45 and end 67
                ' give " pp 45-67."
                If Not IsDBNull(solvavoMapBiblio.Fields("Page start").Value) Then
                    If citation <> "" Then citation = citation & " pp "
                    citation = citation & solvavoMapBiblio.Fields("Page start").Value
                End If
                If Not IsDBNull(solvavoMapBiblio.Fields("Page end").Value) Then
                    If citation <> "" Then citation = citation & "-"
                    citation = citation & solvavoMapBiblio.Fields("Page end").Value & "."
                End If
            ElseIf solvavoMapBiblio.Fields("Document type").Value = "Website" Then
                If Not IsDBNull(solvavoMapBiblio.Fields("Title").Value) Then
                    If citation <> "" Then citation = citation & " "
                    citation = citation & "<em>" & solvavoMapBiblio.Fields("Title").Value & "</em>" & "."
                End If
                ' The URL is both the link target and its visible text, and the link opens in a
                ' new window.
                If Not IsDBNull(solvavoMapBiblio.Fields("URL").Value) Then
                    If citation <> "" Then citation = citation & " "
                    citation = citation & "<a target=" & """" & "_blank" & """" & " href=" & solvavoMapBiblio.Fields("URL").Value & ">" & solvavoMapBiblio.Fields("URL").Value & "</a>."
                End If
                If Not IsDBNull(solvavoMapBiblio.Fields("Other identifiers").Value) Then
                    If citation <> "" Then citation = citation & " "
                    citation = citation & solvavoMapBiblio.Fields("Other identifiers").Value & "."
                End If
                If Not IsDBNull(solvavoMapBiblio.Fields("Date last accessed").Value) Then
                    If citation <> "" Then citation = citation & " "
                    citation = citation & "(Date last accessed: " & solvavoMapBiblio.Fields("Date last accessed").Value & ")"
                End If
            End If
            ' The DOI is appended for every document type, linking through the dx.doi.org resolver
            ' with the DOI itself as the visible text.
            If Not IsDBNull(solvavoMapBiblio.Fields("DOI").Value) Then
                If citation <> "" Then citation = citation & " DOI: "
                citation = citation & "<a target=" & """" & "_blank" & """" & " href=" & "https://dx.doi.org/" & solvavoMapBiblio.Fields("DOI").Value & ">" & solvavoMapBiblio.Fields("DOI").Value & "</a>"
            End If
            writer.WriteLine("<p>" & citation & "</p>")
            ' Each link's Biblio recordset is closed before the next link opens a fresh one, so
            ' only one is open at a time.
            solvavoMapBiblio.Close()
            If counter = MaxRecs Then Exit Do
            solvavoMapRefs.MoveNext()
        Loop
        Finally
        ' solvavoMapRefs is Nothing if its query failed before assignment, hence the check.
        If solvavoMapRefs IsNot Nothing Then solvavoMapRefs.Close()
        db.Close()
        db = Nothing
        solvavoMapBiblio = Nothing
        solvavoMapRefs = Nothing
        End Try
    End Sub

End Module
