Public Class FileTests

    <Fact>
    Public Sub OpenReadsOneLogAndDrawsIt()
        Dim log = WriteLog("one.DAT", #2026-08-01 09:00#, 120)
        Gui.Run(
            Sub(form)
                form.FileOpen(log)
                Assert.Equal(120L, form.LogLineCount)
                Assert.Equal("one.DAT", form.st_LogFile.Text)
                Assert.True(form.Picture1.Visible)
            End Sub)
    End Sub

End Class
