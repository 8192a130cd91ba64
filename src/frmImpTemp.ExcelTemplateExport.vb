' Builds Excel parameterisation templates from the options grid. It reads the Setting value of
' each known Option row into local variables. It then fills the NUTS3, feature, data item and
' parameter list boxes, works out how many farms to write and whether a farm-name column is
' needed, and picks the output location. Finally it drives Excel through COM, writing one block of
' rows per farm: three farm-data rows, then data-item and parameter rows for each feature. Output
' goes either to one combined workbook or to one workbook per farm. The row counter nq_line and
' the column offset nq_header are shared by every write, so the order of writes inside the farm
' loop sets the sheet layout.
Imports System
Imports System.IO
Imports System.Data.OleDb
Imports System.Data
Imports System.Data.DataTable
Imports Microsoft.Office.Interop
Imports System.Windows.Forms


Imports System.Data.SqlClient

Partial Public Class frmImpTemp
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every setting is held as a late-bound Object and compared with literal strings. If an option
    ''' row is absent, its variable stays Nothing, and comparisons such as = "Yes" are then False,
    ''' so control takes the Else branch.
    ''' </summary>
    Sub export_excel_template()

        ' A hidden grid means no options file is open, so there are no settings to read and
        ' nothing is exported.
        If DGV_Options.Visible = False Then
            MsgBox("Please open or create a new file to store parameterisation options", MsgBoxStyle.Critical, "Cannot proceed")
            Exit Sub
        End If

        ' A missing Excel install only produces a warning. If the user continues, the export still
        ' relies on CreateObject("Excel.Application") further down.
        Dim excel_installed = isInstalled(MSApplications.EXCEL)
        If excel_installed = False Then
            Dim result1 = MsgBox("MS Excel does not appear to be installed. This may result in error or you may not be able to open the file after export. Do you want to proceed?", MsgBoxStyle.Question + vbYesNoCancel, "Export to MS Excel")
            ' The MsgBox return values 2 and 7 are Cancel and No, so only Yes lets the export
            ' continue.
            If result1 = 2 Or result1 = 7 Then Exit Sub
        End If

        ' Each variable receives the Setting cell of the grid row whose Option text matches. If no
        ' row matches, the variable stays Nothing.
        Dim class_setting_files_sort As Object = Nothing
        Dim class_skip_NA As Object = Nothing
        Dim class_vers As Object = Nothing
        Dim class_impacts_sort As Object = Nothing
        Dim class_setting_files_imp As Object = Nothing
        Dim class_error_check_files As Object = Nothing
        Dim class_setting_MS As Object = Nothing
        Dim class_setting_NFarms As Object = Nothing
        Dim class_setting_optionFarmsize As Object = Nothing
        Dim class_setting_optionFarmsize_CUSTOM As Object = Nothing
        Dim class_setting_optionarea As Object = Nothing
        Dim class_setting_optionarea_CUSTOM As Object = Nothing
        Dim class_setting_optionfeaturesize As Object = Nothing
        Dim class_setting_optionfeaturesize_CUSTOM As Object = Nothing
        Dim class_setting_outputfolder As Object = Nothing

        ' q starts at -1 so the first pass reads row 0. The loop exits after it has read row
        ' Rows.Count - 1. If an option appears twice, the later row overwrites the earlier value.
        Dim q As Object = -1
        Do

            q = q + 1

            If DGV_Options.Rows(q).Cells("Option").Value = "Use NUTS3 regions" Then
                class_setting_files_sort = DGV_Options.Rows(q).Cells("Setting").Value
            End If

            If DGV_Options.Rows(q).Cells("Option").Value = "Exclude NUTS3 regions with zero arable area" Then
                class_skip_NA = DGV_Options.Rows(q).Cells("Setting").Value
            End If

            If DGV_Options.Rows(q).Cells("Option").Value = "Features" Then
                class_vers = DGV_Options.Rows(q).Cells("Setting").Value
            End If


            If DGV_Options.Rows(q).Cells("Option").Value = "Data items" Then
                class_impacts_sort = DGV_Options.Rows(q).Cells("Setting").Value
            End If

            If DGV_Options.Rows(q).Cells("Option").Value = "Parameters" Then
                class_setting_files_imp = DGV_Options.Rows(q).Cells("Setting").Value
            End If

            If DGV_Options.Rows(q).Cells("Option").Value = "Single file" Then
                class_error_check_files = DGV_Options.Rows(q).Cells("Setting").Value
            End If

            If DGV_Options.Rows(q).Cells("Option").Value = "Output folder" Then
                class_setting_outputfolder = DGV_Options.Rows(q).Cells("Setting").Value
            End If

            If DGV_Options.Rows(q).Cells("Option").Value = "Member State" Then
                ' The choice "All" is stored as member state 0, which later code treats as every
                ' member state. Any other name is turned into an ID by get_MSID_from_name.
                If DGV_Options.Rows(q).Cells("Setting").Value = "All" Then
                    class_setting_MS = 0
                Else
                    class_setting_MS = get_MSID_from_name(DGV_Options.Rows(q).Cells("Setting").Value)
                End If
            End If

            If DGV_Options.Rows(q).Cells("Option").Value = "Number of farms" Then
                class_setting_NFarms = DGV_Options.Rows(q).Cells("Setting").Value
            End If

            If DGV_Options.Rows(q).Cells("Option").Value = "Farm size option" Then
                class_setting_optionFarmsize = DGV_Options.Rows(q).Cells("Setting").Value
            End If

            If DGV_Options.Rows(q).Cells("Option").Value = "Farm size" Then
                class_setting_optionFarmsize_CUSTOM = DGV_Options.Rows(q).Cells("Setting").Value
            End If

            If DGV_Options.Rows(q).Cells("Option").Value = "Arable area option" Then
                class_setting_optionarea = DGV_Options.Rows(q).Cells("Setting").Value
            End If

            If DGV_Options.Rows(q).Cells("Option").Value = "Arable area" Then
                class_setting_optionarea_CUSTOM = DGV_Options.Rows(q).Cells("Setting").Value
            End If

            If DGV_Options.Rows(q).Cells("Option").Value = "Feature size option" Then
                class_setting_optionfeaturesize = DGV_Options.Rows(q).Cells("Setting").Value
            End If

            If DGV_Options.Rows(q).Cells("Option").Value = "Feature size" Then
                class_setting_optionfeaturesize_CUSTOM = DGV_Options.Rows(q).Cells("Setting").Value
            End If


            If q = DGV_Options.Rows.Count - 1 Then Exit Do
        Loop

        ' The long-run warning appears only when farms are built per NUTS3 region and all member
        ' states are selected.
        If class_setting_files_sort = "Yes" Then
            If class_setting_MS = 0 Then
                Dim result2 = MsgBox("You have selected to create farms for all NUTS3 regions in Europe." & vbCrLf & vbCrLf &
                                    "These will take relatively long time to create (~15-20 mins)" & vbCrLf & vbCrLf &
                                       "Do you want to proceed?", MsgBoxStyle.Question + vbYesNoCancel, "File creation")
                If result2 = 2 Or result2 = 7 Then Exit Sub
            End If
        End If

        ' NUTS3List is filled for the chosen member state (0 for all of them). In NUTS3 mode its
        ' items are the farms the main loop walks through.
        nuts3_list_listbox(NUTS3List, class_setting_MS)

        ' "All" loads the whole feature list. Otherwise selected_list copies only the chosen
        ' features. An empty selection stops the export, because every farm is written feature by
        ' feature.
        If class_vers = "All" Then
            feature_list_listbox(FeatureList)
        Else
            selected_list("Features", FeatureList)
            If FeatureList.Items.Count = 0 Then
                MsgBox("You have not selected any features. Please select some features to include or select 'All' for the feature list setting", vbCritical, "Cannot proceed")
                ' Finds the Features row and makes it the current cell, so the user is taken
                ' straight to the setting that must change.
                Dim w As Object = -1
                Do
                    w = w + 1
                    If DGV_Options.Rows(w).Cells("Option").Value = "Features" Then
                        DGV_Options.CurrentCell = DGV_Options.Rows(w).Cells(0)
                        Exit Do
                    End If
                    If w = DGV_Options.Rows.Count - 1 Then Exit Do
                Loop
                Exit Sub
            End If
        End If


        ' Data items and parameters follow the same All-or-selected pattern. They have no
        ' empty-selection check at this point.
        If class_impacts_sort = "All" Then
            data_items_list_listbox(DataList)
        Else
            selected_list("Data items", DataList)
        End If


        If class_setting_files_imp = "All" Then
            parameter_list(ParameterList, "")
        Else
            selected_list("Parameters", ParameterList)
        End If

        ' nq_header is both a flag and a column offset. When it is 1, column A holds the farm name
        ' and the feature, item name and value move to B, C and D. n is the number of farms: the
        ' NUTS3 item count in region mode, or the Number of farms setting otherwise.
        Dim nq_header As Object = 0
        Dim n As Object
        If class_setting_files_sort = "Yes" Then
            n = NUTS3List.Items.Count
            nq_header = 1
        Else
            ' For example, a setting of "3" gives n = 3 and a farm column, while "1" gives n = 1
            ' and no farm column, because a lone farm needs no label.
            n = CInt(class_setting_NFarms)
            If n > 1 Then
                nq_header = 1
            Else
                nq_header = 0
            End If
        End If

        Dim FH3 As Object = ""
        ' With Single file set to "Yes", every farm is written into one workbook, and its path
        ' comes from a save dialog.
        If class_error_check_files = "Yes" Then

            Dim D As New SaveFileDialog()
            D.Filter = "Excel Workbook" & "|*.xlsx"
            D.Title = "Save Excel Workbook"
            ' The dialog opens in the Output folder setting if there is one, otherwise in the
            ' remembered lastpath, otherwise on the Desktop.
            If IsNothing(class_setting_outputfolder) Then
                If lastpath = "" Then
                    D.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                Else
                    D.InitialDirectory = lastpath
                End If
            Else
                D.InitialDirectory = class_setting_outputfolder
            End If

            D.FileName = ""
            If D.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
            If D.FileName <> "" Then
                FH3 = D.FileName
            Else
                Exit Sub
            End If
            ' The chosen folder is stored with SaveSetting, so the next export starts its dialog
            ' there.
            lastpath = System.IO.Path.GetDirectoryName(FH3)
            SaveSetting(Application.ProductName, "Settings", "lastpath", lastpath)

        Else
            ' In one-file-per-farm mode each workbook holds a single farm, so the farm column is
            ' dropped whatever the farm count.
            nq_header = 0

            ' If the configured folder is missing, the user is asked to pick another one. The
            ' choice is saved to the registry, written back into the grid and marked in saveflag.
            ' Cancelling the picker ends the export.
            If System.IO.Directory.Exists(class_setting_outputfolder) Then
                in_Folder = class_setting_outputfolder
            Else
                MsgBox("Folder selected does not exist, please select another folder", MsgBoxStyle.Critical, "Folder does not exist")
                Dim dialog As New FolderBrowserDialog()
                dialog.Description = "Folder for files:"
                dialog.SelectedPath = GetSetting(Application.ProductName, "Settings", "in_Folder", System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
                If Windows.Forms.DialogResult.OK = dialog.ShowDialog() Then
                    in_Folder = dialog.SelectedPath
                    lastpath = in_Folder
                    SaveSetting(Application.ProductName, "Settings", "lastpath", lastpath)
                    SaveSetting(Application.ProductName, "Settings", "in_Folder", in_Folder)
                    ' Every row whose Option is "Output folder" receives the newly chosen path.
                    Dim w As Object = -1
                    Do
                        w = w + 1
                        If DGV_Options.Rows(w).Cells("Option").Value = "Output folder" Then
                            DGV_Options.Rows(w).Cells("Setting").Value = in_Folder
                        End If
                        If w = DGV_Options.Rows.Count - 1 Then Exit Do
                    Loop
                    saveflag = 1
                Else
                    Exit Sub
                End If
            End If
        End If

        Dim excelapp As Excel.Application = Nothing
        Dim exceldoc As Excel.Workbook = Nothing
        Dim excelsheet As Excel.Worksheet = Nothing
        ' All sheets are written through this one late-bound Excel instance, which is quit only
        ' after the farm loop has finished.
        excelapp = CreateObject("Excel.Application")
        ' In single-file mode the workbook and header are created once here and reused for every
        ' farm. In per-farm mode the same header code runs inside the loop instead.
        If class_error_check_files = "Yes" Then
            exceldoc = excelapp.Workbooks.Add
            excelsheet = exceldoc.Worksheets(1)
            If nq_header = 1 Then
                excelsheet.Cells(1, 1) = "Farm name"
                excelsheet.Cells(1, 2) = "Feature name"
                excelsheet.Cells(1, 3) = "Parameter name"
                excelsheet.Cells(1, 4) = "Data"
            Else
                excelsheet.Cells(1, 1) = "Feature name"
                excelsheet.Cells(1, 2) = "Parameter name"
                excelsheet.Cells(1, 3) = "Data"
                nq_header = 0
            End If
            ' Bolds the header across column 3 + nq_header. That is A1:D1 with the farm column and
            ' A1:C1 without it.
            excelsheet.Range(excelsheet.Cells(1, 1), excelsheet.Cells(1, 3 + nq_header)).Select()
            excelapp.Selection.Font.Bold = True
        End If

        ' The progress maximum is farms × features, and the bar advances once per feature per
        ' farm. Farms that are skipped never advance it. For example, 10 farms with 4 features
        ' gives a maximum of 40.
        Dim ftotal = n * FeatureList.Items.Count
        Cursor.Current = Cursors.WaitCursor
        ToolStripStatusLabel2.Visible = True
        ToolStripProgressBar1.Visible = True
        ToolStripStatusLabel2.Text = "Creating files..."
        ToolStripProgressBar1.Value = 0
        ToolStripProgressBar1.Maximum = ftotal

        ' nq_line counts data rows written, and the sheet row is nq_line + 1 because row 1 holds
        ' the header. In single-file mode it keeps growing across farms. In per-farm mode it is
        ' reset for each new workbook.
        Dim nq_line As Object = 0
        Dim MSID As Object = 100
        Dim fc As Object = 0
        Dim r As Object = 0
        Dim I_nuts3 As Object
        Dim Farmsize As Object
        Dim Area As Object
        Dim I_label As Object
        Dim CCid As Object
        ' r is a 1-based farm index. The exit test at the bottom ends the loop when r reaches n.
        Do
            r = r + 1
            Dim nuts3 As Object = Nothing
            If class_setting_files_sort = "Yes" Then
                ' The item's s field is parsed into nuts3, and its ToString text is the region
                ' code used for data lookups and as the farm label.
                nuts3 = CInt(CType(NUTS3List.Items(r - 1), ItemData).s)
                I_nuts3 = NUTS3List.Items(r - 1).ToString
                ' Farm size and arable area come either from NUTS3 area data (columns 1 and 2) or
                ' from the custom settings. Negative results are clamped to 0.
                If class_setting_optionFarmsize = "NUTS3 area" Then
                    Farmsize = get_NUTS3_area_data(I_nuts3, 1)
                Else
                    Farmsize = CDbl(class_setting_optionFarmsize_CUSTOM)
                End If
                If Farmsize < 0 Then
                    Farmsize = 0
                End If
                If class_setting_optionarea = "NUTS3 arable area" Then
                    Area = get_NUTS3_area_data(I_nuts3, 2)
                Else
                    Area = CDbl(class_setting_optionarea_CUSTOM)
                End If
                If Area < 0 Then
                    Area = 0
                End If
                ' A zero farm size always skips the region. A zero arable area skips it only when
                ' "Exclude NUTS3 regions with zero arable area" is "Yes". A skipped region writes
                ' no rows and saves no workbook.
                If Farmsize = 0 Then GoTo skiptostartdelete
                If class_skip_NA = "Yes" Then
                    If Area = 0 Then GoTo skiptostartdelete
                End If
                I_label = I_nuts3
                If class_setting_MS = 0 Then
                    ' The first two characters of the NUTS3 code are used as a country prefix.
                    ' "UK" and "BE" regions are looked up one by one with get_MS_from_NUTS3, while
                    ' other prefixes are mapped by code.
                    Dim CCof_check = I_nuts3.substring(0, 2)
                    If CCof_check = "UK" Or CCof_check = "BE" Then
                        CCid = get_MS_from_NUTS3(I_nuts3)
                    Else
                        CCid = get_MS_name_from_code(CCof_check)
                    End If
                Else
                    CCid = get_MS_name(class_setting_MS, 1)
                End If
            Else
                ' Custom farms are labelled "Farm 1", "Farm 2" and so on. Their sizes come from
                ' the custom settings without clamping or skip checks. Their country comes from
                ' default_MSID when all member states are selected.
                I_label = "Farm " & r
                Farmsize = CDbl(class_setting_optionFarmsize_CUSTOM)
                Area = CDbl(class_setting_optionarea_CUSTOM)
                If class_setting_MS = 0 Then
                    CCid = get_MS_name(default_MSID, 1)
                Else
                    CCid = get_MS_name(class_setting_MS, 1)
                End If
            End If

            ' In per-farm mode a new workbook is opened for each farm and saved later as
            ' in_Folder\label.xlsx, for example "Farm 2.xlsx".
            If class_error_check_files = "No" Then

                nq_line = 0

                FH3 = in_Folder & "\" & I_label & ".xlsx"

                exceldoc = excelapp.Workbooks.Add
                excelsheet = exceldoc.Worksheets(1)
                If nq_header = 1 Then
                    excelsheet.Cells(1, 1) = "Farm name"
                    excelsheet.Cells(1, 2) = "Feature name"
                    excelsheet.Cells(1, 3) = "Parameter name"
                    excelsheet.Cells(1, 4) = "Data"
                Else
                    excelsheet.Cells(1, 1) = "Feature name"
                    excelsheet.Cells(1, 2) = "Parameter name"
                    excelsheet.Cells(1, 3) = "Data"
                    nq_header = 0
                End If
                excelsheet.Range(excelsheet.Cells(1, 1), excelsheet.Cells(1, 3 + nq_header)).Select()
                excelapp.Selection.Font.Bold = True
            End If

            ' Writes three fixed rows: farm area, arable area and country, all under the feature
            ' "0 Farm Data". The leading apostrophe makes Excel store the label as text. For
            ' example, the first farm with a farm column lands in row 2, with the label in A and
            ' the farm size in D.
            nq_line = nq_line + 1

            If nq_header = 1 Then excelsheet.Cells(nq_line + 1, 1) = "'" & I_label
            excelsheet.Cells(nq_line + 1, 1 + nq_header) = "0 Farm Data"
            excelsheet.Cells(nq_line + 1, 2 + nq_header) = "Farm area"
            excelsheet.Cells(nq_line + 1, 3 + nq_header) = Farmsize

            nq_line = nq_line + 1

            If nq_header = 1 Then excelsheet.Cells(nq_line + 1, 1) = "'" & I_label
            excelsheet.Cells(nq_line + 1, 1 + nq_header) = "0 Farm Data"
            excelsheet.Cells(nq_line + 1, 2 + nq_header) = "Arable area"
            excelsheet.Cells(nq_line + 1, 3 + nq_header) = Area

            nq_line = nq_line + 1

            If nq_header = 1 Then excelsheet.Cells(nq_line + 1, 1) = "'" & I_label
            excelsheet.Cells(nq_line + 1, 1 + nq_header) = "0 Farm Data"
            excelsheet.Cells(nq_line + 1, 2 + nq_header) = "Country"
            excelsheet.Cells(nq_line + 1, 3 + nq_header) = CCid

            'LOOP THROUGH FEATURES
            Dim p As Object = -1
            ' Each feature moves the progress bar by one, and Application.DoEvents lets the form
            ' repaint during the long COM writes.
            Do
                p = p + 1

                ToolStripProgressBar1.Value = ToolStripProgressBar1.Value + 1
                Application.DoEvents()

                Dim F_label = FeatureList.Items(p).ToString

                Dim k As Object = -1
                Do
                    k = k + 1

                    ' The "Name" item gets no row. Every other data item gets one row per feature,
                    ' with the item name in the name column and a value chosen below.
                    If DataList.Items(k).ToString = "Name" Then GoTo skipData

                    nq_line = nq_line + 1

                    If nq_header = 1 Then excelsheet.Cells(nq_line + 1, 1) = "'" & I_label
                    excelsheet.Cells(nq_line + 1, 1 + nq_header) = F_label
                    excelsheet.Cells(nq_line + 1, 2 + nq_header) = DataList.Items(k).ToString

                    If DataList.Items(k).ToString = "Feature" Then
                        excelsheet.Cells(nq_line + 1, 3 + nq_header) = F_label
                        GoTo skipData
                    End If

                    ' The feature size is converted to m² by multiplying by 10000. With the 5%
                    ' option and an arable area of 20, the value is 20 × 10000 × 0.05 = 10000.
                    ' Otherwise it is the custom feature size × 10000.
                    If DataList.Items(k).ToString = "Area (m²)" Then
                        If class_setting_optionfeaturesize = "5% of arable area" Then
                            excelsheet.Cells(nq_line + 1, 3 + nq_header) = Area * 10000 * 0.05
                        Else
                            excelsheet.Cells(nq_line + 1, 3 + nq_header) = class_setting_optionfeaturesize_CUSTOM * 10000
                        End If
                        GoTo skipData
                    End If

                    ' Rainfall erosivity is filled only for NUTS3 farms, using the regional mean
                    ' rounded to a whole number; for example, 812.6 becomes 813. A Nothing result,
                    ' and every custom farm, gets a blank cell.
                    If DataList.Items(k).ToString = "Rainfall erosivity" Then
                        If class_setting_files_sort = "Yes" Then
                            Dim rer As Object = get_NUTS3_data_efadb(I_label, "Rainfall erosivity", "mean")
                            If IsNothing(rer) = False Then
                                excelsheet.Cells(nq_line + 1, 3 + nq_header) = Math.Round(rer, 0)
                            ElseIf rer = 0 Then
                                excelsheet.Cells(nq_line + 1, 3 + nq_header) = ""
                            Else
                                excelsheet.Cells(nq_line + 1, 3 + nq_header) = ""
                            End If
                        Else
                            excelsheet.Cells(nq_line + 1, 3 + nq_header) = ""
                        End If
                        GoTo skipData
                    End If

                    ' Any other data item is written with an empty value, left for the user to
                    ' fill in.
                    excelsheet.Cells(nq_line + 1, 3 + nq_header) = ""

                    GoTo skipData

skipData:
                Loop Until k = DataList.Items.Count - 1

                ' With no parameters the parameter loop is skipped entirely, because it would
                ' otherwise index item 0 of an empty list.
                If ParameterList.Items.Count = 0 Then GoTo endparameters

                Dim v As Object = -1
                Do
                    v = v + 1

                    nq_line = nq_line + 1

                    If nq_header = 1 Then excelsheet.Cells(nq_line + 1, 1) = "'" & I_label
                    excelsheet.Cells(nq_line + 1, 1 + nq_header) = F_label
                    excelsheet.Cells(nq_line + 1, 2 + nq_header) = ParameterList.Items(v).ToString

                    ' Parameter values are looked up only for NUTS3 farms. Each recognised name
                    ' fetches regional geodata with get_NUTS3_data_efadb and converts it with
                    ' convert_geodata_to_parameter, using fixed arguments per parameter.
                    ' Unrecognised names, and every parameter for custom farms, get a blank value.
                    If class_setting_files_sort = "Yes" Then

                        If ParameterList.Items(v).ToString = "Soil texture" Then
                            Dim st As Object = get_NUTS3_data_efadb(I_label, "Soil texture", "Soil texture")
                            Dim st_out As Object = convert_geodata_to_parameter(10, "Soil texture", 1, st, 1)
                            excelsheet.Cells(nq_line + 1, 3 + nq_header) = st_out
                            GoTo skipparameter
                        End If

                        If ParameterList.Items(v).ToString = "Field size" Then
                            Dim stt As Object = get_NUTS3_data_efadb(I_label, "Average field size", "Average field size")
                            Dim stt_out As Object = convert_geodata_to_parameter(5, "Field size", 2, stt, 46)
                            excelsheet.Cells(nq_line + 1, 3 + nq_header) = stt_out
                            GoTo skipparameter
                        End If

                        If ParameterList.Items(v).ToString = "Gradient (band)" Then
                            Dim st As Object = get_NUTS3_data_efadb(I_label, "Gradient", "majority")
                            Dim st_out As Object = convert_geodata_to_parameter(8, "Gradient", 1, st, 34)
                            excelsheet.Cells(nq_line + 1, 3 + nq_header) = st_out
                            GoTo skipparameter
                        End If

                        If ParameterList.Items(v).ToString = "Regional water stress" Then
                            Dim st As Object = get_NUTS3_data_efadb(I_label, "Water stress", "Water stress")
                            Dim st_out As Object = convert_geodata_to_parameter(11, "Water stress", 2, st, 137)
                            excelsheet.Cells(nq_line + 1, 3 + nq_header) = st_out
                            GoTo skipparameter
                        End If

                        If ParameterList.Items(v).ToString = "Annual rainfall" Then
                            Dim st As Object = get_NUTS3_data_efadb(I_label, "Mean annual rainfall", "Mean annual rainfall")
                            Dim st_out As Object = convert_geodata_to_parameter(2, "Mean annual rainfall", 2, st, 5)
                            excelsheet.Cells(nq_line + 1, 3 + nq_header) = st_out
                            GoTo skipparameter
                        End If

                        ' This reads the same rainfall geodata as "Annual rainfall" but passes a
                        ' different final argument to the conversion.
                        If ParameterList.Items(v).ToString = "Mean annual precipitation" Then
                            Dim st As Object = get_NUTS3_data_efadb(I_label, "Mean annual rainfall", "Mean annual rainfall")
                            Dim st_out As Object = convert_geodata_to_parameter(2, "Mean annual rainfall", 2, st, 7)
                            excelsheet.Cells(nq_line + 1, 3 + nq_header) = st_out
                            GoTo skipparameter
                        End If

                        If ParameterList.Items(v).ToString = "Mean annual temperature" Then
                            Dim st As Object = get_NUTS3_data_efadb(I_label, "Mean annual temperature", "Mean annual temp")
                            Dim st_out As Object = convert_geodata_to_parameter(3, "Mean annual temperature", 2, st, 88)
                            excelsheet.Cells(nq_line + 1, 3 + nq_header) = st_out
                            GoTo skipparameter
                        End If

                        If ParameterList.Items(v).ToString = "Ecological zone" Then
                            Dim st As Object = get_NUTS3_data_efadb(I_label, "Ecological zone", "Ecological zone")
                            Dim st_out As Object = convert_geodata_to_parameter(1, "Ecological zone", 1, st, 24)
                            excelsheet.Cells(nq_line + 1, 3 + nq_header) = st_out
                            GoTo skipparameter
                        End If

                        If ParameterList.Items(v).ToString = "Buffering capacity of soils & rocks" Then
                            Dim st As Object = get_NUTS3_data_efadb(I_label, "Anion filtering", "Anion_mean")
                            Dim st_out As Object = convert_geodata_to_parameter(4, "Buffering capacity of soils & rocks", 2, st, 20)
                            excelsheet.Cells(nq_line + 1, 3 + nq_header) = st_out
                            GoTo skipparameter
                        End If

                        If ParameterList.Items(v).ToString = "Hydraulic conductivity of the soil" Then
                            Dim st As Object = get_NUTS3_data_efadb(I_label, "Soil hydraulic conductivity", "Soil hydraulic conductivity log value")
                            Dim st_out As Object = convert_geodata_to_parameter(9, "Soil hydraulic conductivity", 2, st, 115)
                            excelsheet.Cells(nq_line + 1, 3 + nq_header) = st_out
                            GoTo skipparameter
                        End If

                        If ParameterList.Items(v).ToString = "Risk of acid deposition" Then
                            Dim st As Object = get_NUTS3_data_efadb(I_label, "Deposition", "acid_mean")
                            Dim st_out As Object = convert_geodata_to_parameter(6, "Acid deposition", 2, st, 19)
                            excelsheet.Cells(nq_line + 1, 3 + nq_header) = st_out
                            GoTo skipparameter
                        End If

                        If ParameterList.Items(v).ToString = "Risk of N deposition" Then
                            Dim st As Object = get_NUTS3_data_efadb(I_label, "Deposition", "nut_mean")
                            Dim st_out As Object = convert_geodata_to_parameter(7, "Nitrogen deposition", 2, st, 21)
                            excelsheet.Cells(nq_line + 1, 3 + nq_header) = st_out
                            GoTo skipparameter
                        End If

                        ' A parameter name that matches none of the branches above is written with
                        ' an empty value.
                        excelsheet.Cells(nq_line + 1, 3 + nq_header) = ""

                    Else

                        excelsheet.Cells(nq_line + 1, 3 + nq_header) = ""

                    End If

skipparameter:
                Loop Until v = ParameterList.Items.Count - 1

endparameters:
            Loop Until p = FeatureList.Items.Count - 1

            ' Formats and saves each per-farm workbook. nq_header is always 0 in this mode, so the
            ' sort uses columns A and B over A1:C(nq_line+1).
            If class_error_check_files = "No" Then
                If nq_header = 1 Then
                    excelsheet.Columns("A:D").Select()
                Else
                    excelsheet.Columns("A:C").Select()
                End If
                excelapp.Selection.EntireColumn.AutoFit()
                excelapp.Selection.VerticalAlignment = Excel.XlVAlign.xlVAlignTop
                excelapp.Selection.HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft

                excelapp.ActiveSheet.Sort.SortFields.Clear

                ' The sort keys start at row 2, while SetRange starts at row 1 with Header set to
                ' xlYes, so the header row stays on top. With nq_line = 40, the keys are A2:A41
                ' and the range is A1:C41.
                excelapp.ActiveSheet.Sort.SortFields.Add(Key:=excelapp.Range("A2:A" & nq_line + 1), SortOn:=Excel.XlSortOn.xlSortOnValues, Order:= _
                Excel.XlSortOrder.xlAscending, DataOption:=Excel.XlSortDataOption.xlSortNormal)

                excelapp.ActiveSheet.Sort.SortFields.Add(Key:=excelapp.Range("B2:B" & nq_line + 1), SortOn:=Excel.XlSortOn.xlSortOnValues, Order:= _
                Excel.XlSortOrder.xlAscending, DataOption:=Excel.XlSortDataOption.xlSortNormal)

                If nq_header = 1 Then excelapp.ActiveSheet.Sort.SortFields.Add(Key:=excelapp.Range("C2:C" & nq_line + 1), SortOn:=Excel.XlSortOn.xlSortOnValues, Order:= _
                    Excel.XlSortOrder.xlAscending, DataOption:=Excel.XlSortDataOption.xlSortNormal)

                If nq_header = 1 Then
                    excelapp.ActiveSheet.Sort.SetRange(excelapp.Range("A1:D" & nq_line + 1))
                Else
                    excelapp.ActiveSheet.Sort.SetRange(excelapp.Range("A1:C" & nq_line + 1))
                End If

                excelapp.ActiveSheet.Sort.Header = Excel.XlYesNoGuess.xlYes
                excelapp.ActiveSheet.Sort.MatchCase = False
                excelapp.ActiveSheet.Sort.Orientation = Excel.XlSortOrientation.xlSortColumns
                excelapp.ActiveSheet.Sort.SortMethod = Excel.XlSortMethod.xlPinYin
                excelapp.ActiveSheet.Sort.Apply

                ' The active cell is remembered, A2 is selected and panes are frozen so that row 1
                ' stays fixed while scrolling. The view then scrolls back to the remembered row.
                Dim oRng As Object
                oRng = excelapp.ActiveCell
                excelapp.Range("A2").Select()
                Dim oWin As Excel.Window = excelapp.ActiveWindow
                oWin.FreezePanes = False
                oWin.ScrollRow = 1
                oWin.ScrollColumn = 1
                oWin.FreezePanes = True 'Freeze the Top row, but not the selected A column
                oWin.ScrollRow = oRng.Row
                oWin = Nothing

                ' With alerts off, SaveAs overwrites an existing file of the same name without
                ' asking.
                excelapp.DisplayAlerts = False
                excelsheet.SaveAs(FH3)
                exceldoc.Close()

                ' The references are cleared so the next farm gets a fresh workbook. In this mode
                ' both variables are Nothing when the final release calls run.
                excelsheet = Nothing
                exceldoc = Nothing

            End If

' Farms skipped for zero size or area jump here, so they still count towards the r = n exit test.
skiptostartdelete:

            If r = n Then Exit Do

        Loop

        ' In single-file mode, formatting, sorting and saving happen once after all farms. nq_line
        ' now spans every farm's rows, and with a farm column the sort runs by farm, then feature,
        ' then name.
        If class_error_check_files = "Yes" Then

            If nq_header = 1 Then
                excelsheet.Columns("A:D").Select()
            Else
                excelsheet.Columns("A:C").Select()
            End If
            excelapp.Selection.EntireColumn.AutoFit()
            excelapp.Selection.VerticalAlignment = Excel.XlVAlign.xlVAlignTop
            excelapp.Selection.HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft

            excelapp.ActiveSheet.Sort.SortFields.Clear

            excelapp.ActiveSheet.Sort.SortFields.Add(Key:=excelapp.Range("A2:A" & nq_line + 1), SortOn:=Excel.XlSortOn.xlSortOnValues, Order:= _
                Excel.XlSortOrder.xlAscending, DataOption:=Excel.XlSortDataOption.xlSortNormal)

            excelapp.ActiveSheet.Sort.SortFields.Add(Key:=excelapp.Range("B2:B" & nq_line + 1), SortOn:=Excel.XlSortOn.xlSortOnValues, Order:= _
                    Excel.XlSortOrder.xlAscending, DataOption:=Excel.XlSortDataOption.xlSortNormal)

            If nq_header = 1 Then excelapp.ActiveSheet.Sort.SortFields.Add(Key:=excelapp.Range("C2:C" & nq_line + 1), SortOn:=Excel.XlSortOn.xlSortOnValues, Order:= _
                Excel.XlSortOrder.xlAscending, DataOption:=Excel.XlSortDataOption.xlSortNormal)

            If nq_header = 1 Then
                excelapp.ActiveSheet.Sort.SetRange(excelapp.Range("A1:D" & nq_line + 1))
            Else
                excelapp.ActiveSheet.Sort.SetRange(excelapp.Range("A1:C" & nq_line + 1))
            End If

            excelapp.ActiveSheet.Sort.Header = Excel.XlYesNoGuess.xlYes
            excelapp.ActiveSheet.Sort.MatchCase = False
            excelapp.ActiveSheet.Sort.Orientation = Excel.XlSortOrientation.xlSortColumns
            excelapp.ActiveSheet.Sort.SortMethod = Excel.XlSortMethod.xlPinYin
            excelapp.ActiveSheet.Sort.Apply

            Dim oRng As Object
            oRng = excelapp.ActiveCell
            excelapp.Range("A2").Select()
            Dim oWin As Excel.Window = excelapp.ActiveWindow
            oWin.FreezePanes = False
            oWin.ScrollRow = 1
            oWin.ScrollColumn = 1
            oWin.FreezePanes = True 'Freeze the Top row, but not the selected A column
            oWin.ScrollRow = oRng.Row
            oWin = Nothing

            excelapp.DisplayAlerts = False
            excelsheet.SaveAs(FH3)
            ' Excel is quit in both modes. Per-farm workbooks have already been closed one by one
            ' inside the loop.
            excelapp.Quit()

        Else
            excelapp.Quit()
        End If

        ' The sheet, workbook and application are passed to ReleaseObject from innermost to
        ' outermost.
        ReleaseObject(excelsheet)
        ReleaseObject(exceldoc)
        ReleaseObject(excelapp)

        excelsheet = Nothing
        exceldoc = Nothing
        excelapp = Nothing

        ' The progress UI is hidden and success is reported whenever the loop finishes, even if
        ' every farm was skipped and nothing was written.
        ToolStripStatusLabel2.Visible = False
        ToolStripProgressBar1.Visible = False
        Cursor.Current = Cursors.Default
        MsgBox("File creation successful", MsgBoxStyle.Information, "File creation")


    End Sub


End Class
