Option Strict Off

Partial Public Class frmLandManager
    Inherits System.Windows.Forms.Form

    Sub data_coherence_check_single()
        Dim q As Object
        Dim h As Object
        Dim j As Object
        q = Nothing
        h = -1
        Do
            h = h + 1
            ' Cell 0 holds the row ID and cell 2 its value. If an ID appears in more than one row,
            ' the last row wins.
            j = CInt(DGV_Single.Rows(h).Cells(0).Value)

            If j = -4 Then
                If Not IsDBNull(DGV_Single.Rows(h).Cells(2).Value) Then
                    ' For example, 150000 / 10000 gives 15, which is 10 or more and selects class
                    ' 165.
                    q = DGV_Single.Rows(h).Cells(2).Value / 10000
                End If
            End If
            If h = DGV_Single.Rows.Count - 1 Then Exit Do
        Loop
        ' With late binding, an area of 0 also equals Nothing, so no size class is set.
        If q = Nothing Then
        Else
            h = -1
            Do
                h = h + 1
                j = CInt(DGV_Single.Rows(h).Cells(0).Value)
                If j = 46 Then
                    If q >= 10 Then
                        DGV_Single.Rows(h).Cells(2).Value = parameter_class_from_ID(j, 165, 1)
                    Else
                        DGV_Single.Rows(h).Cells(2).Value = parameter_class_from_ID(j, 164, 1)
                    End If
                End If
                If h = DGV_Single.Rows.Count - 1 Then Exit Do
            Loop
        End If
        If TeltaFen_Mode >= 1 Then
            Dim farm_edge As Object
            farm_edge = Nothing
            h = -1
            Do
                h = h + 1
                j = CInt(DGV_Single.Rows(h).Cells(0).Value)
                If j = -12 Then
                    If Not IsDBNull(DGV_Single.Rows(h).Cells(2).Value) Then
                        ' Empty text is skipped because CDbl would throw on it.
                        If DGV_Single.Rows(h).Cells(2).Value <> "" Then
                            farm_edge = CDbl(DGV_Single.Rows(h).Cells(2).Value)
                        End If
                    End If
                End If
                If h = DGV_Single.Rows.Count - 1 Then Exit Do
            Loop
            ' An entered edge of 0 still counts as a value here and can raise the warning.
            If IsNothing(farm_edge) = False Then
                h = -1
                Do
                    h = h + 1
                    j = CInt(DGV_Single.Rows(h).Cells(0).Value)
                    If j = 144 Then
                        If DGV_Single.Rows(h).Cells(2).Value = "None" Then
                            MsgBox("You have entered a value for the length of edge adjacent/parallel to arable land (with barriers), but selected 'None' for barriers. Please review your data.", MsgBoxStyle.Information, Title:="Distance to arable land (with barriers)")
                            DGV_Single.CurrentCell = DGV_Single.Rows(h).Cells(2)
                        End If
                    End If
                    If h = DGV_Single.Rows.Count - 1 Then Exit Do
                Loop
            End If
        End If
    End Sub
End Class
