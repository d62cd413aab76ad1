' Declares shared module state: a kernel32 memory-zeroing import, two module-private date tables,
' and public byte, flag, start-date and middle-file record fields.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Module basConvert

    ''' <summary>
    ''' Destination is passed ByVal as an Integer, so callers must supply a raw 32-bit address
    ''' rather than a variable.
    ''' </summary>
    Declare Sub ZeroMemory Lib "kernel32" Alias "RtlZeroMemory" (ByVal Destination As Integer, ByVal Length As Integer)
    ''' <summary>
    ''' Dim at module level keeps both date arrays private to this module.
    ''' </summary>
    Dim m_Date35Day() As basMainTable.Date_tbl
    Dim m_Date100Day() As basMainTable.Date_tbl
    Public m_bytOldNumber As Byte
    Public m_bytNewNumber As Byte
    Public m_blDataFlag As Boolean
    Public m_dDayStartDate As Date
    Public m_dMonthStartDate As Date
    Public m_dYearStartDate As Date
    Public m_bfMiddleFile1 As basMainTable.NewMiddleFile1_tbl
    Public m_bfMiddleFile2 As basMainTable.NewMiddleFile2_tbl
End Module
