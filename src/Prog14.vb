Option Strict Off
Option Explicit On
Module Prog14
    '------------------------------------------------------------
    '   Bulk erase device  (PIC10F, PIC12F, PIC16F6XX series)
    '------------------------------------------------------------
    Function BulkErase_12F6XX_16F6XX() As Boolean
        ' Erases the whole device after confirming the removal of any code protection. It returns
        ' False when the user cancels, when programming mode can't be entered or when Load
        ' Configuration fails. The caller enters programming mode again afterwards.
        Dim ans As DialogResult

        txt = DevName & " を消去しています。" : UpdateInfo(_LimeGreen)

        ' Code protection check...
        If CP_CPD_Check(_Code) = True Then
            ' The main form is disabled while the confirmation box is open and re-enabled on both
            ' the cancel and the continue paths; any new exit here must re-enable it too.
            Main.Enabled = False
            ans = MsgBox("プログラムメモリのコードプロテクトを解除します。" & vbCrLf _
                       & "その結果、プログラムメモリ内の全データは消去されます。" & vbCrLf _
                       & "続行しますか？", vbOKCancel, "消去の確認")
            If ans = vbCancel Then
                txt = DevName & " の消去を中止しました。" : UpdateInfo(_Yellow)
                Main.Enabled = True
                Exit Function
            End If
            Main.Enabled = True
        End If
        ' CP_CPD_Check enters and leaves programming mode itself, so each check is a separate
        ' session run before the erase starts.
        If CP_CPD_Check(_DataEE) = True Then
            Main.Enabled = False
            ans = MsgBox("データEEPROMのコードプロテクトを解除します。" & vbCrLf _
                       & "その結果、データEEPROM内の全データは消去されます。" & vbCrLf _
                       & "続行しますか？", vbOKCancel, "消去の確認")
            If ans = vbCancel Then
                txt = DevName & " の消去を中止しました。" : UpdateInfo(_Yellow)
                Main.Enabled = True
                Exit Function
            End If
            Main.Enabled = True
        End If

        ' Erase device...
        If スタート() = False Then Exit Function
        '****** Entering Program Mode *******
        Send_ICSP_Command(BulkEraseProg) ' 09hコマンドを送って消去モードへ
        us(Tera)                  ' アドレスに消去フッラグが立つのを待つ
        エンド()
        ' The erase command is sent twice, first with the PC in program memory and then after Load
        ' Configuration has moved the PC into configuration space. Each pass runs in its own
        ' programming-mode session and waits Tera before leaving it.
        If スタート() = False Then Exit Function
        '***** Executing Bulk Erase procedure *****
        If CommandLoadConfig(-1) = False Then
            txt = "Load Configuration error." : UpdateInfo(_Yellow)
            Exit Function
        End If
        Send_ICSP_Command(BulkEraseProg) ' 09hコマンドを送って消去モードへ
        us(Tera)                  ' アドレスに消去フッラグが立つのを待つ
        エンド()
        ' A third session sends 0Bh and waits Tera before programming mode is closed.
        If スタート() = False Then Exit Function
        '***** Erasing data EEPROM *****
        Send_ICSP_Command(BulkEraseData)
        us(Tera)                 ' 遅延 ( .1 second or longer)
        '***** End Programming *****
        エンド()

        txt = DevName & " を消去しました。" : UpdateInfo(_LimeGreen)

        '******** ProgramMode(スタートへ) will be excuted by the calling function ************
        Return (True)
    End Function

    '----------------------------------------
    '  Bulk erase(PIC16F62X Series)
    '----------------------------------------
    Function BulkErase_16F62X() As Boolean
        ' Erase variant for the PIC16F62X group, where the erase commands are issued with the PC
        ' on configuration offset 7. It returns False on cancel and on any programming-mode or
        ' command failure.
        Dim ans As DialogResult

        txt = DevName & " を消去しています。" : UpdateInfo(_LimeGreen)

        ' Code protection check...
        If CP_CPD_Check(_Code) = True Then
            Main.Enabled = False
            ans = MsgBox("プログラムメモリのコードプロテクトを解除します。" & vbCrLf _
                       & "その結果、プログラムメモリ内の全データは消去されます。" & vbCrLf _
                       & "続行しますか？", vbOKCancel, "消去の確認")
            If ans = vbCancel Then
                txt = DevName & " の消去を中止しました。" : UpdateInfo(_Yellow)
                Main.Enabled = True
                Exit Function
            End If
            Main.Enabled = True
        End If

        ' Data EEPROM (PIC16F84A)
        If DevName <> "PIC16F84A" Then

            ' PIC16F84A skips the data EEPROM protection prompt; every other device in this group
            ' is asked about CPD as well.
            If CP_CPD_Check(_DataEE) = True Then
                Main.Enabled = False
                ans = MsgBox("データEEPROMのコードプロテクトを解除します。" & vbCrLf _
                           & "その結果、データEEPROM内の全データは消去されます。" & vbCrLf _
                           & "続行しますか？", vbOKCancel, "消去の確認")
                If ans = vbCancel Then
                    txt = DevName & " の消去を中止しました。" : UpdateInfo(_Yellow)
                    Main.Enabled = True
                    Exit Function
                End If
                Main.Enabled = True
            End If

        End If

        ' Erase device...
        If スタート() = False Then Exit Function
        '****** Entering Program Mode *******
        If CommandLoadConfig(&H3FFFS) = False Then
            txt = "Load Configuration error." : UpdateInfo(_Yellow)
            Exit Function
        End If

        ' Erasing program memory
        If CommandIncrementN(7) = False Then Exit Function
        ' Seven increments from the configuration start reach offset 7, the word CP_CPD_Check
        ' reads as the configuration word.
        Send_ICSP_Command(BulkEraseSetup1)     ' 01h - Begin erase program memory (P6)
        Send_ICSP_Command(BulkEraseSetup2)
        Send_ICSP_Command(BeginProg)
        us(Tera + Tprog)         ' about 4.5ms delay

        Send_ICSP_Command(BulkEraseSetup1)
        Send_ICSP_Command(BulkEraseSetup2)
        CommandLoadData(&H3FFFS)  ' 0x3FFF
        Send_ICSP_Command(BulkEraseData)
        Send_ICSP_Command(BeginProg)
        us(Tera)                 ' Delay.. 0.1 second or longer

        '***** End Programming *****
        エンド()

        txt = DevName & " を消去しました。" : UpdateInfo(_LimeGreen)

        '******** ProgramMode(スタートへ) will be excuted by the calling function ************
        Return (True)
    End Function

    '------------------------------------------------------------
    ' Check for Code protection. (CP or CPD)
    ' 引数：Mem =  0：FLASHとEEPROM
    '              1：FLASHのみ
    '             64：EEPROMのみ
    '------------------------------------------------------------
    Function CP_CPD_Check(ByVal Mem As Byte) As Boolean
        ' Returns True when the requested protection bits are active or when a read step fails, so
        ' callers treat a read error like protection and ask before erasing. If programming mode
        ' can't be entered it returns the default False. Mem 0 tests CP and CPD, 1 only CP, 40h
        ' only CPD; any other value tests nothing and returns False.
        Dim i As Integer
        '****** Entering Program Mode *******
        If スタート() = False Then Exit Function
        '****** Read Configuration Memory and Device ID *******
        If CommandLoadConfig(-1) = False Then
            txt = "Load Configuration error." : UpdateInfo(_Yellow)
            Return True
        End If
        ' Reads eight words from the configuration start and keeps only the last one, at offset 7,
        ' the configuration word; the same offset is used by ReadConfigurationMemory14. After the
        ' loop the PC sits at offset 8.
        For i = 0 To 7
            CommandReadProg()
            If i = 7 Then
                CfgL(0) = Lsb
                CfgH(0) = Msb
            End If
            If CommandIncrement() = False Then
                txt = "Incrementing PC error." : UpdateInfo(_Yellow)
                Return True
            End If
        Next
        '****** End Programing *******
        エンド()

        '****** ここからコードプロテクトのチェック ******
        Select Case Mem
            Case _Both                        ' CP, CPD both
                ' Protection bits are active low: memory is protected when any CP bit reads 0,
                ' i.e. (word And CP) <> CP. A mask of 0 turns the test off for devices without
                ' that bit.
                If (CP > 0) And ((CfgH(0) * 256 + CfgL(0)) And CP) <> CP Then
                    txt = "プログラムメモリはコードプロテクトされています！"
                    UpdateInfo(_Yellow) : Return True
                End If
                If (CPD > 0) And ((CfgH(0) * 256 + CfgL(0)) And CPD) <> CPD Then
                    txt = "データEEPROMはコードプロテクトされています！"
                    UpdateInfo(_Yellow) : Return True
                End If
            Case _Code                        ' CP only (e.g, PIC16F63 Flash)
                If (CP > 0) And ((CfgH(0) * 256 + CfgL(0)) And CP) <> CP Then
                    txt = "プログラムメモリはコードプロテクトされています！"
                    UpdateInfo(_Yellow) : Return True
                End If
            Case _DataEE                      ' CPD only (e.g, PIC16F62 EEPROM
                If (CPD > 0) And ((CfgH(0) * 256 + CfgL(0)) And CPD) <> CPD Then
                    txt = "データEEPROMはコードプロテクトされています！"
                    UpdateInfo(_Yellow) : Return True
                End If
        End Select

        Return (False)

    End Function

    '------------------------------------------------------------
    '  Read Device ID (PIC14 series)
    '------------------------------------------------------------
    Function ReadDeviceID14() As Boolean
        ' PIC16F83 and PIC16F84 have no device ID, so True is returned without entering
        ' programming mode.
        If DevName = "PIC16F83" Or DevName = "PIC16F84" Then
            txt = DevName & " は古い機種なので、デバイスIDはもともとありません。" : UpdateInfo(_Yellow)
            Return True
        End If

        '****** Entering Program Mode *******
        If スタート() = False Then Exit Function
        '****** Read Configuration Memory *******
        If CommandLoadConfig(-1) = False Then
            txt = "Load Configuration error." : UpdateInfo(_Yellow)
            Exit Function
        End If
        ' The device ID is the word at configuration offset 6, the same index
        ' ReadConfigurationMemory14 checks.
        If CommandIncrementN(6) = False Then Exit Function

        '****** Read Device ID *******
        CommandReadProg()
        ' Only bits in DeviceIDmask are compared, so bits outside the mask may differ on a part
        ' that still matches.
        DeviceIDTemp = (((Msb * 256) + Lsb) And DeviceIDmask)
        If DeviceIDTemp <> DeviceID Then
            txt = "マイコンが識別できません(デバイスIDが一致しません)。" : UpdateInfo(_Yellow)
            MsgBox(txt)
            エンド()
            Exit Function
        End If

        '****** End Programming *******
        エンド()

        Return (True)
    End Function

    '------------------------------------------------------------
    '   ReadDevice  (PIC14 series)
    ' Read program memory and configuration memory.
    '------------------------------------------------------------
    Function ReadDevice14() As Boolean
        ' Reads all program memory into CodeInDev, two bytes per word, low byte first, and then
        ' the configuration memory. CodeSize is the last word address, so CodeSize + 1 words are
        ' read. This also refreshes Osccal1 and the bufConfig1/bufConfig2 backups that
        ' BlankCheck14 tests. ProgType values other than &H4 and &H10 read no program memory.
        Dim m, Counter, k As Integer      ' Loop counters
        Dim Data As String

        Dim j, BlockCount As Integer
        Dim Mask, Lsbyte As Byte

        '-----------------------------------------------------------
        ' 1. Read program memory
        '-----------------------------------------------------------
        '******  Entering program mode  ******
        If スタート() = False Then Exit Function

        Select Case ProgType

            Case &H10S      ' Read data by using bit bang with FT245R synchronous FIFO mode

                ' Assigning the Double quotient to an Integer rounds it: CodeSize 1023 gives 1
                ' block and 2047 gives 2 (2047 / 1023 ≈ 2.001). Each block then yields 1024 words.
                BlockCount = CodeSize / 1023
                ' A sample counts as a 1 bit when the masked pin equals _Data_Hi. The mask falls
                ' back to _Data_Lo when _Data_Hi is 0.
                If _Data_Hi > 0 Then Mask = _Data_Hi Else Mask = _Data_Lo
                FT_Reset()
                ProgBarSet(0, CodeSize, 0, 1)
                For m = 0 To BlockCount - 1
                    Input_ICSP_DATA_BB(ReadProg, 1023)
                    Get_USB_Device_Queue_Status()
                    ' Each word takes 56 bytes in FT_In_Buffer, so a 1024-word block is 1024 × 56
                    ' = 57344 bytes.
                    Read_Data_Bytes(57344)

                    For j = 0 To 1023
                        If (j + 1) Mod 64 = 0 Then
                            txt = "プログラムメモリを読み取り中…… " & vbCrLf _
                            & (m * 1024) + j + 1 & " / " & CodeSize + 1 & " ワード"
                            UpdateInfo(_Azure)
                        End If
                        ProgBarStart(m * 1024 + j)
                        データビット = ""
                        ' The 14 samples at even offsets 16 to 42 of each word's 56 bytes are the
                        ' data bits. Each new bit is put in front of the string, so the sample at
                        ' offset 16 ends up rightmost and the one at 42 leftmost.
                        For k = 16 To 42 Step 2
                            Lsbyte = FT_In_Buffer((j * 56) + k)
                            If (Lsbyte And Mask) = _Data_Hi Then Data = "1" Else Data = "0"
                            データビット = Data & データビット
                        Next
                        Bin2Hex()
                        ' Block m starts at word m × 1024, i.e. byte 2048 × m. The high byte is
                        ' cut to 6 bits so the stored word stays within 14 bits.
                        CodeInDev(2 * j + 0 + (2 * m * 1024)) = Lsb
                        CodeInDev(2 * j + 1 + (2 * m * 1024)) = Msb And &H3FS
                    Next
                    FT_Reset()
                Next

                ProgBarStop()

            Case &H4S     ' Read data by the conventional method (using ICSPCLKpin and ICSPDAT pin)
                ProgBarSet(0, CodeSize, 0, 1)
                For Counter = 0 To CodeSize
                    Send_ICSP_Command(ReadProg)
                    Input_ICSP_DATA(データビット)
                    Bin2Hex()
                    CodeInDev(2 * Counter + 0) = Lsb
                    CodeInDev(2 * Counter + 1) = Msb
                    ' The last word skips the increment, so the PC ends on CodeSize rather than
                    ' past it.
                    If Counter >= CodeSize Then GoTo EndReadProgram
                    If CommandIncrement() = False Then
                        txt = "Incrementing PC error." : UpdateInfo(_Yellow)
                        Exit Function
                    End If
EndReadProgram:
                    ' Progress text updates after every 64th word, e.g. after words 64, 128 and
                    ' 192.
                    If (Counter + 1) Mod 64 = 0 Then
                        txt = "プログラムメモリを読み取り中…… " & vbCrLf _
                            & Counter + 1 & " / " & CodeSize + 1 & " ワード"
                        UpdateInfo(_Azure)
                    End If
                    ProgBarStart(Counter)
                Next
                ProgBarStop()
        End Select

        ' OSCCAL値を読み取る
        If Cal1Addr > 0 And Cal1Addr < 8192 Then
            ' A Cal1Addr from 1 to 8191 is a program-memory address. Its word, as just read,
            ' becomes Osccal1 and the bufOsccal1 backup that RestoreOSCCAL14 writes back;
            ' addresses of 8192 and up are filled by ReadConfigurationMemory14 instead.
            OsccalL = CodeInDev(Cal1Addr * 2)
            OsccalH = CodeInDev(Cal1Addr * 2 + 1)
            bufOsccal1 = OsccalH * 256 + OsccalL
            Osccal1 = bufOsccal1
        End If

        '******  Ending program Mode  ******
        エンド()

        ' Programming mode is closed before the configuration read, which opens its own session.
        ' That read runs with CheckID False, so no device ID mismatch is reported from here.
        txt = "プログラムメモリを読み取りました。" : UpdateInfo(_Azure)

        '-----------------------------------------------------------
        ' 2. Read configuration memory
        '-----------------------------------------------------------
        If ReadConfigurationMemory14(False) <> True Then
            Return False
        End If

        bufConfig1 = CfgH(0) * 256 + CfgL(0) 'コンフィグ値のバックアップ
        bufConfig2 = CfgH(1) * 256 + CfgL(1) 'コンフィグ値のバックアップ

        Return True
    End Function

    '------------------------------------------------------------
    '   Read configuration memory (PIC14 series)
    '------------------------------------------------------------
    Function ReadConfigurationMemory14(ByVal CheckID As Boolean) As Boolean
        ' Reads words at offsets 0 to 10 from the configuration start into TestMemData. It then
        ' spreads them over UserID, CfgL/CfgH, Osccal1 and Osccal2 according to Cfg2Addr, Cal1Addr
        ' and Cal2Addr. With CheckID True, a device ID mismatch closes programming mode and
        ' returns False.
        Dim Data As String
        Dim k As Integer, NumWords As Integer
        Dim m, j As Integer
        Dim lsbyte As Byte
        Dim Mask As Byte
        ' NumWords is the last offset read, not a count: every loop runs 0 to NumWords, i.e. 11
        ' words.
        NumWords = 10  ' もともと PIC12F Seriesでは、6ワードだったが、もう4ワード増やす（OSCCALのアドレスが下の例）
        '****** Entering Program Mode *******
        If スタート() = False Then Exit Function
        '****** Read Configuration Memory and Device ID *******
        If CommandLoadConfig(-1) = False Then
            txt = "Load Configuration error." : UpdateInfo(_Yellow)
            Exit Function
        End If

        ' %%%%%% Serial Reading start from here %%%%%%
        Select Case ProgType
            Case &H10S  ' Read data with FT245R Synchronous BB

                If _Data_Hi > 0 Then Mask = _Data_Hi Else Mask = _Data_Lo
                FT_Reset()
                Input_ICSP_DATA_BB(ReadProg, NumWords) 'Loading NumWords Command
                ' (10 + 1) × 56 = 616 bytes, using the same 56 bytes per word as ReadDevice14.
                Read_Data_Bytes((NumWords + 1) * 56)    '(N*56) bytes

                For m = 0 To NumWords
                    ProgBarStart(m) ' Progress bar
                    データビット = ""
                    For j = 16 To 42 Step 2
                        lsbyte = FT_In_Buffer(m * 56 + j)
                        If (lsbyte And Mask) = _Data_Hi Then Data = "1" Else Data = "0"
                        データビット = Data & データビット
                    Next
                    Bin2Hex()
                    TestMemData(2 * m + 0) = Lsb
                    TestMemData(2 * m + 1) = Msb And &H3FS
                Next
                FT_Reset()
                ProgBarStop()

            Case &H4S  ' Read data in the conventional way (using ICSPDAT and ICSPCLK pin.

                ProgBarSet(0, NumWords, 0, 1)
                For m = 0 To NumWords
                    Send_ICSP_Command(ReadProg)
                    Input_ICSP_DATA(データビット)
                    Bin2Hex()
                    TestMemData(2 * m + 0) = Lsb
                    TestMemData(2 * m + 1) = Msb
                    ' No increment follows the last word, so the PC ends on offset NumWords.
                    If m < NumWords Then
                        If CommandIncrement() = False Then
                            txt = "Incrementing PC error." : UpdateInfo(_Yellow)
                            Exit Function
                        End If
                    End If
                    ProgBarStart(m) ' Progress bar
                Next
                ProgBarStop()

        End Select

        ' 読み取ったデータを変数配列へストアする
        For k = 0 To NumWords
            Select Case k
                ' Offsets 0 to 3 are the four user IDs, stored two bytes each in UserID(0) to
                ' UserID(7).
                Case 0, 1, 2, 3     ' Reading User ID No.
                    UserID(2 * k + 0) = TestMemData(2 * k + 0)
                    UserID(2 * k + 1) = TestMemData(2 * k + 1)
                Case 6             ' Reading Device ID
                    If CheckID = True Then
                        DeviceIDTemp = TestMemData((2 * k) + 1) * 256 + TestMemData((2 * k) + 0) _
                            And DeviceIDmask
                        If DeviceIDTemp <> DeviceID Then
                            txt = "マイコンが識別できません(デバイスIDが一致しません)。" : UpdateInfo(_Yellow)
                            MsgBox(txt)
                            エンド()
                            ReadConfigurationMemory14 = False
                            Exit Function
                        End If
                    End If
                Case 7
                    CfgL(0) = TestMemData(2 * k + 0)
                    CfgH(0) = TestMemData(2 * k + 1)
                Case 8
                    ' Offset 8 is the second configuration word when Cfg2Addr is 8200 (2008h) or
                    ' 32776 (8008h). When Cal1Addr is 8200, the same word is also taken as the
                    ' calibration value.
                    If Cfg2Addr = 8200 Or Cfg2Addr = 32776 _
                    Then
                        CfgL(1) = TestMemData(2 * k + 0)
                        CfgH(1) = TestMemData(2 * k + 1)
                    End If
                    If Cal1Addr = 8200 Then                                   ' 100408
                        Osccal1L = TestMemData(2 * k + 0)
                        Osccal1H = TestMemData(2 * k + 1)
                        Osccal1 = Osccal1H * 256 + Osccal1L
                    End If
                Case 9
                    ' Offset 9 is Osccal2 when Cal2Addr is 8201 (2009h), or Osccal1 when Cal1Addr
                    ' is 32777 (8009h).
                    If Cal2Addr = 8201 Then
                        Osccal2L = TestMemData(2 * k + 0)
                        Osccal2H = TestMemData(2 * k + 1)
                        Osccal2 = Osccal2H * 256 + Osccal2L
                    End If
                    If Cal1Addr = 32777 Then
                        Osccal1L = TestMemData(2 * k + 0)
                        Osccal1H = TestMemData(2 * k + 1)
                        Osccal1 = Osccal1H * 256 + Osccal1L
                    End If                                   ' 100408
                Case 10
                    ' Offset 10 holds Osccal2 when Cal2Addr is 8202 (200Ah) or 32778 (800Ah).
                    If Cal2Addr = 8202 Or Cal2Addr = 32778 Then  ' Using Calibration 2 ?
                        Osccal2L = TestMemData(2 * k + 0)
                        Osccal2H = TestMemData(2 * k + 1)
                        Osccal2 = Osccal2H * 256 + Osccal2L
                    End If
            End Select
        Next

        '******  Ending program Mode  ******
        エンド()

        txt = "コンフィギュレーション メモリを読み取りました。" : UpdateInfo(_Azure)
        Return True
    End Function

    '------------------------------------------------------------
    '   Reading OSCCAL value
    '------------------------------------------------------------
    Function ReadOsccalValue14() As Boolean
        '****** Entering Program Mode *******
        If スタート() = False Then Exit Function

        ' Addresses above 8192 lie in configuration space. Load Configuration puts the PC at 8192
        ' and only the rest is stepped, e.g. 8200 needs 8 increments; lower addresses are stepped
        ' from 0 in program memory.
        If Cal1Addr > 8192 Then
            If CommandLoadConfig(-1) = False Then
                txt = "Load Configuration error." : UpdateInfo(_Yellow)
                Exit Function
            End If

            If CommandIncrementN(Cal1Addr - 8192) = False Then Exit Function
            CommandReadProg()
            Osccal1L = Lsb
            Osccal1H = Msb And &H3FS
        Else
            If CommandIncrementN(Cal1Addr) = False Then Exit Function
            CommandReadProg()
            Osccal1L = Lsb
            Osccal1H = Msb And &H3FS
        End If

        '****** Ending Program Mode *******
        エンド()
        ' Kept as the 14-bit value in bufOsccal1, the source RestoreOSCCAL14 writes back.
        bufOsccal1 = ((Osccal1H * 256) + Osccal1L) And &H3FFFS
        If Cal1Addr = CodeSize Then
            ' When the value sits at the last program word, its high byte must read 34h. For
            ' example 3480h passes, while an erased 3FFFh returns False and leaves Osccal1
            ' unchanged.
            If Mid(Dec2Hex(bufOsccal1, 4), 1, 2) <> "34" Then
                txt = "Reading OSCCAL error(missing instruction '34h'.)" : UpdateInfo(_Yellow)
                Exit Function
            End If
        End If
        Osccal1 = bufOsccal1

        txt = "OSCCAL Value = " & Dec2Hex(bufOsccal1, 4) & "h." : UpdateInfo(_Azure)
        Return True

    End Function

    '------------------------------------------------------------
    '   Read EEPROM data (PIC14 series)
    '------------------------------------------------------------
    Function ReadEeprom14() As Boolean
        Dim Data As String
        Dim n, j As Integer
        Dim Lsbyte, Mask As Byte

        ' 100418 12F683でエラーがあるようなので
        If ProgType = &H8S Then
            ms(500) ' Wait 0.5 second
        End If

        '****** Entering Program Mode *******
        If スタート() = False Then Exit Function
        txt = "データEEPROMを読み取り中……" : UpdateInfo(_Azure)

        ' ProgType values other than &H4 and &H10 read nothing and leave EEDataInDev as it was,
        ' yet the function still returns True.
        Select Case ProgType

            Case &H4S
                ProgBarSet(0, DataSize, 0, 2)
                ' DataSize is the last EEPROM address, so DataSize + 1 bytes are read.
                For n = 0 To DataSize
                    Send_ICSP_Command(ReadData)
                    Input_ICSP_DATA(データビット)
                    Bin2Hex()
                    EEDataInDev(n) = Lsb
                    EEDataInDev(n + 1) = Msb
                    Send_ICSP_Command(Increment)
                    ProgBarStart(n)
                Next
                ProgBarStop()

            Case &H10S
                If _Data_Hi > 0 Then Mask = _Data_Hi Else Mask = _Data_Lo
                FT_Reset()
                Input_ICSP_DATA_BB(ReadData, DataSize + 1)
                ProgBarSet(0, DataSize, 0, 2)
                Get_USB_Device_Queue_Status()
                ' (DataSize + 1) × 56 bytes are requested, using 56 per byte as for program words.
                Read_Data_Bytes((DataSize + 1) * 56)
                For n = 0 To DataSize + 1
                    データビット = ""
                    For j = 16 To 42 Step 2
                        Lsbyte = FT_In_Buffer(n * 56 + j)
                        If (Lsbyte And Mask) = _Data_Hi Then Data = "1" Else Data = "0"
                        データビット = Data & データビット
                    Next
                    Bin2Hex()
                    ' And binds looser than + and *, so this is ((Msb × 256) + Lsb) And FFh, which
                    ' is just Lsb; e.g. Msb 12h and Lsb 34h store 34h.
                    EEDataInDev(n) = (Msb * 256) + Lsb And &HFFS
                    ProgBarStart(n)
                Next
                ProgBarStop()
                FT_Status = FT_ResetDevice(FT_Handle)
        End Select

        '******* Ending Programming 処理の末期に行う *******
        エンド()

        txt = "データEEPROMを読み取りました。" : UpdateInfo(_Azure)

        Return True

    End Function

    '------------------------------------------------------------------------------
    '   Restore original Oscillator calibration value that is writen at Code Size Address (PIC14 series)
    '------------------------------------------------------------------------------
    Function RestoreOSCCAL14() As Boolean

        ' Writes the oscillator calibration word back after an erase. Program-memory addresses (1
        ' to 8191) always write: either the saved bufOsccal1, or tempOsccal1 when ChangeCalValue
        ' is set. Configuration addresses 8200 and 8201 (Cal1Addr) and 8202 (Cal2Addr) are written
        ' only when ChangeCalValue is set. With no matching address the function returns False.
        If Cal1Addr > 0 And Cal1Addr < 8192 Then

            If スタート() = False Then Exit Function
            ' Steps the PC from 0 to Cal1Addr without writing the words in between.
            If CommandIncrementN(Cal1Addr) = False Then Exit Function
            If ChangeCalValue = False Then
                ' The value passes through four-digit hex text to become the Short that
                ' ProgCycle14 takes, e.g. 3480 becomes &H3480.
                If ProgCycle14(CShort("&H" & Dec2Hex(bufOsccal1, 4)), "P", True) <> True Then
                    txt = "周波数校正値の復元に失敗しました！" : UpdateInfo(_OrangeRed)
                    エンド()
                    ChangeCalValue = False
                    Exit Function
                End If
                txt = "消去前の周波数校正値を復元しました。" : UpdateInfo(_Azure)
            ElseIf ChangeCalValue = True Then
                ' Only 0 counts as unset here and is replaced by 3480h. WriteFlashMemory_1, by
                ' contrast, replaces any value whose high byte isn't 34h.
                If tempOsccal1 = 0 Then
                    txt = "校正値が指定されていませんでしたので、3480h（中間値）に設定しました。" : UpdateInfo(_Yellow)
                    tempOsccal1 = &H3480S
                End If
                bufOsccal1 = tempOsccal1
                If ProgCycle14(CShort("&H" & Dec2Hex(bufOsccal1, 4)), "P", True) <> True Then
                    txt = "周波数校正値の復元に失敗しました！" : UpdateInfo(_OrangeRed)
                    MsgBox(txt, vbExclamation)
                    エンド()
                    ChangeCalValue = False
                    Exit Function
                End If
            End If
            エンド()
            ChangeCalValue = False
            Return True
        End If

        If Cal1Addr = 8200 Then                          ' 100408
            If スタート() = False Then Exit Function
            '****** Read Configuration Memory and Device ID *******
            If CommandLoadConfig(-1) = False Then
                txt = "Load Configuration error." : UpdateInfo(_Yellow)
                Exit Function
            End If
            ' Load Configuration puts the PC at 8192, so 8 increments reach 8200 (2008h).
            If CommandIncrementN(8) = False Then Exit Function
            If ChangeCalValue = True Then
                bufOsccal1 = tempOsccal1
                If ProgCycle14(CShort("&H" & Dec2Hex(bufOsccal1, 4)), "C", True) <> True Then
                    エンド()
                    txt = "2008h番地の校正値の書き込みに失敗しました！" : UpdateInfo(_OrangeRed)
                    MsgBox(txt, vbExclamation)
                    ChangeCalValue = False
                    Exit Function
                End If
            End If
            エンド()
            ChangeCalValue = False
            txt = "2008h番地に校正値を書き込みました。" : UpdateInfo(_Azure)
            Return True
        End If                                           ' 100408

        If Cal1Addr = 8201 Then                          ' 100408
            If スタート() = False Then Exit Function
            '****** Read Configuration Memory and Device ID *******
            If CommandLoadConfig(-1) = False Then
                txt = "Load Configuration error." : UpdateInfo(_Yellow)
                Exit Function
            End If
            ' Nine increments from 8192 reach 8201 (2009h).
            If CommandIncrementN(9) = False Then Exit Function
            If ChangeCalValue = True Then
                bufOsccal1 = tempOsccal1
                If ProgCycle14(CShort("&H" & Dec2Hex(bufOsccal1, 4)), "C", True) <> True Then
                    エンド()
                    txt = "2009h番地の校正値の書き込みに失敗しました！" : UpdateInfo(_OrangeRed)
                    MsgBox(txt, vbExclamation)
                    ChangeCalValue = False
                    Exit Function
                End If
            End If
            エンド()
            ChangeCalValue = False
            txt = "2009h番地に校正値を書き込みました。" : UpdateInfo(_Azure)
            Return True
        End If
        ' This case is keyed on Cal2Addr and writes tempOsccal2. It is reached only when Cal1Addr
        ' matched none of the cases above, since each of those returns.
        If Cal2Addr = 8202 Then
            If スタート() = False Then Exit Function
            '****** Read Configuration Memory and Device ID *******
            If CommandLoadConfig(-1) = False Then
                txt = "Load Configuration error." : UpdateInfo(_Yellow)
                Exit Function
            End If
            ' Ten increments from 8192 reach 8202 (200Ah).
            If CommandIncrementN(10) = False Then Exit Function

            If ChangeCalValue = True Then
                bufOsccal2 = tempOsccal2
                If ProgCycle14(CShort("&H" & Dec2Hex(bufOsccal2, 4)), "C", True) <> True Then
                    エンド()
                    txt = "200Ah番地の校正値の書き込みに失敗しました！" : UpdateInfo(_OrangeRed)
                    MsgBox(txt, vbExclamation)
                    ChangeCalValue = False
                    Exit Function
                End If
            End If
            エンド()
            ChangeCalValue = False
            txt = "200Ah番地に校正値を書き込みました。" : UpdateInfo(_Azure)
            Return True
        End If

    End Function

    '------------------------------------------------------------
    '   ソフトウェアスタックに接続されたプログラムメモリに書き込む
    ' (PIC16F5XX & PIC16F6XX)
    '------------------------------------------------------------
    Function SelectLatchCountAndWriteFlash() As Boolean

        '------------------------------------------------------------------
        '   Check Command Latch number to select Writing procedure
        '------------------------------------------------------------------
        Select Case Latch
            ' Latch is the number of words programmed per cycle. 16 or more goes to the general
            ' routine, and 8, 4, 2 and 1 have their own; any other count, such as 3, 5 to 7, 9 to
            ' 15 or 0, aborts.
            Case Is >= 16
                WriteFlashWords()
            Case 8
                WriteFlashMemory_8(True)
            Case 4
                WriteFlashMemory_4(True)
            Case 2
                WriteFlashMemory_2()
            Case 1
                WriteFlashMemory_1()
            Case Else
                txt = "プログラム書き込みを中止しました（No Latch count）。" : UpdateInfo(_OrangeRed)
                Return (False)
        End Select

        ' True only means a routine was chosen and ran. The write Subs report failure through txt,
        ' not through a return value.
        Return True

    End Function
    '------------------------------------------------------------
    ' ソフトウェアスタックに接続されていないプログラムメモリに書き込む
    ' (PIC16F8x & PIC16F636/639, PIC18Fsxx)
    '
    ' Write one instruction at a time
    '------------------------------------------------------------
    Sub WriteFlashMemory_1()
        ' Writes one word per programming cycle, up to the last non-blank word. It then puts the
        ' OSCCAL word at CodeSize when Cal1Addr is in program memory. In the ICSPDAT path 3FFFh
        ' words aren't programmed, but the PC still steps past them so addresses stay aligned with
        ' the buffer.
        txt = "プログラムメモリに書き込み中……" : UpdateInfo(_Azure)

        Dim i, ByteCounter As Integer
        Dim PCounter As Integer
        Dim FullHexData As String
        Dim j, HighWordLimit As Integer
        Dim HexRead As Short
        Dim buf As String

        '********* check code(.hex) buffer to write *********
        '               (4 hex letters are 1 code set)
        '  e.g.  code buffer = (1000h, 2266h, 1888h, 3FFFh)  then
        '        search first three 14 bits data and  
        '        set CodeSize to 2 
        '*****************************************************
        HighWordLimit = CodeSize                    ' maximum address to write
        Try
            ' i walks down two bytes at a time from the last word, so i / 2 is the word address.
            ' Bytes are joined low byte first, which means a blank word reads "FF3F", not "3FFF".
            For i = HighWordLimit * 2 To 0 Step -2
                buf = ""
                For j = i To i + 1
                    buf = buf & Dec2Hex(Code(j), 2)
                Next

                If buf <> "FF3F" Then HighWordLimit = i / 2 : Exit For

                ' -1 is the empty-buffer marker tested right after the scan; 0 means only word 0.
                If i <= 1 Then HighWordLimit = -1
            Next
        Catch ex As Exception
            MsgBox("エラー：WriteFlashMemory_1() " & Dec2Hex(HighWordLimit, 4))
        End Try

        If HighWordLimit = -1 Then                         ' Code buffer is empty ?
            txt = "Buffer is filled with FFh. Nothing was done to program memory." : UpdateInfo(_Yellow)
            Exit Sub
        End If

        '------------------------------------------------------------------------------------
        '           1st method (by bit bang, Write Words
        '------------------------------------------------------------------------------------
        If ProgType = &H4S Or ProgType = &H8S Then                     ' ユニバーサルプロガー

            If スタート() = False Then Exit Sub           ' Entering Programming mode

            ByteCounter = 0                                 ' Intialization of Code counter
            ProgBarSet(0, HighWordLimit, 0, 3)
            For i = 0 To HighWordLimit
                '********* progress counter **********
                If i Mod 64 = 0 Then
                    txt = "プログラムメモリに書き込み中…… " & vbCrLf _
                          & i + 1 & " / " & HighWordLimit + 1 & " ワード"
                    UpdateInfo(_Azure)
                End If
                ProgBarStart(i)

                '****************** Verify pages with data if FFh then skip writing ******
                FullHexData = ""
                HexRead = 0
                PCounter = 0
                ' Builds the word as hex text with the high byte in front: bytes 66h then 22h give
                ' "2266". If Dec2Hex returns an empty string for a byte, the word becomes 3FFF
                ' instead.
                Do
                    If Dec2Hex(Code(ByteCounter), 1) = "" Then
                        FullHexData = "3FFF"
                    ElseIf Dec2Hex(Code(ByteCounter), 2) <> "" Then
                        FullHexData = Dec2Hex(Code(ByteCounter), 2) & FullHexData
                        ByteCounter = ByteCounter + 1
                    End If
                    PCounter = PCounter + 1
                Loop While (PCounter <= 1)

                ' Mid keeps the first four characters before the text is parsed as a hexadecimal
                ' Short.
                FullHexData = "&H" & Mid(FullHexData, 1, 4)
                HexRead = CShort(FullHexData)
                If (HexRead And &H3FFFS) <> &H3FFFS Then ' if Data = 3FFF do not program
                    If ProgCycle14(HexRead, "P", True) <> True Then

                        エンド()
                        txt = Dec2Hex(i, 4) & "h番地で書き込みエラーがありました。" : UpdateInfo(_OrangeRed)   ' Writing error
                        txt = "プログラム書き込みに失敗しました！"   ' Writing error
                        MsgBox(txt, vbExclamation)

                        ProgBarStop()
                        ' RestoreOSCCAL14 opens its own programming session, which is why
                        ' programming mode is closed first.
                        RestoreOSCCAL14()    ' 消去した廣周波数校正値を復元する
                        Exit Sub
                    End If
                End If
                If i < HighWordLimit Then                     ' 100408
                    If CommandIncrement() = False Then                 ' increment PC
                        txt = "Incrementing PC error." : UpdateInfo(_Yellow)
                        ProgBarStop()
                        Exit Sub
                    End If
                End If
            Next

            ProgBarStop()

            ' If Cal1Addr < CodeSize (PIC12F5xx, PIC12F675, etc.) is set during reading, 
            ' put OSCCAL value on appointed address.
            ' Change Calibration value as speciend by command option 
            If Cal1Addr > 0 And Cal1Addr < 8192 Then

                ' Empty words to Code size address
                ' メモリの内容は変更せずにPC（プログラムカウンタの値を指定
                If HighWordLimit <> CodeSize Then
                    ' Moves the PC on by CodeSize − HighWordLimit without writing; e.g. CodeSize
                    ' 1023 and HighWordLimit 2 give 1021 increments.
                    If CommandIncrementN(CodeSize - HighWordLimit) = False Then Exit Sub
                End If

                txt = "周波数校正値を処理しています。" : UpdateInfo(_Azure)
                ' 周波数校正値を復元するとき・消すとき
                If ChangeCalValue = False Then
                    bufOsccal1 = Osccal1    ' ファイルの開始時に読み取りしたOSCCAL値を復元する
                    ProgCycle14(CShort("&H" & Dec2Hex(bufOsccal1, 4)), "P", True)
                    txt = "デフォルトの周波数校正値を復元しました。" : UpdateInfo(_Azure)

                    ' 周波数校正値を変更するとき
                ElseIf ChangeCalValue = True Then
                    ' Any value whose high byte isn't 34h, including an unset 0, is replaced by
                    ' 3480h before it is written.
                    If Mid(Dec2Hex(tempOsccal1, 4), 1, 2) <> "34" Then
                        txt = "校正値が指定されていませんでしたので、中間値（3480h）に設定しました。" : UpdateInfo(_Yellow)
                        tempOsccal1 = &H3480S
                    End If
                    bufOsccal1 = tempOsccal1
                    ProgCycle14(CShort("&H" & Dec2Hex(bufOsccal1, 4)), "P", True)
                    txt = "オプションの指定にしたがって周波数校正値を変更しました。" : UpdateInfo(_Azure)

                End If
            End If

            エンド()

        End If

        '------------------------------------------------------------------------------------
        '           2nd method (by FT245R bit bang, Write Words
        '------------------------------------------------------------------------------------
        If ProgType = &H10S Or ProgType = &H20S Then                ' FT245R Synchronous BB method

            If スタート() = False Then Exit Sub

            ByteCounter = 0                                 ' Intialization of Code counter
            ProgBarSet(0, HighWordLimit, 0, 3)
            For i = 0 To HighWordLimit
                ' The FT245R is reset every 511 words, at 0, 511, 1022, and so on.
                If i Mod 511 = 0 Then FT_Reset()
                '********* progress counter **********
                If i Mod 64 = 0 Then
                    txt = "プログラムメモリに書き込み中…… " & vbCrLf _
                          & i + 1 & " / " & HighWordLimit + 1 & " ワード"
                    UpdateInfo(_Azure)
                End If
                ProgBarStart(i)

                '****************** Verify pages with data if FFh then skip writing ******
                FullHexData = ""
                HexRead = 0
                PCounter = 0
                Do
                    If Dec2Hex(Code(ByteCounter), 1) = "" Then
                        FullHexData = "3FFF"
                    ElseIf Dec2Hex(Code(ByteCounter), 2) <> "" Then
                        FullHexData = Dec2Hex(Code(ByteCounter), 2) & FullHexData
                        ByteCounter = ByteCounter + 1
                    End If
                    PCounter = PCounter + 1
                Loop While (PCounter <= 1)

                FullHexData = "&H" & Mid(FullHexData, 1, 4)
                HexRead = CShort(FullHexData)

                ' This path sends 3FFFh words as well; the blank skip exists only in the ICSPDAT
                ' path. Every word but the last passes True as the last argument (increment the
                ' PC), so the PC stays on HighWordLimit; the last word and the OSCCAL writes pass
                ' False.
                If i < HighWordLimit Then
                    ProgCycleBB_1(HexRead, "P", True, True)   ' Write code memory
                Else
                    ProgCycleBB_1(HexRead, "P", True, False)  ' Write code memory
                End If

            Next
            ProgBarStop()

            ' If Cal1Addr < CodeSize (PIC12F5xx, PIC12F675, etc.) is set during reading, 
            ' put OSCCAL value on appointed address.
            ' Change Calibration value as speciend by command option 
            If Cal1Addr > 0 And Cal1Addr < 8192 Then

                ' Empty words to Code size address
                ' メモリの内容は変更せずにPC（プログラムカウンタの値を指定
                If HighWordLimit <> CodeSize Then
                    If CommandIncrementN(CodeSize - HighWordLimit) = False Then Exit Sub
                End If

                txt = "周波数校正値を処理しています。" : UpdateInfo(_Azure)
                ' 周波数校正値を復元するとき・消すとき
                If ChangeCalValue = False Then
                    bufOsccal1 = Osccal1    ' ファイルの開始時に読み取りしたOSCCAL値を復元する
                    ProgCycleBB_1(CShort("&H" & Dec2Hex(bufOsccal1, 4)), "P", True, False)
                    txt = "デフォルトの周波数校正値を復元しました。" : UpdateInfo(_Azure)

                    ' 周波数校正値を変更するとき
                ElseIf ChangeCalValue = True Then
                    If Mid(Dec2Hex(tempOsccal1, 4), 1, 2) <> "34" Then
                        txt = "校正値が指定されていませんでしたので、中間値（3480h）に設定しました。" : UpdateInfo(_Yellow)
                        tempOsccal1 = &H3480S
                    End If
                    bufOsccal1 = tempOsccal1
                    ProgCycleBB_1(CShort("&H" & Dec2Hex(bufOsccal1, 4)), "P", True, False)
                    txt = "オプションの指定にしたがって周波数校正値を変更しました。" : UpdateInfo(_Azure)

                End If
            End If
            エンド()
        End If

        txt = "プログラムメモリに書き込みました。" : UpdateInfo(_Azure)
    End Sub

    '------------------------------------------------------------
    ' ソフトウェアスタックに接続されていないプログラムメモリに書き込む
    ' (PIC16F8x & PIC16F636/639, PIC18Fsxx)
    '
    ' Write 2 words by one load-begin command
    '------------------------------------------------------------
    Sub WriteFlashMemory_2()
        ' Writes program memory two words per programming cycle. Code is read from byte 0 in step
        ' with the PC, and blank pairs are skipped with two increments. CodeSize is put back to
        ' its entry value on both the normal and the error exits.
        txt = "プログラムメモリに書き込み中……" : UpdateInfo(_Azure)

        Dim PulseCount, i, j, CodeCounter As Integer
        Dim k, HighWordLimit As Integer
        Dim DL As Integer
        Dim HexRead As Short

        HighWordLimit = CodeSize            ' Highest address of 2-word boundary
        k = CodeSize + 1
        If Cal1Addr > 0 And Cal1Addr < 8192 Then
            ' With the calibration word in program memory, the buffer word at CodeSize is forced
            ' to 3FFFh; with CodeSize 1023 that is byte 2046 = FFh and byte 2047 = 3Fh.
            Code((2 * k) - 1) = &H3FS
            Code((2 * k) - 2) = &HFFS
        End If

        '------------------------------------------------------------------------------------
        '           1st method (by bit bang, Write 2-Words
        '------------------------------------------------------------------------------------
        If ProgType = &H4S Or ProgType = &H8S Then

            '****************** PIC16F8x 09 March 2005 *******************************
            '******  Program one instruction at a time + 2 Load commands *****
            Try
                If スタート() = False Then Exit Sub ' Entering Programming mode

                ProgBarSet(0, CodeSize, 0, 3)
                For i = 0 To CodeSize Step 2
                    '********* progress counter **********
                    If i Mod 64 = 0 Then
                        txt = "プログラムメモリに書き込み中…… " & vbCrLf _
                              & i + 1 & " / " & CodeSize + 1 & " ワード"
                        UpdateInfo(_Azure)
                    End If
                    ProgBarStart(i)

                    '****************** Verify pages with data if FFh then skip writing ******
                    ' Skip the code of 3FFFh
                    DL = 0
                    ' Sums the four bytes of the pair starting at word i. Two blank words give 2 ×
                    ' (FFh + 3Fh) = 2 × 318 = 636.
                    For j = 0 To 3
                        DL = DL + Code(2 * i + j)
                    Next

                    ' If Data = 3FFFh(3FFFh,3FFFh) then skip writing
                    If DL = 636 Then
                        ' The PC is still stepped past a skipped pair, so it stays at word i and
                        ' matches byte offset CodeCounter = 2 × i.
                        CommandIncrementN(2)
                        CodeCounter = CodeCounter + 4
                    Else

                        ' check whether the Hexcode is normal
                        HexRead = Code(CodeCounter + 1) * 256 + Code(CodeCounter)
                        CodeCounter = CodeCounter + 2
                        '****************** End of Data check ***********************
                        CommandLoadProg(HexRead)         ' write data into write buffer

                        If CommandIncrement() = False Then                 ' increment PC
                            txt = "Incrementing PC error." : UpdateInfo(_Yellow)
                            ProgBarStop()
                            Exit Sub
                        End If

                        HexRead = Code(CodeCounter + 1) * 256 + Code(CodeCounter)
                        CodeCounter = CodeCounter + 2
                        CommandLoadProg(HexRead)
                        ' Both words are in the latch; one programming cycle writes them, and the
                        ' increment after it moves the PC to the next pair.
                        ProgCycle14(&H0S, "P", False)     ' Write code memory

                        If CommandIncrement() = False Then
                            txt = "Incrementing PC error." : UpdateInfo(_Yellow)
                            ProgBarStop()
                            Exit Sub
                        End If
                    End If
                Next
                ProgBarStop()

                エンド()
                CodeSize = HighWordLimit                 ' Backup original code size

            Catch
                エンド()
                ProgBarStop()
                CodeSize = HighWordLimit                 ' Backup original code size
                txt = "プログラムメモリ書き込みでエラーがありました！" : UpdateInfo(_OrangeRed)
                MsgBox(txt, vbCritical)
                Exit Sub
            End Try
        End If                                           ' ProgramType = &H4S Or ProgramType = &H8S

        '------------------------------------------------------------------------------------
        '           2nd method (by FT245R synchronous Bit bang, Write 2-Words
        '------------------------------------------------------------------------------------
        If ProgType = &H10S Or ProgType = &H20S Then

            '****************** PIC16F8x 23 December, 2008 *******************************
            '******  Program 2 instruction at a time  + Load 2; Begin programming commands *****
            If スタート() = False Then Exit Sub

            Try
                CodeCounter = 0
                ProgBarSet(0, CodeSize, 0, 3)
                For i = 0 To CodeSize Step 2
                    ' The FT245R is reset every 512 words. i moves in steps of 2, so this fires at
                    ' 0, 512, 1024, and so on.
                    If i Mod 512 = 0 Then FT_Reset()
                    '********* progress counter **********
                    If i Mod 64 = 0 Then
                        txt = "プログラムメモリに書き込み中…… " & vbCrLf _
                              & i + 1 & " / " & CodeSize + 1 & " ワード"
                        UpdateInfo(_Azure)
                    End If
                    ProgBarStart(i)

                    PulseCount = 0
                    HexRead = 0

                    '****************** Verify pages with data if FFh then skip writing ******
                    ' Skip the code of 3FFFh
                    DL = 0
                    For j = 0 To 3
                        DL = DL + Code(2 * i + j)
                    Next

                    ' If Data = 3FFFh(3FFFh,3FFFh) then skip writing
                    If DL = 636 Then
                        ' Each pair is built as one pulse buffer, and PulseCount is the running
                        ' length returned by each SendDataBB call. A blank pair still sends two
                        ' 6-bit 06h increments to keep the PC in step with the buffer.
                        PulseCount = SendDataBB(Increment, 6, PulseCount)            '0x06 or 0x00
                        PulseCount = SendDataBB(Increment, 6, PulseCount)
                        CodeCounter = CodeCounter + 4
                    Else


                        For j = 0 To 1
                            ' check whether the Hex code is normal
                            HexRead = Code(CodeCounter + 1) * 256 + Code(CodeCounter)
                            CodeCounter = CodeCounter + 2

                            '****************** End of Data check ***********************
                            PulseCount = SendDataBB(LoadProg, 6, PulseCount)          'load data
                            PulseCount = SendDataBB(HexRead, 14, PulseCount)    'send 14 bits

                            ' Second word will be 0x06
                            If j = 0 Then
                                ' The PC steps between the two loads but not after the second, so
                                ' both words are latched before programming starts.
                                PulseCount = SendDataBB(Increment, 6, PulseCount)          'increment pc
                            End If
                        Next                                               '050217


                        ' The Tprog wait is encoded as pulses inside the same buffer, not as a
                        ' delay on the host side.
                        PulseCount = SendDataBB(BeginProgOnly, 6, PulseCount)          'turn-on program pin
                        PulseCount = WaitUsBB(Tprog, PulseCount)           ' Delay
                        PulseCount = SendDataBB(EndProgCmd, 6, PulseCount)   'turn off program pin
                        PulseCount = SendDataBB(Increment, 6, PulseCount)          'increment pc
                    End If

                    ' The buffer is sent and the same number of bytes read back before the next
                    ' pair, so one pair's pulses never span two writes.
                    Write_Data_Bytes(PulseCount)
                    Read_Data_Bytes(PulseCount)
                Next
                エンド()
                ProgBarStop()
                CodeSize = HighWordLimit                 ' Backup original code size
            Catch
                エンド()
                ProgBarStop()
                CodeSize = HighWordLimit                 ' Backup original code size
                txt = "プログラムメモリ書き込みでエラーがありました！" : UpdateInfo(_OrangeRed)
                MsgBox(txt, vbCritical)
                Exit Sub
            End Try
        End If                                           ' ProgramType = &H10S Then Or ProgramType = &H20S

        ProgBarStop()
        txt = "プログラムメモリに書き込みました。" : UpdateInfo(_Azure)
    End Sub

    '  00  << PIC16F8x          手順　by 4 instructions of Command, and program method >>
    ' 05h  1.Load 4 datas to device
    ' 06h  2.increment address                    → device will have been increased its 1+2+1+2+1=7
    ' 02h            3.program in 3+3+3+3=12
    ' 05h            4.Load 4 datas to device
    ' 06h            5.increment address → device will be increased its 1+1=2 => 7+12+2=21
    ' 02h            6.program in 12 → 12+21=33
    ' 05h            7.Load 4 datas to device
    ' 06h            8.increment address → device will be increased its 1+1=2 => 33+2=35
    ' 02h            9.program in 12 → 12+35=47
    ' 05h            10.Load 4 datas to device
    ' 06h            11.increment address → device will be increased its 1+1=2 => 47+2=49
    ' 02h            12.program in 12 → 12+49=61   61+27=88
    '                   three insert      9+27=36
    '                    total bits=124<128  So, can connect device directly
    '------------------------------------------------------------
    ' ソフトウェアスタックに接続されていないプログラムメモリに書き込む
    ' (PIC16F8x & PIC16F636/639, PIC18Fsxx)
    '
    ' Write 4 words by one load-begin command
    '------------------------------------------------------------
    Sub WriteFlashMemory_4(ByVal Internal As Boolean)
        ' Same scheme as WriteFlashMemory_2, with four words per programming cycle; CodeSize is
        ' restored from HighWordLimit on both exits.
        txt = "プログラムメモリに書き込み中……" : UpdateInfo(_Azure)

        Dim PulseCount, i, j, ByteCounter As Integer
        Dim k, HighWordLimit As Integer
        Dim DL As Integer
        Dim HexRead As Short

        HighWordLimit = CodeSize            ' Highest address of 4-word boundary
        k = CodeSize + 1
        If Cal1Addr = CodeSize Then
            Code((2 * k) - 1) = &H3FS
            Code((2 * k) - 2) = &HFFS
        End If

        '------------------------------------------------------------------------------------
        '           1st method (by bit bang, Write Words
        '------------------------------------------------------------------------------------
        If ProgType = &H4S Or ProgType = &H8S Then

            '****************** PIC16F8x 15 March 2005 *******************************
            '******  Program one instruction at a time + 4 Load commands *****
            If スタート() = False Then Exit Sub ' Entering Programming mode
            ms(20)                                  ' Wait 20 millisecond

            Try
                ByteCounter = 0
                ProgBarSet(0, CodeSize, 0, 3)
                For i = 0 To CodeSize Step 4
                    '********* progress counter **********
                    If i Mod 64 = 0 Then
                        txt = "プログラムメモリに書き込み中…… " & vbCrLf _
                              & i + 1 & " / " & CodeSize + 1 & " ワード"
                        UpdateInfo(_Azure)
                    End If
                    ProgBarStart(i)

                    '****************** Verify pages with data if FFh then skip writing ******
                    ' Skip the code of 3FFFh
                    DL = 0
                    ' Eight bytes are four words; a blank block sums to 4 × 318 = 1272 = 4F8h.
                    For j = 0 To 7
                        DL = DL + Code(2 * i + j)
                    Next

                    ' If Data = 3FFFh(3FFFh,3FFFh) then skip writing
                    If DL = &H4F8S Then
                        CommandIncrementN(4)
                        ByteCounter = ByteCounter + 8
                    Else

                        ' check whether the Hexcode is normal
                        HexRead = Code(ByteCounter + 1) * 256 + Code(ByteCounter)
                        ByteCounter = ByteCounter + 2
                        '****************** End of Data check ***********************

                        CommandLoadProg(HexRead)         ' load data to write buffer
                        ' One load followed by three increment-and-load rounds leaves four words
                        ' latched with the PC on the fourth. One programming cycle writes them,
                        ' and the next increment moves to the following block.
                        For j = 0 To 2                           ' 3 increments
                            If CommandIncrement() = False Then
                                txt = "Incrementing PC error." : UpdateInfo(_Yellow)
                                ProgBarStop()
                                Exit Sub
                            End If
                            HexRead = Code(ByteCounter + 1) * 256 + Code(ByteCounter)
                            ByteCounter = ByteCounter + 2
                            CommandLoadProg(HexRead)
                        Next
                        ProgCycle14(&H0S, "P", False)     ' Write code memory

                        If CommandIncrement() = False Then
                            txt = "Incrementing PC error." : UpdateInfo(_Yellow)
                            ProgBarStop()
                            Exit Sub
                        End If

                    End If
                Next
                エンド()
                ProgBarStop()
                CodeSize = HighWordLimit                 ' Backup original code size

            Catch
                エンド()
                ProgBarStop()
                CodeSize = HighWordLimit                 ' Backup original code size
                txt = "プログラムメモリ書き込みでエラーがありました！" : UpdateInfo(_OrangeRed)
                MsgBox(txt, vbCritical)
                Exit Sub
            End Try
        End If

        '------------------------------------------------------------------------------------
        '           2nd method (by bit bang, Write Words
        '------------------------------------------------------------------------------------
        If ProgType = &H10S Or ProgType = &H20S Then


            '****************** PIC16F8x 23 December, 2008 *******************************
            '******  Program one instruction at a time + Load 4; Begin programming commands *****
            If スタート() = False Then Exit Sub

            Try
                ByteCounter = 0
                ProgBarSet(0, CodeSize, 0, 3)
                For i = 0 To CodeSize Step 4
                    If i Mod 512 = 0 Then FT_Reset()
                    '********* progress counter **********
                    If i Mod 64 = 0 Then
                        txt = "プログラムメモリに書き込み中…… " & vbCrLf _
                              & i + 1 & " / " & CodeSize + 1 & " ワード"
                        UpdateInfo(_Azure)
                    End If
                    ProgBarStart(i)

                    HexRead = 0
                    PulseCount = 0
                    '****************** Verify pages with data if FFh then skip writing ******
                    DL = 0
                    For j = 0 To 7
                        DL = DL + Code(2 * i + j)
                    Next

                    ' If Data = 3FFFh(3FFFh,3FFFh,3FFFh,3FFFh) then skip writing
                    If DL = &H4F8S Then
                        PulseCount = SendDataBB(Increment, 6, PulseCount)            ' command 0x06 or 0x00
                        PulseCount = SendDataBB(Increment, 6, PulseCount)            ' command 0x06
                        PulseCount = SendDataBB(Increment, 6, PulseCount)            ' increment pc
                        PulseCount = SendDataBB(Increment, 6, PulseCount)            ' increment pc
                        ByteCounter = ByteCounter + 8
                    Else

                        For j = 0 To 3                           ' 4 load datas for PIC16F87x
                            HexRead = Code(ByteCounter + 1) * 256 + Code(ByteCounter)
                            ByteCounter = ByteCounter + 2
                            '****************** End of Data check ***********************

                            PulseCount = SendDataBB(LoadProg, 6, PulseCount)          'load data
                            PulseCount = SendDataBB(HexRead, 14, PulseCount)   'send 14 bits
                            ' Except 4th load data increment pc
                            If j < 3 Then
                                PulseCount = SendDataBB(Increment, 6, PulseCount)          'increment pc
                            End If
                        Next

                        PulseCount = SendDataBB(BeginProgOnly, 6, PulseCount)          'turn-on program pin
                        PulseCount = WaitUsBB(Tprog, PulseCount)         ' Delay
                        PulseCount = SendDataBB(EndProgCmd, 6, PulseCount)   'turn off program pin
                        PulseCount = SendDataBB(Increment, 6, PulseCount)          'increment pc
                    End If
                    Write_Data_Bytes(PulseCount)
                    Read_Data_Bytes(PulseCount)
                Next
                エンド()
                ProgBarStop()
                CodeSize = HighWordLimit                 ' Backup original code size

            Catch
                エンド()
                ProgBarStop()
                CodeSize = HighWordLimit                 ' Backup original code size
                txt = "プログラムメモリ書き込みでエラーがありました！" : UpdateInfo(_OrangeRed)
                MsgBox(txt, vbCritical)
                Exit Sub
            End Try
        End If
        txt = "プログラムメモリに書き込みました。" : UpdateInfo(_Azure)

    End Sub

    '------------------------------------------------------------
    ' ソフトウェアスタックに接続されていないプログラムメモリに書き込む
    ' (PIC16F7x7, PIC16F7X & PIC16F63, PIC18Fsxx)
    ' 
    ' Write 8 words by one load-begin command (for PIC16F7XX)
    '------------------------------------------------------------
    Sub WriteFlashMemory_8(ByVal Internal As Boolean)
        ' Eight words per programming cycle. Unlike the 2- and 4-word routines, this one neither
        ' saves nor restores CodeSize.
        txt = "プログラムメモリに書き込み中……" : UpdateInfo(_Azure)

        Dim PulseCount, i, j, ByteCounter As Integer
        Dim DL As Integer
        Dim HexRead As Short

        '------------------------------------------------------------------------------------
        '           1st method (by bit bang, Write Words
        '------------------------------------------------------------------------------------
        If ProgType = &H4S Or ProgType = &H8S Then

            '****************** PIC16F87x 9 March, 2005 *******************************
            '******  Program one instruction at a time + 8 Load commands *****
            ByteCounter = 0
            If スタート() = False Then Exit Sub ' Entering Programming mode
            Try
                ProgBarSet(0, CodeSize, 0, 3)
                For i = 0 To CodeSize Step 8
                    '********* progress counter **********
                    If i Mod 64 = 0 Then
                        txt = "プログラムメモリに書き込み中…… " & vbCrLf _
                              & i + 1 & " / " & CodeSize + 1 & " ワード"
                        UpdateInfo(_Azure)
                    End If
                    ProgBarStart(i)

                    '****************** Verify pages with data if FFh then skip writing ******
                    ' Skip the code of 3FFFh
                    DL = 0
                    ' Sixteen bytes are eight words; a blank block sums to 8 × 318 = 2544 = 9F0h.
                    For j = 0 To 15
                        DL = DL + Code(2 * i + j)
                    Next

                    ' If Data = 3FFFh(3FFFh,3FFFh) then skip writing
                    If DL = &H9F0S Then
                        CommandIncrementN(8)
                        ByteCounter = ByteCounter + 16
                    Else

                        ' check whether the Hexcode is normal
                        HexRead = Code(ByteCounter + 1) * 256 + Code(ByteCounter)
                        ByteCounter = ByteCounter + 2
                        '****************** End of Data check ***********************

                        CommandLoadProg(HexRead)         ' load data to write buffer
                        ' After the first load, seven increment-and-load rounds fill the
                        ' eight-word latch, leaving the PC on the last word.
                        For j = 0 To 6                           ' 7 increments
                            If CommandIncrement() = False Then
                                txt = "Incrementing PC error." : UpdateInfo(_Yellow)
                                ProgBarStop()
                                Exit Sub
                            End If
                            HexRead = Code(ByteCounter + 1) * 256 + Code(ByteCounter)
                            ByteCounter = ByteCounter + 2
                            CommandLoadProg(HexRead)
                        Next
                        ProgCycle14(&H0S, "P", False)     ' Write code memory

                        If CommandIncrement() = False Then
                            txt = "Incrementing PC error." : UpdateInfo(_Yellow)
                            ProgBarStop()
                            Exit Sub
                        End If
                    End If
                Next
                エンド()
                ProgBarStop()
            Catch
                エンド()
                ProgBarStop()
                txt = "プログラムメモリ書き込みでエラーがありました！" : UpdateInfo(_OrangeRed)
                MsgBox(txt, vbCritical)
                Exit Sub
            End Try
        End If                                           ' ProgramType = &H4S Or ProgramType = &H8S Then

        '------------------------------------------------------------------------------------
        '           2nd method (by bit bang, Write 8-Words
        '------------------------------------------------------------------------------------
        If ProgType = &H10S Or ProgType = &H20S Then

            '****************** PIC16F87x_88 19 September, 2009 *******************************
            '******  Program 8 instruction at a time + Load 8; Begin programming commands *****
            ByteCounter = 0
            If スタート() = False Then Exit Sub

            Try
                ProgBarSet(0, CodeSize, 0, 3)
                For i = 0 To CodeSize Step 8
                    If i Mod 512 = 0 Then FT_Reset()
                    '********* progress counter **********
                    If i Mod 64 = 0 Then
                        txt = "プログラムメモリに書き込み中…… " & vbCrLf _
                              & i + 1 & " / " & CodeSize + 1 & " ワード"
                        UpdateInfo(_Azure)
                    End If
                    ProgBarStart(i)

                    PulseCount = 0
                    HexRead = 0
                    '****************** Verify pages with data if FFh then skip writing ******
                    DL = 0
                    For j = 0 To 15
                        DL = DL + Code(2 * i + j)
                    Next

                    ' If Data = 3FFFh(3FFFh,3FFFh,3FFFh,3FFFh) then skip writing
                    If DL = &H9F0S Then
                        PulseCount = SendDataBB(Increment, 6, PulseCount)            '00 or 06
                        PulseCount = SendDataBB(Increment, 6, PulseCount)            '06
                        PulseCount = SendDataBB(Increment, 6, PulseCount)            '06
                        PulseCount = SendDataBB(Increment, 6, PulseCount)            '06
                        PulseCount = SendDataBB(Increment, 6, PulseCount)            '06
                        PulseCount = SendDataBB(Increment, 6, PulseCount)            '06
                        PulseCount = SendDataBB(Increment, 6, PulseCount)            '06
                        PulseCount = SendDataBB(Increment, 6, PulseCount)            '06
                        ByteCounter = ByteCounter + 16
                    Else

                        ' Lsb and Msb are module-level and are also filled by every read, so this
                        ' loop overwrites whatever a previous read left there.
                        For j = 0 To 7                           ' 8 load datas for PIC16F87x
                            HexRead = 0
                            ' check whether the Hexcode is normal
                            Lsb = Code(ByteCounter)
                            Msb = Code(ByteCounter + 1)
                            HexRead = Msb * 256 + Lsb
                            ByteCounter = ByteCounter + 2
                            '****************** End of Data check ***********************
                            PulseCount = SendDataBB(LoadProg, 6, PulseCount)         'load data
                            PulseCount = SendDataBB(HexRead, 14, PulseCount)   'send 14 bits
                            ' Except 8th load data increment pc
                            If j < 7 Then
                                PulseCount = SendDataBB(Increment, 6, PulseCount)       'increment pc
                            End If

                        Next

                        PulseCount = SendDataBB(BeginProgOnly, 6, PulseCount)          'turn-on program pin
                        PulseCount = WaitUsBB(Tprog, PulseCount)         ' Delay
                        PulseCount = SendDataBB(EndProgCmd, 6, PulseCount)   'turn off program pin
                        PulseCount = SendDataBB(Increment, 6, PulseCount)          'increment pc
                    End If
                    Write_Data_Bytes(PulseCount)
                    Read_Data_Bytes(PulseCount)
                Next

                エンド()
                ProgBarStop()

            Catch
                エンド()
                ProgBarStop()
                txt = "プログラムメモリ書き込みでエラーがありました！" : UpdateInfo(_OrangeRed)
                MsgBox(txt, vbCritical)
                Exit Sub
            End Try
        End If                                           ' ProgramType = &H10S 
        txt = "プログラムメモリに書き込みました。" : UpdateInfo(_Azure)

    End Sub

    '------------------------------------------------------------
    ' ソフトウェアスタックに接続されているプログラムメモリに書き込む
    ' (PIC16F5XX, PIC16F61X, PIC16F74X & PIC18Fsxxxx)
    '
    ' Write Latch count of word at a time
    ' First version: Stand-alone programmer
    ' Second version: Bulk(FT245R synchronous BF method) programmer
    '------------------------------------------------------------
    Sub WriteFlashWords()
        ' General form for any Latch, writing Latch words per programming cycle. The loop steps by
        ' Latch words and the last block reads Latch words from i, so Code must hold 2 × Latch
        ' bytes from there even when CodeSize + 1 isn't a multiple of Latch.
        txt = "プログラムメモリに書き込み中……" : UpdateInfo(_Azure)

        Dim PulseCount, i, j, ByteCounter As Integer
        Dim DL As Integer
        Dim HexRead As Short

        '------------------------------------------------------------------------------------
        '           1st method (by bit bang, Write Latch counts of Words
        '------------------------------------------------------------------------------------
        If ProgType = &H4S Or ProgType = &H8S Then

            '****************** PIC16F5XX & 7 July, 2010 *******************************

            '******  Program one instruction at a time + Latch Load commands *****
            ByteCounter = 0
            If スタート() = False Then Exit Sub ' Entering Programming mode
            Try

                ProgBarSet(0, CodeSize, 0, 3)
                For i = 0 To CodeSize Step Latch
                    '********* progress counter **********
                    If i Mod 64 = 0 Then
                        txt = "プログラムメモリに書き込み中…… " & vbCrLf _
                              & i + 1 & " / " & CodeSize + 1 & " ワード"
                        UpdateInfo(_Azure)
                    End If
                    ProgBarStart(i)

                    '****************** Verify pages with data if FFh then skip writing ******
                    ' Skip the code of 3FFFh
                    DL = 0
                    ' Latch × 2 bytes are summed; with Latch 16 that is 32 bytes, and a blank
                    ' block totals 318 × 16 = 5088.
                    For j = 0 To Latch * 2 - 1
                        ' 3FFFh = 318 (FFh + 3Fh)
                        DL = DL + Code((2 * i) + j)
                    Next

                    ' If Data = 3FFFh(3FFFh, .. ,3FFFh) then skip writing
                    If DL = (318 * Latch) Then
                        ' A skipped block still moves the PC by Latch, so it stays at word i.
                        CommandIncrementN(Latch)
                        ByteCounter = ByteCounter + (Latch * 2)
                    Else

                        ' Load datahigh and Datalow
                        For j = 0 To Latch - 1

                            ' check whether the Hexcode is normal
                            HexRead = Code(ByteCounter + 1) * 256 + Code(ByteCounter)

                            ByteCounter = ByteCounter + 2
                            '********end of Data check *********

                            ' write initial 10 bits at Code Memory
                            CommandLoadProg(HexRead)

                            ' Prepare writing in the next Flash Address
                            ' increment PC but don't send the last increment PC for writing loop
                            If j < (Latch - 1) Then
                                If CommandIncrement() = False Then
                                    txt = "Incrementing PC error." : UpdateInfo(_Yellow)
                                    ProgBarStop()
                                    Exit Sub
                                End If
                            End If
                        Next

                        ' For PIC16F5XXX, 18Fsxx, 16F616/636, 16F61X & 16F72X
                        ' Writing program memory
                        ProgCycle14(&H0S, "P", False)     ' Write code memory

                        ' This increment after programming moves the PC from the block's last word
                        ' to the first word of the next block.
                        If CommandIncrement() = False Then
                            txt = "Incrementing PC error." : UpdateInfo(_Yellow)
                            ProgBarStop()
                            Exit Sub
                        End If
                    End If
                Next

                エンド()
                ProgBarStop()

            Catch       ' 2010/7/7
                エンド()
                ProgBarStop()
                txt = "プログラムメモリ書き込みでエラーがありました！" : UpdateInfo(_OrangeRed)
                MsgBox(txt, vbCritical)
                Exit Sub
            End Try
        End If                                           ' ProgramType = &H04 Or ProgramType = &H08 
        '------------------------------------------------------------------------------------
        '           2nd method (by Bulk FT245R synchronous bit bang, Write Latch counts of Words
        '------------------------------------------------------------------------------------
        If ProgType = &H10S Or ProgType = &H20S Then         ' Bulk FT245R synchronous bit bang 

            '****************** PIC16F5XXX & 84A & 12F6XX ~30 March, 2014 *******************************
            '******  Program one instruction + (Latch -1) Load commands + Begin Programming command *****
            ByteCounter = 0
            If スタート() = False Then Exit Sub
            Try
                ProgBarSet(0, CodeSize, 0, 3)
                For i = 0 To CodeSize Step Latch

                    If i Mod 512 = 0 Then FT_Reset()
                    '********* progress counter **********
                    If i Mod 64 = 0 Then
                        txt = "プログラムメモリに書き込み中…… " & vbCrLf _
                              & i + 1 & " / " & CodeSize + 1 & " ワード"
                        UpdateInfo(_Azure)
                    End If
                    ProgBarStart(i)

                    HexRead = 0
                    PulseCount = 0
                    '****************** Verify pages with data if FFh then skip writing ******
                    DL = 0
                    For j = 0 To (Latch * 2) - 1
                        ' 3FFFh = 318 (FFh + 3Fh)
                        DL = DL + Code((2 * i) + j)
                    Next

                    ' If Data = 3FFFh(3FFFh, 3FFFh) then skip writing
                    If DL = (318 * Latch) Then
                        For j = 0 To Latch - 1
                            PulseCount = SendDataBB(Increment, 6, PulseCount)            ' send 6 6
                        Next
                        ByteCounter = ByteCounter + (Latch * 2)
                    Else

                        ' Load datahigh and Datalow
                        For j = 0 To Latch - 1
                            HexRead = 0
                            ' check whether the Hexcode is normal
                            Lsb = Code(ByteCounter)
                            Msb = Code(ByteCounter + 1)
                            HexRead = Msb * 256 + Lsb

                            ByteCounter = ByteCounter + 2
                            '********end of Data check *********

                            PulseCount = SendDataBB(LoadProg, 6, PulseCount)          'load data
                            PulseCount = SendDataBB(HexRead, 14, PulseCount)   'send 14 bits
                            If j < (Latch - 1) Then
                                PulseCount = SendDataBB(Increment, 6, PulseCount)           ' Increment PC
                            End If
                        Next                                               '050217

                        PulseCount = SendDataBB(BeginProgOnly, 6, PulseCount)          'turn-on program pin
                        PulseCount = WaitUsBB(Tprog, PulseCount)         ' Delay
                        PulseCount = SendDataBB(EndProgCmd, 6, PulseCount)    ' End Programming 
                        PulseCount = SendDataBB(Increment, 6, PulseCount)           ' increment pc
                    End If
                    Write_Data_Bytes(PulseCount)
                    Read_Data_Bytes(PulseCount)

                Next

                エンド()
                ProgBarStop()

            Catch
                エンド()
                ProgBarStop()
                txt = "プログラムメモリ書き込みでエラーがありました！" : UpdateInfo(_OrangeRed)
                MsgBox(txt, vbCritical)
                Exit Sub
            End Try
        End If                                           ' ProgramType = &H10S or &H20S Then
        txt = "プログラムメモリに書き込みました。" : UpdateInfo(_Azure)
    End Sub

    '------------------------------------------------------------
    ' データEEPROMに書き込む（PIC14 series）
    '------------------------------------------------------------
    Function WriteEeprom14() As Boolean
        ' Writes DataSize + 1 bytes of EEData, skipping FFh. Only ProgType &H4 and &H10 write
        ' anything; other values still close programming mode and return True.
        txt = "データEEPROMに書き込み中……" : UpdateInfo(_Azure)

        Dim n As Integer
        Dim EDL As Short

        '****** Entering Programming Mode *******
        If スタート() = False Then Exit Function

        Select Case ProgType

            Case &H4S

                ProgBarSet(0, DataSize, 0, 4)
                For n = 0 To DataSize
                    txt = "データEEPROMに書き込み中…… " & vbCrLf _
                        & n + 1 & " / " & DataSize + 1 & " バイト"
                    UpdateInfo(_Azure)
                    ProgBarStart(n)

                    ' Only the low byte of each EEData entry is used. FFh is the erased state and
                    ' isn't written, but the address is still stepped afterwards.
                    EDL = (EEData(n) And &HFFS)
                    ' データがFFhの場合は書き込まない

                    If EDL <> &HFFS Then
                        If ProgCycleData14(EDL, True) = False Then
                            エンド()
                            ProgBarStop()
                            txt = Dec2Hex(n, 3) & "h番地でデータEEPROMの書き込みに失敗しました！" : UpdateInfo(_OrangeRed)
                            Exit Function
                        End If
                    End If

                    If CommandIncrement() = False Then
                        txt = "Incrementing PC error." : UpdateInfo(_Yellow)
                        ProgBarStop()
                        Exit Function
                    End If
                Next

                ProgBarStop()

            Case &H10S

                ProgBarSet(0, DataSize, 0, 4)
                For n = 0 To DataSize
                    txt = "データEEPROMに書き込み中…… " & vbCrLf _
                        & n + 1 & " / " & DataSize + 1 & " バイト"
                    UpdateInfo(_Azure)
                    ProgBarStart(n)

                    ' The FT245R is reset every 511 bytes, at 0, 511, 1022, and so on.
                    If n Mod 511 = 0 Then
                        FT_Status = FT_ResetDevice(FT_Handle)
                    End If
                    EDL = (EEData(n) And &HFFS)

                    If EDL <> &HFFS Then 'FFhは書き込まない
                        ProgCycleBB_1(EDL, "D", True, True)
                    Else
                        ' For a skipped FFh, CommandIncrementBB is sent in place of the write.
                        CommandIncrementBB()
                    End If

                Next
                ProgBarStop()
        End Select

        エンド()

        txt = "データEEPROMに書き込みました。"
        UpdateInfo(_Azure)
        Return True
    End Function

    '------------------------------------------------------------
    '   Write User ID memory  (PIC14 series)
    '------------------------------------------------------------
    Function WriteUserID14() As Boolean
        ' Writes UserID1 to UserID4, each ORed with UserIDUpper, into the four words starting
        ' where Load Configuration puts the PC.
        txt = "ユーザーIDロケーションに書き込み中……" : UpdateInfo(_Azure)

        '****** Entering Programming Mode *******
        If スタート() = False Then Exit Function

        Select Case DevName
            Case "PIC16F87", "PIC16F88", "PIC16F818", "PIC16F819"
                '****** PIC16F87 is a little strange Programing Type *******
                ' Entering ConfigurationMemory mode
                If CommandLoadConfig(-1) = False Then
                    txt = "Load Configuration error." : UpdateInfo(_Yellow)
                    Exit Function
                End If

                ' For these four devices, an extra 08h / TprogC / 17h cycle runs right after Load
                ' Configuration, before any ID is loaded.
                Send_ICSP_Command(BeginProg)    ' Begin the Programming cycle
                us(TprogC)               ' Wait Tprog 2 for programing
                Send_ICSP_Command(EndProg_17)    ' 17h - End the Programing cycle
            Case Else
                '****** Read Configuration Memory and Device ID *******
                If CommandLoadConfig(-1) = False Then
                    txt = "Load Configuration error." : UpdateInfo(_Yellow)
                    Exit Function
                End If
        End Select

        ' writing sequence by command latch count
        '****** Writing User ID Locations *****
        Select Case DevName
            ' These devices latch all four IDs and program them in one 18h cycle, with no
            ' increment after the fourth load. Per the note below, writing them one at a time as
            ' for the 16F84A fails.
            Case "PIC16F87", "PIC16F88", "PIC16F818", "PIC16F819", "PIC16F873A", _
            "PIC16F874A", "PIC16F876A", "PIC16F877A"

                '  16F87（製造された順序で）16F627A, 16F628A, 16F873A, 16F876A & 16F877Aは、
                '  この手順で書く。16F84Aのように別の方法で書こうとするとエラーになってしまう。
                ' " PIC16F88 & PIC16F818 & PIC16F819 (July 13, 2009)

                ' Note that there is no increment here. It takes also 10us to write memory
                ' compare to the 16F84

                CommandLoadProg(UserID1 Or UserIDUpper)
                If CommandIncrement() = False Then
                    txt = "Incrementing PC error." : UpdateInfo(_Yellow)
                    Exit Function
                End If
                CommandLoadProg(UserID2 Or UserIDUpper)
                If CommandIncrement() = False Then
                    txt = "Incrementing PC error." : UpdateInfo(_Yellow)
                    Exit Function
                End If
                CommandLoadProg(UserID3 Or UserIDUpper)
                If CommandIncrement() = False Then
                    txt = "Incrementing PC error." : UpdateInfo(_Yellow)
                    Exit Function
                End If
                CommandLoadProg(UserID4 Or UserIDUpper)

                Send_ICSP_Command(BeginProgOnly)    ' 18h - Begin the Programming Cycle
                us(TprogC)               ' Wait Tprog 2 for programing
                Send_ICSP_Command(EndProg_17)    ' 17h - End the Programing Cycle

            Case Else
                ' Write User ID1 at the first user address of Configuration memory
                ProgCycle14(UserID1 Or UserIDUpper, "U", True)
                ' Other devices program each ID in its own cycle, with the PC stepped between
                ' them.
                If CommandIncrement() = False Then
                    txt = "Incrementing PC error." : UpdateInfo(_Yellow)
                    Exit Function
                End If
                ProgCycle14(UserID2 Or UserIDUpper, "U", True)

                If CommandIncrement() = False Then
                    txt = "Incrementing PC error." : UpdateInfo(_Yellow)
                    Exit Function
                End If
                ProgCycle14(UserID3 Or UserIDUpper, "U", True)

                If CommandIncrement() = False Then
                    txt = "Incrementing PC error." : UpdateInfo(_Yellow)
                    Exit Function
                End If
                ProgCycle14(UserID4 Or UserIDUpper, "U", True)
        End Select

        '****** Writing End *******
        エンド()
        txt = "ユーザーIDを書き込みました。" : UpdateInfo(_Azure)
        Return (True)
    End Function

    '------------------------------------------------------------
    '   Write config word  (PIC14 series)
    '------------------------------------------------------------
    Function WriteConfigurationMemory14() As Boolean
        Dim i As Integer
        txt = "コンフィグワードを書き込み中……" : UpdateInfo(_Azure)

        '****** Entering program Mode *******
        If スタート() = False Then Exit Function

        '****** Read Configuration Memory and Device ID *******
        If CommandLoadConfig(-1) = False Then
            txt = "Load Configuration error." : UpdateInfo(_Yellow)
            Exit Function
        End If
        ' Steps through offsets 0 to 8 from the configuration start. Config1 is programmed at
        ' offset 7, and Config2 at offset 8 only when Cfg2Addr is above 0. Offsets 0 to 6,
        ' including the user IDs and the device ID, are passed without writing.
        For i = 0 To 8
            ' CShort throws when the value doesn't fit a Short, so Config1 and Config2 must be at
            ' most 7FFFh.
            If i = 7 Then ProgCycle14(CShort(Config1), "C", True) ' Write Config. word 1
            If Cfg2Addr > 0 Then
                If i = 8 Then ProgCycle14(CShort(Config2), "C", True) ' Write Config. word 2
            End If
            If CommandIncrement() = False Then
                txt = "Incrementing PC error." : UpdateInfo(_Yellow)
                Exit Function
            End If
        Next

        '****** End Programming *******
        エンド()
        txt = "コンフィグワードを書き込みました。" : UpdateInfo(_Azure)
        Return (True)
    End Function
    '------------------------------------------------------------
    '   Verification FlashMemory  (PIC14 series)
    '------------------------------------------------------------
    Function VerifyFlashMemory14() As Boolean
        ' Reads the device again and compares it word by word with Code, counting every mismatch.
        ' The read also refreshes Osccal1, the configuration registers and bufConfig1/bufConfig2.
        Dim counter As Integer
        Dim DLsb As Integer
        Dim fault As Integer, HighWordLimit As Integer
        Dim Temp As Short

        fault = 0
        txt = "プログラムメモリの照合中……" : UpdateInfo(_Azure)
        If ReadDevice14() = False Then Exit Function

        ' When the calibration word is the last program word, it is left out of the compare,
        ' because the write routines put the OSCCAL value there rather than buffer data.
        HighWordLimit = CodeSize
        If Cal1Addr = CodeSize And Cal1Addr < 8192 Then _
            HighWordLimit = CodeSize - 1

        ProgBarSet(0, HighWordLimit, 0, 5)
        For counter = 0 To HighWordLimit
            ' The progress bar runs backward, from HighWordLimit down to 0.
            ProgBarStart(HighWordLimit - counter)
            ' Both sides are built as high byte × 256 + low byte from the two bytes stored per
            ' word.
            Temp = CShort(Code(2 * counter + 1) * 256 + Code(2 * counter))
            DLsb = CodeInDev((2 * counter) + 1) * 256 + CodeInDev(2 * counter)

            If Temp <> DLsb Then
                fault = fault + 1
            End If
        Next
        ProgBarStop()

        If fault > 0 Then
            txt = "プログラムメモリの照合に失敗しました！" & vbCrLf & fault & "ヶ所でデータが一致しません。"
            UpdateInfo(_OrangeRed) : Return False
        End If

        txt = "プログラムメモリを照合しました。" : UpdateInfo(_Azure)
        Return True
    End Function

    '------------------------------------------------------------
    '   Verify EEPROM data.  (PIC14 series)
    '------------------------------------------------------------
    Function VerifyEeprom14() As Boolean
        ' Compares only the low byte at each address. All mismatches are counted, but only the
        ' first ten are listed, and the eleventh adds a note that listing stopped.
        Dim n As Integer, EEDin As Integer, fault As Integer
        fault = 0
        txt = "データEEPROMの照合中……"
        UpdateInfo(_Azure)
        If ReadEeprom14() = False Then Exit Function

        ProgBarSet(0, DataSize, 0, 5)
        For n = 0 To DataSize
            ProgBarStart(DataSize - n)
            EEDin = EEDataInDev(n)

            If (EEDin And &HFFS) <> (EEData(n) And &HFFS) Then
                fault = fault + 1
                If fault <= 10 Then
                    txt = Dec2Hex(n, 4) & "h番地のデータに不一致があります。正：" & Dec2Hex(EEData(n), 2) & "h、誤：" & Dec2Hex(EEDin, 2) & "h"
                    UpdateInfo(_Yellow)
                End If
                If fault = 11 Then txt = "誤りが多いので記録を中止しました。" : UpdateInfo(_Yellow)
            End If
            ' The form is repainted every byte so the messages appear while the loop runs.
            Main.Update()
        Next
        ProgBarStop()

        If fault > 0 Then
            txt = "データEEPROMの照合に失敗しました！" & vbCrLf & fault & "ヶ所でデータが一致しません。"
            UpdateInfo(_OrangeRed)

            Return False
        End If

        txt = "データEEPROMを照合しました。" : UpdateInfo(_Azure)

        Return True
    End Function

    '------------------------------------------------------------
    '   Verify Hex file with User ID location. (PIC14 series)
    '------------------------------------------------------------
    Function VerifyUserID14() As Boolean
        Dim m As Integer
        txt = "ユーザーIDロケーションの照合中……" : UpdateInfo(_Azure)
        If ReadConfigurationMemory14(False) = False Then Exit Function ' ここでのValueは読み取った値ではなく.hexファイルの値

        ' PIC16F87x系は14ビットである
        If UserIDmask = &HFS Then m = 1 Else m = 2
        ' m is the digit count given to Dec2Hex for the messages: 1 when UserIDmask is Fh,
        ' otherwise 2. Only the bits in UserIDmask are compared.
        If (UserID1 And UserIDmask) <> ((UserID(1) * 256 + UserID(0)) And UserIDmask) Then
            txt = "ユーザーID1が一致しません。正：" & Dec2Hex(UserID1 And UserIDmask, m) & _
                "h、誤：" & Dec2Hex((UserIDmask And (UserID(1) * 256 + UserID(0))), m) & "h"
            UpdateInfo(_Yellow)
            Return False
        End If
        If (UserID2 And UserIDmask) <> ((UserID(3) * 256 + UserID(2)) And UserIDmask) Then
            txt = "ユーザーID2が一致しません。正：" & Dec2Hex(UserID2 And UserIDmask, m) & _
                "h、誤：" & Dec2Hex((UserIDmask And (UserID(3) * 256 + UserID(2))), m) & "h"
            UpdateInfo(_Yellow)
            Return False
        End If
        If (UserID3 And UserIDmask) <> ((UserID(5) * 256 + UserID(4)) And UserIDmask) Then
            txt = "ユーザーID3が一致しません。正：" & Dec2Hex(UserID3 And UserIDmask, m) & _
                "h、誤：" & Dec2Hex((UserIDmask And (UserID(5) * 256 + UserID(4))), m) & "h"
            UpdateInfo(_Yellow)
            Return False
        End If
        If (UserID4 And UserIDmask) <> ((UserID(7) * 256 + UserID(6)) And UserIDmask) Then
            txt = "ユーザーID4が一致しません。正：" & Dec2Hex(UserID4 And UserIDmask, m) & _
                "h、誤：" & Dec2Hex((UserIDmask And (UserID(7) * 256 + UserID(6))), m) & "h"
            UpdateInfo(_Yellow)
            Return False
        End If
        txt = "ユーザーIDロケーションを照合しました。" : UpdateInfo(_Azure)
        Return (True)
    End Function
    '------------------------------------------------------------
    '   Verify configuration word with the config word in the .hex file.  (PIC14 series)
    '------------------------------------------------------------
    Function VerifyConfigurationMemory14() As Boolean
        txt = "コンフィグワードの照合中……" : UpdateInfo(_Azure)
        If ReadConfigurationMemory14(False) = False Then Exit Function ' ここでのValueは読み取った値ではなく.hexファイルの値

        ' Only bits set in CFG1 are compared on both sides, so other bits may differ; the message
        ' still prints the full words.
        If (CFG1 And Config1) <> (CFG1 And ((CfgH(0) * 256) + CfgL(0))) Then
            txt = Dec2Hex(Cfg1Addr, 4) & "h番地で照合のエラーがありました。" & _
                "正：" & Dec2Hex(Config1, 4) & "h、誤：" & Dec2Hex((CfgH(0) * 256) + CfgL(0), 4) & " h(コンフィグワード)"
            UpdateInfo(_Yellow) : Return False
        End If
        If Cfg2Addr > 0 Then
            ' Config word 2 is checked only when Cfg2Addr is above 0, masked by CFG2.
            If (CFG2 And Config2) <> (CFG2 And ((CfgH(1) * 256) + CfgL(1))) Then
                txt = Dec2Hex(Cfg2Addr, 4) & "h番地で照合のエラーがありました。" & _
                     "正：" & Dec2Hex(Config2, 4) & "h、誤：" & Dec2Hex((CfgH(1) * 256) + CfgL(1), 4) & " h(コンフィグワード２)"
                UpdateInfo(_Yellow) : Return False
            End If
        End If

        txt = "コンフィグワードを照合しました。" : UpdateInfo(_Azure)
        Return (True)
    End Function
    '------------------------------------------------------------
    '   Verify entire device and .hex file. (or Blank check)
    ' 空白かどうかを調べる
    ' Flash memory, EEPROM, Configuration & ID
    '------------------------------------------------------------
    Function BlankCheck14() As Boolean
        ' Reads the whole device and stops at the first non-blank item, checking configuration
        ' words, user IDs, program memory and then data EEPROM. It returns True only when
        ' everything is blank.
        Dim i As Integer, Temp As Integer

        '************ check for Code Protection ************
        txt = DevName & " が空白かどうかを調べています。" : UpdateInfo(_Azure)
        If ReadDevice14() = False Then Exit Function

        ' Uses the bufConfig1 backup taken by ReadDevice14. Protected program memory can't be
        ' checked, so the function stops here with False.
        If (bufConfig1 And CP) <> CP Then
            txt = "プログラムメモリは読み取れないように保護(コードプロテクト)されています！" : UpdateInfo(_Yellow)
            txt = "ブランクチェックすることができません！" : MsgBox(txt, vbExclamation)
            Exit Function
        End If

        '********************* Configuration memory blank check **********************
        If ((CfgH(0) * 256 + CfgL(0)) And CFG1) <> CFG1 Then
            ' A configuration word counts as blank when every bit in CFG1 reads 1.
            txt = "コンフィグワードは空白ではありません（" & Dec2Hex((CfgH(0) * 256 + CfgL(0)), 4) & "hに設定されています）。" : UpdateInfo(_Yellow)
            Exit Function
        End If
        If Cfg2Addr > 0 Then
            If ((CfgH(1) * 256 + CfgL(1)) And CFG2) <> CFG2 Then
                txt = "コンフィグワード２はブランク時の状態ではありません（" & Dec2Hex((CfgH(1) * 256 + CfgL(1)), 4) & "hに設定されています）。" : UpdateInfo(_Yellow)
                Exit Function
            End If
        End If
        '****************************** End configuration memory blank check ********************

        '********************* Userid memory blank check ********************** 
        For i = 0 To 3
            ' A user ID is blank when all bits in UserIDmask are 1. The message numbers the IDs
            ' from 0.
            If ((UserID(2 * i + 1) * 256 + UserID(2 * i)) And UserIDmask) <> UserIDmask Then
                txt = "ユーザーID" & i & "はブランクではありません。" : UpdateInfo(_Yellow) : Exit Function
            End If
        Next

        ' ****************************** End Userid memory blank check ******************************

        '********************* program memory blank check **********************
        ' if user used " Calibration value in code size address" then exclude it
        ' IF osccaladdress equals codesize address"
        If Cal1Addr > 0 And Cal1Addr < 8192 Then CodeSize = CodeSize - 1
        ' CodeSize is one lower from here while the calibration word is excluded. Every exit after
        ' this point has to add the 1 back; the mismatch exit and the normal path both do.
        ProgBarSet(0, CodeSize, 0, 6)
        For i = 0 To CodeSize
            ProgBarStart(i)
            Temp = CodeInDev(2 * i + 1) * 256 + CodeInDev(2 * i)
            If Temp <> &H3FFFS Then
                txt = Dec2Hex(i, 4) & "h番地はブランクではありません（" & Dec2Hex(Temp, 4) & "hが書き込まれています）。"
                UpdateInfo(_Yellow)
                If Cal1Addr > 0 And Cal1Addr < 8192 Then CodeSize = CodeSize + 1
                ProgBarStop()
                Exit Function
            End If
        Next

        ProgBarStop()
        If Cal1Addr > 0 And Cal1Addr < 8192 Then CodeSize = CodeSize + 1

        '********************* EEPROM data blank check **********************
        If (CPD > 0) And ((CfgH(0) * 256 + CfgL(0)) And CPD) <> CPD Then
            txt = "データEEPROMは読み取れないように保護(コードプロテクト)されています！" : UpdateInfo(_Yellow)
            txt = "ブランクチェックすることができません！" : MsgBox(txt, vbExclamation)
            Exit Function
        End If

        ' Devices with DataSize 0 skip the EEPROM check.
        If DataSize > 0 Then
            If ReadEeprom14() = False Then Exit Function
            ProgBarSet(0, DataSize, 0, 6)
            For i = 0 To DataSize
                ProgBarStart(i)
                Temp = EEDataInDev(i)
                ' An erased EEPROM byte reads FFh.
                If Temp <> &HFFS Then
                    txt = "データEEPROMは空白ではありません！" & vbCrLf & Dec2Hex(i, 4) & "h 番地に " & Dec2Hex(Temp, 2) & "h のデータが書き込まれています）。"
                    UpdateInfo(_Yellow)
                    ProgBarStop()
                    Exit Function
                End If
            Next
            ProgBarStop()
        End If

        txt = DevName & " は未使用または消去された状態です。" : UpdateInfo(_LimeGreen)
        Return True
    End Function

End Module
