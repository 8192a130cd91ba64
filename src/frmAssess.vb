' Partial definition of a Windows Forms window that disposes its component container, declares the
' toolbar, menu, status-bar and label controls as event-bound fields, and holds private flags,
' counters and split/time values plus one public integer for the rest of the class. Construction
' builds the controls first, so the fields hold nothing usable before the constructor finishes.
Imports System
Imports System.IO.Compression
Imports Microsoft


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmAssess
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block ensures the base form is disposed even if disposing the component
        ' container throws.
        Try
            ' When disposing is False (the finalizer path), the managed components are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are WithEvents, assigning a control to one attaches any Handles clauses
    ''' in the class to that control, and replacing it moves them to the new control.
    ''' </summary>
    Friend WithEvents FarmSizeText As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ContextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AddAssessmentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RenameAssessmentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteAssessmentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents EditAssessmentsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddAssessmentToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RenameAssessmentToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteAssessmentToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton13 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripStatusLabel5 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusSOLVAVOYear As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel6 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripComboBox1 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripStatusLabel7 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SoftwareModeLabel As System.Windows.Forms.ToolStripStatusLabel

    ''' <summary>
    ''' Unlike the others, this flag is set explicitly; the remaining fields start at VB defaults of
    ''' 0 or False.
    ''' </summary>
    Dim MouseIsDown As Boolean = False
    Dim skipflag As Integer
    Dim tab_skip As Integer
    Dim land_drag As Boolean
    Dim SOLVAVO_drag As Boolean
    Dim last_tab As Integer
    Dim AssessRightSplit As Integer
    Dim temptime As Double
    Dim group_add_landskip As Integer
    Dim group_being_added As Boolean
    Dim uflag As Integer
    ''' <summary>
    ''' Public, so code outside the form can read or set it; it starts at 0.
    ''' </summary>
    Public GroupAddID As Integer

    ''' <summary>
    ''' InitializeComponent must run first, since it creates the controls that fill the WithEvents
    ''' fields.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
