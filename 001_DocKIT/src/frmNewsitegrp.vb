''' <summary>
''' Dialog that creates a new SharePoint site group (role) on the site at GStrUrl from a name, a
''' description and a set of right checkboxes. The create handler checks the name for blanks,
''' forbidden characters and a case-insensitive clash with existing roles. It then sums the checked
''' boxes into one SPRights value and adds the role through the same role collection it searched.
''' The CheckedChanged handlers keep the boxes consistent: checking a right also checks the boxes it
''' relies on, and unchecking one clears the boxes that rely on it. Because programmatic changes
''' also raise CheckedChanged, these handlers trigger one another in chains, and the select-all box
''' drives all of them through SetChecked.
''' </summary>
Public Class frmNewsitegrp

    ''' <summary>
    ''' The create handler tests each character on its own; the doubled quote at the start is one
    ''' literal quote character, so the quote is forbidden too.
    ''' </summary>
    Private Const MCStr_InvalidChars As String = """/\[]:|<>+=;,?*'@"

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Shows the global site name and sets the caption, which later also serves as the title of
    ''' every message box.
    ''' </summary>
    Private Sub frmNewsitegrp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TxtSiteName.Text = GStr_SiteName
        Me.Text = "New Site Group"
    End Sub

    ''' <summary>
    ''' Runs in a fixed order: validate the name, open the site, reject duplicates, build the rights
    ''' value, then add the role, so nothing is written until every check has passed.
    ''' </summary>
    Private Sub cmdCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCreate.Click
        Dim lInt_Cnt As Integer
        Dim lstr_texts As Microsoft.SharePoint.SPRights
        Dim lObjsite As Microsoft.SharePoint.SPSite
        Dim lObjWeb As Microsoft.SharePoint.SPWeb
        Dim lObjRoleRollCln As Microsoft.SharePoint.SPRoleCollection
        Dim lObjRoll As Microsoft.SharePoint.SPRole

        ' Any runtime error from here on, such as a failing SPSite constructor or a rejected Add,
        ' jumps to ErrHandler instead of propagating.
        On Error GoTo ErrHandler

        If txtSitegroupname.Text = "" Then
            ShowMsg("Please enter the name of the site group", Me.Text, MessageBoxIcon.Information)
            txtSitegroupname.Focus()
            Exit Sub
        End If

        ' Mid is 1-based, so the loop visits each forbidden character once; for example
        ' "Sales;Team" stops at ';' and returns the user to the name box.
        For lInt_Cnt = 1 To Len(MCStr_InvalidChars)
            If InStr(txtSitegroupname.Text, Mid(MCStr_InvalidChars, lInt_Cnt, 1)) > 0 Then
                ' The character list in this message is typed out again rather than read from
                ' MCStr_InvalidChars, so a change to the constant needs the same change here.
                ShowMsg("Site group name contains characters that are not valid in SharePoint." & ControlChars.NewLine & "Invalid characters: """ & "/\[]:|<>+=;,?*'@", Me.Text, MessageBoxIcon.Information)
                txtSitegroupname.Focus()
                Exit Sub
            End If
        Next

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        ' The role collection is read before the web is closed, and that same collection is used
        ' both for the duplicate search and for the final Add.
        lObjsite = New Microsoft.SharePoint.SPSite(GStrUrl)
        lObjWeb = lObjsite.OpenWeb
        lObjRoleRollCln = lObjWeb.Roles
        lObjWeb.Close()
        lObjWeb = Nothing

        ' Both names are lowercased before IsSame, so "Readers" and "readers" count as the same
        ' group.
        For Each lObjRoll In lObjRoleRollCln
            If IsSame(LCase(lObjRoll.Name), LCase(txtSitegroupname.Text)) Then
                ShowMsg("The specified site group already exists. Please enter a different name.", Me.Text, MessageBoxIcon.Information)
                txtSitegroupname.Focus()
                Exit Sub
            End If
        Next

        ' lstr_texts starts at the enum default of 0, and each box adds its own power of two, so
        ' the sum equals a bitwise OR; for example, view items (1), add items (2) and Ch_vp
        ' (131072) give 131075.
        If Ch_ccsg.Checked = True Then
            lstr_texts = lstr_texts + 16777216
        End If
        If Ch_bd.Checked = True Then
            lstr_texts = lstr_texts + 67108864
        End If
        If Ch_cs.Checked = True Then
            lstr_texts = lstr_texts + 8388608
        End If
        If Ch_ei.Checked = True Then
            lstr_texts = lstr_texts + 4
        End If
        If Ch_upwp.Checked = True Then
            lstr_texts = lstr_texts + 536870912
        End If
        If Ch_adpwp.Checked = True Then
            lstr_texts = lstr_texts + 268435456
        End If
        If Ch_mpv.Checked = True Then
            lstr_texts = lstr_texts + 512
        End If
        If Ch_vp.Checked = True Then
            lstr_texts = lstr_texts + 131072
        End If
        If Ch_ass.Checked = True Then
            lstr_texts = lstr_texts + 1048576
        End If
        If Ch_atb.Checked = True Then
            lstr_texts = lstr_texts + 524288
        End If
        If Ch_Acp.Checked = True Then
            lstr_texts = lstr_texts + 262144
        End If
        If Ch_mws.Checked = True Then
            lstr_texts = lstr_texts + 1073741824
        End If
        If Ch_vud.Checked = True Then
            lstr_texts = lstr_texts + 2097152
        End If
        If Ch_msg.Checked = True Then
            lstr_texts = lstr_texts + 33554432
        End If
        If Ch_vi.Checked = True Then
            lstr_texts = lstr_texts + 1
        End If
        If Ch_di.Checked = True Then
            lstr_texts = lstr_texts + 8
        End If
        If Ch_ai.Checked = True Then
            lstr_texts = lstr_texts + 2
        End If
        If ch_cco.Checked = True Then
            lstr_texts = lstr_texts + 256
        End If
        If ch_ml.Checked = True Then
            lstr_texts = lstr_texts + 2048
        End If
        If Ch_mlp.Checked = True Then
            lstr_texts = lstr_texts + 1024
        End If
        ' A total of 0 can only mean that no box is checked, so the role is not created and the
        ' cursor is restored.
        If lstr_texts = 0 Then
            ShowMsg("Please select atleast one right.", Me.Text, MessageBoxIcon.Information)
            System.Windows.Forms.Cursor.Current = Cursors.Default
            Exit Sub
        End If
        ' The combined flags are passed as the role's rights, with the description box text stored
        ' alongside the name.
        lObjRoleRollCln.Add(txtSitegroupname.Text, txtSitegroupDescription.Text, lstr_texts)
        System.Windows.Forms.Cursor.Current = Cursors.Default
        ShowMsg("Site group has been created successfully.", Me.Text, MessageBoxIcon.Information)
        ' Setting DialogResult tells a caller using ShowDialog that a group was created and closes
        ' the dialog.
        Me.DialogResult = DialogResult.OK
        Exit Sub
' Reports the error text, logs it with this form and method name, and returns focus to the name
' box so the user can retry.
ErrHandler:
        ShowMsg("An error occured while creating the site group." & ControlChars.NewLine & ControlChars.NewLine & Err.Description, Me.Text, MessageBoxIcon.Exclamation)
        Log_Error(Me.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        txtSitegroupname.Focus()
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Checking or unchecking every box through SetChecked also fires each box's own handler.
    ''' </summary>
    Private Sub ch_selAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ch_selAll.CheckedChanged
        SetChecked(ch_selAll.Checked)
    End Sub

    ''' <summary>
    ''' Changes cascade: checking Ch_mlp checks ch_ml, whose handler checks Ch_vi, Ch_vp and Ch_mpv,
    ''' and those handlers check Ch_vp again. The chain stops because CheckedChanged fires only when
    ''' the state actually changes.
    ''' </summary>
    Private Sub Ch_mlp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ch_mlp.CheckedChanged
        If Ch_mlp.CheckState = CheckState.Checked Then
            ch_ml.CheckState = CheckState.Checked
            Ch_vi.CheckState = CheckState.Checked
            Ch_vp.CheckState = CheckState.Checked
            Ch_mpv.CheckState = CheckState.Checked
        End If
    End Sub

    ''' <summary>
    ''' Unchecking ch_ml unchecks Ch_mpv, whose handler then unchecks Ch_mlp and ch_ml as well.
    ''' </summary>
    Private Sub ch_ml_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ch_ml.CheckedChanged
        If ch_ml.CheckState = CheckState.Checked Then
            Ch_vi.CheckState = CheckState.Checked
            Ch_vp.CheckState = CheckState.Checked
            Ch_mpv.CheckState = CheckState.Checked
        Else
            Ch_mpv.CheckState = CheckState.Unchecked
        End If
    End Sub

    Private Sub ch_cco_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ch_cco.CheckedChanged
        If ch_cco.CheckState = CheckState.Checked Then
            Ch_vp.CheckState = CheckState.Checked
        End If
    End Sub

    Private Sub Ch_ai_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ch_ai.CheckedChanged
        If Ch_ai.CheckState = CheckState.Checked Then
            Ch_vi.CheckState = CheckState.Checked
            Ch_vp.CheckState = CheckState.Checked
        End If
    End Sub

    Private Sub Ch_ei_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ch_ei.CheckedChanged
        If Ch_ei.CheckState = CheckState.Checked Then
            Ch_vi.CheckState = CheckState.Checked
            Ch_vp.CheckState = CheckState.Checked
        End If
    End Sub

    Private Sub Ch_di_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ch_di.CheckedChanged
        If Ch_di.CheckState = CheckState.Checked Then
            Ch_vi.CheckState = CheckState.Checked
            Ch_vp.CheckState = CheckState.Checked
        End If
    End Sub

    ''' <summary>
    ''' Ch_vi is the prerequisite of the item-level boxes, so clearing it clears every box that
    ''' checks Ch_vi when checked, and each of those clears runs its own handler in turn.
    ''' </summary>
    Private Sub Ch_vi_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ch_vi.CheckedChanged
        If Ch_vi.CheckState = CheckState.Checked Then
            Ch_vp.CheckState = CheckState.Checked
        Else
            ch_ml.CheckState = CheckState.Unchecked
            Ch_mlp.CheckState = CheckState.Unchecked
            Ch_mpv.CheckState = CheckState.Unchecked
            Ch_ai.CheckState = CheckState.Unchecked
            Ch_ei.CheckState = CheckState.Unchecked
            Ch_di.CheckState = CheckState.Unchecked
            Ch_Acp.CheckState = CheckState.Unchecked
            Ch_adpwp.CheckState = CheckState.Unchecked
            Ch_upwp.CheckState = CheckState.Unchecked
        End If
    End Sub

    Private Sub Ch_msg_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ch_msg.CheckedChanged
        If Ch_msg.CheckState = CheckState.Checked Then
            Ch_vp.CheckState = CheckState.Checked
        End If
    End Sub

    Private Sub Ch_vud_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ch_vud.CheckedChanged
        If Ch_vud.CheckState = CheckState.Checked Then
            Ch_vp.CheckState = CheckState.Checked
        End If
    End Sub

    Private Sub Ch_cs_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ch_cs.CheckedChanged
        If Ch_cs.CheckState = CheckState.Checked Then
            Ch_vp.CheckState = CheckState.Checked
        End If
    End Sub

    Private Sub Ch_mws_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ch_mws.CheckedChanged
        If Ch_mws.CheckState = CheckState.Checked Then
            Ch_vp.CheckState = CheckState.Checked
        End If
    End Sub

    Private Sub Ch_Acp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ch_Acp.CheckedChanged
        If Ch_Acp.CheckState = CheckState.Checked Then
            Ch_bd.CheckState = CheckState.Checked
            Ch_vp.CheckState = CheckState.Checked
            Ch_vi.CheckState = CheckState.Checked
        End If
    End Sub

    Private Sub Ch_atb_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ch_atb.CheckedChanged
        If Ch_atb.CheckState = CheckState.Checked Then
            Ch_vp.CheckState = CheckState.Checked
        End If
    End Sub

    Private Sub Ch_ass_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ch_ass.CheckedChanged
        If Ch_ass.CheckState = CheckState.Checked Then
            Ch_vp.CheckState = CheckState.Checked
        End If
    End Sub

    ''' <summary>
    ''' Ch_bd and Ch_Acp are paired: checking Ch_Acp checks Ch_bd, and clearing Ch_bd clears Ch_Acp.
    ''' </summary>
    Private Sub Ch_bd_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ch_bd.CheckedChanged
        If Ch_bd.CheckState = CheckState.Checked Then
            Ch_vp.CheckState = CheckState.Checked
        Else
            Ch_Acp.CheckState = CheckState.Unchecked
        End If
    End Sub

    ''' <summary>
    ''' Ch_vp is the base right that every other checked box forces on, so unchecking it clears the
    ''' checkboxes through ClearChkBox instead of listing each box.
    ''' </summary>
    Private Sub Ch_vp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ch_vp.CheckedChanged
        If Ch_vp.CheckState = CheckState.Unchecked Then
            ClearChkBox()
        End If
    End Sub

    ''' <summary>
    ''' Clearing Ch_mpv removes the two list-management rights that force it on when checked.
    ''' </summary>
    Private Sub Ch_mpv_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ch_mpv.CheckedChanged
        If Ch_mpv.CheckState = CheckState.Checked Then
            Ch_vi.CheckState = CheckState.Checked
            Ch_vp.CheckState = CheckState.Checked
        Else
            Ch_mlp.CheckState = CheckState.Unchecked
            ch_ml.CheckState = CheckState.Unchecked
        End If
    End Sub

    Private Sub Ch_adpwp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ch_adpwp.CheckedChanged
        If Ch_adpwp.CheckState = CheckState.Checked Then
            Ch_vi.CheckState = CheckState.Checked
            Ch_vp.CheckState = CheckState.Checked
        End If
    End Sub

    ''' <summary>
    ''' Ch_adpwp depends on Ch_upwp the same way, so clearing Ch_upwp also clears Ch_adpwp.
    ''' </summary>
    Private Sub Ch_upwp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ch_upwp.CheckedChanged
        If Ch_upwp.CheckState = CheckState.Checked Then
            Ch_vi.CheckState = CheckState.Checked
            Ch_vp.CheckState = CheckState.Checked
        Else
            Ch_adpwp.CheckState = CheckState.Unchecked
        End If
    End Sub

    Private Sub Ch_ccsg_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ch_ccsg.CheckedChanged
        If Ch_ccsg.CheckState = CheckState.Checked Then
            Ch_vp.CheckState = CheckState.Checked
        End If
    End Sub

    ''' <summary>
    ''' IIf returns a boxed CheckState that is assigned to the Boolean Checked property through late
    ''' conversion, with Checked (1) giving True and Unchecked (0) giving False. Each assignment
    ''' raises that box's handler, so when clearing, the Ch_vp line already triggers ClearChkBox
    ''' before the later lines run.
    ''' </summary>
    Private Sub SetChecked(ByVal AB_Checked As Boolean)
        Ch_ccsg.Checked = IIf(AB_Checked, CheckState.Checked, CheckState.Unchecked)
        Ch_bd.Checked = IIf(AB_Checked, CheckState.Checked, CheckState.Unchecked)
        Ch_cs.Checked = IIf(AB_Checked, CheckState.Checked, CheckState.Unchecked)
        Ch_ei.Checked = IIf(AB_Checked, CheckState.Checked, CheckState.Unchecked)
        Ch_upwp.Checked = IIf(AB_Checked, CheckState.Checked, CheckState.Unchecked)
        Ch_adpwp.Checked = IIf(AB_Checked, CheckState.Checked, CheckState.Unchecked)
        Ch_mpv.Checked = IIf(AB_Checked, CheckState.Checked, CheckState.Unchecked)
        Ch_vp.Checked = IIf(AB_Checked, CheckState.Checked, CheckState.Unchecked)
        Ch_ass.Checked = IIf(AB_Checked, CheckState.Checked, CheckState.Unchecked)
        Ch_atb.Checked = IIf(AB_Checked, CheckState.Checked, CheckState.Unchecked)
        Ch_Acp.Checked = IIf(AB_Checked, CheckState.Checked, CheckState.Unchecked)
        Ch_mws.Checked = IIf(AB_Checked, CheckState.Checked, CheckState.Unchecked)
        Ch_vud.Checked = IIf(AB_Checked, CheckState.Checked, CheckState.Unchecked)
        Ch_msg.Checked = IIf(AB_Checked, CheckState.Checked, CheckState.Unchecked)
        Ch_vi.Checked = IIf(AB_Checked, CheckState.Checked, CheckState.Unchecked)
        Ch_di.Checked = IIf(AB_Checked, CheckState.Checked, CheckState.Unchecked)
        Ch_ai.Checked = IIf(AB_Checked, CheckState.Checked, CheckState.Unchecked)
        ch_cco.Checked = IIf(AB_Checked, CheckState.Checked, CheckState.Unchecked)
        ch_ml.Checked = IIf(AB_Checked, CheckState.Checked, CheckState.Unchecked)
        Ch_mlp.Checked = IIf(AB_Checked, CheckState.Checked, CheckState.Unchecked)
    End Sub

    ''' <summary>
    ''' Walks the given container recursively, unchecking CheckBoxes and descending into GroupBoxes;
    ''' any other kind of container is not entered, so boxes inside it are left unchanged. TypeName
    ''' compares the runtime class name, and the members are reached by late binding.
    ''' </summary>
    Private Sub ClrCntl(ByVal objControl As Object)
        Dim objControls As Object
        For Each objControls In objControl.Controls
            If TypeName(objControls) = "CheckBox" Then
                objControls.CheckState = CheckState.Unchecked
            ElseIf TypeName(objControls) = "GroupBox" Then
                Call ClrCntl(objControls)
            End If
        Next
        objControls = Nothing
    End Sub

    ''' <summary>
    ''' Starts from the top-level controls of frmPerm and passes only GroupBoxes to ClrCntl, so
    ''' checkboxes placed directly on that form are not visited.
    ''' </summary>
    Private Sub ClearChkBox()
        Dim objControl As Object
        For Each objControl In frmPerm.Controls
            If TypeName(objControl) = "GroupBox" Then
                Call ClrCntl(objControl)
            End If
        Next
        objControl = Nothing
    End Sub
End Class
