''' <summary>
''' Fills an about box's labels on load from resource strings and the assembly version, and closes
''' it when OK is clicked.
''' </summary>
Friend Class frmCopyright
	Inherits System.Windows.Forms.Form

	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		Me.Close()
	End Sub

    Private Sub frmCopyright_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Me.Text = "バージョン情報"
        lblVersion.Text = "エコノナビットⅱ " + My.Resources.Resources.ResourceManager.GetString("str" & ID_MENU_VERSION) + vbCrLf + "Version " + My.Application.Info.Version.Major.ToString + "." + My.Application.Info.Version.Minor.ToString + My.Resources.Resources.ResourceManager.GetString("str" & ID_MENU_VERSION_64)
        lblCopyright.Text = "Copyright (C) 2010 JALROVIK Corporation" + vbCrLf + "All Rights Reserved."
	End Sub
End Class
