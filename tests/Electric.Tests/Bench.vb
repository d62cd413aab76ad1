' The bench the device tests run on. Its folder is the program's working folder (where it opens
' COMn), its application-data folder (XDG_DATA_HOME) and, unless this process has used Mono's
' registry already, its HKLM (MONO_REGISTRY_PATH, which Mono reads once): in a run of the whole
' assembly set MONO_REGISTRY_PATH to a fresh folder, as test.sh does. The program opens a
' pseudo-terminal only through the serial shim: run the tests with
' LD_PRELOAD=<output folder>/libttyshim.so.
Public Class Bench
    Implements IDisposable

    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "electric-tests-" & Process.GetCurrentProcess().Id)

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(Folder, "registry"))
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Folder, "registry"))
        ' Mono keeps the store it first used (another test may have used the registry already):
        ' the stand-in writes where this process reads.
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", CStr(GetType(Microsoft.Win32.Registry).Assembly.GetType("Microsoft.Win32.KeyHandler").GetProperty("MachineStore", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)))
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Folder)
        Environment.CurrentDirectory = Folder
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.CurrentDirectory = Path.GetTempPath()
        Directory.Delete(Folder, True)
    End Sub
End Class

' The control-panel stand-in (stubs/device.sh) plugged in on port with the given records lines,
' until disposed.
Public Class StandIn
    Implements IDisposable

    Private ReadOnly m_Device As Process
    Private ReadOnly m_Cable As Process    ' its socat

    Public Sub New(ByVal folder As String, ByVal port As String, ParamArray records() As String)
        Dim file As String = Path.Combine(folder, "records.txt")
        IO.File.WriteAllLines(file, records)
        Dim script As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../stubs/device.sh"))
        m_Device = Process.Start(New ProcessStartInfo("sh", String.Format("""{0}"" --port {1} --workdir ""{2}"" --records ""{3}""", script, port, folder, file)) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        If Not ("" & m_Device.StandardOutput.ReadLine()).StartsWith("plugged in") Then Throw New Exception("the stand-in did not plug in")
        Dim pgrep As Process = Process.Start(New ProcessStartInfo("pgrep", "-P " & m_Device.Id & " socat") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        m_Cable = Process.GetProcessById(CInt(pgrep.StandardOutput.ReadToEnd()))
    End Sub

    ' STOP freezes the stand-in, CONT resumes it, TERM unplugs it.
    Public Sub Signal(ByVal name As String)
        Process.Start("kill", "-" & name & " " & m_Device.Id).WaitForExit()
    End Sub

    ' Pulls the cable: ends the stand-in's socat, whose pseudo-terminal the program has open.
    Public Sub PullCable()
        m_Cable.Kill()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Device.HasExited Then Signal("TERM")
        m_Device.WaitForExit(10000)
    End Sub
End Class

' A bare cable: a pseudo-terminal pair (socat), one end linked as folder/port for the program,
' the other end read and written by the test.
Public Class Cable
    Implements IDisposable

    Private ReadOnly m_Socat As Process
    Private ReadOnly m_In As FileStream
    Private ReadOnly m_Out As FileStream
    Private ReadOnly m_Links() As String

    Public Sub New(ByVal folder As String, ByVal port As String)
        Dim peer As String = Path.Combine(folder, port & ".peer")
        m_Links = {Path.Combine(folder, port), peer}
        Array.ForEach(m_Links, AddressOf File.Delete)
        m_Socat = Process.Start(New ProcessStartInfo("socat", String.Format("pty,raw,echo=0,link={0} pty,raw,echo=0,link={1}", Path.Combine(folder, port), peer)) With {.UseShellExecute = False})
        For i As Integer = 1 To 100
            If File.Exists(peer) AndAlso File.Exists(Path.Combine(folder, port)) Then Exit For
            Threading.Thread.Sleep(50)
        Next
        m_In = New FileStream(peer, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
        m_Out = New FileStream(peer, FileMode.Open, FileAccess.Write, FileShare.ReadWrite)
    End Sub

    ' The next count bytes the program sends.
    Public Function Heard(ByVal count As Integer) As Byte()
        Dim buf(count - 1) As Byte
        Dim n As Integer = 0
        Do While n < count
            n += m_In.Read(buf, n, count - n)
        Loop
        Return buf
    End Function

    Public Sub Answer(ByVal bytes() As Byte)
        m_Out.Write(bytes, 0, bytes.Length)
        m_Out.Flush()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Process.Start("kill", CStr(m_Socat.Id)).WaitForExit()
        m_Socat.WaitForExit()
        m_In.Dispose()
        m_Out.Dispose()
        Array.ForEach(m_Links, AddressOf File.Delete)
    End Sub
End Class

Friend Module Ui

    ' Runs action; each modal window shown meanwhile is noted as "title: text", handed to look,
    ' and answered with the button captioned press (closed when there is none). Returns what was
    ' noted.
    Function Answering(ByVal action As Action, Optional ByVal look As Action(Of Form) = Nothing, Optional ByVal press As String = Nothing) As List(Of String)
        Dim seen As New List(Of String)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal AndAlso x.Visible).ToArray()
                    seen.Add(f.Text & ": " & CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(f)))
                    If look IsNot Nothing Then look(f)
                    Dim btn As Button = f.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text = press)
                    If btn IsNot Nothing Then btn.PerformClick() Else f.Close()
                Next
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        Return seen
    End Function

    ' Lets the forms and their timers run until done holds or ms have passed.
    Function Await(ByVal done As Func(Of Boolean), ByVal ms As Integer) As Boolean
        Dim until As Date = Now.AddMilliseconds(ms)
        Do Until done() OrElse Now > until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return done()
    End Function

    Function Res(ByVal id As Integer) As String
        Return 電力管理ソフト.My.Resources.Resources.ResourceManager.GetString("str" & id)
    End Function
End Module
