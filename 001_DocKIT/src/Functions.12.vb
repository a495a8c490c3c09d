' Holds scheduler helpers: uppercase English day and month names from 1-based numbers, deletion of
' a task through a late-bound job scheduler COM object, and saving a scheduled task's settings to
' the scheduler database. SaveScheduleDetails drives the save: it calls SaveTask, calls
' ClearTaskData for the task name, opens one connection and passes it to SaveTaskMainDetails, the
' form's condition saver and, when creating, a fixed sequence of detail savers such as
' SaveTaskDistLibDet. Most values written come from module-level globals rather than parameters,
' so those globals must be filled before the save is called. The savers shown log errors through
' Log_Error and report failure as False.
#Region "Namespaces"
Option Explicit On

Imports DocKIT.Constants
Imports DocKITImportLib

#End Region

Partial Module Functions

#Region "Declarations"

#Region "Variables in schedule"

    'Following variables are used to set selected option from Scheduler Screen
#End Region

#End Region

#Region "Generate FileNames"

    ''' <summary>
    ''' Numbering runs Sunday = 1 through Saturday = 7, as Weekday returns with its default first
    ''' day; for example 4 gives WEDNESDAY. A value outside 1 to 7 matches no case and the function
    ''' returns Nothing.
    ''' </summary>
    Public Function GetWeekDayName(ByVal AIWeekDay As Integer) As String
        Select Case AIWeekDay
            Case 1
                Return "SUNDAY"
            Case 2
                Return "MONDAY"
            Case 3
                Return "TUESDAY"
            Case 4
                Return "WEDNESDAY"
            Case 5
                Return "THURSDAY"
            Case 6
                Return "FRIDAY"
            Case 7
                Return "SATURDAY"
        End Select
    End Function

    ''' <summary>
    ''' Maps 1 to 12 onto month names, for example 10 gives OCTOBER; any other value matches no case
    ''' and returns Nothing.
    ''' </summary>
    Public Function GetMonthName(ByVal AIMonth As Integer) As String
        Select Case AIMonth
            Case 1
                Return "JANUARY"
            Case 2
                Return "FEBRUARY"
            Case 3
                Return "MARCH"
            Case 4
                Return "APRIL"
            Case 5
                Return "MAY"
            Case 6
                Return "JUNE"
            Case 7
                Return "JULY"
            Case 8
                Return "AUGUST"
            Case 9
                Return "SEPTEMBER"
            Case 10
                Return "OCTOBER"
            Case 11
                Return "NOVEMBER"
            Case 12
                Return "DECEMBER"
        End Select
    End Function

    ''' <summary>
    ''' Returns True whenever no error was raised, including when the task does not exist and
    ''' nothing is deleted; any COM failure, such as CreateObject failing, jumps to the handler and
    ''' gives False.
    ''' </summary>
    Public Function DeleteTask(ByVal AstrTaskName As String) As Boolean
        On Error GoTo ErrHandler
        Dim ObjJob As Object

        ObjJob = CreateObject("VSSSCHEDULEMGR.JobScheduler")
        ' The handle is set before TaskExists and DeleteTask so both calls act on the same
        ' configured scheduler object.
        ObjJob.ScheduleHandle = "VSSSCHEDULEMGRLIB_1286"

        If TaskExists(AstrTaskName, ObjJob) Then
            ObjJob.DeleteTask(AstrTaskName)
        End If


' The success path falls through into this label, so the Err.Number test decides the result for
' both paths.
ErrHandler:
        ObjJob = Nothing
        If Err.Number = 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Returns False as soon as any save step fails; the connection opened here is shared by every
    ''' step and closed on both the success and failure exits.
    ''' </summary>
    Public Function SaveScheduleDetails(ByRef AFrm As Object, ByVal AStrTaskName As String, ByVal ABlnCreate As Boolean, ByVal ABlnIsCondImport As Boolean) As Boolean

        On Error GoTo ErrHandler

        Dim LObjCn As Object

        '********** Save Task come here
        If SaveTask(AFrm, ABlnCreate) = False Then
            Return False
        End If
        ' Editing an existing task from the settings form stops after SaveTask, so ClearTaskData
        ' is not called and no database rows are written.
        If ABlnCreate = False And AFrm.name = "frmSchSetting" Then
            Return True ' Returning here
        End If
        ' Runs before the connection opens and before any row is inserted for this task name.
        ClearTaskData(AStrTaskName, False)

        LObjCn = OpenConnection(ThisApp.SchedulerDBPath, "", False)
        If SaveTaskMainDetails(AFrm, LObjCn, AStrTaskName, ABlnIsCondImport) = False Then
            GoTo CloseCnFail
        End If

        ' Only the conditional import form saves conditions, through its own late-bound
        ' SaveTaskConditions method on the same connection.
        If AFrm.name = "frmCondImportSet" Then
            If AFrm.SaveTaskConditions(LObjCn, AStrTaskName) = False Then
                GoTo CloseCnFail
            End If
        End If
        ' Detail tables are written only when creating; otherwise just the main row, plus
        ' conditions for the conditional import form, is saved.
        If ABlnCreate = True Then
            If SaveTaskDistLibDet(LObjCn, AStrTaskName) = False Then
                GoTo CloseCnFail
            End If
            If SaveTaskNewLibDet(LObjCn, AStrTaskName) = False Then
                GoTo CloseCnFail
            End If
            If SaveTaskImportDetails(LObjCn, AStrTaskName, ABlnIsCondImport) = False Then
                GoTo CloseCnFail
            End If
            If SaveTaskCharMap(LObjCn, AStrTaskName) = False Then
                GoTo CloseCnFail
            End If
            If SaveTaskMetaData(LObjCn, AStrTaskName) = False Then
                GoTo CloseCnFail
            End If
            If SaveTaskOptionalValues(LObjCn, AStrTaskName) = False Then
                GoTo CloseCnFail
            End If
            If SaveTaskFileProperties(LObjCn, AStrTaskName) = False Then
                GoTo CloseCnFail
            End If
            If SaveTaskSiteAreaSecurity(LObjCn, AStrTaskName) = False Then
                GoTo CloseCnFail
            End If
            If SaveTaskLibSecurity(LObjCn, AStrTaskName) = False Then
                GoTo CloseCnFail
            End If
        End If
        LObjCn.Close()
        LObjCn = Nothing
        Return True
' Shared failure exit; errors are suppressed so closing a connection that is unopened or in a
' failed state cannot raise again.
CloseCnFail:
        On Error Resume Next
        If Not LObjCn Is Nothing Then LObjCn.Close()
        LObjCn = Nothing
        Return False
ErrHandler:
        Call Log_Error(Name, CStr(System.Reflection.MethodInfo.GetCurrentMethod.Name), CStr(Erl), CStr(Err.Number), Err.Description, "")
        ' Resume clears the error state and continues at the cleanup label, so the function
        ' returns False after logging.
        Resume CloseCnFail

    End Function

    '-- If TaskName already exist in Task Master Table then remove this Task
    Private Function SaveTaskMainDetails(ByVal AFrm As Object, ByRef AObjCn As Object, ByVal AStrTaskName As String, ByVal ABlnIsCondImport As Boolean) As Object
        On Error GoTo ErrHandler
        ' Writes one new row to tblSchMain. The WHERE 1=2 query returns no rows and serves only to
        ' give AddNew the table's columns. When GBln_CreateNewVersion is False the three checkout
        ' handling flags are stored as False whatever their globals hold.
        Dim LObjRs As Object
1:      LObjRs = OpenRecordSet("Select * from " & "tblSchMain" & " Where 1=2", AObjCn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic, False)
2:      LObjRs.AddNew()
3:      LObjRs("Sch_TaskName").Value = AStrTaskName
4:      LObjRs("Sch_SiteUrl").Value = GlobalUrl
5:      LObjRs("Sch_IsArea").Value = GBln_IsArea
6:      LObjRs("Sch_IsMeetingWs").Value = blnMeetingWs
7:      LObjRs("Sch_IsNewLib").Value = (GobjNewLibraries.Count > 0)
8:      LObjRs("Sch_CreateColumn").Value = GStrMetaDataFileName <> ""
9:      LObjRs("Sch_MetaDataFileName").Value = GStrMetaDataFileName
10:     LObjRs("Sch_SheetName").Value = GStrWorkSheetName
11:     LObjRs("Sch_CreateDate").Value = GStr_CreatedDate
12:     LObjRs("Sch_ModDate").Value = GStr_ModifiedDate
13:     LObjRs("Sch_IsSecAssign").Value = Gbln_AddPer
14:     LObjRs("Sch_IsSiteSecAssign").Value = Gbln_AddSitePer
15:     LObjRs("Sch_IsCusLibSec").Value = blnDoclibCustomPer
16:     LObjRs("Sch_IsCusSiteSec").Value = blnSiteCustomPer
17:     LObjRs("Sch_IsCheckOut").Value = Gbln_Checkout
18:     LObjRs("Sch_IsCondSchedule").Value = ABlnIsCondImport
        ' The condition fields that follow are set only when ABlnIsCondImport is True;
        ' Sch_IsMetaCondApplied needs both form checkboxes checked and a non-empty
        ' GStrMetaConditions, otherwise it stores False.
        LObjRs("MStrDateFormat").Value = GStrDateFormat

        '*********** For Condition Import Files ********************************
        If ABlnIsCondImport Then
19:         LObjRs("Sch_IsCondApplied").Value = AFrm.IsConditionApplied
20:         If AFrm.chkImport.Checked = True And AFrm.OptMetadataFilter.Checked = True And GStrMetaConditions <> "" Then
21:             LObjRs("Sch_IsMetaCondApplied").Value = True
            Else
22:             LObjRs("Sch_IsMetaCondApplied").Value = False
            End If
32:         LObjRs("Sch_IsNeedBackUp").Value = AFrm.chkCreaLstImp.Checked Or AFrm.chkLstImp.Checked
33:         LObjRs("Sch_IsDelete").Value = AFrm.optYes.Checked
        End If
23:     LObjRs("Sch_IsOverWrite").Value = GBln_Overwrite
24:     LObjRs("Sch_IsNewVersion").value = GBln_CreateNewVersion
25:     If GBln_CreateNewVersion = False Then
26:         LObjRs("Sch_IfCheckoutCheckin").value = False
27:         LObjRs("Sch_IfCheckoutByDiffUserCancelCO").value = False
28:         LObjRs("Sch_IfCheckoutBySameUserCancelCO").value = False
        Else
29:         LObjRs("Sch_IfCheckoutCheckin").value = GBln_IfCheckedOutCheckIn
30:         LObjRs("Sch_IfCheckoutByDiffUserCancelCO").value = GBln_IfCheckedOutByAnotherUserCancelCheckOut
31:         LObjRs("Sch_IfCheckoutBySameUserCancelCO").value = GBln_IfCheckedOutBySameUserCancelCheckOut
        End If
        LObjRs("IsCreateRootFolder").Value = GBln_CreateRootFolder
        LObjRs("IsIncludeSubFolders").Value = GBln_IncludeSubFolders
        LObjRs("IsIgnoreStructure").Value = GBln_IgnoreStructure
43:     LObjRs.Update()
44:     LObjRs.Close()
45:     LObjRs = Nothing
        Return True
ErrHandler:
        ' The numeric line labels make Erl report the failing step, for example 19 if reading the
        ' form's IsConditionApplied fails.
        Call Log_Error(Name, CStr(System.Reflection.MethodInfo.GetCurrentMethod.Name), CStr(Erl), CStr(Err.Number), Err.Description, "")
        Resume CloseRsFail
' Reached only through Resume; closes the recordset with errors ignored and reports failure.
CloseRsFail:
        On Error Resume Next
        CloseRecordSet(LObjRs)
        Return False
    End Function

    ''' <summary>
    ''' Inserts one tblSchDistLibDet row per entry in GobjDistinctLibraries, holding the task name,
    ''' library name and IsNew flag; an empty collection writes no rows and still returns True.
    ''' </summary>
    Private Function SaveTaskDistLibDet(ByRef AObjCn As Object, ByVal AStrTaskName As String) As Object
        On Error GoTo ErrHandler
        Dim LObjRs As Object

1:      LObjRs = OpenRecordSet("Select * from " & "tblSchDistLibDet" & " Where 1=2", AObjCn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic, False)
2:      For Each LObjDistLib As DataDefinitions.DistinctLibrary In GobjDistinctLibraries
3:          LObjRs.AddNew()
4:          LObjRs("Sch_TaskName").value = AStrTaskName
5:          LObjRs("DL_Name").value = LObjDistLib.Name
6:          LObjRs("DL_IsNew").value = LObjDistLib.IsNew
7:          LObjRs.Update()
        Next
8:      LObjRs.Close()
9:      LObjRs = Nothing
        Return True
ErrHandler:
        ' Logs and returns False; rows already updated before the error are not removed here.
        Call Log_Error(Name, CStr(System.Reflection.MethodInfo.GetCurrentMethod.Name), CStr(Erl), CStr(Err.Number), Err.Description, "")
        Return False


    End Function

#End Region

End Module
