''' <summary>
''' Reads an Intel HEX file into the shared device image and writes that image back out as Intel
''' HEX. ImportHexFile parses each record into byte addresses and sorts bytes into the code image,
''' user ID bytes, config low and high bytes and EEPROM data. It then rebuilds the config words and
''' user IDs and copies the code image into Code. SaveHexFile emits records from the same shared
''' state in a fixed order: code, EEPROM, config, user IDs and the end record. Both routines open
''' file number 1 and close it on every return path, and both depend on the device parameters
''' (CodeSize, Cfg1Addr, Cfg2Addr, UserIDadr, DataMemAdr, DataSize) already being set.
''' </summary>
Module FileIO
    'HexファイルをPICにロードする
    Public Function ImportHexFile(ByVal sFilename As String) As Boolean
        ' dAddress is a byte address in the file, twice the word address, because each word takes
        ' two bytes with the low byte first.
        Dim dAddress As Long
        Dim bConfigExist As Boolean
        Dim bConfig2Exist As Boolean
        Dim bBuffer As Byte
        Dim i As Integer
        Dim LineCount As Integer = 0
        ' Holds the offset set by the last type 2 or type 4 record and carries over to every
        ' following line.
        Dim dBaseAddress As Integer
        Dim BinNumber As Integer, dAddr As Integer, RecType As Integer
        Dim HexNumData As String
        Dim EOFflug As Boolean = False

        dAddress = 0
        dBaseAddress = 0
        bConfigExist = False

        'Configを初期化
        MainH.Config1 = 0
        ' Only the config words and the eight CfgH/CfgL slots are reset, so a zero word left here
        ' can be told apart from a word read from the file.
        MainH.Config2 = 0
        For i = 0 To 7
            MainH.CfgH(i) = 0
            MainH.CfgL(i) = 0
        Next

        Try
            ''ファイルのデータをフラッシュメモリイメージにロード
            FileOpen(1, sFilename, OpenMode.Input)
            ' Reading stops at the physical end of the file or at the type 01 record, whichever
            ' comes first, so lines after the end record are ignored.
            Do While EOF(1) = False And EOFflug = False
                HexNumData = LineInput(1).ToUpper
                ' On a failed character check the import ends at once, and any bytes already
                ' stored in the shared arrays stay as loaded.
                If Not (CharCheckIntel(HexNumData, LineCount)) Then '文字が不適切ならエラーを返す
                    FileClose(1)
                    Return False
                End If
                ' Lines without a leading colon are skipped but still counted, so the line number
                ' in error messages stays right.
                If Mid(HexNumData, 1, 1) = ":" Then
                    ' Fields are fixed-width, e.g. ":10000000..." gives BinNumber 10h (16), dAddr
                    ' 0000h, RecType 00, with data starting at character 10.
                    BinNumber = Val("&H" + Mid(HexNumData, 2, 2))
                    dAddr = Convert.ToInt32(Mid(HexNumData, 4, 4), 16)
                    RecType = Val("&H" + Mid(HexNumData, 8, 2))
                    '基本的にバイト数の確認
                    If HexNumData.Length = BinNumber * 2 + 11 Then
                        Select Case RecType
                            Case 0 'data rec
                                For i = 0 To BinNumber - 1
                                    ' Example: a type 4 record with 0001 sets base 10000h, so
                                    ' dAddr 400Eh with i = 0 gives byte 1400Eh.
                                    dAddress = dBaseAddress + dAddr + i
                                    bBuffer = Val("&H" + Mid(HexNumData, (10 + 2 * i), 2))
                                    ' CodeSize is the last word index, so the code area ends at
                                    ' byte 2*(CodeSize+1)-1. The area tests below are independent,
                                    ' so one byte can land in more than one array.
                                    If dAddress < 2 * (MainH.CodeSize + 1) Then
                                        'デバイスコードエリア
                                        MainH.CodeInHex(dAddress) = bBuffer
                                    End If
                                    If dAddress >= (MainH.UserIDadr * 2) And dAddress < (MainH.UserIDadr + MainH.UserIDsize) * 2 Then
                                        ' Each user ID byte keeps its own index: UserID(2k) is the
                                        ' low byte and UserID(2k+1) the high byte of ID word k.
                                        MainH.UserID(dAddress - MainH.UserIDadr * 2) = bBuffer
                                    End If
                                    ' Only the low byte of Config1 marks the config as present,
                                    ' and likewise for Config2. This lets a word of zero be told
                                    ' apart from one missing in the file.
                                    If dAddress = 2 * MainH.Cfg1Addr Then
                                        'Config1（Low）
                                        MainH.CfgL(0) = bBuffer
                                        bConfigExist = True
                                    End If
                                    If dAddress = 2 * MainH.Cfg1Addr + 1 Then
                                        'Config1（High）
                                        MainH.CfgH(0) = bBuffer
                                    End If
                                    If dAddress = 2 * MainH.Cfg2Addr Then
                                        'Config2（Low）
                                        MainH.CfgL(1) = bBuffer
                                        bConfig2Exist = True
                                    End If
                                    If dAddress = 2 * MainH.Cfg2Addr + 1 Then
                                        'Config2（High）
                                        MainH.CfgH(1) = bBuffer
                                    End If
                                    ' Only even (low) bytes in the 512-byte window above
                                    ' 2*DataMemAdr are kept, so byte 2*DataMemAdr + 2k becomes
                                    ' EEData(k) and each odd high byte is dropped.
                                    If dAddress >= (MainH.DataMemAdr * 2) And dAddress <= (MainH.DataMemAdr * 2) + 511 And dAddress Mod 2 = 0 Then
                                        If MainH.DataSize > 0 Then
                                            'データメモリー
                                            MainH.EEData((dAddress - (MainH.DataMemAdr * 2)) \ 2) = bBuffer
                                        End If
                                    End If
                                Next
                            Case 1 'eof rec
                                EOFflug = True
                            Case 2 'extend rec
                                ' A segment record is multiplied by 16, e.g. 1000 gives base
                                ' 10000h.
                                dBaseAddress = Convert.ToInt32(Mid(HexNumData, 10, 4), 16) * 16
                            ' Type 3 and any other record type leave the image unchanged.
                            Case 3
                            Case 4 'extend Liner rec
                                ' A linear record is multiplied by 65536, e.g. 0001 gives base
                                ' 10000h.
                                dBaseAddress = Convert.ToInt32(Mid(HexNumData, 10, 4), 16) * 65536
                            Case Else
                        End Select
                    Else
                        'バイト数エラー
                        FileClose(1)
                        ' LineCount is zero-based, so one is added for the message.
                        txt = LineCount + 1 & "行目のバイト数が一致しません！"
                        UpdateInfo(_OrangeRed)
                        MsgBox(txt, vbExclamation)
                        Return False
                    End If
                End If
                LineCount = LineCount + 1
            Loop

            ' Each ID word is high byte * 256 + low byte, masked to 14 bits, e.g. bytes FFh, FFh
            ' give FFFFh, which masks to 3FFFh.
            UserID1_Hex = (UserID(1) * 256 + UserID(0)) And &H3FFF
            UserID2_Hex = (UserID(3) * 256 + UserID(2)) And &H3FFF
            UserID3_Hex = (UserID(5) * 256 + UserID(4)) And &H3FFF
            UserID4_Hex = (UserID(7) * 256 + UserID(6)) And &H3FFF
            UserID1 = UserID1_Hex
            UserID2 = UserID2_Hex
            UserID3 = UserID3_Hex
            UserID4 = UserID4_Hex

            'Config1のチェック
            If (MainH.CfgH(0) * 256 + MainH.CfgL(0)) <> 0 Then
                HexConfig1 = MainH.CfgH(0) * 256 + MainH.CfgL(0)
                MainH.Config1 = HexConfig1
            ElseIf (MainH.CfgH(0) * 256 + MainH.CfgL(0)) = 0 And bConfigExist = False Then
                txt = "Hexファイル中にコンフィグワードがふくまれていません。"
                UpdateInfo(_Yellow)
                MsgBox(txt, vbExclamation)
                txt = "コンフィグワードを3FFFhに設定しました。"
                UpdateInfo(_Yellow)
                HexConfig1 = &H3FFF
                MainH.Config1 = HexConfig1
            End If

            'Config2のチェック
            If (MainH.CfgH(1) * 256 + MainH.CfgL(1)) <> 0 Then
                HexConfig2 = MainH.CfgH(1) * 256 + MainH.CfgL(1)
                MainH.Config2 = HexConfig2
            ElseIf ((MainH.CfgH(1) * 256 + MainH.CfgL(1)) = 0 And MainH.Cfg2Addr <> 0 And bConfig2Exist = False) Then
                HexConfig2 = &H3FFF
                txt = "Hexファイル中にコンフィグワード２がふくまれていません。"
                UpdateInfo(_Yellow)
                MsgBox(txt, vbExclamation)
                txt = "コンフィグワード２を3FFFhに設定しました。"
                UpdateInfo(_Yellow)
                MainH.Config2 = HexConfig2
            End If
        Catch ex As Exception
            FileClose(1)
            txt = HexFileName & " の読み込みエラーです！"
            UpdateInfo(_OrangeRed)
            MsgBox(ex.ToString, vbCritical)
            Return False
        End Try

        'Hexファイルを閉じる
        FileClose(1)

        '２バイトずつに変換する (Intelフォーマットはアドレスが１ずつ増える）
        Code = CodeInHex
        Return True

    End Function
    Function SaveHexFile(ByVal SaveFileName As String) As Boolean
        ' The early exit below returns this False when no device is selected.
        SaveHexFile = False
        If DevName = "" Then
            txt = "マイコンが指定されていません。"
            UpdateInfo(_Yellow)
            Exit Function
        End If
        Dim csaddress, cs As String
        Dim dataline As String
        Dim address As Integer
        Dim LineString As String
        Dim ResultW As Boolean
        Dim recordtype As String
        Dim ByteCount As String
        Dim chksum As Integer
        Dim i As Integer
        Dim CodeNum As Integer

        Try
            FileOpen(1, SaveFileName, OpenMode.Output)

            ' Upper address 0000 first; the checksum is 100h - (02+00+00+04+00+00) = FAh.
            PrintLine(1, ":020000040000FA")
            CodeNum = CodeSize + 1

            'Calワードの処理
            If MainH.Cal1Addr > 0 And MainH.Cal1Addr < 8192 Then
                Code(CodeNum * 2 - 1) = &H3F
                Code(CodeNum * 2 - 2) = &HFF
            End If

            ' Each record covers 16 bytes, or eight words. With CodeSize 3FFh the loop runs 0 to
            ' 7F0h, giving 128 records.
            For address = 0 To (CodeSize) * 2 Step 16
                If address > 65535 Then
                    If address Mod 65536 = 0 Then
                        ' At every 64 KB boundary a new type 4 record is written, e.g. address
                        ' 10000h gives upper 0001 and checksum 256 - (6+1) = F9h.
                        PrintLine(1, ":02000004" + Dec2Hex(Int(address / 65536 And 65535), 4) + Dec2Hex(256 - ((1 + 2 + 2 + 1) + (address / 65536 And 65535)) And 255, 2))
                    End If
                End If
                ByteCount = "10"
                recordtype = "00"
                LineString = ""
                dataline = ""
                cs = "" : chksum = 0
                ' Only the low 16 bits go in the record address; the upper part comes from the
                ' type 4 records.
                csaddress = Dec2Hex(address And 65535, 4)

                LineString = ":" & ByteCount & csaddress & recordtype
                ' The sum covers count, address high and low bytes, and type; the data bytes are
                ' added in the loop and the sum is negated at the checksum step.
                chksum = CType("&H" & ByteCount, Integer) + (Int(address / 256) And 255) + (address And 255) + CType("&H" & recordtype, Integer)
                For i = address To address + 15
                    dataline = dataline + Dec2Hex(Code(i), 2)
                    chksum = chksum + Code(i)
                Next
                ' Records of eight erased words (3FFFh, written FF 3F) are left out, so blank
                ' memory adds no lines.
                If dataline <> "FF3FFF3FFF3FFF3FFF3FFF3FFF3FFF3F" Then
                    cs = Dec2Hex((256 - (chksum And 255)) And 255, 2)
                    LineString = LineString + dataline + cs
                    PrintLine(1, LineString)
                End If
            Next

            Dim SegmentStart As Integer = 0
            ' User IDs above word 32767 lie past 64 KB, so the upper address 1 is set. Then 8000h
            ' words are subtracted from the EEPROM, config and user ID addresses, so all must sit in
            ' that same segment.
            If UserIDadr > 32767 Then
                PrintLine(1, ":020000040001F9")
                SegmentStart = &H8000
            Else
                SegmentStart = 0
            End If

            If DataSize > 0 Then
                ' Eight data bytes per record, each padded with a 00 high byte, make 16 HEX bytes.
                ' Records start at byte address (DataMemAdr - SegmentStart) * 2, where ImportHexFile reads
                ' them (4200h for the PIC16F84A), and advance by two per data byte.
                For address = 0 To DataSize Step 8
                    ByteCount = "10"
                    recordtype = "00"
                    LineString = ""
                    dataline = ""
                    cs = "" : chksum = 0
                    ' Example: DataMemAdr 2100h, SegmentStart 0 and address 8 give 10h + 4200h =
                    ' 4210h.
                    csaddress = Dec2Hex(address * 2 + (DataMemAdr - SegmentStart) * 2, 4)

                    LineString = ":" & ByteCount & csaddress & recordtype
                    chksum = CType("&H" & ByteCount, Integer) + (Int((address * 2 + (DataMemAdr - SegmentStart) * 2) / 256) And 255) + (address * 2 + (DataMemAdr - SegmentStart) * 2 And 255) + CType("&H" & recordtype, Integer)
                    For i = 0 To 7
                        dataline = dataline + Dec2Hex(EEData(address + i), 2) + "00"
                        chksum = chksum + EEData(address + i)
                    Next
                    ' Two's complement of the sum's low byte, formed as bitwise Not plus one.
                    chksum = ((Not chksum) And 255) + 1

                    ' Records whose eight data bytes are all FFh are skipped.
                    If dataline <> "FF00FF00FF00FF00FF00FF00FF00FF00" Then
                        cs = Dec2Hex(chksum, 2)
                        LineString = LineString + dataline + cs
                        PrintLine(1, LineString)
                    End If
                Next
            End If

            ' Config1 is always written as one two-byte record. Its hex text is swapped to low
            ' byte first, e.g. 3F72h becomes "723F".
            ByteCount = "02"
            recordtype = "00"
            LineString = ""
            ' With Cfg1Addr 2007h and SegmentStart 0 the record address is 400Eh, the same byte
            ' ImportHexFile reads as the Config1 low byte.
            csaddress = Dec2Hex(2 * (Cfg1Addr - SegmentStart), 4)
            dataline = Dec2Hex(Config1, 4)
            dataline = Mid(dataline, 3, 2) & Mid(dataline, 1, 2)

            chksum = (Int(Config1 / 256) And 255) + (Config1 And 255)
            chksum = chksum + CType("&H" & ByteCount, Integer) + (Int((2 * (Cfg1Addr - SegmentStart)) / 256) And 255) + (2 * (Cfg1Addr - SegmentStart) And 255) + CType("&H" & recordtype, Integer)
            cs = Dec2Hex((256 - (chksum And 255)) And 255, 2)
            LineString = ":" & ByteCount & csaddress & recordtype & dataline & cs
            PrintLine(1, LineString)

            ' Config2 is written only for devices with a second config address; it reuses
            ' ByteCount and recordtype from Config1.
            If Cfg2Addr > 0 Then
                LineString = ""
                csaddress = Dec2Hex(2 * (Cfg2Addr - SegmentStart), 4)
                dataline = Dec2Hex(Config2, 4)
                dataline = Mid(dataline, 3, 2) & Mid(dataline, 1, 2)

                chksum = (Int(Config2 / 256) And 255) + (Config2 And 255)
                chksum = chksum + CType("&H" & ByteCount, Integer) + (Int((2 * (Cfg2Addr - SegmentStart)) / 256) And 255) + (2 * (Cfg2Addr - SegmentStart) And 255) + CType("&H" & recordtype, Integer)
                cs = Dec2Hex((256 - (chksum And 255)) And 255, 2)
                LineString = ":" & ByteCount & csaddress & recordtype & dataline & cs
                PrintLine(1, LineString)
            End If

            ' The count field is fixed at eight bytes, four ID words. Each ID byte is written in
            ' stored order, low byte before high, as ImportHexFile placed them.
            ByteCount = "08"
            recordtype = "00"
            LineString = ""
            dataline = ""
            cs = "" : chksum = 0
            csaddress = Dec2Hex(2 * (UserIDadr - SegmentStart), 4)
            LineString = ":" & ByteCount & csaddress & recordtype
            chksum = CType("&H" & ByteCount, Integer) + (Int(2 * (UserIDadr - SegmentStart) / 256) And 255) + (2 * (UserIDadr - SegmentStart) And 255) + CType("&H" & recordtype, Integer)
            For address = 0 To 2 * UserIDsize - 1
                dataline = dataline + Dec2Hex(UserID(address), 2)
                chksum = chksum + UserID(address)
            Next
            ' When all ID bytes are FFh the record is omitted.
            If dataline <> "FFFFFFFFFFFFFFFF" Then
                cs = Dec2Hex((256 - (chksum And 255)) And 255, 2)
                LineString = LineString + dataline + cs
                PrintLine(1, LineString)
            End If
            ' The end-of-file record is always written last; its checksum FFh balances the single
            ' 01 byte.
            PrintLine(1, ":00000001FF")
            FileClose(1)
            ResultW = True
        Catch ex As Exception
            FileClose(1)
            txt = SaveFileName & " への書き込みエラーです。"
            UpdateInfo(_OrangeRed)
            MsgBox(ex.ToString, vbExclamation)

            ResultW = False
        End Try

        Return (ResultW)
    End Function

End Module
