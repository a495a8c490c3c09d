' Loads an existing scheduled job's first schedule into a late-bound schedule form, and switches
' between the form's two monthly modes. LoadTaskDetails reads the job through the form's scheduler
' object and fills the controls for the schedule type. It also sets module-level globals for start
' and end dates, repeat settings and selected months, which PrepareLabel and other code then read.
' Because errors are logged and resumed, a failing step leaves its control or global unchanged and
' loading continues.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32

Imports System

Imports System.Data.OleDb

Imports stdole

Imports Microsoft.VisualBasic.Compatibility


Partial Module Functions

    'Procedure to Load Task Information In Control

    Public Sub LoadTaskDetails(ByVal AStrTaskName As String, ByRef AFrm As Object)
        On Error GoTo ErrHandler
        Dim ATaskInstance, ATaskSched
        Dim ADayNo
        Dim AInterval
        Dim AHour
        Dim AMin
        Dim AMonth
        Dim ADay
        Dim AWeek
        Dim AString
        Dim AInt16 As Short
        Dim AStrdate() As String


        AFrm.ChkEnabled.Checked = GetTaskEnabledStatus(AStrTaskName, AFrm.LobjScheduler)

        ATaskInstance = AFrm.LObjScheduler.Job(AStrTaskName)
        ATaskSched = ATaskInstance.Schedule(1)

        AFrm.TxtTaskName.Text = AStrTaskName
        AFrm.TxtRunas.Text = ATaskInstance.account
        AFrm.TxtRunas.Tag = AFrm.TxtRunas.Text
        ' Types below 3 map straight to the combo index and later ones shift down by one, so types
        ' 2 and 3 both select index 2; the Monthly branch then tells them apart by ScheduleType.
        AFrm.CboScheduleTask.SelectedIndex = IIf(ATaskSched.ScheduleType < 3, ATaskSched.ScheduleType, ATaskSched.ScheduleType - 1)

        Select Case AFrm.CboScheduleTask.Text
            Case "Daily"
                ATaskSched.GetDaysInterval(ADayNo)
                AFrm.UdDay.Value = ADayNo

            Case "Weekly"
                ATaskSched.GetWeekInfo(AInterval, AString)
                AFrm.UDWeek.Value = AInterval

                For AInt16 = 0 To AFrm.chkday.UBound
                    ' A day box is ticked when its caption, with the accelerator "&" removed and
                    ' uppercased (for example "&Mon" becomes "MON"), appears in the day string
                    ' returned by GetWeekInfo.
                    AFrm.chkday(AInt16).Checked = (InStr(AString, UCase(Replace(AFrm.chkday(AInt16).Text, "&", ""))) > 0)
                Next

            Case "Monthly"
                If ATaskSched.ScheduleType = 2 Then 'Monthly per date
                    AFrm.OptDay.Checked = True
                    DoOptDayChecked(AFrm)
                    ATaskSched.GetMonthlyDateInfo(AInterval, AMonth)
                    ' A blank month string leaves the previously selected months in GStrMonthsSel.
                    If AMonth.ToString.Trim <> "" Then
                        GStrMonthsSel = AMonth
                    End If
                    AFrm.UDMonthDay.Value = AInterval

                Else
                    AFrm.OptThe.Checked = True
                    DoOptTheChecked(AFrm)
                    ATaskSched.GetMonthlyDOWInfo(AWeek, ADay, AMonth)
                    If AMonth.ToString.Trim <> "" Then
                        GStrMonthsSel = AMonth
                    End If
                    AFrm.cboWeek.SelectedIndex = AWeek
                    AFrm.cboday.SelectedIndex = ADay
                End If

            Case "Once"
                ' StartDate is split as month/day/year and rebuilt as New Date(year, month, day).
                AStrdate = Split(ATaskSched.StartDate, "/")
                AFrm.DtpOnce.Value = New Date(AStrdate(2), AStrdate(0), AStrdate(1))

                GDtStartDate = AFrm.DtpOnce.Value

            Case "At System startup"

            Case "At Logon"

            Case "When idle"
                ATaskInstance.GetTaskIdleTime(AHour, AMin)
                AFrm.UDMin.Value = AHour

        End Select

        ' Indices 0 to 3 carry a start date, time and repeat settings; any other index resets
        ' those globals to defaults.
        Select Case AFrm.CboScheduleTask.SelectedIndex
            Case 0, 1, 2, 3
                AStrdate = Split(ATaskSched.StartDate, "/")
                GDtStartDate = New Date(AStrdate(2), AStrdate(0), AStrdate(1))
                ' Only the time part matters here, so the stored start time is joined to today's
                ' date.
                AFrm.DtpStartTime.Value = DateValue(CStr(Now())) & " " & CStr(TimeValue(CStr(ATaskSched.StartTime)))

                GBEndDate = Not (ATaskSched.EndDate = "")
                ' An end date is parsed only when one exists and the index is not 3.
                If GBEndDate And AFrm.CboScheduleTask.SelectedIndex <> 3 Then
                    AStrdate = Split(ATaskSched.EndDate, "/")
                    GDtEndDate = New Date(AStrdate(2), AStrdate(0), AStrdate(1))
                End If
                ' The repeat globals are cleared before GetRepeatTask fills them. Repeat counts as
                ' on when either the count or the duration is non-zero.
                GLRepeatCnt = Nothing
                GLRepeatDur = Nothing
                GIRepeatFlag = Nothing
                ATaskSched.GetRepeatTask(GLRepeatDur, GLRepeatCnt, GIRepeatFlag)
                GBRepeat = (GLRepeatCnt <> 0) Or (GLRepeatDur <> 0)
            Case Else
                GDtStartDate = Date.Today
                GBEndDate = False
                GBRepeat = False
                GIRepeatFlag = 0

        End Select

        ' The label is rebuilt only after the globals it reads have been set.
        PrepareLabel(AFrm)
        ' Clears the schedule and job references and forces a collection, so the scheduler objects
        ' are released at once.
        ATaskSched = Nothing
        ATaskInstance = Nothing
        GC.Collect()
        Exit Sub

ErrHandler:
        Call Log_Error(Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        ' Execution continues after the failing statement.
        Resume Next
    End Sub

    ''' <summary>
    ''' Enables the day-of-month selector and disables the week and weekday combos, only when OptDay
    ''' is checked.
    ''' </summary>
    Public Sub DoOptDayChecked(ByRef AFrm)
        With AFrm
            If .OptDay.Checked = True Then
                PrepareLabel(AFrm)
                .cboday.Enabled = False
                .cboWeek.Enabled = False
                .UDMonthDay.Enabled = True
            End If
        End With
    End Sub

    ''' <summary>
    ''' The reverse of DoOptDayChecked, applied only when OptThe is checked.
    ''' </summary>
    Public Sub DoOptTheChecked(ByRef AFrm)
        With AFrm
            If .OptThe.Checked = True Then
                PrepareLabel(AFrm)
                .UDMonthDay.Enabled = False
                .cboday.Enabled = True
                .cboWeek.Enabled = True
            End If
        End With
    End Sub
End Module
