''' <summary>
''' Provides the UI helpers and timing routines used elsewhere: progress-bar and status-bar updates
''' on the Main form, fixed-width hex formatting, millisecond and microsecond waits, a stopwatch,
''' and a per-line character and checksum check for Intel HEX records. UpdateInfo reads the shared
''' txt string from MainH, so its callers set txt first, as CharCheckIntel does before each error
''' report. StartSW stores the start tick in the module field StartTime, which LapTime subtracts
''' later, so StartSW must run before LapTime. Several routines call Application.DoEvents so the
''' form repaints during long operations.
''' </summary>
Module Other
    ''' <summary>
    ''' Start moment in DateTime ticks of 100 ns, set by StartSW; the local StartTime inside us
    ''' shadows it, so a wait does not disturb a running lap.
    ''' </summary>
    Public StartTime As Double

    ''' <summary>
    ''' Win32 performance counter calls that us polls for microsecond busy-waits.
    ''' </summary>
    Public Declare Function QueryPerformanceCounter Lib "Kernel32" (ByRef lpPerformanceCount As Long) As Long

    Public Declare Function QueryPerformanceFrequency Lib "Kernel32" (ByRef lpFrequency As Long) As Long

    ''' <summary>
    ''' Sets the range and current value in one call; the Continuous style is applied at run time
    ''' here, as the note below requires.
    ''' </summary>
    Public Sub ProgBarSet(ByVal iMin As Integer, ByVal iMax As Integer, ByVal iVal As Integer, ByVal iCol As Integer)
        With Main.ProgressBar                       '処理の進行状態を示すインジケータ
            .Style = ProgressBarStyle.Continuous    'バーに進行状況を表示
            .Minimum = iMin                         '0〜100の範囲を指定（最小値）
            .Maximum = iMax                         '（最大値）
            .Value = iVal                           '（設定値）
        End With
        '[注意]Style プロパティを design 時に "Contineous" にしてはいけない!
        '      1 を渡しただけだけでは 1 ステップ前に戻って見える。
    End Sub

    ''' <summary>
    ''' Advances the bar by its configured Step property, not by iVal, then yields to the message
    ''' loop so the new position is drawn.
    ''' </summary>
    Public Sub ProgBarStart(ByVal iVal As Integer)
        With Main.ProgressBar
            .PerformStep()                          '設定された Step だけ増加する。
            Application.DoEvents()
        End With
    End Sub

    ''' <summary>
    ''' Setting Value below Minimum throws, so this relies on the range set by ProgBarSet starting
    ''' at 0 or lower.
    ''' </summary>
    Public Sub ProgBarStop()
        With Main.ProgressBar
            .Value = 0
        End With
    End Sub

    ''' <summary>
    ''' Shows txt on Main.Info with a background chosen from the MainH colour codes, falling back to
    ''' Azure; DoEvents lets the label repaint before the caller continues a long task.
    ''' </summary>
    Public Sub UpdateInfo(ByVal cCol As Integer)
        Main.Info.Text = txt
        Select Case cCol
            Case _Azure
                Main.Info.BackColor = Color.Azure
            Case _LimeGreen
                Main.Info.BackColor = Color.LimeGreen
            Case _Yellow
                Main.Info.BackColor = Color.Yellow
            Case _OrangeRed
                Main.Info.BackColor = Color.OrangeRed
            Case Else
                Main.Info.BackColor = Color.Azure
        End Select
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Returns uppercase hex of exactly MyWidth digits: longer results keep only their rightmost
    ''' digits and shorter ones are zero-padded; Hex of a negative Integer is its 32-bit two's
    ''' complement, so Dec2Hex(-1, 4) gives "FFFF".
    ''' </summary>
    Public Function Dec2Hex(ByVal MyInteger As Integer, ByVal MyWidth As Integer) As String
        '--------------------------------------------------
        '　10進数の数字から16進数の文字列を返す
        '--------------------------------------------------
        Dec2Hex = Hex(MyInteger)
        If Len(Dec2Hex) > MyWidth Then
            ' For "1234" with width 2, Mid starts at 4 - 2 + 1 = 3 and returns "34".
            Dec2Hex = Mid(Dec2Hex, Len(Dec2Hex) - MyWidth + 1, MyWidth)
        Else

            '　指定の桁数になるまでゼロを詰める

            While Len(Dec2Hex) <> MyWidth
                ' E.g. Dec2Hex(10, 4): "A" grows to "0A", "00A", then "000A".
                Dec2Hex = "0" + Dec2Hex
            End While
        End If
    End Function

    ''' <summary>
    ''' Splits the shared bit string データビット into two bytes: two "0" characters are prefixed, then
    ''' characters 1 to 8 become Msb and 9 to 16 become Lsb; e.g. fourteen 1s become
    ''' "0011111111111111", giving Msb &amp;H3F and Lsb &amp;HFF.
    ''' </summary>
    Public Sub Bin2Hex()

        Dim d1 As Integer = 0
        Dim データ As String
        Dim データ2 As String

        データビット = "00" + データビット
        データ = Mid(データビット, 1, 8)
        データ2 = Mid(データビット, 9, 8)
        d1 = Convert.ToInt16(データ, 2)
        Msb = CByte(d1)
        d1 = Convert.ToInt16(データ2, 2)
        Lsb = CByte(d1)

    End Sub

    ''' <summary>
    ''' Blocks the calling thread with Thread.Sleep for Times milliseconds; zero or negative values
    ''' return at once, and no DoEvents runs, so the form does not repaint while waiting.
    ''' </summary>
    Public Sub ms(ByVal Times As Integer)
        '--------------------------------------------------
        'ミリ秒待つ
        '--------------------------------------------------
        If (Times > 0) Then
            Threading.Thread.Sleep(Times)
            Dim i As Integer
            For i = 1 To Times
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Busy-waits for delay microseconds by polling a clock instead of sleeping, since Sleep works
    ''' in whole milliseconds; the thread stays occupied and the UI does not repaint during the
    ''' wait.
    ''' </summary>
    Public Sub us(ByVal delay As Long)
        '---------------------------------------------------------------------------------------------
        '　PCのハードウェアクロックがサポートされているかどうか取得する
        '　サポートされていない場合は結果が False となります。
        '　サポートされている場合は、この値が True となり、
        '　PCのハードウェアクロック値を1秒間に数えた時の値を得ることができます。
        '---------------------------------------------------------------------------------------------
        Dim StartTime As Double, Frequency As Double
        Dim CurTime As Double

        Dim TimeDiff As Long

        ' 高分解能パフォーマンスカウンタが使える？
        If (System.Diagnostics.Stopwatch.IsHighResolution = True) Then

            ' PCのハードウェアクロック値を1秒間にカウントした時の値を得る
            QueryPerformanceFrequency(Frequency)    'apiメソッドじゃもんね

            ' 指定されたマイクロ秒数を、PCのクロック数に変換
            TimeDiff = CLng(delay * Frequency) \ 1000000

            ' スタート時のPCのハードウェアクロック数取得
            QueryPerformanceCounter(StartTime)   'apiメソッドじゃもんね

            ' ストップするPCのハードウェアクロック数を求める
            StartTime += TimeDiff
            ' The stop count is start plus delay × Frequency \ 1,000,000; e.g. 50 µs at 10,000,000
            ' counts per second adds 500 counts, and integer division turns delays shorter than
            ' one count into zero, so the loop exits after one read.
            Do

                ' 現在のPCのハードウェアクロック数取得
                QueryPerformanceCounter(CurTime)
            Loop While (CurTime < StartTime)

        Else
            ' 高分解能カウンタが使えない場合、
            ' 時間計算もどきで代用する

            ' スタート時の現在時間を Ticks の単位で求める
            StartTime = CDbl(DateTime.Now.Ticks)

            ' 指定されたマイクロ秒数に 10 を掛けて Ticks 数とする（1 Tick = 100ns）
            TimeDiff = delay * CLng(10)

            ' ストップする時間を求める
            StartTime += TimeDiff
            ' Fallback uses DateTime ticks of 100 ns, so delay × 10 ticks, e.g. 50 µs is 500
            ' ticks, polled until that much time has passed.
            Do

                ' 現在時間を求める
                CurTime = CDbl(DateTime.Now.Ticks)
            Loop While (CurTime < StartTime)
        End If

    End Sub

    ''' <summary>
    ''' Records the current tick count as the origin that LapTime measures from.
    ''' </summary>
    Public Sub StartSW()
        StartTime = DateTime.Now.Ticks
    End Sub

    ''' <summary>
    ''' Divides elapsed ticks by 10,000,000 to get seconds, shown to three decimals in brackets;
    ''' e.g. 15,000,000 ticks gives " [ 1.500 秒 ]".
    ''' </summary>
    Public Function LapTime() As String
        Dim CurTime As Double, time As Double
        Dim st As String
        CurTime = DateTime.Now.Ticks

        time = (CurTime - Other.StartTime) / 10000000
        st = " [ " & time.ToString("F3") & " 秒 ]"
        Return st
    End Function

    ''' <summary>
    ''' Validates one Intel HEX record line, accepting only ':' and uppercase 0-9 and A-F, so
    ''' lowercase digits fail; iLineNum is zero-based, since messages show iLineNum + 1. On any
    ''' failure it sets txt, shows it in orange-red on the status bar and in a message box, and
    ''' returns False.
    ''' </summary>
    Public Function CharCheckIntel(ByVal st As String, ByVal iLineNum As Integer) As Boolean
        Dim i As Integer
        Dim check As Integer = 0
        Dim c As String

        For i = 1 To st.Length
            c = Mid(st, i, 1)

            If c = ":" Then
            ElseIf c = "0" Then
            ElseIf c = "1" Then
            ElseIf c = "2" Then
            ElseIf c = "3" Then
            ElseIf c = "4" Then
            ElseIf c = "5" Then
            ElseIf c = "6" Then
            ElseIf c = "7" Then
            ElseIf c = "8" Then
            ElseIf c = "9" Then
            ElseIf c = "A" Then
            ElseIf c = "B" Then
            ElseIf c = "C" Then
            ElseIf c = "D" Then
            ElseIf c = "E" Then
            ElseIf c = "F" Then
            Else
                txt = "不正な文字 '" & Mid(st, i, 1) & "' がHexファイルの " & (iLineNum + 1).ToString & " 行目に含まれています！"
                UpdateInfo(_OrangeRed)
                MsgBox(txt, MsgBoxStyle.Exclamation)
                Return False
            End If

        Next

        ' Adds each two-character hex pair after the leading colon, including the record's own
        ' checksum byte; e.g. ":0300300002337A1E" sums 03+00+30+00+02+33+7A+1E = &H100.
        For i = 2 To st.Length Step 2
            check += Val("&H" + Mid(st, i, 2))
        Next
        ' Only the low byte must be zero, so carries above 8 bits in the Integer sum are ignored.
        If (check And &HFF) <> 0 Then
            txt = "'チェックサム エラー( " & (iLineNum + 1).ToString & " 行目 )！"
            UpdateInfo(_OrangeRed)
            MsgBox(txt, MsgBoxStyle.Exclamation)
            Return False
        End If
        Return True
    End Function

End Module
