Imports DocKIT
Imports DocKIT.Functions
Imports Microsoft.SharePoint
Imports Microsoft.SharePoint.Portal
Imports Microsoft.SharePoint.Portal.Security
Imports Xunit

''' <summary>
''' The jobs that only a portal (SPS) farm offers: its areas in Connect, Manage Area Permissions, and
''' the area permission mapping of an import. Each test runs on a portal farm of its own.
''' </summary>
Public Class PortalAreaTests
    Inherits MainWindowDriver

    Public Sub New()
        MyBase.New(True)
    End Sub

    ' Connect to the portal's area ATitle: machine, portal virtual server, Portal Home, the area.
    Private Sub ConnectToArea(ByVal ATitle As String)
        ' OnConnect passes the callback two values; only the first child of vs is expanded, so the
        ' area titled ATitle must sit directly beneath it, and the cmdOk click is what completes
        ' the connection the callers then check.
        OnConnect(Sub(d, vs)
                      vs.Nodes(0).Expand()
                      d.tvTarget.SelectedNode = Child(vs.Nodes(0).Nodes, ATitle)
                      d.cmdOk.PerformClick()
                  End Sub)
    End Sub

    ' The area's permissions as the portal keeps them: login and rights.
    Private Function AreaRights(ByVal ATitle As String) As Dictionary(Of String, PortalRight)
        ' The loop keeps whichever portal site the topology enumerates last, and only its ID is
        ' used, on the next line, to get the portal context.
        Dim portal As Topology.PortalSite = Nothing
        For Each p As Topology.PortalSite In New Topology.TopologyManager().PortalSites
            portal = p
        Next
        ' Logins are compared without regard to case, so a lookup such as DOMAIN\name finds the
        ' entry whatever casing the portal reports; a login listed twice keeps the mask of its
        ' last permission.
        Dim rights As New Dictionary(Of String, PortalRight)(StringComparer.OrdinalIgnoreCase)
        ' The area is identified by the ID of the web at Url plus the title, for example Url
        ' followed by News, and ManageAreaSecurity is asked for that area's permissions within the
        ' portal's context.
        For Each perm As Permission In SecurityManager.ManageAreaSecurity(PortalApplication.GetContext(portal.ID), New SPSite(Url & ATitle).OpenWeb().ID)
            rights(perm.Member.LoginName) = perm.PortalMask
        Next
        Return rights
    End Function

    <Fact>
    Public Sub ConnectListsThePortalsAreasAndOpensOne()
        Dim areas As New List(Of String)
        ' This first connect only records the area names under the first child and cancels, so
        ' nothing is connected yet; the second connect, through ConnectToArea, opens Topics.
        OnConnect(Sub(d, vs)
                      vs.Nodes(0).Expand()
                      For Each n As TreeNode In vs.Nodes(0).Nodes
                          areas.Add(n.Text)
                      Next
                      d.cmdCancel.PerformClick()
                  End Sub)
        ' The names must come in exactly this order, not just as a set.
        Assert.Equal(New String() {"News", "Sites", "Topics"}, areas.ToArray)
        ConnectToArea("Topics")
        Assert.True(GBln_IsArea)
        ' For an area the server box holds its URL with a trailing slash: Url followed by Topics/.
        Assert.Equal(Url & "Topics/", frm.txtServerName.Text)
        Assert.Equal("Manage Area Permissions", frm.MnuTlbrPopupManageSitePerm.Text)
        ' Picking the library in the destination tree must give the node tagged DoLib.
        Assert.Equal("DoLib", SelectDest("Document Libraries", "Document Library").Tag)
        ' Joining Boxes with line feeds gives an empty string only when no text was gathered
        ' during the connect.
        Assert.Equal("", String.Join(vbLf, Boxes))
    End Sub

    <Fact>
    Public Sub ManageAreaPermissionsAddsAUserWithTheCheckedRights()
        ConnectToArea("News")
        ' The login is built from the last path segment of Temp; a Temp ending in tmpA1, for
        ' example, gives DOMAIN\tmpA1.
        Dim user As String = "DOMAIN\" & IO.Path.GetFileName(Temp)
        Dim listed As New List(Of String)
        ' The frmCreateUsers answer is registered inside the frmMngPermission one, before its Add
        ' User click, so it is in place when that click opens the form; the list is read only
        ' after that form is done, so it shows the new login.
        WhenShown(Of frmMngPermission)(Sub(d)
                                           WhenShown(Of frmCreateUsers)(Sub(u)
                                                                            u.txtUsername.Text = user
                                                                            ' These two checked rows must come out as ViewArea
                                                                            ' and AddListItems, the mask asserted below.
                                                                            Row(u.Lview, "View Area").Checked = True
                                                                            Row(u.Lview, "Add Items").Checked = True
                                                                            u.cmdAdduser.PerformClick()
                                                                        End Sub)
                                           d.cmdAdduser.PerformClick()
                                           For Each li As ListViewItem In d.Lview.Items
                                               listed.Add(li.Text)
                                           Next
                                           d.cmdCancel.PerformClick()
                                       End Sub)
        ' The menu click opens frmMngPermission, which runs the registered answers; the asserts
        ' follow once it has been cancelled.
        frm.MnuTlbrPopupManageSitePerm.PerformClick()
        Assert.Equal(PortalRight.ViewArea Or PortalRight.AddListItems, AreaRights("News")(user))
        Assert.Contains(user, listed)
        Assert.Contains("User added successfully", String.Join(vbLf, Boxes))
    End Sub

    <Fact>
    Public Sub AreaPermissionMappingGivesTheSourceOwnerItsAreaRights()
        ConnectToArea("Sites")
        SelectSource(Temp)
        Row(frm.lvwSrc, FileA).Selected = True
        SelectDest("Document Libraries", "Document Library")
        Click(frm.TlbrMiddleAdd)
        Dim grid As New List(Of String)
        ' In frmCheckIn, optSitLib is chosen and cmdPermissions clicked before OK; the
        ' frmAreaMapping answer then records each grid row as column 0 = column 1 and accepts the
        ' defaults.
        WhenShown(Of frmCheckIn)(Sub(d)
                                     d.optSitLib.PerformClick()
                                     d.cmdPermissions.PerformClick()
                                     d.cmdOk.PerformClick()
                                 End Sub)
        WhenShown(Of frmAreaMapping)(Sub(m)
                                         For r As Integer = 0 To m.VsPermGrid.Rows - 1
                                             grid.Add(m.VsPermGrid.get_TextMatrix(r, 0) & "=" & m.VsPermGrid.get_TextMatrix(r, 1))
                                         Next
                                         m.cmdOk.PerformClick()
                                     End Sub)
        ' The import click drives both dialogs in turn; afterwards the file must exist in the
        ' Document Library of the Sites area.
        Click(frm.TlbrMiddleImport)
        Assert.True(New SPSite(Url & "Sites").OpenWeb().GetFile("Document Library/" & FileA).Exists)
        ' The file's owner may read and write (rw-), the others read (r--): the defaults map those to
        ' the area rights of "Special Access (RW)" and "Read".
        Assert.Contains("Special Access (RW)=ViewArea,ViewPages,AddItems,EditItems", grid)
        Assert.Contains("Read=ViewArea,ViewPages", grid)
        Dim rights As Dictionary(Of String, PortalRight) = AreaRights("Sites")
        ' The source file's owner appears as the local MachineName\UserName login and receives the
        ' four rights of Special Access (RW), while Everyone receives the two rights of Read.
        Assert.Equal(PortalRight.ViewArea Or PortalRight.ViewPages Or PortalRight.AddListItems Or PortalRight.EditListItems, rights(Environment.MachineName & "\" & Environment.UserName))
        Assert.Equal(PortalRight.ViewArea Or PortalRight.ViewPages, rights("Everyone"))
        ' The activity log reports each grant.
        Assert.Matches("<TD>Everyone</TD>\s*<TD><Font Class='Done'>ViewArea, ViewPages</Font></TD>", IO.File.ReadAllText(usrImportLib.ActLogFileName))
    End Sub

End Class
