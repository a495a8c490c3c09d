' Dialog that collects import settings for checking documents into SharePoint: external metadata,
' file properties, character mapping, permissions, version and check-out handling, folder
' structure and scheduling. Each "import/apply" radio enables a button that opens a sub-dialog,
' and that sub-dialog fills shared global state (GStrMetaDataFileName, ObjFileProp, GCln_CharMap,
' Bln_SitePermSaved, Bln_ListPermSaved). When the sub-dialog returns with that state empty, the
' form switches back to the matching "no" radio. Before the metadata or file property dialogs
' open, StoreColumn reloads SiteCol with the columns of the existing target libraries. OK runs
' IsAllDataProvided, then either ScheduleIt or PopulateDetails, which copies the control state
' into the global flags used by the import.
Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Imports System.Web
Imports System.IO
Imports System.Data.SqlClient
Imports Microsoft.SharePoint
Imports Microsoft.SharePoint.Portal
Imports Microsoft.SharePoint.Utilities
Imports System.DateTime
Imports DataDefinitions
Imports Microsoft.VisualBasic
Imports System.IO.Path
Friend Class frmCheckIn
	''' <summary>
	''' Makes the expensive AddPermissions load in cmdPermissions_Click run at most once per form
	''' instance; IsValidSecurity calls AddPermissions without consulting this flag.
	''' </summary>
	Dim BlnSecurityRetrieved As Boolean = False
	''' <summary>
	''' Re-entrancy guard for the handlers that check it: Application.DoEvents and ShowDialog let
	''' further clicks through, and a True value makes a second click return at once; each of those
	''' handlers clears it on every exit path.
	''' </summary>
	Dim BlnLock As Boolean = False

	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

#Region "Form - Events :frmCheckIn_Load, frmCheckIn_Activated, frmCheckIn_Closing"
	''' <summary>
	''' Double-buffered painting reduces flicker on the option-heavy layout.
	''' </summary>
	Private Sub frmCheckIn_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer, True)
		' In import mode (options panel shown) permission adding starts switched off, and the
		' collection values are reset with these arguments before the user picks anything.
		If ImportOptionsPanel.Visible Then
			Gbln_AddPer = False
			Reset_CollectionValues(False, True)
		End If
    End Sub
	
	Private Sub frmCheckIn_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		Me.Refresh()
	End Sub
	
    ''' <summary>
    ''' Only a close whose DialogResult is Cancel is intercepted; a close after a successful OK
    ''' (DialogResult OK) passes straight through.
    ''' </summary>
    Private Sub frmCheckIn_Closing(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		' Import mode: IsImportSettingsSet returns True only when some option is set and the user
		' declines to clear it, and in that case the close is cancelled.
		If ImportOptionsPanel.Visible Then
			If Me.DialogResult <> Windows.Forms.DialogResult.Cancel Then Exit Sub
			If Not IsImportSettingsSet() Then Exit Sub
            eventArgs.Cancel = True
		Else
			' Outside import mode, cancelling still tries to apply the settings through
			' cmdOK_Click; if validation fails, DialogResult stays Cancel and the form stays open
			' so the user can correct it.
			If Me.DialogResult <> Windows.Forms.DialogResult.Cancel Then Exit Sub
			Call cmdOK_Click(Nothing, Nothing)
			If Me.DialogResult = Windows.Forms.DialogResult.Cancel Then eventArgs.Cancel = True
		End If
	End Sub
#End Region 
#Region "External Metadata - Events & Method : ImportMetadataOption_Click, NoMetadataOption_Click,cmdMetadata_Click"
    Private Sub ImportMetadataOption_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportMetadataOption.Click
		cmdMetadata.Enabled = True
	End Sub
	
	Private Sub NoMetadataOption_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoMetadataOption.Click
		' The clear-metadata confirmation appears only when a metadata file was already chosen and
		' the form is not in import mode; answering No re-selects the import radio.
		If Not GStrMetaDataFileName = "" And Not ImportOptionsPanel.Visible Then
            If Ask("This action will clear the extracted metadata and the metadata filter (if any)." & Chr(13) & Chr(10) & "Do you wish to proceed?", ThisApp.ShortName, MsgBoxStyle.DefaultButton1) = MsgBoxResult.No Then
				ImportMetadataOption.Focus()
				ImportMetadataOption.Checked = True
			End If
		End If
		' Reads the final radio state, so the button stays enabled when the user refused to clear.
		cmdMetadata.Enabled = ImportMetadataOption.Checked
    End Sub

    ''' <summary>
    ''' Deletes the previous MetaDataError.txt log, refreshes the library columns, then opens
    ''' frmMetaData. On return an empty GStrMetaDataFileName means no file was chosen, and the form
    ''' falls back to the no-metadata radio.
    ''' </summary>
    Private Sub cmdMetadata_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMetadata.Click
        On Error GoTo err
        Dim objmeta As frmMetaData
        Dim StrLogFile As String

        If BlnLock = True Then Exit Sub
        BlnLock = True
        Cursor.Current = Cursors.WaitCursor
        StrLogFile = ThisApp.LogPath & "MetaDataError.txt"
        If System.IO.File.Exists(StrLogFile) Then
            System.IO.File.Delete(StrLogFile)
        End If

        SetStatus("Retrieving column details...")
        ' Aborts without opening the dialog when the column details cannot be read; the lock and
        ' cursor are restored first.
        If CanRetrieveAllColumns() = False Then
            Me.Cursor = Cursors.Default
            BlnLock = False
            Exit Sub
        End If

        ' Progress total: in area mode items plus new libraries, otherwise one step per distinct
        ' library. IIf evaluates both branches, so all three collections must exist whichever mode
        ' applies.
        frmMan.initiateProgressBar(IIf(GBln_IsArea = True, GobjItems.Count + GobjNewLibraries.Count, GobjDistinctLibraries.Count))
        StoreColumn()
        frmMan.ResetStatusBar()
        System.Windows.Forms.Application.DoEvents()
        Cursor.Current = Cursors.Default

        objmeta = New frmMetaData
        With objmeta
            .Init()
            .ShowDialog()
        End With
        objmeta = Nothing
        ' An empty file name after the dialog means no metadata is in effect, so the radio is
        ' reset to match.
        If GStrMetaDataFileName = "" Then
            NoMetadataOption.Focus()
            NoMetadataOption.Checked = True
        End If

        Cursor.Current = Cursors.Default
        BlnLock = False
        Exit Sub
err:    BlnLock = False
        Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, CStr(Err.Erl), CStr(Err.Number), Err.Description, "")
        Cursor.Current = Cursors.Default
    End Sub
#End Region

#Region "File Properties - Events & Method : NoFilePropertiesOption_CheckedChanged,CmdFileProperties_Click"
    Private Sub NoFilePropertiesOption_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoFilePropertiesOption.CheckedChanged, ImportFilePropertiesOption.CheckedChanged
        CmdFileProperties.Enabled = ImportFilePropertiesOption.Checked
    End Sub

    ''' <summary>
    ''' Same pattern as the metadata button: refresh columns with progress, show frmFileProp, and
    ''' fall back to the no-properties radio when ObjFileProp is still Nothing afterwards.
    ''' </summary>
    Private Sub CmdFileProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFileProperties.Click
        Dim FilePropForm As frmFileProp

        On Error GoTo err

        If BlnLock = True Then Exit Sub
        BlnLock = True
        Cursor.Current = Cursors.WaitCursor
        SetStatus("Retrieving column details...")

        If CanRetrieveAllColumns() = False Then
            BlnLock = False
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        frmMan.initiateProgressBar(IIf(GBln_IsArea = True, GobjItems.Count + GobjNewLibraries.Count, GobjDistinctLibraries.Count))
        System.Windows.Forms.Application.DoEvents()

        Call StoreColumn()
        frmMan.ResetStatusBar()
        System.Windows.Forms.Application.DoEvents()
        FilePropForm = New frmFileProp

        FilePropForm.Prepare()
        FilePropForm.ShowDialog()
        Me.Refresh()
        FilePropForm = Nothing
        ' ObjFileProp is the shared selection that frmFileProp fills; Nothing here means nothing
        ' was selected.
        If IsNothing(ObjFileProp) = True Then
            NoFilePropertiesOption.Focus()
            NoFilePropertiesOption.Checked = True
        End If

' Reached both by falling through and on error, so the lock is released on every exit path.
err:    BlnLock = False
    End Sub
#End Region
#Region "Character Mapping - Events & Method : NoCharacterMappingOption_CheckedChanged, cmdMap_Click"
    Private Sub NoCharacterMappingOption_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoCharacterMappingOption.CheckedChanged, ApplyCharacterMappingOption.CheckedChanged
        cmdMap.Enabled = Not (NoCharacterMappingOption.Checked)

    End Sub
	''' <summary>
	''' The character mapping dialog edits GCln_CharMap; an empty collection afterwards switches
	''' back to the no-mapping radio.
	''' </summary>
	Private Sub cmdMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMap.Click
        Dim frmCharMap As New frmCharacterMappings

        On Error GoTo err

        If BlnLock = True Then Exit Sub
        BlnLock = True

        With frmCharMap
            ' The overwrite panel of the mapping dialog is shown only in import mode.
            .PanelOverWrite.Visible = ImportOptionsPanel.Visible
            .ShowDialog()
            If GCln_CharMap.Count = 0 Then
                NoCharacterMappingOption.Focus()
                NoCharacterMappingOption.Checked = True
            End If
            frmCharMap = Nothing
        End With

err:    BlnLock = False
    End Sub
#End Region
#Region "Permissions - Events & Method : optNoPer_CheckedChanged,cmdPermissions_Click,cmdPermissions_GotFocus"
    Private Sub optNoPer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optNoPer.CheckedChanged, optLib.CheckedChanged, optSitLib.CheckedChanged
        cmdPermissions.Enabled = Not (optNoPer.Checked)
    End Sub
    ''' <summary>
    ''' Opens the permission mapping dialog (frmAreaMapping for areas, frmMapping for sites),
    ''' loading security details the first time. If the dialog is cancelled, the radio reverts to
    ''' whatever level was last saved.
    ''' </summary>
    Private Sub cmdPermissions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPermissions.Click
        Dim objper As Object
        Dim oWeb As Microsoft.SharePoint.SPWeb
        Dim BlnCustom As Boolean

        On Error GoTo err

        If BlnLock = True Then Exit Sub
        BlnLock = True
        Cursor.Current = Cursors.WaitCursor
        BlnCustom = False

        ' Site-and-library security applies only when the site has unique permissions; on an
        ' inheriting site the user either stops or is moved to library-only.
        If GBln_IsArea = False And optSitLib.Checked Then
            oWeb = New Microsoft.SharePoint.SPSite(GStrUrl).OpenWeb
            BlnCustom = oWeb.HasUniquePerm
            oWeb.Close()
            oWeb = Nothing
            If BlnCustom = False Then
                If Ask("The currently connected site inherits parent site permission. Security settings will be applicable for library only. Do you wish to continue?", Me.Text, MsgBoxStyle.DefaultButton1) = MsgBoxResult.No Then
                    Cursor.Current = Cursors.Default
                    BlnLock = False
                    Exit Sub
                Else
                    optLib.Checked = True
                End If
            End If
        End If
        Cursor.Current = Cursors.WaitCursor
        If GBln_IsArea Then
            objper = New frmAreaMapping
        Else
            objper = New frmMapping
        End If

        ' BlnSecurityRetrieved is set before the load, so a later click skips it even if
        ' AddPermissions fails part way.
        If BlnSecurityRetrieved = False Then
            BlnSecurityRetrieved = True
            SetStatus("Retrieving security details...")
            frmMan.initiateProgressBar(GobjItems.Count + GobjNewLibraries.Count)
            System.Windows.Forms.Application.DoEvents()
            Call AddPermissions()
            frmMan.ResetStatusBar()
            System.Windows.Forms.Application.DoEvents()
        End If


        If Not GBln_IsArea Then
            ' objper is late-bound (Object with Option Strict Off): frmMapping.Init takes whether
            ' site-level mapping is included, while frmAreaMapping.Init takes no argument.
            objper.Init(optSitLib.Checked)
        Else
            objper.Init()
        End If
        ' After a cancel the radio reflects saved state: site permissions saved gives
        ' site+library, list permissions saved gives library-only, and otherwise no permissions
        ' with the site flag cleared. Focusing cmdPermissions re-runs its GotFocus handler, which
        ' syncs the global flags.
        If objper.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
			If Bln_SitePermSaved Then
				optSitLib.Checked = True
				cmdPermissions.Focus()
			ElseIf Bln_ListPermSaved Then 
				optLib.Checked = True
				cmdPermissions.Focus()
			Else 
				optNoPer.Checked = True
				optNoPer.Focus()
				Gbln_AddSitePer = False
			End If
		End If
		System.Windows.Forms.Application.DoEvents()
		objper = Nothing
		Cursor.Current = Cursors.Default
		BlnLock = False
		Exit Sub
err:	BlnLock = False
		Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, CStr(Err.Erl), CStr(Err.Number), Err.Description, "")
		Cursor.Current = Cursors.Default
	End Sub
	
	''' <summary>
	''' Maps the radios onto the two global flags: none gives False/False, site+library gives
	''' True/True, library-only gives True/False. PopulateDetails uses the same mapping.
	''' </summary>
	Private Sub cmdPermissions_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPermissions.GotFocus
		If optNoPer.Checked Then
			Gbln_AddPer = False
			Gbln_AddSitePer = False
		ElseIf optSitLib.Checked Then 
			Gbln_AddPer = True
			Gbln_AddSitePer = True
		ElseIf optLib.Checked Then 
			Gbln_AddPer = True
			Gbln_AddSitePer = False
		End If
	End Sub
#End Region
#Region "File Option - Events & Method : CreateNewVersionOption_CheckedChanged, CmdFileOption_Click"
    Private Sub CreateNewVersionOption_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateNewVersionOption.CheckedChanged
        CmdFileOption.Enabled = CreateNewVersionOption.Checked
    End Sub

    ''' <summary>
    ''' Preselects frmFileOption from the globals, with the LeaveAsIs radios as the default;
    ''' check-in takes precedence over cancel-check-out in the CU group. On OK all three flags are
    ''' cleared and rebuilt from the chosen radios, and a cancel leaves them unchanged.
    ''' </summary>
    Private Sub CmdFileOption_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFileOption.Click
        Dim frmFileOp As New frmFileOption
        With frmFileOp
            .OptCULeaveAsIs.Checked = True
            .OptAULeaveAsIs.Checked = True
            'Check if Check-in selected
            If GBln_IfCheckedOutCheckIn Then
                .OptCUCheckIn.Checked = True
                'Check if Check-out option selected
            ElseIf GBln_IfCheckedOutBySameUserCancelCheckOut Then
                .OptCUCancelCheckOut.Checked = True
            End If

            'Check if Cancel check-out option selected
            If GBln_IfCheckedOutByAnotherUserCancelCheckOut Then
                .OptAUCancelCheckOut.Checked = True
            End If

            'Check which option is selected
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then

                'Clear the Gbln variables
                GBln_IfCheckedOutCheckIn = False
                GBln_IfCheckedOutBySameUserCancelCheckOut = False
                GBln_IfCheckedOutByAnotherUserCancelCheckOut = False

                'Check is check-in option is selected
                If .OptCUCheckIn.Checked = True Then
                    GBln_IfCheckedOutCheckIn = True
                    'Check is check-out option is selected
                ElseIf .OptCUCancelCheckOut.Checked = True Then
                    GBln_IfCheckedOutBySameUserCancelCheckOut = True
                End If

                'Check if Cancel check-out option selected
                If .OptAUCancelCheckOut.Checked = True Then
                    GBln_IfCheckedOutByAnotherUserCancelCheckOut = True
                End If
            End If
        End With
        frmFileOp.Dispose()
        frmFileOp = Nothing
    End Sub
#End Region
#Region "OK Button - Events & Method : cmdOK_Click,StoreColumn,ScheduleIt,CheckExistingFields,IsAllDataProvided,IsValidSecurity, PopulateDetails "
#Region "OK Button - Events "
    ''' <summary>
    ''' Validates, then either schedules the run or commits the settings; only success sets
    ''' DialogResult OK, which closes the modal form.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click
        On Error GoTo err
        Dim BlnCancel As Boolean

		Cursor.Current = Cursors.WaitCursor
        If Not IsAllDataProvided() Then Exit Sub
		If optSchedule.Checked Then 

			If ScheduleIt() Then 
				GBlnIsScheduled = True
			Else
                Cursor.Current = Cursors.Default
				Exit Sub
			End If
        Else
            PopulateDetails()
            GBlnIsScheduled = False
		End If

		Cursor.Current = Cursors.Default
		Me.DialogResult = Windows.Forms.DialogResult.OK
		Exit Sub
' Errors are logged and Resume Next continues after the failing statement. An error inside
' PopulateDetails, which has no handler of its own, therefore still reaches DialogResult = OK.
err: 	Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, CStr(Err.Erl), CStr(Err.Number), Err.Description, "")
		BlnCancel = True
        Resume Next
    End Sub
#End Region
#Region "OK Button - Method "
    ''' <summary>
    ''' Must run before the form is shown so that SiteCol holds the column details. Area mode
    ''' relabels the permission section, repositions the description label after the title, and
    ''' hides the library-only radio.
    ''' </summary>
    Public Sub Prepare()
        If GBln_IsArea Then
            PermissionTitleLabel.Text = "Area Permissions:   "
            PermissionsDescriptionLabel.Text = "Import NTFS permissions to SharePoint Area"
            PermissionsDescriptionLabel.Left = PermissionTitleLabel.Left + PermissionTitleLabel.Width + 6
            optSitLib.Text = "Area only"
            optLib.Visible = False
        End If
        StoreColumn()
    End Sub
	
	''' <summary>
	''' Rebuilds the five parallel SiteCol collections from the document libraries of the site at
	''' GlobalUrl. Only libraries that already exist (IsNew False) contribute, each through the
	''' first list whose root folder name IsSame its name.
	''' </summary>
	Private Sub StoreColumn()
        On Error GoTo err
        Dim ObjWorkSpaceProperty As Microsoft.SharePoint.SPList
        Dim ObjList As Microsoft.SharePoint.SPListCollection
        Dim ObjWeb As Microsoft.SharePoint.SPWeb

        ObjWeb = New Microsoft.SharePoint.SPSite(GlobalUrl).OpenWeb
        ObjList = ObjWeb.GetListsOfType(Microsoft.SharePoint.SPBaseType.DocumentLibrary)
        ObjList.IncludeRootFolder = True

        ' All five collections are dropped and recreated together because they are read by the
        ' same 1-based index and must stay aligned.
        SiteCol.FieldKeys = Nothing
        SiteCol.FieldNames = Nothing
        SiteCol.DataTypes = Nothing
        SiteCol.Mandatory = Nothing
        SiteCol.AccessField = Nothing
        GC.Collect()

        SiteCol.AccessField = New Collection
        SiteCol.FieldKeys = New Collection
        SiteCol.FieldNames = New Collection
        SiteCol.DataTypes = New Collection
        SiteCol.Mandatory = New Collection

        ' New libraries are skipped since they have no SharePoint columns yet; Exit For prevents a
        ' second match from storing the same library twice.
        For Each objDistinctLibrary As DataDefinitions.DistinctLibrary In GobjDistinctLibraries
            If objDistinctLibrary.IsNew = False Then
                For Each ObjWorkSpaceProperty In ObjList
                    If IsSame(ObjWorkSpaceProperty.RootFolder.Name, objDistinctLibrary.Name) Then
                        Store_WorkspaceProperties(ObjWorkSpaceProperty)
                        Exit For
                    End If
                Next
            End If
        Next

        ObjList = Nothing
        ObjWeb.Close()
        ObjWeb = Nothing
		Exit Sub
err:	Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, CStr(Err.Erl), CStr(Err.Number), Err.Description, "")
	End Sub
	
    ''' <summary>
    ''' True only when the schedule dialog initialises and is closed with anything but Cancel; a
    ''' failed Init leaves blnCancel True, so the result is False without showing the dialog.
    ''' </summary>
    Private Function ScheduleIt() As Boolean
        Dim blnCancel As Boolean
        Dim SchSettingForm As frmSchSetting

        blnCancel = True
        SchSettingForm = New frmSchSetting
        If SchSettingForm.Init("", Me) = True Then
            blnCancel = (SchSettingForm.ShowDialog() = Windows.Forms.DialogResult.Cancel)
        End If
        SchSettingForm = Nothing

        Return (Not blnCancel)
    End Function

    ''' <summary>
    ''' Checks whether AStrDateField can hold the date property named AStrProp. It rejects names
    ''' already used by the external metadata file or the file property selection, then every
    ''' library column with that name that is read-only or not of type "Date and Time".
    ''' </summary>
    Private Function CheckExistingFields(ByVal AStrDateField As String, ByVal AStrProp As String) As Boolean

        Dim InColIndex As Integer
        Dim strerror As String
        Dim strErrorReadOnlyLibs As String
        Dim strDataTypeLibs As String

        ' The metadata and file property clashes return at the first hit, each with its own
        ' message.
        If ImportMetadataOption.Checked Then
            If IsField_Present(AStrDateField) Then
                Cursor.Current = Cursors.Default
                ShowMsg(Quotes(AStrDateField) & " is already present in the external metadata file. Enter a different column name for " & Quotes(AStrProp) & " or rename/remove the property from the external metadata file.", ThisApp.ShortName, MsgBoxStyle.Information)
                Return False
            End If
        End If

        If ImportFilePropertiesOption.Checked Then
            If Not IsNothing(ObjFileProp) Then
                For Each objDocKITFileProperties As DataDefinitions.DocKITFileProperties In ObjFileProp
                    If IsSame(objDocKITFileProperties.SPName, AStrDateField) Then
                        Cursor.Current = System.Windows.Forms.Cursors.Default
                        ShowMsg(Quotes(AStrDateField) & " is already present in the file properties selection. Enter a different colunm name for " & Quotes(AStrProp) & " or deselect the property from the file properties list.", ThisApp.ShortName, MsgBoxStyle.Information)
                        Return False
                    End If
                Next objDocKITFileProperties
            End If
        End If

        ' SiteCol entries are parallel by index: FieldNames gives the column name, FieldKeys the
        ' library, and DataTypes the type shown in the message.
        For InColIndex = 1 To SiteCol.FieldNames.Count
            If IsSame(AStrDateField, CStr(SiteCol.FieldNames.Item(InColIndex))) Then
                'Columnname is present. Check if settable
                If IsReadOnly(CStr(SiteCol.FieldKeys.Item(InColIndex)), CStr(SiteCol.FieldNames.Item(InColIndex))) Then
                    ' List building: the first library is stored bare; from the second on the
                    ' first entry gets a "    - " prefix too. Example: Docs then Specs gives "
                    ' - Docs" and "    - Specs" on separate lines, so StartsWith("    - ") means
                    ' two or more libraries.
                    If strErrorReadOnlyLibs = "" Then
                        strErrorReadOnlyLibs = strErrorReadOnlyLibs & SiteCol.FieldKeys.Item(InColIndex) & Chr(13) & Chr(10)
                    Else
                        If strErrorReadOnlyLibs.StartsWith("    - ") = False Then
                            strErrorReadOnlyLibs = "    - " & strErrorReadOnlyLibs
                        End If
                        strErrorReadOnlyLibs = strErrorReadOnlyLibs & "    - " & SiteCol.FieldKeys.Item(InColIndex) & Chr(13) & Chr(10)
                    End If
                Else
                    If SiteCol.DataTypes.Item(InColIndex) <> "Date and Time" Then
                        'check for data type
                        If strDataTypeLibs = "" Then
                            strDataTypeLibs = strDataTypeLibs & SiteCol.FieldKeys.Item(InColIndex) & " [" & SiteCol.DataTypes.Item(InColIndex) & "] " & Chr(13) & Chr(10)
                        Else
                            If strDataTypeLibs.StartsWith("    - ") = False Then
                                strDataTypeLibs = "    - " & strDataTypeLibs
                            End If
                            strDataTypeLibs = strDataTypeLibs & "    - " & SiteCol.FieldKeys.Item(InColIndex) & " [" & SiteCol.DataTypes.Item(InColIndex) & "] " & Chr(13) & Chr(10)
                        End If
                    End If
                End If
            End If
        Next
        'End of for loop 
        If strErrorReadOnlyLibs <> "" Or strDataTypeLibs <> "" Then
            'ReadOnly library is present
            Cursor.Current = Cursors.Default
            ' The header is added only when both read-only and type errors are present.
            If strErrorReadOnlyLibs <> "" And strDataTypeLibs <> "" Then
                strerror = "The following errors occured for the SharePoint Column Name specified for " & AStrProp & ": " & Chr(13) & Chr(10) & Chr(13) & Chr(10)
            End If
            'Check for Read Only Libs
            If strErrorReadOnlyLibs <> "" Then
                ' Several read-only libraries are listed on their own lines; a single one has its
                ' line break removed and is quoted inline.
                If strErrorReadOnlyLibs.StartsWith("    - ") Then
                    strerror = strerror & Quotes(AStrDateField) & " is read-only in the following libraries: " & Chr(13) & Chr(10) & strErrorReadOnlyLibs & Chr(13) & Chr(10) & Chr(13) & Chr(10) & ". DocKIT will not update read only fields." & Chr(13) & Chr(10) & Chr(13) & Chr(10)
                Else
                    strerror = strerror & Quotes(AStrDateField) & " is read-only in " & Quotes(Replace(strErrorReadOnlyLibs, Chr(13) & Chr(10), "")) & " library. DocKIT will not update read only fields." & Chr(13) & Chr(10) & Chr(13) & Chr(10)
                End If
            End If
            'Check for DataTypes
            If strDataTypeLibs <> "" Then
                ' A single type-mismatch entry has no prefix yet, so "    - " is added here to
                ' keep the layout.
                If strDataTypeLibs.StartsWith("    - ") Then
                    strerror = strerror & Quotes(AStrDateField) & " must be of Date and Time data type across all libraries in the import. Data type mismatch occured in the following libraries: " & Chr(13) & Chr(10) & strDataTypeLibs
                Else
                    strerror = strerror & Quotes(AStrDateField) & " must be of Date and Time data type across all libraries in the import. Data type mismatch occured in the following library: " & Chr(13) & Chr(10) & "    - " & strDataTypeLibs
                End If
            End If
            ShowMsg(strerror, ThisApp.ShortName, MsgBoxStyle.Information)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' For each enabled option with no data behind it, the user either returns to its button
    ''' (result False) or accepts switching the option off. Then it checks clashes between file
    ''' properties and metadata and the security settings. An error is logged and the next statement
    ''' runs.
    ''' </summary>
    Private Function IsAllDataProvided() As Boolean
        On Error GoTo err

        'Check if Metadata option is checked
        If ImportMetadataOption.Checked = True And GStrMetaDataFileName = "" Then
            'User didn't provide Metadata
            Cursor.Current = Cursors.Default
            If Ask("No external metadata file specified." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "Do you wish to proceed without external metadata?", Nothing, MsgBoxStyle.DefaultButton1) = MsgBoxResult.No Then
                'User clicks NO
                cmdMetadata.Focus()
                Return False
            Else
                'User clicks YES
                NoMetadataOption.Checked = True
            End If
        End If

        'Check if Import file property is checked
        If ImportFilePropertiesOption.Checked = True And IsNothing(ObjFileProp) Then
            'User didn't provide file properties option
            Cursor.Current = Cursors.Default
            If Ask("No file system properties selected." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "Do you wish to proceed without assigning file properties?", Nothing, MsgBoxStyle.DefaultButton1) = MsgBoxResult.No Then
                'User clicks NO
                CmdFileProperties.Focus()
                Return False
            Else
                'User clicks YES
                NoFilePropertiesOption.Checked = True
            End If
        End If

        If ImportFilePropertiesOption.Checked Then
            ' Runs after the prompt above, which may already have switched file properties off.
            If IsFieldRepetedInMetaDataAndFileProp() Then
                Return False
            End If
        End If

        'Check is Character map option is checked
        If ApplyCharacterMappingOption.Checked = True And GCln_CharMap.Count = 0 Then
            'User didn't provide Metadata
            Cursor.Current = Cursors.Default
            If Ask("No character mapping rule specified." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "Do you wish to to proceed without mapping invalid characters?", Nothing, MsgBoxStyle.DefaultButton1) = MsgBoxResult.No Then
                'User clicks NO
                cmdMap.Focus()
                Return False
            Else
                'User clicks YES
                NoCharacterMappingOption.Checked = True
            End If
        End If


        'check security settings
        If Not IsValidSecurity() Then
            Return False
        End If
        ' All criteria met, continue

        Return True
err:     Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, CStr(Err.Erl), CStr(Err.Number), Err.Description, "")
        Resume Next

    End Function

    ''' <summary>
    ''' True, after a message, when a selected file property has the name of a field in the
    ''' external metadata file.
    ''' </summary>
    Private Function IsFieldRepetedInMetaDataAndFileProp() As Boolean
        ' Nothing can clash without both an external metadata file in use and a file property
        ' selection; the first clash found is reported.
        If Not ImportMetadataOption.Checked Or IsNothing(ObjFileProp) Then Return False
        For Each objDocKITFileProperties As DataDefinitions.DocKITFileProperties In ObjFileProp
            If IsField_Present(objDocKITFileProperties.SPName) Then
                Cursor.Current = Cursors.Default
                ShowMsg(Quotes(objDocKITFileProperties.SPName) & " is present both in the external metadata file and in the file properties selection. Rename/remove the column from the external metadata file or deselect the property from the file properties list.", ThisApp.ShortName, MsgBoxStyle.Information)
                Return True
            End If
        Next objDocKITFileProperties
        Return False
    End Function

    ''' <summary>
    ''' Returns True when no permissions are wanted or a suitable mapping is already saved.
    ''' Otherwise it offers default security and, if accepted, checks the default groups and site
    ''' inheritance, initialises the defaults and loads permissions.
    ''' </summary>
    Private Function IsValidSecurity() As Boolean
        Dim objMsgResult As System.Windows.Forms.DialogResult
        Dim oWeb As Microsoft.SharePoint.SPWeb
        Dim BlnCustom As Boolean

        If optNoPer.Checked Then Return True
        ' Saved site permissions cover either radio, while saved list permissions are enough only
        ' for library-only.
        If Bln_SitePermSaved Or (Bln_ListPermSaved And optLib.Checked) Then Return True
        objMsgResult = Ask("Do you want to apply default security settings? ", Me.Text, MsgBoxStyle.DefaultButton1)
        ' Declining defaults steps the radio down to the level that is saved: site+library with
        ' list permissions saved becomes library-only, and everything else becomes none. The
        ' result is False so the user can review before pressing OK again.
        If objMsgResult = MsgBoxResult.No Then
            If optSitLib.Checked And Bln_ListPermSaved Then
                optLib.Checked = True
            Else
                optNoPer.Checked = True
            End If
            Cursor.Current = Cursors.Default
            Return False
        End If

        If optSitLib.Checked Then
            ' Site-level defaults need the four SPRoleType groups named in the message.
            If CanSetDefaultSecurity() = False Then

                ShowMsg("Unable to set default security settings. " & Chr(13) & Chr(10) & "Ensure the following site groups, used for default mapping of NTFS permissions are available in the site." & Chr(13) & Chr(10) & "    - " & SPRoleType.Administrator.ToString & Chr(13) & Chr(10) & "    - " & SPRoleType.Contributor.ToString & Chr(13) & Chr(10) & "    - " & SPRoleType.Reader.ToString & Chr(13) & Chr(10) & "    - " & SPRoleType.WebDesigner.ToString, Me.Text, MsgBoxStyle.Exclamation)
                Cursor.Current = Cursors.Default
                Return False
            End If
        End If

        blnDoclibCustomPer = False
        blnSiteCustomPer = False

        ' The global flags are set directly when switching to library-only, because here no
        ' GotFocus event on cmdPermissions syncs them.
        If GBln_IsArea = False And optSitLib.Checked Then
            BlnCustom = False
            oWeb = New Microsoft.SharePoint.SPSite(GlobalUrl).OpenWeb
            BlnCustom = oWeb.HasUniquePerm
            oWeb.Close()
            oWeb = Nothing
            If BlnCustom = False Then
                If Ask("The currently connected site inherits parent site permission. Security settings will be applicable for library only. Do you wish to continue?", Me.Text, MsgBoxStyle.DefaultButton1) = MsgBoxResult.Yes Then
                    optLib.Checked = True
                    Gbln_AddPer = True
                    Gbln_AddSitePer = False
                Else
                    Cursor.Current = Cursors.Default
                    Return False
                End If
            End If
        End If

        ' After a switch at the step above optSitLib is no longer checked, so only library
        ' defaults are initialised.
        If optSitLib.Checked Then
            If GBln_IsArea Then
                InitializeAreaPer()
            Else
                InitializeSiteRole()
            End If
        End If
        If optSitLib.Checked Or optLib.Checked Then
            InitializeDocLibPer()
        End If

        ' Runs on every OK that needs default security, whatever BlnSecurityRetrieved says; the
        ' status bar is reset afterwards.
        Call AddPermissions()
        frmMan.ResetStatusBar()
        Return True

    End Function

    ''' <summary>
    ''' Commits the control state into the globals read by the import. Options that are switched off
    ''' also have their collected data discarded, so stale selections cannot be applied.
    ''' </summary>
    Public Sub PopulateDetails()
        Dim objDB As Object

        'Populate the global flags if Metadata is disabled
        If Not ImportMetadataOption.Checked Then
            ' Switching metadata off empties the META_DATA table in the local database at
            ' ThisApp.DBPath. The metadata globals are cleared and both metadata radios disabled,
            ' so that choice is fixed for the rest of this form's life.
            objDB = OpenConnection(ThisApp.DBPath, "", False)
            RunQuery(objDB, "Delete * from META_DATA")
            objDB.Close()
            objDB = Nothing
            GStrMetaDataFileName = ""
            GStrWorkSheetName = ""
            GStrMetaConditions = ""
            GStrMetaActual = ""
            NoMetadataOption.Checked = True
            NoMetadataOption.Enabled = False
            ImportMetadataOption.Enabled = False

            'Remove the references from temp collection if any
            Reset_CollectionValues(False, False)
        End If

        'Populate the global flags if FileProperty CheckBox is value = False
        If IsNothing(ObjFileProp) Then
            ' An empty selection forces the no-properties radio, and an unchecked option drops any
            ' selection.
            NoFilePropertiesOption.Checked = True
        End If
        If Not ImportFilePropertiesOption.Checked Then
            ObjFileProp = Nothing
        End If

        'Populate the global value if date fields are modified

        GStr_CreatedDate = IIf(CreatedDateCheckBox.Checked, "Created", "")
        ' The date globals hold the column name "Created" or "Modified" when the box is ticked,
        ' and an empty string when it is not.
        GStr_ModifiedDate = IIf(ModifiedDateCheckBox.Checked, "Modified", "")

        'Populate the global value if Overwrite/Create version/Don't overwrite is modified
        GBln_Overwrite = OverwriteFileOption.Checked
        GBln_CreateNewVersion = CreateNewVersionOption.Checked

        ' Check-out handling only matters when new versions are created, so otherwise all three
        ' flags return to their defaults.
        If GBln_CreateNewVersion = False Then
            'put default values
            GBln_IfCheckedOutCheckIn = False
            GBln_IfCheckedOutByAnotherUserCancelCheckOut = False
            GBln_IfCheckedOutBySameUserCancelCheckOut = False
        End If

        'Populate the global value if Top - level folders
        GBln_CreateRootFolder = optCreateTopLevelFolders.Checked

        'Populate the global value if Ignore Strucure/Import files in TOP level/ Import files and retain source
        GBln_IgnoreStructure = OptFolderOptionIgnoreStructure.Checked
        ' Subfolders are included for every folder option except importing top-level files only.
        GBln_IncludeSubFolders = (Not (OptFolderOptionTopLevel.Checked))

        'Populate the global flags if Character Mapping CheckBox is false
        GBln_CharMap = ApplyCharacterMappingOption.Checked
        ' A fresh empty collection rather than Nothing keeps later Count checks valid.
        If Not ApplyCharacterMappingOption.Checked Then
            GCln_CharMap = Nothing
            GCln_CharMap = New Collection
        End If


        'Populate the global flag if Permission CheckBox is false
        Gbln_AddPer = False
        Gbln_AddSitePer = False
        ' Same radio-to-flag mapping as cmdPermissions_GotFocus, with both flags False as the
        ' default.
        If optSitLib.Checked Then
            Gbln_AddPer = True
            Gbln_AddSitePer = True
        ElseIf optLib.Checked Then
            Gbln_AddPer = True
            Gbln_AddSitePer = False
        End If

        Gbln_Checkout = optcheckout.Checked

       
    End Sub

    ''' <summary>
    ''' True means "keep the form open": some option is set and the user declined to clear all
    ''' import settings.
    ''' </summary>
    Private Function IsImportSettingsSet() As Boolean
        'Check if metadata or file property option is set
        If ImportMetadataOption.Checked OrElse ImportFilePropertiesOption.Checked OrElse ApplyCharacterMappingOption.Checked _
                                        OrElse optSitLib.Checked OrElse optLib.Checked OrElse optcheckout.Checked Then
            'One of the option is set, Ask message if user want to proceed
            If Ask("This operation will clear all import settings." & Chr(13) & Chr(10) & "Do you wish to proceed?", Nothing, MsgBoxStyle.DefaultButton1) = MsgBoxResult.No Then
                'User clicks NO
                Return True
            End If

        End If
        ' No option is set, or the user agreed to clear them, so closing may proceed.
        Return False
    End Function
#End Region
#End Region

End Class
