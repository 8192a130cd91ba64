' Writes bibliography entries and definition links as HTML fragments for an export.
' definition_link wraps text in an anchor that points at a ".def" target built from the given ID.
' html_biblio_list opens the Access database once through DAO. For each ListBox item it reads the
' matching Biblio row by RID and builds a citation whose layout depends on the document type, then
' writes it as one paragraph to the caller's StreamWriter. The database is closed in Finally, and
' each recordset is closed after its paragraph is written.
Imports DAO
Partial Module Module3

    ''' <summary>
    ''' The href is DID followed by ".def", so DID 12 with text "pH" gives href "12.def" and visible
    ''' text "pH". Text is inserted as it stands, so any markup in it reaches the page.
    ''' </summary>
    Function definition_link(ByVal text, ByVal DID)
        Dim title = ""
        title = "<a href=" & """" & DID & ".def" & """" & " " & "title=" & """" & "click for definition" & """" & " style=" & """" & "text-decoration:none; border-bottom: 1px dotted" & """" & ">" & text & "</a>"
        Return title
    End Function
    Public Sub html_biblio_list(ByVal writer As System.IO.StreamWriter, ByVal lst As ListBox)
        ' An empty list returns before the database is opened, and nothing is written.
        If lst.Items.Count = 0 Then Exit Sub
        Dim db As Database
        Dim dbe As DBEngine
        dbe = New DBEngine
        ' One connection serves every lookup in the loop below.
        db = dbe.OpenDatabase(efadb, False, False, ("MS Access;PWD=YOUR_DB_PASSWORD"))
        Dim rs As Recordset
        Dim q As String
        Dim i, authors, dl, zzz
        ' y starts at -1 so that the first increment in the loop gives index 0.
        Dim y = -1
        Try
        Do
            y = y + 1
            ' Each item's s value is converted to an integer RID. A value that cannot be converted
            ' throws, and Finally still closes the database.
            zzz = CInt(CType(lst.Items(y), ItemData).s)
            q = "SELECT * from [Biblio] where [RID] = " & zzz
            rs = db.OpenRecordset(q)
            authors = ""
            If IsDBNull(rs.Fields("Other authors").Value) = True Then
                authors = authors & rs.Fields("Main author").Value
            Else
                dl = rs.Fields("Other authors").Value
                ' i counts the commas in Other authors. "Smith, Jones" gives 1, so the names are
                ' joined with " & ". "A, B, C" gives 2, so they are joined with ", ".
                i = dl.Split(",").Length - 1
                If i > 1 Then
                    authors = authors & rs.Fields("Main author").Value & ", " & rs.Fields("Other authors").Value
                Else
                    authors = authors & rs.Fields("Main author").Value & " & " & rs.Fields("Other authors").Value
                End If
            End If
            ' The date and Unique ID share one pair of parentheses, so 2001 with ID "a" gives
            ' "(2001a)". Unique ID is only used when a date exists.
            If IsDBNull(rs.Fields("Publication date").Value) = False Then
                If authors <> "" Then
                    authors = authors & " "
                End If
                authors = authors & "(" & rs.Fields("Publication date").Value
                If IsDBNull(rs.Fields("Unique ID").Value) = False Then
                    authors = authors & rs.Fields("Unique ID").Value
                End If
                authors = authors & ")"
            End If
            ' A null document type is formatted as a journal article. OrElse skips the string
            ' comparison when the value is null.
            If IsDBNull(rs.Fields("Document type").Value) = True OrElse rs.Fields("Document type").Value = "Journal Article" Then
                If IsDBNull(rs.Fields("Title").Value) = False Then
                    If authors <> "" Then
                        authors = authors & " "
                    End If
                    authors = authors & rs.Fields("Title").Value & "."
                End If
                If IsDBNull(rs.Fields("Journal").Value) = False Then
                    If authors <> "" Then
                        authors = authors & " "
                    End If
                    authors = authors & "<em>" & rs.Fields("Journal").Value & "</em>"
                End If
                If IsDBNull(rs.Fields("Volume").Value) = False Then
                    If authors <> "" Then
                        authors = authors & ", "
                    End If
                    authors = authors & "<b>" & rs.Fields("Volume").Value & "</b>"
                End If
                ' The "(" separator follows the volume, so volume 5 with issue 2 renders as
                ' "<b>5</b>(2)".
                If IsDBNull(rs.Fields("Issue").Value) = False Then
                    If authors <> "" Then
                        authors = authors & "("
                    End If
                    authors = authors & rs.Fields("Issue").Value & ")"
                End If
                If IsDBNull(rs.Fields("Page start").Value) = False Then
                    If authors <> "" Then
                        authors = authors & ", "
                    End If
                    authors = authors & rs.Fields("Page start").Value
                End If
                ' The start and end pages are joined by "-" and closed with a full stop, e.g.
                ' "12-19.".
                If IsDBNull(rs.Fields("Page end").Value) = False Then
                    If authors <> "" Then
                        authors = authors & "-"
                    End If
                    authors = authors & rs.Fields("Page end").Value & "."
                End If
            ElseIf rs.Fields("Document type").Value = "Book" Or rs.Fields("Document type").Value = "Book Chapter" Or rs.Fields("Document type").Value = "Report" Or rs.Fields("Document type").Value = "Thesis" Or rs.Fields("Document type").Value = "Conference Proceedings" Then
                If IsDBNull(rs.Fields("Title").Value) = False Then
                    If authors <> "" Then
                        authors = authors & " "
                    End If
                    authors = authors & "<em>" & rs.Fields("Title").Value & "</em>" & "."
                End If
                ' Chapters and proceedings get " In: " before Other identifiers, so the containing
                ' work follows the chapter title.
                If rs.Fields("Document type").Value = "Book Chapter" Or rs.Fields("Document type").Value = "Conference Proceedings" Then
                    authors = authors & " In: "
                End If
                If IsDBNull(rs.Fields("Other identifiers").Value) = False Then
                    If authors <> "" Then
                        authors = authors & " "
                    End If
                    authors = authors & rs.Fields("Other identifiers").Value & "."
                End If
                If IsDBNull(rs.Fields("Publisher").Value) = False Then
                    If authors <> "" Then
                        authors = authors & " "
                    End If
                    authors = authors & rs.Fields("Publisher").Value & "."
                End If
                If IsDBNull(rs.Fields("Place published").Value) = False Then
                    If authors <> "" Then
                        authors = authors & " "
                    End If
                    authors = authors & rs.Fields("Place published").Value & "."
                End If

                ' For these types, pages are introduced with " pp ", e.g. " pp 3-9.".
                If IsDBNull(rs.Fields("Page start").Value) = False Then
                    If authors <> "" Then
                        authors = authors & " pp "
                    End If
                    authors = authors & rs.Fields("Page start").Value
                End If
                If IsDBNull(rs.Fields("Page end").Value) = False Then
                    If authors <> "" Then
                        authors = authors & "-"
                    End If
                    authors = authors & rs.Fields("Page end").Value & "."
                End If
            ElseIf rs.Fields("Document type").Value = "Website" Then
                If IsDBNull(rs.Fields("Title").Value) = False Then
                    If authors <> "" Then
                        authors = authors & " "
                    End If
                    authors = authors & "<em>" & rs.Fields("Title").Value & "</em>" & "."
                End If
                If IsDBNull(rs.Fields("URL").Value) = False Then
                    If authors <> "" Then
                        authors = authors & " "
                    End If
                    ' The URL serves as both the link target and the visible text, and the link
                    ' opens in a new tab.
                    authors = authors & "<a target=" & """" & "_blank" & """" & " href=" & rs.Fields("URL").Value & ">" & rs.Fields("URL").Value & "</a>" & "."
                End If
                If IsDBNull(rs.Fields("Other identifiers").Value) = False Then
                    If authors <> "" Then
                        authors = authors & " "
                    End If
                    authors = authors & rs.Fields("Other identifiers").Value & "."
                End If
                If IsDBNull(rs.Fields("Date last accessed").Value) = False Then
                    If authors <> "" Then
                        authors = authors & " "
                    End If
                    authors = authors & "(Date last accessed: " & rs.Fields("Date last accessed").Value & ")"
                End If
            End If
            ' A DOI is appended for every document type, linked through the dx.doi.org resolver.
            If IsDBNull(rs.Fields("DOI").Value) = False Then
                If authors <> "" Then
                    authors = authors & " DOI: "
                End If
                authors = authors & "<a target=" & """" & "_blank" & """" & " href=" & "https://dx.doi.org/" & rs.Fields("DOI").Value & ">" & rs.Fields("DOI").Value & "</a>"
            End If
            ' Each record becomes one paragraph with class s2, written in list order.
            writer.WriteLine("<p class=s2>" & authors & "</p>")
            rs.Close()
            ' The loop ends after the last index, so it reads exactly lst.Items.Count rows.
            If y = lst.Items.Count - 1 Then Exit Do
        Loop
        Finally
            ' Finally closes the database even when a lookup or a conversion throws partway
            ' through the list.
            db.Close()
        End Try
        db = Nothing
        rs = Nothing
    End Sub
End Module
