' Lets the user enter the farm and arable areas, and sets up the recent-files menu and two impact
' grids. The area routines first ask does_teltafen_impact_exist whether stored impacts depend on
' the area. If they do, the routine warns the user with a time estimate based on
' get_number_of_features. It then shows frmMyInputBox and reads back the shared myinputbox_Cancel
' flag and the farm_area or arable_area value. Accepted values go into the text boxes and are
' saved with store_file_settings to current_fmdb before recalculate_impact_all is called, so the
' saved settings are in place when recalculation starts.
Option Explicit On
Imports Microsoft.VisualBasic.PowerPacks
Partial Public Class frmLandManager
    Inherits System.Windows.Forms.Form

    Private n As DateTime

    ''' <summary>
    ''' Acts only when the current cell of DGV_Group is in the column whose name compares equal to
    ''' -3. The cell's value is looked up as a name through get_feature_ID_from_name with argument
    ''' 2. A Nothing result stops here; otherwise the grid's parameters are rebuilt for that ID
    ''' first and the variable ones hidden afterwards.
    ''' </summary>
    Public Sub adapt_DGV_Group()
        If DGV_Group.Columns(DGV_Group.CurrentCell.ColumnIndex).Name = -3 Then
            Dim item_select As Object
            Dim fid As Object
            item_select = DGV_Group.Rows(DGV_Group.CurrentCell.RowIndex).Cells(DGV_Group.CurrentCell.ColumnIndex).Value
            fid = get_feature_ID_from_name(item_select, 2)
            If IsNothing(fid) = True Then Exit Sub
            setup_DGV_Group_parameters(fid)
            hide_variable_parameters_DGV_Group()
        End If
    End Sub
    ''' <summary>
    ''' Asks for both areas in turn through one reused input form. farm_a records whether either
    ''' entry was accepted, so a single recalculation covers both: with the farm area cancelled and
    ''' the arable area accepted, farm_a is 1 and recalculate_impact_all still runs once.
    ''' </summary>
    Public Sub enter_farm_and_arable_area()
        Dim bad_teltafen_impact As Object
        Dim farm_a As Object = 0
        bad_teltafen_impact = False
        '2,3,4 and 8 are the ranking methods that results in a land cover significant for a bird species being treated the same
        bad_teltafen_impact = does_teltafen_impact_exist(2)
        If bad_teltafen_impact = False Then
            bad_teltafen_impact = does_teltafen_impact_exist(3)
            If bad_teltafen_impact = False Then
                bad_teltafen_impact = does_teltafen_impact_exist(4)
                If bad_teltafen_impact = False Then
                    bad_teltafen_impact = does_teltafen_impact_exist(8)
                End If
            End If
        End If
        If bad_teltafen_impact = True Then
            Dim words_to_print, x, y As Object
            x = get_number_of_features()
            ' Fewer than 30 features gets the short notice and 30 or more gets the longer one, so
            ' 29 features gives the short text and 30 the long.
            If x < 30 Then
                words_to_print = "This may take a few minutes."
            Else
                words_to_print = "Given the number of features this may take a few minutes, so this might be a good time to have a cup of tea or coffee."
            End If
            y = MsgBox("Changing the farm area will require recalculating the impact values for some features. " & words_to_print & vbCrLf & vbCrLf & "Do you want to proceed?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, "Change farm size")
            ' Only Yes continues; No or Cancel leaves every area and setting untouched.
            If y = vbNo Or y = vbCancel Then
                Exit Sub
            End If
        End If
        Dim myinputbox As New frmMyInputBox

        myinputbox.Text = "Farm area"
        myinputbox.Label1.Text = "Please enter the farm area (in hectares):"
        myinputbox.TextBox1.Text = CStr(farm_area)
        myinputbox.ShowDialog()
        ' A cancelled dialog does nothing here. On accept, farm_area is displayed and saved
        ' without reading TextBox1, so it must already hold the entered value when ShowDialog
        ' returns.
        If myinputbox_Cancel = True Then
        Else
            FarmAreaText.Text = CStr(farm_area)
            ' Saved as soon as the farm value is accepted, before the arable dialog opens, so
            ' cancelling the arable entry still keeps the new farm area.
            store_file_settings(current_fmdb)
            farm_a = 1
        End If
        myinputbox.Text = "Arable area"
        myinputbox.Label1.Text = "Please enter the arable area for the farm (in hectares):"
        myinputbox.TextBox1.Text = CStr(arable_area)
        ' Mono's Form makes the AcceptButton the active control when Return is pressed, and a form
        ' shown again focuses that control, so the typed arable area went to OK, not the box.
        myinputbox.ActiveControl = myinputbox.TextBox1
        myinputbox.ShowDialog()
        If myinputbox_Cancel = True Then
        Else
            ArableAreaText.Text = CStr(arable_area)
            ' While affected impacts exist, TeltaFen_arable_area is not updated here.
            If bad_teltafen_impact = False Then
                TeltaFen_arable_area = arable_area
            End If
            store_file_settings(current_fmdb)
            farm_a = 1
        End If
        ' Recalculation happens once, after both saves, and only when an affected impact exists
        ' and at least one dialog was accepted.
        If bad_teltafen_impact = True And farm_a = 1 Then
            recalculate_impact_all()
        End If
    End Sub
    ''' <summary>
    ''' Farm-only version. Unlike the arable routines it checks ranking method 2 alone, and it never
    ''' touches TeltaFen_arable_area.
    ''' </summary>
    Public Sub enter_farm_area()
        Dim bad_teltafen_impact, x, y As Object
        bad_teltafen_impact = does_teltafen_impact_exist(2)
        If bad_teltafen_impact = True Then
            Dim words_to_print As Object
            x = get_number_of_features()
            If x < 30 Then
                words_to_print = "This may take a few minutes."
            Else
                words_to_print = "Given the number of features this may take a few minutes, so this might be a good time to have a cup of tea or coffee."
            End If
            y = MsgBox("Changing the farm area will require recalculating the impact values for some features. " & words_to_print & vbCrLf & vbCrLf & "Do you want to proceed?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, "Change farm size")
            If y = vbNo Or y = vbCancel Then
                Exit Sub
            End If
        End If
        Dim myinputbox As New frmMyInputBox
        myinputbox.Text = "Farm area"
        myinputbox.Label1.Text = "Please enter the farm area (in hectares):"
        myinputbox.TextBox1.Text = CStr(farm_area)
        myinputbox.ShowDialog()
        If myinputbox_Cancel = True Then
        Else
            FarmAreaText.Text = CStr(farm_area)

            store_file_settings(current_fmdb)

            ' Recalculation follows the save and only runs on an accepted entry; cancelling the
            ' dialog after answering Yes leaves impacts as they were.
            If bad_teltafen_impact = True Then
                recalculate_impact_all()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Arable-only version, checking the same four ranking methods as the combined routine.
    ''' </summary>
    Public Sub enter_arable_area()
        Dim bad_teltafen_impact, x, y As Object
        bad_teltafen_impact = False
        bad_teltafen_impact = does_teltafen_impact_exist(2)
        If bad_teltafen_impact = False Then
            bad_teltafen_impact = does_teltafen_impact_exist(3)
            If bad_teltafen_impact = False Then
                bad_teltafen_impact = does_teltafen_impact_exist(4)
                If bad_teltafen_impact = False Then
                    bad_teltafen_impact = does_teltafen_impact_exist(8)
                End If
            End If
        End If
        If bad_teltafen_impact = True Then
            Dim words_to_print As Object
            x = get_number_of_features()
            If x < 30 Then
                words_to_print = "This may take a few minutes."
            Else
                words_to_print = "Given the number of features this may take a few minutes, so this might be a good time to have a cup of tea or coffee."
            End If

            y = MsgBox("Changing the farm area will require recalculating the impact values for some features. " & words_to_print & vbCrLf & vbCrLf & "Do you want to proceed?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, "Change farm size")
            If y = vbNo Or y = vbCancel Then
                Exit Sub
            End If
        End If
        Dim myinputbox As New frmMyInputBox
        myinputbox.Text = "Arable area"
        myinputbox.Label1.Text = "Please enter the arable area for the farm (in hectares):"
        myinputbox.TextBox1.Text = CStr(arable_area)
        myinputbox.ShowDialog()
        If myinputbox_Cancel = True Then
        Else
            ArableAreaText.Text = CStr(arable_area)

            store_file_settings(current_fmdb)

            If bad_teltafen_impact = True Then
                recalculate_impact_all()
            Else
                ' TeltaFen_arable_area follows the new arable area only when no recalculation was
                ' needed.
                TeltaFen_arable_area = arable_area
            End If
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the ten recent-file items from recent_files(1) to recent_files(10). Every item is
    ''' hidden first so stale entries disappear, and each is shown again only if its slot is
    ''' non-empty.
    ''' </summary>
    Public Sub recent_files_menu()
        'sets up the file menu
        File1ToolStripMenuItem.Visible = False
        File2ToolStripMenuItem.Visible = False
        File3ToolStripMenuItem.Visible = False
        File4ToolStripMenuItem.Visible = False
        File5ToolStripMenuItem.Visible = False
        File6ToolStripMenuItem.Visible = False
        File7ToolStripMenuItem.Visible = False
        File8ToolStripMenuItem.Visible = False
        File9ToolStripMenuItem.Visible = False
        File10ToolStripMenuItem.Visible = False
        File1ToolStripMenuItem.Text = recent_files(1)
        File2ToolStripMenuItem.Text = recent_files(2)
        File3ToolStripMenuItem.Text = recent_files(3)
        File4ToolStripMenuItem.Text = recent_files(4)
        File5ToolStripMenuItem.Text = recent_files(5)
        File6ToolStripMenuItem.Text = recent_files(6)
        File7ToolStripMenuItem.Text = recent_files(7)
        File8ToolStripMenuItem.Text = recent_files(8)
        File9ToolStripMenuItem.Text = recent_files(9)
        File10ToolStripMenuItem.Text = recent_files(10)
        If recent_files(1) <> "" Then File1ToolStripMenuItem.Visible = True
        If recent_files(2) <> "" Then File2ToolStripMenuItem.Visible = True
        If recent_files(3) <> "" Then File3ToolStripMenuItem.Visible = True
        If recent_files(4) <> "" Then File4ToolStripMenuItem.Visible = True
        If recent_files(5) <> "" Then File5ToolStripMenuItem.Visible = True
        If recent_files(6) <> "" Then File6ToolStripMenuItem.Visible = True
        If recent_files(7) <> "" Then File7ToolStripMenuItem.Visible = True
        If recent_files(8) <> "" Then File8ToolStripMenuItem.Visible = True
        If recent_files(9) <> "" Then File9ToolStripMenuItem.Visible = True
        If recent_files(10) <> "" Then File10ToolStripMenuItem.Visible = True
        ' An empty first slot turns item 1 into a visible None placeholder, while later non-empty
        ' slots still show: with slot 1 empty and slot 2 set, the menu lists None followed by that
        ' file.
        If recent_files(1) = "" Then
            File1ToolStripMenuItem.Visible = True
            File1ToolStripMenuItem.Text = "None"
        End If
    End Sub
    ''' <summary>
    ''' Clears rows before columns and then rebuilds all eight columns, so repeated calls never
    ''' duplicate them. The first argument of each Add (for example Range1, Range2, Scaled) is the
    ''' column name used for indexing, and the second is only the header text.
    ''' </summary>
    Sub setup_ImpactGrid()
        ImpactGrid.Rows.Clear()
        ImpactGrid.Columns.Clear()
        ImpactGrid.Columns.Add("LID", "LID")
        ImpactGrid.Columns.Add("FID", "FID")
        ImpactGrid.Columns.Add("IType", "IType")
        ImpactGrid.Columns.Add("IID", "IID")
        ImpactGrid.Columns.Add("Range1", "Range")
        ImpactGrid.Columns.Add("Value", "Value")
        ImpactGrid.Columns.Add("Range2", "Range Scaled")
        ImpactGrid.Columns.Add("Scaled", "Scaled")
    End Sub
    ''' <summary>
    ''' Same eight-column layout and clearing order as ImpactGrid, except that the third column is
    ''' SNHID instead of IType.
    ''' </summary>
    Sub setup_TeltaFen_ImpactGrid()
        TeltaFen_Impact.Rows.Clear()
        TeltaFen_Impact.Columns.Clear()
        TeltaFen_Impact.Columns.Add("LID", "LID")
        TeltaFen_Impact.Columns.Add("FID", "FID")
        TeltaFen_Impact.Columns.Add("SNHID", "SNHID")
        TeltaFen_Impact.Columns.Add("IID", "IID")
        TeltaFen_Impact.Columns.Add("Range1", "Range")
        TeltaFen_Impact.Columns.Add("Value", "Value")
        TeltaFen_Impact.Columns.Add("Range2", "Range Scaled")
        TeltaFen_Impact.Columns.Add("Scaled", "Scaled")
    End Sub
End Class
