' Defines the numeric resource IDs that the program turns into localized strings by putting "str"
' in front of them, as Get_Port does with ID_WARNING_MSG_PORT_NOCONNECT to look up "str41005". The
' number ranges group the strings: 10000s for labels, buttons, the title and menu text, 11000s for
' file types and names, 20000s and 21000s for message titles and bodies, 30000s for errors, and
' 40000s for warnings. Each ID must equal the numeric suffix of its resource name. If a constant
' is renumbered without renaming its resource, ResourceManager.GetString finds no entry and
' returns Nothing.
Option Strict Off
Option Explicit On

Module basResource
    '***********************************************************************************
    '   リソース番号定数群   Version 2.00
    '***********************************************************************************
    '　文字列関連リソース番号
    Public Const ID_LABEL_FILE As Short = 10000        '黄色ライトの下のファイル名
    Public Const ID_LABEL_PREVIEW As Short = 10001     '右側のプレビュー
    Public Const ID_LABEL_PROGRESSBAR As Short = 10002         '右側のプレビュー
    Public Const ID_LABEL_PORT As Short = 10003        'ポート番号
    Public Const ID_LABEL_SIGNAL As Short = 10004      '通信信号
    Public Const ID_LABEL_WPAPER_CHANGE As Short = 10005       '壁紙の変更
    Public Const ID_BUTTON_OPEN As Short = 10006       'ボタン(開く)
    Public Const ID_BUTTON_SAVE As Short = 10007       'ボタン(保存)
    Public Const ID_BUTTON_START As Short = 10008      'ボタン(開始)
    Public Const ID_BUTTON_STOP As Short = 10009       'ボタン(停止)
    Public Const ID_BUTTON_END As Short = 10010        'ボタン(終了)
    Public Const ID_BUTTON_WPAPER_CHANGE As Short = 10011      'ボタン(壁紙の)変更
    Public Const ID_FORM_TITLE As Short = 10012        'フォームのタイトル
    Public Const ID_LABEL_PERCENT As Short = 10013     '作成率
    Public Const ID_MENU_VERSION As Short = 10014      'バージョン
    '  追加 Ver 2.00
    Public Const ID_COMBO_WPAPER As Short = 10015      'ComboBox壁紙の選択
    Public Const ID_MENU_VERSION_64 As Short = 10016   'バージョン 64bit用 Ver 2.00

    'ファイル関連文字列番号
    Public Const ID_PICTURE_FILE_TYPE As Short = 11000   'ファイルタイプ
    Public Const ID_FILE_EXTENSION_JPG As Short = 11001       'jpgファイル
    Public Const ID_FILE_EXTENSION_BMP As Short = 11002       'bmpファイル
    Public Const ID_FILE_EXTENSION_GIF As Short = 11003       'gifファイル
    Public Const ID_SAVEFILE_DEFAULT_NAME As Short = 11004     '保存時デフォルト名
    Public Const ID_FILE_DEFAULT_NAME As Short = 11005     '開く時のデフォルト名
    Public Const ID_SAVEFILE_EXTENSION As Short = 11006
    Public Const ID_FILENAME_TEMP As Short = 11007      'add ファイル名 テンポラリ's
    Public Const ID_FILENAME_GEN As Short = 11008      ' add ファイル名 生成
    Public Const ID_FILENAME_SAVE As Short = 11009      ' add ファイル名 保存

    'メッセージ関連文字列番号
    Public Const ID_MSG_TITLE_TRANCE_END As Short = 20000      '送信終了時のタイトル
    Public Const ID_MSG_TITLE_SAVE_FILE As Short = 20001       'ファイル保存時のタイトル
    Public Const ID_MSG_TITLE_WPAPER_CHANGE As Short = 20002       '壁紙の変更
    Public Const ID_MSG_TRANCE_END As Short = 21000        '送信が終了しました。（終了タイプメッセージ）
    Public Const ID_MSG_SAVE_FILE As Short = 21001     'ファイルに保存（終了タイプメッセージ）
    Public Const ID_MSG_WPAPER_CHANGE As Short = 21002     '壁紙を変更（終了タイプメッセージ） add 2013.08.08

    'エラーメッセージ & ワーニング文字列番号
    Public Const ID_ERROR_MSG_TITLE As Short = 30000       'エラーのタイトル 
    Public Const ID_ERROR_MSG_OPEN_EXTENSION_FIRST As Short = 31000    'オープン時の拡張子のエラー（始）
    Public Const ID_ERROR_MSG_OPEN_EXTENSION_LAST As Short = 31001     'オープン時の拡張子のエラー（終）
    Public Const ID_ERROR_MSG_SAVE_EXTENSION_FIRST As Short = 31002    '保存時の拡張子のエラー（始）
    Public Const ID_ERROR_MSG_SAVE_EXTENSION_LAST As Short = 31003         '保存時の拡張子のエラー（終）
    Public Const ID_ERROR_MSG_READONLY As Short = 31004        '書き込み不可のエラー
    Public Const ID_ERROR_MSG_TIMEOUT As Short = 31005         'タイムアウトエラー
    Public Const ID_ERROR_MSG_TRANCEMIT As Short = 31006       '送信エラー
    Public Const ID_ERROR_MSG_FILE_READ As Short = 31007       'ファイル読込エラー
    Public Const ID_ERROR_MSG_FILE_WRITE As Short = 31008      'ファイル書込エラー
    Public Const ID_ERROR_MSG_CREATE_BITMAP As Short = 31009       'ビットマップ設定エラー
    Public Const ID_ERROR_MSG_GET_GRAPHICS As Short = 31010        'グラフィック取得エラー
    Public Const ID_ERROR_MSG_NO_GRAPHICS As Short = 31011         'グラフィック未設定エラー
    Public Const ID_ERROR_MSG_NO_FILE As Short = 31012         'ファイル設定なしエラー
    Public Const ID_ERROR_MSG_BITMAP_IMAGE As Short = 31013    'ビットマップ設定エラー
    Public Const ID_ERROR_MSG_CREATE_PICTURE As Short = 31014      'Picture生成エラー
    Public Const ID_ERROR_MSG_TRANCE_MIDDLE As Short = 31015       '作成率100%以降の送信エラー
    Public Const ID_ERROR_MSG_TRANCE_LAST As Short = 31016         '作成率100%時の送信エラー
    Public Const ID_ERROR_MSG_CONFIRM_FIRST As Short = 31017       '確認信号受信エラー（始）
    Public Const ID_ERROR_MSG_CONFIRM_LAST As Short = 31018        '確認信号受信エラー（終）
    Public Const ID_ERROR_MSG_NOT_PORTOPEN As Short = 31019        'シリアルポート未設定エラー
    Public Const ID_ERROR_MSG_RESTART As Short = 31020         '送信再開エラー
    Public Const ID_ERROR_MSG_WPAPERNO As Short = 31021        '壁紙インデックス書き込み不可エラー 2013.08.07 Add
    Public Const ID_ERROR_MSG_FILENAME As Short = 31022 ' ファイル名称変更エラー Add

    ''' <summary>
    ''' Warning IDs are Integer, unlike the Short constants above, because 40000 and above exceed
    ''' Short's maximum of 32767.
    ''' </summary>
    Public Const ID_WARNING_MSG_TITLE As Integer = 40000           'ワーニングのタイトル
    Public Const ID_WARNING_MSG_FILESAVE As Integer = 41000        '終作成率99%の時ファイルを保存しないでいいのか確認
    Public Const ID_WARNING_MSG_DATAWRITE_MAIN As Integer = 41001  'タイムアウトの時、PIC本体への書き込みが不完全の確認
    Public Const ID_WARNING_MSG_DATAWRITE_ECO As Integer = 41002   'タイムアウトの時、PIC本体への書き込みが不完全の確認（エコキュート）
    Public Const ID_WARNING_MSG_TRANCE As Integer = 41003              '送信中のエラー
    Public Const ID_WARNING_MSG_TRANCEUSB As Integer = 41004           'USB送信中はPICに電源投入の確認
    ''' <summary>
    ''' Get_Port looks this up, together with the warning title, whenever the device or its COM port
    ''' cannot be found.
    ''' </summary>
    Public Const ID_WARNING_MSG_PORT_NOCONNECT As Integer = 41005     '専用COMポートがオープンできない時の警告
    Public Const ID_WARNING_MSG_USB_CONNECT As Integer = 41006     ' USBコネクター未接続の確認を行う 
    Public Const ID_WARNING_MSG_FILE_SELECT As Integer = 41007   ' 電気放熱器経理暖房機の場合、ファイルは１種の画像ファイルを１つのみ選択可能

    '***********************************************************************************
End Module
