Imports WindowsApplication

Public Class HexFileTests

    ''' <summary>
    ''' Puts what the window shows into one array in a fixed order: four program words, four EEPROM
    ''' bytes, Config1, Config2, then the user ID.
    ''' </summary>
    Private Shared Function Shown() As String()
        Return CodeRow().Concat(EepromRow()).Concat({Window.ValueCfg1.Text, Window.ValueCfg2.Text, Window.ValueUserID.Text}).ToArray()
    End Function

    <Fact>
    Public Sub OpenShowsTheFile()
        Run(Sub()
                Ready()
                Open(Sample)
                Assert.Equal(Sample, Window.LabelHexFileName.Text)
                ' The fourth EEPROM cell shows FFh because the file holds only three bytes. User
                ' IDs 1 to 4 show as the low byte of each word, 01020304.
                Assert.Equal({"3001", "0086", "2802", "1234", "11", "22", "33", "FF", "3FE4h", "1FFFh", "01020304"}, Shown())
            End Sub)
    End Sub

    ''' <summary>
    ''' In the checksum case, 02+00+00+00+01+30 = 33h, so the right checksum is CDh and CC fails.
    ''' The third line claims 03 data bytes but carries two.
    ''' </summary>
    <Theory>
    <InlineData(":02000000013GCD", "不正な文字 'G' がHexファイルの 1 行目に含まれています！")>
    <InlineData(":020000000130CC", "'チェックサム エラー( 1 行目 )！")>
    <InlineData(":030000000130CC", "1行目のバイト数が一致しません！")>
    Public Sub OpenRefusesABadFile(ByVal line As String, ByVal message As String)
        Run(Sub()
                Ready()
                Dim fileName = Path.GetTempFileName()
                File.WriteAllLines(fileName, {line, ":00000001FF"})
                ' Each line is followed by an end-of-file record. The import must fail and show
                ' exactly one message box.
                Assert.False(FileIO.ImportHexFile(fileName))
                Assert.Equal(message, Said.Single())
            End Sub)
    End Sub

    <Fact>
    Public Sub SaveWritesAFileThatOpensToTheSameWords()
        Run(Sub()
                Ready()
                Open(Sample)
                Dim saved = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".hex")
                Choose(Window.SaveFileDialog, saved, Window.ButtonSave)
                ' Ready starts a fresh window before the saved file is reopened, so the same
                ' values can only come from the saved file.
                Ready()
                Open(saved)
                Assert.Equal(saved, Window.LabelHexFileName.Text)
                Assert.Equal({"3001", "0086", "2802", "1234", "11", "22", "33", "FF", "3FE4h", "1FFFh", "01020304"}, Shown())
            End Sub)
    End Sub

End Class
