' Issue 3, jobs 1 to 3: the start screen (新規作成, 終了), データ探索 with the real folder dialog,
' moving the data of an old install in at start; and the rules they rest on.
Public Class StartTests

    Private Const DATA As String = "ECONAVI_DATA2.bin"
    Private Const DATA_SIZE As Integer = basResource.DATA2_FILE_SIZE

    Private Shared Function NewFolder() As String
        Dim strDir As String = Path.Combine(Path.GetTempPath(), "start-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strDir)
        Return strDir
    End Function

    Private Shared Sub PutData(ByVal folder As String, Optional ByVal size As Integer = DATA_SIZE)
        Directory.CreateDirectory(folder)
        File.WriteAllBytes(Path.Combine(folder, DATA), New Byte(size - 1) {})
        File.WriteAllText(Path.Combine(folder, "Setup.ini"), "[GRAPH]" & vbCrLf)
    End Sub

    Private Shared Function Private_(ByVal frm As frmStart, ByVal name As String, ParamArray args() As Object) As Object
        Return GetType(frmStart).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, args)
    End Function

    Private Shared Sub SetField(ByVal frm As frmStart, ByVal name As String, ByVal value As Object)
        GetType(frmStart).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(frm, value)
    End Sub

    ' Job 1: 新規作成 asks first; いいえ stays on the start screen, はい opens the main window,
    ' which creates the data file.
    <Fact>
    Public Sub New_No_StaysOnStart_Yes_OpensMainWindowWithNewDataFile()
        Dim strHome As String = NewFolder()
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", strHome)
        Dim frm As New frmStart
        Try
            frm.Show()
            Dim seen As List(Of String) = Answering(Sub() frm.btnNew.PerformClick(), press:="No")
            Assert.Equal({"確認: 電力データの保存用ファイルを新規作成します。" & vbCrLf & "よろしいですか？"}, seen.ToArray())
            Assert.True(frm.Visible)
            Assert.False(File.Exists(Path.Combine(strHome, "ECONONAVIT2", DATA)))

            seen = Answering(Sub() frm.btnNew.PerformClick(), press:="Yes")
            Assert.Contains(Ui.Res(10001) & ": ", seen)
            Assert.False(frm.Visible)
            Assert.Equal(DATA_SIZE, New FileInfo(Path.Combine(strHome, "ECONONAVIT2", DATA)).Length)
        Finally
            frm.Dispose()
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
            Directory.Delete(strHome, True)
        End Try
    End Sub

    ' Job 1: 終了 ends the program (it ends the process, so the program runs on its own here).
    <Fact>
    Public Sub End_EndsTheProgram()
        Dim strHome As String = NewFolder()
        Dim psi As New ProcessStartInfo("mono", """" & GetType(frmStart).Assembly.Location & """") With {.UseShellExecute = False}
        psi.EnvironmentVariables("XDG_DATA_HOME") = strHome
        Dim prog As Process = Process.Start(psi)
        Try
            Dim strWin As String = ""
            For i As Integer = 1 To 100
                strWin = Shell_("xdotool search --onlyvisible --name '\(&E\)$'") ' 終了(&E): xdotool matches ASCII only
                If strWin <> "" Then Exit For
                Threading.Thread.Sleep(200)
            Next
            Assert.NotEqual("", strWin)
            Shell_("xdotool mousemove --window " & strWin.Split(CChar(vbLf))(0) & " 10 10 click 1")
            Assert.True(prog.WaitForExit(10000))
        Finally
            If Not prog.HasExited Then prog.Kill()
            Directory.Delete(strHome, True)
        End Try
    End Sub

    Private Shared Function Shell_(ByVal command As String) As String
        Dim p As Process = Process.Start(New ProcessStartInfo("sh", "-c """ & command.Replace("""", "\""") & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim strOut As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return strOut.Trim()
    End Function

    ' Job 2: データ探索 opens the real folder dialog (driven here with xdotool); the one data file
    ' of the right size in the chosen tree is copied in with Setup.ini, the source is renamed
    ' .moved, and the main window opens after the dots.
    <Fact>
    Public Sub Search_InTheChosenFolder_MovesTheOneDataFileIn_AndOpensMainWindow()
        Dim strRoot As String = NewFolder()
        Dim strHome As String = NewFolder()
        Dim strOld As String = Path.Combine(strRoot, "Old", "sub")
        PutData(strOld)
        Directory.CreateDirectory(Path.Combine(strRoot, "Old", "empty"))
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", strHome)
        ' The dialog's "Home" is this folder: the chosen folder is typed relative to it.
        Dim strUserHome As String = Environment.GetEnvironmentVariable("HOME")
        Environment.SetEnvironmentVariable("HOME", strRoot)
        Dim frm As New frmStart
        Dim seen As List(Of String) = Nothing
        Dim strDots As String = Nothing
        Try
            frm.Show()
            ' Waits for the dialog, goes Home, types the folder and presses OK.
            Dim driver As Process = Process.Start(New ProcessStartInfo("sh", "-c ""for i in $(seq 100); do W=$(xdotool search --onlyvisible --class zenity | head -1); [ -n \""$W\"" ] && break; sleep 0.2; done; sleep 1; " &
                "xdotool mousemove --window $W 57 59 click 1; sleep 0.8; xdotool key ctrl+l; sleep 0.3; xdotool type --delay 20 Old; sleep 1.5; " &
                "eval $(xdotool getwindowgeometry --shell $W); xdotool mousemove --window $W $((WIDTH-50)) $((HEIGHT-24)) click 1""") With {.UseShellExecute = False})
            seen = Answering(Sub()
                                frm.btnSearch.PerformClick()
                                Ui.Await(Function() Not frm.Visible, 10000)
                            End Sub, Sub(f) If TypeOf f Is frmElectric Then strDots = frm.lblDisp.Text, "OK")
            driver.WaitForExit()
            Assert.StartsWith("1 Files found in 3 Directories" & vbCrLf & strOld & "/" & DATA, strDots)
            Assert.EndsWith("．．．", strDots)
            Assert.Contains(Ui.Res(10001) & ": ", seen)
            Assert.Equal(DATA_SIZE, New FileInfo(Path.Combine(strHome, "ECONONAVIT2", DATA)).Length)
            Assert.True(File.Exists(Path.Combine(strHome, "ECONONAVIT2", "Setup.ini")))
            Assert.Equal({DATA & ".moved", "Setup.ini.moved"}, Directory.GetFiles(strOld).Select(Function(s) Path.GetFileName(s)).OrderBy(Function(s) s).ToArray())
        Finally
            frm.Dispose()
            Environment.SetEnvironmentVariable("HOME", strUserHome)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
            Directory.Delete(strRoot, True)
            Directory.Delete(strHome, True)
        End Try
    End Sub

    ' Job 3: at start, the data file in the folder of the old program named by App Paths is moved
    ' in and the main window opens.
    <Fact>
    Public Sub Start_MovesTheDataOfTheOldInstallIn_AndOpensMainWindow()
        Const KEY As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\CtrElectric.exe"
        Dim strOld As String = NewFolder()
        Dim strHome As String = NewFolder()
        PutData(strOld)
        Microsoft.Win32.Registry.LocalMachine.CreateSubKey(KEY).SetValue("", strOld & "/CtrElectric.exe")
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", strHome)
        Dim frm As New frmStart
        Try
            Dim seen As List(Of String) = Answering(Sub() frm.Show(), press:="OK")
            Assert.Contains(Ui.Res(10001) & ": ", seen)
            Assert.Equal(DATA_SIZE, New FileInfo(Path.Combine(strHome, "ECONONAVIT2", DATA)).Length)
            Assert.True(File.Exists(Path.Combine(strHome, "ECONONAVIT2", "Setup.ini")))
            Assert.True(File.Exists(Path.Combine(strOld, DATA & ".moved")))
        Finally
            frm.Dispose()
            Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(KEY)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
            Directory.Delete(strOld, True)
            Directory.Delete(strHome, True)
        End Try
    End Sub

    ' copyDatafile: a data file of another size is refused (-2) and its copy removed, the source
    ' kept; a missing source gives -1.
    <Fact>
    Public Sub CopyDatafile_ChecksTheSize()
        Dim strDest As String = NewFolder()
        Dim strSrc As String = NewFolder()
        Dim frm As New frmStart
        SetField(frm, "m_NewAppPath", strDest & "\")
        Try
            PutData(strSrc, DATA_SIZE - 1)
            Assert.Equal(-2S, Private_(frm, "copyDatafile", Path.Combine(strSrc, DATA), 1S))
            Assert.False(File.Exists(Path.Combine(strDest, DATA)))
            Assert.True(File.Exists(Path.Combine(strSrc, DATA)))
            Assert.Equal(-1S, Private_(frm, "copyDatafile", Path.Combine(strDest, DATA), 1S))
        Finally
            frm.Dispose()
            Directory.Delete(strDest, True)
            Directory.Delete(strSrc, True)
        End Try
    End Sub

    ' FindFilesAPI counts every match and every folder below the start and lists all matches,
    ' but returns only those in the start folder; with 中止 pressed it stops after the folder at hand.
    <Fact>
    Public Sub FindFilesAPI_CountsMatchesAndFolders_AndStopsOnCancel()
        Dim strRoot As String = NewFolder()
        PutData(strRoot)
        PutData(Path.Combine(strRoot, "a"))
        PutData(Path.Combine(strRoot, "b", "c"))
        Directory.CreateDirectory(Path.Combine(strRoot, "d"))
        Dim strTwo As String = NewFolder()
        Dim frm As New frmStart
        Try
            Dim args() As Object = {strRoot, DATA, 0L, 0L}
            Dim found() As String = CType(Private_(frm, "FindFilesAPI", args), String())
            Assert.Equal({Path.Combine(strRoot, DATA)}, found)
            Assert.Equal({3L, 4L}, {args(2), args(3)})
            Assert.Equal(3, frm.lstSearch.Items.Count)

            ' Two folders of one match each: cancelled, the search ends after the first.
            PutData(Path.Combine(strTwo, "x"))
            PutData(Path.Combine(strTwo, "y"))
            SetField(frm, "bflgCancel", True)
            args = {strTwo, DATA, 0L, 0L}
            Private_(frm, "FindFilesAPI", args)
            Assert.Equal({1L, 1L}, {args(2), args(3)})
        Finally
            frm.Dispose()
            Directory.Delete(strRoot, True)
            Directory.Delete(strTwo, True)
        End Try
    End Sub

End Class
