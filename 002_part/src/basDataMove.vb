Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices
Imports System.IO

''' <summary>
''' Moves the readings held in m_bfMiddleFile1 into m_bfMiddleFile2 and writes that as one
''' fixed-layout binary file, plus a copy for the display terminal.
''' </summary>
Module basDataMove
    
    Private Const LT_ManagementDatatbl As Integer = 4
    Private Const LT_DateTimetbl As Integer = 6
    ''' <summary>
    ''' Full path of the main data file, built by SaveMiddleFile2 from m_AppDataPath and a resource
    ''' entry. It is module-level state, so it keeps the last path between calls. Each save sets it
    ''' before FileSaveMiddle3 writes to it and before FileCopy reads from it.
    ''' </summary>
    Private m_MiddleFilePass1 As String
    ''' <summary>
    ''' Full path of the terminal copy. SaveMiddleFile2 sets it on every save, after the main file
    ''' has been written. It names both the existing file that is deleted first and the target of
    ''' FileCopy.
    ''' </summary>
    Private m_MiddleFilePass2 As String
    ''' <summary>
    ''' Declares the Windows routine RtlMoveMemory from kernel32 under the name CopyMemory. It
    ''' copies Length bytes from the Source address to the Destination address as raw pointers and
    ''' does no bounds checking. Any call must therefore pass addresses of buffers at least Length
    ''' bytes long. Any managed memory behind those addresses must stay fixed in place for the whole
    ''' call.
    ''' </summary>
    Private Declare Sub CopyMemory Lib "kernel32" Alias "RtlMoveMemory" (ByVal Destination As IntPtr, ByVal Source As IntPtr, ByVal Length As Integer)
    '**************************************************************************
    '機能      : 最新データ用移行
    '          : 
    '            
    '返り値    : True -> 成功
    '          : False -> 失敗
    '機能説明  : 
    '
    '備考      : 
    '**************************************************************************
    Public Function PresentDataMove(ByVal frmElectric As frmElectric) As Boolean

        ' Copies every section of m_bfMiddleFile1 into m_bfMiddleFile2, places the half-hour,
        ' daily and monthly records into per-year slots indexed from 2000, and recomputes today's
        ' and this month's totals. It then saves and returns the result of SaveMiddleFile2. Any
        ' run-time error, such as a bad stored date or an index outside the target arrays, returns
        ' False. Fields already copied into m_bfMiddleFile2 stay changed in that case. A field
        ' copied here is saved only if SetByte_AllData also gives it a byte offset.
        On Error GoTo ErrorHandler

        ' Holds the last index of the half-hour loop first, then each signed daily or monthly
        ' difference. As an Integer it is 32 bits wide, so each difference is computed in full
        ' before only its low 16 bits are kept. A result outside the Integer range raises and
        ' sends control to ErrorHandler.
        Dim Data As Integer
        ' Working text for the hexadecimal form of Data. It is padded on the left to eight digits
        ' and then cut down to its right four.
        Dim strData As String

        ' A Byte, so it can carry either a month number 1..12 read from a stored date or the
        ' zero-based month index 0..11 used for this month's slot.
        Dim bytMonth As Byte

        ' DateBefore is always 1 January of the year in question. DateDiff counts days or months
        ' from it to reach a zero-based index.
        Dim DateBefore As Date
        ' DateAfter is the date being placed. In the half-hour loop it starts at the date of
        ' Latest30minDate and moves back one day at each day boundary, so its year decides which
        ' year block each record goes to.
        Dim DateAfter As Date

        ' Short counters. The largest value i reaches is 1679 in the half-hour loop, well inside
        ' the Short range. i is reused by the hex padding loops, which run only after the larger
        ' loops have ended.
        Dim i As Short
        Dim j As Short
        ' The day-of-year or month index into the target arrays for the record being written. It
        ' is set from DayDifference, YearsMonth, YearsDay or bytMonth just before each use.
        Dim cnt As Integer
        ' Both are Shorts. Besides a day of the month and a full year, they later carry a
        ' half-hour slot number 0..47, a zero-based day index and a stored year offset, depending
        ' on the section.
        Dim YearsMonth As Short
        Dim YearsDay As Short
        ' The year index used for Data30min, YearData1day and YearData1year. Every path computes
        ' it so that 2000 is index 0, either as Year − 2000 or as stored year − 5.
        Dim intYear As Short
        ' Zero-based day of the year of DateAfter, 0..365. In the half-hour loop it is kept in
        ' step with DateAfter by hand rather than recomputed from it each time.
        Dim DayDifference As Short
        ' Number of records written since the last day boundary. The half-hour slot is 47 −
        ' nSlotCount, so this counter must restart at 0 whenever DateAfter moves back a day.
        Dim nSlotCount As Short
        ' The calendar year of the day just reached when a step back crosses from 1 January to 31
        ' December. It is passed to basCommon.IsLeapYear to choose between day index 364 and 365.
        Dim iYear As Short

        ' LatestDay is stamped from the PC clock, not taken from the device data. Its year is
        ' stored as an offset from 1995, so 2024 is written as 29.
        PresentDataMove = True
        '*** 本日のデータ以外の日付コピー ***
        basConvert.m_bfMiddleFile2.LatestSetting.LatestDay.Year_Renamed = System.DateTime.Today.Year - 1995
        ' Month and day are stored as they are, 1..12 and 1..31. Only the year carries the 1995
        ' offset. SetByte_AllData writes year, month, day, hour and minute to file bytes 0..4.
        basConvert.m_bfMiddleFile2.LatestSetting.LatestDay.Month_Renamed = System.DateTime.Today.Month
        basConvert.m_bfMiddleFile2.LatestSetting.LatestDay.Day_Renamed = System.DateTime.Today.Day
        ' Hour and minute come from Now rather than Today, since Today carries no time of day. The
        ' Reserve byte of LatestDay is not set here and keeps whatever m_bfMiddleFile2 already
        ' held. It is written at byte 5.
        basConvert.m_bfMiddleFile2.LatestSetting.LatestDay.Hour_Renamed = System.DateTime.Now.Hour
        basConvert.m_bfMiddleFile2.LatestSetting.LatestDay.Minutes = System.DateTime.Now.Minute

        '*** 管理データ ***
        basConvert.m_bfMiddleFile2.LatestSetting.ManagementData.EEPROMVersion(0) = basConvert.m_bfMiddleFile1.LatestSetting.ManagementData.EEPROMVersion(0)
        ' Both elements of each two-byte array are copied one by one. SetByte_AllData writes the
        ' version bytes at 6 and 7 and the reserve bytes at 8 and 9.
        basConvert.m_bfMiddleFile2.LatestSetting.ManagementData.EEPROMVersion(1) = basConvert.m_bfMiddleFile1.LatestSetting.ManagementData.EEPROMVersion(1)
        basConvert.m_bfMiddleFile2.LatestSetting.ManagementData.Reserve(0) = basConvert.m_bfMiddleFile1.LatestSetting.ManagementData.Reserve(0)
        basConvert.m_bfMiddleFile2.LatestSetting.ManagementData.Reserve(1) = basConvert.m_bfMiddleFile1.LatestSetting.ManagementData.Reserve(1)

        '*** 稼動状態 ***
        basConvert.m_bfMiddleFile2.LatestSetting.OperateState.CheckCoad(0) = basConvert.m_bfMiddleFile1.LatestSetting.OperateState.CheckCoad(0)
        ' The second check byte goes to file byte 11, right after the first at 10.
        basConvert.m_bfMiddleFile2.LatestSetting.OperateState.CheckCoad(1) = basConvert.m_bfMiddleFile1.LatestSetting.OperateState.CheckCoad(1)
        ' LastOperateDate is copied before OparateStartDate here. In the file, OparateStartDate
        ' comes first at bytes 12..17 and LastOperateDate follows at 18..23, so copy order and
        ' file order need not match.
        basConvert.m_bfMiddleFile2.LatestSetting.OperateState.LastOperateDate.Year_Renamed = basConvert.m_bfMiddleFile1.LatestSetting.OperateState.LastOperateDate.Year_Renamed
        basConvert.m_bfMiddleFile2.LatestSetting.OperateState.LastOperateDate.Month_Renamed = basConvert.m_bfMiddleFile1.LatestSetting.OperateState.LastOperateDate.Month_Renamed
        basConvert.m_bfMiddleFile2.LatestSetting.OperateState.LastOperateDate.Day_Renamed = basConvert.m_bfMiddleFile1.LatestSetting.OperateState.LastOperateDate.Day_Renamed
        basConvert.m_bfMiddleFile2.LatestSetting.OperateState.LastOperateDate.Hour_Renamed = basConvert.m_bfMiddleFile1.LatestSetting.OperateState.LastOperateDate.Hour_Renamed
        basConvert.m_bfMiddleFile2.LatestSetting.OperateState.LastOperateDate.Minutes = basConvert.m_bfMiddleFile1.LatestSetting.OperateState.LastOperateDate.Minutes
        basConvert.m_bfMiddleFile2.LatestSetting.OperateState.LastOperateDate.Second_Renamed = basConvert.m_bfMiddleFile1.LatestSetting.OperateState.LastOperateDate.Second_Renamed
        ' Each date is copied field by field, year through second, and takes six single bytes in
        ' the file.
        basConvert.m_bfMiddleFile2.LatestSetting.OperateState.OparateStartDate.Year_Renamed = basConvert.m_bfMiddleFile1.LatestSetting.OperateState.OparateStartDate.Year_Renamed
        basConvert.m_bfMiddleFile2.LatestSetting.OperateState.OparateStartDate.Month_Renamed = basConvert.m_bfMiddleFile1.LatestSetting.OperateState.OparateStartDate.Month_Renamed
        basConvert.m_bfMiddleFile2.LatestSetting.OperateState.OparateStartDate.Day_Renamed = basConvert.m_bfMiddleFile1.LatestSetting.OperateState.OparateStartDate.Day_Renamed
        basConvert.m_bfMiddleFile2.LatestSetting.OperateState.OparateStartDate.Hour_Renamed = basConvert.m_bfMiddleFile1.LatestSetting.OperateState.OparateStartDate.Hour_Renamed
        basConvert.m_bfMiddleFile2.LatestSetting.OperateState.OparateStartDate.Minutes = basConvert.m_bfMiddleFile1.LatestSetting.OperateState.OparateStartDate.Minutes
        basConvert.m_bfMiddleFile2.LatestSetting.OperateState.OparateStartDate.Second_Renamed = basConvert.m_bfMiddleFile1.LatestSetting.OperateState.OparateStartDate.Second_Renamed
        ' These ten single-byte fields, from ReceptionProbability to Reserve, fill file bytes
        ' 24..33 in the same order as they are copied.
        basConvert.m_bfMiddleFile2.LatestSetting.OperateState.ReceptionProbability = basConvert.m_bfMiddleFile1.LatestSetting.OperateState.ReceptionProbability
        basConvert.m_bfMiddleFile2.LatestSetting.OperateState.Demo = basConvert.m_bfMiddleFile1.LatestSetting.OperateState.Demo
        basConvert.m_bfMiddleFile2.LatestSetting.OperateState.Parents = basConvert.m_bfMiddleFile1.LatestSetting.OperateState.Parents
        basConvert.m_bfMiddleFile2.LatestSetting.OperateState.IndicateRelay = basConvert.m_bfMiddleFile1.LatestSetting.OperateState.IndicateRelay
        basConvert.m_bfMiddleFile2.LatestSetting.OperateState.GenerateStart_Record = basConvert.m_bfMiddleFile1.LatestSetting.OperateState.GenerateStart_Record
        basConvert.m_bfMiddleFile2.LatestSetting.OperateState.GenerateEnd_Record = basConvert.m_bfMiddleFile1.LatestSetting.OperateState.GenerateEnd_Record
        basConvert.m_bfMiddleFile2.LatestSetting.OperateState.GenerateAnniversary_Record = basConvert.m_bfMiddleFile1.LatestSetting.OperateState.GenerateAnniversary_Record
        basConvert.m_bfMiddleFile2.LatestSetting.OperateState.AdditionGenerateArrive_Record = basConvert.m_bfMiddleFile1.LatestSetting.OperateState.AdditionGenerateArrive_Record
        basConvert.m_bfMiddleFile2.LatestSetting.OperateState.ChildInitEndFlag = basConvert.m_bfMiddleFile1.LatestSetting.OperateState.ChildInitEndFlag
        basConvert.m_bfMiddleFile2.LatestSetting.OperateState.Reserve = basConvert.m_bfMiddleFile1.LatestSetting.OperateState.Reserve

        '*** 校正値 ***
        basConvert.m_bfMiddleFile2.LatestSetting.CalibrationValue.TPanelAdjustment_1 = basConvert.m_bfMiddleFile1.LatestSetting.CalibrationValue.TPanelAdjustment_1
        ' The four calibration values land at bytes 34..41, two bytes each, in the order 1, 2, 3,
        ' 4.
        basConvert.m_bfMiddleFile2.LatestSetting.CalibrationValue.TPanelAdjustment_2 = basConvert.m_bfMiddleFile1.LatestSetting.CalibrationValue.TPanelAdjustment_2
        basConvert.m_bfMiddleFile2.LatestSetting.CalibrationValue.TPanelAdjustment_3 = basConvert.m_bfMiddleFile1.LatestSetting.CalibrationValue.TPanelAdjustment_3
        basConvert.m_bfMiddleFile2.LatestSetting.CalibrationValue.TPanelAdjustment_4 = basConvert.m_bfMiddleFile1.LatestSetting.CalibrationValue.TPanelAdjustment_4

        '*** 過去エラー ***
        basConvert.m_bfMiddleFile2.LatestSetting.PastError.LatestErrorNo = basConvert.m_bfMiddleFile1.LatestSetting.PastError.LatestErrorNo
        ' LatestErrorNo is file byte 42, and the three reserve bytes follow at 43..45, just before
        ' the first error entry.
        For i = 0 To 2
            basConvert.m_bfMiddleFile2.LatestSetting.PastError.Reserve(i) = basConvert.m_bfMiddleFile1.LatestSetting.PastError.Reserve(i)
        Next
        ' Exactly 50 error entries are copied; SetByte_AllData writes them at 8 bytes each from
        ' offset 46.
        For i = 0 To 49
            ' Within an entry, the two code bytes come first at entry offsets 0 and 1. Year,
            ' month, day, hour, minute and reserve follow at offsets 2..7. Entry 3, for example,
            ' occupies file bytes 70..77.
            basConvert.m_bfMiddleFile2.LatestSetting.PastError.ErrorDate(i).ErrorCoadDivide = basConvert.m_bfMiddleFile1.LatestSetting.PastError.ErrorDate(i).ErrorCoadDivide
            basConvert.m_bfMiddleFile2.LatestSetting.PastError.ErrorDate(i).ErrorCoadDetail = basConvert.m_bfMiddleFile1.LatestSetting.PastError.ErrorDate(i).ErrorCoadDetail
            basConvert.m_bfMiddleFile2.LatestSetting.PastError.ErrorDate(i).ErrorDate.Year_Renamed = basConvert.m_bfMiddleFile1.LatestSetting.PastError.ErrorDate(i).ErrorDate.Year_Renamed
            basConvert.m_bfMiddleFile2.LatestSetting.PastError.ErrorDate(i).ErrorDate.Month_Renamed = basConvert.m_bfMiddleFile1.LatestSetting.PastError.ErrorDate(i).ErrorDate.Month_Renamed
            basConvert.m_bfMiddleFile2.LatestSetting.PastError.ErrorDate(i).ErrorDate.Day_Renamed = basConvert.m_bfMiddleFile1.LatestSetting.PastError.ErrorDate(i).ErrorDate.Day_Renamed
            basConvert.m_bfMiddleFile2.LatestSetting.PastError.ErrorDate(i).ErrorDate.Hour_Renamed = basConvert.m_bfMiddleFile1.LatestSetting.PastError.ErrorDate(i).ErrorDate.Hour_Renamed
            basConvert.m_bfMiddleFile2.LatestSetting.PastError.ErrorDate(i).ErrorDate.Minutes = basConvert.m_bfMiddleFile1.LatestSetting.PastError.ErrorDate(i).ErrorDate.Minutes
            basConvert.m_bfMiddleFile2.LatestSetting.PastError.ErrorDate(i).ErrorDate.Reserve = basConvert.m_bfMiddleFile1.LatestSetting.PastError.ErrorDate(i).ErrorDate.Reserve
        Next

        '*** 初期設定 ***
        basConvert.m_bfMiddleFile2.LatestSetting.InitialSetting.SensorCapacity = basConvert.m_bfMiddleFile1.LatestSetting.InitialSetting.SensorCapacity
        ' InitialSetting is written to bytes 446..465. SensorCapacity and Reserve1 are one byte
        ' each at 446 and 447.
        basConvert.m_bfMiddleFile2.LatestSetting.InitialSetting.Reserve1 = basConvert.m_bfMiddleFile1.LatestSetting.InitialSetting.Reserve1
        ' SolarBattelyCapa is stored as two bytes at 448..449, so its value must fit in 16 bits.
        basConvert.m_bfMiddleFile2.LatestSetting.InitialSetting.SolarBattelyCapa = basConvert.m_bfMiddleFile1.LatestSetting.InitialSetting.SolarBattelyCapa
        ' SettingDay takes four bytes, 450..453: year offset, month, day and reserve. It has no
        ' hour or minute.
        basConvert.m_bfMiddleFile2.LatestSetting.InitialSetting.SettingDay.Year_Renamed = basConvert.m_bfMiddleFile1.LatestSetting.InitialSetting.SettingDay.Year_Renamed
        basConvert.m_bfMiddleFile2.LatestSetting.InitialSetting.SettingDay.Month_Renamed = basConvert.m_bfMiddleFile1.LatestSetting.InitialSetting.SettingDay.Month_Renamed
        basConvert.m_bfMiddleFile2.LatestSetting.InitialSetting.SettingDay.Day_Renamed = basConvert.m_bfMiddleFile1.LatestSetting.InitialSetting.SettingDay.Day_Renamed
        basConvert.m_bfMiddleFile2.LatestSetting.InitialSetting.SettingDay.Reserve = basConvert.m_bfMiddleFile1.LatestSetting.InitialSetting.SettingDay.Reserve
        ' The four InhabitableArea bytes go to 454..457 in index order.
        For i = 0 To 3
            basConvert.m_bfMiddleFile2.LatestSetting.InitialSetting.InhabitableArea(i) = basConvert.m_bfMiddleFile1.LatestSetting.InitialSetting.InhabitableArea(i)
        Next
        ' OutsideGenerate_Flag and Reserve2 are bytes 458 and 459. OutSideGenerate_Capa follows as
        ' two bytes at 460..461.
        basConvert.m_bfMiddleFile2.LatestSetting.InitialSetting.OutsideGenerate_Flag = basConvert.m_bfMiddleFile1.LatestSetting.InitialSetting.OutsideGenerate_Flag
        basConvert.m_bfMiddleFile2.LatestSetting.InitialSetting.Reserve2 = basConvert.m_bfMiddleFile1.LatestSetting.InitialSetting.Reserve2
        basConvert.m_bfMiddleFile2.LatestSetting.InitialSetting.OutSideGenerate_Capa = basConvert.m_bfMiddleFile1.LatestSetting.InitialSetting.OutSideGenerate_Capa
        ' The three flags and Reserve3 close the initial-settings block at 462..465.
        basConvert.m_bfMiddleFile2.LatestSetting.InitialSetting.WaterSensor_Flag = basConvert.m_bfMiddleFile1.LatestSetting.InitialSetting.WaterSensor_Flag
        basConvert.m_bfMiddleFile2.LatestSetting.InitialSetting.GasSensor_Flag = basConvert.m_bfMiddleFile1.LatestSetting.InitialSetting.GasSensor_Flag
        basConvert.m_bfMiddleFile2.LatestSetting.InitialSetting.RegularCheckDisp_Flag = basConvert.m_bfMiddleFile1.LatestSetting.InitialSetting.RegularCheckDisp_Flag
        basConvert.m_bfMiddleFile2.LatestSetting.InitialSetting.Reserve3 = basConvert.m_bfMiddleFile1.LatestSetting.InitialSetting.Reserve3

        '*** 端末バージョン ***
        For i = 0 To 5
            ' Six terminal entries are copied, matching the six that SetByte_AllData writes at
            ' 466..489. An entry beyond index 5 in either structure is neither copied nor written.
            basConvert.m_bfMiddleFile2.LatestSetting.TermVersion(i).TermEnd = basConvert.m_bfMiddleFile1.LatestSetting.TermVersion(i).TermEnd
            basConvert.m_bfMiddleFile2.LatestSetting.TermVersion(i).TermKind = basConvert.m_bfMiddleFile1.LatestSetting.TermVersion(i).TermKind
            basConvert.m_bfMiddleFile2.LatestSetting.TermVersion(i).FrmVersion(0) = basConvert.m_bfMiddleFile1.LatestSetting.TermVersion(i).FrmVersion(0)
            basConvert.m_bfMiddleFile2.LatestSetting.TermVersion(i).FrmVersion(1) = basConvert.m_bfMiddleFile1.LatestSetting.TermVersion(i).FrmVersion(1)
        Next

        '*** 発信器情報 ***
        For i = 0 To 1
            ' Two transmitter entries are copied. Each is written as 8 bytes, starting at 490 and
            ' 498.
            basConvert.m_bfMiddleFile2.LatestSetting.Trancemit(i).Model = basConvert.m_bfMiddleFile1.LatestSetting.Trancemit(i).Model
            basConvert.m_bfMiddleFile2.LatestSetting.Trancemit(i).SetiingState = basConvert.m_bfMiddleFile1.LatestSetting.Trancemit(i).SetiingState
            ' ShortAddress is the only two-byte field of a transmitter entry. It is stored at
            ' entry offsets 2..3, low byte first.
            basConvert.m_bfMiddleFile2.LatestSetting.Trancemit(i).ShortAddress = basConvert.m_bfMiddleFile1.LatestSetting.Trancemit(i).ShortAddress
            basConvert.m_bfMiddleFile2.LatestSetting.Trancemit(i).AttachDevice = basConvert.m_bfMiddleFile1.LatestSetting.Trancemit(i).AttachDevice
            ' j appears only here in this function, for the three reserve bytes at entry offsets
            ' 5..7.
            For j = 0 To 2
                basConvert.m_bfMiddleFile2.LatestSetting.Trancemit(i).Reserve(j) = basConvert.m_bfMiddleFile1.LatestSetting.Trancemit(i).Reserve(j)
            Next
        Next

        '*** 入力属性設定 ***
        basConvert.m_bfMiddleFile2.LatestSetting.InputAttributeSetting.Pawacon1 = basConvert.m_bfMiddleFile1.LatestSetting.InputAttributeSetting.Pawacon1
        ' The eight input-attribute bytes land at 506..513.
        basConvert.m_bfMiddleFile2.LatestSetting.InputAttributeSetting.Pawacon2 = basConvert.m_bfMiddleFile1.LatestSetting.InputAttributeSetting.Pawacon2
        basConvert.m_bfMiddleFile2.LatestSetting.InputAttributeSetting.EnhancingCT = basConvert.m_bfMiddleFile1.LatestSetting.InputAttributeSetting.EnhancingCT
        basConvert.m_bfMiddleFile2.LatestSetting.InputAttributeSetting.WaterService = basConvert.m_bfMiddleFile1.LatestSetting.InputAttributeSetting.WaterService
        basConvert.m_bfMiddleFile2.LatestSetting.InputAttributeSetting.Gas = basConvert.m_bfMiddleFile1.LatestSetting.InputAttributeSetting.Gas
        basConvert.m_bfMiddleFile2.LatestSetting.InputAttributeSetting.Reserve(0) = basConvert.m_bfMiddleFile1.LatestSetting.InputAttributeSetting.Reserve(0)
        basConvert.m_bfMiddleFile2.LatestSetting.InputAttributeSetting.Reserve(1) = basConvert.m_bfMiddleFile1.LatestSetting.InputAttributeSetting.Reserve(1)
        basConvert.m_bfMiddleFile2.LatestSetting.InputAttributeSetting.Reserve(2) = basConvert.m_bfMiddleFile1.LatestSetting.InputAttributeSetting.Reserve(2)

        '*** システム設定 ***
        basConvert.m_bfMiddleFile2.LatestSetting.SystemSetting.DispStyle = basConvert.m_bfMiddleFile1.LatestSetting.SystemSetting.DispStyle
        ' SystemSetting fills bytes 514..537 as 24 single bytes, copied and written in the same
        ' order.
        basConvert.m_bfMiddleFile2.LatestSetting.SystemSetting.WallPaper = basConvert.m_bfMiddleFile1.LatestSetting.SystemSetting.WallPaper
        basConvert.m_bfMiddleFile2.LatestSetting.SystemSetting.GenarateScall = basConvert.m_bfMiddleFile1.LatestSetting.SystemSetting.GenarateScall
        basConvert.m_bfMiddleFile2.LatestSetting.SystemSetting.ConsumptionScall = basConvert.m_bfMiddleFile1.LatestSetting.SystemSetting.ConsumptionScall
        basConvert.m_bfMiddleFile2.LatestSetting.SystemSetting.GraphDisplay = basConvert.m_bfMiddleFile1.LatestSetting.SystemSetting.GraphDisplay
        basConvert.m_bfMiddleFile2.LatestSetting.SystemSetting.WaterScall = basConvert.m_bfMiddleFile1.LatestSetting.SystemSetting.WaterScall
        basConvert.m_bfMiddleFile2.LatestSetting.SystemSetting.GasScall = basConvert.m_bfMiddleFile1.LatestSetting.SystemSetting.GasScall
        basConvert.m_bfMiddleFile2.LatestSetting.SystemSetting.BrightRegulation = basConvert.m_bfMiddleFile1.LatestSetting.SystemSetting.BrightRegulation
        basConvert.m_bfMiddleFile2.LatestSetting.SystemSetting.BackRight_Action = basConvert.m_bfMiddleFile1.LatestSetting.SystemSetting.BackRight_Action
        basConvert.m_bfMiddleFile2.LatestSetting.SystemSetting.BackRight_Time = basConvert.m_bfMiddleFile1.LatestSetting.SystemSetting.BackRight_Time
        basConvert.m_bfMiddleFile2.LatestSetting.SystemSetting.Illumination = basConvert.m_bfMiddleFile1.LatestSetting.SystemSetting.Illumination
        basConvert.m_bfMiddleFile2.LatestSetting.SystemSetting.SellElectric_Scall = basConvert.m_bfMiddleFile1.LatestSetting.SystemSetting.SellElectric_Scall
        basConvert.m_bfMiddleFile2.LatestSetting.SystemSetting.BuyElectric_Scall = basConvert.m_bfMiddleFile1.LatestSetting.SystemSetting.BuyElectric_Scall
        basConvert.m_bfMiddleFile2.LatestSetting.SystemSetting.Volume = basConvert.m_bfMiddleFile1.LatestSetting.SystemSetting.Volume
        basConvert.m_bfMiddleFile2.LatestSetting.SystemSetting.TVSound_Flag = basConvert.m_bfMiddleFile1.LatestSetting.SystemSetting.TVSound_Flag
        basConvert.m_bfMiddleFile2.LatestSetting.SystemSetting.DisplayChange_Flag = basConvert.m_bfMiddleFile1.LatestSetting.SystemSetting.DisplayChange_Flag
        ' The display-change start and end times carry only hour and minute, written at bytes
        ' 530..533.
        basConvert.m_bfMiddleFile2.LatestSetting.SystemSetting.DisplayChange_StartTime.Hour_Renamed = basConvert.m_bfMiddleFile1.LatestSetting.SystemSetting.DisplayChange_StartTime.Hour_Renamed
        basConvert.m_bfMiddleFile2.LatestSetting.SystemSetting.DisplayChange_StartTime.Minutes = basConvert.m_bfMiddleFile1.LatestSetting.SystemSetting.DisplayChange_StartTime.Minutes
        basConvert.m_bfMiddleFile2.LatestSetting.SystemSetting.DiaplayChange_EndTime.Hour_Renamed = basConvert.m_bfMiddleFile1.LatestSetting.SystemSetting.DiaplayChange_EndTime.Hour_Renamed
        basConvert.m_bfMiddleFile2.LatestSetting.SystemSetting.DiaplayChange_EndTime.Minutes = basConvert.m_bfMiddleFile1.LatestSetting.SystemSetting.DiaplayChange_EndTime.Minutes
        basConvert.m_bfMiddleFile2.LatestSetting.SystemSetting.CongratulationFlag = basConvert.m_bfMiddleFile1.LatestSetting.SystemSetting.CongratulationFlag
        For i = 0 To 2
            basConvert.m_bfMiddleFile2.LatestSetting.SystemSetting.Reserve(i) = basConvert.m_bfMiddleFile1.LatestSetting.SystemSetting.Reserve(i)
        Next

        '*** インターネット設定 ***
        basConvert.m_bfMiddleFile2.LatestSetting.InternetSetting.DHCPServer_Flag = basConvert.m_bfMiddleFile1.LatestSetting.InternetSetting.DHCPServer_Flag
        ' The loop copies the five four-byte addresses index by index, but the file stores each
        ' whole array in turn. DHCPServer_Flag is at 538, then IP at 539..542, mask at 543..546,
        ' gateway at 547..550, DNS at 551..554 and proxy at 555..558.
        For i = 0 To 3
            basConvert.m_bfMiddleFile2.LatestSetting.InternetSetting.IPAddress(i) = basConvert.m_bfMiddleFile1.LatestSetting.InternetSetting.IPAddress(i)
            basConvert.m_bfMiddleFile2.LatestSetting.InternetSetting.SubnetMask(i) = basConvert.m_bfMiddleFile1.LatestSetting.InternetSetting.SubnetMask(i)
            basConvert.m_bfMiddleFile2.LatestSetting.InternetSetting.DefaultGateway(i) = basConvert.m_bfMiddleFile1.LatestSetting.InternetSetting.DefaultGateway(i)
            basConvert.m_bfMiddleFile2.LatestSetting.InternetSetting.DNSServer(i) = basConvert.m_bfMiddleFile1.LatestSetting.InternetSetting.DNSServer(i)
            basConvert.m_bfMiddleFile2.LatestSetting.InternetSetting.ProxyServer(i) = basConvert.m_bfMiddleFile1.LatestSetting.InternetSetting.ProxyServer(i)
        Next
        ' The three reserve bytes end the internet block at 559..561.
        For i = 0 To 2
            basConvert.m_bfMiddleFile2.LatestSetting.InternetSetting.Reserve(i) = basConvert.m_bfMiddleFile1.LatestSetting.InternetSetting.Reserve(i)
        Next

        '*** 省エネ設定 ***
        basConvert.m_bfMiddleFile2.LatestSetting.EnergyConservationSetting.EleTargetValue = basConvert.m_bfMiddleFile1.LatestSetting.EnergyConservationSetting.EleTargetValue
        ' The electricity record, idea count and display flag become bytes 568..570.
        ' EleTargetValue itself is stored as two bytes at 562..563.
        basConvert.m_bfMiddleFile2.LatestSetting.EnergyConservationSetting.EleEventRecord = basConvert.m_bfMiddleFile1.LatestSetting.EnergyConservationSetting.EleEventRecord
        basConvert.m_bfMiddleFile2.LatestSetting.EnergyConservationSetting.EleIdeaCount = basConvert.m_bfMiddleFile1.LatestSetting.EnergyConservationSetting.EleIdeaCount
        basConvert.m_bfMiddleFile2.LatestSetting.EnergyConservationSetting.EleInfoDisp_Flag = basConvert.m_bfMiddleFile1.LatestSetting.EnergyConservationSetting.EleInfoDisp_Flag
        ' WaterTargetValue is written as two bytes at 566..567. The water record, count and flag
        ' go to 571..573.
        basConvert.m_bfMiddleFile2.LatestSetting.EnergyConservationSetting.WaterTargetValue = basConvert.m_bfMiddleFile1.LatestSetting.EnergyConservationSetting.WaterTargetValue
        basConvert.m_bfMiddleFile2.LatestSetting.EnergyConservationSetting.WaterEventRecord = basConvert.m_bfMiddleFile1.LatestSetting.EnergyConservationSetting.WaterEventRecord
        basConvert.m_bfMiddleFile2.LatestSetting.EnergyConservationSetting.WaterIdeaCount = basConvert.m_bfMiddleFile1.LatestSetting.EnergyConservationSetting.WaterIdeaCount
        basConvert.m_bfMiddleFile2.LatestSetting.EnergyConservationSetting.WaterInfoDisp_Flag = basConvert.m_bfMiddleFile1.LatestSetting.EnergyConservationSetting.WaterInfoDisp_Flag
        ' GasTargetValue goes to 564..565, between the electricity and water targets. The gas
        ' record, count and display byte go to 574..576, and Reserve to 577.
        basConvert.m_bfMiddleFile2.LatestSetting.EnergyConservationSetting.GasTargetValue = basConvert.m_bfMiddleFile1.LatestSetting.EnergyConservationSetting.GasTargetValue
        basConvert.m_bfMiddleFile2.LatestSetting.EnergyConservationSetting.GasEventRecord = basConvert.m_bfMiddleFile1.LatestSetting.EnergyConservationSetting.GasEventRecord
        basConvert.m_bfMiddleFile2.LatestSetting.EnergyConservationSetting.GasIdeaCount = basConvert.m_bfMiddleFile1.LatestSetting.EnergyConservationSetting.GasIdeaCount
        basConvert.m_bfMiddleFile2.LatestSetting.EnergyConservationSetting.GasInfoDisp = basConvert.m_bfMiddleFile1.LatestSetting.EnergyConservationSetting.GasInfoDisp
        basConvert.m_bfMiddleFile2.LatestSetting.EnergyConservationSetting.Reserve = basConvert.m_bfMiddleFile1.LatestSetting.EnergyConservationSetting.Reserve

        '*** バーチャルナビ設定 ***
        basConvert.m_bfMiddleFile2.LatestSetting.VertualNaviSetting.VertualNavi_Flag = basConvert.m_bfMiddleFile1.LatestSetting.VertualNaviSetting.VertualNavi_Flag
        ' VertualNaviSetting is eight single bytes at 578..585, the last part of LatestSetting in
        ' the file.
        basConvert.m_bfMiddleFile2.LatestSetting.VertualNaviSetting.PseudoSolarbattery_Azimuth = basConvert.m_bfMiddleFile1.LatestSetting.VertualNaviSetting.PseudoSolarbattery_Azimuth
        basConvert.m_bfMiddleFile2.LatestSetting.VertualNaviSetting.PseudoSolarbattery_Angle = basConvert.m_bfMiddleFile1.LatestSetting.VertualNaviSetting.PseudoSolarbattery_Angle
        basConvert.m_bfMiddleFile2.LatestSetting.VertualNaviSetting.VirtualRoof_Azimuth = basConvert.m_bfMiddleFile1.LatestSetting.VertualNaviSetting.VirtualRoof_Azimuth
        basConvert.m_bfMiddleFile2.LatestSetting.VertualNaviSetting.VirtualRoof_Angle = basConvert.m_bfMiddleFile1.LatestSetting.VertualNaviSetting.VirtualRoof_Angle
        basConvert.m_bfMiddleFile2.LatestSetting.VertualNaviSetting.SidesArrangement_Flag = basConvert.m_bfMiddleFile1.LatestSetting.VertualNaviSetting.SidesArrangement_Flag
        basConvert.m_bfMiddleFile2.LatestSetting.VertualNaviSetting.CurrentValue = basConvert.m_bfMiddleFile1.LatestSetting.VertualNaviSetting.CurrentValue
        basConvert.m_bfMiddleFile2.LatestSetting.VertualNaviSetting.BasicOffset = basConvert.m_bfMiddleFile1.LatestSetting.VertualNaviSetting.BasicOffset

        '*************************
        '***   最新加算値     ***
        '*************************
        basConvert.m_bfMiddleFile2.LatestValue.LatestAdditionValue.AdditionGenerate = basConvert.m_bfMiddleFile1.LatestValue.LatestAdditionValue.AdditionGenerate
        ' These four cumulative counters are written as 4 bytes each at 586..601. The same fields
        ' of m_bfMiddleFile1 are read again below to compute today's and this month's totals.
        basConvert.m_bfMiddleFile2.LatestValue.LatestAdditionValue.AdditionSellEle = basConvert.m_bfMiddleFile1.LatestValue.LatestAdditionValue.AdditionSellEle
        basConvert.m_bfMiddleFile2.LatestValue.LatestAdditionValue.AdditionBuyEle = basConvert.m_bfMiddleFile1.LatestValue.LatestAdditionValue.AdditionBuyEle
        basConvert.m_bfMiddleFile2.LatestValue.LatestAdditionValue.AdditionOutSide_Generate = basConvert.m_bfMiddleFile1.LatestValue.LatestAdditionValue.AdditionOutSide_Generate
        ' Water and gas are three single bytes each, at 602..604 and 605..607. The two reserve
        ' bytes follow at 608..609.
        basConvert.m_bfMiddleFile2.LatestValue.LatestAdditionValue.AdditionWater(0) = basConvert.m_bfMiddleFile1.LatestValue.LatestAdditionValue.AdditionWater(0)
        basConvert.m_bfMiddleFile2.LatestValue.LatestAdditionValue.AdditionWater(1) = basConvert.m_bfMiddleFile1.LatestValue.LatestAdditionValue.AdditionWater(1)
        basConvert.m_bfMiddleFile2.LatestValue.LatestAdditionValue.AdditionWater(2) = basConvert.m_bfMiddleFile1.LatestValue.LatestAdditionValue.AdditionWater(2)
        basConvert.m_bfMiddleFile2.LatestValue.LatestAdditionValue.AdditionGas(0) = basConvert.m_bfMiddleFile1.LatestValue.LatestAdditionValue.AdditionGas(0)
        basConvert.m_bfMiddleFile2.LatestValue.LatestAdditionValue.AdditionGas(1) = basConvert.m_bfMiddleFile1.LatestValue.LatestAdditionValue.AdditionGas(1)
        basConvert.m_bfMiddleFile2.LatestValue.LatestAdditionValue.AdditionGas(2) = basConvert.m_bfMiddleFile1.LatestValue.LatestAdditionValue.AdditionGas(2)
        basConvert.m_bfMiddleFile2.LatestValue.LatestAdditionValue.Reserve(0) = basConvert.m_bfMiddleFile1.LatestValue.LatestAdditionValue.Reserve(0)
        basConvert.m_bfMiddleFile2.LatestValue.LatestAdditionValue.Reserve(1) = basConvert.m_bfMiddleFile1.LatestValue.LatestAdditionValue.Reserve(1)

        '*** 日の最新積算値 ***
        basConvert.m_bfMiddleFile2.LatestValue.LatestValueDay.PeakGenerate_Day = basConvert.m_bfMiddleFile1.LatestValue.LatestValueDay.PeakGenerate_Day
        ' PeakGenerate_Day is two bytes at 610..611. Its hour and minute and the temperature and
        ' humidity extremes fill single bytes 612..617.
        basConvert.m_bfMiddleFile2.LatestValue.LatestValueDay.PeakTime_Day.Hour_Renamed = basConvert.m_bfMiddleFile1.LatestValue.LatestValueDay.PeakTime_Day.Hour_Renamed
        basConvert.m_bfMiddleFile2.LatestValue.LatestValueDay.PeakTime_Day.Minutes = basConvert.m_bfMiddleFile1.LatestValue.LatestValueDay.PeakTime_Day.Minutes
        basConvert.m_bfMiddleFile2.LatestValue.LatestValueDay.MaxTemperature_Day = basConvert.m_bfMiddleFile1.LatestValue.LatestValueDay.MaxTemperature_Day
        basConvert.m_bfMiddleFile2.LatestValue.LatestValueDay.MinTemperature_Day = basConvert.m_bfMiddleFile1.LatestValue.LatestValueDay.MinTemperature_Day
        basConvert.m_bfMiddleFile2.LatestValue.LatestValueDay.MaxHumidity_Day = basConvert.m_bfMiddleFile1.LatestValue.LatestValueDay.MaxHumidity_Day
        basConvert.m_bfMiddleFile2.LatestValue.LatestValueDay.MinHumidity_Day = basConvert.m_bfMiddleFile1.LatestValue.LatestValueDay.MinHumidity_Day

        '*** 月の最新積算値 ***
        basConvert.m_bfMiddleFile2.LatestValue.LatestValueMonth.PeakGenerate_Month = basConvert.m_bfMiddleFile1.LatestValue.LatestValueMonth.PeakGenerate_Month
        ' The month block uses bytes 618..625: the peak as two bytes, then its month and day and
        ' four single bytes.
        basConvert.m_bfMiddleFile2.LatestValue.LatestValueMonth.PeakTime_Month.Month_Renamed = basConvert.m_bfMiddleFile1.LatestValue.LatestValueMonth.PeakTime_Month.Month_Renamed
        basConvert.m_bfMiddleFile2.LatestValue.LatestValueMonth.PeakTime_Month.Day_Renamed = basConvert.m_bfMiddleFile1.LatestValue.LatestValueMonth.PeakTime_Month.Day_Renamed
        basConvert.m_bfMiddleFile2.LatestValue.LatestValueMonth.MaxTemperature_Month = basConvert.m_bfMiddleFile1.LatestValue.LatestValueMonth.MaxTemperature_Month
        basConvert.m_bfMiddleFile2.LatestValue.LatestValueMonth.MinTemperature_Month = basConvert.m_bfMiddleFile1.LatestValue.LatestValueMonth.MinTemperature_Month
        basConvert.m_bfMiddleFile2.LatestValue.LatestValueMonth.AveHumidity = basConvert.m_bfMiddleFile1.LatestValue.LatestValueMonth.AveHumidity
        basConvert.m_bfMiddleFile2.LatestValue.LatestValueMonth.Reserve = basConvert.m_bfMiddleFile1.LatestValue.LatestValueMonth.Reserve

        '*** 年の最新積算値 ***
        basConvert.m_bfMiddleFile2.LatestValue.LatestValueYear.PeakGenerate_Year = basConvert.m_bfMiddleFile1.LatestValue.LatestValueYear.PeakGenerate_Year
        ' The year block uses bytes 626..633 in the same shape, with the peak time given as year
        ' and month.
        basConvert.m_bfMiddleFile2.LatestValue.LatestValueYear.PeakTime_Year.Year_Renamed = basConvert.m_bfMiddleFile1.LatestValue.LatestValueYear.PeakTime_Year.Year_Renamed
        basConvert.m_bfMiddleFile2.LatestValue.LatestValueYear.PeakTime_Year.Month_Renamed = basConvert.m_bfMiddleFile1.LatestValue.LatestValueYear.PeakTime_Year.Month_Renamed
        basConvert.m_bfMiddleFile2.LatestValue.LatestValueYear.MaxTemperature_Year = basConvert.m_bfMiddleFile1.LatestValue.LatestValueYear.MaxTemperature_Year
        basConvert.m_bfMiddleFile2.LatestValue.LatestValueYear.MinTemperature_Year = basConvert.m_bfMiddleFile1.LatestValue.LatestValueYear.MinTemperature_Year
        basConvert.m_bfMiddleFile2.LatestValue.LatestValueYear.AveHumidity = basConvert.m_bfMiddleFile1.LatestValue.LatestValueYear.AveHumidity
        basConvert.m_bfMiddleFile2.LatestValue.LatestValueYear.Reserve = basConvert.m_bfMiddleFile1.LatestValue.LatestValueYear.Reserve

        '*************************
        '***     最新用付加        ***
        '*************************
        For i = 0 To 2
            ' The water and gas half-hour amounts are three bytes each, at 634..639.
            basConvert.m_bfMiddleFile2.BeforeAddtionAmount.AdditionWaterAmount_HalrHour(i) = basConvert.m_bfMiddleFile1.BeforeAddtionAmount.AdditionWaterAmount_HalrHour(i)
            basConvert.m_bfMiddleFile2.BeforeAddtionAmount.AdditionGasAmount_HalrHour(i) = basConvert.m_bfMiddleFile1.BeforeAddtionAmount.AdditionGasAmount_HalrHour(i)
        Next
        ' Two reserve bytes at 640..641 come just before the four-byte EEPROMAddress at 642..645.
        For i = 0 To 1
            basConvert.m_bfMiddleFile2.BeforeAddtionAmount.Reserve(i) = basConvert.m_bfMiddleFile1.BeforeAddtionAmount.Reserve(i)
        Next

        '*************************
        '***   EEPROMアドレス   ***
        '*************************
        basConvert.m_bfMiddleFile2.EEPROMAddress = basConvert.m_bfMiddleFile1.EEPROMAddress


        '*** ２０年間分データ ***
        nSlotCount = 0
        ' When m_blDataFlag is False, the half-hour area of m_bfMiddleFile2 keeps its previous
        ' contents, and SetByte_AllData still writes all of it. nSlotCount was cleared just before
        ' this test so that the first day after a boundary begins at slot 47.
        If basConvert.m_blDataFlag Then
            ' Latest30minDate stores its year as an offset from 1995. Here YearsDay receives the
            ' full year and YearsMonth the day of the month; both variables are reused further
            ' down for other values.
            YearsDay = basConvert.m_bfMiddleFile1.Latest30minDate.Year_Renamed + 1995
            ' bytMonth is a Byte. CDate below rejects a month outside 1..12, and that ends the
            ' move with False.
            bytMonth = basConvert.m_bfMiddleFile1.Latest30minDate.Month_Renamed
            YearsMonth = basConvert.m_bfMiddleFile1.Latest30minDate.Day_Renamed
            ' CDate raises on a date that does not exist, such as a day 31 in a 30-day month, and
            ' that ends the move with False.
            DateAfter = CDate(YearsDay & "/" & bytMonth & "/" & YearsMonth)
            ' Both dates are built as year/month/day text and read by CDate. DateBefore is always
            ' 1 January of the same year, so the difference between them never crosses a year.
            DateBefore = CDate(YearsDay & "/1/1")
            ' This gives the zero-based day of the year: 1 January gives 0, 1 March 2024 gives 60,
            ' and 31 December gives 364 or 365. The week arguments only matter for week intervals
            ' and do not change a day count.
            DayDifference = System.Math.Abs(DateDiff(Microsoft.VisualBasic.DateInterval.Day, DateBefore, DateAfter, Microsoft.VisualBasic.FirstDayOfWeek.Sunday, Microsoft.VisualBasic.FirstWeekOfYear.Jan1))

            ' The source holds 48 half-hour records per day. 1631 = 34 × 48 − 1 and 1679 = 35 × 48
            ' − 1, so a checked chkEconavi reads one day fewer. Data is reused further down for
            ' the daily and monthly differences.
            If frmElectric.chkEconavi.CheckState = System.Windows.Forms.CheckState.Checked Then
                Data = 1631
            Else
                Data = 1679
            End If
            '*** 最新データ情報取得 ***
            For i = 0 To Data
                ' DayData_35Day is read from index 0 backwards in time. Each record goes to
                ' Data30min(year − 2000).YearData30min(day of year).DayData30min(slot). After
                ' every day boundary the slots are filled from 47 downwards, so the first record
                ' met for a day lands in its last slot. When m_bytOldNumber is not 48, the first
                ' m_bytOldNumber records belong to the day of Latest30minDate and fill slots
                ' m_bytOldNumber − 1 down to 0. Boundaries then fall at m_bytOldNumber and every
                ' 48 records after it, plus one at Data − m_bytNewNumber + 1. Example with Data
                ' 1679, m_bytOldNumber 20 and m_bytNewNumber 28: indexes 0..19 fill slots 19..0 of
                ' the latest day, and 20..67 fill slots 47..0 of the day before. Since 20 + 34 ×
                ' 48 = 1652 = 1679 − 28 + 1, the last 28 records fill slots 47..20 of the oldest
                ' day. When m_bytOldNumber + m_bytNewNumber is 48, both boundary rules fall on the
                ' same index.
                If basConvert.m_bytOldNumber <> 48 Then
                    ' A boundary steps DateAfter back one day and restarts the slot count at 47.
                    ' Index 0 never counts as a boundary, so the first record always stays on the
                    ' day of Latest30minDate.
                    If (i = basConvert.m_bytOldNumber Or _
                        (i - basConvert.m_bytOldNumber) Mod 48 = 0 Or _
                        Data - basConvert.m_bytNewNumber + 1 = i) And _
                        i <> 0 Then
                        ' ToOADate counts days as a Double, so subtracting 1 moves exactly one
                        ' calendar day back, across month and year ends.
                        DateAfter = DateTime.FromOADate(DateAfter.ToOADate() - 1)
                        nSlotCount = 0
                        ' DayDifference tracks the zero-based day of the year of DateAfter
                        ' alongside it. From index 0 (1 January), the step back lands on 31
                        ' December of the previous year. That day's index is 365 in a 366-day year
                        ' and 364 otherwise, and the choice follows IsLeapYear for the new year.
                        ' The call also leaves its result in the shared basCommon.m_bLeapYear.
                        If DayDifference <> 0 Then
                            ' Inside one year the step back only lowers the index. For example, 1
                            ' March 2024 (60) becomes 29 February (59).
                            DayDifference = DayDifference - 1
                        Else
                            iYear = Year(DateAfter)
                            basCommon.m_bLeapYear = basCommon.IsLeapYear(iYear)
                            If basCommon.m_bLeapYear = True Then
                                DayDifference = 365
                            Else
                                DayDifference = 364
                            End If
                        End If
                    End If
                    ' This is recomputed for every record, so after crossing 1 January the records
                    ' go into the previous year's block. A year before 2000 gives a negative
                    ' index, which raises and makes the whole move return False.
                    intYear = Year(DateAfter) - 2000
                    ' cnt indexes YearData30min directly, so that array needs 366 entries to hold
                    ' 31 December of a leap year, index 365.
                    cnt = DayDifference
                    ' Select Case True runs only the first branch whose condition holds. Index
                    ' Data − m_bytNewNumber − 1 meets both the second and the third condition and
                    ' takes the second. Both branches write the same slot and advance nSlotCount
                    ' alike.
                    Select Case True
                ' This is the latest, partly filled day. Index 0 goes to slot m_bytOldNumber − 1
                ' and index m_bytOldNumber − 1 to slot 0. With m_bytOldNumber 20, index 5 goes to
                ' slot 14.
                Case i >= 0 And i <= basConvert.m_bytOldNumber - 1
                    YearsMonth = basConvert.m_bytOldNumber - 1 - i
                    ' All nine fields of the source record go into the target slot. The other two
                    ' branches and the full-day path copy the same nine fields.
                    basConvert.m_bfMiddleFile2.Data30min(intYear).YearData30min(cnt).DayData30min(YearsMonth).GenerateEle_HalfHour = basConvert.m_bfMiddleFile1.DayData_35Day(i).GenerateEle_HalfHour
                    basConvert.m_bfMiddleFile2.Data30min(intYear).YearData30min(cnt).DayData30min(YearsMonth).SellEle_HalfHour = basConvert.m_bfMiddleFile1.DayData_35Day(i).SellEle_HalfHour
                    basConvert.m_bfMiddleFile2.Data30min(intYear).YearData30min(cnt).DayData30min(YearsMonth).BuyEle_HalfHour = basConvert.m_bfMiddleFile1.DayData_35Day(i).BuyEle_HalfHour
                    basConvert.m_bfMiddleFile2.Data30min(intYear).YearData30min(cnt).DayData30min(YearsMonth).OutSide_Generate_Day = basConvert.m_bfMiddleFile1.DayData_35Day(i).OutSide_Generate_Day
                    basConvert.m_bfMiddleFile2.Data30min(intYear).YearData30min(cnt).DayData30min(YearsMonth).Temperature_HalfHour = basConvert.m_bfMiddleFile1.DayData_35Day(i).Temperature_HalfHour
                    basConvert.m_bfMiddleFile2.Data30min(intYear).YearData30min(cnt).DayData30min(YearsMonth).Humidity_HalfHour = basConvert.m_bfMiddleFile1.DayData_35Day(i).Humidity_HalfHour
                    basConvert.m_bfMiddleFile2.Data30min(intYear).YearData30min(cnt).DayData30min(YearsMonth).UseGas_HalfHour = basConvert.m_bfMiddleFile1.DayData_35Day(i).UseGas_HalfHour
                    basConvert.m_bfMiddleFile2.Data30min(intYear).YearData30min(cnt).DayData30min(YearsMonth).UseWater_HalfHour = basConvert.m_bfMiddleFile1.DayData_35Day(i).UseWater_HalfHour
                    basConvert.m_bfMiddleFile2.Data30min(intYear).YearData30min(cnt).DayData30min(YearsMonth).Reserve = basConvert.m_bfMiddleFile1.DayData_35Day(i).Reserve
                ' These are whole days between the latest and the oldest. nSlotCount counts records
                ' since the last boundary, so the slots run 47, 46 … 0 and a day never takes more
                ' than 48 records.
                Case i >= basConvert.m_bytOldNumber And i <= Data - basConvert.m_bytNewNumber - 1
                    ' YearsMonth now holds a slot number 0..47, not a day of the month.
                    YearsMonth = 47 - nSlotCount
                    basConvert.m_bfMiddleFile2.Data30min(intYear).YearData30min(cnt).DayData30min(YearsMonth).GenerateEle_HalfHour = basConvert.m_bfMiddleFile1.DayData_35Day(i).GenerateEle_HalfHour
                    basConvert.m_bfMiddleFile2.Data30min(intYear).YearData30min(cnt).DayData30min(YearsMonth).SellEle_HalfHour = basConvert.m_bfMiddleFile1.DayData_35Day(i).SellEle_HalfHour
                    basConvert.m_bfMiddleFile2.Data30min(intYear).YearData30min(cnt).DayData30min(YearsMonth).BuyEle_HalfHour = basConvert.m_bfMiddleFile1.DayData_35Day(i).BuyEle_HalfHour
                    basConvert.m_bfMiddleFile2.Data30min(intYear).YearData30min(cnt).DayData30min(YearsMonth).OutSide_Generate_Day = basConvert.m_bfMiddleFile1.DayData_35Day(i).OutSide_Generate_Day
                    basConvert.m_bfMiddleFile2.Data30min(intYear).YearData30min(cnt).DayData30min(YearsMonth).Temperature_HalfHour = basConvert.m_bfMiddleFile1.DayData_35Day(i).Temperature_HalfHour
                    basConvert.m_bfMiddleFile2.Data30min(intYear).YearData30min(cnt).DayData30min(YearsMonth).Humidity_HalfHour = basConvert.m_bfMiddleFile1.DayData_35Day(i).Humidity_HalfHour
                    basConvert.m_bfMiddleFile2.Data30min(intYear).YearData30min(cnt).DayData30min(YearsMonth).UseGas_HalfHour = basConvert.m_bfMiddleFile1.DayData_35Day(i).UseGas_HalfHour
                    basConvert.m_bfMiddleFile2.Data30min(intYear).YearData30min(cnt).DayData30min(YearsMonth).UseWater_HalfHour = basConvert.m_bfMiddleFile1.DayData_35Day(i).UseWater_HalfHour
                    basConvert.m_bfMiddleFile2.Data30min(intYear).YearData30min(cnt).DayData30min(YearsMonth).Reserve = basConvert.m_bfMiddleFile1.DayData_35Day(i).Reserve
                    ' Only the second and third branches advance nSlotCount. The first branch
                    ' leaves it at the 0 set before the loop, and the boundary at m_bytOldNumber
                    ' resets it again, so the first whole day starts at slot 47.
                    nSlotCount = nSlotCount + 1
                ' This is the oldest, partly covered day, again starting at slot 47.
                Case i >= Data - basConvert.m_bytNewNumber - 1 And i <= Data
                    ' The first indexes this branch takes still belong to the previous whole day
                    ' until the boundary at Data − m_bytNewNumber + 1. With Data 1679,
                    ' m_bytOldNumber 20 and m_bytNewNumber 28, index 1651 is the 48th record of
                    ' the day that began at 1604 and goes to slot 0. Index 1652 then starts the
                    ' oldest day at slot 47.
                    YearsMonth = 47 - nSlotCount
                    basConvert.m_bfMiddleFile2.Data30min(intYear).YearData30min(cnt).DayData30min(YearsMonth).GenerateEle_HalfHour = basConvert.m_bfMiddleFile1.DayData_35Day(i).GenerateEle_HalfHour
                    basConvert.m_bfMiddleFile2.Data30min(intYear).YearData30min(cnt).DayData30min(YearsMonth).SellEle_HalfHour = basConvert.m_bfMiddleFile1.DayData_35Day(i).SellEle_HalfHour
                    basConvert.m_bfMiddleFile2.Data30min(intYear).YearData30min(cnt).DayData30min(YearsMonth).BuyEle_HalfHour = basConvert.m_bfMiddleFile1.DayData_35Day(i).BuyEle_HalfHour
                    basConvert.m_bfMiddleFile2.Data30min(intYear).YearData30min(cnt).DayData30min(YearsMonth).OutSide_Generate_Day = basConvert.m_bfMiddleFile1.DayData_35Day(i).OutSide_Generate_Day
                    basConvert.m_bfMiddleFile2.Data30min(intYear).YearData30min(cnt).DayData30min(YearsMonth).Temperature_HalfHour = basConvert.m_bfMiddleFile1.DayData_35Day(i).Temperature_HalfHour
                    basConvert.m_bfMiddleFile2.Data30min(intYear).YearData30min(cnt).DayData30min(YearsMonth).Humidity_HalfHour = basConvert.m_bfMiddleFile1.DayData_35Day(i).Humidity_HalfHour
                    basConvert.m_bfMiddleFile2.Data30min(intYear).YearData30min(cnt).DayData30min(YearsMonth).UseGas_HalfHour = basConvert.m_bfMiddleFile1.DayData_35Day(i).UseGas_HalfHour
                    basConvert.m_bfMiddleFile2.Data30min(intYear).YearData30min(cnt).DayData30min(YearsMonth).UseWater_HalfHour = basConvert.m_bfMiddleFile1.DayData_35Day(i).UseWater_HalfHour
                    basConvert.m_bfMiddleFile2.Data30min(intYear).YearData30min(cnt).DayData30min(YearsMonth).Reserve = basConvert.m_bfMiddleFile1.DayData_35Day(i).Reserve
                    ' After the last index, nSlotCount equals the number of records written to the
                    ' oldest day since its boundary. That is 28 in the example above, covering
                    ' indexes 1652..1679.
                    nSlotCount = nSlotCount + 1
                    End Select

                Else
                    ' With m_bytOldNumber 48 every day is full. Boundaries fall at 48, 96 and so
                    ' on, and indexes 0..47 fill slots 47..0 of the latest day. This gives the
                    ' same placement as the other path with m_bytOldNumber 48, but without the
                    ' m_bytNewNumber boundary.
                    If i Mod 48 = 0 And i <> 0 Then
                        ' Days are exactly 48 indexes on this path. With Data 1679 the 1680
                        ' records fill 35 whole days, and with 1631 the 1632 records fill 34.
                        DateAfter = DateTime.FromOADate(DateAfter.ToOADate() - 1)
                        nSlotCount = 0
                        If DayDifference <> 0 Then
                            DayDifference = DayDifference - 1
                        Else
                            iYear = Year(DateAfter)
                            basCommon.m_bLeapYear = basCommon.IsLeapYear(iYear)
                            If basCommon.m_bLeapYear = True Then
                                DayDifference = 365
                            Else
                                DayDifference = 364
                            End If
                        End If
                    End If
                    ' The year block is recomputed for each record from DateAfter, as on the other
                    ' path, so records before 1 January go into the previous year.
                    intYear = Year(DateAfter) - 2000
                    cnt = DayDifference
                    ' Index 50, for example, is the third record after the boundary at 48 and goes
                    ' to slot 45 of the second-newest day.
                    YearsMonth = 47 - nSlotCount
                    basConvert.m_bfMiddleFile2.Data30min(intYear).YearData30min(cnt).DayData30min(YearsMonth).GenerateEle_HalfHour = basConvert.m_bfMiddleFile1.DayData_35Day(i).GenerateEle_HalfHour
                    basConvert.m_bfMiddleFile2.Data30min(intYear).YearData30min(cnt).DayData30min(YearsMonth).SellEle_HalfHour = basConvert.m_bfMiddleFile1.DayData_35Day(i).SellEle_HalfHour
                    basConvert.m_bfMiddleFile2.Data30min(intYear).YearData30min(cnt).DayData30min(YearsMonth).BuyEle_HalfHour = basConvert.m_bfMiddleFile1.DayData_35Day(i).BuyEle_HalfHour
                    basConvert.m_bfMiddleFile2.Data30min(intYear).YearData30min(cnt).DayData30min(YearsMonth).OutSide_Generate_Day = basConvert.m_bfMiddleFile1.DayData_35Day(i).OutSide_Generate_Day
                    basConvert.m_bfMiddleFile2.Data30min(intYear).YearData30min(cnt).DayData30min(YearsMonth).Temperature_HalfHour = basConvert.m_bfMiddleFile1.DayData_35Day(i).Temperature_HalfHour
                    basConvert.m_bfMiddleFile2.Data30min(intYear).YearData30min(cnt).DayData30min(YearsMonth).Humidity_HalfHour = basConvert.m_bfMiddleFile1.DayData_35Day(i).Humidity_HalfHour
                    basConvert.m_bfMiddleFile2.Data30min(intYear).YearData30min(cnt).DayData30min(YearsMonth).UseGas_HalfHour = basConvert.m_bfMiddleFile1.DayData_35Day(i).UseGas_HalfHour
                    basConvert.m_bfMiddleFile2.Data30min(intYear).YearData30min(cnt).DayData30min(YearsMonth).UseWater_HalfHour = basConvert.m_bfMiddleFile1.DayData_35Day(i).UseWater_HalfHour
                    basConvert.m_bfMiddleFile2.Data30min(intYear).YearData30min(cnt).DayData30min(YearsMonth).Reserve = basConvert.m_bfMiddleFile1.DayData_35Day(i).Reserve
                    ' The increment comes after the write, so the first record after each reset
                    ' uses slot 47.
                    nSlotCount = nSlotCount + 1
                End If
            Next
        End If

        '*** Yearデータ 30min ***
        '*************************
        '***   日単位最新付加     ***
        '*************************
        basConvert.m_bfMiddleFile2.AddtionAmount_DayBefore.AdditionGenerate_Day = basConvert.m_bfMiddleFile1.AddtionAmount_DayBefore.AdditionGenerate_Day
        ' The day-start counters are copied unchanged and written at 10752782..10752805. Today's
        ' totals below read these same values from m_bfMiddleFile1, so the copy order does not
        ' affect them.
        basConvert.m_bfMiddleFile2.AddtionAmount_DayBefore.AdditionSellEle_Day = basConvert.m_bfMiddleFile1.AddtionAmount_DayBefore.AdditionSellEle_Day
        basConvert.m_bfMiddleFile2.AddtionAmount_DayBefore.AdditionBuyEle_Day = basConvert.m_bfMiddleFile1.AddtionAmount_DayBefore.AdditionBuyEle_Day
        basConvert.m_bfMiddleFile2.AddtionAmount_DayBefore.AdditionOutSide_Generate_Day = basConvert.m_bfMiddleFile1.AddtionAmount_DayBefore.AdditionOutSide_Generate_Day
        basConvert.m_bfMiddleFile2.AddtionAmount_DayBefore.AdditionWater_Day(0) = basConvert.m_bfMiddleFile1.AddtionAmount_DayBefore.AdditionWater_Day(0)
        basConvert.m_bfMiddleFile2.AddtionAmount_DayBefore.AdditionWater_Day(1) = basConvert.m_bfMiddleFile1.AddtionAmount_DayBefore.AdditionWater_Day(1)
        basConvert.m_bfMiddleFile2.AddtionAmount_DayBefore.AdditionWater_Day(2) = basConvert.m_bfMiddleFile1.AddtionAmount_DayBefore.AdditionWater_Day(2)
        basConvert.m_bfMiddleFile2.AddtionAmount_DayBefore.AdditionGas_Day(0) = basConvert.m_bfMiddleFile1.AddtionAmount_DayBefore.AdditionGas_Day(0)
        basConvert.m_bfMiddleFile2.AddtionAmount_DayBefore.AdditionGas_Day(1) = basConvert.m_bfMiddleFile1.AddtionAmount_DayBefore.AdditionGas_Day(1)
        basConvert.m_bfMiddleFile2.AddtionAmount_DayBefore.AdditionGas_Day(2) = basConvert.m_bfMiddleFile1.AddtionAmount_DayBefore.AdditionGas_Day(2)
        basConvert.m_bfMiddleFile2.AddtionAmount_DayBefore.Reserve(0) = basConvert.m_bfMiddleFile1.AddtionAmount_DayBefore.Reserve(0)
        basConvert.m_bfMiddleFile2.AddtionAmount_DayBefore.Reserve(1) = basConvert.m_bfMiddleFile1.AddtionAmount_DayBefore.Reserve(1)


        '*** Yearデータ 1day ***
        For i = 0 To 399
            ' Up to 400 daily records are copied into YearData1day(stored year − 5)(day of year).
            ' An entry whose year, month or day is 0 is treated as empty and skipped. Two entries
            ' for the same date go to the same slot, and the later one wins.
            YearsDay = basConvert.m_bfMiddleFile1.AddtionAmount_13Mon(i).Date_Renamed.Year_Renamed
            ' The three parts are read as stored: a year offset from 1995, a month and a day of
            ' the month. Only when all three are non-zero is the entry placed.
            bytMonth = basConvert.m_bfMiddleFile1.AddtionAmount_13Mon(i).Date_Renamed.Month_Renamed
            YearsMonth = basConvert.m_bfMiddleFile1.AddtionAmount_13Mon(i).Date_Renamed.Day_Renamed
            If YearsDay <> 0 And bytMonth <> 0 And YearsMonth <> 0 Then
                ' The year offset becomes a full year only for CDate. The stored offset itself is
                ' written to the target unchanged. A month or day that forms no real date makes
                ' CDate raise.
                DateAfter = CDate(YearsDay + 1995 & "/" & bytMonth & "/" & YearsMonth)
                ' DateBefore is 1 January of the same year, so the resulting day index lies in
                ' 0..365.
                DateBefore = CDate(YearsDay + 1995 & "/1/1")
                ' YearsMonth now holds the zero-based day of the year, not a day of the month.
                YearsMonth = System.Math.Abs(DateDiff(Microsoft.VisualBasic.DateInterval.Day, DateBefore, DateAfter, Microsoft.VisualBasic.FirstDayOfWeek.Sunday, Microsoft.VisualBasic.FirstWeekOfYear.Jan1))
                ' The stored year is an offset from 1995, so subtracting 5 gives the same index as
                ' Year − 2000; stored 29 gives 24 for 2024. A stored year below 5 makes the index
                ' negative, which raises and ends the move with False.
                intYear = YearsDay - 5
                ' cnt here can reach 365 for 31 December of a leap year, so YearData1day needs 366
                ' entries per year.
                cnt = YearsMonth
                basConvert.m_bfMiddleFile2.YearData1day(intYear).YearData1day(cnt).Date_Renamed.Year_Renamed = basConvert.m_bfMiddleFile1.AddtionAmount_13Mon(i).Date_Renamed.Year_Renamed
                basConvert.m_bfMiddleFile2.YearData1day(intYear).YearData1day(cnt).Date_Renamed.Month_Renamed = basConvert.m_bfMiddleFile1.AddtionAmount_13Mon(i).Date_Renamed.Month_Renamed
                basConvert.m_bfMiddleFile2.YearData1day(intYear).YearData1day(cnt).Date_Renamed.Day_Renamed = basConvert.m_bfMiddleFile1.AddtionAmount_13Mon(i).Date_Renamed.Day_Renamed
                basConvert.m_bfMiddleFile2.YearData1day(intYear).YearData1day(cnt).AdditionGenerate = basConvert.m_bfMiddleFile1.AddtionAmount_13Mon(i).AdditionGenerate
                basConvert.m_bfMiddleFile2.YearData1day(intYear).YearData1day(cnt).AdditionSellEle = basConvert.m_bfMiddleFile1.AddtionAmount_13Mon(i).AdditionSellEle
                basConvert.m_bfMiddleFile2.YearData1day(intYear).YearData1day(cnt).AdditionBuyEle = basConvert.m_bfMiddleFile1.AddtionAmount_13Mon(i).AdditionBuyEle
                basConvert.m_bfMiddleFile2.YearData1day(intYear).YearData1day(cnt).AdditionOutSide_Generate = basConvert.m_bfMiddleFile1.AddtionAmount_13Mon(i).AdditionOutSide_Generate
                basConvert.m_bfMiddleFile2.YearData1day(intYear).YearData1day(cnt).PeakGenerate = basConvert.m_bfMiddleFile1.AddtionAmount_13Mon(i).PeakGenerate
                basConvert.m_bfMiddleFile2.YearData1day(intYear).YearData1day(cnt).PeakTime.Hour_Renamed = basConvert.m_bfMiddleFile1.AddtionAmount_13Mon(i).PeakTime.Hour_Renamed
                basConvert.m_bfMiddleFile2.YearData1day(intYear).YearData1day(cnt).PeakTime.Minutes = basConvert.m_bfMiddleFile1.AddtionAmount_13Mon(i).PeakTime.Minutes
                basConvert.m_bfMiddleFile2.YearData1day(intYear).YearData1day(cnt).MaxTemperature = basConvert.m_bfMiddleFile1.AddtionAmount_13Mon(i).MaxTemperature
                basConvert.m_bfMiddleFile2.YearData1day(intYear).YearData1day(cnt).MinTemperature = basConvert.m_bfMiddleFile1.AddtionAmount_13Mon(i).MinTemperature
                basConvert.m_bfMiddleFile2.YearData1day(intYear).YearData1day(cnt).AveHumidity = basConvert.m_bfMiddleFile1.AddtionAmount_13Mon(i).AveHumidity
                basConvert.m_bfMiddleFile2.YearData1day(intYear).YearData1day(cnt).AdditionGas = basConvert.m_bfMiddleFile1.AddtionAmount_13Mon(i).AdditionGas
                basConvert.m_bfMiddleFile2.YearData1day(intYear).YearData1day(cnt).AdditionWater = basConvert.m_bfMiddleFile1.AddtionAmount_13Mon(i).AdditionWater
                basConvert.m_bfMiddleFile2.YearData1day(intYear).YearData1day(cnt).EleAccumulationDiff = basConvert.m_bfMiddleFile1.AddtionAmount_13Mon(i).EleAccumulationDiff
                basConvert.m_bfMiddleFile2.YearData1day(intYear).YearData1day(cnt).GasAccumulationDiff = basConvert.m_bfMiddleFile1.AddtionAmount_13Mon(i).GasAccumulationDiff
                basConvert.m_bfMiddleFile2.YearData1day(intYear).YearData1day(cnt).WaterAccumulationDiff = basConvert.m_bfMiddleFile1.AddtionAmount_13Mon(i).WaterAccumulationDiff
            End If
        Next

        '*************************
        '***   日単位最新付加     ***
        '*************************
        DateBefore = CDate(System.DateTime.Today.Year & "/1/1")
        ' Today's daily slot is rebuilt from the running counters after the 400-record copy, so it
        ' replaces anything that copy wrote for today. It must stay after that loop.
        DateAfter = CDate(System.DateTime.Today.Year & "/" & System.DateTime.Today.Month & "/" & System.DateTime.Today.Day)
        ' This is the same zero-based day index as above, equal to Today.DayOfYear − 1.
        YearsDay = System.Math.Abs(DateDiff(Microsoft.VisualBasic.DateInterval.Day, DateBefore, DateAfter, Microsoft.VisualBasic.FirstDayOfWeek.Sunday, Microsoft.VisualBasic.FirstWeekOfYear.Jan1))
        ' Today's year gives the index, so the clock year must be 2000 or later and within the
        ' YearData1day array. Otherwise the move raises and returns False.
        intYear = System.DateTime.Today.Year - 2000
        cnt = YearsDay
        ' One test covers all four electricity totals and rests on the generated-energy counter
        ' alone. If that counter is below its value at the start of the day, all four are written
        ' as 0. The peak, temperature, humidity, water and gas fields of this slot are not touched
        ' and keep whatever the 400-record copy left there.
        If basConvert.m_bfMiddleFile1.LatestValue.LatestAdditionValue.AdditionGenerate >= basConvert.m_bfMiddleFile1.AddtionAmount_DayBefore.AdditionGenerate_Day Then
            ' The date fields are written in both branches, so today's slot always carries today's
            ' date even when its totals are set to zero.
            basConvert.m_bfMiddleFile2.YearData1day(intYear).YearData1day(cnt).Date_Renamed.Year_Renamed = System.DateTime.Today.Year - 1995
            basConvert.m_bfMiddleFile2.YearData1day(intYear).YearData1day(cnt).Date_Renamed.Month_Renamed = System.DateTime.Today.Month
            basConvert.m_bfMiddleFile2.YearData1day(intYear).YearData1day(cnt).Date_Renamed.Day_Renamed = System.DateTime.Today.Day

            '*** 発電量 ***
            Data = basConvert.m_bfMiddleFile1.LatestValue.LatestAdditionValue.AdditionGenerate - basConvert.m_bfMiddleFile1.AddtionAmount_DayBefore.AdditionGenerate_Day + basConvert.m_bfMiddleFile1.TotalDeltaDay.GenerateDeff
            ' Today's figure is the current cumulative counter minus the counter at the start of
            ' the day plus the TotalDeltaDay correction, e.g. 125300 − 124000 + 50 = 1350. Hex is
            ' padded to eight digits and only the right four are kept, i.e. the low 16 bits, which
            ' Convert.ToInt16 reads as a signed value. Examples: 1350 = &H546 → "0546" → 1350;
            ' 70000 = &H11170 → "1170" → 4464; 40000 = &H9C40 → −25536; a negative Data such as −1
            ' gives "FFFFFFFF" → "FFFF" → −1. The padding loop runs zero times when Hex already
            ' returns eight digits.
            strData = Hex(Data)
            ' For 1350, Hex gives "546", three digits, so this loop adds five zeros to make
            ' "00000546" before the right four are taken.
            For i = 1 To (8 - Len(strData))
                strData = "0" & strData
            Next
            strData = Right(strData, 4)
            basConvert.m_bfMiddleFile2.YearData1day(intYear).YearData1day(cnt).AdditionGenerate = Convert.ToInt16(strData, 16)

            '*** 売電 ***
            Data = basConvert.m_bfMiddleFile1.LatestValue.LatestAdditionValue.AdditionSellEle - basConvert.m_bfMiddleFile1.AddtionAmount_DayBefore.AdditionSellEle_Day + basConvert.m_bfMiddleFile1.TotalDeltaDay.SellEleDeff
            ' The sold total uses the same difference and low-16-bit signed conversion.
            strData = Hex(Data)
            ' Example for sold energy: 52000 − 51200 + 0 = 800. Hex gives "320", padded to
            ' "00000320" and kept as "0320", so 800 is stored.
            For i = 1 To (8 - Len(strData))
                strData = "0" & strData
            Next
            strData = Right(strData, 4)
            basConvert.m_bfMiddleFile2.YearData1day(intYear).YearData1day(cnt).AdditionSellEle = Convert.ToInt16(strData, 16)

            '*** 買電量 ***
            Data = basConvert.m_bfMiddleFile1.LatestValue.LatestAdditionValue.AdditionBuyEle - basConvert.m_bfMiddleFile1.AddtionAmount_DayBefore.AdditionBuyEle_Day + basConvert.m_bfMiddleFile1.TotalDeltaDay.BuyEleDeff
            ' The bought total uses the same difference and low-16-bit signed conversion.
            strData = Hex(Data)
            ' Example with a negative result: 300 − 480 + 0 = −180 gives "FFFFFF4C". The kept
            ' "FF4C" is read by Convert.ToInt16 as −180.
            For i = 1 To (8 - Len(strData))
                strData = "0" & strData
            Next
            strData = Right(strData, 4)
            basConvert.m_bfMiddleFile2.YearData1day(intYear).YearData1day(cnt).AdditionBuyEle = Convert.ToInt16(strData, 16)

            '*** 外部発電量 付加***
            Data = basConvert.m_bfMiddleFile1.LatestValue.LatestAdditionValue.AdditionOutSide_Generate - basConvert.m_bfMiddleFile1.AddtionAmount_DayBefore.AdditionOutSide_Generate_Day + basConvert.m_bfMiddleFile1.TotalDeltaDay.OutSideEleDeff
            ' The outside-generation total uses the same difference and low-16-bit signed
            ' conversion.
            strData = Hex(Data)
            ' A difference of exactly 65536 gives "00010000". The kept "0000" makes the stored
            ' total 0.
            For i = 1 To (8 - Len(strData))
                strData = "0" & strData
            Next
            strData = Right(strData, 4)
            basConvert.m_bfMiddleFile2.YearData1day(intYear).YearData1day(cnt).AdditionOutSide_Generate = Convert.ToInt16(strData, 16)

        Else
            ' Reached when the generated counter is below its value at the start of the day, for
            ' example 120000 against 124000. Neither counter is changed by this branch.
            basConvert.m_bfMiddleFile2.YearData1day(intYear).YearData1day(cnt).Date_Renamed.Year_Renamed = System.DateTime.Today.Year - 1995
            basConvert.m_bfMiddleFile2.YearData1day(intYear).YearData1day(cnt).Date_Renamed.Month_Renamed = System.DateTime.Today.Month
            basConvert.m_bfMiddleFile2.YearData1day(intYear).YearData1day(cnt).Date_Renamed.Day_Renamed = System.DateTime.Today.Day

            '*** 発電量 ***
            basConvert.m_bfMiddleFile2.YearData1day(intYear).YearData1day(cnt).AdditionGenerate = 0
            '*** 売電 ***
            basConvert.m_bfMiddleFile2.YearData1day(intYear).YearData1day(cnt).AdditionSellEle = 0
            '*** 買電量 ***
            basConvert.m_bfMiddleFile2.YearData1day(intYear).YearData1day(cnt).AdditionBuyEle = 0
            '*** 外部発電量 付加***
            basConvert.m_bfMiddleFile2.YearData1day(intYear).YearData1day(cnt).AdditionOutSide_Generate = 0
        End If

        '*************************
        '***   月単位最新付加     ***
        '*************************
        basConvert.m_bfMiddleFile2.AddtionAmount_MonthBefore.AdditionGenerate_Day = basConvert.m_bfMiddleFile1.AddtionAmount_MonthBefore.AdditionGenerate_Day
        ' The month-start counters are copied unchanged and written at 11238132..11238155,
        ' straight after the daily records.
        basConvert.m_bfMiddleFile2.AddtionAmount_MonthBefore.AdditionSellEle_Day = basConvert.m_bfMiddleFile1.AddtionAmount_MonthBefore.AdditionSellEle_Day
        basConvert.m_bfMiddleFile2.AddtionAmount_MonthBefore.AdditionBuyEle_Day = basConvert.m_bfMiddleFile1.AddtionAmount_MonthBefore.AdditionBuyEle_Day
        basConvert.m_bfMiddleFile2.AddtionAmount_MonthBefore.AdditionOutSide_Generate_Day = basConvert.m_bfMiddleFile1.AddtionAmount_MonthBefore.AdditionOutSide_Generate_Day

        basConvert.m_bfMiddleFile2.AddtionAmount_MonthBefore.AdditionWater_Day(0) = basConvert.m_bfMiddleFile1.AddtionAmount_MonthBefore.AdditionWater_Day(0)
        basConvert.m_bfMiddleFile2.AddtionAmount_MonthBefore.AdditionWater_Day(1) = basConvert.m_bfMiddleFile1.AddtionAmount_MonthBefore.AdditionWater_Day(1)
        basConvert.m_bfMiddleFile2.AddtionAmount_MonthBefore.AdditionWater_Day(2) = basConvert.m_bfMiddleFile1.AddtionAmount_MonthBefore.AdditionWater_Day(2)

        basConvert.m_bfMiddleFile2.AddtionAmount_MonthBefore.AdditionGas_Day(0) = basConvert.m_bfMiddleFile1.AddtionAmount_MonthBefore.AdditionGas_Day(0)
        basConvert.m_bfMiddleFile2.AddtionAmount_MonthBefore.AdditionGas_Day(1) = basConvert.m_bfMiddleFile1.AddtionAmount_MonthBefore.AdditionGas_Day(1)
        basConvert.m_bfMiddleFile2.AddtionAmount_MonthBefore.AdditionGas_Day(2) = basConvert.m_bfMiddleFile1.AddtionAmount_MonthBefore.AdditionGas_Day(2)

        basConvert.m_bfMiddleFile2.AddtionAmount_MonthBefore.Reserve(0) = basConvert.m_bfMiddleFile1.AddtionAmount_MonthBefore.Reserve(0)
        basConvert.m_bfMiddleFile2.AddtionAmount_MonthBefore.Reserve(1) = basConvert.m_bfMiddleFile1.AddtionAmount_MonthBefore.Reserve(1)


        '*** Yearデータ 1year ***
        For i = 0 To 59
            ' Up to 60 monthly records are copied into YearData1year(stored year − 5)(month − 1).
            ' A zero year or month marks an empty entry and is skipped. An index outside
            ' YearData1year raises and ends the move with False.
            YearsMonth = basConvert.m_bfMiddleFile1.AddtionAmount_5Year(i).Years.Year_Renamed
            ' The year is a stored offset from 1995 and the month is 1..12. Only when both are
            ' non-zero is the entry placed.
            bytMonth = basConvert.m_bfMiddleFile1.AddtionAmount_5Year(i).Years.Month_Renamed
            If YearsMonth <> 0 And bytMonth <> 0 Then
                ' Stored 29 for 2024 gives index 24, the same index that Today.Year − 2000 gives
                ' for this month's slot below.
                intYear = YearsMonth - 5
                ' Months are stored 1..12 and indexed 0..11.
                cnt = bytMonth - 1
                ' The stored year and month are copied as they are. Only the slot position uses
                ' the derived indexes.
                basConvert.m_bfMiddleFile2.YearData1year(intYear).YearData1year(cnt).Years.Year_Renamed = basConvert.m_bfMiddleFile1.AddtionAmount_5Year(i).Years.Year_Renamed
                basConvert.m_bfMiddleFile2.YearData1year(intYear).YearData1year(cnt).Years.Month_Renamed = basConvert.m_bfMiddleFile1.AddtionAmount_5Year(i).Years.Month_Renamed
                basConvert.m_bfMiddleFile2.YearData1year(intYear).YearData1year(cnt).AddtionGenerate = basConvert.m_bfMiddleFile1.AddtionAmount_5Year(i).AddtionGenerate
                basConvert.m_bfMiddleFile2.YearData1year(intYear).YearData1year(cnt).AddtionSellEle = basConvert.m_bfMiddleFile1.AddtionAmount_5Year(i).AddtionSellEle
                basConvert.m_bfMiddleFile2.YearData1year(intYear).YearData1year(cnt).AddtionBuyEle = basConvert.m_bfMiddleFile1.AddtionAmount_5Year(i).AddtionBuyEle
                basConvert.m_bfMiddleFile2.YearData1year(intYear).YearData1year(cnt).AdditionOutSide_Generate = basConvert.m_bfMiddleFile1.AddtionAmount_5Year(i).AdditionOutSide_Generate
                basConvert.m_bfMiddleFile2.YearData1year(intYear).YearData1year(cnt).PeakGenerate = basConvert.m_bfMiddleFile1.AddtionAmount_5Year(i).PeakGenerate
                basConvert.m_bfMiddleFile2.YearData1year(intYear).YearData1year(cnt).PeakDays.Month_Renamed = basConvert.m_bfMiddleFile1.AddtionAmount_5Year(i).PeakDays.Month_Renamed
                basConvert.m_bfMiddleFile2.YearData1year(intYear).YearData1year(cnt).PeakDays.Day_Renamed = basConvert.m_bfMiddleFile1.AddtionAmount_5Year(i).PeakDays.Day_Renamed
                basConvert.m_bfMiddleFile2.YearData1year(intYear).YearData1year(cnt).MaxTemperature = basConvert.m_bfMiddleFile1.AddtionAmount_5Year(i).MaxTemperature
                basConvert.m_bfMiddleFile2.YearData1year(intYear).YearData1year(cnt).MinTemperature = basConvert.m_bfMiddleFile1.AddtionAmount_5Year(i).MinTemperature
                basConvert.m_bfMiddleFile2.YearData1year(intYear).YearData1year(cnt).AveHumidity = basConvert.m_bfMiddleFile1.AddtionAmount_5Year(i).AveHumidity
                basConvert.m_bfMiddleFile2.YearData1year(intYear).YearData1year(cnt).Reserve = basConvert.m_bfMiddleFile1.AddtionAmount_5Year(i).Reserve
                basConvert.m_bfMiddleFile2.YearData1year(intYear).YearData1year(cnt).AddtionWater = basConvert.m_bfMiddleFile1.AddtionAmount_5Year(i).AddtionWater
                basConvert.m_bfMiddleFile2.YearData1year(intYear).YearData1year(cnt).AddtionGas = basConvert.m_bfMiddleFile1.AddtionAmount_5Year(i).AddtionGas
                basConvert.m_bfMiddleFile2.YearData1year(intYear).YearData1year(cnt).EleAccumulation = basConvert.m_bfMiddleFile1.AddtionAmount_5Year(i).EleAccumulation
                basConvert.m_bfMiddleFile2.YearData1year(intYear).YearData1year(cnt).GasAccumulation = basConvert.m_bfMiddleFile1.AddtionAmount_5Year(i).GasAccumulation
                basConvert.m_bfMiddleFile2.YearData1year(intYear).YearData1year(cnt).WaterAccumulation = basConvert.m_bfMiddleFile1.AddtionAmount_5Year(i).WaterAccumulation
            End If
        Next

        '*************************
        '***   月単位最新付加     ***
        '*************************
        DateBefore = CDate(System.DateTime.Today.Year & "/1/1")
        ' This month's slot is rebuilt after the 60-record copy and replaces what that copy wrote.
        ' The rules are the same as for today's slot, using AddtionAmount_MonthBefore and
        ' ToataDeltaMonth.
        DateAfter = CDate(System.DateTime.Today.Year & "/" & System.DateTime.Today.Month & "/1")
        ' Counting months from January gives a zero-based month index, e.g. June gives 5.
        bytMonth = DateDiff(Microsoft.VisualBasic.DateInterval.Month, DateBefore, DateAfter, Microsoft.VisualBasic.FirstDayOfWeek.Sunday, Microsoft.VisualBasic.FirstWeekOfYear.Jan1)
        ' The year index and the month index both come from the PC clock, not from
        ' Latest30minDate. This month's slot therefore follows the clock even when the device data
        ' comes from an earlier month.
        intYear = System.DateTime.Today.Year - 2000
        cnt = bytMonth
        ' As with the day, only the generated-energy counter decides. When it is lower, all four
        ' totals become 0 and the other fields of the slot stay as they were.
        If basConvert.m_bfMiddleFile1.LatestValue.LatestAdditionValue.AdditionGenerate >= basConvert.m_bfMiddleFile1.AddtionAmount_MonthBefore.AdditionGenerate_Day Then
            ' The year is stored with the 1995 offset and the month as 1..12, the same form the
            ' 60-record copy uses.
            basConvert.m_bfMiddleFile2.YearData1year(intYear).YearData1year(cnt).Years.Year_Renamed = System.DateTime.Today.Year - 1995
            basConvert.m_bfMiddleFile2.YearData1year(intYear).YearData1year(cnt).Years.Month_Renamed = System.DateTime.Today.Month

            '*** 発電量 ***
            Data = basConvert.m_bfMiddleFile1.LatestValue.LatestAdditionValue.AdditionGenerate - basConvert.m_bfMiddleFile1.AddtionAmount_MonthBefore.AdditionGenerate_Day + basConvert.m_bfMiddleFile1.ToataDeltaMonth.GenerateDeff
            ' This uses the same low-16-bit signed conversion as the daily totals, e.g. 70000 is
            ' stored as 4464.
            strData = Hex(Data)
            ' Example: a monthly difference of 32768 is stored as −32768. "00008000" keeps "8000",
            ' which is read as a signed 16-bit value.
            For i = 1 To (8 - Len(strData))
                strData = "0" & strData
            Next
            strData = Right(strData, 4)
            basConvert.m_bfMiddleFile2.YearData1year(intYear).YearData1year(cnt).AddtionGenerate = Convert.ToInt16(strData, 16)

            '*** 売電 ***
            Data = basConvert.m_bfMiddleFile1.LatestValue.LatestAdditionValue.AdditionSellEle - basConvert.m_bfMiddleFile1.AddtionAmount_MonthBefore.AdditionSellEle_Day + basConvert.m_bfMiddleFile1.ToataDeltaMonth.SellEleDeff
            ' Sold energy for the month is the current counter minus the month-start counter plus
            ' the ToataDeltaMonth correction, trimmed the same way.
            strData = Hex(Data)
            For i = 1 To (8 - Len(strData))
                strData = "0" & strData
            Next
            strData = Right(strData, 4)
            basConvert.m_bfMiddleFile2.YearData1year(intYear).YearData1year(cnt).AddtionSellEle = Convert.ToInt16(strData, 16)

            '*** 買電 ***
            Data = basConvert.m_bfMiddleFile1.LatestValue.LatestAdditionValue.AdditionBuyEle - basConvert.m_bfMiddleFile1.AddtionAmount_MonthBefore.AdditionBuyEle_Day + basConvert.m_bfMiddleFile1.ToataDeltaMonth.BuyEleDeff
            ' Bought energy for the month follows the same pattern of difference, correction and
            ' 16-bit trim.
            strData = Hex(Data)
            For i = 1 To (8 - Len(strData))
                strData = "0" & strData
            Next
            strData = Right(strData, 4)
            basConvert.m_bfMiddleFile2.YearData1year(intYear).YearData1year(cnt).AddtionBuyEle = Convert.ToInt16(strData, 16)

            '*** 外部発電量 付加***
            Data = basConvert.m_bfMiddleFile1.LatestValue.LatestAdditionValue.AdditionOutSide_Generate - basConvert.m_bfMiddleFile1.AddtionAmount_MonthBefore.AdditionOutSide_Generate_Day + basConvert.m_bfMiddleFile1.ToataDeltaMonth.OutSideEleDeff
            ' Outside generation follows the same pattern. All four monthly totals share the one
            ' test on the generated counter made above.
            strData = Hex(Data)
            For i = 1 To (8 - Len(strData))
                strData = "0" & strData
            Next
            strData = Right(strData, 4)
            basConvert.m_bfMiddleFile2.YearData1year(intYear).YearData1year(cnt).AdditionOutSide_Generate = Convert.ToInt16(strData, 16)
        Else
            ' As in the daily Else branch, the year and month are set even though the four totals
            ' are zeroed.
            basConvert.m_bfMiddleFile2.YearData1year(intYear).YearData1year(cnt).Years.Year_Renamed = System.DateTime.Today.Year - 1995
            basConvert.m_bfMiddleFile2.YearData1year(intYear).YearData1year(cnt).Years.Month_Renamed = System.DateTime.Today.Month

            '*** 発電量 ***
            basConvert.m_bfMiddleFile2.YearData1year(intYear).YearData1year(cnt).AddtionGenerate = 0
            '*** 売電 ***
            basConvert.m_bfMiddleFile2.YearData1year(intYear).YearData1year(cnt).AddtionSellEle = 0
            '*** 買電 ***
            basConvert.m_bfMiddleFile2.YearData1year(intYear).YearData1year(cnt).AddtionBuyEle = 0
            '*** 外部発電量 付加***
            basConvert.m_bfMiddleFile2.YearData1year(intYear).YearData1year(cnt).AdditionOutSide_Generate = 0

        End If

        '*************************
        '***   最新更新日時       ***
        '*************************
        basConvert.m_bfMiddleFile2.Latest30minDate.Year_Renamed = basConvert.m_bfMiddleFile1.Latest30minDate.Year_Renamed
        ' Latest30minDate is copied only now. The half-hour placement above read it from
        ' m_bfMiddleFile1, so the saved date matches the anchor used for that placement. It is
        ' written at 11255292..11255299.
        basConvert.m_bfMiddleFile2.Latest30minDate.Month_Renamed = basConvert.m_bfMiddleFile1.Latest30minDate.Month_Renamed
        basConvert.m_bfMiddleFile2.Latest30minDate.Day_Renamed = basConvert.m_bfMiddleFile1.Latest30minDate.Day_Renamed
        basConvert.m_bfMiddleFile2.Latest30minDate.Hour_Renamed = basConvert.m_bfMiddleFile1.Latest30minDate.Hour_Renamed
        basConvert.m_bfMiddleFile2.Latest30minDate.Minutes = basConvert.m_bfMiddleFile1.Latest30minDate.Minutes
        basConvert.m_bfMiddleFile2.Latest30minDate.Second_Renamed = basConvert.m_bfMiddleFile1.Latest30minDate.Second_Renamed
        basConvert.m_bfMiddleFile2.Latest30minDate.Reserve(0) = basConvert.m_bfMiddleFile1.Latest30minDate.Reserve(0)
        basConvert.m_bfMiddleFile2.Latest30minDate.Reserve(1) = basConvert.m_bfMiddleFile1.Latest30minDate.Reserve(1)

        '*************************
        '***   2分間差分        ***
        '*************************
        basConvert.m_bfMiddleFile2.Total30Delta.WaterDeff = basConvert.m_bfMiddleFile1.Total30Delta.WaterDeff
        ' The two half-hour differences are written as four bytes each at 11255300..11255307.
        basConvert.m_bfMiddleFile2.Total30Delta.GasDeff = basConvert.m_bfMiddleFile1.Total30Delta.GasDeff

        '*************************
        '***   1日差分          ***
        '*************************
        basConvert.m_bfMiddleFile2.TotalDeltaDay.GenerateDeff = basConvert.m_bfMiddleFile1.TotalDeltaDay.GenerateDeff
        ' The six daily differences go to 11255308..11255331, four bytes each. The totals above
        ' already read them from m_bfMiddleFile1, so copying them afterwards does not change those
        ' totals.
        basConvert.m_bfMiddleFile2.TotalDeltaDay.SellEleDeff = basConvert.m_bfMiddleFile1.TotalDeltaDay.SellEleDeff
        basConvert.m_bfMiddleFile2.TotalDeltaDay.BuyEleDeff = basConvert.m_bfMiddleFile1.TotalDeltaDay.BuyEleDeff
        basConvert.m_bfMiddleFile2.TotalDeltaDay.OutSideEleDeff = basConvert.m_bfMiddleFile1.TotalDeltaDay.OutSideEleDeff
        basConvert.m_bfMiddleFile2.TotalDeltaDay.WaterDeff = basConvert.m_bfMiddleFile1.TotalDeltaDay.WaterDeff
        basConvert.m_bfMiddleFile2.TotalDeltaDay.GasDeff = basConvert.m_bfMiddleFile1.TotalDeltaDay.GasDeff

        '*************************
        '***   月間差分       ***
        '*************************
        basConvert.m_bfMiddleFile2.ToataDeltaMonth.GenerateDeff = basConvert.m_bfMiddleFile1.ToataDeltaMonth.GenerateDeff
        ' The six monthly differences end the file at 11255332..11255355.
        basConvert.m_bfMiddleFile2.ToataDeltaMonth.SellEleDeff = basConvert.m_bfMiddleFile1.ToataDeltaMonth.SellEleDeff
        basConvert.m_bfMiddleFile2.ToataDeltaMonth.BuyEleDeff = basConvert.m_bfMiddleFile1.ToataDeltaMonth.BuyEleDeff
        basConvert.m_bfMiddleFile2.ToataDeltaMonth.OutSideEleDeff = basConvert.m_bfMiddleFile1.ToataDeltaMonth.OutSideEleDeff
        basConvert.m_bfMiddleFile2.ToataDeltaMonth.WaterDeff = basConvert.m_bfMiddleFile1.ToataDeltaMonth.WaterDeff
        basConvert.m_bfMiddleFile2.ToataDeltaMonth.GasDeff = basConvert.m_bfMiddleFile1.ToataDeltaMonth.GasDeff

        ' The label below is reached only through On Error, because this Return ends every normal
        ' run.
        Return SaveMiddleFile2(frmElectric)

' Reached from any run-time error in the copies, the date arithmetic or an array index. No message
' is shown here. A False from this function may therefore come with or without a message box,
' depending on whether the failure happened here or inside the save.
ErrorHandler:
        ' Because the save call is the last step, an error that lands here means this call wrote
        ' no file.
        Return False
    End Function
    '**************************************************************************
    '機能      : 中間ファイル情報2保存
    '          : m_bfMiddleFile2にセットされている値をファイルに保存する
    '返り値    : True -> 成功
    '          : False -> 失敗
    '機能説明  : 
    '
    '備考      : 
    '**************************************************************************
    Public Function SaveMiddleFile2(ByVal frmElectric As frmElectric) As Boolean
   
        ' Writes m_bfMiddleFile2 to the file named by resource entry str13001 under m_AppDataPath.
        ' It then replaces the file named by str13003 with a copy of it. The paths are joined by
        ' plain concatenation, so the separator must come from m_AppDataPath or from the resource
        ' text. An existing terminal copy has its ReadOnly bit cleared before it is deleted,
        ' because FileSystemObject's Delete without the force argument refuses read-only files.
        ' And Not keeps all other attribute bits. Any run-time error returns False.
        On Error GoTo ErrorHandler

        'エラーをチェックするための変数
        Dim blErrFlag As Boolean
        '関数名設定
        SaveMiddleFile2 = True

        'ファイルシステムオブジェクト取得
        frmElectric.m_hFSO = New Scripting.FileSystemObjectClass

        '20年分データファイル設定
        m_MiddleFilePass1 = frmElectric.m_AppDataPath & frmElectric.m_rsMiddleFilePass.GetString("str" & ID_FILENAME_INTERM_FILE2)
        ' The terminal copy is made from the file written here, so this write must come before
        ' FileCopy.
        blErrFlag = FileSaveMiddle3(frmElectric, m_MiddleFilePass1)
        ' On failure the function returns before the terminal copy is touched, so any existing
        ' copy stays as it was.
        If blErrFlag = False Then Return False

        '端末ファイル用中間ファイルにコピー
        m_MiddleFilePass2 = frmElectric.m_AppDataPath & frmElectric.m_rsMiddleFilePass.GetString("str" & ID_FILENAME_INTERM_FILE2_B)
        'すでにファイルが存在する場合
        If frmElectric.m_hFSO.FileExists(m_MiddleFilePass2) = True Then
            '既にあるファイルを取得
            frmElectric.m_hFile = frmElectric.m_hFSO.GetFile(m_MiddleFilePass2)
            '読み取り専用属性を解除
            frmElectric.m_hFile.Attributes = frmElectric.m_hFile.Attributes And Not Scripting.FileAttribute.ReadOnly
            '既にあるファイルを削除
            frmElectric.m_hFile.Delete()
        End If
        'ファイルコピー
        FileCopy(m_MiddleFilePass1, m_MiddleFilePass2)


        'ファイルシステムオブジェクト開放
        frmElectric.m_hFSO = Nothing
        ' Both object references held on the form are cleared after the copy on the normal path.
        frmElectric.m_hFile = Nothing
      
        ' Exit Function keeps the True assigned at the start as the result.
        Exit Function                   '関数終了

        'エラー時の処理
ErrorHandler:
        ' Any error in the file-system calls or in FileCopy ends here with no message. If FileCopy
        ' fails after the old terminal copy was deleted, no terminal copy exists until a later
        ' save succeeds.
        Return False                    '関数終了

    End Function

    '**************************************************************************
    '機能      : 中間ファイ情報2用　全てのセットされている値をファイルに保存する
    '          : 
    '引き数    : strFilePass -> ファイルパス入力
    '            
    '返り値    : True -> 成功
    '          : False -> 失敗
    '機能説明  : 
    '
    '備考      : 
    '**************************************************************************
    Public Function FileSaveMiddle3(ByVal frmElectric As frmElectric, ByVal strFilePath As String) As Boolean
        ' Adds a message box for exceptions that escape SetByte_AllData. A False returned by
        ' SetByte_AllData passes through without a second message, since that routine shows its
        ' own.
        Try

            ' Holds the result of SetByte_AllData.
            Dim rtn As Boolean

            '使用する変数の初期化
            rtn = False

            '各値をセット
            rtn = SetByte_AllData(strFilePath)

            ' The result passes straight to SaveMiddleFile2, which skips the terminal copy when it
            ' is False.
            Return rtn

        Catch ex As Exception
            ' Inside a Catch block, Visual Basic fills Err from the caught exception, so
            ' Err.Description is that exception's message. The title is the resource string named
            ' "str" followed by ID_ERROR_MSG_TITLE.
            MsgBox(Err.Description, MsgBoxStyle.Exclamation, My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_TITLE))
            ' False makes SaveMiddleFile2 return before copying to the terminal file.
            Return False
        End Try

    End Function
    '**************************************************************************
    '機能      : 中間ファイ情報2用　全てのセットされている値をファイルに保存する
    '          : 
    '引き数    : strFilePass -> ファイルパス入力
    '            
    '返り値    : True -> 成功
    '          : False -> 失敗
    '機能説明  : 
    '
    '備考      : 
    '**************************************************************************
    Public Function SetByte_AllData(ByVal strFilePath As String) As Boolean

        ' Serialises m_bfMiddleFile2 into a fixed 11255356-byte image and writes it to strFilePath
        ' in one call. FileMode.Create replaces any existing file of that name. The layout is:
        ' 0–645 settings and latest values; 646–655 block header; 656–10752781 half-hour data;
        ' 10752782–10752805 day-start counters; 10752806–10752815 block header; 10752816–11238131
        ' daily records; 11238132–11238155 month-start counters; 11238156–11255291 monthly
        ' records; 11255292–11255355 latest date and differences. Multi-byte values come from
        ' BitConverter in machine byte order, which is low byte first on Windows PCs. Any
        ' exception shows "Write Error" and returns False. If it happens before the FileStream is
        ' opened, the existing file is left untouched.
        Dim blnResult As Boolean
        ' tmp is the complete file image. It is built in memory and written in one call, so the
        ' file is opened only after every value has converted.
        Dim tmp() As Byte                               'byte型配列tmpの宣言
        ' tmp2 receives each GetBytes result for a two-byte field. GetBytes returns a new array
        ' each time and tmp2 is replaced by it, so its length follows the field's type.
        Dim tmp2() As Byte                              'byte型配列tmp2の宣言
        ' tmp3 does the same for four-byte fields, of which all four elements are copied.
        Dim tmp3() As Byte                              'byte型配列tmp3の宣言

        blnResult = False

        Dim OutStream As FileStream                      'ファイル書き込み宣言
        ' The length of tmp, taken from DATA2_FILE_SIZE.
        Dim iFileLen As Integer
        ' i is the year index in the three yearly areas and the entry index in the small tables.
        Dim i As Integer
        ' j is the half-hour slot within a day.
        Dim j As Integer
        ' y is the day index in the half-hour and daily areas and the month index in the monthly
        ' area.
        Dim y As Integer
        ' p is the offset of the current entry or year block from its area's base.
        Dim p As Integer
        Dim poi As Integer                              '位置
        ' pos is the slot's offset within a day, 12 × j.
        Dim pos As Integer                              '30min単位位置
        Dim HeaderLen As Integer                         'ヘッダー長
        ' m is the day's or month's offset within its year.
        Dim m As Integer                                '日単位位置
        ' n is the number of slots per day, taken from year 0, day 0.
        Dim n As Integer                                '1日のデータ数
        ' ct is the full offset of a record from the base of its area, p + m (+ pos).
        Dim ct As Integer
        ' cnt is the number of records per year in the area being written, taken from year 0.
        Dim cnt As Integer                              '1年のデータ数

        ' The file length, 11255356, must equal one past the last byte written (11255352 + 4).
        ' Every fixed offset below assumes this total. A larger array would be written with
        ' trailing zeros, and a smaller one makes an assignment raise.
        Try
            ''-------------------------------------------
            ''Byte配列型のコード追加
            ''-------------------------------------------
            'ファイル長設定

            iFileLen = DATA2_FILE_SIZE

            'Byte配列型（byte(),"要素数"　の表記）　ファイル長－１
            '　右側の要素数 -1 ➡ 0からスタートのため　＝　要素数-1 である
            '
            ReDim tmp(iFileLen - 1)
            ' ReDim zero-fills tmp, so any byte not assigned below is written as 0.
            ReDim tmp2(1)
            ReDim tmp3(3)
            '*** 最新時刻 ***
            tmp(0) = m_bfMiddleFile2.LatestSetting.LatestDay.Year_Renamed
            ' Each single-byte field must hold 0..255 at run time. The conversion to Byte is
            ' checked, so an out-of-range value raises and the file is not written.
            tmp(1) = m_bfMiddleFile2.LatestSetting.LatestDay.Month_Renamed
            tmp(2) = m_bfMiddleFile2.LatestSetting.LatestDay.Day_Renamed
            tmp(3) = m_bfMiddleFile2.LatestSetting.LatestDay.Hour_Renamed
            tmp(4) = m_bfMiddleFile2.LatestSetting.LatestDay.Minutes
            tmp(5) = m_bfMiddleFile2.LatestSetting.LatestDay.Reserve

            '*** 管理データ ***
            tmp(6) = m_bfMiddleFile2.LatestSetting.ManagementData.EEPROMVersion(0)
            tmp(7) = m_bfMiddleFile2.LatestSetting.ManagementData.EEPROMVersion(1)
            tmp(8) = m_bfMiddleFile2.LatestSetting.ManagementData.Reserve(0)
            tmp(9) = m_bfMiddleFile2.LatestSetting.ManagementData.Reserve(1)

            '*** 操作状態 ***
            tmp(10) = m_bfMiddleFile2.LatestSetting.OperateState.CheckCoad(0)
            tmp(11) = m_bfMiddleFile2.LatestSetting.OperateState.CheckCoad(1)
            tmp(12) = m_bfMiddleFile2.LatestSetting.OperateState.OparateStartDate.Year_Renamed
            tmp(13) = m_bfMiddleFile2.LatestSetting.OperateState.OparateStartDate.Month_Renamed
            tmp(14) = m_bfMiddleFile2.LatestSetting.OperateState.OparateStartDate.Day_Renamed
            tmp(15) = m_bfMiddleFile2.LatestSetting.OperateState.OparateStartDate.Hour_Renamed
            tmp(16) = m_bfMiddleFile2.LatestSetting.OperateState.OparateStartDate.Minutes
            tmp(17) = m_bfMiddleFile2.LatestSetting.OperateState.OparateStartDate.Second_Renamed
            tmp(18) = m_bfMiddleFile2.LatestSetting.OperateState.LastOperateDate.Year_Renamed
            tmp(19) = m_bfMiddleFile2.LatestSetting.OperateState.LastOperateDate.Month_Renamed
            tmp(20) = m_bfMiddleFile2.LatestSetting.OperateState.LastOperateDate.Day_Renamed
            tmp(21) = m_bfMiddleFile2.LatestSetting.OperateState.LastOperateDate.Hour_Renamed
            tmp(22) = m_bfMiddleFile2.LatestSetting.OperateState.LastOperateDate.Minutes
            tmp(23) = m_bfMiddleFile2.LatestSetting.OperateState.LastOperateDate.Second_Renamed
            tmp(24) = m_bfMiddleFile2.LatestSetting.OperateState.ReceptionProbability
            tmp(25) = m_bfMiddleFile2.LatestSetting.OperateState.Demo
            tmp(26) = m_bfMiddleFile2.LatestSetting.OperateState.Parents
            tmp(27) = m_bfMiddleFile2.LatestSetting.OperateState.IndicateRelay
            tmp(28) = m_bfMiddleFile2.LatestSetting.OperateState.GenerateStart_Record
            tmp(29) = m_bfMiddleFile2.LatestSetting.OperateState.GenerateEnd_Record
            tmp(30) = m_bfMiddleFile2.LatestSetting.OperateState.GenerateAnniversary_Record
            tmp(31) = m_bfMiddleFile2.LatestSetting.OperateState.AdditionGenerateArrive_Record
            tmp(32) = m_bfMiddleFile2.LatestSetting.OperateState.ChildInitEndFlag
            tmp(33) = m_bfMiddleFile2.LatestSetting.OperateState.Reserve

            '*** 校正値 ***
            tmp2 = BitConverter.GetBytes(m_bfMiddleFile2.LatestSetting.CalibrationValue.TPanelAdjustment_1)
            ' Only the first two bytes from GetBytes are stored, so the value must fit in 16 bits.
            ' For a 16-bit field these are its low and high byte. The same rule applies to every
            ' tmp2 copy below.
            tmp(34) = tmp2(0)
            ' The low byte goes first, at the lower offset, and the high byte follows.
            tmp(35) = tmp2(1)
            tmp2(0) = 0
            tmp2(1) = 0

            tmp2 = BitConverter.GetBytes(m_bfMiddleFile2.LatestSetting.CalibrationValue.TPanelAdjustment_2)
            tmp(36) = tmp2(0)
            tmp(37) = tmp2(1)
            tmp2(0) = 0
            tmp2(1) = 0

            tmp2 = BitConverter.GetBytes(m_bfMiddleFile2.LatestSetting.CalibrationValue.TPanelAdjustment_3)
            tmp(38) = tmp2(0)
            tmp(39) = tmp2(1)
            tmp2(0) = 0
            tmp2(1) = 0

            tmp2 = BitConverter.GetBytes(m_bfMiddleFile2.LatestSetting.CalibrationValue.TPanelAdjustment_4)
            tmp(40) = tmp2(0)
            tmp(41) = tmp2(1)
            tmp2(0) = 0
            tmp2(1) = 0

            '*** 過去エラー ***
            i = 0
            ' i, p and poi are reused by every table below. Each table sets poi to its own entry
            ' size before its loop.
            p = 0
            poi = 0
            tmp(42) = m_bfMiddleFile2.LatestSetting.PastError.LatestErrorNo
            tmp(43) = m_bfMiddleFile2.LatestSetting.PastError.Reserve(0)
            tmp(44) = m_bfMiddleFile2.LatestSetting.PastError.Reserve(1)
            tmp(45) = m_bfMiddleFile2.LatestSetting.PastError.Reserve(2)

            ' Each error entry takes 8 bytes from offset 46, so entry 49 ends at 46 + 8 × 49 + 7 =
            ' 445 and the initial settings start at 446.
            poi = 8
            For i = 0 To 49

                ' p is the byte distance of entry i from offset 46. With poi 8, entry 49 starts at
                ' 438.
                p = poi * i
                tmp(46 + p) = m_bfMiddleFile2.LatestSetting.PastError.ErrorDate(i).ErrorCoadDivide
                tmp(47 + p) = m_bfMiddleFile2.LatestSetting.PastError.ErrorDate(i).ErrorCoadDetail
                tmp(48 + p) = m_bfMiddleFile2.LatestSetting.PastError.ErrorDate(i).ErrorDate.Year_Renamed
                tmp(49 + p) = m_bfMiddleFile2.LatestSetting.PastError.ErrorDate(i).ErrorDate.Month_Renamed
                tmp(50 + p) = m_bfMiddleFile2.LatestSetting.PastError.ErrorDate(i).ErrorDate.Day_Renamed
                tmp(51 + p) = m_bfMiddleFile2.LatestSetting.PastError.ErrorDate(i).ErrorDate.Hour_Renamed
                tmp(52 + p) = m_bfMiddleFile2.LatestSetting.PastError.ErrorDate(i).ErrorDate.Minutes
                tmp(53 + p) = m_bfMiddleFile2.LatestSetting.PastError.ErrorDate(i).ErrorDate.Reserve
            Next

            '*** 初期設定 ***
            tmp(446) = m_bfMiddleFile2.LatestSetting.InitialSetting.SensorCapacity
            ' Reserve1 sits at 447, between SensorCapacity and the two-byte capacity value.
            tmp(447) = m_bfMiddleFile2.LatestSetting.InitialSetting.Reserve1

            ' SolarBattelyCapa's two bytes at 448..449 sit between Reserve1 and SettingDay.
            tmp2 = BitConverter.GetBytes(m_bfMiddleFile2.LatestSetting.InitialSetting.SolarBattelyCapa)
            tmp(448) = tmp2(0)
            tmp(449) = tmp2(1)
            tmp2(0) = 0
            tmp2(1) = 0

            ' SettingDay is four bytes at 450..453: year offset, month, day and reserve.
            tmp(450) = m_bfMiddleFile2.LatestSetting.InitialSetting.SettingDay.Year_Renamed
            tmp(451) = m_bfMiddleFile2.LatestSetting.InitialSetting.SettingDay.Month_Renamed
            tmp(452) = m_bfMiddleFile2.LatestSetting.InitialSetting.SettingDay.Day_Renamed
            tmp(453) = m_bfMiddleFile2.LatestSetting.InitialSetting.SettingDay.Reserve
            ' The four InhabitableArea bytes are written in index order at 454..457.
            tmp(454) = m_bfMiddleFile2.LatestSetting.InitialSetting.InhabitableArea(0)
            tmp(455) = m_bfMiddleFile2.LatestSetting.InitialSetting.InhabitableArea(1)
            tmp(456) = m_bfMiddleFile2.LatestSetting.InitialSetting.InhabitableArea(2)
            tmp(457) = m_bfMiddleFile2.LatestSetting.InitialSetting.InhabitableArea(3)
            tmp(458) = m_bfMiddleFile2.LatestSetting.InitialSetting.OutsideGenerate_Flag
            tmp(459) = m_bfMiddleFile2.LatestSetting.InitialSetting.Reserve2

            ' OutSideGenerate_Capa takes two bytes at 460..461, low byte first.
            tmp2 = BitConverter.GetBytes(m_bfMiddleFile2.LatestSetting.InitialSetting.OutSideGenerate_Capa)
            tmp(460) = tmp2(0)
            tmp(461) = tmp2(1)
            tmp2(0) = 0
            tmp2(1) = 0

            tmp(462) = m_bfMiddleFile2.LatestSetting.InitialSetting.WaterSensor_Flag
            tmp(463) = m_bfMiddleFile2.LatestSetting.InitialSetting.GasSensor_Flag
            tmp(464) = m_bfMiddleFile2.LatestSetting.InitialSetting.RegularCheckDisp_Flag
            tmp(465) = m_bfMiddleFile2.LatestSetting.InitialSetting.Reserve3

            '*** 端末バージョン ***
            i = 0
            ' Each terminal entry takes 4 bytes from 466, so the six entries end at 489.
            poi = 4
            ' p = 4 × i, so entry 2, for example, starts at 474.
            For i = 0 To 5
                p = poi * i
                tmp(466 + p) = m_bfMiddleFile2.LatestSetting.TermVersion(i).TermEnd
                tmp(467 + p) = m_bfMiddleFile2.LatestSetting.TermVersion(i).TermKind
                tmp(468 + p) = m_bfMiddleFile2.LatestSetting.TermVersion(i).FrmVersion(0)
                tmp(469 + p) = m_bfMiddleFile2.LatestSetting.TermVersion(i).FrmVersion(1)
            Next

            '*** 発信器情報 ***
            i = 0
            ' Each transmitter entry takes 8 bytes from 490, so the two entries end at 505.
            poi = 8
            ' The second transmitter starts 8 bytes after the first, at 498, and ends at 505.
            For i = 0 To 1
                p = poi * i
                tmp(490 + p) = m_bfMiddleFile2.LatestSetting.Trancemit(i).Model
                tmp(491 + p) = m_bfMiddleFile2.LatestSetting.Trancemit(i).SetiingState

                ' The low byte of ShortAddress is at entry offset 2 and the high byte at offset 3.
                tmp2 = BitConverter.GetBytes(m_bfMiddleFile2.LatestSetting.Trancemit(i).ShortAddress)
                tmp(492 + p) = tmp2(0)
                tmp(493 + p) = tmp2(1)
                tmp2(0) = 0
                tmp2(1) = 0

                tmp(494 + p) = m_bfMiddleFile2.LatestSetting.Trancemit(i).AttachDevice
                tmp(495 + p) = m_bfMiddleFile2.LatestSetting.Trancemit(i).Reserve(0)
                tmp(496 + p) = m_bfMiddleFile2.LatestSetting.Trancemit(i).Reserve(1)
                tmp(497 + p) = m_bfMiddleFile2.LatestSetting.Trancemit(i).Reserve(2)
            Next

            '*** 入力属性設定 ***
            tmp(506) = m_bfMiddleFile2.LatestSetting.InputAttributeSetting.Pawacon1
            tmp(507) = m_bfMiddleFile2.LatestSetting.InputAttributeSetting.Pawacon2
            tmp(508) = m_bfMiddleFile2.LatestSetting.InputAttributeSetting.EnhancingCT
            ' In the file, Gas comes before WaterService.
            tmp(509) = m_bfMiddleFile2.LatestSetting.InputAttributeSetting.Gas
            tmp(510) = m_bfMiddleFile2.LatestSetting.InputAttributeSetting.WaterService
            tmp(511) = m_bfMiddleFile2.LatestSetting.InputAttributeSetting.Reserve(0)
            tmp(512) = m_bfMiddleFile2.LatestSetting.InputAttributeSetting.Reserve(1)
            tmp(513) = m_bfMiddleFile2.LatestSetting.InputAttributeSetting.Reserve(2)

            '*** システム設定 ***
            tmp(514) = m_bfMiddleFile2.LatestSetting.SystemSetting.DispStyle
            tmp(515) = m_bfMiddleFile2.LatestSetting.SystemSetting.WallPaper
            tmp(516) = m_bfMiddleFile2.LatestSetting.SystemSetting.GenarateScall
            tmp(517) = m_bfMiddleFile2.LatestSetting.SystemSetting.ConsumptionScall
            tmp(518) = m_bfMiddleFile2.LatestSetting.SystemSetting.GraphDisplay
            tmp(519) = m_bfMiddleFile2.LatestSetting.SystemSetting.WaterScall
            tmp(520) = m_bfMiddleFile2.LatestSetting.SystemSetting.GasScall
            tmp(521) = m_bfMiddleFile2.LatestSetting.SystemSetting.BrightRegulation
            tmp(522) = m_bfMiddleFile2.LatestSetting.SystemSetting.BackRight_Action
            tmp(523) = m_bfMiddleFile2.LatestSetting.SystemSetting.BackRight_Time
            tmp(524) = m_bfMiddleFile2.LatestSetting.SystemSetting.Illumination
            tmp(525) = m_bfMiddleFile2.LatestSetting.SystemSetting.SellElectric_Scall
            tmp(526) = m_bfMiddleFile2.LatestSetting.SystemSetting.BuyElectric_Scall
            tmp(527) = m_bfMiddleFile2.LatestSetting.SystemSetting.Volume
            tmp(528) = m_bfMiddleFile2.LatestSetting.SystemSetting.TVSound_Flag
            tmp(529) = m_bfMiddleFile2.LatestSetting.SystemSetting.DisplayChange_Flag
            tmp(530) = m_bfMiddleFile2.LatestSetting.SystemSetting.DisplayChange_StartTime.Hour_Renamed
            tmp(531) = m_bfMiddleFile2.LatestSetting.SystemSetting.DisplayChange_StartTime.Minutes
            tmp(532) = m_bfMiddleFile2.LatestSetting.SystemSetting.DiaplayChange_EndTime.Hour_Renamed
            tmp(533) = m_bfMiddleFile2.LatestSetting.SystemSetting.DiaplayChange_EndTime.Minutes
            tmp(534) = m_bfMiddleFile2.LatestSetting.SystemSetting.CongratulationFlag
            tmp(535) = m_bfMiddleFile2.LatestSetting.SystemSetting.Reserve(0)
            tmp(536) = m_bfMiddleFile2.LatestSetting.SystemSetting.Reserve(1)
            tmp(537) = m_bfMiddleFile2.LatestSetting.SystemSetting.Reserve(2)

            '*** インターネット設定 ***
            tmp(538) = m_bfMiddleFile2.LatestSetting.InternetSetting.DHCPServer_Flag
            ' The four bytes of each address are written in index order, and each array is stored
            ' contiguously.
            tmp(539) = m_bfMiddleFile2.LatestSetting.InternetSetting.IPAddress(0)
            tmp(540) = m_bfMiddleFile2.LatestSetting.InternetSetting.IPAddress(1)
            tmp(541) = m_bfMiddleFile2.LatestSetting.InternetSetting.IPAddress(2)
            tmp(542) = m_bfMiddleFile2.LatestSetting.InternetSetting.IPAddress(3)
            tmp(543) = m_bfMiddleFile2.LatestSetting.InternetSetting.SubnetMask(0)
            tmp(544) = m_bfMiddleFile2.LatestSetting.InternetSetting.SubnetMask(1)
            tmp(545) = m_bfMiddleFile2.LatestSetting.InternetSetting.SubnetMask(2)
            tmp(546) = m_bfMiddleFile2.LatestSetting.InternetSetting.SubnetMask(3)
            tmp(547) = m_bfMiddleFile2.LatestSetting.InternetSetting.DefaultGateway(0)
            tmp(548) = m_bfMiddleFile2.LatestSetting.InternetSetting.DefaultGateway(1)
            tmp(549) = m_bfMiddleFile2.LatestSetting.InternetSetting.DefaultGateway(2)
            tmp(550) = m_bfMiddleFile2.LatestSetting.InternetSetting.DefaultGateway(3)
            tmp(551) = m_bfMiddleFile2.LatestSetting.InternetSetting.DNSServer(0)
            tmp(552) = m_bfMiddleFile2.LatestSetting.InternetSetting.DNSServer(1)
            tmp(553) = m_bfMiddleFile2.LatestSetting.InternetSetting.DNSServer(2)
            tmp(554) = m_bfMiddleFile2.LatestSetting.InternetSetting.DNSServer(3)
            tmp(555) = m_bfMiddleFile2.LatestSetting.InternetSetting.ProxyServer(0)
            tmp(556) = m_bfMiddleFile2.LatestSetting.InternetSetting.ProxyServer(1)
            tmp(557) = m_bfMiddleFile2.LatestSetting.InternetSetting.ProxyServer(2)
            tmp(558) = m_bfMiddleFile2.LatestSetting.InternetSetting.ProxyServer(3)
            tmp(559) = m_bfMiddleFile2.LatestSetting.InternetSetting.Reserve(0)
            tmp(560) = m_bfMiddleFile2.LatestSetting.InternetSetting.Reserve(1)
            tmp(561) = m_bfMiddleFile2.LatestSetting.InternetSetting.Reserve(2)

            '*** 省エネ設定 ***
            tmp2 = BitConverter.GetBytes(m_bfMiddleFile2.LatestSetting.EnergyConservationSetting.EleTargetValue)
            ' The electricity target comes first, at 562..563.
            tmp(562) = tmp2(0)
            tmp(563) = tmp2(1)
            tmp2(0) = 0
            tmp2(1) = 0

            ' The target values are stored in the order electricity, gas, water.
            tmp2 = BitConverter.GetBytes(m_bfMiddleFile2.LatestSetting.EnergyConservationSetting.GasTargetValue)
            tmp(564) = tmp2(0)
            tmp(565) = tmp2(1)
            tmp2(0) = 0
            tmp2(1) = 0

            tmp2 = BitConverter.GetBytes(m_bfMiddleFile2.LatestSetting.EnergyConservationSetting.WaterTargetValue)
            tmp(566) = tmp2(0)
            tmp(567) = tmp2(1)
            tmp2(0) = 0
            tmp2(1) = 0

            tmp(568) = m_bfMiddleFile2.LatestSetting.EnergyConservationSetting.EleEventRecord
            tmp(569) = m_bfMiddleFile2.LatestSetting.EnergyConservationSetting.EleIdeaCount
            tmp(570) = m_bfMiddleFile2.LatestSetting.EnergyConservationSetting.EleInfoDisp_Flag
            tmp(571) = m_bfMiddleFile2.LatestSetting.EnergyConservationSetting.WaterEventRecord
            tmp(572) = m_bfMiddleFile2.LatestSetting.EnergyConservationSetting.WaterIdeaCount
            tmp(573) = m_bfMiddleFile2.LatestSetting.EnergyConservationSetting.WaterInfoDisp_Flag
            tmp(574) = m_bfMiddleFile2.LatestSetting.EnergyConservationSetting.GasEventRecord
            tmp(575) = m_bfMiddleFile2.LatestSetting.EnergyConservationSetting.GasIdeaCount
            tmp(576) = m_bfMiddleFile2.LatestSetting.EnergyConservationSetting.GasInfoDisp
            tmp(577) = m_bfMiddleFile2.LatestSetting.EnergyConservationSetting.Reserve

            '*** バーチャルナビ設定 ***
            tmp(578) = m_bfMiddleFile2.LatestSetting.VertualNaviSetting.VertualNavi_Flag
            tmp(579) = m_bfMiddleFile2.LatestSetting.VertualNaviSetting.PseudoSolarbattery_Azimuth
            tmp(580) = m_bfMiddleFile2.LatestSetting.VertualNaviSetting.PseudoSolarbattery_Angle
            tmp(581) = m_bfMiddleFile2.LatestSetting.VertualNaviSetting.VirtualRoof_Azimuth
            tmp(582) = m_bfMiddleFile2.LatestSetting.VertualNaviSetting.VirtualRoof_Angle
            tmp(583) = m_bfMiddleFile2.LatestSetting.VertualNaviSetting.SidesArrangement_Flag
            tmp(584) = m_bfMiddleFile2.LatestSetting.VertualNaviSetting.CurrentValue
            tmp(585) = m_bfMiddleFile2.LatestSetting.VertualNaviSetting.BasicOffset

            '*** 最新加算値
            tmp3 = BitConverter.GetBytes(m_bfMiddleFile2.LatestValue.LatestAdditionValue.AdditionGenerate)
            ' All four bytes from GetBytes are kept, so these values occupy 4 bytes each.
            tmp(586) = tmp3(0)
            ' With the low byte first, a counter of 125300 (&H1E974) is written as the bytes 74,
            ' E9, 01, 00.
            tmp(587) = tmp3(1)
            tmp(588) = tmp3(2)
            tmp(589) = tmp3(3)
            tmp3(0) = 0
            tmp3(1) = 0
            tmp3(2) = 0
            tmp3(3) = 0

            tmp3 = BitConverter.GetBytes(m_bfMiddleFile2.LatestValue.LatestAdditionValue.AdditionSellEle)
            tmp(590) = tmp3(0)
            tmp(591) = tmp3(1)
            tmp(592) = tmp3(2)
            tmp(593) = tmp3(3)
            tmp3(0) = 0
            tmp3(1) = 0
            tmp3(2) = 0
            tmp3(3) = 0


            tmp3 = BitConverter.GetBytes(m_bfMiddleFile2.LatestValue.LatestAdditionValue.AdditionBuyEle)
            tmp(594) = tmp3(0)
            tmp(595) = tmp3(1)
            tmp(596) = tmp3(2)
            tmp(597) = tmp3(3)
            tmp3(0) = 0
            tmp3(1) = 0
            tmp3(2) = 0
            tmp3(3) = 0


            tmp3 = BitConverter.GetBytes(m_bfMiddleFile2.LatestValue.LatestAdditionValue.AdditionOutSide_Generate)
            tmp(598) = tmp3(0)
            tmp(599) = tmp3(1)
            tmp(600) = tmp3(2)
            tmp(601) = tmp3(3)
            tmp3(0) = 0
            tmp3(1) = 0
            tmp3(2) = 0
            tmp3(3) = 0

            tmp(602) = m_bfMiddleFile2.LatestValue.LatestAdditionValue.AdditionWater(0)
            tmp(603) = m_bfMiddleFile2.LatestValue.LatestAdditionValue.AdditionWater(1)
            tmp(604) = m_bfMiddleFile2.LatestValue.LatestAdditionValue.AdditionWater(2)
            tmp(605) = m_bfMiddleFile2.LatestValue.LatestAdditionValue.AdditionGas(0)
            tmp(606) = m_bfMiddleFile2.LatestValue.LatestAdditionValue.AdditionGas(1)
            tmp(607) = m_bfMiddleFile2.LatestValue.LatestAdditionValue.AdditionGas(2)
            tmp(608) = m_bfMiddleFile2.LatestValue.LatestAdditionValue.Reserve(0)
            tmp(609) = m_bfMiddleFile2.LatestValue.LatestAdditionValue.Reserve(1)

            '*** 日の最新積算値
            tmp2 = BitConverter.GetBytes(m_bfMiddleFile2.LatestValue.LatestValueDay.PeakGenerate_Day)
            ' The peak is two bytes. The other six values of the day block are single bytes.
            tmp(610) = tmp2(0)
            tmp(611) = tmp2(1)
            tmp2(0) = 0
            tmp2(1) = 0

            tmp(612) = m_bfMiddleFile2.LatestValue.LatestValueDay.PeakTime_Day.Hour_Renamed
            tmp(613) = m_bfMiddleFile2.LatestValue.LatestValueDay.PeakTime_Day.Minutes
            tmp(614) = m_bfMiddleFile2.LatestValue.LatestValueDay.MaxTemperature_Day
            tmp(615) = m_bfMiddleFile2.LatestValue.LatestValueDay.MinTemperature_Day
            tmp(616) = m_bfMiddleFile2.LatestValue.LatestValueDay.MaxHumidity_Day
            tmp(617) = m_bfMiddleFile2.LatestValue.LatestValueDay.MinHumidity_Day

            '*** 月の最新積算値
            tmp2 = BitConverter.GetBytes(m_bfMiddleFile2.LatestValue.LatestValueMonth.PeakGenerate_Month)
            tmp(618) = tmp2(0)
            tmp(619) = tmp2(1)
            tmp2(0) = 0
            tmp2(1) = 0

            tmp(620) = m_bfMiddleFile2.LatestValue.LatestValueMonth.PeakTime_Month.Month_Renamed
            tmp(621) = m_bfMiddleFile2.LatestValue.LatestValueMonth.PeakTime_Month.Day_Renamed
            tmp(622) = m_bfMiddleFile2.LatestValue.LatestValueMonth.MaxTemperature_Month
            tmp(623) = m_bfMiddleFile2.LatestValue.LatestValueMonth.MinTemperature_Month
            tmp(624) = m_bfMiddleFile2.LatestValue.LatestValueMonth.AveHumidity
            tmp(625) = m_bfMiddleFile2.LatestValue.LatestValueMonth.Reserve

            '*** 年の最新積算値
            tmp2 = BitConverter.GetBytes(m_bfMiddleFile2.LatestValue.LatestValueYear.PeakGenerate_Year)
            tmp(626) = tmp2(0)
            tmp(627) = tmp2(1)
            tmp2(0) = 0
            tmp2(1) = 0

            tmp(628) = m_bfMiddleFile2.LatestValue.LatestValueYear.PeakTime_Year.Year_Renamed
            tmp(629) = m_bfMiddleFile2.LatestValue.LatestValueYear.PeakTime_Year.Month_Renamed
            tmp(630) = m_bfMiddleFile2.LatestValue.LatestValueYear.MaxTemperature_Year
            tmp(631) = m_bfMiddleFile2.LatestValue.LatestValueYear.MinTemperature_Year
            tmp(632) = m_bfMiddleFile2.LatestValue.LatestValueYear.AveHumidity
            tmp(633) = m_bfMiddleFile2.LatestValue.LatestValueYear.Reserve

            '*** 最新用付加 ***
            tmp(634) = m_bfMiddleFile2.BeforeAddtionAmount.AdditionWaterAmount_HalrHour(0)
            tmp(635) = m_bfMiddleFile2.BeforeAddtionAmount.AdditionWaterAmount_HalrHour(1)
            tmp(636) = m_bfMiddleFile2.BeforeAddtionAmount.AdditionWaterAmount_HalrHour(2)
            tmp(637) = m_bfMiddleFile2.BeforeAddtionAmount.AdditionGasAmount_HalrHour(0)
            tmp(638) = m_bfMiddleFile2.BeforeAddtionAmount.AdditionGasAmount_HalrHour(1)
            tmp(639) = m_bfMiddleFile2.BeforeAddtionAmount.AdditionGasAmount_HalrHour(2)
            tmp(640) = m_bfMiddleFile2.BeforeAddtionAmount.Reserve(0)
            tmp(641) = m_bfMiddleFile2.BeforeAddtionAmount.Reserve(1)

            '*** EEPROMアドレス ***
            tmp3 = BitConverter.GetBytes(m_bfMiddleFile2.EEPROMAddress)

            ' EEPROMAddress occupies the last four bytes of the settings area, 642..645. The
            ' management header starts right after, at 646.
            tmp(642) = tmp3(0)
            tmp(643) = tmp3(1)
            tmp(644) = tmp3(2)
            tmp(645) = tmp3(3)
            tmp3(0) = 0
            tmp3(1) = 0
            tmp3(2) = 0
            tmp3(3) = 0

            '*** 管理データヘッダー ***
            tmp(646) = 1
            ' Bytes 646–649 hold fixed header constants, 650–653 a length field written as zero,
            ' and 654–655 zero padding, i.e. 10 bytes in all.
            tmp(647) = 0
            ' These header values are constants. They are written the same way on every save and
            ' are not taken from m_bfMiddleFile2.
            tmp(648) = 51
            tmp(649) = 0

            '*** 管理データデータ長 ***
            tmp(650) = 0
            tmp(651) = 0
            tmp(652) = 0
            tmp(653) = 0

            '*** 予約 ***
            tmp(654) = 0
            tmp(655) = 0


            '*** Yearデータ ***
            '*** 付加情報 ***
            y = 0
            ' All offset variables are cleared before the large areas, and each loop below sets
            ' them again before use.
            j = 0
            m = 0
            pos = 0
            ct = 0
            cnt = 0
            n = 0
            HeaderLen = 0
            i = 0
            ' Each half-hour record takes 12 bytes.
            poi = 12

            '*** Yearデータヘッダー ***
            HeaderLen = 10
            ' cnt is the number of records per year, taken from year 0, day 0. Every year must
            ' have as many days, and every day as many records, as the first, or the blocks
            ' overlap. With 366 days of 48 records, cnt is 17568 and a year block is 10 + 12 ×
            ' 17568 = 210826 bytes.
            cnt = m_bfMiddleFile2.Data30min(i).YearData30min(y).DayData30min.Length * m_bfMiddleFile2.Data30min(i).YearData30min.Length
            ' n, the slot count of year 0's first day, sets the stride between days: day y begins
            ' 12 × n × y bytes into the year's records. With 48 slots, each day is 576 bytes.
            n = m_bfMiddleFile2.Data30min(i).YearData30min(y).DayData30min.Length

            ' The header of year i starts at 656 + i × (12 × cnt + 10). With cnt 17568, year 2
            ' starts at 656 + 2 × 210826 = 422308.
            For i = 0 To m_bfMiddleFile2.Data30min.Length - 1
                '*** 年数
                p = poi * cnt * i + HeaderLen * i
                '*** Yearデータヘッダー ***
                tmp(656 + p) = 1
                ' Each year block has its own 10-byte header: four constant bytes, a zero length
                ' field and two zero bytes.
                tmp(657 + p) = 0
                tmp(658 + p) = 110
                tmp(659 + p) = 1
                '** データ長
                tmp(660 + p) = 0
                ' The length field is written as zero in every year header.
                tmp(661 + p) = 0
                tmp(662 + p) = 0
                tmp(663 + p) = 0
                '** 予約
                tmp(664 + p) = 0
                tmp(665 + p) = 0

                ' A year's records start right after its 10-byte header.
                p = p + HeaderLen

                ' Day y of year i. The loop runs over the actual length of that year's array,
                ' while the strides use n and cnt taken from year 0.
                For y = 0 To m_bfMiddleFile2.Data30min(i).YearData30min.Length - 1
                    '*** 日付
                    m = poi * n * y
                    ' Within a year, day y starts 12 × n × y bytes after the header, and slot j a
                    ' further 12 × j.
                    For j = 0 To m_bfMiddleFile2.Data30min(i).YearData30min(y).DayData30min.Length - 1
                        pos = poi * j
                        ' The 12-byte record holds generated, sold and bought energy as 2 bytes
                        ' each (0–5), then one byte each for outside generation, temperature,
                        ' humidity, water, gas and reserve (6–11). Example: year 0, day 1, slot 3
                        ' gives ct = 10 + 576 + 36 = 622, so generation starts at 1278.
                        ct = p + m + pos

                        '*** 発電量 ***
                        tmp2 = BitConverter.GetBytes(m_bfMiddleFile2.Data30min(i).YearData30min(y).DayData30min(j).GenerateEle_HalfHour)
                        ' Generated energy is the first two bytes of the 12-byte record.
                        tmp(656 + ct) = tmp2(0)
                        tmp(657 + ct) = tmp2(1)
                        tmp2(0) = 0
                        tmp2(1) = 0

                        '*** 売電量 ***
                        tmp2 = BitConverter.GetBytes(m_bfMiddleFile2.Data30min(i).YearData30min(y).DayData30min(j).SellEle_HalfHour)
                        tmp(658 + ct) = tmp2(0)
                        tmp(659 + ct) = tmp2(1)
                        tmp2(0) = 0
                        tmp2(1) = 0

                        '*** 買電量 ***
                        tmp2 = BitConverter.GetBytes(m_bfMiddleFile2.Data30min(i).YearData30min(y).DayData30min(j).BuyEle_HalfHour)
                        tmp(660 + ct) = tmp2(0)
                        tmp(661 + ct) = tmp2(1)
                        tmp2(0) = 0
                        tmp2(1) = 0

                        '*** 外部発電量 ***
                        tmp(662 + ct) = m_bfMiddleFile2.Data30min(i).YearData30min(y).DayData30min(j).OutSide_Generate_Day

                        '*** 気温 ***
                        tmp(663 + ct) = m_bfMiddleFile2.Data30min(i).YearData30min(y).DayData30min(j).Temperature_HalfHour
                        '*** 湿度 ***
                        tmp(664 + ct) = m_bfMiddleFile2.Data30min(i).YearData30min(y).DayData30min(j).Humidity_HalfHour
                        '*** 水使用量 ***
                        tmp(665 + ct) = m_bfMiddleFile2.Data30min(i).YearData30min(y).DayData30min(j).UseWater_HalfHour

                        '*** ガス使用量 ***
                        tmp(666 + ct) = m_bfMiddleFile2.Data30min(i).YearData30min(y).DayData30min(j).UseGas_HalfHour

                        '*** 予約 ***
                        tmp(667 + ct) = m_bfMiddleFile2.Data30min(i).YearData30min(y).DayData30min(j).Reserve
                    Next
                Next
            Next


            '*** Yearデータ 30min ***
            '*************************
            '***   付加積算値     ***
            '*************************
            tmp3 = BitConverter.GetBytes(m_bfMiddleFile2.AddtionAmount_DayBefore.AdditionGenerate_Day)
            ' 10752782 = 656 + 51 × 210826. This is the end of the half-hour area only when
            ' Data30min has 51 years of 366 days of 48 records. The loop above follows the array
            ' lengths, so other sizes make the areas overlap or leave a gap.
            tmp(10752782) = tmp3(0)
            tmp(10752783) = tmp3(1)
            tmp(10752784) = tmp3(2)
            tmp(10752785) = tmp3(3)
            tmp3(0) = 0
            tmp3(1) = 0
            tmp3(2) = 0
            tmp3(3) = 0

            tmp3 = BitConverter.GetBytes(m_bfMiddleFile2.AddtionAmount_DayBefore.AdditionSellEle_Day)
            tmp(10752786) = tmp3(0)
            tmp(10752787) = tmp3(1)
            tmp(10752788) = tmp3(2)
            tmp(10752789) = tmp3(3)
            tmp3(0) = 0
            tmp3(1) = 0
            tmp3(2) = 0
            tmp3(3) = 0

            tmp3 = BitConverter.GetBytes(m_bfMiddleFile2.AddtionAmount_DayBefore.AdditionBuyEle_Day)
            tmp(10752790) = tmp3(0)
            tmp(10752791) = tmp3(1)
            tmp(10752792) = tmp3(2)
            tmp(10752793) = tmp3(3)
            tmp3(0) = 0
            tmp3(1) = 0
            tmp3(2) = 0
            tmp3(3) = 0

            tmp3 = BitConverter.GetBytes(m_bfMiddleFile2.AddtionAmount_DayBefore.AdditionOutSide_Generate_Day)
            tmp(10752794) = tmp3(0)
            tmp(10752795) = tmp3(1)
            tmp(10752796) = tmp3(2)
            tmp(10752797) = tmp3(3)
            tmp3(0) = 0
            tmp3(1) = 0
            tmp3(2) = 0
            tmp3(3) = 0

            tmp(10752798) = m_bfMiddleFile2.AddtionAmount_DayBefore.AdditionWater_Day(0)
            tmp(10752799) = m_bfMiddleFile2.AddtionAmount_DayBefore.AdditionWater_Day(1)
            tmp(10752800) = m_bfMiddleFile2.AddtionAmount_DayBefore.AdditionWater_Day(2)
            tmp(10752801) = m_bfMiddleFile2.AddtionAmount_DayBefore.AdditionGas_Day(0)
            tmp(10752802) = m_bfMiddleFile2.AddtionAmount_DayBefore.AdditionGas_Day(1)
            tmp(10752803) = m_bfMiddleFile2.AddtionAmount_DayBefore.AdditionGas_Day(2)
            tmp(10752804) = m_bfMiddleFile2.AddtionAmount_DayBefore.Reserve(0)
            tmp(10752805) = m_bfMiddleFile2.AddtionAmount_DayBefore.Reserve(1)

            '*** Yearデータヘッダー　EleAD ****
            tmp(10752806) = 1
            ' Another 10-byte header: fixed constants, a zero length field and zero padding,
            ' ending at 10752815.
            tmp(10752807) = 0
            ' These are the same four constant bytes as in the header at 646.
            tmp(10752808) = 51
            tmp(10752809) = 0
            '** データ長
            tmp(10752810) = 0
            tmp(10752811) = 0
            tmp(10752812) = 0
            tmp(10752813) = 0
            '** 予約
            tmp(10752814) = 0
            tmp(10752815) = 0

            '***
            'EleAD_Day　型
            '***
            '** 年数
            i = 0
            ' The loop indexes are reset for the daily area, and poi and cnt are set again just
            ' below.
            y = 0
            ' Each daily record takes 26 bytes, and the daily area has no per-year header.
            poi = 26

            ' Every year must have as many days as year 0, or the records overlap.
            cnt = m_bfMiddleFile2.YearData1day(i).YearData1day.Length
            ' Year i of the daily area starts at 10752816 + 26 × cnt × i. With 366 days, that is
            ' 9516 bytes per year.
            For i = 0 To m_bfMiddleFile2.YearData1day.Length - 1
                '***1年︙	１日単位EleAD_Day
                For y = 0 To m_bfMiddleFile2.YearData1day(i).YearData1day.Length - 1
                    '*** 日付
                    p = poi * cnt * i
                    ' Record y of year i starts at 10752816 + 26 × (cnt × i + y). With 366 days,
                    ' year 24, day 59 starts at 10752816 + 26 × 8843 = 10982734. The record holds
                    ' the date (0–3); generated, sold, bought, outside and peak as 2 bytes each
                    ' (4–13); peak hour and minute, maximum and minimum temperature and average
                    ' humidity (14–18); the three accumulation differences (19–21); water (22–23);
                    ' and gas (24–25).
                    m = poi * y
                    ' ct is the record's offset from 10752816.
                    ct = p + m
                    tmp(10752816 + ct) = m_bfMiddleFile2.YearData1day(i).YearData1day(y).Date_Renamed.Year_Renamed
                    tmp(10752817 + ct) = m_bfMiddleFile2.YearData1day(i).YearData1day(y).Date_Renamed.Month_Renamed
                    tmp(10752818 + ct) = m_bfMiddleFile2.YearData1day(i).YearData1day(y).Date_Renamed.Day_Renamed
                    tmp(10752819 + ct) = m_bfMiddleFile2.YearData1day(i).YearData1day(y).Date_Renamed.Reserve
                    'エレ付加量
                    '*** 発電量 ***
                    tmp2 = BitConverter.GetBytes(m_bfMiddleFile2.YearData1day(i).YearData1day(y).AdditionGenerate)
                    ' Today's AdditionGenerate, trimmed to 16 bits in PresentDataMove, is written
                    ' here as two bytes.
                    tmp(10752820 + ct) = tmp2(0)
                    tmp(10752821 + ct) = tmp2(1)
                    tmp2(0) = 0
                    tmp2(1) = 0

                    '*** 売電量 ***
                    tmp2 = BitConverter.GetBytes(m_bfMiddleFile2.YearData1day(i).YearData1day(y).AdditionSellEle)
                    tmp(10752822 + ct) = tmp2(0)
                    tmp(10752823 + ct) = tmp2(1)
                    tmp2(0) = 0
                    tmp2(1) = 0

                    '*** 買電量 ***
                    tmp2 = BitConverter.GetBytes(m_bfMiddleFile2.YearData1day(i).YearData1day(y).AdditionBuyEle)
                    tmp(10752824 + ct) = tmp2(0)
                    tmp(10752825 + ct) = tmp2(1)
                    tmp2(0) = 0
                    tmp2(1) = 0

                    '*** 外部発電量 ***
                    tmp2 = BitConverter.GetBytes(m_bfMiddleFile2.YearData1day(i).YearData1day(y).AdditionOutSide_Generate)
                    tmp(10752826 + ct) = tmp2(0)
                    tmp(10752827 + ct) = tmp2(1)
                    tmp2(0) = 0
                    tmp2(1) = 0

                    tmp2 = BitConverter.GetBytes(m_bfMiddleFile2.YearData1day(i).YearData1day(y).PeakGenerate)
                    tmp(10752828 + ct) = tmp2(0)
                    tmp(10752829 + ct) = tmp2(1)
                    tmp2(0) = 0
                    tmp2(1) = 0

                    tmp(10752830 + ct) = m_bfMiddleFile2.YearData1day(i).YearData1day(y).PeakTime.Hour_Renamed
                    tmp(10752831 + ct) = m_bfMiddleFile2.YearData1day(i).YearData1day(y).PeakTime.Minutes
                    tmp(10752832 + ct) = m_bfMiddleFile2.YearData1day(i).YearData1day(y).MaxTemperature
                    tmp(10752833 + ct) = m_bfMiddleFile2.YearData1day(i).YearData1day(y).MinTemperature
                    tmp(10752834 + ct) = m_bfMiddleFile2.YearData1day(i).YearData1day(y).AveHumidity


                    ' The three accumulation differences are one byte each, at record offsets
                    ' 19..21, between the humidity byte and the water total.
                    tmp(10752835 + ct) = m_bfMiddleFile2.YearData1day(i).YearData1day(y).EleAccumulationDiff
                    tmp(10752836 + ct) = m_bfMiddleFile2.YearData1day(i).YearData1day(y).GasAccumulationDiff
                    tmp(10752837 + ct) = m_bfMiddleFile2.YearData1day(i).YearData1day(y).WaterAccumulationDiff

                    '*** 水使用量 ***
                    tmp2 = BitConverter.GetBytes(m_bfMiddleFile2.YearData1day(i).YearData1day(y).AdditionWater)
                    ' Water and gas are two bytes each at record offsets 22..25, so each daily
                    ' record is exactly 26 bytes.
                    tmp(10752838 + ct) = tmp2(0)
                    tmp(10752839 + ct) = tmp2(1)
                    tmp2(0) = 0
                    tmp2(1) = 0

                    '*** ガス使用量 ***
                    tmp2 = BitConverter.GetBytes(m_bfMiddleFile2.YearData1day(i).YearData1day(y).AdditionGas)
                    tmp(10752840 + ct) = tmp2(0)
                    tmp(10752841 + ct) = tmp2(1)
                    tmp2(0) = 0
                    tmp2(1) = 0


                Next
            Next

            '***   月単位最新付加値  ***
            tmp3 = BitConverter.GetBytes(m_bfMiddleFile2.AddtionAmount_MonthBefore.AdditionGenerate_Day)
            ' 11238132 = 10752816 + 51 × 366 × 26, which matches only when YearData1day has 51
            ' years of 366 days.
            tmp(11238132) = tmp3(0)
            tmp(11238133) = tmp3(1)
            tmp(11238134) = tmp3(2)
            tmp(11238135) = tmp3(3)
            tmp3(0) = 0
            tmp3(1) = 0
            tmp3(2) = 0
            tmp3(3) = 0

            tmp3 = BitConverter.GetBytes(m_bfMiddleFile2.AddtionAmount_MonthBefore.AdditionSellEle_Day)
            tmp(11238136) = tmp3(0)
            tmp(11238137) = tmp3(1)
            tmp(11238138) = tmp3(2)
            tmp(11238139) = tmp3(3)
            tmp3(0) = 0
            tmp3(1) = 0
            tmp3(2) = 0
            tmp3(3) = 0
            tmp3 = BitConverter.GetBytes(m_bfMiddleFile2.AddtionAmount_MonthBefore.AdditionBuyEle_Day)

            tmp(11238140) = tmp3(0)
            tmp(11238141) = tmp3(1)
            tmp(11238142) = tmp3(2)
            tmp(11238143) = tmp3(3)
            tmp3(0) = 0
            tmp3(1) = 0
            tmp3(2) = 0
            tmp3(3) = 0

            tmp3 = BitConverter.GetBytes(m_bfMiddleFile2.AddtionAmount_MonthBefore.AdditionOutSide_Generate_Day)
            tmp(11238144) = tmp3(0)
            tmp(11238145) = tmp3(1)
            tmp(11238146) = tmp3(2)
            tmp(11238147) = tmp3(3)
            tmp3(0) = 0
            tmp3(1) = 0
            tmp3(2) = 0
            tmp3(3) = 0

            tmp(11238148) = m_bfMiddleFile2.AddtionAmount_MonthBefore.AdditionWater_Day(0)
            tmp(11238149) = m_bfMiddleFile2.AddtionAmount_MonthBefore.AdditionWater_Day(1)
            tmp(11238150) = m_bfMiddleFile2.AddtionAmount_MonthBefore.AdditionWater_Day(2)
            tmp(11238151) = m_bfMiddleFile2.AddtionAmount_MonthBefore.AdditionGas_Day(0)
            tmp(11238152) = m_bfMiddleFile2.AddtionAmount_MonthBefore.AdditionGas_Day(1)
            tmp(11238153) = m_bfMiddleFile2.AddtionAmount_MonthBefore.AdditionGas_Day(2)
            tmp(11238154) = m_bfMiddleFile2.AddtionAmount_MonthBefore.Reserve(0)
            tmp(11238155) = m_bfMiddleFile2.AddtionAmount_MonthBefore.Reserve(1)

            '*** Yearデータ 1year ***
            '****************************************************************
            '年
            i = 0
            ' The indexes are reset for the monthly area, where poi becomes 28.
            y = 0
            ' Each monthly record takes 28 bytes.
            poi = 28
            ' Every year must have as many months as year 0, or the records overlap.
            cnt = m_bfMiddleFile2.YearData1year(i).YearData1year.Length
            ' With 12 months, each year of the monthly area is 28 × 12 = 336 bytes.
            For i = 0 To m_bfMiddleFile2.YearData1year.Length - 1
                '年月
                For y = 0 To m_bfMiddleFile2.YearData1year(i).YearData1year.Length - 1
                    ' Record y of year i starts at 11238156 + 28 × (cnt × i + y). June 2024 (index
                    ' 24, month 5) starts at 11238156 + 28 × 293 = 11246360. The record holds year
                    ' and month (0–1); generated, sold, bought, outside and peak as 2 bytes each
                    ' (2–11); peak month and day, maximum and minimum temperature, humidity and
                    ' reserve (12–17); then water, gas and the three accumulations as 2 bytes each
                    ' (18–27).
                    p = poi * cnt * i
                    ' p is the year's offset and m the month's offset within it.
                    m = poi * y
                    ct = p + m
                    '***  ︙	１年間１か月エレ付加加算量
                    '** 年月
                    tmp(11238156 + ct) = m_bfMiddleFile2.YearData1year(i).YearData1year(y).Years.Year_Renamed
                    ' The year byte is the stored offset from 1995, and the month byte is 1..12.
                    tmp(11238157 + ct) = m_bfMiddleFile2.YearData1year(i).YearData1year(y).Years.Month_Renamed
                    '*** 発電量 ***
                    tmp2 = BitConverter.GetBytes(m_bfMiddleFile2.YearData1year(i).YearData1year(y).AddtionGenerate)
                    ' This month's AddtionGenerate, trimmed in PresentDataMove, lands here.
                    tmp(11238158 + ct) = tmp2(0)
                    tmp(11238159 + ct) = tmp2(1)
                    tmp2(0) = 0
                    tmp2(1) = 0

                    '*** 売電量 ***
                    tmp2 = BitConverter.GetBytes(m_bfMiddleFile2.YearData1year(i).YearData1year(y).AddtionSellEle)
                    tmp(11238160 + ct) = tmp2(0)
                    tmp(11238161 + ct) = tmp2(1)
                    tmp2(0) = 0
                    tmp2(1) = 0

                    '*** 買電量 ***
                    tmp2 = BitConverter.GetBytes(m_bfMiddleFile2.YearData1year(i).YearData1year(y).AddtionBuyEle)
                    tmp(11238162 + ct) = tmp2(0)
                    tmp(11238163 + ct) = tmp2(1)
                    tmp2(0) = 0
                    tmp2(1) = 0

                    '*** 外部発電量 ***
                    tmp2 = BitConverter.GetBytes(m_bfMiddleFile2.YearData1year(i).YearData1year(y).AdditionOutSide_Generate)
                    tmp(11238164 + ct) = tmp2(0)
                    tmp(11238165 + ct) = tmp2(1)
                    tmp2(0) = 0
                    tmp2(1) = 0

                    tmp2 = BitConverter.GetBytes(m_bfMiddleFile2.YearData1year(i).YearData1year(y).PeakGenerate)
                    tmp(11238166 + ct) = tmp2(0)
                    tmp(11238167 + ct) = tmp2(1)
                    tmp2(0) = 0
                    tmp2(1) = 0

                    tmp(11238168 + ct) = m_bfMiddleFile2.YearData1year(i).YearData1year(y).PeakDays.Month_Renamed
                    tmp(11238169 + ct) = m_bfMiddleFile2.YearData1year(i).YearData1year(y).PeakDays.Day_Renamed
                    tmp(11238170 + ct) = m_bfMiddleFile2.YearData1year(i).YearData1year(y).MaxTemperature
                    tmp(11238171 + ct) = m_bfMiddleFile2.YearData1year(i).YearData1year(y).MinTemperature
                    tmp(11238172 + ct) = m_bfMiddleFile2.YearData1year(i).YearData1year(y).AveHumidity
                    tmp(11238173 + ct) = m_bfMiddleFile2.YearData1year(i).YearData1year(y).Reserve

                    '*** 水使用量 ***
                    tmp2 = BitConverter.GetBytes(m_bfMiddleFile2.YearData1year(i).YearData1year(y).AddtionWater)
                    ' Water, gas and the three accumulations each take two bytes at record offsets
                    ' 18..27, so a record is exactly 28 bytes.
                    tmp(11238174 + ct) = tmp2(0)
                    tmp(11238175 + ct) = tmp2(1)
                    tmp2(0) = 0
                    tmp2(1) = 0

                    tmp2 = BitConverter.GetBytes(m_bfMiddleFile2.YearData1year(i).YearData1year(y).AddtionGas)
                    tmp(11238176 + ct) = tmp2(0)
                    tmp(11238177 + ct) = tmp2(1)
                    tmp2(0) = 0
                    tmp2(1) = 0

                    tmp2 = BitConverter.GetBytes(m_bfMiddleFile2.YearData1year(i).YearData1year(y).EleAccumulation)
                    tmp(11238178 + ct) = tmp2(0)
                    tmp(11238179 + ct) = tmp2(1)
                    tmp2(0) = 0
                    tmp2(1) = 0

                    tmp2 = BitConverter.GetBytes(m_bfMiddleFile2.YearData1year(i).YearData1year(y).GasAccumulation)
                    tmp(11238180 + ct) = tmp2(0)
                    tmp(11238181 + ct) = tmp2(1)
                    tmp2(0) = 0
                    tmp2(1) = 0

                    tmp2 = BitConverter.GetBytes(m_bfMiddleFile2.YearData1year(i).YearData1year(y).WaterAccumulation)
                    tmp(11238182 + ct) = tmp2(0)
                    tmp(11238183 + ct) = tmp2(1)
                    tmp2(0) = 0
                    tmp2(1) = 0
                Next

            Next

            '***   最新更新日時  ***
            tmp(11255292) = m_bfMiddleFile2.Latest30minDate.Year_Renamed
            ' The date block starts at 11255292 = 11238156 + 51 × 12 × 28. The eight 4-byte
            ' differences that follow end at 11255355.
            tmp(11255293) = m_bfMiddleFile2.Latest30minDate.Month_Renamed
            tmp(11255294) = m_bfMiddleFile2.Latest30minDate.Day_Renamed
            tmp(11255295) = m_bfMiddleFile2.Latest30minDate.Hour_Renamed
            tmp(11255296) = m_bfMiddleFile2.Latest30minDate.Minutes
            tmp(11255297) = m_bfMiddleFile2.Latest30minDate.Second_Renamed
            tmp(11255298) = m_bfMiddleFile2.Latest30minDate.Reserve(0)
            tmp(11255299) = m_bfMiddleFile2.Latest30minDate.Reserve(1)

            '***   2分間差分  ***
            tmp3 = BitConverter.GetBytes(m_bfMiddleFile2.Total30Delta.WaterDeff)
            ' The half-hour water and gas differences are stored as four bytes each.
            tmp(11255300) = tmp3(0)
            tmp(11255301) = tmp3(1)
            tmp(11255302) = tmp3(2)
            tmp(11255303) = tmp3(3)
            tmp3(0) = 0
            tmp3(1) = 0
            tmp3(2) = 0
            tmp3(3) = 0

            tmp3 = BitConverter.GetBytes(m_bfMiddleFile2.Total30Delta.GasDeff)
            tmp(11255304) = tmp3(0)
            tmp(11255305) = tmp3(1)
            tmp(11255306) = tmp3(2)
            tmp(11255307) = tmp3(3)
            tmp3(0) = 0
            tmp3(1) = 0
            tmp3(2) = 0
            tmp3(3) = 0


            '***  1日	差分  ***
            tmp3 = BitConverter.GetBytes(m_bfMiddleFile2.TotalDeltaDay.GenerateDeff)
            tmp(11255308) = tmp3(0)
            tmp(11255309) = tmp3(1)
            tmp(11255310) = tmp3(2)
            tmp(11255311) = tmp3(3)
            tmp3(0) = 0
            tmp3(1) = 0
            tmp3(2) = 0
            tmp3(3) = 0

            tmp3 = BitConverter.GetBytes(m_bfMiddleFile2.TotalDeltaDay.SellEleDeff)
            tmp(11255312) = tmp3(0)
            tmp(11255313) = tmp3(1)
            tmp(11255314) = tmp3(2)
            tmp(11255315) = tmp3(3)
            tmp3(0) = 0
            tmp3(1) = 0
            tmp3(2) = 0
            tmp3(3) = 0

            tmp3 = BitConverter.GetBytes(m_bfMiddleFile2.TotalDeltaDay.BuyEleDeff)
            tmp(11255316) = tmp3(0)
            tmp(11255317) = tmp3(1)
            tmp(11255318) = tmp3(2)
            tmp(11255319) = tmp3(3)
            tmp3(0) = 0
            tmp3(1) = 0
            tmp3(2) = 0
            tmp3(3) = 0

            tmp3 = BitConverter.GetBytes(m_bfMiddleFile2.TotalDeltaDay.OutSideEleDeff)
            tmp(11255320) = tmp3(0)
            tmp(11255321) = tmp3(1)
            tmp(11255322) = tmp3(2)
            tmp(11255323) = tmp3(3)
            tmp3(0) = 0
            tmp3(1) = 0
            tmp3(2) = 0
            tmp3(3) = 0

            tmp3 = BitConverter.GetBytes(m_bfMiddleFile2.TotalDeltaDay.WaterDeff)
            tmp(11255324) = tmp3(0)
            tmp(11255325) = tmp3(1)
            tmp(11255326) = tmp3(2)
            tmp(11255327) = tmp3(3)
            tmp3(0) = 0
            tmp3(1) = 0
            tmp3(2) = 0
            tmp3(3) = 0


            tmp3 = BitConverter.GetBytes(m_bfMiddleFile2.TotalDeltaDay.GasDeff)
            tmp(11255328) = tmp3(0)
            tmp(11255329) = tmp3(1)
            tmp(11255330) = tmp3(2)
            tmp(11255331) = tmp3(3)
            tmp3(0) = 0
            tmp3(1) = 0
            tmp3(2) = 0
            tmp3(3) = 0

            '***  1月	差分  ***
            tmp3 = BitConverter.GetBytes(m_bfMiddleFile2.ToataDeltaMonth.GenerateDeff)
            tmp(11255332) = tmp3(0)
            tmp(11255333) = tmp3(1)
            tmp(11255334) = tmp3(2)
            tmp(11255335) = tmp3(3)
            tmp3(0) = 0
            tmp3(1) = 0
            tmp3(2) = 0
            tmp3(3) = 0

            tmp3 = BitConverter.GetBytes(m_bfMiddleFile2.ToataDeltaMonth.SellEleDeff)
            tmp(11255336) = tmp3(0)
            tmp(11255337) = tmp3(1)
            tmp(11255338) = tmp3(2)
            tmp(11255339) = tmp3(3)
            tmp3(0) = 0
            tmp3(1) = 0
            tmp3(2) = 0
            tmp3(3) = 0


            tmp3 = BitConverter.GetBytes(m_bfMiddleFile2.ToataDeltaMonth.BuyEleDeff)
            tmp(11255340) = tmp3(0)
            tmp(11255341) = tmp3(1)
            tmp(11255342) = tmp3(2)
            tmp(11255343) = tmp3(3)
            tmp3(0) = 0
            tmp3(1) = 0
            tmp3(2) = 0
            tmp3(3) = 0

            tmp3 = BitConverter.GetBytes(m_bfMiddleFile2.ToataDeltaMonth.OutSideEleDeff)
            tmp(11255344) = tmp3(0)
            tmp(11255345) = tmp3(1)
            tmp(11255346) = tmp3(2)
            tmp(11255347) = tmp3(3)
            tmp3(0) = 0
            tmp3(1) = 0
            tmp3(2) = 0
            tmp3(3) = 0

            tmp3 = BitConverter.GetBytes(m_bfMiddleFile2.ToataDeltaMonth.WaterDeff)
            tmp(11255348) = tmp3(0)
            tmp(11255349) = tmp3(1)
            tmp(11255350) = tmp3(2)
            tmp(11255351) = tmp3(3)
            tmp3(0) = 0
            tmp3(1) = 0
            tmp3(2) = 0
            tmp3(3) = 0


            tmp3 = BitConverter.GetBytes(m_bfMiddleFile2.ToataDeltaMonth.GasDeff)
            tmp(11255352) = tmp3(0)
            tmp(11255353) = tmp3(1)
            tmp(11255354) = tmp3(2)
            tmp(11255355) = tmp3(3)
            tmp3(0) = 0
            tmp3(1) = 0
            tmp3(2) = 0
            tmp3(3) = 0

            '***
            'MIDDLE_FILE_LENGTH_END
            '11255356
            '***

            'ファイルにバイト配列を書き込み
            OutStream = New FileStream(strFilePath, FileMode.Create, FileAccess.Write)
            ' The whole image goes out in one Write of tmp.Length bytes, so the file length is
            ' always the array length.
            OutStream.Write(tmp, 0, tmp.Length)
            ' Close flushes the stream's buffer and releases the file handle.
            OutStream.Close()
            OutStream.Dispose()

            ' blnResult becomes True only after both the write and the close have completed.
            blnResult = True

        Catch ex As Exception

            ' Index errors from a size mismatch between the arrays and the fixed offsets also end
            ' here, with the result still False.
            If OutStream IsNot Nothing Then OutStream.Close()
            ' The message is fixed text and does not include the exception's details. The caller
            ' receives False.
            MsgBox("Write Error")
        End Try

        '書き込み結果を返す

        Return blnResult

    End Function
End Module
