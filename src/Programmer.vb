''' <summary>
''' Programming mode for the programmer chosen in the menu.
''' </summary>
Module Programmer

    ''' <summary>
    ''' 4 = JDM on a serial port, 16 = FT232R in synchronous bit-bang mode, 0 = none chosen.
    ''' </summary>
    Public ProgType As Integer

    '=====================================================================
    ' プログラミングモードに入る: PGC と PGD を Low にしてから VPP を加える(アドレスは 0 から)
    '=====================================================================
    Public Function スタート() As Boolean

        Select Case ProgType
            Case 4
                If Not OpenComPort() Then Return False
                Clock_Low()
                Data_Low()
                Main.SerialPort.BreakState = True

            Case 16
                FT_Out_Buffer(0) = _PGC_Lo + _PGD_Lo
                FT_Out_Buffer(1) = _VPP + _PGC_Lo + _PGD_Lo
                Write_Data_Bytes(2)
                If FT_Status <> FT_OK Then
                    txt = "FT232R に書き込めません。(FT_Status = " & FT_Status.ToString & ")" : UpdateInfo(_Yellow)
                    Return False
                End If
                FT_Reset()

            Case Else
                txt = "プログラマが指定されていません。" : UpdateInfo(_Yellow)
                Return False
        End Select

        ms(10)                  ' VPP が上がるのを待つ
        Return True

    End Function

    '=====================================================================
    ' プログラミングモードを終える(VPP を切る)
    '=====================================================================
    Public Sub エンド()

        Select Case ProgType
            Case 4
                If Not _PortOpen Then Exit Sub
                Clock_Low()
                Data_Low()
                Main.SerialPort.BreakState = False

            Case 16
                FT_Out_Buffer(0) = _PGC_Lo + _PGD_Lo
                Write_Data_Bytes(1)
                FT_Reset()
        End Select

    End Sub

End Module
