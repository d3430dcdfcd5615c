Imports System.Diagnostics

Public Class StartTests

    ''' <summary>Starts this test program as the application with the given command line.</summary>
    Private Shared Function Start(ParamArray files As String()) As String
        Dim info As New ProcessStartInfo("mono", String.Join(" ", {New Uri(GetType(Child).Assembly.CodeBase).LocalPath}.Concat(files).Select(Function(a) """" & a & """"))) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Using child = Process.Start(info)
            Dim output = child.StandardOutput.ReadToEnd() & child.StandardError.ReadToEnd()
            Assert.True(child.WaitForExit(60000))
            Return output.Trim()
        End Using
    End Function

    <Fact>
    Public Sub StartShowsTheMainWindowWithTheDropPromptAndFileCommandsGreyed()
        Assert.Equal("True|False|0|", Start())
    End Sub

End Class
