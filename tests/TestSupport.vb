<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: the program's globals pointed at the reference databases the build made
''' (copied beside the tests), as MyApplication_Startup sets them, and new farm files made by the
''' program's own CreateNewMDB.
''' </summary>
Module TestSupport
    Public ReadOnly TestDir As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c, "\"c)

    Sub UseShippedData()
        efadb = TestDir & "\dbases\SOLVAVO_db.mdb"
        nuts3db = TestDir & "\dbases\NUTS3_data.mdb"
        LAD_path = TestDir
        current_userfile_version = 8
        default_SOLVAVO_year = 2015
        latest_SOLVAVO_year = get_latest_SOLVAVO_year()
        current_SOLVAVO_year = latest_SOLVAVO_year
        efadb_version = get_database_version("SOLVAVO data", default_SOLVAVO_year)
        TeltaFen_diversity_max = get_TeltaFen_diversity_max()
        TeltaFen_feature_diversity_max = get_TeltaFen_feature_diversity_max()
        load_TeltaFen_factor_attributes()
        decimal_sym = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        decimal_sym_ascii = Asc(decimal_sym)
    End Sub

    ''' <summary>A new, empty farm file in a folder of its own, made as the hub's "nnn" link makes it.</summary>
    Function NewFarmFile(Optional name As String = "farm") As String
        Dim folder = Path.Combine(Path.GetTempPath(), "zaldenor-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim f = Path.Combine(folder, name & ".solvavo")
        CreateNewMDB(f, 64, 2)
        Return f
    End Function
End Module
