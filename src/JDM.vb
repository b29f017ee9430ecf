''' <summary>
''' The JDM programmer on the form's SerialPort: TxD (break) = VPP, RTS = PGC, DTR = PGD out,
''' CTS = PGD read back.
''' </summary>
Module JDM

    ''' <summary>
    ''' The port that OpenComPort opens; it is copied to SerialPort.PortName only when the port is
    ''' opened, so a change takes effect after CloseComPort.
    ''' </summary>
    Public ActivePortName As String = ""            ' 使用中のCOMポート
    Public SavePortName As String = ""              ' Setting.xml から読んだCOMポート
    ''' <summary>
    ''' Set only after Open succeeds; while it is True, OpenComPort returns at once and the port
    ''' name is not applied again.
    ''' </summary>
    Public _PortOpen As Boolean

    Public Sub SearchCOMPort()
        Main.ComboBoxSerialPort.Items.Clear()
        Main.ComboBoxSerialPort.Items.AddRange(IO.Ports.SerialPort.GetPortNames())
    End Sub

    Public Function OpenComPort() As Boolean

        If _PortOpen Then Return True

        Try
            Main.SerialPort.PortName = ActivePortName
            Main.SerialPort.Open()
            _PortOpen = True
        Catch ex As Exception
            ' On failure, _PortOpen stays False, so the next call tries to open the port again.
            txt = ActivePortName & " を開けません。" : UpdateInfo(_Yellow)
            Return False
        End Try

        Return True

    End Function

    Public Sub CloseComPort()
        Main.SerialPort.Close()
        _PortOpen = False
    End Sub

    Public Sub Clock_High()
        Main.SerialPort.RtsEnable = True
    End Sub

    Public Sub Clock_Low()
        Main.SerialPort.RtsEnable = False
    End Sub

    Public Sub Data_High()
        Main.SerialPort.DtrEnable = True
    End Sub

    Public Sub Data_Low()
        Main.SerialPort.DtrEnable = False
    End Sub

    ''' <summary>
    ''' Samples PGD through CTS; True means CTS is asserted at the moment of the call.
    ''' </summary>
    Public Function Data_Input() As Boolean
        Return Main.SerialPort.CtsHolding
    End Function

End Module
