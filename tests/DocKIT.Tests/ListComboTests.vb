Imports System.Reflection
Imports ListCombo
Imports Xunit

''' <summary>
''' The check-list combo of the permission mapping: ticked items become the text when the list closes.
''' </summary>
Public Class ListComboTests

    ''' <summary>
    ''' Control's OnKeyDown is protected, so reflection calls it on the combo directly, with no
    ''' focus or real key press needed.
    ''' </summary>
    Private Shared Sub PressKey(ByVal cc As CustomCombo, ByVal key As Keys)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(cc, New Object() {New KeyEventArgs(key)})
    End Sub

    <Fact>
    Public Sub CheckedItemsBecomeTheTextWhenTheListCloses()
        Using frm As New Form
            Dim cc As New CustomCombo
            frm.Controls.Add(cc)
            frm.Show()
            cc.AddItems("Reader")
            cc.AddItems("Contributor", True)
            cc.AddItems("Administrator")
            ' This F4 opens the list, and the height check shows the control grew; the second F4
            ' below closes it again.
            PressKey(cc, Keys.F4)
            Assert.Equal(132, cc.Height)
            ' Contributor was added ticked, yet the expected text leaves it out, so the names
            ' given to SetText alone decide which items end up ticked.
            cc.SetText("Reader, Administrator")
            PressKey(cc, Keys.F4)
            Assert.Equal("Reader, Administrator", cc.GetText())
        End Using
    End Sub

End Class
