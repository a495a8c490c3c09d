' Holds the settings for one document import run and writes its activity records and HTML activity
' log. The constructor creates ADO objects and resets every setting, including shared flags in
' modVariables and modGlobal. Callers then fill the settings through the Set… methods, and a few
' of those derive extra flags from what they are given. SetTaskInfo and SetPathInfo must run
' before CreateActivityLog, which reads the app path and the scheduled-run flag to build the log
' file path. SetFileTypeFilter and SetDateRules both write Bln_ConditionApplied, so the value left
' is the one from whichever of them ran last.
Imports Microsoft.SharePoint
Imports Microsoft.SharePoint.Library
Imports DataDefinitions
Imports DataDefinitions.DocKITConstants
Imports DataDefinitions.CustomDataTypes
Imports Microsoft.SharePoint.Portal.SingleSignon.Security

Partial Public Class ImportProcess

    Dim Str_AppName As String = ""
    Private Str_AppVer As String = ""
    Private Bln_IsFullVersion As Boolean = False
    Private Str_TaskName As String = ""
    Private Bln_IsCondSch As Boolean = False
    Private Int_MaxCount As Integer = 0
    Private Str_SiteUrl As String = ""
    Private Bln_IsArea As Boolean = False
    Private Bln_IsMeetingWs As Boolean = False
    Private Str_AppPath As String = ""
    Private Str_DbPath As String = ""
    Private Str_DbName As String = ""
    Private Str_DestinationFolder As String = ""
    Private Bln_AssignMData As Boolean = False
    Private Str_MetaDataFileName As String = ""
    Private StrDateFormat As String = ""

    ''' <summary>
    ''' Header describing the metadata columns; SetMetaDataInfo replaces it and sizes BlnA_ValidCols
    ''' from its FieldNames.
    ''' </summary>
    Private Obj_Header As New Metadata
    Private Obj_OptionalValues As ColumnCollection = Nothing
    Private ObjFileProp As Collection = Nothing

    Private Bln_ApplySiteAreaPerm As Boolean = False
    Private Bln_IsSiteAreaCustomPer As Boolean = False
    Private Bln_ApplyListPerm As Boolean = False
    Private Bln_IsListCustomPer As Boolean = False
    Private Str_CreateDate As String = ""
    Private Str_ModDate As String = ""
    ''' <summary>
    ''' Starts as an empty collection so it is never Nothing until SetCharMap replaces it with the
    ''' caller's map.
    ''' </summary>
    Dim CharMap As Collection = New Collection

    'Conditional Import Values - Private Variables
    Dim blnCreatedDateRule As Boolean
    Dim blnModifiedDateRule As Boolean
    Dim blnIsAnd As Boolean
    Dim blnCreatedDateLastImport As Boolean
    Dim blnCreatedDateSince As Boolean
    Dim blnCreatedDateRange As Boolean
    Dim dtCreatedDateSince As DateTime
    Dim dtCreatedDateRangeMin As DateTime
    Dim dtCreatedDateRangeMax As DateTime
    Dim blnModifiedDateLastImport As Boolean
    Dim blnModifiedDateLastWeek As Boolean
    Dim blnModifiedDateLastMonth As Boolean
    Dim blnModifiedDateRange As Boolean
    Dim dtModifiedDateRangeMin As DateTime
    Dim dtModifiedDateRangeMax As DateTime
    ''' <summary>
    ''' The display and query forms of the metadata conditions, each passed through
    ''' GetActualCondition by SetMetadataConditions.
    ''' </summary>
    Dim Str_MDataConditionsForDisp As String = ""
    Dim Str_MDataConditionsForQuery As String = ""
    ''' <summary>
    ''' Taken from the first character of the filter string in SetFileTypeFilter; Str_FileTypes
    ''' holds the rest of that string.
    ''' </summary>
    Dim BlnIncludeSelectedFileTypes As Boolean
    Dim Str_FileTypes As String = ""
    Dim strMetadataError As String = ""

    'Check In Check Out Values
    Private Bln_IsCheckOut As Boolean = False
    Dim BlnIfCheckOutThenCheckin As Boolean = False
    Dim BlnIfCheckOutBySameUserThenCancelCheckOut As Boolean = False
    Dim BlnIfCheckOutByDiffUserThenCancelCheckOut As Boolean = False

    'Overwrite Option Values
    Dim BlnImportAsNewVersion As Boolean = False
    Dim BlnOverWrite As Boolean = False

    'Move Option Values
    Dim BlnDeleteImportedItems As Boolean = False
    Dim BlnIsBackUp As Boolean = False

    'Folder Options 
    Dim BlnCreateRootFolder As Boolean
    Dim BlnIncludeSubFolders As Boolean
    Dim BlnIgnoreStructure As Boolean

    'Creating Object
    Dim GObjItems As ItemsAddedForImport
    Dim GObjNewLibraries As NewLibraryCollection
    Dim GObjDistinctLibraries As DistinctLibraryCollection

    Dim Name As String = "ImportProcess"

    Public Sub New()
        ' With errors ignored, a failed CreateObject, for example when ADO is not registered,
        ' leaves objDbConn or rsMeta unset, and construction still completes.
        On Error Resume Next
        ' This is the connection LogStatus writes through.
        objDbConn = CreateObject("ADODB.Connection")
        rsMeta = CreateObject("Adodb.Recordset")
        Str_AppName = ""
        Str_AppVer = ""
        Bln_IsFullVersion = False
        Str_TaskName = ""
        ' Resets a shared module flag, so other code reading modVariables sees a non-scheduled run
        ' until SetTaskInfo sets it again.
        modVariables.Bln_IsSchExe = False
        Bln_IsCondSch = False
        Int_MaxCount = 0
        Str_SiteUrl = ""
        Bln_IsArea = False
        Bln_IsMeetingWs = False
        Str_AppPath = ""
        Str_DbPath = ""
        Str_DbName = ""
        modGlobal.Str_LogPath = ""
        Str_DestinationFolder = ""
        Bln_AssignMData = False
        Str_MetaDataFileName = ""
        Obj_Header = New Metadata
        Bln_ApplySiteAreaPerm = False
        Bln_IsSiteAreaCustomPer = False
        Bln_ApplyListPerm = False
        Bln_IsListCustomPer = False
        Str_CreateDate = ""
        Str_ModDate = ""
        Bln_IsCheckOut = False
        blnCreatedDateRule = False
        blnModifiedDateRule = False
        blnIsAnd = False
        blnCreatedDateLastImport = False
        blnCreatedDateSince = False
        blnCreatedDateRange = False
        dtCreatedDateSince = DateTime.MinValue
        dtCreatedDateRangeMin = DateTime.MinValue
        dtCreatedDateRangeMax = DateTime.MinValue
        blnModifiedDateLastImport = False
        blnModifiedDateLastWeek = False
        blnModifiedDateLastMonth = False
        blnModifiedDateRange = False
        dtModifiedDateRangeMin = DateTime.MinValue
        dtModifiedDateRangeMax = DateTime.MinValue
        Bln_ConditionApplied = False
        Str_MDataConditionsForDisp = ""
        Bln_MDataConditionApplied = False
        Str_FileTypes = ""
        strMetadataError = ""
        ' Gives each collection an empty instance so a run that never calls SetLibDet still has
        ' objects to work with.
        GObjItems = New ItemsAddedForImport
        GObjNewLibraries = New NewLibraryCollection
        GObjDistinctLibraries = New DistinctLibraryCollection
        BlnIfCheckOutThenCheckin = False
        BlnIfCheckOutBySameUserThenCancelCheckOut = False
        BlnIfCheckOutByDiffUserThenCancelCheckOut = False
        BlnImportAsNewVersion = False
        BlnOverWrite = False
        BlnDeleteImportedItems = False
        BlnIsBackUp = False
        modVariables.blnContinue = True
    End Sub

    ''' <summary>
    ''' Status begins as completed.
    ''' </summary>
    Dim strStatus As String = _COMPLETED_ 'Completed successfully

    Dim intItemsUploaded As Integer

    Dim _SPWeb As SPWeb
    Dim _SPList As SPList

    Dim StrLibInternalName As String
    Dim StrLibName As String

    Dim StrDest As String
    Dim StrSource As String

    Dim rsMeta

    Dim Str_ActLogFileName As String

    Dim MObj_User As SPUser
    Dim Bln_ConditionApplied As Boolean
    Dim Bln_MDataConditionApplied As Boolean
    ''' <summary>
    ''' One flag per metadata header field, sized in SetMetaDataInfo only when metadata is assigned.
    ''' </summary>
    Dim BlnA_ValidCols() As Boolean
    ''' <summary>
    ''' Both multi-choice separators default to ";"; SetMetaDataInfo can replace LStrFileMCSep with
    ''' the prefix character of a checkbox-choice property.
    ''' </summary>
    Dim LStrFileMCSep As String = ";"
    Dim LStrMCSep As String = ";"

    Public Sub InitAppInfo(ByVal AStr_AppName As String, ByVal AStr_AppVer As String, ByVal ABln_IsFullVersion As Boolean)
        Str_AppName = AStr_AppName
        Str_AppVer = AStr_AppVer
        Bln_IsFullVersion = ABln_IsFullVersion
    End Sub

    Public Sub SetTaskInfo(ByVal AStr_TaskName As String, ByVal ABln_IsCondSch As Boolean, ByVal AInt_MaxCount As Integer)
        Str_TaskName = AStr_TaskName
        ' An empty task name means an interactive run; CreateActivityLog uses this flag to choose
        ' the log folder.
        modVariables.Bln_IsSchExe = (Str_TaskName <> "")
        Bln_IsCondSch = ABln_IsCondSch
        Int_MaxCount = AInt_MaxCount
    End Sub

    Public Sub SetUrlInfo(ByVal AStr_SiteUrl As String, ByVal ABln_IsArea As Boolean, ByVal ABln_IsMeetingWs As Boolean)
        Str_SiteUrl = AStr_SiteUrl
        Bln_IsMeetingWs = ABln_IsMeetingWs
        Bln_IsArea = ABln_IsArea
    End Sub

    Public Sub SetPathInfo(ByVal AStr_AppPath As String, ByVal AStr_DbPath As String, ByVal AStr_DbName As String, ByVal AStr_LogPath As String, ByVal AStr_DestinationFolder As String)
        Str_AppPath = AStr_AppPath
        Str_DbPath = AStr_DbPath
        Str_DbName = AStr_DbName
        modGlobal.Str_LogPath = AStr_LogPath
        Str_DestinationFolder = AStr_DestinationFolder
    End Sub

    Public Sub SetMetaDataInfo(ByVal ABln_AssignMData As Boolean, ByVal AStr_MetaDataFileName As String, ByVal AObj_Header As Metadata, ByVal AObj_OptionalValues As ColumnCollection, ByRef AUsr_FileProperties As Collection, ByVal AstrMetadataError As String, ByVal AStrDateFormat As String)
        ' Any error jumps to L0, where it is logged with its line number and the method returns
        ' without rethrowing, so fields set before the failure keep their new values.
        On Error GoTo L0
        strMetadataError = AstrMetadataError
        Bln_AssignMData = ABln_AssignMData
        Str_MetaDataFileName = AStr_MetaDataFileName
        Obj_Header = AObj_Header
        StrDateFormat = AStrDateFormat
        If Bln_AssignMData Then
            ' ReDim takes an upper bound, so the array gets Count + 1 entries; five field names
            ' give indices 0 to 5. When metadata is not assigned, the array is left as it was.
            ReDim BlnA_ValidCols(Obj_Header.FieldNames.Count)
        End If
        Obj_OptionalValues = AObj_OptionalValues
        ' Nothing clears the property list and returns early, after Obj_OptionalValues has already
        ' been stored.
        If IsNothing(AUsr_FileProperties) Then
            ObjFileProp = Nothing
            Exit Sub
        End If
        ObjFileProp = New Collection
        Dim objFileProperty As DocKITFileProperties
        For Each objFileProperty In AUsr_FileProperties
            ' A checkbox-choice type arrives with one leading separator character. For ",Choice
            ' (Checkboxes)" the separator becomes "," and DataType becomes "Choice (Checkboxes)".
            ' If several properties carry a prefix, the last one sets the separator.
            If Mid(objFileProperty.DataType, 2) = "Choice (Checkboxes)" Then
                LStrFileMCSep = Mid(objFileProperty.DataType, 1, 1)
                objFileProperty.DataType = Mid(objFileProperty.DataType, 2)
            End If
            ObjFileProp.Add(objFileProperty)
        Next
        Exit Sub
L0:
        modGlobal.LogError(CStr(Err.Erl) & " - " & Err.Description)
    End Sub

    Public Sub SetPermissionInfo(ByVal ABln_ApplySiteAreaPermission As Boolean, ByVal ABln_IsSiteAreaCustomPerm As Boolean, ByVal ABln_ApplyListPermission As Boolean, ByVal ABln_IsListCustomPerm As Boolean)
        Bln_ApplySiteAreaPerm = ABln_ApplySiteAreaPermission
        Bln_IsSiteAreaCustomPer = ABln_IsSiteAreaCustomPerm
        Bln_ApplyListPerm = ABln_ApplyListPermission
        Bln_IsListCustomPer = ABln_IsListCustomPerm
    End Sub

    Public Sub SetDateInfo(ByVal AStr_CreateDate As String, ByVal AStr_ModDate As String)
        Str_CreateDate = AStr_CreateDate
        Str_ModDate = AStr_ModDate
    End Sub

    Public Sub SetCheckOut(ByVal Value As Boolean, ByVal ABlnIfCheckOutThenCheckin As Boolean, ByVal ABlnIfCheckOutBySameUserThenCancelCheckOut As Boolean, ByVal ABlnIfCheckOutByDiffUserThenCancelCheckOut As Boolean)
        Bln_IsCheckOut = Value
        BlnIfCheckOutThenCheckin = ABlnIfCheckOutThenCheckin
        BlnIfCheckOutBySameUserThenCancelCheckOut = ABlnIfCheckOutBySameUserThenCancelCheckOut
        BlnIfCheckOutByDiffUserThenCancelCheckOut = ABlnIfCheckOutByDiffUserThenCancelCheckOut
    End Sub

    Public Sub SetCharMap(ByVal Value As Collection)
        CharMap = Value
    End Sub

    Public Sub SetMetadataConditions(ByVal AstrMetaDataConditionsForQuery As String, ByVal AstrMetadataConditionsForDisplay As String)
        ' Only the display string decides whether conditions apply. When it is empty, the stored
        ' query and display strings are left unchanged.
        Bln_MDataConditionApplied = (AstrMetadataConditionsForDisplay <> "")
        If Bln_MDataConditionApplied Then
            Str_MDataConditionsForQuery = GetActualCondition(AstrMetaDataConditionsForQuery)
            Str_MDataConditionsForDisp = GetActualCondition(AstrMetadataConditionsForDisplay)
        End If
    End Sub

    Public Sub SetFileTypeFilter(ByVal AstrFileTypes As String)
        ' An empty string turns the file-type filter off. Otherwise the first character "Y" sets
        ' include mode and any other character clears it, and the remaining text is the type list;
        ' "Ypdf" gives include mode with "pdf".
        If AstrFileTypes = "" Then
            Bln_ConditionApplied = False
            BlnIncludeSelectedFileTypes = True
            Str_FileTypes = ""
        Else
            Bln_ConditionApplied = True
            BlnIncludeSelectedFileTypes = (Mid(AstrFileTypes, 1, 1) = "Y")
            Str_FileTypes = Mid(AstrFileTypes, 2)
        End If
    End Sub

    Public Sub SetDateRules(ByVal AblnCreatedDateRule As Boolean, ByVal AblnModifiedDateRule As Boolean, ByVal AblnIsAnd As Boolean)
        blnCreatedDateRule = AblnCreatedDateRule
        blnIsAnd = AblnIsAnd
        blnModifiedDateRule = AblnModifiedDateRule
        ' AND is kept only when both rules are on; a created-date rule alone with AND requested
        ' leaves blnIsAnd False.
        If Not blnCreatedDateRule Or Not blnModifiedDateRule Then
            blnIsAnd = False
        End If
        ' Overwrites the flag set by SetFileTypeFilter, so the filter alone no longer marks a
        ' condition once both date rules are off.
        Bln_ConditionApplied = blnCreatedDateRule Or blnModifiedDateRule
    End Sub

    Public Sub SetCreatedDateRules(ByVal AblnCreatedDateLastImport As Boolean, ByVal AdtCreatedDateSince As Object, ByVal AdtCreatedDateRangeMin As Object, ByVal AdtCreatedDateRangeMax As Object)
        blnCreatedDateLastImport = AblnCreatedDateLastImport
        ' Nothing means no since-date. When the value is not Nothing, CDate throws on an
        ' unconvertible value, and with no handler here the error reaches the caller.
        blnCreatedDateSince = Not IsNothing(AdtCreatedDateSince)
        If blnCreatedDateSince Then
            dtCreatedDateSince = CDate(AdtCreatedDateSince)
        End If
        ' A range needs both bounds. With one bound missing the range is off, and the earlier min
        ' and max dates stay in their fields.
        blnCreatedDateRange = Not IsNothing(AdtCreatedDateRangeMin) And Not IsNothing(AdtCreatedDateRangeMax)
        If blnCreatedDateRange Then
            dtCreatedDateRangeMin = CDate(AdtCreatedDateRangeMin)
            dtCreatedDateRangeMax = CDate(AdtCreatedDateRangeMax)
        End If
    End Sub

    Public Sub SetModifiedDateRules(ByVal AblnModifiedDateLastImport As Boolean, ByVal AblnModifiedDateLastWeek As Boolean, ByVal AblnModifiedDateLastMonth As Boolean, ByVal AdtModifiedDateRangeMin As Object, ByVal AdtModifiedDateRangeMax As Object)
        blnModifiedDateLastImport = AblnModifiedDateLastImport
        blnModifiedDateLastWeek = AblnModifiedDateLastWeek
        blnModifiedDateLastMonth = AblnModifiedDateLastMonth
        ' As with created dates, both bounds are needed before the range is switched on.
        blnModifiedDateRange = Not IsNothing(AdtModifiedDateRangeMin) And Not IsNothing(AdtModifiedDateRangeMax)
        If blnModifiedDateRange Then
            dtModifiedDateRangeMin = CDate(AdtModifiedDateRangeMin)
            dtModifiedDateRangeMax = CDate(AdtModifiedDateRangeMax)
        End If
    End Sub

    Public Sub SetLibDet(ByVal AObjDistinctLibraries As DistinctLibraryCollection, ByVal AObjNewLibraries As NewLibraryCollection, ByVal AobjItemsAddedForImport As ItemsAddedForImport)
        ' Replaces the empty collections from the constructor with the caller's instances.
        GObjDistinctLibraries = AObjDistinctLibraries
        GObjNewLibraries = AObjNewLibraries
        GObjItems = AobjItemsAddedForImport
    End Sub

    Public Sub SetOtherMDataInfo(ByVal ABln_DeleteImportedItems As Boolean, ByVal ABln_IsBackUp As Boolean, ByVal ABlnOverWrite As Boolean, ByVal ABlnImportAsNewVersion As Boolean)
        BlnDeleteImportedItems = ABln_DeleteImportedItems
        BlnIsBackUp = ABln_IsBackUp
        BlnOverWrite = ABlnOverWrite
        BlnImportAsNewVersion = ABlnImportAsNewVersion
    End Sub

    Public Sub SetFolderOptions(ByVal ABlnCreateRootFolder As Boolean, ByVal ABlnIncludeSubFolders As Boolean, ByVal ABlnIgnoreStructure As Boolean)
        BlnCreateRootFolder = ABlnCreateRootFolder
        BlnIncludeSubFolders = ABlnIncludeSubFolders
        BlnIgnoreStructure = ABlnIgnoreStructure
    End Sub

    Public Function ActLogFileName() As String
        ' Returns whatever Str_ActLogFileName holds; CreateActivityLog returns its path to the
        ' caller rather than storing it here.
        Return Str_ActLogFileName
    End Function

    ''' <summary>
    ''' Adds one row to tblActivityLog for a processed item. Size defaults to a single space, and
    ''' the function returns no value.
    ''' </summary>
    Private Function LogStatus(ByVal AStrSource As String, ByVal AStrDest As String, ByVal AStrStatus As String, ByVal AStrFlag As String, Optional ByVal AStrSize As String = " ") As Object
        ' Errors are ignored, so a logging failure, such as a closed connection, loses the row and
        ' does not interrupt the import.
        On Error Resume Next
        Dim rsLog As Object = CreateObject("ADODB.Recordset")
        With rsLog
            ' The "1=2" filter returns no rows, opening an empty updatable recordset only to
            ' append to; 2 and 3 are adOpenDynamic and adLockOptimistic.
            .Open("select * from tblActivityLog where 1=2", objDbConn, 2, 3)
            .Addnew()
            .fields("strSource").value = AStrSource
            .fields("strDest").value = AStrDest
            .fields("strStatus").value = AStrStatus
            .fields("strFlag").value = AStrFlag
            .fields("strSize").Value = AStrSize
            .Update()
            .Close()
        End With
    End Function

    Public Function CreateActivityLog() As String
        On Error GoTo L0
        Dim objWriter As System.IO.StreamWriter
        ' Adds a trailing backslash only when it is missing, so "C:\App" and "C:\App\" both become
        ' "C:\App\".
        Dim strFileName As String = Str_AppPath & IIf(Str_AppPath.EndsWith("\"), "", "\")
        ' Interactive runs write into a Log subfolder, and scheduled runs write directly into the
        ' application folder.
        If Not modVariables.Bln_IsSchExe Then
            strFileName &= "Log\"
        End If
        ' The name stamps the run start time as day_month_year_hour_minute_second on a 24-hour
        ' clock. Two runs that start in the same second get the same name, and CreateText
        ' overwrites the earlier file.
        strFileName = strFileName & "ActivityLog_" & Format(modVariables.DtStartTime, "dd_MM_yyyy_HH_mm_ss") & ".html"
        objWriter = System.IO.File.CreateText(strFileName)
        ' Sections are written in a fixed order: header, then security details, then libraries,
        ' then the legend.
        LogHead(objWriter)
        ' Area and site security are written by different routines; only one of them runs.
        If Bln_IsArea Then
            LogAreaSecurityDet(objWriter)
        Else
            LogSiteSecurityDet(objWriter)
        End If
        LogLibraryDet(objWriter)
        LogLegend(objWriter)
        objWriter.Close()
        Return strFileName
' Each failing step is logged and execution resumes at the next statement, so the remaining
' sections are still attempted and the path is still returned.
L0:
        modGlobal.Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod().Name, CStr(Err.Erl), CStr(Err.Number), Err.Description, "")
        Resume Next
    End Function

End Class
