' Code behind the form's serial port choice, CSV export, bar graph drawing and printing. Changing
' the port stops the PortMonitor timer, reopens the port from m_PortNumber and restarts polling.
' GraphValueDraw saves the chosen periods, reads the data through GetGraphData, scales the value
' axis and hands drawing to LineDraw, DrawGraph and ExplanatoryDraw. It draws either to the
' on-screen pictures or to fresh picBack* bitmaps, and printing must render the picBack* set
' first, then call PrintForClipbord.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Drawing
Imports System.IO.Ports
Partial Friend Class frmElectric
	Inherits System.Windows.Forms.Form

	Private Sub chkMonthAppoint_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMonthAppoint.CheckStateChanged
        Dim Flag As Boolean

        ' Any state other than Checked, including Indeterminate, leaves Flag at its default False,
        ' so the three month lists are disabled.
        Select Case chkMonthAppoint.CheckState
            Case CheckState.Unchecked
                Flag = False
            Case CheckState.Checked
                Flag = True
        End Select

        cmbMonth(0).Enabled = Flag
        cmbMonth(1).Enabled = Flag
        cmbMonth(2).Enabled = Flag
    End Sub

	''' <summary>
	''' If the port is already open and g_bInitFlag is False, it is closed. If it is not open,
	''' CommInit opens it, so an open port is never initialised twice.
	''' </summary>
	Private Sub PortConnect()

        ' Errors from creating, opening or closing the port are ignored, so the caller never sees
        ' a failure here.
        On Error Resume Next
	  'シリアルポートの新規インスタンス生成
        If g_serialPort Is Nothing Then
            NewSerialPort(Me)
        End If

        If GetOpened() Then
            If g_bInitFlag = False Then
                Call PortClose()
            End If
        Else
            Call CommInit()
        End If

	End Sub
	
    ''' <summary>
    ''' Switching ports pauses the polling timer so no tick reads a half-closed port, then reopens
    ''' and resumes.
    ''' </summary>
    Private Sub cmbPort_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbPort.SelectedIndexChanged
        On Error GoTo L0

        Dim Index As Short
        Dim i As Short

        'UPGRADE_WARNING: オブジェクト PortMonitor.Enabled の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
        PortMonitor.Enabled = False

        Call PortClose()
        ' Index is never assigned and stays 0, so cmbPort(0) is always read. The port number is
        ' one-based, so list item 0 selects port 1.
        m_PortNumber = CShort(cmbPort(Index).SelectedIndex + 1)
        Call CommInit()

        'UPGRADE_WARNING: オブジェクト PortMonitor.Enabled の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
        PortMonitor.Enabled = True
        ' Runs one monitor tick at once, with a busy cursor, so the signal labels reflect the new
        ' port without waiting for the timer.
        If Index = 0 Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.AppStarting 'マウスポインタを砂時計
            PortMonitor_Tick(PortMonitor, New System.EventArgs())
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default 'マウスポインタを元に戻す
        End If

        ' A signal label still in the default Control colour means nothing is being received, so
        ' no waiting message is shown.
        If lblTranceSignal(0).BackColor = System.Drawing.SystemColors.Control Then
            lblWarning(0).Text = ""
        Else
            lblWarning(0).Text = My.Resources.ResourceManager.GetString("str" & ID_MSG_READ_STANDBY)
        End If

        Exit Sub
' On any failure, all three signal labels return to the idle colour and the warning is cleared.
' The timer is still re-enabled so polling continues.
L0: 
        For i = 0 To 2
            lblTranceSignal(i).BackColor = System.Drawing.SystemColors.Control
            lblWarning(0).Text = ""
        Next
        If lblWarning(0).Text = My.Resources.ResourceManager.GetString("str" & ID_MSG_READ_STANDBY) Then
            lblWarning(0).Text = ""
        End If
        'UPGRADE_WARNING: オブジェクト PortMonitor.Enabled の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
        PortMonitor.Enabled = True

    End Sub
	
    Private Sub cmdCreateCSV_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCreateCSV.Click
        On Error GoTo L0
        Dim ret As DialogResult
        With dlgFileSaveSave
            .Filter = My.Resources.ResourceManager.GetString("str" & ID_FILE_TYPE_CSV) & "(" & My.Resources.ResourceManager.GetString("str" & ID_CSV_FILE_TYPE) & ") |" & My.Resources.ResourceManager.GetString("str" & ID_CSV_FILE_TYPE)
            ret = dlgFileSaveSave.ShowDialog()
            ' Cancel leaves without writing anything.
            If ret = System.Windows.Forms.DialogResult.Cancel Then Exit Sub

            ' A name rejected by Check_ExtendCSV gets an error box and no file; only an accepted
            ' name writes m_CSVoutput.
            If Not Check_ExtendCSV(dlgFileSaveSave.FileName) Then
                MsgBox(My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_EXTENSION_FIRST) & vbCrLf & My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_EXTENSION_LAST), MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, My.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_TITLE))
            Else
                Call DataSaveCSVFile(dlgFileSaveSave.FileName, m_CSVoutput)
            End If
        End With
        Exit Sub
' ret is still Cancel only if the dialog returned Cancel, so that case stays silent; any other
' error shows its description.
L0: 
        If ret = System.Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        Else
            MsgBox(Err.Description, MsgBoxStyle.OKOnly Or MsgBoxStyle.Exclamation)
        End If
    End Sub
	
	Public Sub cmdEnd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEnd.Click
        Dim Index As Short = cmdEnd.GetIndex(eventSender)

        ' Errors are ignored so the form still closes even if closing the port fails.
        On Error Resume Next
        Call PortClose()
        Me.Close()

	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        picExplanatory.Visible = True
        GraphValueDraw(GRAPH_DISP)
	End Sub
	
	''' <summary>
	''' objPicture1 selects the target. GRAPH_DISP draws on picTarget's existing image and a new
	''' picValue bitmap. Any other value draws on newly created picBackGraph and picBackValue
	''' bitmaps. Each old bitmap is disposed before it is replaced.
	''' </summary>
	Private Sub GraphValueDraw(ByRef objPicture1 As Byte)
        Dim Gra As Graphics
        Dim GraphValue As Graphics
        Dim i As Byte
        Dim j As Byte
        Dim GeneArray(,) As Integer
        Dim ConsArray(,) As Integer
        Dim BarHeight As Short
        Dim BarWidth As Short
        Dim MaxValue As Integer
        Dim MaxMeasure As String
        Dim ObjCtrl As Object
        Dim ObjSrcCtrl As Object
        ' Nothing is drawn or saved when CmbCheck rejects the current selections.
        If CmbCheck(Me) = False Then
            Exit Sub
        End If

        If objPicture1 = GRAPH_DISP Then
            Gra = Graphics.FromImage(picTarget.Image)
            If Not picValue.Image Is Nothing Then
                picValue.Image.Dispose()
                picValue.Image = Nothing
            End If
            picValue.Image = New Bitmap(picValue.Width, picValue.Height)
            GraphValue = Graphics.FromImage(picValue.Image)
            Gra.Clear(picTarget.BackColor)
            GraphValue.Clear(picValue.BackColor)
            ObjCtrl = picValue
            ObjSrcCtrl = picTarget
        Else
            If Not picBackGraph.Image Is Nothing Then
                picBackGraph.Image.Dispose()
                picBackGraph.Image = Nothing
            End If
            picBackGraph.Image = New Bitmap(picBackGraph.Width, picBackGraph.Height)
            Gra = Graphics.FromImage(picBackGraph.Image)
            If Not picBackValue.Image Is Nothing Then
                picBackValue.Image.Dispose()
                picBackValue.Image = Nothing
            End If
            picBackValue.Image = New Bitmap(picBackValue.Width, picBackValue.Height)
            GraphValue = Graphics.FromImage(picBackValue.Image)
            Gra.Clear(picBackGraph.BackColor)
            GraphValue.Clear(picBackValue.BackColor)
            ObjCtrl = picBackValue
            ObjSrcCtrl = picBackGraph
        End If

        ' The scroll bar is shown only in the daily view.
        If chkMonthAppoint.CheckState = CheckState.Checked Then
            HScroll1.Visible = True
        Else
            HScroll1.Visible = False
        End If

        With Me
            ' Before Vista, the settings go to an INI file under m_AppDataPath. Otherwise they go
            ' to the registry through SaveSetting. Years are stored as SelectedIndex + 1999 and
            ' months as the raw index, for all three series.
            If m_BeforeVistaFlg = True Then
                Call WritePrivateProfileString(My.Resources.ResourceManager.GetString("str" & ID_INIFILE_SECTION_GRAPH), My.Resources.ResourceManager.GetString("str" & ID_INIFILE_KEY_YEAR), .cmbYear(0).SelectedIndex + 1999, m_AppDataPath & My.Resources.ResourceManager.GetString("str" & ID_INIFILE_PATH))
                Call WritePrivateProfileString(My.Resources.ResourceManager.GetString("str" & ID_INIFILE_SECTION_GRAPH), My.Resources.ResourceManager.GetString("str" & ID_INIFILE_KEY_MONTH), .cmbMonth(0).SelectedIndex, m_AppDataPath & My.Resources.ResourceManager.GetString("str" & ID_INIFILE_PATH))
                Call WritePrivateProfileString(My.Resources.ResourceManager.GetString("str" & ID_INIFILE_SECTION_GRAPH), "Year2", .cmbYear(1).SelectedIndex + 1999, m_AppDataPath & My.Resources.ResourceManager.GetString("str" & ID_INIFILE_PATH))
                Call WritePrivateProfileString(My.Resources.ResourceManager.GetString("str" & ID_INIFILE_SECTION_GRAPH), "Month2", .cmbMonth(1).SelectedIndex, m_AppDataPath & My.Resources.ResourceManager.GetString("str" & ID_INIFILE_PATH))
                Call WritePrivateProfileString(My.Resources.ResourceManager.GetString("str" & ID_INIFILE_SECTION_GRAPH), "Year3", .cmbYear(2).SelectedIndex + 1999, m_AppDataPath & My.Resources.ResourceManager.GetString("str" & ID_INIFILE_PATH))
                Call WritePrivateProfileString(My.Resources.ResourceManager.GetString("str" & ID_INIFILE_SECTION_GRAPH), "Month3", .cmbMonth(2).SelectedIndex, m_AppDataPath & My.Resources.ResourceManager.GetString("str" & ID_INIFILE_PATH))
            Else
                Call SaveSetting("ECONONAVIT2", My.Resources.ResourceManager.GetString("str" & ID_INIFILE_SECTION_GRAPH), My.Resources.ResourceManager.GetString("str" & ID_INIFILE_KEY_YEAR), .cmbYear(0).SelectedIndex + 1999)
                Call SaveSetting("ECONONAVIT2", My.Resources.ResourceManager.GetString("str" & ID_INIFILE_SECTION_GRAPH), My.Resources.ResourceManager.GetString("str" & ID_INIFILE_KEY_MONTH), .cmbMonth(0).SelectedIndex)
                Call SaveSetting("ECONONAVIT2", My.Resources.ResourceManager.GetString("str" & ID_INIFILE_SECTION_GRAPH), "Year2", .cmbYear(1).SelectedIndex + 1999)
                Call SaveSetting("ECONONAVIT2", My.Resources.ResourceManager.GetString("str" & ID_INIFILE_SECTION_GRAPH), "Month2", .cmbMonth(1).SelectedIndex)
                Call SaveSetting("ECONONAVIT2", My.Resources.ResourceManager.GetString("str" & ID_INIFILE_SECTION_GRAPH), "Year3", .cmbYear(2).SelectedIndex + 1999)
                Call SaveSetting("ECONONAVIT2", My.Resources.ResourceManager.GetString("str" & ID_INIFILE_SECTION_GRAPH), "Month3", .cmbMonth(2).SelectedIndex)
            End If
        End With

        ' LineDraw replaces the graph picture's bitmap, so Gra is done with here.
        Gra.Dispose()
        Call LineDraw(objPicture1, Me)

        ' The zero line sits at mid-height, so bars can go up or down from it. Both sizes come
        ' from picTarget even when drawing for print.
        BarHeight = CShort(picTarget.Height / 2)
        If chkMonthAppoint.CheckState = System.Windows.Forms.CheckState.Checked Then
            ' Width is split into 124 units for 31 daily columns or 48 units for 12 monthly ones,
            ' i.e. four units per column. For example, a 620-pixel picture gives bars 5 pixels
            ' wide in the daily view.
            BarWidth = CShort(picTarget.Width / 124)
        Else
            BarWidth = CShort(picTarget.Width / 48)
        End If

        ' Rows 0 to 2 hold the three compared periods. Columns are 31 days or 12 months, which
        ' must match the bar widths above.
        If chkMonthAppoint.CheckState = System.Windows.Forms.CheckState.Checked Then
            ReDim GeneArray(2, 30)
            ReDim ConsArray(2, 30)
        Else
            ReDim GeneArray(2, 11)
            ReDim ConsArray(2, 11)
        End If

        Call GetGraphData(GeneArray, ConsArray, Me)

        ' MaxValue starts at 0 and takes the largest value in either array, so all-zero data
        ' leaves it at 0.
        For i = 0 To 2
            For j = 0 To UBound(GeneArray, 2)
                If MaxValue < GeneArray(i, j) Then MaxValue = GeneArray(i, j)
                If MaxValue < ConsArray(i, j) Then MaxValue = ConsArray(i, j)
            Next
        Next

        ' The scale is rounded up to a tidy value: 1000–9999 to the next multiple of 100 (1234
        ' becomes 1300), below 1000 to the next multiple of 10 (87 becomes 90). Values of 10000
        ' and above are kept as they are.
        If MaxValue < 10000 And MaxValue >= 1000 Then
            For i = 0 To 100
                If MaxValue Mod 100 = 0 Then
                    Exit For
                Else
                    MaxValue = MaxValue + 1
                End If
            Next
        ElseIf MaxValue < 1000 Then
            For i = 0 To 10
                If MaxValue Mod 10 = 0 Then
                    Exit For
                Else
                    MaxValue = MaxValue + 1
                End If
            Next
        End If

        ' Eleven labels run from +MaxValue at the top to -MaxValue at the bottom in fifths. With
        ' MaxValue 90, they read 90, 72, 54, 36, 18, 0, -18 … -90. Slot 5 is forced to 0.
        For i = 0 To 10
            If i <> 5 Then
                MaxMeasure = System.Math.Round(MaxValue - (MaxValue / 5) * i)
            Else
                MaxMeasure = 0
            End If
            ' A zero label is printed only at the middle slot, so when MaxValue is 0 the axis
            ' shows just one "0".
            If (i <> 5 And MaxMeasure <> "0") Or (i = 5 And MaxMeasure = "0") Then
                Dim measure As SizeF
                Dim x As Integer
                Dim y As Integer
                measure = GraphValue.MeasureString(MaxMeasure, Font)
                ' Labels are right-aligned against picValue's width, whichever picture is being
                ' drawn.
                x = picValue.ClientRectangle.Width - CInt(measure.Width)
                ' Each label is centred on one tenth of picTarget's height, shifted down by a
                ' fixed 16 pixels.
                y = CInt(picTarget.ClientRectangle.Height / 10 * i - CInt(measure.Height) / 2 + 16)
                GraphValue.DrawString(MaxMeasure, Font, Brushes.Black, x, y)
            End If
        Next

        ' DrawGraph is given the same MaxValue used for the labels, so the bars and the axis share
        ' one scale.
        Call DrawGraph(objPicture1, GeneArray, ConsArray, MaxValue, BarHeight, BarWidth, Me)

        Call ExplanatoryDraw(objPicture1, Me)
        GraphValue.Dispose()
    End Sub

    ''' <summary>
    ''' The dialog allows one copy of a single page, with no page range, selection or print-to-file.
    ''' </summary>
    Private Sub cmdPrint_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrint.Click
        Dim PrintInit As basCommon.PrintDlg

        ' Errors are ignored, so a failed render or print ends the handler quietly.
        On Error Resume Next

        If CmbCheck(Me) = False Then
            Exit Sub
        End If

        Dim PD As New System.Windows.Forms.PrintDialog
        PD.PrinterSettings = New Printing.PrinterSettings
        PD.PrinterSettings.PrintRange = System.Drawing.Printing.PrintRange.CurrentPage
        PD.PrinterSettings.MaximumPage = 1
        PD.PrinterSettings.MinimumPage = 1
        PD.PrinterSettings.FromPage = 1
        PD.PrinterSettings.ToPage = 1
        PD.AllowPrintToFile = False
        PD.PrintToFile = False
        PD.AllowSelection = False
        PD.AllowSomePages = False
        PD.PrinterSettings.Collate = False
        PD.PrinterSettings.Copies = 1
        PD.ShowHelp = False
        PD.ShowNetwork = False
        PD.UseEXDialog = True

        ' Only after OK is the graph rendered into the back bitmaps and then printed.
        If PD.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Call GraphValueDraw(GRAPH_PRINT)
            ' DoEvents lets pending window messages run before PrintForClipbord reads the form.
            Application.DoEvents()
            Call PrintForClipbord(Me)
        End If

        PD.Dispose()
    End Sub

End Class
