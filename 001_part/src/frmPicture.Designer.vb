<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmPicture
#Region "Windows フォーム デザイナで生成されたコード "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'この呼び出しは Windows フォーム デザイナで必要です。
		InitializeComponent()
	End Sub
	'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Windows フォーム デザイナで必要です。
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents mnuCopyright As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
	Public WithEvents SignalSwitch As System.Windows.Forms.Timer
	Public dlgFileOpen As System.Windows.Forms.OpenFileDialog
	Public dlgFileSave As System.Windows.Forms.SaveFileDialog
	Public WithEvents lblFile As System.Windows.Forms.Label
	Public WithEvents lblFileName As System.Windows.Forms.Label
	Public WithEvents cmdFile As System.Windows.Forms.Button
	Public WithEvents cmdSave As System.Windows.Forms.Button
	Public WithEvents lblProgress As System.Windows.Forms.Label
	Public WithEvents pbProgress As System.Windows.Forms.ProgressBar
	Public WithEvents lblPercentage As System.Windows.Forms.Label
	Public WithEvents lblPort As System.Windows.Forms.Label
	Public WithEvents cmbPort As System.Windows.Forms.ComboBox
	Public WithEvents lblSignal As System.Windows.Forms.Label
	Public WithEvents lblTranceSignal As System.Windows.Forms.Label
	Public WithEvents cboWPaperNo As System.Windows.Forms.ComboBox
	Public WithEvents cmdStart As System.Windows.Forms.Button
	Public WithEvents cmdEnd As System.Windows.Forms.Button
	Public WithEvents lblWPaperChange As System.Windows.Forms.Label
	Public WithEvents cmdWPaperChange As System.Windows.Forms.Button
	Public WithEvents lblPreview As System.Windows.Forms.Label
	Public WithEvents picPreview As System.Windows.Forms.PictureBox
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.MainMenu1 = New System.Windows.Forms.MenuStrip
		Me.mnuCopyright = New System.Windows.Forms.ToolStripMenuItem
		Me.SignalSwitch = New System.Windows.Forms.Timer(components)
		Me.dlgFileOpen = New System.Windows.Forms.OpenFileDialog
		Me.dlgFileSave = New System.Windows.Forms.SaveFileDialog
		Me.lblFile = New System.Windows.Forms.Label
		Me.lblFileName = New System.Windows.Forms.Label
		Me.cmdFile = New System.Windows.Forms.Button
		Me.cmdSave = New System.Windows.Forms.Button
		Me.lblProgress = New System.Windows.Forms.Label
		Me.pbProgress = New System.Windows.Forms.ProgressBar
		Me.lblPercentage = New System.Windows.Forms.Label
		Me.lblPort = New System.Windows.Forms.Label
		Me.cmbPort = New System.Windows.Forms.ComboBox
		Me.lblSignal = New System.Windows.Forms.Label
		Me.lblTranceSignal = New System.Windows.Forms.Label
		Me.cboWPaperNo = New System.Windows.Forms.ComboBox
		Me.cmdStart = New System.Windows.Forms.Button
		Me.cmdEnd = New System.Windows.Forms.Button
		Me.lblWPaperChange = New System.Windows.Forms.Label
		Me.cmdWPaperChange = New System.Windows.Forms.Button
		Me.lblPreview = New System.Windows.Forms.Label
		Me.picPreview = New System.Windows.Forms.PictureBox
		Me.MainMenu1.SuspendLayout()
		CType(Me.picPreview, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCopyright})
		Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
		Me.MainMenu1.Name = "MainMenu1"
		Me.MainMenu1.Size = New System.Drawing.Size(568, 24)
		Me.MainMenu1.TabIndex = 0
		Me.mnuCopyright.Name = "mnuCopyright"
		Me.mnuCopyright.Size = New System.Drawing.Size(92, 20)
		Me.mnuCopyright.Text = "バージョン"
		Me.SignalSwitch.Interval = 300
		Me.lblFile.BackColor = System.Drawing.SystemColors.Control
		Me.lblFile.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblFile.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblFile.Location = New System.Drawing.Point(8, 32)
		Me.lblFile.Name = "lblFile"
		Me.lblFile.Size = New System.Drawing.Size(209, 17)
		Me.lblFile.TabIndex = 1
		Me.lblFile.Text = "ファイル名"
		Me.lblFileName.BackColor = System.Drawing.SystemColors.Window
		Me.lblFileName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblFileName.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblFileName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblFileName.Location = New System.Drawing.Point(8, 52)
		Me.lblFileName.Name = "lblFileName"
		Me.lblFileName.Size = New System.Drawing.Size(209, 21)
		Me.lblFileName.TabIndex = 2
		Me.cmdFile.BackColor = System.Drawing.SystemColors.Control
		Me.cmdFile.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdFile.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdFile.Location = New System.Drawing.Point(8, 80)
		Me.cmdFile.Name = "cmdFile"
		Me.cmdFile.Size = New System.Drawing.Size(97, 33)
		Me.cmdFile.TabIndex = 3
		Me.cmdFile.Text = "開く"
		Me.cmdFile.UseVisualStyleBackColor = False
		Me.cmdSave.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSave.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSave.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSave.Location = New System.Drawing.Point(120, 80)
		Me.cmdSave.Name = "cmdSave"
		Me.cmdSave.Size = New System.Drawing.Size(97, 33)
		Me.cmdSave.TabIndex = 4
		Me.cmdSave.Text = "保存"
		Me.cmdSave.UseVisualStyleBackColor = False
		Me.lblProgress.BackColor = System.Drawing.SystemColors.Control
		Me.lblProgress.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblProgress.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblProgress.Location = New System.Drawing.Point(8, 124)
		Me.lblProgress.Name = "lblProgress"
		Me.lblProgress.Size = New System.Drawing.Size(113, 17)
		Me.lblProgress.TabIndex = 5
		Me.lblProgress.Text = "送信状況"
		Me.pbProgress.Location = New System.Drawing.Point(8, 144)
		Me.pbProgress.Maximum = 100
		Me.pbProgress.Minimum = 0
		Me.pbProgress.Name = "pbProgress"
		Me.pbProgress.Size = New System.Drawing.Size(161, 21)
		Me.pbProgress.TabIndex = 6
		Me.lblPercentage.BackColor = System.Drawing.SystemColors.Control
		Me.lblPercentage.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPercentage.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPercentage.Location = New System.Drawing.Point(124, 124)
		Me.lblPercentage.Name = "lblPercentage"
		Me.lblPercentage.Size = New System.Drawing.Size(45, 17)
		Me.lblPercentage.TabIndex = 7
		Me.lblPercentage.Text = "0%"
		Me.lblPercentage.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblPort.BackColor = System.Drawing.SystemColors.Control
		Me.lblPort.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPort.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPort.Location = New System.Drawing.Point(8, 176)
		Me.lblPort.Name = "lblPort"
		Me.lblPort.Size = New System.Drawing.Size(97, 17)
		Me.lblPort.TabIndex = 8
		Me.lblPort.Text = "ポート番号"
		Me.cmbPort.BackColor = System.Drawing.SystemColors.Window
		Me.cmbPort.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbPort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbPort.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbPort.Items.AddRange(New Object() {"COM1", "COM2", "COM3", "COM4", "COM5", "COM6", "COM7", "COM8", "COM9", "COM10", "COM11", "COM12", "COM13", "COM14", "COM15", "COM16", "COM17", "COM18", "COM19"})
		Me.cmbPort.Location = New System.Drawing.Point(8, 196)
		Me.cmbPort.Name = "cmbPort"
		Me.cmbPort.Size = New System.Drawing.Size(97, 20)
		Me.cmbPort.TabIndex = 9
		Me.lblSignal.BackColor = System.Drawing.SystemColors.Control
		Me.lblSignal.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSignal.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSignal.Location = New System.Drawing.Point(120, 176)
		Me.lblSignal.Name = "lblSignal"
		Me.lblSignal.Size = New System.Drawing.Size(97, 17)
		Me.lblSignal.TabIndex = 10
		Me.lblSignal.Text = "通信信号"
		Me.lblTranceSignal.BackColor = System.Drawing.SystemColors.Control
		Me.lblTranceSignal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblTranceSignal.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTranceSignal.Location = New System.Drawing.Point(120, 196)
		Me.lblTranceSignal.Name = "lblTranceSignal"
		Me.lblTranceSignal.Size = New System.Drawing.Size(41, 21)
		Me.lblTranceSignal.TabIndex = 11
		Me.cboWPaperNo.BackColor = System.Drawing.SystemColors.Window
		Me.cboWPaperNo.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboWPaperNo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboWPaperNo.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboWPaperNo.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6"})
		Me.cboWPaperNo.Location = New System.Drawing.Point(8, 232)
		Me.cboWPaperNo.Name = "cboWPaperNo"
		Me.cboWPaperNo.Size = New System.Drawing.Size(97, 20)
		Me.cboWPaperNo.TabIndex = 12
		Me.cmdStart.BackColor = System.Drawing.SystemColors.Control
		Me.cmdStart.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdStart.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdStart.Location = New System.Drawing.Point(120, 228)
		Me.cmdStart.Name = "cmdStart"
		Me.cmdStart.Size = New System.Drawing.Size(97, 33)
		Me.cmdStart.TabIndex = 13
		Me.cmdStart.Text = "開始"
		Me.cmdStart.UseVisualStyleBackColor = False
		Me.lblWPaperChange.BackColor = System.Drawing.SystemColors.Control
		Me.lblWPaperChange.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblWPaperChange.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblWPaperChange.Location = New System.Drawing.Point(8, 276)
		Me.lblWPaperChange.Name = "lblWPaperChange"
		Me.lblWPaperChange.Size = New System.Drawing.Size(97, 17)
		Me.lblWPaperChange.TabIndex = 14
		Me.lblWPaperChange.Text = "壁紙の変更"
		Me.cmdWPaperChange.BackColor = System.Drawing.SystemColors.Control
		Me.cmdWPaperChange.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdWPaperChange.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdWPaperChange.Location = New System.Drawing.Point(8, 296)
		Me.cmdWPaperChange.Name = "cmdWPaperChange"
		Me.cmdWPaperChange.Size = New System.Drawing.Size(97, 33)
		Me.cmdWPaperChange.TabIndex = 15
		Me.cmdWPaperChange.Text = "変更"
		Me.cmdWPaperChange.UseVisualStyleBackColor = False
		Me.cmdEnd.BackColor = System.Drawing.SystemColors.Control
		Me.cmdEnd.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdEnd.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdEnd.Location = New System.Drawing.Point(120, 296)
		Me.cmdEnd.Name = "cmdEnd"
		Me.cmdEnd.Size = New System.Drawing.Size(97, 33)
		Me.cmdEnd.TabIndex = 16
		Me.cmdEnd.Text = "終了"
		Me.cmdEnd.UseVisualStyleBackColor = False
		Me.lblPreview.BackColor = System.Drawing.SystemColors.Control
		Me.lblPreview.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPreview.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPreview.Location = New System.Drawing.Point(232, 32)
		Me.lblPreview.Name = "lblPreview"
		Me.lblPreview.Size = New System.Drawing.Size(321, 17)
		Me.lblPreview.TabIndex = 17
		Me.lblPreview.Text = "プレビュー"
		Me.picPreview.BackColor = System.Drawing.SystemColors.Window
		Me.picPreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.picPreview.Cursor = System.Windows.Forms.Cursors.Default
		Me.picPreview.Location = New System.Drawing.Point(232, 52)
		Me.picPreview.Name = "picPreview"
		Me.picPreview.Size = New System.Drawing.Size(322, 242)
		Me.picPreview.TabIndex = 18
		Me.picPreview.TabStop = False
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(568, 342)
		Me.Controls.Add(lblFile)
		Me.Controls.Add(lblFileName)
		Me.Controls.Add(cmdFile)
		Me.Controls.Add(cmdSave)
		Me.Controls.Add(lblProgress)
		Me.Controls.Add(pbProgress)
		Me.Controls.Add(lblPercentage)
		Me.Controls.Add(lblPort)
		Me.Controls.Add(cmbPort)
		Me.Controls.Add(lblSignal)
		Me.Controls.Add(lblTranceSignal)
		Me.Controls.Add(cboWPaperNo)
		Me.Controls.Add(cmdStart)
		Me.Controls.Add(lblWPaperChange)
		Me.Controls.Add(cmdWPaperChange)
		Me.Controls.Add(cmdEnd)
		Me.Controls.Add(lblPreview)
		Me.Controls.Add(picPreview)
		Me.Controls.Add(MainMenu1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.MainMenuStrip = Me.MainMenu1
		Me.MaximizeBox = False
		Me.Name = "frmPicture"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "壁紙書き換えソフト"
		Me.MainMenu1.ResumeLayout(False)
		Me.MainMenu1.PerformLayout()
		CType(Me.picPreview, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
#End Region 
End Class
