''' <summary>
''' Report builder. report_options(0) picks the subject: 1 the whole farm, 2 the group
''' current_group_ID, 3 the feature current_feature_ID. ListBox1 lists the reports of efadb
''' [Reports] (1 whole farm, 2 group or feature), CheckedListBox1 their contents; the ticks are
''' kept in [Reports content].Selected. The report is written to report.htm; its "N.csv" / "N.xls"
''' links export a section through the Export module (N as in batch_excel_export's titles).
''' Content IDs: 1 land and features, 2 parameters, 3 impact hierarchy, 4 impact icons,
''' 5 impact table, 6 TeltaFen, 7 SOLVAVO assessments.
''' </summary>
Public Class frmReport

    Private GIDorLID As Integer
    Private tp2 As Integer
    Private report_title As String

    Private Sub frmReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        ' tp2 as in the Module3 report functions: 1 a land (LID), 2 a group (GID, 0 all land).
        If report_options(0) = 3 Then
            GIDorLID = current_feature_ID : tp2 = 1 : report_title = get_land_name(GIDorLID)
        ElseIf report_options(0) = 2 Then
            GIDorLID = current_group_ID : tp2 = 2 : report_title = get_group_name(GIDorLID)
        Else
            GIDorLID = 0 : tp2 = 2 : report_title = "Whole farm"
        End If

        reports_list_listbox(ListBox1)
        For i = 0 To ListBox1.Items.Count - 1
            If CType(ListBox1.Items(i), ItemData).s = IIf(report_options(0) = 1, 1, 2) Then ListBox1.SelectedIndex = i
        Next
        create_report()
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        If IsNothing(ListBox1.SelectedItem) Then Exit Sub
        reports_contents_list_checkbox(CheckedListBox1, CType(ListBox1.SelectedItem, ItemData).s)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        save_selection()
        create_report()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Stores the ticks of the contents list in [Reports content].Selected (1 or 0).
    ''' </summary>
    Private Sub save_selection()
        If IsNothing(ListBox1.SelectedItem) Then Exit Sub
        Dim db As DAO.Database = New DAO.DBEngine().OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        Dim qd As DAO.QueryDef = db.CreateQueryDef("", "SELECT * from [Reports content] where [RID] = [pRID] and [Content ID] = [pCID]")
        Dim rs As DAO.Recordset
        For i As Integer = 0 To CheckedListBox1.Items.Count - 1
            qd.Parameters("pRID").Value = CType(ListBox1.SelectedItem, ItemData).s
            qd.Parameters("pCID").Value = CType(CheckedListBox1.Items(i), ItemData).s
            rs = qd.OpenRecordset()
            If Not rs.EOF Then
                rs.Edit()
                rs.Fields("Selected").Value = IIf(CheckedListBox1.GetItemChecked(i), 1, 0)
                rs.Update()
            End If
            rs.Close()
        Next
        qd.Close()
        db.Close()
    End Sub

    ''' <summary>
    ''' Writes report.htm with one section per ticked content and shows it.
    ''' </summary>
    Private Sub create_report()
        Dim fn As String = LAD_path & "\report.htm"
        Dim size As Object
        Cursor.Current = Cursors.WaitCursor
        Using oWrite = New System.IO.StreamWriter(fn)
            General_header(oWrite, "report")
            oWrite.WriteLine("<h1>" & report_title & "</h1>")
            ' With no farm file open (the main window's link offers the builder anyway) there is nothing to report.
            If current_fmdb = "" Then oWrite.WriteLine("<p>No file open</p>")
            For Each item As ItemData In CheckedListBox1.CheckedItems
                If current_fmdb = "" Then Exit For
                oWrite.WriteLine("<h2>" & item.ToString & "</h2>")
                Select Case item.s
                    Case 1 'land and features
                        If tp2 = 1 Then
                            feature_details_table(oWrite, GIDorLID)
                            export_options_html(oWrite, 6)
                        Else
                            land_table_html(oWrite, GIDorLID, 1)
                            export_options_html(oWrite, IIf(GIDorLID = 0, 3, 4))
                        End If
                    Case 2 'parameters
                        If tp2 = 1 Then
                            feature_parameters_table(oWrite, GIDorLID)
                            export_options_html(oWrite, 2)
                        Else
                            whole_farm_parameters_table(oWrite)
                            export_options_html(oWrite, 5)
                        End If
                    Case 3 'impact hierarchy, one per impact type
                        If tp2 = 1 Then size = get_unweighted_size(GIDorLID) Else size = get_unweighted_size_group(GIDorLID, 0)
                        For TID As Integer = 1 To 3
                            IHGrid.Rows.Clear()
                            IHGrid.Columns.Clear()
                            IHGrid.Columns.Add("", "")
                            IHGrid.Rows.Add(4)
                            impact_icon_hierarchy_grid(TID, GIDorLID, tp2, IHGrid)
                            html_hierarchy_grid(oWrite, IHGrid, size * 100, TID, GIDorLID, tp2)
                        Next
                    Case 4 'impact icons
                        icon_report_from_db(oWrite, GIDorLID, tp2, "", False, False)
                    Case 5 'impact table
                        icon_report_table_view(oWrite, GIDorLID, tp2, "", False, ListBox2)
                        export_options_html(oWrite, 10)
                    Case 6 'TeltaFen
                        Teltafen_report_table(oWrite, GIDorLID, tp2, "", False, False)
                        export_options_html(oWrite, 12)
                    Case 7 'SOLVAVO assessments
                        SOLVAVO_declared_from_db_ALL(oWrite)
                        export_options_html(oWrite, 8)
                End Select
            Next
            Endrep_disclaimer(oWrite)
        End Using
        Cursor.Current = Cursors.Default
        WebBrowser1.Navigate(fn)
    End Sub

    ''' <summary>
    ''' The export links: fills ExportGrid for the section and saves it as a .csv or .xlsx file.
    ''' </summary>
    Private Sub WebBrowser1_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBrowser1.Navigating
        Dim url As String = e.Url.ToString
        Dim ext As String = System.IO.Path.GetExtension(url)
        If ext <> ".csv" And ext <> ".xls" Then Exit Sub
        e.Cancel = True

        ExportGrid.Rows.Clear()
        ExportGrid.Columns.Clear()
        Select Case CInt(System.IO.Path.GetFileNameWithoutExtension(url))
            Case 2 : Export_feature_parameters(GIDorLID, ExportGrid, 1)
            Case 3, 4 : Export_land_table(GIDorLID, ExportGrid)
            Case 5 : Export_whole_farm_parameters(ExportGrid)
            Case 6 : Export_feature_details(ExportGrid, GIDorLID, 1)
            Case 8 : Export_SOLVAVO_declared_from_db_ALL(ExportGrid)
            Case 10 : Export_icon_report_table_view(ExportGrid, GIDorLID, tp2, ListBox2)
            Case 12 : Export_TeltaFen_overview(ExportGrid, GIDorLID, tp2)
        End Select

        Dim sfd As New SaveFileDialog()
        If ext = ".csv" Then sfd.Filter = "CSV file|*.csv" Else sfd.Filter = "Excel Workbook|*.xlsx"
        If sfd.ShowDialog = Windows.Forms.DialogResult.Cancel Or sfd.FileName = "" Then Exit Sub

        Dim r, c As Integer
        If ext = ".csv" Then
            Using oWrite = New System.IO.StreamWriter(sfd.FileName)
                Dim line As String = ""
                For c = 0 To ExportGrid.Columns.Count - 1
                    line = line & IIf(c > 0, ",", "") & """" & Replace(ExportGrid.Columns(c).HeaderText, """", """""") & """"
                Next
                oWrite.WriteLine(line)
                For r = 0 To ExportGrid.Rows.Count - 1
                    line = ""
                    For c = 0 To ExportGrid.Columns.Count - 1
                        line = line & IIf(c > 0, ",", "") & """" & Replace(ExportGrid.Rows(r).Cells(c).Value & "", """", """""") & """"
                    Next
                    oWrite.WriteLine(line)
                Next
            End Using
        Else
            Dim xlApp As Object = CreateObject("Excel.Application")
            Dim xlSheet As Object = xlApp.Workbooks.Add.Worksheets(1)
            For c = 0 To ExportGrid.Columns.Count - 1
                xlSheet.Cells(1, c + 1).Value = ExportGrid.Columns(c).HeaderText
            Next
            For r = 0 To ExportGrid.Rows.Count - 1
                For c = 0 To ExportGrid.Columns.Count - 1
                    xlSheet.Cells(r + 2, c + 1).Value = ExportGrid.Rows(r).Cells(c).Value
                Next
            Next
            xlApp.DisplayAlerts = False
            xlSheet.SaveAs(sfd.FileName)
            xlApp.Quit()
        End If
    End Sub

End Class
