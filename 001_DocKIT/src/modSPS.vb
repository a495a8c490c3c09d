' Connects a tree view to SharePoint Portal Server data. It resolves a Guid to a portal site, its
' virtual server or root web, and fills tree nodes with site collections and sub-areas.
' FindPortalSite is the shared lookup: GetWeb, GetVirtualServerSPS and therefore GetArea and
' AddSiteCollection all start from it, while GetCntxt repeats the same search starting from a URL.
' Webs opened by GetWeb belong to the caller, which closes them once the area data has been read.
' Errors are logged with the module name and the failing method, and most lookups return Nothing
' instead of raising.
Option Strict Off
Option Explicit On

Imports Microsoft.SharePoint
Imports Microsoft.SharePoint.Portal
Imports Microsoft.SharePoint.Portal.Topology
Imports Microsoft.SharePoint.Portal.SiteData
Imports Microsoft.SharePoint.Administration

Module modSPS

    ''' <summary>
    ''' Module name passed as the first argument to every Log_Error call in this module.
    ''' </summary>
    Private Name As String = "modSPS"

    ''' <summary>
    ''' Returns the portal area for the root web of the site found for AGuid, or Nothing when no web
    ''' can be opened or a step fails. The web is needed only for its ID, so it is closed before the
    ''' area is returned, and the error path closes it too.
    ''' </summary>
    Public Function GetArea(ByVal AGuid As Guid) As Object
        On Error GoTo ErrorHandler

        Dim blnErr As Boolean
        Dim objWeb As SPWeb
        Dim objPortalContext As PortalContext
        Dim objArea As Microsoft.SharePoint.Portal.SiteData.Area

        objWeb = GetWeb(AGuid)

        If IsNothing(objWeb) Then
            GetArea = Nothing
            Exit Function
        End If

        ' The context is built from AGuid itself, not from the ID of the portal site that GetWeb
        ' matched.
        objPortalContext = PortalApplication.GetContext(AGuid)
        objArea = AreaManager.GetArea(objPortalContext, objWeb.ID)

        objWeb.Close()

        objWeb = Nothing
        objPortalContext = Nothing

        GetArea = objArea
        Exit Function
ErrorHandler:
        Call Log_Error(Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, CStr(Err.Erl), CStr(Err.Number), Err.Description, AGuid.ToString)
        If Not IsNothing(objWeb) Then objWeb.Close()
        GetArea = Nothing
    End Function
    ''' <summary>
    ''' Scans every portal site and accepts a Guid that is either its virtual server ID or its own
    ''' ID. For each site the virtual server ID is tested first, and the first match ends the loop.
    ''' Returns Nothing when nothing matches or the enumeration fails.
    ''' </summary>
    Public Function FindPortalSite(ByVal AGuid As Guid) As Microsoft.SharePoint.Portal.Topology.PortalSite
        On Error GoTo ErrorHandler

        Dim objTopologyMgr As New TopologyManager
        Dim objPortalSite As PortalSite
        Dim objPortalSiteRet As PortalSite
        Dim objGuid As Guid
        Dim blnFound As Boolean

        objPortalSiteRet = Nothing

        For Each objPortalSite In objTopologyMgr.PortalSites
            objGuid = objPortalSite.VirtualServer.ID

            If objGuid.Equals(AGuid) Then
                objPortalSiteRet = objPortalSite
                Exit For
            End If

            objGuid = objPortalSite.ID
            If objGuid.Equals(AGuid) Then
                objPortalSiteRet = objPortalSite
                Exit For
            End If
        Next

        objTopologyMgr = Nothing

        FindPortalSite = objPortalSiteRet

        Exit Function
ErrorHandler:
        Call Log_Error(Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, CStr(Err.Erl), CStr(Err.Number), Err.Description, AGuid.ToString)
        FindPortalSite = Nothing
    End Function
    ''' <summary>
    ''' The node's Tag must hold a Guid, which is converted implicitly under Option Strict Off. It
    ''' is resolved to a virtual server whose site collections are handed to AddTopLevelObjects. A
    ''' missing server or collection leaves the node unchanged, and errors are shown to the user as
    ''' well as logged.
    ''' </summary>
    Public Sub AddSiteCollection(ByVal ANode As TreeNode, ByVal AblnShowByTitle As Boolean)
        On Error GoTo ErrorHandler

        Dim objVirtualServer As SPVirtualServer
        Dim objSiteCollection As SPSiteCollection

        objVirtualServer = CType(GetVirtualServerSPS(ANode.Tag), SPVirtualServer)

        If IsNothing(objVirtualServer) Then Exit Sub

        objSiteCollection = objVirtualServer.Sites()

        If IsNothing(objSiteCollection) Then Exit Sub

        Call AddTopLevelObjects(ANode, objSiteCollection, AblnShowByTitle)

        Exit Sub
ErrorHandler:
        Call ShowMsg(Err.Description, ThisApp.ShortName, MessageBoxIcon.Information)
        Call Log_Error(Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, CStr(Err.Erl), CStr(Err.Number), Err.Description, ANode.FullPath)
    End Sub
    ''' <summary>
    ''' Uses one of two matching modes. When AGUID names a portal site by either of its IDs, the
    ''' virtual server is found through that portal's virtual server ID; otherwise AGUID is compared
    ''' directly with each VirtualServerId. Example: a portal ID P whose virtual server is V returns
    ''' the server with ID V.
    ''' </summary>
    Private Function GetVirtualServerSPS(ByVal AGUID As Guid) As Object
        On Error GoTo ErrorHandler

        Dim objVirtualServerCollection As SPVirtualServerCollection
        Dim objVirtualServer As SPVirtualServer
        Dim objPortalSite As PortalSite
        Dim objGuid As Guid
        Dim blnIsPortalSite As Boolean
        Dim objVirtualServerRet As SPVirtualServer = Nothing

        objVirtualServerCollection = GetVirtualServers()

        If IsNothing(objVirtualServerCollection) Then
            GetVirtualServerSPS = Nothing
            Exit Function
        End If

        objPortalSite = FindPortalSite(AGUID)
        blnIsPortalSite = Not (IsNothing(objPortalSite))

        For Each objVirtualServer In objVirtualServerCollection
            Select Case objVirtualServer.State
                ' Servers whose State is 2, 4, 8 or 16 are passed over and never matched.
                Case 2, 4, 8, 16
                Case Else
                    If blnIsPortalSite Then
                        objGuid = objVirtualServer.VirtualServerId

                        If objGuid.Equals(objPortalSite.VirtualServer.ID) Then
                            objVirtualServerRet = objVirtualServer
                            Exit For
                        End If
                    Else
                        objGuid = objVirtualServer.VirtualServerId

                        If objGuid.Equals(AGUID) Then
                            objVirtualServerRet = objVirtualServer
                            Exit For
                        End If
                    End If
            End Select
        Next

        objVirtualServerCollection = Nothing
        objPortalSite = Nothing

        GetVirtualServerSPS = objVirtualServerRet
        Exit Function
ErrorHandler:
        Call Log_Error(Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, CStr(Err.Erl), CStr(Err.Number), Err.Description, "")

        objVirtualServerCollection = Nothing

        GetVirtualServerSPS = Nothing
    End Function
    ''' <summary>
    ''' Uses inline error checks rather than a handler. Each risky call is preceded by Err.Clear and
    ''' followed by an Err.Number test, so the log names which step failed and which URL it used.
    ''' The returned web is the root web of the site at the virtual server's URL, and the caller
    ''' must close it.
    ''' </summary>
    Private Function GetWeb(ByVal AGuid As Guid) As SPWeb
        On Error Resume Next

        Dim objVirtualServer As SPVirtualServer
        Dim objPortalSite As PortalSite
        Dim objWeb As SPWeb
        Dim lngError As Integer

        objPortalSite = FindPortalSite(AGuid)

        If IsNothing(objPortalSite) Then
            GetWeb = Nothing
            Exit Function
        End If

        Err.Clear()

        objVirtualServer = objPortalSite.VirtualServer.GetSPVirtualServer

        If Err.Number Then
            Call Log_Error(Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, CStr(Err.Erl), CStr(Err.Number), Err.Description, objPortalSite.Url.ToString)
            GetWeb = Nothing
            Exit Function
        End If

        Err.Clear()

        objWeb = New SPSite(objVirtualServer.Url.ToString).OpenWeb()

        If Err.Number Then
            Call Log_Error(Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, CStr(Err.Erl), CStr(Err.Number), Err.Description, objVirtualServer.Url.ToString)
            GetWeb = Nothing
            Exit Function
        End If

        GetWeb = objWeb
    End Function
    ''' <summary>
    ''' Adds a child node for each non-system sub-area of the area behind ANode. The portal Guid
    ''' comes from an ancestor of ANode, while the area's web comes from ANode's own Tag, so ANode
    ''' must sit at least two levels deep.
    ''' </summary>
    Public Sub AddAreas(ByVal ANode As TreeNode, ByVal BlnByTitle As Boolean)
        On Error GoTo ErrorHandler

        Dim objParent As fennodexTreeNode
        Dim objGuid As Guid
        Dim objNewNode As fennodexTreeNode
        Dim objPortalContext As PortalContext
        Dim objRootWeb As SPWeb
        Dim objOpenWeb As SPWeb
        Dim objSite As SPSite = Nothing
        Dim objSubArea As Microsoft.SharePoint.Portal.SiteData.Area
        Dim objArea As Microsoft.SharePoint.Portal.SiteData.Area
        Dim objParentNode As fennodexTreeNode
        Dim blnFound As Boolean
        Dim lngPos As Integer
        Dim strURL As String = ""
        Dim strWebName As String
        Dim strTitle As String
        Dim strErr As String

        objArea = Nothing

        objParentNode = ANode

        ' Climbs to the node whose grandparent is Nothing, which is a child of a root node, and
        ' takes its Tag as the portal Guid. A node without a parent fails here and lands in the
        ' handler with objArea still Nothing.
        While Not (objParentNode.Parent.Parent Is Nothing)
            objParentNode = objParentNode.Parent
        End While

        objGuid = objParentNode.Tag

        objRootWeb = GetWeb(objGuid)

        objPortalContext = PortalApplication.GetContext(objGuid)

        objSite = New SPSite(Mid(ANode.Tag, 2))
        objOpenWeb = objSite.OpenWeb

        objGuid = objOpenWeb.ID

        objArea = AreaManager.GetArea(objPortalContext, objGuid)
        objPortalContext = Nothing

        For Each objSubArea In objArea.Areas
            If Not (objSubArea Is Nothing) Then
                With objSubArea
                    If Not .System Then
                        If IsNothing(objRootWeb) Then
                            strURL = .Web.Url
                        Else
                            strURL = objRootWeb.Url & .WebUrl
                        End If

                        strTitle = .Title

                        strWebName = Mid(strURL, InStrRev(strURL, "/") + 1)

                        ' The label is the title or the web name depending on BlnByTitle, and the
                        ' title is also stored separately on the node either way.
                        objNewNode = New fennodexTreeNode(IIf(BlnByTitle, strTitle, strWebName), 8, "")
                        objNewNode.Title = strTitle
                        objNewNode.ToolTipText = "URL: " & strURL & ControlChars.NewLine & _
                                                 "Title: " & strTitle & ControlChars.NewLine & _
                                                 "Name: " & strWebName
                        objNewNode.Tag = "A" & strURL

                        ANode.Nodes.Add(objNewNode)

                        ' A placeholder child makes the new node show as expandable before its own
                        ' sub-areas are read.
                        objNewNode.Nodes.Add(New fennodexTreeNode("Loading...", 12, ""))
                    End If
                End With
            End If
        Next

        objOpenWeb.Close()
        objOpenWeb = Nothing
        objSite.Close()
        objSite = Nothing

        If Not IsNothing(objRootWeb) Then
            objRootWeb.Close()
            objRootWeb = Nothing
        End If

        objGuid = Nothing
        objArea = Nothing

        Exit Sub
ErrorHandler:
        strErr = Err.Description

        Call Log_Error(Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, CStr(Err.Erl), CStr(Err.Number), strErr, ANode.FullPath)

        ' A failure before the area is loaded is fatal: the user is told and any opened webs are
        ' closed. After that point, Resume Next skips only the failing statement, so one bad
        ' sub-area does not stop the rest of the list.
        If IsNothing(objArea) Then
            Call ShowMsg("Unable to enumerate sub-areas due to the following error:" & ControlChars.NewLine & strErr, ThisApp.ShortName, MessageBoxIcon.Information)
            If Not IsNothing(objOpenWeb) Then objOpenWeb.Close()
            If Not IsNothing(objSite) Then objSite.Close()
            If Not IsNothing(objRootWeb) Then objRootWeb.Close()
            Exit Sub
        Else
            Resume Next
        End If
    End Sub
    ''' <summary>
    ''' Opens the virtual server at the URL, finds the portal site whose virtual server ID or own ID
    ''' equals that server's ID, and returns the portal context for the portal's ID. Returns Nothing
    ''' when no portal site matches or any step fails.
    ''' </summary>
    Public Function GetCntxt(ByVal AStr_Url As String) As Object
        On Error GoTo ErrorHandler

        Dim objURI As Uri
        Dim objGACAdmin As SPGlobalAdmin
        Dim objVirtualServer As SPVirtualServer
        Dim objTopologyMgr As TopologyManager
        Dim objPortalSite As PortalSite
        Dim objPortalSiteRet As PortalSite
        Dim objGuid As Guid

        objURI = New Uri(AStr_Url)
        objGACAdmin = New SPGlobalAdmin()

        objVirtualServer = objGACAdmin.OpenVirtualServer(objURI)
        objTopologyMgr = New TopologyManager()
        objPortalSiteRet = Nothing

        For Each objPortalSite In objTopologyMgr.PortalSites
            objGuid = objPortalSite.VirtualServer.ID
            If objGuid.Equals(objVirtualServer.VirtualServerId) Then
                objPortalSiteRet = objPortalSite
                Exit For
            End If

            objGuid = objPortalSite.ID
            If objGuid.Equals(objVirtualServer.VirtualServerId) Then
                objPortalSiteRet = objPortalSite
                Exit For
            End If
        Next

        objTopologyMgr = Nothing
        objGACAdmin = Nothing
        objVirtualServer = Nothing

        If IsNothing(objPortalSiteRet) Then Return Nothing

        Return PortalApplication.GetContext(objPortalSiteRet.ID)
ErrorHandler:
        Call Log_Error(Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, CStr(Err.Erl), CStr(Err.Number), Err.Description, AStr_Url)
        Return Nothing
    End Function
    ''' <summary>
    ''' Looks up the area of ASPWeb within portal APortalId and warns the user when the area's
    ''' expiration date is earlier than the current time.
    ''' </summary>
    Public Function IsAreaExpired(ByVal ASPWeb As SPWeb, ByVal APortalId As Guid) As Boolean
        On Error GoTo ErrorHandler

        Dim objPortalContext As PortalContext
        Dim objArea As Microsoft.SharePoint.Portal.SiteData.Area

        objPortalContext = PortalApplication.GetContext(APortalId)
        objArea = AreaManager.GetArea(objPortalContext, ASPWeb.ID)

        If objArea.ExpirationDate < Now Then ShowMsg("The area " & Quotes(objArea.Title) & " was expired on " & objArea.ExpirationDate.ToString, ThisApp.ShortName, MessageBoxIcon.Warning)

        objPortalContext = Nothing
        objArea = Nothing

        Exit Function
ErrorHandler:
        Call Log_Error(Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, CStr(Err.Erl), CStr(Err.Number), Err.Description, "")
        ' Resume Next continues at the statement after the failing one, so an error is logged
        ' instead of ending the check.
        Resume Next
    End Function
End Module
