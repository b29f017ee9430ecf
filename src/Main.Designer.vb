<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main))
        Me.LabelHexFileName = New System.Windows.Forms.Label()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.LabelConfig = New System.Windows.Forms.Label()
        Me.LabelConfig1 = New System.Windows.Forms.Label()
        Me.LabelConfig2 = New System.Windows.Forms.Label()
        Me.LabelUserID = New System.Windows.Forms.Label()
        Me.Info = New System.Windows.Forms.Label()
        Me.TabCode = New System.Windows.Forms.TabPage()
        Me.DataGridCode = New System.Windows.Forms.DataGridView()
        Me.TabEEData = New System.Windows.Forms.TabPage()
        Me.DataGridEEPROM = New System.Windows.Forms.DataGridView()
        Me.TabConfig = New System.Windows.Forms.TabPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.ValueCfg2 = New System.Windows.Forms.Label()
        Me.ValueCfg1 = New System.Windows.Forms.Label()
        Me.ValueUserID = New System.Windows.Forms.Label()
        Me.PanelCB = New System.Windows.Forms.Panel()
        Me.PanelBN = New System.Windows.Forms.Panel()
        Me.PanelAD = New System.Windows.Forms.Panel()
        Me.CMenuFile = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.SerialPort = New System.IO.Ports.SerialPort(Me.components)
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.ToolStripMain = New System.Windows.Forms.ToolStrip()
        Me.ButtonLoad = New System.Windows.Forms.ToolStripButton()
        Me.ButtonSave = New System.Windows.Forms.ToolStripButton()
        Me.ButtonRead = New System.Windows.Forms.ToolStripButton()
        Me.ButtonWrite = New System.Windows.Forms.ToolStripButton()
        Me.ButtonSelectWrite = New System.Windows.Forms.ToolStripDropDownButton()
        Me.bWriteProgram = New System.Windows.Forms.ToolStripMenuItem()
        Me.bWriteUserID = New System.Windows.Forms.ToolStripMenuItem()
        Me.bWriteConfigWord = New System.Windows.Forms.ToolStripMenuItem()
        Me.bWriteEEPROM = New System.Windows.Forms.ToolStripMenuItem()
        Me.bProtectCode = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.bProtectData = New System.Windows.Forms.ToolStripMenuItem()
        Me.ButtonVerify = New System.Windows.Forms.ToolStripButton()
        Me.ButtonErase = New System.Windows.Forms.ToolStripButton()
        Me.ButtonBlancCheck = New System.Windows.Forms.ToolStripButton()
        Me.ButtonExit = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.TabControl = New System.Windows.Forms.TabControl()
        Me.ToolTipBit = New System.Windows.Forms.ToolTip(Me.components)
        Me.ProgressBar = New System.Windows.Forms.ProgressBar()
        Me.TableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ToolStripDev = New System.Windows.Forms.ToolStrip()
        Me.MenuHardWare = New System.Windows.Forms.ToolStripDropDownButton()
        Me.Menu_Den2_JDM = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menu_Den2_FT232R = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menu_JDM = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menu_FT232R = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuDevice = New System.Windows.Forms.ToolStripDropDownButton()
        Me.LabelDeviceName = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.ComboBoxSerialPort = New System.Windows.Forms.ToolStripComboBox()
        Me.OptionButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.TabCode.SuspendLayout()
        CType(Me.DataGridCode, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabEEData.SuspendLayout()
        CType(Me.DataGridEEPROM, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabConfig.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.CMenuFile.SuspendLayout()
        Me.ToolStripMain.SuspendLayout()
        Me.TabControl.SuspendLayout()
        Me.TableLayoutPanel.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.ToolStripDev.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelHexFileName
        '
        Me.LabelHexFileName.AutoEllipsis = True
        Me.LabelHexFileName.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelHexFileName.ForeColor = System.Drawing.Color.MediumBlue
        Me.LabelHexFileName.Location = New System.Drawing.Point(4, 0)
        Me.LabelHexFileName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelHexFileName.Name = "LabelHexFileName"
        Me.LabelHexFileName.Padding = New System.Windows.Forms.Padding(2, 3, 0, 0)
        Me.LabelHexFileName.Size = New System.Drawing.Size(350, 20)
        Me.LabelHexFileName.TabIndex = 1
        Me.LabelHexFileName.Text = "Hexファイル名"
        Me.ToolTip.SetToolTip(Me.LabelHexFileName, "Hex file name" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Den2Progのバッファに読み込まれ" & _
        "たプログラムファイル(Hexファイル)の" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "フルパス名が表示されます")
        Me.ToolTip.ShowAlways = True
        '
        'LabelConfig
        '
        Me.LabelConfig.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LabelConfig.AutoSize = True
        Me.LabelConfig.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelConfig.ForeColor = System.Drawing.Color.MediumBlue
        Me.LabelConfig.Location = New System.Drawing.Point(180, 11)
        Me.LabelConfig.Name = "LabelConfig"
        Me.LabelConfig.Size = New System.Drawing.Size(83, 17)
        Me.LabelConfig.TabIndex = 7
        Me.LabelConfig.Text = "Config. Word"
        Me.ToolTip.SetToolTip(Me.LabelConfig, "コンフィギュレーションワードが表示されます" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "クリックすると、専用のウインドウが開きます")
        '
        'LabelConfig1
        '
        Me.LabelConfig1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LabelConfig1.AutoSize = True
        Me.LabelConfig1.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelConfig1.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LabelConfig1.Location = New System.Drawing.Point(265, 11)
        Me.LabelConfig1.Name = "LabelConfig1"
        Me.LabelConfig1.Size = New System.Drawing.Size(65, 17)
        Me.LabelConfig1.TabIndex = 8
        Me.LabelConfig1.Text = "2007h番地"
        Me.ToolTip.SetToolTip(Me.LabelConfig1, "コンフィギュレーションワードの番地と値が16進数で表示されます" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "クリックする" & _
        "と、専用のウインドウが開きます")
        '
        'LabelConfig2
        '
        Me.LabelConfig2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LabelConfig2.AutoSize = True
        Me.LabelConfig2.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelConfig2.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LabelConfig2.Location = New System.Drawing.Point(376, 11)
        Me.LabelConfig2.Name = "LabelConfig2"
        Me.LabelConfig2.Size = New System.Drawing.Size(65, 17)
        Me.LabelConfig2.TabIndex = 9
        Me.LabelConfig2.Text = "2008h番地"
        Me.ToolTip.SetToolTip(Me.LabelConfig2, "コンフィギュレーションワードの番地と値が16進数で表示されます" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "クリックする" & _
        "と、専用のウインドウが開きます")
        '
        'LabelUserID
        '
        Me.LabelUserID.AutoSize = True
        Me.LabelUserID.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelUserID.ForeColor = System.Drawing.Color.MediumBlue
        Me.LabelUserID.Location = New System.Drawing.Point(7, 11)
        Me.LabelUserID.Margin = New System.Windows.Forms.Padding(2, 0, 2, 2)
        Me.LabelUserID.Name = "LabelUserID"
        Me.LabelUserID.Size = New System.Drawing.Size(65, 17)
        Me.LabelUserID.TabIndex = 10
        Me.LabelUserID.Text = "User ID："
        Me.ToolTip.SetToolTip(Me.LabelUserID, "ユーザーＩＤが設定されていた場合、その値が表示されます")
        '
        'Info
        '
        Me.Info.BackColor = System.Drawing.Color.Azure
        Me.Info.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Info.Location = New System.Drawing.Point(3, 22)
        Me.Info.Name = "Info"
        Me.Info.Size = New System.Drawing.Size(492, 75)
        Me.Info.TabIndex = 15
        Me.Info.Text = "Info"
        Me.ToolTip.SetToolTip(Me.Info, "Message window" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "操作の進行状況や結果、注意事項などが表示さ" & _
        "れます。")
        '
        'TabCode
        '
        Me.TabCode.Controls.Add(Me.DataGridCode)
        Me.TabCode.Location = New System.Drawing.Point(4, 27)
        Me.TabCode.Name = "TabCode"
        Me.TabCode.Padding = New System.Windows.Forms.Padding(3)
        Me.TabCode.Size = New System.Drawing.Size(498, 210)
        Me.TabCode.TabIndex = 0
        Me.TabCode.Text = "ユーザープログラム"
        Me.ToolTip.SetToolTip(Me.TabCode, "Program Memory")
        Me.TabCode.ToolTipText = "Program Memory"
        Me.TabCode.UseVisualStyleBackColor = True
        '
        'DataGridCode
        '
        Me.DataGridCode.AllowUserToAddRows = False
        Me.DataGridCode.AllowUserToDeleteRows = False
        Me.DataGridCode.AllowUserToResizeColumns = False
        Me.DataGridCode.AllowUserToResizeRows = False
        Me.DataGridCode.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridCode.ColumnHeadersVisible = False
        Me.DataGridCode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridCode.Location = New System.Drawing.Point(3, 3)
        Me.DataGridCode.Name = "DataGridCode"
        Me.DataGridCode.RowHeadersVisible = False
        Me.DataGridCode.RowTemplate.Height = 21
        Me.DataGridCode.Size = New System.Drawing.Size(492, 204)
        Me.DataGridCode.TabIndex = 0
        '
        'TabEEData
        '
        Me.TabEEData.Controls.Add(Me.DataGridEEPROM)
        Me.TabEEData.Location = New System.Drawing.Point(4, 27)
        Me.TabEEData.Name = "TabEEData"
        Me.TabEEData.Padding = New System.Windows.Forms.Padding(3)
        Me.TabEEData.Size = New System.Drawing.Size(498, 210)
        Me.TabEEData.TabIndex = 1
        Me.TabEEData.Text = "データEEPROM"
        Me.ToolTip.SetToolTip(Me.TabEEData, "Data EEPROM")
        Me.TabEEData.ToolTipText = "Data EEPROM"
        Me.TabEEData.UseVisualStyleBackColor = True
        '
        'DataGridEEPROM
        '
        Me.DataGridEEPROM.AllowUserToAddRows = False
        Me.DataGridEEPROM.AllowUserToDeleteRows = False
        Me.DataGridEEPROM.AllowUserToResizeColumns = False
        Me.DataGridEEPROM.AllowUserToResizeRows = False
        Me.DataGridEEPROM.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridEEPROM.ColumnHeadersVisible = False
        Me.DataGridEEPROM.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridEEPROM.Location = New System.Drawing.Point(3, 3)
        Me.DataGridEEPROM.Name = "DataGridEEPROM"
        Me.DataGridEEPROM.RowHeadersVisible = False
        Me.DataGridEEPROM.RowTemplate.Height = 21
        Me.DataGridEEPROM.Size = New System.Drawing.Size(492, 204)
        Me.DataGridEEPROM.TabIndex = 0
        '
        'TabConfig
        '
        Me.TabConfig.Controls.Add(Me.SplitContainer1)
        Me.TabConfig.Location = New System.Drawing.Point(4, 27)
        Me.TabConfig.Name = "TabConfig"
        Me.TabConfig.Size = New System.Drawing.Size(498, 210)
        Me.TabConfig.TabIndex = 2
        Me.TabConfig.Text = "コンフィギュレーション"
        Me.ToolTip.SetToolTip(Me.TabConfig, "Configuration Memory")
        Me.TabConfig.ToolTipText = "Configuration Memory"
        Me.TabConfig.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.ValueCfg2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ValueCfg1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ValueUserID)
        Me.SplitContainer1.Panel1.Controls.Add(Me.LabelConfig)
        Me.SplitContainer1.Panel1.Controls.Add(Me.LabelConfig2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.LabelUserID)
        Me.SplitContainer1.Panel1.Controls.Add(Me.LabelConfig1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.AutoScroll = True
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer1.Panel2.Controls.Add(Me.PanelCB)
        Me.SplitContainer1.Panel2.Controls.Add(Me.PanelBN)
        Me.SplitContainer1.Panel2.Controls.Add(Me.PanelAD)
        Me.SplitContainer1.Size = New System.Drawing.Size(498, 210)
        Me.SplitContainer1.SplitterDistance = 35
        Me.SplitContainer1.TabIndex = 19
        '
        'ValueCfg2
        '
        Me.ValueCfg2.AutoSize = True
        Me.ValueCfg2.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ValueCfg2.ForeColor = System.Drawing.Color.Green
        Me.ValueCfg2.Location = New System.Drawing.Point(442, 11)
        Me.ValueCfg2.Name = "ValueCfg2"
        Me.ValueCfg2.Size = New System.Drawing.Size(46, 17)
        Me.ValueCfg2.TabIndex = 13
        Me.ValueCfg2.Text = "Label1"
        '
        'ValueCfg1
        '
        Me.ValueCfg1.AutoSize = True
        Me.ValueCfg1.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ValueCfg1.ForeColor = System.Drawing.Color.Green
        Me.ValueCfg1.Location = New System.Drawing.Point(331, 11)
        Me.ValueCfg1.Name = "ValueCfg1"
        Me.ValueCfg1.Size = New System.Drawing.Size(46, 17)
        Me.ValueCfg1.TabIndex = 12
        Me.ValueCfg1.Text = "Label1"
        '
        'ValueUserID
        '
        Me.ValueUserID.AutoSize = True
        Me.ValueUserID.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ValueUserID.ForeColor = System.Drawing.Color.Green
        Me.ValueUserID.Location = New System.Drawing.Point(64, 11)
        Me.ValueUserID.Name = "ValueUserID"
        Me.ValueUserID.Size = New System.Drawing.Size(0, 17)
        Me.ValueUserID.TabIndex = 11
        '
        'PanelCB
        '
        Me.PanelCB.BackColor = System.Drawing.SystemColors.Control
        Me.PanelCB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelCB.Location = New System.Drawing.Point(170, 0)
        Me.PanelCB.Name = "PanelCB"
        Me.PanelCB.Size = New System.Drawing.Size(328, 171)
        Me.PanelCB.TabIndex = 2
        '
        'PanelBN
        '
        Me.PanelBN.BackColor = System.Drawing.SystemColors.Control
        Me.PanelBN.Dock = System.Windows.Forms.DockStyle.Left
        Me.PanelBN.Location = New System.Drawing.Point(80, 0)
        Me.PanelBN.Name = "PanelBN"
        Me.PanelBN.Size = New System.Drawing.Size(90, 171)
        Me.PanelBN.TabIndex = 1
        '
        'PanelAD
        '
        Me.PanelAD.BackColor = System.Drawing.SystemColors.Control
        Me.PanelAD.Dock = System.Windows.Forms.DockStyle.Left
        Me.PanelAD.Location = New System.Drawing.Point(0, 0)
        Me.PanelAD.Name = "PanelAD"
        Me.PanelAD.Size = New System.Drawing.Size(80, 171)
        Me.PanelAD.TabIndex = 0
        '
        'CMenuFile
        '
        Me.CMenuFile.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuOpen, Me.MenuSave})
        Me.CMenuFile.Name = "ContextMenuStripFile"
        Me.CMenuFile.Size = New System.Drawing.Size(208, 48)
        '
        'MenuOpen
        '
        Me.MenuOpen.Name = "MenuOpen"
        Me.MenuOpen.Size = New System.Drawing.Size(207, 22)
        Me.MenuOpen.Text = "Hexファイルを開く"
        Me.MenuOpen.ToolTipText = "プログラムファイルを開きます"
        '
        'MenuSave
        '
        Me.MenuSave.Name = "MenuSave"
        Me.MenuSave.Size = New System.Drawing.Size(207, 22)
        Me.MenuSave.Text = "Hexファイルに保存する"
        Me.MenuSave.ToolTipText = "電伝ライターに読み込まれているプログラムをHexファイルに保存します"
        '
        'SerialPort
        '
        Me.SerialPort.BaudRate = 115200
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.Filter = "Hex ファイル|*.hex|すべてのファイル|*.*"
        '
        'SaveFileDialog
        '
        Me.SaveFileDialog.Filter = "Hex ファイル|*.hex|すべてのファイル|*.*"
        '
        'ToolStripMain
        '
        Me.ToolStripMain.AutoSize = False
        Me.ToolStripMain.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripMain.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStripMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ButtonLoad, Me.ButtonSave, Me.ButtonRead, Me.ButtonWrite, Me.ButtonSelectWrite, Me.ButtonVerify, Me.ButtonErase, Me.ButtonBlancCheck, Me.ButtonExit, Me.ToolStripSeparator12})
        Me.ToolStripMain.Location = New System.Drawing.Point(0, 26)
        Me.ToolStripMain.Name = "ToolStripMain"
        Me.ToolStripMain.Padding = New System.Windows.Forms.Padding(0, 3, 12, 3)
        Me.ToolStripMain.Size = New System.Drawing.Size(506, 52)
        Me.ToolStripMain.TabIndex = 17
        Me.ToolStripMain.Text = "ToolStrip1"
        '
        'ButtonLoad
        '
        Me.ButtonLoad.AutoSize = False
        Me.ButtonLoad.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ButtonLoad.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonLoad.ForeColor = System.Drawing.Color.DarkSalmon
        Me.ButtonLoad.Image = CType(resources.GetObject("ButtonLoad.Image"), System.Drawing.Image)
        Me.ButtonLoad.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ButtonLoad.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonLoad.Margin = New System.Windows.Forms.Padding(0, 1, 4, 2)
        Me.ButtonLoad.Name = "ButtonLoad"
        Me.ButtonLoad.Size = New System.Drawing.Size(52, 52)
        Me.ButtonLoad.Text = "Open"
        Me.ButtonLoad.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButtonLoad.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        Me.ButtonLoad.ToolTipText = "Open" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Hexファイル → Den2Progのバッファ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "開きます。"
        '
        'ButtonSave
        '
        Me.ButtonSave.AutoSize = False
        Me.ButtonSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ButtonSave.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonSave.ForeColor = System.Drawing.Color.Tomato
        Me.ButtonSave.Image = CType(resources.GetObject("ButtonSave.Image"), System.Drawing.Image)
        Me.ButtonSave.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ButtonSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonSave.Margin = New System.Windows.Forms.Padding(0, 1, 4, 2)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(52, 52)
        Me.ButtonSave.Text = "Save"
        Me.ButtonSave.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButtonSave.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        Me.ButtonSave.ToolTipText = "Save" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Den2Progのバッファ → Hexファイル" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "保存します。"
        '
        'ButtonRead
        '
        Me.ButtonRead.AutoSize = False
        Me.ButtonRead.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ButtonRead.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonRead.ForeColor = System.Drawing.Color.Tomato
        Me.ButtonRead.Image = CType(resources.GetObject("ButtonRead.Image"), System.Drawing.Image)
        Me.ButtonRead.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ButtonRead.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonRead.Margin = New System.Windows.Forms.Padding(0, 1, 4, 2)
        Me.ButtonRead.Name = "ButtonRead"
        Me.ButtonRead.Size = New System.Drawing.Size(52, 52)
        Me.ButtonRead.Text = "Read"
        Me.ButtonRead.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButtonRead.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        Me.ButtonRead.ToolTipText = "Read" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "マイコンのメモリー → Den2Progのバッファ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "読み取ります。"
        '
        'ButtonWrite
        '
        Me.ButtonWrite.AutoSize = False
        Me.ButtonWrite.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ButtonWrite.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonWrite.ForeColor = System.Drawing.Color.Tomato
        Me.ButtonWrite.Image = CType(resources.GetObject("ButtonWrite.Image"), System.Drawing.Image)
        Me.ButtonWrite.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ButtonWrite.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonWrite.Name = "ButtonWrite"
        Me.ButtonWrite.Size = New System.Drawing.Size(52, 52)
        Me.ButtonWrite.Text = "Write"
        Me.ButtonWrite.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButtonWrite.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        Me.ButtonWrite.ToolTipText = "Write All" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Den2Progのバッ" & _
    "ファ → マイコンのメモリー" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "すべて書き込みます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'ButtonSelectWrite
        '
        Me.ButtonSelectWrite.AutoSize = False
        Me.ButtonSelectWrite.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ButtonSelectWrite.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.bWriteProgram, Me.bWriteUserID, Me.bWriteConfigWord, Me.bWriteEEPROM, Me.bProtectCode, Me.ToolStripSeparator1, Me.bProtectData})
        Me.ButtonSelectWrite.Image = CType(resources.GetObject("ButtonSelectWrite.Image"), System.Drawing.Image)
        Me.ButtonSelectWrite.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonSelectWrite.Name = "ButtonSelectWrite"
        Me.ButtonSelectWrite.Size = New System.Drawing.Size(14, 52)
        Me.ButtonSelectWrite.Text = "ToolStripButton1"
        Me.ButtonSelectWrite.ToolTipText = "Write Selected Memory" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "メモリを選択して書き込みます"
        '
        'bWriteProgram
        '
        Me.bWriteProgram.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bWriteProgram.Name = "bWriteProgram"
        Me.bWriteProgram.Size = New System.Drawing.Size(312, 22)
        Me.bWriteProgram.Text = "プログラムメモリ に書き込む"
        Me.bWriteProgram.ToolTipText = "Write Program Memory" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "プログラムメモリに書き込みます"
        '
        'bWriteUserID
        '
        Me.bWriteUserID.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bWriteUserID.Name = "bWriteUserID"
        Me.bWriteUserID.Size = New System.Drawing.Size(312, 22)
        Me.bWriteUserID.Text = "ユーザーＩＤ を書き込む"
        Me.bWriteUserID.ToolTipText = "Write User ID" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ユーザーＩＤを書き込みます"
        '
        'bWriteConfigWord
        '
        Me.bWriteConfigWord.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bWriteConfigWord.Name = "bWriteConfigWord"
        Me.bWriteConfigWord.Size = New System.Drawing.Size(312, 22)
        Me.bWriteConfigWord.Text = "コンフィギュレーション ワード を書き込む"
        Me.bWriteConfigWord.ToolTipText = "Write Configuration Word" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "コンフィギュレーションワードを書き込みます"
        '
        'bWriteEEPROM
        '
        Me.bWriteEEPROM.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bWriteEEPROM.Name = "bWriteEEPROM"
        Me.bWriteEEPROM.Size = New System.Drawing.Size(312, 22)
        Me.bWriteEEPROM.Text = "データEEPROM に書き込む"
        Me.bWriteEEPROM.ToolTipText = "Write Data EEPROM" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "データEEPROMに書き込みます"
        '
        'bProtectCode
        '
        Me.bProtectCode.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bProtectCode.Name = "bProtectCode"
        Me.bProtectCode.Size = New System.Drawing.Size(312, 22)
        Me.bProtectCode.Text = "プログラムメモリ をコードプロテクトする"
        Me.bProtectCode.ToolTipText = "Enable  Program Memory Code Protection" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "プ" & _
    "ログラムメモリをコードプロテクトします"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(309, 6)
        '
        'bProtectData
        '
        Me.bProtectData.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bProtectData.Name = "bProtectData"
        Me.bProtectData.Size = New System.Drawing.Size(312, 22)
        Me.bProtectData.Text = "データ EEPROM をコードプロテクトする"
        Me.bProtectData.ToolTipText = "Enable Data EEPROM Code Protection" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "データEEPROM をコードプロテクトし" & _
    "ます"
        '
        'ButtonVerify
        '
        Me.ButtonVerify.AutoSize = False
        Me.ButtonVerify.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ButtonVerify.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonVerify.ForeColor = System.Drawing.Color.Tomato
        Me.ButtonVerify.Image = CType(resources.GetObject("ButtonVerify.Image"), System.Drawing.Image)
        Me.ButtonVerify.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ButtonVerify.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonVerify.Margin = New System.Windows.Forms.Padding(4, 1, 4, 2)
        Me.ButtonVerify.Name = "ButtonVerify"
        Me.ButtonVerify.Size = New System.Drawing.Size(52, 52)
        Me.ButtonVerify.Text = "Verify"
        Me.ButtonVerify.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButtonVerify.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        Me.ButtonVerify.ToolTipText = "Verify" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Den2Progのバッファ ⇔ マイコンのメモリーの内容" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "一致するか調べます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'ButtonErase
        '
        Me.ButtonErase.AutoSize = False
        Me.ButtonErase.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ButtonErase.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonErase.ForeColor = System.Drawing.Color.Tomato
        Me.ButtonErase.Image = CType(resources.GetObject("ButtonErase.Image"), System.Drawing.Image)
        Me.ButtonErase.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ButtonErase.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonErase.Margin = New System.Windows.Forms.Padding(0, 1, 4, 2)
        Me.ButtonErase.Name = "ButtonErase"
        Me.ButtonErase.Size = New System.Drawing.Size(52, 52)
        Me.ButtonErase.Text = "Erase"
        Me.ButtonErase.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButtonErase.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        Me.ButtonErase.ToolTipText = "Erase" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "マイコンのメモリー内容を消去します" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'ButtonBlancCheck
        '
        Me.ButtonBlancCheck.AutoSize = False
        Me.ButtonBlancCheck.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ButtonBlancCheck.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonBlancCheck.ForeColor = System.Drawing.Color.Tomato
        Me.ButtonBlancCheck.Image = CType(resources.GetObject("ButtonBlancCheck.Image"), System.Drawing.Image)
        Me.ButtonBlancCheck.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ButtonBlancCheck.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonBlancCheck.Margin = New System.Windows.Forms.Padding(0, 1, 4, 2)
        Me.ButtonBlancCheck.Name = "ButtonBlancCheck"
        Me.ButtonBlancCheck.Size = New System.Drawing.Size(52, 52)
        Me.ButtonBlancCheck.Text = "Blank?"
        Me.ButtonBlancCheck.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButtonBlancCheck.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        Me.ButtonBlancCheck.ToolTipText = "Blank check" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "マイコンのメモリーが空白(消去された状態)かどうか" & _
    "を調べます" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'ButtonExit
        '
        Me.ButtonExit.AutoSize = False
        Me.ButtonExit.AutoToolTip = False
        Me.ButtonExit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ButtonExit.Image = CType(resources.GetObject("ButtonExit.Image"), System.Drawing.Image)
        Me.ButtonExit.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ButtonExit.ImageTransparentColor = System.Drawing.Color.Black
        Me.ButtonExit.Name = "ButtonExit"
        Me.ButtonExit.Size = New System.Drawing.Size(52, 52)
        Me.ButtonExit.Text = "終了"
        Me.ButtonExit.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        Me.ButtonExit.ToolTipText = "Exit Den2Prog" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Den2Prog を終了します。"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(6, 46)
        '
        'TabControl
        '
        Me.TabControl.Controls.Add(Me.TabCode)
        Me.TabControl.Controls.Add(Me.TabEEData)
        Me.TabControl.Controls.Add(Me.TabConfig)
        Me.TabControl.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TabControl.Location = New System.Drawing.Point(0, 211)
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.ShowToolTips = True
        Me.TabControl.Size = New System.Drawing.Size(506, 241)
        Me.TabControl.TabIndex = 18
        '
        'ToolTipBit
        '
        '
        'ProgressBar
        '
        Me.ProgressBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.ProgressBar.Location = New System.Drawing.Point(0, 0)
        Me.ProgressBar.Maximum = 8192
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(492, 21)
        Me.ProgressBar.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar.TabIndex = 19
        '
        'TableLayoutPanel
        '
        Me.TableLayoutPanel.ColumnCount = 1
        Me.TableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel.Controls.Add(Me.Panel1, 0, 2)
        Me.TableLayoutPanel.Controls.Add(Me.LabelHexFileName, 0, 0)
        Me.TableLayoutPanel.Controls.Add(Me.Info, 0, 1)
        Me.TableLayoutPanel.Location = New System.Drawing.Point(4, 81)
        Me.TableLayoutPanel.Name = "TableLayoutPanel"
        Me.TableLayoutPanel.RowCount = 3
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 75.0!))
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel.Size = New System.Drawing.Size(498, 124)
        Me.TableLayoutPanel.TabIndex = 22
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ProgressBar)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 100)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(492, 21)
        Me.Panel1.TabIndex = 20
        '
        'ToolStripDev
        '
        Me.ToolStripDev.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuHardWare, Me.ToolStripSeparator9, Me.MenuDevice, Me.LabelDeviceName, Me.ToolStripSeparator10, Me.ComboBoxSerialPort, Me.OptionButton, Me.ToolStripSeparator11})
        Me.ToolStripDev.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripDev.Name = "ToolStripDev"
        Me.ToolStripDev.Size = New System.Drawing.Size(506, 26)
        Me.ToolStripDev.TabIndex = 24
        Me.ToolStripDev.Text = "ToolStrip1"
        '
        'MenuHardWare
        '
        Me.MenuHardWare.AutoToolTip = False
        Me.MenuHardWare.BackColor = System.Drawing.SystemColors.Control
        Me.MenuHardWare.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Menu_Den2_JDM, Me.Menu_Den2_FT232R, Me.Menu_JDM, Me.Menu_FT232R})
        Me.MenuHardWare.Name = "MenuHardWare"
        Me.MenuHardWare.Size = New System.Drawing.Size(117, 23)
        Me.MenuHardWare.Text = "プログラマの選択"
        Me.MenuHardWare.ToolTipText = "Select Programmer" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "プログラマの選択"
        '
        'Menu_Den2_JDM
        '
        Me.Menu_Den2_JDM.AutoSize = False
        Me.Menu_Den2_JDM.BackColor = System.Drawing.Color.PaleGreen
        Me.Menu_Den2_JDM.CheckOnClick = True
        Me.Menu_Den2_JDM.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Menu_Den2_JDM.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Menu_Den2_JDM.Name = "Menu_Den2_JDM"
        Me.Menu_Den2_JDM.Size = New System.Drawing.Size(326, 26)
        Me.Menu_Den2_JDM.Text = "DenDen-Kun with JDM programmer"
        Me.Menu_Den2_JDM.ToolTipText = "JDMプログラマ組み込み型「電伝君」"
        '
        'Menu_Den2_FT232R
        '
        Me.Menu_Den2_FT232R.AutoSize = False
        Me.Menu_Den2_FT232R.BackColor = System.Drawing.Color.GreenYellow
        Me.Menu_Den2_FT232R.CheckOnClick = True
        Me.Menu_Den2_FT232R.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Menu_Den2_FT232R.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Menu_Den2_FT232R.Name = "Menu_Den2_FT232R"
        Me.Menu_Den2_FT232R.Size = New System.Drawing.Size(326, 26)
        Me.Menu_Den2_FT232R.Text = "DenDen-Kun with FT232R programmer"
        Me.Menu_Den2_FT232R.ToolTipText = "FT232Rプログラマ組み込み型「電伝君」"
        '
        'Menu_JDM
        '
        Me.Menu_JDM.AutoSize = False
        Me.Menu_JDM.BackColor = System.Drawing.Color.LemonChiffon
        Me.Menu_JDM.CheckOnClick = True
        Me.Menu_JDM.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Menu_JDM.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Menu_JDM.Name = "Menu_JDM"
        Me.Menu_JDM.Size = New System.Drawing.Size(326, 26)
        Me.Menu_JDM.Text = "JDM programmer"
        Me.Menu_JDM.ToolTipText = "JDMプログラマ単体"
        '
        'Menu_FT232R
        '
        Me.Menu_FT232R.AutoSize = False
        Me.Menu_FT232R.BackColor = System.Drawing.Color.Khaki
        Me.Menu_FT232R.CheckOnClick = True
        Me.Menu_FT232R.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Menu_FT232R.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Menu_FT232R.Name = "Menu_FT232R"
        Me.Menu_FT232R.Size = New System.Drawing.Size(326, 26)
        Me.Menu_FT232R.Text = "FT232R BitBang mode programmer"
        Me.Menu_FT232R.ToolTipText = "FT232R ビットバンモード・プログラマ単体"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 26)
        '
        'MenuDevice
        '
        Me.MenuDevice.AutoToolTip = False
        Me.MenuDevice.BackColor = System.Drawing.SystemColors.Control
        Me.MenuDevice.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.MenuDevice.Image = CType(resources.GetObject("MenuDevice.Image"), System.Drawing.Image)
        Me.MenuDevice.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MenuDevice.Name = "MenuDevice"
        Me.MenuDevice.Size = New System.Drawing.Size(105, 23)
        Me.MenuDevice.Text = "デバイスの選択"
        Me.MenuDevice.ToolTipText = "Select Device" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "デバイス(マイコン名)の選択"
        '
        'LabelDeviceName
        '
        Me.LabelDeviceName.ForeColor = System.Drawing.SystemColors.GrayText
        Me.LabelDeviceName.Name = "LabelDeviceName"
        Me.LabelDeviceName.Size = New System.Drawing.Size(68, 23)
        Me.LabelDeviceName.Text = "デバイス名"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 26)
        '
        'ComboBoxSerialPort
        '
        Me.ComboBoxSerialPort.Name = "ComboBoxSerialPort"
        Me.ComboBoxSerialPort.Size = New System.Drawing.Size(84, 26)
        Me.ComboBoxSerialPort.Text = "COMポート"
        '
        'OptionButton
        '
        Me.OptionButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.OptionButton.AutoSize = False
        Me.OptionButton.AutoToolTip = False
        Me.OptionButton.Checked = True
        Me.OptionButton.CheckOnClick = True
        Me.OptionButton.CheckState = System.Windows.Forms.CheckState.Checked
        Me.OptionButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.OptionButton.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptionButton.ForeColor = System.Drawing.Color.OrangeRed
        Me.OptionButton.Image = CType(resources.GetObject("OptionButton.Image"), System.Drawing.Image)
        Me.OptionButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OptionButton.Name = "OptionButton"
        Me.OptionButton.Size = New System.Drawing.Size(86, 23)
        Me.OptionButton.Text = "メモリ表示 ▼"
        Me.OptionButton.ToolTipText = "Show Memory Window" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "メモリーウインドウを表示します。"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(6, 26)
        '
        'Main
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.PaleTurquoise
        Me.ClientSize = New System.Drawing.Size(506, 452)
        Me.ContextMenuStrip = Me.CMenuFile
        Me.Controls.Add(Me.ToolStripDev)
        Me.Controls.Add(Me.TableLayoutPanel)
        Me.Controls.Add(Me.TabControl)
        Me.Controls.Add(Me.ToolStripMain)
        Me.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(522, 490)
        Me.MinimumSize = New System.Drawing.Size(522, 240)
        Me.Name = "Main"
        Me.Text = "Den2Prog"
        Me.TabCode.ResumeLayout(False)
        CType(Me.DataGridCode, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabEEData.ResumeLayout(False)
        CType(Me.DataGridEEPROM, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabConfig.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.CMenuFile.ResumeLayout(False)
        Me.ToolStripMain.ResumeLayout(False)
        Me.ToolStripMain.PerformLayout()
        Me.TabControl.ResumeLayout(False)
        Me.TableLayoutPanel.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ToolStripDev.ResumeLayout(False)
        Me.ToolStripDev.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelHexFileName As System.Windows.Forms.Label
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents SerialPort As System.IO.Ports.SerialPort
    Friend WithEvents LabelConfig As System.Windows.Forms.Label
    Friend WithEvents LabelConfig1 As System.Windows.Forms.Label
    Friend WithEvents LabelConfig2 As System.Windows.Forms.Label
    Friend WithEvents LabelUserID As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents CMenuFile As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Info As System.Windows.Forms.Label
    Friend WithEvents ToolStripMain As System.Windows.Forms.ToolStrip
    Friend WithEvents TabControl As System.Windows.Forms.TabControl
    Friend WithEvents TabCode As System.Windows.Forms.TabPage
    Friend WithEvents TabEEData As System.Windows.Forms.TabPage
    Friend WithEvents TabConfig As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents PanelCB As System.Windows.Forms.Panel
    Friend WithEvents PanelBN As System.Windows.Forms.Panel
    Friend WithEvents PanelAD As System.Windows.Forms.Panel
    Friend WithEvents ToolTipBit As System.Windows.Forms.ToolTip
    Friend WithEvents ProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents ButtonLoad As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButtonSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButtonRead As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButtonVerify As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButtonErase As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButtonBlancCheck As System.Windows.Forms.ToolStripButton
    Friend WithEvents TableLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents DataGridCode As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridEEPROM As System.Windows.Forms.DataGridView
    Friend WithEvents ValueUserID As System.Windows.Forms.Label
    Friend WithEvents ValueCfg2 As System.Windows.Forms.Label
    Friend WithEvents ValueCfg1 As System.Windows.Forms.Label
    Friend WithEvents ToolStripDev As System.Windows.Forms.ToolStrip
    Friend WithEvents MenuHardWare As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents Menu_Den2_JDM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Menu_Den2_FT232R As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Menu_JDM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Menu_FT232R As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LabelDeviceName As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ComboBoxSerialPort As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents OptionButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButtonExit As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuDevice As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ButtonWrite As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButtonSelectWrite As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents bWriteProgram As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents bWriteUserID As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents bWriteConfigWord As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents bWriteEEPROM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents bProtectCode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents bProtectData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator

End Class
