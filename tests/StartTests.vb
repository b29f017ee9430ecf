Imports WindowsApplication

Public Class StartTests

    <Fact>
    Public Sub FirstStartOpensTheCollapsedWindowWithTheFirstStartMessage()
        Run(Sub()
                ' Restart deletes Setting.xml and MCU.xml, so this is a first start. The window
                ' opens collapsed at 240 pixels with the memory tabs hidden.
                Restart()
                Assert.Equal(MainH.title, Window.Text)
                Assert.False(Window.TabControl.Visible)
                Assert.Equal(240, Window.Height)
                Assert.Contains("はじめてこのソフトを起動しました。", Window.Info.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub ExitSavesTheSettingsAndTheNextStartRestoresThem()
        Run(Sub()
                Ready("PIC16F1827")
                ' Exit saves the settings: the programmer's menu name goes into Setting.xml, and
                ' MCU.xml is written too.
                Window.ButtonExit.PerformClick()
                Assert.Contains("<Programmer>FT232R BitBang mode programmer</Programmer>", File.ReadAllText(SettingsFile))
                Assert.True(File.Exists(McuFile))

                ' Unlike Restart, Start keeps both files, so the checked menus and the device
                ' label can only come from them.
                Start()
                Assert.True(Window.Menu_FT232R.Checked)
                Assert.True(DeviceItem("PIC16F1827").Checked)
                Assert.Equal("PIC16F1827", Window.LabelDeviceName.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub AMalformedSettingFileIsReportedAndDeleted()
        Run(Sub()
                ' The XML is cut off mid-tag. Starting must show one message box about it and
                ' delete the file.
                Restart("<Initial_Settings_for_Den2Prog><DeviceName>PIC16F1827</Device")
                Assert.Contains("設定ファイルの記述が不正です！", Said.Single())
                Assert.False(File.Exists(SettingsFile))
            End Sub)
    End Sub

    <Fact>
    Public Sub OptionButtonShowsAndHidesTheMemoryWindow()
        Run(Sub()
                Restart()
                ' The option button toggles the memory tabs and moves the height between 240 and
                ' 490 pixels.
                Window.OptionButton.PerformClick()
                Assert.True(Window.TabControl.Visible)
                Assert.Equal(490, Window.Height)
                Window.OptionButton.PerformClick()
                Assert.False(Window.TabControl.Visible)
                Assert.Equal(240, Window.Height)
            End Sub)
    End Sub

End Class
