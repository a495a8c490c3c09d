' Converts raw metadata values into SharePoint field values and decides whether an existing
' destination file may be replaced before an upload. AssignProperty reshapes a value by field
' type: dates go to site local time, choices are registered through AddChoice, multi-choice values
' become ";#"-delimited text, and lookups and users become item or user IDs. It then adds the
' value to the document's MetadataValues and appends HTML error paragraphs to the caller's string.
' CanUpload inspects the file at the destination and, according to the overwrite flag and the
' class-level check-out flags, deletes it, checks it in, undoes its check-out or logs why it is
' ignored. Both methods work through the shared _SPWeb, which AssignProperty's error handler
' replaces with a freshly opened web, so later calls use a new object.
Imports Microsoft.VisualBasic
Imports System
Imports System.io
Imports System.data.sqlclient
Imports System.Drawing
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports System.security

Imports System.Security.Permissions
Imports System.Security.Principal
Imports System.Security.AccessControl


Imports System.Xml.Xpath
Imports System.Xml.XPath.XPathNavigator

Imports Microsoft.SharePoint
Imports Microsoft.SharePoint.Administration


Partial Public Class ImportProcess
#Region "private datamember for class"

#End Region

#Region "global Function to assign Property, checkowncheckin process"

#Region "Modified on 05/10/2008"

#Region "Function: AssignProperty"
    ''' <summary>
    ''' Function used to assign a property value to a specified property field name.
    ''' </summary>
    ''' <param name="Document">Document to assign value</param>
    ''' <param name="AField">Field to assign</param>
    ''' <param name="AObjValue">Value to assign</param>
    ''' <param name="AStrError">Error variable to assign error if any</param>
    ''' <remarks>Converts the value to the field's type and adds it to the document's metadata values.
    ''' </remarks>
    Private Sub AssignProperty(ByRef Document As FPRPCDocument, ByVal AField As SPField, ByVal AObjValue As Object, ByRef AStrError As String, ByVal AstrDataTypeFromMData As String)
        ' The labelled statements let Err.Erl report which statement failed, so the handler can
        ' both log the position and treat the GetItemById failure differently.
        On Error GoTo ErrHandler

        Dim LStrFieldName As String = AField.InternalName.ToString
        ' Field types not listed here, such as text or number, reach the final Add with the value
        ' unchanged.
        Select Case AField.Type
            Case SPFieldType.DateTime
                ' CDate treats an unspecified time as server-local, so with the server at UTC+2
                ' and the site at UTC-5, "10:00" becomes 08:00 UTC and is stored as 03:00.
                AObjValue = CDate(AObjValue).ToUniversalTime()
                AObjValue = _SPWeb.RegionalSettings.TimeZone.UTCToLocalTime(AObjValue)
            ' The single value is wrapped in a one-element array so AddChoice can register it
            ' among the field's choices; the value itself is stored unchanged.
            Case SPFieldType.Choice
                Dim LStrChoices() As String
                ReDim LStrChoices(0)
1:              LStrChoices(0) = AObjValue.ToString()
2:              Dim LobjFldChoice As SPFieldChoice = CType(AField, SPFieldChoice)
3:              AddChoice(LobjFldChoice, LStrChoices)
5:              LStrChoices = Nothing
6:              LobjFldChoice = Nothing
7:              System.GC.Collect()
            ' With the separator written as S, "ASBS" splits into A, B and an empty part for
            ' AddChoice, then becomes "A;B;", is trimmed of its final ";" to "A;B", and is stored
            ' as ";#A;#B;#".
            Case SPFieldType.MultiChoice
8:              Dim LStrChoices() As String = Split(AObjValue.ToString, LStrMCSep)
9:              Dim LobjFldChoice As SPFieldMultiChoice = CType(AField, SPFieldMultiChoice)
10:             AddChoice(LobjFldChoice, LStrChoices)

11:             AObjValue = AObjValue.ToString.Replace(LStrMCSep, ";")
12:             Dim LStrTempValueString As String = CStr(IIf(AObjValue.ToString.Trim.EndsWith(";"), Mid(AObjValue.ToString.Trim, 1, Math.Max(0, AObjValue.ToString.Trim.Length - 1)), AObjValue.ToString.Trim))
13:             AObjValue = ";#" & (LStrTempValueString).Replace(";", ";#") & ";#"
14:             LStrChoices = Nothing
15:             LobjFldChoice = Nothing
16:             System.GC.Collect()
            ' The lookup list is found by the GUID held on the field, and the value is resolved to
            ' an item ID in one of two ways, chosen by the data type named in the metadata file.
            Case SPFieldType.Lookup
17:             Dim LObjFldLookup As SPFieldLookup = CType(AField, SPFieldLookup)
18:             Dim LStrLookupField As String = LObjFldLookup.LookupField
19:             Dim LStrLookupValue As String = AObjValue.ToString
20:             _SPWeb.Lists.IncludeRootFolder = True
21:             Dim LObjLookupSPList As SPList = _SPWeb.Lists(New Guid(LObjFldLookup.LookupList))
                ' In file-name reference mode a numeric value is taken as an item ID and verified;
                ' any other value is taken as a file name inside the lookup list's root folder.
                If AstrDataTypeFromMData = "Lookup (File-Name Reference)" Then
                    'Code is written to check weather the value is same as folderId/FileName.
                    'If the value is like that,handle the case.
                    If Not IsNothing(LObjLookupSPList) Then
                        ' For "12", Val gives 12 and GetItemById(12) is tried; if that item is
                        ' missing the call throws, and the handler resumes at the Nothing check,
                        ' which reports the missing item.
                        If IsNumeric(AObjValue) Then
22:                         Dim LObjLookupSPListItem As SPListItem = LObjLookupSPList.GetItemById(Val(AObjValue))
                            If Not IsNothing(LObjLookupSPListItem) Then
23:                             AObjValue = Val(AObjValue)
                                LObjLookupSPListItem = Nothing
                            Else
                                ' The value stays as written in the metadata file and is still
                                ' passed to the final Add.
                                AStrError = AStrError & " <P Class='Error'>Error in assigning metadata value to &quot;" & AField.Title & "&quot;.  The reference item specified in the external metadata file does not exist in the lookup list. </p>"
                                Err.Clear()
                            End If
                        Else
24:                         Dim LObjFile As SPFile = _SPWeb.GetFile(LObjLookupSPList.RootFolder.Name & "/" & AObjValue)
25:                         If LObjFile.Exists Then
                                ' The path is built as the root folder name, "/", then the value,
                                ' for example "Docs/report.pdf", relative to the web.
                                Dim LObjItem As SPListItem = LObjFile.Item
26:                             AObjValue = LObjItem("ID")
                            Else
                                AStrError = AStrError & " <P Class='Error'>Error in assigning metadata value to &quot;" & AField.Title & "&quot;.  The reference item specified in the external metadata file does not exist in the lookup list. </p>"
                                Err.Clear()
                            End If
                        End If
                    End If
                Else
27:                 Dim LIntLookupListItemId As Integer = GetFileUniId(LObjLookupSPList, LStrLookupField, LStrLookupValue)
                    ' A result of 0 is treated as "no item whose lookup field matches the value".
                    If LIntLookupListItemId <> 0 Then
28:                     AObjValue = LIntLookupListItemId
                    Else
                        AStrError = AStrError & " <p Class='Error'>Error in assigning metadata value to &quot;" & AField.Title & "&quot;. There is no item in the lookup list with the value specified in the external metadata file. </p>"
                    End If
                End If

            ' The user is resolved according to the field's lookup column, compared in upper case.
            Case SPFieldType.User
29:             Select Case UCase(CType(CType(AField, SPFieldUser), SPFieldLookup).LookupField)
                    Case "ID"
30:                     AObjValue = _SPWeb.AllUsers.GetByID(AObjValue).ID
                    Case "EMAIL"
31:                     AObjValue = CType(_SPWeb.AllUsers.GetByEmail(AObjValue), SPUser).ID
                    ' Users are scanned in order and the first whose display name matches through
                    ' IsSame wins; if none matches, the value stays as the name, so the numeric
                    ' check below reports it.
                    Case "TITLE"
32:                     For Each LObjSPUser As SPUser In _SPWeb.AllUsers
33:                         If IsSame(LObjSPUser.Name, AObjValue) Then
34:                             AObjValue = LObjSPUser.ID
                                Exit For
35:                         End If
36:                     Next
37:                     If Not IsNumeric(AObjValue) Then
38:                         AStrError = AStrError & " <P Class='Error'>Error in assigning metadata for &quot;" & AField.Title & "&quot; due to the specified user not found.</P>"
39:                     End If
                    ' The user collection's indexer resolves the value as a login name.
                    Case "NAME"
40:                     AObjValue = CType(_SPWeb.AllUsers, SPUserCollection).Item(AObjValue).ID
                End Select
        End Select
        ' The field object itself is the key, so the value is bound to the field definition rather
        ' than to its name.
        Document.MetadataValues.Add(AField, AObjValue)
        Exit Sub

ErrHandler:
        ' The GetItemById failure is excluded here because the branch resumed into already appends
        ' a "does not exist" message, which avoids a duplicate.
        If Err.Erl <> 22 Then
            AStrError = AStrError & " <P Class='Error'>Error in assigning metadata for &quot;" & AField.Title & "&quot; due to &quot;" & Err.Description & "&quot;</P>"
        End If
        Call Log_Error(Name, MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, Document.URL & " [" & AField.Title & "], [" & AObjValue.ToString & "]")
        ' The web is closed, its site disposed and the web reopened from Str_SiteUrl before
        ' resuming. Execution continues at the statement after the failing one, so the final Add
        ' still runs, possibly with the unconverted value.
        _SPWeb.Close()
        _SPWeb.Site.Dispose()
        _SPWeb = New SPSite(Str_SiteUrl).OpenWeb
        Resume Next

    End Sub
#End Region

#Region "Function: CanUpload"
    ''' <summary>
    ''' Function used to to check whether the document can be uploaded or not based on Overwrite,Check-In&Check-Out properties of the document.
    ''' </summary>
    ''' <param name="SourceFilePath">The file path of the source document.</param>
    ''' <param name="DestinationFileLocation">The uploaded document's location.</param>
    ''' <param name="OverwriteFile">Boolean variable(True if the file needs to be overwritten if it exists in the destination location and False if not)</param>
    ''' <returns>Boolean(True if the file can be uploaded and False if not.</returns>
    Private Function CanUpload(ByVal SourceFilePath As String, ByVal DestinationFileLocation As String, ByVal OverwriteFile As Boolean, ByRef Remarks As String) As Boolean
        ' Records which check-out action was under way so that Log_Error can report it.
        Dim LObjStatus As String
        Dim LObjFile As SPFile
        Dim LBlnStaus As Boolean = False
        ' Remarks is set before the decision and then refined by each branch, whatever the
        ' function returns.
        Remarks = "<Font Class='Done'>Created successfully.</Font>"
        ' A GetFile failure is treated like a missing file, so the upload is allowed.
        Try
            LObjFile = _SPWeb.GetFile(DestinationFileLocation)
            If Not LObjFile.Exists Then
                LBlnStaus = True
            End If
        Catch ex As Exception
            LBlnStaus = True
        End Try
        If LBlnStaus Then
            LObjFile = Nothing
            Return True
        Else
            Remarks = "<Font Class='Done'>File overwritten.</Font>"
            ' Without overwrite or new-version import the file is skipped; overwrite takes
            ' priority over new-version import when both are set.
            If Not OverwriteFile And Not BlnImportAsNewVersion Then
                LogStatus(SourceFilePath, DestinationFileLocation, "<Font Class='Error'>Ignored: File already exists.</Font>", "Files", " ")
                Return False
            ElseIf OverwriteFile Then
                Try
                    ' LBlnStaus is still False here, so a failed delete logs the error and returns
                    ' False.
                    LObjFile.ParentFolder.Files.Delete(LObjFile.Name)
                    LBlnStaus = True
                Catch ex As Exception
                    LogStatus(SourceFilePath, DestinationFileLocation, "<Font Class='Error'>The following error occurred while overwriting the file:<Br/>" & ex.Message & ".</Font>", "Files", " ")
                    Log_Error(Name, MethodBase.GetCurrentMethod.Name, LObjStatus, Err.Number, ex.Message, SourceFilePath)
                End Try
                LObjFile = Nothing
                Return LBlnStaus
            Else
                Remarks = "<Font Class='Done'>File created as new version.</Font>"
                ' Only long-term check-outs need handling; any other status falls through to the
                ' final True, and the upload then adds a new version.
                If LObjFile.CheckOutStatus = SPFile.SPCheckOutStatus.LongTerm Then
                    Try
                        If IsSame(LObjFile.CheckedOutBy.LoginName, Environment.UserDomainName & "\" & Environment.UserName) Then
                            ' When both same-user flags are set, check-in wins over undoing the
                            ' check-out.
                            If BlnIfCheckOutThenCheckin Then
                                LObjStatus = "CheckIn"
                                LObjFile.CheckIn("New Version")
                                LObjFile = Nothing
                                Return True
                            ElseIf BlnIfCheckOutBySameUserThenCancelCheckOut Then
                                LObjStatus = "UndoCheckOut"
                                LObjFile.UndoCheckOut()
                                LObjFile = Nothing
                                Return True
                            Else
                                LogStatus(SourceFilePath, DestinationFileLocation, "<Font Class='Error'>Ignored: File has been checked out by " & LObjFile.CheckedOutBy.LoginName & ".</Font>", "Files", " ")
                                LObjFile = Nothing
                                Return False
                            End If
                        Else
                            ' A check-out held by another user is released only when this flag
                            ' allows it.
                            If BlnIfCheckOutByDiffUserThenCancelCheckOut Then
                                LObjStatus = "UndoCheckOut DU"
                                LObjFile.UndoCheckOut()
                                LObjFile = Nothing
                                Return True
                            Else
                                LogStatus(SourceFilePath, DestinationFileLocation, "<Font Class='Error'>Ignored: File has been checked out by " & LObjFile.CheckedOutBy.LoginName & ".</Font>", "Files", " ")
                                LObjFile = Nothing
                                Return False
                            End If
                        End If
                    Catch ex As Exception
                        ' Any failure while releasing the check-out is logged and the file is
                        ' refused.
                        Log_Error(Name, MethodBase.GetCurrentMethod.Name, LObjStatus, Err.Number, ex.Message, SourceFilePath)
                        LogStatus(SourceFilePath, DestinationFileLocation, ex.Message, "Files", "")
                    End Try

                    LObjFile = Nothing
                    Return False
                End If
                Return True
            End If
        End If
    End Function
#End Region
#End Region
#End Region

#Region "Global Variable"

#End Region


End Class

''' <summary>
''' The encrypt and decrypt actions carry explicit values 1 and 2.
''' </summary>
Public Enum CryptoAction
    actionEncrypt = 1
    actionDecrypt = 2
End Enum
