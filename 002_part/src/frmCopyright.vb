Option Strict Off
Option Explicit On
Friend Class frmCopyright
	Inherits System.Windows.Forms.Form
	
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		Me.Close()
	End Sub
	
	Private Sub frmCopyright_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		Me.Text = "バージョン情報"
		' エコノナビット: ソフト名
		' プロダクトバージョン
		lblVersion.Text = "エコノナビットⅱ " & My.Resources.ResourceManager.GetString("str" & ID_MENU_VERSION_ELECTRIC) & vbCrLf & "Version " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & My.Resources.ResourceManager.GetString("str" & ID_COPYRIGHT_64BIT)
		
		lblCopyright.Text = "Copyright (C) 2010 JALROVIK Corporation" & vbCrLf & "All Rights Reserved."
		
	End Sub
	
	
	Private Sub frmCopyright_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		
		' Any error from Focus is ignored, so activating the form does not raise.
		On Error Resume Next
		cmdOK.Focus()
		
	End Sub
End Class
