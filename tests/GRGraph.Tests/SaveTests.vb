''' <summary>
''' Checks the split save that is offered only for logs longer than 65000 records. The parts are
''' written next to the log as numbered files. The tests compare the parts' lines in name order with
''' the source, and check that each part holds whole 64-byte records and can be opened again.
''' </summary>
Public Class SaveTests

    <Theory>
    <InlineData(65001)>
    <InlineData(65600)>
    Public Sub SplitSaveWritesNumberedPartsThatHoldTheWholeLog(records As Integer)
        ' 10-second records from midnight, each 64 bytes with CR LF.
        Dim log = WriteLog("big" & records & ".DAT", #2026-08-01 00:00#, records, 10)
        Gui.Run(
            Sub(form)
                form.FileOpen(log)
                Assert.True(form.Bar_File_Save.Enabled)
                ' Saving shows two boxes or dialogs, and each is answered OK.
                Gui.Answers.Enqueue(Reply(DialogResult.OK))
                Gui.Answers.Enqueue(Reply(DialogResult.OK))
                form.Bar_File_Save.PerformClick()
            End Sub)
        ' The numbers are zero-padded, so name order is part order.
        Dim parts = Directory.GetFiles(Logs.Folder, "big" & records & "_*.DAT").OrderBy(Function(f) f).ToArray()
        Assert.Equal(File.ReadAllLines(log), parts.SelectMany(AddressOf File.ReadAllLines))
        ' Numbering starts at 01.
        Assert.Equal(Path.Combine(Logs.Folder, "big" & records & "_01.DAT"), parts(0))
        Assert.Equal(records * 64L, New FileInfo(log).Length)
        Assert.All(parts, Sub(part) Assert.Equal(File.ReadAllLines(part).Length * 64L, New FileInfo(part).Length))
        Gui.Run(
            Sub(form)
                form.FileOpen(parts.Last())
                ' The last part holds the remainder and must load as a log on its own.
                Assert.Equal(CLng(File.ReadAllLines(parts.Last()).Length), form.LogLineCount)
            End Sub)
    End Sub

    <Fact>
    Public Sub SplitSaveStaysOffForLogsOf65000RecordsOrFewer()
        ' Exactly 65000 records is the limit at which the split save stays greyed.
        Dim log = WriteLog("full.DAT", #2026-08-01 00:00#, 65000, 10)
        Gui.Run(
            Sub(form)
                form.FileOpen(log)
                Assert.Equal(65000L, form.LogLineCount)
                Assert.False(form.Bar_File_Save.Enabled)
            End Sub)
    End Sub

End Class
