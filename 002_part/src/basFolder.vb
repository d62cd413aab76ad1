' Shows the shell folder-selection dialog and returns the chosen folder's path as a string.
' GetFolderName fills a BROWSEINFO record with the owner window, root PIDL, flags, title and an
' unmanaged buffer for the display name, then calls SHBrowseForFolder. When an initial folder is
' given, an ANSI copy of it goes in lParam and BrowseCallbackProc is hooked in, so that when the
' dialog first opens the string is sent back to preselect that folder. After the call, the result
' is read from the display-name buffer or from the returned PIDL. The PIDL and both unmanaged
' buffers are then released before the path is returned.
Option Explicit On

Imports System.Runtime.InteropServices

Module basFolder

    '// GetFolderName()関数のlngFlagsパラメータに渡す定数'
    Public Enum ENUM_FLAGS_FOLDER
        ''' <summary>
        ''' These are bit values meant to be combined with Or; GetFolderName copies the combined
        ''' value unchanged into BROWSEINFO.ulFlags.
        ''' </summary>
        BIF_RETURNONLYFSDIRS = &H1 '[0000:0000:0000:0001]'
        BIF_DONTGOBELOWDOMAIN = &H2 '[0000:0000:0000:0010]'
        BIF_STATUSTEXT = &H4 '[0000:0000:0000:0100]'
        BIF_RETURNFSANCESTORS = &H8 '[0000:0000:0000:1000]'
        BIF_BROWSEFORCOMPUTER = &H1000 '[0001:0000:0000:0000]'
        BIF_BROWSEFORPRINTER = &H2000 '[0010:0000:0000:0000]'
        BIF_BROWSEINCLUDEFILES = &H4000 '[0100:0000:0000:0000]'
    End Enum

    Private Structure RECT
        Dim left_Renamed As Integer
        Dim top As Integer
        Dim right_Renamed As Integer
        Dim bottom As Integer
    End Structure

    '// GetFolderName()関数で使用'
    Private Const MAX_PATH As Integer = 260 '// ファイル名の長さの最大バイト数'

    '// SHBrowseForFolder()関数のBrowseCallbackProc引数に渡す定数'
    Private Const BFFM_SETSTATUSTEXTA As Integer = 1124
    '//  [IN]lpData パラメータは、[OUT]文字列へのポインタである。'
    Private Const BFFM_ENABLEOK As Integer = 1125
    '//  [IN]OKボタンの有効/無効を切り替えるメッセージである。'
    Private Const BFFM_SETSELECTIONA As Integer = 1126
    '//  [IN]lpData パラメータは、新しい選択項目へのポインタである。'

    '// SHBrowseForFolder()関数のBrowseCallbackProc引数で受ける定数'
    Private Const BFFM_INITIALIZED As Integer = 1
    '//  フォルダが初期化された時に送信されるメッセージである。'
    Private Const BFFM_SELCHANGED As Integer = 2
    '//  選択が変更された時に送信されるメッセージである。'


    '// SHBrowseForFolder()関数:フォルダ選択ダイアログをオープンし、選択したフォルダへのパスを返します。'
    Private Declare Function SHBrowseForFolder Lib "shell32" (ByRef lpbi As BROWSEINFO) As Integer

    ''' <summary>
    ''' The structure is passed ByRef to shell32 and marshaled field by field in this order, so the
    ''' fields must not be reordered, added or removed.
    ''' </summary>
    Public Structure BROWSEINFO
        Public hwndOwner As IntPtr '//         Long //フォルダ選択ダイアログを所有するオーナーウィンドウのハンドル'
        Public pidlRoot As IntPtr '//          Long //フォルダ選択ダイアログで基点とするアイテムを指すPIDL'
        Public pszDisplayName As IntPtr '//    Long //[OUT]選択されたフォルダの名前'
        Public lpszTitle As String '//         Long //フォルダ選択ダイアログに表示されるテキスト'
        Public ulFlags As Integer '//          Long //フォルダ選択ダイアログのオプション'
        <MarshalAs(UnmanagedType.FunctionPtr)>
        Public lpfn As DelegateBrowseCallbackProc '//   Long //初期化時・選択変更時に呼び出されるコールバック関数へのポインタ'
        Public lParam As IntPtr '//            Long //コールバック関数に渡されるアプリケーション定義の値'
        Public iImage As Integer '//           Long //フォルダ選択ダイアログに表示されるイメージ'
    End Structure

    ''' <summary>
    ''' The shell passes BROWSEINFO.lParam as the fourth argument; because it is declared String,
    ''' the marshaler reads it as an ANSI string pointer, which is why GetFolderName stores an ANSI
    ''' copy there.
    ''' </summary>
    Delegate Function DelegateBrowseCallbackProc(ByVal lngHWnd As Integer, ByVal lngUMsg As Integer, ByVal lngLParam As Integer, ByVal lngLpData As String) As Integer
    '// SHGetPathFromIDList()関数：PIDLで表されるアイテムのパスを返します。'
    Private Declare Function SHGetPathFromIDList Lib "shell32" (ByVal pidl As Integer, ByVal pszPath As String) As Integer
    '// SendMessageStr()関数:文字列を第４引数にとるSendMessage'
    '// （[IN]/[OUT]パラメータを文字列へのアドレスとする場合に使うメソッド）'
    Private Declare Function SendMessageStr Lib "user32" Alias "SendMessageA" (ByVal hWnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As String) As Integer
    '// SHFree()関数：SHGetMallocの戻り値オブジェクトのFreeメソッドのエイリアス'
    Private Declare Function SHFree Lib "shell32" Alias "#195" (ByVal pidl As Integer) As Integer
    '// GetDesktopWindow()関数:デスクトップウィンドウハンドルを返します。'
    Private Declare Function GetDesktopWindow Lib "user32" () As Integer
    '// GetWindowsDirectory()関数:Windowsのインストールパスを返します。'
    Private Declare Function GetWindowsDirectory Lib "kernel32" Alias "GetWindowsDirectoryA" (ByRef lpBuffer As String, ByVal nSize As Integer) As Integer


    ''' <summary>
    ''' ＡＰＩを使用してフォルダダイアログを開きます。
    ''' </summary>
    ''' <param name="strTitle">省略可能:タイトル。</param>
    ''' <param name="lngOwnerHwnd">省略可能:フォルダ選択ダイアログを所有するオーナーウィンドウのハンドル。</param>
    ''' <param name="lngRoot">省略可能:フォルダ選択ダイアログで基点とするアイテムを指すPIDL。</param>
    ''' <param name="lngFlags">省略可能：フォルダ選択ダイアログのオプション</param>
    ''' <param name="strParam">省略可能:フォルダ選択ダイアログが開かれた初期値。</param>
    ''' <returns>選択されたフォルダへのパス</returns>
    Function GetFolderName(Optional ByRef strTitle As String = "探索するフォルダを選択してください。",
                           Optional ByVal lngOwnerHwnd As Integer = 0,
                           Optional ByVal lngRoot As Integer = 0,
                           Optional ByVal lngFlags As ENUM_FLAGS_FOLDER = ENUM_FLAGS_FOLDER.BIF_RETURNONLYFSDIRS,
                           Optional ByRef strParam As String = vbNullString) As String
        '// SHBrowseForFolder()関数のパラメータ'
        Dim BROWSEINFO As BROWSEINFO
        Dim lngPidl As Integer

        '// キャプチャした結果'
        Dim strResult As String

        '// 関数実行結果'
        Dim lngRet As Integer

        ' Any runtime error from here on jumps to Err_Trap.
        On Error GoTo Err_Trap

        '// 初期化'
        BROWSEINFO = New BROWSEINFO

        '// lngOwnerHwnd引数の値がゼロの場合'
        If lngOwnerHwnd = 0 Then
            '// 所有する親ウィンドウのハンドルがぜろの場合は、デスクトップを親とする'
            lngOwnerHwnd = GetDesktopWindow()
        End If

        '// 選択結果を取得する為のバッファー'
        strResult = New String(vbNullChar, MAX_PATH)

        '// フォルダー選択ダイアログの所有オーナー'
        With BROWSEINFO
            .hwndOwner = lngOwnerHwnd
        End With

        '// フォルダ選択ダイアログで基点とするアイテムを指すＰＩＤＬ'
        BROWSEINFO.pidlRoot = lngRoot

        ' The 260 null characters are copied to task memory as an ANSI string, giving the shell a
        ' native buffer of MAX_PATH characters plus a terminator to write the display name into;
        ' it is freed after the dialog closes.
        BROWSEINFO.pszDisplayName = Marshal.StringToCoTaskMemAnsi(strResult)

        '// タイトルは、vbNullCharで終端'
        BROWSEINFO.lpszTitle = strTitle & vbNullChar

        '// フォルダ選択ダイアログのオプション'
        BROWSEINFO.ulFlags = lngFlags

        '// 初期値がある場合'
        If Len(strParam) > 0 Then

            With BROWSEINFO
                '// フォルダ選択ダイアログの初期化及び選択変更時に呼び出されるコールバック関数へのポインタ'
                Dim dlgCallback As New DelegateBrowseCallbackProc(AddressOf BrowseCallbackProc)

                ' BROWSEINFO keeps a reference to the delegate, so the delegate stays reachable
                ' while SHBrowseForFolder is running and calling back into it.
                .lpfn = dlgCallback

                '// コールバック関数に渡されるアプリケーション定義の値'
                '// 候補/選択値を文字列で渡す場合、きちんとアドレスポインタを渡さないと正しく機能しない'
                .lParam = Marshal.StringToHGlobalAnsi(strParam)
            End With
        End If

        '// フォルダダイアログ実行'
        lngPidl = SHBrowseForFolder(BROWSEINFO)

        ' The flag is tested before lngPidl, so a computer browse reads the display name even
        ' after a cancel. For example, with flags &H1001, &H1001 And &H1000 gives &H1000, so this
        ' branch is taken.
        If (BROWSEINFO.ulFlags And ENUM_FLAGS_FOLDER.BIF_BROWSEFORCOMPUTER) <> 0 Then
            '// 0x00001000ビットが立ってる場合'

            '// 取得したパス文字列を取得'
            strResult = Marshal.PtrToStringAnsi(BROWSEINFO.pszDisplayName, MAX_PATH)

            '// 「ファイル名」を取り出す'
            strResult = Left(strResult, InStr(strResult, vbNullChar) - 1)

        ElseIf lngPidl = 0 Then

            '// キャンセル場合'
            strResult = vbNullString

        Else

            '// 取得したパス文字列を取得'
            lngRet = SHGetPathFromIDList(lngPidl, strResult)

            ' A nonzero return means the path was written into strResult. For "C:\Temp" followed
            ' by nulls, InStr returns 8 and Left keeps 7 characters, giving "C:\Temp".
            If lngRet Then

                '// 「ファイル名」を取り出す'
                strResult = Left(strResult, InStr(strResult, vbNullChar) - 1)

            Else

                '// 失敗-文字列を空に初期化'
                strResult = vbNullString

            End If
        End If

        '// メモリーの開放'
        SHFree(lngPidl)
        Marshal.FreeCoTaskMem(BROWSEINFO.pszDisplayName)
        ' lParam stays IntPtr.Zero when no initial value was given, so there is nothing to free in
        ' that case.
        If BROWSEINFO.lParam <> IntPtr.Zero Then
            Marshal.FreeHGlobal(BROWSEINFO.lParam)
        End If

        ' The result is assigned only after all buffers are released; the error path skips this
        ' line.
        GetFolderName = strResult

Exit_Proc:
        Exit Function

' Err.Raise re-raises the same error number and description, with "GetFolderName" as the source.
Err_Trap:
        Err.Raise(Err.Number, "GetFolderName", Err.Description)
        GetFolderName = vbNullString
        Resume Exit_Proc

    End Function

    ''' <summary>
    ''' Handles only BFFM_INITIALIZED and ignores every other message, including BFFM_SELCHANGED;
    ''' lngLpData is the initial-folder string that GetFolderName placed in lParam.
    ''' </summary>
    Private Function BrowseCallbackProc(lngHWnd As Integer,
                                        lngUMsg As Integer,
                                        lngLParam As Integer,
                                        lngLpData As String) As Integer

        '//フォルダダイアログオープン時のコールバック処理'

        Select Case lngUMsg

            ' Passing wParam 1 tells the dialog that lParam is a path string rather than a PIDL,
            ' so the folder named in strParam is preselected once the dialog has opened.
            Case BFFM_INITIALIZED  '関数コール１回目'
                '//  初期化完了'
                '// フォルダ選択ダイアログが開くと、まず、lngUMsg = BFFM_INITIALIZED のメッセージが発行される'

                '// デフォルト値選択状態にする'
                '// wParam=1: lParam は選択するフォルダのパス文字列'
                SendMessageStr(lngHWnd, BFFM_SETSELECTIONA, 1, lngLpData)

        End Select

        ' The callback returns zero for every message.
        BrowseCallbackProc = 0

    End Function

    ''' <summary>
    ''' The value goes through CInt, so a non-numeric argument raises an error and a fractional
    ''' value is rounded.
    ''' </summary>
    Private Function GetLong(ByRef varAddr As Object) As Integer
        GetLong = CInt(varAddr)
    End Function

End Module
