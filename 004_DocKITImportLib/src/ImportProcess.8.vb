' Moves local folders and files into SharePoint document libraries and keeps a metadata table of
' column values. PrepareForNewLibrary finds or creates each new library and queues its top-level
' entries in GObjItems, which ImportData later uploads. CreateFields and CreateDateCols add
' columns to every library in GObjDistinctLibraries, and WriteTo_DataBaseForMetaData copies
' recordset rows into META_DATA. The routines share class-level state: the blnContinue cancel
' flag, the progress display, and the working fields StrLibName, StrDest and StrSource.
' PrepareForNewLibrary renames GObjDistinctLibraries entries to internal library names, which the
' column routines then pass straight to GetLibrary.
Imports System
Imports System.Data.SqlClient
Imports System.IO
Imports System.Windows.Forms
Imports Microsoft.SharePoint

Partial Public Class ImportProcess

#Region " Declarations "

#End Region

    Private Sub PrepareForNewLibrary()
        Dim ObjNewLib As DataDefinitions.NewLibrary
        Dim StrLibURL As String
        Dim ObjDistinctLib As DataDefinitions.DistinctLibrary
        Dim BlnLib As Boolean

        ' The progress total is one step per new library, and each library advances it once,
        ' whether or not the library could be used.
        InitProgress("Creating New Libraries...", GObjNewLibraries.Count, "Library: ", "")

        For Each ObjNewLib In GObjNewLibraries
            ' Checked once per library, so a cancel stops before the next library and leaves the
            ' libraries already done as they are.
            If blnContinue = False Then Exit Sub

            StrLibURL = ObjNewLib.Name
            SetTask(StrLibURL, "")
            ' An existing library is reused as it is, and only a missing one is created with the
            ' configured type. If creation fails, BlnLib is False, so nothing is queued for that
            ' library.
            If ChkLibExists(StrLibURL) = True Then
                BlnLib = True
            Else
                BlnLib = CreateDocumentLibrary(StrLibURL, ObjNewLib.Type)
            End If

            If BlnLib Then

                'Import the data for the newly created library
                Dim internalName As String = GetLibInternalName(StrLibURL)
                Dim strFile As String
                Dim strFolder As String

                ' Directory.GetDirectories and GetFiles list only the immediate children, so
                ' deeper content is reached later through each queued folder. Folders are queued
                ' before files.
                For Each strFolder In Directory.GetDirectories(ObjNewLib.Path)
                    ' When Bln_IsMeetingWs is set, "/1" is appended to the internal name, so the
                    ' item targets a path one level under the library.
                    GObjItems.Add(strFolder, internalName & IIf(Bln_IsMeetingWs = True, "/1", ""), StrLibURL)
                Next

                For Each strFile In Directory.GetFiles(ObjNewLib.Path)
                    GObjItems.Add(strFile, internalName & IIf(Bln_IsMeetingWs = True, "/1", ""), StrLibURL)
                Next

                ' Renames the first matching distinct-library entry to the internal name, so later
                ' loops that hand these names to GetLibrary look up the library by its internal
                ' name.
                For Each ObjDistinctLib In GObjDistinctLibraries
                    If ObjDistinctLib.Name = StrLibURL Then
                        ObjDistinctLib.Name = internalName
                        Exit For
                    End If
                Next

            End If
            ImportingProgress(Nothing, Nothing)
        Next
    End Sub

    Private Sub ImportData()
        On Error GoTo ErrorHandler
        ' With On Error GoTo plus Resume Next, a failing statement is logged and execution carries
        ' on with the next one, so one bad item does not end the whole import.
        If blnContinue = False Then Exit Sub

        ' CountDiskFiles sets the progress total and can clear blnContinue, which is why the flag
        ' is tested again straight after it.
        Dim LngTotalFiles As Integer = CountDiskFiles()
        'If no files are found to upload or if the user has chosen to exit, just return.
        If blnContinue = False Then Exit Sub

        InitProgress("Importing documents...", LngTotalFiles, "From: ", "To: ")


        ' Read once before the loop, so every upload in this run sees the same current user.
        MObj_User = _SPWeb.CurrentUser

        Dim StrError As String
        For Each Obj As DataDefinitions.Item In GObjItems
            'If the user presses "Cancel" to abort then exit
            If blnContinue = False Then Exit Sub

            StrLibName = Obj.LibraryName

            ' Each queued item reconnects to its library by internal name. If the library cannot
            ' be opened, the item is marked incomplete and logged, and no upload is attempted.
            If GetLibrary(GetLibInternalName(StrLibName), _SPList, StrError) = False Then
                strStatus = _INCOMPLETE_
                LogStatus(Str_SiteUrl & StrLibName, StrLibName & "/", "<B><Font Class='Error'>Unable to connect to the library. " & StrError & "</Font></B>", "Library", " ")
            Else
                'Initialize the collection SPFieldCollection for the specified _SPList
                InitColValidity(_SPList)

                ' Removing the site URL prefix turns the absolute destination into a path relative
                ' to the site.
                StrDest = Obj.Destination.Replace(Str_SiteUrl, "")
                StrSource = Obj.Path

                If File.Exists(StrSource) Then
                    ' A per-file copy of the overwrite setting is handed to both GetUploadFileName
                    ' and UploadFile, so this item's handling does not touch BlnOverWrite itself.
                    Dim blnOverWriteFile As Boolean = BlnOverWrite
                    ' Takes the text after the last path separator as the file name, e.g.
                    ' "C:\docs\a.txt" gives "a.txt".
                    Dim strDestination As String = GetUploadFileName(Path.GetFileName(StrSource), blnOverWriteFile)
                    UploadFile(StrSource, StrDest & "/" & strDestination, blnOverWriteFile)
                    ImportingProgress(Nothing, Nothing)
                ElseIf Directory.Exists(StrSource) Then
                    ' With BlnCreateRootFolder set, the source folder is first recreated under the
                    ' destination and its contents go inside it. Without it, the contents land
                    ' directly in the destination. If the root folder cannot be created, the item
                    ' is skipped.
                    If BlnCreateRootFolder Then
                        StrDest = StrDest & "/" & GetUploadFolderName(Path.GetFileName(StrSource))
                        If Not CreateFolder(StrSource, StrDest) Then
                            Continue For
                        End If
                    End If
                    ImportFolders(StrSource, StrDest, False)
                Else
                    strStatus = _INCOMPLETE_
                    ' The folder path is built only for the log entry, because the source is
                    ' neither an existing file nor an existing directory.
                    StrDest = StrDest & "/" & GetUploadFolderName(Path.GetFileName(StrSource))
                    LogStatus(StrSource, StrDest, "<P Class='Error'>Unable to retrieve information about the source.</P>", "Folders", " ")
                End If
            End If
        Next

        'Release ActiveX from memory
        Dim x As Object = Nothing
        System.GC.Collect()
        ImportingProgress(Nothing, Nothing)

        Exit Sub

ErrorHandler:
        Log_Error(Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        Resume Next
    End Sub

    ''' <summary>
    ''' objRs is late bound and must offer RecordCount, MoveFirst, Fields and MoveNext. Each record
    ''' becomes at most one INSERT into META_DATA through objDbConn. Any error is logged, and the
    ''' function returns False at once.
    ''' </summary>
    Private Function WriteTo_DataBaseForMetaData(ByVal objRs) As Boolean
        On Error GoTo ErrorHandler

        Cursor.Current = Cursors.AppStarting

        If objRs.recordcount > 0 Then objRs.MoveFirst()

        Dim lCount As Integer
        Dim StrCols As String
        Dim StrVals As String
        Dim StrColVal As String
        Dim StrDataType As Object
        Dim IsNullValue As Boolean


        WriteTo_DataBaseForMetaData = True
        lCount = 0

        Dim objConn As Object = objDbConn

        ' The loop runs exactly RecordCount times and calls MoveNext each time, whether or not a
        ' row is written.
        While lCount < objRs.RecordCount
            StrCols = ""
            StrVals = ""
            IsNullValue = False
            lCount = lCount + 1

            With objRs
                For Count As Integer = 0 To .Fields.Count - 1
                    If Not (IsDBNull(.Fields(Count).value)) Then

                        StrColVal = .Fields(Count).value.ToString()
                        ' The first field is always written when it is not DBNull, with no header
                        ' check. If it trims to empty, IsNullValue suppresses the whole row. If it
                        ' is DBNull, the row can still be written from the other columns.
                        If Count = 0 Then
                            If StrColVal.Trim() = "" Then IsNullValue = True Else IsNullValue = False
                            If InStr(1, StrColVal, "'") Then
                                ' Apostrophes in the first column become the token FENNODEX~DT~01
                                ' before quoting, so this value reaches the table with no
                                ' apostrophes and the doubling below finds none.
                                StrColVal = StrColVal.Replace("'", "FENNODEX~DT~01")
                                StrCols &= "[" & .Fields(Count).name.ToString & "],"
                                StrVals &= "'" & StrColVal.Replace("'", "''") & "',"
                            Else
                                StrCols &= "[" & .Fields(Count).name.ToString & "],"
                                StrVals &= "'" & StrColVal.Replace("'", "''") & "',"
                            End If
                        Else
                            ' Any other column is kept only if its trimmed, lower-cased name
                            ' matches an entry in Obj_Header.FieldNames. The list is 1-based, and
                            ' the matching Col then indexes DataTypes.
                            Dim ValidColumn As Boolean = False
                            Dim Col As Long
                            With Obj_Header
                                For Col = 1 To .FieldNames.Count
                                    If (objRs.Fields(Count).name.ToString().Trim().ToLower() = .FieldNames(Col).ToString().Trim().ToLower()) Then
                                        ValidColumn = True
                                        Exit For
                                    End If
                                Next
                            End With
                            If ValidColumn = True Then
                                Dim blnNotValid As Boolean = False
                                StrColVal = .Fields(Count).value.ToString
                                StrDataType = UCase(Obj_Header.DataTypes(Col))

                                ' Each data type is checked by its short code or its upper-cased
                                ' display name. A value that fails the check is left out of the
                                ' INSERT, but the rest of the row is still written. Types not
                                ' listed here are not checked.
                                Select Case StrDataType
                                    Case "DATETIME", UCase("Date and Time")
                                        If Not IsDate(StrColVal.Trim().Replace("#", "")) Then
                                            blnNotValid = True
                                        End If
                                    Case "NUMBER", UCase("Number")
                                        If Not IsNumeric(StrColVal.Trim()) Then
                                            blnNotValid = True
                                        ElseIf CDbl(Trim(StrColVal)) < -2147483648 Or CDbl(Trim(StrColVal)) > 2147483647 Then
                                            blnNotValid = True
                                        End If
                                    Case "TEXT", UCase("Single line of text")
                                        If StrColVal.Trim().Length() > 255 Then
                                            blnNotValid = True
                                        End If
                                    Case "SINGLE CHOICE", UCase("Choice (Drop-Down Menu/Radio Buttons)")
                                        If StrColVal.Trim().Length() > 255 Then
                                            blnNotValid = True
                                        Else
                                            ' A single-choice value may not contain ";", so "A;B"
                                            ' is dropped while "A" is kept.
                                            If StrColVal.IndexOf(";") >= 0 Then
                                                blnNotValid = True
                                            End If
                                        End If
                                    Case "URL", UCase("Hyperlink or Picture")
                                        If StrColVal.Trim().Length > 255 Then
                                            blnNotValid = True
                                        End If
                                End Select

                                ' Empty values are left out, so the column gets no value from this
                                ' INSERT.
                                If (StrColVal.Trim().Length > 0) And (blnNotValid = False) Then
                                    StrCols &= "[" & .Fields(Count).name.ToString & "],"
                                    StrVals &= "'" & StrColVal.Replace("'", "''") & "',"
                                End If
                            End If
                        End If

                    End If
                Next Count

            End With

            If (StrVals.Length > 0) And Not (IsNullValue) Then
                StrCols = Mid(StrCols, 1, StrCols.Trim().Length - 1)
                StrVals = Mid(StrVals, 1, Len(StrVals) - 1)
                objConn.Execute("INSERT INTO META_DATA (" & StrCols & ") VALUES (" & StrVals & ")")
                WriteTo_DataBaseForMetaData = True
            End If


            objRs.MoveNext()
        End While

        objConn = Nothing

        Exit Function

ErrorHandler:
        Log_Error(Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        WriteTo_DataBaseForMetaData = False
        Exit Function
    End Function

    Private Sub CreateFields()
        On Error GoTo ErrorHandler

        Dim mintTotalFriendlyNames As Integer = 0
        ' The progress total is libraries times columns. Header columns count only when
        ' Bln_AssignMData is set, and file-property columns count whenever ObjFileProp exists.
        If Bln_AssignMData = True Then mintTotalFriendlyNames = Obj_Header.FieldNames.Count
        If IsNothing(ObjFileProp) = False Then mintTotalFriendlyNames += ObjFileProp.Count

        'Progress Bar
        InitProgress("Creating columns...", GObjDistinctLibraries.Count * mintTotalFriendlyNames, "Library: ", "Column: ")

        Dim ObjDistinctLib As DataDefinitions.DistinctLibrary
        Dim ObjList As SPList
        Dim StrError As String
        Dim LnCont As Integer

        For Each ObjDistinctLib In GObjDistinctLibraries
            SetTask(ObjDistinctLib.Name, "")
            ' A library that GetLibrary cannot open gets no columns and no metadata check.
            If GetLibrary(ObjDistinctLib.Name, ObjList, StrError) Then
                'Create Columns 
                If IsNothing(Obj_Header.FieldNames) = False Then
                    For LnCont = 1 To Obj_Header.FieldNames.Count
                        ' Header fields that IsInFileProp reports are skipped here, so such a
                        ' column is created once, from its file-property definition in the next
                        ' loop.
                        If Not IsInFileProp(CType(Obj_Header.FieldNames.Item(LnCont), String)) Then
                            SetTask(ObjDistinctLib.Name, CType(Obj_Header.FieldNames.Item(LnCont), String))
                            CreateCol(ObjList, CType(Obj_Header.FieldNames.Item(LnCont), String), CType(Obj_Header.DataTypes.Item(LnCont), String), CType(Obj_Header.Mandatory.Item(LnCont), Boolean), CType(Obj_Header.OptValues.Item(LnCont), Boolean), CType(Obj_Header.FieldNames.Item(LnCont), String))
                            ImportingProgress(Nothing, Nothing)
                        End If
                    Next LnCont
                End If

                'Create FileProperties columns
                If IsNothing(ObjFileProp) = False Then
                    For Each varTemp As DataDefinitions.DocKITFileProperties In ObjFileProp
                        Dim ObjTemp As DataDefinitions.DocKITFileProperties
                        ObjTemp = varTemp
                        SetTask(ObjDistinctLib.Name, ObjTemp.SPName)
                        ' The SharePoint name is the column name, and the property name goes in
                        ' the last argument. Choice options are never requested for file-property
                        ' columns.
                        CreateCol(ObjList, ObjTemp.SPName, ObjTemp.DataType, ObjTemp.IsMandatory, False, ObjTemp.PropertyName)
                        ImportingProgress(Nothing, Nothing)
                        ObjTemp = Nothing
                    Next
                End If
                ' Runs per library only after all its columns are created, so the contents check
                ' sees the new columns.
                If Bln_AssignMData = True Then CheckMetadataContents(ObjDistinctLib.Name)
            End If
            ObjList = Nothing
        Next

        'Release ActiveX from memory
        System.GC.Collect()

        Exit Sub

ErrorHandler:
        Log_Error(Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        ' Resume Next lets an error on one library or column be logged while the remaining columns
        ' and libraries are still processed.
        Resume Next
    End Sub

    Private Sub CreateDateCols()
        'Create Date Columns (Last Modified By and Created By user)
        On Error GoTo ErrorHandler

        Dim ObjDistinctLib As DataDefinitions.DistinctLibrary
        Dim ObjList As SPList
        Dim StrError As String
        'Progress Bar
        InitProgress("Creating date columns...", GObjDistinctLibraries.Count, "Library: ", "")

        For Each ObjDistinctLib In GObjDistinctLibraries

            SetTask(ObjDistinctLib.Name, "")

            If GetLibrary(ObjDistinctLib.Name, ObjList, StrError) Then
                If Str_CreateDate <> "" And IsSame(Str_CreateDate, "Created") = False Then
                    CreateCol(ObjList, Str_CreateDate, "Date and Time", False, False, "Created Date")
                End If

                If Str_ModDate <> "" And IsSame(Str_ModDate, "Modified") = False Then
                    CreateCol(ObjList, Str_ModDate, "Date and Time", False, False, "Last Modified Date")
                End If
            End If
            ObjList = Nothing
            ' Progress advances once per library, even when the library could not be opened.
            ImportingProgress(Nothing, Nothing)
        Next

        'Release ActiveX from memory
        System.GC.Collect()

        Exit Sub

ErrorHandler:
        Log_Error(Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        Resume Next
    End Sub

End Class
