' Runs eDrawingsApp.exe as its users do, under Mono with command-line options, on the stand-in
' viewer control, which writes one line for each print it is asked for.
Public Class PrintJobTests
    ''' <summary>
    ''' Every argument is wrapped in quotes so that temp paths with spaces stay whole. Standard
    ''' output is read to the end before WaitForExit, so the child cannot block on a full pipe.
    ''' </summary>
    Private Shared Function RunApp(ByRef output As String, ParamArray args As String()) As Integer
        Dim exe = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "eDrawingsApp.exe")
        Dim info As New ProcessStartInfo("mono", """" & exe & """ """ & String.Join(""" """, args) & """") With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        Using app = Process.Start(info)
            output = app.StandardOutput.ReadToEnd()
            app.WaitForExit()
            Return app.ExitCode
        End Using
    End Function

    <Fact>
    Public Sub PrintsTheDrawingWithItsOptionsAndExitsWith1()
        Dim drawing = IO.Path.GetTempFileName()
        Dim output As String = Nothing
        Assert.Equal(1, RunApp(output, "/Z" & drawing, "/PTestPrinter", "/s2", "/e3", "/z0", "/b1", "/O1", "/S1"))
        Assert.Contains("title=""" & IO.Path.GetFileName(drawing) & """ printer=""TestPrinter"" orientation=1 ", output)
        Assert.Contains(" shaded=True draft=False color=False ", output)
        Assert.Contains(" printAll=False pages=2-3 ", output)
    End Sub

    <Fact>
    Public Sub ExitsWithMinus2WhenLoadingFailsAndMinus1WhenPrintingFails()
        Dim output As String = Nothing
        ' Exit codes on Unix are a single unsigned byte, so -2 is read as 254 here and -1 as 255.
        Assert.Equal(254, RunApp(output, "/Z" & IO.Path.Combine(IO.Path.GetTempPath(), "missing.dwg"), "/PTestPrinter"))
        Assert.Equal(255, RunApp(output, "/Z" & IO.Path.GetTempFileName(), "/P"))
        Assert.DoesNotContain("Print5", output)
    End Sub
End Class
