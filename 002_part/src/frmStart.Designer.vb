<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmStart
	Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナーで生成されたコード "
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
    Public WithEvents timWait As System.Windows.Forms.Timer
    Public WithEvents btnNew As System.Windows.Forms.Button
    Public WithEvents btnEnd As System.Windows.Forms.Button
    Public WithEvents btnSearch As System.Windows.Forms.Button
    Public WithEvents lstSearch As System.Windows.Forms.ListBox
    Public WithEvents lblSearch As System.Windows.Forms.Label
    Public WithEvents lblDisp As System.Windows.Forms.Label
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  コード エディタを使って修正しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStart))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.timWait = New System.Windows.Forms.Timer(Me.components)
        Me.btnNew = New System.Windows.Forms.Button
        Me.btnEnd = New System.Windows.Forms.Button
        Me.btnSearch = New System.Windows.Forms.Button
        Me.lstSearch = New System.Windows.Forms.ListBox
        Me.lblSearch = New System.Windows.Forms.Label
        Me.lblDisp = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'timWait
        '
        Me.timWait.Interval = 1
        '
        'btnNew
        '
        Me.btnNew.BackColor = System.Drawing.SystemColors.Control
        Me.btnNew.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnNew.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnNew.Location = New System.Drawing.Point(16, 40)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnNew.Size = New System.Drawing.Size(97, 41)
        Me.btnNew.TabIndex = 1
        Me.btnNew.Text = "新規作成(&N)"
        Me.btnNew.UseVisualStyleBackColor = False
        '
        'btnEnd
        '
        Me.btnEnd.BackColor = System.Drawing.SystemColors.Control
        Me.btnEnd.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnEnd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnEnd.Location = New System.Drawing.Point(16, 148)
        Me.btnEnd.Name = "btnEnd"
        Me.btnEnd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnEnd.Size = New System.Drawing.Size(97, 41)
        Me.btnEnd.TabIndex = 0
        Me.btnEnd.Text = "終了(&E)"
        Me.btnEnd.UseVisualStyleBackColor = False
        '
        'btnSearch
        '
        Me.btnSearch.BackColor = System.Drawing.SystemColors.Control
        Me.btnSearch.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSearch.Location = New System.Drawing.Point(16, 96)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnSearch.Size = New System.Drawing.Size(97, 41)
        Me.btnSearch.TabIndex = 2
        Me.btnSearch.Text = "データ探索(&S)"
        Me.btnSearch.UseVisualStyleBackColor = False
        '
        'lstSearch
        '
        Me.lstSearch.BackColor = System.Drawing.SystemColors.Window
        Me.lstSearch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstSearch.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstSearch.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstSearch.ItemHeight = 12
        Me.lstSearch.Location = New System.Drawing.Point(128, 56)
        Me.lstSearch.Name = "lstSearch"
        Me.lstSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstSearch.Size = New System.Drawing.Size(473, 134)
        Me.lstSearch.TabIndex = 4
        Me.lstSearch.Visible = False
        '
        'lblSearch
        '
        Me.lblSearch.BackColor = System.Drawing.SystemColors.Control
        Me.lblSearch.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSearch.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSearch.Location = New System.Drawing.Point(16, 16)
        Me.lblSearch.Name = "lblSearch"
        Me.lblSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSearch.Size = New System.Drawing.Size(481, 17)
        Me.lblSearch.TabIndex = 5
        Me.lblSearch.Visible = False
        '
        'lblDisp
        '
        Me.lblDisp.BackColor = System.Drawing.SystemColors.Control
        Me.lblDisp.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDisp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDisp.Location = New System.Drawing.Point(128, 40)
        Me.lblDisp.Name = "lblDisp"
        Me.lblDisp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDisp.Size = New System.Drawing.Size(473, 161)
        Me.lblDisp.TabIndex = 3
        '
        'frmStart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(619, 211)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnNew)
        Me.Controls.Add(Me.btnEnd)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.lstSearch)
        Me.Controls.Add(Me.lblSearch)
        Me.Controls.Add(Me.lblDisp)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStart"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "電力管理ソフト(64bit版)"
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
