' Renders the one printed page of the log viewer: a concentration graph in the upper part of the
' sheet and a text summary of settings and data ranges below it. The PrintPage handler reads
' form-wide state (LogData, StartCount and EndCount, InsetCount, EdtData, the full scale and
' offset, and the prepared lcPoints, lcFLPoints, lcShare and lcFLShare). It draws everything in
' one pass: page scaling, axes and grid, the optional EXT band, the control band and alarm lines,
' the plotted data, and then the header and summary text. The page is laid out in A4 units and
' scaled to the selected paper, and HasMorePages is set False so the document ends after this
' page. The other functions are small helpers for trimming a path, padding an integer with decimal
' zeros and rounding a maximum up to a full-scale value.
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports System.Drawing.Printing

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


#Region "プリント処理"
    ''' <summary>
    ''' Layout uses an upper half and a lower half split at Area.Bottom / 2 (+ Freeh): the graph
    ''' sits in the upper half and the settings text starts at the split line.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        'PrintDocument1のPrintPageイベントハンドラ
        'Printを発生させるとこのイベントが発生する
        Dim PD As New PrintDocument
        Dim font As New System.Drawing.Font("ＭＳ ゴシック", 10)
        Dim gx As Graphics = e.Graphics
        Dim Area As FREEAREA
        Dim SizeX As SizeF
        Dim LocX, LocY, ContTop, ContHeight, FColNum As Integer
        Dim LineCnt As Long

        Dim WString As String

        Dim GraphLeft, GraphBottom, GraphRight, GraphTop, GraphWidth, GraphHeight, Freeh As Integer

        ' Offset is the text row height; each summary line is placed at LocY + Offset * n, so n =
        ' 4 lands 72 units below the split line.
        Dim Offset As Integer = 18
        ' Offset2X * 2 gives the 16-unit indent used for the entries under the right-column
        ' headings.
        Dim Offset2X As Integer = 8

        Dim SearchSpan As System.TimeSpan
        Dim ScaleTempVal As Integer
        Dim ScaleTime As TIME_STMP
        Dim GetFLTotal As Long

        Dim MesPen As New System.Drawing.Pen _
              (System.Drawing.Color.FromArgb(LineColor.Mes))
        Dim pHPen As New System.Drawing.Pen _
              (System.Drawing.Color.FromArgb(LineColor.pH))

        Dim MesBrush As New System.Drawing.SolidBrush _
              (System.Drawing.Color.FromArgb(LineColor.Mes))
        Dim pHBrush As New System.Drawing.SolidBrush _
              (System.Drawing.Color.FromArgb(LineColor.pH))
        Dim ContBrush As New System.Drawing.SolidBrush _
              (System.Drawing.Color.FromArgb(&H80ADD8E6))


        'プリンタを選択
        PD.PrinterSettings.PrinterName = SelPrinterName

        Dim ValFormat, WFLString, DispString As String

        Dim PrnA4Size As SizeF '// A4の印刷物理距離
        Dim SetA4Size As SizeF '// 設定ページサイズの物理距離
        ' Both sizes come from the chosen printer's paper list. The layout below is measured in
        ' A4 units and scaled to the chosen sheet.
        For Each ps As PaperSize In PD.PrinterSettings.PaperSizes
            ' PaperSize Width and Height are in hundredths of an inch, so the two sizes share one
            ' unit and their ratio gives the scale factor.
            Dim PsKind As PaperKind = ps.Kind
            If PsKind = SelPageSize Then
                SetA4Size = New SizeF(ps.Width, ps.Height)
            End If
            If PsKind = PaperKind.A4 Then
                PrnA4Size = New SizeF(ps.Width, ps.Height)
            End If
        Next

        ' The state is saved before ScaleTransform so that Restore at the end returns the Graphics
        ' to its untransformed state.
        Dim gs As Object = e.Graphics.Save()
        ' The layout is built for A4 and scaled to the chosen sheet by the width ratio. For
        ' example, A3 (1169) over A4 (827) gives s ≈ 1.41, so every coordinate below grows by
        ' about 41%.
        Dim s As Single = SetA4Size.Width / PrnA4Size.Width
        e.Graphics.ScaleTransform(s, s)

        ' The margins come from the default page settings of PD, the document bound to the
        ' selected printer, rather than from e.PageSettings. The extra 50, 100 and 25 units leave
        ' room for the header, the summary text and the right-hand alarm labels.
        Area.Top = PD.DefaultPageSettings.PrintableArea.Top + 50
        Area.Left = PD.DefaultPageSettings.PrintableArea.Left
        Area.Bottom = PD.DefaultPageSettings.PrintableArea.Bottom - 100
        Area.Right = PD.DefaultPageSettings.PrintableArea.Right - 25

        If ColorPrintSupport = True Then
            PD.DefaultPageSettings.Color = True
        Else
            PD.DefaultPageSettings.Color = False
        End If

        If EXTEnable = True Then
            ' With EXT on, the graph and everything under it shift down 100 units. This leaves
            ' room for the EXT band drawn between GraphTop - 93 and GraphTop - 27.
            Freeh = 100
        Else
            Freeh = 0
        End If

        GraphLeft = Area.Left + 100
        ' The graph bottom sits 80 units above the mid-page split. Those 80 units hold the tick
        ' marks and the date and time labels at LocY + 21 and LocY + 37.
        GraphBottom = Area.Bottom / 2 - 80 + Freeh
        GraphRight = Area.Right - 50
        GraphTop = Area.Top + 50 + Freeh
        GraphWidth = GraphRight - GraphLeft
        GraphHeight = GraphBottom - GraphTop

        ' XMMSize is the right edge for axis labels. The x position 72 - width + Area.Left + 20
        ' right-aligns each label at Area.Left + 92, just left of GraphLeft (Area.Left + 100).
        Dim XMMSize As Integer = 72
        ' The data lines are drawn into this bitmap in the same coordinates as the page and then
        ' copied to the page at (0,0). Its size therefore has to reach GraphRight and GraphBottom.
        Dim tBitmap As New Bitmap(GraphRight, GraphBottom)
        Dim GraphGraphics As Graphics = Graphics.FromImage(tBitmap)

        WString = ""
        '// 印刷の設定
        gx.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
        GraphGraphics.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality

        ' EndCount is exclusive, so EndCount - 1 is the last printed record. Adding one second
        ' counts both end samples: records exactly one hour apart give 3601 seconds.
        SearchSpan = LogData(EndCount - 1).LogDate - LogData(StartCount).LogDate  '// タイムスパンを検索
        SearchSpan = SearchSpan.Add(TimeSpan.FromSeconds(1)) '// 1秒足す

        '// Scale変更
        Select Case SearchSpan.TotalSeconds
            Case Is >= 2592000
                ScaleTempVal = 7
            Case Is >= 864000
                ScaleTempVal = 7
            Case Is >= 86400
                ScaleTempVal = 1
            Case Is >= 21600
                ScaleTempVal = 1
            Case Is >= 3600
                ScaleTempVal = 1
            Case Is >= 1800
                ScaleTempVal = 0
            Case Is >= 300
                ScaleTempVal = 0
            Case Else
                ScaleTempVal = 0
        End Select

        If EDTBoolean = True Then
            ValFormat = EdtData.eC20
        Else
            ' The decimal places follow the size of the full scale. 150 gives "150", 50 gives
            ' "50.0" and 5 gives "5.00", and this pattern is then handed to DisplayValFormat for
            ' every vertical label.
            Select Case SetFullScale
                Case Is > 100
                    ValFormat = Format(SetFullScale, "0")
                Case Is > 10
                    ValFormat = Format(SetFullScale, "0.0")
                Case Else
                    ValFormat = Format(SetFullScale, "0.00")
            End Select

        End If


        '// 縦軸を表示
        For LineCnt = 0 To 20 Step 1
            ' This draws 21 gridlines, so each step is GraphHeight / 20. With GraphHeight 400, the
            ' lines are 20 units apart, and LineCnt 20 lands exactly on GraphTop.
            LocY = GraphBottom - GraphHeight / 20 * LineCnt
            gx.DrawLine(Pens.Black, GraphLeft, LocY, GraphLeft - 5, LocY)
            gx.DrawLine(Pens.LightGray, GraphLeft, LocY, GraphRight, LocY)
            ' Only every fifth line gets a label (0, 5, 10, 15, 20). The value at a line is linear
            ' from SetOffset to SetFullScale; with offset 0 and full scale 10, the labels read 0,
            ' 2.5, 5, 7.5 and 10.
            If LineCnt = 0 Or LineCnt Mod 5 = 0 Then
                If LineCnt = 0 Then
                    DispString = DisplayValFormat(ValFormat, 0) & "mg/L"
                    gx.DrawString(DispString, font, Brushes.Black, XMMSize - gx.MeasureString(DispString, font).Width + Area.Left + 20, LocY - 6)
                Else
                    DispString = DisplayValFormat(ValFormat, (SetFullScale - SetOffset) / 20 * LineCnt + SetOffset) & "mg/L"
                    gx.DrawString(DispString, font, Brushes.Black, XMMSize - gx.MeasureString(DispString, font).Width + Area.Left + 20, LocY - 6)
                End If
            End If
        Next LineCnt


        If EXTEnable = True Then
            If EDTBoolean = True Then
                WFLString = Format(EdtData.eFLUp, "n" & EdtData.eSVDP)
            Else
                WFLString = Format(EdtData.eFLUp, "n1")
            End If

            ' These three ticks are spaced by GraphHeight / 10 above GraphTop, inside the EXT
            ' band, to match the three EXT labels.
            For LineCnt = 1 To 3 Step 1
                LocY = GraphTop + 6 - GraphHeight / 10 * LineCnt
                gx.DrawLine(Pens.Black, GraphLeft, LocY, GraphLeft - 5, LocY)
                gx.DrawLine(Pens.LightGray, GraphLeft, LocY, GraphRight, LocY)
            Next LineCnt

            '//EXT
            gx.DrawString("EXT信号入力", font, Brushes.Black, Area.Left + 100, GraphTop - 110)
            DispString = DisplayValFormat(WFLString, EdtData.eFLUp)
            gx.DrawString(DispString, font, Brushes.Black, XMMSize - gx.MeasureString(DispString, font).Width + Area.Left + 20, GraphTop - 100)
            ' The middle label is the midpoint of the EXT range. eFLUp 10 and eFLLo 0 give 5.
            DispString = DisplayValFormat(WFLString, (EdtData.eFLUp - EdtData.eFLLo) / 2 + EdtData.eFLLo)
            gx.DrawString(DispString, font, Brushes.Black, XMMSize - gx.MeasureString(DispString, font).Width + Area.Left + 20, GraphTop - 66)
            DispString = DisplayValFormat(WFLString, EdtData.eFLLo)
            gx.DrawString(DispString, font, Brushes.Black, XMMSize - gx.MeasureString(DispString, font).Width + Area.Left + 20, GraphTop - 33)

        End If

        If Bar_Item_Cont.Checked = True Then
            ' Values map to pixels as GraphBottom - GraphHeight / (SetFullScale - SetOffset) *
            ' (value - SetOffset). With height 400, full scale 10, offset 0 and eCont 5, the line
            ' is drawn 200 units above the bottom. The alarm lines and the control band use the
            ' same mapping.
            LocY = GraphBottom - CDbl(GraphHeight / (SetFullScale - SetOffset)) * (CDbl(EdtData.eCont) - CDbl(SetOffset))
            gx.DrawLine(Pens.Gray, GraphLeft, LocY, GraphRight, LocY)
        End If

        '///　横軸の描画ここから
        LocY = GraphBottom + 1
        ScaleTime = OmiDT(ScaleTempVal, LogData(StartCount).LogDate)
        ' A single sample gets one centred tick. Up to 30 samples get one gridline per sample.
        ' More than 30 are spread over a fixed grid of 30 intervals.
        If InsetCount <= 1 Then
            LocX = GraphWidth / 2 + GraphLeft
            gx.DrawLine(Pens.Black, LocX, LocY, LocX, LocY + 5)
            gx.DrawLine(Pens.Gray, LocX, GraphBottom, LocX, GraphTop)
            If EXTEnable = True Then
                gx.DrawLine(Pens.Black, LocX, GraphTop - 27, LocX, GraphTop - 23)
                gx.DrawLine(Pens.LightGray, LocX, GraphTop - 27, LocX, GraphTop - 93)
            End If
            SizeX = gx.MeasureString(ScaleTime.strDate, font)
            gx.DrawString(ScaleTime.strDate, font, Brushes.Black, LocX - SizeX.Width / 2, LocY + 21)
            SizeX = gx.MeasureString(ScaleTime.strTime, font)
            gx.DrawString(ScaleTime.strTime, font, Brushes.Black, LocX - SizeX.Width / 2, LocY + 37)
        ElseIf InsetCount <= 30 Then
            ' There are InsetCount - 1 intervals, so the sample-to-gridline ratio (InsetCount - 1)
            ' / FColNum is 1 and each gridline sits on exactly one record.
            FColNum = InsetCount - 1
            For LineCnt = 0 To FColNum Step 1
                LocX = GraphWidth / FColNum * LineCnt + GraphLeft
                gx.DrawLine(Pens.Black, LocX, LocY, LocX, LocY + 5)
                gx.DrawLine(Pens.LightGray, LocX, GraphBottom, LocX, GraphTop)
                If EXTEnable = True Then
                    gx.DrawLine(Pens.Black, LocX, GraphTop - 27, LocX, GraphTop - 23)
                    gx.DrawLine(Pens.LightGray, LocX, GraphTop - 27, LocX, GraphTop - 93)
                End If

                If LineCnt = 0 Or LineCnt Mod 5 = 0 And Not LineCnt = FColNum - 1 Or LineCnt = FColNum Then
                    If LineCnt = FColNum Then
                        ' The last gridline always shows the final printed record, EndCount - 1.
                        GetFLTotal = EndCount - 1
                    Else
                        GetFLTotal = StartCount + (InsetCount - 1) / FColNum * LineCnt
                    End If
                    gx.DrawLine(Pens.Gray, LocX, GraphBottom, LocX, GraphTop)
                    ScaleTime = OmiDT(ScaleTempVal, LogData(GetFLTotal).LogDate)
                    SizeX = gx.MeasureString(ScaleTime.strDate, font)
                    gx.DrawString(ScaleTime.strDate, font, Brushes.Black, LocX - SizeX.Width / 2, LocY + 21)
                    SizeX = gx.MeasureString(ScaleTime.strTime, font)
                    gx.DrawString(ScaleTime.strTime, font, Brushes.Black, LocX - SizeX.Width / 2, LocY + 37)
                End If
            Next LineCnt
        Else
            ' Thirty intervals with labels every FColNum / 5 = 6 lines give six labelled
            ' positions: 0, 6, 12, 18, 24 and 30.
            FColNum = 30
            For LineCnt = 0 To FColNum Step 1
                LocX = GraphWidth / FColNum * LineCnt + GraphLeft
                gx.DrawLine(Pens.Black, LocX, LocY - 1, LocX, LocY + 4)
                gx.DrawLine(Pens.LightGray, LocX, GraphBottom, LocX, GraphTop)
                If EXTEnable = True Then
                    gx.DrawLine(Pens.Black, LocX, GraphTop - 27, LocX, GraphTop - 23)
                    gx.DrawLine(Pens.LightGray, LocX, GraphTop - 27, LocX, GraphTop - 93)
                End If
                If LineCnt = 0 Or LineCnt Mod (FColNum / 5) = 0 Or LineCnt = FColNum Then
                    If LineCnt = FColNum Then
                        GetFLTotal = EndCount
                    Else
                        ' The index is interpolated and rounded when stored in the Long. With
                        ' InsetCount 301 there are 10 records per interval, so LineCnt 6 gives
                        ' StartCount + 60.
                        GetFLTotal = StartCount + (InsetCount - 1) / FColNum * LineCnt
                    End If

                    gx.DrawLine(Pens.Gray, LocX, GraphBottom, LocX, GraphTop)

                    ' Every label except the first reads index GetFLTotal - 1. At the last line
                    ' this turns EndCount into EndCount - 1, the same final record used by the
                    ' other branch.
                    If LineCnt = 0 Then
                        ScaleTime = OmiDT(ScaleTempVal, LogData(GetFLTotal).LogDate) '// 横軸時間/日付の＋より古いデータ
                    Else
                        ScaleTime = OmiDT(ScaleTempVal, LogData(GetFLTotal - 1).LogDate) '// グラフの時間
                    End If
                    SizeX = gx.MeasureString(ScaleTime.strDate, font)
                    gx.DrawString(ScaleTime.strDate, font, Brushes.Black, LocX - SizeX.Width / 2, LocY + 21)
                    SizeX = gx.MeasureString(ScaleTime.strTime, font)
                    gx.DrawString(ScaleTime.strTime, font, Brushes.Black, LocX - SizeX.Width / 2, LocY + 37)
                End If
            Next LineCnt
        End If


        '// 枠線を描画
        gx.DrawLine(Pens.Black, GraphLeft, GraphBottom, GraphLeft, GraphTop)
        gx.DrawLine(Pens.Black, GraphLeft, GraphBottom, GraphRight, GraphBottom)

        If EXTEnable = True Then
            gx.DrawLine(Pens.Black, GraphLeft, GraphTop - 27, GraphLeft, GraphTop - 93)
            gx.DrawLine(Pens.Black, GraphLeft, GraphTop - 27, GraphRight, GraphTop - 27)
        End If

        ' This horizontal rule separates the graph half from the summary text. It sits at the same
        ' y as the top of the settings block.
        gx.DrawLine(Pens.Black, New System.Drawing.Point(Area.Left, Area.Bottom / 2 + Freeh), _
                                New System.Drawing.Point(Area.Right, Area.Bottom / 2 + Freeh))


        If Bar_Item_Cont.Checked = True Then

            '// Cont上下の描画 上端
            ContTop = GraphBottom - CDbl(GraphHeight / (SetFullScale - SetOffset)) * (CDbl(SetControl) + CDbl(EdtData.eC20) / 100 * EdtData.eBand / 2 - CDbl(SetOffset))

            '// 全体の高さよりContを吐かした高さをマイナス = Cont線の長さ（高さ）
            ContHeight = GraphBottom - CDbl(GraphHeight / (SetFullScale - SetOffset)) * (CDbl(SetControl) - CDbl(EdtData.eC20) / 100 * EdtData.eBand / 2 - CDbl(SetOffset)) - ContTop
            ' The band is filled after the grid and axis lines, so its colour covers them inside
            ' the band.
            gx.FillRectangle(ContBrush, GraphLeft, ContTop, GraphRight - GraphLeft, ContHeight)

        End If

        '// アラーム設定の線と文字を表示
        If Bar_Item_Alert.Checked = True Then
            ' Alarm lines extend 5 units past GraphRight, and their values are printed there,
            ' using the same value-to-pixel mapping as the control line.
            LocY = GraphBottom - CDbl(GraphHeight / (SetFullScale - SetOffset)) * (CDbl(EdtData.eAL1) - CDbl(SetOffset))
            gx.DrawLine(Pens.Pink, GraphLeft, LocY, GraphRight + 5, LocY)
            gx.DrawString(FSFormat(EdtData.eAL1), font, Brushes.HotPink, GraphRight + 5, LocY - 7)

            LocY = GraphBottom - CDbl(GraphHeight / (SetFullScale - SetOffset)) * (CDbl(EdtData.eAL2) - CDbl(SetOffset))
            gx.DrawLine(Pens.Pink, GraphLeft, LocY, GraphRight + 5, LocY)
            gx.DrawString(FSFormat(EdtData.eAL2), font, Brushes.HotPink, GraphRight + 5, LocY - 7)
        End If


        '// コンテンツを表示
        gx.SetClip(New Rectangle(GraphLeft, Area.Top + 50, GraphLeft + GraphWidth, Area.Bottom / 2 - 196 + Freeh))
        ' lcPoints, lcFLPoints, lcShare and lcFLShare are read right after this call.
        RestPoints()

        ' DrawLines needs at least two points, so a single sample is shown as a filled rectangle
        ' instead.
        If InsetCount <= 1 Then
            GraphGraphics.FillRectangle(MesBrush, lcShare)
        Else
            GraphGraphics.DrawLines(MesPen, lcPoints)
        End If

        If EXTEnable = True Then
            If InsetCount <= 1 Then
                GraphGraphics.FillRectangle(pHBrush, lcFLShare)
            Else
                GraphGraphics.DrawLines(pHPen, lcFLPoints)
            End If
        End If
        ' The bitmap is copied at (0,0) with the size it was created with, so its coordinates line
        ' up with the page coordinates used by the axes.
        gx.DrawImage(tBitmap, 0, 0, GraphRight, GraphBottom)


        ' The clip is widened to the whole printable area so that the header and summary text
        ' below are not cut off by the graph clip.
        gx.SetClip(New Rectangle(Area.Left, Area.Top, Area.Right - Area.Left, Area.Bottom - Area.Top))

        '//グラフヘッダ文字描画
        SizeX = gx.MeasureString("GRシリーズ・ログデータ表示ツール", font)
        ' The header is centred on Area.Right / 2 by subtracting half its measured width.
        LocX = Area.Right / 2 - SizeX.Width / 2
        LocY = Area.Top
        gx.DrawString("GRシリーズ・ログデータ表示ツール", font, Brushes.Black, LocX, LocY)

        LocX = Area.Left
        LocY = Area.Bottom / 2 + Freeh
        WString = LogFileName
        If LogFileNames IsNot Nothing Then
            ' With several files loaded, the first name is followed by the count of the others.
            ' Three names give "他2ファイル".
            WString = WString + " 他" + CStr(LogFileNames.Length - 1) + "ファイル"
        End If

        gx.DrawString("ログファイル     : " & "[" & WString & "]", font, Brushes.Black, LocX, LocY + Offset * 1)

        If CfgFileName = "" Then
            WString = "読み込みなし"
        Else
            WString = CfgFileName
        End If
        gx.DrawString("設定ファイル     : " & "[" & WString & "]", font, Brushes.Black, LocX, LocY + Offset * 2)


        With EdtData
            ' Labels are padded with spaces to a fixed width so the values line up in one column.
            ' Rows 4 to 20 follow one after another at Offset spacing.
            gx.DrawString("フルスケール     : " & .eC20 & "mg/L", font, Brushes.Black, LocX, LocY + Offset * 4)
            gx.DrawString("目標値           : " & .eCont & "mg/L", font, Brushes.Black, LocX, LocY + Offset * 5)
            gx.DrawString("比例帯幅         : " & .eBand & "%", font, Brushes.Black, LocX, LocY + Offset * 6)
            gx.DrawString("オフセット       : " & .eOFS & "mg/L", font, Brushes.Black, LocX, LocY + Offset * 7)

            ' Without a settings file, the rows for values that come from the file are shown as
            ' "-". Full scale, target, band, offset and logging period are printed in both cases.
            If CfgFileName = "" Then
                gx.DrawString("制御出力値       : " & "-", font, Brushes.Black, LocX, LocY + Offset * 8)
                gx.DrawString("制御出力周期     : " & "-", font, Brushes.Black, LocX, LocY + Offset * 9)
                gx.DrawString("上限警報濃度     : " & "-", font, Brushes.Black, LocX, LocY + Offset * 10)
                gx.DrawString("下限警報濃度     : " & "-", font, Brushes.Black, LocX, LocY + Offset * 11)
                gx.DrawString("4mA出力時の濃度  : " & "-", font, Brushes.Black, LocX, LocY + Offset * 12)
                gx.DrawString("20mA出力時の濃度 : " & "-", font, Brushes.Black, LocX, LocY + Offset * 13)
                gx.DrawString("測定インターバル : " & "-", font, Brushes.Black, LocX, LocY + Offset * 14)
                gx.DrawString("測定開始遅延時間 : " & "-", font, Brushes.Black, LocX, LocY + Offset * 15)
                gx.DrawString("測定継続時間     : " & "-", font, Brushes.Black, LocX, LocY + Offset * 16)
                gx.DrawString("積算吐出量警報   : " & "-", font, Brushes.Black, LocX, LocY + Offset * 17)
                gx.DrawString("積算吐出量ﾘｾｯﾄ   : " & "-", font, Brushes.Black, LocX, LocY + Offset * 18)
                gx.DrawString("ロガー機能       : " & "-", font, Brushes.Black, LocX, LocY + Offset * 19)
            Else
                gx.DrawString("制御出力値       : " & .eDuty & "%", font, Brushes.Black, LocX, LocY + Offset * 8)
                gx.DrawString("制御出力周期     : " & .ePInt & "sec", font, Brushes.Black, LocX, LocY + Offset * 9)
                gx.DrawString("上限警報濃度     : " & .eAL1 & "mg/L", font, Brushes.Black, LocX, LocY + Offset * 10)
                gx.DrawString("下限警報濃度     : " & .eAL2 & "mg/L", font, Brushes.Black, LocX, LocY + Offset * 11)
                gx.DrawString("4mA出力時の濃度  : " & .eC4 & "mg/L", font, Brushes.Black, LocX, LocY + Offset * 12)
                gx.DrawString("20mA出力時の濃度 : " & .eC20 & "mg/L", font, Brushes.Black, LocX, LocY + Offset * 13)
                gx.DrawString("測定インターバル : " & .eInter & "min", font, Brushes.Black, LocX, LocY + Offset * 14)
                gx.DrawString("測定開始遅延時間 : " & .eDt & "sec", font, Brushes.Black, LocX, LocY + Offset * 15)
                gx.DrawString("測定継続時間     : " & .eCt & "min", font, Brushes.Black, LocX, LocY + Offset * 16)
                If .eAFL = "警報機能OFF" Then
                    WString = "積算機能無効"
                Else
                    WString = .eAFL & "L"
                End If
                gx.DrawString("積算吐出量警報   : " & WString, font, Brushes.Black, LocX, LocY + Offset * 17)
                If .eRAFL = False Then
                    WString = "積算継続"
                Else
                    WString = "積算リセット"
                End If
                gx.DrawString("積算吐出量ﾘｾｯﾄ   : " & WString, font, Brushes.Black, LocX, LocY + Offset * 18)
                If .eLogEn = False Then
                    WString = "ログ機能無効"
                Else
                    WString = "ログ機能有効"
                End If
                gx.DrawString("ロガー機能       : " & WString, font, Brushes.Black, LocX, LocY + Offset * 19)
            End If
            gx.DrawString("ロギング周期     : " & SetLogTime & "sec", font, Brushes.Black, LocX, LocY + Offset * 20)

            ' The right column starts at mid-width at the same baseline as the left column.
            LocX = Area.Right / 2
            LocY = Area.Bottom / 2 + Freeh
            gx.DrawString("データ範囲", font, Brushes.Black, LocX, LocY + Offset * 4)
            gx.DrawString("記録開始日時　：" & LogData(0).LogDate, font, Brushes.Black, LocX + Offset2X * 2, LocY + Offset * 5)
            gx.DrawString("記録終了日時　：" & LogData(LogLineCount - 1).LogDate, font, Brushes.Black, LocX + Offset2X * 2, LocY + Offset * 6)

            ' The overall range runs from the first to the last loaded record and, unlike the
            ' printed range, gets no extra second.
            SearchSpan = LogData(LogLineCount - 1).LogDate.Subtract(LogData(0).LogDate) '// 時間の差を検索
            ' The text adds a days part only when Days > 0. Hours > 0 gives "h時間 m分", otherwise
            ' "m分間". For example, 1 day, 2 hours and 5 minutes gives "1日 2時間 5分", and 45 minutes
            ' gives "45分間".
            WString = IIf(SearchSpan.Days > 0, CStr(SearchSpan.Days) & "日 ", "") & _
                       IIf(SearchSpan.Hours > 0, CStr(SearchSpan.Hours) & "時間 " & CStr(SearchSpan.Minutes) & "分", CStr(SearchSpan.Minutes) & "分間")
            gx.DrawString("記録時間    　：" & WString, font, Brushes.Black, LocX + Offset2X * 2, LocY + Offset * 7)
            gx.DrawString("総データ数　　：" & LogLineCount, font, Brushes.Black, LocX + Offset2X * 2, LocY + Offset * 8)

            gx.DrawString("印刷データ範囲", font, Brushes.Black, LocX, LocY + Offset * 10)
            gx.DrawString("グラフ上限値　：" & FullScaleBox.Text & "mg/L", font, Brushes.Black, LocX + Offset2X * 2, LocY + Offset * 11)
            gx.DrawString("グラフ下限値　：" & OffsetBox.Text & "mg/L", font, Brushes.Black, LocX + Offset2X * 2, LocY + Offset * 12)

            gx.DrawString("印刷開始日時　：" & LogData(StartCount).LogDate, font, Brushes.Black, LocX + Offset2X * 2, LocY + Offset * 13)
            gx.DrawString("印刷終了日時　：" & LogData(EndCount - 1).LogDate, font, Brushes.Black, LocX + Offset2X * 2, LocY + Offset * 14)
            ' This span is recomputed here because SearchSpan was overwritten by the total-range
            ' value above. The added second matches the span used for the axis scale.
            SearchSpan = LogData(EndCount - 1).LogDate.Subtract(LogData(StartCount).LogDate) '// 時間の差を検索
            SearchSpan = SearchSpan.Add(TimeSpan.FromSeconds(1)) '// 1秒足す

            WString = IIf(SearchSpan.Days > 0, CStr(SearchSpan.Days) & "日 ", "") & _
                       IIf(SearchSpan.Hours > 0, CStr(SearchSpan.Hours) & "時間 " & CStr(SearchSpan.Minutes) & "分", CStr(SearchSpan.Minutes) & "分間")

            gx.DrawString("印刷範囲時間　：" & WString, font, Brushes.Black, LocX + Offset2X * 2, LocY + Offset * 15)
            gx.DrawString("印刷データ数　：" & InsetCount, font, Brushes.Black, LocX + Offset2X * 2, LocY + Offset * 16)
        End With

        ' The saved state is restored before the handler returns, which drops the ScaleTransform
        ' and the clip set above.
        e.Graphics.Restore(gs)

        ' Setting HasMorePages to False means the print job ends after this single page.
        e.HasMorePages = False

        'オブジェクトを破棄
        MesPen.Dispose()
        pHPen.Dispose()
        MesBrush.Dispose()
        pHBrush.Dispose()
        ContBrush.Dispose()

        ' The bitmap's Graphics is disposed before the bitmap it draws on.
        GraphGraphics.Dispose()
        tBitmap.Dispose()
        font.Dispose()
        PD.Dispose()
    End Sub

#End Region

    ''' <summary>
    ''' Quotes are removed first. With no "\" or "/", LastIndexOfAny returns -1 and the whole string
    ''' is kept. For example, "C:\a\b.log" and "/a/b.log" give "b.log".
    ''' </summary>
    Public Function FileNameExt(FileFullPath As String) As String
        'ファイルパスの最後の\か/から後を抽出
        FileFullPath = FileFullPath.Replace("""", "")
        Return FileFullPath.Substring(FileFullPath.LastIndexOfAny({"\"c, "/"c}) + 1)
    End Function

    ''' <summary>
    ''' The integer is turned into text with a point and AddColum zeros. With AddColum 0, 5 gives
    ''' "5." because the loop test 2 - 2 &gt;= 0 already holds.
    ''' </summary>
    Function AddDecPoint(OrgVal As Integer, AddColum As Integer) As String
        Dim ReturnStr As String = OrgVal.ToString

        If InStrRev(OrgVal, ".") = 0 Then
            ReturnStr = ReturnStr & "."
        Else
            ReturnStr = ""
        End If


        ' Zeros are added until AddColum digits follow the point. For example, 5 with AddColum 2
        ' gives "5.00" and 123 with AddColum 1 gives "123.0".
        Do Until (ReturnStr.Length - InStr(ReturnStr, ".")) >= AddColum
            ReturnStr = ReturnStr & "0"
        Loop

        Return ReturnStr
    End Function

    ''' <summary>
    ''' A positive maximum is rounded up to the next whole step of its own magnitude, and the text
    ''' result is converted back to Decimal. For example, 3.4 gives 4.00, 37 gives Fix(4.7) &amp;
    ''' "0.0" = 40.0, and 456 gives Fix(5.56) &amp; "00" = 500.
    ''' </summary>
    Function RequestFullScale(MaxPoint As Decimal) As Decimal
        Select Case MaxPoint
            Case 0
                RequestFullScale = 0
            ' Negative values also fall into this case, because only an exact 0 is caught above.
            Case Is < 10
                RequestFullScale = Fix(MaxPoint + 1) & ".00"
            Case Is < 100
                RequestFullScale = Fix((MaxPoint + 10) / 10) & "0.0"
            Case Is < 1000
                ' A value of 1000 or more matches no case, so the function returns the Decimal
                ' default of 0.
                RequestFullScale = Fix((MaxPoint + 100) / 100) & "00"
        End Select
    End Function


End Class
