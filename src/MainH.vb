''' <summary>
''' Holds the program-wide shared state: the device name and its parameters, the configuration, user
''' ID, device ID and calibration values, timing values, and the byte buffers for code, EEPROM and
''' test memory. Every member is Public and module-level, so any routine can read or overwrite it,
''' and the values persist between operations. The constants give the codes for program cycles,
''' verify selection and status-bar colours that other routines compare against.
''' </summary>
Module MainH
    Public title As String = "Den2Prog Ver 2.2"
    ''' <summary>
    ''' Message text shown by Other.UpdateInfo, which reads this field instead of taking a
    ''' parameter, so callers assign it before calling UpdateInfo.
    ''' </summary>
    Public txt As String
    Public CurrentDirectory As String       'Configファイルのカレントディレクトリ
    Public DEN2JDMDEVNAME As String = ""     'デバイス名
    Public DEN2USBDEVNAME As String = ""     'デバイス名
    Public Robot As Boolean                 'ブザー用

    '--------------------------------------------------
    '　デバイス名などのパラメーター
    '--------------------------------------------------
    Public HexFileName As String                            'HEXファイル名
    Public Family As Integer                                'コアファミリー
    Public Const PIC16E As Integer = 366
    Public Const PIC16F As Integer = 367
    Public CodeSize As Integer                              'コード・サイズ
    Public TestSize As Integer                              'テスト・データ・サイズ

    '-------------------------------------------------------------------------------
    '　PIC Config 
    '-------------------------------------------------------------------------------
    Public UserIDadr As Integer                           'ユーザIDのアドレス
    Public UserIDsize As Integer                          'ユーザIDのサイズ
    Public UserIDmask As Integer                          'ユーザIDのマスク
    Public UserIDUpper As Integer                         'ユーザIDの最上位アドレス

    Public UserID1_Hex As Integer
    Public UserID2_Hex As Integer
    Public UserID3_Hex As Integer
    Public UserID4_Hex As Integer

    Public UserID1 As Integer
    Public UserID2 As Integer
    Public UserID3 As Integer
    Public UserID4 As Integer
    ''' <summary>
    ''' VB array bounds are inclusive, so UserID holds 8 bytes, indexed 0 to 7.
    ''' </summary>
    Public UserID(7) As Byte

    Public DevID As Integer
    Public DevIDrev As String
    Public DevID1 As Byte
    Public DevID2 As Byte

    Public DeviceIDadr As Integer
    Public DeviceID As Integer
    Public DeviceIDTemp As Integer
    Public DeviceIDmask As Integer

    Public CfgStr As String
    ''' <summary>
    ''' CfgL and CfgH each hold 9 bytes, indexes 0 to 8, because the bound 8 is inclusive.
    ''' </summary>
    Public CfgL(8) As Byte
    Public CfgH(8) As Byte

    Public Cfg1Addr As Integer
    Public Cfg2Addr As Integer
    Public Config1 As Integer
    Public Config2 As Integer
    Public bufConfig1 As Integer
    Public bufConfig2 As Integer
    Public HexConfig1 As Integer
    Public HexConfig2 As Integer
    Public MaskConfig1 As Integer
    Public MaskConfig2 As Integer
    Public defConfig1 As Integer
    Public defConfig2 As Integer
    Public tmpConfig1 As Integer
    Public tmpConfig2 As Integer

    Public CP As Integer
    Public CPD As Integer
    Public CFG1 As Integer
    Public CFG2 As Integer

    '　OSCCALのWord単位アドレスと値

    Public Cal1Addr As Integer
    Public Cal2Addr As Integer
    Public Osccal1 As Integer
    Public Osccal2 As Integer
    Public OsccalL As Byte
    Public OsccalH As Byte
    Public Osccal1L As Byte
    Public Osccal1H As Byte
    Public Osccal2L As Byte
    Public Osccal2H As Byte
    Public bufOsccal1 As Integer
    Public bufOsccal2 As Integer
    Public tempOsccal1 As Integer
    Public tempOsccal2 As Integer

    '　データメモリのBYTE単位アドレス dsPIC
    Public DataMemAdr As Integer            'データメモリの開始アドレス
    Public DataSize As Integer              'データ・メモリのサイズ
    Public Latch As Integer
    Public Tprog As Integer
    Public TprogLv As Integer
    Public TprogC As Integer
    Public TprogD As Integer
    Public Tera As Integer
    Public TeraLv As Integer

    '　プログラム時のコマンド

    Public EndProgCmd As Byte               '最後の1ワードを書くコマンド
    Public ProgCycle As Byte                'プログラムのやり方
    ''' <summary>
    ''' Modes for ProgCycle are plain sequential codes 0 to 2, not bit flags, unlike the verify
    ''' constants below.
    ''' </summary>
    Public Const BeginOnly As Byte = 0
    Public Const Begin_Wait_End As Byte = 1
    Public Const Begin_Both As Byte = 2

    '　ベリファイ時のデータ量指定

    Public Const _Both As Byte = 0
    Public Const _Code As Byte = 1
    Public Const _Code_CP As Byte = 2
    Public Const _UserID As Byte = 4
    Public Const _Config As Byte = 8
    Public Const _Cal1 As Byte = 16
    Public Const _Cal2 As Byte = 32
    Public Const _DataEE As Byte = 64
    Public Const _DataEE_CPD As Byte = 128

    '　ステータスバーの背景色

    Public Const _Azure = 0                 '緑が基調
    Public Const _LimeGreen = 1             '黄緑
    Public Const _Yellow = 2                '黄色：注意
    Public Const _OrangeRed = 3             '

    '　デバイスリスト
    Public DevList() As String = New String() {"PIC16F84A", "PIC12F1822", "PIC12LF1822", "PIC16F1823", "PIC16F1824", "PIC16F1825", "PIC16F1826", "PIC16F1827", "PIC16F1828", "PIC16F1829", "PIC16F1933", "PIC16F1934", "PIC16F1936", "PIC16F1937", "PIC16F1938", "PIC16F1939", "PIC16F1946", "PIC16F1947", "PIC16LF1933", "PIC16LF1934", "PIC16LF1936", "PIC16LF1937", "PIC16LF1938", "PIC16LF1939", "PIC16LF1946", "PIC16LF1947"}

    '　データ

    Public DevName As String = ""              'デバイス名
    ''' <summary>
    ''' The three code buffers share the bound 32767, so each has 32768 bytes and one index
    ''' addresses the same location in the hex-file copy, the working copy and the device copy.
    ''' </summary>
    Public CodeInHex(32767) As Byte         'HEXファイルから読み込んだコード・データ
    Public Code(32767) As Byte              'コード・データ
    Public CodeInDev(32767) As Byte         'デバイスから読み込んだコード・データ
    ''' <summary>
    ''' The three EEPROM buffers each hold 4096 bytes with matching indexes.
    ''' </summary>
    Public EEDataInHex(4095) As Byte        'Hexファイルから読み込んだEEPROMのデータ
    Public EEData(4095) As Byte             'EEPROMのデータ
    Public EEDataInDev(4095) As Byte        'デバイスから読み込んだEEPROMのデータ
    ''' <summary>
    ''' Bound 10239 gives 10240 bytes.
    ''' </summary>
    Public TestMemData(10239) As Byte        'デバイスから読み込んだテスト・メモリのデータ
End Module
