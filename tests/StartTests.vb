Public Class StartTests
    ''' <summary>The program, started as a user starts it, gets past start-up to its main window and home page.</summary>
    <Fact>
    Public Sub Program_starts_to_its_main_window_on_the_shipped_data()
        ' the page shows what start-up read from the shipped databases
        Assert.Contains("Database version installed (SOLVAVO data): " & #6/1/2015#.ToShortDateString, StartProgramHomePage())
    End Sub
End Class
