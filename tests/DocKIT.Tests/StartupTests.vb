Imports DocKIT
Imports Xunit

''' <summary>
''' 001's start, from behind the licence check: its checks pass, both databases are made and the main
''' window opens with its source tree.
''' </summary>
Public Class StartupTests

    <Fact>
    Public Sub StartOpensMainWindowWithSourceTreeAndMakesBothDatabases()
        Dim frm As FrmMain = StartBehindLicence()
        Assert.NotNull(frm)
        frm.Show()
        ' Pump pending window messages so the form's load-time work has run before the source tree
        ' is read.
        Application.DoEvents()
        Try
            Dim roots As New List(Of String)
            For Each n As TreeNode In frm.tvSource.Nodes
                roots.Add(n.Text)
            Next
            Assert.Contains("My Computer", roots)
            Assert.Contains("Entire Network", roots)
            ' Looked up by position in the collected texts, since the test checks which roots
            ' exist but not their order.
            Dim myComputer As TreeNode = frm.tvSource.Nodes(roots.IndexOf("My Computer"))
            frm.tvSource.SelectedNode = myComputer
            myComputer.Expand()
            ' Expanding queues the tree's child loading, and pumping messages again lets it finish
            ' before the children are counted.
            Application.DoEvents()
            Assert.True(myComputer.Nodes.Count >= 1)
            Assert.Contains("/", myComputer.Nodes(0).Text)

            ' Each of these six tables must exist in the scheduler database.
            Dim sched As List(Of String) = TableNames(ThisApp.SchedulerDBPath)
            For Each t As String In New String() {"tblSchVersion", "tblSchMain", "tblSchImportDetails", "tblSchCondSet", "tblSchRepDetails", "tblSchBackUp"}
                Assert.Contains(t, sched)
            Next
            Dim sec As List(Of String) = TableNames(ThisApp.DBPath)
            Assert.Contains("tblLibPerInfo", sec)
            Assert.Contains("tblSecurityInfo", sec)
        Finally
            ' Closing in Finally keeps a failed assertion from leaving the window open for later
            ' tests.
            frm.Close()
        End Try
    End Sub

End Class
