''' <summary>
''' Calls the form's calculation helpers directly: scale rounding, interval snapping, gap counting,
''' axis time labels, number formatting, date search and alarm checking. Each runs inside Gui.Run on
''' a freshly shown frmMain. The last two tests load a log first because they read LogData.
''' </summary>
Public Class RuleTests

    <Fact>
    Public Sub FullScaleRoundsUpToTheNextStep()
        Gui.Run(
            Sub(form)
                ' 3 goes to 4, 34 to 40 and 340 to 400, while 0 and 1000 both give 0.
                Assert.Equal({0D, 4D, 40D, 400D, 0D}, {0D, 3D, 34D, 340D, 1000D}.Select(Function(v) form.RequestFullScale(v)))
                ' The result keeps two decimals, so it prints as "4.00".
                Assert.Equal("4.00", form.RequestFullScale(3.2D).ToString())
            End Sub)
    End Sub

    <Fact>
    Public Sub IntervalSnapsToTheLoggingStepsAndGapsCountToTheNearestTen()
        Dim start = #2026-08-01 09:00#
        Gui.Run(
            Sub(form)
                Dim steps = {10, 20, 30, 60, 120, 180, 300, 600, 1200, 1800, 3600}
                ' Span divided by count: for the 60 step, (6000 + 40) / 100 = 60.4, which snaps to
                ' 60, and likewise for every step in the list.
                Assert.Equal(steps, steps.Select(Function(s) form.CompTimeInterval(start.AddSeconds(s * 100 + 40), start, 100)))
                ' 95 one-minute rows round up to 100, while 94 rounds down to 90. The second call
                ' also passes the later time first.
                Assert.Equal(100, form.CompTimeLine(start, start.AddMinutes(95), 60))
                Assert.Equal(90, form.CompTimeLine(start.AddMinutes(94), start, 60))
            End Sub)
    End Sub

    <Fact>
    Public Sub TimeLabelsFollowTheScale()
        Gui.Run(
            Sub(form)
                Dim times = {#2026-08-01 09:05:31#, #2026-08-01 09:05:31#, #2026-08-01 09:58:00#, #2026-08-01 09:25:00#, #2026-08-01 09:53:00#, #2026-08-01 09:31:00#, #2026-08-01 07:00:00#, #2026-08-01 13:00:00#}
                Dim labels = Enumerable.Range(0, 8).Select(Function(scale) form.OmiDT(scale, times(scale)).strTime)
                ' Scale 0 keeps the full time and scale 1 rounds to the minute (09:05:31 → 9:06).
                ' Scales 2 to 6 round to coarser marks (09:25 → 9:20 at 3, 07:00 → 12:00 at 6).
                ' Scale 7 gives an empty time.
                Assert.Equal({CStr(TimeValue(times(0))), "9:06", "10:00", "9:20", "10:00", "10:00", "12:00", ""}, labels)
                ' A time rounded into the next day takes that day's date.
                Assert.Equal(CStr(DateValue(#2026-08-02#)), form.OmiDT(7, times(7)).strDate)
                ' At scale 5, 23:31 rounds to 0:00 and takes the next day's date.
                Assert.Equal({CStr(DateValue(#2026-08-02#)), "0:00"}, {form.OmiDT(5, #2026-08-01 23:31#).strDate, form.OmiDT(5, #2026-08-01 23:31#).strTime})
            End Sub)
    End Sub

    <Fact>
    Public Sub ValuesTakeTheDecimalsOfTheFullScale()
        Gui.Run(
            Sub(form)
                ' The value takes the full scale's number of decimals: with "2.00", 1.5 becomes
                ' "1.50". A full scale with no decimals leaves the value as given.
                Assert.Equal({"1.50", "2.5", "2.25", "2"}, {form.DisplayValFormat("2.00", "1.5"), form.DisplayValFormat("2", "2.5"), form.DisplayValFormat("2", "2.25"), form.DisplayValFormat("2", "2")})
                ' A Decimal keeps its trailing zeros, so 2.00D carries two decimals into FSFormat
                ' while 2D carries none.
                form.SetFullScale = 2.00D
                Assert.Equal({"3.00", "0.50", "3.46"}, {form.FSFormat("3"), form.FSFormat(".5"), form.FSFormat("3.456")})
                form.SetFullScale = 2D
                Assert.Equal("3.456", form.FSFormat("3.456"))
                ' One decimal, padded to five characters inside parentheses.
                Assert.Equal("(  7.0)", form.InDenDisp(7D))
                Assert.Equal({"5.00", "123.0"}, {form.AddDecPoint(5, 2), form.AddDecPoint(123, 1)})
            End Sub)
    End Sub

    <Fact>
    Public Sub DateSearchFindsTheNearestRecordAndFlagsDatesOutsideTheLog()
        ' 600-second records: record 3 is 09:30, and the last, record 119, is 04:50 the next day.
        Dim log = WriteLog("search.DAT", #2026-08-01 09:00#, 120, 600)
        Gui.Run(
            Sub(form)
                form.FileOpen(log)
                Assert.Equal(-1L, form.SearchDatePoint(#2026-08-01 08:59#))
                ' After the end the result is the negated record count, and before the start it is
                ' -1.
                Assert.Equal(-120L, form.SearchDatePoint(#2026-08-02 05:00#))
                ' 09:35 lies halfway between records 3 and 4 and gives 3, while 09:36 gives 4.
                Assert.Equal({3L, 3L, 4L}, {form.SearchDatePoint(#2026-08-01 09:30#), form.SearchDatePoint(#2026-08-01 09:35#), form.SearchDatePoint(#2026-08-01 09:36#)})
            End Sub)
    End Sub

    <Fact>
    Public Sub AlarmCheckLooksForAlarmBitsInTheWindow()
        ' Record 100 holds "0010", record 50 "0" and record 20 "0001". Every other record has
        ' "1000".
        Dim log = WriteLog("bits.DAT", #2026-08-01 09:00#, 120, bits:=Function(i) If(i = 100, "0010", If(i = 50, "0", If(i = 20, "0001", "1000"))))
        Gui.Run(
            Sub(form)
                form.FileOpen(log)
                Assert.True(form.AlarmCheck())
                form.ScaleComboBox.SelectedItem = "1時間"
                ' Setting SelectedItem raises no commit event here, so ChangeLine(0) applies the
                ' hour span from record 0. That window holds records 20 and 50 but not 100, and
                ' AlarmCheck finds nothing, so only the "0010" record counts.
                form.ChangeLine(0)
                Assert.False(form.AlarmCheck())
            End Sub)
    End Sub

End Class
