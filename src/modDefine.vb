''' <summary>
''' Holds the program-wide constants and shared state for updating device firmware over a serial
''' port. It covers COM settings, update-result and message codes, update-state numbers, device
''' target and kind numbers, registry paths for locating a device's port, and channel-plan codes and
''' labels. It also holds Intel HEX record types, EEPROM and CPU page sizes, and the response and
''' communication-status flags. Its mutable fields (ComStatus, ByteCount, ReadRequestByteCount,
''' RxReceivedIndex, Target, TargetType, RxBuffer, Eeprom, FlashRom, ReadFlashRom) are shared by
''' every part of the program that reads or writes them, and nothing here guards them against
''' concurrent use. The page structures must have Initialize called per element before their data
''' arrays can be indexed.
''' </summary>
Module modDefine

    '------------------------------------
    ' バージョン
    ' GUI
    Public Const STR_GUI_VERSION As String = "1.03"
    Public Const STR_VER_DATE As String = "180517A"
    Public Const STR_REV As String = "rev.2"
    ''' <summary>
    ''' DEF_TARGET refers to TARGET_DWM_02N, which is declared further down; VB resolves module
    ''' constants regardless of order. PRODUCT copies DEF_TARGET, so editing this one line changes
    ''' both, currently to 10.
    ''' </summary>
    Public Const DEF_TARGET As Short = TARGET_DWM_02N
    ' 対象製品
    Public Const PRODUCT As Short = DEF_TARGET
    Public Const REV_FLG As Boolean = False

    '------------------------------------
    ' Com 設定
    ' ODD
    Public Const ParityODD As String = "38400,O,8,1"
    ' NONE
    Public Const ParityNONE As String = "38400,N,8,1"
    '------------------------------------

    '------------------------------------------------------------------------------------
    ' update 引数定義
    ' 再要求バイト数
    Public ReadRequestByteCount As Integer

    '------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------
    Public ByteCount As Integer

    ' Update 終了メッセージ定数
    ' Connect 失敗
    Public Const MSG_UNABLECONNECT As Short = 1
    ''' <summary>
    ''' The Update finish codes leave gaps (2, 4 to 8, 10 and 15 to 19 have no name), so any Select
    ''' Case over them should expect numbers that match no constant here.
    ''' </summary>
    Public Const MSG_COMPLETE As Short = 3
    ' 無効な書込み先
    Public Const MSG_DESTINATION_ERROR As Short = 9
    Public Const MSG_VERSION As Short = 11
    ' 接続可能
    Public Const MSG_ABLECONNECT As Short = 12
    ' 再書き込み開始
    Public Const MSG_REWRITE_START As Short = 13
    ' 再書き込み 完了
    Public Const MSG_REWRITE_COMPLETE As Short = 14
    ' COMポートオープン エラー
    Public Const MSG_ERR_COMPORT_OPEN As Short = 20
    ' データキャリア エラー
    Public Const MSG_ERR_CH_DEST As Short = 21
    ' データキャリア バージョン取得 エラー
    Public Const MSG_ERR_CH_READ As Short = 22
    ' データキャリア データ書込み エラー
    Public Const MSG_ERR_CH_WRITE As Short = 23
    ' FPGA ベリファイ エラー
    Public Const MSG_ERR_FPGA_READ As Short = 24
    ' FPGA 消去 エラー
    Public Const MSG_ERR_FPGA_ERASE As Short = 25
    ' FPGA データ書込み エラー
    Public Const MSG_ERR_FPGA_WRITE As Short = 26
    ' FPGA Flash ID 取得 エラー
    Public Const MSG_ERR_FPGA_READ_FLASHTYPE As Short = 27
    ' RM CPU ベリファイ エラー
    Public Const MSG_ERR_RM_READ As Short = 28
    ' RM CPU 消去 エラー
    Public Const MSG_ERR_RM_ERASE As Short = 29
    ' RM CPU データ書込み エラー
    Public Const MSG_ERR_RM_WRITE As Short = 30
    ' RM CPU Flash ID 取得 エラー
    Public Const MSG_ERR_RM_READ_FLASHTYPE As Short = 31
    ' CPU ベリファイ エラー
    Public Const MSG_ERR_CPU_READ As Short = 32
    ''' <summary>
    ''' MSG_ERR_CPU_VERIFY (33) is a separate code from MSG_ERR_CPU_READ (32), so a test for one
    ''' value does not catch the other.
    ''' </summary>
    Public Const MSG_ERR_CPU_VERIFY As Short = 33
    ' CPU データ書込み エラー
    Public Const MSG_ERR_CPU_WRITE As Short = 34
    ' ブートローダーへの移行コマンド送信 エラー
    Public Const MSG_ERR_CPU_BOOT1 As Short = 35
    ' ブートローダーへの移行要求ACK受信 エラー
    Public Const MSG_ERR_CPU_BOOT2 As Short = 36
    ' CPU Flash ID 取得 エラー
    Public Const MSG_ERR_CPU_READ_FLASH As Short = 37
    ' リソースファイル読込み 例外
    Public Const MSG_ERR_RESOURCE_READ As Short = 38
    ' CPU 消去 エラー
    Public Const MSG_ERR_CPU_ERASE As Short = 39
    ' メッセージ
    Public Const MSG_ERR_CONNECT As Short = 100
    ''' <summary>
    ''' The codes from 100 up form a second numbering, apart from the 1 to 39 Update finish codes,
    ''' so the two sets never share a value.
    ''' </summary>
    Public Const MSG_ERR_DESTINATION As Short = 101
    Public Const MSG_ERR_UPDATE As Short = 102
    Public Const MSG_VERSION_DETAIL As Short = 103
    Public Const MSG_ERR_OLD_DWT_B01 As Short = 104
    Public Const MSG_ERR_OLD_DWT_P01 As Short = 105
    ''' <summary>
    ''' Each completion code in this run is 109 plus the TARGET of the same name: 110 - 109 =
    ''' TARGET_DWT_B01 (1), and 115 - 109 = TARGET_DWT_P01_E (6).
    ''' </summary>
    Public Const MSG_COMPLETE_DWT_B01 As Short = 110
    Public Const MSG_COMPLETE_DWR_S01D As Short = 111
    Public Const MSG_COMPLETE_DWT_P01 As Short = 112
    Public Const MSG_COMPLETE_DWM_01 As Short = 113
    Public Const MSG_COMPLETE_DWT_B01_E As Short = 114
    Public Const MSG_COMPLETE_DWT_P01_E As Short = 115
    ''' <summary>
    ''' This run uses 111 plus the TARGET instead: 120 - 111 = TARGET_DWT_B01N (9), 121 - 111 =
    ''' TARGET_DWM_02N (10). Targets 7 and 8 have no completion code.
    ''' </summary>
    Public Const MSG_COMPLETE_DWT_B01N As Short = 120
    Public Const MSG_COMPLETE_DWM_02N As Short = 121

    ' update処理 状態遷移定数
    ' チャンネルプラン設定完了
    Public Const CHANNEL_PLAN As Short = 4
    ' Bd(RX)チャンネルプラン設定完了
    Public Const CHANNEL_PLAN_RX1 As Short = 5
    ' RX2チャンネルプラン設定完了
    Public Const CHANNEL_PLAN_RX2 As Short = 6

    ''' <summary>
    ''' These continue the update state numbers after CHANNEL_PLAN_RX2 (6). No state is named 7.
    ''' </summary>
    Public Const ENTER_BOOT_LOADER As Short = 8
    Public Const ENTER_APPLY As Short = 9

    ' Update 対象定数
    ''' <summary>
    ''' Each TARGET value equals the KIND value of the same device. Targets 5 and 6 have no KIND
    ''' entry.
    ''' </summary>
    Public Const TARGET_DWT_B01 As Short = 1
    ''' <summary>
    ''' Target values run from 1 to 10 with no gaps, so a Short between 1 and 10 always names one of
    ''' them.
    ''' </summary>
    Public Const TARGET_DWR_S01D As Short = 2
    Public Const TARGET_DWT_P01 As Short = 3
    Public Const TARGET_DWM_01 As Short = 4
    Public Const TARGET_DWT_B01_E As Short = 5
    Public Const TARGET_DWT_P01_E As Short = 6
    Public Const TARGET_DWR_S02D As Short = 7
    Public Const TARGET_DWM_02 As Short = 8
    Public Const TARGET_DWT_B01N As Short = 9
    Public Const TARGET_DWM_02N As Short = 10

    ' 製品定数 (TARGET と同値)
    Public Const PRODUCT_DWT_B01 As Short = TARGET_DWT_B01
    ''' <summary>
    ''' Only six of the ten targets have a PRODUCT alias. There is none for the _E targets or for 7
    ''' and 8.
    ''' </summary>
    Public Const PRODUCT_DWR_S01D As Short = TARGET_DWR_S01D
    Public Const PRODUCT_DWT_P01 As Short = TARGET_DWT_P01
    Public Const PRODUCT_DWM_01 As Short = TARGET_DWM_01
    Public Const PRODUCT_DWT_B01N As Short = TARGET_DWT_B01N
    Public Const PRODUCT_DWM_02N As Short = TARGET_DWM_02N

    ' window関連定数
    ' COM Port 最大Open数
    Public Const MAX_PORT_OPEN As Short = 10
    ' Send 最大リトライ数
    Public Const MAX_SEND_RETRY As Short = 10

    ' バージョンファイル判定用定数
    ' DWT-B01
    Public Const KIND_DWT_B01 As Short = 1
    ' TX(BD)
    ' DWR-S01D
    Public Const KIND_DWR_S01D As Short = 2
    ' RX
    ' DWT-P01
    Public Const KIND_DWT_P01 As Short = 3
    ' DWM-01
    Public Const KIND_DWM_01 As Short = 4
    ' DWR-S02D
    Public Const KIND_DWR_S02D As Short = 7
    ' DWM-02
    Public Const KIND_DWM_02 As Short = 8
    ' DWT-B01N
    Public Const KIND_DWT_B01N As Short = 9
    ' DWM-02N
    Public Const KIND_DWM_02N As Short = 10


    ' Device判定用定数
    Public Const STR_DWT_B01 As String = "DWT-B01"
    ''' <summary>
    ''' "DWT-B01" is a prefix of "DWT-B01N", so with a StartsWith or Contains test, STR_DWT_B01N has
    ''' to be checked first or both devices match the shorter name.
    ''' </summary>
    Public Const STR_DWR_S01D As String = "DWR-S01D"
    Public Const STR_DWT_P01 As String = "DWT-P01"
    Public Const STR_DWM_01 As String = "DWM-01"
    Public Const STR_DWT_B01N As String = "DWT-B01N"
    Public Const STR_DWM_02N As String = "DWM-02N"

    ' Firm-update Version確認用
    ' DWT-B01
    Public Const VERSION_DWT_B01 As String = "1.31"
    ' DWR-S01D
    Public Const VERSION_DWR_S01D As String = "1.10"
    ' DWT-P01
    Public Const VERSION_DWT_P01 As String = "1.21"
    ' DWM-01
    Public Const VERSION_DWM_01 As String = "1.11"
    ' DWT-B01
    Public Const VERSION_DWT_B01_E As String = "2.22"
    ' DWT-P01
    Public Const VERSION_DWT_P01_E As String = "2.11"
    ' DWT-B01N
    Public Const VERSION_DWT_B01N As String = "1.01"
    ' DWM-02N
    Public Const VERSION_DWM_02N As String = "1.14"

    ' PATH
    Public Const PATH_REG As String = "SYSTEM\CurrentControlSet\Enum\USB"
    ''' <summary>
    ''' Each PID segment begins and ends with a backslash. PATH_REG &amp; segment gives the device
    ''' key under HKEY_LOCAL_MACHINE. An instance subkey name goes after it, and then
    ''' PATH_DEVICE_PARAM, whose leading backslash closes the path.
    ''' </summary>
    Public Const PATH_DWT_B01 As String = "\Vid_054c&Pid_0363\"
    Public Const PATH_DWR_S01D As String = "\Vid_054c&Pid_0364\"
    Public Const PATH_DWT_P01 As String = "\Vid_054c&Pid_03d2\"
    Public Const PATH_DWM_01 As String = "\Vid_054c&Pid_03f5\"
    Public Const PATH_DWT_B01_E As String = "\Vid_054c&Pid_04c5\"
    Public Const PATH_DWT_P01_E As String = "\Vid_054c&Pid_04ec\"
    Public Const PATH_DWT_B01N As String = "\Vid_054c&Pid_097f\"
    Public Const PATH_DWM_02N As String = "\Vid_054c&Pid_0980\"
    ''' <summary>
    ''' Under a Windows USB instance key, DeviceDesc is read from the instance key itself, while a
    ''' serial device's PortName value (such as COM3) lives in its Device Parameters subkey.
    ''' </summary>
    Public Const PATH_DEVICE_PARAM As String = "\Device Parameters"
    Public Const STR_DEVICE_DESC As String = "DeviceDesc"
    Public Const STR_PORTNAME As String = "PortName"
    ' Descriptor
    Public Const STR_DEVICE_DESCRIPTOR_TX As String = "Sony Digital Wireless Transmitter"
    ''' <summary>
    ''' These three texts tell transmitter, receiver and microphone devices apart when compared
    ''' against the DeviceDesc value.
    ''' </summary>
    Public Const STR_DEVICE_DESCRIPTOR_RX As String = "Sony Digital Wireless Receiver"
    Public Const STR_DEVICE_DESCRIPTOR_MIC As String = "Sony Digital Wireless Microphone"

    ' チャンネルプラン定数 DWT-B01,P01判定用
    Public Const TYPE_CH_PLAN_CE2127 As Short = 26
    ''' <summary>
    ''' The TYPE_CH_PLAN values are not contiguous (10 to 19, then 22 to 26, with CE2127 at 26), so
    ''' a range check cannot replace matching each constant.
    ''' </summary>
    Public Const TYPE_CH_PLAN_CE3338 As Short = 10
    Public Const TYPE_CH_PLAN_CE4248 As Short = 11
    Public Const TYPE_CH_PLAN_CE5157 As Short = 12
    Public Const TYPE_CH_PLAN_CE6267 As Short = 13
    Public Const TYPE_CH_PLAN_U1424 As Short = 14
    Public Const TYPE_CH_PLAN_U3040 As Short = 15
    Public Const TYPE_CH_PLAN_U4250 As Short = 16
    Public Const TYPE_CH_PLAN_JB As Short = 17
    Public Const TYPE_CH_PLAN_J1234B As Short = 18
    Public Const TYPE_CH_PLAN_CN2935 As Short = 19
    Public Const TYPE_CH_PLAN_J_WL As Short = 22
    Public Const TYPE_CH_PLAN_J_WM As Short = 23
    Public Const TYPE_CH_PLAN_J_WH As Short = 24
    Public Const TYPE_CH_PLAN_J_1_2G As Short = 25

    ' Tx エラーチェック用 判別コード
    Public Const TYPE_MAIN_CPU As Integer = 0
    ''' <summary>
    ''' These are Integer, unlike the Short constants elsewhere, so comparing them with Short values
    ''' widens the Short first.
    ''' </summary>
    Public Const TYPE_RM_CPU As Integer = 1

    ' チャンネルプラン名
    ' Package Label
    Public Const STR_CE2127 As String = "CE2127"
    ''' <summary>
    ''' Each STR_ label pairs with the TYPE_CH_PLAN_ constant of the same suffix. The J_W* labels
    ''' show text that differs from their suffix.
    ''' </summary>
    Public Const STR_CE3338 As String = "CE3338"
    Public Const STR_CE4248 As String = "CE4248"
    Public Const STR_CE5157 As String = "CE5157"
    Public Const STR_CE6267 As String = "CE6267"
    Public Const STR_U3040 As String = "U3040"
    Public Const STR_U4250 As String = "U4250"
    Public Const STR_U1424 As String = "U1424"
    Public Const STR_JB As String = "JB"
    Public Const STR_J1234B As String = "J1234B"
    Public Const STR_CN2935 As String = "CN2935"
    Public Const STR_J_WL As String = "WL(TV13-24)"
    Public Const STR_J_WM As String = "WM(TV29-40)"
    Public Const STR_J_WH As String = "WH(TV41-53)"
    Public Const STR_J_1_2G As String = "1.2G"

    ' チャンネルプラン(LibraryInit用)
    ' RX
    Public Const CH_PLAN_CE21 As Short = 49
    ''' <summary>
    ''' The receiver plan codes come in runs within each band, for example 49, 50, 51 for
    ''' CE21/24/27. CE62 and CE67 are 33 and 35, with no name for 34.
    ''' </summary>
    Public Const CH_PLAN_CE24 As Short = 50
    Public Const CH_PLAN_CE27 As Short = 51
    Public Const CH_PLAN_CE33 As Short = 41
    Public Const CH_PLAN_CE36 As Short = 42
    Public Const CH_PLAN_CE38 As Short = 43
    Public Const CH_PLAN_CE42 As Short = 37
    Public Const CH_PLAN_CE45 As Short = 38
    Public Const CH_PLAN_CE48 As Short = 39
    Public Const CH_PLAN_CE51 As Short = 45
    Public Const CH_PLAN_CE54 As Short = 46
    Public Const CH_PLAN_CE57 As Short = 47
    Public Const CH_PLAN_CE62 As Short = 33
    Public Const CH_PLAN_CE67 As Short = 35
    Public Const CH_PLAN_U1416 As Short = 25
    Public Const CH_PLAN_U1820 As Short = 26
    Public Const CH_PLAN_U2224 As Short = 27
    Public Const CH_PLAN_U3032 As Short = 17
    Public Const CH_PLAN_U3436 As Short = 18
    Public Const CH_PLAN_U3840 As Short = 19
    Public Const CH_PLAN_U4244 As Short = 20
    Public Const CH_PLAN_U4648 As Short = 21
    Public Const CH_PLAN_U5052 As Short = 22
    ''' <summary>
    ''' J1 to J4 are 65, 66, 68 and 72, which are 64 plus 1, 2, 4 and 8, one separate bit each,
    ''' unlike the consecutive codes around them.
    ''' </summary>
    Public Const CH_PLAN_J1 As Short = 65
    Public Const CH_PLAN_J2 As Short = 66
    Public Const CH_PLAN_J3 As Short = 68
    Public Const CH_PLAN_J4 As Short = 72
    Public Const CH_PLAN_JB As Short = 3

    ''' <summary>
    ''' The CN codes (129 to 131) sit above every other receiver and transmitter plan code, so they
    ''' never share a value with them.
    ''' </summary>
    Public Const CH_PLAN_CN29 As Short = 129
    Public Const CH_PLAN_CN32 As Short = 130
    Public Const CH_PLAN_CN35 As Short = 131

    ' TX
    Public Const CH_PLAN_J1316 As Short = 97
    ''' <summary>
    ''' Transmitter plan codes run from 97 to 114, with no name for 100. They do not share values
    ''' with the receiver codes above.
    ''' </summary>
    Public Const CH_PLAN_J1720 As Short = 98
    Public Const CH_PLAN_J2124 As Short = 99
    Public Const CH_PLAN_J1324 As Short = 101
    Public Const CH_PLAN_J2932 As Short = 102
    Public Const CH_PLAN_J3336 As Short = 103
    Public Const CH_PLAN_J3740 As Short = 104
    Public Const CH_PLAN_J2940 As Short = 105
    Public Const CH_PLAN_J4144 As Short = 106
    Public Const CH_PLAN_J4548 As Short = 107
    Public Const CH_PLAN_J4952 As Short = 108
    Public Const CH_PLAN_J53 As Short = 109
    Public Const CH_PLAN_J4153 As Short = 110
    Public Const CH_PLAN_J1_2L As Short = 111
    Public Const CH_PLAN_J1_2M As Short = 112
    Public Const CH_PLAN_J1_2H As Short = 113
    Public Const CH_PLAN_J1_2G As Short = 114

    ' 転送中文字表記
    ''' <summary>
    ''' These are one above the Windows Forms ProgressBarStyle values (Blocks 0, Continuous 1,
    ''' Marquee 2), so they cannot be cast straight to ProgressBar.Style.
    ''' </summary>
    Public Const STYLE_BLOCKS As Integer = 1
    Public Const STYLE_CONTINUOUS As Integer = 2
    Public Const STYLE_MARQUEE As Integer = 3

    ' Intel HEX レコードタイプ
    Public Const RECORD_DATA As Short = 0
    ''' <summary>
    ''' These follow the Intel HEX record types: 00 data, 01 end of file, 02 extended segment
    ''' address, 04 extended linear address. Types 03 and 05 have no constant here.
    ''' </summary>
    Public Const RECORD_EOF As Short = 1
    Public Const RECORD_EXTEND_SEG As Short = 2
    Public Const RECORD_EXTEND_LINEAR As Short = 4

    ' CPU Eeprom Address
    Public Const EEP_CH_PLAN_ADR As Integer = &H200

    ' Command
    ' Main Eeprom Read from RM
    Public Const CMD_READ_MAIN_EEPROM_PAGE As Byte = &H7
    ' Main Eeprom write from RM
    Public Const CMD_WRITE_MAIN_EEPROM_PAGE As Byte = &H8
    ' Tx Eeprom Read from RM
    Public Const CMD_TX_READ_EEPROM_PAGE As Byte = &H9
    ' Rx(Antena) Eeprom Read from RM
    Public Const CMD_RX1_READ_EEPROM_PAGE As Byte = &H1D

    ' Cpu Apl Size
    Public Const MAIN_CPU_APL_SIZE_MAX As Integer = 480
    ''' <summary>
    ''' stData.data is sized MAIN_CPU_PAGE_SIZE - 1, which gives 256 entries indexed 0 to 255.
    ''' Changing this value resizes both the VBFixedArray attribute and Initialize.
    ''' </summary>
    Public Const MAIN_CPU_PAGE_SIZE As Integer = 256

    '------------------------------------------------------------------------------------
    '------------------------------------------------------------------------------------
    ' 定数
    '------------------------------------------------------------------------------------
    ' レスポンスフラグ
    Public Const RCV_ACK As Short = 0
    ''' <summary>
    ''' RCV_ACK is 0 and RCV_FAIL is 1, so a flag tested with If as a Boolean is True on failure.
    ''' </summary>
    Public Const RCV_FAIL As Short = 1

    '----------------------------------------------------------
    ' 通信処理ステータス
    Public ComStatus As Short

    ' 通信送信
    Public Const Sts_Send As Short = 0

    ' 通信待機
    Public Const Sts_Wait As Short = 1

    ' CR受信
    Public Const Sts_RcvCR As Short = 2

    ' ACK受信
    Public Const Sts_ACK As Short = 3

    ' NAK受信
    Public Const Sts_NAK As Short = 4

    ' タイムアウト
    Public Const Sts_TimeOut As Short = 5

    '----------------------------------------------------------
    ' EEPROM SIZE
    ''' <summary>
    ''' These are highest addresses, not byte counts. 4095 covers 4096 bytes and 8191 covers 8192,
    ''' so a loop over every address runs To the value.
    ''' </summary>
    Public Const MAX_V1_TX_EEPROM_SIZE As Integer = 4095
    Public Const MAX_V2_TX_EEPROM_SIZE As Integer = 8191
    Public Const MAX_MAIN_EEPROM_PAGE As Integer = 8
    ''' <summary>
    ''' stEepromData.data is sized from this value, so each page record holds 32 entries. Covering
    ''' addresses 0 to 4095 takes 4096 / 32 = 128 records, and 0 to 8191 takes 256.
    ''' </summary>
    Public Const MAX_TX_EEPROM_PAGE As Integer = 32

    '----------------------------------------------------------
    Public Eeprom() As stEepromData
    ''' <summary>
    ''' New Byte(300) gives upper bound 300, so the buffer holds 301 bytes, indices 0 to 300. An
    ''' index past 300 throws IndexOutOfRangeException.
    ''' </summary>
    Public RxBuffer() As Byte = New Byte(300) {}

    '------------------------------------------------------------------------------------

    '------------------------------------
    ' 変数
    ' TxにEeprom Dataを要求した際の受信データカウンタ
    Public RxReceivedIndex As Integer

    ' 選択されたデバイス
    Public Target As Short

    ' 選択されたパスのタイプ
    Public TargetType As Short

    ' 一時保存用
    Public TmpTarget As Short

    ' 引数を保存
    Public strSelectComPort As String = ""
    ''' <summary>
    ''' This default is the literal text "Nothing", not the VB Nothing value, so IsNothing or Is
    ''' Nothing tests on it are False. Code must compare the string instead.
    ''' </summary>
    Public strSelectDestination As String = "Nothing"

    ' Blockデータ
    Public Structure stData
        ' ページのアドレス先頭
        Public PageStartAddress As Integer
        ' ページサイズ分
        <VBFixedArray(MAIN_CPU_PAGE_SIZE - 1)> Public data As Short()

        ''' <summary>
        ''' In VB.NET, VBFixedArray does not allocate the array, so data stays Nothing until
        ''' Initialize runs. ReDim without Preserve also resets any existing page to zeros.
        ''' </summary>
        Public Sub Initialize()
            ReDim data(MAIN_CPU_PAGE_SIZE - 1)
        End Sub
    End Structure

    ''' <summary>
    ''' Both arrays are Nothing until dimensioned with ReDim. After that, every element still needs
    ''' its own Initialize call before its data can be indexed.
    ''' </summary>
    Public FlashRom() As stData
    Public ReadFlashRom() As stData

    ''' <summary>
    ''' This has the same layout as stData, but with MAX_TX_EEPROM_PAGE entries per page instead of
    ''' MAIN_CPU_PAGE_SIZE.
    ''' </summary>
    Public Structure stEepromData
        ' ページのアドレス先頭
        Public PageStartAddress As Integer
        ' ページサイズ分
        <VBFixedArray(MAX_TX_EEPROM_PAGE - 1)> Public data As Short()

        ''' <summary>
        ''' As with stData, data is Nothing until this runs, so each Eeprom element must be
        ''' initialized before it is filled. Calling it again clears that page's data.
        ''' </summary>
        Public Sub Initialize()
            ReDim data(MAX_TX_EEPROM_PAGE - 1)
        End Sub
    End Structure

End Module
