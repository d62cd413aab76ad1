' Runs the electric-usage form: startup, the transfer button, closing, and serial-port reset. Load
' sets m_BeforeVistaFlg from the Windows version; that flag then decides whether settings go to an
' INI file or to SaveSetting. Load also prepares the data folder, sizes the in-memory table, and
' reads or creates the intermediate file. cmdStart_Click runs a transfer. CommInit resets the
' counters and the port, a read request is sent, and ReadDataEco2 fills m_bytRecvData. The
' received bytes are copied out before later CommInit calls shrink that buffer, and are then
' written to the intermediate file, a backup copy and a CSV. Once the click handler turns off
' PortMonitor polling, every later exit turns it back on.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class frmElectric
    Inherits System.Windows.Forms.Form

#Region "外部定数"

#End Region

#Region "APIの定義"
    'INIファイル用
#End Region

    ''' <summary>
    ''' The same button starts a transfer and stops it, depending on its caption. g_ConnectBusy
    ''' carries that choice to the read and cleanup steps below.
    ''' </summary>
    Public Sub cmdStart_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdStart.Click
        Dim bRet As Boolean
        ' Declared with upper bound -1, so the array starts with no elements. It is filled only
        ' after a successful read.
        Dim bytRecvData(-1) As Byte
        Dim bytData(-1) As Byte
        Dim lngErr As Integer
        Dim iRet As Short
        Dim iFileNo As Short
        Dim strFileName As String


        'キー操作を受け付ける
        If cmdStart.Text Like "中止(&W)" Then
            g_ConnectBusy = False
            cmdStart.Enabled = False
            '中止ボタンを無効にする（誤動作防止）
        Else
            g_ConnectBusy = True
        End If

        ' This check runs before the port or any timer is touched, so returning here leaves
        ' nothing to undo.
        If optMachine(1).Checked And chkEconavi.CheckState = CheckState.Checked Then
            '保守モードの時にエコナビチェックは行えない
            MsgBox(My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_NO_READ), MsgBoxStyle.Exclamation, My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_TITLE))
            cmdStart.Enabled = True
            '転送ボタンを有効にする（2015/03/12画面クリアバグ）

            Exit Sub
        End If

        ' The confirmation appears only when the caption is the read-start text, so a stop click
        ' with chkEconavi checked skips it.
        If chkEconavi.CheckState = CheckState.Checked And cmdStart.Text = My.Resources.ResourceManager.GetString("str" & ID_BUTTON_READ_START) Then
            '転送ボタンがエコナビ設定取得の時だけ転送に際してbpsをチェック
            If MsgBox(My.Resources.ResourceManager.GetString("str" & ID_MSG_OLD_DATA_READ1) & vbCrLf & My.Resources.ResourceManager.GetString("str" & ID_MSG_OLD_DATA_READ2), MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.ResourceManager.GetString("str" & ID_MSG_TITLE_CONVERT)) = MsgBoxResult.No Then
                '該当のUSBシリアルポートがダメな場合は転送ボタンを有効にして処理を終了する
                cmdStart.Enabled = True
                Exit Sub
            End If
            ' Used only for this transfer; it is set back to m_BaudRate after the read below.
            g_serialPort.BaudRate = CBR_38400
        End If

        ' After a cancel, the label tells the user that stopping is under way. Otherwise any old
        ' warning is cleared.
        If g_ConnectBusy = False Then
            lblWarning(0).Text = "中止しています．．．"
        Else
            lblWarning(0).Text = ""
        End If

        ' CommInit resets the record counters and configures or flushes the port. PortMonitor is
        ' then stopped so its polling does not touch the port during the transfer.
        CommInit()
        PortMonitor.Enabled = False

        ' A result of 0 ends the handler here, with port polling turned back on. Any other value
        ' goes on to the transfer.
        lngErr = FormStateChange(Me)

        If lngErr = 0 Then
            PortMonitor.Enabled = True
            Exit Sub
        End If

        SignalSwitch.Enabled = True

        If chkEconavi.CheckState = CheckState.Unchecked Then

            Cursor.Current = Cursors.AppStarting  'マウスカーソルを砂時計にする

            ' The read request is sent first, and ReadDataEco2 below then collects the reply. Both
            ' are given the same command code.
            lngErr = SendReadRequireCmd(MCMD_READDATA_S, Me)  'エコナビ以外はライトコマンドからのインタフェース
            ' ERR_CRITICAL means the read request could not be sent; the buttons, port state and
            ' polling are put back as they were before the click.
            If lngErr = ERR_CRITICAL Then
                SignalSwitch.Enabled = False
                'データの転送を行えないため、ボタンの状態を初期状態に戻す
                ButtonOnOff_ChangeMain(2, Me)

                CommInit()
                PortMonitor.Enabled = True

                Cursor.Current = Cursors.Default  'マウスカーソルをデフォルトに戻す

                '転送ボタンを有効にする
                cmdStart.Enabled = True
                Exit Sub
            End If
            '受信データ用バッファのサイズ設定
            ReDim m_bytRecvData(m_RecvSize - 1)

            lblWarning(0).Text = "データを転送中です。"
            'フェーズ 8
            lngErr = ReadDataEco2(MCMD_READDATA_S, m_bytRecvData, Me)
            ' Any non-zero result takes this path, whether the read failed or the user cancelled.
            ' The signal labels go back to the system control colour and polling is resumed.
            If lngErr <> 0 Then
                SignalSwitch.Enabled = False
                'データの転送を行えないため、ボタンの状態を初期状態に戻す
                ButtonOnOff_ChangeMain(2, Me)
                lblTranceSignal(0).BackColor = System.Drawing.SystemColors.Control
                lblTranceSignal(1).BackColor = System.Drawing.SystemColors.Control
                lblTranceSignal(2).BackColor = System.Drawing.SystemColors.Control
                lblWarning(0).Text = ""
                CommInit()
                PortMonitor.Enabled = True

                ' On a cancel, one PortMonitor tick is run at once instead of waiting for the
                ' timer interval.
                If g_ConnectBusy = False Then
                    '中止を取り消して終了する場合は
                    '接続してないor接続の解除を行っていないので
                    '中止ボタンは初期状態にする(次の行が接続の解除を行う)
                    Cursor.Current = Cursors.AppStarting  '2015/03/12
                    PortMonitor_Tick(PortMonitor, New System.EventArgs)
                End If
                'SM_POWの通信失敗の場合はメッセージが表示されるため
                'ここで通信失敗メッセージを表示すると二重表示となってしまう。

                Cursor.Current = Cursors.Default  'マウスカーソルをデフォルトに戻す
                '転送STOPが正常終了ならその他ボタンは有効なので
                '転送ボタンのみ有効にして処理を終了する
                cmdStart.Enabled = True

                Exit Sub
            Else 'フェーズ8 ＯＫ
                ' The copy is needed because CommInit further down shrinks m_bytRecvData to one
                ' element. Without it, the bytes written to the intermediate file would be lost.
                bytRecvData = CType(VB6.CopyArray(m_bytRecvData), Byte())
                If optMachine(0).Checked Then
                    RecvDataMove(m_bytRecvData)
                End If
            End If 'フェーズ 8 エラー判定
        End If 'chkEconavi.Value = vbUnchecked

        ' Restores the configured rate for both branches, including after the temporary 38400 set
        ' for the chkEconavi read.
        g_serialPort.BaudRate = m_BaudRate
        If optMachine(0).Checked Then 'フェーズ 9 MEM_CHANGE
            ' Only optMachine(0) reaches this step. If PresentDataMove fails, the port is reset,
            ' the user is told to check administrator rights, and the form returns to the
            ' FormStateChangeMainte layout.
            bRet = PresentDataMove(Me)
            If bRet = False Then
                Cursor.Current = Cursors.Default  'マウスカーソルをデフォルトに戻す
                CommInit()
                '変更点[O-37]　NO.25
                SignalSwitch.Enabled = False
                '変更点[O-37]END
                PortMonitor.Enabled = True

                lblWarning(0).Text = ""
                MsgBox("転送データの保存に失敗しました。" & vbCrLf & "管理者権限で実行されているかを確認してください。", MsgBoxStyle.Critical, My.Resources.ResourceManager.GetString("str" & ID_WARNING_MSG_TITLE))
                lblWarning(0).Text = My.Resources.ResourceManager.GetString("str" & ID_MSG_TRANCE_END)
                lngErr = FormStateChangeMainte(Me)
                cmdStart.Enabled = True '2015/03/12

                Exit Sub
            End If
        Else
            'フェーズ 9 MEM_POW
        End If 'フェーズ 9 エラー判定

        Cursor.Current = Cursors.Default  'マウスカーソルをデフォルトに戻す
        CommInit()

        '変更点[O-37]　NO.25
        SignalSwitch.Enabled = False
        '変更点[O-37]END

        lblWarning(0).Text = ""
        ' The success message and the status label are shown before any file is written. A failure
        ' while writing files below does not change what the user was told.
        MsgBox(My.Resources.ResourceManager.GetString("str" & ID_MSG_TRANCE_END), vbInformation, My.Resources.ResourceManager.GetString("str" & ID_WARNING_MSG_TITLE))   '正常終了

        lblWarning(0).Text = My.Resources.ResourceManager.GetString("str" & ID_MSG_TRANCE_END)
        lngErr = FormStateChangeMainte(Me)
        '2012/02/29 推奨環境追加
        System.Windows.Forms.Application.DoEvents()

        'ファイル名の決定
        iFileNo = FreeFile()
        'FSOオブジェクト
        m_hFSO = New Scripting.FileSystemObject

        If optMachine(0).Checked Then
            If m_hFSO.FileExists(m_AppDataPath & My.Resources.ResourceManager.GetString("str" & ID_FILENAME_INTERM_FILE1)) Then
                m_hFile = m_hFSO.GetFile(m_AppDataPath & My.Resources.ResourceManager.GetString("str" & ID_FILENAME_INTERM_FILE1))
                ' ANDing with Hidden keeps only the hidden bit, which clears read-only before
                ' Delete. For example, ReadOnly Or Hidden (1 Or 2 = 3) And 2 gives 2.
                m_hFile.Attributes = m_hFile.Attributes And Scripting.FileAttribute.Hidden
                m_hFile.Delete()
            End If

            ' The old backup file is removed here. It is recreated by FileCopy once the new
            ' intermediate file is written.
            If m_hFSO.FileExists(m_AppDataPath & My.Resources.ResourceManager.GetString("str" & ID_FILENAME_INTERM_FILE1_B)) Then
                m_hFile = m_hFSO.GetFile(m_AppDataPath & My.Resources.ResourceManager.GetString("str" & ID_FILENAME_INTERM_FILE1_B))
                m_hFile.Attributes = m_hFile.Attributes And Scripting.FileAttribute.Hidden
                m_hFile.Delete()
            End If
            strFileName = m_AppDataPath & My.Resources.ResourceManager.GetString("str" & ID_FILENAME_INTERM_FILE1)
        Else
            ' For the other machine option, the data goes to a different intermediate file, and no
            ' backup copy is made.
            strFileName = m_AppDataPath & My.Resources.ResourceManager.GetString("str" & ID_FILENAME_INTERM_FILE3)
            If m_hFSO.FileExists(strFileName) Then m_hFSO.GetFile(strFileName).Delete()
        End If

        Cursor.Current = Cursors.AppStarting  'マウスカーソルを砂時計にする

        'データファイルオープン（念のため変数付きで記述）
        FileOpen(iFileNo, strFileName, OpenMode.Binary, OpenAccess.Write)

        'データを書き込み
        If chkEconavi.CheckState <> CheckState.Checked Then
            FilePut(iFileNo, bytRecvData)
        Else
            ' With chkEconavi checked, no read runs above, so the array declared with no elements
            ' is what is passed to FilePut.
            FilePut(iFileNo, bytData)
        End If

        'データファイルのクローズ
        FileClose(iFileNo)

        '読み出しが終了したら読み込みファイルを保存ファイルへコピー
        'エコナビからの読み出しの場合はコピー先はなし
        If optMachine(0).Checked Then
            ' The backup is copied only after FileClose, so it matches the finished intermediate
            ' file.
            FileCopy(strFileName, m_AppDataPath & My.Resources.ResourceManager.GetString("str" & ID_FILENAME_INTERM_FILE1_B))
        End If

        '変更前：編集ファイル取得処理
        strFileName = m_AppDataPath & My.Resources.ResourceManager.GetString("str" & ID_INIFILE_PATH)
        ' Today's year, month and day are stored separately under the download section. Older
        ' systems use the INI file, others use the per-user settings store.
        If m_BeforeVistaFlg Then
            WritePrivateProfileString(My.Resources.ResourceManager.GetString("str" & ID_INIFILE_SECTION_DOWNLOAD), My.Resources.ResourceManager.GetString("str" & ID_INIFILE_KEY_YEAR), CStr(Year(Today)), strFileName)
            WritePrivateProfileString(My.Resources.ResourceManager.GetString("str" & ID_INIFILE_SECTION_DOWNLOAD), My.Resources.ResourceManager.GetString("str" & ID_INIFILE_KEY_MONTH), CStr(Month(Today)), strFileName)
            WritePrivateProfileString(My.Resources.ResourceManager.GetString("str" & ID_INIFILE_SECTION_DOWNLOAD), My.Resources.ResourceManager.GetString("str" & ID_INIFILE_KEY_DAY), CStr(DateAndTime.Day(Today)), strFileName)
        Else
            SaveSetting("ECONONAVIT2", My.Resources.ResourceManager.GetString("str" & ID_INIFILE_SECTION_DOWNLOAD), My.Resources.ResourceManager.GetString("str" & ID_INIFILE_KEY_YEAR), CStr(Year(Today)))
            SaveSetting("ECONONAVIT2", My.Resources.ResourceManager.GetString("str" & ID_INIFILE_SECTION_DOWNLOAD), My.Resources.ResourceManager.GetString("str" & ID_INIFILE_KEY_MONTH), CStr(Month(Today)))
            SaveSetting("ECONONAVIT2", My.Resources.ResourceManager.GetString("str" & ID_INIFILE_SECTION_DOWNLOAD), My.Resources.ResourceManager.GetString("str" & ID_INIFILE_KEY_DAY), CStr(DateAndTime.Day(Today)))

        End If


        'CSVファイルを作成する
        ''V1.5.8
        strFileName = m_AppDataPath & My.Resources.ResourceManager.GetString("str" & ID_FILENAME_CSV)

        '前回の転送時のCSVファイルが残っていたら消す
        If m_hFSO.FileExists(strFileName) Then
            ' A CSV left by the previous transfer may be read-only and hidden. The same attribute
            ' mask clears read-only so Delete can succeed.
            m_hFile = m_hFSO.GetFile(strFileName)
            m_hFile.Attributes = m_hFile.Attributes And Scripting.FileAttribute.Hidden
            m_hFile.Delete()
        End If

        ' The CSV is protected only when DataSaveCSVFile returns 0. On any other result the file
        ' is left with whatever attributes it was created with.
        iRet = DataSaveCSVFile(strFileName, m_CSVoutput)
        '読み取り専用・隠しとする
        If iRet = 0 Then
            Dim hFS As Scripting.FileSystemObject
            hFS = New Scripting.FileSystemObject

            m_hFile = hFS.GetFile(m_AppDataPath & My.Resources.ResourceManager.GetString("str" & ID_FILENAME_CSV))
            '読み取り専用・隠し属性
            m_hFile.Attributes = Scripting.FileAttribute.ReadOnly Or Scripting.FileAttribute.Hidden
            hFS = Nothing
        End If

        'NO.8
        m_hFSO = Nothing
        ' Both references are released here. Load and this handler each create a new
        ' FileSystemObject when they need one.
        m_hFile = Nothing

        Cursor.Current = Cursors.Default  'マウスカーソルをデフォルトに戻す
        PortMonitor.Enabled = True
    End Sub



    ''' <summary>
    ''' Errors raised while moving focus are ignored, so activation never fails because the button
    ''' cannot take focus.
    ''' </summary>
    Private Sub frmElectric_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated

        On Error Resume Next

        cmdStart.Focus()
    End Sub

    ''' <summary>
    ''' Initial is set to 1 on every close attempt, including attempts that are then cancelled.
    ''' </summary>
    Private Sub frmElectric_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'app.ini初期設定ファイルの設定
        If m_BeforeVistaFlg Then
            WritePrivateProfileString(My.Resources.ResourceManager.GetString("str" & ID_INIFILE_SECTION_DOWNLOAD), "Initial", "1", m_AppDataPath & My.Resources.ResourceManager.GetString("str" & ID_INIFILE_PATH))
        Else
            SaveSetting("ECONONAVIT2", My.Resources.ResourceManager.GetString("str" & ID_INIFILE_SECTION_DOWNLOAD), "Initial", "1")
        End If

        ' While any of the three buttons shows the stop caption, an operation is running, so the
        ' close is refused.
        If cmdStart.Text = My.Resources.ResourceManager.GetString("str" & ID_BUTTON_STOP) Or cmdDataWrite.Text = My.Resources.ResourceManager.GetString("str" & ID_BUTTON_STOP) Or cmdSoftWrite.Text = My.Resources.ResourceManager.GetString("str" & ID_BUTTON_STOP) Then
            eventArgs.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Errors are ignored so that a port already gone does not keep the timers and the start form
    ''' from being shut down.
    ''' </summary>
    Private Sub frmElectric_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next

        'ポートのクローズ
        If GetOpened() Then PortClose()

        'タイマーを無効にする
        PortMonitor.Enabled = False
        SignalSwitch.Enabled = False
        'フォーム
        ' Closed once this modal window is gone: Mono refuses to close a form while a modal one is active.
        frmStart.BeginInvoke(New MethodInvoker(AddressOf frmStart.Close))
    End Sub

    ''' <summary>
    ''' g_bInitFlag is True from the start of Load until just after Get_Port. This stops CommInit
    ''' from flushing port buffers while the port is first being set up.
    ''' </summary>
    Private Sub frmElectric_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim bRet As Boolean
        Dim iCnt As Short
        Dim iPos As Short
        Dim iWinVer As Integer
        Dim strWinPath As String
        Dim strFilePath As String
        Dim strMsg As String

        m_AppName = "電力管理ソフト"

        g_bInitFlag = True

        iWinVer = getWindowsVersion()
        ' Versions below 600 set m_BeforeVistaFlg. That flag routes every settings read and write
        ' in this form to the INI file instead of SaveSetting.
        If iWinVer < 600 Then
            m_BeforeVistaFlg = True
        Else
            m_BeforeVistaFlg = False
        End If

        '2010/07/28 VISTAで動作できるように
        'レジストリ or iniファイルパスの変更
        'システムのドライブを調べる
        If iWinVer < 500 Then
            ' Below 500, the per-user application data folder is used. Otherwise the all-users
            ' folder is used, and the program's subfolder is added to it.
            strWinPath = getWindowsFolder(CSIDL_APPDATA)
        Else
            strWinPath = getWindowsFolder(CSIDL_COMMON_APPDATA)
        End If
        m_AppDataPath = strWinPath & "\ECONONAVIT2"
        'ディレクトリの存在をチェック
        On Error Resume Next
        '2007-6-8
        If Dir(m_AppDataPath, FileAttribute.Directory) = "" Then
            MkDir(m_AppDataPath)
        End If
        On Error GoTo 0
        ''２－３．中間ファイル
        strFilePath = m_AppDataPath & My.Resources.ResourceManager.GetString("str" & ID_FILENAME_INTERM_FILE2)
        '属性ごとにサーチ
        If Dir(strFilePath, FileAttribute.ReadOnly Or FileAttribute.Hidden) <> "" Then
        ElseIf Dir(strFilePath, FileAttribute.Hidden) <> "" Then
        ElseIf Dir(strFilePath, FileAttribute.Normal) <> "" Then
        End If

        'フォームの設定
        Form_Setteing()
        m_strActiveCOM = ""
        '定時ポート取得
        PortConnect()
        'すでに登録されているポートを取得
        iPos = Get_Port(Me)

        g_bInitFlag = False
        '換算
        Check_Day(Me)

        '2012/02/23 画面の再描画回数を１回に
        'コンボの設定
        Combo_Init()

        'ライン初期化
        Call LineDraw(GRAPH_DISP, Me)

        'SSTabの処理
        SSTab_SelectedIndexChanged(SSTab, New System.EventArgs())

        'フォームの表示
        cmdEnd(0).Enabled = False
        ' The form is shown and painted before the slow settings and file reads, so the wait
        ' cursor appears over a visible window.
        Me.Show()
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        '2012/02/29 推奨環境追加
        System.Windows.Forms.Application.DoEvents()

        'INIファイルの読み出し
        If m_BeforeVistaFlg Then
            '使用時間バージョンライト（2009/05までのバージョンをメモ帳起動でも
            'バージョンアップになるようにする）
            m_IniBlock = GetPrivateProfileInt(My.Resources.ResourceManager.GetString("str" & ID_INIFILE_KEY_BAUDRATE), My.Resources.ResourceManager.GetString("str" & ID_INIFILE_KEY_BLOCKSIZE), 0, m_AppDataPath & My.Resources.ResourceManager.GetString("str" & ID_INIFILE_PATH))
        Else
            '2012/02/03
            '旧COCOAからの移行を検証
            m_IniBlock = Val(GetSetting("ECONONAVIT2", My.Resources.ResourceManager.GetString("str" & ID_INIFILE_KEY_BAUDRATE), My.Resources.ResourceManager.GetString("str" & ID_INIFILE_KEY_BLOCKSIZE), CStr(0)))
        End If

        m_IniBlock = 0

        'INIファイルの読み出し
        If m_BeforeVistaFlg Then
            m_CSVoutput = GetPrivateProfileInt(My.Resources.ResourceManager.GetString("str" & ID_INIFILE_SECTION_DOWNLOAD), "CSVFILE", 0, m_AppDataPath & My.Resources.ResourceManager.GetString("str" & ID_INIFILE_PATH))
        Else
            '2012/02/03
            m_CSVoutput = Val(GetSetting("ECONONAVIT2", My.Resources.ResourceManager.GetString("str" & ID_INIFILE_SECTION_DOWNLOAD), "CSVFILE", CStr(0)))
        End If

        '二次元データエリアの確保
        ReDim m_bfMiddleFile2.YearData1day(50)
        ' There are 51 entries, each with day slots 0 to 365, which is 366 values. InitMiddleFile2
        ' is called only after these arrays exist.
        ReDim m_bfMiddleFile2.Data30min(50)
        For iCnt = 0 To 50
            ReDim m_bfMiddleFile2.Data30min(iCnt).YearData30min(365)
        Next iCnt

        '最初に初期化しておく
        InitMiddleFile2()

        '中間ファイル読み込み
        m_hFSO = New Scripting.FileSystemObject
        '中間ファイルが存在しなければ
        If m_hFSO.FileExists(m_AppDataPath & My.Resources.ResourceManager.GetString("str" & ID_FILENAME_INTERM_FILE2)) = False Then
            '中間ファイルを作り　実行開始日付けを入れる
            SaveMiddleFile2(Me)

            '開始日付け
            '変更前：編集ファイル取得処理
            If m_BeforeVistaFlg Then
                WritePrivateProfileString(My.Resources.ResourceManager.GetString("str" & ID_INIFILE_SECTION_DOWNLOAD), "StartDate", FormatDateTime(Now, DateFormat.GeneralDate), m_AppDataPath & My.Resources.ResourceManager.GetString("str" & ID_INIFILE_PATH))
            Else
                SaveSetting("ECONONAVIT2", My.Resources.ResourceManager.GetString("str" & ID_INIFILE_SECTION_DOWNLOAD), "StartDate", FormatDateTime(Now, DateFormat.GeneralDate))
            End If
        Else
            ' When the intermediate file already exists, it is read. A False result is reported as
            ' a memory shortage, and the program then ends.
            bRet = Data_ReadMidlle3(m_AppDataPath)
            '2012/02/02 ローカルフォルダへの動作確認
            If bRet = False Then
                System.Windows.Forms.Cursor.Current = Cursors.Default  'マウスカーソルをデフォルトに戻す
                strMsg = "メモリ不足のため電力データファイルが読み出せませんでした。" & vbCrLf _
                    & "他のアプリケーションを終了した後に電力管理ソフトを再起動" & vbCrLf _
                    & "してください。"
                MsgBox(strMsg, MsgBoxStyle.Critical, "メモリが不足しています")

                '参照の解放
                m_hFSO = Nothing
                ' End stops the whole process right after the close request. Nothing after this
                ' point in Load runs.
                Me.Close()
                End
            End If
        End If

        'NO.8
        '参照の解放
        m_hFSO = Nothing

        ' A non-zero Get_Port result sets m_AppStart, which moves first focus to the port combo.
        ' The flag is cleared again straight away.
        If iPos <> 0 Then
            'ポート番号が保存されていたら
            m_AppStart = True
        Else
            m_AppStart = False
        End If

        System.Windows.Forms.Cursor.Current = Cursors.Default  'マウスカーソルをデフォルトに戻す

        cmdStart.Enabled = True
        ' CSV creation stays disabled until a transfer has run. Start and End become usable only
        ' after loading finishes.
        cmdCreateCSV.Enabled = False
        cmdEnd(0).Enabled = True

        'コピーライトメニューの使用可否を設定
        mnuCopyright.Enabled = True

        On Error Resume Next

        If m_AppStart = True Then
            '変更点[O-37]
            m_AppStart = False
            cmbPort(0).Focus()
            '変更点[O-37]END
        Else
            cmdStart.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Called before and after every transfer. It zeroes the send and receive counters and shrinks
    ''' m_bytRecvData to one element.
    ''' </summary>
    Sub CommInit()
        ' A port whose device has gone (the cable pulled mid-transfer) fails to discard its buffers.
        On Error Resume Next

        m_lngNakNum = 0
        m_lngSendMaxRecord = 0
        m_lngSendRecordNum = 0
        m_lngRecvMaxRecord = 0
        m_lngRecvRecordNum = 0
        m_lngFileLength = 0
        ReDim m_bytRecvData(0)

        ' Port settings are applied only while the port is closed, because the serial port's name
        ' cannot be changed while it is open. For example, m_PortNumber 3 gives "COM3".
        If Not GetOpened() Then
            g_serialPort.PortName() = "COM" & m_PortNumber.ToString()
            g_serialPort.BaudRate = m_BaudRate
            g_serialPort.DataBits = DATA_BITS
            g_serialPort.StopBits = System.IO.Ports.StopBits.One
            g_serialPort.Parity = System.IO.Ports.Parity.None
            g_serialPort.ReadTimeout = IN_TIME_OUT
            g_serialPort.WriteTimeout = OUT_TIME_OUT
        Else
            ' Buffers on an open port are discarded only outside Load's initialisation window, so
            ' leftover bytes from an earlier transfer cannot reach the next read.
            If Not g_bInitFlag Then
                'クローズ状態でない時にはアクティブになっているので必要
                'ない場合でもバッファのクリアのみなので影響は少ない
                g_serialPort.DiscardInBuffer()
                g_serialPort.DiscardOutBuffer()
            End If
        End If

    End Sub


  End Class
