Option Strict Off
Option Explicit On
Partial Module basConvert
    ''' <summary>
    ''' Unpacks one raw dump into m_bfMiddleFile1. bytInput must hold at least 32192 bytes, since
    ''' the highest index read is 32191, and it is only read. The dump is a fixed map: settings and
    ''' latest values in 0 to 639, half-hour records in 640 to 20799, previous-day totals in 20800
    ''' to 20823, 400 daily records in 20824 to 30423, previous-month totals in 30424 to 30447, 60
    ''' monthly records in 30448 to 32127, the latest half-hour time in 32128 to 32135 and running
    ''' totals in 32136 to 32191. Multi-byte values are little-endian, except the packed record
    ''' dates.
    ''' </summary>
    Public Sub RecvDataMove(ByRef bytInput() As Byte)
        ' Any failure, such as an index past the end of a short dump or a failed conversion, jumps
        ' to ErrorHandler and is raised again to the caller. Fields already filled before the
        ' failure keep their new values.
        On Error GoTo ErrorHandler
        ' Holds the decoded day of each of the 400 daily slots. The scan fills it and both copy
        ' paths read it, and a zero here is enough for a slot to be skipped.
        Dim bytBuf() As Byte
        ' This is the general loop counter. In the half-hour walk it has a second job, counting
        ' the records taken from the end of that area, which is why it is set back to zero right
        ' before the walk.
        Dim intCount As Integer
        ' Both names are Byte arrays. For the daily area dat holds each slot's year offset and
        ' dat2 its month. Both are resized to 60 for the monthly area, which discards the daily
        ' values.
        Dim dat(), dat2() As Byte
        ' Slot number of the latest valid daily date. As a local Integer it starts at zero, which
        ' is also what it stays at when no slot qualifies.
        Dim maxindex As Integer
        ' This plays the same role as maxindex for the 60 monthly slots and is reset just before
        ' the monthly scan.
        Dim maxindexMonth As Integer
        ' Next free output position in the packed copy paths. Short is wide enough because it
        ' never reaches 400.
        Dim added As Short
        ' Holds first the two hex digits of the upper date byte and then the 16-character bit text
        ' of the whole packed date.
        Dim work As String
        ' Holds the two hex digits of the lower date byte, which are appended after work before
        ' conversion.
        Dim work1 As String
        ' Date text built from the decoded fields, for example "2010/6/12", which IsDate then
        ' tests.
        Dim work3 As String
        ' Decoded month of a packed date. The 4-bit field is at most 15, so it fits in a Byte, and
        ' IsDate turns away 13 to 15.
        Dim month As Byte
        ' Decoded year offset. The 7-bit field is at most 127 and is stored as the offset, not as
        ' a full year.
        Dim year As Byte
        ' Decoded day, at most 31. Only the daily area uses it, since the monthly scan always uses
        ' day 1.
        Dim day As Byte
        ' Latest date seen so far in a scan. It is set to 2000-01-01 before each of the two scans
        ' so the scans do not affect each other.
        Dim maxday As Date
        ' Date of the slot currently being compared with maxday.
        Dim compday As Date
        ' Counter for the loop that left-pads the bit text with zeros.
        Dim work6 As Short
        ' Inner counter for multi-byte reads. Using it inside loops that already run on intCount
        ' keeps the outer counter, which selects the entry or destination, unchanged.
        Dim cnt As Short
        ' Packed date of one slot as a number from 0 to 65535. Zero means an empty slot.
        Dim work7 As Integer


        ' m_blDataFlag starts True, and either of the two zero-date checks below can clear it. It
        ' gates only the half-hour walk; every other area is decoded either way.
        m_blDataFlag = True
        ' This runs before any field is written, so anything this routine does not set keeps what
        ' InitMiddleFile1 leaves in it.
        InitMiddleFile1()

        'EEPROMバージョン情報　16進表記
        m_bfMiddleFile1.LatestSetting.ManagementData.EEPROMVersion(0) = "&H" & Hex(bytInput(0))
        ' Single-byte fields are stored as text, "&H" plus the hex digits, so 26 becomes "&H1A".
        ' Under Option Strict Off that text converts back to 26 wherever a number is needed, as in
        ' the zero checks and the slot count below.
        m_bfMiddleFile1.LatestSetting.ManagementData.EEPROMVersion(1) = "&H" & Hex(bytInput(1))
        ' Reserve bytes 2 and 3 become hex text in the same way as the version bytes, not raw
        ' values.
        m_bfMiddleFile1.LatestSetting.ManagementData.Reserve(0) = "&H" & Hex(bytInput(2))
        m_bfMiddleFile1.LatestSetting.ManagementData.Reserve(1) = "&H" & Hex(bytInput(3))
        '動作設定
        m_bfMiddleFile1.LatestSetting.OperateState.CheckCoad(0) = "&H" & Hex(bytInput(4))
        ' The second check byte is also stored as hex text, and nothing in this routine compares
        ' either check byte with a fixed value.
        m_bfMiddleFile1.LatestSetting.OperateState.CheckCoad(1) = "&H" & Hex(bytInput(5))
        ' The start date uses bytes 6 to 11 as year, month, day, hour, minute and second, one byte
        ' each. A byte of 20 becomes "&H14", which converts back to 20.
        m_bfMiddleFile1.LatestSetting.OperateState.OparateStartDate.Year_Renamed = "&H" & Hex(bytInput(6))
        m_bfMiddleFile1.LatestSetting.OperateState.OparateStartDate.Month_Renamed = "&H" & Hex(bytInput(7))
        m_bfMiddleFile1.LatestSetting.OperateState.OparateStartDate.Day_Renamed = "&H" & Hex(bytInput(8))
        m_bfMiddleFile1.LatestSetting.OperateState.OparateStartDate.Hour_Renamed = "&H" & Hex(bytInput(9))
        m_bfMiddleFile1.LatestSetting.OperateState.OparateStartDate.Minutes = "&H" & Hex(bytInput(10))
        m_bfMiddleFile1.LatestSetting.OperateState.OparateStartDate.Second_Renamed = "&H" & Hex(bytInput(11))
        ' The last-operation date repeats that six-byte layout in bytes 12 to 17. Its month and
        ' day are the ones tested for zero below.
        m_bfMiddleFile1.LatestSetting.OperateState.LastOperateDate.Year_Renamed = "&H" & Hex(bytInput(12))
        m_bfMiddleFile1.LatestSetting.OperateState.LastOperateDate.Month_Renamed = "&H" & Hex(bytInput(13))
        m_bfMiddleFile1.LatestSetting.OperateState.LastOperateDate.Day_Renamed = "&H" & Hex(bytInput(14))
        m_bfMiddleFile1.LatestSetting.OperateState.LastOperateDate.Hour_Renamed = "&H" & Hex(bytInput(15))
        m_bfMiddleFile1.LatestSetting.OperateState.LastOperateDate.Minutes = "&H" & Hex(bytInput(16))
        m_bfMiddleFile1.LatestSetting.OperateState.LastOperateDate.Second_Renamed = "&H" & Hex(bytInput(17))
        ' Bytes 18 to 26 are single settings, each stored as hex text. None of them changes how
        ' the rest of this routine decodes the dump.
        m_bfMiddleFile1.LatestSetting.OperateState.ReceptionProbability = "&H" & Hex(bytInput(18))
        m_bfMiddleFile1.LatestSetting.OperateState.Demo = "&H" & Hex(bytInput(19))
        m_bfMiddleFile1.LatestSetting.OperateState.Parents = "&H" & Hex(bytInput(20))
        m_bfMiddleFile1.LatestSetting.OperateState.IndicateRelay = "&H" & Hex(bytInput(21))
        m_bfMiddleFile1.LatestSetting.OperateState.GenerateStart_Record = "&H" & Hex(bytInput(22))
        m_bfMiddleFile1.LatestSetting.OperateState.GenerateEnd_Record = "&H" & Hex(bytInput(23))
        m_bfMiddleFile1.LatestSetting.OperateState.GenerateAnniversary_Record = "&H" & Hex(bytInput(24))
        m_bfMiddleFile1.LatestSetting.OperateState.AdditionGenerateArrive_Record = "&H" & Hex(bytInput(25))
        ' This is the last of the text-converted operation settings, and byte 27 follows as a raw
        ' value.
        m_bfMiddleFile1.LatestSetting.OperateState.ChildInitEndFlag = "&H" & Hex(bytInput(26))
        ' This one is kept as the raw byte, not as "&H" text.
        m_bfMiddleFile1.LatestSetting.OperateState.Reserve = bytInput(27)

        '' 初期値が 0/0/0/0/ 0/0 の時 データ無しフラグを立てる
        If m_bfMiddleFile1.LatestSetting.OperateState.LastOperateDate.Month_Renamed = 0 Or m_bfMiddleFile1.LatestSetting.OperateState.LastOperateDate.Day_Renamed = 0 Then
            ' Comparing the stored "&H" text with 0 converts it to a number, so "&H0" counts as
            ' zero. A month or day of zero marks a dump without a recorded operation.
            m_blDataFlag = False
        End If

        'キャリブレーション
        Dim CalibrationValue As String
        ' CalibrationWork and CalibrationValue are shared scratch strings for every multi-byte
        ' field in this routine. Each block clears both first, because digits left from the
        ' previous field would otherwise be joined into the next conversion.
        Dim CalibrationWork As String
        CalibrationWork = ""
        CalibrationValue = ""

        ' Bytes 28 and 29 form one little-endian 16-bit value, so the loop reads 29 first to put
        ' the high byte at the front of the hex text. Each byte is padded to two digits, otherwise
        ' a low byte below 16 loses its leading zero. With high &H12 and low &H05 the text must be
        ' "1205" (4613), not "125" (293).
        For intCount = 0 To 1
            ' When intCount is 0 this reads byte 29, the high byte, and when it is 1 it reads byte
            ' 28.
            CalibrationWork = Hex(bytInput(29 - intCount))
            If Len(CalibrationWork) < 2 Then
                CalibrationWork = "0" & CalibrationWork
            End If
            ' After the two passes the text holds exactly four hex digits, high byte first, which
            ' is the form converted below.
            CalibrationValue = CalibrationValue & CalibrationWork
        Next

        ' Convert.ToInt16 with base 16 reads the four digits as two's complement: "7FFF" gives
        ' 32767, "8000" gives -32768 and "FFFF" gives -1. Every 16-bit field in this routine
        ' follows that rule.
        m_bfMiddleFile1.LatestSetting.CalibrationValue.TPanelAdjustment_1 = Convert.ToInt16(CalibrationValue, 16)

        ' Clearing both strings again makes TPanelAdjustment_2 depend only on bytes 30 and 31.
        CalibrationWork = ""
        CalibrationValue = ""
        For intCount = 0 To 1
            ' This is the same pattern for bytes 30 and 31. The two that follow read 32-33 and
            ' 34-35.
            CalibrationWork = Hex(bytInput(31 - intCount))
            If Len(CalibrationWork) < 2 Then
                CalibrationWork = "0" & CalibrationWork
            End If
            CalibrationValue = CalibrationValue & CalibrationWork
        Next


        ' Example: with &H34 in byte 30 and &H12 in byte 31 the text is "1234", which converts to
        ' 4660.
        m_bfMiddleFile1.LatestSetting.CalibrationValue.TPanelAdjustment_2 = Convert.ToInt16(CalibrationValue, 16)

        CalibrationWork = ""
        CalibrationValue = ""
        For intCount = 0 To 1
            ' Reads byte 33 first and then byte 32, so the high byte comes first in the text.
            CalibrationWork = Hex(bytInput(33 - intCount))
            If Len(CalibrationWork) < 2 Then
                CalibrationWork = "0" & CalibrationWork
            End If
            CalibrationValue = CalibrationValue & CalibrationWork
        Next


        ' TPanelAdjustment_3 therefore comes from bytes 32 (low) and 33 (high).
        m_bfMiddleFile1.LatestSetting.CalibrationValue.TPanelAdjustment_3 = Convert.ToInt16(CalibrationValue, 16)

        CalibrationWork = ""
        CalibrationValue = ""
        For intCount = 0 To 1
            ' The fourth value reads byte 35 and then byte 34.
            CalibrationWork = Hex(bytInput(35 - intCount))
            If Len(CalibrationWork) < 2 Then
                CalibrationWork = "0" & CalibrationWork
            End If
            CalibrationValue = CalibrationValue & CalibrationWork
        Next


        ' This is the last calibration value, and byte 36 starts the error block.
        m_bfMiddleFile1.LatestSetting.CalibrationValue.TPanelAdjustment_4 = Convert.ToInt16(CalibrationValue, 16)

        '過去のエラー
        m_bfMiddleFile1.LatestSetting.PastError.LatestErrorNo = "&H" & Hex(bytInput(36))
        ' Bytes 37 to 39 are kept raw; the error log starts at 40.
        For intCount = 0 To 2
            ' Raw bytes 37, 38 and 39 go to Reserve(0), Reserve(1) and Reserve(2) without
            ' conversion.
            m_bfMiddleFile1.LatestSetting.PastError.Reserve(intCount) = bytInput(37 + intCount)
        Next
        ' intCount2 is declared here but is first used as the step counter of the half-hour walk
        ' and later for the daily and monthly slots.
        Dim intCount2 As Short
        ' A Short is enough for this running offset, since it ends at 440.
        Dim intOffset As Short
        ' The error log starts right after the latest-error byte and its three reserve bytes.
        intOffset = 40
        ' The log has 50 entries of 8 bytes, and 40 + 50 × 8 = 440 is where the initial settings
        ' begin. Offsets +0 and +1 hold the two error codes and +2 to +6 the time. ErrorDate needs
        ' at least 50 entries.
        For intCount = 0 To 49
            ' Inside the With block, .ErrorDate means the time field of this entry, not the outer
            ' ErrorDate array that holds the entries.
            With m_bfMiddleFile1.LatestSetting.PastError.ErrorDate(intCount)

                ' Offsets +0 and +1 become the two code fields as hex text. For entry 0 these are
                ' bytes 40 and 41.
                .ErrorCoadDivide = "&H" & Hex(bytInput(intOffset + 0))
                .ErrorCoadDetail = "&H" & Hex(bytInput(intOffset + 1))

                ' Offsets +2 to +6 are one byte each. The reserve at +7 is also kept as hex text
                ' here, unlike most reserve bytes, which are stored raw.
                .ErrorDate.Year_Renamed = "&H" & Hex(bytInput(intOffset + 2))
                .ErrorDate.Month_Renamed = "&H" & Hex(bytInput(intOffset + 3))
                .ErrorDate.Day_Renamed = "&H" & Hex(bytInput(intOffset + 4))
                .ErrorDate.Hour_Renamed = "&H" & Hex(bytInput(intOffset + 5))
                .ErrorDate.Minutes = "&H" & Hex(bytInput(intOffset + 6))
                .ErrorDate.Reserve = "&H" & Hex(bytInput(intOffset + 7))
            End With
            ' Entry 49 covers bytes 432 to 439. After it the offset is 440, the first byte of the
            ' initial settings.
            intOffset = intOffset + 8
        Next


        ''初期設定

        'センサー容量  1バイト
        m_bfMiddleFile1.LatestSetting.InitialSetting.SensorCapacity = bytInput(440)
        '予備  1バイト
        m_bfMiddleFile1.LatestSetting.InitialSetting.Reserve1 = "&H" & Hex(bytInput(441))

        'ソーラーバッテリー容量 2バイト
        CalibrationWork = ""
        CalibrationValue = ""
        For intCount = 0 To 1
            CalibrationWork = Hex(bytInput(443 - intCount))
            If Len(CalibrationWork) < 2 Then
                CalibrationWork = "0" & CalibrationWork
            End If
            CalibrationValue = CalibrationValue & CalibrationWork
        Next
        ' Built from byte 442 (low) and byte 443 (high). With &HE8 in 442 and &H03 in 443 the text
        ' is "03E8", which is 1000.
        m_bfMiddleFile1.LatestSetting.InitialSetting.SolarBattelyCapa = Convert.ToInt16(CalibrationValue, 16)

        '設置日
        m_bfMiddleFile1.LatestSetting.InitialSetting.SettingDay.Year_Renamed = "&H" & Hex(bytInput(444))
        ' The setting day uses bytes 444 to 447 as year, month, day and a reserve byte, all kept
        ' as hex text.
        m_bfMiddleFile1.LatestSetting.InitialSetting.SettingDay.Month_Renamed = "&H" & Hex(bytInput(445))
        m_bfMiddleFile1.LatestSetting.InitialSetting.SettingDay.Day_Renamed = "&H" & Hex(bytInput(446))
        m_bfMiddleFile1.LatestSetting.InitialSetting.SettingDay.Reserve = "&H" & Hex(bytInput(447))

        '住宅面積
        For intCount = 0 To 3
            ' These are four separate bytes, 448 to 451, each kept as its own hex text and not
            ' combined into one number.
            m_bfMiddleFile1.LatestSetting.InitialSetting.InhabitableArea(intCount) = "&H" & Hex(bytInput(448 + intCount))
        Next
        '屋外発電量フラグ 1
        m_bfMiddleFile1.LatestSetting.InitialSetting.OutsideGenerate_Flag = "&H" & Hex(bytInput(452))

        '予備
        m_bfMiddleFile1.LatestSetting.InitialSetting.Reserve2 = "&H" & Hex(bytInput(453))

        '屋外発電量
        CalibrationWork = ""
        CalibrationValue = ""
        For intCount = 0 To 1
            CalibrationWork = Hex(bytInput(455 - intCount))
            If Len(CalibrationWork) < 2 Then
                CalibrationWork = "0" & CalibrationWork
            End If
            CalibrationValue = CalibrationValue & CalibrationWork
        Next

        ' Built from byte 454 (low) and byte 455 (high), in the same way as the battery capacity.
        m_bfMiddleFile1.LatestSetting.InitialSetting.OutSideGenerate_Capa = Convert.ToInt16(CalibrationValue, 16)

        ' Bytes 456 to 458 are single flags kept as hex text.
        m_bfMiddleFile1.LatestSetting.InitialSetting.WaterSensor_Flag = "&H" & Hex(bytInput(456))
        m_bfMiddleFile1.LatestSetting.InitialSetting.GasSensor_Flag = "&H" & Hex(bytInput(457))
        m_bfMiddleFile1.LatestSetting.InitialSetting.RegularCheckDisp_Flag = "&H" & Hex(bytInput(458))
        ' Byte 459 is the one raw value in this group, and the terminal entries start at 460.
        m_bfMiddleFile1.LatestSetting.InitialSetting.Reserve3 = bytInput(459)

        For intCount = 0 To 5
            ' Six entries of 4 bytes cover 460 to 483. +0 and +1 are single fields, and +2 and +3
            ' are the two bytes of FrmVersion.
            m_bfMiddleFile1.LatestSetting.TermVersion(intCount).TermEnd = "&H" & Hex(bytInput(460 + intCount * 4))
            ' For the last entry, intCount = 5, the four fields come from bytes 480 to 483.
            m_bfMiddleFile1.LatestSetting.TermVersion(intCount).TermKind = "&H" & Hex(bytInput(461 + intCount * 4))
            m_bfMiddleFile1.LatestSetting.TermVersion(intCount).FrmVersion(0) = "&H" & Hex(bytInput(462 + intCount * 4))
            m_bfMiddleFile1.LatestSetting.TermVersion(intCount).FrmVersion(1) = "&H" & Hex(bytInput(463 + intCount * 4))
        Next

        ' The first entry starts at 484 and the second at 492.
        For intCount = 0 To 1

            ' Two entries of 8 bytes cover 484 to 499: +0 and +1 single fields, +2/+3 a
            ' little-endian 16-bit address, +4 a single field and +5 to +7 raw bytes.
            m_bfMiddleFile1.LatestSetting.Trancemit(intCount).Model = "&H" & Hex(bytInput(484 + intCount * 8))
            ' Offset +1: byte 485 for entry 0 and byte 493 for entry 1.
            m_bfMiddleFile1.LatestSetting.Trancemit(intCount).SetiingState = "&H" & Hex(bytInput(485 + intCount * 8))

            CalibrationWork = ""
            CalibrationValue = ""
            ' This inner loop runs on cnt so that intCount, which selects the entry, keeps its
            ' value.
            For cnt = 0 To 1
                ' 487 - cnt + intCount × 8 reads +3 and then +2 of the entry, high byte first.
                CalibrationWork = Hex(bytInput(487 - cnt + intCount * 8))
                If Len(CalibrationWork) < 2 Then
                    CalibrationWork = "0" & CalibrationWork
                End If
                CalibrationValue = CalibrationValue & CalibrationWork
            Next
            ' For entry 1 the bytes read are 495 and then 494, giving the address with the high
            ' byte first.
            m_bfMiddleFile1.LatestSetting.Trancemit(intCount).ShortAddress = Convert.ToInt16(CalibrationValue, 16)

            ' Offset +4: byte 488 for entry 0 and byte 496 for entry 1.
            m_bfMiddleFile1.LatestSetting.Trancemit(intCount).AttachDevice = "&H" & Hex(bytInput(488 + intCount * 8))
            ' Offsets +5 to +7 are stored raw: 489 to 491 for entry 0 and 497 to 499 for entry 1.
            For cnt = 0 To 2
                m_bfMiddleFile1.LatestSetting.Trancemit(intCount).Reserve(cnt) = bytInput(489 + cnt + intCount * 8)
            Next
        Next

        '入力属性設定
        m_bfMiddleFile1.LatestSetting.InputAttributeSetting.Pawacon1 = "&H" & Hex(bytInput(500))
        ' Bytes 500 to 504 each hold one input setting, kept as hex text.
        m_bfMiddleFile1.LatestSetting.InputAttributeSetting.Pawacon2 = "&H" & Hex(bytInput(501))
        m_bfMiddleFile1.LatestSetting.InputAttributeSetting.EnhancingCT = "&H" & Hex(bytInput(502))
        m_bfMiddleFile1.LatestSetting.InputAttributeSetting.Gas = "&H" & Hex(bytInput(503))

        m_bfMiddleFile1.LatestSetting.InputAttributeSetting.WaterService = "&H" & Hex(bytInput(504))


        ' Bytes 505 to 507 are kept raw, and byte 508 starts the system settings.
        For intCount = 0 To 2

            m_bfMiddleFile1.LatestSetting.InputAttributeSetting.Reserve(intCount) = bytInput(505 + intCount)
        Next

        ''システム設定
        'ＬＣ間隔方法設定
        m_bfMiddleFile1.LatestSetting.SystemSetting.DispStyle = "&H" & Hex(bytInput(508))

        '壁紙設定
        m_bfMiddleFile1.LatestSetting.SystemSetting.WallPaper = "&H" & Hex(bytInput(509))
        '発電設定
        m_bfMiddleFile1.LatestSetting.SystemSetting.GenarateScall = "&H" & Hex(bytInput(510))
        '消費設定
        m_bfMiddleFile1.LatestSetting.SystemSetting.ConsumptionScall = "&H" & Hex(bytInput(511))
        'グラフ表示設定
        m_bfMiddleFile1.LatestSetting.SystemSetting.GraphDisplay = "&H" & Hex(bytInput(512))
        '水道設定
        m_bfMiddleFile1.LatestSetting.SystemSetting.WaterScall = "&H" & Hex(bytInput(513))
        'ガス設定
        m_bfMiddleFile1.LatestSetting.SystemSetting.GasScall = "&H" & Hex(bytInput(514))
        '明るさ調整
        m_bfMiddleFile1.LatestSetting.SystemSetting.BrightRegulation = "&H" & Hex(bytInput(515))
        '背景明るさ連動変動任
        m_bfMiddleFile1.LatestSetting.SystemSetting.BackRight_Action = "&H" & Hex(bytInput(516))
        '変動周期
        m_bfMiddleFile1.LatestSetting.SystemSetting.BackRight_Time = "&H" & Hex(bytInput(517))
        '照度値
        m_bfMiddleFile1.LatestSetting.SystemSetting.Illumination = "&H" & Hex(bytInput(518))
        '売電単位
        m_bfMiddleFile1.LatestSetting.SystemSetting.SellElectric_Scall = "&H" & Hex(bytInput(519))
        '買電単位　250406 追加
        m_bfMiddleFile1.LatestSetting.SystemSetting.BuyElectric_Scall = "&H" & Hex(bytInput(520))
        'ボリューム
        m_bfMiddleFile1.LatestSetting.SystemSetting.Volume = "&H" & Hex(bytInput(521))
        'ＴＶ音声
        m_bfMiddleFile1.LatestSetting.SystemSetting.TVSound_Flag = "&H" & Hex(bytInput(522))
        '画面切り替え間隔有のなし
        m_bfMiddleFile1.LatestSetting.SystemSetting.DisplayChange_Flag = "&H" & Hex(bytInput(523))
        '開始時間 時
        m_bfMiddleFile1.LatestSetting.SystemSetting.DisplayChange_StartTime.Hour_Renamed = "&H" & Hex(bytInput(524))
        '開始時間 分
        m_bfMiddleFile1.LatestSetting.SystemSetting.DisplayChange_StartTime.Minutes = "&H" & Hex(bytInput(525))
        '終了時間　時
        m_bfMiddleFile1.LatestSetting.SystemSetting.DiaplayChange_EndTime.Hour_Renamed = "&H" & Hex(bytInput(526))
        '終了時間　分
        m_bfMiddleFile1.LatestSetting.SystemSetting.DiaplayChange_EndTime.Minutes = "&H" & Hex(bytInput(527))
        '0:通常モード1:節電モード
        m_bfMiddleFile1.LatestSetting.SystemSetting.CongratulationFlag = "&H" & Hex(bytInput(528))
        ' Bytes 529 to 531 are kept raw, and byte 532 starts the internet block.
        For intCount = 0 To 2
            m_bfMiddleFile1.LatestSetting.SystemSetting.Reserve(intCount) = bytInput(529 + intCount)
        Next


        '' インターネット設定
        'ＤＨＣＰサーバー利用フラグ　250406 追加
        m_bfMiddleFile1.LatestSetting.InternetSetting.DHCPServer_Flag = "&H" & Hex(bytInput(532))

        ' The IP address, subnet mask, gateway, DNS server and proxy server each take four
        ' consecutive bytes: 533-536, 537-540, 541-544, 545-548 and 549-552.
        For intCount = 0 To 3
            'ＩＰアドレス
            m_bfMiddleFile1.LatestSetting.InternetSetting.IPAddress(intCount) = "&H" & Hex(bytInput(533 + intCount))
            'サブネットマスク
            m_bfMiddleFile1.LatestSetting.InternetSetting.SubnetMask(intCount) = "&H" & Hex(bytInput(537 + intCount))
            'デフォルトゲートゥエイ
            m_bfMiddleFile1.LatestSetting.InternetSetting.DefaultGateway(intCount) = "&H" & Hex(bytInput(541 + intCount))
            'DNSサーバーアドレス
            m_bfMiddleFile1.LatestSetting.InternetSetting.DNSServer(intCount) = "&H" & Hex(bytInput(545 + intCount))
            'プロキシーサーバー　250406 追加
            m_bfMiddleFile1.LatestSetting.InternetSetting.ProxyServer(intCount) = "&H" & Hex(bytInput(549 + intCount))
        Next
        ''予備項目
        For intCount = 0 To 2
            ' Raw bytes 553 to 555 end the internet block, and the target values start at 556.
            m_bfMiddleFile1.LatestSetting.InternetSetting.Reserve(intCount) = bytInput(553 + intCount)
        Next
        '　...................................................
        '省エネ設定
        '　-----------------------------------------------
        'エコナビ基準スコア
        CalibrationWork = ""
        ' The scratch strings are cleared before each of the three target values so their digits
        ' never mix.
        CalibrationValue = ""
        For cnt = 0 To 1
            ' Bytes 556-557, 558-559 and 560-561 hold the three 16-bit target values,
            ' little-endian.
            CalibrationWork = Hex(bytInput(557 - cnt))
            If Len(CalibrationWork) < 2 Then
                CalibrationWork = "0" & CalibrationWork
            End If
            CalibrationValue = CalibrationValue & CalibrationWork
        Next
        ' Built from byte 556 (low) and byte 557 (high). For example, &H10 and &H27 give "2710",
        ' which is 10000.
        m_bfMiddleFile1.LatestSetting.EnergyConservationSetting.EleTargetValue = Convert.ToInt16(CalibrationValue, 16)

        'ガス
        CalibrationWork = ""
        CalibrationValue = ""
        For cnt = 0 To 1
            CalibrationWork = Hex(bytInput(559 - cnt))
            If Len(CalibrationWork) < 2 Then
                CalibrationWork = "0" & CalibrationWork
            End If
            CalibrationValue = CalibrationValue & CalibrationWork
        Next
        ' Built from byte 558 (low) and byte 559 (high).
        m_bfMiddleFile1.LatestSetting.EnergyConservationSetting.GasTargetValue = Convert.ToInt16(CalibrationValue, 16)

        'みず
        CalibrationWork = ""
        CalibrationValue = ""
        For cnt = 0 To 1
            CalibrationWork = Hex(bytInput(561 - cnt))
            If Len(CalibrationWork) < 2 Then
                CalibrationWork = "0" & CalibrationWork
            End If
            CalibrationValue = CalibrationValue & CalibrationWork
        Next

        ' Built from byte 560 (low) and byte 561 (high).
        m_bfMiddleFile1.LatestSetting.EnergyConservationSetting.WaterTargetValue = Convert.ToInt16(CalibrationValue, 16)
        'でんき
        'イベント記録機能　250406 追加
        m_bfMiddleFile1.LatestSetting.EnergyConservationSetting.EleEventRecord = "&H" & Hex(bytInput(562))
        'アイでき数　250406 追加
        m_bfMiddleFile1.LatestSetting.EnergyConservationSetting.EleIdeaCount = "&H" & Hex(bytInput(563))
        '情報表示機能ON/OFF　250406 追加
        m_bfMiddleFile1.LatestSetting.EnergyConservationSetting.EleInfoDisp_Flag = "&H" & Hex(bytInput(564))
        'みず
        'イベント記録機能　250406 追加
        m_bfMiddleFile1.LatestSetting.EnergyConservationSetting.WaterEventRecord = "&H" & Hex(bytInput(565))
        'アイでき数　250406 追加
        m_bfMiddleFile1.LatestSetting.EnergyConservationSetting.WaterIdeaCount = "&H" & Hex(bytInput(566))
        '情報表示機能ON/OFF　250406 追加
        m_bfMiddleFile1.LatestSetting.EnergyConservationSetting.WaterInfoDisp_Flag = "&H" & Hex(bytInput(567))
        'ガス
        'イベント記録機能　250406 追加
        m_bfMiddleFile1.LatestSetting.EnergyConservationSetting.GasEventRecord = "&H" & Hex(bytInput(568))
        'アイでき数　250406 追加
        m_bfMiddleFile1.LatestSetting.EnergyConservationSetting.GasIdeaCount = "&H" & Hex(bytInput(569))
        '情報表示機能ON/OFF　250406 追加
        m_bfMiddleFile1.LatestSetting.EnergyConservationSetting.GasInfoDisp = "&H" & Hex(bytInput(570))
        ' Raw byte 571 closes the conservation block, and the navigator settings start at 572.
        m_bfMiddleFile1.LatestSetting.EnergyConservationSetting.Reserve = bytInput(571)
        '　...................................................
        ''バーチャルナビメーター設定
        '　-----------------------------------------------
        'バーチャルナビゲーター
        m_bfMiddleFile1.LatestSetting.VertualNaviSetting.VertualNavi_Flag = "&H" & Hex(bytInput(572))
        '仮想太陽電池角度　-180～180 0～90　180～270　所々マイナス方向のため
        m_bfMiddleFile1.LatestSetting.VertualNaviSetting.PseudoSolarbattery_Azimuth = "&H" & Hex(bytInput(573))
        '仮想太陽電池向き
        m_bfMiddleFile1.LatestSetting.VertualNaviSetting.PseudoSolarbattery_Angle = "&H" & Hex(bytInput(574))
        '仮想屋根角度
        m_bfMiddleFile1.LatestSetting.VertualNaviSetting.VirtualRoof_Azimuth = "&H" & Hex(bytInput(575))
        '仮想屋根向き
        m_bfMiddleFile1.LatestSetting.VertualNaviSetting.VirtualRoof_Angle = "&H" & Hex(bytInput(576))
        '瞬時電力の並び方向　初期値１
        m_bfMiddleFile1.LatestSetting.VertualNaviSetting.SidesArrangement_Flag = "&H" & Hex(bytInput(577))
        '時刻オフセット現在の時間と時刻オフセットを足すと正しい時間になる
        'マイナスのあり
        m_bfMiddleFile1.LatestSetting.VertualNaviSetting.CurrentValue = bytInput(578)
        '時刻オフセット基本
        m_bfMiddleFile1.LatestSetting.VertualNaviSetting.BasicOffset = "&H" & Hex(bytInput(579))


        '　...................................................
        '補正値
        '　-----------------------------------------------
        '補正値
        For intCount = 0 To 3
            ' Four 32-bit little-endian totals sit at 580-583, 584-587, 588-591 and 592-595, in
            ' the order generation, sale, purchase and outdoor generation. Eight hex digits go to
            ' Convert.ToInt32, so values from &H80000000 up come out negative.
            CalibrationWork = ""
            ' Cleared on each of the four passes so one total never carries digits into the next.
            CalibrationValue = ""
            ' This inner loop uses cnt so that intCount, which selects the destination field,
            ' stays fixed for the whole pass.
            For cnt = 0 To 3
                ' 583 - cnt + intCount × 4 reads the four bytes of one total from highest to
                ' lowest.
                CalibrationWork = Hex(bytInput(583 - cnt + intCount * 4))
                If Len(CalibrationWork) < 2 Then
                    CalibrationWork = "0" & CalibrationWork
                End If
                ' After four steps the text holds eight hex digits, highest byte first, which is
                ' what Convert.ToInt32 receives.
                CalibrationValue = CalibrationValue & CalibrationWork
            Next
            ' Exactly one of these four tests holds on each pass. With intCount = 2 the bytes read
            ' are 591, 590, 589 and 588, in that order, and the result goes to AdditionBuyEle.
            If intCount = 0 Then
                m_bfMiddleFile1.LatestValue.LatestAdditionValue.AdditionGenerate = Convert.ToInt32(CalibrationValue, 16)
            End If
            If intCount = 1 Then
                m_bfMiddleFile1.LatestValue.LatestAdditionValue.AdditionSellEle = Convert.ToInt32(CalibrationValue, 16)
            End If
            If intCount = 2 Then
                m_bfMiddleFile1.LatestValue.LatestAdditionValue.AdditionBuyEle = Convert.ToInt32(CalibrationValue, 16)
            End If
            If intCount = 3 Then
                m_bfMiddleFile1.LatestValue.LatestAdditionValue.AdditionOutSide_Generate = Convert.ToInt32(CalibrationValue, 16)
            End If
        Next
        For intCount = 0 To 2
            ' Water and gas are each three separate bytes, 596-598 and 599-601, kept as hex text
            ' and not combined.
            m_bfMiddleFile1.LatestValue.LatestAdditionValue.AdditionWater(intCount) = "&H" & Hex(bytInput(596 + intCount))
        Next
        ' The gas group comes from bytes 599, 600 and 601, each as its own hex text.
        For intCount = 0 To 2
            m_bfMiddleFile1.LatestValue.LatestAdditionValue.AdditionGas(intCount) = "&H" & Hex(bytInput(599 + intCount))
        Next
        ' Bytes 602 and 603 are kept raw, and the day peak block starts at 604.
        For intCount = 0 To 1
            m_bfMiddleFile1.LatestValue.LatestAdditionValue.Reserve(intCount) = bytInput(602 + intCount)
        Next
        '　-----------------------------------------------
        '本日の発電量
        CalibrationWork = ""
        CalibrationValue = ""
        For cnt = 0 To 1
            ' The day peak is at 604-605. The same 8-byte layout repeats for the month at 612 and
            ' the year at 620: a 16-bit peak, two time bytes, then temperature and humidity bytes.
            CalibrationWork = Hex(bytInput(605 - cnt))
            If Len(CalibrationWork) < 2 Then
                CalibrationWork = "0" & CalibrationWork
            End If
            CalibrationValue = CalibrationValue & CalibrationWork
        Next

        ' Example: &H2C in byte 604 and &H01 in byte 605 give "012C", which is 300.
        m_bfMiddleFile1.LatestValue.LatestValueDay.PeakGenerate_Day = Convert.ToInt16(CalibrationValue, 16)

        ' Bytes 606 to 611 are single fields kept as hex text: the peak hour and minute, then two
        ' temperature bytes and two humidity bytes.
        m_bfMiddleFile1.LatestValue.LatestValueDay.PeakTime_Day.Hour_Renamed = "&H" & Hex(bytInput(606))
        m_bfMiddleFile1.LatestValue.LatestValueDay.PeakTime_Day.Minutes = "&H" & Hex(bytInput(607))
        m_bfMiddleFile1.LatestValue.LatestValueDay.MaxTemperature_Day = "&H" & Hex(bytInput(608))
        m_bfMiddleFile1.LatestValue.LatestValueDay.MinTemperature_Day = "&H" & Hex(bytInput(609))
        m_bfMiddleFile1.LatestValue.LatestValueDay.MaxHumidity_Day = "&H" & Hex(bytInput(610))
        m_bfMiddleFile1.LatestValue.LatestValueDay.MinHumidity_Day = "&H" & Hex(bytInput(611))
        '　-----------------------------------------------
        '今月の発電量
        CalibrationWork = ""
        CalibrationValue = ""
        For cnt = 0 To 1
            CalibrationWork = Hex(bytInput(613 - cnt))
            If Len(CalibrationWork) < 2 Then
                CalibrationWork = "0" & CalibrationWork
            End If
            CalibrationValue = CalibrationValue & CalibrationWork
        Next

        ' Built from byte 612 (low) and byte 613 (high).
        m_bfMiddleFile1.LatestValue.LatestValueMonth.PeakGenerate_Month = Convert.ToInt16(CalibrationValue, 16)

        ' In the month block the two time bytes at 614 and 615 are a month and a day, not an hour
        ' and a minute.
        m_bfMiddleFile1.LatestValue.LatestValueMonth.PeakTime_Month.Month_Renamed = "&H" & Hex(bytInput(614))
        m_bfMiddleFile1.LatestValue.LatestValueMonth.PeakTime_Month.Day_Renamed = "&H" & Hex(bytInput(615))
        m_bfMiddleFile1.LatestValue.LatestValueMonth.MaxTemperature_Month = "&H" & Hex(bytInput(616))
        m_bfMiddleFile1.LatestValue.LatestValueMonth.MinTemperature_Month = "&H" & Hex(bytInput(617))
        m_bfMiddleFile1.LatestValue.LatestValueMonth.AveHumidity = "&H" & Hex(bytInput(618))
        ' Byte 619 is kept raw, and the year block starts at 620.
        m_bfMiddleFile1.LatestValue.LatestValueMonth.Reserve = bytInput(619)
        '　-----------------------------------------------
        '今年の発電量
        CalibrationWork = ""
        CalibrationValue = ""
        For cnt = 0 To 1
            CalibrationWork = Hex(bytInput(621 - cnt))
            If Len(CalibrationWork) < 2 Then
                CalibrationWork = "0" & CalibrationWork
            End If
            CalibrationValue = CalibrationValue & CalibrationWork
        Next

        ' Built from byte 620 (low) and byte 621 (high).
        m_bfMiddleFile1.LatestValue.LatestValueYear.PeakGenerate_Year = Convert.ToInt16(CalibrationValue, 16)

        ' In the year block the time bytes at 622 and 623 are a year and a month.
        m_bfMiddleFile1.LatestValue.LatestValueYear.PeakTime_Year.Year_Renamed = "&H" & Hex(bytInput(622))
        m_bfMiddleFile1.LatestValue.LatestValueYear.PeakTime_Year.Month_Renamed = "&H" & Hex(bytInput(623))
        m_bfMiddleFile1.LatestValue.LatestValueYear.MaxTemperature_Year = "&H" & Hex(bytInput(624))
        m_bfMiddleFile1.LatestValue.LatestValueYear.MinTemperature_Year = "&H" & Hex(bytInput(625))
        m_bfMiddleFile1.LatestValue.LatestValueYear.AveHumidity = "&H" & Hex(bytInput(626))
        ' Byte 627 is kept raw, and the previous-value block starts at 628.
        m_bfMiddleFile1.LatestValue.LatestValueYear.Reserve = bytInput(627)
        '　-----------------------------------------------
        '前回の値
        For intCount = 0 To 2
            ' These are two groups of three bytes: 628-630 for water and 631-633 for gas.
            m_bfMiddleFile1.BeforeAddtionAmount.AdditionWaterAmount_HalrHour(intCount) = "&H" & Hex(bytInput(628 + intCount))
            ' The same pass fills the gas group, so intCount 0 reads bytes 628 and 631 together.
            m_bfMiddleFile1.BeforeAddtionAmount.AdditionGasAmount_HalrHour(intCount) = "&H" & Hex(bytInput(631 + intCount))
        Next

        ' Bytes 634 and 635 are kept raw, and the address value follows at 636.
        For intCount = 0 To 1
            m_bfMiddleFile1.BeforeAddtionAmount.Reserve(intCount) = bytInput(634 + intCount)
        Next
        '　-----------------------------------------------
        ' EEPROMアドレス情報
        CalibrationWork = ""
        CalibrationValue = ""
        For cnt = 0 To 3
            ' Bytes 636 to 639 are read highest first, giving a little-endian 32-bit value.
            CalibrationWork = Hex(bytInput(639 - cnt))
            If Len(CalibrationWork) < 2 Then
                CalibrationWork = "0" & CalibrationWork
            End If
            ' After four passes the text has eight digits. For example, bytes 636 to 639 holding
            ' &H64, 0, 0 and 0 give "00000064", which is 100.
            CalibrationValue = CalibrationValue & CalibrationWork
        Next

        ' This 32-bit value from bytes 636 to 639 sets the split point of the half-hour walk.
        ' Values from 0 to 1680 keep both branches inside 640 to 20799. With 0 or below, every
        ' step goes to the Else branch and the area is read from its end.
        m_bfMiddleFile1.EEPROMAddress = Convert.ToInt32(CalibrationValue, 16)
        '　-----------------------------------------------

        '最新の30分日時データ
        m_bfMiddleFile1.Latest30minDate.Year_Renamed = "&H" & Hex(bytInput(32128)) '2005年から256年分までDATE型 1バイト
        ' The latest half-hour timestamp sits right after the monthly area, at 32128 to 32135,
        ' with one byte per field.
        m_bfMiddleFile1.Latest30minDate.Month_Renamed = "&H" & Hex(bytInput(32129)) '1バイト
        ' The month is tested for zero below, together with the day that follows.
        m_bfMiddleFile1.Latest30minDate.Day_Renamed = "&H" & Hex(bytInput(32130)) '1バイト
        m_bfMiddleFile1.Latest30minDate.Hour_Renamed = "&H" & Hex(bytInput(32131)) '1バイト
        m_bfMiddleFile1.Latest30minDate.Minutes = "&H" & Hex(bytInput(32132)) '1バイト
        m_bfMiddleFile1.Latest30minDate.Second_Renamed = "&H" & Hex(bytInput(32133)) '1バイト
        ' The two reserve bytes are kept as hex text, unlike most reserve bytes in this routine.
        m_bfMiddleFile1.Latest30minDate.Reserve(0) = "&H" & Hex(bytInput(32134)) '予約　2バイト
        m_bfMiddleFile1.Latest30minDate.Reserve(1) = "&H" & Hex(bytInput(32135))

        '' 初期値が 0/0/0/0/ 0/0 の時 データ無しフラグを立てる
        If m_bfMiddleFile1.Latest30minDate.Month_Renamed = 0 Or m_bfMiddleFile1.Latest30minDate.Day_Renamed = 0 Then
            ' A month or day of zero in the latest half-hour timestamp also clears m_blDataFlag,
            ' and the half-hour walk is then skipped entirely.
            m_blDataFlag = False
        End If
        '　-----------------------------------------------
        '旧データ個数

        If m_blDataFlag = True Then

            ' When the Econavi box on frmElectric is checked, the old-record count is fixed at 48,
            ' so this result depends on the form's state at call time.
            If frmElectric.chkEconavi.CheckState = System.Windows.Forms.CheckState.Checked Then     'エコナビ
                ' With this fixed count of 48, the new-record count computed below is always zero.
                m_bytOldNumber = 48
            Else
                ' Otherwise the count is the number of half-hour slots up to the latest record:
                ' hour × 2 + 1, plus one more when the minute is 30. At 13:00 this gives 27, at
                ' 13:30 28 and at 23:30 48.
                m_bytOldNumber = m_bfMiddleFile1.Latest30minDate.Hour_Renamed * 2 + 1
                ' Minutes holds hex text, and "&H1E" compares equal to 30. Only a stored minute of
                ' exactly 30 adds the extra slot; 0 or any other value leaves the count unchanged.
                If m_bfMiddleFile1.Latest30minDate.Minutes = 30 Then
                    m_bytOldNumber = m_bytOldNumber + 1
                End If
            End If

            '新しいほうのデータ個数
            m_bytNewNumber = 48 - m_bytOldNumber


            ' intCount counts only the records taken in the Else branch, so it must start at zero
            ' here. It moves independently of intCount2 and steps back from the end of the area.
            ' m_bytOldNumber plus m_bytNewNumber is always 48, and with the Econavi box checked
            ' the new count is 0.
            intCount = 0
            ' The half-hour area holds 1680 records of 12 bytes, from 640 to 20799 (640 + 1680 ×
            ' 12 = 20800), and 1680 is 35 × 48 half-hour slots. Each step fills
            ' DayData_35Day(intCount2), so the output index follows the walk, not the byte
            ' position. DayData_35Day needs at least 1680 entries.
            For intCount2 = 0 To 1679

                ' This test is the same as intCount2 < EEPROMAddress. While it holds, the record
                ' read is number EEPROMAddress - 1 - intCount2, so the walk starts just below the
                ' stored address and moves back one 12-byte record per step. With EEPROMAddress =
                ' 2, the first step reads the record at 652, the second the one at 640, and the
                ' third goes to the Else branch.
                If m_bfMiddleFile1.EEPROMAddress * 12 + 640 - (intCount2 + 1) * 12 >= 640 Then

                    '古いデータの場合（発電１データ 2バイト）
                    CalibrationWork = ""
                    ' The two scratch strings start empty for each 16-bit value in the record.
                    CalibrationValue = ""
                    ' Within a 12-byte record, offsets +0/+1, +2/+3 and +4/+5 are little-endian
                    ' 16-bit values for generation, sale and purchase. The high byte is read first
                    ' so the hex text comes out in normal order. Offsets +6 to +10 are single
                    ' bytes kept as hex text, and +11 is kept as the raw byte.
                    CalibrationWork = Hex(bytInput(m_bfMiddleFile1.EEPROMAddress * 12 + 640 - (intCount2 + 1) * 12 + 1))
                    ' The pad keeps a high byte below 16 at two digits, so "05" and not "5" comes
                    ' before the low byte.
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    ' Offset +0 is the low byte, so it is appended after the high byte from +1.
                    CalibrationWork = Hex(bytInput(m_bfMiddleFile1.EEPROMAddress * 12 + 640 - (intCount2 + 1) * 12))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    ' Example: with EEPROMAddress = 100 and intCount2 = 0 the record starts at 640
                    ' + 99 × 12 = 1828, so bytes 1829 and 1828 build this value.
                    m_bfMiddleFile1.DayData_35Day(intCount2).GenerateEle_HalfHour = Convert.ToInt16(CalibrationValue, 16)

                    '古いデータの場合（売電 2バイト）
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' Offset +3 is the high byte of the sale value. In the example record this is
                    ' byte 1831.
                    CalibrationWork = Hex(bytInput(m_bfMiddleFile1.EEPROMAddress * 12 + 640 - (intCount2 + 1) * 12 + 3))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    ' Offset +2 is the low byte of the sale value, byte 1830 in the example
                    ' record.
                    CalibrationWork = Hex(bytInput(m_bfMiddleFile1.EEPROMAddress * 12 + 640 - (intCount2 + 1) * 12 + 2))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.DayData_35Day(intCount2).SellEle_HalfHour = Convert.ToInt16(CalibrationValue, 16)

                    ''古いデータの場合（買電 2バイト）
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' Offset +5 is the high byte of the purchase value, byte 1833 in the example
                    ' record.
                    CalibrationWork = Hex(bytInput(m_bfMiddleFile1.EEPROMAddress * 12 + 640 - (intCount2 + 1) * 12 + 5))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    ' Offset +4 is the low byte of the purchase value, byte 1832 in the example
                    ' record.
                    CalibrationWork = Hex(bytInput(m_bfMiddleFile1.EEPROMAddress * 12 + 640 - (intCount2 + 1) * 12 + 4))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    ' In the example record the single bytes that follow are 1834 to 1838, and
                    ' 1839 is the raw reserve.
                    m_bfMiddleFile1.DayData_35Day(intCount2).BuyEle_HalfHour = Convert.ToInt16(CalibrationValue, 16)

                    '古いデータの場合（屋外発電）
                    m_bfMiddleFile1.DayData_35Day(intCount2).OutSide_Generate_Day = "&H" & Hex(bytInput(m_bfMiddleFile1.EEPROMAddress * 12 + 640 - (intCount2 + 1) * 12 + 6))
                    '古いデータの場合（温度）
                    m_bfMiddleFile1.DayData_35Day(intCount2).Temperature_HalfHour = "&H" & Hex(bytInput(m_bfMiddleFile1.EEPROMAddress * 12 + 640 - (intCount2 + 1) * 12 + 7))
                    '古いデータの場合（湿度）
                    m_bfMiddleFile1.DayData_35Day(intCount2).Humidity_HalfHour = "&H" & Hex(bytInput(m_bfMiddleFile1.EEPROMAddress * 12 + 640 - (intCount2 + 1) * 12 + 8))
                    '古いデータの場合（水道）
                    m_bfMiddleFile1.DayData_35Day(intCount2).UseWater_HalfHour = "&H" & Hex(bytInput(m_bfMiddleFile1.EEPROMAddress * 12 + 640 - (intCount2 + 1) * 12 + 9))
                    '古いデータの場合（ガス）
                    m_bfMiddleFile1.DayData_35Day(intCount2).UseGas_HalfHour = "&H" & Hex(bytInput(m_bfMiddleFile1.EEPROMAddress * 12 + 640 - (intCount2 + 1) * 12 + 10))
                    '予約項目
                    m_bfMiddleFile1.DayData_35Day(intCount2).Reserve = bytInput(m_bfMiddleFile1.EEPROMAddress * 12 + 640 - (intCount2 + 1) * 12 + 11)
                Else
                    '新しいデータの場合（発電１データ 2バイト）
                    CalibrationWork = ""
                    ' Both strings are cleared here as well, since the previous step may have come
                    ' through the other branch.
                    CalibrationValue = ""
                    ' 20799 - intCount × 12 - 11 is the first byte of record 1679 - intCount. The
                    ' walk therefore carries on from the last record of the area downwards:
                    ' intCount = 0 reads 20788 to 20799 and intCount = 1 reads 20776 to 20787. The
                    ' layout inside a record is the same as in the other branch, so -10 here is
                    ' offset +1, the high byte of the generation value.
                    CalibrationWork = Hex(bytInput(20799 - intCount * 12 - 10))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    ' -11 is offset +0, the low byte. For intCount = 0 that is byte 20788, after
                    ' byte 20789 from the line above.
                    CalibrationWork = Hex(bytInput(20799 - intCount * 12 - 11))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    ' The result goes to DayData_35Day(intCount2), the step number, while the
                    ' bytes come from record 1679 - intCount.
                    m_bfMiddleFile1.DayData_35Day(intCount2).GenerateEle_HalfHour = Convert.ToInt16(CalibrationValue, 16)

                    '新しいデータの場合（売電 2バイト）
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' -8 is offset +3, the high byte of the sale value, which is byte 20791 when
                    ' intCount = 0.
                    CalibrationWork = Hex(bytInput(20799 - intCount * 12 - 8))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    ' -9 is offset +2, the low byte of the sale value, which is byte 20790 when
                    ' intCount = 0.
                    CalibrationWork = Hex(bytInput(20799 - intCount * 12 - 9))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.DayData_35Day(intCount2).SellEle_HalfHour = Convert.ToInt16(CalibrationValue, 16)

                    '新しいデータの場合（買電 2バイト）
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' -6 is offset +5, the high byte of the purchase value, which is byte 20793
                    ' when intCount = 0.
                    CalibrationWork = Hex(bytInput(20799 - intCount * 12 - 6))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    ' -7 is offset +4, the low byte of the purchase value, which is byte 20792
                    ' when intCount = 0.
                    CalibrationWork = Hex(bytInput(20799 - intCount * 12 - 7))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.DayData_35Day(intCount2).BuyEle_HalfHour = Convert.ToInt16(CalibrationValue, 16)

                    '新しいデータの場合（屋外発電）
                    m_bfMiddleFile1.DayData_35Day(intCount2).OutSide_Generate_Day = "&H" & Hex(bytInput(20799 - intCount * 12 - 5))
                    '新しいデータの場合（温度）
                    m_bfMiddleFile1.DayData_35Day(intCount2).Temperature_HalfHour = "&H" & Hex(bytInput(20799 - intCount * 12 - 4))
                    '新しいデータの場合（湿度）
                    m_bfMiddleFile1.DayData_35Day(intCount2).Humidity_HalfHour = "&H" & Hex(bytInput(20799 - intCount * 12 - 3))
                    '新しいデータの場合（水道）
                    m_bfMiddleFile1.DayData_35Day(intCount2).UseWater_HalfHour = "&H" & Hex(bytInput(20799 - intCount * 12 - 2))
                    '新しいデータの場合（ガス）
                    m_bfMiddleFile1.DayData_35Day(intCount2).UseGas_HalfHour = "&H" & Hex(bytInput(20799 - intCount * 12 - 1))
                    '予約項目
                    m_bfMiddleFile1.DayData_35Day(intCount2).Reserve = bytInput(20799 - intCount * 12)
                    ' Example with EEPROMAddress = 1000: steps 0 to 999 take the other branch and
                    ' read records 999 down to 0. Steps 1000 to 1679 come here and read records
                    ' 1679 down to 1000. Every record is read once, with the newest just below the
                    ' stored address first.
                    intCount = intCount + 1
                End If
            Next
        End If

        ' 1日前累積
        CalibrationWork = ""
        CalibrationValue = ""
        ' The inner loop uses cnt, though intCount would also be free here, since the half-hour
        ' walk is over.
        For cnt = 0 To 3
            ' The previous-day totals follow the half-hour area as four 32-bit little-endian
            ' values at 20800, 20804, 20808 and 20812. They are followed by three water bytes,
            ' three gas bytes and two raw bytes, up to 20823.
            CalibrationWork = Hex(bytInput(20803 - cnt))
            If Len(CalibrationWork) < 2 Then
                CalibrationWork = "0" & CalibrationWork
            End If
            CalibrationValue = CalibrationValue & CalibrationWork
        Next
        ' Example: bytes 20800 to 20803 holding &H10, &H27, 0 and 0 give "00002710", which is
        ' 10000.
        m_bfMiddleFile1.AddtionAmount_DayBefore.AdditionGenerate_Day = Convert.ToInt32(CalibrationValue, 16)

        CalibrationWork = ""
        CalibrationValue = ""
        For cnt = 0 To 3
            CalibrationWork = Hex(bytInput(20807 - cnt))
            If Len(CalibrationWork) < 2 Then
                CalibrationWork = "0" & CalibrationWork
            End If
            CalibrationValue = CalibrationValue & CalibrationWork
        Next
        ' Built from bytes 20807 down to 20804.
        m_bfMiddleFile1.AddtionAmount_DayBefore.AdditionSellEle_Day = Convert.ToInt32(CalibrationValue, 16)

        CalibrationWork = ""
        CalibrationValue = ""
        For cnt = 0 To 3
            CalibrationWork = Hex(bytInput(20811 - cnt))
            If Len(CalibrationWork) < 2 Then
                CalibrationWork = "0" & CalibrationWork
            End If
            CalibrationValue = CalibrationValue & CalibrationWork
        Next
        ' Built from bytes 20811 down to 20808.
        m_bfMiddleFile1.AddtionAmount_DayBefore.AdditionBuyEle_Day = Convert.ToInt32(CalibrationValue, 16)

        CalibrationWork = ""
        CalibrationValue = ""
        For cnt = 0 To 3
            CalibrationWork = Hex(bytInput(20815 - cnt))
            If Len(CalibrationWork) < 2 Then
                CalibrationWork = "0" & CalibrationWork
            End If
            CalibrationValue = CalibrationValue & CalibrationWork
        Next
        ' Built from bytes 20815 down to 20812.
        m_bfMiddleFile1.AddtionAmount_DayBefore.AdditionOutSide_Generate_Day = Convert.ToInt32(CalibrationValue, 16)

        ' Bytes 20816 to 20818 become three separate hex texts, with no combined value.
        For intCount = 0 To 2
            m_bfMiddleFile1.AddtionAmount_DayBefore.AdditionWater_Day(intCount) = "&H" & Hex(bytInput(20816 + intCount))
        Next
        ' Bytes 20819 to 20821 are handled in the same way.
        For intCount = 0 To 2
            m_bfMiddleFile1.AddtionAmount_DayBefore.AdditionGas_Day(intCount) = "&H" & Hex(bytInput(20819 + intCount))
        Next
        ' The two reserve bytes at 20822 and 20823 are kept raw and end the previous-day block.
        m_bfMiddleFile1.AddtionAmount_DayBefore.Reserve(0) = bytInput(20822)
        m_bfMiddleFile1.AddtionAmount_DayBefore.Reserve(1) = bytInput(20823)

        ' 13ヶ月分
        ' 古いデータと新しいデータの仕分け

        maxday = CDate("2000/1/1")
        ' ReDim to 399 gives 400 zero-filled elements, one for each daily slot. bytBuf gets the
        ' same size to hold the days.
        ReDim dat(399)
        ReDim dat2(399)
        ReDim bytBuf(399)

        ' These scratch fields are reset before the scan. Each non-empty slot assigns them again
        ' before they are read.
        year = 0
        month = 0
        day = 0
        ' The daily area holds 400 records of 24 bytes, from 20824 to 30423 (20824 + 400 × 24 =
        ' 30424). Each record begins with a 16-bit packed date. The loop decodes every slot and
        ' keeps in maxindex the slot with the latest valid date.
        For intCount2 = 0 To 399
            ' Unlike the value fields, the packed date is stored high byte first: the byte at
            ' 20824 + 24 × i is the upper half. The pad makes each half exactly two hex digits
            ' before they are joined.
            work = Hex(bytInput(20824 + 24 * intCount2))
            ' Hex of a Byte gives one or two digits, so testing for "not two" has the same effect
            ' as testing for "fewer than two".
            If Len(work) <> 2 Then
                work = "0" & work
            End If
            ' The lower half of the date is the second byte of the record.
            work1 = Hex(bytInput(20825 + 24 * intCount2))
            If Len(work1) <> 2 Then
                work1 = "0" & work1
            End If

            ' Convert.ToInt32 on four digits never gives a negative result, so a date with the top
            ' bit set (a year offset of 64 or more) stays positive. For example, "FFFF" gives
            ' 65535.
            work7 = Convert.ToInt32(work & work1, 16)
            ' A packed value of zero marks an empty slot. Empty slots, and slots whose date fails
            ' IsDate, get year, month and day of zero, and both copy paths below skip them.
            If work7 <> 0 Then

                ' The slices below treat the result as a string of binary digits, highest bit
                ' first.
                work = ConvBinary(work7)
                ' The bit string is left-padded to 16 characters so the fixed slices below line
                ' up: the top 7 bits are the year offset, the next 4 the month and the low 5 the
                ' day. For 2010-06-12 the year offset is 15, which gives 15 × 512 + 6 × 32 + 12 =
                ' 7884 = &H1ECC. It is stored as the bytes &H1E then &HCC and split as 0001111 /
                ' 0110 / 01100.
                If Len(work) <> 16 Then
                    ' This loop runs 16 - Len(work) times, so a 13-digit result gets three leading
                    ' zeros.
                    For work6 = 0 To 15 - Len(work)
                        work = "0" & work
                    Next
                End If
                ' The three fields are at most 127, 15 and 31, so each fits in its Byte.
                year = ConvDemical(Left(work, 7))
                ' Right(work, 9) keeps the low 9 bits, and Left of that takes their top four,
                ' which form the month field.
                month = ConvDemical(Left(Right(work, 9), 4))
                day = ConvDemical(Right(work, 5))


                ' Year offsets count from 1995, so 7 bits cover 1995 to 2122. IsDate turns away
                ' impossible dates such as month 0, month 13 or day 30 in February, and those
                ' slots are zeroed in the Else branch.
                work3 = CStr(year + 1995) & "/" & CStr(month) & "/" & CStr(day)
                ' A slot that fails this test gets zeros in all three arrays, so no copy path
                ' reads it.
                If IsDate(work3) Then

                    ' The decoded fields are kept per slot, so the copy passes do not need to
                    ' decode the date again.
                    dat(intCount2) = year
                    dat2(intCount2) = month
                    bytBuf(intCount2) = day

                    If dat(intCount2) >= 0 And dat2(intCount2) > 0 And bytBuf(intCount2) > 0 Then

                        ' The date is rebuilt from the array values just stored, which match the
                        ' text that IsDate accepted.
                        compday = CDate(CStr(dat(intCount2) + 1995) & "/" & CStr(dat2(intCount2)) & "/" & CStr(bytBuf(intCount2)))

                        ' Only a strictly later date replaces the current best, so with two equal
                        ' dates the lower slot stays as maxindex. maxday starts at 2000-01-01, so
                        ' a record dated on or before that day never becomes the latest. If no
                        ' slot qualifies, maxindex keeps its starting value of zero.
                        If DateDiff(DateInterval.Day, maxday, compday) > 0 Then maxindex = intCount2 : maxday = compday
                    End If
                Else

                    ' An impossible date leaves zeros, and the month and day tests in both copy
                    ' paths then skip this slot.
                    dat(intCount2) = 0
                    dat2(intCount2) = 0
                    bytBuf(intCount2) = 0
                End If
            Else
                ' An empty slot is zeroed in the same way.
                dat(intCount2) = 0
                dat2(intCount2) = 0
                bytBuf(intCount2) = 0
            End If
        Next

        ' When the latest date sits in the last slot, one pass from slot 399 down to 0 already
        ' gives latest-first order. Otherwise the Else branch splits the walk at maxindex.
        If maxindex = 399 Then

            ' In this path each valid slot's fields go to the entry with the same position in the
            ' walk, so entry 0 receives slot 399.
            For intCount2 = 0 To 399
                ' In this path the output index is intCount2 itself. A slot that fails the test
                ' therefore leaves AddtionAmount_13Mon at that position unchanged instead of
                ' closing the gap. Byte is never negative, so only a non-zero month and day
                ' decide.
                If dat(399 - intCount2) >= 0 And dat2(399 - intCount2) > 0 And bytBuf(399 - intCount2) > 0 Then
                    ' The year is kept as the offset from 1995, not as a full year. Every copy
                    ' path in this routine does the same.
                    m_bfMiddleFile1.AddtionAmount_13Mon(intCount2).Date_Renamed.Year_Renamed = dat(399 - intCount2)
                    m_bfMiddleFile1.AddtionAmount_13Mon(intCount2).Date_Renamed.Month_Renamed = dat2(399 - intCount2)
                    m_bfMiddleFile1.AddtionAmount_13Mon(intCount2).Date_Renamed.Day_Renamed = bytBuf(399 - intCount2)

                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' 30423 - intCount2 × 24 is the last byte of slot 399 - intCount2, so -23
                    ' reaches its first byte. The offsets below are the record layout counted from
                    ' the end: -21/-20 is +2/+3 for generation, -19/-18 sale, -17/-16 purchase,
                    ' -15/-14 outdoor generation and -13/-12 peak. They are followed by single
                    ' bytes from -11 to -4, then -3/-2 for water and -1/0 for gas, each pair
                    ' little-endian.
                    CalibrationWork = Hex(bytInput(30423 - intCount2 * 24 - 20))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    CalibrationWork = Hex(bytInput(30423 - intCount2 * 24 - 21))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    ' Example for slot 399, which covers bytes 30400 to 30423: the generation
                    ' value comes from 30403 and then 30402.
                    m_bfMiddleFile1.AddtionAmount_13Mon(intCount2).AdditionGenerate = Convert.ToInt16(CalibrationValue, 16)

                    ' 追加値 売電
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' For slot 399 the sale value comes from 30405 (high) and then 30404 (low).
                    CalibrationWork = Hex(bytInput(30423 - intCount2 * 24 - 18))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    CalibrationWork = Hex(bytInput(30423 - intCount2 * 24 - 19))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    ' The sale value is complete here, with the same two's-complement range as
                    ' generation.
                    m_bfMiddleFile1.AddtionAmount_13Mon(intCount2).AdditionSellEle = Convert.ToInt16(CalibrationValue, 16)

                    ' 追加値 買電
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' For slot 399 the purchase value comes from 30407 (high) and then 30406
                    ' (low).
                    CalibrationWork = Hex(bytInput(30423 - intCount2 * 24 - 16))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    CalibrationWork = Hex(bytInput(30423 - intCount2 * 24 - 17))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.AddtionAmount_13Mon(intCount2).AdditionBuyEle = Convert.ToInt16(CalibrationValue, 16)

                    ' 追加値 屋外発電
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' For slot 399 outdoor generation comes from 30409 (high) and then 30408
                    ' (low).
                    CalibrationWork = Hex(bytInput(30423 - intCount2 * 24 - 14))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    CalibrationWork = Hex(bytInput(30423 - intCount2 * 24 - 15))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.AddtionAmount_13Mon(intCount2).AdditionOutSide_Generate = Convert.ToInt16(CalibrationValue, 16)

                    ' ピーク発電量
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' For slot 399 the peak comes from 30411 (high) and then 30410 (low). The peak
                    ' hour then follows at 30412 and the minute at 30413.
                    CalibrationWork = Hex(bytInput(30423 - intCount2 * 24 - 12))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    CalibrationWork = Hex(bytInput(30423 - intCount2 * 24 - 13))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.AddtionAmount_13Mon(intCount2).PeakGenerate = Convert.ToInt16(CalibrationValue, 16)


                    ' ピーク時刻
                    m_bfMiddleFile1.AddtionAmount_13Mon(intCount2).PeakTime.Hour_Renamed = "&H" & Hex(bytInput(30423 - intCount2 * 24 - 11))
                    ' ピーク時刻 分
                    m_bfMiddleFile1.AddtionAmount_13Mon(intCount2).PeakTime.Minutes = "&H" & Hex(bytInput(30423 - intCount2 * 24 - 10))
                    '最高気温
                    m_bfMiddleFile1.AddtionAmount_13Mon(intCount2).MaxTemperature = "&H" & Hex(bytInput(30423 - intCount2 * 24 - 9))
                    '最低気温
                    m_bfMiddleFile1.AddtionAmount_13Mon(intCount2).MinTemperature = "&H" & Hex(bytInput(30423 - intCount2 * 24 - 8))
                    '平均湿度
                    m_bfMiddleFile1.AddtionAmount_13Mon(intCount2).AveHumidity = "&H" & Hex(bytInput(30423 - intCount2 * 24 - 7))
                    '電気累積窒
                    m_bfMiddleFile1.AddtionAmount_13Mon(intCount2).EleAccumulationDiff = "&H" & Hex(bytInput(30423 - intCount2 * 24 - 6))
                    'ガス累積窒
                    m_bfMiddleFile1.AddtionAmount_13Mon(intCount2).GasAccumulationDiff = "&H" & Hex(bytInput(30423 - intCount2 * 24 - 5))
                    '水道累積窒
                    m_bfMiddleFile1.AddtionAmount_13Mon(intCount2).WaterAccumulationDiff = "&H" & Hex(bytInput(30423 - intCount2 * 24 - 4))

                    ' 追加値 水道
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' For slot 399 the water value comes from 30421 (high) and then 30420 (low).
                    CalibrationWork = Hex(bytInput(30423 - intCount2 * 24 - 2))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    CalibrationWork = Hex(bytInput(30423 - intCount2 * 24 - 3))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.AddtionAmount_13Mon(intCount2).AdditionWater = Convert.ToInt16(CalibrationValue, 16)

                    ' 追加値 ガス
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' Offset 0 is the last byte of the slot and the high byte of gas. For slot 399
                    ' this is 30423, followed by 30422.
                    CalibrationWork = Hex(bytInput(30423 - intCount2 * 24))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    CalibrationWork = Hex(bytInput(30423 - intCount2 * 24 - 1))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    ' Gas is the last field, so the whole 24-byte record has been used once the
                    ' loop moves to the next slot.
                    m_bfMiddleFile1.AddtionAmount_13Mon(intCount2).AdditionGas = Convert.ToInt16(CalibrationValue, 16)
                End If
            Next
        Else

            ' added packs the output: it rises only when a slot passes the date test, so valid
            ' records land in consecutive entries whatever the gaps in the dump. Both passes
            ' together visit each of the 400 slots once, so added stays below 400.
            added = 0
            ' The first pass runs from the latest slot maxindex down to slot 0. With maxindex = 5
            ' it visits 5, 4, 3, 2, 1, 0, and the second pass continues from 399 down to 6. When
            ' maxindex is 0 the order becomes 0, 399, 398 … 1.
            For intCount2 = 0 To maxindex
                ' This is the same date test as in the single-pass path. Only slots with a stored
                ' non-zero month and day produce an entry.
                If dat(maxindex - intCount2) >= 0 And dat2(maxindex - intCount2) > 0 And bytBuf(maxindex - intCount2) > 0 Then
                    ' The output position is added, not the slot number, so the latest valid slot
                    ' lands in entry 0.
                    m_bfMiddleFile1.AddtionAmount_13Mon(added).Date_Renamed.Year_Renamed = dat(maxindex - intCount2)
                    m_bfMiddleFile1.AddtionAmount_13Mon(added).Date_Renamed.Month_Renamed = dat2(maxindex - intCount2)
                    m_bfMiddleFile1.AddtionAmount_13Mon(added).Date_Renamed.Day_Renamed = bytBuf(maxindex - intCount2)

                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' Here the record base is 20824 + 24 × slot, counted from the front: +2/+3
                    ' generation, +4/+5 sale, +6/+7 purchase, +8/+9 outdoor generation and +10/+11
                    ' peak. Then come single bytes +12 to +19, +20/+21 for water and +22/+23 for
                    ' gas. Each pair is little-endian, so the odd offset is read first.
                    CalibrationWork = Hex(bytInput((20824 + 24 * (maxindex - intCount2)) + 3))
                    ' Example: maxindex = 5 and intCount2 = 0 give base 20824 + 120 = 20944, so
                    ' this reads 20947 and then 20946.
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    ' Offset +2 is the low byte of generation, byte 20946 in the example.
                    CalibrationWork = Hex(bytInput((20824 + 24 * (maxindex - intCount2)) + 2))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.AddtionAmount_13Mon(added).AdditionGenerate = Convert.ToInt16(CalibrationValue, 16)

                    ' 追加値 売電
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' Offset +5 is the high byte of sale, byte 20949 in the example.
                    CalibrationWork = Hex(bytInput((20824 + 24 * (maxindex - intCount2)) + 5))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    ' Offset +4 is the low byte of sale, byte 20948 in the example.
                    CalibrationWork = Hex(bytInput((20824 + 24 * (maxindex - intCount2)) + 4))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.AddtionAmount_13Mon(added).AdditionSellEle = Convert.ToInt16(CalibrationValue, 16)


                    ' 追加値 買電
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' Offset +7 is the high byte of purchase, byte 20951 in the example.
                    CalibrationWork = Hex(bytInput((20824 + 24 * (maxindex - intCount2)) + 7))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    ' Offset +6 is the low byte of purchase, byte 20950 in the example.
                    CalibrationWork = Hex(bytInput((20824 + 24 * (maxindex - intCount2)) + 6))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.AddtionAmount_13Mon(added).AdditionBuyEle = Convert.ToInt16(CalibrationValue, 16)

                    ' 追加値 屋外発電
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' Offset +9 is the high byte of outdoor generation, byte 20953 in the example.
                    CalibrationWork = Hex(bytInput((20824 + 24 * (maxindex - intCount2)) + 9))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    ' Offset +8 is the low byte of outdoor generation, byte 20952 in the example.
                    CalibrationWork = Hex(bytInput((20824 + 24 * (maxindex - intCount2)) + 8))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.AddtionAmount_13Mon(added).AdditionOutSide_Generate = Convert.ToInt16(CalibrationValue, 16)

                    ' ピーク発電量
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' Offset +11 is the high byte of the peak, byte 20955 in the example. The
                    ' single bytes +12 to +19 follow at 20956 to 20963.
                    CalibrationWork = Hex(bytInput((20824 + 24 * (maxindex - intCount2)) + 11))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    ' Offset +10 is the low byte of the peak, byte 20954 in the example.
                    CalibrationWork = Hex(bytInput((20824 + 24 * (maxindex - intCount2)) + 10))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.AddtionAmount_13Mon(added).PeakGenerate = Convert.ToInt16(CalibrationValue, 16)

                    ' ピーク時刻
                    m_bfMiddleFile1.AddtionAmount_13Mon(added).PeakTime.Hour_Renamed = "&H" & Hex(bytInput((20824 + 24 * (maxindex - intCount2)) + 12))
                    ' ピーク時刻 分
                    m_bfMiddleFile1.AddtionAmount_13Mon(added).PeakTime.Minutes = "&H" & Hex(bytInput((20824 + 24 * (maxindex - intCount2)) + 13))
                    '最高気温
                    m_bfMiddleFile1.AddtionAmount_13Mon(added).MaxTemperature = "&H" & Hex(bytInput((20824 + 24 * (maxindex - intCount2)) + 14))
                    '最低気温
                    m_bfMiddleFile1.AddtionAmount_13Mon(added).MinTemperature = "&H" & Hex(bytInput((20824 + 24 * (maxindex - intCount2)) + 15))
                    '平均湿度
                    m_bfMiddleFile1.AddtionAmount_13Mon(added).AveHumidity = "&H" & Hex(bytInput((20824 + 24 * (maxindex - intCount2)) + 16))
                    '電気累積窒
                    m_bfMiddleFile1.AddtionAmount_13Mon(added).EleAccumulationDiff = "&H" & Hex(bytInput((20824 + 24 * (maxindex - intCount2)) + 17))
                    'ガス累積窒
                    m_bfMiddleFile1.AddtionAmount_13Mon(added).GasAccumulationDiff = "&H" & Hex(bytInput((20824 + 24 * (maxindex - intCount2)) + 18))
                    '水道累積窒
                    m_bfMiddleFile1.AddtionAmount_13Mon(added).WaterAccumulationDiff = "&H" & Hex(bytInput((20824 + 24 * (maxindex - intCount2)) + 19))

                    ' 追加値 水道
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' Offset +21 is the high byte of water, byte 20965 in the example.
                    CalibrationWork = Hex(bytInput((20824 + 24 * (maxindex - intCount2)) + 21))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    ' Offset +20 is the low byte of water, byte 20964 in the example.
                    CalibrationWork = Hex(bytInput((20824 + 24 * (maxindex - intCount2)) + 20))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.AddtionAmount_13Mon(added).AdditionWater = Convert.ToInt16(CalibrationValue, 16)


                    ' 追加値 ガス
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' Offset +23 is the high byte of gas and the last byte of the record, 20967 in
                    ' the example.
                    CalibrationWork = Hex(bytInput((20824 + 24 * (maxindex - intCount2)) + 23))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    ' Offset +22 is the low byte of gas, 20966 in the example.
                    CalibrationWork = Hex(bytInput((20824 + 24 * (maxindex - intCount2)) + 22))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.AddtionAmount_13Mon(added).AdditionGas = Convert.ToInt16(CalibrationValue, 16)
                    ' When this first pass ends, added equals the number of valid slots from
                    ' maxindex down to 0, and the second pass continues writing from there.
                    added = added + 1
                End If

            Next

            ' The second pass covers slots 399 down to maxindex + 1, which is 399 - maxindex
            ' slots. It uses the end-relative offsets, and both address forms name the same bytes
            ' of a slot.
            For intCount2 = 0 To 399 - maxindex - 1

                ' Example: with maxindex = 5, intCount2 runs from 0 to 393 and visits slots 399
                ' down to 6.
                If dat(399 - intCount2) >= 0 And dat2(399 - intCount2) > 0 And bytBuf(399 - intCount2) > 0 Then

                    m_bfMiddleFile1.AddtionAmount_13Mon(added).Date_Renamed.Year_Renamed = dat(399 - intCount2)
                    m_bfMiddleFile1.AddtionAmount_13Mon(added).Date_Renamed.Month_Renamed = dat2(399 - intCount2)
                    m_bfMiddleFile1.AddtionAmount_13Mon(added).Date_Renamed.Day_Renamed = bytBuf(399 - intCount2)

                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' Slot 399 - intCount2 is addressed from its last byte. For intCount2 = 1,
                    ' slot 398 ends at 30399, so this reads 30379 and then 30378.
                    CalibrationWork = Hex(bytInput(30423 - intCount2 * 24 - 20))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    CalibrationWork = Hex(bytInput(30423 - intCount2 * 24 - 21))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.AddtionAmount_13Mon(added).AdditionGenerate = Convert.ToInt16(CalibrationValue, 16)

                    ' 追加値 売電
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' For slot 398 the sale value comes from 30381 (high) and then 30380 (low).
                    CalibrationWork = Hex(bytInput(30423 - intCount2 * 24 - 18))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    CalibrationWork = Hex(bytInput(30423 - intCount2 * 24 - 19))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.AddtionAmount_13Mon(added).AdditionSellEle = Convert.ToInt16(CalibrationValue, 16)


                    ' 追加値 買電
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' For slot 398 the purchase value comes from 30383 (high) and then 30382
                    ' (low).
                    CalibrationWork = Hex(bytInput(30423 - intCount2 * 24 - 16))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    CalibrationWork = Hex(bytInput(30423 - intCount2 * 24 - 17))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.AddtionAmount_13Mon(added).AdditionBuyEle = Convert.ToInt16(CalibrationValue, 16)


                    ' 追加値 屋外発電
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' For slot 398 outdoor generation comes from 30385 (high) and then 30384
                    ' (low).
                    CalibrationWork = Hex(bytInput(30423 - intCount2 * 24 - 14))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    CalibrationWork = Hex(bytInput(30423 - intCount2 * 24 - 15))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.AddtionAmount_13Mon(added).AdditionOutSide_Generate = Convert.ToInt16(CalibrationValue, 16)


                    ' ピーク発電量
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' For slot 398 the peak comes from 30387 (high) and then 30386 (low).
                    CalibrationWork = Hex(bytInput(30423 - intCount2 * 24 - 12))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    CalibrationWork = Hex(bytInput(30423 - intCount2 * 24 - 13))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.AddtionAmount_13Mon(added).PeakGenerate = Convert.ToInt16(CalibrationValue, 16)


                    ' ピーク時刻
                    m_bfMiddleFile1.AddtionAmount_13Mon(added).PeakTime.Hour_Renamed = "&H" & Hex(bytInput(30423 - intCount2 * 24 - 11))
                    ' ピーク時刻 分
                    m_bfMiddleFile1.AddtionAmount_13Mon(added).PeakTime.Minutes = "&H" & Hex(bytInput(30423 - intCount2 * 24 - 10))
                    '最高気温
                    m_bfMiddleFile1.AddtionAmount_13Mon(added).MaxTemperature = "&H" & Hex(bytInput(30423 - intCount2 * 24 - 9))
                    '最低気温
                    m_bfMiddleFile1.AddtionAmount_13Mon(added).MinTemperature = "&H" & Hex(bytInput(30423 - intCount2 * 24 - 8))
                    '平均湿度
                    m_bfMiddleFile1.AddtionAmount_13Mon(added).AveHumidity = "&H" & Hex(bytInput(30423 - intCount2 * 24 - 7))
                    '電気累積窒
                    m_bfMiddleFile1.AddtionAmount_13Mon(added).EleAccumulationDiff = "&H" & Hex(bytInput(30423 - intCount2 * 24 - 6))
                    'ガス累積窒
                    m_bfMiddleFile1.AddtionAmount_13Mon(added).GasAccumulationDiff = "&H" & Hex(bytInput(30423 - intCount2 * 24 - 5))
                    '水道累積窒
                    m_bfMiddleFile1.AddtionAmount_13Mon(added).WaterAccumulationDiff = "&H" & Hex(bytInput(30423 - intCount2 * 24 - 4))

                    ' 追加値 水道
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' For slot 398 water comes from 30397 (high) and then 30396 (low).
                    CalibrationWork = Hex(bytInput(30423 - intCount2 * 24 - 2))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    CalibrationWork = Hex(bytInput(30423 - intCount2 * 24 - 3))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.AddtionAmount_13Mon(added).AdditionWater = Convert.ToInt16(CalibrationValue, 16)

                    ' 追加値 ガス
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' For slot 398 gas comes from 30399 (high) and then 30398 (low).
                    CalibrationWork = Hex(bytInput(30423 - intCount2 * 24))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    CalibrationWork = Hex(bytInput(30423 - intCount2 * 24 - 1))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.AddtionAmount_13Mon(added).AdditionGas = Convert.ToInt16(CalibrationValue, 16)
                    ' When both passes finish, added is the number of valid daily slots. Entries
                    ' from that position on keep whatever InitMiddleFile1 left in them.
                    added = added + 1
                End If
            Next
        End If

        ' The previous-month block at 30424 to 30447 follows the daily area. Its four 32-bit
        ' totals start four bytes apart.
        m_bfMiddleFile1.AddtionAmount_MonthBefore.AdditionGenerate_Day = calcDword2Long(bytInput, 30424)
        ' Each call gets the whole dump and the start of one total: 30428 for sale, 30432 for
        ' purchase and 30436 for outdoor generation.
        m_bfMiddleFile1.AddtionAmount_MonthBefore.AdditionSellEle_Day = calcDword2Long(bytInput, 30428)
        m_bfMiddleFile1.AddtionAmount_MonthBefore.AdditionBuyEle_Day = calcDword2Long(bytInput, 30432)
        m_bfMiddleFile1.AddtionAmount_MonthBefore.AdditionOutSide_Generate_Day = calcDword2Long(bytInput, 30436)


        ' Water bytes 30440 to 30442 and gas bytes 30443 to 30445 stay as separate hex texts, as
        ' in the previous-day block.
        m_bfMiddleFile1.AddtionAmount_MonthBefore.AdditionWater_Day(0) = "&H" & Hex(bytInput(30440))
        m_bfMiddleFile1.AddtionAmount_MonthBefore.AdditionWater_Day(1) = "&H" & Hex(bytInput(30441))
        m_bfMiddleFile1.AddtionAmount_MonthBefore.AdditionWater_Day(2) = "&H" & Hex(bytInput(30442))

        m_bfMiddleFile1.AddtionAmount_MonthBefore.AdditionGas_Day(0) = "&H" & Hex(bytInput(30443))
        m_bfMiddleFile1.AddtionAmount_MonthBefore.AdditionGas_Day(1) = "&H" & Hex(bytInput(30444))
        m_bfMiddleFile1.AddtionAmount_MonthBefore.AdditionGas_Day(2) = "&H" & Hex(bytInput(30445))

        ' The reserve bytes at 30446 and 30447 are kept raw, and the monthly records start at
        ' 30448.
        m_bfMiddleFile1.AddtionAmount_MonthBefore.Reserve(0) = bytInput(30446)
        m_bfMiddleFile1.AddtionAmount_MonthBefore.Reserve(1) = bytInput(30447)
        ' 5年分
        ' 古いデータと新しいデータの仕分け

        maxday = CDate("2000/1/1")
        ' ReDim to 59 gives 60 zero-filled elements. bytBuf is not resized because monthly records
        ' use no day.
        ReDim dat(59)
        ReDim dat2(59)

        ' maxindexMonth and maxday are reset here, so the daily scan has no effect on which
        ' monthly slot counts as latest. ReDim without Preserve gives fresh zero-filled arrays for
        ' the 60 slots.
        maxindexMonth = 0
        ' year and month are reset before the scan, and each non-empty slot assigns them again
        ' before use.
        year = 0
        month = 0
        ' work3 starts at "0" and is rebuilt for every non-empty slot before IsDate reads it.
        work3 = "0"
        ' The monthly area holds 60 records of 28 bytes, from 30448 to 32127 (30448 + 60 × 28 =
        ' 32128). The packed date has the same 7-bit year and 4-bit month as the daily area. The
        ' low 5 bits are not read, and day 1 is used for both validation and comparison.
        For intCount2 = 0 To 59
            ' The upper date byte is the first byte of each 28-byte record, for example 30448 for
            ' slot 0 and 30476 for slot 1.
            work = Hex(bytInput(30448 + 28 * intCount2))
            If Len(work) <> 2 Then work = "0" & work
            work1 = Hex(bytInput(30449 + 28 * intCount2))
            If Len(work1) <> 2 Then work1 = "0" & work1

            ' As in the daily scan, four digits through Convert.ToInt32 give 0 to 65535, and zero
            ' marks an empty slot.
            work7 = Convert.ToInt32(work & work1, 16)
            If work7 <> 0 Then

                ' This is the same 16-character bit text as in the daily scan, so the same fixed
                ' slices apply.
                work = ConvBinary(work7)
                If Len(work) <> 16 Then
                    For work6 = 0 To 15 - Len(work)
                        work = "0" & work
                    Next
                End If

                ' The two fields are at most 127 and 15, so each fits in its Byte.
                year = ConvDemical(Left(work, 7))
                ' This is the same 4-bit month slice as in the daily scan. The 5 bits that follow
                ' are not used.
                month = ConvDemical(Left(Right(work, 9), 4))

                ' With the day fixed at 1, only an impossible month such as 0 or 13 fails IsDate.
                work3 = CStr(year + 1995) & "/" & CStr(month) & "/" & "1"
                If IsDate(work3) Then

                    dat(intCount2) = year
                    dat2(intCount2) = month

                    If dat(intCount2) >= 0 And dat2(intCount2) > 0 Then

                        ' Because every date uses day 1, two slots with the same year and month
                        ' compare equal, and the strictly-later test keeps the lower slot.
                        compday = CDate(CStr(dat(intCount2) + 1995) & "/" & CStr(dat2(intCount2)) & "/" & "1")

                        If DateDiff(DateInterval.Day, maxday, compday) > 0 Then maxindexMonth = intCount2 : maxday = compday
                    End If
                Else

                    ' An impossible month leaves zeros, and both monthly copy paths then skip the
                    ' slot.
                    dat(intCount2) = 0
                    dat2(intCount2) = 0
                End If
            Else
                ' An empty slot is zeroed in the same way.
                dat(intCount2) = 0
                dat2(intCount2) = 0
            End If
        Next
        ' This is the same choice as for the daily area: a latest slot of 59 needs one backward
        ' pass, and any other value splits the walk into two passes. When all 60 slots are
        ' checked, AddtionAmount_5Year needs at least 60 entries.
        If maxindexMonth = 59 Then
            ' In this path entry intCount2 receives slot 59 - intCount2, so entry 0 holds slot 59.
            For intCount2 = 0 To 59
                ' As in the daily area, this path writes to AddtionAmount_5Year(intCount2), so a
                ' skipped slot leaves its entry unchanged.
                If dat(59 - intCount2) >= 0 And dat2(59 - intCount2) > 0 Then

                    ' A monthly record keeps only a year offset and a month, with no day.
                    m_bfMiddleFile1.AddtionAmount_5Year(intCount2).Years.Year_Renamed = dat(59 - intCount2)
                    m_bfMiddleFile1.AddtionAmount_5Year(intCount2).Years.Month_Renamed = dat2(59 - intCount2)

                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' 32127 - intCount2 × 28 is the last byte of slot 59 - intCount2. In order,
                    ' -25/-24 is +2/+3 for generation, then -23/-22 sale, -21/-20 purchase,
                    ' -19/-18 outdoor generation and -17/-16 peak. Single bytes run from -15 to
                    ' -10. After them come -9/-8 water, -7/-6 gas, -5/-4 electricity total, -3/-2
                    ' gas total and -1/0 water total.
                    CalibrationWork = Hex(bytInput(32127 - intCount2 * 28 - 24))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    CalibrationWork = Hex(bytInput(32127 - intCount2 * 28 - 25))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    ' Example for slot 59, which covers bytes 32100 to 32127: generation comes
                    ' from 32103 and then 32102.
                    m_bfMiddleFile1.AddtionAmount_5Year(intCount2).AddtionGenerate = Convert.ToInt16(CalibrationValue, 16)

                    ' 追加値 売電
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' For slot 59 the sale value comes from 32105 (high) and then 32104 (low).
                    CalibrationWork = Hex(bytInput(32127 - intCount2 * 28 - 22))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    CalibrationWork = Hex(bytInput(32127 - intCount2 * 28 - 23))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.AddtionAmount_5Year(intCount2).AddtionSellEle = Convert.ToInt16(CalibrationValue, 16)


                    ' 追加値 買電
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' For slot 59 the purchase value comes from 32107 (high) and then 32106 (low).
                    CalibrationWork = Hex(bytInput(32127 - intCount2 * 28 - 20))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    CalibrationWork = Hex(bytInput(32127 - intCount2 * 28 - 21))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.AddtionAmount_5Year(intCount2).AddtionBuyEle = Convert.ToInt16(CalibrationValue, 16)


                    ' 追加値 屋外発電
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' For slot 59 outdoor generation comes from 32109 (high) and then 32108 (low).
                    CalibrationWork = Hex(bytInput(32127 - intCount2 * 28 - 18))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    CalibrationWork = Hex(bytInput(32127 - intCount2 * 28 - 19))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.AddtionAmount_5Year(intCount2).AdditionOutSide_Generate = Convert.ToInt16(CalibrationValue, 16)


                    ' ピーク発電量
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' For slot 59 the peak comes from 32111 (high) and then 32110 (low).
                    CalibrationWork = Hex(bytInput(32127 - intCount2 * 28 - 16))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    CalibrationWork = Hex(bytInput(32127 - intCount2 * 28 - 17))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.AddtionAmount_5Year(intCount2).PeakGenerate = Convert.ToInt16(CalibrationValue, 16)


                    ' ピーク日
                    m_bfMiddleFile1.AddtionAmount_5Year(intCount2).PeakDays.Month_Renamed = "&H" & Hex(bytInput(32127 - intCount2 * 28 - 15))
                    ' The peak day is at -14, which is offset +13 or byte 32113 for slot 59. The
                    ' peak month is just before it at 32112.
                    m_bfMiddleFile1.AddtionAmount_5Year(intCount2).PeakDays.Day_Renamed = "&H" & Hex(bytInput(32127 - intCount2 * 28 - 14))
                    '最高気温
                    m_bfMiddleFile1.AddtionAmount_5Year(intCount2).MaxTemperature = "&H" & Hex(bytInput(32127 - intCount2 * 28 - 13))
                    '最低気温
                    m_bfMiddleFile1.AddtionAmount_5Year(intCount2).MinTemperature = "&H" & Hex(bytInput(32127 - intCount2 * 28 - 12))
                    '平均湿度
                    m_bfMiddleFile1.AddtionAmount_5Year(intCount2).AveHumidity = "&H" & Hex(bytInput(32127 - intCount2 * 28 - 11))
                    '予約
                    m_bfMiddleFile1.AddtionAmount_5Year(intCount2).Reserve = "&H" & Hex(bytInput(32127 - intCount2 * 28 - 10))

                    ' 追加値 水道
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' For slot 59 water comes from 32119 (high) and then 32118 (low).
                    CalibrationWork = Hex(bytInput(32127 - intCount2 * 28 - 8))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    CalibrationWork = Hex(bytInput(32127 - intCount2 * 28 - 9))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.AddtionAmount_5Year(intCount2).AddtionWater = Convert.ToInt16(CalibrationValue, 16)

                    ' 追加値 ガス
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' For slot 59 gas comes from 32121 (high) and then 32120 (low).
                    CalibrationWork = Hex(bytInput(32127 - intCount2 * 28 - 6))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    CalibrationWork = Hex(bytInput(32127 - intCount2 * 28 - 7))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.AddtionAmount_5Year(intCount2).AddtionGas = Convert.ToInt16(CalibrationValue, 16)

                    ' 電気累積窒
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' For slot 59 the electricity total comes from 32123 (high) and then 32122
                    ' (low).
                    CalibrationWork = Hex(bytInput(32127 - intCount2 * 28 - 4))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    CalibrationWork = Hex(bytInput(32127 - intCount2 * 28 - 5))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.AddtionAmount_5Year(intCount2).EleAccumulation = Convert.ToInt16(CalibrationValue, 16)

                    ' ガス累積窒
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' For slot 59 the gas total comes from 32125 (high) and then 32124 (low).
                    CalibrationWork = Hex(bytInput(32127 - intCount2 * 28 - 2))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    CalibrationWork = Hex(bytInput(32127 - intCount2 * 28 - 3))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.AddtionAmount_5Year(intCount2).GasAccumulation = Convert.ToInt16(CalibrationValue, 16)

                    ' 水道累積窒
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' For slot 59 the water total comes from 32127, the last byte of the monthly
                    ' area, and then 32126.
                    CalibrationWork = Hex(bytInput(32127 - intCount2 * 28))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    CalibrationWork = Hex(bytInput(32127 - intCount2 * 28 - 1))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.AddtionAmount_5Year(intCount2).WaterAccumulation = Convert.ToInt16(CalibrationValue, 16)

                End If
            Next
        Else
            ' added packs the monthly output in the same way as for the daily area, and it stays
            ' below 60.
            added = 0
            ' The first pass runs from maxindexMonth down to slot 0. With maxindexMonth = 10 it
            ' visits 10 … 0, and the second pass then takes 59 down to 11.
            For intCount2 = 0 To maxindexMonth
                ' The monthly test checks only the stored month, since no day is kept.
                If dat(maxindexMonth - intCount2) >= 0 And dat2(maxindexMonth - intCount2) > 0 Then

                    ' The output position is added, so the latest valid month lands in entry 0.
                    m_bfMiddleFile1.AddtionAmount_5Year(added).Years.Year_Renamed = dat(maxindexMonth - intCount2)
                    m_bfMiddleFile1.AddtionAmount_5Year(added).Years.Month_Renamed = dat2(maxindexMonth - intCount2)

                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' This is the front-relative form of the same layout, with base 30448 + 28 ×
                    ' slot: +3/+2 generation, +5/+4 sale, +7/+6 purchase, +9/+8 outdoor
                    ' generation, +11/+10 peak, single bytes +12 to +17, then water, gas and the
                    ' three totals in pairs up to +27.
                    CalibrationWork = Hex(bytInput(30448 + 28 * (maxindexMonth - intCount2) + 3))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    ' Offset +2 is the low byte. Example: with maxindexMonth = 10 and intCount2 =
                    ' 0 the base is 30448 + 280 = 30728, so generation comes from 30731 and then
                    ' 30730.
                    CalibrationWork = Hex(bytInput(30448 + 28 * (maxindexMonth - intCount2) + 2))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    m_bfMiddleFile1.AddtionAmount_5Year(added).AddtionGenerate = Convert.ToInt16(CalibrationValue, 16)

                    ' 追加値 売電
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' Offset +5 is the high byte of sale, byte 30733 in the example.
                    CalibrationWork = Hex(bytInput(30448 + 28 * (maxindexMonth - intCount2) + 5))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    ' Offset +4 is the low byte of sale, byte 30732 in the example.
                    CalibrationWork = Hex(bytInput(30448 + 28 * (maxindexMonth - intCount2) + 4))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    m_bfMiddleFile1.AddtionAmount_5Year(added).AddtionSellEle = Convert.ToInt16(CalibrationValue, 16)


                    ' 追加値 買電
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' Offset +7 is the high byte of purchase, byte 30735 in the example.
                    CalibrationWork = Hex(bytInput(30448 + 28 * (maxindexMonth - intCount2) + 7))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    ' Offset +6 is the low byte of purchase, byte 30734 in the example.
                    CalibrationWork = Hex(bytInput(30448 + 28 * (maxindexMonth - intCount2) + 6))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    m_bfMiddleFile1.AddtionAmount_5Year(added).AddtionBuyEle = Convert.ToInt16(CalibrationValue, 16)


                    ' 追加値 屋外発電
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' Offset +9 is the high byte of outdoor generation, byte 30737 in the example.
                    CalibrationWork = Hex(bytInput(30448 + 28 * (maxindexMonth - intCount2) + 9))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    ' Offset +8 is the low byte of outdoor generation, byte 30736 in the example.
                    CalibrationWork = Hex(bytInput(30448 + 28 * (maxindexMonth - intCount2) + 8))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    m_bfMiddleFile1.AddtionAmount_5Year(added).AdditionOutSide_Generate = Convert.ToInt16(CalibrationValue, 16)


                    ' ピーク発電量
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' Offset +11 is the high byte of the peak, byte 30739 in the example.
                    CalibrationWork = Hex(bytInput(30448 + 28 * (maxindexMonth - intCount2) + 11))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    ' Offset +10 is the low byte of the peak, byte 30738 in the example.
                    CalibrationWork = Hex(bytInput(30448 + 28 * (maxindexMonth - intCount2) + 10))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    m_bfMiddleFile1.AddtionAmount_5Year(added).PeakGenerate = Convert.ToInt16(CalibrationValue, 16)

                    ' ピーク日
                    m_bfMiddleFile1.AddtionAmount_5Year(added).PeakDays.Month_Renamed = "&H" & Hex(bytInput(30448 + 28 * (maxindexMonth - intCount2) + 12))
                    ' Offset +13 is the peak day, byte 30741 in the example. The month comes just
                    ' before it at 30740.
                    m_bfMiddleFile1.AddtionAmount_5Year(added).PeakDays.Day_Renamed = "&H" & Hex(bytInput(30448 + 28 * (maxindexMonth - intCount2) + 13))
                    '最高気温
                    m_bfMiddleFile1.AddtionAmount_5Year(added).MaxTemperature = "&H" & Hex(bytInput(30448 + 28 * (maxindexMonth - intCount2) + 14))
                    '最低気温
                    m_bfMiddleFile1.AddtionAmount_5Year(added).MinTemperature = "&H" & Hex(bytInput(30448 + 28 * (maxindexMonth - intCount2) + 15))
                    '平均湿度
                    m_bfMiddleFile1.AddtionAmount_5Year(added).AveHumidity = "&H" & Hex(bytInput(30448 + 28 * (maxindexMonth - intCount2) + 16))
                    '予約
                    m_bfMiddleFile1.AddtionAmount_5Year(added).Reserve = "&H" & Hex(bytInput(30448 + 28 * (maxindexMonth - intCount2) + 17))

                    ' 追加値 水道
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' Offset +19 is the high byte of water, byte 30747 in the example.
                    CalibrationWork = Hex(bytInput(30448 + 28 * (maxindexMonth - intCount2) + 19))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    CalibrationWork = Hex(bytInput(30448 + 28 * (maxindexMonth - intCount2) + 18))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.AddtionAmount_5Year(added).AddtionWater = Convert.ToInt16(CalibrationValue, 16)

                    ' 追加値 ガス
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' Offset +21 is the high byte of gas, byte 30749 in the example.
                    CalibrationWork = Hex(bytInput(30448 + 28 * (maxindexMonth - intCount2) + 21))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    CalibrationWork = Hex(bytInput(30448 + 28 * (maxindexMonth - intCount2) + 20))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.AddtionAmount_5Year(added).AddtionGas = Convert.ToInt16(CalibrationValue, 16)

                    ' 電気累積窒
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' Offset +23 is the high byte of the electricity total, byte 30751 in the
                    ' example.
                    CalibrationWork = Hex(bytInput(30448 + 28 * (maxindexMonth - intCount2) + 23))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    CalibrationWork = Hex(bytInput(30448 + 28 * (maxindexMonth - intCount2) + 22))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.AddtionAmount_5Year(added).EleAccumulation = Convert.ToInt16(CalibrationValue, 16)

                    ' ガス累積窒
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' Offset +25 is the high byte of the gas total, byte 30753 in the example.
                    CalibrationWork = Hex(bytInput(30448 + 28 * (maxindexMonth - intCount2) + 25))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    CalibrationWork = Hex(bytInput(30448 + 28 * (maxindexMonth - intCount2) + 24))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.AddtionAmount_5Year(added).GasAccumulation = Convert.ToInt16(CalibrationValue, 16)

                    ' 水道累積窒
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' Offset +27 is the last byte of the record and the high byte of the water
                    ' total, byte 30755 in the example.
                    CalibrationWork = Hex(bytInput(30448 + 28 * (maxindexMonth - intCount2) + 27))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    CalibrationWork = Hex(bytInput(30448 + 28 * (maxindexMonth - intCount2) + 26))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.AddtionAmount_5Year(added).WaterAccumulation = Convert.ToInt16(CalibrationValue, 16)

                    ' When this first pass ends, added equals the number of valid months from
                    ' maxindexMonth down to 0, and the second pass continues from that entry.
                    added = added + 1
                End If
            Next

            ' The second pass covers slots 59 down to maxindexMonth + 1, which is 59 -
            ' maxindexMonth slots, using the end-relative offsets.
            For intCount2 = 0 To 59 - maxindexMonth - 1

                ' Example: with maxindexMonth = 10, intCount2 runs from 0 to 48 and visits slots
                ' 59 down to 11.
                If dat(59 - intCount2) >= 0 And dat2(59 - intCount2) > 0 Then
                    m_bfMiddleFile1.AddtionAmount_5Year(added).Years.Year_Renamed = dat(59 - intCount2)
                    m_bfMiddleFile1.AddtionAmount_5Year(added).Years.Month_Renamed = dat2(59 - intCount2)

                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' Slot 59 - intCount2 is addressed from its last byte. For intCount2 = 1, slot
                    ' 58 ends at 32099, so this reads 32075 and then 32074.
                    CalibrationWork = Hex(bytInput(32127 - intCount2 * 28 - 24))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    CalibrationWork = Hex(bytInput(32127 - intCount2 * 28 - 25))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.AddtionAmount_5Year(added).AddtionGenerate = Convert.ToInt16(CalibrationValue, 16)

                    ' 追加値 売電
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' For slot 58 the sale value comes from 32077 (high) and then 32076 (low).
                    CalibrationWork = Hex(bytInput(32127 - intCount2 * 28 - 22))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    CalibrationWork = Hex(bytInput(32127 - intCount2 * 28 - 23))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.AddtionAmount_5Year(added).AddtionSellEle = Convert.ToInt16(CalibrationValue, 16)


                    ' 追加値 買電
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' For slot 58 the purchase value comes from 32079 (high) and then 32078 (low).
                    CalibrationWork = Hex(bytInput(32127 - intCount2 * 28 - 20))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    CalibrationWork = Hex(bytInput(32127 - intCount2 * 28 - 21))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.AddtionAmount_5Year(added).AddtionBuyEle = Convert.ToInt16(CalibrationValue, 16)


                    ' 追加値 屋外発電
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' For slot 58 outdoor generation comes from 32081 (high) and then 32080 (low).
                    CalibrationWork = Hex(bytInput(32127 - intCount2 * 28 - 18))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    CalibrationWork = Hex(bytInput(32127 - intCount2 * 28 - 19))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.AddtionAmount_5Year(added).AdditionOutSide_Generate = Convert.ToInt16(CalibrationValue, 16)


                    ' ピーク発電量
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' For slot 58 the peak comes from 32083 (high) and then 32082 (low).
                    CalibrationWork = Hex(bytInput(32127 - intCount2 * 28 - 16))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    CalibrationWork = Hex(bytInput(32127 - intCount2 * 28 - 17))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.AddtionAmount_5Year(added).PeakGenerate = Convert.ToInt16(CalibrationValue, 16)


                    ' ピーク日
                    m_bfMiddleFile1.AddtionAmount_5Year(added).PeakDays.Month_Renamed = "&H" & Hex(bytInput(32127 - intCount2 * 28 - 15))
                    ' For slot 58 the peak day is byte 32085, after the month at 32084.
                    m_bfMiddleFile1.AddtionAmount_5Year(added).PeakDays.Day_Renamed = "&H" & Hex(bytInput(32127 - intCount2 * 28 - 14))
                    '最高気温
                    m_bfMiddleFile1.AddtionAmount_5Year(added).MaxTemperature = "&H" & Hex(bytInput(32127 - intCount2 * 28 - 13))
                    '最低気温
                    m_bfMiddleFile1.AddtionAmount_5Year(added).MinTemperature = "&H" & Hex(bytInput(32127 - intCount2 * 28 - 12))
                    '平均湿度
                    m_bfMiddleFile1.AddtionAmount_5Year(added).AveHumidity = "&H" & Hex(bytInput(32127 - intCount2 * 28 - 11))
                    '予約
                    m_bfMiddleFile1.AddtionAmount_5Year(added).Reserve = "&H" & Hex(bytInput(32127 - intCount2 * 28 - 10))

                    ' 追加値 水道
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' For slot 58 water comes from 32091 (high) and then 32090 (low).
                    CalibrationWork = Hex(bytInput(32127 - intCount2 * 28 - 8))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    CalibrationWork = Hex(bytInput(32127 - intCount2 * 28 - 9))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.AddtionAmount_5Year(added).AddtionWater = Convert.ToInt16(CalibrationValue, 16)

                    ' 追加値 ガス
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' For slot 58 gas comes from 32093 (high) and then 32092 (low).
                    CalibrationWork = Hex(bytInput(32127 - intCount2 * 28 - 6))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    CalibrationWork = Hex(bytInput(32127 - intCount2 * 28 - 7))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.AddtionAmount_5Year(added).AddtionGas = Convert.ToInt16(CalibrationValue, 16)

                    ' 電気累積窒
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' For slot 58 the electricity total comes from 32095 (high) and then 32094
                    ' (low).
                    CalibrationWork = Hex(bytInput(32127 - intCount2 * 28 - 4))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    CalibrationWork = Hex(bytInput(32127 - intCount2 * 28 - 5))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.AddtionAmount_5Year(added).EleAccumulation = Convert.ToInt16(CalibrationValue, 16)

                    ' ガス累積窒
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' For slot 58 the gas total comes from 32097 (high) and then 32096 (low).
                    CalibrationWork = Hex(bytInput(32127 - intCount2 * 28 - 2))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    CalibrationWork = Hex(bytInput(32127 - intCount2 * 28 - 3))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.AddtionAmount_5Year(added).GasAccumulation = Convert.ToInt16(CalibrationValue, 16)

                    ' 水道累積窒
                    CalibrationWork = ""
                    CalibrationValue = ""
                    ' For slot 58 the water total comes from 32099 (high) and then 32098 (low).
                    CalibrationWork = Hex(bytInput(32127 - intCount2 * 28))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork

                    CalibrationWork = ""
                    CalibrationWork = Hex(bytInput(32127 - intCount2 * 28 - 1))
                    If Len(CalibrationWork) < 2 Then
                        CalibrationWork = "0" & CalibrationWork
                    End If
                    CalibrationValue = CalibrationValue & CalibrationWork
                    m_bfMiddleFile1.AddtionAmount_5Year(added).WaterAccumulation = Convert.ToInt16(CalibrationValue, 16)
                    ' When both passes finish, added is the number of valid monthly slots. Later
                    ' entries of AddtionAmount_5Year keep what InitMiddleFile1 left in them.
                    added = added + 1
                End If
            Next
        End If

        ' 30分合計
        ' 給湯循環回路水道使用量
        CalibrationWork = ""
        CalibrationValue = ""
        For cnt = 0 To 3
            ' The running totals run from 32136 to 32191. First come two 32-bit values for the
            ' half-hour period. Then come six each for TotalDeltaDay and ToataDeltaMonth, in the
            ' order generation, sale, purchase, outdoor generation, water and gas. Each is
            ' little-endian.
            CalibrationWork = Hex(bytInput(32139 - cnt))
            If Len(CalibrationWork) < 2 Then
                CalibrationWork = "0" & CalibrationWork
            End If
            CalibrationValue = CalibrationValue & CalibrationWork
        Next
        ' Built from bytes 32139 down to 32136. Eight digits from &H80000000 up give a negative
        ' result.
        m_bfMiddleFile1.Total30Delta.WaterDeff = Convert.ToInt32(CalibrationValue, 16)

        ' 給湯循環回路ガス使用量
        CalibrationWork = ""
        CalibrationValue = ""
        For cnt = 0 To 3
            CalibrationWork = Hex(bytInput(32143 - cnt))
            If Len(CalibrationWork) < 2 Then
                CalibrationWork = "0" & CalibrationWork
            End If
            CalibrationValue = CalibrationValue & CalibrationWork
        Next
        ' Built from bytes 32143 down to 32140.
        m_bfMiddleFile1.Total30Delta.GasDeff = Convert.ToInt32(CalibrationValue, 16)
        ' 発電量累積
        CalibrationWork = ""
        CalibrationValue = ""
        For cnt = 0 To 3
            CalibrationWork = Hex(bytInput(32147 - cnt))
            If Len(CalibrationWork) < 2 Then
                CalibrationWork = "0" & CalibrationWork
            End If
            CalibrationValue = CalibrationValue & CalibrationWork
        Next
        ' This is the first TotalDeltaDay value, built from bytes 32147 down to 32144.
        m_bfMiddleFile1.TotalDeltaDay.GenerateDeff = Convert.ToInt32(CalibrationValue, 16)

        ' 売電累積
        CalibrationWork = ""
        CalibrationValue = ""
        For cnt = 0 To 3
            CalibrationWork = Hex(bytInput(32151 - cnt))
            If Len(CalibrationWork) < 2 Then
                CalibrationWork = "0" & CalibrationWork
            End If
            CalibrationValue = CalibrationValue & CalibrationWork
        Next
        ' Built from bytes 32151 down to 32148.
        m_bfMiddleFile1.TotalDeltaDay.SellEleDeff = Convert.ToInt32(CalibrationValue, 16)
        ' 買電累積
        CalibrationWork = ""
        CalibrationValue = ""
        For cnt = 0 To 3
            CalibrationWork = Hex(bytInput(32155 - cnt))
            If Len(CalibrationWork) < 2 Then
                CalibrationWork = "0" & CalibrationWork
            End If
            CalibrationValue = CalibrationValue & CalibrationWork
        Next
        ' Built from bytes 32155 down to 32152.
        m_bfMiddleFile1.TotalDeltaDay.BuyEleDeff = Convert.ToInt32(CalibrationValue, 16)
        ' 屋外発電累積
        CalibrationWork = ""
        CalibrationValue = ""
        For cnt = 0 To 3
            CalibrationWork = Hex(bytInput(32159 - cnt))
            If Len(CalibrationWork) < 2 Then
                CalibrationWork = "0" & CalibrationWork
            End If
            CalibrationValue = CalibrationValue & CalibrationWork
        Next
        ' Built from bytes 32159 down to 32156.
        m_bfMiddleFile1.TotalDeltaDay.OutSideEleDeff = Convert.ToInt32(CalibrationValue, 16)
        ' 水道累積
        CalibrationWork = ""
        CalibrationValue = ""
        For cnt = 0 To 3
            CalibrationWork = Hex(bytInput(32163 - cnt))
            If Len(CalibrationWork) < 2 Then
                CalibrationWork = "0" & CalibrationWork
            End If
            CalibrationValue = CalibrationValue & CalibrationWork
        Next
        ' Built from bytes 32163 down to 32160.
        m_bfMiddleFile1.TotalDeltaDay.WaterDeff = Convert.ToInt32(CalibrationValue, 16)
        ' ガス累積
        CalibrationWork = ""
        CalibrationValue = ""
        For cnt = 0 To 3
            CalibrationWork = Hex(bytInput(32167 - cnt))
            If Len(CalibrationWork) < 2 Then
                CalibrationWork = "0" & CalibrationWork
            End If
            CalibrationValue = CalibrationValue & CalibrationWork
        Next
        ' Built from bytes 32167 down to 32164. This is the last day total.
        m_bfMiddleFile1.TotalDeltaDay.GasDeff = Convert.ToInt32(CalibrationValue, 16)
        '  --------------------------------------------------------
        ' 24時間分累積
        ' 発電量累積
        CalibrationWork = ""
        CalibrationValue = ""
        For cnt = 0 To 3
            CalibrationWork = Hex(bytInput(32171 - cnt))
            If Len(CalibrationWork) < 2 Then
                CalibrationWork = "0" & CalibrationWork
            End If
            CalibrationValue = CalibrationValue & CalibrationWork
        Next
        ' This is the first ToataDeltaMonth value, built from bytes 32171 down to 32168.
        m_bfMiddleFile1.ToataDeltaMonth.GenerateDeff = Convert.ToInt32(CalibrationValue, 16)
        ' 売電累積
        CalibrationWork = ""
        CalibrationValue = ""
        For cnt = 0 To 3
            CalibrationWork = Hex(bytInput(32175 - cnt))
            If Len(CalibrationWork) < 2 Then
                CalibrationWork = "0" & CalibrationWork
            End If
            CalibrationValue = CalibrationValue & CalibrationWork
        Next
        ' Built from bytes 32175 down to 32172.
        m_bfMiddleFile1.ToataDeltaMonth.SellEleDeff = Convert.ToInt32(CalibrationValue, 16)
        ' 買電累積
        CalibrationWork = ""
        CalibrationValue = ""
        For cnt = 0 To 3
            CalibrationWork = Hex(bytInput(32179 - cnt))
            If Len(CalibrationWork) < 2 Then
                CalibrationWork = "0" & CalibrationWork
            End If
            CalibrationValue = CalibrationValue & CalibrationWork
        Next
        ' Built from bytes 32179 down to 32176.
        m_bfMiddleFile1.ToataDeltaMonth.BuyEleDeff = Convert.ToInt32(CalibrationValue, 16)
        ' 屋外発電累積
        CalibrationWork = ""
        CalibrationValue = ""
        For cnt = 0 To 3
            CalibrationWork = Hex(bytInput(32183 - cnt))
            If Len(CalibrationWork) < 2 Then
                CalibrationWork = "0" & CalibrationWork
            End If
            CalibrationValue = CalibrationValue & CalibrationWork
        Next
        ' Built from bytes 32183 down to 32180.
        m_bfMiddleFile1.ToataDeltaMonth.OutSideEleDeff = Convert.ToInt32(CalibrationValue, 16)
        ' 水道累積合計
        CalibrationWork = ""
        CalibrationValue = ""
        For cnt = 0 To 3
            CalibrationWork = Hex(bytInput(32187 - cnt))
            If Len(CalibrationWork) < 2 Then
                CalibrationWork = "0" & CalibrationWork
            End If
            CalibrationValue = CalibrationValue & CalibrationWork
        Next
        ' Built from bytes 32187 down to 32184.
        m_bfMiddleFile1.ToataDeltaMonth.WaterDeff = Convert.ToInt32(CalibrationValue, 16)
        ' ガス累積合計
        CalibrationWork = ""
        CalibrationValue = ""
        For cnt = 0 To 3
            ' Byte 32191 is the highest index this routine reads, which is why the dump must hold
            ' at least 32192 bytes.
            CalibrationWork = Hex(bytInput(32191 - cnt))
            If Len(CalibrationWork) < 2 Then
                CalibrationWork = "0" & CalibrationWork
            End If
            CalibrationValue = CalibrationValue & CalibrationWork
        Next
        ' This is the last field written. A dump that reaches this point without error has filled
        ' every area.
        m_bfMiddleFile1.ToataDeltaMonth.GasDeff = Convert.ToInt32(CalibrationValue, 16)
        ' Exit Sub stops the normal path here, so it never runs into ErrorHandler.
        Exit Sub

' The error is raised again with the same number and description and this routine as the source.
' Nothing written so far is undone.
ErrorHandler:
        ' Because the error is raised again, the caller must handle it. m_blDataFlag,
        ' m_bytOldNumber and every field written before the failure keep their values.
        Err.Raise(Err.Number, "RecvDataMove", Err.Description)

    End Sub
End Module
