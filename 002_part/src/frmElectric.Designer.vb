Partial Friend Class frmElectric
	Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナで生成されたコード "
	Public WithEvents chkMonthAppoint As System.Windows.Forms.CheckBox
	Public WithEvents _cmbYear_0 As System.Windows.Forms.ComboBox
	Public WithEvents lblGrapgDisp As System.Windows.Forms.Label
    Public WithEvents lblKWH As System.Windows.Forms.Label
    Public WithEvents lblGraph3 As System.Windows.Forms.Label
    Public WithEvents lblGraph2 As System.Windows.Forms.Label
    Public WithEvents lblGraph1 As System.Windows.Forms.Label
	Public WithEvents _SSTab_TabPage1 As System.Windows.Forms.TabPage
	Public WithEvents _lblFileName_1 As System.Windows.Forms.Label
	Public WithEvents _lblWarning_1 As System.Windows.Forms.Label
	Public WithEvents _lblPort_1 As System.Windows.Forms.Label
	Public WithEvents _lblSignal_1 As System.Windows.Forms.Label
	Public WithEvents _lblTranceSignal_1 As System.Windows.Forms.Label
    Public WithEvents cmdDataWrite As System.Windows.Forms.Button
	Public WithEvents _cmdEnd_2 As System.Windows.Forms.Button
    Public WithEvents _cmbPort_1 As System.Windows.Forms.ComboBox
    Public WithEvents cmdReadData As System.Windows.Forms.Button
	Public WithEvents _SSTab_TabPage2 As System.Windows.Forms.TabPage
	Public WithEvents _lblWarning_2 As System.Windows.Forms.Label
	Public WithEvents _lblSignal_2 As System.Windows.Forms.Label
	Public WithEvents _lblTranceSignal_2 As System.Windows.Forms.Label
	Public WithEvents _lblPort_2 As System.Windows.Forms.Label
	Public WithEvents _lblFileName_0 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents _cmdEnd_3 As System.Windows.Forms.Button
    Public WithEvents _cmbPort_2 As System.Windows.Forms.ComboBox
    Public WithEvents cmdSoftWrite As System.Windows.Forms.Button
    Public WithEvents cmdReadWriteSoft As System.Windows.Forms.Button
    Public WithEvents _SSTab_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents SSTab As System.Windows.Forms.TabControl
    Public WithEvents cmbMonth As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
    Public WithEvents cmbPort As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
    Public WithEvents cmbYear As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
    Public WithEvents cmdEnd As Microsoft.VisualBasic.Compatibility.VB6.ButtonArray
    Public WithEvents lblFileName As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents lblPort As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents lblSignal As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents lblTranceSignal As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents lblWarning As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents optMachine As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  コード エディタを使って修正しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip
        Me.mnuCopyright = New System.Windows.Forms.ToolStripMenuItem
        Me.SSTab = New System.Windows.Forms.TabControl
        Me._SSTab_TabPage0 = New System.Windows.Forms.TabPage
        Me.imgLogo = New System.Windows.Forms.PictureBox
        Me._lblPort_0 = New System.Windows.Forms.Label
        Me._cmbPort_0 = New System.Windows.Forms.ComboBox
        Me._lblSignal_0 = New System.Windows.Forms.Label
        Me._lblTranceSignal_0 = New System.Windows.Forms.Label
        Me.cmdStart = New System.Windows.Forms.Button
        Me.cmdCreateCSV = New System.Windows.Forms.Button
        Me.chkEconavi = New System.Windows.Forms.CheckBox
        Me.frmEcoSlect = New System.Windows.Forms.GroupBox
        Me._optMachine_0 = New System.Windows.Forms.RadioButton
        Me._optMachine_1 = New System.Windows.Forms.RadioButton
        Me._lblWarning_0 = New System.Windows.Forms.Label
        Me._cmdEnd_0 = New System.Windows.Forms.Button
        Me._SSTab_TabPage1 = New System.Windows.Forms.TabPage
        Me.lblGrapgDisp = New System.Windows.Forms.Label
        Me.chkMonthAppoint = New System.Windows.Forms.CheckBox
        Me.lblGraph1 = New System.Windows.Forms.Label
        Me._cmbYear_0 = New System.Windows.Forms.ComboBox
        Me._cmbMonth_0 = New System.Windows.Forms.ComboBox
        Me.lblGraph2 = New System.Windows.Forms.Label
        Me._cmbYear_1 = New System.Windows.Forms.ComboBox
        Me._cmbMonth_1 = New System.Windows.Forms.ComboBox
        Me.lblGraph3 = New System.Windows.Forms.Label
        Me._cmbYear_2 = New System.Windows.Forms.ComboBox
        Me._cmbMonth_2 = New System.Windows.Forms.ComboBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.lblKWH = New System.Windows.Forms.Label
        Me.picValue = New System.Windows.Forms.PictureBox
        Me.picGraph = New System.Windows.Forms.Panel
        Me.picTarget = New System.Windows.Forms.PictureBox
        Me.HScroll1 = New System.Windows.Forms.HScrollBar
        Me.picExplanatory = New System.Windows.Forms.PictureBox
        Me.picBackValue = New System.Windows.Forms.PictureBox
        Me.picBackGraph = New System.Windows.Forms.PictureBox
        Me.picBackExplanatory = New System.Windows.Forms.PictureBox
        Me.cmdPrint = New System.Windows.Forms.Button
        Me._cmdEnd_1 = New System.Windows.Forms.Button
        Me._SSTab_TabPage2 = New System.Windows.Forms.TabPage
        Me._lblPort_1 = New System.Windows.Forms.Label
        Me._cmbPort_1 = New System.Windows.Forms.ComboBox
        Me._lblSignal_1 = New System.Windows.Forms.Label
        Me._lblTranceSignal_1 = New System.Windows.Forms.Label
        Me.cmdReadData = New System.Windows.Forms.Button
        Me._lblFileName_1 = New System.Windows.Forms.Label
        Me.cmdDataWrite = New System.Windows.Forms.Button
        Me._lblWarning_1 = New System.Windows.Forms.Label
        Me._cmdEnd_2 = New System.Windows.Forms.Button
        Me._SSTab_TabPage3 = New System.Windows.Forms.TabPage
        Me._lblPort_2 = New System.Windows.Forms.Label
        Me._cmbPort_2 = New System.Windows.Forms.ComboBox
        Me._lblSignal_2 = New System.Windows.Forms.Label
        Me._lblTranceSignal_2 = New System.Windows.Forms.Label
        Me.cmdReadWriteSoft = New System.Windows.Forms.Button
        Me._lblFileName_0 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmdSoftWrite = New System.Windows.Forms.Button
        Me._lblWarning_2 = New System.Windows.Forms.Label
        Me._cmdEnd_3 = New System.Windows.Forms.Button
        Me.SignalSwitch = New System.Windows.Forms.Timer(Me.components)
        Me.PortMonitor = New System.Windows.Forms.Timer(Me.components)
        Me.dlgFileSaveSave = New System.Windows.Forms.SaveFileDialog
        Me.dlgPrintOpen = New System.Windows.Forms.OpenFileDialog
        Me.dlgPrintSave = New System.Windows.Forms.SaveFileDialog
        Me.dlgPrintFont = New System.Windows.Forms.FontDialog
        Me.dlgPrintColor = New System.Windows.Forms.ColorDialog
        Me.dlgPrintPrint = New System.Windows.Forms.PrintDialog
        Me._dlgOpenDialog_1Open = New System.Windows.Forms.OpenFileDialog
        Me._dlgOpenDialog_2Open = New System.Windows.Forms.OpenFileDialog
        Me.cmbMonth = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
        Me.cmbPort = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
        Me.cmbYear = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
        Me.cmdEnd = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(Me.components)
        Me.dlgOpenDialogOpen = New Microsoft.VisualBasic.Compatibility.VB6.OpenFileDialogArray(Me.components)
        Me.lblFileName = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.lblPort = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.lblSignal = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.lblTranceSignal = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.lblWarning = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.optMachine = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
        Me.MainMenu1.SuspendLayout()
        Me.SSTab.SuspendLayout()
        Me._SSTab_TabPage0.SuspendLayout()
        Me._SSTab_TabPage1.SuspendLayout()
        Me._SSTab_TabPage2.SuspendLayout()
        Me._SSTab_TabPage3.SuspendLayout()
        Me.frmEcoSlect.SuspendLayout()
        Me.picGraph.SuspendLayout()
        CType(Me.cmbMonth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbPort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdEnd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dlgOpenDialogOpen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblFileName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblPort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSignal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTranceSignal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optMachine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTarget, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picExplanatory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBackValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBackGraph, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBackExplanatory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCopyright})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(784, 24)
        Me.MainMenu1.TabIndex = 1
        '
        'mnuCopyright
        '
        Me.mnuCopyright.Name = "mnuCopyright"
        Me.mnuCopyright.Size = New System.Drawing.Size(113, 20)
        Me.mnuCopyright.Text = "バージョン情報(&A)"
        '
        'SSTab
        '
        Me.SSTab.Controls.Add(Me._SSTab_TabPage0)
        Me.SSTab.Controls.Add(Me._SSTab_TabPage1)
        Me.SSTab.Controls.Add(Me._SSTab_TabPage2)
        Me.SSTab.Controls.Add(Me._SSTab_TabPage3)
        Me.SSTab.ItemSize = New System.Drawing.Size(42, 18)
        Me.SSTab.Location = New System.Drawing.Point(4, 28)
        Me.SSTab.Name = "SSTab"
        Me.SSTab.SelectedIndex = 0
        Me.SSTab.Size = New System.Drawing.Size(776, 488)
        Me.SSTab.TabIndex = 0
        '
        '_SSTab_TabPage0
        '
        Me._SSTab_TabPage0.Controls.Add(Me.imgLogo)
        Me._SSTab_TabPage0.Controls.Add(Me._lblPort_0)
        Me._SSTab_TabPage0.Controls.Add(Me._cmbPort_0)
        Me._SSTab_TabPage0.Controls.Add(Me._lblSignal_0)
        Me._SSTab_TabPage0.Controls.Add(Me._lblTranceSignal_0)
        Me._SSTab_TabPage0.Controls.Add(Me.cmdStart)
        Me._SSTab_TabPage0.Controls.Add(Me.cmdCreateCSV)
        Me._SSTab_TabPage0.Controls.Add(Me.chkEconavi)
        Me._SSTab_TabPage0.Controls.Add(Me.frmEcoSlect)
        Me._SSTab_TabPage0.Controls.Add(Me._lblWarning_0)
        Me._SSTab_TabPage0.Controls.Add(Me._cmdEnd_0)
        Me._SSTab_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me._SSTab_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me._SSTab_TabPage0.Name = "_SSTab_TabPage0"
        Me._SSTab_TabPage0.Size = New System.Drawing.Size(768, 462)
        Me._SSTab_TabPage0.TabIndex = 0
        Me._SSTab_TabPage0.Text = "データ読み出し"
        Me._SSTab_TabPage0.UseVisualStyleBackColor = False
        '
        'imgLogo
        '
        Me.imgLogo.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgLogo.Location = New System.Drawing.Point(16, 16)
        Me.imgLogo.Name = "imgLogo"
        Me.imgLogo.Size = New System.Drawing.Size(201, 57)
        Me.imgLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Normal
        Me.imgLogo.TabIndex = 9
        Me.imgLogo.TabStop = False
        '
        '_lblPort_0
        '
        Me._lblPort_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblPort_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblPort_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblPort_0.Location = New System.Drawing.Point(24, 100)
        Me._lblPort_0.Name = "_lblPort_0"
        Me._lblPort_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblPort_0.Size = New System.Drawing.Size(57, 16)
        Me._lblPort_0.TabIndex = 0
        Me.lblPort.SetIndex(Me._lblPort_0, CType(0, Short))
        '
        '_cmbPort_0
        '
        Me._cmbPort_0.BackColor = System.Drawing.SystemColors.Window
        Me._cmbPort_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmbPort_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cmbPort_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cmbPort_0.Items.AddRange(New Object() {"COM1", "COM2", "COM3", "COM4", "COM5", "COM6", "COM7", "COM8", "COM9", "COM10", "COM11", "COM12", "COM13", "COM14", "COM15", "COM16", "COM17", "COM18", "COM19"})
        Me._cmbPort_0.Location = New System.Drawing.Point(84, 96)
        Me._cmbPort_0.Name = "_cmbPort_0"
        Me._cmbPort_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmbPort_0.Size = New System.Drawing.Size(89, 20)
        Me._cmbPort_0.TabIndex = 1
        Me.cmbPort.SetIndex(Me._cmbPort_0, CType(0, Short))
        '
        '_lblSignal_0
        '
        Me._lblSignal_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblSignal_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblSignal_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblSignal_0.Location = New System.Drawing.Point(196, 100)
        Me._lblSignal_0.Name = "_lblSignal_0"
        Me._lblSignal_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblSignal_0.Size = New System.Drawing.Size(41, 16)
        Me._lblSignal_0.TabIndex = 2
        Me.lblSignal.SetIndex(Me._lblSignal_0, CType(0, Short))
        '
        '_lblTranceSignal_0
        '
        Me._lblTranceSignal_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblTranceSignal_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lblTranceSignal_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblTranceSignal_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblTranceSignal_0.Location = New System.Drawing.Point(240, 97)
        Me._lblTranceSignal_0.Name = "_lblTranceSignal_0"
        Me._lblTranceSignal_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblTranceSignal_0.Size = New System.Drawing.Size(21, 21)
        Me._lblTranceSignal_0.TabIndex = 3
        Me.lblTranceSignal.SetIndex(Me._lblTranceSignal_0, CType(0, Short))
        '
        'cmdStart
        '
        Me.cmdStart.BackColor = System.Drawing.SystemColors.Control
        Me.cmdStart.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdStart.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdStart.Location = New System.Drawing.Point(296, 88)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdStart.Size = New System.Drawing.Size(161, 41)
        Me.cmdStart.TabIndex = 4
        Me.cmdStart.UseVisualStyleBackColor = False
        '
        'cmdCreateCSV
        '
        Me.cmdCreateCSV.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCreateCSV.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCreateCSV.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCreateCSV.Location = New System.Drawing.Point(472, 88)
        Me.cmdCreateCSV.Name = "cmdCreateCSV"
        Me.cmdCreateCSV.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCreateCSV.Size = New System.Drawing.Size(161, 41)
        Me.cmdCreateCSV.TabIndex = 5
        Me.cmdCreateCSV.UseVisualStyleBackColor = False
        '
        'chkEconavi
        '
        Me.chkEconavi.BackColor = System.Drawing.SystemColors.Control
        Me.chkEconavi.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkEconavi.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEconavi.Location = New System.Drawing.Point(24, 144)
        Me.chkEconavi.Name = "chkEconavi"
        Me.chkEconavi.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkEconavi.Size = New System.Drawing.Size(233, 20)
        Me.chkEconavi.TabIndex = 6
        Me.chkEconavi.UseVisualStyleBackColor = False
        '
        'frmEcoSlect
        '
        Me.frmEcoSlect.Controls.Add(Me._optMachine_0)
        Me.frmEcoSlect.Controls.Add(Me._optMachine_1)
        Me.frmEcoSlect.BackColor = System.Drawing.SystemColors.Control
        Me.frmEcoSlect.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmEcoSlect.Location = New System.Drawing.Point(24, 172)
        Me.frmEcoSlect.Name = "frmEcoSlect"
        Me.frmEcoSlect.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmEcoSlect.Size = New System.Drawing.Size(233, 73)
        Me.frmEcoSlect.TabIndex = 7
        Me.frmEcoSlect.TabStop = False
        '
        '_optMachine_0
        '
        Me._optMachine_0.BackColor = System.Drawing.SystemColors.Control
        Me._optMachine_0.Checked = True
        Me._optMachine_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optMachine_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optMachine_0.Location = New System.Drawing.Point(16, 20)
        Me._optMachine_0.Name = "_optMachine_0"
        Me._optMachine_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optMachine_0.Size = New System.Drawing.Size(193, 20)
        Me._optMachine_0.TabIndex = 0
        Me._optMachine_0.TabStop = True
        Me._optMachine_0.UseVisualStyleBackColor = False
        Me.optMachine.SetIndex(Me._optMachine_0, CType(0, Short))
        '
        '_optMachine_1
        '
        Me._optMachine_1.BackColor = System.Drawing.SystemColors.Control
        Me._optMachine_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optMachine_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optMachine_1.Location = New System.Drawing.Point(16, 44)
        Me._optMachine_1.Name = "_optMachine_1"
        Me._optMachine_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optMachine_1.Size = New System.Drawing.Size(193, 20)
        Me._optMachine_1.TabIndex = 1
        Me._optMachine_1.UseVisualStyleBackColor = False
        Me.optMachine.SetIndex(Me._optMachine_1, CType(1, Short))
        '
        '_lblWarning_0
        '
        Me._lblWarning_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblWarning_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblWarning_0.ForeColor = System.Drawing.Color.Red
        Me._lblWarning_0.Location = New System.Drawing.Point(24, 264)
        Me._lblWarning_0.Name = "_lblWarning_0"
        Me._lblWarning_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblWarning_0.Size = New System.Drawing.Size(729, 41)
        Me._lblWarning_0.TabIndex = 8
        Me.lblWarning.SetIndex(Me._lblWarning_0, CType(0, Short))
        '
        '_cmdEnd_0
        '
        Me._cmdEnd_0.BackColor = System.Drawing.SystemColors.Control
        Me._cmdEnd_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdEnd_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cmdEnd_0.Location = New System.Drawing.Point(656, 408)
        Me._cmdEnd_0.Name = "_cmdEnd_0"
        Me._cmdEnd_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdEnd_0.Size = New System.Drawing.Size(97, 33)
        Me._cmdEnd_0.TabIndex = 10
        Me._cmdEnd_0.UseVisualStyleBackColor = False
        Me.cmdEnd.SetIndex(Me._cmdEnd_0, CType(0, Short))
        '
        '_SSTab_TabPage1
        '
        Me._SSTab_TabPage1.Controls.Add(Me.lblGrapgDisp)
        Me._SSTab_TabPage1.Controls.Add(Me.chkMonthAppoint)
        Me._SSTab_TabPage1.Controls.Add(Me.lblGraph1)
        Me._SSTab_TabPage1.Controls.Add(Me._cmbYear_0)
        Me._SSTab_TabPage1.Controls.Add(Me._cmbMonth_0)
        Me._SSTab_TabPage1.Controls.Add(Me.lblGraph2)
        Me._SSTab_TabPage1.Controls.Add(Me._cmbYear_1)
        Me._SSTab_TabPage1.Controls.Add(Me._cmbMonth_1)
        Me._SSTab_TabPage1.Controls.Add(Me.lblGraph3)
        Me._SSTab_TabPage1.Controls.Add(Me._cmbYear_2)
        Me._SSTab_TabPage1.Controls.Add(Me._cmbMonth_2)
        Me._SSTab_TabPage1.Controls.Add(Me.cmdOK)
        Me._SSTab_TabPage1.Controls.Add(Me.lblKWH)
        Me._SSTab_TabPage1.Controls.Add(Me.picValue)
        Me._SSTab_TabPage1.Controls.Add(Me.picGraph)
        Me._SSTab_TabPage1.Controls.Add(Me.HScroll1)
        Me._SSTab_TabPage1.Controls.Add(Me.picExplanatory)
        Me._SSTab_TabPage1.Controls.Add(Me.picBackValue)
        Me._SSTab_TabPage1.Controls.Add(Me.picBackGraph)
        Me._SSTab_TabPage1.Controls.Add(Me.picBackExplanatory)
        Me._SSTab_TabPage1.Controls.Add(Me.cmdPrint)
        Me._SSTab_TabPage1.Controls.Add(Me._cmdEnd_1)
        Me._SSTab_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me._SSTab_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me._SSTab_TabPage1.Name = "_SSTab_TabPage1"
        Me._SSTab_TabPage1.Size = New System.Drawing.Size(768, 462)
        Me._SSTab_TabPage1.TabIndex = 1
        Me._SSTab_TabPage1.Text = "電力比較"
        Me._SSTab_TabPage1.UseVisualStyleBackColor = False
        '
        'lblGrapgDisp
        '
        Me.lblGrapgDisp.BackColor = System.Drawing.SystemColors.Control
        Me.lblGrapgDisp.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblGrapgDisp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGrapgDisp.Location = New System.Drawing.Point(16, 12)
        Me.lblGrapgDisp.Name = "lblGrapgDisp"
        Me.lblGrapgDisp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGrapgDisp.Size = New System.Drawing.Size(209, 16)
        Me.lblGrapgDisp.TabIndex = 0
        '
        'chkMonthAppoint
        '
        Me.chkMonthAppoint.BackColor = System.Drawing.SystemColors.Control
        Me.chkMonthAppoint.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkMonthAppoint.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMonthAppoint.Location = New System.Drawing.Point(232, 10)
        Me.chkMonthAppoint.Name = "chkMonthAppoint"
        Me.chkMonthAppoint.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkMonthAppoint.Size = New System.Drawing.Size(177, 20)
        Me.chkMonthAppoint.TabIndex = 1
        Me.chkMonthAppoint.UseVisualStyleBackColor = False
        '
        'lblGraph1
        '
        Me.lblGraph1.BackColor = System.Drawing.SystemColors.Control
        Me.lblGraph1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblGraph1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGraph1.Location = New System.Drawing.Point(32, 40)
        Me.lblGraph1.Name = "lblGraph1"
        Me.lblGraph1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGraph1.Size = New System.Drawing.Size(57, 16)
        Me.lblGraph1.TabIndex = 2
        '
        '_cmbYear_0
        '
        Me._cmbYear_0.BackColor = System.Drawing.SystemColors.Window
        Me._cmbYear_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmbYear_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cmbYear_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cmbYear_0.Location = New System.Drawing.Point(92, 36)
        Me._cmbYear_0.Name = "_cmbYear_0"
        Me._cmbYear_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmbYear_0.Size = New System.Drawing.Size(97, 20)
        Me._cmbYear_0.TabIndex = 3
        Me.cmbYear.SetIndex(Me._cmbYear_0, CType(0, Short))
        '
        '_cmbMonth_0
        '
        Me._cmbMonth_0.BackColor = System.Drawing.SystemColors.Window
        Me._cmbMonth_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmbMonth_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cmbMonth_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cmbMonth_0.Location = New System.Drawing.Point(196, 36)
        Me._cmbMonth_0.Name = "_cmbMonth_0"
        Me._cmbMonth_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmbMonth_0.Size = New System.Drawing.Size(73, 20)
        Me._cmbMonth_0.TabIndex = 4
        Me.cmbMonth.SetIndex(Me._cmbMonth_0, CType(0, Short))
        '
        'lblGraph2
        '
        Me.lblGraph2.BackColor = System.Drawing.SystemColors.Control
        Me.lblGraph2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblGraph2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGraph2.Location = New System.Drawing.Point(32, 66)
        Me.lblGraph2.Name = "lblGraph2"
        Me.lblGraph2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGraph2.Size = New System.Drawing.Size(57, 16)
        Me.lblGraph2.TabIndex = 5
        '
        '_cmbYear_1
        '
        Me._cmbYear_1.BackColor = System.Drawing.SystemColors.Window
        Me._cmbYear_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmbYear_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cmbYear_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cmbYear_1.Location = New System.Drawing.Point(92, 62)
        Me._cmbYear_1.Name = "_cmbYear_1"
        Me._cmbYear_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmbYear_1.Size = New System.Drawing.Size(97, 20)
        Me._cmbYear_1.TabIndex = 6
        Me.cmbYear.SetIndex(Me._cmbYear_1, CType(1, Short))
        '
        '_cmbMonth_1
        '
        Me._cmbMonth_1.BackColor = System.Drawing.SystemColors.Window
        Me._cmbMonth_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmbMonth_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cmbMonth_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cmbMonth_1.Location = New System.Drawing.Point(196, 62)
        Me._cmbMonth_1.Name = "_cmbMonth_1"
        Me._cmbMonth_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmbMonth_1.Size = New System.Drawing.Size(73, 20)
        Me._cmbMonth_1.TabIndex = 7
        Me.cmbMonth.SetIndex(Me._cmbMonth_1, CType(1, Short))
        '
        'lblGraph3
        '
        Me.lblGraph3.BackColor = System.Drawing.SystemColors.Control
        Me.lblGraph3.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblGraph3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGraph3.Location = New System.Drawing.Point(32, 92)
        Me.lblGraph3.Name = "lblGraph3"
        Me.lblGraph3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGraph3.Size = New System.Drawing.Size(57, 16)
        Me.lblGraph3.TabIndex = 8
        '
        '_cmbYear_2
        '
        Me._cmbYear_2.BackColor = System.Drawing.SystemColors.Window
        Me._cmbYear_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmbYear_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cmbYear_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cmbYear_2.Location = New System.Drawing.Point(92, 88)
        Me._cmbYear_2.Name = "_cmbYear_2"
        Me._cmbYear_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmbYear_2.Size = New System.Drawing.Size(97, 20)
        Me._cmbYear_2.TabIndex = 9
        Me.cmbYear.SetIndex(Me._cmbYear_2, CType(2, Short))
        '
        '_cmbMonth_2
        '
        Me._cmbMonth_2.BackColor = System.Drawing.SystemColors.Window
        Me._cmbMonth_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmbMonth_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cmbMonth_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cmbMonth_2.Location = New System.Drawing.Point(196, 88)
        Me._cmbMonth_2.Name = "_cmbMonth_2"
        Me._cmbMonth_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmbMonth_2.Size = New System.Drawing.Size(73, 20)
        Me._cmbMonth_2.TabIndex = 10
        Me.cmbMonth.SetIndex(Me._cmbMonth_2, CType(2, Short))
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(288, 56)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(97, 33)
        Me.cmdOK.TabIndex = 11
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'lblKWH
        '
        Me.lblKWH.BackColor = System.Drawing.SystemColors.Control
        Me.lblKWH.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblKWH.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblKWH.Location = New System.Drawing.Point(8, 120)
        Me.lblKWH.Name = "lblKWH"
        Me.lblKWH.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblKWH.Size = New System.Drawing.Size(57, 16)
        Me.lblKWH.TabIndex = 12
        Me.lblKWH.Text = "(kWh)"
        Me.lblKWH.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'picValue
        '
        Me.picValue.BackColor = System.Drawing.SystemColors.Control
        Me.picValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.picValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picValue.Location = New System.Drawing.Point(8, 136)
        Me.picValue.Name = "picValue"
        Me.picValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picValue.Size = New System.Drawing.Size(57, 253)
        Me.picValue.TabIndex = 13
        Me.picValue.TabStop = False
        '
        'picGraph
        '
        Me.picGraph.Controls.Add(Me.picTarget)
        Me.picGraph.BackColor = System.Drawing.Color.White
        Me.picGraph.Cursor = System.Windows.Forms.Cursors.Default
        Me.picGraph.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picGraph.Location = New System.Drawing.Point(65, 152)
        Me.picGraph.Name = "picGraph"
        Me.picGraph.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picGraph.Size = New System.Drawing.Size(504, 221)
        Me.picGraph.TabIndex = 14
        Me.picGraph.TabStop = False
        '
        'picTarget
        '
        Me.picTarget.BackColor = System.Drawing.Color.White
        Me.picTarget.Cursor = System.Windows.Forms.Cursors.Default
        Me.picTarget.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picTarget.Location = New System.Drawing.Point(0, 0)
        Me.picTarget.Name = "picTarget"
        Me.picTarget.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picTarget.Size = New System.Drawing.Size(504, 221)
        Me.picTarget.TabIndex = 0
        Me.picTarget.TabStop = False
        '
        'HScroll1
        '
        Me.HScroll1.Cursor = System.Windows.Forms.Cursors.Default
        Me.HScroll1.LargeChange = 7000
        Me.HScroll1.Location = New System.Drawing.Point(65, 373)
        Me.HScroll1.Maximum = 13020
        Me.HScroll1.Minimum = 10
        Me.HScroll1.Name = "HScroll1"
        Me.HScroll1.Size = New System.Drawing.Size(504, 17)
        Me.HScroll1.SmallChange = 500
        Me.HScroll1.TabIndex = 15
        Me.HScroll1.TabStop = True
        Me.HScroll1.Value = 10
        Me.HScroll1.Visible = False
        '
        'picExplanatory
        '
        Me.picExplanatory.BackColor = System.Drawing.Color.White
        Me.picExplanatory.Cursor = System.Windows.Forms.Cursors.Default
        Me.picExplanatory.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picExplanatory.Location = New System.Drawing.Point(577, 152)
        Me.picExplanatory.Name = "picExplanatory"
        Me.picExplanatory.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picExplanatory.Size = New System.Drawing.Size(181, 221)
        Me.picExplanatory.TabIndex = 16
        Me.picExplanatory.TabStop = False
        '
        'picBackValue
        '
        Me.picBackValue.BackColor = System.Drawing.Color.White
        Me.picBackValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBackValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBackValue.Location = New System.Drawing.Point(8, 136)
        Me.picBackValue.Name = "picBackValue"
        Me.picBackValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBackValue.Size = New System.Drawing.Size(57, 253)
        Me.picBackValue.TabIndex = 17
        Me.picBackValue.TabStop = False
        Me.picBackValue.Visible = False
        '
        'picBackGraph
        '
        Me.picBackGraph.BackColor = System.Drawing.Color.White
        Me.picBackGraph.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBackGraph.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBackGraph.Location = New System.Drawing.Point(65, 152)
        Me.picBackGraph.Name = "picBackGraph"
        Me.picBackGraph.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBackGraph.Size = New System.Drawing.Size(504, 221)
        Me.picBackGraph.TabIndex = 18
        Me.picBackGraph.TabStop = False
        Me.picBackGraph.Visible = False
        '
        'picBackExplanatory
        '
        Me.picBackExplanatory.BackColor = System.Drawing.Color.White
        Me.picBackExplanatory.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBackExplanatory.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBackExplanatory.Location = New System.Drawing.Point(577, 152)
        Me.picBackExplanatory.Name = "picBackExplanatory"
        Me.picBackExplanatory.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBackExplanatory.Size = New System.Drawing.Size(181, 221)
        Me.picBackExplanatory.TabIndex = 19
        Me.picBackExplanatory.TabStop = False
        Me.picBackExplanatory.Visible = False
        '
        'cmdPrint
        '
        Me.cmdPrint.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPrint.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPrint.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPrint.Location = New System.Drawing.Point(552, 408)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPrint.Size = New System.Drawing.Size(97, 33)
        Me.cmdPrint.TabIndex = 20
        Me.cmdPrint.UseVisualStyleBackColor = False
        '
        '_cmdEnd_1
        '
        Me._cmdEnd_1.BackColor = System.Drawing.SystemColors.Control
        Me._cmdEnd_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdEnd_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cmdEnd_1.Location = New System.Drawing.Point(656, 408)
        Me._cmdEnd_1.Name = "_cmdEnd_1"
        Me._cmdEnd_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdEnd_1.Size = New System.Drawing.Size(97, 33)
        Me._cmdEnd_1.TabIndex = 21
        Me._cmdEnd_1.UseVisualStyleBackColor = False
        Me.cmdEnd.SetIndex(Me._cmdEnd_1, CType(1, Short))
        '
        '_SSTab_TabPage2
        '
        Me._SSTab_TabPage2.Controls.Add(Me._lblPort_1)
        Me._SSTab_TabPage2.Controls.Add(Me._cmbPort_1)
        Me._SSTab_TabPage2.Controls.Add(Me._lblSignal_1)
        Me._SSTab_TabPage2.Controls.Add(Me._lblTranceSignal_1)
        Me._SSTab_TabPage2.Controls.Add(Me.cmdReadData)
        Me._SSTab_TabPage2.Controls.Add(Me._lblFileName_1)
        Me._SSTab_TabPage2.Controls.Add(Me.cmdDataWrite)
        Me._SSTab_TabPage2.Controls.Add(Me._lblWarning_1)
        Me._SSTab_TabPage2.Controls.Add(Me._cmdEnd_2)
        Me._SSTab_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me._SSTab_TabPage2.Location = New System.Drawing.Point(4, 22)
        Me._SSTab_TabPage2.Name = "_SSTab_TabPage2"
        Me._SSTab_TabPage2.Size = New System.Drawing.Size(768, 462)
        Me._SSTab_TabPage2.TabIndex = 2
        Me._SSTab_TabPage2.Text = "データ書き込み"
        Me._SSTab_TabPage2.UseVisualStyleBackColor = False
        '
        '_lblPort_1
        '
        Me._lblPort_1.BackColor = System.Drawing.SystemColors.Control
        Me._lblPort_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblPort_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblPort_1.Location = New System.Drawing.Point(24, 28)
        Me._lblPort_1.Name = "_lblPort_1"
        Me._lblPort_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblPort_1.Size = New System.Drawing.Size(57, 16)
        Me._lblPort_1.TabIndex = 0
        Me.lblPort.SetIndex(Me._lblPort_1, CType(1, Short))
        '
        '_cmbPort_1
        '
        Me._cmbPort_1.BackColor = System.Drawing.SystemColors.Window
        Me._cmbPort_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmbPort_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cmbPort_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cmbPort_1.Items.AddRange(New Object() {"COM1", "COM2", "COM3", "COM4", "COM5", "COM6", "COM7", "COM8", "COM9", "COM10", "COM11", "COM12", "COM13", "COM14", "COM15", "COM16", "COM17", "COM18", "COM19"})
        Me._cmbPort_1.Location = New System.Drawing.Point(84, 24)
        Me._cmbPort_1.Name = "_cmbPort_1"
        Me._cmbPort_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmbPort_1.Size = New System.Drawing.Size(89, 20)
        Me._cmbPort_1.TabIndex = 1
        Me.cmbPort.SetIndex(Me._cmbPort_1, CType(1, Short))
        '
        '_lblSignal_1
        '
        Me._lblSignal_1.BackColor = System.Drawing.SystemColors.Control
        Me._lblSignal_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblSignal_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblSignal_1.Location = New System.Drawing.Point(196, 28)
        Me._lblSignal_1.Name = "_lblSignal_1"
        Me._lblSignal_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblSignal_1.Size = New System.Drawing.Size(41, 16)
        Me._lblSignal_1.TabIndex = 2
        Me.lblSignal.SetIndex(Me._lblSignal_1, CType(1, Short))
        '
        '_lblTranceSignal_1
        '
        Me._lblTranceSignal_1.BackColor = System.Drawing.SystemColors.Control
        Me._lblTranceSignal_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lblTranceSignal_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblTranceSignal_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblTranceSignal_1.Location = New System.Drawing.Point(240, 25)
        Me._lblTranceSignal_1.Name = "_lblTranceSignal_1"
        Me._lblTranceSignal_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblTranceSignal_1.Size = New System.Drawing.Size(21, 21)
        Me._lblTranceSignal_1.TabIndex = 3
        Me.lblTranceSignal.SetIndex(Me._lblTranceSignal_1, CType(1, Short))
        '
        'cmdReadData
        '
        Me.cmdReadData.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReadData.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReadData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReadData.Location = New System.Drawing.Point(24, 72)
        Me.cmdReadData.Name = "cmdReadData"
        Me.cmdReadData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReadData.Size = New System.Drawing.Size(121, 33)
        Me.cmdReadData.TabIndex = 4
        Me.cmdReadData.Text = "データ読込"
        Me.cmdReadData.UseVisualStyleBackColor = False
        '
        '_lblFileName_1
        '
        Me._lblFileName_1.BackColor = System.Drawing.SystemColors.Control
        Me._lblFileName_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lblFileName_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblFileName_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblFileName_1.Location = New System.Drawing.Point(152, 80)
        Me._lblFileName_1.Name = "_lblFileName_1"
        Me._lblFileName_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblFileName_1.Size = New System.Drawing.Size(601, 18)
        Me._lblFileName_1.TabIndex = 5
        Me.lblFileName.SetIndex(Me._lblFileName_1, CType(1, Short))
        '
        'cmdDataWrite
        '
        Me.cmdDataWrite.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDataWrite.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDataWrite.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDataWrite.Location = New System.Drawing.Point(272, 160)
        Me.cmdDataWrite.Name = "cmdDataWrite"
        Me.cmdDataWrite.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDataWrite.Size = New System.Drawing.Size(161, 41)
        Me.cmdDataWrite.TabIndex = 6
        Me.cmdDataWrite.Text = "書き込み開始"
        Me.cmdDataWrite.UseVisualStyleBackColor = False
        '
        '_lblWarning_1
        '
        Me._lblWarning_1.BackColor = System.Drawing.SystemColors.Control
        Me._lblWarning_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblWarning_1.ForeColor = System.Drawing.Color.Red
        Me._lblWarning_1.Location = New System.Drawing.Point(24, 264)
        Me._lblWarning_1.Name = "_lblWarning_1"
        Me._lblWarning_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblWarning_1.Size = New System.Drawing.Size(729, 41)
        Me._lblWarning_1.TabIndex = 7
        Me.lblWarning.SetIndex(Me._lblWarning_1, CType(1, Short))
        '
        '_cmdEnd_2
        '
        Me._cmdEnd_2.BackColor = System.Drawing.SystemColors.Control
        Me._cmdEnd_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdEnd_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cmdEnd_2.Location = New System.Drawing.Point(656, 408)
        Me._cmdEnd_2.Name = "_cmdEnd_2"
        Me._cmdEnd_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdEnd_2.Size = New System.Drawing.Size(97, 33)
        Me._cmdEnd_2.TabIndex = 8
        Me._cmdEnd_2.UseVisualStyleBackColor = False
        Me.cmdEnd.SetIndex(Me._cmdEnd_2, CType(2, Short))
        '
        '_SSTab_TabPage3
        '
        Me._SSTab_TabPage3.Controls.Add(Me._lblPort_2)
        Me._SSTab_TabPage3.Controls.Add(Me._cmbPort_2)
        Me._SSTab_TabPage3.Controls.Add(Me._lblSignal_2)
        Me._SSTab_TabPage3.Controls.Add(Me._lblTranceSignal_2)
        Me._SSTab_TabPage3.Controls.Add(Me.cmdReadWriteSoft)
        Me._SSTab_TabPage3.Controls.Add(Me._lblFileName_0)
        Me._SSTab_TabPage3.Controls.Add(Me.Label2)
        Me._SSTab_TabPage3.Controls.Add(Me.Label3)
        Me._SSTab_TabPage3.Controls.Add(Me.Label4)
        Me._SSTab_TabPage3.Controls.Add(Me.cmdSoftWrite)
        Me._SSTab_TabPage3.Controls.Add(Me._lblWarning_2)
        Me._SSTab_TabPage3.Controls.Add(Me._cmdEnd_3)
        Me._SSTab_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me._SSTab_TabPage3.Location = New System.Drawing.Point(4, 22)
        Me._SSTab_TabPage3.Name = "_SSTab_TabPage3"
        Me._SSTab_TabPage3.Size = New System.Drawing.Size(768, 462)
        Me._SSTab_TabPage3.TabIndex = 3
        Me._SSTab_TabPage3.Text = "ソフト書き込み"
        Me._SSTab_TabPage3.UseVisualStyleBackColor = False
        '
        '_lblPort_2
        '
        Me._lblPort_2.BackColor = System.Drawing.SystemColors.Control
        Me._lblPort_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblPort_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblPort_2.Location = New System.Drawing.Point(24, 28)
        Me._lblPort_2.Name = "_lblPort_2"
        Me._lblPort_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblPort_2.Size = New System.Drawing.Size(57, 16)
        Me._lblPort_2.TabIndex = 0
        Me.lblPort.SetIndex(Me._lblPort_2, CType(2, Short))
        '
        '_cmbPort_2
        '
        Me._cmbPort_2.BackColor = System.Drawing.SystemColors.Window
        Me._cmbPort_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmbPort_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cmbPort_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cmbPort_2.Items.AddRange(New Object() {"COM1", "COM2", "COM3", "COM4", "COM5", "COM6", "COM7", "COM8", "COM9", "COM10", "COM11", "COM12", "COM13", "COM14", "COM15", "COM16", "COM17", "COM18", "COM19"})
        Me._cmbPort_2.Location = New System.Drawing.Point(84, 24)
        Me._cmbPort_2.Name = "_cmbPort_2"
        Me._cmbPort_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmbPort_2.Size = New System.Drawing.Size(89, 20)
        Me._cmbPort_2.TabIndex = 1
        Me.cmbPort.SetIndex(Me._cmbPort_2, CType(2, Short))
        '
        '_lblSignal_2
        '
        Me._lblSignal_2.BackColor = System.Drawing.SystemColors.Control
        Me._lblSignal_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblSignal_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblSignal_2.Location = New System.Drawing.Point(196, 28)
        Me._lblSignal_2.Name = "_lblSignal_2"
        Me._lblSignal_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblSignal_2.Size = New System.Drawing.Size(41, 16)
        Me._lblSignal_2.TabIndex = 2
        Me.lblSignal.SetIndex(Me._lblSignal_2, CType(2, Short))
        '
        '_lblTranceSignal_2
        '
        Me._lblTranceSignal_2.BackColor = System.Drawing.SystemColors.Control
        Me._lblTranceSignal_2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lblTranceSignal_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblTranceSignal_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblTranceSignal_2.Location = New System.Drawing.Point(240, 25)
        Me._lblTranceSignal_2.Name = "_lblTranceSignal_2"
        Me._lblTranceSignal_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblTranceSignal_2.Size = New System.Drawing.Size(21, 21)
        Me._lblTranceSignal_2.TabIndex = 3
        Me.lblTranceSignal.SetIndex(Me._lblTranceSignal_2, CType(2, Short))
        '
        'cmdReadWriteSoft
        '
        Me.cmdReadWriteSoft.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReadWriteSoft.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReadWriteSoft.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReadWriteSoft.Location = New System.Drawing.Point(24, 72)
        Me.cmdReadWriteSoft.Name = "cmdReadWriteSoft"
        Me.cmdReadWriteSoft.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReadWriteSoft.Size = New System.Drawing.Size(121, 33)
        Me.cmdReadWriteSoft.TabIndex = 4
        Me.cmdReadWriteSoft.Text = "ソフト読込"
        Me.cmdReadWriteSoft.UseVisualStyleBackColor = False
        '
        '_lblFileName_0
        '
        Me._lblFileName_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblFileName_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lblFileName_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblFileName_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblFileName_0.Location = New System.Drawing.Point(152, 80)
        Me._lblFileName_0.Name = "_lblFileName_0"
        Me._lblFileName_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblFileName_0.Size = New System.Drawing.Size(601, 18)
        Me._lblFileName_0.TabIndex = 5
        Me.lblFileName.SetIndex(Me._lblFileName_0, CType(0, Short))
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(152, 112)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(601, 16)
        Me.Label2.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(152, 132)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(601, 16)
        Me.Label3.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(152, 152)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(601, 16)
        Me.Label4.TabIndex = 8
        '
        'cmdSoftWrite
        '
        Me.cmdSoftWrite.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSoftWrite.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSoftWrite.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSoftWrite.Location = New System.Drawing.Point(272, 192)
        Me.cmdSoftWrite.Name = "cmdSoftWrite"
        Me.cmdSoftWrite.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSoftWrite.Size = New System.Drawing.Size(161, 41)
        Me.cmdSoftWrite.TabIndex = 9
        Me.cmdSoftWrite.Text = "書き込み開始"
        Me.cmdSoftWrite.UseVisualStyleBackColor = False
        '
        '_lblWarning_2
        '
        Me._lblWarning_2.BackColor = System.Drawing.SystemColors.Control
        Me._lblWarning_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblWarning_2.ForeColor = System.Drawing.Color.Red
        Me._lblWarning_2.Location = New System.Drawing.Point(24, 264)
        Me._lblWarning_2.Name = "_lblWarning_2"
        Me._lblWarning_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblWarning_2.Size = New System.Drawing.Size(729, 41)
        Me._lblWarning_2.TabIndex = 10
        Me.lblWarning.SetIndex(Me._lblWarning_2, CType(2, Short))
        '
        '_cmdEnd_3
        '
        Me._cmdEnd_3.BackColor = System.Drawing.SystemColors.Control
        Me._cmdEnd_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdEnd_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cmdEnd_3.Location = New System.Drawing.Point(656, 408)
        Me._cmdEnd_3.Name = "_cmdEnd_3"
        Me._cmdEnd_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdEnd_3.Size = New System.Drawing.Size(97, 33)
        Me._cmdEnd_3.TabIndex = 11
        Me._cmdEnd_3.UseVisualStyleBackColor = False
        Me.cmdEnd.SetIndex(Me._cmdEnd_3, CType(3, Short))
        '
        'SignalSwitch
        '
        Me.SignalSwitch.Interval = 500
        '
        'PortMonitor
        '
        Me.PortMonitor.Interval = 2000
        '
        '_dlgOpenDialog_1Open
        '
        Me.dlgOpenDialogOpen.SetIndex(Me._dlgOpenDialog_1Open, CType(1, Short))
        '
        '_dlgOpenDialog_2Open
        '
        Me.dlgOpenDialogOpen.SetIndex(Me._dlgOpenDialog_2Open, CType(2, Short))
        '
        'frmElectric
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(784, 520)
        Me.Controls.Add(Me.SSTab)
        Me.Controls.Add(Me.MainMenu1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MainMenuStrip = Me.MainMenu1
        Me.MaximizeBox = False
        Me.Name = "frmElectric"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "電力管理ソフト"
        CType(Me.cmbMonth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbPort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdEnd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dlgOpenDialogOpen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblFileName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSignal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTranceSignal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblWarning, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optMachine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTarget, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picExplanatory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBackValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBackGraph, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBackExplanatory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.SSTab.ResumeLayout(False)
        Me._SSTab_TabPage0.ResumeLayout(False)
        Me._SSTab_TabPage1.ResumeLayout(False)
        Me._SSTab_TabPage2.ResumeLayout(False)
        Me._SSTab_TabPage3.ResumeLayout(False)
        Me.frmEcoSlect.ResumeLayout(False)
        Me.picGraph.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region
End Class
