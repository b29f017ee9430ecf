''' <summary>
''' Fills shared variables, which these routines assign but do not declare, with one PIC part's
''' memory addresses, sizes, masks, programming timings, erase algorithm and configuration resource.
''' Neither routine returns a value, so a caller runs one and then reads the variables. Get_16F84A
''' sets one fixed part, while Get16F1XXX sets family-wide values and then picks per-part values by
''' DevName. Anything a routine does not assign keeps the last value written, for example CFG2 after
''' Get_16F84A or Config1 and UserID1 to UserID4 after Get16F1XXX.
''' </summary>
Module Device

    ''' <summary>
    ''' Loads the fixed values for the 16F84A only; unlike Get16F1XXX it never reads DevName.
    ''' </summary>
    Public Sub Get_16F84A()

        Family = PIC16F
        UserIDadr = &H2000
        UserIDsize = 4
        UserIDmask = &H7F
        ' UserIDUpper and UserIDmask together cover 14 bits: &H3F80 Or &H7F = &H3FFF.
        UserIDUpper = &H3F80
        DeviceIDadr = &H2006
        DeviceIDmask = &H3FE0
        Cfg1Addr = &H2007
        ' Only Cfg1Addr gets an address for this part. Cfg2Addr, Cal1Addr and Cal2Addr are 0 here,
        ' whereas Get16F1XXX gives them the three addresses that follow Cfg1Addr.
        Cfg2Addr = 0
        Cal1Addr = 0
        Cal2Addr = 0
        ' Data memory starts at &H2100 here, compared with &HF000 in Get16F1XXX.
        DataMemAdr = &H2100
        ' CPD is 0 for this part and the code-protect value is carried by CP below. Get16F1XXX
        ' sets CPD to &H100 instead.
        CPD = 0

        CfgStr = My.Resources.PIC16F84A

        ' The low five bits of &H560 are clear, so &H560 And DeviceIDmask (&H3FE0) still gives
        ' &H560.
        DeviceID = &H560
        ' As in Get16F1XXX these are highest offsets: &H3FF covers 1024 code locations and &H3F
        ' covers 64 data locations.
        CodeSize = &H3FF
        DataSize = &H3F 'まね
        ' Nothing later in this routine overrides it, so the 16F84A keeps &H3F. Get16F1XXX instead
        ' ends by forcing 31.
        TestSize = &H3F
        ' This replaces the &H7F set above, so the 16F84A ends with UserIDmask = &HF.
        UserIDmask = &HF
        CP = &H3FF0
        CFG1 = &H3FFF
        ' All four timings are 4000 for this part, while Get16F1XXX gives each of them a different
        ' value.
        Tprog = 4000
        TprogC = 4000  'まね
        TprogD = 4000
        Tera = 4000
        ' Latch is 1 here; the Get16F1XXX cases use &H8, &H10 or &H20.
        Latch = 1
        ' TprogLv, TeraLv and EndProgCmd are cleared here, while Get16F1XXX sets all three to
        ' nonzero values.
        TprogLv = 0
        TeraLv = 0
        EndProgCmd = 0
        ProgCycle = BeginOnly

        EraseAlgo = _16F62X

        ' Only this routine resets the four user ID bytes and Config1, so after Get16F1XXX they
        ' hold whatever was last written.
        UserID1 = &HFF '初期値
        UserID2 = &HFF '初期値
        UserID3 = &HFF '初期値
        UserID4 = &HFF '初期値
        ' This copies CFG1, so it must stay after CFG1 is set; moving it earlier would carry over
        ' the previous CFG1.
        Config1 = CFG1 '初期値

    End Sub

    ''' <summary>
    ''' Family-wide addresses and timings are set first, so each case below only sets the per-device
    ''' values. The name must match a case exactly or nothing device-specific is loaded.
    ''' </summary>
    Public Sub Get16F1XXX()

        ' Everything from here to DataMemAdr is assigned before DevName is examined, so these
        ' values change even when the name matches no case.
        Family = PIC16E
        UserIDadr = &H8000
        UserIDsize = 4
        UserIDmask = &H7F
        UserIDUpper = &H3F80
        ' DeviceIDadr is UserIDadr + 6 and Cfg1Addr is UserIDadr + 7, the same offsets as in
        ' Get_16F84A.
        DeviceIDadr = &H8006
        DeviceIDmask = &H3FE0
        Cfg1Addr = &H8007
        ' Cfg2Addr, Cal1Addr and Cal2Addr follow Cfg1Addr at &H8008, &H8009 and &H800A.
        Cfg2Addr = &H8008
        Cal1Addr = &H8009
        Cal2Addr = &H800A
        Tprog = 2500
        TprogC = 5000
        TprogD = 8000
        Tera = 6000
        TprogLv = 2500
        TeraLv = 6000
        EndProgCmd = EndProg_A
        ProgCycle = BeginOnly
        EraseAlgo = _16F1XXX
        ' CP, CPD and CFG1 are family-wide, so every case shares them; only CFG2 varies per part.
        CP = &H80
        CPD = &H100 '?CPB?
        CFG1 = &H3FFF
        DataMemAdr = &HF000

        ' DevName has to hold the part name before this routine runs, because it is the only input
        ' that selects the per-part values.
        Select Case DevName

            Case "PIC12F1822"

                ' Sizes are stored as the highest offset, not as a count: &H7FF covers 2048
                ' locations, 0 to &H7FF.
                CodeSize = &H7FF
                DataSize = &HFF
                TestSize = &HFF
                ' Each DeviceID has its low five bits clear, matching DeviceIDmask &H3FE0. For
                ' example, &H2705 And &H3FE0 gives &H2700.
                DeviceID = &H2700
                ' Latch takes three values in this table: &H10 for the 1822/1823 parts, &H20 for
                ' 1824, 1825, 1828 and 1829, and &H8 for 1826, 1827 and the 193x/194x parts,
                ' counting the LF variants in each group.
                Latch = &H10
                ' CFG2 is &H3733 for 1933 through 1946 and &H3713 for the other F parts, including
                ' 1947. Most LF parts use &H3703, but PIC12LF1822 and PIC16LF1823, 1824, 1825,
                ' 1828 and 1829 keep &H3713.
                CFG2 = &H3713
                ' Several parts share one configuration description. This part uses the PIC16F1826
                ' resource.
                CfgStr = My.Resources.PIC16F1826

            Case "PIC12LF1822"

                CodeSize = &H7FF
                DataSize = &HFF
                TestSize = &HFF
                ' This LF part matches PIC12F1822 in sizes, Latch, CFG2 and CfgStr, so only
                ' DeviceID tells them apart: &H2800 here against &H2700.
                DeviceID = &H2800
                Latch = &H10
                CFG2 = &H3713
                CfgStr = My.Resources.PIC16F1826

            Case "PIC16F1823"

                CodeSize = &H7FF
                DataSize = &HFF
                TestSize = &HFF
                DeviceID = &H2720
                Latch = &H10
                CFG2 = &H3713
                CfgStr = My.Resources.PIC16F1826

            Case "PIC16F1824"

                CodeSize = &HFFF
                DataSize = &HFF
                TestSize = &HFF
                DeviceID = &H2740
                Latch = &H20
                CFG2 = &H3713
                CfgStr = My.Resources.PIC16F1827

            Case "PIC16F1825"

                ' CodeSize &H1FFF covers 8192 locations, four times the 2048 of the &H7FF parts.
                CodeSize = &H1FFF
                DataSize = &HFF
                TestSize = &HFF
                DeviceID = &H2760
                Latch = &H20
                CFG2 = &H3713
                ' Three resources, PIC16F1825, PIC16F1826 and PIC16F1827, serve the eight 182x F
                ' parts and their LF variants. CfgStr therefore does not always follow the part
                ' number, as with PIC16F1829 using PIC16F1825.
                CfgStr = My.Resources.PIC16F1825

            Case "PIC16F1826"

                CodeSize = &H7FF
                DataSize = &HFF
                TestSize = &HFF
                DeviceID = &H2780
                Latch = &H8
                CFG2 = &H3713
                CfgStr = My.Resources.PIC16F1826

            Case "PIC16F1827"

                CodeSize = &HFFF
                DataSize = &HFF
                ' Some cases set &H1FF and others &HFF, but the assignment after End Select
                ' replaces either value.
                TestSize = &H1FF
                DeviceID = &H27A0
                Latch = &H8
                CFG2 = &H3713
                CfgStr = My.Resources.PIC16F1827

            Case "PIC16F1828"

                CodeSize = &HFFF
                DataSize = &HFF
                TestSize = &HFF
                DeviceID = &H27C0
                Latch = &H20
                CFG2 = &H3713
                CfgStr = My.Resources.PIC16F1827

            Case "PIC16F1829"

                CodeSize = &H1FFF
                DataSize = &HFF
                TestSize = &HFF
                DeviceID = &H27E0
                Latch = &H20
                CFG2 = &H3713
                CfgStr = My.Resources.PIC16F1825

            Case "PIC16F1933"

                CodeSize = &HFFF
                DataSize = &HFF
                TestSize = &H1FF
                DeviceID = &H2300
                Latch = &H8
                CFG2 = &H3733
                CfgStr = My.Resources.PIC16F1933

            Case "PIC16F1934"

                CodeSize = &HFFF
                DataSize = &HFF
                TestSize = &H1FF
                DeviceID = &H2340
                Latch = &H8
                CFG2 = &H3733
                CfgStr = My.Resources.PIC16F1933

            Case "PIC16F1936"

                CodeSize = &H1FFF
                DataSize = &HFF
                TestSize = &H1FF
                DeviceID = &H2360
                Latch = &H8
                CFG2 = &H3733
                CfgStr = My.Resources.PIC16F1936

            Case "PIC16F1937"

                CodeSize = &H1FFF
                DataSize = &HFF
                TestSize = &H1FF
                DeviceID = &H2380
                Latch = &H8
                CFG2 = &H3733
                CfgStr = My.Resources.PIC16F1936

            Case "PIC16F1938"

                CodeSize = &H3FFF
                DataSize = &HFF
                TestSize = &H1FF
                DeviceID = &H23A0
                Latch = &H8
                CFG2 = &H3733
                CfgStr = My.Resources.PIC16F1938

            Case "PIC16F1939"

                CodeSize = &H3FFF
                DataSize = &HFF
                TestSize = &H1FF
                DeviceID = &H23C0
                Latch = &H8
                CFG2 = &H3733
                CfgStr = My.Resources.PIC16F1938

            Case "PIC16F1946"

                CodeSize = &H1FFF
                DataSize = &HFF
                TestSize = &H1FF
                DeviceID = &H2500
                Latch = &H8
                CFG2 = &H3733
                CfgStr = My.Resources.PIC16F1946

            Case "PIC16F1947"

                CodeSize = &H3FFF
                DataSize = &HFF
                TestSize = &H1FF
                DeviceID = &H2520
                Latch = &H8
                CFG2 = &H3713
                CfgStr = My.Resources.PIC16F1947

            Case "PIC16LF1823"

                CodeSize = &H7FF
                DataSize = &HFF
                TestSize = &HFF
                DeviceID = &H2820
                Latch = &H10
                CFG2 = &H3713

                CfgStr = My.Resources.PIC16F1826

            Case "PIC16LF1824"

                CodeSize = &HFFF
                DataSize = &HFF
                TestSize = &HFF
                DeviceID = &H2840
                Latch = &H20
                CFG2 = &H3713

                CfgStr = My.Resources.PIC16F1827

            Case "PIC16LF1825"

                CodeSize = &H1FFF
                DataSize = &HFF
                TestSize = &HFF
                DeviceID = &H2860
                Latch = &H20
                CFG2 = &H3713

                CfgStr = My.Resources.PIC16F1825

            Case "PIC16LF1826"

                CodeSize = &H7FF
                DataSize = &HFF
                TestSize = &HFF
                DeviceID = &H2880
                Latch = &H8
                CFG2 = &H3703

                CfgStr = My.Resources.PIC16F1826

            Case "PIC16LF1827"

                CodeSize = &HFFF
                DataSize = &HFF
                TestSize = &H1FF
                DeviceID = &H28A0
                Latch = &H8
                CFG2 = &H3703

                CfgStr = My.Resources.PIC16F1827

            Case "PIC16LF1828"

                CodeSize = &HFFF
                DataSize = &HFF
                TestSize = &HFF
                DeviceID = &H28C0
                Latch = &H20
                CFG2 = &H3713
                CfgStr = My.Resources.PIC16F1827

            Case "PIC16LF1829"

                CodeSize = &H1FFF
                DataSize = &HFF
                TestSize = &HFF
                DeviceID = &H28E0
                Latch = &H20
                CFG2 = &H3713
                CfgStr = My.Resources.PIC16F1825

            Case "PIC16LF1933"

                CodeSize = &HFFF
                DataSize = &HFF
                TestSize = &H1FF
                ' The LF DeviceIDs sit above their F counterparts by different amounts. For
                ' example, &H2400 is &H100 above PIC16F1933's &H2300, while PIC16LF1946's &H2580
                ' is &H80 above &H2500.
                DeviceID = &H2400
                Latch = &H8
                CFG2 = &H3703
                CfgStr = My.Resources.PIC16F1933

            Case "PIC16LF1934"

                CodeSize = &HFFF
                DataSize = &HFF
                TestSize = &H1FF
                DeviceID = &H2440
                Latch = &H8
                CFG2 = &H3703
                CfgStr = My.Resources.PIC16F1933

            Case "PIC16LF1936"

                CodeSize = &H1FFF
                DataSize = &HFF
                TestSize = &H1FF
                DeviceID = &H2460
                Latch = &H8
                CFG2 = &H3703
                CfgStr = My.Resources.PIC16F1936

            Case "PIC16LF1937"

                CodeSize = &H1FFF
                DataSize = &HFF
                TestSize = &H1FF
                DeviceID = &H2480
                Latch = &H8
                CFG2 = &H3703
                CfgStr = My.Resources.PIC16F1936

            Case "PIC16LF1938"

                CodeSize = &H3FFF
                DataSize = &HFF
                TestSize = &H1FF
                DeviceID = &H24A0
                Latch = &H8
                CFG2 = &H3703
                CfgStr = My.Resources.PIC16F1938

            Case "PIC16LF1939"

                CodeSize = &H3FFF
                DataSize = &HFF
                TestSize = &H1FF
                DeviceID = &H24C0
                Latch = &H8
                CFG2 = &H3703
                CfgStr = My.Resources.PIC16F1938

            Case "PIC16LF1946"

                CodeSize = &H1FFF
                DataSize = &HFF
                TestSize = &H1FF
                ' The LF 194x parts keep the same sizes, Latch and CfgStr as their F parts but
                ' take CFG2 &H3703.
                DeviceID = &H2580
                Latch = &H8
                CFG2 = &H3703
                CfgStr = My.Resources.PIC16F1946

            Case "PIC16LF1947"

                CodeSize = &H3FFF
                DataSize = &HFF
                TestSize = &H1FF
                DeviceID = &H25A0
                Latch = &H8
                CFG2 = &H3703
                CfgStr = My.Resources.PIC16F1947

            ' No device-specific value is assigned here. CodeSize, DeviceID, Latch, CFG2 and
            ' CfgStr keep their earlier values, while the family-wide values above have already
            ' been changed.
            Case Else

                ' The modal message box reports that device information could not be obtained.
                ' After it is dismissed the routine carries on and returns normally, so the caller
                ' receives no failure value and must judge the result from the variables
                ' themselves.
                MsgBox("デバイス情報を取得できませんでした。")

        End Select
        ' This runs for every case, including Case Else. TestSize therefore always ends as 31
        ' (&H1F), whatever the case set.
        TestSize = 31

    End Sub

End Module
