''' <summary>
''' Shows the rules of one SOLVAVO element, or the list of elements when Label1 is left at 0. The
''' caller puts the element ID in Label1 and stores the member state to show under
''' Settings/local_MSID; the year is current_SOLVAVO_year.
''' </summary>
Public Class frmSOLVAVOExplore

    Private Sub frmSOLVAVOExplore_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim EID As Object = CInt(Label1.Text)
        Dim MSID As Object = CInt(GetSetting(Application.ProductName, "Settings", "local_MSID", default_MSID))
        Dim fn As String = LAD_path & "\solvavo_explore.htm"

        Using oWrite = New System.IO.StreamWriter(fn)
            General_header(oWrite, "core")
            solvavo_explore_header(oWrite, MSID, current_SOLVAVO_year)
            If EID = 0 Then
                ' Opened from the main window without an element: the elements on offer.
                solvavo_list_html(oWrite, current_SOLVAVO_year)
            Else
                solvavo_desc_html(oWrite, EID, MSID)
                solvavo_dimensions_html(oWrite, MSID, EID, current_SOLVAVO_year)
                solvavo_other_html(oWrite, MSID, EID, current_SOLVAVO_year)
                solvavo_species_full_html(oWrite, MSID, EID, current_SOLVAVO_year)
                solvavo_features_html(oWrite, MSID, EID, current_SOLVAVO_year)
                solvavo_calc_details_html(oWrite, EID, MSID, current_SOLVAVO_year)
            End If
            Endrep(oWrite)
        End Using
        WebBrowser1.Navigate(fn)
    End Sub

End Class
