''' <summary>
''' Asks for one area in hectares. The caller sets Text, Label1 and TextBox1; the caption says which
''' area is meant ("Farm area" or "Arable area") and OK stores the number in farm_area or
''' arable_area. myinputbox_Cancel tells the caller whether the value was accepted. The same
''' instance can be shown more than once.
''' </summary>
Public Class frmMyInputBox

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If Not IsNumeric(TextBox1.Text) Then
            MsgBox("Please enter a number.", vbCritical, Me.Text)
            TextBox1.Select()
            Exit Sub
        End If
        If Me.Text = "Farm area" Then
            farm_area = CDbl(TextBox1.Text)
        Else
            arable_area = CDbl(TextBox1.Text)
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub frmMyInputBox_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Cancel, Escape and the close box all leave without OK.
        myinputbox_Cancel = (Me.DialogResult <> System.Windows.Forms.DialogResult.OK)
    End Sub

End Class
