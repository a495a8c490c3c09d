' Builds readable summaries of the date-based import rules and the file-overwrite choices from the
' form's check boxes and option buttons, copies those choices into shared global flags before
' saving a scheduled task, and loads an existing task back into the form. Loading reads tblSchMain
' for the task's settings, then tblSchImportDetails for its destination and source paths, both
' keyed by the task name in txtTaskName. LoadTaskMainDetails hands the site URL back through a
' ByRef argument, and LoadSourceAndDestination puts that URL in front of the stored destination.
' Globals filled during loading are later cleared or masked by SaveScheduleDetails when chkImport
' is unticked.
Option Strict Off
Option Explicit On
Imports ADODB
Partial Public Class frmCondImportSet
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Returns "Not specified" when neither date group is ticked. Within a group, StrOr stays empty
    ''' until the first ticked sub-option is written, so only later sub-options get "OR ". For
    ''' example, with only Since and DateRange ticked under creation date, the lines read "- greater
    ''' than equal to ..." and then "- OR greater than equal to ...".
    ''' </summary>
    Private Function GetDateRule() As String
        Dim StrRule As String
        Dim StrOr As String
        StrRule = ""
        StrOr = ""
        If chkCreationDate.Checked = False And chkLMD.Checked = False Then
            GetDateRule = "Not specified"
            Exit Function
        End If
        StrRule = "Import document if " & vbCrLf
        If chkCreationDate.Checked = True Then
            StrRule = StrRule & "File creation date is " & vbCrLf
            If chkCreaLstImp.Checked = True Then
                StrRule = StrRule & "   - not equal to created date during last import." & vbCrLf
                StrOr = "OR "
            End If
            If chkCreaSince.Checked = True Then
                StrRule = StrRule & "   - " & StrOr & "greater than equal to " & DateValue(dtpSince.Value.ToString) & "." & vbCrLf
                StrOr = "OR "
            End If
            If chkCreaDateRange.Checked = True Then
                ' This line ends without vbCrLf, which is why the joiner below starts with one.
                StrRule = StrRule & "   - " & StrOr & "greater than equal to " & DateValue(dtpCreaFrom.Value.ToString) & " and less than equal to " & DateValue(dtpCreaTo.Value.ToString) & "."
            End If
        End If
        If chkLMD.Checked = True And chkCreationDate.Checked = True Then
            ' The joiner between the creation and modification groups is written only when both
            ' groups are ticked, and optAND chooses AND over OR.
            StrRule = StrRule & vbCrLf & IIf(optAND.Checked = True, "AND ", "OR ") & vbCrLf
        End If
        ' Resetting here gives the modified-date group its own OR chain, independent of the
        ' creation-date sub-options.
        StrOr = ""
        If chkLMD.Checked = True Then
            StrRule = StrRule & "File last modified date is " & vbCrLf
            If chkLstImp.Checked = True Then
                StrRule = StrRule & "  - not equal to modified date during last import." & vbCrLf
                StrOr = "OR "
            End If
            If chkModWeek.Checked = True Then
                StrRule = StrRule & "   - " & StrOr & "changed within this week." & vbCrLf
                StrOr = "OR "
            End If
            If chkModMonth.Checked = True Then
                StrRule = StrRule & "   - " & StrOr & "changed within this month." & vbCrLf
                StrOr = "OR "
            End If
            If chkModDateRange.Checked = True Then
                StrRule = StrRule & "   - " & StrOr & "greater than equal to " & DateValue(Me.dtModFrom.Value.ToString) & " and less than equal to " & DateValue(Me.dtModTo.Value.ToString) & "." & vbCrLf
            End If
        End If
        GetDateRule = StrRule
    End Function
    Private Function GetFileOptions() As String
        GetFileOptions = ""
        If optNoOverwrite.Checked = True Then
            GetFileOptions = "Don't overwrite"
        ElseIf optOverWrite.Checked = True Then
            GetFileOptions = "Overwrite"
        Else
            ' This is the new-version case. For the current user, the nested IIf picks leave as
            ' is, then check in, and otherwise cancel checkout. For a different user, anything but
            ' leave as is means cancel checkout.
            GetFileOptions = "Create a new version. If the file is already checked out by" & vbCrLf & " - Current user, " & IIf(optLeaveAsIt.Checked = True, "Leave as is", IIf(optAsNewVer.Checked = True, "Checkin the file and create a new version", "Cancel Checkout the file and create a new version")) & vbCrLf & " - Different user, " & IIf(optOtherAsIs.Checked = True, "Leave as is", "Cancel Checkout the file and create a new version")
        End If
    End Function

    ''' <summary>
    ''' When chkImport is unticked, the metadata and date settings are cleared and the permission
    ''' and checkout flags are ANDed to False. When it is ticked, those flags keep their earlier
    ''' values and are not forced to True.
    ''' </summary>
    Private Function SaveScheduleDetails() As Boolean
        If Me.chkImport.Checked = False Then
            GStr_CreatedDate = ""
            GStr_ModifiedDate = ""
            GStrMetaDataFileName = ""
            GStrWorkSheetName = ""
            ObjFileProp = Nothing
        End If
        Gbln_AddPer = (Gbln_AddPer And Me.chkImport.Checked)
        Gbln_AddSitePer = (Gbln_AddSitePer And Me.chkImport.Checked)
        blnDoclibCustomPer = (blnDoclibCustomPer And Me.chkImport.Checked)
        blnSiteCustomPer = (blnSiteCustomPer And Me.chkImport.Checked)
        Gbln_Checkout = (Gbln_Checkout And Me.chkImport.Checked)
        GBln_Overwrite = Me.optOverWrite.Checked
        GBln_CreateNewVersion = Me.optNewVersion.Checked
        ' The checked-out handling flags matter only in new-version mode, so they are forced to
        ' False otherwise.
        If GBln_CreateNewVersion = False Then
            GBln_IfCheckedOutCheckIn = False
            GBln_IfCheckedOutByAnotherUserCancelCheckOut = False
            GBln_IfCheckedOutBySameUserCancelCheckOut = False
        Else
            GBln_IfCheckedOutCheckIn = Me.optAsNewVer.Checked
            GBln_IfCheckedOutByAnotherUserCancelCheckOut = Me.optOtherCancelCO.Checked
            GBln_IfCheckedOutBySameUserCancelCheckOut = Me.optSameUserCancelCO.Checked
        End If
        GBln_CreateRootFolder = Me.ChkRootFolder.Checked
        ' Subfolders are included whenever the top-files-only option is not selected.
        GBln_IncludeSubFolders = Not Me.OptTopFiles.Checked
        GBln_IgnoreStructure = Me.OptVersion.Checked
        ' The result is whatever the shared Functions.SaveScheduleDetails returns. MBlnIsCreate is
        ' passed through to tell it whether this is a new task.
        SaveScheduleDetails = Functions.SaveScheduleDetails(Me, Me.txtTaskName.Text, MBlnIsCreate, True)
    End Function

    ''' <summary>
    ''' If the recordset is Nothing or empty, the method returns early and leaves the ByRef outputs
    ''' untouched. Because the handler uses Resume Next, a failing field read is logged and loading
    ''' carries on with the next statement.
    ''' </summary>
    Private Sub LoadTaskMainDetails(ByRef AobjCn As Object, ByRef AstrSiteURL As String, ByRef AblnCondApplied As Boolean, ByRef AblnMetaDataCondApplied As Boolean)
        On Error GoTo ErrLoadTaskMainDetails
        Dim ObjRs As Object

1:      ObjRs = OpenRecordSet("select * from tblSchMain where Sch_TaskName=" & Quotes(txtTaskName.Text), AobjCn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic, False)
2:      If IsNothing(ObjRs) = True Then Exit Sub
3:      If ObjRs.eof = True Then
            Log_Error(Me.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, "", "DOCKIT", "No records found: " & ObjRs.Source, "")
4:          ObjRs.close()
5:          ObjRs = Nothing
            Exit Sub
        End If
        AstrSiteURL = ObjRs.Fields("Sch_SiteUrl").Value
        GlobalUrl = AstrSiteURL
        ' GStrUrl keeps the site URL up to, but not including, its last slash. For example,
        ' "a/b/c" gives "a/b".
        GStrUrl = Mid(GlobalUrl, 1, InStrRev(GlobalUrl, "/") - 1)
        GBln_IsArea = ObjRs.Fields("Sch_IsArea").Value
        blnMeetingWs = ObjRs.Fields("Sch_IsMeetingWs").Value
        GStrMetaDataFileName = ObjRs.Fields("Sch_MetaDataFileName").Value
        GStrWorkSheetName = ObjRs.Fields("Sch_SheetName").Value
        GStr_CreatedDate = ObjRs.Fields("Sch_CreateDate").value.ToString
        GStr_ModifiedDate = ObjRs.Fields("Sch_ModDate").value.ToString
        Gbln_AddPer = ObjRs.Fields("Sch_IsSecAssign").Value
        Gbln_AddSitePer = ObjRs.Fields("Sch_IsSiteSecAssign").Value
        blnDoclibCustomPer = ObjRs.Fields("Sch_IsCusLibSec").Value
        blnSiteCustomPer = ObjRs.Fields("Sch_IsCusSiteSec").Value
        Gbln_Checkout = ObjRs.Fields("Sch_IsCheckOut").Value
        AblnCondApplied = ObjRs.Fields("Sch_IsCondApplied").Value
        AblnMetaDataCondApplied = ObjRs.Fields("Sch_IsMetaCondApplied").Value
        ' No-overwrite is selected first as the default, so a row with neither stored flag True
        ' shows no-overwrite.
        optNoOverwrite.Checked = True
        If ObjRs.Fields("Sch_IsOverWrite").value = True Then
            optOverWrite.Checked = True
        End If
        If ObjRs.Fields("Sch_IsNewVersion").value = True Then
            optNewVersion.Checked = True
        End If
        If ObjRs.Fields("Sch_IfCheckoutCheckin").value = True Then
            optAsNewVer.Checked = True
        End If
        optOtherCancelCO.Checked = ObjRs.Fields("Sch_IfCheckoutByDiffUserCancelCO").value
        optSameUserCancelCO.Checked = ObjRs.Fields("Sch_IfCheckoutBySameUserCancelCO").value
        optYes.Checked = (ObjRs.Fields("Sch_IsDelete").value = True)
        GStrDateFormat = ObjRs.Fields("MStrDateFormat").Value
        ChkRootFolder.Checked = ObjRs.Fields("IsCreateRootFolder").Value
        ' Top-files-only is the default, and OptAll replaces it only when the stored flag is True.
        OptTopFiles.Checked = True
        OptAll.Checked = ObjRs.Fields("IsIncludeSubFolders").Value
        OptVersion.Checked = ObjRs.Fields("IsIgnoreStructure").Value
6:      ObjRs.close()
7:      ObjRs = Nothing
        If AblnMetaDataCondApplied = True Then
            OptMetadataFilter.Checked = True
        Else
            OptNoMetadataFilter.Checked = True
        End If

        ' The box is ticked when any import-related setting was loaded. These are the same values
        ' SaveScheduleDetails clears or masks when the box is unticked.
        chkImport.Checked = (GStrMetaDataFileName <> "") Or (GStr_CreatedDate <> "") Or (GStr_ModifiedDate <> "") Or Gbln_Checkout Or Gbln_AddPer Or Gbln_AddSitePer

        Exit Sub
ErrLoadTaskMainDetails:
        ' Err.Erl reports the most recent numbered label reached before the error, so it
        ' identifies which step failed.
        Log_Error(Me.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        Resume Next
    End Sub

    ''' <summary>
    ''' The destination and library name are taken from the first matching row only, and each row's
    ''' I_Path is added to lstSource. The site URL and I_Dest are joined with no separator added.
    ''' </summary>
    Private Sub LoadSourceAndDestination(ByRef AobjCn As Object, ByVal AstrSiteURL As String)
        On Error GoTo ErrLoadSourceAndDestination
        Dim ObjRs As Object
1:      ObjRs = OpenRecordSet("select * from tblSchImportDetails where Sch_TaskName=" & Quotes(txtTaskName.Text), AobjCn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic, False)
2:      If IsNothing(ObjRs) = True Then Exit Sub
3:      If ObjRs.eof = True Then
            Log_Error(Me.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, "", "DOCKIT", "No records found: " & ObjRs.Source, "")
4:          ObjRs.Close()
5:          ObjRs = Nothing
            Exit Sub
        End If
        Me.lstSource.Items.Clear()
        ' Any separator between the site URL and the folder must already be part of the stored
        ' I_Dest.
        txtDest.Text = AstrSiteURL & ObjRs.Fields("I_Dest").Value
        Me.strFolderUrl = ObjRs.Fields("I_Dest").Value
        Me.strLibName = ObjRs.Fields("I_LibName").Value
        Do While ObjRs.eof = False
            lstSource.Items.Add(ObjRs.Fields("I_Path").Value)
            ObjRs.MoveNext()
        Loop
6:      ObjRs.Close()
7:      ObjRs = Nothing
        Exit Sub
ErrLoadSourceAndDestination:
        Log_Error(Me.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        Resume Next
    End Sub

End Class
