' Writes an HTML report of feature impacts, shown as icons, for one land feature, group or A-keyed
' set, into an already open StreamWriter. A first query on the aggregated impact table decides
' whether there is any data at all. If there is, the routine passes through three categories (TID
' 1 to 3) in turn. For each category it fills the supplied ListBox with the matching impacts, then
' queries each listed impact again to write one table row holding the icon, the name and the
' horizontal impact bars. The module-level no_impacts_flag is set when nothing is found.
Partial Module Module3

    '****************************************************************************************
    'Routine to write report table for feature impacts for icons
    '****************************************************************************************
    Sub icon_report_table_view(ByVal writer As System.IO.StreamWriter, ByVal GIDorLID As Integer, ByVal tp2 As Integer, ByVal title As String, ByVal hyperlink As Boolean, ByVal lst As ListBox)
        Dim lookup_sql As String
        Dim impact_no, land_feature_no, i, i2, last, no_unweighted_assets, GID, AID, LID As Object
        Dim Cat_id, Imp_Id, Summary_neg, Summary_pos, cat_name, graphic1, link_cat As Object
        Dim no_impacts As Object
        Dim Comp_pos As Object
        Dim Sdb As DAO.Database
        Dim Dbe As DAO.DBEngine
        Dim Sr As DAO.Recordset

        ' Every ID starts at zero. Any tp2 other than 1, 2 or 4 therefore reaches the GID query
        ' with GID = 0 and no_unweighted_assets = 0.
        GID = 0 : LID = 0 : AID = 0 : no_unweighted_assets = 0

        If tp2 = 1 Then
            LID = GIDorLID
            no_unweighted_assets = get_unweighted_size(LID)
        ElseIf tp2 = 2 Then
            GID = GIDorLID
            no_unweighted_assets = get_unweighted_size_group(GID, 0)
        ElseIf tp2 = 4 Then
            AID = GIDorLID
            no_unweighted_assets = get_unweighted_size_group(AID, tp2)
        End If
        ' connect to current feature master database

        Dbe = New DAO.DBEngine
        Sdb = Dbe.OpenDatabase(current_fmdb)
        ' create sql command from  according to the Land_feature selected
        If tp2 = 1 Then
            lookup_sql = "SELECT * from [Impact (aggregated)] where [LID] = " & LID
        ElseIf tp2 = 4 Then
            lookup_sql = "SELECT * from [Impact (aggregated) Group] where [AID] = " & AID
        Else
            lookup_sql = "SELECT * from [Impact (aggregated) Group] where [GID] = " & GID
        End If

        ' This probe only checks whether any rows exist for the chosen ID. It is closed again
        ' before the per-category queries run.
        Sr = Sdb.OpenRecordset(lookup_sql)
        If Sr.EOF Then

            writer.WriteLine("<p>No impacts have been determined for this feature</p>")
            ' This routine only ever sets the module-level flag to True and never resets it, so
            ' callers must clear it themselves.
            no_impacts_flag = True
            If tp2 = 1 Then
                land_feature_no = get_land_feature_ID(LID)
                ' These notes apply only to land features (tp2 = 1) whose feature number is 26 or
                ' 27. For those, the text states that impact data is still to come.
                If land_feature_no = 26 Then
                    writer.WriteLine("<p>Grassland has only been recently added to the software. Impact data has yet to be calculated. It will be provided in an update in the future.</p>")
                End If
                If land_feature_no = 27 Then
                    writer.WriteLine("<p>Arable land has only been recently added to the software. Impact data has yet to be calculated. It will be provided in an update in the future.</p>")
                End If
            End If
            Sr.Close()

            ' Skips every section and goes straight to closing the database, so no title or
            ' heading is written.
            GoTo Conn_end
        End If
        Sr.Close()

        If title <> "" Then writer.WriteLine("<h1>" & title & "</h1>")
        i2 = 0
' Label-based loop over categories: i2 runs 1, 2, 3, and each pass writes one heading and one
' table.
Conn:
        i2 = i2 + 1

        If i2 = 1 Then writer.WriteLine("<h2>Ecosystem Services</h2>")
        If i2 = 2 Then writer.WriteLine("<h2>Biodiversity</h2>")
        If i2 = 3 Then writer.WriteLine("<h2>Management</h2>")
        no_impacts = 0

        If tp2 = 1 Then
            ' Keeps rows whose Level is from 1 to IconDetail + 1. For example, IconDetail = 2
            ' keeps levels 1 to 3.
            lookup_sql = "SELECT * from [Impact (aggregated)] where [LID] = " & LID & " and [TID] = " & i2 & " and [Level] <= " & IconDetail + 1 & " and [Level] <> 0"
        ElseIf tp2 = 4 Then
            lookup_sql = "SELECT * from [Impact (aggregated) Group] where [AID] = " & AID & " and [TID] = " & i2 & " and [Level] <= " & IconDetail + 1 & " and [Level] <> 0"
        Else
            lookup_sql = "SELECT * from [Impact (aggregated) Group] where [GID] = " & GID & " and [TID] = " & i2 & " and [Level] <= " & IconDetail + 1 & " and [Level] <> 0"
        End If
        Sr = Sdb.OpenRecordset(lookup_sql)
        If Sr.EOF = True Then
            writer.WriteLine("<p>None</p>")
            Sr.Close()
            GoTo next_section
        End If
        writer.WriteLine("<table class=table1>")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<thead>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<th></th>")
        writer.WriteLine("<th>Name</th>")
        writer.WriteLine("<th>Impact</th>")

        writer.WriteLine("</tr>")
        writer.WriteLine("</thead>")


        ' In DAO, RecordCount is only complete once the recordset has been moved to its end. That
        ' is why it moves last and then back to first before the count is used as the loop bound.
        Sr.MoveLast()
        last = Sr.RecordCount
        Sr.MoveFirst()
        ' The ListBox is used as a working list and is cleared for each category. Its items carry
        ' the display name and the impact ID, and the rows are later written in the list's item
        ' order.
        lst.Items.Clear()
        i = 0
Conn1:

        i = i + 1
        If Sr.Fields("Level").Value = 0 Then GoTo Conn2
        Cat_id = Sr.Fields("TID").Value
        Imp_Id = Sr.Fields("IID").Value

        lst.Items.Add(New ItemData(get_impact_name_central(Imp_Id, Cat_id, 2), Imp_Id))

Conn2:
        If i = last Then GoTo Conn3
        Sr.MoveNext()
        GoTo Conn1
Conn3:
        Sr.Close()

        ' Starts at -1 so that the first increment reads list index 0.
        i = -1
Conn4:
        i = i + 1

        Imp_Id = CType(lst.Items(i), ItemData).s


        If tp2 = 1 Then
            lookup_sql = "SELECT * from [Impact (aggregated)] where [LID] = " & LID & " and [TID] = " & i2 & " and [Level] <= " & IconDetail + 1 & " and [IID] = " & Imp_Id & " and [Level] <> 0"
        ElseIf tp2 = 4 Then
            lookup_sql = "SELECT * from [Impact (aggregated) Group] where [AID] = " & AID & " and [TID] = " & i2 & " and [Level] <= " & IconDetail + 1 & " and [IID] = " & Imp_Id & " and [Level] <> 0"
        Else
            lookup_sql = "SELECT * from [Impact (aggregated) Group] where [GID] = " & GID & " and [TID] = " & i2 & " and [Level] <= " & IconDetail + 1 & " and [IID] = " & Imp_Id & " and [Level] <> 0"
        End If
        Sr = Sdb.OpenRecordset(lookup_sql)
        Cat_id = Sr.Fields("TID").Value
        ' Rows whose TID differs from the current category are skipped without writing a row.
        If i2 <> Cat_id Then GoTo Conn5
        Imp_Id = Sr.Fields("IID").Value

        ' The bars are scaled against the unweighted asset count times 100. For example, 12 assets
        ' gives a reference value of 1200.
        Comp_pos = no_unweighted_assets * 100 'sum(no of assets * 100
        no_impacts = no_impacts + 1

        Summary_neg = Sr.Fields("Sneg").Value
        Summary_pos = Sr.Fields("Spos").Value


        writer.WriteLine("<tr>")
        cat_name = get_impact_name_central(Imp_Id, Cat_id, 2)
        ' Turns "&" into "and" so a bare ampersand never reaches the alt text or the name cell.
        cat_name = Replace(cat_name, "&", "and")
        graphic1 = "impact_"
        If Cat_id = 1 Then graphic1 = graphic1 & "ES_"
        If Cat_id = 2 Then graphic1 = graphic1 & "BD_"
        If Cat_id = 3 Then graphic1 = graphic1 & "MG_"

        ' For example, category 2 and impact 15 give graphics/impact_BD_15.png.
        graphic1 = graphic1 & Imp_Id
        graphic1 = "graphics/" & graphic1 & ".png"

        If hyperlink Then
            link_cat = Cat_id
            ' With hyperlink set, the icon links to a target built from the impact ID and the
            ' category, for example 15.ii2.
            writer.WriteLine("<td class=s1 style=""width: " & IconSize & "px; text-align: center; height: " & IconSize & "px;" & """><a href=" & Imp_Id & ".ii" & link_cat & "><img alt=" & """" & cat_name & """" & " style=""border: 0px; width: " & IconSize & "px; height: " & IconSize & "px;" & """" & " src=" & """" & graphic1 & """" & "></a></td>")
        Else
            writer.WriteLine("<td class=s1 style=""width: " & IconSize & "px; text-align: center; height: " & IconSize & "px;" & """>" & "<img alt=" & """" & cat_name & """" & " style=""border: 0px; width: " & IconSize & "px; height: " & IconSize & "px;" & """" & " src=" & """" & graphic1 & """" & "></td>")
        End If

        writer.WriteLine("<td class=s1>" & cat_name & "</td>")

        writer.WriteLine("<td class=s1 style=""width: " & IconSize & "px; text-align: center; " & """>")
        html_impact_horizontal_bars(writer, CDbl(Summary_neg), CDbl(Summary_pos), CDbl(Comp_pos))

        writer.WriteLine("</td>")
        writer.WriteLine("</tr>")

Conn5:
        Sr.Close()
        ' Repeats until the last list index has been processed.
        If i <> lst.Items.Count - 1 Then GoTo Conn4

next_tp2:
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
next_section:

        ' After category 3 the loop ends and the footer with the definition link is written once.
        If i2 <> 3 Then GoTo Conn
        writer.WriteLine("</p>")
        writer.WriteLine("<div class=nonPrintable>")
        writer.WriteLine("<p>" & definition_link("Click here for an explanation/defintion of the impact icons", 4) & "</p>")
        writer.WriteLine("</div>")

' Both the normal path and the no-data path meet here, so the database opened above is always
' closed.
Conn_end:
        Sr = Nothing

        Sdb.Close()
        Sdb = Nothing
    End Sub

End Module
