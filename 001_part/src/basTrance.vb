' Exchanges checksummed command frames with a control panel over one serial port, mainly to send a
' wallpaper image file in 128-byte records. ReadFile loads the file and DivData splits it into
' rows of m_SendWPaper. SendCommand or SendCommandRetry send single frames such as the size
' header, whose CMD_WPAPER_SEND case also sets m_FileSize, the bound DivData loops over.
' SendImageData then sends the rows one by one, and SetSendCmd builds each frame from the module
' state m_SendCount, m_FileCount and m_LastSendData. The write and read helpers return 1 or a byte
' count on success, -1 on timeout and -2 on other errors; their Close and Retry forms also close
' the port through ChkPortClose.
Option Strict Off
Option Explicit On

Imports System.IO.Ports

Module basTrance

    Public Const PORT_NUM As Short = 1                  'ポート番号
    ''' <summary>
    ''' Applied to the port by SafeSetSerialPortBase together with DATA_BITS and the two timeouts.
    ''' </summary>
    Public Const BAUD_RATE As Integer = 38400          'ボーレート
    Public Const DATA_BITS As Short = 8                 'データビット
    Public Const PARITY As Short = 0                    'パリティ（0:なし、1:奇数、2:偶数）
    Public Const STOP_BITS As Short = 1                 'ストップビット（1:1bit、2:2bit）
    ''' <summary>
    ''' Milliseconds given to ReadTimeout and WriteTimeout; when one expires, the read or write
    ''' throws TimeoutException, which the helpers below turn into -1.
    ''' </summary>
    Public Const IN_TIME_OUT As Short = 500            '受信タイムアウト[ms]
    Public Const OUT_TIME_OUT As Short = 500           '送信タイムアウト[ms]


    ''' <summary>
    ''' RecvAckCheck compares byte 2 of a reply against ACK and NAK.
    ''' </summary>
    Public Const STX As Integer = &H2
    Public Const ETX As Integer = &H3
    Public Const ACK As Integer = &H6
    Public Const NAK As Integer = &H15
    Public Const LF As Integer = &HA

    '最大レコード数
    Public g_lngCheckSumFlag As Integer
    '保存領域
    '------------------------------------------------
    Public Const DATA_TYPE_0 As String = "00"      'ダウンロード(PC→制御盤)
    Public Const DATA_TYPE_1 As String = "01"      'アップロード(制御盤→PC)

    '予約
    Public Const RESERVED As String = "FFFF"

    'CMD定数
    '------------------------------------------------
    Public Const CMD As String = "CMD"
    'CheckSUM
    Public Const SUM_SIZE As Short = 1
    Public Const MAX_SEND_SIZE As Short = 128
    Public Const MAX_NAK_NUM As Short = 8
    Public Const MAX_FILE_LEN_CHAR As Short = 8
    '送信データ数定数
    Public Const CMD_NUM_DATA As String = "10"  'データ数(PC→制御盤)
    Public Const CMD_NUM_BIN As String = "01"  'データ数(PC→制御盤)
    '送信データ数定数
    Public Const CMD_NUM_WALL As String = "15"  'データ数(PC→持ち運び)
    ''' <summary>
    ''' These values select cases of SetSendCmd. CMD_WPAPER_SEND (&amp;H4B) is also the first byte
    ''' of both header and image-record frames. CMD_IMAGEDATA_SEND (&amp;HFF) only picks the record
    ''' case and is not itself put into the frame.
    ''' </summary>
    Public Const CMD_WPAPER_THUMBNAIL As Integer = &H53  '壁紙縮小(制御盤で縮小)
    Public Const CMD_WPAPER_SEND As Integer = &H4B  '壁紙送信（初期化前壁紙送信）
    Public Const CMD_NUM_MONITOR_PROT As Integer = &H6D  'モニタ(制御電文 00 00)
    Public Const CMD_IMAGEDATA_SEND As Integer = &HFF
    '送信データCMD
    '------------------------------------------------
    Public Const MCMD_DATA_S As Short = &H0     'PC→制御盤 開始
    Public Const MCMD_BIN_S As Short = &H1     'PC→制御盤 開始
    Public Const MCMD_WALL_S As Short = &H2     'PC→制御盤 開始
    Public Const MCMD_BIN As Short = &H3       'PC→制御盤 データ
    Public Const MCMD_DATA_E As Short = &H4     'PC→制御盤 終了
    Public Const MCMD_ACK As Short = &H5        '制御盤→PC  OK
    Public Const MCMD_NAK As Short = &H6        '制御盤→PC  NG
    ''' <summary>
    ''' MCMD_MONITOR (&amp;H7) is also accepted as a selector by SetSendCmd, but the frame it builds
    ''' starts with CMD_NUM_MONITOR_PROT.
    ''' </summary>
    Public Const MCMD_MONITOR As Short = &H7    'モニタ

    '送信データ表示定数
    Public Const DISP_CONNECT As Short = &H0
    Public Const DISP_SEND As Short = &H1
    Public Const DISP_RECV As Short = &H2

    'アンマッチ定数
    Public Const NO_ERROR As Short = 0                '正常
    ''' <summary>
    ''' RecvAckCheck and CheckSum return NO_ERROR or ERR_GENERAL. The send routines return
    ''' ERR_CRITICAL when the port is closed or a write fails.
    ''' </summary>
    Public Const ERR_GENERAL As Short = -1            '制御盤からNAK
    Public Const ERR_CRITICAL As Short = -2           'TimeOut

    Public Const CHECK_SUM_1 As Short = 1
    Public Const CHECK_SUM_2 As Short = 2

    Public Const ReadStart As Byte = 0  'データの読み込み開始
    Public Const ReadStop As Byte = 1   'データの読み込み終了
    Public Const ReadError As Byte = 2  'データの読み込みエラ

    ''' <summary>
    ''' m_bytData holds the whole file as read; m_SendWPaper holds the same bytes split into rows of
    ''' 128, and SetSendCmd sends from that table.
    ''' </summary>
    Private m_bytData() As Byte     '壁紙データ（全）
    Private m_bytSendData() As Byte
    Public m_strSendFilePath As String
    ''' <summary>
    ''' Set from FileLen only in the CMD_WPAPER_SEND case of SetSendCmd; DivData uses it as its
    ''' outer loop bound.
    ''' </summary>
    Private m_FileSize As Integer   '壁紙データサイズ
    ''' <summary>
    ''' Index of the last record, not a count: records run 0 to m_FileCount.
    ''' </summary>
    Private m_FileCount As Short    '壁紙レコード数
    Private m_SendWPaper(,) As Byte   '壁紙１レコードデータ(128*n)
    ''' <summary>
    ''' Bytes in the final partial record (file size Mod 128, 0 to 127); 0 means every record is
    ''' full, so only full-size frames are built.
    ''' </summary>
    Private m_LastSendData As Byte    '壁紙最終レコードデータ

    '2短期結果取得データ
    '------------------------------------
    Private m_BlockAddress As Integer

    ''' <summary>
    ''' Index of the record to send next. SendImageData resets it and advances it after each
    ''' accepted reply; SetSendCmd reads it to pick the row and to fill the record-number bytes.
    ''' </summary>
    Private m_SendCount As Short    '送信カウンタ

    Public Const READ_RETRY As Integer = 3
    Public Const WRITE_RETRY As Integer = 3
    Const WRITE_SUCCESS As Integer = 1

    ''' <summary>
    ''' Shared by WriteBRetry and ReadBRetry, each resetting it to 0 before its loop.
    ''' </summary>
    Private m_RetryNum As Integer = 0

    Public g_lngDebugCount_0 As Integer
    Public g_lngDebugCount_1 As Integer
    Public g_lngDebugCount_2 As Integer

    Public m_WPaperNo As Byte

    Public Sub ReadFile(ByRef strPath As String)
        Dim lngFile As Integer
        Dim lngFileSize As Integer

        ' m_FileCount becomes the index of the last 128-byte record. For 300 bytes, 300 \ 128 = 2,
        ' so there are records 0-2 and the last holds 44 bytes. For 256 bytes the Else branch
        ' gives 256 / 128 - 1 = 1, so an exact multiple adds no empty record. Errors from FileLen
        ' or FileOpen reach the caller.
        lngFileSize = FileLen(strPath)

        '256で割り切れない場合、あまりがある場合は最後の1ページを足す（足りないところは0となる）
        If lngFileSize Mod 128 > 0 Then
            m_FileCount = CShort(lngFileSize \ 128)
        Else
            m_FileCount = CShort(lngFileSize / 128 - 1)
        End If

        ReDim m_bytData(lngFileSize - 1)   'データサイズ-1
        ' Rows 0 to m_FileCount, 128 bytes each; the unused tail of a partial last row stays 0.
        ReDim m_SendWPaper(m_FileCount, 127)
        m_LastSendData = lngFileSize Mod 128
        lngFile = FreeFile()
        FileOpen(lngFile, strPath, OpenMode.Binary)
        FileGet(lngFile, m_bytData)
        FileClose(lngFile)
        DivData(m_bytData)

    End Sub
    '
    '   機能：指定されたファイルデータをうめる
    '
    Public Sub DivData(ByRef bytData() As Byte)
        Dim i As Integer    'カウンタ
        Dim j As Integer 'カウンタ
        Dim lngDataCount As Integer     '全データカウンタ

        lngDataCount = 0
        ' Copies bytData into m_SendWPaper in file order, 128 bytes per row. The outer bound is
        ' m_FileSize - 1 rather than the row count, so the Exit Sub below is what stops it.
        ' m_FileSize is set only by SetSendCmd's CMD_WPAPER_SEND case, so that header must be
        ' built before ReadFile runs; while m_FileSize is 0, nothing is copied.
        For i = 0 To m_FileSize - 1
            '256固定(分割数は128)

            For j = 0 To 127
                m_SendWPaper(i, j) = bytData(lngDataCount)
                lngDataCount = lngDataCount + 1
                ' lngDataCount equals the bytes copied so far; once it passes the last index every
                ' byte is placed. For a 300-byte file this happens at row 2, column 43.
                If lngDataCount > UBound(bytData) Then Exit Sub
            Next
        Next
    End Sub
    '-------------------------------------------------------------------------------
    ' 機能：送信用コマンドデータの作成
    '
    ' 戻値：コマンドデータ
    '************************************************************************
    Public Function SetSendCmd(ByRef lngCmdSel As Integer, ByRef lngRecord As Integer, ByRef bytOutput() As Byte, ByRef frmPic As frmPicture) As Integer
        ' Builds one frame for the selected command into bytOutput, with the SetSum checksum of
        ' all preceding bytes last. It returns 1 for the header, thumbnail and monitor frames. The
        ' image-record case and unlisted selectors leave the return at 0, and an unlisted selector
        ' also leaves bytOutput untouched. Only the monitor case resizes bytOutput, so the caller
        ' must supply 8 elements for the header, 4 for the thumbnail, and the record frame length
        ' plus 1. Run-time errors are raised again with SetSendCmd as source.
        On Error GoTo LABEL_SET_SEND
        Dim bytSend() As Byte
        Dim byteRemember As Byte
        Dim Tmpstr As String
        Dim Tmpstr2 As String
        Dim Tmpbytes() As Byte
        Dim strLen As Byte
        Dim i As Integer


        Select Case lngCmdSel

            ' Header frame, 8 bytes: command, length 5 (wallpaper number plus four size bytes),
            ' wallpaper number, file size low byte first, checksum. bytSend repeats the first
            ' seven bytes so SetSum sums exactly what precedes the checksum.
            Case CMD_WPAPER_SEND
                '一括送信時に使用(CMD(1) DATALEN(1) Wno(1) Size(4) SUM)
                ReDim bytSend(6)
                '引数指摘、レコードサイズ、ファイルサイズを取得
                m_FileSize = FileLen(m_strSendFilePath)    'ファイルサイズの取得
                bytSend(0) = CMD_WPAPER_SEND
                bytSend(1) = &H5
                bytSend(2) = m_WPaperNo '1〜6
                ' Padding to eight hex digits lets the four slices below take bytes from low to
                ' high: a 70000-byte file is "00011170", sent as &H70, &H11, &H01, &H00.
                Tmpstr = Hex(m_FileSize)
                '文字列の長さの取得
                strLen = Len(Tmpstr)
                If strLen <> 8 Then
                    For i = 0 To 7 - strLen
                        Tmpstr = "0" & Tmpstr
                    Next
                End If
                bytSend(3) = CByte("&H" + Right(Tmpstr, 2))           'データサイズの下位
                bytSend(4) = CByte("&H" + Left(Right(Tmpstr, 4), 2))
                bytSend(5) = CByte("&H" + Right(Left(Tmpstr, 4), 2))
                bytSend(6) = CByte("&H" + Left(Tmpstr, 2))            'データサイズの上位
                Tmpstr2 = SetSum(bytSend)
                '1.コマンドの作成
                bytOutput(0) = CMD_WPAPER_SEND
                bytOutput(1) = &H5
                bytOutput(2) = m_WPaperNo                   'プログラムNo 1-6
                bytOutput(3) = CByte("&H" + Right(Tmpstr, 2))           'データサイズの下位
                bytOutput(4) = CByte("&H" + Left(Right(Tmpstr, 4), 2))
                bytOutput(5) = CByte("&H" + Right(Left(Tmpstr, 4), 2))
                bytOutput(6) = CByte("&H" + Left(Tmpstr, 2))            'データサイズの上位
                bytOutput(7) = CByte("&H" + Tmpstr2)                 'CheckSum(計算必要)
                SetSendCmd = 1                            'レコード数制限なし(ただし送信できるのは1024回まで)

            ' Thumbnail frame, 4 bytes: command, length 1, the form's m_ThumbnailFlag read as hex
            ' text, checksum. Flag "1" gives &H53 &H01 &H01 &HAB, since &H55 + &HAB = &H100.
            Case CMD_WPAPER_THUMBNAIL
                ReDim bytSend(2)
                bytSend(0) = CMD_WPAPER_THUMBNAIL                 '壁紙縮小コマンド
                bytSend(1) = &H1
                bytSend(2) = CByte("&H" & frmPic.m_ThumbnailFlag)    'フラグ確認　0：個別、1：全部(6枚)
                Tmpstr2 = SetSum(bytSend)

                bytOutput(0) = CMD_WPAPER_THUMBNAIL                 '壁紙縮小コマンド
                bytOutput(1) = &H1
                bytOutput(2) = CByte("&H" & frmPic.m_ThumbnailFlag)
                bytOutput(3) = CByte("&H" + Tmpstr2)                 'CheckSum(計算必要)
                SetSendCmd = 1                            'レコード数制限なし(ただし送信できるのは1024回まで)

            Case CMD_IMAGEDATA_SEND
                ' Record frame: &H4B, a length byte, the record number low byte first, then data.
                ' The short form is used only for the last row, and only when the file does not
                ' end on a 128-byte boundary. With 300 bytes, record 2 has 44 bytes, so bytSend
                ' has 48 elements, the length byte is 2 + 44 = 46 and the record number is &H02
                ' &H00.
                If m_SendCount = m_FileCount And m_LastSendData <> 0 Then
                    '最後のレコード送信時
                    ReDim Preserve bytSend(m_LastSendData + 3)
                    'bytes()のとる最大要素番号を求める
                    ReDim Tmpbytes(m_LastSendData - 1)
                    'Tmpbytesにセットする
                    For i = 0 To m_LastSendData - 1 Step 1
                        Tmpbytes(i) = m_SendWPaper(m_FileCount, i)
                    Next
                    'Tmpbytesの要素番号０から最大要素番号までをbyteRemeberとする
                    byteRemember = 2 + (UBound(Tmpbytes) + 1)
                    'データの種類を示すID、bytRemember  + Data_typeを代入 bytSend(0)
                    'token(BlockDataOffset,〜BlockDataOffset)、Tmpbytes()を代入
                    bytSend(0) = CMD_WPAPER_SEND
                    bytSend(1) = byteRemember
                    ' Padded to four hex digits and split low byte first: record 300 is "012C",
                    ' sent as &H2C then &H01.
                    Tmpstr = Hex(m_SendCount)
                    '文字列の長さの取得
                    strLen = Len(Tmpstr)
                    If strLen <> 4 Then
                        For i = 0 To 3 - strLen
                            Tmpstr = "0" + Tmpstr
                        Next
                    End If

                    bytSend(2) = CByte("&H" + Right(Tmpstr, 2))           'データサイズの下位
                    bytSend(3) = CByte("&H" + Left(Tmpstr, 2))            'データサイズの上位
                    For i = 0 To m_LastSendData - 1 Step 1
                        bytSend(i + 4) = Tmpbytes(i)
                    Next
                Else
                    ' A full record gives 132 bytes; &H82 = 130 counts the two record-number bytes
                    ' plus 128 data bytes.
                    ReDim Preserve bytSend(131)
                    byteRemember = &H82
                    bytSend(0) = CMD_WPAPER_SEND
                    bytSend(1) = byteRemember
                    Tmpstr = Hex(m_SendCount)
                    '文字列の長さの取得
                    strLen = Len(Tmpstr)
                    If strLen <> 4 Then
                        For i = 0 To 3 - strLen
                            Tmpstr = "0" + Tmpstr
                        Next
                    End If

                    bytSend(2) = CByte("&H" + Right(Tmpstr, 2))           'データサイズの下位
                    bytSend(3) = CByte("&H" + Left(Tmpstr, 2))            'データサイズの上位
                    For i = 0 To 127
                        bytSend(i + 4) = m_SendWPaper(m_SendCount, i)
                    Next
                End If

                Tmpstr2 = SetSum(bytSend)
                For i = 0 To UBound(bytSend)
                    bytOutput(i) = bytSend(i)
                Next
                ' After the loop, i is UBound(bytSend) + 1, so the checksum lands right after the
                ' copied frame. In the 44-byte example it lands at bytOutput(48).
                bytOutput(i) = CByte("&H" + Tmpstr2)

            Case MCMD_MONITOR
                ' The frame is three bytes, so the caller's buffer is replaced by one that size.
                ReDim bytOutput(2)
                ReDim bytSend(1)
                ' Monitor frame: &H6D, &H00 and checksum &H93, since &H6D + &H93 = &H100.
                bytSend(0) = CMD_NUM_MONITOR_PROT
                bytSend(1) = &H0
                Tmpstr2 = SetSum(bytSend)

                bytOutput(0) = CMD_NUM_MONITOR_PROT
                bytOutput(1) = &H0
                bytOutput(2) = CByte("&H" + Tmpstr2)                 'CheckSum(計算必要)
                SetSendCmd = 1                            'レコード数制限なし(ただし送信できるのは1024回まで)

        End Select
        Exit Function
' Err.Raise passes the error up with this routine named as its source.
LABEL_SET_SEND:
        Call Err.Raise(Err.Number, "SetSendCmd", Err.Description)
    End Function
    '-------------------------------------------------------------------------------
    ' 機能：合計チェックを行ってコマンドデータ作成
    '
    ' 戻値：コマンドデータ
    '************************************************************************
    Public Function SetSumSendCmd(ByRef lngSum As Integer) As String
        ' Returns, as hex text, the low byte of (lngSum Xor &HFFFF) + 1, the 16-bit two's
        ' complement. For lngSum = &H1234 that is &HEDCC, giving "CC"; &H34 + &HCC = &H100.
        Dim lngCal As Integer   '全データの合計値

        lngCal = &HFFFF%
        lngCal = (lngSum Xor lngCal) + 1
        SetSumSendCmd = Right(Hex(lngCal), SUM_SIZE * 2)
    End Function

    '************************************************************************
    ' 機能：合計チェックを行ってコマンドデータ作成
    '
    ' 戻値：コマンドデータ
    '************************************************************************
    Public Function SetSum(ByRef bytTmpOut() As Byte) As String
        ' Adds every byte, then forms (sum Xor &HFF) + 1, which inverts only the low 8 bits and
        ' adds 1. The resulting low byte brings the frame total to a multiple of 256, and Right
        ' keeps its hex digits. Example: &H6D Xor &HFF = &H92, plus 1 gives &H93. A value below
        ' &H10 can come back as one digit, which the callers' CByte("&H" ...) still parses.
        Dim i As Integer        'カウンタ
        Dim lngSum As Integer   '全データの合計値
        Dim lngCal As Integer   'チェックサム


        lngSum = 0
        For i = 0 To UBound(bytTmpOut)
            lngSum = lngSum + bytTmpOut(i)
        Next i

        lngCal = &HFF
        lngCal = (lngSum Xor lngCal) + 1
        SetSum = Right(Hex(lngCal), SUM_SIZE * 2)

    End Function
    '************************************************************************
    ' 機能：応答チェック
    '
    ' 戻値：なし
    '************************************************************************
    Public Function RecvAckCheck(ByRef bytRecv() As Byte) As Integer

        ' Only byte 2 is examined, so bytRecv needs at least three elements. ACK gives NO_ERROR;
        ' NAK or any other byte gives ERR_GENERAL.
        If bytRecv(2) = ACK Or bytRecv(2) = NAK Then
            If bytRecv(2) = ACK Then
                '正常終了
                RecvAckCheck = NO_ERROR
            Else
                RecvAckCheck = ERR_GENERAL
            End If
        Else
            RecvAckCheck = ERR_GENERAL
        End If
        Exit Function
    End Function
    '************************************************************************
    ' 機能：CheckSum計算（応答データのSUM値とデータを加えた値を比較）
    '
    ' 戻値：関連定数
    '************************************************************************
    Public Function CheckSum(ByRef strSum As String, ByRef bytInput() As Byte) As Integer

        Dim lngSum As Integer
        Dim lngLen As Integer
        Dim lngCal As Integer
        Dim i As Integer

        ' Sums every byte except the last, since the loop stops at UBound - 1, then forms (sum Xor
        ' -1) + 1, which is -sum. Right keeps the low byte of its eight-digit Hex. Example: &H6D,
        ' &H00 plus a trailing byte sum to 109, and -109 is &HFFFFFF93, giving "93". That matches
        ' when strSum is "147".
        lngSum = 0
        lngLen = UBound(bytInput)

        For i = 0 To lngLen - 1
            lngSum = lngSum + bytInput(i)
        Next i

        lngCal = -1 'Not 0
        lngCal = (lngSum Xor lngCal) + 1

        ' strSum goes through CInt, so it must be numeric text. The match is made on upper-case
        ' hex text, not on numbers, both sides two digits: a sum byte of 10 is "0A".
        If Right(Hex(lngCal), SUM_SIZE * 2) = Right("0" & Hex(CInt(strSum)), SUM_SIZE * 2) Then
            'データ正常
            CheckSum = NO_ERROR
        Else
            'データSUM値アンマッチ
            CheckSum = ERR_GENERAL
        End If
        Exit Function
    End Function
    '************************************************************************
    ' 機能：制御盤に送信するコマンドのセット
    '
    ' 戻値：なし
    '************************************************************************
    Public Function SendCommand(ByRef lngSelCommand As Integer,
        ByRef lKindFlag As Integer, ByRef frmPic As frmPicture) As Integer

        ' Sends one frame with WriteBClose and checks the reply through the form's RecvReplyCmd.
        ' byteCmd starts at the 8-byte header size. It is shrunk to 4 for the thumbnail, and
        ' SetSendCmd shrinks it to 3 for the monitor frame, so the whole array written matches the
        ' frame. Errors are raised again with SendCommand as source.
        On Error GoTo LABEL_SEND

        Dim byteCmd(7) As Byte
        Dim lngWriteReturn As Integer
        Dim lngCheck As Integer

        With frmPic
            .m_lngSendRecordNum = 0
            ' With no open port nothing is sent. The message box appears only when lKindFlag is 1,
            ' but ERR_CRITICAL is returned either way.
            If GetOpened() = False Then
                .SignalSwitch.Enabled = False
                If lKindFlag = 1 Then
                    Cursor.Current = System.Windows.Forms.Cursors.Default
                    MsgBox(My.Resources.ResourceManager.GetString("str31019") + vbCrLf _
                        + My.Resources.ResourceManager.GetString("str41006"), MsgBoxStyle.Exclamation, My.Resources.ResourceManager.GetString("str30000"))
                End If
                Return ERR_CRITICAL
            End If

            'データ転送処理


            'コマンド送信
            If lngSelCommand = CMD_WPAPER_THUMBNAIL Then
                ReDim byteCmd(3)
            End If
            .m_lngSendMaxRecord = SetSendCmd(lngSelCommand, .m_lngSendRecordNum, byteCmd, frmPic)
            'シリアルポート0への出力
            lngWriteReturn = WriteBClose(byteCmd)

            ' WriteBClose has already run ChkPortClose on either failure. -1 means the write timed
            ' out; the next branch covers -2.
            If lngWriteReturn = -1 Then
                .SignalSwitch.Enabled = False
                If lKindFlag = 1 Then
                    Cursor.Current = System.Windows.Forms.Cursors.Default
                    MsgBox(My.Resources.ResourceManager.GetString("str31005") + vbCrLf _
                        + My.Resources.ResourceManager.GetString("str31020"), MsgBoxStyle.Exclamation, My.Resources.ResourceManager.GetString("str30000"))
                End If
                .m_ErrorFlag = True
                Return ERR_CRITICAL
            ElseIf lngWriteReturn <= 0 Then
                .SignalSwitch.Enabled = False
                If lKindFlag = 1 Then
                    Cursor.Current = System.Windows.Forms.Cursors.Default
                    MsgBox(My.Resources.ResourceManager.GetString("str31006") + vbCrLf _
                        + My.Resources.ResourceManager.GetString("str31020"), MsgBoxStyle.Exclamation, My.Resources.ResourceManager.GetString("str30000"))
                End If
                .m_ErrorFlag = True
                Return ERR_CRITICAL
            Else
                '受信処理
                '戻り値が0なら正常終了
                lngCheck = .RecvReplyCmd(lngSelCommand)
                ' Only ERR_CRITICAL from the reply check is passed up. Any other result,
                ' ERR_GENERAL included, reaches the NO_ERROR return below without advancing
                ' m_lngSendRecordNum.
                If lngCheck = NO_ERROR Then
                    .m_lngSendRecordNum = .m_lngSendRecordNum + 1
                ElseIf lngCheck = ERR_CRITICAL Then
                    Return lngCheck        'WriteBTimeOutの場合
                End If
            End If
            SendCommand = NO_ERROR
        End With
        Exit Function
LABEL_SEND:
        Call Err.Raise(Err.Number, "SendCommand", Err.Description)
        SendCommand = ERR_CRITICAL

    End Function
    ''' <summary>
    ''' Same flow, codes and messages as SendCommand. The frame goes through WriteBRetry, which
    ''' tries up to WRITE_RETRY times before closing the port, and the reply is read with the form's
    ''' RecvReplyCmdRetry.
    ''' </summary>
    Public Function SendCommandRetry(ByRef lngSelCommand As Integer,
        ByRef lKindFlag As Integer, ByRef frmPic As frmPicture) As Integer

        On Error GoTo LABEL_SEND

        Dim byteCmd(7) As Byte
        Dim lngWriteReturn As Integer
        Dim lngCheck As Integer

        With frmPic
            .m_lngSendRecordNum = 0
            If GetOpened() = False Then
                .SignalSwitch.Enabled = False
                If lKindFlag = 1 Then
                    Cursor.Current = System.Windows.Forms.Cursors.Default
                    MsgBox(My.Resources.ResourceManager.GetString("str31019") + vbCrLf _
                        + My.Resources.ResourceManager.GetString("str41006"), MsgBoxStyle.Exclamation, My.Resources.ResourceManager.GetString("str30000"))
                End If
                Return ERR_CRITICAL
            End If

            'データ転送処理
            'コマンド送信
            If lngSelCommand = CMD_WPAPER_THUMBNAIL Then
                ReDim byteCmd(3)
            End If
            .m_lngSendMaxRecord = SetSendCmd(lngSelCommand, .m_lngSendRecordNum, byteCmd, frmPic)
            'シリアルポート0への出力
            lngWriteReturn = WriteBRetry(byteCmd)

            ' -1 here means the last of the retried writes timed out.
            If lngWriteReturn = -1 Then
                .SignalSwitch.Enabled = False
                If lKindFlag = 1 Then
                    Cursor.Current = System.Windows.Forms.Cursors.Default
                    MsgBox(My.Resources.ResourceManager.GetString("str31005") + vbCrLf _
                        + My.Resources.ResourceManager.GetString("str31020"), MsgBoxStyle.Exclamation, My.Resources.ResourceManager.GetString("str30000"))
                End If
                .m_ErrorFlag = True
                Return ERR_CRITICAL
            ElseIf lngWriteReturn <= 0 Then
                .SignalSwitch.Enabled = False
                If lKindFlag = 1 Then
                    Cursor.Current = System.Windows.Forms.Cursors.Default
                    MsgBox(My.Resources.ResourceManager.GetString("str31006") + vbCrLf _
                        + My.Resources.ResourceManager.GetString("str31020"), MsgBoxStyle.Exclamation, My.Resources.ResourceManager.GetString("str30000"))
                End If
                .m_ErrorFlag = True
                Return ERR_CRITICAL
            Else
                '受信処理
                '戻り値が0なら正常終了
                lngCheck = .RecvReplyCmdRetry(lngSelCommand)
                If lngCheck = NO_ERROR Then
                    .m_lngSendRecordNum = .m_lngSendRecordNum + 1
                ElseIf lngCheck = ERR_CRITICAL Then
                    Return lngCheck        'WriteBTimeOutの場合
                End If
            End If
            SendCommandRetry = NO_ERROR
        End With
        Exit Function
LABEL_SEND:
        Call Err.Raise(Err.Number, "SendCommandRetry", Err.Description)
        SendCommandRetry = ERR_CRITICAL

    End Function
    'イメージデータ送信
    Public Function SendImageData(ByRef lngSelCommand As Integer, ByRef frmPic As frmPicture) As Integer

        ' Sends every row of m_SendWPaper in order, using the table, m_FileCount and
        ' m_LastSendData left by ReadFile. Each pass builds a record frame, writes it and checks
        ' the reply. An accepted reply moves m_SendCount on; any other non-critical result leaves
        ' it, so the same record is rebuilt and sent again next pass. Unlike SendCommand, the
        ' messages are always shown.
        On Error GoTo LABEL_SEND

        Dim byteCmd() As Byte
        Dim lngWriteReturn As Integer
        Dim lngCheck As Integer


        With frmPic
            .m_lngSendRecordNum = 0
            m_SendCount = 0
            If GetOpened() = False Then '＊シリアル
                '（最初は初期化して）、ポートを開く（確認してエラー処理）
                .SignalSwitch.Enabled = False
                MsgBox(My.Resources.ResourceManager.GetString("str31019") + vbCrLf _
                        + My.Resources.ResourceManager.GetString("str41006"), MsgBoxStyle.Exclamation, My.Resources.ResourceManager.GetString("str30000"))
                Return ERR_CRITICAL
            End If
            Do
                'リアルタイム割り込み
                System.Windows.Forms.Application.DoEvents()

                ' One element more than the frame, leaving room for the checksum: m_LastSendData +
                ' 5 elements for the short last record, 133 for a full one.
                If m_SendCount = m_FileCount And m_LastSendData <> 0 Then
                    ReDim byteCmd(m_LastSendData + 4)
                Else
                    ReDim byteCmd(132)
                End If
                ' SetSendCmd returns 0 for image records, so m_lngSendRecordNum stays 0; progress
                ' is tracked by m_SendCount.
                .m_lngSendRecordNum = SetSendCmd(CMD_IMAGEDATA_SEND, .m_lngSendRecordNum, byteCmd, frmPic)
                'シリアルポート0への出力
                lngWriteReturn = WriteBClose(byteCmd)
                If lngWriteReturn = -1 Then          'タイムアウト
                    '５−１−２エラーハンドリング
                    .SignalSwitch.Enabled = False
                    Cursor.Current = System.Windows.Forms.Cursors.Default
                    MsgBox(My.Resources.ResourceManager.GetString("str31005") + vbCrLf _
                        + My.Resources.ResourceManager.GetString("str31020"), MsgBoxStyle.Exclamation, My.Resources.ResourceManager.GetString("str30000"))
                    .m_ErrorFlag = True
                    Return ERR_CRITICAL
                ElseIf lngWriteReturn <= 0 Then
                    '５−１−２エラーハンドリング
                    .SignalSwitch.Enabled = False
                    Cursor.Current = System.Windows.Forms.Cursors.Default
                    MsgBox(My.Resources.ResourceManager.GetString("str31006") + vbCrLf _
                        + My.Resources.ResourceManager.GetString("str31020"), MsgBoxStyle.Exclamation, My.Resources.ResourceManager.GetString("str30000"))
                    .m_ErrorFlag = True
                    Return ERR_CRITICAL
                End If
                '応答確認
                lngCheck = .RecvReplyCmd(lngSelCommand)
                '戻り値が0なら正常終了
                If lngCheck = NO_ERROR Then
                    m_SendCount = m_SendCount + 1
                ElseIf lngCheck = ERR_CRITICAL Then
                    Return lngCheck        'WriteBTimeOutの場合
                End If
                ' Share of records accepted: with 300 bytes there are m_FileCount + 1 = 3 records,
                ' so after the first the bar shows Round(1 / 3 * 100) = 33.
                .pbProgress.Value = CInt(Math.Round((m_SendCount / (m_FileCount + 1)) * 100))
                .lblPercentage.Text = Math.Round(m_SendCount / (m_FileCount + 1) * 100, 0) & "%"
                ' Clearing both buffers after each exchange keeps leftover bytes from this record
                ' from being read as the reply to the next.
                g_serialPort.DiscardInBuffer()
                g_serialPort.DiscardOutBuffer()
                System.Windows.Forms.Application.DoEvents()
            Loop While m_SendCount < m_FileCount + 1
            SendImageData = 0
        End With
        Exit Function
LABEL_SEND:
        Call Err.Raise(Err.Number, "SendImageData", Err.Description)
        SendImageData = ERR_CRITICAL
    End Function

    Public g_lColor As Integer
    Public g_iPortCheckCommand As Short

    Public g_serialPort As SafeSerialPort
    Public g_bInitFlag As Boolean
    Public g_ConnectBusy As Boolean

    ''' <summary>
    ''' A SerialPort that records whether SafePortOpenBase opened it and keeps the BaseStream taken
    ''' at that moment. SafeChkPortCloseBase can then close that stream itself once the port no
    ''' longer reports open.
    ''' </summary>
    Public Class SafeSerialPort

        Inherits System.IO.Ports.SerialPort

        Private m_bUserOpen As Boolean
        'フレームドライバが作成したSerialPortのStremオブジェクトを保持する
        Private m_objSafeSerialPortBaseStream As System.IO.Stream

        Public Sub New()
            m_bUserOpen = False

            m_objSafeSerialPortBaseStream = Nothing

        End Sub

        ''' <summary>
        ''' Returns 0 when Open succeeds and -2 if it throws; on failure the flag and cached stream
        ''' keep their earlier values.
        ''' </summary>
        Public Function SafePortOpenBase() As Integer

            Dim iRt As Integer = 0

            Try
                '--- オープンに失敗した場合はExceptionをスロー
                Open()
                m_bUserOpen = True

                m_objSafeSerialPortBaseStream = MyBase.BaseStream

            Catch exp As Exception
                iRt = -2
            End Try
            Return iRt
        End Function

        ''' <summary>
        ''' Acts only when this class opened the port and IsOpen now reports False. In that case it
        ''' clears the flag, closes the cached stream if bDisposing is True, and returns -2;
        ''' otherwise it returns 0. Either way it ends with the base Dispose. ChkPortClose chooses
        ''' between Close and DisposeSerialPort from the result.
        ''' </summary>
        Public Function SafeChkPortCloseBase(ByVal bDisposing As Boolean) As Integer
            Dim iRt As Integer = 0

            If m_bUserOpen = True And IsOpen = False Then

                Try

                    m_bUserOpen = False

                    If bDisposing = True Then
                        'ポートのクローズを行わず、フレームドライバが保存する BaseStream ハンドルを閉じる
                        '（SerialPort.Dispose()内で行われるポートのクローズのバグ除去のための処理）
                        'bug! System.IO.Ports.SerialPort.Dispose() => SerialPort.Close()... => _inputStream.Dispose(), _outputStream.Dispose()...

                        m_objSafeSerialPortBaseStream.Close()
                    End If
                    iRt = -2

                Catch exp As System.UnauthorizedAccessException
                    iRt = -2

                Catch exp As System.Exception
                    iRt = -2
                End Try

            End If
            MyBase.Dispose(bDisposing)
            Return iRt
        End Function


        ''' <summary>
        ''' Closes g_serialPort rather than Me; ChkPortClose calls it through g_serialPort, so there
        ''' the two are one object. An exception gives False.
        ''' </summary>
        Public Function SafePortClose() As Boolean

            Try
                g_serialPort.Close()

                Return True
            Catch exp As Exception
                Return False
            End Try

        End Function

        ''' <summary>
        ''' An exception from any setter returns False, and the settings after it are not applied.
        ''' </summary>
        Public Function SafeSetSerialPortBase(ByVal strPortName As String) As Boolean

            ' Properties are set before the port is opened. Parity and stop bits are written
            ' directly as None and One, so the PARITY and STOP_BITS constants do not reach the
            ' port.
            Try

                '- COM 設定
                '-- ポート
                PortName = strPortName

                '-- ボーレート
                BaudRate = BAUD_RATE

                '-- パリティ
                Parity = System.IO.Ports.Parity.None

                '-- ビット長
                DataBits = DATA_BITS

                '-- ストップビット
                StopBits = System.IO.Ports.StopBits.One

                '-- データ受信待ちタイムアウト: 500(ms)
                ReadTimeout = IN_TIME_OUT

                '-- データ送信待ちタイムアウト: 500(ms)
                WriteTimeout = OUT_TIME_OUT

                Return True

            Catch exp As Exception
                Return False
            End Try

        End Function

    End Class
    'シリアル関連関数_v1.0
    Public Sub NewSafeSerialPort(ByRef frmPic As frmPicture)
        ' A port object is built only when none exists, so a changed m_PortNumber takes effect
        ' only after DisposeSerialPort has cleared g_serialPort. The name is "COM" plus the
        ' number, e.g. 3 gives "COM3".
        If g_serialPort Is Nothing Then
            Dim newSerialport As New SafeSerialPort
            newSerialport.SafeSetSerialPortBase("COM" + frmPic.m_PortNumber.ToString())
            g_serialPort = newSerialport
            newSerialport.Dispose()
            newSerialport = Nothing

        End If
    End Sub


    ''' <summary>
    ''' Close, Dispose and clearing the reference run in that order. An exception from any step,
    ''' including a call with no port object, returns False and skips the rest.
    ''' </summary>
    Public Function DisposeSerialPort() As Boolean
        Try
            g_serialPort.Close()
            g_serialPort.Dispose()
            g_serialPort = Nothing
            DisposeSerialPort = True
        Catch ex As Exception
            DisposeSerialPort = False
        End Try
    End Function

    '機能
    '引数：なし
    '戻値：なし
    '処理の説明：オープンしている場合、クローズする
    Public Function GetOpened() As Boolean
        ' False when no port object exists, otherwise the port's IsOpen; nothing is opened or
        ' closed here.
        Dim bRet As Boolean = False
        If Not g_serialPort Is Nothing Then
            bRet = g_serialPort.IsOpen
        End If
        GetOpened = bRet
    End Function

    '********************************************************
    ' ポートのオープン
    ' 引数：なし
    ' 戻値：なし
    '********************************************************
    Public Function NewPortOpen(ByVal frmPic As frmPicture) As Boolean

        ' Creates the port object on first use, then opens it. False comes back when
        ' SafePortOpenBase returns nonzero or a run-time error occurs.
        On Error GoTo ERROCODE

        Dim lngOpenReturn As Integer

        NewPortOpen = True

        If g_serialPort Is Nothing Then
            Call NewSafeSerialPort(frmPic)
        End If

        lngOpenReturn = g_serialPort.SafePortOpenBase()
        If 0 <> lngOpenReturn Then
            NewPortOpen = False
        End If
        Exit Function
ERROCODE:
        Return False
    End Function

    '****************************************************************************
    ' 機能：ポートのクローズ
    '
    ' 戻値：失敗：False 成功：True
    '****************************************************************************
    Public Function ChkPortClose() As Boolean

        ' A 0 from SafeChkPortCloseBase leads to a normal close and True. A nonzero result or any
        ' error disposes and clears g_serialPort and returns False, so the next NewPortOpen builds
        ' a new object.
        On Error GoTo ERROCODE

        Dim Ret As Integer

        ChkPortClose = True
        Ret = g_serialPort.SafeChkPortCloseBase(True)
        If 0 = Ret Then
            g_serialPort.SafePortClose()
        Else
            DisposeSerialPort()
            ChkPortClose = False
        End If

        Exit Function
ERROCODE:
        DisposeSerialPort()
        Return False

    End Function

    ''' <summary>
    ''' Writes the whole array, UBound + 1 bytes. It returns WRITE_SUCCESS (1), -1 on a write
    ''' timeout, or -2 on any other exception, and leaves the port as it is.
    ''' </summary>
    Public Function WriteB(ByVal byteData() As Byte) As Integer

        Dim lngRet As Integer = 0

        Try

            g_serialPort.Write(byteData, 0, UBound(byteData) + 1)
            lngRet = WRITE_SUCCESS

        Catch exp As TimeoutException

            lngRet = -1

        Catch exp As Exception

            lngRet = -2

        End Try

        WriteB = lngRet

    End Function

    ''' <summary>
    ''' Same codes as WriteB. After either failure ChkPortClose runs, so a caller that sees -1 or -2
    ''' finds the port closed or g_serialPort cleared.
    ''' </summary>
    Public Function WriteBClose(ByVal byteData() As Byte) As Integer

        Dim lngRet As Integer = 0

        Try

            g_serialPort.Write(byteData, 0, UBound(byteData) + 1)
            lngRet = WRITE_SUCCESS

        Catch exp As TimeoutException

            lngRet = -1
            Call ChkPortClose()

        Catch exp As Exception
            lngRet = -2
            Call ChkPortClose()

        End Try

        WriteBClose = lngRet

    End Function

    ''' <summary>
    ''' Calls WriteB up to WRITE_RETRY (3) times, stopping at the first success, and returns the
    ''' last attempt's code.
    ''' </summary>
    Public Function WriteBRetry(ByVal byteData() As Byte) As Integer

        Dim lngRet As Integer = 0

        Try
            m_RetryNum = 0

            Do
                lngRet = WriteB(byteData)
                If lngRet = WRITE_SUCCESS Then
                    Exit Do
                End If
                m_RetryNum = m_RetryNum + 1
            Loop While m_RetryNum < WRITE_RETRY
            ' m_RetryNum reaches WRITE_RETRY only when every attempt failed, since a success
            ' leaves the loop before the increment.
            If m_RetryNum = WRITE_RETRY Then
                '書き込み失敗してリトライ中止
                Call ChkPortClose()
            End If

        Catch exp As Exception

            Call ChkPortClose()
            lngRet = -2

        End Try

        WriteBRetry = lngRet

    End Function

    '****************************************************************************
    ' 機能：シリアルポートからバイトデータを読込む
    '
    ' 戻値：読込み完了バイト数(Sucess>0) 未読込み/発生エラー(Ecrror=0)
    '****************************************************************************
    Public Function ReadB(ByRef byteData() As Byte, ByVal iReadByte As Integer) As Integer
        ' Recreates byteData with iReadByte zeroed elements and returns how many bytes Read placed
        ' in it, which can be fewer than asked. A timeout gives -1 and other exceptions -2, so
        ' failures are negative rather than 0.
        Dim lngRet As Integer = 0

        Try

            ReDim byteData(iReadByte - 1)
            lngRet = g_serialPort.Read(byteData, 0, iReadByte) '0, Offset

        Catch exp As TimeoutException
            lngRet = -1
        Catch exp As Exception
            lngRet = -2
        End Try

        ReadB = lngRet

    End Function

    ''' <summary>
    ''' A single ReadB-style read that also runs ChkPortClose after a timeout or other error.
    ''' </summary>
    Public Function ReadBClose(ByRef byteData() As Byte, ByVal iReadByte As Integer) As Integer
        Dim lngRet As Integer = 0

        Try

            ReDim byteData(iReadByte - 1)
            lngRet = g_serialPort.Read(byteData, 0, iReadByte) '0, Offset

        Catch exp As TimeoutException
            lngRet = -1
            Call ChkPortClose()
        Catch exp As Exception
            lngRet = -2
            Call ChkPortClose()
        End Try

        ReadBClose = lngRet

    End Function

    ''' <summary>
    ''' Tries ReadB up to READ_RETRY (3) times until it returns a positive count. Each try recreates
    ''' the buffer, so bytes from a failed try are not kept. After three failures the port is closed
    ''' and the last negative code is returned.
    ''' </summary>
    Public Function ReadBRetry(ByRef byteData() As Byte, ByVal iReadByte As Integer) As Integer
        Dim lngRet As Integer = 0

        Try
            m_RetryNum = 0

            Do
                lngRet = ReadB(byteData, iReadByte)
                If lngRet > 0 Then
                    Exit Do
                End If
                m_RetryNum = m_RetryNum + 1
            Loop While m_RetryNum < READ_RETRY
            If m_RetryNum = READ_RETRY Then
                '読込み失敗してリトライ中止
                Call ChkPortClose()
            End If

        Catch exp As Exception
            Call ChkPortClose()
            lngRet = -2

        End Try

        ReadBRetry = lngRet

    End Function
End Module
