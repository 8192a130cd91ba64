''' <summary>
''' The splash screen shown at start-up. The start code enables Timer1 before ShowDialog, and the
''' first tick closes the form.
''' </summary>
Public Class frmSplash

    Private Sub frmSplash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim fn As String = LAD_path & "\splash.htm"
        Using oWrite = New System.IO.StreamWriter(fn)
            General_header(oWrite, "core")
            ' 1 shows the moving progress bar while the program starts.
            splash_html(oWrite, 1)
            Endrep(oWrite)
        End Using
        WebBrowser1.Navigate(fn)
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        Me.Close()
    End Sub

End Class
