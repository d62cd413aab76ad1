Public Class Scratch
    <Fact>
    Public Sub Timing()
        Environment.CurrentDirectory = "/tmp/pic/run"
        Dim f As New frmPicture
        f.Show()
        Application.DoEvents()
        Console.WriteLine("shown")
        f.m_PortNumber = 5
        AddHandler f.Load, Sub() Console.WriteLine("load")

        Console.WriteLine(NewPortOpen(f))
        g_ConnectBusy = True
        Dim file As String = "/tmp/pic/t.bin"
        Dim data(128 * 200 - 1) As Byte
        IO.File.WriteAllBytes(file, data)
        m_strSendFilePath = file
        m_WPaperNo = 2
        f.SignalSwitch.Enabled = True
        Cursor.Current = Cursors.AppStarting
        Dim sw = Stopwatch.StartNew()
        Console.WriteLine(SendCommand(CMD_WPAPER_SEND, 1, f))
        Console.WriteLine("hdr " & sw.ElapsedMilliseconds)
        ReadFile(file)
        Console.WriteLine(SendImageData(CMD_IMAGEDATA_SEND, f))
        Console.WriteLine("200 recs " & sw.ElapsedMilliseconds)
        DisposeSerialPort()
    End Sub
End Class
