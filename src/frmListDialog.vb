' Applies the user's choice from ListBox1 according to the mode in Label2 and writes it to
' module-level variables. The caller reads those variables after ShowDialog returns. OK and
' double-click share Button1_Click. In mode 2, a real change can delete every assessment before
' change_MSID runs. In mode 3, the new year reloads the database version and recalculates all
' assessments.
Imports ZaldeNor.Module1
Imports ZaldeNor.Module2
Imports ZaldeNor.Module4
Imports ZaldeNor.Module5
Imports ZaldeNor.Module7

''' <summary>
''' A list dialog shared by several callers. Label2 sets the mode: "1" picks an element, "2" a
''' member state, "3" an SOLVAVO year. Results go to module-level variables.
''' </summary>
Public Class frmListDialog

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If Label2.Text = "1" Then 'Select EID
            ' -1 marks a cancelled element pick, so a value left from an earlier pick is not
            ' mistaken for this one.
            selected_EID_listdia = -1
        End If
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim response As Object

        ' With nothing selected, OK does nothing and the dialog stays open.
        If ListBox1.SelectedItem Is Nothing Then
            Exit Sub
        End If


        If Label2.Text = "1" Then 'Select EID
            ' The list item's s field carries the numeric ID as text; CInt throws if it is not
            ' numeric.
            selected_EID_listdia = CInt(CType(ListBox1.SelectedItem, ItemData).s)
        ElseIf Label2.Text = "2" Then 'Select MSID
            Dim temp As Object = CInt(CType(ListBox1.SelectedItem, ItemData).s)

            If temp = current_MSID Then
            Else
                response = are_there_any_assessments()
                If response = True Then
                    ' Yes deletes the assessments and continues; No leaves the dialog open; Cancel
                    ' closes it without changing the Member State.
                    response = MsgBox("Changing the Member State will delete all assessment data." & vbCrLf & vbCrLf & "Are you sure you want to proceed?", vbCritical + vbYesNoCancel, "Change Member State")
                    If response = vbNo Then
                        Exit Sub
                    ElseIf response = vbCancel Then
                        Me.Close()
                        Exit Sub
                    ElseIf response = vbYes Then
                        Call delete_all_assessment_data()
                    End If
                End If
            End If
            ' The file is updated before current_MSID, so both hold the new state once the dialog
            ' closes.
            Call change_MSID(current_fmdb, temp)
            current_MSID = CInt(temp)
        ElseIf Label2.Text = "3" Then 'Choose SOLVAVO year
            Dim temp As Object = CInt(CType(ListBox1.SelectedItem, ItemData).s)

            ' Choosing the current year closes the dialog without recalculating, so the caller
            ' sees no change and keeps its report.
            If temp = current_SOLVAVO_year Then
                Me.Close()
                Exit Sub
            End If

            response = are_there_any_assessments()
            If response = True Then
                response = MsgBox("Changing the SOLVAVO Year will change the rules used for all assessments in this file. Each assessment will be recalculated, which may involve " & _
                                  "some automatic alteration to the assessments." & vbCrLf & vbCrLf & "Do you want to proceed?", vbQuestion + vbYesNo, "SOLVAVO Year")
                ' No leaves the dialog open and the year unchanged.
                If response = vbNo Then
                    Exit Sub
                End If
            End If
            ' The caller compares current_SOLVAVO_year with its saved year to decide whether to
            ' rebuild the report.
            current_SOLVAVO_year = temp
            ' The version is read for the new year before update_SOLVAVO_calculation recalculates
            ' the assessments.
            efadb_version = get_database_version("SOLVAVO data", current_SOLVAVO_year)
            Call update_SOLVAVO_calculation(current_fmdb)
        End If

        Me.Close()

    End Sub

    Private Sub ListBox1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.DoubleClick
        ' Double-clicking an item behaves exactly like pressing OK.
        Call Button1_Click(sender, New System.EventArgs())
    End Sub
End Class
