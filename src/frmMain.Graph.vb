' Draws a chart of logged records into a fresh bitmap on Picture1, and handles mouse input that
' reads one record or zooms the view. The PictureSL overlay shows the cursor line and the drag
' rectangle. DrawGraph sets the plot edges (ZeroX, ZeroY, MaxX, MaxY, PlotWidth, PlotHeight), and
' the mouse handlers use those edges to turn pixels into record indexes and scale values, so a
' graph must be drawn before the mouse mapping makes sense. The records shown run from StartCount
' up to EndCount, with EndCount exclusive. A nonzero CurPosX marks a press in progress, and
' MouseDClickCheck carries a double-click to the next MouseUp. A zoom updates the counts and
' scale, then calls GraphChange and then DrawGraph.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Overlay box that DrawSelectArea draws into; the mouse handlers show and hide it.
    ''' </summary>
    Public WithEvents PictureSL As System.Windows.Forms.PictureBox

    ''' <summary>
    ''' グラフの描画
    ''' </summary>
    Private Sub DrawGraph()
        ' Skips drawing until a log is loaded, because the code below indexes LogData and the
        ' point arrays.
        If FileLoadCheck = False Then Exit Sub

        ' Every redraw starts on a new bitmap that replaces the previous image.
        Picture1.Image = New Bitmap(Picture1.Width - 4, Picture1.Height - 4)

        Dim LTick As Integer
        Dim Tick As Integer
        Dim StepBC As Integer
        Dim LogCount As Long            '元データのカウンタ
        Dim Omiset As TIME_STMP

        Dim StrFont1 As Font = New Font("MS UI Gothic", 9)
        Dim StrFont2 As Font = New Font("MS UI Gothic", 9)
        Dim ggg As Graphics = Graphics.FromImage(Picture1.Image)
        Dim GbBrush As SolidBrush = New SolidBrush(Color.FromArgb(64, Color.SkyBlue))

        ' LineColor values are ARGB integers: Mes colours the main series, pH the EXT series, and
        ' AL the alarm bars.
        Dim penGraph As Pen = New Pen(Color.FromArgb(LineColor.Mes))
        Dim penFLGraph As Pen = New Pen(Color.FromArgb(LineColor.pH))
        Dim penErr As Pen = New Pen(Color.FromArgb(LineColor.AL))
        Dim brushGraph As SolidBrush = New SolidBrush(Color.FromArgb(LineColor.Mes))
        Dim brushFLgraph As SolidBrush = New SolidBrush(Color.FromArgb(LineColor.pH))
        Dim brushErr As SolidBrush = New SolidBrush(Color.FromArgb(LineColor.AL))

        'グラフサイズの確認後
        ZeroX = 46
        ' Plot edges in pixels. For a 600×400 box: ZeroX 46, ZeroY 348, MaxX 544, MaxY 32, so
        ' PlotWidth is 498 and PlotHeight is 316.
        ZeroY = Picture1.Height - 52
        MaxX = Picture1.Width - 56
        MaxY = 32

        PlotWidth = MaxX - ZeroX
        PlotHeight = ZeroY - MaxY
        Dim strBuf As String
        Dim ShiftLeft As Integer = 38
        ' StepBC first lifts the Y labels: 10 px when an EXT label sits under each main label, 5
        ' px otherwise. It is reused below as an X interval count.
        If EXTEnable = True Then StepBC = 10 Else StepBC = 5

        ggg.FillRectangle(Brushes.White, 0, 0, Picture1.Width, Picture1.Height)

        ' Draws 21 horizontal grid lines, which split the height into 20 equal steps. With
        ' PlotHeight 316 and ZeroY 348, step 5 falls at y = 348 - 79 = 269.
        For LTick = 0 To 20
            Tick = CInt(ZeroY - (PlotHeight / 20 * LTick))

            'メインメモリの出力
            ggg.DrawLine(Pens.Black, CSng(ZeroX), CSng(Tick), CSng(ZeroX - 5), CSng(Tick))
            ggg.DrawLine(Pens.LightGray, CSng(ZeroX), CSng(Tick), CSng(MaxX), CSng(Tick))

            'メインメモリのテキスト表示
            If (LTick = 0) Or (LTick Mod 5 = 0) Then
                ' Labels go only on steps 0, 5, 10, 15 and 20. Step 0 shows SetOffset and step 20
                ' shows SetFullScale.
                If LTick = 0 Then
                    strBuf = DisplayValFormat(EdtData.eC20, SetOffset)
                    ' Subtracting the measured width right-aligns each label against x = 38, just
                    ' left of the axis.
                    ggg.DrawString(strBuf, StrFont1, brushGraph, CSng(ShiftLeft) - ggg.MeasureString(strBuf, StrFont1).Width, CSng(Tick - StepBC))
                    If EXTEnable = True Then
                        strBuf = InDenDisp(EdtData.eFLLo)
                        ' The EXT value is drawn 12 px under the main value.
                        ggg.DrawString(strBuf, StrFont2, brushFLgraph, CSng(ShiftLeft) - ggg.MeasureString(strBuf, StrFont1).Width + 2, CSng(Tick - StepBC + 12))
                    End If
                ElseIf LTick = 20 Then
                    strBuf = DisplayValFormat(EdtData.eC20, SetFullScale)
                    ggg.DrawString(strBuf, StrFont1, brushGraph, CSng(ShiftLeft) - ggg.MeasureString(strBuf, StrFont1).Width, CSng(Tick - StepBC))
                    If EXTEnable = True Then
                        strBuf = InDenDisp(EdtData.eFLUp)
                        ggg.DrawString(strBuf, StrFont2, brushFLgraph, CSng(ShiftLeft) - ggg.MeasureString(strBuf, StrFont1).Width + 2, CSng(Tick - StepBC + 12))
                    End If
                Else
                    ' Interpolates linearly between offset and full scale. With offset 0 and full
                    ' scale 2, step 5 is labelled 0.5. The EXT labels use eFLLo and eFLUp the same
                    ' way.
                    strBuf = DisplayValFormat(EdtData.eC20, (SetFullScale - SetOffset) / 20 * LTick + SetOffset)
                    ggg.DrawString(strBuf, StrFont1, brushGraph, CSng(ShiftLeft) - ggg.MeasureString(strBuf, StrFont1).Width, CSng(Tick - StepBC))
                    If EXTEnable = True Then
                        strBuf = InDenDisp((EdtData.eFLUp - EdtData.eFLLo) / 20 * LTick + EdtData.eFLLo)
                        ggg.DrawString(strBuf, StrFont2, brushFLgraph, CSng(ShiftLeft) - ggg.MeasureString(strBuf, StrFont1).Width + 2, CSng(Tick - StepBC + 12))
                    End If
                End If
            End If
        Next

        ' Tick now holds the y of the X-axis tick marks, 1 px under the axis.
        Tick = ZeroY + 1

        'X軸の時間は日付の区切りメモリ
        Omiset = OmiDT(ScaleRange, LogData(StartCount).LogDate)
        ' With a single record there is no time span, so one label is centred at ZeroX +
        ' PlotWidth/2 (295 in the example size).
        If InsetCount <= 1 Then
            LogCount = CInt((PlotWidth / 2) + ZeroX)
            ggg.DrawLine(Pens.Black, LogCount, Tick, LogCount, Tick + 5)
            ggg.DrawLine(Pens.Gray, CSng(LogCount), CSng(ZeroY), CSng(LogCount), CSng(MaxY))
            Dim size As SizeF
            size = ggg.MeasureString(Omiset.strDate, StrFont1)
            ggg.DrawString(Omiset.strDate, StrFont1, Brushes.Black, CSng(LogCount) - size.Width / 2, CSng(Tick + 16))
            size = ggg.MeasureString(Omiset.strTime, StrFont1)
            ggg.DrawString(Omiset.strTime, StrFont1, Brushes.Black, CSng(LogCount) - size.Width / 2, CSng(Tick + 28))
        ElseIf InsetCount <= 30 Then
            ' For up to 30 records, each record gets a grid line over InsetCount - 1 intervals.
            ' Labels go at 0, at multiples of 5 and at the last line. A multiple of 5 sitting just
            ' before the last line is skipped so labels don't overlap: for 12 records, labels fall
            ' at 0, 5 and 11.
            StepBC = CInt(InsetCount - 1)
            For LTick = 0 To StepBC
                LogCount = CInt(((PlotWidth / StepBC) * LTick) + ZeroX)
                ggg.DrawLine(Pens.Black, LogCount, Tick, LogCount, Tick + 5)
                ggg.DrawLine(Pens.LightGray, CSng(LogCount), CSng(ZeroY), CSng(LogCount), CSng(MaxY))
                If (LTick = 0) Or ((LTick Mod 5 = 0) And (LTick <> StepBC - 1)) Or (LTick = StepBC) Then
                    Dim dbStep As Long
                    If LTick = StepBC Then
                        ' The last line is labelled with the final record, EndCount - 1, because
                        ' EndCount is exclusive.
                        dbStep = EndCount - 1
                    Else
                        dbStep = CLng(StartCount + ((InsetCount - 1) / StepBC * LTick))
                    End If
                    ggg.DrawLine(Pens.Gray, CSng(LogCount), CSng(ZeroY), CSng(LogCount), CSng(MaxY))
                    Omiset = OmiDT(ScaleRange, LogData(dbStep).LogDate)
                    Dim size1 As SizeF
                    size1 = ggg.MeasureString(Omiset.strDate, StrFont1)
                    ggg.DrawString(Omiset.strDate, StrFont1, Brushes.Black, CSng(LogCount) - size1.Width / 2, CSng(Tick + 16))
                    size1 = ggg.MeasureString(Omiset.strTime, StrFont1)
                    ggg.DrawString(Omiset.strTime, StrFont1, Brushes.Black, CSng(LogCount) - size1.Width / 2, CSng(Tick + 28))
                End If
            Next
        Else                                                          'メモリ３０
            StepBC = 30
            For LTick = 0 To StepBC
                LogCount = CInt(((PlotWidth / StepBC) * LTick) + ZeroX)
                ggg.DrawLine(Pens.Black, LogCount, Tick, LogCount, Tick + 5)
                ggg.DrawLine(Pens.LightGray, CSng(LogCount), CSng(ZeroY), CSng(LogCount), CSng(MaxY))
                If (LTick = 0) Or (LTick Mod (StepBC / 5) = 0) Or (LTick = StepBC) Then
                    Dim dbStep As Long
                    If StepBC = LTick Then
                        dbStep = EndCount - 1
                    Else
                        ' CLng rounds the fractional record position to the nearest index.
                        dbStep = CLng(StartCount + ((InsetCount - 1) / StepBC * LTick))
                    End If
                    ggg.DrawLine(Pens.Gray, CSng(LogCount), CSng(ZeroY), CSng(LogCount), CSng(MaxY))
                    Omiset = OmiDT(ScaleRange, LogData(dbStep).LogDate)
                    Dim size2 As SizeF
                    size2 = ggg.MeasureString(Omiset.strDate, StrFont1)
                    ggg.DrawString(Omiset.strDate, StrFont1, Brushes.Black, CSng(LogCount) - size2.Width / 2, CSng(Tick + 16))
                    size2 = ggg.MeasureString(Omiset.strTime, StrFont1)
                    ggg.DrawString(Omiset.strTime, StrFont1, Brushes.Black, CSng(LogCount) - size2.Width / 2, CSng(Tick + 28))
                End If
            Next
        End If
        ' Axes are drawn after the grid so they sit on top. The Y axis reaches 10 px above MaxY.
        ggg.DrawLine(Pens.Black, ZeroX, MaxY - 10, ZeroX, ZeroY)
        ggg.DrawLine(Pens.Black, ZeroX, ZeroY, MaxX + 1, ZeroY)

        If EDTBoolean = True Then
            If Bar_Item_Cont.Checked = True Then
                ' The band is SetControl ± eC20 × eBand / 200. With eC20 2 and eBand 10, that is
                ' ±0.1. Each edge is mapped to a pixel; Tick is the upper edge and LTick the
                ' lower. This mapping needs SetFullScale to differ from SetOffset.
                Tick = CInt(ZeroY - (PlotHeight / (SetFullScale - SetOffset) * ((SetControl + EdtData.eC20 / 100 * EdtData.eBand / 2) - SetOffset)))
                LTick = CInt(ZeroY - (PlotHeight / (SetFullScale - SetOffset) * ((SetControl - EdtData.eC20 / 100 * EdtData.eBand / 2) - SetOffset)))

                ggg.FillRectangle(GbBrush, CSng(ZeroX), CSng(Tick), CSng(PlotWidth), CSng(LTick - Tick))

                Tick = CInt(ZeroY - PlotHeight / (SetFullScale - SetOffset) * (SetControl - SetOffset))
                ggg.DrawLine(Pens.Green, ZeroX, Tick, MaxX + 5, Tick)
                ggg.DrawString(EdtData.eCont, StrFont1, Brushes.Green, MaxX + 5, Tick - 5)
                ggg.DrawString("(±" & CStr(EdtData.eBand / 2) & "%)", StrFont1, Brushes.Green, MaxX + 5, Tick + 8)
            End If
            If Bar_Item_Alert.Checked = True Then
                ' Each alarm level is mapped onto the value axis with the same formula, and
                ' labelled to the right of the plot.
                Tick = CInt(ZeroY - PlotHeight / (SetFullScale - SetOffset) * (EdtData.eAL1 - SetOffset))
                ggg.DrawLine(Pens.Pink, ZeroX, Tick, MaxX + 5, Tick)
                ggg.DrawString(FSFormat(EdtData.eAL1), StrFont1, Brushes.HotPink, MaxX + 5, Tick - 5)
                Tick = CInt(ZeroY - PlotHeight / (SetFullScale - SetOffset) * (EdtData.eAL2 - SetOffset))
                ggg.DrawLine(Pens.Pink, ZeroX, Tick, MaxX + 5, Tick)
                ggg.DrawString(FSFormat(EdtData.eAL2), StrFont1, Brushes.HotPink, MaxX + 5, Tick - 5)
            End If
        End If

        ' Clips the series and alarm drawing to the plot. The clip starts 30 px above MaxY so the
        ' alarm bars at MaxY - 20 and MaxY - 10 stay visible.
        ggg.SetClip(New Rectangle(ZeroX, MaxY - 30, ZeroX + PlotWidth, ZeroY - 1))
        ' A single record can't form a line, since DrawLines needs two points. Its values go to
        ' the status label and date/time boxes, and the GShare and GFLShare rectangles mark it.
        If InsetCount <= 1 Then
            lblState.Text = "測定日時:" & LogData(StartCount).LogDate & _
                            "    測定値:" & LogData(StartCount).LogMes & "mg/L"
            TboxSD.Text = DateValue(LogData(StartCount).LogDate)
            TboxST.Text = TimeValue(LogData(StartCount).LogDate)
            If EXTEnable = True Then
                ggg.FillRectangle(brushFLgraph, GFLShare)
            End If
            ggg.FillRectangle(brushGraph, GShare)
        Else
            ' The EXT series is drawn before the main series so the main line stays on top,
            ' followed by a small legend.
            If EXTEnable = True Then
                ggg.DrawLines(penFLGraph, GFLPoints)
                ggg.DrawLine(penGraph, MaxX + 8, MaxY + 8, MaxX + 20, MaxY + 8)
                ggg.DrawString("CL", StrFont1, brushGraph, MaxX + 24, MaxY + 2)
                ggg.DrawLine(penFLGraph, MaxX + 8, MaxY + 22, MaxX + 20, MaxY + 22)
                ggg.DrawString("EXT", StrFont1, brushFLgraph, MaxX + 24, MaxY + 16)
            End If
            ggg.DrawLines(penGraph, GPoints)
        End If

        If ALCheck Then
            If Not IsNothing(ErrPoints) Then
                ' Walks adjacent record pairs, so ErrPoints needs at least InsetCount entries. An
                ' x of 0 means no alarm, and a segment is drawn only when both records of a pair
                ' have one. Each bar is 2 px thick: AL1 at MaxY - 20, AL2 at MaxY - 10.
                For LogCount = 0 To InsetCount - 2
                    ggg.DrawLine(Pens.LightGray, ZeroX, MaxY - 15, MaxX + 26, MaxY - 15)

                    'ブランクの吐出が記録されるべき所に書かれず起き上がってくる。
                    If ErrPoints(LogCount).AL1 <> 0 AndAlso ErrPoints(LogCount + 1).AL1 <> 0 Then
                        ggg.DrawLine(penErr, ErrPoints(LogCount).AL1, MaxY - 20, ErrPoints(LogCount + 1).AL1, MaxY - 20) '20
                        ggg.DrawLine(penErr, ErrPoints(LogCount).AL1, MaxY - 21, ErrPoints(LogCount + 1).AL1, MaxY - 21) '21
                        '表示
                        ggg.DrawString("AL1", StrFont1, brushErr, MaxX + 5, MaxY - 27)
                    End If
                    If ErrPoints(LogCount).AL2 <> 0 AndAlso ErrPoints(LogCount + 1).AL2 <> 0 Then
                        ggg.DrawLine(penErr, ErrPoints(LogCount).AL2, MaxY - 10, ErrPoints(LogCount + 1).AL2, MaxY - 10) '10
                        ggg.DrawLine(penErr, ErrPoints(LogCount).AL2, MaxY - 11, ErrPoints(LogCount + 1).AL2, MaxY - 11) '11
                        '表示
                        ggg.DrawString("AL2", StrFont1, brushErr, MaxX + 5, MaxY - 13)
                    End If
                Next
            End If
        End If

        ' Frees the drawing objects created above. The bitmap stays as Picture1.Image.
        GbBrush.Dispose()
        penGraph.Dispose()
        penFLGraph.Dispose()
        penErr.Dispose()
        brushGraph.Dispose()
        brushFLgraph.Dispose()
        brushErr.Dispose()
        StrFont1.Dispose()
        StrFont2.Dispose()
        ggg.Dispose()
    End Sub

    ''' <summary>
    ''' SelectAreaはPictureboxコントロールのサイズで透過指定をする
    ''' </summary>
    Private Sub DrawSelectArea()
        If FileLoadCheck = False Then Exit Sub

        ' Redraws the overlay from scratch on each call, at the overlay's own size.
        PictureSL.Image = New Bitmap(PictureSL.Width, PictureSL.Height)
        Dim ggg As Graphics = Graphics.FromImage(PictureSL.Image)
        Dim GbBrush As SolidBrush = New SolidBrush(Color.FromArgb(64, Color.SkyBlue))

        ' Makes the overlay a child of the chart box so it sits over the chart.
        PictureSL.Parent = Picture1
        ggg.FillRectangle(Brushes.Transparent, 0, 0, PictureSL.Width, PictureSL.Height)

        ' A ViewPosX of 0 means no cursor; otherwise a blue vertical line is drawn at that x.
        If ViewPosX <> 0 Then
            Dim intX As Integer
            Dim intY As Integer

            intX = CInt(ViewPosX)
            intY = Picture1.Height
            ggg.DrawLine(Pens.Blue, intX, 0, intX, intY)
        End If

        If CharSelChk = True Then
            ' Orders the corners so the width and height passed to FillRectangle are never
            ' negative. Dragging from (200,150) to (120,90) fills 80×60 at (120,90).
            If CharSelMX2 >= CharSelMX1 Then
                If CharSelMY2 >= CharSelMY1 Then
                    ggg.FillRectangle(GbBrush, CharSelMX1, CharSelMY1, CharSelMX2 - CharSelMX1, CharSelMY2 - CharSelMY1)
                Else
                    ggg.FillRectangle(GbBrush, CharSelMX1, CharSelMY2, CharSelMX2 - CharSelMX1, CharSelMY1 - CharSelMY2)
                End If
            Else
                If CharSelMY2 >= CharSelMY1 Then
                    ggg.FillRectangle(GbBrush, CharSelMX2, CharSelMY1, CharSelMX1 - CharSelMX2, CharSelMY2 - CharSelMY1)
                Else
                    ggg.FillRectangle(GbBrush, CharSelMX2, CharSelMY2, CharSelMX1 - CharSelMX2, CharSelMY1 - CharSelMY2)
                End If
            End If
        End If

        GbBrush.Dispose()
        ggg.Dispose()
        GC.Collect()
    End Sub
    ''' <summary>
    ''' Picture1_MouseDown
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Picture1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseDown
        '座標が枠外の時(左横,右横)
        If (e.X < ZeroX Or e.X > MaxX) And (e.Y > ZeroY Or e.Y < MaxY) Then
            '｛　左横　｝ 
            If e.X <= ZeroX Then SelectStart = StartCount

            '｛　右横　｝ 
            If e.X >= MaxX Then SelectStart = EndCount

            '｛　下横　｝ 
            If e.Y >= ZeroY Then SelectLower = SetOffset

            '｛　上横　｝ 
            If e.Y <= MaxY Then SelectLower = SetFullScale

        ElseIf (e.X < ZeroX Or e.X > MaxX) Then
            'ｖ軸のX座標が範囲外の時(左横,右横)

            '｛　左横　｝ 
            If e.X <= ZeroX Then SelectStart = StartCount

            '｛　右横　｝ 
            If e.X >= MaxX Then SelectStart = EndCount

        ElseIf (e.Y > ZeroY Or e.Y < MaxY) Then
            'ｖ軸のY座標が範囲外の時(下横,上横)

            '｛　下横　｝ 
            If e.Y >= ZeroY Then SelectLower = SetOffset

            '｛　上横　｝ 
            If e.Y <= MaxY Then SelectLower = SetFullScale

        Else
            '通常の時
            SelectStart = CLng(Int((EndCount - StartCount) * (e.X - ZeroX) / PlotWidth) + StartCount)
            ' SelectLower here is in pixel units. The MouseUp zoom path sets it again from the
            ' scale before using it.
            SelectLower = CDec(Int((MaxY - ZeroY) * (e.Y - ZeroY) / PlotHeight) + ZeroY)

        End If
        ' The press point becomes both selection corners. A nonzero CurPosX lets MouseMove track
        ' the drag, so a press at x = 0 is not tracked.
        CurPosX = e.X
        CharSelMX1 = e.X
        CharSelMX2 = e.X
        CharSelMY1 = e.Y
        CharSelMY2 = e.Y
        CharSelChk = True
    End Sub
    ''' <summary>
    ''' マウスアップ時の座標とからグラフ中のクリック座標と比較
    ''' (グラフ上のクリックの移動先に、スルーする)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Picture1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseUp
        Dim Reader As String
        Dim ReaderX As Long
        Dim ReaderY As Long
        Dim X1Sel As Long
        Dim X2Sel As Long
        Dim Y1Sel As Long
        Dim Y2Sel As Long
        Dim SCStart As Decimal
        Dim SCEnd As Decimal
        Dim ScaleMax As String
        Dim ScaleMin As String

        ' Ends the drag, so later overlay redraws don't fill the rectangle.
        CharSelChk = False

        Dim widCheck As Integer
        Dim scalCheck As Decimal

        ' Sets the smallest Y span a zoom may use, from the number of decimals in SetFullScale's
        ' text: none gives 20, then 2, 0.2 and 0.02 for 1–3 decimals. "2.00" gives 0.2, and other
        ' decimal counts leave 0.
        widCheck = SetFullScale.ToString.IndexOf(".")
        If widCheck = -1 Then
            scalCheck = 20
        Else
            widCheck = SetFullScale.ToString.Length - (SetFullScale.ToString.IndexOf(".") + 1)
            Select Case widCheck
                Case 1
                    scalCheck = 2D           '１Step
                Case 2
                    scalCheck = 0.2D
                Case 3
                    scalCheck = 0.02D      '３Step
            End Select
        End If

        ' MouseDoubleClick runs before the second MouseUp, so this branch handles a double-click.
        ' It moves StartCount to the clicked record and keeps EndCount, so the view runs from that
        ' point to the end. With 0–500 over 498 px, x = 295 moves StartCount to 250.
        If MouseDClickCheck = True Then
            If InsetCount > 1 Then
                ViewPosX = e.X
                If (ViewPosX > ZeroX) And (ViewPosX < MaxX) Then
                    StartCount = CLng((CDbl(EndCount - StartCount) / PlotWidth) * (ViewPosX - ZeroX) + StartCount)
                    TboxSD.Text = DateValue(LogData(StartCount).LogDate)
                    TboxST.Text = TimeValue(LogData(StartCount).LogDate)
                    InnerSelect = SelectEnd - SelectStart
                    InsetCount = EndCount - StartCount
                    LblLine.Text = InsetCount & " / " & LogLineCount
                    ScaleComboBox.SelectedIndex = 0
                End If
                ' GraphChange runs before DrawGraph whenever the record window changes.
                GraphChange()
                DrawGraph()

                ViewPosX = 0
                CurPosX = 0
                PictureSL.Visible = False
            End If
            ' The flag clears even for a one-record view, where a double-click does nothing more.
            MouseDClickCheck = False

        Else
            ' A release within 1 px horizontally of the press counts as a click and reads out one
            ' record; vertical movement is ignored. A press at 200 and release at 201 is a click.
            If (CurPosX = e.X - 1) Or (CurPosX = e.X) Or (CurPosX = e.X + 1) Then
                ViewPosX = e.X
                ' Clicks left of the plot, or on or right of its right edge, are clamped to the
                ' edge and read the first or last record; EndCount is exclusive.
                If ViewPosX < ZeroX Then
                    ViewPosX = ZeroX
                    Reader = "測定日時:" & LogData(StartCount).LogDate & _
                             "    測定値:" & LogData(StartCount).LogMes & "mg/L"
                    If EXTEnable = True Then
                        lblState.Text = Reader & "   EXT:" & LogData(StartCount).LogWat
                    Else
                        lblState.Text = Reader
                    End If
                ElseIf ViewPosX >= MaxX Then
                    ViewPosX = MaxX
                    Reader = "測定日時:" & LogData(EndCount - 1).LogDate & _
                             "    測定値:" & LogData(EndCount - 1).LogMes & "mg/L"
                    If EXTEnable = True Then
                        lblState.Text = Reader & "   EXT:" & LogData(EndCount - 1).LogWat
                    Else
                        lblState.Text = Reader
                    End If
                Else
                    Dim ReadArr As Long
                    ' Int truncates the pixel position to a record index. x = 295 with 0–500 over
                    ' 498 px gives 250.
                    ReadArr = CLng(Int((EndCount - StartCount) * (ViewPosX - ZeroX) / PlotWidth) + StartCount)
                    lblState.Text = "測定日時:" & LogData(ReadArr).LogDate & _
                                    "    測定値:" & LogData(ReadArr).LogMes & "mg/L" & _
                                    "    pH:" & LogData(ReadArr).LogWat
                    Reader = "測定日時:" & LogData(ReadArr).LogDate & _
                             "    測定値:" & LogData(ReadArr).LogMes & "mg/L"
                    If EXTEnable = True Then
                        lblState.Text = Reader & "   EXT:" & LogData(ReadArr).LogWat
                    Else
                        lblState.Text = Reader
                    End If
                End If
                ' A click resets SelectStart to the start of the current window.
                SelectStart = StartCount

                PictureSL.Visible = True

                ' DrawSelectArea reads ViewPosX, so the overlay is drawn before ViewPosX and
                ' CurPosX are cleared.
                DrawSelectArea()
                CurPosX = 0
                ViewPosX = 0
                Exit Sub

            ElseIf InsetCount > 1 Then
                ReaderX = e.X
                ReaderY = e.Y
                ' Orders the X and Y edges of the press and release points, comparing the press
                ' corner against the last corner MouseMove recorded.
                If CharSelMX1 < CharSelMX2 Then
                    X1Sel = CharSelMX1
                    X2Sel = ReaderX
                Else
                    X1Sel = ReaderX
                    X2Sel = CharSelMX1
                End If
                If CharSelMY1 < CharSelMY2 Then
                    Y1Sel = CharSelMY1
                    Y2Sel = ReaderY
                Else
                    Y1Sel = ReaderY
                    Y2Sel = CharSelMY1
                End If

                '選択は範囲外
                If ((X2Sel < ZeroX) Or (X1Sel > MaxX)) And ((Y2Sel > ZeroY) Or (Y1Sel < MaxY)) Then
                    Exit Sub
                End If

                ' Turns each pixel edge into a fractional record position, clamped to the window
                ' at the plot edges.
                If X1Sel > ZeroX Then
                    '測定日時の開始終了時刻表示訂正 スタートカウント追加 2/18
                    SCStart = CDec((CDbl(EndCount - StartCount) / PlotWidth * (X1Sel - ZeroX)) + StartCount)
                Else
                    SCStart = StartCount
                End If

                If X2Sel < MaxX Then
                    SCEnd = CDec((CDbl(EndCount - StartCount) / PlotWidth * (X2Sel - ZeroX)) + StartCount)
                Else
                    SCEnd = EndCount
                End If
                '新規(選択開始位置が重なる時)
                SelectStart = CLng(Int(SCStart + 0.5))
                SelectEnd = CLng(Int(SCEnd + 0.5))

                ' If both ends round to the same record but the raw ends differ, the selection is
                ' widened to one record. 10.3 to 10.4 gives 10 to 11; at the window's end, the
                ' start moves back one instead.
                If (SelectStart = SelectEnd) And (SCStart <> SCEnd) Then
                    If SCEnd = EndCount Then
                        SelectStart -= 1
                    Else
                        SelectEnd = SelectStart + 1
                    End If
                End If

                If Y1Sel > MaxY Then
                    ' Maps the top pixel to a value. With offset 0, full scale 2, PlotHeight 316
                    ' and ZeroY 348, y = 190 gives 1.0.
                    SelectUpper = (SetFullScale - SetOffset) / PlotHeight * (ZeroY - Y1Sel) + SetOffset
                Else
                    SelectUpper = SetFullScale
                End If

                If Y2Sel < ZeroY Then
                    SelectLower = (SetFullScale - SetOffset) / PlotHeight * (ZeroY - Y2Sel) + SetOffset
                Else
                    SelectLower = SetOffset
                End If

                '選択時に一部選択範囲外を取り込んだ時
                If (X1Sel > MaxX) Or (X2Sel < ZeroX) Then
                    SelectStart = StartCount
                    SelectEnd = EndCount
                End If

                ' Commits the new window; EndCount remains exclusive.
                StartCount = SelectStart
                EndCount = SelectEnd
                TboxSD.Text = DateValue(LogData(StartCount).LogDate)
                TboxST.Text = TimeValue(LogData(StartCount).LogDate)

                '新規(スケールを変更しない時)
                If ChkScale.Checked = True Then

                    ' When rescaling, a selection past the top or bottom keeps the old scale. A
                    ' span smaller than scalCheck is widened to scalCheck around its centre, for
                    ' example 1.0–1.1 with 0.2 becomes 0.95–1.15. It is pinned to the top when it
                    ' would pass full scale.
                    If (Y1Sel > ZeroY) Or (Y2Sel < MaxY) Then
                        ScaleMin = CStr(SetOffset)
                        ScaleMax = CStr(SetFullScale)
                    ElseIf ((SelectUpper - SelectLower) < scalCheck) Then
                        If (SelectLower + scalCheck) > SetFullScale Then
                            ScaleMin = CStr(SetFullScale - scalCheck)
                            ScaleMax = CStr(SetFullScale)
                        Else
                            ScaleMin = CStr((SelectUpper + SelectLower) / 2 - scalCheck / 2)
                            ScaleMax = CStr((SelectUpper + SelectLower) / 2 + scalCheck / 2)
                        End If
                    Else
                        ScaleMin = CStr(SelectLower)
                        ScaleMax = CStr(SelectUpper)
                    End If

                    ' Limits come back through FSFormat, so they carry its formatting before being
                    ' shown in the boxes.
                    SetOffset = CDec(FSFormat(ScaleMin))
                    SetFullScale = CDec(FSFormat(ScaleMax))
                    OffsetBox.Text = CStr(SetOffset)
                    FullScaleBox.Text = CStr(SetFullScale)
                Else
                    ' Without rescaling, the Y scale goes back to the stored offset and full
                    ' scale.
                    SetOffset = CDec(EdtData.eOFS)
                    SetFullScale = CDec(EdtData.eC20)

                End If
                InnerSelect = SelectEnd - SelectStart
                InsetCount = EndCount - StartCount
                ' Shows the records in view over the total log lines.
                LblLine.Text = InsetCount & " / " & LogLineCount
                ScaleComboBox.SelectedIndex = 0

                ViewPosX = 0
                GraphChange()
                'グラフ描画
                DrawGraph()

                CurPosX = 0
                ViewPosX = 0
                PictureSL.Visible = False
                TboxST.Focus()
            End If
        End If

    End Sub

    ''' <summary>
    ''' チャートアイコンのドラッグ範囲をマウスの動きでボックスに更新
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Picture1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseMove
        ' Tracks the drag only while CurPosX is nonzero, that is after a press and before MouseUp
        ' clears it.
        If CBool(CurPosX) Then
            PictureSL.Visible = True
            CharSelMX2 = e.X
            CharSelMY2 = e.Y
            DrawSelectArea()
        End If
    End Sub

    ''' <summary>
    ''' ダブルクリックの設定
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Picture1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseDoubleClick
        ' The next MouseUp reads this flag and clears it.
        MouseDClickCheck = True
    End Sub
End Class
