' Issue 3, jobs 4 to 6: the comparison graph (電力比較), its print, the version dialog; and the
' rules they rest on (CmbCheck, the scale rounding, GetGraphData's consumption rule).
Public Class GraphTests

    ' Bar colours of DrawGraph: generation of periods 1 and 2, consumption of periods 1 and 2.
    Private Shared ReadOnly GENE1 As Color = Color.FromArgb(128, 255, 0), GENE2 As Color = Color.FromArgb(60, 203, 44)
    Private Shared ReadOnly CONS1 As Color = Color.FromArgb(255, 190, 38), CONS2 As Color = Color.FromArgb(251, 87, 26)
    Private Const ZERO_Y As Integer = 110 ' the zero line of the yearly graph

    ' An empty data table in memory, as frmElectric_Load makes it.
    Private Shared Sub ClearData()
        ReDim basConvert.m_bfMiddleFile2.YearData1day(50)
        ReDim basConvert.m_bfMiddleFile2.Data30min(50)
        basConvert.InitMiddleFile2()
    End Sub

    Private Shared Sub SetMonth(ByVal year As Integer, ByVal month As Integer, ByVal gene As Integer, ByVal outside As Integer, ByVal buy As Integer, ByVal sell As Integer)
        With basConvert.m_bfMiddleFile2.YearData1year(year - 2000).YearData1year(month - 1)
            .AddtionGenerate = CShort(gene) : .AdditionOutSide_Generate = CShort(outside) : .AddtionBuyEle = CShort(buy) : .AddtionSellEle = CShort(sell)
        End With
    End Sub

    ' A form with its period lists filled (no window).
    Private Shared Function Lists() As frmElectric
        Dim frm As New frmElectric
        frm.Combo_Init()
        Return frm
    End Function

    Private Shared Sub Choose(ByVal frm As frmElectric, ByVal months As Boolean, ParamArray periods() As Integer)
        frm.chkMonthAppoint.CheckState = If(months, CheckState.Checked, CheckState.Unchecked)
        For i As Integer = 0 To 2
            Dim p As Integer = If(i < periods.Length, periods(i), 0)
            frm.cmbYear(i).SelectedIndex = If(p = 0, 0, p \ 100 - 1999)
            frm.cmbMonth(i).SelectedIndex = p Mod 100
        Next
    End Sub

    ' The row where the bar in column x of the yearly graph starts (ZERO_Y when there is none).
    Private Shared Function BarTop(ByVal frm As frmElectric, ByVal x As Integer) As Integer
        Dim bmp As Bitmap = CType(frm.picTarget.Image, Bitmap)
        For y As Integer = 0 To ZERO_Y - 1
            Dim c As Color = bmp.GetPixel(x, y)
            If c.A = 255 AndAlso c.ToArgb() <> Color.Black.ToArgb() Then Return y
        Next
        Return ZERO_Y
    End Function

    Private Shared Function Has(ByVal img As Image, ByVal c As Color, Optional ByVal tolerance As Integer = 0) As Boolean
        Dim bmp As New Bitmap(img)
        For x As Integer = 0 To bmp.Width - 1
            For y As Integer = 0 To bmp.Height - 1
                Dim p As Color = bmp.GetPixel(x, y)
                If Math.Abs(CInt(p.R) - c.R) <= tolerance AndAlso Math.Abs(CInt(p.G) - c.G) <= tolerance AndAlso Math.Abs(CInt(p.B) - c.B) <= tolerance AndAlso p.A = 255 Then Return True
            Next
        Next
        Return False
    End Function

    ' The main window on a data file holding 2023 and 2024 (generation 100 to 1200 and 50 to 600
    ' a month), in its own data folder.
    Private Shared Function OpenOnData(ByVal strHome As String) As frmElectric
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", strHome)
        ClearData()
        For m As Integer = 1 To 12
            SetMonth(2023, m, 100 * m, 0, 50, 30)
            SetMonth(2024, m, 50 * m, 0, 100, 0)
        Next
        Dim frmSave As New frmElectric With {.m_AppDataPath = strHome & "\ECONONAVIT2"}
        Directory.CreateDirectory(Path.Combine(strHome, "ECONONAVIT2"))
        Assert.True(basDataMove.SaveMiddleFile2(frmSave))
        frmSave.Dispose()
        ClearData()
        Dim frm As New frmElectric
        Ui.Answering(Sub() frm.Show())
        frm.SSTab.SelectedIndex = 1 ' the 電力比較 tab
        Return frm
    End Function

    ' Job 4: OK draws both years' bars from the data file with the scale and the legend; the
    ' periods come back at the next start; in the daily view the scroll bar moves the graph.
    <Fact>
    Public Sub OK_DrawsTheYearsFromTheDataFile_PeriodsComeBack_ScrollMovesDays()
        Dim strHome As String = Path.Combine(Path.GetTempPath(), "graph-" & Guid.NewGuid().ToString("N"))
        Dim frm As frmElectric = OpenOnData(strHome)
        Try
            Choose(frm, False, 202300, 202400)
            frm.cmdOK.PerformClick()
            ' December: 1200 of 1300 (the scale's top, 1220 rounded up) and 600 of 1300.
            Assert.Equal(ZERO_Y - 102, BarTop(frm, 445))
            Assert.Equal(ZERO_Y - 51, BarTop(frm, 455))
            Assert.Equal(CONS1.ToArgb(), CType(frm.picTarget.Image, Bitmap).GetPixel(445, ZERO_Y + 5).ToArgb())
            Assert.Equal(CONS2.ToArgb(), CType(frm.picTarget.Image, Bitmap).GetPixel(455, ZERO_Y + 5).ToArgb())
            Assert.True(Has(frm.picValue.Image, Color.Black, 80))
            Assert.True({GENE1, GENE2, CONS1, CONS2}.All(Function(c) Has(frm.picExplanatory.Image, c)))
            Assert.False(Has(frm.picExplanatory.Image, Color.FromArgb(46, 141, 63)))
            frm.Close()
            frm.Dispose()

            frm = New frmElectric
            Ui.Answering(Sub() frm.Show())
            Assert.Equal({2023 - 1999, 2024 - 1999, 0}, {frm.cmbYear(0).SelectedIndex, frm.cmbYear(1).SelectedIndex, frm.cmbYear(2).SelectedIndex})
            Assert.Equal(CheckState.Unchecked, frm.chkMonthAppoint.CheckState)
            frm.SSTab.SelectedIndex = 1

            Choose(frm, True, 202305, 202405)
            frm.cmdOK.PerformClick()
            Assert.True(frm.HScroll1.Visible)
            Dim onScroll As Reflection.MethodInfo = GetType(ScrollBar).GetMethod("OnScroll", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            onScroll.Invoke(frm.HScroll1, {New ScrollEventArgs(ScrollEventType.ThumbTrack, 3000)})
            Assert.Equal(-198, frm.picTarget.Left)
            onScroll.Invoke(frm.HScroll1, {New ScrollEventArgs(ScrollEventType.EndScroll, 6021)})
            Assert.Equal(frm.picGraph.Width - frm.picTarget.Width, frm.picTarget.Left)
        Finally
            frm.Close()
            frm.Dispose()
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
            Directory.Delete(strHome, True)
        End Try
    End Sub

    ' Job 5: 印刷, then OK in the print dialog, prints the title, date, scale, graph and legend
    ' on one landscape page to the machine's printer (CUPS-PDF: a new PDF in ~/PDF).
    <Fact>
    Public Sub Print_PutsTheGraphPageOnThePrinter()
        Dim strHome As String = Path.Combine(Path.GetTempPath(), "graph-" & Guid.NewGuid().ToString("N"))
        Dim strPdfDir As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")
        Dim before() As String = If(Directory.Exists(strPdfDir), Directory.GetFiles(strPdfDir, "*.pdf"), {})
        Dim frm As frmElectric = OpenOnData(strHome)
        Try
            Choose(frm, False, 202300, 202400)
            Dim seen As List(Of String) = Answering(Sub() frm.cmdPrint.PerformClick(), press:="OK")
            Assert.Equal(1, seen.Count)
            Dim strPdf As String = Nothing
            Assert.True(Ui.Await(Function()
                                     strPdf = If(Directory.Exists(strPdfDir), Directory.GetFiles(strPdfDir, "*.pdf").Except(before).FirstOrDefault(), Nothing)
                                     Return strPdf IsNot Nothing AndAlso New FileInfo(strPdf).Length > 0
                                 End Function, 60000))
            Threading.Thread.Sleep(1000)
            Dim p As Process = Process.Start(New ProcessStartInfo("pdftotext", """" & strPdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim strText As String = p.StandardOutput.ReadToEnd()
            Assert.Contains(CStr(Today), strText)
            Assert.Contains(Ui.Res(10027) & Ui.Res(10025), strText)
            Process.Start("pdftoppm", "-png -r 50 -singlefile """ & strPdf & """ """ & strHome & "/page""").WaitForExit()
            Using page As Image = Image.FromFile(strHome & "/page.png")
                Assert.Matches("Pages: +1\n", Process.Start(New ProcessStartInfo("pdfinfo", """" & strPdf & """") With {.UseShellExecute = False, .RedirectStandardOutput = True}).StandardOutput.ReadToEnd())
                Assert.True(page.Width > page.Height)
                Assert.True({GENE1, GENE2, CONS1, CONS2}.All(Function(c) Has(page, c, 24)))
            End Using
        Finally
            frm.Close()
            frm.Dispose()
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
            Directory.Delete(strHome, True)
        End Try
    End Sub

    ' Job 6: the version dialog shows the name with str10023, the assembly's version with
    ' str51000 and the copyright, all within its labels; OK closes it.
    <Fact>
    Public Sub Version_ShowsNameVersionAndCopyright_OKCloses()
        Dim frm As New frmElectric
        Dim strVersion As String = Nothing, strCopyright As String = Nothing, fits As Boolean
        Dim seen As List(Of String) = Answering(Sub() frm.mnuCopyright_Click(frm.mnuCopyright, EventArgs.Empty), press:="OK", look:=
            Sub(f)
                Dim dlg As frmCopyright = CType(f, frmCopyright)
                strVersion = dlg.lblVersion.Text
                strCopyright = dlg.lblCopyright.Text
                fits = TextRenderer.MeasureText(strVersion, dlg.lblVersion.Font).Height <= dlg.lblVersion.Height
            End Sub)
        Dim ver As Version = GetType(frmCopyright).Assembly.GetName().Version
        Assert.Equal({"バージョン情報: "}, seen.ToArray())
        Assert.Equal("エコノナビットⅱ " & Ui.Res(10023) & vbCrLf & "Version " & ver.Major & "." & ver.Minor & Ui.Res(51000), strVersion)
        Assert.Equal("Copyright (C) 2010 JALROVIK Corporation" & vbCrLf & "All Rights Reserved.", strCopyright)
        Assert.True(fits)
        Assert.False(Application.OpenForms.OfType(Of frmCopyright)().Any(Function(f) f.Visible))
        frm.Dispose()
    End Sub

    ' CmbCheck: graph 1 must be chosen, periods without a gap, in the monthly view year and month
    ' together; a duplicate period asks whether to go on.
    <Fact>
    Public Sub CmbCheck_RefusesMissingFirstGapAndMonthWithoutYear_AsksOnDuplicates()
        Dim frm As frmElectric = Lists()
        Dim result As Boolean
        Dim check As Func(Of String, List(Of String)) = Function(press) Answering(Sub() result = CmbCheck(frm), press:=press)
        Dim refused As String = "グラフ表示: " & Ui.Res(30008) & vbCrLf & Ui.Res(30007)
        Dim question As String = "グラフ表示: " & Ui.Res(40016) & vbCrLf & Ui.Res(40017)

        Choose(frm, False, 0, 202300)
        Assert.Equal({refused}, check("OK").ToArray()) : Assert.False(result)
        Choose(frm, False, 202300, 0, 202400)
        Assert.Equal({refused}, check("OK").ToArray()) : Assert.False(result)
        Choose(frm, True, 202305, 202400)
        Assert.Equal({"グラフ表示: " & Ui.Res(30006) & vbCrLf & Ui.Res(30007)}, check("OK").ToArray()) : Assert.False(result)
        Choose(frm, False, 202300, 202400, 202300)
        Assert.Equal({question}, check("No").ToArray()) : Assert.False(result)
        Assert.Equal({question}, check("Yes").ToArray()) : Assert.True(result)
        Choose(frm, True, 202305, 202305)
        Assert.Equal({question}, check("No").ToArray()) : Assert.False(result)
        Choose(frm, True, 202305, 202306, 202405)
        Assert.Empty(check("OK")) : Assert.True(result)
        frm.Dispose()
    End Sub

    ' The scale's top is the largest value rounded up to tens below 1000 and to hundreds below
    ' 10000, larger ones as they are; a bar's height is its share of the scale.
    <Fact>
    Public Sub Scale_RoundsTheLargestValueUp_BelowTenThousand()
        Dim strHome As String = Path.Combine(Path.GetTempPath(), "graph-" & Guid.NewGuid().ToString("N"))
        Dim frm As frmElectric = OpenOnData(strHome)
        Try
            Choose(frm, False, 202200)
            For Each c As Integer() In {New Integer() {1234, 104}, New Integer() {87, 106}, New Integer() {1300, 110}, New Integer() {12345, 110}}
                ClearData()
                SetMonth(2022, 1, c(0), 0, 0, 20000)
                frm.cmdOK.PerformClick()
                Assert.Equal(ZERO_Y - c(1), BarTop(frm, 5))
            Next
        Finally
            frm.Close()
            frm.Dispose()
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
            Directory.Delete(strHome, True)
        End Try
    End Sub

    ' GetGraphData: consumption is generation + outside generation + bought − sold, 0 when more
    ' was sold; the values are unsigned 16-bit; a day's column comes from its day of the year.
    <Fact>
    Public Sub GetGraphData_TakesConsumptionAsGenerationOutsideBoughtLessSold()
        Dim frm As frmElectric = Lists()
        ClearData()
        With basConvert.m_bfMiddleFile2.YearData1day(22)
            .YearData1day(59).AdditionGenerate = 7 : .YearData1day(59).AdditionOutSide_Generate = 1 : .YearData1day(59).AdditionBuyEle = 5 : .YearData1day(59).AdditionSellEle = 2
            .YearData1day(60).AdditionGenerate = 100 : .YearData1day(60).AdditionSellEle = 150
            .YearData1day(61).AdditionGenerate = CShort(40000 - 65536)
            .YearData1day(89).AdditionGenerate = 9
        End With
        Dim geneDay(2, 30) As Integer, consDay(2, 30) As Integer
        Choose(frm, True, 202203)
        GetGraphData(geneDay, consDay, frm)
        Assert.Equal({7, 11, 100, 0, 40000, 40000, 9, 9}, {geneDay(0, 0), consDay(0, 0), geneDay(0, 1), consDay(0, 1), geneDay(0, 2), consDay(0, 2), geneDay(0, 30), consDay(0, 30)})
        frm.Dispose()
    End Sub

End Class
