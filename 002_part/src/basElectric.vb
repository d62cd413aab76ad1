' Builds a bar graph that compares generated and consumed electricity for up to three chosen
' years, or three chosen months, selected on frmElectric, and can print it. The chkMonthAppoint
' box picks the mode: in month mode each bar is a day, in year mode each bar is a month. CmbCheck
' validates the year and month combos first. GetGraphData then fills two three-row arrays from the
' yearly or daily records in m_bfMiddleFile2, and hands the current month or day to GetConsume.
' LineDraw recreates the graph bitmap with its grid, DrawGraph paints the bars onto it, and
' ExplanatoryDraw paints the legend with the brushes DrawGraph created, so these three must run in
' that order. PrintForClipbord prints the value, graph and legend pictures on one landscape page,
' and every procedure except Locate_Setting re-raises errors with its own name as the source.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Module basElectric
	
	'　機能：[メインの初期画面]作業ディレクトリを設定する機能
	'
	'　戻り：作業ディレクトリパス
	'
	'　備考：引数：01.lpApplicationName : アプリケーション名(iniファイルの[]内のキーワード)
	'　　　　　　　02.lpKeyName : 取り出したい項目名(=の左側の用語を入れる)
	'　　　　　　　03.nDefault : エラーが起こった時に返す値(数値を入れる)
	'　　　　　　　04.lpFileName : iniファイル名(フルパスで入れる)
	'
	Private Declare Function GetPrivateProfileInt Lib "kernel32" Alias "GetPrivateProfileIntA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal nDefault As Integer, ByVal lpFileName As String) As Integer
	
	'　機能：[メインの初期画面]作業ディレクトリを書き込む機能
	'
	'　戻り：作業ディレクトリパス
	'
	'　備考：引数：01.lpApplicationName : アプリケーション名(iniファイルの[]内のキーワード)
	'　　　　　　　02.lpKeyName : 取り出したい項目名(=の左側の用語を入れる)
	'　　　　　　　03.lpString : iniファイルに書き込む値(数値を入れる)
	'　　　　　　　04.lpFileName : iniファイル名(フルパスで入れる)
	'
	Private Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
	
	
	Public m_AppName As String
	Public m_RetStartForm As Short
	
	'DC初期設定
	Dim m_lngColor() As Integer
	''' <summary>
	''' Six brushes shared for the whole module: DrawGraph creates them and ExplanatoryDraw reuses
	''' them for the legend swatches, so they are Nothing until DrawGraph has run once.
	''' </summary>
	Dim m_SolidColor(5) As System.Drawing.SolidBrush
	
	' 機能：グラフ表示対象の選択チェック
	'
	' 戻り：True=表示可能
	'
	' 備考：無し
	Function CmbCheck(ByVal FrmEle As frmElectric) As Boolean
		
		On Error GoTo ErrorHandler
		Dim j As Byte
		Dim m As Byte
		Dim lngTotalCount As Byte
		Dim blYearCheck As Boolean
		
		' Starts False so that every early Exit Function returns False, including the No answer to
		' the duplicate prompt; only reaching the end sets True.
		CmbCheck = False
		blYearCheck = False
		With FrmEle
			'表示データの選択
			' 04. 2002/09/26 "グラフ種類の選択がない" ADD START
			If .cmbYear(0).SelectedIndex = 0 Then
				' Index 0 of each combo means nothing is chosen; the first year combo is required
				' because GetGraphData always reads row 0.
				MsgBox(My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_GRAPH_DATE) & vbCrLf & My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_GRAPH_SET), MsgBoxStyle.Exclamation, "グラフ表示")
				Exit Function
			End If
			' 04. 2002/09/26 END
			'有年月で ｸﾞﾗﾌ対象データの数のチェック
            For j = 0 To 2
                ' m sums the 1-based positions of the selected year combos and lngTotalCount
                ' counts them, so the pair describes which rows are filled.
                If .cmbYear(j).SelectedIndex <> 0 Then
                    m = m + (j + 1)
                    lngTotalCount = lngTotalCount + 1
                End If
            Next j
			' Allowed sums are 1 (first only), 3 (first and second) and 6 (all three); because the
			' first is already known to be set, a gap such as first and third gives 1 + 3 = 4 and
			' is refused.
			If m <> 1 And m <> 3 And m <> 6 Then
				MsgBox(My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_GRAPH_DATE) & vbCrLf & My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_GRAPH_SET), MsgBoxStyle.Exclamation, "グラフ表示")
				Exit Function
			End If
			
			If .chkMonthAppoint.CheckState = System.Windows.Forms.CheckState.Checked Then
				'月指定きり
				'年月の両方とも選択されているか
				For j = 0 To 2
                    ' In month mode each row must have both a year and a month, or neither; a year
                    ' without a month, or a month without a year, is refused.
                    If (.cmbMonth(j).SelectedIndex = 0 And (.cmbYear(j).SelectedIndex <> 0)) Or ((.cmbMonth(j).SelectedIndex <> 0) And .cmbYear(j).SelectedIndex = 0) Then
                        MsgBox(My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_GRAPH_COMPARE) & vbCrLf & My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_GRAPH_SET), MsgBoxStyle.Exclamation, "グラフ表示")
                        Exit Function
                    End If
				Next j
				
                ' Two rows count as the same period when both their year and month indexes match;
                ' with three rows any matching pair counts.
                Select Case lngTotalCount
                    Case 2
                        If (.cmbMonth(0).SelectedIndex = .cmbMonth(1).SelectedIndex) And (.cmbYear(0).SelectedIndex = .cmbYear(1).SelectedIndex) Then blYearCheck = True
                    Case 3
                        If ((.cmbMonth(0).SelectedIndex = .cmbMonth(1).SelectedIndex) And (.cmbYear(0).SelectedIndex = .cmbYear(1).SelectedIndex)) Or ((.cmbMonth(0).SelectedIndex = .cmbMonth(2).SelectedIndex) And (.cmbYear(0).SelectedIndex = .cmbYear(2).SelectedIndex)) Or ((.cmbMonth(1).SelectedIndex = .cmbMonth(2).SelectedIndex) And (.cmbYear(1).SelectedIndex = .cmbYear(2).SelectedIndex)) Then blYearCheck = True
                End Select
				
			Else
				'年指定きり
                Select Case lngTotalCount
                    Case 2
                        ' In year mode only the year indexes are compared.
                        If (.cmbYear(0).SelectedIndex = .cmbYear(1).SelectedIndex) Then blYearCheck = True
                    Case 3
                        If (.cmbYear(0).SelectedIndex = .cmbYear(1).SelectedIndex) Or (.cmbYear(0).SelectedIndex = .cmbYear(2).SelectedIndex) Or (.cmbYear(1).SelectedIndex = .cmbYear(2).SelectedIndex) Then blYearCheck = True
                End Select
				
			End If
			
            ' A repeated period is not an error: the user is asked, and answering No returns False
            ' while Yes lets the graph go ahead.
            If blYearCheck = True Then
                If (MsgBox(My.Resources.ResourceManager.GetString("str" & ID_WARNING_MSG_GRAPH_FIRST) & vbCrLf & My.Resources.ResourceManager.GetString("str" & ID_WARNING_MSG_GRAPH_LAST), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "グラフ表示") = MsgBoxResult.No) Then
                    Exit Function
                End If
            End If
			
		End With
		
		'すべてｵｯｹｰなら True セットしてリターン
		CmbCheck = True
		
		Exit Function
ErrorHandler: 
		Err.Raise(Err.Number, "CmbCheck", Err.Description)
	End Function
	
	' 機能：プリンタに印刷
	'
	' 戻り：無し
	'
	' 備考：無し
	Sub PrintForClipbord(ByVal frmElectric As frmElectric)
		
        ' A new VB6-compatible Printer is made on each call; its output is sent by EndDoc at the
        ' end.
        Dim Printer As New Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer ' 新しいPrinterオブジェクトを作成
		
		On Error GoTo ErrorHandler
		
		Dim msg As String
		Dim bmpExplanatory As System.Drawing.Image
		Dim bmpGraphData As System.Drawing.Image
		' These one-pixel bitmaps are placeholders, replaced by the picture box images below.
		Dim bmpDataValue As System.Drawing.Image = New System.Drawing.Bitmap(1, 1)
		bmpGraphData = New System.Drawing.Bitmap(1, 1)
		bmpExplanatory = New System.Drawing.Bitmap(1, 1)
		
		' The first printed line is the current date and time.
		msg = Today & " " & TimeOfDay ' メッセージを設定
		
        With Printer
            ' 用紙の設定を変える
            .Orientation = Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.PrinterObjectConstants.vbPRORLandscape
            ' Pixels are used while the header text is placed, so the coordinates in the next
            ' steps are pixel positions on the page.
            .ScaleMode = Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.ScaleModeConstants.vbPixels
            ' Prints the timestamp at the left edge, at the printer's current vertical position.
            Locate_Setting(0, .CurrentY, msg, Printer)
            msg = My.Resources.ResourceManager.GetString("str" & ID_GRAPH_TITLE)
            ' The title is the graph title resource with a month-mode or year-mode label in front.
            If frmElectric.chkMonthAppoint.CheckState = System.Windows.Forms.CheckState.Checked Then
                msg = My.Resources.ResourceManager.GetString("str" & ID_GRAPH_MONTH) & msg
            Else
                msg = My.Resources.ResourceManager.GetString("str" & ID_GRAPH_YEAR) & msg
            End If
            ' Year mode places the title at a quarter of the free width and month mode centres it;
            ' with ScaleWidth 1000 and a text width of 200 this gives X = 200 or X = 400.
            If frmElectric.chkMonthAppoint.CheckState = System.Windows.Forms.CheckState.Unchecked Then
                .CurrentX = (.ScaleWidth - .TextWidth(msg)) / 4
            Else
                .CurrentX = (.ScaleWidth - .TextWidth(msg)) / 2
            End If
            ' The title goes one fifth of the way down the page.
            Locate_Setting(.CurrentX, .ScaleHeight / 5, msg, Printer)
            
            ' From here on, page coordinates, ScaleHeight and TextHeight are in points.
            .ScaleMode = Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.ScaleModeConstants.vbPoints
            
            ' Each picture is put on the clipboard, which is cleared before and after, so anything
            ' the user had copied is lost when printing; what is printed comes from the picture box.
            My.Computer.Clipboard.Clear()
            '各報告をペイント
            My.Computer.Clipboard.SetImage(frmElectric.picBackValue.Image)
            bmpDataValue = frmElectric.picBackValue.Image
            My.Computer.Clipboard.Clear()
            .CurrentX = 0
            .CurrentY = (.ScaleHeight / 5) + (.TextHeight(msg) * 2)
            ' The data-value picture goes at the left edge, two text lines below the title; only
            ' its height (1.1 times the box height) is passed and the width argument is left out.
            .PaintPicture(bmpDataValue, .CurrentX, .CurrentY, , frmElectric.picBackValue.ClientRectangle.Height * 1.1)
            ' The graph starts three quarters of the value picture's width across the page and
            ' four text lines below the title.
            .CurrentX = frmElectric.picBackValue.ClientRectangle.Width / 4 * 3
            .CurrentY = (.ScaleHeight / 5) + (.TextHeight(msg) * 4)
            My.Computer.Clipboard.SetImage(frmElectric.picBackGraph.Image)
            bmpGraphData = frmElectric.picBackGraph.Image
            My.Computer.Clipboard.Clear()
            .PaintPicture(bmpGraphData, .CurrentX, .CurrentY, , frmElectric.picBackGraph.ClientRectangle.Height * 1.1)
            ' Year mode puts the legend just right of the page centre; month mode places it near
            ' the right edge, with a quarter of the value picture's width as margin.
            If frmElectric.chkMonthAppoint.CheckState = System.Windows.Forms.CheckState.Unchecked Then
                .CurrentX = (.ScaleWidth / 2) + (frmElectric.picBackValue.ClientRectangle.Width / 4)
            Else
                .CurrentX = .ScaleWidth - frmElectric.picBackExplanatory.ClientRectangle.Width - (frmElectric.picBackValue.ClientRectangle.Width / 4)
            End If
            My.Computer.Clipboard.SetImage(frmElectric.picBackExplanatory.Image)
            bmpExplanatory = frmElectric.picBackExplanatory.Image
            My.Computer.Clipboard.Clear()
            ' The legend is printed at its own size on the same row as the graph.
            .PaintPicture(bmpExplanatory, .CurrentX, .CurrentY)
            
            ' EndDoc ends the page and sends the job to the printer.
            .EndDoc()
        End With
		
		Exit Sub
ErrorHandler: 
		Err.Raise(Err.Number, "PrintForClipbord", Err.Description)
	End Sub
	
	' 機能：指定位置に文字列を印刷する
	'
	' 戻り：無し
	'
	' 備考：無し
	Private Sub Locate_Setting(ByRef X As Integer, ByRef Y As Integer, ByRef myStr As String, ByVal Printer As Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer)
		' Sets the print cursor, then prints myStr there; Print moves the cursor on to the next
		' line.
		With Printer
			.CurrentX = X
			.CurrentY = Y
		End With
		' Print文に文字列をセット
		Printer.Print(myStr)
	End Sub
	
	' 機能：グラフ表示用の処理
	'
	' 戻り：無し
	'
	' 備考：無し
	Sub GetGraphData(ByRef lngGraphData_Gene(,) As Integer, ByRef lngGraphData_Cons(,) As Integer, ByVal frmElectric As frmElectric)
		
		On Error GoTo ErrorHandler
		
		' Row 0 is always filled from the first selection, and rows 1 and 2 only when their year
		' combo is set; unselected rows keep whatever the caller passed in.
		Dim lngStartDay As DateTime
		Dim lngEndDay As DateTime
		Dim blTodayFlag As Boolean
		Dim i As Byte
		Dim lngYear_Gene As Byte
		Dim dtCompday As DateTime
		Dim lngComsume As Integer
		With frmElectric
			If .chkMonthAppoint.CheckState = System.Windows.Forms.CheckState.Unchecked Then
				' True makes GetConsume read the current month from the yearly table.
				blTodayFlag = True
				' Combo index k stands for year 1999 + k, so subtracting 1 gives the offset from
				' 2000; it indexes m_bfMiddleFile2 and is compared with Year(Today) - 2000. For
				' example, index 6 means 2005 and offset 5.
				lngYear_Gene = .cmbYear(0).SelectedIndex - 1
				' One slot for each month index i (0 = January), up to the second bound of the
				' caller's arrays.
				For i = 0 To UBound(lngGraphData_Gene, 2)
					'本日の日付と対象年月日の比較
					If (Year(Today) - 2000 = lngYear_Gene) And (i = Month(Today) - 1) Then
						' The current month of the current year is read through GetConsume instead
						' of through the loop's own calculation.
						Call GetConsume(lngGraphData_Gene(0, i), lngGraphData_Cons(0, i), blTodayFlag)
					Else
						'年日の電力と年月日の電力のデータセット
                        lngGraphData_Gene(0, i) = Math.Abs(CInt("&H" & Hex(m_bfMiddleFile2.YearData1year(lngYear_Gene).YearData1year(i).AddtionGenerate)))
                        ' The hex round trip turns each stored field into an Integer (300 becomes
                        ' "12C" and then 300 again). The total is generated plus outside-generated
                        ' plus bought energy.
                        lngComsume = Math.Abs(CInt("&H" & Hex(m_bfMiddleFile2.YearData1year(lngYear_Gene).YearData1year(i).AddtionGenerate)) + CInt("&H" & Hex(m_bfMiddleFile2.YearData1year(lngYear_Gene).YearData1year(i).AdditionOutSide_Generate)) + CInt("&H" & Hex(m_bfMiddleFile2.YearData1year(lngYear_Gene).YearData1year(i).AddtionBuyEle)))
                        ' Consumption is the total minus the energy sold, with 0 as the floor: 50
                        ' + 10 + 40 = 100 with 30 sold gives 70, and with 120 sold gives 0.
                        If lngComsume >= CInt("&H" & Hex(m_bfMiddleFile2.YearData1year(lngYear_Gene).YearData1year(i).AddtionSellEle)) Then
                            lngGraphData_Cons(0, i) = Math.Abs(lngComsume - CInt("&H" & Hex(m_bfMiddleFile2.YearData1year(lngYear_Gene).YearData1year(i).AddtionSellEle)))
                        Else
                            lngGraphData_Cons(0, i) = 0
                        End If
                    End If
				Next i
				'選択されていれば
				If .cmbYear(1).SelectedIndex <> 0 Then
					'年日の電力と年月日の電力のデータセット
					lngYear_Gene = .cmbYear(1).SelectedIndex - 1
					' The second year goes into row 1 under the same rules; blTodayFlag is still
					' True.
					For i = 0 To UBound(lngGraphData_Gene, 2)
						'本日の日付と対象年月日の比較
						If (Year(Today) - 2000 = lngYear_Gene) And (i = Month(Today) - 1) Then
							Call GetConsume(lngGraphData_Gene(1, i), lngGraphData_Cons(1, i), blTodayFlag)
						Else
                            lngGraphData_Gene(1, i) = Math.Abs(CInt("&H" & Hex(m_bfMiddleFile2.YearData1year(lngYear_Gene).YearData1year(i).AddtionGenerate)))
                            lngComsume = Math.Abs(CInt("&H" & Hex(m_bfMiddleFile2.YearData1year(lngYear_Gene).YearData1year(i).AddtionGenerate)) + CInt("&H" & Hex(m_bfMiddleFile2.YearData1year(lngYear_Gene).YearData1year(i).AdditionOutSide_Generate)) + CInt("&H" & Hex(m_bfMiddleFile2.YearData1year(lngYear_Gene).YearData1year(i).AddtionBuyEle)))
                            If lngComsume >= CInt("&H" & Hex(m_bfMiddleFile2.YearData1year(lngYear_Gene).YearData1year(i).AddtionSellEle)) Then
                                lngGraphData_Cons(1, i) = Math.Abs(lngComsume - CInt("&H" & Hex(m_bfMiddleFile2.YearData1year(lngYear_Gene).YearData1year(i).AddtionSellEle)))
                            Else
                                lngGraphData_Cons(1, i) = 0
                            End If
						End If
					Next i
				End If
				'選択されていれば
				If .cmbYear(2).SelectedIndex <> 0 Then
					'年日の電力と年月日の電力のデータセット
					lngYear_Gene = .cmbYear(2).SelectedIndex - 1
					' The third year goes into row 2 under the same rules as row 0.
					For i = 0 To UBound(lngGraphData_Gene, 2)
						'本日の日付と対象年月日の比較
						If (Year(Today) - 2000 = lngYear_Gene) And (i = Month(Today) - 1) Then
							Call GetConsume(lngGraphData_Gene(2, i), lngGraphData_Cons(2, i), blTodayFlag)
						Else
                            lngGraphData_Gene(2, i) = Math.Abs(CInt("&H" & Hex(m_bfMiddleFile2.YearData1year(lngYear_Gene).YearData1year(i).AddtionGenerate)))
                            lngComsume = Math.Abs(CInt("&H" & Hex(m_bfMiddleFile2.YearData1year(lngYear_Gene).YearData1year(i).AddtionGenerate)) + CInt("&H" & Hex(m_bfMiddleFile2.YearData1year(lngYear_Gene).YearData1year(i).AdditionOutSide_Generate)) + CInt("&H" & Hex(m_bfMiddleFile2.YearData1year(lngYear_Gene).YearData1year(i).AddtionBuyEle)))
                            If lngComsume >= CInt("&H" & Hex(m_bfMiddleFile2.YearData1year(lngYear_Gene).YearData1year(i).AddtionSellEle)) Then
                                lngGraphData_Cons(2, i) = Math.Abs(lngComsume - CInt("&H" & Hex(m_bfMiddleFile2.YearData1year(lngYear_Gene).YearData1year(i).AddtionSellEle)))
                            Else
                                lngGraphData_Cons(2, i) = 0
                            End If
						End If
					Next i
				End If
			Else
				' False makes GetConsume read today's record from the daily table.
				blTodayFlag = False
				Dim lngMonth As Byte
				lngYear_Gene = .cmbYear(0).SelectedIndex - 1
				' The month combo index is the month number itself (1 = January), unlike the year
				' combo, which is offset by one.
				lngMonth = .cmbMonth(0).SelectedIndex
				' lngStartDay is 1 January of the chosen year and lngEndDay is the first day of
				' the chosen month; the day difference between them is where that month starts in
				' the year's daily table.
				lngStartDay = CDate((lngYear_Gene + 2000) & "/1/1")
				lngEndDay = CDate((lngYear_Gene + 2000) & "/" & lngMonth & "/1")
				'翌月を調べる　月指定の場合は月末日をだす
				If Month(lngEndDay) + 1 <= 12 Then
					' dtCompday is the first day of the next month, rolling over to 1 January of
					' the next year for December, so the loop covers exactly the days of the
					' chosen month.
					dtCompday = CDate((lngYear_Gene + 2000) & "/" & (lngMonth + 1) & "/1")
				Else
					dtCompday = CDate((lngYear_Gene + 2001) & "/1/1")
				End If
				
				' The bound is the day count minus one: February 2004 runs from 1 Feb to 1 Mar,
				' which is 29 days, so i goes from 0 to 28. For 31-day months the arrays must
				' reach index 30.
				For i = 0 To Math.Abs(DateDiff(Microsoft.VisualBasic.DateInterval.Day, lngEndDay, dtCompday) - 1)
					'本日の日付と対象年月日の比較
					If (Year(Today) - 2000 = lngYear_Gene) And (lngMonth = Month(Today)) And (i = Microsoft.VisualBasic.DateAndTime.Day(Today) - 1) Then
						'本日だったので ｶｳﾝﾀより
						Call GetConsume(lngGraphData_Gene(0, i), lngGraphData_Cons(0, i), blTodayFlag)
					Else
						'日の電力と日月の時の電力をデータセット
                        lngGraphData_Gene(0, i) = Math.Abs(CInt("&H" & Hex(m_bfMiddleFile2.YearData1day(lngYear_Gene).YearData1day(Math.Abs(DateDiff(Microsoft.VisualBasic.DateInterval.Day, lngStartDay, lngEndDay)) + i).AdditionGenerate)))
                        ' The daily record index is the month's offset plus i: for March 2005, 1
                        ' Jan to 1 Mar is 59 days, so 1 March reads entry 59 and 31 March reads
                        ' entry 89.
                        lngComsume = Math.Abs(CInt("&H" & Hex(m_bfMiddleFile2.YearData1day(lngYear_Gene).YearData1day(Math.Abs(DateDiff(Microsoft.VisualBasic.DateInterval.Day, lngStartDay, lngEndDay)) + i).AdditionGenerate)) + CInt("&H" & Hex(m_bfMiddleFile2.YearData1day(lngYear_Gene).YearData1day(Math.Abs(DateDiff(Microsoft.VisualBasic.DateInterval.Day, lngStartDay, lngEndDay)) + i).AdditionOutSide_Generate)) + CInt("&H" & Hex(m_bfMiddleFile2.YearData1day(lngYear_Gene).YearData1day(Math.Abs(DateDiff(Microsoft.VisualBasic.DateInterval.Day, lngStartDay, lngEndDay)) + i).AdditionBuyEle)))
                        ' Same rule as the yearly case: total minus sold, or 0 when more was sold
                        ' than the total.
                        If lngComsume >= CInt("&H" & Hex(m_bfMiddleFile2.YearData1day(lngYear_Gene).YearData1day(Math.Abs(DateDiff(Microsoft.VisualBasic.DateInterval.Day, lngStartDay, lngEndDay)) + i).AdditionSellEle)) Then
                            lngGraphData_Cons(0, i) = Math.Abs(lngComsume - CInt("&H" & Hex(m_bfMiddleFile2.YearData1day(lngYear_Gene).YearData1day(Math.Abs(DateDiff(Microsoft.VisualBasic.DateInterval.Day, lngStartDay, lngEndDay)) + i).AdditionSellEle)))
                        Else
                            lngGraphData_Cons(0, i) = 0
                        End If
                    End If
				Next i
				
				'選択されていれば
				If .cmbYear(1).SelectedIndex <> 0 Then
					
					lngYear_Gene = .cmbYear(1).SelectedIndex - 1
					' Each row uses its own month combo, so the three rows can show different
					' months of different years.
					lngMonth = .cmbMonth(1).SelectedIndex
					
					lngStartDay = CDate((lngYear_Gene + 2000) & "/1/1")
					lngEndDay = CDate((lngYear_Gene + 2000) & "/" & lngMonth & "/1")
					
					If Month(lngEndDay) + 1 <= 12 Then
						dtCompday = CDate((lngYear_Gene + 2000) & "/" & (lngMonth + 1) & "/1")
					Else
						dtCompday = CDate((lngYear_Gene + 2001) & "/1/1")
					End If
					
					For i = 0 To (Math.Abs(DateDiff(Microsoft.VisualBasic.DateInterval.Day, lngEndDay, dtCompday)) - 1)
						'本日の日付と対象年月日の比較
						If (Year(Today) - 2000 = lngYear_Gene) And (lngMonth = Month(Today)) And (i = Microsoft.VisualBasic.DateAndTime.Day(Today) - 1) Then
							'本日だったので ｶｳﾝﾀより
							Call GetConsume(lngGraphData_Gene(1, i), lngGraphData_Cons(1, i), blTodayFlag)
						Else
							'日の電力と日月の時の電力をデータセット
                            lngGraphData_Gene(1, i) = Math.Abs(CInt("&H" & Hex(m_bfMiddleFile2.YearData1day(lngYear_Gene).YearData1day(Math.Abs(DateDiff(Microsoft.VisualBasic.DateInterval.Day, lngStartDay, lngEndDay)) + i).AdditionGenerate)))
                            lngComsume = Math.Abs(CInt("&H" & Hex(m_bfMiddleFile2.YearData1day(lngYear_Gene).YearData1day(Math.Abs(DateDiff(Microsoft.VisualBasic.DateInterval.Day, lngStartDay, lngEndDay)) + i).AdditionGenerate)) + CInt("&H" & Hex(m_bfMiddleFile2.YearData1day(lngYear_Gene).YearData1day(Math.Abs(DateDiff(Microsoft.VisualBasic.DateInterval.Day, lngStartDay, lngEndDay)) + i).AdditionOutSide_Generate)) + CInt("&H" & Hex(m_bfMiddleFile2.YearData1day(lngYear_Gene).YearData1day(Math.Abs(DateDiff(Microsoft.VisualBasic.DateInterval.Day, lngStartDay, lngEndDay)) + i).AdditionBuyEle)))
                            If lngComsume >= CInt("&H" & Hex(m_bfMiddleFile2.YearData1day(lngYear_Gene).YearData1day(Math.Abs(DateDiff(Microsoft.VisualBasic.DateInterval.Day, lngStartDay, lngEndDay)) + i).AdditionSellEle)) Then
                                lngGraphData_Cons(1, i) = Math.Abs(lngComsume - CInt("&H" & Hex(m_bfMiddleFile2.YearData1day(lngYear_Gene).YearData1day(Math.Abs(DateDiff(Microsoft.VisualBasic.DateInterval.Day, lngStartDay, lngEndDay)) + i).AdditionSellEle)))
                            Else
                                lngGraphData_Cons(1, i) = 0
                            End If
                        End If
                    Next i
				End If
				
				'選択されていれば
				If .cmbYear(2).SelectedIndex <> 0 Then
					
					lngYear_Gene = .cmbYear(2).SelectedIndex - 1
					' The third row follows the same date arithmetic with its own year and month.
					lngMonth = .cmbMonth(2).SelectedIndex
					
					lngStartDay = CDate((lngYear_Gene + 2000) & "/1/1")
					lngEndDay = CDate((lngYear_Gene + 2000) & "/" & lngMonth & "/1")
					
					If Month(lngEndDay) + 1 <= 12 Then
						dtCompday = CDate((lngYear_Gene + 2000) & "/" & (lngMonth + 1) & "/1")
					Else
						dtCompday = CDate((lngYear_Gene + 2001) & "/1/1")
					End If
					
					For i = 0 To (Math.Abs(DateDiff(Microsoft.VisualBasic.DateInterval.Day, lngEndDay, dtCompday)) - 1)
						'本日の日付と対象年月日の比較
						If (Year(Today) - 2000 = lngYear_Gene) And (lngMonth = Month(Today)) And (i = Microsoft.VisualBasic.DateAndTime.Day(Today) - 1) Then
							'本日だったので ｶｳﾝﾀより
							Call GetConsume(lngGraphData_Gene(2, i), lngGraphData_Cons(2, i), blTodayFlag)
						Else
							'日の電力と日月の時の電力をデータセット
                            lngGraphData_Gene(2, i) = Math.Abs(CInt("&H" & Hex(m_bfMiddleFile2.YearData1day(lngYear_Gene).YearData1day(Math.Abs(DateDiff(Microsoft.VisualBasic.DateInterval.Day, lngStartDay, lngEndDay)) + i).AdditionGenerate)))
                            lngComsume = Math.Abs(CInt("&H" & Hex(m_bfMiddleFile2.YearData1day(lngYear_Gene).YearData1day(Math.Abs(DateDiff(Microsoft.VisualBasic.DateInterval.Day, lngStartDay, lngEndDay)) + i).AdditionGenerate)) + CInt("&H" & Hex(m_bfMiddleFile2.YearData1day(lngYear_Gene).YearData1day(Math.Abs(DateDiff(Microsoft.VisualBasic.DateInterval.Day, lngStartDay, lngEndDay)) + i).AdditionOutSide_Generate)) + CInt("&H" & Hex(m_bfMiddleFile2.YearData1day(lngYear_Gene).YearData1day(Math.Abs(DateDiff(Microsoft.VisualBasic.DateInterval.Day, lngStartDay, lngEndDay)) + i).AdditionBuyEle)))
                            If lngComsume >= CInt("&H" & Hex(m_bfMiddleFile2.YearData1day(lngYear_Gene).YearData1day(Math.Abs(DateDiff(Microsoft.VisualBasic.DateInterval.Day, lngStartDay, lngEndDay)) + i).AdditionSellEle)) Then
                                lngGraphData_Cons(2, i) = Math.Abs(lngComsume - CInt("&H" & Hex(m_bfMiddleFile2.YearData1day(lngYear_Gene).YearData1day(Math.Abs(DateDiff(Microsoft.VisualBasic.DateInterval.Day, lngStartDay, lngEndDay)) + i).AdditionSellEle)))
                            Else
                                lngGraphData_Cons(2, i) = 0
                            End If
                        End If
                    Next i
				End If
			End If
		End With
		
		Exit Sub
ErrorHandler: 
		Err.Raise(Err.Number, "GetGraphData", Err.Description)
	End Sub
	
	' 機能：グラフ描画処理
	'
	' 戻り：無し
	'
	' 備考：無し
	Sub DrawGraph(ByRef objPicture As Byte, ByRef lngGraphData_Gene(,) As Integer, ByRef lngGraphData_Cons(,) As Integer, ByRef nMaxData As Integer, ByRef nGraphBarHeight As Short, ByRef nGraphBarWidth As Short, ByVal frmElectric As frmElectric)
		
		On Error GoTo ErrorHandler
		Dim lngEnergy As Short
		Dim i As Byte
		Dim j As Byte
        Dim BarGrGrp As System.Drawing.Graphics
        Dim sngLeft As Short
        Dim FontLabel As System.Drawing.Font
        Dim Str As String
        Dim x As Single
        Dim y As Single
        ' objPicture 1 draws onto the on-screen picTarget bitmap, and any other value onto
        ' picBackGraph. Both bitmaps are made by LineDraw, which must run first, or
        ' Graphics.FromImage has no image to draw on.
        If objPicture = 1 Then
            BarGrGrp = System.Drawing.Graphics.FromImage(frmElectric.picTarget.Image)
        Else
            BarGrGrp = System.Drawing.Graphics.FromImage(frmElectric.picBackGraph.Image)
        End If

        ' Integer RGB copies of the same six colours the brushes use.
        ReDim m_lngColor(5)
        m_lngColor(0) = RGB(128, 255, 0)
        m_lngColor(1) = RGB(60, 203, 44)
        m_lngColor(2) = RGB(46, 141, 63)
        m_lngColor(3) = RGB(255, 190, 38)
        m_lngColor(4) = RGB(251, 87, 26)
        m_lngColor(5) = RGB(255, 0, 0)

        ' Brushes left from an earlier call are disposed before they are replaced, because the
        ' array lives as long as the module.
        For i = 0 To 5
            If m_SolidColor(i) IsNot Nothing Then m_SolidColor(i).Dispose()
        Next
        ' Indexes 0 to 2 are the generation colours of rows 0 to 2, and indexes 3 to 5 are the
        ' matching consumption colours.
        m_SolidColor(0) = New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(255, 128, 255, 0))
        m_SolidColor(1) = New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(255, 60, 203, 44))
        m_SolidColor(2) = New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(255, 46, 141, 63))
        m_SolidColor(3) = New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(255, 255, 190, 38))
        m_SolidColor(4) = New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(255, 251, 87, 26))
        m_SolidColor(5) = New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(255, 255, 0, 0))

        'バーをグラフ処理
        FontLabel = New System.Drawing.Font("MS UI Gothic", 10)
        ' Generation bars get an outline in the colour of brush 3 and consumption bars one in the
        ' colour of brush 0.
        Dim PenBorderAdditionGene As New System.Drawing.Pen(m_SolidColor(3))
        Dim PenBorderTotal As New System.Drawing.Pen(m_SolidColor(0))
       
        With frmElectric
            For i = 0 To 2
                ' Each series is shifted by one bar width inside its slot.
                sngLeft = i * nGraphBarWidth

                ' Each slot j is four bar widths wide: three series bars side by side, then one
                ' empty width as spacing. With a width of 5, row 1 of slot 2 starts at 5 + 40 =
                ' 45.
                For j = 0 To UBound(lngGraphData_Gene, 2)

                    If nMaxData <> 0 Then
                        ' The bar height scales value / nMaxData to nGraphBarHeight and is rounded
                        ' into a Short: height 100, maximum 2000 and value 500 give 25. A zero
                        ' maximum draws nothing instead of dividing by zero.
                        lngEnergy = nGraphBarHeight * (lngGraphData_Gene(i, j) / nMaxData)
                    Else
                        lngEnergy = 0
                    End If

                    ' A zero height draws nothing, so empty rows leave no mark. Generation bars
                    ' rise from the baseline at nGraphBarHeight, so their top is the baseline
                    ' minus the height.
                    If lngEnergy <> 0 Then
                        BarGrGrp.FillRectangle(m_SolidColor(i), sngLeft + (4 * nGraphBarWidth * j), nGraphBarHeight - lngEnergy, nGraphBarWidth, lngEnergy)
                        BarGrGrp.DrawRectangle(PenBorderAdditionGene, sngLeft + (4 * nGraphBarWidth * j), nGraphBarHeight - lngEnergy, nGraphBarWidth, lngEnergy)
                    End If
                    If nMaxData <> 0 Then
                        lngEnergy = nGraphBarHeight * (lngGraphData_Cons(i, j) / nMaxData)
                    Else
                        lngEnergy = 0
                    End If

                    If lngEnergy <> 0 Then
                        ' Consumption bars hang down from the same baseline, so generation shows
                        ' above it and consumption below it.
                        BarGrGrp.FillRectangle(m_SolidColor(i + 3), sngLeft + (4 * nGraphBarWidth * j), nGraphBarHeight, nGraphBarWidth, lngEnergy)
                        BarGrGrp.DrawRectangle(PenBorderTotal, sngLeft + (4 * nGraphBarWidth * j), nGraphBarHeight, nGraphBarWidth, lngEnergy)
                    End If
                    ' Labels are drawn once per slot, on the pass for the last series, and show j
                    ' + 1: the month number in year mode and the day of the month in month mode.
                    If (i = 2) Then
                        If .chkMonthAppoint.CheckState = System.Windows.Forms.CheckState.Checked Then
                            Str = j + 1
                        Else
                            Str = j + 1
                        End If
                        ' The label is centred under the three-bar group and sits half a text
                        ' height below the baseline.
                        x = (4 * nGraphBarWidth * j) + ((nGraphBarWidth * 3) - BarGrGrp.MeasureString(Str, FontLabel).Width) / 2
                        y = nGraphBarHeight + BarGrGrp.MeasureString(Str, FontLabel).Height / 2
                        BarGrGrp.DrawString(Str, FontLabel, System.Drawing.Brushes.Black, x, y)
                    End If
                Next j
            Next i
        End With
    
        PenBorderAdditionGene.Dispose()
        PenBorderTotal.Dispose()
        FontLabel.Dispose()
        BarGrGrp.Dispose()
		
		Exit Sub
ErrorHandler: 
        ' Disposes whatever was created before the error and then re-raises; objects not yet
        ' created are still Nothing and are skipped.
        If PenBorderAdditionGene IsNot Nothing Then PenBorderAdditionGene.Dispose()
        If PenBorderTotal IsNot Nothing Then PenBorderTotal.Dispose()
        If FontLabel IsNot Nothing Then FontLabel.Dispose()
        If BarGrGrp IsNot Nothing Then BarGrGrp.Dispose()
		Err.Raise(Err.Number, "DrawGraph", Err.Description)
	End Sub
	
    ''' <summary>
    ''' Recreates the graph bitmap for picTarget (objPicture 1) or picBackGraph, then draws its side
    ''' borders, a dashed grid in tenths and a solid middle line; DrawGraph then paints onto this
    ''' bitmap.
    ''' </summary>
    Sub LineDraw(ByRef objPicture As Byte, ByVal FrmEle As frmElectric)
        On Error GoTo ErrorHandler
        Dim PenBlack1 As System.Drawing.Pen
        Dim BarGrGrp As System.Drawing.Graphics
        Dim i As Byte
        Dim IntWork As Short
        With FrmEle
            ' Month mode widens both graph boxes to 13000 twips and shows the scroll bar; year
            ' mode uses 7560 twips and hides it.
            If .chkMonthAppoint.CheckState = System.Windows.Forms.CheckState.Checked Then
                .picTarget.Width = VB6.TwipsToPixelsX(13000) + 1
                .picBackGraph.Width = VB6.TwipsToPixelsX(13000) + 1
                IntWork = .picTarget.Width / 124
                .HScroll1.Visible = True
            Else
                .picTarget.Width = VB6.TwipsToPixelsX(7560)
                .picBackGraph.Width = VB6.TwipsToPixelsX(7560)
                IntWork = .picTarget.Width / 48
                .HScroll1.Visible = False
            End If
        End With

        Dim y2 As Integer
        Dim myHeight As Short
        Dim x2 As Integer
        Dim objPictureBox As Object
        If objPicture = 1 Then
            objPictureBox = FrmEle.picTarget
            FrmEle.picTarget.Height = VB6.TwipsToPixelsY(3300) + 1
            ' The old bitmap is disposed before it is replaced, so each call starts from an empty
            ' image; picTarget's new bitmap is not cleared, so it starts transparent.
            If FrmEle.picTarget.Image IsNot Nothing Then
                FrmEle.picTarget.Image.Dispose()
                FrmEle.picTarget.Image = Nothing
            End If
            FrmEle.picTarget.Image = New System.Drawing.Bitmap(FrmEle.picTarget.Width, FrmEle.picTarget.Height)
            BarGrGrp = System.Drawing.Graphics.FromImage(FrmEle.picTarget.Image)
            FrmEle.picTarget.SetBounds(0, 0, FrmEle.picTarget.Width, FrmEle.picTarget.Height)
        Else
            objPictureBox = FrmEle.picBackGraph
            FrmEle.picBackGraph.Height = VB6.TwipsToPixelsY(3300) + 1

            If FrmEle.picBackGraph.Image IsNot Nothing Then
                FrmEle.picBackGraph.Image.Dispose()
                FrmEle.picBackGraph.Image = Nothing
            End If

            FrmEle.picBackGraph.Image = New System.Drawing.Bitmap(FrmEle.picBackGraph.Width, FrmEle.picBackGraph.Height)
            BarGrGrp = System.Drawing.Graphics.FromImage(FrmEle.picBackGraph.Image)
            ' The copy used for printing gets a white background.
            BarGrGrp.Clear(System.Drawing.Color.White)
            FrmEle.picTarget.SetBounds(0, 0, FrmEle.picTarget.Width, FrmEle.picTarget.Height)
        End If

        With FrmEle
            ' The scroll range is the graph width in twips, with both the start and the minimum at
            ' 10.
            .HScroll1.Maximum = VB6.PixelsToTwipsX(FrmEle.picTarget.Width)
            .HScroll1.Minimum = 10
            .HScroll1.Value = 10
        End With

        PenBlack1 = New System.Drawing.Pen(System.Drawing.Color.Black, 1)
        With BarGrGrp
            ' The frame size comes from picTarget in both branches.
            x2 = FrmEle.picTarget.Width
            y2 = FrmEle.picTarget.Height - 1
            
            .DrawLine(PenBlack1, 0, 0, 0, y2)
            .DrawLine(PenBlack1, x2 - 1, 0, x2 - 1, y2)
        End With
        
        PenBlack1.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash
        ' Eleven dashed lines at tenths of the height, including the top and bottom edges; with y2
        ' = 220 they fall every 22 pixels.
        For i = 0 To 10
            myHeight = (y2 / 10) * i
            With BarGrGrp
                .DrawLine(PenBlack1, 0, myHeight, x2 - 1, myHeight)
            End With
        Next i
        PenBlack1.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
        

        With BarGrGrp
            ' A solid line at half height, drawn over the middle dashed line.
            .DrawLine(PenBlack1, 0, CSng(y2 / 2), x2 - 1, CSng(y2 / 2))
        End With
        PenBlack1.Dispose()
        BarGrGrp.Dispose()

        Exit Sub
ErrorHandler:

        Err.Raise(Err.Number, "LineDraw", Err.Description)


    End Sub
	
	' 機能：凡例部分の画像を描画処理
	'
	' 戻り：無し
	'
	' 備考：無し
	Sub ExplanatoryDraw(ByRef objPicture As Byte, ByVal frmElectric As frmElectric)
		
		On Error GoTo ErrorHandler
		
        Dim ExplanatoryGrGrp As System.Drawing.Graphics '描画用ｸﾞﾗﾌｨｸｽｵﾌﾞｼﾞｪｸﾄ
		Dim i As Byte
		Dim top As Short
		Dim Left As Short
		Dim lngTotalBounds As Integer
		Dim lngPictureHeight As Integer
		Dim lngPictureWidth As Integer
		Dim lngPictureObject As Object
		Dim strGeneLabel As String
		Dim strConsLabel As String
		Dim lngHeight As Short
		Dim lngHeight2 As Integer
		Dim lngTextWidth As Integer
		Dim lngTextHeight As Integer
        Dim size As System.Drawing.SizeF
		
		' objPicture 1 targets the on-screen legend box, and any other value the copy used for
		' printing; either way a new bitmap, cleared to that box's BackColor, replaces the old
		' one.
		If objPicture = 1 Then
			With frmElectric.picExplanatory
				If .Image IsNot Nothing Then
					.Image.Dispose()
					.Image = Nothing
				End If
                .Image = New System.Drawing.Bitmap(frmElectric.picExplanatory.Size.Width, frmElectric.picExplanatory.Size.Height)
                ExplanatoryGrGrp = System.Drawing.Graphics.FromImage(frmElectric.picExplanatory.Image)
				ExplanatoryGrGrp.Clear(frmElectric.picExplanatory.BackColor)
                lngPictureWidth = frmElectric.picExplanatory.Width
                lngPictureHeight = frmElectric.picExplanatory.Height
                lngPictureObject = frmElectric.picExplanatory
			End With
			
		Else
			With frmElectric.picBackExplanatory
				If .Image IsNot Nothing Then
					.Image.Dispose()
					.Image = Nothing
				End If
                .Image = New System.Drawing.Bitmap(frmElectric.picBackExplanatory.Size.Width, frmElectric.picBackExplanatory.Size.Height)
                ExplanatoryGrGrp = System.Drawing.Graphics.FromImage(frmElectric.picBackExplanatory.Image)
				ExplanatoryGrGrp.Clear(frmElectric.picBackExplanatory.BackColor)
                lngPictureWidth = frmElectric.picBackExplanatory.Width
                lngPictureHeight = frmElectric.picBackExplanatory.Height
                lngPictureObject = frmElectric.picBackExplanatory
			End With
		End If
		
        Dim TheNumberOfData As Byte '有効なデータの数

        ' In month mode the entries are counted from the month combos, in year mode from the year
        ' combos.
        For i = 0 To 2 'データの数の把握
            If frmElectric.chkMonthAppoint.CheckState = System.Windows.Forms.CheckState.Checked Then
                If frmElectric.cmbMonth(i).SelectedIndex <> 0 Then
                    TheNumberOfData = TheNumberOfData + 1
                End If
            Else
                If frmElectric.cmbYear(i).SelectedIndex <> 0 Then
                    TheNumberOfData = TheNumberOfData + 1
                End If
            End If
        Next i

		' With no entries the loop bound is -1, so only the cleared background remains.
		For i = 0 To TheNumberOfData - 1
			
			If frmElectric.chkMonthAppoint.CheckState = System.Windows.Forms.CheckState.Checked Then
                ' The year shown is 1999 plus the year combo index, the same offset GetGraphData
                ' uses; month mode adds the month number to the label.
                strGeneLabel = (1999 + frmElectric.cmbYear(i).SelectedIndex) & My.Resources.ResourceManager.GetString("str" & ID_WARNING_MSG_YEAR) & frmElectric.cmbMonth(i).SelectedIndex & My.Resources.ResourceManager.GetString("str" & ID_GRAPH_MGENERATE)
                strConsLabel = (1999 + frmElectric.cmbYear(i).SelectedIndex) & My.Resources.ResourceManager.GetString("str" & ID_WARNING_MSG_YEAR) & frmElectric.cmbMonth(i).SelectedIndex & My.Resources.ResourceManager.GetString("str" & ID_GRAPH_MCONSUME)
			Else
                strGeneLabel = (1999 + frmElectric.cmbYear(i).SelectedIndex) & My.Resources.ResourceManager.GetString("str" & ID_GRAPH_YGENERATE)
                strConsLabel = (1999 + frmElectric.cmbYear(i).SelectedIndex) & My.Resources.ResourceManager.GetString("str" & ID_GRAPH_YCONSUME)
			End If
			
            ' Both the text height and the text width come from the generation label, and the
            ' swatch height uses that same text height for both rows.
            size = ExplanatoryGrGrp.MeasureString(strGeneLabel, frmElectric.Font)
			lngTextHeight = size.Height
            size = ExplanatoryGrGrp.MeasureString(strGeneLabel, frmElectric.Font)
			lngTextWidth = size.Width
			
			' The gap fits 2N text rows with 2N + 1 equal gaps: height 200, text 16 and N = 2 give
			' (200 - 64) / 5 = 27.2, which rounds to 27.
			lngHeight = ((lngPictureHeight - (lngTextHeight * TheNumberOfData * 2)) / ((TheNumberOfData * 2) + 1))
			' The space left after the text and an 80-twip swatch is split into thirds: margin,
			' swatch, margin, then text. It is recomputed for each entry from that entry's label
			' width.
			Left = (CInt((lngPictureWidth - lngTextWidth - VB6.TwipsToPixelsX(80)) / 3))
			' Generation rows stack from the top, with row i at gap + i × (gap + text height).
			top = ((lngHeight + lngTextHeight) * i)
			
			'実線
            With ExplanatoryGrGrp
                .FillRectangle(m_SolidColor(i), Left, lngHeight + top, CSng(VB6.TwipsToPixelsX(80)), lngTextHeight)
                lngTotalBounds = (CInt(Left * 2 + VB6.TwipsToPixelsX(80)))
                .DrawString(strGeneLabel, frmElectric.Font, System.Drawing.Brushes.Black, lngTotalBounds, lngHeight + top)
                
                size = ExplanatoryGrGrp.MeasureString(strConsLabel, frmElectric.Font)
                lngHeight2 = size.Height
                ' Consumption rows follow after all generation rows: with gap 27, text 16 and N =
                ' 2, the generation rows sit at 27 and 70 and the consumption rows at 113 and 156.
                top = lngHeight + ((lngHeight2 + lngHeight) * i) + ((lngHeight + lngTextHeight) * TheNumberOfData)
                ' The swatch colours match DrawGraph's consumption brushes; if DrawGraph has not
                ' run, these brushes are still Nothing.
                .FillRectangle(m_SolidColor(i + 3), Left, top, CSng(VB6.TwipsToPixelsX(80)), lngTextHeight)
                .DrawString(strConsLabel, frmElectric.Font, System.Drawing.Brushes.Black, lngTotalBounds, top)
                    
            End With
		Next i
        
		ExplanatoryGrGrp.Dispose()
		Exit Sub
ErrorHandler: 
		ExplanatoryGrGrp.Dispose()
		Err.Raise(Err.Number, "ExplanatoryDraw", Err.Description)
	End Sub
	
	' 機能：消費エネルギーの取得
	'
	' 戻り：無し
	'
	' 備考：無し
	Private Sub GetConsume(ByRef lngGenerate As Integer, ByRef lngComsume As Integer, ByVal blflag As Boolean)
		
		On Error GoTo ErrorHandler
		Dim lngMonth As Byte
		Dim lngOneDaysTime As Short
		Dim lngCompYear As DateTime
		Dim lngCompToday As DateTime
		Dim lngTotal As Integer
		
		' Today's figures are read for the current year, at offset Year(Today) - 2000 in
		' m_bfMiddleFile2.
		lngCompYear = CDate(Year(Today) & "/1/1")
		If (blflag) Then
			'有年月
			'今日の日付で開始と終了
			lngCompToday = CDate(Year(Today) & "/" & Month(Today) & "/1")
			' The number of months from 1 January to the first of this month is Month(Today) - 1,
			' so May gives index 4.
			lngMonth = Microsoft.VisualBasic.DateAndTime.DateDiff(Microsoft.VisualBasic.DateInterval.Month, lngCompYear, lngCompToday)
            ' The total is built as in GetGraphData: generated plus outside-generated plus bought
            ' energy.
            lngTotal = CInt("&H" & Hex(m_bfMiddleFile2.YearData1year(Year(Today) - 2000).YearData1year(lngMonth).AddtionGenerate)) + CInt("&H" & Hex(m_bfMiddleFile2.YearData1year(Year(Today) - 2000).YearData1year(lngMonth).AdditionOutSide_Generate)) + CInt("&H" & Hex(m_bfMiddleFile2.YearData1year(Year(Today) - 2000).YearData1year(lngMonth).AddtionBuyEle))
            ' The strict > here gives the same result as the >= in GetGraphData, because an equal
            ' total yields 0 consumption either way.
            If lngTotal > CInt("&H" & Hex(m_bfMiddleFile2.YearData1year(Year(Today) - 2000).YearData1year(lngMonth).AddtionSellEle)) Then
                lngGenerate = Math.Abs(CInt("&H" & Hex(m_bfMiddleFile2.YearData1year(Year(Today) - 2000).YearData1year(lngMonth).AddtionGenerate)))
                lngComsume = lngTotal - Math.Abs(CInt("&H" & Hex(m_bfMiddleFile2.YearData1year(Year(Today) - 2000).YearData1year(lngMonth).AddtionSellEle)))
            Else
                lngGenerate = Math.Abs(CInt("&H" & Hex(m_bfMiddleFile2.YearData1year(Year(Today) - 2000).YearData1year(lngMonth).AddtionGenerate)))
                lngComsume = 0
            End If
            
        Else
            'ドット月開始日と終了日
            lngCompToday = CDate(Year(Today) & "/" & Month(Today) & "/" & Microsoft.VisualBasic.DateAndTime.Day(Today))
            ' Days since 1 January, so 1 January is index 0 and 1 March in a non-leap year is
            ' index 59.
            lngOneDaysTime = DateDiff(Microsoft.VisualBasic.DateInterval.Day, lngCompYear, lngCompToday)
            'ﾄｰﾀﾙ
            lngTotal = CInt("&H" & Hex(m_bfMiddleFile2.YearData1day(Year(Today) - 2000).YearData1day(lngOneDaysTime).AdditionGenerate)) + CInt("&H" & Hex(m_bfMiddleFile2.YearData1day(Year(Today) - 2000).YearData1day(lngOneDaysTime).AdditionOutSide_Generate)) + CInt("&H" & Hex(m_bfMiddleFile2.YearData1day(Year(Today) - 2000).YearData1day(lngOneDaysTime).AdditionBuyEle))
            ' Same rule on today's daily record: consumption is the total minus sold when the
            ' total is larger, otherwise 0.
            If lngTotal > CInt("&H" & Hex(m_bfMiddleFile2.YearData1day(Year(Today) - 2000).YearData1day(lngOneDaysTime).AdditionSellEle)) Then
                lngGenerate = Math.Abs(CInt("&H" & Hex(m_bfMiddleFile2.YearData1day(Year(Today) - 2000).YearData1day(lngOneDaysTime).AdditionGenerate)))
                lngComsume = lngTotal - Math.Abs(CInt("&H" & Hex(m_bfMiddleFile2.YearData1day(Year(Today) - 2000).YearData1day(lngOneDaysTime).AdditionSellEle)))
            Else
                lngGenerate = Math.Abs(CInt("&H" & Hex(m_bfMiddleFile2.YearData1day(Year(Today) - 2000).YearData1day(lngOneDaysTime).AdditionGenerate)))
                lngComsume = 0
            End If
		End If
		
		Exit Sub
ErrorHandler: 
		Err.Raise(Err.Number, "GetConsume", Err.Description)
	End Sub
End Module
