' Plugs the control panel stand-in (stubs/device.sh) in for the job tests: its own port name,
' folder and registry, so nothing else on the machine is touched. The folder is the working
' folder, where the program opens its port, and where the stand-in writes wallpaperN.bmp; it is
' also XDG_DATA_HOME, the application-data folder that holds the program's work file.
Public Class DeviceFixture
    Implements IDisposable

    Public Const PORT As String = "COM17"
    Public ReadOnly Folder As String
    Public ReadOnly Output As New List(Of String)
    Private ReadOnly m_Device As Process
    Private ReadOnly m_Plugged As New Threading.ManualResetEventSlim

    Public Sub New()
        Folder = Path.Combine(Path.GetTempPath(), "picture-tests-" & Process.GetCurrentProcess().Id)
        Directory.CreateDirectory(Path.Combine(Folder, "registry"))
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Folder, "registry"))
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Folder)
        Environment.CurrentDirectory = Folder
        Dim script As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../stubs/device.sh"))
        m_Device = New Process With {.StartInfo = New ProcessStartInfo("sh", String.Format("""{0}"" --port {1} --workdir ""{2}""", script, PORT, Folder)) With {.UseShellExecute = False, .RedirectStandardOutput = True}}
        AddHandler m_Device.OutputDataReceived,
            Sub(sender, e)
                If e.Data Is Nothing Then Return
                SyncLock Output
                    Output.Add(e.Data)
                End SyncLock
                If e.Data.StartsWith("plugged in") Then m_Plugged.Set()
            End Sub
        m_Device.Start()
        m_Device.BeginOutputReadLine()
        If Not m_Plugged.Wait(60000) Then Throw New Exception("the device stand-in did not plug in")
    End Sub

    Public Function Said(ByVal line As String) As Boolean
        SyncLock Output
            Return Output.Contains(line)
        End SyncLock
    End Function

    ' Stops (STOP) or resumes (CONT) the stand-in, as a device that stops answering.
    Public Sub Signal(ByVal name As String)
        Process.Start("kill", "-" & name & " " & m_Device.Id).WaitForExit()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Signal("TERM")
        m_Device.WaitForExit(10000)
        Environment.CurrentDirectory = Path.GetTempPath()
        Directory.Delete(Folder, True)
    End Sub
End Class

<CollectionDefinition("Device")>
Public Class DeviceCollection
    Implements ICollectionFixture(Of DeviceFixture)
End Class
