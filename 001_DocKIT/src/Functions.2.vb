' Wraps ADO and ADOX through late-bound COM objects to open Jet databases and workbooks, run
' statements and open recordsets, and builds the two local databases the application depends on.
' OpenConnection and RunQuery are the base that the other routines use. Their failures are logged
' and turned into Nothing or False rather than raised, so callers either check return values or
' carry on. The scheduler database is version-stamped: CreateDBForScheduler reads that stamp
' through GetVersion, deletes a mismatching file, tries Upgrade from a backup copy, and builds an
' empty schema only when no usable file results. The security database is either emptied or
' created, and then InitializeDocLibPer runs.
Partial Module Functions

#Region "Database Functions"

    ''' <summary>
    ''' Returns an open Jet connection, or Nothing when opening fails. The error is logged with the
    ''' path and extra properties, and a message is shown only when ABln_ShowError is True.
    ''' </summary>
    Public Function OpenConnection(ByVal AStr_DBName As String, Optional ByVal AStr_ExtendedProperties As String = "", Optional ByVal ABln_ShowError As Boolean = False) As Object
        On Error GoTo ErrHandler
        OpenConnection = CreateObject("ADODB.Connection")
        ' The separator is added only when there are extra properties. A call from GetWorkSheets
        ' yields "...Data Source=<path>;Extended Properties=...", while a plain call ends right
        ' after the path.
        OpenConnection.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & AStr_DBName & IIf(AStr_ExtendedProperties <> "", ";", "") & AStr_ExtendedProperties)
        Exit Function
ErrHandler:
        If ABln_ShowError Then ShowMsg("Unable to open " & Quotes(AStr_DBName) & ".", ThisApp.ShortName, MessageBoxIcon.Information)
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, AStr_DBName & ", " & AStr_ExtendedProperties)
        OpenConnection = Nothing
    End Function

    ''' <summary>
    ''' Opens a recordset on an existing connection with the given cursor and lock settings, which
    ''' default to dynamic and pessimistic. It returns Nothing after logging the query when anything
    ''' fails.
    ''' </summary>
    Public Function OpenRecordSet(ByVal AStrQuery As String, ByVal AObjCn As Object, Optional ByVal AECursorType As CursorTypeEnum = CursorTypeEnum.adOpenDynamic, Optional ByVal AELockType As LockTypeEnum = LockTypeEnum.adLockPessimistic, Optional ByVal AblnUseClient As Boolean = False) As Object
        On Error GoTo ErrHandler
1:      OpenRecordSet = CreateObject("ADODB.Recordset")
        With OpenRecordSet
            .LockType = AELockType
            ' Value 3 selects a client-side cursor. Every property is set before Open because ADO
            ' fixes cursor and lock behavior when the recordset opens.
            If AblnUseClient Then .CursorLocation = 3
            .CursorType = AECursorType
            .ActiveConnection = AObjCn
            .Open(AStrQuery)
        End With
        Exit Function
ErrHandler:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, AStrQuery)
        OpenRecordSet = Nothing
    End Function

    ''' <summary>
    ''' Drops a pending edit or new row and closes the recordset when it is open; the reference is
    ''' cleared either way.
    ''' </summary>
    Public Sub CloseRecordSet(ByRef AObjRs As Object)
        If AObjRs Is Nothing Then Exit Sub
        ' State is a bit mask, so the open bit is tested with And rather than compared directly.
        If (AObjRs.State And ADODB.ObjectStateEnum.adStateOpen) = ADODB.ObjectStateEnum.adStateOpen Then
            If AObjRs.EditMode <> ADODB.EditModeEnum.adEditNone Then AObjRs.CancelUpdate()
            AObjRs.Close()
        End If
        AObjRs = Nothing
    End Sub

    ''' <summary>
    ''' Executes a statement that returns no rows and reports success as True. On failure it logs
    ''' the connection string with the statement and returns False, leaving the caller to decide
    ''' whether to stop.
    ''' </summary>
    Public Function RunQuery(ByVal AObj_Conn As Object, ByVal AStr_Stmt As String) As Boolean
        On Error GoTo ErrHandler
1:      AObj_Conn.Execute(AStr_Stmt)
        RunQuery = True
        Exit Function
ErrHandler:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, AObj_Conn.ConnectionString & ", " & AStr_Stmt)
        RunQuery = False
    End Function

#End Region

#Region "Excel Functions"

    ''' <summary>
    ''' Fills the combo box with the worksheet names of a workbook, which an ADOX catalog on a Jet
    ''' connection reports as tables.
    ''' </summary>
    Public Sub GetWorkSheets(ByRef ACmbSheets As System.Windows.Forms.ComboBox, ByVal AStr_DBName As String)
        On Error GoTo ErrHandler
        Dim tblList As Object
        Dim tblName As String
        Dim Tbl As Object

        ' The list is cleared first so it is empty rather than stale when the workbook cannot be
        ' opened.
        ACmbSheets.Items.Clear()
        Dim objConnClient As Object = OpenConnection(AStr_DBName, "Extended Properties=""Excel 8.0;""", True)
        ' OpenConnection was asked to show its own message, so nothing more is reported here.
        If objConnClient Is Nothing Then Exit Sub

        tblList = CreateObject("ADOX.Catalog")

        If IsNothing(tblList) Then
            objConnClient.Close()
            objConnClient = Nothing
            ShowMsg("Unable to get sheet names.", ThisApp.ShortName, MessageBoxIcon.Information)
            Exit Sub
        End If

        tblList.ActiveConnection = objConnClient

        For Each Tbl In tblList.Tables
            If Tbl.Type = "TABLE" Then
                tblName = Tbl.Name
                ' Sheet names containing spaces come back wrapped in single quotes, and trimming
                ' them lets the "$" test below see the real end. For example, "'Q1 Data$'" becomes
                ' "Q1 Data$" and is listed as "Q1 Data", while a name without a trailing "$" is
                ' skipped.
                If tblName.StartsWith("'") Then tblName = Mid(tblName, 2)
                If tblName.EndsWith("'") Then tblName = Mid(tblName, 1, Len(tblName) - 1)
                If tblName.EndsWith("$") Then ACmbSheets.Items.Add(Mid(tblName, 1, Len(tblName) - 1))
            End If
        Next

        tblList = Nothing

        objConnClient.Close()
        objConnClient = Nothing
        Exit Sub
ErrHandler:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, AStr_DBName)
        ' The connection is closed only when it was opened and is not already closed, so the
        ' cleanup itself does not raise again.
        If Not objConnClient Is Nothing AndAlso objConnClient.State <> ADODB.ObjectStateEnum.adStateClosed Then objConnClient.Close()
        objConnClient = Nothing
    End Sub

#End Region

#Region "Specific Functions"

    ''' <summary>
    ''' Makes sure the scheduler database exists with the current version. It keeps a current file,
    ''' otherwise carries forward a backup, and otherwise creates an empty schema.
    ''' </summary>
    Public Sub CreateDBForScheduler(ByRef AFrmSplash As frmsplash)
        On Error GoTo ErrHandler
        Dim strBackUpPath As String
        Dim vntCatObj As Object
        Dim objConn As Object
        Dim strOldVersion As String

        ' The backup folder path ends in a separator so GetVersion can append a file name
        ' directly.
        strBackUpPath = ThisApp.Path & "DocKIT_Backup\"

20:     If objFso.FileExists(ThisApp.SchedulerDBPath) Then
21:         If GetVersion(ThisApp.SchedulerDBPath, False) <> ThisApp.DBVersion Then Kill(ThisApp.SchedulerDBPath)
        End If
10:     If Not objFso.FileExists(ThisApp.SchedulerDBPath) Then
            ' strBackUpPath is passed by reference, and GetVersion rewrites it to the full backup
            ' file name it found (Scheduler.bak first, else Scheduler.src). Upgrade below
            ' therefore receives that file, not the folder.
            strOldVersion = GetVersion(strBackUpPath, True)
            If strOldVersion <> "" Then
                ' A successful upgrade leaves a copied database in place, so the schema creation
                ' below is not needed.
                If Upgrade(strOldVersion, strBackUpPath, ThisApp.SchedulerDBPath, AFrmSplash) Then Exit Sub
            End If
        End If

25:     If Not objFso.FileExists(ThisApp.SchedulerDBPath) Then

30:         vntCatObj = CreateObject("ADOX.catalog")

40:         vntCatObj.Create("Provider=Microsoft.Jet.OLEDB.4.0;Data Source = " & ThisApp.SchedulerDBPath)
50:         objConn = OpenConnection(ThisApp.SchedulerDBPath)

            ' The single version row written here is what GetVersion reads on the next start. A
            ' mismatch with ThisApp.DBVersion causes the file to be deleted and rebuilt.
            RunQuery(objConn, "Create table tblSchVersion (Sch_Version Text(20))")
            RunQuery(objConn, "Insert into tblSchVersion Values (" & Quotes(ThisApp.DBVersion) & ")")
            ' tblSchMain holds one row of settings per task. The other scheduler tables repeat
            ' Sch_TaskName to tie their rows to that task.
            RunQuery(objConn, "Create Table tblSchMain             (Sch_TaskName Text(255), Sch_IsEnabled YesNo, Sch_SiteUrl memo, Sch_IsArea YesNo, Sch_IsMeetingWs YesNo, Sch_IsNewLib YesNo, Sch_CreateColumn YesNo, Sch_MetaDataFileName Text(255), Sch_SheetName Text(255), Sch_CreateDate Text(50), Sch_ModDate Text(50), Sch_IsSecAssign YesNo, Sch_IsCusLibSec YesNo, Sch_IsCusSiteSec YesNo, Sch_IsSiteSecAssign YesNo, Sch_IsOverWrite YesNo, Sch_IsCheckOut YesNo, Sch_IsCondSchedule YesNo, Sch_IsCondApplied YesNo, Sch_IsMetaCondApplied YesNo, Sch_IsNeedBackUp YesNo, Sch_IsDelete YesNo, Sch_IsNewVersion YesNo, Sch_IfCheckoutCheckin YesNo, Sch_IfCheckoutBySameUserCancelCO YesNo, Sch_IfCheckoutByDiffUserCancelCO YesNo, Sch_FolderName Text(255), Sch_NoOfFiles Text(50), LblSiteName Memo, LblStatus Memo, LblSrcCaption Text(255), LblSrc Memo, LblDestCaption Text(255), LblDest Memo, PMax Integer, PValue Integer, lblImportStatus Memo, lblTime Text(255), MStrDateFormat Text(30), IsCreateRootFolder YesNo, IsIncludeSubFolders YesNo, IsIgnoreStructure YesNo)")
            RunQuery(objConn, "Create table tblSchImportDetails    (Sch_TaskName Text(255), I_Path Text(255), I_Dest memo, I_LibName Text(255))")
            RunQuery(objConn, "Create table tblSchSecurity         (Sch_TaskName Text(255), S_Name Text(255),S_Permissions memo, S_IsSite YesNo)")
            RunQuery(objConn, "Create table tblSchMetaData         (Sch_TaskName Text(255), M_Name Text(255), M_Access Text(255), M_Type Text(50),M_Mand YesNo, M_OptionalVal YesNo)")
            RunQuery(objConn, "Create table tblSchDistLibDet       (Sch_TaskName Text(255), DL_Name Text(255), DL_IsNew YesNo)")
            RunQuery(objConn, "Create table tblSchNewLib           (Sch_TaskName Text(255), NL_Name Text(255), NL_Path Text(255), NL_Type Number)")
            RunQuery(objConn, "Create table tblAddCol              (Sch_TaskName Text(255), AC_COlName Text(255), AC_Description Text(255), AC_MinimumValue Number, AC_MaximumValue Number, AC_DefaultFormula Text(255),AC_DefaultValue Text(255), AC_Choice YesNo, AC_Formula Text(255), AC_OutputType number, AC_DisplayFormat Number, AC_FldFormat Number, AC_CalculatedValue YesNo, AC_AddToView YesNo)")
            RunQuery(objConn, "Create table tblSchRepDetails       (Sch_TaskName Text(255), SR_StartDate Date, SR_EndDate Date, SR_Status Text(255), SR_ActLogFileName Memo, SR_ErrorLogFileName Memo)")
            RunQuery(objConn, "Create table tblSchCondSet          (Sch_TaskName Text(255), CreatedDateRule YesNo, ModifiedDateRule YesNo, CreatedDateLastImport YesNo, CreatedDateSince Date, CreatedDateRangeMin Date, CreatedDateRangeMax Date, ModifiedDateLastImport YesNo, ModifiedDateLastWeek YesNo, ModifiedDateLastMonth YesNo, ModifiedDateRangeMin Date, ModifiedDateRangeMax Date, IsAnd YesNo, Con_MetaDataSettings Memo, Con_MetaDataActual Memo, Con_FileTypes Memo)")
            RunQuery(objConn, "Create table tblSchBackUp           (Sch_TaskName Text(255), Bp_FileName Text(255), Bp_LMD Date, Bp_CreatedDate Date)")
            RunQuery(objConn, "Create table tblSchCharMap          (Sch_TaskName Text(255), Cm_Index  integer, Cm_Invalid Text(255), Cm_Assigned Text(255))")
            RunQuery(objConn, "Create table tblSchFileProp         (Sch_TaskName Text(255), M_Name Text(255), M_SpName Text(255), M_IsCustom YesNo, M_Type Text(50), M_Mand YesNo)")
            RunQuery(objConn, "Create table tblFileTypes           ([File Extension] Text(10), [File Description] Text(255))")

            RunQuery(objConn, "Create index SecurityIDX ON tblSchMain(Sch_TaskName)")

70:         vntCatObj = Nothing
75:         objConn.Close()
80:         objConn = Nothing
        End If

        Exit Sub
ErrHandler:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        ' Resume Next logs and skips each failing step, so the remaining tables are still
        ' attempted after one statement fails.
        Resume Next
    End Sub

    ''' <summary>
    ''' Removes every row from META_DATA. When the database cannot be opened, it returns quietly.
    ''' </summary>
    Public Sub ClearMetaData()

        Dim objConn As Object
        objConn = OpenConnection(ThisApp.DBPath)
        If objConn Is Nothing Then Exit Sub
        RunQuery(objConn, "Delete * from META_DATA")
        objConn.Close()
        objConn = Nothing
    End Sub

    ''' <summary>
    ''' Prepares the security database for a run. An existing file keeps its schema and has the
    ''' listed tables emptied; otherwise the file and all tables are created.
    ''' </summary>
    Public Sub CreateDatabaseForSecurityInfo()
        On Error GoTo ErrHandler
        Dim vntCatObj As Object

        Dim objConn As Object
        If System.IO.File.Exists(ThisApp.DBPath) = True Then
            objConn = OpenConnection(ThisApp.DBPath)
            ' tblImportData is not among the tables emptied here, so its rows survive between
            ' runs.
            RunQuery(objConn, "delete * from tblSecurityInfo")
            RunQuery(objConn, "delete * from tblLibPerInfo")
            RunQuery(objConn, "delete * from tblSiteRoleInfo")
            RunQuery(objConn, "delete * from tblCusSiteMapInfo")
            RunQuery(objConn, "delete * from tblCusLibMapInfo")
            RunQuery(objConn, "delete * from META_DATA")
            RunQuery(objConn, "delete * from tblActivityLog")
            objConn.Close()
            objConn = Nothing
        Else
10:         vntCatObj = CreateObject("ADOX.catalog")
20:         vntCatObj.Create("Provider=Microsoft.Jet.OLEDB.4.0;Data Source = " & ThisApp.DBPath)

            objConn = OpenConnection(ThisApp.DBPath)

            RunQuery(objConn, "Create table tblSecurityInfo(Path memo,Username text(255),PermissionInfo text(255),usertype text(25),strDest text(255))")
            RunQuery(objConn, "Create index SecurityIDX ON tblSecurityInfo(Path)")
            RunQuery(objConn, "Create table tblLibPerInfo(NTFSPermission text(255),DocLibPer memo)")
            RunQuery(objConn, "Create table tblSiteRoleInfo(NTFSPermission text(255),SiteRole memo)")
            RunQuery(objConn, "Create table tblCusLibMapInfo(UserName text(255),LibRole memo)")
            RunQuery(objConn, "Create table tblCusSiteMapInfo(UserName text(255),SiteRole memo)")
            RunQuery(objConn, "Create table tblActivityLog(strSource memo,strDest memo,strStatus memo,strFlag text(100), strSize Text(10))")
            RunQuery(objConn, "CREATE TABLE META_DATA(Path memo)")
            RunQuery(objConn, "CREATE INDEX MetadataIdx ON META_DATA(Path)")
            RunQuery(objConn, "Create table tblImportData(Path memo, Destination memo, LibraryName text(255) )")
            objConn.Close()
            objConn = Nothing
            vntCatObj = Nothing
        End If
        ' This runs on both branches, and also after logged errors, because the handler resumes at
        ' the next statement.
        InitializeDocLibPer()
        Exit Sub
ErrHandler:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        Resume Next
    End Sub

    ''' <summary>
    ''' Returns the version string stored in tblSchVersion, or an empty string when the file is
    ''' missing, cannot be opened, or reading fails.
    ''' </summary>
    Private Function GetVersion(ByRef AStr_MdbName As String, ByVal AblnIsBackup As Boolean) As String
        On Error GoTo ErrHandler
        Dim objConn, objRst As Object

        ' For a backup lookup, AStr_MdbName is a folder. The caller's variable is replaced with
        ' the chosen file name, with Scheduler.bak tried before Scheduler.src.
        If AblnIsBackup Then
            If objFso.FileExists(AStr_MdbName & "Scheduler.bak") Then
                AStr_MdbName = AStr_MdbName & "Scheduler.bak"
            ElseIf objFso.FileExists(AStr_MdbName & "Scheduler.src") Then
                AStr_MdbName = AStr_MdbName & "Scheduler.src"
            Else
                Return ""
            End If
        End If

        If Not objFso.FileExists(AStr_MdbName) Then Return ""

        GetVersion = ""

        objConn = OpenConnection(AStr_MdbName)
        If objConn Is Nothing Then Return ""

        objRst = CreateObject("ADODB.Recordset")
        objRst.Open("Select * from tblSchVersion", objConn)

        ' Only the first row is read. If the table is empty, the field read fails and the handler
        ' returns an empty string.
        GetVersion = objRst.Fields("Sch_Version").Value

        objRst.Close()
        objRst = Nothing

        objConn.close()
        objConn = Nothing
        Exit Function
ErrHandler:
        If Not objRst Is Nothing Then objRst = Nothing
        If Not objConn Is Nothing Then objConn.close() : objConn = Nothing
        Return ""
    End Function

    ''' <summary>
    ''' Carries forward a backed-up scheduler database. It returns True only after the copy and task
    ''' enabling finish, and False when the version is not accepted, the user declines, or an error
    ''' occurs.
    ''' </summary>
    Private Function Upgrade(ByVal AStr_OldVersion As String, ByVal AStr_OldMdbName As String, ByVal AStr_NewMdbName As String, ByRef AFrmSplash As frmsplash) As Boolean
        On Error GoTo ErrHandler

        If AStr_OldVersion = "" Then Return False

        Select Case AStr_OldVersion
            ' Only the listed versions and the current one are accepted. Any other stamp returns
            ' False, so the caller builds an empty database instead.
            Case "07.03.00", "07.03.01", "07.03.02", "07.03.03", "07.04.00", "07.04.01", ThisApp.DBVersion
                If Ask("Do you want to carry forward the schedule task import settings from version " & AStr_OldVersion & "?", Nothing, MessageBoxDefaultButton.Button1) = DialogResult.No Then Return False
            Case Else
                Return False
        End Select

        AFrmSplash.SetAction("Upgrading scheduled import settings. Please wait...")

1:      System.IO.File.Copy(AStr_OldMdbName, AStr_NewMdbName)
2:      If AStr_OldVersion <> ThisApp.DBVersion Then UpdateVersion(AStr_OldVersion)

        ' UpdateVersion runs only for an older stamp. EnableTasks then works on the copied file at
        ' AStr_NewMdbName.
        EnableTasks(AStr_NewMdbName)

        Return True
ErrHandler:
        ' If the failure comes after the copy, the copied file remains, so the caller's existence
        ' check skips creating an empty schema.
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, AStr_OldVersion & ", " & AStr_OldMdbName & ", " & AStr_NewMdbName)
        Return False
    End Function

#End Region

End Module
