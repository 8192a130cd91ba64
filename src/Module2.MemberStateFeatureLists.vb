' Loads lookup tables from the Access database at efadb through DAO and fills WinForms list
' controls with ItemData entries, each built from a name column and an ID column. Each method
' creates its own DBEngine, opens the database, reads a whole table with SELECT *, and adds one
' item per row. It then closes the recordset before the database. Several methods also choose a
' selection afterwards: a row matched by name, an ID passed in, or an ID read from the
' application's saved settings, falling back to the first item. No state is shared between methods
' apart from the efadb path and the ItemData type.
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Data.OleDb
Imports DAO

Partial Module Module2

    ''' <summary>
    ''' Fills a toolstrip combo with impacts and preselects the one named sp, or else the first
    ''' entry. TeltaFen_impacts_list_combo repeats this logic, so keep the two in step.
    ''' </summary>
    Public Sub TeltaFen_impacts_list_toolstripcombo(lst As ToolStripComboBox, sp As String)
        Dim dbsNorthwind As DAO.Database
        Dim strsql As String
        Dim rstData As DAO.Recordset
        Dim dbengine As New DAO.DBEngine
        Dim i, upper
        Dim j As Integer
        Dim spid, rv As Object
        ' Zero means "no row matched sp". It is tested after loading to fall back to selecting the
        ' first item.
        spid = 0
        ' The arguments follow DAO's OpenDatabase(name, options, read-only, connect) order: opened
        ' shared, not read-only, with the connect string supplying the password.
        dbsNorthwind = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_PASSWORD")
        strsql = "SELECT * from [TeltaFen Impacts]"
        rstData = dbsNorthwind.OpenRecordset(strsql)
        lst.Items.Clear()
        ' An empty recordset starts at EOF, and DAO raises an error on MoveLast when there is no
        ' current record, so this branch closes without moving.
        If rstData.EOF Then
            rstData.Close()
        Else
            ' RecordCount on a DAO dynaset only counts rows visited so far, so MoveLast forces the
            ' full count and MoveFirst rewinds. For example, with 12 rows, upper becomes 12 and
            ' the loop reads each row once.
            rstData.MoveLast()
            upper = rstData.RecordCount
            rstData.MoveFirst()
            For i = 1 To upper
                lst.Items.Add(New ItemData(rstData.Fields("Impact name").Value, rstData.Fields("IID").Value))
                ' Jet field names are case-insensitive, so "Impact Name" and "Impact name" are the
                ' same column. If several rows carry the name sp, the last one's IID is kept
                ' because the assignment repeats. A matching row whose IID is 0 leaves spid at 0,
                ' so the first item is selected instead.
                If rstData.Fields("Impact Name").Value = sp Then spid = rstData.Fields("IID").Value
                rstData.MoveNext()
            Next
            rstData.Close()
            If lst.Items.Count > 0 Then
                If spid = 0 Then
                    lst.SelectedIndex = 0
                Else
                    ' Finds the first item whose s equals spid. Exit For stops there, so if two
                    ' items match, the earlier one is selected.
                    For j = 0 To lst.Items.Count - 1
                        rv = CType(lst.Items(j), ItemData).s
                        If rv = spid Then
                            lst.SelectedIndex = j
                            Exit For
                        End If
                    Next
                End If
            End If
        End If
        ' The recordset was already closed in whichever branch ran, so only the reference is
        ' dropped before the database is closed.
        rstData = Nothing
        dbsNorthwind.Close()
        dbsNorthwind = Nothing
    End Sub


    ''' <summary>
    ''' Same loading, name matching and fallback as the toolstrip version above, but for a plain
    ''' ComboBox. A change to the matching rules belongs in both.
    ''' </summary>
    Public Sub TeltaFen_impacts_list_combo(lst As ComboBox, sp As String)
        Dim dbsNorthwind As DAO.Database
        Dim strsql As String
        Dim rstData As DAO.Recordset
        Dim dbengine As New DAO.DBEngine
        Dim i, upper
        Dim j As Integer
        Dim spid, rv As Object
        spid = 0
        dbsNorthwind = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_PASSWORD")
        strsql = "SELECT * from [TeltaFen Impacts]"
        rstData = dbsNorthwind.OpenRecordset(strsql)
        lst.Items.Clear()
        If rstData.EOF Then
            rstData.Close()
        Else
            ' Forces the full record count as in the toolstrip version; without MoveLast, upper
            ' could be smaller than the table and rows would be missed.
            rstData.MoveLast()
            upper = rstData.RecordCount
            rstData.MoveFirst()
            For i = 1 To upper
                lst.Items.Add(New ItemData(rstData.Fields("Impact name").Value, rstData.Fields("IID").Value))
                If rstData.Fields("Impact Name").Value = sp Then spid = rstData.Fields("IID").Value
                rstData.MoveNext()
            Next
            rstData.Close()
            If lst.Items.Count > 0 Then
                If spid = 0 Then
                    lst.SelectedIndex = 0
                Else
                    For j = 0 To lst.Items.Count - 1
                        rv = CType(lst.Items(j), ItemData).s
                        If rv = spid Then
                            lst.SelectedIndex = j
                            Exit For
                        End If
                    Next
                End If
            End If
        End If
        rstData = Nothing
        dbsNorthwind.Close()
        dbsNorthwind = Nothing
    End Sub

    ''' <summary>
    ''' Lists every map by name with its MapID. No selection is made, so after Clear the combo has
    ''' no selected item until the caller sets one.
    ''' </summary>
    Public Sub map_list_combobox(lst As ComboBox)
        Dim dbsNorthwind As DAO.Database
        Dim strsql As String
        Dim rstData As DAO.Recordset
        Dim dbengine As New DAO.DBEngine
        Dim i, upper
        dbsNorthwind = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_PASSWORD")
        strsql = "SELECT * from [Maps]"
        rstData = dbsNorthwind.OpenRecordset(strsql)
        lst.Items.Clear()
        If rstData.EOF Then
            rstData.Close()
        Else
            rstData.MoveLast()
            upper = rstData.RecordCount
            rstData.MoveFirst()
            For i = 1 To upper
                lst.Items.Add(New ItemData(rstData.Fields("Map name").Value, rstData.Fields("MapID").Value))
                rstData.MoveNext()
            Next
            rstData.Close()
        End If
        rstData = Nothing
        dbsNorthwind.Close()
        dbsNorthwind = Nothing
    End Sub

    ''' <summary>
    ''' Lists every data item with its DID and always selects the first entry afterwards.
    ''' </summary>
    Public Sub data_items_list_listbox(lst As ListBox)
        Dim dbsNorthwind As DAO.Database
        Dim strsql As String
        Dim rstData As DAO.Recordset
        Dim dbengine As New DAO.DBEngine
        Dim i, upper
        dbsNorthwind = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_PASSWORD")
        strsql = "SELECT * from [Data Items]"
        rstData = dbsNorthwind.OpenRecordset(strsql)
        lst.Items.Clear()
        ' Unlike the other loaders, this one moves to the last record without first testing EOF.
        rstData.MoveLast()
        upper = rstData.RecordCount
        rstData.MoveFirst()
        For i = 1 To upper
            lst.Items.Add(New ItemData(rstData.Fields("Data Item Name").Value, rstData.Fields("DID").Value))
            rstData.MoveNext()
        Next
        rstData.Close()
        lst.SelectedIndex = 0
        rstData = Nothing
        dbsNorthwind.Close()
        dbsNorthwind = Nothing
    End Sub

    ''' <summary>
    ''' Same pattern as the impacts loaders, matching sp against "Parameter name" and selecting the
    ''' item whose s equals the matched "Parameter ID". An unmatched sp selects the first item.
    ''' </summary>
    Public Sub parameter_list(lst As ListBox, sp As String)
        Dim dbsNorthwind As DAO.Database
        Dim strsql As String
        Dim rstData As DAO.Recordset
        Dim dbengine As New DAO.DBEngine
        Dim i, upper
        Dim j As Integer
        Dim spid, rv
        spid = 0
        dbsNorthwind = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_PASSWORD")
        strsql = "SELECT * from [Parameters]"
        rstData = dbsNorthwind.OpenRecordset(strsql)
        lst.Items.Clear()
        If rstData.EOF Then
            rstData.Close()
        Else
            rstData.MoveLast()
            upper = rstData.RecordCount
            rstData.MoveFirst()
            For i = 1 To upper
                lst.Items.Add(New ItemData(rstData.Fields("Parameter name").Value, rstData.Fields("Parameter ID").Value))
                ' When several parameters share the name sp, the last one's ID wins, since each
                ' match overwrites spid.
                If rstData.Fields("Parameter name").Value = sp Then spid = rstData.Fields("Parameter ID").Value
                rstData.MoveNext()
            Next
            rstData.Close()
            If lst.Items.Count > 0 Then
                If spid = 0 Then
                    lst.SelectedIndex = 0
                Else
                    For j = 0 To lst.Items.Count - 1
                        rv = CType(lst.Items(j), ItemData).s
                        If rv = spid Then
                            lst.SelectedIndex = j
                            Exit For
                        End If
                    Next
                End If
            End If
        End If
        rstData = Nothing
        dbsNorthwind.Close()
        dbsNorthwind = Nothing
    End Sub

    ''' <summary>
    ''' tp filters the rows: when tp is 1, parameters whose "Parameter SEI" is 2 are left out. Any
    ''' other tp lists every parameter.
    ''' </summary>
    Public Sub parameter_list_Toolstrip(lst As ToolStripComboBox, tp As Integer)
        Dim dbsNorthwind As DAO.Database
        Dim strsql As String
        Dim rstData As DAO.Recordset
        Dim dbengine As New DAO.DBEngine
        Dim i, upper
        dbsNorthwind = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_PASSWORD")
        strsql = "SELECT * from [Parameters]"
        rstData = dbsNorthwind.OpenRecordset(strsql)
        lst.Items.Clear()
        If rstData.EOF Then
            rstData.Close()
        Else
            rstData.MoveLast()
            upper = rstData.RecordCount
            rstData.MoveFirst()
            For i = 1 To upper
                If tp = 1 Then
                    ' The jump lands on MoveNext, so skipped rows still advance the cursor and the
                    ' loop still runs exactly upper times. For example, with SEI values 1, 2, 1, 2
                    ' and tp = 1, only the first and third rows are added.
                    If rstData.Fields("Parameter SEI").Value = 2 Then GoTo x
                End If
                lst.Items.Add(New ItemData(rstData.Fields("Parameter name").Value, rstData.Fields("Parameter ID").Value))
x:
                rstData.MoveNext()
            Next
            rstData.Close()
        End If
        rstData = Nothing
        dbsNorthwind.Close()
        dbsNorthwind = Nothing
        ' Selection happens after the database is closed. The count check matters because the SEI
        ' filter can leave the list empty even when the table is not.
        If lst.Items.Count > 0 Then lst.SelectedIndex = 0
    End Sub


    ''' <summary>
    ''' Lists features by short name with their Feature ID, then selects the first one if any were
    ''' added.
    ''' </summary>
    Public Sub feature_list_toolstrip(lst As ToolStripComboBox)
        Dim dbsNorthwind As DAO.Database
        Dim strsql As String
        Dim rstData As DAO.Recordset
        Dim dbengine As New DAO.DBEngine
        Dim i, upper
        dbsNorthwind = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_PASSWORD")
        strsql = "SELECT * from [Features]"
        rstData = dbsNorthwind.OpenRecordset(strsql)
        lst.Items.Clear()
        If rstData.EOF Then
            rstData.Close()
        Else
            rstData.MoveLast()
            upper = rstData.RecordCount
            rstData.MoveFirst()
            For i = 1 To upper
                ' Rows with a null short name are skipped, so the item count can be below
                ' RecordCount. For example, 10 rows with 3 nulls give 7 items, and item indexes no
                ' longer line up with row positions.
                If Not IsDBNull(rstData.Fields("Feature name short").Value) Then
                    lst.Items.Add(New ItemData(rstData.Fields("Feature name short").Value, rstData.Fields("Feature ID").Value))
                End If
                rstData.MoveNext()
            Next
            rstData.Close()
        End If
        rstData = Nothing
        dbsNorthwind.Close()
        dbsNorthwind = Nothing
        If lst.Items.Count > 0 Then lst.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Same loading and null filtering as feature_list_toolstrip, for a ListBox.
    ''' </summary>
    Public Sub feature_list_listbox(lst As ListBox)
        Dim dbsNorthwind As DAO.Database
        Dim strsql As String
        Dim rstData As DAO.Recordset
        Dim dbengine As New DAO.DBEngine
        Dim i, upper
        dbsNorthwind = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_PASSWORD")
        strsql = "SELECT * from [Features]"
        rstData = dbsNorthwind.OpenRecordset(strsql)
        lst.Items.Clear()
        If rstData.EOF Then
            rstData.Close()
        Else
            rstData.MoveLast()
            upper = rstData.RecordCount
            rstData.MoveFirst()
            For i = 1 To upper
                If Not IsDBNull(rstData.Fields("Feature name short").Value) Then
                    lst.Items.Add(New ItemData(rstData.Fields("Feature name short").Value, rstData.Fields("Feature ID").Value))
                End If
                rstData.MoveNext()
            Next
            rstData.Close()
        End If
        rstData = Nothing
        dbsNorthwind.Close()
        dbsNorthwind = Nothing
        If lst.Items.Count > 0 Then lst.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Same loading and null filtering as feature_list_toolstrip, for a ComboBox.
    ''' </summary>
    Public Sub feature_list_combobox(lst As ComboBox)
        Dim dbsNorthwind As DAO.Database
        Dim strsql As String
        Dim rstData As DAO.Recordset
        Dim dbengine As New DAO.DBEngine
        Dim i, upper
        dbsNorthwind = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_PASSWORD")
        strsql = "SELECT * from [Features]"
        rstData = dbsNorthwind.OpenRecordset(strsql)
        lst.Items.Clear()
        If rstData.EOF Then
            rstData.Close()
        Else
            rstData.MoveLast()
            upper = rstData.RecordCount
            rstData.MoveFirst()
            For i = 1 To upper
                If Not IsDBNull(rstData.Fields("Feature name short").Value) Then
                    lst.Items.Add(New ItemData(rstData.Fields("Feature name short").Value, rstData.Fields("Feature ID").Value))
                End If
                rstData.MoveNext()
            Next
            rstData.Close()
        End If
        rstData = Nothing
        dbsNorthwind.Close()
        dbsNorthwind = Nothing
        If lst.Items.Count > 0 Then lst.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Fills a CheckedListBox with the same filtered feature rows. No item is selected or checked
    ''' here.
    ''' </summary>
    Public Sub feature_list_checkbox(lst As CheckedListBox)
        Dim dbsNorthwind As DAO.Database
        Dim strsql As String
        Dim rstData As DAO.Recordset
        Dim dbengine As New DAO.DBEngine
        Dim i, upper
        dbsNorthwind = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_PASSWORD")
        strsql = "SELECT * from [Features]"
        rstData = dbsNorthwind.OpenRecordset(strsql)
        lst.Items.Clear()
        If rstData.EOF Then
            rstData.Close()
        Else
            rstData.MoveLast()
            upper = rstData.RecordCount
            rstData.MoveFirst()
            For i = 1 To upper
                If Not IsDBNull(rstData.Fields("Feature name short").Value) Then
                    lst.Items.Add(New ItemData(rstData.Fields("Feature name short").Value, rstData.Fields("Feature ID").Value))
                End If
                rstData.MoveNext()
            Next
            rstData.Close()
        End If
        rstData = Nothing
        dbsNorthwind.Close()
        dbsNorthwind = Nothing
    End Sub

    ''' <summary>
    ''' Lists every member state, then selects the one whose ID was saved in the application
    ''' settings, or the first entry when the setting is 0 or missing.
    ''' </summary>
    Public Sub MS_list(lst As ComboBox)
        Dim dbsNorthwind As DAO.Database
        Dim strsql As String
        Dim rstData As DAO.Recordset
        Dim dbengine As New DAO.DBEngine
        Dim upper, i, mid, rv
        Dim j As Integer
        dbsNorthwind = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_PASSWORD")
        strsql = "SELECT * from [Member States]"
        rstData = dbsNorthwind.OpenRecordset(strsql)
        ' There is no EOF test before MoveLast here; the loop relies on RecordCount, as in the
        ' other loaders.
        rstData.MoveLast()
        upper = rstData.RecordCount
        rstData.MoveFirst()
        lst.Items.Clear()
        For i = 1 To upper
            lst.Items.Add(New ItemData(rstData.Fields("Member State Name").Value, rstData.Fields("Member State ID").Value))
            rstData.MoveNext()
        Next
        rstData.Close()
        rstData = Nothing
        dbsNorthwind.Close()
        dbsNorthwind = Nothing
        ' GetSetting reads the stored value under the product name and the "Settings" section,
        ' returning 0 when the key is absent. CInt turns the stored text into a number for the
        ' comparison below.
        mid = CInt(GetSetting(Application.ProductName, "Settings", "MemberState", 0))
        If lst.Items.Count > 0 Then
            If mid = 0 Then
                lst.SelectedIndex = 0
            Else
                For j = 0 To lst.Items.Count - 1
                    rv = CType(lst.Items(j), ItemData).s
                    ' Exit Sub ends the search at the first match. If no item carries the stored
                    ' ID, the combo is left with no selection after the earlier Clear.
                    If rv = mid Then
                        lst.SelectedIndex = j
                        Exit Sub
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same list as MS_list, but the ID to select comes from MSID instead of saved settings. MSID =
    ''' 0 selects the first entry.
    ''' </summary>
    Public Sub MS_list_listbox(lst As ListBox, MSID As Integer)
        Dim dbsNorthwind As DAO.Database
        Dim strsql As String
        Dim rstData As DAO.Recordset
        Dim dbengine As New DAO.DBEngine
        Dim upper, i, rv
        Dim j As Integer
        dbsNorthwind = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_PASSWORD")
        strsql = "SELECT * from [Member States]"
        rstData = dbsNorthwind.OpenRecordset(strsql)
        rstData.MoveLast()
        upper = rstData.RecordCount
        rstData.MoveFirst()
        lst.Items.Clear()
        For i = 1 To upper
            lst.Items.Add(New ItemData(rstData.Fields("Member State Name").Value, rstData.Fields("Member State ID").Value))
            rstData.MoveNext()
        Next
        rstData.Close()
        rstData = Nothing
        dbsNorthwind.Close()
        dbsNorthwind = Nothing
        If lst.Items.Count > 0 Then
            If MSID = 0 Then
                lst.SelectedIndex = 0
            Else
                For j = 0 To lst.Items.Count - 1
                    rv = CType(lst.Items(j), ItemData).s
                    ' A nonzero MSID with no matching member state leaves the list without a
                    ' selection.
                    If rv = MSID Then
                        lst.SelectedIndex = j
                        Exit Sub
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' showEU adds a leading entry with ID 0. tp picks which saved setting drives the selection: 1
    ''' uses MemberState, 2 uses MemberStateAdmin, and any other value uses none, so the first entry
    ''' is chosen.
    ''' </summary>
    Public Sub MS_toolstrip_list(lst As ToolStripComboBox, tp As Integer, showEU As Boolean)
        Dim dbsNorthwind As DAO.Database
        Dim strsql As String
        Dim rstData As DAO.Recordset
        Dim dbengine As New DAO.DBEngine
        Dim upper, i, mid, rv
        Dim j As Integer
        dbsNorthwind = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_PASSWORD")
        strsql = "SELECT * from [Member States]"
        rstData = dbsNorthwind.OpenRecordset(strsql)
        rstData.MoveLast()
        upper = rstData.RecordCount
        rstData.MoveFirst()
        lst.Items.Clear()
        If showEU Then
            ' This entry is added before the member states, so when showEU is True every member
            ' state sits one index further down. A mid of 0 then selects this entry.
            lst.Items.Add(New ItemData("European Union", 0))
        End If
        For i = 1 To upper
            lst.Items.Add(New ItemData(rstData.Fields("Member State Name").Value, rstData.Fields("Member State ID").Value))
            rstData.MoveNext()
        Next
        rstData.Close()
        rstData = Nothing
        dbsNorthwind.Close()
        dbsNorthwind = Nothing
        mid = 0
        ' Only one of these two lines can apply for a given tp. For any other tp, mid stays 0.
        If tp = 1 Then mid = CInt(GetSetting(Application.ProductName, "Settings", "MemberState", 0))
        If tp = 2 Then mid = CInt(GetSetting(Application.ProductName, "Settings", "MemberStateAdmin", 0))
        If lst.Items.Count > 0 Then
            If mid = 0 Then
                lst.SelectedIndex = 0
            Else
                ' The search compares s values, not positions, so the EU offset does not matter.
                ' For example, with showEU True, tp = 2 and MemberStateAdmin stored as 7, the item
                ' whose s is 7 is selected wherever it sits.
                For j = 0 To lst.Items.Count - 1
                    rv = CType(lst.Items(j), ItemData).s
                    If rv = mid Then
                        lst.SelectedIndex = j
                        Exit Sub
                    End If
                Next
            End If
        End If
    End Sub


End Module
