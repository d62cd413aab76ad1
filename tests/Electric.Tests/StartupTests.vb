''' <summary>
''' Checks the program's data file in the app-data folder two ways: a start that finds it, and a
''' save and reload of the middle-file buffer. The first test builds a temporary home holding a
''' zero-filled file of DATA2_FILE_SIZE bytes and points XDG_DATA_HOME at it. It then records the
''' m_AppDataPath of the frmElectric seen while the start form shows. The second test fills the
''' shared basConvert.m_bfMiddleFile2, saves it, clears it with InitMiddleFile2 and reads it back.
''' </summary>
Public Class StartupTests

    ' A start that finds the data file in the app-data folder skips the start screen and opens
    ' the main window on it.
    <Fact>
    Public Sub SecondStart_SkipsStartScreenAndOpensMainWindow()
        Dim strHome As String = Path.Combine(Path.GetTempPath(), "start_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(strHome, "ECONONAVIT2"))
        File.WriteAllBytes(Path.Combine(strHome, "ECONONAVIT2", "ECONAVI_DATA2.bin"), New Byte(basResource.DATA2_FILE_SIZE - 1) {})
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", strHome)
        Dim frm As New frmStart
        Dim strDataPath As String = Nothing
        Try
            Answering(Sub() frm.Show(), look:=Sub(f) If TypeOf f Is frmElectric Then strDataPath = CType(f, frmElectric).m_AppDataPath)
            ' The expected value joins strHome and the folder with a backslash, not Path.Combine,
            ' so the assertion holds only if m_AppDataPath is built that same way.
            Assert.Equal(strHome & "\ECONONAVIT2", strDataPath)
        Finally
            frm.Dispose()
            ' Cleared before the folder is deleted, so later tests in the same process do not find
            ' a home that no longer exists.
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
            Directory.Delete(strHome, True)
        End Try
    End Sub

    ' What SaveMiddleFile2 writes, Data_ReadMidlle3 reads back into the same place.
    <Fact>
    Public Sub SaveMiddleFile2_IsReadBackByDataReadMidlle3()
        Dim strDir As String = Path.Combine(Path.GetTempPath(), "mid_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strDir)
        Dim frm As New frmElectric
        frm.m_AppDataPath = strDir
        ' The arrays are sized first (51 entries, each of 366 days) because InitMiddleFile2 then
        ' runs over them; the later 0S check shows it clearing the fields.
        ReDim basConvert.m_bfMiddleFile2.YearData1day(50)
        ReDim basConvert.m_bfMiddleFile2.Data30min(50)
        For i As Integer = 0 To 50
            ReDim basConvert.m_bfMiddleFile2.Data30min(i).YearData30min(365)
        Next
        basConvert.InitMiddleFile2()
        basConvert.m_bfMiddleFile2.YearData1day(28).YearData1day(130).AdditionGenerate = 1234
        basConvert.m_bfMiddleFile2.YearData1day(28).YearData1day(130).AdditionBuyEle = 500

        Assert.True(basDataMove.SaveMiddleFile2(frm))
        Assert.Equal(CLng(basResource.DATA2_FILE_SIZE), New FileInfo(Path.Combine(strDir, "ECONAVI_DATA2.bin")).Length)
        basConvert.InitMiddleFile2()
        Assert.Equal(0S, basConvert.m_bfMiddleFile2.YearData1day(28).YearData1day(130).AdditionGenerate)

        Assert.True(basCommon.Data_ReadMidlle3(strDir))
        Assert.Equal(1234S, basConvert.m_bfMiddleFile2.YearData1day(28).YearData1day(130).AdditionGenerate)
        Assert.Equal(500S, basConvert.m_bfMiddleFile2.YearData1day(28).YearData1day(130).AdditionBuyEle)

        ' A write that fails is reported as a failure, though an older file is there to copy.
        basConvert.m_bfMiddleFile2.Data30min = Nothing
        Dim saved As Boolean = True
        ' With Data30min set to Nothing the save shows one dialog; cutting each text at its first
        ' colon drops the title and leaves ": Write Error".
        Assert.Equal({": Write Error"}, Answering(Sub() saved = basDataMove.SaveMiddleFile2(frm)).Select(Function(s) s.Substring(s.IndexOf(":"))))
        Assert.False(saved)
        frm.Dispose()
        Directory.Delete(strDir, True)
    End Sub

End Class
