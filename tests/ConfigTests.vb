Imports WindowsApplication

''' <summary>
''' Each test runs on the UI thread through Run and starts with Ready, which restarts the window
''' with the FT232R programmer and PIC16F1827 chosen.
''' </summary>
Public Class ConfigTests

    ''' <summary>
    ''' The combo box of the configuration group whose name label shows this field.
    ''' </summary>
    Private Shared Function ComboFor(ByVal field As String) As ComboBox
        ' The labels were added from the last group to the first.
        Dim group = Window.PanelBN.Controls.Cast(Of Control).Reverse().ToList().FindIndex(Function(l) l.Text = field)
        ' FindIndex gives the group number counted from the first group, and that group's combo
        ' box is named CB followed by that number.
        Return CType(Window.PanelCB.Controls("CB" & group), ComboBox)
    End Function

    <Fact>
    Public Sub EveryDeviceCanBeChosenAndShowsItsErasedWord()
        Run(Sub()
                Ready()
                ' Choosing any device in DevList must report the choice, reset Config1 to the
                ' erased 3FFFh and fill the FOSC options.
                For Each device In MainH.DevList
                    DeviceItem(device).PerformClick()
                    Assert.Equal(device & " が選択されました。", Window.Info.Text)
                    Assert.Equal("3FFFh", Window.ValueCfg1.Text)
                    Assert.NotEmpty(ComboFor("FOSC").Items)
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub ChoosingAnOptionChangesOnlyItsField()
        Run(Sub()
                Ready()
                ' FOSC_INTOSC sets the three low bits of Config1 to 100b, so 3FFFh becomes 3FFCh.
                ComboFor("FOSC").SelectedItem = "FOSC_INTOSC"
                Assert.Equal("3FFCh", Window.ValueCfg1.Text)
                ' LVP_OFF clears bit 13 of Config2 (3FFFh - 2000h = 1FFFh), while Config1 keeps
                ' the 3FFCh set just before.
                ComboFor("LVP").SelectedItem = "LVP_OFF"
                Assert.Equal("1FFFh", Window.ValueCfg2.Text)
                Assert.Equal("3FFCh", Window.ValueCfg1.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub AFilesConfigurationSelectsItsOptionsAndIsSavedBack()
        Run(Sub()
                Ready()
                Open(HexFile({&H3001}, {1, 2, 3, 4}, &H3FE4, &H1FFF, {}))
                ' The options come from the file's words, 3FE4h and 1FFFh. FOSC reads 100b from
                ' the low bits, CP (bit 7) is still set, and LVP (bit 13) is clear.
                Assert.Equal({"FOSC_INTOSC", "WDTE_OFF", "LVP_OFF", "CP_OFF"}, {ComboFor("FOSC").Text, ComboFor("WDTE").Text, ComboFor("LVP").Text, ComboFor("CP").Text})

                Dim saved = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".hex")
                Choose(Window.SaveFileDialog, saved, Window.ButtonSave)
                ' The saved file gives each configuration word its own two-byte record, low byte
                ' first: Config1 at byte offset 0Eh and Config2 at 10h.
                Assert.Contains(HexRecord(&HE, 0, {&HE4, &H3F}), File.ReadAllLines(saved))
                Assert.Contains(HexRecord(&H10, 0, {&HFF, &H1F}), File.ReadAllLines(saved))
            End Sub)
    End Sub

End Class
