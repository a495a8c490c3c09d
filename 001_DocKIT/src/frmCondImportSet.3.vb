' Implements the dialog for creating or editing a scheduled import task that copies local source
' folders into a SharePoint library or folder. Init must run first: it creates the COM job
' scheduler, resets the shared filter strings and, for an existing task, loads its settings and
' locks the source and destination controls. Most settings live in module-level globals rather
' than on the form (destination URL, metadata file, character map, permission and check-out flags,
' file-type and metadata rules), and both the summary tab and the read-only settings viewer read
' them back. Apply validates the input, saves the schedule and closes with OK only if saving
' succeeds.
Imports System.IO
Imports System.Security
Imports Microsoft.SharePoint
Imports Microsoft.SharePoint.Security.SharePointPermission
Imports Microsoft.SharePoint.Portal

Partial Public Class frmCondImportSet
    Inherits System.Windows.Forms.Form

#Region "Default Instance"
    ''' <summary>
    ''' Lazily creates one shared instance and creates a new one after the previous instance is
    ''' disposed, so callers never get a closed form. The initializing flag is raised only while the
    ''' constructor runs.
    ''' </summary>
    Public Shared Property DefInstance() As frmCondImportSet
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmCondImportSet()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmCondImportSet)
            m_vb6FormDefInstance = Value
        End Set
    End Property
#End Region

#Region "Methods & Events"

#Region "Form Level"

#Region "Form Level - Load Event"
    Private Sub frmCondImportSet_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Double buffering with all painting done in WM_PAINT reduces flicker while the tabs and
        ' grid redraw.
        Me.SetStyle(ControlStyles.DoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
        ' The start-time picker shows times in the application-wide time format, so it matches the
        ' times shown elsewhere.
        dtpStartTime.CustomFormat = ThisApp.strTimeFormat
    End Sub
#End Region
#Region "Form Level - Activated Event"
    Private Sub frmCondImportSet_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        Me.Refresh()
    End Sub
#End Region
#Region "Form Level - Closing Event"
    Private Sub frmCondImportSet_Closing(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' A Cancel result means the form is closing without Apply. Confirmation is asked only if
        ' the user has entered something (task name, any source or a destination), so an empty
        ' form closes silently.
        If Me.DialogResult = Windows.Forms.DialogResult.Cancel Then
            If (Trim(txtTaskName.Text) <> "" Or lstSource.Items.Count <> 0 Or txtDest.Text <> "") Then
                If Ask("Do you want to cancel?", Me.Text, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                    ' Setting Cancel keeps the form open and also skips releasing the scheduler
                    ' below, so it can still be used.
                    eventArgs.Cancel = True
                    Exit Sub
                End If
            End If
        End If
        ' Releases the COM scheduler reference created in Init.
        LObjScheduler = Nothing
    End Sub
#End Region

#End Region

#Region "Source Tab"
    Private Sub cmdSource_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSource.Click
        Dim ObjSourceBrowse As New frmBrowse

        ' Sources are added by the browse dialog itself; this form only refreshes and re-evaluates
        ' the options afterwards.
        If ObjSourceBrowse.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
        Me.Refresh()
        ' Import settings need both a source and a destination. This branch checks the
        ' destination, and cmdDest_Click checks the source count for the same rule.
        If txtDest.Text.Trim <> "" Then
            chkImport.Enabled = True
        Else
            chkImport.Checked = False
            chkImport.Enabled = False
            cmdImpSet.Enabled = False
        End If
        CheckFolderOptions()
    End Sub
    Private Sub cmdRemove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemove.Click
        On Error GoTo Remove_Error
        ' SelectedIndex is -1 when nothing is selected, so the button does nothing unless a row is
        ' highlighted.
        If lstSource.Items.Count > 0 And lstSource.SelectedIndex > -1 Then
            lstSource.Items.RemoveAt(lstSource.SelectedIndex)
        End If
        CheckFolderOptions()
        Exit Sub
Remove_Error:
        Log_Error(Me.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, CStr(Err.Erl), CStr(Err.Number), Err.Description, "")
    End Sub
    Private Sub cmdDest_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDest.Click
        Dim ObjConnect As New frmConnect
        Dim BlnSel As Boolean
        Dim ObjSPSite As SPSite
        Dim ObjSPWeb As SPWeb

        ' Resume Next lets failures in the SharePoint calls below fall through, so the rest of the
        ' destination reset still runs.
        On Error Resume Next
        ' Changing the destination discards import settings built for the old library, so the user
        ' confirms first when such settings are in use.
        If txtDest.Text <> "" And chkImport.Checked Then
            If Ask("This operation will clear all import settings for the current " & _
                    "destination library. You have to specify the import settings again for" & _
                    " the new destination library." & vbCrLf & vbCrLf & _
                    "Do you wish to continue?", Nothing, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then Exit Sub

        End If

        With ObjConnect
            ObjConnect.Text = "Select a SharePoint Library/Folder"

            .MBln_ConnectToFolder = True
            ' BlnSel is True when the connect dialog was cancelled, not when something was
            ' selected.
            BlnSel = (.ShowDialog = Windows.Forms.DialogResult.Cancel)
        End With
        ObjConnect = Nothing
        Me.Refresh()
        If BlnSel Then
            ' On cancel the connect dialog may have changed GlobalUrl, so it is restored from
            ' GStrUrl, the last confirmed destination.
            GlobalUrl = GStrUrl
            Exit Sub
        ElseIf txtDest.Text = GlobalUrl & strFolderUrl Then
            Exit Sub
        Else
            If GBln_IsArea Then
                InitializeAreaPer()
            Else

                ' For a site (not an area) the web is opened only long enough to load role
                ' information. The site and web are disposed right away because SPSite/SPWeb hold
                ' unmanaged resources.
                ObjSPSite = New SPSite(GlobalUrl)
                ObjSPWeb = ObjSPSite.OpenWeb()
                InitializeSiteRole()
                ObjSPWeb.Close()
                ObjSPWeb.Dispose()
                ObjSPWeb = Nothing
                ObjSPSite.Dispose()
                ObjSPSite = Nothing
                GC.Collect()
            End If

            ' The new destination is committed. Every global holding import settings for the old
            ' library (character map, permission flags, date field mappings, check-out flag,
            ' metadata file) is cleared so none of them carry over.
            txtDest.Text = GlobalUrl & strFolderUrl
            GStrUrl = GlobalUrl
            ReInitializeVariables()
            GCln_CharMap = New Collection()
            Bln_ListPermSaved = False
            Bln_SitePermSaved = False
            blnSiteCustomPer = False
            blnDoclibCustomPer = False

            Gbln_AddPer = False
            Gbln_AddSitePer = False
            GStr_CreatedDate = ""
            GStr_ModifiedDate = ""
            Gbln_Checkout = False

            GStrMetaDataFileName = ""


            ' This mirrors cmdSource_Click. The import-settings checkbox is enabled only when at
            ' least one source exists; otherwise it is cleared and its button disabled.
            If lstSource.Items.Count > 0 Then
                chkImport.Enabled = True
            Else
                chkImport.Checked = False
                chkImport.Enabled = False
                cmdImpSet.Enabled = False
            End If
        End If
    End Sub
    Private Sub chkImport_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkImport.CheckedChanged
        ' Checking Enabled as well keeps the settings button off when the checkbox changes state
        ' while disabled, for example when the source or destination code clears it.
        cmdImpSet.Enabled = chkImport.Checked And chkImport.Enabled
        OptNoMetadataFilter.Enabled = chkImport.Checked
        OptMetadataFilter.Enabled = chkImport.Checked
        ' The metadata-filter button also needs its option selected, the same condition used in
        ' OptMetadataFilter_CheckedChanged.
        cmdMetaFilter.Enabled = chkImport.Checked And OptMetadataFilter.Checked
    End Sub

    ''' <summary>
    ''' Shows the current import settings in the check-in dialog as a read-only view. Each option is
    ''' preset from the globals, and the panels that would edit them are hidden.
    ''' </summary>
    Private Sub cmdImpSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdImpSet.Click
        Dim objImpSet As New frmCheckIn
        FillItemsAddedForImport()
        With objImpSet
            .Prepare()

            ' Each checkbox reflects whether the related global setting is populated. Library
            ' permission is never shown as set for an area destination.
            .ImportMetadataOption.Checked = (GStrMetaDataFileName <> "")
            .optLib.Checked = Gbln_AddPer And Not GBln_IsArea
            .optSitLib.Checked = Gbln_AddSitePer
            .optcheckout.Checked = Gbln_Checkout

            .ImportFilePropertiesOption.Checked = Not (IsNothing(ObjFileProp))

            .ApplyCharacterMappingOption.Checked = False

            ' Character mapping is marked as applied only when the map collection exists and holds
            ' at least one item.
            If Not (IsNothing(GCln_CharMap)) Then
                If GCln_CharMap.Count > 0 Then
                    .ApplyCharacterMappingOption.Checked = True
                End If
            End If

            .FileOptionPanel.Visible = False
            .FolderOptionsPanel.Visible = False
            .ImportOptionsPanel.Visible = False
            .DocumentStatusSeperatorPanel.Visible = False

            ' With Cancel hidden, OK becomes a Close button placed in Cancel's position, so the
            ' dialog has a single dismiss button.
            .cmdOk.Text = "&Close"
            .cmdCancel.Visible = False
            .cmdOk.Location = .cmdCancel.Location

            .ShowDialog()
        End With
        Me.Refresh()
        objImpSet = Nothing
    End Sub
#End Region

#Region "Schedule Task Tab"
    Private Sub txtRunAs_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtRunAs.TextChanged
        ' A stored password belongs to the previous run-as account, so any edit to the account
        ' name clears it and a password must be entered again.
        GStrPassword = ""
    End Sub

#Region "Schedule Button"
    Private Sub cmdAdvanced_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdvanced.Click
        ' The advanced schedule dialog gets a flag saying whether the task type is the one-time
        ' "Once" schedule.
        Call GetAdvancedTaskDetails(Me, cboScheduleTask.SelectedItem = "Once")
    End Sub
#End Region
#Region "Schedule Months Button"
    Private Sub cmdMonths_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMonths.Click
        Call GetTaskMonths(Me)
    End Sub
#End Region
#Region "Password Button"
    Private Sub cmdPassword_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPassword.Click
        GetPasswordForTask()
    End Sub
#End Region
#Region "Schedule Task Combo"
    Private Sub CboScheduleTask_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboScheduleTask.SelectedIndexChanged
        Call PrepareGUIForTaskType(Me)
    End Sub
#End Region

#Region "OptDay Changed"
    Private Sub OptDay_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptDay.CheckedChanged
        Call DoOptDayChecked(Me)
    End Sub
#End Region
#Region "OptThe Changed"
    Private Sub OptThe_CheckedChanged(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptThe.CheckedChanged
        Call DoOptTheChecked(Me)
    End Sub
#End Region

#Region "Value Changed"
    ''' <summary>
    ''' One handler for every schedule input. Any change rebuilds the schedule description label
    ''' that is later shown on the summary tab.
    ''' </summary>
    Private Sub OnValueChange(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkday.CheckStateChanged, UDWeek.ValueChanged, UDMin.ValueChanged, DtpOnce.ValueChanged, UdDay.ValueChanged, cboWeek.SelectedIndexChanged, cboday.SelectedIndexChanged, UDMonthDay.ValueChanged, dtpStartTime.ValueChanged
        Call PrepareLabel(Me)
    End Sub
    Private Sub UdDay_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles UDWeek.KeyUp, UDMin.KeyUp, UdDay.KeyUp, UDMonthDay.KeyUp
        ' Reading Value on an up-down control makes it parse the text typed so far. ValueChanged,
        ' and with it the label refresh, then fires on each key press instead of only when focus
        ' leaves.
        sender.Value()
    End Sub
#End Region

#End Region

#Region "Filter Tab"
#Region "Run Criteria frame"
#Region "Creation date check changed"
    Private Sub chkCreationDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCreationDate.CheckedChanged
        ' The AND/OR choice only matters when both the creation-date and the modified-date
        ' criteria are on, so it is enabled only in that case.
        optAND.Enabled = chkCreationDate.Checked And chkLMD.Checked
        optOR.Enabled = chkCreationDate.Checked And chkLMD.Checked
        pnlCreatedDate.Enabled = chkCreationDate.Checked
    End Sub
#End Region
#Region "LMD Date check changed"
    Private Sub chkLMD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLMD.CheckedChanged
        optAND.Enabled = chkCreationDate.Checked And chkLMD.Checked
        optOR.Enabled = chkCreationDate.Checked And chkLMD.Checked
        PnlMod.Enabled = chkLMD.Checked
    End Sub
#End Region
#Region "Selected Option changed - Created"
    Private Sub chkCreaSince_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCreaSince.CheckedChanged
        dtpSince.Enabled = chkCreaSince.Checked
    End Sub
#End Region
#Region "Date option changed - Created"
    Private Sub chkCreaDateRange_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCreaDateRange.CheckedChanged
        dtpCreaFrom.Enabled = chkCreaDateRange.Checked
        dtpCreaTo.Enabled = chkCreaDateRange.Checked
    End Sub
#End Region
#Region "Date option changed - Modified"
    Private Sub chkModDateRange_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkModDateRange.CheckedChanged
        dtModFrom.Enabled = chkModDateRange.Checked
        dtModTo.Enabled = chkModDateRange.Checked
    End Sub
#End Region
#End Region
#Region "File Type frame"
    Private Sub OptFileTypeFilter_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptFileTypeFilter.CheckedChanged
        ' The file-type list button is usable only while the file-type rule option is selected.
        cmdFilter.Enabled = OptFileTypeFilter.Checked
    End Sub
    Private Sub cmdFilter_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFilter.Click
        Dim ObjForm As New frmFileTypes
        ObjForm.GetDetails(GStrFileType)
        ' If no file types are left in the shared list after the dialog, the form falls back to
        ' the no-filter option so the rule is not left on with an empty list.
        If GStrFileType = "" Then
            OptNoFileTypeFilter.Checked = True
        End If
        ObjForm = Nothing
    End Sub
#End Region

#Region "Metadata Filter Frame"
    Private Sub OptMetadataFilter_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptMetadataFilter.CheckedChanged
        cmdMetaFilter.Enabled = OptMetadataFilter.Checked
    End Sub
    Private Sub cmdMetaFilter_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMetaFilter.Click
        On Error GoTo ErrHandler
        Dim ObjCondn As New frmMetadataFilter
        ' GStrMetaConditions holds the rule expressions and GStrMetaActual holds their readable
        ' descriptions. Both are parsed the same way and paired line by line.
        Dim StrTemp As String = GStrMetaConditions
        Dim StrTemp1 As String = GStrMetaActual
        Dim StrConditions() As String
        Dim StrConditionDesc() As String
        Dim I As Short

        ObjCondn.SetEnabled(False) 'Disable Controls

        If StrTemp <> "" Then
            ' A leading "Not" marks an exclude rule. The first five characters and the last
            ' character are removed from both strings. For example "Not (A)" becomes "A)" after
            ' Mid(…, 6) and "A" after the last character is dropped.
            If StrTemp.StartsWith("Not") Then
                ObjCondn.OptIgnore.Checked = True
                StrTemp = Mid(StrTemp, 6)
                StrTemp = Mid(StrTemp, 1, Len(StrTemp) - 1)

                StrTemp1 = Mid(StrTemp1, 6)
                StrTemp1 = Mid(StrTemp1, 1, Len(StrTemp1) - 1)
            Else
                ObjCondn.OptImport.Checked = True
            End If
            ' Each CRLF-separated line is one condition. The loop runs over the condition lines
            ' and indexes the descriptions with the same counter, so both strings must have the
            ' same number of lines. Otherwise the index error goes to ErrHandler and the dialog is
            ' not shown.
            StrConditions = Split(StrTemp.Trim, vbCrLf) 'Saperate the conditions
            StrConditionDesc = Split(StrTemp1.Trim, vbCrLf) 'Saperate the conditions
            For I = 0 To UBound(StrConditions) 'and fill the list box
                ObjCondn.lstCond.Items.Add(StrConditionDesc(I))
                ObjCondn.LstCondBack.Items.Add(StrConditions(I))
            Next
            ' When conditions already exist, the controls are enabled and the AND button caption
            ' is set before the dialog opens. For an empty rule they stay disabled.
            ObjCondn.cmdAnd.Text = "&AND"

            ObjCondn.SetEnabled(True) 'Enable Controls
            StrConditions = Nothing
            StrConditionDesc = Nothing
        End If
        ObjCondn.ShowDialog()
        ObjCondn = Nothing
        Exit Sub
ErrHandler:
        Call Log_Error(Me.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, CStr(Err.Erl), CStr(Err.Number), Err.Description, "")

    End Sub
#End Region
#End Region


#Region "Actions Tab"
    Private Sub optNewVersion_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optNewVersion.CheckedChanged
        grpNewVer.Enabled = optNewVersion.Checked
        grpOtherUser.Enabled = optNewVersion.Checked
        lblRest.Enabled = optNewVersion.Checked
    End Sub
#End Region

#Region "Apply Button"
    Private Sub cmdApply_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdApply.Click
        On Error GoTo ErrHandler
        ' Settings are saved only after validation passes. The form closes with OK only if
        ' SaveScheduleDetails reports success; otherwise it stays open for corrections.
        If ValidateCntl() Then
            FillItemsAddedForImport()
            If SaveScheduleDetails() Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        End If
        Exit Sub
ErrHandler:
        ' Runtime errors are logged rather than shown, and DialogResult is not changed.
        Call Log_Error(Me.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, CStr(Err.Erl), CStr(Err.Number), Err.Description, "")
        ' After logging, the form stays open.
        Exit Sub
    End Sub

#End Region

#Region "Selected Tab Changed"
    Private Sub tabSchSet_SelectedIndexChanged(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles tabSchSet.SelectedIndexChanged
        On Error GoTo ErrHandler
        ' Tabs are matched by caption text. Leaving two tabs with the same caption would make the
        ' first matching case run.
        Select Case tabSchSet.SelectedTab.Text
            Case tabRule.Text
                ' A metadata rule is possible only when import settings are on and an external
                ' metadata file is assigned. Without a file both options stay disabled.
                OptNoMetadataFilter.Enabled = chkImport.Checked And GStrMetaDataFileName <> ""
                OptMetadataFilter.Enabled = chkImport.Checked And GStrMetaDataFileName <> ""
                cmdMetaFilter.Enabled = OptMetadataFilter.Enabled And OptMetadataFilter.Checked

            Case tabSummary.Text
                ' The summary grid is rebuilt each time its tab is shown, so it always matches the
                ' current inputs and globals.
                LoadSummaryDetails()
        End Select
        Exit Sub
ErrHandler:
        Call Log_Error(Me.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, CStr(Err.Erl), CStr(Err.Number), Err.Description, "")
        ' After logging, Resume Next continues with the statement after the one that failed, so
        ' the remaining updates for this tab still run.
        Resume Next
    End Sub
#End Region

#Region "Summary Grid"
    Private Sub vsSummary_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles vsSummary.ClickEvent
        Dim StrFileTypes As String

        With vsSummary
            ' Only the file-type rule cell is underlined (see LoadSummaryDetails), so only a click
            ' on it opens the extension list.
            If .CellFontUnderline Then
                StrFileTypes = .get_RowData(.Row)
                ' The row data is the file-type list: its first character is "Y" for include and
                ' anything else for exclude, followed by comma-separated extensions. For example
                ' "Ydoc,pdf" is shown as an include list reading "doc, pdf".
                If StrFileTypes.StartsWith("Y") Then
                    StrFileTypes = "Import files having the following extension(s): " & vbCrLf & _
                                    Replace(Mid(StrFileTypes, 2), ",", ", ")
                Else
                    StrFileTypes = "Do not import files having the following extension(s): " & vbCrLf & _
                                    Replace(Mid(StrFileTypes, 2), ",", ", ")
                End If

                ShowMsg(StrFileTypes, ThisApp.ShortName, MessageBoxIcon.Information)
            End If
        End With
    End Sub

    Private Sub vsSummary_MouseMoveEvent(ByVal sender As System.Object, ByVal e As AxVSFlex7._IVSFlexGridEvents_MouseMoveEvent) Handles vsSummary.MouseMoveEvent
        With vsSummary
            ' The pointer resets to default on every move and changes to a hand only over column 1
            ' of a row that carries row data.
            .MousePointer = 0
            If .MouseCol = 1 Then
                If Not IsNothing(.get_RowData(.MouseRow)) Then
                    .MousePointer = VSFlex7.MousePointerSettings.flexHand
                End If
            End If
        End With
    End Sub
#End Region

#Region "Init Method"
    Public Function Init(Optional ByVal AStrTaskName As String = "") As Boolean
        On Error GoTo ErrHandler
        ' The scheduler must exist before TaskExists and LoadTaskDetails run, and the Closing
        ' event releases it.
        LObjScheduler = CreateObject("VSSSCHEDULEMGR.JobScheduler")
        LObjScheduler.ScheduleHandle = "VSSSCHEDULEMGRLIB_1286"
        ' An empty task name means create mode; any name means edit mode for that task.
        MBlnIsCreate = (AStrTaskName = "")
        MStrTaskName = AStrTaskName
        ' The shared filter strings are cleared so rules from a task opened earlier do not leak
        ' into this one.
        GStrFileType = ""
        GStrMetaConditions = ""
        GStrMetaActual = ""
        SetDefaultSchedule(Me)
        chkImport.Enabled = False
        cmdImpSet.Enabled = False
        ' In edit mode the task name becomes read-only and the source and destination controls are
        ' disabled, so only schedule, rules and actions can change.
        If Not MBlnIsCreate Then
            txtTaskName.Text = AStrTaskName
            txtTaskName.ReadOnly = True
            If TaskExists(AStrTaskName, LObjScheduler) Then
                Call LoadTaskDetails(AStrTaskName, Me)
            End If

            txtSourceDirect.Enabled = False
            cmdAddDirect.Enabled = False
            cmdSource.Enabled = False
            cmdRemove.Enabled = False
            cmdDest.Enabled = False


            lstSource.TabStop = True
            LoadTaskSettings()

        End If
        ' The normal path returns here, before the handler, so False is returned only after a
        ' runtime error.
        Return True
ErrHandler:
        Call Log_Error(Me.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, CStr(Err.Erl), CStr(Err.Number), Err.Description, "")
        Return False
    End Function
#End Region


#Region "Load Summary Details"
    Private Sub LoadSummaryDetails()

        Dim sMetaDataCount As String
        With vsSummary
            ' Keeping only row 0 clears the previous summary while keeping the header row, and the
            ' rows are added again in a fixed order.
            .Rows = 1
            AddTitleRow(vsSummary, "Task Details")
            AddRow(vsSummary, "Task name", txtTaskName.Text)
            AddRow(vsSummary, "Source", GetSourceFiles())
            AddRow(vsSummary, "Destination", txtDest.Text)
            AddRow(vsSummary, "Create root folder", IIf(ChkRootFolder.Checked, "Yes", "No"))
            AddRow(vsSummary, "File and folder settings", IIf(OptVersion.Checked, "Import files and ignore source folder structure", _
                                                            IIf(OptTopFiles.Checked, "Import files in the top level folder only", _
                                                                "Import files and retain source folder structure")))

            sMetaDataCount = "No external metadata assigned"
            If GStrMetaDataFileName <> "" Then
                ' The worksheet name is added in parentheses only when one is set. In the date
                ' format, each "[]" is shown as a space.
                sMetaDataCount = GStrMetaDataFileName & IIf(GStrWorkSheetName = "", "", " " & "(" & GStrWorkSheetName & ")")
                If GStrDateFormat <> "" Then
                    sMetaDataCount = sMetaDataCount & vbCrLf & "Date and time format: " & Trim(Replace(GStrDateFormat, "[]", " "))
                End If

            End If

            AddRow(vsSummary, "External Metadata", sMetaDataCount)
            AddRow(vsSummary, "File Properties", GetFilePropertiesSelected())
            AddRow(vsSummary, "Date Fields", GetDateFieldsSelected(GStr_CreatedDate, GStr_ModifiedDate))
            AddRow(vsSummary, "Invalid Character Mapping", GetCharacterMapping())
            If GBln_IsArea Then
                AddRow(vsSummary, "Area Permissions", IIf(Gbln_AddSitePer, "Permission assigned for Area", "Not assigned"))
            Else
                ' Site permission is checked first: if it is set, the text says both site and
                ' library were assigned, even if the library flag is also set.
                AddRow(vsSummary, "Site and Library Permissions", IIf(Gbln_AddSitePer, "Permission assigned for both Site and library", IIf(Gbln_AddPer, "Permission assigned only for library", "Not assigned")))
            End If


            AddRow(vsSummary, "Document status", IIf(Gbln_Checkout, "Check-out", "Check-in"))

            AddTitleRow(vsSummary, "Rules Applied")

            AddRow(vsSummary, "Date rule", GetDateRule())

            AddRow(vsSummary, "File type rule", IIf(OptFileTypeFilter.Checked, "Selected file types", "No rule specified"))
            If OptFileTypeFilter.Checked Then
                With vsSummary
                    ' The row just added (the last row) is styled as a blue underlined link in
                    ' column 1. The raw file-type string is stored as row data for the click and
                    ' mouse-move handlers.
                    .Row = .Rows - 1
                    .Col = 1
                    .CellFontUnderline = True
                    .CellForeColor = Color.Blue
                    .set_RowData(.Rows - 1, GStrFileType)
                End With
            End If

            ' "Not applicable" appears only when no metadata file is assigned. With a file but no
            ' active rule text, the row shows "No rule specified".
            AddRow(vsSummary, "Metadata rule", IIf(OptMetadataFilter.Checked And GStrMetaActual <> "", GetMetadataRuleDesc(GStrMetaActual), IIf(GStrMetaDataFileName = "", "Not applicable", "No rule specified")))
            AddTitleRow(vsSummary, "Actions")
            AddRow(vsSummary, "File options", GetFileOptions())
            AddRow(vsSummary, "Delete all source sub-folders and files?", IIf(optYes.Checked, "Yes", "No"))

            AddTitleRow(vsSummary, "Schedule Details")
            AddRow(vsSummary, "Run as account", txtRunAs.Text)
            AddRow(vsSummary, "Schedule details", lblSelected.Text & vbCrLf)

            .Row = 1

            .Col = 0
            ' After all rows are added, the first two columns are auto-sized so the multi-line
            ' values fit.
            .AutoSize(0, 1)
        End With

    End Sub

    Private Function GetFilePropertiesSelected() As String
        Dim CurrentProp As DataDefinitions.DocKITFileProperties
        Dim sFilePropertiesOpted As String
        ' Each selected property is shown on its own line as "source name -> SharePoint name".
        If IsNothing(ObjFileProp) Then Return "Not selected"

        For Each CurrentProp In ObjFileProp
            sFilePropertiesOpted = sFilePropertiesOpted & CurrentProp.PropertyName & " -> " & CurrentProp.SPName & vbCrLf
        Next
        Return sFilePropertiesOpted
    End Function

    Private Function GetCharacterMapping() As String
        ' The boolean flag, not the collection, decides whether any mapping is shown.
        If GBln_CharMap = False Then
            Return "Not specified"
        End If

        Dim ICount As Integer
        Dim StrChar As String = ""
        ' The collection is 1-based. Items 1 to 4 hold the file flag, folder flag and the two
        ' maximum name lengths, and items from 5 on are pairs of original and replacement
        ' characters. For example, with 8 items the loop takes (5,6) and (7,8).
        For ICount = 5 To GCln_CharMap.Count Step 2
            StrChar = StrChar & GCln_CharMap.Item(ICount) & " -> " & GCln_CharMap.Item(ICount + 1) & vbCrLf
        Next
        ' Only the first character of item 1 is compared with "Y", while item 2 must equal "Y"
        ' exactly.
        StrChar = StrChar & "Apply to Files: " & IIf(Mid(GCln_CharMap.Item(1), 1, 1) = "Y", "Yes", "No") & vbCrLf
        StrChar = StrChar & "Apply to Folders: " & IIf(GCln_CharMap.Item(2) = "Y", "Yes", "No") & vbCrLf
        StrChar = StrChar & "Maximum allowed file name length: " & GCln_CharMap.Item(3) & vbCrLf
        StrChar = StrChar & "Maximum allowed folder name length: " & GCln_CharMap.Item(4) & vbCrLf

        Return StrChar
    End Function


    Private Function GetSourceFiles() As String
        Dim StrSourceFiles As String = ""

        ' Each source path in the list goes on its own line in the summary cell.
        For Each StrItem As String In lstSource.Items
            StrSourceFiles = StrSourceFiles & StrItem & vbCrLf
        Next
        Return StrSourceFiles
    End Function
#End Region
#End Region
End Class
