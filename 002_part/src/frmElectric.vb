' Declares a partial Windows Forms class: its controls, its shared public state, its Win32
' imports, and its constructor and disposal. The controls cover port selection, timers, a graph
' area, CSV export and printing. Fields hold send and receive record counters, a NAK count, port
' and baud settings, and download date parts. Other code can read or set these between operations
' because they are public. The kernel32 profile functions read and write ini-style settings, and
' the comdlg32 functions drive a print dialog through a structure from basCommon.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmElectric
	Inherits System.Windows.Forms.Form

	'Windows フォーム デザイナで必要です。
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents mnuCopyright As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
	''' <summary>
	''' The _0 and _1 suffixes on this and later controls follow the VB6 control-array naming, where
	''' the number is the element index.
	''' </summary>
	Public WithEvents _lblWarning_0 As System.Windows.Forms.Label
	Public WithEvents _lblPort_0 As System.Windows.Forms.Label
	Public WithEvents _lblSignal_0 As System.Windows.Forms.Label
	Public WithEvents _lblTranceSignal_0 As System.Windows.Forms.Label
	Public WithEvents imgLogo As System.Windows.Forms.PictureBox
	Public WithEvents cmdStart As System.Windows.Forms.Button
	Public WithEvents _cmbPort_0 As System.Windows.Forms.ComboBox
	Public WithEvents _cmdEnd_0 As System.Windows.Forms.Button
	Public WithEvents cmdCreateCSV As System.Windows.Forms.Button
	Public dlgFileSaveSave As System.Windows.Forms.SaveFileDialog
	Public WithEvents SignalSwitch As System.Windows.Forms.Timer
	Public WithEvents PortMonitor As System.Windows.Forms.Timer
	Public WithEvents chkEconavi As System.Windows.Forms.CheckBox
	Public WithEvents _optMachine_1 As System.Windows.Forms.RadioButton
	Public WithEvents _optMachine_0 As System.Windows.Forms.RadioButton
	Public WithEvents frmEcoSlect As System.Windows.Forms.GroupBox
	Public WithEvents _SSTab_TabPage0 As System.Windows.Forms.TabPage
	Public WithEvents picBackExplanatory As System.Windows.Forms.PictureBox
	Public WithEvents picBackGraph As System.Windows.Forms.PictureBox
	Public WithEvents picBackValue As System.Windows.Forms.PictureBox
	Public WithEvents picValue As System.Windows.Forms.PictureBox
	Public WithEvents HScroll1 As System.Windows.Forms.HScrollBar
	Public WithEvents picExplanatory As System.Windows.Forms.PictureBox
	Public WithEvents picTarget As System.Windows.Forms.PictureBox
	Public WithEvents picGraph As System.Windows.Forms.Panel
	Public dlgPrintOpen As System.Windows.Forms.OpenFileDialog
	Public dlgPrintSave As System.Windows.Forms.SaveFileDialog
	Public dlgPrintFont As System.Windows.Forms.FontDialog
	Public dlgPrintColor As System.Windows.Forms.ColorDialog
	Public dlgPrintPrint As System.Windows.Forms.PrintDialog
	Public WithEvents _cmdEnd_1 As System.Windows.Forms.Button
	Public WithEvents cmdPrint As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents _cmbMonth_2 As System.Windows.Forms.ComboBox
	Public WithEvents _cmbMonth_1 As System.Windows.Forms.ComboBox
	Public WithEvents _cmbMonth_0 As System.Windows.Forms.ComboBox
	Public WithEvents _cmbYear_2 As System.Windows.Forms.ComboBox
	Public WithEvents _cmbYear_1 As System.Windows.Forms.ComboBox
	''' <summary>
	''' _dlgOpenDialog_1Open and _dlgOpenDialog_2Open use indexed names, and dlgOpenDialogOpen is
	''' the compatibility array type that addresses dialogs by index.
	''' </summary>
	Public _dlgOpenDialog_1Open As System.Windows.Forms.OpenFileDialog
	Public _dlgOpenDialog_2Open As System.Windows.Forms.OpenFileDialog
	Public dlgOpenDialogOpen As Microsoft.VisualBasic.Compatibility.VB6.OpenFileDialogArray

	'************************************************************************************************
	'　変数定義
	'************************************************************************************************

	Public m_nDLYear As Short
	''' <summary>
	''' A Byte holds 0 to 255, which is enough for month and day values, while the Short year above
	''' can reach 32767.
	''' </summary>
	Public m_bDLMonth As Byte '更新は月のカレントのみ（配列によりどの月かの設定）
	Public m_bDLDay As Byte
	Public m_blDLFlag As Boolean

	''' <summary>
	''' These are COM types from the Scripting runtime library, not System.IO types, so they follow
	''' COM lifetime rules.
	''' </summary>
	Public m_hFSO As Scripting.FileSystemObject
	Public m_hFile As Scripting.File
	''' <summary>
	''' Integer is 32-bit in VB.NET, so these counters and the file length can go up to
	''' 2,147,483,647.
	''' </summary>
	Public m_lngSendRecordNum As Integer
	Public m_lngSendMaxRecord As Integer
	Public m_lngRecvRecordNum As Integer
	Public m_lngRecvMaxRecord As Integer
	Public m_lngNakNum As Integer
	Public m_lngFileLength As Integer
	''' <summary>
	''' The array is declared without bounds, so it is Nothing until it is ReDim'd or assigned, and
	''' code must not index it before then.
	''' </summary>
	Private m_bytRecvData() As Byte
	Public m_ErrorFlag As Boolean
	Public m_strPortName As String
	Public m_strActiveCOM As String
	Public m_PortNumber As Short
	Public m_BaudRate As Integer
	Public m_FileName As String
	Public m_IniBlock As Byte
	Public m_BasicBaudRate As Integer
	Public m_CSVoutput As Short
	Private m_AppStart As Boolean
	Public m_AppDataPath As String
	''' <summary>
	''' Field initializers like this one run right after MyBase.New and before InitializeComponent,
	''' so the resource manager is ready during control setup.
	''' </summary>
	Public m_rsMiddleFilePass As System.Resources.ResourceManager = My.Resources.ResourceManager

	'************************************************************************************************
	'　定数定義 for electric graph
	'************************************************************************************************

	Private Const GRAPH_DISP As Byte = 1
	''' <summary>
	''' The two values differ (1 and 0), so one Byte argument can select the display path or the
	''' print path.
	''' </summary>
	Private Const GRAPH_PRINT As Byte = 0

	'************************************************************************************************
	' API宣言
	'************************************************************************************************
	' 正直、よくわからんけど書いておかないとエラーがでるので
	Private Declare Sub ZeroMemory Lib "kernel32" Alias "RtlZeroMemory" (ByVal Destination As Integer, ByVal Length As Integer)

	' iniファイルから項目要求数値を獲得する
	Private Declare Function GetPrivateProfileInt Lib "kernel32" Alias "GetPrivateProfileIntA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal nDefault As Integer, ByVal lpFileName As String) As Integer

	' iniファイルから項目要求文字列を獲得する
	Private Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal inifilename As String) As Integer

	' iniファイルの項目更新
	Private Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer

	' 印刷ダイアログのオプション設定のための宣言
	Private Declare Function PrintDlg Lib "comdlg32.dll" Alias "PrintDlgA" (ByRef pPrintdlg As basCommon.PrintDlg) As Integer
	''' <summary>
	''' After PrintDlg returns zero, CommDlgExtendedError tells a user cancel (result 0) from a real
	''' dialog error (nonzero). PrintDlg takes its structure ByRef so the dialog can write the
	''' chosen settings back.
	''' </summary>
	Private Declare Function CommDlgExtendedError Lib "comdlg32.dll" () As Integer

	''' <summary>
	''' This attribute makes the debugger step over the constructor.
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()> _
	Public Sub New()
		' The base Form constructor must run first; only after it come the field initializers and
		' then control setup in InitializeComponent.
		MyBase.New()
		InitializeComponent()
	End Sub

	'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
		' components stays Nothing when no component needs a container, and when Disposing is
		' False (the finalizer path) managed objects are not touched.
		If Disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		' The base Dispose runs on both branches, so the form's own resources are released whether
		' or not components existed.
		MyBase.Dispose(Disposing)
	End Sub

End Class
