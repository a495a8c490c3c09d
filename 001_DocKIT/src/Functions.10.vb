' Supports a task-scheduling form and a grid-based summary view. The scheduler helpers check a day
' of the month against the chosen months and check a task name. They open modal dialogs for
' advanced settings, month selection and the task password, and show or hide frames on a form by
' the selected schedule type. They call PrepareLabel after a change is accepted. The grid helpers
' add styled title rows and two-column rows to a VSFlexGrid, and a formatter builds the text for
' the selected date fields. Forms are passed as Object, so with Option Strict Off their members
' are resolved at runtime.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Imports DocKIT.MondoFunctions
Imports DocKIT.SharePointFunctions
Imports DocKIT.ReportingFunctions
Imports DocKIT.MigrationFunctions
Imports DocKIT.UserAccounts
Imports Microsoft.SharePoint
Imports Microsoft.SharePoint.WebControls
Imports Microsoft.SharePoint.Utilities
Imports Microsoft.SharePoint.Portal.WebControls
Imports Microsoft.SharePoint.Administration
Imports Microsoft.SharePoint.Portal
Imports System.Data.OleDb
Imports System.Management
Imports System.DirectoryServices
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports Microsoft.SharePoint.Administration.AdminService
Imports System.Web
Imports System.Security.Cryptography
Imports DocKIT.CryptoClass


Partial Module Functions

#Region " Scheduler Functions "

    ''' <summary>
    ''' Returns True at once when the day option is unchecked. Otherwise it builds a date from
    ''' UDMonthDay, each month in GStrMonthsSel (split on "|") and the current year. IsDate parses
    ''' that text with the current culture. For example, day 31 with months "2|4" gives no valid
    ''' date, so a warning is shown and False is returned.
    ''' </summary>
    Public Function ValidDayofMonth(ByRef AFrm As Object) As Boolean

        On Error GoTo LocalError

        If AFrm.OptDay.Checked = False Then Return True

        Dim lLngCntr As Short
        Dim asSplit() As String = Split(GStrMonthsSel, "|")

        ' When no month yields a valid date, the loop ends with the counter one past UBound, and
        ' the test below detects that.
        For lLngCntr = 0 To UBound(asSplit) 'I could simply check 0 month yet I wanted the code to be reusable
            If IsDate(AFrm.UDMonthDay.Value & "/" & Trim(asSplit(lLngCntr)) & "/" & Year(Now)) = True Then Exit For
        Next

        If lLngCntr > UBound(asSplit) Then
            ShowMsg("The day of the month specified does not occur in any of the months specified", ThisApp.ShortName, MessageBoxIcon.Exclamation)
            Return False
        Else
            Return True
        End If
' The normal path returns before this label. On an error it logs and Resume Next continues with
' the statement after the one that failed.
LocalError:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        Resume Next

    End Function


    ''' <summary>
    ''' Checks run in this order: empty name, then each forbidden character, then an existing task
    ''' through TaskExists. The first failure sets AStrErr and returns False, so only one message is
    ''' reported.
    ''' </summary>
    Public Function IsValidTask(ByVal AStrTask As String, ByVal AObjScheduler As Object, ByRef AStrErr As String) As Boolean

        Dim lLngCtr As System.Int32
        Dim lStrInvalidChars As String = "<>:/\|" & Chr(34) 'Invalid characters for a task name

        If AStrTask = "" Then
            AStrErr = "Task Name cannot be empty."
            Return False
        End If

        ' Mid$ is 1-based, so the loop runs from 1 to Len.
        For lLngCtr = 1 To Len(lStrInvalidChars)
            If InStr(AStrTask, Mid$(lStrInvalidChars, lLngCtr, 1)) > 0 Then
                AStrErr = "The task name may not contain the characters <, >, :, /, \, " & Chr(34) & ", or |."
                Return False
            End If
        Next

        If TaskExists(AStrTask, AObjScheduler) = True Then
            AStrErr = "The Task with name " & Chr(34) & AStrTask & Chr(34) & " already exists."
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' For a one-time task, the start-date and end-date controls are disabled and the end-date box
    ''' is unchecked.
    ''' </summary>
    Public Sub GetAdvancedTaskDetails(ByRef AFrm As Object, ByVal ABlnIsTaskTypeOnce As Boolean)

        On Error GoTo LocalError

        Dim lFrmAdvanced As frmAdvanced = New frmAdvanced
        lFrmAdvanced.Init()

        lFrmAdvanced.LblStartDate.Enabled = Not ABlnIsTaskTypeOnce
        lFrmAdvanced.DtpStartDate.Enabled = Not ABlnIsTaskTypeOnce

        If ABlnIsTaskTypeOnce = True Then lFrmAdvanced.ChkEndDate.Checked = False
        ' ChkEndDate is cleared on the line above first, so for a one-time task the picker is
        ' always disabled. Otherwise the picker follows the checkbox.
        lFrmAdvanced.dtpEndDate.Enabled = Not ABlnIsTaskTypeOnce And lFrmAdvanced.ChkEndDate.Checked
        lFrmAdvanced.ChkEndDate.Enabled = Not ABlnIsTaskTypeOnce

        ' PrepareLabel runs only when the dialog returns OK. The form is disposed in either case.
        If lFrmAdvanced.ShowDialog() = Windows.Forms.DialogResult.OK Then PrepareLabel(AFrm)
        lFrmAdvanced.Dispose()
        lFrmAdvanced = Nothing
        Exit Sub

LocalError:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        Resume Next

    End Sub

    ''' <summary>
    ''' Shows the month-selection dialog modally and calls PrepareLabel only when it returns OK.
    ''' </summary>
    Public Sub GetTaskMonths(ByRef AFrm As Object)

        On Error GoTo LocalError

        Dim lFrmAdvanced As frmMonths = New frmMonths
        lFrmAdvanced.Init()

        If lFrmAdvanced.ShowDialog() = Windows.Forms.DialogResult.OK Then
            PrepareLabel(AFrm)
        End If

        lFrmAdvanced.Dispose()
        lFrmAdvanced = Nothing
        Exit Sub

LocalError:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        Resume Next

    End Sub

    ''' <summary>
    ''' Hides all five frames, then shows the one matching the selected item text. The item text and
    ''' the item index are read separately, so the Case lists must match the combo's item order. An
    ''' index outside 0 to 6 leaves the start time and Advanced button as they were.
    ''' </summary>
    Public Sub PrepareGUIForTaskType(ByRef AFrm As Object)

        On Error GoTo LocalError

        ' Reset visibility of frames
        With AFrm
            .fraDaily.Visible = False
            .fraWeekly.Visible = False
            .fraMonthly.Visible = False
            .fraOnce.Visible = False
            .fraIdle.Visible = False

            ' Show correct child frame
            Select Case .CboScheduleTask.SelectedItem
                Case "Daily"
                    .fraDaily.Visible = True
                Case "Weekly"
                    .fraWeekly.Visible = True
                Case "Monthly"
                    .fraMonthly.Visible = True
                Case "Once"
                    .fraOnce.Visible = True
                Case "When idle"
                    .fraIdle.Visible = True
            End Select

            ' Set certain required settings
            ' Decide whether to enable or disable the start time options
            Select Case .CboScheduleTask.SelectedIndex
                Case 0, 1, 2, 3
                    .DtpStartTime.Enabled = True
                    .CmdAdvanced.Enabled = True
                Case 4, 5, 6
                    .DtpStartTime.Enabled = False
                    .CmdAdvanced.Enabled = False
            End Select

            PrepareLabel(AFrm)
        End With

        Exit Sub

LocalError:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        Resume Next

    End Sub

    ''' <summary>
    ''' Returns the dialog result so the caller can tell OK from Cancel. The form is disposed before
    ''' returning.
    ''' </summary>
    Public Function GetPasswordForTask() As Windows.Forms.DialogResult

        ' Show dialog for task password
        Dim lFrmPassword As frmPassword = New frmPassword
        lFrmPassword.Init()
        GetPasswordForTask = lFrmPassword.ShowDialog()
        lFrmPassword.Dispose()
        lFrmPassword = Nothing

    End Function

#End Region

#Region " "

    ''' <summary>
    ''' Setting Row and Col selects the cell that the Cell properties style, so columns 0 and 1 of
    ''' the new last row become bold white on gray.
    ''' </summary>
    Public Sub AddTitleRow(ByVal AobjGrid As AxVSFlex7.AxVSFlexGrid, ByVal AStrText As String)

        With AobjGrid
            .AddItem(AStrText)
            .Row = .Rows - 1
            .Col = 0   'Begin on left-most cell
            .CellFontBold = True
            .CellBackColor = Color.Gray
            .CellForeColor = Color.White
            .Col = 1
            .CellFontBold = True
            .CellBackColor = Color.Gray
            .CellForeColor = Color.White
        End With

    End Sub

    ''' <summary>
    ''' AddItem puts the title in column 0, and the description goes into column 1 of the same new
    ''' last row.
    ''' </summary>
    Public Sub AddRow(ByVal AobjGrid As AxVSFlex7.AxVSFlexGrid, ByVal AStrTitle As String, ByVal AStrDesc As String)

        With AobjGrid
            .AddItem(AStrTitle)
            .TextMatrix(.Rows - 1, 1) = AStrDesc
        End With

    End Sub

    ''' <summary>
    ''' Returns "Not selected" when both are empty. For example, created "A" and modified "B" give
    ''' two lines joined by vbNewLine, while only one of them gives a single line.
    ''' </summary>
    Public Function GetDateFieldsSelected(ByVal AStrCreatedDate As String, ByVal AStrMofifiedDate As String) As String

        If AStrCreatedDate = "" And AStrMofifiedDate = "" Then
            Return "Not selected"
        End If

        Dim lStrDates As String

        If AStrCreatedDate <> "" Then
            lStrDates = "Created Date -> " & AStrCreatedDate & IIf(AStrMofifiedDate <> "", vbNewLine, "")
        End If

        ' When the created date is empty, lStrDates is still Nothing here, and &= treats Nothing
        ' as an empty string.
        If AStrMofifiedDate <> "" Then
            lStrDates &= "Last Modified Date -> " & AStrMofifiedDate
        End If

        Return lStrDates

    End Function

#End Region

End Module
