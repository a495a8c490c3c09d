' Shared helpers that parse dates and numbers from text, open metadata from an Excel sheet or a
' delimited text file through OpenConnection, append formatted text to a RichTextBox, flatten
' multi-line condition text, and fill a TreeView with SharePoint virtual servers and their
' top-level sites. Date parsing depends on the global GStrDateFormat, and site nodes depend on
' blnIsSPS. GetVirtualServer gets its collection from GetVirtualServers, and AddTopLevelObjects
' uses GetAreaTitle to replace a site's title. SharePoint procedures mark steps with numeric
' labels so that Erl tells Log_Error which step failed.
Option Strict Off
Option Explicit On

Imports System.Web
Imports Microsoft.SharePoint
Imports Microsoft.SharePoint.Portal
Imports Microsoft.SharePoint.WebControls
Imports System.Runtime.InteropServices
Imports Microsoft.SharePoint.Utilities
Imports Microsoft.SharePoint.Administration
Imports Microsoft.VisualBasic
Imports System.IO.Path

Partial Module Functions


#Region "Shell Functions"

    ''' <summary>
    ''' Managed layout of the shell's file-information record, with two fixed-size character buffers
    ''' embedded inline.
    ''' </summary>
    Public Structure SHFILEINFO
        Dim hIcon As Integer
        Dim iIcon As Integer
        Dim dwAttributes As Integer
        ''' <summary>
        ''' ByValTStr embeds exactly 260 (display name) or 80 (type name) characters inline, and
        ''' VBFixedString gives VB file I/O the same length.
        ''' </summary>
        <VBFixedString(260), System.Runtime.InteropServices.MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)> Public szDisplayName As String
        <VBFixedString(80), System.Runtime.InteropServices.MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)> Public szTypeName As String
    End Structure
#End Region

    ''' <summary>
    ''' With no global format, any input VB's IsDate accepts is valid; otherwise only an exact match
    ''' to GStrDateFormat counts.
    ''' </summary>
    Public Function IsValidDate(ByVal AobjInfo) As Boolean
        On Error Resume Next

        Dim dt As Date

        If GStrDateFormat = "" Then
            Return IsDate(AobjInfo)
        End If

        ' Each "[]" in the format stands for a space, so "dd.MM.yyyy[]HH:mm" becomes "dd.MM.yyyy
        ' HH:mm"; the invariant culture keeps separators and month names independent of the
        ' machine.
        dt = Date.ParseExact(AobjInfo, Trim(GStrDateFormat.Replace("[]", " ")), System.Globalization.CultureInfo.InvariantCulture)
        ' When ParseExact throws, Resume Next leaves dt at Date.MinValue, so that value signals
        ' failure.
        Return IIf(dt.CompareTo(Date.MinValue) = 0, False, True)
    End Function

    ''' <summary>
    ''' Uses the same format rule as IsValidDate; with no format it relies on implicit conversion
    ''' under Option Strict Off.
    ''' </summary>
    Public Function ConvertToDate(ByVal AobjInfo) As Date
        On Error Resume Next

        Dim dt As Date

        If GStrDateFormat = "" Then
            Return AobjInfo
        End If

        ' If parsing throws, dt keeps its default and Date.MinValue is returned.
        dt = Date.ParseExact(AobjInfo, Trim(GStrDateFormat.Replace("[]", " ")), System.Globalization.CultureInfo.InvariantCulture)
        Return dt

    End Function

    Public Function IsValidNumber(ByVal AobjInfo) As Boolean
        On Error Resume Next

        Dim dbl As Double

        ' NumberStyles.Any with the current culture accepts signs, currency symbols, thousands
        ' separators and exponents, so in en-US "$1,234.5" is valid.
        Return Double.TryParse(AobjInfo, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.CurrentCulture, dbl)

        Return False
    End Function

    Public Function ConvertToNumber(ByVal AobjInfo) As Double
        On Error Resume Next

        Dim dbl As Double

        ' TryParse sets dbl to 0 on failure, so "abc" converts to 0.
        Double.TryParse(AobjInfo, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.CurrentCulture, dbl)
        Return dbl
    End Function

    ''' <summary>
    ''' Excel files become a connection to the workbook with the sheet name plus "$" as the table.
    ''' Any other extension, including "xlsx", is read by the text driver, with the folder as the
    ''' source and the file name as the table.
    ''' </summary>
    Public Function OpenMetadataFile(ByVal AstrMetadataFile As String, ByVal AstrSheetName As String, ByRef AstrTableName As String, Optional ByVal ABlnAutoType As Boolean = False)
        Select Case UCase(objFso.GetExtensionName(AstrMetadataFile))
            Case "XLS"
                If Not ABlnAutoType Then
                    ' HDR=NO keeps the first row as data, and IMEX=1 makes the driver return
                    ' mixed-type columns as text. The auto-type branch uses HDR=YES, so the first
                    ' row becomes column names.
                    OpenMetadataFile = OpenConnection(AstrMetadataFile, "Extended Properties=""Excel 8.0;HDR=NO;MaxScanRows=1;IMEX=1;""", True)
                Else
                    OpenMetadataFile = OpenConnection(AstrMetadataFile, "Extended Properties=""Excel 8.0;HDR=YES""", True)
                End If
                AstrTableName = AstrSheetName & "$"
            Case Else
                ' For "D:\meta\fields.csv" the source is "D:\meta\" (trailing backslash kept) and
                ' the table is "fields.csv".
                OpenMetadataFile = OpenConnection(Mid(AstrMetadataFile, 1, InStrRev(AstrMetadataFile, "\", , CompareMethod.Text)), "Extended Properties=""text;HDR=NO;FMT=Delimited""", True)
                AstrTableName = Mid(AstrMetadataFile, InStrRev(AstrMetadataFile, "\") + 1)
        End Select

    End Function

    Public Sub AddBulletText(ByRef ARt As RichTextBox, ByVal AStrInfo As String)
        With ARt
            ' Moving the caret to the end first means the bullet applies only to the appended
            ' text.
            .SelectionStart = .TextLength
            .SelectionBullet = True
            .AppendText(AStrInfo)
            .SelectionStart = .TextLength
            ' Bullet formatting is turned off at the new end, so later appends are not bulleted.
            .SelectionBullet = False
        End With
    End Sub
    Public Sub AddBoldText(ByRef ARt As RichTextBox, ByVal AStrInfo As String)
        With ARt
            .SelectionStart = .TextLength
            .SelectionFont = New System.Drawing.Font(.Font, FontStyle.Bold)
            .AppendText(AStrInfo)
            .SelectionStart = .TextLength
            ' Restoring the control's base font keeps later text from inheriting bold.
            .SelectionFont = .Font
        End With
    End Sub

    Public Function GetActualCondition(ByVal AStrCondition As String) As String
        If AStrCondition = "" Then
            Return ""
        End If

        Dim lngCnt As Integer
        Dim strCondition As String
        Dim strList() As String
        Dim strAnd As String
        Dim strNot As String
        Dim strOr As String

        strNot = "<>"
        strOr = " Is Null)"
        strAnd = " OR "
        If UCase(AStrCondition).StartsWith("Not (") Then
            strNot = "="
            strOr = " Is Not Null)"
            strAnd = " AND "
        End If


        strCondition = ""
        ' Lines are joined by single spaces, each followed by one, so "A = 1" and "B = 2" on two
        ' lines give "A = 1 B = 2 " with a trailing space.
        strList = Split(AStrCondition, vbNewLine)
        For lngCnt = 0 To UBound(strList)
            strCondition = strCondition & strList(lngCnt) & " "
        Next
        Return strCondition


    End Function


    ''' <summary>
    ''' Returns the farm's virtual server collection, or Nothing when any step fails.
    ''' </summary>
    Public Function GetVirtualServers() As SPVirtualServerCollection
        On Error GoTo L0

1:      Dim objGlobalAdmin As SPGlobalAdmin
        objGlobalAdmin = New SPGlobalAdmin

2:      Dim objColl As SPVirtualServerCollection
        objColl = objGlobalAdmin.VirtualServers

        objGlobalAdmin.Close()
        objGlobalAdmin = Nothing

        Return objColl

' The error is logged with the label of the failing step, and the admin object is closed before
' the function ends with its default Nothing.
L0:     Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Erl, Err.Number, Err.Description, "")
        If Not IsNothing(objGlobalAdmin) Then objGlobalAdmin.Close()
        objGlobalAdmin = Nothing

    End Function

    Public Function GetVirtualServer(ByVal AGUID As Guid) As SPVirtualServer
        On Error GoTo L0

1:      Dim objVirtual As SPVirtualServer
        Dim objColl As SPVirtualServerCollection
        Dim objId As Guid

2:      objColl = GetVirtualServers()

3:      If IsNothing(objColl) Then Return Nothing

4:      For Each objVirtual In objColl

            ' Servers in a transitional state are skipped, so a matching GUID on such a server
            ' yields Nothing.
            Select Case objVirtual.State
                ' these states are not ready yet
                Case SPVirtualServerState.Upgrading, SPVirtualServerState.Provisioning, SPVirtualServerState.Deprovisioning, _
                    SPVirtualServerState.Unprovisioning
                Case Else
5:                  GetVirtualServer = Nothing
                    objId = objVirtual.VirtualServerId
                    ' Only the first server in a ready state whose id equals AGUID is returned.
                    If objId.Equals(AGUID) Then
                        objColl = Nothing
                        Return objVirtual
                    End If
            End Select

        Next

        objColl = Nothing
        Return Nothing

L0:     Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Erl, Err.Number, Err.Description, "")
        objColl = Nothing
        Return Nothing

    End Function

    ''' <summary>
    ''' On any error, the handler logs it, sets blnErr and resumes at the next statement, so the If
    ''' Not blnErr checks skip the steps that depend on the failed call.
    ''' </summary>
    Public Sub AddTopLevelObjects(ByRef ANode As TreeNode, ByVal ASPSiteCollection As SPSiteCollection, ByVal AblnShowByTitle As Boolean)
        On Error GoTo L0

        Dim blnErr As Boolean

1:      Dim cnt As Integer
        blnErr = False
        cnt = ASPSiteCollection.Count
        ' When Count throws, the handler has set blnErr and the procedure exits without adding
        ' nodes.
        If blnErr Then
            ASPSiteCollection = Nothing
            Exit Sub
        End If

        If cnt = 0 Then
            ASPSiteCollection = Nothing
            ShowMsg("No sub-sites found for this virtual server", ThisApp.ShortName, MessageBoxIcon.Information)
            Exit Sub
        End If

2:      Dim objNodeS As fennodexTreeNode
        Dim objSPSite As SPSite
        Dim objSPWeb As SPWeb
        Dim strUrl As String
        Dim strWebUrl As String
        Dim strTitle As String
        Dim strName As String

        ' Each site gets one node whose Tag is "S" or "A" followed by its URL, plus a "Loading..."
        ' child so the tree shows it as expandable.
        For Each objSPSite In ASPSiteCollection
            blnErr = False

3:          strUrl = objSPSite.Url
            If Not blnErr Then
4:              objSPWeb = objSPSite.OpenWeb()
                If Not blnErr Then
                    strWebUrl = objSPWeb.Url
                    If Not blnErr Then
5:                      strTitle = objSPWeb.Title
                        ' The node name is the last URL segment: ".../sites/team" gives "team",
                        ' and a root URL ending in "/" gives "".
                        strName = Mid(strUrl, InStrRev(strUrl, "/") + 1)

6:                      If blnIsSPS And objSPWeb.WebTemplate = "SPS" Then
                            strTitle = GetAreaTitle(ANode.Tag, strTitle)
                        End If
                        ' If the constructor fails, objNodeS stays Nothing instead of still
                        ' holding the previous site's node, so the IsNothing check does not add
                        ' that node twice.
                        objNodeS = Nothing
                        objNodeS = New fennodexTreeNode(IIf(AblnShowByTitle, strTitle, strName), GetImageIndex(objSPSite.RootWeb), "")
                        objNodeS.Title = strTitle
                        objNodeS.ToolTipText = "URL: " & strUrl & vbNewLine & "Title: " & strTitle & vbNewLine & "Name: " & strName
                        objNodeS.Tag = "S"
                        If blnIsSPS Then
7:                          If objSPWeb.WebTemplate = "SPS" Then
                                objNodeS.Tag = "A"
                            End If
                        End If
                        ' so we can easily get the url of the site when expanding or refreshing
                        objNodeS.Tag &= strUrl

8:                      If IsNothing(objNodeS) = False Then ANode.Nodes.Add(objNodeS)
9:                      objNodeS.Nodes.Add(New fennodexTreeNode("Loading...", 12, ""))

                    End If
                    If Not IsNothing(objSPWeb) Then
                        objSPWeb.Close()
                        objSPWeb.Dispose()
                    End If
                    objSPWeb = Nothing
                    ' Each web and site is released inside the loop, so only one site's objects
                    ' are held at a time.
                    GC.Collect()
                End If
            End If
            If Not IsNothing(objSPSite) Then objSPSite.Dispose()
        Next

        Exit Sub

L0:     Dim ProcLine As Object
        Dim Number As Object
        Dim Description As Object
        ' Erl returns the last numeric label reached, so 1 means the site count failed and 4 means
        ' opening or reading the web failed; only these two get a message box.
        ProcLine = Erl()
        Number = Err.Number
        Description = Err.Description
        If ProcLine = 1 Then
            ShowMsg("Unable to enumerate top level sites of " & Quotes(ANode.Text) & vbNewLine & vbNewLine & Description, ThisApp.ShortName, MessageBoxIcon.Information)
        End If
        If ProcLine = 4 Then
            ShowMsg("Unable to connect " & Quotes(strUrl) & vbNewLine & vbNewLine & Description, ThisApp.ShortName, MessageBoxIcon.Information)
        End If
        'Error in Module: Function, Line: procline, Number: desc
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod().Name, ProcLine, Number, Description, ANode.FullPath)
        blnErr = True
        ' Resume Next continues the loop with the next site, so one unreachable site does not stop
        ' the listing.
        Resume Next

    End Sub

    ''' <summary>
    ''' Area lookups are late-bound under Option Strict Off; if no area is found, the site's own
    ''' title is returned unchanged.
    ''' </summary>
    Public Function GetAreaTitle(ByVal AGuid As Guid, ByVal AstrTitle As String) As String
        On Error GoTo L0
        Dim objArea As Object
        Dim strTitle As String

1:      objArea = GetArea(AGuid)
        If IsNothing(objArea) Then Return AstrTitle

2:      strTitle = objArea.title
        objArea = Nothing
        Return strTitle

L0:
        ' Any error is logged and the site's own title is kept.
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Erl, Err.Number, Err.Description, "")
        Return AstrTitle

    End Function

End Module
