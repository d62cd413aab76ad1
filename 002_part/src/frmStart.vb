' Startup form that finds an existing power data file, copies it into an application data folder
' and then opens frmElectric. On load it rejects a second running instance and builds
' m_NewAppPath. If the data file is already there, it opens frmElectric at once; otherwise it
' tries a fixed Program Files location and then the folder registered under App Paths for
' CtrElectric.exe. When neither gives a file, the user can create new data, end, or pick a folder
' that FindFilesAPI searches recursively, with the hits gathered in lstSearch. bflgSearch,
' bflgCancel and bflgSelect are shared by the button handlers and the search to decide what each
' button does, and every copy goes through copyDatafile.
Imports Microsoft.Win32.RegistryKey
Imports Microsoft.Win32.SafeHandles.SafeHandleZeroOrMinusOneIsInvalid
Imports System
Imports System.security
Imports System.security.Cryptography

Friend Class frmStart

	''' <summary>
	''' True only while FindFilesAPI runs from btnSearch_Click; during that time btnEnd_Click treats
	''' the button as a cancel request.
	''' </summary>
	Private bflgSearch As Boolean
	''' <summary>
	''' Set by btnEnd_Click during a search; FindFilesAPI polls it after each file and after each
	''' subdirectory, so every recursion level stops.
	''' </summary>
	Private bflgCancel As Boolean
	''' <summary>
	''' True while lstSearch shows more than one hit; btnSearch then confirms the selected entry,
	''' and btnEnd returns to the initial screen.
	''' </summary>
	Private bflgSelect As Boolean
	''' <summary>
	''' Tick counter for timWait, reset to 0 each time the timer is started.
	''' </summary>
	Private iTimwait As Short
    ''' <summary>
    ''' Destination folder for copied files, ending in a backslash once frmStart_Load has run;
    ''' copyDatafile builds both destination names from it.
    ''' </summary>
    Private m_NewAppPath As String

    Private Declare Function GetFileAttributes Lib "kernel32" Alias "GetFileAttributesA" (ByVal lpFileName As String) As Integer
    Private Declare Function FindClose Lib "kernel32" (ByVal hFindFile As Integer) As Integer

    ''' <summary>
    ''' Matches the Win32 SYSTEMTIME layout of eight 16-bit fields, so the field order must stay as
    ''' it is.
    ''' </summary>
    Private Structure SYSTEMTIME
        Dim wYear As Short
        Dim wMonth As Short
        Dim wDayOfWeek As Short
        Dim wDay As Short
        Dim wHour As Short
        Dim wMinute As Short
        Dim wSecond As Short
        Dim wMilliseconds As Short
    End Structure

    Private Sub frmStart_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim strDest As String
        Dim strPath As String
        Dim retCopy As Short
        Dim strPath32 As String
        Dim strFullpath As String
        Dim OSver As Integer
        Dim rgKey As Microsoft.Win32.RegistryKey

        Dim rgVal() As String
        Dim i As Short, rv As Integer
        Dim rgVname As String
        Dim strWinFolder As String

        ' Counts processes with the current process name; more than one means another copy is
        ' running, so this one shows a message and ends without opening any form.
        If System.Diagnostics.Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess.ProcessName).Length > 1 Then
            'すでに起動していると判断する
            MsgBox("既に起動しています。", MsgBoxStyle.Information, My.Resources.ResourceManager.GetString("str" & ID_WARNING_MSG_TITLE))
            End
        End If


        ' Versions below 500 use CSIDL_APPDATA and all others use CSIDL_COMMON_APPDATA as the base
        ' for m_NewAppPath.
        rv = getWindowsVersion()
        If rv < 500 Then
            strWinFolder = getWindowsFolder(CSIDL_APPDATA)
        Else
            strWinFolder = getWindowsFolder(CSIDL_COMMON_APPDATA)
        End If
        m_NewAppPath = strWinFolder & "\" & "ECONONAVIT2"
        ' Keeps only the drive, e.g. "C:" from "C:\ProgramData\ECONONAVIT2", which is used below
        ' to build the fixed Program Files path.
        strDest = Microsoft.VisualBasic.Left(m_NewAppPath, 2)

        ' A failed MkDir is ignored here; it shows up later as copyDatafile returning -1, because
        ' FileCopy into a missing folder throws.
        On Error Resume Next
        If Dir(m_NewAppPath, vbDirectory) = "" Then
            MkDir(m_NewAppPath)
        End If
        On Error GoTo 0

        If Microsoft.VisualBasic.Right(m_NewAppPath, 1) <> "\" Then
            m_NewAppPath = m_NewAppPath & "\"
        End If

        ' Data that was already copied skips all searching, and Exit Sub leaves frmStart hidden
        ' while frmElectric runs.
        strPath = m_NewAppPath & "ECONAVI_DATA2.bin"
        If isExistBinfile(strPath) Then
            Me.Hide()
            Dim a As New frmElectric
            a.ShowDialog()
            Exit Sub
        End If

        ' From here any runtime error jumps to MainExit and shows the choice screen. Examples are
        ' a missing registry key, which leaves rgKey as Nothing, or a key with no values, which
        ' makes rgVal(0) fail.
        On Error GoTo MainExit

        strFullpath = strDest & "\Program Files\JALROVIK ECONONAVIT ⅱ\電力管理ソフト\ECONAVI_DATA2.bin"
        If isExistBinfile(strFullpath) Then
            ' 1 selects the data file as destination and adds the size check. The 0 call below
            ' copies Setup.ini without a check, and its result is not examined, so a missing ini
            ' does not stop the launch.
            retCopy = copyDatafile(strFullpath, 1)
            If retCopy = 0 Then
                strPath32 = strDest & "\Program Files\JALROVIK ECONONAVIT ⅱ\電力管理ソフト\Setup.ini"

                retCopy = copyDatafile(strPath32, 0)

                Me.Hide()
                Dim a As New frmElectric
                a.ShowDialog()
                Exit Sub
            End If
        End If

        rgKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\CtrElectric.exe")
        rgVal = rgKey.GetValueNames()
        ' Reads whichever value name GetValueNames lists first.
        strWinFolder = CStr(rgKey.GetValue(rgVal(0)))
        If strWinFolder <> "" Then
            ' Cuts off the 15-character executable name, e.g. "D:\App\CtrElectric.exe" becomes
            ' "D:\App\", so the data file is looked for beside the executable.
            i = Len(strWinFolder) - Len("CtrElectric.exe")
            strWinFolder = Microsoft.VisualBasic.Left(strWinFolder, i)

            strFullpath = strWinFolder & "ECONAVI_DATA2.bin"
            If isExistBinfile(strFullpath) Then
                retCopy = copyDatafile(strFullpath, 1)
                If retCopy = 0 Then
                    strPath32 = strWinFolder & "Setup.ini"
                    retCopy = copyDatafile(strPath32, 0)
                    Me.Hide()
                    Dim a As New frmElectric
                    a.ShowDialog()
                    Exit Sub
                End If
            End If
        End If

MainExit:
        initldlDisp()
    End Sub

    Private Sub initldlDisp()
        lblDisp.Text = "電力データを新規に作成します。" & vbCrLf & "電力管理ソフトを初めてお使いになられる場合、電力データを新たに作り直したい場合に選択してください。" & vbCrLf & vbCrLf & "電力データを探索します。" & vbCrLf & "旧バージョン(ver.1.0x)をお使いの方は旧バージョンのソフトウエアをインストールしていたフォルダを指定してください。新たに別のパソコンに電力管理ソフトをインストールした場合は、電力データが含まれるフォルダを指定してください。" & vbCrLf & vbCrLf & "電力管理ソフトを終了します。"

    End Sub

    ''' <summary>
    ''' Restores the initial screen after a cancel, a failed copy or leaving selection mode,
    ''' including the button captions that search and selection mode change.
    ''' </summary>
    Private Sub initDisp()
        lstSearch.Visible = False
        btnSearch.Text = "データ探索(&S)"
        btnSearch.Enabled = True
        btnEnd.Text = "終了(&E)"
        btnNew.Enabled = True
        btnNew.Visible = True
        btnSearch.Visible = True
        btnEnd.Visible = True
        initldlDisp()
        lblSearch.Text = ""
        btnSearch.Focus()
    End Sub

	''' <summary>
	''' The flags are checked in this order: leave selection mode first, then request a cancel while
	''' a search runs, otherwise close and end the program.
	''' </summary>
	Private Sub btnEnd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnEnd.Click
		If bflgSelect Then
			bflgSelect = False
			initDisp()
		ElseIf bflgSearch Then 
			' Only sets the flag; the search sees the click because FindFilesAPI calls DoEvents
			' for each subdirectory.
			bflgCancel = True
		Else
			Me.Close()
			End
		End If
	End Sub

	Private Sub btnNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnNew.Click
		Dim dmsg As String
		Dim ans As Short

		dmsg = "電力データの保存用ファイルを新規作成します。" & vbCrLf & "よろしいですか？"
		ans = MsgBox(dmsg, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "確認")
		' On Yes, frmElectric opens without any file being copied into m_NewAppPath.
		If ans = MsgBoxResult.Yes Then
			Me.Hide()
			Dim a As New frmElectric
			a.ShowDialog()
		End If
		' Runs after the dialog closes or after No.
		bflgSelect = False
	End Sub

    '2016.11.08 Updata ファイルを探すから、フォルダを選択するに変更
    Private Sub btnSearch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSearch.Click
        Dim fileCount As Long
        Dim dirCount As Long
        Dim strDir As String, strName As String
        Dim strPath As String
        Dim strDest As String, strCap As String
        Dim strPath32 As String
        Dim ans As Short

        Dim strFname() As String
        Dim retCopy As Short

        ' In selection mode the button confirms the chosen list entry; otherwise it starts a new
        ' folder search.
        If bflgSelect Then
            bflgSelect = False
            strName = Compatibility.VB6.GetItemString(lstSearch, lstSearch.SelectedIndex)

            lblSearch.Text = "電力データが見つかりました。"
            lstSearch.Visible = False
            lblDisp.Text = strName & vbCrLf
            lblDisp.Text = lblDisp.Text & vbCrLf & "アップデート完了後に電力管理ソフトを起動します。" & vbCrLf & "そのまましばらくお待ちください ．"

            btnNew.Visible = False
            btnSearch.Visible = False
            btnEnd.Visible = False

            ' Same handling as the single-hit branch: -1 means a missing source or a failed copy,
            ' and -2 means the copy had the wrong size and was deleted.
            retCopy = copyDatafile(strName, 1)
            If retCopy = -1 Then
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                strCap = "電力データのコピーに失敗しました。" & vbCrLf & "保存用ファイルを開いている場合は、一旦閉じて再度探索から行ってください。"
                MsgBox(strCap, MsgBoxStyle.Critical, "電力管理ソフトのアップデート")
                initDisp()
                Exit Sub
            ElseIf retCopy = -2 Then
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                strCap = "電力データのファイルサイズが一致しません。" & vbCrLf & "新規作成を選択して、新たに保存用ファイルを作成してください。"
                MsgBox(strCap, MsgBoxStyle.Critical, "電力管理ソフトのアップデート")
                initDisp()
                Exit Sub
            End If

            ' Setup.ini is taken from the folder that holds the chosen data file.
            strPath32 = getDirPath(strName)
            If strPath32 <> "" Then
                strDest = strPath32 & "Setup.ini"
                retCopy = copyDatafile(strDest, 0)
            End If
            lblDisp.Left = Compatibility.VB6.TwipsToPixelsX(300)

            ' frmElectric is opened by timWait_Tick on its fourth tick, not here.
            iTimwait = 0
            timWait.Enabled = True
            timWait.Interval = 1000
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Else
            lstSearch.Visible = False
            ' Buttons stay disabled while the folder dialog is open and are enabled again right
            ' after it returns.
            btnNew.Enabled = False
            btnEnd.Enabled = False
            btnSearch.Enabled = False
            strDir = basFolder.GetFolderName("探索するフォルダを選択してください。", _
                                              0, _
                                              0, _
                                              basFolder.ENUM_FLAGS_FOLDER.BIF_RETURNONLYFSDIRS, _
                                              Nothing)
            btnNew.Enabled = True
            btnEnd.Enabled = True
            btnSearch.Enabled = True
            btnSearch.Focus()

            ' An empty result means the dialog was cancelled, and the screen is left unchanged.
            If strDir = "" Then Exit Sub

            lblDisp.Text = strDir
            lstSearch.Items.Clear()

            bflgSearch = True
            btnEnd.Text = "中止(&E)"
            btnNew.Enabled = False
            btnSearch.Enabled = False
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.AppStarting
            bflgCancel = False
            bflgSelect = False
            lblSearch.Text = "ファイルを探しています。"
            lblSearch.Visible = True
            ' Lets the label and cursor repaint before the search blocks the UI thread.
            System.Windows.Forms.Application.DoEvents()

            strPath = strDir
            ' The returned array is not read. The branches below read lstSearch, which every
            ' recursion level appends to, and the counts come back through the ByRef arguments.
            strFname = FindFilesAPI(strPath, "ECONAVI_DATA2.bin", fileCount, dirCount)
            ' dirCount counts only subdirectories, so 1 is added for the chosen folder, e.g. 3
            ' subfolders give "4 Directories".
            lblDisp.Text = CStr(fileCount) & " Files found in " & CStr(dirCount + 1) & " Directories" & vbCrLf
            bflgSearch = False
            ' Cancel is checked first, so any hits found before the cancel are dropped.
            If bflgCancel Then
                initDisp()
                lblSearch.Text = "探索を中止しました。"
            ElseIf (lstSearch.Items.Count = 1) Then
                strName = Compatibility.VB6.GetItemString(lstSearch, 0)

                lblSearch.Text = "電力データが見つかりました。"
                lstSearch.Visible = False
                lblDisp.Text = lblDisp.Text & strName & vbCrLf
                lblDisp.Text = lblDisp.Text & vbCrLf & "アップデート完了後に電力管理ソフトを起動します。" & vbCrLf & "そのまましばらくお待ちください ．"

                btnNew.Visible = False
                btnSearch.Visible = False
                btnEnd.Visible = False

                retCopy = copyDatafile(strName, 1)
                If retCopy = -1 Then
                    strCap = "電力データのコピーに失敗しました。" & vbCrLf & "ファイルを開いている場合は、一旦閉じてから再度探索を行ってください。"
                    MsgBox(strCap, MsgBoxStyle.Critical, "電力管理ソフトのアップデート")
                    initDisp()
                    Exit Sub
                ElseIf retCopy = -2 Then
                    strCap = "電力データのファイルサイズが一致しません。" & vbCrLf & "新規作成を選択して、新たにファイルを作成してください。"
                    MsgBox(strCap, MsgBoxStyle.Critical, "電力管理ソフトのアップデート")
                    initDisp()
                    Exit Sub
                End If

                strPath32 = getDirPath(strName)
                If strPath32 <> "" Then
                    strDest = strPath32 & "Setup.ini"
                    retCopy = copyDatafile(strDest, 0)
                End If
                lblDisp.Left = Compatibility.VB6.TwipsToPixelsX(300)

                iTimwait = 0
                timWait.Enabled = True
                timWait.Interval = 1000
            ElseIf (lstSearch.Items.Count > 1) Then
                bflgSelect = True
                lblSearch.Text = "電力データが２つ以上見つかりました。リストから１つ選択してください。"
                lstSearch.Visible = True

                ' Preselecting index 0 keeps SelectedIndex valid when 決定 is pressed without
                ' touching the list.
                lstSearch.SelectedIndex = 0

                btnNew.Enabled = False
                btnEnd.Text = "中止(&E)"
                btnSearch.Enabled = True
                btnSearch.Text = "決定(&S)"
                btnSearch.Focus()
            Else
                lblSearch.Text = "電力データが見つかりませんでした。"
                lstSearch.Visible = False
                lblDisp.Text = lblDisp.Text & "探索を行う場合は、旧バージョンのソフトウエアをインストールしていたフォルダ、または電力データの保存用ファイルを含むフォルダを指定してください。"
                btnSearch.Enabled = True
                btnNew.Enabled = True
                btnEnd.Text = "終了(&E)"
            End If
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' Cuts the 17-character data file name from the end of a full path, e.g.
    ''' "E:\old\ECONAVI_DATA2.bin" becomes "E:\old\". The result always ends in a backslash.
    ''' </summary>
    Private Function getDirPath(ByRef strFullpath As String) As String
        Dim strDir As String
        Dim slen As Short

        On Error Resume Next

        strDir = ""
        slen = Len("ECONAVI_DATA2.bin")
        strDir = Microsoft.VisualBasic.Left(strFullpath, Len(strFullpath) - slen)

        If Microsoft.VisualBasic.Right(strDir, 1) <> "\" Then
            strDir = strDir & "\"
        End If
        getDirPath = strDir
    End Function

    ''' <summary>
    ''' Checks existence through the Scripting FileSystemObject, which returns False for a folder as
    ''' well as for a missing path.
    ''' </summary>
    Private Function isExistBinfile(ByRef strPath As String) As Boolean
        Dim objFile As Scripting.File
        Dim objFSO As New Scripting.FileSystemObject

        isExistBinfile = False
        If objFSO.FileExists(strPath) Then
            isExistBinfile = True
        End If
        objFSO = Nothing
        objFile = Nothing
    End Function

    ''' <summary>
    ''' Returns 0 on success, -1 when the source is missing or any step throws, and -2 when the
    ''' copied data file fails the size check. iCheck picks the fixed destination name inside
    ''' m_NewAppPath.
    ''' </summary>
    Private Function copyDatafile(ByRef srcFname As String, ByRef iCheck As Short) As Short
        Dim destFname As String
        Dim fileToMove As String
        Dim msg As String

        On Error GoTo Err_MainExit
        ' Preset so that the early exit and the error handler both return -1.
        copyDatafile = -1

        If isExistBinfile(srcFname) = False Then
            Exit Function
        End If

        If iCheck = 1 Then
            'bin file
            destFname = m_NewAppPath & "ECONAVI_DATA2.bin"
        Else
            'ini file
            destFname = m_NewAppPath & "Setup.ini"
        End If

        FileCopy(srcFname, destFname)

        System.Windows.Forms.Application.DoEvents()
        If iCheck = 1 Then
            'ファイル容量のチェック
            If checkFSize(destFname) = False Then
                'エラー
                Dim obj As New Scripting.FileSystemObject
                ' Removing the bad copy stops the next start from finding it in m_NewAppPath and
                ' opening frmElectric with it.
                obj.DeleteFile(destFname, True)
                obj = Nothing
                copyDatafile = -2
                Exit Function
            End If
        End If
        ' Set before the rename, so if Rename throws, the handler still returns 0 and the source
        ' keeps its name.
        copyDatafile = 0
        fileToMove = srcFname & ".moved"
        ' The source becomes "<name>.moved", so the Program Files and App Paths checks in
        ' frmStart_Load no longer match it on a later start.
        Rename(srcFname, fileToMove)
Err_MainExit:
        Exit Function
    End Function

    ''' <summary>
    ''' Returns True only when the size equals DATA2_FILE_SIZE exactly. GetFile throws for a missing
    ''' file, and that error reaches copyDatafile's handler, which returns -1.
    ''' </summary>
    Private Function checkFSize(ByRef destFname As String) As Boolean
        Dim fSize As Integer
        Dim myFile As Scripting.File
        Dim myFSO As New Scripting.FileSystemObject

        checkFSize = False
        myFile = myFSO.GetFile(destFname)
        fSize = myFile.Size
        If fSize <> DATA2_FILE_SIZE Then
            checkFSize = False
        Else
            checkFSize = True
        End If

        myFile = Nothing
        myFSO = Nothing

    End Function

    Private Function FindFilesAPI(ByRef path As String, _
                                  ByRef SearchStr As String, _
                                  ByRef FileCount As Long, _
                                  ByRef DirCount As Long) As String()

        '該当フォルダ以下の指定したSearchStrに合致するファイルを探す。
        Dim FileName As String    'ファイル名 + サブディレクトリへのパス
        Dim strResult As New System.Collections.Specialized.StringCollection
        Dim arrayResult() As String
        Dim FileList() As String
        Dim SubDirLst() As String
        Dim Count As Integer    'For文の変数
        Dim InFolder As String    '見つかった、サブディレクトリ


        ' An exception, such as access being denied to a folder, ends the scan of that folder
        ' only. A recursive call catches its own errors, so the calling level goes on with its
        ' next subfolder.
        Try
            ' Hits in the current folder are added before descending, so each folder's own matches
            ' come before its subfolders' matches in lstSearch.
            FileList = System.IO.Directory.GetFiles(path, SearchStr)
            For Count = 0 To FileList.Length - 1
                FileName = FileList(Count)
                strResult.Add(FileName)
                'フォームにサブディレクリと一緒にファイル名を表示
                lstSearch.Items.Add(FileName)
                FileCount += 1
                If bflgCancel = True Then
                    Exit For
                End If
            Next Count

            '指定フォルダのサブディレクトリを表示
            SubDirLst = System.IO.Directory.GetDirectories(path)
            For Count = 0 To SubDirLst.Length - 1
                InFolder = SubDirLst(Count)
                ' Showing each folder and pumping messages here is what lets a btnEnd click set
                ' bflgCancel during the search.
                lblDisp.Text = InFolder
                System.Windows.Forms.Application.DoEvents()
                DirCount += 1


                '再帰呼出し
                FindFilesAPI(InFolder, SearchStr, FileCount, DirCount)
                If bflgCancel = True Then
                    Exit For
                End If
            Next

        Catch
        End Try
        ' With no hits at this level, Count is 0 and ReDim to -1 gives an empty array. Results
        ' returned by recursive calls are discarded.
        ReDim arrayResult(strResult.Count - 1)
        strResult.CopyTo(arrayResult, 0)
        FindFilesAPI = arrayResult
    End Function

    ''' <summary>
    ''' Truncates at the first Chr(0), e.g. "abc" &amp; Chr(0) &amp; "xyz" gives "abc". Because the
    ''' parameter is ByRef, the caller's variable is shortened too.
    ''' </summary>
    Private Function StripNulls(ByRef OriginalStr As String) As String

        '指定された文字列に埋め込まれたNull文字を削除する。
        If (InStr(OriginalStr, Chr(0)) > 0) Then
            OriginalStr = Microsoft.VisualBasic.Left(OriginalStr, InStr(OriginalStr, Chr(0)) - 1)
        End If
        StripNulls = OriginalStr
    End Function

    ''' <summary>
    ''' At 1000 ms per tick, ticks 1 to 3 each append a dot to lblDisp. Tick 4 stops the timer and
    ''' opens frmElectric modally, about four seconds after the copy.
    ''' </summary>
    Private Sub timWait_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles timWait.Tick
        iTimwait = iTimwait + 1
        If iTimwait > 3 Then
            iTimwait = 0
            timWait.Enabled = False
            Me.Hide()
            Dim a As New frmElectric
            a.ShowDialog()
        Else
            lblDisp.Text = lblDisp.Text & "．"
        End If
    End Sub

End Class
