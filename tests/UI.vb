Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the tests' steps on one UI thread, as the program runs on one, and answers there what a
''' user would: each message box with OK, each file dialog with the file a test chose. What the
''' message boxes said is kept in Said.
''' </summary>
Module UI

    Public ReadOnly Said As New List(Of String)
    Private ReadOnly Steps As New Concurrent.BlockingCollection(Of Action)
    Private Worker As Thread
    Private Dialog As FileDialog
    Private DialogFile As String

    ''' <summary>
    ''' Program words 3001h, 0086h, 2802h, 1234h, user IDs 1 to 4, configuration words 3FE4h and
    ''' 1FFFh, EEPROM bytes 11h, 22h, 33h.
    ''' </summary>
    Public ReadOnly Sample As String = HexFile({&H3001, &H86, &H2802, &H1234}, {1, 2, 3, 4}, &H3FE4, &H1FFF, {&H11, &H22, &H33})

    Public ReadOnly Property Window As Global.WindowsApplication.Main
        Get
            Return Global.WindowsApplication.My.MyProject.Forms.Main
        End Get
    End Property

    Public ReadOnly Property SettingsFile As String
        Get
            Return Path.Combine(Application.StartupPath, "Setting.xml")
        End Get
    End Property

    Public ReadOnly Property McuFile As String
        Get
            Return Path.Combine(Application.StartupPath, "MCU.xml")
        End Get
    End Property

    ''' <summary>
    ''' Runs one step on the UI thread and waits for it; a step still running after three minutes
    ''' fails.
    ''' </summary>
    Public Sub Run(ByVal stepToRun As Action)
        If Worker Is Nothing Then
            Worker = New Thread(AddressOf Pump) With {.IsBackground = True}
            Worker.SetApartmentState(ApartmentState.STA)
            Worker.Start()
        End If
        Dim failure As Exception = Nothing
        Using done As New ManualResetEventSlim()
            Steps.Add(Sub()
                          Said.Clear()
                          Try
                              stepToRun()
                          Catch ex As Exception
                              failure = ex
                          End Try
                          done.Set()
                      End Sub)
            If Not done.Wait(TimeSpan.FromMinutes(3)) Then Throw New TimeoutException("The step did not end.")
        End Using
        If failure IsNot Nothing Then ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    Private Sub Pump()
        AddHandler Application.Idle, AddressOf Answer
        For Each stepToRun In Steps.GetConsumingEnumerable()
            stepToRun()
        Next
    End Sub

    Private Function Field(ByVal owner As Object, ByVal name As String) As Object
        Dim flags = BindingFlags.Instance Or BindingFlags.NonPublic
        Dim type = owner.GetType()
        While type.GetField(name, flags) Is Nothing
            type = type.BaseType
        End While
        Return type.GetField(name, flags).GetValue(owner)
    End Function

    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
        For Each box As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name = "MessageBoxForm").ToArray()
            Said.Add(CStr(Field(box, "msgbox_text")))
            box.DialogResult = DialogResult.OK
        Next
        If Dialog IsNot Nothing AndAlso CType(Field(Dialog, "form"), Form).Visible Then
            Dim shown = Dialog
            Dialog = Nothing
            CType(Field(shown, "fileNameComboBox"), ComboBox).Text = DialogFile
            CType(Field(shown, "openSaveButton"), Button).PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Closes the window as a user would, so that it saves its settings, and starts the program
    ''' again with this Setting.xml (Nothing: none and no MCU.xml, as at a first start).
    ''' </summary>
    Public Sub Restart(Optional ByVal settings As String = Nothing)
        Global.WindowsApplication.My.MyProject.Forms.Main = Nothing
        File.Delete(SettingsFile)
        File.Delete(McuFile)
        If settings IsNot Nothing Then File.WriteAllText(SettingsFile, settings)
        Start()
    End Sub

    ''' <summary>
    ''' Shows a new window with the program's state as a new process has it.
    ''' </summary>
    Public Sub Start()
        MainH.DevName = ""
        MainH.HexFileName = ""
        MainH.DEN2JDMDEVNAME = ""
        MainH.DEN2USBDEVNAME = ""
        Programmer.ProgType = 0
        JDM.ActivePortName = ""
        Window.Show()
    End Sub

    ''' <summary>
    ''' A fresh start with the FT232R programmer and this device chosen from the menus.
    ''' </summary>
    Public Sub Ready(Optional ByVal device As String = "PIC16F1827")
        Restart()
        ' Mono repaints a visible ProgressBar at once on every step, which under Xvfb makes each
        ' read of program memory take half a minute; hidden, the same code runs in a second.
        Window.ProgressBar.Visible = False
        Window.Menu_FT232R.PerformClick()
        DeviceItem(device).PerformClick()
    End Sub

    Public Function DeviceItem(ByVal device As String) As ToolStripMenuItem
        Return Window.MenuDevice.DropDownItems.OfType(Of ToolStripMenuItem).First(Function(i) i.Text = device)
    End Function

    ''' <summary>
    ''' Clicks the button or menu item that opens this file dialog, and answers it with the file.
    ''' </summary>
    Public Sub Choose(ByVal fileDialog As FileDialog, ByVal fileName As String, ByVal opener As ToolStripItem)
        Dialog = fileDialog
        DialogFile = fileName
        opener.PerformClick()
    End Sub

    Public Sub Open(ByVal fileName As String)
        Choose(Window.OpenFileDialog, fileName, Window.ButtonLoad)
    End Sub

    Public Function CodeRow() As String()
        Return Enumerable.Range(1, 4).Select(Function(i) CStr(Window.DataGridCode.Rows(0).Cells(i).Value)).ToArray()
    End Function

    Public Function EepromRow() As String()
        Return Enumerable.Range(1, 4).Select(Function(i) CStr(Window.DataGridEEPROM.Rows(0).Cells(i).Value)).ToArray()
    End Function

    ''' <summary>
    ''' Writes a HEX file for a PIC16F1xxx: program words from address 0, user IDs at 8000h,
    ''' configuration words at 8007h, EEPROM bytes at F000h, one word per byte address pair.
    ''' </summary>
    Public Function HexFile(ByVal code As Integer(), ByVal ids As Integer(), ByVal config1 As Integer, ByVal config2 As Integer, ByVal eeprom As Byte()) As String
        Dim lines As New List(Of String) From {HexRecord(0, 4, {0, 0})}
        lines.Add(HexRecord(0, 0, code.SelectMany(Function(w) {CByte(w And &HFF), CByte(w >> 8)}).ToArray()))
        lines.Add(HexRecord(0, 4, {0, 1}))
        lines.Add(HexRecord(0, 0, ids.SelectMany(Function(w) {CByte(w And &HFF), CByte(w >> 8)}).ToArray()))
        lines.Add(HexRecord(&HE, 0, {CByte(config1 And &HFF), CByte(config1 >> 8), CByte(config2 And &HFF), CByte(config2 >> 8)}))
        lines.Add(HexRecord(&HE000, 0, eeprom.SelectMany(Function(b) {b, CByte(0)}).ToArray()))
        lines.Add(":00000001FF")
        Dim fileName = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".hex")
        File.WriteAllLines(fileName, lines)
        Return fileName
    End Function

    Public Function HexRecord(ByVal address As Integer, ByVal type As Integer, ByVal data As Byte()) As String
        Dim bytes = {CByte(data.Length), CByte(address >> 8), CByte(address And &HFF), CByte(type)}.Concat(data).ToArray()
        Dim sum = bytes.Sum(Function(b) CInt(b))
        Return ":" & String.Concat(bytes.Select(Function(b) b.ToString("X2"))) & ((256 - (sum And 255)) And 255).ToString("X2")
    End Function

End Module
