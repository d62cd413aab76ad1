' Fills the three pairs of graph-period year and month combo boxes and restores each pair's saved
' year and month from either an INI file or the registry. It also sets the period checkbox and
' month combos by whether any pair holds a real selection. Combo_Init builds the item lists first,
' then passes each loaded pair to SetGraphCombo, which turns year and month into list indexes, so
' the list layout built here and the index arithmetic there must stay in step. A tab handler
' blocks one tab while the start button shows a particular caption.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class frmElectric
	Inherits System.Windows.Forms.Form

	Public Sub Combo_Init()
		' Any error jumps to the label at the end, leaving the combos in whatever state they
		' reached, with no message.
		On Error GoTo ERR_CMB_Init
		
		Dim i As Byte
		Dim ii As Byte
		Dim YearCombo As Short
		Dim MonthCombo As Short
		Dim YearCombo1 As Short
		Dim MonthCombo1 As Short
		Dim YearCombo2 As Short
		Dim MonthCombo2 As Short
		
		Dim ComboFlag As Boolean
		
		Dim tmpstr As String
		
		'グラフ表示期間コンボボックス
		For i = 0 To 2
			' Index 0 of every combo is the not-specified entry, and SetGraphCombo relies on index
			' 0 meaning no year or month chosen.
			Me.cmbYear(i).Items.Add(My.Resources.ResourceManager.GetString("str" & ID_GRAPH_NO_APPOINT))
			Me.cmbMonth(i).Items.Add(My.Resources.ResourceManager.GetString("str" & ID_GRAPH_NO_APPOINT))
		Next 
		
		For i = 0 To 2
			' Years 2000 to 2049 fill indexes 1 to 50, so a year's index is the year minus 1999.
			For ii = 0 To 49
				Me.cmbYear(i).Items.Add(CStr(2000 + ii) & My.Resources.ResourceManager.GetString("str" & ID_WARNING_MSG_YEAR))
			Next 
			
			' Months 1 to 12 fill indexes 1 to 12, so a month's index equals the month.
			For ii = 1 To 12
				Me.cmbMonth(i).Items.Add(CStr(ii) & My.Resources.ResourceManager.GetString("str" & ID_WARNING_MSG_MONTH))
			Next 
			Me.cmbYear(i).SelectedIndex = 0
			Me.cmbMonth(i).SelectedIndex = 0
		Next 
		
		'グラフ表示機能（指定した期間のグラフを表示する）
		Me.chkMonthAppoint.CheckState = System.Windows.Forms.CheckState.Unchecked
		' Month combos start disabled and are enabled further down only when a saved selection is
		' found.
		Me.cmbMonth(0).Enabled = False
		Me.cmbMonth(1).Enabled = False
		Me.cmbMonth(2).Enabled = False
		
		'グラフ表示期間コンボボックス表示内容を決める
		If m_BeforeVistaFlg Then '<---2012.03.06
			'グラフ表示期間コンボボックス表示内容を決める
			YearCombo = GetPrivateProfileInt(My.Resources.ResourceManager.GetString("str" & ID_INIFILE_SECTION_GRAPH), My.Resources.ResourceManager.GetString("str" & ID_INIFILE_KEY_YEAR), 9999, m_AppDataPath & My.Resources.ResourceManager.GetString("str" & ID_INIFILE_PATH))
			MonthCombo = GetPrivateProfileInt(My.Resources.ResourceManager.GetString("str" & ID_INIFILE_SECTION_GRAPH), My.Resources.ResourceManager.GetString("str" & ID_INIFILE_KEY_MONTH), 99, m_AppDataPath & My.Resources.ResourceManager.GetString("str" & ID_INIFILE_PATH))
			' Year2/Month2 and Year3/Month3 are literal keys for the second and third pairs, while
			' the first pair uses resource-named keys.
			YearCombo1 = GetPrivateProfileInt(My.Resources.ResourceManager.GetString("str" & ID_INIFILE_SECTION_GRAPH), "Year2", 9999, m_AppDataPath & My.Resources.ResourceManager.GetString("str" & ID_INIFILE_PATH))
			MonthCombo1 = GetPrivateProfileInt(My.Resources.ResourceManager.GetString("str" & ID_INIFILE_SECTION_GRAPH), "Month2", 99, m_AppDataPath & My.Resources.ResourceManager.GetString("str" & ID_INIFILE_PATH))
			YearCombo2 = GetPrivateProfileInt(My.Resources.ResourceManager.GetString("str" & ID_INIFILE_SECTION_GRAPH), "Year3", 9999, m_AppDataPath & My.Resources.ResourceManager.GetString("str" & ID_INIFILE_PATH))
			MonthCombo2 = GetPrivateProfileInt(My.Resources.ResourceManager.GetString("str" & ID_INIFILE_SECTION_GRAPH), "Month3", 99, m_AppDataPath & My.Resources.ResourceManager.GetString("str" & ID_INIFILE_PATH))
		Else 'Vistaの場合は読み書き違うPATHになる
			tmpstr = My.Resources.ResourceManager.GetString("str" & ID_INIFILE_SECTION_GRAPH)
			' The same six values come from the registry under the ECONONAVIT2 name with the same
			' 9999 and 99 defaults, and Val turns a non-numeric string into 0.
			YearCombo = Val(GetSetting("ECONONAVIT2", tmpstr, My.Resources.ResourceManager.GetString("str" & ID_INIFILE_KEY_YEAR), 9999))
			MonthCombo = Val(GetSetting("ECONONAVIT2", tmpstr, My.Resources.ResourceManager.GetString("str" & ID_INIFILE_KEY_MONTH), 99))
			
			YearCombo1 = Val(GetSetting("ECONONAVIT2", tmpstr, "Year2", 9999))
			MonthCombo1 = Val(GetSetting("ECONONAVIT2", tmpstr, "Month2", 99))
			YearCombo2 = Val(GetSetting("ECONONAVIT2", tmpstr, "Year3", 9999))
			MonthCombo2 = Val(GetSetting("ECONONAVIT2", tmpstr, "Month3", 99))
		End If
		
		' 9999 and 99 mark a missing key: a missing first pair falls back to today's year and
		' month, while missing second and third pairs become 0 and so land on the not-specified
		' entry.
		If YearCombo = 9999 Or MonthCombo = 99 Then
			YearCombo = Year(Today)
			MonthCombo = Month(Today)
		End If
		
		If YearCombo1 = 9999 Or MonthCombo1 = 99 Then
			YearCombo1 = 0
			MonthCombo1 = 0
		End If
		
		If YearCombo2 = 9999 Or MonthCombo2 = 99 Then
			YearCombo2 = 0
			MonthCombo2 = 0
		End If
		
		' A stored first-pair year of 0 is also replaced by today and written back, month
		' included, so the next start reads a real value.
		If YearCombo = 0 Then
			YearCombo = Year(Today)
			MonthCombo = Month(Today)
			If m_BeforeVistaFlg Then '<---2012.03.06
				WritePrivateProfileString(My.Resources.ResourceManager.GetString("str" & ID_INIFILE_SECTION_GRAPH), My.Resources.ResourceManager.GetString("str" & ID_INIFILE_KEY_YEAR), CStr(YearCombo), m_AppDataPath & My.Resources.ResourceManager.GetString("str" & ID_INIFILE_PATH))
				WritePrivateProfileString(My.Resources.ResourceManager.GetString("str" & ID_INIFILE_SECTION_GRAPH), My.Resources.ResourceManager.GetString("str" & ID_INIFILE_KEY_MONTH), CStr(MonthCombo), m_AppDataPath & My.Resources.ResourceManager.GetString("str" & ID_INIFILE_PATH))
			Else 'Vistaの場合は読み書きのPATHが違う
				tmpstr = My.Resources.ResourceManager.GetString("str" & ID_INIFILE_SECTION_GRAPH)
				SaveSetting("ECONONAVIT2", tmpstr, My.Resources.ResourceManager.GetString("str" & ID_INIFILE_KEY_YEAR), CStr(YearCombo))
				SaveSetting("ECONONAVIT2", tmpstr, My.Resources.ResourceManager.GetString("str" & ID_INIFILE_KEY_MONTH), CStr(MonthCombo))
			End If
		End If
		
		'グラフ表示期間コンボボックス表示内容
		SetGraphCombo(YearCombo, MonthCombo, 0)
		SetGraphCombo(YearCombo1, MonthCombo1, 1)
		SetGraphCombo(YearCombo2, MonthCombo2, 2)
		
		'グラフ表示期間コンボボックス表示内容にチェックを入れる
		ComboFlag = False
		
		' The first pair counts as set when only its month is chosen, while the other two pairs
		' need both year and month.
		If Me.cmbMonth(0).SelectedIndex <> 0 Then ComboFlag = True
		If Me.cmbYear(1).SelectedIndex <> 0 And Me.cmbMonth(1).SelectedIndex <> 0 Then ComboFlag = True
		If Me.cmbYear(2).SelectedIndex <> 0 And Me.cmbMonth(2).SelectedIndex <> 0 Then ComboFlag = True
		
		' One chosen pair is enough to check the period box and enable all three month combos.
		If ComboFlag Then
			Me.chkMonthAppoint.CheckState = System.Windows.Forms.CheckState.Checked
			Me.cmbMonth(0).Enabled = True
			Me.cmbMonth(1).Enabled = True
			Me.cmbMonth(2).Enabled = True
		End If
		
		Exit Sub
		
ERR_CMB_Init: 
	End Sub
	
	''' <summary>
	''' Clamps a year and month into what the lists hold and selects them in pair rcIndex; being
	''' ByRef, the caller's variables get the clamped values. For example, 2012 and 3 select year
	''' index 13 and month index 3, while 2060 becomes 2049, index 50.
	''' </summary>
	Private Sub SetGraphCombo(ByRef rcYear As Short, ByRef rcMonth As Short, ByRef rcIndex As Short)
		
		If rcYear > 1999 Then
			If rcYear > 2049 Then
				rcYear = 2049
			ElseIf rcYear < 2000 Then 
				rcYear = 2000
			End If
		Else
			' Any year of 1999 or below, including 0, becomes 1999, giving index 0, the
			' not-specified entry.
			rcYear = 1999
		End If
		If rcMonth > 0 Then
			If rcMonth > 12 Then
				rcMonth = 12
			End If
		Else
			' Zero or negative months likewise map to index 0.
			rcMonth = 0
		End If
		
		' Errors from an out-of-range rcIndex are ignored, leaving that combo's selection
		' unchanged.
		On Error Resume Next
		Me.cmbYear(rcIndex).SelectedIndex = rcYear - 1999
		Me.cmbMonth(rcIndex).SelectedIndex = rcMonth
		
	End Sub
	
	'UPGRADE_WARNING: フォームのイベント SSTab.Selecting には新しい xxxClick 動作がある可能性があります。 詳しくは、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"' をクリックしてください。
	Private Sub SSTab_Selecting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles SSTab.Selecting
		' Switching to the tab at index 1 is cancelled while cmdStart's caption matches this text;
		' with no wildcard characters, Like acts as an exact comparison.
		If e.TabPageIndex = 1 And cmdStart.Text Like "中止(&W)" Then
			e.Cancel = True
		End If
	End Sub
End Class
