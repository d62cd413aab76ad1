' Issue 4: the jobs of the データ転送 tab through the program's own code, with the control-panel
' stand-in on a pseudo-terminal, and the protocol and merge rules they rest on.
Public Class DeviceTests
    Implements IClassFixture(Of Bench)

    Private Const PORT As String = "COM5"
    ''' <summary>
    ''' xUnit builds one Bench for the whole class and hands it to each test through the
    ''' constructor, so every test shares its folder, working folder and registry store.
    ''' </summary>
    Private ReadOnly m_Bench As Bench

    Public Sub New(ByVal bench As Bench)
        m_Bench = bench
    End Sub

    ''' <summary>
    ''' ToOle packs the colour as an OLE integer; &amp;HFF00 has only the green channel at full, so
    ''' plain green is the one colour that passes.
    ''' </summary>
    Private Shared Function Green(ByVal label As Label) As Boolean
        Return ColorTranslator.ToOle(label.BackColor) = &HFF00
    End Function

    ' Shows frmElectric (its Load finds the port) and returns it with the message boxes seen.
    Private Shared Function Open(ByRef seen As List(Of String)) As frmElectric
        ' The form is shown inside Answering because its Load can raise a modal message box;
        ' without the timer the test would block on it. The form stays open for the caller, who
        ' must Shut it.
        Dim frm As New frmElectric
        seen = Answering(Sub() frm.Show())
        Return frm
    End Function

    ''' <summary>
    ''' Close alone leaves the form's handles and timers alive; Dispose releases them before the
    ''' next test opens another instance.
    ''' </summary>
    Private Shared Sub Shut(ByVal frm As frmElectric)
        frm.Close()
        frm.Dispose()
    End Sub

    ' A frame: command, length, body and the checksum that makes all its bytes add up to 0.
    Private Shared Function Frame(ByVal command As Byte, ParamArray body() As Byte) As Byte()
        ' The length byte is CByte of the body length, so a body over 255 bytes throws rather than
        ' wrapping.
        Dim f As New List(Of Byte) From {command, CByte(body.Length)}
        f.AddRange(body)
        ' Mod binds tighter than minus: the byte is 256 minus the sum mod 256, then mod 256 again
        ' so a sum that is already a multiple of 256 gives 0, not 256. For Frame(&H6D) the sum is
        ' 109 and the byte is 147, so 109 + 147 = 256.
        f.Add(CByte((256 - f.Sum(Function(b) CInt(b)) Mod 256) Mod 256))
        Return f.ToArray()
    End Function

    ' Job 1.
    <Fact>
    Public Sub Start_SelectsTheStandInPort_OrCOM1WithTheMessageWhenNoneIsPluggedIn()
        Dim seen As List(Of String) = Nothing
        Dim frm As frmElectric = Open(seen)
        ' With nothing plugged in the program falls back to COM1 and shows a single message box.
        Assert.Equal({Res(40000) & ": " & Res(40005)}, seen.ToArray())
        Assert.Equal("COM1", frm.cmbPort(0).Text)
        Shut(frm)

        Using New StandIn(m_Bench.Folder, PORT)
            frm = Open(seen)
            Assert.Empty(seen)
            Assert.Equal(PORT, frm.cmbPort(0).Text)
            Assert.True(Green(frm.lblTranceSignal(0)))
            Shut(frm)

            ' A machine with no serial port map at all gets the same message.
            Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree("HARDWARE\DEVICEMAP\SERIALCOMM")
            frm = Open(seen)
            Assert.Equal({Res(40000) & ": " & Res(40005)}, seen.ToArray())
            Shut(frm)
        End Using
    End Sub

    ' Job 2.
    <Fact>
    Public Sub ChoosingAPortReopensIt_AndTheMonitorLightsGreenUntilTheStandInStops()
        Dim seen As List(Of String) = Nothing
        Dim frm As frmElectric
        Using New StandIn(m_Bench.Folder, PORT)
            frm = Open(seen)
            frm.cmbPort(0).SelectedIndex = 0
            Assert.Equal("COM1", g_serialPort.PortName)
            Assert.Equal(SystemColors.Control, frm.lblTranceSignal(0).BackColor)
            Assert.Equal("", frm.lblWarning(0).Text)
            frm.cmbPort(0).SelectedIndex = 4
            Assert.Equal(PORT, g_serialPort.PortName)
            Assert.True(Green(frm.lblTranceSignal(0)))
            Assert.Equal(Res(20006), frm.lblWarning(0).Text)
        End Using
        ' PortMonitor polls every 2 s.
        Assert.True(Await(Function() frm.lblTranceSignal(0).BackColor = SystemColors.Control, 6000))
        Shut(frm)
    End Sub

    ' Job 3.
    <Fact>
    Public Sub Transfer_SavesTheRecordsAndTheirFiles_AndShowsThemInTheComparison()
        Dim seen As List(Of String) = Nothing
        Dim busyText As String = Nothing
        Dim busyTab As Integer = -1
        ' Each record gives generation, sold and bought energy for one month; the comparison below
        ' derives consumption from them.
        Using New StandIn(m_Bench.Folder, PORT, "2023-05 gen=1234 sell=300 buy=500", "2023-06 gen=1500 sell=400 buy=450", "2024-02 gen=800 sell=100 buy=700")
            Dim frm As frmElectric = Open(seen)
            ' The look callback runs while the result box is up: it records the start button's
            ' caption mid-transfer and tries to switch tabs, which the program must refuse while
            ' busy.
            seen = Answering(Sub() frm.cmdStart.PerformClick(),
                             Sub()
                                 busyText = frm.cmdStart.Text
                                 frm.SSTab.SelectedIndex = 1
                                 busyTab = frm.SSTab.SelectedIndex
                             End Sub)
            Assert.Equal({Res(40000) & ": " & Res(20002)}, seen.ToArray())
            Assert.Equal("中止(&W)", busyText)
            Assert.Equal(0, busyTab)
            Assert.Equal(Res(10013), frm.cmdStart.Text)

            Dim dump() As Byte = IO.File.ReadAllBytes(frm.m_AppDataPath & Res(13000))
            ' The dump is 252 blocks of 128 bytes, 32256 bytes; the second file is a byte-for-byte
            ' copy and the third is left read-only.
            Assert.Equal(252 * 128, dump.Length)
            Assert.Equal(dump, IO.File.ReadAllBytes(frm.m_AppDataPath & Res(13002)))
            Assert.True(IO.File.GetAttributes(frm.m_AppDataPath & Res(13004)).HasFlag(FileAttributes.ReadOnly))
            ' The transfer stores today's date as the last download, year, month and day in three
            ' separate settings.
            Assert.Equal(CStr(Today.Year) & "/" & Today.Month & "/" & Today.Day,
                         String.Join("/", {11004, 11005, 11006}.Select(Function(id) GetSetting("ECONONAVIT2", Res(11001), Res(id)))))

            ' The 電力比較 tab's yearly view: 2023 in graph 1, 2024 in graph 2.
            frm.chkMonthAppoint.CheckState = CheckState.Unchecked
            ' Year list index 0 is 1999, so 2023 is index 24.
            frm.cmbYear(0).SelectedIndex = 2023 - 1999
            frm.cmbYear(1).SelectedIndex = 2024 - 1999
            Dim gene(2, 11) As Integer, cons(2, 11) As Integer
            GetGraphData(gene, cons, frm)
            ' Consumption is generation minus sold plus bought: May 2023 gives 1234 − 300 + 500 =
            ' 1434, June 1500 − 400 + 450 = 1550, February 2024 800 − 100 + 700 = 1400. The month
            ' index is month minus 1.
            Assert.Equal({1234, 1434, 1500, 1550, 800, 1400}, {gene(0, 4), cons(0, 4), gene(0, 5), cons(0, 5), gene(1, 1), cons(1, 1)})

            ' The maintenance machine's transfer replaces a longer file left by an earlier one.
            IO.File.WriteAllBytes(frm.m_AppDataPath & Res(13005), New Byte(300 * 128 - 1) {})
            ' The file written just before is 300 blocks long; after this transfer it must equal
            ' the 252-block dump exactly, so no stale tail may remain.
            frm.optMachine(1).Checked = True
            seen = Answering(Sub() frm.cmdStart.PerformClick())
            Assert.Equal({Res(40000) & ": " & Res(20002)}, seen.ToArray())
            Assert.Equal(dump, IO.File.ReadAllBytes(frm.m_AppDataPath & Res(13005)))
            Shut(frm)
        End Using
    End Sub

    ' Job 3, a stand-in that stops answering: its cable goes while the program waits for it.
    <Fact>
    Public Sub Transfer_FromAStandInThatStops_EndsInTheFailureMessageWithTheButtonsIdle()
        Dim seen As List(Of String) = Nothing
        Using standIn As New StandIn(m_Bench.Folder, PORT)
            Dim frm As frmElectric = Open(seen)
            standIn.Signal("STOP")
            ' The cable goes 0.2 s after the click, while the program waits (0.5 s) for the reply.
            Dim pull As New Threading.Thread(
                Sub()
                    ' The caption changes from the idle text once the transfer starts; only then
                    ' is the cable pulled, so the pull lands inside the program's wait.
                    Do While frm.cmdStart.Text = Res(10013)
                        Threading.Thread.Sleep(5)
                    Loop
                    Threading.Thread.Sleep(200)
                    standIn.PullCable()
                    standIn.Signal("CONT")
                End Sub)
            pull.Start()
            seen = Answering(Sub() frm.cmdStart.PerformClick())
            pull.Join()
            Assert.Equal({Res(30000) & ": " & Res(30004) & vbCrLf & Res(30009)}, seen.ToArray())
            Assert.Equal(Res(10013), frm.cmdStart.Text)
            ' After the failure the port list and the second tab must be usable again.
            Assert.True(frm.cmbPort(0).Enabled AndAlso frm.SSTab.TabPages(1).Enabled)
            Shut(frm)
        End Using
    End Sub

    ' Job 4.
    <Fact>
    Public Sub CheckDay_WarnsFrom14DaysAfterTheDownload_WithTheDeadline35DaysAfterIt()
        Dim keys() As String = {Res(11004), Res(11005), Res(11006)}
        ' The current download-date settings are kept so the Finally block can put them back for
        ' the other tests.
        Dim saved() As String = keys.Select(Function(k) GetSetting("ECONONAVIT2", Res(11001), k)).ToArray()
        Dim download = Sub(d As Date)
                           SaveSetting("ECONONAVIT2", Res(11001), keys(0), CStr(d.Year))
                           SaveSetting("ECONONAVIT2", Res(11001), keys(1), CStr(d.Month))
                           SaveSetting("ECONONAVIT2", Res(11001), keys(2), CStr(d.Day))
                       End Sub
        Using frm As New frmElectric
            Try
                Dim before As String = frm.lblWarning(0).Text
                ' Thirteen days after the download no warning is written, so the label keeps
                ' whatever it held.
                download(Today.AddDays(-13))
                Check_Day(frm)
                Assert.Equal(before, frm.lblWarning(0).Text)

                Dim last As Date = Today.AddDays(-14)
                ' From day 14 on, the warning names the download date and a deadline 35 days after
                ' it, on all three tabs' labels.
                Dim due As Date = last.AddDays(35)
                download(last)
                Check_Day(frm)
                Dim expected As String = Res(40006) & last.Year & Res(40009) & last.Month & Res(40010) & last.Day & Res(40011) & Res(40007) &
                                         due.Year & Res(40009) & due.Month & Res(40010) & due.Day & Res(40011) & Res(40008)
                Assert.Equal({expected, expected, expected}, {frm.lblWarning(0).Text, frm.lblWarning(1).Text, frm.lblWarning(2).Text})
            Finally
                For i As Integer = 0 To 2
                    ' GetSetting returns an empty string for a missing setting, so an empty saved
                    ' value means the setting did not exist and is deleted instead of written
                    ' back.
                    If saved(i) = "" Then DeleteSetting("ECONONAVIT2", Res(11001), keys(i)) Else SaveSetting("ECONONAVIT2", Res(11001), keys(i), saved(i))
                Next
            End Try
        End Using
    End Sub

    ' Checksums and the block count: the request and the ACKs add up to 0, the count's high byte
    ' counts 256 blocks, and block n lands at n × 128.
    <Fact>
    Public Sub ReadRequest_TakesTheBlockCountFromBothBytes_AndAcksEachBlockIntoPlace()
        Dim request() As Byte = Nothing
        SetSendCmd(MCMD_MONITOR, 0, request)
        Assert.Equal(Frame(&H6D), request)
        ' A write announces every block, the last one part-filled: 150 bytes are two.
        ReDim m_WriteData(149)
        Dim announce(4) As Byte
        SetSendCmd(MCMD_WRITEDATA_S, 0, announce)
        Assert.Equal(Frame(&H45, 2, 0), announce)
        Using frm As New frmElectric, cable As New Cable(m_Bench.Folder, "COM9")
            ' Every read on the port gives up after 500 ms.
            g_serialPort = New IO.Ports.SerialPort("COM9") With {.ReadTimeout = 500}
            Dim acks As New List(Of Byte())
            Dim device As New Threading.Thread(
                Sub()
                    request = cable.Heard(3)
                    ' The reply body 2, 1 is the block count low byte first: 1 × 256 + 2 = 258
                    ' blocks.
                    cable.Answer(Frame(&H65, &H2, &H1))
                    For n As Integer = 0 To 257
                        Dim block(129) As Byte
                        ' Each block body is 130 bytes: its number low byte, high byte, then 128
                        ' data bytes all equal to the number's low byte, so its place in the data
                        ' can be checked.
                        block(0) = CByte(n And &HFF) : block(1) = CByte(n >> 8)
                        For k As Integer = 2 To 129
                            block(k) = CByte(n And &HFF)
                        Next
                        cable.Answer(Frame(&H65, block))
                        ' The program answers each block with a 4-byte frame: command, length 1,
                        ' ACK, checksum.
                        acks.Add(cable.Heard(4))
                    Next
                End Sub)
            ' A background thread cannot keep the test process alive if the program stops reading
            ' and the thread hangs on the cable.
            device.IsBackground = True
            device.Start()
            Assert.Equal(0, SendReadRequireCmd(MCMD_READDATA_S, frm))
            Assert.Equal(Frame(&H65), request)
            Assert.Equal(258 * 128, m_RecvSize)
            Dim data(m_RecvSize - 1) As Byte
            Assert.Equal(0, ReadDataEco2(MCMD_READDATA_S, data, frm))
            Assert.True(device.Join(5000))
            Assert.All(acks, Sub(heard) Assert.Equal(Frame(&H65, ACK), heard))
            ' Block n fills bytes n × 128 to n × 128 + 127: byte 127 is from block 0, 128 and 255
            ' from block 1, 256 from block 2.
            Assert.Equal(New Byte() {0, 1, 1, 2}, {data(127), data(128), data(255), data(256)})
            ' Block 257 ends the data and its low byte is 1.
            Assert.Equal(CByte(257 And &HFF), data(258 * 128 - 1))
            PortClose()
        End Using
    End Sub

    ' The reply checks: a reply whose command is not 65, or whose checksum is off, ends the read
    ' with the failure message, and so does a block whose checksum is off, after a NAK.
    <Fact>
    Public Sub ReadRequest_RefusesAReplyWithAnotherCommandOrAWrongChecksum()
        Using frm As New frmElectric, cable As New Cable(m_Bench.Folder, "COM9")
            g_serialPort = New IO.Ports.SerialPort("COM9") With {.ReadTimeout = 500}
            Dim bad As Byte() = Frame(&H65, &H2, &H0)
            ' Index 4 is the checksum of this 5-byte frame; its sum here is 105, so the byte is
            ' 151 and becomes 152.
            bad(4) = CByte(bad(4) + 1)
            ' The first reply has a valid checksum but command 6D.
            For Each reply As Byte() In {Frame(&H6D, &H2, &H0), bad}
                Dim device As New Threading.Thread(Sub()
                                                       cable.Heard(3)
                                                       cable.Answer(reply)
                                                   End Sub) With {.IsBackground = True}
                device.Start()
                Dim result As Integer = 0
                Dim seen = Answering(Sub() result = SendReadRequireCmd(MCMD_READDATA_S, frm))
                Assert.True(device.Join(5000))
                Assert.Equal(ERR_CRITICAL, result)
                Assert.Equal({Res(30000) & ": " & Res(30004) & vbCrLf & Res(30009)}, seen.ToArray())
            Next

            ' A block whose checksum is off gets a NAK and ends the read.
            Dim heard() As Byte = Nothing
            Dim answers As New Threading.Thread(Sub()
                                                    cable.Heard(3)
                                                    cable.Answer(Frame(&H65, &H2, &H0))
                                                    ' A 130-byte body makes a 133-byte frame whose
                                                    ' checksum sits at index 132.
                                                    Dim block() As Byte = Frame(&H65, New Byte(129) {})
                                                    block(132) = CByte(block(132) + 1)
                                                    cable.Answer(block)
                                                    heard = cable.Heard(4)
                                                End Sub) With {.IsBackground = True}
            answers.Start()
            ' The request itself succeeds with a count of two blocks, which is why data holds 256
            ' bytes.
            Assert.Equal(0, SendReadRequireCmd(MCMD_READDATA_S, frm))
            Dim data(255) As Byte
            Dim read As Integer = 0
            Dim said = Answering(Sub() read = ReadDataEco2(MCMD_READDATA_S, data, frm))
            Assert.True(answers.Join(5000))
            ' A NAK frame carries 15 in place of ACK.
            Assert.Equal(Frame(&H65, &H15), heard)  ' NAK
            Assert.Equal(ERR_CRITICAL, read)
            Assert.Equal({Res(30000) & ": " & Res(30004) & vbCrLf & Res(30009)}, said.ToArray())
            PortClose()
        End Using
    End Sub

    ' The timeout path: a device that says nothing ends the read after the read timeout with the
    ' timeout message.
    <Fact>
    Public Sub ReadRequest_ToASilentDevice_TimesOutWithTheTimeoutMessage()
        Using frm As New frmElectric, cable As New Cable(m_Bench.Folder, "COM9")
            g_serialPort = New IO.Ports.SerialPort("COM9") With {.ReadTimeout = 500}
            g_ConnectBusy = True
            Dim result As Integer = 0
            Dim watch As Stopwatch = Stopwatch.StartNew()
            Dim seen = Answering(Sub() result = SendReadRequireCmd(MCMD_READDATA_S, frm))
            Assert.Equal(ERR_CRITICAL, result)
            Assert.Equal({Res(30000) & ": " & Res(30003) & vbCrLf & Res(30009)}, seen.ToArray())
            Assert.True(frm.m_ErrorFlag)
            ' The read must wait at least the 500 ms port timeout and end well within 5 s.
            Assert.InRange(watch.ElapsedMilliseconds, 500, 5000)
            PortClose()
        End Using
    End Sub

    ' Date placement and merge: each record of a dump goes to the slot of its own year, month and
    ' day (29 February as day 59), and months the dump no longer holds keep their values.
    <Fact>
    Public Sub Transfer_PutsRecordsInTheSlotsOfTheirDates_AndKeepsOlderMonths()
        ' The arrays are resized to 51 entries before InitMiddleFile2 fills them.
        ReDim m_bfMiddleFile2.YearData1day(50)
        ReDim m_bfMiddleFile2.Data30min(50)
        InitMiddleFile2()
        ' 777 marks a yearly slot the dump does not touch; it must survive the merge.
        m_bfMiddleFile2.YearData1year(19).YearData1year(0).AddtionGenerate = 777

        Dim dump(252 * 128 - 1) As Byte
        Dim put = Sub(p As Integer, d As Date, gen As Integer)
                      ' Packed date: years since 1995 in the top bits, month shifted by 5, day in
                      ' the low 5 bits. 29 February 2024 gives 29 × 512 + 2 × 32 + 29 = 14941,
                      ' stored high byte first, while the energy is stored low byte first.
                      Dim packed As Integer = (d.Year - 1995) << 9 Or d.Month << 5 Or d.Day
                      dump(p) = CByte(packed >> 8) : dump(p + 1) = CByte(packed And &HFF)
                      dump(p + 2) = CByte(gen And &HFF) : dump(p + 3) = CByte(gen >> 8)
                  End Sub
        put(20824, #2/29/2024#, 40)           ' daily record
        RecvDataMove(dump)
        ' Pointing the data path at the bench folder keeps PresentDataMove's files inside the
        ' folder that Bench deletes.
        Using frm As New frmElectric With {.m_AppDataPath = m_Bench.Folder}
            Assert.True(PresentDataMove(frm))
        End Using
        ' 2024 lands in year slot 24 and 29 February in day slot 59.
        Assert.Equal(40S, m_bfMiddleFile2.YearData1day(24).YearData1day(59).AdditionGenerate)
        Assert.Equal(777S, m_bfMiddleFile2.YearData1year(19).YearData1year(0).AddtionGenerate)
    End Sub

End Class
