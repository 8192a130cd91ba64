' Declares a Windows Forms window: its menu items, split container, browser control, label and
' toolbar button, plus four public fields that any code holding the form can read or set. The
' constructor builds the controls through InitializeComponent, and Dispose releases the component
' container before the base form cleans up.
Imports System.Drawing.Printing
Imports System
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmImpTemp
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods with Handles clauses bind to these controls' events.
    ''' </summary>
    Friend WithEvents IncludeOSCARAdaptationVulnerabilityClassesInOutputToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TwoInputFoldersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitContainer4 As System.Windows.Forms.SplitContainer
    Friend WithEvents WebBrowser1 As StandIns.WebBrowserStandIn
    Friend WithEvents SaveAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CalculateAreaIndexToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ToolStripButton13 As System.Windows.Forms.ToolStripButton

    ''' <summary>
    ''' No method in this class reads or sets these public fields.
    ''' </summary>
    Public current_ecit As String
    Public skipflag As Integer
    Public routine_running As Boolean
    Public saveflag As Integer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes the base Dispose run even if disposing the container throws.
        Try
            ' When disposing is False, the call comes from finalization, so the managed container
            ' is left alone. The container is also skipped when it is Nothing.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
