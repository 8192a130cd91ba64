<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: the program's globals pointed at the reference databases the build made
''' (copied beside the tests), as MyApplication_Startup sets them, and new farm files made by the
''' program's own CreateNewMDB.
''' </summary>
Module TestSupport
    Public ReadOnly TestDir As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c, "\"c)

    Sub UseShippedData()
        efadb = TestDir & "\dbases\SOLVAVO_db.mdb"
        nuts3db = TestDir & "\dbases\NUTS3_data.mdb"
        LAD_path = TestDir
        current_userfile_version = 8
        farm_area = 0 : arable_area = 0 ' as at start-up, before a file is opened
        default_SOLVAVO_year = 2015
        default_TeltaFen_SE_Baseline = 1 : TeltaFen_SE_Baseline = 1
        latest_SOLVAVO_year = get_latest_SOLVAVO_year()
        current_SOLVAVO_year = latest_SOLVAVO_year
        efadb_version = get_database_version("SOLVAVO data", default_SOLVAVO_year)
        impactdb_version = get_database_version("Impact data", 0)
        TeltaFen_diversity_max = get_TeltaFen_diversity_max()
        TeltaFen_feature_diversity_max = get_TeltaFen_feature_diversity_max()
        load_TeltaFen_factor_attributes()
        load_recent_files()
        decimal_sym = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        decimal_sym_ascii = Asc(decimal_sym)
    End Sub

    ''' <summary>A new, empty farm file in a folder of its own, made as the hub's "nnn" link makes it.</summary>
    Function NewFarmFile(Optional name As String = "farm") As String
        Dim folder = Path.Combine(Path.GetTempPath(), "zaldenor-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim f = Path.Combine(folder, name & ".solvavo")
        CreateNewMDB(f, 64, 2)
        store_file_settings(f)
        set_SOLVAVO_data_version_for_assessments(f)
        Return f
    End Function

    ''' <summary>
    ''' Starts the program as a user starts it (first-use and splash screens already seen), waits
    ''' for the home page it writes and returns that page; the program is then ended.
    ''' </summary>
    Function StartProgramHomePage() As String
        Dim product = "SOLVAVO Calculator"
        Dim exe = TestDir & "/ZaldeNor.exe"
        SaveSetting(product, "Settings", "SoftwareVersion", Reflection.AssemblyName.GetAssemblyName(exe).Version.ToString)
        SaveSetting(product, "Settings", "FirstUse", "False")
        SaveSetting(product, "Settings", "ShowSplash", "False")
        Dim home = TestDir & "/home.htm"
        If File.Exists(home) Then File.Delete(home)
        ' a temp folder of its own: the single-instance pipe lives there, so no other copy running
        ' on the machine takes this start as its second instance
        Dim psi As New ProcessStartInfo("mono", """" & exe & """") With {.UseShellExecute = False, .RedirectStandardError = True}
        psi.EnvironmentVariables("TMPDIR") = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "zaldenor-" & Guid.NewGuid().ToString("N"))).FullName
        Dim p = Process.Start(psi)
        Dim errors As New Text.StringBuilder
        AddHandler p.ErrorDataReceived, Sub(s, e)
                                          SyncLock errors : errors.AppendLine(e.Data) : End SyncLock
                                      End Sub
        p.BeginErrorReadLine()
        Try
            Dim waited = 0
            Do While Not File.Exists(home) AndAlso waited < 60000 AndAlso Not p.HasExited
                Threading.Thread.Sleep(250) : waited += 250
            Loop
            Assert.False(p.HasExited, "the program ended during start-up: " & errors.ToString)
            Assert.True(File.Exists(home), "no home page was written")
            Threading.Thread.Sleep(500)
            Return File.ReadAllText(home)
        Finally
            If Not p.HasExited Then p.Kill() : p.WaitForExit()
        End Try
    End Function

    ''' <summary>Makes a farm file one of version 7: [Whole Farm Parameters] without the Value field that version 8 added.</summary>
    Sub MakeVersion7(f As String)
        Using c As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & f)
            c.Open()
            Using cmd = c.CreateCommand()
                cmd.CommandText = "ALTER TABLE [Whole Farm Parameters] DROP COLUMN [Value]; UPDATE [Version] SET [Version] = 7"
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub
End Module

''' <summary>
''' Answers the program's modal dialogs as a user would, in turn, while it is in use: a reply that
''' is a path is typed into a file dialog and saved or opened; "text|button" types the text into the
''' dialog's text box, then presses the button; any other reply is the caption of the button to press
''' (Yes, No, OK, Cancel ...); Close closes a window that has no such button.
''' </summary>
Class Answers
    Implements IDisposable
    Private ReadOnly replies As Queue(Of String)
    Private WithEvents ticker As New Timer With {.Interval = 200}
    Public ReadOnly Seen As New List(Of String)
    ''' <summary>The text of each dialog answered that is a message box.</summary>
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly Missed As New List(Of String)

    Sub New(ParamArray replies As String())
        Me.replies = New Queue(Of String)(replies)
        ticker.Start()
    End Sub

    Private Shared Function All(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(All(x)))
    End Function

    Private Sub Answer() Handles ticker.Tick
        Dim dlg = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal)
        If dlg Is Nothing OrElse replies.Count = 0 Then Return
        Dim reply = replies.Dequeue()
        Seen.Add(dlg.Text & ": " & String.Join(" ", All(dlg).OfType(Of Label).Select(Function(l) l.Text)))
        ' Mono's message box paints its text (msgbox_text) instead of showing it in a Label.
        Messages.Add(dlg.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(dlg))
        If reply.Contains("|") Then
            All(dlg).OfType(Of TextBox).First().Text = reply.Split("|"c)(0)
            reply = reply.Split("|"c)(1)
        ElseIf reply.Contains("/") Then
            For Each c In All(dlg).Where(Function(x) x.GetType Is GetType(ComboBox))
                If CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown Then c.Text = reply
            Next
            reply = If(All(dlg).OfType(Of Button).Any(Function(b) b.Text.Replace("&", "") = "Save"), "Save", "Open")
        End If
        Dim button = All(dlg).OfType(Of Button).FirstOrDefault(Function(b) b.Text.Replace("&", "") = reply)
        If button IsNot Nothing Then
            ' After this tick returns: Mono's timer does not tick again while its handler runs, so a
            ' dialog that the click opens could not be answered from inside it.
            dlg.BeginInvoke(New Action(AddressOf button.PerformClick))
        ElseIf reply = "Close" Then
            dlg.Close()
        Else
            Missed.Add(reply)
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ticker.Stop()
    End Sub

    ''' <summary>Every reply was used: each dialog the job was expected to show came up.</summary>
    Public Sub AllAnswered()
        Assert.True(replies.Count = 0 AndAlso Missed.Count = 0, "no such button: " & String.Join(", ", Missed) & "; " & "dialogs not shown: " & String.Join(", ", replies) & "; seen: " & String.Join(" / ", Seen))
    End Sub
End Class
