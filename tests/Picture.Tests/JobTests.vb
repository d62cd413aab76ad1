' One test per job of the window, through its own buttons, with the control panel stand-in plugged in.
<Collection("Device")>
Public Class JobTests
    ''' <summary>
    ''' One DeviceFixture serves the whole "Device" collection, so every test here shares its port,
    ''' folder and device process, and each must leave them as it found them.
    ''' </summary>
    Private ReadOnly m_Device As DeviceFixture

    Public Sub New(ByVal device As DeviceFixture)
        m_Device = device
    End Sub

    ''' <summary>
    ''' Writes a solid picture of the given size and format to a UserFile path, so the fixture
    ''' deletes it when the tests end.
    ''' </summary>
    Private Function Picture(ByVal name As String, ByVal w As Integer, ByVal h As Integer, ByVal colour As Color, ByVal format As Imaging.ImageFormat) As String
        Dim file As String = m_Device.UserFile(name)
        Using src As New Bitmap(w, h)
            Using g As Graphics = Graphics.FromImage(src)
                g.Clear(colour)
            End Using
            src.Save(file, format)
        End Using
        Return file
    End Function

    ' The window as a user starts it, with a picture opened when one is given.
    Private Function Started(Optional ByVal file As String = Nothing) As frmPicture
        Dim frm As New frmPicture
        frm.Show()
        ' The file dialogs start in the temp folder, where UserFile puts the test pictures.
        frm.dlgFileOpen.InitialDirectory = Path.GetTempPath()
        frm.dlgFileSave.InitialDirectory = Path.GetTempPath()
        ' A reply left unread by an earlier test (one that stopped a transfer) is not for this one.
        If GetOpened() Then g_serialPort.DiscardInBuffer()
        ' The full path goes into the open dialog's file name box, and its Open button is pressed.
        If file IsNot Nothing Then Answering(Sub() frm.cmdFile.PerformClick(), file)
        Return frm
    End Function

    <Fact>
    Public Sub StartFindsTheDevicePortAndLightsTheSignal()
        RunSta(
            Sub()
                Dim frm As frmPicture = Started()
                Assert.Equal(DeviceFixture.PORT, frm.cmbPort.Text)
                Assert.True(GetOpened())
                ' &HFF00 as an OLE colour is pure green (red 0, green FF, blue 0), the signal's
                ' colour whenever the port is open in these tests.
                Assert.Equal(&HFF00, ColorTranslator.ToOle(frm.lblTranceSignal.BackColor))
                Assert.Equal(Res(10008), frm.cmdStart.Text)
                DoEnd(frm)

                ' A machine with no serial port map at all gets the warning and the port list.
                Dim map As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("HARDWARE\DEVICEMAP\SERIALCOMM")
                ' The values are copied out before the key is deleted so the Finally block can
                ' rebuild it; this registry lives under the fixture folder through
                ' MONO_REGISTRY_PATH.
                Dim ports As Dictionary(Of String, Object) = map.GetValueNames().ToDictionary(Function(n) n, Function(n) map.GetValue(n))
                map.Close()
                Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree("HARDWARE\DEVICEMAP\SERIALCOMM")
                Try
                    Assert.Equal({Res(40000) & ": " & Res(41005)}, Answering(Sub() frm = Started()))
                    DoEnd(frm)
                Finally
                    ' Rebuilt even when an assertion fails; otherwise every later Started call
                    ' would hit the missing-map warning.
                    map = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("HARDWARE\DEVICEMAP\SERIALCOMM")
                    For Each port In ports
                        map.SetValue(port.Key, port.Value)
                    Next
                    map.Close()
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub OpenFitsAPictureIntoThePreviewAndRefusesATextFile()
        Dim gif As String = Picture("tall.gif", 200, 300, Color.Blue, Imaging.ImageFormat.Gif)
        Dim txt As String = m_Device.UserFile("note.txt")
        IO.File.WriteAllText(txt, "hello")
        ' A .jpg name with text inside passes the extension check but cannot be read as a picture.
        Dim fake As String = m_Device.UserFile("fake.jpg")
        IO.File.WriteAllText(fake, "hello")
        RunSta(
            Sub()
                Dim frm As frmPicture = Started()
                ' Two answers: the file name for the open dialog, then an empty one that only
                ' presses OK on the message, so seen(1) is the error.
                Dim seen = Answering(Sub() frm.cmdFile.PerformClick(), txt, "")
                Assert.Equal(Res(30000) & ": " & Res(31000) & "txt" & Res(31001), seen(1))
                Answering(Sub() frm.cmdFile.PerformClick(), gif)
                Assert.Equal(Path.GetFileName(gif), frm.lblFileName.Text)
                ' 200×300 fits as 160×240, centred on the white background.
                Dim preview As Bitmap = frm.picPreview.Image
                Using src As New Bitmap(gif)
                    ' Scaling 200×300 by 240 / 300 = 0.8 gives 160×240, with its left edge at (320
                    ' - 160) / 2 = 80, so column 81 is picture; the colour is read back from the
                    ' GIF rather than taken as Color.Blue.
                    Assert.Equal(src.GetPixel(0, 0).ToArgb(), preview.GetPixel(81, 120).ToArgb())
                End Using
                ' Column 78 lies left of the picture's edge at 80, on the background.
                Assert.Equal(Color.White.ToArgb(), preview.GetPixel(78, 120).ToArgb())
                ' A picture that cannot be read leaves the one before in place.
                seen = Answering(Sub() frm.cmdFile.PerformClick(), fake, "")
                Assert.Equal(Res(30000) & ": " & Res(31007), seen(1))
                ' The same object, not just equal pixels: the failed open did not replace the
                ' preview image.
                Assert.Same(preview, frm.picPreview.Image)
                Assert.Equal(Path.GetFileName(gif), frm.lblFileName.Text)
                DoEnd(frm)
            End Sub)
    End Sub

    <Fact>
    Public Sub SaveWritesThePreviewAsBmpOnly()
        Dim jpg As String = Picture("wide.jpg", 640, 480, Color.Orange, Imaging.ImageFormat.Jpeg)
        Dim bmp As String = m_Device.UserFile("saved.bmp")
        RunSta(
            Sub()
                Dim frm As frmPicture = Started()
                Assert.Equal({Res(30000) & ": " & Res(31012)}, Answering(Sub() frm.cmdSave.PerformClick(), ""))
                Answering(Sub() frm.cmdFile.PerformClick(), jpg)
                Dim seen = Answering(Sub() frm.cmdSave.PerformClick(), m_Device.UserFile("saved.txt"), "")
                Assert.Equal(Res(30000) & ": " & Res(31002) & "txt" & Res(31003), seen(1))
                seen = Answering(Sub() frm.cmdSave.PerformClick(), bmp, "")
                Assert.Equal(Res(20001) & ": " & Res(21001), seen(1))
                Using saved As New Bitmap(bmp)
                    ' 640×480 halves to exactly 320×240, so the saved file is the preview at its
                    ' own size and its centre pixel must match.
                    Assert.Equal(New Size(320, 240), saved.Size)
                    Assert.Equal(CType(frm.picPreview.Image, Bitmap).GetPixel(160, 120), saved.GetPixel(160, 120))
                End Using
                DoEnd(frm)
            End Sub)
    End Sub

    <Fact>
    Public Sub SendPutsThePreviewIntoWallpaper3()
        Dim jpg As String = Picture("bright.jpg", 320, 240, Color.White, Imaging.ImageFormat.Jpeg)
        RunSta(
            Sub()
                Dim frm As frmPicture = Started(jpg)
                ' Index 2 is the third wallpaper, which the device writes as wallpaper3.bmp.
                frm.cboWPaperNo.SelectedIndex = 2
                ' Hidden, the window is not repainted on every record (slow under Mono's X11 driver).
                frm.Hide()
                ' The handler is called directly while the form is hidden. The note adds the
                ' progress value at the moment each dialog appears, so " 100%" shows the bar had
                ' finished before the completion message.
                Dim seen = Answering(Sub() frm.cmdStart_Click(frm.cmdStart, EventArgs.Empty), Function() frm.pbProgress.Value & "%", "")
                Assert.Equal({Res(20000) & ": " & Res(21000) & " 100%"}, seen)
                ' The device's copy must match the program's work file in the app-data folder byte
                ' for byte.
                Assert.Equal(IO.File.ReadAllBytes(Path.Combine(m_Device.Folder, Res(11007))), IO.File.ReadAllBytes(Path.Combine(m_Device.Folder, "wallpaper3.bmp")))
                Assert.True(m_Device.Said("thumbnail: flag 0"))
                Assert.Equal(Res(10008), frm.cmdStart.Text)
                Assert.True(frm.cmdFile.Enabled)
                DoEnd(frm)
            End Sub)
    End Sub

    ' Runs the send with a timer that acts once the transfer is under way (停止 showing).
    Private Function SendInterrupted(ByVal frm As frmPicture, ByVal interrupt As Action) As List(Of String)
        ' A WinForms timer ticks on this thread whenever messages are pumped during the send.
        Dim sending As New Timer With {.Interval = 1}
        AddHandler sending.Tick,
            Sub()
                ' Waits until the button shows the running caption and at least one record has
                ' moved the bar, so the interrupt never lands before the transfer starts.
                If frm.cmdStart.Text <> Res(10009) OrElse frm.pbProgress.Value = 0 Then Return
                ' Stopped before interrupt runs, so it runs only once.
                sending.Stop()
                interrupt()
            End Sub
        sending.Start()
        Return Answering(Sub() frm.cmdStart.PerformClick(), "")
    End Function

    <Fact>
    Public Sub StopEndsARunningTransfer()
        Dim jpg As String = Picture("stop.jpg", 320, 240, Color.Green, Imaging.ImageFormat.Jpeg)
        RunSta(
            Sub()
                Dim frm As frmPicture = Started(jpg)
                frm.cboWPaperNo.SelectedIndex = 4
                ' A second click on the start button while the transfer runs stops it.
                Dim seen = SendInterrupted(frm, Sub() frm.cmdStart.PerformClick())
                Assert.Equal({Res(40000) & ": " & Res(41003) & vbCrLf & Res(41001)}, seen)
                Assert.False(IO.File.Exists(Path.Combine(m_Device.Folder, "wallpaper5.bmp")))
                Assert.Equal(Res(10008), frm.cmdStart.Text)
                Assert.True(frm.cmdFile.Enabled)
                DoEnd(frm)
            End Sub)
    End Sub

    <Fact>
    Public Sub ADeviceThatStopsAnsweringEndsInTheTimeoutMessage()
        Dim jpg As String = Picture("quiet.jpg", 320, 240, Color.Gray, Imaging.ImageFormat.Jpeg)
        RunSta(
            Sub()
                Dim frm As frmPicture = Started(jpg)
                frm.cboWPaperNo.SelectedIndex = 5
                Dim seen As List(Of String)
                Try
                    ' STOP freezes the device so its replies cease and the program times out. CONT
                    ' runs in Finally, so the next test has a live device even if this one fails.
                    seen = SendInterrupted(frm, Sub() m_Device.Signal("STOP"))
                Finally
                    m_Device.Signal("CONT")
                End Try
                Assert.Equal({Res(30000) & ": " & Res(31005) & vbCrLf & Res(41001)}, seen)
                Assert.Equal(Res(10008), frm.cmdStart.Text)
                Assert.True(frm.cmdFile.Enabled)
                ' The timeout leaves the port open.
                Assert.True(GetOpened())
                DoEnd(frm)
            End Sub)
    End Sub

    <Fact>
    Public Sub WallpaperChangeShrinksAllSix()
        RunSta(
            Sub()
                Dim frm As frmPicture = Started()
                Assert.Equal({Res(20002) & ": " & Res(21002)}, Answering(Sub() frm.cmdWPaperChange.PerformClick(), ""))
                ' The device logs flag 1 for this job, against flag 0 for a single send.
                Assert.True(m_Device.Said("thumbnail: flag 1"))
                DoEnd(frm)
            End Sub)
    End Sub

    <Fact>
    Public Sub PortChoiceReopensOnTheChosenPort()
        RunSta(
            Sub()
                Dim frm As frmPicture = Started()
                Dim choose = Sub(name As String)
                                 frm.cmbPort.SelectedItem = name
                                 ' Setting SelectedItem from code does not raise
                                 ' SelectionChangeCommitted, so the protected
                                 ' OnSelectionChangeCommitted is invoked by reflection, as a
                                 ' user's choice would raise it.
                                 GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm.cmbPort, {EventArgs.Empty})
                             End Sub
                ' Nothing serves COM18, so the open fails: the port name changes, but the port
                ' stays shut and the signal is not green.
                choose("COM18")
                Assert.Equal("COM18", g_serialPort.PortName)
                Assert.False(GetOpened())
                Assert.NotEqual(&HFF00, ColorTranslator.ToOle(frm.lblTranceSignal.BackColor))
                choose(DeviceFixture.PORT)
                Assert.Equal(DeviceFixture.PORT, g_serialPort.PortName)
                Assert.True(GetOpened())
                Assert.Equal(&HFF00, ColorTranslator.ToOle(frm.lblTranceSignal.BackColor))
                DoEnd(frm)
            End Sub)
    End Sub

    <Fact>
    Public Sub VersionDialogAndEnd()
        RunSta(
            Sub()
                Dim frm As frmPicture = Started()
                Dim seen = Answering(Sub() frm.mnuCopyright.PerformClick(), "")
                ' The version dialog has no msgbox_text field, so Answering records only its title
                ' and a colon.
                Assert.Equal("バージョン情報: ", seen(0))
                frm.cmdEnd.PerformClick()
                Assert.True(frm.IsDisposed)
                Assert.False(GetOpened())
            End Sub)
    End Sub
End Class
