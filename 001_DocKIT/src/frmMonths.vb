' Lets the user pick months with checkboxes: Init checks boxes from the shared GStrMonthsSel
' string, and OK writes the checked months' names back into it, joined by " | ".
Option Strict Off
Option Explicit On

Public Class frmMonths
    Inherits System.Windows.Forms.Form
	
	Private Sub CmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click
        Dim BytCtr As Byte = 0
        Dim StrVal As String = ""
		
		For BytCtr = 0 To chkmonths.Count - 1
            If chkmonths.Item(BytCtr).Checked = True Then StrVal = StrVal & GetMonthName(BytCtr + 1) & " | "
		Next 
		
        If Len(StrVal) = 0 Then
            ShowMsg("Invalid monthly task. Ensure one or more months are checked.", Text, MessageBoxIcon.Exclamation)
            Exit Sub
        Else
            ' Drops the trailing three-character " | ", so "A | B | " becomes "A | B".
            GStrMonthsSel = Mid(StrVal, 1, Len(StrVal) - 3)
            DialogResult = System.Windows.Forms.DialogResult.OK
        End If
	End Sub
	
	Public Sub Init()
        Dim BytCtr As Byte = 0

        For BytCtr = 0 To 11
            ' An empty selection checks all twelve boxes; otherwise a box is checked when its
            ' month name appears anywhere in the string.
            chkmonths.Item(BytCtr).Checked = (InStr(GStrMonthsSel, GetMonthName(BytCtr + 1)) > 0) Or (GStrMonthsSel = "")
        Next
	End Sub
End Class
