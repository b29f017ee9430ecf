''' <summary>
''' The FT232R programmer: FTDI's D2XX library drives the chip in synchronous bit-bang mode, so
''' every byte written sets the pins and queues one sample of them to read back. Pins: D0 = PGC,
''' D1 = PGD out, D2 = VPP, D3 = PGD read back; each byte the programs build is _VPP + clock + data.
''' </summary>
Module FTDI

    Public Declare Function FT_CreateDeviceInfoList Lib "FTD2XX.DLL" (ByRef lpdwNumDevs As Integer) As Integer
    Public Declare Function FT_Open Lib "FTD2XX.DLL" (ByVal iDevice As Integer, ByRef ftHandle As IntPtr) As Integer
    Public Declare Function FT_Close Lib "FTD2XX.DLL" (ByVal ftHandle As IntPtr) As Integer
    Public Declare Function FT_ResetDevice Lib "FTD2XX.DLL" (ByVal ftHandle As IntPtr) As Integer
    Public Declare Function FT_SetBitMode Lib "FTD2XX.DLL" (ByVal ftHandle As IntPtr, ByVal ucMask As Byte, ByVal ucEnable As Byte) As Integer
    Public Declare Function FT_SetBaudRate Lib "FTD2XX.DLL" (ByVal ftHandle As IntPtr, ByVal dwBaudRate As Integer) As Integer
    Public Declare Function FT_Write Lib "FTD2XX.DLL" (ByVal ftHandle As IntPtr, ByVal lpBuffer() As Byte, ByVal dwBytesToWrite As Integer, ByRef lpdwBytesWritten As Integer) As Integer
    Public Declare Function FT_Read Lib "FTD2XX.DLL" (ByVal ftHandle As IntPtr, ByVal lpBuffer() As Byte, ByVal dwBytesToRead As Integer, ByRef lpdwBytesReturned As Integer) As Integer
    Public Declare Function FT_Purge Lib "FTD2XX.DLL" (ByVal ftHandle As IntPtr, ByVal dwMask As Integer) As Integer
    Public Declare Function FT_GetQueueStatus Lib "FTD2XX.DLL" (ByVal ftHandle As IntPtr, ByRef lpdwAmountInRxQueue As Integer) As Integer

    Public Const FT_OK As Integer = 0
    Public Const FT_DEVICE_NOT_FOUND As Integer = 2
    Public Const FT_PURGE_RX As Integer = 1
    Public Const FT_PURGE_TX As Integer = 2
    Public Const FT_BITMODE_SYNC_BITBANG As Byte = 4

    Public Const _PGC_Hi As Byte = 1
    Public Const _PGC_Lo As Byte = 0
    Public Const _PGD_Hi As Byte = 2
    Public Const _PGD_Lo As Byte = 0
    Public Const _VPP As Byte = 4
    Public Const _Data_Hi As Byte = 8
    Public Const _Data_Lo As Byte = 0

    Public FT_Status As Integer
    Public FT_Handle As IntPtr
    Public FT_Device_Count As Integer
    Public FT_Rx_Queue As Integer

    ''' <summary>
    ''' Large enough for the longest stream the code builds: 1024 words × 56 bytes when program
    ''' memory is read, or a programming cycle with a wait of up to 50000 bytes.
    ''' </summary>
    Public FT_Out_Buffer(65535) As Byte
    Public FT_In_Buffer(65535) As Byte

    Public Function GetFTDeviceCount() As Integer
        Return FT_CreateDeviceInfoList(FT_Device_Count)
    End Function

    '=====================================================================
    ' FT232R を探して開き、同期ビットバンモードにする(全ピン Low)
    '=====================================================================
    Public Function Search_FTDI_Chip() As Boolean

        Try
            Close_USB_Device()

            FT_Status = GetFTDeviceCount()
            If FT_Status = FT_OK And FT_Device_Count < 1 Then FT_Status = FT_DEVICE_NOT_FOUND
            If FT_Status = FT_OK Then FT_Status = FT_Open(0, FT_Handle)
            ' D0 to D2 are outputs and D3 reads PGD back.
            If FT_Status = FT_OK Then FT_Status = FT_SetBitMode(FT_Handle, _PGC_Hi + _PGD_Hi + _VPP, FT_BITMODE_SYNC_BITBANG)
            ' Bit-bang bytes go out at 16 × the baud rate, so one byte lasts 1 us, as WaitUsBB counts.
            If FT_Status = FT_OK Then FT_Status = FT_SetBaudRate(FT_Handle, 62500)

        Catch ex As Exception
            txt = "FTD2XX.DLL が見つかりません。" : UpdateInfo(_Yellow)
            Return False
        End Try

        If FT_Status <> FT_OK Then
            txt = "FT232R が見つかりません。(FT_Status = " & FT_Status.ToString & ")" : UpdateInfo(_Yellow)
            Return False
        End If

        Return True

    End Function

    Public Function Close_USB_Device() As Integer

        If FT_Handle = IntPtr.Zero Then Return FT_OK

        FT_Status = FT_Close(FT_Handle)
        FT_Handle = IntPtr.Zero
        Return FT_Status

    End Function

    Public Sub Write_Data_Bytes(ByVal n As Integer)
        Dim written As Integer
        FT_Status = FT_Write(FT_Handle, FT_Out_Buffer, n, written)
    End Sub

    Public Sub Read_Data_Bytes(ByVal n As Integer)
        Dim got As Integer
        FT_Status = FT_Read(FT_Handle, FT_In_Buffer, n, got)
    End Sub

    Public Sub FT_Reset()
        FT_Status = FT_Purge(FT_Handle, FT_PURGE_RX + FT_PURGE_TX)
    End Sub

    Public Sub Purge_USB_Device_In()
        FT_Status = FT_Purge(FT_Handle, FT_PURGE_RX)
    End Sub

    Public Sub Purge_USB_Device_Out()
        FT_Status = FT_Purge(FT_Handle, FT_PURGE_TX)
    End Sub

    Public Sub Get_USB_Device_Queue_Status()
        FT_Status = FT_GetQueueStatus(FT_Handle, FT_Rx_Queue)
    End Sub

End Module
