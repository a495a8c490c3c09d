' A dialog lets the user tick folders in a tree with "My Computer" and "Entire Network" roots,
' each holding a placeholder child until expansion hands the node to AssignTree. Image indexes
' double as state: 10 is unticked, 11 ticked and 12 a placeholder. A click on the glyph left of a
' label, or the space bar, toggles a node through ChangeState, which pushes the new state down
' with markNode and unticks ancestors. OK then walks both roots with ChkNode and adds each ticked
' folder to frmCondImportSet's source list.
Option Strict Off
Option Explicit On
Public Class frmBrowse
    Private Sub frmBrowse_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo errHandler
        Dim oNode As TreeNode
        tvSource.ImageList = frmMan.imgSource
        oNode = New TreeNode("My Computer", 0, 0)
        oNode.Tag = "M"
        ' The placeholder gives the node an expand button before any drives are read, and its
        ' image 12 is what markNode treats as "not yet loaded".
        oNode.Nodes.Add(New TreeNode("Loading drives...", 12, 12))
        tvSource.Nodes.Add(oNode)
        oNode = New TreeNode("Entire Network", 6, 6)
        oNode.Tag = "E"
        oNode.Nodes.Add(New TreeNode("Loading domains...", 12, 12))
        tvSource.Nodes.Add(oNode)
        tvSource.Refresh()
        tvSource.SelectedNode = tvSource.Nodes(0)
        ' Expanding the first root raises AfterExpand, so drives load as soon as the dialog opens.
        tvSource.Nodes(0).Expand()
        Exit Sub
errHandler:
        Functions.Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod().Name, Err.Erl, Err.Number, Err.Description, "")

    End Sub
    Private Sub tvSource_AfterExpand(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvSource.AfterExpand
        ' DoEvents lets the tree repaint the expansion before the wait cursor is shown for the
        ' AssignTree call.
        Application.DoEvents()
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Call AssignTree(e.Node, Nothing)
        Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    Private Sub tvSource_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvSource.MouseDown
        If e.Button <> Windows.Forms.MouseButtons.Left Then Exit Sub
        Dim rcCheck As Rectangle
        Dim ANode As TreeNode = tvSource.GetNodeAt(e.X, e.Y)

        If IsNothing(ANode) Then Exit Sub

        With ANode.Bounds
            ' The tick area is 16 pixels wide and ends 2 pixels left of the label; a label at
            ' X=100 gives a hit area from 82 to 97.
            rcCheck = New Rectangle(.Location.X - (16 + 2), .Location.Y, 16, .Height)
        End With

        'if the user clicks in the check button
        If rcCheck.Contains(e.X, e.Y) Then
            ChangeState(ANode)
        Else
            Exit Sub
        End If
    End Sub

    Private Sub tvSource_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tvSource.KeyPress
        'when the user presses the space bar toggle the state
        If e.KeyChar = " " Then
            With tvSource
                ChangeState(.SelectedNode)
            End With
        Else
            Exit Sub
        End If
    End Sub

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        '20040720 - Added the second loops
        ChkNode(tvSource.Nodes(0))
        ChkNode(tvSource.Nodes(1))

    End Sub

    Private Sub markNode(ByVal oParent As TreeNode, ByVal intImageIndex As Integer)
        ' <summary>
        '  Marks off the nodes so as nodes will not be displayed when chk node 
        ' </summary>
        On Error GoTo errHandler
        Dim olocalNode As TreeNode

        If IsNothing(oParent.Nodes) OrElse oParent.Nodes.Count = 0 Then Exit Sub
        ' Stops when the first child is the placeholder, so unloaded branches keep image 12 rather
        ' than taking the state.
        If oParent.Nodes(0).ImageIndex = 12 Then Exit Sub

        For Each olocalNode In oParent.Nodes
            olocalNode.ImageIndex = intImageIndex
            olocalNode.SelectedImageIndex = intImageIndex
            Call markNode(olocalNode, intImageIndex)
        Next
        Exit Sub
errHandler:
        Functions.Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod().Name, Err.Erl, Err.Number, Err.Description, "")

    End Sub

    Private Sub ChkNode(ByVal oParent As TreeNode)

        Dim olocalNode As TreeNode
        Dim strFolder As String
        Dim ofrmCondImportSet As frmCondImportSet
        Dim col As Collection
        For Each olocalNode In oParent.Nodes
            If olocalNode.ImageIndex = 11 Then
                ofrmCondImportSet = frmCondImportSet.DefInstance
                ' A Tag beginning "Dir" loses three characters, e.g. "DirC:\Docs" gives "C:\Docs";
                ' any other Tag loses its first five.
                strFolder = IIf(Mid$(olocalNode.Tag.ToString.Trim, 1, 3) = "Dir", Mid$(olocalNode.Tag.ToString.Trim(), 4), Mid$(olocalNode.Tag.ToString.Trim(), 6))
                ' A folder already in the list is not added again.
                If ofrmCondImportSet.lstSource.FindStringExact(strFolder) = -1 Then
                    ofrmCondImportSet.lstSource.Items.Add(strFolder)
                    col = New Collection
                    col.Add(strFolder)
                End If
                ofrmCondImportSet = Nothing
            ElseIf olocalNode.ImageIndex = 10 Or olocalNode.ImageIndex = 1 Or olocalNode.ImageIndex = 7 Or olocalNode.ImageIndex = 8 Then
                ChkNode(olocalNode)
            End If
        Next
    End Sub

    Private Sub ChangeState(ByRef ANode As TreeNode)

        Dim pnode As TreeNode
        With ANode
            ' Nodes with any image other than 10 or 11 are left unchanged.
            If .ImageIndex = 10 Then
                .ImageIndex = 11
                .SelectedImageIndex = .ImageIndex
                markNode(ANode, .ImageIndex)
            ElseIf .ImageIndex = 11 Then
                pnode = .Parent
                ' Every ancestor up to the first one with image 1 or 8 is set back to unticked.
                Do Until pnode.ImageIndex = 1 Or pnode.ImageIndex = 8
                    pnode.ImageIndex = 10
                    pnode.SelectedImageIndex = 10
                    pnode = pnode.Parent
                Loop
                .ImageIndex = 10
                .SelectedImageIndex = .ImageIndex
                markNode(ANode, .ImageIndex)
            End If
        End With
    End Sub

End Class
