' Shared constants, global import settings and shared objects for the import program live here,
' along with the logging routines and the setup of permission-mapping tables. Log_Error and
' LogAppStatus both write through LogError, which keeps one log file whose first line must match
' the current application title. The three Initialize routines each empty a table in the
' application database and refill it, one row per entry of the same 19-name list of
' file-system-style permission names, each paired by index with a mapped value. InitializeSiteRole
' and InitializeAreaPer both rewrite tblSiteRoleInfo, so whichever runs last decides its contents.
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Web
Imports System.Web.UI.WebControls
Imports Microsoft.SharePoint
Imports Microsoft.SharePoint.WebControls
Imports System.Web.UI
Imports Microsoft.Win32
Imports OWSSVR
Imports Microsoft.SharePoint.Portal
Imports Microsoft.SharePoint.Administration
Imports System.Management
Imports DataDefinitions
Imports System
Imports System.Drawing.Imaging
Imports System.Data.SqlClient
Imports System.Reflection

Partial Friend Module Functions
    ''' <summary>
    ''' Passed as the module argument of Log_Error by the handlers below, so their entries start
    ''' with "Functions.&lt;method&gt;".
    ''' </summary>
    Private Const Name As String = "Functions"

#Region "Application use Const"
    Public Const _COMPLETED_ As String = "Complete."
    Public Const _CANCELLED_ As String = "Import cancelled by user"
    Public Const _Incomplete_ As String = "Incomplete."
    Public Const CShSearching As Int16 = 12
#End Region

#Region "Metadata Columns Types"
    ''' <summary>
    ''' These constants have no As clause; each takes the type of its String literal.
    ''' </summary>
    Public Const GCNote = "Multiple lines of text"
    Public Const GCMultiChoice = "Choice (Checkboxes)"
    Public Const GCColumnLookup = "Lookup (Column Value Reference)"
    Public Const GCBool = "Yes/No"
    Public Const GCUser = "Lookup (User Information)"
#End Region

#Region "Public GVariables"
    Public GDtStartDate As Date
    Public GDtEndDate As Date
    Public GBEndDate As Boolean
    Public GBRepeat As Boolean
    Public GLRepeatCnt As Object
    Public GLRepeatDur As Object
    Public GIRepeatFlag As Object
    Public GStrMonthsSel As Object
    Public GStrMetaDataFileName As String = ""
    Public GStrWorkSheetName As String = ""
    ''' <summary>
    ''' Created and modified dates default to a single space rather than an empty string.
    ''' </summary>
    Public GStr_CreatedDate As String = " "
    Public GStr_ModifiedDate As String = " "
    Public GStrPassword As String
    Public GStrMetaConditions As String
    Public GStrMetaActual As String
    Public GCln_CharMap As New Collection
    Public GStrUrl As String = ""
    Public GStrTitle As String = ""
    Public GStrFileType As String
    Public GBlnIsScheduled As Boolean
    Public GBln_IsArea As Boolean
    Public GStr_SiteName As String
    Public Gbln_Checkout As Boolean
    Public Gbln_AddPer As Boolean
    Public Gbln_AddSitePer As Boolean
    Public GBln_Overwrite As Boolean
    Public GBln_CreateNewVersion As Boolean
    Public GBln_IfCheckedOutCheckIn As Boolean
    Public GBln_IfCheckedOutBySameUserCancelCheckOut As Boolean
    Public GBln_IfCheckedOutByAnotherUserCancelCheckOut As Boolean
    Public GBln_CreateRootFolder As Boolean
    Public GBln_IncludeSubFolders As Boolean
    Public GBln_IgnoreStructure As Boolean
    Public GBln_CharMap As Boolean
    Public GStr_lngNum As String
    Public GBlnIsTimein24Hrs As Boolean
    Public GStrDateFormat As String
    Public blnMeetingWs As Boolean
    Public blnSiteCustomPer As Boolean
    Public blnDoclibCustomPer As Boolean
    Public Bln_ListPermSaved As Boolean
    Public Bln_SitePermSaved As Boolean
#End Region

#Region "Public Objects"
    Public usrImportLib As New DocKITImportLib.ImportProcess
    Public colColumn As New ColumnCollection
    Public objFso = New Object
    Public colIconInfo As New Collection
    Public SiteCol As CustomDataTypes.Metadata
    Public ObjFileProp As Collection
    Public GobjItems As New ItemsAddedForImport
    Public GobjNewLibraries As New NewLibraryCollection
    Public GobjDistinctLibraries As New DistinctLibraryCollection
    Public Header As CustomDataTypes.Metadata
#End Region

#Region "Public Arrays"
    Public GlobalUrl As String
#End Region

#Region "Public ENum"
    Public ImageIndex As Int16
#End Region

#Region "Icon variables"
    ''' <summary>
    ''' Flag bits for the uFlags argument of SHGetFileInfo, combined with Or; for example
    ''' SHGFI_SYSICONINDEX Or SHGFI_SMALLICON gives &amp;H4001.
    ''' </summary>
    Public Const MAXFILE = 100
    Public Const SHGFI_TYPENAME As Short = &H400S
    Public Const SHGFI_SYSICONINDEX As Short = &H4000S
    Public Const SHGFI_SMALLICON As Short = &H1S
    Public Const SHGFI_USEFILEATTRIBUTES As Short = &H10S
    Private Const MAX_PATH As Integer = 260

    ''' <summary>
    ''' Bound to the ANSI entry point, so pszPath is marshalled as ANSI text; cbSizeFileInfo must be
    ''' the marshalled size of SHFILEINFO for the call to fill psfi.
    ''' </summary>
    Declare Function SHGetFileInfo Lib "shell32.dll" Alias "SHGetFileInfoA" (ByVal pszPath As String, ByVal dwFileAttributes As Integer, ByRef psfi As SHFILEINFO, ByVal cbSizeFileInfo As Integer, ByVal uFlags As Integer) As Integer

    ''' <summary>
    ''' Module-level buffer that callers pass ByRef to SHGetFileInfo; each call overwrites it.
    ''' </summary>
    Public FileInfo As SHFILEINFO

#End Region

#Region "Error and Log Functions"

    ''' <summary>
    ''' Builds one tab-separated log entry; for example, module "Functions", method "X", line "0",
    ''' number "5" and description "Bad" give "Functions.X()&lt;TAB&gt;0&lt;TAB&gt;5&lt;TAB&gt;Bad",
    ''' and Args fills the parentheses.
    ''' </summary>
    Public Sub Log_Error(ByVal AStr_ModuleName As String, ByVal AStr_MethodName As String, ByVal AStr_LineNo As String, ByVal AStr_ErrNo As String, ByVal AStr_ErrDesc As String, Optional ByVal AStr_Args As String = "")
        LogError(AStr_ModuleName & "." & AStr_MethodName & "(" & AStr_Args & ")" & vbTab & AStr_LineNo & vbTab & AStr_ErrNo & vbTab & AStr_ErrDesc)
    End Sub

    ''' <summary>
    ''' Writes the start or end marker; only at start is the current log first checked for size and
    ''' moved aside.
    ''' </summary>
    Public Sub LogAppStatus(ByVal AB_Start As Boolean)
        Dim fiLogFile As System.IO.FileInfo
        ' 25 * 1024 * 1024 = 26,214,400 bytes; a log of that size or larger is rolled over.
        Dim lng_LogFileSizeMax As Long = 25 * 1024 * 1024 'in bytes = 25 MB
        If AB_Start AndAlso File.Exists(ThisApp.LogFile) Then
            fiLogFile = New System.IO.FileInfo(ThisApp.LogFile)
            If fiLogFile.Length >= lng_LogFileSizeMax Then
                ' LogPath is joined by plain concatenation, so it must already end with a path
                ' separator.
                If Not Directory.Exists(ThisApp.LogPath & "Backup") Then
                    Directory.CreateDirectory(ThisApp.LogPath & "Backup")
                End If
                ' The backup is named from the current time to the second. Because the log has
                ' just been moved, the LogError call below finds no file and starts a new one with
                ' a full header.
                fiLogFile.MoveTo(ThisApp.LogPath & "Backup/" & Format$(Now, "yyyyMMddHHmmss") & ".log")
            End If
            fiLogFile = Nothing
        End If
        LogError(IIf(AB_Start, "<APP START>", "<APP END>"))
    End Sub

    ''' <summary>
    ''' Appends one time-stamped line to the application log. When the file is missing, or its first
    ''' line is not this version's title, it first writes a header with OS and SharePoint details.
    ''' </summary>
    Private Sub LogError(ByVal strText As String)
        ' Logging must never raise: any failing statement, such as the WMI query or the SharePoint
        ' admin object, is skipped and the rest still runs.
        On Error Resume Next
        Dim streamR As System.IO.StreamReader
        Dim streamW As System.IO.StreamWriter
        Dim bln_NewFile As Boolean = True
        Dim str_FirstLine As String
        Dim str_FileTitle As String
        Dim mclass As System.Management.ManagementObject
        Dim osinfo As System.OperatingSystem
        Dim mEnum As System.Management.ManagementObjectCollection.ManagementObjectEnumerator
        Dim mQuery As System.Management.SelectQuery
        Dim mSearcher As System.Management.ManagementObjectSearcher
        Dim v As System.Version
        Dim admin As Microsoft.SharePoint.Administration.SPGlobalAdmin
        Dim spLanguage As Microsoft.SharePoint.SPLanguage

        str_FileTitle = ThisApp.FullName & " (" & ThisApp.ShortName & ") v" & ThisApp.Version

        If Not Directory.Exists(ThisApp.LogPath) Then Directory.CreateDirectory(ThisApp.LogPath)
        If File.Exists(ThisApp.LogFile) Then
            streamR = File.OpenText(ThisApp.LogFile)
            str_FirstLine = streamR.ReadLine
            streamR.Close()
            ' The first line must be three tabs followed by the exact title, version included.
            ' After a version change the old log is deleted and a fresh one is started.
            If str_FirstLine <> Chr(9) & Chr(9) & Chr(9) & str_FileTitle Then
                File.Delete(ThisApp.LogFile)
            Else
                bln_NewFile = False
            End If
        End If
        ' AppendText creates the file when it is absent, which is the case after the delete above.
        streamW = File.AppendText(ThisApp.LogFile)
        With streamW
            If bln_NewFile Then
                .WriteLine(Chr(9) & Chr(9) & Chr(9) & str_FileTitle)
                .WriteLine(Chr(9) & Chr(9) & Chr(9) & "-".PadRight(Len(str_FileTitle), "-"))
                .WriteLine("System Information")
                .WriteLine("------------------")
                osinfo = System.Environment.OSVersion
                v = osinfo.Version
                ' A WMI query over Win32_OperatingSystem; each returned instance adds a service
                ' pack line and a language line.
                mQuery = New System.Management.SelectQuery("Win32_OperatingSystem")
                mSearcher = New System.Management.ManagementObjectSearcher(mQuery)
                mclass = New System.Management.ManagementObject
                .WriteLine("OS = " & osinfo.ToString)
                mEnum = mSearcher.Get.GetEnumerator()
                ' The Nothing check guards against the enumerator never being assigned when Get
                ' failed under Resume Next.
                While mEnum IsNot Nothing AndAlso mEnum.MoveNext
                    mclass = mEnum.Current
                    .WriteLine("Win Service Pack = " & mclass("ServicePackMajorVersion").ToString)
                    .WriteLine("Language version of the OS = " & mclass("oslanguage").ToString)
                End While
                mEnum.Dispose()
                ' The farm-level admin object supplies the server language and version; it is
                ' disposed as soon as the two lines are written.
                admin = New Microsoft.SharePoint.Administration.SPGlobalAdmin
                spLanguage = admin.ServerLanguage
                .WriteLine("Language of SharePoint = " & spLanguage.DisplayName.ToString)
                .WriteLine("Version of SharePoint service  = " & admin.Version.ToString)
                ' The label shown depends only on the blnIsSPS flag.
                .WriteLine("SharePoint Type = " & IIf(blnIsSPS, "SharePoint Portal Server", "Windows SharePoint Services"))
                admin.Dispose()
                admin = Nothing
                .WriteLine("-".PadLeft(80, "-"))
                .WriteLine()
            End If
            ' Each entry is the current date and time in brackets, followed by the text.
            .WriteLine("[" & Now & "] " & strText)
            .Close()
        End With
    End Sub

    ''' <summary>
    ''' Appends raw text to MetaDataError.txt in the log folder, with no time stamp or header.
    ''' </summary>
    Public Sub Log_MetaDataError(ByVal strText As String)
        On Error GoTo Err_Handler

        Dim streamW As System.IO.StreamWriter

        streamW = File.AppendText(ThisApp.LogPath & "MetaDataError.txt")
        streamW.WriteLine(strText)
        streamW.Close()
        Exit Sub

Err_Handler:
        ' The lost text is passed as the argument list, so it still reaches the main log. Resume
        ' Next then carries on after the failing statement.
        Log_Error(Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, strText)
        Resume Next
    End Sub

#End Region

#Region "Initialize roles for site permissions "
    ''' <summary>
    ''' Looks up the names of the Administrator, Contributor, Reader and WebDesigner roles on the
    ''' site at GlobalUrl. It then stores, for each of the 19 permission names, which of those site
    ''' roles it maps to.
    ''' </summary>
    Public Sub InitializeSiteRole()
        On Error GoTo Err_Handler
        Dim colSiteInfo As SPSite
        Dim webSite As SPWeb
        Dim spRole As SPRole
        Dim oRS As Object = CreateObject("ADODB.Recordset")
        Dim lng As Integer
        Dim cncnew As Object
        Dim str_FullCtrl As String = ""
        Dim str_contributor As String
        Dim arselect() As String
        Dim str_reader As String
        Dim arInsert() As String
        Dim arSplit() As String
        Dim str_webDesigner As String = ""

        str_reader = ""
        str_contributor = ""

        ' GlobalUrl must already be set. A bad URL goes straight to the error handler.
        colSiteInfo = New SPSite(GlobalUrl)
        webSite = colSiteInfo.OpenWeb()


        ' These are the 19 permission names, indices 0 to 18. The two other initializers use the
        ' same list in the same order, and their value strings are aligned to it.
        arselect = Split("Full Control|Special Access (RWXDPO)|Special Access (RWXDP)|Special Access (RXDP)|Special Access (RXDPO)|Special Access (DPO)|Modify|Change|Write|Special Access (RW)|Special Access (RWD)|Special Access (RXD)|Read|List Folder Contents|Read & Execute|Special Access (R)|Special Access (RX)|Special Access (RWX)|Special Access", "|")
        ' If several roles share a type, the last one enumerated wins; a type with no role leaves
        ' its name empty.
        For Each spRole In webSite.Roles
            Select Case spRole.Type
                Case SPRoleType.Administrator
                    str_FullCtrl = spRole.Name
                Case SPRoleType.Contributor
                    str_contributor = spRole.Name
                Case SPRoleType.Reader
                    str_reader = spRole.Name
                Case SPRoleType.WebDesigner
                    str_webDesigner = spRole.Name
            End Select
        Next
        spRole = Nothing
        webSite.Close()
        webSite = Nothing
        colSiteInfo.Dispose()
        colSiteInfo = Nothing
        ' The array holds 37 slots: the role name for permission k sits at index 2k, and every odd
        ' index holds a comma.
        ReDim arInsert(36)

        arInsert(0) = str_FullCtrl
        arInsert(1) = ","
        arInsert(2) = str_FullCtrl
        arInsert(3) = ","
        arInsert(4) = str_webDesigner
        arInsert(5) = ","
        arInsert(6) = str_webDesigner
        arInsert(7) = ","
        arInsert(8) = str_webDesigner
        arInsert(9) = ","
        arInsert(10) = str_FullCtrl
        arInsert(11) = ","
        arInsert(12) = str_contributor
        arInsert(13) = ","
        arInsert(14) = str_contributor
        arInsert(15) = ","
        arInsert(16) = str_contributor
        arInsert(17) = ","
        arInsert(18) = str_contributor
        arInsert(19) = ","
        arInsert(20) = str_contributor
        arInsert(21) = ","
        arInsert(22) = str_contributor
        arInsert(23) = ","
        arInsert(24) = str_reader
        arInsert(25) = ","
        arInsert(26) = str_reader
        arInsert(27) = ","
        arInsert(28) = str_reader
        arInsert(29) = ","
        arInsert(30) = str_reader
        arInsert(31) = ","
        arInsert(32) = str_reader
        arInsert(33) = ","
        arInsert(34) = str_contributor
        arInsert(35) = ","
        arInsert(36) = str_reader
        ' Joining and splitting on commas turns the 37 slots into 19 names. For example,
        ' arSplit(6) = arInsert(12) = the contributor name, which pairs with "Modify". The pairing
        ' holds only while no role name contains a comma.
        arSplit = Split(arInsert(0) & arInsert(1) & arInsert(2) & arInsert(3) & arInsert(4) & arInsert(5) & arInsert(6) & arInsert(7) & arInsert(8) & arInsert(9) & arInsert(10) & arInsert(11) & arInsert(12) & arInsert(13) & arInsert(14) & arInsert(15) & arInsert(16) & arInsert(17) & arInsert(18) & arInsert(19) & arInsert(20) & arInsert(21) & arInsert(22) & arInsert(23) & arInsert(24) & arInsert(25) & arInsert(26) & arInsert(27) & arInsert(28) & arInsert(29) & arInsert(30) & arInsert(31) & arInsert(32) & arInsert(33) & arInsert(34) & arInsert(35) & arInsert(36), ",")

        ' Without an Administrator role the table is neither cleared nor refilled, so earlier rows
        ' stay as they were.
        If str_FullCtrl <> "" Then
            cncnew = OpenConnection(ThisApp.DBPath, "", False)
            RunQuery(cncnew, "delete * from tblSiteRoleInfo")
            ' The ADO cursor type is 0 (forward-only) and the lock type is 3 (optimistic), which
            ' allows AddNew and Update row by row.
            oRS.Open("Select * from tblSiteRoleInfo", cncnew, 0, 3)
            ' Field 0 takes the permission name and field 1 the site role name at the same index.
            For lng = 0 To UBound(arselect)
                oRS.AddNew()

                oRS.Fields(0).Value = arselect(lng)
                oRS.Fields(1).Value = arSplit(lng)

                oRS.Update()
            Next
            oRS.close()
            cncnew.close()
        End If
        oRS = Nothing
        cncnew = Nothing
        arSplit = Nothing
        arselect = Nothing
        arSplit = Nothing
        arselect = Nothing
        GC.Collect()
        Exit Sub

' The handler logs the error, closes whatever is still open and leaves without resuming. A failure
' during the insert loop leaves the table only partly refilled.
Err_Handler:
        Log_Error(Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description)
        If Not webSite Is Nothing Then webSite.Close()
        If Not colSiteInfo Is Nothing Then colSiteInfo.Dispose()
        If Not oRS Is Nothing AndAlso oRS.State <> ADODB.ObjectStateEnum.adStateClosed Then oRS.Close()
        If Not cncnew Is Nothing AndAlso cncnew.State <> ADODB.ObjectStateEnum.adStateClosed Then cncnew.Close()
    End Sub
#End Region

#Region "Initialize roles for area permissions "
    ''' <summary>
    ''' Returns 19 pipe-separated groups of comma-separated area rights, in the same order as the
    ''' permission-name list. The last group has no trailing pipe, so splitting on "|" yields
    ''' exactly 19 items.
    ''' </summary>
    Public Function MapAreaPer() As String
        Dim str_AreaPer As String
        str_AreaPer = "ViewArea,ViewPages,AddItems,EditItems,DeleteItems,ManagePersonalViews,Add/Remove PersonalWebParts,UpdatePersonalWebParts,CancelCheck-Out,AddandCustomizePages,CreateArea,ManageArea,ManageAreaPermissions,ApplyStyleSheets,BrowseDirectories|"
        str_AreaPer = str_AreaPer & "ViewArea,ViewPages,AddItems,EditItems,DeleteItems,ManagePersonalViews,CancelCheck-Out,ManageArea,ManageAreaPermissions,BrowseDirectories|"
        str_AreaPer = str_AreaPer & "ViewArea,ViewPages,AddItems,EditItems,DeleteItems,ManagePersonalViews,ManageAreaPermissions,BrowseDirectories|"
        str_AreaPer = str_AreaPer & "ViewArea,ViewPages,DeleteItems,ManagePersonalViews,ManageAreaPermissions|"
        str_AreaPer = str_AreaPer & "ViewArea,ViewPages,DeleteItems,ManagePersonalViews,CancelCheck-Out,ManageArea,ManageAreaPermissions,BrowseDirectories|"
        str_AreaPer = str_AreaPer & "ViewArea,ViewPages,DeleteItems,ManagePersonalViews,CancelCheck-Out,ManageArea,ManageAreaPermissions,BrowseDirectories|"
        str_AreaPer = str_AreaPer & "ViewArea,ViewPages,AddItems,EditItems|"
        str_AreaPer = str_AreaPer & "ViewArea,ViewPages,AddItems,EditItems|"
        str_AreaPer = str_AreaPer & "ViewArea,ViewPages,AddItems,EditItems|"
        str_AreaPer = str_AreaPer & "ViewArea,ViewPages,AddItems,EditItems|"
        str_AreaPer = str_AreaPer & "ViewArea,ViewPages,AddItems,EditItems,DeleteItems,ManagePersonalViews|"
        str_AreaPer = str_AreaPer & "ViewArea,ViewPages,DeleteItems,ManagePersonalViews|"
        str_AreaPer = str_AreaPer & "ViewArea,ViewPages|"
        str_AreaPer = str_AreaPer & "ViewArea,ViewPages|"
        str_AreaPer = str_AreaPer & "ViewArea,ViewPages|"
        str_AreaPer = str_AreaPer & "ViewArea,ViewPages|"
        str_AreaPer = str_AreaPer & "ViewArea,ViewPages|"
        str_AreaPer = str_AreaPer & "ViewArea,ViewPages,AddItems,EditItems|"
        str_AreaPer = str_AreaPer & "ViewArea,ViewPages"

        Return str_AreaPer
    End Function

    ''' <summary>
    ''' Refills tblSiteRoleInfo from fixed data alone, with no site lookup. Each permission name is
    ''' stored with its comma-separated area rights.
    ''' </summary>
    Public Sub InitializeAreaPer()
        On Error GoTo Err_Handler
        Dim oRS As Object = CreateObject("ADODB.Recordset")
        Dim lng As Integer
        Dim cnNew As Object
        Dim areaRole() As String
        Dim sitePer() As String

        areaRole = Split("Full Control|Special Access (RWXDPO)|Special Access (RWXDP)|Special Access (RXDP)|Special Access (RXDPO)|Special Access (DPO)|Modify|Change|Write|Special Access (RW)|Special Access (RWD)|Special Access (RXD)|Read|List Folder Contents|Read & Execute|Special Access (R)|Special Access (RX)|Special Access (RWX)|Special Access", "|")
        ' Index k of sitePer pairs with index k of areaRole; for example, "Read" at index 12 gets
        ' "ViewArea,ViewPages".
        sitePer = Split(MapAreaPer(), "|")
        cnNew = OpenConnection(ThisApp.DBPath, "", False)
        ' Every existing row is removed first, so the table ends up holding only these 19 pairs.
        RunQuery(cnNew, "Delete * from tblSiteRoleInfo")
        oRS.Open("Select * from tblSiteRoleInfo", cnNew, 0, 3)
        For lng = 0 To UBound(areaRole)
            oRS.AddNew()

            oRS.Fields(0).Value = areaRole(lng)
            oRS.Fields(1).Value = sitePer(lng)

            oRS.Update()
        Next
        oRS.Close()
        cnNew.Close()
        areaRole = Nothing
        sitePer = Nothing
        oRS = Nothing
        cnNew = Nothing
        areaRole = Nothing
        sitePer = Nothing
        GC.Collect()
        Exit Sub

' Resume Next continues after the failing statement. A failed row is logged and the loop goes on,
' so the table can end up with gaps.
Err_Handler:
        Log_Error(Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description)
        Resume Next
    End Sub
#End Region

#Region "Initialize roles for doclib permissions"
    ''' <summary>
    ''' Returns 19 pipe-separated groups of document-library rights in the permission-name order.
    ''' The first three groups are each built across two concatenations, and the final group has no
    ''' trailing pipe.
    ''' </summary>
    Public Function MapDocLibRole() As String
        Dim str_doclib As String
        str_doclib = "Manage List Permissions,Manage Lists,Cancel Check-Out,"
        str_doclib = str_doclib & "AddListItems,EditListItems,DeleteListItems,View List Items,Manage Personal Views|"
        str_doclib = str_doclib & "Manage List Permissions,Manage Lists,Cancel Check-Out,"
        str_doclib = str_doclib & "View List Items,AddListItems,EditListItems,DeleteListItems,Manage Personal Views|"
        str_doclib = str_doclib & "Manage List Permissions,Manage Lists,"
        str_doclib = str_doclib & "AddListItems,EditListItems,DeleteListItems,View List Items,Manage Personal Views|"
        str_doclib = str_doclib & "Manage List Permissions,Manage Lists,View List Items,Manage Personal Views|"
        str_doclib = str_doclib & "Manage List Permissions,Manage Lists,Cancel Check-Out,View List Items,Manage Personal Views|"
        str_doclib = str_doclib & "Manage List Permissions,Manage Lists,Cancel Check-Out,AddListItems,EditListItems,DeleteListItems,Manage Personal Views|"
        str_doclib = str_doclib & "AddListItems,EditListItems,DeleteListItems,View List Items,Manage Personal Views|"
        str_doclib = str_doclib & "AddListItems,EditListItems,DeleteListItems,View List Items,Manage Personal Views|"
        str_doclib = str_doclib & "AddListItems,EditListItems,DeleteListItems,Manage Personal Views|"
        str_doclib = str_doclib & "AddListItems,EditListItems,DeleteListItems,View List Items,Manage Personal Views|"
        str_doclib = str_doclib & "AddListItems,EditListItems,DeleteListItems,View List Items,Manage Personal Views|"
        str_doclib = str_doclib & "AddListItems,EditListItems,DeleteListItems,View List Items,Manage Personal Views|"
        str_doclib = str_doclib & "View List Items,Manage Personal Views|"
        str_doclib = str_doclib & "View List Items,Manage Personal Views|"
        str_doclib = str_doclib & "View List Items,Manage Personal Views|"
        str_doclib = str_doclib & "View List Items,Manage Personal Views|"
        str_doclib = str_doclib & "View List Items,Manage Personal Views|"
        str_doclib = str_doclib & "AddListItems,EditListItems,DeleteListItems,View List Items,Manage Personal Views|"
        str_doclib = str_doclib & "View List Items,Manage Personal Views"

        Return str_doclib
    End Function
    ''' <summary>
    ''' Refills tblLibPerInfo, pairing each of the 19 permission names with its library rights
    ''' string from MapDocLibRole.
    ''' </summary>
    Public Sub InitializeDocLibPer()
        On Error GoTo Err_Handler
        Dim oRS As Object = CreateObject("ADODB.Recordset")
        Dim lng As Integer
        Dim cncnew As Object
        Dim strlibrole() As String
        Dim strdocPer() As String

        cncnew = OpenConnection(ThisApp.DBPath, "", False)
        ' Unlike InitializeSiteRole, this clears the table without any precondition, before the
        ' names are even split.
        RunQuery(cncnew, "delete * from tblLibPerInfo")
        oRS.Open("Select * from tblLibPerInfo", cncnew, 0, 3)

        strlibrole = Split("Full Control|Special Access (RWXDPO)|Special Access (RWXDP)|Special Access (RXDP)|Special Access (RXDPO)|Special Access (DPO)|Modify|Change|Write|Special Access (RW)|Special Access (RWD)|Special Access (RXD)|Read|List Folder Contents|Read & Execute|Special Access (R)|Special Access (RX)|Special Access (RWX)|Special Access", "|")
        strdocPer = Split(MapDocLibRole, "|")

        ' The two arrays must stay the same length. A shorter strdocPer would raise an index error
        ' on that row, and Resume Next would skip it after logging.
        For lng = 0 To UBound(strlibrole)
            oRS.AddNew()

            oRS.Fields(0).Value = strlibrole(lng)
            oRS.Fields(1).Value = strdocPer(lng)

            oRS.Update()
        Next
        oRS.close()
        cncnew.close()
        strdocPer = Nothing
        strlibrole = Nothing
        oRS = Nothing
        cncnew = Nothing
        strdocPer = Nothing
        strlibrole = Nothing
        GC.Collect()
        Exit Sub

Err_Handler:
        Log_Error(Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description)
        Resume Next
    End Sub

#End Region
End Module
