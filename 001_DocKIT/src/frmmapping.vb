' Lets the user map source NTFS permissions, or domain users and groups, onto SharePoint site
' groups and library rights, and stores that mapping in the application database. Init fills
' vsRights (library rights) and, when site permissions apply, VsPermGrid (site groups). Each grid
' is loaded from either the default NTFS tables or the custom user tables, chosen by the shared
' blnDoclibCustomPer and blnSiteCustomPer flags. Clicking or typing in a data cell of a
' default-mapped grid floats an editor over it: cbRoles for site groups, CC for library rights.
' The editor's KeyDown and Validated handlers write the choice back into the cell. The custom
' buttons hand a grid to frmCustomMapping, the restore buttons reload the defaults, and cmdSave
' rewrites the matching tables and sets those flags, so the next Init reloads the same kind of
' mapping.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports Microsoft.SharePoint
Imports DocKIT.Functions
Friend Class frmmapping
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Set by Init. It decides whether VsPermGrid is shown, validated on save and written to the
    ''' site tables.
    ''' </summary>
    Private BlnIsSitePerm As Boolean
    ''' <summary>
    ''' In VB.NET all four are Short. sortCol1 and sortDirection1 track VsPermGrid and the other two
    ''' track vsRights. A direction of 0 means the grid has not been sorted yet.
    ''' </summary>
    Dim sortCol1, sortCol, sortDirection1, sortDirection As Short

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmMapping_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' If AddRoles fails, for example because the SharePoint site cannot be opened, execution
        ' carries on, so the CC entries are still added.
        On Error Resume Next
        Me.SetStyle(ControlStyles.DoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        AddRoles(cbRoles)
        ' These are the same eight names AddRights offers in the custom dialog, so a right reads
        ' the same whichever way it was chosen. Each is added with False.
        CC.AddItems("Manage Lists", False)
        CC.AddItems("Manage List Permissions", False)
        CC.AddItems("Manage Personal Views", False)
        CC.AddItems("Cancel Check-Out", False)
        CC.AddItems("AddListItems", False)
        CC.AddItems("EditListItems", False)
        CC.AddItems("DeleteListItems", False)
        CC.AddItems("View List Items", False)
    End Sub

    ''' <summary>
    ''' The floating editor is placed at a fixed position over one cell by PrepareCbRoles, so it is
    ''' hidden whenever scrolling, resizing or a cell change would leave it misaligned.
    ''' </summary>
    Private Sub VsPermGrid_AfterScroll(ByVal sender As Object, ByVal e As AxVSFlex7._IVSFlexGridEvents_AfterScrollEvent) Handles VsPermGrid.AfterScroll
        cbRoles.Visible = False
    End Sub

    Private Sub VsPermGrid_BeforeUserResize(ByVal sender As Object, ByVal e As AxVSFlex7._IVSFlexGridEvents_BeforeUserResizeEvent) Handles VsPermGrid.BeforeUserResize
        cbRoles.Visible = False
    End Sub

    Private Sub VsPermGrid_EnterCell(ByVal sender As Object, ByVal e As System.EventArgs) Handles VsPermGrid.EnterCell
        cbRoles.Visible = False
    End Sub

    ''' <summary>
    ''' Editing and sorting work only while the grid shows the default mapping, with header "NTFS
    ''' Permissions"; custom mappings are edited through cmdSiteCusPer. A click on a data row floats
    ''' cbRoles over the cell, and a click on the header sorts by that column. Clicking the same
    ''' column again toggles sortDirection1 between 1 and 2, while a new column keeps the current
    ''' direction. Starting from zero: click column 1 gives 1, click it again gives 2, then click
    ''' column 0 and it stays 2. The sort branch is reached only while the current row is above 0.
    ''' </summary>
    Private Sub VsPermGrid_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles VsPermGrid.ClickEvent
        ' Each statement carries a numbered label so that Erl in the handler reports where the
        ' failure happened.
        On Error GoTo L1
1:      CC.Visible = False
2:      With VsPermGrid
3:          If .Rows <= 1 Then Exit Sub
4:          If .TextMatrix(0, 0) <> "NTFS Permissions" Then Exit Sub
5:          If .MouseRow > .Rows - 1 Or .MouseCol > .Cols - 1 Then Exit Sub
6:          If .MouseCol < 0 Or .MouseRow < 0 Then Exit Sub
7:          If .MouseRow <> 0 Then
8:              PrepareCbRoles()
9:          End If
        End With

10:     With VsPermGrid
11:         If Not .Row > 0 Then Exit Sub

12:         If .MouseRow = 0 Then
13:             cbRoles.Visible = False
14:             .Col = .MouseCol

15:             If sortCol1 = .Col Then
16:                 If sortDirection1 = 1 Then
17:                     sortDirection1 = 2
18:                 ElseIf sortDirection1 = 2 Then
19:                     sortDirection1 = 1
20:                 Else
21:                     sortDirection1 = 1
22:                 End If
23:             Else
24:                 If sortDirection1 = 0 Then sortDirection1 = 1
25:             End If
26:             .Sort = sortDirection1
27:             sortCol1 = .Col

28:             Exit Sub
            End If

            'Else must be a grid cell
34:         If .MouseRow <> 0 Then
35:             .HighLight = VSFlex7.ShowSelSettings.flexHighlightWithFocus
36:             .SelectionMode = VSFlex7.SelModeSettings.flexSelectionByRow
            End If
        End With
        Exit Sub

L1:
        Call Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, CStr(Erl), CStr(Err.Number), Err.Description, "")
        ' After logging, execution resumes at the statement after the one that failed, so one bad
        ' step does not abort the click.
        Resume Next

    End Sub

    ''' <summary>
    ''' F4 opens the dropdown on the current cell. A letter opens it and then replays that letter
    ''' with SendKeys, so the first keystroke reaches cbRoles, which now has focus. Chr gives the
    ''' letter because Keys.A to Keys.Z equal the uppercase character codes 65 to 90.
    ''' </summary>
    Private Sub VsPermGrid_KeyDownEvent(ByVal sender As Object, ByVal e As AxVSFlex7._IVSFlexGridEvents_KeyDownEvent) Handles VsPermGrid.KeyDownEvent
        With VsPermGrid
            ' Alt+O and Alt+F4 leave without opening the editor.
            If e.keyCode = (Keys.Alt Or Keys.O) Then Exit Sub
            If e.keyCode = (Keys.Alt Or Keys.F4) Then Exit Sub
            If e.keyCode = Keys.F4 Then
                PrepareCbRoles()
            ElseIf e.keyCode >= Keys.A And e.keyCode <= Keys.Z Then
                PrepareCbRoles()
                VB6.SendKeys(Chr(e.keyCode), False)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same reasoning as for VsPermGrid: CC sits at a fixed spot over one cell of vsRights.
    ''' </summary>
    Private Sub vsRights_AfterScroll(ByVal sender As Object, ByVal e As AxVSFlex7._IVSFlexGridEvents_AfterScrollEvent) Handles vsRights.AfterScroll
        CC.Visible = False
    End Sub

    Private Sub vsRights_BeforeUserResize(ByVal sender As Object, ByVal e As AxVSFlex7._IVSFlexGridEvents_BeforeUserResizeEvent) Handles vsRights.BeforeUserResize
        CC.Visible = False
    End Sub

    ''' <summary>
    ''' Follows the same gates as VsPermGrid_ClickEvent, but uses CC and the sortCol/sortDirection
    ''' pair. It has no current-row check before sorting, and on an error it logs and leaves the
    ''' handler instead of resuming.
    ''' </summary>
    Private Sub VsRights_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles vsRights.ClickEvent
        On Error GoTo L0
1:      cbRoles.Visible = False
2:      With vsRights
3:          If .Rows <= 1 Then Exit Sub
4:          If .TextMatrix(0, 0) <> "NTFS Permissions" Then Exit Sub
5:          If .MouseRow > .Rows - 1 Or .MouseCol > .Cols - 1 Then Exit Sub
6:          If .MouseCol < 0 Or .MouseRow < 0 Then Exit Sub
7:          If .MouseRow <> 0 Then
8:              PrepareCC()
            End If
        End With

        With vsRights
            If .MouseRow = 0 Then
                If CC.Visible Then CC.Visible = False
                .Col = .MouseCol
                If sortCol = .Col Then
                    If sortDirection = 1 Then
                        sortDirection = 2
                    ElseIf sortDirection = 2 Then
                        sortDirection = 1
                    Else
                        sortDirection = 1
                    End If
                Else
                    If sortDirection = 0 Then sortDirection = 1
                End If
                .Sort = sortDirection
                sortCol = .Col

                Exit Sub
            End If
        End With
        Exit Sub
L0:
        Call Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, CStr(Erl), CStr(Err.Number), Err.Description, "")
    End Sub

    ''' <summary>
    ''' Mirrors VsPermGrid_KeyDownEvent, but opens CC on vsRights.
    ''' </summary>
    Private Sub VsRights_KeyDownEvent(ByVal sender As Object, ByVal e As AxVSFlex7._IVSFlexGridEvents_KeyDownEvent) Handles vsRights.KeyDownEvent
        With vsRights
            If e.keyCode = (Keys.Alt Or Keys.O) Then Exit Sub
            If e.keyCode = (Keys.Alt Or Keys.F4) Then Exit Sub

            If e.keyCode = Keys.F4 Then
                PrepareCC()
            ElseIf e.keyCode >= Keys.A And e.keyCode <= Keys.Z Then
                PrepareCC()
                VB6.SendKeys(Chr(e.keyCode), False)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Only column 1, which holds the library rights, gets a tooltip, so a long comma-separated
    ''' list can be read in full. Anywhere else, including the header row, the tooltip is cleared.
    ''' </summary>
    Private Sub vsRights_MouseMoveEvent(ByVal sender As Object, ByVal e As AxVSFlex7._IVSFlexGridEvents_MouseMoveEvent) Handles vsRights.MouseMoveEvent
        If vsRights.MouseCol <> 1 Or vsRights.MouseRow <= 0 Then
            ToolTip1.SetToolTip(vsRights, "")
        Else
            ToolTip1.SetToolTip(vsRights, vsRights.TextMatrix(vsRights.MouseRow, 1))
        End If
    End Sub
    ''' <summary>
    ''' First, every data row must have a value in column 1, or the save stops with a message. A
    ''' grid counts as custom when its header is not "NTFS Permissions", and the site flag is also
    ''' false when site permissions are off. Each target table is emptied and then refilled row by
    ''' row from the grid. The "Where 1=2" query returns no rows, giving an empty recordset with the
    ''' table's columns to append to. Custom mappings go to tblCusLibMapInfo and tblCusSiteMapInfo,
    ''' keyed by user name. Default mappings go to tblLibPerInfo and tblSiteRoleInfo, keyed by NTFS
    ''' permission.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        On Error GoTo L0
        ' Declared as Object and used late-bound as the ADODB connection that the handler checks
        ' at the end.
        Dim strConnection As Object
        Dim CurrentRow As Short
        Dim rsLib As Object
        Dim currentvsRightRow As Short
        Dim i As Short
        Dim rsSiteGroup As Object

        ' Every exit path, including both validation messages and the handler, resets the cursor.
        Cursor.Current = Cursors.WaitCursor

1:      If BlnIsSitePerm Then
2:          For i = 1 To VsPermGrid.Rows - 1
3:              If Trim(VsPermGrid.TextMatrix(i, 1)) = "" Then
4:                  ShowMsg("Please map all users/groups to Site Group(s).", Me.Text, MessageBoxIcon.Information)
5:                  Cursor.Current = Cursors.Default
6:                  Exit Sub
                End If
            Next i
        End If
7:      For i = 1 To vsRights.Rows - 1
8:          If Trim(vsRights.TextMatrix(i, 1)) = "" Then
9:              ShowMsg("Please map all users/groups to Library Right(s).", Me.Text, MessageBoxIcon.Information)
10:             Cursor.Current = Cursors.Default
11:             Exit Sub
            End If
        Next i

12:     blnSiteCustomPer = BlnIsSitePerm And Not (VsPermGrid.TextMatrix(0, 0) = "NTFS Permissions")
13:     blnDoclibCustomPer = Not (vsRights.TextMatrix(0, 0) = "NTFS Permissions")


14:     strConnection = OpenConnection(ThisApp.DBPath, "", False)

15:     If blnDoclibCustomPer Then
            '1. For CusLibMapinfo
            ' Open CusLibMapInfo Table
16:         Call RunQuery(strConnection, "delete * from tblCusLibMapInfo")
17:         rsLib = OpenRecordSet("Select * from tblCusLibMapInfo Where 1=2", strConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, False)
18:         If Not IsNothing(rsLib) Then
19:             With rsLib

20:                 For currentvsRightRow = 1 To vsRights.Rows - 1
21:                     Call .AddNew()
22:                     .Fields("UserName").Value = Trim(vsRights.TextMatrix(currentvsRightRow, 0))
23:                     .Fields("LibRole").Value = Trim(vsRights.TextMatrix(currentvsRightRow, 1))
                        ' Commits the new row before the next AddNew starts another one.
                        .Update()
                    Next currentvsRightRow
25:                 .close()
                End With
                rsLib = Nothing
            End If

        Else
            '2.For LibPerInfo
            Call RunQuery(strConnection, "delete * from tblLibPerInfo")
28:         rsLib = OpenRecordSet("Select * from tblLibPerInfo Where 1=2", strConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, False)

29:         If Not IsNothing(rsLib) Then

30:             With rsLib
31:                 For currentvsRightRow = 1 To (vsRights.Rows - 1)
32:                     Call .AddNew()
33:                     .Fields("NTFSPermission").Value = Trim(vsRights.TextMatrix(currentvsRightRow, 0))
34:                     .Fields("DocLibPer").Value = Trim(vsRights.TextMatrix(currentvsRightRow, 1).ToString.Trim)
36:                     .Update()
                    Next currentvsRightRow
37:                 .close()
                End With
            End If
        End If

38:     If BlnIsSitePerm Then
39:         If blnSiteCustomPer Then
40:             Call RunQuery(strConnection, "delete * from tblCusSiteMapInfo")
41:             rsSiteGroup = OpenRecordSet("Select * from tblCusSiteMapInfo Where 1=2", strConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, False)
42:             If Not IsNothing(rsSiteGroup) Then
43:                 With rsSiteGroup
44:                     For CurrentRow = 1 To VsPermGrid.Rows - 1
45:                         .AddNew()
46:                         .Fields("UserName").Value = Trim(VsPermGrid.TextMatrix(CurrentRow, 0))
47:                         .Fields("Siterole").Value = Trim(VsPermGrid.TextMatrix(CurrentRow, 1))
49:                         .Update()
                        Next
50:                     .close()
                    End With

                End If
            Else


51:             Call RunQuery(strConnection, "delete * from tblSiteRoleInfo")
52:             rsSiteGroup = OpenRecordSet("Select * from tblSiteRoleInfo Where 1=2", strConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, False)
53:             If Not IsNothing(rsSiteGroup) Then


54:                 With rsSiteGroup

                        '***********CHANGES FOR BUG NO 296, 07/Aug/06**************

55:                     For CurrentRow = 1 To VsPermGrid.Rows - 1
56:                         .AddNew()
57:                         .Fields("NTFSPermission").Value = Trim(VsPermGrid.TextMatrix(CurrentRow, 0))
58:                         .Fields("SiteRole").Value = Trim(VsPermGrid.TextMatrix(CurrentRow, 1))
60:                         .Update()
                        Next
61:                     .close()
                    End With
                End If

            End If
        End If

62:     Call strConnection.Close()
63:     strConnection = Nothing

64:     Cursor.Current = Cursors.Default
65:     Bln_SitePermSaved = BlnIsSitePerm
66:     Bln_ListPermSaved = True

67:     Me.DialogResult = Windows.Forms.DialogResult.OK

        ' Keeps the success path out of the handler, so DialogResult stays OK.
        Exit Sub
L0:
        ' Erl gives the last numbered label reached, which points to the failing step of the save.
        Call Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, CStr(Erl), CStr(Err.Number), Err.Description, "")
        ' An error stops the save: the saved flags and the OK result are left unset.
        CloseRecordSet(rsLib)
        CloseRecordSet(rsSiteGroup)
        ' The State check closes only a connection that was opened and is still open; the success
        ' path has already closed it.
        If Not IsNothing(strConnection) AndAlso strConnection.State = ADODB.ObjectStateEnum.adStateOpen Then strConnection.Close()
        Cursor.Current = Cursors.Default
        ' The form stays open, so the user can retry the save or cancel.
        ShowMsg("Unable to save the permission mapping.", Me.Text, MessageBoxIcon.Exclamation)

    End Sub

    ''' <summary>
    ''' Opens frmCustomMapping for site groups, with the SharePoint roles listed on the right. If
    ''' VsPermGrid already holds a custom mapping, the dialog's grid gets the same row count, and
    ''' only rows with a site group are copied. Unmapped rows stay blank, so row numbers match this
    ''' grid. Otherwise LoadCustomGrid fills the dialog's grid.
    ''' </summary>
    Private Sub cmdSiteCusPer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSiteCusPer.Click
        On Error GoTo L0
        Dim dlg As New frmCustomMapping
        Dim intRow As Integer
        Dim clm As ColumnHeader
        Dim tempWidth As Single

        With dlg
            .lblHelp.Text = "A unique set of Users/Groups appearing in the source folders/documents is provided below." & vbNewLine & _
            "You can add each user/group to multiple site groups. Select users/groups from the left list and select the site groups from the right list and click the Add button. You can use the CTRL key to select multiple items in the list."
            .ToolTip1.SetToolTip(.cmdAdd, "Add the selected User(s)/group(s) to the selected site groups.")

            ' ListView.Clear removes columns as well as items, so the single column is rebuilt on
            ' each opening.
            .lvSiteGroup.Clear()

            clm = New ColumnHeader
            clm.Text = "Site Groups"
            clm.TextAlign = HorizontalAlignment.Center
            .lvSiteGroup.Columns.Add(clm)
            .lvSiteGroup.Columns(0).Width = (.lvSiteGroup.Width - 10)

            Me.AddRoles(.lvSiteGroup)

            If Trim(VsPermGrid.TextMatrix(0, 0)) = "Domain Users/Groups" Then
                With .VsPermGrid
                    .Clear()
                    .Refresh()
                    .Rows = (VsPermGrid.Rows)
                    .Cols = 2
                    .TextMatrix(0, 0) = "Domain Users/Groups"
                    .TextMatrix(0, 1) = "Site Group(s)"
                    For intRow = 1 To Me.VsPermGrid.Rows - 1
                        If Trim(VsPermGrid.TextMatrix(intRow, 1)) <> "" Then
                            .TextMatrix(intRow, 0) = Trim(VsPermGrid.TextMatrix(intRow, 0))
                            .TextMatrix(intRow, 1) = Trim(VsPermGrid.TextMatrix(intRow, 1))
                        End If
                    Next
                End With

            Else
                LoadCustomGrid("Site Group(s)", .VsPermGrid)
            End If

            ' The dialog's width, less 20 pixels, is converted to twips and split 1:2. For
            ' example, at 96 DPI a 320-pixel dialog gives 4500 twips, so the columns get 1500 and
            ' 3000.
            tempWidth = VB6.PixelsToTwipsX(.Width - 20) / 3
            .VsPermGrid.ColWidth(0) = (tempWidth)
            .VsPermGrid.ColWidth(1) = (tempWidth * 2)
            ' The dialog receives this form's grid.
            .vsGrid = Me.VsPermGrid
            ' Shown modally, so the cleanup below runs only after the dialog closes.
            .ShowDialog()
        End With

        dlg = Nothing
        GC.Collect()
        Cursor.Current = Cursors.Default
        Exit Sub
L0:
        Call Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, CStr(Erl), CStr(Err.Number), Err.Description, "")
        ' A failing step is logged and skipped, so the dialog may still open with partial content.
        Resume Next

    End Sub

    ''' <summary>
    ''' If the user confirms (the second button is the default), the default site table is reloaded
    ''' with default headers. The header becomes "NTFS Permissions" again, so the next save writes
    ''' tblSiteRoleInfo and clears blnSiteCustomPer.
    ''' </summary>
    Private Sub cmdSiteRestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSiteRestore.Click
        If Ask("Restoring default values will clear the custom settings. Do you want to continue?", Nothing, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub

        Cursor.Current = Cursors.WaitCursor

        LoadSiteGrid("Select * from tblSiteRoleInfo")

        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Library counterpart of cmdSiteRestore_Click. LoadLibGrid's defaults restore the
    ''' tblLibPerInfo view and its headers.
    ''' </summary>
    Private Sub cmdLibDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLibDefault.Click
        On Error GoTo L0

        If Ask("Restoring default values will clear the custom settings. Do you want to continue?", Nothing, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub

        Cursor.Current = Cursors.WaitCursor

        LoadLibGrid()

        Cursor.Current = Cursors.Default

        Exit Sub
L0:
        Call Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, CStr(Erl), CStr(Err.Number), Err.Description, "")

    End Sub


    ''' <summary>
    ''' Library counterpart of cmdSiteCusPer_Click. It offers the eight fixed rights from AddRights
    ''' instead of SharePoint roles, and hands the dialog vsRights.
    ''' </summary>
    Private Sub cmdLibCusRights_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLibCusRights.Click
        On Error GoTo L0

        Dim dlg As New frmCustomMapping
        Dim intRow As Integer
        Dim clm As ColumnHeader
        Dim tempWidth As Single

        With dlg
            .lblHelp.Text = "A unique set of Users/Groups appearing in the source folders/documents is provided below." & vbNewLine & _
            "You can assign library rights for each user/group in the list. Select users/groups from the left list and select the library rights from the right list and click the Add button. You can use the CTRL key to select multiple items in the list."
            .ToolTip1.SetToolTip(.cmdAdd, "Add the selected User(s)/group(s) with selected library rights.")

            .lvSiteGroup.Clear()

            clm = New ColumnHeader
            clm.Text = "Library Rights"
            clm.TextAlign = HorizontalAlignment.Center
            .lvSiteGroup.Columns.Add(clm)
            .lvSiteGroup.Columns(0).Width = (.lvSiteGroup.Width - 10)


            Me.AddRights(.lvSiteGroup)

            If Trim(vsRights.TextMatrix(0, 0)) = "Domain Users/Groups" Then
                With .VsPermGrid
                    ' Shrinking to the header row first drops any earlier data rows before the
                    ' grid is sized to match vsRights.
                    .Rows = 1
                    .Rows = (vsRights.Rows)
                    .TextMatrix(0, 0) = "Domain Users/Groups"
                    .TextMatrix(0, 1) = "Library Rights"
                    For intRow = 1 To Me.vsRights.Rows - 1
                        If Trim(vsRights.TextMatrix(intRow, 1)) <> "" Then
                            .TextMatrix(intRow, 0) = Trim(vsRights.TextMatrix(intRow, 0))
                            .TextMatrix(intRow, 1) = Trim(vsRights.TextMatrix(intRow, 1))
                        End If
                    Next
                End With
            Else
                LoadCustomGrid("Library Rights", .VsPermGrid)
            End If

            tempWidth = VB6.PixelsToTwipsX(.Width - 20) / 3
            .VsPermGrid.ColWidth(0) = (tempWidth)
            .VsPermGrid.ColWidth(1) = (tempWidth * 2)
            .vsGrid = Me.vsRights
            .ShowDialog()
        End With

        dlg = Nothing
        GC.Collect()
        Cursor.Current = Cursors.Default

        Exit Sub
L0:
        Call Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, CStr(Erl), CStr(Err.Number), Err.Description, "")
        Resume Next

    End Sub

    ''' <summary>
    ''' F4, Up and Down pass through to CC for opening and moving. Enter commits the text to the
    ''' current vsRights cell, and Escape closes without writing. Both set Tag to True, so
    ''' CC_Validated does not write a second time. All other keys are marked handled.
    ''' </summary>
    Private Sub CC_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CC.KeyDown
        If e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
            Exit Sub
        End If
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Escape Then
            CC.Tag = True
            CC.Visible = False

            If e.KeyCode = Keys.Escape Then Exit Sub

            With vsRights
                .TextMatrix(.Row, .Col) = CC.GetText
            End With
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' When focus leaves CC without Enter or Escape, Tag is still False from PrepareCC, so the
    ''' current text is committed to the cell.
    ''' </summary>
    Private Sub CC_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CC.Validated
        If Not CC.Tag Then
            With vsRights
                .TextMatrix(.Row, .Col) = CC.GetText
            End With
        End If
    End Sub
    ''' <summary>
    ''' Same key handling as CC_KeyDown, writing cbRoles.Text into the current VsPermGrid cell.
    ''' </summary>
    Private Sub cbRoles_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbRoles.KeyDown
        If e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
            Exit Sub
        End If
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Escape Then
            cbRoles.Tag = True
            cbRoles.Visible = False

            If e.KeyCode = Keys.Escape Then Exit Sub

            With VsPermGrid
                .TextMatrix(.Row, .Col) = cbRoles.Text
            End With
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Commits cbRoles.Text when focus leaves it, unless Enter or Escape already ended the edit.
    ''' </summary>
    Private Sub cbRoles_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbRoles.Validated
        If Not cbRoles.Tag Then
            With VsPermGrid
                .TextMatrix(.Row, .Col) = cbRoles.Text
            End With
        End If
    End Sub

    ''' <summary>
    ''' Binds vsRights to the result of strQry and then overwrites the two headers. The defaults
    ''' load the NTFS table; Init passes the custom query and headers instead. If the default table
    ''' is empty and no custom mapping is saved, it calls InitializeDocLibPer and reruns the query
    ''' on a new connection before binding.
    ''' </summary>
    Private Sub LoadLibGrid(Optional ByVal strQry As String = "Select * from tblLibPerInfo", Optional ByVal strColHead1 As String = "NTFS Permissions", Optional ByVal strColHead2 As String = "Library Rights")
        On Error GoTo L0

        Dim currentwidth As Single
        Dim strConnection As Object
        Dim rsMap As Object

20:     strConnection = OpenConnection(ThisApp.DBPath, "", False)
30:     rsMap = OpenRecordSet(strQry, strConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic, False)
40:     If Not IsNothing(rsMap) Then

50:         If rsMap.eof And Not blnDoclibCustomPer Then
60:             Call rsMap.Close()
                ' The connection is closed before InitializeDocLibPer is called and reopened
                ' afterwards for the second query.
                Call strConnection.Close()
70:             Call InitializeDocLibPer()
80:             strConnection = OpenConnection(ThisApp.DBPath, "", False)
90:             rsMap = OpenRecordSet(strQry, strConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic, False)
            End If

100:        With vsRights

110:            .FixedCols = 0

120:            .DataSource = rsMap

130:            .TextMatrix(0, 0) = strColHead1
140:            .TextMatrix(0, 1) = strColHead2

150:            currentwidth = VB6.PixelsToTwipsX(.Width - 25)
160:            .ColWidth(0) = currentwidth / 3
170:            .ColWidth(1) = (currentwidth / 3) * 2

180:            .FixedCols = 1
            End With
        End If

190:    rsMap.Close()
200:    rsMap = Nothing
        ' The recordset is closed right after binding, so the grid keeps its own copy of the rows
        ' and the database is not held open.
        Call strConnection.Close()
        strConnection = Nothing

        GC.Collect()
        Exit Sub
L0:
        Call Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, CStr(Erl), CStr(Err.Number), Err.Description, "")
    End Sub

    ''' <summary>
    ''' Site counterpart of LoadLibGrid. It binds VsPermGrid and calls InitializeSiteRole when the
    ''' default table is empty and blnSiteCustomPer is False.
    ''' </summary>
    Private Sub LoadSiteGrid(Optional ByVal strQry As String = "Select * from tblSiteRoleInfo", Optional ByVal strColHead1 As String = "NTFS Permissions", Optional ByVal strColHead2 As String = "Site Group(s)")
        On Error GoTo L0
        Dim currentwidth As Single
        Dim strConnection As Object
        Dim rsMap As Object

10:     strConnection = OpenConnection(ThisApp.DBPath, "", False)
20:     rsMap = OpenRecordSet(strQry, strConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic, False)
30:     If Not IsNothing(rsMap) Then

40:         If rsMap.eof And Not blnSiteCustomPer Then
                ' If blnSiteCustomPer is still True from an earlier save, an empty result is shown
                ' as an empty grid and InitializeSiteRole is not called.
                rsMap.close()
                Call strConnection.Close()

                Call InitializeSiteRole()

50:             strConnection = OpenConnection(ThisApp.DBPath, "", False)
60:             rsMap = OpenRecordSet(strQry, strConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic, False)
            End If
70:         With VsPermGrid
80:             .FixedCols = 0
90:             .DataSource = rsMap
100:            .TextMatrix(0, 0) = strColHead1
110:            .TextMatrix(0, 1) = strColHead2

120:            currentwidth = VB6.PixelsToTwipsX(.Width - 25)
130:            .ColWidth(0) = currentwidth / 3
140:            .ColWidth(1) = (currentwidth / 3) * 2

150:            .FixedCols = 1
            End With
160:        Call rsMap.Close()
170:        rsMap = Nothing

            Call strConnection.Close()
180:        strConnection = Nothing
        End If

        GC.Collect()
        Exit Sub
L0:
        Call Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, CStr(Erl), CStr(Err.Number), Err.Description, "")
    End Sub


    ''' <summary>
    ''' Adds the eight library rights to the dialog's list. The names must match those added to CC
    ''' in frmMapping_Load.
    ''' </summary>
    Private Sub AddRights(ByRef lvSiteGroup As Windows.Forms.ListView)
        lvSiteGroup.Items.Add("Manage Lists")
        lvSiteGroup.Items.Add("Manage List Permissions")
        lvSiteGroup.Items.Add("Manage Personal Views")
        lvSiteGroup.Items.Add("Cancel Check-Out")
        lvSiteGroup.Items.Add("AddListItems")
        lvSiteGroup.Items.Add("EditListItems")
        lvSiteGroup.Items.Add("DeleteListItems")
        lvSiteGroup.Items.Add("View List Items")
    End Sub
    ''' <summary>
    ''' The parameter is late-bound Object, so it can take either cbRoles or the dialog's ListView,
    ''' as long as it exposes Items.Add. Roles of type Guest are left out, and the rest keep the
    ''' order that SPWeb.Roles returns.
    ''' </summary>
    Private Sub AddRoles(ByRef lvSiteGroup As Object)
        Dim objsite As New Microsoft.SharePoint.SPSite(GStrUrl)
        Dim objWeb As SPWeb
        Dim obj As SPRole
        ' OpenWeb with no arguments opens the web at GStrUrl.
        objWeb = objsite.OpenWeb
        For Each obj In objWeb.Roles
            If obj.Type <> SPRoleType.Guest Then
                lvSiteGroup.Items.Add(obj.Name.ToString)
            End If
        Next
        objWeb.Close()
        objWeb = Nothing
        obj = Nothing
        GC.Collect()
    End Sub

    ''' <summary>
    ''' CellLeft and CellTop are twips relative to the grid, while the grid's Left and Top are
    ''' pixels. These are converted to twips, added with a 10-twip offset, and converted back. For
    ''' example, at 96 DPI: a grid at 8 pixels (120 twips) plus CellLeft 1500 and the offset gives
    ''' 1630 twips, about 109 pixels.
    ''' </summary>
    Private Sub PrepareCbRoles()
        With VsPermGrid

            cbRoles.Left = VB6.TwipsToPixelsX(.CellLeft + VB6.PixelsToTwipsY(.Left) + 10)
            cbRoles.Top = VB6.TwipsToPixelsY(.CellTop + VB6.PixelsToTwipsY(.Top) + 10)
            cbRoles.Width = VB6.TwipsToPixelsX(.CellWidth)
            ' FindStringExact returns -1 when the cell text is not a listed role, for example an
            ' empty cell, which leaves nothing selected.
            cbRoles.SelectedIndex = cbRoles.FindStringExact(.TextMatrix(.Row, .Col))
            ' A new edit commits on leaving until Enter or Escape ends it.
            cbRoles.Tag = False
            cbRoles.Visible = True
            cbRoles.Focus()
        End With
    End Sub

    ''' <summary>
    ''' Positions CC over the current vsRights cell with the same twip arithmetic as PrepareCbRoles.
    ''' </summary>
    Private Sub PrepareCC()
        With vsRights

            CC.Left = VB6.TwipsToPixelsX(.CellLeft + VB6.PixelsToTwipsY(.Left) + 10)
            CC.Top = VB6.TwipsToPixelsY(.CellTop + VB6.PixelsToTwipsY(.Top) + 10)
            CC.Width = VB6.TwipsToPixelsX(.CellWidth)
            If .TextMatrix(.Row, .Col) <> "" Then
                ' Adds a space after each comma for display, so "Manage Lists,View List Items"
                ' shows as "Manage Lists, View List Items". The cell later gets back whatever
                ' CC.GetText returns.
                CC.SetText(Replace(.TextMatrix(.Row, .Col), ",", ", "))
            Else
                ' An empty cell clears the previous cell's text and ticks.
                CC.SetText("")
            End If
            ' A new edit commits on leaving until Enter or Escape ends it.
            CC.Tag = False
            CC.Visible = True
            CC.Focus()
        End With
    End Sub

    ''' <summary>
    ''' Call this before showing the form. The saved custom flags choose, for each grid, between the
    ''' custom table keyed by user name and the default NTFS table.
    ''' </summary>
    Public Sub Init(ByVal ABlnIsSitePerm As Boolean)

        If blnDoclibCustomPer Then
            LoadLibGrid("Select * from tblCusLibMapInfo", "Domain Users/Groups", "Library Rights")
        Else
            LoadLibGrid()
        End If

        ' Stored here, after the library grid has loaded, because cmdSave_Click depends on it.
        BlnIsSitePerm = ABlnIsSitePerm
        If ABlnIsSitePerm Then
            If blnSiteCustomPer Then
                LoadSiteGrid("Select * from tblCusSiteMapInfo", "Domain Users/Groups", "Site Group(s)")
            Else
                LoadSiteGrid()
            End If
        End If

        ' When site permissions are off, VsPermGrid and its buttons stay hidden, and the save
        ' touches only the library tables.
        LblSiteTitle.Visible = ABlnIsSitePerm
        VsPermGrid.Visible = ABlnIsSitePerm
        PnlSiteButtons.Visible = ABlnIsSitePerm
    End Sub
End Class
