' Finds which COM port the USB serial device is on and selects it in the three port combo boxes of
' frmElectric. Get_Port drives the sequence. First, GetDeviceName walks the device's instance
' subkeys under HKEY_LOCAL_MACHINE and lets GetCOMPortName store a "PortName" value into the
' form's m_strPortName. Then CheckCOMPort searches HARDWARE\DEVICEMAP\SERIALCOMM through
' myEnumValueName and RegGetValue and overwrites that name with the mapped port. GetDeviceName
' must run before CheckCOMPort because it sets the shared m_nOSVersion that CheckCOMPort tests.
Option Strict Off
Option Explicit On

Imports Microsoft
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.Compatibility.VB6

Module basRegistry

    'Windows構造体は変更される可能性が大きいため、ここでのみその名前を使用します。VB6の構造体と整列を乱さないよう特定コードを追加

    Private m_bfOSVersion As OSVERSIONINFO    'OSタイプ情報

    Public Structure FILETIME
        Dim dwLowDateTime As Integer
        Dim dwHighDateTime As Integer
    End Structure

    ''' <summary>
    ''' Layout passed to GetVersionEx. By the Win32 contract, dwOSVersionInfoSize must hold the
    ''' structure's byte size before the call.
    ''' </summary>
    Public Structure OSVERSIONINFO
        Dim dwOSVersionInfoSize As Integer
        Dim dwMajorVersion As Integer
        Dim dwMinorVersion As Integer
        Dim dwBuildNumber As Integer
        Dim dwPlatformId As Integer
        <VBFixedString(128), MarshalAs(UnmanagedType.ByValArray, SizeConst:=128)> Public szCSDVersion() As Char
    End Structure

    '(rev45)追加
    ' Reserved Key Handles.
    Public Const HKEY_CLASSES_ROOT As Integer = &H80000000
    ''' <summary>
    ''' The root handles have the high bit set, so each literal is a negative Integer, for example
    ''' &amp;H80000002 is -2147483646.
    ''' </summary>
    Public Const HKEY_CURRENT_USER As Integer = &H80000001
    Public Const HKEY_CURRENT_CONFIG As Integer = &H80000005
    Public Const HKEY_DYN_DATA As Integer = &H80000006
    Public Const HKEY_LOCAL_MACHINE As Integer = &H80000002
    Public Const HKEY_USERS As Integer = &H80000003

    ' Return Value.
    Public Const ERROR_SUCCESS As Short = 0

    '
    ' Access Types
    ' I'm including more than I need here because I
    ' tried to port all of the API available for the registry
    Private Const KEY_QUERY_VALUE As Integer = &H1 '  Required to query the value of a Reg Key
    Private Const KEY_ENUMERATE_SUB_KEYS As Integer = &H8 '  Required to enumerate the subkeys and get indexing values.
    Private Const KEY_NOTIFY As Integer = &H10
    Private Const KEY_CREATE_SUB_KEY As Integer = &H4 ' Required create subkeys under a key

    Private Const KEY_CREATE_LINK As Integer = &H20 ' No VB Analog
    Private Const KEY_SET_VALUE As Integer = &H2 ' For Create, delete, write key values
    ''' <summary>
    ''' Is the OR of the six rights &amp;H1 through &amp;H20: 1 + 2 + 4 + 8 + &amp;H10 + &amp;H20 =
    ''' &amp;H3F.
    ''' </summary>
    Private Const KEY_ALL_ACCESS As Integer = &H3F ' Full Access for queries, sets, creates,enums, notifications, ext
    ''' <summary>
    ''' Combines query, enumerate and notify: 1 + 8 + &amp;H10 = &amp;H19. KEY_WRITE combines set
    ''' value and create subkey: 2 + 4 = 6.
    ''' </summary>
    Private Const KEY_READ As Integer = &H19
    Private Const KEY_WRITE As Integer = &H6


    '
    ' Registry Data Types
    Private Const REG_NONE As Integer = 0 '  No value type
    Private Const REG_SZ As Integer = 1 '  Unicode nul terminated string
    Private Const REG_EXPAND_SZ As Integer = 2 '  Unicode nul terminated string
    ' (with environment variable references)
    Private Const REG_BINARY As Integer = 3 '  Free form binary
    Private Const REG_DWORD As Integer = 4 '  32-bit number
    Private Const REG_DWORD_LITTLE_ENDIAN As Integer = 4 '  32-bit number (same as REG_DWORD)
    Private Const REG_DWORD_BIG_ENDIAN As Integer = 5 '  32-bit number
    Private Const REG_LINK As Integer = 6 '  Symbolic Link (unicode)
    Private Const REG_MULTI_SZ As Integer = 7 '  Multiple Unicode strings
    Private Const REG_RESOURCE_LIST As Integer = 8 '  Resource list in the resource map
    Private Const REG_FULL_RESOURCE_DESCRIPTOR As Integer = 9
    Private Const REG_RESOURCE_REQUIREMENTS_LIST As Integer = 10


    '
    ' Key creation/open disposition
    Private Const REG_OPTION_NON_VOLATILE As Integer = 0
    Private Const REG_OPTION_VOLATILE As Integer = 1

    Private Const UninstReg As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall"
    Public Const REG_ECONAVI_APP As String = "ECONONAVIT2"

    ''' <summary>
    ''' ANSI entry point, used only by delRegkey. The Win32 function deletes a key only when it has
    ''' no subkeys of its own.
    ''' </summary>
    Private Declare Function RegDeleteKey Lib "ADVAPI32" Alias "RegDeleteKeyA" (ByVal hKey As Integer, ByVal lpSubKey As String) As Integer
    Private Declare Function SHGetValue Lib "SHLWAPI.DLL" Alias "SHGetValueA" (ByVal hKey As Integer, ByVal pszSubKey As String, ByVal pszValue As String, ByRef pdwType As Integer, ByRef pvData As Long, ByRef pcbData As Integer) As Integer

    Private Declare Function RegEnumValue Lib "advapi32.dll" Alias "RegEnumValueA" (ByVal hKey As Integer, ByVal dwIndex As Integer, ByVal lpValueName As String, ByRef lpcbValueName As Integer, ByRef lpReserved As Integer, ByRef lpType As Integer, ByRef lpData As Long, ByRef lpcbData As Integer) As Integer
    Private Declare Function GetVersionEx Lib "kernel32" Alias "GetVersionExA" (ByRef lpVersionInfo As OSVERSIONINFO) As Integer

    Dim m_strSubKeyData As String
    ''' <summary>
    ''' Major OS version, set by GetDeviceName from Environment.OSVersion. It stays 0 until then, so
    ''' calling CheckCOMPort first makes it return False.
    ''' </summary>
    Dim m_nOSVersion As Short

    'USB COM ポートを取得します
    '戻り値 0:成功、それ以外:失敗
    Function Get_Port(ByVal FrmElectric As frmElectric) As Short
        '（rev20)2010.02.14

        Dim Rtn As Short = -1
        ' Rtn becomes 0 only when a combo item matching the final port name is found. Every other
        ' path returns -1, including the COM1 fallback below.
        With FrmElectric
            Dim PortIndex As Short
            Dim ShortIndex As Short
            Dim i As Short
            Dim StrMsg As String


            '戻り値変数を初期化する

            '取得したCOM名が有効な場合
            If GetDeviceName(FrmElectric) Then
                '登録されたCOM名の妥当性チェックをする
                If CheckCOMPort(FrmElectric) Then

                    ' ｺﾝﾎﾞﾎﾞｯｸｽのIndexにｾｯﾄする
                    i = CShort(Val(Mid(.m_strPortName, 4)) - 1)
                    'この機器では合計19Portまでしか確認していないことから応急処置
                    If i > 255 Then
                        ' With the cap, the added items stop at "COM256".
                        i = 255 'この数字はこの機器のportが認識可能な最大数と思われる
                    End If
                    ' Indices 0 to 18 stand for COM1 to COM19, the range SetComboList also
                    ' accepts, so only higher indices get new items. For "COM23", i = 22 and the
                    ' loop adds "COM20" through "COM23" to all three combos.
                    If i > 18 Then
                        For PortIndex = (19) To i
                            StrMsg = "COM" & PortIndex + 1
                            .cmbPort(0).Items.Add((StrMsg))
                            .cmbPort(1).Items.Add((StrMsg))
                            .cmbPort(2).Items.Add((StrMsg))
                        Next
                    End If

                    ' The first item whose text equals the port name selects that index in all
                    ' three combos. Its signal labels are painted with OLE colour &HFF00, which is
                    ' green because OLE values are &HBBGGRR.
                    For ShortIndex = (0) To i
                        If (GetItemString(.cmbPort(0), ShortIndex) = .m_strPortName) Then
                            .cmbPort(0).SelectedIndex = ShortIndex
                            .lblTranceSignal(0).BackColor = ColorTranslator.FromOle(&HFF00)
                            .cmbPort(1).SelectedIndex = ShortIndex
                            .lblTranceSignal(1).BackColor = ColorTranslator.FromOle(&HFF00)
                            .cmbPort(2).SelectedIndex = ShortIndex
                            .lblTranceSignal(2).BackColor = ColorTranslator.FromOle(&HFF00)
                            Rtn = 0
                            Exit For
                        End If
                    Next ShortIndex

                    ' もし何もﾋｯﾄしなかったら
                    If .cmbPort(0).SelectedIndex < 0 Then
                        ' Reached only when combo 0 still has no selection. The name is reset to
                        ' COM1, and SetComboList then selects index 0.
                        .m_strPortName = "COM1"
                        SetComboList(FrmElectric)
                    End If
                Else
                    '     取得したCOM名が無効な場合
                    MsgBox(My.Resources.ResourceManager.GetString("str" & ID_WARNING_MSG_PORT_NOCONNECT), MsgBoxStyle.Critical, My.Resources.ResourceManager.GetString("str" & ID_WARNING_MSG_TITLE))
                    ' m_strPortName still holds what GetDeviceName stored, or what the form
                    ' already had. SetComboList selects it if it is COM1 to COM19, and index 0
                    ' otherwise.
                    Call SetComboList(FrmElectric)
                    GoTo Get_Port_Exit
                End If
            Else
                ' USB COM名が取得出来なかった場合
                MsgBox(My.Resources.ResourceManager.GetString("str" & ID_WARNING_MSG_PORT_NOCONNECT), MsgBoxStyle.Critical, My.Resources.ResourceManager.GetString("str" & ID_WARNING_MSG_TITLE))
                Call SetComboList(FrmElectric)
                GoTo Get_Port_Exit
            End If
        End With
Get_Port_Exit:
        Get_Port = Rtn

    End Function

    ''' <summary>
    ''' "COM7" gives index 6. A number above 19, or text without digits (Val gives 0, so -1), falls
    ''' back to index 0. On Error Resume Next lets a combo with too few items be skipped without
    ''' stopping the other two.
    ''' </summary>
    Private Sub SetComboList(ByVal FrmElectric As frmElectric)
        '（rev20)2010.02.14
        On Error Resume Next
        With FrmElectric
            Dim PortIndex As Short

            PortIndex = CShort(Val(Mid(.m_strPortName, 4)) - 1)
            If (PortIndex > 18) Then
                PortIndex = 0
            ElseIf (PortIndex < 0) Then
                PortIndex = 0
            End If

            .cmbPort(0).SelectedIndex = PortIndex
            .cmbPort(1).SelectedIndex = PortIndex
            .cmbPort(2).SelectedIndex = PortIndex
        End With

    End Sub

    'USB COM の Registry のディバイス名を取得する
    'レジストリーへのアクセスできた場合（失敗した場合) false を返す
    Public Function GetDeviceName(ByVal frmElectric As frmElectric) As Boolean
        ' Every exception ends in the catch blocks with False. This includes the one raised when
        ' OpenSubKey returns Nothing for a missing key.
        Try
            Dim n As Integer = 0
            GetDeviceName = False

            Dim USBKEY_HOME As Integer = HKEY_LOCAL_MACHINE

            ' OSを識別後ろにVIDとPIDをレジストリにあわせて記載していること
            '(rev46)追加
            Dim objOS As OperatingSystem = Environment.OSVersion
            m_nOSVersion = CShort(objOS.Version.Major)
            Dim subkey_pt As String

            '(rev5.2.1.1)
            If m_nOSVersion >= 6 Then
                subkey_pt = "SYSTEM\CurrentControlSet\Enum\USB\VID_0482&PID_0500"
                GetDeviceName = True
            ElseIf m_nOSVersion >= 5 Then
                subkey_pt = "SYSTEM\CurrentControlSet\Enum\USB\Vid_0482&Pid_0500"
                GetDeviceName = True
            Else
                subkey_pt = "Enum\ITF_BUS\ITF_0002"
            End If

            Dim reg2 As RegistryKey = Registry.LocalMachine.OpenSubKey(subkey_pt)
            Dim busName As String
            If 0 = reg2.SubKeyCount Then
                reg2.Close()
                Exit Function
            End If

            ' Tries each instance subkey in GetSubKeyNames order. The loop stops at the first
            ' subkey that gives a PortName, or once n reaches the subkey count.
            Do
                m_strSubKeyData = New String(Chr(0), 256)
                If reg2.SubKeyCount <= n Then
                    reg2.Close()
                    Exit Function
                End If
                ' 一番上のSubKeyの名前を返す
                m_strSubKeyData = CStr(reg2.GetSubKeyNames.GetValue(n))

                busName = ""
                ' From major version 5 on, PortName sits in the instance's "Device Parameters"
                ' subkey. Older systems keep it on the instance key itself.
                If m_nOSVersion < 5 Then
                    busName = subkey_pt & "\" & (m_strSubKeyData)
                Else
                    busName = subkey_pt & "\" & (m_strSubKeyData) & "\Device Parameters"
                End If
                If GetCOMPortName(busName, frmElectric) Then
                    GetDeviceName = True
                    Exit Do
                End If


                n = n + 1
            Loop

            reg2.Close()

        Catch ex As ArgumentNullException
            GetDeviceName = False
        Catch ex As ObjectDisposedException
            GetDeviceName = False
        Catch ex As System.Security.SecurityException
            GetDeviceName = False
        Catch ex As Exception
            GetDeviceName = False
        End Try

    End Function


    'USB COM番号の取得
    '戻り:成功(true),失敗(false)
    Public Function GetCOMPortName(ByVal strDeviceName As String, ByVal frmElectric As frmElectric) As Boolean

        ' True only when the key has values and a "PortName" value exists. A missing key leaves
        ' reg1 as Nothing, and the resulting exception becomes False.
        GetCOMPortName = False
        Try
            Dim n As Short
            Dim reg1 As RegistryKey = Registry.LocalMachine.OpenSubKey( _
                                                        strDeviceName)

            If 0 = reg1.ValueCount Then
                reg1.Close()
                Exit Function
            End If
            Dim strWk As String = New String(Chr(0), 256)
            strWk = CStr(reg1.GetValue("PortName"))
            reg1.Close()

            ' CStr of a missing value gives Nothing, which is how an absent PortName is detected.
            If strWk Is Nothing Then
                Exit Function
            Else
                frmElectric.m_strPortName = strWk
                ' The digits after "COM" give n = number - 1, so "COM5" gives 4. COM1, COM0 and
                ' text without a number (Val 0, n = -1) are all stored as "COM1".
                n = CShort(Val(Mid(frmElectric.m_strPortName, 4)) - 1)
                If n <= 0 Then frmElectric.m_strPortName = "COM1"
                GetCOMPortName = True
            End If

        Catch ex As ArgumentNullException
            GetCOMPortName = False
        Catch ex As ObjectDisposedException
            GetCOMPortName = False
        Catch ex As System.Security.SecurityException
            GetCOMPortName = False
        Catch ex As Exception
            GetCOMPortName = False
        End Try


    End Function

    '指定されたコムポートがUSB COMポートであることを確認する
    '戻り値 True:USB COMポートあり False:なし
    '引数 FrmElectric：ターゲットフォーム
    Public Function CheckCOMPort(ByVal frmElectric As frmElectric) As Boolean
        Dim ShortIndex As Integer
        Dim strEnumName(-1) As String
        Dim Counter As Integer
        Dim Index As Short
        Dim strWk As String
        Dim strPortName As String = Nothing

        CheckCOMPort = False

        ' Below major version 5 no SERIALCOMM search happens, and the result stays False.
        If m_nOSVersion < 5 Then
        Else
            Counter = myEnumValueName(strEnumName)
            For ShortIndex = 0 To Counter - 1
                strWk = UCase(strEnumName(ShortIndex))
                ' InStr returns a 1-based position or 0, so any non-zero Index means the
                ' upper-cased name contains the marker. The first such name wins.
                Index = InStr(strWk, "PMD47BVRCOM64")
                If Index Then
                    strPortName = RTrim(strEnumName(ShortIndex))
                    CheckCOMPort = True
                    Exit For
                End If
            Next ShortIndex
            If CheckCOMPort = True Then
                ' The value's data under SERIALCOMM is the port name, and the port name and
                ' the active port are set to the same text.
                frmElectric.m_strPortName = CStr(RegGetValue(HKEY_LOCAL_MACHINE, "HARDWARE\DEVICEMAP\SERIALCOMM", strPortName, REG_SZ, ""))
                frmElectric.m_strActiveCOM = frmElectric.m_strPortName
            End If
        End If
    End Function

    ''' <summary>
    ''' Fills the array with every value name under SERIALCOMM and returns how many there are.
    ''' With no key or no values it returns 0 and leaves the array as passed. Exceptions are not
    ''' caught here and reach the caller.
    ''' </summary>
    Private Function myEnumValueName(ByRef strlpEnumValueName() As String) As Integer
        Dim Counter As Integer
        Dim var As String

        Dim reg1 As RegistryKey = Registry.LocalMachine.OpenSubKey("HARDWARE\DEVICEMAP\SERIALCOMM")
        If reg1 Is Nothing Then Return 0

        If reg1.ValueCount = 0 Then
            'reg1が無効
        Else
            ' ReDim Preserve grows the array one slot per name before the assignment. Three names
            ' end with bounds 0 to 2 and Counter = 3.
            For Each var In reg1.GetValueNames()
                'レジストリのコムポートバリューを配列にリストする
                ReDim Preserve strlpEnumValueName(Counter)
                strlpEnumValueName(Counter) = var
                Counter = Counter + 1
            Next
        End If
        reg1.Close()
        myEnumValueName = Counter

    End Function

    '指定されたレジストリから値を取得する
    'USBが存在しない場合-1を返す
    'レジストリが存在しない場合-2を返す
    Public Function RegGetValue(ByRef lnghInKey As Integer, ByVal strSubKey As String, ByVal strValName As String, ByRef lngType As Integer, ByVal varDefault As Object) As Object
        Dim varTemp As Object
        Dim lngRetVal As Integer
        Dim strRValue As String

        ' Any type other than REG_SZ, or a failed string read, returns varDefault unchanged.
        ' lnghInKey is not passed on, because RegGetValue_String always opens under
        ' Registry.LocalMachine.
        varTemp = varDefault

        Select Case lngType

            Case REG_SZ
                ' 256-NUL buffer that RegGetValue_String overwrites when the value exists.
                strRValue = New String(Chr(0), 256)
                lngRetVal = RegGetValue_String(strSubKey, strValName, strRValue)
                ' 0 also comes back when the key has no values at all, and then the unchanged NUL
                ' buffer is returned.
                If lngRetVal = 0 Then varTemp = strRValue
        End Select

        RegGetValue = varTemp

    End Function

    '指定のレジストリを削除する
    '(rev54)追加
    Private Function delRegkey(ByRef pSubkey As String) As Integer

        Dim rtn As Integer = -1
        Dim rnghKey As Integer = HKEY_LOCAL_MACHINE
        ' RegDeleteKeyA returns ERROR_SUCCESS (0) on success and a Win32 error code otherwise.
        ' Every non-zero code is folded into -1.
        Dim ret As Integer = RegDeleteKey(rnghKey, pSubkey)
        If 0 = ret Then rtn = 0

        Return rtn

    End Function

    ''' <summary>
    ''' Returns 0 when the value was read or the key has no values. It returns -1 when the key or
    ''' the value is missing, because a missing key raises NullReferenceException on reg1. Any other
    ''' exception gives -2.
    ''' </summary>
    Private Function RegGetValue_String(ByVal strSubKey As String, ByVal strValName As String, ByRef strRegName As String) As Integer

        Dim rtn As Integer = 0

        Try
            Dim reg1 As RegistryKey = Registry.LocalMachine.OpenSubKey(strSubKey)

            If reg1.ValueCount = 0 Then
                reg1.Close()
                Return rtn
            Else
                strRegName = CStr(reg1.GetValue(strValName))     '(rev5.2.1.1)
                If strRegName Is Nothing Then
                    rtn = -1
                End If
            End If
            reg1.Close()

        Catch nullEx As NullReferenceException
            ' Exceptionをcatchした時の処理
            rtn = -1
            'エラーのない形で終わるのだが
            '環境によってバリューの有無が発生する
            '有が正常	低PCは不明
            '無が正常	low170	4
        Catch ex As Exception
            rtn = -2
        End Try

        Return rtn

    End Function

End Module
