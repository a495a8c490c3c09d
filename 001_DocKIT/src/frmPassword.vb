''' <summary>
''' Dialog for entering and confirming a password: Init fills both boxes from GStrPassword, and OK
''' writes the typed text back to GStrPassword and returns DialogResult.OK only when it is non-empty
''' and matches the confirmation box.
''' </summary>
Public Class frmPassword
	Inherits System.Windows.Forms.Form

	Private Sub CmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdOK.Click

		If TxtPassword.Text = "" Then
			ShowMsg("Password cannot be empty", Me.Text, MessageBoxIcon.Information)
			TxtPassword.Focus()
			Exit Sub
		End If

		If TxtPassword.Text <> TxtCfmPassword.Text Then
			ShowMsg("Password and confirm password must be same", Me.Text, MessageBoxIcon.Information)
			Exit Sub
		End If

		' Setting DialogResult closes a modally shown form, so the caller sees OK only after both
		' checks pass.
		GStrPassword = TxtPassword.Text : Me.DialogResult = DialogResult.OK

	End Sub

	''' <summary>
	''' Selecting all lets typing replace the preloaded password instead of appending to it.
	''' </summary>
	Private Sub TxtPassword_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtPassword.GotFocus
		TxtPassword.SelectAll()
	End Sub

	Private Sub TxtCfmPassword_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtCfmPassword.GotFocus
		TxtCfmPassword.SelectAll()
	End Sub

	Public Sub Init()
		TxtPassword.Text = GStrPassword
		TxtCfmPassword.Text = GStrPassword
	End Sub

End Class
