' Writes HTML fragments built from the Access database at efadb to a StreamWriter supplied by the
' caller, so the output lands wherever the caller's page currently stands. One routine turns a
' single Biblio record into a citation paragraph. The other lists the TeltaFen impacts linked to a
' feature and parameter. Each routine opens its own DAO engine and database and closes them before
' returning, so no recordset outlives a call. Citation text grows in a fixed field order, and most
' fields add their separator only when earlier text exists.
Imports DAO
Imports System.Math
Imports System.IO
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word
Imports Microsoft.Office.Interop.Word.WdSaveFormat
Imports System.Data.OleDb
Partial Module Module3

    ''' <summary>
    ''' Writes exactly one &lt;p&gt; element for the Biblio row whose RID matches. The row is
    ''' assumed to exist, because fields are read straight after OpenRecordset with no EOF check.
    ''' </summary>
    Public Sub html_geodata_citation(writer As StreamWriter, ByVal RID As Integer)
        Dim SQL As String
        Dim i, R, cMax
        Dim DB As DAO.Database
        Dim WS As DAO.Recordset
        Dim DBE As DAO.DBEngine
        DBE = New DAO.DBEngine
        DB = DBE.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        SQL = "SELECT * from [Biblio] where [RID] = " & RID
        WS = DB.OpenRecordset(SQL)

        Dim main_author
        Dim final_text = ""

        ' Joins the authors. The separator depends on how many commas Other authors contains. For
        ' example, "A, B, C" splits into 3 parts, so other_count is 2 and the result is "Main, A,
        ' B, C". A plain "A" gives a count of 0 and the result "Main & A".
        If IsDBNull(WS.Fields("Other authors").Value) = True Then
            final_text = final_text & WS.Fields("Main author").Value
        Else
            main_author = WS.Fields("Other authors").Value
            Dim other_count = main_author.Split(",").Length - 1
            If other_count > 1 Then
                final_text = final_text & WS.Fields("Main author").Value & ", " & WS.Fields("Other authors").Value
            Else
                final_text = final_text & WS.Fields("Main author").Value & " & " & WS.Fields("Other authors").Value
            End If
        End If

        'Work cited
        'Publication date
        If IsDBNull(WS.Fields("Publication date").Value) = False Then
            If final_text <> "" Then
                final_text = final_text & " "
            End If
            ' The Unique ID follows the date directly inside the parentheses, so a date of 2010
            ' with ID "a" becomes "(2010a)".
            final_text = final_text & "(" & WS.Fields("Publication date").Value
            If IsDBNull(WS.Fields("Unique ID").Value) = False Then
                final_text = final_text & WS.Fields("Unique ID").Value
            End If
            final_text = final_text & ")"
        End If

        ' OrElse stops the string comparison from running when Document type is DBNull. A null
        ' type is therefore formatted as a journal article. Types matching no branch get only
        ' authors, date and DOI.
        If IsDBNull(WS.Fields("Document type").Value) = True OrElse WS.Fields("Document type").Value = "Journal Article" Then
            'Title, edition, etc
            If IsDBNull(WS.Fields("Title").Value) = False Then
                If final_text <> "" Then
                    final_text = final_text & " "
                End If
                final_text = final_text & WS.Fields("Title").Value & "."
            End If
            'Journal
            If IsDBNull(WS.Fields("Journal").Value) = False Then
                If final_text <> "" Then
                    final_text = final_text & " "
                End If
                final_text = final_text & "<em>" & WS.Fields("Journal").Value & "</em>"
            End If
            'Volume
            If IsDBNull(WS.Fields("Volume").Value) = False Then
                If final_text <> "" Then
                    final_text = final_text & ", "
                End If
                final_text = final_text & "<b>" & WS.Fields("Volume").Value & "</b>"
            End If
            'Issue
            If IsDBNull(WS.Fields("Issue").Value) = False Then
                If final_text <> "" Then
                    final_text = final_text & "("
                End If
                final_text = final_text & WS.Fields("Issue").Value & ")"
            End If
            'Page start
            If IsDBNull(WS.Fields("Page start").Value) = False Then
                If final_text <> "" Then
                    final_text = final_text & ", "
                End If
                final_text = final_text & WS.Fields("Page start").Value
            End If
            'Page end
            If IsDBNull(WS.Fields("Page end").Value) = False Then
                If final_text <> "" Then
                    final_text = final_text & "-"
                End If
                final_text = final_text & WS.Fields("Page end").Value & "."
            End If
        ElseIf WS.Fields("Document type").Value = "Book" Or WS.Fields("Document type").Value = "Book Chapter" Or WS.Fields("Document type").Value = "Report" Or WS.Fields("Document type").Value = "Thesis" Or WS.Fields("Document type").Value = "Conference Proceedings" Then
            'Title, edition, etc
            If IsDBNull(WS.Fields("Title").Value) = False Then
                If final_text <> "" Then
                    final_text = final_text & " "
                End If
                final_text = final_text & "<em>" & WS.Fields("Title").Value & "</em>."
            End If
            ' " In: " is appended without checking whether the following fields exist. It comes
            ' before Other identifiers, which therefore reads as the containing work.
            If WS.Fields("Document type").Value = "Book Chapter" Or WS.Fields("Document type").Value = "Conference Proceedings" Then
                final_text = final_text & " In: "
            End If
            If IsDBNull(WS.Fields("Other identifiers").Value) = False Then
                If final_text <> "" Then
                    final_text = final_text & " "
                End If
                final_text = final_text & WS.Fields("Other identifiers").Value & "."
            End If
            'Publisher
            If IsDBNull(WS.Fields("Publisher").Value) = False Then
                If final_text <> "" Then
                    final_text = final_text & " "
                End If
                final_text = final_text & WS.Fields("Publisher").Value & "."
            End If
            'Place published
            If IsDBNull(WS.Fields("Place published").Value) = False Then
                If final_text <> "" Then
                    final_text = final_text & " "
                End If
                final_text = final_text & WS.Fields("Place published").Value & "."
            End If
            'Page start
            If IsDBNull(WS.Fields("Page start").Value) = False Then
                ' Here the pages are prefixed with " pp " when earlier text exists, so they read
                ' as "pp 10-20."
                If final_text <> "" Then
                    final_text = final_text & " pp "
                End If
                final_text = final_text & WS.Fields("Page start").Value
            End If
            'Page end
            If IsDBNull(WS.Fields("Page end").Value) = False Then
                If final_text <> "" Then
                    final_text = final_text & "-"
                End If
                final_text = final_text & WS.Fields("Page end").Value & "."
            End If
        ElseIf WS.Fields("Document type").Value = "Website" Then
            'Title, edition, etc
            If IsDBNull(WS.Fields("Title").Value) = False Then
                If final_text <> "" Then
                    final_text = final_text & " "
                End If
                final_text = final_text & "<em>" & WS.Fields("Title").Value & "</em>."
            End If
            'retrieved from
            If IsDBNull(WS.Fields("URL").Value) = False Then
                If final_text <> "" Then
                    final_text = final_text & " "
                End If
                ' The URL is used both as the link target and as the visible text, and the link
                ' opens in a new tab.
                final_text = final_text & "<a target=""_blank"" href=" & WS.Fields("URL").Value & ">" & WS.Fields("URL").Value & "</a>."
            End If
            If IsDBNull(WS.Fields("Other identifiers").Value) = False Then
                If final_text <> "" Then
                    final_text = final_text & " "
                End If
                final_text = final_text & WS.Fields("Other identifiers").Value & "."
            End If
            If IsDBNull(WS.Fields("Date last accessed").Value) = False Then
                If final_text <> "" Then
                    final_text = final_text & " "
                End If
                final_text = final_text & "(Date last accessed: " & WS.Fields("Date last accessed").Value & ")"
            End If
        End If


        'DOI
        If IsDBNull(WS.Fields("DOI").Value) = False Then
            If final_text <> "" Then
                final_text = final_text & " DOI: "
            End If
            final_text = final_text & "<a target=""_blank"" href=" & "https://dx.doi.org/" & WS.Fields("DOI").Value & ">" & WS.Fields("DOI").Value & "</a>"
        End If

        ' Field values are inserted into the HTML as stored, with no escaping, so any markup in
        ' the database passes through to the page.
        writer.WriteLine("<p>" & final_text & "</p>")
        WS.Close()
        DB.Close()
        DB = Nothing
        WS = Nothing
        i = Nothing
    End Sub

    ''' <summary>
    ''' Lists each TeltaFen impact that uses parameter PID for feature FID, drawn from the weights
    ''' table (matched on PID) and the class-scores table (matched on vPID). Returns False and
    ''' writes nothing when neither table has a matching row. LID is not read.
    ''' </summary>
    Public Function feature_teltafen_guidance_report(writer, LID, FID, PID) As Boolean
        ' The result starts as False and becomes True only after a matching row is found. Callers
        ' can use it to tell whether a TeltaFen section was written.
        feature_teltafen_guidance_report = False
        Dim SQL As String
        Dim i, R, cMax
        Dim DB As DAO.Database
        Dim WS As DAO.Recordset
        Dim DBE As DAO.DBEngine
        DBE = New DAO.DBEngine
        DB = DBE.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        ' Probes the weights table first. The class-scores table is queried only when weights has
        ' no row, and if both are empty, control jumps past all output.
        SQL = "SELECT * from [TeltaFen Feature-Impact-Factor-Parameter-Weights] where [FID] = " & FID & " and [PID] = " & PID
        WS = DB.OpenRecordset(SQL)
        If WS.EOF = True Then
            WS.Close()
            SQL = "SELECT * from [TeltaFen Feature-Impact-Factor-Parameter-Class-Scores] where [FID] = " & FID & " and [vPID] = " & PID
            WS = DB.OpenRecordset(SQL)
            If WS.EOF = True Then
                WS.Close()
                GoTo jump_over
            End If
        End If
        ' Closes the probe recordset. The listing passes below reopen the queries from scratch.
        WS.Close()

        feature_teltafen_guidance_report = True

        writer.WriteLine("<h3>TeltaFen</h3>")
        ' The heading and the opening <ul> are written only after the probe has confirmed at least
        ' one impact to list.
        writer.WriteLine("<p>This parameter is used to quantify the following impacts as part of the " & definition_link("TeltaFen", 5) & " calcuations:</p>")
        writer.WriteLine("<ul>")

        ' ID is indexed directly by the IID value and marks impacts already written. It is shared
        ' by both passes, so an impact found in both tables is listed once.
        Dim ID(20) As Integer, IID

        SQL = "SELECT * from [TeltaFen Feature-Impact-Factor-Parameter-Weights] where [FID] = " & FID & " and [PID] = " & PID
        WS = DB.OpenRecordset(SQL)
        If WS.EOF = False Then
            ' Moving to the last record makes DAO's RecordCount cover the whole set. cMax then
            ' tells the loop below when to stop, and the recordset is rewound before reading.
            WS.MoveLast()
            cMax = WS.RecordCount
            WS.MoveFirst()
            R = 0
            ' Runs once per record and leaves when R reaches cMax, so it relies on that count
            ' being exact.
            Do Until 1 = 0
                R = R + 1
                i = 0
                Do Until 1 = 0
                    i = i + 1
                    ' An IID that is already marked skips to skip_me. That skips the output but
                    ' still advances the record counter and the cursor.
                    If ID(WS.Fields("IID").Value) = 1 Then
                        GoTo skip_me
                    End If
                    If i = 20 Then
                        Exit Do
                    End If
                Loop
                ID(WS.Fields("IID").Value) = 1
                ' The second argument 1 is passed as given to get_TeltaFen_impact_details. Its
                ' return value becomes the list item text.
                IID = get_TeltaFen_impact_details(WS.Fields("IID").Value, 1)
                writer.WriteLine("<li>" & IID & "</li>")
skip_me:
                If R = cMax Then
                    Exit Do
                End If
                WS.MoveNext()
            Loop
        End If
        WS.Close()

        ' The second pass matches the parameter through the vPID column rather than PID. Its IIDs
        ' are checked against the same ID marks.
        SQL = "SELECT * from [TeltaFen Feature-Impact-Factor-Parameter-Class-Scores] where [FID] = " & FID & " and [vPID] = " & PID
        WS = DB.OpenRecordset(SQL)
        If WS.EOF = False Then
            WS.MoveLast()
            cMax = WS.RecordCount
            WS.MoveFirst()
            R = 0
            Do Until 1 = 0
                R = R + 1
                i = 0
                Do Until 1 = 0
                    i = i + 1
                    If ID(WS.Fields("IID").Value) = 1 Then
                        GoTo skip_me2
                    End If
                    If i = 20 Then
                        Exit Do
                    End If
                Loop
                ID(WS.Fields("IID").Value) = 1
                IID = get_TeltaFen_impact_details(WS.Fields("IID").Value, 1)
                writer.WriteLine("<li>" & IID & "</li>")
skip_me2:
                If R = cMax Then
                    Exit Do
                End If
                WS.MoveNext()
            Loop
        End If

        ' The closing </ul> is written only on the path that wrote the opening tag.
        writer.WriteLine("</ul>")
        WS.Close()
' Both paths arrive here with WS already closed. The both-empty path closes it before its jump,
' and the listing path closes it just above.
jump_over:
        WS = Nothing
        DB.Close()
        DB = Nothing
    End Function
End Module
