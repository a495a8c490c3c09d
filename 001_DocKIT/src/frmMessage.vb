Option Strict Off
Option Explicit On

Public Class frmMessage
    Inherits System.Windows.Forms.Form

#Region "Private Subroutines"
    ''' <summary>
    ''' Sets the controls according to whether item is file or folder.
    ''' </summary>
    ''' <param name="ABlnIsFolder">Determines Controls to be set</param>
    ''' <remarks>This procedure is called from GetOptions(), it is important to ensure efficient proc when looping through many files</remarks>
    Private Sub SetIsFolder(ByVal ABlnIsFolder As Boolean, ByVal AStrItemName As String, _
                            ByVal AShOptions As Short)
        If ABlnIsFolder Then
            Me.Text = "Confirm Folder Replace"
            LblTitle.Text = "A folder with same name " & Quotes(AStrItemName) & " already exists in the destination location."
        Else  'is a file
            Me.Text = "Confirm File Replace"
            LblTitle.Text = "A file with same name " & Quotes(AStrItemName) & " already exists in the destination location."
        End If
        LblTitle.Text &= vbCrLf & vbCrLf & "Do you want to overwrite?"
    End Sub
#End Region

    ''' <summary>
    ''' Sets the text of the label and other layout options to reflect the multiple move/copy situation
    ''' </summary>
    ''' <param name="AStrItemName">Name of the file or folder being evaluated </param>
    ''' <param name="BlnIsFolder">Flag as whether is file or folder</param>
    ''' <param name="AShOptions">variable to store user selection choice</param>
    ''' <param name="ABlnApplyToAll"> Determines whether user Clicked Yes to all or No to all</param>
    ''' <param name="ABlnIsMultiple">flag whether there are more than 1 file to be verified</param>
    Public Sub GetOptions(ByVal AStrItemName As String, ByVal BlnIsFolder As Boolean, _
                          ByRef AShOptions As Short, ByRef ABlnApplyToAll As Boolean, _
                          ByVal ABlnIsMultiple As Boolean)

        '  Clear all options
        AShOptions = 0
        SetIsFolder(BlnIsFolder, AStrItemName, AShOptions)
        ' For a single item, the batch buttons are hidden and the remaining two shift right.
        If Not ABlnIsMultiple Then
            CmdYesAll.Visible = False
            CmdNoAll.Visible = False
            ' Order matters: Yes takes No's old position (164) before No moves to No to All's
            ' (244). Swapped, both would sit at 244.
            CmdYes.Left = CmdNo.Left
            CmdNo.Left = CmdNoAll.Left
        End If
        Me.ActiveControl = CmdNo
        Dim Result As Windows.Forms.DialogResult = ShowDialog()
        Select Case Result
            ' Yes and Yes to All both mean overwrite (1). Any other result leaves 0.
            Case Windows.Forms.DialogResult.OK, Windows.Forms.DialogResult.Yes
                AShOptions = 1
        End Select
        ' Yes to All returns OK and No to All returns Cancel, so closing the window also counts as
        ' No to All. ABlnApplyToAll is only ever set True, so otherwise the caller's value stays.
        Select Case Result
            ' YesToAll and NoToAll
            Case Windows.Forms.DialogResult.OK, Windows.Forms.DialogResult.Cancel
                ABlnApplyToAll = True
        End Select

    End Sub

End Class
