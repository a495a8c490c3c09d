Imports System.Reflection
Imports DocKIT
Imports Microsoft.SharePoint
Imports Xunit

''' <summary>
''' The import settings of frmCheckIn and its dialogs, from the menu's Import (FrmMain.DoTask) through
''' each dialog's buttons to the import of 004 against the SharePoint stand-in server, and the rules
''' of the metadata file. Dialogs are driven by a timer that finds them in Application.OpenForms;
''' message boxes (Functions.ShowMsg/Ask are MessageBox.Show) are answered there too.
''' </summary>
Public Class ImportSettingsTests
    Implements IDisposable

    ''' <summary>
    ''' The port comes from the DOCKIT_SP_PORT environment variable, so the SharePoint site must be
    ''' listening there before any test is built; every URL below starts from this base, which ends
    ''' in a slash.
    ''' </summary>
    Private ReadOnly SiteUrl As String = "http://127.0.0.1:" & Environment.GetEnvironmentVariable("DOCKIT_SP_PORT") & "/"
    ''' <summary>
    ''' Eight hex characters of a new GUID; xUnit builds a new instance for each test, so each test
    ''' gets its own source folder, destination folder, library name and column names and tests
    ''' cannot collide on the server.
    ''' </summary>
    Private ReadOnly Tag As String = Guid.NewGuid.ToString("N").Substring(0, 8)
    ''' <summary>
    ''' The test's own temporary source folder; the constructor creates it and Dispose deletes it
    ''' with everything in it.
    ''' </summary>
    Private ReadOnly Src As String = IO.Path.Combine(IO.Path.GetTempPath(), "DocKITSet" & Tag)
    Private ReadOnly Frm As FrmMain
    ''' <summary>
    ''' The script: pairs of a dialog class and what to do with it, consumed strictly in order, so
    ''' steps must be queued in the order the dialogs will open.
    ''' </summary>
    Private ReadOnly Steps As New Queue(Of KeyValuePair(Of Type, Action(Of Form)))
    ''' <summary>
    ''' Answers for message boxes, taken in order; once it is empty every message box gets Yes.
    ''' </summary>
    Private ReadOnly Answers As New Queue(Of DialogResult)
    ''' <summary>
    ''' The text of every message box seen, in the order shown, for the tests' assertions and for
    ''' Run's failure message.
    ''' </summary>
    Private ReadOnly Messages As New List(Of String)
    ''' <summary>
    ''' Forms already acted on, so a dialog that is still open on a later tick is not answered or
    ''' scripted twice.
    ''' </summary>
    Private ReadOnly Handled As New List(Of Form)
    ' Mono does not tick a timer again while its Tick runs, so each step that opens a dialog gets a new one.
    Private ReadOnly Clocks As New List(Of Timer)
    ''' <summary>
    ''' Set by Run; the 30-second cut-off in Clock_Tick counts from here.
    ''' </summary>
    Private Started As Date
    ''' <summary>
    ''' Only the first exception thrown inside a step is kept; Run rethrows it once the job returns.
    ''' </summary>
    Private Failure As Exception

    Public Sub New()
        IO.Directory.CreateDirectory(Src)
        ' The main form that every test drives; it stays open for the whole test and is closed in
        ' Dispose.
        Frm = StartBehindLicence()
        Frm.Show()
        Frm.txtServerName.Text = SiteUrl
        Frm.txtServerName.Tag = SiteUrl
        Frm.Connect(True)
    End Sub

    ''' <summary>
    ''' Timers are disposed first so no tick fires while forms close; the two shared lists are
    ''' cleared so the next test starts with no queued items or new libraries left from this one.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Clocks.ForEach(Sub(t) t.Dispose())
        GobjItems.Clear()
        GobjNewLibraries.Clear()
        Frm.Close()
        IO.Directory.Delete(Src, True)
    End Sub

    ''' <summary>Adds a step: when a form of that class opens, the action runs on it.</summary>
    Private Sub OnForm(Of T As Form)(ByVal AAction As Action(Of T))
        ' The key is the exact class T, and Clock_Tick compares it with Is, so a form of a class
        ' derived from T never matches this step.
        Steps.Enqueue(New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(f) AAction(CType(f, T))))
    End Sub

    Private Sub StartClock()
        ' 150 ms between looks at the open forms.
        Dim t As New Timer With {.Interval = 150}
        AddHandler t.Tick, AddressOf Clock_Tick
        Clocks.Add(t)
        t.Start()
    End Sub

    ''' <summary>
    ''' Acts on at most one form per tick and then returns; the open forms are copied to a list
    ''' first because answering or scripting a form can open or close forms while they are being
    ''' walked.
    ''' </summary>
    Private Sub Clock_Tick(ByVal sender As Object, ByVal e As EventArgs)
        Dim open As New List(Of Form)
        For Each f As Form In Application.OpenForms
            open.Add(f)
        Next
        For Each f As Form In open
            ' Hidden forms are skipped, as are ones already handled.
            If Handled.Contains(f) OrElse Not f.Visible Then Continue For
            ' Message boxes are recognised by the name of Mono's message box form class, and their
            ' text is read from its private msgbox_text field.
            If f.GetType.Name = "MessageBoxForm" Then
                Handled.Add(f)
                Messages.Add(CStr(f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                ' Setting DialogResult on a modal form closes it, so this answers the box with the
                ' next queued answer, or Yes when none is queued.
                f.DialogResult = If(Answers.Count > 0, Answers.Dequeue, DialogResult.Yes)
                Return
            End If
            ' Only the head of the script is considered: a dialog of another class is left alone
            ' until the 30-second cut-off cancels it.
            If Steps.Count > 0 AndAlso Steps.Peek.Key Is f.GetType Then
                Handled.Add(f)
                ' A step's click may open a modal dialog and block inside this Tick until it
                ' closes, so a fresh timer must already be running to handle that inner dialog.
                StartClock()
                Try
                    Steps.Dequeue.Value.Invoke(f)
                Catch ex As Exception
                    ' The dialog is cancelled so the blocked job can unwind; the error surfaces
                    ' later from Run.
                    If Failure Is Nothing Then Failure = ex
                    f.DialogResult = DialogResult.Cancel
                End Try
                Return
            End If
        Next
        ' A dialog the script does not expect is cancelled rather than left to hang the run.
        If Now - Started > TimeSpan.FromSeconds(30) Then
            ' After 30 seconds every modal form except the main form is cancelled on each tick, so
            ' a job whose script went wrong still returns and Run reports the first step not
            ' reached.
            For Each f As Form In open
                If f IsNot Frm AndAlso f.Modal Then f.DialogResult = DialogResult.Cancel
            Next
        End If
    End Sub

    ''' <summary>Runs a job with the script's timer on; a failure inside a dialog or a dialog never reached fails the test.</summary>
    Private Sub Run(ByVal AJob As Action)
        ' Each Run restarts the 30-second clock.
        Started = Now
        StartClock()
        ' The job runs on the test thread; a dialog it shows modally runs its own message loop,
        ' and that loop is what lets the timers tick and drive the script.
        AJob()
        ' All timers are stopped once the job returns so none ticks against the assertions or the
        ' next Run.
        Clocks.ForEach(Sub(t) t.Dispose())
        ' A failure inside a dialog outranks an unreached step, since the cancel it caused usually
        ' leaves later steps unreached too.
        If Failure IsNot Nothing Then Throw New Exception("In a dialog: " & Failure.Message, Failure)
        ' Every queued step must have run; otherwise the message names the class of the first
        ' dialog never reached and all the message box texts seen.
        Assert.True(Steps.Count = 0, "Not reached: " & If(Steps.Count = 0, "", Steps.Peek.Key.Name) & "; messages: " & String.Join(" | ", Messages.ToArray))
    End Sub

    ''' <summary>Queues the source files into a new folder of Shared Documents and runs the menu's Import with the script.</summary>
    Private Function Import(ByVal ParamArray AFiles() As String) As String
        ' One folder per test under Shared Documents, named by Tag; the caller gets it back to
        ' build file URLs such as dest & "/a.txt".
        Dim dest As String = "Shared Documents/" & Tag
        For Each file As String In AFiles
            ' Each file is queued in the shared item list with this folder and "Shared Documents",
            ' ahead of the Import that consumes the list.
            GobjItems.Add(file, dest, "Shared Documents")
        Next
        ' DoTask is not public, so it is reached by reflection with the task name "Import", the
        ' same call the menu makes.
        Run(Sub() GetType(FrmMain).GetMethod("DoTask", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Frm, New Object() {"Import"}))
        Return dest
    End Function

    ''' <summary>A control of a dialog by its field name, Private ones too.</summary>
    Private Shared Function Ctl(ByVal AForm As Form, ByVal AName As String) As Object
        ' The name is looked up with a leading underscore, so "cmdMetadata" reads the private
        ' field _cmdMetadata; the result is an Object, so callers click it late-bound.
        Return AForm.GetType.GetField("_" & AName, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(AForm)
    End Function

    ''' <summary>
    ''' Writes AText, "x" when not given, into a file of that name in the test's source folder and
    ''' returns its full path.
    ''' </summary>
    Private Function MakeFile(ByVal AName As String, Optional ByVal AText As String = "x") As String
        Dim file As String = IO.Path.Combine(Src, AName)
        IO.File.WriteAllText(file, AText)
        Return file
    End Function

    Private Function Web() As SPWeb
        ' A new SPSite on each call, so every assertion reads the server as it stands after the
        ' import.
        Return New SPSite(SiteUrl).OpenWeb()
    End Function

    <Fact>
    Public Sub CharacterMapping_ReplacesInvalidCharacterInFileName()
        ' '#' is the character the mapping below replaces, so a#b.txt should land as a_b.txt.
        Dim file As String = MakeFile("a#b.txt")
        OnForm(Of frmCheckIn)(Sub(f)
                                 f.ApplyCharacterMappingOption.PerformClick()
                                 f.cmdMap.PerformClick()
                                 ' cmdMap blocks until the frmCharacterMappings step below closes
                                 ' that dialog, so the six mappings counted here are those it
                                 ' leaves behind, the added one included.
                                 Assert.Equal(6, GCln_CharMap.Count)
                                 f.cmdOk.PerformClick()
                             End Sub)
        OnForm(Of frmCharacterMappings)(Sub(f)
                                           f.TxtFind.Text = "#"
                                           f.TxtReplace.Text = "_"
                                           f.CmdTask.PerformClick()
                                           f.CmdOk.PerformClick()
                                       End Sub)
        Dim dest As String = Import(file)
        Assert.True(Web.GetFile(dest & "/a_b.txt").Exists)
        Assert.Contains(Messages, Function(m) m.StartsWith("Import process completed"))
    End Sub

    ''' <summary>A metadata file of the source files, "Path" first, each value quoted as the dialog asks.</summary>
    Private Function MakeCsv(ByVal ParamArray ARows()() As String) As String
        Dim lines As New List(Of String)
        For Each r As String() In ARows
            ' Each row becomes one quoted CSV line: {"Path","Dept"} gives "Path","Dept"; lines end
            ' in CRLF, the last one too.
            lines.Add("""" & String.Join(""",""", r) & """")
        Next
        Return MakeFile("meta.csv", String.Join(vbCrLf, lines.ToArray) & vbCrLf)
    End Function

    ''' <summary>frmCheckIn's metadata button up to the Extract of frmMetaData, for a CSV file (what Browse leaves for one).</summary>
    Private Sub ExtractMetadata(ByVal ACsv As String, ByVal AAfter As Action(Of frmCheckIn), ByVal AInDialog As Action(Of frmMetaData))
        ' Runs AAfter only after the metadata button returns, that is, after the frmMetaData step
        ' below has closed its dialog.
        OnForm(Of frmCheckIn)(Sub(f)
                                  f.ImportMetadataOption.PerformClick()
                                  Ctl(f, "cmdMetadata").PerformClick()
                                  AAfter(f)
                              End Sub)
        OnForm(Of frmMetaData)(Sub(f)
                                   ' The file name is written straight into the box and Extract
                                   ' enabled by hand, standing for what a Browse to a CSV file
                                   ' leaves behind.
                                   f.txtFile.Text = ACsv
                                   f.cmdExtract.Enabled = True
                                   f.cmdExtract.PerformClick()
                                   ' AInDialog runs after Extract and before Close, so any dialog
                                   ' it opens must be queued after those Extract brings up.
                                   AInDialog(f)
                                   f.CmdClose.PerformClick()
                               End Sub)
    End Sub

    <Fact>
    Public Sub Metadata_ValuesLandInColumnsOfTheirType()
        Dim a As String = MakeFile("a.txt"), b As String = MakeFile("b.txt")
        ' Header "Path", "Dept", "Due", then one row per file, with dates written month first.
        Dim csv As String = MakeCsv({"Path", "Dept", "Due"}, {a, "Sales", "01/02/2024"}, {b, "Audit", "03/04/2024"})
        Dim verified As Integer
        ' Steps follow in queue order: Extract brings up frmMapDataTypes, Verify frmVerifyMeta and
        ' the sample button frmMetaDataSample, matching the three steps queued after this.
        ExtractMetadata(csv, Sub(f) f.cmdOk.PerformClick(), Sub(f)
                                                              f.CmdVerify.PerformClick()
                                                              f.cmdSampleCSVFile.PerformClick()
                                                          End Sub)
        OnForm(Of frmMapDataTypes)(Sub(f)
                                       ' Row 1 of the type grid is the first column after Path;
                                       ' row 2 is Due, given the date type here so the column is
                                       ' created as DateTime.
                                       Assert.Equal("Dept", f.flxDataTypes.TextMatrix(1, 0))
                                       f.flxDataTypes.TextMatrix(2, 1) = "Date and Time"
                                       f.cmdOk.PerformClick()
                                   End Sub)
        OnForm(Of frmVerifyMeta)(Sub(f)
                                     ' Rows less the header row, one per CSV data row: 2 here.
                                     verified = f.flxVerify.Rows - 1
                                     f.cmdClose.PerformClick()
                                 End Sub)
        OnForm(Of frmMetaDataSample)(Sub(f)
                                         ' The sample starts with "Path","Department", not this
                                         ' CSV's own header.
                                         Assert.StartsWith("""Path"",""Department""", f.TxtCSV.Text)
                                         f.cmdClose.PerformClick()
                                     End Sub)
        Dim dest As String = Import(a, b)
        Assert.Contains("Data Extraction completed.", Messages)
        Assert.Equal(2, verified)
        Dim docs As SPList = Web.Lists("Shared Documents")
        Assert.Equal(SPFieldType.DateTime, docs.Fields.GetField("Due").Type)
        Assert.Equal("Sales", Web.GetFile(dest & "/a.txt").Item("Dept"))
        ' "01/02/2024" is read month first: 2 January 2024.
        Assert.Equal(New Date(2024, 1, 2), CDate(Web.GetFile(dest & "/a.txt").Item("Due")).Date)
        Assert.Equal("Audit", Web.GetFile(dest & "/b.txt").Item("Dept"))
    End Sub

    <Fact>
    Public Sub MetadataRule_BadDateAndBlankPath_AreReportedAndNotImported()
        Dim a As String = MakeFile("a.txt"), b As String = MakeFile("b.txt")
        ' Three data rows: a with the impossible date 31/31/2024, one with an empty Path and b
        ' with a good date.
        Dim csv As String = MakeCsv({"Path", "Dept", "Due"}, {a, "Sales", "31/31/2024"}, {"", "Audit", "01/02/2024"}, {b, "Ops", "03/04/2024"})
        Dim errors As String = "", verified As Integer
        ExtractMetadata(csv, Sub(f) f.cmdOk.PerformClick(), Sub(f) f.CmdVerify.PerformClick())
        OnForm(Of frmMapDataTypes)(Sub(f)
                                       f.flxDataTypes.TextMatrix(2, 1) = "Date and Time"
                                       f.cmdOk.PerformClick()
                                   End Sub)
        OnForm(Of frmErrorInfo)(Sub(f)
                                    ' The grid shows the log's rows; its sixth field (the error) needs the grid's column layout.
                                    Assert.Equal(2, f.FlxDetails.Rows - 1)
                                    ' The errors are checked from the log file the dialog lists,
                                    ' read while the dialog is still open.
                                    errors = IO.File.ReadAllText(ThisApp.LogPath & "MetaDataError.txt")
                                    ' cmdContinue is private, so it is clicked through Ctl.
                                    Ctl(f, "cmdContinue").PerformClick()
                                End Sub)
        OnForm(Of frmVerifyMeta)(Sub(f)
                                     verified = f.flxVerify.Rows - 1
                                     f.cmdClose.PerformClick()
                                 End Sub)
        Dim dest As String = Import(a, b)
        Assert.Contains("Invalid Date", errors)
        Assert.Contains("31/31/2024", errors)
        Assert.Contains("Path field cannot be blank.", errors)
        ' The blank-path row is left out, so only the rows of a and b are verified.
        Assert.Equal(2, verified)
        Assert.Equal("Sales", Web.GetFile(dest & "/a.txt").Item("Dept"))
        ' a is still imported with its Dept, but its invalid date leaves Due empty.
        Assert.Null(Web.GetFile(dest & "/a.txt").Item("Due"))
        ' "03/04/2024" month first gives 4 March 2024.
        Assert.Equal(New Date(2024, 3, 4), CDate(Web.GetFile(dest & "/b.txt").Item("Due")).Date)
    End Sub

    <Fact>
    Public Sub Metadata_LibraryMissingFromTheSite_IsReportedBeforeTheMetadataDialog()
        Dim a As String = MakeFile("a.txt"), gone As String = "Gone" & Tag
        ' The item names a library that does not exist on the site, so the column list cannot be
        ' read for it.
        GobjItems.Add(a, gone, gone)
        OnForm(Of frmCheckIn)(Sub(f)
                                  f.ImportMetadataOption.PerformClick()
                                  Ctl(f, "cmdMetadata").PerformClick()
                                  ' Only frmCheckIn is scripted; the metadata button's error is
                                  ' answered by the clock, and the dialog is then cancelled.
                                  f.DialogResult = DialogResult.Cancel
                              End Sub)
        ' DoTask is called directly rather than through Import, which would queue the file into
        ' Shared Documents instead.
        Run(Sub() GetType(FrmMain).GetMethod("DoTask", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Frm, New Object() {"Import"}))
        Assert.Contains(Messages, Function(m) m.StartsWith("Unable to retrieve the column list"))
    End Sub

    <Fact>
    Public Sub MetadataRule_DuplicateColumnName_IsRefused()
        Dim a As String = MakeFile("a.txt")
        ' "Dept" and "dept" differ only in case and still count as the same column.
        Dim csv As String = MakeCsv({"Path", "Dept", "dept"}, {a, "Sales", "Audit"})
        Dim reverted As Boolean
        ExtractMetadata(csv, Sub(f)
                                 ' Read after the metadata dialog has closed: the choice has
                                 ' fallen back to no metadata.
                                 reverted = f.NoMetadataOption.Checked
                                 f.DialogResult = DialogResult.Cancel
                             End Sub, Sub(f) Assert.Equal("", GStrMetaDataFileName))
        Import(a)
        Assert.Contains(Messages, Function(m) m.Contains("The following columns appeared more than once in the metadata file") And m.Contains("dept"))
        Assert.True(reverted)
    End Sub

    <Fact>
    Public Sub FileProperties_TitleIsCopiedIntoItsColumn()
        Dim doc As String = IO.Path.Combine(Src, "plan.docx")
        ' A document with a Title in its core properties (System.IO.Packaging of WindowsBase).
        Dim pkg As Object = Assembly.Load("WindowsBase, Version=4.0.0.0, Culture=neutral, PublicKeyToken=31bf3856ad364e35").GetType("System.IO.Packaging.Package").GetMethod("Open", New Type() {GetType(String), GetType(IO.FileMode)}).Invoke(Nothing, New Object() {doc, IO.FileMode.Create})
        pkg.PackageProperties.Title = "Quarterly Plan"
        ' Closing the package writes its properties to the file.
        pkg.Close()
        OnForm(Of frmCheckIn)(Sub(f)
                                  f.ImportFilePropertiesOption.PerformClick()
                                  f.CmdFileProperties.PerformClick()
                                  f.cmdOk.PerformClick()
                              End Sub)
        OnForm(Of frmFileProp)(Sub(f)
                                   ' The Title property is mapped to a column named DocTitle,
                                   ' which then holds the document's Title.
                                   f.ChkTitle.Checked = True
                                   f.TxtTitle.Text = "DocTitle"
                                   f.cmdOK.PerformClick()
                               End Sub)
        Dim dest As String = Import(doc)
        Assert.Equal("Quarterly Plan", Web.GetFile(dest & "/plan.docx").Item("DocTitle"))
    End Sub

    <Fact>
    Public Sub FileOption_NewVersionWithCheckInAndCheckOutAfterImport()
        Dim file As String = MakeFile("v.txt")
        OnForm(Of frmCheckIn)(Sub(f)
                                  f.CreateNewVersionOption.PerformClick()
                                  ' The file is to be left checked out after import, which the
                                  ' last assertion checks.
                                  f.optcheckout.PerformClick()
                                  f.CmdFileOption.PerformClick()
                                  f.cmdOk.PerformClick()
                              End Sub)
        OnForm(Of frmFileOption)(Sub(f)
                                     f.OptCUCheckIn.Checked = True
                                     f.OptAUCancelCheckOut.Checked = True
                                     f.cmdOk.PerformClick()
                                 End Sub)
        Dim dest As String = Import(file)
        ' All three choices made in frmFileOption must have reached the shared flags.
        Assert.True(GBln_CreateNewVersion And GBln_IfCheckedOutCheckIn And GBln_IfCheckedOutByAnotherUserCancelCheckOut)
        Assert.NotEqual(SPFile.SPCheckOutStatus.None, Web.GetFile(dest & "/v.txt").CheckOutStatus)
    End Sub

    <Fact>
    Public Sub PermissionMapping_LibraryDefaults_GiveTheOwnerARight()
        Dim file As String = MakeFile("p.txt")
        Dim rows As Integer, saved As Boolean, rights, emptied, edited As String
        OnForm(Of frmCheckIn)(Sub(f)
                                  f.optLib.PerformClick()
                                  Ctl(f, "cmdPermissions").PerformClick()
                                  f.cmdOk.PerformClick()
                              End Sub)
        OnForm(Of frmmapping)(Sub(f)
                                  ' Data rows of the rights grid, header excluded; the library's
                                  ' default mapping gives at least one.
                                  rows = f.vsRights.Rows - 1
                                  ' The rights editor: Enter ends one edit; an empty cell opens it empty, and leaving it commits.
                                  rights = f.vsRights.TextMatrix(1, 1)
                                  ' Cell (1,1) holds the first row's rights, the one the editor
                                  ' works on.
                                  f.vsRights.Row = 1
                                  f.vsRights.Col = 1
                                  Press(f.vsRights, Keys.F4)
                                  Press(f.CC, Keys.Enter)
                                  ' The cell is emptied so the editor opens with nothing ticked.
                                  f.vsRights.TextMatrix(1, 1) = ""
                                  Press(f.vsRights, Keys.F4)
                                  ' Its list opened and closed: the ticked rights become the text.
                                  Press(f.CC, Keys.F4)
                                  Press(f.CC, Keys.F4)
                                  ' With nothing ticked, opening and closing the list leaves empty
                                  ' text.
                                  emptied = f.CC.GetText
                                  f.CC.SetText(rights)
                                  ' The text is put back and Validated raised directly, since no
                                  ' real focus change happens here, so the editor commits the
                                  ' original rights to the cell.
                                  f.CC.GetType.GetMethod("OnValidated", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.CC, New Object() {EventArgs.Empty})
                                  edited = f.vsRights.TextMatrix(1, 1)
                                  f.cmdSave.PerformClick()
                                  ' Read inside the step, right after Save.
                                  saved = Bln_ListPermSaved
                              End Sub)
        Import(file)
        Assert.True(rows > 0)
        Assert.Equal("", emptied)
        Assert.Equal(rights, edited)
        Assert.True(saved)
        Dim members As New List(Of String)
        For Each perm As SPPermission In Web.Lists("Shared Documents").Permissions
            If TypeOf perm.Member Is SPUser Then members.Add(CType(perm.Member, SPUser).LoginName)
        Next
        ' The current user must hold a right on the library, matched by a login ending in a
        ' backslash and the user name.
        Assert.Contains(members, Function(m) m.EndsWith("\" & Environment.UserName, StringComparison.OrdinalIgnoreCase))
    End Sub

    <Fact>
    Public Sub FileTypes_BuiltInListAndAnAddedType_GiveTheFilterCode()
        ' "Z" plus five upper-cased characters of Tag, e.g. Tag 3fa9c1d2 gives Z3FA9C, six
        ' characters within the 10 the cleanup's parameter allows.
        Dim ext As String = "Z" & Tag.Substring(0, 5).ToUpper
        Dim code As String = "", listed As New List(Of String)
        OnForm(Of frmFileTypes)(Sub(f)
                                    f.TxtFileType.Text = ext
                                    f.CmdAdd.PerformClick()
                                    For Each item As ListViewItem In f.lvwFiles.Items
                                        listed.Add(item.Text)
                                        ' Only PDF and the added type are left ticked, which gives
                                        ' the code "YPDF," plus the added type.
                                        item.Checked = (item.Text = "PDF" Or item.Text = ext)
                                    Next
                                    f.cmdOk.PerformClick()
                                End Sub)
        Try
            ' GetDetails shows the dialog and fills code from the ticked types.
            Run(Sub() Call New frmFileTypes().GetDetails(code))
        Finally
            ' The added type is removed from tblFileTypes whatever the outcome, so runs do not
            ' pile up saved types.
            Dim cn As Object = OpenConnection(ThisApp.SchedulerDBPath, "", False)
            Dim cmd As Object = CreateObject("ADODB.Command")
            cmd.ActiveConnection = cn
            cmd.CommandText = "Delete * from tblFileTypes where [File Extension]=?"
            ' 202 is adVarWChar and 1 adParamInput, size 10, bound to the added type.
            cmd.Parameters.Append(cmd.CreateParameter("E", 202, 1, 10, ext))
            ' Opened forward-only (0) and read-only (1); the command runs the Delete.
            CreateObject("ADODB.Recordset").Open(cmd, Type.Missing, 0, 1)
            cn.Close()
        End Try
        ' HKCR is empty on Mono, so the 15 built-in types are the list, with the saved ones.
        Assert.Contains("TXT", listed)
        Assert.Contains("TIFF", listed)
        Assert.Contains(ext, listed)
        Assert.Equal("YPDF," & ext, code)
    End Sub

    <Fact>
    Public Sub FilePropertyRule_NameOfAMetadataColumn_IsRefused()
        ' The column name is unique per test, and the same name is given to the Title property
        ' below so the two clash.
        Dim a As String = MakeFile("a.txt"), col As String = "Clash" & Tag
        Dim result As DialogResult
        ExtractMetadata(MakeCsv({"Path", col}, {a, "Plan"}), Sub(f)
                                                                f.ImportFilePropertiesOption.PerformClick()
                                                                f.CmdFileProperties.PerformClick()
                                                                f.cmdOk.PerformClick()
                                                                ' Read before the dialog is cancelled: the clash
                                                                ' keeps OK from closing it.
                                                                result = f.DialogResult
                                                                f.DialogResult = DialogResult.Cancel
                                                            End Sub, Sub(f) f.Tag = Nothing)
        OnForm(Of frmMapDataTypes)(Sub(f) f.cmdOk.PerformClick())
        OnForm(Of frmFileProp)(Sub(f)
                                   f.ChkTitle.Checked = True
                                   f.TxtTitle.Text = col
                                   f.cmdOK.PerformClick()
                               End Sub)
        Import(a)
        Assert.NotEqual(DialogResult.OK, result)
        Assert.Contains(Messages, Function(m) m.StartsWith("'" & col & "' is present both in the external metadata file and in the file properties"))
    End Sub

    ''' <summary>A key pressed on a control (the grid's "..." cell opens its dialog on Enter).</summary>
    Private Shared Sub Press(ByVal AControl As Control, ByVal AKey As Keys)
        ' The protected OnKeyDown is invoked by reflection, raising the control's KeyDown handlers
        ' without a real key press.
        AControl.GetType.GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(AControl, New Object() {New KeyEventArgs(AKey)})
    End Sub

    <Fact>
    Public Sub OptionalValues_ChoicesDefaultAndMinMax_AreGivenToTheNewColumns()
        Dim a As String = MakeFile("a.txt"), hue As String = "Hue" & Tag, qty As String = "Qty" & Tag
        ExtractMetadata(MakeCsv({"Path", hue, qty}, {a, "Red", "7"}), Sub(f) f.cmdOk.PerformClick(), Sub(f) f.Tag = Nothing)
        OnForm(Of frmMapDataTypes)(Sub(f)
                                       ' Row 1 is the hue column and becomes a choice, row 2 the
                                       ' quantity and becomes a number.
                                       f.flxDataTypes.TextMatrix(1, 1) = "Choice (Drop-Down Menu/Radio Buttons)"
                                       f.flxDataTypes.TextMatrix(2, 1) = "Number"
                                       For r As Integer = 1 To 2
                                           f.flxDataTypes.Row = r
                                           f.flxDataTypes.Col = 3
                                           ' Enter on column 3 of each row opens frmOptionalValues
                                           ' for that row, so the two steps below serve the choice
                                           ' row and then the number row.
                                           Press(f.flxDataTypes, Keys.Enter)
                                       Next
                                       f.cmdOk.PerformClick()
                                   End Sub)
        OnForm(Of frmOptionalValues)(Sub(f)
                                         ' One choice per line: Red and Blue.
                                         f.txtChoices.Text = "Red" & vbCrLf & "Blue"
                                         f.txtD.Text = "Blue"
                                         f.cmdOk.PerformClick()
                                     End Sub)
        OnForm(Of frmOptionalValues)(Sub(f)
                                         f.txtMin.Text = "1"
                                         f.txtMax.Text = "10"
                                         f.txtDe.Text = "5"
                                         f.cmdOk.PerformClick()
                                     End Sub)
        Dim dest As String = Import(a)
        Dim fields As SPFieldCollection = Web.Lists("Shared Documents").Fields
        Assert.Equal(New String() {"Red", "Blue"}, fields.GetField(hue).Choices.Cast(Of String).ToArray)
        Assert.Equal("Blue", fields.GetField(hue).DefaultValue)
        ' Minimum 1 and maximum 10; the default comes back as the text "5".
        Assert.Equal(New Double() {1, 10}, {fields.GetField(qty).MinimumValue, fields.GetField(qty).MaximumValue})
        Assert.Equal("5", fields.GetField(qty).DefaultValue)
        Assert.Equal("Red", Web.GetFile(dest & "/a.txt").Item(hue))
    End Sub

    <Fact>
    Public Sub CustomMapping_RightsGivenToASourceUser_AreItsRightsOnTheLibrary()
        Dim file As String = MakeFile("c.txt"), user As String = ""
        OnForm(Of frmCheckIn)(Sub(f)
                                  f.optLib.PerformClick()
                                  Ctl(f, "cmdPermissions").PerformClick()
                                  f.cmdOk.PerformClick()
                              End Sub)
        OnForm(Of frmmapping)(Sub(f)
                                  ' Opens frmCustomMapping, the next queued step; Save runs after
                                  ' it closes.
                                  f.cmdLibCusRights.PerformClick()
                                  f.cmdSave.PerformClick()
                              End Sub)
        OnForm(Of frmCustomMapping)(Sub(f)
                                        For Each item As ListViewItem In f.lvUsers.Items
                                            ' Only the current user's entry is selected, and its
                                            ' text is kept for the lookup on the site.
                                            item.Selected = item.Text.EndsWith("\" & Environment.UserName, StringComparison.OrdinalIgnoreCase)
                                            If item.Selected Then user = item.Text
                                        Next
                                        For Each item As ListViewItem In f.lvSiteGroup.Items
                                            ' Exactly two rights are picked, so the mask must be
                                            ' their combination and nothing more.
                                            item.Selected = (item.Text = "Cancel Check-Out" Or item.Text = "View List Items")
                                        Next
                                        f.cmdAdd.PerformClick()
                                        f.cmdOk.PerformClick()
                                    End Sub)
        Import(file)
        Assert.True(blnDoclibCustomPer)
        Dim w As SPWeb = Web()
        ' The user's mask on the library must be exactly CancelCheckout Or ViewListItems.
        Assert.Equal(SPRights.CancelCheckout Or SPRights.ViewListItems, w.Lists("Shared Documents").Permissions(w.Users(user)).PermissionMask)
    End Sub

    <Fact>
    Public Sub MetadataFilter_RowsFilteredOut_AreNotImportedByTheScheduledRun()
        Dim a As String = MakeFile("a.txt"), b As String = MakeFile("b.txt"), task As String = "Filter" & Tag
        Dim csv As String = MakeCsv({"Path", "Dept"}, {a, "Sales"}, {b, "Audit"})
        ' The scheduler's module is reached by reflection, so its Process can run in this test's
        ' process.
        Dim modMain As Type = Assembly.Load("DocKITScheduler").GetType("DocKITScheduler.modMain")
        ' The scheduled task's run folder under the current directory, deleted when the test ends.
        Dim runs As String = Environment.CurrentDirectory & "\Schedule\" & task
        OnForm(Of frmCondImportSet)(Sub(f)
                                        f.txtTaskName.Text = task
                                        f.txtSourceDirect.Text = Src
                                        f.cmdAddDirect.PerformClick()
                                        f.cmdDest.PerformClick()
                                        f.chkImport.Checked = True
                                        f.cmdImpSet.PerformClick()
                                        f.tabSchSet.SelectedTab = f.tabRule
                                        f.OptMetadataFilter.Checked = True
                                        f.cmdMetaFilter.PerformClick()
                                        f.tabSchSet.SelectedTab = f.tabSchedule
                                        f.cboScheduleTask.SelectedItem = "Daily"
                                        GStrPassword = "pw"
                                        f.cmdApply.PerformClick()
                                    End Sub)
        OnForm(Of frmConnect)(Sub(f)
                                  ' It fills its tree when activated, which xvfb (no window manager) does not do.
                                  GetType(Form).GetMethod("OnActivated", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {EventArgs.Empty})
                                  ' Breadth-first walk of the tree, expanding each node on the
                                  ' way, until a node named Shared Documents is found; if there is
                                  ' none the empty queue throws, and the step fails.
                                  Dim found As TreeNode = Nothing, todo As New Queue(Of TreeNode)(f.tvTarget.Nodes.Cast(Of TreeNode))
                                  Do While found Is Nothing
                                      Dim n As TreeNode = todo.Dequeue()
                                      n.Expand()
                                      If n.Text = "Shared Documents" Then found = n
                                      n.Nodes.Cast(Of TreeNode).ToList.ForEach(AddressOf todo.Enqueue)
                                  Loop
                                  f.tvTarget.SelectedNode = found
                                  f.cmdOk.PerformClick()
                              End Sub)
        ExtractMetadata(csv, Sub(f) f.cmdOk.PerformClick(), Sub(f) f.Tag = Nothing)
        OnForm(Of frmMapDataTypes)(Sub(f) f.cmdOk.PerformClick())
        OnForm(Of frmMetadataFilter)(Sub(f)
                                         f.cmbColumn.SelectedItem = "Dept"
                                         f.cmbOperator.SelectedItem = "="
                                         f.cmbValue.SelectedItem = "Sales"
                                         f.cmdAnd.PerformClick()
                                         f.cmdOk.PerformClick()
                                     End Sub)
        ' The schedule window is closed as soon as it shows.
        OnForm(Of frmScheduleMain)(Sub(f) f.Close())
        Try
            Run(Sub() GetType(FrmMain).GetMethod("DoTask", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Frm, New Object() {"Conditional Import"}))
            ' modMain.Main's steps after its licence check.
            IO.Directory.CreateDirectory(runs)
            ' The logo is copied into the run folder before Process is called.
            IO.File.Copy("DocKIT2003Logo.Gif", runs & "\DocKIT2003Logo.Gif")
            ' Sets a private static field of the scheduler module by name.
            Dim state As Action(Of String, Object) = Sub(n, v) modMain.GetField(n, BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, v)
            state("strAppPath", Environment.CurrentDirectory & "\")
            state("Str_TaskName", task)
            state("StrLogPath", runs)
            state("Bln_IsFullVersion", True)
            SchedulerTests.FreshLists(modMain)
            modMain.GetMethod("Process").Invoke(Nothing, Nothing)
        Finally
            ' ClearTaskData runs only when DeleteTask reports the task removed.
            If DeleteTask(task) Then ClearTaskData(task, True)
            If IO.Directory.Exists(runs) Then IO.Directory.Delete(runs, True)
        End Try
        ' The scheduled import names its folder after the source folder, DocKITSet plus Tag.
        Dim dest As String = "Shared Documents/" & IO.Path.GetFileName(Src)
        Assert.Equal("Sales", Web.GetFile(dest & "/a.txt").Item("Dept"))
        ' b's row has Dept Audit, which the filter Dept = Sales leaves out, so b is never
        ' imported.
        Assert.False(Web.GetFile(dest & "/b.txt").Exists)
        ' The filter built in frmMetadataFilter is kept as this expression.
        Assert.Equal("[Dept] = 'Sales'", GStrMetaActual)
    End Sub

End Class
