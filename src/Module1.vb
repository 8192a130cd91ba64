''' <summary>
''' Holds program-wide state for the rest of the program: database paths and versions, the open
''' file's rules year and IDs, user options, update flags and the recent-files list, along with
''' helpers that read and write that state. check_user_solvavo_db_version reads the rules year and
''' data version stored in a file's Settings table, may ask the user, and passes recalculation to
''' update_SOLVAVO_calculation. check_for_updates compares text fetched from the update server with
''' the local versions and records the outcome in the *_updates flags. The recent-files routines
''' keep slots 1 to 10 of recent_files newest first and save them through GetSetting/SaveSetting
''' after each change. The other helpers round numbers for display, look for a decimal symbol, probe
''' for Office applications, compact the current database, ask for a save path and open a document.
''' </summary>
Module Module1

    ''' <summary>
    ''' Picks which COM program ID isInstalled looks up in the registry.
    ''' </summary>
    Public Enum MSApplications
        WORD
        ACCESS
        EXCEL
    End Enum

    ''' <summary>
    ''' Only values 0 and 1 make check_user_solvavo_db_version compare rules years and data
    ''' versions; any other mode skips those checks.
    ''' </summary>
    Public TeltaFen_Mode As Integer
    Public ForageRangePoll As Double
    Public ForageRangePCAerial As Double
    Public ForageRangePCGround As Double


    ''' <summary>
    ''' These version strings are compared for exact equality with the text fetched by
    ''' check_for_updates and check_for_updates_old; any difference counts as an update.
    ''' </summary>
    Public efadb, efadb_version, impactdb_version, QuESSAdb_version, NUTS3_version As String
    ''' <summary>
    ''' Each flag is 1 when an update is available, 0 when up to date, and -1 after a failed check.
    ''' </summary>
    Public efadb_updates, impactdb_updates, QuESSAdb_updates, NUTS3_updates As Integer
    Public nuts3db As String
    Public default_TeltaFen_SE_Baseline As Double
    Public TeltaFen_SE_Baseline As Double
    Public TeltaFen_CAP_pest_control As Boolean
    Public TeltaFen_Cropland_in_hab_div As Boolean
    Public TeltaFen_diversity_max As Double
    Public TeltaFen_feature_diversity_max As Double

    Public efasoft_updates As Integer
    ''' <summary>
    ''' The database that compact_database rewrites in place.
    ''' </summary>
    Public current_fmdb As String

    ''' <summary>
    ''' check_user_solvavo_db_version sets current_SOLVAVO_year either to the file's own year or to
    ''' latest_SOLVAVO_year, depending on the user's answer.
    ''' </summary>
    Public current_assess_ID, default_SOLVAVO_year, current_SOLVAVO_year, current_SOLVAVO_year_ADMIN, latest_SOLVAVO_year As Integer

    ''' <summary>
    ''' Folder used to start the save dialog; saveasdialog updates it and persists it under
    ''' Settings.
    ''' </summary>
    Public lastpath As String
    Public in_Folder As String
    Public out_Folder As String
    Public analysis_Folder_1 As String
    Public analysis_Folder_2 As String
    Public settings_Cancel As Boolean
    Public myinputbox_Cancel As Boolean

    Public default_MSID, current_MSID As Integer
    Public default_FullSOLVAVOList, FullSOLVAVOList As Integer
    Public default_BasicAdvanced, BasicAdvanced As Integer
    Public default_WorstBestCase, WorstBestCase As Integer
    Public ShowNavKey As Boolean
    Public DataExpDisplay As Boolean
    Public DataExpFullImp As Boolean
    Public UseMostRecentSOLVAVORules_Prompt As Boolean
    Public RecentFilesFullPath As Boolean
    Public current_file_display_mode As Integer
    ''' <summary>
    ''' Guard for check_user_solvavo_db_version: once it is set, that function returns True without
    ''' reading the file.
    ''' </summary>
    Public file_already_opened_flag As Boolean

    Public AutoSave As Boolean
    Public default_Aggregate As Integer
    Public show_all_WF_parameters As Boolean
    ''' <summary>
    ''' Arrays declared with (10) have indices 0 to 10. recent_files uses only 1 to 10, with slot 1
    ''' the newest.
    ''' </summary>
    Public report_options(10) As Integer

    Public IconSize, IconDetail, ToolStripSize As Integer
    Public top_criteria_weights(10) As Double
    Public recent_files(10) As String
    Public TeltaFen_Factor_Attributes(30, 2) As Integer
    Public farm_area, arable_area, TeltaFen_arable_area As Double
    Public edit_whole_farm As Boolean
    Public recalc_flag As Boolean
    Public solvavo_data_missing As Boolean
    Public current_feature, current_group As String
    Public current_feature_ID, current_group_ID As Integer
    Public current_TID, current_IID As Integer
    Public current_Map As Integer
    Public current_GeoData As Integer
    Public GeoData_store(20, 2) As String

    Public geoMode As Integer
    Public map_value_text As String
    Public map_value_number As Double
    Public map_cancel As Boolean
    ''' <summary>
    ''' compact_database writes its temporary temp.mdb into this folder.
    ''' </summary>
    Public LAD_path As String
    Public ImpactLIDGrid_SortFlag As Integer
    Public LTOP_criteria As Boolean
    Public FDI_criteria As Boolean
    Public show_options_ranked As Boolean
    Public current_ranking As String
    Public current_ranking_ID As Integer
    Public frmEditName_flag As Integer
    Public no_impacts_flag As Boolean
    Public current_assessment As String
    Public current_userfile_version, HQ_flag, HQ_install As Integer
    ''' <summary>
    ''' decimal_sym is the separator that Round_By_Size builds number strings with and that
    ''' decimalcheck searches for.
    ''' </summary>
    Public decimal_sym_ascii As Integer
    Public decimal_sym As String
    ''' <summary>
    ''' Becomes part of the software update file name, so each dev_version is checked against its
    ''' own file.
    ''' </summary>
    Public dev_version As String
    Public selected_impact_ID, selected_top_impact_ID As Integer
    Public selected_EID_listdia As Integer

    ''' <summary>
    ''' Reports whether the ProgID key exists under HKEY_CLASSES_ROOT. It only checks that the key
    ''' is present and does not start the application. The result is a Boolean returned as Object.
    ''' </summary>
    Public Function isInstalled(ByVal App As MSApplications)
        Dim sProgramID As String
        Select Case App
            Case MSApplications.WORD
                sProgramID = "Word.Application"
            Case MSApplications.ACCESS
                sProgramID = "Access.Application"
            Case MSApplications.EXCEL
                sProgramID = "Excel.Application"
        End Select
        ' OpenSubKey returns Nothing for a missing key rather than throwing, so a missing key
        ' yields False.
        Dim oRK As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot
        Dim oProgKey As Microsoft.Win32.RegistryKey = oRK.OpenSubKey(sProgramID)
        If oProgKey Is Nothing Then Return (False) Else Return (True)
    End Function

    ''' <summary>
    ''' Values of 1 or more keep two decimals, for example 12.3456 gives 12.35. Smaller values keep
    ''' three significant digits. The sign is removed first and put back at the end.
    ''' </summary>
    Public Function Round_By_Size(value)
        Dim result As Object = 0
        ' Zero or Nothing falls through to the default result 0.
        If value = Nothing Then
        Else
            Dim negative As Object = 0
            If value < 0 Then
                negative = 1
                value = Math.Abs(value)
            End If
            ' Math.Round here uses banker's rounding, so an exact midpoint rounds to the even
            ' digit.
            If value >= 1 Then
                result = Math.Round(value, 2)
                If negative = 1 Then
                    result = 0 - Math.Round(value, 2)
                Else
                    result = Math.Round(value, 2)
                End If
            Else
                ' Each pass builds 0.1, 0.01, 0.001 and so on until the threshold is at or below
                ' value. count then holds the decimal place of the first significant digit.
                Dim count As Object = 0
                Dim zero_string As Object = ""
                Dim rounding_digit As Object
                Dim rounder As Object
                Do
                    count += 1
                    ' CDbl parses using the current culture, so this only gives the intended
                    ' number when decimal_sym matches that culture's separator.
                    rounder = "0" & decimal_sym & zero_string & "1"
                    rounding_digit = CDbl(rounder)
                    zero_string = zero_string & "0"
                Loop While value < rounding_digit
                ' Worked example: 0.0012345 fails the test at 0.1 and 0.01 and passes at 0.001, so
                ' count is 3, then 5, giving 0.00123. Math.Round accepts at most 15 digits, so
                ' values below about 1e-13 fall outside its range.
                count += 2
                If negative = 1 Then
                    result = 0 - Math.Round(value, count)
                Else
                    result = Math.Round(value, count)
                End If
            End If
        End If

        Return result
    End Function

    ''' <summary>
    ''' Returns True to let the file open and False when the user declines a required recalculation.
    ''' It may change current_SOLVAVO_year and efadb_version and may recalculate sfile.
    ''' </summary>
    Public Function check_user_solvavo_db_version(ByVal sfile)
        Dim version_flag As Object = True
        Dim current_version_flag As Object = False
        Dim current_version, popup As Object
        If file_already_opened_flag = True Then

        Else
            file_already_opened_flag = True
            ' The Settings row whose Value is -1998 holds the file's rules year. If it is missing
            ' or 0, it is written as 2015 so later comparisons have a year to use.
            current_version = get_SOLVAVO_data_version_for_assessments(sfile, -1998)
            If IsNothing(current_version) = True Or current_version = 0 Then
                Dim reloadsql As String
                Dim db As DAO.Database
                Dim db1 As New DAO.DBEngine
                db = db1.OpenDatabase(sfile, False, False)
                Dim rssettings As DAO.Recordset
                reloadsql = "SELECT * from [Settings] where [Value] = -1998"
                rssettings = db.OpenRecordset(reloadsql)
                ' Edit updates an existing row and AddNew creates one, so the file ends with a
                ' single row for this key either way.
                If rssettings.EOF = False Then
                    rssettings.Edit()
                Else
                    rssettings.AddNew()
                End If
                rssettings.Fields("Setting").Value = 2015
                rssettings.Fields("Value").Value = -1998
                rssettings.Update()
                rssettings.Close()
                current_version = 2015
                rssettings = Nothing
                db.Close()
                db = Nothing
            End If
            If TeltaFen_Mode = 0 Or TeltaFen_Mode = 1 Then
                ' With the prompt option off, the file keeps its stored rules year and only the
                ' data-version check below runs.
                If UseMostRecentSOLVAVORules_Prompt = False Then
                Else
                    If current_version <> latest_SOLVAVO_year Then
                        popup = MsgBox("The SOLVAVO assessments in this file were created using " & current_version & " SOLVAVO rules." & vbNewLine & vbNewLine & "Do you want to update/recalculate the SOLVAVO assessments using the latest " & latest_SOLVAVO_year & " SOLVAVO rules?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "SOLVAVO Year")
                        ' Both answers return True immediately. The data-version check below runs
                        ' only when the years already match.
                        If popup = vbNo Then
                            current_SOLVAVO_year = current_version
                            Return version_flag
                        Else
                            current_SOLVAVO_year = latest_SOLVAVO_year
                            ' efadb_version is reloaded for the new year before recalculating, so
                            ' later comparisons against efadb_version use the matching data
                            ' version.
                            efadb_version = get_database_version("SOLVAVO data", current_SOLVAVO_year)
                            update_SOLVAVO_calculation(sfile)
                            Return version_flag

                        End If
                    End If
                End If
                ' The row with Value -1999 stores the data version the file was last calculated
                ' with. A missing row or any mismatch with efadb_version forces a recalculation
                ' prompt.
                Dim latest_current_version As Object = get_SOLVAVO_data_version_for_assessments(sfile, -1999)
                If IsNothing(latest_current_version) = True Then
                    current_version_flag = True
                Else
                    If latest_current_version <> efadb_version Then
                        current_version_flag = True
                    End If
                End If
                If current_version_flag = True Then
                    popup = MsgBox("The SOLVAVO data has been updated in the core the database since the assessments in this file were last calculated. The software will need to recalculate the data before you can proceed." & vbNewLine & vbNewLine & "Do you want to do this now?", MsgBoxStyle.YesNo + MsgBoxStyle.Critical, "SOLVAVO Data update")
                    ' Declining leaves version_flag False, and the caller is told the file cannot
                    ' be opened. Accepting recalculates and keeps True.
                    If popup = vbNo Then
                        MsgBox("The file cannot be opened until the data have been recalculated.", MsgBoxStyle.Information, "SOLVAVO Data update")
                        version_flag = False
                    Else
                        update_SOLVAVO_calculation(sfile)
                    End If
                Else
                    version_flag = True
                End If
            End If
        End If

        Return version_flag
    End Function

    ''' <summary>
    ''' ck selects the check: 1 software, 2 SOLVAVO data per rules year, 3 impact data, 4 TeltaFen data, 5
    ''' NUTS3 data. The return is 1 for an update, 0 for up to date, and -1 on any failure. On
    ''' failure every *_updates flag is set to -1, not just the one asked for.
    ''' </summary>
    Public Function check_for_updates(ByVal ck) As Integer
        Dim result As Integer = -1
        Dim ms As New Net.WebClient
        Dim cversion As Object
        Dim reloadsql As String
        Dim sd As New System.Text.StringBuilder
        Dim db As DAO.Database = Nothing
        Dim rsefayears As DAO.Recordset = Nothing

        Try

            ' For ck 2, each row of [SOLVAVO Years] gets its own remote version file, checked
            ' against get_database_version for that year. The first mismatch returns 1 and ends
            ' the loop.
            If ck = 2 Then
                Dim db1 As New DAO.DBEngine
                db = db1.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")
                reloadsql = "SELECT * from [SOLVAVO Years]"
                rsefayears = db.OpenRecordset(reloadsql)
                ' MoveLast is needed before RecordCount gives the full row count. An empty [SOLVAVO
                ' Years] table makes MoveLast throw, so the result becomes -1.
                rsefayears.MoveLast()
                ' A Recordset returned by DAO OpenRecordset does not report the full count until
                ' it has moved to the last row, hence the MoveLast just above.
                Dim maxcount As Object = rsefayears.RecordCount
                rsefayears.MoveFirst()
                Dim count As Object = 0
                Do
                    count += 1
                    Dim myurl As String = ("http://updates.example/solvavo/download/solvavo_teltafen_database_efadata_" & rsefayears.Fields("SOLVAVO Year").Value & ".txt")
                    Dim wr As Net.WebRequest = Net.WebRequest.Create(myurl)
                    ' The 2000 ms timeout makes an unreachable server throw into the Catch instead
                    ' of blocking, so the result becomes -1.
                    wr.Timeout = 2000
                    Dim ws As Net.WebResponse = wr.GetResponse
                    Dim sw As IO.StreamReader = New IO.StreamReader(ws.GetResponseStream)
                    Do
                        sd.Append(sw.ReadLine)
                    Loop While sw.ReadLine IsNot Nothing
                    sw.Close()
                    cversion = ""
                    cversion = get_database_version("SOLVAVO data", rsefayears.Fields("SOLVAVO Year").Value)

                    ' The entire downloaded text must equal the local version string exactly,
                    ' including any trailing whitespace.
                    If ms.DownloadString(myurl) <> cversion Then
                        efadb_updates = 1
                        result = 1
                        Exit Do
                    ElseIf ms.DownloadString(myurl) = cversion Then
                        efadb_updates = 0
                        result = 0

                    End If
                    ' The loop has no EOF test, so counting against maxcount is what stops it
                    ' after the last year.
                    If count = maxcount Then Exit Do
                    rsefayears.MoveNext()
                Loop
                rsefayears.Close()
                rsefayears = Nothing
                db.Close()
                db = Nothing
            Else
                ' If ck is not 1, 3, 4 or 5, myurl stays empty, WebRequest.Create throws, and the
                ' Catch sets every flag to -1.
                Dim myurl As String = ""
                If ck = 1 Then
                    myurl = "http://updates.example/solvavo/download/solvavo_teltafen_software_" & dev_version & ".txt"
                ElseIf ck = 3 Then
                    myurl = "http://updates.example/solvavo/download/solvavo_teltafen_database_impact.txt"
                ElseIf ck = 4 Then
                    myurl = "http://updates.example/solvavo/download/solvavo_teltafen_database_teltafen.txt"
                ElseIf ck = 5 Then
                    myurl = "http://updates.example/solvavo/download/solvavo_teltafen_database_nuts3.txt"
                End If

                Dim wr As Net.WebRequest = Net.WebRequest.Create(myurl)
                wr.Timeout = 2000
                Dim ws As Net.WebResponse = wr.GetResponse
                Dim sw As IO.StreamReader = New IO.StreamReader(ws.GetResponseStream)
                Do
                    sd.Append(sw.ReadLine)
                Loop While sw.ReadLine IsNot Nothing
                sw.Close()
                cversion = ""
                If ck = 1 Then
                    cversion = My.Application.Info.Version.ToString
                ElseIf ck = 2 Then
                    cversion = efadb_version
                ElseIf ck = 3 Then
                    cversion = impactdb_version
                ElseIf ck = 4 Then
                    cversion = QuESSAdb_version
                ElseIf ck = 5 Then
                    cversion = NUTS3_version
                End If
                If ms.DownloadString(myurl) <> cversion Then
                    If ck = 1 Then
                        efasoft_updates = 1
                        result = 1
                    ElseIf ck = 2 Then
                        efadb_updates = 1
                        result = 1
                    ElseIf ck = 3 Then
                        impactdb_updates = 1
                        result = 1
                    ElseIf ck = 4 Then
                        QuESSAdb_updates = 1
                        result = 1
                    ElseIf ck = 5 Then
                        NUTS3_updates = 1
                        result = 1
                    End If
                ElseIf ms.DownloadString(myurl) = cversion Then
                    If ck = 1 Then
                        efasoft_updates = 0
                        result = 0
                    ElseIf ck = 2 Then
                        efadb_updates = 0
                        result = 0
                    ElseIf ck = 3 Then
                        impactdb_updates = 0
                        result = 0
                    ElseIf ck = 4 Then
                        QuESSAdb_updates = 0
                        result = 0
                    ElseIf ck = 5 Then
                        NUTS3_updates = 0
                        result = 0
                    End If
                End If
            End If
        Catch ex As Exception
            ' Closes the DAO objects that the ck 2 branch may have left open when an exception was
            ' thrown midway.
            If rsefayears IsNot Nothing Then
                Try
                    rsefayears.Close()
                Catch
                End Try
                rsefayears = Nothing
            End If
            If db IsNot Nothing Then
                Try
                    db.Close()
                Catch
                End Try
                db = Nothing
            End If
            efasoft_updates = -1
            efadb_updates = -1
            impactdb_updates = -1
            QuESSAdb_updates = -1
            NUTS3_updates = -1
            result = -1
        End Try

        Return result
    End Function
    ''' <summary>
    ''' Same contract as check_for_updates, but only for ck 1 to 4. SOLVAVO data is checked against a
    ''' single file, not per rules year. On failure NUTS3_updates is left unchanged.
    ''' </summary>
    Public Function check_for_updates_old(ByVal ck) As Integer
        Dim result As Integer = -1
        Dim ms As New Net.WebClient
        Dim cversion As Object
        Dim sd As New System.Text.StringBuilder
        Try
            ' If ck is outside 1 to 4, myurl stays empty, the request throws, and the result is
            ' -1.
            Dim myurl As String = ""

            If ck = 1 Then
                myurl = "http://updates.example/solvavo/download/solvavo_teltafen_software_" & dev_version & ".txt"
            ElseIf ck = 2 Then
                myurl = "http://updates.example/solvavo/download/solvavo_teltafen_database_efadata.txt"
            ElseIf ck = 3 Then
                myurl = "http://updates.example/solvavo/download/solvavo_teltafen_database_impact.txt"
            ElseIf ck = 4 Then
                myurl = "http://updates.example/solvavo/download/solvavo_teltafen_database_teltafen.txt"
            End If

            Dim wr As Net.WebRequest = Net.WebRequest.Create(myurl)
            wr.Timeout = 2000
            Dim ws As Net.WebResponse = wr.GetResponse
            Dim sw As IO.StreamReader = New IO.StreamReader(ws.GetResponseStream)
            Do
                sd.Append(sw.ReadLine)
            Loop While sw.ReadLine IsNot Nothing
            sw.Close()
            cversion = ""
            If ck = 1 Then
                cversion = My.Application.Info.Version.ToString
            ElseIf ck = 2 Then
                cversion = efadb_version
            ElseIf ck = 3 Then
                cversion = impactdb_version
            ElseIf ck = 4 Then
                cversion = QuESSAdb_version
            End If


            If ms.DownloadString(myurl) <> cversion Then
                If ck = 1 Then
                    efasoft_updates = 1
                    result = 1
                ElseIf ck = 2 Then
                    efadb_updates = 1
                    result = 1
                ElseIf ck = 3 Then
                    impactdb_updates = 1
                    result = 1
                ElseIf ck = 4 Then
                    QuESSAdb_updates = 1
                    result = 1

                End If
            ElseIf ms.DownloadString(myurl) = cversion Then
                If ck = 1 Then
                    efasoft_updates = 0
                    result = 0
                ElseIf ck = 2 Then
                    efadb_updates = 0
                    result = 0
                ElseIf ck = 3 Then
                    impactdb_updates = 0
                    result = 0
                ElseIf ck = 4 Then
                    QuESSAdb_updates = 0
                    result = 0

                End If
            End If

        Catch ex As Exception

            efasoft_updates = -1
            efadb_updates = -1
            impactdb_updates = -1
            QuESSAdb_updates = -1
            result = -1
        End Try

        Return result

    End Function
    ''' <summary>
    ''' Returns 1 if dec contains decimal_sym anywhere and 0 otherwise; an empty string gives 0.
    ''' </summary>
    Public Function decimalcheck(ByVal dec As String)
        Dim letterlen As Integer
        Dim c As Integer = 0
        Dim asciicode As Object

        letterlen = Len(dec)

        ' Each pass checks the last character, then drops it. For "12,5" with decimal_sym ",", the
        ' checks are "5", ",", "2" and "1", so c is 1.
        For j As Integer = 1 To letterlen
            asciicode = Right(dec, 1)

            If asciicode = decimal_sym Then
                c = c + 1
            End If

            If j <> letterlen Then
                dec = Left(dec, letterlen - j)
            End If
        Next
        If c >= 1 Then
            Return (1)
        Else
            Return (0)
        End If
    End Function

    ''' <summary>
    ''' Missing keys read as "", so unused slots stay empty.
    ''' </summary>
    Public Sub load_recent_files()

        For i As Integer = 1 To 10
            recent_files(i) = GetSetting(System.Windows.Forms.Application.ProductName, "Files", "File" & CStr(i), "")

        Next

    End Sub
    ''' <summary>
    ''' Compacts the list so that existing files move up in their original order and empty or
    ''' vanished paths are dropped. For example, [a, "", b (deleted), c] becomes [a, c, "", ...].
    ''' </summary>
    Public Sub purge_recent_files()
        Dim counter As Object
        Dim good_recent_files(10) As String
        counter = 0
        For i As Integer = 1 To 10
            good_recent_files(i) = ""
        Next
        For i As Integer = 1 To 10
            If recent_files(i) = "" Then
            Else
                If IO.File.Exists(recent_files(i)) = True Then
                    counter += 1
                    good_recent_files(counter) = recent_files(i)
                End If
            End If
        Next
        ' Slots after the last surviving file take the "" values that good_recent_files was filled
        ' with.
        For i As Integer = 1 To 10
            recent_files(i) = ""
            recent_files(i) = good_recent_files(i)
        Next
        save_recent_files()
    End Sub

    Public Sub save_recent_files()

        For i As Integer = 1 To 10
            SaveSetting(System.Windows.Forms.Application.ProductName, "Files", "File" & CStr(i), recent_files(i))

        Next
    End Sub

    ''' <summary>
    ''' Moves rfile to slot 1. For example, adding b to [a, b, c] gives [b, a, c]. A new file pushes
    ''' whatever was in slot 10 off the list.
    ''' </summary>
    Public Sub add_to_recent_files(ByVal rfile)
        ' Any earlier entry for rfile is removed first, by shifting the entries after it up and
        ' clearing slot 10, so the file is not listed twice.
        For i As Integer = 1 To 10
            If recent_files(i) = rfile Then
                For j As Integer = i To 9
                    recent_files(j) = recent_files(j + 1)
                Next
                recent_files(10) = ""
            End If
        Next

        Dim old_recent_files(10) As String
        For i As Integer = 1 To 10
            old_recent_files(i) = recent_files(i)
        Next
        ' Shifting down from a copy keeps each slot from being overwritten before it has been
        ' moved.
        For i As Integer = 2 To 10
            recent_files(i) = old_recent_files(i - 1)
        Next
        recent_files(1) = rfile

        save_recent_files()
    End Sub
    ''' <summary>
    ''' The current database must not be open elsewhere. Compacting writes a new file, and the
    ''' original is replaced only once that copy exists.
    ''' </summary>
    Public Sub compact_database()
        Dim s As String
        Dim sd As String
        Try
            s = current_fmdb
            sd = LAD_path & "\temp.mdb"
            If IO.File.Exists(s) Then

                Dim db As New DAO.DBEngine
                db.CompactDatabase(s, sd)
            End If
            ' The original is deleted only after the compacted copy exists, and the copy then
            ' takes its name.
            If IO.File.Exists(sd) Then
                IO.File.Delete(s)
                IO.File.Move(sd, s)
            End If
        Catch ex As Exception
            ' Failures are shown to the user and not rethrown, so callers continue as if the call
            ' had returned.
            MsgBox(ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Fills a window's File menu items 1 to 10 from recent_files; an empty slot hides its item, and an
    ''' empty first slot shows "None".
    ''' </summary>
    Public Sub show_recent_files(ByVal items() As ToolStripMenuItem)
        For i = 1 To 10
            items(i - 1).Text = recent_files(i)
            items(i - 1).Visible = recent_files(i) <> ""
        Next
        ' Slot 1 is empty only when the whole list is empty, so the first item is kept visible as
        ' a placeholder.
        If recent_files(1) = "" Then
            items(0).Visible = True
            items(0).Text = "None"
        End If
    End Sub

    ''' <summary>
    ''' Asks for a farm file name. tp 0 creates a new farm file there, tp 1 copies cfile there.
    ''' Returns the path, or "" on cancel or when the copy would land on cfile itself.
    ''' </summary>
    Public Function saveasdialog(ByVal cfile As Object, ByVal tp As Object) As String
        Dim ofile As String = "", spth
        Dim sfd As New SaveFileDialog()

        sfd.Filter = "SOLVAVO Calculator file|*.solvavo"
        sfd.Title = "Save SOLVAVO Calculator file"

        If lastpath = "" Then
            sfd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Else
            sfd.InitialDirectory = lastpath
        End If

        ' A cancelled dialog or an empty name returns "" before anything is deleted or written.
        If sfd.ShowDialog = Windows.Forms.DialogResult.Cancel Or sfd.FileName = "" Then
            Return ofile
        End If
        spth = sfd.FileName

        If tp = 0 Then
            ' Any existing file at the chosen path is deleted so a fresh farm file can be created
            ' in its place.
            If IO.File.Exists(spth) Then IO.File.Delete(spth)
            CreateFile.CreateNewMDB(spth, 64, 2)
        ElseIf tp = 1 Then
            ' The comparison is exact string equality, so cfile must not be deleted before it has
            ' been copied.
            If spth = cfile Then Return ofile
            If IO.File.Exists(spth) Then IO.File.Delete(spth)
            System.IO.File.Copy(cfile, spth)
        End If

        ' Any tp other than 0 or 1 writes no file but still returns the path and updates lastpath.
        lastpath = IO.Path.GetDirectoryName(spth)
        SaveSetting(Application.ProductName, "Settings", "lastpath", (lastpath))

        ofile = spth
        Return ofile
    End Function

    ''' <summary>
    ''' Opens a page in the program Windows uses for it, as the other windows open help pages.
    ''' </summary>
    Public Sub start_shell(ByVal fn As String)
        Dim proc As New Process()
        Dim si As New ProcessStartInfo(fn)
        ' Mono 6.8's shell execute never reaches its xdg-open fallback for a document ("Access denied"): name xdg-open.
        If Type.GetType("Mono.Runtime") IsNot Nothing Then si = New ProcessStartInfo("xdg-open", """" & si.FileName.Replace("\", "/") & """")
        ' With shell execute, fn opens in whatever program Windows associates with it, for example
        ' a web page in the browser.
        si.UseShellExecute = True
        si.WindowStyle = ProcessWindowStyle.Normal
        proc.StartInfo = si
        proc.Start()
    End Sub
End Module
