' Runs the main window of a microcontroller programmer. At start-up it restores the programmer
' mode, target device and serial port from two XML files beside the executable, and it writes them
' back when the form goes away. The user picks a programmer mode and a device, loads or saves hex
' files, and starts read, erase, write, verify, blank-check and protect operations through
' routines kept in other modules. Choosing a device goes through DeviceSettings, which rebuilds 47
' rows of configuration controls, clears every buffer, parses the device's configuration table
' CfgStr into CfgWord and then selects the combo-box options that match Config1 and Config2. After
' any change to Code, EEData, Config1, Config2 or UserID1 to UserID4, UpdateCodeWindow,
' UpdateEepromWindow, UpdateConfig and UpdateUserID must be called to redraw the display.
Imports System.IO
Imports System.Xml

''' <summary>
''' SetupConfigCB creates the AD, BN, LB and CB controls, and the first successful DeviceSettings
''' call is what runs it. ClearBuffer, ClearConfigCB and SetConfigCB index those arrays without
''' checking for Nothing, so they need SetupConfigCB to have run first.
''' </summary>
Public Class Main

    ''' <summary>
    ''' Holds 26 entries, indexes 0 to 25, built once by SetDevMenu from MainH.DevList. Every mode
    ''' handler and the device handlers find an entry by comparing its Text with a device name.
    ''' </summary>
    Dim Dev(25) As ToolStripMenuItem                ' デバイス選択メニュー
    ''' <summary>
    ''' Holds 47 configuration rows, indexes 0 to 46. Group number g from the table is shown at
    ''' index g - 1. AD shows the register name, BN the bit name and LB the label text of each
    ''' group.
    ''' </summary>
    Dim AD(46), BN(46), LB(46) As Label             ' コンフィグレーション用 Label
    ''' <summary>
    ''' Each combo box is named "CB" plus its index, and CB_SelectedIndexChanged parses that name to
    ''' find its row again.
    ''' </summary>
    Dim CB(46) As ComboBox                          ' コンフィグレーション用 ComboBox

    ''' <summary>
    ''' ReadCfgStr fills these 201 rows of 11 columns from comma-separated lines. Columns used here:
    ''' 0 register name ("CONFIG1" or "CONFIG2"), 1 group number from 1 to 47, 2 bit name, 3 label
    ''' text, 5 a value that is inverted into the mask, 6 the option text shown in the combo box, 7
    ''' the field's bit mask, 8 the field's value, 9 the option's position in its combo box, and 10
    ''' the tooltip text. Column 4 is not read in this file.
    ''' </summary>
    Dim CfgWord(200, 10) As String                  ' Configworld で位置決めしたコンフィグビットのコピー用

    ''' <summary>
    ''' GetConfigBitGroupName and RelocateConfig stop at this count. CalcConfigValue and
    ''' SearchToolTip scan all 201 rows instead.
    ''' </summary>
    Dim CfgRowCount As Integer                      ' コンフィグビットの行数
    ''' <summary>
    ''' Gets the group number of the last row kept, and sizes the configuration panels from that.
    ''' </summary>
    Dim GroupCount As Integer                       ' コンフィグビットのグループ数

    ''' <summary>
    ''' CfgRegName, CfgBitName and CfgBitNameJP are set for each row inside GetConfigBitGroupName
    ''' and read by SetConfigCB. SetConfigCB shows the right texts only when it is called from that
    ''' loop, just after they are set.
    ''' </summary>
    Dim CfgBitName As String

    Dim CfgBitNameJP As String

    ''' <summary>
    ''' RelocateConfig writes this for each matching row and passes it to SortCB as the item index.
    ''' </summary>
    Dim CfgOrder As Integer

    Dim CfgRegName As String

    '=====================================================================
    ' ロード
    '=====================================================================
    Private Sub MainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The window starts in the collapsed size, with the tab control hidden and the button text
        ' matching the Checked branch of OptionButton_Click.
        Width = 522
        Height = 240
        OptionButton.Text = "表示 ▼"
        TabControl.Visible = False

        Me.Text = MainH.title                           ' Main Form のタイトル

        ' Element 0 is the executable's own path, so a file passed on the command line (for
        ' example, dropped onto the program icon) arrives as element 1.
        Dim cmdLine() As String = System.Environment.GetCommandLineArgs()       ' コマンドライン
        Dim nArgs As Integer = cmdLine.Length           ' 引数の数

        MainH.CurrentDirectory = Application.StartupPath    ' カレントディレクトリの取得

        ' Order matters here. ReadSettings accepts a saved port only if it is already in
        ' ComboBoxSerialPort, it calls mode routines that scan the Dev entries built by
        ' SetDevMenu, and those modes use the device names that ReadDen2 loads.
        Call SearchCOMPort()                            ' COMポートの検索

        Call SetDevMenu()                               ' デバイスメニューの準備
        Call ReadDen2()                                 ' MCU.xml の読み込み(JDM組み込み用マイコンのPIC名の取得)
        Call ReadSettings()                             ' Setting.xml の読み込み( 起動時のソフトウェア設定 )

        ' With an argument, the file is imported and written without any click, using the device
        ' and mode that ReadSettings has just restored.
        If (nArgs > 1) Then                             ' 引数があるとき
            MainH.HexFileName = cmdLine(1)              ' 書き込むファイル名

            If My.Computer.FileSystem.FileExists(MainH.HexFileName) Then       ' ファイルが存在する場合
                '----------------------------------------------
                If MainH.HexFileName.ToLower().EndsWith("hex") Then      ' 拡張子が "hex" で終わっているとき

                    ' ImportHex loads into buffers of the device chosen by ReadSettings.
                    ' Preparation(False) then checks the device, programmer and port, and the
                    ' final status text from WriteDeviceAll is shown in a message box.
                    If ImportHex() Then                     ' hexをインポートする
                        If Preparation(False) Then          ' ハードウェアの準備、ファイル名とデバイス名のチェック
                            Call WriteDeviceAll()           ' 書き込む
                            MsgBox(MainH.txt)
                            ActiveControl = Nothing
                        Else
                            Exit Sub
                        End If
                    Else
                        Exit Sub
                    End If

                Else
                    ' The path exists but does not end in "hex". The notice is appended to
                    ' whatever text MainH.txt already holds, such as the first-run message from
                    ' the settings readers.
                    MainH.HexFileName = ""
                    LabelHexFileName.Text = "プログラム ファイル が見つかりません。"

                    If MainH.txt <> "" Then
                        MainH.txt = MainH.txt & vbCrLf & "ドラッグ アンド ドロップ したファイルは Hexファイルではありません。"
                    Else
                        MainH.txt = "ドラッグ アンド ドロップ したファイルは Hexファイルではありません。"
                    End If

                    Info.Text = MainH.txt
                    Info.BackColor = Color.Yellow

                End If
                '----------------------------------------------
            Else
                ' The path does not exist. The same append rule keeps any earlier start-up
                ' message.
                MainH.HexFileName = ""
                LabelHexFileName.Text = ""

                If MainH.txt <> "" Then
                    MainH.txt = MainH.txt & vbCrLf & "ドラッグ アンド ドロップ したプログラム ファイル が見つかりません。"
                Else
                    MainH.txt = "ドラッグ アンド ドロップ したプログラム ファイル が見つかりません。"
                End If

                Info.Text = MainH.txt
                Info.BackColor = Color.Yellow

            End If

        Else
            LabelHexFileName.Text = ""
        End If

        ' Clearing ActiveControl takes focus off every control. The handlers in this class do this
        ' after they act, so no button or combo box stays highlighted.
        ActiveControl = Nothing

    End Sub

    '=====================================================================
    ' アンロード
    '=====================================================================
    Private Sub MainForm_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed

        ' The serial port is closed only when marked open. The USB close is wrapped so that any
        ' exception from it, such as a driver DLL that cannot be loaded, is ignored and the
        ' settings still get saved.
        If _PortOpen Then Call CloseComPort()

        Try
            FT_Status = Close_USB_Device()

            If FT_Status <> FT_OK Then      ' FT232Rを残して閉じるとエラーになる
                MsgBox("パソコンがスリープモードやスタンバイモードから復帰したとき、" & vbCrLf & _
                       "USB機器が正常に機能せず、Windowsがフリーズすることがあります。" & vbCrLf & vbCrLf & _
                       "その場合はUSBケーブルを再度接続しなおしてください。", , "FT232R の I/O エラー！")
            End If

        Catch ex As Exception
        End Try

        ' Both files are rewritten on every disposal, so the mode, device names and port in use
        ' now are what the next launch restores.
        Call SaveDen2()                         ' MCU.xml の保存( JDM組み込み用マイコンのPIC名 )
        Call SaveSettings()                     ' Settings.xml の保存( 起動時のソフトウェア設定 )

    End Sub

    '=====================================================================
    ' デバイス選択メニューの準備
    '=====================================================================
    Private Sub SetDevMenu()

        ' Each entry takes its text from DevList at the same index, and all entries share
        ' MenuDevice_Selected, which finds entries by Text. Two equal texts would therefore both
        ' be highlighted and both passed to DeviceSettings.
        For i As Integer = 0 To 25                          ' デバイス選択メニュー数

            Dev(i) = New ToolStripMenuItem                      ' メニュー数分のインスタンスを生成
            Dev(i).Name = "Dev_" + i.ToString()
            Dev(i).Size = New Size(80, 26)
            Dev(i).BackColor = Color.Honeydew
            Dev(i).Text = MainH.DevList(i)
            ' CheckOnClick lets the item toggle its own mark, but the handlers set Checked
            ' explicitly afterwards, so the final mark comes from them.
            Dev(i).CheckOnClick = True

            MenuDevice.DropDownItems.Add(Dev(i))                ' MenuDevice の下にメニューを追加

            AddHandler Dev(i).Click, AddressOf MenuDevice_Selected  ' メニューを選択

        Next

    End Sub

    '=====================================================================
    ' ファイルのドラッグアンドドロップを受け付ける
    '=====================================================================
    Private Sub FileDragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MyBase.DragEnter

        ' Effect stays None, which refuses the drop, unless the data is a file list and every path
        ' names an existing file. File.Exists is False for folders, so a dropped folder is also
        ' refused.
        If e.Data.GetDataPresent(DataFormats.FileDrop) = False Then
            Exit Sub
        End If

        Dim files() As String = e.Data.GetData(DataFormats.FileDrop)

        For i As Integer = 0 To files.Length - 1
            If File.Exists(files(i)) = False Then
                Exit Sub
            End If
        Next

        e.Effect = DragDropEffects.Copy

    End Sub

    '=====================================================================
    ' ファイルがドロップされた
    '=====================================================================
    Private Sub FileDragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MyBase.DragDrop

        ' DragDrop is raised only after DragEnter set an effect, so the list holds at least one
        ' existing file. Only the first one is used.
        Dim files() As String = e.Data.GetData(DataFormats.FileDrop)
        MainH.HexFileName = files(0)

        '-----------------------
        If Preparation(False) Then       ' ハードウェアの準備、ファイル名とデバイス名のチェック
            Call DeviceSelected(MainH.DevName)
        Else
            Exit Sub
        End If

        ' Preparation(False) does not require a file name. The extension check and the import
        ' happen in ImportHex, and a failed import stops the write.
        If ImportHex() Then            ' hexをインポートする
            Call WriteDeviceAll()                  ' 書き込む
        Else
            Exit Sub
        End If
        '-----------------------

        ActiveControl = Nothing

    End Sub

    '=====================================================================
    ' JDM組み込み用マイコンのPIC名の取得
    '=====================================================================
    Private Sub ReadDen2()

        ' CurrentDirectory was set to the startup folder in MainForm_Load, so the file is read
        ' from beside the executable.
        Dim FileName As String = CurrentDirectory & "\MCU.xml"
        Dim xmlr As XmlTextReader = New XmlTextReader(FileName)
        ' With no resolver, DTDs or entities in the file cannot pull in external resources.
        xmlr.XmlResolver = Nothing
        Dim tmp As String

        Try
            If File.Exists(FileName) Then        ' XMLファイルが存在する場合

                ' Every node is visited and elements are matched by name wherever they sit, so
                ' nesting is ignored. If an element appears twice, the later value wins.
                While xmlr.Read
                    tmp = xmlr.LocalName

                    If tmp = "DEN2_JDM_MCU" Then
                        ' ReadString returns the element's text. An empty element falls back to
                        ' the default name.
                        DEN2JDMDEVNAME = xmlr.ReadString()
                        If DEN2JDMDEVNAME = "" Then
                            DEN2JDMDEVNAME = "PIC16F84A"        ' デフォルト値
                        End If
                    ElseIf tmp = "DEN2_USB_MCU" Then
                        DEN2USBDEVNAME = xmlr.ReadString()
                        If DEN2USBDEVNAME = "" Then
                            DEN2USBDEVNAME = "PIC16F1827"       ' デフォルト値
                        End If
                    End If

                End While

                xmlr.Close()

            Else
                ' ファイルが存在しない
                MainH.txt = "はじめてこのソフトを起動しました。" & vbCrLf & _
                                 "「プログラマの選択」のメニューからプログラマの種類を選択してください。" & vbCrLf & _
                                 "「電伝君」以外のプログラマでは、続いて「デバイスの選択」のメニューからPICマイコン名を選択してください。"

                Info.Text = MainH.txt
                Info.BackColor = Color.Yellow
            End If

        Catch ex As Exception

            ' On malformed XML the file is deleted, so the next start takes the missing-file
            ' branch and SaveDen2 writes a fresh copy on exit. For the current run, the names keep
            ' whatever was read before the error.
            xmlr.Close()
            MainH.txt = "1設定ファイルの記述が不正です！"

            Info.Text = MainH.txt
            Info.BackColor = Color.Yellow

            MsgBox(MainH.txt & vbCrLf & vbCrLf & "設定ファイルを削除し、初期設定で再起動します。", MsgBoxStyle.Critical)
            My.Computer.FileSystem.DeleteFile(FileName)

        End Try

    End Sub

    '=====================================================================
    ' 起動時のソフトウェア設定 の取得
    '=====================================================================
    Private Sub ReadSettings()

        Dim FileName As String = CurrentDirectory & "\Setting.xml"

        Dim xmlr As XmlTextReader = New XmlTextReader(FileName)
        xmlr.XmlResolver = Nothing
        Dim tmp As String
        Dim xmlDevName As String
        Dim hwname As String

        Try
            If File.Exists(FileName) Then        ' XMLファイルが存在する場合

                ' Elements are handled in document order. SaveSettings writes DeviceName before
                ' Programmer, so DevName is already set when JDM_Click or FT232R_Click look for
                ' it. The two robot modes replace it with their stored robot device name.
                While xmlr.Read
                    tmp = xmlr.LocalName

                    If tmp = "DeviceName" Then
                        xmlDevName = xmlr.ReadString()

                        ' A name without the prefix DeviceSettings requires leaves DevName
                        ' unchanged and only shows "Unknown".
                        If xmlDevName.StartsWith("PIC") Then
                            MainH.DevName = xmlDevName
                            LabelDeviceName.Text = "MCU = " & MainH.DevName
                        Else
                            LabelDeviceName.Text = "MCU = Unknown"
                        End If

                    ElseIf tmp = "Programmer" Then
                        hwname = xmlr.ReadString()

                        ' Each case calls the same routine as the matching menu click. An unknown
                        ' or empty value picks the USB robot mode, the same default that
                        ' SaveSettings writes when no menu is checked.
                        Select Case hwname
                            Case "DenDen-Kun with JDM programmer"
                                Call Den2_JDM_Click()

                            Case "DenDen-Kun with FT232R programmer"
                                Call Den2_FT232R_Click()

                            Case "JDM programmer"
                                Call JDM_Click()

                            Case "FT232R BitBang mode programmer"
                                Call FT232R_Click()

                            Case Else
                                Call Den2_FT232R_Click()

                        End Select

                    ElseIf tmp = "SerialPort" Then
                        ActivePortName = xmlr.ReadString()

                        If ActivePortName <> "" Then

                            ' Setting SelectedItem raises ComboBoxSerialPort_SelectedIndexChanged,
                            ' which sets ActivePortName again and posts the green "in use"
                            ' message.
                            If ComboBoxSerialPort.Items.Contains(ActivePortName) Then
                                SavePortName = ActivePortName
                                ComboBoxSerialPort.SelectedItem = ActivePortName
                            Else
                                ' A saved port that is not present now is cleared, so Preparation
                                ' reports a missing serial port until the user picks one.
                                MainH.txt = ActivePortName & " の検出に失敗しました。" & vbCrLf & _
                                                 "COMポートを選択しなおしてください。"

                                Info.Text = MainH.txt
                                Info.BackColor = Color.Yellow
                                MsgBox(MainH.txt, MsgBoxStyle.Exclamation)
                                SavePortName = ""
                                ActivePortName = ""
                            End If

                        End If

                    End If

                End While

                xmlr.Close()

            Else

                MainH.txt = "はじめてこのソフトを起動しました。" & vbCrLf & _
                                 "「プログラマの選択」のメニューからプログラマの種類を選択してください。" & vbCrLf & _
                                 "「電伝君」以外のプログラマでは、続いて「デバイスの選択」のメニューからPICマイコン名を選択してください。"

                Info.Text = MainH.txt
                Info.BackColor = Color.Yellow

            End If

        Catch ex As Exception

            ' Recovers the same way as ReadDen2: the bad file is deleted and rewritten with the
            ' current state when the program exits.
            xmlr.Close()

            MainH.txt = "設定ファイルの記述が不正です！"

            Info.Text = MainH.txt
            Info.BackColor = Color.Yellow

            MsgBox(MainH.txt & vbCrLf & vbCrLf & "設定ファイルを削除し、初期設定で再起動します。", MsgBoxStyle.Critical)
            My.Computer.FileSystem.DeleteFile(FileName)

        End Try

    End Sub

    '=====================================================================
    ' JDM組み込み用マイコンのPIC名を保存
    '=====================================================================
    Private Sub SaveDen2()

        Dim FileName As String = CurrentDirectory & "\MCU.xml"
        ' XmlWriter.Create replaces any existing file. The output is UTF-8, indented by four
        ' spaces.
        Dim xmlsetting As XmlWriterSettings = New XmlWriterSettings()

        xmlsetting.Indent = True
        xmlsetting.IndentChars = ("    ")
        xmlsetting.Encoding = System.Text.Encoding.UTF8

        Try
            Dim xmlw As XmlWriter = XmlWriter.Create(FileName, xmlsetting)

            xmlw.WriteStartElement("PIC_MCU")

            xmlw.WriteComment("JDMプログラマ組み込み型「電伝君」のPICマイコン名です(初期設定は PIC16F84A)。")
            xmlw.WriteComment("The PIC MCU mounted on the robot car DENDEN-KUN(JDM).")

            ' An empty name is replaced by the same default that ReadDen2 uses, so both elements
            ' are always written with text.
            If DEN2JDMDEVNAME <> "" Then
                xmlw.WriteElementString("DEN2_JDM_MCU", DEN2JDMDEVNAME)
            Else
                xmlw.WriteElementString("DEN2_JDM_MCU", "PIC16F84A")
            End If

            xmlw.WriteComment("USB接続プログラマ組み込み型「電伝君」のPICマイコン名です(初期設定は PIC16F1827)。")
            xmlw.WriteComment("The PIC MCU mounted on the robot car DENDEN-KUN(FT232R).")

            If DEN2USBDEVNAME <> "" Then
                xmlw.WriteElementString("DEN2_USB_MCU", DEN2USBDEVNAME)
            Else
                xmlw.WriteElementString("DEN2_USB_MCU", "PIC16F1827")
            End If

            xmlw.WriteEndElement()

            xmlw.Close()

        Catch ex As Exception
            ' A failure shows the exception and a message, and the program goes on without the
            ' file being updated.
            MsgBox(ex.ToString)
            MsgBox("設定ファイルの作成に失敗しました！")
        End Try

    End Sub

    '=====================================================================
    ' 起動時のソフトウェア設定 の最終設定を保存
    '=====================================================================
    Private Sub SaveSettings()

        Dim FileName As String = CurrentDirectory & "\Setting.xml"
        Dim xmlsetting As XmlWriterSettings = New XmlWriterSettings()

        xmlsetting.Indent = True
        xmlsetting.IndentChars = ("    ")
        xmlsetting.Encoding = System.Text.Encoding.UTF8

        Try
            Dim xmlw As XmlWriter = XmlWriter.Create(FileName, xmlsetting)

            xmlw.WriteStartElement("Initial_Settings_for_Den2Prog")

            xmlw.WriteComment("起動時のPICマイコンの名前です(Device Name)。")
            ' An empty DevName becomes an empty element. ReadSettings then reads "", which lacks
            ' the required prefix, so the label shows "Unknown" on the next start.
            If DevName <> "" Then
                xmlw.WriteElementString("DeviceName", DevName)
            Else
                xmlw.WriteElementString("DeviceName", Nothing)
            End If

            xmlw.WriteComment("起動時のハードウェアの種類です(初期設定は DEN2 + USB)。" & vbCrLf & _
                              "           DenDen-Kun with JDM programmer = JDMプログラマ組み込み型「電伝君」" & vbCrLf & _
                              "           DenDen-Kun with FT232R programmer = USB接続プログラマ組み込み型「電伝君」" & vbCrLf & _
                              "           JDM programmer = JDMプログラマ単体(JDM programmer only)" & vbCrLf & _
                              "           FT232R BitBang mode programmer = USBプログラマ単体(FT232R BitBang mode programmer only)" & vbCrLf & _
                              "  ")

            ' The first checked menu in this order decides which value is written.
            ' UnCheckMenuHardWare lets the mode routines keep only one of the four checked.
            If Menu_Den2_JDM.CheckState = CheckState.Checked Then
                xmlw.WriteElementString("Programmer", "DenDen-Kun with JDM programmer")
            ElseIf Menu_Den2_FT232R.CheckState = CheckState.Checked Then
                xmlw.WriteElementString("Programmer", "DenDen-Kun with FT232R programmer")
            ElseIf Menu_JDM.CheckState = CheckState.Checked Then
                xmlw.WriteElementString("Programmer", "JDM programmer")
            ElseIf Menu_FT232R.CheckState = CheckState.Checked Then
                xmlw.WriteElementString("Programmer", "FT232R BitBang mode programmer")
            Else
                xmlw.WriteElementString("Programmer", "DenDen-Kun with FT232R programmer")
            End If

            xmlw.WriteComment("JDMプログラマが使用するシリアルポートです(COM port name for the JDM programmer)。")
            ' With no port chosen, an empty element is written, and ReadSettings skips empty port
            ' names.
            If ActivePortName <> "" Then
                xmlw.WriteElementString("SerialPort", ActivePortName)
            Else
                xmlw.WriteElementString("SerialPort", Nothing)
            End If

            xmlw.WriteEndElement()

            xmlw.Close()

        Catch ex As Exception
            MsgBox(ex.ToString)
            MsgBox("設定ファイルの作成に失敗しました！")
        End Try

    End Sub

    '=====================================================================
    ' ユーザーID を更新
    '=====================================================================
    Private Sub UpdateUserID()
        Dim Sizes As Integer

        ' A mask of &H7F gives two hex digits for each ID. Any other mask gives one digit.
        If UserIDmask = &H7F Then       ' 14bit デバイス
            Sizes = 2
        Else
            Sizes = 1                   ' 12bit デバイス
        End If

        ' Each ID is masked before formatting. For example, UserID1 = &H3F05 with mask &H7F leaves
        ' &H05, shown as "05", and the four IDs are joined into one string.
        ValueUserID.Text = Dec2Hex(UserID1 And UserIDmask, Sizes) & _
                           Dec2Hex(UserID2 And UserIDmask, Sizes) & _
                           Dec2Hex(UserID3 And UserIDmask, Sizes) & _
                           Dec2Hex(UserID4 And UserIDmask, Sizes)
    End Sub

    '=====================================================================
    ' コンフィグレーション用ComboBoxをクリア
    '=====================================================================
    Sub ClearConfigCB()

        ' Hides and empties all 47 rows without disposing them. SetupConfigCB must have created
        ' the controls first.
        For j As Integer = 0 To 46

            AD(j).Visible = False
            AD(j).Text = ""
            BN(j).Visible = False
            BN(j).Text = ""
            LB(j).Visible = False
            LB(j).Text = ""
            CB(j).Visible = False
            CB(j).Items.Clear()

        Next

    End Sub

    '=====================================================================
    ' コンフィグレーション用ComboBoxの設置
    '=====================================================================
    Sub SetupConfigCB()

        ' The controls of the last setup are disposed with their fonts, which frees their window
        ' handles; Clear alone would only remove them.
        For Each c As Control In PanelAD.Controls.Cast(Of Control).Concat(PanelBN.Controls.Cast(Of Control)).Concat(PanelCB.Controls.Cast(Of Control)).ToArray()
            ' Each control's font is taken before Dispose so that it can be disposed as well.
            ' Every control made below gets its own font for this reason.
            Dim f As Font = c.Font
            c.Dispose()
            f.Dispose()
        Next
        PanelAD.Controls.Clear()                     ' コントロールをいったんクリアする
        PanelBN.Controls.Clear()
        PanelCB.Controls.Clear()

        ' Every control is docked Top, so the order in which they are added decides how they
        ' stack. Running from 46 down makes the rows come out in index order in all three panels.
        For j As Integer = 46 To 0 Step -1           ' ConfigWord に並べる
            AD(j) = New Label
            ' AD and BN rows are 40 px tall. In PanelCB each row is a 20 px label plus a 20 px
            ' combo box, so the three panels line up row by row. Even and odd rows alternate
            ' colours.
            AD(j).Height = 40
            AD(j).Width = 80
            AD(j).Dock = DockStyle.Top
            AD(j).Font = New Font("MS UI Gothic", 9, FontStyle.Bold)
            AD(j).ForeColor = Color.White
            AD(j).TextAlign = ContentAlignment.MiddleLeft
            If j Mod 2 = 0 Then
                AD(j).BackColor = Color.DarkSlateBlue
            Else
                AD(j).BackColor = Color.Indigo
            End If

            PanelAD.Controls.Add(AD(j))                  ' ユーザーコントロールをフォームに追加
            AD(j).Location = New Point(0, j * 40)

            BN(j) = New Label
            BN(j).Height = 40
            BN(j).Width = 90
            BN(j).Dock = DockStyle.Top
            BN(j).Font = New Font("MS UI Gothic", 9, FontStyle.Bold)
            BN(j).ForeColor = Color.Black
            BN(j).TextAlign = ContentAlignment.MiddleLeft
            If j Mod 2 = 0 Then
                BN(j).BackColor = Color.WhiteSmoke
            Else
                BN(j).BackColor = Color.Lavender
            End If

            PanelBN.Controls.Add(BN(j))                  ' ユーザーコントロールをフォームに追加
            BN(j).Location = New Point(0, j * 40)

            CB(j) = New ComboBox                         ' ComboBox
            ' CB_SelectedIndexChanged recovers the row index from this name, for example "CB7"
            ' gives row 7.
            CB(j).Name = "CB" + j.ToString()
            CB(j).Height = 20
            CB(j).Dock = DockStyle.Top
            CB(j).Location = New Point(0, j * 40 + 20)
            CB(j).Font = New Font("MS UI Gothic", 9, FontStyle.Regular)

            PanelCB.Controls.Add(CB(j))                  ' ユーザーコントロールをフォームに追加
            ' The old combo boxes were disposed above, so each new one gets exactly one handler.
            AddHandler CB(j).SelectedIndexChanged, AddressOf CB_SelectedIndexChanged ' インデックスチェンジ
            '-----------------------------------------------------
            LB(j) = New Label
            LB(j).Height = 20
            LB(j).Dock = DockStyle.Top
            LB(j).Font = New Font("MS UI Gothic", 8.5, FontStyle.Bold)
            LB(j).ForeColor = Color.Black
            LB(j).TextAlign = ContentAlignment.MiddleLeft
            If j Mod 2 = 0 Then
                LB(j).BackColor = Color.WhiteSmoke
            Else
                LB(j).BackColor = Color.Lavender
            End If

            PanelCB.Controls.Add(LB(j))                  ' ユーザーコントロールをフォームに追加
            LB(j).Location = New Point(0, j * 40)
            '-----------------------------------------------------
        Next

    End Sub

    '=====================================================================
    ' コンフィグレーションビットの選択
    '=====================================================================
    Private Sub CB_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)

        Dim ctlName As String
        Dim StrName As String
        Dim BitStr As String
        Dim index As Integer

        Dim ToolTipMsg As String

        ' The row index is read from the control name. "CB17" becomes "17" after the two-letter
        ' prefix is dropped, and Val gives 17.
        ctlName = DirectCast(sender, ComboBox).Name.ToString
        StrName = ctlName.Substring(2)
        index = Val(StrName)

        ' SelectedItem is the option text from column 6. Both the tooltip and the value change are
        ' looked up by that text, so option texts should be unique across the table.
        ' CalcConfigValue applies every row carrying the same text.
        BitStr = CB(index).SelectedItem

        ToolTipMsg = SearchToolTip(BitStr)
        ToolTipBit.SetToolTip(CB(index), ToolTipMsg)

        Call CalcConfigValue(BitStr)

        CB(0).Enabled = True                        ' Enableがfalseになっていた場合に備えて元に戻す
        ToolTipBit.SetToolTip(LB(0), "")

        ' Rows whose label reads "Reserved" or "Unimplemented" get a grey combo box, and all other
        ' rows get a white one.
        If (LB(index).Text <> "Reserved") And (LB(index).Text <> "Unimplemented") Then
            CB(index).BackColor = Color.White
        Else
            CB(index).BackColor = Color.Gainsboro
        End If

        ' Redraws the hex values of Config1 and Config2 that CalcConfigValue has just changed.
        Call UpdateConfig()                         ' configを更新

        ActiveControl = Nothing

    End Sub

    '=====================================================================
    ' コンフィグレーションビットを解析しコンボボックスにセット
    '=====================================================================
    Sub GetConfigBitGroupName()

        Dim NumGroup As Integer                       ' 文字の変換
        Dim 順番 As String

        Dim BitStr As String

        Try
            ' tmpConfig1 and tmpConfig2 collect the values of each group's order-"0" row. For
            ' example, two CONFIG1 groups whose first rows carry &H0004 and &H0020 give tmpConfig1
            ' = &H0024. ClearBuffer resets these sums, so this loop must run after ClearBuffer, or
            ' a second pass would add the values twice.
            For i As Integer = 0 To CfgRowCount - 1

                CfgRegName = CfgWord(i, 0)

                NumGroup = Val(CfgWord(i, 1))                   '　値の変換 String → Int

                CfgBitName = CfgWord(i, 2)

                CfgBitNameJP = CfgWord(i, 3)

                BitStr = CfgWord(i, 6)

                順番 = CfgWord(i, 9)

                Select Case CfgRegName                          ' コンフィグワード計算

                    Case "CONFIG1"      ' CONFIG1

                        ' MaskConfig1 is recomputed on every CONFIG1 row, so its final value is
                        ' the inverse of the last CONFIG1 row's column 5. Config1 becomes the
                        ' running default with those bits cleared.
                        If 順番 = "0" Then
                            tmpConfig1 = tmpConfig1 + Val(CfgWord(i, 8))
                        End If
                        defConfig1 = tmpConfig1
                        MaskConfig1 = Not Val(CfgWord(i, 5))
                        Config1 = defConfig1 And MaskConfig1

                    Case "CONFIG2"      ' CONFIG2

                        If 順番 = "0" Then
                            tmpConfig2 = tmpConfig2 + Val(CfgWord(i, 8))
                        End If
                        ' For CONFIG2, the default also adds the current row's column 5 value to
                        ' the running sum before the mask is applied.
                        defConfig2 = Val(CfgWord(i, 5)) + tmpConfig2
                        MaskConfig2 = Not Val(CfgWord(i, 5))
                        Config2 = defConfig2 And MaskConfig2

                End Select

                ' Every row adds one option to its group's combo box. Only order-"0" rows also set
                ' the labels and the shown text.
                Call SetConfigCB(NumGroup, 順番, BitStr)   ' コンボボックスにItemをセットする

            Next

            '-----------------------
        Catch ex As Exception           '例外
            ' An exception raised in this loop ends the processing of the remaining rows and
            ' leaves a yellow notice naming the device.
            MainH.txt = MainH.DevName & " のコンフィグビットの記述に誤りがあります！"

            Info.Text = MainH.txt
            Info.BackColor = Color.Yellow

        End Try

        ' DoEvents lets the form repaint after the rows are filled.
        Application.DoEvents()

    End Sub

    '=====================================================================
    ' コンフィグコンボボックスにItemをセット Call GetConfigBitGroupName
    '=====================================================================
    Private Sub SetConfigCB(ByVal numGroup As Integer, ByVal 順番 As String, ByVal BitStr As String)
        Try
            'コンボボックスに入れる配列 並んでいる文字
            If 順番 = "0" Then                                  ' 配列番号の書き方から config word に整列したものを選択

                AD(numGroup - 1).Text = CfgRegName
                AD(numGroup - 1).Visible = True

                BN(numGroup - 1).Text = CfgBitName
                BN(numGroup - 1).Visible = True
                LB(numGroup - 1).Text = CfgBitNameJP
                LB(numGroup - 1).Visible = True

                CB(numGroup - 1).Visible = True
            End If

            ' Options are appended in table order, so an item's position equals the number of
            ' earlier rows in the same group. RelocateConfig uses column 9 as that position, so
            ' the two must agree. For example, a group with orders "0", "1" and "2" gets items 0,
            ' 1 and 2.
            CB(numGroup - 1).Items.Add(BitStr)

            If 順番 = "0" Then
                ' The default option's text is what the combo box shows before any selection.
                CB(numGroup - 1).Text = BitStr
            End If

            If numGroup <= 0 And numGroup > 47 Then
                MainH.txt = MainH.DevName & " のコンフィグビットの定義が範囲外です！"

                Info.Text = MainH.txt
                Info.BackColor = Color.Yellow

            End If

            ' Repaints after each row while the controls fill.
            Application.DoEvents()

        Catch ex As Exception
            MainH.txt = ex.ToString
            MsgBox(MainH.txt, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    '=====================================================================
    ' Confogのbitを選択した bit に変更する
    '=====================================================================
    Public Sub RelocateConfig()
        Dim GroupNumber As Integer

        Try
            ' A row matches when its field bits in the configuration word equal its field value.
            ' For example, mask &H18 and value &H10 against Config1 = &H3FF3: &H18 And &H3FF3 =
            ' &H10, so that option is selected.
            For j As Integer = 0 To CfgRowCount - 1

                GroupNumber = Val(CfgWord(j, 1))            ' データの入っているCB番号

                If ((CfgWord(j, 0) = "CONFIG1" And _
                     (Val(CfgWord(j, 7)) And Config1) = Val(CfgWord(j, 8))) Or _
                     (CfgWord(j, 0) = "CONFIG2" And _
                     (Val(CfgWord(j, 7)) And Config2) = Val(CfgWord(j, 8)))) Then

                    ' SortCB sets SelectedIndex. When the index actually changes, this raises
                    ' CB_SelectedIndexChanged, which calls CalcConfigValue, rewrites the same
                    ' field with the same value, and refreshes the display.
                    CfgOrder = Val(CfgWord(j, 9))           ' 並びを指定

                    ' A False from SortCB ends the whole scan, so groups after that row keep their
                    ' previous selection.
                    If Not SortCB(GroupNumber, CfgOrder) Then
                        Exit Sub                            ' かならず一対一であるから、あればすぐ抜ける
                    End If

                End If
            Next

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        Application.DoEvents()

    End Sub

    '=====================================================================
    ' グループ GroupNumber のコンボボックスで CfgOrder 番目の項目を選択する
    '=====================================================================
    Private Function SortCB(ByVal GroupNumber As Integer, ByVal CfgOrder As Integer) As Boolean

        ' Accepts group numbers 1 to 47 and an item index inside the combo box. For example, order
        ' 5 in a group with three items returns False without selecting anything.
        If GroupNumber < 1 Or GroupNumber > 47 Then Return False
        If CfgOrder < 0 Or CfgOrder >= CB(GroupNumber - 1).Items.Count Then Return False

        CB(GroupNumber - 1).SelectedIndex = CfgOrder
        Return True

    End Function

    '=====================================================================
    ' config name の設定から値を設定する
    '=====================================================================
    Private Sub CalcConfigValue(ByVal コンフィグビット名 As String)

        ' All 201 rows are scanned, not only CfgRowCount. Rows emptied by ClearBuffer have "" in
        ' column 6, so they match only an empty name.
        For j As Integer = 0 To 200                                             ' 0 ～ 200 全体を調べる

            If CfgWord(j, 6) = コンフィグビット名 Then                          ' 取得 bit name が一致したら

                If CfgWord(j, 0) = "CONFIG1" Then
                    ' The field's bits are cleared and the row's value is added. For example,
                    ' Config1 = &H3FFF with mask &H18 and value &H10 gives &H3FE7 + &H10 = &H3FF7.
                    ' The addition acts as a bitwise Or only while the value's bits stay inside
                    ' the mask.
                    Config1 = (Config1 And Not CfgWord(j, 7)) + CfgWord(j, 8)
                End If

                If CfgWord(j, 0) = "CONFIG2" Then
                    Config2 = (Config2 And Not CfgWord(j, 7)) + CfgWord(j, 8)
                End If

            End If

        Next

        ' Both words are cut to 14 bits, so any carry or sign bits from the arithmetic above are
        ' dropped.
        Config1 = Config1 And &H3FFF                                            ' 14bit Device
        Config2 = Config2 And &H3FFF                                            ' 14bit Device

        Application.DoEvents()

        '-----------------------
        ' フォーカスを外す
        '-----------------------
        ActiveControl = Nothing

    End Sub

    '=====================================================================
    ' config name からコンフィグビットを調べ tool tip 用 text を取得する
    '=====================================================================
    Private Function SearchToolTip(ByVal BitName As String) As String

        ' Returns column 10 of the first row whose option text matches. When nothing matches, ""
        ' clears the tooltip.
        For j As Integer = 0 To 200

            If CfgWord(j, 6) = BitName Then
                Return CfgWord(j, 10)
            End If

        Next

        Return ""

    End Function

    '=====================================================================
    ' コンフィグビットの値を読み取り、表示を更新
    '=====================================================================
    Sub UpdateConfig()

        ' A second configuration word is shown only when Cfg2Addr is above zero. The first word
        ' always shows its address and value, for example Config1 = &H3FF7 is displayed as
        ' "3FF7h".
        If (Cfg2Addr > 0) Then
            LabelConfig1.Text = Dec2Hex(Cfg1Addr, 4) & "h 番地："
            ValueCfg1.Text = Dec2Hex(Config1, 4) + "h"

            LabelConfig2.Text = Dec2Hex(Cfg2Addr, 4) & "h 番地："
            ValueCfg2.Text = Dec2Hex(Config2, 4) + "h"

            LabelConfig1.Visible = True
            ValueCfg1.Visible = True
            LabelConfig2.Visible = True
            ValueCfg2.Visible = True

        Else
            LabelConfig1.Text = Dec2Hex(Cfg1Addr, 4) & "h 番地："
            ValueCfg1.Text = Dec2Hex(Config1, 4) + "h"

            LabelConfig2.Text = ""
            ValueCfg2.Text = ""

            LabelConfig1.Visible = True
            ValueCfg1.Visible = True
            LabelConfig2.Visible = False
            ValueCfg2.Visible = False
        End If

    End Sub

    '=====================================================================
    ' データバッファをクリア
    '=====================================================================
    Private Sub ClearBuffer()

        Dim i As Integer
        Dim j As Integer

        '--------------------------------------------------
        For i = 0 To (2 * CodeSize + 1) Step 2
            CodeInHex(i) = &HFF
            CodeInHex(i + 1) = &H3F
        Next
        '--------------------------------------------------
        For i = 0 To (2 * CodeSize + 1) Step 2
            Code(i) = &HFF
            Code(i + 1) = &H3F
        Next
        '--------------------------------------------------
        For i = 0 To (2 * CodeSize + 1) Step 2
            CodeInDev(i) = &HFF
            CodeInDev(i + 1) = &H3F
        Next
        '--------------------------------------------------
        If DataSize > 0 Then
            ' The data buffer is filled byte by byte for indexes 0 to 2 * DataSize + 1, and only
            ' when the device has data memory.
            For i = 0 To (2 * DataSize + 1) Step 1
                EEData(i) = &HFF
            Next
        End If
        '--------------------------------------------------
        For i = 0 To 8191 Step 2              ' 2byteずつ
            ' The test buffer is always cleared in full: 8192 bytes, which is 4096 words of
            ' &H3FFF.
            TestMemData(i) = &HFF
            TestMemData(i + 1) = &H3F
        Next
        '--------------------------------------------------
        For i = 0 To 7
            ' Eight ID bytes are set to &HFF, and the four combined IDs to &H3FFF.
            UserID(i) = &HFF
        Next

        UserID1 = &H3FFF
        UserID2 = &H3FFF
        UserID3 = &H3FFF
        UserID4 = &H3FFF
        '------------------------------------------------------
        ' Config word ワードバッファ
        '------------------------------------------------------
        For i = 0 To 200
            For j = 0 To 10
                ' CfgWord is emptied here, so ReadCfgStr must run again before the configuration
                ' rows can be used. DeviceSettings and OpenFile both do this.
                CfgWord(i, j) = ""
            Next
        Next

        ' The block below sets Config1 and Config2 to 0, so that is the value they leave with.
        Config1 = CFG1
        Config2 = CFG2

        Osccal1 = 0
        Osccal2 = 0
        OsccalL = 0
        OsccalH = 0
        Osccal1L = 0
        Osccal1H = 0
        bufOsccal1 = 0
        bufOsccal2 = 0
        Osccal2L = 0
        Osccal2H = 0
        bufConfig1 = 0
        bufConfig2 = 0
        Config1 = 0
        Config2 = 0
        defConfig1 = 0
        defConfig2 = 0
        ' The sums are reset so that GetConfigBitGroupName starts from zero on its next pass.
        tmpConfig1 = 0
        tmpConfig2 = 0
        '-------------------------------------------
        SuspendLayout()
        '--------------
        For j = 46 To 0 Step -1

            ' Hides every configuration row, which needs the controls from SetupConfigCB to exist.
            AD(j).Visible = False
            AD(j).Text = ""

            BN(j).Visible = False
            BN(j).Text = ""

            LB(j).Visible = False
            LB(j).Text = ""

            CB(j).Visible = False
            CB(j).Items.Clear()

        Next
        '--------------
        ResumeLayout()
        '-------------------------------------------
        '-----------------------
        ' コードのエリアを更新
        '-----------------------
        Call UpdateCodeWindow()
        '-----------------------
        ' EEPROMのエリアを更新
        '-----------------------
        Call UpdateEepromWindow()
        '-----------------------
        ' configを更新
        '-----------------------
        Call UpdateConfig()
        '-----------------------
        ' ユーザーＩＤを更新
        '-----------------------
        Call UpdateUserID()

    End Sub

    '=====================================================================
    ' ハードウェアの設定
    '=====================================================================
    Private Sub HW_Setting()

        ' Mode 4 (serial) needs no preparation here. Mode 16 (USB) only searches for the chip and
        ' stops if it is not found.
        Select Case ProgType
            Case 4                  ' JDM

            Case 16                 ' FT232R

                If Not Search_FTDI_Chip() Then Exit Sub

        End Select

    End Sub

    '=====================================================================
    ' ハードウェアを選択するメニューをすべて uncheck
    '=====================================================================
    Private Sub UnCheckMenuHardWare()

        ' Each mode routine calls this and then checks its own item, which keeps one programmer
        ' item checked for SaveSettings to read.
        Menu_Den2_JDM.Checked = False
        Menu_Den2_FT232R.Checked = False
        Menu_JDM.Checked = False
        Menu_FT232R.Checked = False

    End Sub

    '=====================================================================
    ' JDMプログラマ組み込み型「電伝君」がクリックされた
    '=====================================================================
    Private Sub Menu_Den2_JDM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_Den2_JDM.Click

        Call Den2_JDM_Click()

    End Sub

    '=====================================================================
    ' JDMプログラマ組み込み型「電伝君」を選択
    '=====================================================================
    Private Sub Den2_JDM_Click()

        ' The robot mode with the serial programmer sets ProgType 4 and Robot True, and enables
        ' the serial port list.
        Call UnCheckMenuHardWare()                              ' ハードウェアを選択するメニューをすべて uncheck

        Menu_Den2_JDM.CheckState = CheckState.Checked           ' チェックを入れる

        ProgType = 4                                            ' プログラム種類選択 (JDM)
        Robot = True                                            ' ロボットカードあり

        Me.Text = "Den2Prog for DenDen-Kun with JDM programmer"

        ComboBoxSerialPort.Enabled = True
        '-----------------------
        ' デバイスの選択
        '-----------------------
        Dim i As Integer

        ' Only the menu entry named by DEN2JDMDEVNAME stays enabled, and it is selected through
        ' DeviceSelected. That rebuilds the configuration and clears every buffer, so switching
        ' modes discards loaded data. If no entry has that text, every entry is disabled and the
        ' device stays as it was.
        If DEN2JDMDEVNAME <> "" Then
            For i = 0 To 25                                     ' すべてのメニューをスキャン
                If Dev(i).Text = DEN2JDMDEVNAME Then
                    MainH.DevName = DEN2JDMDEVNAME              ' 成功したら取得マイコンを dev にする
                    Dev(i).Enabled = True
                    Call DeviceSelected(MainH.DevName)
                Else
                    Dev(i).Enabled = False                      ' 該当なしは無効にする
                End If
            Next
        Else
            ' An empty name is replaced by the default before the same scan runs.
            DEN2JDMDEVNAME = "PIC16F84A"                        ' デフォルト値

            For i = 0 To 25                                     ' すべてのメニューをスキャン
                If Dev(i).Text = DEN2JDMDEVNAME Then
                    MainH.DevName = DEN2JDMDEVNAME              ' 成功したら取得マイコンを dev にする
                    Dev(i).Enabled = True
                    Call DeviceSelected(MainH.DevName)
                Else
                    Dev(i).Enabled = False                      ' 該当なしは無効にする
                End If
            Next
        End If

    End Sub

    '=====================================================================
    ' USB接続プログラマ組み込み型「電伝君」がクリックされた
    '=====================================================================
    Private Sub Menu_Den2_FT232R_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_Den2_FT232R.Click

        Call Den2_FT232R_Click()

    End Sub

    '=====================================================================
    ' USB接続プログラマ組み込み型「電伝君」を選択
    '=====================================================================
    Private Sub Den2_FT232R_Click()

        ' The robot mode with the USB programmer sets ProgType 16 and Robot True. The serial port
        ' list is disabled because this mode does not use it.
        Call UnCheckMenuHardWare()                              ' ハードウェアを選択するメニューをすべて uncheck

        Menu_Den2_FT232R.CheckState = CheckState.Checked        ' チェックを入れる

        ProgType = 16                                           ' プログラム種類選択 (FT232R)
        Robot = True                                            ' ロボットカードあり

        Me.Text = "Den2Prog for DenDen-Kun with FT232R programmer"

        ComboBoxSerialPort.Enabled = False
        '-----------------------
        ' デバイスの選択
        '-----------------------
        Dim i As Integer

        ' Works like the serial robot mode but uses DEN2USBDEVNAME. Only the matching entry stays
        ' enabled, and selecting it clears the buffers.
        If DEN2USBDEVNAME <> "" Then
            For i = 0 To 25                                     ' すべてのメニューをスキャン
                If Dev(i).Text = DEN2USBDEVNAME Then
                    MainH.DevName = DEN2USBDEVNAME              ' 成功したら取得マイコンを dev にする
                    Dev(i).Enabled = True
                    Call DeviceSelected(MainH.DevName)
                Else
                    Dev(i).Enabled = False                      ' 該当なしは無効にする
                End If
            Next
        Else
            DEN2USBDEVNAME = "PIC16F1827"                       ' デフォルト値

            For i = 0 To 25                                     ' すべてのメニューをスキャン
                If Dev(i).Text = DEN2USBDEVNAME Then
                    MainH.DevName = DEN2USBDEVNAME              ' 成功したら取得マイコンを dev にする
                    Dev(i).Enabled = True
                    Call DeviceSelected(MainH.DevName)
                Else
                    Dev(i).Enabled = False                      ' 該当なしは無効にする
                End If
            Next
        End If

        ' The chip is looked for right away and the result is not used here. Preparation searches
        ' again before each operation.
        Call Search_FTDI_Chip()                                 ' FTDIチップを検索

    End Sub

    '=====================================================================
    ' JDMプログラマ単体がクリックされた
    '=====================================================================
    Private Sub Menu_JDM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_JDM.Click

        Call JDM_Click()

    End Sub

    '=====================================================================
    ' JDMプログラマ単体を選択
    '=====================================================================
    Private Sub JDM_Click()

        Call UnCheckMenuHardWare()                              ' ハードウェアを選択するメニューをすべて uncheck

        Menu_JDM.CheckState = CheckState.Checked                ' チェックを入れる

        ProgType = 4                                            ' プログラム種類選択 (JDM)
        Robot = False                                           ' ロボットカードなし

        Me.Text = "Den2Prog for JDM programmer"

        ComboBoxSerialPort.Enabled = True
        '-----------------------
        ' デバイスの選択
        '-----------------------
        Dim i As Integer

        ' The stand-alone serial mode enables every device. The current DevName is selected again,
        ' which clears the buffers. If DevName is empty or not in the menu, every entry ends
        ' unchecked and nothing is selected.
        For i = 0 To 25                                             ' すべてのメニューをスキャン

            Dev(i).Enabled = True                                   ' すべて有効に

            If Dev(i).Text = DevName Then
                Call DeviceSelected(DevName)
            Else
                Dev(i).Checked = False                              ' 該当デバイス以外のチェックマークを外す
            End If

        Next

    End Sub

    '=====================================================================
    ' FT232R BitBang mode プログラマ単体がクリックされた
    '=====================================================================
    Private Sub Menu_FT232R_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_FT232R.Click

        Call FT232R_Click()

    End Sub

    '=====================================================================
    ' FT232R BitBang mode プログラマ単体を選択
    '=====================================================================
    Private Sub FT232R_Click()

        Call UnCheckMenuHardWare()                              ' ハードウェアを選択するメニューをすべて uncheck

        Menu_FT232R.CheckState = CheckState.Checked             ' チェックを入れる

        ProgType = 16                                           ' プログラム種類選択 (FT232R)
        Robot = False                                           ' ロボットカードなし

        Me.Text = "Den2Prog for FT232R BitBang mode programmer"

        ComboBoxSerialPort.Enabled = False
        '-----------------------
        ' デバイスの選択
        '-----------------------
        Dim i As Integer

        For i = 0 To 25                                             ' すべてのメニューをスキャン

            ' The entry equal to DEN2JDMDEVNAME is disabled and unchecked, and all others are
            ' enabled. Because this branch is tested first, a DevName equal to that name is not
            ' selected again.
            If Dev(i).Text = DEN2JDMDEVNAME Then
                Dev(i).BackColor = Color.Honeydew
                Dev(i).Enabled = False
                Dev(i).Checked = False
            Else
                Dev(i).Enabled = True

                If Dev(i).Text = DevName Then
                    Call DeviceSelected(DevName)
                Else
                    Dev(i).Checked = False                      ' 該当デバイス以外のチェックマークを外す
                End If
            End If

        Next

        Call Search_FTDI_Chip()                                 ' FTDIチップを検索

    End Sub

    '=====================================================================
    ' デバイスの選択メニューをクリックした時のイベント
    '=====================================================================
    Private Sub MenuDevice_Selected(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim i As Integer

        ' The entry is identified by its Text. Every entry with that text is highlighted and
        ' passed to DeviceSettings, and all others are reset to the plain colour.
        Dim sp As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        Dim MenuTextName As String = sp.Text                            ' ラベルの設定
        '--------------
        For i = 0 To 25

            If Dev(i).Text <> MenuTextName Then                                 ' メニュー名が一致しなかった場合

                Dev(i).BackColor = Color.Honeydew
                Dev(i).Checked = False
            Else
                MainH.DevName = MenuTextName
                LabelDeviceName.Text = MainH.DevName

                Dev(i).BackColor = Color.PaleGreen
                Dev(i).Checked = True
                ' The return value is not used here, because DeviceSettings posts its own messages
                ' when it fails.
                DeviceSettings(MainH.DevName)
            End If
        Next
    End Sub

    '=====================================================================
    ' デバイスを選択する
    '=====================================================================
    Private Sub DeviceSelected(ByVal sDevName As String)
        Dim i As Integer

        ' DevName is set before the scan, even when no entry matches. For example, a name missing
        ' from the menu leaves every entry unchecked and DeviceSettings is not called.
        DevName = sDevName
        '--------------
        For i = 0 To 25

            If Dev(i).Text = sDevName Then                                      ' メニュー名が一致した場合

                MainH.DevName = sDevName
                LabelDeviceName.Text = MainH.DevName

                DeviceSettings(MainH.DevName)

                Dev(i).BackColor = Color.PaleGreen
                Dev(i).Checked = True

            Else
                Dev(i).BackColor = Color.Honeydew
                Dev(i).Checked = False
            End If

        Next

    End Sub

    '=====================================================================
    ' メニューが選択された時の処理
    '=====================================================================
    Private Function DeviceSettings(ByVal sName As String) As Boolean

        ' A name without the required prefix is rejected silently, before anything is reset.
        If Not sName.StartsWith("PIC") Then Return False

        MainH.DevName = sName                                       ' デバイスの名前

        ' The device routine in Device is chosen by exact name. The second case lists the names
        ' that share one routine.
        Select Case MainH.DevName

            Case "PIC16F84A"

                Call Device.Get_16F84A()                            ' PIC16F84A である

            Case "PIC12F1822", "PIC12LF1822", _
                 "PIC16F1823", "PIC16F1824", "PIC16F1825", "PIC16F1826", "PIC16F1827", "PIC16F1828", "PIC16F1829", _
                 "PIC16F1933", "PIC16F1934", "PIC16F1936", "PIC16F1937", "PIC16F1938", "PIC16F1939", "PIC16F1946", "PIC16F1947", _
                 "PIC16LF1933", "PIC16LF1934", "PIC16LF1936", "PIC16LF1937", "PIC16LF1938", "PIC16LF1939", "PIC16LF1946", "PIC16LF1947"

                Call Device.Get16F1XXX()

            ' An unsupported name leaves the previous configuration rows and buffers as they were.
            Case Else

                MainH.txt = "デバイス情報を取得できませんでした。"

                Info.Text = MainH.txt
                Info.BackColor = Color.Yellow

                MsgBox(MainH.DevName & " はサポートしていません。")

                Return False

        End Select

        ' The calls that follow must stay in this order. SetupConfigCB comes first because
        ' ClearBuffer touches the new controls. ClearBuffer empties CfgWord and the default sums
        ' before ReadCfgStr and GetConfigBitGroupName rebuild them. SetDefaultConfigValue needs
        ' the masks computed there, and RelocateConfig needs the filled combo boxes.
        Call SetupConfigCB()                                        ' コンフィグ表示用コントロールを配置
        '-----------------------
        ' バッファのクリア
        '-----------------------
        Call ClearBuffer()
        '-----------------------
        ' コードのエリアを更新
        '-----------------------
        Call UpdateCodeWindow()
        '-----------------------
        ' EEPROMのエリアを更新
        '-----------------------
        Call UpdateEepromWindow()
        '-----------------------
        ' コンフィグビットの定義の読み込み
        '-----------------------
        Call ReadCfgStr()                                           ' 選択 device のコンフィグレーションビットの定義を表示用配列にコピーする
        '-----------------------
        ' コンフィグビットを解析しコンボボックスにセット
        '-----------------------
        Call GetConfigBitGroupName()
        '-----------------------
        ' コンフィグビットの値を元にコンフィグワードの値を設定（初期設定値）
        '-----------------------
        Call SetDefaultConfigValue()
        '-----------------------
        ' コンフィグビットの配置
        '-----------------------
        Call RelocateConfig()
        '-----------------------
        ' configを更新
        '-----------------------
        Call UpdateConfig()
        '-----------------------
        ' ユーザーＩＤを更新
        '-----------------------
        Call UpdateUserID()

        MainH.txt = MainH.DevName & " が選択されました。"

        Info.Text = MainH.txt
        Info.BackColor = Color.LimeGreen

        ' In serial mode with no port chosen yet, the success notice gets a yellow reminder to
        ' pick a port.
        If ProgType = 4 Then                                        ' JDM
            If ActivePortName = "" Then

                MainH.txt = MainH.txt & vbCrLf & "シリアルポートを選択してください。"

                Info.Text = MainH.txt
                Info.BackColor = Color.Yellow

            End If
        End If

        '-----------------------
        ' フォーカスを外す
        '-----------------------
        ActiveControl = Nothing
        Return True

    End Function

    '=====================================================================
    ' シリアルポートを選択
    '=====================================================================
    Private Sub ComboBoxSerialPort_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxSerialPort.SelectedIndexChanged

        Dim PortName As String

        ' Only items starting with "COM" are taken. Any other item leaves ActivePortName
        ' unchanged.
        PortName = ComboBoxSerialPort.SelectedItem

        If Not PortName.StartsWith("COM") Then
            Exit Sub
        End If

        ActivePortName = PortName             ' COM Port

        MainH.txt = ActivePortName & " を使用します。"

        Info.Text = MainH.txt
        Info.BackColor = Color.LimeGreen

        '-----------------------
        ' フォーカスを外す
        '-----------------------
        ActiveControl = Nothing

    End Sub

    '=====================================================================
    ' コンフィグビットの定義の読み込み
    '=====================================================================
    Private Sub ReadCfgStr()

        Dim strLine As String
        Dim i As Integer                            ' For文用
        Dim CSV() As String                         ' CSV 配列型一次元可変
        ' CfgStr holds the selected device's configuration table, one comma-separated row per
        ' line.
        Dim CfgRead As IO.StringReader = New IO.StringReader(CfgStr)    ' StringReader
        '-----------------------
        ' バッファのクリア
        '-----------------------
        CfgRowCount = 0

        strLine = CfgRead.ReadLine()
        GroupCount = 0

        While strLine IsNot Nothing

            ' Split does not handle quoting, so a field cannot contain a comma. The fields are
            ' copied into the current row from column 0 upward.
            CSV = Split(strLine, ",")   '１行読み込み、Splitメソッドでカンマ区切り

            For i = 0 To UBound(CSV)
                CfgWord(CfgRowCount, i) = CSV(i)
            Next

            ' A line whose group column is "0" is not kept, because the count does not advance and
            ' the next line overwrites the same row. For example, a line starting "CONFIG1,0," is
            ' dropped, while "CONFIG1,2," becomes row n and raises the count to n + 1.
            If CfgWord(CfgRowCount, 1) <> "0" Then
                ' GroupCount ends as the group number of the last kept line. It equals the highest
                ' group only when lines are in ascending group order.
                GroupCount = Val(CfgWord(CfgRowCount, 1))             ' 値の変換 String → Int
                CfgRowCount = CfgRowCount + 1                         ' 行数をスキャン
            End If

            strLine = CfgRead.ReadLine()

        End While

        CfgRead.Close()

        ' Up to five groups keep the panels' layout height. For example, 12 groups make each panel
        ' 40 * 12 = 480 px tall.
        If GroupCount > 5 Then                          ' コンフィグビットのグループ数

            PanelAD.Height = 40 * GroupCount            ' panel の長さを決める
            PanelBN.Height = 40 * GroupCount
            PanelCB.Height = 40 * GroupCount

        End If

        ' The scroll area is always set to 40 px per group, so the container scrolls when the rows
        ' do not fit.
        SplitContainer1.Panel2.AutoScrollMinSize = New Size(0, 40 * GroupCount)      ' スクロールバーを付ける

    End Sub

    '=====================================================================
    ' コンフィグビットの値を元にコンフィグワードの値を設定（初期設定値）
    ' confビットを下で計算中の場合に CfgWord(0,7)=0、文字は "0" ではいけない
    '=====================================================================
    Private Sub SetDefaultConfigValue()
        ' Example: a last CONFIG1 row whose column 5 holds &H0080 gives MaskConfig1 = Not &H80,
        ' and &H3FFF And that mask = &H3F7F.
        bufConfig1 = &H3FFF And MaskConfig1
        bufConfig2 = &H3FFF And MaskConfig2
    End Sub

    '=====================================================================
    ' 終了 Program terminated
    '=====================================================================
    Private Sub ButtonExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonExit.Click

        ' Closes the port and USB device and saves both files. Me.Close then disposes the form,
        ' and its Disposed handler repeats the close and the save.
        If _PortOpen Then Call CloseComPort()

        Try
            Close_USB_Device()

        Catch ex As Exception
        End Try

        Call SaveDen2()                                         ' MCU.xml の保存( JDM組み込み用マイコンのPIC名 )
        Call SaveSettings()                                     ' Settings.xml の保存( 起動時のソフトウェア設定 )

        Me.Close()

    End Sub

    '=====================================================================
    ' メモリ表示の切り替え
    '=====================================================================
    Private Sub OptionButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptionButton.Click

        ' Switches between the collapsed size, 240 px tall with the memory tabs hidden, and the
        ' expanded size, 490 px tall with them shown. The width stays at 522 px.
        If OptionButton.CheckState = CheckState.Checked Then
            OptionButton.Text = "表示 ▼"
            OptionButton.ToolTipText = "Show memory window." & vbCrLf & _
                                       "メモリー内容を表示します。"
            Me.Width = 522
            Me.Height = 240
            TabControl.Visible = False
        Else
            OptionButton.Text = "表示 ▲"
            OptionButton.ToolTipText = "Hide memory window." & vbCrLf & _
                                       "メモリー内容を隠します。"
            Me.Width = 522
            Me.Height = 490
            TabControl.Visible = True

        End If
    End Sub

    '=====================================================================
    ' プログラムファイルを開くダイアログ「開く」
    '=====================================================================
    Private Sub ButtonLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLoad.Click

        ' The return value of OpenFile is not needed here; OpenFile reports its own result in
        ' Info.
        OpenFile()

        ActiveControl = Nothing

    End Sub

    '=====================================================================
    ' メニューより プログラムファイルを開くダイアログ「開く」
    '=====================================================================
    Private Sub MenuOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuOpen.Click

        OpenFile()

    End Sub

    '=====================================================================
    ' プログラムファイルを保存ダイアログ「保存」
    '=====================================================================
    Private Sub ButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSave.Click

        Call SaveFile()

    End Sub

    '=====================================================================
    ' メニューより プログラムファイルを保存ダイアログ「保存」
    '=====================================================================
    Private Sub MenuSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSave.Click

        Call SaveFile()

    End Sub

    '=====================================================================
    ' マイコンから読み取り
    '=====================================================================
    Private Sub ButtonRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRead.Click

        ' Reading needs no loaded file, so only the device, programmer and port are checked.
        If Not Preparation(False) Then Exit Sub                          ' ハードウェアの準備、ファイル名とデバイス名のチェック

        Call ReadDevice()

        ActiveControl = Nothing

    End Sub

    '=====================================================================
    ' すべて書き込む(プログラムメモリ、ユーザーID、コンフィグレーションメモリ、データEEPROM)
    '=====================================================================
    Private Sub ButtonWriteAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Preparation(True) also requires a loaded hex file name before writing.
        If Not Preparation(True) Then Exit Sub                           ' ハードウェアの準備、ファイル名とデバイス名のチェック

        Call WriteDeviceAll()

        ActiveControl = Nothing

    End Sub

    '=====================================================================
    '  書き込み
    '=====================================================================
    Private Sub ButtonWrite_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonWrite.Click

        ' Only the device, programmer and port are required. Whatever the buffers hold is written,
        ' for example data just read from another chip.
        If Not Preparation(False) Then Exit Sub                          ' ハードウェアの準備、ファイル名とデバイス名のチェック

        Call WriteDeviceAll()

        ActiveControl = Nothing

    End Sub

    '=====================================================================
    ' 照合
    '=====================================================================
    Private Sub ButtonVerify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonVerify.Click
        Dim result As Integer

        ' A loaded file is required because the buffers are compared against the device.
        If Not Preparation(True) Then Exit Sub                           ' ハードウェアの準備、ファイル名とデバイス名のチェック

        result = VerifyDevice(True)                                      ' 照合

        ' Result 1 has already been reported by VerifyDevice. Result 3 gets an extra line, 0 was
        ' reported inside VerifyDevice, and 2 is not returned when configuration is included.
        If result = 1 Then                                               ' 成功
            Exit Sub

        ElseIf result = 3 Then

            MainH.txt = MainH.txt & vbCrLf & "プログラム書き込みに失敗しました！"
            Call UpdateInfo(_Yellow)
            Exit Sub

        End If

    End Sub

    '=====================================================================
    ' 消去
    '=====================================================================
    Private Sub ButtonErase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonErase.Click

        If Not Preparation(False) Then Exit Sub                          ' ハードウェアの準備、ファイル名とデバイス名のチェック

        ' EraseDevice reports its own failures, including an undefined erase procedure.
        If Not EraseDevice() Then Exit Sub

        ActiveControl = Nothing

    End Sub

    '=====================================================================
    ' すべてのメモリが空白かどうかを調べる
    '=====================================================================
    Private Sub ButtonBlancCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBlancCheck.Click

        If Not Preparation(False) Then Exit Sub     ' ハードウェアの準備、デバイス名のチェック

        ' The display is then rebuilt from the device-side buffers, the same way ReadDevice does.
        If Not BlankCheck14() Then Exit Sub

        '----------------------------------------------
        ' 書き込まれていたデータを再表示
        '----------------------------------------------
        Code = CodeInDev.Clone()
        EEData = EEDataInDev.Clone()

        ' Each configuration word is its high byte times 256 plus its low byte. For example,
        ' CfgH(0) = &H3F and CfgL(0) = &HE4 give &H3FE4.
        Config1 = CfgH(0) * &H100 + CfgL(0)
        Config2 = CfgH(1) * &H100 + CfgL(1)
        ' Combine Bytes
        UserID1 = UserID(1) * 256 + UserID(0)
        UserID2 = UserID(3) * 256 + UserID(2)
        UserID3 = UserID(5) * 256 + UserID(4)
        UserID4 = UserID(7) * 256 + UserID(6)

        ' Selects the combo-box options that match the configuration just read.
        Call RelocateConfig()

        ' コードのエリアを更新
        Call UpdateCodeWindow()

        ' EEPROMのエリアを更新
        Call UpdateEepromWindow()

        ' configを更新
        Call UpdateConfig()

        ' ユーザーＩＤを更新
        Call UpdateUserID()

        ActiveControl = Nothing

    End Sub

    '=====================================================================
    ' プログラムメモリ
    '=====================================================================
    Private Sub bWriteProgram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bWriteProgram.Click

        If Not Preparation(False) Then Exit Sub                          ' ハードウェアの準備、ファイル名とデバイス名のチェック

        ' Writes only program memory, using the current buffer contents.
        If Not SelectLatchCountAndWriteFlash() Then Exit Sub             ' プログラムメモリ

    End Sub

    '=====================================================================
    ' ユーザーＩＤ を書き込む
    '=====================================================================
    Private Sub bWriteUserID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bWriteUserID.Click

        If Not Preparation(False) Then Exit Sub                          ' ハードウェアの準備、ファイル名とデバイス名のチェック

        ' Writes only the user ID locations.
        If Not WriteUserID14() Then Exit Sub                             ' ユーザーID

    End Sub

    '=====================================================================
    ' コンフィグレーション ワード を書き込む
    '=====================================================================
    Private Sub bWriteConfigWord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bWriteConfigWord.Click

        If Not Preparation(False) Then Exit Sub                          ' ハードウェアの準備、ファイル名とデバイス名のチェック

        ' Writes only the configuration words from Config1 and Config2.
        If Not WriteConfigurationMemory14() Then Exit Sub

    End Sub

    '=====================================================================
    ' データEEPROM に書き込む
    '=====================================================================
    Private Sub bWriteEEPROM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bWriteEEPROM.Click

        If Not Preparation(False) Then Exit Sub                          ' ハードウェアの準備、ファイル名とデバイス名のチェック

        ' On a device without data memory, this does nothing and shows no message.
        If DataSize > 0 Then                                             ' データメモリーが定義されているデバイスの場合

            If Not WriteEeprom14() Then Exit Sub

        End If

    End Sub

    '=====================================================================
    ' プログラムメモリ をコードプロテクトする
    '=====================================================================
    Private Sub bProtectCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bProtectCode.Click

        If Not Preparation(False) Then Exit Sub                         ' ハードウェアの準備、ファイル名とデバイス名のチェック

        ' Every bit set in CP is cleared in Config1, the result is cut to 14 bits, and only the
        ' configuration memory is written. The change stays in Config1, so later writes from this
        ' buffer keep it until a device or file is loaded again.
        Config1 = (Config1 And Not CP) And &H3FFF                       ' 14bit Device
        If Not WriteConfigurationMemory14() Then Exit Sub

        MainH.txt = "プログラムメモリ をコードプロテクトしました。"

        Call UpdateInfo(_LimeGreen)

    End Sub

    '=====================================================================
    ' データEEPROM をコードプロテクトする
    '=====================================================================
    Private Sub bProtectData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bProtectData.Click

        If Not Preparation(False) Then Exit Sub                         ' ハードウェアの準備、ファイル名とデバイス名のチェック

        ' When CPD is zero, nothing is written and no message is shown.
        If CPD > 0 Then

            Config1 = (Config1 And Not CPD) And &H3FFF                  ' 14bit Device
            If Not WriteConfigurationMemory14() Then Exit Sub

            MainH.txt = "データEEPROM をコードプロテクトしました。"

            Call UpdateInfo(_LimeGreen)

        End If

    End Sub

    '=====================================================================
    ' ファイル名とデバイス名のチェック
    '=====================================================================
    Public Function Preparation(ByVal bFile As Boolean) As Boolean

        ' The checks run in a fixed order: device name, then file name (only when bFile is True),
        ' then programmer, then port or USB chip. The first failure posts a yellow message and
        ' returns False.
        If (DevName = "") Then

            ActiveControl = Nothing                     ' フォーカスを外す

            MainH.txt = "マイコンの機種名が指定されていません。"

            Info.Text = MainH.txt
            Info.BackColor = Color.Yellow

            Return False

        End If

        If (bFile) Then                                 ' ファイル存在を調べる場合

            ' An empty HexFileName means no file has been loaded. This is checked only for
            ' operations that compare against or write a file.
            If (HexFileName = "") Then

                ActiveControl = Nothing                 ' フォーカスを外す

                MainH.txt = "プログラムファイル(Hexファイル)が読み込まれていません。"

                Info.Text = MainH.txt
                Info.BackColor = Color.Yellow

                Return False

            End If

        End If

        ' ProgType 0 means no programmer mode has been chosen.
        If (ProgType = 0) Then                          ' プログラマが指定されていない場合

            ActiveControl = Nothing                     ' フォーカスを外す

            MainH.txt = "プログラマが指定されていません。"

            Info.Text = MainH.txt
            Info.BackColor = Color.Yellow

            Return False

        End If
        '-----------------------
        ' ハードウェアの設定
        '-----------------------
        If (ProgType = 4) Then                          ' JDM

            ' Serial mode cannot run without a chosen COM port.
            If (ActivePortName = "") Then

                ActiveControl = Nothing                     ' フォーカスを外す

                MainH.txt = "シリアルポートが指定されていません。"

                Info.Text = MainH.txt
                Info.BackColor = Color.Yellow

                Return False

            End If

        End If

        If (ProgType = 16) Then                         ' FT232R

            ' FTDIチップの検索
            If Not Search_FTDI_Chip() Then Return False

            ' FT_Create_DeviceInfoList関数を呼び出して、
            ' LstDevsメンバー関数で見つかったデバイスの数をFT_Device_Countに格納する。
            Try
                ' An exception here is taken to mean the driver DLL cannot be loaded.
                FT_Status = GetFTDeviceCount()

            Catch ex As Exception
                ActiveControl = Nothing                     ' フォーカスを外す
                MainH.txt = "FTD2XX.DLL が見つかりません。"

                Info.Text = MainH.txt
                Info.BackColor = Color.Yellow
                Dim txt As String = "FTD2XX.DLL が見つかりません！" & vbCrLf & _
                                    "指定したプログラマを使用するには、FTDI の CDM ドライバが必要です。"
                MsgBox(txt, MsgBoxStyle.Exclamation)
                Return False

            End Try

            ' A failing status or fewer than one device stops the operation, and the port is
            ' marked as closed.
            If FT_Status <> FT_OK Then
                ActiveControl = Nothing                     ' フォーカスを外す
                MainH.txt = "FTDIデバイスの検索失敗！(GetFTDeviceCount = " & FT_Status.ToString & ")"

                Info.Text = MainH.txt
                Info.BackColor = Color.Yellow

                _PortOpen = False
                Return False

            ElseIf FT_Device_Count < 1 Then
                ActiveControl = Nothing                     ' フォーカスを外す
                MainH.txt = "接続されていません！(GetFTDeviceCount = " & FT_Status.ToString & ")"

                Info.Text = MainH.txt
                Info.BackColor = Color.Yellow

                _PortOpen = False
                Return False

            End If

        End If

        Return True

    End Function

    '=====================================================================
    ' hexをインポートする
    '=====================================================================
    Private Function ImportHex() As Boolean
        Dim OrgFileName As String

        ' The suffix test ignores case, so "prog.HEX" passes and "prog.txt" does not. Nothing is
        ' cleared first, so the device buffers must already be set up by an earlier device
        ' selection.
        If MainH.HexFileName.ToLower().EndsWith("hex") Then       '拡張子が hex で終わっているとき

            If ImportHexFile(MainH.HexFileName) Then        ' ImportHexFile 函数呼び出し
                ' After a good import, the configuration options are matched to the imported words
                ' and every display area is redrawn.
                Call RelocateConfig()                       ' コンフィグビットの配置
                ' コードのエリアを更新
                Call UpdateCodeWindow()
                ' EEPROMのエリアを更新
                Call UpdateEepromWindow()
                ' configを更新
                Call UpdateConfig()
                ' ユーザーＩＤを更新
                Call UpdateUserID()

                LabelHexFileName.Text = MainH.HexFileName       ' Hex file path

                OrgFileName = My.Computer.FileSystem.GetName(MainH.HexFileName)

                MainH.txt = OrgFileName & " を読み込みました。"

                Info.Text = MainH.txt
                Info.BackColor = Color.LimeGreen

            Else
                Return False
            End If

        Else
            MainH.HexFileName = ""
            LabelHexFileName.Text = ""

            MainH.txt = "ドラッグ アンド ドロップ したファイルは Hexファイルではありません。"

            Info.Text = MainH.txt
            Info.BackColor = Color.Yellow

            Return False

        End If

        Return True

    End Function

    '=====================================================================
    ' '開く' an Open File dialog.
    '=====================================================================
    Function OpenFile() As Boolean
        Dim OrgFileName As String

        ' On Cancel, nothing changes and False is returned.
        If OpenFileDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' ユーザーが OK する
            MainH.HexFileName = OpenFileDialog.FileName
            ' ファイルを閉じる
            FileClose()
            ' すべてに初期化
            ClearBuffer()
            ' コンフィグビット表示領域の初期設定
            Call ReadCfgStr()
            ' ClearBuffer emptied CfgWord, so the rows are rebuilt from the current device's
            ' CfgStr before the import. RelocateConfig, called after the import, then picks the
            ' options that match the imported words.
            Call GetConfigBitGroupName()

            If ImportHexFile(MainH.HexFileName) Then        ' ImportHexFile 函数呼び出し

                LabelHexFileName.Text = MainH.HexFileName       ' Hex file path

                Call RelocateConfig()                       ' コンフィグビットの配置
                ' コードのエリアを更新
                Call UpdateCodeWindow()
                ' EEPROMのエリアを更新
                Call UpdateEepromWindow()
                ' configを更新
                Call UpdateConfig()
                ' ユーザーＩＤを更新
                Call UpdateUserID()

                OrgFileName = My.Computer.FileSystem.GetName(MainH.HexFileName)

                MainH.txt = OrgFileName & " を読み込みました。"

                Info.Text = MainH.txt
                Info.BackColor = Color.LimeGreen

            End If

            ' True means the dialog was accepted, even if the import failed.
            Return True

        End If

        Return False

    End Function

    '=====================================================================
    ' '名前を付けて保存' an Save dialog.
    '=====================================================================
    Function SaveFile() As Boolean

        Dim OrgFileName As String

        If SaveFileDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

            OrgFileName = My.Computer.FileSystem.GetName(SaveFileDialog.FileName)

            ' A successful save is announced in green. The function returns True whenever the
            ' dialog was accepted.
            If SaveHexFile(SaveFileDialog.FileName) Then
                MainH.txt = OrgFileName & " に保存しました。"

                Info.Text = MainH.txt
                Info.BackColor = Color.LimeGreen
            End If

            Return True

        End If

        Return False

    End Function

    '=====================================================================
    ' プログラムを読み込む
    '=====================================================================
    Private Sub ReadDevice()

        ' The device ID is checked first, and a failure stops the read before any memory is
        ' touched.
        If Not ReadDeviceID14() Then Exit Sub

        MainH.txt = MainH.DevName & "から読み取っています。"

        Info.Text = MainH.txt
        Info.BackColor = Color.LimeGreen
        If Not ReadDevice14() Then          ' プログラムメモリを読み込む

            MainH.txt = "マイコンの読み取りに失敗しました。"

            Info.Text = MainH.txt
            Info.BackColor = Color.Yellow

            Exit Sub

        End If
        '----------------------------------------------
        ' EEPROM
        '----------------------------------------------
        If DataSize <> 0 Then                   ' データメモリーが定義されているデバイスの場合
            ' A failed data-memory read exits before anything is copied, so the display keeps its
            ' earlier contents.
            If Not ReadEeprom14() Then Exit Sub
        End If
        '----------------------------------------------
        ' Copies, so that the next read of the device leaves the buffer as it is.
        Code = CodeInDev.Clone()
        EEData = EEDataInDev.Clone()

        ' Rebuilds Config1, Config2 and the four IDs from the bytes read, high byte times 256 plus
        ' low byte.
        Config1 = CfgH(0) * &H100 + CfgL(0)
        Config2 = CfgH(1) * &H100 + CfgL(1)
        ' Combine Bytes
        UserID1 = UserID(1) * 256 + UserID(0)
        UserID2 = UserID(3) * 256 + UserID(2)
        UserID3 = UserID(5) * 256 + UserID(4)
        UserID4 = UserID(7) * 256 + UserID(6)

        Call RelocateConfig()
        ' コードのエリアを更新
        Call UpdateCodeWindow()
        ' EEPROMのエリアを更新
        Call UpdateEepromWindow()
        ' configを更新
        Call UpdateConfig()
        ' ユーザーＩＤを更新
        Call UpdateUserID()

        MainH.txt = MainH.DevName & " から読み取りました。"

        Info.Text = MainH.txt
        Info.BackColor = Color.LimeGreen

    End Sub

    '=====================================================================
    ' すべて書き込む
    '=====================================================================
    Private Sub WriteDeviceAll()
        '-----------------------
        ' ID ベリファイ
        '-----------------------
        If Not ReadDeviceID14() Then              ' デバイス ID の読み込み

            ' Stops before erasing when the device ID check fails.
            MainH.txt = MainH.txt & vbCrLf & "プログラム書き込みを中止しました。"
            Call UpdateInfo(_Yellow)

            Exit Sub

        End If
        '-----------------------
        ' 消去
        '-----------------------
        MainH.txt = MainH.DevName & " にプログラムを書き込みます。"

        Call UpdateInfo(_Azure)

        ' Erasing comes before writing. Any failure adds a stop notice and leaves the device as
        ' the failed step left it.
        If Not EraseDevice() Then

            MainH.txt = MainH.txt & vbCrLf & "プログラム書き込みを中止しました。"
            Call UpdateInfo(_Yellow)

            Exit Sub

        End If
        '-----------------------
        ' プログラムの書き込み
        '-----------------------
        If Not WriteDevice() Then

            MainH.txt = MainH.txt & vbCrLf & "プログラム書き込みに失敗しました！"
            Call UpdateInfo(_Yellow)

            Exit Sub

        End If
        '-----------------------
        ' プログラムの照合
        '-----------------------
        MainH.txt = MainH.DevName & " を照合しています。"

        Call UpdateInfo(_Azure)

        Dim result As Integer

        ' Verifying without configuration returns 2 on success, which falls through to the
        ' configuration write.
        result = VerifyDevice(False)

        If result = 0 Then
            Exit Sub
        ElseIf result = 3 Then

            MainH.txt = MainH.txt & vbCrLf & "プログラム書き込みに失敗しました！"
            Call UpdateInfo(_Yellow)
            Exit Sub

        End If

        ' The configuration is written only after program, ID and data memory have been verified,
        ' so those reads happen before the new configuration is in the device. The write's own
        ' result is not checked; VerifyConfigurationMemory14 decides whether the final success
        ' message appears.
        WriteConfigurationMemory14()                                  ' コンフィグレーションメモリーの書き込み

        If Not VerifyConfigurationMemory14() Then Exit Sub

        MainH.txt = "プログラム書き込みは完了しました。"

        Call UpdateInfo(_LimeGreen)

    End Sub

    '=====================================================================
    ' プログラムの書き込み
    '=====================================================================
    Private Function WriteDevice() As Boolean
        Dim bufUserID1, bufUserID2, bufUserID3, bufUserID4 As Integer

        ' Saves the four IDs so that WriteUserID14 gets the values held on entry, whatever the
        ' flash write leaves in them.
        bufUserID1 = UserID1
        bufUserID2 = UserID2
        bufUserID3 = UserID3
        bufUserID4 = UserID4

        MainH.txt = "書き込み中……"

        Call UpdateInfo(_Azure)
        '''''''''''''''''''''''''''''
        If (Cal1Addr = CodeSize) Then                                   ' 12F675KAM boot loader 対応

            CodeSize = (CodeSize - 1)                                   ' プログラムメモリーの書き込みアドレスをクロック調整値(Osccal)のアドレスから 1 番地前までに絞る

            If Not SelectLatchCountAndWriteFlash() Then
                CodeSize = (CodeSize + 1)
                Return False
            End If

            CodeSize = (CodeSize + 1)

        ElseIf Not SelectLatchCountAndWriteFlash() Then
            Return False
        End If
        '''''''''''''''''''''''''''''
        UserID1 = bufUserID1
        UserID2 = bufUserID2
        UserID3 = bufUserID3
        UserID4 = bufUserID4

        ' The ID locations are written next. The data memory is written only when the device has
        ' some, and any failure returns False at once.
        If Not WriteUserID14() Then                                     ' ID ロケーション

            Return False

        Else

            If DataSize > 0 Then                                        ' データEEPROMが定義されている場合
                If Not WriteEeprom14() Then
                    Return False
                End If
            End If

        End If

        Return True

    End Function

    '=====================================================================
    ' デバイスの消去
    '=====================================================================
    Private Function EraseDevice() As Boolean

        ' The erase routine is chosen by EraseAlgo, and two algorithm values share one bulk-erase
        ' routine. Any other value posts a message and returns False without erasing.
        Select Case EraseAlgo

            Case _12F6XX_16F6XX, _16F1XXX  ' PIC12F6XX, PIC16F6XX

                If Not BulkErase_12F6XX_16F6XX() Then Return False

            Case _16F62X                ' PIC16F62X

                If Not BulkErase_16F62X() Then Return False

            Case Else
                MainH.txt = MainH.DevName & " は消去の手順が定義されていません。"
                Call UpdateInfo(_Yellow)
                MsgBox(MainH.txt)

                Return False

        End Select

        Return True

    End Function

    '=====================================================================
    ' 照合 ターゲットハードウェア と ファイル で書き込まれた内容を比較
    ' return 1    = 成功
    ' return 2    = 照合成功(コンフィグは照合しない)
    ' ERROR = 3   = 照合に失敗しました ERROR
    ' ERROR = 0   = 照合に失敗しました ERROR
    '=====================================================================
    Private Function VerifyDevice(ByVal NeedConfig As Boolean) As Integer
        ' ErrorFlag counts the areas that failed. Every check runs even after an earlier one
        ' fails.
        Dim ErrorFlag As Integer = 0
        '-----------------------
        ''''''''''''''''''''''''''''''
        If ProgType = 16 Or _
           ProgType = 32 Then
            ' リセット(コードの書き込み時に MCLR が VPP になった可能性があるため)
            FT_Status = FT_ResetDevice(FT_Handle)
        End If

        ' If program memory is code-protected, nothing is compared and 0 is returned at once.
        If CP_CPD_Check(_Code) Then                   ' 保護(コードプロテクト)されている場合

            MainH.txt = "プログラムメモリは保護(コードプロテクト)されているので照合できません。"

            Call UpdateInfo(_Yellow)

            MsgBox(MainH.txt, MsgBoxStyle.Exclamation)

            Return 0

        End If

        If Not VerifyFlashMemory14() Then ErrorFlag = ErrorFlag + 1     ' Flash memory verification

        If Not VerifyUserID14() Then ErrorFlag = ErrorFlag + 1          ' User ID verification

        '----------------------------------------------
        ' EEPROM
        '----------------------------------------------
        If DataSize > 0 Then                            ' データメモリーが定義されているデバイスの場合

            ' Data protection is checked only after flash and IDs have been compared, and it also
            ' returns 0.
            If CP_CPD_Check(_DataEE) Then               ' データメモリーが保護(コードプロテクト)されている場合

                MainH.txt = "データEEPROMは保護(コードプロテクト)されていますので照合できません。"

                Call UpdateInfo(_Yellow)

                MsgBox(MainH.txt, MsgBoxStyle.Exclamation)

                Return 0

            End If

            If Not VerifyEeprom14() Then ErrorFlag = ErrorFlag + 1

        End If

        ' The configuration is compared only when the caller asks for it.
        If NeedConfig Then                              ' configも照合
            If Not VerifyConfigurationMemory14() Then ErrorFlag = ErrorFlag + 1
        End If

        ' A clean pass returns 1 with configuration and 2 without it. Any mismatch returns 3. For
        ' example, a matching flash with a mismatched ID makes ErrorFlag 1, which returns 3.
        If (ErrorFlag = 0) Then                         ' ErrorFlag =0

            If NeedConfig Then

                MainH.txt = MainH.DevName & " の照合を完了しました。メモリの内容が一致しました。"

                Call UpdateInfo(_LimeGreen)
                Return 1
            Else

                Return 2

            End If

        Else
            MainH.txt = MainH.DevName & " の照合エラー！　メモリの内容が一致しません。"

            Call UpdateInfo(_Yellow)

            Return 3

        End If

    End Function

    Private Sub LabelConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelConfig.Click

    End Sub

    '=====================================================================
    ' コードのエリアを更新
    '=====================================================================
    Public Sub UpdateCodeWindow()          ' データグリッドビューに表示
        Dim colStr(15) As String
        Dim asciiStr As String
        Dim j, rowNum, ColNum As Integer
        Dim hexStr As String
        Dim i As Integer
        Dim rowAdd As String

        With DataGridCode

            ' The grid is hidden while it is rebuilt and shown again at the end.
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None ' 列幅の自動調整なし
            .Visible = False                                            ' 表示しない
            ColNum = 8                                                  ' データの列の数 0 to ColNum - 1 の計算
            .ColumnCount = 1 + ColNum + 1                               ' 番地 1 + データ ColNum + ASCII 1
            .Columns(0).ReadOnly = True                                 ' アドレスの列
            .Columns((ColNum + 1)).ReadOnly = True                      ' ASCII コードの列
            ' One row holds eight words. For example, CodeSize 2047 gives (2047 + 1) / 8 = 256
            ' rows.
            rowNum = CInt((CodeSize + 1) / ColNum)                      ' 行数の計算
            .RowCount = rowNum                                          ' 行数設定
            .RowTemplate.Height = 18                                    ' 行の高さ
            '-----------------
            ' アドレス表示
            '-----------------

            .Columns(0).Width = 48                                      ' アドレスの幅
            .Columns(0).CellTemplate.Style.BackColor = Color.DarkCyan
            .Columns(0).CellTemplate.Style.ForeColor = Color.White
            .Columns(0).CellTemplate.Style.Font = New Font("Lucida Console", 8.25, FontStyle.Bold)
            .Columns(0).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns(0).ReadOnly = True
            '-----------------
            ' データ表示
            '-----------------
            For i = 1 To ColNum
                .Columns(i).Width = 40                              ' データの幅の指定
                ' A data cell accepts at most four characters, which is one word in hex.
                CType(DataGridCode.Columns(i), DataGridViewTextBoxColumn).MaxInputLength = 4
                .Columns(i).CellTemplate.Style.Font = New Font("Courier New", 8.25, FontStyle.Regular)
                .Columns(i).CellTemplate.Style.BackColor = Color.Azure
            Next
            '-----------------
            ' ASCII表示
            '-----------------
            .Columns((ColNum + 1)).ReadOnly = True
            .Columns((ColNum + 1)).Width = (20 * 8)
            .Columns((ColNum + 1)).CellTemplate.Style.Font = New Font("Courier New", 9, FontStyle.Regular)
            DataGridCode.Columns(ColNum + 1).CellTemplate.Style.BackColor = Color.AliceBlue
            ' ***************************************************
            ' アドレスとデータの列をクリアする
            ' ***************************************************
            .Rows.Clear()
            '-----------------
            ' 行数ループ
            '-----------------
            For rowIndex As Integer = 0 To (rowNum - 1)                     ' CodeSize　まで
                '-----------------
                ' 先頭番地 ( 例 : ８列の場合 0,8,..)
                '-----------------
                rowAdd = Dec2Hex(rowIndex * ColNum, 4)
                ' The row address is rowIndex * 8 in four hex digits, so row 2 starts at "0010".
                asciiStr = ""
                '-----------------
                ' 列数ループ
                '-----------------
                For i = 0 To (ColNum - 1)
                    Dim k As Integer

                    hexStr = ""
                    '-----------------
                    ' データ二回分のループ
                    '-----------------
                    For k = 0 To 1                                      ' データは２Byte 二個繰り返し

                        ' j starts at 0 on each call and runs across all rows. It reads two bytes
                        ' per cell, and the second byte is placed in front. For example, Code(0) =
                        ' &H8B and Code(1) = &H01 give "018B".
                        If Dec2Hex(Code(j), 2) = "" Then
                            hexStr = "3FFF" & hexStr
                        ElseIf Dec2Hex(Code(j), 2) <> "" Then
                            hexStr = Dec2Hex(Code(j), 2) & hexStr
                        End If

                        j = j + 1

                    Next

                    ' Keeps at most four characters of the combined word.
                    hexStr = Mid(hexStr, 1, 4)

                    colStr(i) = hexStr                                  ' 列の内容を取得 address + data
                    ' The text column adds the high byte's character and then the low byte's, for
                    ' each of the eight words.
                    asciiStr = asciiStr & Hex2Ascii(Code(j - 1))        ' ascii コードの取得
                    asciiStr = asciiStr & Hex2Ascii(Code(j - 2))

                Next

                colStr(ColNum) = asciiStr                               ' ascii コードを記録

                ' Each row gets the address, eight words and the text column.
                .Rows.Add(rowAdd, colStr(0), colStr(1), colStr(2), colStr(3), colStr(4), colStr(5), _
                                      colStr(6), colStr(7), colStr(ColNum))

            Next                                                        ' rowIndex

            .ClearSelection()

            Application.DoEvents()
            .Visible = True
        End With

    End Sub

    '=====================================================================
    ' EEPROMのエリアを更新
    '=====================================================================
    Private Sub UpdateEepromWindow()

        Dim hexStr As String
        Dim colStr(16) As String
        Dim j, rowNum, ColNum As Integer
        Dim asciiStr As String = ""
        Dim rowAdd As String
        Dim i As Integer
        '-----------------------
        With DataGridEEPROM
            '-----------------------
            ' データグリッドをセットアップ
            '-----------------------
            .Visible = False

            ' A device without data memory leaves the grid hidden, and the method returns.
            If DataSize = 0 Then Exit Sub

            ColNum = 16
            ' Sixteen bytes per row. For example, DataSize 255 gives (255 + 1) / 16 = 16 rows.
            rowNum = CInt((DataSize + 1) / ColNum)

            .RowCount = rowNum
            .RowTemplate.Height = 18
            .ColumnCount = 1 + ColNum + 1

            .Columns(ColNum + 1).CellTemplate.Style.BackColor = Color.AliceBlue
            .Columns(ColNum + 1).ReadOnly = True

            .Columns(ColNum + 1).Width = 145
            .Columns(ColNum + 1).CellTemplate.Style.Font = New Font("Courier New", 9, FontStyle.Regular)

            .Columns(0).Width = 38

            For i = 1 To ColNum
                .Columns(i).Width = 22
                .Columns(i).CellTemplate.Style.Font = New Font("Courier New", 8.25, FontStyle.Regular)
                .Columns(i).CellTemplate.Style.BackColor = Color.LightGoldenrodYellow
                CType(DataGridEEPROM.Columns(i), DataGridViewTextBoxColumn).MaxInputLength = 2
            Next

            .Columns(0).CellTemplate.Style.BackColor = Color.DarkGreen
            .Columns(0).CellTemplate.Style.ForeColor = Color.White
            .Columns(0).CellTemplate.Style.Font = New Font("Lucida Console", 8.25, FontStyle.Bold)
            .Columns(0).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns(0).ReadOnly = True
            ' クリア
            .Rows.Clear()
            ' ***************************************************
            ' アドレスとデータの列をセットアップ
            ' ***************************************************
            For rowIndex As Integer = 0 To (rowNum - 1)
                ' The row address is rowIndex * 16 in three hex digits, so row 2 is "020".
                rowAdd = Dec2Hex((rowIndex * 16), 3)
                asciiStr = ""

                For i = 0 To (ColNum - 1)
                    hexStr = ""
                    ' Each cell shows one byte as two hex digits, and j advances one byte per
                    ' cell.
                    If Dec2Hex(EEData(j), 2) = "" Then
                        hexStr = " FF" & hexStr
                    ElseIf Dec2Hex(EEData(j), 2) <> "" Then
                        hexStr = Dec2Hex(EEData(j), 2)
                    End If

                    hexStr = Mid(hexStr, 1, 2)
                    colStr(i) = hexStr
                    asciiStr = asciiStr & Hex2Ascii(EEData(j))
                    j = j + 1
                Next

                ' The text column holds one character for each of the 16 bytes in the row.
                colStr(ColNum) = asciiStr
                .Rows.Add(rowAdd, colStr(0), colStr(1), colStr(2), colStr(3), colStr(4), colStr(5), _
                                              colStr(6), colStr(7), colStr(8), colStr(9), colStr(10), colStr(11), colStr(12), colStr(13), colStr(14), _
                                              colStr(15), colStr(16))

            Next

            .ClearSelection()

            Application.DoEvents()
            .Visible = True

        End With

    End Sub

    '=====================================================================
    ' バイト値を表示用の文字に変換する
    '=====================================================================
    Function Hex2Ascii(ByVal iHex As Byte) As String

        ' Byte values below 33 and from 127 to 159 become a middle dot. Printable values pass
        ' through ChrW. For example, 65 gives "A", 10 gives a dot, and 200 gives ChrW(200).
        Select Case iHex
            Case Is < 33
                Return "·"
            Case Is < 127
                Return ChrW(iHex)
            Case Is < 160
                Return "·"
            Case Else
                Return ChrW(iHex)
        End Select

    End Function

End Class
