' Saves a scheduled task's settings from a form into the scheduler object the form holds, and
' creates the task first when no task has that name. SaveTask reads the form's controls and
' several module-level globals: the password, the start and end dates, the repeat values and the
' selected months. It points the task at DocKITScheduler.exe in the application path, with the
' quoted task name as its parameter. It then sets the account, enables or disables the task, fills
' in one schedule for the chosen type, and saves. Any error jumps to a single handler that shows a
' message, logs the error, and deletes the task if it was being created.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports DataDefinitions
Imports Microsoft.Win32
Imports System.Web.Mail.MailAttachment
Imports System.Web.Mail
Imports System.Data.OleDb
Imports System.IO
Imports VB = Microsoft.VisualBasic
Imports System.Security.Principal
Imports System.Security
Imports Microsoft.SharePoint
Imports System.Net.Mail

Partial Module Functions
#Region "Scheduler"
    Public Function SaveTask(ByRef AFrm As Object, ByVal ABlnCreate As Boolean) As Boolean
        On Error GoTo L0
        Dim LBlnStChng As Boolean
        Dim LStrErrMsg, LStrSource, StrDesc As Object
        Dim WkDayCnt As Integer
        Dim LScheduleTask, LATskNew As Object
        Dim LStrDays As String

        LScheduleTask = Nothing
        LATskNew = Nothing
        LBlnStChng = False

1:      LBlnStChng = (ABlnCreate Or VB.LCase(AFrm.TxtRunas.Text) <> VB.LCase(AFrm.TxtRunas.Tag))

2:      If GStrPassword = "" And LBlnStChng = True Then
            If GetPasswordForTask() = DialogResult.Cancel Then
                Exit Function
            Else
                AFrm.Refresh()
            End If
        End If
        AFrm.Cursor.Current = Cursors.WaitCursor
3:      If TaskExists((AFrm.TxtTaskName.Text), AFrm.LObjScheduler) = False Then AFrm.LObjScheduler.AddTask(AFrm.TxtTaskName.Text)

4:      LScheduleTask = AFrm.LObjScheduler.EditTask(AFrm.TxtTaskName.Text)

5:      LBlnStChng = (LBlnStChng Or VB.LCase(LScheduleTask.ApplicationName) <> VB.LCase(ThisApp.Path & "DocKITScheduler.exe") Or LScheduleTask.Parameters <> DblQuotes(AFrm.TxtTaskName.Text))

        If LBlnStChng Or GStrPassword <> "" Then

            If GStrPassword = "" Then
                If GetPasswordForTask() = DialogResult.Cancel Then
                    Exit Function
                Else
                    AFrm.Refresh()
                End If
            End If

6:          LScheduleTask.Account = AFrm.TxtRunas.Text

7:          If GStrPassword <> "" Then
                LScheduleTask.ApplicationName = ThisApp.Path & "DocKITScheduler.exe"
                LScheduleTask.Parameters = DblQuotes(AFrm.TxtTaskName.Text)
                LScheduleTask.Password = GStrPassword

8:              AFrm.LObjScheduler.SaveTask()

9:              LScheduleTask = AFrm.LObjScheduler.EditTask(AFrm.TxtTaskName.Text)
            End If

10:         LScheduleTask.ApplicationName = ThisApp.Path & "DocKITScheduler.exe"

11:         LScheduleTask.Parameters = DblQuotes(AFrm.TxtTaskName.Text)
        End If

        ' The task is fetched again after enabling or disabling it, so the schedule edits below
        ' work on its current state.
        If AFrm.ChkEnabled.Checked Then
            EnableTask(AFrm.TxtTaskName.Text)
        Else
            DisableTask((AFrm.TxtTaskName.Text), AFrm.LObjScheduler)
        End If

12:     LScheduleTask = AFrm.LObjScheduler.EditTask(AFrm.TxtTaskName.Text)

18:     LATskNew = LScheduleTask.EditSchedule(1)
19:     Select Case AFrm.CboScheduleTask.Text
            Case "Daily"
20:             LATskNew.ScheduleType = 0
21:             LATskNew.SetDaysInterval(AFrm.UdDay.Value)
            Case "Weekly"
                LStrDays = ""
                ' Each ticked day adds its name and a separator, so days A and B give "A | B | ".
                ' The last three characters are then cut and the text upper-cased to "A | B". With
                ' no day ticked, the string stays empty.
                For WkDayCnt = 0 To AFrm.chkday.UBound
                    If AFrm.chkday(WkDayCnt).Checked Then LStrDays = LStrDays & GetWeekDayName(WkDayCnt + 1) & " | "
                Next
                If Len(LStrDays) >= 3 Then LStrDays = UCase(Mid$(LStrDays, 1, Len(LStrDays) - 3))

22:             LATskNew.ScheduleType = 1
23:             LATskNew.SetWeekInfo(AFrm.UDWeek.Value, LStrDays)

            Case "Monthly"
                ' When no months are selected, all twelve month names are joined with " | ". The
                ' result is stored in the global, so it persists into later calls.
                If GStrMonthsSel = "" Then
                    For WkDayCnt = 1 To 11
                        GStrMonthsSel = GStrMonthsSel & GetMonthName(WkDayCnt) & " | "
                    Next
                    GStrMonthsSel = GStrMonthsSel & GetMonthName(12)
                End If
                If AFrm.OptDay.Checked Then
24:                 LATskNew.ScheduleType = 2
25:                 LATskNew.SetMonthlyDateInfo(AFrm.UDMonthDay.Value, GStrMonthsSel)
                Else
26:                 LATskNew.ScheduleType = 3
27:                 LATskNew.SetMonthlyDOWInfo(AFrm.cboWeek.SelectedIndex, AFrm.cboday.SelectedIndex, GStrMonthsSel)
                End If

            Case "Once"
28:             LATskNew.ScheduleType = 4
29:             GDtStartDate = AFrm.DtpOnce.Value
                GBEndDate = False
                GIRepeatFlag = 0

            Case "At System startup"
30:             LATskNew.ScheduleType = 5

            Case "At Logon"
31:             LATskNew.ScheduleType = 6

            Case "When idle"
32:             LATskNew.ScheduleType = 7

33:             LScheduleTask.SetTaskIdleTime(AFrm.UDMin.Value, AFrm.UDMin.Value)
        End Select

        ' Start time is written as HH:mm, so 2:30 pm gives "14:30". An empty end date means there
        ' is no end date, and zeros turn repetition off.
        Select Case AFrm.CboScheduleTask.SelectedIndex
            Case 0, 1, 2, 3
34:             LATskNew.StartDate = Format$(GDtStartDate, "MM/dd/yyyy")
35:             LATskNew.StartTime = Format$(AFrm.DtpStartTime.Value, "HH:mm")
                If GBEndDate = True Then
36:                 LATskNew.EndDate = Format$(GDtEndDate, "MM/dd/yyyy")
                Else
37:                 LATskNew.EndDate = ""
                End If
                If GBRepeat = True Then
38:                 LATskNew.SetRepeatTask(GLRepeatDur, GLRepeatCnt, GIRepeatFlag)
                Else
39:                 LATskNew.SetRepeatTask(0, 0, 0)
                End If
        End Select

40:     AFrm.LObjScheduler.SaveTask()

41:     LScheduleTask = Nothing
42:     LATskNew = Nothing
        AFrm.Cursor.Current = Cursors.Default
        Return True

L0:
        ' Erl returns the last numbered label that was passed, so the log records which step
        ' failed.
        LStrSource = Err.Erl
        LStrErrMsg = Err.Number
        StrDesc = Err.Description
        ShowMsg("An error occured while saving the task." & Chr(13) & Chr(10) & Err.Description & Chr(13) & Chr(10) & "Ensure the user name and password is correct.", AFrm.Text, MessageBoxIcon.Exclamation)
        Log_Error(Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Erl(), CStr(LStrErrMsg), CStr(StrDesc), "")
        ' Only a task that was being created is deleted, so a failed edit leaves the existing task
        ' in place.
        If ABlnCreate Then Call DeleteTask((AFrm.TxtTaskName.Text))
        Cursor.Current = Cursors.Default
        LScheduleTask = Nothing
        LATskNew = Nothing
        SaveTask = False
    End Function

#End Region

End Module
