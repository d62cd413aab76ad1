' Receives and checks device replies on the shared serial port, drives the transfer indicator
' lights with two timers, and sets up the form's text, scale and baud rate. RecvCommand reads a
' reply frame byte by byte. It checks the command and checksum, and for data reads it appends the
' payload to m_bytRecvData. RecvReplyWrite checks the fixed four-byte answer to write requests. On
' a read failure both functions stop SignalSwitch, so the blinking light shows when a transfer has
' broken off. PortMonitor_Tick tests the link on each tick, and the tab handler turns it on or off
' depending on the selected page.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmElectric
	Inherits System.Windows.Forms.Form
	
    ''********************************************************************************
    '''' <summary>
    ''''   コマンド受信処理
    '''' </summary>
    '''' <param name="lngSelCommand">実施するコマンドを数値型で指定する</param>
    '''' <returns>0 : 正常終了</returns>
	
	Public Function RecvCommand(ByRef lngSelCommand As Integer) As Integer
		' bytBuffer takes one byte per ReadB call, bytData collects the whole frame, and bytLen
		' receives the payload of an MCMD_BIN frame.
		Dim bytBuffer() As Byte
		Dim bytData() As Byte
		Dim intRet As Integer
		Dim intData As Byte
		Dim i As Integer
		Dim intRecvLen As Integer
		Dim bytLen() As Byte
		Dim intLoopCount As Integer
		Dim strSum As String
		
        'エラー対応
        On Error GoTo RecvCommand_Err
		
        ' bytData starts with a single element, so ReDim Preserve at intLoopCount grows it one
        ' slot at a time from index 0.
        ReDim bytData(0)
        ReDim bytLen(0)
        Do
            ' DoEvents lets the form repaint and lets SignalSwitch keep ticking while the read
            ' loop waits on the port.
            System.Windows.Forms.Application.DoEvents()

check_port:
            ' The port is checked before every byte, so a closed port ends the read at once with
            ' ERR_CRITICAL.
            If GetOpened() = False Then
                ' タイマーカウントを終了
                SignalSwitch.Enabled = False
                MsgBox(My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_PORT_OPEN) & vbCrLf & My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_CONNECT), MsgBoxStyle.Exclamation, My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_TITLE))
                RecvCommand = ERR_CRITICAL
                Exit Function
            End If
            ' ReadB is asked for exactly one byte, and a negative result counts as a failed read.
            intRet = ReadB(bytBuffer, 1)
            If intRet < 0 Then
                'エラーが発生した為戻り値を返し終了
                ' タイマーカウントを終了
                SignalSwitch.Enabled = False
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                MsgBox(My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_TIMEOUT) & vbCrLf & My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_RESTART), MsgBoxStyle.Exclamation, My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_TITLE))
                RecvCommand = ERR_CRITICAL
                Exit Function
            End If
            ' Each byte is appended at intLoopCount, so three bytes give bytData(0 To 2). The
            ' frame ends when BytesToRead drops to zero, which means it holds whatever has arrived
            ' by then.
            ReDim Preserve bytData(intLoopCount)
            bytData(intLoopCount) = bytBuffer(0)
            intLoopCount = intLoopCount + 1

            If lngSelCommand = MCMD_BIN Then
                ' For MCMD_BIN the first byte is a count. That many more bytes are read and
                ' stored from index 1, so a count of 16 yields bytData(0 To 16), and the loop ends
                ' after this one frame.
                intRecvLen = bytBuffer(0)
                ' The second read asks for the whole payload at once, using the count taken from
                ' the first byte.
                intRet = ReadB(bytLen, intRecvLen)
                If intRet < 0 Then
                    ' タイマーカウントを終了
                    SignalSwitch.Enabled = False
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                    MsgBox(My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_TIMEOUT) & vbCrLf & My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_RESTART), MsgBoxStyle.Exclamation, My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_TITLE))
                    RecvCommand = ERR_CRITICAL
                    Exit Function
                End If
                ' ReDim without Preserve throws away the collected bytes, so bytData then holds
                ' only the count byte followed by the payload.
                ReDim bytData(intRecvLen)
                bytData(0) = bytBuffer(0)
                For i = 1 To intRecvLen
                    ' The byte goes through hex text and back, which keeps its value: 0x3A becomes
                    ' "3A" and then 58.
                    bytData(i) = CByte("&H" & Hex(bytLen(i - 1)))
                Next i
                Exit Do
            End If
        Loop While g_serialPort.BytesToRead > 0
        'コマンドチェック
        intRet = CheckCommand(lngSelCommand, bytData)
        ' The checks run in a fixed order: command, then checksum, then length. The first result
        ' that is not NomalEnd is returned unchanged to the caller.
        If intRet <> NomalEnd Then
            'エラーが発生した為戻り値を返し終了
            RecvCommand = intRet
            Exit Function
        End If
        'チェックサムの計算
        strSum = GetSum(lngSelCommand, bytData)
        ' The checksum text is computed from the same frame first, and then passed with that frame
        ' to CheckSum for comparison.
        intRet = CheckSum(lngSelCommand, strSum, bytData)
        If intRet <> NomalEnd Then
            'エラーが発生した為戻り値を返し終了
            RecvCommand = intRet
            Exit Function
        End If

        If lngSelCommand = MCMD_BIN_S Then
            '旧機種の時にファイルの全体の長さを取得する
            m_lngFileLength = GetFileLength(bytData)
            ' Worked example: with a file length of 100, 32 Mod 100 is 32, giving 33; with a
            ' length of 10, 32 Mod 10 is 2, giving 3. A length of 0 raises a division error, which
            ' jumps to RecvCommand_Err.
            m_lngRecvMaxRecord = (32 Mod m_lngFileLength) + 1
        ElseIf lngSelCommand = MCMD_DATA_E Then
            ' MCMD_DATA_E returns after the checksum check and stocks no data.
            RecvCommand = NomalEnd
            Exit Function
        End If
        If lngSelCommand = MCMD_BIN Then 'データ読込の時は受信データをストックする
            ' Only MCMD_BIN frames get the length check, and only frames that pass it are stocked.
            intRet = CheckLength(bytData)
            '入力データの長さが16以外の場合
            If intRet <> NomalEnd Then
                'エラーが発生した為戻り値を返し終了
                RecvCommand = intRet
                Exit Function
            End If
            ' The loop copies bytData(1) up to the next-to-last element, skipping the count byte
            ' and the final byte. For a count of 16, bytData is (0 To 16) and bytes 1 to 15 are
            ' appended. m_bytRecvData always keeps one empty slot at its end: each byte fills the
            ' last slot and the array then grows by one.
            For i = 1 To UBound(bytData) - 1
                m_bytRecvData(UBound(m_bytRecvData)) = bytData(i)
                ReDim Preserve m_bytRecvData(UBound(m_bytRecvData) + 1)
            Next
        End If
        ' intRet now holds NomalEnd, either from CheckLength for MCMD_BIN or from CheckSum for
        ' every other command.
        RecvCommand = intRet
        Exit Function
' Any runtime error in this function stops the blink timer, shows the error text and returns ERR_CRITICAL.
RecvCommand_Err: 
        ' タイマーカウントを終了
        SignalSwitch.Enabled = False
        ' Err.Description is shown as the message text, and the title comes from the resource
        ' table.
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_TITLE))
        RecvCommand = ERR_CRITICAL
        Exit Function
	End Function
    ''********************************************************************************
    '''' <summary>
    ''''  書き込み要求の戻り内容を解釈する
    '''' </summary>
    '''' <returns>
    ''''   0: 正常終了
    ''''  -2: 異常終了
    '''' </returns>
	
	Public Function RecvReplyWrite(ByRef lngSelCommand As Integer) As Integer
		' A reply is four bytes: byte 0 echoes a reply code, byte 2 must be ACK, and byte 3
		' carries the checksum of bytes 0 to 2.
		Dim bytCommandData() As Byte
		Dim intRet As Integer
		Dim sumValue As Integer
		Dim tmpValue As Integer
		Dim i As Byte
		Dim tmpCommand As Integer
		
		' The buffer starts empty, and ReadB fills it with the four requested bytes.
		ReDim bytCommandData(-1)
		
		intRet = ReadB(bytCommandData, 4)
		If intRet < 0 Then
			SignalSwitch.Enabled = False 'タイマを停止
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
			MsgBox(My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_TIMEOUT) & vbCrLf & My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_RESTART), MsgBoxStyle.Exclamation, My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_TITLE))
			RecvReplyWrite = ERR_CRITICAL
			Exit Function
		ElseIf intRet = 0 Then 
            'タイムアウトエラー
			SignalSwitch.Enabled = False 'タイマを停止
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
			' A result of 0 means nothing arrived. It shows the transmit message, unlike the
			' timeout message used for a negative result.
			MsgBox(My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_TRANSMIT) & vbCrLf & My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_RESTART), MsgBoxStyle.Exclamation, My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_TITLE))
			RecvReplyWrite = ERR_CRITICAL
			Exit Function
		End If
		
		' Data writes expect 'E', software writes expect 'F', and every other command expects 'e'.
		If lngSelCommand = MCMD_WRITEDATA_S Or lngSelCommand = MCMD_WRITEDATA_P Then 'タイマー設定要求時
			tmpCommand = CMD_NUM_DATAWRITE 'E
		ElseIf lngSelCommand = MCMD_WRITESOFTDATA_S Or lngSelCommand = MCMD_WRITESOFT Then 'ソフトバージョン書込要求時
			tmpCommand = CMD_NUM_SOFTWRITE 'F
		Else
			tmpCommand = CMD_NUM_DATAREAD 'e
		End If
		
		' Byte 0 must echo the expected reply code and byte 2 must be ACK. A mismatch returns
		' ERR_CRITICAL without a message, unlike the read errors above.
		If (tmpCommand <> bytCommandData(0)) Or (bytCommandData(2) <> ACK) Then
			RecvReplyWrite = ERR_CRITICAL
			Exit Function
		End If
		
		' The loop stops before the last index, so for four bytes it adds bytes 0, 1 and 2 and
		' leaves out the checksum byte.
		For i = 0 To UBound(bytCommandData) - 1
			tmpValue = tmpValue + bytCommandData(i)
		Next 
		sumValue = &HFF
		' The sum is inverted and incremented. Bytes 0x10, 0x20 and 0x06 sum to 0x36; XOR 0xFF
		' gives 0xC9, and adding 1 gives 0xCA. The last two hex digits, "CA", must then equal
		' Hex(byte 3).
		sumValue = (tmpValue Xor sumValue) + 1
		
		If Strings.Right(Hex(sumValue), 2) <> Hex(bytCommandData(3)) Then
			RecvReplyWrite = ERR_CRITICAL
			Exit Function
		End If
		RecvReplyWrite = NomalEnd
		
	End Function
	
	''' <summary>
	''' Places picTarget inside picGraph for a final scroll position. The values 6021 and 10 pin it
	''' to the right and left ends. Any other value is mapped from a scale 7621.46 wide onto 504
	''' pixels, so 3811 moves the picture about 252 pixels left.
	''' </summary>
	Private Sub HScroll1_Change(ByVal newScrollValue As Integer)
		Dim intValue As Integer
		
		' At the right end, the picture's right edge lines up with picGraph's: a width of 2000
		' against a graph width of 500 gives Left = -1500.
		If newScrollValue = 6021 Then 
			'右端にスクロールバーを持っていったとき
			
			'中央に直線をセット
			picTarget.Left = -(picTarget.Width - picGraph.Width)
			
			intValue = VB6.PixelsToTwipsX(picGraph.Width)
			intValue = VB6.PixelsToTwipsX(picGraph.Width)
		ElseIf newScrollValue = 10 Then
			'左端にスクロールバーを持っていったとき
			
			'中央に直線をセット
			picTarget.Left = 0
		Else
			picTarget.Left = -(VB6.ToPixelsUserX(newScrollValue, 0, 7621.46, 504))
		End If
	End Sub
	
	
	Public Sub mnuCopyright_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCopyright.Click
		frmCopyright.ShowDialog()
	End Sub
	
	''' <summary>
	''' Each tick toggles the active tab's light between green (OLE &amp;HFF00) and the control
	''' colour, so the blink rate equals the timer interval.
	''' </summary>
	Private Sub SignalSwitch_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SignalSwitch.Tick
		Dim SignalIndex As Byte
		
		' SignalIndex stays 0 when the tab text matches none of the three strings, so the first
		' indicator blinks.
		Select Case SSTab.Text
			Case My.Resources.ResourceManager.GetString("str" & ID_TAB_DATA_READ)
				SignalIndex = 0
			Case My.Resources.ResourceManager.GetString("str" & ID_TAB_DATA_WRITE)
				SignalIndex = 1
			Case My.Resources.ResourceManager.GetString("str" & ID_TAB_SOFT_WRITE)
				SignalIndex = 2
		End Select
		
		'色を変える
		If ColorTranslator.ToOle(lblTranceSignal(SignalIndex).BackColor) = &HFF00 Then
			lblTranceSignal(SignalIndex).BackColor = System.Drawing.SystemColors.Control
		Else
			lblTranceSignal(SignalIndex).BackColor = ColorTranslator.FromOle(&HFF00)
		End If
	End Sub
	
	''' <summary>
	''' On Error Resume Next lets a failed probe fall through, so one bad tick does not stop the
	''' monitor timer.
	''' </summary>
	Private Sub PortMonitor_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PortMonitor.Tick
		On Error Resume Next
		
		Dim SignalIndex As Byte
		Dim intRet As Integer
		
		' When the box is checked, the port is closed and reopened with a 500 ms read timeout, and
		' the tab's light turns green only if the reopen succeeds.
		If chkEconavi.CheckState = System.Windows.Forms.CheckState.Checked Then
			Select Case SSTab.Text
				Case My.Resources.ResourceManager.GetString("str" & ID_TAB_DATA_READ)
					SignalIndex = 0
				Case My.Resources.ResourceManager.GetString("str" & ID_TAB_DATA_WRITE)
					SignalIndex = 1
				Case My.Resources.ResourceManager.GetString("str" & ID_TAB_SOFT_WRITE)
					SignalIndex = 2
			End Select
			
			PortClose()
			g_serialPort.ReadTimeout = 500
			If PortOpen() = False Then
				lblTranceSignal(SignalIndex).BackColor = System.Drawing.SystemColors.Control
			Else
				lblTranceSignal(SignalIndex).BackColor = ColorTranslator.FromOle(&HFF00)
			End If
			
		Else
			' Otherwise a version request (MCMD_MONITOR) is the test, and all three indicators show
			' its result.
			intRet = RecvMonitorVersion(MCMD_MONITOR, Me)
			
			' The version request drives all three lights together, whichever tab is showing.
			If intRet <> NomalEnd Then
				lblTranceSignal(0).BackColor = System.Drawing.SystemColors.Control
				lblTranceSignal(1).BackColor = System.Drawing.SystemColors.Control
				lblTranceSignal(2).BackColor = System.Drawing.SystemColors.Control
			Else
				lblTranceSignal(0).BackColor = ColorTranslator.FromOle(&HFF00)
				lblTranceSignal(1).BackColor = ColorTranslator.FromOle(&HFF00)
				lblTranceSignal(2).BackColor = ColorTranslator.FromOle(&HFF00)
			End If
		End If
	End Sub
	
	''' <summary>
	''' Blinking stops before the port is reinitialized, and monitoring resumes only after CommInit
	''' has run.
	''' </summary>
	Public Sub TimerSettingChange()
		SignalSwitch.Enabled = False
		CommInit()
		PortMonitor.Enabled = True
		
		ButtonOnOff_ChangeMain(2, Me)
	End Sub
	
	''' <summary>
	''' Exactly one cmdEnd button is enabled per page, matching the page index. Monitoring is
	''' switched off only on page 1. Pages 2 and 3 also swap the data and software buttons.
	''' </summary>
	Private Sub SSTab_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SSTab.SelectedIndexChanged
		Static PreTabMode As Short = SSTab.SelectedIndex
		
		Select Case SSTab.SelectedIndex
			Case 0
				cmdEnd(0).Enabled = True
				cmdEnd(1).Enabled = False
				cmdEnd(2).Enabled = False
				cmdEnd(3).Enabled = False
				PortMonitor.Enabled = True
			Case 1
				cmdEnd(0).Enabled = False
				cmdEnd(1).Enabled = True
				cmdEnd(2).Enabled = False
				cmdEnd(3).Enabled = False
				PortMonitor.Enabled = False
			Case 2
				cmdEnd(0).Enabled = False
				cmdEnd(1).Enabled = False
				cmdEnd(2).Enabled = True
				cmdEnd(3).Enabled = False
				cmdReadData.Enabled = True
				cmdDataWrite.Enabled = True
				cmdReadWriteSoft.Enabled = False
				cmdSoftWrite.Enabled = False
				PortMonitor.Enabled = True
			Case 3
				cmdEnd(0).Enabled = False
				cmdEnd(1).Enabled = False
				cmdEnd(2).Enabled = False
				cmdEnd(3).Enabled = True
				cmdReadData.Enabled = False
				cmdDataWrite.Enabled = False
				cmdReadWriteSoft.Enabled = True
				cmdSoftWrite.Enabled = True
				PortMonitor.Enabled = True
		End Select
		PreTabMode = SSTab.SelectedIndex
	End Sub
	
	''' <summary>
	''' Dragging the thumb (ThumbTrack) and releasing it (EndScroll) both run the same positioning
	''' code, so the picture follows the drag and then settles.
	''' </summary>
	Private Sub HScroll1_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ScrollEventArgs) Handles HScroll1.Scroll
		Select Case eventArgs.Type
			Case System.Windows.Forms.ScrollEventType.ThumbTrack
				HScroll1_Scroll_Renamed(eventArgs.NewValue)
			Case System.Windows.Forms.ScrollEventType.EndScroll
				HScroll1_Change(eventArgs.NewValue)
		End Select
	End Sub
	
	
	''' <summary>
	''' Same placement rules as HScroll1_Change, applied while the thumb is being dragged.
	''' </summary>
	Private Sub HScroll1_Scroll_Renamed(ByVal newScrollValue As Integer)
		Dim intValue As Integer
		
		If newScrollValue = 6021 Then 
			'右端にスクロールバーを持っていったとき
			
			'中央に直線をセット
			picTarget.Left = -(picTarget.Width - picGraph.Width)
			
			intValue = VB6.PixelsToTwipsX(picGraph.Width)
			intValue = VB6.PixelsToTwipsX(picGraph.Width)
		ElseIf newScrollValue = 10 Then
			'左端にスクロールバーを持っていったとき
			
			'中央に直線をセット
			picTarget.Left = 0
		Else
			picTarget.Left = -(VB6.ToPixelsUserX(newScrollValue, 0, 7621.46, 504))
		End If
	End Sub
	
	Public Sub Form_Setteing()
        Dim intRow As Byte

		' The spaces around the captions widen the tab headers.
		Me.SSTab.TabPages(0).Text = "       " & My.Resources.ResourceManager.GetString("str" & ID_TAB_DATA_READ) & "       "
		Me.SSTab.TabPages(1).Text = "         " & My.Resources.ResourceManager.GetString("str" & ID_TAB_ELECTRIC_COMPARE) & "         "
		
		'TabStripの初期選択設定
		Me.SSTab.SelectedIndex = 0

        ' ポート通信状況
		For intRow = 0 To 2
			lblPort(intRow).Text = My.Resources.ResourceManager.GetString("str" & ID_LABEL_PORT)
			lblSignal(intRow).Text = My.Resources.ResourceManager.GetString("str" & ID_LABEL_SIGNAL)
		Next intRow
		lblGraph1.Text = My.Resources.ResourceManager.GetString("str" & ID_LABEL_GRAPH1)
		lblGraph2.Text = My.Resources.ResourceManager.GetString("str" & ID_LABEL_GRAPH2)
		lblGraph3.Text = My.Resources.ResourceManager.GetString("str" & ID_LABEL_GRAPH3)
		lblGrapgDisp.Text = My.Resources.ResourceManager.GetString("str" & ID_LABEL_GRAPHDISP)
		
		'画面最下段ボタン
		For intRow = 0 To 3
			cmdEnd(intRow).Text = My.Resources.ResourceManager.GetString("str" & ID_BUTTON_END)
		Next intRow
		cmdStart.Text = My.Resources.ResourceManager.GetString("str" & ID_BUTTON_READ_START)
		cmdOK.Text = My.Resources.ResourceManager.GetString("str" & ID_BUTTON_OK)
		cmdPrint.Text = My.Resources.ResourceManager.GetString("str" & ID_BUTTON_PRINT)
		cmdCreateCSV.Text = My.Resources.ResourceManager.GetString("str" & ID_BUTTON_CREATE_CSV)
		
		'エコナビチェックボタン
		chkEconavi.Text = My.Resources.ResourceManager.GetString("str" & ID_LABEL_MESSAGE1)
		
		'月別予約チェックボタン
		chkMonthAppoint.Text = My.Resources.ResourceManager.GetString("str" & ID_CHECKBOX_MONTH)
		
		Me.Text = My.Resources.ResourceManager.GetString("str" & ID_FORM_TITLE_ELECTRIC)
		
		' Index 3 is removed before index 2, so the second removal still targets the intended
		' page.
		Me.SSTab.TabPages.RemoveAt(3)
		Me.SSTab.TabPages.RemoveAt(2)
		chkEconavi.Visible = False
		frmEcoSlect.Visible = False
		optMachine(0).Visible = False
		optMachine(1).Visible = False
		cmdCreateCSV.Visible = False
		
		'線を書く
		LineDraw(GRAPH_DISP, Me)
		
		'背景用イメージを作成
		picValue.Image = New Bitmap(picValue.Size.Width, picValue.Size.Height)
		
		' The labels are drawn once into picValue's bitmap, and the Graphics object is disposed
		' once drawing is done.
		Dim g As Graphics = Graphics.FromImage(picValue.Image)
		Dim i As Byte
		Dim LabelText As String
		Dim DrawX As Integer
		Dim DrawY As Integer
		
		For i = 0 To 14
			LabelText = 0
			' LabelText is always "0", so only i = 7 passes. A single right-aligned "0" is drawn
			' at the vertical middle of the scale, 16 pixels lower.
			If ((i <> 7) And ((LabelText <> "0"))) Or (i = 7 And LabelText = "0") Then
				Dim size As SizeF = g.MeasureString(LabelText, Me.Font)
				DrawX = picValue.ClientRectangle.Width - CInt(size.Width)
				' For example, with picTarget 280 pixels high and text 12 pixels high, i = 7 gives
				' 140 - 6 + 16 = 150.
				DrawY = (picTarget.ClientRectangle.Height / 14 * i - CInt(size.Height) / 2) + 16
				g.DrawString(LabelText, Me.Font, Brushes.Black, DrawX, DrawY)
			End If
		Next 
		g.Dispose()
		
		' optMachine(0) becomes the default selection, even though both options were hidden above.
		optMachine(0).Checked = True
		optMachine(1).Checked = False
		
		Dim profName, keyname, defName As String
		Dim lpreturnstring As Integer
		' On older systems the rate is read from the INI file under m_AppDataPath; otherwise it
		' comes from the registry through GetSetting. Both sources fall back to CBR_38400.
		If m_BeforeVistaFlg Then
			profName = My.Resources.ResourceManager.GetString("str" & ID_INIFILE_KEY_BAUDRATE)
			keyname = My.Resources.ResourceManager.GetString("str" & ID_INIFILE_KEY_TRANCERATE)
			defName = m_AppDataPath & My.Resources.ResourceManager.GetString("str" & ID_INIFILE_PATH)
			m_BaudRate = GetPrivateProfileInt(profName, keyname, CBR_38400, defName)
		Else
			m_BaudRate = Val(GetSetting("ECONONAVIT2", My.Resources.ResourceManager.GetString("str" & ID_INIFILE_KEY_BAUDRATE), My.Resources.ResourceManager.GetString("str" & ID_INIFILE_KEY_TRANCERATE), CBR_38400))
		End If
		
		'TRACE.INI の設定を取得し、正規以外はデフォルトの38400を設定する
		Select Case m_BaudRate
			' The listed rates are kept as they are. Any other value, including 0 from Val on
			' non-numeric text, is replaced by CBR_38400.
			Case 4800, 9600, 14400, 19200, 38400, 56000, 57600, 128000, 256000, 115200
				
			Case Else
				m_BaudRate = CBR_38400
		End Select
	End Sub
End Class
