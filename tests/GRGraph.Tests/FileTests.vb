''' <summary>
''' Exercises opening, joining, dropping, closing and exiting, plus reading settings files, on a
''' real frmMain. Each test writes its files into Logs.Folder with WriteLog or WriteText, then
''' drives the form inside Gui.Run on the one UI thread. Any box or dialog the form shows is
''' answered by Gui's timer from Gui.Answers, in queue order, and its text is kept in Gui.Said.
''' Tests check Gui.Said after Gui.Run returns, so both the order of the boxes and their count are
''' part of what is checked.
''' </summary>
Public Class FileTests

    ''' <summary>
    ''' No real drag takes place. The paths go into a DataObject in the FileDrop format, with key
    ''' state 0, point 0,0 and Copy as both the allowed effect and the effect, and Raise calls the
    ''' control's own OnDragDrop through reflection.
    ''' </summary>
    Private Shared Sub Drop(target As Control, ParamArray files As String())
        Raise(target, "DragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, files), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
    End Sub

    <Fact>
    Public Sub OpenMenuReadsOneLogAndDrawsIt()
        ' 120 records one minute apart, 09:00 to 10:58.
        WriteLog("one.DAT", #2026-08-01 09:00#, 120)
        ' Types into the dialog's file name box and presses Open, as a user does.
        Dim type = Function(text As String) Fill(Sub(c) c.OfType(Of ComboBox).First(Function(name) name.DropDownStyle = ComboBoxStyle.DropDown).Text = text, "Open")
        ' Every step below runs on Gui's UI thread, so a modal dialog opened here is answered by
        ' that thread's timer while ShowDialog waits.
        Gui.Run(
            Sub(form)
                ' The folder Mono's dialog last showed may be gone: move it into the logs' folder first.
                Gui.Answers.Enqueue(Sub(f)
                                        ' Both calls act on the same dialog f, so the dialog must
                                        ' still be open after Open is pressed on the folder for
                                        ' the file name to be typed.
                                        type(Logs.Folder)(f)
                                        type("one.DAT")(f)
                                    End Sub)
                form.Bar_File_Open.PerformClick()
                Assert.Equal(120L, form.LogLineCount)
                Assert.Equal("one.DAT", form.st_LogFile.Text)
                ' With the whole log shown, both figures are 120. RangeTests shows that the first
                ' figure follows the end of the window.
                Assert.Equal("120 / 120", form.LblLine.Text)
                Assert.True(form.Picture1.Visible)
                Assert.False(form.TboxFM.Visible)
                Assert.True(form.Bar_File_Close.Enabled)
                ' Red is the default colour of the measured-value trace, so any red pixel in the
                ' plot area means the trace was drawn.
                Assert.True(TopRow(form, Color.Red) > 0)
                ' Records shorter than 64 bytes are all read too.
                form.FileOpen(WriteLog("short.DAT", #2026-08-01 09:00#, 120, lineEnd:=vbLf))
                ' With LF endings each record is 63 bytes rather than 64, yet the count is still
                ' 120.
                Assert.Equal(120L, form.LogLineCount)
                Assert.Equal("short.DAT", form.st_LogFile.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub OpenRefusesEmptyLogsAndOtherFilesAndCancelKeepsTheGraph()
        Dim log = WriteLog("kept.DAT", #2026-08-01 09:00#, 120)
        Gui.Run(
            Sub(form)
                form.FileOpen(log)
                ' WriteText with no lines leaves a zero-byte file.
                form.FileOpen(WriteText("empty.DAT"))
                form.FileOpen(WriteText("notes.txt", "x"))
                ' The open dialog gets Cancel, which should leave the log already loaded in place.
                Gui.Answers.Enqueue(Reply(DialogResult.Cancel))
                form.Bar_File_Open.PerformClick()
                Assert.Equal(120L, form.LogLineCount)
                Assert.Equal("kept.DAT", form.st_LogFile.Text)
                Assert.True(form.Picture1.Visible)
            End Sub)
        ' The two refusals come first, in call order. The open dialog is recorded last by its
        ' title, because it has no message text.
        Assert.Equal({"このログファイルは空です。", "ログファイルではありません。", "Open"}, Gui.Said)
    End Sub

    <Fact>
    Public Sub DroppedLogsAreJoinedWithZeroRowsFillingTheGap()
        ' a.DAT covers 09:00 to 09:59. b.DAT starts at 10:29, so 29 minute rows from 10:00 to
        ' 10:28 are missing between them.
        Dim first = WriteLog("a.DAT", #2026-08-01 09:00#, 60)
        Dim second = WriteLog("b.DAT", #2026-08-01 10:29#, 60)
        Gui.Run(
            Sub(form)
                Drop(form, first, second)
                ' 60 + 29 + 60 = 149 rows once the gap is filled.
                Assert.Equal(149L, form.LogLineCount)
                ' Each joined file's name is appended after ", ", so the label begins with a
                ' comma.
                Assert.Equal(", a.DAT, b.DAT", form.st_LogFile.Text)
                ' Row 60 is the first filler row. It carries the next minute after a.DAT, a value
                ' of 0 and LogDout 8.
                Assert.Equal(#2026-08-01 10:00#, form.LogData(60).LogDate)
                Assert.Equal(0D, form.LogData(60).LogMes)
                Assert.Equal(8, form.LogData(60).LogDout)
                Assert.Equal(#2026-08-01 10:28#, form.LogData(88).LogDate)
                ' Row 89 is b.DAT's first record, whose value is 0.50 because WriteLog starts its
                ' cycle there.
                Assert.Equal(#2026-08-01 10:29#, form.LogData(89).LogDate)
                Assert.Equal(0.5D, form.LogData(89).LogMes)
                ' The same join made from 63-byte records must give the same layout. Its last row
                ' is b.DAT's 60th record, at 10:29 + 59 min = 11:28.
                Drop(form, WriteLog("a63.DAT", #2026-08-01 09:00#, 60, lineEnd:=vbLf), WriteLog("b63.DAT", #2026-08-01 10:29#, 60, lineEnd:=vbLf))
                Assert.Equal(149L, form.LogLineCount)
                Assert.Equal(#2026-08-01 11:28#, form.LogData(148).LogDate)
            End Sub)
    End Sub

    <Fact>
    Public Sub JoiningRefusesOtherIntervalsEmptyOrShortLogsAndOtherFiles()
        Dim first = WriteLog("j1.DAT", #2026-08-01 09:00#, 60)
        Dim later = #2026-08-01 11:00#
        Gui.Run(
            Sub(form)
                ' Each drop pairs the good log with one bad file. In order: a 10-second interval
                ' against 60 seconds, an empty file, a single-record log, a .txt name, and a path
                ' that does not exist.
                Drop(form, first, WriteLog("j10s.DAT", later, 60, 10))
                Drop(form, first, WriteText("j0.DAT"))
                Drop(form, first, WriteLog("j1rec.DAT", later, 1))
                Drop(form, first, WriteLog("j2.txt", later, 60))
                Drop(form, first, Path.Combine(Logs.Folder, "gone.DAT"))
                ' Close stays greyed, so no refused join left any log loaded.
                Assert.False(form.Bar_File_Close.Enabled)
            End Sub)
        Assert.Equal({"ログ取得間隔 (LoGT)が異なるため、結合できません。", "空のデータファイルが有るため、結合できません。",
                      "ログデータが少なすぎるため、結合できません。", "ログファイル以外のファイルが有るため、結合できません。"}, Gui.Said.Take(4))
        ' One box for each of the five drops.
        Assert.Equal(5, Gui.Said.Count)
        ' Only the missing file's name and the message's ending are fixed. The text in between is
        ' not checked.
        Assert.Contains("gone.DAT", Gui.Said(4))
        Assert.EndsWith("により結合できません。", Gui.Said(4))
    End Sub

    <Fact>
    Public Sub SettingsFileShowsItsValuesAlarmLinesAndControlBand()
        Dim log = WriteLog("s.DAT", #2026-08-01 09:00#, 120)
        ' The keys keep the instrument's mixed case and their padding before the colon.
        Dim edt = WriteText("s.EDT", "Cont:,1.00", "bAnd:,20", "oFSt:,0.00", "AL1 :,1.50", "AL2 :,0.20", "F.S :,2.00", "LoGt:,60")
        Gui.Run(
            Sub(form)
                ' A settings file opened before any log is refused with a single box, and nothing
                ' else is recorded.
                form.FileOpen(edt)
                Assert.Equal({"ログデータ(DATファイル)を先に読込んでください。"}, Gui.Said)
                form.FileOpen(log)
                form.FileOpen(edt)
                Assert.Equal("s.EDT", form.st_CfgFile.Text)
                ' The labels show each value as the file wrote it, e.g. "20" for bAnd and "2.00"
                ' for F.S.
                Assert.Equal({"2.00", "1.00", "20", "1.50", "0.20", "60"}, {form.LblFS.Text, form.LblCont.Text, form.LblBand.Text, form.LblAL1.Text, form.LblAL2.Text, form.LblLogTime.Text})
                ' Loading alarm values ticks the menu item and its toolbar button together. Pink
                ' is the colour checked for the alarm lines, and green for the control band.
                Assert.True(form.Bar_Item_Alert.Checked And form.BtnAlert.Checked)
                Assert.True(form.Bar_Item_Cont.Checked And form.BtnCont.Checked)
                Assert.True(TopRow(form, Color.Pink) > 0)
                Assert.True(TopRow(form, Color.Green) > 0)
            End Sub)
    End Sub

    <Fact>
    Public Sub SettingsKeysAreReadExactly()
        Dim log = WriteLog("k.DAT", #2026-08-01 09:00#, 120)
        ' The file mixes keys that differ only in spacing, such as "F.S  :" with two spaces,
        ' "AP206" with no colon, and "AL1:" with no space, to pin down which spellings fill which
        ' field.
        Dim edt = WriteText("k.EDT", "Cont:,0.80", "bAnd:,10", "oFSt:,0.10", "dUty:,50", "PInt:,15", "C4  :,0.00", "C20 :,3.00", "F.S  :,2.50",
                            "Int :,5", "dt  :,30", "Ct  :,3", "AFL :,0", "rAFL:,1", "LoG :,0", "LoGt:,30", "AP201:,V1", "AP206,2", "AP237:,4", "AP238:,10", "AL1:,9")
        Gui.Run(
            Sub(form)
                form.FileOpen(log)
                form.FileOpen(edt)
                With form.EdtData
                    ' eAFL shows the alarm-off text for a 0. eC20 takes the 2.50 of "F.S  :" while
                    ' the "C20 :" line's 3.00 appears nowhere, and eFS takes AP201's "V1".
                    Assert.Equal({"0.80", "0.10", "0.00", "2.50", "警報機能OFF", "V1"}, { .eCont, .eOFS, .eC4, .eC20, .eAFL, .eFS})
                    ' eSVDP is 2 even though "AP206,2" has no colon.
                    Assert.Equal({10, 50, 15, 5, 30, 3, 30, 2, 4, 10}, { .eBand, .eDuty, .ePInt, .eInter, .eDt, .eCt, .eLogT, .eSVDP, .eFLLo, .eFLUp})
                    Assert.True(.eRAFL)
                    Assert.False(.eLogEn)
                    ' "AL1:" without the space is not read, so eAL1 stays Nothing.
                    Assert.Null(.eAL1)
                End With
                ' The axis takes its upper limit from the F.S value and its lower limit from oFSt.
                Assert.Equal(2.5D, form.SetFullScale)
                Assert.Equal(0.1D, form.SetOffset)
                ' A second settings file overrides the first: AFL 40 is kept as the text "40", and
                ' a Cont of 0 unticks the control band.
                form.FileOpen(WriteText("k2.EDT", "AFL :,40", "Cont:,0"))
                Assert.Equal("40", form.EdtData.eAFL)
                Assert.False(form.Bar_Item_Cont.Checked)
            End Sub)
    End Sub

    <Fact>
    Public Sub DropsOnTheGraphAndTheWindowOpenLogsAndSettings()
        Dim log = WriteLog("d.DAT", #2026-08-01 09:00#, 120)
        Dim edt = WriteText("d.EDT", "AL1 :,1.50", "AL2 :,0.20")
        Gui.Run(
            Sub(form)
                ' The log is dropped on the graph and the settings on the window, so both drop
                ' targets are covered.
                Drop(form.Picture1, log)
                Drop(form, edt)
                Assert.Equal("d.DAT", form.st_LogFile.Text)
                Assert.Equal("d.EDT", form.st_CfgFile.Text)
                Assert.Equal("1.50", form.LblAL1.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub CloseEmptiesTheWindowAndGreysTheCommands()
        Dim log = WriteLog("c.DAT", #2026-08-01 09:00#, 120)
        Gui.Run(
            Sub(form)
                form.FileOpen(log)
                form.Bar_File_Close.PerformClick()
                Assert.True(form.TboxFM.Visible)
                Assert.False(form.Picture1.Visible)
                ' Or evaluates all three, so any command left enabled fails the test.
                Assert.False(form.Bar_File_Close.Enabled Or form.Bar_File_Copy.Enabled Or form.BtnReset.Enabled)
                Assert.Equal(0L, form.LogLineCount)
                Assert.Equal("", form.st_LogFile.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub ExitClosesTheWindow()
        Gui.Run(
            Sub(form)
                form.Bar_File_Exit.PerformClick()
                ' Gui.Run's Finally disposes the form again, which must not throw.
                Assert.True(form.IsDisposed)
            End Sub)
    End Sub

End Class
