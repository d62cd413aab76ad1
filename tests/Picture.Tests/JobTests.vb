' One test per job of the window, through its own buttons, with the control panel stand-in plugged in.
<Collection("Device")>
Public Class JobTests
    Private ReadOnly m_Device As DeviceFixture

    Public Sub New(ByVal device As DeviceFixture)
        m_Device = device
    End Sub

    Private Function Picture(ByVal name As String, ByVal w As Integer, ByVal h As Integer, ByVal colour As Color, ByVal format As Imaging.ImageFormat) As String
        Dim file As String = Path.Combine(m_Device.Folder, name)
        Using src As New Bitmap(w, h)
            Using g As Graphics = Graphics.FromImage(src)
                g.Clear(colour)
            End Using
            src.Save(file, format)
        End Using
        Return file
    End Function

    <Fact>
    Public Sub StartFindsTheDevicePortAndLightsTheSignal()
        RunSta(
            Sub()
                Dim frm As New frmPicture
                frm.Show()
                Assert.Equal(DeviceFixture.PORT, frm.cmbPort.Text)
                Assert.True(GetOpened())
                Assert.Equal(&HFF00, ColorTranslator.ToOle(frm.lblTranceSignal.BackColor))
                Assert.Equal(Res(10008), frm.cmdStart.Text)
                DoEnd(frm)
            End Sub)
    End Sub

    <Fact>
    Public Sub OpenFitsAPictureIntoThePreviewAndRefusesATextFile()
        Dim gif As String = Picture("tall.gif", 200, 300, Color.Blue, Imaging.ImageFormat.Gif)
        Dim txt As String = Path.Combine(m_Device.Folder, "note.txt")
        IO.File.WriteAllText(txt, "hello")
        RunSta(
            Sub()
                Dim frm As New frmPicture
                frm.Show()
                Dim seen = Answering(Sub() frm.cmdFile.PerformClick(), txt, "")
                Assert.Equal(2, seen.Count)
                Assert.Equal(Res(30000) & ": " & Res(31000) & "txt" & Res(31001), seen(1))
                Answering(Sub() frm.cmdFile.PerformClick(), gif)
                Assert.Equal("tall.gif", frm.lblFileName.Text)
                ' 200×300 fits as 160×240, centred on the white background.
                Dim preview As Bitmap = frm.picPreview.Image
                Assert.Equal(Color.Blue.ToArgb(), preview.GetPixel(81, 120).ToArgb())
                Assert.Equal(Color.White.ToArgb(), preview.GetPixel(78, 120).ToArgb())
                DoEnd(frm)
            End Sub)
    End Sub
End Class
