' Stand-in for the product's control panel (制御盤), the USB serial device that 電力管理ソフト
' (002_part) and 壁紙書き換えソフト (001_part) talk to.
'
' Start:  mono Device.exe [--port COM3] [--workdir DIR] [--records FILE]
'         (or stubs/device.sh with the same options)
'   --port        the port name the device registers (default COM3)
'   --workdir     the program's working folder, where the port appears as the link DIR/COM3
'                 (default: the current folder)
'   --records     the records file the device memory is built from (default: no records)
' When started it plugs in: socat makes a pseudo-terminal pair, one end linked as DIR/COM3, and
' the USB keys the programs' basRegistry.vb read are written in Mono's registry (HKLM\SYSTEM\
' CurrentControlSet\Enum\USB\VID_0482&PID_0500\COM3\Device Parameters, PortName = COM3, and
' a value \Device\PMD47BVRCOM64_COM3 = COM3 under HKLM\HARDWARE\DEVICEMAP\SERIALCOMM). It
' then prints "plugged in: COM3 at DIR/COM3". On SIGTERM or SIGINT (Ctrl+C), or when socat
' ends, it unplugs: its keys and its value go, socat stops and the link goes; it prints
' "unplugged" and exits. The programs open the port with Mono's SerialPort, which needs
' LD_PRELOAD=stubs/native/libttyshim.so. Mono's registry is shared by all Mono processes of the
' user, and a program takes the first device it finds there: to run stand-ins side by side, give
' each one and its program their own MONO_REGISTRY_PATH (the folder of Mono's HKLM).
'
' Records file: one record per line, "#" starts a comment, fields are separated by spaces:
'   2023-05 gen=1234 sell=300 buy=500 out=0        monthly record (May 2023)
'   2023-05-14 gen=40 sell=10 buy=16               daily record (14 May 2023)
' gen = generated, sell = sold, buy = bought, out = outside generation; each 0 to 65535, a
' missing field is 0. Years 1995 to 2122. The latest 400 daily and 60 monthly records are kept.
' The device clock is the machine's clock: the latest half-hour time is now, and the running
' counters are set so that today's and this month's totals equal the lines for today's date and
' the current month (0 without such a line).
'
' Frames, both directions: command, length n, n bytes, checksum; the checksum makes the sum of
' all bytes of the frame 0 mod 256. A frame whose checksum is wrong is not answered, except that
' the wallpaper frames get a NAK.
'   6D 00 93            monitor poll -> 6D 08, 8 zero bytes, checksum
'   65 00 9B            read request -> 65 02, block count (low, high), checksum, then block 0
'   65 01 06 94         ACK of a block -> the next block, if any
'                       block: 65 82, block number (low, high), 128 bytes of memory, checksum
'   4B 05 no size(4)    wallpaper header: slot 1-6, file size low byte first
'   4B n rec(2) data    wallpaper record, n = 2 + data length (128, or less for the last)
'   53 01 flag          thumbnail command
'   the wallpaper frames are answered with 4B or 53, 01, ACK 06 or NAK 15, checksum; after the
'   last record the file goes byte for byte to wallpaperN.bmp (N = slot).

Module Device

    Private Const USB_KEY As String = "SYSTEM\CurrentControlSet\Enum\USB\VID_0482&PID_0500"
    Private Const SERIALCOMM As String = "HARDWARE\DEVICEMAP\SERIALCOMM"
    Private Const COMM_VALUE As String = "\Device\PMD47BVRCOM64_"
    Private Const ACK As Byte = &H6
    Private Const NAK As Byte = &H15

    Private ReadOnly FIELDS() As String = {"gen", "sell", "buy", "out"}

    Private m_Memory() As Byte              ' the dump that 電力管理ソフト reads, 252 blocks
    Private m_NextBlock As Integer          ' block sent on the next ACK
    Private m_WallNo As Integer             ' slot of the wallpaper being received
    Private m_WallData() As Byte            ' the wallpaper being received, Nothing between files
    Private m_WallDir As String
    Private ReadOnly m_In As New BlockingCollection(Of Byte)
    Private m_Out As FileStream

    Function Main(ByVal args() As String) As Integer
        Dim port As String = "COM3"
        Dim workDir As String = Directory.GetCurrentDirectory()
        Dim records As String = Nothing
        For i As Integer = 0 To args.Length - 1 Step 2
            Dim value As String = If(i + 1 < args.Length, args(i + 1), Nothing)
            Select Case If(value Is Nothing, "", args(i))
                Case "--port" : port = value
                Case "--workdir" : workDir = value
                Case "--records" : records = value
                Case Else
                    Console.Error.WriteLine("usage: Device.exe [--port COM3] [--workdir DIR] [--records FILE]")
                    Return 2
            End Select
        Next
        workDir = Path.GetFullPath(workDir)
        m_WallDir = workDir
        m_Memory = BuildMemory(records, DateTime.Now)

        Dim signals() As Mono.Unix.UnixSignal = {New Mono.Unix.UnixSignal(Mono.Unix.Native.Signum.SIGTERM), New Mono.Unix.UnixSignal(Mono.Unix.Native.Signum.SIGINT)}
        ' The cable: socat links one end of a pseudo-terminal pair where the program opens its
        ' port, and the other end for this device.
        Dim comLink As String = Path.Combine(workDir, port)
        Dim devLink As String = Path.Combine(Path.GetTempPath(), "device-" & port & "-" & Process.GetCurrentProcess().Id)
        Dim socat As Process = Process.Start(New ProcessStartInfo("socat",
            String.Format("""pty,raw,echo=0,link={0}"" ""pty,raw,echo=0,link={1}""", comLink, devLink)) With {.UseShellExecute = False})
        Try
            For wait As Integer = 1 To 100
                If socat.HasExited OrElse (File.Exists(comLink) AndAlso File.Exists(devLink)) Then Exit For
                Thread.Sleep(50)
            Next
            If socat.HasExited OrElse Not File.Exists(devLink) Then
                Console.Error.WriteLine("socat did not make the port " & comLink)
                Return 1
            End If
            Dim input As New FileStream(devLink, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            m_Out = New FileStream(devLink, FileMode.Open, FileAccess.Write, FileShare.ReadWrite)

            PlugIn(port)
            Console.WriteLine("plugged in: " & port & " at " & comLink)

            Dim reader As New Thread(
                Sub()
                    Dim buf(255) As Byte
                    Try
                        Do
                            Dim n As Integer = input.Read(buf, 0, buf.Length)
                            If n <= 0 Then Exit Do
                            For k As Integer = 0 To n - 1
                                m_In.Add(buf(k))
                            Next
                        Loop
                    Catch ex As IOException
                    End Try
                    m_In.CompleteAdding()
                End Sub)
            reader.IsBackground = True
            reader.Start()
            Dim server As New Thread(AddressOf Serve)
            server.IsBackground = True
            server.Start()

            Do Until signals(0).IsSet OrElse signals(1).IsSet OrElse socat.HasExited
                Mono.Unix.UnixSignal.WaitAny(signals, 200)
            Loop
            Return 0
        Finally
            Unplug(port)
            If Not socat.HasExited Then
                Mono.Unix.Native.Syscall.kill(socat.Id, Mono.Unix.Native.Signum.SIGTERM)
                socat.WaitForExit(2000)
            End If
            ' socat removes its links when it ends normally; these are for when it did not.
            For Each link As String In {comLink, devLink}
                Mono.Unix.Native.Syscall.unlink(link)
            Next
            Console.WriteLine("unplugged")
        End Try
    End Function

    ' Writes what the USB serial driver registers when the device is plugged in; the device
    ' instance is named after the port.
    Private Sub PlugIn(ByVal port As String)
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey(USB_KEY & "\" & port & "\Device Parameters")
            key.SetValue("PortName", port)
            key.Flush()
        End Using
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey(SERIALCOMM)
            key.SetValue(COMM_VALUE & port, port)
            key.Flush()
        End Using
    End Sub

    ' Removes the instance key (and the VID/PID key once it is empty) and the SERIALCOMM value;
    ' the SERIALCOMM key itself belongs to the system and stays.
    Private Sub Unplug(ByVal port As String)
        Using key As RegistryKey = Registry.LocalMachine.OpenSubKey(USB_KEY, True)
            If key IsNot Nothing Then
                key.DeleteSubKeyTree(port, False)
                If key.SubKeyCount = 0 Then Registry.LocalMachine.DeleteSubKeyTree(USB_KEY, False)
            End If
        End Using
        Using key As RegistryKey = Registry.LocalMachine.OpenSubKey(SERIALCOMM, True)
            If key IsNot Nothing Then
                key.DeleteValue(COMM_VALUE & port, False)
                key.Flush()
            End If
        End Using
    End Sub

    ' Builds the memory that RecvDataMove (basConvert.RecvDataMove.vb) unpacks: 252 blocks of 128 bytes.
    ' Offsets used: 12-17 last operation date, 580-595 running counters (generated, sold, bought,
    ' outside; 32 bits each, little-endian), 20800-20815 the counters at the start of the day,
    ' 20824 + 24 × slot the 400 daily records, 30424-30439 the counters at the start of the
    ' month, 30448 + 28 × slot the 60 monthly records, 32128-32133 the latest half-hour time.
    ' Dates are year − 1995, month, day, hour, minute, second, one byte each. A record starts
    ' with its packed date (year − 1995) << 9 Or month << 5 Or day, high byte first, followed by
    ' the four values, 16 bits each, low byte first; the rest of it stays 0. The half-hour area
    ' (640-20799) stays 0, with its write address (636-639) at 0.
    Private Function BuildMemory(ByVal recordsFile As String, ByVal now As DateTime) As Byte()
        Dim mem(252 * 128 - 1) As Byte
        Dim days As New SortedDictionary(Of Date, Integer())
        Dim months As New SortedDictionary(Of Date, Integer())
        If recordsFile IsNot Nothing Then
            For Each line As String In File.ReadAllLines(recordsFile)
                Dim words() As String = line.Split("#"c)(0).Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
                If words.Length = 0 Then Continue For
                Dim values(3) As Integer
                For i As Integer = 1 To words.Length - 1
                    Dim pair() As String = words(i).Split("="c)
                    Dim field As Integer = Array.IndexOf(FIELDS, pair(0))
                    If field < 0 OrElse pair.Length <> 2 OrElse Not Integer.TryParse(pair(1), values(field)) OrElse values(field) < 0 OrElse values(field) > 65535 Then
                        Throw New FormatException(recordsFile & ": " & line)
                    End If
                Next
                Dim d As Date
                If Date.TryParseExact(words(0), "yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, d) AndAlso d.Year >= 1995 AndAlso d.Year <= 2122 Then
                    days(d) = values
                ElseIf Date.TryParseExact(words(0), "yyyy-MM", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, d) AndAlso d.Year >= 1995 AndAlso d.Year <= 2122 Then
                    months(d) = values
                Else
                    Throw New FormatException(recordsFile & ": " & line)
                End If
            Next
        End If
        PutRecords(mem, 20824, 24, 400, days)
        PutRecords(mem, 30448, 28, 60, months)

        Dim latest As Date = now.Date.AddHours(now.Hour).AddMinutes(If(now.Minute >= 30, 30, 0))
        PutTime(mem, 12, latest)
        PutTime(mem, 32128, latest)

        Dim today() As Integer = Nothing
        Dim month() As Integer = Nothing
        If Not days.TryGetValue(now.Date, today) Then today = New Integer(3) {}
        If Not months.TryGetValue(New Date(now.Year, now.Month, 1), month) Then month = New Integer(3) {}
        For k As Integer = 0 To 3
            ' The counter at the start of the month stays 0, so the program's "now − start of
            ' month" and "now − start of day" give the month's and today's lines.
            PutInt32(mem, 580 + 4 * k, month(k))
            PutInt32(mem, 20800 + 4 * k, month(k) - today(k))
        Next
        Return mem
    End Function

    ' Puts the latest records, oldest first from slot 0, so the newest sits just before the
    ' first empty slot, where RecvDataMove starts its walk back.
    Private Sub PutRecords(ByVal mem() As Byte, ByVal area As Integer, ByVal size As Integer, ByVal slots As Integer, ByVal records As SortedDictionary(Of Date, Integer()))
        Dim list As New List(Of KeyValuePair(Of Date, Integer()))(records)
        Dim first As Integer = Math.Max(0, list.Count - slots)
        For i As Integer = first To list.Count - 1
            Dim p As Integer = area + (i - first) * size
            Dim d As Date = list(i).Key
            Dim packed As Integer = (d.Year - 1995) << 9 Or d.Month << 5 Or d.Day
            mem(p) = CByte(packed >> 8)
            mem(p + 1) = CByte(packed And &HFF)
            For k As Integer = 0 To 3
                mem(p + 2 + 2 * k) = CByte(list(i).Value(k) And &HFF)
                mem(p + 3 + 2 * k) = CByte(list(i).Value(k) >> 8)
            Next
        Next
    End Sub

    Private Sub PutTime(ByVal mem() As Byte, ByVal p As Integer, ByVal t As Date)
        mem(p) = CByte(t.Year - 1995)
        mem(p + 1) = CByte(t.Month)
        mem(p + 2) = CByte(t.Day)
        mem(p + 3) = CByte(t.Hour)
        mem(p + 4) = CByte(t.Minute)
        mem(p + 5) = CByte(t.Second)
    End Sub

    Private Sub PutInt32(ByVal mem() As Byte, ByVal p As Integer, ByVal value As Integer)
        Array.Copy(BitConverter.GetBytes(value), 0, mem, p, 4)
    End Sub

    ' Reads frames: command, length n, n bytes, checksum. A frame that stops for more than
    ' 500 ms is dropped, and a byte that starts no known command is skipped.
    Private Sub Serve()
        Dim b As Byte
        Do While m_In.TryTake(b, Timeout.Infinite)
            If Array.IndexOf(New Byte() {&H6D, &H65, &H4B, &H53}, b) < 0 Then Continue Do
            Dim frame As New List(Of Byte) From {b}
            If Not Take(frame, 1) OrElse Not Take(frame, frame(1) + 1) Then Continue Do
            Try
                Answer(frame.ToArray())
            Catch ex As Exception
                Console.Error.WriteLine("device: " & ex.Message)
            End Try
        Loop
    End Sub

    Private Function Take(ByVal frame As List(Of Byte), ByVal count As Integer) As Boolean
        Dim b As Byte
        For i As Integer = 1 To count
            If Not m_In.TryTake(b, 500) Then Return False
            frame.Add(b)
        Next
        Return True
    End Function

    Private Sub Answer(ByVal f() As Byte)
        Dim sum As Integer = 0
        For Each b As Byte In f
            sum += b
        Next
        If (sum And &HFF) <> 0 Then
            If f(0) = &H4B OrElse f(0) = &H53 Then Send(f(0), {NAK})
            Return
        End If

        Select Case f(0)
            Case &H6D
                ' The programs check only the command byte and the checksum of the reply.
                Send(&H6D, New Byte(7) {})
            Case &H65
                Dim count As Integer = m_Memory.Length \ 128
                If f(1) = 0 Then
                    Console.WriteLine("read: " & count & " blocks")
                    Send(&H65, {CByte(count And &HFF), CByte(count >> 8)})
                    SendBlock(0)
                    m_NextBlock = 1
                ElseIf f(1) = 1 AndAlso f(2) = ACK AndAlso m_NextBlock < count Then
                    SendBlock(m_NextBlock)
                    m_NextBlock += 1
                End If
            Case &H53
                Console.WriteLine("thumbnail: flag " & f(2))
                Send(&H53, {ACK})
            Case &H4B
                Wallpaper(f)
                Send(&H4B, {ACK})
        End Select
    End Sub

    ' A header and the last record of a 3-byte tail look alike (4B 05 + 5 bytes); while a file
    ' is open that frame is taken as the record when its number is the last one.
    Private Sub Wallpaper(ByVal f() As Byte)
        Dim rec As Integer = f(2) + f(3) * 256
        Dim last As Integer = If(m_WallData Is Nothing, -1, (m_WallData.Length - 1) \ 128)
        If f(1) = 5 AndAlso Not (rec = last AndAlso m_WallData.Length - last * 128 = 3) Then
            m_WallNo = f(2)
            m_WallData = New Byte(BitConverter.ToInt32(f, 3) - 1) {}
            Console.WriteLine("wallpaper " & m_WallNo & ": " & m_WallData.Length & " bytes coming")
        ElseIf m_WallData IsNot Nothing AndAlso rec <= last Then
            Array.Copy(f, 4, m_WallData, rec * 128, Math.Min(f(1) - 2, m_WallData.Length - rec * 128))
            If rec = last Then
                Dim target As String = Path.Combine(m_WallDir, "wallpaper" & m_WallNo & ".bmp")
                File.WriteAllBytes(target, m_WallData)
                Console.WriteLine("wallpaper " & m_WallNo & ": written to " & target)
                m_WallData = Nothing
            End If
        End If
    End Sub

    Private Sub SendBlock(ByVal n As Integer)
        Dim body(129) As Byte
        body(0) = CByte(n And &HFF)
        body(1) = CByte(n >> 8)
        Array.Copy(m_Memory, n * 128, body, 2, 128)
        Send(&H65, body)
    End Sub

    ' Sends command, length, body and checksum in one write.
    Private Sub Send(ByVal command As Byte, ByVal body() As Byte)
        Dim frame(body.Length + 2) As Byte
        frame(0) = command
        frame(1) = CByte(body.Length)
        body.CopyTo(frame, 2)
        Dim sum As Integer = 0
        For i As Integer = 0 To frame.Length - 2
            sum += frame(i)
        Next
        frame(frame.Length - 1) = CByte((256 - (sum And &HFF)) And &HFF)
        m_Out.Write(frame, 0, frame.Length)
        m_Out.Flush()
    End Sub

End Module
