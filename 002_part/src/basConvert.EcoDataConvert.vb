' Builds a fixed-layout output record in bytExistingData from a sectioned input image in bytInput,
' then fills it from the input's date, half-hourly and daily sections. Each section is located
' through a 6-byte descriptor in the input header: a 16-bit offset at bytes n and n+1 and a 16-bit
' count at n+4 and n+5, for n = 14, 20, 26 and so on up to 92. Date bytes are BCD and are shifted
' by 5 years before being stored or packed. The 35-day and 100-day date lists are kept in the
' module-level arrays m_Date35Day and m_Date100Day, and later passes look up the latest and
' earliest indexes found in earlier passes, so the passes must run in this order. Several passes
' overwrite bytes that an earlier pass cleared, and the day record of the chosen latest day is
' moved into a summary block from 32128 upward.
Option Strict Off
Option Explicit On
Partial Module basConvert

    '旧データ - 新データ変換関数
	'引数    ：入力データ,既存データ
	'戻り値    ：成功 =0 ,データ変換失敗 =-2
	'機能    ：変換するファイルのデータを変換
	Public Function EcoDataConvert(ByRef bytInput() As Byte, ByRef bytExistingData() As Byte) As Integer
		
		' Any runtime error, such as an index past either array's end or an impossible date given
		' to CDate, jumps to ErrorHandler and yields -2. The success path ends at Exit Function
		' without assigning a result, so it returns the Integer default of 0.
		On Error GoTo ErrorHandler
		
		Dim intInputLayoutCount As Short
		Dim sinc As Short
		Dim sLoopNum As Short
		Dim nForCount As Short
		Dim i As Byte
		Dim j As Short
		Dim k As Short
		
		Dim nDayCountOf100 As Short
		Dim nDayCountOf35 As Short
		Dim strOffset As String
		Dim strTemp As String
		Dim strTemp1 As String
		Dim strTemp2 As String
		Dim strTemp3 As String
		Dim strBin As String
		Dim nData As Short
		Dim bytTempData1 As Byte
		Dim nTempData01 As Integer
		Dim bytBit_4 As Byte
		Dim bytDayCountof100 As Byte
		Dim nTempData02 As Integer
		Dim nTempData03 As Integer
		
		Dim bytYear() As Byte
		Dim bytMonth() As Byte
		Dim bytDcount() As Byte
		Dim dblUsageDayMax As Double
		Dim bytTemp1 As Byte
		Dim bytTemp2 As Byte
		Dim bytTemp3 As Byte
		Dim bData As Boolean
		Dim bytTemp4 As Byte
		Dim bytTemp5 As Byte
		Dim bytTemp6 As Byte
		Dim ksindex As Short
		Dim nFactDay As Byte
		Dim dYearMonth As Date
		Dim dYearMonth1 As Date
		Dim dYearMonth2 As Date
		Dim dYearMonth3 As Date
		' bytMonth and bytDcount hold three entries and bytResult holds five, so a peak section
		' whose count is larger raises an index error and the call returns -2.
		ReDim bytMonth(2)
		ReDim bytDcount(2)
		Dim bytResult(4) As Byte
		
		' bytExistingData must already be sized to at least 32192 bytes. Apart from bytes 18 and
		' 442 to 446, which are copied from the input, this header block is filled with constants.
		bytExistingData(0) = 1
		bytExistingData(1) = 5
		bytExistingData(4) = 85
		bytExistingData(5) = 83
		bytExistingData(18) = bytInput(107)
		bytExistingData(19) = 0
		bytExistingData(20) = 0
		bytExistingData(21) = 0
		bytExistingData(22) = 0
		bytExistingData(23) = 0
		bytExistingData(24) = 0
		bytExistingData(25) = 0
		bytExistingData(26) = 0
		bytExistingData(27) = 0
		bytExistingData(28) = 90
		bytExistingData(29) = 0
		bytExistingData(30) = 120
		bytExistingData(31) = 0
		bytExistingData(32) = 143
		bytExistingData(33) = 1
		bytExistingData(34) = 67
		bytExistingData(35) = 1
		bytExistingData(36) = 255
		For sinc = 0 To 402
			bytExistingData(37 + sinc) = 0
		Next 
		bytExistingData(440) = 11
		bytExistingData(441) = 0
		bytExistingData(442) = bytInput(110)
		bytExistingData(443) = 0
		' The +5 year shift here matches the shift applied to every BCD year read below.
		bytExistingData(444) = bytInput(111) + 5
		bytExistingData(445) = bytInput(112)
		bytExistingData(446) = bytInput(113)
		bytExistingData(447) = 0
		For sinc = 0 To 3
			bytExistingData(448 + sinc) = 0
		Next 
		bytExistingData(452) = 0
		bytExistingData(453) = 0
		bytExistingData(454) = 30
		bytExistingData(455) = 0
		bytExistingData(456) = 0
		bytExistingData(457) = 0
		bytExistingData(458) = 1
		bytExistingData(459) = 0
		For sinc = 0 To 5
			bytExistingData(460 + (sinc * 4)) = 1
			bytExistingData(461 + (sinc * 4)) = 0
			bytExistingData(462 + (sinc * 4)) = 0
			bytExistingData(463 + (sinc * 4)) = 0
		Next 
		For sinc = 0 To 1
			bytExistingData(484 + (sinc * 8)) = 0
			bytExistingData(485 + (sinc * 8)) = 0
			bytExistingData(486 + (sinc * 8)) = 0
			bytExistingData(487 + (sinc * 8)) = 0
			bytExistingData(488 + (sinc * 8)) = 1
			bytExistingData(489 + (sinc * 8)) = 0
			bytExistingData(490 + (sinc * 8)) = 0
			bytExistingData(491 + (sinc * 8)) = 0
		Next 
		bytExistingData(500) = 3
		bytExistingData(501) = 0
		bytExistingData(502) = 0
		bytExistingData(503) = 0
		bytExistingData(504) = 0
		bytExistingData(505) = 0
		bytExistingData(506) = 0
		bytExistingData(507) = 0
		bytExistingData(508) = 0
		bytExistingData(509) = 1
		bytExistingData(510) = 3
		bytExistingData(511) = 3
		bytExistingData(512) = 0
		bytExistingData(513) = 0
		bytExistingData(514) = 0
		bytExistingData(515) = 3
		bytExistingData(516) = 0
		bytExistingData(517) = 1
		bytExistingData(518) = 0
		bytExistingData(519) = 3
		bytExistingData(520) = 3
		bytExistingData(521) = 1
		bytExistingData(522) = 0
		bytExistingData(523) = 0
		bytExistingData(524) = 0
		bytExistingData(525) = 0
		bytExistingData(526) = 0
		bytExistingData(527) = 0
		bytExistingData(528) = 0
		For sinc = 0 To 2
			bytExistingData(529 + sinc) = 0
		Next 
		bytExistingData(532) = 0
		bytExistingData(533) = 192
		bytExistingData(534) = 168
		bytExistingData(535) = 100
		bytExistingData(536) = 36
		bytExistingData(537) = 255
		bytExistingData(538) = 255
		bytExistingData(539) = 255
		bytExistingData(540) = 0
		bytExistingData(541) = 192
		bytExistingData(542) = 168
		bytExistingData(543) = 100
		bytExistingData(544) = 1
		bytExistingData(545) = 0
		bytExistingData(546) = 0
		bytExistingData(547) = 0
		bytExistingData(548) = 0
		bytExistingData(549) = 0
		bytExistingData(550) = 0
		bytExistingData(551) = 0
		bytExistingData(552) = 0
		For sinc = 0 To 2
			bytExistingData(553 + sinc) = 0
		Next 
		bytExistingData(556) = 194
		bytExistingData(557) = 1
		bytExistingData(558) = 30
		bytExistingData(559) = 0
		bytExistingData(560) = 30
		bytExistingData(561) = 0
		bytExistingData(562) = 1
		bytExistingData(563) = 0
		bytExistingData(564) = 1
		bytExistingData(565) = 0
		bytExistingData(566) = 0
		bytExistingData(567) = 0
		bytExistingData(568) = 0
		bytExistingData(569) = 0
		bytExistingData(570) = 0
		bytExistingData(571) = 0
		bytExistingData(572) = 0
		bytExistingData(573) = 0
		bytExistingData(574) = 3
		bytExistingData(575) = 0
		bytExistingData(576) = 3
		bytExistingData(577) = 0
		bytExistingData(578) = 220
		bytExistingData(579) = 0
		For sinc = 0 To 23
			bytExistingData(580 + sinc) = 0
		Next 
		
		For sinc = 0 To 7
			bytExistingData(604 + sinc) = 0
		Next 
		bytExistingData(608) = 255
		bytExistingData(609) = 255
		bytExistingData(610) = 255
		bytExistingData(611) = 255
		For sinc = 0 To 7
			bytExistingData(612 + sinc) = 0
		Next 
		bytExistingData(616) = 255
		bytExistingData(617) = 255
		bytExistingData(618) = 255
		For sinc = 0 To 7
			bytExistingData(620 + sinc) = 0
		Next 
		bytExistingData(624) = 255
		bytExistingData(625) = 255
		bytExistingData(626) = 255
		For sinc = 0 To 7
			bytExistingData(628 + sinc) = 0
		Next 
		'１．日付情報(35日分)を取得する
		'１−１日付情報を取得する
		Dim sdatecount As Short
		Dim nSecOffset As Short
		Dim nSecCount As Short
		Dim nDay As Short
		
		' The first descriptor, bytes 14 to 19, gives the 35-day date list: three bytes per entry
		' holding year, month and day.
		strTemp = Hex(bytInput(15))
		If Len(strTemp) <> 2 Then
			strTemp = "0" & strTemp
		End If
		' Each section is found by a 16-bit offset and count, read high byte first. The low byte
		' is padded to two hex digits, so bytes &H01 and &H2C give "&H12C" = 300. Here nSecOffset
		' receives the offset from 14/15 and nSecCount the count from 18/19.
		nSecOffset = CType("&H" & Hex(bytInput(14)) & strTemp, Short)
		strTemp = Hex(bytInput(19))
		If Len(strTemp) <> 2 Then
			strTemp = "0" & strTemp
		End If
		nSecCount = CType("&H" & Hex(bytInput(18)) & strTemp, Short)
		
		ReDim m_Date35Day(nSecCount - 1)
		
		k = 0
		For sinc = 0 To nSecCount - 1
			If bytInput(nSecOffset) >= 0 Then
				m_Date35Day(k).Year_Renamed = CType(Hex(bytInput(nSecOffset + (sinc * 3))), Byte) + 5
				m_Date35Day(k).Month_Renamed = CByte(Hex(bytInput(nSecOffset + (sinc * 3) + 1)))
				m_Date35Day(k).Day_Renamed = CByte(Hex(bytInput(nSecOffset + (sinc * 3) + 2)))
				bytTemp3 = bytTemp3 + 1
				k = k + 1
			End If
		Next sinc
		
		'１−２有効な日付情報を抽出する
		i = 34 ' 基準日インデックス用
		dYearMonth = CDate((2000) & "/" & (1) & "/" & (1)) ' 基準日をセット
		
		For sinc = 0 To nSecCount - 1
			If m_Date35Day(sinc).Year_Renamed <> 0 Then
				dYearMonth1 = CDate((m_Date35Day(sinc).Year_Renamed + 1995) & "/" & (m_Date35Day(sinc).Month_Renamed) & "/" & (m_Date35Day(sinc).Day_Renamed))
				
				' 基準日より後なら
				If DateDiff(Microsoft.VisualBasic.DateInterval.Day, dYearMonth, dYearMonth1) > 0 Then
					dYearMonth = dYearMonth1
					m_dDayStartDate = dYearMonth1
					i = CByte(sinc)
				End If
			End If
		Next sinc
		
		'データID生成
		nData = bytTemp3 * 48 'データIDデータ
		If nData = 1680 Then
			nData = 0
		End If
		
		strTemp = Hex(nData)
		If Len(strTemp) <> 8 Then
			For sinc = 0 To (7 - Len(strTemp))
				strTemp = "0" & strTemp
			Next 
		End If
		
		bytExistingData(636) = CType("&H" & Right(strTemp, 2), Byte)
		bytExistingData(637) = CType("&H" & Left(Right(strTemp, 4), 2), Byte)
		bytExistingData(638) = CType("&H" & Right(Left(strTemp, 4), 2), Byte)
		bytExistingData(639) = CType("&H" & Left(strTemp, 2), Byte)
		
		'◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆
		'２．期間集計データ(48日分)を取得する
		'最大デマンド
		sdatecount = 0
		j = 0
		sLoopNum = 0
		strTemp = Hex(bytInput(21))
		If Len(strTemp) <> 2 Then
			strTemp = "0" & strTemp
		End If
		nSecOffset = CType("&H" & Hex(bytInput(20)) & strTemp, Short)
		strTemp = Hex(bytInput(25))
		If Len(strTemp) <> 2 Then
			strTemp = "0" & strTemp
		End If
		nSecCount = CType("&H" & Hex(bytInput(24)) & strTemp, Short)
		
		For sinc = 0 To nSecCount - 1
			If m_Date35Day(sdatecount).Year_Renamed <> 0 Then
				
				' Day blocks are read backwards from the end of the section. With nSecCount =
				' 1680, day 0 starts at offset + 3360 − 96 = offset + 3264, and j steps two bytes
				' through its 48 values.
				nForCount = nSecOffset + (((nSecCount * 2) - (96 * (sdatecount + 1))) + (j * 2))
				
				' The value is copied only when the low byte is not 48 and the high byte is not
				' 117; otherwise the demand is stored as zero.
				If (bytInput(nForCount + 1) <> 48) And (bytInput(nForCount) <> 117) Then
					bytExistingData(640 + (12 * sLoopNum)) = bytInput(nForCount + 1)
					bytExistingData(641 + (12 * sLoopNum)) = bytInput(nForCount)
				Else
					bytExistingData(640 + (12 * sLoopNum)) = 0
					bytExistingData(641 + (12 * sLoopNum)) = 0
				End If
				' These record bytes are reset here. The energy pass below refills bytes 2 to 5 of
				' each record, so it has to follow this pass.
				bytExistingData(642 + (12 * sLoopNum)) = 0
				bytExistingData(643 + (12 * sLoopNum)) = 0
				bytExistingData(644 + (12 * sLoopNum)) = 0
				bytExistingData(645 + (12 * sLoopNum)) = 0
				bytExistingData(646 + (12 * sLoopNum)) = 0
				bytExistingData(647 + (12 * sLoopNum)) = 255
				bytExistingData(648 + (12 * sLoopNum)) = 255
				bytExistingData(649 + (12 * sLoopNum)) = 0
				bytExistingData(650 + (12 * sLoopNum)) = 0
				bytExistingData(651 + (12 * sLoopNum)) = 0
				sLoopNum = sLoopNum + 1
				j = j + 1
			End If
			
			' The day index advances after every 48 entries whatever their validity, and j
			' restarts for the next block.
			If (sinc + 1) Mod 48 = 0 Then
				sdatecount = sdatecount + 1
				j = 0
			End If
		Next sinc
		
		
		'電力量
		sdatecount = 0
		sLoopNum = 0
		strTemp = Hex(bytInput(27))
		If Len(strTemp) <> 2 Then
			strTemp = "0" & strTemp
		End If
		nSecOffset = CType("&H" & Hex(bytInput(26)) & strTemp, Short)
		strTemp = Hex(bytInput(31))
		If Len(strTemp) <> 2 Then
			strTemp = "0" & strTemp
		End If
		nSecCount = CType("&H" & Hex(bytInput(30)) & strTemp, Short)
		
		j = 0
		For sinc = 0 To nSecCount - 1
			If m_Date35Day(sdatecount).Year_Renamed <> 0 Then
				
				nForCount = nSecOffset + (((nSecCount * 2) - (96 * (sdatecount + 1))) + (j * 2))
				
				If (bytInput(nForCount + 1) <> 48) And (bytInput(nForCount) <> 117) Then
					' With the sign bit clear, the value goes to record bytes 4 and 5 and bytes 2
					' and 3 are zeroed. A negative value is stored as its magnitude in bytes 2 and
					' 3 instead.
					If (bytInput(nForCount) And &H80) <> &H80 Then
						bytExistingData(644 + (12 * sLoopNum)) = bytInput(nForCount + 1)
						bytExistingData(645 + (12 * sLoopNum)) = bytInput(nForCount)
						bytExistingData(642 + (12 * sLoopNum)) = 0
						bytExistingData(643 + (12 * sLoopNum)) = 0
					Else
						bytExistingData(644 + (12 * sLoopNum)) = 0
						bytExistingData(645 + (12 * sLoopNum)) = 0
						
						strTemp1 = Hex(bytInput(nForCount + 1))
						If Len(strTemp1) <> 2 Then
							strTemp1 = "0" & strTemp1
						End If
						nTempData01 = CType("&H" & Hex(bytInput(nForCount)) & strTemp1, Integer)
						nTempData03 = &HFFFF
						
						
						' Two's-complement magnitude: the input &HFF,&HFE gives &HFFFE, which XOR
						' &HFFFF is 1, plus 1 gives 2. This is padded to "0002", so byte 642 = 2
						' and byte 643 = 0.
						strTemp1 = Hex((nTempData01 Xor nTempData03) + 1)
						If Len(strTemp1) <> 4 Then
							For nTempData02 = 0 To (3 - Len(Hex((nTempData01 Xor nTempData03) + 1)))
								strTemp1 = "0" & strTemp1
							Next 
						End If
						
						bytExistingData(642 + (12 * sLoopNum)) = CType("&H" & Right(strTemp1, 2), Byte)
						bytExistingData(643 + (12 * sLoopNum)) = CType("&H" & Left(strTemp1, 2), Byte)
					End If
				Else
					bytExistingData(642 + (12 * sLoopNum)) = 0
					bytExistingData(643 + (12 * sLoopNum)) = 0
					bytExistingData(644 + (12 * sLoopNum)) = 0
					bytExistingData(645 + (12 * sLoopNum)) = 0
				End If
				
				sLoopNum = sLoopNum + 1
				j = j + 1
			End If
			If (sinc + 1) Mod 48 = 0 Then
				sdatecount = sdatecount + 1
				j = 0
			End If
		Next sinc
		
		'◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆
		'３．日間集計データ(100日分)を取得する
		strTemp = Hex(bytInput(39))
		If Len(strTemp) <> 2 Then
			strTemp = "0" & strTemp
		End If
		nSecOffset = CType("&H" & Hex(bytInput(38)) & strTemp, Short)
		strTemp = Hex(bytInput(43))
		If Len(strTemp) <> 2 Then
			strTemp = "0" & strTemp
		End If
		nSecCount = CType("&H" & Hex(bytInput(42)) & strTemp, Short)
		
		' This section holds the 100-day date list, again as three BCD bytes per entry.
		ReDim m_Date100Day(nSecCount - 1)
		
		k = 0
		sLoopNum = 0
		ksindex = 0
		nFactDay = 0
		' Day records are 24 bytes, and entry s occupies bytes nData − 24s − 23 through nData −
		' 24s, so entry 0 lands highest. With 100 entries nData = 23223: entry 0 fills 23200 to
		' 23223 and entry 99 starts at 20824.
		nData = 20823 + (nSecCount * 24)
		For sinc = 0 To nSecCount - 1
			If bytInput(nSecOffset + (3 * sinc)) >= 0 Then
				' Year, month and day are turned into digit strings, left-padded to 7, 4 and 5
				' digits and joined into one 16-digit string. ConvDemicalInt turns that string
				' into a number, which is written as two bytes.
				strTemp = ConvBinary(CType(Hex(bytInput(nSecOffset + (3 * sinc))), Byte) + 5)
				strTemp1 = ConvBinary(CType(Hex(bytInput(nSecOffset + (3 * sinc) + 1)), Byte))
				strTemp2 = ConvBinary(CType(Hex(bytInput(nSecOffset + (3 * sinc) + 2)), Byte))
				If Len(strTemp) <> 7 Then
					For ksindex = 0 To (6 - Len(strTemp))
						strTemp = "0" & strTemp
					Next 
				End If
				If Len(strTemp1) <> 4 Then
					For ksindex = 0 To (3 - Len(strTemp1))
						strTemp1 = "0" & strTemp1
					Next 
				End If
				If Len(strTemp2) <> 5 Then
					For ksindex = 0 To (4 - Len(strTemp2))
						strTemp2 = "0" & strTemp2
					Next 
				End If
				strBin = strTemp & strTemp1 & strTemp2
				strTemp = Hex(ConvDemicalInt(strBin))
				' A single leading zero is added when the hex text is one digit short of four.
				' Left then gives the high byte and Right the low byte, so the date is stored high
				' byte first.
				If Len(strTemp) <> 4 Then
					strTemp = "0" & strTemp
				End If
				bytExistingData(nData - (24 * sinc) - 23) = CByte("&H" & Left(strTemp, 2))
				bytExistingData(nData - (24 * sinc) - 22) = CByte("&H" & Right(strTemp, 2))
				m_Date100Day(k).Year_Renamed = CType(Hex(bytInput(nSecOffset + (3 * sinc))), Byte) + 5
				m_Date100Day(k).Month_Renamed = CByte(Hex(bytInput(nSecOffset + (3 * sinc) + 1)))
				m_Date100Day(k).Day_Renamed = CByte(Hex(bytInput(nSecOffset + (3 * sinc) + 2)))
				
				dYearMonth1 = CDate((m_Date100Day(k).Year_Renamed + 1995) & "/" & (m_Date100Day(k).Month_Renamed) & "/" & (m_Date100Day(k).Day_Renamed))
				' Entry 0 seeds the comparison. Afterwards, each strictly later date moves both
				' nDayCountOf100 and bytTemp5 to its index, so both mark the latest day.
				If sinc > 0 Then
					If DateDiff(Microsoft.VisualBasic.DateInterval.Day, dYearMonth, dYearMonth1) > 0 Then
						nDayCountOf100 = sinc
						dYearMonth = dYearMonth1
						bytTemp5 = CByte(sinc)
					End If
				Else
					dYearMonth = CDate((m_Date100Day(k).Year_Renamed + 1995) & "/" & (m_Date100Day(k).Month_Renamed) & "/" & (m_Date100Day(k).Day_Renamed))
				End If
				
				nFactDay = CByte(nFactDay + 1)
			End If
			k = k + 1
		Next sinc
		' The packed date of the latest day's record is cleared; that day's date goes to header
		' bytes 12 to 14 instead.
		bytExistingData(nData - (24 * bytTemp5) - 23) = 0
		bytExistingData(nData - (24 * bytTemp5) - 22) = 0
		'開始日付セット
		bytDayCountof100 = 0
		dYearMonth1 = CDate((m_Date100Day(0).Year_Renamed + 1995) & "/" & (m_Date100Day(0).Month_Renamed) & "/" & (m_Date100Day(0).Day_Renamed))
		For sinc = 0 To nSecCount - 1
			dYearMonth2 = CDate((m_Date100Day(sinc).Year_Renamed + 1995) & "/" & (m_Date100Day(sinc).Month_Renamed) & "/" & (m_Date100Day(sinc).Day_Renamed))
			If DateDiff(Microsoft.VisualBasic.DateInterval.Day, dYearMonth1, dYearMonth2) < 0 Then
				dYearMonth1 = CDate((m_Date100Day(sinc).Year_Renamed + 1995) & "/" & (m_Date100Day(sinc).Month_Renamed) & "/" & (m_Date100Day(sinc).Day_Renamed))
				bytDayCountof100 = CByte(sinc)
			End If
		Next sinc
		bytExistingData(6) = m_Date100Day(bytDayCountof100).Year_Renamed
		bytExistingData(7) = m_Date100Day(bytDayCountof100).Month_Renamed
		bytExistingData(8) = m_Date100Day(bytDayCountof100).Day_Renamed
		bytExistingData(9) = 0
		bytExistingData(10) = 0
		bytExistingData(11) = 0
		' Header bytes 12 to 14 hold the latest date, followed by the constants 23, 30 and 0.
		' Later passes compare their dates against bytes 12 and 13.
		bytExistingData(12) = m_Date100Day(nDayCountOf100).Year_Renamed
		bytExistingData(13) = m_Date100Day(nDayCountOf100).Month_Renamed
		bytExistingData(14) = m_Date100Day(nDayCountOf100).Day_Renamed
		bytExistingData(15) = 23
		bytExistingData(16) = 30
		bytExistingData(17) = 0
		' The summary block from 32128 repeats the latest date. The latest day's peak-cut and
		' energy values are moved into it below.
		bytExistingData(32128) = m_Date100Day(nDayCountOf100).Year_Renamed
		bytExistingData(32129) = m_Date100Day(nDayCountOf100).Month_Renamed
		bytExistingData(32130) = m_Date100Day(nDayCountOf100).Day_Renamed
		bytExistingData(32131) = 23
		bytExistingData(32132) = 30
		bytExistingData(32133) = 0
		bytExistingData(32134) = 0
		bytExistingData(32135) = 0
		'デマンド日付と一致する日を求める
		strTemp = Hex(bytInput(33))
		If Len(strTemp) <> 2 Then
			strTemp = "0" & strTemp
		End If
		nSecOffset = CType("&H" & Hex(bytInput(32)) & strTemp, Short)
		strTemp = Hex(bytInput(37))
		If Len(strTemp) <> 2 Then
			strTemp = "0" & strTemp
		End If
		nSecCount = CType("&H" & Hex(bytInput(36)) & strTemp, Short)
		
		bData = False
		nDayCountOf100 = 0
		' This loop looks for the first 100-day entry whose date equals the latest 35-day date,
		' m_Date35Day(i). When found, it sets bData and leaves both loops.
		If (nFactDay <> 0) Or (bytTemp3 <> 0) Then
			For sinc = 0 To nFactDay - 1
				For j = 0 To bytTemp3 - 1
					If (m_Date35Day(i).Year_Renamed = m_Date100Day(sinc).Year_Renamed) And (m_Date35Day(i).Month_Renamed = m_Date100Day(sinc).Month_Renamed) And (m_Date35Day(i).Day_Renamed = m_Date100Day(sinc).Day_Renamed) Then
						
						nDayCountOf100 = sinc
						bData = True
						Exit For
					End If
				Next 
				If bData = True Then
					Exit For
				End If
			Next 
		End If
		
		' bytTemp6 has not been assigned yet, so k starts at 0. Each demand byte goes into bytes
		' 10 and 11 of day record k, with the upper byte set to 0.
		k = bytTemp6
		For sinc = 0 To nSecCount - 1
			bytExistingData(nData - (24 * k) - 13) = bytInput(nSecOffset + sinc)
			bytExistingData(nData - (24 * k) - 12) = 0
			k = k + 1
		Next 
		' Byte 604 takes the demand value at index i, the position of the latest 35-day date.
		bytExistingData(604) = bytInput(nSecOffset + i)
		bytExistingData(605) = 0
		bytExistingData(nData - (24 * bytTemp6) - 13) = 0
		bytExistingData(nData - (24 * bytTemp6) - 12) = 0
		
		'ピークカット
		strTemp = Hex(bytInput(45))
		If Len(strTemp) <> 2 Then
			strTemp = "0" & strTemp
		End If
		nSecOffset = CType("&H" & Hex(bytInput(44)) & strTemp, Short)
		strTemp = Hex(bytInput(49))
		If Len(strTemp) <> 2 Then
			strTemp = "0" & strTemp
		End If
		nSecCount = CType("&H" & Hex(bytInput(48)) & strTemp, Short)
		
		k = 0
		sLoopNum = 0
		For sinc = 0 To nSecCount - 1
			' This pass rewrites the 24-byte record except bytes 10-11, including the energy
			' slots, so it must run before the energy pass.
			If m_Date100Day(k).Year_Renamed <> 0 Then
				' Record bytes 2 and 3 take the peak-cut value with its bytes swapped. The rest of
				' the record is reset, with 255 in bytes 15 to 17, which clears the energy bytes 5
				' to 8 again. Bytes 0 to 1 (the date) and 10 to 11 (demand) are left as they are.
				bytExistingData(nData - (24 * sinc) - 21) = bytInput((nSecOffset + (sinc * 2)) + 1)
				bytExistingData(nData - (24 * sinc) - 20) = bytInput(nSecOffset + (sinc * 2))
				bytExistingData(nData - (24 * sinc) - 19) = 0
				bytExistingData(nData - (24 * sinc) - 18) = 0
				bytExistingData(nData - (24 * sinc) - 17) = 0
				bytExistingData(nData - (24 * sinc) - 16) = 0
				bytExistingData(nData - (24 * sinc) - 15) = 0
				bytExistingData(nData - (24 * sinc) - 14) = 0
				bytExistingData(nData - (24 * sinc) - 11) = 0
				bytExistingData(nData - (24 * sinc) - 10) = 0
				bytExistingData(nData - (24 * sinc) - 9) = 255
				bytExistingData(nData - (24 * sinc) - 8) = 255
				bytExistingData(nData - (24 * sinc) - 7) = 255
				bytExistingData(nData - (24 * sinc) - 6) = 0
				bytExistingData(nData - (24 * sinc) - 5) = 0
				bytExistingData(nData - (24 * sinc) - 4) = 0
				bytExistingData(nData - (24 * sinc) - 3) = 0
				bytExistingData(nData - (24 * sinc) - 2) = 0
				bytExistingData(nData - (24 * sinc) - 1) = 0
				bytExistingData(nData - (24 * sinc) - 0) = 0
				sLoopNum = sLoopNum + 1
			End If
			k = k + 1
		Next sinc
		' The latest day's peak cut moves to 32144 and 32145 and is cleared in its own record.
		bytExistingData(nData - (24 * bytTemp5) - 21) = 0
		bytExistingData(nData - (24 * bytTemp5) - 20) = 0
		bytExistingData(32144) = bytInput((nSecOffset + (bytTemp5 * 2)) + 1)
		bytExistingData(32145) = bytInput(nSecOffset + (bytTemp5 * 2))
		bytExistingData(32146) = 0
		bytExistingData(32147) = 0
		
		'電力量
		sdatecount = 0
		j = 0
		sLoopNum = 0
		strTemp = Hex(bytInput(51))
		If Len(strTemp) <> 2 Then
			strTemp = "0" & strTemp
		End If
		nSecOffset = CType("&H" & Hex(bytInput(50)) & strTemp, Short)
		strTemp = Hex(bytInput(55))
		If Len(strTemp) <> 2 Then
			strTemp = "0" & strTemp
		End If
		nSecCount = CType("&H" & Hex(bytInput(54)) & strTemp, Short)
		
		k = 0
		For sinc = 0 To nSecCount - 1
			' The energy pass applies the same validity test and sign split as the 35-day pass.
			' Negative magnitudes go to record bytes 5 and 6, and positive values go to bytes 7
			' and 8.
			If m_Date100Day(sinc).Month_Renamed <> 0 Then
				If (bytInput(nSecOffset + 1 + (sinc * 2)) <> 48) And (bytInput(nSecOffset + (sinc * 2)) <> 117) Then
					If (bytInput(nSecOffset + (2 * sinc)) And &H80) <> &H80 Then
						bytExistingData(nData - (24 * sinc) - 17) = bytInput(nSecOffset + (2 * sinc) + 1)
						bytExistingData(nData - (24 * sinc) - 16) = bytInput(nSecOffset + (2 * sinc))
						bytExistingData(nData - (24 * sinc) - 19) = 0
						bytExistingData(nData - (24 * sinc) - 18) = 0
					Else
						bytExistingData(nData - (24 * sinc) - 17) = 0
						bytExistingData(nData - (24 * sinc) - 16) = 0
						
						strTemp = Hex(bytInput(nSecOffset + (2 * sinc) + 1))
						If Len(strTemp) <> 2 Then
							strTemp = "0" & strTemp
						End If
						nTempData01 = CType("&H" & Hex(bytInput(nSecOffset + (2 * sinc))) & strTemp, Integer)
						nTempData03 = &HFFFF
						
						
						strTemp = Hex((nTempData01 Xor nTempData03) + 1)
						If Len(strTemp) <> 4 Then
							For nTempData02 = 0 To (3 - Len(Hex((nTempData01 Xor nTempData03) + 1)))
								strTemp = "0" & strTemp
							Next 
						End If
						
						bytExistingData(nData - (24 * sinc) - 19) = CType("&H" & Right(strTemp, 2), Byte)
						bytExistingData(nData - (24 * sinc) - 18) = CType("&H" & Left(strTemp, 2), Byte)
						' A negative value on the latest day is moved to 32148 and 32149 instead
						' of staying in its record.
						If sinc = bytTemp5 Then
							bytExistingData(32148) = CType("&H" & Right(strTemp, 2), Byte)
							bytExistingData(32149) = CType("&H" & Left(strTemp, 2), Byte)
							bytExistingData(32150) = 0
							bytExistingData(32151) = 0
							
							bytExistingData(nData - (24 * sinc) - 19) = 0
							bytExistingData(nData - (24 * sinc) - 18) = 0
						End If
					End If
				Else
					bytExistingData(nData - (24 * sinc) - 17) = 0
					bytExistingData(nData - (24 * sinc) - 16) = 0
					bytExistingData(nData - (24 * sinc) - 19) = 0
					bytExistingData(nData - (24 * sinc) - 18) = 0
				End If
				
				sLoopNum = sLoopNum + 1
				j = j + 1
			End If
		Next sinc
		' The latest day's positive energy is moved the same way to 32152 and 32153. This happens
		' after the loop so that it picks up whatever the loop wrote.
		bytExistingData(32152) = bytExistingData(nData - (24 * bytTemp5) - 17)
		bytExistingData(32153) = bytExistingData(nData - (24 * bytTemp5) - 16)
		bytExistingData(32154) = 0
		bytExistingData(32155) = 0
		bytExistingData(nData - (24 * bytTemp5) - 17) = 0
		bytExistingData(nData - (24 * bytTemp5) - 16) = 0
		
		'ピーク電力
		strTemp = Hex(bytInput(75))
		If Len(strTemp) <> 2 Then
			strTemp = "0" & strTemp
		End If
		' nData is reused here as the peak-power entry count, so the 100-day record base is not
		' available after this point. Each entry is two BCD bytes.
		nTempData01 = CType("&H" & Hex(bytInput(74)) & strTemp, Short)
		strTemp = Hex(bytInput(79))
		If Len(strTemp) <> 2 Then
			strTemp = "0" & strTemp
		End If
		nData = CType("&H" & Hex(bytInput(78)) & strTemp, Short)
		
		sLoopNum = 0
		For sinc = 0 To nData - 1
			If CType(Hex(bytInput(nTempData01 + (sinc * 2))), Byte) >= 0 Then
				bytMonth(sinc) = CType(Hex(bytInput(nTempData01 + (sinc * 2))), Byte) + 5
				bytDcount(sinc) = CType(Hex(bytInput(nTempData01 + (sinc * 2) + 1)), Byte)
				
				sLoopNum = sLoopNum + 1
			End If
		Next sinc
		If sLoopNum > 0 Then
			sdatecount = 0
			For sinc = 0 To nData - 1
				' An entry replaces the current pick only when both of its bytes are greater, so
				' sdatecount ends at the first entry that no later entry beats on both bytes.
				If (bytMonth(sdatecount) < bytMonth(sinc)) And (bytDcount(sdatecount) < bytDcount(sinc)) Then
					sdatecount = sinc
				End If
			Next sinc
			strTemp = Hex(bytInput(81))
			If Len(strTemp) <> 2 Then
				strTemp = "0" & strTemp
			End If
			nSecOffset = CType("&H" & Hex(bytInput(80)) & strTemp, Short)
			strTemp = Hex(bytInput(85))
			If Len(strTemp) <> 2 Then
				strTemp = "0" & strTemp
			End If
			nSecCount = CType("&H" & Hex(bytInput(84)) & strTemp, Short)
			
			' Byte 612 takes a one-byte value from the section at descriptor 80, but only when the
			' picked entry matches header bytes 12 and 13; otherwise it is zero.
			If (bytMonth(sdatecount) = bytExistingData(12)) And (bytDcount(sdatecount) = bytExistingData(13)) Then
				bytExistingData(612) = bytInput(nSecOffset + sdatecount)
				bytExistingData(613) = 0
			Else
				bytExistingData(612) = 0
				bytExistingData(613) = 0
			End If
		End If
		
		'ピークカット最大時刻
		strTemp = Hex(bytInput(57))
		If Len(strTemp) <> 2 Then
			strTemp = "0" & strTemp
		End If
		nSecOffset = CType("&H" & Hex(bytInput(56)) & strTemp, Short)
		strTemp = Hex(bytInput(61))
		If Len(strTemp) <> 2 Then
			strTemp = "0" & strTemp
		End If
		nSecCount = CType("&H" & Hex(bytInput(60)) & strTemp, Short)
		
		' A count above 60 shows the resource message with the count and stops with -2. The same
		' guard is applied to descriptors 62 and 68 below.
		If nSecCount > 60 Then
			MsgBox(My.Resources.ResourceManager.GetString("str30013") & nSecCount, MsgBoxStyle.Exclamation, My.Resources.ResourceManager.GetString("str30000"))
			Return -2
		End If
		
		For sinc = 0 To nSecCount - 1
			' i is re-pointed to the first entry matching the first peak-power entry. If none
			' matches, i keeps its previous value. The energy copy below shifts by i.
			If (CType(Hex(bytInput(nSecOffset + (sinc * 2))), Byte) + 5 = bytMonth(0)) And (CType(Hex(bytInput(nSecOffset + 1 + (sinc * 2))), Byte) = bytDcount(0)) Then
				i = CByte(sinc)
				Exit For
			End If
		Next sinc
		
		'◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆◇◆
		'４．定デマンド日間集計データ(60日分)を取得する
		sdatecount = 0
		ksindex = 0
		' These day records are 28 bytes, and entry s occupies bytes k − 28s − 27 through k − 28s.
		' With 60 entries k = 32127, so entry 0 fills 32100 to 32127, just below the summary
		' block.
		k = 30447 + (nSecCount * 28)
		For sinc = 0 To nSecCount - 1
			If CType(Hex(bytInput(nSecOffset + (2 * sinc))), Byte) >= 0 Then
				strTemp2 = ConvBinary(CType(Hex(bytInput(nSecOffset + (3 * sinc))), Byte) + 5)
				strTemp = ConvBinary(CType(Hex(bytInput(nSecOffset + (3 * sinc) + 1)), Byte))
				strBin = "00000"
				If Len(strTemp2) <> 7 Then
					For ksindex = 0 To (6 - Len(strTemp2))
						strTemp2 = "0" & strTemp2
					Next 
				End If
				If Len(strTemp) <> 4 Then
					For ksindex = 0 To (3 - Len(strTemp))
						strTemp = "0" & strTemp
					Next 
				End If
				' The date is packed like the 100-day dates, but the day field is the fixed string
				' "00000".
				strBin = strTemp2 & strTemp & strBin
				strTemp3 = Hex(ConvDemicalInt(strBin))
				If Len(strTemp3) <> 4 Then
					For ksindex = 0 To (3 - Len(strTemp3))
						strTemp3 = "0" & strTemp3
					Next 
				End If
				
				' The packed date is written for every entry whose year or month differs from
				' header bytes 12 and 13. sdatecount counts these writes and later gates two
				' passes.
				If (bytExistingData(12) <> CType(Hex(bytInput(nSecOffset + 3 * sinc)), Byte) + 5) Or (bytExistingData(13) <> CType(Hex(bytInput(nSecOffset + (3 * sinc) + 1)), Byte)) Then
					bytExistingData(k - (28 * sinc) - 27) = CType("&H" & Left(strTemp3, 2), Byte)
					bytExistingData(k - (28 * sinc) - 26) = CType("&H" & Right(strTemp3, 2), Byte)
					sdatecount = sdatecount + 1
				End If
			End If
		Next sinc
		
		'ピークカット
		nDayCountOf100 = 0
		bytTemp6 = 0
		For sinc = 0 To nSecCount - 1
			' nDayCountOf100 moves only to an entry whose first and second bytes are both smaller.
			' Its record is the one moved into the summary block at 32168 and 32176.
			If (CType(Hex(bytInput(nSecOffset + (3 * nDayCountOf100))), Byte) + 5 > CType(Hex(bytInput(nSecOffset + (3 * sinc))), Byte) + 5) And (CType(Hex(bytInput(nSecOffset + (3 * nDayCountOf100) + 1)), Byte) > CType(Hex(bytInput(nSecOffset + (3 * sinc) + 1)), Byte)) Then
				nDayCountOf100 = CByte(sinc)
			End If
		Next sinc
		
		strTemp = Hex(bytInput(63))
		If Len(strTemp) <> 2 Then
			strTemp = "0" & strTemp
		End If
		nSecOffset = CType("&H" & Hex(bytInput(62)) & strTemp, Short)
		strTemp = Hex(bytInput(67))
		If Len(strTemp) <> 2 Then
			strTemp = "0" & strTemp
		End If
		nSecCount = CType("&H" & Hex(bytInput(66)) & strTemp, Short)
		
		If nSecCount > 60 Then
			MsgBox(My.Resources.ResourceManager.GetString("str30014") & nSecCount, MsgBoxStyle.Exclamation, My.Resources.ResourceManager.GetString("str30000"))
			Return -2
		End If
		
		If sdatecount <> 0 Then
			For sinc = 0 To nSecCount - 1
				' Peak-cut values go into record bytes 3 and 4, high byte second. The rest of the
				' record is reset, with 255 in bytes 15 to 17.
				bytExistingData(k - (28 * sinc) - 25) = bytInput(nSecOffset + (sinc * 2) + 1)
				bytExistingData(k - (28 * sinc) - 24) = bytInput(nSecOffset + (sinc * 2))
				bytExistingData(k - (28 * sinc) - 23) = 0
				bytExistingData(k - (28 * sinc) - 22) = 0
				bytExistingData(k - (28 * sinc) - 21) = 0
				bytExistingData(k - (28 * sinc) - 20) = 0
				bytExistingData(k - (28 * sinc) - 19) = 0
				bytExistingData(k - (28 * sinc) - 18) = 0
				bytExistingData(k - (28 * sinc) - 17) = 0
				bytExistingData(k - (28 * sinc) - 16) = 0
				bytExistingData(k - (28 * sinc) - 15) = 0
				bytExistingData(k - (28 * sinc) - 14) = 0
				bytExistingData(k - (28 * sinc) - 13) = 255
				bytExistingData(k - (28 * sinc) - 12) = 255
				bytExistingData(k - (28 * sinc) - 11) = 255
				bytExistingData(k - (28 * sinc) - 10) = 0
				bytExistingData(k - (28 * sinc) - 9) = 0
				bytExistingData(k - (28 * sinc) - 8) = 0
				bytExistingData(k - (28 * sinc) - 7) = 0
				bytExistingData(k - (28 * sinc) - 6) = 0
				bytExistingData(k - (28 * sinc) - 5) = 0
				bytExistingData(k - (28 * sinc) - 4) = 0
				bytExistingData(k - (28 * sinc) - 3) = 0
				bytExistingData(k - (28 * sinc) - 2) = 0
				bytExistingData(k - (28 * sinc) - 1) = 0
				bytExistingData(k - (28 * sinc) - 0) = 0
			Next sinc
		End If
		bytExistingData(k - (28 * nDayCountOf100) - 25) = 0
		bytExistingData(k - (28 * nDayCountOf100) - 24) = 0
		' The selected entry's peak cut moves to 32168 and 32169 and is cleared in its record.
		bytExistingData(32168) = bytInput((nSecOffset + (nDayCountOf100 * 2)) + 1)
		bytExistingData(32169) = bytInput(nSecOffset + (nDayCountOf100 * 2))
		bytExistingData(32170) = 0
		bytExistingData(32171) = 0
		
		
		'電力量
		strTemp = Hex(bytInput(81))
		If Len(strTemp) <> 2 Then
			strTemp = "0" & strTemp
		End If
		
		nSecOffset = CType("&H" & Hex(bytInput(80)) & strTemp, Short)
		strTemp = Hex(bytInput(85))
		If Len(strTemp) <> 2 Then
			strTemp = "0" & strTemp
		End If
		nSecCount = CType("&H" & Hex(bytInput(84)) & strTemp, Short)
		
		If sLoopNum <> 0 Then
			' When i is not zero, each byte is written i records further down, so input entry 0
			' lands in record i.
			If i <> 0 Then
				For sinc = 0 To nSecCount - 1
					bytExistingData((k - (28 * (sinc + i))) - 17) = bytInput(nSecOffset + sinc)
					bytExistingData((k - (28 * (sinc + i))) - 16) = 0
				Next sinc
			Else
				For sinc = 0 To nSecCount - 1
					bytExistingData(k - (28 * sinc) - 17) = bytInput(nSecOffset + sinc)
					bytExistingData(k - (28 * sinc) - 16) = 0
				Next sinc
			End If
		Else
			bytExistingData(30458 + (28 * sinc)) = 0
			bytExistingData(30459 + (28 * sinc)) = 0
		End If
		
		sLoopNum = 0
		strTemp = Hex(bytInput(69))
		If Len(strTemp) <> 2 Then
			strTemp = "0" & strTemp
		End If
		nSecOffset = CType("&H" & Hex(bytInput(68)) & strTemp, Short)
		strTemp = Hex(bytInput(73))
		If Len(strTemp) <> 2 Then
			strTemp = "0" & strTemp
		End If
		nSecCount = CType("&H" & Hex(bytInput(72)) & strTemp, Short)
		
		' This section is also capped at 60 entries, and its message reuses str30013.
		If nSecCount > 60 Then
			MsgBox(My.Resources.ResourceManager.GetString("str30013") & nSecCount, MsgBoxStyle.Exclamation, My.Resources.ResourceManager.GetString("str30000"))
			Return -2
		End If
		
		j = 0
		For sinc = 0 To nSecCount - 1
			If sdatecount <> 0 Then
				' This uses the same validity test and sign split as the earlier energy passes,
				' here into record bytes 5 and 6 for negative values and 7 and 8 for positive
				' ones. Nothing is written unless some date was written above.
				If (bytInput(nSecOffset + 1 + (sinc * 2)) <> 48) And (bytInput(nSecOffset + (sinc * 2)) <> 117) Then
					If (bytInput(nSecOffset + (2 * sinc)) And &H80) <> &H80 Then
						bytExistingData(k - (28 * sinc) - 21) = bytInput(nSecOffset + (2 * sinc) + 1)
						bytExistingData(k - (28 * sinc) - 20) = bytInput(nSecOffset + (2 * sinc))
						bytExistingData(k - (28 * sinc) - 23) = 0
						bytExistingData(k - (28 * sinc) - 22) = 0
					Else
						bytExistingData(k - (28 * sinc) - 21) = 0
						bytExistingData(k - (28 * sinc) - 20) = 0
						
						strTemp = Hex(bytInput(nSecOffset + (2 * sinc) + 1))
						If Len(strTemp) <> 2 Then
							strTemp = "0" & strTemp
						End If
						nTempData01 = CType("&H" & Hex(bytInput(nSecOffset + (2 * sinc))) & strTemp, Integer)
						nTempData03 = &HFFFF
						
						
						strTemp = Hex((nTempData01 Xor nTempData03) + 1)
						If Len(strTemp) <> 4 Then
							For nTempData02 = 0 To (3 - Len(Hex((nTempData01 Xor nTempData03) + 1)))
								strTemp = "0" & strTemp
							Next 
						End If
						
						bytExistingData(k - (28 * sinc) - 23) = CType("&H" & Right(strTemp, 2), Byte)
						bytExistingData(k - (28 * sinc) - 22) = CType("&H" & Left(strTemp, 2), Byte)
						' A negative value on the selected entry is moved to 32172 and 32173 and
						' cleared in its record.
						If sinc = nDayCountOf100 Then
							bytExistingData(32172) = CType("&H" & Right(strTemp, 2), Byte)
							bytExistingData(32173) = CType("&H" & Left(strTemp, 2), Byte)
							bytExistingData(32174) = 0
							bytExistingData(32175) = 0
							
							bytExistingData(k - (28 * sinc) - 23) = 0
							bytExistingData(k - (28 * sinc) - 22) = 0
						End If
					End If
				Else
					bytExistingData(k - (28 * sinc) - 21) = 0
					bytExistingData(k - (28 * sinc) - 20) = 0
					bytExistingData(k - (28 * sinc) - 23) = 0
					bytExistingData(k - (28 * sinc) - 22) = 0
				End If
				
				sLoopNum = sLoopNum + 1
				j = j + 1
			End If
		Next sinc
		' The selected entry's positive energy moves to 32176. Its bytes 7 and 8 and its bytes 11
		' and 12 are then cleared.
		bytExistingData(32176) = bytExistingData(k - (28 * nDayCountOf100) - 21)
		bytExistingData(32177) = bytExistingData(k - (28 * nDayCountOf100) - 20)
		bytExistingData(32178) = 0
		bytExistingData(32179) = 0
		bytExistingData(k - (28 * nDayCountOf100) - 21) = 0
		bytExistingData(k - (28 * nDayCountOf100) - 20) = 0
		bytExistingData(k - (28 * nDayCountOf100) - 17) = 0
		bytExistingData(k - (28 * nDayCountOf100) - 16) = 0
		
		'ピーク最大時刻
		strTemp = Hex(bytInput(87))
		If Len(strTemp) <> 2 Then
			strTemp = "0" & strTemp
		End If
		nSecOffset = CType("&H" & Hex(bytInput(86)) & strTemp, Short)
		strTemp = Hex(bytInput(91))
		If Len(strTemp) <> 2 Then
			strTemp = "0" & strTemp
		End If
		nSecCount = CType("&H" & Hex(bytInput(90)) & strTemp, Short)
		
		sdatecount = 0
		' Up to five single-byte values are read; a count above five raises an index error and the
		' call returns -2.
		For sinc = 0 To (nSecCount) - 1
			bytResult(sinc) = bytInput(nSecOffset + sinc)
		Next sinc
		
		'最大時刻の位置を求める
		For sinc = 0 To (nSecCount) - 1
			' Only a strictly larger value moves the pick, so the first maximum wins.
			If bytResult(sdatecount) < bytResult(sinc) Then
				sdatecount = sinc
			End If
		Next 
		strTemp = Hex(bytInput(93))
		If Len(strTemp) <> 2 Then
			strTemp = "0" & strTemp
		End If
		nSecOffset = CType("&H" & Hex(bytInput(92)) & strTemp, Short)
		
		'ピーク最大値の月日を比較する
		If (bytResult(sdatecount) + 5) = bytExistingData(12) Then
			bytExistingData(620) = bytInput(nSecOffset + sdatecount)
			bytExistingData(621) = 0
		Else
			bytExistingData(620) = 0
			bytExistingData(621) = 0
		End If
		' The remaining summary-block bytes are zero-filled.
		For sinc = 0 To 7
			bytExistingData(32136 + sinc) = 0
		Next 
		For sinc = 0 To 11
			bytExistingData(32156 + sinc) = 0
		Next 
		For sinc = 0 To 11
			bytExistingData(32180 + sinc) = 0
		Next 
		Exit Function
		
ErrorHandler: 
		' Every runtime error ends here, with the same -2 result as the explicit count checks.
		EcoDataConvert = -2
	End Function
End Module
