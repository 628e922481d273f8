Public Class DraneRoTests

    <Fact>
    Public Sub Main_StartsAStoppedServiceAndPrintsBothStatuses()
        Dim sDienste As String = Path.Combine(Path.GetTempPath(), "DraneRo.Tests." & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sDienste)
        File.WriteAllLines(Path.Combine(sDienste, "DAUpdaterSvc"), {"Stopped", "Stop"})
        Environment.SetEnvironmentVariable("SERVICE_STUB_DIR", sDienste)
        Dim Ausgabe As New StringWriter
        Dim Vorher As TextWriter = Console.Out
        Console.SetOut(Ausgabe)
        Try
            DraneRo.Module1.Main()
        Finally
            Console.SetOut(Vorher)
        End Try

        Assert.Equal({"Status = Stopped", "Can Pause and Continue = False", "Can ShutDown = False", "Can Stop = True", "Status = Running"},
                     Ausgabe.ToString().Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries))
        Assert.Equal("Running", File.ReadAllLines(Path.Combine(sDienste, "DAUpdaterSvc"))(0))
    End Sub

End Class
