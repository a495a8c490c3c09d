''' <summary>
''' Lets the user assign items from lvSiteGroup to domain users or groups, where the lvSiteGroup
''' column header decides the item kind: site groups, library rights or area rights. On load,
''' lvUsers is filled with the distinct user names from tblsecurityinfo. VsPermGrid is the working
''' table, holding a name in column 0 and a comma-separated list of assigned items in column 1. Add
''' merges the selected items into that list and Edit opens frmEdit on the current row. OK checks
''' that something was assigned and copies every non-empty row into vsGrid, then returns
''' DialogResult.OK.
''' </summary>
Friend Class frmCustomMapping
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Receives the final mapping when OK is pressed; its rows are rebuilt from scratch each time,
    ''' keeping only header row 0.
    ''' </summary>
    Friend vsGrid As AxVSFlex7.AxVSFlexGrid

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmCustomMapping_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Errors are logged, and Resume Next continues at the following statement, so the cursor
        ' is still reset.
        On Error GoTo L0
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Me.SetStyle(ControlStyles.DoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)

        ' The user list must be filled before the form is shown, because Add, OK and the
        ' partial-assignment check all read lvUsers.
        Call LoadUsers(lvUsers)
        Cursor.Current = Cursors.Default
        Exit Sub
L0:
        Functions.Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, _
                                                CStr(Err.Erl), CStr(Err.Number), Err.Description, "")
        Resume Next

    End Sub

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        On Error GoTo L0
        ' Counts grid rows whose column 1 has any non-blank text; row 0 is the header and is
        ' skipped.
        Dim intTmpPerm As Short
        Dim intCnt As Integer = 0
        With VsPermGrid
            For intTmpPerm = 1 To .Rows - 1 Step 1
                If Trim(.get_TextMatrix(intTmpPerm, 1)) <> "" Then
                    intCnt = intCnt + 1
                End If
            Next
        End With

        ' With no assignments, OK is refused. With some missing, the user is asked. For example, 5
        ' users listed and 3 assigned rows gives intCnt=3, so the question appears. Note that the
        ' comparison is against lvUsers.Items.Count, not the grid row count.
        If intCnt = 0 Then

            If Trim(lvSiteGroup.Columns.Item(0).Text) = "Site Groups" Then
                Call ShowMsg("You should assign atleast one user/group to a site group.", Me.Text, MessageBoxIcon.Information)
            Else
                Call ShowMsg("You should assign " & lvSiteGroup.Columns.Item(0).Text.Trim.ToLower & " for atleast one user/group in the list.", Me.Text, MessageBoxIcon.Information)
            End If

            Exit Sub
        ElseIf intCnt > 0 And intCnt < lvUsers.Items.Count Then

            If Ask("No " & lvSiteGroup.Columns.Item(0).Text.ToLower & " are assigned to some of the user(s)/group(s) in the list. Do you wish to continue?", Me.Text, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If

        End If

        Cursor.Current = Cursors.WaitCursor
        With vsGrid
            ' Setting Rows to 1 discards earlier results but keeps the header row that is
            ' relabelled next.
            .Rows = 1
            .set_TextMatrix(0, 0, "Domain Users/Groups")
            ' The header follows lvSiteGroup's own header: "Site Groups" gives "Site Group(s)",
            ' "Library Rights" gives "Library Right(s)", and any other text gives "Area Right(s)".
            .set_TextMatrix(0, 1, IIf(lvSiteGroup.Columns.Item(0).Text.Trim = "Site Groups", "Site Group(s)", IIf(lvSiteGroup.Columns.Item(0).Text.Trim = "Library Rights", "Library Right(s)", "Area Right(s)")))

            For intTmpPerm = 1 To VsPermGrid.Rows - 1 Step 1
                If VsPermGrid.get_TextMatrix(intTmpPerm, 1).ToString.Trim <> "" Then
                    ' AddItem appends a row with the name in column 0, so the assignment list is
                    ' then written to the new last row (.Rows - 1).
                    .AddItem(VsPermGrid.get_TextMatrix(intTmpPerm, 0).ToString.Trim)
                    .set_TextMatrix(.Rows - 1, 1, VsPermGrid.get_TextMatrix(intTmpPerm, 1).ToString.Trim)
                End If
            Next
        End With

        Cursor.Current = Cursors.Default
        ' Setting DialogResult on a modally shown form closes it and returns OK to the caller.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Exit Sub
L0:
        Functions.Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, _
                                CStr(Err.Erl), CStr(Err.Number), Err.Description, "")
        Resume Next
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub cmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEdit.Click
        Call DoEdit()
    End Sub

    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        On Error GoTo L0
        Dim blnSeleted As Boolean
        Dim i As Integer
        Dim lvItem As ListViewItem
        Dim lvSelectItem As ListViewItem
        Dim strTmpClubbedGroup As String = ""
        Dim strTmpClubbedGroupUndo As String = ""

        If lvUsers.SelectedItems.Count = 0 Then
            Call ShowMsg("Select a user/group to assign " & lvSiteGroup.Columns.Item(0).Text.ToLower & ".", Me.Text, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' Builds a comma-joined list of the selected, non-blank items, for example "B,C".
        For Each lvSelectItem In lvSiteGroup.SelectedItems
            If lvSelectItem.Text.Trim <> "" Then
                strTmpClubbedGroupUndo = strTmpClubbedGroupUndo & IIf(strTmpClubbedGroupUndo.Trim <> "", ",", "") & lvSelectItem.Text
            End If
        Next

        ' Keeps the clean selection, because strTmpClubbedGroupUndo grows while merging one user
        ' and must be reset before the next.
        strTmpClubbedGroup = strTmpClubbedGroupUndo.Trim

        If strTmpClubbedGroupUndo.Trim <> "" Then
            For Each lvItem In lvUsers.SelectedItems
                blnSeleted = False
                For i = 1 To VsPermGrid.Rows - 1 Step 1
                    ' User names are matched case-insensitively after trimming; only the first
                    ' matching row is updated.
                    If String.Compare(VsPermGrid.get_TextMatrix(i, 0).ToString.Trim, lvItem.Text.Trim, True) = 0 Then
                        If VsPermGrid.get_TextMatrix(i, 1).ToString.Trim <> "" Then
                            Dim strTmpAry() As String = VsPermGrid.get_TextMatrix(i, 1).ToString.Trim.Split(",")
                            Dim strTmp As String
                            For Each strTmp In strTmpAry
                                Dim bitFound As Boolean = False
                                ' The list is re-split on every pass, so entries just appended are
                                ' also checked, which avoids duplicates. Example: existing "A,B"
                                ' with selection "B,C" gives "B,C,A", with the new items first.
                                Dim strTmpAry2() As String = strTmpClubbedGroupUndo.Trim.Split(",")
                                Dim strTmpExisting As String
                                For Each strTmpExisting In strTmpAry2
                                    If String.Compare(strTmpExisting.Trim, strTmp.Trim, True) = 0 Then
                                        bitFound = True
                                        Exit For
                                    End If
                                Next
                                If bitFound = False Then
                                    strTmpClubbedGroupUndo = strTmpClubbedGroupUndo & "," & strTmp.Trim
                                End If
                            Next
                        End If
                        VsPermGrid.set_TextMatrix(i, 1, strTmpClubbedGroupUndo.ToString.Trim)
                        ' Resets the working list to the plain selection for the next selected
                        ' user.
                        strTmpClubbedGroupUndo = strTmpClubbedGroup.Trim
                        blnSeleted = True
                        Exit For
                    End If
                Next
                ' A user with no row yet gets a new row holding just the selected items.
                If blnSeleted = False Then
                    VsPermGrid.Rows = VsPermGrid.Rows + 1
                    VsPermGrid.set_TextMatrix(VsPermGrid.Rows - 1, 0, lvItem.Text.Trim)
                    VsPermGrid.set_TextMatrix(VsPermGrid.Rows - 1, 1, strTmpClubbedGroup)
                End If
            Next
        Else
            Call ShowMsg("Select atleast one " & lvSiteGroup.Columns.Item(0).Text.ToLower & " to assign.", Me.Text, MessageBoxIcon.Information)
        End If
        Exit Sub
L0:
        Functions.Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, _
                                CStr(Err.Erl), CStr(Err.Number), Err.Description, "")
    End Sub

    Private Sub vsPermGrid_MouseMoveEvent(ByVal sender As Object, ByVal e As AxVSFlex7._IVSFlexGridEvents_MouseMoveEvent) Handles VsPermGrid.MouseMoveEvent
        With VsPermGrid
            ' Only data rows in column 1 show a tooltip, with the full assignment list; anywhere
            ' else the tooltip is cleared.
            If .MouseCol = 1 And .MouseRow > 0 Then
                ToolTip1.SetToolTip(VsPermGrid, Trim(.get_TextMatrix(.MouseRow, 1)))
            Else
                ToolTip1.SetToolTip(VsPermGrid, "")
            End If
        End With
    End Sub

    Private Sub vsPermGrid_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles VsPermGrid.GotFocus
        lvSiteGroup.HideSelection = True
        lvUsers.HideSelection = True
        lvSiteGroup.HideSelection = False
        lvUsers.HideSelection = False
    End Sub


    Private Sub vsPermGrid_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles VsPermGrid.DblClick
        Call DoEdit()
    End Sub

    Private Sub lvOnKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvUsers.KeyDown, lvSiteGroup.KeyDown
        On Error Resume Next

        ' Ctrl+A selects every item in whichever list view raised the event. Modifiers must be
        ' exactly Control, so Ctrl+Shift+A does nothing. The sender is used late-bound, and any
        ' error is ignored.
        If e.Modifiers = Keys.Control And e.KeyCode = Keys.A Then
            Dim i As Integer
            For i = 0 To sender.Items.Count - 1 Step 1
                sender.Items(i).Selected = True
            Next
        End If
    End Sub

    ''' <summary>
    ''' Copies each non-blank item text of lvSiteGroup into the given list view; DoEdit uses it to
    ''' fill the edit form's list.
    ''' </summary>
    Sub FillEditList(ByRef AListView As System.Windows.Forms.ListView)
        On Error GoTo L0

        Dim LvItem As ListViewItem
        For Each LvItem In lvSiteGroup.Items
            If LvItem.Text.Trim <> "" Then AListView.Items.Add(LvItem.Text.ToString.Trim)
        Next
        LvItem = Nothing
        GC.Collect()
        Exit Sub
L0:
        Functions.Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, CStr(Err.Erl), CStr(Err.Number), Err.Description, "")
    End Sub

    ''' <summary>
    ''' The parameter has the same name as the form's list view and shadows it inside this method;
    ''' each distinct user name becomes one item.
    ''' </summary>
    Private Sub LoadUsers(ByRef lvUsers As ListView)
        On Error GoTo L0
        Dim strQry As String

        Dim DBConn As Object = OpenConnection(ThisApp.DBPath, "", False)
        Dim DBRs As Object
        strQry = "Select distinct(username) from tblsecurityinfo"
        DBRs = OpenRecordSet(strQry, DBConn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, False)
        ' The recordset is closed only when one was returned, while the connection is closed on
        ' every path that reaches here without error.
        If IsNothing(DBRs) = False Then
            Do While Not DBRs.EOF
                lvUsers.Items.Add(DBRs("Username").Value.ToString)
                DBRs.MoveNext()
            Loop
            DBRs.Close()
            DBRs = Nothing
        End If
        DBConn.Close()
        DBConn = Nothing
        Exit Sub
L0:
        Functions.Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, _
                                                    CStr(Err.Erl), CStr(Err.Number), Err.Description, "")
    End Sub

    Private Sub DoEdit()
        On Error GoTo L0
        ' A Row of 0 or below means the header or no data row is current, so there is nothing to
        ' edit.
        If VsPermGrid.Row <= 0 Then
            Call ShowMsg("Select a row to edit.", Me.Text, MessageBoxIcon.Information)
            Exit Sub
        End If
        Dim frmTmp As New frmEdit
        Dim i As Integer
        Dim varTmpCustomMap As Object

        With frmTmp
            ' frmEdit gets a reference to the working grid itself, not a copy of its text.
            .SrcGrid = VsPermGrid
            .lblName.Text = "User/Group Name: " & VsPermGrid.get_TextMatrix(VsPermGrid.Row, 0).Trim
            .lblHelp.Text = "Select the " & lvSiteGroup.Columns.Item(0).Text.Trim.ToLower & " to which the user/group belongs to."
            .lvSiteGroup.Items.Clear()
            .lvSiteGroup.Columns.Item(0).Text = lvSiteGroup.Columns.Item(0).Text
            Call FillEditList(.lvSiteGroup)
            ' Each comma-separated entry of the current row checks the first edit-list item with
            ' the same text, ignoring case. Entries with no matching item are skipped.
            varTmpCustomMap = Split(VsPermGrid.get_TextMatrix(VsPermGrid.Row, 1).Trim, ",")
            For i = 0 To UBound(varTmpCustomMap)
                If varTmpCustomMap(i).ToString.Trim <> "" Then
                    Dim lv As ListViewItem
                    For Each lv In frmTmp.lvSiteGroup.Items
                        If String.Compare(varTmpCustomMap(i).ToString.Trim, lv.Text.Trim, True) = 0 Then
                            lv.Checked = True
                            Exit For
                        End If
                    Next
                End If
            Next
            ' ShowDialog blocks until the edit form closes; it is disposed straight afterwards.
            frmTmp.ShowDialog()
            frmTmp.Dispose()
            frmTmp = Nothing
        End With
        Exit Sub
L0:
        Functions.Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, _
                                CStr(Err.Erl), CStr(Err.Number), Err.Description, "")
    End Sub

End Class
