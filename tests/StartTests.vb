Public Class StartTests
    ''' <summary>The program, started as a user starts it, gets past start-up to its main window and home page.</summary>
    <Fact>
    Public Sub Program_starts_to_its_main_window_on_the_shipped_data()
        Dim product = "SOLVAVO Calculator"
        Dim exe = TestDir & "/ZaldeNor.exe"
        SaveSetting(product, "Settings", "SoftwareVersion", Reflection.AssemblyName.GetAssemblyName(exe).Version.ToString)
        SaveSetting(product, "Settings", "FirstUse", "False")
        SaveSetting(product, "Settings", "ShowSplash", "False")
        Dim home = TestDir & "/home.htm"
        If File.Exists(home) Then File.Delete(home)
        Dim p = Process.Start(New ProcessStartInfo("mono", """" & exe & """") With {.UseShellExecute = False})
        Try
            Dim waited = 0
            Do While Not File.Exists(home) AndAlso waited < 60000 AndAlso Not p.HasExited
                Threading.Thread.Sleep(250) : waited += 250
            Loop
            Assert.False(p.HasExited, "the program ended during start-up")
            Assert.True(File.Exists(home), "no home page was written")
            Threading.Thread.Sleep(500)
            ' the page shows what start-up read from the shipped databases
            Assert.Contains("Database version installed (SOLVAVO data): " & #6/1/2015#.ToShortDateString, File.ReadAllText(home))
        Finally
            If Not p.HasExited Then p.Kill()
        End Try
    End Sub
End Class
