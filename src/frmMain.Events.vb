' Event handlers of the main graph form. They open and close log files, toggle the overlay traces,
' pick line colours, lay out the form on resize, print, preview and copy the graph, step through
' the view-range undo list, and move the start position by keys or typed date and time. Dropped
' files reach FileOpen through LogFileNames and LogFileNamesC, and FileOpen runs a loader, then
' enables controls, ClearUndo and ViewReset in that order. Each toggle flips a flag and keeps its
' menu item and button checked alike, then calls GraphChange before DrawGraph. The date and time
' boxes validate their text and pass it to ScaleComboBox_SelectedValueChanged, which picks a row
' and calls ChangeLine. StartCount, EndCount, InsetCount, UndoData and UndoIndex are shared by
' these paths, and FileClose resets them all.
Partial Public Class frmMain
    Inherits Form

    Private Sub Bar_Item_Relay_Click(sender As Object, e As EventArgs) Handles Bar_Item_Relay.Click

        ''ファイル読み込みがあった場合のみALをON
        If FileLoadCheck = True Then
            If ALCheck = False Then
                ' The alarm trace can be turned on only if AlarmCheck finds alarm data. Otherwise
                ' the menu item and BtnAL are both left unchecked.
                If AlarmCheck() Then
                    ALCheck = True
                    BtnAL.Checked = True
                    Bar_Item_Relay.Checked = True
                Else
                    MsgBox("このログデータには、警報データが含まれていません。", MsgBoxStyle.Information)
                    BtnAL.Checked = False
                    Bar_Item_Relay.Checked = False
                End If
            Else
                ALCheck = False
                BtnAL.Checked = False
                Bar_Item_Relay.Checked = False
            End If
            ' Like every toggle here, this calls GraphChange before DrawGraph. Focus then returns
            ' to the start-time box, where the arrow keys move the view.
            GraphChange()
            DrawGraph()
            TboxST.Focus()
        End If
    End Sub

    Private Sub Bar_Color_Mes_Click(sender As Object, e As EventArgs) Handles Bar_Color_Mes.Click
        ' ColorDialogOpen returns the old value on cancel, so the redraw then uses an unchanged
        ' colour. Colours are kept as ARGB integers, and the menu item's BackColor mirrors the
        ' stored value.
        LineColor.Mes = ColorDialogOpen(LineColor.Mes)
        DrawGraph()
        '選択色UI反映
        Bar_Color_Mes.BackColor = Color.FromArgb(LineColor.Mes)
    End Sub

    Private Sub Bar_Color_pH_Click(sender As Object, e As EventArgs) Handles Bar_Color_pH.Click
        LineColor.pH = ColorDialogOpen(LineColor.pH)
        DrawGraph()
        '選択色UI反映
        Bar_Color_pH.BackColor = Color.FromArgb(LineColor.pH)
    End Sub

    Private Sub Bar_Color_AL_Click(sender As Object, e As EventArgs) Handles Bar_Color_AL.Click
        LineColor.AL = ColorDialogOpen(LineColor.AL)
        DrawGraph()
        '選択色UI反映
        Bar_Color_AL.BackColor = Color.FromArgb(LineColor.AL)
    End Sub

    Private Sub Bar_Color_Def_Click(sender As Object, e As EventArgs) Handles Bar_Color_Def.Click
        ' 標準色を保存
        LineColor.Mes = Color.Red.ToArgb
        LineColor.pH = Color.BlueViolet.ToArgb
        LineColor.AL = Color.Orange.ToArgb
        Bar_Color_Mes.BackColor = Color.Red
        Bar_Color_pH.BackColor = Color.BlueViolet
        Bar_Color_AL.BackColor = Color.Orange
        DrawGraph()
    End Sub

    '■ファイルオープン
    Public Sub FileOpen(ByVal OpenFileName As String)

        ' An early Exit Sub still runs Finally, so LogFileNamesC is cleared and FullScaleBox gets
        ' focus even when nothing was loaded.
        Try
            '拡張子がdatファイルだった場合を考慮した処理。
            Dim ext As String
            ' The last four characters, upper-cased, pick the loader, so only ".DAT" and ".EDT"
            ' are accepted in any letter case. A name shorter than four characters throws, and the
            ' Catch ends the load with the error's message.
            ext = OpenFileName.Substring(OpenFileName.Length - 4).ToUpper
            If ext = ".DAT" Then
                MultiFile = Nothing
                MultiDAT = False
                ' LogFileNamesC is set only when more than one file is given. Finally clears it, so
                ' the next single open takes this branch.
                If LogFileNamesC Is Nothing Then
                    ' An empty single .DAT file is refused before LoadDATData runs. A failed load
                    ' leaves FileLoadCheck False and stops before any control is enabled.
                    If FileLen(OpenFileName) = 0 Then
                        MsgBox("このログファイルは空です。", vbSystemModal)
                        Exit Sub
                    End If
                    LogFileName = OpenFileName
                    LogFileNames = Nothing
                    LoadDATData()
                    MultiDAT = False
                    If FileLoadCheck = False Then Exit Sub
                Else
                    LogFileName = OpenFileName
                    ' MultiFile gets one entry per dropped name, because the VB bound is Length -
                    ' 1. For three files, indices 0 to 2 are created. A False result from
                    ' MultiLogCheck stops the open.
                    MultiFile = New MultiFilesDateTime(LogFileNames.Length - 1) {}
                    If MultiLogCheck() = False Then Exit Sub
                    LoadDATData()
                    If FileLoadCheck = False Then Exit Sub
                End If
                LogFileNamesC = Nothing
            ElseIf ext = ".EDT" Then
                CfgFileName = OpenFileName
                LoadEDTData()
                ' For .EDT files, EDTBoolean plays the role that FileLoadCheck plays for .DAT. A
                ' False value skips all the enabling below.
                If EDTBoolean = False Then Exit Sub
            Else
                MsgBox("ログファイルではありません。", vbSystemModal)
                Exit Sub
            End If

            ' This point is reached only after a load succeeded. The cached point sets are dropped
            ' so the next draw rebuilds them from the new data.
            Picture1.Visible = False
            GPoints = Nothing
            ErrPoints = Nothing
            '自動スケールのチェックを外す
            ChkScale.Checked = False
            ChkScale.Enabled = True

            BtnReset.Enabled = True
            Bar_File_Close.Enabled = True
            Bar_SCR_Reset.Enabled = True
            Bar_Color.Enabled = True

            ' A log without EXT readings leaves the range blank, as 0 to 0: it takes 2 to 12.
            If EdtData.eFLUp = 0 Then
                EdtData.eFLLo = 2
                EdtData.eFLUp = 12
            End If

            ' ClearUndo copies LogLineCount, SetOffset, SetFullScale and ChkScale.Checked into
            ' every undo slot. It therefore runs after the load and after ChkScale was unchecked
            ' above, and ViewReset then draws from that state.
            ControlEnableCheck()
            ClearUndo()
            ViewReset()

            Picture1.BackColor = Color.White
            Picture1.Visible = True
            TboxFM.Visible = False

            FullScaleBox.Enabled = True
            OffsetBox.Enabled = True
            TboxSD.Enabled = True
            TboxST.Enabled = True

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            LogFileNamesC = Nothing
            FullScaleBox.Focus()
            FullScaleBox.SelectAll()
        End Try
    End Sub


    '■ファイルクローズ
    Public Sub FileClose()
        'エラー系リセット
        GPoints = Nothing
        ' With GPoints, all three cached point sets are dropped, so nothing from the closed file
        ' can be drawn or printed.
        GFLPoints = Nothing
        ErrPoints = Nothing
        '文字選択チェックOFF 
        CharSelChk = False

        ' These flags return to their no-file values. The EXT and alarm toggles start off for the
        ' next file.
        ALCheck = False
        ALDataNothing = True
        EXTEnable = False
        EXTDataNothing = True
        '-----------------------------------------------------------
        Bar_File_Save.Enabled = False
        Bar_File_Close.Enabled = False
        Bar_File_Print.Enabled = False
        Bar_File_Preview.Enabled = False
        Bar_File_Copy.Enabled = False
        Bar_SCR_Reset.Enabled = False

        ' Each toggle is both unchecked and disabled, so menu and button states cannot drift apart
        ' while no file is open.
        Bar_Item_Alert.Checked = False : Bar_Item_Alert.Enabled = False
        Bar_Item_Cont.Checked = False : Bar_Item_Cont.Enabled = False
        Bar_Item_Relay.Checked = False : Bar_Item_Relay.Enabled = False

        Bar_Item_EXT.Checked = False : Bar_Item_EXT.Enabled = False

        Bar_Color.Enabled = False
        BtnReset.Enabled = False
        BtnAlert.Checked = False : BtnAlert.Enabled = False
        BtnCont.Checked = False : BtnCont.Enabled = False
        BtnAL.Checked = False : BtnAL.Enabled = False

        BtnPH.Checked = False : BtnPH.Enabled = False

        BtnPrint.Enabled = False
        BtnPreview.Enabled = False
        BtnCopy.Enabled = False

        Picture1.Visible = False
        TboxFM.Visible = True

        LogData = Nothing
        EdtData = Nothing
        ' This clears slots 0 to 10 of the twelve that ClearUndo allocates. With UndoIndex at 0,
        ' undo is blocked until ClearUndo refills the list on the next open.
        Array.Clear(UndoData, 0, 11)
        UndoIndex = 0
        UndoData(0).SUM = False
        BtnUndo.Enabled = False
        BtnRedo.Enabled = False

        ' Assigning Nothing resets each of these to its type's default value.
        StartCount = Nothing
        EndCount = Nothing
        InsetCount = Nothing

        SelectStart = Nothing
        SelectEnd = Nothing
        InnerSelect = Nothing
        LogLineCount = Nothing

        SetControl = Nothing
        SetOffset = Nothing
        SetLogTime = Nothing
        SetFullScale = Nothing

        LblFS.Text = ""
        LblCont.Text = ""
        LblOffset.Text = ""
        LblAL1.Text = ""
        LblAL2.Text = ""
        LblBand.Text = ""
        LblLogTime.Text = ""
        LblLine.Text = ""

        FullScaleBox.Text = ""
        FullScaleBox.Enabled = False
        OffsetBox.Text = ""
        OffsetBox.Enabled = False
        TboxSD.Text = ""
        TboxSD.Enabled = False
        TboxST.Text = ""
        TboxST.Enabled = False
        ChkScale.Checked = False
        ChkScale.Enabled = False
        ' The scale list is reset to its first item and disabled only when something is selected.
        If ScaleComboBox.SelectedIndex <> -1 Then
            ScaleComboBox.SelectedIndex = 0
            ScaleComboBox.Enabled = False
        End If

        lblState.Text = "測定日時 : 測定値"
        st_LogFile.Text = ""
        st_CfgFile.Text = ""

        LogFileName = Nothing
        LogFileNames = Nothing
        MultiFile = Nothing
        MultiDAT = False

        ' With both flags False, the alert, control and relay handlers and the date and time boxes
        ' ignore input until the next successful open.
        FileLoadCheck = False
        EDTBoolean = False

        ' This forces a full collection right after the log and point arrays have lost their
        ' references.
        GC.Collect()

    End Sub


    ''' <summary>
    ''' カラーダイアログクラス表示
    ''' </summary>
    ''' <param name="orgColor">表示色</param>
    ''' <returns>設定色</returns>
    ''' <remarks></remarks>
    Function ColorDialogOpen(ByVal orgColor As Integer) As Integer
        ' The dialog opens on the current colour with the custom panel expanded and three preset
        ' custom slots. OK returns the picked ARGB value and Cancel returns orgColor unchanged.
        ' The dialog is disposed on both paths.
        Dim dlg As New ColorDialog()
        dlg.Color = Color.FromArgb(orgColor)
        dlg.FullOpen = True
        dlg.CustomColors = New Integer() {&HFF, &HE22B8A, &HA5FF}
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            ColorDialogOpen = dlg.Color.ToArgb
        Else
            ColorDialogOpen = orgColor
        End If
        dlg.Dispose()
    End Function


    '------------------------------------------------------------------
    'イベント

    'MeのDragオーバで発生  ... Formの場合はEnterではなくDragEnter
    Private Sub FrmMain_DragEnter(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.DragEventArgs) _
        Handles Me.DragEnter
        ' Only file-list drags are accepted, and they show the copy cursor. Any other data shows
        ' no-drop.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub FrmMain_DragDrop(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.DragEventArgs) _
        Handles Me.DragDrop
        Try
            Dim buf() As String = e.Data.GetData(DataFormats.FileDrop, False)

            ' With several files, both arrays are set. LogFileNamesC sends FileOpen down its
            ' multi-file branch, and FileOpen clears it afterwards. The first name's extension
            ' decides the loader, and any exception here is silently dropped.
            If buf.Length > 1 Then
                LogFileNames = buf
                LogFileNamesC = buf
            End If
            FileOpen(buf(0))            ' デフォルトの動作
        Catch ex As Exception
        End Try
    End Sub

    'Pictureにファイルのドラッグ&ドロップ対応
    Private Sub Picture1_DragEnter(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.DragEventArgs) _
        Handles Picture1.DragEnter
        ' The picture box repeats the form's drop handling, so files dropped onto the graph are
        ' opened too.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub Picture1_DragDrop(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.DragEventArgs) _
        Handles Picture1.DragDrop
        Try
            Dim buf() As String = e.Data.GetData(DataFormats.FileDrop, False)

            If buf.Length > 1 Then
                LogFileNames = buf
                LogFileNamesC = buf
            End If
            FileOpen(buf(0))            ' デフォルトの動作
        Catch ex As Exception
        End Try
    End Sub

    '----------------------------------------------------------------------
    '画面リサイズ時の処理
    Private Sub FrmMain_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin
        ' While a drag-resize is in progress, SizeChanged skips redrawing. ResizeEnd redraws once
        ' and clears the flag.
        ResizingCheck = True
    End Sub

    Private Sub FrmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim WPanel1, HPanel1 As Integer
        ' Minimized sizes are ignored. CLRect holds the position in Left and Top, and the width
        ' and height in Right and Bottom.
        If Me.WindowState <> FormWindowState.Minimized Then
            CLRect.Left = Me.Left
            CLRect.Top = Me.Top
            CLRect.Right = Me.Width
            CLRect.Bottom = Me.Height

            '縦幅が小さくならないようにする。
            If CLRect.Right > DefCLRect.Right Then
                If CLRect.Bottom < DefCLRect.Bottom Then
                    Me.SetBounds(CLRect.Left, CLRect.Top, CLRect.Right, DefCLRect.Bottom)
                End If
            ElseIf CLRect.Right < DefCLRect.Right Then
                If CLRect.Bottom < DefCLRect.Bottom Then
                    Me.SetBounds(CLRect.Left, CLRect.Top, DefCLRect.Right, DefCLRect.Bottom)
                    Me.ResizeRedraw = False
                Else
                    Me.SetBounds(CLRect.Left, CLRect.Top, DefCLRect.Right, CLRect.Bottom)
                End If
            End If
            ' The panel keeps fixed margins: 28 pixels of width and 230 of height. For a 1000 by
            ' 700 window, the panel is 972 by 470 and the status label's top is 623.
            WPanel1 = CLRect.Right - 28
            HPanel1 = CLRect.Bottom - 230

            lblState.Top = CLRect.Bottom - 77
            Panel1.Width = WPanel1
            Panel1.Height = HPanel1

            '画面の最小幅がWindowsで自動的に決定されてしまうので、
            '最小幅で描画されるコントロールについては大きさを拡大してオーバーフローしないようにする。
            Picture1.Width = WPanel1
            Picture1.Height = HPanel1
            PictureSL.Width = WPanel1
            PictureSL.Height = HPanel1


            ' This centres the placeholder box in the panel. The / operator gives Doubles, which
            ' are rounded to Integer on assignment. For a 972-pixel panel and a 200-pixel box,
            ' Left is 386.
            TboxFM.Left = (Panel1.Width / 2) - (TboxFM.Width / 2)
            TboxFM.Top = (Panel1.Height / 2) - (TboxFM.Height / 2)
        End If
    End Sub

    Private Sub FrmMain_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        ' One recalculation runs after a drag ends, then the flag is cleared so later size changes
        ' redraw directly.
        GraphChange()
        DrawGraph()
        ResizingCheck = False
    End Sub

    Private Sub FrmMain_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Maximize and restore change the size without raising ResizeBegin or ResizeEnd, so the
        ' redraw happens here for them.
        If ResizingCheck = True Then Exit Sub
        GraphChange()
        DrawGraph()
    End Sub

    Private Sub BtnReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnReset.Click
        ViewReset()
        TboxST.Focus()
    End Sub

    Private Sub BtnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPrint.Click
        ' This prints only on Yes, and No is the default button. lcPoints holds GPoints only while
        ' printing, and both lc arrays are cleared afterwards either way.
        If MsgBox("印刷してよろしいですか？", vbQuestion Or vbSystemModal Or vbYesNo Or vbDefaultButton2 Or vbMsgBoxSetForeground, "印刷確認") = MsgBoxResult.Yes Then
            lcPoints = GPoints
            PrintDocument1.DocumentName = LogFileName
            PrintDocument1.Print()
        End If
        lcPoints = Nothing
        lcFLPoints = Nothing
        TboxST.Focus()
    End Sub

    Private Sub BtnPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnPreview.Click
        lcPoints = GPoints
        printPreviewDialog1.Document = PrintDocument1
        ' ShowDialog is modal, so lcPoints is cleared only after the preview window closes.
        printPreviewDialog1.ShowDialog()
        lcPoints = Nothing
        lcFLPoints = Nothing
    End Sub

    Private Sub BtnCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnCopy.Click
        ' This copies the picture box's current Image, which is the last drawn graph.
        Clipboard.SetImage(Picture1.Image)
        TboxST.Focus()
    End Sub

    Private Sub BtnAlert_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnAlert.Click
        ' The alert and control overlays need EDTBoolean. The menu item's check state decides the
        ' toggle, and the button mirrors it.
        If EDTBoolean = True Then
            If Bar_Item_Alert.Checked = False Then
                Bar_Item_Alert.Checked = True
                BtnAlert.Checked = True
            Else
                Bar_Item_Alert.Checked = False
                BtnAlert.Checked = False
            End If
            GraphChange()
            DrawGraph()
            TboxST.Focus()
        End If
    End Sub

    Private Sub BtnCont_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnCont.Click

        If EDTBoolean = True Then
            If Bar_Item_Cont.Checked = False Then
                Bar_Item_Cont.Checked = True
                BtnCont.Checked = True
            Else
                Bar_Item_Cont.Checked = False
                BtnCont.Checked = False
            End If
            GraphChange()
            DrawGraph()
            TboxST.Focus()
        End If
    End Sub
    Private Sub BtnAL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnAL.Click

        ' This toggle makes no AlarmCheck or FileLoadCheck test of its own. It keeps ALCheck,
        ' BtnAL and the relay menu item in the same state.
        If ALCheck = False Then
            ALCheck = True
            BtnAL.Checked = True
            Bar_Item_Relay.Checked = True
        Else
            ALCheck = False
            BtnAL.Checked = False
            Bar_Item_Relay.Checked = False
        End If

        GraphChange()
        DrawGraph()
        TboxST.Focus()

    End Sub

    Private Sub BtnPH_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnPH.Click
        ' EXTEnable switches the EXT trace, and BtnPH and the EXT menu item mirror it.
        If EXTEnable = False Then
            EXTEnable = True
            BtnPH.Checked = True
            Bar_Item_EXT.Checked = True
        Else
            EXTEnable = False
            BtnPH.Checked = False
            Bar_Item_EXT.Checked = False
        End If
        GraphChange()
        DrawGraph()
        TboxST.Focus()
    End Sub

    Private Sub BtnUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnUndo.Click
        ' UndoIndex stays within 0 to 11. Undo stops at slot 0 and redo at slot 11, and these
        ' bounds meet UndoChange's precondition.
        If UndoIndex > 0 Then
            UndoChange(-1)
        End If
    End Sub

    ''' <summary>
    ''' Although it is named BtnPrev, this handles BtnRedo.Click.
    ''' </summary>
    Private Sub BtnPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRedo.Click
        If UndoIndex < 11 Then
            UndoChange(1)
        End If
    End Sub

    ''' <summary>
    ''' ReDim with bound 11 gives twelve slots. Slots 0 to 10 all start as the full range, 0 to
    ''' LogLineCount, with the current offset, full scale and auto-scale state. Undo from any filled
    ''' slot therefore returns to the whole log.
    ''' </summary>
    Sub ClearUndo()
        UndoData = Nothing
        ReDim UndoData(11)
        UndoIndex = 0
        UndoData(0).SUM = False
        Dim i As Integer
        For i = 0 To 10
            With UndoData(i)
                .StartPoint = 0
                .EndPoint = LogLineCount
                .Offset = SetOffset
                .FullScale = SetFullScale
                .Scale = ChkScale.Checked
            End With
        Next
    End Sub

    ''' <summary>
    ''' e is a step of -1 or +1. The caller must keep UndoIndex + e within UndoData. UndoCheck is
    ''' set before ViewRefresh runs.
    ''' </summary>
    Sub UndoChange(ByVal e As Integer)
        ' UndoIndex moves first, so setting ChkScale below raises a CheckedChanged that finds the
        ' same value in this slot and skips its own refresh. InsetCount is derived from the
        ' restored ends: Start 100 and End 400 give 300.
        UndoIndex += e
        With UndoData(UndoIndex)
            StartCount = .StartPoint
            EndCount = .EndPoint
            InsetCount = EndCount - StartCount
            SetOffset = .Offset
            SetFullScale = .FullScale
            If .Scale = True Then ChkScale.Checked = True Else ChkScale.Checked = False
        End With
        UndoCheck = True
        ViewRefresh()
    End Sub

    '------------------------------------------------------------------------------------
    'ログ開始日付、ログ開始時刻、ログ終了時刻、コンボボックス、
    'チェック時のイベント
    '------------------------------------------------------------------------------------

    '左右で１データ分の移動
    'また、SHIFTキーと同時に押された場合は表示幅の１／１０分の移動
    Private Sub FrmMain_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles Me.PreviewKeyDown
        ' The step is a hundredth of the visible width, at least 1, or a tenth with Shift. For an
        ' InsetCount of 250, 2.5 rounds to even, giving 2, and Shift gives 25. For 50, the 0.5
        ' rounds to 0 and is raised to 1.
        Dim lgInset As Long
        ' Return, Separator, Tab and Down all move focus to the start-time box with its text
        ' selected.
        If e.KeyCode = Windows.Forms.Keys.Return Or
               e.KeyCode = Windows.Forms.Keys.Separator Or
               e.KeyCode = Windows.Forms.Keys.Tab Or
               e.KeyCode = Windows.Forms.Keys.Down Then
            TboxST.Select()
            TboxST.SelectAll()
        ElseIf e.KeyCode = Windows.Forms.Keys.Left Then
            If (e.Modifiers And Windows.Forms.Keys.Shift) = Windows.Forms.Keys.Shift Then
                MoveKey((-InsetCount) / 10, sender, e)
            Else
                lgInset = InsetCount / 100
                If lgInset < 1 Then lgInset = 1
                MoveKey(-lgInset, sender, e)
            End If
        ElseIf e.KeyCode = Windows.Forms.Keys.Right Then
            If (e.Modifiers And Windows.Forms.Keys.Shift) = Windows.Forms.Keys.Shift Then
                MoveKey(InsetCount / 10, sender, e)
            Else
                lgInset = InsetCount / 100
                If lgInset < 1 Then lgInset = 1
                MoveKey(lgInset, sender, e)
            End If
        End If
    End Sub

    'ScaleComboBox選択変更時処理

    Private Sub ScaleComboBox_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScaleComboBox.SelectionChangeCommitted
        ' The flag marks a user commit, so the value-changed handler knows this change should be
        ' applied.
        CmbSourceChange = True
        ' Windows raises SelectedValueChanged after this event and Mono before it, so the pick is
        ' applied here; a SelectedValueChanged that follows finds the flag cleared.
        ScaleComboBox_SelectedValueChanged(sender, e)
    End Sub

    Private Sub ScaleComboBox_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScaleComboBox.SelectedValueChanged

        Dim DataTime As Date
        Dim newCount As Long

        Try
            '替幅が変化していない場合には処理はスキップ
            ' Only the list's own events are filtered; the date and time boxes call this directly.
            If sender Is ScaleComboBox And CmbSourceChange = False Then Exit Sub
            CmbSourceChange = False

            '文字列であっても日時型に変換できる場合には処理を進める
            If IsDate(TboxSD.Text & " " & TboxST.Text) = False Then
                MsgBox("日時を正しく指定して下さい。", vbExclamation, "日時指定エラー")
                DataTime = LogData(StartCount).LogDate
                '開始日付、開始時刻をデフォルトに切り替え
                TboxSD.Text = FormatDateTime(DataTime, vbShortDate)
                TboxST.Text = DataTime.TimeOfDay.ToString
                Exit Sub
            End If
            DataTime = (DateValue(TboxSD.Text) & " " & TimeValue(TboxST.Text))

            '指定日時がログ記録日時の範囲外なら開始位置を維持する
            If LogData(0).LogDate > DataTime Then
                MsgBox("指定日時がログ取得開始日時よりも古いです。" & vbCr & "ログ記録日時の範囲で指定してください。", vbOKOnly)
                DataTime = LogData(StartCount).LogDate
                '開始日付、開始時刻をデフォルトに切り替え
                TboxSD.Text = FormatDateTime(DataTime, vbShortDate)
                TboxST.Text = DataTime.TimeOfDay.ToString
                newCount = StartCount
            ElseIf LogData(LogLineCount - 1).LogDate < DataTime Then
                MsgBox("指定日時がログ取得最終日時よりも新しい。" & vbCr & "ログ記録日時の範囲で指定してください。", vbOKOnly)
                DataTime = LogData(StartCount).LogDate
                '開始日付、開始時刻をデフォルトに切り替え
                TboxSD.Text = FormatDateTime(DataTime, vbShortDate)
                TboxST.Text = DataTime.TimeOfDay.ToString
                newCount = StartCount
            Else
                ' Inside the range, SearchDatePoint picks the row, and DataTime takes that row's
                ' stored time.
                newCount = SearchDatePoint(DataTime)
                DataTime = LogData(newCount).LogDate
            End If

            ' ChangeLine runs on every path that gets past the validity check, including the two
            ' out-of-range ones.
            ChangeLine(newCount)

            'フォーカスを日時に移しておく
            TboxST.Focus()

            '替幅のテキストを設定する
            Select Case CmbSelectCheck
                Case 0
                    ScaleComboBox.SelectedItem = ""
                Case 1
                    ScaleComboBox.SelectedItem = "15分"
                Case 2
                    ScaleComboBox.SelectedItem = "30分"
                Case 3
                    ScaleComboBox.SelectedItem = "1時間"
                Case 4
                    ScaleComboBox.SelectedItem = "6時間"
                Case 5
                    ScaleComboBox.SelectedItem = "1日"
                Case 6
                    ScaleComboBox.SelectedItem = "10日"
                Case 7
                    ScaleComboBox.SelectedItem = "30日"
            End Select

        Catch ex As Exception
            ' Any exception in the lookup or UI update ends with this fixed message and leaves the
            ' current view as it was.
            MsgBox("cmbSC 日時取得エラー")
        End Try

    End Sub

    Private Sub TboxSD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TboxSD.Click
        ' Text is selected only when there is some, so clicking an empty box leaves the caret
        ' where it is.
        If TboxSD.Text <> "" Then TboxSD.SelectAll()
    End Sub

    Private Sub TboxSD_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TboxSD.Leave
        Try

            'ファイルがオープンされていない場合は処理できない。
            If FileLoadCheck = False Then
                If TboxSD.Text <> "" Then
                    MsgBox("ファイルが読み込まれていません。", vbSystemModal, "日時指定エラー")
                    TboxSD.Text = ""
                    TboxSD.Select()
                    Exit Sub
                End If
            Else
                '入力された文字列を日付にコンバートして内容を同期する
                'コンバート出来ない場合は現在のindexの日付をセットして再度フォーカスを戻す。
                If IsDate(TboxSD.Text) = False Then
                    MsgBox("日付を正しく入力してください。", vbSystemModal, "日時指定エラー")
                    TboxSD.Text = LogData(StartCount).LogDate.Date.ToString
                    TboxSD.Select()
                    Exit Sub
                Else
                    '入力された日付をコンバートして開始日付に設定する
                    Dim strTwk As Date = CDate(DateTime.Parse(TboxSD.Text).Date & " " & TboxST.Text)
                    '表示をコンバート後の日付に置き換える
                    TboxSD.Text = DateValue(strTwk)

                    '新規の日時がindex内容と比較して同じなら内容変更は行わない
                    If LogData(StartCount).LogDate = strTwk Then Exit Sub

                    '替幅のリストの処理に移す
                    ScaleComboBox_SelectedValueChanged(sender, e)
                End If
            End If
        Catch ex As Exception
            ' Exceptions, such as time text that CDate cannot read, are shown as their message.
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub TboxST_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TboxST.Click
        If TboxST.Text <> "" Then TboxST.SelectAll()
    End Sub

    'keyイベント用　上下左右キーで時間の増減／クリックイベントと関係あり
    Private Sub TboxST_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles TboxST.PreviewKeyDown
        ' Return, Separator and Tab move focus to the scale list, and Up moves it to the date box.
        ' Left and Right use the same step sizes as the form-level handler.
        Dim lgInset As Long
        If e.KeyCode = Windows.Forms.Keys.Return Or
           e.KeyCode = Windows.Forms.Keys.Separator Or
           e.KeyCode = Windows.Forms.Keys.Tab Then
            ScaleComboBox.Select()
        ElseIf e.KeyCode = Windows.Forms.Keys.Up Then
            TboxSD.Select()
            TboxSD.SelectAll()
        ElseIf e.KeyCode = Windows.Forms.Keys.Left Then
            If (e.Modifiers And Windows.Forms.Keys.Shift) = Windows.Forms.Keys.Shift Then
                MoveKey((-InsetCount) / 10, sender, e)
            Else
                lgInset = InsetCount / 100
                If lgInset < 1 Then lgInset = 1
                MoveKey(-lgInset, sender, e)
            End If
        ElseIf e.KeyCode = Windows.Forms.Keys.Right Then
            If (e.Modifiers And Windows.Forms.Keys.Shift) = Windows.Forms.Keys.Shift Then
                MoveKey(InsetCount / 10, sender, e)
            Else
                lgInset = InsetCount / 100
                If lgInset < 1 Then lgInset = 1
                MoveKey(lgInset, sender, e)
            End If
        End If
    End Sub

    'leaveイベント
    Private Sub TboxST_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TboxST.Leave
        Dim longPoint As Long
        Dim strNew As Date
        ' Any runtime error jumps to L0, so the handler ends silently without changing the view.
        On Error GoTo L0

        'なんらかの理由でログファイルがオープンされていない場合は処理無し
        If FileLoadCheck = False Then
            If TboxST.Text <> "" Then
                MsgBox("ファイルが読み込まれていません。", vbSystemModal, "日時指定エラー")
                TboxST.Text = ""
                TboxST.Select()
            End If
        Else
            If IsDate(TboxST.Text) = False Then
                '入力された時刻変換出来ない場合
                MsgBox("時刻を正しく入力してください。", vbSystemModal, "日時指定エラー")
                ' An unreadable time is replaced by the current start row's time, and focus is
                ' held in the box.
                TboxST.Text = LogData(StartCount).LogDate.TimeOfDay.ToString
                TboxST.Select()
            Else
                '入力された日付と時刻から新しい日時を取得する
                strNew = CDate(TboxSD.Text & " " & TboxST.Text)

                '表示を変換後の時刻に置き換える
                TboxST.Text = strNew.TimeOfDay.ToString

                '指定日時以降で最初のindexを探す
                longPoint = 0
                ' The scan moves to the first row at or after the typed time. For rows at 10:00,
                ' 10:10 and 10:20, a target of 10:14 stops at index 2.
                While LogData(longPoint).LogDate < strNew
                    longPoint += 1
                End While
                '前後の行のうち指定日時に近いindexの方を開始時刻にする
                If LogData(longPoint).LogDate <> strNew Then    '同じ指定の可能性も排除しておく
                    ' The nearer neighbour wins, and a tie goes to the earlier row: 10:14 is 4
                    ' minutes after row 1 and 6 before row 2, so row 1 is chosen. longPoint only
                    ' decides whether to resync, because the handler called afterwards finds its
                    ' own row with SearchDatePoint.
                    If (strNew - LogData(longPoint - 1).LogDate) <= (LogData(longPoint).LogDate - strNew) Then
                        longPoint -= 1
                    End If
                End If

                '開始ポイントと内容に差異があれば同期を行う
                If StartCount <> longPoint Then ScaleComboBox_SelectedValueChanged(sender, e)

            End If
        End If
' L0 is the error target, and reaching it ends the handler.
L0:
    End Sub


    ' 自動スケールチェックより発動
    ' チェックの状態により固定値を変更をする
    ' チェックがOFFになった場合は設定ファイルの既定値に戻す
    Private Sub ChkScale_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkScale.CheckedChanged
        ' The handler acts only when the box differs from the current undo slot, so changes made
        ' by UndoChange are skipped. Unchecking restores the settings file's offset and full
        ' scale, then refreshes. Checking changes nothing here.
        If ChkScale.Checked <> UndoData(UndoIndex).Scale Then
            If ChkScale.Checked = False Then
                SetOffset = EdtData.eOFS
                SetFullScale = EdtData.eC20
                ViewRefresh()
            End If
        End If
    End Sub

End Class
