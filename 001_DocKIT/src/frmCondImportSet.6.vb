' Handles the conditional import settings of a scheduled task form. It reads a task's saved
' settings from the scheduler database into the controls, checks the controls, and writes the
' chosen date, file-type and metadata conditions as one new row of tblSchCondSet. Shared values
' such as GStrMetaConditions, GStrMetaActual and GStrFileType carry filter choices between
' loading, checking and saving. ValidateCntl may switch a filter option to its no-filter choice,
' which changes what SaveTaskConditions then writes. Source paths typed by the user are checked
' and added to the source list.
Imports System.IO
Imports ADODB
Partial Public Class frmCondImportSet
    Inherits System.Windows.Forms.Form

#Region " Global Variables "

#End Region

#Region " Controls "

#End Region

#Region " Conditional Settings "
    ''' <summary>
    ''' Loads an existing task's settings through one scheduler database connection.
    ''' LoadTaskMainDetails fills the task name and the last-import and last-week flags by
    ''' reference. LoadSourceAndDestination needs that name, so it must run after
    ''' LoadTaskMainDetails, and every loader shares the same open connection.
    ''' </summary>
    Private Sub LoadTaskSettings()
        On Error GoTo ErrHandler
        Dim LBlnLastImport As Boolean = False
        Dim LBlnLastWeek As Boolean = False
        Dim LStrTaskname As String = ""
        Dim LObjCn As Object
1:      LObjCn = OpenConnection(ThisApp.SchedulerDBPath, "", False)
        LoadTaskMainDetails(LObjCn, LStrTaskname, LBlnLastImport, LBlnLastWeek)
        LoadSourceAndDestination(LObjCn, LStrTaskname)
        LoadFileProperties(LObjCn)
        LoadCharacterMapping(LObjCn)

        ' Field details are loaded only when a metadata file name is already set.
        If GStrMetaDataFileName <> "" Then
            LoadFieldDetails(LObjCn)
        End If
        ' Cleared before the conditional load so that a value left from an earlier task cannot
        ' reach ValidateCntl or SaveTaskConditions. When neither flag is set, it stays empty.
        GStrMetaConditions = ""
        If LBlnLastImport = True Or LBlnLastWeek = True Then
            LoadConditions(LObjCn)
        End If
        chkImport.Enabled = False
        cmdImpSet.Enabled = False
        LObjCn.Close()
        LObjCn = Nothing
        GC.Collect()
        Exit Sub
ErrHandler:
        Log_Error(Me.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        ' The remaining load steps are skipped and the connection is released.
        If Not LObjCn Is Nothing Then
            If LObjCn.State = ADODB.ObjectStateEnum.adStateOpen Then LObjCn.Close()
            LObjCn = Nothing
        End If
    End Sub

    ''To Save the Task Conditions for Edit mode of Import
    Public Function SaveTaskConditions(ByRef AObjCn As Object, ByVal AStrTaskName As String) As Object
        'To save Task Main details Condition Tables.....
        On Error GoTo ErrHandler
        ' The Where 1=2 query returns the table's columns but no rows, so AddNew inserts one fresh
        ' row for the task rather than changing an existing one. The numbered labels let Err.Erl
        ' in the handler report the last label reached before a failure.
        Dim LObjRs As Object
1:      LObjRs = OpenRecordSet("Select * from tblSchCondSet Where 1=2", AObjCn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic, False)
2:      LObjRs.AddNew()
3:      LObjRs("Sch_TaskName").value = AStrTaskName
4:      If OptMetadataFilter.Checked = True And (Not GStrMetaConditions = "") Then
5:          LObjRs("Con_MetaDataSettings").value = GStrMetaConditions
6:          LObjRs("Con_MetaDataActual").Value = GStrMetaActual
        Else
7:          LObjRs("Con_MetaDataSettings").value = ""
8:          LObjRs("Con_MetaDataActual").value = ""
        End If

9:      LObjRs("Con_FileTypes").value = IIf(OptFileTypeFilter.Checked = True, GStrFileType, "")

        ' Both rule flags are always written. The detail columns below are written only under
        ' their checked rules, so options that are not checked leave their columns unassigned in
        ' the new row.
        LObjRs("CreatedDateRule").Value = chkCreationDate.Checked
        LObjRs("ModifiedDateRule").Value = chkLMD.Checked

        If chkCreationDate.Checked = True Then
            LObjRs("CreatedDateLastImport").Value = chkCreaLstImp.Checked
            If chkCreaSince.Checked = True Then
                ' The picked local date is stored, as the import compares it with the files'
                ' local times.
                LObjRs("CreatedDateSince").Value = dtpSince.Value.Date
            End If
            ' Range bounds keep only the date part of each picker, so any time of day in the
            ' picker is dropped.
            If chkCreaDateRange.Checked = True Then
60:             LObjRs("CreatedDateRangeMin").Value = dtpCreaFrom.Value.Date
61:             LObjRs("CreatedDateRangeMax").Value = dtpCreaTo.Value.Date
            End If
            ' The AND choice linking the created and modified rules is saved only when both rules
            ' are on.
            If chkLMD.Checked = True Then
                LObjRs("IsAnd").Value = optAND.Checked
            End If
        End If

        If chkLMD.Checked = True Then
            LObjRs("ModifiedDateLastImport").Value = chkLstImp.Checked
            LObjRs("ModifiedDateLastWeek").Value = chkModWeek.Checked
            LObjRs("ModifiedDateLastMonth").Value = chkModMonth.Checked
            If chkModDateRange.Checked = True Then
                LObjRs("ModifiedDateRangeMin").Value = dtModFrom.Value.Date
                LObjRs("ModifiedDateRangeMax").Value = dtModTo.Value.Date
            End If
        End If
13:     LObjRs.Update()
14:     LObjRs.Close()
15:     LObjRs = Nothing
        ' True marks success. The handler logs the error, closes the recordset and returns False,
        ' so a caller can test the result.
        Return True
ErrHandler:
        Log_Error(Me.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        CloseRecordSet(LObjRs)
        Return False
    End Function


    ''To fill the Item Collection when Metadata Filter is selected
    Private Sub FillItemsAddedForImport()
        ' Runs only once. When GobjItems already holds entries, nothing is added, so repeated
        ' calls create no duplicates.
        If GobjItems.Count <> 0 Then
            Exit Sub
        End If
        ' Every source list entry is added with the same strFolderUrl and strLibName.
        GobjDistinctLibraries.Add(MstrLibinternalName, False)
        Dim LStrItem As String
        For Each LStrItem In lstSource.Items
            GobjItems.Add(LStrItem, strFolderUrl, strLibName)
        Next
    End Sub

    ''To check whether any conditions were applied
    Public Function IsConditionApplied() As Boolean
        ' Reports a condition when the created-date rule, the modified-date rule or the file-type
        ' filter is chosen, tested in that order. The metadata filter option is not tested here.
        If chkCreationDate.Checked = True Then
            Return True
        ElseIf chkLMD.Checked = True Then
            Return True
        ElseIf OptFileTypeFilter.Checked = True Then
            Return True
        Else
            Return False
        End If
    End Function


    ''To Validate the Controls on the Form
    Private Function ValidateCntl() As Boolean
        ' Each failed check switches to the tab holding the control, focuses it, shows a message
        ' and returns False, so the user sees only the first problem found. The handler logs the
        ' error and resumes at the statement after the failing one.
        On Error GoTo ErrHandler
        Dim LIntI As Integer
        Dim LBlnChecked As Boolean

        Dim LStrErrorMsg As String
        ' Source and destination are required only when a new task is being created.
        If MBlnIsCreate Then
            If lstSource.Items.Count = 0 Then         'Checks whether atleast one item Is selected In Source ListBox
                tabSchSet.SelectedTab = tabTask
                cmdSource.Focus()
                ShowMsg("No folder(s) selected in Source. Click 'Add' to specify a source folder from where you wish to import files.", Me.Text, MessageBoxIcon.Information)
                Return False
            End If
            If txtDest.Text.Trim = "" Then          'Checks whether a Destination Library Is selected
                tabSchSet.SelectedTab = tabTask
                cmdDest.Focus()
                ShowMsg("No Destination is specified. Click 'Browse' to specify a destination library or a folder within a library.", Me.Text, MessageBoxIcon.Information)
                Return False
            End If
        End If
        If chkCreationDate.Checked = True And (chkCreaLstImp.Checked = False And chkCreaSince.Checked = False And chkCreaDateRange.Checked = False) Then
            'Checks whether Atleast one Condition Item Is selected under Creation Date
            tabSchSet.SelectedTab = tabRule
            chkCreationDate.Focus()
            ShowMsg("No Created date condition specified. Select atleast one created date condition.", Me.Text, MessageBoxIcon.Information)
            Return False
        Else
            ' The range check runs whenever the From picker is enabled. DateValue on the string
            ' form drops the time part, so equal days pass; From 10 March with To 9 March fails.
            If dtpCreaFrom.Enabled = True Then
                If DateValue(dtpCreaFrom.Value.ToString) > DateValue(dtpCreaTo.Value.ToString) Then
                    tabSchSet.SelectedTab = tabRule
                    dtpCreaTo.Focus()
                    ShowMsg("'From' date should be less than 'To' date.", Me.Text, MessageBoxIcon.Information)
                    Return False
                End If
            End If
        End If
        If chkLMD.Checked = True And (chkLstImp.Checked = False And chkModWeek.Checked = False And chkModMonth.Checked = False And chkModDateRange.Checked = False) Then
            'Checks whether Atleast one Condition Item Is selected under Modification Date
            tabSchSet.SelectedTab = tabRule
            chkLMD.Focus()
            ShowMsg("No Modified date condition specified. Select atleast one modified date condition.", Me.Text, MessageBoxIcon.Information)
            Return False
        Else
            If dtModFrom.Enabled = True Then
                If DateValue(dtModFrom.Value.ToString) > DateValue(dtModTo.Value.ToString) Then
                    tabSchSet.SelectedTab = tabRule
                    dtModTo.Focus()
                    ShowMsg("'From' date should be less than 'To' date.", Me.Text, MessageBoxIcon.Information)
                    Return False
                End If
            End If
        End If

        ' With no file types picked, No stops the save, while Yes switches to the no-filter option
        ' so that SaveTaskConditions writes an empty file-type value.
        If OptFileTypeFilter.Checked = True And GStrFileType = "" Then
            tabSchSet.SelectedTab = tabRule
            cmdFilter.Focus()
            If Ask("No file type filter specified." & vbCrLf & vbCrLf & "Do you wish to proceed without file type filter?", Me.Text, MessageBoxDefaultButton.Button1) = DialogResult.No Then
                Return False
            End If
            OptNoFileTypeFilter.Checked = True
        End If
        ' Same choice for the metadata filter: Yes switches to no metadata filter, so empty
        ' metadata columns are saved.
        If OptMetadataFilter.Checked = True And GStrMetaConditions = "" Then
            tabSchSet.SelectedTab = tabRule
            cmdMetaFilter.Focus()
            If Ask("No metadata filter specified." & vbCrLf & vbCrLf & "Do you wish to proceed without metadata filter?", Me.Text, MessageBoxDefaultButton.Button1) = DialogResult.No Then
                Return False
            End If
            OptNoMetadataFilter.Checked = True
        End If
        'Checks whether Run As is selected.
        If txtRunAs.Text.Trim = "" Then
            tabSchSet.SelectedTab = tabSchedule
            txtRunAs.Focus()
            ShowMsg("User Name (Run As) is not specified. Enter the user name (domain\username) context to run the task.", Me.Text, MessageBoxIcon.Information)
            Return False
        End If

        'Checks whether given task name Is valid
        If MBlnIsCreate Then
            ' The trimmed name is written back, so the text box holds exactly the name that
            ' IsValidTask checks.
            txtTaskName.Text = Trim(txtTaskName.Text)
            If IsValidTask(txtTaskName.Text, LObjScheduler, LStrErrorMsg) = False Then
                tabSchSet.SelectedTab = tabTask
                txtTaskName.Focus()
                ShowMsg(LStrErrorMsg, Me.Text, MessageBoxIcon.Information)
                Return False
            End If
        End If
        'Checks whether the schedule Is valid
        Select Case cboScheduleTask.Text
            Case "Monthly"
                ' Monthly schedules are judged by ValidDayofMonth; only the tab switch happens
                ' here.
                If ValidDayofMonth(Me) = False Then
                    tabSchSet.SelectedTab = tabSchedule
                    Return False
                End If
            Case "Weekly"
                ' A weekly schedule needs at least one checked box in chkday. The loop scans every
                ' entry without stopping early.
                LBlnChecked = False
                For LIntI = 0 To CInt((chkday.Count) - 1)
                    If chkday(LIntI).Checked = True Then
                        LBlnChecked = True
                    End If
                Next
                If LBlnChecked = False Then
                    tabSchSet.SelectedTab = tabSchedule
                    ShowMsg("Invalid weekly task. Ensure one or more days are checked.", Me.Text, MessageBoxIcon.Exclamation)
                    Return False
                End If
        End Select
        Return True
ErrHandler:
        Log_Error(Me.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        Resume Next
    End Function
#End Region


#Region " Methods "
    ''To reset the controls if no items are there in the Items Listbox
    Private Sub CheckFolderOptions()
        ' Tab stop and the Remove button follow whether the source list has entries, so an empty
        ' list is neither tabbed into nor removed from.
        lstSource.TabStop = (lstSource.Items.Count > 0)
        cmdRemove.Enabled = (lstSource.Items.Count > 0)
    End Sub
#End Region

    ''' <summary>
    ''' Adds a typed source path only if it is not empty, is at most 255 characters after trimming,
    ''' is not already listed, and is already a full, normalized path.
    ''' </summary>
    Private Sub cmdAddDirect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddDirect.Click
        Dim sDirectPath As String = txtSourceDirect.Text.Trim
        Dim sNormalizePath As String = ""
        If (sDirectPath.Trim() = String.Empty) Then
            MessageBox.Show("Source should not be empty", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub

        ElseIf sDirectPath.Trim.Length > 255 Then
            MessageBox.Show("Source should not exceed 255 characters", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        If lstSource.Items.Contains(sDirectPath.Trim) Then
            MessageBox.Show("Source is already added", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' Contains matches only the exact text, while FindStringExact ignores case, so C:\Data is
        ' also refused when c:\data is listed.
        If lstSource.FindStringExact(sDirectPath.Trim) <> -1 Then
            MessageBox.Show("Source is already added", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        Try
            ' GetFullPath resolves relative parts against the current directory. Only input equal
            ' to its own full form, ignoring case, is accepted. For example, Docs or C:\A\..\B
            ' expands to a different string and is reported as an invalid path.
            sNormalizePath = Path.GetFullPath(sDirectPath)
            If (String.Compare(sDirectPath, sNormalizePath, True) = 0) Then
                lstSource.Items.Add(sDirectPath)
                CheckFolderOptions()
                ' Selecting the text lets the user type the next path straight over it.
                txtSourceDirect.SelectAll()
                Exit Sub
            End If
            MessageBox.Show("Invalid path", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Catch ex As Exception
            ' Errors raised by GetFullPath, such as for a path with illegal characters, are shown
            ' to the user rather than logged.
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

End Class
