' Helpers for the main form that work on the log records in LogData: finding the record nearest a
' given time, rounding times to the graph scale, testing a record range for alarm bits, and
' offering only the graph scales that the recorded span allows. Other helpers format values
' against an original value or the full scale, and read a log file into memory to count its lines
' and take the date and time from its first and last lines. ControlEnableCheck enables menu items
' and buttons from the Edt, alarm and EXT flags, and it calls AlarmCheck, so StartCount and
' EndCount must be set first. SearchDatePoint and LogLevelCheck need LogData to hold LogLineCount
' records in ascending date order.
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'ログデータの読込み範囲

    'Edtファイルの有り無し
    'アラームの有り無し
    'EXTの有り無し


    ' Microsoft Excel の罫線のインデックス定数

    'Windows フォーム デザイナーで必要です。

    ''' <summary>
    ''' 年月日から記録データポイント取得
    ''' </summary>
    ''' <param name="SearchDate">取得したい年月日</param>
    ''' <returns>記録ポイント</returns>
    ''' <remarks></remarks>
    Public Function SearchDatePoint(ByVal SearchDate As DateTime) As Long

        ' cnt starts at 0, so the scan begins at the oldest record, and the bounds checks below
        ' rely on the records being in ascending date order.
        Dim cnt As Long     'カウント用

        'データが範囲外ならError
        If LogData(0).LogDate > SearchDate Then
            ' A time before the first record returns -1.
            SearchDatePoint = -1
            Exit Function
        End If
        If LogData(LogLineCount - 1).LogDate < SearchDate Then
            ' A time after the last record returns the negated record count, so 500 records give
            ' -500.
            SearchDatePoint = LogLineCount * -1
            Exit Function
        End If

        '指定年月日と直近の記録データポイントを検索
        Do Until LogData(cnt).LogDate >= SearchDate Or cnt = LogLineCount

            ' The check above makes sure the last record is not earlier than SearchDate, so the
            ' scan stops at index LogLineCount - 1 at the latest.
            cnt += 1
            If LogData(cnt).LogDate >= SearchDate Then
                Exit Do
            End If
        Loop

        '直近の記録データポイントから指定年月日との絶対値が小さい方を取得
        If LogData(cnt).LogDate <> SearchDate Then
            ' cnt is at least 1 here, because the loop only stays at 0 when index 0 equals
            ' SearchDate. On a tie the earlier point wins; with points at 10:00 and 10:10, a search
            ' for 10:05 returns the 10:00 index.
            If SearchDate.Subtract(LogData(cnt - 1).LogDate) <= LogData(cnt).LogDate.Subtract(SearchDate) Then
                cnt -= 1
            End If
        End If

        ' cnt is the index of the record closest in time to SearchDate, and an exact match returns
        ' its own index.
        SearchDatePoint = cnt

    End Function


    ''' <summary>
    ''' グラフ表示間隔より時刻取得
    ''' </summary>
    ''' <param name="ScaleRate">グラフ間隔(倍率)</param>
    ''' <param name="varDate">取得対象の時刻</param>
    ''' <returns>変換した時刻</returns>
    ''' <remarks></remarks>
    Public Function OmiDT(ByVal ScaleRate As Integer, ByVal varDate As DateTime) As TIME_STMP

        ' A ScaleRate outside 0 to 7 matches no case, and this empty structure is returned
        ' unchanged.
        Dim tmpTime As TIME_STMP = Nothing
        Dim AddMin As Integer
        ' ScaleRate picks the rounding step: 0 none, 1 minute, 2 five minutes, 3 ten minutes, 4
        ' quarter hour, 5 hour, 6 half day, 7 day. The date is taken after any carry, so 23:58 at
        ' the five-minute step becomes the next day's 0:00.
        Select Case ScaleRate
            Case 0
                tmpTime.strDate = DateValue(CStr(varDate))
                tmpTime.strTime = TimeValue(CStr(varDate))
            Case 1
                ' Exactly 30 seconds rounds down; only 31 to 59 seconds carry into the next
                ' minute.
                If varDate.Second > 30 Then varDate = varDate.AddMinutes(1)
                tmpTime.strDate = DateValue(CStr(varDate))
                ' Only the minute is zero-padded and the hour is not, so nine o'clock and five
                ' minutes becomes "9:05".
                If varDate.Minute.ToString.Length = 1 Then
                    tmpTime.strTime = varDate.Hour & ":0" & varDate.Minute
                Else
                    tmpTime.strTime = varDate.Hour & ":" & varDate.Minute
                End If
            Case 2
                ' Math.Round sends ties to even, but minute/5 never lands on .5. Minute 12 gives
                ' 2.4, so :10, and minute 58 gives 11.6, so 60, which carries to the next hour as
                ' :00.
                AddMin = Math.Round((varDate.Minute / 5)) * 5
                If AddMin = 60 Then
                    varDate = varDate.AddHours(1)
                    AddMin = 0
                End If
                tmpTime.strDate = DateValue(CStr(varDate))
                If AddMin.ToString.Length = 1 Then
                    tmpTime.strTime = varDate.Hour & ":0" & AddMin
                Else
                    tmpTime.strTime = varDate.Hour & ":" & AddMin
                End If
            Case 3
                ' Ties do occur here, and Math.Round sends them to the even multiple. Minute 25
                ' gives 2.5, which rounds to 2, so :20, and minute 35 gives 3.5, which rounds to
                ' 4, so :40. Minute 55 gives 6, which carries to the next hour.
                AddMin = Math.Round((varDate.Minute / 10)) * 10
                If AddMin = 60 Then
                    varDate = varDate.AddHours(1)
                    AddMin = 0
                End If
                tmpTime.strDate = DateValue(CStr(varDate))
                If AddMin.ToString.Length = 1 Then
                    tmpTime.strTime = varDate.Hour & ":0" & AddMin
                Else
                    tmpTime.strTime = varDate.Hour & ":" & AddMin
                End If
            Case 4
                ' Seconds are ignored. Minutes go to the nearest quarter, and 53 to 59 carry to
                ' the next hour.
                If varDate.Minute <= 7 Then
                    tmpTime.strTime = varDate.Hour & ":00"
                ElseIf varDate.Minute >= 8 And varDate.Minute <= 22 Then
                    tmpTime.strTime = varDate.Hour & ":15"
                ElseIf varDate.Minute >= 23 And varDate.Minute <= 37 Then
                    tmpTime.strTime = varDate.Hour & ":30"
                ElseIf varDate.Minute >= 38 And varDate.Minute <= 52 Then
                    tmpTime.strTime = varDate.Hour & ":45"
                ElseIf varDate.Minute >= 53 And varDate.Minute <= 59 Then
                    varDate = varDate.AddHours(1)
                    tmpTime.strTime = varDate.Hour & ":00"
                End If
                tmpTime.strDate = DateValue(CStr(varDate))
            Case 5
                ' Minute 30 stays in the current hour; 31 and later move up.
                If varDate.Minute > 30 Then varDate = varDate.AddHours(1)
                tmpTime.strDate = DateValue(CStr(varDate))
                tmpTime.strTime = varDate.Hour & ":00"
            Case 6
                ' Hours 18 to 23 round to the next day's "0:00".
                If varDate.Hour >= 18 Then varDate = varDate.AddDays(1)
                tmpTime.strDate = DateValue(CStr(varDate))
                If varDate.Hour >= 6 And varDate.Hour < 18 Then
                    tmpTime.strTime = "12:00"
                Else
                    tmpTime.strTime = "0:00"
                End If
            Case 7
                ' Hours 13 to 23 move to the next day, and no time is returned at this scale.
                If varDate.Hour > 12 Then varDate = varDate.AddDays(1)
                tmpTime.strDate = DateValue(CStr(varDate))
                tmpTime.strTime = ""
        End Select

        OmiDT = tmpTime
    End Function


    ''' <summary>
    ''' 取得範囲データにアラームの記録があるか調べる
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AlarmCheck() As Boolean

        Dim TempStrDout As String
        ' The scan runs from StartCount up to but not including EndCount, and when the two are
        ' equal False is returned without reading any record.
        Dim CurPoint As Long = StartCount

        Do While CurPoint <> EndCount

            ' A short binary form, such as "0" or "10", is widened to the record's four digits
            ' before the substring tests, so index 1 is AL2 and index 2 is AL1; 12 gives "1100"
            ' and 2 gives "0010".
            TempStrDout = Convert.ToString(LogData(CurPoint).LogDout, 2).PadLeft(4, "0"c)
            ' The first record with either alarm bit set ends the scan with True.
            If TempStrDout.Substring(2, 1) = "1" Or TempStrDout.Substring(1, 1) = "1" Then

                AlarmCheck = True
                Exit Function

            End If

            CurPoint += 1
        Loop
        AlarmCheck = False

    End Function

    ''' <summary>
    ''' 読込んだログデータの記録期間からグラフ倍率を有効にする
    ''' </summary>
    ''' <remarks>読込んだログデータの記録期間からグラフ倍率を有効にする</remarks>
    Public Sub LogLevelCheck()

        '読込んだログデータの記録期間からグラフ倍率を有効にする
        Dim CheckTime As TimeSpan       '記録データの期間

        ' The span runs from the first loaded record to the last, so LogData must hold at least
        ' one record.
        CheckTime = LogData(LogLineCount - 1).LogDate - LogData(0).LogDate

        ' The list is rebuilt on every call.
        ScaleComboBox.Enabled = True
        ScaleComboBox.Items.Clear()
        ' After this blank entry, each interval is offered only when the span strictly exceeds it
        ' and eLogT is small enough. A two-hour span with eLogT 60 gives blank, 30分 and 1時間,
        ' because 15分 needs an eLogT of 30 or less.
        ScaleComboBox.Items.Add("")
        '1:15分間隔表示(15m～)
        If CheckTime.TotalMinutes > 15 And EdtData.eLogT <= 30 Then
            ScaleComboBox.Items.Add("15分")
        End If
        '2:30分間隔表示(30m～)
        If CheckTime.TotalMinutes > 30 And EdtData.eLogT <= 60 Then
            ScaleComboBox.Items.Add("30分")
        End If
        '3:1時間間隔表示(1h～)
        If CheckTime.TotalHours > 1 And EdtData.eLogT <= 120 Then
            ScaleComboBox.Items.Add("1時間")
        End If
        '4:6時間間隔表示(6h～)
        If CheckTime.TotalHours > 6 And EdtData.eLogT <= 600 Then
            ScaleComboBox.Items.Add("6時間")
        End If
        '5:1日間隔表示(1d～)
        If CheckTime.TotalDays > 1 And EdtData.eLogT <= 1800 Then
            ScaleComboBox.Items.Add("1日")
        End If
        '6:10日間隔表示(10d〜)
        If CheckTime.TotalDays > 10 Then
            ' This entry and the 30日 entry depend only on the span, not on eLogT.
            ScaleComboBox.Items.Add("10日")
        End If
        '7:30日間隔表示(30d〜)
        If CheckTime.TotalDays > 30 Then
            ScaleComboBox.Items.Add("30日")
        End If

    End Sub

    ''' <summary>
    ''' もとの値と要素の値からフォーマットを戻す
    ''' </summary>
    ''' <param name="OrgVal"></param>
    ''' <param name="ElmVal"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DisplayValFormat(ByVal OrgVal As String, ByVal ElmVal As String) As String

        Dim strTmp As String        '整形した後の文字列
        Dim FormatPoint As Integer  '小数点以下の桁数
        Dim TmpDec As Decimal       '入力された数値(コンバート用)

        '入力された数値の小数点以下の桁数取得（整数なら0以下）
        FormatPoint = InStrRev(OrgVal, ".")
        ' InStrRev gives the 1-based position of the last ".", so "12.50" gives 3, and 5 - 3 gives
        ' 2 decimal places.
        If FormatPoint >= 1 Then
            FormatPoint = OrgVal.Length - FormatPoint
        Else
            FormatPoint = 0
        End If

        '入力された数値を小数点に書き換え
        TmpDec = CDec(ElmVal)

        '数値により小数点以下のフォーマット整形
        'ちょっとかっこ悪
        If FormatPoint >= 1 Then
            ' The "n" format rounds ElmVal to OrgVal's number of places and also inserts group
            ' separators.
            strTmp = Format(TmpDec, "n" & FormatPoint)
        Else
            ' When OrgVal has no point, the number of places comes from ElmVal: "0.25" gives 2,
            ' "0.5" gives 1 and "7" gives 0. Values with more than two decimals are rounded to
            ' two.
            If ElmVal <> Int(ElmVal) Then
                If CDbl(ElmVal) * 10 <> Int(CDbl(ElmVal) * 10) Then
                    FormatPoint = 2
                Else
                    FormatPoint = 1
                End If
            Else
                FormatPoint = 0
            End If
            strTmp = Format(TmpDec, "n" & FormatPoint)
        End If

        DisplayValFormat = strTmp

    End Function
    ''' <summary>
    ''' グラフ上に表示する値（グラフ上に出力する値を括弧で括る）
    ''' </summary>
    ''' <param name="valIn">出力する値</param>
    ''' <returns>出力文字列</returns>
    ''' <remarks></remarks>
    Public Function InDenDisp(ByVal valIn As Decimal) As String

        Dim i As Integer        '汎用ループカウンタ
        Dim tmpStr As String    '返還用文字列

        If EDTBoolean = True Then
            ' eSVDP sets the number of decimal places when Edt data is present; otherwise one
            ' place is used.
            tmpStr = Format(valIn, "n" & EdtData.eSVDP)
        Else
            tmpStr = Format(valIn, "n1")
        End If

        'グラフ上に表示する場合無駄な空白を入れて見やすくする。
        For i = 1 To 5
            ' The loop pads on the left to five characters, so "1.5" gains two spaces and becomes
            ' "(  1.5)". Strings of five or more characters are left as they are.
            If i > Len(tmpStr) Then
                tmpStr = " " & tmpStr
            End If
        Next

        InDenDisp = "(" & tmpStr & ")"

    End Function

    ''' <summary>
    ''' 小数点以下の桁数をフルスケールに合わせる
    ''' </summary>
    ''' <param name="CheckVal">チェックする数字</param>
    ''' <returns>フォーマットされた数字を返す</returns>
    ''' <remarks></remarks>
    Public Function FSFormat(ByVal CheckVal As String) As String

        Dim DisplayPoint As Integer     '元の値の小数点以下の桁数
        Dim FullSPoint As Integer       'フルスケールの小数点以下の桁数

        DisplayPoint = CheckVal.IndexOf(".")

        ' When the full scale prints with no decimal point, CheckVal is returned untouched.
        If SetFullScale.ToString.IndexOf(".") = -1 Then
            Return CheckVal
        End If

        ' CheckVal is normalised to have a digit on both sides of a point, so ".5" becomes "0.5"
        ' and "5" becomes "5.0".
        If DisplayPoint = 0 Then
            CheckVal = "0" & CheckVal
        ElseIf DisplayPoint = -1 Then
            CheckVal = CheckVal & ".0"
        End If
        DisplayPoint = CheckVal.Length - (CheckVal.IndexOf(".") + 1)
        ' FullSPoint counts the digits after the point in the full scale's text, for example 2 for
        ' "100.00".
        FullSPoint = SetFullScale.ToString.Length - (SetFullScale.ToString.IndexOf(".") + 1)

        '小数点以下の桁数があわなかった場合調整
        If DisplayPoint < FullSPoint Then
            ' Shorter values are padded with zeros, so with two full-scale places "5.0" becomes
            ' "5.00".
            While DisplayPoint < FullSPoint
                CheckVal = CheckVal & 0
                DisplayPoint += 1
            End While
        Else
            ' Values of equal or greater length are rounded through Decimal, where Math.Round
            ' sends ties to even: "5.678" becomes "5.68" and "0.125" becomes "0.12".
            CheckVal = Math.Round(CDec(CheckVal), FullSPoint)
        End If
        Return CheckVal

    End Function

    ''' <summary>
    ''' データの内容によりアクセス権設定
    ''' </summary>
    ''' <remarks>メニューのアクセス権をアラームの有り無しに合わせる</remarks>
    Private Sub ControlEnableCheck()

        'Edtの有り無しで警報関連のアクセス権を設定
        If EDTBoolean = False Then
            ' The Alert and Cont items follow EDTBoolean alone.
            Bar_Item_Alert.Enabled = False
            Bar_Item_Cont.Enabled = False
        Else
            Bar_Item_Alert.Enabled = True
            Bar_Item_Cont.Enabled = True
        End If

        'アラームなしならリレーチェックのアクセス権無し
        ALDataNothing = Not AlarmCheck()
        ' The AlarmCheck result is kept in ALDataNothing. When alarms exist, the relay item and
        ' BtnAL are enabled and both follow ALCheck; otherwise both are cleared and disabled, so
        ' the two controls always show the same state.
        If Not ALDataNothing Then
            Bar_Item_Relay.Enabled = True
            BtnAL.Enabled = True
            If ALCheck = True Then
                Bar_Item_Relay.Checked = True
                BtnAL.Checked = True
            Else
                Bar_Item_Relay.Checked = False
                BtnAL.Checked = False
            End If
        Else
            Bar_Item_Relay.Checked = False
            Bar_Item_Relay.Enabled = False
            BtnAL.Checked = False
            BtnAL.Enabled = False
        End If

        'EXTなしならEXTチェックのアクセス権なし
        If Not EXTDataNothing Then
            ' EXTDataNothing and EXTEnable are only read here, not recomputed, so they must
            ' already match the loaded data. The EXT item and BtnPH are kept in step in the same
            ' way.
            Bar_Item_EXT.Enabled = True
            BtnPH.Enabled = True
            If EXTEnable Then
                Bar_Item_EXT.Checked = True
                BtnPH.Checked = True
            Else
                Bar_Item_EXT.Checked = False
                BtnPH.Checked = False
            End If
        Else
            Bar_Item_EXT.Checked = False
            Bar_Item_EXT.Enabled = False
            BtnPH.Checked = False
            BtnPH.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' ログファイルの表示可能件数を取得する
    ''' </summary>
    ''' <param name="FileName">ログファイルのパス</param>
    ''' <remarks></remarks>
    Public Function FileLineCount(ByVal FileName As String) As Integer

        Dim ReadFile As System.IO.StreamReader

        Dim ReadLine As String          '読込はじめの一行を読込一時保存
        Dim FileLength As Long
        Dim cnt As Long

        ' The whole file is read as text, re-encoded as UTF-8 into a MemoryStream, and the file
        ' reader is disposed, so the counting runs from memory.
        ReadFile = New System.IO.StreamReader(FileName)
        ' This size is only the stream's starting capacity, and the stream grows if the encoded
        ' text is longer.
        FileLength = FileLen(FileName) + 1

        'ファイル内容を一時保存して解放しメモリを確保
        Dim stream As New System.IO.MemoryStream(FileLength)
        Dim bytes As Object = New System.Text.UTF8Encoding().GetBytes(ReadFile.ReadToEnd)
        ReadFile.Dispose()

        '一時保存した内容を元にファイル展開
        '（先頭行から操作できるように処理。これで処理が若干早くなる）
        stream.Write(bytes, 0, bytes.length)
        stream.Seek(0, SeekOrigin.Begin)

        'バイナリリーダの設定
        ReadFile = New System.IO.StreamReader(stream)

        '読込件数カウント
        Do
            ' Counting stops at the end of the text or at the first empty line, so lines after a
            ' blank line are not counted.
            ReadLine = ReadFile.ReadLine
            cnt += 1
        Loop Until ReadLine Is Nothing Or ReadLine = ""

        ' The loop also counts the read that ended it, so one is taken off. Lines "a", "b", "",
        ' "c" give 2.
        cnt -= 1

        FileLineCount = CInt(cnt)

    End Function

    ''' <summary>
    ''' 2つの時刻データのタイムライン（最大-min～maxまでの件数差）を10件以下にする
    ''' </summary>
    ''' <param name="Time1">開始たいむ</param>
    ''' <param name="Time2">終端Time</param>
    ''' <param name="IntervalTime">記録間隔時間(s)</param>
    ''' <returns>データの件数</returns>
    Public Function CompTimeLine(ByVal Time1 As DateTime, ByVal Time2 As DateTime, ByVal IntervalTime As Integer) As Integer

        Dim TData As TimeSpan

        If Time1 > Time2 Then
            ' The order of the two times does not matter, because only the absolute span is used.
            TData = Time1 - Time2
        Else
            TData = Time2 - Time1
        End If
        ' The number of intervals in the span is rounded to a multiple of ten. One hour at a
        ' 50-second interval is 72 intervals; 7.2 + 0.5 floors to 7, which gives 70.
        CompTimeLine = Int((TData.TotalSeconds / IntervalTime / 10) + 0.5) * 10

    End Function

    ''' <summary>
    ''' 2つの時刻データの間隔を10で割る
    ''' </summary>
    ''' <param name="Time1">開始たいむ</param>
    ''' <param name="Time2">終端Time</param>
    ''' <param name="DataCount">データの件数</param>
    ''' <returns>表示間隔(s)</returns>
    Public Function CompTimeInterval(ByVal Time1 As DateTime, ByVal Time2 As DateTime, ByVal DataCount As Long) As Integer
        Dim TData As TimeSpan
        Dim tmpTime As Integer

        If Time1 > Time2 Then
            TData = Time1 - Time2
        Else
            TData = Time2 - Time1
        End If
        ' The seconds per point are rounded to the nearest ten and then mapped to a preset step.
        ' One hour over 100 points is 36 seconds, which rounds to 40 and falls in the band below
        ' 45, so 30 is returned.
        tmpTime = (Int((TData.TotalSeconds / DataCount / 10) + 0.5)) * 10

        If tmpTime < 15 Then
            CompTimeInterval = 10
        ElseIf tmpTime < 25 Then
            CompTimeInterval = 20
        ElseIf tmpTime < 45 Then
            CompTimeInterval = 30
        ElseIf tmpTime < 90 Then
            CompTimeInterval = 60
        ElseIf tmpTime < 150 Then
            CompTimeInterval = 120
        ElseIf tmpTime < 240 Then
            CompTimeInterval = 180
        ElseIf tmpTime < 450 Then
            CompTimeInterval = 300
        ElseIf tmpTime < 900 Then
            CompTimeInterval = 600
        ElseIf tmpTime < 1500 Then
            CompTimeInterval = 1200
        ElseIf tmpTime < 2700 Then
            CompTimeInterval = 1800
        ElseIf tmpTime >= 2700 Then
            CompTimeInterval = 3600
        Else
            CompTimeInterval = -1
        End If

    End Function

    ''' <summary>
    ''' ログファイルの先頭行末尾行を取得する
    ''' </summary>
    ''' <param name="FileName">ログファイルのパス</param>
    ''' <remarks></remarks>
    Public Function LogFileDate(ByVal FileName As String) As String()

        Dim ReadFile As System.IO.StreamReader
        Dim FileSplit() As String     'データを一時保存
        Dim strTime() As String       'データを一時保存
        Dim FrontDate As String       'ファイルの先頭行日付
        Dim LastDate As String        'ファイルの末尾行日付
        Dim ReadLine As String        '読込んだ一行を一時保存
        Dim LineTotal As ULong        'ファイルの行数を一時保存
        Dim DatLen As ULong           '一時保存用変数
        Dim cnt As Integer            '汎用ループカウンタ

        ReadFile = New System.IO.StreamReader(FileName)
        DatLen = FileLen(FileName) + 1
        ' The line count is counted from the file, so the last line read is the file's last.
        LineTotal = FileLineCount(FileName)

        'ファイル内容を一時保存して解放しメモリを確保
        Dim stream As New System.IO.MemoryStream(DatLen)
        ' As in FileLineCount, the file is held in memory as UTF-8 and the file reader is released
        ' before parsing.
        Dim bytes As Object = New System.Text.UTF8Encoding().GetBytes(ReadFile.ReadToEnd)
        ReadFile.Dispose()

        ' Both dates start as "0" through implicit conversion, and when only one line is counted,
        ' LastDate keeps that value.
        FrontDate = 0
        LastDate = 0

        '一時保存した内容を元にファイル展開
        '（先頭行から操作できるように処理。これで処理が若干早くなる）
        stream.Write(bytes, 0, bytes.length)
        stream.Seek(0, SeekOrigin.Begin)

        'バイナリリーダの設定
        ReadFile = New System.IO.StreamReader(stream)

        ' LineTotal stops at the first empty line, so the last line parsed is the one just before
        ' that blank line.
        For cnt = 0 To LineTotal - 1

            ReadLine = ReadFile.ReadLine

            If cnt = 0 Then
                ' Field 0 holds the date and field 1 holds the time with its parts separated by
                ' spaces, so a time field "10 20 30" is joined as "10:20:30" after the date and a
                ' space.
                FileSplit = ReadLine.Split(","c)
                strTime = FileSplit(1).Split(" "c)
                FrontDate = FileSplit(0) & " " & String.Join(":", strTime)

            ElseIf cnt = LineTotal - 1 Then
                FileSplit = ReadLine.Split(","c)
                strTime = FileSplit(1).Split(" "c)
                LastDate = FileSplit(0) & " " & String.Join(":", strTime)

            End If

        Next

        stream.Dispose()
        ReadFile.Dispose()

        ' The third element is the counted line count.
        LogFileDate = {FrontDate, LastDate, CStr(LineTotal)}

    End Function

    'フォームがコンポーネントの一覧をクリーンアップするために disposeをオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are disposed only when disposing is True, and the Finally makes sure the
            ' base form is disposed even if that step throws.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
