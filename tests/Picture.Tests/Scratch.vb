Public Class Scratch
    <Fact>
    Public Sub Debug()
        Dim p As String = My.Application.Info.DirectoryPath
        Console.WriteLine(p)
        Console.WriteLine("[" & Dir(p & "\WPaperBack.bmp", FileAttribute.Hidden) & "]")
        Console.WriteLine("[" & Dir(p & "/WPaperBack.bmp", FileAttribute.Hidden) & "]")
        Console.WriteLine("[" & Dir(p & "\WPaperBack.bmp") & "]")
        Console.WriteLine(IO.File.Exists(p & "\WPaperBack.bmp"))
        Dim b As New Bitmap(p & "\WPaperBack.bmp")
        Console.WriteLine(b.Width)
    End Sub
End Class
