' Loads the device's binary intermediate file into the shared m_bfMiddleFile2 structure, checks
' file extensions, warns when the last download is old, switches the main form's buttons between
' running and idle, and sets the screen-saver timeout. Data_ReadMidlle3 builds the file path and
' passes it to GetByte_AllData, which reads the whole file into memory and copies each field from
' a fixed byte offset. Data_Read fills the same structure in one FileGet call instead.
' FormStateChange and FormStateChangeMainte flip the button captions and then call
' ButtonOnOff_ChangeEle, which enables or disables the other controls and colours the signal
' labels from the port state in basTrance. Check_Day reads the saved download date from an INI
' file or from the registry, depending on m_BeforeVistaFlg, so that flag must be set before it
' runs.
Option Strict Off
Option Explicit On
Module basCommon
	'//========================================================================
	'// システム      : 電力管理ソフト
	'// プロシージャ名: basCommon
	'// 機能          : 共通モジュール（マスターファイル名管理）
	'//========================================================================
	'// 修正履歴      : 2005/11/22  V1.20用に作成 
	'//========================================================================
	
	'画面切り替え時のスクリーンセーバ出現時間の変更用変数
	Public m_BeforeVistaFlg As Boolean
	''' <summary>
	''' Kept at module level so a timeout value can outlive a single call; ScreenSaverTime_Change
	''' takes its value as a parameter and does not read this field.
	''' </summary>
	Public mlngScreensaveTimeout As Integer
	
	Public m_bLeapYear As Boolean
	
	''' <summary>
	''' ANSI Win32 call that returns the integer stored under a key in an INI section, or nDefault
	''' when the file, section or key is missing; Check_Day relies on that default to detect an
	''' unsaved date.
	''' </summary>
	Private Declare Function GetPrivateProfileInt Lib "kernel32" Alias "GetPrivateProfileIntA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal nDefault As Integer, ByVal lpFileName As String) As Integer
	Private Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
	'UPGRADE_WARNING: 構造体 PrintDlg の宣言型が格納する配列のサイズの宣言と異なっています。 詳細は、ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="35CE7B0D-17F9-48E8-827E-4342997D1D32"' をクリックしてください。
	Public Declare Function PrintDlg_Renamed Lib "comdlg32.dll" Alias "PrintDlgA" (ByRef pPrintdlg As PrintDlg) As Integer
	''' <summary>
	''' pvParam is passed ByRef as a 32-bit integer, which fits the screen-saver-timeout actions
	''' used here; actions that expect a structure or string cannot go through this declaration.
	''' </summary>
	Private Declare Function SystemParametersInfo Lib "user32.dll" Alias "SystemParametersInfoA" (ByVal uiAction As Integer, ByVal uiParam As Integer, ByRef pvParam As Integer, ByVal fWinIni As Integer) As Integer
	
	'構造体の定義
	<System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=1, CharSet:=System.Runtime.InteropServices.CharSet.Auto)> _
	Public Structure PrintDlg
		''' <summary>
		''' Win32 requires this to hold the marshalled size of the structure before PrintDlg_Renamed
		''' is called; with Pack:=1 that size contains no alignment padding.
		''' </summary>
		Dim lStructSize As Integer
		Dim hwndOwner As IntPtr
		Dim hDevMode As IntPtr
		Dim hDevNames As IntPtr
		Dim hdc As IntPtr
		Dim flags As Integer
		'UPGRADE_WARNING: 構造体 PrintDlg に宣言されている値型の末尾に特殊な構文が見つかりました。 サポートを得るには、構造体を既定以外の長さに初期化してください。 詳細は、ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="3C1E4426-0B80-443E-B943-0627CD55D48B"' をクリックしてください。
		Dim nFromPage As Short
		'UPGRADE_WARNING: 構造体 PrintDlg に宣言されている値型の末尾に特殊な構文が見つかりました。 サポートを得るには、構造体を既定以外の長さに初期化してください。 詳細は、ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="3C1E4426-0B80-443E-B943-0627CD55D48B"' をクリックしてください。
		Dim nToPage As Short
		'UPGRADE_WARNING: 構造体 PrintDlg に宣言されている値型の末尾に特殊な構文が見つかりました。 サポートを得るには、構造体を既定以外の長さに初期化してください。 詳細は、ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="3C1E4426-0B80-443E-B943-0627CD55D48B"' をクリックしてください。
		Dim nMinPage As Short
		'UPGRADE_WARNING: 構造体 PrintDlg に宣言されている値型の末尾に特殊な構文が見つかりました。 サポートを得るには、構造体を既定以外の長さに初期化してください。 詳細は、ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="3C1E4426-0B80-443E-B943-0627CD55D48B"' をクリックしてください。
		Dim nMaxPage As Short
		'UPGRADE_WARNING: 構造体 PrintDlg に宣言されている値型の末尾に特殊な構文が見つかりました。 サポートを得るには、構造体を既定以外の長さに初期化してください。 詳細は、ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="3C1E4426-0B80-443E-B943-0627CD55D48B"' をクリックしてください。
		Dim nCopies As Short
		''' <summary>
		''' With Pack:=1 these handles follow the five Short fields directly, without alignment
		''' padding, so changing any field's order or type shifts the layout that PrintDlgA
		''' receives.
		''' </summary>
		Dim hInstance As IntPtr
		Dim lCustData As Integer
		Dim lpfnPrintHook As IntPtr
		Dim lpfnSetupHook As IntPtr
		''' <summary>
		''' Marshalled as ANSI character pointers to match the PrintDlgA entry point, whatever the
		''' structure's CharSet.Auto setting.
		''' </summary>
		<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> Public lpPrintTemplateName As String
		<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> Public lpSetupTemplateName As String
		Dim hPrintTemplate As IntPtr
		Dim hSetupTemplate As IntPtr
	End Structure
	''' <summary>
	''' SystemParametersInfo action codes: 15 sets the timeout from uiParam, in seconds, and 14
	''' reads it into pvParam.
	''' </summary>
	Public Const SPI_GETSCREENSAVETIMEOUT As Short = 14
	Public Const SPI_SETSCREENSAVETIMEOUT As Short = 15
	''' <summary>
	''' Flag bits OR-ed into fWinIni: 1 writes the change to the user profile so it persists, and 2
	''' broadcasts the settings change to top-level windows.
	''' </summary>
	Public Const SPIF_UPDATEINIFILE As Integer = &H1
	Public Const SPIF_SENDWININICHANGE As Integer = &H2
	''' <summary>
	''' Same value as SPIF_SENDWININICHANGE; either name sets the same bit.
	''' </summary>
	Public Const SPIF_SENDCHANGE As Integer = &H2
	
	
	'
	'       '' 機能     ''      
	'中間ファイル２をバイト配列に格納する処理
	'
	Public Function Data_Read(ByVal FilePath As String) As Boolean
		
		' File number from FreeFile, shared by the open, the read and both close paths.
		Dim intFileNo As Short
		Dim strFileName As String
		Dim ret As Boolean
		
		'エラーを無視
		On Error GoTo ReadPrg_Error
		
		' Stays False so that the error path returns failure; the success path returns True
		' directly and never reaches the handler.
		ret = False
		
		' FilePath is joined to the resource file name without an added separator, so any
		' separator has to come from the caller or from the resource string.
		strFileName = FilePath & My.Resources.Resources.ResourceManager.GetString("str" & ID_FILENAME_INTERM_FILE2)
		
		' FreeFile returns a file number not currently in use, so this open does not clash with
		' other files opened through the same runtime.
		intFileNo = FreeFile
		
		' Binary mode lets FileGet copy raw bytes straight into the fields of m_bfMiddleFile2 in
		' their declaration order.
		Call FileOpen(intFileNo, strFileName, OpenMode.Binary, OpenAccess.Read)
		
		' Processes pending window messages before the read so the form stays responsive; any
		' event handler that runs here still sees the old contents of m_bfMiddleFile2.
		System.Windows.Forms.Application.DoEvents()
		
		' Fills the shared structure in place; its declared layout, including fixed-length arrays,
		' decides how many bytes are consumed, so the file format must match that declaration
		' exactly.
		FileGet(intFileNo, m_bfMiddleFile2)
		
		Call FileClose(intFileNo)
		
		Return True
		
' Reached on any runtime error from the open or the read; closes the file number and returns
' False, leaving m_bfMiddleFile2 with whatever FileGet had already written.
ReadPrg_Error: 
		
		FileClose(intFileNo)
		
		Data_Read = ret
		
	End Function
	'=================================================================
	'
	'           ''　機能　''
	'   新中間ファイル3に移行する箇所
	'
	'=================================================================
	Public Function Data_ReadMidlle3(ByVal FilePath As String) As Boolean
		
		'エラーを無視
		On Error GoTo ReadPrg_Error
		
		Dim ret As Boolean
		Dim strFileName As String
		
		ret = False
		
		' Reads the same file name as Data_Read; only the decoding method differs.
		strFileName = FilePath & My.Resources.Resources.ResourceManager.GetString("str" & ID_FILENAME_INTERM_FILE2)
		
		' GetByte_AllData traps its own exceptions and reports them as False, so a missing or
		' short file comes back here as a return value rather than jumping to ReadPrg_Error.
		ret = GetByte_AllData(strFileName)
		
		Data_ReadMidlle3 = ret
		
		Exit Function
		
' Only errors raised outside GetByte_AllData, such as while building the path, land here; they are
' shown in a message box before False is returned.
ReadPrg_Error: 
		
		Call MsgBox(Err.Description, MsgBoxStyle.Exclamation, My.Resources.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_TITLE))
		
		Data_ReadMidlle3 = False
		
		Exit Function
		
	End Function
	
	''' <summary>
	''' Decodes the intermediate file by absolute byte offsets into m_bfMiddleFile2 and returns True
	''' only when every offset was read without an exception. Layout: settings 0 to 589, cumulative
	''' values and peaks to 641, EEPROMAddress at 642, half-hour records from 656, previous-day
	''' totals at 10752782, daily records from 10752816, previous-month totals at 11238132, monthly
	''' records from 11238156, then the last update time and delta totals from 11255292 to 11255355.
	''' Multi-byte values use BitConverter in the machine's byte order, which is little-endian on
	''' x86.
	''' </summary>
	Public Function GetByte_AllData(ByVal strFilePath As String) As Boolean
		
		Dim fi As System.IO.FileInfo
		Dim fs As System.IO.FileStream
		Dim iFileSize As Integer
		Dim Btest() As Byte
		Dim byt2() As Byte
		Dim byt4() As Byte
		Dim result As Boolean
		Dim iCount As Integer
		Dim iGetIndex2 As Integer
		Dim iGetIndex As Integer
		Dim iOffset As Integer
		Dim iGetPosi As Integer
		Dim iGetPosi1 As Integer
		Dim iGetPosi2 As Integer
		Dim iGetPosi30 As Integer
		Dim iOffset1 As Integer
		Dim iOffset2 As Integer
		Dim iHeaderLen As Integer
		
		result = False
		
		Try
			fi = New System.IO.FileInfo(strFilePath)
			'ファイルサイズを取得
			iFileSize = fi.Length + 1
			
			ReDim Btest(iFileSize - 1)
			
			' Scratch buffers reused for every 16-bit and 32-bit conversion; each value fills all
			' of a buffer's bytes before BitConverter reads it.
			ReDim byt2(1)
			ReDim byt4(3)
			
			'FileStreamオブジェクトの作成
			fs = New System.IO.FileStream(strFilePath, System.IO.FileMode.Open, System.IO.FileAccess.Read)
			
			' Reads the whole file into memory in one call; the copies below index Btest directly,
			' and any offset past its end throws IndexOutOfRangeException.
			fs.Read(Btest, 0, Btest.Length)
			fs.Close()
			fs.Dispose()
			
			' Fields are copied in file order into the shared structure. When an exception stops
			' the copy, fields already assigned keep their new values and the rest keep their
			' previous ones.
			m_bfMiddleFile2.LatestSetting.LatestDay.Year_Renamed = Btest(0)
			m_bfMiddleFile2.LatestSetting.LatestDay.Month_Renamed = Btest(1)
			m_bfMiddleFile2.LatestSetting.LatestDay.Day_Renamed = Btest(2)
			m_bfMiddleFile2.LatestSetting.LatestDay.Hour_Renamed = Btest(3)
			m_bfMiddleFile2.LatestSetting.LatestDay.Minutes = Btest(4)
			m_bfMiddleFile2.LatestSetting.LatestDay.Reserve = Btest(5)
			
			' Two version bytes and two reserved bytes are copied raw, without being combined into
			' a number.
			m_bfMiddleFile2.LatestSetting.ManagementData.EEPROMVersion(0) = Btest(6)
			m_bfMiddleFile2.LatestSetting.ManagementData.EEPROMVersion(1) = Btest(7)
			m_bfMiddleFile2.LatestSetting.ManagementData.Reserve(0) = Btest(8)
			m_bfMiddleFile2.LatestSetting.ManagementData.Reserve(1) = Btest(9)
			
			' The start and last operation dates take six bytes each, year to second, at 12 to 17
			' and 18 to 23; bytes 24 to 33 are single-byte states and flags.
			m_bfMiddleFile2.LatestSetting.OperateState.CheckCoad(0) = Btest(10)
			m_bfMiddleFile2.LatestSetting.OperateState.CheckCoad(1) = Btest(11)
			m_bfMiddleFile2.LatestSetting.OperateState.OparateStartDate.Year_Renamed = Btest(12)
			m_bfMiddleFile2.LatestSetting.OperateState.OparateStartDate.Month_Renamed = Btest(13)
			m_bfMiddleFile2.LatestSetting.OperateState.OparateStartDate.Day_Renamed = Btest(14)
			m_bfMiddleFile2.LatestSetting.OperateState.OparateStartDate.Hour_Renamed = Btest(15)
			m_bfMiddleFile2.LatestSetting.OperateState.OparateStartDate.Minutes = Btest(16)
			m_bfMiddleFile2.LatestSetting.OperateState.OparateStartDate.Second_Renamed = Btest(17)
			m_bfMiddleFile2.LatestSetting.OperateState.LastOperateDate.Year_Renamed = Btest(18)
			m_bfMiddleFile2.LatestSetting.OperateState.LastOperateDate.Month_Renamed = Btest(19)
			m_bfMiddleFile2.LatestSetting.OperateState.LastOperateDate.Day_Renamed = Btest(20)
			m_bfMiddleFile2.LatestSetting.OperateState.LastOperateDate.Hour_Renamed = Btest(21)
			m_bfMiddleFile2.LatestSetting.OperateState.LastOperateDate.Minutes = Btest(22)
			m_bfMiddleFile2.LatestSetting.OperateState.LastOperateDate.Second_Renamed = Btest(23)
			m_bfMiddleFile2.LatestSetting.OperateState.ReceptionProbability = Btest(24)
			m_bfMiddleFile2.LatestSetting.OperateState.Demo = Btest(25)
			m_bfMiddleFile2.LatestSetting.OperateState.Parents = Btest(26)
			m_bfMiddleFile2.LatestSetting.OperateState.IndicateRelay = Btest(27)
			m_bfMiddleFile2.LatestSetting.OperateState.GenerateStart_Record = Btest(28)
			m_bfMiddleFile2.LatestSetting.OperateState.GenerateEnd_Record = Btest(29)
			m_bfMiddleFile2.LatestSetting.OperateState.GenerateAnniversary_Record = Btest(30)
			m_bfMiddleFile2.LatestSetting.OperateState.AdditionGenerateArrive_Record = Btest(31)
			m_bfMiddleFile2.LatestSetting.OperateState.ChildInitEndFlag = Btest(32)
			m_bfMiddleFile2.LatestSetting.OperateState.Reserve = Btest(33)
			
			byt2(0) = Btest(34)
			byt2(1) = Btest(35)
			' Bytes 34 and 35 form one signed 16-bit value. With 34 = &H10 and 35 = &H00 the
			' result is 16, and a high byte of &HFF gives a negative number.
			m_bfMiddleFile2.LatestSetting.CalibrationValue.TPanelAdjustment_1 = BitConverter.ToInt16(byt2, 0)
			byt2(0) = 0
			byt2(1) = 0
			
			byt2(0) = Btest(36)
			byt2(1) = Btest(37)
			m_bfMiddleFile2.LatestSetting.CalibrationValue.TPanelAdjustment_2 = BitConverter.ToInt16(byt2, 0)
			byt2(0) = 0
			byt2(1) = 0
			
			byt2(0) = Btest(38)
			byt2(1) = Btest(39)
			m_bfMiddleFile2.LatestSetting.CalibrationValue.TPanelAdjustment_3 = BitConverter.ToInt16(byt2, 0)
			byt2(0) = 0
			byt2(1) = 0
			
			byt2(0) = Btest(40)
			byt2(1) = Btest(41)
			m_bfMiddleFile2.LatestSetting.CalibrationValue.TPanelAdjustment_4 = BitConverter.ToInt16(byt2, 0)
			byt2(0) = 0
			byt2(1) = 0
			
			iCount = 0
			iGetPosi = 0
			iOffset = 0
			
			' The error history starts with a four-byte header at 42 to 45: the latest error
			' number and three reserved bytes.
			m_bfMiddleFile2.LatestSetting.PastError.LatestErrorNo = Btest(42)
			m_bfMiddleFile2.LatestSetting.PastError.Reserve(0) = Btest(43)
			m_bfMiddleFile2.LatestSetting.PastError.Reserve(1) = Btest(44)
			m_bfMiddleFile2.LatestSetting.PastError.Reserve(2) = Btest(45)
			
			' Each of the 50 error entries takes 8 bytes starting at 46, so entry iCount begins at
			' 46 + 8 × iCount; entry 49 starts at 438 and ends at 445, just before the next fixed
			' field at 446.
			iOffset = 8
			For iCount = 0 To 49
				iGetPosi = iOffset * iCount
				m_bfMiddleFile2.LatestSetting.PastError.ErrorDate(iCount).ErrorCoadDivide = Btest(46 + iGetPosi)
				m_bfMiddleFile2.LatestSetting.PastError.ErrorDate(iCount).ErrorCoadDetail = Btest(47 + iGetPosi)
				m_bfMiddleFile2.LatestSetting.PastError.ErrorDate(iCount).ErrorDate.Year_Renamed = Btest(48 + iGetPosi)
				m_bfMiddleFile2.LatestSetting.PastError.ErrorDate(iCount).ErrorDate.Month_Renamed = Btest(49 + iGetPosi)
				m_bfMiddleFile2.LatestSetting.PastError.ErrorDate(iCount).ErrorDate.Day_Renamed = Btest(50 + iGetPosi)
				m_bfMiddleFile2.LatestSetting.PastError.ErrorDate(iCount).ErrorDate.Hour_Renamed = Btest(51 + iGetPosi)
				m_bfMiddleFile2.LatestSetting.PastError.ErrorDate(iCount).ErrorDate.Minutes = Btest(52 + iGetPosi)
				m_bfMiddleFile2.LatestSetting.PastError.ErrorDate(iCount).ErrorDate.Reserve = Btest(53 + iGetPosi)
			Next 
			
			m_bfMiddleFile2.LatestSetting.InitialSetting.SensorCapacity = Btest(446)
			m_bfMiddleFile2.LatestSetting.InitialSetting.Reserve1 = Btest(447)
			
			byt2(0) = Btest(448)
			byt2(1) = Btest(449)
			m_bfMiddleFile2.LatestSetting.InitialSetting.SolarBattelyCapa = BitConverter.ToInt16(byt2, 0)
			byt2(0) = 0
			byt2(1) = 0
			
			m_bfMiddleFile2.LatestSetting.InitialSetting.SettingDay.Year_Renamed = Btest(450)
			m_bfMiddleFile2.LatestSetting.InitialSetting.SettingDay.Month_Renamed = Btest(451)
			m_bfMiddleFile2.LatestSetting.InitialSetting.SettingDay.Day_Renamed = Btest(452)
			m_bfMiddleFile2.LatestSetting.InitialSetting.SettingDay.Reserve = Btest(453)
			
			m_bfMiddleFile2.LatestSetting.InitialSetting.InhabitableArea(0) = Btest(454)
			m_bfMiddleFile2.LatestSetting.InitialSetting.InhabitableArea(1) = Btest(455)
			m_bfMiddleFile2.LatestSetting.InitialSetting.InhabitableArea(2) = Btest(456)
			m_bfMiddleFile2.LatestSetting.InitialSetting.InhabitableArea(3) = Btest(457)
			m_bfMiddleFile2.LatestSetting.InitialSetting.OutsideGenerate_Flag = Btest(458)
			m_bfMiddleFile2.LatestSetting.InitialSetting.Reserve2 = Btest(459)
			
			byt2(0) = Btest(460)
			byt2(1) = Btest(461)
			m_bfMiddleFile2.LatestSetting.InitialSetting.OutSideGenerate_Capa = BitConverter.ToInt16(byt2, 0)
			byt2(0) = 0
			byt2(1) = 0
			
			m_bfMiddleFile2.LatestSetting.InitialSetting.WaterSensor_Flag = Btest(462)
			m_bfMiddleFile2.LatestSetting.InitialSetting.GasSensor_Flag = Btest(463)
			m_bfMiddleFile2.LatestSetting.InitialSetting.RegularCheckDisp_Flag = Btest(464)
			m_bfMiddleFile2.LatestSetting.InitialSetting.Reserve3 = Btest(465)
			
			iCount = 0
			' Six 4-byte entries from 466: entry iCount starts at 466 + 4 × iCount, and the last
			' one ends at 489, just before the next block at 490.
			iOffset = 4
			For iCount = 0 To 5
				iGetPosi = iOffset * iCount
				m_bfMiddleFile2.LatestSetting.TermVersion(iCount).TermEnd = Btest(466 + iGetPosi)
				m_bfMiddleFile2.LatestSetting.TermVersion(iCount).TermKind = Btest(467 + iGetPosi)
				m_bfMiddleFile2.LatestSetting.TermVersion(iCount).FrmVersion(0) = Btest(468 + iGetPosi)
				m_bfMiddleFile2.LatestSetting.TermVersion(iCount).FrmVersion(1) = Btest(469 + iGetPosi)
			Next 
			
			iCount = 0
			' Two 8-byte entries from 490: entry 1 starts at 498, and the block ends at 505,
			' before the fields at 506.
			iOffset = 8
			For iCount = 0 To 1
				iGetPosi = iOffset * iCount
				m_bfMiddleFile2.LatestSetting.Trancemit(iCount).Model = Btest(490 + iGetPosi)
				m_bfMiddleFile2.LatestSetting.Trancemit(iCount).SetiingState = Btest(491 + iGetPosi)
				
				byt2(0) = Btest(492 + iGetPosi)
				byt2(1) = Btest(493 + iGetPosi)
				m_bfMiddleFile2.LatestSetting.Trancemit(iCount).ShortAddress = BitConverter.ToInt16(byt2, 0)
				byt2(0) = 0
				byt2(1) = 0
				
				m_bfMiddleFile2.LatestSetting.Trancemit(iCount).AttachDevice = Btest(494 + iGetPosi)
				m_bfMiddleFile2.LatestSetting.Trancemit(iCount).Reserve(0) = Btest(495 + iGetPosi)
				m_bfMiddleFile2.LatestSetting.Trancemit(iCount).Reserve(1) = Btest(496 + iGetPosi)
				m_bfMiddleFile2.LatestSetting.Trancemit(iCount).Reserve(2) = Btest(497 + iGetPosi)
			Next 
			
			' Bytes 506 to 537 are single-byte input and display settings, copied one to one.
			m_bfMiddleFile2.LatestSetting.InputAttributeSetting.Pawacon1 = Btest(506)
			m_bfMiddleFile2.LatestSetting.InputAttributeSetting.Pawacon2 = Btest(507)
			m_bfMiddleFile2.LatestSetting.InputAttributeSetting.EnhancingCT = Btest(508)
			m_bfMiddleFile2.LatestSetting.InputAttributeSetting.Gas = Btest(509)
			m_bfMiddleFile2.LatestSetting.InputAttributeSetting.WaterService = Btest(510)
			
			m_bfMiddleFile2.LatestSetting.InputAttributeSetting.Reserve(0) = Btest(511)
			m_bfMiddleFile2.LatestSetting.InputAttributeSetting.Reserve(1) = Btest(512)
			m_bfMiddleFile2.LatestSetting.InputAttributeSetting.Reserve(2) = Btest(513)
			
			m_bfMiddleFile2.LatestSetting.SystemSetting.DispStyle = Btest(514)
			m_bfMiddleFile2.LatestSetting.SystemSetting.WallPaper = Btest(515)
			m_bfMiddleFile2.LatestSetting.SystemSetting.GenarateScall = Btest(516)
			m_bfMiddleFile2.LatestSetting.SystemSetting.ConsumptionScall = Btest(517)
			m_bfMiddleFile2.LatestSetting.SystemSetting.GraphDisplay = Btest(518)
			m_bfMiddleFile2.LatestSetting.SystemSetting.WaterScall = Btest(519)
			m_bfMiddleFile2.LatestSetting.SystemSetting.GasScall = Btest(520)
			m_bfMiddleFile2.LatestSetting.SystemSetting.BrightRegulation = Btest(521)
			m_bfMiddleFile2.LatestSetting.SystemSetting.BackRight_Action = Btest(522)
			m_bfMiddleFile2.LatestSetting.SystemSetting.BackRight_Time = Btest(523)
			m_bfMiddleFile2.LatestSetting.SystemSetting.Illumination = Btest(524)
			m_bfMiddleFile2.LatestSetting.SystemSetting.SellElectric_Scall = Btest(525)
			m_bfMiddleFile2.LatestSetting.SystemSetting.BuyElectric_Scall = Btest(526)
			m_bfMiddleFile2.LatestSetting.SystemSetting.Volume = Btest(527)
			m_bfMiddleFile2.LatestSetting.SystemSetting.TVSound_Flag = Btest(528)
			m_bfMiddleFile2.LatestSetting.SystemSetting.DisplayChange_Flag = Btest(529)
			m_bfMiddleFile2.LatestSetting.SystemSetting.DisplayChange_StartTime.Hour_Renamed = Btest(530)
			m_bfMiddleFile2.LatestSetting.SystemSetting.DisplayChange_StartTime.Minutes = Btest(531)
			m_bfMiddleFile2.LatestSetting.SystemSetting.DiaplayChange_EndTime.Hour_Renamed = Btest(532)
			m_bfMiddleFile2.LatestSetting.SystemSetting.DiaplayChange_EndTime.Minutes = Btest(533)
			m_bfMiddleFile2.LatestSetting.SystemSetting.CongratulationFlag = Btest(534)
			
			m_bfMiddleFile2.LatestSetting.SystemSetting.Reserve(0) = Btest(535)
			m_bfMiddleFile2.LatestSetting.SystemSetting.Reserve(1) = Btest(536)
			m_bfMiddleFile2.LatestSetting.SystemSetting.Reserve(2) = Btest(537)
			
			m_bfMiddleFile2.LatestSetting.InternetSetting.DHCPServer_Flag = Btest(538)
			
			' Each address is four raw bytes kept in file order, element 0 first; they are not
			' joined into one number.
			m_bfMiddleFile2.LatestSetting.InternetSetting.IPAddress(0) = Btest(539)
			m_bfMiddleFile2.LatestSetting.InternetSetting.IPAddress(1) = Btest(540)
			m_bfMiddleFile2.LatestSetting.InternetSetting.IPAddress(2) = Btest(541)
			m_bfMiddleFile2.LatestSetting.InternetSetting.IPAddress(3) = Btest(542)
			
			m_bfMiddleFile2.LatestSetting.InternetSetting.SubnetMask(0) = Btest(543)
			m_bfMiddleFile2.LatestSetting.InternetSetting.SubnetMask(1) = Btest(544)
			m_bfMiddleFile2.LatestSetting.InternetSetting.SubnetMask(2) = Btest(545)
			m_bfMiddleFile2.LatestSetting.InternetSetting.SubnetMask(3) = Btest(546)
			
			m_bfMiddleFile2.LatestSetting.InternetSetting.DefaultGateway(0) = Btest(547)
			m_bfMiddleFile2.LatestSetting.InternetSetting.DefaultGateway(1) = Btest(548)
			m_bfMiddleFile2.LatestSetting.InternetSetting.DefaultGateway(2) = Btest(549)
			m_bfMiddleFile2.LatestSetting.InternetSetting.DefaultGateway(3) = Btest(550)
			
			m_bfMiddleFile2.LatestSetting.InternetSetting.DNSServer(0) = Btest(551)
			m_bfMiddleFile2.LatestSetting.InternetSetting.DNSServer(1) = Btest(552)
			m_bfMiddleFile2.LatestSetting.InternetSetting.DNSServer(2) = Btest(553)
			m_bfMiddleFile2.LatestSetting.InternetSetting.DNSServer(3) = Btest(554)
			
			m_bfMiddleFile2.LatestSetting.InternetSetting.ProxyServer(0) = Btest(555)
			m_bfMiddleFile2.LatestSetting.InternetSetting.ProxyServer(1) = Btest(556)
			m_bfMiddleFile2.LatestSetting.InternetSetting.ProxyServer(2) = Btest(557)
			m_bfMiddleFile2.LatestSetting.InternetSetting.ProxyServer(3) = Btest(558)
			
			m_bfMiddleFile2.LatestSetting.InternetSetting.Reserve(0) = Btest(559)
			m_bfMiddleFile2.LatestSetting.InternetSetting.Reserve(1) = Btest(560)
			m_bfMiddleFile2.LatestSetting.InternetSetting.Reserve(2) = Btest(561)
			
			byt2(0) = Btest(562)
			byt2(1) = Btest(563)
			' Three 16-bit target values at 562 to 567 are followed by ten single bytes from 568
			' to 577.
			m_bfMiddleFile2.LatestSetting.EnergyConservationSetting.EleTargetValue = BitConverter.ToInt16(byt2, 0)
			byt2(0) = 0
			byt2(1) = 0
			
			byt2(0) = Btest(564)
			byt2(1) = Btest(565)
			m_bfMiddleFile2.LatestSetting.EnergyConservationSetting.GasTargetValue = BitConverter.ToInt16(byt2, 0)
			byt2(0) = 0
			byt2(1) = 0
			
			byt2(0) = Btest(566)
			byt2(1) = Btest(567)
			m_bfMiddleFile2.LatestSetting.EnergyConservationSetting.WaterTargetValue = BitConverter.ToInt16(byt2, 0)
			byt2(0) = 0
			byt2(1) = 0
			
			m_bfMiddleFile2.LatestSetting.EnergyConservationSetting.EleEventRecord = Btest(568)
			m_bfMiddleFile2.LatestSetting.EnergyConservationSetting.EleIdeaCount = Btest(569)
			m_bfMiddleFile2.LatestSetting.EnergyConservationSetting.EleInfoDisp_Flag = Btest(570)
			m_bfMiddleFile2.LatestSetting.EnergyConservationSetting.WaterEventRecord = Btest(571)
			m_bfMiddleFile2.LatestSetting.EnergyConservationSetting.WaterIdeaCount = Btest(572)
			m_bfMiddleFile2.LatestSetting.EnergyConservationSetting.WaterInfoDisp_Flag = Btest(573)
			m_bfMiddleFile2.LatestSetting.EnergyConservationSetting.GasEventRecord = Btest(574)
			m_bfMiddleFile2.LatestSetting.EnergyConservationSetting.GasIdeaCount = Btest(575)
			m_bfMiddleFile2.LatestSetting.EnergyConservationSetting.GasInfoDisp = Btest(576)
			m_bfMiddleFile2.LatestSetting.EnergyConservationSetting.Reserve = Btest(577)
			
			m_bfMiddleFile2.LatestSetting.VertualNaviSetting.VertualNavi_Flag = Btest(578)
			m_bfMiddleFile2.LatestSetting.VertualNaviSetting.PseudoSolarbattery_Azimuth = Btest(579)
			m_bfMiddleFile2.LatestSetting.VertualNaviSetting.PseudoSolarbattery_Angle = Btest(580)
			m_bfMiddleFile2.LatestSetting.VertualNaviSetting.VirtualRoof_Azimuth = Btest(581)
			m_bfMiddleFile2.LatestSetting.VertualNaviSetting.VirtualRoof_Angle = Btest(582)
			m_bfMiddleFile2.LatestSetting.VertualNaviSetting.SidesArrangement_Flag = Btest(583)
			
			m_bfMiddleFile2.LatestSetting.VertualNaviSetting.CurrentValue = Btest(584)
			m_bfMiddleFile2.LatestSetting.VertualNaviSetting.BasicOffset = Btest(585)
			
			byt4(0) = Btest(586)
			byt4(1) = Btest(587)
			byt4(2) = Btest(588)
			byt4(3) = Btest(589)
			' Bytes 586 to 589 make one signed 32-bit value, in the same byte order as the 16-bit
			' fields; a value of &H80 or above in byte 589 makes the result negative.
			m_bfMiddleFile2.LatestValue.LatestAdditionValue.AdditionGenerate = BitConverter.ToInt32(byt4, 0)
			byt4(0) = 0
			byt4(1) = 0
			byt4(2) = 0
			byt4(3) = 0
			
			byt4(0) = Btest(590)
			byt4(1) = Btest(591)
			byt4(2) = Btest(592)
			byt4(3) = Btest(593)
			m_bfMiddleFile2.LatestValue.LatestAdditionValue.AdditionSellEle = BitConverter.ToInt32(byt4, 0)
			byt4(0) = 0
			byt4(1) = 0
			byt4(2) = 0
			byt4(3) = 0
			
			byt4(0) = Btest(594)
			byt4(1) = Btest(595)
			byt4(2) = Btest(596)
			byt4(3) = Btest(597)
			m_bfMiddleFile2.LatestValue.LatestAdditionValue.AdditionBuyEle = BitConverter.ToInt32(byt4, 0)
			byt4(0) = 0
			byt4(1) = 0
			byt4(2) = 0
			byt4(3) = 0
			
			byt4(0) = Btest(598)
			byt4(1) = Btest(599)
			byt4(2) = Btest(600)
			byt4(3) = Btest(601)
			m_bfMiddleFile2.LatestValue.LatestAdditionValue.AdditionOutSide_Generate = BitConverter.ToInt32(byt4, 0)
			byt4(0) = 0
			byt4(1) = 0
			byt4(2) = 0
			byt4(3) = 0
			
			' Water and gas totals are kept as three raw bytes each and are not combined into a
			' number here.
			m_bfMiddleFile2.LatestValue.LatestAdditionValue.AdditionWater(0) = Btest(602)
			m_bfMiddleFile2.LatestValue.LatestAdditionValue.AdditionWater(1) = Btest(603)
			m_bfMiddleFile2.LatestValue.LatestAdditionValue.AdditionWater(2) = Btest(604)
			
			m_bfMiddleFile2.LatestValue.LatestAdditionValue.AdditionGas(0) = Btest(605)
			m_bfMiddleFile2.LatestValue.LatestAdditionValue.AdditionGas(1) = Btest(606)
			m_bfMiddleFile2.LatestValue.LatestAdditionValue.AdditionGas(2) = Btest(607)
			
			m_bfMiddleFile2.LatestValue.LatestAdditionValue.Reserve(0) = Btest(608)
			m_bfMiddleFile2.LatestValue.LatestAdditionValue.Reserve(1) = Btest(609)
			
			byt2(0) = Btest(610)
			byt2(1) = Btest(611)
			' The day, month and year peak blocks each take 8 bytes, at 610, 618 and 626: a 16-bit
			' peak value, two time bytes and four single-byte values.
			m_bfMiddleFile2.LatestValue.LatestValueDay.PeakGenerate_Day = BitConverter.ToInt16(byt2, 0)
			byt2(0) = 0
			byt2(1) = 0
			m_bfMiddleFile2.LatestValue.LatestValueDay.PeakTime_Day.Hour_Renamed = Btest(612)
			m_bfMiddleFile2.LatestValue.LatestValueDay.PeakTime_Day.Minutes = Btest(613)
			m_bfMiddleFile2.LatestValue.LatestValueDay.MaxTemperature_Day = Btest(614)
			m_bfMiddleFile2.LatestValue.LatestValueDay.MinTemperature_Day = Btest(615)
			m_bfMiddleFile2.LatestValue.LatestValueDay.MaxHumidity_Day = Btest(616)
			m_bfMiddleFile2.LatestValue.LatestValueDay.MinHumidity_Day = Btest(617)
			
			byt2(0) = Btest(618)
			byt2(1) = Btest(619)
			m_bfMiddleFile2.LatestValue.LatestValueMonth.PeakGenerate_Month = BitConverter.ToInt16(byt2, 0)
			byt2(0) = 0
			byt2(1) = 0
			m_bfMiddleFile2.LatestValue.LatestValueMonth.PeakTime_Month.Month_Renamed = Btest(620)
			m_bfMiddleFile2.LatestValue.LatestValueMonth.PeakTime_Month.Day_Renamed = Btest(621)
			m_bfMiddleFile2.LatestValue.LatestValueMonth.MaxTemperature_Month = Btest(622)
			m_bfMiddleFile2.LatestValue.LatestValueMonth.MinTemperature_Month = Btest(623)
			m_bfMiddleFile2.LatestValue.LatestValueMonth.AveHumidity = Btest(624)
			m_bfMiddleFile2.LatestValue.LatestValueMonth.Reserve = Btest(625)
			
			byt2(0) = Btest(626)
			byt2(1) = Btest(627)
			m_bfMiddleFile2.LatestValue.LatestValueYear.PeakGenerate_Year = BitConverter.ToInt16(byt2, 0)
			byt2(0) = 0
			byt2(1) = 0
			m_bfMiddleFile2.LatestValue.LatestValueYear.PeakTime_Year.Year_Renamed = Btest(628)
			m_bfMiddleFile2.LatestValue.LatestValueYear.PeakTime_Year.Month_Renamed = Btest(629)
			m_bfMiddleFile2.LatestValue.LatestValueYear.MaxTemperature_Year = Btest(630)
			m_bfMiddleFile2.LatestValue.LatestValueYear.MinTemperature_Year = Btest(631)
			m_bfMiddleFile2.LatestValue.LatestValueYear.AveHumidity = Btest(632)
			m_bfMiddleFile2.LatestValue.LatestValueYear.Reserve = Btest(633)
			
			' Bytes 634 to 641 hold the half-hour water and gas totals as three raw bytes each,
			' plus two reserved bytes.
			m_bfMiddleFile2.BeforeAddtionAmount.AdditionWaterAmount_HalrHour(0) = Btest(634)
			m_bfMiddleFile2.BeforeAddtionAmount.AdditionWaterAmount_HalrHour(1) = Btest(635)
			m_bfMiddleFile2.BeforeAddtionAmount.AdditionWaterAmount_HalrHour(2) = Btest(636)
			
			m_bfMiddleFile2.BeforeAddtionAmount.AdditionGasAmount_HalrHour(0) = Btest(637)
			m_bfMiddleFile2.BeforeAddtionAmount.AdditionGasAmount_HalrHour(1) = Btest(638)
			m_bfMiddleFile2.BeforeAddtionAmount.AdditionGasAmount_HalrHour(2) = Btest(639)
			
			m_bfMiddleFile2.BeforeAddtionAmount.Reserve(0) = Btest(640)
			m_bfMiddleFile2.BeforeAddtionAmount.Reserve(1) = Btest(641)
			
			byt4(0) = Btest(642)
			byt4(1) = Btest(643)
			byt4(2) = Btest(644)
			byt4(3) = Btest(645)
			' Last fixed field before the half-hour data; bytes 646 to 655 are not read.
			m_bfMiddleFile2.EEPROMAddress = BitConverter.ToInt32(byt4, 0)
			byt4(0) = 0
			byt4(1) = 0
			byt4(2) = 0
			byt4(3) = 0
			
			' All counters are reset before the nested half-hour loops reuse them.
			iGetIndex2 = 0
			iGetIndex = 0
			iGetPosi1 = 0
			iGetPosi2 = 0
			iGetPosi30 = 0
			iOffset2 = 0
			iOffset1 = 0
			iHeaderLen = 0
			iCount = 0
			
			' Each half-hour record is 12 bytes: three 16-bit values and six single bytes, read at
			' 656 to 667 plus the record's position.
			iOffset = 12
			
			' Ten bytes precede every year block and are skipped; because the first year also adds
			' this header, the first record is read at 656 + 10 = 666.
			iHeaderLen = 10
			
			' Both sizes come from year 0, day 0, so every year must have as many days, and every
			' day as many records, as that first entry, or the positions drift away from the file.
			iOffset2 = m_bfMiddleFile2.Data30min(iCount).YearData30min(iGetIndex2).DayData30min.Length * m_bfMiddleFile2.Data30min(iCount).YearData30min.Length
			iOffset1 = m_bfMiddleFile2.Data30min(iCount).YearData30min(iGetIndex2).DayData30min.Length
			
			' Year iCount starts at 12 × iOffset2 × iCount + 10 × (iCount + 1) past 656; for
			' iCount = 1 that is 12 × iOffset2 + 20, which is one full year of records plus two
			' headers.
			For iCount = 0 To m_bfMiddleFile2.Data30min.Length - 1
				
				'新しい年の位置
				iGetPosi = iOffset * iOffset2 * iCount + iHeaderLen * (iCount + 1)
				
				For iGetIndex2 = 0 To m_bfMiddleFile2.Data30min(iCount).YearData30min.Length - 1
					
					'新しい日付の位置
					iGetPosi1 = iOffset * iOffset1 * iGetIndex2
					
					For iGetIndex = 0 To m_bfMiddleFile2.Data30min(iCount).YearData30min(iGetIndex2).DayData30min.Length - 1
						
						' The record position is the year offset, plus 12 × iOffset1 per day, plus
						' 12 per record; for day 2, record 3 of year 0 it is 10 + 24 × iOffset1 +
						' 36.
						iGetPosi2 = iOffset * iGetIndex
						'新しい30分データの位置
						iGetPosi30 = iGetPosi + iGetPosi1 + iGetPosi2
						
						' Inside one record, the three 16-bit values sit at offsets 0 to 5 and the
						' six single bytes at offsets 6 to 11.
						byt2(0) = Btest(656 + iGetPosi30)
						byt2(1) = Btest(657 + iGetPosi30)
						m_bfMiddleFile2.Data30min(iCount).YearData30min(iGetIndex2).DayData30min(iGetIndex).GenerateEle_HalfHour = BitConverter.ToInt16(byt2, 0)
						byt2(0) = 0
						byt2(1) = 0
						
						byt2(0) = Btest(658 + iGetPosi30)
						byt2(1) = Btest(659 + iGetPosi30)
						m_bfMiddleFile2.Data30min(iCount).YearData30min(iGetIndex2).DayData30min(iGetIndex).SellEle_HalfHour = BitConverter.ToInt16(byt2, 0)
						byt2(0) = 0
						byt2(1) = 0
						
						byt2(0) = Btest(660 + iGetPosi30)
						byt2(1) = Btest(661 + iGetPosi30)
						m_bfMiddleFile2.Data30min(iCount).YearData30min(iGetIndex2).DayData30min(iGetIndex).BuyEle_HalfHour = BitConverter.ToInt16(byt2, 0)
						byt2(0) = 0
						byt2(1) = 0
						
						m_bfMiddleFile2.Data30min(iCount).YearData30min(iGetIndex2).DayData30min(iGetIndex).OutSide_Generate_Day = Btest(662 + iGetPosi30)
						
						m_bfMiddleFile2.Data30min(iCount).YearData30min(iGetIndex2).DayData30min(iGetIndex).Temperature_HalfHour = Btest(663 + iGetPosi30)
						
						m_bfMiddleFile2.Data30min(iCount).YearData30min(iGetIndex2).DayData30min(iGetIndex).Humidity_HalfHour = Btest(664 + iGetPosi30)
						
						m_bfMiddleFile2.Data30min(iCount).YearData30min(iGetIndex2).DayData30min(iGetIndex).UseWater_HalfHour = Btest(665 + iGetPosi30)
						
						m_bfMiddleFile2.Data30min(iCount).YearData30min(iGetIndex2).DayData30min(iGetIndex).UseGas_HalfHour = Btest(666 + iGetPosi30)
						
						m_bfMiddleFile2.Data30min(iCount).YearData30min(iGetIndex2).DayData30min(iGetIndex).Reserve = Btest(667 + iGetPosi30)
						
					Next 
					
				Next 
				
			Next 
			
			' Fixed offset of the previous-day totals, just after the last half-hour record. The
			' loop above ends exactly here only when Data30min.Length × (10 + 12 × iOffset2)
			' equals 10752126, so changing an array length moves the data without moving these
			' constants.
			byt4(0) = Btest(10752782)
			byt4(1) = Btest(10752783)
			byt4(2) = Btest(10752784)
			byt4(3) = Btest(10752785)
			' The previous-day block is 24 bytes: four 32-bit totals, three water bytes, three gas
			' bytes and two reserved bytes.
			m_bfMiddleFile2.AddtionAmount_DayBefore.AdditionGenerate_Day = BitConverter.ToInt32(byt4, 0)
			byt4(0) = 0
			byt4(1) = 0
			byt4(2) = 0
			byt4(3) = 0
			
			byt4(0) = Btest(10752786)
			byt4(1) = Btest(10752787)
			byt4(2) = Btest(10752788)
			byt4(3) = Btest(10752789)
			m_bfMiddleFile2.AddtionAmount_DayBefore.AdditionSellEle_Day = BitConverter.ToInt32(byt4, 0)
			byt4(0) = 0
			byt4(1) = 0
			byt4(2) = 0
			byt4(3) = 0
			
			byt4(0) = Btest(10752790)
			byt4(1) = Btest(10752791)
			byt4(2) = Btest(10752792)
			byt4(3) = Btest(10752793)
			m_bfMiddleFile2.AddtionAmount_DayBefore.AdditionBuyEle_Day = BitConverter.ToInt32(byt4, 0)
			byt4(0) = 0
			byt4(1) = 0
			byt4(2) = 0
			byt4(3) = 0
			
			byt4(0) = Btest(10752794)
			byt4(1) = Btest(10752795)
			byt4(2) = Btest(10752796)
			byt4(3) = Btest(10752797)
			m_bfMiddleFile2.AddtionAmount_DayBefore.AdditionOutSide_Generate_Day = BitConverter.ToInt32(byt4, 0)
			byt4(0) = 0
			byt4(1) = 0
			byt4(2) = 0
			byt4(3) = 0
			
			m_bfMiddleFile2.AddtionAmount_DayBefore.AdditionWater_Day(0) = Btest(10752798)
			m_bfMiddleFile2.AddtionAmount_DayBefore.AdditionWater_Day(1) = Btest(10752799)
			m_bfMiddleFile2.AddtionAmount_DayBefore.AdditionWater_Day(2) = Btest(10752800)
			
			m_bfMiddleFile2.AddtionAmount_DayBefore.AdditionGas_Day(0) = Btest(10752801)
			m_bfMiddleFile2.AddtionAmount_DayBefore.AdditionGas_Day(1) = Btest(10752802)
			m_bfMiddleFile2.AddtionAmount_DayBefore.AdditionGas_Day(2) = Btest(10752803)
			
			m_bfMiddleFile2.AddtionAmount_DayBefore.Reserve(0) = Btest(10752804)
			m_bfMiddleFile2.AddtionAmount_DayBefore.Reserve(1) = Btest(10752805)
			
			'365日分データ
			iCount = 0
			iGetIndex2 = 0
			
			'全体オフセット
			iOffset = 26
			
			' Each daily record is 26 bytes, and unlike the half-hour blocks there is no header
			' between blocks; iOffset2 again comes from the first entry, so all entries must share
			' that length.
			iOffset2 = m_bfMiddleFile2.YearData1day(iCount).YearData1day.Length
			
			For iCount = 0 To m_bfMiddleFile2.YearData1day.Length - 1
				For iGetIndex2 = 0 To m_bfMiddleFile2.YearData1day(iCount).YearData1day.Length - 1
					
					' Daily record iGetIndex2 of block iCount starts at 10752816 + 26 × (iOffset2
					' × iCount + iGetIndex2); bytes 10752806 to 10752815, between the previous-day
					' totals and this block, are not read.
					iGetPosi = iOffset * iOffset2 * iCount
					iGetPosi1 = iOffset * iGetIndex2
					iGetPosi30 = iGetPosi + iGetPosi1
					
					' Within a daily record, the date takes offsets 0 to 3, five 16-bit values 4
					' to 13, the peak time 14 and 15, six single bytes 16 to 21, and two 16-bit
					' values 22 to 25.
					m_bfMiddleFile2.YearData1day(iCount).YearData1day(iGetIndex2).Date_Renamed.Year_Renamed = Btest(10752816 + iGetPosi30)
					m_bfMiddleFile2.YearData1day(iCount).YearData1day(iGetIndex2).Date_Renamed.Month_Renamed = Btest(10752817 + iGetPosi30)
					m_bfMiddleFile2.YearData1day(iCount).YearData1day(iGetIndex2).Date_Renamed.Day_Renamed = Btest(10752818 + iGetPosi30)
					m_bfMiddleFile2.YearData1day(iCount).YearData1day(iGetIndex2).Date_Renamed.Reserve = Btest(10752819 + iGetPosi30)
					
					byt2(0) = Btest(10752820 + iGetPosi30)
					byt2(1) = Btest(10752821 + iGetPosi30)
					m_bfMiddleFile2.YearData1day(iCount).YearData1day(iGetIndex2).AdditionGenerate = BitConverter.ToInt16(byt2, 0)
					byt2(0) = 0
					byt2(1) = 0
					
					byt2(0) = Btest(10752822 + iGetPosi30)
					byt2(1) = Btest(10752823 + iGetPosi30)
					m_bfMiddleFile2.YearData1day(iCount).YearData1day(iGetIndex2).AdditionSellEle = BitConverter.ToInt16(byt2, 0)
					byt2(0) = 0
					byt2(1) = 0
					
					byt2(0) = Btest(10752824 + iGetPosi30)
					byt2(1) = Btest(10752825 + iGetPosi30)
					m_bfMiddleFile2.YearData1day(iCount).YearData1day(iGetIndex2).AdditionBuyEle = BitConverter.ToInt16(byt2, 0)
					byt2(0) = 0
					byt2(1) = 0
					
					byt2(0) = Btest(10752826 + iGetPosi30)
					byt2(1) = Btest(10752827 + iGetPosi30)
					m_bfMiddleFile2.YearData1day(iCount).YearData1day(iGetIndex2).AdditionOutSide_Generate = BitConverter.ToInt16(byt2, 0)
					byt2(0) = 0
					byt2(1) = 0
					
					byt2(0) = Btest(10752828 + iGetPosi30)
					byt2(1) = Btest(10752829 + iGetPosi30)
					m_bfMiddleFile2.YearData1day(iCount).YearData1day(iGetIndex2).PeakGenerate = BitConverter.ToInt16(byt2, 0)
					byt2(0) = 0
					byt2(1) = 0
					
					m_bfMiddleFile2.YearData1day(iCount).YearData1day(iGetIndex2).PeakTime.Hour_Renamed = Btest(10752830 + iGetPosi30)
					m_bfMiddleFile2.YearData1day(iCount).YearData1day(iGetIndex2).PeakTime.Minutes = Btest(10752831 + iGetPosi30)
					
					m_bfMiddleFile2.YearData1day(iCount).YearData1day(iGetIndex2).MaxTemperature = Btest(10752832 + iGetPosi30)
					
					m_bfMiddleFile2.YearData1day(iCount).YearData1day(iGetIndex2).MinTemperature = Btest(10752833 + iGetPosi30)
					
					m_bfMiddleFile2.YearData1day(iCount).YearData1day(iGetIndex2).AveHumidity = Btest(10752834 + iGetPosi30)
					
					m_bfMiddleFile2.YearData1day(iCount).YearData1day(iGetIndex2).EleAccumulationDiff = Btest(10752835 + iGetPosi30)
					
					m_bfMiddleFile2.YearData1day(iCount).YearData1day(iGetIndex2).GasAccumulationDiff = Btest(10752836 + iGetPosi30)
					
					m_bfMiddleFile2.YearData1day(iCount).YearData1day(iGetIndex2).WaterAccumulationDiff = Btest(10752837 + iGetPosi30)
					
					byt2(0) = Btest(10752838 + iGetPosi30)
					byt2(1) = Btest(10752839 + iGetPosi30)
					m_bfMiddleFile2.YearData1day(iCount).YearData1day(iGetIndex2).AdditionWater = BitConverter.ToInt16(byt2, 0)
					byt2(0) = 0
					byt2(1) = 0
					
					byt2(0) = Btest(10752840 + iGetPosi30)
					byt2(1) = Btest(10752841 + iGetPosi30)
					m_bfMiddleFile2.YearData1day(iCount).YearData1day(iGetIndex2).AdditionGas = BitConverter.ToInt16(byt2, 0)
					byt2(0) = 0
					byt2(1) = 0
					
				Next 
			Next 
			
			' The previous-month totals start right after the daily records, which requires
			' YearData1day.Length × iOffset2 × 26 to equal 485316.
			byt4(0) = Btest(11238132)
			byt4(1) = Btest(11238133)
			byt4(2) = Btest(11238134)
			byt4(3) = Btest(11238135)
			' Same 24-byte layout as the previous-day block, written into the month-before fields.
			m_bfMiddleFile2.AddtionAmount_MonthBefore.AdditionGenerate_Day = BitConverter.ToInt32(byt4, 0)
			byt4(0) = 0
			byt4(1) = 0
			byt4(2) = 0
			byt4(3) = 0
			
			byt4(0) = Btest(11238136)
			byt4(1) = Btest(11238137)
			byt4(2) = Btest(11238138)
			byt4(3) = Btest(11238139)
			m_bfMiddleFile2.AddtionAmount_MonthBefore.AdditionSellEle_Day = BitConverter.ToInt32(byt4, 0)
			byt4(0) = 0
			byt4(1) = 0
			byt4(2) = 0
			byt4(3) = 0
			
			byt4(0) = Btest(11238140)
			byt4(1) = Btest(11238141)
			byt4(2) = Btest(11238142)
			byt4(3) = Btest(11238143)
			m_bfMiddleFile2.AddtionAmount_MonthBefore.AdditionBuyEle_Day = BitConverter.ToInt32(byt4, 0)
			byt4(0) = 0
			byt4(1) = 0
			byt4(2) = 0
			byt4(3) = 0
			
			byt4(0) = Btest(11238144)
			byt4(1) = Btest(11238145)
			byt4(2) = Btest(11238146)
			byt4(3) = Btest(11238147)
			m_bfMiddleFile2.AddtionAmount_MonthBefore.AdditionOutSide_Generate_Day = BitConverter.ToInt32(byt4, 0)
			byt4(0) = 0
			byt4(1) = 0
			byt4(2) = 0
			byt4(3) = 0
			
			m_bfMiddleFile2.AddtionAmount_MonthBefore.AdditionWater_Day(0) = Btest(11238148)
			m_bfMiddleFile2.AddtionAmount_MonthBefore.AdditionWater_Day(1) = Btest(11238149)
			m_bfMiddleFile2.AddtionAmount_MonthBefore.AdditionWater_Day(2) = Btest(11238150)
			
			m_bfMiddleFile2.AddtionAmount_MonthBefore.AdditionGas_Day(0) = Btest(11238151)
			m_bfMiddleFile2.AddtionAmount_MonthBefore.AdditionGas_Day(1) = Btest(11238152)
			m_bfMiddleFile2.AddtionAmount_MonthBefore.AdditionGas_Day(2) = Btest(11238153)
			
			m_bfMiddleFile2.AddtionAmount_MonthBefore.Reserve(0) = Btest(11238154)
			m_bfMiddleFile2.AddtionAmount_MonthBefore.Reserve(1) = Btest(11238155)
			
			iCount = 0
			iGetIndex2 = 0
			
			'全体オフセット
			iOffset = 28
			
			' Monthly records are 28 bytes and follow the previous-month totals with no gap;
			' record iGetIndex2 of block iCount starts at 11238156 + 28 × (iOffset2 × iCount +
			' iGetIndex2).
			iOffset2 = m_bfMiddleFile2.YearData1year(iCount).YearData1year.Length
			
			' The update time read at 11255292 sits right after the monthly records, which holds
			' only when YearData1year.Length × iOffset2 × 28 equals 17136.
			For iCount = 0 To m_bfMiddleFile2.YearData1year.Length - 1
				For iGetIndex2 = 0 To m_bfMiddleFile2.YearData1year(iCount).YearData1year.Length - 1
					
					iGetPosi = iOffset * iOffset2 * iCount
					iGetPosi1 = iOffset * iGetIndex2
					iGetPosi30 = iGetPosi + iGetPosi1
					
					' Within a monthly record, year and month take offsets 0 and 1, five 16-bit
					' values 2 to 11, peak month and day 12 and 13, four single bytes 14 to 17,
					' and five 16-bit values 18 to 27.
					m_bfMiddleFile2.YearData1year(iCount).YearData1year(iGetIndex2).Years.Year_Renamed = Btest(11238156 + iGetPosi30)
					m_bfMiddleFile2.YearData1year(iCount).YearData1year(iGetIndex2).Years.Month_Renamed = Btest(11238157 + iGetPosi30)
					byt2(0) = Btest(11238158 + iGetPosi30)
					byt2(1) = Btest(11238159 + iGetPosi30)
					m_bfMiddleFile2.YearData1year(iCount).YearData1year(iGetIndex2).AddtionGenerate = BitConverter.ToInt16(byt2, 0)
					byt2(0) = 0
					byt2(1) = 0
					
					byt2(0) = Btest(11238160 + iGetPosi30)
					byt2(1) = Btest(11238161 + iGetPosi30)
					m_bfMiddleFile2.YearData1year(iCount).YearData1year(iGetIndex2).AddtionSellEle = BitConverter.ToInt16(byt2, 0)
					byt2(0) = 0
					byt2(1) = 0
					
					byt2(0) = Btest(11238162 + iGetPosi30)
					byt2(1) = Btest(11238163 + iGetPosi30)
					m_bfMiddleFile2.YearData1year(iCount).YearData1year(iGetIndex2).AddtionBuyEle = BitConverter.ToInt16(byt2, 0)
					byt2(0) = 0
					byt2(1) = 0
					
					byt2(0) = Btest(11238164 + iGetPosi30)
					byt2(1) = Btest(11238165 + iGetPosi30)
					m_bfMiddleFile2.YearData1year(iCount).YearData1year(iGetIndex2).AdditionOutSide_Generate = BitConverter.ToInt16(byt2, 0)
					byt2(0) = 0
					byt2(1) = 0
					
					byt2(0) = Btest(11238166 + iGetPosi30)
					byt2(1) = Btest(11238167 + iGetPosi30)
					m_bfMiddleFile2.YearData1year(iCount).YearData1year(iGetIndex2).PeakGenerate = BitConverter.ToInt16(byt2, 0)
					byt2(0) = 0
					byt2(1) = 0
					
					m_bfMiddleFile2.YearData1year(iCount).YearData1year(iGetIndex2).PeakDays.Month_Renamed = Btest(11238168 + iGetPosi30)
					m_bfMiddleFile2.YearData1year(iCount).YearData1year(iGetIndex2).PeakDays.Day_Renamed = Btest(11238169 + iGetPosi30)
					
					m_bfMiddleFile2.YearData1year(iCount).YearData1year(iGetIndex2).MaxTemperature = Btest(11238170 + iGetPosi30)
					
					m_bfMiddleFile2.YearData1year(iCount).YearData1year(iGetIndex2).MinTemperature = Btest(11238171 + iGetPosi30)
					
					m_bfMiddleFile2.YearData1year(iCount).YearData1year(iGetIndex2).AveHumidity = Btest(11238172 + iGetPosi30)
					
					m_bfMiddleFile2.YearData1year(iCount).YearData1year(iGetIndex2).Reserve = Btest(11238173 + iGetPosi30)
					
					byt2(0) = Btest(11238174 + iGetPosi30)
					byt2(1) = Btest(11238175 + iGetPosi30)
					m_bfMiddleFile2.YearData1year(iCount).YearData1year(iGetIndex2).AddtionWater = BitConverter.ToInt16(byt2, 0)
					byt2(0) = 0
					byt2(1) = 0
					
					byt2(0) = Btest(11238176 + iGetPosi30)
					byt2(1) = Btest(11238177 + iGetPosi30)
					m_bfMiddleFile2.YearData1year(iCount).YearData1year(iGetIndex2).AddtionGas = BitConverter.ToInt16(byt2, 0)
					byt2(0) = 0
					byt2(1) = 0
					
					byt2(0) = Btest(11238178 + iGetPosi30)
					byt2(1) = Btest(11238179 + iGetPosi30)
					m_bfMiddleFile2.YearData1year(iCount).YearData1year(iGetIndex2).EleAccumulation = BitConverter.ToInt16(byt2, 0)
					byt2(0) = 0
					byt2(1) = 0
					
					byt2(0) = Btest(11238180 + iGetPosi30)
					byt2(1) = Btest(11238181 + iGetPosi30)
					m_bfMiddleFile2.YearData1year(iCount).YearData1year(iGetIndex2).GasAccumulation = BitConverter.ToInt16(byt2, 0)
					byt2(0) = 0
					byt2(1) = 0
					
					byt2(0) = Btest(11238182 + iGetPosi30)
					byt2(1) = Btest(11238183 + iGetPosi30)
					m_bfMiddleFile2.YearData1year(iCount).YearData1year(iGetIndex2).WaterAccumulation = BitConverter.ToInt16(byt2, 0)
					byt2(0) = 0
					byt2(1) = 0
					
				Next 
			Next 
			
			'前回の更新時間
			m_bfMiddleFile2.Latest30minDate.Year_Renamed = Btest(11255292)
			m_bfMiddleFile2.Latest30minDate.Month_Renamed = Btest(11255293)
			m_bfMiddleFile2.Latest30minDate.Day_Renamed = Btest(11255294)
			m_bfMiddleFile2.Latest30minDate.Hour_Renamed = Btest(11255295)
			m_bfMiddleFile2.Latest30minDate.Minutes = Btest(11255296)
			m_bfMiddleFile2.Latest30minDate.Second_Renamed = Btest(11255297)
			m_bfMiddleFile2.Latest30minDate.Reserve(0) = Btest(11255298)
			m_bfMiddleFile2.Latest30minDate.Reserve(1) = Btest(11255299)
			
			'30分差分データ吸収（旧中間ファイル）
			byt4(0) = Btest(11255300)
			byt4(1) = Btest(11255301)
			byt4(2) = Btest(11255302)
			byt4(3) = Btest(11255303)
			' Each delta total is a signed 32-bit value from four consecutive bytes. The 14 totals
			' fill bytes 11255300 to 11255355, the highest offset read, so the file must hold at
			' least 11255355 bytes for the read to complete.
			m_bfMiddleFile2.Total30Delta.WaterDeff = BitConverter.ToInt32(byt4, 0)
			byt4(0) = 0
			byt4(1) = 0
			byt4(2) = 0
			byt4(3) = 0
			
			byt4(0) = Btest(11255304)
			byt4(1) = Btest(11255305)
			byt4(2) = Btest(11255306)
			byt4(3) = Btest(11255307)
			m_bfMiddleFile2.Total30Delta.GasDeff = BitConverter.ToInt32(byt4, 0)
			byt4(0) = 0
			byt4(1) = 0
			byt4(2) = 0
			byt4(3) = 0
			
			byt4(0) = Btest(11255308)
			byt4(1) = Btest(11255309)
			byt4(2) = Btest(11255310)
			byt4(3) = Btest(11255311)
			m_bfMiddleFile2.TotalDeltaDay.GenerateDeff = BitConverter.ToInt32(byt4, 0)
			byt4(0) = 0
			byt4(1) = 0
			byt4(2) = 0
			byt4(3) = 0
			
			byt4(0) = Btest(11255312)
			byt4(1) = Btest(11255313)
			byt4(2) = Btest(11255314)
			byt4(3) = Btest(11255315)
			m_bfMiddleFile2.TotalDeltaDay.SellEleDeff = BitConverter.ToInt32(byt4, 0)
			byt4(0) = 0
			byt4(1) = 0
			byt4(2) = 0
			byt4(3) = 0
			
			byt4(0) = Btest(11255316)
			byt4(1) = Btest(11255317)
			byt4(2) = Btest(11255318)
			byt4(3) = Btest(11255319)
			m_bfMiddleFile2.TotalDeltaDay.BuyEleDeff = BitConverter.ToInt32(byt4, 0)
			byt4(0) = 0
			byt4(1) = 0
			byt4(2) = 0
			byt4(3) = 0
			
			byt4(0) = Btest(11255320)
			byt4(1) = Btest(11255321)
			byt4(2) = Btest(11255322)
			byt4(3) = Btest(11255323)
			m_bfMiddleFile2.TotalDeltaDay.OutSideEleDeff = BitConverter.ToInt32(byt4, 0)
			byt4(0) = 0
			byt4(1) = 0
			byt4(2) = 0
			byt4(3) = 0
			
			byt4(0) = Btest(11255324)
			byt4(1) = Btest(11255325)
			byt4(2) = Btest(11255326)
			byt4(3) = Btest(11255327)
			m_bfMiddleFile2.TotalDeltaDay.WaterDeff = BitConverter.ToInt32(byt4, 0)
			byt4(0) = 0
			byt4(1) = 0
			byt4(2) = 0
			byt4(3) = 0
			
			byt4(0) = Btest(11255328)
			byt4(1) = Btest(11255329)
			byt4(2) = Btest(11255330)
			byt4(3) = Btest(11255331)
			m_bfMiddleFile2.TotalDeltaDay.GasDeff = BitConverter.ToInt32(byt4, 0)
			byt4(0) = 0
			byt4(1) = 0
			byt4(2) = 0
			byt4(3) = 0
			
			byt4(0) = Btest(11255332)
			byt4(1) = Btest(11255333)
			byt4(2) = Btest(11255334)
			byt4(3) = Btest(11255335)
			m_bfMiddleFile2.ToataDeltaMonth.GenerateDeff = BitConverter.ToInt32(byt4, 0)
			byt4(0) = 0
			byt4(1) = 0
			byt4(2) = 0
			byt4(3) = 0
			
			byt4(0) = Btest(11255336)
			byt4(1) = Btest(11255337)
			byt4(2) = Btest(11255338)
			byt4(3) = Btest(11255339)
			m_bfMiddleFile2.ToataDeltaMonth.SellEleDeff = BitConverter.ToInt32(byt4, 0)
			byt4(0) = 0
			byt4(1) = 0
			byt4(2) = 0
			byt4(3) = 0
			
			byt4(0) = Btest(11255340)
			byt4(1) = Btest(11255341)
			byt4(2) = Btest(11255342)
			byt4(3) = Btest(11255343)
			m_bfMiddleFile2.ToataDeltaMonth.BuyEleDeff = BitConverter.ToInt32(byt4, 0)
			byt4(0) = 0
			byt4(1) = 0
			byt4(2) = 0
			byt4(3) = 0
			
			byt4(0) = Btest(11255344)
			byt4(1) = Btest(11255345)
			byt4(2) = Btest(11255346)
			byt4(3) = Btest(11255347)
			m_bfMiddleFile2.ToataDeltaMonth.OutSideEleDeff = BitConverter.ToInt32(byt4, 0)
			byt4(0) = 0
			byt4(1) = 0
			byt4(2) = 0
			byt4(3) = 0
			
			byt4(0) = Btest(11255348)
			byt4(1) = Btest(11255349)
			byt4(2) = Btest(11255350)
			byt4(3) = Btest(11255351)
			m_bfMiddleFile2.ToataDeltaMonth.WaterDeff = BitConverter.ToInt32(byt4, 0)
			byt4(0) = 0
			byt4(1) = 0
			byt4(2) = 0
			byt4(3) = 0
			
			byt4(0) = Btest(11255352)
			byt4(1) = Btest(11255353)
			byt4(2) = Btest(11255354)
			byt4(3) = Btest(11255355)
			m_bfMiddleFile2.ToataDeltaMonth.GasDeff = BitConverter.ToInt32(byt4, 0)
			byt4(0) = 0
			byt4(1) = 0
			byt4(2) = 0
			byt4(3) = 0
			
			' Set only after the last field is copied, so True means every offset lay inside the
			' buffer.
			result = True
			
		Catch ex As Exception
			
		End Try
		
		' The empty Catch turns any exception into a False result without a message; callers
		' decide how to report it.
		GetByte_AllData = result
		
	End Function
	'
	'       '' 機能     ''      
	'エクセルフォーマット拡張子チェック
	'
	Public Function Check_ExtendCSV(ByVal strFilename As String) As Boolean
		
		Dim fso As Scripting.FileSystemObject
		Dim LowerExtension As String
		Dim ret As Boolean
		
		'エラーを無視
		On Error GoTo NoLoad_Err
		
		ret = False
		' Creating the COM object needs the Scripting runtime registered on the machine; if
		' creation fails, control jumps to NoLoad_Err.
		fso = New Scripting.FileSystemObject
		' GetExtensionName returns the text after the last dot, without the dot, and StrConv
		' lowercases it; upper- and lower-case spellings of the same extension therefore compare
		' alike, and the resource string must be in lower case to match.
		LowerExtension = StrConv(fso.GetExtensionName(strFilename), VbStrConv.Lowercase)
		If LowerExtension = My.Resources.Resources.ResourceManager.GetString("str" & ID_FILE_EXETEND_CSV) Then
			ret = True
		End If
		
		Check_ExtendCSV = ret
		
		'UPGRADE_NOTE: オブジェクト fso をガベージ コレクションの処理対象としてマークします。 詳細は、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"' をクリックしてください。
		fso = Nothing
		
		Exit Function
		
' A failure while creating the object or reading the name is shown to the user, and the function
' returns False.
NoLoad_Err: 
		Call MsgBox(Err.Description, MsgBoxStyle.Exclamation, My.Resources.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_TITLE))
		Check_ExtendCSV = ret
		Exit Function
		
	End Function
	'
	'布製品２の注意メッセージを表示する処理
	'
	Public Sub Check_Day(ByVal frmElectric As frmElectric)
		
		Dim strFileName As String
		Dim strDLDate As String
		Dim Cnt As Byte
		Dim dtLastDownload As Date
		
		'エラーを無視
		On Error GoTo NoLoad_Err
		
		' Settings file path: the form's application-data folder joined directly to a resource
		' string.
		strFileName = frmElectric.m_AppDataPath & My.Resources.Resources.ResourceManager.GetString("str" & ID_INIFILE_PATH)
		If m_BeforeVistaFlg Then
			' INI branch: missing keys return the defaults 9999 for the year and 99 for the month
			' and day, which the check below treats as no saved download.
			frmElectric.m_nDLYear = GetPrivateProfileInt(My.Resources.Resources.ResourceManager.GetString("str" & ID_INIFILE_SECTION_DOWNLOAD), My.Resources.Resources.ResourceManager.GetString("str" & ID_INIFILE_KEY_YEAR), 9999, strFileName)
			frmElectric.m_bDLMonth = GetPrivateProfileInt(My.Resources.Resources.ResourceManager.GetString("str" & ID_INIFILE_SECTION_DOWNLOAD), My.Resources.Resources.ResourceManager.GetString("str" & ID_INIFILE_KEY_MONTH), 99, strFileName)
			frmElectric.m_bDLDay = GetPrivateProfileInt(My.Resources.Resources.ResourceManager.GetString("str" & ID_INIFILE_SECTION_DOWNLOAD), My.Resources.Resources.ResourceManager.GetString("str" & ID_INIFILE_KEY_DAY), 99, strFileName)
		Else
			' Registry branch: GetSetting reads the same section and keys under the application
			' name ECONONAVIT2 and returns the same defaults as text; Val turns text that is not
			' numeric into 0.
			frmElectric.m_nDLYear = Val(GetSetting("ECONONAVIT2", My.Resources.Resources.ResourceManager.GetString("str" & ID_INIFILE_SECTION_DOWNLOAD), My.Resources.Resources.ResourceManager.GetString("str" & ID_INIFILE_KEY_YEAR), CStr(9999)))
			frmElectric.m_bDLMonth = Val(GetSetting("ECONONAVIT2", My.Resources.Resources.ResourceManager.GetString("str" & ID_INIFILE_SECTION_DOWNLOAD), My.Resources.Resources.ResourceManager.GetString("str" & ID_INIFILE_KEY_MONTH), CStr(99)))
			frmElectric.m_bDLDay = Val(GetSetting("ECONONAVIT2", My.Resources.Resources.ResourceManager.GetString("str" & ID_INIFILE_SECTION_DOWNLOAD), My.Resources.Resources.ResourceManager.GetString("str" & ID_INIFILE_KEY_DAY), CStr(99)))
		End If
		
		' One missing part is enough to skip the warning, because Or tests all three values.
		If (frmElectric.m_nDLYear = 9999 Or frmElectric.m_bDLMonth = 99 Or frmElectric.m_bDLDay = 99) Then
			Exit Sub
		End If
		
		' A zero in any part, including Val's result for unreadable registry text, also means
		' there is no usable date.
		If (frmElectric.m_nDLYear = 0 Or frmElectric.m_bDLMonth = 0 Or frmElectric.m_bDLDay = 0) Then
			Exit Sub
		End If
		
		' Joined as year/month/day so that IsDate can reject impossible combinations, such as
		' month 13, before CDate would throw on them.
		strDLDate = frmElectric.m_nDLYear & "/" & frmElectric.m_bDLMonth & "/" & frmElectric.m_bDLDay
		
		'IsDate関数を使用する事で、汚染やイレギュラーに設定されていた事による、
		'不具合を回避する
		If Not (IsDate(strDLDate)) Then
			Exit Sub
		End If
		
		'2週間前の日付取得
		dtLastDownload = CDate(frmElectric.m_nDLYear & "/" & frmElectric.m_bDLMonth & "/" & frmElectric.m_bDLDay)
		' Math.Abs makes the warning appear when the stored date lies 14 or more days away in
		' either direction; a download 13 days ago exits here, and one 14 days ago continues.
		If Not (Math.Abs(DateDiff(DateInterval.Day, dtLastDownload, Today)) >= 14) Then
			Exit Sub
		End If
		
		' The same text is written to each of the three labels lblWarning(0) to lblWarning(2).
		For Cnt = 0 To 2
			' The message shows the stored date and a second date 35 days later, found by adding
			' 35 to the OLE Automation serial number, where one unit is one day; the year, month
			' and day of that later date each come from the same expression.
			frmElectric.lblWarning(Cnt).Text = My.Resources.Resources.ResourceManager.GetString("str" & ID_WARNING_MSG_DOWNLOAD_FIRST) & frmElectric.m_nDLYear & My.Resources.Resources.ResourceManager.GetString("str" & ID_WARNING_MSG_YEAR) & frmElectric.m_bDLMonth & My.Resources.Resources.ResourceManager.GetString("str" & ID_WARNING_MSG_MONTH) & frmElectric.m_bDLDay & My.Resources.Resources.ResourceManager.GetString("str" & ID_WARNING_MSG_DAY) & My.Resources.Resources.ResourceManager.GetString("str" & ID_WARNING_MSG_DOWNLOAD_MIDDLE) & Year(System.DateTime.FromOADate(dtLastDownload.ToOADate + 35)) & My.Resources.Resources.ResourceManager.GetString("str" & ID_WARNING_MSG_YEAR) & Month(System.DateTime.FromOADate(dtLastDownload.ToOADate + 35)) & My.Resources.Resources.ResourceManager.GetString("str" & ID_WARNING_MSG_MONTH) & DateAndTime.Day(System.DateTime.FromOADate(dtLastDownload.ToOADate + 35)) & My.Resources.Resources.ResourceManager.GetString("str" & ID_WARNING_MSG_DAY) & My.Resources.Resources.ResourceManager.GetString("str" & ID_WARNING_MSG_DOWNLOAD_LAST)
		Next 
		
		Exit Sub
		
' Errors, such as a missing lblWarning index, are shown in a message box; labels already set keep
' their new text.
NoLoad_Err: 
		Call MsgBox(Err.Description, MsgBoxStyle.Exclamation, My.Resources.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_TITLE))
		Exit Sub
	End Sub
	'
	'シリアル出力ボタン、開始ボタン、データ書き込みボタン、冷蔵庫データ書き込みボタンの文字を切り替える
	'
	Function FormStateChange(ByVal frmElectric As frmElectric) As Integer
		
		Dim frmElectric_temp As frmElectric
		Dim bSwitch As Byte
		
		' The temporary variable refers to the same form object as the parameter, so every change
		' below is made on the caller's form.
		frmElectric_temp = frmElectric
		
		' Only the caption of cmdStart is read. When it shows the read-start text, a run is
		' beginning: all three buttons switch to the stop text, the function returns 1, and
		' bSwitch = 0 disables the other controls.
		If (frmElectric_temp.cmdStart.Text = My.Resources.Resources.ResourceManager.GetString("str" & ID_BUTTON_READ_START)) Then
			frmElectric_temp.cmdStart.Text = My.Resources.Resources.ResourceManager.GetString("str" & ID_BUTTON_STOP)
			frmElectric_temp.cmdDataWrite.Text = My.Resources.Resources.ResourceManager.GetString("str" & ID_BUTTON_STOP)
			frmElectric_temp.cmdSoftWrite.Text = My.Resources.Resources.ResourceManager.GetString("str" & ID_BUTTON_STOP)
			bSwitch = 0
			
			FormStateChange = 1
			
		Else
			' Otherwise the run is ending: the captions return to their start texts, SignalSwitch
			' is disabled, the function returns 0, and bSwitch = 1 enables the other controls
			' again.
			frmElectric_temp.cmdStart.Text = My.Resources.Resources.ResourceManager.GetString("str" & ID_BUTTON_READ_START)
			frmElectric_temp.cmdDataWrite.Text = My.Resources.Resources.ResourceManager.GetString("str" & ID_BUTTON_WRITE_START)
			frmElectric_temp.cmdSoftWrite.Text = My.Resources.Resources.ResourceManager.GetString("str" & ID_BUTTON_WRITE_START)
			bSwitch = 1
			
			' Disabled only on the branch that ends a run; neither branch enables it.
			frmElectric_temp.SignalSwitch.Enabled = False
			
			FormStateChange = 0
			
		End If
		
		'UPGRADE_NOTE: オブジェクト frmElectric_temp をガベージ コレクションの処理対象としてマークします。 詳細は、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"' をクリックしてください。
		frmElectric_temp = Nothing
		
		' Called after the captions change on both branches, so ButtonOnOff_ChangeEle sees the
		' final state; with bSwitch 0 or 1 it does not reset the captions.
		Call ButtonOnOff_ChangeEle(bSwitch, frmElectric)
		
	End Function
	'
	'シリアル出力ボタン、開始ボタン、データ書き込みボタン、冷蔵庫データ書き込みボタンの文字を切り替える
	'
	Function FormStateChangeMainte(ByVal frmElectric As frmElectric) As Integer
		
		Dim frmElectric_temp As frmElectric
		Dim bSwitch As Byte
		
		frmElectric_temp = frmElectric
		
		' Unlike FormStateChange, a run starts when any one of the three buttons shows the
		' write-start text; only when none does are the captions reset, so all three switch
		' together whichever one carried that text.
		If (frmElectric_temp.cmdStart.Text = My.Resources.Resources.ResourceManager.GetString("str" & ID_BUTTON_WRITE_START) Or frmElectric_temp.cmdDataWrite.Text = My.Resources.Resources.ResourceManager.GetString("str" & ID_BUTTON_WRITE_START) Or frmElectric_temp.cmdSoftWrite.Text = My.Resources.Resources.ResourceManager.GetString("str" & ID_BUTTON_WRITE_START)) Then
			frmElectric_temp.cmdStart.Text = My.Resources.Resources.ResourceManager.GetString("str" & ID_BUTTON_STOP)
			frmElectric_temp.cmdDataWrite.Text = My.Resources.Resources.ResourceManager.GetString("str" & ID_BUTTON_STOP)
			frmElectric_temp.cmdSoftWrite.Text = My.Resources.Resources.ResourceManager.GetString("str" & ID_BUTTON_STOP)
			bSwitch = 0
			
			FormStateChangeMainte = 1
			
		Else
			' Resetting gives cmdStart the read-start text and both write buttons the write-start
			' text, so the next call finds the write-start text on those two and switches back to
			' the stop state.
			frmElectric_temp.cmdStart.Text = My.Resources.Resources.ResourceManager.GetString("str" & ID_BUTTON_READ_START)
			frmElectric_temp.cmdDataWrite.Text = My.Resources.Resources.ResourceManager.GetString("str" & ID_BUTTON_WRITE_START)
			frmElectric_temp.cmdSoftWrite.Text = My.Resources.Resources.ResourceManager.GetString("str" & ID_BUTTON_WRITE_START)
			bSwitch = 1
			
			frmElectric_temp.SignalSwitch.Enabled = False
			
			FormStateChangeMainte = 0
			
		End If
		
		'UPGRADE_NOTE: オブジェクト frmElectric_temp をガベージ コレクションの処理対象としてマークします。 詳細は、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"' をクリックしてください。
		frmElectric_temp = Nothing
		
		' Same control update as in FormStateChange: bSwitch 0 when a run starts and 1 when it
		' ends.
		Call ButtonOnOff_ChangeEle(bSwitch, frmElectric)
		
	End Function
	'
	'シリアル出力ボタン、開始ボタン、データ書き込みボタン、冷蔵庫データ書き込みボタンの使用不可設定について
	'
	Sub ButtonOnOff_ChangeEle(ByVal bSwitch As Byte, ByVal frmElectric As frmElectric)
		
		Dim frmElectric_temp As frmElectric
		
		'エラーを無視
		On Error Resume Next
		
		' Because errors resume at the next line, a missing control or tab index is skipped and
		' the remaining lines still run.
		frmElectric_temp = frmElectric
		
		Select Case (bSwitch)
			
			Case 0
				
				frmElectric_temp.cmbPort(0).Enabled = False
				frmElectric_temp.cmdCreateCSV.Enabled = False
				frmElectric_temp.cmdEnd(0).Enabled = False
				frmElectric_temp.SSTab.TabPages(1).Enabled = False
				frmElectric_temp.mnuCopyright.Enabled = False
				
			Case 1
				
				frmElectric_temp.cmbPort(0).Enabled = True
				frmElectric_temp.cmdCreateCSV.Enabled = True
				frmElectric_temp.cmdEnd(0).Enabled = True
				frmElectric_temp.SSTab.TabPages(1).Enabled = True
				frmElectric_temp.mnuCopyright.Enabled = True
			Case 2
				
				frmElectric_temp.cmbPort(0).Enabled = True
				frmElectric_temp.cmdCreateCSV.Enabled = True
				frmElectric_temp.cmdEnd(0).Enabled = True
				frmElectric_temp.SSTab.TabPages(1).Enabled = True
				frmElectric_temp.cmdStart.Text = My.Resources.Resources.ResourceManager.GetString("str" & ID_BUTTON_READ_START)
				frmElectric_temp.cmdDataWrite.Text = My.Resources.Resources.ResourceManager.GetString("str" & ID_BUTTON_WRITE_START)
				frmElectric_temp.cmdSoftWrite.Text = My.Resources.Resources.ResourceManager.GetString("str" & ID_BUTTON_WRITE_START)
				frmElectric_temp.mnuCopyright.Enabled = True
				
		End Select
		
		' The signal labels turn green, OLE colour &HFF00, when basTrance.GetOpened or
		' basTrance.PortOpen is True, and take the standard control colour only when both are
		' False.
		If (basTrance.GetOpened) Then
			frmElectric_temp.lblTranceSignal(0).BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
			frmElectric_temp.lblTranceSignal(1).BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
			frmElectric_temp.lblTranceSignal(2).BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
		Else
			If (basTrance.PortOpen = False) Then
				' SystemColors.Control is the button face colour.
				frmElectric_temp.lblTranceSignal(0).BackColor = System.Drawing.SystemColors.Control
				frmElectric_temp.lblTranceSignal(1).BackColor = System.Drawing.SystemColors.Control
				frmElectric_temp.lblTranceSignal(2).BackColor = System.Drawing.SystemColors.Control
			Else
				frmElectric_temp.lblTranceSignal(0).BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
				frmElectric_temp.lblTranceSignal(1).BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
				frmElectric_temp.lblTranceSignal(2).BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
			End If
		End If
		
		'UPGRADE_NOTE: オブジェクト frmElectric_temp をガベージ コレクションの処理対象としてマークします。 詳細は、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"' をクリックしてください。
		frmElectric_temp = Nothing
		
	End Sub
	'
	'シリアル出力ボタン、開始ボタン、データ書き込みボタン、冷蔵庫データ書き込みボタンの使用不可設定について
	'
	Sub ButtonOnOff_ChangeMain(ByVal bSwitch As Byte, ByVal frmElectric As frmElectric)
		
		Dim frmElectric_temp As frmElectric
		
		'エラーを無視
		On Error Resume Next
		
		' Same pattern as ButtonOnOff_ChangeEle, with errors resumed line by line, but it also
		' covers tab pages 2 and 3, chkEconavi and both optMachine options.
		frmElectric_temp = frmElectric
		
		' Here 1 and 2 act the same, enabling everything and resetting the captions; 0 disables
		' the same set of controls.
		Select Case (bSwitch)
			
			Case 0
				
				frmElectric_temp.cmbPort(0).Enabled = False
				frmElectric_temp.cmdCreateCSV.Enabled = False
				frmElectric_temp.cmdEnd(0).Enabled = False
				frmElectric_temp.SSTab.TabPages(1).Enabled = False
				frmElectric_temp.SSTab.TabPages(2).Enabled = False
				frmElectric_temp.SSTab.TabPages(3).Enabled = False
				frmElectric_temp.mnuCopyright.Enabled = False
				frmElectric_temp.chkEconavi.Enabled = False
				frmElectric_temp.optMachine(0).Enabled = False
				frmElectric_temp.optMachine(1).Enabled = False
				
			Case 1
				
				frmElectric_temp.cmbPort(0).Enabled = True
				frmElectric_temp.cmdCreateCSV.Enabled = True
				frmElectric_temp.cmdEnd(0).Enabled = True
				frmElectric_temp.SSTab.TabPages(1).Enabled = True
				frmElectric_temp.SSTab.TabPages(2).Enabled = True
				frmElectric_temp.SSTab.TabPages(3).Enabled = True
				frmElectric_temp.mnuCopyright.Enabled = True
				frmElectric_temp.cmdStart.Text = My.Resources.Resources.ResourceManager.GetString("str" & ID_BUTTON_READ_START)
				frmElectric_temp.cmdDataWrite.Text = My.Resources.Resources.ResourceManager.GetString("str" & ID_BUTTON_WRITE_START)
				frmElectric_temp.cmdSoftWrite.Text = My.Resources.Resources.ResourceManager.GetString("str" & ID_BUTTON_WRITE_START)
				frmElectric_temp.chkEconavi.Enabled = True
				frmElectric_temp.optMachine(0).Enabled = True
				frmElectric_temp.optMachine(1).Enabled = True
				
			Case 2
				
				frmElectric_temp.cmbPort(0).Enabled = True
				frmElectric_temp.cmdCreateCSV.Enabled = True
				frmElectric_temp.cmdEnd(0).Enabled = True
				frmElectric_temp.SSTab.TabPages(1).Enabled = True
				frmElectric_temp.SSTab.TabPages(2).Enabled = True
				frmElectric_temp.SSTab.TabPages(3).Enabled = True
				frmElectric_temp.mnuCopyright.Enabled = True
				frmElectric_temp.cmdStart.Text = My.Resources.Resources.ResourceManager.GetString("str" & ID_BUTTON_READ_START)
				frmElectric_temp.cmdDataWrite.Text = My.Resources.Resources.ResourceManager.GetString("str" & ID_BUTTON_WRITE_START)
				frmElectric_temp.cmdSoftWrite.Text = My.Resources.Resources.ResourceManager.GetString("str" & ID_BUTTON_WRITE_START)
				frmElectric_temp.chkEconavi.Enabled = True
				frmElectric_temp.optMachine(0).Enabled = True
				frmElectric_temp.optMachine(1).Enabled = True
				
		End Select
		
		' Label colouring follows the same rule as in ButtonOnOff_ChangeEle.
		If (basTrance.GetOpened) Then
			frmElectric_temp.lblTranceSignal(0).BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
			frmElectric_temp.lblTranceSignal(1).BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
			frmElectric_temp.lblTranceSignal(2).BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
		Else
			If (basTrance.PortOpen = False) Then
				frmElectric_temp.lblTranceSignal(0).BackColor = System.Drawing.SystemColors.Control
				frmElectric_temp.lblTranceSignal(1).BackColor = System.Drawing.SystemColors.Control
				frmElectric_temp.lblTranceSignal(2).BackColor = System.Drawing.SystemColors.Control
			Else
				frmElectric_temp.lblTranceSignal(0).BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
				frmElectric_temp.lblTranceSignal(1).BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
				frmElectric_temp.lblTranceSignal(2).BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
			End If
		End If
		
		'UPGRADE_NOTE: オブジェクト frmElectric_temp をガベージ コレクションの処理対象としてマークします。 詳細は、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"' をクリックしてください。
		frmElectric_temp = Nothing
		
	End Sub
	'
	'スクリーンセーバー出現時間の変更
	Sub ScreenSaverTime_Change(ByRef lngScreensaveTimeout As Integer)
		
		Dim uiAction As Integer
		Dim uiParam As Integer
		Dim pvParam As Integer
		
		Dim ret As Integer
		
		' SPI_SETSCREENSAVETIMEOUT takes the new timeout in seconds from uiParam; pvParam is not
		' used for this action and is passed as 0.
		uiAction = SPI_SETSCREENSAVETIMEOUT
		uiParam = lngScreensaveTimeout
		pvParam = 0
		
		' The flags 1 Or 2 = 3 save the value to the user profile and broadcast the change. The
		' return value, nonzero on success, is stored but not checked, and the ByRef argument is
		' never modified.
		ret = SystemParametersInfo(uiAction, uiParam, pvParam, SPIF_UPDATEINIFILE Or SPIF_SENDWININICHANGE)
		
	End Sub
	
	'
	Public Function IsLeapYear(ByRef iYear As Short) As Boolean
		
		Dim I As Short
		
		' Starts True and is only ever cleared, so a year counts as a leap year when divisible by
		' 400, or when divisible by 4 but not by 100.
		IsLeapYear = True
		
		' For 400, Mod 400 is 0, so True. For 300, Mod 400 is 300 and Mod 100 is 0, so False. For
		' 8, neither 400 nor 100 divides it and Mod 4 is 0, so True. For 7, Mod 4 is 3, so False.
		I = iYear Mod 400
		If I = 0 Then
			
		Else
			I = iYear Mod 100
			If I = 0 Then
				IsLeapYear = False
			Else
				I = iYear Mod 4
				If I = 0 Then
					
				Else
					IsLeapYear = False
				End If
			End If
		End If
		
	End Function
	
End Module
