' Runs one scheduled import task, named by the first command-line argument, against SharePoint.
' Main checks the argument and the Scheduler.src Jet database, resets the task's progress fields
' and checks the evaluation licence. It then creates a unique per-run log folder and calls
' Process. Process builds a fresh run database in that folder and loads the task's settings from
' Scheduler.src into the module-level fields through the Get* loaders. It hands those fields to
' ImportProcess through its setter calls and starts the import. StrLogPath is shared by every
' logger and by OpenDB, so it must hold the run folder before any of them write.
Option Explicit On 

Imports DataDefinitions
Imports DataDefinitions.CustomDataTypes
Imports System.Diagnostics
Imports System.IO
Imports Microsoft.SharePoint
Imports Microsoft.SharePoint.Administration
Imports DocKITImportLib
Imports System.Management

Module modMain
    'core primitives
    Public Const GCText As String = "Single line of text"
    Public Const GCNote As String = "Multiple lines of text"
    Public Const GCSingleChoice As String = "Choice (Drop-Down Menu/Radio Buttons)"
    Public Const GCMultiChoice As String = "Choice (Checkboxes)"
    Public Const GCNumber As String = "Number"
    Public Const GCCurrency As String = "Currency"
    Public Const GCDate As String = "Date and Time"
    Public Const GCFileLookup As String = "Lookup (File-Name Reference)"
    Public Const GCColumnLookup As String = "Lookup (Column Value Reference)"
    Public Const GCBool As String = "Yes/No"
    Public Const GCURL As String = "Hyperlink or Picture"
    Public Const GCUser As String = "Lookup (User Information)"

    'Variables required to process
    Private Str_AppName As String = ""
    Private Str_AppVer As String = "7.9"
    Private Bln_IsFullVersion As Boolean = False
    Private Str_TaskName As String = ""
    Private Bln_IsCondSch As Boolean = False
    Private Int_MaxCount As Integer = 100   'Maximum no of file to be imported .Actually for full version should be 0
    Private Str_SiteUrl As String = ""
    Private Bln_IsArea As Boolean = False
    Private Bln_IsMeetingWs As Boolean = False
    ''' <summary>
    ''' StrLogPath starts as the startup "Log" folder so that early LogError calls have somewhere to
    ''' write. Main then replaces it with the unique Schedule\&lt;task&gt;_&lt;stamp&gt; folder, and
    ''' every later file (run database, error log, metadata error page, logo copy) is built from it.
    ''' </summary>
    Private StrLogPath As String = ""
    Private Str_DbPath As String = ""
    Private Str_DbName As String = ""
    ''' <summary>
    ''' Str_LogPath is the full path of the error log file inside the run folder, while StrLogPath
    ''' is the folder itself; only Str_LogPath is handed to ImportProcess.
    ''' </summary>
    Private Str_LogPath As String = ""
    ''' <summary>
    ''' Filled by GetLibInfo from the destination of the first import item.
    ''' </summary>
    Private Str_DestinationFolder As String = ""
    Private Bln_AssignMData As Boolean = False
    Private Str_MetaDataFileName As String = ""
    ''' <summary>
    ''' Obj_Header holds parallel 1-based collections: FieldNames, AccessField, DataTypes, Mandatory
    ''' and OptValues. The same index describes one configured metadata column, so an entry must be
    ''' added to all of them together or the positions drift apart.
    ''' </summary>
    Private Obj_Header As New Metadata
    Private Obj_OptionalValues As ColumnCollection = Nothing
    ''' <summary>
    ''' Stays Nothing unless tblSchFileProp has at least one row for this task.
    ''' </summary>
    Private ObjFileProp As Collection = Nothing
    Private Bln_ApplySiteAreaPerm As Boolean = False
    Private Bln_IsSiteAreaCustomPer As Boolean = False
    Private Bln_ApplyListPerm As Boolean = False
    Private Bln_IsListCustomPer As Boolean = False
    Private Str_CreateDate As String = ""
    Private Str_ModDate As String = ""
    Private Bln_IsCheckOut As Boolean = False
    ''' <summary>
    ''' CharMap is a flat list of pairs in Cm_Index order: item 1 is an invalid character and item 2
    ''' is its replacement, item 3 the next invalid character, and so on.
    ''' </summary>
    Private CharMap As New Collection
    'Date Conditions-Created
    Private blnCreatedDateRule As Boolean
    Private blnModifiedDateRule As Boolean
    Private blnIsAnd As Boolean
    '-----
    Private blnCreatedDateLastImport As Boolean
    Private blnCreatedDateSince As Boolean
    Private blnCreatedDateRange As Boolean
    Private dtCreatedDateSince As Date
    Private dtCreatedDateRangeMin As Date
    Private dtCreatedDateRangeMax As Date
    '-------
    'Date Condition-Modified
    Private blnModifiedDateLastImport As Boolean
    Private blnModifiedDateLastWeek As Boolean
    Private blnModifiedDateLastMonth As Boolean
    Private blnModifiedDateRange As Boolean
    Private dtModifiedDateRangeMin As Date
    Private dtModifiedDateRangeMax As Date
    '-------

    Private Str_MDataConditionsForQuery As String = ""
    Private Str_MDataConditionsForDisplay As String = ""
    Private Str_FileTypes As String = ""
    Private Bln_IfCheckOutThenCheckin As Boolean = False
    Private Bln_IfCheckOutBySameUserThenCancelCheckOut As Boolean = False
    Private Bln_IfCheckOutByDiffUserThenCancelCheckOut As Boolean = False
    Private Bln_ImportAsNewVersion As Boolean = False
    Private Bln_OverWrite As Boolean = False
    Private Bln_DeleteImportedItems As Boolean = False
    Private Bln_IsBackUp As Boolean = False
    Private strMetadataError As String = ""
    ''' <summary>
    ''' Folder options are read from tblSchMain and passed unchanged to SetFolderOptions.
    ''' </summary>
    Private BlnCreateRootFolder As Boolean
    Private BlnIncludeSubFolders As Boolean
    Private BlnIgnoreStructure As Boolean

    ''' <summary>
    ''' GetLibInfo fills these three collections. AddPermissions also walks GObjItems and
    ''' GobjNewLibraries to collect file-system permissions for each source path.
    ''' </summary>
    Private GObjItems As New ItemsAddedForImport
    Private GobjNewLibraries As New NewLibraryCollection
    Private GobjDistinctLibraries As New DistinctLibraryCollection

    ''' <summary>
    ''' Name is the module label written in front of every Log_Error entry.
    ''' </summary>
    Private Name As String = "DocKITScheduler"
    Private intCount As Integer = 0
    Private strSheetName As String = ""
    Private strAppPath As String = ""
    ''' <summary>
    ''' Captured when the module's fields are initialised, which happens before Main's body runs, so
    ''' it marks the process start.
    ''' </summary>
    Private strAppStartTime As String = Date.Now.ToString
    Private blnIsCondApplied As Boolean = False
    Private blnIsMDCondApplied As Boolean = False
    ''' <summary>
    ''' LStr_StartDate is the schedule time in a folder-safe form: slashes, backslashes and colons
    ''' become hyphens and spaces become underscores.
    ''' </summary>
    Private LStr_StartDate As String

    ''' <summary>
    ''' LObj_SchConn is the shared Scheduler.src connection. Process opens it before the loaders run
    ''' and closes it before the import starts, so every loader must be called between those two
    ''' points.
    ''' </summary>
    Private LObj_SchConn As Object
    Private APPLICATION_NAME_VERSION As Object = "DocKIT v" & Str_AppVer
    ''' <summary>
    ''' Date pattern from the MStrDateFormat column. An empty value means locale-based parsing;
    ''' otherwise "[]" in it stands for a space (see IsValidDate).
    ''' </summary>
    Private GStrDateFormat As String
    Private GStrNumSeperator As String

#Region "Enums"
    ''' <summary>
    ''' These values equal the ADO cursor and lock constants, so they can be passed straight to the
    ''' late-bound ADO recordsets in OpenRecordSet.
    ''' </summary>
    Public Enum CursorTypeEnum
        adOpenForwardOnly = 0
        adOpenKeyset = 1
        adOpenDynamic = 2
        adOpenStatic = 3
    End Enum

    Public Enum LockTypeEnum
        adLockReadOnly = 1
        adLockPessimistic = 2
        adLockOptimistic = 3
        adLockBatchOptimistic = 4
    End Enum
#End Region

#Region "Sub Main"

    ''' <summary>
    ''' Main is the entry point. It validates the task name and the scheduler database, resets the
    ''' task's progress fields, checks the licence and records a report row if the licence has
    ''' expired, creates the run folder and then calls Process. STAThread puts the thread in a
    ''' single-threaded apartment for the late-bound COM objects created throughout the module.
    ''' </summary>
    <STAThread()> _
    Public Sub Main()
        ' With GoTo ErrHandler plus Resume Next, a failing step is logged and the run continues at
        ' the next line; a failed logo copy, for example, does not stop the import.
        On Error GoTo ErrHandler
        Dim objScheCnt As Object
        Dim objScheRs As Object
        Dim intReturn As Integer
        Dim dtSchedule As Date


        ' The trailing backslash lets later concatenations such as strAppPath & "Scheduler.src"
        ' form valid paths.
        strAppPath = Application.StartupPath
        If Not strAppPath.EndsWith("\") Then
            strAppPath &= "\"
        End If
        StrLogPath = strAppPath & "Log"
        'Register for the unhandled exception for application
        AddHandler Application.ThreadException, AddressOf OnApplicationThreadException
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf OnUnhandledException

        ' Element 0 of GetCommandLineArgs is the executable itself, so element 1 is the first real
        ' argument, the task name.
        If Environment.GetCommandLineArgs().Length > 1 Then
            Str_TaskName = Trim$(Environment.GetCommandLineArgs().GetValue(1))
        End If
        If Str_TaskName = "" Then
            LogError("Schedule exited due to Schedule name is empty.")
            Exit Sub
        End If

        ' Scheduler.src holds every task definition; without it there is nothing to load, so the
        ' run ends after logging to the startup Log folder.
        If Not File.Exists(strAppPath & "Scheduler.src") Then
            LogError("Schedule exited due to Schedule Database doesn't exists.")
            Exit Sub
        End If

        dtSchedule = Now
        ' The connection is opened only long enough to blank the task's status labels, set PMax
        ' and PValue to 0 and mark it "Initializing...". Quotes escapes the task name inside the
        ' SQL literal.
        objScheCnt = OpenConnection(strAppPath & "Scheduler.src")


        'Update the scheduler database-Start Status
        objScheCnt.Execute("Update tblSchMain Set LblSiteName=' ', LblStatus='Initializing...', LblSrcCaption=' ',LblSrc=' ', LblDestCaption=' ', LblDest=' ', PMax=0, PValue=0, lblImportStatus=' ' Where Sch_TaskName=" & Quotes(Str_TaskName))

        'Close the connection
        objScheCnt.Close()
        objScheCnt = Nothing

        'Check for the valid evaluation periods
        LStr_StartDate = dtSchedule.ToString.Replace("\", "-").Replace("/", "-").Replace(" ", "_").Replace(":", "-")


        ' CheckEval returns 0 when the licence is expired or cannot be checked, 1 for an
        ' evaluation copy, and other codes otherwise. Its result decides whether the run stops and
        ' whether it is treated as the full version.
        intReturn = CheckEval()
        'eval expired
        If intReturn = 0 Then
            ' "Where 1=2" opens an empty, updatable recordset whose only purpose is AddNew, so the
            ' expired run still leaves an Incomplete row in tblSchRepDetails with the reason in
            ' the error-log column.
            objScheCnt = OpenConnection(strAppPath & "Scheduler.src")
            objScheRs = OpenRecordSet("Select * from tblSchRepDetails Where 1=2", objScheCnt, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            objScheRs.AddNew()
            objScheRs("Sch_TaskName") = Str_TaskName
            objScheRs("SR_StartDate") = dtSchedule
            objScheRs("SR_EndDate") = Now
            objScheRs("SR_Status") = "Incomplete"
            objScheRs("SR_ActLogFileName") = ""
            objScheRs("SR_ErrorLogFileName") = "Evaluation period expired."

            objScheRs.Update()
            'Close the recordset
            objScheRs.Close()
            objScheRs = Nothing

            objScheCnt.Close()
            objScheCnt = Nothing

            LogError("Schedule exited as evaluation period expired.")
            Exit Sub
        End If
        ' Any nonzero code other than 1 counts as the full version, including 3 once its expiry
        ' check has passed.
        Bln_IsFullVersion = Not (intReturn = 1)

        'First make the log path
        StrLogPath = strAppPath & "Schedule\" & Str_TaskName & "_" & LStr_StartDate
        ' If the folder name is taken, a counter is appended with no separator and raised until a
        ' free name is found: an existing "<task>_<stamp>" leads to "<task>_<stamp>1", then
        ' "<task>_<stamp>2".
        intCount = 1
        While Directory.Exists(StrLogPath)
            StrLogPath = strAppPath & "Schedule\" & Str_TaskName & "_" & LStr_StartDate & intCount.ToString()
            intCount += 1
        End While
        If Not Directory.Exists(StrLogPath) Then
            Directory.CreateDirectory(StrLogPath)
        End If

        'Copy the logo file to log path
        File.Copy(strAppPath & "DocKIT2003Logo.Gif", StrLogPath & "\DocKIT2003Logo.Gif")

        ' This is the first log entry in the new run folder, so Log_ErrorInfo creates the error
        ' log here and writes its system-information header before the marker.
        LogError("<SCHEDULE START>")
        '-----------------------------------
        Process()
        '----------------------------------
        LogError("<SCHEDULE END>")

        ' Exit Sub keeps the normal path out of ErrHandler below.
        Exit Sub

ErrHandler:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err().Erl, Err().Number, Err().Description())
        Resume Next

    End Sub

#End Region

#Region "Function for evaluation"
    ''' <summary>
    ''' CheckEval creates the licensing COM object by ProgID, passes it the product names, version
    ''' and application path, and calls Evaluation. A result of 0 is returned as is. Codes 1 and 3
    ''' become 0 if IsEvalPeriodExpired is set, and any other code is returned unchanged. If the
    ''' object cannot be created, or any call raises, the handler returns 0, so a missing licensing
    ''' component is treated the same as an expired evaluation.
    ''' </summary>
    Private Function CheckEval() As Integer
        On Error GoTo ErrHandler
        Dim docKitLicensing As Object
        Dim ProductIn As String = "DocKIT"
        Dim intReturn As Integer

        docKitLicensing = CreateObject("FennodexDocKIT2003Lic.Fennodex_Evaluation")
        If Not IsNothing(docKitLicensing) Then
            With docKitLicensing
                .ProductLongName = "Document Import Kit for SharePoint 2003"
                .ProductShortName = ProductIn
                .ProductVersion = Str_AppVer
                .SetAppPath(strAppPath)
                .SetProductTitle("Document Import Kit for SharePoint 2003 v" & Str_AppVer)

                intReturn = .Evaluation(ProductIn, Str_AppVer, 1)
                If intReturn = 0 Then
                    docKitLicensing = Nothing
                    Return 0
                ElseIf intReturn = 1 Or intReturn = 3 Then
                    If .IsEvalPeriodExpired Then
                        intReturn = 0
                        docKitLicensing = Nothing
                        Return 0
                    End If
                End If
            End With
            docKitLicensing = Nothing
            Return intReturn
        Else
            Return 0
        End If
        Exit Function
ErrHandler:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err().Erl, Err().Number, Err().Description(), CStr(intReturn))
        Return 0
    End Function
#End Region

#Region "Main processing"
    ''' <summary>
    ''' Process runs the import steps in order. Paths are set first because CreateDocKIT_DataDB
    ''' writes to Str_DbName. GetDataFromSchMain must succeed before the other loaders, because its
    ''' flags (metadata file, conditions, list permissions, date format) gate and steer them. Once
    ''' everything is loaded into the module fields it is passed to ImportProcess, the scheduler
    ''' connection is closed and StartImport runs.
    ''' </summary>
    Public Sub Process()
        On Error GoTo ErrHandler
        Dim ObjProcess As New ImportProcess

        Str_AppName = Str_TaskName & " - " & strAppStartTime
        'First fetch the dbase path
        Str_DbPath = Mid(System.Reflection.Assembly.GetExecutingAssembly.Location.ToString, 1, System.Reflection.Assembly.GetExecutingAssembly.Location.ToString.LastIndexOf(Path.DirectorySeparatorChar))
        ' Str_DbName must be set before CreateDocKIT_DataDB, which creates the Jet file at this
        ' path; the run folder is new, so no earlier database is in the way.
        Str_DbName = StrLogPath & "\DocKIT_Data.Src"
        Str_LogPath = StrLogPath & "\DocKITErrorLog.txt"
        'Create database with al the necessary tables for storing data
        CreateDocKIT_DataDB()
        'Open the connection with scheduler.src
        LObj_SchConn = OpenConnection(strAppPath & "Scheduler.src")

        'In the main table scheduler info is stored
        'Load the corresponding data from tblSchMain
        If Not GetDataFromSchMain() Then
            ' If the task row cannot be read or does not exist, the connection is released and the
            ' run ends without importing anything.
            LObj_SchConn.Close()
            LObj_SchConn = Nothing
            System.GC.Collect()
            ObjProcess = Nothing
            Exit Sub
        End If 'tblSchMain

        'Column names are stored in tblSch Metadata
        'Load the corresponding data from the tblSchMetadata
        If Bln_AssignMData Then
            ' Bln_AssignMData is True only when tblSchMain named a metadata file, so the column
            ' definitions and META_DATA are built only in that case.
            GetMetaDataInfo()
        End If

        'Load the corresponding data from tblSchFileProp
        GetFilePropInfo()

        'Load the corresponding data from tblSchCharMap
        GetCharMapInfo()

        'Load the corresponding data from tblSchImportDetails, tblDistLibraryDet and tblNewLib
        GetLibInfo()

        'Load the data from the tblSchCondSet
        If blnIsCondApplied Or blnIsMDCondApplied Then
            ' Either the file or date conditions flag or the metadata conditions flag triggers the
            ' read of tblSchCondSet.
            GetCondInfo()
        End If

        'Load the permission information-The permission is filled in when it is present for the given list.
        GetPermInfo()

        'Now set the values for the object obj process
        'Application Info
        With ObjProcess
            .InitAppInfo(Str_AppName, APPLICATION_NAME_VERSION, Bln_IsFullVersion)
            .SetTaskInfo(Str_TaskName, Bln_IsCondSch, Int_MaxCount)
            .SetUrlInfo(Str_SiteUrl, Bln_IsArea, Bln_IsMeetingWs)
            .SetPathInfo(StrLogPath, Str_DbPath, Str_DbName, Str_LogPath, Str_DestinationFolder)
            ' The sheet name is appended in parentheses only when both parts are non-empty:
            ' "meta.xls" with sheet "Sheet1" is passed as "meta.xls (Sheet1)", and a text file is
            ' passed by its bare name.
            .SetMetaDataInfo(Bln_AssignMData, Str_MetaDataFileName & IIf(Str_MetaDataFileName <> "" And strSheetName <> "", " (" & strSheetName & ")", ""), Obj_Header, Obj_OptionalValues, ObjFileProp, strMetadataError, GStrDateFormat)
            .SetPermissionInfo(Bln_ApplySiteAreaPerm, Bln_IsSiteAreaCustomPer, Bln_ApplyListPerm, Bln_IsListCustomPer)
            .SetDateInfo(Str_CreateDate, Str_ModDate)
            .SetCheckOut(Bln_IsCheckOut, Bln_IfCheckOutThenCheckin, Bln_IfCheckOutBySameUserThenCancelCheckOut, Bln_IfCheckOutByDiffUserThenCancelCheckOut)
            .SetCharMap(CharMap)
            .SetMetadataConditions(Str_MDataConditionsForQuery, Str_MDataConditionsForDisplay)
            .SetFileTypeFilter(Str_FileTypes)
            .SetDateRules(blnCreatedDateRule, blnModifiedDateRule, blnIsAnd)
            ' The created-date rules are sent only when that rule is on. The "since" date is
            ' passed as Nothing when CreatedDateSince was null, and the range bounds are passed as
            ' Nothing unless both range columns were present.
            If blnCreatedDateRule = True Then
                If blnCreatedDateRange = True Then
                    .SetCreatedDateRules(blnCreatedDateLastImport, IIf(blnCreatedDateSince, dtCreatedDateSince, Nothing), dtCreatedDateRangeMin, dtCreatedDateRangeMax)
                Else
                    .SetCreatedDateRules(blnCreatedDateLastImport, IIf(blnCreatedDateSince, dtCreatedDateSince, Nothing), Nothing, Nothing)
                End If
            End If
            ' The modified-date rules follow the same pattern: the week, month and last-import
            ' flags are passed as read, and the range bounds are passed as Nothing unless both
            ' were present.
            If blnModifiedDateRule = True Then
                If blnModifiedDateRange = True Then
                    .SetModifiedDateRules(blnModifiedDateLastImport, blnModifiedDateLastWeek, blnModifiedDateLastMonth, dtModifiedDateRangeMin, dtModifiedDateRangeMax)
                Else
                    .SetModifiedDateRules(blnModifiedDateLastImport, blnModifiedDateLastWeek, blnModifiedDateLastMonth, Nothing, Nothing)
                End If
            End If

            .SetOtherMDataInfo(Bln_DeleteImportedItems, Bln_IsBackUp, Bln_OverWrite, Bln_ImportAsNewVersion)
            .SetFolderOptions(BlnCreateRootFolder, BlnIncludeSubFolders, BlnIgnoreStructure)
            .SetLibDet(GobjDistinctLibraries, GobjNewLibraries, GObjItems)

        End With
        'Close the connection
        LObj_SchConn.Close()
        LObj_SchConn = Nothing
        System.GC.Collect()
        ' The scheduler connection is closed before StartImport, so nothing after this point can
        ' read Scheduler.src through LObj_SchConn.
        ObjProcess.StartImport()
        ObjProcess = Nothing
        System.GC.Collect()
        Exit Sub
ErrHandler:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err().Erl, Err().Number, Err().Description())
        Resume Next
    End Sub
#End Region

#Region "Private Methods"

#Region "Add Permissions"

    ''' <summary>
    ''' AddPermissions reads NTFS permissions for every import source path and every new-library
    ''' path into tblSecurityInfo of the run database, tagging each row with the destination library
    ''' name. It is called from GetPermInfo only when list permissions are to be applied. The
    ''' recordset is opened with ADO dynamic cursor (2) and optimistic locking (3) so that rows can
    ''' be appended.
    ''' </summary>
    Private Sub AddPermissions()
        Dim objTempRs As Object = CreateObject("Adodb.Recordset")
        Dim objTempCn As Object = CreateObject("Adodb.Connection")
        Dim ObjItems As Item
        Dim ObjNewLib As NewLibrary
        On Error GoTo ErrorHandler
        With objTempCn
            .Provider = "Microsoft.Jet.OLEDB.4.0"
            .Open(StrLogPath & "\DocKIT_Data.Src")
        End With
        If GObjItems.Count > 0 Or GobjNewLibraries.Count > 0 Then
            'For permission
            objTempRs.Open("select * from tblSecurityInfo", objTempCn, 2, 3)
            For Each ObjItems In GObjItems
                GetPermissionData(ObjItems.Path.Trim, objTempRs, ObjItems.LibraryName)
            Next

            For Each ObjNewLib In GobjNewLibraries
                GetPermissionData(ObjNewLib.Path.Trim, objTempRs, ObjNewLib.Name)
            Next
        End If
        objTempRs.Close()
        objTempCn.Close()
        objTempRs = Nothing
        objTempCn = Nothing
        Exit Sub
ErrorHandler:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err().Erl, Err().Number, Err().Description())
        Resume Next
    End Sub

    ''' <summary>
    ''' CanGetPerm returns True for an existing folder whose subfolders can be listed, because
    ''' GetDirectories raises when access is denied and the handler then returns False. For any
    ''' other path it returns True only if the path is an existing file.
    ''' </summary>
    Private Function CanGetPerm(ByVal AStrPath As String) As Boolean
        Dim Str_SubFolder() As String
        On Error GoTo ErrorHandler
        If Directory.Exists(AStrPath) Then
            'For Folder
            Str_SubFolder = Directory.GetDirectories(AStrPath)
            Str_SubFolder = Nothing
            Return True
        Else
            Return File.Exists(AStrPath)
        End If
        Exit Function
ErrorHandler:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err().Erl, Err().Number, Err().Description(), AStrPath)
        Return False
    End Function

    ''' <summary>
    ''' IsNTFSDrive asks Scripting.FileSystemObject for the drive of the path, which accepts drive
    ''' letters and UNC share roots, and compares its file-system name with "NTFS". Any failure,
    ''' such as an unreachable drive, yields False.
    ''' </summary>
    Private Function IsNTFSDrive(ByVal AStrPath As String) As Boolean
        Dim objFileSysObj, objDrive As Object
        Dim StrFileSystem As String
        On Error GoTo ErrorHandler

        objFileSysObj = CreateObject("Scripting.FileSystemObject")
        objDrive = objFileSysObj.GetDrive(objFileSysObj.GetDriveName(AStrPath))
        StrFileSystem = objDrive.FileSystem
        objDrive = Nothing
        Return UCase(Trim(StrFileSystem)) = "NTFS" ' If 'NTFS' shows the file system type.

        Exit Function
ErrorHandler:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err().Erl, Err().Number, Err().Description(), AStrPath)
        Return False
    End Function

    ''' <summary>
    ''' GetPermissionData skips paths that cannot be read or are not on NTFS. A folder is recorded
    ''' and then each of its subfolders is visited recursively; files inside folders are not
    ''' visited. A file is recorded only when it is itself the path that was passed in.
    ''' </summary>
    Private Sub GetPermissionData(ByVal AStrSharePath As String, ByRef AObjRs As Object, ByVal AStrDest As String)
        Dim StrSharePerm As Boolean = False
        Dim StrSubFolder As String
        Dim BlnIsUNCPath As Boolean
        Dim Str_SubFolder() As String
        On Error GoTo ErrorHandler

        If Not CanGetPerm(AStrSharePath) Then Exit Sub
        If Not IsNTFSDrive(AStrSharePath) Then Exit Sub


        If Directory.Exists(AStrSharePath) Then
            'For Folder
            BlnIsUNCPath = AStrSharePath.StartsWith("\\")
            If BlnIsUNCPath Then
                ' A UNC path is a share root when the first backslash after the leading "\\" is
                ' also the last one. For "\\srv\docs" both InStr(3, ...) and InStrRev give 6, so
                ' share permissions are read; for "\\srv\docs\a" they give 6 and 11, so it is
                ' treated as a plain folder.
                StrSharePerm = InStr(3, AStrSharePath, "\") = InStrRev(AStrSharePath, "\")
            End If
            'Get Share permissions
            GetFileOrFolderPerm(AStrSharePath, AObjRs, AStrDest, (BlnIsUNCPath And StrSharePerm))

            Str_SubFolder = Directory.GetDirectories(AStrSharePath)
            For Each StrSubFolder In Str_SubFolder
                GetPermissionData(StrSubFolder, AObjRs, AStrDest)
            Next
        ElseIf File.Exists(AStrSharePath) Then
            'For File
            GetFileOrFolderPerm(AStrSharePath, AObjRs, AStrDest, False)
        End If
        Exit Sub
ErrorHandler:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err().Erl, Err().Number, Err().Description(), AStrSharePath & ", " & AStrDest)
    End Sub
    Private Sub GetFileOrFolderPerm(ByVal AStrSharePath As String, ByRef AObjRs As Object, ByVal AStrDest As String, ByVal ABlnIsSharePerm As Boolean)
        Dim DOT_NET_FILE_SHARE_INSTANCE As Object
        Dim StrVar_Folder As String
        Dim StrVar_ShareName As String
        Dim StrVar_Sizes As Object
        Dim StrVar_Type As Object
        Dim ObjTemp As Object
        Dim ObjRs As Object

        Dim X As Integer
        On Error GoTo ErrorHandler
        If ABlnIsSharePerm Then
            DOT_NET_FILE_SHARE_INSTANCE = CreateObject("SHARES_SP.CSPSharePerm")
            ' In the share branch the leading "\\" is dropped. For "\\srv\docs" the leaf after the
            ' last backslash is "docs" and the part before the first backslash is "srv"; both are
            ' passed to GetSharePermissions.
            StrVar_ShareName = Mid(AStrSharePath, 3)
            StrVar_Folder = Mid(StrVar_ShareName, InStrRev(StrVar_ShareName, "\") + 1)
            StrVar_ShareName = Mid(StrVar_ShareName, 1, InStr(StrVar_ShareName, "\") - 1)
            LogError(StrVar_ShareName & ", " & StrVar_Folder)
            ObjTemp = DOT_NET_FILE_SHARE_INSTANCE.GetSharePermissions(StrVar_ShareName, StrVar_Folder, StrVar_Sizes, StrVar_Type)
        Else
            DOT_NET_FILE_SHARE_INSTANCE = CreateObject("SHARES_SP.CSPFilePerm")
            ' In the file or folder branch, the path is split at its last path separator:
            ' "C:\Data\a.doc" gives parent "C:\Data" and leaf "a.doc".
            StrVar_ShareName = Mid(AStrSharePath, 1, InStrRev(AStrSharePath, Path.DirectorySeparatorChar) - 1)
            StrVar_Folder = Mid(AStrSharePath, InStrRev(AStrSharePath, Path.DirectorySeparatorChar) + 1)
            ObjTemp = DOT_NET_FILE_SHARE_INSTANCE.GetFilePermissions(StrVar_ShareName, StrVar_Folder, StrVar_Sizes, StrVar_Type)
        End If
        DOT_NET_FILE_SHARE_INSTANCE = Nothing

        ' StrVar_Sizes holds the entry count, so the loop covers indices 0 to count-1 of both
        ' ObjTemp and StrVar_Type.
        If Not IsNothing(StrVar_Sizes) Then
            For X = 0 To StrVar_Sizes - 1
                ObjRs = AObjRs
                If Not IsNothing(ObjTemp(X)) Then
                    If Not ObjTemp(X).ToString.Trim = "" Then
                        'Splitting Group name, Permissions and Group ID
                        Dim Str_SPs As Object = Nothing
                        Str_SPs = Split(CStr(ObjTemp(X)), "@\@")
                        ' Split always returns an array, and entries whose name part is blank are
                        ' skipped, so no row is written without a user name.
                        If IsReference(Str_SPs) And Not Str_SPs(0).ToString.Trim = "" Then
                            ' Setting Path field value
                            ObjRs.AddNew()
                            ObjRs.Fields("Path").Value = AStrSharePath
                            ' Setting UserName field value
                            ObjRs.Fields("Username").Value = Str_SPs(0).ToString
                            ' Setting the permission value
                            ObjRs.Fields("PermissionInfo").Value = Str_SPs(1).ToString
                            ' Setting user type value
                            ObjRs.Fields("usertype").Value = StrVar_Type(X).ToString
                            ' Setting strDest field value
                            ObjRs.Fields("strDest").Value = AStrDest
                            ObjRs.Update()
                        End If
                    End If
                End If
                ObjRs = Nothing
            Next
            ObjTemp = Nothing
        End If
        Exit Sub
ErrorHandler:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err().Erl, Err().Number, Err().Description(), AStrSharePath & ", " & AStrDest)
    End Sub

#End Region

#End Region

#Region "Metadata"
    ''' <summary>
    ''' IsValidMetaData checks the metadata table's header row. With HDR=NO, Jet names the columns
    ''' F1, F2 and so on, and the header is the row whose F1 reads "path" in any case. Every
    ''' configured field name must match some header cell, ignoring case and surrounding spaces. On
    ''' the first miss, a second pass lists every missing name into strMetadataError, separated by
    ''' "&lt;Br/&gt;" for HTML display.
    ''' </summary>
    Private Function IsValidMetaData(ByVal AStr_TableName As String, ByRef AObj_Cn As Object) As Boolean
        On Error GoTo ErrHandler
        Dim ObjRs As Object
        Dim Int_cnt As Integer
        Dim Int_Cntr As Integer
        Dim Bln_Flg As Boolean = False

        ObjRs = OpenRecordSet("SELECT * FROM " & AStr_TableName & " Where lcase([F1])='path'", AObj_Cn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        ' OpenRecordSet returns Nothing when the table cannot be opened, for example when the
        ' sheet name is wrong.
        If IsNothing(ObjRs) Then Return False

        If ObjRs.Eof Then
            strMetadataError = "Metadata not assigned as metadata file is not in expected format ('Path' not available in first column)."
            LogError(strMetadataError)
        Else
            ' Bln_Flg starts False, so with no configured fields the loop never runs and the file
            ' is reported as lacking columns.
            For Int_cnt = 1 To Obj_Header.FieldNames.Count
                Bln_Flg = False
                For Int_Cntr = 0 To ObjRs.Fields.Count - 1
                    If Not IsDBNull(ObjRs.Fields(Int_Cntr).value) Then
                        If IsSame(Trim(CStr(Obj_Header.FieldNames(Int_cnt))), Trim(ObjRs.Fields(Int_Cntr).value)) Then
                            Bln_Flg = True
                            Exit For
                        End If
                    End If
                Next
                If Bln_Flg = False Then
                    Exit For
                End If
            Next
            'if any column mapping is inproper, log error message
            If Bln_Flg = False Then
                Int_cnt = 1
                strMetadataError = "Metadata not assigned as the following columns that were specified during task creation are not found in the specified metadata file."
                LogError(strMetadataError)
                strMetadataError &= "<Br/>"
                For Int_cnt = 1 To Obj_Header.FieldNames.Count
                    Bln_Flg = False
                    For Int_Cntr = 0 To ObjRs.Fields.Count - 1
                        If Not IsDBNull(ObjRs.Fields(Int_Cntr).value) Then
                            If IsSame(Trim(CStr(Obj_Header.FieldNames(Int_cnt))), Trim(ObjRs.Fields(Int_Cntr).value)) Then
                                Bln_Flg = True
                                Exit For
                            End If
                        End If
                    Next
                    If Bln_Flg = False Then
                        strMetadataError &= Obj_Header.FieldNames(Int_cnt) & "<Br/>"
                        LogError(Obj_Header.FieldNames(Int_cnt))
                    End If
                Next
                ' This forces the result to False even though the last name checked in the listing
                ' pass may have matched.
                Bln_Flg = False
            End If
        End If

        ObjRs.close()
        ObjRs = Nothing
        System.GC.Collect()
        Return Bln_Flg
        Exit Function
ErrHandler:
        LogError(Err().Erl & " - Error while checking metadata: " & Err().Description)
        Return False
    End Function

    ''' <summary>
    ''' GetMetaData opens the metadata file through Jet. An .xls file is read with the Excel 8.0
    ''' driver, without a header row and with IMEX=1 so every cell is read as text; any other
    ''' extension is read as a delimited text file. After IsValidMetaData passes, each data row is
    ''' copied into META_DATA of the run database: F1 holds the path and each configured column is
    ''' validated by its data type. Bad cells are written to MetaDataErrorLog.htm and do not stop
    ''' the row.
    ''' </summary>
    Private Function GetMetaData() As Boolean
        Dim ObjXlsCon As Object
        Dim objDBCon As Object
        Dim objDBRs As Object
        Dim objExcelRs As Object
        Dim Str_FieldName As String
        Dim ObjFieldRs As Object
        Dim FieldValue As String
        Dim StrSrcFile As String
        Dim StrSheet As String
        Dim Bln_Flg As Boolean
        Dim Str_ErrMsg As String
        Dim Int_Row As Integer
        Dim Int_cnt As Integer

        On Error GoTo ErrHandler
        Str_ErrMsg = ""
        Bln_Flg = True
        'Check for the metadata file
        StrSrcFile = Str_MetaDataFileName
        If Not File.Exists(Str_MetaDataFileName) Then
            strMetadataError = "Metadata not assigned as metadata file is not found in the specified location."
            LogError(strMetadataError)

            Return False
        End If
        Select Case UCase(New FileInfo(Str_MetaDataFileName).Extension)
            Case ".XLS"
                ObjXlsCon = OpenConnection(StrSrcFile, "Extended Properties=""Excel 8.0;HDR=NO;MaxScanRows=1;IMEX=1;""")
                ' Jet names Excel worksheets with a trailing "$", so sheet "Sheet1" is queried as
                ' [Sheet1$].
                StrSheet = strSheetName.Trim + "$"
            Case Else
                ' For a text file, the folder is the data source and the file name is the table:
                ' "C:\m\data.csv" opens "C:\m\" and queries [data.csv].
                ObjXlsCon = OpenConnection(Mid(StrSrcFile, 1, InStrRev(StrSrcFile, "\", -1, CompareMethod.Text)), "Extended Properties=""text;HDR=NO;FMT=Delimited""")
                StrSheet = Mid(StrSrcFile, InStrRev(StrSrcFile, "\") + 1)
        End Select

        If Not IsValidMetaData("[" & StrSheet & "]", ObjXlsCon) Then
            CloseObject(ObjXlsCon)
            Return False
        End If

        objExcelRs = CreateObject("ADODB.Recordset")
        objDBRs = CreateObject("ADODB.Recordset")

        ' Client-side cursor (3), opened static (3), read-only (1) and as command text (1); every
        ' row except the header row is read.
        objExcelRs.CursorLocation = 3
        objExcelRs.Open("SELECT * FROM [" & StrSheet & "] Where lcase(F1)<>'path'", ObjXlsCon, 3, 1, 1)

        objDBCon = OpenConnection(Str_DbName)
        ' The empty "Where 1=2" recordset is opened only to append rows to META_DATA.
        objDBRs.OPEN("Select * from META_DATA Where 1=2", objDBCon, 0, 2)


        '-----------------------------------------

        ObjFieldRs = OpenRecordSet("SELECT * FROM [" & StrSheet & "] Where lcase(F1)='path'", ObjXlsCon, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)

        ' ObjFieldRs is the header row. For each data row it is searched again to find which Fn
        ' column carries each configured field name.
        While Not objExcelRs.Eof
            ' Int_Row counts data rows from 1, excluding the header row, and is the row number
            ' shown in the metadata error page.
            Int_Row += 1
            If IsDBNull(objExcelRs.Fields("F1").value) Then
                Err.Raise(1233)
            End If
            FieldValue = Trim(objExcelRs.Fields("F1").value)
            If FieldValue = "" Then
                Err.Raise(1233)
            End If
            If Not IsNothing(FieldValue) Then

                objDBRs.AddNew()
                objDBRs.Fields("F1").Value = FieldValue

                '-------------------------------------
                'check for the values starts
                Dim Int_Cntr As Integer
                ' Str_FieldName keeps the last column found. IsValidMetaData has already checked
                ' that every configured name matches a header cell before this loop runs.
                For Int_cnt = 1 To Obj_Header.FieldNames.Count
                    For Int_Cntr = 0 To ObjFieldRs.Fields.Count - 1
                        If Not IsDBNull(ObjFieldRs.Fields(Int_Cntr).value) Then
                            If IsSame(Trim(CStr(Obj_Header.FieldNames(Int_cnt))), Trim(ObjFieldRs.Fields(Int_Cntr).value)) Then
                                Str_FieldName = ObjFieldRs.Fields(Int_Cntr).Name
                                Exit For
                            End If
                        End If
                    Next
                    Select Case Str_FieldName
                        Case Else
                            If Not IsDBNull(objExcelRs.Fields(Str_FieldName).value) Then
                                FieldValue = Trim(objExcelRs.Fields(Str_FieldName).value)
                                ' Dates are checked with GStrDateFormat after "#" characters are
                                ' removed. Numbers and currency are parsed as Double in the
                                ' current culture. Single-line text, single choice and hyperlink
                                ' values are limited to 255 characters, matching the text(255)
                                ' columns that StoreMetaData creates, and single choice also
                                ' rejects ";". Other types are stored without checks.
                                Select Case Obj_Header.DataTypes(Int_cnt)
                                    Case GCDate
                                        If Not IsValidDate(FieldValue.Replace("#", "")) Then
                                            Err.Raise(1235)
                                        End If
                                        If Not IsNothing(FieldValue) Then
                                            FieldValue = ConvertToDate(FieldValue.Replace("#", ""))
                                        End If
                                    Case GCNumber
                                        If Not IsValidNumber(FieldValue) Then
                                            Err.Raise(1236)
                                        End If
                                        If Not IsNothing(FieldValue) Then
                                            FieldValue = ConvertToNumber(FieldValue)
                                        End If
                                    Case GCText
                                        If FieldValue.Length > 255 Then
                                            Err.Raise(1238)
                                        End If
                                    Case GCSingleChoice
                                        If FieldValue.Length > 255 Then
                                            Err.Raise(1238)
                                        End If
                                        If FieldValue.IndexOf(";") >= 0 Then
                                            Err.Raise(1239)
                                        End If
                                    Case GCURL
                                        If FieldValue.Length > 255 Then
                                            Err.Raise(1238)
                                        End If
                                    Case GCCurrency
                                        If Not IsValidNumber(FieldValue) Then
                                            Err.Raise(1236)
                                        End If
                                        If Not IsNothing(FieldValue) Then
                                            FieldValue = ConvertToNumber(FieldValue)
                                        End If
                                End Select

                                If Not IsNothing(FieldValue) Then
                                    objDBRs.Fields(objExcelRs.Fields(Int_cnt).Name).Value = FieldValue
                                End If
                            End If
                    End Select

                Next
                '-------------------------------------check for the values ends

                objDBRs.Update()
            End If

            objExcelRs.MoveNext()
        End While

        objExcelRs.Close()
        objDBRs.Close()
        ObjXlsCon.Close()
        objDBCon.Close()
        objExcelRs = Nothing
        objDBRs = Nothing
        ObjXlsCon = Nothing
        objDBCon = Nothing
        ' CloseMetadataLog closes the HTML table only if at least one error row was written during
        ' this load.
        CloseMetadataLog()
        Return True
        Exit Function
ErrHandler:
        Bln_Flg = False
        Str_ErrMsg = ""
        ' The codes 1233 to 1239 are raised by the loop above to report bad cells; any other code
        ' is an unexpected failure.
        Select Case Err.Number
            Case 1233
                Log_MetaDataError(Int_Row, "", "Path", "", "", "Path field cannot be blank.")
                ' A blank or null path is logged and the loop resumes at the line after the raise.
                Resume Next
            Case 1235
                Str_ErrMsg = "Invalid Date"
            Case 1236
                Str_ErrMsg = "Invalid Number"
            Case 1237
                Str_ErrMsg = "Number Range exceeded (Limit is -2147483648 to 2147483647 only)"
            Case 1238
                Str_ErrMsg = "Text Range exceeded (Limit is 255 characters)"
            Case 1239
                Str_ErrMsg = "The field value contains ' ; ' for a single choice data type."
            Case Else
                Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err().Erl, Err().Number, Err().Description())
                ' On an unexpected error, META_DATA is emptied so that no partial metadata reaches
                ' the import, and the function returns False.
                If Not IsNothing(objDBCon) Then
                    objDBCon.Execute("Delete * from META_DATA")
                End If
        End Select
        ' After a cell error is logged, FieldValue is cleared. The IsNothing checks that follow
        ' the failing line then skip converting and storing that cell, and Resume Next carries on
        ' with the same row.
        If Str_ErrMsg <> "" Then
            Log_MetaDataError(Int_Row, CStr(objDBRs.Fields("F1").value), CStr(Obj_Header.FieldNames(Int_cnt)), CStr(Obj_Header.DataTypes(Int_cnt)), Replace(FieldValue, vbCrLf, "<Br/>"), Str_ErrMsg)
            FieldValue = Nothing
            Resume Next
        End If

        CloseMetadataLog()

        Return False
    End Function

    ''' <summary>
    ''' Log_MetaDataError adds one row per bad cell to MetaDataErrorLog.htm. The first call creates
    ''' the page with its style block and table header, and later calls append rows. Only double
    ''' quotes are escaped, so callers turn line breaks into "&lt;Br/&gt;" beforehand. The page
    ''' stays open-ended until CloseMetadataLog appends the closing tags, and a load with no bad
    ''' cells produces no page.
    ''' </summary>
    Private Sub Log_MetaDataError(ByVal AIntRow As Integer, ByVal AstrPath As String, ByVal AstrColumnName As String, ByVal AStrDatatype As String, ByVal AstrValue As String, ByVal AStrError As String)
        Dim sw As StreamWriter
        Dim StrPath As String

        On Error GoTo ErrHandler
        StrPath = StrLogPath & "\MetaDataErrorLog.htm"
        If Not System.IO.File.Exists(StrPath) Then
            sw = File.CreateText(StrPath)
            sw.WriteLine("<HTML>")
            sw.WriteLine(" <Head>")
            sw.WriteLine("  <Title>Metadata extraction errors</Title>")
            sw.WriteLine("  <STYLE>")
            sw.WriteLine("   BODY   {FONT-FAMILY:ARIAL;FONT-SIZE:2PT}")
            sw.WriteLine("   TABLE  {WIDTH:100%;Border-Collapse:Collapse;Border:1Px Raised;}")
            sw.WriteLine("   TR     {Vertical-Align:Top}")
            sw.WriteLine("   TD     {FONT-FAMILY:ARIAL;FONT-SIZE:10PT;Vertical-Align:Top}")
            sw.WriteLine("   TH     {Font-Size:10pt;Background-Color:LightGrey;Border:1Px Solid #a9a9a9;Text-Align:Left}")
            sw.WriteLine("   HR     {Height:1Px;Color:Black}")
            sw.WriteLine("  </STYLE>")
            sw.WriteLine(" </Head>")
            sw.WriteLine(" <Body>")
            sw.WriteLine("  <Table Border='1' Style='Border-Collapse:Collapse' Width='100%'>")
            sw.WriteLine("   <TR><TH>Row</TH><TH>Path</TH><TH>Column Name</TH><TH>Data Type</TH><TH>Value</TH><TH>Error</TH></TR>")
        Else
            sw = File.AppendText(StrPath)
        End If

        sw.Write("   <TR>")
        sw.Write("    <TD>" & AIntRow & "</TD>")
        sw.Write("    <TD>" & Replace(AstrPath, """", "&quot;") & "</TD>")
        sw.Write("    <TD>" & Replace(AstrColumnName, """", "&quot;") & "</TD>")
        sw.Write("    <TD>" & Replace(AStrDatatype, """", "&quot;") & "</TD>")
        sw.Write("    <TD>" & Replace(AstrValue, """", "&quot;") & "</TD>")
        sw.Write("    <TD>" & Replace(AStrError, """", "&quot;") & "</TD>")
        sw.WriteLine("   </TR>")


        sw.Close()
        sw = Nothing
        Exit Sub

ErrHandler:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err().Erl, Err().Number, Err().Description())
        Resume Next
    End Sub

    ''' <summary>
    ''' CloseMetadataLog appends the closing table, body and html tags only if the page exists;
    ''' calling it twice would add the tags twice.
    ''' </summary>
    Private Sub CloseMetadataLog()
        Dim sw As StreamWriter
        Dim StrFilePath As String = StrLogPath & "\MetaDataErrorLog.htm"

        If System.IO.File.Exists(StrFilePath) Then
            'open for appending
            sw = File.AppendText(StrFilePath)

            sw.WriteLine("  </Table>")
            sw.WriteLine(" </Body>")
            sw.WriteLine("</HTML>")
            sw.Close()
            sw = Nothing
        End If
    End Sub
#End Region

#Region "Public Methods"

#Region "Log Errors"

    ''' <summary>
    ''' Log_Error writes one tab-separated line: "Module.Method(args)", line number, error number
    ''' and description.
    ''' </summary>
    Public Sub Log_Error(ByVal AStr_ModuleName As String, ByVal AStr_MethodName As String, ByVal AStr_LineNo As String, ByVal AStr_ErrNo As String, ByVal AStr_ErrDesc As String, Optional ByVal AStr_Args As String = "")
        Log_ErrorInfo(AStr_ModuleName & "." & AStr_MethodName & "(" & AStr_Args & ")" & vbTab & AStr_LineNo & vbTab & AStr_ErrNo & vbTab & AStr_ErrDesc)
    End Sub
    Public Sub LogError(ByVal AStr_Text As String)
        Log_ErrorInfo(AStr_Text)
    End Sub

    ''' <summary>
    ''' Log_ErrorInfo appends a timestamped line to the run's error log. The first write creates the
    ''' file with a header: the title and an underline of the same length, the OS version and build,
    ''' the service pack and OS language from WMI Win32_OperatingSystem, and the SharePoint server
    ''' language and version from SPGlobalAdmin. On Error Resume Next means a failed header probe
    ''' only drops that line, and logging never raises back into its caller.
    ''' </summary>
    Private Sub Log_ErrorInfo(ByVal strText As String)
        Dim FileNum As Short
        Dim gae As SPGlobalAdmin
        Dim WMIObj As ManagementObject
        Dim spLCID As SPLanguage
        Dim WinVersion As System.Version
        Dim findPack As SelectQuery
        Dim WMISearch As ManagementObjectSearcher
        On Error Resume Next
        If Not File.Exists(StrLogPath & "\DocKITErrorLog.txt") Then
            ' FreeFile returns an unused file number for the legacy FileOpen and PrintLine calls.
            FileNum = CShort(FreeFile())
            FileOpen(FileNum, StrLogPath & "\DocKITErrorLog.txt", OpenMode.Output)
            PrintLine(FileNum, vbTab & vbTab & vbTab & "Document Import Kit for SharePoint 2003 (DocKIT) v" & Str_AppVer)
            ' PadRight on a single "-" to the title's length gives a row of hyphens exactly as
            ' long as the title line.
            PrintLine(FileNum, vbTab & vbTab & vbTab & "-".PadRight(Len("Document Import Kit for SharePoint 2003 (DocKIT) v" & Str_AppVer), "-"c))
            PrintLine(FileNum, "System Information")
            PrintLine(FileNum, "----------------------------")
            WinVersion = Environment.OSVersion.Version
            findPack = New SelectQuery("Win32_OperatingSystem")
            WMISearch = New ManagementObjectSearcher(findPack)
            WMIObj = New ManagementObject
            PrintLine(FileNum, "OS Version = " & WinVersion.Major.ToString & "." & WinVersion.Minor.ToString & "." & WinVersion.Revision)
            PrintLine(FileNum, "OS Build No. = " & WinVersion.Build.ToString)
            PrintLine(FileNum, "Platform = " & System.Environment.OSVersion.Platform.ToString)
            For Each WMIObj In WMISearch.Get
                PrintLine(FileNum, "Win Service Pack = " & WMIObj("ServicePackMajorVersion").ToString())
                PrintLine(FileNum, "Language version of the OS = " & WMIObj("oslanguage").ToString())
            Next

            gae = New SPGlobalAdmin

            spLCID = gae.ServerLanguage

            PrintLine(FileNum, "Language of SharePoint Portal Server = " & spLCID.DisplayName.ToString())
            PrintLine(FileNum, "Version of SharePoint service  = " & gae.Version.ToString())
            gae.Close()
            gae.Dispose()
            gae = Nothing
            PrintLine(FileNum, vbCrLf)
        Else
            FileNum = CShort(FreeFile())
            FileOpen(FileNum, StrLogPath & "\DocKITErrorLog.txt", OpenMode.Append)
        End If

        PrintLine(FileNum, "[" & Now & "] " & strText)
        FileClose(FileNum)
    End Sub

#End Region

    ''' <summary>
    ''' Quotes builds a SQL string literal by doubling embedded single quotes: it's becomes 'it''s'.
    ''' </summary>
    Private Function Quotes(ByVal A_Data As Object) As String
        Return "'" & Replace(A_Data, "'", "''") & "'"
    End Function
    ''' <summary>
    ''' CreateDocKIT_DataDB uses ADOX to create a new Jet file at Str_DbName and then creates the
    ''' permission, role-mapping, activity, metadata and import-result tables. It has no error
    ''' handler of its own, so a failure is caught by Process's handler.
    ''' </summary>
    Private Sub CreateDocKIT_DataDB()
        Dim objCatlog As Object
        Dim objCn As Object
        objCatlog = CreateObject("ADOX.catalog")
        objCatlog.Create("Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " & Str_DbName)
        objCatlog = Nothing

        objCn = OpenDB()

        'Create tblSecurityInfo
        With objCn
            .Execute("Create table tblSecurityInfo(Path memo,Username text(255),PermissionInfo text(255),usertype text(25),strDest text(255))")
            .Execute("Create index SecurityIDX ON tblSecurityInfo(Path)")
            .Execute("Create table tblLibPerInfo(NTFSPermission text(255),DocLibPer memo)")
            .Execute("Create table tblSiteRoleInfo(NTFSPermission text(255),SiteRole memo)")
            .Execute("Create table tblCusLibMapInfo(UserName text(255),LibRole memo)")
            .Execute("Create table tblCusSiteMapInfo(UserName text(255),SiteRole memo)")
            'ActivityLog Table
            .Execute("Create table tblActivityLog(strSource memo,strDest memo,strStatus memo,strFlag text(100), strSize Text(10))")
            'create Metadata Table
            .Execute("CREATE TABLE META_DATA(Path memo)")
            .Execute("CREATE INDEX MetadataIdx ON META_DATA(Path)")
            'create the table for saving the results while import
            .Execute("Create table tblImportData(Path memo, Destination memo, LibraryName text(255) )")
            .Close()
        End With
        CloseObject(objCn)
    End Sub

    Private Function GetDataFromSchMain() As Boolean
        Dim ObjRs As Object
        On Error GoTo ErrHandler

        ' The WHERE clause selects this task's row; only the first row is read.
        ObjRs = OpenRecordSet("Select * from tblSchMain where Sch_TaskName=" & Quotes(Str_TaskName), LObj_SchConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If IsNothing(ObjRs) Then Return False

        If ObjRs.Eof Then
            LogError("Schedule exited due to No records corresponding this schedule.")
            CloseObject(ObjRs)
            Return False
        End If
        With ObjRs
            'Get List Info
            Str_SiteUrl = CType(.fields("Sch_SiteUrl").value, String)
            Bln_IsArea = CType(.fields("Sch_IsArea").value, Boolean)
            Bln_IsMeetingWs = CType(.fields("Sch_IsMeetingWs").value, Boolean)

            ' Going through Object and ToString turns a null column into an empty string, because
            ' DBNull.ToString returns String.Empty; an empty file name then leaves metadata
            ' unassigned.
            Str_MetaDataFileName = CType(.fields("Sch_MetaDataFileName").value, System.Object).ToString
            Bln_AssignMData = IIf(Str_MetaDataFileName = "", False, True)
            strSheetName = CType(.fields("Sch_SheetName").value, System.Object).ToString.Trim

            Str_CreateDate = CType(.fields("Sch_CreateDate").value, String)
            Str_ModDate = CType(.fields("Sch_ModDate").value, String)

            Bln_ApplyListPerm = CType(.fields("Sch_IsSecAssign").value, Boolean)
            Bln_IsListCustomPer = CType(.fields("Sch_IsCusLibSec").value, Boolean)
            Bln_IsSiteAreaCustomPer = CType(.fields("Sch_IsCusSiteSec").value, Boolean)
            Bln_ApplySiteAreaPerm = CType(.fields("Sch_IsSiteSecAssign").value, Boolean)
            Bln_OverWrite = CType(.fields("Sch_IsOverWrite").value, Boolean)
            Bln_IsCheckOut = CType(.fields("Sch_IsCheckOut").value, Boolean)
            Bln_IsCondSch = CType(.fields("Sch_IsCondSchedule").value, Boolean)
            blnIsCondApplied = CType(.fields("Sch_IsCondApplied").value, Boolean)
            blnIsMDCondApplied = CType(.fields("Sch_IsMetaCondApplied").value, Boolean)
            Bln_IsBackUp = CType(.fields("Sch_IsNeedBackUp").value, Boolean)
            Bln_DeleteImportedItems = CType(.fields("Sch_IsDelete").value, Boolean)
            Bln_IfCheckOutThenCheckin = CType(.fields("Sch_IfCheckoutCheckin").value, Boolean)
            Bln_IfCheckOutBySameUserThenCancelCheckOut = CType(.fields("Sch_IfCheckoutBySameUserCancelCO").value, Boolean)
            Bln_IfCheckOutByDiffUserThenCancelCheckOut = CType(.fields("Sch_IfCheckoutByDiffUserCancelCO").value, Boolean)
            Bln_ImportAsNewVersion = CType(.fields("Sch_IsNewVersion").value, Boolean)
            GStrDateFormat = CType(.fields("MStrDateFormat").Value, String)

            'Get the folder conditions
            BlnCreateRootFolder = CType(.fields("IsCreateRootFolder").Value, Boolean)
            BlnIncludeSubFolders = CType(.fields("IsIncludeSubFolders").Value, Boolean)
            BlnIgnoreStructure = CType(.fields("IsIgnoreStructure").Value, Boolean)

            ' The run folder path is written back into the task row.
            .fields("Sch_FolderName").value = StrLogPath
            .Update()
        End With


        CloseObject(ObjRs)
        ' Because the handler resumes, a failed field conversion is logged and the remaining
        ' fields are still read.
        Return True

ErrHandler:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err().Erl, Err().Number, Err().Description())
        Resume Next
    End Function

    ''' <summary>
    ''' GetFilePropInfo loads this task's file-property mappings from tblSchFileProp into
    ''' ObjFileProp as DocKITFileProperties objects.
    ''' </summary>
    Private Sub GetFilePropInfo()
        Dim ObjRs As Object
        On Error GoTo ErrHandler
        ObjRs = OpenRecordSet("Select * from tblSchFileProp where Sch_TaskName=" & Quotes(Str_TaskName), LObj_SchConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If IsNothing(ObjRs) Then Exit Sub

        If ObjRs.Eof Then
            CloseObject(ObjRs)
            Exit Sub
        End If
        With ObjRs
            ObjFileProp = New Collection
            While Not ObjRs.EOF
                ObjFileProp.Add(New DataDefinitions.DocKITFileProperties(.FIELDS("M_Name").Value, .fields("M_SPName").value, .Fields("M_IsCustom").Value, .Fields("M_Type").Value, .Fields("M_Mand").Value))
                .movenext()
            End While
        End With

        CloseObject(ObjRs)

        Exit Sub
ErrHandler:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err().Erl, Err().Number, Err().Description())
        Resume Next
    End Sub

    ''' <summary>
    ''' GetMetaDataInfo rebuilds Obj_Header from tblSchMetaData in the order the rows are returned
    ''' and calls StoreMetaData to build and fill META_DATA. It then loads the extra column settings
    ''' from tblAddCol into Obj_OptionalValues, keyed by AC_COlName. FieldKeys is created empty here
    ''' and is not filled.
    ''' </summary>
    Private Sub GetMetaDataInfo()
        Dim ObjRs As Object
        Dim objOptionalValues As OptionalValues
        Dim Bln_Err As Boolean
        On Error GoTo ErrHandler
        Obj_Header.DataTypes = New Collection
        Obj_Header.FieldNames = New Collection
        Obj_Header.AccessField = New Collection
        Obj_Header.Mandatory = New Collection
        Obj_Header.OptValues = New Collection
        Obj_Header.FieldKeys = New Collection
        'In the structure Metadata header info is stored
        'Load the corresponding data from tblSchMetaData
        ObjRs = OpenRecordSet("Select * from tblSchMetaData where Sch_TaskName=" & Quotes(Str_TaskName), LObj_SchConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If IsNothing(ObjRs) Then Exit Sub

        While Not ObjRs.Eof
            Obj_Header.FieldNames.Add(ObjRs("M_Name").value)
            Obj_Header.AccessField.Add(ObjRs("M_Access").value)
            Obj_Header.DataTypes.Add(ObjRs("M_Type").value)
            Obj_Header.Mandatory.Add(ObjRs("M_Mand").value)
            Obj_Header.OptValues.Add(ObjRs("M_OptionalVal").value)
            ObjRs.movenext()
        End While
        CloseObject(ObjRs)

        'Now Store the metadata in a temp db
        StoreMetaData()

        ObjRs = OpenRecordSet("Select * from tblAddCol where Sch_TaskName=" & Quotes(Str_TaskName), LObj_SchConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If IsNothing(ObjRs) Then Exit Sub

        Obj_OptionalValues = New ColumnCollection

        While Not ObjRs.eof
            objOptionalValues = New OptionalValues

            ' NVL turns database nulls into Nothing so that the OptionalValues properties are not
            ' assigned DBNull.
            objOptionalValues.Description = NVL(ObjRs("AC_Description").value)
            objOptionalValues.MinimumValue = NVL(ObjRs("AC_MinimumValue").value)
            objOptionalValues.MaximumValue = NVL(ObjRs("AC_MaximumValue").value)
            objOptionalValues.DefaultFormula = NVL(ObjRs("AC_DefaultFormula").value)
            objOptionalValues.DefaultValue = NVL(ObjRs("AC_DefaultValue").value)
            objOptionalValues.Choice = NVL(ObjRs("AC_Choice").value)
            objOptionalValues.Formula = NVL(ObjRs("AC_Formula").value)
            objOptionalValues.OutputType = NVL(ObjRs("AC_OutputType").value)
            objOptionalValues.DisplayFormat = NVL(ObjRs("AC_DisplayFormat").value)
            objOptionalValues.FldFormat = NVL(ObjRs("AC_FldFormat").value)
            objOptionalValues.CalculatedValue = NVL(ObjRs("AC_CalculatedValue").value)
            objOptionalValues.AddToView = NVL(ObjRs("AC_AddToView").value)
            Obj_OptionalValues.Add(ObjRs("AC_COlName").value, objOptionalValues)
            ObjRs.movenext()
        End While
        CloseObject(ObjRs)
        Exit Sub

ErrHandler:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err().Erl, Err().Number, Err().Description())
        Bln_Err = True
        Resume Next
    End Sub

    ''' <summary>
    ''' NVL returns AObjRet, Nothing by default, when the value is DBNull, and otherwise returns the
    ''' value unchanged.
    ''' </summary>
    Private Function NVL(ByVal AobjValue As Object, Optional ByVal AObjRet As Object = Nothing) As Object
        If IsDBNull(AobjValue) Then
            Return AObjRet
        End If
        Return AobjValue
    End Function

    Private Sub GetCharMapInfo()
        Dim ObjRs As Object
        On Error GoTo ErrHandler
        ' Ordering by Cm_Index keeps the replacement pairs in their defined order inside CharMap.
        ObjRs = OpenRecordSet("Select * from tblSchCharMap where Sch_TaskName=" & Quotes(Str_TaskName) & " Order By Cm_Index", LObj_SchConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If IsNothing(ObjRs) Then Exit Sub

        With ObjRs
            CharMap = New Collection
            While Not .Eof
                CharMap.Add(.Fields("Cm_Invalid").value)
                CharMap.Add(.Fields("Cm_Assigned").value)
                .movenext()
            End While
        End With

        CloseObject(ObjRs)

        Exit Sub
ErrHandler:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err().Erl, Err().Number, Err().Description())
        Resume Next
    End Sub

    ''' <summary>
    ''' GetLibInfo reuses one ADO recordset for three queries: import items, distinct libraries and
    ''' new libraries. State 0 means the Open failed; the handler has resumed past the error, so the
    ''' failure is logged and that table is skipped.
    ''' </summary>
    Private Sub GetLibInfo()
        Dim ObjRs As Object
        On Error GoTo ErrHandler

        ObjRs = CreateObject("ADODB.Recordset")

        ObjRs.Open("Select * from tblSchImportDetails where Sch_TaskName=" & Quotes(Str_TaskName), LObj_SchConn, 2, 3)
        If ObjRs.State = 0 Then
            LogError("Recordset not initialised for tblSchImportDetails.")
        Else
            While Not ObjRs.Eof
                GObjItems.Add(ObjRs.Fields("I_Path").Value.ToString.Trim, ObjRs.Fields("I_Dest").Value.ToString.Trim, ObjRs.Fields("I_LibName").Value.ToString.Trim)
                ' Item(0) is read after every Add, so Str_DestinationFolder ends up as the first
                ' import item's destination.
                Str_DestinationFolder = GObjItems.Item(0).destination
                ObjRs.MOveNext()
            End While
            ObjRs.Close()
        End If
        ObjRs.Open("Select * from tblSchDistLibDet where Sch_TaskName=" & Quotes(Str_TaskName), LObj_SchConn, 2, 3)
        If ObjRs.State = 0 Then
            LogError("Recordset not initialised for tblSchDistLibDet.")
        Else
            While Not ObjRs.Eof
                GobjDistinctLibraries.Add(ObjRs.Fields("DL_Name").Value.ToString.Trim, ObjRs.Fields("DL_IsNew").Value)
                ObjRs.MOveNext()
            End While
            ObjRs.Close()
        End If
        ObjRs.Open("Select * from tblSchNewLib where Sch_TaskName=" & Quotes(Str_TaskName), LObj_SchConn, 2, 3)
        If ObjRs.State = 0 Then
            LogError("Recordset not initialised for tblSchNewLib.")
        Else
            While Not ObjRs.Eof
                GobjNewLibraries.Add(ObjRs.Fields("NL_Name").Value.ToString.Trim, ObjRs.Fields("NL_Path").Value.ToString.Trim, ObjRs.Fields("NL_Type").Value.ToString.Trim)
                ObjRs.MOveNext()
            End While
            ObjRs.Close()
        End If

        ObjRs = Nothing
        Exit Sub
ErrHandler:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err().Erl, Err().Number, Err().Description())

        Resume Next
    End Sub

    ''' <summary>
    ''' GetCondInfo reads this task's single condition row: the metadata condition in its query and
    ''' display forms, the file-type filter and the date rules. When neither date rule is on, it
    ''' returns before reading any date columns.
    ''' </summary>
    Private Sub GetCondInfo()
        Dim ObjRs As Object
        On Error GoTo ErrHandler
        ObjRs = OpenRecordSet("Select * from tblSchCondSet where Sch_TaskName=" & Quotes(Str_TaskName), LObj_SchConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
        If IsNothing(ObjRs) Then Exit Sub

        If ObjRs.Eof Then
            CloseObject(ObjRs)
            Exit Sub
        End If
        With ObjRs
            Str_MDataConditionsForQuery = ObjRs("Con_MetaDataSettings").Value
            Str_MDataConditionsForDisplay = ObjRs("Con_MetaDataActual").Value
            Str_FileTypes = ObjRs("Con_FileTypes").value

            'Date Conditions

            blnCreatedDateRule = ObjRs("CreatedDateRule").Value
            blnModifiedDateRule = ObjRs("ModifiedDateRule").Value

            If blnCreatedDateRule = False And blnModifiedDateRule = False Then
                CloseObject(ObjRs)

                Exit Sub
            End If

            If blnCreatedDateRule Then
                blnCreatedDateLastImport = ObjRs("CreatedDateLastImport").Value
                ' A null CreatedDateSince means no "since" limit; a range counts only when both
                ' its min and max columns are non-null.
                blnCreatedDateSince = Not IsDBNull(ObjRs("CreatedDateSince").Value)
                If blnCreatedDateSince Then
                    dtCreatedDateSince = ObjRs("CreatedDateSince").Value
                End If
                blnCreatedDateRange = Not IsDBNull(ObjRs("CreatedDateRangeMin").Value) And Not IsDBNull(ObjRs("CreatedDateRangeMax").Value)
                If blnCreatedDateRange Then

                    dtCreatedDateRangeMin = ObjRs("CreatedDateRangeMin").Value
                    dtCreatedDateRangeMax = ObjRs("CreatedDateRangeMax").Value
                End If
                ' IsAnd is read only when both date rules are on, because it combines the two;
                ' otherwise blnIsAnd keeps its default False.
                If blnModifiedDateRule Then
                    blnIsAnd = ObjRs("IsAnd").Value

                End If
            End If

            If blnModifiedDateRule Then
                blnModifiedDateLastImport = ObjRs("ModifiedDateLastImport").Value
                blnModifiedDateLastWeek = ObjRs("ModifiedDateLastWeek").Value
                blnModifiedDateLastMonth = ObjRs("ModifiedDateLastMonth").Value
                blnModifiedDateRange = Not IsDBNull(ObjRs("ModifiedDateRangeMin").Value) And Not IsDBNull(ObjRs("ModifiedDateRangeMax").Value)
                If blnModifiedDateRange Then
                    dtModifiedDateRangeMin = ObjRs("ModifiedDateRangeMin").Value
                    dtModifiedDateRangeMax = ObjRs("ModifiedDateRangeMax").Value

                End If
            End If
        End With

        CloseObject(ObjRs)

        Exit Sub

ErrHandler:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err().Erl, Err().Number, Err().Description())

        Resume Next

    End Sub

    'Now store metadata in the meta data table of the newly created db
    Private Sub StoreMetaData()
        ' StoreMetaData builds one column definition per configured field, named by AccessField.
        ' Note and multiple choice become memo, Date and Time becomes DateTime, Number and
        ' Currency become number, and every other type becomes text(255). The trailing ", " is cut
        ' and F1 is put first: two fields Title (text) and Due (date) give "[F1] text(255),
        ' [Title] text(255), [Due] DateTime".
        On Error GoTo ErrHandler
        Dim Str_Query As String = ""
        Dim ObjCn As Object
        Dim Int_Cnt As Integer
        'Metadata consists F1 which will contain the path
        'Then the rest of the col would contain import meta info

        For Int_Cnt = 1 To Obj_Header.FieldNames.Count
            Str_Query = Str_Query & "[" & Trim(CStr(Obj_Header.AccessField(Int_Cnt))) & "]"

            'Add the field name to the table
            Select Case Obj_Header.DataTypes(Int_Cnt).ToString
                Case GCMultiChoice, GCNote
                    Str_Query &= " memo, "
                Case GCDate
                    Str_Query &= " DateTime, "
                Case GCNumber, GCCurrency
                    Str_Query &= " number, "
                Case Else
                    Str_Query &= " text(255), "
            End Select
        Next
        Str_Query = Mid(Str_Query, 1, Len(Str_Query) - 2)
        Str_Query = "[F1] text(255), " & Str_Query
        ObjCn = OpenDB()

        'Drop the meta data table and recreate it so that the data of last file is not there in the meta data
        With ObjCn
            .Execute("DROP TABLE META_DATA")
            ' Option 128 is ADO's adExecuteNoRecords. META_DATA is dropped and recreated, and F1
            ' is indexed for lookups by path.
            .Execute("CREATE TABLE META_DATA(" & Str_Query & ")", 128)
            .Execute("CREATE INDEX MetadataIdx ON META_DATA(F1)")
        End With
        CloseObject(ObjCn)
        If Not Str_MetaDataFileName.Trim = "" Then
            If Not GetMetaData() Then Exit Sub
        End If

        Exit Sub

ErrHandler:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err().Erl, Err().Number, Err().Description())
        Resume Next
    End Sub

    ''' <summary>
    ''' GetPermInfo copies this task's permission mappings from tblSchSecurity into the run
    ''' database. List rows (S_IsSite False) go to tblCusLibMapInfo or tblLibPerInfo, and site rows
    ''' go to tblCusSiteMapInfo or tblSiteRoleInfo, chosen by the matching custom flag. Fields 0 and
    ''' 1 of each target receive the name and the permissions by position. Errors are resumed
    ''' without being logged.
    ''' </summary>
    Private Sub GetPermInfo()
        On Error GoTo ErrorHandler
        Dim ObjRs As Object
        Dim ObjCn As Object
        Dim TempObjRs As Object
        ObjRs = CreateObject("ADODB.Recordset")
        TempObjRs = CreateObject("ADODB.Recordset")
        ObjCn = OpenDB()
        'Get the list specific settings
        ObjRs.Open("Select * from tblSchSecurity where S_IsSite=False and Sch_TaskName=" & Quotes(Str_TaskName), LObj_SchConn, 2, 3)
        ' State 1 is ADO adStateOpen; a closed recordset means the query failed and that block is
        ' skipped.
        If ObjRs.State = 1 Then
            'Get the library role information and add it to the list folder info
            If Bln_IsListCustomPer Then
                TempObjRs.open("Select * from tblCusLibMapInfo", ObjCn, 2, 3)
            Else
                TempObjRs.open("Select * from tblLibPerInfo", ObjCn, 2, 3)
            End If
            If TempObjRs.state = 1 Then
                While Not ObjRs.eof
                    TempObjRs.AddNew()
                    TempObjRs.Fields(0).value = ObjRs.Fields("S_Name").value
                    TempObjRs.Fields(1).value = ObjRs.Fields("S_Permissions").value
                    TempObjRs.Update()
                    ObjRs.Movenext()
                End While
                TempObjRs.Close()
            End If
            ObjRs.Close()
        End If
        'Get the site/area specific settings
        ObjRs.Open("Select * from tblSchSecurity where S_IsSite=True and Sch_TaskName=" & Quotes(Str_TaskName), LObj_SchConn, 2, 3)
        If ObjRs.State = 1 Then
            'Get the site role information and add it to the list folder info
            If Bln_IsSiteAreaCustomPer Then
                TempObjRs.open("Select * from tblCusSiteMapInfo", ObjCn, 3, 3)
            Else
                TempObjRs.open("Select * from tblSiteRoleInfo", ObjCn, 3, 3)
            End If
            While Not ObjRs.eof
                TempObjRs.AddNew()
                TempObjRs.Fields(0).value = ObjRs.Fields("S_Name").value
                TempObjRs.Fields(1).value = ObjRs.Fields("S_Permissions").value
                TempObjRs.Update()
                ObjRs.Movenext()
            End While
            ObjRs.Close()
        End If
        ObjRs = Nothing

        CloseObject(ObjCn)
        'Add Permission
        If Bln_ApplyListPerm Then
            AddPermissions()
        End If
        Exit Sub
ErrorHandler:
        Resume Next
    End Sub

#End Region

#Region "Open Database"

    ''' <summary>
    ''' OpenDB opens the run database in StrLogPath with the Jet provider and returns Nothing on
    ''' failure, so StrLogPath must already point to the run folder.
    ''' </summary>
    Private Function OpenDB() As Object
        Dim ObjCn As Object
        On Error GoTo ErrHandler

        ObjCn = CreateObject("Adodb.Connection")
        With ObjCn
            .Provider = "Microsoft.Jet.OLEDB.4.0"
            .Open(StrLogPath & "\DocKIT_Data.Src")
        End With
        Return ObjCn

        Exit Function
ErrHandler:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err().Erl, Err().Number, Err().Description())
        ObjCn = Nothing
        Return Nothing
    End Function
#End Region

#Region "Common Utilities"

    ''' <summary>
    ''' CloseObject closes an open ADO object and, because the parameter is ByRef, sets the caller's
    ''' variable to Nothing; errors are ignored.
    ''' </summary>
    Private Sub CloseObject(ByRef AObj As Object)
        On Error Resume Next
        If AObj Is Nothing Then Exit Sub

        If Not AObj.State = 0 Then AObj.Close()
        AObj = Nothing
    End Sub

    ''' <summary>
    ''' OpenConnection adds the extended properties after a ";" only when they are given, for
    ''' example "...;Data Source=C:\m\a.xls;Extended Properties=...". It logs the arguments and
    ''' returns Nothing on failure.
    ''' </summary>
    Public Function OpenConnection(ByVal AStr_DBName As String, Optional ByVal AStr_ExtendedProperties As String = "") As Object
        Dim ObjCn As Object

        On Error GoTo ErrHandler

        ObjCn = CreateObject("ADODB.Connection")
        ObjCn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & AStr_DBName & IIf(AStr_ExtendedProperties = "", "", ";") & AStr_ExtendedProperties)

        Return ObjCn

        Exit Function
ErrHandler:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err().Erl, Err().Number, Err().Description(), AStr_DBName & ", " & AStr_ExtendedProperties)
        ObjCn = Nothing
        Return Nothing
    End Function

    ''' <summary>
    ''' OpenRecordSet sets the cursor and lock types before Open so that they take effect, and
    ''' defaults to a dynamic, pessimistic recordset. It returns Nothing on failure, which is why
    ''' callers test IsNothing.
    ''' </summary>
    Public Function OpenRecordSet(ByVal AStrQuery As String, ByVal AObjCn As Object, Optional ByVal AECursorType As CursorTypeEnum = CursorTypeEnum.adOpenDynamic, Optional ByVal AELockType As LockTypeEnum = LockTypeEnum.adLockPessimistic) As Object
        Dim ObjRs As Object
        On Error GoTo ErrHandler
        'Get the record set based on the parmeters
        ObjRs = CreateObject("ADODB.Recordset")
        With ObjRs
            .LockType = AELockType
            .CursorType = AECursorType
            .ActiveConnection = AObjCn
            .Open(AStrQuery)
        End With

        Return ObjRs

        Exit Function
ErrHandler:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err().Erl, Err().Number, Err().Description(), AStrQuery)
        ObjRs = Nothing
        Return Nothing
    End Function

    ''' <summary>
    ''' IsValidDate uses IsDate with the current locale when no format is set. Otherwise it uses
    ''' ParseExact with the invariant culture, where "[]" in the format stands for a space:
    ''' "dd/MM/yyyy[]HH:mm" becomes "dd/MM/yyyy HH:mm". A failed parse leaves dtValue at
    ''' DateTime.MinValue, so the next line returns False.
    ''' </summary>
    Public Function IsValidDate(ByVal AobjInfo As Object) As Boolean
        On Error Resume Next
        If GStrDateFormat = "" Then
            IsValidDate = IsDate(AobjInfo)
        Else
            Dim dtValue As DateTime = System.DateTime.ParseExact(CType(AobjInfo, String), Trim(GStrDateFormat.Replace("[]", " ")), System.Globalization.CultureInfo.InvariantCulture)
            IsValidDate = Not (dtValue.CompareTo(DateTime.MinValue) = 0)
        End If

    End Function

    ''' <summary>
    ''' ConvertToDate follows the same rules as IsValidDate; on failure it returns the default Date
    ''' value.
    ''' </summary>
    Public Function ConvertToDate(ByVal AobjInfo As Object) As Date
        On Error Resume Next
        If GStrDateFormat = "" Then
            ConvertToDate = CDate(AobjInfo)
        Else
            Dim dtValue As DateTime = System.DateTime.ParseExact(CType(AobjInfo, String), Trim(GStrDateFormat.Replace("[]", " ")), System.Globalization.CultureInfo.InvariantCulture)
            ConvertToDate = dtValue
        End If
    End Function

    ''' <summary>
    ''' NumberStyles.Any in the current culture accepts currency symbols, group separators,
    ''' parentheses and exponents: "$1,234.50" under en-US parses to 1234.5.
    ''' </summary>
    Public Function IsValidNumber(ByVal AobjInfo As Object) As Boolean
        On Error Resume Next
        Dim isDblVal As Double = 0
        IsValidNumber = Double.TryParse(CType(AobjInfo, String), Globalization.NumberStyles.Any, System.Globalization.CultureInfo.CurrentCulture, isDblVal)
    End Function

    ''' <summary>
    ''' ConvertToNumber uses the same parsing as IsValidNumber and returns 0 when the text does not
    ''' parse.
    ''' </summary>
    Public Function ConvertToNumber(ByVal AobjInfo As Object) As Double
        On Error Resume Next
        Dim isDblVal As Double = 0
        Double.TryParse(CType(AobjInfo, String), Globalization.NumberStyles.Any, System.Globalization.CultureInfo.CurrentCulture, isDblVal)
        ConvertToNumber = isDblVal
    End Function
    ''' <summary>
    ''' IsSame compares case-insensitively with the invariant culture; it is used to match
    ''' configured field names against header cells.
    ''' </summary>
    Public Function IsSame(ByVal AStr_1 As String, ByVal AStr_2 As String) As Boolean
        Return String.Compare(AStr_1, AStr_2, True, System.Globalization.CultureInfo.InvariantCulture) = 0
    End Function
#End Region

#Region " Error Handlers "
    'Added to trap any error that might be raised from .net as nothing can be done once # end signal has been received
    Private Sub OnApplicationThreadException(ByVal sender As Object, ByVal t As System.Threading.ThreadExceptionEventArgs)
        ' OnApplicationThreadException logs the exception message and stack trace for errors
        ' raised on the Windows Forms thread. The empty Catch makes sure the handler itself never
        ' throws.
        Try
            ' All .NET Framework windows event procedures are executed by a thread(t), so this catch block will trap all errors 
            ' raised by dependent assemblies that are called by windows events.
            Dim ex As Exception = t.Exception
            Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod().Name, Err().Erl, Err().Number, ex.Message, vbCrLf & ex.StackTrace)
        Catch exp As Exception
            ' Fatal error
        End Try
    End Sub
    ''' <summary>
    ''' OnUnhandledException covers any other thread and also records whether the runtime is
    ''' terminating.
    ''' </summary>
    Private Sub OnUnhandledException(ByVal sender As Object, ByVal t As System.UnhandledExceptionEventArgs)
        Try
            Dim ex As Exception = DirectCast(t.ExceptionObject, Exception)
            Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod().Name, Err().Erl, Err().Number, ex.Message, "[IsTerminating:" & t.IsTerminating & "]" & vbCrLf & ex.StackTrace)
        Catch exp As Exception
            ' Fatal error
        End Try
    End Sub
#End Region

End Module
