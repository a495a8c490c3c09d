Imports Microsoft.SharePoint
Imports Microsoft.SharePoint.SPList

Module ModImport
    Dim Name As String = "ModImport"
    Dim blnColExists As Boolean
    Dim strLang As System.Globalization.CultureInfo

    Sub Reset_CollectionValues(Optional ByVal BIsReset As Boolean = False, Optional ByVal BClearFileProp As Boolean = False)
        On Error GoTo CatchException
        ' With BIsReset the Header collections are new and empty. Otherwise they are Nothing and
        ' must be reset with True before any Add.
        If BIsReset Then
            'Reinitialize all header variables
            Header.DataTypes = New Collection
            Header.FieldNames = New Collection
            Header.Mandatory = New Collection
            Header.OptValues = New Collection
            Header.FieldKeys = New Collection
            Header.AccessField = New Collection
        Else
            'Clearing thye Collections FRor Memory release
            Header.DataTypes = Nothing
            Header.FieldNames = Nothing
            Header.Mandatory = Nothing
            Header.OptValues = Nothing
            Header.FieldKeys = Nothing
            Header.AccessField = Nothing
        End If


        ' ObjFileProp is kept unless BClearFileProp is set.
        If BClearFileProp Then
            ObjFileProp = Nothing
        End If
        Exit Sub
CatchException:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        ' An error is logged and the remaining assignments still run.
        Resume Next
    End Sub

    Public Function Create_DataBaseforMetaData(ByVal strColumnNames As String) As Boolean
        Dim objConn As Object
        On Error GoTo CatchException
        strColumnNames = Trim(strColumnNames)
        ' This drops one trailing comma so the list fits the CREATE TABLE syntax: "F1 TEXT, F2
        ' TEXT," becomes "F1 TEXT, F2 TEXT". The index below needs a column named F1 in this list.
        If strColumnNames.EndsWith(",") Then
            strColumnNames = Mid(strColumnNames, 1, strColumnNames.Length - 1)
        End If
        objConn = OpenConnection(ThisApp.DBPath, "", False)
        ' The table is dropped first so that each call rebuilds META_DATA from this column list.
        RunQuery(objConn, "DROP TABLE META_DATA")
        RunQuery(objConn, "CREATE TABLE META_DATA(" & strColumnNames & ")")
        RunQuery(objConn, "CREATE INDEX MetadataIdx ON META_DATA(F1)")
        objConn.Close()
        objConn = Nothing
        Return True
CatchException:
        ' Only this error number resumes at the statement after the failing one. Any other error
        ' is logged, restores the default cursor and returns False.
        If Err.Number = -2147217865 Then
            Resume Next
        End If
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Return False
    End Function

    Private Function GetColSequenceList(ByVal AClnList As Collection) As String
        GetColSequenceList = ""
        Dim i As Integer   'Index variable
        Dim j As Integer   'Index variable

        i = 1
        ' AClnList must hold at least one column number, in ascending order. An empty collection
        ' fails here, which is why the caller checks Count first. For example, {2, 3, 4, 7} builds
        ' "2-4, 7", and the last comma then turns it into "2-4 and 7".
        GetColSequenceList = AClnList(i)

        While (i < AClnList.Count)
            For j = i To AClnList.Count - 2
                If AClnList(j) + 1 <> AClnList(j + 1) Then Exit For
            Next

            'End of collection, handles check for last number
            If (j >= AClnList.Count - 1) Then
                If (AClnList(AClnList.Count - 1) + 1 = AClnList(AClnList.Count)) Then j = AClnList.Count
            End If

            If i = j Then 'Not in a sequence
                GetColSequenceList = GetColSequenceList & ", " & AClnList(j + 1)
                i = i + 1
            Else 'In a sequence
                ' A run of only two numbers is joined with a comma, not a dash: {2, 3} gives "2,
                ' 3" and then "2 and 3".
                GetColSequenceList = GetColSequenceList & IIf(AClnList(i) + 1 = AClnList(j), ", ", "-") & AClnList(j)
                i = j
            End If
        End While
        If InStr(GetColSequenceList, ",", CompareMethod.Binary) > 0 Then GetColSequenceList = Mid(GetColSequenceList, 1, ((InStrRev(GetColSequenceList, ",", -1, CompareMethod.Binary)) - 1)) + " and " + Trim(Mid(GetColSequenceList, (InStrRev(GetColSequenceList, ",", -1, CompareMethod.Binary)) + 1))
    End Function

    'MODULE   : GetColumnNames
    Public Function GetColumnNames(ByVal AStrMetaDataFile As String, ByVal AStrSheetName As String) As Boolean
        Dim objSheet As String
        On Error GoTo CatchException
        Dim rstColumnNames, rstDupCN, objMetaData As Object
        Dim lngRowCount, lngCnt As Integer
        Dim Index, Idx As Short
        Dim objCollectionReversed As Collection
        Dim strConcat, strDupCN, strDTValues, strFilter, strErrorStr As String
        Dim objResultSheet As Object
        Dim strTempColumnNames As String
        Dim strFieldName As String

        strErrorStr = ""
        strConcat = ""
        strDTValues = ""
        strDupCN = ""

        objResultSheet = OpenMetadataFile(AStrMetaDataFile, AStrSheetName, objSheet, False)
        objCollectionReversed = New Collection 'Initialize the Collection variable
        strTempColumnNames = ""

        If IsNothing(objResultSheet) Then Return False

        ' The header row is the one whose first cell reads "path" in any case. Without it the file
        ' is rejected below.
        rstColumnNames = OpenRecordSet("Select * from [" & objSheet & "] Where lcase(F1)='path'", objResultSheet, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockReadOnly, False)
        If IsNothing(rstColumnNames) Then
            objResultSheet.Close()
            objResultSheet = Nothing
            Return False
        End If

1:      If rstColumnNames.eof Then
            ShowMsg("First field of the datasource should always be the path of the file and should be named as PATH.", "Metadata Extraction", System.Windows.Forms.MessageBoxIcon.Error)
2:          rstColumnNames.Close()
3:          objResultSheet.Close()
4:          objResultSheet = Nothing
            Return False
        End If

        'Get the last field count
        lngCnt = rstColumnNames.Fields.Count - 1

5:
        For Index = 0 To lngCnt
            lngRowCount = 0
            'An empty field name is allowed only for columns that hold no data
            If IsEmpty(rstColumnNames(Index).value) Then
                ' This counts the cells of this column outside the header row that are neither
                ' null nor blank.
                rstDupCN = OpenRecordSet("Select count(*) from [" & objSheet & "] Where lcase([F1])<>'path' and [" & rstColumnNames.Fields(Index).Name & "] Is Not Null and Trim([" & rstColumnNames.Fields(Index).Name & "]) <> ''", objResultSheet, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockReadOnly, False)

                lngRowCount = rstDupCN.Fields(0).Value

                rstDupCN.Close()
                rstDupCN = Nothing
                ' A column with no field name and no data ends the list unless the next column has
                ' a name. In that case it is counted as a gap and reported. Index < Count - 1
                ' keeps Index + 1 inside the field list.
                If lngRowCount = 0 AndAlso Index < (rstColumnNames.fields.Count - 1) Then
                    'Check the next field if not this one
                    If IsEmpty(rstColumnNames(Index + 1).value) Then
                        rstDupCN = OpenRecordSet("Select count(*) from [" & objSheet & "] Where lcase([F1])<>'path' and [" & rstColumnNames.Fields(Index + 1).Name & "] Is Not Null and Trim([" & rstColumnNames.Fields(Index + 1).Name & "]) <> ''", objResultSheet, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockReadOnly, False)
                        lngRowCount = rstDupCN.Fields(0).Value
                        rstDupCN.Close()
                        rstDupCN = Nothing
                    Else
                        lngRowCount = lngRowCount + 1
                    End If
                End If
                ' Column numbers are reported 1-based, so the first column is 1.
                If lngRowCount <> 0 Then
                    'The column holds data but has no field name
                    objCollectionReversed.Add((Index + 1))
                    Cursor.Current = System.Windows.Forms.Cursors.Default
                    Continue For
                Else
                    Cursor.Current = System.Windows.Forms.Cursors.Default
                    'Destroys the last loop
                    lngCnt = (Index - 1)
                    ' Columns after the first unnamed, empty pair are left out of both loops,
                    ' because the second loop also stops at lngCnt.
                    Exit For
                End If
            End If
            strFieldName = Trim(rstColumnNames(Index).value)

            'Collect field names that are not allowed by SharePoint.
            For Idx = 1 To 2
                ' This checks "[" and then "]". Exit For lists a name only once even when it holds
                ' both.
                If InStr(strFieldName, Mid("[]", Idx, 1)) <> 0 Then
                    strDTValues = strDTValues & strFieldName & ", "
                    Exit For
                End If
            Next

            'This is the variable for the columns that are shown more than once in a Metadatafile.
            If InStr(LCase(strTempColumnNames), "[" & LCase(strFieldName) & "]") > 0 Then
                strDupCN = strDupCN & strFieldName & ", "
            End If

            ' Each name is stored in brackets and compared lower-cased, so a duplicate must match
            ' a whole name in any case. "Title" matches "[path][title]" but "Tit" does not.
            strTempColumnNames = strTempColumnNames & "[" & strFieldName & "]"
        Next

        If objCollectionReversed.Count > 0 Then
            strConcat = GetColSequenceList(objCollectionReversed)
            ' An empty sheet name means a text file. There, unquoted data can also leave a field
            ' name unreadable, so a second hint is added.
            If AStrSheetName <> "" Then
                strErrorStr = " - Unable to retrieve field name for column(s) " & strConcat & vbCrLf & "       Ensure field name is not empty" & vbCrLf + vbCrLf
            Else
                strErrorStr = " - Unable to retrieve field name for column(s) " & strConcat & vbCrLf & "       a. Ensure field name is not empty" & vbCrLf & "       b. Ensure all data are enclosed in double quotes" + vbCrLf + vbCrLf
            End If
        End If
        If strDTValues <> "" Then
            If strDTValues.EndsWith(", ") Then
                strDTValues = Mid(strDTValues, 1, Len(strDTValues) - 2)
            End If
            strErrorStr = strErrorStr & " - The following columns contains characters that are not allowed in SharePoint ( [ ] )" & vbCrLf & "       " & strDTValues + vbCrLf + vbCrLf
        End If
        If strDupCN <> "" Then
            If strDupCN.EndsWith(", ") Then
                strDupCN = Mid(strDupCN, 1, Len(strDupCN) - 2)
            End If
            strErrorStr = strErrorStr & " - The following columns appeared more than once in the metadata file" & vbCrLf & "       " & strDupCN + vbCrLf + vbCrLf
        End If
        If strErrorStr <> "" Then
            ShowMsg("The following error(s) occured when extracting column names : " + vbCrLf + vbCrLf + strErrorStr, "Metadata Extraction", System.Windows.Forms.MessageBoxIcon.Error)
7:          rstColumnNames.Close()
8:          objResultSheet.Close()
9:          objResultSheet = Nothing
            Return False
        End If

        ' True gives empty collections to add to. With False they would be Nothing and Add would
        ' fail.
        Reset_CollectionValues(True, False)

11:
        'Extract datatypes
        For Index = 0 To lngCnt
            ' The entries added below use the field name as their key, and a repeated key raises
            ' an error. The duplicate check above rejects such names first, case-insensitively, as
            ' Collection keys are. The loop also stops at the first null name.
            If IsDBNull(rstColumnNames.Fields(Index).Value) Then
                Exit For
            End If
12:         strFieldName = CType(rstColumnNames(Index).Value, Object).ToString
            'Add the Field Name to the Header Collection
14:         Header.FieldNames.Add(strFieldName, strFieldName)
15:         Header.FieldKeys.Add(strFieldName, strFieldName)
            'I don't remember it's purpose, it must be for filling up the Definition Grid
16:         Header.Mandatory.Add(False)
17:         Header.OptValues.Add(False)
18:         Header.AccessField.Add(CType(rstColumnNames(Index).name, Object).ToString)
        Next
19:     rstColumnNames.Close()
20:     objResultSheet.Close()
21:     objResultSheet = Nothing
        ' Field types come from a second open of the same file and sheet. They are matched to
        ' FieldNames by position, so the column order must be the same in both opens.
        objMetaData = OpenMetadataFile(AStrMetaDataFile, AStrSheetName, objSheet, True)
        rstColumnNames = OpenRecordSet("Select * from [" & objSheet & "]", objMetaData, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockReadOnly, False)

        For Index = 1 To Header.FieldNames.Count
            strFilter = "Single line of text"
            ' Type holds the ADO data type code. Any code not listed keeps "Single line of text".
            Select Case rstColumnNames.Fields(Index - 1).Type
                Case 11
                    strFilter = "Yes/No"
                Case 6
                    strFilter = "Currency"
                Case 7, 133, 134, 135, 64
                    strFilter = "Date and Time"
                Case 201, 203
                    strFilter = "Multiple lines of text"
                Case 20, 128, 14, 5, 3, 131, 4, 2, 16, 21, 19, 18, 17, 139
                    strFilter = "Number"
            End Select
13:         Header.DataTypes.Add(strFilter)
        Next

        rstColumnNames.Close()
        objMetaData.Close()
        rstColumnNames = Nothing
        objMetaData = Nothing
        Return True
CatchException:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, AStrMetaDataFile & "," & Quotes(AStrSheetName))
        Return False
    End Function

    Public Function IsEmpty(ByVal AobjData As Object) As Boolean
        If IsDBNull(AobjData) Then
            'Dont Want value from the empty cell
            Return True
        End If
        If IsNothing(AobjData) Then
            Return True
        End If
        ' Text made only of spaces also counts as empty.
        Return (Len(Trim(AobjData.ToString)) = 0)
    End Function

    'MODULE   : StoreProperties
    'PURPOSE  : The purpose of this module is to store all columns of a library definition in the Collections.
    'PARAMETER: ASPList : List on which all column details are fetched
    'RETURNS  : None
    Public Sub Store_WorkspaceProperties(ByVal ASPList As Microsoft.SharePoint.SPList)
        ' Appends one entry per field to SiteCol.FieldKeys, FieldNames, DataTypes and Mandatory,
        ' so the four stay aligned by index. The list title is repeated as the key for every
        ' field. Entries are only appended here; ReIntializeMetaType empties them.
        Dim Fields As Microsoft.SharePoint.SPFieldCollection
        Dim Field As Microsoft.SharePoint.SPField
        Dim LastColumn As Integer
        On Error GoTo CatchException

1:      blnColExists = False
        Err.Clear()
2:      Fields = ASPList.Fields
3:      If IsNothing(Fields) Then
            'Ignore the List where all the Columns are deleted
            Exit Sub
        End If
        'Fetch the higest column index
4:      LastColumn = Fields.Count
        'Process for each column
5:      For Each Field In Fields
            'Add the List Name to the Site Column Collection
6:          SiteCol.FieldKeys.Add(ASPList.Title)
            'Add the Field Name to the Site Column Collection
7:          SiteCol.FieldNames.Add(Field.Title)
            'Add the DataType to the Site Column Collection
8:          SiteCol.DataTypes.Add(FromSPSType(Field.Type))
            'Add the Mandatory to the Site Column Collection
9:          SiteCol.Mandatory.Add(Field.Required.ToString)
10:
        Next
11:     Field = Nothing
12:     Fields = Nothing
13:     GC.Collect()
        Exit Sub
CatchException:
        'Ignoring the Error message for invalid index
        If Err.Erl = 4 Then Exit Sub
        ' Apart from an error at label 4, which exits without logging, each error is logged and
        ' execution resumes at the next statement.
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        Resume Next
    End Sub

    Public Function FromSPSType(ByVal ASPFieldType As Microsoft.SharePoint.SPFieldType) As String
        Select Case ASPFieldType
            Case SPFieldType.Boolean
                Return "Yes/No"
            Case SPFieldType.Choice
                Return "Choice (Drop-Down Menu/Radio Buttons)"
            Case SPFieldType.MultiChoice
                Return "Choice (Checkboxes)"
            Case SPFieldType.DateTime
                Return "Date and Time"
            Case SPFieldType.Note
                Return "Multiple lines of text"
            Case SPFieldType.Text
                Return "Single line of text"
            Case SPFieldType.URL
                Return "Hyperlink or Picture"
            Case SPFieldType.User
                Return "Lookup (User Information)"
            Case Else
                ' Other types fall back to the enum name, so SPFieldType.Number gives "Number",
                ' the same text GetColumnNames uses for numeric columns.
                Return ASPFieldType.ToString
        End Select
    End Function

   
    'MODULE   : ReIntializeMetaType 
    'PURPOSE  : Initialize the Public Variables to Their default value
    Public Sub ReIntializeMetaType()
        'Site column filter variables should be intilized only in Form_Closing
        'becuase these varibles are used in MixSite form, So releasing memory becomes very important
        SiteCol.FieldKeys = New Collection
        SiteCol.FieldNames = New Collection
        SiteCol.DataTypes = New Collection
        SiteCol.Mandatory = New Collection
        SiteCol.AccessField = New Collection
    End Sub

    'MODULE   : IsUpdatableField 
    'PURPOSE  : Check if the field is Updatable in the SharePoint Site 
    '           (Reuires diffrent method to chek with Single line text when selectedfield has readonly field)
    'PARAMETER: AStr_FieldName : Name of the Column
    'RETURNS  : True if the Field is updatable
    Private Function IsUpdatableField(ByVal AStr_FieldName As String) As Boolean
        On Error GoTo Error_Handler
        Dim objSPField As Microsoft.SharePoint.SPField
        Dim objList As Microsoft.SharePoint.SPList
        Dim objDistLib As DataDefinitions.DistinctLibrary
        Dim objSPWeb As Microsoft.SharePoint.SPWeb

        objSPWeb = New Microsoft.SharePoint.SPSite(GlobalUrl).OpenWeb()
        blnColExists = False
        Err.Clear()

        For Each objDistLib In GobjDistinctLibraries
            If Not objDistLib.IsNew Then
                objList = objSPWeb.Lists(objDistLib.Name)
                For Each objSPField In objList.Fields
                    ' Names are compared trimmed and case-insensitively. The first matching field
                    ' across the existing libraries decides the result.
                    If String.Compare(AStr_FieldName.Trim.ToLower, objSPField.Title.ToString.Trim, True, System.Globalization.CultureInfo.InvariantCulture) = 0 Then
                        objList = Nothing
                        objSPWeb.Close()
                        objSPWeb.Dispose()
                        objSPWeb = Nothing
                        Return (Not objSPField.ReadOnlyField)
                    End If
                Next
            End If
        Next
        objSPWeb.Close()
        objSPWeb.Dispose()
        objSPWeb = Nothing
        System.GC.Collect()
        ' A name found in no library is treated as updatable.
        Return True
Error_Handler:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        Resume Next
    End Function

    'Module    : CanRetrieveAllColumns
    'Purpose   : Used to check whether all lists and libraries can retrieve their columns
    'Returns   : The variable is used in ViewMetadata form to resize (form, grid and command buttons) both form
    'Comments  : Need to explicitly close Web before showing the message even though the web is closed in the 
    '            catch exception because Showmsg message is considered as a part of Exception and will not 
    '            be executed.
    Public Function CanRetrieveAllColumns() As Boolean
        On Error GoTo CatchException

        Dim objWeb As Microsoft.SharePoint.SPWeb
        Dim StrMsg As String
        Dim objList As Microsoft.SharePoint.SPList
        Dim objAllLists As Microsoft.SharePoint.SPListCollection
        Dim objFields As Microsoft.SharePoint.SPFieldCollection
        Dim bWebRoot As Boolean
        Dim bAllListAvailable As Boolean
        Dim objDistLib As DataDefinitions.DistinctLibrary
        StrMsg = "Unable to retrieve the column list for the librarie(s) " + vbCrLf
        bAllListAvailable = True
1:      objWeb = New Microsoft.SharePoint.SPSite(GlobalUrl).OpenWeb()
        If IsNothing(objWeb) Then
            ShowMsg("Unable to connect to " & Quotes(GlobalUrl), ThisApp.ShortName, MessageBoxIcon.Error)
            Return False
        End If
        'Fetch all the Libraries from the Web site
        objAllLists = objWeb.GetListsOfType(SPBaseType.DocumentLibrary)
        objAllLists.IncludeRootFolder = True
        'Verify each list name with the selected librarie(s)
3:      Err.Clear()

4:      For Each objDistLib In GobjDistinctLibraries
            'Used as Flag to Know that a root folder is detected in the SharePoint site or not.
            bWebRoot = False
5:          If Not objDistLib.IsNew Then
                For Each objList In objAllLists
                    ' Libraries are matched by root folder name, not by title, ignoring case.
                    If LCase(objList.RootFolder.Name) = LCase(objDistLib.Name) Then
                        'fetch the Fields Collection
7:                      objFields = objList.Fields
                        'Used to check whether a root folder contains atleast one column
                        If objFields.Count > 0 Then
                            'Exit the For each when list is found and having atleast one Column for retrieving state
                            bWebRoot = True
                            Exit For
                        End If
                        Exit For
                    End If
                Next
                ' A library missing from the site, or without columns, is listed like a failing one.
                If Not bWebRoot Then StrMsg = StrMsg & "- " & vbTab & Quotes(objDistLib.Name) & vbCrLf : bAllListAvailable = False
13:             objList = Nothing
            End If
        Next

        objWeb.Close()
        objWeb = Nothing
        System.GC.Collect()
        If Not bAllListAvailable Then ShowMsg(StrMsg & vbCrLf & "Import into these libraries without metadata in a separate session.", ThisApp.ShortName, MessageBoxIcon.Error)
        Return bAllListAvailable
CatchException:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        ' The library being checked when the error occurred is added to the message, and Resume
        ' Next carries on with the next statement. This way every failing library is listed before
        ' the message is shown. An error before the first library (the site cannot be opened) names
        ' none, and the check for the web reports it.
        If Not IsNothing(objDistLib) Then StrMsg = StrMsg & "- " & vbTab & Quotes(objDistLib.Name) & vbCrLf
        bWebRoot = True
        bAllListAvailable = False
        Resume Next
    End Function
End Module
