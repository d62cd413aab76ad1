' Provides small Windows helpers: the OS version as one integer, and the path of a shell special
' folder. getWindowsFolder passes a CSIDL_ code to SHGetFolderPath with a preallocated ANSI buffer
' and trims the result at its first NUL. Any result other than success falls back to the
' application's own directory. getWindowsVersion reads System.Environment.OSVersion. The module
' keeps no state between calls, so the functions can be called in any order.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Module basUtil
	
	' ********************************************************************************
	' ＯＳのバージョンを取得するAPI
	' ********************************************************************************
	Private Structure OSVERSIONINFO
		Dim dwOSVersionInfoSize As Integer
		Dim dwMajorVersion As Integer
		Dim dwMinorVersion As Integer
		Dim dwBuildNumber As Integer
		Dim dwPlatformId As Integer
		<VBFixedString(128),System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=128)> Dim szCSDVersion() As Char
	End Structure
	
	''' <summary>
	''' Extends the layout above with service-pack numbers, a suite bitmask and a product type. Each
	''' VER_SUITE_ constant below is a single bit that fits that mask.
	''' </summary>
	Private Structure OSVERSIONINFOEX
		Dim dwOSVersionInfoSize As Integer
		Dim dwMajorVersion As Integer
		Dim dwMinorVersion As Integer
		Dim dwBuildNumber As Integer
		Dim dwPlatformId As Integer
		<VBFixedString(128),System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=128)> Dim szCSDVersion() As Char
		'   --- following 5 lines new for OSVERSIONINFOEX
		Dim wServicePackMajor As Short
		Dim wServicePackMinor As Short
		Dim wSuiteMask As Short
		Dim wProductType As Byte
		Dim wReserved As Byte
	End Structure
	
	Private Const VER_NT_WORKSTATION As Integer = 1
	Private Const VER_NT_SERVER As Integer = 3
	''' <summary>
	''' This is the high bit, &amp;H80000000, written as a signed Integer, which is why the value is
	''' negative.
	''' </summary>
	Private Const VER_SERVER_NT As Integer = -2147483648
	Private Const VER_WORKSTATION_NT As Integer = 1073741824
	
	Private Const VER_SUITE_SMALLBUSINESS As Integer = 1
	Private Const VER_SUITE_ENTERPRISE As Integer = 2
	Private Const VER_SUITE_BACKOFFICE As Integer = 4
	Private Const VER_SUITE_COMMUNICATIONS As Integer = 8
	Private Const VER_SUITE_TERMINAL As Integer = 16
	Private Const VER_SUITE_SMALLBUSINESS_RESTRICTED As Integer = 32
	Private Const VER_SUITE_EMBEDDEDNT As Integer = 64
	Private Const VER_SUITE_DATACENTER As Integer = 128
	Private Const VER_SUITE_SINGLEUSERTS As Integer = 256
	Private Const VER_SUITE_PERSONAL As Integer = 512
	Private Const VER_SUITE_BLADE As Integer = 1024
	
	Private Const VER_PLATFORM_WIN32s As Short = 0
	Private Const VER_PLATFORM_WIN32_WINDOWS As Short = 1 ' Win98は終わった OSですが '
	Private Const VER_PLATFORM_WIN32_NT As Short = 2
	
	Private Declare Function GetVersionEx Lib "KERNEL32"  Alias "GetVersionExA"(ByRef lpVersionInformation As OSVERSIONINFO) As Integer
	''' <summary>
	''' Declares the same ANSI entry point a second time, taking the larger structure by reference
	''' so the API can fill the extra fields.
	''' </summary>
	Private Declare Function GetVersionExEX Lib "KERNEL32"  Alias "GetVersionExA"(ByRef lpVersionInformation As OSVERSIONINFOEX) As Integer
	Private Const S_OK As Integer = 0
	Private Const S_FALSE As Integer = 1
	''' <summary>
	''' This is an HRESULT in hex. As a 32-bit Integer literal it is negative, so it compares equal
	''' to the signed value that SHGetFolderPath returns.
	''' </summary>
	Private Const E_INVALIDARG As Integer = &H80070057
	
	' ********************************************************************************
	' ＯＳがきめた フォルダ名を取得するAPI
	' ********************************************************************************
	
	Public Const CSIDL_DESKTOP As Integer = &H0S
	Public Const CSIDL_INTERNET As Integer = &H1S
	Public Const CSIDL_PROGRAMS As Integer = &H2S
	Public Const CSIDL_CONTROLS As Integer = &H3S
	Public Const CSIDL_PRINTERS As Integer = &H4S
	Public Const CSIDL_PERSONAL As Integer = &H5S
	Public Const CSIDL_FAVORITES As Integer = &H6S
	Public Const CSIDL_STARTUP As Integer = &H7S
	Public Const CSIDL_RECENT As Integer = &H8S
	Public Const CSIDL_SENDTO As Integer = &H9S
	Public Const CSIDL_BITBUCKET As Integer = &HAS
	Public Const CSIDL_STARTMENU As Integer = &HBS
	Public Const CSIDL_MYMUSIC As Integer = &HDS
	Public Const CSIDL_MYVIDEO As Integer = &HES
	Public Const CSIDL_DESKTOPDIRECTORY As Integer = &H10S
	Public Const CSIDL_DRIVES As Integer = &H11S
	Public Const CSIDL_NETWORK As Integer = &H12S
	Public Const CSIDL_NETHOOD As Integer = &H13S
	Public Const CSIDL_FONTS As Integer = &H14S
	Public Const CSIDL_TEMPLATES As Integer = &H15S
	Public Const CSIDL_APPDATA As Integer = &H1AS
	Public Const CSIDL_PRINTHOOD As Integer = &H1BS
	Public Const CSIDL_LOCAL_APPDATA As Integer = &H1CS
	Public Const CSIDL_ALTSTARTUP As Integer = &H1DS
	Public Const CSIDL_INTERNET_CACHE As Integer = &H20S
	Public Const CSIDL_COOKIES As Integer = &H21S
	Public Const CSIDL_COMMON_APPDATA As Integer = &H23S '    All Users\Application Data #
	Public Const CSIDL_HISTORY As Integer = &H22S
	Public Const CSIDL_WINDOWS As Integer = &H24S
	Public Const CSIDL_SYSTEM As Integer = &H25S
	Public Const CSIDL_PROGRAM_FILES As Integer = &H26S
	Public Const CSIDL_MYPICTURES As Integer = &H27S
	Public Const CSIDL_PROFILE As Integer = &H28S
	Public Const CSIDL_ADMINTOOLS As Integer = &H30S
	Public Const CSIDL_CONNECTIONS As Integer = &H31S
	Public Const CSIDL_COMMON_PICTURES As Integer = &H36S
	Private Const CSIDL_FLAG_CREATE As Integer = &H8000 '    (force creation of requested folder if it doesn't exist yet)
	Private Const SHGFP_TYPE_CURRENT As Short = 0 '   current value for user, verify it exists
	Private Const SHGFP_TYPE_DEFAULT As Short = 1 '   default value, may not exist
	''' <summary>
	''' Sets the length of the path buffer handed to SHGetFolderPath.
	''' </summary>
	Private Const MAX_PATH As Short = 260
	''' <summary>
	''' ANSI declaration: the String is marshaled as a writable character buffer, so the caller must
	''' allocate it before the call.
	''' </summary>
	Private Declare Function SHGetFolderPath Lib "shfolder"  Alias "SHGetFolderPathA"(ByVal hwndOwner As Integer, ByVal nFolder As Integer, ByVal hToken As Integer, ByVal dwFlags As Integer, ByVal pszPath As String) As Integer
	Private Declare Function GetLongPathName Lib "KERNEL32"  Alias "GetLongPathNameA"(ByVal lpszShortPath As String, ByVal lpszLongPath As String, ByVal cchBuffer As Integer) As Integer
	
	' ******************************************************************
	'
	' OSのバージョンを整数で返す
	'
	' 引き数：なし
	'
	' 戻り値：OSのバージョン(Windows95:400 Windows98:410  WindowsMe:490 WindowsNT:400　
	'         Windows2000:500 WindowsXP:501 WindowsVista:600
	'
	'******************************************************************
	Function getWindowsVersion() As Integer
		
		With System.Environment.OSVersion
			getWindowsVersion = 0 ' 取得失敗
			' Combines major and minor into one number, e.g. version 6.1 gives 6 * 100 + 1 = 601.
			getWindowsVersion = .Version.Major * 100 + .Version.Minor
		End With
		
	End Function
	
	' LOWORD : WORD のLOWを抽出
	' <IN > :  dwVal ( WORD )
	' <OUT> :  抽出値( WORD )
	Private Function fLoWord(ByVal dwValue As Integer) As Integer
		' Keeps only the low 16 bits, e.g. &H12345678 gives &H5678.
		fLoWord = dwValue And 65535
	End Function
	
	' ＮＵＬＬ終端文字列 から VB文字列　に変換
	' <IN >：ＮＵＬＬあり文字列
	' <OUT>：ＮＵＬＬなし文字列
	Private Function fNullCut(ByVal myString As String) As String
		Dim lngZero As Integer
		
		Dim workString As String
		workString = myString
		' InStr returns the position of the first NUL, or 0 when there is none. In that case the
		' whole string is kept, and Trim then strips spaces at both ends either way.
		lngZero = InStr(myString, vbNullChar)
		If lngZero > 0 Then
			workString = Left(myString, lngZero - 1)
		End If
		fNullCut = Trim(workString)
	End Function
	
	
	''' <summary>
	''' Returns the current path of the special folder named by a CSIDL_ code, with no trailing NULs
	''' or spaces.
	''' </summary>
	Public Function getWindowsFolder(ByRef lngCSIDL As Integer) As String
		Dim sPath As String
		Dim lRet As Integer
		
		' Fills the buffer with MAX_PATH NULs so the API has room to write into, and so a NUL
		' follows any shorter path.
		sPath = New String(vbNullChar, MAX_PATH)
		
		' Passes no owner window and a zero token, and asks for the folder's current value rather
		' than its default.
		lRet = SHGetFolderPath(0, lngCSIDL, 0, SHGFP_TYPE_CURRENT, sPath)
		
		Select Case lRet
			Case S_OK ' 戻って来た文字列を最初のヌルまで
				' Cuts at the first NUL the API left after the path, e.g. "C:\Windows" followed by
				' NULs gives "C:\Windows".
				sPath = Left(sPath, InStr(1, sPath, vbNullChar, CompareMethod.Binary) - 1)
				getWindowsFolder = RTrim(sPath)
			' S_FALSE, an invalid folder code and any other result all return the executable's
			' directory, so callers get a directory path rather than an error.
			Case S_FALSE
				getWindowsFolder = My.Application.Info.DirectoryPath
			Case E_INVALIDARG
				getWindowsFolder = My.Application.Info.DirectoryPath
			Case Else
				getWindowsFolder = My.Application.Info.DirectoryPath
		End Select
		
	End Function
End Module
