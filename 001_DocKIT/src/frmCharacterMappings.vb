' Provides a dialog for editing the global GCln_CharMap collection, which holds rules that map
' characters in file and folder names to replacement text, plus optional maximum name lengths. The
' collection is 1-based. Item 1 is two letters: Y or N for files, then O or L for overwrite or
' leave as is. Item 2 is Y or N for folders. Items 3 and 4 are the maximum file and folder name
' lengths, or "-1" when off. Each pair after that is a find string and its replacement. On load
' the collection is unpacked into the controls and the grid; each text change runs DoChanged,
' which switches CmdTask between Add, Replace and Delete; OK packs the controls back into a new
' collection.
Partial Public Class frmCharacterMappings
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Const LStr_Invalid As String = "~#%&{}"
    Private Const LStr_Excluded As String = "*|\:<>/?"

    ''' <summary>
    ''' Stays False until Form1_Load ends, so the checkbox and textbox events raised while
    ''' LoadCharacterInfo fills the controls do not call ChkInputs early.
    ''' </summary>
    Private _canCallChkInputs As Boolean = False

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label1.Text = "Use this screen to map invalid characters in source folders and files to valid characters in SharePoint. Enter the character(s) in the Find textbox to be replaced with the character(s) entered in the Replace with textbox. Note that the first character mapping rule will apply, if the source folders and files follow multiple character patterns."
        With Me.GrdDetails
            .ColSort(0) = VSFlex7.SortSettings.flexSortStringDescending
            .Rows = 0
        End With

        LoadCharacterInfo()

        ' This only reflects whether saved rules exist; LoadCharacterInfo has already run
        ' ChkInputs when rules exist.
        Me.CmdOk.Enabled = GCln_CharMap.Count > 0

        GrdDetails.ColSort(0) = VSFlex7.SortSettings.flexSortStringDescending
        _canCallChkInputs = True
    End Sub

    Private Sub TxtFind_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtFind.TextChanged
        ' Find may hold only characters from LStr_Invalid plus ".". This check catches pasted text
        ' that KeyPress never sees.
        If Len(Me.TxtFind.Text) > 0 Then
            Dim l As Integer
            For l = 1 To Len(Me.TxtFind.Text)
                If InStr(LStr_Invalid & ".", Mid(Me.TxtFind.Text, l, 1)) = 0 Then
                    'First invalid character encountered.
                    ShowFindAlert()
                    ' Tag holds the last accepted text, so the box reverts to it instead of being
                    ' cleared. Setting Text raises this handler again, and the reverted value then
                    ' passes.
                    Me.TxtFind.Text = CStr(Me.TxtFind.Tag)
                    Exit Sub
                End If
            Next l
        End If

        Me.TxtFind.Tag = Me.TxtFind.Text
        DoChanged()
        ' DoChanged has just set the button. "&Add" means the find text matches no row, so any
        ' leftover replacement from a previously selected row is cleared. For example, with a row
        ' "#" to "_", typing "##" matches nothing and empties Replace.
        If Me.CmdTask.Text = "&Add" Then
            Me.TxtReplace.Text = ""
        End If
    End Sub

    Private Sub TxtFind_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtFind.KeyPress
        ' Backspace (8) and Escape (27) pass through so the box can still be edited.
        If Asc(e.KeyChar) = 8 Then Exit Sub
        If Asc(e.KeyChar) = 27 Then Exit Sub
        If InStr(LStr_Invalid & ".", e.KeyChar) <> 0 Then Exit Sub
        ShowFindAlert()
        e.Handled = True
    End Sub

    Private Sub TxtReplace_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtReplace.TextChanged
        If Len(Me.TxtReplace.Text) > 0 Then
            ' Replace text must not contain any of the invalid or excluded characters. Both lists
            ' are checked so that pasted text is covered too.
            If HasChars(Me.TxtReplace.Text, LStr_Invalid & LStr_Excluded) = True Then
                ShowReplaceAlert()
                Me.TxtReplace.Text = CStr(Me.TxtReplace.Tag)
                Exit Sub
            End If
        End If

        Me.TxtReplace.Tag = Me.TxtReplace.Text
        DoChanged()
    End Sub

    Private Sub TxtReplace_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtReplace.KeyPress
        If Asc(e.KeyChar) = 8 Then Exit Sub
        ' Unlike Find, the replacement accepts any character outside the two lists, and Backspace
        ' is the only control key singled out.
        If InStr(LStr_Invalid & LStr_Excluded, e.KeyChar) = 0 Then Exit Sub
        ShowReplaceAlert()
        e.Handled = True
    End Sub

    Private Sub CmdTask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdTask.Click
        Select Case Me.CmdTask.Text
            Case "&Add"
                Me.GrdDetails.AddItem(Me.TxtFind.Text & vbTab & Me.TxtReplace.Text)
                Me.TxtFind.Text = ""
                Me.TxtReplace.Text = ""
            Case "&Delete"
                ' When only one row is left, the whole grid is emptied instead of removing that
                ' row. Because no row is left to show, the button is reset to Add directly.
                If Me.GrdDetails.Rows > 1 Then
                    Me.GrdDetails.RemoveItem(Me.GrdDetails.Row)
                    ShowDetails()
                Else
                    Me.GrdDetails.Rows = 0
                    Me.CmdTask.Text = "&Add"
                End If
            Case "&Replace"
                Me.GrdDetails.TextMatrix(Me.GrdDetails.Row, 1) = Me.TxtReplace.Text
                Me.TxtFind.Text = ""
                Me.TxtReplace.Text = ""
        End Select

        Me.GrdDetails.ColSort(0) = VSFlex7.SortSettings.flexSortStringDescending
        ' Re-sorting column 0 descending after every edit places longer patterns above their
        ' prefixes, so "##" sorts above "#".
        Me.GrdDetails.Sort = VSFlex7.SortSettings.flexSortStringDescending
        Me.GrdDetails.Refresh()
        Me.CmdOk.Enabled = GCln_CharMap.Count > 0
        Me.TxtFind.Focus()
        ' ChkInputs runs last and replaces the value set just above, taking the grid and
        ' truncation settings into account.
        ChkInputs()

    End Sub

    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        ' Each enabled length box is checked before saving; the first failure shows its message,
        ' focuses that box and keeps the dialog open.
        If Me.chkMaxFileNameLength.Checked Then
            Dim invalidText As String = ValidateMaxNameLengthTextBox(Me.txtMaxFileNameLength)
            If invalidText <> "" Then
                MessageBox.Show(invalidText, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.txtMaxFileNameLength.Focus()
                Exit Sub
            End If
        End If

        If Me.chkMaxFolderNameLength.Checked Then
            Dim invalidText As String = ValidateMaxNameLengthTextBox(Me.txtMaxFolderNameLength)
            If invalidText <> "" Then
                MessageBox.Show(invalidText, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.txtMaxFolderNameLength.Focus()
                Exit Sub
            End If
        End If

        ' The collection is saved only after both length checks pass. Setting DialogResult then
        ' closes the modal dialog.
        SaveCharacterInfo()
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub GrdDetails_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrdDetails.ClickEvent
        ShowDetails()
    End Sub

    Private Sub GrdDetails_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrdDetails.RowColChange
        ShowDetails()
    End Sub

    Private Sub ChkFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkFiles.Click
        ChkInputs()
    End Sub

    Private Sub ChkFolders_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkFolders.Click
        ChkInputs()
    End Sub

    Private Sub LoadCharacterInfo()
        Dim l As Integer
        Dim lTo As Integer

        With Me.GrdDetails
            Me.CmdTask.Enabled = False
            ' With no saved settings, files default to on and folders to off. The method returns
            ' here before ChkInputs, so OK keeps the state Form1_Load gives it.
            If GCln_CharMap.Count = 0 Then
                Me.ChkFiles.Checked = True
                Me.ChkFolders.Checked = False
                Exit Sub
            End If

            Me.ChkFiles.Checked = Mid(GCln_CharMap.Item(1), 1, 1) = "Y"
            If Mid(GCln_CharMap.Item(1), 2, 1) = "O" Then
                Me.OptOverWrite.Checked = True
                Me.OptLeaveAsIs.Checked = False
            Else
                Me.OptOverWrite.Checked = False
                Me.OptLeaveAsIs.Checked = True
            End If
            Me.ChkFolders.Checked = GCln_CharMap.Item(2) = "Y"

            ' This is a string comparison, so the "-1" written by SaveCharacterInfo compares below
            ' "0" and leaves the length box disabled, showing 128 as a default.
            If GCln_CharMap(3) <= "0" Then
                txtMaxFileNameLength.Enabled = False
                txtMaxFileNameLength.Text = "128"
            Else
                chkMaxFileNameLength.Checked = True
                txtMaxFileNameLength.Text = GCln_CharMap(3)
            End If

            If GCln_CharMap(4) <= "0" Then
                txtMaxFolderNameLength.Enabled = False
                txtMaxFolderNameLength.Text = "128"
            Else
                chkMaxFolderNameLength.Checked = True
                txtMaxFolderNameLength.Text = GCln_CharMap(4)
            End If

            lTo = GCln_CharMap.Count
            ' Rule pairs start at item 5. The loop reads items l and l + 1, so it relies on an
            ' even number of items after the four header items.
            For l = 5 To lTo Step 2
                .AddItem(GCln_CharMap(l) & vbTab & GCln_CharMap(l + 1))
            Next l
            ' The first rule is selected and highlighted so the grid shows a current row straight
            ' away.
            If .Rows > 0 Then
                .Row = 0
                .HighLight = VSFlex7.ShowSelSettings.flexHighlightAlways
            End If
        End With
        ChkInputs()
    End Sub

    Private Sub ShowDetails()
        With Me.GrdDetails
            ' Filling both boxes raises their TextChanged handlers, which run the checks and
            ' DoChanged again.
            Me.TxtFind.Text = .TextMatrix(.Row, 0)
            Me.TxtReplace.Text = .TextMatrix(.Row, 1)
            DoChanged()
        End With
    End Sub

    Private Sub ChkInputs()
        ' OK is enabled either when at least one of files or folders is ticked and the grid holds
        ' rules, or when the ticked length limits are all within 1 to 128. Either condition alone
        ' is enough.
        Me.CmdOk.Enabled = ((Me.ChkFiles.Checked Or Me.ChkFolders.Checked) And Not Me.GrdDetails.Rows <= 0) Or ValidateTruncationRule()
    End Sub

    Private Sub DoChanged()
        ' OK is the default button unless a Replace or Add action is pending, in which case Enter
        ' triggers CmdTask instead.
        Me.AcceptButton = Me.CmdOk
        Me.CmdTask.Enabled = Len(Me.TxtFind.Text) > 0

        If Len(Me.TxtFind.Text) = 0 Then
            Me.GrdDetails.HighLight = VSFlex7.ShowSelSettings.flexHighlightNever
            Exit Sub
        End If
        Me.CmdTask.Enabled = True

        Dim l As Integer
        With Me.GrdDetails
            For l = 0 To .Rows - 1
                ' Only an exact match on the find text counts. A matching replacement means the
                ' row already exists, so Delete is offered; a different replacement means Replace,
                ' which overwrites column 1 of that row.
                If Me.TxtFind.Text = .TextMatrix(l, 0) Then
                    If Me.TxtReplace.Text = .TextMatrix(l, 1) Then
                        Me.CmdTask.Text = "&Delete"
                    Else
                        Me.CmdTask.Text = "&Replace"
                        Me.AcceptButton = Me.CmdTask
                    End If
                    .HighLight = VSFlex7.ShowSelSettings.flexHighlightAlways
                    ' The matching row becomes current, so a following Delete or Replace acts on
                    ' it.
                    .Row = l
                    Exit Sub
                End If
            Next l

            Me.CmdTask.Text = "&Add"
            Me.AcceptButton = Me.CmdTask
            .HighLight = VSFlex7.ShowSelSettings.flexHighlightNever
        End With
    End Sub

    Private Sub SaveCharacterInfo()
        Dim l As Integer
        Dim lTo As Integer

        With Me.GrdDetails
            ' The collection is rebuilt from nothing in the layout LoadCharacterInfo reads, with
            ' the settings items first and then the grid rows in their current sorted order.
            GCln_CharMap = New Collection
            GCln_CharMap.Add(IIf(Me.ChkFiles.Checked, "Y", "N") & IIf(Me.OptOverWrite.Checked, "O", "L"))
            GCln_CharMap.Add(IIf(Me.ChkFolders.Checked, "Y", "N"))

            If chkMaxFileNameLength.Checked Then
                GCln_CharMap.Add(Trim(txtMaxFileNameLength.Text))
            Else
                ' "-1" marks the limit as off; on the next load it compares below "0", so the box
                ' starts disabled.
                GCln_CharMap.Add("-1")
            End If

            If chkMaxFolderNameLength.Checked Then
                GCln_CharMap.Add(Trim(txtMaxFolderNameLength.Text))
            Else
                GCln_CharMap.Add("-1")
            End If

            lTo = .Rows - 1
            For l = 0 To lTo
                GCln_CharMap.Add(.TextMatrix(l, 0))
                GCln_CharMap.Add(.TextMatrix(l, 1))
            Next l
        End With
    End Sub

    ''' <summary>
    ''' Returns True as soon as any single character of AStr_Search occurs anywhere in AStr_Source.
    ''' An empty search string gives False.
    ''' </summary>
    Private Function HasChars(ByVal AStr_Source As String, ByVal AStr_Search As String) As Boolean
        Dim l As Integer
        For l = 1 To Len(AStr_Search)
            If InStr(AStr_Source, Mid(AStr_Search, l, 1)) > 0 Then Return True
        Next l
        Return False
    End Function

    Private Sub ShowFindAlert()
        ShowMsg("Enter only invalid characters in SharePoint (~#%&{}) to be replaced.", Me.Text, MessageBoxIcon.Information)
    End Sub

    Private Sub ShowReplaceAlert()
        ShowMsg("Enter only valid characters in SharePoint in the Replace with textbox." & vbCrLf & vbCrLf & _
            "Note: The characters ~#%&{}*|\:<>/? are invalid.", Me.Text, MessageBoxIcon.Information)
    End Sub

    Private Sub chkMaxFileNameLength_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMaxFileNameLength.CheckedChanged
        Me.txtMaxFileNameLength.Enabled = Me.chkMaxFileNameLength.Checked
        ' The textbox is enabled or disabled in step with its checkbox even during load; only the
        ' OK state waits until loading ends.
        If _canCallChkInputs Then
            ChkInputs()
        End If
    End Sub

    Private Sub chkMaxFolderNameLength_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMaxFolderNameLength.CheckedChanged
        Me.txtMaxFolderNameLength.Enabled = Me.chkMaxFolderNameLength.Checked
        If _canCallChkInputs Then
            ChkInputs()
        End If
    End Sub

    Private Sub MaxNameLengthText_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMaxFileNameLength.KeyPress, txtMaxFolderNameLength.KeyPress
        ' Only digits and control keys such as Backspace are accepted, although pasted text can
        ' still contain other characters.
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub MaxNameLengthText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMaxFileNameLength.TextChanged, txtMaxFolderNameLength.TextChanged
        If _canCallChkInputs Then
            ChkInputs()
        End If
    End Sub

    ''' <summary>
    ''' Returns True only if every ticked length box holds a value from 1 to 128, and False when
    ''' neither box is ticked. Val stops at the first non-numeric character, so "12a" counts as 12
    ''' and "" counts as 0.
    ''' </summary>
    Private Function ValidateTruncationRule() As Boolean
        If Me.chkMaxFileNameLength.Checked And Me.chkMaxFolderNameLength.Checked Then
            Return Val(Me.txtMaxFileNameLength.Text) > 0 And Val(Me.txtMaxFolderNameLength.Text) > 0 _
                And Val(Me.txtMaxFileNameLength.Text) <= 128 And Val(Me.txtMaxFolderNameLength.Text) <= 128
        ElseIf Me.chkMaxFileNameLength.Checked Then
            Return Val(Me.txtMaxFileNameLength.Text) > 0 And Val(Me.txtMaxFileNameLength.Text) <= 128
        ElseIf Me.chkMaxFolderNameLength.Checked Then
            Return Val(Me.txtMaxFolderNameLength.Text) > 0 And Val(Me.txtMaxFolderNameLength.Text) <= 128
        End If
        Return False
    End Function

    Private Function ValidateMaxNameLengthTextBox(ByVal txtSender As System.Windows.Forms.TextBox) As String
        ' Val turns an empty box or non-digit text into 0, so those cases, and "0", all fall into
        ' the second branch and get the empty-length message.
        If Val(txtSender.Text) > 128 Then
            Return "Length should not be greater than 128 characters"
        ElseIf Val(txtSender.Text) <= 0 Then
            Return "Length should not be empty"
        End If
        Return ""
    End Function

End Class
