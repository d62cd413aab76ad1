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
#End Region
End Class
