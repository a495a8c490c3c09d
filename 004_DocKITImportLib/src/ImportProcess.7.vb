Imports System.Drawing.Color
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System.Threading
Imports System.Web

Imports Microsoft.VisualBasic.DateAndTime
Imports Microsoft.VisualBasic.ErrObject

Imports Microsoft.SharePoint
Imports Microsoft.SharePoint.Administration
Imports Microsoft.SharePoint.Portal
Imports Microsoft.SharePoint.Portal.WebControls
Imports Microsoft.SharePoint.Library
Imports Microsoft.SharePoint.Utilities

Imports DataDefinitions
Imports System.Net

Partial Public Class ImportProcess

#Region "Variables"

    ''' <summary>
    ''' These three texts are compared by exact value in InitProgress, SaveStatus and RunImport, and
    ''' strStatus holds one of them when an import finishes. Editing a text changes which branch
    ''' those methods take and what the scheduler table stores.
    ''' </summary>
    Private Const _COMPLETED_ As String = "Complete."
    Private Const _CANCELLED_ As String = "Cancelled by the user."
    Private Const _INCOMPLETE_ As String = "Incomplete."

    ''' <summary>
    ''' Writes the Security section of the HTML activity log. A grey banner comes first. When
    ''' Bln_ApplySiteAreaPerm is false, a single "not assigned" note follows it. Otherwise a
    ''' two-column table follows, with one row for each tblActivityLog record flagged 'Area
    ''' Security'. The section ends with a rule between two breaks.
    ''' </summary>
    Private Sub LogAreaSecuritySubDet(ByRef AStreamWriter As StreamWriter)
        ' Because the handler ends with Resume Next, a failing statement is logged and execution
        ' carries on, so a failed query still leaves the closing separators in the log.
        On Error GoTo ErrHand
        AStreamWriter.WriteLine("<TABLE border='2' cellpadding='2' bordercolor='#B9B9B9' width='100%'>")
        AStreamWriter.WriteLine("<TR>")
        AStreamWriter.WriteLine("<TD width='100%' bgcolor='#C0C0C0'><b>Security: </b></TD>")
        AStreamWriter.WriteLine("</TR>")
        AStreamWriter.WriteLine("</TABLE>")
        AStreamWriter.WriteLine("<BR/>")
        If Bln_ApplySiteAreaPerm = False Then
            AStreamWriter.WriteLine("<TABLE border='2' cellpadding='2' bordercolor='#B9B9B9' width='100%'>")
            AStreamWriter.WriteLine("<TR>")
            AStreamWriter.WriteLine("<TD width='100%' align='left'><b><b>Area security not assigned.</b></TD>")
            AStreamWriter.WriteLine("</TR>")
            AStreamWriter.WriteLine("</TABLE>")
        Else
            Dim Rs As Object = CreateObject("Adodb.Recordset")
            With Rs
                If .state = adStateOpen Then
                    .close()
                End If

                ' Cursor type 3 and lock type 3 are ADO's static cursor and optimistic lock
                ' values. Trim lets flags stored with padding still match.
                .open("select * from tblActivityLog where trim(strFlag)='Area Security'", objDbConn, 3, 3)

                ' When no record matches, no column header is written, and the section shows only
                ' the banner.
                If Not .EOF Then
                    AStreamWriter.WriteLine("<TABLE border='2' cellpadding='2' bordercolor='#B9B9B9' width='100%'>")
                    AStreamWriter.WriteLine("<TR>")
                    AStreamWriter.WriteLine("<TH width='30%'>User/Group Name</TH>")
                    AStreamWriter.WriteLine("<TH width='40%'>Remarks</TH>")
                    AStreamWriter.WriteLine("</TR>")

                    While Not .EOF
                        AStreamWriter.WriteLine("<TR><font size = '2pt'>")
                        ' For a null field value, ToString on DBNull gives an empty string, so the
                        ' cell is written empty.
                        AStreamWriter.WriteLine("<TD>" & .fields("strDest").value.ToString & "</TD>")
                        AStreamWriter.WriteLine("<TD>" & .fields("strStatus").value.ToString & "</TD>")
                        AStreamWriter.WriteLine("</TR>")
                        .movenext()
                    End While

                    AStreamWriter.WriteLine("</TABLE>")
                End If
                .close()
            End With
            Rs = Nothing
        End If

        AStreamWriter.WriteLine("<BR/>")
        AStreamWriter.WriteLine("<HR/>")
        AStreamWriter.WriteLine("<BR/>")
        Exit Sub

ErrHand:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description)
        Resume Next
    End Sub
#End Region

#Region "Public Procedures"
    ''' <summary>
    ''' Prepares the progress window for a new phase, or for the final outcome when MaxVal is
    ''' negative. The worker thread calls it at phase starts, and RunImport calls it at the end with
    ''' -1.
    ''' </summary>
    Public Sub InitProgress(ByVal strStatus As String, ByVal MaxVal As Integer, ByVal AStrSrcCaption As String, ByVal AStrDestCaption As String)
        ' The import runs on a worker thread; the progress window is updated on its own thread.
        If frmImporting.DefInstance.InvokeRequired Then frmImporting.DefInstance.Invoke(New Action(Of String, Integer, String, String)(AddressOf InitProgress), strStatus, MaxVal, AStrSrcCaption, AStrDestCaption) : Exit Sub
        ' This handler has no Resume, so any failure after this point is logged and the rest of
        ' the method is skipped.
        On Error GoTo ErrHand
        With frmImporting.DefInstance
            If MaxVal >= 0 Then
                .ProgressBar1.Value = 0
                ' The extra step makes the counter text read against MaxVal. For example, MaxVal
                ' 10 gives Maximum 11 and the label "Working with item 0 of 10".
                .ProgressBar1.Maximum = (MaxVal + 1)
                .lblPercentage.Text = "0 %"
            Else
                ' On the final display, an incomplete status puts an explanatory prefix before the
                ' accumulated error text in the source caption.
                If strMetadataError = "Refer activity log for additional information." Then
                    AStrSrcCaption = "The import process is incomplete. " & strMetadataError
                ElseIf strStatus = _INCOMPLETE_ Then
                    AStrSrcCaption = "The import process is incomplete because of the following reason(s): " & vbCrLf & vbCrLf & strMetadataError
                End If
                ' The caption is stretched from its left edge to the form's right edge and down to
                ' the progress bar, so the multi-line error text has room.
                .LblSrcCaption.Width = .Width - .LblSrcCaption.Left
                .LblSrcCaption.Height = .ProgressBar1.Top - .LblSrcCaption.Top
            End If

            ' Final statuses clear the item counter so that no stale count stays on screen.
            If strStatus = _COMPLETED_ Or strStatus = _CANCELLED_ Or strStatus = _INCOMPLETE_ Then
                .lblImportStatus.Text = ""
            Else
                .lblImportStatus.Text = "Working with item  " & "0" & "  of  " & .ProgressBar1.Maximum - 1
            End If
            .lblStatus.Text = strStatus
            .LblSrcCaption.Text = AStrSrcCaption
            .LblDestCaption.Text = AStrDestCaption

            .LblSrc.Text = ""
            .LblDest.Text = ""

            .Refresh()
            ' When run from the scheduler, the new state is mirrored to the scheduler database.
            SaveStatus()

        End With
        Exit Sub

ErrHand:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description)
    End Sub

    ''' <summary>
    ''' A Nothing argument leaves its label untouched, while an empty string clears it.
    ''' </summary>
    Public Sub SetTask(ByVal strSource As String, ByVal strDest As String)
        If frmImporting.DefInstance.InvokeRequired Then frmImporting.DefInstance.Invoke(New Action(Of String, String)(AddressOf SetTask), strSource, strDest) : Exit Sub
        With frmImporting.DefInstance
            If Not IsNothing(strSource) Then
                .LblSrc.Text = strSource
            End If
            If Not IsNothing(strDest) Then
                .LblDest.Text = strDest
            End If

            .Refresh()
            SaveStatus()
        End With
    End Sub

    ''' <summary>
    ''' Advances the bar by one step and refreshes the percentage and counter. Because the bar is
    ''' capped at Maximum, surplus calls only repeat the display.
    ''' </summary>
    Public Sub ImportingProgress(Optional ByVal AStrSrc As String = Nothing, Optional ByVal AStrDest As String = Nothing)
        If frmImporting.DefInstance.InvokeRequired Then frmImporting.DefInstance.Invoke(New Action(Of String, String)(AddressOf ImportingProgress), AStrSrc, AStrDest) : Exit Sub
        Dim Int_Progress As Integer

        With frmImporting.DefInstance
            If .ProgressBar1.Value + 1 <= .ProgressBar1.Maximum Then
                .ProgressBar1.Value += 1
            End If

            ' Integer division truncates, and a zero Maximum is treated as 1. With Maximum 11, the
            ' tenth call gives 1000\11 = 90%, and only an eleventh call reaches 100%.
            Int_Progress = (.ProgressBar1.Value * 100) \ IIf(.ProgressBar1.Maximum = 0, 1, .ProgressBar1.Maximum)
            .lblPercentage.Text = Int_Progress & "%"

            .lblImportStatus.Text = "Working with item  " & .ProgressBar1.Value & "  of  " & .ProgressBar1.Maximum - 1

            .Refresh()
            ' SetTask saves the status itself, so SaveStatus runs exactly once on either path.
            If IsNothing(AStrSrc) Then
                SaveStatus()
            Else
                SetTask(AStrSrc, AStrDest)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Adds a second line under the item counter. Only that label is refreshed, and the scheduler
    ''' record is not updated until the next SaveStatus.
    ''' </summary>
    Private Sub AddImportStatus(ByVal AStrImportStatus As String)
        If frmImporting.DefInstance.InvokeRequired Then frmImporting.DefInstance.Invoke(New Action(Of String)(AddressOf AddImportStatus), AStrImportStatus) : Exit Sub
        With frmImporting.DefInstance
            .lblImportStatus.Text = "Working with item  " & .ProgressBar1.Value & "  of  " & .ProgressBar1.Maximum - 1 & vbCrLf & AStrImportStatus
            .lblImportStatus.Refresh()
        End With
    End Sub

    ''' <summary>
    ''' Runs only when Bln_IsSchExe is set. On each call it opens Scheduler.src beside the executing
    ''' assembly and updates the tblSchMain row for Str_TaskName. SaveImportStatus opens a file of
    ''' the same name under Str_DbPath instead.
    ''' </summary>
    Private Sub SaveStatus()
        Dim objSchConn
        If Not (Bln_IsSchExe) Then Exit Sub
        objSchConn = CreateObject("ADODB.Connection")
        objSchConn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\Scheduler.src")

        With frmImporting.DefInstance
            ' A completed or cancelled run blanks the live fields and zeroes the progress, keeping
            ' only the status and source caption. An incomplete status falls to the other branch,
            ' so its reason text and counters are stored.
            If .lblStatus.Text = _COMPLETED_ Or .lblStatus.Text = _CANCELLED_ Then
                objSchConn.Execute("Update tblSchMain Set LblSiteName=' ', LblStatus='" & .lblStatus.Text & "', LblSrcCaption=" & Quotes(.LblSrcCaption.Text) & ",LblSrc=' ', LblDestCaption=' ', LblDest=' ', PMax=0, PValue=0, lblImportStatus=' ' Where Sch_TaskName=" & Quotes(Str_TaskName))
            Else
                objSchConn.Execute("Update tblSchMain Set LblSiteName=" & Quotes(.LblUrl.Text) & ", LblStatus=" & Quotes(.lblStatus.Text) & ", LblSrcCaption=" & Quotes(.LblSrcCaption.Text) & ", LblSrc=" & Quotes(.LblSrc.Text) & ", LblDestCaption=" & Quotes(.LblDestCaption.Text) & ", LblDest=" & Quotes(.LblDest.Text) & ", PMax=" & Quotes(.ProgressBar1.Maximum) & ", PValue=" & Quotes(.ProgressBar1.Value) & ", lblImportStatus=" & Quotes(.lblImportStatus.Text) & ", lblTime=" & Quotes(.lblTime.Text) & " Where Sch_TaskName=" & Quotes(Str_TaskName))
            End If
        End With

        objSchConn.Close()
        objSchConn = Nothing
    End Sub

    ''' <summary>
    ''' Sets the starting state, opens the database and SharePoint web, and then runs RunImport. In
    ''' interactive mode, RunImport runs on a worker thread behind a modal progress dialog. In
    ''' scheduler mode, it runs on this thread and a report row is saved afterwards. The web, site
    ''' and connection are released after either path.
    ''' </summary>
    Public Sub StartImport()
        On Error GoTo GLB_Err

        ' RunImport only ever lowers the status, so a run with no cancel and no errors stays
        ' Complete.
        strStatus = _COMPLETED_
        DtStartTime = Now
1:      frmImporting.DefInstance.lblTime.Text = "Import started: " & DtStartTime
2:      frmImporting.DefInstance.LblUrl.Text = "URL: " & Str_SiteUrl
3:      frmImporting.DefInstance.Text = Str_AppName
        ' True when a file-type filter or either date rule is set.
        Bln_ConditionApplied = (Str_FileTypes <> "") Or blnCreatedDateRule Or blnModifiedDateRule

        LogError("<IMPORT START>")
        objDbConn = OpenConnection(Str_DbName)
        Dim objSite As SPSite = New SPSite(Str_SiteUrl)
4:      _SPWeb = objSite.OpenWeb
        If (Bln_IsSchExe = False) Then
            ' The window is made on this thread before the worker starts, so the worker's updates
            ' (and its Close) go through Invoke and reach it inside ShowDialog.
            Dim LHwnd As IntPtr = frmImporting.DefInstance.Handle
5:          thdImport = New Thread(AddressOf RunImport)
6:          thdImport.Start()
7:          frmImporting.DefInstance.ShowDialog()
8:          Application.DoEvents()
9:          If thdImport.IsAlive Then thdImport.Join()
10:         thdImport = Nothing
11:         _SPWeb.Close()
12:         _SPWeb = Nothing
            ' The site is disposed only after the web opened from it has been closed.
            objSite.Dispose()
            frmImporting.DefInstance.Close()
13:         frmImporting.DefInstance = Nothing
            objDbConn.Close : objDbConn = Nothing
        Else
14:         RunImport()
15:         Application.DoEvents()
            ' Called after RunImport has set DtEndTime and strStatus, because the report row
            ' stores both.
            SaveImportStatus()
            objDbConn.Close : objDbConn = Nothing
            _SPWeb.Close()
26:         _SPWeb = Nothing
            objSite.Dispose()
        End If
        Exit Sub

' Resume Next means a failure, such as opening the site, is logged and the remaining steps still
' run.
GLB_Err:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description)
        Resume Next

    End Sub

    ''' <summary>
    ''' Appends one report row to tblSchRepDetails. The query "Where 1=2" returns no rows and serves
    ''' only to get an updatable recordset for AddNew. The stored error text has its "* " markers
    ''' removed and its &lt;Br/&gt; tags turned into line breaks.
    ''' </summary>
    Private Sub SaveImportStatus()
        On Error GoTo ErrHand

        Dim Rs As Object
1:
        Dim Cnn As Object = CreateObject("Adodb.Connection")
2:      With Cnn
3:          .Provider = "Microsoft.Jet.OLEDB.4.0"
4:          .Open(Str_DbPath & "\Scheduler.src")
        End With
5:      Rs = CreateObject("ADODB.Recordset")
6:      Rs.Open("Select * from tblSchRepDetails Where 1=2", Cnn, adOpenDynamic, adLockOptimistic)
7:      Rs.AddNew()
8:      Rs("Sch_TaskName").Value = Str_TaskName
9:      Rs("SR_StartDate").Value = DtStartTime
10:     Rs("SR_EndDate").Value = DtEndTime
11:     Rs("SR_Status").Value = strStatus
12:     Rs("SR_ActLogFileName").Value = Str_ActLogFileName
13:     Rs("SR_ErrorLogFileName").Value = Replace(Replace(strMetadataError, "* ", ""), "<Br/>", vbCrLf)
14:     Rs.Update()
15:     Rs.Close()
16:     Rs = Nothing
17:     Cnn.Close()
18:     Cnn = Nothing

        Exit Sub

ErrHand:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description)
        ' The recordset may not exist yet if the failure happened before it was created.
        If Not IsNothing(Rs) Then
            If Rs.State = adStateOpen Then Rs.Close()
            Rs = Nothing
        End If
        If Cnn.State = adStateOpen Then Cnn.Close()
        Cnn = Nothing
    End Sub

    ''' <summary>
    ''' Runs the import phases in order: new libraries, fields, date columns, data and then
    ''' security. Each phase is guarded by blnContinue. Afterwards it builds the final status and
    ''' message, optionally deletes the source items, writes the activity log, shows the outcome and
    ''' closes the progress window.
    ''' </summary>
    Private Sub RunImport()
        On Error GoTo ErrHand

        ' The FrontPage RPC helper is given the process's default credentials and the site URL
        ' before any phase uses it.
        FPRPCDocument.Credential = System.Net.CredentialCache.DefaultCredentials

        FPRPCDocument.SiteURL = Str_SiteUrl

        If GObjNewLibraries.Count > 0 Then PrepareForNewLibrary()

        If blnContinue And (Bln_AssignMData Or Not IsNothing(ObjFileProp)) Then CreateFields()

        If blnContinue And (Not Str_CreateDate = "" Or Not Str_ModDate = "") Then CreateDateCols()

        If blnContinue Then ImportData()

        If blnContinue And (Bln_ApplyListPerm Or Bln_ApplySiteAreaPerm) Then
            ' The progress bar is sized by GetSecurityCount. Area sites then use the area user
            ' routines, and other sites use SetUserInfo.
            InitProgress("Implementing Security...", GetSecurityCount(), "", "")

            If Bln_IsArea Then
                SetAreaUserInfo()
                SetDisplayName()
            Else
                SetUserInfo()
            End If
        End If

        ' Messages accumulate with blank lines between them. For example, an existing error "X"
        ' plus a metadata log file gives "* X", then "* Some error(s) occured…", then "Refer
        ' activity log…", with the status Incomplete.
        If BlnIsCancelled Then
            strStatus = _CANCELLED_
        Else
            If strMetadataError <> "" Then
                strMetadataError = "* " & strMetadataError
                strStatus = _INCOMPLETE_
            End If

            If File.Exists(Str_AppPath & "\MetaDataErrorLog.htm") Then
                If strMetadataError <> "" Then
                    strMetadataError = strMetadataError & vbCrLf & vbCrLf
                End If

                strMetadataError = strMetadataError & "* Some error(s) occured while extracting metadata."
                strStatus = _INCOMPLETE_
            End If

            ' The trial-limit note does not change the status by itself. If nothing else went
            ' wrong, the status stays Complete and no "Refer activity log" line is added.
            If Not Bln_IsFullVersion And intItemsUploaded >= Int_MaxCount Then
                If strMetadataError <> "" Then
                    strMetadataError = strMetadataError & vbCrLf & vbCrLf
                End If

                strMetadataError = strMetadataError & "* Only 100 items can be imported in the trial version."
            End If

            If strStatus = _INCOMPLETE_ Then
                If strMetadataError <> "" Then
                    strMetadataError = strMetadataError & vbCrLf & vbCrLf
                End If

                strMetadataError = strMetadataError & "Refer activity log for additional information."
            End If
        End If

        ' Source items are deleted only when the run stays Complete, that is, not cancelled and
        ' with no errors recorded.
        If strStatus = _COMPLETED_ Then
            If blnContinue And BlnDeleteImportedItems Then DeleteFolderFiles()
        End If

        ' The end time is set before the activity log is created, so both the log and the report
        ' row carry it.
        DtEndTime = Now
        LogError("<IMPORT END>")

        Str_ActLogFileName = CreateActivityLog()

        ' A MaxVal of -1 selects InitProgress's final-display path, which shows the accumulated
        ' message as the source caption.
        InitProgress(strStatus, -1, strMetadataError, "")
        ' From the worker thread, Close is marshalled to the window's thread, which ends
        ' ShowDialog in StartImport so that it can join this thread.
        If frmImporting.DefInstance.InvokeRequired Then frmImporting.DefInstance.Invoke(New MethodInvoker(AddressOf frmImporting.DefInstance.Close)) Else frmImporting.DefInstance.Close()

        Exit Sub

ErrHand:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description)
        Resume Next

    End Sub

#End Region

End Class
