' Converts between integers and strings of binary digits, rebuilds a 32-bit integer from four
' little-endian bytes in a byte array, and resets the two module-level buffers m_bfMiddleFile1 and
' m_bfMiddleFile2. The conversion functions share no state with each other or with the buffers.
' Every procedure except calcDword2Long uses On Error GoTo and re-raises the error with its own
' name as the source, so a caller can tell which step failed. The two init routines allocate
' nested arrays at fixed sizes, so indexing into those arrays depends on these calls having run.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Partial Module basConvert
#Region "変換用テーブルバッファ"
#End Region
#Region "数値型からバイナリ文字列への変換"
    ''' <summary>
    ''' Builds the binary digits of nDate by testing bits from the lowest upward and putting each
    ''' new digit in front, stopping once 2 ^ i is greater than nDate. For 5 it tests 1, 2 and 4 to
    ''' give "101", then stops at 8. Zero is handled first because the loop would otherwise not run
    ''' at all. A negative value also ends the loop at once, so strBits is returned unset.
    ''' </summary>
    Public Function ConvBinary(ByRef nDate As Integer) As String '戻り値が数字も文字列になります

        On Error GoTo ErrorHandler

        Dim strBits As String = Nothing
        Dim i As Integer
        If nDate = 0 Then
            ConvBinary = "0"
            Exit Function
        End If


        Do Until nDate < 2 ^ i
            ' 2 ^ i is a Double, so it is converted to a whole number before the bitwise And, and
            ' any nonzero result counts as True.
            If nDate And CLng((2 ^ i)) Then
                strBits = "1" & strBits
            Else
                strBits = "0" & strBits
            End If
            i = i + 1
        Loop

        ConvBinary = strBits

        Exit Function

ErrorHandler:
        ' Re-raises the same error number and text with this function's name as the source.
        Err.Raise(Err.Number, "ConvBinary", Err.Description)
    End Function
#End Region

#Region "バイナリ文字列データを10進数(数値)へ変換"

    ''' <summary>
    ''' Adds 2 ^ (count - 1) for each "1" read from the right-hand end, so "101" gives 1 + 4 = 5.
    ''' Characters other than "1" add nothing. The result is a Byte, so any value above 255 (nine or
    ''' more significant digits) raises an overflow, which the handler re-raises under this
    ''' function's name.
    ''' </summary>
    Private Function ConvDemical(ByRef strBinary As String) As Byte

        On Error GoTo ErrorHandler

        Dim count As Byte
        ' The loop starts at 0, where Mid starts past the end and returns an empty string, so 2 ^
        ' -1 is never added.
        '文字列長の取得
        For count = 0 To Len(strBinary)
            'Mid()関数は左端一文字目から 0は含まれないため
            If Mid(strBinary, Len(strBinary) - count + 1, 1) = "1" Then
                ' 2 ^ gives a Double, and with Option Strict Off the sum is converted back to Byte
                ' on assignment, which is where the overflow happens.
                ConvDemical = ConvDemical + 2 ^ (count - 1)
            End If
        Next

        Exit Function
ErrorHandler:
        Err.Raise(Err.Number, "ConvDemical", Err.Description)

    End Function

#End Region


#Region "バイナリ文字列を10進数(Integer)へ変換"

    ''' <summary>
    ''' Uses the same right-to-left summing as ConvDemical but returns a Short, so up to 15
    ''' significant digits fit. "1000000000000000" (32768) overflows, and the error is re-raised
    ''' under this function's name.
    ''' </summary>
    Private Function ConvDemicalInt(ByRef strBinary As String) As Short


        On Error GoTo ErrorHandler

        Dim count As Byte
        '文字列長の取得
        For count = 0 To Len(strBinary)
            'Mid()関数は左端一文字目から 0は含まれないため
            If Mid(strBinary, Len(strBinary) - count + 1, 1) = "1" Then
                ConvDemicalInt = ConvDemicalInt + 2 ^ (count - 1)
            End If
        Next

        Exit Function
ErrorHandler:
        Err.Raise(Err.Number, "ConvDemicalInt", Err.Description)
    End Function

#End Region

#Region "データの型をすべてバイナリ文字列に変換"
    ''' <summary>
    ''' Reads bytInput(index) through bytInput(index + 3) as a little-endian 32-bit value: the byte
    ''' at index is least significant, so its hex digits go last. For bytes 01 02 00 00 the text is
    ''' "&amp;H00000201", which Val parses as 513. index + 3 must be inside the array, and there is
    ''' no error handler here, so an out-of-range index goes straight to the caller.
    ''' </summary>
    Private Function calcDword2Long(ByRef bytInput() As Byte, ByRef index As Integer) As Integer

        Dim strHex1 As String   '16進数データ１
        Dim strHex2 As String   '16進数データ２
        Dim strHex3 As String   '16進数データ３
        Dim strHex4 As String   '16進数データ４
        Dim strConv As String   '16進数データ連結用
        Dim intReturn As Integer    '10進数変換後データ

        '16進変換
        strHex1 = Hex(bytInput(index))
        '2桁になっていなかったら
        If Len(strHex1) < 2 Then
            '2桁にする
            strHex1 = "0" & strHex1
        End If
        ' Each byte is padded to two hex digits so that every byte keeps a fixed position in the
        ' joined text. Without padding, bytes 01 and 10 would join as "101" instead of "0110" and
        ' give a different number.
        strHex2 = Hex(bytInput(index + 1))
        If Len(strHex2) < 2 Then
            strHex2 = "0" & strHex2
        End If
        strHex3 = Hex(bytInput(index + 2))
        If Len(strHex3) < 2 Then
            strHex3 = "0" & strHex3
        End If
        strHex4 = Hex(bytInput(index + 3))
        If Len(strHex4) < 2 Then
            strHex4 = "0" & strHex4
        End If
        'データをすべてを16にする
        strConv = "&H" & strHex4 & strHex3 & strHex2 & strHex1
        ' Val reads the &H prefix as hexadecimal, and CInt converts its result to Integer.
        intReturn = CInt(Val(strConv))

        calcDword2Long = intReturn
    End Function
#End Region

#Region "初期化処理"
    ''' <summary>
    ''' データをエクセル形式に変換するためのバッファを初期化する
    ''' </summary>
    ''' <remarks>void</remarks>
    Public Sub InitMiddleFile2()

        ' This handler also catches errors raised inside the nested Initialize calls and re-raises
        ' them under this procedure's name.
        On Error GoTo ErrorHandler

        Dim bytNumX As Integer
        Dim bytNumY As Integer

        ' The buffer is reset from the outside in: the parent first, then each member, then that
        ' member's children.
        m_bfMiddleFile2.Initialize()
        '前日付
        m_bfMiddleFile2.AddtionAmount_DayBefore.Initialize()
        m_bfMiddleFile2.AddtionAmount_DayBefore.AdditionGas_Day.Initialize()
        m_bfMiddleFile2.AddtionAmount_DayBefore.AdditionWater_Day.Initialize()
        m_bfMiddleFile2.AddtionAmount_DayBefore.Reserve.Initialize()

        '前月
        m_bfMiddleFile2.AddtionAmount_MonthBefore.Initialize()
        m_bfMiddleFile2.AddtionAmount_MonthBefore.AdditionGas_Day.Initialize()
        m_bfMiddleFile2.AddtionAmount_MonthBefore.AdditionWater_Day.Initialize()
        m_bfMiddleFile2.AddtionAmount_MonthBefore.Reserve.Initialize()

        '前回30分追加量
        m_bfMiddleFile2.BeforeAddtionAmount.Initialize()
        m_bfMiddleFile2.BeforeAddtionAmount.AdditionGasAmount_HalrHour.Initialize()
        m_bfMiddleFile2.BeforeAddtionAmount.AdditionWaterAmount_HalrHour.Initialize()
        m_bfMiddleFile2.BeforeAddtionAmount.Reserve.Initialize()

        '30分毎データ
        m_bfMiddleFile2.Data30min.Initialize()
        ' Gives each Data30min entry 366 day slots (bound 365) and each day 48 slots (bound 47),
        ' one per half hour. The outer count is whatever length Data30min has when the loop
        ' starts.
        For bytNumX = 0 To m_bfMiddleFile2.Data30min.Length - 1
            ' New replaces any earlier array, so previously stored days are dropped, not kept.
            m_bfMiddleFile2.Data30min(bytNumX).YearData30min = New DayData30min_tbl(365) {}
            For bytNumY = 0 To m_bfMiddleFile2.Data30min(bytNumX).YearData30min.Length - 1
                m_bfMiddleFile2.Data30min(bytNumX).YearData30min(bytNumY).DayData30min = New Data30min_tbl(47) {}
            Next
        Next

        '最終1分毎データ
        m_bfMiddleFile2.Latest30minDate.Initialize()
        m_bfMiddleFile2.Latest30minDate.Reserve.Initialize()

        '最新設定
        m_bfMiddleFile2.LatestSetting.Initialize()
        m_bfMiddleFile2.LatestSetting.InitialSetting.Initialize()
        m_bfMiddleFile2.LatestSetting.InitialSetting.InhabitableArea.Initialize()
        m_bfMiddleFile2.LatestSetting.InputAttributeSetting.Initialize()
        m_bfMiddleFile2.LatestSetting.InputAttributeSetting.Reserve.Initialize()
        m_bfMiddleFile2.LatestSetting.InternetSetting.Initialize()
        m_bfMiddleFile2.LatestSetting.InternetSetting.DefaultGateway.Initialize()
        m_bfMiddleFile2.LatestSetting.InternetSetting.DNSServer.Initialize()
        m_bfMiddleFile2.LatestSetting.InternetSetting.IPAddress.Initialize()
        m_bfMiddleFile2.LatestSetting.InternetSetting.ProxyServer.Initialize()
        m_bfMiddleFile2.LatestSetting.InternetSetting.Reserve.Initialize()
        m_bfMiddleFile2.LatestSetting.InternetSetting.SubnetMask.Initialize()
        m_bfMiddleFile2.LatestSetting.ManagementData.Initialize()
        m_bfMiddleFile2.LatestSetting.ManagementData.EEPROMVersion.Initialize()
        m_bfMiddleFile2.LatestSetting.ManagementData.Reserve.Initialize()
        m_bfMiddleFile2.LatestSetting.OperateState.Initialize()
        m_bfMiddleFile2.LatestSetting.OperateState.CheckCoad.Initialize()
        m_bfMiddleFile2.LatestSetting.PastError.Initialize()
        m_bfMiddleFile2.LatestSetting.PastError.ErrorDate.Initialize()
        m_bfMiddleFile2.LatestSetting.PastError.Reserve.Initialize()
        m_bfMiddleFile2.LatestSetting.SystemSetting.Initialize()
        m_bfMiddleFile2.LatestSetting.SystemSetting.Reserve.Initialize()
        m_bfMiddleFile2.LatestSetting.TermVersion.Initialize()
        For bytNumX = 0 To m_bfMiddleFile2.LatestSetting.TermVersion.Length - 1
            ' ReDim Preserve sets FrmVersion to two elements (bound 1) and keeps any existing
            ' contents. InitMiddleFile1 uses plain ReDim here, which discards them.
            ReDim Preserve m_bfMiddleFile2.LatestSetting.TermVersion(bytNumX).FrmVersion(1)
        Next
        m_bfMiddleFile2.LatestSetting.Trancemit.Initialize()
        For bytNumX = 0 To m_bfMiddleFile2.LatestSetting.Trancemit.Length - 1
            ' Reserve gets three elements (bound 2), again keeping existing contents.
            ReDim Preserve m_bfMiddleFile2.LatestSetting.Trancemit(bytNumX).Reserve(2)
        Next

        '最新値
        m_bfMiddleFile2.LatestValue.Initialize()
        m_bfMiddleFile2.LatestValue.LatestAdditionValue.Initialize()
        m_bfMiddleFile2.LatestValue.LatestAdditionValue.AdditionGas.Initialize()
        m_bfMiddleFile2.LatestValue.LatestAdditionValue.AdditionWater.Initialize()
        m_bfMiddleFile2.LatestValue.LatestAdditionValue.Reserve.Initialize()

        '年データ
        '1日データ
        m_bfMiddleFile2.YearData1day.Initialize()
        For bytNumX = 0 To m_bfMiddleFile2.YearData1day.Length - 1
            ' Each entry gets a fresh array of 366 daily slots (bound 365), replacing any earlier
            ' one.
            m_bfMiddleFile2.YearData1day(bytNumX).YearData1day = New AddtionAmountDay_tbl(365) {}
        Next
        '1月データ
        m_bfMiddleFile2.YearData1year.Initialize()
        For bytNumX = 0 To m_bfMiddleFile2.YearData1year.Length - 1
            ' Each entry gets a fresh array of twelve monthly slots (bound 11).
            m_bfMiddleFile2.YearData1year(bytNumX).YearData1year = New AddtionAmountMonth_tbl(11) {}
        Next

        Exit Sub
ErrorHandler:
        Err.Raise(Err.Number, "InitMiddleFile2", Err.Description)
    End Sub

    ''' <summary>
    ''' Resets m_bfMiddleFile1 in the same outside-in order as InitMiddleFile2. This buffer has
    ''' 13-month, 5-year and 35-day members in place of the half-hourly and yearly arrays, so only
    ''' FrmVersion and Reserve are sized here.
    ''' </summary>
    Public Sub InitMiddleFile1()

        On Error GoTo ErrorHandler

        Dim bytNumX As Integer

        ' AddtionAmount_13Mon, AddtionAmount_5Year and DayData_35Day are only passed to
        ' Initialize, and none of their members is resized here.
        m_bfMiddleFile1.Initialize()
        '13ヶ月
        m_bfMiddleFile1.AddtionAmount_13Mon.Initialize()

        '5年
        m_bfMiddleFile1.AddtionAmount_5Year.Initialize()

        '前日付
        m_bfMiddleFile1.AddtionAmount_DayBefore.Initialize()
        m_bfMiddleFile1.AddtionAmount_DayBefore.AdditionGas_Day.Initialize()
        m_bfMiddleFile1.AddtionAmount_DayBefore.AdditionWater_Day.Initialize()
        m_bfMiddleFile1.AddtionAmount_DayBefore.Reserve.Initialize()

        '前月
        m_bfMiddleFile1.AddtionAmount_MonthBefore.Initialize()
        m_bfMiddleFile1.AddtionAmount_MonthBefore.AdditionGas_Day.Initialize()
        m_bfMiddleFile1.AddtionAmount_MonthBefore.AdditionWater_Day.Initialize()
        m_bfMiddleFile1.AddtionAmount_MonthBefore.Reserve.Initialize()

        '前回30分追加量
        m_bfMiddleFile1.BeforeAddtionAmount.Initialize()
        m_bfMiddleFile1.BeforeAddtionAmount.AdditionGasAmount_HalrHour.Initialize()
        m_bfMiddleFile1.BeforeAddtionAmount.AdditionWaterAmount_HalrHour.Initialize()
        m_bfMiddleFile1.BeforeAddtionAmount.Reserve.Initialize()

        '35日間データ
        m_bfMiddleFile1.DayData_35Day.Initialize()

        '最終1分毎データ
        m_bfMiddleFile1.Latest30minDate.Initialize()
        m_bfMiddleFile1.Latest30minDate.Reserve.Initialize()

        '最新設定
        m_bfMiddleFile1.LatestSetting.Initialize()
        m_bfMiddleFile1.LatestSetting.InitialSetting.Initialize()
        m_bfMiddleFile1.LatestSetting.InitialSetting.InhabitableArea.Initialize()
        m_bfMiddleFile1.LatestSetting.InputAttributeSetting.Initialize()
        m_bfMiddleFile1.LatestSetting.InputAttributeSetting.Reserve.Initialize()
        m_bfMiddleFile1.LatestSetting.InternetSetting.Initialize()
        m_bfMiddleFile1.LatestSetting.InternetSetting.DefaultGateway.Initialize()
        m_bfMiddleFile1.LatestSetting.InternetSetting.DNSServer.Initialize()
        m_bfMiddleFile1.LatestSetting.InternetSetting.IPAddress.Initialize()
        m_bfMiddleFile1.LatestSetting.InternetSetting.ProxyServer.Initialize()
        m_bfMiddleFile1.LatestSetting.InternetSetting.Reserve.Initialize()
        m_bfMiddleFile1.LatestSetting.InternetSetting.SubnetMask.Initialize()
        m_bfMiddleFile1.LatestSetting.ManagementData.Initialize()
        m_bfMiddleFile1.LatestSetting.ManagementData.EEPROMVersion.Initialize()
        m_bfMiddleFile1.LatestSetting.ManagementData.Reserve.Initialize()
        m_bfMiddleFile1.LatestSetting.OperateState.Initialize()
        m_bfMiddleFile1.LatestSetting.OperateState.CheckCoad.Initialize()
        m_bfMiddleFile1.LatestSetting.PastError.Initialize()
        m_bfMiddleFile1.LatestSetting.PastError.ErrorDate.Initialize()
        m_bfMiddleFile1.LatestSetting.PastError.Reserve.Initialize()
        m_bfMiddleFile1.LatestSetting.SystemSetting.Initialize()
        m_bfMiddleFile1.LatestSetting.SystemSetting.Reserve.Initialize()
        m_bfMiddleFile1.LatestSetting.TermVersion.Initialize()
        For bytNumX = 0 To m_bfMiddleFile1.LatestSetting.TermVersion.Length - 1
            ' Plain ReDim allocates a new two-element FrmVersion array and drops whatever it held.
            ReDim m_bfMiddleFile1.LatestSetting.TermVersion(bytNumX).FrmVersion(1)
        Next
        m_bfMiddleFile1.LatestSetting.Trancemit.Initialize()
        For bytNumX = 0 To m_bfMiddleFile1.LatestSetting.Trancemit.Length - 1
            ' Reserve becomes a new three-element array, and its old contents are discarded.
            ReDim m_bfMiddleFile1.LatestSetting.Trancemit(bytNumX).Reserve(2)
        Next

        '最新値
        m_bfMiddleFile1.LatestValue.Initialize()
        m_bfMiddleFile1.LatestValue.LatestAdditionValue.Initialize()
        m_bfMiddleFile1.LatestValue.LatestAdditionValue.AdditionGas.Initialize()
        m_bfMiddleFile1.LatestValue.LatestAdditionValue.AdditionWater.Initialize()
        m_bfMiddleFile1.LatestValue.LatestAdditionValue.Reserve.Initialize()

        Exit Sub
ErrorHandler:
        ' Re-raises with this procedure's name as the source, matching the other routines in the
        ' module.
        Err.Raise(Err.Number, "InitMiddleFile1", Err.Description)
    End Sub
#End Region

End Module
