' Keeps the graph's visible window of log records (StartCount, EndCount and the count between
' them, InsetCount) and its vertical display limits (SetFullScale, SetOffset) in step with key
' moves, the time-span combo, the limit boxes and resets. Every caller that changes these runs
' GraphChange before DrawGraph and DrawSelectArea. GraphChange turns the window into pixel points
' and alarm marks, picks ScaleRange and records the view in a twelve-slot undo history.
' ViewRefresh also repaints the labels from EdtData, and the routines that move the window set
' ViewPosX back to 0 first.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Subroutine"
    ''' <summary>
    ''' Slides the window by lngP records, right when positive and left when negative, keeping its
    ''' length. It then shows the new start date and time and redraws. Nothing happens with no file
    ''' loaded or with the whole log already shown, and any exception ends in a message box.
    ''' </summary>
    Public Sub MoveKey(ByVal lngP As Long, ByVal sender As Object, ByVal e As PreviewKeyDownEventArgs)
        Dim selectSCount As Long
        If FileLoadCheck Then
            Try
                '左右移動
                If InsetCount = LogLineCount Then Exit Sub
                '右移動
                If lngP > 0 Then
                    selectSCount = StartCount + lngP
                    ' Example: with 100 records, StartCount 75, EndCount 95 and lngP 10,
                    ' selectSCount is 85 and 85 + 20 is not below 99. The window is then pinned to
                    ' the end with EndCount 99 and a start of 100 - 20 - 1 = 79, still 20 records.
                    If selectSCount + InsetCount < LogLineCount - 1 Then
                        EndCount += lngP
                    Else
                        EndCount = LogLineCount - 1
                        selectSCount = LogLineCount - InsetCount - 1
                        If selectSCount < 0 Then selectSCount = 0
                    End If
                    '左移動
                Else
                    selectSCount = StartCount + lngP
                    ' A left move that would reach index 0 or below is dropped whole rather than
                    ' shortened, so the window stays where it is.
                    If selectSCount > 0 Then
                        EndCount += lngP
                    Else
                        Exit Sub
                    End If
                End If
                StartCount = selectSCount
                ' InsetCount is recomputed from the two ends, so the window keeps its length after
                ' the pin at the right edge as well.
                InsetCount = EndCount - StartCount
                TboxSD.Text = DateValue(LogData(selectSCount).LogDate)
                TboxST.Text = TimeValue(LogData(selectSCount).LogDate)
                LblLine.Text = InsetCount
                ViewPosX = 0
                GraphChange()
                DrawGraph()
                DrawSelectArea()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Sets the window to the time span chosen in ScaleComboBox, measured from record lngSCount,
    ''' and stores the choice in CmbSelectCheck as 1 to 7. An empty selection stores 0 and leaves
    ''' the window alone. The end index is one past what SearchDatePoint returns for the start time
    ''' plus the span, so EndCount is exclusive.
    ''' </summary>
    Public Sub ChangeLine(ByVal lngSCount As Long)
        Dim selectSCount As Long
        Dim selectECount As Long
        Dim ErrCheck As Integer = 0
        Dim SDateTime As DateTime = LogData(lngSCount).LogDate

        Select Case ScaleComboBox.Text
            Case ""
                CmbSelectCheck = 0
                Exit Sub

            Case "15分"
                ' SearchDatePoint's result plus one is the end index. A negative result is taken by
                ' its magnitude and forces the window to be anchored on that end.
                selectECount = SearchDatePoint(SDateTime.AddMinutes(15)) + 1
                ' The negation comes after the one is added, so a search result of -5 becomes -4
                ' and then index 4.
                If selectECount < 0 Then
                    ErrCheck = 1
                    selectECount = selectECount * -1
                End If
                ' If the span from lngSCount reaches fewer than MinimumGPoints records, the start
                ' is searched again one span before the end record's time. The window is then
                ' anchored on its end instead of its start.
                If selectECount < lngSCount + MinimumGPoints Or ErrCheck = 1 Then
                    selectSCount = SearchDatePoint(LogData(selectECount).LogDate.AddMinutes(-15))
                Else
                    selectSCount = lngSCount
                End If
                CmbSelectCheck = 1

            Case "30分"
                selectECount = SearchDatePoint(SDateTime.AddMinutes(30)) + 1
                If selectECount <= 0 Then
                    ErrCheck = 1
                    selectECount = selectECount * -1
                End If
                If selectECount < lngSCount + MinimumGPoints Or ErrCheck = 1 Then
                    selectSCount = SearchDatePoint(LogData(selectECount).LogDate.AddMinutes(-30))
                Else
                    selectSCount = lngSCount
                End If
                CmbSelectCheck = 2

            Case "1時間"
                selectECount = SearchDatePoint(SDateTime.AddHours(1)) + 1
                If selectECount < 0 Then
                    ErrCheck = 1
                    selectECount = selectECount * -1
                End If
                If selectECount < lngSCount + MinimumGPoints Or ErrCheck = 1 Then
                    selectSCount = SearchDatePoint(LogData(selectECount).LogDate.AddHours(-1))
                Else
                    selectSCount = lngSCount
                End If
                CmbSelectCheck = 3

            Case "6時間"
                selectECount = SearchDatePoint(SDateTime.AddHours(6)) + 1
                If selectECount < 0 Then
                    ErrCheck = 1
                    selectECount = selectECount * -1
                End If
                If selectECount < lngSCount + MinimumGPoints Or ErrCheck = 1 Then
                    selectSCount = SearchDatePoint(LogData(selectECount).LogDate.AddHours(-6))
                Else
                    selectSCount = lngSCount
                End If
                CmbSelectCheck = 4

            Case "1日"
                selectECount = SearchDatePoint(SDateTime.AddDays(1)) + 1
                If selectECount < 0 Then
                    ErrCheck = 1
                    selectECount = selectECount * -1
                End If
                If selectECount < lngSCount + MinimumGPoints Or ErrCheck = 1 Then
                    selectSCount = SearchDatePoint(LogData(selectECount).LogDate.AddDays(-1))
                Else
                    selectSCount = lngSCount
                End If
                CmbSelectCheck = 5

            Case "10日"
                selectECount = SearchDatePoint(SDateTime.AddDays(10)) + 1
                If selectECount < 0 Then
                    ErrCheck = 1
                    selectECount = selectECount * -1
                End If
                If selectECount < lngSCount + MinimumGPoints Or ErrCheck = 1 Then
                    selectSCount = SearchDatePoint(LogData(selectECount).LogDate.AddDays(-10))
                Else
                    selectSCount = lngSCount
                End If
                CmbSelectCheck = 6

            Case "30日"
                selectECount = SearchDatePoint(SDateTime.AddDays(30)) + 1
                If selectECount < 0 Then
                    ErrCheck = 1
                    selectECount = selectECount * -1
                End If
                If selectECount < lngSCount + MinimumGPoints Or ErrCheck = 1 Then
                    selectSCount = SearchDatePoint(LogData(selectECount).LogDate.AddDays(-30))
                Else
                    selectSCount = lngSCount
                End If
                CmbSelectCheck = 7

            Case Else
                MsgBox("ChangeLine Error!")
        End Select

        ' An unchanged window skips ViewRefresh, so choosing the same span again redraws nothing
        ' and adds no undo entry.
        If StartCount = selectSCount And EndCount = selectECount Then Exit Sub
        StartCount = selectSCount
        EndCount = selectECount
        InsetCount = EndCount - StartCount
        ViewPosX = 0
        ViewRefresh()
    End Sub

    Private Sub FullScaleBox_Click(sender As Object, e As EventArgs) Handles FullScaleBox.Click
        ' Selecting all text on a click lets a typed value replace the old one in one go.
        If FullScaleBox.Text <> "" Then FullScaleBox.SelectAll()
    End Sub

    Private Sub FullScaleBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles FullScaleBox.KeyPress
        Try
            ' Enter commits the value, and ChangeBand is handed the focused control.
            If e.KeyChar = vbCr Then
                If Not FileLoadCheck Then
                    ' 編集データが無いので中断
                    If sender.Text <> "" Then sender.Text = ""
                    Exit Sub
                End If
                ChangeBand(Me.ActiveControl)
                FullScaleBox.SelectAll()
            End If
        Catch ex As Exception
            MsgBox("表示上限値を入力して下さい。", MsgBoxStyle.SystemModal, "入力値異常")
        End Try
    End Sub

    Private Sub FullScaleBox_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FullScaleBox.Leave
        Try
            If Not FileLoadCheck Then
                ' 編集データが無いので中断
                If sender.Text <> "" Then sender.Text = ""
                Exit Sub
            End If
            ' Leaving the box also commits, so Enter followed by a focus change runs ChangeBand
            ' twice. The second run finds the limit unchanged and only redraws.
            ChangeBand(FullScaleBox)
            FullScaleBox.SelectAll()
        Catch ex As Exception
            MsgBox("表示上限値を入力して下さい。", MsgBoxStyle.SystemModal, "入力値異常")
        End Try
    End Sub

    Private Sub OffsetBox_Click(sender As Object, e As EventArgs) Handles OffsetBox.Click
        If OffsetBox.Text <> "" Then OffsetBox.SelectAll()
    End Sub

    Private Sub OffsetBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles OffsetBox.KeyPress
        Try
            If e.KeyChar = vbCr Then
                If Not FileLoadCheck Then
                    ' 編集データが無いので中断
                    If sender.Text <> "" Then sender.Text = ""
                    Exit Sub
                End If
                ChangeBand(Me.ActiveControl)
                OffsetBox.SelectAll()
            End If
        Catch ex As Exception
            MsgBox("表示下限値を入力して下さい。", MsgBoxStyle.SystemModal, "入力値異常")
        End Try
    End Sub

    Private Sub OffsetBox_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OffsetBox.Leave
        Try
            If Not FileLoadCheck Then
                ' 編集データが無いので中断
                If sender.Text <> "" Then sender.Text = ""
                Exit Sub
            End If
            ChangeBand(OffsetBox)
            OffsetBox.SelectAll()
        Catch ex As Exception
            MsgBox("表示下限値を入力して下さい。", MsgBoxStyle.SystemModal, "入力値異常")
        End Try
    End Sub

    ''' <summary>
    ''' Parses the control's text through FSFormat and CDec and stores it as the upper limit
    ''' (SetFullScale) or the lower limit (SetOffset), ticking ChkScale when a limit changes. Text
    ''' that CDec cannot convert goes to the catch, which shows the message for that box and leaves
    ''' the limits and the drawing as they were.
    ''' </summary>
    Public Sub ChangeBand(ByVal sender As Control)
        Dim tmp As String
        Dim sTmp As Decimal

        Try
            tmp = FSFormat(sender.Text)
            sTmp = CDec(tmp)
            ' Branches match the control's Name property, FullScaleBox for the upper limit and
            ' OffsetBox for the lower one. Any other name updates nothing but still redraws.
            Select Case sender.Name
                Case "FullScaleBox"
                    'フルスケール更新
                    If SetFullScale <> sTmp Then
                        ' A zero upper limit is refused and the box gets the current one back.
                        If sTmp = 0 Then
                            tmp = SetFullScale
                        Else
                            SetFullScale = tmp
                            ChkScale.Checked = True
                        End If
                    End If
                ' The lower limit accepts zero as well as any other value, unlike the upper limit.
                Case "OffsetBox"
                    'オフセット更新
                    If SetOffset <> sTmp Then
                        SetOffset = tmp
                        ChkScale.Checked = True
                    End If
            End Select
            ' Writing tmp back shows the formatted value, or the kept upper limit after a zero was
            ' refused.
            sender.Text = tmp
            GraphChange()
            DrawGraph()
            DrawSelectArea()
        Catch ex As Exception
            Select Case sender.Name
                Case "FullScaleBox"
                    MsgBox("表示上限値を入力して下さい。", MsgBoxStyle.SystemModal, "入力値異常")
                Case "OffsetBox"
                    MsgBox("表示下限値を入力して下さい。", MsgBoxStyle.SystemModal, "入力値異常")
            End Select
        End Try
    End Sub

    ''' <summary>
    ''' Returns to the whole log: the window runs from 0 to LogLineCount, the limits come from eC20
    ''' and eOFS, the first combo entry is selected, ChkScale is off and the status line is empty.
    ''' ClearUndo runs before ViewRefresh, so the undo bookkeeping in the redraw's GraphChange sees
    ''' the cleared history.
    ''' </summary>
    Public Sub ViewReset()
        If Not FileLoadCheck Then Exit Sub
        SelectStart = 0
        StartCount = 0
        ' EndCount is exclusive here, and GraphChange reads the last record of the window at
        ' EndCount - 1.
        SelectEnd = LogLineCount
        EndCount = LogLineCount
        InsetCount = LogLineCount
        SetFullScale = EdtData.eC20
        SetOffset = EdtData.eOFS

        TboxSD.Text = DateValue(LogData(StartCount).LogDate)
        TboxST.Text = TimeValue(LogData(StartCount).LogDate)
        ScaleComboBox.SelectedIndex = 0
        ChkScale.Checked = False
        lblState.Text = "測定日時:    測定値:"

        ViewPosX = 0

        ControlEnableCheck()

        ClearUndo()

        ViewRefresh()
    End Sub

    ''' <summary>
    ''' Copies the file's settings from EdtData into the labels, shows the window start and the
    ''' current limits in the boxes, then redraws.
    ''' </summary>
    Public Sub ViewRefresh()
        With EdtData
            LblFS.Text = .eC20
            LblCont.Text = .eCont
            LblBand.Text = .eBand
            LblOffset.Text = .eOFS

            ' This replaces the LblBand text set above, so a band of 0 shows "----", as missing
            ' alarm settings do.
            If .eBand <> 0 Then
                LblBand.Text = .eBand
            Else
                LblBand.Text = "----"
            End If
            If Not IsNothing(.eAL1) Then
                LblAL1.Text = .eAL1
            Else
                LblAL1.Text = "----"
            End If

            If Not IsNothing(.eAL2) Then
                LblAL2.Text = .eAL2
            Else
                LblAL2.Text = "----"
            End If

            LblLogTime.Text = .eLogT

            ' A one-record log shows "1 / 1" whatever InsetCount holds.
            If LogLineCount = 1 Then
                LblLine.Text = "1 / 1"
            Else
                LblLine.Text = InsetCount & " / " & LogLineCount
            End If
        End With

        TboxSD.Text = DateValue(LogData(StartCount).LogDate)
        TboxST.Text = TimeValue(LogData(StartCount).LogDate)
        FullScaleBox.Text = SetFullScale
        OffsetBox.Text = SetOffset

        GraphChange()
        DrawGraph()
        DrawSelectArea()
    End Sub

    ''' <summary>
    ''' Turns the window into pixel points: GPoints for LogMes, GFLPoints for LogWat and ErrPoints
    ''' for alarm x positions. It also sets ScaleRange and records an undo entry. Under On Error
    ''' Resume Next a failing statement is skipped and the rest still runs.
    ''' </summary>
    Public Sub GraphChange()
        On Error Resume Next
        If Not FileLoadCheck Then Exit Sub

        Dim lngV As Long
        Dim UpValue As Integer
        Dim LoValue As Integer
        Dim UndoTmp As UNDO_DATA
        Dim StartDateTime As DateTime
        Dim EndDateTime As DateTime
        Dim span As TimeSpan
        Dim gyValue As Integer
        Dim gwValue As Integer
        Dim gyUpValue As Integer
        Dim gyLowValue As Integer
        Dim TmpDec As Decimal
        Dim ALFlg As Boolean = True

        ' The plot spans ZeroX to MaxX across and MaxY to ZeroY down, with y growing downward. A
        ' picture 400 high gives ZeroY 348 and PlotHeight 316.
        Picture1.Width = CLRect.Right - 28
        ZeroX = 46
        MaxX = (Picture1.Width - 56)
        If MaxX > CLRect.Right - 52 Then
            If Picture1.Height = CLRect.Bottom - 250 Then
                Picture1.Height = Picture1.Height - 17
            End If
        Else
            If Picture1.Height = CLRect.Bottom - 267 Then
                Picture1.Height = CLRect.Bottom - 250
            End If
        End If
        ZeroY = Picture1.Height - 52
        MaxY = 32
        PlotWidth = MaxX - ZeroX
        PlotHeight = ZeroY - MaxY

        Erase GPoints
        Erase GFLPoints
        Erase ErrPoints

        ' Blank band limits (an upper limit of 0) fall back to 2 and 12 for scaling the second
        ' reading.
        If EdtData.eFLUp = 0 Then
            LoValue = 2
        Else
            LoValue = EdtData.eFLLo
        End If
        If EdtData.eFLUp = 0 Then
            UpValue = 12
        Else
            UpValue = EdtData.eFLUp
        End If

        ' An empty window resets the whole view. ViewReset calls back into GraphChange through
        ' ViewRefresh, and this call then carries on with InsetCount equal to LogLineCount.
        If InsetCount < 1 Then ViewReset()

        ' The arrays were just erased, so Preserve keeps nothing, and each gets one slot per
        ' record in the window.
        ReDim Preserve GPoints(InsetCount - 1)
        ReDim Preserve GFLPoints(InsetCount - 1)
        ReDim Preserve ErrPoints(InsetCount - 1)
        ' A single record has no spacing to divide by, so it is centred across the plot and marked
        ' by 3 by 3 squares around the point. lngV is still 0 here.
        If InsetCount <= 1 Then
            gyValue = CInt(PlotWidth / 2 + ZeroX)
            gwValue = CInt(ZeroY - PlotHeight / (SetFullScale - SetOffset) * (LogData(lngV + StartCount).LogMes - SetOffset))
            gyUpValue = CInt(ZeroY - PlotHeight / (UpValue - LoValue) * (LogData(lngV + StartCount).LogWat - LoValue))
            GShare = New Rectangle(gyValue - 1, gwValue - 1, 3, 3)
            GFLShare = New Rectangle(gyValue - 1, gyUpValue - 1, 3, 3)
            If ALCheck Then
                ' Convert.ToString in base 2 has no leading zeros, so the text is widened to the
                ' record's four digits. Character 2 marks AL1 and character 1 marks AL2, and AL1
                ' wins when both are set.
                If Convert.ToString(LogData(StartCount).LogDout, 2).PadLeft(4, "0"c).Substring(2, 1) = "1" Then
                    ErrPoints(0).AL1 = gyValue
                    ALFlg = False
                ElseIf Convert.ToString(LogData(StartCount).LogDout, 2).PadLeft(4, "0"c).Substring(1, 1) = "1" Then
                    ErrPoints(0).AL2 = gyValue
                    ALFlg = False
                End If
            End If
            ScaleRange = 0
        Else
            For lngV = 0 To InsetCount - 1
                ' Points are spread evenly from ZeroX to MaxX. With PlotWidth 900 and 4 records, x
                ' is 46, 346, 646 and 946.
                gyValue = CInt(PlotWidth / (InsetCount - 1) * (lngV) + ZeroX)
                ' The offset maps to ZeroY and the upper limit to MaxY. With limits 0 and 100,
                ' PlotHeight 316 and ZeroY 348, a value of 50 lands at y 190.
                gwValue = CInt(ZeroY - PlotHeight / (SetFullScale - SetOffset) * (LogData(lngV + StartCount).LogMes - SetOffset))
                ' The second reading is clamped to LoValue..UpValue so its trace stays inside the
                ' plot.
                If LogData(lngV + StartCount).LogWat > UpValue Then
                    TmpDec = UpValue
                ElseIf LogData(lngV + StartCount).LogWat < LoValue Then
                    TmpDec = LoValue
                Else
                    TmpDec = LogData(lngV + StartCount).LogWat
                End If
                gyUpValue = CInt(ZeroY - PlotHeight / (UpValue - LoValue) * (TmpDec - LoValue))
                GPoints(lngV) = New Point(gyValue, gwValue)
                GFLPoints(lngV) = New Point(gyValue, gyUpValue)
                If ALCheck Then
                    ' For example, LogDout 2 pads to "0010" and marks AL1, and 4 pads to "0100"
                    ' and marks AL2. A value of 6 gives "0110", which marks only AL1.
                    If Convert.ToString(LogData(lngV + StartCount).LogDout, 2).PadLeft(4, "0"c).Substring(2, 1) = "1" Then
                        ErrPoints(lngV).AL1 = gyValue
                        ALFlg = False
                    ElseIf Convert.ToString(LogData(lngV + StartCount).LogDout, 2).PadLeft(4, "0"c).Substring(1, 1) = "1" Then
                        ErrPoints(lngV).AL2 = gyValue
                        ALFlg = False
                    End If
                End If
            Next lngV
            ' When no record in the window carries an alarm, alarm marking is switched off for
            ' later passes.
            If ALFlg Then ALCheck = False

            'Set ScaleRange
            StartDateTime = LogData(StartCount).LogDate
            EndDateTime = LogData(EndCount - 1).LogDate
            ' One second is added so both end records count, so 00:00:00 to 00:59:59 gives 3600
            ' seconds and ScaleRange 1. Spans of ten days or more give 7, and spans under an hour
            ' give 0.
            span = EndDateTime.Subtract(StartDateTime)
            span = span.Add(TimeSpan.FromSeconds(1))
            Select Case span.TotalSeconds
                Case Is >= (30 * 24 * 60 * 60)
                    ScaleRange = 7
                Case Is >= (10 * 24 * 60 * 60)
                    ScaleRange = 7
                Case Is >= (1 * 24 * 60 * 60)
                    ScaleRange = 1
                Case Is >= (6 * 60 * 60)
                    ScaleRange = 1
                Case Is >= (1 * 60 * 60)
                    ScaleRange = 1
                Case Is >= (30 * 60)
                    ScaleRange = 0
                Case Is >= (5 * 60)
                    ScaleRange = 0
                Case Else
                    ScaleRange = 0
            End Select

            'Setting Undo
            UndoTmp.StartPoint = StartCount
            ' The undo history is held in UndoData slots 0 to 11, where SUM marks a used slot. An
            ' unused slot 0 is seeded with the current view, and Undo is disabled.
            UndoTmp.EndPoint = EndCount
            UndoTmp.Offset = SetOffset
            UndoTmp.FullScale = SetFullScale
            UndoTmp.Scale = ChkScale.Checked
            UndoTmp.SUM = True
            If Not UndoData(0).SUM Then
                UndoIndex = 0
                BtnUndo.Enabled = False
                UndoData(UndoIndex) = UndoTmp
            End If
            ' When UndoCheck is set, this pass records nothing and clears the flag. Otherwise a
            ' view that differs from the current slot is stored in the next one. Past slot 11,
            ' slots 2 to 11 shift down to 1 to 10, so slot 0 stays and the old slot 1 is dropped.
            If Not UndoCheck Then
                If Not UndoData(UndoIndex).Equals(UndoTmp) Then
                    UndoIndex += 1
                    If UndoIndex > 11 Then
                        For i = 1 To 10
                            UndoData(i) = UndoData(i + 1)
                        Next i
                        Array.Clear(UndoData, 11, 1)
                        UndoIndex = 11
                    End If
                    UndoData(UndoIndex) = UndoTmp
                End If
            Else
                UndoCheck = False
            End If

            ' Redo is enabled only when the next slot holds a saved view, and slot 11 has no next
            ' slot.
            If UndoIndex > 0 Then BtnUndo.Enabled = True Else BtnUndo.Enabled = False
            If UndoIndex < 11 Then
                If UndoData(UndoIndex + 1).SUM Then BtnRedo.Enabled = True Else BtnRedo.Enabled = False
            Else
                BtnRedo.Enabled = False
            End If
            ControlEnableCheck()
        End If
    End Sub
#End Region

End Class
