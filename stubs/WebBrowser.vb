' Stands in for System.Windows.Forms.WebBrowser, the embedded browser control (an Internet
' Explorer engine). Under Mono that control has no engine: Navigate does nothing and Navigating
' and DocumentCompleted never fire. This plain control loads a local HTML page and shows it as
' text: blocks and list items on their own lines, table rows as lines with their cells separated
' by " | ", images by their alt text, headings and bold text in dark red and links in blue
' (Mono's RichTextBox draws colours well but not bold or underlined runs). A click on a link
' raises Navigating with the link's address resolved against the page's address, as a browser
' does; unless a handler cancels it, a local .htm page is loaded and any other address is left
' alone. Loading a page raises DocumentCompleted.

Namespace StandIns

    Public Class WebBrowserStandIn
        Inherits System.Windows.Forms.UserControl

        Public Event Navigating As System.Windows.Forms.WebBrowserNavigatingEventHandler
        Public Event DocumentCompleted As System.Windows.Forms.WebBrowserDocumentCompletedEventHandler

        Private WithEvents view As New System.Windows.Forms.RichTextBox
        Private ReadOnly pageLinks As New List(Of PageLink)
        Private _url As Uri
        Private _document As HtmlDocumentStandIn

        Private Class PageLink
            Public Start, Length As Integer
            Public Href As String
        End Class

        Public Sub New()
            view.Dock = System.Windows.Forms.DockStyle.Fill
            view.ReadOnly = True
            view.BorderStyle = System.Windows.Forms.BorderStyle.None
            view.BackColor = System.Drawing.Color.White
            Controls.Add(view)
        End Sub

        ''' <summary>The address of the page shown (Nothing before the first page).</summary>
        Public ReadOnly Property Url As Uri
            Get
                Return _url
            End Get
        End Property

        ''' <summary>The page shown; a new one for every page loaded, as the browser's.</summary>
        Public ReadOnly Property Document As HtmlDocumentStandIn
            Get
                Return _document
            End Get
        End Property

        Public Property ScrollBarsEnabled As Boolean
            Get
                Return view.ScrollBars <> System.Windows.Forms.RichTextBoxScrollBars.None
            End Get
            Set(ByVal value As Boolean)
                view.ScrollBars = If(value, System.Windows.Forms.RichTextBoxScrollBars.Both, System.Windows.Forms.RichTextBoxScrollBars.None)
            End Set
        End Property

        ''' <summary>The browser's own keyboard shortcuts (print, refresh...); the stand-in has none.</summary>
        Public Property WebBrowserShortcutsEnabled As Boolean = True

        ''' <summary>Goes to a file path or address, as the browser's Navigate.</summary>
        Public Sub Navigate(ByVal urlString As String)
            ' The code joins paths with "\"; as a file address it needs "/" on Linux.
            If IO.Path.DirectorySeparatorChar = "/"c Then urlString = urlString.Replace("\", "/")
            Dim target As Uri = Nothing
            If Not Uri.TryCreate(urlString, UriKind.Absolute, target) Then target = New Uri(IO.Path.GetFullPath(urlString))
            Go(target)
        End Sub

        ''' <summary>What a click on a link with this href does.</summary>
        Public Sub ClickLink(ByVal href As String)
            Dim target As Uri = Nothing
            If _url Is Nothing OrElse Not Uri.TryCreate(_url, href, target) Then Uri.TryCreate(href, UriKind.Absolute, target)
            If target IsNot Nothing Then Go(target)
        End Sub

        Private Sub Go(ByVal target As Uri)
            Dim e As New System.Windows.Forms.WebBrowserNavigatingEventArgs(target, "")
            RaiseEvent Navigating(Me, e)
            If e.Cancel OrElse Not target.IsFile Then Return
            Dim file As String = target.LocalPath
            If Not IO.Path.GetExtension(file).ToLower.StartsWith(".htm") OrElse Not IO.File.Exists(file) Then Return
            _url = target
            _document = New HtmlDocumentStandIn
            ShowPage(IO.File.ReadAllText(file))
            RaiseEvent DocumentCompleted(Me, New System.Windows.Forms.WebBrowserDocumentCompletedEventArgs(target))
        End Sub

        Private Sub ShowPage(ByVal html As String)
            Dim sb As New System.Text.StringBuilder
            Dim bold As New List(Of Integer())
            Dim skip = 0, strong = 0, listNo = 0, linkStart = 0, cellSep = False
            Dim href As String = Nothing
            pageLinks.Clear()

            Dim trimEnd = Sub()
                              If sb.Length > 0 AndAlso sb(sb.Length - 1) = " "c Then sb.Length -= 1
                          End Sub
            ' Ends the current line (once).
            Dim newLine = Sub()
                              trimEnd()
                              If sb.Length > 0 AndAlso sb(sb.Length - 1) <> vbLf Then sb.Append(vbLf)
                              cellSep = False
                          End Sub
            ' Separates a table cell from the one before it on the line.
            Dim cellStart = Sub()
                                If Not cellSep Then Return
                                trimEnd()
                                sb.Append(" | ")
                                cellSep = False
                            End Sub
            Dim addText = Sub(t As String)
                              If cellSep OrElse sb.Length = 0 OrElse sb(sb.Length - 1) = vbLf OrElse sb(sb.Length - 1) = " "c Then t = t.TrimStart()
                              If t = "" Then Return
                              cellStart()
                              If strong > 0 Then bold.Add({sb.Length, t.Length})
                              sb.Append(t)
                          End Sub

            ' A quoted attribute value may hold ">" (alt texts of the impact hierarchy do).
            For Each m As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(html, "<!--.*?-->|<(/?)([A-Za-z][A-Za-z0-9]*)((?:[^>""']|""[^""]*""|'[^']*'|[""'])*)>|[^<]+|<", System.Text.RegularExpressions.RegexOptions.Singleline)
                If Not m.Groups(2).Success Then
                    If skip = 0 AndAlso Not m.Value.StartsWith("<!--") Then addText(System.Text.RegularExpressions.Regex.Replace(Net.WebUtility.HtmlDecode(m.Value), "\s+", " "))
                    Continue For
                End If
                Dim closing As Boolean = m.Groups(1).Value = "/"
                Dim attrs As String = m.Groups(3).Value
                Select Case m.Groups(2).Value.ToLower
                    Case "head", "style", "script", "title"
                        skip = Math.Max(0, skip + If(closing, -1, 1))
                    Case "br"
                        ' Every <br> breaks the line, so two leave an empty one.
                        trimEnd()
                        sb.Append(vbLf)
                        cellSep = False
                    Case "div", "tr", "table", "ul"
                        newLine()
                        If m.Groups(2).Value.ToLower = "ul" Then listNo = 0
                    Case "ol"
                        newLine()
                        listNo = 1
                    Case "li"
                        newLine()
                        If Not closing Then
                            addText(If(listNo > 0, listNo & ". ", "• "))
                            If listNo > 0 Then listNo += 1
                        End If
                    Case "p", "h1", "h2", "h3", "h4", "h5", "h6"
                        newLine()
                        ' A blank line before a paragraph or heading.
                        If Not closing AndAlso sb.Length > 1 AndAlso sb(sb.Length - 2) <> vbLf Then sb.Append(vbLf)
                        If m.Groups(2).Value.Length = 2 Then strong = Math.Max(0, strong + If(closing, -1, 1))
                    Case "hr"
                        newLine()
                        sb.Append(New String("-"c, 40) & vbLf)
                    Case "td", "th"
                        If Not closing AndAlso sb.Length > 0 AndAlso sb(sb.Length - 1) <> vbLf Then cellSep = True
                        If m.Groups(2).Value.ToLower = "th" Then strong = Math.Max(0, strong + If(closing, -1, 1))
                    Case "b", "strong"
                        strong = Math.Max(0, strong + If(closing, -1, 1))
                    Case "img"
                        Dim alt = AttributeValue(attrs, "alt")
                        If alt <> "" Then addText("[" & alt & "]")
                    Case "a"
                        If closing AndAlso href IsNot Nothing Then
                            If sb.Length = linkStart Then addText("[" & href & "]")
                            pageLinks.Add(New PageLink With {.Start = linkStart, .Length = sb.Length - linkStart, .Href = href})
                            href = Nothing
                        ElseIf Not closing Then
                            href = AttributeValue(attrs, "href")
                            cellStart()
                            linkStart = sb.Length
                        End If
                End Select
            Next

            ' The page goes to the box as RTF in one piece, coloured per character: 0 text, 1 link,
            ' 2 heading or bold.
            Dim text As String = sb.ToString
            Dim colour(text.Length) As Integer
            For Each r In bold.Concat(From l In pageLinks Select {l.Start, l.Length, 1})
                For i = r(0) To r(0) + r(1) - 1
                    colour(i) = If(r.Length > 2, 1, 2)
                Next
            Next
            Dim rtf As New System.Text.StringBuilder("{\rtf1\ansi\deff0{\fonttbl{\f0 " & view.Font.Name & ";}}{\colortbl ;\red0\green0\blue255;\red139\green0\blue0;}\fs" & CInt(view.Font.SizeInPoints * 2) & " ")
            For i = 0 To text.Length - 1
                If i = 0 OrElse colour(i) <> colour(i - 1) Then rtf.Append("\cf" & colour(i) & " ")
                Dim c As Char = text(i)
                If c = vbLf Then
                    rtf.Append("\par ")
                ElseIf c = "\"c OrElse c = "{"c OrElse c = "}"c Then
                    rtf.Append("\" & c)
                ElseIf AscW(c) > 127 Then
                    rtf.Append("\u" & (AscW(c) - If(AscW(c) > 32767, 65536, 0)) & "?")
                Else
                    rtf.Append(c)
                End If
            Next
            view.Rtf = rtf.Append("}").ToString
        End Sub

        Private Shared Function AttributeValue(ByVal attrs As String, ByVal name As String) As String
            Dim m = System.Text.RegularExpressions.Regex.Match(attrs, "\b" & name & "\s*=\s*(?:""([^""]*)""|'([^']*)'|([^\s>]+))", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            If Not m.Success Then Return Nothing
            Return Net.WebUtility.HtmlDecode(m.Groups(1).Value & m.Groups(2).Value & m.Groups(3).Value)
        End Function

        ' The link under the mouse, or Nothing.
        Private Function LinkAt(ByVal p As System.Drawing.Point) As String
            Dim i As Integer = view.GetCharIndexFromPosition(p)
            ' Beyond the end of a line the nearest character is returned: not a click on it.
            If p.X - view.GetPositionFromCharIndex(i).X > view.Font.Height Then Return Nothing
            For Each l In pageLinks
                If i >= l.Start AndAlso i < l.Start + l.Length Then Return l.Href
            Next
            Return Nothing
        End Function

        Private Sub view_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles view.MouseMove
            view.Cursor = If(LinkAt(e.Location) Is Nothing, System.Windows.Forms.Cursors.Default, System.Windows.Forms.Cursors.Hand)
        End Sub

        Private Sub view_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles view.MouseUp
            If e.Button <> System.Windows.Forms.MouseButtons.Left OrElse view.SelectionLength > 0 Then Return
            Dim href As String = LinkAt(e.Location)
            If href IsNot Nothing Then ClickLink(href)
        End Sub
    End Class

    ''' <summary>
    ''' Stands in for System.Windows.Forms.HtmlDocument, the loaded page, with the event the forms
    ''' attach to. A browser raises ContextMenuShowing before its right-click menu; the stand-in has
    ''' no such menu, so it has nothing to raise it for.
    ''' </summary>
    Public Class HtmlDocumentStandIn
        Public Event ContextMenuShowing As System.Windows.Forms.HtmlElementEventHandler
    End Class

End Namespace
