''' <summary>
''' Lets the user choose which file extensions a filter covers and whether those types are imported
''' or skipped, and passes that choice to and from the caller as a single string. GetDetails decodes
''' the string and fills the list from the registry's extension keys, falling back to a fixed list
''' when that fails or finds none, then adds the rows saved in tblFileTypes. It checks the matching
''' rows, shows the form modally and re-encodes the result. cmdOK_Click validates the selection
''' before closing, and CmdAdd_Click writes a new extension to tblFileTypes and adds it to the open
''' list.
''' </summary>
Public Class frmFileTypes


    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click

        On Error GoTo L0

        If lvwFiles.CheckedItems.Count = 0 Then
            ShowMsg("Select atleast one file type.", "File type filter", MessageBoxIcon.Information)
            Exit Sub
        End If

        ' Skipping every listed type would leave nothing to import, so the Ignore option needs at
        ' least one type left unchecked.
        If OptIgnore.Checked And lvwFiles.CheckedItems.Count = lvwFiles.Items.Count Then
            ShowMsg("Do not import option cannot be selected when all file types are selected.", "File type filter", MessageBoxIcon.Information)
            Exit Sub
        End If

        ' Setting DialogResult closes the modal form opened in GetDetails, which then rebuilds the
        ' caller's string.
        Me.DialogResult = Windows.Forms.DialogResult.OK

        Exit Sub
' Errors are logged, and Resume Next continues at the statement after the one that failed.
L0:
        Log_Error(Me.Name, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Erl, Err.Number, Err.Description, "")
        Resume Next
    End Sub

    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        Dim lvwItem As ListViewItem
        For Each lvwItem In lvwFiles.Items
            lvwItem.Checked = chkAll.Checked
        Next
    End Sub

    Private Sub CmdAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdAdd.Click
        Dim lvwItem As ListViewItem
        Dim cn As Object
        Dim rs As Object

        TxtFileType.Text = Trim(TxtFileType.Text)

        If (TxtFileType.Text = "") Then
            ShowMsg("Enter a file type.", Me.Text, MessageBoxIcon.Information)
            TxtFileType.Focus()
            Exit Sub
        End If
        ' Extensions are kept without the dot, the same way LoadFromRegistry strips it from
        ' registry key names.
        If TxtFileType.Text.StartsWith(".") Then
            ShowMsg("File type must not start with '.'.", Me.Text, MessageBoxIcon.Information)
            TxtFileType.Focus()
            Exit Sub
        End If

        ' The duplicate check runs before the database is opened, so a repeated extension is never
        ' written to tblFileTypes.
        For Each lvwItem In lvwFiles.Items
            If lvwItem.Text = TxtFileType.Text Then
                ShowMsg("File type already exists.", Me.Text, MessageBoxIcon.Information)
                Exit Sub
            End If
        Next


        cn = OpenConnection(ThisApp.SchedulerDBPath, "", False)

        If IsNothing(cn) Then
            Exit Sub
        End If

        Try
        ' A dynamic cursor with pessimistic locking is opened over the whole table so that AddNew
        ' can append a row.
        rs = OpenRecordSet("Select * from tblFileTypes", cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, False)

        If Not IsNothing(rs) Then

            rs.AddNew()
            rs.Fields("File Extension").Value = TxtFileType.Text
            rs.Fields("File Description").Value = TxtFileDescription.Text
            rs.Update()
            rs.Close()

            rs = Nothing

            lvwItem = lvwFiles.Items.Add(TxtFileType.Text)
            lvwItem.SubItems.Add(TxtFileDescription.Text)
            ' New types start checked, so they are included if the dialog is confirmed.
            lvwItem.Checked = True


            ' Re-sorting moves the new row to its alphabetical place, and selecting it with
            ' EnsureVisible scrolls the list to it.
            lvwFiles.Sorting = SortOrder.Ascending
            lvwFiles.Sort()

            lvwItem.Selected = True
            lvwItem.EnsureVisible()


            TxtFileType.Text = ""
            TxtFileDescription.Text = ""

        End If

        Catch ex As Exception
            Log_Error(Me.Name, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Erl, Err.Number, Err.Description, "")
        Finally
            ' Runs whether or not the insert failed, releasing the recordset and the connection.
            CloseRecordSet(rs)
            cn.Close()
        End Try
        cn = Nothing
        GC.Collect()

    End Sub


    ''' <summary>
    ''' AStrFileTypes is both input and output: a Y (import) or N (ignore) flag, followed by either
    ''' All Files or a comma-separated extension list.
    ''' </summary>
    Public Sub GetDetails(ByRef AStrFileTypes As String)
        Dim lblnImport As Boolean
        Dim lvwItem As ListViewItem
        Dim lstrFileTypes As String

        ' Empty input means import all files. For example, NTXT,DOC gives lblnImport False and
        ' lstrFileTypes TXT,DOC.
        lstrFileTypes = CType(IIf(AStrFileTypes = "", "YAll Files", AStrFileTypes), String)
        lblnImport = CBool(Mid(lstrFileTypes, 1, 1) = "Y")

        lstrFileTypes = Mid(lstrFileTypes, 2)

        If lblnImport = True Then
            OptImport.Checked = True
        Else
            OptIgnore.Checked = True
        End If

        Cursor.Current = Windows.Forms.Cursors.WaitCursor

        SetStatus("Loading file types...")

        ' On failure the registry scan clears the list and returns False, and either that or an
        ' empty result falls back to the fixed list; saved types are added in both cases.
        If LoadFromRegistry(AStrFileTypes) = False Or lvwFiles.Items.Count = 0 Then
            LoadStandardTypes()
        End If

        LoadSavedTypes()

        ' Checking chkAll fires chkAll_CheckedChanged, which checks every row; the loop below sets
        ' the same state.
        If lstrFileTypes = "All Files" Then
            chkAll.Checked = True
        End If

        lvwFiles.Sorting = SortOrder.Ascending
        lvwFiles.Sort()

        For Each lvwItem In lvwFiles.Items
            ' Commas wrap both the list and the item so only whole entries match: for HTML,DOC,
            ' searching ,HTML,DOC, for ,HTM, fails, so HTM stays unchecked while HTML is checked.
            lvwItem.Checked = lstrFileTypes = "All Files" Or InStr("," + lstrFileTypes + ",", "," + lvwItem.Text + ",") > 0
        Next

        SetStatus("")
        Cursor.Current = Windows.Forms.Cursors.Default

        ' On Cancel the caller's string is left unchanged.
        If Me.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub

        AStrFileTypes = ""

        For Each lvwItem In lvwFiles.CheckedItems
            AStrFileTypes = AStrFileTypes + lvwItem.Text + ","
        Next

        ' Cuts the trailing comma and adds the flag in front; for example, checked DOC and TXT
        ' with Import gives YDOC,TXT. Relies on cmdOK_Click having required at least one checked
        ' row.
        AStrFileTypes = CStr(IIf(OptImport.Checked, "Y", "N") & Mid(AStrFileTypes, 1, Len(AStrFileTypes) - 1))

    End Sub

    Private Function LoadFromRegistry(ByVal AStrFileTypes As String) As Boolean
        On Error GoTo L0
        Dim lvwItem As ListViewItem
        Dim subkey As String

        Dim hklrFileTypes As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot

        Dim arrSubKeys() As String = hklrFileTypes.GetSubKeyNames

        For Each subkey In arrSubKeys
            ' Only keys starting with a dot are taken: .txt becomes the row TXT, and a dummy file
            ' name with that extension is passed to GetFileType for the description.
            If subkey Like ".*" Then
                lvwItem = lvwFiles.Items.Add(UCase(Mid(subkey, 2)))

                lvwItem.SubItems.Add(Functions.GetFileType("FileName" + subkey))
            End If
        Next subkey

        hklrFileTypes.Close()

        Cursor.Current = Windows.Forms.Cursors.Default
        LoadFromRegistry = True
        Exit Function
L0:

        Log_Error(Me.Name, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Erl, Err.Number, Err.Description, "")
        ' Clearing the partial list lets GetDetails fall back to LoadStandardTypes on an empty
        ' list; the function's result stays False.
        lvwFiles.Items.Clear()

        Cursor.Current = Windows.Forms.Cursors.Default
        Exit Function
    End Function


    Private Sub LoadStandardTypes()
        Dim lvwItem As ListViewItem

        lvwFiles.Items.Add("TXT")
        lvwFiles.Items.Add("DOC")
        lvwFiles.Items.Add("HTML")
        lvwFiles.Items.Add("HTM")
        lvwFiles.Items.Add("PPT")
        lvwFiles.Items.Add("RTF")
        lvwFiles.Items.Add("XLS")
        lvwFiles.Items.Add("CSS")
        lvwFiles.Items.Add("IMC")
        lvwFiles.Items.Add("XML")
        lvwFiles.Items.Add("MDF")
        lvwFiles.Items.Add("VSD")
        lvwFiles.Items.Add("PDF")
        lvwFiles.Items.Add("TIF")
        lvwFiles.Items.Add("TIFF")

        ' Descriptions are filled in a second pass, using the same GetFileType lookup as the
        ' registry entries.
        For Each lvwItem In lvwFiles.Items
            lvwItem.SubItems.Add(GetFileType("FileName." & lvwItem.Text))
        Next

    End Sub


    Private Sub LoadSavedTypes()
        Dim cn As Object
        Dim rs As Object

        cn = OpenConnection(ThisApp.SchedulerDBPath, "", False)

        If IsNothing(cn) Then
            Exit Sub
        End If

        rs = OpenRecordSet("Select * from tblFileTypes", cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, False)

        If Not IsNothing(rs) Then

            ' Saved rows are appended after the registry or fixed entries, and GetDetails checks
            ' them afterwards.
            While Not rs.Eof

                Dim lvwItem As ListViewItem

                lvwItem = lvwFiles.Items.Add(rs.Fields("File Extension").Value)
                lvwItem.SubItems.Add(rs.Fields("File Description").Value)
                rs.MoveNext()
            End While

            rs.Close()

            rs = Nothing

        End If

        cn.Close()
        cn = Nothing
        GC.Collect()

    End Sub


End Class
