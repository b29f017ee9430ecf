Imports WindowsApplication

''' <summary>
''' The FT232R programmer with a PIC16F1827 on the stand-in FTD2XX library.
''' </summary>
Public Class ProgrammerTests

    ''' <summary>
    ''' Other differs from Sample in its first program word (3002h) and its user IDs (4, 3, 2, 1).
    ''' Reading the chip must therefore replace every one of these values.
    ''' </summary>
    Private Shared ReadOnly Other As String = HexFile({&H3002, &H86, &H2802, &H1234}, {4, 3, 2, 1}, &H3FE4, &H1FFF, {&H11, &H22, &H33})

    ''' <summary>
    ''' Ready restarts the window, then Sample is loaded and written. The info line must confirm the
    ''' write before the test goes on.
    ''' </summary>
    Private Shared Sub WriteSample()
        Ready()
        Open(Sample)
        Window.ButtonWrite.PerformClick()
        Assert.Equal("プログラム書き込みは完了しました。", Window.Info.Text)
    End Sub

    <Fact>
    Public Sub ChoosingAnFT232RProgrammerFindsTheChip()
        Run(Sub()
                Restart()
                Window.Menu_FT232R.PerformClick()
                ' Choosing the FT232R opens the chip, so the handle is no longer zero, and
                ' PIC16F1827 becomes choosable.
                Assert.NotEqual(IntPtr.Zero, FTDI.FT_Handle)
                Assert.True(DeviceItem("PIC16F1827").Enabled)

                ' This menu also chooses PIC16F1827 and leaves it as the only enabled device.
                Window.Menu_Den2_FT232R.PerformClick()
                Assert.NotEqual(IntPtr.Zero, FTDI.FT_Handle)
                Assert.Equal("PIC16F1827", MainH.DevName)
                Assert.Equal({"PIC16F1827"}, Window.MenuDevice.DropDownItems.OfType(Of ToolStripMenuItem).Where(Function(i) i.Enabled).Select(Function(i) i.Text))
            End Sub)
    End Sub

    <Fact>
    Public Sub TheJDMProgrammerWantsASerialPortFirst()
        Run(Sub()
                ' Start clears ActivePortName, so after choosing JDM no port is set. Choosing the
                ' device asks for one, and Read refuses to run.
                Restart()
                Window.Menu_JDM.PerformClick()
                DeviceItem("PIC16F1827").PerformClick()
                Assert.Equal("PIC16F1827 が選択されました。" & vbCrLf & "シリアルポートを選択してください。", Window.Info.Text)
                Window.ButtonRead.PerformClick()
                Assert.Equal("シリアルポートが指定されていません。", Window.Info.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub ReadShowsWhatWasWritten()
        Run(Sub()
                WriteSample()
                Open(Other)
                Window.ButtonRead.PerformClick()
                ' The chip's contents overwrite the buffer that Other filled. The fourth EEPROM
                ' byte reads FFh because Sample wrote only three.
                Assert.Equal({"3001", "0086", "2802", "1234"}, CodeRow())
                Assert.Equal({"11", "22", "33", "FF"}, EepromRow())
                Assert.Equal("01020304", Window.ValueUserID.Text)
                Assert.Equal("3FE4h", Window.ValueCfg1.Text)
                Assert.Equal("1FFFh", Window.ValueCfg2.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub VerifyMatchesTheWrittenFileAndNotAnother()
        Run(Sub()
                WriteSample()
                Window.ButtonVerify.PerformClick()
                Assert.Equal("PIC16F1827 の照合を完了しました。メモリの内容が一致しました。", Window.Info.Text)

                ' This file differs from Sample only in its last user ID (5 instead of 4), and
                ' that one word is enough to fail.
                Open(HexFile({&H3001, &H86, &H2802, &H1234}, {1, 2, 3, 5}, &H3FE4, &H1FFF, {&H11, &H22, &H33}))
                Window.ButtonVerify.PerformClick()
                Assert.StartsWith("PIC16F1827 の照合エラー！", Window.Info.Text)

                Open(Other)
                Window.ButtonVerify.PerformClick()
                Assert.StartsWith("PIC16F1827 の照合エラー！", Window.Info.Text)

                ' After a read the buffer holds what was read: erased but for the configuration words,
                ' the chip no longer matches it.
                Window.ButtonRead.PerformClick()
                ' The buffer now holds the chip's contents from the read. After the erase, only
                ' the configuration words go back, so the program memory no longer matches.
                Window.ButtonErase.PerformClick()
                Window.bWriteConfigWord.PerformClick()
                Window.ButtonVerify.PerformClick()
                Assert.StartsWith("PIC16F1827 の照合エラー！", Window.Info.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub BlankCheckTellsAWrittenChipFromAnErasedOne()
        Run(Sub()
                WriteSample()
                ' Blank check first fails on Config1 and reports its value, 3FE4h.
                Window.ButtonBlancCheck.PerformClick()
                Assert.Equal("コンフィグワードは空白ではありません（3FE4hに設定されています）。", Window.Info.Text)

                Window.ButtonErase.PerformClick()
                Window.ButtonBlancCheck.PerformClick()
                Assert.Equal("PIC16F1827 は未使用または消去された状態です。", Window.Info.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub EachSelectWriteItemWritesOnlyItsPart()
        Run(Sub()
                Ready()
                ' Each entry pairs one write item with what a read must then show: first program
                ' word, first EEPROM byte, user ID and Config1. A part that was not written keeps
                ' its erased value: 3FFF, FF, 7F7F7F7F or 3FFFh.
                Dim expected = {({"3001", "FF", "7F7F7F7F", "3FFFh"}, Window.bWriteProgram),
                                ({"3FFF", "FF", "01020304", "3FFFh"}, Window.bWriteUserID),
                                ({"3FFF", "FF", "7F7F7F7F", "3FE4h"}, Window.bWriteConfigWord),
                                ({"3FFF", "11", "7F7F7F7F", "3FFFh"}, Window.bWriteEEPROM)}
                For Each part In expected
                    ' Each pass starts from an erased chip and a freshly loaded Sample, so only
                    ' the clicked part can differ from erased.
                    Window.ButtonErase.PerformClick()
                    Open(Sample)
                    part.Item2.PerformClick()
                    Window.ButtonRead.PerformClick()
                    Assert.Equal(part.Item1, {CodeRow()(0), EepromRow()(0), Window.ValueUserID.Text, Window.ValueCfg1.Text})
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub ProtectionClearsItsBitAndVerifyThenReportsIt()
        Run(Sub()
                WriteSample()
                ' Code protect clears bit 7 of Config1, so 3FE4h - 80h = 3F64h. Verify then
                ' refuses to compare program memory.
                Window.bProtectCode.PerformClick()
                Window.ButtonVerify.PerformClick()
                Assert.Equal("プログラムメモリは保護(コードプロテクト)されているので照合できません。", Window.Info.Text)
                Window.ButtonRead.PerformClick()
                Assert.Equal("3F64h", Window.ValueCfg1.Text)

                WriteSample()
                ' Data protect clears bit 8 instead, so 3FE4h - 100h = 3EE4h, and Verify refuses
                ' the EEPROM.
                Window.bProtectData.PerformClick()
                Window.ButtonVerify.PerformClick()
                Assert.Equal("データEEPROMは保護(コードプロテクト)されていますので照合できません。", Window.Info.Text)
                Window.ButtonRead.PerformClick()
                Assert.Equal("3EE4h", Window.ValueCfg1.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub AChipOfAnotherPartIsNotWritten()
        Run(Sub()
                Ready("PIC16F1826")
                Window.ButtonErase.PerformClick()
                Open(Sample)
                Window.ButtonWrite.PerformClick()
                ' The device ID read from the chip does not match the chosen PIC16F1826. The write
                ' stops after exactly one message box.
                Assert.Equal("マイコンが識別できません(デバイスIDが一致しません)。", Said.Single())
                Assert.EndsWith("プログラム書き込みを中止しました。", Window.Info.Text)

                DeviceItem("PIC16F1827").PerformClick()
                ' The chip still reads as erased from the earlier Erase, so the refused write
                ' changed nothing.
                Window.ButtonBlancCheck.PerformClick()
                Assert.Equal("PIC16F1827 は未使用または消去された状態です。", Window.Info.Text)
            End Sub)
    End Sub

End Class
