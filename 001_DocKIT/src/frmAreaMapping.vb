' Lets the user map NTFS permissions, or domain users and groups, to comma-separated area rights
' in a two-column flex grid, and saves that mapping to the database. Init reads the shared flag
' blnSiteCustomPer to pick tblSiteRoleInfo or tblCusSiteMapInfo, and LoadGrid binds that table to
' the grid and writes its headers. The header text in cell (0,0) later tells cmdOk and
' cmdCusRights which mode the grid holds. Editing a row opens frmEdit on this grid, and the custom
' rights button opens frmCustomMapping seeded from it. On OK, every row must have rights, and then
' the chosen table is emptied and rewritten inside one transaction.
Imports Microsoft.VisualBasic.Compatibility.VB6

Public Class frmAreaMapping

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        On Error GoTo ErrHndl
        Dim Conn As Object
        Dim RS As Object
        Dim iRow As Int16
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        'Check for blank Area Rights

        For iRow = 1 To VsPermGrid.Rows - 1 Step 1
            If VsPermGrid.get_TextMatrix(iRow, 1).ToString.Trim = "" Then
                ShowMsg("Please map all users/groups to Area right(s).", Me.Text, MessageBoxIcon.Information)
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                Exit Sub
            End If
        Next

        'Checks if the Grid is showing the NTFS permissions or Domain Users/Groups.
        If VsPermGrid.get_TextMatrix(0, 0) = "NTFS Permissions" Then
            blnSiteCustomPer = False
        Else
            blnSiteCustomPer = True
        End If


        Conn = OpenConnection(ThisApp.DBPath, "", False)
        ' The delete and the inserts all run on this one connection inside the transaction, so an
        ' error partway through reaches SaveFailed, where the changes are rolled back.
        Conn.BeginTrans()

        'If all users/groups mapped to same rights, then store in tblSiteRoleInfo (Default table)
        'Else store it in tblCusSiteMapInfo (Displays User name and their area rights)
        If blnSiteCustomPer Then

            ' The table is replaced as a whole: all rows are deleted and each grid row is added
            ' again. For example, a grid with Rows = 5 writes 4 records.
            RunQuery(Conn, "Delete * from tblCusSiteMapInfo")
            ' The clause "Where 1=2" matches no rows, so this opens an empty, updatable recordset
            ' that is used only to append records.
            RS = OpenRecordSet("Select * from tblCusSiteMapInfo Where 1=2", Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, False)
            If Not IsNothing(RS) Then
                For iRow = 1 To VsPermGrid.Rows - 1 Step 1
                    RS.AddNew()
                    RS.Fields("UserName").Value = VsPermGrid.get_TextMatrix(iRow, 0).ToString.Trim
                    RS.Fields("Siterole").Value = VsPermGrid.get_TextMatrix(iRow, 1).ToString.Trim
                    RS.Update()
                Next iRow
                RS.Close()
                RS = Nothing
            End If
        Else

            ' In default mode, rows are keyed by the NTFS permission name in column 0 instead of a
            ' user or group name.
            RunQuery(Conn, "Delete * from tblSiteRoleInfo")
            RS = OpenRecordSet("Select * from tblSiteRoleInfo Where 1=2", Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, False)
            If Not IsNothing(RS) Then
                For iRow = 1 To VsPermGrid.Rows - 1 Step 1
                    RS.AddNew()
                    RS.Fields("NTFSPermission").Value = VsPermGrid.get_TextMatrix(iRow, 0).ToString.Trim
                    RS.Fields("SiteRole").Value = VsPermGrid.get_TextMatrix(iRow, 1).ToString.Trim
                    RS.Update()
                Next iRow
                RS.Close()
                RS = Nothing
            End If

        End If


        Conn.CommitTrans()
        Conn.close()
        Conn = Nothing
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Bln_SitePermSaved = True
        ' Setting DialogResult closes the form when it is shown modally, and the caller receives
        ' OK.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Exit Sub
ErrHndl:
        Call Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod().Name, Err.Erl, Err.Number, Err.Description, "")
        ' After a logged error the pending changes are rolled back, and neither the saved flag
        ' nor the OK result is set.
        Resume SaveFailed
SaveFailed:
        ' On Error Resume Next keeps a failing rollback or close from re-entering the handler.
        ' This covers the case where the error came before Conn was opened.
        On Error Resume Next
        Conn.RollbackTrans()
        Conn.close()
        Conn = Nothing
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' After the user confirms, the grid is cleared and reloaded from tblSiteRoleInfo with
    ''' LoadGrid's default "NTFS Permissions" header, which puts it back into default mode. Nothing
    ''' is written to the database until OK is clicked.
    ''' </summary>
    Private Sub cmdDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDefault.Click
        On Error GoTo ErrHndl
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        'Load VsPerm Grid with NTFS permission and their securitablity

        If Ask("Restoring default values will clear the custom settings. Do you want to continue?", Me.Text, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.Yes Then
            VsPermGrid.Clear()
            VsPermGrid.Refresh()
            LoadGrid("Select * from tblSiteRoleInfo")
        End If
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Sub
ErrHndl:
        Call Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod().Name, Err.Erl, Err.Number, Err.Description, "")
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub cmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEdit.Click
        DoEdit()
    End Sub

    ''' <summary>
    ''' Prepares frmCustomMapping with the rights list and a copy of the current mappings, sizes its
    ''' grid columns, and shows it modally.
    ''' </summary>
    Private Sub cmdCusRights_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCusRights.Click

        On Error GoTo ErrHndl

        Dim iRow As Integer
        Dim sColWidth As Single
        Dim frmChild As New frmCustomMapping
        Dim ch As New System.Windows.Forms.ColumnHeader

        With frmChild

            .lblHelp.Text = "A unique set of Users/Groups appearing in the source folders/documents is provided below." & vbCrLf & _
                                "You can assign area rights for each user/group in the list. Select users/groups from the left list" & _
                                " and select the area rights from the right list and click the Add button. You can use the CTRL key to select multiple items in the list."

            .ToolTip1.SetToolTip(.cmdAdd, "Add the selected User(s)/group(s) with selected area rights.")

            ' format list to show Area rights list
            .lvSiteGroup.Clear()
            ch.Text = "Area Rights "
            ch.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
            .lvSiteGroup.Columns.Add(ch)
            ' The single column spans the list width less 20.
            .lvSiteGroup.Columns.Item(0).Width = (.lvSiteGroup.Width - 20)

            'Load Area rights
            LoadAreaRights(.lvSiteGroup)

            ' The child form receives this grid control itself, as an object reference, through
            ' its vsGrid member.
            .vsGrid = VsPermGrid
            ' If initial data is loaded with Users/Groups and Area rights then load all values to list and grid
            If Trim(VsPermGrid.get_TextMatrix(0, 0)) = "Domain Users/Groups" Then
                With .VsPermGrid
                    .Clear()
                    .Refresh()
                    .Rows = VsPermGrid.Rows
                    .set_TextMatrix(0, 0, "Domain Users/Groups")
                    .set_TextMatrix(0, 1, "Area Right(s)")

                    For iRow = 1 To VsPermGrid.Rows - 1 Step 1
                        If VsPermGrid.get_TextMatrix(iRow, 1).ToString.Trim <> "" Then
                            .set_TextMatrix(iRow, 0, VsPermGrid.get_TextMatrix(iRow, 0).ToString.Trim)
                            .set_TextMatrix(iRow, 1, VsPermGrid.get_TextMatrix(iRow, 1).ToString.Trim)
                        End If
                    Next iRow
                End With
            Else
                LoadCustomGrid("Area Right(s)", .VsPermGrid)
            End If

            ' The form width less 20 pixels is converted to twips and split one third to names and
            ' two thirds to rights. For example, 6000 twips gives column 0 a width of 2000 and
            ' column 1 a width of 4000.
            sColWidth = (PixelsToTwipsX(.Width - 20)) / 3
            .VsPermGrid.set_ColWidth(0, CInt(sColWidth))
            .VsPermGrid.set_ColWidth(1, CInt(sColWidth * 2))

            .ShowDialog()

        End With
        frmChild.Dispose()
        frmChild = Nothing
        System.GC.Collect()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Sub
ErrHndl:
        Call Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod().Name, Err.Erl, Err.Number, Err.Description, "")
        ' After logging, Resume Next continues with the statement after the one that failed. This
        ' lets a setup error still reach ShowDialog and Dispose.
        Resume Next
    End Sub

    Private Sub vsPermGrid_MouseMoveEvent(ByVal sender As Object, ByVal e As AxVSFlex7._IVSFlexGridEvents_MouseMoveEvent) Handles VsPermGrid.MouseMoveEvent
        ' Row 0 is the header and only column 1 holds rights, so the tooltip is cleared everywhere
        ' else. Over a rights cell it shows the full comma-separated list, which may be longer
        ' than the cell can display.
        If VsPermGrid.MouseRow <= 0 Or VsPermGrid.MouseCol <> 1 Then
            ToolTip1.SetToolTip(VsPermGrid, "")
            Exit Sub
        End If
        ToolTip1.SetToolTip(VsPermGrid, VsPermGrid.get_TextMatrix(VsPermGrid.MouseRow, 1))
    End Sub

    Private Sub vsPermGrid_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles VsPermGrid.DblClick
        DoEdit()
    End Sub

    Private Sub LoadAreaRights(ByRef lvSiteGroup As System.Windows.Forms.ListView)
        'Add rights to the list.
        'these are the names of the rights on the web site that can be set by using the area rights
        lvSiteGroup.Items.Add("ViewArea")
        lvSiteGroup.Items.Add("ViewPages")
        lvSiteGroup.Items.Add("AddItems")
        lvSiteGroup.Items.Add("EditItems")
        lvSiteGroup.Items.Add("DeleteItems")
        lvSiteGroup.Items.Add("ManagePersonalViews")
        lvSiteGroup.Items.Add("Add/Remove PersonalWebParts")
        lvSiteGroup.Items.Add("UpdatePersonalWebParts")
        lvSiteGroup.Items.Add("CancelCheck-Out")
        lvSiteGroup.Items.Add("AddandCustomizePages")
        lvSiteGroup.Items.Add("CreateArea")
        lvSiteGroup.Items.Add("ManageArea")
        lvSiteGroup.Items.Add("ManageAreaPermissions")
        lvSiteGroup.Items.Add("ApplyStyleSheets")
        lvSiteGroup.Items.Add("BrowseDirectories")
    End Sub

    ''' <summary>
    ''' Binds the query's recordset to the grid, then rewrites both header cells. This way row 0
    ''' carries the text that cmdOk and cmdCusRights test for the mode. The default arguments give
    ''' the NTFS-permission layout.
    ''' </summary>
    Private Sub LoadGrid(Optional ByVal AStrQry As String = "Select * from tblSiteRoleInfo", Optional ByVal AStrColHead1 As String = "NTFS Permissions", Optional ByVal AStrColHead2 As String = "Area Right(s)")
        ' Loads all the NTFS permissions array to the VsPermGrid
        On Error GoTo ErrHndl

        Dim dbConnection, rsPermInfo As Object
        Call InitializeAreaPer()
        dbConnection = OpenConnection(ThisApp.DBPath, "", False)
        rsPermInfo = OpenRecordSet(AStrQry, dbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, False)
        If Not IsNothing(rsPermInfo) Then

            With VsPermGrid
                .FixedCols = 0
                .DataSource = rsPermInfo
                .FixedCols = 1
                .set_TextMatrix(0, 0, AStrColHead1)
                .set_TextMatrix(0, 1, AStrColHead2)
            End With

            rsPermInfo.close()
            rsPermInfo = Nothing
        End If

        dbConnection.close()

        dbConnection = Nothing
        System.GC.Collect()

        Exit Sub
ErrHndl:
        Call Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod().Name, Err.Erl, Err.Number, Err.Description, "")
    End Sub

    ''' <summary>
    ''' Chooses the source table and header text from the shared blnSiteCustomPer flag, which cmdOk
    ''' updates on every successful save.
    ''' </summary>
    Public Sub Init()
        If blnSiteCustomPer Then
            LoadGrid("Select * from tblCusSiteMapInfo", "Domain Users/Groups", "Area Right(s)")
        Else
            LoadGrid("Select * from tblSiteRoleInfo")
        End If
    End Sub

    Private Sub DoEdit()
        On Error GoTo ErrHndl
        'edit the current row of the grid
        If VsPermGrid.Row <= 0 Then
            ShowMsg("Select a row to edit.", Me.Text, MessageBoxIcon.Information)
        Else
            Dim frmChild As New frmEdit
            Dim i As Integer
            Dim oItem As System.Windows.Forms.ListViewItem
            Dim arrAreaRight As Object

            With frmChild
                .SrcGrid = VsPermGrid

                'grab the selected permission in grid and set the header
                .lblName.Text = "NTFS Permission: " & VsPermGrid.get_TextMatrix(VsPermGrid.Row, 0).Trim
                .lblHelp.Text = "Select the area rights for the selected NTFS Permission."

                'Load Area rights
                .lvSiteGroup.Items.Clear()
                .lvSiteGroup.Columns.Item(0).Text = "Area Rights"
                LoadAreaRights(.lvSiteGroup)

                ' For example, "ViewArea,EditItems" splits into two parts, and each part checks
                ' its matching list item. An empty cell or a trailing comma produces an empty
                ' part, which is skipped.
                arrAreaRight = Split(VsPermGrid.get_TextMatrix(VsPermGrid.Row, 1), ",")

                For i = 0 To UBound(arrAreaRight)
                    ' select checkbox based on grid value
                    If arrAreaRight(i).ToString <> "" Then
                        For Each oItem In .lvSiteGroup.Items
                            ' Exit For stops the inner search at the first list item that IsSame
                            ' accepts.
                            If IsSame(arrAreaRight(i).ToString, oItem.Text) Then
                                'check each checkbox that contains the name of the rights declared earlier.
                                oItem.Checked = True
                                Exit For
                            End If
                        Next
                    End If
                Next
                .ShowDialog()

            End With
            frmChild.Dispose()
            frmChild = Nothing

        End If
        Exit Sub
ErrHndl:
        Call Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod().Name, Err.Erl, Err.Number, Err.Description, "")
    End Sub
End Class
