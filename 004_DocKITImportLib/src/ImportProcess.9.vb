' Creates SharePoint list columns during an import, configures their options and logs each outcome
' instead of throwing. CreateCol first looks for an existing field with the same trimmed,
' case-insensitive title; a match is only reported, with HTML status notes, and nothing is
' created. Otherwise it adds a lookup, user or plain field, using the column's entry in the shared
' Obj_OptionalValues table for lookup and user settings. It then passes the new field to
' AssignOptionalValues for type-specific settings and optional placement in the default view.
' IsInFileProp tells whether a name belongs to the configured file properties or the
' creation/modification date names.
Option Strict Off
Option Explicit On

Imports Microsoft.SharePoint

Partial Public Class ImportProcess

    Private Sub CreateCol(ByVal ASPList As SPList, ByVal AStrColumnName As String, ByVal AStrDataType As String, ByVal ABlnMandatory As Boolean, ByVal ABlnAddtionalValues As Boolean, ByVal AStrSourceColName As String)
        ' Until the switch to Resume Next below, any failure jumps to Err_GoTo, which logs it and
        ' resumes at the following statement, so the scan goes on after a bad field.
        On Error GoTo Err_GoTo
        Dim OField As SPField
        ' Set when an existing field matches, so the method stops after the scan instead of
        ' creating a duplicate column.
        Dim i As Boolean = False

1:      For Each OField In ASPList.Fields
2:          If IsSame(AStrColumnName.Trim.ToLower, OField.Title.ToString.Trim.ToLower) Then
3:              i = True
                Dim Str_Status As String

                ' The Font opened here is closed at the end of the block; each note appended in
                ' between closes its own nested Font.
                Str_Status = "<Font Class='Info'>Already Exists."

                If OField.ReadOnlyField Then
                    Str_Status &= "<BR/><Font Class='Error'>Read-Only - metadata values will not be assigned by DocKIT.</Font>"

                ElseIf UCase(OField.TypeAsString) = "CALCULATED" Then
                    Str_Status &= "<BR/><Font Class='Error'>Calculated Column - metadata values will not be assigned by DocKIT.</Font>"

                ElseIf UCase(OField.TypeAsString) = "LOOKUP" Then
                    ' The cast is safe only because the type text was just checked; ValidateLookUp
                    ' supplies the rest of the status text.
                    Str_Status &= ValidateLookUp(CType(OField, SPFieldLookup))

                ElseIf UCase(OField.TypeAsString) = "USER" Then
                    Dim oFldUsr As SPFieldUser
                    oFldUsr = CType(OField, SPFieldUser)
                    ' LookupField is upper-cased, so "EMail" and "EMAIL" both match; values
                    ' outside the four cases add no note.
                    Select Case UCase(oFldUsr.LookupField)

                        Case "ID"
                            Str_Status &= "(User Information, ID)"
                        Case "EMAIL"
                            Str_Status &= "(User Information, EMail)"
                        Case "TITLE"
                            Str_Status &= "(User Information, Display Name)"
                        Case "NAME"
                            Str_Status &= "(User Information, User Name)"

                    End Select

                End If

                Str_Status &= "</Font>"

                ' The requested lookup label is kept only when the existing field really is a
                ' lookup. For example, "Lookup (Column Value Reference)" on a Text field is logged
                ' under the Text type name instead.
                If AStrDataType = "Lookup (File-Name Reference)" Or AStrDataType = "Lookup (Column Value Reference)" Then
                    If OField.Type <> SPFieldType.Lookup Then
                        AStrDataType = GetSPFieldType(OField.Type)
                    End If
                Else
                    AStrDataType = GetSPFieldType(OField.Type)
                End If
                ' Log keys join source column, target column and type with "[]" as separator, the
                ' same form used for the error and success entries below.
                LogStatus(AStrSourceColName & "[]" & AStrColumnName & "[]" & AStrDataType, ASPList.RootFolder.Name, Str_Status, "Columns", " ")
                Exit For
            End If
        Next

        OField = Nothing
        GC.Collect()
        ' An existing match, or blnContinue being False, ends the method here, so only the report
        ' above happens.
        If i Or blnContinue = False Then Exit Sub
        'Create Column of the specified data type.
        Err.Clear() : On Error GoTo 0 : On Error Resume Next

        Dim Str_ColumnName As String
        Dim SPTyp As SPFieldType

        ' Double quotes are escaped before creation and for every later GetField call. For
        ' example, My "Col" becomes My &quot;Col&quot;.
        Str_ColumnName = Replace(AStrColumnName.Trim, Chr(34), "&quot;")

        SPTyp = GetFieldType(AStrDataType)
        If SPTyp = SPFieldType.Lookup Then
            Err.Clear()
            Dim SPOptValues As DataDefinitions.OptionalValues
            Dim objList As SPList
            Dim para As SPFieldLookup
            Dim Lookupfield As SPField
            Dim OptValue As Guid


            ' The options table is keyed by the unescaped column name, not the quote-escaped one
            ' used for SharePoint calls.
            SPOptValues = CType(Obj_OptionalValues(AStrColumnName), DataDefinitions.OptionalValues)

            ' For lookups, DefaultValue holds the title of the target list and DefaultFormula the
            ' name of the column shown from it.
            objList = _SPWeb.Lists(SPOptValues.DefaultValue.ToString.Trim)

            ' If the target list cannot be fetched, the lookup points back at the list being
            ' imported into.
            If Err.Number <> 0 Then
                OptValue = ASPList.ID
            Else
                OptValue = objList.ID
            End If

            ' Clearing here means the check after creation reflects only failures from AddLookup
            ' onward.
            Err.Clear()
            ASPList.Fields.AddLookup(Str_ColumnName, OptValue, ABlnMandatory)
            para = CType(ASPList.Fields.GetField(Str_ColumnName), SPFieldLookup)

            Lookupfield = objList.Fields(SPOptValues.DefaultFormula.ToString.Trim)
            ' LookupField needs the internal name, so the display name from the options is
            ' resolved through the target list's Fields first.
            para.LookupField = Lookupfield.InternalName
            para.Update()

            SPOptValues = Nothing
            objList = Nothing
        ElseIf SPTyp = SPFieldType.User Then
            Dim SPOptValues As DataDefinitions.OptionalValues
            Dim oFldUser As SPFieldUser

            Err.Clear()
            ' For user columns, DefaultFormula holds the display choice mapped below.
            SPOptValues = CType(Obj_OptionalValues(AStrColumnName), DataDefinitions.OptionalValues)

            ASPList.Fields.Add(Str_ColumnName, SPFieldType.User, ABlnMandatory)
            oFldUser = CType(ASPList.Fields.GetField(Str_ColumnName), SPFieldUser)

            ' These labels mirror the ones reported for existing user columns; any other text
            ' leaves the field's default lookup property.
            Select Case SPOptValues.DefaultFormula.ToString.Trim

                Case "Display Name"
                    oFldUser.LookupField = "Title"

                Case "User Name"
                    oFldUser.LookupField = "Name"

                Case "ID"
                    oFldUser.LookupField = "ID"

                Case "EMail"
                    oFldUser.LookupField = "EMail"

            End Select
            oFldUser.Update()


            SPOptValues = Nothing

        Else
            ASPList.Fields.Add(Str_ColumnName, SPTyp, ABlnMandatory)
        End If

        ' Under Resume Next, any failure during creation surfaces only here; the column is then
        ' logged with the error, the shared strStatus is marked incomplete and no options are
        ' applied.
        If Err.Number <> 0 Then
            strStatus = _INCOMPLETE_
            Dim strStatusDesc As String = "<Font Class='Error'>" & Err.Description & "</Font>"
            LogStatus(AStrSourceColName & "[]" & AStrColumnName & "[]" & AStrDataType, ASPList.RootFolder.Name, strStatusDesc, "Columns", " ")
            GC.Collect()
            Return
        End If

        If ABlnAddtionalValues Then
            ' The new field is fetched again by its escaped name so the options apply to the
            ' column just added.
            AssignOptionalValues(CType(Obj_OptionalValues(AStrColumnName), DataDefinitions.OptionalValues), ASPList.Fields.GetField(Str_ColumnName), ASPList)
        End If

        Dim Str_Status_ As String

        Str_Status_ = "Created successfully"
        LogStatus(AStrSourceColName & "[]" & AStrColumnName & "[]" & AStrDataType, ASPList.RootFolder.Name, Str_Status_, "Columns", " ")
        GC.Collect()
        Exit Sub
' Reached only from failures before the switch to Resume Next; the extra text gives the inputs for
' the log entry.
Err_GoTo:
        Log_Error(Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, AStrColumnName & ", " & AStrDataType & ", " & SPTyp & ", " & ASPList.Title & ", " & ABlnMandatory & ", " & ASPList.Title & ", " & ABlnAddtionalValues)
        Resume Next

    End Sub
    ''' <summary>
    ''' AObjField is typed Object with Option Strict Off, so properties such as MaxLength or Choices
    ''' are bound at run time against whatever field subclass was passed. A property the field lacks
    ''' raises an error that is logged with the numbered label and skipped.
    ''' </summary>
    Private Sub AssignOptionalValues(ByVal AOptvalues As DataDefinitions.OptionalValues, ByVal AObjField As Object, ByRef ASPList As SPList)
        On Error GoTo Err_GoTo


        Dim MultiChoiceArray As Object
        Dim j As Integer

        With AObjField
20:         .Description = AOptvalues.Description

            Select Case .Type

                ' A MaximumValue of zero or less leaves the length limit unchanged; the Choice
                ' flag decides whether the default is stored as a formula or a literal.
                Case SPFieldType.Text
30:                 If AOptvalues.MaximumValue > 0 Then .MaxLength = AOptvalues.MaximumValue

                    If Not IsNothing(AOptvalues.DefaultValue) Then
                        If AOptvalues.Choice Then
50:                         .DefaultFormula = AOptvalues.DefaultValue
                        Else

60:                         .DefaultValue = AOptvalues.DefaultValue
                        End If

                    End If


                ' For multi-line text, MaximumValue is reused as the number of visible lines.
                Case SPFieldType.Note
70:                 If AOptvalues.MaximumValue > 0 Then .NumberOfLines = AOptvalues.MaximumValue


                Case SPFieldType.Choice
80:                 .FillInChoice = AOptvalues.Choice

                    ' Formula holds one choice per line. CRLF and lone CR are both turned into LF
                    ' before splitting, so "A", CRLF, CRLF, "B", CR, "C" gives "A", "", "B", "C";
                    ' the blank entry is skipped. Entries are added without trimming their own
                    ' spaces.
                    Dim StrChoice As String = ""

101:                StrChoice = AOptvalues.Formula.Trim()

102:                StrChoice = StrChoice.Replace(Chr(13) & Chr(10), Chr(10)).Replace(Chr(13), Chr(10))

104:                MultiChoiceArray = Split(StrChoice, Chr(10))

110:                For j = 0 To UBound(MultiChoiceArray)
120:                    If MultiChoiceArray(j).ToString.Trim <> "" Then
130:                        .Choices.Add(MultiChoiceArray(j).ToString)

                        End If
                    Next
                    If Not IsNothing(AOptvalues.DefaultValue) Then
                        ' For choice columns the CalculatedValue flag, not Choice, picks formula
                        ' versus literal default.
                        If AOptvalues.CalculatedValue Then
90:                         .DefaultFormula = AOptvalues.DefaultValue
                        Else

100:                        .DefaultValue = AOptvalues.DefaultValue
                        End If

                    End If

                Case SPFieldType.MultiChoice


140:                .FillInChoice = AOptvalues.Choice
141:                If Not IsNothing(AOptvalues.DefaultValue) Then .DefaultValue = AOptvalues.DefaultValue

                    Dim StrChoice As String = ""

142:                StrChoice = AOptvalues.Formula.Trim()

143:                StrChoice = StrChoice.Replace(Chr(13) & Chr(10), Chr(10)).Replace(Chr(13), Chr(10))

145:                MultiChoiceArray = Split(StrChoice, Chr(10))

150:                For j = 0 To UBound(MultiChoiceArray)
160:                    If MultiChoiceArray(j).ToString.Trim <> "" Then
170:                        .Choices.Add(MultiChoiceArray(j).ToString)
                        End If

                    Next

                Case SPFieldType.Number
                    ' Both bounds are set only when a minimum is present; the maximum is never set
                    ' alone.
                    If Not IsNothing(AOptvalues.MinimumValue) Then
180:                    .MinimumValue = AOptvalues.MinimumValue
190:                    .MaximumValue = AOptvalues.MaximumValue

                    End If
200:                .ShowAsPercentage = AOptvalues.Choice
210:                If Not IsNothing(AOptvalues.DisplayFormat) Then .DisplayFormat = AOptvalues.DisplayFormat - 1
                    If Not IsNothing(AOptvalues.DefaultValue) Then
220:                    If Not AOptvalues.CalculatedValue Then
230:                        .DefaultValue = AOptvalues.DefaultValue

                        Else
240:                        .DefaultFormula = AOptvalues.DefaultValue
                        End If

                    End If


                Case SPFieldType.Currency
                    If Not IsNothing(AOptvalues.MinimumValue) Then
250:                    .MinimumValue = AOptvalues.MinimumValue
260:                    .MaximumValue = AOptvalues.MaximumValue
                    End If

270:                If Not IsNothing(AOptvalues.DisplayFormat) Then If AOptvalues.DisplayFormat <> -1 Then .DisplayFormat = AOptvalues.DisplayFormat
280:                .Currency = AOptvalues.FldFormat
                    If Not IsNothing(AOptvalues.DefaultValue) Then
290:                    If AOptvalues.Choice Then
300:                        .DefaultFormula = AOptvalues.DefaultValue

                        Else
310:                        .DefaultValue = AOptvalues.DefaultValue
                        End If

                    End If


                Case SPFieldType.DateTime
320:                If Not IsNothing(AOptvalues.DisplayFormat) Then .DisplayFormat = AOptvalues.DisplayFormat
                    If Not IsNothing(AOptvalues.DefaultValue) Then
330:                    If AOptvalues.CalculatedValue Then
                            ' A calculated default is set as the formula text given.
340:                        .DefaultFormula = AOptvalues.DefaultValue

                        ElseIf AOptvalues.DefaultValue <> "" Then
                            If IsDate(AOptvalues.DefaultValue) Then
                                Dim ADate As Date
350:                            ADate = CDate(AOptvalues.DefaultValue)
                                ' The parsed value is written in ISO form with a literal Z
                                ' appended; no time-zone conversion is applied. Text that is not a
                                ' date leaves no default.
                                .DefaultValue = ADate.ToString("yyyy-MM-dd'T'HH:mm:ss'Z'")
                            End If
                        End If

                    End If

                Case SPFieldType.Boolean
360:                .DefaultValue = IIf(AOptvalues.Choice, "True", "False")

                Case SPFieldType.URL
370:                .DisplayFormat = AOptvalues.DisplayFormat

            End Select


450:        .Update()

            ' Changes are committed first; the field's title is then appended to the list's
            ' default view and that view is saved.
            If AOptvalues.AddToView Then


                Dim OView As SPView
                Dim OViewFields As SPViewFieldCollection

460:            OView = ASPList.DefaultView
470:            OViewFields = OView.ViewFields
480:            OViewFields.Add(.Title)
490:            OView.Update()
            End If

        End With

        Exit Sub
Err_GoTo:
        Log_Error(Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, AObjField.Title)
        Resume Next

    End Sub

    ''' <summary>
    ''' Comparison is case-insensitive against each configured SharePoint property name, then
    ''' against the two date field names.
    ''' </summary>
    Private Function IsInFileProp(ByVal AStrFieldName As String) As Boolean

        Dim OSPFileProp As DataDefinitions.DocKITFileProperties

        ' With no property collection loaded, the result is False even for the creation or
        ' modification date names.
        If IsNothing(ObjFileProp) Then IsInFileProp = False : Exit Function

        For Each OSPFileProp In ObjFileProp

            If LCase(AStrFieldName) = LCase(OSPFileProp.SPName) Then
                Return True
            End If

        Next


        If LCase(AStrFieldName) = LCase(Str_CreateDate) Then
            Return True
        ElseIf LCase(AStrFieldName) = LCase(Str_ModDate) Then
            Return True
        End If
        Return False

    End Function

End Class
