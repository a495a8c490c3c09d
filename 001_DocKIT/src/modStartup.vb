' Starts the application. Main fills the shared ThisApp record with paths and version details,
' then refuses to run if another copy of the executable is already running. It then checks the
' licence and runs InitApp, which verifies required files, COM components and SharePoint sites
' before building the main form that Main shows modally. ThisApp, frmMan, GBlnIsFullVersion and
' GStrEvalMsg are module-level state read after startup. Order matters: InitAPPInfo fills the
' names and version that the paths, CheckEval and the title all use. Any check that returns a
' non-empty message stops startup after showing that message.
Imports System.Reflection.MethodBase

Module modStartup

    ''' <summary>
    ''' Module name passed to Log_Error so that log entries show where an error came from.
    ''' </summary>
    Private Const Name As String = "modStartup"
    ''' <summary>
    ''' Splash window through which InitApp reports each step; it is also handed to CheckOcx and
    ''' CreateDBForScheduler.
    ''' </summary>
    Private _frmSplash As frmsplash
    Public frmMan As FrmMain
    ''' <summary>
    ''' Shared application record, filled by InitAPPInfo, Main and CheckEval.
    ''' </summary>
    Public ThisApp As APPInfo
    ''' <summary>
    ''' Item limit quoted in the evaluation message that CheckEval builds.
    ''' </summary>
    Public Const MaxItems As Integer = 100
    ''' <summary>
    ''' Set by CheckEval to True for every licence type except Eval.
    ''' </summary>
    Public GBlnIsFullVersion As Boolean = False
    Public blnIsSPS As Boolean = False
    Public GStrEvalMsg As String

    Public Sub Main()

        AddHandler Application.ThreadException, AddressOf OnApplicationThreadException

        ' The "tt" specifier yields the current culture's AM/PM designator; an empty result means
        ' the culture has none, so the 24-hour format is chosen.
        If Format$(Now, "tt") = "" Then
            ThisApp.strTimeFormat = "HH:mm"
        Else
            ThisApp.strTimeFormat = "hh:mm tt"
        End If


        ' Errors from here on go to ErrHandler. The numbered labels below let it use Err.Erl to
        ' tell a failure during the instance count apart from the others.
        On Error GoTo ErrHandler
        Dim iCount As Integer = 0
        ' A zero-size window placed off-screen but shown in the taskbar, so the program has a
        ' taskbar entry while the startup checks run; it is closed once CheckEval returns.
        Dim objSplash As New frmsplash
        With objSplash
            .FormBorderStyle = FormBorderStyle.FixedDialog
            .StartPosition = FormStartPosition.Manual
            .ShowInTaskbar = True
            .Text = "DocKIT"
            .Height = 0
            .Width = 0
            .Left = -100
            .Top = -100
            .Show()
        End With
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Application.DoEvents()
        ' Must run before the paths below, which append file and folder names directly to
        ' ThisApp.Path.
        InitAPPInfo()
        ThisApp.LogPath = ThisApp.Path & "Log\"
        ThisApp.DBPath = ThisApp.Path & "DocKIT_Data.mdb"
        ThisApp.SchedulerDBPath = ThisApp.Path & "Scheduler.src"
        ThisApp.LogFile = ThisApp.LogPath & "DocKITErrorLog.txt"

        blnIsSPS = IsSPS()

        LogAppStatus(True)
1:
        ' The list includes this process, so UBound gives the number of other copies: one match
        ' gives 0, two matches give 1.
        iCount = UBound(Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName), 1)
        ' Under Mono other instances are named after the runtime; those started with this exe count too.
        For Each LObjProc As Process In Process.GetProcessesByName("mono-sgen")
            ' Reads each candidate's /proc command line and counts the process only when this
            ' executable's file name appears in it; the current process is skipped by Id.
            If LObjProc.Id <> Process.GetCurrentProcess.Id AndAlso IO.File.Exists("/proc/" & LObjProc.Id & "/cmdline") AndAlso IO.File.ReadAllText("/proc/" & LObjProc.Id & "/cmdline").Contains(IO.Path.GetFileName(Application.ExecutablePath)) Then iCount += 1
        Next
        ' Any other copy ends startup. The exit is logged here, matching LogAppStatus(True) above,
        ' just as it is at the end of Main.
        If iCount > 0 Then
            ShowMsg("Application is already open.", ThisApp.ShortName, MessageBoxIcon.Error)
            Log_Error(Name, GetCurrentMethod.Name, 1, "CUSTOM", "Application is already open.", "")
            LogAppStatus(False)
            Exit Sub
        End If
2:
        ' Scripting.FileSystemObject is the COM file-system object from scrrun.dll, which CheckOcx
        ' also checks.
        objFso = CreateObject("Scripting.FileSystemObject")
        ' Called for its effect on ThisApp: it sets EvalType and the licence fields that the title
        ' logic below reads.
        CheckEval()
        objSplash.Close()
        objSplash = Nothing
        GC.Collect()
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        ' InitApp returns False when a check fails or an error occurs; the main form is then never
        ' shown, and Main only logs the exit.
        If InitApp() Then
            System.Windows.Forms.Cursor.Current = Cursors.Default
            frmMan.Text = ThisApp.FullName & " (" & ThisApp.ShortName & ") v" & ThisApp.Version
            ' Only Corporate and Full leave out the evaluation suffix; Eval, FullFeature and
            ' Expired all add it.
            If ThisApp.EvalType <> FENNODEXEvalType.FENNODEXEvalTypeCorporate And ThisApp.EvalType <> FENNODEXEvalType.FENNODEXEvalTypeFull Then
                frmMan.Text &= " (Evaluation Version)"
            End If
            ' ShowDialog blocks until the main form closes, so Main, and with it the application,
            ' ends right afterwards.
            frmMan.ShowDialog()
        End If
        LogAppStatus(False)
        Exit Sub
ErrHandler:
        ' Erl gives the last numbered label passed, so 1 means the failure came from the instance
        ' count. That case is only a warning, and Resume Next carries on with the statement after
        ' the one that failed.
        If Err.Erl = 1 Then
            ShowMsg("Unable to retrieve information about other instances of DocKIT application in the current machine. Multiple instances of DocKIT application in the same machine may result in improper import of content. Please ensure there is only a single instance of DockIT application running in this machine. Click Ok to proceed.", ThisApp.ShortName, MessageBoxIcon.Warning)
            Resume Next
        End If

        Dim sErrorNumber As Integer = Err.Number
        Dim sErrorDescription As String = Err.Description
        ' Any other error is logged and shown, and Main returns without showing the main form or
        ' logging the exit.
        Log_Error(Name, GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        ShowMsg(sErrorNumber & " - " & sErrorDescription, ThisApp.ShortName, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Path comes from the executable's folder, not the current working directory. A different
    ''' start folder does not change where files, databases and logs are looked for.
    ''' </summary>
    Private Function InitAPPInfo()
        Dim FileVersion As System.Diagnostics.FileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(Application.ExecutablePath)
        ThisApp.Path = Application.StartupPath
        ' Adds the trailing backslash that every later path concatenation relies on.
        If Not ThisApp.Path.EndsWith("\") Then
            ThisApp.Path = ThisApp.Path & "\"
        End If
        ThisApp.FullName = FileVersion.FileDescription
        ThisApp.ShortName = FileVersion.ProductName
        ' The build part appears only when it is nonzero: product version 2.1.0 gives "2.1", and
        ' 2.1.3 gives "2.1.3".
        ThisApp.Version = FileVersion.ProductMajorPart & "." & FileVersion.ProductMinorPart & IIf(FileVersion.ProductBuildPart <> "0", "." & FileVersion.ProductBuildPart, "")
        ' Always three zero-padded parts: 2.1.0 gives "02.01.00".
        ThisApp.DBVersion = Format(FileVersion.ProductMajorPart, "00") & "." & Format(FileVersion.ProductMinorPart, "00") & "." & Format(FileVersion.ProductBuildPart, "00")
        ThisApp.CopyRight = FileVersion.LegalCopyright
        ThisApp.Contact = "Email:  support@softwarevendor.example  Web: www.softwarevendor.example"
        FileVersion = Nothing
    End Function

    ''' <summary>
    ''' Runs the checks in order, showing each step on the splash, and stops at the first one that
    ''' returns a message. Only when all of them pass are the scheduler and security databases
    ''' created, the language read and FrmMain built. Returns False on a failed check or on any
    ''' logged error.
    ''' </summary>
    Private Function InitApp() As Boolean
        On Error GoTo ErrHandler
        Dim strCheckOCXErrMsg As String
        ' Made here, not in the field initializer, so a failure is logged instead of stopping
        ' the module before Main runs.
        _frmSplash = New frmsplash
        With _frmSplash
            .Init()
            .Show()
            .Refresh()
            Application.DoEvents()
            .SetAction("Checking supporting files")
            strCheckOCXErrMsg = CheckFiles()
            If strCheckOCXErrMsg <> "" Then
                ShowMsg(strCheckOCXErrMsg, ThisApp.ShortName, MessageBoxIcon.Warning)
                Return False
            End If
            .SetAction("Checking supporting dlls and ocxs")
            strCheckOCXErrMsg = CheckOcx(_frmSplash)
            If strCheckOCXErrMsg <> "" Then
                ShowMsg(strCheckOCXErrMsg, ThisApp.ShortName, MessageBoxIcon.Warning)
                Return False
            End If
            .SetAction("Checking IIS...")
            Dim sCheckIIS As String = CheckIIS()
            If sCheckIIS <> "" Then
                ShowMsg(sCheckIIS, ThisApp.ShortName, MessageBoxIcon.Warning)
                Return False
            End If
            .SetAction("Creating Database...")
            CreateDBForScheduler(_frmSplash)
            CreateDatabaseForSecurityInfo()
            .SetAction("Loading...")
            GStr_lngNum = GetLanguage()
            frmMan = New FrmMain
            .Close()
        End With
        Return True
ErrHandler:
        Log_Error(Name, GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        Return False
    End Function

    ''' <summary>
    ''' Checks every required file in the application folder and collects all the missing paths, one
    ''' per line, rather than stopping at the first; an empty result means all are present.
    ''' </summary>
    Private Function CheckFiles() As String
        Dim StrChkFileName, strErrMsg As String
        'Collect errors
        strErrMsg = ""

        StrChkFileName = ThisApp.Path & "DataDefinitions.dll"
        If Not System.IO.File.Exists(StrChkFileName) Then
            strErrMsg &= StrChkFileName & vbNewLine
        End If
        StrChkFileName = ThisApp.Path & "DocKITImportLib.dll"
        If Not System.IO.File.Exists(StrChkFileName) Then
            strErrMsg &= StrChkFileName & vbNewLine
        End If
        StrChkFileName = ThisApp.Path & "Interop.VSFlex7.dll"
        If Not System.IO.File.Exists(StrChkFileName) Then
            strErrMsg &= StrChkFileName & vbNewLine
        End If
        StrChkFileName = ThisApp.Path & "AxInterop.VSFlex7.dll"
        If Not System.IO.File.Exists(StrChkFileName) Then
            strErrMsg &= StrChkFileName & vbNewLine
        End If
        StrChkFileName = ThisApp.Path & "Interop.MSComCtl2.dll"
        If Not System.IO.File.Exists(StrChkFileName) Then
            strErrMsg &= StrChkFileName & vbNewLine
        End If
        StrChkFileName = ThisApp.Path & "AxInterop.MSComCtl2.dll"
        If Not System.IO.File.Exists(StrChkFileName) Then
            strErrMsg &= StrChkFileName & vbNewLine
        End If
        StrChkFileName = ThisApp.Path & "Interop.DSOFile.dll"
        If Not System.IO.File.Exists(StrChkFileName) Then
            strErrMsg &= StrChkFileName & vbNewLine
        End If
        StrChkFileName = ThisApp.Path & "FindingSp.avi"
        If Not System.IO.File.Exists(StrChkFileName) Then
            strErrMsg &= StrChkFileName & vbNewLine
        End If

        If strErrMsg = "" Then Return ""

        Return "The following files are not available, hence DocKIT cannot proceed." & vbNewLine & strErrMsg
    End Function

    ''' <summary>
    ''' Each step tries to load one component. On failure, ErrHandler appends the path currently
    ''' held in strOCXFullPath, and Resume Next moves on, so every failing component is listed. That
    ''' is why the path is assigned just before each attempt.
    ''' </summary>
    Private Function CheckOcx(ByRef AFrmSplash As frmsplash) As String
        On Error GoTo ErrHandler
        Dim objBlank As Object, strOCXFullPath As String, strFolderName As String, strErrMessage As String

        strFolderName = Environment.SystemDirectory
        ' Makes sure a backslash separates the system folder from scrrun.dll.
        strFolderName &= IIf(strFolderName.EndsWith("\"), "", "\")

        strErrMessage = ""

        strOCXFullPath = ThisApp.Path & "Vsflex7.ocx"
        ' Any error while building the form rises to this method's handler and is reported under
        ' the path set just before the call.
        CheckFlexGrid()
        strOCXFullPath = ThisApp.Path & "MSCOMCT2.OCX"
        CheckAnimation()
        strOCXFullPath = ThisApp.Path & "Shares_SP.dll"
        objBlank = CreateObject("SHARES_SP.CSPShares")
        strOCXFullPath = ThisApp.Path & "FENNODEXScheduleMgr.dll"
        objBlank = CreateObject("VSSSCHEDULEMGR.JobScheduler")
        strOCXFullPath = ThisApp.Path & "w2ntreg.dll"
        objBlank = CreateObject("W2NTReg.Registry")
        strOCXFullPath = strFolderName & "scrrun.dll"
        objBlank = CreateObject("Scripting.FileSystemObject")

        ' Reached after all attempts; strErrMessage then lists each failed path on its own line.
        If strErrMessage = "" Then Return ""

        Return "Ensure that the following Dlls/Ocxs are available and registered." & vbNewLine & strErrMessage
ErrHandler:
        strErrMessage &= strOCXFullPath & vbNewLine
        Resume Next
    End Function

    ''' <summary>
    ''' Building and disposing a frmMessage is the whole check; a construction error is passed to
    ''' the caller's handler.
    ''' </summary>
    Private Sub CheckFlexGrid()
        With New frmMessage
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Same approach as CheckFlexGrid, using frmAnimation.
    ''' </summary>
    Private Sub CheckAnimation()
        With New frmAnimation
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Counts the SharePoint virtual servers whose IIS site state is neither 4 nor 6, and among
    ''' those the ones SharePoint reports as Ready. No such running site gives the services message,
    ''' and no Ready site gives the extension message. Any error returns its description after
    ''' logging.
    ''' </summary>
    Public Function CheckIIS() As String
        On Error GoTo ErrHandler

        ' get local machine 
        Dim localMachine As New Microsoft.SharePoint.Administration.SPGlobalAdmin

        ' get virtual server collection
        Dim knowns As Microsoft.SharePoint.Administration.SPVirtualServerCollection
        knowns = localMachine.VirtualServers

        Dim sharepointVirServer As Microsoft.SharePoint.Administration.SPVirtualServer
        Dim iis6VirServer As Object
        Dim iisInstanceId As Integer
        Dim intCounter As Integer = 0
        Dim iNumVirServers As Integer = 0
        For Each sharepointVirServer In knowns
            iisInstanceId = sharepointVirServer.IISInstanceId
            ' GetObject binds through the IIS ADSI provider to the site whose instance id matches
            ' the SharePoint virtual server.
            iis6VirServer = GetObject("IIS://localhost/w3svc/" & iisInstanceId.ToString())

            If ((iis6VirServer.ServerState <> 4) And (iis6VirServer.ServerState <> 6)) Then
                iNumVirServers += 1
                ' Counted only when SharePoint reports the server as Ready.
                If sharepointVirServer.State <> Microsoft.SharePoint.Administration.SPVirtualServerState.Unknown And sharepointVirServer.State = Microsoft.SharePoint.Administration.SPVirtualServerState.Ready Then
                    intCounter += 1
                End If
            End If
        Next

        ' Checked before intCounter, because no running site also means no ready one; this order
        ' makes sure the services message is the one shown.
        If iNumVirServers = 0 Then
            Log_Error(Name, GetCurrentMethod.Name, "", "CUSTOM", "IIS Service not running.", "")
            Return "DocKIT is unable to proceed. Ensure the following services are running " & vbCrLf & _
                "    - IIS Admin Service" & vbCrLf & _
                "    - World Wide Web Publishing Service"
        End If

        If intCounter = 0 Then
            Log_Error(Name, GetCurrentMethod.Name, "", "CUSTOM", "No extended site found.", "")
            Return "DocKIT is unable to proceed. Ensure atleast one site is extended and in ready state."
        End If

        Return ""
ErrHandler:
        Dim sErrorDescription As String = Err.Description
        Log_Error(Name, GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        Return "DocKIT is unable to proceed." & vbCrLf & sErrorDescription
    End Function


    ''' <summary>
    ''' True when the SharePoint Portal Server key exists under HKLM. InstallPath is read, but only
    ''' the key's presence decides the result. On an error, the error is logged, the key is closed
    ''' if it is open, and False is returned.
    ''' </summary>
    Private Function IsSPS() As Boolean

        On Error GoTo ErrHandler
        Dim Reg As Microsoft.Win32.RegistryKey = Nothing

1:      Reg = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\MICROSOFT\SHAREPOINT PORTAL SERVER")

2:      If IsNothing(Reg) Then Return (False)

3:      Dim SPSPath As String = Reg.GetValue("InstallPath")
4:      Reg.Close()
        Return (True)
ErrHandler:
        Log_Error(Name, GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        If Not IsNothing(Reg) Then Reg.Close()
        Return (False)

    End Function

    ''' <summary>
    ''' The licence component returns a value one above FENNODEXEvalType: 0 maps to Expired, 1 to
    ''' Eval and 4 to Corporate. When registering, a result of 0 keeps the current type: Full (1)
    ''' becomes 2, then goes back to 1. Any error returns False.
    ''' </summary>
    Public Function CheckEval(Optional ByVal ABlnRegister As Boolean = False) As Boolean
        On Error GoTo ErrHandler
        Dim iEvalValue As Integer
        Dim blnReturn As Boolean = False
        Dim objEvaluation As Object

        objEvaluation = CreateObject("FennodexDocKIT2003Lic.Fennodex_Evaluation")
        ' Returns False and leaves ThisApp's licence fields as they were.
        If IsNothing(objEvaluation) Then
            GC.Collect()
            Exit Function
        End If
        objEvaluation.SetAppPath(ThisApp.Path)

        objEvaluation.ProductLongName = ThisApp.FullName
        objEvaluation.ProductShortName = ThisApp.ShortName
        objEvaluation.ProductVersion = ThisApp.Version

        objEvaluation.SetCopyrightString(ThisApp.CopyRight)
        objEvaluation.SetProductTitle(ThisApp.FullName & " v" & ThisApp.Version)

        If ABlnRegister Then
            iEvalValue = objEvaluation.RegisterProduct
            If iEvalValue = 0 Then
                iEvalValue = ThisApp.EvalType + 1
            End If
        Else
            iEvalValue = objEvaluation.Evaluation(ThisApp.ShortName, ThisApp.Version, _
                        1)
        End If
        ' Example: a result of 3 gives EvalType 2, which is FullFeature.
        ThisApp.EvalType = CType(iEvalValue - 1, FENNODEXEvalType)
        ThisApp.IsEvalPeriodExpired = objEvaluation.IsEvalPeriodExpired

        ' Expired fails. Eval and FullFeature pass only while the evaluation period has not run
        ' out. Full, Corporate and any other value pass.
        If ThisApp.EvalType = FENNODEXEvalType.FENNODEXEvalExpired Then
            blnReturn = False
        ElseIf ThisApp.EvalType = FENNODEXEvalType.FENNODEXEvalTypeEval Or ThisApp.EvalType = FENNODEXEvalType.FENNODEXEvalTypeFullFeature Then
            If Not objEvaluation.IsEvalPeriodExpired Then
                blnReturn = True
            End If
        Else
            blnReturn = True
        End If
        ThisApp.LicenseType = objEvaluation.LicenseType()
        ThisApp.LicenseDesc = objEvaluation.LicenseDescription()
        ThisApp.LicenseDisplayName = objEvaluation.LicenseDisplayName()
        ThisApp.CustomerName = objEvaluation.CustomerName()
        ThisApp.EvalPeriod = objEvaluation.GetTotalPeriod
        ThisApp.EvalTotalPeriod = objEvaluation.GetTotalPeriod
        ThisApp.EvalNthDay = objEvaluation.GetNthDay
        ' With a 30-day period, for example, this reads "a 30-day evaluation version… 100 items
        ' only".
        GStrEvalMsg = "This is a " & objEvaluation.GetTotalPeriod & "-day evaluation version of DocKIT software. You can import " & MaxItems & " items only during the evaluation period. DocKIT application will close once the import process is complete."
        GBlnIsFullVersion = ThisApp.EvalType <> FENNODEXEvalType.FENNODEXEvalTypeEval
        objEvaluation = Nothing
        GC.Collect()
        Return blnReturn

ErrHandler:
        ' iEvalValue is logged as extra detail to record the code reached before the failure; the
        ' caller gets False in every error case.
        Log_Error(Name, GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, iEvalValue)
        GC.Collect()
        Return False
    End Function

    ''' <summary>
    ''' Shows the about form modally with the evaluation details loaded, then reads ThisApp.EvalType
    ''' once the dialog has closed. The result is False only when the licence is Expired at that
    ''' point.
    ''' </summary>
    Public Function AskForRegister() As Boolean
        With New frmAbout
            .LoadEvalDetails()
            .ShowDialog()
            .Dispose()
        End With
        Return ThisApp.EvalType <> FENNODEXEvalType.FENNODEXEvalExpired
    End Function

    ''' <summary>
    ''' Handles exceptions raised on the UI thread by logging the message and stack trace. A failure
    ''' inside the logging is swallowed so that the handler itself cannot throw.
    ''' </summary>
    Private Sub OnApplicationThreadException(ByVal sender As Object, ByVal t As System.Threading.ThreadExceptionEventArgs)
        Try
            Dim ex As Exception = t.Exception
            Log_Error(Name, GetCurrentMethod.Name, Err.Erl, Err.Number, ex.Message, vbNewLine & ex.StackTrace)
        Catch ex As Exception

        End Try
    End Sub


    Public Enum FENNODEXEvalType
        FENNODEXEvalExpired = -1
        FENNODEXEvalTypeEval = 0
        FENNODEXEvalTypeFull = 1
        FENNODEXEvalTypeFullFeature = 2
        FENNODEXEvalTypeCorporate = 3
    End Enum

    ''' <summary>
    ''' Because this is a Structure, ThisApp holds its value directly. A copy taken from it will not
    ''' see later changes, so fields must be set through ThisApp itself.
    ''' </summary>
    Public Structure APPInfo
        Public Path As String
        Public DBPath As String
        Public SchedulerDBPath As String
        Public FullName As String
        Public ShortName As String
        Public Version As String
        Public DBVersion As String
        Public CopyRight As String
        Public Contact As String
        Public CustomerName As String
        Public LicenseDesc As String
        Public LicenseDisplayName As String
        Public EvalType As FENNODEXEvalType
        Public LogPath As String
        Public LogFile As String
        Public EvalPeriod As Integer
        Public strTimeFormat As String
        Public LicenseType As String
        Public IsEvalPeriodExpired As Boolean
        Public EvalTotalPeriod As Integer
        Public EvalNthDay As Integer
    End Structure
End Module
