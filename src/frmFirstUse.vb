''' <summary>
''' Shown by the start code the first time a version of the program runs. Closing it records the
''' version and turns the screen off, so it does not show again until the version changes.
''' </summary>
Public Class frmFirstUse

    Private Sub frmFirstUse_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim fn As String = LAD_path & "\firstuse.htm"
        Using oWrite = New System.IO.StreamWriter(fn)
            General_header(oWrite, "core")
            firstuse_html(oWrite)
            Endrep(oWrite)
        End Using
        WebBrowser1.Navigate(fn)
    End Sub

    Private Sub frmFirstUse_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSetting(Application.ProductName, "Settings", "SoftwareVersion", My.Application.Info.Version.ToString)
        SaveSetting(Application.ProductName, "Settings", "FirstUse", CStr(False))
    End Sub

End Class
