' Handles clicks on custom links in the WebBrowser4 report page and the batch-processing toolbar
' buttons. A link is chosen by its last three characters: "xxx" opens frmSOLVAVOExplore for the
' number in the file name, and "yyy" opens frmListDialog to pick a year, then rebuilds the report
' through get_current_LID and solvavo_report. Any other link, including one starting with "http",
' is left to the browser. The toolbar buttons set the stop flag, open the batch hub, or open
' frmImpTemp in one of two modes, and the frmImpTemp buttons refuse to run while Batch_Running is
' set.
Imports System.Data.OleDb
Imports ZaldeNor.Module1
Imports ZaldeNor.Module2
Imports ZaldeNor.Module3
Imports ZaldeNor.Module4
Imports ZaldeNor.Module5
Imports ZaldeNor.Module7
Imports ZaldeNor.Module13
Imports Microsoft.VisualBasic.PowerPacks
Imports ZaldeNor.BatchSave
Imports Microsoft.VisualBasic.FileIO

Partial Public Class frmLandManager
    Inherits System.Windows.Forms.Form

    Private Sub WebBrowser4_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBrowser4.Navigating
        Dim url_str As String = e.Url.ToString
        Dim n As Object = url_str.LastIndexOf("/")

        'check prefix of string
        Dim pre As Object = url_str.Substring(0, 4)
        ' Only the first four characters are compared, so "https" links match too. Returning
        ' without setting e.Cancel lets the browser load the page.
        Select Case pre
            Case "http"
                Return 'open webpage
        End Select

        ' The three-character suffix picks the action. Any other suffix matches no case,
        ' navigation is not cancelled, and the browser follows the link.
        Dim suf As Object = url_str.Substring(url_str.Length - 3)
        Select Case suf
            Case "xxx" 'one-element report
                Dim L As Integer

                SaveSetting(Application.ProductName, "Settings", "local_MSID", current_MSID)

                ' Cancelling keeps the browser on the current report instead of following the
                ' pseudo-link.
                e.Cancel = True

                pre = url_str.Substring(n + 1)

                n = pre.LastIndexOf(".")
                ' The text before the dot is converted to Integer. A non-numeric file name throws
                ' InvalidCastException here, before the dialog opens.
                L = pre.substring(0, n)

                Dim msgRec_frm As New frmSOLVAVOExplore
                msgRec_frm.Label1.Text = L
                msgRec_frm.ShowDialog()

                SaveSetting(Application.ProductName, "Settings", "local_MSID", default_MSID)

            Case "yyy"
                Dim L As Integer
                ' Keep the year from before the dialog. The dialog changes current_SOLVAVO_year only
                ' when the user confirms a different year.
                L = current_SOLVAVO_year

                e.Cancel = True

                Dim msgRec_frm As New frmListDialog
                msgRec_frm.Text = "Select SOLVAVO Year"
                ' "3" puts frmListDialog into its SOLVAVO year mode.
                msgRec_frm.Label2.Text = "3"
                msgRec_frm.Label1.Text = "Please select an SOLVAVO year from the list below:"
                Call SOLVAVO_years_list_listbox(msgRec_frm.ListBox1, current_SOLVAVO_year)
                msgRec_frm.ShowDialog()

                If current_SOLVAVO_year <> L Then

                    ' The report is rebuilt for the item selected in the grid or tree. If nothing
                    ' usable is selected, the ID is 0.
                    Dim LID As Object = get_current_LID()

                    Call solvavo_report(LID)

                End If
        End Select

    End Sub

    ''' <summary>
    ''' Returns a land ID as Object. The grid is checked first, then the tree, and 0 is returned
    ''' when neither applies. Node names beginning with "R" or "G", or with any letter other than
    ''' "L", also give 0.
    ''' </summary>
    Private Function get_current_LID() 'for TreeView item
        Dim LID As Object = 0

        Dim n, tag1, tag2

        If DGV_Group.Visible = True Then
            If Not IsNothing(DGV_Group.CurrentCell) Then
                n = DGV_Group.CurrentCell.RowIndex
                LID = DGV_Group.Rows(n).Cells(0).Value
            Else
                LID = 0
            End If

            Return LID
        ElseIf DGV_Single.Visible = True Then
            tag1 = TreeView.SelectedNode.Name
            tag2 = tag1.Substring(0, 1)
            If tag2 = "R" Then
                LID = 0
                Return LID
            End If
            If tag2 = "G" Then
                LID = 0
                Return LID
            End If
            If tag2 = "L" Then
                ' length - (length - 1) is always 1, so this is Substring(1) and drops the prefix
                ' letter. For example, "L42" gives "42" and then 42.
                Dim str As Object = tag1.substring(tag1.length - (tag1.length - 1))
                LID = CInt(str)
                Return LID
            End If
        Else
            LID = 0
            Return LID
        End If

        Return LID
    End Function

    Private Sub ToolStripButton14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton14.Click
        ' Only raises STOP_Batch; whether the batch actually stops depends on the code that reads
        ' the flag.
        STOP_Batch = True
    End Sub

    Private Sub ToolStripButton15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton15.Click
        If Batch_Running Then
            MsgBox("Batch processing is still running." & vbCrLf & vbCrLf & "Click on the Stop button to halt the process.", vbCritical + vbOKOnly, "Cannot proceed")
            Exit Sub
        End If

        Dim ImpTemp_frm As New frmImpTemp
        ImpTemp_frm.Text = "Parameterise and create files for import"
        Dim tp As TabPage = ImpTemp_frm.TabControl1.TabPages(1)
        ImpTemp_frm.TabControl1.TabPages.Remove(tp)

        ImpTemp_frm.NewToolStripMenuItem.Visible = True
        ImpTemp_frm.OpenToolStripMenuItem.Visible = True
        ImpTemp_frm.SaveToolStripMenuItem.Visible = True
        ImpTemp_frm.ToolStripMenuItem1.Visible = True
        ImpTemp_frm.AnalysisOptionsToolStripMenuItem.Visible = False

        ImpTemp_frm.ShowDialog()

    End Sub

    Private Sub ToolStripButton16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton16.Click
        Call show_batch_processing_hub()
    End Sub

    Private Sub ToolStripButton17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton17.Click
        If Batch_Running Then
            MsgBox("Batch processing is still running." & vbCrLf & vbCrLf & "Click on the Stop button to halt the process.", vbCritical + vbOKOnly, "Cannot proceed")
            Exit Sub
        End If
        Dim ImpTemp_frm As New frmImpTemp
        ImpTemp_frm.Text = "Analyse batch processing output data"
        Dim tp As TabPage = ImpTemp_frm.TabControl1.TabPages(0)
        ImpTemp_frm.TabControl1.TabPages.Remove(tp)

        ImpTemp_frm.NewToolStripMenuItem.Visible = False
        ImpTemp_frm.OpenToolStripMenuItem.Visible = False
        ImpTemp_frm.SaveToolStripMenuItem.Visible = False
        ImpTemp_frm.ToolStripMenuItem1.Visible = False
        ImpTemp_frm.AnalysisOptionsToolStripMenuItem.Visible = True

        ImpTemp_frm.ShowDialog()

    End Sub

End Class
