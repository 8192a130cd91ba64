''' <summary>
''' A dialog that checks a typed name and, depending on frmEditName_flag, adds or renames an
''' assessment or a ranking in the database at current_fmdb. Flag 1 adds an assessment, 3 renames
''' one, 2 adds a ranking and 4 renames one; any other value just closes with OK. Before showing the
''' dialog, callers set the flag and the database path, and for a rename they also set
''' current_assessment or current_ranking. After an OK result they read the new name from that same
''' variable. The key and text handlers hold the name to at most 31 characters.
''' </summary>
Public Class frmEditName

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' Only an empty string counts as blank, so a name of spaces passes. A failing check leaves
        ' the dialog open with focus back in the box.
        If IsNothing(TextBox1.Text) = True Or TextBox1.Text = "" Then
            MsgBox("The name cannot be blank, please enter a different name.", vbCritical, "Invalid Name")
            TextBox1.Select()
            Exit Sub
        End If

        ' This reserved label is refused whatever the flag is, so it also cannot be used as a
        ' ranking name.
        If TextBox1.Text = "Add Assessment..." Then
            MsgBox("You can use this as a name, please enter a different name.", vbCritical, "Invalid Name")
            TextBox1.Select()
            Exit Sub
        End If

        'Add assessment name
        If frmEditName_flag = 1 Then
            Dim fmdb As DAO.DBEngine
            Dim ws As DAO.Database
            Dim Rs As DAO.Recordset
            Dim Q_Name As String
            ' Single quotes are doubled so the name stays inside the quoted SQL literal, for
            ' example a'b becomes a''b. The unescaped text is what gets stored.
            Dim myname As Object = Replace(TextBox1.Text, "'", "''")
            fmdb = New DAO.DBEngine
            ws = fmdb.OpenDatabase(current_fmdb, False, False)
            Q_Name = "SELECT * from [Assessments] where [Assessment name] = '" & myname & "'"
            Rs = ws.OpenRecordset(Q_Name)
            ' A returned row means the name is taken. The recordset and database are closed before
            ' leaving so neither stays open.
            If Not Rs.EOF Then
                MsgBox("That name already exists, please enter a different name.", vbCritical, "Invalid Assessment Name")
                TextBox1.Select()
                Rs.Close()
                ws.Close()
                Exit Sub
            End If
            ' The lookup found no rows, so the same recordset on Assessments is reused to append
            ' the new row.
            Rs.AddNew()
            Rs.Fields("Assessment name").Value = TextBox1.Text
            Rs.Update()
            Rs.Close()
            ws.Close()
            current_assessment = TextBox1.Text
        End If

        'Rename assessment
        If frmEditName_flag = 3 Then

            'if no change exit
            If TextBox1.Text = current_assessment Then
            Else
                Dim fmdb As DAO.DBEngine
                Dim ws As DAO.Database
                Dim Rs As DAO.Recordset
                Dim Q_Name As String
                Dim myname As Object = Replace(TextBox1.Text, "'", "''")
                fmdb = New DAO.DBEngine
                ws = fmdb.OpenDatabase(current_fmdb, False, False)
                Q_Name = "SELECT * from [Assessments] where [Assessment name] = '" & myname & "'"
                Rs = ws.OpenRecordset(Q_Name)
                ' Jet compares text without regard to case, so the lookup can match the assessment
                ' itself. StrComp lets a rename that only changes case through, such as "site a"
                ' to "Site A".
                If Not Rs.EOF AndAlso StrComp(TextBox1.Text, current_assessment, CompareMethod.Text) <> 0 Then
                    MsgBox("That name already exists, please enter a different name.", vbCritical, "Invalid Assessment Name")
                    TextBox1.Select()
                    Rs.Close()
                    ws.Close()
                    Exit Sub
                End If
                Rs.Close()

                ' The old name is found the same way, and the first matching row is given the new
                ' name.
                Q_Name = "SELECT * from [Assessments] where [Assessment name] = '" & Replace(current_assessment, "'", "''") & "'"
                Rs = ws.OpenRecordset(Q_Name)
                Rs.Edit()
                Rs.Fields("Assessment name").Value = TextBox1.Text
                Rs.Update()
                Rs.Close()
                ' The assessment's elements and their features are stored under its name too.
                For Each t In {"Assessment EFAs", "Assessment SOLVAVO-Features"}
                    ' A parameter query passes the old name as a value, so it needs no quote
                    ' escaping. Every row in both tables that carries the old name is moved to the
                    ' new one, which keeps the assessment's linked rows attached to it.
                    Dim qd As DAO.QueryDef = ws.CreateQueryDef("", "PARAMETERS [pAssessment] Text ( 255 ); SELECT * from [" & t & "] where [Assessment name] = [pAssessment]")
                    qd.Parameters("pAssessment").Value = current_assessment
                    Rs = qd.OpenRecordset()
                    Do Until Rs.EOF
                        Rs.Edit()
                        Rs.Fields("Assessment name").Value = TextBox1.Text
                        Rs.Update()
                        Rs.MoveNext()
                    Loop
                    Rs.Close()
                Next
                ' The database is closed only after the main table and both linked tables have
                ' been updated.
                ws.Close()
            End If
            ' This also runs when the name is unchanged, which leaves the same value in place.
            current_assessment = TextBox1.Text
        End If

        'Add ranking name
        If frmEditName_flag = 2 Then
            Dim fmdb As DAO.DBEngine
            Dim ws As DAO.Database
            Dim Rs As DAO.Recordset
            Dim Q_Name As String
            Dim myname As Object = Replace(TextBox1.Text, "'", "''")
            fmdb = New DAO.DBEngine
            ws = fmdb.OpenDatabase(current_fmdb, False, False)
            Q_Name = "SELECT * from [Ranking List] where [Ranking name] = '" & myname & "'"
            Rs = ws.OpenRecordset(Q_Name)
            If Not Rs.EOF Then
                MsgBox("That name already exists, please enter a different name.", vbCritical, "Invalid Ranking Name")
                TextBox1.Select()
                Rs.Close()
                ws.Close()
                Exit Sub
            End If
            Rs.AddNew()
            Rs.Fields("Ranking name").Value = TextBox1.Text
            Rs.Update()
            Rs.Close()
            ws.Close()
            current_ranking = TextBox1.Text
        End If

        'Rename ranking
        If frmEditName_flag = 4 Then

            'if no change exit
            If TextBox1.Text = current_ranking Then
            Else
                Dim fmdb As DAO.DBEngine
                Dim ws As DAO.Database
                Dim Rs As DAO.Recordset
                Dim Q_Name As String
                Dim myname As Object = Replace(TextBox1.Text, "'", "''")
                fmdb = New DAO.DBEngine
                ws = fmdb.OpenDatabase(current_fmdb, False, False)
                Q_Name = "SELECT * from [Ranking List] where [Ranking name] = '" & myname & "'"
                Rs = ws.OpenRecordset(Q_Name)
                ' Rankings get the same allowance for case-only renames. Unlike assessments, no
                ' linked tables are updated on a ranking rename.
                If Not Rs.EOF AndAlso StrComp(TextBox1.Text, current_ranking, CompareMethod.Text) <> 0 Then
                    MsgBox("That name already exists, please enter a different name.", vbCritical, "Invalid Ranking Name")
                    TextBox1.Select()
                    Rs.Close()
                    ws.Close()
                    Exit Sub
                End If
                Rs.Close()

                Q_Name = "SELECT * from [Ranking List] where [Ranking name] = '" & Replace(current_ranking, "'", "''") & "'"
                Rs = ws.OpenRecordset(Q_Name)
                Rs.Edit()
                Rs.Fields("Ranking name").Value = TextBox1.Text
                Rs.Update()
                Rs.Close()
                ws.Close()
            End If
            current_ranking = TextBox1.Text
        End If

        ' This is reached only after every check for the chosen flag has passed. The OK result
        ' tells the caller that the shared name is current.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Cancel writes nothing to the database, and the shared names keep their earlier values.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim mylen As Object = TextBox1.Text.Length()
        ' At 31 characters a printable key with no selection is replaced with a null char, which
        ' discards it, so typing cannot go past 31.
        If mylen = 31 AndAlso Not Char.IsControl(e.KeyChar) AndAlso TextBox1.SelectionLength = 0 Then
            e.KeyChar = Microsoft.VisualBasic.ChrW(0)
        End If
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        Dim mytext As Object = TextBox1.Text
        Dim mylen As Object = mytext.Length()
        ' Pasted or assigned text can get past the key handler, so anything longer is cut to its
        ' first 31 characters. A 40-character paste keeps characters 1 to 31.
        If mylen >= 31 Then
            TextBox1.Text = mytext.Substring(0, 31)
        End If
    End Sub

End Class
