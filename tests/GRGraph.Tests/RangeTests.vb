''' <summary>
''' Checks the span list and the start date and time boxes that place the shown window, and the
''' upper and lower limits typed into the scale boxes. Each test opens a 120-record minute log and
''' reads the window through Logs.Window, i.e. the private StartCount and EndCount. Refusals are
''' checked through Gui.Said after the run.
''' </summary>
Public Class RangeTests

    ''' <summary>Picks a span in the 表示幅 list, with the events in Mono's order.</summary>
    Private Shared Sub Pick(form As frmMain, span As String)
        ' Setting SelectedItem from code does not raise SelectionChangeCommitted in Windows Forms,
        ' so the next line raises it by hand.
        form.ScaleComboBox.SelectedItem = span
        Raise(form.ScaleComboBox, "SelectionChangeCommitted", EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub APickedSpanShowsFromTheStartRecordAndDatesOutsideTheLogAreRefused()
        Dim log = WriteLog("span.DAT", #2026-08-01 09:00#, 120)
        Gui.Run(
            Sub(form)
                form.FileOpen(log)
                Pick(form, "30分")
                ' With one record a minute, 30 minutes from record 0 ends at record 31.
                Assert.Equal({0L, 31L}, Window(form))
                Assert.Equal("31 / 120", form.LblLine.Text)
                form.TboxST.Text = "09:40:00"
                Raise(form.TboxST, "Leave", EventArgs.Empty)
                ' 09:40 is record 40, and the 31-record span is kept: 40 + 31 = 71.
                Assert.Equal({40L, 71L}, Window(form))
                form.TboxSD.Text = CStr(#2026-07-01#)
                ' The July date lies before the log starts, so the span change brings up the
                ' refusal box. The new hour span of 61 records still starts at record 40, and the
                ' date box is reset to that record's date.
                Pick(form, "1時間")
                Assert.Equal({"指定日時がログ取得開始日時よりも古いです。" & vbCr & "ログ記録日時の範囲で指定してください。"}, Gui.Said)
                Assert.Equal({40L, 101L}, Window(form))
                Assert.Equal(CStr(DateValue(form.LogData(40).LogDate)), form.TboxSD.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub TypedLimitsRedrawTheGraphUntickingRestoresTheSettingsAndNonNumbersAreRefused()
        Dim log = WriteLog("limits.DAT", #2026-08-01 09:00#, 120)
        Gui.Run(
            Sub(form)
                form.FileOpen(log)
                ' Row of the trace's highest point at the automatic limits, for comparison.
                Dim top = TopRow(form, Color.Red)
                Enter(form, form.FullScaleBox, "1.60")
                Assert.Equal(1.6D, form.SetFullScale)
                Assert.True(form.ChkScale.Checked)
                ' A lower upper limit stretches the values, so the trace's top moves to a smaller
                ' row.
                Assert.True(TopRow(form, Color.Red) < top)
                Enter(form, form.OffsetBox, "0.40")
                Assert.Equal(0.4D, form.SetOffset)
                form.ChkScale.Checked = False
                ' Unticking brings back the automatic limits 2 and 0 and the same drawing.
                Assert.Equal({2D, 0D}, {form.SetFullScale, form.SetOffset})
                Assert.Equal(top, TopRow(form, Color.Red))
                ' A zero upper limit is refused and the box shows the current one again.
                Enter(form, form.FullScaleBox, "0")
                Assert.Equal(2D, form.SetFullScale)
                Assert.Equal("2.00", form.FullScaleBox.Text)
                Enter(form, form.FullScaleBox, "abc")
                form.FullScaleBox.Text = "2.00"
                Enter(form, form.OffsetBox, "x")
                Assert.Equal({2D, 0D}, {form.SetFullScale, form.SetOffset})
            End Sub)
        ' Only the two non-number entries raised boxes, so the zero was refused silently.
        Assert.Equal({"表示上限値を入力して下さい。", "表示下限値を入力して下さい。"}, Gui.Said)
    End Sub

End Class
