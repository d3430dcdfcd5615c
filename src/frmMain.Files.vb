' Loads comma-separated log records from one file, or from several joined files, into LogData and
' GPoints, then derives full-scale, interval and range settings into EdtData and enables the print
' and copy controls. When files are joined, gap rows are inserted between them, spaced at the log
' interval. MultiLogCheck must run before a joined load: it checks each file, fills MultiFile with
' start and stop times and intervals, and sets LogLineCount and MultiDAT, which LoadDATData then
' uses to size and fill the arrays. LoadEDTData reads a settings file into EdtData and runs only
' after FileLoadCheck has been set by a successful log load. FileSave splits the loaded file into
' numbered files of 65000 lines.
Imports System.IO
Imports System.Text
Imports System.Runtime.InteropServices.Marshal
Imports System.Drawing.Printing

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "フィールド定義"

''' <summary>
''' StartCount and EndCount bound the shown range of records. After a load they are reset to 0 and
''' LogLineCount.
''' </summary>
Private StartCount, _
        EndCount As Long
''' <summary>
''' SelectStart and SelectEnd are reset to the whole log on load. LineCount is the number of record
''' slots allocated in LogData and GPoints.
''' </summary>
Private SelectStart, _
        SelectEnd, _
        LineCount As Long
''' <summary>
''' Lines per file when FileSave splits a log. It is also the threshold above which Bar_File_Save is
''' enabled after a load.
''' </summary>
Private Const xlMaxsize As Int32 = 65000&

#End Region

#Region "ログデータロード関数"
    '********************************************************************************************
    '　データロード関数
    '********************************************************************************************
    ''' <summary>
    ''' データ読込関数
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub LoadDATData()
        ' Declared outside the Try so that the Catch message can show the last gap timestamp and
        ' gap counter reached.
        Dim Dtimer As Date
        Dim dcnt As Long

        Try

            Dim RLtext As String
            ' Fields 0, 1, 2, 3, 5 and 9 of each record are read below. Split replaces this array
            ' with one sized to the line.
            Dim RLstr(13) As String
            Dim RLstrDate(3) As String
            Dim RLe As UInt64
            Dim RLPos As UInt64
            Dim FileSize As UInt64
            ' Held as Object, so .length on it is resolved at run time.
            Dim Array_Byte As Object
            Dim LogStepCount As Long
            Dim ProgressStep As Long
            Dim FileMax As Integer
            Dim i As Integer
            Dim NextFileRead As Boolean


            'データ配列の初期化
            LogData = Nothing
            GPoints = Nothing
            StartCount = 0
            SelectStart = 0

            'データロード時の操作
            Bar_FileStatus.Visible = True
            'ロードステータスバー表示（プログレス表示 0 でプログレスバーが動作しないため）
            Bar_FileStatus.Minimum = 0
            'プログレス最小値
            Bar_FileStatus.Maximum = 100
            'プログレス最大値
            Bar_FileStatus.Value = 0
            'プログレス初期値
            Bar_FileStatus.Style = ProgressBarStyle.Continuous
            ''プログレスバーのスタイル

            SetFullScale = 0.0
            FileMax = 0

            '読込総行数を確定
            If MultiDAT = False Then
                ' The single-file line count is counted from the file, so every line read fits
                ' in the slots whatever the length of its records.
                RLe = CULng(FileLineCount(LogFileName))
            Else
                ' For joined files, this total was set by MultiLogCheck and already includes the
                ' gap rows between files.
                RLe = LogLineCount
            End If

            ' With zero lines, the ReDim below gets an upper bound of -1, which gives empty
            ' arrays.
            LineCount = CLng(RLe)
            'ロード行数を格納

            RLPos = 0
            'ループカウンタの初期化

            ReDim LogData(LineCount - 1)
            'ログデータ構造体の配列を レコード総数(LineCount)で初期化
            ReDim GPoints(LineCount - 1)
            'グラフデータポイント配列を レコード総数(LineCount)で初期化


            LogStepCount = 1
            'ログの読込ステップカウンタを初期化

            If LineCount = 0 Then
                ' The bar moves one step each time LogStepCount reaches ProgressStep. For 50 lines
                ' the step is 100 / 50 = 2 records, and for 25000 lines it is 250 records. The
                ' Double result is rounded into the Long, so 30 lines gives 3.
                ProgressStep = 1
                'プログレスステップ分母セット
            ElseIf LineCount < 100 Then
                'レコード数 が 少ない
                ProgressStep = 100 / LineCount
            Else
                'レコード数 が 多い
                ProgressStep = LineCount / 100
            End If

            'ログデータの読込ルーチン
            If LogFileNames Is Nothing Then
                FileMax = 1
            Else
                ' FileMax is 1 for a single file or the count of joined names, and the loop below
                ' handles one file per pass.
                FileMax = LogFileNames.Length
            End If

            For Jcount = 0 To FileMax - 1

                If LogFileNames Is Nothing Then
                    ReadFileName = LogFileName
                Else
                    ReadFileName = LogFileNames(Jcount)
                    ' Only a file followed by another one gets a gap block after it. With a single
                    ' file NextFileRead keeps its default, False.
                    If Jcount < FileMax - 1 Then
                        NextFileRead = True
                    Else
                        NextFileRead = False
                    End If
                End If

                ' The whole file is read as text, re-encoded as UTF-8 bytes into a MemoryStream,
                ' and then read again line by line from memory.
                Dim rtStreamReadDAT As StreamReader = _
                                        New StreamReader(ReadFileName)

                FileSize = FileLen(ReadFileName) + 1

                ' FileSize is only the initial capacity. The stream grows if the encoded bytes are
                ' longer.
                Dim ms As MemoryStream = _
                                        New MemoryStream(FileSize)

                Array_Byte = New UTF8Encoding().GetBytes(rtStreamReadDAT.ReadToEnd)
                rtStreamReadDAT.Dispose()
                ms.Write(Array_Byte, 0, Array_Byte.length)
                'ログファイルの１行をストリームから読込む

                'データカウンタの初期化
                ' RLe counts lines of the current file only, while RLPos keeps running, so each
                ' file's records follow the previous file and its gap rows.
                RLe = 0
                ' Write left the position at the end of the stream. Without this seek, ReadLine
                ' would return Nothing at once.
                ms.Seek(0, SeekOrigin.Begin)
                rtStreamReadDAT = New StreamReader(ms)
                ' The first line is read before the Do loop, and the loop body always runs once. A
                ' file with no lines gives Nothing here, the Split then raises, and the load ends
                ' in the Catch.
                RLtext = rtStreamReadDAT.ReadLine

                Do
                    'データ抽出ループ
                    'カンマで文字列を分割して整理。凡例部（凡例名+変量）とデータ部に分割
                    With LogData(RLPos)
                        '凡例分割処理
                        'データ部分割処理

                        RLstr = RLtext.Split(",")
                        ' Field 1 holds the time as space-separated parts that are rejoined with
                        ' colons and appended to the date in field 0. For example, "12 30 05"
                        ' becomes "12:30:05".
                        RLstrDate = RLstr(1).Split(" ")
                        '構造体要素へ値を代入
                        '測定データ・実データはデータ部より取得
                        .LogDate = CDate(RLstr(0) & " " & String.Join(":", RLstrDate))

                        ' A "*" in field 2 marks the record as an error record.
                        If RLstr(2) = "*" Then
                            .ErrMes = True
                        Else
                            .ErrMes = False
                        End If
                        .LogMes = CDec(RLstr(3))
                        ' A non-numeric field 5 leaves LogWat at its default. EXTDataNothing turns
                        ' False at the first value of 2 or more and is never set back here, while
                        ' SetOutSIG keeps the largest value seen.
                        If IsNumeric(RLstr(5)) Then
                            If EXTDataNothing = True Then
                                If CDbl(RLstr(5)) >= 2 Then
                                    EXTDataNothing = False
                                End If
                            End If
                            .LogWat = CDec(RLstr(5))
                            If .LogWat > SetOutSIG Then
                                SetOutSIG = .LogWat
                            End If
                        End If
                        ' Field 9 is parsed as base-2 digits, so "00000101" gives 5. A string that
                        ' is not binary, or has more than 8 digits, raises and ends the load.
                        .LogDout = Convert.ToByte(RLstr(9), 2)
                        '测定MAX读取

                        If .LogMes > SetFullScale Then
                            SetFullScale = .LogMes
                        End If
                    End With

                    ' RLPos is the slot index across all files, while RLe counts only the lines of
                    ' the current file.
                    RLe += 1
                    RLPos += 1

                    LogStepCount += 1

                    RLtext = rtStreamReadDAT.ReadLine

                    If ProgressStep = LogStepCount Then
                        If Bar_FileStatus.Value < 100 Then
                            Bar_FileStatus.Value += 1
                        End If
                        LogStepCount = 0
                    End If

                Loop While RLtext IsNot Nothing

                ' For a single file, the total is the number of lines read. Joined files keep
                ' the precomputed total.
                If MultiDAT = False Then
                    '総行数を変数に格納
                    LogLineCount = CLng(RLe)
                End If
                rtStreamReadDAT.Close()
                ms.Close()
                rtStreamReadDAT.Dispose()
                ms.Dispose()


                ' Between two joined files, placeholder rows fill the time gap. Their number must
                ' stay within the gap rows MultiLogCheck added to LogLineCount, or LogData(RLPos)
                ' goes past the end and the Catch reports it.
                If NextFileRead = True Then

                    ' i is the result of CompTimeLine from this file's stop time to the next
                    ' file's start time, taken at the first file's interval.
                    i = CompTimeLine(MultiFile(Jcount).StopTime, MultiFile(Jcount + 1).StartTime, MultiFile(0).LoGT)

                    If i >= 2 Then
                        ' One is taken off a result of 2 or more, and rows are added only if 2 or
                        ' more remain. So i = 5 adds 4 rows, and i = 2 adds none.
                        i = i - 1
                    End If

                    If i >= 2 Then
                        For dcnt = 1 To i

                            With LogData(RLPos)
                                ' Each gap row steps LoGT seconds further from the stop time. With
                                ' LoGT = 10, rows 1 to 3 fall 10, 20 and 30 seconds after it.
                                Dtimer = MultiFile(Jcount).StopTime + TimeSpan.FromSeconds(MultiFile(0).LoGT * dcnt)
                                .LogDate = Dtimer
                                .ErrMes = False
                                .LogMes = "0"
                                .LogWat = "0"
                                ' Gap rows get value 0, no error flag and an LogDout of 8, since
                                ' "1000" in base 2 is 8.
                                .LogDout = Convert.ToByte("1000", 2)
                            End With

                            RLPos += 1

                            LogStepCount += 1

                            If ProgressStep = LogStepCount Then
                                If Bar_FileStatus.Value < 100 Then
                                    Bar_FileStatus.Value += 1
                                End If
                                LogStepCount = 0
                            End If

                        Next

                    End If

                End If

            Next

            ' RequestFullScale turns the largest LogMes seen into the full scale used from here
            ' on. A result of 0 falls back to 1.00.
            SetFullScale = RequestFullScale(SetFullScale)

            If SetFullScale = 0 Then
                'フルスケールに値が無い
                SetFullScale = "1.00"
            End If

            If MultiDAT = False Then
                '        ファイルネームエキストラクト        '
                ReadFileName = FileNameExt(LogFileName)
            Else
                '        ファイルネームエキストラクト        '
                ReadFileName = ""
                ' Each name is prefixed with ", ", so the shown text starts with a comma.
                ' MultiFile was sized from LogFileNames, so both have the same length.
                For dcnt = 0 To MultiFile.Length - 1
                    ReadFileName &= ", " & FileNameExt(LogFileNames(dcnt))
                Next
            End If

            st_LogFile.Text = ReadFileName


            ' Defaults until a settings file is loaded: C20 is the full scale and Cont is half of
            ' it (50 gives 25), with the band at 0, the offset formatted from the full scale, and
            ' alarms cleared.
            With EdtData
                .eC20 = SetFullScale
                .eCont = SetFullScale / 2
                .eBand = 0
                .eOFS = DisplayValFormat(SetFullScale, 0)
                .eAL1 = Nothing
                .eAL2 = Nothing
                If MultiDAT = False Then
                    ' Here RLe still holds the line count of the only file read.
                    LogLineCount = CLng(RLe)
                    ' The interval needs at least two records. It is derived from the last and
                    ' first timestamps over RLe records.
                    If RLe > 1 Then
                        'log_LoGt 分.秒 = (ログ データのスタート時間 - ログデータの停止時間) / レコード総数
                        .eLogT = CompTimeInterval(LogData(Convert.ToInt32(RLe - 1)).LogDate, _
                                                  LogData(0).LogDate, _
                                                  RLe)
                    End If
                Else
                    ' Joined files all share the interval of file 0, since MultiLogCheck refuses
                    ' differing intervals.
                    .eLogT = MultiFile(0).LoGT
                End If
                .eLine = CInt(LogLineCount)
                SetLogTime = .eLogT
                ' The measurement range is set only while EXTDataNothing is False: above 12 it
                ' spans 0 to 100, otherwise 2 to 12.
                If EXTDataNothing = False Then
                    If SetOutSIG > 12 Then
                        .eFLUp = 100
                        .eFLLo = 0
                    Else
                        .eFLUp = 12
                        .eFLLo = 2
                    End If
                End If

                ' Splitting is offered only when the log has more than 65000 lines.
                If LogLineCount <= xlMaxsize Then
                    Bar_File_Save.Enabled = False
                Else
                    Bar_File_Save.Enabled = True
                End If

            End With

            ' The start, end and selection are reset to cover the whole log, and InsetCount and
            ' SetOffset are reset with them.
            StartCount = 0
            SelectStart = 0
            EndCount = LogLineCount
            SelectEnd = LogLineCount

            InsetCount = LogLineCount
            SetOffset = 0

            'ロードステータスバー非表示
            Bar_FileStatus.Visible = False

            '------------------------------
            'メニュー、ツールバー アクティブ化
            Bar_File_Close.Enabled = True
            Bar_File_Print.Enabled = True
            Bar_File_Preview.Enabled = True
            Bar_File_Copy.Enabled = True
            BtnPrint.Enabled = True
            BtnPreview.Enabled = True
            BtnCopy.Enabled = True

            LogLevelCheck()

            ' LoadEDTData checks this flag before reading a settings file. EDTBoolean is cleared
            ' because no settings file matches the new log yet.
            FileLoadCheck = True
            EDTBoolean = False

        Catch ex As Exception
            ' FileClose, called after the message, is the same cleanup used when closing a log.
            MsgBox(ex.Message & vbCr & dcnt & " / " & LogLineCount & vbCr & Dtimer)
            Bar_FileStatus.Visible = False
            GC.Collect()
            FileClose()
        End Try

    End Sub
#End Region

#Region "ログ情報ファイルロード関数"
    '********************************************************************************************
    '　ログ情報ファイルロード関数
    '********************************************************************************************
    ''' <summary>
    ''' ログ情報ファイルロード関数
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub LoadEDTData()

        ' Settings belong to a loaded log, so loading stops here until a DAT load has succeeded.
        If FileLoadCheck = False Then
            MsgBox("ログデータ(DATファイル)を先に読込んでください。", MsgBoxStyle.SystemModal, "！")
            EDTBoolean = False
            Exit Sub
        End If

        Dim st As StreamReader = Nothing
        Try
            Dim temp(1) As String

            st = New StreamReader(CfgFileName)

            Do Until st.EndOfStream
                With EdtData

                    ' Each line has the form key,value, and the key keeps its colon and padding.
                    ' For example, "Cont:,25" gives the key "Cont:" and the value "25". Lines with
                    ' unmatched keys are ignored.
                    temp = st.ReadLine.Split(",")
                    Select Case temp(0)
                        Case "Cont:"
                            SetControl = CDec(temp(1))
                            .eCont = temp(1)
                        Case "bAnd:"
                            .eBand = CInt(temp(1))
                        Case "oFSt:"
                            SetOffset = CDec(temp(1))
                            .eOFS = temp(1)
                        Case "dUty:"
                            .eDuty = CInt(temp(1))
                        Case "PInt:"
                            .ePInt = CInt(temp(1))
                        Case "AL1 :"
                            .eAL1 = temp(1)
                        Case "AL2 :"
                            .eAL2 = temp(1)
                        Case "C4  :"
                            .eC4 = temp(1)
                        Case "C20 :"
                            .eC20 = temp(1)
                        ' Both spellings of the full-scale key set the display value and
                        ' SetFullScale.
                        Case "F.S :"
                            .eC20 = temp(1)
                            SetFullScale = CDec(temp(1))
                        Case "F.S  :"
                            .eC20 = temp(1)
                            SetFullScale = CDec(temp(1))
                        Case "Int :"
                            .eInter = CInt(temp(1))
                        Case "dt  :"
                            .eDt = CInt(temp(1))
                        Case "Ct  :"
                            .eCt = CInt(temp(1))
                        Case "AFL :"
                            ' A value of 0 stores the alarm-off text in place of the number.
                            Dim i As Integer = CInt(temp(1))
                            If i = 0 Then
                                .eAFL = "警報機能OFF"
                            Else
                                .eAFL = i
                            End If
                        Case "rAFL:"
                            '警告からの復帰モード
                            Dim i As Integer = CInt(temp(1))
                            If i = 0 Then
                                .eRAFL = False
                            Else
                                .eRAFL = True
                            End If
                        Case "LoG :"
                            Dim i As Integer = CInt(temp(1))
                            If i = 0 Then
                                .eLogEn = False
                            Else
                                .eLogEn = True
                            End If
                        Case "LoGt:"
                            'ログデータ記録周期秒
                            SetLogTime = CLng(temp(1))
                            .eLogT = CInt(temp(1))
                        Case "AP201:"
                            '解析プログラムのバージョン
                            .eFS = temp(1)
                        Case "AP206"
                            .eSVDP = CInt(temp(1))
                        Case "AP237:"
                            '測定下限 
                            .eFLLo = CInt(temp(1))
                        Case "AP238:"
                            '測定上限
                            .eFLUp = CInt(temp(1))
                    End Select

                End With
            Loop
            ' The line count is that of the loaded log, not a count taken from the settings file.
            EdtData.eLine = CInt(LogLineCount)
            ' The line count comes from the loaded log, not from the settings file.
            LblLine.Text = EdtData.eLine
            '-------------------------------------------------------------------
            'フレームデータの振り分け処理

            Dim ediFrameData As LOG_DATA
            With EdtData
                ediFrameData = LogData(1)

            End With
            '-------------------------------------------------------------------


            st_LogFile.Text = ReadFileName
            st_CfgFile.Text = FileNameExt(CfgFileName)
            LogLevelCheck()
            st.Close()
            ' After a settings load the alarm display is always enabled and checked. The control
            ' display is checked only when eCont is not 0.
            Bar_Item_Alert.Enabled = True
            Bar_Item_Alert.Checked = True
            BtnAlert.Enabled = True
            BtnAlert.Checked = True
            If EdtData.eCont = 0 Then
                Bar_Item_Cont.Enabled = True
                Bar_Item_Cont.Checked = False
                BtnCont.Enabled = True
                BtnCont.Checked = False
            Else
                Bar_Item_Cont.Enabled = True
                Bar_Item_Cont.Checked = True
                BtnCont.Enabled = True
                BtnCont.Checked = True
            End If

            ' EDTBoolean turns True only when every line has parsed.
            EDTBoolean = True

        Catch ex As Exception
            ' Any read or parse failure leaves EDTBoolean False and closes the file. Values
            ' already assigned to EdtData before the failure remain.
            MsgBox(ex.Message & "によりファイルを読み込めませんでした。", MsgBoxStyle.SystemModal, "設定ファイル読込みエラー")
            EDTBoolean = False
            If st IsNot Nothing Then st.Close()
        End Try
        ' This runs on both the success path and the failure path.
        GC.Collect()
    End Sub
#End Region

#Region "複数ファイルの場合関数"
    '********************************************************************************************
    '　複数ログデータかった時
    '　　true 継続したログデータ
    '　　false 継続していないログデータ
    '********************************************************************************************
    ''' <summary>
    ''' 複数ファイルの場合関数
    ''' </summary>
    ''' <returns>True 継続 False 不連続</returns>
    ''' <remarks></remarks>
    Public Function MultiLogCheck() As Boolean
        ' ri is the result code: 0 for success, 1 to 5 for the refusal reasons shown at LogOut,
        ' and -1 for an exception. rLogLeh adds up data lines plus gap rows.
        Dim ri As Integer
        Dim rLogLeh As Long

        Try
            Dim SPValue As Integer
            Dim SPFile As String
            Dim ri2 As Integer

            ' If LogFileNames is Nothing, this raises and the join is refused with code -1.
            SPValue = LogFileNames.Length
            ReDim MultiFile(SPValue - 1)

            For i = 0 To SPValue - 1
                Dim Temp() As String
                SPFile = LogFileNames(i)

                ' Unlike the other checks, this one does not jump out. The loop goes on, and a
                ' later failure code replaces 1.
                If SPFile.Substring(SPFile.Length - 4).ToUpper <> ".DAT" Then
                    ri = 1
                End If

                ' As used here, Temp(0) is the first timestamp, Temp(1) the last timestamp, and
                ' Temp(2) the line count of the file.
                Temp = LogFileDate(SPFile)

                ' Case 0 catches empty files, and Case Is < 2 catches single-line files. Only
                ' files with two or more lines reach Case Else.
                Select Case Int(Temp(2))
                    Case 0
                        '空のファイル
                        ri = 2
                        GoTo LogOut
                    Case Is < 2
                        'あまりにも少ないログデータ
                        ri = 3
                        GoTo LogOut
                    Case Else

                        '行数
                        rLogLeh += Int(Temp(2))

                        'データの取得間隔を算出
                        ri2 = CompTimeInterval(CDate(Temp(0)), CDate(Temp(1)), Int(Temp(2)))

                        With MultiFile(i)
                            'サーチ配列からのコピー
                            .StartTime = CDate(Temp(0))
                            .StopTime = CDate(Temp(1))
                            .LoGT = ri2

                            If i > 0 Then
                                ' Every file must have the same interval as the one before it.
                                If MultiFile(i).LoGT <> MultiFile(i - 1).LoGT Then
                                    ri = 4
                                    GoTo LogOut
                                End If
                                ' The gap between the previous stop and this start adds ri3 - 1
                                ' rows. For example, ri3 = 4 reserves 3 rows.
                                Dim ri3 As Long = CompTimeLine(MultiFile(i).StartTime, MultiFile(i - 1).StopTime, MultiFile(i).LoGT)
                                If ri3 > 1 Then
                                    rLogLeh += (ri3 - 1)
                                End If
                                ' At 64 bytes a line, the join is refused above 15,625,000 lines.
                                ' The check runs only from the second file on.
                                If rLogLeh * 64 > 1000000000 Then
                                    '10 億行byteを超える
                                    ri = 5
                                    GoTo LogOut
                                End If
                            End If
                        End With
                End Select
            Next

            ' Reached only when all files pass, so a refused join leaves LogLineCount as it was.
            LogLineCount = rLogLeh
            LogDataSize = rLogLeh * 64
            'ログデータの取得間隔をセット（常にファイルは揃っているので１つでOK）
            SetLogTime = ri2

        Catch ex As Exception
            ' A file that cannot be read or holds no date refuses the join with the error's text.
            MsgBox(ex.Message & "により結合できません。", , "複数ファイル結合エラー")
            ri = -1
        End Try

' Reached either by a GoTo from a failed check or after the loop ends.
LogOut:

        Select Case ri
            Case 1
                MsgBox("ログファイル以外のファイルが有るため、結合できません。", , "複数ファイル結合エラー")
            Case 2
                MsgBox("空のデータファイルが有るため、結合できません。", , "複数ファイル結合エラー")
            Case 3
                MsgBox("ログデータが少なすぎるため、結合できません。", , "複数ファイル結合エラー")
            Case 4
                MsgBox("ログ取得間隔 (LoGT)が異なるため、結合できません。", , "複数ファイル結合エラー")
            Case 5
                MsgBox("ログデータが大きくなり過ぎるため、結合できません。", , "複数ファイル結合エラー")
        End Select

        ' MultiDAT follows the result, and it decides how LoadDATData counts and names the files.
        If ri <> 0 Then
            MultiLogCheck = False
            MultiDAT = False
        Else
            MultiLogCheck = True
            MultiDAT = True
        End If

    End Function
#End Region

#Region "ファイル保存時65000行づつにして分割保存を行う"
    Public Sub FileSave()
        Dim Jfile As Integer
        Dim SaveLineCount As Integer
        Dim FileCount As Integer
        Dim ReadCount As Long
        Dim DirectoryName As String
        Dim FileCommonName As String
        Dim FileExt As String = ".DAT"
        Dim FileSaveName As String
        Dim ReadLine As String
        Dim msg As String

        Dim dlg As New FolderBrowserDialog()
        Dim rtStreamReadDAT As StreamReader = Nothing
        Dim rtStreamWriteCSV As StreamWriter = Nothing




        ' The directory is the path up to the last backslash or slash. It is the default folder
        ' for the dialog.
        DirectoryName = LogFileName.Substring(0, LogFileName.LastIndexOfAny({"\"c, "/"c}))

        FileCommonName = FileNameExt(LogFileName)
        ' Everything from the first dot on is removed, so "LOG.A.DAT" becomes "LOG".
        FileCommonName = FileCommonName.Remove(FileCommonName.IndexOf("."), FileCommonName.Length - FileCommonName.IndexOf("."))

        FileCount = 1
        Jfile = 0

        'データロード時の行数が一定行数を超えている場合のみ 65000行に満たない場合は分割しない
        If LogLineCount > xlMaxsize Then
            ' Counts the files at 65000 lines each, and Jfile ends as the size of the last one.
            ' For example, 140000 lines give FileCount 3 with 10000 lines left over.
            Do Until ReadCount = LogLineCount
                If Jfile = xlMaxsize Then
                    FileCount += 1
                    Jfile = 0
                End If
                Jfile += 1
                ReadCount += 1
            Loop

            ' A tail under 500 lines is merged into the previous file. For example, 130200 lines
            ' become 2 files, the last holding 65200 lines. Exactly 130000 lines give 2 files of
            ' 65000.
            If Jfile < 500 Then
                SaveLineCount = xlMaxsize + Jfile
                Jfile = 0
                FileCount -= 1
            Else
                SaveLineCount = Jfile
                Jfile = 0
            End If

        End If

        ' FileCount is shown so the user can confirm before anything is written.
        If MsgBox("ファイルを65000行づつに分割します。" & vbCr & _
                  "元のデータが変更される事はありません。" & vbCr & vbCr & _
                  "この操作により  " & FileCount & " 個の分割ファイルを作成します。" & vbCr & vbCr & _
                  "分割保存を実行しますか？", MsgBoxStyle.OkCancel, "分割保存") = MsgBoxResult.Ok Then

            dlg.SelectedPath = DirectoryName
            dlg.Description = "分割ファイルを保存するフォルダーを指定してください。" & vbCr & _
                              "元のファイル名+連番で保存されます。"
            If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then

                ReadCount = 0
                DirectoryName = dlg.SelectedPath


                Try

                    ' The original log file is read again from disk, and its lines are copied
                    ' unchanged.
                    rtStreamReadDAT = New StreamReader(LogFileName)

                    ' Jfile is the running end position for ReadCount, and the loop reads up to
                    ' and including it, so a file of n lines moves it on by n - 1. Stepping
                    ' ReadCount back by one after each file sets where the next file starts.
                    For i = 1 To FileCount

                        If i <> FileCount Then
                            Jfile += xlMaxsize - 1
                        Else
                            Jfile += SaveLineCount - 1
                        End If

                        Dim FileTenk As String
                        ' Numbers below 10 are padded to two digits, so file 3 is named
                        ' LOG_03.DAT.
                        If (i.ToString.Length) = 1 Then FileTenk = "0" & i Else FileTenk = i
                        FileSaveName = Path.Combine(DirectoryName, FileCommonName & "_" & FileTenk & FileExt)

                        Try

                            ' Output lines end in CRLF, whatever the source used.
                            rtStreamWriteCSV = New StreamWriter(FileSaveName) With {.NewLine = vbCrLf}

                            ' For the first file, ReadCount runs from 0 to 64999, which is 65000
                            ' lines. It then steps back to 64999, and Jfile moves to 129998, so
                            ' the second file also gets 65000 lines.
                            Do Until ReadCount > Jfile
                                ReadLine = rtStreamReadDAT.ReadLine
                                '行書込み　実行
                                rtStreamWriteCSV.WriteLine(ReadLine)
                                ReadCount += 1
                            Loop

                        Finally
                            If rtStreamWriteCSV IsNot Nothing Then
                                rtStreamWriteCSV.Close()
                            End If
                            rtStreamWriteCSV.Dispose()
                        End Try

                        ReadCount -= 1

                    Next


                    rtStreamReadDAT.Close()
                    rtStreamReadDAT.Dispose()

                    msg = "分割保存が正常に終了しました。"

                Catch
                    ' Any read or write error ends the split. Files already written stay in the
                    ' folder.
                    msg = "分割保存が異常終了しました。"
                Finally
                    If rtStreamReadDAT IsNot Nothing Then
                        rtStreamReadDAT.Close()
                        rtStreamReadDAT.Dispose()
                    End If
                End Try

                MsgBox(msg, , "分割保存")

            End If
        End If
    End Sub
#End Region

End Class
