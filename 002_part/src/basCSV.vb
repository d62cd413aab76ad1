''' <summary>
''' Writes the last transfer (m_bfMiddleFile1, filled by RecvDataMove) as a CSV file: one row per
''' item, the ID_CSV_* text of basResource as the first cell, then its value(s). Flag values are
''' written as the words the ID_CSV_* resources name for them (value 0 = first word, 1 = second...),
''' other values as numbers; device years count from 1995. The file is Shift_JIS.
''' </summary>
Module basCSV

    ''' <summary>
    ''' Shared by every row helper: DataSaveCSVFile creates it before the first row and sets it to
    ''' Nothing after writing or on error, so the helpers can only be used inside that call.
    ''' </summary>
    Private m_sbCSV As System.Text.StringBuilder

    '*---------------------------------------------------------------------------
    '* 　概　　要：CSVファイル出力　（戻り値 0:正常　-1:エラー）
    '*---------------------------------------------------------------------------
    Public Function DataSaveCSVFile(ByVal strFileName As String, ByVal iCSVoutput As Short) As Short
        On Error GoTo ErrorHandler
        Dim i As Integer
        ' Per-terminal values are collected here so that each of the three rows below gets six
        ' cells, one per terminal.
        Dim v1(5), v2(5), v3(5) As Object

        ' A fresh builder for each call keeps rows from an earlier export out of this file.
        m_sbCSV = New System.Text.StringBuilder

        With m_bfMiddleFile1.LatestSetting
            '機器識別・動作状況
            CSVRow(ID_CSV_EEPROMVER, Hex2(.ManagementData.EEPROMVersion(0)), Hex2(.ManagementData.EEPROMVersion(1)))
            CSVRow(ID_CSV_CHECKCOAD, Hex2(.OperateState.CheckCoad(0)), Hex2(.OperateState.CheckCoad(1)))
            With .OperateState.OparateStartDate
                ' Date and time go into one cell with seconds padded; for example Year 20, Month
                ' 4, Day 1, Hour 9, Minutes 5, Second 7 give "2015/4/1 9:05:07".
                CSVRow(ID_CSV_OPERATESTART_DAY, CSVDate(.Year_Renamed, .Month_Renamed, .Day_Renamed) & " " & CSVTime(.Hour_Renamed, .Minutes) & ":" & Format(.Second_Renamed, "00"))
            End With
            With .OperateState.LastOperateDate
                CSVRow(ID_CSV_LASTOPERATION_DAY, CSVDate(.Year_Renamed, .Month_Renamed, .Day_Renamed) & " " & CSVTime(.Hour_Renamed, .Minutes) & ":" & Format(.Second_Renamed, "00"))
            End With
            With .OperateState
                CSVRow(ID_CSV_RECV_PROBABILITY, .ReceptionProbability)
                ' Value 0 writes the ID_CSV_OFF text and 1 writes the ID_CSV_ON text; any other
                ' value is written as a plain number.
                CSVRow(ID_CSV_DEMODATA, CSVWord(.Demo, ID_CSV_OFF, ID_CSV_ON))
                CSVRow(ID_CSV_PARENTS_SELECT, CSVWord(.Parents, ID_CSV_PARENTS, ID_CSV_CHILD))
                CSVRow(ID_CSV_CHILD_DISPLAY, CSVWord(.IndicateRelay, ID_CSV_RERAY_NONE, ID_CSV_RERAY_EXIST))
                CSVRow(ID_CSV_GENESTART_EVENT_FLAG, CSVWord(.GenerateStart_Record, ID_CSV_NO_BIGINING, ID_CSV_BIGINING))
                CSVRow(ID_CSV_GENEEND_EVENT_FLAG, CSVWord(.GenerateEnd_Record, ID_CSV_NO_BIGINING, ID_CSV_BIGINING))
                CSVRow(ID_CSV_GENEANNI_EVENT_FLAG, CSVWord(.GenerateAnniversary_Record, ID_CSV_NO_BIGINING, ID_CSV_BIGINING))
                CSVRow(ID_CSV_ADDTION_CONG, .AdditionGenerateArrive_Record)
                CSVRow(ID_CSV_CHILD_INIT_FLAG, .ChildInitEndFlag)
            End With

            'キャリブレーション
            CSVRow(ID_CSV_CALIBRATION)
            CSVRow(ID_CSV_TOUCHPANEL_1, .CalibrationValue.TPanelAdjustment_1)
            CSVRow(ID_CSV_TOUCHPANEL_2, .CalibrationValue.TPanelAdjustment_2)
            CSVRow(ID_CSV_TOUCHPANEL_3, .CalibrationValue.TPanelAdjustment_3)
            CSVRow(ID_CSV_TOUCHPANEL_4, .CalibrationValue.TPanelAdjustment_4)

            '過去のエラー（区分・詳細・発生日時）
            CSVRow(ID_CSV_LATESTERROR_NO, .PastError.LatestErrorNo)
            ' Entries 0 to 49 are all written whatever the value of LatestErrorNo, one row each:
            ' divide code and detail code in hex, then date and time without seconds.
            For i = 0 To 49
                With .PastError.ErrorDate(i)
                    CSVRow(ID_CSV_PASTERROR, Hex2(.ErrorCoadDivide), Hex2(.ErrorCoadDetail), CSVDate(.ErrorDate.Year_Renamed, .ErrorDate.Month_Renamed, .ErrorDate.Day_Renamed) & " " & CSVTime(.ErrorDate.Hour_Renamed, .ErrorDate.Minutes))
                End With
            Next

            '初期設定
            With .InitialSetting
                CSVRow(ID_CSV_INITIAL_SETTING)
                CSVRow(ID_CSV_SENDSENSOUR_CAPA, CSVWord(.SensorCapacity, ID_CSV_300, ID_CSV_440))
                CSVRow(ID_CSV_SOLAR_CAPA, .SolarBattelyCapa)
                CSVRow(ID_CSV_SETTING_DAY, CSVDate(.SettingDay.Year_Renamed, .SettingDay.Month_Renamed, .SettingDay.Day_Renamed))
                ' The four area values become four cells on one row.
                CSVRow(ID_CSV_INHABITABLE_AREA, .InhabitableArea(0), .InhabitableArea(1), .InhabitableArea(2), .InhabitableArea(3))
                CSVRow(ID_CSV_OUTSIDE_GENEFLAG, CSVWord(.OutsideGenerate_Flag, ID_CSV_INVALIDITY, ID_CSV_AVAILABLE))
                CSVRow(ID_CSV_OUTSIDDE_GENE_CAPA, .OutSideGenerate_Capa)
                CSVRow(ID_CSV_WATERSENSOUR_FLAG, CSVWord(.WaterSensor_Flag, ID_CSV_INVALIDITY, ID_CSV_AVAILABLE))
                CSVRow(ID_CSV_GASSEUNSOR_FLAG, CSVWord(.GasSensor_Flag, ID_CSV_INVALIDITY, ID_CSV_AVAILABLE))
                CSVRow(ID_CSV_REGULARCHECK_FLAG, CSVWord(.RegularCheckDisp_Flag, ID_CSV_INVALIDITY, ID_CSV_AVAILABLE))
            End With

            '子ナビ端末バージョン（6台分を1行に）
            For i = 0 To 5
                v1(i) = .TermVersion(i).TermEnd
                ' TermKind 0 to 3 maps to the four words given; any other value appears as its
                ' number.
                v2(i) = CSVWord(.TermVersion(i).TermKind, ID_CSV_STANDARD_SEND, ID_CSV_GAS_WATER_SEND, ID_CSV_RELAY_MACHINE, ID_CSV_VIRTUAL_NAVI)
                ' The two firmware bytes are joined into one four-digit hex cell, for example 1
                ' and 42 give "012A".
                v3(i) = Hex2(.TermVersion(i).FrmVersion(0)) & Hex2(.TermVersion(i).FrmVersion(1))
            Next
            CSVRow(ID_CSV_TERM_VERSION)
            ' v1 is already an Object array, so it is passed as the ParamArray itself and spreads
            ' into six cells instead of one.
            CSVRow(ID_CSV_TERM, v1)
            CSVRow(ID_CSV_MODEL, v2)
            CSVRow(ID_CSV_VERSION, v3)

            '中継器設定（2台分を1行に）
            CSVRow(ID_CSV_CONN_MACHINE_COMPOSE)
            ' Both relays share one row: Model 0 to 2 picks one of three words for each, and
            ' anything else is written as a number.
            CSVRow(ID_CSV_SEND_ATTRIBUTE, CSVWord(.Trancemit(0).Model, ID_CSV_BIG_CAPACITY, ID_CSV_GENE_INPUT_NONE, ID_CSV_INPUT_NONE), CSVWord(.Trancemit(1).Model, ID_CSV_BIG_CAPACITY, ID_CSV_GENE_INPUT_NONE, ID_CSV_INPUT_NONE))
            CSVRow(ID_CSV_SETTING_STATE, CSVWord(.Trancemit(0).SetiingState, ID_CSV_NONE, ID_CSV_SET_END), CSVWord(.Trancemit(1).SetiingState, ID_CSV_NONE, ID_CSV_SET_END))
            CSVRow(ID_CSV_SHORT_ADDRESS, .Trancemit(0).ShortAddress, .Trancemit(1).ShortAddress)
            CSVRow(ID_CSV_ATTACH_EQUIP, .Trancemit(0).AttachDevice, .Trancemit(1).AttachDevice)

            '入力属性設定
            With .InputAttributeSetting
                CSVRow(ID_CSV_INPUT_SETTING)
                CSVRow(ID_CSV_PAWACON_1, CSVWord(.Pawacon1, ID_CSV_OUTSIDE_GENERATE, ID_CSV_PAWACON))
                CSVRow(ID_CSV_PAWACON_2, CSVWord(.Pawacon2, ID_CSV_OUTSIDE_GENERATE, ID_CSV_PAWACON))
                CSVRow(ID_CSV_ENCHANT_CT, CSVWord(.EnhancingCT, ID_CSV_STANDARD, ID_CSV_ENCHANT, ID_CSV_PUBLIC_INDUSTORY, ID_CSV_ENCHANT_2))
                CSVRow(ID_CSV_GAS, CSVWord(.Gas, ID_CSV_NONE, ID_CSV_POSSIBLE))
                CSVRow(ID_CSV_WATER, CSVWord(.WaterService, ID_CSV_NONE, ID_CSV_POSSIBLE))
            End With

            'システム設定
            With .SystemSetting
                CSVRow(ID_CSV_SYSTEM_SETTING)
                CSVRow(ID_CSV_DISP_STYLE, .DispStyle)
                ' Wallpaper value 0 to 4 maps to the five wallpaper words.
                CSVRow(ID_CSV_WALLPAPER_SELECT, CSVWord(.WallPaper, ID_CSV_WALLPAPER_1, ID_CSV_WALLPAPER_2, ID_CSV_WALLPAPER_3, ID_CSV_WALLPAPER_4, ID_CSV_WALLPAPER_5))
                CSVRow(ID_CSV_GENERATE_SCALL, .GenarateScall)
                CSVRow(ID_CSV_CONSUME_SCALE, .ConsumptionScall)
                CSVRow(ID_CSV_GRAPH_DISP_FLAG, CSVWord(.GraphDisplay, ID_CSV_TOTAL, ID_CSV_INDEIVIDUAL))
                ' Scale value 0 to 3 maps to the four volume words; the gas row below uses the
                ' same mapping.
                CSVRow(ID_CSV_WATER_SCALL, CSVWord(.WaterScall, ID_CSV_20M3, ID_CSV_50M3, ID_CSV_100M3, ID_CSV_150M3))
                CSVRow(ID_CSV_GAS_SCALL, CSVWord(.GasScall, ID_CSV_20M3, ID_CSV_50M3, ID_CSV_100M3, ID_CSV_150M3))
                CSVRow(ID_CSV_BRIGHT_REGULATION, .BrightRegulation)
                CSVRow(ID_CSV_BACKRIGHT_STATE, .BackRight_Action)
                ' Time value 0 to 3 maps to the four duration words.
                CSVRow(ID_CSV_BACKRIGHT_TIME, CSVWord(.BackRight_Time, ID_CSV_10SECOND, ID_CSV_1MINUTE, ID_CSV_10MINUTES, ID_CSV_ALLWAYS))
                CSVRow(ID_CSV_ILLUMINATE, .Illumination)
                CSVRow(ID_CSV_SELL_GENE_SCALL, .SellElectric_Scall)
                CSVRow(ID_CSV_BUY_GENE_SCALL, .BuyElectric_Scall)
                CSVRow(ID_CSV_VOLUME, CSVWord(.Volume, ID_CSV_LARGE_VOLUME, ID_CSV_MIDDLE_VOLUME, ID_CSV_SMALL_VOLUME, ID_CSV_MUFFLER))
                CSVRow(ID_CSV_TVOUTPUT_FLAG, CSVWord(.TVSound_Flag, ID_CSV_OFF, ID_CSV_ON))
                CSVRow(ID_CSV_IMAGE_CHANGE_FLAG, CSVWord(.DisplayChange_Flag, ID_CSV_OFF, ID_CSV_ON))
                ' The start and end times are written without seconds, for example hour 22 and
                ' minutes 0 give "22:00".
                CSVRow(ID_CSV_IMAGE_CHANGE_STRATTIME, CSVTime(.DisplayChange_StartTime.Hour_Renamed, .DisplayChange_StartTime.Minutes))
                CSVRow(ID_CSV_IMAGE_CHANGE_ENDTIME, CSVTime(.DiaplayChange_EndTime.Hour_Renamed, .DiaplayChange_EndTime.Minutes))
                CSVRow(ID_CSV_CONGRATULATION_FLAG, CSVWord(.CongratulationFlag, ID_CSV_OFF, ID_CSV_ON))
            End With

            'インターネット設定
            With .InternetSetting
                CSVRow(ID_CSV_INTERNET_SETTING)
                CSVRow(ID_CSV_DHCPSERVER_FLAG, CSVWord(.DHCPServer_Flag, ID_CSV_OFF, ID_CSV_ON))
                CSVRow(ID_CSV_IPADDRESS, Join(New String() {.IPAddress(0), .IPAddress(1), .IPAddress(2), .IPAddress(3)}, "."))
                CSVRow(ID_CSV_SUBNETMASK, Join(New String() {.SubnetMask(0), .SubnetMask(1), .SubnetMask(2), .SubnetMask(3)}, "."))
                CSVRow(ID_CSV_DEFOULTGATEWAY, Join(New String() {.DefaultGateway(0), .DefaultGateway(1), .DefaultGateway(2), .DefaultGateway(3)}, "."))
                CSVRow(ID_CSV_DNSSERVER, Join(New String() {.DNSServer(0), .DNSServer(1), .DNSServer(2), .DNSServer(3)}, "."))
                CSVRow(ID_CSV_PLOXYSERVER, Join(New String() {.ProxyServer(0), .ProxyServer(1), .ProxyServer(2), .ProxyServer(3)}, "."))
            End With

            '省エネ設定
            With .EnergyConservationSetting
                CSVRow(ID_CSV_ENE_CONSERVATION)
                CSVRow(ID_CSV_ELE_TARGETVALUE, .EleTargetValue)
                CSVRow(ID_CSV_GAS_TARGETVALUE, .GasTargetValue)
                CSVRow(ID_CSV_WATER_TARGETVALUE, .WaterTargetValue)
                CSVRow(ID_CSV_GENE_EVENT_RECORD, .EleEventRecord)
                CSVRow(ID_CSV_GENE_IDEA_COUNTER, .EleIdeaCount)
                CSVRow(ID_CSV_GENE_INFO_FLAG, CSVWord(.EleInfoDisp_Flag, ID_CSV_NODISP, ID_CSV_DISP))
                CSVRow(ID_CSV_WATER_EVENT_RECORD, .WaterEventRecord)
                CSVRow(ID_CSV_WATER_IDEA_COUNTER, .WaterIdeaCount)
                CSVRow(ID_CSV_WATER_INFO_FLAG, CSVWord(.WaterInfoDisp_Flag, ID_CSV_NODISP, ID_CSV_DISP))
                CSVRow(ID_CSV_GAS_EVENT_RECORD, .GasEventRecord)
                CSVRow(ID_CSV_GAS_IDEA_COUNTER, .GasIdeaCount)
                CSVRow(ID_CSV_GAS_INFO_FLAG, CSVWord(.GasInfoDisp, ID_CSV_NODISP, ID_CSV_DISP))
            End With

            'バーチャルナビ設定
            With .VertualNaviSetting
                CSVRow(ID_CSV_VIRTUALNAVI_SETTING)
                CSVRow(ID_CSV_VIRTUALNAVI_VALID, CSVWord(.VertualNavi_Flag, ID_CSV_INVALIDITY, ID_CSV_AVAILABLE))
                CSVRow(ID_CSV_PSEUD_BATTERY_AZUMITH, CSVWord(.PseudoSolarbattery_Azimuth, ID_CSV_SOUTH, ID_CSV_SOUTHWEST))
                CSVRow(ID_CSV_PSEUD_BATTERY_ANGLE, CSVWord(.PseudoSolarbattery_Angle, ID_CSV_HORIZON, ID_CSV_TEN_DEGRESS, ID_CSV_TWENTY_DEGRESS, ID_CSV_THIRTY_DEGRESS, ID_CSV_FORTY_DEGRESS))
                CSVRow(ID_CSV_VIRTUAL_ROOF_AZUMITH, CSVWord(.VirtualRoof_Azimuth, ID_CSV_SOUTH, ID_CSV_SOUTHWEST))
                CSVRow(ID_CSV_VIRTUAL_ROOF_ANGLE, CSVWord(.VirtualRoof_Angle, ID_CSV_HORIZON, ID_CSV_TEN_DEGRESS, ID_CSV_TWENTY_DEGRESS, ID_CSV_THIRTY_DEGRESS, ID_CSV_FORTY_DEGRESS))
                CSVRow(ID_CSV_MULTI_RESPECT_FLAG, CSVWord(.SidesArrangement_Flag, ID_CSV_SINGLE_RESPECT, ID_CSV_MULTI_RESPECT))
                CSVRow(ID_CSV_CURRENT_VALUE, .CurrentValue)
                CSVRow(ID_CSV_BASIC_OFFSET, .BasicOffset)
            End With
        End With

        With m_bfMiddleFile1.LatestValue
            '最新値（積算）
            CSVRow(ID_CSV_LATEST_ADDTION_VALUE)
            With .LatestAdditionValue
                ' Writes six rows, one per total, with the water and gas totals split into three
                ' byte cells each.
                CSVAddition(.AdditionGenerate, .AdditionSellEle, .AdditionBuyEle, .AdditionOutSide_Generate, .AdditionWater, .AdditionGas)
            End With
            '本日・今月・今年
            CSVRow(ID_CSV_LATEST_DAY_VALUE)
            With .LatestValueDay
                CSVRow(ID_CSV_PEAK_GENERATE, .PeakGenerate_Day)
                CSVRow(ID_CSV_PEAK_TIME, CSVTime(.PeakTime_Day.Hour_Renamed, .PeakTime_Day.Minutes))
                CSVRow(ID_CSV_MAX_TEMPERATURE, .MaxTemperature_Day)
                CSVRow(ID_CSV_MIN_TEMPERATURE, .MinTemperature_Day)
                CSVRow(ID_CSV_MAX_HUMIDITY, .MaxHumidity_Day)
                CSVRow(ID_CSV_MIN_HUMIDITY, .MinHumidity_Day)
            End With
            CSVRow(ID_CSV_LATEST_MONTH_VALUE)
            With .LatestValueMonth
                CSVRow(ID_CSV_PEAK_GENERATE, .PeakGenerate_Month)
                ' Month and day only, for example "7/15"; this record carries no year.
                CSVRow(ID_CSV_PEAK_MONTH_DAY, .PeakTime_Month.Month_Renamed & "/" & .PeakTime_Month.Day_Renamed)
                CSVRow(ID_CSV_MAX_TEMPERATURE, .MaxTemperature_Month)
                CSVRow(ID_CSV_MIN_TEMPERATURE, .MinTemperature_Month)
                CSVRow(ID_CSV_AVERAGE_HUMIDITY, .AveHumidity)
            End With
            CSVRow(ID_CSV_LATEST_YEAR_VALUE)
            With .LatestValueYear
                CSVRow(ID_CSV_PEAK_GENERATE, .PeakGenerate_Year)
                ' The stored year counts from 1995 like CSVDate, so 21 with month 8 gives
                ' "2016/8".
                CSVRow(ID_CSV_PEAK_YEAR_MONTH, (.PeakTime_Year.Year_Renamed + 1995) & "/" & .PeakTime_Year.Month_Renamed)
                CSVRow(ID_CSV_MAX_TEMPERATURE, .MaxTemperature_Year)
                CSVRow(ID_CSV_MIN_TEMPERATURE, .MinTemperature_Year)
                CSVRow(ID_CSV_AVERAGE_HUMIDITY, .AveHumidity)
            End With
        End With

        With m_bfMiddleFile1
            '前回30分の付加量・EEPROMアドレス・最新30分日時・累積差分
            CSVRow(ID_CSV_ADDITION_THIRTY_MINUTES)
            With .BeforeAddtionAmount
                CSVRow(ID_CSV_ADDTION_WATER, .AdditionWaterAmount_HalrHour(0), .AdditionWaterAmount_HalrHour(1), .AdditionWaterAmount_HalrHour(2))
                CSVRow(ID_CSV_ADDTION_GAS, .AdditionGasAmount_HalrHour(0), .AdditionGasAmount_HalrHour(1), .AdditionGasAmount_HalrHour(2))
            End With
            CSVRow(ID_CSV_EEPROM_ADDRESS, .EEPROMAddress)
            With .Latest30minDate
                CSVRow(ID_CSV_LATEST30MIN_DATE, CSVDate(.Year_Renamed, .Month_Renamed, .Day_Renamed) & " " & CSVTime(.Hour_Renamed, .Minutes) & ":" & Format(.Second_Renamed, "00"))
            End With
            CSVRow(ID_CSV_TOTAL30DIFF, .Total30Delta.WaterDeff, .Total30Delta.GasDeff)
            With .TotalDeltaDay
                ' All six differences for the day go on one row, in the same order as the monthly
                ' row below.
                CSVRow(ID_CSV_TOTALDIFF_DAY, .GenerateDeff, .SellEleDeff, .BuyEleDeff, .OutSideEleDeff, .WaterDeff, .GasDeff)
            End With
            With .ToataDeltaMonth
                CSVRow(ID_CSV_TOTALDIFF_MONTH, .GenerateDeff, .SellEleDeff, .BuyEleDeff, .OutSideEleDeff, .WaterDeff, .GasDeff)
            End With

            '35日分の30分データ（1行に1件、先頭は件番号）
            CSVRow(ID_CSV_DAY_MONITOR_GRAPH, CSVText(ID_CSV_GENE_MOMENT), CSVText(ID_CSV_SELL_MOMENT), CSVText(ID_CSV_BUY_MOMENT), CSVText(ID_CSV_OUTGENE_MOMENT), CSVText(ID_CSV_TEMPERATURE), CSVText(ID_CSV_HUMIDITY), CSVText(ID_CSV_WATER_CONS), CSVText(ID_CSV_GAS_CONS))
            ' 1680 entries, 35 days of 48 half-hour slots each, with one row per entry.
            For i = 0 To 1679
                With .DayData_35Day(i)
                    ' The first cell is the array index, not a timestamp.
                    CSVLine(CStr(i), .GenerateEle_HalfHour, .SellEle_HalfHour, .BuyEle_HalfHour, .OutSide_Generate_Day, .Temperature_HalfHour, .Humidity_HalfHour, .UseWater_HalfHour, .UseGas_HalfHour)
                End With
            Next

            '前日までの積算
            CSVRow(ID_CSV_BEFOR_DAY_ADDTION)
            With .AddtionAmount_DayBefore
                CSVAddition(.AdditionGenerate_Day, .AdditionSellEle_Day, .AdditionBuyEle_Day, .AdditionOutSide_Generate_Day, .AdditionWater_Day, .AdditionGas_Day)
            End With

            '13ヶ月分の日データ（1行に1日、先頭は年月日）
            CSVRow(ID_CSV_MONTH_MONITOR_GRAPH, CSVText(ID_CSV_ADDTION_GENE), CSVText(ID_CSV_ADDTION_SELL_GENE), CSVText(ID_CSV_ADDTION_BUY_GENE), CSVText(ID_CSV_ADDTION_OUTSIDE_GENE), CSVText(ID_CSV_PEAK_GENERATE), CSVText(ID_CSV_PEAK_TIME), CSVText(ID_CSV_MAX_TEMPERATURE), CSVText(ID_CSV_MIN_TEMPERATURE), CSVText(ID_CSV_AVERAGE_HUMIDITY), CSVText(ID_CSV_DIFF_ELE), CSVText(ID_CSV_DIFF_GAS), CSVText(ID_CSV_DIFF_WATER), CSVText(ID_CSV_ADDWATER_CONS), CSVText(ID_CSV_ADDGAS_CONS))
            ' 400 daily entries, one row each.
            For i = 0 To 399
                With .AddtionAmount_13Mon(i)
                    ' A date cell followed by 14 values in the column order of the header row
                    ' above, with the peak time as "h:mm".
                    CSVLine(CSVDate(.Date_Renamed.Year_Renamed, .Date_Renamed.Month_Renamed, .Date_Renamed.Day_Renamed), .AdditionGenerate, .AdditionSellEle, .AdditionBuyEle, .AdditionOutSide_Generate, .PeakGenerate, CSVTime(.PeakTime.Hour_Renamed, .PeakTime.Minutes), .MaxTemperature, .MinTemperature, .AveHumidity, .EleAccumulationDiff, .GasAccumulationDiff, .WaterAccumulationDiff, .AdditionWater, .AdditionGas)
                End With
            Next

            '前月までの積算
            CSVRow(ID_CSV_BEFORE_MONTH_ADDTION)
            With .AddtionAmount_MonthBefore
                CSVAddition(.AdditionGenerate_Day, .AdditionSellEle_Day, .AdditionBuyEle_Day, .AdditionOutSide_Generate_Day, .AdditionWater_Day, .AdditionGas_Day)
            End With

            '5年分の月データ（1行に1ヶ月、先頭は年月）
            CSVRow(ID_CSV_YEAR_MONITOR_GRAPH, CSVText(ID_CSV_ADDTION_GENE), CSVText(ID_CSV_ADDTION_SELL_GENE), CSVText(ID_CSV_ADDTION_BUY_GENE), CSVText(ID_CSV_ADDTION_OUTSIDE_GENE), CSVText(ID_CSV_PEAK_GENERATE), CSVText(ID_CSV_PEAK_MONTH_DAY), CSVText(ID_CSV_MAX_TEMPERATURE), CSVText(ID_CSV_MIN_TEMPERATURE), CSVText(ID_CSV_AVERAGE_HUMIDITY), CSVText(ID_CSV_ADDWATER_CONS), CSVText(ID_CSV_ADDGAS_CONS), CSVText(ID_CSV_DIFF_ELE), CSVText(ID_CSV_DIFF_GAS), CSVText(ID_CSV_DIFF_WATER))
            ' 60 monthly entries, five years of twelve months.
            For i = 0 To 59
                With .AddtionAmount_5Year(i)
                    ' The first cell is the year counted from 1995 and the month; the peak day is
                    ' written as month/day.
                    CSVLine((.Years.Year_Renamed + 1995) & "/" & .Years.Month_Renamed, .AddtionGenerate, .AddtionSellEle, .AddtionBuyEle, .AdditionOutSide_Generate, .PeakGenerate, .PeakDays.Month_Renamed & "/" & .PeakDays.Day_Renamed, .MaxTemperature, .MinTemperature, .AveHumidity, .AddtionWater, .AddtionGas, .EleAccumulation, .GasAccumulation, .WaterAccumulation)
                End With
            Next
        End With

        ' The whole text is written at once in code page 932, replacing any existing file of that
        ' name.
        System.IO.File.WriteAllText(strFileName, m_sbCSV.ToString(), System.Text.Encoding.GetEncoding(932))
        ' Releasing the builder makes any later helper call outside DataSaveCSVFile fail rather
        ' than append to an old export.
        m_sbCSV = Nothing
        DataSaveCSVFile = 0
        Exit Function

' Reached from any row or from the write; the partial text is dropped and the caller gets -1 after
' the message.
ErrorHandler:
        m_sbCSV = Nothing
        MsgBox(My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_CREATE_CSV), MsgBoxStyle.Exclamation, My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_TITLE))
        DataSaveCSVFile = -1
    End Function

    ' 積算値6項目（発電・売電・買電・外部発電・水道3バイト・ガス3バイト）
    Private Sub CSVAddition(ByVal lngGene As Integer, ByVal lngSell As Integer, ByVal lngBuy As Integer, ByVal lngOutside As Integer, ByVal bytWater() As Byte, ByVal bytGas() As Byte)
        ' Four totals as single cells, then water and gas each spread over three cells holding
        ' their raw bytes, not a combined number.
        CSVRow(ID_CSV_ADDTION_GENE, lngGene)
        CSVRow(ID_CSV_ADDTION_SELL_GENE, lngSell)
        CSVRow(ID_CSV_ADDTION_BUY_GENE, lngBuy)
        CSVRow(ID_CSV_ADDTION_OUTSIDE_GENE, lngOutside)
        CSVRow(ID_CSV_ADDTION_WATER, bytWater(0), bytWater(1), bytWater(2))
        CSVRow(ID_CSV_ADDTION_GAS, bytGas(0), bytGas(1), bytGas(2))
    End Sub

    ' 1行：項目名（リソース）,値,値...
    Private Sub CSVRow(ByVal lngID As Integer, ByVal ParamArray vValues() As Object)
        CSVLine(CSVText(lngID), vValues)
    End Sub

    ''' <summary>
    ''' Writes the first cell, then a comma and the CStr text of each value, and ends the row with
    ''' CRLF; with no values the row is just the label.
    ''' </summary>
    Private Sub CSVLine(ByVal strFirst As String, ByVal ParamArray vValues() As Object)
        Dim vValue As Object
        m_sbCSV.Append(strFirst)
        For Each vValue In vValues
            m_sbCSV.Append(",").Append(CStr(vValue))
        Next
        m_sbCSV.Append(vbCrLf)
    End Sub

    ''' <summary>
    ''' The resource key is "str" followed by the ID, so ID 12 reads the string "str12".
    ''' </summary>
    Private Function CSVText(ByVal lngID As Integer) As String
        CSVText = My.Resources.ResourceManager.GetString("str" & CStr(lngID))
    End Function

    ' フラグ値 → 文字列（0:1番目 1:2番目…　範囲外は数値のまま）
    Private Function CSVWord(ByVal intValue As Integer, ByVal ParamArray lngIDs() As Integer) As String
        If intValue >= 0 And intValue <= UBound(lngIDs) Then
            CSVWord = CSVText(lngIDs(intValue))
        Else
            CSVWord = CStr(intValue)
        End If
    End Function

    ' 年は1995年からの年数
    Private Function CSVDate(ByVal bytYear As Byte, ByVal bytMonth As Byte, ByVal bytDay As Byte) As String
        CSVDate = (bytYear + 1995) & "/" & bytMonth & "/" & bytDay
    End Function

    ''' <summary>
    ''' Hours are not padded but minutes are, so 9 and 5 give "9:05".
    ''' </summary>
    Private Function CSVTime(ByVal bytHour As Byte, ByVal bytMinutes As Byte) As String
        CSVTime = bytHour & ":" & Format(bytMinutes, "00")
    End Function

    ''' <summary>
    ''' A leading zero is added and the last two characters kept, so 10 gives "0A" and 255 gives
    ''' "FF".
    ''' </summary>
    Private Function Hex2(ByVal bytValue As Byte) As String
        Hex2 = Right("0" & Hex(bytValue), 2)
    End Function

End Module
