Imports DocKIT
Imports DocKIT.Functions
Imports Microsoft.SharePoint
Imports Xunit

''' <summary>
''' Drives 001's main window started behind the licence check, against the SharePoint stand-in's store
''' (the server the test command starts, port DOCKIT_SP_PORT, or a portal farm of the test's own). Modal
''' dialogs are driven from a timer that finds them in a copy of Application.OpenForms; message
''' boxes (ShowMsg, Ask) are answered there too and their texts kept in Boxes.
''' </summary>
Public MustInherit Class MainWindowDriver
    Implements IDisposable

    Protected Url As String = "http://127.0.0.1:" & Environ("DOCKIT_SP_PORT") & "/"
    Private ReadOnly RunStore As String = Environ("DOCKIT_SP_STORE")
    Private PortalServer As Process
    Protected ReadOnly Boxes As New List(Of String)
    Private ReadOnly Steps As New List(Of KeyValuePair(Of Type, Func(Of Form, Boolean)))
    Private ReadOnly Seen As New List(Of Form)
    Protected BoxAnswer As String = "Yes"
    Private ReadOnly Ticker As New Timer With {.Interval = 150}
    Protected ReadOnly Temp As String = IO.Path.Combine(IO.Path.GetTempPath(), "dkt" & Guid.NewGuid.ToString("N").Substring(0, 8))
    Protected frm As FrmMain
    ' Names of their own, so the store's earlier files never stand in for this test's.
    Protected ReadOnly FileA As String = IO.Path.GetFileName(Temp) & "a.txt"
    Protected ReadOnly SubDir As String = IO.Path.GetFileName(Temp) & "R"
    Private Deadline As Date = Now.AddSeconds(120)

    Protected Sub New(ByVal APortal As Boolean)
        If APortal Then StartPortalServer()
        AddHandler Ticker.Tick, AddressOf OnTick
        Ticker.Start()
        IO.Directory.CreateDirectory(IO.Path.Combine(Temp, SubDir))
        IO.File.WriteAllText(IO.Path.Combine(Temp, FileA), New String("a"c, 3000))
        IO.File.WriteAllText(IO.Path.Combine(Temp, "b.csv"), "x")
        IO.File.WriteAllText(IO.Path.Combine(Temp, SubDir, "q1.txt"), "q1")
        Try
            frm = StartBehindLicence()
        Catch ex As Exception
            Throw New Exception(String.Join(vbLf, Boxes), ex)
        End Try
        frm.Show()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        GobjItems.Clear()
        GobjNewLibraries.Clear()
        frm.Close()
        Ticker.Dispose()
        If PortalServer IsNot Nothing Then
            PortalServer.Kill()
            PortalServer.WaitForExit()
            Environment.SetEnvironmentVariable("DOCKIT_SP_STORE", RunStore)
            ' The portal's registration goes with its farm, as the run's own server leaves it.
            Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\MICROSOFT\SHAREPOINT PORTAL SERVER", False)
        End If
        IO.Directory.Delete(Temp, True)
    End Sub

    ' A farm of the test's own on the next port, made a portal with areas by `SharePointServer.exe --portal`
    ' (which registers SPS as its install does); this process then works on that store.
    Private Sub StartPortalServer()
        Dim info As New ProcessStartInfo("mono", "SharePointServer.exe --portal") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        info.EnvironmentVariables("DOCKIT_SP_STORE") = IO.Path.Combine(Temp, "PortalStore")
        info.EnvironmentVariables("DOCKIT_SP_PORT") = CStr(CInt(Environ("DOCKIT_SP_PORT")) + 1)
        PortalServer = Process.Start(info)
        ' Its first line says it serves.
        PortalServer.StandardOutput.ReadLine()
        Environment.SetEnvironmentVariable("DOCKIT_SP_STORE", info.EnvironmentVariables("DOCKIT_SP_STORE"))
        Url = "http://127.0.0.1:" & info.EnvironmentVariables("DOCKIT_SP_PORT") & "/"
    End Sub

    ' Answers message boxes with BoxAnswer (or their only button) and runs the first waiting step
    ' on the dialog it is for.
    Private Sub OnTick(ByVal sender As Object, ByVal e As EventArgs)
        If Now > Deadline Then
            ' Something waits for an answer no step gives: close it so the test fails instead of hanging.
            Deadline = Now.AddSeconds(20)
            For Each f As Form In New ArrayList(Application.OpenForms)
                If f IsNot frm AndAlso f.Visible Then
                    Boxes.Add("timed out: " & f.Text)
                    f.Close()
                End If
            Next
        End If
        For Each f As Form In New ArrayList(Application.OpenForms)
            If Not f.Visible Or Seen.Contains(f) Then Continue For
            If f.GetType.Name = "MessageBoxForm" Then
                Seen.Add(f)
                Boxes.Add(f.Text & ": " & f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
                Dim b As Button = Nothing
                For Each c As Control In f.Controls
                    If TypeOf c Is Button AndAlso (b Is Nothing Or c.Text.Replace("&", "") = BoxAnswer) Then b = c
                Next
                b.PerformClick()
            ElseIf Steps.Count > 0 AndAlso Steps(0).Key.IsInstanceOfType(f) Then
                Dim st As KeyValuePair(Of Type, Func(Of Form, Boolean)) = Steps(0)
                Steps.RemoveAt(0)
                Seen.Add(f)
                ' Run outside the tick: Mono fires no tick while one runs, and the step may
                ' open dialogs and message boxes that need answering.
                f.BeginInvoke(New MethodInvoker(Sub()
                                                    Try
                                                        If st.Value(f) Then Exit Sub
                                                    Catch ex As Exception
                                                        Boxes.Add("step failed: " & ex.ToString)
                                                        Exit Sub
                                                    End Try
                                                    Steps.Insert(0, st)
                                                    Seen.Remove(f)
                                                End Sub))
            End If
        Next
    End Sub

    ' Queues AAct for the next shown dialog of type T, run once AReady (if given) holds for it.
    Protected Sub WhenShown(Of T As Form)(ByVal AAct As Action(Of T), Optional ByVal AReady As Func(Of T, Boolean) = Nothing)
        Steps.Add(New KeyValuePair(Of Type, Func(Of Form, Boolean))(GetType(T), Function(f As Form) As Boolean
                                                                                    If AReady IsNot Nothing AndAlso Not AReady(CType(f, T)) Then Return False
                                                                                    AAct(CType(f, T))
                                                                                    Return True
                                                                                End Function))
    End Sub

    ' Xvfb has no window manager to activate a dialog: raise its Activated as activation would.
    Protected Shared Function Activated(ByVal AForm As Form) As Boolean
        GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(AForm, New Object() {EventArgs.Empty})
        Return True
    End Function

    ' Clicks a toolbar button of the main window, as its toolbar raises ButtonClick.
    Protected Shared Sub Click(ByVal AButton As ToolBarButton)
        GetType(ToolBar).GetMethod("OnButtonClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(AButton.Parent, New Object() {New ToolBarButtonClickEventArgs(AButton)})
        Application.DoEvents()
    End Sub

    Protected Shared Function Child(ByVal ANodes As TreeNodeCollection, ByVal AText As String) As TreeNode
        For Each n As TreeNode In ANodes
            If n.Text = AText Then Return n
        Next
        Return Nothing
    End Function

    Protected Shared Function Row(ByVal ALv As ListView, ByVal AText As String) As ListViewItem
        For Each li As ListViewItem In ALv.Items
            If li.Text = AText Then Return li
        Next
        Return Nothing
    End Function

    ' Opens frmConnect from the toolbar; once it lists the farm's virtual server, expands that server
    ' and runs AAct on the dialog and the server's node.
    Protected Sub OnConnect(ByVal AAct As Action(Of frmConnect, TreeNode))
        WhenShown(Of frmConnect)(Sub(d)
                                     Dim vs As TreeNode = d.tvTarget.Nodes(0).Nodes(0)
                                     vs.Expand()
                                     AAct(d, vs)
                                 End Sub, Function(d) Activated(d) AndAlso d.tvTarget.Nodes(0).Nodes(0).Tag IsNot Nothing)
        Click(frm.TlbrMiddleConnect)
    End Sub

    ' Connect: the team site, the server's first site collection, is picked and OK fills the destination tree.
    Protected Sub Connect()
        OnConnect(Sub(d, vs)
                      d.tvTarget.SelectedNode = vs.Nodes(0)
                      d.cmdOk.PerformClick()
                  End Sub)
    End Sub

    ' Selects the source folder APath: My Computer, the drive "/:", then each folder.
    Protected Sub SelectSource(ByVal APath As String)
        Dim n As TreeNode = Child(frm.tvSource.Nodes, "My Computer")
        frm.tvSource.SelectedNode = n
        n = Child(n.Nodes, "/:")
        frm.tvSource.SelectedNode = n
        For Each part As String In APath.Trim("/"c).Split("/"c)
            n = Child(n.Nodes, part)
            frm.tvSource.SelectedNode = n
        Next
        Application.DoEvents()
    End Sub

    ' Selects a destination node by its texts below the site: e.g. "Document Libraries", "Shared Documents".
    Protected Function SelectDest(ByVal ParamArray ATexts() As String) As TreeNode
        Dim n As TreeNode = frm.tvDestination.Nodes(0)
        For Each t As String In ATexts
            n.Expand()
            n = Child(n.Nodes, t)
        Next
        frm.tvDestination.SelectedNode = n
        Application.DoEvents()
        Return n
    End Function

    Protected Function OpenWeb() As SPWeb
        Return New SPSite(Url).OpenWeb()
    End Function

End Class
