' Declares constants only: numeric identifiers grouped into blocks by their leading digits (10xxx
' form controls, 11xxx settings-file entries, 12xxx file types, 13xxx intermediate file names,
' 20xxx to 40xxx message, error and warning texts, 50xxx CSV items, and 51000 on its own), plus
' two literal file names, a default folder and one file size. No code runs here; every value is
' fixed at compile time. A constant carries only its value, so two names sharing a number could
' not be told apart by code that receives the number. Within each block the values shown are
' distinct. The declared type of each block limits which numbers it can hold.
Imports VB = Microsoft.VisualBasic

''' <summary>
''' Members of a Visual Basic Module are implicitly Shared and can be named without the module
''' prefix anywhere in the project, so renaming a constant here affects every place that uses that
''' name.
''' </summary>
Module basResource

    ''--------------------------------------------------------------------------------
    ''   定数定義
    ''--------------------------------------------------------------------------------
    Public Const DATA2_FILE_SIZE As Integer = 11255356
    ''' <summary>
    ''' This is a name only, with no folder part, so whatever folder it is joined to must supply the
    ''' trailing separator. DATA2_FILE_SIZE above is declared Integer because 11255356 is far above
    ''' 32767, the Short limit used by the ID blocks below.
    ''' </summary>
    Public Const cBin2FileName As String = "ECONAVI_DATA2.bin"

    ''' <summary>
    ''' Unlike the 11xxx INIFILE identifiers further down, this is the literal file name itself
    ''' rather than a number standing for one.
    ''' </summary>
    Public Const cIniFileName As String = "Setup.ini"
    ''' <summary>
    ''' The path starts with a backslash and has no drive letter, so it is rooted on the current
    ''' drive rather than a fixed one. It ends with a backslash, so a bare name can be appended
    ''' directly: cDefaultPath &amp; cIniFileName gives "\Program Files\JALROVIK ECONONAVIT
    ''' ⅱ\電力管理ソフト\Setup.ini". The folder names contain full-width and Japanese characters, and
    ''' converting the path to a non-Unicode code page can lose them.
    ''' </summary>
    Public Const cDefaultPath As String = "\Program Files\JALROVIK ECONONAVIT ⅱ\電力管理ソフト\"

    ''--------------------------------------
    '' FORMコントロール 100xx
    ''--------------------------------------
    '' FORM VIEW タイトル
    Public Const ID_FORM_TITLE_ELECTRIC As Short = 10001
    ''' <summary>
    ''' The two form-title IDs, 10001 and 10002, are a pair. The menu-version IDs 10023 and 10024
    ''' follow the same ELECTRIC-then-MAINTENANCE order.
    ''' </summary>
    Public Const ID_FORM_TITLE_MAINTENANCE As Short = 10002

    '' タブコントロール
    Public Const ID_TAB_DATA_READ As Short = 10003
    ''' <summary>
    ''' The four tab IDs run consecutively from 10003 to 10006.
    ''' </summary>
    Public Const ID_TAB_ELECTRIC_COMPARE As Short = 10004
    Public Const ID_TAB_DATA_WRITE As Short = 10005
    Public Const ID_TAB_SOFT_WRITE As Short = 10006

    '' ラベルコントロール
    Public Const ID_LABEL_PORT As Short = 10007        'ポート
    Public Const ID_LABEL_SIGNAL As Short = 10008        '信号
    Public Const ID_LABEL_GRAPH1 As Short = 10009
    Public Const ID_LABEL_GRAPH2 As Short = 10010
    Public Const ID_LABEL_GRAPH3 As Short = 10011
    ''' <summary>
    ''' MESSAGE1 is 10037 and GRAPHDISP is 10036, the two highest values in the 100xx block, and
    ''' they are listed out of numeric order. Source order has no effect on a constant. Across the
    ''' block, each value from 10001 through 10037 is used exactly once (37 IDs), so a new control
    ''' ID would start at 10038.
    ''' </summary>
    Public Const ID_LABEL_MESSAGE1 As Short = 10037
    Public Const ID_LABEL_GRAPHDISP As Short = 10036

    '' ボタンコントロール
    Public Const ID_BUTTON_OPEN As Short = 10012
    ''' <summary>
    ''' Button IDs take 10012 through 10019, directly after the label range 10007 to 10011.
    ''' </summary>
    Public Const ID_BUTTON_READ_START As Short = 10013
    Public Const ID_BUTTON_WRITE_START As Short = 10014
    Public Const ID_BUTTON_STOP As Short = 10015
    Public Const ID_BUTTON_END As Short = 10016
    Public Const ID_BUTTON_OK As Short = 10017
    Public Const ID_BUTTON_PRINT As Short = 10018
    Public Const ID_BUTTON_CREATE_CSV As Short = 10019

    '' チェックボックス
    Public Const ID_CHECKBOX_MONTH As Short = 10020
    ''' <summary>
    ''' Only 10020 carries a CHECKBOX name under this heading. The next two, 10021 and 10022, are
    ''' EXPLANATORY entries, one GENERATE and one CONSUME.
    ''' </summary>
    Public Const ID_EXPLANATORY_GENERATE As Short = 10021
    Public Const ID_EXPLANATORY_CONSUME As Short = 10022

    '' メニュー
    Public Const ID_MENU_VERSION_ELECTRIC As Short = 10023
    Public Const ID_MENU_VERSION_MAINTENANCE As Short = 10024

    ''' <summary>
    ''' The graph IDs 10025 through 10032 cross year and month with generate and consume. YGENERATE
    ''' and YCONSUME are 10028 and 10029, and MGENERATE and MCONSUME are 10030 and 10031.
    ''' </summary>
    Public Const ID_GRAPH_TITLE As Short = 10025
    Public Const ID_GRAPH_MONTH As Short = 10026
    Public Const ID_GRAPH_YEAR As Short = 10027
    Public Const ID_GRAPH_YGENERATE As Short = 10028
    Public Const ID_GRAPH_YCONSUME As Short = 10029
    Public Const ID_GRAPH_MGENERATE As Short = 10030
    Public Const ID_GRAPH_MCONSUME As Short = 10031
    Public Const ID_GRAPH_NO_APPOINT As Short = 10032
    Public Const ID_FRAME_ECONAVI As Short = 10033

    ''' <summary>
    ''' The two OPT IDs, 10034 and 10035, follow the frame ID 10033 directly.
    ''' </summary>
    Public Const ID_OPT_DISPLAY As Short = 10034
    Public Const ID_OPT_TRANCEMIT As Short = 10035

    '' INIファイルの設定値読み込み
    Public Const ID_INIFILE_PATH As Short = 11000
    ''' <summary>
    ''' 11000 is the path, 11001 to 11003 are sections and 11004 to 11010 are keys. Sections and
    ''' keys share one consecutive range, so only the value tells which kind an ID is.
    ''' </summary>
    Public Const ID_INIFILE_SECTION_DOWNLOAD As Short = 11001
    Public Const ID_INIFILE_SECTION_DATAFILE As Short = 11002
    Public Const ID_INIFILE_SECTION_GRAPH As Short = 11003

    ''' <summary>
    ''' The date keys run year, month, day at 11004 to 11006, the same order as the warning IDs
    ''' 40009 to 40011 further down.
    ''' </summary>
    Public Const ID_INIFILE_KEY_YEAR As Short = 11004
    Public Const ID_INIFILE_KEY_MONTH As Short = 11005
    Public Const ID_INIFILE_KEY_DAY As Short = 11006
    Public Const ID_INIFILE_KEY_FILENAME As Short = 11007

    ''' <summary>
    ''' Three transfer-setting keys, 11008 through 11010, complete the 11xxx block.
    ''' </summary>
    Public Const ID_INIFILE_KEY_BAUDRATE As Short = 11008
    Public Const ID_INIFILE_KEY_TRANCERATE As Short = 11009
    Public Const ID_INIFILE_KEY_BLOCKSIZE As Short = 11010

    '' CSVファイル出力用文字列
    Public Const ID_CSV_FILE_TYPE As Short = 12000

    '' ファイル拡張子文字列
    Public Const ID_FILE_EXETEND_CSV As Short = 12001       ''拡張子（CSV）
    ''' <summary>
    ''' Extension and file-type IDs alternate: 12001 is the CSV extension, 12002 the CSV type, 12003
    ''' the write type and 12004 the BIN extension. The two extension names are spelled EXETEND and
    ''' EXTEND, so a search for one spelling misses the other.
    ''' </summary>
    Public Const ID_FILE_TYPE_CSV As Short = 12002

    Public Const ID_FILE_TYPE_WRITE As Short = 12003

    Public Const ID_FILE_EXTEND_BIN As Short = 12004     ''拡張子（BIN）

    '' 中間ファイル名
    Public Const ID_FILENAME_INTERM_FILE1 As Short = 13000
    ''' <summary>
    ''' The _B names at 13002 and 13003 pair with FILE1 and FILE2 at 13000 and 13001. FILE3 takes
    ''' 13005, after the CSV name at 13004, so numeric order differs from name order.
    ''' </summary>
    Public Const ID_FILENAME_INTERM_FILE2 As Short = 13001
    Public Const ID_FILENAME_INTERM_FILE1_B As Short = 13002
    Public Const ID_FILENAME_INTERM_FILE2_B As Short = 13003
    Public Const ID_FILENAME_CSV As Short = 13004
    Public Const ID_FILENAME_INTERM_FILE3 As Short = 13005

    '-- 20xxx MsgBox出力用文字列 --
    Public Const ID_MSG_TITLE_TRANCE_END As Short = 20000
    ''' <summary>
    ''' Message IDs 20000 through 20007 put titles (20000 and 20001) and message bodies in one
    ''' sequence.
    ''' </summary>
    Public Const ID_MSG_TITLE_CONVERT As Short = 20001
    Public Const ID_MSG_TRANCE_END As Short = 20002
    Public Const ID_MSG_OLD_DATA_READ1 As Short = 20003
    Public Const ID_MSG_OLD_DATA_READ2 As Short = 20004
    Public Const ID_MSG_DATA_CNV As Short = 20005
    Public Const ID_MSG_READ_STANDBY As Short = 20006
    Public Const ID_MSG_DATA_CNV_SEND As Short = 20007

    '#################### エラーmsg #################################
    '-- 30000 エラーメッセージ用文字列 --
    Public Const ID_ERROR_MSG_TITLE As Short = 30000
    ''' <summary>
    ''' 30000 is the error title and 30001 to 30018 are the error texts. EXTENSION_FIRST and
    ''' EXTENSION_LAST are consecutive, like the FIRST/LAST pairs in the warning block.
    ''' </summary>
    Public Const ID_ERROR_MSG_EXTENSION_FIRST As Short = 30001
    Public Const ID_ERROR_MSG_EXTENSION_LAST As Short = 30002
    Public Const ID_ERROR_MSG_TIMEOUT As Short = 30003
    Public Const ID_ERROR_MSG_TRANSMIT As Short = 30004
    Public Const ID_ERROR_MSG_NO_INIFILE As Short = 30005
    Public Const ID_ERROR_MSG_GRAPH_COMPARE As Short = 30006
    Public Const ID_ERROR_MSG_GRAPH_SET As Short = 30007
    Public Const ID_ERROR_MSG_GRAPH_DATE As Short = 30008
    Public Const ID_ERROR_MSG_RESTART As Short = 30009
    Public Const ID_ERROR_MSG_PORT_OPEN As Short = 30010
    Public Const ID_ERROR_MSG_LOADFILE As Short = 30011
    Public Const ID_ERROR_MSG_FILESIZE As Short = 30012
    Public Const ID_ERROR_MSG_DATE As Short = 30013
    Public Const ID_ERROR_MSG_ADDGENE As Short = 30014
    Public Const ID_ERROR_MSG_DATAWRITE As Short = 30015
    Public Const ID_ERROR_MSG_CREATE_CSV As Short = 30016
    Public Const ID_ERROR_MSG_NO_READ As Short = 30017
    Public Const ID_ERROR_MSG_CONNECT As Short = 30018

    '#################### ｗａｒｎｉｎｇmsg ############################
    '-- 40000 警告メッセージ用文字列 --
    Public Const ID_WARNING_MSG_TITLE As Integer = 40000
    ''' <summary>
    ''' From here the type changes from Short to Integer. Short holds at most 32767, and the first
    ''' warning ID, 40000, exceeds that by 7233, so none of the 40xxx, 50xxx or 51000 values could
    ''' be declared Short. A Short variable or parameter cannot take any of them without overflow,
    ''' while every Short ID above widens to Integer without loss.
    ''' </summary>
    Public Const ID_WARNING_MSG_DATAWRITE_MAIN As Integer = 40001   ''基板書込み警告メッセージ
    Public Const ID_WARNING_MSG_DATAWRITE_ECO As Integer = 40002    ''エコナビデータ書込み警告メッセージ
    Public Const ID_WARNING_MSG_APPLICATION As Integer = 40003      ''アプリケーションインストール警告メッセージ
    Public Const ID_WARNING_MSG_TRANCEUSB As Integer = 40004        ''USBインストール警告メッセージ
    Public Const ID_WARNING_MSG_PORT_NOCONNECT As Integer = 40005   ''termポートオープン失敗警告
    '' ファイルダウンロード応答データ無し
    Public Const ID_WARNING_MSG_DOWNLOAD_FIRST As Integer = 40006
    ''' <summary>
    ''' The download warnings form a first/middle/last trio at 40006 to 40008.
    ''' </summary>
    Public Const ID_WARNING_MSG_DOWNLOAD_MIDDLE As Integer = 40007
    Public Const ID_WARNING_MSG_DOWNLOAD_LAST As Integer = 40008

    '' 年、月、日エラー
    Public Const ID_WARNING_MSG_YEAR As Integer = 40009
    ''' <summary>
    ''' Year, month and day warnings occupy 40009 to 40011 in that order.
    ''' </summary>
    Public Const ID_WARNING_MSG_MONTH As Integer = 40010
    Public Const ID_WARNING_MSG_DAY As Integer = 40011
    Public Const ID_WARNING_MSG_TRANCE_ERROR As Integer = 40012  ''転送失敗
    Public Const ID_WARNING_MSG_TRANCE As Integer = 40013        ''転送中

    ''' <summary>
    ''' Transfer status IDs span 40012 to 40015, in the order error, in progress, success, end.
    ''' </summary>
    Public Const ID_WARNING_MSG_TRANCE_SUCCESS As Integer = 40014 ''転送成功
    Public Const ID_WARNING_MSG_TRANCE_END As Integer = 40015     ''転送終了

    ''' <summary>
    ''' 40016 and 40017 are the FIRST/LAST pair for graph display and close the warning block. Every
    ''' value from 40000 to 40017 is used, so the next free warning value is 40018.
    ''' </summary>
    Public Const ID_WARNING_MSG_GRAPH_FIRST As Integer = 40016 ''表示データ 対象無し警告1
    Public Const ID_WARNING_MSG_GRAPH_LAST As Integer = 40017  ''表示データ 対象無し警告2

    '#################### CSV出力項目 #################################
    '-- EEPROM無応答エラー --
    Public Const ID_CSV_EEPROMVER As Integer = 50000
    '-- チェックサムエラー --
    Public Const ID_CSV_CHECKCOAD As Integer = 50001
    '-- 最終操作日時 --
    Public Const ID_CSV_LASTOPERATION_DAY As Integer = 50002
    '-- デモデータ --
    Public Const ID_CSV_DEMODATA As Integer = 50003
    '-- オフ　オン --
    Public Const ID_CSV_OFF As Integer = 50004
    ''' <summary>
    ''' OFF and ON are 50004 and 50005. Other two-state labels below also come as consecutive pairs,
    ''' such as 50010/50011 and 50013/50014.
    ''' </summary>
    Public Const ID_CSV_ON As Integer = 50005
    '-- 親ナビ　--
    Public Const ID_CSV_PARENTS_SELECT As Integer = 50006
    ''' <summary>
    ''' 50006 and 50007 are separate identifiers for the parent-selection entry and the parent
    ''' entry.
    ''' </summary>
    Public Const ID_CSV_PARENTS As Integer = 50007
    '-- 子ナビ --
    Public Const ID_CSV_CHILD As Integer = 50008
    ''' <summary>
    ''' Two child-navi IDs follow at 50008 and 50009.
    ''' </summary>
    Public Const ID_CSV_CHILD_DISPLAY As Integer = 50009
    '-- リレー情報 あり　なし --
    Public Const ID_CSV_RERAY_EXIST As Integer = 50010
    ''' <summary>
    ''' The relay pair lists EXIST before NONE, 50010 then 50011. This is the reverse of the
    ''' NO_BIGINING/BIGINING order at 50013/50014.
    ''' </summary>
    Public Const ID_CSV_RERAY_NONE As Integer = 50011

    '-- 発電開始イベントフラグ --
    Public Const ID_CSV_GENESTART_EVENT_FLAG As Integer = 50012
    '-- 無し　有り --
    Public Const ID_CSV_NO_BIGINING As Integer = 50013
    Public Const ID_CSV_BIGINING As Integer = 50014

    '-- 発電終了イベントフラグ --
    Public Const ID_CSV_GENEEND_EVENT_FLAG As Integer = 50015

    '-- 発電運転中年間発電量イベントフラグ --
    Public Const ID_CSV_GENEANNI_EVENT_FLAG As Integer = 50016

    '-- センサー類　キャリブレーション　OK NG --
    Public Const ID_CSV_CALIBRATION As Integer = 50017

    '-- タッチパネル キャリブレーション 左上 --
    Public Const ID_CSV_TOUCHPANEL_1 As Integer = 50018

    '-- タッチパネル キャリブレーション 右下 --
    Public Const ID_CSV_TOUCHPANEL_2 As Integer = 50019
    ''' <summary>
    ''' The touch-panel IDs run from 50018 through 50021, four in all. The heading above 50019 has
    ''' no separate headings after it for 50020 and 50021.
    ''' </summary>
    Public Const ID_CSV_TOUCHPANEL_3 As Integer = 50020
    Public Const ID_CSV_TOUCHPANEL_4 As Integer = 50021

    '-- 過去エラー格納情報 --
    Public Const ID_CSV_PASTERROR As Integer = 50022

    '-- （最新エラー　発生時間あり）　格納数 --
    Public Const ID_CSV_LATESTERROR_NO As Integer = 50023

    '-- 初期設定完了情報 --
    Public Const ID_CSV_INITIAL_SETTING As Integer = 50024

    '-- 送信センサー容量 --
    Public Const ID_CSV_SENDSENSOUR_CAPA As Integer = 50025

    '-- ソーラー容量 --
    Public Const ID_CSV_SOLAR_CAPA As Integer = 50026

    '-- 現在設定日時 --
    Public Const ID_CSV_SETTING_DAY As Integer = 50027

    '-- 居住面積 --
    Public Const ID_CSV_INHABITABLE_AREA As Integer = 50028

    '-- 契約アンペア 外部発電あり　なし --
    Public Const ID_CSV_OUTSIDE_GENEFLAG As Integer = 50029
    ''' <summary>
    ''' 50030 and 50031 follow the outside-generation flag 50029 under the same heading.
    ''' </summary>
    Public Const ID_CSV_INVALIDITY As Integer = 50030
    Public Const ID_CSV_AVAILABLE As Integer = 50031

    '-- ガスセンサー使用フラグ --
    Public Const ID_CSV_GASSEUNSOR_FLAG As Integer = 50032

    '-- 水センサー使用フラグ --
    Public Const ID_CSV_WATERSENSOUR_FLAG As Integer = 50033

    '-- 定期検診フラグ --
    Public Const ID_CSV_REGULARCHECK_FLAG As Integer = 50034

    '-- 訪問時期確認フラグ --
    Public Const ID_CSV_TERMEND_FLAG As Integer = 50035

    '-- リレー情報 - -
    Public Const ID_CSV_REALY As Integer = 50036

    '-- 訪問時期 --
    Public Const ID_CSV_TERMEND As Integer = 50037
    '-- 標準送信 --
    Public Const ID_CSV_STANDARD_SEND As Integer = 50038
    '-- ガス・水送信 --
    Public Const ID_CSV_GAS_WATER_SEND As Integer = 50039

    '-- 他社リレー接続装置情報 --
    Public Const ID_CSV_RELAY_MACHINE As Integer = 50040

    ''' <summary>
    ''' VIRTUAL_NAVI and MODEL have no heading. They take 50041 and 50042, between the relay-machine
    ''' entry and the version entry.
    ''' </summary>
    Public Const ID_CSV_VIRTUAL_NAVI As Integer = 50041
    Public Const ID_CSV_MODEL As Integer = 50042

    '-- ソフトバージョン
    Public Const ID_CSV_VERSION As Integer = 50043

    '-- 制御送信属性設定 --
    Public Const ID_CSV_SEND_ATTRIBUTE As Integer = 50044
    '-- 大容量 --
    Public Const ID_CSV_BIG_CAPACITY As Integer = 50045

    '-- 最新メモリー --
    Public Const ID_CSV_GENE_INPUT_NONE As Integer = 50046

    '電力なし
    Public Const ID_CSV_INPUT_NONE As Integer = 50047

    '-- 設定完了 --
    Public Const ID_CSV_SET_END As Integer = 50048

    '-- 設置状態 --
    Public Const ID_CSV_SETTING_STATE As Integer = 50049

    '-- 短縮アドレス
    Public Const ID_CSV_SHORT_ADDRESS As Integer = 50050

    '-- 接続機種構成
    Public Const ID_CSV_CONN_MACHINE_COMPOSE As Integer = 50051
    '-- 接続機種
    Public Const ID_CSV_CONN_MACHINE As Integer = 50052

    '-- 制御入力設定
    Public Const ID_CSV_INPUT_SETTING As Integer = 50053
    '-- なし
    Public Const ID_CSV_NONE As Integer = 50054
    '-- 可能
    Public Const ID_CSV_POSSIBLE As Integer = 50055
    '-- 300A以下 --
    Public Const ID_CSV_300 As Integer = 50056
    '-- 440A以下  --
    Public Const ID_CSV_440 As Integer = 50057

    '-- 標準型
    Public Const ID_CSV_STANDARD As Integer = 50058

    '-- エンハンス型
    Public Const ID_CSV_ENCHANT As Integer = 50059

    '-- エンハンス型　公営住宅　発電のみ
    Public Const ID_CSV_PUBLIC_INDUSTORY As Integer = 50060

    '-- 親機パワコン設定1　日中定格（最大造電できる電力)
    Public Const ID_CSV_PAWACON_1 As Integer = 50061
    '-- 親機パワコン設定2　夜間定格（最大造電できる電力)
    Public Const ID_CSV_PAWACON_2 As Integer = 50062

    '-- 外部発電あり　なし
    Public Const ID_CSV_PAWACON As Integer = 50063
    ''' <summary>
    ''' 50063 and 50064 come right after the two PAWACON settings, 50061 and 50062.
    ''' </summary>
    Public Const ID_CSV_OUTSIDE_GENERATE As Integer = 50064

    '-- 標準型　発電測定機能　あり　なし
    Public Const ID_CSV_ENCHANT_CT As Integer = 50065

    '-- 水道 単価情報
    Public Const ID_CSV_WATER As Integer = 50066

    '-- ガス　単価情報
    Public Const ID_CSV_GAS As Integer = 50067

    '-- システム設定
    Public Const ID_CSV_SYSTEM_SETTING As Integer = 50068

    '-- 発電量グラフ表示方式
    Public Const ID_CSV_GENERATE_GRAPH As Integer = 50069

    '-- 電気単位
    Public Const ID_CSV_UNITY_ENERGY As Integer = 50070

    '-- 発電量表示機構
    Public Const ID_CSV_GENERATE_MECHANISM As Integer = 50071

    '-- ディスプレイ表示方式
    Public Const ID_CSV_DISP_STYLE As Integer = 50072

    '-- 壁紙　すきやき
    Public Const ID_CSV_WALLPAPER_1 As Integer = 50073

    '-- 壁紙　パソコン
    Public Const ID_CSV_WALLPAPER_2 As Integer = 50074

    '-- 壁紙　カレンダー
    Public Const ID_CSV_WALLPAPER_3 As Integer = 50075
    ''' <summary>
    ''' Wallpaper IDs run from 50073 through 50077, five options, and the selection entry follows at
    ''' 50078.
    ''' </summary>
    Public Const ID_CSV_WALLPAPER_4 As Integer = 50076
    Public Const ID_CSV_WALLPAPER_5 As Integer = 50077

    '-- 壁紙選択
    Public Const ID_CSV_WALLPAPER_SELECT As Integer = 50078

    '-- 売電時発電量スケール  --
    Public Const ID_CSV_GENERATE_SCALL As Integer = 50079

    '-- 売電時消費量スケール  --
    Public Const ID_CSV_CONSUME_SCALE As Integer = 50080

    '-- 累計　
    Public Const ID_CSV_TOTAL As Integer = 50081

    '-- 個別
    Public Const ID_CSV_INDEIVIDUAL As Integer = 50082

    '-- 年間発電量グラフ表示フラグ
    Public Const ID_CSV_GRAPH_DISP_FLAG As Integer = 50083

    '--  20m3 --
    Public Const ID_CSV_20M3 As Integer = 50084

    '--  50m3 --
    Public Const ID_CSV_50M3 As Integer = 50085

    '--  100m3 --
    Public Const ID_CSV_100M3 As Integer = 50086

    '--  150m3 --
    Public Const ID_CSV_150M3 As Integer = 50087

    '--  水スケール --
    Public Const ID_CSV_WATER_SCALL As Integer = 50088

    '--  ガススケール --
    Public Const ID_CSV_GAS_SCALL As Integer = 50089

    '--  輝度調整 --
    Public Const ID_CSV_BRIGHT_REGULATION As Integer = 50090

    '--  昼間輝度  --
    Public Const ID_CSV_DURRING_DAY As Integer = 50091

    '--  操作なし輝度  --
    Public Const ID_CSV_OPERATE As Integer = 50092

    '--  バックライト点灯時間  --
    Public Const ID_CSV_BACKRIGHT_TIME As Integer = 50093

    '--  10秒  --
    Public Const ID_CSV_10SECOND As Integer = 50094
    '--  1分  --
    Public Const ID_CSV_1MINUTE As Integer = 50095
    '--  10分  --
    Public Const ID_CSV_10MINUTES As Integer = 50096

    '--  バックライト　点灯状態  --
    Public Const ID_CSV_BACKRIGHT_STATE As Integer = 50097

    '--  照度センサー使用  --
    Public Const ID_CSV_ILLUMINATE As Integer = 50098

    '--  売電時発電量単価  --
    Public Const ID_CSV_SELL_GENE_SCALL As Integer = 50099

    '--  売電消費電力単価  --
    Public Const ID_CSV_BUY_GENE_SCALL As Integer = 50100

    '--  大音量  --
    Public Const ID_CSV_LARGE_VOLUME As Integer = 50101

    '--  中音量  --
    Public Const ID_CSV_MIDDLE_VOLUME As Integer = 50102

    '--  小音量  --
    Public Const ID_CSV_SMALL_VOLUME As Integer = 50103

    '--  ミュート  --
    Public Const ID_CSV_MUFFLER As Integer = 50104

    '--  音量  --
    Public Const ID_CSV_VOLUME As Integer = 50105

    '--  TV画像出力詳細設定 --
    ' TV画像出力フラグ
    Public Const ID_CSV_TVOUTPUT_FLAG As Integer = 50106
    ' 画像変化フラグ
    Public Const ID_CSV_IMAGE_CHANGE_FLAG As Integer = 50107
    ' 画像変化開始時間
    Public Const ID_CSV_IMAGE_CHANGE_STRATTIME As Integer = 50108
    ' 画像変化終了時間
    Public Const ID_CSV_IMAGE_CHANGE_ENDTIME As Integer = 50109
    ' 祝い事フラグ
    Public Const ID_CSV_CONGRATULATION_FLAG As Integer = 50110

    '-- インターネットコンフィグ情報 --
    Public Const ID_CSV_INTERNET_SETTING As Integer = 50111
    ' DHCPサーバー使用フラグ
    Public Const ID_CSV_DHCPSERVER_FLAG As Integer = 50112
    ' IPアドレス
    Public Const ID_CSV_IPADDRESS As Integer = 50113
    ' サブネットマスクアドレス
    Public Const ID_CSV_SUBNETMASK As Integer = 50114
    ' デフォルトゲートウェイ
    Public Const ID_CSV_DEFOULTGATEWAY As Integer = 50115
    ' ＤＮＳサーバー
    Public Const ID_CSV_DNSSERVER As Integer = 50116
    ' プロキシーサーバー
    Public Const ID_CSV_PLOXYSERVER As Integer = 50117


    ''' <summary>
    ''' ID_CSV_ENE_CONSERVATION has no heading of its own. It takes 50118, between the proxy entry
    ''' 50117 and the generation event record 50119.
    ''' </summary>
    Public Const ID_CSV_ENE_CONSERVATION As Integer = 50118


    '-- 発電 --
    Public Const ID_CSV_GENE_EVENT_RECORD As Integer = 50119

    '-- 発電　開始したときのアイデアカウンター --
    Public Const ID_CSV_GENE_IDEA_COUNTER As Integer = 50120
    '-- 発電イベント情報フラグ --
    Public Const ID_CSV_GENE_INFO_FLAG As Integer = 50121
    '-- 表示　　非表示 --
    Public Const ID_CSV_NODISP As Integer = 50122
    ''' <summary>
    ''' NODISP comes before DISP, 50122 then 50123.
    ''' </summary>
    Public Const ID_CSV_DISP As Integer = 50123

    '-- 水 --
    '-- 水使用時のイベント記録 --
    Public Const ID_CSV_WATER_EVENT_RECORD As Integer = 50124
    '--  水使用を開始したときのアイデアカウンター  --
    Public Const ID_CSV_WATER_IDEA_COUNTER As Integer = 50125
    '--  水イベント情報フラグ  --
    Public Const ID_CSV_WATER_INFO_FLAG As Integer = 50126

    '-- ガス --
    '-- ガス使用時のイベント記録  --
    Public Const ID_CSV_GAS_EVENT_RECORD As Integer = 50127
    '--  ガス使用を開始したときのアイデアカウンター  --
    Public Const ID_CSV_GAS_IDEA_COUNTER As Integer = 50128
    '--  ガスイベント情報フラグ  --
    Public Const ID_CSV_GAS_INFO_FLAG As Integer = 50129

    '-- バーチャルナビ設定情報 --
    Public Const ID_CSV_VIRTUALNAVI_SETTING As Integer = 50130
    ' バーチャルナビ有効フラグ
    Public Const ID_CSV_VIRTUALNAVI_VALID As Integer = 50131

    '-- 方位 --
    Public Const ID_CSV_SOUTH As Integer = 50132
    ''' <summary>
    ''' SOUTH and SOUTHWEST are 50132 and 50133, just before the azimuth entry 50134.
    ''' </summary>
    Public Const ID_CSV_SOUTHWEST As Integer = 50133

    '-- 疑似太陽方位 --
    Public Const ID_CSV_PSEUD_BATTERY_AZUMITH As Integer = 50134

    '-- 水平、１０度、２０度、３０度、４０度　設定  --
    Public Const ID_CSV_HORIZON As Integer = 50135
    ''' <summary>
    ''' The five angle settings, from horizontal to forty degrees, take 50135 to 50139 in ascending
    ''' order. Each ten-degree step adds one to the ID: horizontal is 50135, ten degrees 50136, and
    ''' forty degrees 50139.
    ''' </summary>
    Public Const ID_CSV_TEN_DEGRESS As Integer = 50136
    Public Const ID_CSV_TWENTY_DEGRESS As Integer = 50137
    Public Const ID_CSV_THIRTY_DEGRESS As Integer = 50138
    Public Const ID_CSV_FORTY_DEGRESS As Integer = 50139

    '-- 疑似太陽角度-- 
    Public Const ID_CSV_PSEUD_BATTERY_ANGLE As Integer = 50140
    '-- 屋根方位 --
    Public Const ID_CSV_VIRTUAL_ROOF_AZUMITH As Integer = 50141
    '-- 屋根角度 --
    Public Const ID_CSV_VIRTUAL_ROOF_ANGLE As Integer = 50142
    '-- 単独内時間-- 
    Public Const ID_CSV_SINGLE_RESPECT As Integer = 50143
    '-- 複数年 --
    Public Const ID_CSV_MULTI_RESPECT As Integer = 50144
    '-- 複数年フラグ --
    Public Const ID_CSV_MULTI_RESPECT_FLAG As Integer = 50145

    '-- 現在の値 --
    Public Const ID_CSV_CURRENT_VALUE As Integer = 50146

    '-- 基本のオフセットダイレクトセンサー合計 --
    Public Const ID_CSV_BASIC_OFFSET As Integer = 50147

    '-- 各々最新の値の加算 --
    Public Const ID_CSV_LATEST_ADDTION_VALUE As Integer = 50148
    ' 発電
    Public Const ID_CSV_ADDTION_GENE As Integer = 50149
    ' 売電
    Public Const ID_CSV_ADDTION_SELL_GENE As Integer = 50150
    ' 買電
    Public Const ID_CSV_ADDTION_BUY_GENE As Integer = 50151
    ' 外部発電
    Public Const ID_CSV_ADDTION_OUTSIDE_GENE As Integer = 50152
    ' 水
    Public Const ID_CSV_ADDTION_WATER As Integer = 50153
    ' ガス
    Public Const ID_CSV_ADDTION_GAS As Integer = 50154

    '-- 最新日内の値（発電） --
    Public Const ID_CSV_LATEST_DAY_VALUE As Integer = 50155

    '-- 単独値（発電） --
    ' ピーク発電量
    Public Const ID_CSV_PEAK_GENERATE As Integer = 50156
    ' ピーク到達時間
    Public Const ID_CSV_PEAK_TIME As Integer = 50157
    ' 最大温度
    Public Const ID_CSV_MAX_TEMPERATURE As Integer = 50158
    ' 最低温度
    Public Const ID_CSV_MIN_TEMPERATURE As Integer = 50159
    ' 最大湿度
    Public Const ID_CSV_MAX_HUMIDITY As Integer = 50160
    ' 最低湿度
    Public Const ID_CSV_MIN_HUMIDITY As Integer = 50161

    '-- 最新月(n)前内の値（発電）
    Public Const ID_CSV_LATEST_MONTH_VALUE As Integer = 50162
    ' 平均湿度
    Public Const ID_CSV_AVERAGE_HUMIDITY As Integer = 50163
    ' ３０分後の値を書込み
    Public Const ID_CSV_ADDITION_THIRTY_MINUTES As Integer = 50164
    ' EEPROMページアドレス
    Public Const ID_CSV_EEPROM_ADDRESS As Integer = 50165

    '-- 日単位　モニターグラフ　0:00から最大振れ値　 --
    Public Const ID_CSV_DAY_MONITOR_GRAPH As Integer = 50166
    ' 以前の時間帯の値を加算
    Public Const ID_CSV_BEFOR_DAY_ADDTION As Integer = 50167

    '-- 月単位　モニターグラフ　0:00から最大振れ値　 --
    Public Const ID_CSV_MONTH_MONITOR_GRAPH As Integer = 50168
    ' 以前の日にちの値を加算
    Public Const ID_CSV_BEFORE_MONTH_ADDTION As Integer = 50169

    '-- 年　モニターグラフ　0:00から最大振れ値　 --
    Public Const ID_CSV_YEAR_MONITOR_GRAPH As Integer = 50170

    '-- 子ナビ情報 --
    '-- パーセント --
    Public Const ID_CSV_RECV_PROBABILITY As Integer = 50171

    '-- 現在の値 --
    Public Const ID_CSV_ADDTION_CONG As Integer = 50172

    '-- 外部発電容量 --
    Public Const ID_CSV_OUTSIDDE_GENE_CAPA As Integer = 50173
    '-- 子ナビ端末バージョン情報 --
    Public Const ID_CSV_TERM_VERSION As Integer = 50174
    ''' <summary>
    ''' 50174 and 50175 pair a version entry with a terminal entry.
    ''' </summary>
    Public Const ID_CSV_TERM As Integer = 50175
    '-- 時刻と時刻未到達時の値既存値切替フラグ --
    Public Const ID_CSV_TIME As Integer = 50176
    ' 稼動開始日
    Public Const ID_CSV_OPERATESTART_DAY As Integer = 50177
    '-- 発電量・売電・買電・消費電力量（各々最新の値の加算） --
    Public Const ID_CSV_LATEST_YEAR_VALUE As Integer = 50178
    ' 電気目標量
    Public Const ID_CSV_ELE_TARGETVALUE As Integer = 50179
    ' ガス目標量
    Public Const ID_CSV_GAS_TARGETVALUE As Integer = 50180
    ' 水目標量
    Public Const ID_CSV_WATER_TARGETVALUE As Integer = 50181
    ' アタッチ装置種類
    Public Const ID_CSV_ATTACH_EQUIP As Integer = 50182
    ' 子ナビヘの起動履歴を残すフラグ
    Public Const ID_CSV_CHILD_INIT_FLAG As Integer = 50183

    ''' <summary>
    ''' This run has no heading. It covers 50184 through 50190: a date, four MOMENT entries, then
    ''' temperature and humidity.
    ''' </summary>
    Public Const ID_CSV_LATEST30MIN_DATE As Integer = 50184
    Public Const ID_CSV_GENE_MOMENT As Integer = 50185
    Public Const ID_CSV_SELL_MOMENT As Integer = 50186
    Public Const ID_CSV_BUY_MOMENT As Integer = 50187
    Public Const ID_CSV_OUTGENE_MOMENT As Integer = 50188
    Public Const ID_CSV_TEMPERATURE As Integer = 50189
    Public Const ID_CSV_HUMIDITY As Integer = 50190

    ''' <summary>
    ''' Gas and water entries recur in pairs. The ADD forms are 50191 and 50192, the differences
    ''' 50194 and 50195 (after the electricity difference at 50193), and the plain consumption forms
    ''' 50196 and 50197.
    ''' </summary>
    Public Const ID_CSV_ADDGAS_CONS As Integer = 50191
    Public Const ID_CSV_ADDWATER_CONS As Integer = 50192

    Public Const ID_CSV_DIFF_ELE As Integer = 50193
    Public Const ID_CSV_DIFF_GAS As Integer = 50194
    Public Const ID_CSV_DIFF_WATER As Integer = 50195

    Public Const ID_CSV_GAS_CONS As Integer = 50196
    Public Const ID_CSV_WATER_CONS As Integer = 50197

    ''' <summary>
    ''' 50198 stands alone, between the consumption pair and the total-difference trio.
    ''' </summary>
    Public Const ID_CSV_ALLWAYS As Integer = 50198

    ''' <summary>
    ''' The total differences run 30-minute, day and month at 50199 to 50201.
    ''' </summary>
    Public Const ID_CSV_TOTAL30DIFF As Integer = 50199
    Public Const ID_CSV_TOTALDIFF_DAY As Integer = 50200
    Public Const ID_CSV_TOTALDIFF_MONTH As Integer = 50201

    ''' <summary>
    ''' ENCHANT_2 takes 50202, far from ID_CSV_ENCHANT at 50059. In value the two are unrelated, and
    ''' only the shared name links them.
    ''' </summary>
    Public Const ID_CSV_ENCHANT_2 As Integer = 50202

    ''' <summary>
    ''' The peak entries are 50203 for month-day and 50204 for year-month.
    ''' </summary>
    Public Const ID_CSV_PEAK_MONTH_DAY As Integer = 50203
    Public Const ID_CSV_PEAK_YEAR_MONTH As Integer = 50204

    ''' <summary>
    ''' 50205 is the highest CSV item. Each value from 50000 through 50205 appears once, 206 in all,
    ''' so the next free CSV ID is 50206.
    ''' </summary>
    Public Const ID_CSV_DATA_ERROR As Integer = 50205

    ''' <summary>
    ''' 51000 stands apart from the CSV block in its own thousand. Like every value from 40000 up,
    ''' it is an Integer because it exceeds 32767.
    ''' </summary>
    Public Const ID_COPYRIGHT_64BIT As Integer = 51000

End Module
