''' <summary>
''' Checks the graph's interactive view: zooming by dragging a box, reading a point by clicking,
''' undo and redo, scrolling with the arrow keys, toggling traces and lines, choosing colours,
''' copying and resizing. Zoom and the point maths read the form's private plot geometry (ZeroX,
''' PlotWidth, MaxY, ZeroY, MaxX) through Logs.Field, so the drag coordinates follow the actual
''' layout. Most tests load a 120-record minute log, so one record is about PlotWidth / 120 pixels
''' wide.
''' </summary>
Public Class ViewTests

    ''' <summary>
    ''' Settings lines that give a control band and two alarm lines for the line-toggle test.
    ''' </summary>
    Private Shared ReadOnly Settings As String() = {"Cont:,1.00", "bAnd:,20", "AL1 :,1.50", "AL2 :,0.20", "F.S :,2.00"}

    ''' <summary>Zooms to the second quarter of the plot's width, over the whole plot's height.</summary>
    Private Shared Sub Zoom(form As frmMain)
        ' The box runs from a quarter to a half of the plot's width, i.e. roughly records 30 to 60
        ' of 120.
        Dim zeroX = CInt(Field(form, "ZeroX")), width = CInt(Field(form, "PlotWidth"))
        ' MaxY is the plot's top row and ZeroY its bottom, so the 20-pixel insets keep the box
        ' inside the plot.
        Drag(form, zeroX + width \ 4, CInt(Field(form, "MaxY")) + 20, zeroX + width \ 2, CInt(Field(form, "ZeroY")) - 20)
    End Sub

    <Fact>
    Public Sub DraggingABoxZoomsToItsRangeAndWithTheValueRangeTickedToItsValues()
        Dim log = WriteLog("zoom.DAT", #2026-08-01 09:00#, 120)
        Gui.Run(
            Sub(form)
                form.FileOpen(log)
                Zoom(form)
                ' Pixel rounding may shift each end by one record.
                Assert.InRange(Window(form)(0), 29L, 31L)
                Assert.InRange(Window(form)(1), 59L, 61L)
                Assert.Equal(Window(form)(1) - Window(form)(0), CLng(Field(form, "InsetCount")))
                ' Without the value range ticked, a zoom leaves the upper limit alone.
                Assert.Equal(2D, form.SetFullScale)
                form.ChkScale.Checked = True
                Zoom(form)
                ' The second zoom acts on the already zoomed view, and the limits become the
                ' values under the box's top and bottom.
                Assert.InRange(form.SetFullScale, 1.5D, 1.99D)
                Assert.InRange(form.SetOffset, 0.01D, 0.5D)
                Assert.Equal(CStr(form.SetFullScale), form.FullScaleBox.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub AClickReadsThePointUnderTheCursor()
        Dim log = WriteLog("read.DAT", #2026-08-01 09:00#, 120)
        Gui.Run(
            Sub(form)
                form.FileOpen(log)
                Dim width = CInt(Field(form, "PlotWidth")), x = CInt(Field(form, "ZeroX")) + width \ 2
                ' A drag that ends where it began counts as a click.
                Drag(form, x, 100, x, 100)
                ' The record under the middle of the plot: for a width of 900, Int(120 * 450 /
                ' 900) = 60.
                Dim record = form.LogData(CInt(Int(120 * (width \ 2) / width)))
                Assert.Equal("測定日時:" & record.LogDate & "    測定値:" & record.LogMes & "mg/L", form.lblState.Text)
                Assert.True(form.PictureSL.Visible)
                ' A click right of the plot reads the last record.
                Dim right = CInt(Field(form, "MaxX")) + 5
                ' MaxX + 5 lies outside the plot, yet the last record, 119, is read.
                Drag(form, right, 100, right, 100)
                Assert.Equal("測定日時:" & form.LogData(119).LogDate & "    測定値:" & form.LogData(119).LogMes & "mg/L", form.lblState.Text)
                form.Bar_Item_EXT.PerformClick()
                Drag(form, x, 100, x, 100)
                ' With EXT ticked, the readout ends with the record's EXT value.
                Assert.EndsWith("   EXT:" & record.LogWat, form.lblState.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub ADoubleClickMovesTheStartToTheClickedPoint()
        Dim log = WriteLog("dbl.DAT", #2026-08-01 09:00#, 120)
        Gui.Run(
            Sub(form)
                form.FileOpen(log)
                Dim x = CInt(Field(form, "ZeroX")) + CInt(Field(form, "PlotWidth")) \ 2
                ' Mono raises MouseDown with two clicks before MouseDoubleClick, so all three
                ' events are sent in that order.
                Raise(form.Picture1, "MouseDown", New MouseEventArgs(MouseButtons.Left, 2, x, 100, 0))
                Raise(form.Picture1, "MouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, x, 100, 0))
                Raise(form.Picture1, "MouseUp", New MouseEventArgs(MouseButtons.Left, 2, x, 100, 0))
                Dim start = Window(form)(0)
                Assert.InRange(start, 59L, 61L)
                ' The window runs on to the log's end, record 120.
                Assert.Equal(120L, Window(form)(1))
                Assert.Equal(CStr(TimeValue(form.LogData(CInt(start)).LogDate)), form.TboxST.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub UndoAndRedoStepThroughTheViewsAndResetClearsThem()
        Dim log = WriteLog("undo.DAT", #2026-08-01 09:00#, 120)
        Gui.Run(
            Sub(form)
                form.FileOpen(log)
                Zoom(form)
                Dim zoomed = Window(form)
                Assert.True(form.BtnUndo.Enabled)
                form.BtnUndo.PerformClick()
                ' Undo goes back to the whole log as first opened.
                Assert.Equal({0L, 120L}, Window(form))
                Assert.True(form.BtnRedo.Enabled)
                form.BtnRedo.PerformClick()
                Assert.Equal(zoomed, Window(form))
                form.Bar_SCR_Reset.PerformClick()
                Assert.Equal({0L, 120L}, Window(form))
                ' Reset also empties the undo history back to index 0.
                Assert.Equal(0, CInt(Field(form, "UndoIndex")))
                Assert.False(form.BtnUndo.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub UndoKeepsTheFirstViewAndTheElevenLatest()
        Dim log = WriteLog("deep.DAT", #2026-08-01 09:00#, 120)
        Gui.Run(
            Sub(form)
                form.FileOpen(log)
                For i = 1 To 13
                    ' 13 new upper limits, 1.45 to 2.05 in steps of 0.05, each giving a new view.
                    Enter(form, form.FullScaleBox, (1.4 + i / 20).ToString("0.00"))
                Next
                ' The history stops at index 11: index 0 keeps the opening view, and the oldest
                ' typed views are dropped.
                Assert.Equal(11, CInt(Field(form, "UndoIndex")))
                ' Redo at the newest view stays there.
                Raise(form.BtnRedo, "Click", EventArgs.Empty)
                Assert.Equal(11, CInt(Field(form, "UndoIndex")))
                For i = 1 To 10
                    form.BtnUndo.PerformClick()
                Next
                ' Ten undos from index 11 reach index 1, which holds the third typed limit, 1.4 +
                ' 3 / 20 = 1.55. The first two typed limits are gone.
                Assert.Equal(1.55D, form.SetFullScale)
                form.BtnUndo.PerformClick()
                Assert.Equal(2D, form.SetFullScale)
                Assert.False(form.BtnUndo.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub ArrowKeysScrollTheWindowAndStopAtBothEndsOfTheLog()
        Dim log = WriteLog("scroll.DAT", #2026-08-01 09:00#, 120)
        Gui.Run(
            Sub(form)
                form.FileOpen(log)
                Zoom(form)
                Dim start = Window(form)(0), width = CLng(Field(form, "InsetCount"))
                ' Right moves both ends on by one record.
                Raise(form.TboxST, "PreviewKeyDown", New PreviewKeyDownEventArgs(Keys.Right))
                Assert.Equal({start + 1, start + 1 + width}, Window(form))
                Raise(form.TboxST, "PreviewKeyDown", New PreviewKeyDownEventArgs(Keys.Left Or Keys.Shift))
                ' Shift moves by a tenth of the width, using integer division: for a width of 30
                ' it moves 3 records.
                Assert.Equal({start + 1 - width \ 10, start + 1 + width - width \ 10}, Window(form))
                Assert.Equal(CStr(TimeValue(form.LogData(CInt(Window(form)(0))).LogDate)), form.TboxST.Text)
                form.MoveKey(-1000, form.TboxST, Nothing)
                ' A step past the start is refused and leaves the window as it was.
                Assert.Equal({start + 1 - width \ 10, start + 1 + width - width \ 10}, Window(form))
                form.MoveKey(1000, form.TboxST, Nothing)
                ' A step past the end stops at the last record, 119, and keeps the width.
                Assert.Equal({119 - width, 119L}, Window(form))
            End Sub)
    End Sub

    <Fact>
    Public Sub AlarmLinesAndControlBandComeAndGo()
        Dim log = WriteLog("lines.DAT", #2026-08-01 09:00#, 120)
        Gui.Run(
            Sub(form)
                form.FileOpen(log)
                form.FileOpen(WriteText("lines.EDT", Settings))
                ' The menu item and the button are driven in turn to show that each keeps the
                ' other's tick in step.
                form.Bar_Item_Alert.PerformClick()
                Assert.False(form.Bar_Item_Alert.Checked Or form.BtnAlert.Checked)
                Assert.Equal(-1, TopRow(form, Color.Pink))
                Raise(form.BtnAlert, "Click", EventArgs.Empty)
                Assert.True(form.Bar_Item_Alert.Checked And form.BtnAlert.Checked)
                Assert.True(TopRow(form, Color.Pink) > 0)
                Raise(form.BtnCont, "Click", EventArgs.Empty)
                Assert.False(form.Bar_Item_Cont.Checked Or form.BtnCont.Checked)
                Assert.Equal(-1, TopRow(form, Color.Green))
                form.Bar_Item_Cont.PerformClick()
                Assert.True(TopRow(form, Color.Green) > 0)
            End Sub)
    End Sub

    <Fact>
    Public Sub ExtReadingComesAndGoes()
        Dim log = WriteLog("ext.DAT", #2026-08-01 09:00#, 120)
        Dim flat = WriteLog("noext.DAT", #2026-08-01 09:00#, 120)
        ' Changing every EXT field to 01.00 gives a log that the form treats as having no EXT
        ' readings.
        File.WriteAllText(flat, File.ReadAllText(flat).Replace(",07.00,", ",01.00,"))
        Gui.Run(
            Sub(form)
                ' A log without EXT readings offers no EXT trace and takes the range 2 to 12.
                form.FileOpen(flat)
                Assert.False(form.Bar_Item_EXT.Enabled)
                Assert.Equal({2, 12}, {form.EdtData.eFLLo, form.EdtData.eFLUp})
                form.FileOpen(log)
                ' The EXT trace, drawn in blue-violet, is off by default.
                Assert.Equal(-1, TopRow(form, Color.BlueViolet))
                form.Bar_Item_EXT.PerformClick()
                Assert.True(form.Bar_Item_EXT.Checked And form.BtnPH.Checked)
                Assert.True(TopRow(form, Color.BlueViolet) > 0)
                Raise(form.BtnPH, "Click", EventArgs.Empty)
                Assert.False(form.Bar_Item_EXT.Checked Or form.BtnPH.Checked)
                Assert.Equal(-1, TopRow(form, Color.BlueViolet))
            End Sub)
    End Sub

    <Fact>
    Public Sub AlarmContactsComeAndGoWhereTheLogHoldsThem()
        ' Records 10 to 19 carry "1010" and records 30 to 39 carry "0100". All the others carry
        ' "1000", which has no alarm.
        Dim alarms = WriteLog("al.DAT", #2026-08-01 09:00#, 120, bits:=Function(i) If(i \ 10 = 1, "1010", If(i \ 10 = 3, "0100", "1000")))
        Dim quiet = WriteLog("quiet.DAT", #2026-08-01 09:00#, 120)
        Gui.Run(
            Sub(form)
                form.FileOpen(alarms)
                form.Bar_Item_Relay.PerformClick()
                Assert.True(form.Bar_Item_Relay.Checked And form.BtnAL.Checked)
                Assert.True(TopRow(form, Color.Orange) > 0)
                ' The AL2 bar of records 30 to 39 lies 10 px above the plot.
                Dim x = CInt(Field(form, "ZeroX")) + CInt(Field(form, "PlotWidth")) * 35 \ 119
                Assert.Equal(Color.Orange.ToArgb(), DirectCast(form.Picture1.Image, Bitmap).GetPixel(x, CInt(Field(form, "MaxY")) - 10).ToArgb())
                Raise(form.BtnAL, "Click", EventArgs.Empty)
                Assert.False(form.Bar_Item_Relay.Checked)
                Assert.Equal(-1, TopRow(form, Color.Orange))
                form.FileOpen(quiet)
                ' A log without alarm bits greys both the relay item and its button.
                Assert.False(form.Bar_Item_Relay.Enabled Or form.BtnAL.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub LineColourPickedInTheDialogRedrawsTheTraceAndStandardColoursComeBack()
        Dim log = WriteLog("colour.DAT", #2026-08-01 09:00#, 120)
        Gui.Run(
            Sub(form)
                form.FileOpen(log)
                ' Clicks the 21st of the dialog's small colour swatches, then OK.
                Gui.Answers.Enqueue(Fill(Sub(c) Raise(c.Where(Function(k) k.GetType().Name = "SmallColorControl")(20), "Click", EventArgs.Empty), "OK"))
                form.Bar_Color_Mes.PerformClick()
                ' The menu item's back colour shows the chosen colour.
                Dim picked = form.Bar_Color_Mes.BackColor
                Assert.NotEqual(Color.Red.ToArgb(), picked.ToArgb())
                Assert.Equal(-1, TopRow(form, Color.Red))
                Assert.True(TopRow(form, picked) > 0)
                ' The standard colours bring back the red trace and the item's red back colour.
                form.Bar_Color_Def.PerformClick()
                Assert.True(TopRow(form, Color.Red) > 0)
                Assert.Equal(Color.Red.ToArgb(), form.Bar_Color_Mes.BackColor.ToArgb())
            End Sub)
    End Sub

    <Fact>
    Public Sub CopyPutsTheGraphOnTheClipboard()
        Dim log = WriteLog("copy.DAT", #2026-08-01 09:00#, 120)
        Gui.Run(
            Sub(form)
                form.FileOpen(log)
                ' Putting text on the clipboard first means that an image found afterwards can
                ' only have come from Copy.
                Clipboard.SetText("no graph")
                form.Bar_File_Copy.PerformClick()
                Assert.True(Clipboard.ContainsImage())
            End Sub)
    End Sub

    <Fact>
    Public Sub ResizingRedrawsTheGraphToTheNewSize()
        Dim log = WriteLog("size.DAT", #2026-08-01 09:00#, 120)
        Gui.Run(
            Sub(form)
                form.FileOpen(log)
                form.Size = New Size(1000, 800)
                ' At this window size the picture box is 972 pixels wide and the drawn image 968,
                ' so the graph is redrawn to fit after a resize.
                Assert.Equal(972, form.Picture1.Width)
                Assert.Equal(968, form.Picture1.Image.Width)
            End Sub)
    End Sub

End Class
