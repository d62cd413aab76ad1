' The rules the jobs rest on: frames and checksums, the record split, the extension check, the
' fit-size calculation and the reply check.
Public Class RuleTests

    ''' <summary>
    ''' Adds the first count bytes and keeps the low eight bits; a frame with a correct checksum
    ''' byte comes to 0.
    ''' </summary>
    Private Shared Function FrameSum(ByVal frame() As Byte, ByVal count As Integer) As Integer
        Dim sum As Integer = 0
        For i As Integer = 0 To count - 1
            sum += frame(i)
        Next
        Return sum And &HFF
    End Function

    <Fact>
    Public Sub SetSumMakesAFrameAddUpToZeroEvenForABrightRecord()
        Dim thumbnail() As Byte = {&H53, &H1, &H0}
        ' &H53 + &H01 + &H00 = &H54, and &H100 - &H54 = &HAC is the byte that brings the frame to
        ' zero; SetSumSendCmd takes that running sum directly and gives the same.
        Assert.Equal("AC", basTrance.SetSum(thumbnail))
        ' A full record of white pixels: 4B 82 00 00 and 128 bytes of FF add up past 32767.
        Dim record(131) As Byte
        record(0) = &H4B : record(1) = &H82
        For i As Integer = 4 To 131
            record(i) = &HFF
        Next
        ' SetSum returns hex text, parsed back to a byte here; the bytes total &H4B + &H82 + 128 ×
        ' &HFF = 32845, more than a Short holds.
        Dim sum As Byte = CByte("&H" & basTrance.SetSum(record))
        Assert.Equal(0, (FrameSum(record, 132) + sum) And &HFF)
        Assert.Equal("AC", basTrance.SetSumSendCmd(&H54))
    End Sub

    <Fact>
    Public Sub HeaderAndRecordsSplitAFileIntoFramesOf128Bytes()
        Dim file As String = Path.GetTempFileName()
        Dim data(299) As Byte
        For i As Integer = 0 To 299
            ' Each byte is its offset modulo 256, so any misplaced slice shows in the comparisons.
            data(i) = CByte(i And &HFF)
        Next
        IO.File.WriteAllBytes(file, data)
        Try
            m_strSendFilePath = file
            m_WPaperNo = 3
            Dim header(7) As Byte
            basTrance.SetSendCmd(CMD_WPAPER_SEND, 0, header, Nothing)
            ' Byte 2 is the wallpaper number and bytes 3-4 the length 300 = &H012C, low byte
            ' first; byte 7, the checksum, is left out here but counted in FrameSum over all
            ' eight.
            Assert.Equal(New Byte() {&H4B, &H5, 3, &H2C, &H1, 0, 0}, header.Take(7).ToArray())
            Assert.Equal(0, FrameSum(header, 8))

            basTrance.ReadFile(file)
            ' Record 0: 4B 82, record number 00 00, bytes 0-127, checksum.
            Dim first(132) As Byte
            SetRecord(0)
            basTrance.SetSendCmd(CMD_IMAGEDATA_SEND, 0, first, Nothing)
            Assert.Equal(New Byte() {&H4B, &H82, 0, 0}, first.Take(4).ToArray())
            Assert.Equal(data.Take(128).ToArray(), first.Skip(4).Take(128).ToArray())
            Assert.Equal(0, FrameSum(first, 133))
            ' Record 2, the last: 44 bytes, so the length byte is 46 and the frame 49 bytes.
            Dim last(48) As Byte
            SetRecord(2)
            basTrance.SetSendCmd(CMD_IMAGEDATA_SEND, 0, last, Nothing)
            Assert.Equal(New Byte() {&H4B, 46, 2, 0}, last.Take(4).ToArray())
            Assert.Equal(data.Skip(256).ToArray(), last.Skip(4).Take(44).ToArray())
            Assert.Equal(0, FrameSum(last, 49))
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    ' The record being sent is basTrance's own counter, which only SendImageData moves.
    Private Shared Sub SetRecord(ByVal n As Short)
        ' m_SendCount is a private Shared field, reached by reflection through the type's full
        ' name in the program's assembly.
        GetType(frmPicture).Assembly.GetType("壁紙書き換えソフト.basTrance").GetField("m_SendCount", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, n)
    End Sub

    <Fact>
    Public Sub OpenTakesJpgBmpGifAndSaveOnlyBmp()
        Assert.True(CheckFileNameExtend("/a/b.JPG", FILE_OPEN))
        Assert.True(CheckFileNameExtend("b.bmp", FILE_OPEN))
        Assert.True(CheckFileNameExtend("b.gif", FILE_OPEN))
        Assert.True(CheckFileNameExtend("b.bmp", FILE_SAVE))
    End Sub

    ' A picture smaller than 320×240 keeps its size (larger ones are fitted in JobTests).
    <Fact>
    Public Sub ReSizeKeepsASmallPictureAtItsSizeAndCentresIt()
        Dim file As String = Path.GetTempFileName() & ".bmp"
        Using src As New Bitmap(100, 50)
            Using g As Graphics = Graphics.FromImage(src)
                g.Clear(Color.Red)
            End Using
            src.Save(file, Imaging.ImageFormat.Bmp)
        End Using
        Try
            Dim bmp As New clsBitmap
            Using target As New Bitmap(PICTURE_WIDTH, PICTURE_HEIGHT)
                Using g As Graphics = Graphics.FromImage(target)
                    Assert.Equal(0S, bmp.ReSize(file, g))
                End Using
                Assert.Equal(100, bmp.Width)
                Assert.Equal(50, bmp.Height)
                ' Red inside the centred rectangle (110, 95)-(210, 145), the white background outside it.
                Assert.Equal(Color.Red.ToArgb(), target.GetPixel(111, 120).ToArgb())
                ' Column 109 is one left of the rectangle's edge at (320 - 100) / 2 = 110.
                Assert.Equal(Color.White.ToArgb(), target.GetPixel(109, 120).ToArgb())
            End Using
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub ReplyIsAckOnlyWithByte06AndTheRightSum()
        Dim ack() As Byte = {&H4B, &H1, &H6, &HAE}
        Dim nak() As Byte = {&H4B, &H1, &H15, &H9F}
        Dim badSum() As Byte = {&H53, &H1, &H6, &HA7}
        ' Each good reply sums to zero with its last byte: &H4B + &H01 + &H06 + &HAE = &H100;
        ' CheckSum gets that byte as CStr's decimal text, "174".
        Assert.Equal(NO_ERROR, RecvAckCheck(ack))
        Assert.Equal(NO_ERROR, CheckSum(CStr(ack(3)), ack))
        Assert.Equal(ERR_GENERAL, RecvAckCheck(nak))
        ' RecvAckCheck looks only at the &H06, so this reply passes it; its sum &H53 + &H01 + &H06
        ' + &HA7 = &H101 is caught by CheckSum alone.
        Assert.Equal(NO_ERROR, RecvAckCheck(badSum))
        Assert.Equal(ERR_GENERAL, CheckSum(CStr(badSum(3)), badSum))
        ' A sum byte below &H10.
        Dim lowSum() As Byte = {&HF0, &H1, &H6, &H9}
        ' CStr(&H9) is "9", a single digit; &HF0 + &H01 + &H06 + &H09 = &H100.
        Assert.Equal(NO_ERROR, CheckSum(CStr(lowSum(3)), lowSum))
    End Sub

    ' The monitor poll goes out as its three bytes, with nothing after the checksum.
    <Fact>
    Public Sub MonitorPollIsThreeBytes()
        Dim link As String = Path.Combine(Environment.CurrentDirectory, "COM29")
        ' socat makes a pseudo-terminal linked as COM29 in the current folder and copies what
        ' arrives on it to its standard output; -u keeps it one-way, so nothing ever answers.
        Dim socat As Process = Process.Start(New ProcessStartInfo("socat", "-u pty,raw,echo=0,link=" & link & " -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        For i As Integer = 1 To 100
            If IO.File.Exists(link) Then Exit For
            Threading.Thread.Sleep(50)
        Next
        RunSta(
            Sub()
                Dim frm As New frmPicture With {.m_PortNumber = 29}
                ' Any port left open by another test is disposed first, so NewPortOpen builds a
                ' new one on COM29.
                If g_serialPort IsNot Nothing Then DisposeSerialPort()
                Assert.True(NewPortOpen(frm))
                Answering(Sub() SendCommand(MCMD_MONITOR, 0, frm), "")
                DisposeSerialPort()
                frm.Dispose()
            End Sub)
        ' Killing socat ends its output, so the loop reads until Read returns 0; the 16-byte
        ' buffer leaves room to see any extra bytes.
        Process.Start("kill", CStr(socat.Id)).WaitForExit()
        Dim heard(15) As Byte
        Dim count As Integer = 0
        Dim got As Integer
        Do
            got = socat.StandardOutput.BaseStream.Read(heard, count, heard.Length - count)
            count += got
        Loop While got > 0
        ' &H6D + &H00 + &H93 = &H100, so the third byte is the poll's checksum.
        Assert.Equal(New Byte() {&H6D, 0, &H93}, heard.Take(count).ToArray())
    End Sub
End Class
