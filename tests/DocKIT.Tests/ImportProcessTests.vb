Imports DataDefinitions
Imports DocKITImportLib
Imports Microsoft.SharePoint
Imports Xunit

''' <summary>
''' The import of 004 as 001's DoImport hands it its settings (and, for a condition, as 003's scheduled
''' run does), behind the licence check: the evaluation version as CheckEval leaves it (not full, 100
''' items). It runs against the SharePoint stand-in server that the test command starts
''' (DOCKIT_SP_PORT, DOCKIT_SP_STORE), and the results are read through the object model and the store.
''' </summary>
Public Class ImportProcessTests
    Implements IDisposable

    Private ReadOnly SiteUrl As String = "http://127.0.0.1:" & Environment.GetEnvironmentVariable("DOCKIT_SP_PORT") & "/"
    ''' <summary>
    ''' Root and Tag are new for each test, as xUnit builds a new instance per test, so source
    ''' files, app folders and SharePoint folder names do not clash between tests or runs.
    ''' </summary>
    Private ReadOnly Root As String = IO.Path.Combine(IO.Path.GetTempPath(), "DocKITImport" & Guid.NewGuid.ToString("N"))
    ' Hex only: a library or folder name without the Jet LIKE wildcards.
    Private ReadOnly Tag As String = Guid.NewGuid.ToString("N").Substring(0, 8)
    Private ReadOnly Src As String = IO.Path.Combine(Root, "src")
    Private ReadOnly Items As New ItemsAddedForImport
    Private ReadOnly NewLibs As New NewLibraryCollection
    Private ReadOnly DistinctLibs As New DistinctLibraryCollection

    Public Sub New()
        IO.Directory.CreateDirectory(Src)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Deleting Root recursively also removes each per-run app folder and database made under
        ' it; the SharePoint store is not touched here.
        IO.Directory.Delete(Root, True)
    End Sub

    ''' <summary>A source file under Src with the given text; returns its path.</summary>
    Private Function MakeFile(ByVal AName As String, ByVal AText As String) As String
        Dim file As String = IO.Path.Combine(Src, AName)
        ' Intermediate folders are created, so a name such as "lib/Sub/b.txt" builds the folder
        ' tree the import walks.
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(file))
        IO.File.WriteAllText(file, AText)
        Return file
    End Function

    ''' <summary>
    ''' One import: the per-run database as 001 creates it (META_DATA with F1 and one column per field),
    ''' the setters in DoImport's order, StartImport; returns the activity log's text. A task name makes
    ''' it a scheduled run, which needs Scheduler.src beside DocKITImportLib.dll.
    ''' </summary>
    Private Function Import(Optional ByVal AMeta As Dictionary(Of String, String) = Nothing, Optional ByVal ABlnOverwrite As Boolean = False, Optional ByVal ACharMap As Collection = Nothing, Optional ByVal AStrTask As String = "", Optional ByVal AStrFileTypes As String = "", Optional ByVal AIntMaxCount As Integer = 100) As String
        ' Each call gets a fresh app folder, database and log, so a second import in the same test
        ' starts with empty tables while the server keeps what the first one stored.
        Dim app As String = IO.Path.Combine(Root, "app" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(IO.Path.Combine(app, "Log"))
        Dim dbName As String = app & "\DocKIT_Data.mdb"
        ' ADOX's Catalog.Create makes the Jet file and returns an open connection, which runs the
        ' DDL below and feeds the metadata recordset.
        Dim cn As Object = CreateObject("ADOX.Catalog").Create("Provider=Microsoft.Jet.OLEDB.4.0;Data Source = " & dbName)
        ' The tables the import uses: security and mapping tables, the activity log, and
        ' META_DATA, whose F1 holds a source path and F2 the Dept value, indexed on F1.
        For Each sql As String In New String() {"Create table tblSecurityInfo(Path memo,Username text(255),PermissionInfo text(255),usertype text(25),strDest text(255))", _
                "Create table tblLibPerInfo(NTFSPermission text(255),DocLibPer memo)", "Create table tblSiteRoleInfo(NTFSPermission text(255),SiteRole memo)", _
                "Create table tblCusLibMapInfo(UserName text(255),LibRole memo)", "Create table tblCusSiteMapInfo(UserName text(255),SiteRole memo)", _
                "Create table tblActivityLog(strSource memo,strDest memo,strStatus memo,strFlag text(100), strSize Text(10))", _
                "CREATE TABLE META_DATA([F1] Text(255) , [F2] Text(255))", "CREATE INDEX MetadataIdx ON META_DATA(F1)"}
            cn.Execute(sql)
        Next
        Dim header As New CustomDataTypes.Metadata
        If AMeta IsNot Nothing Then
            Dim rs As Object = CreateObject("ADODB.Recordset")
            ' The 1=2 filter returns no rows, so the recordset serves only to add; cursor type 2
            ' and lock type 2 (adOpenDynamic, adLockPessimistic) make it updatable.
            rs.Open("Select * from META_DATA Where 1=2", cn, 2, 2)
            For Each row As KeyValuePair(Of String, String) In AMeta
                rs.AddNew()
                ' The key is the file's full source path as MakeFile returns it; the value goes to
                ' F2, the column the header maps Dept to.
                rs.Fields("F1").Value = row.Key
                rs.Fields("F2").Value = row.Value
                rs.Update()
            Next
            rs.Close()
            ' The header describes the one field Dept with one entry in each collection: key,
            ' name, source column F2, type, not mandatory, no optional values. Without metadata it
            ' stays empty.
            header.FieldKeys = New Collection : header.FieldKeys.Add("Dept", "Dept")
            header.FieldNames = New Collection : header.FieldNames.Add("Dept", "Dept")
            header.AccessField = New Collection : header.AccessField.Add("F2")
            header.DataTypes = New Collection : header.DataTypes.Add("Single line of text")
            header.Mandatory = New Collection : header.Mandatory.Add(False)
            header.OptValues = New Collection : header.OptValues.Add(False)
        End If
        ' The connection is closed before the import, which is given the database only by its
        ' path.
        cn.Close()

        Dim libDir As String = IO.Path.GetDirectoryName(GetType(ImportProcess).Assembly.Location)
        Dim schDb As String = IO.Path.Combine(libDir, "Scheduler.src")
        ' Scheduler.src is built only for a scheduled run and only when none exists; the flag also
        ' limits the delete in Finally to a file this call made.
        Dim blnMadeSchDb As Boolean = AStrTask <> "" AndAlso Not IO.File.Exists(schDb)
        If blnMadeSchDb Then
            ' 001's own builder (Functions.2 CreateDBForScheduler), with the state its start leaves for it.
            Dim savedApp As APPInfo = ThisApp
            Dim savedFso As Object = objFso
            ' The builder is pointed at libDir, where a scheduled run is told to look, and logs
            ' into this run's Log folder; ThisApp and objFso are then set back from the saved
            ' values.
            ThisApp.Path = libDir & "\"
            ThisApp.SchedulerDBPath = ThisApp.Path & "Scheduler.src"
            ThisApp.LogPath = app & "\Log\"
            ThisApp.LogFile = ThisApp.LogPath & "DocKITErrorLog.txt"
            ThisApp.DBVersion = "07.09.00"
            objFso = CreateObject("Scripting.FileSystemObject")
            CreateDBForScheduler(Nothing)
            ThisApp = savedApp
            objFso = savedFso
        End If

        Dim log As String
        Try
            With New ImportProcess
                .InitAppInfo("DocKIT Import Status", "DocKIT v7.9", False)
                ' AIntMaxCount is the item limit: 100 unless a test lowers it, as
                ' EvaluationLimit_StopsAtMaxCount does.
                .SetTaskInfo(AStrTask, False, AIntMaxCount)
                .SetUrlInfo(SiteUrl, False, False)
                ' A manual run gets app folder paths ending in a backslash and its log under Log;
                ' a scheduled run gets the app folder without one, libDir (where Scheduler.src is)
                ' and its log at the app folder's top.
                If AStrTask = "" Then
                    .SetPathInfo(app & "\", app & "\", dbName, app & "\Log\DocKITErrorLog.txt", "")
                Else
                    .SetPathInfo(app, libDir, dbName, app & "\DocKITErrorLog.txt", "")
                End If
                .SetMetaDataInfo(AMeta IsNot Nothing, IIf(AMeta Is Nothing, "", "meta.csv"), header, New ColumnCollection, Nothing, "", "")
                .SetPermissionInfo(False, False, False, False)
                .SetDateInfo("", "")
                .SetCheckOut(False, False, False, False)
                .SetFolderOptions(True, True, False)
                .SetOtherMDataInfo(False, False, ABlnOverwrite, False)
                ' The two-argument If passes an empty map when the test gives none.
                .SetCharMap(If(ACharMap, New Collection))
                .SetMetadataConditions("", "")
                .SetFileTypeFilter(AStrFileTypes)
                .SetDateRules(False, False, False)
                ' The test's own queues go in, so what QueueFiles or the test added is what the
                ' import processes.
                .SetLibDet(DistinctLibs, NewLibs, Items)
                .StartImport()
                log = IO.File.ReadAllText(.ActLogFileName())
            End With
        Finally
            ' This runs even when the import throws, so a Scheduler.src made here does not outlive
            ' the call.
            If blnMadeSchDb Then IO.File.Delete(schDb)
        End Try
        Return log
    End Function

    ''' <summary>Files queued into a folder of Shared Documents, as 001 queues dropped files; returns that folder.</summary>
    Private Function QueueFiles(ByVal ParamArray AFiles() As String) As String
        Dim dest As String = "Shared Documents/" & Tag
        ' False marks Shared Documents as not new, unlike the True a new library gets; each file
        ' goes to the Tag-named folder dest.
        DistinctLibs.Add("Shared Documents", False)
        For Each file As String In AFiles
            Items.Add(file, dest, "Shared Documents")
        Next
        Return dest
    End Function

    Private Function Web() As SPWeb
        Return New SPSite(SiteUrl).OpenWeb()
    End Function

    ''' <summary>The activity log's row for a source path, from its cell to the end of the row ("" if none).</summary>
    Private Function Row(ByVal ALog As String, ByVal ASource As String) As String
        ' Matching the whole cell, such as "<TD>...\src\same.txt</TD>", keeps a folder's path from
        ' matching the row of a file inside it.
        Dim start As Integer = ALog.IndexOf("<TD>" & ASource & "</TD>")
        If start < 0 Then Return ""
        Return ALog.Substring(start, ALog.IndexOf("</TR>", start) - start)
    End Function

    Private Function StoredText(ByVal AUrl As String) As String
        ' The bytes are read straight from the server's store, laid out as files/<web
        ' ID>/<site-relative URL>, so the text checks bypass the object model.
        Return IO.File.ReadAllText(IO.Path.Combine(Environment.GetEnvironmentVariable("DOCKIT_SP_STORE"), "files", Web.ID.ToString, AUrl))
    End Function

    <Fact>
    Public Sub NewLibrary_FolderTreeWithMetadata_IsInStoreAndActivityLog()
        Dim libName As String = "Projects" & Tag
        Dim a As String = MakeFile(libName & "/a.txt", "alpha")
        Dim b As String = MakeFile(libName & "/Sub/b.txt", "beta")
        NewLibs.Add(libName, IO.Path.Combine(Src, libName), "101")
        ' True marks the library as new, so the import makes it from the folder given in NewLibs.
        DistinctLibs.Add(libName, True)

        ' Metadata rows are keyed by full source path, giving a the Dept Sales and b the Dept
        ' Audit.
        Dim log As String = Import(New Dictionary(Of String, String) From {{a, "Sales"}, {b, "Audit"}})

        Dim w As SPWeb = Web()
        Assert.Equal(libName, w.Lists(libName).RootFolder.Url)
        Assert.NotNull(w.Lists(libName).Fields.GetField("Dept"))
        Assert.True(w.GetFolder(libName & "/Sub").Exists)
        Assert.Equal("alpha", StoredText(libName & "/a.txt"))
        Assert.Equal("beta", StoredText(libName & "/Sub/b.txt"))
        Assert.Equal("Sales", w.GetFile(libName & "/a.txt").Item("Dept"))
        Assert.Equal("Audit", w.GetFile(libName & "/Sub/b.txt").Item("Dept"))
        Assert.Contains(libName, log)
        Assert.Contains("Created successfully.", Row(log, a))
        Assert.Contains("Folder created successfully.", Row(log, IO.Path.Combine(Src, libName, "Sub")))
        Assert.Contains("Created successfully.", Row(log, b))
    End Sub

    <Fact>
    Public Sub ExistingFile_OverwriteOff_IsSkippedAndReported()
        Dim file As String = MakeFile("same.txt", "first")
        Dim dest As String = QueueFiles(file)
        Import()
        ' Changing the source after the first import shows, through StoredText, whether the second
        ' import replaced the stored file.
        IO.File.WriteAllText(file, "second")

        Dim log As String = Import()

        Assert.Equal("first", StoredText(dest & "/same.txt"))
        Assert.Contains("Ignored: File already exists.", Row(log, file))
    End Sub

    <Fact>
    Public Sub FileTypeCondition_LeavesOtherTypesOut()
        Dim drop As String = MakeFile("drop.pdf", "d")
        Dim dest As String = QueueFiles(MakeFile("keep.txt", "k"), drop)

        ' The task name makes this a scheduled run, where the file-type condition "YTXT" lets
        ' keep.txt through and logs drop.pdf as not meeting it.
        Dim log As String = Import(AStrTask:="Task" & Tag, AStrFileTypes:="YTXT")

        Assert.True(Web.GetFile(dest & "/keep.txt").Exists)
        Assert.False(Web.GetFile(dest & "/drop.pdf").Exists)
        Assert.Contains("Does not satisfy specified condition", Row(log, drop))
    End Sub

    <Fact>
    Public Sub EvaluationLimit_StopsAtMaxCount()
        Dim dest As String = QueueFiles(MakeFile("f1.txt", "1"), MakeFile("f2.txt", "2"), MakeFile("f3.txt", "3"), MakeFile("f4.txt", "4"))

        ' With a limit of 3, only f1 and f2 reach the server; f3 and f4 are left out.
        Import(AIntMaxCount:=3)

        Assert.True(Web.GetFile(dest & "/f1.txt").Exists)
        Assert.True(Web.GetFile(dest & "/f2.txt").Exists)
        Assert.False(Web.GetFile(dest & "/f3.txt").Exists)
        Assert.False(Web.GetFile(dest & "/f4.txt").Exists)
    End Sub

    <Fact>
    Public Sub CharacterMapping_RenamesFile()
        Dim dest As String = QueueFiles(MakeFile("my report.txt", "r"))
        Dim map As New Collection
        ' The last two entries pair a space with a hyphen, turning "my report.txt" into
        ' "my-report.txt"; the first four are passed as they stand.
        For Each entry As String In New String() {"YL", "N", "-1", "-1", " ", "-"}
            map.Add(entry)
        Next

        Import(ACharMap:=map)

        Assert.Equal("r", StoredText(dest & "/my-report.txt"))
        Assert.False(Web.GetFile(dest & "/my report.txt").Exists)
    End Sub

End Class
