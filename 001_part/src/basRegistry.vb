' Finds the serial port of a USB device by reading the Windows registry and shows it in a form's
' port combo box. Get_Port drives the process: GetDeviceName walks the device's USB enumeration
' subkeys, and GetCOMPortName reads each one's PortName value. CheckCOMPort then searches
' HARDWARE\DEVICEMAP\SERIALCOMM for a matching value name and reads its data through RegGetValue
' and RegGetValue_String. Each successful read overwrites the form's m_strPortName, so the last
' step that succeeds decides the port. GetDeviceName must run before CheckCOMPort because it sets
' the module-level m_nOSVersion that CheckCOMPort tests.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.Win32
Module basRegistry
    '***********************************************************************************
    Structure FILETIME
        Dim dwLowDateTime As Integer
        Dim dwHighDateTime As Integer
    End Structure

    ''' <summary>
    ''' Layout of the Win32 OSVERSIONINFO structure; szCSDVersion is marshaled as a fixed
    ''' 128-character array so the structure size matches the native one.
    ''' </summary>
    Structure OSVERSIONINFO
        Dim dwOSVersionInfoSize As Integer
        Dim dwMajorVersion As Integer
        Dim dwMinorVersion As Integer
        Dim dwBuildNumber As Integer
        Dim dwPlatformId As Integer
        <VBFixedString(128), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=128)> Dim szCSDVersion() As Char
    End Structure

    '***********************************************************************************

    Public Const HKEY_CLASSES_ROOT As Integer = &H80000000
    ''' <summary>
    ''' Predefined Win32 root key handles, held as Integer, so these hex literals with the top bit
    ''' set are negative values.
    ''' </summary>
    Public Const HKEY_CURRENT_USER As Integer = &H80000001
    Public Const HKEY_CURRENT_CONFIG As Integer = &H80000005
    Public Const HKEY_DYN_DATA As Integer = &H80000006
    Public Const HKEY_LOCAL_MACHINE As Integer = &H80000002
    Public Const HKEY_USERS As Integer = &H80000003

    Public Const ERROR_SUCCESS As Short = 0

    ''' <summary>
    ''' Win32 registry access-right masks; the combined rights are sums of the single ones, e.g.
    ''' KEY_READ &amp;H19 = QUERY_VALUE 1 + ENUMERATE_SUB_KEYS 8 + NOTIFY &amp;H10, and KEY_WRITE 6
    ''' = SET_VALUE 2 + CREATE_SUB_KEY 4.
    ''' </summary>
    Private Const KEY_QUERY_VALUE As Integer = &H1
    Private Const KEY_ENUMERATE_SUB_KEYS As Integer = &H8
    Private Const KEY_NOTIFY As Integer = &H10
    Private Const KEY_CREATE_SUB_KEY As Integer = &H4
    Private Const KEY_CREATE_LINK As Integer = &H20
    Private Const KEY_SET_VALUE As Integer = &H2
    Private Const KEY_ALL_ACCESS As Integer = &H3F
    Private Const KEY_READ As Integer = &H19
    Private Const KEY_WRITE As Integer = &H6

    ''' <summary>
    ''' Win32 registry value type codes; REG_DWORD and REG_DWORD_LITTLE_ENDIAN share the code 4, and
    ''' RegGetValue reads a value only for REG_SZ.
    ''' </summary>
    Private Const REG_NONE As Integer = 0
    Private Const REG_SZ As Integer = 1
    Private Const REG_EXPAND_SZ As Integer = 2
    Private Const REG_BINARY As Integer = 3
    Private Const REG_DWORD As Integer = 4
    Private Const REG_DWORD_LITTLE_ENDIAN As Integer = 4
    Private Const REG_DWORD_BIG_ENDIAN As Integer = 5
    Private Const REG_LINK As Integer = 6
    Private Const REG_MULTI_SZ As Integer = 7
    Private Const REG_RESOURCE_LIST As Integer = 8
    Private Const REG_FULL_RESOURCE_DESCRIPTOR As Integer = 9
    Private Const REG_RESOURCE_REQUIREMENTS_LIST As Integer = 10

    Private Const REG_OPTION_NON_VOLATILE = 0
    Private Const REG_OPTION_VOLATILE = 1

    Private m_bfOSVersion As OSVERSIONINFO
    ''' <summary>
    ''' Name of the USB subkey currently examined by the loop in GetDeviceName.
    ''' </summary>
    Private m_strSubKeyData As String
    ''' <summary>
    ''' Windows major version, written only by GetDeviceName and read by CheckCOMPort; until
    ''' GetDeviceName runs it is 0, which makes CheckCOMPort return False.
    ''' </summary>
    Private m_nOSVersion As Short
    '***********************************************************************************

    '***********************************************************************************
    '    ＣＯＭポート設定
    '***********************************************************************************
    Public Function Get_Port(ByRef frmPic As frmPicture) As Short
        Dim i As Short              '
        Dim j As Short              '
        Dim nRunResult As Short     '動作終了コード
        Dim nMaxPort As Short       'コンボボックス設定数
        Dim wrkStr As String        '作業用文字列
        Dim strSysDrive As String   'システムドライブ名
        Dim intCOMPortNum As Integer    ' ポート数
        Dim lpstrEnumKeyName As String

        ' The result stays -1 unless the detected name is found in the combo list; 0 means a port
        ' was matched and selected.
        nRunResult = -1
        ' Both detections must succeed, and their order matters because GetDeviceName sets the
        ' m_nOSVersion that CheckCOMPort checks.
        If (GetDeviceName(frmPic)) Then
            If CheckCOMPort(frmPic) Then
                With frmPic
                    ' 取得したＣＯＭ番号をインデックスに変換
                    nMaxPort = CShort(Val(VB.Mid(.m_strPortName, 4)) - 1)
                    If nMaxPort > 255 Then
                        nMaxPort = 255
                    End If
                    ' Appends entries from COM20 up to the detected port, e.g. COM22 gives
                    ' nMaxPort 21, so i runs 19 to 21 and adds COM20, COM21 and COM22.
                    If nMaxPort > 18 Then
                        For i = 19 To nMaxPort
                            wrkStr = "COM" & CStr(i + 1)
                            .cmbPort.Items.Add(wrkStr)
                        Next
                    End If
                    ' Searches items 0 to nMaxPort for text equal to the port name; the first
                    ' match is selected and the signal label turns green.
                    For j = 0 To nMaxPort
                        If VB6.GetItemString(.cmbPort, j) = .m_strPortName Then
                            .cmbPort.SelectedIndex = j
                            .lblTranceSignal.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00) ' 緑
                            nRunResult = 0
                            Exit For
                        End If
                    Next
                    ' With no match nothing is selected, so the name falls back to COM1 and index
                    ' 0 is selected while the result stays -1.
                    If .cmbPort.SelectedIndex < 0 Then
                        .m_strPortName = "COM1"
                        SetComboList(frmPic)
                    End If
                End With
            Else
                ' Failed detection shows the port warning and still selects a combo entry from
                ' whatever m_strPortName currently holds.
                MsgBox(My.Resources.ResourceManager.GetString("str" & ID_WARNING_MSG_PORT_NOCONNECT), MsgBoxStyle.Critical, My.Resources.ResourceManager.GetString("str" & ID_WARNING_MSG_TITLE))
                SetComboList(frmPic)
                Return nRunResult
            End If
        Else
            MsgBox(My.Resources.ResourceManager.GetString("str" & ID_WARNING_MSG_PORT_NOCONNECT), MsgBoxStyle.Critical, My.Resources.ResourceManager.GetString("str" & ID_WARNING_MSG_TITLE))
            SetComboList(frmPic)
            Return nRunResult
        End If
        Return nRunResult
    End Function

    ''' <summary>
    ''' Selects the combo index for m_strPortName, using 0 for anything outside 0 to 18, e.g.
    ''' "COM25" gives 24 and so index 0; On Error Resume Next silently skips any error from setting
    ''' the index.
    ''' </summary>
    Private Sub SetComboList(ByRef frmPic As frmPicture)
        On Error Resume Next
        Dim i As Short
        i = CShort(Val(VB.Mid(frmPic.m_strPortName, 4)) - 1)
        If i > 18 Then
            i = 0
        ElseIf i < 0 Then
            i = 0
        End If
        frmPic.cmbPort.SelectedIndex = i
    End Sub


    ''' <summary>
    ''' Returns True once a subkey of the device's USB enumeration key yields a PortName through
    ''' GetCOMPortName. On major version 5 and above the result is set True before the key is
    ''' opened, so on those systems it ends False only when an exception is raised, such as the
    ''' NullReferenceException from a missing key.
    ''' </summary>
    Public Function GetDeviceName(ByRef frmPic As frmPicture) As Boolean
        Dim i As Integer
        Dim hKey As Integer
        Dim strSubKey As String
        Dim strName As String
        Try
            i = 0
            GetDeviceName = False
            hKey = HKEY_LOCAL_MACHINE
            ' The major version picks the key path: 6 and above, exactly 5, and older systems each
            ' use their own path.
            m_nOSVersion = CShort(System.Environment.OSVersion.Version.Major)
            If m_nOSVersion >= 6 Then
                strName = "SYSTEM\CurrentControlSet\Enum\USB\VID_0482&PID_0500"
                GetDeviceName = True
            ElseIf m_nOSVersion >= 5 Then
                strName = "SYSTEM\CurrentControlSet\Enum\USB\Vid_0482&Pid_0500"
                GetDeviceName = True
            Else
                strName = "Enum\ITF_BUS\ITF_0002"
            End If

            Dim _key As RegistryKey = Registry.LocalMachine.OpenSubKey(strName)
            If _key.SubKeyCount = 0 Then
                _key.Close()
                Exit Function
            End If
            ' Walks subkeys by index, stopping at the first one that yields a port name or when
            ' the index reaches SubKeyCount.
            While (True)
                m_strSubKeyData = New String(Chr(0), 256)
                If _key.SubKeyCount <= i Then
                    _key.Close()
                    Exit Function
                Else
                    m_strSubKeyData = CStr(_key.GetSubKeyNames().GetValue(i))
                End If
                strSubKey = ""
                ' Below version 5 the port value is read from the subkey itself; otherwise it is
                ' read from its Device Parameters child.
                If m_nOSVersion < 5 Then
                    strSubKey = strName & "\" & m_strSubKeyData
                Else
                    strSubKey = strName & "\" & m_strSubKeyData & "\Device Parameters"
                End If
                If GetCOMPortName(strSubKey, frmPic) Then
                    GetDeviceName = True
                    Exit While
                End If
                i = i + 1
            End While
            _key.Close()
        Catch ex As Exception
            GetDeviceName = False
        End Try
    End Function

    ''' <summary>
    ''' Reads PortName under HKEY_LOCAL_MACHINE\strDeviceName into m_strPortName and returns True. A
    ''' key with no values or no PortName returns False and leaves the form unchanged, and any
    ''' exception, including one from a missing key, also gives False.
    ''' </summary>
    Public Function GetCOMPortName(ByVal strDeviceName As String, ByRef frmPic As frmPicture) As Boolean
        Dim nPort As Short
        Try
            GetCOMPortName = False
            Dim _key As RegistryKey = Registry.LocalMachine.OpenSubKey(strDeviceName)
            If _key.ValueCount = 0 Then
                _key.Close()
                Exit Function
            Else
                Dim strRegName As String = New String(Chr(0), 256)
                strRegName = CStr(_key.GetValue("PortName"))
                _key.Close()
                If strRegName Is Nothing Then  '  issue KeyNameが存在しない場合はちゃんと処理するように
                    Exit Function
                Else
                    frmPic.m_strPortName = strRegName
                    ' Any name whose number is 1 or less, or that has no number after its first
                    ' three characters, becomes COM1, e.g. "COM0" gives 0 - 1 = -1.
                    nPort = CShort(Val(VB.Mid(frmPic.m_strPortName, 4)) - 1)
                    If (nPort <= 0) Then
                        frmPic.m_strPortName = "COM1"
                    End If
                    GetCOMPortName = True
                End If
            End If
        Catch ex As Exception
            GetCOMPortName = False
        End Try
    End Function

    ''' <summary>
    ''' Finds the first SERIALCOMM value name that contains the marker text, compared in upper case,
    ''' and copies that value's data into both m_strPortName and m_strActiveCOM. It returns False
    ''' without reading the registry when m_nOSVersion is below 5.
    ''' </summary>
    Public Function CheckCOMPort(ByRef frmPic As frmPicture) As Boolean
        Dim nPos As Short
        Dim i As Integer
        Dim loopEnum As Integer
        Dim nOSVersion As Integer
        Dim strPort() As String = {}
        Dim strGetPort As String
        Dim strRegName As String = Nothing

        CheckCOMPort = False

        '  OSのバージョンがXP未満かどうかチェック xp Sp3 5.*
        If m_nOSVersion < 5 Then
            Return False
        End If

        i = myEnumValueName(strPort)
        For loopEnum = 0 To i - 1
            strGetPort = UCase(strPort(loopEnum))
            nPos = InStr(strGetPort, "PMD47BVRCOM64")
            ' InStr is 1-based and returns 0 when the marker is absent, so any nonzero position
            ' counts as a match.
            If nPos Then
                strRegName = RTrim(strPort(loopEnum))
                CheckCOMPort = True
                Exit For
            End If
        Next loopEnum
        If CheckCOMPort Then
            ' Write Active COM port to picture frm box. To Open the default com port.
            frmPic.m_strPortName = RegGetValue(HKEY_LOCAL_MACHINE, "HARDWARE\DEVICEMAP\SERIALCOMM", strRegName, REG_SZ, "")
            frmPic.m_strActiveCOM = frmPic.m_strPortName
        End If
    End Function

    ''' <summary>
    ''' Copies every value name under SERIALCOMM into the ByRef array, growing it by one slot per
    ''' name, and returns the count; a missing key returns 0 and leaves the array untouched.
    ''' </summary>
    Private Function myEnumValueName(ByRef strlpEnumValueName() As String) As Integer
        Dim i As Integer
        Dim cnt As Integer

        Dim _key As RegistryKey = Registry.LocalMachine.OpenSubKey("HARDWARE\DEVICEMAP\SERIALCOMM")
        If _key Is Nothing Then Return 0
        If _key.ValueCount = 0 Then
        Else
            Dim strValueNames() As String = _key.GetValueNames()
            For Each _value As String In strValueNames
                ReDim Preserve strlpEnumValueName(cnt)
                strlpEnumValueName(cnt) = _value
                cnt = cnt + 1
            Next
        End If
        _key.Close()
        myEnumValueName = cnt
    End Function

    ''' <summary>
    ''' Return codes are 0 on success, -1 when the value or the key is missing (a missing key
    ''' surfaces as NullReferenceException), and -2 for any other exception. A key with no values
    ''' returns 0 and leaves strRegName as it was passed in.
    ''' </summary>
    Private Function RegGetValue_String(ByVal strSubKey As String, ByVal strValName As String, ByRef strRegName As String) As Integer
        Dim nRet As Integer
        nRet = 0
        Try
            Dim _key As RegistryKey = Registry.LocalMachine.OpenSubKey(strSubKey)
            If _key.ValueCount = 0 Then
            Else
                strRegName = CStr(_key.GetValue(strValName))
                If strRegName Is Nothing Then  '  issue KeyNameが存在しない場合はちゃんと処理するように
                    nRet = -1
                End If
            End If
            _key.Close()
        Catch ex1 As System.NullReferenceException
            nRet = -1
        Catch ex As Exception
            nRet = -2
        End Try
        RegGetValue_String = nRet
    End Function

    ''' <summary>
    ''' Only REG_SZ reads anything, and the DWORD types and every other type return varDefault; the
    ''' read goes through RegGetValue_String, which opens keys under HKEY_LOCAL_MACHINE.
    ''' </summary>
    Private Function RegGetValue(ByRef lnghInKey As Integer, ByVal strSubKey As String, ByVal strValName As String, ByRef lngType As Integer, ByVal varDefault As Object) As Object
        Dim lngBufferSize As Integer
        Dim lngRes As Integer
        Dim pstrBuffer As String
        Dim RegGetValue_ As Object
        RegGetValue_ = varDefault

        Select Case lngType
            Case REG_DWORD, REG_DWORD_LITTLE_ENDIAN, REG_DWORD_BIG_ENDIAN
            Case REG_SZ


                pstrBuffer = New String(Chr(0), 256)
                lngRes = RegGetValue_String(strSubKey, strValName, pstrBuffer)
                If lngRes = ERROR_SUCCESS Then   'SUCCESSの場合に限り値をセット
                    RegGetValue_ = pstrBuffer
                Else
                End If
        End Select
        Return RegGetValue_
    End Function

    '************************************************************************************
End Module
