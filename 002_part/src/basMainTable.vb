' Lays out a fixed byte image of device data as named constants and matching structures: each
' BUFSIZ constant is a block's byte length and each MEMPOS constant is that block's starting
' offset. The structures copy each block field by field in the same order, and their Byte, Short
' and Integer fields add up to the BUFSIZ values. The three large history tables get their
' dimensions from DAY366, MONTH12 and YEAR51. Array fields start as Nothing, so the Initialize
' subs must be run before any of them is indexed; the two top-level records pass Initialize down
' to most of their members.
Option Strict Off
Option Explicit On
''' <summary>
''' Module scope makes every constant and structure below usable across the program without
''' qualification.
''' </summary>
Module basMainTable

	'*---------------------------------------------------------------------------
	'* 　概　　要：グローバル変数宣言
	'*---------------------------------------------------------------------------
	Public Const DAY366 As Long = 366
    ''' <summary>
    ''' Months per year; used as the month dimension of the yearly summary table, so 12
    ''' AddtionAmountMonth_tbl records make up one year.
    ''' </summary>
    Public Const MONTH12 As Long = 12
	''' <summary>
	''' Year dimension shared by the 30-minute, daily and monthly tables; changing it changes three
	''' BUFSIZ products and every MEMPOS after the first table.
	''' </summary>
	Public Const YEAR51 As Long = 51

    '2015.04.28 下位でもコンパイルエラーが発生しないように追加　Start
    '-------------------
    ' Actionスクリプト-よりコピペ
    '-------------------
'==============================================================================
'	メモリマップ変数定義
'==============================================================================
'	--------------------------------------------------------------------------
'		定数定義(サイズ)
'	--------------------------------------------------------------------------

    Public Const BUFSIZ_LATESTSET_PASTERROR_ERRORDATE As Long = 8
    ''' <summary>
    ''' Entry count of the past-error log, matching PastError_tbl.ErrorDate, which is declared with
    ''' upper bound 49 and so holds 50 entries; width of one entry is 8 bytes, that is 2 code bytes
    ''' plus a 6-byte DateTime_tbl.
    ''' </summary>
    Public Const ARRAYSIZ_LATESTSET_PASTERROR_ERRORDATE As Long = 50

    ''' <summary>
    ''' One TermVersion_tbl is 1+1+2 = 4 bytes, and six of them give the 24 bytes of
    ''' BUFSIZ_LATESTSET_TERMVERSION.
    ''' </summary>
    Public Const BUFSIZ_LATESTSET_TERMVERSION_DETAIL As Long = 4
    Public Const ARRAYSIZ_LATESTSET_TERMVERSION As Long = 6

    ''' <summary>
    ''' One Trancemit_tbl is 1+1+2+1+3 = 8 bytes, and two of them give the 16 bytes of
    ''' BUFSIZ_LATESTSET_TRANCEMIT.
    ''' </summary>
    Public Const BUFSIZ_LATESTSET_TRANCEMIT_DETAIL As Long = 8
    Public Const ARRAYSIZ_LATESTSET_TRANCEMIT As Long = 2

    ''' <summary>
    ''' One Data30min_tbl is three Shorts (6) plus six Bytes (6) = 12 bytes; 48 slots are the half
    ''' hours of one day, and a year has DAY366 days.
    ''' </summary>
    Public Const BUFSIZ_DATA30MIN_YEARDATA30MIN_DAYDATA30MIN_DETAIL As Long = 12
    Public Const ARRAYSIZ_DATA30MIN_YEARDATA30MIN_DAYDATA30MIN As Long = 48
    Public Const ARRAYSIZ_DATA30MIN_YEARDATA30MIN As Long = DAY366
    Public Const ARRAYSIZ_DATA30MIN As Long = YEAR51

    ''' <summary>
    ''' Width of one AddtionAmountDay_tbl: 4-byte date, five Shorts, 2-byte time, six Bytes and two
    ''' Shorts add up to 26.
    ''' </summary>
    Public Const BUFSIZ_YEARDATA1DAY_YEARDATA1DAY_DETAIL As Long = 26
    Public Const ARRAYSIZ_YEARDATA1DAY_YEARDATA1DAY As Long = DAY366
    Public Const ARRAYSIZ_YEARDATA1DAY As Long = YEAR51

    ''' <summary>
    ''' Width of one AddtionAmountMonth_tbl: 2-byte year-month, five Shorts, 2-byte month-day, four
    ''' Bytes and five Shorts add up to 28.
    ''' </summary>
    Public Const BUFSIZ_YEARDATA1YEAR_YEARDATA1YEAR_DETAIL As Long = 28
    Public Const ARRAYSIZ_YEARDATA1YEAR_YEARDATA1YEAR As Long = MONTH12
    Public Const ARRAYSIZ_YEARDATA1YEAR As Long = YEAR51
	'	--------------------------------------------------------------------------
	'	--------------------------------------------------------------------------
	Public Const BUFSIZ_LATESTSET_LATESTDAY As Long = 6
	''' <summary>
	''' Each size in this group equals the summed field widths of its structure; for example
	''' ManagementData_tbl is two 2-byte arrays = 4.
	''' </summary>
	Public Const BUFSIZ_LATESTSET_MANAGEMENTDATA As Long = 4
	Public Const BUFSIZ_LATESTSET_OPERATESTATE As Long = 24
	Public Const BUFSIZ_LATESTSET_CALIBRATIONVALUE As Long = 8
    ''' <summary>
    ''' 1 byte LatestErrorNo + 3 reserve bytes + 50 entries × 8 = 404.
    ''' </summary>
    Public Const BUFSIZ_LATESTSET_PASTERROR As Long = 404
	Public Const BUFSIZ_LATESTSET_INITIALSET As Long = 20
    Public Const BUFSIZ_LATESTSET_TERMVERSION As Long = 24
    Public Const BUFSIZ_LATESTSET_TRANCEMIT As Long = 16
	Public Const BUFSIZ_LATESTSET_INPUTATTRIBUTESET As Long = 8
	Public Const BUFSIZ_LATESTSET_SYSTEMSET As Long = 24
	Public Const BUFSIZ_LATESTSET_INTERNETSET As Long = 24
	Public Const BUFSIZ_LATESTSET_ENERGYCONSERVATIONSET As Long = 16
	Public Const BUFSIZ_LATESTSET_VERTUALNAVISET As Long = 8
    ''' <summary>
    ''' The 24-byte LatestAdditionValue_tbl plus the three 8-byte day, month and year blocks make up
    ''' the 48 bytes that LatestValue_table covers.
    ''' </summary>
    Public Const BUFSIZ_LATESTVALUE_LATESTADDITIONVALUE As Long = 24
    Public Const BUFSIZ_LATESTVALUE_LATESTVALUEDAY As Long = 8
    Public Const BUFSIZ_LATESTVALUE_LATESTVALUEMONTH As Long = 8
    Public Const BUFSIZ_LATESTVALUE_LATESTVALUEYEAR As Long = 8
	Public Const BUFSIZ_BEFOREADDTIONAMOUNT As Long = 8
	Public Const BUFSIZ_EEPROMADDRESS As Long = 4
    Public Const BUFSIZ_ADMININFO As Long = 10
    ''' <summary>
    ''' 12 bytes × 48 slots × 366 days × 51 years = 10751616.
    ''' </summary>
    Public Const BUFSIZ_DATA30MIN_YEARDATA30MIN_DAYDATA30MIN As Long = 10751616
    Public Const BUFSIZ_ADDTIONAMOUNT_DAYBEFORE As Long = 24
    ''' <summary>
    ''' 26 bytes × 366 days × 51 years = 485316.
    ''' </summary>
    Public Const BUFSIZ_YEARDATA1DAY_YEARDATA1DAY As Long = 485316
    Public Const BUFSIZ_ADDTIONAMOUNT_MONTHBEFORE As Long = 24
    ''' <summary>
    ''' 28 bytes × 12 months × 51 years = 17136.
    ''' </summary>
    Public Const BUFSIZ_YEARDATA1YEAR_YEARDATA1YEAR As Long = 17136
    Public Const BUFSIZ_LATEST30MINDATE As Long = 8
    Public Const BUFSIZ_TOTAL30DELTA As Long = 8
    Public Const BUFSIZ_TOTALDELTADAY As Long = 24
    ''' <summary>
    ''' The monthly delta block reuses TotalDelta_tbl, so it is the same 24 bytes as the daily one.
    ''' </summary>
    Public Const BUFSIZ_TOATADELTAMONTH As Long = 24

	'	--------------------------------------------------------------------------
	'		定数定義(メモリマップ：アドレス)
	'	--------------------------------------------------------------------------
	Public Const MEMPOS_LATESTSET_LATESTDAY As Long = 0
	''' <summary>
	''' Each offset from the start up to the 30-minute table equals the previous offset plus the
	''' previous BUFSIZ: 0+6 = 6, 6+4 = 10, 42+404 = 446.
	''' </summary>
	Public Const MEMPOS_LATESTSET_MANAGEMENTDATA As Long = 6
	Public Const MEMPOS_LATESTSET_OPERATESTATE As Long = 10
	Public Const MEMPOS_LATESTSET_CALIBRATIONVALUE As Long = 34
    Public Const MEMPOS_LATESTSET_PASTERROR As Long = 42
	Public Const MEMPOS_LATESTSET_INITIALSET As Long = 446
    Public Const MEMPOS_LATESTSET_TERMVERSION As Long = 466
    Public Const MEMPOS_LATESTSET_TRANCEMIT As Long = 490
	Public Const MEMPOS_LATESTSET_INPUTATTRIBUTESET As Long = 506
	Public Const MEMPOS_LATESTSET_SYSTEMSET As Long = 514
	Public Const MEMPOS_LATESTSET_INTERNETSET As Long = 538
	Public Const MEMPOS_LATESTSET_ENERGYCONSERVATIONSET As Long = 562
	Public Const MEMPOS_LATESTSET_VERTUALNAVISET As Long = 578
	''' <summary>
	''' The latest-value blocks begin right after the settings blocks, at 578 + 8 = 586.
	''' </summary>
	Public Const MEMPOS_LATESTVALUE_LATESTADDITIONVALUE As Long = 586
    Public Const MEMPOS_LATESTVALUE_LATESTVALUEDAY As Long = 610
    Public Const MEMPOS_LATESTVALUE_LATESTVALUEMONTH As Long = 618
    Public Const MEMPOS_LATESTVALUE_LATESTVALUEYEAR As Long = 626
	Public Const MEMPOS_BEFOREADDTIONAMOUNT As Long = 634
	Public Const MEMPOS_EEPROMADDRESS As Long = 642
    Public Const MEMPOS_ADMININFO_51_1 As Long = 646
    ''' <summary>
    ''' 646 + BUFSIZ_ADMININFO 10 = 656; the 30-minute table starts here.
    ''' </summary>
    Public Const MEMPOS_DATA30MIN_YEARDATA30MIN_DAYDATA30MIN As Long = 656
    Public Const MEMPOS_ADDTIONAMOUNT_DAYBEFORE As Long = 10752782
    ''' <summary>
    ''' From the day-before block down, each offset is again the previous plus its BUFSIZ: 10752782
    ''' + 24 = 10752806, then + 10 = 10752816.
    ''' </summary>
    Public Const MEMPOS_ADMININFO_51_2 As Long = 10752806
    Public Const MEMPOS_YEARDATA1DAY_YEARDATA1DAY As Long = 10752816
    Public Const MEMPOS_ADDTIONAMOUNT_MONTHBEFORE As Long = 11238132
    ''' <summary>
    ''' 11238132 + 24 = 11238156, and adding the 17136-byte yearly table gives 11255292 for the next
    ''' block.
    ''' </summary>
    Public Const MEMPOS_YEARDATA1YEAR_YEARDATA1YEAR As Long = 11238156
    Public Const MEMPOS_LATEST30MINDATE As Long = 11255292
    Public Const MEMPOS_TOTAL30DELTA As Long = 11255300
    Public Const MEMPOS_TOTALDELTADAY As Long = 11255308
    ''' <summary>
    ''' The last block ends at 11255332 + 24 = 11255356, the total length of the image.
    ''' </summary>
    Public Const MEMPOS_TOATADELTAMONTH As Long = 11255332
	'*---メモリーマップ日時関連情報構造体定義*---*---*---*---*---*---*---*---*
	Structure DateTimeRese_tbl
		''' <summary>
		''' Six one-byte date and time parts plus the 2-byte Reserve give 8 bytes, which matches
		''' BUFSIZ_LATEST30MINDATE.
		''' </summary>
		Dim Year_Renamed As Byte 	'０－９９（ＹＹ）
		Dim Month_Renamed As Byte 	'０１－１２（ＭＭ）
		Dim Day_Renamed As Byte 	'０１－３１（ＤＤ）
		Dim Hour_Renamed As Byte 	'０００－２３（ｈｈ）
		Dim Minutes As Byte 	'００－５９（ｍｍ）
		Dim Second_Renamed As Byte 	'００－５９（ｓｓ）
        ''' <summary>
        ''' VBFixedArray only fixes the length used by Microsoft.VisualBasic file I/O; the array
        ''' itself stays Nothing until Initialize runs ReDim.
        ''' </summary>
        <VBFixedArray(1)> Dim Reserve() As Byte '確保領域
        Public Sub Initialize()
            ReDim Reserve(1)
        End Sub
	End Structure
	
	'*---メモリーマップ機器識別符号構造体定義*---*---*---*---*---*---*---*---*
	Structure ManagementData_tbl
        ''' <summary>
        ''' Two 2-byte arrays give the 4-byte management block; both are allocated only by
        ''' Initialize.
        ''' </summary>
        <VBFixedArray(1)> Dim EEPROMVersion() As Byte 'EEPROMのバーション
        <VBFixedArray(1)> Dim Reserve() As Byte '確保
        Public Sub Initialize()
            ReDim EEPROMVersion(1)
            ReDim Reserve(1)
        End Sub
	End Structure
	
	'*---メモリーマップ動作状況関連録構造体定義*---*---*---*---*---*---*---*-
	Structure OperateState_tbl
        ''' <summary>
        ''' 2-byte CheckCoad + two 6-byte DateTimeSeco_tbl + ten Bytes = 24; CheckCoad is the only
        ''' array here, so it is the only field Initialize has to allocate.
        ''' </summary>
        <VBFixedArray(1)> Dim CheckCoad() As Byte 'チェックコード
		Dim OparateStartDate As DateTimeSeco_tbl '運転開始時日時
		Dim LastOperateDate As DateTimeSeco_tbl '前回運転時日時
		Dim ReceptionProbability As Byte 	'受信確送率
		Dim Demo As Byte 	'デモモード
		Dim Parents As Byte 	'親機確率
		Dim IndicateRelay As Byte 	'表示中継機
		Dim GenerateStart_Record As Byte 	'発電開始記録
		Dim GenerateEnd_Record As Byte 	'発電終了記録
		Dim GenerateAnniversary_Record As Byte 	'発電記念日配念記録
		Dim AdditionGenerateArrive_Record As Byte 	'発電量到達記録
		Dim ChildInitEndFlag As Byte 	 '子機初期登録状況完了
		Dim Reserve As Byte 	  '　確保
        Public Sub Initialize()
            ReDim CheckCoad(1)
        End Sub
	End Structure
	
	'*---メモリーマップ過去エラー録構造体定義*---*---*---*---*---*---*---*-
	Structure PastError_tbl
		''' <summary>
		''' Counts for the 404-byte block are 1 + 3 + 50 × 8.
		''' </summary>
		Dim LatestErrorNo As Byte 	'最新エラー番号
        <VBFixedArray(2)> Dim Reserve() As Byte 	'確保
        ''' <summary>
        ''' Each of the 50 entries is an 8-byte Error_tbl; Initialize creates the array, and each
        ''' entry holds only value fields, so it needs no further setup.
        ''' </summary>
        <VBFixedArray(49)> Dim ErrorDate() As Error_tbl 'エラー発生日時
        Public Sub Initialize()
            ReDim Reserve(2)
            ReDim ErrorDate(49)
        End Sub
	End Structure
	
	'*---メモリーマップ初期設定構造体定義*---*---*---*---*---*---*---*---*-
	Structure InitialSetting_tbl
		''' <summary>
		''' Byte and Short widths plus the 4-byte DateReserve_tbl and the 4-byte InhabitableArea add
		''' up to 20, which matches BUFSIZ_LATESTSET_INITIALSET.
		''' </summary>
		Dim SensorCapacity As Byte      'センサー容量
        Dim Reserve1 As Byte            '確保領域
        Dim SolarBattelyCapa As Short   '太陽盤容量
        Dim SettingDay As DateReserve_tbl     '設置日時
        <VBFixedArray(3)> Dim InhabitableArea() As Byte       '人居住地域
		Dim OutsideGenerate_Flag As Byte '発電機使用状況
		Dim Reserve2 As Byte '確保領域
        Dim OutSideGenerate_Capa As Short     '別置発電容量
		Dim WaterSensor_Flag As Byte '水道用センサー設置状況
		Dim GasSensor_Flag As Byte	'ガス用センサー設置状況
		Dim RegularCheckDisp_Flag As Byte	'点検案内通知表示
		Dim Reserve3 As Byte
        Public Sub Initialize()
            ReDim InhabitableArea(3)
        End Sub
	End Structure
	
	'*---メモリーマップ端末バージョン構造体定義*---*---*---*---*---*---*---*
	Structure TermVersion_tbl
		''' <summary>
		''' Four bytes per terminal entry; FrmVersion is allocated only by this structure's own
		''' Initialize.
		''' </summary>
		Dim TermEnd As Byte	'端末
        Dim TermKind As Byte '機種
        <VBFixedArray(1)> Dim FrmVersion() As Byte  'フォームバージョン
        Public Sub Initialize()
            ReDim FrmVersion(1)
        End Sub
	End Structure
	
	'*---メモリーマップ中継器設定構造体定義*---*---*---*---*---*---*---*---*
	Structure Trancemit_tbl
		''' <summary>
		''' Eight bytes per relay entry, with ShortAddress as a 2-byte Short at byte 2.
		''' </summary>
		Dim Model As Byte	'中継器機器
        Dim SetiingState As Byte '設定状況
        Dim ShortAddress As Short '短縮アドレス
        Dim AttachDevice As Byte '取り付け機器
        <VBFixedArray(2)> Dim Reserve() As Byte	'確保
        Public Sub Initialize()
            ReDim Reserve(2)
        End Sub
	End Structure
	
	'*---メモリーマップ入力設定項目構造体定義*---*---*---*---*---*---*---*---*
	Structure InputAttributeSetting_tbl
		''' <summary>
		''' Five one-byte inputs plus three reserve bytes = 8.
		''' </summary>
		Dim Pawacon1 As Byte
		Dim Pawacon2 As Byte        'パワーコンディショナー
		Dim EnhancingCT As Byte	    'ＣＴ
		Dim Gas As Byte	            'ガス
		Dim WaterService As Byte	'水道
        <VBFixedArray(2)> Dim Reserve() As Byte 	'確保
        Public Sub Initialize()
            ReDim Reserve(2)
        End Sub
	End Structure
	
	'*---メモリーマップシステム設定構造体定義*---*---*---*---*---*---*---*---*
	Structure SystemSetting_tbl
		''' <summary>
		''' Sixteen single Bytes, two 2-byte Time_tbl, CongratulationFlag and 3 reserve bytes = 24.
		''' </summary>
		Dim DispStyle As Byte 	'表示スタイル
		Dim WallPaper As Byte 	'壁紙
		Dim GenarateScall As Byte 	'発電スケール
		Dim ConsumptionScall As Byte 	'消費スケール
		Dim GraphDisplay As Byte 	'グラフ表示
		Dim WaterScall As Byte 	'水道スケール
		Dim GasScall As Byte 	'ガススケール
		Dim BrightRegulation As Byte 	'明るさ調節
		Dim BackRight_Action As Byte 	'背面ライト動作
		Dim BackRight_Time As Byte 	'背面ライト時間
		Dim Illumination As Byte 	'照度調節
		Dim SellElectric_Scall As Byte 	'売電スケール
		Dim BuyElectric_Scall As Byte 	'買電スケール
		Dim Volume As Byte 	        'ボリューム調節
		Dim TVSound_Flag As Byte 	'ＴＶ音
		Dim DisplayChange_Flag As Byte 	'画面自動切り換え
		''' <summary>
		''' Time_tbl holds hour and minute only, so display-switch times have a precision of one
		''' minute.
		''' </summary>
		Dim DisplayChange_StartTime As Time_tbl 	'開始時刻
		Dim DiaplayChange_EndTime As Time_tbl 	'終了時刻
		Dim CongratulationFlag As Byte  'おめでとうメッセーじ
        <VBFixedArray(2)> Dim Reserve() As Byte 	'確保
        Public Sub Initialize()
            ReDim Reserve(2)
        End Sub
	End Structure	
	
	'*---メモリーマップインターネット設定構造体定義*---*---*---*---*---*---*-
	Structure InternetSetting_tbl
		''' <summary>
		''' One flag byte, five 4-byte address arrays and 3 reserve bytes = 24; each address is held
		''' as four separate bytes in IPv4 octet order.
		''' </summary>
		Dim DHCPServer_Flag As Byte 	'ＤＨＣＰサーバー
        <VBFixedArray(3)> Dim IPAddress() As Byte 'IPアドレス
        <VBFixedArray(3)> Dim SubnetMask() As Byte 'サブネットマスク
        <VBFixedArray(3)> Dim DefaultGateway() As Byte 'デフォルトゲートウェイ
        <VBFixedArray(3)> Dim DNSServer() As Byte 'ＤＮＳサーバー
        <VBFixedArray(3)> Dim ProxyServer() As Byte 'プロキシサーバー
        <VBFixedArray(2)> Dim Reserve() As Byte 	'確保
        Public Sub Initialize()
            ReDim IPAddress(3)
            ReDim SubnetMask(3)
            ReDim DefaultGateway(3)
            ReDim DNSServer(3)
            ReDim ProxyServer(3)
            ReDim Reserve(2)
        End Sub
	End Structure
	
	'*---メモリーマップ省エネルギー設定構造体定義*---*---*---*---*---*---*---*
	Structure EnergyConservationSetting_tbl
		''' <summary>
		''' Three Shorts and ten Bytes = 16; with no array fields this structure needs no
		''' Initialize.
		''' </summary>
		Dim EleTargetValue As Short 	'電気目標値
		Dim GasTargetValue As Short 	'ガス目標値
		Dim WaterTargetValue As Short 	'水量目標値
		Dim EleEventRecord As Byte 	'電気イベント記録
		Dim EleIdeaCount As Byte 	'電気アイデア数
		Dim EleInfoDisp_Flag As Byte 	'電気お得情報表示
		Dim WaterEventRecord As Byte 	'水量イベント記録
		Dim WaterIdeaCount As Byte 	'水量アイデア数
		Dim WaterInfoDisp_Flag As Byte 	'水量お得情報表示
		Dim GasEventRecord As Byte 	'ガスイベント記録
		Dim GasIdeaCount As Byte 	'ガスアイデア数
		Dim GasInfoDisp As Byte 	'ガスお得情報表示
		Dim Reserve As Byte 	'確保
	End Structure
	
	'*---メモリーマップ仮想ナビ設定構造体定義*---*---*---*---*---*---*---*-
	Structure VertualNaviSetting_tbl
		''' <summary>
		''' Eight one-byte fields make up the 8-byte block, also with no arrays to allocate.
		''' </summary>
		Dim VertualNavi_Flag As Byte 	'仮想ナビ利用
		Dim PseudoSolarbattery_Azimuth As Byte 	'疑似太陽電池方位
		Dim PseudoSolarbattery_Angle As Byte 	'疑似太陽電池角度
		Dim VirtualRoof_Azimuth As Byte
        Dim VirtualRoof_Angle As Byte        '仮想屋根方位
		Dim SidesArrangement_Flag As Byte 	 '横並び状況
		Dim CurrentValue As Byte	    '現在値
		Dim BasicOffset As Byte	        '基本オフセット値
	End Structure
	'*---------------------------------------------------------------------------
	'* 　概　　要：メモリーマップ　最新値関連情報　構造体定義
	'*---------------------------------------------------------------------------
	Structure LatestValue_table
		''' <summary>
		''' The four members cover offsets 586 to 633; only LatestAdditionValue holds arrays, which
		''' is why Initialize touches only that member.
		''' </summary>
		Dim LatestAdditionValue As LatestAdditionValue_tbl
        Dim LatestValueDay As LatestValueDay_tbl
		Dim LatestValueMonth As LatestValueMonth_tbl
		Dim LatestValueYear As LatestValueYear_tbl
		Public Sub Initialize()
			LatestAdditionValue.Initialize()
		End Sub
	End Structure
	
	'*--- 共通 日付型　構造体（年・月・日）　*-----*----*-----*-----*-----*-----*-----*-----*-----*------*-----*-----*-----*
	Structure DateReserve_tbl
		''' <summary>
		''' Four bytes, the date-only form used for InitialSetting.SettingDay and
		''' AddtionAmountDay_tbl.Date_Renamed.
		''' </summary>
		Dim Year_Renamed As Byte 	'０－９９（ＹＹ）
		Dim Month_Renamed As Byte 	'０１－１２（ＭＭ）
		Dim Day_Renamed As Byte 	'０１－３１（ＤＤ）
		Dim Reserve As Byte 	'確保領域
	End Structure
	'*--- 共通 日時型　構造体（年・月・日時）　*-----*----*-----*-----*-----*-----*-----*-----*-----*------*-----*-----*-----*
	Structure DateTimeSeco_tbl
		''' <summary>
		''' Six bytes with seconds, used for the operation start and last-operation times.
		''' </summary>
		Dim Year_Renamed As Byte 	'０－９９（ＹＹ）
		Dim Month_Renamed As Byte 	'０１－１２（ＭＭ）
		Dim Day_Renamed As Byte 	'０１－３１（ＤＤ）
		Dim Hour_Renamed As Byte 	'０００－２３（ｈｈ）
		Dim Minutes As Byte 	'００－５９（ｍｍ）
		Dim Second_Renamed As Byte 	'００－５９（ｓｓ）
	End Structure
	'*--- 制御部 日時型　構造体（年・月・日時）　*-----*----*-----*-----*-----*-----*----*
	Structure DateTime_tbl
		''' <summary>
		''' Also six bytes, but the sixth byte is Reserve rather than seconds; this is the date
		''' layout inside Error_tbl and LatestSetting_tbl.LatestDay.
		''' </summary>
		Dim Year_Renamed As Byte 	'０－９９（ＹＹ）
		Dim Month_Renamed As Byte 	'０１－１２（ＭＭ）
		Dim Day_Renamed As Byte 	'０１－３１（ＤＤ）
		Dim Hour_Renamed As Byte 	'０００－２３（ｈｈ）
		Dim Minutes As Byte  	  '　００－５９（ｍｍ）
		Dim Reserve As Byte      '　確保領域（秒数）
	End Structure
	'*--- 共通日付型　構造体（年・月・日）　*-----*-----*-----*-----*-----*-----*-----*-----*----*
	Structure Date_tbl
		''' <summary>
		''' Three bytes, with no reserve padding.
		''' </summary>
		Dim Year_Renamed As Byte 	'０－９９（ＹＹ）
		Dim Month_Renamed As Byte 	'０１－１２（ＭＭ）
		Dim Day_Renamed As Byte 	'０１－３１（ＤＤ）
	End Structure
	'*--- 共通 時刻型　構造体（時・分・秒）　*-----*-----*-----*-----*-----*-----*-----*-----*-----*------*-----*-----*-----*
	Structure Time_tbl
		''' <summary>
		''' Two bytes: hour then minute.
		''' </summary>
		Dim Hour_Renamed As Byte 	'００－５９（ｈｈ）
		Dim Minutes As Byte 	'００－５９（ｍｍ）
	End Structure
	''' <summary>
	''' Two bytes, year then month, used as the key of monthly records and as the peak time in the
	''' yearly latest values.
	''' </summary>
	Structure YearMonth_tbl
		Dim Year_Renamed As Byte
		Dim Month_Renamed As Byte
	End Structure
	
	'*--- 制御部 月日型　構造体（月・日）　*-----*-----*-----*-----*-----*-----*-----*-----*----*
	Structure MonthDay_tbl
		''' <summary>
		''' Two bytes, month then day.
		''' </summary>
		Dim Month_Renamed As Byte 	'０１－１２（ＭＭ）
		Dim Day_Renamed As Byte 	'０１－３１（ＤＤ）
	End Structure
	'*---------------------------------------------------------------------------
	'* 　概　　要：エラー発生日時　構造体定義
	'*---------------------------------------------------------------------------
	Structure Error_tbl
		''' <summary>
		''' Two code bytes followed by a 6-byte DateTime_tbl = 8, matching
		''' BUFSIZ_LATESTSET_PASTERROR_ERRORDATE.
		''' </summary>
		Dim ErrorCoadDivide As Byte 	'エラー内容（区分）
		Dim ErrorCoadDetail As Byte 	'エラー内容（詳細）
		Dim ErrorDate As DateTime_tbl 	'発生日年月日時分秒
	End Structure
	
	'*---------------------------------------------------------------------------
	'* 　概　　要：最新付加日関連 構造体定義
	'*---------------------------------------------------------------------------
	Structure LatestValueDay_tbl
		''' <summary>
		''' A 2-byte Short peak, a 2-byte time and four one-byte readings = 8.
		''' </summary>
		Dim PeakGenerate_Day As Short    '発電最大値（当日）
		Dim PeakTime_Day As Time_tbl 	'時刻
		Dim MaxTemperature_Day As Byte 	'温度（最大）
		Dim MinTemperature_Day As Byte 	'温度（最小）
		Dim MaxHumidity_Day As Byte 	'湿度（最大）
		Dim MinHumidity_Day As Byte 	'湿度（最小）
	End Structure
	
	'*---------------------------------------------------------------------------
	'* 　概　　要：最新付加日関連 構造体定義
	'*---------------------------------------------------------------------------
	Structure LatestValueMonth_tbl
		''' <summary>
		''' Same 8-byte shape as the day block, but the peak is dated by MonthDay_tbl and humidity
		''' is a single average byte.
		''' </summary>
		Dim PeakGenerate_Month As Short '発電最大値（当月）
		Dim PeakTime_Month As MonthDay_tbl 	'時刻
		Dim MaxTemperature_Month As Byte 	'温度（最大）
		Dim MinTemperature_Month As Byte 	'温度（最小）
		Dim AveHumidity As Byte 	'湿度（平均）
		Dim Reserve As Byte 	'確保領域
	End Structure
	
	'*---------------------------------------------------------------------------
	'* 　概　　要：最新付加日関連 構造体定義
	'*---------------------------------------------------------------------------
	Structure LatestValueYear_tbl
		''' <summary>
		''' Same 8-byte shape, with the peak dated by YearMonth_tbl.
		''' </summary>
		Dim PeakGenerate_Year As Short '発電最大値（当年）
		Dim PeakTime_Year As YearMonth_tbl 	'時刻
		Dim MaxTemperature_Year As Byte 	'温度（最大）
		Dim MinTemperature_Year As Byte 	'温度（最小）
		Dim AveHumidity As Byte 	'湿度（平均）
		Dim Reserve As Byte 	'確保領域
	End Structure
	
	'*---------------------------------------------------------------------------
	'* 　概　　要：最新付加日関連 構造体定義
	'*---------------------------------------------------------------------------
	Structure LatestAdditionValue_tbl
		''' <summary>
		''' Four 4-byte Integers, two 3-byte arrays and 2 reserve bytes = 24; the water and gas
		''' totals are held as raw 3-byte arrays, not numbers, so any numeric value must be
		''' assembled by the code that reads them.
		''' </summary>
		Dim AdditionGenerate As Integer '発電量（積算）
		Dim AdditionSellEle As Integer '売電量（積算）
		Dim AdditionBuyEle As Integer '買電量（積算）
		Dim AdditionOutSide_Generate As Integer 	'外部発電機供給量（積算）
        <VBFixedArray(2)> Dim AdditionWater() As Byte 	'水道使用量（積算）
        <VBFixedArray(2)> Dim AdditionGas() As Byte 	'ガス使用量（積算）
        <VBFixedArray(1)> Dim Reserve() As Byte 	'確保領域
        Public Sub Initialize()
			ReDim AdditionWater(2)
			ReDim AdditionGas(2)
            ReDim Reserve(1)
		End Sub
    End Structure
	''' <summary>
	''' Two 3-byte arrays and 2 reserve bytes = 8, which matches BUFSIZ_BEFOREADDTIONAMOUNT.
	''' </summary>
	Structure BeforeAddtionAmount_tbl
        <VBFixedArray(2)> Dim AdditionWaterAmount_HalrHour() As Byte '付加量（水道/30分あたり）
        <VBFixedArray(2)> Dim AdditionGasAmount_HalrHour() As Byte '付加量（ガス/30分あたり）
        <VBFixedArray(1)> Dim Reserve() As Byte '確保
        Public Sub Initialize()
			ReDim AdditionWaterAmount_HalrHour(2)
			ReDim AdditionGasAmount_HalrHour(2)
            ReDim Reserve(1)
		End Sub
    End Structure
	
	'*---------------------------------------------------------------------------
	'* 　概　　要：メモリーマップ１日分のデータ　構造体定義
	'*---------------------------------------------------------------------------
	Structure DayData30min_tbl
		''' <summary>
		''' Upper bound 47 gives 48 half-hour slots × 12 bytes = 576 bytes per day.
		''' </summary>
		<VBFixedArray(47)> Dim DayData30min() As Data30min_tbl
		Public Sub Initialize()
			ReDim DayData30min(47)
		End Sub
	End Structure
	
	'*---------------------------------------------------------------------------
	'* 　概　　要：１年間のデータ　構造体定義
	'*---------------------------------------------------------------------------
	Structure YearData30min_tbl
		''' <summary>
		''' Declared without a fixed bound and without Initialize, so whoever fills it must ReDim
		''' it, normally to ARRAYSIZ_DATA30MIN_YEARDATA30MIN days, and then initialize each day.
		''' </summary>
		Dim YearData30min() As DayData30min_tbl
	End Structure
	
	''' <summary>
	''' Same 24-byte layout as LatestAdditionValue_tbl, placed at MEMPOS_ADDTIONAMOUNT_DAYBEFORE.
	''' </summary>
	Structure AddtionAmount_DayBefore_tbl
		Dim AdditionGenerate_Day As Integer 	'発電量（積算）
		Dim AdditionSellEle_Day As Integer 	'売電量（積算）
		Dim AdditionBuyEle_Day As Integer 	'買電量（積算）
		Dim AdditionOutSide_Generate_Day As Integer 	'外部発電機供給量（積算）
        <VBFixedArray(2)> Dim AdditionWater_Day() As Byte 	'水道使用量（積算）
        <VBFixedArray(2)> Dim AdditionGas_Day() As Byte 	'ガス使用量（積算）
        <VBFixedArray(1)> Dim Reserve() As Byte 	'確保領域
		Public Sub Initialize()
			ReDim AdditionWater_Day(2)
			ReDim AdditionGas_Day(2)
            ReDim Reserve(1)
		End Sub
	End Structure

	''' <summary>
	''' Field names and layout repeat the day-before block; this 24-byte copy sits at
	''' MEMPOS_ADDTIONAMOUNT_MONTHBEFORE.
	''' </summary>
	Structure AddtionAmount_MonthBefore_tbl
		Dim AdditionGenerate_Day As Integer 	'発電量（積算）
		Dim AdditionSellEle_Day As Integer 	'売電量（積算）
		Dim AdditionBuyEle_Day As Integer 	'買電量（積算）
		Dim AdditionOutSide_Generate_Day As Integer 	'外部発電機供給量（積算）
        <VBFixedArray(2)> Dim AdditionWater_Day() As Byte 	'水道使用量（積算）
        <VBFixedArray(2)> Dim AdditionGas_Day() As Byte 	'ガス使用量（積算）
        <VBFixedArray(1)> Dim Reserve() As Byte 	'確保領域
		Public Sub Initialize()
			ReDim AdditionWater_Day(2)
			ReDim AdditionGas_Day(2)
            ReDim Reserve(1)
		End Sub
	End Structure
	
	'*---------------------------------------------------------------------------
	'* 　概　　要：１日分のデータ　構造体定義
	'*---------------------------------------------------------------------------
	Structure AddtionAmountDay_tbl
		''' <summary>
		''' Holds only value fields, so an array of these needs just the ReDim of the array itself.
		''' </summary>
		Dim Date_Renamed As DateReserve_tbl 	'年月日
		Dim AdditionGenerate As Short 	'発電量（積算）
		Dim AdditionSellEle As Short 	'売電量（積算）
		Dim AdditionBuyEle As Short 	'買電量（積算）
		Dim AdditionOutSide_Generate As Short 	'外部発電機供給量（積算）
		Dim PeakGenerate As Short 	'発電量（ピーク値）
		Dim PeakTime As Time_tbl 	'ピーク時刻
		Dim MaxTemperature As Byte 	'温度　（平均）
		Dim MinTemperature As Byte 	'温度　（平均）
		Dim AveHumidity As Byte 	'湿度　（平均）
		Dim EleAccumulationDiff As Byte   '電力積算差分
		Dim GasAccumulationDiff As Byte   'ガス積算差分
		Dim WaterAccumulationDiff As Byte 		'水量積算差分
        Dim AdditionWater As Short 	'水道使用量（積算）
        Dim AdditionGas As Short 	'ガス使用量（積算）
	End Structure
	
	'*---------------------------------------------------------------------------
	'* 　概　　要：１年間・１月分のデータ　構造体定義
	'*---------------------------------------------------------------------------
	Structure AddtionAmountMonth_tbl
		''' <summary>
		''' Holds only value fields, totalling 28 bytes.
		''' </summary>
		Dim Years As YearMonth_tbl 	'年月
		Dim AddtionGenerate As Short 	'発電量（積算）
		Dim AddtionSellEle As Short 	'売電量（積算）
		Dim AddtionBuyEle As Short 	'買電量（積算）
		Dim AdditionOutSide_Generate As Short 	'外部発電機供給量（積算）
		Dim PeakGenerate As Short 	'発電量（ピーク値）
		Dim PeakDays As MonthDay_tbl 	'ピーク日
		Dim MaxTemperature As Byte 	'気温　（平均）
		Dim MinTemperature As Byte 	'気温　（平均）
		Dim AveHumidity As Byte 	'湿度　（平均）
		Dim Reserve As Byte 	'確保領域
		Dim AddtionWater As Short 	'水道使用量（積算）
		Dim AddtionGas As Short 	'ガス使用量（積算）
		Dim EleAccumulation As Short      '電力積算
		Dim GasAccumulation As Short       'ガス積算
		Dim WaterAccumulation As Short 		'水量積算
	End Structure
	
	'*---------------------------------------------------------------------------
	'* 　概　　要：メモリーマップ１日分のデータ　構造体定義
	'*---------------------------------------------------------------------------
	Structure Data30min_tbl
		''' <summary>
		''' One half-hour slot: three 2-byte Shorts followed by six single bytes = 12.
		''' </summary>
		Dim GenerateEle_HalfHour As Short 	'発電量（積算）
		Dim SellEle_HalfHour As Short 	'売電量（積算）
		Dim BuyEle_HalfHour As Short 	'買電量（積算）
		Dim OutSide_Generate_Day As Byte 	'外部発電機供給量（積算）
		Dim Temperature_HalfHour As Byte 	'温度
		Dim Humidity_HalfHour As Byte 	'湿度
		Dim UseWater_HalfHour As Byte 	'水道使用量（積算）
		Dim UseGas_HalfHour As Byte 	'ガス使用量（積算）
		Dim Reserve As Byte 	'確保領域
	End Structure
	
	''' <summary>
	''' Four 2-byte Shorts = 8, placed at offset 34 between the operation state and the error log.
	''' </summary>
	Structure CalibrationValue_tbl
		Dim TPanelAdjustment_1 As Short 	'タッチパネル調整値
		Dim TPanelAdjustment_2 As Short 	'タッチパネル調整値
		Dim TPanelAdjustment_3 As Short 	'タッチパネル調整値
		Dim TPanelAdjustment_4 As Short 	'タッチパネル調整値
	End Structure

	''' <summary>
	''' Two 4-byte Integers = 8.
	''' </summary>
	Structure Total30Delta_tbl
		Dim WaterDeff As Integer
		Dim GasDeff As Integer
	End Structure

	''' <summary>
	''' Six 4-byte Integers = 24; the same type serves both the daily and the monthly delta blocks.
	''' </summary>
	Structure TotalDelta_tbl
		Dim GenerateDeff As Integer
		Dim SellEleDeff As Integer
		Dim BuyEleDeff As Integer
		Dim OutSideEleDeff As Integer
		Dim WaterDeff As Integer
		Dim GasDeff As Integer
	End Structure
	
	'*--- 表示部 気象関連構造体（表示部） -*----*-----*----*-----*-----*----*-----*-----*------*-----*-----*-----*
	Structure NewMiddleFile1_tbl
		''' <summary>
		''' Keeps the map's block order but replaces the three multi-year tables with rolling
		''' arrays: 1680 half-hour slots, 400 daily records and 60 monthly records.
		''' </summary>
		Dim LatestSetting As LatestSetting_tbl
		Dim LatestValue As LatestValue_table
		Dim BeforeAddtionAmount As BeforeAddtionAmount_tbl
		Dim EEPROMAddress As Integer
        ''' <summary>
        ''' 1680 slots = 35 days × 48 half hours.
        ''' </summary>
        <VBFixedArray(1679)> Dim DayData_35Day() As Data30min_tbl 'MAX 1680+1
		Dim AddtionAmount_DayBefore As AddtionAmount_DayBefore_tbl
        <VBFixedArray(399)> Dim AddtionAmount_13Mon() As AddtionAmountDay_tbl 'MAX 365+1+32
		Dim AddtionAmount_MonthBefore As AddtionAmount_MonthBefore_tbl
		<VBFixedArray(59)> Dim AddtionAmount_5Year() As AddtionAmountMonth_tbl 'MAX 51+12
		Dim Latest30minDate As DateTimeRese_tbl
		Dim Total30Delta As Total30Delta_tbl
		Dim TotalDeltaDay As TotalDelta_tbl
		Dim ToataDeltaMonth As TotalDelta_tbl
		''' <summary>
		''' Calls each member's Initialize and sizes each array; the array elements are value-only
		''' structures, so nothing deeper needs allocating.
		''' </summary>
		Public Sub Initialize()
			LatestSetting.Initialize()
			LatestValue.Initialize()
			BeforeAddtionAmount.Initialize()
			ReDim DayData_35Day(1679)
			AddtionAmount_DayBefore.Initialize()
			ReDim AddtionAmount_13Mon(399)
			AddtionAmount_MonthBefore.Initialize()
			ReDim AddtionAmount_5Year(59)
			
			Latest30minDate.Initialize()
		End Sub
	End Structure
	
	'*--- 表示部 気象関連構造体（表示部） 2006.01.30 -*----*-----*----*-----*-----*----*-----*-----*------*-----*-----*-----*
	Structure NewMiddleFile2_tbl
		''' <summary>
		''' Mirrors the full map: the same block order and the same three year-indexed tables that
		''' the MEMPOS constants lay out.
		''' </summary>
		Dim LatestSetting As LatestSetting_tbl
		Dim LatestValue As LatestValue_table
		Dim BeforeAddtionAmount As BeforeAddtionAmount_tbl
		Dim EEPROMAddress As Integer
		''' <summary>
		''' Left Nothing by Initialize; callers must ReDim this to the year count and then size each
		''' year's days and each day's slots themselves.
		''' </summary>
		Dim Data30min() As YearData30min_tbl 'MAX 51
		Dim AddtionAmount_DayBefore As AddtionAmount_DayBefore_tbl
		''' <summary>
		''' Also left Nothing by Initialize, and each element's 366-day array needs its own
		''' Initialize.
		''' </summary>
		Dim YearData1day() As YearData1day_tbl 'MAX 51
		Dim AddtionAmount_MonthBefore As AddtionAmount_MonthBefore_tbl
		<VBFixedArray(50)> Dim YearData1year() As YearData1year_tbl 'MAX 51
		Dim Latest30minDate As DateTimeRese_tbl
		Dim Total30Delta As Total30Delta_tbl
		Dim TotalDeltaDay As TotalDelta_tbl
		Dim ToataDeltaMonth As TotalDelta_tbl
		
		''' <summary>
		''' Allocates the fixed blocks and the yearly array only; the 30-minute and daily tables
		''' remain for the caller to size.
		''' </summary>
		Public Sub Initialize()
			LatestSetting.Initialize()
			LatestValue.Initialize()
			BeforeAddtionAmount.Initialize()
			AddtionAmount_DayBefore.Initialize()
			AddtionAmount_MonthBefore.Initialize()
			' ReDim with 50 gives 51 entries, matching ARRAYSIZ_YEARDATA1YEAR, but each entry's
			' 12-month array is still Nothing until that entry's Initialize runs.
			ReDim YearData1year(50)
			
			Latest30minDate.Initialize()
		End Sub
	End Structure
	
	'*--- 制御部用　メモリーマップ最新設定情報 -*------*-------------*-----*-----*-----*----*-----*-----*-----*----*------*-----*-----*
	Structure YearData1year_tbl
		''' <summary>
		''' 12 months × 28 bytes = 336 bytes per year.
		''' </summary>
		<VBFixedArray(11)> Dim YearData1year() As AddtionAmountMonth_tbl
		Public Sub Initialize()
			ReDim YearData1year(11)
		End Sub
	End Structure
	
	'3年間の日データ
	Structure YearData1day_tbl
		''' <summary>
		''' Upper bound 365 gives 366 days × 26 bytes = 9516 bytes per year, enough for a leap year.
		''' </summary>
		<VBFixedArray(365)> Dim YearData1day() As AddtionAmountDay_tbl
		Public Sub Initialize()
			ReDim YearData1day(365)
		End Sub
	End Structure
	
	''' <summary>
	''' Field order follows the MEMPOS sequence from 0 to 578, and the widths add up to 586 bytes.
	''' </summary>
	Structure LatestSetting_tbl
		Dim LatestDay As DateTime_tbl
		Dim ManagementData As ManagementData_tbl
		Dim OperateState As OperateState_tbl
		Dim CalibrationValue As CalibrationValue_tbl
		Dim PastError As PastError_tbl
		Dim InitialSetting As InitialSetting_tbl
		<VBFixedArray(5)> Dim TermVersion() As TermVersion_tbl
		<VBFixedArray(1)> Dim Trancemit() As Trancemit_tbl
		Dim InputAttributeSetting As InputAttributeSetting_tbl
		Dim SystemSetting As SystemSetting_tbl
		Dim InternetSetting As InternetSetting_tbl
		Dim EnergyConservationSetting As EnergyConservationSetting_tbl
		Dim VertualNaviSetting As VertualNaviSetting_tbl
		Public Sub Initialize()
			ManagementData.Initialize()
			OperateState.Initialize()
			PastError.Initialize()
			InitialSetting.Initialize()
			' Gives six terminal entries; each element's FrmVersion stays unallocated until that
			' element's own Initialize runs.
			ReDim TermVersion(5)
			' Gives two relay entries; each element's Reserve array is likewise allocated only by
			' its own Initialize.
			ReDim Trancemit(1)
			InputAttributeSetting.Initialize()
			SystemSetting.Initialize()
			InternetSetting.Initialize()
		End Sub
	End Structure

    '2015.04.28 下位でもコンパイルエラーが発生しないように追加　End

End Module
