''' <summary>
''' A form for picking a picture, previewing it scaled into a fixed-size 24-bit bitmap, saving that
''' preview as a BMP and sending it over a serial port as a device wallpaper. Saving and sending
''' both need m_clsBitmap to hold a loaded picture, and both write picPreview rather than the source
''' file. A send saves the preview to a work file, then runs the size notice, the image data and the
''' thumbnail command, each only if the one before returned NO_ERROR. g_ConnectBusy is shared state:
''' it is set while a transfer runs, cleared by the Stop button, and checked by RecvReplyStop before
''' every reply read. The SignalSwitch timer blinks a label while busy.
''' </summary>
Friend Class frmPicture
	Inherits System.Windows.Forms.Form

	'************************************************************************************************
	'　変数定義
	'************************************************************************************************
	Public m_strPortName As String
	Public m_strActiveCOM As String
	''' <summary>
	''' One-based port number taken from cmbPort, so combo index 0 gives 1 and no selection (-1)
	''' gives 0; it is recomputed on load and after every port change.
	''' </summary>
	Public m_PortNumber As Short
	Public m_SaveFlag As Short          '1:保存したファイルを読み取り専用にする
	Public m_ThumbnailFlag As Byte      '壁紙縮小 0：個別、1：全部(6枚)
	''' <summary>
	''' Compared after each SendCommand call here: a record count below the maximum is reported with
	''' the wallpaper-number message and turned into ERR_GENERAL, even when NO_ERROR came back.
	''' </summary>
	Public m_lngSendRecordNum As Integer
	Public m_lngSendMaxRecord As Integer
	Public m_ErrorFlag As Boolean
	''' <summary>
	''' Holds the picture chosen with cmdFile; IsLoad() gates both save and send, and ReSize draws
	''' the picture into the preview.
	''' </summary>
	Private m_clsBitmap As New clsBitmap

	Private Sub frmPicture_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		' Every caption is looked up under the key "str" followed by its ID constant, so each ID
		' needs a resource string named that way.
		Me.Text = My.Resources.ResourceManager.GetString("str" & ID_FORM_TITLE)
		lblFile.Text = My.Resources.ResourceManager.GetString("str" & ID_LABEL_FILE)
		lblPreview.Text = My.Resources.ResourceManager.GetString("str" & ID_LABEL_PREVIEW)
		lblProgress.Text = My.Resources.ResourceManager.GetString("str" & ID_LABEL_PROGRESSBAR)
		lblPort.Text = My.Resources.ResourceManager.GetString("str" & ID_LABEL_PORT)
		lblSignal.Text = My.Resources.ResourceManager.GetString("str" & ID_LABEL_SIGNAL)
		lblWPaperChange.Text = My.Resources.ResourceManager.GetString("str" & ID_LABEL_WPAPER_CHANGE)
		cmdFile.Text = My.Resources.ResourceManager.GetString("str" & ID_BUTTON_OPEN)
		cmdSave.Text = My.Resources.ResourceManager.GetString("str" & ID_BUTTON_SAVE)
		cmdEnd.Text = My.Resources.ResourceManager.GetString("str" & ID_BUTTON_END)
		cmdWPaperChange.Text = My.Resources.ResourceManager.GetString("str" & ID_BUTTON_WPAPER_CHANGE)
		mnuCopyright.Text = My.Resources.ResourceManager.GetString("str" & ID_MENU_VERSION)
		ToolTip1.SetToolTip(cboWPaperNo, My.Resources.ResourceManager.GetString("str" & ID_COMBO_WPAPER))
		' Starts at the first wallpaper slot, which cmdStart_Click turns into wallpaper number 1.
		cboWPaperNo.SelectedIndex = 0

		'ポートの検索と接続
		Call Get_Port(Me)
		' Read after Get_Port so the index reflects the port chosen there.
		m_PortNumber = CShort(cmbPort.SelectedIndex + 1)
		' State 2 is the same one set after a port change and after a failed send.
		Call ButtonOnOff_Change(2, Me)
	End Sub

	Private Sub cmdFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFile.Click
		' Any runtime error from here on jumps to L0, which disposes the Graphics if it was
		' created and shows a file-read error.
		On Error GoTo L0
		Dim strFileName As String
		Dim grhPreview As System.Drawing.Graphics
		Dim bmpPreview As System.Drawing.Bitmap

		With dlgFileOpen
			' One filter entry that accepts the JPG, BMP and GIF extensions together.
			.Filter = My.Resources.ResourceManager.GetString("str" & ID_PICTURE_FILE_TYPE) & "|*." & My.Resources.ResourceManager.GetString("str" & ID_FILE_EXTENSION_JPG) & ";*." & My.Resources.ResourceManager.GetString("str" & ID_FILE_EXTENSION_BMP) & ";*." & My.Resources.ResourceManager.GetString("str" & ID_FILE_EXTENSION_GIF)
			.FileName = ""
			If .ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
			strFileName = .FileName
		End With

		' A typed name can carry another extension, so it is checked in FILE_OPEN mode; the
		' message places the rejected extension between two resource texts.
		If CheckFileNameExtend(strFileName, FILE_OPEN) = False Then
			MsgBox(My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_OPEN_EXTENSION_FIRST) & New Scripting.FileSystemObject().GetExtensionName(strFileName) & My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_OPEN_EXTENSION_LAST), MsgBoxStyle.Exclamation, My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_TITLE))
			Exit Sub
		End If

		'背景の上に320×240に収めて描く
		bmpPreview = New System.Drawing.Bitmap(PICTURE_WIDTH, PICTURE_HEIGHT, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
		grhPreview = System.Drawing.Graphics.FromImage(bmpPreview)
		If m_clsBitmap.ReSize(strFileName, grhPreview) <> 0 Then
			grhPreview.Dispose()
			MsgBox(My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_CREATE_PICTURE), MsgBoxStyle.Exclamation, My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_TITLE))
			Exit Sub
		End If
		' The Graphics is released before the bitmap is handed over; from here the bitmap belongs
		' to picPreview.Image and is what later saves and sends read.
		grhPreview.Dispose()
		picPreview.Image = bmpPreview
		picPreview.Refresh()
		lblFileName.Text = System.IO.Path.GetFileName(strFileName)
		Exit Sub
L0:
		' grhPreview is still Nothing when the error came before FromImage, for example while
		' reading the dialog result.
		If grhPreview Is Nothing = False Then grhPreview.Dispose()
		MsgBox(My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_FILE_READ), MsgBoxStyle.Exclamation, My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_TITLE))
	End Sub

	Private Sub cmdSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSave.Click
		Dim strFileName As String

		' Without a picture loaded by cmdFile there is no preview to save.
		If m_clsBitmap.IsLoad() = False Then
			MsgBox(My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_NO_FILE), MsgBoxStyle.Exclamation, My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_TITLE))
			Exit Sub
		End If

		With dlgFileSave
			' Only BMP is offered for saving, and the dialog starts with the default name from
			' resources.
			.Filter = My.Resources.ResourceManager.GetString("str" & ID_SAVEFILE_EXTENSION) & "|*." & My.Resources.ResourceManager.GetString("str" & ID_FILE_EXTENSION_BMP)
			.FileName = My.Resources.ResourceManager.GetString("str" & ID_SAVEFILE_DEFAULT_NAME)
			If .ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
			strFileName = .FileName
		End With

		If CheckFileNameExtend(strFileName, FILE_SAVE) = False Then
			MsgBox(My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_SAVE_EXTENSION_FIRST) & New Scripting.FileSystemObject().GetExtensionName(strFileName) & My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_SAVE_EXTENSION_LAST), MsgBoxStyle.Exclamation, My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_TITLE))
			Exit Sub
		End If

		' SaveBitmap is given picPreview, so the file holds the scaled preview, not the original
		' picture.
		If m_clsBitmap.SaveBitmap(strFileName, picPreview, Me) = False Then
			MsgBox(My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_FILE_WRITE), MsgBoxStyle.Exclamation, My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_TITLE))
			Exit Sub
		End If
		MsgBox(My.Resources.ResourceManager.GetString("str" & ID_MSG_SAVE_FILE), MsgBoxStyle.Information, My.Resources.ResourceManager.GetString("str" & ID_MSG_TITLE_SAVE_FILE))
	End Sub

	Public Sub cmdStart_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdStart.Click
		On Error GoTo L0
		Dim lngErr As Integer

		'送信中なら停止する
		If cmdStart.Text = My.Resources.ResourceManager.GetString("str" & ID_BUTTON_STOP) Then
			' The same button serves as Start and Stop, told apart by its text. A Stop click only
			' clears the flag; a transfer in progress sees it at its next RecvReplyStop check and
			' ends with ERR_CRITICAL.
			g_ConnectBusy = False
			Exit Sub
		End If

		If m_clsBitmap.IsLoad() = False Then
			MsgBox(My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_NO_FILE), MsgBoxStyle.Exclamation, My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_TITLE))
			Exit Sub
		End If

		'プレビューを作業ファイルに保存
		m_strSendFilePath = System.IO.Path.Combine(getWindowsFolder(CSIDL_APPDATA), My.Resources.ResourceManager.GetString("str" & ID_FILENAME_TEMP))
		' The work file path is kept in m_strSendFilePath because the image-data step below reads
		' that file back with ReadFile.
		If m_clsBitmap.SaveBitmap(m_strSendFilePath, picPreview, Me) = False Then
			MsgBox(My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_FILE_WRITE), MsgBoxStyle.Exclamation, My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_TITLE))
			Exit Sub
		End If
		' Combo index 0 becomes wallpaper number 1, index 5 becomes 6.
		m_WPaperNo = CByte(cboWPaperNo.SelectedIndex + 1)

		' FormStateChange runs before and after the transfer; the L0 path calls
		' ButtonOnOff_Change(2) instead.
		Call FormStateChange(Me)
		g_ConnectBusy = True
		m_ErrorFlag = False
		SignalSwitch.Enabled = True
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.AppStarting

		'壁紙送信（サイズの通知）
		lngErr = SendCommand(CMD_WPAPER_SEND, 1, Me)
		' SendCommand can return NO_ERROR while fewer records than the maximum went through, and
		' that case is treated as a failure here.
		If lngErr = NO_ERROR And m_lngSendRecordNum < m_lngSendMaxRecord Then
			MsgBox(My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_WPAPERNO), MsgBoxStyle.Exclamation, My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_TITLE))
			lngErr = ERR_GENERAL
		End If
		'イメージデータ送信
		If lngErr = NO_ERROR Then
			' Runs only after the size notice succeeded; the work file saved above is read and
			' sent with CMD_IMAGEDATA_SEND.
			Call ReadFile(m_strSendFilePath)
			lngErr = SendImageData(CMD_IMAGEDATA_SEND, Me)
		End If
		'送った壁紙の縮小
		If lngErr = NO_ERROR Then
			' Flag 0 asks for only the wallpaper just sent; cmdWPaperChange_Click uses 1 for all
			' six.
			m_ThumbnailFlag = 0
			lngErr = SendCommand(CMD_WPAPER_THUMBNAIL, 1, Me)
			If lngErr = NO_ERROR And m_lngSendRecordNum < m_lngSendMaxRecord Then
				MsgBox(My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_WPAPERNO), MsgBoxStyle.Exclamation, My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_TITLE))
				lngErr = ERR_GENERAL
			End If
		End If

		' Cleanup shared by success and by every error-code path; the completion message appears
		' only when all three steps returned NO_ERROR.
		SignalSwitch.Enabled = False
		g_ConnectBusy = False
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		If lngErr = NO_ERROR Then
			MsgBox(My.Resources.ResourceManager.GetString("str" & ID_MSG_TRANCE_END), MsgBoxStyle.Information, My.Resources.ResourceManager.GetString("str" & ID_MSG_TITLE_TRANCE_END))
		End If
		Call FormStateChange(Me)
		Exit Sub
L0:
		' Runtime errors skip the normal cleanup above, so the busy flag, timer and cursor are
		' reset here before Err.Description is shown.
		SignalSwitch.Enabled = False
		g_ConnectBusy = False
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		MsgBox(Err.Description, MsgBoxStyle.Exclamation, My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_TITLE))
		Call ButtonOnOff_Change(2, Me)
	End Sub

	Private Sub cmdWPaperChange_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdWPaperChange.Click
		Dim lngErr As Integer

		' No loaded-picture check here: only the thumbnail command is sent, with the busy flag and
		' blink timer bracketing that single call.
		g_ConnectBusy = True
		SignalSwitch.Enabled = True
		'6枚全部の壁紙を縮小
		m_ThumbnailFlag = 1
		lngErr = SendCommand(CMD_WPAPER_THUMBNAIL, 1, Me)
		SignalSwitch.Enabled = False
		g_ConnectBusy = False
		If lngErr = NO_ERROR Then
			' The same record-count rule as in cmdStart_Click: a short count gets the
			' wallpaper-number message instead of the success message.
			If m_lngSendRecordNum < m_lngSendMaxRecord Then
				MsgBox(My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_WPAPERNO), MsgBoxStyle.Exclamation, My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_TITLE))
			Else
				MsgBox(My.Resources.ResourceManager.GetString("str" & ID_MSG_WPAPER_CHANGE), MsgBoxStyle.Information, My.Resources.ResourceManager.GetString("str" & ID_MSG_TITLE_WPAPER_CHANGE))
			End If
		End If
		' This handler ends in button state 1, while load, port change and a failed send use state
		' 2.
		Call ButtonOnOff_Change(1, Me)
	End Sub

	Private Sub cmbPort_SelectionChangeCommitted(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbPort.SelectionChangeCommitted
		'ポートを閉じて、選んだポートを開き直す
		Call DisposeSerialPort()
		' The port number is recomputed from the new selection only after the old port has been
		' released.
		m_PortNumber = CShort(cmbPort.SelectedIndex + 1)
		Call ButtonOnOff_Change(2, Me)
	End Sub

	Private Sub cmdEnd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEnd.Click
		Call DoEnd(Me)
	End Sub

	Public Sub mnuCopyright_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCopyright.Click
		frmCopyright.ShowDialog()
	End Sub

	Private Sub SignalSwitch_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SignalSwitch.Tick
		'色を変える
		If ColorTranslator.ToOle(lblTranceSignal.BackColor) = &HFF00 Then
			' Each tick swaps between SystemColors.Control and the OLE colour &HFF00, so
			' lblTranceSignal blinks for as long as the timer is enabled.
			lblTranceSignal.BackColor = SystemColors.Control
		Else
			lblTranceSignal.BackColor = ColorTranslator.FromOle(&HFF00)
		End If
	End Sub

	''' <summary>
	''' 制御盤の応答 [コマンド, 01, ACK/NAK, SUM] の受信
	''' </summary>
	''' <returns>0 : ACK、ERR_GENERAL : NAK・SUM異常、ERR_CRITICAL : ポート断・タイムアウト・停止</returns>
	Public Function RecvReplyCmd(ByRef lngSelCommand As Integer) As Integer
		' Reads the reply without retrying, through ReadBClose; lngSelCommand does not affect the
		' result.
		RecvReplyCmd = RecvReply(False)
	End Function

	Public Function RecvReplyCmdRetry(ByRef lngSelCommand As Integer) As Integer
		' Same as RecvReplyCmd but reads through ReadBRetry.
		RecvReplyCmdRetry = RecvReply(True)
	End Function

	'応答の4バイトがそろうまで ReadBRetry (blnRetry) または ReadBClose で読む
	Private Function RecvReply(ByVal blnRetry As Boolean) As Integer
		Dim bytBuffer() As Byte
		Dim bytRecv(3) As Byte
		Dim intRet As Integer
		Dim intCount As Integer
		Dim i As Integer

		' A reply may arrive in pieces, so bytes are gathered into bytRecv until all four are
		' present; the stop and port checks run before every read.
		Do
			If RecvReplyStop() = True Then
				RecvReply = ERR_CRITICAL
				Exit Function
			End If
			If blnRetry Then
				' Only the bytes still missing are requested, so bytRecv never receives more than
				' four; for example, a first read of 3 bytes leads to a second request for 1.
				intRet = ReadBRetry(bytBuffer, 4 - intCount)
			Else
				intRet = ReadBClose(bytBuffer, 4 - intCount)
			End If
			' A read that returns zero or fewer bytes is treated as a timeout, which shows its own
			' message and ends the wait with ERR_CRITICAL.
			If intRet <= 0 Then
				RecvReply = RecvReplyTimeOut()
				Exit Function
			End If
			For i = 0 To intRet - 1
				bytRecv(intCount + i) = bytBuffer(i)
			Next
			intCount = intCount + intRet
		Loop While intCount < 4

		' The ACK/NAK byte is checked first; the checksum against the fourth received byte is
		' tested only when that check gave NO_ERROR.
		RecvReply = RecvAckCheck(bytRecv)
		If RecvReply = NO_ERROR Then
			RecvReply = CheckSum(CStr(bytRecv(3)), bytRecv)
		End If
	End Function

	'停止ボタンまたはポート断なら、タイマを止めてメッセージを出す
	Private Function RecvReplyStop() As Boolean
		' A user stop is tested before the port state, so a Stop click shows the stop warning even
		' if the port has also gone.
		If g_ConnectBusy = False Then
			SignalSwitch.Enabled = False 'タイマを停止
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
			MsgBox(My.Resources.ResourceManager.GetString("str" & ID_WARNING_MSG_TRANCE) & vbCrLf & My.Resources.ResourceManager.GetString("str" & ID_WARNING_MSG_DATAWRITE_MAIN), MsgBoxStyle.Exclamation, My.Resources.ResourceManager.GetString("str" & ID_WARNING_MSG_TITLE))
			Return True
		End If
		' Both stop cases halt the timer and restore the cursor here, because the caller returns
		' ERR_CRITICAL without doing so itself.
		If GetOpened() = False Then
			SignalSwitch.Enabled = False 'タイマを停止
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
			MsgBox(My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_NOT_PORTOPEN) & vbCrLf & My.Resources.ResourceManager.GetString("str" & ID_WARNING_MSG_USB_CONNECT), MsgBoxStyle.Exclamation, My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_TITLE))
			Return True
		End If
		Return False
	End Function

	'タイムアウトエラー
	Private Function RecvReplyTimeOut() As Integer
		' Shared timeout path: the timer is stopped and the cursor restored before the message,
		' and the result is always ERR_CRITICAL.
		SignalSwitch.Enabled = False 'タイマを停止
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		MsgBox(My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_TIMEOUT) & vbCrLf & My.Resources.ResourceManager.GetString("str" & ID_WARNING_MSG_DATAWRITE_MAIN), MsgBoxStyle.Exclamation, My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_TITLE))
		Return ERR_CRITICAL
	End Function
End Class
