' Handles the SharePoint side of importing local folders and files. It maps column type names to
' and from SPFieldType, and works out which metadata header columns can be written to the target
' list. It also creates libraries and folders, and uploads files through FPRPCDocument. Each
' upload takes metadata from an ADODB Meta_Data table and OLE document properties.
' Conditional-import rules filter files first, and per-task file times in Scheduler.src let later
' runs detect changes. Shared fields such as blnContinue, intItemsUploaded, strStatus and
' BlnA_ValidCols carry state between calls, and UploadFile reads BlnA_ValidCols as InitColValidity
' left it.
Imports System.Web
Imports System.IO
Imports DataDefinitions
Imports Microsoft.SharePoint
Imports Microsoft.SharePoint.Library
Imports Microsoft.SharePoint.Portal
Imports Microsoft.SharePoint.Portal.WebControls
Imports Microsoft.SharePoint.WebPartPages

Partial Public Class ImportProcess

    ''' <summary>
    ''' Accepts both the upper-case keywords and the SharePoint display names, and all three lookup
    ''' variants map to Lookup. A name matching no case falls out of the Select and returns the
    ''' enum's default zero value.
    ''' </summary>
    Private Function GetFieldType(ByVal AStrTypeName As String) As SPFieldType
        Select Case AStrTypeName
            Case "BOOLEAN", "Yes/No" : Return SPFieldType.Boolean
            Case "SINGLE CHOICE", "Choice (Drop-Down Menu/Radio Buttons)" : Return SPFieldType.Choice
            Case "MULTI CHOICE", "Choice (Checkboxes)" : Return SPFieldType.MultiChoice
            Case "NUMBER", "Number" : Return SPFieldType.Number
            Case "CURRENCY", "Currency" : Return SPFieldType.Currency
            Case "DATETIME", "Date and Time" : Return SPFieldType.DateTime
            Case "LOOKUP", "Lookup (File-Name Reference)", "Lookup (Column Value Reference)" : Return SPFieldType.Lookup
            Case "NOTE", "Multiple lines of text" : Return SPFieldType.Note
            Case "TEXT", "Single line of text" : Return SPFieldType.Text
            Case "URL", "Hyperlink or Picture" : Return SPFieldType.URL
            Case "USER", "Lookup (User Information)" : Return SPFieldType.User
        End Select
    End Function

    ''' <summary>
    ''' Does the reverse of GetFieldType, except that Lookup yields the plain "Lookup", which
    ''' GetFieldType does not accept. Types not listed return Nothing.
    ''' </summary>
    Private Function GetSPFieldType(ByVal AspFieldType As SPFieldType) As String
        Select Case AspFieldType
            Case SPFieldType.Boolean : Return "Yes/No"
            Case SPFieldType.Choice : Return "Choice (Drop-Down Menu/Radio Buttons)"
            Case SPFieldType.MultiChoice : Return "Choice (Checkboxes)"
            Case SPFieldType.Number : Return "Number"
            Case SPFieldType.Currency : Return "Currency"
            Case SPFieldType.DateTime : Return "Date and Time"
            Case SPFieldType.Lookup : Return "Lookup"
            Case SPFieldType.Note : Return "Multiple lines of text"
            Case SPFieldType.Text : Return "Single line of text"
            Case SPFieldType.URL : Return "Hyperlink or Picture"
            Case SPFieldType.User : Return "Lookup (User Information)"
        End Select
    End Function

    Private Sub CheckMetadataContents(ByVal AStr_LibraryName As String)
        ' strMetadataError is built up elsewhere and is logged once per library under "Columns"
        ' with no source URL. An empty string logs nothing.
        If strMetadataError <> "" Then LogStatus(Nothing, AStr_LibraryName, "<Font Class='Error'>" & strMetadataError & "</Font>", "Columns", " ")
    End Sub

    ''' <summary>
    ''' Finds the lookup's target list by the GUID in LookupList within the field's parent web, then
    ''' searches it for the column by internal name. Only the success result starts with "(", and
    ''' InitColValidity uses that prefix as its validity test.
    ''' </summary>
    Private Function ValidateLookUp(ByVal ALookupField As SPFieldLookup) As String
        On Error GoTo ErrHandler
        Dim LSPFld As SPField
1:      Dim LSPWeb As SPWeb = ALookupField.ParentList.ParentWeb
2:      Dim LSPLst As SPList = LSPWeb.Lists(New Guid(ALookupField.LookupList))

3:      For Each LSPFld In LSPLst.Fields
4:          If IsSame(LSPFld.InternalName, ALookupField.LookupField) Then
6:              Return "(" & LSPLst.Title & ", " & LSPFld.Title & ")"
            End If
8:
        Next
        ' Reached when the list exists but none of its fields has the referenced internal name.
        Return "<BR/><Font Class='Error'>Refers a non-existing column (" & ALookupField.LookupField & ") in " & Quotes(LSPLst.Title) & _
                "  - metadata values will not be assigned by DocKIT.</Font>"

ErrHandler:
        ' Err.Erl gives the label of the statement that failed. A failure while resolving the list
        ' by GUID (missing list or bad GUID) returns a specific message without being logged.
        If Err.Erl = 2 Then Return "<BR/><Font Class='Error'>Refers to a non-existing list - metadata values will not be assigned by DocKIT.</Font>"
        ' Any other failure is logged and reported as a generic invalid lookup. None of these
        ' messages start with "(", so the column is treated as not writable.
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name(), Err.Erl, Err.Number, Err.Description, ALookupField.Title & "[" & ALookupField.ParentList.Title & "]")
        Return "<BR/><Font Class='Error'>Invalid Lookup - metadata values will not be assigned by DocKIT.</Font>"
    End Function

    'This function checks and returns whether the headers exist in the given list, and returns these values in an array of boolean values
    Private Sub InitColValidity(ByRef ASPList As SPList)
        Dim LSPFld As SPField
        ' Errors are logged and Resume Next continues with the next statement, so a failure on one
        ' column leaves its flag as reset and the remaining headers are still checked.
        On Error GoTo ErrHandler

1:      If IsNothing(Obj_Header.FieldNames) Then Exit Sub

        Dim LStrHeader As String
        Dim LBlnFieldFound As Boolean
2:      For i As Integer = 1 To Obj_Header.FieldNames.Count
3:          BlnA_ValidCols(i) = False
4:
        Next

6:      For i As Integer = 1 To Obj_Header.FieldNames.Count
7:          LStrHeader = Obj_Header.FieldNames(i).Trim.ToLower
8:          LBlnFieldFound = False
9:          For Each LSPFld In (ASPList.Fields)
10:             If IsSame(LStrHeader, LSPFld.Title) Then
11:                 LBlnFieldFound = True
                    ' Exit For keeps LSPFld on the matched field, and the branches below read its
                    ' ReadOnlyField and Type.
                    Exit For
                End If
            Next

            If Not LBlnFieldFound Then                  'if the Header is not there in the List columns, then mark flag as False
12:             BlnA_ValidCols(i) = False
            ElseIf LSPFld.ReadOnlyField Then
                ' Read-only columns (for example calculated ones) cannot take imported values.
                BlnA_ValidCols(i) = False
            Else
                ' Only the listed types and valid lookups are marked writable; any other type
                ' falls to Case Else.
                Select Case LSPFld.Type
                    ' A lookup counts as valid only when ValidateLookUp returns the "(List,
                    ' Column)" form.
                    Case SPFieldType.Lookup
14:                     BlnA_ValidCols(i) = ValidateLookUp(DirectCast(LSPFld, SPFieldLookup)).StartsWith("(")
                    Case SPFieldType.Boolean, SPFieldType.Choice, SPFieldType.MultiChoice, SPFieldType.Number, _
                        SPFieldType.Currency, SPFieldType.DateTime, SPFieldType.Text, SPFieldType.Note, SPFieldType.URL, SPFieldType.User
15:                     BlnA_ValidCols(i) = True
                    Case Else : BlnA_ValidCols(i) = False
                End Select
            End If
        Next
17:     LSPFld = Nothing
18:     GC.Collect()
        Exit Sub

ErrHandler:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name(), Err.Erl, Err.Number, Err.Description, "")
        Resume Next
    End Sub

    'Returns True if the Library Creation was successful
    Private Function CreateDocumentLibrary(ByVal DocLibName As String, ByVal LibType As SPListTemplateType) As Boolean
        On Error GoTo ErrHandler

        ' Trial builds count libraries, folders and files against one counter. The item that
        ' brings the counter to Int_MaxCount is itself refused: with Int_MaxCount 10, the tenth
        ' call raises it from 9 to 10, clears blnContinue and creates nothing.
        If Not Bln_IsFullVersion Then
            intItemsUploaded += 1
            If intItemsUploaded >= Int_MaxCount Then blnContinue = False
        End If
        ' Exiting here leaves the function's default False.
        If Not blnContinue Then Exit Function

        ' The display name is used as both title and description.
        Dim LGuid As Guid = _SPWeb.Lists.Add(DocLibName, DocLibName, LibType)
        ' Set before the list is fetched by GUID so that the RootFolder read below is loaded with
        ' it.
        _SPWeb.Lists.IncludeRootFolder = True
        Dim LSPList As SPList = _SPWeb.Lists(LGuid)
        LSPList.EnableVersioning = True
        LSPList.OnQuickLaunch = True
        LSPList.Update()
        ' The root folder name is the URL segment SharePoint assigned, which can differ from the
        ' display name. Using it makes the logged URL point at the real library.
        DocLibName = LSPList.RootFolder.Name
        LSPList = Nothing

        LogStatus(Str_SiteUrl & DocLibName, DocLibName, "<Font Class='Done'>Created successfully.</Font>", "Library", " ")
        CreateDocumentLibrary = True
        Exit Function

ErrHandler:
        ' Any failure marks the whole run incomplete and logs the error text against the library.
        strStatus = _INCOMPLETE_
        LogStatus(Str_SiteUrl & DocLibName, DocLibName, "<Font Class='Error'>" & Err.Description & "</Font>", "Library", " ")
        Return False
    End Function

    'Creates the Folder if its not there in the Web
    'AStrSrc - complete Folder path with http or file.
    'AStrDest - The Server relative URL where the Folder existance is to be checked and if not present created under this web. This must always be a relative path
    Private Function CreateFolder(ByVal AStrSrc As String, ByVal AStrDest As String) As Boolean
        On Error GoTo ErrHandler

        Dim LStr As String
        Dim LBlnFlgErr As Boolean = False
        Dim LBlnFolderCreated As Boolean = False
        Dim srcDir As String() 'Directory contents of a Folder
        ' Records the current source and destination before any work, so progress reporting
        ' reflects this folder.
        SetTask(AStrSrc, AStrDest)

        ' Uses the same trial counter and limit rule as CreateDocumentLibrary.
        If Not Bln_IsFullVersion Then
            intItemsUploaded += 1
            If intItemsUploaded >= Int_MaxCount Then blnContinue = False
        End If
        If Not blnContinue Then Return False

        ' An existing folder gets an info message and skips creation; otherwise control jumps to
        ' the creation block.
        If _SPWeb.GetFolder(AStrDest).Exists Then LStr = "<Font Class='Info'>Folder Already Exists.</Font>" Else GoTo CreateFolder
        GoTo SkipCreateFolder
CreateFolder:
        ' The flag is True only while Folders.Add runs, so ErrHandler records errors only from
        ' creation and silently resumes past others.
        LBlnFolderCreated = True
        _SPWeb.Folders.Add(AStrDest)
        ' LStr is non-empty here only when ErrHandler has just put a creation error into it after
        ' Folders.Add failed. In that case the run is marked incomplete instead of reporting
        ' success.
        If LStr = "" Then LStr = "<Font Class='Done'>Folder created successfully.</Font>" Else strStatus = _INCOMPLETE_
SkipCreateFolder:
        LBlnFolderCreated = False

        ' From here on errors no longer jump to ErrHandler; Err is checked inline instead.
        On Error Resume Next
        ' Reading the subfolders checks that the source folder is accessible. A failure adds the
        ' error to the status and makes the function return False.
        srcDir = System.IO.Directory.GetDirectories(AStrSrc)
        If Err.Number <> 0 Then LBlnFlgErr = True : strStatus = _INCOMPLETE_ : LStr = LStr & " <P Class='Error'>" & Err.Description & "</P>"
        LogStatus(AStrSrc, AStrDest, LStr, "Folders", " ")
        GC.Collect()
        ' Returns False when creation failed or the source could not be read, and True otherwise,
        ' including when the folder already existed.
        Return Not LBlnFlgErr

ErrHandler:
        If LBlnFolderCreated Then Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name(), Err.Erl, Err.Number, Err.Description, "") : LStr = "<Font Class='Error'>" & Err.Description & "</Font>" : LBlnFlgErr = True
        Resume Next
    End Function

    'Uploads a File from the local (File:\\) folder.
    'We try to extract the values from the Meta Data file only after ensuring that the file is being uploaded.
    Private Sub UploadFile(ByVal AStrSrcFile As String, ByVal AStrDestFile As String, ByVal ABlnOverWrite As Boolean)
        ' The gates run in order: stop flag, conditional rules, trial limit, then CanUpload.
        ' Because the rules come first, files they exclude do not use up the trial count.
        If Not blnContinue Then Exit Sub

        'Set the current task as the file is being uploaded
        SetTask(AStrSrcFile, AStrDestFile)

        'Ensure whether the file should be uploaded as per the Upload specific conditions
        If Not IsConditionsSatisfied(AStrSrcFile, AStrDestFile) Then Exit Sub

        'Ensure whether the Upload limit is reached
        If IsLimitReached() Then Exit Sub

        'Ensure that the file can be uploaded
        Dim DspExt As String
        If Not CanUpload(AStrSrcFile, AStrDestFile, ABlnOverWrite, DspExt) Then Exit Sub

        'Create a reference to the file that is being uploaded
        Dim UpFile As New FPRPCDocument(AStrDestFile)
        ' Both times default to the upload moment. They take the source file's UTC times only when
        ' the options equal "Created" and "Modified".
        UpFile.CreatedDate = DateTime.UtcNow
        UpFile.ModifiedDate = DateTime.UtcNow
        If IsSame(Str_CreateDate, "Created") Then UpFile.CreatedDate = File.GetCreationTimeUtc(AStrSrcFile)
        If IsSame(Str_ModDate, "Modified") Then UpFile.ModifiedDate = File.GetLastWriteTimeUtc(AStrSrcFile)

        'Assign the metadata values to the file
        If Bln_AssignMData Then
            ' Collects the names of valid columns left unassigned because their metadata cell was
            ' empty.
            Dim LStrColVal As String = ""
            Try
                Dim LObjRs, LObjCmd As Object
                LObjRs = CreateObject("ADODB.RecordSet")
                LObjCmd = CreateObject("ADODB.Command")
                LObjCmd.ActiveConnection = objDbConn
                LObjCmd.CommandText = "select * from Meta_Data where F1=?"
                ' The ADO constants are 202 for adVarWChar and 1 for adParamInput. Math.Max keeps
                ' the declared size at least 1 when the path is empty.
                LObjCmd.Parameters.Append(LObjCmd.CreateParameter("F1", 202, 1, Math.Max(Len(AStrSrcFile), 1), AStrSrcFile))
                ' The constants 0 and 1 open a forward-only, read-only recordset, which is enough
                ' for one pass over the row.
                LObjRs.Open(LObjCmd, Type.Missing, 0, 1)

                ' A file with no Meta_Data row is still uploaded; only a note is added to its
                ' status.
                If LObjRs.Eof Then
                    DspExt = DspExt & " <Br/><Br/><Font Class='Error'>The column values could not be assigned for this file since there was no corresponding entry in the external metadata file</Font>"
                Else
                    'Assign Metadata values
                    For i As Integer = 1 To LObjRs.Fields.Count - 1
                        ' Field 0 is F1, the source path, so values start at index 1. Field i is
                        ' taken to line up with Obj_Header.FieldNames(i) and BlnA_ValidCols(i).
                        ' Columns that IsInFileProp reports are skipped here.
                        If BlnA_ValidCols(i) AndAlso Not IsInFileProp(Obj_Header.FieldNames(i)) Then
                            ' Null and empty cells are treated alike and listed as unassigned.
                            If IsDBNull(LObjRs.fields(i).value) Then
                                LStrColVal = LStrColVal & "<Br/>&nbsp; &nbsp; - " & Obj_Header.FieldNames(i)
                            ElseIf LObjRs.fields(i).value.ToString = "" Then
                                LStrColVal = LStrColVal & "<Br/>&nbsp; &nbsp; - " & Obj_Header.FieldNames(i)
                            Else 'If everything goes fine assign the values and properties to the object
                                Dim LspFld As SPField = GetField(_SPList, Obj_Header.FieldNames(i))
                                ' LStrMCSep is shared with the file-property pass, which sets it
                                ' to LStrFileMCSep, so it is set again before every metadata
                                ' assignment.
                                LStrMCSep = ";" 'File MC Separator for Meta_Data file is ";"
                                AssignProperty(UpFile, LspFld, LObjRs(i).Value, DspExt, Obj_Header.DataTypes(i))
                            End If
                        End If
                    Next

                    If LStrColVal <> "" Then
                        DspExt = DspExt & "<Br/><Br/><Font Class='Error'>The metadata was not assigned for the following field(s): " & LStrColVal & _
                            "<Br/>since the metadata values may have been left blank or ignored while extracting metadata values.</Font>"
                    End If
                End If
                LObjRs.close()
                LObjRs = Nothing
            Catch ex As Exception
                ' A metadata failure marks the run incomplete, but the file is still uploaded
                ' without those values.
                strStatus = _INCOMPLETE_
                DspExt = DspExt & " <P Class='Error'>Error in retrieving metadata values." & ex.Message & "</P>"
                Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name(), "Metadata", Err.Number, ex.Message, AStrSrcFile)
            End Try
        End If

        'Assign the File-System properties if required.
        If Not IsNothing(ObjFileProp) Then
            ' Office status is judged by extension alone, so only .doc, .xls and .ppt count; for
            ' example, .docx does not.
            Dim BlnIsOffice As Boolean = LCase(AStrSrcFile).EndsWith(".doc") Or LCase(AStrSrcFile).EndsWith(".xls") Or LCase(AStrSrcFile).EndsWith(".ppt")
            Dim DspColVal As String = ""
            Dim BlnCanAssign As Boolean
            Try
                Dim Obj As DSOFile.OleDocumentPropertiesClass
                Obj = New DSOFile.OleDocumentPropertiesClass
                ' The document is opened read-only, and it is closed below without saving.
                Obj.Open(AStrSrcFile, True, DSOFile.dsoFileOpenOptions.dsoOptionDefault)

                Dim LStrProp As String

                DspColVal = ""

                ' FP.PropertyName selects the document property and FP.SPName names the list
                ' column that receives it.
                For Each FP As DocKITFileProperties In ObjFileProp
                    Select Case FP.PropertyName
                        Case "Manager", "Company"            'these 2 properties can be assigned only for office documents
                            BlnCanAssign = BlnIsOffice
                        Case Else                            'other properties can be assigned for any file
                            BlnCanAssign = True
                    End Select

                    If BlnCanAssign Then                        'If the file is office document then only assign the value to the file
                        Dim LspFld As SPField = GetField(_SPList, FP.SPName)

                        ' A property whose target column is missing from the list is skipped
                        ' without any message.
                        If Not IsNothing(LspFld) Then
                            Select Case FP.PropertyName
                                Case "Title" : LStrProp = Obj.SummaryProperties.Title
                                Case "Subject" : LStrProp = Obj.SummaryProperties.Subject
                                Case "Author" : LStrProp = Obj.SummaryProperties.Author
                                Case "Category" : LStrProp = Obj.SummaryProperties.Category
                                Case "Keywords" : LStrProp = Obj.SummaryProperties.Keywords
                                Case "Comments" : LStrProp = Obj.SummaryProperties.Comments
                                Case "Manager" : LStrProp = Obj.SummaryProperties.Manager
                                Case "Company" : LStrProp = Obj.SummaryProperties.Company
                            End Select
                            LStrMCSep = LStrFileMCSep
                            ' Empty property values are listed in the status rather than written
                            ' to the file.
                            If LStrProp = "" Then
                                DspColVal = DspColVal & "<Br/>&nbsp; &nbsp; - " & FP.PropertyName
                            Else
                                AssignProperty(UpFile, LspFld, LStrProp, DspExt, FP.DataType)
                            End If
                        End If
                    End If
                Next

                If DspColVal <> "" Then
                    DspExt = DspExt & "<Br/><Br/><Font Class='Error'>The metadata was not assigned for the following field(s): " & DspColVal & _
                        "<Br/>since the file property values may have been left blank or could not be retrieved.</Font>"
                End If

                Obj.Close(False)
                Obj = Nothing

            Catch ex As Exception
                ' Unlike the metadata pass, a failure here does not mark the run incomplete.
                DspExt = DspExt & " <P Class='Error'>Unable to retrieve file system properties. The sepcefic error is: " & ex.Message & "</P>"
                Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name(), "Retrieving file properties", Err.Number, ex.Message, AStrSrcFile)
            End Try
        End If

        'Open the File Stream and read the contents of the file
        Dim LStrm As System.IO.FileStream
        ' FileLength stays 0 if the source cannot be opened.
        Dim FileLength As Int64
        Try
            Try
                LStrm = System.IO.File.OpenRead(AStrSrcFile)
                FileLength = LStrm.Length
                ' The open stream becomes the upload content and is closed only after Upload
                ' returns.
                UpFile.Content = LStrm
            Catch ex As Exception
                strStatus = _INCOMPLETE_
                Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name(), "Reading Source File", Err.Number, ex.Message, AStrSrcFile)
                ' A read failure logs its own status line. Content then stays unset and the check
                ' below returns early, so the file is not logged a second time at the end.
                LogStatus(AStrSrcFile, AStrDestFile, ex.Message, "Files", "")
            End Try

            'If for some reason the File Content is not there; then return from this function
            If IsNothing(UpFile.Content) Then Return

            'Update the File in the Server
            UpFile.Upload(Bln_IsArea)
            LStrm.Close()
            LStrm = Nothing

            'If the met-Data is assigned and adding a file is successful then check whether the Check-Out Option is selected
            If Bln_IsCondSch Then UpdateFileTimes(AStrSrcFile)
            ' Checks out only when the file is not already checked out. A checkout failure is
            ' noted in the status but does not mark the run incomplete.
            If Bln_IsCheckOut Then
                Try
                    Dim LSPFile As SPFile = _SPWeb.GetFile(AStrDestFile)
                    If LSPFile.CheckOutStatus = SPFile.SPCheckOutStatus.None Then LSPFile.CheckOut()
                Catch ex As Exception
                    DspExt = DspExt & " <P Class='Error'>Error in checking out the document." & ex.Message & "</P>"
                    Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name(), "Checkout", Err.Number, ex.Message, AStrSrcFile)
                End Try
            End If
        Catch ex As Exception
            ' An upload failure replaces DspExt outright, so earlier metadata notes are dropped
            ' from this file's status.
            DspExt = ex.Message
            strStatus = _INCOMPLETE_
            Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name(), "Uploading document", Err.Number, ex.Message, AStrSrcFile)
        End Try

        ' Every path that reaches this point writes exactly one status line per file, with its
        ' size.
        LogStatus(AStrSrcFile, AStrDestFile, DspExt, "Files", GetSizeWithUnits(FileLength, False))
        GC.Collect()
    End Sub

    'Returns True when the file passes the conditional-import rules: the file-type filter, the created and
    'modified date rules (joined by And/Or) and the metadata condition. A file left out is logged as ignored.
    Private Function IsConditionsSatisfied(ByVal AStrSrcFile As String, ByVal AStrDestFile As String) As Boolean
        ' With neither conditional nor metadata rules active, every file passes.
        If Not Bln_ConditionApplied And Not Bln_MDataConditionApplied Then Return True
        Dim LBlnOk As Boolean = True
        Try
            If Str_FileTypes <> "" Then
                ' Both sides are wrapped in commas so that only whole extensions match. With
                ' "doc,PDF" and a.pdf, ",PDF," is found in ",DOC,PDF,". A file without an
                ' extension searches for ",," and matches only an empty entry.
                Dim LBlnFound As Boolean = (Str_FileTypes = "All Files") Or InStr("," & UCase(Str_FileTypes) & ",", "," & UCase(Mid(Path.GetExtension(AStrSrcFile), 2)) & ",") > 0
                ' BlnIncludeSelectedFileTypes chooses include or exclude mode. A found extension
                ' with the flag False fails the file.
                LBlnOk = (LBlnFound = BlnIncludeSelectedFileTypes)
            End If

            If LBlnOk And (blnCreatedDateRule Or blnModifiedDateRule) Then
                Dim LDtCreated As DateTime = File.GetCreationTime(AStrSrcFile)
                Dim LDtModified As DateTime = File.GetLastWriteTime(AStrSrcFile)
                Dim LBlnCreated, LBlnModified As Boolean
                ' A file with no stored row counts as changed for whichever last-import rules are
                ' on.
                If blnCreatedDateLastImport Or blnModifiedDateLastImport Then
                    'Times recorded by UpdateFileTimes at the last import of this task; no row means never imported
                    Dim LObjCn As Object = OpenConnection(Str_DbPath & "\Scheduler.src")
                    Dim LObjRs As Object = OpenFileTimes(LObjCn, AStrSrcFile, 0, 1)
                    If LObjRs.Eof Then
                        LBlnCreated = blnCreatedDateLastImport
                        LBlnModified = blnModifiedDateLastImport
                    Else
                        ' Times are compared as yyyyMMddHHmmss strings, so differences below one
                        ' second are ignored. A null stored value counts as changed.
                        LBlnCreated = blnCreatedDateLastImport AndAlso (IsDBNull(LObjRs("Bp_CreatedDate").Value) OrElse Format(CDate(LObjRs("Bp_CreatedDate").Value), "yyyyMMddHHmmss") <> Format(LDtCreated, "yyyyMMddHHmmss"))
                        LBlnModified = blnModifiedDateLastImport AndAlso (IsDBNull(LObjRs("Bp_LMD").Value) OrElse Format(CDate(LObjRs("Bp_LMD").Value), "yyyyMMddHHmmss") <> Format(LDtModified, "yyyyMMddHHmmss"))
                    End If
                    LObjRs.Close()
                    LObjCn.Close()
                End If
                ' Each enabled sub-rule can only set its flag to True, so the sub-rules within the
                ' created group, and within the modified group, combine with Or.
                If blnCreatedDateSince AndAlso LDtCreated.Date >= dtCreatedDateSince.Date Then LBlnCreated = True
                If blnCreatedDateRange AndAlso LDtCreated.Date >= dtCreatedDateRangeMin.Date AndAlso LDtCreated.Date <= dtCreatedDateRangeMax.Date Then LBlnCreated = True
                ' Today is midnight, so the window starts at midnight seven days back. A file
                ' modified seven days ago at noon still passes.
                If blnModifiedDateLastWeek AndAlso LDtModified >= Today.AddDays(-7) Then LBlnModified = True
                If blnModifiedDateLastMonth AndAlso LDtModified >= Today.AddMonths(-1) Then LBlnModified = True
                If blnModifiedDateRange AndAlso LDtModified.Date >= dtModifiedDateRangeMin.Date AndAlso LDtModified.Date <= dtModifiedDateRangeMax.Date Then LBlnModified = True

                ' When both date rules are active, blnIsAnd decides whether both must hold or
                ' either is enough. Otherwise the active rule decides alone.
                If blnCreatedDateRule And blnModifiedDateRule Then
                    LBlnOk = IIf(blnIsAnd, LBlnCreated And LBlnModified, LBlnCreated Or LBlnModified)
                Else
                    LBlnOk = IIf(blnCreatedDateRule, LBlnCreated, LBlnModified)
                End If
            End If

            ' The metadata condition is evaluated only for files that passed the earlier rules.
            If LBlnOk And Bln_MDataConditionApplied Then
                Dim LObjRs As Object = CreateObject("ADODB.Recordset")
                Dim LObjCmd As Object = CreateObject("ADODB.Command")
                LObjCmd.ActiveConnection = objDbConn
                ' Str_MDataConditionsForQuery is inserted into the SQL as text; only F1 is passed
                ' as a parameter.
                LObjCmd.CommandText = "select F1 from META_DATA where F1=? and (" & Str_MDataConditionsForQuery & ")"
                LObjCmd.Parameters.Append(LObjCmd.CreateParameter("F1", 202, 1, Math.Max(Len(AStrSrcFile), 1), AStrSrcFile))
                LObjRs.Open(LObjCmd, Type.Missing, 0, 1)
                ' The file passes only if its own Meta_Data row meets the condition.
                LBlnOk = Not LObjRs.Eof
                LObjRs.Close()
            End If
        Catch ex As Exception
            ' Any error while evaluating the rules excludes the file.
            LBlnOk = False
            Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name(), "Conditions", Err.Number, ex.Message, AStrSrcFile)
        End Try

        ' An excluded file gets a single "Ignored" status line here, and UploadFile then exits
        ' without logging it again.
        If Not LBlnOk Then LogStatus(AStrSrcFile, AStrDestFile, "<Font Class='Error'>Ignored: Does not satisfy specified condition.</Font>", "Files", " ")
        Return LBlnOk
    End Function

    'Opens the task's tblSchBackUp row for the file (none when it was never imported).
    Private Function OpenFileTimes(ByVal ACn As Object, ByVal AStrSrcFile As String, ByVal ACursor As Integer, ByVal ALock As Integer) As Object
        Dim LObjRs As Object = CreateObject("ADODB.Recordset")
        Dim LObjCmd As Object = CreateObject("ADODB.Command")
        LObjCmd.ActiveConnection = ACn
        ' Rows are keyed by task name and source path, so each task keeps its own times for the
        ' same file.
        LObjCmd.CommandText = "select * from tblSchBackUp where Sch_TaskName=? and Bp_FileName=?"
        LObjCmd.Parameters.Append(LObjCmd.CreateParameter("T", 202, 1, Math.Max(Len(Str_TaskName), 1), Str_TaskName))
        LObjCmd.Parameters.Append(LObjCmd.CreateParameter("F", 202, 1, Math.Max(Len(AStrSrcFile), 1), AStrSrcFile))
        ' Callers choose the cursor and lock. The values 0 and 1 give a forward-only read; 2 and 3
        ' give a dynamic, optimistically locked update. The caller must close the recordset.
        LObjRs.Open(LObjCmd, Type.Missing, ACursor, ALock)
        Return LObjRs
    End Function

    'Records the file's created and last modified times for this task in tblSchBackUp of Scheduler.src,
    'where the "changed from the last import" rules read them.
    Private Sub UpdateFileTimes(ByVal AStrSrcFile As String)
        Try
            Dim LObjCn As Object = OpenConnection(Str_DbPath & "\Scheduler.src")
            Dim LObjRs As Object = OpenFileTimes(LObjCn, AStrSrcFile, 2, 3)
            ' A file imported for the first time gets a new row carrying the task and path keys.
            If LObjRs.Eof Then
                LObjRs.AddNew()
                LObjRs("Sch_TaskName").Value = Str_TaskName
                LObjRs("Bp_FileName").Value = AStrSrcFile
            End If
            ' Local times are stored, matching the local times IsConditionsSatisfied compares them
            ' with.
            LObjRs("Bp_LMD").Value = File.GetLastWriteTime(AStrSrcFile)
            LObjRs("Bp_CreatedDate").Value = File.GetCreationTime(AStrSrcFile)
            LObjRs.Update()
            LObjRs.Close()
            LObjCn.Close()
        Catch ex As Exception
            ' A failure here is only logged; the completed upload is unaffected.
            Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name(), "tblSchBackUp", Err.Number, ex.Message, AStrSrcFile)
        End Try
    End Sub

    'Counts the file against the evaluation limit as CreateFolder does; True when Int_MaxCount is reached.
    Private Function IsLimitReached() As Boolean
        ' Like the other limit checks, the file that raises the counter to Int_MaxCount is not
        ' uploaded. With Int_MaxCount 5, four items go through.
        If Not Bln_IsFullVersion Then
            intItemsUploaded += 1
            If intItemsUploaded >= Int_MaxCount Then blnContinue = False
        End If
        Return Not blnContinue
    End Function

    'Returns the field of the list whose title is AStrTitle, or Nothing.
    Private Function GetField(ByVal ASPList As SPList, ByVal AStrTitle As String) As SPField
        Dim LSPFld As SPField
        For Each LSPFld In ASPList.Fields
            ' Returns the first field whose title matches, with AStrTitle trimmed first. Matching
            ' is by title, not internal name.
            If IsSame(LSPFld.Title, Trim(AStrTitle)) Then Return LSPFld
        Next
        Return Nothing
    End Function
End Class
