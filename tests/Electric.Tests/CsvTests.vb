Imports System.Text

Public Class CsvTests

    Private Shared Function T(ByVal lngID As Integer) As String
        Return 電力管理ソフト.My.Resources.Resources.ResourceManager.GetString("str" & lngID)
    End Function

    ' A transfer dump unpacked by RecvDataMove is written as labelled Shift_JIS rows.
    <Fact>
    Public Sub DataSaveCSVFile_WritesLastTransferAsLabelledRows()
        Dim bytDump(32191) As Byte
        bytDump(0) = &H1 : bytDump(1) = &H2A                         ' EEPROM version
        bytDump(12) = 29 : bytDump(13) = 6 : bytDump(14) = 15        ' last operation 2024/6/15
        bytDump(15) = 13 : bytDump(16) = 5 : bytDump(17) = 9         ' 13:05:09
        bytDump(19) = 1                                              ' demo on
        bytDump(20) = 1                                              ' child navi
        bytDump(513) = 7                                             ' water scale: no word for 7
        bytDump(521) = 3                                             ' volume: mute
        bytDump(20824) = &H1E : bytDump(20825) = &HCC                ' day record 2010/6/12
        bytDump(549) = 10 : bytDump(550) = 20 : bytDump(551) = 30 : bytDump(552) = 40    ' proxy server
        bytDump(30424) = &HF6 : bytDump(30425) = &HFF : bytDump(30426) = &HFF : bytDump(30427) = &HFF ' -10
        ' Latest30minDate stays 0/0, so RecvDataMove skips the half-hour walk (no form needed).
        basConvert.RecvDataMove(bytDump)
        Assert.Equal(New Byte() {10, 20, 30, 40}, basConvert.m_bfMiddleFile1.LatestSetting.InternetSetting.ProxyServer)
        Assert.Equal(-10, basConvert.m_bfMiddleFile1.AddtionAmount_MonthBefore.AdditionGenerate_Day)

        ' A folder of its own: the save dialog below lists it, and a long list has crashed Mono's
        ' file view while the dialog closed.
        Dim strDir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "csvtest_" & Guid.NewGuid().ToString("N"))).FullName
        Dim strPath As String = Path.Combine(strDir, "last.csv")
        Try
            Assert.Equal(0S, basCSV.DataSaveCSVFile(strPath, 0))

            Dim lines As String() = File.ReadAllLines(strPath, Encoding.GetEncoding(932))
            Assert.False(String.IsNullOrEmpty(T(50000)))
            Assert.Equal(T(50000) & ",01,2A", lines(0))
            Assert.Contains(T(50002) & ",2024/6/15 13:05:09", lines)
            Assert.Contains(T(50003) & "," & T(50005), lines)
            Assert.Contains(T(50006) & "," & T(50008), lines)
            Assert.Contains(T(50088) & ",7", lines)
            Assert.Contains(T(50105) & "," & T(50104), lines)

            Dim iDay As Integer = Array.FindIndex(lines, Function(s) s.StartsWith(T(50166) & ","))
            Dim iBefore As Integer = Array.IndexOf(lines, T(50167))
            Assert.Equal(1680, iBefore - iDay - 1)
            Dim iMonth As Integer = Array.FindIndex(lines, Function(s) s.StartsWith(T(50168) & ","))
            Assert.StartsWith("2010/6/12,", lines(iMonth + 1))

            ' CSV作成 with its save dialog cancelled leaves the file chosen before as it is.
            File.WriteAllText(strPath, "kept")
            Using frm As New frmElectric
                frm.dlgFileSaveSave.FileName = strPath
                Dim seen = Answering(Sub() GetType(frmElectric).GetMethod("cmdCreateCSV_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, {frm.cmdCreateCSV, EventArgs.Empty}))
                Assert.Single(seen)
            End Using
            Assert.Equal("kept", File.ReadAllText(strPath))
        Finally
            Directory.Delete(strDir, True)
        End Try
    End Sub

    ' A dump for EcoDataConvert that holds one day of the 100-day set, at 1536.
    Private Shared Function EcoDump() As Byte()
        Dim bytInput(2047) As Byte
        bytInput(38) = &H6 : bytInput(43) = 1
        bytInput(1536) = &H24 : bytInput(1537) = &H6 : bytInput(1538) = &H15
        Return bytInput
    End Function

    ' A negative half-hour energy of the 35-day set is stored as its magnitude, low byte first.
    <Fact>
    Public Sub EcoDataConvert_StoresANegativeEnergyAsItsMagnitude()
        Dim bytInput() As Byte = EcoDump()
        Dim bytExisting(32191) As Byte
        bytInput(14) = &H2 : bytInput(19) = 1                        ' one day, its date at 512
        bytInput(512) = &H24 : bytInput(513) = &H6 : bytInput(514) = &H15
        bytInput(26) = &H3 : bytInput(31) = 48                       ' its 48 energies at 768
        bytInput(768) = &HFF : bytInput(769) = &HF6                  ' -10
        Assert.Equal(0, basConvert.EcoDataConvert(bytInput, bytExisting))
        Assert.Equal(New Byte() {10, 0, 0, 0}, bytExisting.Skip(642).Take(4).ToArray())
    End Sub

    ' The peak cut of the 60-day set is taken from the entry of the earlier month.
    <Fact>
    Public Sub EcoDataConvert_TakesThePeakCutOfTheEarlierMonth()
        Dim bytInput() As Byte = EcoDump()
        Dim bytExisting(32191) As Byte
        bytInput(56) = &H4 : bytInput(61) = 2                        ' two months, at 1024
        bytInput(1024) = &H24 : bytInput(1025) = &H6 : bytInput(1027) = &H23 : bytInput(1028) = &H5
        bytInput(62) = &H5 : bytInput(67) = 2                        ' their peak cuts, at 1280
        bytInput(1281) = &H11 : bytInput(1283) = &H22
        Assert.Equal(0, basConvert.EcoDataConvert(bytInput, bytExisting))
        Assert.Equal(&H22, bytExisting(32168))
    End Sub

End Class
