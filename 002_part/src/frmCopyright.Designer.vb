<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmCopyright
#Region "Windows フォーム デザイナで生成されたコード "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'この呼び出しは、Windows フォーム デザイナで必要です。
		InitializeComponent()
	End Sub
	'Form は、コンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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
	Public WithEvents cmdExp As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents lblBackup As System.Windows.Forms.Label
	Public WithEvents lblCopyright As System.Windows.Forms.Label
	Public WithEvents Image1 As System.Windows.Forms.PictureBox
	Public WithEvents lblVersion As System.Windows.Forms.Label
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmCopyright))
		Me.components = New System.ComponentModel.Container
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdExp = New System.Windows.Forms.Button
		Me.cmdOK = New System.Windows.Forms.Button
		Me.lblBackup = New System.Windows.Forms.Label
		Me.lblCopyright = New System.Windows.Forms.Label
		Me.Image1 = New System.Windows.Forms.PictureBox
		Me.lblVersion = New System.Windows.Forms.Label
		Me.SuspendLayout()
		ToolTip1.Active = True
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Text = "バージョン情報"
		Me.ClientSize = New System.Drawing.Size(430, 196)
		Me.Location = New System.Drawing.Point(156, 129)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ControlBox = True
		Me.Enabled = True
		Me.KeyPreview = False
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.HelpButton = False
		Me.WindowState = System.Windows.Forms.FormWindowState.Normal
		Me.Name = "frmCopyright"
		cmdExp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		cmdExp.Text = "フォルダを開く"
		cmdExp.Size = New System.Drawing.Size(97, 33)
		cmdExp.Location = New System.Drawing.Point(200, 152)
		cmdExp.TabIndex = 1
		cmdExp.Visible = False
		cmdExp.BackColor = System.Drawing.SystemColors.Control
		cmdExp.CausesValidation = True
		cmdExp.Enabled = True
		cmdExp.ForeColor = System.Drawing.SystemColors.ControlText
		cmdExp.Cursor = System.Windows.Forms.Cursors.Default
		cmdExp.RightToLeft = System.Windows.Forms.RightToLeft.No
		cmdExp.TabStop = True
		cmdExp.Name = "cmdExp"
		cmdOK.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = CType(cmdOK, System.Windows.Forms.IButtonControl)
		cmdOK.Text = "OK"
		Me.AcceptButton = CType(cmdOK, System.Windows.Forms.IButtonControl)
		cmdOK.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		cmdOK.Size = New System.Drawing.Size(92, 31)
		cmdOK.Location = New System.Drawing.Point(320, 152)
		cmdOK.TabIndex = 0
		cmdOK.CausesValidation = True
		cmdOK.Enabled = True
		cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		cmdOK.TabStop = True
		cmdOK.Name = "cmdOK"
		lblBackup.Text = "バックアップについて"
		lblBackup.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		lblBackup.Size = New System.Drawing.Size(377, 65)
		lblBackup.Location = New System.Drawing.Point(32, 152)
		lblBackup.TabIndex = 4
		lblBackup.Visible = False
		lblBackup.TextAlign = System.Drawing.ContentAlignment.TopLeft
		lblBackup.BackColor = System.Drawing.SystemColors.Control
		lblBackup.Enabled = True
		lblBackup.ForeColor = System.Drawing.SystemColors.ControlText
		lblBackup.Cursor = System.Windows.Forms.Cursors.Default
		lblBackup.RightToLeft = System.Windows.Forms.RightToLeft.No
		lblBackup.UseMnemonic = True
		lblBackup.AutoSize = False
		lblBackup.BorderStyle = System.Windows.Forms.BorderStyle.None
		lblBackup.Name = "lblBackup"
		lblCopyright.Text = "著作権"
		lblCopyright.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		lblCopyright.Size = New System.Drawing.Size(385, 49)
		lblCopyright.Location = New System.Drawing.Point(32, 88)
		lblCopyright.TabIndex = 3
		lblCopyright.TextAlign = System.Drawing.ContentAlignment.TopLeft
		lblCopyright.BackColor = System.Drawing.SystemColors.Control
		lblCopyright.Enabled = True
		lblCopyright.ForeColor = System.Drawing.SystemColors.ControlText
		lblCopyright.Cursor = System.Windows.Forms.Cursors.Default
		lblCopyright.RightToLeft = System.Windows.Forms.RightToLeft.No
		lblCopyright.UseMnemonic = True
		lblCopyright.Visible = True
		lblCopyright.AutoSize = False
		lblCopyright.BorderStyle = System.Windows.Forms.BorderStyle.None
		lblCopyright.Name = "lblCopyright"
		Image1.Size = New System.Drawing.Size(96, 60)
		Image1.Location = New System.Drawing.Point(16, 16)
		Image1.Image = CType(resources.GetObject("Image1.Image"), System.Drawing.Image)
		Image1.Enabled = True
		Image1.Cursor = System.Windows.Forms.Cursors.Default
		Image1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Normal
		Image1.Visible = True
		Image1.BorderStyle = System.Windows.Forms.BorderStyle.None
		Image1.Name = "Image1"
		lblVersion.Text = "エコノナビットⅱ"
		lblVersion.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		lblVersion.Size = New System.Drawing.Size(275, 48)
		lblVersion.Location = New System.Drawing.Point(128, 24)
		lblVersion.TabIndex = 2
		lblVersion.TextAlign = System.Drawing.ContentAlignment.TopLeft
		lblVersion.BackColor = System.Drawing.SystemColors.Control
		lblVersion.Enabled = True
		lblVersion.ForeColor = System.Drawing.SystemColors.ControlText
		lblVersion.Cursor = System.Windows.Forms.Cursors.Default
		lblVersion.RightToLeft = System.Windows.Forms.RightToLeft.No
		lblVersion.UseMnemonic = True
		lblVersion.Visible = True
		lblVersion.AutoSize = False
		lblVersion.BorderStyle = System.Windows.Forms.BorderStyle.None
		lblVersion.Name = "lblVersion"
		Me.Controls.Add(cmdExp)
		Me.Controls.Add(cmdOK)
		Me.Controls.Add(lblBackup)
		Me.Controls.Add(lblCopyright)
		Me.Controls.Add(Image1)
		Me.Controls.Add(lblVersion)
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
#End Region 
End Class
