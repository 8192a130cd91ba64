' Keeps a grid of option and setting pairs in step with one options file whose path is held in
' current_ecit. New, Open and Save As each pick a path through a file dialog that starts in
' lastpath, and each successful pick writes the folder back with SaveSetting. New creates the file
' and Save As copies the current one; the grid is then loaded from it or saved into it.
' routine_running blocks New, Open, Save and Save As while another process runs, and saveflag = 1
' makes New and Open offer a save first. setup_DGV_Options rebuilds the grid with fixed defaults.
Partial Public Class frmImpTemp
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Setting ReturnValue to False cancels the browser's own right-click menu, so nothing appears
    ''' when the user right-clicks the page.
    ''' </summary>
    Private Sub WebContextMenuShowing(sender As System.Object, e As System.Windows.Forms.HtmlElementEventArgs)
        e.ReturnValue = False
    End Sub

    ''' <summary>
    ''' The handler is attached here because WebBrowser1.Document is only available once a page has
    ''' finished loading.
    ''' </summary>
    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        'context menu
        AddHandler WebBrowser1.Document.ContextMenuShowing, AddressOf WebContextMenuShowing
    End Sub


    ''' <summary>
    ''' Returns the chosen path, or "" when the dialog is cancelled, no name is given, or a copy
    ''' would target cfile itself. tp = 0 replaces the target with a new file and tp = 1 copies
    ''' cfile onto it. Any other tp does no file work but still records lastpath and returns the
    ''' path.
    ''' </summary>
    Private Function saveasdialog(ByVal cfile As Object, ByVal tp As Object) As String

        ' dialog to save an MDB database
        ' cfile is current database filename, tp indicates what we plan on doing - 0 = creating a new database or 1 = saving a copy of an existing database

        Dim ofile As String = "", spth
        Dim sfd As New SaveFileDialog()

        sfd.Filter = "SOLVAVO Calculator parameterisation options file|*.ecpo"
        sfd.Title = "Save SOLVAVO Calculator parameterisation options file"

        ' set initial directory

        If lastpath = "" Then
            ' lastpath is shared by every file dialog in this form, so the folder used last time
            ' is offered again; an empty lastpath falls back to the desktop.
            sfd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Else
            sfd.InitialDirectory = lastpath
        End If

        ' A cancel leaves ofile as "", which the caller treats as "do nothing".
        If sfd.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            ofile = ""
        Else

            If sfd.FileName <> ("") Then
                spth = sfd.FileName
            Else
                Return ofile
            End If

            ' Any file already at the target is removed before CreateFile.CreateNewMDB builds a
            ' fresh one there, so no content is kept from the old file.
            If tp = 0 Then      ' creating a new database - create new database in target location
                If IO.File.Exists(spth) Then IO.File.Delete(spth)
                CreateFile.CreateNewMDB(spth, 64, 3)

            ElseIf tp = 1 Then  ' saving a copy of the current database

                ' Without this check the delete below would remove cfile itself, and the copy
                ' would then have no source to read.
                If spth = cfile Then   ' we shouldn't come here - abandon ship
                    ofile = ""
                    Return ofile
                End If
                ' delete any file already in place
                If IO.File.Exists(spth) Then IO.File.Delete(spth) ' delete the item if it already exist in the target directory
                ' File.Copy without an overwrite argument throws if the target exists, which is
                ' why the delete comes first.
                System.IO.File.Copy(cfile, spth)
            End If

            ' save the new path (this also saves the working directory for all the other file dialog functions
            lastpath = IO.Path.GetDirectoryName(spth)   ' this gets the file path without the filename
            ' lastpath is written under the application's name so that later sessions start their
            ' dialogs in the same folder.
            SaveSetting(Application.ProductName, "Settings", "lastpath", (lastpath))

            ofile = spth
        End If

        Return ofile
    End Function

    ''' <summary>
    ''' The grid is reset to defaults, and a new file is created at the chosen path and becomes
    ''' current_ecit. The grid is then reloaded from that file, so what is shown matches what is on
    ''' disk.
    ''' </summary>
    Private Sub NewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewToolStripMenuItem.Click

        ' this creates a new MDB database
        If routine_running Then
            ' cant do it
            MsgBox("Please wait for the current process to complete.", MsgBoxStyle.Critical, "Cannot proceed")
        Else
            ' saveflag = 1 marks edits not yet written. A Yes answer saves them into current_ecit
            ' through the Save handler before the grid is cleared.
            If saveflag = 1 Then
                Dim sxx
                sxx = MsgBox("Do you wish to save the changes you have made to the data?", vbQuestion + vbYesNo, "Save")
                If sxx = vbYes Then
                    SaveToolStripMenuItem_Click(sender, New System.EventArgs)
                End If
            End If
            ' The flag is cleared whatever the answer, so declined edits are dropped without a
            ' second prompt.
            saveflag = 0

            ' The grid is reset to defaults before the file dialog opens. A cancel below shows the
            ' current file's options again, so a later Save does not write the defaults over them.
            setup_DGV_Options()
            Dim ofile
            Dim osfd As New SaveFileDialog()

            osfd.Filter = "SOLVAVO Calculator parameterisation options file|*.ecpo"
            osfd.Title = "Create New SOLVAVO Calculator parameterisation options file"

            ' set initial directory
            If lastpath = "" Then
                osfd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            Else
                osfd.InitialDirectory = lastpath
            End If

            ' The dialog result is not checked. A cancel leaves FileName as "", and that is what
            ' sends control to the branch that restores the current file's options.
            osfd.ShowDialog()
            If osfd.FileName <> ("") Then
                ofile = osfd.FileName
            Else
                If current_ecit <> "" Then load_DGV_Options()
                Exit Sub
            End If

            ' The existing file is removed first, so CreateNewMDB always starts from an empty
            ' target path.
            If IO.File.Exists(ofile) Then IO.File.Delete(ofile) ' delete the item if it already exist in the target directory

            CreateFile.CreateNewMDB(ofile, 64, 3)

            lastpath = IO.Path.GetDirectoryName(ofile)   ' this gets the file path without the filename
            SaveSetting(Application.ProductName, "Settings", "lastpath", lastpath)
            ToolStripStatusLabel1.Text = ofile
            ' current_ecit must be set before load_DGV_Options runs, so the grid is read from the
            ' newly created file and not the previous one.
            current_ecit = ofile
            load_DGV_Options()
            ' Save As needs a current file to copy, so it is enabled only once a file is open.
            SaveAsToolStripMenuItem.Enabled = True

        End If
    End Sub

    ''' <summary>
    ''' Unlike New, Open does not reset the grid to defaults first; load_DGV_Options fills it from
    ''' the chosen file. Cancelling leaves current_ecit and lastpath unchanged.
    ''' </summary>
    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click

        ' this opens an existing  Database
        If routine_running Then
            ' cant do it
            MsgBox("Please wait for the current process to complete.", MsgBoxStyle.Critical, "Cannot proceed")
        Else
            If saveflag = 1 Then
                Dim sxx
                sxx = MsgBox("Do you wish to save the changes you have made to the data?", vbQuestion + vbYesNo, "Save")
                If sxx = vbYes Then
                    SaveToolStripMenuItem_Click(sender, New System.EventArgs)
                End If
            End If
            Dim fd As OpenFileDialog = New OpenFileDialog()

            Dim strFileName
            fd.Filter = "SOLVAVO Calculator parameterisation options file|*.ecpo"
            fd.Title = "Open SOLVAVO Calculator parameterisation options file"

            ' set initial directory
            If lastpath = "" Then
                fd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            Else
                fd.InitialDirectory = lastpath
            End If

            ' As in New, the dialog result is ignored and an empty FileName is treated as a
            ' cancel.
            fd.ShowDialog()
            If fd.FileName <> ("") Then
                strFileName = fd.FileName
            Else
                Exit Sub
            End If

            ' save LAST path for future reference
            lastpath = IO.Path.GetDirectoryName(strFileName)   ' this gets the file path without the filename
            SaveSetting(Application.ProductName, "Settings", "lastpath", lastpath)
            ToolStripStatusLabel1.Text = strFileName
            current_ecit = strFileName
            load_DGV_Options()
            SaveAsToolStripMenuItem.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Writes the grid into current_ecit. New and Open also call this handler when the user agrees
    ''' to save pending edits.
    ''' </summary>
    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click

        If routine_running Then
            ' cant do it
            MsgBox("Please wait for the current process to complete.", MsgBoxStyle.Critical, "Cannot proceed")
        Else
            save_DGV_Options()

        End If

    End Sub

    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsToolStripMenuItem.Click
        ' A copy of the current file is made under the new name, which then becomes the current file.
        If routine_running Then
            MsgBox("Please wait for the current process to complete.", MsgBoxStyle.Critical, "Cannot proceed")
        Else
            ' Example: with current_ecit = a.ecpo and b.ecpo chosen, a.ecpo is copied to b.ecpo,
            ' b.ecpo becomes current, and the grid, including unsaved edits, is written only into
            ' b.ecpo. a.ecpo keeps its contents as they were on disk.
            Dim ofile = saveasdialog(current_ecit, 1)
            If ofile = "" Then Exit Sub
            current_ecit = ofile
            ToolStripStatusLabel1.Text = ofile
            save_DGV_Options()
        End If
    End Sub

    ''' <summary>
    ''' The toolbar buttons call the menu handlers, so they get the same routine_running guard and
    ''' save prompts.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        NewToolStripMenuItem_Click(sender, New System.EventArgs)
    End Sub
    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click
        OpenToolStripMenuItem_Click(sender, New System.EventArgs)
    End Sub
    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click
        SaveToolStripMenuItem_Click(sender, New System.EventArgs)
    End Sub

    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        Me.Close()

    End Sub

    ''' <summary>
    ''' Rebuilds the grid from nothing: it adds two columns and fifteen rows in a fixed order, then
    ''' fills each setting with a default. It then calls adapt_DGV_options and finally
    ''' options_report.
    ''' </summary>
    Public Sub setup_DGV_Options()
        ' skipflag stays at 1 for the whole rebuild and is cleared just before options_report, so
        ' code that checks it can tell the grid is half built.
        skipflag = 1
        Dim r As Object

        DGV_Options.Rows.Clear()
        DGV_Options.Columns.Clear()
        DGV_Options.Columns.Add("Option", "Option")
        DGV_Options.Columns.Add("Setting", "Setting")
        ' Only the Setting column can be edited; the Option labels are the keys that this method's
        ' fill loop matches settings against.
        DGV_Options.Columns("Option").ReadOnly = True

        ' r is the last row index after each Add, and it receives that row's label.
        DGV_Options.Rows.Add()
        r = DGV_Options.Rows.Count - 1
        DGV_Options.Rows(r).Cells("Option").Value = "Use NUTS3 regions"

        DGV_Options.Rows.Add()
        r = DGV_Options.Rows.Count - 1
        DGV_Options.Rows(r).Cells("Option").Value = "Exclude NUTS3 regions with zero arable area"

        DGV_Options.Rows.Add()
        r = DGV_Options.Rows.Count - 1
        DGV_Options.Rows(r).Cells("Option").Value = "Member State"

        DGV_Options.Rows.Add()
        r = DGV_Options.Rows.Count - 1
        DGV_Options.Rows(r).Cells("Option").Value = "Number of farms"

        DGV_Options.Rows.Add()
        r = DGV_Options.Rows.Count - 1
        DGV_Options.Rows(r).Cells("Option").Value = "Farm size option"

        DGV_Options.Rows.Add()
        r = DGV_Options.Rows.Count - 1
        DGV_Options.Rows(r).Cells("Option").Value = "Farm size"

        DGV_Options.Rows.Add()
        r = DGV_Options.Rows.Count - 1
        DGV_Options.Rows(r).Cells("Option").Value = "Arable area option"

        DGV_Options.Rows.Add()
        r = DGV_Options.Rows.Count - 1
        DGV_Options.Rows(r).Cells("Option").Value = "Arable area"

        DGV_Options.Rows.Add()
        r = DGV_Options.Rows.Count - 1
        DGV_Options.Rows(r).Cells("Option").Value = "Feature size option"

        DGV_Options.Rows.Add()
        r = DGV_Options.Rows.Count - 1
        DGV_Options.Rows(r).Cells("Option").Value = "Feature size"

        DGV_Options.Rows.Add()
        r = DGV_Options.Rows.Count - 1
        DGV_Options.Rows(r).Cells("Option").Value = "Features"

        DGV_Options.Rows.Add()
        r = DGV_Options.Rows.Count - 1
        DGV_Options.Rows(r).Cells("Option").Value = "Data items"

        DGV_Options.Rows.Add()
        r = DGV_Options.Rows.Count - 1
        DGV_Options.Rows(r).Cells("Option").Value = "Parameters"

        DGV_Options.Rows.Add()
        r = DGV_Options.Rows.Count - 1
        DGV_Options.Rows(r).Cells("Option").Value = "Single file"

        DGV_Options.Rows.Add()
        r = DGV_Options.Rows.Count - 1
        DGV_Options.Rows(r).Cells("Option").Value = "Output folder"

        ' rr starts at -1 and is increased at the top of each pass, so it visits indexes 0 to
        ' Rows.Count - 1. The loop cannot hit an empty grid, because fifteen rows were just added.
        Dim rr As Object = -1
        Do
            rr += 1
            ' Defaults are matched by label text, not position. If a label above is renamed
            ' without changing the matching test here, that row's Setting is left empty.
            If DGV_Options.Rows(rr).Cells("Option").Value = "Use NUTS3 regions" Then
                DGV_Options.Rows(rr).Cells("Setting").Value = "Yes"
            End If

            If DGV_Options.Rows(rr).Cells("Option").Value = "Exclude NUTS3 regions with zero arable area" Then
                DGV_Options.Rows(rr).Cells("Setting").Value = "Yes"
            End If

            If DGV_Options.Rows(rr).Cells("Option").Value = "Member State" Then
                DGV_Options.Rows(rr).Cells("Setting").Value = "All"
            End If

            ' Example: the fourth row, index 3, is "Number of farms" and gets the default "1".
            If DGV_Options.Rows(rr).Cells("Option").Value = "Number of farms" Then
                DGV_Options.Rows(rr).Cells("Setting").Value = "1"
            End If

            If DGV_Options.Rows(rr).Cells("Option").Value = "Farm size option" Then
                DGV_Options.Rows(rr).Cells("Setting").Value = "NUTS3 area"
            End If

            If DGV_Options.Rows(rr).Cells("Option").Value = "Farm size" Then
                ' Farm size, Arable area, Feature size and Output folder start as empty strings.
                DGV_Options.Rows(rr).Cells("Setting").Value = ""
            End If

            If DGV_Options.Rows(rr).Cells("Option").Value = "Arable area option" Then
                DGV_Options.Rows(rr).Cells("Setting").Value = "NUTS3 arable area"
            End If

            If DGV_Options.Rows(rr).Cells("Option").Value = "Arable area" Then
                DGV_Options.Rows(rr).Cells("Setting").Value = ""
            End If

            If DGV_Options.Rows(rr).Cells("Option").Value = "Feature size option" Then
                DGV_Options.Rows(rr).Cells("Setting").Value = "5% of arable area"
            End If

            If DGV_Options.Rows(rr).Cells("Option").Value = "Feature size" Then
                DGV_Options.Rows(rr).Cells("Setting").Value = ""
            End If

            If DGV_Options.Rows(rr).Cells("Option").Value = "Features" Then
                DGV_Options.Rows(rr).Cells("Setting").Value = "All"
            End If

            If DGV_Options.Rows(rr).Cells("Option").Value = "Data items" Then
                DGV_Options.Rows(rr).Cells("Setting").Value = "All"
            End If

            If DGV_Options.Rows(rr).Cells("Option").Value = "Parameters" Then
                DGV_Options.Rows(rr).Cells("Setting").Value = "All"
            End If

            If DGV_Options.Rows(rr).Cells("Option").Value = "Single file" Then
                DGV_Options.Rows(rr).Cells("Setting").Value = "No"
            End If


            If DGV_Options.Rows(rr).Cells("Option").Value = "Output folder" Then
                DGV_Options.Rows(rr).Cells("Setting").Value = ""
            End If

            ' The loop stops after it has checked the last row, so every row is tested against
            ' every label exactly once.
            If rr = DGV_Options.Rows.Count - 1 Then Exit Do
        Loop

        ' adapt_DGV_options runs only after every row has its default, so it sees a complete grid.
        adapt_DGV_options()

        DGV_Options.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
        skipflag = 0

        ' options_report runs after skipflag has returned to 0.
        options_report()

    End Sub
    ''' <summary>
    ''' Builds a seven-row grid with labels only, in a different order from setup_DGV_Options. It
    ''' fills in no settings and does not touch skipflag, adapt_DGV_options or options_report.
    ''' </summary>
    Public Sub setup_DGV_Options_old()
        DGV_Options.Rows.Clear()
        DGV_Options.Columns.Clear()
        DGV_Options.Columns.Add("Option", "Option")
        DGV_Options.Columns.Add("Setting", "Setting")
        DGV_Options.Columns("Option").ReadOnly = True

        DGV_Options.Rows.Add()
        Dim r As Object
        r = DGV_Options.Rows.Count - 1
        DGV_Options.Rows(r).Cells("Option").Value = "Number of farms"

        DGV_Options.Rows.Add()
        r = DGV_Options.Rows.Count - 1
        DGV_Options.Rows(r).Cells("Option").Value = "Features"

        DGV_Options.Rows.Add()
        r = DGV_Options.Rows.Count - 1
        DGV_Options.Rows(r).Cells("Option").Value = "Data items"

        DGV_Options.Rows.Add()
        r = DGV_Options.Rows.Count - 1
        DGV_Options.Rows(r).Cells("Option").Value = "Parameters"

        DGV_Options.Rows.Add()
        r = DGV_Options.Rows.Count - 1
        DGV_Options.Rows(r).Cells("Option").Value = "Single file"

        DGV_Options.Rows.Add()
        r = DGV_Options.Rows.Count - 1
        DGV_Options.Rows(r).Cells("Option").Value = "Use NUTS3 regions"

        DGV_Options.Rows.Add()
        r = DGV_Options.Rows.Count - 1
        DGV_Options.Rows(r).Cells("Option").Value = "Member State"

        DGV_Options.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells


    End Sub


End Class
