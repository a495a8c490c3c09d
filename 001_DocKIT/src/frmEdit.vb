''' <summary>
''' Lets the user tick list items and writes their texts, comma-joined, into column 1 of the
''' caller's grid row; a checkbox or Ctrl+A checks all items, and errors are logged.
''' </summary>
Public Class frmEdit
    ''' <summary>
    ''' Must be assigned by the caller before confirming; its current Row receives the joined text.
    ''' </summary>
    Public SrcGrid As AxVSFlex7.AxVSFlexGrid

    Private Sub cmdChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChange.Click
        On Error GoTo ErrHand
        If lvSiteGroup.CheckedItems.Count = 0 Then
            ShowMsg("Select atleast one item.", Me.Text, MessageBoxIcon.Information)
            Exit Sub
        End If

        Dim LstItem As ListViewItem
        ' Starts as a space so Trim empties it and the first item gets no comma, e.g. A then B
        ' gives "A,B".
        Dim LStrContacts As String = " "
        For Each LstItem In lvSiteGroup.CheckedItems
            If Not LstItem.Text.Trim = "" Then
                LStrContacts = LStrContacts.Trim & IIf(Not LStrContacts.Trim = "", ",", "") & LstItem.Text
            End If
        Next LstItem
        SrcGrid.TextMatrix(SrcGrid.Row, 1) = LStrContacts
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Exit Sub
ErrHand:
        Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
    End Sub

    Private Sub chkSelect_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSelect.CheckedChanged
        DoSelectAll(chkSelect.Checked)
    End Sub

    Private Sub lvSiteGroup_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvSiteGroup.KeyDown
        ' Ctrl+A only checks items, never unchecks them.
        If e.Control And e.KeyCode = Keys.A Then DoSelectAll(True)
    End Sub
    Private Sub DoSelectAll(ByVal ABlnSelectAll As Boolean)
        Dim itmX As Integer

        For itmX = 0 To lvSiteGroup.Items.Count - 1
            lvSiteGroup.Items(itmX).Checked = ABlnSelectAll
        Next
    End Sub
End Class
