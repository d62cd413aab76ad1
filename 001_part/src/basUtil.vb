' Shared constants and helpers for the picture form: the canvas size, Windows API declarations,
' and routines that toggle the start/stop button and control enabling, check file extensions
' against resource strings, change the screen saver timeout, report the Windows version and
' resolve special folder paths. FormStateChange flips the start button caption and passes the
' resulting state to ButtonOnOff_Change. ButtonOnOff_Change also resets the progress display and
' colours the signal label from the port state, opening the port when it is not yet open. The
' folder and version lookups are independent and keep no state.
Option Explicit On
Imports Scripting

Module basUtil

	'---------------------------------------------------'
	'Const
	'---------------------------------------------------'
	Public Const PICTURE_WIDTH As Integer = 320		'画像横幅
	Public Const PICTURE_HEIGHT As Integer = 240	'画像縦幅
	
	''' <summary>
	''' Selector values passed to CheckFileNameExtend to choose which set of extensions is accepted.
	''' </summary>
	Public Const FILE_OPEN As Byte = 1
	Public Const FILE_SAVE As Byte = 2	'ファイルの保存にかかわる定数
	
	''' <summary>
	''' Action codes for SystemParametersInfo; only the SET action is used here, by
	''' ScreenSaverTime_Change.
	''' </summary>
	Public Const SPI_GETSCREENSAVETIMEOUT As Short = 14
	Public Const SPI_SETSCREENSAVETIMEOUT As Short = 15 'SET時は 30〜
	Public Const SPIF_UPDATEINIFILE As Integer = &H1
	''' <summary>
	''' SPIF_SENDCHANGE has the same value as SPIF_SENDWININICHANGE, so either name requests a
	''' broadcast of the setting change.
	''' </summary>
	Public Const SPIF_SENDWININICHANGE As Integer = &H2
	Public Const SPIF_SENDCHANGE As Integer = &H2
	Public Declare Function SystemParametersInfo Lib "user32.dll" Alias "SystemParametersInfoA"  (ByVal uiAction As Integer, ByVal uiParam As Integer, ByRef pvParam As Integer, ByVal fWinIni As Integer) As Integer
	Public mlngScreensaveTimeout As Integer

    '---------------------------------------------------------------
    'Windows バージョン判定
    '概   要：Windowsがどの版かを整数で返す。（5桁以下)
    'OS  対応バージョン
    '2000 500
    'XP 501
    'Server2003 502
    'Vista 600
    'Server2008 600
    '---------------------------------------------------------------

    Private Const VER_NT_WORKSTATION As Integer = &H1
    Private Const VER_NT_SERVER As Integer = &H3
    Private Const VER_SERVER_NT As Integer = &H80000000
    Private Const VER_WORKSTATION_NT As Integer = &H40000000
    Private Const VER_SUITE_SMALLBUSINESS As Integer = &H1
    Private Const VER_SUITE_ENTERPRISE As Integer = &H2
    Private Const VER_SUITE_BACKOFFICE As Integer = &H4
    Private Const VER_SUITE_COMMUNICATIONS As Integer = &H8
    Private Const VER_SUITE_TERMINAL As Integer = &H10
    Private Const VER_SUITE_SMALLBUSINESS_RESTRICTED As Integer = &H20
    Private Const VER_SUITE_EMBEDDEDNT As Integer = &H40
    Private Const VER_SUITE_DATACENTER As Integer = &H80
    Private Const VER_SUITE_SINGLEUSERTS As Integer = &H100
    Private Const VER_SUITE_PERSONAL As Integer = &H200
    Private Const VER_SUITE_BLADE As Integer = &H400
    Private Const VER_PLATFORM_WIN32s As Short = 0
    Private Const VER_PLATFORM_WIN32_WINDOWS As Short = 1
    Private Const VER_PLATFORM_WIN32_NT As Short = 2

    Private Structure OSVERSIONINFO
        Dim dwOSVersionInfoSize As Integer
        Dim dwMajorVersion As Integer
        Dim dwMinorVersion As Integer
        Dim dwBuildNumber As Integer
        Dim dwPlatformId As Integer
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=128), VBFixedString(128)> _
        Dim szCSDVersion() As Char
    End Structure
    Private Structure OSVERSIONINFOEX
        Dim dwOSVersionInfoSize As Integer 'OSVERSIONINFO
        Dim dwMajorVersion As Integer
        Dim dwMinorVersion As Integer
        Dim dwBuildNumber As Integer
        Dim dwPlatformId As Integer
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=128), VBFixedString(128)> _
        Dim szCSDVersion() As Char
        Dim wServicePackMajor As Short
        Dim wServicePackMinor As Short
        Dim wSuiteMask As Short
        Dim wProductType As Byte
        Dim wReserved As Byte
    End Structure

    ''' <summary>
    ''' HRESULT values that SHGetFolderPath can return; getWindowsFolder branches on them.
    ''' </summary>
    Private Const S_OK = 0
    Private Const S_FALSE = 1
    Private Const E_INVALIDARG = &H80070057

    ''' <summary>
    ''' Folder identifiers accepted by getWindowsFolder and passed to SHGetFolderPath as nFolder.
    ''' </summary>
    Public Const CSIDL_DESKTOP = 0
    Public Const CSIDL_INTERNET = 1
    Public Const CSIDL_PROGRAMS = 2
    Public Const CSIDL_CONTROLS = 3
    Public Const CSIDL_PRINTERS = 4
    Public Const CSIDL_PERSONAL = 5 '個人用フォルダ
    Public Const CSIDL_FAVORITES = 6
    Public Const CSIDL_STARTUP = 7
    Public Const CSIDL_RECENT = 8
    Public Const CSIDL_SENDTO = 9
    Public Const CSIDL_BITBUCKET = 10
    Public Const CSIDL_STARTMENU = 11
    Public Const CSIDL_MYMUSIC = 13
    Public Const CSIDL_MYVIDEO = 14
    Public Const CSIDL_DESKTOPDIRECTORY = 16
    Public Const CSIDL_DRIVES = 17
    Public Const CSIDL_NETWORK = 18
    Public Const CSIDL_NETHOOD = 19
    Public Const CSIDL_FONTS = 20
    Public Const CSIDL_TEMPLATES = 21
    Public Const CSIDL_APPDATA = 26
    Public Const CSIDL_PRINTHOOD = 27
    Public Const CSIDL_LOCAL_APPDATA = 28
    Public Const CSIDL_ALTSTARTUP = 29
    Public Const CSIDL_INTERNET_CACHE = 32
    Public Const CSIDL_COOKIES = 33
    Public Const CSIDL_COMMON_APPDATA = 35
    Public Const CSIDL_HISTORY = 34
    Public Const CSIDL_WINDOWS = 36
    Public Const CSIDL_SYSTEM = 37
    Public Const CSIDL_PROGRAM_FILES = 38
    Public Const CSIDL_MYPICTURES = 39
    Public Const CSIDL_PROFILE = 40
    Public Const CSIDL_ADMINTOOLS = 48
    Public Const CSIDL_CONNECTIONS = 49
    Public Const CSIDL_COMMON_PICTURES = 54
    Private Const SHGFP_TYPE_CURRENT As Short = 0
    Private Const SHGFP_TYPE_DEFAULT As Short = 1
    Private Const MAX_PATH As Short = 260


    Private Const CSIDL_FLAG_CREATE As Integer = &H8000I

    ''' <summary>
    ''' ANSI entry point; the API writes the path into the string passed as pszPath, so the caller
    ''' must pre-size that string to at least MAX_PATH characters.
    ''' </summary>
    Private Declare Function SHGetFolderPath Lib "shfolder.dll" Alias "SHGetFolderPathA" (ByVal hwndOwner As Integer, ByVal nFolder As Integer, ByVal hToken As Integer, ByVal dwFlags As Integer, ByVal pszPath As String) As Integer

    '==============================================
    'ウインドウを閉じる時に色々と終了処理を行う
    '==============================================
    Public Sub DoEnd(ByRef frmPic As frmPicture)
        ' Errors are ignored so that a failure while closing the port still lets the form close.
        On Error Resume Next
        Call ChkPortClose()
        frmPic.Close()
    End Sub

    ''' <summary>
    ''' Returns True only when the extension matches one allowed for the given mode: the JPG, BMP or
    ''' GIF resource strings for FILE_OPEN, and only BMP for FILE_SAVE; any other mode returns
    ''' False.
    ''' </summary>
    Public Function CheckFileNameExtend(ByVal strFileName As String, _
                                        ByVal nValue As Byte) _
                                        As Boolean

        Dim fso As New FileSystemObject
        Dim strExtend As String

        ' GetExtensionName returns the text after the last dot without the dot, so "Photo.JPG"
        ' yields "jpg" after lowercasing; the resource strings must therefore be lowercase to
        ' match.
        strExtend = StrConv(fso.GetExtensionName(strFileName), VbStrConv.Lowercase)
        fso = Nothing

        CheckFileNameExtend = False

        Select Case nValue
            Case FILE_OPEN
                ' Each test reads as (strExtend = resource string) = True, which reduces to the
                ' plain string comparison.
                If (strExtend = My.Resources.Resources.ResourceManager.GetString("str" & ID_FILE_EXTENSION_JPG) = True) Or _
                   (strExtend = My.Resources.Resources.ResourceManager.GetString("str" & ID_FILE_EXTENSION_BMP) = True) Or _
                   (strExtend = My.Resources.Resources.ResourceManager.GetString("str" & ID_FILE_EXTENSION_GIF) = True) Then
                    CheckFileNameExtend = True
                    Exit Function
                End If
            Case FILE_SAVE
                If strExtend = My.Resources.Resources.ResourceManager.GetString("str" & ID_FILE_EXTENSION_BMP) = True Then
                    CheckFileNameExtend = True
                    Exit Function
                End If
        End Select
    End Function

    ''' <summary>
    ''' Toggles the start button and reports the new state. If the caption was the start text, it
    ''' becomes the stop text, the controls are disabled and 1 is returned. Any other caption
    ''' becomes the start text, the controls are enabled and 0 is returned.
    ''' </summary>
    Public Function FormStateChange(ByRef frmPic As frmPicture) As Integer
        Dim nButtonState As Byte
        Dim bChanged As Integer

        With frmPic
            If .cmdStart.Text = My.Resources.Resources.ResourceManager.GetString("str" & ID_BUTTON_START) Then
                .cmdStart.Text = My.Resources.Resources.ResourceManager.GetString("str" & ID_BUTTON_STOP)
                nButtonState = 0
                bChanged = 1
            Else
                .cmdStart.Text = My.Resources.Resources.ResourceManager.GetString("str" & ID_BUTTON_START)
                nButtonState = 1
                bChanged = 0
            End If
        End With

        Call ButtonOnOff_Change(nButtonState, frmPic)

        FormStateChange = bChanged
    End Function

    '************************************
    'ボタンのEnable設定関数
    '************************************
    Public Sub ButtonOnOff_Change(ByVal bSwitch As Byte, ByRef frmPic As frmPicture)
        ' With errors ignored, a failing control access or port call is skipped and the remaining
        ' steps still run.
        On Error Resume Next
        With frmPic
            Select Case bSwitch
                Case 0 'シグナルON状態を示す
                    .cmbPort.Enabled = False
                    .cmdEnd.Enabled = False
                    .cmdFile.Enabled = False
                    .cmdSave.Enabled = False
                    .cmbPort.Enabled = False
                    .mnuCopyright.Enabled = False
                    .cboWPaperNo.Enabled = False
                Case 1 'シグナルOFF状態を示す        
                    .cmbPort.Enabled = True
                    .cmdEnd.Enabled = True
                    .cmdFile.Enabled = True
                    .cmdSave.Enabled = True
                    .cmbPort.Enabled = True
                    .mnuCopyright.Enabled = True
                    .cboWPaperNo.Enabled = True
                Case 2
                    .cmbPort.Enabled = True
                    .cmdEnd.Enabled = True
                    .cmdFile.Enabled = True
                    .cmdSave.Enabled = True
                    .cmbPort.Enabled = True
                    .cmdStart.Text = My.Resources.Resources.ResourceManager.GetString("str" & ID_BUTTON_START)
                    .mnuCopyright.Enabled = True
                    .cboWPaperNo.Enabled = True
            End Select

            .pbProgress.Value = 0
            .lblPercentage.Text = My.Resources.Resources.ResourceManager.GetString("str" & ID_LABEL_PERCENT)

            ' When the port is not already open, this display routine tries to open it. The label
            ' turns green only if that succeeds; otherwise it takes the system button-face colour.
            If GetOpened() = True Then
                .lblTranceSignal.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
            Else
                If NewPortOpen(frmPic) = False Then
                    .lblTranceSignal.BackColor = System.Drawing.SystemColors.Control
                Else
                    .lblTranceSignal.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Sets the system screen saver timeout to the given value, passed as uiParam. The flags write
    ''' the change to the user profile and broadcast it to other windows. The argument is read but
    ''' not changed, even though it is passed ByRef.
    ''' </summary>
    Public Sub ScreenSaverTime_Change(ByRef lngScreensaveTimeout As Integer)
        Dim lngReturn As Integer
        Dim uiAction As Integer
        Dim pcParam As Integer
        Dim pvParam As Integer
        uiAction = SPI_SETSCREENSAVETIMEOUT
        pcParam = lngScreensaveTimeout
        pvParam = 0
        lngReturn = SystemParametersInfo(uiAction, pcParam, pvParam, SPIF_UPDATEINIFILE Or SPIF_SENDCHANGE)
    End Sub

    '   --------------------------------------
    '   OSのバージョンを整数で返す。
    '   --------------------------------------
    Public Function getWindowsVersion() As Integer
        Dim WinOS As System.OperatingSystem
        Dim ret As Integer
        WinOS = Environment.OSVersion
        ret = 0
        ret = WinOS.Version.Major * 100 + WinOS.Version.Minor  'バージョン
        getWindowsVersion = ret
    End Function


    '   ----------------------------------
    '   WindowsAPIから返された整数値から
    '   WORD　ロワードを取り出す
    '   ----------------------------------
    Private Function fLoWord(ByVal dwValue As Integer) As Integer
        Dim lo_word As Integer
        lo_word = dwValue And &HFFFF&
        fLoWord = lo_word
    End Function


    '   -----------------------------------
    '   API実行結果文字列からNull文字とその後ろの部分をカット
    '   -----------------------------------
    Private Function fNullCut(ByVal myString As String) As String
        Dim result As String    '切り出し結果
        Dim ResPos As Integer
        '   Null文字をサーチ
        ResPos = InStr(myString, Chr(0))
        '   Null文字が見つかれば、それより前の情報を返す
        If ResPos > 0 Then
            result = Trim(Left(myString, ResPos - 1))
        Else
            result = Trim(myString)
        End If
        fNullCut = result
    End Function


    '   -----------------------------------
    '   システムフォルダパスを返す
    '   -----------------------------------
    '   Windowsのシステムフォルダを返す関数
    '   コンピュータにより異なる位置に存在するフォルダの
    'パスを求めるときに利用する。
    'CSIDL　参照
    Public Function getWindowsFolder(ByRef lngCSIDL As Integer) As String
        '定数
        Const MAX_PATH_4_GETWINDOWS As Integer = 260 '取得文字列長さ
        'ローカル変数
        Dim sBuffer As String = New String(Chr(0), MAX_PATH_4_GETWINDOWS) 'バッファ
        Dim lngResult As Integer

        ' The buffer starts as 260 null characters so the API has room for a full path. A flags
        ' value of 0 asks for the folder's current location rather than its default one.
        lngResult = SHGetFolderPath(0, lngCSIDL, 0, 0, sBuffer)

        ' On S_OK the path is cut at the first null and right-trimmed. Every other result,
        ' including S_FALSE and E_INVALIDARG, falls back to the application's own directory, so
        ' the function returns a directory path instead of failing.
        Select Case lngResult
            Case S_OK
                'パス取得成功
                sBuffer = Left(sBuffer, InStr(1, sBuffer, Chr(0)) - 1)
                getWindowsFolder = RTrim(sBuffer)

            Case S_FALSE
                'パス取得失敗..デフォルト値を返す
                getWindowsFolder = My.Application.Info.DirectoryPath

            Case E_INVALIDARG
                getWindowsFolder = My.Application.Info.DirectoryPath

            Case Else
                getWindowsFolder = My.Application.Info.DirectoryPath

        End Select

    End Function
End Module
