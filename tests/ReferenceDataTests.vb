''' <summary>Start-up's reads of the reference databases the build makes from src/dbases/*.sql.</summary>
Public Class ReferenceDataTests
    Public Sub New()
        UseShippedData()
    End Sub

    <Fact>
    Public Sub Start_up_reads_return_the_shipped_values()
        Assert.Equal(2015, CInt(get_latest_SOLVAVO_year()))
        Assert.Equal(#6/1/2018#, CDate(get_database_version("Impact data", 0)))
        Assert.Equal(#6/1/2015#, CDate(get_database_version("TeltaFen data", 0)))
        Assert.Equal(#6/1/2015#, CDate(get_database_version("SOLVAVO data", 2015)))
        Assert.Equal(#6/1/2015#, CDate(get_nuts3_database_version("NUTS3 data")))
        ' three habitats, cropland left out: the largest Shannon diversity of two equal shares
        TeltaFen_Cropland_in_hab_div = False
        Assert.Equal(Math.Log(2), get_TeltaFen_diversity_max(), 6)
        ' three features, none of them cropland
        Assert.Equal(Math.Log(3), get_TeltaFen_feature_diversity_max(), 6)
        load_TeltaFen_factor_attributes()
        Assert.Equal(1, CInt(TeltaFen_Factor_Attributes(2, 1)))
    End Sub

    <Fact>
    Public Sub A_year_without_a_SOLVAVO_data_version_is_an_error()
        Assert.ThrowsAny(Of Exception)(Function() get_database_version("SOLVAVO data", 2016))
    End Sub
End Class
