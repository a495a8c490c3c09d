' Builds a readable summary of the export schedule in the form's lblSelected label from the form's
' controls and from module-level globals for the repeat interval, selected months and start and
' end dates. The form is passed as Object, so every control access is late-bound, which needs
' Option Strict Off. A time-of-day prefix is built first. A Select Case on the task text then
' appends the recurrence, and start and end dates are added last. Errors are logged and execution
' continues.
Option Strict Off
Option Explicit On

Imports DocKITImportLib
Partial Module Functions
#Region " Prepare Export Label "
  Public Sub PrepareLabel(ByRef AFrm As Object)
    On Error GoTo ErrHnd

Dim a As Short
Dim StrTmp As String
Dim ArrSort() As String

    AFrm.lblSelected.Text = ""

    ' The time-of-day prefix is built only for the first four entries of cboScheduleTask. The
    ' startup, logon and idle cases overwrite the label text anyway.
    If AFrm.cboScheduleTask.SelectedIndex < 4 Then
      If GBRepeat Then
        AFrm.lblSelected.Text = "Every "

        ' Whole hours are shown as hours: a GLRepeatCnt of 120 gives "2 hour(s)", while 90 gives
        ' "90 minute(s)".
        If GLRepeatCnt Mod 60 = 0 Then
          AFrm.lblSelected.Text = AFrm.lblSelected.Text & GLRepeatCnt / 60 & " hour(s)"
        Else
          AFrm.lblSelected.Text = AFrm.lblSelected.Text & GLRepeatCnt & " minute(s)"
        End If
        AFrm.lblSelected.Text = AFrm.lblSelected.Text & " from "
        AFrm.lblSelected.Text = AFrm.lblSelected.Text & FormatDateTime(AFrm.DtpStartTime.Value, DateFormat.LongTime) & " for "
        If GLRepeatDur Mod 60 = 0 Then
          AFrm.lblSelected.Text = AFrm.lblSelected.Text & GLRepeatDur / 60 & " hour(s)"
        Else
          AFrm.lblSelected.Text = AFrm.lblSelected.Text & GLRepeatDur & " minute(s)"
        End If
      Else
        AFrm.lblSelected.Text = "At " & FormatDateTime(AFrm.DtpStartTime.Value, DateFormat.LongTime)
      End If
    End If
    Select Case AFrm.cboScheduleTask.Text
      Case "Daily"
        AFrm.lblSelected.Text = AFrm.lblSelected.Text & " every "
        If AFrm.UdDay.Value = 1 Then
          AFrm.lblSelected.Text = AFrm.lblSelected.Text & "day"
        Else
          AFrm.lblSelected.Text = AFrm.lblSelected.Text & AFrm.UdDay.Value & " days"
        End If

      Case "Weekly"
        StrTmp = ""
        ' The label stays hidden, with nothing appended, unless at least one weekday is checked.
        AFrm.lblSelected.Visible = False
        For a = 0 To AFrm.chkday.Count - 1
          If AFrm.chkday(a).Checked = True Then
            StrTmp = StrTmp & Mid(AFrm.chkday(a).Text, 1, 3) & ", "
          End If
        Next
        If StrTmp <> "" Then
          AFrm.lblSelected.Visible = True
          ' Drops the trailing ", " left after the last checked day.
          StrTmp = Mid(StrTmp, 1, Len(StrTmp) - 2)
          AFrm.lblSelected.Text = AFrm.lblSelected.Text & " every " & StrTmp & " of every "
          If Val(AFrm.UDWeek.Value) = 1 Then
            AFrm.lblSelected.Text = AFrm.lblSelected.Text & "week"
          Else
            AFrm.lblSelected.Text = AFrm.lblSelected.Text & AFrm.UDWeek.Value & " weeks"
          End If
        End If

      Case "Monthly"
        AFrm.lblSelected.Text = AFrm.lblSelected.Text & " on "
        If AFrm.OptDay.Checked Then
          AFrm.lblSelected.Text = AFrm.lblSelected.Text & "day " & AFrm.UDMonthDay.Value
        ElseIf AFrm.OptThe.Checked = True Then
          AFrm.lblSelected.Text = AFrm.lblSelected.Text & "the " & _
                            LCase(AFrm.cboWeek.Text) & " " & Mid(AFrm.cboday.Text, 1, 3)
        End If
        StrTmp = "every month"
        ArrSort = Split(GStrMonthsSel, "|")
        ' GStrMonthsSel is pipe-separated, so an upper bound of 11 means twelve entries and is
        ' shown as "every month". Otherwise each entry is trimmed and cut to three letters in
        ' title case, so " JANUARY" becomes "Jan".
        If UBound(ArrSort) <> 11 Then
          StrTmp = ""
          For a = 0 To UBound(ArrSort)
            ArrSort(a) = Trim(ArrSort(a))
            StrTmp = StrTmp & UCase(Mid(ArrSort(a), 1, 1)) & _
                              LCase(Mid(ArrSort(a), 2, 2)) & ", "
          Next
          If Len(StrTmp) Then
            StrTmp = Mid(StrTmp, 1, Len(StrTmp) - 2)
          End If

        End If
        AFrm.lblSelected.Text = AFrm.lblSelected.Text & " of " & StrTmp

      ' These cases leave the Sub early, so the start and end dates are never appended to them.
      Case "Once"
        AFrm.lblSelected.Text = AFrm.lblSelected.Text & " on " & AFrm.DtpOnce.Value
        Exit Sub

      Case "At System startup"
        AFrm.lblSelected.Text = "Run at system startup"
        Exit Sub
      Case "At Logon"
        AFrm.lblSelected.Text = "Run at user logon"
        Exit Sub
      Case "When idle"
        AFrm.lblSelected.Text = "Run When idle"
        Exit Sub
    End Select
    'export running from
    If GDtStartDate.Equals(Date.MinValue) = False Then
      AFrm.lblSelected.Text = AFrm.lblSelected.Text & _
        ", starting " & FormatDateTime(GDtStartDate, DateFormat.GeneralDate)
    End If
    'export running until
    If GBEndDate Then
      AFrm.lblSelected.Text = AFrm.lblSelected.Text & _
        " and ending " & GDtEndDate
    End If
    Exit Sub
ErrHnd:
    ' Resume Next carries on with the following statement, so a failing control access leaves a
    ' partly built label instead of aborting.
    Log_Error(Name, Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
    Resume Next
  End Sub
#End Region

End Module
