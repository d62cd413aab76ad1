' Handles serial communication with a device through the shared g_serialPort: it builds command
' frames that end in a checksum byte, writes and reads raw bytes, and checks replies. A block read
' needs a fixed order. NewSerialPort must create the port first. SendReadRequireCmd then sends the
' request and stores the announced block count in m_BlockSize and m_RecvSize. ReadDataEco2 reads
' that many 133-byte frames, answers each with ACK or NAK through RecvDataReplySend, and copies
' each 128-byte payload into the caller's buffer at m_RecvCount × 128. Failures reach the form
' through TranceError, which disables SignalSwitch and sets m_ErrorFlag.
Option Strict Off
Option Explicit On

Imports System.IO.Ports

Module basTrance

    '検査用に追加
    Public Const ReadStart As Byte = 0
    Public Const ReadStop As Byte = 1
    Public Const ReadError As Byte = 2

    Private pLoopCount As Integer

    '制御コード
    Private Const STX = &H2
    ''' <summary>
    ''' STX and ETX frame the three-byte replies that RecvAckCheck checks and open the frames that
    ''' CheckCommand parses; ACK and NAK are also sent as the reply byte by RecvDataReplySend.
    ''' </summary>
    Private Const ETX = &H3
    Public Const ACK = &H6
    Private Const NAK = &H15
    Private Const LF As Integer = 10

    '機器毎に違う
    Private Const DATA_TYPE_0 = "00" 'ﾃﾞｰﾀ種別 高速（仮定義・型式確定時に修正）
    Private Const DATA_TYPE_1 = "01" 'ﾃﾞｰﾀ種別 低速（仮定義・型式確定時に修正）

    Private Const RESERVED = "FFFF" 'ﾛｯｸデータSIZE

    Private Const CMD = "CMD"


    Private Const SUM_SIZE As Short = 1 '合計

    '送信バイト数
    Public Const MAX_SEND_SIZE_OLD As Short = 32 'データ、ワール
    ''' <summary>
    ''' 128 is the block payload length that the code below writes as the literal 128 or &amp;H80 in
    ''' DivBinData, SetSendCmd and ReadDataEco2.
    ''' </summary>
    Public Const MAX_SEND_SIZE_NEW As Short = 128 'データ、ワール
    Public Const MAX_NAK_NUM As Short = 8 'NAK送信最大数
    Private Const MAX_FILE_LEN_CHAR As Short = 8 'ファイル長最大値

    ''' <summary>
    ''' These two-character strings are compared with the ASCII characters at indexes 4-5 of a
    ''' received frame in CheckCommand.
    ''' </summary>
    Public Const CMD_NUM_DATA As String = "10"
    Public Const CMD_NUM_BIN As String = "01"
    Public Const CMD_NUM_WALL As String = "15"

    'IPデータリード[H65]
    Public Const CMD_NUM_DATAREAD As Integer = 101 '"65"
    'IPデータライト[H45]
    Public Const CMD_NUM_DATAWRITE As Integer = 69 '"45"
    'モニタープロトコル用[H6D]
    Public Const CMD_NUM_MONITOR_PROT As Integer = 109 '"6D"
    'ソフトウェア書込み[H46]
    Public Const CMD_NUM_SOFTWRITE As Integer = 70 '"46"

    '機種コマンド
    Public Const MCMD_DATA_S As Short = 0
    ''' <summary>
    ''' Selector values passed as lngCmdSel or lngSelCommand; SetSendCmd builds a frame only for
    ''' MCMD_WRITEDATA_S, MCMD_WRITEDATA_P, MCMD_READDATA_S and MCMD_MONITOR, and returns 0 with no
    ''' frame for every other value.
    ''' </summary>
    Public Const MCMD_BIN_S As Short = 1
    Public Const MCMD_WALL_S As Short = 2
    Public Const MCMD_BIN As Short = 3
    Public Const MCMD_DATA_E As Short = 4
    Public Const MCMD_ACK As Short = 5
    Public Const MCMD_NAK As Short = 6
    Public Const MCMD_WRITEDATA_S As Short = 7
    Public Const MCMD_READDATA_S As Short = 8
    Public Const MCMD_READDATA_E As Short = 9
    Public Const MCMD_WRITEDATA_P As Short = 10
    Public Const MCMD_CAPNOTICE As Short = 11
    Public Const MCMD_MONITOR As Short = 12
    Public Const MCMD_WRITESOFTDATA_S As Short = 13
    Public Const MCMD_WRITESOFT As Short = 14

    Public Const NO_ERROR As Short = 0
    Public Const NomalEnd As Short = NO_ERROR
    ''' <summary>
    ''' Failure codes are negative; ReadB returns a byte count on success, so callers test ret &lt;=
    ''' 0 or ret &lt; 0 rather than comparing with NO_ERROR.
    ''' </summary>
    Public Const ERR_GENERAL As Short = -1 'ERR
    Public Const ERR_CRITICAL As Short = -2 '致命的エラー
    Public Const ERR_RECVNAK As Short = -3 '受取者がNAKを送信した

    '基本通信条件
    Public Const CBR_38400 As Integer = 38400
    Public Const DATA_BITS As Short = 8 'データビット
    Public Const PARITY As Short = 0 'パリティーはなし
    Public Const STOP_BITS As Short = 1 'ストップビット
    Public Const IN_TIME_OUT As Short = 10000 '受信タイムアウト
    Public Const OUT_TIME_OUT As Short = 10000 '送信タイムアウト

    ''' <summary>
    ''' Summed by FileSum; it must be dimensioned before FileSum runs.
    ''' </summary>
    Private m_bytData() As Byte
    ''' <summary>
    ''' Two-dimensional table with the block index first and the byte offset 0-127 second;
    ''' DivBinData fills it without re-dimensioning, so its owner must size it first.
    ''' </summary>
    Public m_bytSendData(,) As Byte
    Public m_strSendFilePath As String

    ''' <summary>
    ''' Number of 128-byte blocks, set by SetSendCmd for a write start and by SendReadRequireCmd
    ''' from the device reply; ReadDataEco2 keeps reading until m_RecvCount reaches it.
    ''' </summary>
    Public m_BlockSize As Integer
    Public m_WriteData() As Byte
    Public m_WriteSoftData() As Byte

    ''' <summary>
    ''' Row of m_bytSendData and the record number that the MCMD_WRITEDATA_P frame sends.
    ''' </summary>
    Private m_SendCount As Integer
    ''' <summary>
    ''' Count of data frames received so far; it also sets where the next payload lands in the
    ''' caller's buffer.
    ''' </summary>
    Private m_RecvCount As Integer
    Private m_FileCount As Integer
    ''' <summary>
    ''' Total bytes expected in a read, m_BlockSize × 128, so the caller can size the buffer passed
    ''' to ReadDataEco2.
    ''' </summary>
    Public m_RecvSize As Integer
    Private m_FileSize As Integer
    Private m_LastSendData As Byte

    Public g_bInitFlag As Boolean '初期化されていない
    ''' <summary>
    ''' TranceError shows the timeout message only while this is True.
    ''' </summary>
    Public g_ConnectBusy As Boolean
    Private pSendData(132) As Byte


    ''' <summary>
    ''' Created by NewSerialPort and used by every open, close, read and write in this module.
    ''' </summary>
    Public g_serialPort As SerialPort

    '***************************** 機能 **************************************
    '　機能：ブロック化
    '　機能説明：ファイルデータをブロック化する
    '　引数：ByRef bytData() As Byte
    '　戻り値：
    '****************************************************************************
    Public Sub DivBinData(ByRef bytData() As Byte)
        ' Byte i goes to row i \ 128 and column i Mod 128, so 300 bytes fill rows 0 and 1 and
        ' columns 0 to 43 of row 2, and the rest of that row keeps what it held; i, j and k all
        ' start at 0.
        Dim i As Integer
        Dim k As Integer

        Dim j As Integer

        j = 0
        Do Until i > UBound(bytData)
            m_bytSendData(j, k) = bytData(i)
            i = i + 1
            k = k + 1

            '128バイト単位にブロック化
            If i Mod 128 = 0 Then
                ' At i = 128 the row moves to j = 1 and the column restarts at 0.
                j = j + 1
                k = 0
            End If
        Loop

    End Sub

    '******************************** 機能 ***********************************
    '　機能：コマンドの生成
    'パラメータ説明:lngCmdSel=コマンドセレクト,lngRecord=レコード番号
    'bytOutput=コマンドの戻り値
    '********************************************************************
    Public Function SetSendCmd(ByRef lngCmdSel As Integer, ByRef lngRecord As Integer, ByRef bytOutput() As Byte) As Integer
        ' Fills bytOutput with a frame for lngCmdSel and returns 1 for single-frame commands or
        ' m_BlockSize for a data block; a runtime error and any selector that builds nothing both
        ' return 0. lngRecord is never read.
        On Error GoTo Err_SetSendCmd

        Dim bytTmpOut() As Byte
        Dim bytDatalen As Byte
        Dim lngTmpOutLen As Integer
        Dim strHex As String
        Dim strTmp As String
        Dim strTmp2 As String

        Select Case lngCmdSel
            Case MCMD_DATA_S, MCMD_BIN_S, MCMD_WALL_S, MCMD_BIN, MCMD_DATA_E

            Case MCMD_WRITEDATA_S
                ' The frame is the command, a length code of 2, the block count's low byte and
                ' high byte, then a checksum; bytOutput is not re-dimensioned here, so it must
                ' already hold at least five elements.
                ReDim bytTmpOut(3)

                ' One block per 128 bytes, the last one part-filled: 1024 bytes give 1023 \ 128 + 1
                ' = 8; 150 bytes give 2; 64 bytes give 1.
                m_BlockSize = UBound(m_WriteData) \ 128 + 1

                bytTmpOut(0) = CMD_NUM_DATAWRITE
                bytTmpOut(1) = &H2  '2byte for RecordNum

                ' The loop pads to four digits, e.g. 8 gives "0008" and 300 gives "012C". Values
                ' above &HFFFF skip the padding and keep more digits.
                strHex = Hex(m_BlockSize)
                bytDatalen = Len(strHex)
                If bytDatalen <> 4 Then
                    For lngTmpOutLen = 0 To (3 - bytDatalen)
                        strHex = "0" & strHex
                    Next
                End If

                ' Implicit string-to-Byte conversion turns "&H2C" into 44. The low byte goes
                ' first, then the high byte, so 300 ("012C") is sent as &H2C, &H01.
                bytTmpOut(2) = "&H" & Microsoft.VisualBasic.Right(strHex, 2)
                bytTmpOut(3) = "&H" & Microsoft.VisualBasic.Left(strHex, 2)

                strTmp = SetSumNew(bytTmpOut)

                bytOutput(0) = CMD_NUM_DATAWRITE
                bytOutput(1) = &H2  '2byte for RecordNum
                bytOutput(2) = "&H" & Microsoft.VisualBasic.Right(strHex, 2)
                bytOutput(3) = "&H" & Microsoft.VisualBasic.Left(strHex, 2)
                bytOutput(4) = "&H" & strTmp


                ' The frame keeps the full count, but m_BlockSize is left one lower: 8 blocks
                ' leave 7, which MCMD_WRITEDATA_P then returns.
                m_BlockSize = m_BlockSize - 1
                SetSendCmd = 1


            Case MCMD_WRITEDATA_P
                ' The frame is the command, &H82, the two-byte block number (low, high), 128
                ' payload bytes from row m_SendCount, then a checksum at index 132, so bytOutput
                ' must hold at least 133 elements.
                ReDim bytTmpOut(131)

                bytTmpOut(0) = CMD_NUM_DATAWRITE
                bytTmpOut(1) = &H82 '3byte for RecordNum


                strHex = Hex(m_SendCount)
                bytDatalen = Len(strHex)
                If bytDatalen <> 4 Then
                    For lngTmpOutLen = 0 To (3 - bytDatalen)
                        strHex = "0" & strHex
                    Next
                End If

                bytTmpOut(2) = "&H" & Microsoft.VisualBasic.Right(strHex, 2)
                bytTmpOut(3) = "&H" & Microsoft.VisualBasic.Left(strHex, 2)

                For lngTmpOutLen = 0 To 127
                    bytTmpOut(lngTmpOutLen + 4) = m_bytSendData(m_SendCount, lngTmpOutLen)
                Next


                For lngTmpOutLen = 0 To UBound(bytTmpOut)
                    bytOutput(lngTmpOutLen) = bytTmpOut(lngTmpOutLen)
                Next

                ' The checksum covers all 132 bytes that come before it.
                strTmp = SetSumNew(bytTmpOut)
                bytOutput(UBound(bytTmpOut) + 1) = "&H" & strTmp

                SetSendCmd = m_BlockSize
            Case MCMD_READDATA_S
                ' The three-byte read request re-dimensions bytOutput, so the caller may pass an
                ' empty array. The bytes 101 and 0 sum to 101, and (101 Xor 65535) + 1 = &HFF9B
                ' gives a checksum of &H9B, since 101 + 155 = 256.
                ReDim bytTmpOut(1)

                bytTmpOut(0) = CMD_NUM_DATAREAD
                bytTmpOut(1) = &H0  '1byte for RecordNum

                strTmp = SetSumNew(bytTmpOut)

                ReDim bytOutput(2)

                bytOutput(0) = CMD_NUM_DATAREAD
                bytOutput(1) = &H0  '1byte for RecordNum
                bytOutput(2) = CByte(Val("&H" & strTmp))

                SetSendCmd = 1

            Case MCMD_MONITOR
                ' It is built the same way as the read request: 109 + 0 gives &HFF93, so the
                ' checksum byte is &H93.
                ReDim bytTmpOut(1)

                bytTmpOut(0) = CMD_NUM_MONITOR_PROT
                bytTmpOut(1) = &H0  '1byte for RecordNum

                strTmp = SetSumNew(bytTmpOut)

                ReDim bytOutput(2)

                bytOutput(0) = CMD_NUM_MONITOR_PROT
                bytOutput(1) = &H0  '1byte for RecordNum
                bytOutput(2) = CByte(Val("&H" & strTmp))

                SetSendCmd = 1

            Case MCMD_WRITESOFTDATA_S, MCMD_WRITESOFT

        End Select

        Exit Function

Err_SetSendCmd:
        Return NO_ERROR
    End Function

    Private Function SetSumNew(ByRef bytTmpOut() As Byte) As String
        ' Returns the two low hex digits of the two's complement of the byte sum, so the bytes
        ' plus the checksum add to 0 modulo 256. A sum of 0 gives &H10000, whose last two digits
        ' are "00". Sums of at most 132 bytes keep the result above &HFF, so it always has two
        ' digits.
        Dim lngTempOut As Integer
        Dim strTmpOut As String
        Dim strHex As String
        Dim strBit As String
        Dim lngTmpSum As Integer
        lngTmpSum = 0
        For lngTempOut = 0 To UBound(bytTmpOut)
            lngTmpSum = lngTmpSum + bytTmpOut(lngTempOut)
        Next

        Dim lngSumMask As Integer  '最後が
        lngSumMask = 65535

        lngTmpSum = (lngTmpSum Xor lngSumMask) + 1
        strHex = Microsoft.VisualBasic.Right(Hex(lngTmpSum), 2)

        SetSumNew = strHex
    End Function

    Private Function SetSum(ByRef bytTmpOut() As Byte) As String
        ' The sum goes through ConvBit, which inverts its bits, and ConvHex, which reads them
        ' back, so the last two digits are the one's complement of the sum's low byte. Sum 101
        ' (01100101) gives 10011010, or "9A". Sum 255 gives all zeros and a single "0".
        Dim lngTempOut As Integer
        Dim strTmpOut As String
        Dim strHex As String
        Dim strBit As String
        Dim lngTmpSum As Integer
        lngTmpSum = 0
        For lngTempOut = 0 To UBound(bytTmpOut)
            lngTmpSum = lngTmpSum + bytTmpOut(lngTempOut)
        Next

        strBit = ConvBit(lngTmpSum)
        strHex = ConvHex(strBit)
        SetSum = Microsoft.VisualBasic.Right(strHex, 2)

    End Function

    Private Function ConvBit(ByVal lngDec As Integer) As String
        ' Writes lngDec in binary, most significant bit first, pads it to at least eight digits,
        ' then inverts every digit: 5 → "101" → "00000101" → "11111010". The loop stops once 2^i
        ' exceeds lngDec, so 0 gives an empty string before padding and "11111111" after
        ' inversion.
        Dim strBit As String
        Dim i As Integer

        strBit = vbNullString

        While lngDec >= (2 ^ i)
            If (lngDec And (2 ^ i)) Then
                strBit = "1" & strBit
            Else
                strBit = "0" & strBit
            End If
            i = i + 1
        End While

        While Len(strBit) < 8
            strBit = "0" & strBit
        End While

        ' "9" is a temporary marker; replacing "0" with "1" directly would leave no way to tell
        ' the original ones from the new ones.
        strBit = Replace(strBit, "0", "9")
        strBit = Replace(strBit, "1", "0")
        strBit = Replace(strBit, "9", "1")

        ConvBit = strBit
    End Function

    Private Function ConvHex(ByRef strBit As String) As String
        ' Reads the string as a binary number, with the rightmost character worth 1: "11111010"
        ' gives 250, returned as "FA" with no leading zero.
        Dim i As Integer
        Dim lngTmpDec As Integer
        For i = Len(strBit) To 1 Step -1
            lngTmpDec = lngTmpDec + Val(Mid(strBit, i, 1)) * 2 ^ (Len(strBit) - i)
        Next

        ConvHex = Hex(lngTmpDec)
    End Function


    Private Function FileSum() As String
        ' Returns the last two hex digits of the plain, uncomplemented sum of m_bytData: a sum of
        ' 300 (&H12C) gives "2C", and a sum below 16 gives a single digit.
        Dim lngLoop As Integer

        Dim strBit As String
        Dim strHex As String
        Dim lngTmpSum As Integer
        lngTmpSum = 0
        For lngLoop = 0 To UBound(m_bytData)
            lngTmpSum = lngTmpSum + m_bytData(lngLoop)
        Next

        strBit = ConvBit(lngTmpSum)
        strHex = ConvHex(strBit)

        FileSum = Microsoft.VisualBasic.Right(Hex(lngTmpSum), 2)

    End Function

    '********************************* 機能 *********************************
    '　機能：ACKチェック
    'パラメータ説明：bytRecv()=受信したACK
    '********************************************************************
    Public Function RecvAckCheck(ByRef bytRecv() As Byte) As Integer

        ' bytRecv needs at least three elements; only STX, ACK, ETX at indexes 0 to 2 gives
        ' NO_ERROR.
        If bytRecv(0) = STX And bytRecv(2) = ETX Then 'bytRecvの０番目にＳＴＸが制御コードＥＴＸが入っているか
            If bytRecv(1) = ACK Then 'bytRecvの１番目にＡＣＫが入っているか
                RecvAckCheck = NO_ERROR
            Else
                '電文内容がACKではない（異常）
                RecvAckCheck = ERR_GENERAL
                Exit Function
            End If
        Else
            '返信ができない（異常）
            RecvAckCheck = ERR_GENERAL
            Exit Function
        End If

    End Function

    '********************************* 機能 *********************************
    '　機能：コマンドチェック
    'パラメータ説明
    '********************************************************************
    Public Function CheckCommand(ByRef lngSelCommand As Integer, ByRef bytInput() As Byte) As Integer
        ' Classifies the frame and returns NO_ERROR only when the class equals lngSelCommand. A
        ' frame that starts with STX and is not three bytes long is read as ASCII: "10" with type
        ' "00" is MCMD_DATA_S, "10" with "01" is MCMD_DATA_E, "01" is MCMD_BIN_S. Any frame that
        ' does not start with STX, or has exactly three bytes, counts as MCMD_BIN.
        Dim lngTmpCommand As Integer
        Dim strTmpCMD As String
        Dim strTmpDataType As String

        On Error GoTo Err_CheckCommand


        ' An STX frame of two to seven bytes raises an index error, which the handler turns into
        ' ERR_GENERAL.
        If bytInput(0) = STX And UBound(bytInput) <> 2 Then  'oldCommand
            If UBound(bytInput) <> 0 Then
                'コマンドチェック
                strTmpCMD = Chr(bytInput(4)) & Chr(bytInput(5))
                strTmpDataType = Chr(bytInput(6)) & Chr(bytInput(7))
                Select Case strTmpCMD

                    Case CMD_NUM_DATA
                        If strTmpDataType = DATA_TYPE_0 Then
                            lngTmpCommand = MCMD_DATA_S
                        ElseIf strTmpDataType = DATA_TYPE_1 Then
                            lngTmpCommand = MCMD_DATA_E
                        Else
                            lngTmpCommand = ERR_GENERAL
                        End If

                    Case CMD_NUM_BIN
                        lngTmpCommand = MCMD_BIN_S

                    Case Else
                        '不明チェックNG（異常）
                        lngTmpCommand = ERR_GENERAL

                End Select
            End If
        Else
            'フォーマットチェックNG（異常）(初期化を知らせるため)
            lngTmpCommand = MCMD_BIN
        End If

        If lngTmpCommand = lngSelCommand Then
            CheckCommand = NO_ERROR
        Else
            CheckCommand = ERR_GENERAL
        End If

        Exit Function
Err_CheckCommand:
        CheckCommand = ERR_GENERAL

    End Function


    Public Function GetSum(ByRef lngSelCommand As Integer, ByRef bytInput() As Byte) As String
        ' For MCMD_BIN the checksum is the last byte in hex without a leading zero (&H0A → "A");
        ' for other frames it is the two ASCII characters just before the final byte.
        Dim lngBytLoop As Integer
        Dim strSum As String
        Dim str1 As String
        Dim str2 As String

        lngBytLoop = UBound(bytInput)

        If lngSelCommand = MCMD_BIN Then
            strSum = Hex(bytInput(lngBytLoop))
        Else
            str1 = Chr(bytInput(lngBytLoop - 2)) 'ETXを取り除く
            str2 = Chr(bytInput(lngBytLoop - 1)) 'ETXを取り除く
            strSum = str1 & str2
        End If

        GetSum = strSum

    End Function

    Public Function CheckSum(ByRef lngSelCommand As Integer, ByRef strSum As String, ByRef bytInput() As Byte) As Integer
        ' Recomputes the checksum as the one's complement of the sum's low byte and compares it
        ' with strSum as text. The sum covers all bytes but the last for MCMD_BIN, and all but the
        ' last three for other frames. strSum is ByRef and can come back with a leading "0". Hex
        ' gives upper-case letters, so lower-case digits never match.
        Dim bytSumLen As Byte 'sum長
        Dim lngBytLoop As Integer
        Dim lngTmpSum As Integer
        Dim lngBytsiz As Integer
        Dim strTmpBit As String 'sumチェック用2進数
        Dim strTmpHex As String 'sumチェック用16進数
        Dim strSumChk As String 'sumチェック用文字列

        'パラメータ情報が正しく受信されているか(受信電文のCK1CK2)
        'パラメータ情報を足して受信データに付加されている合計(CK1CK2)と比較してＮＧであればリカバリへ

        lngBytsiz = UBound(bytInput)

        If lngSelCommand = MCMD_BIN Then
            For lngBytLoop = 0 To lngBytsiz - 1
                lngTmpSum = lngTmpSum + bytInput(lngBytLoop)
            Next
        Else
            For lngBytLoop = 0 To lngBytsiz - 3
                lngTmpSum = lngTmpSum + bytInput(lngBytLoop)
            Next
        End If

        strTmpBit = ConvBit(lngTmpSum)
        strTmpHex = ConvHex(strTmpBit)
        strSumChk = Microsoft.VisualBasic.Right(strTmpHex, 2)

        If Len(strSumChk) = 2 Then
            bytSumLen = Len(strSum)
            If bytSumLen <> 2 Then
                strSum = "0" & strSum
            End If
        End If

        If strSum = strSumChk Then
            CheckSum = NO_ERROR
        Else
            CheckSum = ERR_GENERAL
        End If
    End Function

    Public Function GetFileLength(ByRef bytInput() As Byte) As Integer
        ' Joins the ASCII characters at indexes 8 to 15 and parses them as one hex number:
        ' "0000012C" gives 300. bytInput needs at least 16 elements, and a character that is not a
        ' hex digit makes CInt throw to the caller.
        Dim lngLoop As Integer
        Dim strHex As String
        Dim intRet As Integer
        Dim lngFileLen As Integer

        strHex = vbNullString

        Dim bytdata() As Byte
        Dim h As Integer

        For lngLoop = 8 To 15
            strHex = strHex & Chr(bytInput(lngLoop))
        Next
        lngFileLen = CInt("&H" + strHex)
        GetFileLength = lngFileLen

    End Function

    Public Function CheckLength(ByRef bytInput() As Byte) As Integer
        ' Byte 0 must equal the highest index: a six-byte array passes when byte 0 is 5.
        Dim bytLen As Integer
        Dim lngBytsiz As Integer

        bytLen = bytInput(0) 'データ長

        lngBytsiz = UBound(bytInput)

        If bytLen = lngBytsiz Then
            CheckLength = NO_ERROR
        Else
            CheckLength = ERR_GENERAL
        End If

    End Function

    Public Function SendReadRequireCmd(ByRef lngSelCommand As Integer, ByVal frmElectric As frmElectric) As Integer

        ' On success it returns 0, the function's default, with m_BlockSize and m_RecvSize ready
        ' for ReadDataEco2. The reply is five bytes: the command, a byte at index 1, the block
        ' count low and high bytes, and a checksum. Every failure shows a message and returns
        ' ERR_CRITICAL.
        On Error GoTo Err_SendReadRequireCmd

        Dim bytOutput() As Byte
        Dim bytTempOut As String
        Dim pbytRecvData() As Byte
        Dim bytTempIn() As Byte
        Dim ret As Integer
        Dim i As Integer
        Dim lngTmpCount As Integer
        Dim strHex As String
        Dim strTmp As String
        Dim bytHexLen As Byte
        Dim strBlockHex As String
        Dim lngSum As Integer

        With frmElectric
            .m_lngSendRecordNum = 0
            m_RecvCount = 0
            m_BlockSize = 0
            m_RecvSize = 0

            If Not GetOpened() Then
                If Not PortOpen() Then
                    Cursor.Current = Cursors.Default
                    frmElectric.SignalSwitch.Enabled = False
                    MsgBox(My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_PORT_OPEN) & vbCrLf & My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_CONNECT), MsgBoxStyle.Exclamation, My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_TITLE))
                    SendReadRequireCmd = ERR_CRITICAL
                    Exit Function
                End If
            End If

            ' The port is closed and reopened even after a successful first open, so every request
            ' starts on a newly opened port.
            Call PortClose()
            If Not GetOpened() Then
                If Not PortOpen() Then
                    Cursor.Current = Cursors.Default
                    frmElectric.SignalSwitch.Enabled = False
                    MsgBox(My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_PORT_OPEN) & vbCrLf & My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_CONNECT), MsgBoxStyle.Exclamation, My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_TITLE))
                    SendReadRequireCmd = ERR_CRITICAL
                    Exit Function
                End If
            End If

            'プロトコル用コマンドを送信
            ret = SetSendCmd(lngSelCommand, .m_lngSendMaxRecord, bytOutput)
            ret = WriteB(bytOutput)
            If ret < 0 Then
                Call TranceError(ret, frmElectric)
                SendReadRequireCmd = ERR_CRITICAL
                Exit Function
            End If

            '=============受信電文取得=============================================
            ret = ReadB(bytTempIn, 5)
            If ret <= 0 Then
                Call TranceError(ret, frmElectric)
                SendReadRequireCmd = ERR_CRITICAL
                Exit Function
            End If

            '---------------------電文コマンドチェック----------------------------------------
            If bytTempIn(0) <> CMD_NUM_DATAREAD Then
                ' Passing NO_ERROR makes TranceError show the transmit-error message rather than
                ' the timeout one.
                ret = NO_ERROR
                Call TranceError(ret, frmElectric)
                SendReadRequireCmd = ERR_CRITICAL
                Exit Function
            End If

            '---------------------受信電文チェック----------------------------------------
            lngSum = 0
            For lngTmpCount = 0 To (UBound(bytTempIn) - 1)
                lngSum = lngSum + bytTempIn(lngTmpCount)
            Next

            Dim lngSumMask As Integer  '最後が
            lngSumMask = 255

            lngSum = (lngSum Xor lngSumMask) + 1

            strHex = Microsoft.VisualBasic.Right("0" & Hex(lngSum), 2)

            If strHex <> Microsoft.VisualBasic.Right("0" & Hex(bytTempIn(4)), 2) Then
                '受信電文のフォーマットが異常
                ret = NO_ERROR
                Call TranceError(ret, frmElectric)
                SendReadRequireCmd = ERR_CRITICAL
                Exit Function
            End If

            ' The block count is little-endian, with the low byte padded to two digits. &H08, &H00
            ' become "008" = 8 blocks and m_RecvSize 1024; &H2C, &H01 become "12C" = 300 blocks.
            strTmp = Hex(bytTempIn(2))
            bytHexLen = Len(strTmp)
            If bytHexLen <> 2 Then
                strTmp = "0" & strTmp
            End If
            strBlockHex = Hex(bytTempIn(3)) & strTmp

            m_BlockSize = CShort("&H" + strBlockHex)

            m_RecvSize = m_BlockSize * 128

        End With

        Exit Function

Err_SendReadRequireCmd:
        SendReadRequireCmd = ERR_CRITICAL
    End Function

    Public Function ReadDataEco2(ByRef lngSelCommand As Integer, ByRef bytRecvData() As Byte, ByVal frmElectric As frmElectric) As Integer

        ' Each 133-byte frame holds the command at index 0, 128 payload bytes at 4 to 131 and a
        ' checksum at 132. bytRecvData must already hold m_BlockSize × 128 bytes. A checksum
        ' mismatch or a non-timeout read failure leads to a NAK, which ends the read with
        ' ERR_CRITICAL after TranceError. A good frame is acknowledged with ACK and then copied.
        On Error GoTo Err_ReadDataEco2

        Dim bytTempIn() As Byte
        Dim bytHeatIn() As Byte
        Dim bytCalcSum As Byte
        Dim ret As Integer
        Dim i As Integer
        Dim lngTmpCount As Integer
        Dim lngNakResend As Integer

        Dim strHex As String
        Dim strTmp As String
        Dim bytHexLen As Byte
        Dim strBlockHex As String
        Dim lngSum As Integer

    m001:
        With frmElectric

            lngNakResend = NO_ERROR

            Do
                '=============受信電文取得=============================================
                System.Windows.Forms.Application.DoEvents()

                ' A timeout ends the read at once; other negative results flag a NAK reply
                ' instead.
                ret = ReadB(bytTempIn, 133) '正常なら0以外なので行けるはず
                If ret = ERR_GENERAL Then '受信タイムアウト
                    Call TranceError(ret, frmElectric)
                    ReadDataEco2 = ERR_CRITICAL
                    Exit Function
                ElseIf ret < 0 Then
                    lngNakResend = ERR_GENERAL
                End If

                '---------------------電文コマンドチェック----------------------------------------
                If bytTempIn(0) <> CMD_NUM_DATAREAD Then
                    ret = NO_ERROR
                    Call TranceError(ret, frmElectric)
                    ReadDataEco2 = ERR_CRITICAL
                    Exit Function
                End If

                '---------------------受信電文チェック----------------------------------------
                lngSum = 0
                For lngTmpCount = 0 To (UBound(bytTempIn) - 1)
                    lngSum = lngSum + bytTempIn(lngTmpCount)
                Next

                Dim lngSumMask As Integer  '最後が
                lngSumMask = 65535

                lngSum = (lngSum Xor lngSumMask) + 1

                ' Bytes summing to 13000 (&H32C8) give (13000 Xor 65535) + 1 = &HCD38, so the
                ' expected byte is &H38, and 200 + 56 = 256. The "&H38" string is converted
                ' implicitly to a Byte.
                bytCalcSum = "&H" & Microsoft.VisualBasic.Right(Hex(lngSum), 2)

                If bytCalcSum <> bytTempIn(132) Then
                    lngNakResend = ERR_GENERAL
                End If

                ' &H84 is 132, so the frame must be exactly 133 bytes.
                If UBound(bytTempIn) <> &H84 Then
                    '受信電文のフォーマットが異常
                    ret = NO_ERROR
                    Call TranceError(ret, frmElectric)
                    ReadDataEco2 = ERR_CRITICAL
                    Exit Function

                End If

                If lngNakResend = ERR_CRITICAL Then
                    ret = RecvDataReplySend(NAK)
                    Call TranceError(ret, frmElectric)
                    ReadDataEco2 = ERR_CRITICAL
                    Exit Function

                ElseIf lngNakResend = ERR_GENERAL Then
                    ret = RecvDataReplySend(NAK)
                    ReadDataEco2 = ERR_CRITICAL
                    If ret <= 0 Then
                        '3回送ってダメならエラー
                        Call TranceError(ret, frmElectric)
                        Exit Function
                    End If
                Else

                    ret = RecvDataReplySend(ACK)

                    If ret < 0 Then
                        '3回送ってダメならエラー
                        Call TranceError(ret, frmElectric)
                        ReadDataEco2 = ERR_CRITICAL
                        Exit Function
                    End If

                End If

                ' The third frame (m_RecvCount 2) fills buffer positions 256 to 383.
                For lngTmpCount = 0 To &H7F
                    bytRecvData((lngTmpCount) + (m_RecvCount * &H80)) = bytTempIn(lngTmpCount + 4)
                Next

                ' The loop test comes after the body, so at least one frame is read even when
                ' m_BlockSize is 0.
                m_RecvCount = m_RecvCount + 1

            Loop While m_RecvCount < m_BlockSize

        End With

        Exit Function
Err_ReadDataEco2:

        ReadDataEco2 = ERR_CRITICAL
    End Function

    Private Function RecvDataReplySend(ByRef bytReply As Byte) As Integer
        ' Builds the reply command, &H01, the ACK or NAK byte and a checksum byte. For ACK, 101 +
        ' 1 + 6 = 108 gives &H94; for NAK, 123 gives &H85. It returns WriteB's result, which is 0
        ' or negative.
        On Error GoTo Err_RecvDataReplySend

        Dim ret As Integer
        Dim bytGuestOut() As Byte
        Dim bytTmpOut() As Byte
        ReDim bytTmpOut(2)
        bytTmpOut(0) = CMD_NUM_DATAREAD
        bytTmpOut(1) = &H1
        bytTmpOut(2) = bytReply
        Dim tt As Integer
        Dim lngSum As Integer
        For tt = 0 To UBound(bytTmpOut)
            lngSum = lngSum + bytTmpOut(tt)
        Next

        Dim lngSumMask As Integer  '最後が
        lngSumMask = 255

        lngSum = (lngSum Xor lngSumMask) + 1

        Dim strHex As String
        strHex = Microsoft.VisualBasic.Right(Hex(lngSum), 2)

        Dim bytOutput(3) As Byte
        bytOutput(0) = CMD_NUM_DATAREAD
        bytOutput(1) = &H1
        bytOutput(2) = bytReply
        bytOutput(3) = CByte(Val("&H" & strHex))

        ret = WriteB(bytOutput)
        RecvDataReplySend = ret

        Exit Function

Err_RecvDataReplySend:
        RecvDataReplySend = ERR_CRITICAL
    End Function

    Private Sub TranceError(ByRef lngResult As Integer, ByVal frmElectric As frmElectric)
        ' The switch is disabled and m_ErrorFlag is set for every code; only which message
        ' appears, if any, depends on lngResult and g_ConnectBusy.
        With frmElectric
            .SignalSwitch.Enabled = False
        End With
        If lngResult = ERR_GENERAL Then
            Cursor.Current = Cursors.Default
            If g_ConnectBusy Then
                MsgBox(My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_TIMEOUT) & vbCrLf & My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_RESTART), MsgBoxStyle.Exclamation, My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_TITLE))
            End If
        Else
            Cursor.Current = Cursors.Default
            MsgBox(My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_TRANSMIT) & vbCrLf & My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_RESTART), MsgBoxStyle.Exclamation, My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_TITLE))
        End If

        With frmElectric
            .m_ErrorFlag = True
        End With
    End Sub

    Public Function RecvMonitorVersion(ByRef lngSelCommand As Integer, ByVal frmElectric As frmElectric) As Integer

        ' Reopens the port with a 500 ms read timeout, sends the MCMD_MONITOR frame and reads an
        ' 11-byte reply. It checks the command byte and compares the checksum of bytes 0 to 9 with
        ' byte 10. It returns NO_ERROR for a valid reply and ERR_CRITICAL for anything else.
        ' SetSendCmd's return value, 1 here, is stored in m_lngSendMaxRecord.
        On Error GoTo Err_RecvMonitorVersion

        Dim bytOutput() As Byte
        Dim bytTempOut As String
        Dim bytTempIn() As Byte
        Dim ret As Integer
        Dim i As Integer
        Dim lngTmpCount As Integer
        Dim bytTempCount As Byte
        Dim strHex As String
        Dim strTmp As String
        Dim bytHexLen As Byte
        Dim strBlockHex As String
        Dim lngByteSum As Integer
        Dim StartTime As Date
        Dim ReadTime As Date
        Dim lngSum As Integer
        With frmElectric

            If g_serialPort.IsOpen = True Then
                Call PortClose()
            End If

            ' ReadTimeout is set while the port is closed and applies once it reopens.
            g_serialPort.ReadTimeout = 500

            If Not GetOpened() Then
                If Not PortOpen() Then
                    RecvMonitorVersion = ERR_CRITICAL
                    Exit Function
                End If

            End If
            bytTempCount = 0

            'プロトコル用コマンドを送信
            .m_lngSendMaxRecord = SetSendCmd(lngSelCommand, .m_lngSendMaxRecord, bytOutput)
LABEL_sendCmd:
            ret = WriteB(bytOutput)
            System.Windows.Forms.Application.DoEvents()
            ' A write timeout is retried: the count goes 1, then 2, then 3, so at most three
            ' writes are made before giving up.
            If ret = ERR_GENERAL Then
                '3回送ってダメならエラー
                bytTempCount = bytTempCount + 1
                If bytTempCount < 3 Then
                    GoTo LABEL_sendCmd
                Else
                    GoTo LABEL_recagain
                End If
            ElseIf ret = ERR_CRITICAL Then
                RecvMonitorVersion = ERR_CRITICAL
                Exit Function
            End If

            bytTempCount = 0

LABEL_readSum:

            ret = ReadB(bytTempIn, 11)
            System.Windows.Forms.Application.DoEvents()
            ' Read timeouts follow the same three-attempt rule; a success returns 11, so any zero
            ' or critical result ends the probe.
            If ret = ERR_GENERAL Then
                '3回送ってダメならエラー
                bytTempCount = bytTempCount + 1
                If bytTempCount < 3 Then
                    GoTo LABEL_readSum
                Else
                    GoTo LABEL_recagain
                End If
            ElseIf ret = NO_ERROR Or ret = ERR_CRITICAL Then
                RecvMonitorVersion = ERR_CRITICAL
                Exit Function
            End If

            '---------------------電文コマンドチェック----------------------------------------
            If bytTempIn(0) <> CMD_NUM_MONITOR_PROT Then
                RecvMonitorVersion = ERR_CRITICAL
                Exit Function
            End If

            '---------------------受信電文チェック----------------------------------------
            For lngTmpCount = 0 To 9
                lngByteSum = lngByteSum + bytTempIn(lngTmpCount)
            Next

            Dim lngSumMask As Integer  '最後が
            lngSumMask = 65535

            lngSum = (lngByteSum Xor lngSumMask) + 1

            strHex = Microsoft.VisualBasic.Right(Hex(lngSum), 2)

            ' Index 10 is the checksum byte, the last of the 11 read. A sum of ten bytes stays
            ' below &HFF01, so strHex always has two digits.
            If strHex <> Microsoft.VisualBasic.Right("0" & Hex(bytTempIn(10)), 2) Then
                RecvMonitorVersion = ERR_CRITICAL
                Exit Function
            End If

            GoTo LABEL_end

LABEL_recagain:

            RecvMonitorVersion = ERR_CRITICAL
            Exit Function

LABEL_end:
            RecvMonitorVersion = NO_ERROR

        End With

        Exit Function

Err_RecvMonitorVersion:

        RecvMonitorVersion = ERR_CRITICAL
    End Function

    Public Sub NewSerialPort(ByVal objForm As frmElectric)
        ' Builds "COM" plus the form's port number with the form's baud rate, no parity, DATA_BITS
        ' and one stop bit. If the constructor throws, Resume Next leaves g_serialPort at its
        ' previous value.
        On Error Resume Next
        g_serialPort = New SerialPort("COM" & objForm.m_PortNumber.ToString, objForm.m_BaudRate, System.IO.Ports.Parity.None, DATA_BITS, StopBits.One)
    End Sub

    Public Function GetOpened() As Boolean
        ' Returns False when no port has been created yet.
        GetOpened = False

        If g_serialPort IsNot Nothing Then
            GetOpened = g_serialPort.IsOpen
        End If

    End Function
    '******************************** 機能 ***********************************　機能：ポートオープン
    Public Function PortOpen() As Boolean
        ' Any exception, such as a busy or absent port or no port created yet, gives False instead
        ' of propagating.
        On Error GoTo ERR_IF

        g_serialPort.Open() 'ポートオープン

        PortOpen = True
        Exit Function
ERR_IF:
        PortOpen = False
    End Function
    '********************************************************************
    Public Function PortClose() As Boolean
        ' Like PortOpen, any exception gives False.
        On Error GoTo ERR_IF

        g_serialPort.Close() 'ポートクローズ

        PortClose = True
        Exit Function
ERR_IF:
        PortClose = False
    End Function

    '********************************** 機能 **********************************
    '　機能：データ書き込み
    '********************************************************************
    Public Function WriteB(byteData As Byte()) As Integer
        ' Writes the whole array. A TimeoutException gives ERR_GENERAL, which RecvMonitorVersion
        ' retries; any other exception, such as writing to a closed port, gives ERR_CRITICAL. The
        ' result is never positive.
        Dim rtn As Integer = NO_ERROR
        Dim i As Integer

        Try
            g_serialPort.Write(byteData, 0, UBound(byteData) + 1)
            rtn = NO_ERROR
        Catch ex As TimeoutException
            rtn = ERR_GENERAL
        Catch ex As Exception
            rtn = ERR_CRITICAL
        End Try

        WriteB = rtn
    End Function

    '********************************* 機能 **********************************
    '　機能：データ読み込み
    '********************************************************************
    Public Function ReadB(ByRef byteData() As Byte, _
                 ByVal iReadByte As Integer) As Integer
        ' byteData is re-dimensioned to iReadByte elements before reading, so after a timeout it
        ' keeps the bytes received so far and zeros after them. An iReadByte of 0 gives an empty
        ' array and returns 0.
        Dim rtn As Integer = NO_ERROR
        Dim i As Integer = 0

        Try
            ReDim byteData(iReadByte - 1)
            For i = 0 To iReadByte - 1

                byteData(i) = CType(g_serialPort.ReadByte, Byte)

            Next
            ' After the loop, i equals iReadByte, for example 5 for a five-byte read.
            rtn = i
        Catch ex As TimeoutException
            rtn = ERR_GENERAL
        Catch ex As Exception
            rtn = ERR_CRITICAL
        End Try

        ReadB = rtn
    End Function


End Module
