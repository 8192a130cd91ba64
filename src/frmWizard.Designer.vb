<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWizard
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.WebBrowser1 = New StandIns.WebBrowserStandIn()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.DataGridView1_Option = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridView1_Value = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
        Me.DataGridView2_FID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridView2_Feature = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridView2_Number = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridView3 = New System.Windows.Forms.DataGridView()
        Me.DataGridView3_PID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridView3_Parameter = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridView3_Value = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Location = New System.Drawing.Point(12, 12)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(760, 200)
        Me.WebBrowser1.TabIndex = 0
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridView1_Option, Me.DataGridView1_Value})
        Me.DataGridView1.Location = New System.Drawing.Point(12, 220)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.Size = New System.Drawing.Size(760, 300)
        Me.DataGridView1.TabIndex = 1
        '
        'DataGridView1_Option
        '
        Me.DataGridView1_Option.HeaderText = "Option"
        Me.DataGridView1_Option.Name = "Option"
        Me.DataGridView1_Option.ReadOnly = True
        Me.DataGridView1_Option.Width = 250
        '
        'DataGridView1_Value
        '
        Me.DataGridView1_Value.HeaderText = "Value"
        Me.DataGridView1_Value.Name = "Value"
        Me.DataGridView1_Value.Width = 470
        '
        'DataGridView2
        '
        Me.DataGridView2.AllowUserToAddRows = False
        Me.DataGridView2.AllowUserToDeleteRows = False
        Me.DataGridView2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridView2_FID, Me.DataGridView2_Feature, Me.DataGridView2_Number})
        Me.DataGridView2.Location = New System.Drawing.Point(12, 220)
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.RowHeadersVisible = False
        Me.DataGridView2.Size = New System.Drawing.Size(760, 300)
        Me.DataGridView2.TabIndex = 2
        '
        'DataGridView2_FID
        '
        Me.DataGridView2_FID.HeaderText = "FID"
        Me.DataGridView2_FID.Name = "FID"
        Me.DataGridView2_FID.ReadOnly = True
        Me.DataGridView2_FID.Visible = False
        '
        'DataGridView2_Feature
        '
        Me.DataGridView2_Feature.HeaderText = "Feature"
        Me.DataGridView2_Feature.Name = "Feature"
        Me.DataGridView2_Feature.ReadOnly = True
        Me.DataGridView2_Feature.Width = 500
        '
        'DataGridView2_Number
        '
        Me.DataGridView2_Number.HeaderText = "Number"
        Me.DataGridView2_Number.Name = "Number"
        Me.DataGridView2_Number.Width = 200
        '
        'DataGridView3
        '
        Me.DataGridView3.AllowUserToAddRows = False
        Me.DataGridView3.AllowUserToDeleteRows = False
        Me.DataGridView3.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridView3_PID, Me.DataGridView3_Parameter, Me.DataGridView3_Value})
        Me.DataGridView3.Location = New System.Drawing.Point(12, 220)
        Me.DataGridView3.Name = "DataGridView3"
        Me.DataGridView3.RowHeadersVisible = False
        Me.DataGridView3.Size = New System.Drawing.Size(760, 300)
        Me.DataGridView3.TabIndex = 3
        '
        'DataGridView3_PID
        '
        Me.DataGridView3_PID.HeaderText = "Parameter ID"
        Me.DataGridView3_PID.Name = "Parameter ID"
        Me.DataGridView3_PID.ReadOnly = True
        Me.DataGridView3_PID.Visible = False
        '
        'DataGridView3_Parameter
        '
        Me.DataGridView3_Parameter.HeaderText = "Parameter"
        Me.DataGridView3_Parameter.Name = "Item"
        Me.DataGridView3_Parameter.ReadOnly = True
        Me.DataGridView3_Parameter.Width = 350
        '
        'DataGridView3_Value
        '
        Me.DataGridView3_Value.HeaderText = "Value"
        Me.DataGridView3_Value.Name = "Value"
        Me.DataGridView3_Value.Width = 370
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(674, 530)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(98, 25)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "Finish"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(12, 530)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(98, 25)
        Me.Button2.TabIndex = 5
        Me.Button2.Text = "Cancel"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(466, 530)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(98, 25)
        Me.Button3.TabIndex = 6
        Me.Button3.Text = "< Previous"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(570, 530)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(98, 25)
        Me.Button4.TabIndex = 7
        Me.Button4.Text = "Next >"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(114, 530)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(98, 25)
        Me.Button5.TabIndex = 8
        Me.Button5.Text = "Browse..."
        Me.Button5.UseVisualStyleBackColor = True
        '
        'frmWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 567)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.DataGridView3)
        Me.Controls.Add(Me.DataGridView2)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.WebBrowser1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWizard"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Wizard"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents WebBrowser1 As StandIns.WebBrowserStandIn
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridView1_Option As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridView1_Value As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridView2 As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridView2_FID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridView2_Feature As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridView2_Number As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridView3 As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridView3_PID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridView3_Parameter As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridView3_Value As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button

End Class
