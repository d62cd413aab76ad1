' Plugs the control panel stand-in (stubs/device.sh) in for the job tests: its own port name,
' folder and registry, so nothing else on the machine is touched. The folder is the working
' folder, where the program opens its port, and where the stand-in writes wallpaperN.bmp; it is
' also XDG_DATA_HOME, the application-data folder that holds the program's work file.
Public Class DeviceFixture
    Implements IDisposable

    Public Const PORT As String = "COM17"
    Public ReadOnly Folder As String
    Private ReadOnly m_Device As Process
    Private ReadOnly m_UserFiles As New List(Of String)

    Public Sub New()
        Folder = Path.Combine(Path.GetTempPath(), "picture-tests-" & Process.GetCurrentProcess().Id)
        Directory.CreateDirectory(Path.Combine(Folder, "registry"))
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Folder, "registry"))
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Folder)
        Environment.CurrentDirectory = Folder
        Dim script As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../stubs/device.sh"))
        ' Its output goes to a file the tests read (device.log).
        Dim command As String = String.Format("exec sh ""{0}"" --port {1} --workdir ""{2}"" > ""{2}/device.log""", script, PORT, Folder)
        m_Device = Process.Start(New ProcessStartInfo("sh", "-c '" & command & "'") With {.UseShellExecute = False})
        For wait As Integer = 1 To 600
            If Said("plugged in: " & PORT & " at " & Path.Combine(Folder, PORT)) Then Exit Sub
            If m_Device.HasExited Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Throw New Exception("the device stand-in did not plug in")
    End Sub

    ' A file for the dialogs: in the temp folder itself, which Mono's dialogs then remember as their
    ' last folder (in ~/.mono/mwf_config) and which stays when the tests' folder goes.
    Public Function UserFile(ByVal name As String) As String
        Dim file As String = Path.Combine(Path.GetTempPath(), Path.GetFileName(Folder) & "-" & name)
        m_UserFiles.Add(file)
        Return file
    End Function

    Public Function Said(ByVal line As String) As Boolean
        Dim log As String = Path.Combine(Folder, "device.log")
        Return IO.File.Exists(log) AndAlso IO.File.ReadAllLines(log).Contains(line)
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
        For Each file As String In m_UserFiles
            IO.File.Delete(file)
        Next
    End Sub
End Class

<CollectionDefinition("Device")>
Public Class DeviceCollection
    Implements ICollectionFixture(Of DeviceFixture)
End Class
