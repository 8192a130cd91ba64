''' <summary>Farm files made and changed by the program's own code (CreateFile.vb, the module helpers), through the DAO stand-in.</summary>
Public Class FarmFileTests
    Public Sub New()
        UseShippedData()
    End Sub

    ''' <summary>
    ''' Counts rows by walking the recordset to EOF, since no row count is read from it, and closes
    ''' the database before returning so that the next open of the same file starts fresh.
    ''' </summary>
    Private Shared Function Count(f As String, sql As String) As Integer
        Dim db = New DAO.DBEngine().OpenDatabase(f)
        Dim rs = db.OpenRecordset(sql)
        Dim n = 0
        Do While Not rs.EOF
            n += 1
            rs.MoveNext()
        Loop
        db.Close()
        Return n
    End Function

    <Fact>
    Public Sub A_new_farm_file_has_its_tables_and_version()
        Dim f = NewFarmFile()
        Assert.Equal(8, CInt(get_version(f)))
        Assert.Equal(18, New DAO.DBEngine().OpenDatabase(f).TableDefs.Count)
    End Sub

    <Fact>
    Public Sub Groups_lands_data_and_settings_are_written_read_back_and_deleted()
        ' current_fmdb is the shared file path that the module helpers below act on, so it must be
        ' set before any of them is called.
        current_fmdb = NewFarmFile()
        add_new_group()
        add_new_group()
        ' The helpers number new groups and lands in order, so the second of each is found by its
        ' numbered name.
        Dim gid = get_group_ID_from_name("new group 2")
        add_new_land(gid)
        add_new_land(gid)
        Dim lid = get_land_ID_from_name("New feature 2")
        Assert.Equal(gid, get_group_land_is_in(lid))
        Dim rows = Count(current_fmdb, "SELECT * from [Data] where [Land ID] = " & lid)
        Assert.True(rows > 0, "the new land got no default data rows")

        ' The global is written to the file and then zeroed, so the 12.5 read back can only come
        ' from the stored settings.
        arable_area = 12.5
        store_file_settings(current_fmdb)
        arable_area = 0
        Assert.Equal(12.5, CDbl(get_arable_area()))

        delete_land(lid)
        ' Two lands were added, so one must remain after the delete, with none of the deleted
        ' land's data rows.
        Assert.Equal(1, Count(current_fmdb, "SELECT * from [Land]"))
        Assert.Equal(0, Count(current_fmdb, "SELECT * from [Data] where [Land ID] = " & lid))
    End Sub

    <Fact>
    Public Sub An_older_farm_file_is_brought_up_to_the_current_structure()
        Dim f = NewFarmFile()
        MakeVersion7(f)
        Assert.Equal(7, CInt(get_version(f)))
        ' The update is given the version the file reports, which MakeVersion7 has just set to 7.
        file_structure_update(f, get_version(f))
        Assert.Equal(8, CInt(get_version(f)))
        Dim db = New DAO.DBEngine().OpenDatabase(f)
        Assert.Equal("Value", db.TableDefs("Whole Farm Parameters").Fields("Value").Name)
        db.Close()
    End Sub

    <Fact>
    Public Sub A_parameter_search_finds_names_whatever_their_case()
        current_fmdb = NewFarmFile()
        Dim db = New DAO.DBEngine().OpenDatabase(current_fmdb)
        Dim rs = db.OpenRecordset("SELECT * from [Ranking List]")
        For Each n In {"Alpha Plan", "beta PLAN", "Hedges"}
            rs.AddNew()
            rs.Fields("Ranking name").Value = n
            rs.Update()
        Next
        db.Close()
        Dim lst As New ListBox
        ' Two of the three names contain "plan" in a different case each, and both must match; the
        ' later call with Nothing must give 3 items, not 2 + 3 = 5, so each call refills the list
        ' box rather than adding to it.
        ranking_list_listbox(lst, "plan")
        Assert.Equal({"Alpha Plan", "beta PLAN"}, lst.Items.Cast(Of ItemData).Select(Function(x) x.ItemText).ToArray())
        ranking_list_listbox(lst, Nothing)
        Assert.Equal(3, lst.Items.Count)
    End Sub
End Class
