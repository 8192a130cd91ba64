' Builds an HTML table of parameters for one land feature and writes it line by line to a
' caller-supplied writer. It opens the DAO database at current_fmdb and reads rows from the [Data]
' table whose [Land ID] matches the given ID. Each parameter sits under its own negative
' [Parameter ID]. The feature type and the existing/new status always get a row, showing "Unknown"
' when no data row is found. The numeric measures get a row only when a value is present and
' non-zero. Two more measures are added only when TeltaFen_Mode is above zero.
Partial Module Module3

#Region "Operational Feature"

    ''' <summary>
    ''' writer is late-bound, so any object with a WriteLine method works. LID passes through CLng
    ''' before it goes into each query, so it must convert to a whole number or the call throws.
    ''' </summary>
    Public Sub feature_details_table(ByVal writer, ByVal LID)
        Dim sql As String
        Dim l_name
        ''get the details about the SNH

        Dim Mydaobjee As New DAO.DBEngine
        Dim my_dbdao As DAO.Database

        ' The database is opened fresh on each call and closed at the end, after every recordset
        ' has been closed.
        my_dbdao = Mydaobjee.OpenDatabase(current_fmdb)

        writer.WriteLine("<table class=table1>")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<thead>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<th>" & "Parameter" & "</th>")
        writer.WriteLine("<th>" & "Value" & "</th>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</thead>")

        writer.WriteLine("<tr>")
        writer.WriteLine("<td class=s1>" & "Feature type" & "</td>")
        ' Parameter ID -3 keeps the feature type as a code in the Value ID field. If several rows
        ' match, only the first is read.
        sql = "SELECT * from [Data] where [Land ID] = " & CLng(LID) & " and [Parameter ID] = -3"
        Dim mydaorecc As DAO.Recordset = my_dbdao.OpenRecordset(sql)
        If mydaorecc.EOF Then

            l_name = "Unknown"

        Else
            ' The code in Value ID goes to get_feature_name, and its result is written as the cell
            ' text.
            l_name = get_feature_name(mydaorecc.Fields("Value ID").Value)
        End If

        writer.WriteLine("<td class=s1>" & l_name & "</td>")
        writer.WriteLine("</tr>")
        mydaorecc.Close()

        ''existing or new
        writer.WriteLine("<tr>")
        writer.WriteLine("<td class=s1>" & "Existing or New" & "</td>")
        sql = "SELECT * from [Data] where [Land ID] = " & CLng(LID) & " and [Parameter ID] = -2"
        mydaorecc = my_dbdao.OpenRecordset(sql)
        If mydaorecc.EOF Then

            l_name = "Unknown"

        Else
            ' Only a Value ID of 1 shows "Existing". Any other value, such as 0 or 2, shows "New".
            If mydaorecc.Fields("Value ID").Value = 1 Then
                l_name = "Existing"
            Else
                l_name = "New"

            End If
        End If

        writer.WriteLine("<td class=s1>" & l_name & "</td>")
        writer.WriteLine("</tr>")
        mydaorecc.Close()

        '' area
        sql = "SELECT * from [Data] where [Land ID] = " & CLng(LID) & " and [Parameter ID] = -4"
        mydaorecc = my_dbdao.OpenRecordset(sql)
        ' This numeric block differs from the two rows above: a missing, null or zero value leaves
        ' the row out altogether. For example, an area of 0 writes nothing. AndAlso skips the
        ' comparison with 0 when the field is DBNull.
        If Not mydaorecc.EOF Then

            If Not IsDBNull(mydaorecc.Fields("Value").Value) AndAlso Not mydaorecc.Fields("Value").Value = 0 Then

                writer.WriteLine("<tr>")
                writer.WriteLine("<td class=s1>" & "Area (m²)" & "</td>")

                ' The field value is joined to the markup in its default string form, with no
                ' rounding or unit formatting.
                writer.WriteLine("<td class=s1>" & mydaorecc.Fields("Value").Value & "</td>")
                writer.WriteLine("</tr>")
            End If
        End If
        ' Each recordset is closed before the variable is reassigned to the next query, so no
        ' earlier recordset stays open.
        mydaorecc.Close()

        ''width
        sql = "SELECT * from [Data] where [Land ID] = " & CLng(LID) & " and [Parameter ID] = -5"
        ' Width (-5), length (-6), number (-7) and height (-8) follow the same pattern as area:
        ' the row is written only for a present, non-zero value.
        mydaorecc = my_dbdao.OpenRecordset(sql)
        If Not mydaorecc.EOF Then
            If Not IsDBNull(mydaorecc.Fields("Value").Value) AndAlso Not mydaorecc.Fields("Value").Value = 0 Then


                writer.WriteLine("<tr>")
                writer.WriteLine("<td class=s1>" & "Width (m)" & "</td>")

                writer.WriteLine("<td class=s1>" & mydaorecc.Fields("Value").Value & "</td>")
                writer.WriteLine("</tr>")
            End If
        End If
        mydaorecc.Close()
        'length
        sql = "SELECT * from [Data] where [Land ID] = " & CLng(LID) & " and [Parameter ID] = -6"
        mydaorecc = my_dbdao.OpenRecordset(sql)
        If Not mydaorecc.EOF Then
            If Not IsDBNull(mydaorecc.Fields("Value").Value) AndAlso Not mydaorecc.Fields("Value").Value = 0 Then
                writer.WriteLine("<tr>")
                writer.WriteLine("<td class=s1>" & "Length (m)" & "</td>")

                writer.WriteLine("<td class=s1>" & mydaorecc.Fields("Value").Value & "</td>")
                writer.WriteLine("</tr>")
            End If
        End If
        mydaorecc.Close()

        '' Number
        sql = "SELECT * from [Data] where [Land ID] = " & CLng(LID) & " and [Parameter ID] = -7"
        mydaorecc = my_dbdao.OpenRecordset(sql)
        If Not mydaorecc.EOF Then
            If Not IsDBNull(mydaorecc.Fields("Value").Value) AndAlso Not mydaorecc.Fields("Value").Value = 0 Then
                writer.WriteLine("<tr>")
                writer.WriteLine("<td class=s1>" & "Number" & "</td>")

                writer.WriteLine("<td class=s1>" & mydaorecc.Fields("Value").Value & "</td>")
                writer.WriteLine("</tr>")
            End If
        End If
        mydaorecc.Close()

        ''height
        sql = "SELECT * from [Data] where [Land ID] = " & CLng(LID) & " and [Parameter ID] = -8"
        mydaorecc = my_dbdao.OpenRecordset(sql)
        If Not mydaorecc.EOF Then
            If Not IsDBNull(mydaorecc.Fields("Value").Value) AndAlso Not mydaorecc.Fields("Value").Value = 0 Then
                writer.WriteLine("<tr>")
                writer.WriteLine("<td class=s1>" & "Height (m)" & "</td>")

                writer.WriteLine("<td class=s1>" & mydaorecc.Fields("Value").Value & "</td>")
                writer.WriteLine("</tr>")
            End If
        End If
        mydaorecc.Close()

        ' When TeltaFen_Mode is zero or below, the distance and edge-length rows are never queried
        ' or written.
        If TeltaFen_Mode > 0 Then
            sql = "SELECT * from [Data] where [Land ID] = " & CLng(LID) & " and [Parameter ID] = -9"
            mydaorecc = my_dbdao.OpenRecordset(sql)
            If Not mydaorecc.EOF Then
                ' The nested Ifs give the same null-then-zero check as the AndAlso form used
                ' above.
                If Not IsDBNull(mydaorecc.Fields("Value").Value) Then
                    If Not mydaorecc.Fields("Value").Value = 0 Then
                        writer.WriteLine("<tr>")
                        writer.WriteLine("<td class=s1>" & "Distance to SNH (m)" & "</td>")

                        writer.WriteLine("<td class=s1>" & mydaorecc.Fields("Value").Value & "</td>")
                        writer.WriteLine("</tr>")
                    End If
                End If
            End If
            mydaorecc.Close()



            ' Parameter ID -10 holds the edge length adjacent to arable land. It is shown under
            ' the same non-null, non-zero rule.
            sql = "SELECT * from [Data] where [Land ID] = " & CLng(LID) & " and [Parameter ID] = -10"
            mydaorecc = my_dbdao.OpenRecordset(sql)
            If Not mydaorecc.EOF Then
                If Not IsDBNull(mydaorecc.Fields("Value").Value) Then
                    If Not mydaorecc.Fields("Value").Value = 0 Then
                        writer.WriteLine("<tr>")
                        writer.WriteLine("<td class=s1>" & "Length of edge adjacent to arable land (m)" & "</td>")

                        writer.WriteLine("<td class=s1>" & mydaorecc.Fields("Value").Value & "</td>")
                        writer.WriteLine("</tr>")
                    End If
                End If
            End If
            mydaorecc.Close()


        End If

        ' The table is closed whether or not any optional rows were written.
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
        ' The last recordset was already closed. Here the reference is dropped, and then the
        ' database is closed and released.
        mydaorecc = Nothing
        my_dbdao.Close()
        my_dbdao = Nothing


    End Sub


#End Region


End Module
