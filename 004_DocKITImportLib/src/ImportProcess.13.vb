' Prepares file and folder names for upload, counts what an import will create for progress
' reporting, finds SharePoint document libraries on the current web, and builds readable texts and
' counts used by the import. Name mapping reads the shared CharMap collection: item 1 holds the
' file-mapping flags, item 2 the folder-mapping flag, items 3 and 4 the maximum file and folder
' name lengths, and items 5 onward hold find/replace pairs. Counting walks GObjItems and recurses
' through folders, and it stops as soon as blnContinue turns False. Option Compare Binary makes
' the = and InStr comparisons below case-sensitive.
Option Compare Binary

Imports Microsoft.SharePoint.Portal
Imports Microsoft.SharePoint
Imports Microsoft.SharePoint.WebControls
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.SharePoint.Administration
Imports Microsoft.SharePoint.Portal.Topology
Imports System.IO
Imports System.Net.Mail
Partial Public Class ImportProcess
#Region "Variables"

#End Region
#Region "Utilities"
    ''' <summary>
    ''' Joins the lines of a stored condition into one line, each followed by a space ("" gives "").
    ''' </summary>
    Private Function GetActualCondition(ByVal AStrCondition As String) As String
        ' Any other input, even a single line, comes back with a trailing space.
        If AStrCondition = "" Then Return ""
        Dim strCondition As String = ""
        ' For example, "A = 1" & vbNewLine & "AND B = 2" becomes "A = 1 AND B = 2 ".
        Dim strList() As String = Split(AStrCondition, vbNewLine)
        For lngCnt As Integer = 0 To UBound(strList)
            strCondition = strCondition & strList(lngCnt) & " "
        Next
        Return strCondition
    End Function
    ''' <summary>
    ''' Escapes the Jet LIKE wildcards, so "a_b" matches only itself: [ becomes [[], % becomes [%], _ becomes [_].
    ''' </summary>
    Private Function PrepareForLike(ByVal AStrText As String) As String
        ' "[" must be escaped first; done later, it would re-escape the brackets added for % and
        ' _.
        Return Replace(Replace(Replace(AStrText, "[", "[[]"), "%", "[%]"), "_", "[_]")
    End Function
    ''' <summary>
    ''' Gets the modified file name for import. maps character based on import settings.
    ''' </summary>
    ''' <param name="AStrFileName">original file name as in disk</param>
    ''' <param name="ABlnOverwrite">False - if file should be ignored, to be used when expection is mapping characters as per import settings and during import, file is found to be already existing</param>
    Private Function GetUploadFileName(ByVal AStrFileName As String, ByRef ABlnOverwrite As Boolean) As String
        Dim lStrFileName, lStrFileNameExtn As String, lInt_Cnt As Integer

        ' Without character maps (CharMap empty) the name is returned unchanged and ABlnOverwrite
        ' is left as the caller set it.
        lStrFileName = AStrFileName
        lStrFileNameExtn = ""
        ''0 - Act As Is
        ''1 - Yes to "DoInit"
        ''2 - Yes to "DoMaps"
        ''3 - Yes to "ByList"
        ''4 - Yes to "DoInit" Or "DoMaps"
        ''5 - Yes to "ByList" Or "DoMaps"

        If CharMap.Count > 0 Then
            If InStr(lStrFileName, ".") > 0 Then
                ' The extension is cut at the last dot and keeps the dot, so "a.b.txt" splits into
                ' base "a.b" and ".txt"; only the base is mapped and truncated.
                lStrFileNameExtn = Mid(lStrFileName, InStrRev(lStrFileName, "."))
                lStrFileName = Mid(lStrFileName, 1, InStrRev(lStrFileName, ".") - 1)
            End If
            If Left(CharMap.Item(1), 1) = "Y" Then
                Dim lStrTemp As String
                '1 - Yes to "DoInit"
                lStrTemp = lStrFileName
                ' Pairs start at item 5: each odd item is the text to find and the item after it
                ' is its replacement, applied in order so a later pair sees the result of earlier
                ' ones.
                For lInt_Cnt = 5 To CharMap.Count Step 2
                    lStrFileName = Replace(lStrFileName, CharMap.Item(lInt_Cnt), CharMap.Item(lInt_Cnt + 1))
                Next
                ' ABlnOverwrite is only touched when mapping really changed the name outside a
                ' conditional schedule; it becomes True only when the second character of item 1
                ' is "O".
                If Not Bln_IsCondSch AndAlso lStrFileName <> lStrTemp Then ABlnOverwrite = (Mid(CharMap.Item(1), 2, 1) = "O")
            End If
            ' Item 3 limits the whole name, so the extension's length is taken from the base's
            ' allowance: a limit of 20 with ".docx" leaves 15 characters for the base.
            If Val(CharMap.Item(3)) > 0 Then
                lStrFileName = GetTruncatedName(lStrFileName, Val(CharMap.Item(3)) - lStrFileNameExtn.Length)
            End If
        End If

        ' The extension is re-attached untouched, so mapping pairs never alter it.
        Return lStrFileName & lStrFileNameExtn
    End Function
    ''' <summary>
    ''' Maps character in foldername based on import settings.
    ''' </summary>
    Private Function GetUploadFolderName(ByVal AStrFolderName As String) As String
        Dim lStrFolderName As String, lInt_Cnt As Integer

        lStrFolderName = AStrFolderName

        If CharMap.Count > 0 Then
            ' Unlike files, the folder flag must equal "Y" exactly, and no overwrite decision is
            ' made here.
            If CharMap.Item(2) = "Y" Then
                ''2 - Yes to "DoMaps"
                For lInt_Cnt = 5 To CharMap.Count Step 2
                    lStrFolderName = Replace(lStrFolderName, CharMap.Item(lInt_Cnt), CharMap.Item(lInt_Cnt + 1))
                Next
            End If
            ' Item 4 caps the whole folder name, since a folder has no extension to keep.
            If Val(CharMap.Item(4)) > 0 Then
                lStrFolderName = GetTruncatedName(lStrFolderName, Val(CharMap.Item(4)))
            End If
        End If

        Return lStrFolderName
    End Function
    ''' <summary>
    ''' truncates filename to maxFileNameLength maintaining the extension
    ''' </summary>
    ''' <param name="fileName">filename w/ extn</param>
    ''' <param name="maxFileNameLength">length after truncation</param>
    ''' <returns>filename with truncated base and original extension</returns>
    Private Function GetTruncatedFileName(ByVal fileName As String, ByVal maxFileNameLength As Integer)
        Dim strFileName As String = fileName
        If strFileName.Length <= maxFileNameLength Then
            Return strFileName
        Else
            ' LastIndexOf finds the final dot, so only the last suffix is treated as the
            ' extension.
            Dim dotIndex As Integer = strFileName.LastIndexOf(".")
            If dotIndex = -1 Then
                ' file name has no extension
                Return GetTruncatedName(strFileName, maxFileNameLength)
            Else
                Dim Fname, ext As String
                Fname = strFileName.Substring(0, dotIndex)
                ext = strFileName.Substring(dotIndex)
                ' For example, "longname.pdf" with a limit of 8 keeps ".pdf" (4 characters) and
                ' cuts the base to "long", giving "long.pdf".
                Return GetTruncatedName(Fname, maxFileNameLength - ext.Length) & ext
            End If
        End If
    End Function
    ''' <summary>
    ''' 'Truncates name to maxNameLength
    ''' </summary>
    ''' <param name="name">Name</param>
    ''' <param name="maxNameLength">Length after truncation</param>
    ''' <returns>truncated Name</returns>
    Private Function GetTruncatedName(ByVal name As String, ByVal maxNameLength As Integer) As String
        Dim TrucatedName As String = name
        If TrucatedName.Length <= maxNameLength Then
            Return TrucatedName
        Else
            ' When the name is longer than the limit, maxNameLength must not be negative, because
            ' Substring raises an error on a negative length.
            Return TrucatedName.Substring(0, maxNameLength)
        End If
    End Function
    ''' <summary>
    ''' Counts number of files to be imported
    ''' </summary>
    Private Function CountDiskFiles() As Long
        On Error GoTo L0

        Dim lobj_Item As DataDefinitions.Item, lInt_Id As Integer

        lInt_Id = 0
        ' The progress range is the number of top-level entries, not the number of files found
        ' beneath them.
        InitProgress("Enumerating files and folders added for import....", GObjItems.Count, "Library: ", "Scanning: ")

        For Each lobj_Item In GObjItems
            ImportingProgress(lobj_Item.LibraryName, lobj_Item.Path)
            ' Counting stops early once blnContinue is cleared, and the partial count is still
            ' returned.
            If Not blnContinue Then Exit For
            ' A plain file adds one; anything else is handed to GetCount, which adds the folder
            ' and what lies beneath it.
            If IO.File.Exists(lobj_Item.Path) Then
                lInt_Id = lInt_Id + 1
            Else
                GetCount(lobj_Item.Path, lInt_Id)
            End If
            AddImportStatus("Found " & lInt_Id & " item(s).")
        Next

        Return lInt_Id

' Errors are logged and Resume Next carries on with the statement after the failing one, so the
' count may be partial.
L0:
        Log_Error(Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description)
        Resume Next
    End Function
    ''' <summary>
    ''' get the no. of files & folders to be imported
    ''' </summary>
    ''' <param name="path">folcer path</param>
    ''' <param name="AIRet">decides no. of items</param>
    Private Sub GetCount(ByVal path As String, ByRef AIRet As Integer)
        On Error GoTo L0
        ' A cleared blnContinue stops the recursion at every level, not just at the top.
        If Not blnContinue Then Exit Sub

        SetTask(Nothing, path)
        ' The folder itself counts as one item, before checking that it exists, so a missing path
        ' still adds 1.
        AIRet = AIRet + 1
        AddImportStatus("Found " & AIRet & " item(s)")
        If IO.Directory.Exists(path) Then
            ' Only files directly inside this folder are added here; deeper files are added by the
            ' recursive calls.
            AIRet = AIRet + IO.Directory.GetFiles(path).Length
            AddImportStatus("Found " & AIRet & " item(s)")
            ' Subfolders are walked when either option is set; otherwise only this folder and its
            ' own files count.
            If BlnIncludeSubFolders Or BlnIgnoreStructure Then
                Dim lStr_DirPath As String
                'for each directory
                For Each lStr_DirPath In IO.Directory.GetDirectories(path)
                    If Not blnContinue Then Exit Sub
                    GetCount(lStr_DirPath, AIRet)
                    If BlnIgnoreStructure Then
                        ' With the structure ignored, subfolders are not created, so the 1 each
                        ' recursive call added for itself is taken back. Example: a folder with 2
                        ' files and one subfolder holding 3 files counts 7, or 6 when the
                        ' structure is ignored.
                        AIRet = AIRet - 1
                    End If
                    AddImportStatus("Found " & AIRet & " item(s)")
                Next
            End If
        End If
        Exit Sub
L0:
        Log_Error(Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description)
    End Sub
    ''' <summary>
    ''' Gets the library Url
    ''' </summary>
    ''' <param name="AStrLibDisplayName">display name of library</param>
    Private Function GetLibInternalName(ByVal AStrLibDisplayName As String) As String
        On Error GoTo L0
        Dim lColl_SPLists As SPListCollection, lStr_LibRelURL As String

        lStr_LibRelURL = ""
        ' The collection is limited to document libraries, and IncludeRootFolder loads each root
        ' folder so RootFolder.Url can be read.
        lColl_SPLists = _SPWeb.GetListsOfType(SPBaseType.DocumentLibrary)
        lColl_SPLists.IncludeRootFolder = True

        ' The lookup is by the library's display title; a missing title raises an error that ends
        ' at L0.
        lStr_LibRelURL = lColl_SPLists.Item(AStrLibDisplayName).RootFolder.Url

        lColl_SPLists = Nothing
        GC.Collect()

        Return lStr_LibRelURL
' Failures are logged with the web URL and the requested name, and the caller receives "" instead
' of a URL.
L0:
        Log_Error(Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, _SPWeb.Url & ", " & AStrLibDisplayName)
        Return ""
    End Function
    ''' <summary>
    ''' Checks if the sharepoint library with the name given exists
    ''' </summary>
    ''' <param name="AStrLibDisplayName">display name of the library</param>
    Private Function ChkLibExists(ByVal AStrLibDisplayName As String) As Boolean
        'Returns True if library exists
        On Error GoTo ChkLibError
        Dim lSPList_Temp As SPList

        ' A title with no matching list raises an error here, which the handler turns into False.
        lSPList_Temp = _SPWeb.Lists.Item(AStrLibDisplayName)

        ChkLibExists = Not IsNothing(lSPList_Temp)

        Exit Function
ChkLibError:
        Return False
    End Function
    ''' <summary>
    ''' Gets the sharepoint library object for the library path passed
    ''' </summary>
    ''' <param name="AStrLibInternalName">library url</param>
    ''' <param name="ASPList">object returned</param>
    ''' <param name="AStr_Error">error message</param>
    Private Function GetLibrary(ByVal AStrLibInternalName As String, ByRef ASPList As SPList, ByRef AStr_Error As String) As Boolean
        On Error GoTo ChkLibError
        Dim lColl_SPLists As SPListCollection, lSPList_Temp As SPList

        lColl_SPLists = _SPWeb.GetListsOfType(SPBaseType.DocumentLibrary)
        lColl_SPLists.IncludeRootFolder = True

        ' Unlike GetLibInternalName, this matches on the root folder name through IsSame, and the
        ' first match wins.
        For Each lSPList_Temp In lColl_SPLists
            If IsSame(lSPList_Temp.RootFolder.Name, AStrLibInternalName) Then
                ASPList = lSPList_Temp
                GetLibrary = True

                lColl_SPLists = Nothing
                Exit Function
            End If
        Next

        ' When no library matches, the result stays False and AStr_Error explains why.
        ASPList = Nothing
        AStr_Error = "Library not found"

        lColl_SPLists = Nothing

        Exit Function
' Any SharePoint error also returns False, with the error text passed back in AStr_Error.
ChkLibError:
        lColl_SPLists = Nothing

        AStr_Error = Err.Description
        GetLibrary = False
    End Function
#End Region
#Region "Utilities"
    ''' <summary>
    ''' Gets the date condition Text
    ''' </summary>
    ''' <returns>date condition text</returns>
    Private Function GetDateConditionText() As String
        ' The text is HTML-style and uses <Br/> line breaks, so it is meant for display in markup.
        GetDateConditionText = "Import document if <Br/>"
        Dim lStr_TempCond As String = ""
        ' With neither rule enabled, the heading is dropped and only "No rule specified" is
        ' returned.
        If blnCreatedDateRule = False And blnModifiedDateRule = False Then
            GetDateConditionText = "No rule specified" : Exit Function
        End If
        If blnCreatedDateRule = True Then
            GetDateConditionText = GetDateConditionText & "File created date is <Br/>"
            If blnCreatedDateLastImport = True Then
                GetDateConditionText = GetDateConditionText & "   - not equal to created date during last import.<Br/>"
                ' The first listed option has no prefix; every later option in the same block
                ' starts with "OR ".
                lStr_TempCond = "OR "
            End If
            If blnCreatedDateSince = True Then
                GetDateConditionText = GetDateConditionText & "   - " & lStr_TempCond & "greater than equal to " & dtCreatedDateSince & ".<Br/>"
                lStr_TempCond = "OR "
            End If
            If blnCreatedDateRange = True Then _
                GetDateConditionText = GetDateConditionText & "   - " & lStr_TempCond & "greater than equal to " & dtCreatedDateRangeMin & " and less than equal to " & dtCreatedDateRangeMax & "."
            ' The AND/OR joiner between the two blocks is only written when both the created and
            ' the modified rules are active.
            If blnModifiedDateRule = True Then _
                GetDateConditionText = GetDateConditionText & "<Br/>" & IIf(blnIsAnd = True, " AND ", " OR ") & " <Br/>"
        End If
        ' The prefix is reset so that the first modified-date option starts without "OR ".
        lStr_TempCond = ""
        If blnModifiedDateRule = True Then
            GetDateConditionText = GetDateConditionText & "File last modified date is <Br/>"
            If blnModifiedDateLastImport = True Then _
                GetDateConditionText = GetDateConditionText & "  - not equal to modified date during last import.<Br/>" : lStr_TempCond = "OR "
            If blnModifiedDateLastWeek = True Then _
                GetDateConditionText = GetDateConditionText & "   - " & lStr_TempCond & "changed within this week.<Br/>" : lStr_TempCond = "OR "
            If blnModifiedDateLastMonth = True Then _
                GetDateConditionText = GetDateConditionText & "   - " & lStr_TempCond & "changed within this month.<Br/>" : lStr_TempCond = "OR "
            If blnModifiedDateRange = True Then _
                GetDateConditionText = GetDateConditionText & "   - " & lStr_TempCond & "greater than equal to " & dtModifiedDateRangeMin & " and less than equal to " & dtModifiedDateRangeMax & ".<Br/>"
        End If
    End Function
    ''' <summary>
    ''' Formats the condition text returned by field case condition
    ''' </summary>
    ''' <param name="AStr_Condition">field condition</param>
    ''' <returns>formatted condition text</returns>
    Private Function ParseForField(ByVal AStr_Condition As String) As String
        ParseForField = Replace(AStr_Condition, vbCrLf, " ")
        ' The prefix check ignores case, so "not (" is recognised as well.
        If UCase(ParseForField).StartsWith(UCase("NOT (")) Then
            ' Mid starts at position 7, skipping "NOT (" and the character after it; the next line
            ' then drops the last character. For example, "NOT ( A = 1 )" becomes "A = 1 " and is
            ' trimmed to "A = 1".
            ParseForField = Mid(ParseForField, Len("NOT (") + 2)
            ParseForField = Mid(ParseForField, 1, Len(ParseForField) - 1)
            ParseForField = "Do not import files that satisfy the following conditions: <Br/>" & Trim(ParseForField)
        Else
            ParseForField = "Import files that satisfy the following conditions: <Br/>" & Trim(ParseForField)
        End If
    End Function
    ''' <summary>
    ''' get no. of entries in permission table
    ''' </summary>
    ''' <returns>no. of security records</returns>
    Private Function GetSecurityCount() As Integer
        On Error GoTo L0
        ' The function's return value starts at 0, and each enabled option adds the row count of
        ' its own query.
        Dim rscount As Object = CreateObject("Adodb.Recordset")

        With rscount
            If Bln_ApplyListPerm Then
                If Bln_IsListCustomPer = True Then
                    If .state = adStateOpen Then .close()
                    ' Custom list permissions count distinct user and destination pairs.
                    .Open("select distinct username,strdest  from tblsecurityinfo", objDbConn, 3, 3)
                        If .recordcount > 0 Then
                            GetSecurityCount = GetSecurityCount + .recordcount
                            .close()
                        End If
                Else
                    If .state = adStateOpen Then .close()
                    ' Otherwise each security row is paired with its library permission by
                    ' comparing the trimmed permission texts, so only rows with a matching library
                    ' permission are counted.
                    .Open("select distinct tblsecurityinfo.username,tblLibPerInfo.DocLibPer,tblsecurityinfo.strDest  from tblsecurityinfo,tblLibPerInfo where trim(tblsecurityinfo.permissioninfo)=trim(tblLibPerInfo.ntfspermission)", objDbConn, 3, 3)
                        If .recordcount > 0 Then
                            GetSecurityCount = GetSecurityCount + .recordcount
                            .close()
                        End If
                End If
            End If
            If Bln_ApplySiteAreaPerm Then
                ' The earlier queries close their recordset only when rows were found, so this query
                ' first closes one left open by an earlier branch.
                If .state = adStateOpen Then .close()
                .Open("select distinct username from tblsecurityinfo", objDbConn, 3, 3)
                If .recordcount > 0 Then
                    GetSecurityCount = GetSecurityCount + .recordcount
                End If
                .close()
            End If
        End With
        rscount = Nothing
        Exit Function
L0:
        Log_Error(Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description)
        ' After an error the recordset is closed if still open, and the partial sum built so far
        ' is returned.
        If rscount IsNot Nothing AndAlso rscount.state = adStateOpen Then rscount.close()
    End Function
    ''' <summary>
    ''' Sets the Displayname for moss users
    ''' </summary>
    Private Sub SetDisplayName()

        Dim oSPSite As SPSite = Nothing
        Dim TopDBConn As SqlConnection = Nothing
        Dim iUpdCmd As SqlCommand = Nothing
        Try
            Dim sWebUrl As Object
            Dim strempUrl As String
            Dim iCnt As Integer
            Dim TopologyMgr As TopologyManager
            Dim oPortalSite As PortalSite
            Dim adminContentSiteId As Guid
            Dim strAMTopDBName As String
            ' Splitting the site URL on "/" gives the scheme, an empty piece and the host, so the
            ' first three pieces rebuild the server root followed by "/".
            sWebUrl = Split(Str_SiteUrl, "/")
            strempUrl = "" : iCnt = 0
            Do While iCnt <= 2
                strempUrl = strempUrl & sWebUrl(iCnt) & "/"
                iCnt = iCnt + 1
            Loop
            ' The site collection at the server root supplies the site ID used to select the user
            ' rows.
            oSPSite = New SPSite(strempUrl)
            adminContentSiteId = oSPSite.ID

            TopologyMgr = New TopologyManager
            oPortalSite = TopologyMgr.PortalSites(New Uri(strempUrl))

            Dim oSPGlobalAdmin As SPGlobalAdmin = New SPGlobalAdmin()
            strAMTopDBName = oPortalSite.SiteDatabase.Name.Trim
            ' The connection goes to the portal's site database on the configuration database
            ' server and uses Windows integrated security.
            TopDBConn = New SqlConnection("Server=" & oSPGlobalAdmin.ConfigDatabaseServer & ";Database=" & strAMTopDBName & ";Integrated Security=true;")
            TopDBConn.Open()
            iUpdCmd = TopDBConn.CreateCommand
            ' Users with an empty title get their login as their display title, and only within
            ' this site.
            iUpdCmd.CommandText = "UPDATe UserInfo SET tp_title=tp_Login WHERE (tp_SiteID = @SiteID) AND (tp_Title = '')"
            iUpdCmd.Parameters.Add("@SiteID", SqlDbType.UniqueIdentifier).Value = adminContentSiteId
            ' The update is skipped when the import has been cancelled, but the connection was
            ' still opened and is closed below.
            If blnContinue Then iUpdCmd.ExecuteNonQuery()
            TopDBConn.Close()
            oSPSite.Dispose()
            oSPSite = Nothing
            adminContentSiteId = Nothing
            TopologyMgr = Nothing
            oPortalSite = Nothing
            TopDBConn.Dispose()
            TopDBConn = Nothing
            iUpdCmd.Dispose()
            iUpdCmd = Nothing
        Catch ex As Exception
            Log_Error(Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, ex.ToString)
            If iUpdCmd IsNot Nothing Then iUpdCmd.Dispose()
            If TopDBConn IsNot Nothing Then TopDBConn.Dispose()
            If oSPSite IsNot Nothing Then oSPSite.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Sets the User/Group and rights on the folder on the site
    ''' </summary>
    ''' <param name="OldData">object which exist with permisions</param>
    ''' <param name="NewData">Last object to be added for permissions</param>
    Private Function SetPermissionsData(ByVal OldData As String, ByVal NewData As String) As String
        On Error GoTo L0
        Dim ItemLoop As Integer
        Dim NewDataArr
        Dim FinalStr As String = ""

        NewDataArr = Split(NewData, ",")
        For ItemLoop = 0 To UBound(NewDataArr)
            ' Presence is a substring test on OldData after trimming the new entry, so an entry
            ' found inside a longer existing one counts as already present.
            If OldData.IndexOf(NewDataArr(ItemLoop).ToString.Trim) = -1 Then
                ' The entry is appended untrimmed, and an empty OldData gives a leading comma. For
                ' example, "Read,Write" plus "Write, Full" gives "Read,Write, Full".
                OldData = OldData & "," & NewDataArr(ItemLoop)
            End If
        Next
        FinalStr = OldData

        NewDataArr = Nothing

        Return FinalStr
L0:
        Log_Error(Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description)
        Return FinalStr
    End Function

    Public Function GetSizeWithUnits(ByVal TotalSize As Double, Optional ByVal BlnUptoGB As Boolean = False) As String
        'converts the TotalSize into units

        Dim StrSizeInUnits As String = "Bytes"
        ' The comparison is strict, so exactly 1024 stays "1024 Bytes"; each step divides by 1024.
        If TotalSize > 1024 Then
            TotalSize = TotalSize / 1024
            StrSizeInUnits = "KB"
            If TotalSize > 1024 Then
                TotalSize = TotalSize / 1024
                StrSizeInUnits = "MB"
                'bln_UptoGB--------- When this is true then only
                If BlnUptoGB = True Then
                    If TotalSize > 1024 Then
                        TotalSize = TotalSize / 1024
                        StrSizeInUnits = "GB"
                    End If
                End If
            End If
        End If
        ' For example, 5,000,000 bytes becomes about 4882.81 KB, then about 4.77 MB after rounding
        ' to two decimals.
        TotalSize = Math.Round(TotalSize, 2)
        GetSizeWithUnits = CStr(TotalSize) & " " & StrSizeInUnits
        ' Left padding to 10 characters right-aligns the text, so "4.77 MB" gets three leading
        ' spaces; longer texts are not cut.
        GetSizeWithUnits = GetSizeWithUnits.PadLeft(10, Chr(32))
    End Function

#End Region
End Class
