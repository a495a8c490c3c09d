' A user control that acts as a multi-select drop-down: a text box shows the ticked entries of a
' checkable list view as one comma-separated line. Opening the list grows the control to show the
' list, and closing it shrinks the control and rebuilds the line from the ticked entries. SetText
' goes the other way, parsing a line back into ticks. Errors are appended to a log file through a
' FileSystemObject that is created during construction.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
<System.Runtime.InteropServices.ProgId("CustomCombo_NET.CustomCombo")> Partial Public Class CustomCombo
	Inherits System.Windows.Forms.UserControl

	Private objFso As Object

	Public Event Change(ByVal Sender As Object, ByVal e As System.EventArgs)

	Public Sub New()
		MyBase.New()
		InitializeComponent()
		' This must run before any error can be logged, because Log_Error uses objFso.
		UserControl_Initialize()
		AddHandler MyBase.KeyDown, AddressOf CustomCombo_KeyDown
	End Sub
	Private Sub imgUp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles imgUp.Click
		imgUp.Visible = False
		imgDown.Visible = True
		lstDown.Visible = True
		' Opens the list. The Resize handler leaves the height alone while the list is visible.
		Me.Height = 132
	End Sub
	Private Sub imgDown_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles imgDown.Click
		On Error GoTo LocalError
		imgUp.Visible = True
		imgDown.Visible = False
		lstDown.Visible = False
		Me.Height = 22

		Dim strMainText As String = ""

		' The text is rebuilt from the ticks every time, even if the list was already closed, so
		' clicking the text box discards hand-typed text.
		For Each lstItem As ListViewItem In lstDown.CheckedItems
			strMainText = strMainText & lstItem.Text.Trim & ", "
		Next lstItem
		' Removes the trailing separator. For example, "A, B, " trims to "A, B,", which is 5
		' characters, so keeping 4 gives "A, B". If nothing is ticked, the length is zero and the
		' text becomes empty.
		If Len(strMainText) Then strMainText = Mid(strMainText.Trim, 1, strMainText.Trim.Length - 1)
		txtCombo.Text = strMainText
		Exit Sub

LocalError:
		Log_Error(Err.Number & " - " & Err.Description & " - in imgDown_Click() of CustomCombo.vb")
	End Sub
	Private Sub txtCombo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCombo.Click
		Call imgDown_Click(imgDown, New System.EventArgs())
	End Sub
	Private Sub UserControl_Initialize()
		lstDown.Items.Clear()
		imgUp.Visible = True
		imgUp.BringToFront()

		objFso = CreateObject("Scripting.FileSystemObject")
	End Sub
	''' <summary>
	''' Duplicate text is not checked. SetText would tick every entry whose text matches.
	''' </summary>
	Public Sub AddItems(ByRef Item As String, Optional ByVal blnChecked As Boolean = False)
		Dim newItem As ListViewItem = New ListViewItem

		newItem.Text = Item
		newItem.Checked = blnChecked
		lstDown.Items.Add(newItem)
	End Sub
	Public Function GetText() As String
		GetText = txtCombo.Text
	End Function
	Public Function SetText(ByVal strItem As String)
		On Error GoTo LocalError
		txtCombo.Text = strItem

		' A blank line clears the box and, matching no entry below, every tick.
		Dim blnFlag As Boolean = False
		Dim i As Integer
		For i = 0 To lstDown.Items.Count - 1
			blnFlag = False
			' Without a comma, the whole trimmed line must equal the entry's trimmed text.
			If strItem.Trim.IndexOf(",") = -1 Then
				If strItem.Trim = lstDown.Items(i).Text.Trim Then
					lstDown.Items(i).Checked = True
					blnFlag = True
				End If
			Else
				' With several entries, an entry is ticked when its trimmed text appears in the
				' line as a whole entry between ", " separators.
				If (", " & strItem.Trim & ", ").IndexOf(", " & lstDown.Items(i).Text.Trim & ", ") >= 0 Then
					lstDown.Items(i).Checked = True
					blnFlag = True
				End If
			End If
			' Unmatched entries are unticked, so the ticks mirror the line.
			If Not blnFlag Then lstDown.Items(i).Checked = False
		Next i
		Exit Function
LocalError:
		Call Log_Error(Err.Number & " - " & Err.Description & " - in SetText() of CustomCombo.vb")
	End Function
	Private Sub CustomCombo_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
		panCombo.Width = Me.Width
		' While the list is open, the height stays as it is. Otherwise it snaps back to the
		' panel's height.
		If lstDown.Visible Then Exit Sub
		Me.Height = panCombo.Height
	End Sub

	Private Sub CustomCombo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		imgUp.Visible = True
		lstDown.Visible = False
	End Sub
	Private Sub CustomCombo_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Validating
		' Raised on each validation, whether or not the text changed.
		RaiseEvent Change(Me, Nothing)
		lstDown.Visible = False
		Me.Height = 22
		imgUp.Visible = True
	End Sub
	Private Sub CustomCombo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
		' As in a combo box: F4 opens or closes the list, Down opens it and Up closes it.
		If e.KeyCode = Keys.F4 Then
			If lstDown.Visible Then imgDown_Click(imgDown, New System.EventArgs()) Else imgUp_Click(imgUp, New System.EventArgs())
		ElseIf e.KeyCode = Keys.Down And Not lstDown.Visible Then
			imgUp_Click(imgUp, New System.EventArgs())
		ElseIf e.KeyCode = Keys.Up And lstDown.Visible Then
			imgDown_Click(imgDown, New System.EventArgs())
		End If
	End Sub
	Private Sub Log_Error(ByVal strText As String)
		On Error Resume Next
		Dim intFileNo As Short
		' The log goes in a Log folder under the current directory. That directory can differ from
		' the program's own folder.
		Dim strFolder As String = System.Environment.CurrentDirectory.ToString() & IIf(System.Environment.CurrentDirectory.EndsWith("\"), "", "\") & "Log\"
		Dim strFileName As String = strFolder & "DocKITErrorLog.txt"

		If objFso.FolderExists(strFolder) = False Then
			MkDir(strFolder)
		End If
		' An existing log is appended to; otherwise a new file is created.
		If objFso.FileExists(strFileName) Then
			intFileNo = FreeFile()
			FileOpen(intFileNo, strFileName, OpenMode.Append)
		Else
			intFileNo = FreeFile()
			FileOpen(intFileNo, strFileName, OpenMode.Output)
		End If
		PrintLine(intFileNo, Now & "   -   " & strText)
		FileClose(intFileNo)

	End Sub
End Class
