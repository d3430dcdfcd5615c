Imports System.Diagnostics

Public Class StartTests

    ''' <summary>Starts this test program as the application with the given command line.</summary>
    Private Shared Function Start(ParamArray files As String()) As String
        ' Runs this test assembly under mono, with each argument quoted, so Child.Main starts the
        ' application with the given files on the command line. The assembly's CodeBase URI is
        ' turned into a file path first.
        Dim info As New ProcessStartInfo("mono", String.Join(" ", {New Uri(GetType(Child).Assembly.CodeBase).LocalPath}.Concat(files).Select(Function(a) """" & a & """"))) With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        Using child = Process.Start(info)
            ' A child that hangs is killed after 60 seconds, so the test fails rather than
            ' blocking.
            If Not child.WaitForExit(60000) Then child.Kill()
            Return child.StandardOutput.ReadToEnd().Trim()
        End Using
    End Function

    <Fact>
    Public Sub StartShowsTheMainWindowWithTheDropPromptAndFileCommandsGreyed()
        ' Fields are TboxFM visible, Close enabled, row count and log file label, as joined by
        ' Child.
        Assert.Equal("True|False|0|", Start())
    End Sub

    <Fact>
    Public Sub LogsOnTheCommandLineAreOpenedAndJoined()
        Dim first = WriteLog("cmd1.DAT", #2026-08-01 09:00#, 60)
        Dim second = WriteLog("cmd2.DAT", #2026-08-01 10:29#, 60)
        ' The same join as in FileTests, made from the command line, gives 149 rows.
        Assert.Equal("False|True|149|, cmd1.DAT, cmd2.DAT", Start(first, second))
    End Sub

End Class
