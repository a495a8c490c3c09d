' Reads metadata rows from an Excel sheet or a delimited text file and checks each value against
' the data type that Header gives for the column whose caption matches. When ABlnUpdateMData is
' set, it also writes the converted values as new rows of the META_DATA table. The source has no
' header row: the row whose first column reads "path" supplies the captions, and every other row
' is one item keyed by its first column. Errors go to the handler, which logs them and resumes
' with the next statement, so one bad value does not stop the remaining rows.
Option Strict Off
Option Explicit On

imports Microsoft.VisualBasic
imports System.IO
imports System.Data.Odbc

Imports System

Imports DataDefinitions.CustomDataTypes


Partial Module Functions

    ''' <summary>
    ''' These captions are compared with the entries of Header.DataTypes to choose how a value is
    ''' validated and converted.
    ''' </summary>
    Public Const GCText As String = "Single line of text"
    Public Const GCSingleChoice As String = "Choice (Drop-Down Menu/Radio Buttons)"
    Public Const GCNumber As String = "Number"
    Public Const GCCurrency As String = "Currency"
    Public Const GCDate As String = "Date and Time"
    Public Const GCFileLookup As String = "Lookup (File-Name Reference)"
    Public Const GCURL As String = "Hyperlink or Picture"



    ''' <summary>
    ''' Returns False when no file name is given, or, when ABlnUpdateMData is False, when any error
    ''' reaches the handler; in update mode a logged error leaves the result True.
    ''' </summary>
    Public Function GetMetaData(ByRef AFrm As Object, ByVal AStrMetadataFile As String, ByVal AStrSheetName As String, _
                                                    ByVal ABlnUpdateMData As Boolean) As Boolean
        On Error GoTo ErrorHandler
        GetMetaData = True
        Dim ARsMData, ARsMetadata, AObjCn As Object
        Dim AMetadataFileExtn
        Dim AStrSQL As String
        Dim ACursor_Metadata As Object
        Dim ADbCn As Object
        Dim AStrErrorRange As String
        Dim ALngMData As Integer
        Dim AStrMDataField As String
        Dim i As Integer, J As Integer
        Dim AVarMDataValue

        '09/07/2013-if Condition added
        If AStrMetadataFile <> "" Then

            AMetadataFileExtn = objFso.GetExtensionName(AStrMetadataFile)
            ' Only an "XLS" extension, in any case, opens the file as a workbook. Any other
            ' extension is read as delimited text, where the connection points at the folder (the
            ' path up to and including the last backslash) and the file name serves as the table
            ' name.
            Select Case UCase(objFso.GetExtensionName(AStrMetadataFile))
                Case "XLS"
2:                  AObjCn = OpenConnection(AStrMetadataFile, "Extended Properties=""Excel 8.0;HDR=NO;MaxScanRows=1;IMEX=1;""", False)
                    ' Excel sheets are addressed as tables named with a trailing "$".
                    AStrSheetName = AStrSheetName & "$"
                Case Else
3:                  AObjCn = OpenConnection(Mid(AStrMetadataFile, 1, InStrRev(AStrMetadataFile, "\", , vbTextCompare)), "Extended Properties=""text;HDR=NO;FMT=Delimited""", False)
                    AStrSheetName = Mid(AStrMetadataFile, InStrRev(AStrMetadataFile, "\") + 1)
            End Select
4:          ARsMetadata = OpenRecordSet("SELECT * FROM [" & AStrSheetName & "] Where lcase(F1)<>'path'", AObjCn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, False)
            ' This second query returns the caption row, and the values of its current row are
            ' used below as the column captions.
            ACursor_Metadata = OpenRecordSet("SELECT * FROM [" & AStrSheetName & "] Where lcase(F1)='path'", AObjCn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, False)
            ' For the metadata form, rows are first counted to size the progress bar. The
            ' recordset is then reopened because counting leaves its cursor at the end.
            If AFrm.Name = "frmMetaData" Then
                ALngMData = 0
                Do While Not ARsMetadata.Eof
                    ALngMData = ALngMData + 1
                    ARsMetadata.MoveNext()
                Loop
                ARsMetadata.Close()
                ARsMetadata = Nothing

5:              ARsMetadata = OpenRecordSet("SELECT * FROM [" & AStrSheetName & "] Where lcase(F1)<>'path'", AObjCn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, False)

8:              frmMan.initiateProgressBar(ALngMData)
9:              frmMan.UpdateProgressBar()
            End If

            ' The "Where 1=2" query returns no rows, giving an empty recordset with the META_DATA
            ' columns that is used only for AddNew.
            If ABlnUpdateMData Then
10:             ADbCn = OpenConnection(ThisApp.DBPath, "", False)
11:             ARsMData = OpenRecordSet("Select * from META_DATA Where 1=2", ADbCn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, False)
            End If

            ' ALngMData now holds the 1-based number of the current data row, which the error log
            ' reports.
            ALngMData = 0
12:         Do While Not ARsMetadata.Eof
                ALngMData = ALngMData + 1
13:             If IsDBNull(ARsMetadata.Fields("F1").value) Then Err.Raise(1233)
14:             AVarMDataValue = Trim(CStr(ARsMetadata.Fields("F1").value))
15:             If AVarMDataValue = "" Then Err.Raise(1233)
                If Not IsNothing(AVarMDataValue) Then
17:                 If ABlnUpdateMData Then
                        ' Each source row becomes one new META_DATA row keyed by the trimmed
                        ' first-column value, and it is saved by Update after all its fields are
                        ' processed.
                        ARsMData.AddNew()
                        ARsMData.Fields("F1").value = AVarMDataValue
                    End If

18:                 For i = 1 To Header.FieldNames.Count
                        ' Find the F-column whose caption matches the header field name, ignoring
                        ' surrounding spaces. A field whose caption is not in the file is skipped.
                        AStrMDataField = ""
                        ' Captions are compared with IsSame after trimming both sides. The first
                        ' match wins, so a duplicated caption maps to the leftmost column.
                        For J = 0 To ACursor_Metadata.Fields.Count - 1
                            If Not IsDBNull(ACursor_Metadata.Fields(J).value) Then
                                If IsSame(Trim(CStr(Header.FieldNames(i))), Trim(CStr(ACursor_Metadata.Fields(J).value))) Then
                                    AStrMDataField = ACursor_Metadata.Fields(J).Name
                                    Exit For
                                End If
                            End If
                        Next
                        If AStrMDataField = "" Then Continue For

21:                     Select Case AStrMDataField
                            Case "Path"
                        End Select
                        ' A null cell is neither validated nor written.
                        If Not IsDBNull(ARsMetadata.Fields(AStrMDataField).value) Then
22:                         AVarMDataValue = Trim(CStr(ARsMetadata.Fields(AStrMDataField).value))

                            ' For example, a Number column holding " 12 " is trimmed to "12", must
                            ' pass IsValidNumber and goes through ConvertToNumber. A single-choice
                            ' value "a;b" raises 1239 and is logged instead.
                            Select Case Header.DataTypes.Item(i)
                                Case GCDate
23:                                 If Not IsValidDate(AVarMDataValue.Replace("#", "")) Then Err.Raise(1235)
                                    ' The handler clears AVarMDataValue before resuming, so after
                                    ' a failed check this IsNothing test skips the conversion and
                                    ' the write below.
                                    If Not IsNothing(AVarMDataValue) Then AVarMDataValue = ConvertToDate(AVarMDataValue.Replace("#", ""))
                                Case GCNumber
24:                                 If Not IsValidNumber(AVarMDataValue) Then Err.Raise(1236)
                                    If Not IsNothing(AVarMDataValue) Then AVarMDataValue = ConvertToNumber(AVarMDataValue)
                                ' Text, choice, lookup and hyperlink values stay as strings
                                ' limited to 255 characters.
                                Case GCText
26:                                 If AVarMDataValue.Length > 255 Then Err.Raise(1238)
                                Case GCSingleChoice
27:                                 If AVarMDataValue.Length > 255 Then Err.Raise(1238)
28:                                 If AVarMDataValue.IndexOf(";") >= 0 Then Err.Raise(1239)
                                Case GCFileLookup
29:                                 If AVarMDataValue.Length > 255 Then Err.Raise(1238)
                                Case GCURL
30:                                 If AVarMDataValue.Length > 255 Then Err.Raise(1238)
                                Case GCCurrency
31:                                 If Not IsValidNumber(AVarMDataValue) Then Err.Raise(1236)
                                    If Not IsNothing(AVarMDataValue) Then AVarMDataValue = ConvertToNumber(AVarMDataValue)
                            End Select
32:                         If ABlnUpdateMData And Not IsNothing(AVarMDataValue) Then ARsMData.Fields(Header.AccessField.Item(i)).value = AVarMDataValue
                        End If
                    Next
33:                 If AFrm.Name = "frmMetaData" Then     'Calling From meta data prog bar cant be incremented
                        ' The bar advances once per data row.
                        frmMan.UpdateProgressBar()
                    End If
34:                 If ABlnUpdateMData Then ARsMData.Update()
                End If
35:             ARsMetadata.MoveNext()
                'Loop Ends

            Loop
36:         ARsMetadata.Close()
37:         AObjCn.Close()
38:         ARsMetadata = Nothing
39:         AObjCn = Nothing

            ' The destination recordset and connection are opened only in update mode, so they are
            ' closed only then.
            If ABlnUpdateMData Then
40:             ARsMData.close()
41:             ADbCn.close()
42:             ARsMData = Nothing
43:             ADbCn = Nothing
            End If
        Else
            ' An empty file name returns False without opening anything.
            GetMetaData = False
        End If

        Exit Function

' Errors 1233, 1235, 1236, 1238 and 1239 come from the checks above; any other number is a runtime
' failure.
ErrorHandler:
        If Not ABlnUpdateMData Then GetMetaData = False
        Dim AStrError As String
        AStrError = ""
        Select Case Err.Number
            ' A blank path is logged only in validation mode, with its own message, since the row
            ' has no path to report.
            Case 1233 : If Not ABlnUpdateMData Then Log_MetaDataError(CStr(ALngMData) & vbTab & "-" & vbTab & "Path" & vbTab & GCText & vbTab & " - " & vbTab & "Path field cannot be blank.")
            Case 1235 : AStrError = "Invalid Date"
            Case 1236 : AStrError = "Invalid Number"
            Case 1237 : AStrError = "Number Range exceeded (Limit is -2147483648 to 2147483647 only)"
            Case 1238 : AStrError = "Text Range exceeded (Limit is 255 characters)"
            Case 1239 : AStrError = "The field value contains ' ; ' for a single choice data type."
            ' Err.Erl holds the label of the failing statement. A failure at the currency check
            ' logs the column name, type and value, while other failures log only the value. The
            ' row is then written to the metadata log and processing resumes without clearing
            ' AVarMDataValue.
            Case Else : If Err.Erl <> 31 Then Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, CStr(Err.Erl), CStr(Err.Number), Err.Description, CStr(AVarMDataValue)) _
                    Else Log_Error(name, reflection.methodbase.getcurrentmethod.name, CStr(Err.Erl), CStr(Err.Number), Err.Description, CStr(ARsMetadata.fields(i).name & ", " & UCase(Header.datatypes(i)) & ", " & AVarMDataValue))
                Log_MetaDataError(ALngMData & vbTab & ARsMetadata.Fields("F1").value & vbTab & Header.FieldNames(i) & vbTab & Header.DataTypes.Item(i) & vbTab & IIf(IsDBNull(ARsMetadata.Fields(AStrMDataField).value), " ", Replace(ARsMetadata.Fields(AStrMDataField).value, vbCrLf, " ")) & vbTab & AStrError)
                Resume Next
        End Select
        ' Clearing the value makes the IsNothing tests that follow the failing check skip the
        ' conversion and the database write for this field.
        AVarMDataValue = Nothing
        ' Validation failures are logged as tab-separated fields: row number, path, field caption,
        ' data type, raw value with line breaks replaced by spaces, and the message.
        If Not ABlnUpdateMData And AStrError <> "" Then
            Log_MetaDataError(ALngMData & vbTab & ARsMetadata.Fields("F1").value & vbTab & Header.FieldNames(i) & vbTab & Header.DataTypes.Item(i) & vbTab & IIf(IsDBNull(ARsMetadata.Fields(AStrMDataField).value), " ", Replace(ARsMetadata.Fields(AStrMDataField).value, vbCrLf, " ")) & vbTab & AStrError)
        End If
        ' Resume Next continues at the statement after the one that raised, so the loop goes on
        ' with the same row's next field.
        Resume Next
    End Function

End Module
