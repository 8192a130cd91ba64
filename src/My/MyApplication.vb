' Runs once when the application starts, to set up the shared state the rest of the program reads.
' It first installs a continue/quit dialog for unhandled UI-thread exceptions, then picks the
' database file locations. Next it loads user preferences from the per-user settings store through
' GetSetting into module-level variables and reads the database versions, where the SOLVAVO lookup
' depends on a year setting read earlier. After the update checks, it captures the regional
' decimal symbol and tidies the recent-file list. A file named on the command line becomes
' current_fmdb if get_version accepts it, and the first-use and splash dialogs are then shown
' modally.
Imports System.IO

Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' Handles the Visual Basic application framework's Startup event, which is raised before
        ''' the startup form is created, so every global assigned here is set before any form loads.
        ''' </summary>
        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup

            ' Mono's Windows Forms ends the message loop (the windows vanish) on an exception in an event
            ' handler, where .NET shows its ThreadExceptionDialog to continue or quit: show that dialog.
            AddHandler System.Windows.Forms.Application.ThreadException, Sub(s, ev) If New ThreadExceptionDialog(ev.Exception).ShowDialog() = DialogResult.Abort Then System.Windows.Forms.Application.Exit()
            HQ_flag = 0
            HQ_install = 0
            ' The stored value is a string passed through CInt; a non-numeric entry in the
            ' settings store would throw here, as with the other CInt, CDbl and CBool conversions
            ' below.
            TeltaFen_Mode = CInt(GetSetting(System.Windows.Forms.Application.ProductName, "Settings", "TeltaFen_Mode", 0)) 'Default that TeltaFen is off

            'Default DB file locations
            current_userfile_version = 8

            If HQ_flag = 1 Then
                If HQ_install = 0 Then
                    'First use HQ version. Point to the program files version of database. This can be changed to appdata after install, so is basically for initialisation only
                    efadb = System.Windows.Forms.Application.StartupPath & "\dbases\SOLVAVO_db.mdb"
                    nuts3db = System.Windows.Forms.Application.StartupPath & "\dbases\NUTS3_data.mdb"
                    LAD_path = System.Windows.Forms.Application.StartupPath
                Else
                    efadb = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\SOLVAVO Calculator\dbases\SOLVAVO_db.mdb"
                    nuts3db = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\SOLVAVO Calculator\dbases\NUTS3_data.mdb"
                    If Not File.Exists(efadb) Then 'if its not there, then change defaults to last known installation
                        efadb = System.Windows.Forms.Application.StartupPath & "\dbases\SOLVAVO_db.mdb"
                        nuts3db = System.Windows.Forms.Application.StartupPath & "\dbases\NUTS3_data.mdb"
                        LAD_path = System.Windows.Forms.Application.StartupPath
                    Else

                        LAD_path = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\SOLVAVO Calculator"

                    End If
                End If
            Else
                ' The LocalApplicationData copy is preferred. Only SOLVAVO_db.mdb is tested, and
                ' NUTS3_data.mdb follows whichever folder that test picks.
                efadb = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\SOLVAVO Calculator\dbases\SOLVAVO_db.mdb"
                nuts3db = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\SOLVAVO Calculator\dbases\NUTS3_data.mdb"
                If Not File.Exists(efadb) Then 'if its not there, then change defaults to last known installation
                    efadb = System.Windows.Forms.Application.StartupPath & "\dbases\SOLVAVO_db.mdb"
                    nuts3db = System.Windows.Forms.Application.StartupPath & "\dbases\NUTS3_data.mdb"
                    ' In every branch LAD_path is the folder that contains the chosen dbases
                    ' folder, so it stays consistent with efadb and nuts3db.
                    LAD_path = System.Windows.Forms.Application.StartupPath
                Else

                    LAD_path = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\SOLVAVO Calculator"

                End If
            End If


            lastpath = GetSetting(System.Windows.Forms.Application.ProductName, "Settings", "lastpath", "")
            ' A remembered folder that no longer exists is reset to the empty string, so later
            ' code sees either an existing directory or "".
            If lastpath <> "" Then
                If Not Directory.Exists(lastpath) Then
                    lastpath = ""
                End If
            End If
            ' Both year settings fall back to 2015 when nothing is stored, while
            ' latest_SOLVAVO_year comes from get_latest_SOLVAVO_year rather than from the settings
            ' store.
            default_SOLVAVO_year = CInt(GetSetting(System.Windows.Forms.Application.ProductName, "Settings", "default_SOLVAVO_year", 2015))
            current_SOLVAVO_year_ADMIN = CInt(GetSetting(System.Windows.Forms.Application.ProductName, "Settings", "current_SOLVAVO_year_ADMIN", 2015))
            latest_SOLVAVO_year = CInt(get_latest_SOLVAVO_year())


            ' 0 is passed as the second argument for the impact and TeltaFen lookups, whereas the
            ' SOLVAVO lookup below passes default_SOLVAVO_year in that position.
            impactdb_version = get_database_version("Impact data", 0)
            QuESSAdb_version = get_database_version("TeltaFen data", 0)
            ' The SOLVAVO data version is looked up for default_SOLVAVO_year, so this must come after that
            ' setting is read.
            efadb_version = get_database_version("SOLVAVO data", default_SOLVAVO_year)
            NUTS3_version = get_nuts3_database_version("NUTS3 data")


            'Check if this is the first time we have run this version of the program
            Dim FirstUse, ShowSplash
            Dim softwareversion, currentsoftwareversion


            softwareversion = GetSetting(System.Windows.Forms.Application.ProductName, "Settings", "SoftwareVersion", "0")
            currentsoftwareversion = My.Application.Info.Version.ToString

            ' On a version change both flags are forced True and written back, so the first-use
            ' and splash dialogs appear after every upgrade.
            If softwareversion <> currentsoftwareversion Then
                FirstUse = True
                ShowSplash = True

                SaveSetting(System.Windows.Forms.Application.ProductName, "Settings", "ShowSplash", CStr(True))
                SaveSetting(System.Windows.Forms.Application.ProductName, "Settings", "FirstUse", CStr(True))
            Else
                ' FirstUse and ShowSplash are untyped, so here they hold the stored strings, and
                ' the later comparisons with True depend on late-bound conversion of "True" or
                ' "False".
                FirstUse = GetSetting(System.Windows.Forms.Application.ProductName, "Settings", "FirstUse", CStr(True))
                ShowSplash = GetSetting(System.Windows.Forms.Application.ProductName, "Settings", "ShowSplash", CStr(True))
            End If


            ShowNavKey = CBool(GetSetting(System.Windows.Forms.Application.ProductName, "Settings", "ShowNavKey", "True"))

            'palette weighting parameters
            ForageRangePoll = CDbl(GetSetting(System.Windows.Forms.Application.ProductName, "TeltaFenSettings", "ForageRangePoll", "1500"))
            ForageRangePCAerial = CDbl(GetSetting(System.Windows.Forms.Application.ProductName, "TeltaFenSettings", "ForageRangePCAerial", "500"))
            ForageRangePCGround = CDbl(GetSetting(System.Windows.Forms.Application.ProductName, "TeltaFenSettings", "ForageRangePCGround", "60"))

            default_TeltaFen_SE_Baseline = CDbl(GetSetting(System.Windows.Forms.Application.ProductName, "TeltaFenSettings", "TeltaFen_SE_Baseline", "1"))
            TeltaFen_CAP_pest_control = CBool(GetSetting(System.Windows.Forms.Application.ProductName, "TeltaFenSettings", "TeltaFen_CAP_pest_control", "True"))
            TeltaFen_Cropland_in_hab_div = CBool(GetSetting(System.Windows.Forms.Application.ProductName, "TeltaFenSettings", "TeltaFen_Cropland_in_hab_div", "False"))

            ' The diversity maxima come from helper functions instead of the settings store, and
            ' are read after the TeltaFen settings above.
            TeltaFen_diversity_max = get_TeltaFen_diversity_max()
            TeltaFen_feature_diversity_max = get_TeltaFen_feature_diversity_max()

            load_TeltaFen_factor_attributes()

            default_MSID = CInt(GetSetting(System.Windows.Forms.Application.ProductName, "Settings", "MemberState", "0"))

            default_FullSOLVAVOList = CInt(GetSetting(System.Windows.Forms.Application.ProductName, "Settings", "FullSOLVAVOList", "0"))
            default_BasicAdvanced = CInt(GetSetting(System.Windows.Forms.Application.ProductName, "Settings", "BasicAdvanced", "0"))
            default_WorstBestCase = CInt(GetSetting(System.Windows.Forms.Application.ProductName, "Settings", "WorstBestCase", "0"))
            UseMostRecentSOLVAVORules_Prompt = CBool(GetSetting(System.Windows.Forms.Application.ProductName, "Settings", "UseMostRecentSOLVAVORules_Prompt", "True"))

            default_Aggregate = CInt(GetSetting(System.Windows.Forms.Application.ProductName, "Settings", "Aggregate", "0"))
            show_all_WF_parameters = CBool(GetSetting(System.Windows.Forms.Application.ProductName, "Settings", "show_all_WF_parameters", "True"))
            DataExpDisplay = CBool(GetSetting(System.Windows.Forms.Application.ProductName, "Settings", "DataExpDisplay", "True"))
            DataExpFullImp = CBool(GetSetting(System.Windows.Forms.Application.ProductName, "Settings", "DataExpFullImp", "True"))

            IconSize = CInt(GetSetting(System.Windows.Forms.Application.ProductName, "Settings", "IconSize", "48"))
            IconDetail = CInt(GetSetting(System.Windows.Forms.Application.ProductName, "Settings", "IconDetail", "0"))
            ToolStripSize = CInt(GetSetting(System.Windows.Forms.Application.ProductName, "Settings", "ToolStripSize", "32"))

            AutoSave = CBool(GetSetting(System.Windows.Forms.Application.ProductName, "Settings", "AutoSave", "False"))
            ImpactLIDGrid_SortFlag = CInt(GetSetting(System.Windows.Forms.Application.ProductName, "Settings", "ImpactLIDGrid_SortFlag", "0"))
            LTOP_criteria = CBool(GetSetting(System.Windows.Forms.Application.ProductName, "Settings", "LTOP_criteria", "False"))
            FDI_criteria = CBool(GetSetting(System.Windows.Forms.Application.ProductName, "Settings", "FDI_criteria", "False"))
            current_ranking_ID = CInt(GetSetting(System.Windows.Forms.Application.ProductName, "Settings", "current_ranking_ID", "0"))

            current_file_display_mode = CInt(GetSetting(System.Windows.Forms.Application.ProductName, "Settings", "current_file_display_mode", "1"))

            RecentFilesFullPath = CBool(GetSetting(System.Windows.Forms.Application.ProductName, "Settings", "RecentFilesFullPath", "True"))
            ' The session member state starts as the saved default and is held in a separate
            ' variable, so changing current_MSID later leaves default_MSID as loaded.
            current_MSID = default_MSID
            dev_version = "Beta"

            'Check for updates of this file
            efasoft_updates = -1
            ' Each update field starts at -1, so any check that the gate below skips leaves its
            ' field at -1.
            efadb_updates = -1
            impactdb_updates = -1
            QuESSAdb_updates = -1
            NUTS3_updates = -1

            ' The result of check 1 gates the rest. A result of -1 or 1 skips checks 2 to 5, while
            ' any other value, for example 0, runs all four. Their individual results overwrite
            ' check_update and are not examined.
            Dim check_update As Object = check_for_updates(1)
            If check_update <> -1 Then
                If check_update <> 1 Then
                    check_update = check_for_updates(2)
                    check_update = check_for_updates(3)
                    check_update = check_for_updates(4)
                    check_update = check_for_updates(5)
                End If
            End If

            'Store the decimal symbol to use based on current regional settings.

            Dim decimal_sym As String
            ' The separator comes from the current culture, e.g. "," under a German locale and "."
            ' under an English one, and Asc keeps the code of its first character, 44 or 46.
            decimal_sym = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator

            Module1.decimal_sym = decimal_sym
            decimal_sym_ascii = Asc(Module1.decimal_sym) 'allowing for the entry of decimal numbers with decimal symbols

            ' The list is loaded before it is purged, so purge_recent_files has entries to test
            ' for existence.
            load_recent_files() 'load recent files
            purge_recent_files() 'check for recent files that no longer exist and delete from recent file list

            'Check if a file is being opened from the command line
            Dim fm_to_open As Object = ""
            ' Command() returns the whole raw argument string. Trimming spaces and then double
            ' quotes turns "my file.x" (with its quotes) into my file.x. Several arguments would
            ' stay joined into one string.
            fm_to_open = Command().Trim().Trim(Chr(34))
            If fm_to_open <> "" Then
                Dim version = get_version(fm_to_open)
                ' When get_version returns -1, current_fmdb is left as it was and only the message
                ' is shown.
                If version = -1 Then
                    MsgBox("Cannot open this file. This is either an invalid file or an old file type that is no longer supported", MsgBoxStyle.Critical, "Open file")
                Else
                    current_fmdb = fm_to_open
                End If

            End If

            ' ShowDialog blocks, so the first-use form is closed before the splash opens, and both
            ' are done before Startup returns.
            If FirstUse = True Then
                Dim FirstInstall As New frmFirstUse
                FirstInstall.ShowDialog()
            End If

            If ShowSplash = True Then
                Dim f As New frmSplash
                ' Timer1 is enabled before ShowDialog because the modal call does not return until
                ' the splash closes.
                f.Timer1.Enabled = True
                f.ShowDialog()
            End If


        End Sub

    End Class

End Namespace
