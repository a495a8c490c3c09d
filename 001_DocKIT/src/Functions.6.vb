' Helpers for a SharePoint document-import tool: string quoting and comparison, SharePoint list
' and column queries, and checks of a task's settings kept in ADO databases. The SharePoint
' queries each open their own SPSite at GlobalUrl, and they close the web and dispose the site
' before every return, including in their error handlers. IsValidMetaData reads a task's file and
' sheet from tblSchMain and its expected column names from tblSchMetaData. It then opens the
' metadata file through OpenMetadataFile and checks each expected name against the row whose first
' cell is 'path'. Quotes and IsSame are the shared building blocks for SQL literals and
' case-insensitive matches.
Imports System.IO
Imports System.Configuration.ConfigurationSettings

Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Imports Microsoft.SharePoint.Portal
Imports System.Security.Principal
Imports System.DirectoryServices
Imports System.Globalization

Imports Microsoft.SharePoint
Imports Microsoft.SharePoint.Administration
Imports Microsoft.SharePoint.WebControls
Imports Microsoft.SharePoint.WebPartPages
Imports Microsoft.SharePoint.Security

Imports System.Reflection
Imports System.Data.SqlClient
Imports System.Messaging
Imports System.Management
Imports System.IO.Compression

Partial Module Functions



    ''' <summary>
    ''' Linear scan using late-bound = on each item; an empty collection returns False.
    ''' </summary>
    Public Function IsInCln(ByVal Cln As Collection, ByVal Data As Object) As Boolean

        For Each f In Cln
            If f = Data Then
                Return True
            End If
        Next

        Return False

    End Function

    ''' <summary>
    ''' Returns True when the field count can be read; any failure is logged, shown to the user with
    ''' the list title, and gives False.
    ''' </summary>
    Public Function CanRetrieveColumns(ByVal AObJ_List As SPList) As Boolean

        On Error GoTo ErrorHandler

        Dim Cols As SPFieldCollection = AObJ_List.Fields
        Dim i As Integer = 0

        ' The value is unused; reading Count is the probe that raises the error when columns are
        ' inaccessible.
        i = Cols.Count

        Return True

ErrorHandler:

        Dim AStr_ErrDescription As String = Err.Description

        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")

        ShowMsg("Unable to retrieve column list for " & Functions.Quotes(AObJ_List.Title) & "." & vbCrLf & "Error: " & vbCrLf & AStr_ErrDescription, ThisApp.ShortName, MessageBoxIcon.Error)

        Return False

    End Function

    ''' <summary>
    ''' Builds a SQL string literal by doubling embedded apostrophes, e.g. it's becomes 'it''s'; the
    ''' queries below rely on this for task names.
    ''' </summary>
    Public Function Quotes(ByVal AData) As String
        Return "'" & Replace(CStr(AData), "'", "''") & "'"
    End Function

    ''' <summary>
    ''' Unlike Quotes, embedded double quotes are not escaped.
    ''' </summary>
    Public Function DblQuotes(ByVal AData)
        Return """" & AData & """"
    End Function

    Public Function GetUserInWeb(ByVal AObj_Web As SPWeb)
        On Error Resume Next
        Return AObj_Web.SiteUsers(System.Environment.UserDomainName & "\" & System.Environment.UserName)
    End Function

    Public Function GetLookUpInfo(ByVal AStr_ListName As String, ByVal AStr_ColName As String, ByRef AStr_RefList As String, ByRef AStr_RefCol As String) As Byte '0 -- SUCCESS, 1 --- Lookup List Not Found, 2 .. Lookup Column Not Found , 3 -- Error Getting
    Dim Obj_Site As SPSite
    Dim Obj_Web As SPWeb
    Dim Obj_List As SPList
    Dim Obj_Col As SPFieldLookup
    Dim Obj_Lst As SPList
    Dim Obj_Fld As SPField
    Dim AFound As Boolean

        On Error GoTo ErrorHandler

        ' Outputs are cleared first, so on code 1 or 3 the caller never sees values from an
        ' earlier call.
        AStr_RefList = ""
        AStr_RefCol = ""
1:
        Obj_Site = New SPSite(GlobalUrl)
        Obj_Web = Obj_Site.OpenWeb
2:
        Obj_List = Obj_Web.Lists(AStr_ListName)
3:
        ' A missing list or a non-lookup column throws here and yields code 3; RefCol starts as
        ' the internal name and is replaced by the display title only on success.
        Obj_Col = CType(Obj_List.Fields(AStr_ColName), SPFieldLookup)
        AStr_RefCol = CType(Obj_Col.LookupField, String)
        For Each Obj_Lst In Obj_Web.Lists
4:
            ' LookupList holds the GUID in braces while Guid.ToString has none, so braces are
            ' added; IsSame ignores hex-digit case.
            If IsSame("{" & CType(Obj_Lst.ID, System.Guid).ToString.Trim & "}", CStr(Obj_Col.LookupList).Trim) Then
                AStr_RefList = CStr(Obj_Lst.Title)
                For Each Obj_Fld In Obj_Lst.Fields
                    If IsSame(CStr(Obj_Fld.InternalName), CStr(Obj_Col.LookupField)) Then
                        AStr_RefCol = CStr(Obj_Fld.Title)
                        ' Cleanup is repeated before each Return because the ErrorHandler block
                        ' runs only after an error.
                        Obj_Web.Close()
                        Obj_Web = Nothing
                        Obj_Site.Dispose()
                        Return 0 'SUCCESS
                    End If
                Next
                Obj_Web.Close()
                Obj_Web = Nothing
                Obj_Site.Dispose()
                Return 2 'Lookup Column Not Found
            End If
        Next
        Obj_Web.Close()
        Obj_Web = Nothing
        Obj_Site.Dispose()
        Return 1 'Lookup List Not Found
ErrorHandler:
        ' Web may still be Nothing if the SPSite constructor or OpenWeb failed.
        If IsNothing(Obj_Web) = False Then
            Obj_Web.Close()
            Obj_Web = Nothing
        End If
        If Obj_Site IsNot Nothing Then Obj_Site.Dispose()
        Return 3 'Error Getting

    End Function

    ''' <summary>
    ''' Matches the column by display title, case-insensitively. If no title matches, the loop ends
    ''' and control falls into ErrorHandler, so "not found" also returns 255.
    ''' </summary>
    Public Function IsReadOnly(ByVal AStr_ListName As String, ByVal AStr_ColName As String) As Byte '' 0 -- Read Write, 1 - Read Only, 255 - Error Getting
    Dim Obj_Site As SPSite
    Dim Obj_Web As SPWeb
    Dim Obj_List As SPList
    Dim Obj_Col As SPField
1:
        On Error GoTo ErrorHandler
        Obj_Site = New SPSite(GlobalUrl)
        Obj_Web = Obj_Site.OpenWeb
2:
        Obj_List = Obj_Web.Lists(AStr_ListName)
3:
        For Each Obj_Col In Obj_List.Fields
            If LCase(AStr_ColName) = LCase(CStr(Obj_Col.Title)) Then
                Obj_Web.Close()
                Obj_Web = Nothing
                Obj_Site.Dispose()

                Return If(Obj_Col.ReadOnlyField, CByte(1), CByte(0))
            End If
        Next
ErrorHandler:
        If IsNothing(Obj_Web) = False Then
            Obj_Web.Close()
            Obj_Web = Nothing
        End If

        If Obj_Site IsNot Nothing Then Obj_Site.Dispose()
        Return 255
    End Function

    ''' <summary>
    ''' Culture-invariant, case-insensitive comparison; two Nothing strings compare equal.
    ''' </summary>
    Public Function IsSame(ByVal AStr_1 As String, ByVal AStr_2 As String) As Boolean
        Return String.Compare(AStr_1, AStr_2, True, CultureInfo.InvariantCulture) = 0
    End Function

    ''' <summary>
    ''' Returns the server language LCID as decimal text (e.g. "1033"), or "" after logging an
    ''' error.
    ''' </summary>
    Public Function GetLanguage() As String
    Dim Obj_Admin As SPGlobalAdmin
    Dim Obj_LangCollection As SPLanguageCollection
    Dim Obj_Lang As SPLanguage

        On Error GoTo ErrorHandler

        Obj_Admin = New SPGlobalAdmin()
        Obj_Lang = Obj_Admin.ServerLanguage

        Return Obj_Lang.LCID.ToString()

ErrorHandler:

        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")

        Return ""

    End Function

    ''' <summary>
    ''' Returns True when no metadata file is configured. Returns False when the file is missing or
    ''' unreadable or lacks a 'path' row. Otherwise returns True only if every expected column name
    ''' appears in that row.
    ''' </summary>
    Public Function IsValidMetaData(ByVal AStr_TaskName As String) As Boolean


        On Error GoTo ErrorHandler

        Dim AObj_invalidCol As Object
        Dim AFrmErr As frmColError
        Dim AMetadata As New DataDefinitions.CustomDataTypes.Metadata
        Dim AStr_ColName As String, AStr_FileName As String, AStr_ExcelWrkshtName As String
        Dim AStr_ExcelName As String
        Dim i, j As Integer, AFound As Boolean = False
        Dim AObj_Conn, AObj_Temp, AObj_Rs

        AObj_Conn = Functions.OpenConnection(ThisApp.SchedulerDBPath, "", False)

        AObj_Temp = CreateObject("ADODB.Recordset")
        AObj_Rs = CreateObject("ADODB.Recordset")
1:
        ' Cursor 2 and lock 3 are ADO adOpenDynamic and adLockOptimistic. An unknown task leaves
        ' the recordset at EOF, so the next line raises and the handler returns False.
        AObj_Temp.open("select * from tblSchMain where Sch_TaskName=" & Functions.Quotes(AStr_TaskName), AObj_Conn, 2, 3)
2:
        AStr_ExcelWrkshtName = AObj_Temp.Fields("Sch_SheetName").Value.ToString().Trim()
3:
        AStr_FileName = CStr(AObj_Temp.Fields("Sch_MetaDataFileName").Value)
4:
        AObj_Temp.close()

        ' A blank file name means the task has no metadata to check.
        If Trim(AStr_FileName) = "" Then
            AObj_Conn.Close()
            Return True
        End If
        If IO.File.Exists(AStr_FileName) = False Then
            ShowMsg("Unable to locate metadata file " & Quotes(AStr_FileName) & ". Ensure the file exists and the currently logged on user has access to the file.", ThisApp.ShortName, MessageBoxIcon.Information)
            AObj_Conn.Close()
            Return False
        End If

        ' Upper-cased extension; only used to choose the error message below.
        AStr_ExcelName = UCase(objFso.GetExtensionName(AStr_FileName))

        ' The returned object serves as the connection for the sheet query and is closed in every
        ' exit path below.
        AObj_invalidCol = OpenMetadataFile(AStr_FileName, AStr_ExcelWrkshtName, AStr_ExcelWrkshtName, False)

        If IsNothing(AObj_invalidCol) = True Then
            AObj_Conn.Close()
            Return False
        End If
7:
        AObj_Temp = OpenRecordSet("select * from tblSchMetaData where trim(Sch_TaskName)=" & Functions.Quotes(AStr_TaskName), AObj_Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic, False)
        If IsNothing(AObj_Temp) Then
            AObj_invalidCol.Close()
            AObj_invalidCol = Nothing
            Return False
        End If
        ' Five parallel 1-based collections; index n in each describes the same tblSchMetaData
        ' row.
        AMetadata.AccessField = New Collection
        AMetadata.FieldNames = New Collection
        AMetadata.DataTypes = New Collection
        AMetadata.Mandatory = New Collection
        AMetadata.OptValues = New Collection
8:
        While Not AObj_Temp.Eof
9:
            AMetadata.FieldNames.Add(Trim(AObj_Temp("M_Name").Value))
10:
            AMetadata.AccessField.Add(AObj_Temp("M_Access").value)
11:
            AMetadata.DataTypes.Add(Trim(AObj_Temp("M_Type").Value))
12:
            AMetadata.Mandatory.Add(AObj_Temp("M_Mand").Value)
13:
            AMetadata.OptValues.Add(AObj_Temp("M_OptionalVal").Value)
14:
            AObj_Temp.Movenext()
        End While
15:
        AObj_Temp.Close()
16:
        AObj_Temp = Nothing
        AObj_Conn.Close()
        AObj_Conn = Nothing
17:
        On Error Resume Next
        ' Options 3, 1, 1 are adOpenStatic, adLockReadOnly, adCmdText. F1 is the first column, so
        ' this picks the row whose first cell is 'path' in any case. Any open error is turned into
        ' a Nothing recordset.
        AObj_Rs.Open("SELECT * FROM [" & AStr_ExcelWrkshtName & "] Where lcase([F1])='path'", AObj_invalidCol, 3, 1, 1)
        If Err.Number <> 0 Then AObj_Rs = Nothing
        On Error GoTo ErrorHandler

        If IsNothing(AObj_Rs) Then
            If AStr_ExcelName = "XLS" Then
                ' Drops the first and last characters of the stored sheet name before showing it.
                ShowMsg("Unable to open metadata file " & Functions.Quotes(AStr_FileName) & ". Ensure the worksheet " & Functions.Quotes(Mid(AStr_ExcelWrkshtName, 2, Len(AStr_ExcelWrkshtName) - 2)) & " exists and the currently logged on user has access to the file.", ThisApp.ShortName, MessageBoxIcon.Information)
            Else
                ShowMsg("Unable to open metadata file " & Functions.Quotes(AStr_FileName) & ". Ensure the currently logged on user has access to the file.", ThisApp.ShortName, MessageBoxIcon.Information)
            End If

            AObj_invalidCol.Close()
            AObj_invalidCol = Nothing
            Return False
        End If

18:
        ' EOF here means the sheet has no 'path' row.
        If AObj_Rs.Eof = True Then
            ShowMsg("Unable to extract column names as metadata file is not in expected format ('Path' not available in first column).", ThisApp.ShortName, MessageBoxIcon.Information)
            AObj_invalidCol.Close()
            AObj_invalidCol = Nothing
            AObj_Rs.Close()
            AObj_Rs = Nothing

            Return False
        End If
        ' First pass stops at the first expected name missing from the current 'path' row,
        ' skipping null cells. Example: expected Title, Author against cells Path, Title gives
        ' AFound False at Author. With no expected names the loop never runs and AFound stays
        ' False.
        For i = 1 To AMetadata.FieldNames.Count
            AFound = False
            For j = 0 To AObj_Rs.Fields.Count - 1
                If IsDBNull(AObj_Rs.Fields(j).value) = False Then
                    If IsSame(Trim(AMetadata.FieldNames(i)), Trim(AObj_Rs.Fields(j).value)) Then
                        AFound = True
                        Exit For
                    End If
                End If
            Next
            If AFound = False Then
                Exit For
            End If
        Next
        If AFound = False Then
39:
            ' Second pass repeats the match over every name so the dialog lists all missing
            ' columns, not just the first.
            AFrmErr = New frmColError
40:
            With AFrmErr
41:
                .width = 450
42:
                .LblTitle.Text = "DocKIT is unable to proceed with edit. The following columns specified during task creation are not found in the specified metadata file."
43:
                .LblTitle.Height = 34
44:
                .LblNote.Visible = False
46:
                ' One-column grid whose row 0 is the header; missing names are appended as rows.
                .flxCols.FixedCols = 0
47:
                .flxCols.Cols = 1
48:
                .flxCols.Rows = 1
49:
                .flxCols.TextMatrix(0, 0) = "Column Name"
50:
                For i = 1 To AMetadata.FieldNames.Count
51:
                    AFound = False
52:
                    For j = 0 To AObj_Rs.Fields.Count - 1
53:
                        If IsDBNull(AObj_Rs.Fields(j).value) = False Then
54:
                            If IsSame(Trim(AMetadata.FieldNames(i)), Trim(AObj_Rs.Fields(j).value)) Then
55:
                                AFound = True
56:
                                Exit For
                            End If
58:
                        End If
59:
                    Next
60:
                    If AFound = False Then
                        .flxCols.AddItem(AMetadata.FieldNames(i))
                    End If
                Next
                .ShowDialog()
            End With
            ' Forces False after the dialog, since the last inner search may have left AFound
            ' True.
            AFound = False
        End If

' Shared by the normal and error paths; state 0 is ADO's closed state, so only open objects are
' closed.
CleanUp:
        If AObj_Temp IsNot Nothing Then
            If AObj_Temp.state <> 0 Then
                AObj_Temp.close()
            End If
            AObj_Temp = Nothing
        End If
        If AObj_Rs IsNot Nothing Then
            If AObj_Rs.state <> 0 Then
                AObj_Rs.close()
            End If
            AObj_Rs = Nothing
        End If
        If AObj_invalidCol IsNot Nothing Then
            AObj_invalidCol.close()
            AObj_invalidCol = Nothing
        End If
        If AObj_Conn IsNot Nothing Then
            If AObj_Conn.state <> 0 Then
                AObj_Conn.close()
            End If
            AObj_Conn = Nothing
        End If
        System.GC.Collect()
        Return AFound

ErrorHandler:
        ' Logs the loop counters i and j as context. The return value is whatever AFound held when
        ' the error occurred.
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, i & ", " & j)

        GoTo CleanUp
    End Function

    ''' <summary>
    ''' True only when tblSiteRoleInfo has no row with an empty SiteRole; also False if the
    ''' recordset cannot be opened.
    ''' </summary>
    Public Function CanSetDefaultSecurity() As Boolean

        Dim Obj_Conn As Object
        Dim Obj_Temp As Object

        Obj_Conn = Functions.OpenConnection(ThisApp.DBPath, "", False)

        Obj_Temp = Functions.OpenRecordSet("Select * from tblSiteRoleInfo Where len(SiteRole) = 0", Obj_Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, False)

        If IsNothing(Obj_Temp) = True Then
            Obj_Conn.Close()
            Return False
        End If

        CanSetDefaultSecurity = Obj_Temp.eof
        Obj_Temp.Close()
        Obj_Temp = Nothing

        Obj_Conn.Close()
        Obj_Conn = Nothing
    End Function

    ''' <summary>
    ''' Case-insensitive, trimmed search of the 1-based Header.FieldNames. Reaching Exit Function
    ''' without a match returns the default False.
    ''' </summary>
    Public Function IsField_Present(ByVal FieldName As String) As Boolean
        On Error GoTo ErrorHandler

        If IsNothing(Header.FieldNames) = True Then
            Return False
        End If

        For i As Integer = 1 To Header.FieldNames.Count
            If IsSame(FieldName.Trim, CType(Header.FieldNames.Item(i), String).Trim) Then
                Return True
            End If
        Next

        Exit Function
ErrorHandler:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, FieldName)
        ' Logs the error and continues at the following statement instead of aborting the scan.
        Resume Next
    End Function

    Public Sub SetStatus(ByVal AStrInfo As String)
        ' Writes to the first panel of frmMan's status bar, so frmMan must already exist.
        frmMan.Status.Panels.Item(0).Text = AStrInfo
    End Sub

    ''' <summary>
    ''' Returns the fallback only when the value is Nothing.
    ''' </summary>
    Public Function OnNothing(ByVal AInfo, ByVal AOnNothingData)
        If IsNothing(AInfo) = True Then
            Return AOnNothingData
        Else
            Return AInfo
        End If
    End Function

    ''' <summary>
    ''' Expects negated rules shaped "Not (" plus one character, the condition, then two closing
    ''' characters. Example: "Not ((A = 1))" takes Mid from 7 to give "A = 1))", then the last two
    ''' are cut to give "A = 1". StartsWith is case-sensitive here.
    ''' </summary>
    Public Function GetMetadataRuleDesc(ByVal AStrMetaActual As String) As String
        Dim AStr As String = AStrMetaActual
        If AStr.StartsWith("Not (") = True Then
            AStr = Mid(AStr, CInt(Len("Not (") + 2))
            AStr = Mid(AStr, 1, Len(AStr) - 2)
            AStr = "Do not import files that satisfy the following conditions: " & vbCrLf & AStr
        Else
            AStr = "Import files that satisfy the following conditions: " & vbCrLf & AStr
        End If
        Return AStr
    End Function

End Module
