' Provides grid column-sort helpers and helpers for tasks held by a late-bound scheduler object.
' InitSort must run on a grid before DoSort, because it seeds each column's ColData with 1 or 3,
' and DoSort reads that value on each click to decide the next sort direction. The task helpers
' find a task by name and treat any error from the scheduler as "absent" or "disabled". A task's
' enabled state lives in its flag string, which marks it disabled when the string contains
' DISABLE_JOB. SetDefaultSchedule resets the shared schedule globals and the given form's controls
' to their starting values.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports System.IO.Ports
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Module Functions

    Public Sub DoSort(ByVal Grd As AxVSFlex7.AxVSFlexGrid, ByVal CurrCol As Integer)
        ' On any error the failure is logged and execution resumes at the next statement, so one
        ' failing step does not stop the remaining icon and sort updates.
        On Error GoTo ErrFailed

        Dim LoopIndex As Integer

        With Grd
            'Clear All the sorting icons
            For LoopIndex = 0 To .Cols - 1
                ' Blanks every header picture first, so only the clicked column shows an arrow
                ' afterwards.
                .set_Cell(VSFlex7.CellPropertySettings.flexcpPicture, 0, LoopIndex, , , VB6.ImageToIPicture(modStartup.frmMan.PictNone.Image))
            Next LoopIndex

            'Now set the Sort Icons and the corresponding
            'to indicate that the sort order for a particular column
            'The interactive sorts
            Select Case .ColData(CurrCol)
                ' ColData holds the direction the next click will use. A value of 1 or 3 sorts
                ' ascending and stores 2, so the following click on the same column sorts
                ' descending and stores 1 again.
                Case 1, 3
                    .ColData(CurrCol) = 2
                    .Sort = VSFlex7.SortSettings.flexSortGenericAscending
                    .set_Cell(VSFlex7.CellPropertySettings.flexcpPicture, 0, CurrCol, , , VB6.ImageToIPicture(modStartup.frmMan.PictAsc.Image))

                Case 2, 4
                    .ColData(CurrCol) = 1
                    .Sort = VSFlex7.SortSettings.flexSortGenericDescending
                    .set_Cell(VSFlex7.CellPropertySettings.flexcpPicture, 0, CurrCol, , , VB6.ImageToIPicture(modStartup.frmMan.PictDesc.Image))
            End Select
        End With

        Exit Sub
ErrFailed:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, CStr(Err.Erl), CStr(Err.Number), Err.Description, "")

        Resume Next

    End Sub

    Public Sub InitSort(ByVal Grd As AxVSFlex7.AxVSFlexGrid)
        Dim Count As Integer
        Dim strColName As String

        With Grd
            'Sets all the initial Sort Icons and the corresponding
            'ColData to indicate that the sort order for a particular column
            'The interactive sorts
            For Count = 0 To .Cols - 1
                .set_Cell(VSFlex7.CellPropertySettings.flexcpPictureAlignment, 0, Count, , , VSFlex7.PictureAlignmentSettings.flexPicAlignRightCenter)

                strColName = LCase(.get_TextMatrix(0, Count))

                ' The header text is lowercased before comparing, so captions match in any case.
                ' These five date and time columns start at 3 with a generic sort, so their first
                ' click also sorts ascending.
                If strColName = "start time" Or strColName = "end time" Or strColName = "next run time" Or strColName = "last run time" Or strColName = "created date" Then
                    .ColData(Count) = 3
                    .ColSort(Count) = VSFlex7.SortSettings.flexSortGenericAscending
                    .set_Cell(VSFlex7.CellPropertySettings.flexcpFontUnderline, 0, Count, , , True)
                    .ColAlignment(Count) = VSFlex7.AlignmentSettings.flexAlignRightTop
                Else
                    .ColData(Count) = 1
                    .ColSort(Count) = VSFlex7.SortSettings.flexSortStringNoCaseAscending
                    .set_Cell(VSFlex7.CellPropertySettings.flexcpFontUnderline, 0, Count, , , True)
                End If

            Next Count
        End With
    End Sub

    Public Function TaskExists(ByVal AStrTask As String, ByVal AObjScheduler As Object) As Boolean
        On Error GoTo ErrorHandler
        Dim objJob

        ' Job raises an error for an unknown name, and the handler turns that into False. The
        ' returned job is only used as a probe and is dropped.
        objJob = AObjScheduler.Job(AStrTask)
        objJob = Nothing

        TaskExists = True

        Exit Function


ErrorHandler:
        TaskExists = False
    End Function

    Public Function GetTask(ByVal AStrTask As String, ByVal AObjScheduler As Object) As Object
        On Error GoTo ErrorHandler

        ' A failed lookup returns Nothing instead of raising an error, so callers must check the
        ' result.
        GetTask = AObjScheduler.Job(AStrTask)

        Exit Function

ErrorHandler:
        GetTask = Nothing
    End Function


    Public Sub SetDefaultSchedule(ByRef AFrm As Object)
        On Error GoTo ErrHandler
        Dim iLoop As Short

        GDtStartDate = Today
        GDtEndDate = Today
        GBEndDate = False
        GBRepeat = False
        GLRepeatCnt = Nothing
        GLRepeatDur = Nothing
        GIRepeatFlag = 0
        GStrPassword = ""
        GStrMonthsSel = ""

        ' Joins the names for months 1 to 12 with " | " and adds no separator after the twelfth.
        For iLoop = 1 To 11
            GStrMonthsSel = GStrMonthsSel & GetMonthName(iLoop) & " | "
        Next
        GStrMonthsSel = GStrMonthsSel & GetMonthName(12)

        With AFrm
            .txtRunAs.Text = Environ("USERDOMAIN") & "\" & Environ("USERNAME")
            .txtRunAs.Tag = ""
            .cboScheduleTask.SelectedIndex = 0
            .dtpStartTime.Value = Now
            .cboWeek.SelectedIndex = 0
            .cboday.SelectedIndex = 0
            .DtpOnce.Value = Now
            .UDMin.Value = 10
        End With

        Exit Sub

ErrHandler:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, CStr(Err.Erl), CStr(Err.Number), Err.Description, "")

        Resume Next
    End Sub


    Public Function GetTaskEnabledStatus(ByVal AStrTaskName As String, ByRef AObjScheduler As Object) As Boolean
        Dim objJob, strJobFlags, strJobStatus
        On Error GoTo ErrHandler
        Dim strDisableLkup As String = "DISABLE_JOB"
        Dim bEnabled As Boolean = True

        objJob = AObjScheduler.EditTask(AStrTaskName)
        objJob.GetFlags(strJobFlags, strJobStatus)

        ' The task counts as enabled only when DISABLE_JOB is absent from its flags. Any error
        ' reports the task as not enabled.
        bEnabled = (InStr(strJobFlags, strDisableLkup) = 0)

        objJob = Nothing
        GetTaskEnabledStatus = bEnabled
        Exit Function

ErrHandler:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, CStr(Err.Erl), CStr(Err.Number), Err.Description, AStrTaskName)

        GetTaskEnabledStatus = False
    End Function

    Public Sub DisableTask(ByVal AStrTaskName As String, ByRef AObjScheduler As Object)
        Dim objJob, strJobFlags, strJobStatus

        On Error GoTo ErrHandler
        Dim strDisableLkup As String = "DISABLE_JOB"
        Dim bEnabled As Boolean = True

        objJob = AObjScheduler.EditTask(AStrTaskName)
        objJob.GetFlags(strJobFlags, strJobStatus)

        bEnabled = (InStr(strJobFlags, strDisableLkup) = 0)

        ' An already disabled task is left unchanged, so the flag is never appended twice.
        If Not bEnabled Then
            Exit Sub
        End If

        ' For example, flags "X" become "X | DISABLE_JOB", while empty or blank flags become just
        ' "DISABLE_JOB".
        If Trim(strJobFlags) <> "" Then
            strJobFlags = strJobFlags & " | "
        End If
        strJobFlags = strJobFlags & strDisableLkup
        objJob.SetFlags(strJobFlags, 1)
        ' The change is saved through the scheduler rather than the job, which relies on the task
        ' opened earlier by EditTask.
        AObjScheduler.SaveTask()

        objJob = Nothing
        Exit Sub

ErrHandler:
        ' Errors are logged with the task name and not raised again, so the caller cannot tell
        ' that disabling failed.
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, CStr(Err.Erl), CStr(Err.Number), Err.Description, AStrTaskName)
    End Sub

End Module
