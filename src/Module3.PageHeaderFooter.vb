' Writes HTML fragments for generated report pages to a caller-supplied writer. General_header
' opens the document and the body with a given class, and recent_files_html adds a numbered list
' of recent files. Endrep or Endrep_disclaimer then closes the page; the disclaimer variant first
' adds a footer with the application and database versions. The writer parameters are untyped and
' late-bound, so any object with a WriteLine method is accepted. ItemData pairs display text with
' a Long value that can be matched through Equals.
Imports System.IO

Module Module3

    Sub recent_files_html(ByVal writer)
        writer.WriteLine("<h2>Recent files:</strong></h2>")
        writer.WriteLine("<ol>")
        Dim count = 0
        ' Only slots 1 to 10 are read, and empty strings are skipped. The href uses the slot index
        ' rather than a running count, so slot 3 links to "3.fff" even when slots 1 and 2 are
        ' empty.
        For i As Integer = 1 To 10
            If recent_files(i) <> "" Then
                count = count + 1
                ' The title attribute always holds the full path. Only the visible link text
                ' changes: with the flag off, C:\a\farm.xyz is shown as "farm".
                If RecentFilesFullPath = True Then
                    writer.WriteLine("<li><a href=" + i.ToString + ".fff title=" + Chr(34) + recent_files(i) + Chr(34) + ">" + recent_files(i) + "</a></li>")

                Else
                    writer.WriteLine("<li><a href=" + i.ToString + ".fff title=" + Chr(34) + recent_files(i) + Chr(34) + ">" + Path.GetFileNameWithoutExtension(recent_files(i)) + "</a></li>")
                End If
            End If
        Next
        writer.WriteLine("</ol>")
        ' count holds the number of list items written. When it is zero, an empty list is followed
        ' by a "None" paragraph.
        If count = 0 Then
            writer.WriteLine("<p class=s1>None</p>")
        End If
    End Sub
    Sub General_header(ByVal writer, ByVal bodyclass)
        writer.WriteLine("<html>")
        writer.WriteLine("<head>")
        writer.WriteLine("<meta http-equiv=" + Chr(34) + "Content-Type" + Chr(34) + " content=" + Chr(34) + "text/html; charset=UTF-8" + Chr(34) + ">")
        writer.WriteLine("<link rel=" + Chr(34) + "stylesheet" + Chr(34) + " href=" + Chr(34) + "print.css" + Chr(34) + " type=" + Chr(34) + "text/css" + Chr(34) + " media=" + Chr(34) + "print" + Chr(34) + " />")
        writer.WriteLine("<link rel=" + Chr(34) + "stylesheet" + Chr(34) + " type=" + Chr(34) + "text/css" + Chr(34) + " href=" + Chr(34) + "stylesheet.css" + Chr(34) + ">")
        writer.WriteLine("</head>")
        ' bodyclass is written without quotes, so it should be a single token.
        writer.WriteLine("<body class=" & bodyclass & ">")
    End Sub
    Sub Endrep(ByVal writer)
        writer.WriteLine("</body>")
        writer.WriteLine("</html>")
    End Sub
    ''' <summary>
    ''' This routine writes its own closing body and html tags, so it replaces Endrep rather than
    ''' following it.
    ''' </summary>
    Sub Endrep_disclaimer(ByVal writer)
        writer.WriteLine("<p></p>")
        writer.WriteLine("<hr>")
        writer.WriteLine("<small>")
        writer.WriteLine("<p>SOLVAVO Calculator (" + dev_version + " Version: " + My.Application.Info.Version.ToString + ")<br>")
        writer.WriteLine("Database version: SOLVAVO data: " + efadb_version + "; Impact data: " + impactdb_version + "; TeltaFen data: " + QuESSAdb_version + "</p>")
        writer.WriteLine("<p><strong>Disclaimer:</strong>")
        Dim disc = ""
        disc = disc & "The report has been generated using the software and database versions stipulated above. "
        disc = disc & "SOLVAVO data (e.g. elements activated and implementation rules) is based on the information that was available prior to " & efadb_version & ". Data on the impacts on ecosystem services, biodiversity and management were last updated on " & impactdb_version & " and TeltaFen data was last updated on: " & QuESSAdb_version & ". "
        disc = disc & "You should always ensure that you have the latest versions installed to ensure you are using the most reliable information. "
        disc = disc & "<a href=" & Chr(34) & "uuu" & Chr(34) & ">Click here to check for updates</a> or visit the <a href=" & Chr(34) & "web" & Chr(34) & ">software website</a> to ensure you have the latest version. "
        disc = disc & "It is also recommended that you consult the regulations in your Member State and/or seek the advice of a qualified advisor, prior to making any important decisions regarding your EFAs (i.e. use this tool to support your decision making process, not replace it). "
        ' Any TeltaFen_Mode above zero adds the TeltaFen partners to the liability wording.
        If TeltaFen_Mode > 0 Then
            disc = disc & "The developers of the software and its partners (including the TeltaFen project partners) will not be liable for any loss or damage caused by using the software or its outputs (see software licence for full details - accepted during installation of the software). "
        Else
            disc = disc & "The developers of the software and its partners will not be liable for any loss or damage caused by using the software or it's outputs (see software licence for full details - accepted during installation of the software). "
        End If
        writer.WriteLine(disc & "</p>")
        writer.WriteLine("</small>")
        writer.WriteLine("</body>")
        writer.WriteLine("</html>")
    End Sub
End Module
Public Class ItemData
    Public ItemText As String
    ''' <summary>
    ''' s holds the numeric value that Equals compares against.
    ''' </summary>
    Public s As Long
    Public Sub New(ByVal newText As String, _
    ByVal newData As Long)
        ItemText = newText
        s = newData
    End Sub
    Public Overrides Function ToString() As String
        ' Return the item's text.
        Return ItemText
    End Function
    ''' <summary>
    ''' A boxed Long is compared by value: item.Equals(5L) is true when s is 5. Any other argument,
    ''' including an Integer 5, falls back to Object.Equals, which is reference equality.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If TypeOf (obj) Is Long Then
            Return DirectCast(obj, Long) = s
        End If
        Return MyBase.Equals(obj)
    End Function
End Class
