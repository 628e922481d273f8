''' <summary>
''' Tests DraneRo's console Main against service stub files in the folder named by SERVICE_STUB_DIR.
''' Main_ausführen points that variable at a fresh temp folder, captures all that Main writes to the
''' console and returns the non-empty lines. One test seeds a stopped DAUpdaterSvc and checks the
''' printed statuses and the file's first line afterwards. The other leaves the folder empty and
''' expects the not-found message.
''' </summary>
Public Class DraneRoTests

    ''' <summary>
    ''' Runs DraneRo's Main on the services in sDienste and returns the lines it printed.
    ''' </summary>
    Private Shared Function Main_ausführen(ByVal sDienste As String) As String()
        ' The variable is set for the whole process, so it stays in effect after this call
        ' returns.
        Environment.SetEnvironmentVariable("SERVICE_STUB_DIR", sDienste)
        Dim Ausgabe As New StringWriter
        Dim Vorher As TextWriter = Console.Out
        Console.SetOut(Ausgabe)
        Try
            DraneRo.Module1.Main()
        Finally
            ' Restored in Finally, so a Main that throws does not leave later console output
            ' captured.
            Console.SetOut(Vorher)
        End Try
        ' RemoveEmptyEntries drops the empty entry that follows the last newline.
        Return Ausgabe.ToString().Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    <Fact>
    Public Sub Main_StartsAStoppedServiceAndPrintsBothStatuses()
        Dim sDienste As String = Path.Combine(Path.GetTempPath(), "DraneRo.Tests." & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sDienste)
        File.WriteAllLines(Path.Combine(sDienste, "DAUpdaterSvc"), {"Stopped", "Stop"})

        Assert.Equal({"Status = Stopped", "Can Pause and Continue = False", "Can ShutDown = False", "Can Stop = True", "Status = Running"},
                     Main_ausführen(sDienste))
        ' Main is expected to rewrite the stub's first line from Stopped to Running.
        Assert.Equal("Running", File.ReadAllLines(Path.Combine(sDienste, "DAUpdaterSvc"))(0))
    End Sub

    <Fact>
    Public Sub Main_ReportsAServiceThatIsNotInstalled()
        Dim sDienste As String = Path.Combine(Path.GetTempPath(), "DraneRo.Tests." & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sDienste)

        Assert.Equal({"Service DAUpdaterSvc was not found on computer '.'."}, Main_ausführen(sDienste))
    End Sub

End Class
