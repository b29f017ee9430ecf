' Builds the ICSP bit sequences used to program and read 14-bit PIC devices, and holds the
' device-family codes, 6-bit command codes and option flags the rest of the program reads. With
' ProgType 4 each bit is driven through Clock_High, Clock_Low, Data_High and Data_Low calls. With
' ProgType 16 each bit becomes two bytes in FT_Out_Buffer, the first with PGC high and the second
' with PGC low, PGD holding the bit through both. The buffer is then sent with Write_Data_Bytes,
' and read-back pins are taken from FT_In_Buffer after Read_Data_Bytes. The load, increment, read
' and write-cycle procedures chain these pieces, and the ProgCycle functions join load, timing and
' optional verify into one word write.
Imports System.Threading.Thread
Imports System.IO.Ports
Imports Microsoft.VisualBasic.ControlChars


Module Command

    ''' <summary>
    ''' Family selectors; _Auto is -1 so it cannot clash with any of the positive family codes
    ''' below.
    ''' </summary>
    Public Const _Auto As Integer = -1
    Public Const _12F519 As Integer = 1305
    Public Const _12F6XX_16F6XX As Integer = 1672
    Public Const _12F629_675_16F630_676 As Integer = 1653
    Public Const _12F61X_16F61X As Integer = 1552
    Public Const _16F62X As Integer = 1576
    Public Const _16F62XA As Integer = 25738
    Public Const _16F7X7 As Integer = 1911
    Public Const _16F72X As Integer = 1831
    Public Const _16F87XA As Integer = 34682
    Public Const _16F87X As Integer = 2167
    Public Const _16F8X As Integer = 2122
    Public Const _16F88X As Integer = 2183
    Public Const _16F1XXX As Integer = 6400

    ''' <summary>
    ''' A shared variable rather than a Const, so other code can assign it; it starts at -1.
    ''' </summary>
    Public CP_ERROR As Integer = -1

    ''' <summary>
    ''' The command codes share values across device groups: CoreInstruction, NOP and LoadConfig are
    ''' all 0, and BeginProg, BeginErase and TableRead are all 8. A code means whatever the target
    ''' family defines for that number.
    ''' </summary>
    Public Const CoreInstruction As Byte = &H0
    ' Revision ver.1.1.0
    Public Const NOP As Byte = &H0
    Public Const ShiftOutData As Byte = &H2
    ' Revision

    ' ver.1.2.0
    Public Const TableRead As Byte = &H8
    Public Const TableRead_PostInc As Byte = &H9
    Public Const TableRead_PostDec As Byte = &HA
    Public Const TableRead_PreInc As Byte = &HB
    Public Const TableWrite As Byte = &HC
    Public Const TableWrite_PostInc As Byte = &HD
    Public Const TableWrite_StartProg_PostInc As Byte = &HE
    Public Const TableWrite_StartProg As Byte = &HF

    ' ver.1.2.0 for 12F629, 675, 16F617, 615, 627, 628, 648A, 84, 84A
    Public Const LoadConfig As Byte = &H0
    ''' <summary>
    ''' Every code here is clocked as 6 bits, least significant bit first, by Send_ICSP_Command and
    ''' the buffer builders, so only values up to &amp;H3F survive intact; all the codes shown are
    ''' &amp;H1F or less.
    ''' </summary>
    Public Const BulkEraseSetup1 As Byte = &H1
    Public Const LoadProg As Byte = &H2
    Public Const LoadData As Byte = &H3
    Public Const ReadProg As Byte = &H4
    Public Const ReadData As Byte = &H5
    Public Const Increment As Byte = &H6
    Public Const BulkEraseSetup2 As Byte = &H7
    Public Const BeginProg As Byte = &H8

    ' for 16F62xA
    Public Const BeginErase As Byte = &H8
    Public Const BulkEraseProg As Byte = &H9

    ' for 16F87x, 87xA
    Public Const EndProg_A As Byte = &HA
    Public Const BulkEraseData As Byte = &HB
    Public Const EndProg As Byte = &HE

    ' for 12F635, 16F631, 676, 677, 684
    Public Const RowEraseProg As Byte = &H11

    ' for 16F819, 18X, 62XA, 87X, 87XA, 913, 946
    Public Const ResetAddress As Byte = &H16

    ' ver.1.2.2
    Public Const EndProg_17 As Byte = &H17

    ' for 12F683
    Public Const BeginProgOnly As Byte = &H18
    Public Const ChipErase As Byte = &H1F

    ' CheckBox
    Public EraseCalValue As Boolean = False
    Public ChangeCalValue As Boolean = False
    Public CheckDeviceID As Boolean = True
    Public CheckDeviceID24 As Boolean = True
    Public EraseBeforeW As Boolean = True
    Public EraseBeforeW24 As Boolean = True
    Public VerifyDuringW As Boolean = False
    Public VerifyAfterW As Boolean = True
    Public VerifyAfterW24 As Boolean = True
    Public Use_EICSP As Boolean = True
    Public WarningBeforeEraseCP As Boolean = True
    Public ShowVerifyVisual As Boolean = False
    Public ShowVerifyVisual24 As Boolean = False
    Public RestoreDiag As Boolean = True
    Public ErasedLoc As Byte

    ''' <summary>
    ''' Display flags; nothing in this module reads them.
    ''' </summary>
    Public ShowAscii As Boolean = True
    Public ShowDot As Boolean = True
    Public ShowCtrl As Boolean = False

    ''' <summary>
    ''' Module-level bit string that CommandReadProg and CommandReadData pass ByRef to
    ''' Input_ICSP_DATA. It holds the bits as '0' and '1' characters, most significant bit first,
    ''' before Bin2Hex runs.
    ''' </summary>
    Public データビット As String = ""
    ''' <summary>
    ''' ProgCycle14 and ProgCycleData14 rebuild the read-back word as Msb * 256 + Lsb after
    ''' CommandReadProg or CommandReadData.
    ''' </summary>
    Public Msb, Lsb As Byte

    Public EraseAlgo As Integer
#Region "Command Procedure"
    ''' <summary>
    ''' Thin wrapper that sends a single 6-bit command through Send_ICSP_Command.
    ''' </summary>
    Public Sub SendCommand1(ByVal CmdByte As Byte)
        Send_ICSP_Command(CmdByte)
    End Sub

    ' ********** for BB *********************************************************************
    Public Function SendDataBB(ByVal data As Integer, ByVal Len As Integer, ByVal StartPoint As Integer) As Integer
        ' Appends one field of Len bits to FT_Out_Buffer at StartPoint and returns the next free
        ' index, so calls can be chained. Len 6 sends a command as 6 cycles. Len 12 and 14 shift
        ' the value up one place and send 16 cycles, which gives a 0 start bit, the data bits, and
        ' 0 in the remaining top bits. Any other Len leaves CycleNum at 0, writes nothing and
        ' returns StartPoint. Example: data &H3FFF with Len 14 becomes &H7FFE, fills 32 bytes, and
        ' returns StartPoint + 32.
        Dim Tmpdata As Integer = data
        Dim CycleNum As Integer
        Dim i As Integer
        Select Case Len
            Case 6
                Tmpdata = data And &H3F
                CycleNum = 6
            Case 12
                Tmpdata = (data << 1) And &H1FFE
                CycleNum = 16
            Case 14
                Tmpdata = (data << 1) And &H7FFE
                CycleNum = 16
        End Select

        ' ********** Output PGC, PGMDAT(Write) *********************************************************************
        For i = 0 To CycleNum - 1
            ' Each cycle takes two bytes: PGC high and then PGC low, with PGD holding the bit
            ' through both, least significant bit first.
            If (Tmpdata And &H1) = &H1 Then
                FT_Out_Buffer(i * 2 + 0 + StartPoint) = _VPP + _PGC_Hi + _PGD_Hi
                FT_Out_Buffer(i * 2 + 1 + StartPoint) = _VPP + _PGC_Lo + _PGD_Hi
            Else
                FT_Out_Buffer(i * 2 + 0 + StartPoint) = _VPP + _PGC_Hi + _PGD_Lo
                FT_Out_Buffer(i * 2 + 1 + StartPoint) = _VPP + _PGC_Lo + _PGD_Lo
            End If
            Tmpdata = Tmpdata >> 1
        Next
        Return StartPoint + 2 * CycleNum
    End Function

    ' ********** Wait Procedure *********************************************************************
    Public Function WaitUsBB(ByVal iWait As Integer, ByVal StartPoint As Integer) As Integer
        ' Fills iWait buffer bytes with VPP on and both PGC and PGD low, so the wait is a run of
        ' idle bytes inside the same write. Above 50000 it writes nothing and returns 0, not a
        ' buffer position.
        If (iWait > 50000) Then
            Return 0
        End If
        ' ********** Output ' Clock(Hi->Low) *********************************************************************
        Dim i As Integer
        For i = 0 To iWait - 1
            FT_Out_Buffer(i + StartPoint) = _VPP + _PGC_Lo + _PGD_Lo
        Next
        Return StartPoint + iWait
    End Function

    ' ********** Send ICSP Command *********************************************************************
    Public Sub Send_ICSP_Command(ByVal CmdByte As Byte)
        ' Sends the low 6 bits of CmdByte, least significant bit first. Any ProgType other than 4
        ' or 16 sends nothing.
        Dim tmp As Byte = CmdByte
        Dim i As Integer

        ' ProgType 4 puts each bit on PGD while PGC is high, so the bit is steady at the falling
        ' edge. After the six bits both lines are left low.
        Select Case ProgType
            Case 4
                For i = 0 To 5
                    Clock_High()
                    If ((tmp And &H1) = &H1) Then
                        Data_High()
                    Else
                        Data_Low()
                    End If
                    Clock_Low()
                    tmp >>= 1
                Next i
                Clock_Low()
                Data_Low()
            ' FT_Reset comes first, and the 12 bytes always start at index 0, so the command sits
            ' alone in its own write.
            Case 16
                ' ********** Output ' Clock(Hi->Low) *********************************************************************
                FT_Reset()
                For i = 0 To 5
                    If ((tmp And &H1) = &H1) Then
                        FT_Out_Buffer(i * 2 + 0) = _VPP + _PGC_Hi + _PGD_Hi
                        FT_Out_Buffer(i * 2 + 1) = _VPP + _PGC_Lo + _PGD_Hi
                    Else
                        FT_Out_Buffer(i * 2 + 0) = _VPP + _PGC_Hi + _PGD_Lo
                        FT_Out_Buffer(i * 2 + 1) = _VPP + _PGC_Lo + _PGD_Lo
                    End If
                    tmp >>= 1
                Next
                ' Six bits at two bytes each gives 12 bytes. Nothing is read back here.
                Write_Data_Bytes(6 * 2)
        End Select
    End Sub

#End Region

#Region "Load Procedure"
    ' ********** Config, SetupAddress *********************************************************************
    Public Function CommandLoadConfig(ByVal iData As Integer) As Boolean
        ' Sends LoadConfig followed by one 16-cycle data word. A negative iData asks for a
        ' per-device default: either 0 or &H3FFF, looked up by the exact DevName string. If the
        ' same name appears in more than one Case, the first match wins.
        Dim Data As Integer

        ' ********** Set Config Value ********************************************************
        If (iData < 0) Then
            Select Case DevName
                Case "PIC12C671", "PIC12C672", "PIC12CE673", "PIC12CE674"
                    Data = 0

                Case "PIC12F629", "PIC12F675", "PIC16F630", "PIC16F676"
                    Data = &H3FFF

                Case "PIC12F635", "PIC12F683", "PIC12F609", "PIC12F615", "PIC12HV609", "PIC12HV615"
                    Data = &H3FFF

                Case "PIC16F610", "PIC16F616", "PIC16HV610", "PIC16HV616"
                    Data = &H3FFF

                Case "PIC16F627", "PIC16F628"
                    Data = 0

                Case "PIC16F627A", "PIC16F628A", "PIC16F648A"
                    Data = &H3FFF

                Case "PIC16F631", "PIC16F677"
                    Data = &H3FFF

                Case "PIC16F636", "PIC16F639"
                    Data = &H3FFF

                Case "PIC16F684", "PIC16F685", "PIC16F687", "PIC16F688", "PIC16F689", "PIC16F690"
                    Data = &H3FFF

                Case "PIC16F83", "PIC16F84", "PIC16F84A"
                    Data = 0

                Case "PIC16F707", "PIC16LF707"
                    Data = 0

                Case "PIC16F716"
                    Data = &H3FFF

                Case "PIC16F72", "PIC16F73", "PIC16F74", "PIC16F76", "PIC16F77"
                    Data = 0

                Case "PIC16F722", "PIC16F722A", "PIC16F723", "PIC16F723A", "PIC16F724", "PIC16F726", "PIC16F727"
                    Data = 0

                Case "PIC16LF722", "PIC16LF722A", "PIC16LF723", "PIC16LF723A", "PIC16LF724", "PIC16LF726", "PIC16LF727"
                    Data = 0

                Case "PIC16F727", "PIC16F737", "PIC16F747", "PIC16F767", "PIC16F777"
                    Data = 0

                Case "PIC16F785"
                    Data = &H3FFF

                Case "PIC16F818", "PIC16F819"
                    Data = 0

                Case "PIC16F87", "PIC16F88"
                    Data = 0

                Case "PIC16F870", "PIC16F871", "PIC16F872", "PIC16F873", "PIC16F874", "PIC16F876", "PIC16F877"
                    Data = &H3FFF

                Case "PIC16F873A", "PIC16F874A", "PIC16F876A", "PIC16F877A"
                    Data = &H3FFF

                Case "PIC16F882", "PIC16F883", "PIC16F884", "PIC16F886", "PIC16F887"
                    Data = 0

                Case "PIC16F913", "PIC16F914", "PIC16F916", "PIC16F917", "PIC16F946"
                    Data = &H3FFF

                Case "PIC16F1823", "PIC16F1824", "PIC16F1825", "PIC16F1826", "PIC16F1827", "PIC16F1828", "PIC16F1829"
                    Data = &H3FFF
                Case "PIC16LF1823", "PIC16LF1824", "PIC16LF1825", "PIC16LF1826", "PIC16LF1827", "PIC16LF1828", "PIC16LF1829"
                    Data = &H3FFF

                Case "PIC16F1933", "PIC16F1934", "PIC16F1936", "PIC16F1937", "PIC16F1938", "PIC16F1939", "PIC16F1946", "PIC16F1947"
                    Data = &H3FFF
                Case "PIC16LF1933", "PIC16LF1934", "PIC16LF1936", "PIC16LF1937", "PIC16LF1938", "PIC16LF1939", "PIC16LF1946", "PIC16LF1947"
                    Data = &H3FFF

                ' An unlisted device shows the message in Main.Info with a yellow background. It
                ' returns False before any command goes out, so the target's address pointer is
                ' left unchanged.
                Case Else
                    txt = "CommandLoadConfig 中にデバイスが未登録です。"
                    Main.Info.Text = txt
                    Main.Info.BackColor = Color.Yellow
                    Return False
            End Select
        Else
            Data = iData
        End If

        ' The command must come before the data word, because the data is clocked straight after
        ' the 6 command bits.
        Send_ICSP_Command(LoadConfig)
        Output_ICSP_DATA(Data)

        Return True
    End Function

    ' ********** Setup Address = LoadProg *********************************************************************
    Public Function CommandLoadProg(ByVal data As Integer) As Boolean
        ' Sends LoadProg followed by the 16-cycle word from Output_ICSP_DATA. It always returns
        ' True, because neither call reports failure.
        Send_ICSP_Command(LoadProg)
        Output_ICSP_DATA(data)
        Return True
    End Function

    ''' <summary>
    ''' Builds LoadProg and the data word, and optionally Increment, in a single buffer write. The
    ''' layout is: bytes 0-11 for the command, 12-43 for the 16 data cycles, and 44-55 for
    ''' Increment. It does not call FT_Reset or read anything back.
    ''' </summary>
    Public Sub CommandLoadProgBB(ByVal data As Integer, ByVal NeedIncrement As Boolean)
        Dim CmdTmp As Byte
        Dim Tmpdata, i As Integer

        ' ********** Select CMD Load Prog *********************************************************************
        CmdTmp = LoadProg
        For i = 0 To 5
            If ((CmdTmp And &H1) = &H1) Then
                FT_Out_Buffer(i * 2 + 0) = _VPP + _PGC_Hi + _PGD_Hi
                FT_Out_Buffer(i * 2 + 1) = _VPP + _PGC_Lo + _PGD_Hi
            Else
                FT_Out_Buffer(i * 2 + 0) = _VPP + _PGC_Hi + _PGD_Lo
                FT_Out_Buffer(i * 2 + 1) = _VPP + _PGC_Lo + _PGD_Lo
            End If
            CmdTmp = CmdTmp >> 1
        Next

        ' ********** Output Data *********************************************************************
        Tmpdata = (data << 1) And &H7FFE
        For i = 0 To 15
            If ((Tmpdata And &H1) = &H1) Then
                FT_Out_Buffer(i * 2 + 12) = _VPP + _PGC_Hi + _PGD_Hi
                FT_Out_Buffer(i * 2 + 13) = _VPP + _PGC_Lo + _PGD_Hi
            Else
                FT_Out_Buffer(i * 2 + 12) = _VPP + _PGC_Hi + _PGD_Lo
                FT_Out_Buffer(i * 2 + 13) = _VPP + _PGC_Lo + _PGD_Lo
            End If
            Tmpdata = Tmpdata >> 1
        Next

        ' ********** Increment *********************************************************************
        If (NeedIncrement = True) Then
            CmdTmp = Increment
            For i = 0 To 5
                If ((CmdTmp And &H1) = &H1) Then
                    FT_Out_Buffer(i * 2 + 44) = _VPP + _PGC_Hi + _PGD_Hi
                    FT_Out_Buffer(i * 2 + 45) = _VPP + _PGC_Lo + _PGD_Hi
                Else
                    FT_Out_Buffer(i * 2 + 44) = _VPP + _PGC_Hi + _PGD_Lo
                    FT_Out_Buffer(i * 2 + 45) = _VPP + _PGC_Lo + _PGD_Lo
                End If
                CmdTmp = CmdTmp >> 1
            Next
            ' 56 bytes covers command, data and Increment; 44 bytes covers command and data alone.
            Write_Data_Bytes(56)
        Else
            Write_Data_Bytes(44)
        End If
    End Sub

    ' ********** LoadData *********************************************************************
    Public Function CommandLoadData(ByVal data As Integer) As Boolean
        Send_ICSP_Command(LoadData)
        Output_ICSP_DATA(data)
        Return True
    End Function

    ''' <summary>
    ''' Same layout as CommandLoadProgBB but with the LoadData command, so bytes 0-11 hold the
    ''' command, 12-43 the word and 44-55 the optional Increment.
    ''' </summary>
    Public Sub CommandLoadDataBB(ByVal data As Integer, ByVal NeedIncrement As Boolean)
        Dim CmdTmp As Byte
        Dim Tmpdata, i As Integer

        ' ********** Select CMD Load Data *********************************************************************
        CmdTmp = LoadData
        For i = 0 To 5
            If ((CmdTmp And &H1) = &H1) Then
                FT_Out_Buffer(i * 2 + 0) = _VPP + _PGC_Hi + _PGD_Hi
                FT_Out_Buffer(i * 2 + 1) = _VPP + _PGC_Lo + _PGD_Hi
            Else
                FT_Out_Buffer(i * 2 + 0) = _VPP + _PGC_Hi + _PGD_Lo
                FT_Out_Buffer(i * 2 + 1) = _VPP + _PGC_Lo + _PGD_Lo
            End If
            CmdTmp = CmdTmp >> 1
        Next

        ' ********** Output Data *********************************************************************
        Tmpdata = (data << 1) And &H7FFE
        For i = 0 To 15
            If ((Tmpdata And &H1) = &H1) Then
                FT_Out_Buffer(i * 2 + 12) = _VPP + _PGC_Hi + _PGD_Hi
                FT_Out_Buffer(i * 2 + 13) = _VPP + _PGC_Lo + _PGD_Hi
            Else
                FT_Out_Buffer(i * 2 + 12) = _VPP + _PGC_Hi + _PGD_Lo
                FT_Out_Buffer(i * 2 + 13) = _VPP + _PGC_Lo + _PGD_Lo
            End If
            Tmpdata = Tmpdata >> 1
        Next

        ' ********** Increment *********************************************************************
        If (NeedIncrement = True) Then
            CmdTmp = Increment
            For i = 0 To 5
                If ((CmdTmp And &H1) = &H1) Then
                    FT_Out_Buffer(i * 2 + 44) = _VPP + _PGC_Hi + _PGD_Hi
                    FT_Out_Buffer(i * 2 + 45) = _VPP + _PGC_Lo + _PGD_Hi
                Else
                    FT_Out_Buffer(i * 2 + 44) = _VPP + _PGC_Hi + _PGD_Lo
                    FT_Out_Buffer(i * 2 + 45) = _VPP + _PGC_Lo + _PGD_Lo
                End If
                CmdTmp = CmdTmp >> 1
            Next
            Write_Data_Bytes(56)
        Else
            Write_Data_Bytes(44)
        End If
    End Sub

    ' ********** Increment *********************************************************************
    Public Function CommandIncrement() As Boolean
        ' Advances the target's address by one through the per-call path chosen in
        ' Send_ICSP_Command.
        Send_ICSP_Command(Increment)
        Return True
    End Function

    ''' <summary>
    ''' Advances the address n times. ProgType 4 sends n separate commands. ProgType 16 packs n
    ''' Increment commands at a 12-byte stride into one write, so n = 3 gives 36 bytes. It then
    ''' reads back the same count and resets again. If n is 0 or less, nothing is clocked.
    ''' </summary>
    Public Function CommandIncrementN(ByVal n As Integer) As Boolean
        Dim i, j As Integer
        Dim CmdTmp As Byte

        If (ProgType = 4) Then
            For i = 0 To n - 1
                Send_ICSP_Command(Increment)
            Next
        End If
        If (ProgType = 16) Then
            FT_Reset()
            For j = 0 To n - 1
                CmdTmp = Increment
                For i = 0 To 5
                    If ((CmdTmp And &H1) = &H1) Then
                        FT_Out_Buffer(i * 2 + 0 + j * 12) = _VPP + _PGC_Hi + _PGD_Hi
                        FT_Out_Buffer(i * 2 + 1 + j * 12) = _VPP + _PGC_Lo + _PGD_Hi
                    Else
                        FT_Out_Buffer(i * 2 + 0 + j * 12) = _VPP + _PGC_Hi + _PGD_Lo
                        FT_Out_Buffer(i * 2 + 1 + j * 12) = _VPP + _PGC_Lo + _PGD_Lo
                    End If
                    CmdTmp = CmdTmp >> 1
                Next
            Next
            Write_Data_Bytes(n * 12)
            ' Reading back as many bytes as were written matches the pattern used by the other
            ' buffered procedures; the values read are not examined.
            Read_Data_Bytes(n * 12)
            FT_Reset()
        End If
        Return True
    End Function

    ''' <summary>
    ''' Sends a single Increment as 12 buffer bytes. It does not reset the device first or read
    ''' anything back.
    ''' </summary>
    Public Sub CommandIncrementBB()
        Dim CmdTmp As Byte
        Dim i As Integer

        CmdTmp = Increment
        For i = 0 To 5
            If ((CmdTmp And &H1) = &H1) Then
                FT_Out_Buffer(i * 2 + 0) = _VPP + _PGC_Hi + _PGD_Hi
                FT_Out_Buffer(i * 2 + 1) = _VPP + _PGC_Lo + _PGD_Hi
            Else
                FT_Out_Buffer(i * 2 + 0) = _VPP + _PGC_Hi + _PGD_Lo
                FT_Out_Buffer(i * 2 + 1) = _VPP + _PGC_Lo + _PGD_Lo
            End If
            CmdTmp = CmdTmp >> 1
        Next
        Write_Data_Bytes(12)
    End Sub
#End Region

#Region "Erase Procesure"
    ' ********** for BB *********************************************************************
    Public Sub CommandBeginProgBB(ByVal wait As Integer)
        ' Sends BeginProg, waits wait in the host-side us() delay, then sends EndProg (&HE). Each
        ' command is written and read back separately, so the delay happens on the host between
        ' the two writes.
        Dim CmdTmp As Byte
        Dim i As Integer

        CmdTmp = BeginProg
        For i = 0 To 5
            If ((CmdTmp And &H1) = &H1) Then
                FT_Out_Buffer(i * 2 + 0) = _VPP + _PGC_Hi + _PGD_Hi
                FT_Out_Buffer(i * 2 + 1) = _VPP + _PGC_Lo + _PGD_Hi
            Else
                FT_Out_Buffer(i * 2 + 0) = _VPP + _PGC_Hi + _PGD_Lo
                FT_Out_Buffer(i * 2 + 1) = _VPP + _PGC_Lo + _PGD_Lo
            End If
            CmdTmp = CmdTmp >> 1
        Next
        Write_Data_Bytes(12)
        Read_Data_Bytes(12)
        ' The wait happens between two writes, not as idle bytes inside the buffer the way
        ' WaitUsBB does it.
        us(wait)

        CmdTmp = EndProg
        For i = 0 To 5
            If ((CmdTmp And &H1) = &H1) Then
                FT_Out_Buffer(i * 2 + 0) = _VPP + _PGC_Hi + _PGD_Hi
                FT_Out_Buffer(i * 2 + 1) = _VPP + _PGC_Lo + _PGD_Hi
            Else
                FT_Out_Buffer(i * 2 + 0) = _VPP + _PGC_Hi + _PGD_Lo
                FT_Out_Buffer(i * 2 + 1) = _VPP + _PGC_Lo + _PGD_Lo
            End If
            CmdTmp = CmdTmp >> 1
        Next
        Write_Data_Bytes(12)
        Read_Data_Bytes(12)
    End Sub

    ''' <summary>
    ''' Sends BeginProgOnly, waits Tprog on the host, then sends the end command picked from
    ''' DevName. Neither write is followed by a read.
    ''' </summary>
    Public Sub CommandBeginProgOnlyBB()
        Dim CmdTmp As Byte
        Dim i As Integer

        CmdTmp = BeginProgOnly
        For i = 0 To 5
            If ((CmdTmp And &H1) = &H1) Then
                FT_Out_Buffer(i * 2 + 0) = _VPP + _PGC_Hi + _PGD_Hi
                FT_Out_Buffer(i * 2 + 1) = _VPP + _PGC_Lo + _PGD_Hi
            Else
                FT_Out_Buffer(i * 2 + 0) = _VPP + _PGC_Hi + _PGD_Lo
                FT_Out_Buffer(i * 2 + 1) = _VPP + _PGC_Lo + _PGD_Lo
            End If
            CmdTmp = CmdTmp >> 1
        Next
        Write_Data_Bytes(12)
        us(Tprog)
        ' Like matching with * accepts any run of characters, so names such as PIC16F877A and
        ' PIC16F873A take EndProg_17; every other device takes EndProg_A.
        If (DevName Like "PIC16F87*A") Then
            CmdTmp = EndProg_17
        Else
            CmdTmp = EndProg_A
        End If
        For i = 0 To 5
            If ((CmdTmp And &H1) = &H1) Then
                FT_Out_Buffer(i * 2 + 0) = _VPP + _PGC_Hi + _PGD_Hi
                FT_Out_Buffer(i * 2 + 1) = _VPP + _PGC_Lo + _PGD_Hi
            Else
                FT_Out_Buffer(i * 2 + 0) = _VPP + _PGC_Hi + _PGD_Lo
                FT_Out_Buffer(i * 2 + 1) = _VPP + _PGC_Lo + _PGD_Lo
            End If
            CmdTmp = CmdTmp >> 1
        Next
        Write_Data_Bytes(12)
    End Sub
#End Region

#Region "Timing Procedure"
    ' ********** Internal Timing *********************************************************************
    Public Function CommandInternalTiming(ByVal Cmd As Byte, ByVal CycleTime As Integer) As Boolean
        ' Sends one command and waits CycleTime and then 100 more through us(). The extra 100 is
        ' added on every call and comes after the device's own timed cycle. Returns True.
        Send_ICSP_Command(Cmd)
        us(CycleTime)
        us(100)
        Return True
    End Function

    ' ********** External Timing *********************************************************************
    Public Function CommandExternalTiming(ByVal Cmd1 As Byte, ByVal Cmd2 As Byte, ByVal CycleTime As Integer) As Boolean
        ' Starts a cycle with Cmd1, waits CycleTime, ends it with Cmd2, then waits 100 more.
        Send_ICSP_Command(Cmd1)
        us(CycleTime)
        ' Cmd2 = 0 means no end command, so a command whose code is 0 cannot be sent as Cmd2.
        If (Cmd2 <> 0) Then
            Send_ICSP_Command(Cmd2)
        End If
        us(100)
        Return True
    End Function
#End Region

#Region "Read Procedure"
    ' ********** Read Program *********************************************************************
    Public Function CommandReadProg() As Boolean
        ' ReadProg is followed by 14 data bits captured into データビット. Bin2Hex then runs, and the
        ' callers in this module read the result from Msb and Lsb.
        Send_ICSP_Command(ReadProg)
        Input_ICSP_DATA(データビット)
        Bin2Hex()
        Return True
    End Function

    ' ********** for LatchRead in BB *********************************************************************
    Public Function CommandReadBB(ByVal cmd As Byte) As Integer
        ' Sends cmd followed by 16 read clocks in one 44-byte write, then decodes the 16 PGD
        ' samples into a 14-bit value. PGD is driven low during the read clocks so the target can
        ' supply the data.
        Dim Tmp_HiLo As String
        Dim CmdTmp As Byte
        Dim i As Integer
        Dim Data As Integer
        Dim BitData As String
        Dim Tmp_Data_Hi As Byte

        CmdTmp = cmd
        BitData = ""

        ' The code treats a byte as a 1 when its bits under the mask equal _Data_Hi. If _Data_Hi
        ' is 0, the mask falls back to _Data_Lo, and a 1 then means those bits are all clear.
        If (_Data_Hi > 0) Then
            Tmp_Data_Hi = _Data_Hi
        Else
            Tmp_Data_Hi = _Data_Lo
        End If

        FT_Reset()

        ' ********** Select CMD *********************************************************************
        For i = 0 To 5
            If ((CmdTmp And &H1) = &H1) Then
                FT_Out_Buffer(i * 2 + 0) = _VPP + _PGC_Hi + _PGD_Hi
                FT_Out_Buffer(i * 2 + 1) = _VPP + _PGC_Lo + _PGD_Hi
            Else
                FT_Out_Buffer(i * 2 + 0) = _VPP + _PGC_Hi + _PGD_Lo
                FT_Out_Buffer(i * 2 + 1) = _VPP + _PGC_Lo + _PGD_Lo
            End If
            CmdTmp = CmdTmp >> 1
        Next

        ' ********** Read Data *********************************************************************
        For i = 0 To 15
            FT_Out_Buffer(i * 2 + 12) = _VPP + _PGC_Hi + _PGD_Lo
            FT_Out_Buffer(i * 2 + 13) = _VPP + _PGC_Lo + _PGD_Lo
        Next

        ' ********** Get Data Procedure *********************************************************************
        Write_Data_Bytes(44)
        Read_Data_Bytes(44)

        ' The odd indices 13 to 43 are the PGC-low bytes of the 16 data cycles. Each sample is
        ' prepended, so the first bit clocked ends up least significant. Example: target word
        ' &H1234 arrives as the string for &H2468, and the shift below gives &H1234.
        For i = 13 To 43 Step 2
            Dim tmp As Byte
            tmp = FT_In_Buffer(i)
            If ((tmp And Tmp_Data_Hi) = _Data_Hi) Then
                Tmp_HiLo = "1"
            Else
                Tmp_HiLo = "0"
            End If
            BitData = Tmp_HiLo + BitData
        Next

        ' ********** Convert String(Bin) to Decimal(d) *********************************************************************
        Data = Convert.ToInt16(BitData, 2)
        ' The shift drops the start bit. The mask keeps 14 bits and also clears the sign bits that
        ' appear when the 16th sample is 1, because Convert.ToInt16 then returns a negative value.
        Data = (Data >> 1) And &H3FFF                       ' ビット単位のデータ取得

        Return Data
    End Function

    ' ********** Read Data(Only 16F62xA) *********************************************************************
    Public Function CommandReadData() As Boolean
        ' Same read path as CommandReadProg but with ReadData, for the data area; ProgCycle14
        ' compares only the low 8 bits of what it returns.
        Send_ICSP_Command(ReadData)
        Input_ICSP_DATA(データビット)
        Bin2Hex()
        Return True
    End Function
#End Region

#Region "Data I/O"
    ' ********** Output Data (Little Endian) *********************************************************************
    Public Sub Output_ICSP_DATA(ByVal dword As Short)
        ' Clocks a 14-bit word as 16 cycles, least significant first, with a 0 start bit and 0
        ' stop bit. The Short argument is widened before the shift, so bit 15 of the input cannot
        ' reach the line.
        Dim tmp As Integer
        Dim i As Integer
        Dim CycleNum As Integer     ' Debug

        tmp = (dword << 1) And &H7FFE
        CycleNum = 14 + 2       ' Debug

        ' ProgType 4 holds PGC high while it changes PGD, then drops PGC. ProgType 16 writes 32
        ' bytes starting at index 0 without calling FT_Reset. Other ProgType values send nothing.
        Select Case ProgType
            Case 4
                For i = 0 To CycleNum - 1
                    If ((tmp And &H1) = &H1) Then
                        Clock_High()
                        Data_High()
                        Clock_Low()
                    Else
                        Clock_High()
                        Data_Low()
                        Clock_Low()
                    End If
                    tmp >>= 1
                Next i
            Case 16
                ' ********** for PicPro *********************************************************************
                For i = 0 To CycleNum - 1
                    If ((tmp And &H1) = &H1) Then
                        FT_Out_Buffer(i * 2 + 0) = _VPP + _PGC_Hi + _PGD_Hi
                        FT_Out_Buffer(i * 2 + 1) = _VPP + _PGC_Lo + _PGD_Hi
                    Else
                        FT_Out_Buffer(i * 2 + 0) = _VPP + _PGC_Hi + _PGD_Lo
                        FT_Out_Buffer(i * 2 + 1) = _VPP + _PGC_Lo + _PGD_Lo
                    End If
                    tmp >>= 1
                Next i
                Write_Data_Bytes(CycleNum * 2)       ' Debug
        End Select
    End Sub

    ' ********** Input Data *********************************************************************
    Public Sub Input_ICSP_DATA(ByRef データビット As String)
        ' Fills the ByRef string with 14 characters, most significant bit first. Both paths send
        ' 16 clocks and keep only the 14 middle ones, dropping the start and stop cycles.
        Dim Tmp_HiLo As String
        Dim i As Integer

        Tmp_HiLo = ""
        データビット = ""

        ' The lone clock pulses before and after the loop pass the start and stop bits. Data_High
        ' is set before each sample and Data_Input() is read while PGC is high.
        If (ProgType = 4) Then
            Clock_High()
            Clock_Low()

            For i = 0 To 13
                Clock_High()
                Data_High()
                If (Data_Input() = True) Then
                    Tmp_HiLo = "1"
                Else
                    Tmp_HiLo = "0"
                End If
                Clock_Low()
                データビット = Tmp_HiLo + データビット
            Next i
            Clock_High()
            Clock_Low()
            Exit Sub
        End If
        If (ProgType = 16) Then
            Dim tmp As Byte
            Dim Tmp_Data_Hi As Byte

            ' Same high/low test as CommandReadBB, with _Data_Lo used as the mask when _Data_Hi is
            ' 0.
            If (_Data_Hi > 0) Then
                Tmp_Data_Hi = _Data_Hi
            Else
                Tmp_Data_Hi = _Data_Lo
            End If

            FT_Reset()

            For i = 0 To 15
                FT_Out_Buffer(i * 2 + 0) = _VPP + _PGC_Hi + _PGD_Lo
                FT_Out_Buffer(i * 2 + 1) = _VPP + _PGC_Lo + _PGD_Lo
            Next
            Write_Data_Bytes(16 * 2)
            Read_Data_Bytes(16 * 2)
            ' Indices 3 to 29 step 2 are the PGC-low bytes of cycles 1 to 14, skipping the start
            ' bit at index 1 and the stop bit at index 31.
            For i = 3 To 29 Step 2
                tmp = FT_In_Buffer(i)
                If ((tmp And Tmp_Data_Hi) = _Data_Hi) Then
                    Tmp_HiLo = "1"
                Else
                    Tmp_HiLo = "0"
                End If
                データビット = Tmp_HiLo + データビット
            Next
        End If
    End Sub

    Public Sub Input_ICSP_DATA_BB(ByVal CmdByte As Byte, ByVal ReadTime As Integer)
        ' Runs only when ProgType is 16 or 32. It queues ReadTime + 1 read steps, inclusive of
        ' ReadTime, in one write. Each step takes 56 bytes: cmd, then 16 read clocks, then
        ' Increment. Example: ReadTime 3 gives 4 words in 224 bytes, and word k's read clocks
        ' start at k*56 + 12. FT_Out_Buffer must hold that many bytes, and nothing is read back
        ' here.
        Dim CmdTmp, i, i2 As Integer

        If ProgType = &H10 Or ProgType = &H20 Then
            ' Both FT buffers are purged first so leftover bytes do not shift the layout.
            Purge_USB_Device_In()
            Purge_USB_Device_Out()
            ' ********** for ReadCycle Loop *********************************************************************
            For i2 = 0 To ReadTime

                CmdTmp = CmdByte

                ' ********** Select CMD *********************************************************************
                For i = 0 To 5
                    If ((CmdTmp And &H1) = &H1) Then
                        FT_Out_Buffer(i * 2 + 0 + i2 * 56) = _VPP + _PGC_Hi + _PGD_Hi
                        FT_Out_Buffer(i * 2 + 1 + i2 * 56) = _VPP + _PGC_Lo + _PGD_Hi
                    Else
                        FT_Out_Buffer(i * 2 + 0 + i2 * 56) = _VPP + _PGC_Hi + _PGD_Lo
                        FT_Out_Buffer(i * 2 + 1 + i2 * 56) = _VPP + _PGC_Lo + _PGD_Lo
                    End If
                    CmdTmp = CmdTmp >> 1
                Next

                ' ********** Read Data *********************************************************************
                For i = 0 To 15
                    FT_Out_Buffer(i * 2 + 12 + i2 * 56) = _VPP + _PGC_Hi + _PGD_Lo
                    FT_Out_Buffer(i * 2 + 13 + i2 * 56) = _VPP + _PGC_Lo + _PGD_Lo
                Next

                ' ********** Increment *********************************************************************
                CmdTmp = Increment
                For i = 0 To 5
                    If ((CmdTmp And &H1) = &H1) Then
                        FT_Out_Buffer(i * 2 + 44 + i2 * 56) = _VPP + _PGC_Hi + _PGD_Hi
                        FT_Out_Buffer(i * 2 + 45 + i2 * 56) = _VPP + _PGC_Lo + _PGD_Hi
                    Else
                        FT_Out_Buffer(i * 2 + 44 + i2 * 56) = _VPP + _PGC_Hi + _PGD_Lo
                        FT_Out_Buffer(i * 2 + 45 + i2 * 56) = _VPP + _PGC_Lo + _PGD_Lo
                    End If
                    CmdTmp = CmdTmp >> 1
                Next

                ' DoEvents runs once per word while the buffer is being filled, which keeps the
                ' form responsive when ReadTime is large.
                Application.DoEvents()
            Next
            Write_Data_Bytes((ReadTime + 1) * 56)       ' Debug
        End If
    End Sub
#End Region

#Region "All Programing Cycle Procedure"
    ' ********** for Easy 14 Bit Command *********************************************************************
    Public Function ProgCycle14(ByVal ワード As Short, ByVal MemType As String, ByVal PayLoad As Boolean) As Boolean
        ' Writes one 14-bit word. MemType "P" uses Tprog, "U" and "C" use TprogC, and "D" uses
        ' TprogD; any other letter leaves the time at 0. PayLoad False skips the load, so the word
        ' already latched in the target is programmed.
        Dim TprogTmp As Integer

        If (MemType = "P") Then
            TprogTmp = Tprog
        End If
        If (MemType = "U") Then
            TprogTmp = TprogC
        End If
        If (MemType = "C") Then
            TprogTmp = TprogC
        End If
        If (MemType = "D") Then
            TprogTmp = TprogD
        End If

        ' ********** Set Input Data *********************************************************************
        If (PayLoad = True) Then
            ' Data memory is loaded with LoadData and every other type with LoadProg, which sets
            ' which area the BeginProg that follows writes to.
            If (MemType = "D") Then
                CommandLoadData(ワード)
            Else
                CommandLoadProg(ワード)
            End If
        End If

        ' ********** Case of ProgCycle *********************************************************************
        Select Case ProgCycle
            ' ProgCycle decides the timing. BeginOnly lets the device time its own write after
            ' BeginProg. Begin_Wait_End sends BeginProgOnly, waits, then sends EndProgCmd.
            ' Begin_Both uses the first method for user ID and config words and the second for
            ' program and data memory.
            Case BeginOnly                                      ' Internal Timing
                If ((CommandInternalTiming(BeginProg, TprogTmp)) = False) Then
                    Return (False)
                End If
            Case Begin_Wait_End                                 ' External Timing
                If ((CommandExternalTiming(BeginProgOnly, EndProgCmd, TprogTmp)) = False) Then
                    Return (False)
                End If
            Case Begin_Both
                If ((MemType = "U") Or (MemType = "C")) Then      ' User ID or Config
                    If ((CommandInternalTiming(BeginProg, TprogTmp)) = False) Then
                        Return (False)
                    End If
                Else
                    If ((CommandExternalTiming(BeginProgOnly, EndProgCmd, TprogTmp)) = False) Then
                        Return (False)
                    End If
                End If
        End Select

        ' ********** Case of Latch *********************************************************************
        If (Latch = 1) Then
            ' Verify during write runs only when Latch is 1 and VerifyDuringW is set. The word is
            ' read at the same address, because no Increment is sent here, and a mismatch returns
            ' False.
            If (VerifyDuringW = True) Then
                If (MemType = "P") Then         ' Program Memory
                    CommandReadProg()
                    If ((Msb * 256 + Lsb) And &H3FFF) <> (ワード And &H3FFF) Then
                        Return (False)
                    End If
                End If
                If (MemType = "U") Then         ' User ID
                    CommandReadProg()
                    If ((Msb * 256 + Lsb) And UserIDmask) <> (ワード And UserIDmask) Then
                        Return (False)
                    End If
                End If
                If (MemType = "C") Then         ' Config
                    CommandReadProg()
                    ' For these four devices, a config word is compared on its low 9 bits only.
                    ' For example, a written &H31FF and a read-back &H01FF both mask to &H1FF and
                    ' pass.
                    If (DevName = "PIC12F629" Or DevName = "PIC12F675" Or DevName = "PIC16F630" Or DevName = "PIC16F676") Then
                        If ((Msb * 256 + Lsb) And &H1FF) <> (ワード And &H1FF) Then
                            Return (False)
                        End If
                    Else
                        If ((Msb * 256 + Lsb) And &H3FFF) <> (ワード And &H3FFF) Then
                            Return (False)
                        End If
                    End If
                End If
                If (MemType = "D") Then         ' Data Memory
                    CommandReadData()
                    ' Data memory is compared on 8 bits, so a written &H00A5 matches a read-back
                    ' of &H3FA5.
                    If ((Msb * 256 + Lsb) And &HFF) <> (ワード And &HFF) Then
                        Return (False)
                    End If
                End If
                Return (True)
            End If
        End If

        Return (True)
    End Function

    ' ********** ProgCycle for PIC16F87? *********************************************************************
    Public Function ProgCycleData14(ByVal ワード As Short, ByVal ExtTiming As Boolean) As Boolean
        ' ********** Set Input Data *********************************************************************
        CommandLoadData(ワード)

        ' ********** Case of ProgCycle *********************************************************************
        Select Case ProgCycle
            ' Begin_Both is handled like internal timing here. In ProgCycle14, data memory under
            ' Begin_Both uses external timing.
            Case Begin_Both
                ' Loads and programs one data-memory word using TprogD. The verify below compares
                ' 14 bits, while ProgCycle14 compares only 8 bits for data memory.
                If ((CommandInternalTiming(BeginProg, TprogD)) = False) Then
                    Return (False)
                End If
            Case BeginOnly
                If ((CommandInternalTiming(BeginProg, TprogD)) = False) Then
                    Return (False)
                End If
            Case Begin_Wait_End
                If ((CommandExternalTiming(BeginProgOnly, EndProgCmd, TprogD)) = False) Then
                    Return (False)
                End If
        End Select

        ' ********** Case of Latch *********************************************************************
        If (Latch = 1) Then
            ' Same read-back condition as ProgCycle14: it happens only when Latch is 1 and
            ' VerifyDuringW is set.
            If (VerifyDuringW = True) Then
                CommandReadData()
                If ((Msb * 256 + Lsb) And &H3FFF) <> (ワード And &H3FFF) Then
                    Return (False)
                End If
            End If
        End If

        Return (True)
    End Function

    ' ********** for Basic *********************************************************************
    Public Function ProgCycleBB_1(ByVal ワード As Short, ByVal MemType As String, ByVal PayLoad As Boolean, ByVal NeedIncrement As Boolean) As Boolean
        ' Builds the whole write cycle in FT_Out_Buffer, with PulseCount as the running index, and
        ' sends it in one write. Example with payload, ProgCycle 0 and increment: 12 + 32 + 12 +
        ' TprogTmp + 12 bytes, so TprogTmp 2000 gives 2068.
        Dim PulseCount, TprogTmp As Integer

        ' The MemType to time mapping is the same as ProgCycle14, and an unknown letter leaves
        ' TprogTmp at 0, so WaitUsBB adds no idle bytes.
        If (MemType = "P") Then
            TprogTmp = Tprog
        End If
        If (MemType = "U") Then
            TprogTmp = TprogC
        End If
        If (MemType = "C") Then
            TprogTmp = TprogC
        End If
        If (MemType = "D") Then
            TprogTmp = TprogD
        End If

        'LoadData proc
        PulseCount = 0

        ' ********** Set Input Data *********************************************************************
        If (PayLoad = True) Then
            If (MemType = "D") Then
                PulseCount = SendDataBB(LoadData, 6, PulseCount)
                PulseCount = SendDataBB(ワード, 14, PulseCount)
            Else
                PulseCount = SendDataBB(LoadProg, 6, PulseCount)
                PulseCount = SendDataBB(ワード, 14, PulseCount)
            End If
        End If

        ' ********** Case of ProgCycle *********************************************************************
        Select Case ProgCycle
            ' Each branch appends to the same buffer. The write time is a run of idle bytes from
            ' WaitUsBB rather than a host delay, so the load, program and increment steps go out
            ' back to back.
            Case BeginOnly
                PulseCount = SendDataBB(BeginProg, 6, PulseCount)
                PulseCount = WaitUsBB(TprogTmp, PulseCount)
            Case Begin_Wait_End
                PulseCount = SendDataBB(BeginProgOnly, 6, PulseCount)
                PulseCount = WaitUsBB(TprogTmp, PulseCount)
                PulseCount = SendDataBB(EndProgCmd, 6, PulseCount)
            Case Begin_Both
                If ((MemType = "U") Or (MemType = "C")) Then
                    PulseCount = SendDataBB(BeginProg, 6, PulseCount)
                    PulseCount = WaitUsBB(TprogTmp, PulseCount)
                Else
                    PulseCount = SendDataBB(BeginProgOnly, 6, PulseCount)
                    PulseCount = WaitUsBB(TprogTmp, PulseCount)
                    PulseCount = SendDataBB(EndProgCmd, 6, PulseCount)
                End If
        End Select

        ' ********** Increment Procedure *********************************************************************
        If (NeedIncrement = True) Then
            PulseCount = SendDataBB(Increment, 6, PulseCount)
        End If
        ' The whole cycle is written at once, and then as many bytes are read back as were
        ' written.
        Write_Data_Bytes(PulseCount)
        Read_Data_Bytes(PulseCount)
    End Function

    ''' <summary>
    ''' Builds the same sequence as ProgCycleBB_1: optional load, timing chosen by ProgCycle, and
    ''' optional Increment, all in one buffer.
    ''' </summary>
    Public Function ProgCycleBB_2(ByVal ワード As Short, ByVal MemType As String, ByVal PayLoad As Boolean, ByVal NeedIncrement As Boolean) As Boolean
        Dim TprogTmp, PulseCount As Integer

        If (MemType = "P") Then
            TprogTmp = Tprog
        End If
        If (MemType = "U") Then
            TprogTmp = TprogC
        End If
        If (MemType = "C") Then
            TprogTmp = TprogC
        End If
        If (MemType = "D") Then
            TprogTmp = TprogD
        End If

        'LoadData proc
        PulseCount = 0

        ' ********** Set Input Data *********************************************************************
        If (PayLoad = True) Then
            If (MemType = "D") Then
                PulseCount = SendDataBB(LoadData, 6, PulseCount)
                PulseCount = SendDataBB(ワード, 14, PulseCount)
            Else
                PulseCount = SendDataBB(LoadProg, 6, PulseCount)
                PulseCount = SendDataBB(ワード, 14, PulseCount)
            End If
        End If

        ' ********** Case of ProgCycle *********************************************************************
        Select Case ProgCycle
            Case BeginOnly
                PulseCount = SendDataBB(BeginProg, 6, PulseCount)
                PulseCount = WaitUsBB(TprogTmp, PulseCount)
            Case Begin_Wait_End
                PulseCount = SendDataBB(BeginProgOnly, 6, PulseCount)
                PulseCount = WaitUsBB(TprogTmp, PulseCount)
                PulseCount = SendDataBB(EndProgCmd, 6, PulseCount)
            Case Begin_Both
                If ((MemType = "U") Or (MemType = "C")) Then
                    PulseCount = SendDataBB(BeginProg, 6, PulseCount)
                    PulseCount = WaitUsBB(TprogTmp, PulseCount)
                Else
                    PulseCount = SendDataBB(BeginProgOnly, 6, PulseCount)
                    PulseCount = WaitUsBB(TprogTmp, PulseCount)
                    PulseCount = SendDataBB(EndProgCmd, 6, PulseCount)
                End If
        End Select

        ' ********** Increment Procedure *********************************************************************
        If (NeedIncrement = True) Then
            PulseCount = SendDataBB(Increment, 6, PulseCount)
        End If
        ' PulseCount is the total length of the buffer just built. For example, with no payload,
        ' BeginOnly, TprogTmp 1000 and an increment, it is 12 + 1000 + 12 = 1024 bytes.
        Write_Data_Bytes(PulseCount)
        Read_Data_Bytes(PulseCount)
    End Function

#End Region
End Module
