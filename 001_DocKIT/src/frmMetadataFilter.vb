' Lets the user build a filter over the Meta_Data table by picking a column, an operator and one
' of that column's existing values. Each condition is stored twice, at the same index in two
' lists. lstCond holds the readable version, with column captions. LstCondBack holds the query
' version, with access field names and query-ready date literals. Bracket buttons edit the
' selected line in both lists together. OK and Verify both run IsValidCondition, which checks the
' brackets, joins the lines and test-runs the query over the connection opened on Load and closed
' on Closing. OK then publishes the result through GStrMetaConditions and GStrMetaActual.
Option Strict Off
Option Explicit On

Imports System.ComponentModel

Public Class frmMetadataFilter

    ''' <summary>
    ''' Access field names kept in the same order as cmbColumn's items. This Collection is 1-based
    ''' and the combo is 0-based, so the matching entry is ObjAccess(cmbColumn.SelectedIndex + 1).
    ''' </summary>
    Dim ObjAccess As Collection
    ''' <summary>
    ''' Set by cmbColumn_SelectedIndexChanged to "Date and Time", to "" for Number, or to "Single
    ''' line of text" for anything else. AddToChart reads it to decide how the value is formatted.
    ''' </summary>
    Dim strDataType As String = ""
    ''' <summary>
    ''' Late-bound connection used by every Meta_Data query on this form. It stays open between Load
    ''' and Closing.
    ''' </summary>
    Dim LObjCn As Object

    Private Sub frmMetadataFilter_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        On Error GoTo L0

        'open the meta data connection before accessing mdb file
        LObjCn = OpenConnection(ThisApp.DBPath, "", False)
        ' Columns are rebuilt from Header each time the form loads. ObjAccess is filled in step
        ' with them so the indexes stay aligned.
        cmbColumn.Items.Clear()
        ObjAccess = New Collection

        Dim LnCount As Integer
        ' Header collections are 1-based. The created and modified date fields are left out of
        ' both the combo and ObjAccess, using a case-insensitive comparison.
        For LnCount = 1 To Header.FieldNames.Count
            'item added in the combo should not be createddate and modifieddate
            If (String.Compare(Header.FieldNames(LnCount).ToString().Trim(), GStr_CreatedDate, True) <> 0) And _
                (String.Compare(Header.FieldNames(LnCount).ToString(), GStr_ModifiedDate, True) <> 0) Then
                cmbColumn.Items.Add(Header.FieldNames(LnCount))
                ObjAccess.Add(Header.AccessField(LnCount))
            End If
        Next

        ' Setting the index raises cmbColumn_SelectedIndexChanged, which loads that column's
        ' values and operators. If every field was skipped the combo is empty, so this line raises
        ' an error and the handler logs it.
        cmbColumn.SelectedIndex = 0

        ' The condition list is still empty here, so the editing buttons and Verify start
        ' disabled.
        SetEnabled(lstCond.Items.Count > 0)
        Exit Sub
L0:
        Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Erl(), Err.Number, Err.Description, "")
    End Sub

    Private Sub frmMetadataFilter_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
        'close the meta data connection on closing the window
        If LObjCn IsNot Nothing Then LObjCn.Close()
        LObjCn = Nothing
    End Sub

    ''' <summary>
    ''' Inserts one "(" after any AND/OR prefix of the selected line, in both lists. For example,
    ''' "AND [Status] = 1" becomes "AND ([Status] = 1". Repeated clicks stack brackets, as in "AND
    ''' ((".
    ''' </summary>
    Private Sub cmdOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpen.Click
        On Error GoTo L0
        Dim Lint_ListIndex As Integer
        If lstCond.Items.Count = 0 Then Exit Sub
        If lstCond.SelectedIndices.Count > 0 Then
            Lint_ListIndex = lstCond.SelectedIndices(0)
            If lstCond.Items(Lint_ListIndex).StartsWith("AND ") Then
                ' Mid from position Len("AND ") + 1 = 5 keeps the text that follows the prefix.
                lstCond.Items(Lint_ListIndex) = "AND (" & Mid(lstCond.Items(Lint_ListIndex), Len("AND ") + 1)
                LstCondBack.Items(Lint_ListIndex) = "AND (" & Mid(LstCondBack.Items(Lint_ListIndex), Len("AND ") + 1)
            ElseIf lstCond.Items(Lint_ListIndex).StartsWith("OR ") Then
                lstCond.Items(Lint_ListIndex) = "OR (" & Mid(lstCond.Items(Lint_ListIndex), Len("OR ") + 1)
                LstCondBack.Items(Lint_ListIndex) = "OR (" & Mid(LstCondBack.Items(Lint_ListIndex), Len("OR ") + 1)
            Else
                lstCond.Items(Lint_ListIndex) = "(" & lstCond.Items(Lint_ListIndex)
                LstCondBack.Items(Lint_ListIndex) = "(" & LstCondBack.Items(Lint_ListIndex)
            End If
        End If
        Exit Sub
L0:
        Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Erl(), Err.Number, Err.Description, "")
    End Sub

    ''' <summary>
    ''' Appends one ")" to the end of the selected line in both lists. On Error Resume Next makes
    ''' any failure a silent no-op.
    ''' </summary>
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        On Error Resume Next
        If Me.lstCond.Items.Count = 0 Then Exit Sub
        If lstCond.SelectedIndices.Count > 0 Then
            lstCond.Items(lstCond.SelectedIndex) = lstCond.SelectedItem.ToString.Trim & ")"
            LstCondBack.Items(lstCond.SelectedIndex) = LstCondBack.Items(lstCond.SelectedIndex) & ")"
        End If

    End Sub

    ''' <summary>
    ''' The button caption also tracks state. While it reads "&amp;ADD" (empty list) the first
    ''' condition gets no logical prefix; after that it reads "&amp;AND" and lines get "AND ".
    ''' </summary>
    Private Sub cmdAnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnd.Click
        On Error Resume Next
        If cmbColumn.Text.Trim <> "" And cmbOperator.Text.Trim <> "" Then
            If Me.cmdAnd.Text <> "&ADD" Then
                Call AddToChart("AND ")
            Else
                Call AddToChart("")
            End If
            Me.cmdAnd.Text = "&AND"
            SetEnabled(True)
        End If

    End Sub

    ''' <summary>
    ''' Always prefixes "OR ". SetEnabled keeps this button disabled until the list has at least one
    ''' line.
    ''' </summary>
    Private Sub cmdOr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOr.Click
        On Error Resume Next
        If cmbColumn.Text.Trim <> "" And cmbOperator.Text.Trim <> "" Then
            Call AddToChart("OR ")
            SetEnabled(True)
        End If

    End Sub

    ''' <summary>
    ''' Returns the form to its empty state, including the "&amp;ADD" caption that the next first
    ''' condition depends on.
    ''' </summary>
    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        lstCond.Items.Clear()
        lstCond.Refresh()
        LstCondBack.Items.Clear()
        LstCondBack.Refresh()
        Me.cmdAnd.Text = "&ADD"
        SetEnabled(False)
    End Sub

    ''' <summary>
    ''' An empty list is accepted and publishes empty strings. An invalid condition exits without
    ''' setting DialogResult, so the dialog stays open for correction.
    ''' </summary>
    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        On Error GoTo L0

        Dim LStr_Condition As String = ""
        Dim LStrActual As String = ""
        If lstCond.Items.Count > 0 Then
            If Not IsValidCondition(LStr_Condition, LStrActual) Then Exit Sub
        End If

        GStrMetaConditions = LStr_Condition
        GStrMetaActual = LStrActual
        Me.DialogResult = Windows.Forms.DialogResult.OK

        Exit Sub
L0:
        Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Erl(), Err.Number, Err.Description, "")
        ' After logging, execution continues with the statement after the failing one.
        Resume Next
    End Sub

    ''' <summary>
    ''' Removes the selected line from both lists. Removing the only line resets the form just as
    ''' Clear does.
    ''' </summary>
    Private Sub cmdUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUndo.Click
        Dim LInt_Index As Integer
        On Error Resume Next
        LInt_Index = lstCond.SelectedIndex
        If lstCond.Items.Count = 1 Then
            lstCond.Items.Clear()
            LstCondBack.Items.Clear()
            Me.cmdAnd.Text = "&ADD"
            SetEnabled(False)
            Exit Sub
        End If

        lstCond.Items.RemoveAt(LInt_Index)
        LstCondBack.Items.RemoveAt(LInt_Index)
        lstCond.Refresh()
        LstCondBack.Refresh()
        'code must be set to last item selected
        If lstCond.Items.Count > LInt_Index Then
            lstCond.SelectedIndex = LInt_Index
        Else
            lstCond.SelectedIndex = LInt_Index - 1
        End If

        ' A line that has become first must not start with a logical operator. Its "AND " (Mid
        ' from 5) or "OR " (Mid from 4) is stripped in both lists.
        If lstCond.SelectedIndex = 0 Then
            Dim LStr_Text As String = lstCond.Items(lstCond.SelectedIndex)
            If LStr_Text.StartsWith("AND ") = True Then
                LStr_Text = Mid(LStr_Text, 5)
            End If
            If LStr_Text.StartsWith("OR ") = True Then
                LStr_Text = Mid(LStr_Text, 4)
            End If
            lstCond.Items(lstCond.SelectedIndex) = LStr_Text

            LStr_Text = LstCondBack.Items(lstCond.SelectedIndex)
            If LStr_Text.StartsWith("AND ") = True Then
                LStr_Text = Mid(LStr_Text, 5)
            End If
            If LStr_Text.StartsWith("OR ") = True Then
                LStr_Text = Mid(LStr_Text, 4)
            End If
            LstCondBack.Items(lstCond.SelectedIndex) = LStr_Text
        End If
    End Sub

    ''' <summary>
    ''' Removes one trailing ")" from the selected line in both lists. The display length is taken
    ''' after trimming, matching how cmdClose_Click trims before appending.
    ''' </summary>
    Private Sub cmdCloseClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCloseClear.Click
        On Error Resume Next
        If lstCond.SelectedIndices.Count > 0 Then
            If lstCond.SelectedItem.ToString.EndsWith(")") Then
                lstCond.Items(lstCond.SelectedIndex) = Mid(CType(lstCond.SelectedItem, String), 1, lstCond.SelectedItem.ToString.Trim.Length - 1)
                LstCondBack.Items(lstCond.SelectedIndex) = Mid(CType(LstCondBack.Items(lstCond.SelectedIndex), String), 1, LstCondBack.Items(lstCond.SelectedIndex).ToString.Length - 1)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Removes one opening bracket from the selected line, after its prefix if it has one. For "AND
    ''' ((x" only the leading "AND (" matches, giving "AND (x".
    ''' </summary>
    Private Sub cmdopenClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdopenClear.Click
        On Error GoTo L0

        If lstCond.SelectedIndices.Count > 0 Then
            If lstCond.SelectedItem.ToString.StartsWith("AND (") Then
                lstCond.Items(lstCond.SelectedIndex) = lstCond.SelectedItem.ToString.Replace("AND (", "AND ")
                LstCondBack.Items(lstCond.SelectedIndex) = LstCondBack.Items(lstCond.SelectedIndex).ToString.Replace("AND (", "AND ")
            ElseIf lstCond.SelectedItem.ToString.StartsWith("OR (") Then
                lstCond.Items(lstCond.SelectedIndex) = lstCond.SelectedItem.ToString.Replace("OR (", "OR ")
                LstCondBack.Items(lstCond.SelectedIndex) = LstCondBack.Items(lstCond.SelectedIndex).ToString.Replace("OR (", "OR ")
            ElseIf lstCond.SelectedItem.ToString.StartsWith("(") Then
                lstCond.Items(lstCond.SelectedIndex) = lstCond.SelectedItem.ToString.Trim.Remove(0, 1)
                LstCondBack.Items(lstCond.SelectedIndex) = LstCondBack.Items(lstCond.SelectedIndex).ToString.Trim.Remove(0, 1)
            End If
        End If

        Exit Sub
L0:
        Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Erl(), Err.Number, Err.Description, "")
    End Sub

    ''' <summary>
    ''' Handles two buttons. Existing opens the viewer with an empty condition and the metadata file
    ''' name as caption. Verify requires a non-empty list that passes IsValidCondition, then passes
    ''' the query-version condition with the caption "Verify metadata".
    ''' </summary>
    Private Sub ShowMetadataValues(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVerify.Click, cmdExisting.Click
        On Error GoTo L0

        Dim StrCondition As String = ""
        Dim StrActual As String = ""
        Dim StrCaption As String = GStrMetaDataFileName

        If sender Is cmdVerify Then
            If Me.lstCond.Items.Count <= 0 Then Exit Sub
            If Not IsValidCondition(StrCondition, StrActual) Then Exit Sub
            StrCaption = "Verify metadata"
        End If

        ' The viewer is shown modally and disposed once it closes.
        With New frmVerifyMeta
            .Process(StrCondition, False, StrCaption)
            .ShowDialog()
            .Dispose()
        End With

        Exit Sub
L0:
        Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Erl(), Err.Number, Err.Description, "")
        Resume Next
    End Sub

    Private Sub cmbColumn_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbColumn.SelectedIndexChanged
        On Error GoTo L0
        If cmbColumn.SelectedIndex < 0 Then Exit Sub
        Dim LRs As Object
        Dim LstrDataType As String
        Dim LnCol As Integer
        Dim LnValue As Object

        strDataType = ""
        cmbOperator.Items.Clear()
        cmbValue.Items.Clear()

        ' The combo omits the created and modified date fields, so its index can differ from
        ' Header's. The column is therefore found by matching its name.
        For LnCol = 1 To Header.FieldNames.Count
            If Header.FieldNames(LnCol) = cmbColumn.SelectedItem Then Exit For
        Next

        ' Only "Date and Time" and "Number" get special handling. Every other type is compared as
        ' text.
        LstrDataType = Header.DataTypes(LnCol).ToString()

        If LstrDataType = "Date and Time" Then
            strDataType = "Date and Time"
        ElseIf LstrDataType = "Number" Then
            strDataType = ""
        Else
            strDataType = "Single line of text"
        End If

        ' Reads this field from every Meta_Data row, forward-only, to offer its existing values as
        ' choices.
        LRs = OpenRecordSet("Select [" & ObjAccess(cmbColumn.SelectedIndex + 1) & "] from Meta_Data", LObjCn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic, False)
        While Not LRs.Eof
            ' Nulls are skipped. Blank values collapse into a single "" entry.
            If Not IsDBNull(LRs.fields(0).Value) Then
                If LRs.Fields(0).Value.ToString.Trim <> "" Then
                    LnValue = LRs.Fields(0).Value
                    If strDataType = "" Then
                        ' Val turns numbers into Doubles, so "12" and "12.0" both become 12. The
                        ' Contains check below then keeps only one of them.
                        LnValue = Val(LnValue)
                    End If
                    If strDataType = "Date and Time" Then LnValue = CDate(LnValue)
                    ' Contains compares the converted values, so each distinct number, date or
                    ' string is listed once.
                    If Not cmbValue.Items.Contains(LnValue) Then
                        cmbValue.Items.Add(LnValue)
                    End If
                Else
                    If Not cmbValue.Items.Contains("") Then
                        cmbValue.Items.Add("")
                    End If

                End If
            End If

            LRs.Movenext()
        End While

        LRs.Close()
        LRs = Nothing
        ' Operators are offered only when the column has values. Text gets "=" and "<>", while
        ' numbers and dates get all six comparisons. Null tests are added in every case.
        If cmbValue.Items.Count > 0 Then
            Select Case strDataType
                Case "Single line of text"
                    cmbOperator.Items.Add("=")
                    cmbOperator.Items.Add("<>")
                Case Else
                    cmbOperator.Items.Add("=")
                    cmbOperator.Items.Add(">")
                    cmbOperator.Items.Add(">=")
                    cmbOperator.Items.Add("<")
                    cmbOperator.Items.Add("<=")
                    cmbOperator.Items.Add("<>")
            End Select

            cmbValue.SelectedIndex = 0
        End If

        cmbOperator.Items.Add("Is Null")
        cmbOperator.Items.Add("Is Not Null")
        ' Selecting the first operator raises cmbOperator_SelectedIndexChanged, which sets whether
        ' the value box is enabled.
        cmbOperator.SelectedIndex = 0

        Exit Sub
L0:
        Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Erl(), Err.Number, Err.Description, "")
        ' Closes the recordset if the error happened after it was opened.
        If LRs IsNot Nothing Then LRs.Close()
        LRs = Nothing
    End Sub

    Private Sub cmbOperator_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbOperator.SelectedIndexChanged
        ' The null tests take no value, so the value box is disabled for them.
        cmbValue.Enabled = Not (cmbOperator.Text = "Is Null") And Not (cmbOperator.Text = "Is Not Null")
    End Sub

    Private Sub lstCond_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstCond.SelectedIndexChanged
        ' Acts only when the user has focus on the list, so selection changes made in code do not
        ' re-evaluate the buttons here.
        If Me.ActiveControl Is lstCond Then
            SetEnabled(lstCond.Items.Count > 0)
        End If
    End Sub

    Private Sub lstCond_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstCond.Click
        SetEnabled(lstCond.Items.Count > 0)
    End Sub

    ''' <summary>
    ''' Builds the same condition twice. The display line uses the column caption; the query line
    ''' uses the access field name, and for dates a "#MM/dd/yyyy HH:mm#" literal in invariant
    ''' culture. The argument is the logical prefix ("AND ", "OR " or "").
    ''' </summary>
    Private Sub AddToChart(ByVal AstrLogical As String)
        On Error GoTo L0
        Dim LstrCol As String, LstrColField As String
        Dim LstrInsert As String = "", LstrValue As String
        Dim LstrInsertBack As String = "", LstrValueBack As String

        '************************************************************************************************************
        '  find the access name of the field as the string is different depending on the datatypes in the filtered list
        '************************************************************************************************************

        LstrCol = Trim(cmbColumn.Text)
        ' ObjAccess is 1-based, hence the + 1 on the combo index.
        LstrColField = Trim(CType(ObjAccess(cmbColumn.SelectedIndex + 1), String))


        ' For "Is Null" and "Is Not Null" no value is appended. LstrValueBack stays unset and
        ' concatenates as empty.
        If cmbOperator.Text.StartsWith("Is") Then
            LstrValue = ""
        Else
            Select Case strDataType
                Case "Date and Time"
                    LstrValue = Quotes(cmbValue.Text)
                    LstrValueBack = "#" & CDate(cmbValue.Text).ToString("MM/dd/yyyy HH:mm", Globalization.CultureInfo.InvariantCulture) & "#"
                Case "Single line of text"
                    LstrValue = Quotes(cmbValue.Text)
                    LstrValueBack = LstrValue
                Case Else
                    ' Val keeps only the leading numeric part; for example, Val("3.5") gives 3.5.
                    LstrValue = Val(cmbValue.Text)
                    LstrValueBack = LstrValue
            End Select
            LstrValue = " " & LstrValue
        End If

        LstrInsert = AstrLogical & "[" & LstrCol & "] " & cmbOperator.Text & LstrValue
        LstrInsertBack = AstrLogical & "[" & LstrColField & "] " & cmbOperator.Text & LstrValueBack

        ' The first condition is appended and selected.
        If lstCond.Items.Count = 0 Then
            lstCond.Items.Add(LstrInsert)
            LstCondBack.Items.Add(LstrInsertBack)
            lstCond.SelectedIndex = lstCond.Items.Count - 1
            Exit Sub
        End If

        ' A new line is appended when the last line, or no line, is selected. Otherwise it goes
        ' directly after the selected line. For example, with 3 lines and index 0 selected, it is
        ' inserted at 1 and selected.
        If lstCond.Items.Count - 1 = lstCond.SelectedIndex Or lstCond.SelectedIndex < 0 Then
            lstCond.Items.Add(LstrInsert)
            LstCondBack.Items.Add(LstrInsertBack)
            lstCond.SelectedIndex = lstCond.Items.Count - 1
        Else
            lstCond.Items.Insert(lstCond.SelectedIndex + 1, LstrInsert)
            ' Inserting after the selection does not move it, so SelectedIndex + 1 still points to
            ' the same slot in LstCondBack.
            LstCondBack.Items.Insert(lstCond.SelectedIndex + 1, LstrInsertBack)
            lstCond.SelectedIndex += 1
        End If
        Exit Sub
L0:
        Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Erl(), Err.Number, Err.Description, "")
    End Sub
    'Sets Actual to compare after the conditions are set on Meta File
    Public Function GetListText(ByRef AStrActual As String) As String
        '**********************************************************************************************
        'get the text to be passed to gstrMetaDataFileName based on the visible condition. The text contains
        'status [1], created by [2] and such names which is actually checked in the meta data column
        '**********************************************************************************************
        On Error Resume Next
        Dim LnCount As Integer
        Dim LstrText As String = ""
        'Accumulate the whole metadata condition, appending CrLf  
        AStrActual = ""
        ' Joins the query lines into the return value and the display lines into AStrActual, one
        ' line per condition, separated by CrLf.
        For LnCount = 0 To lstCond.Items.Count - 1
            LstrText = LstrText & LstCondBack.Items(LnCount) & vbCrLf
            AStrActual &= lstCond.Items(LnCount) & vbCrLf
        Next

        ' Only the final CrLf is removed. An empty list leaves both strings empty.
        If LstrText <> "" Then
            'remove last CrLf added
            LstrText = Mid(LstrText, 1, Len(LstrText) - Len(vbCrLf))
            AStrActual = Mid(AStrActual, 1, Len(AStrActual) - Len(vbCrLf))
        End If
        'Value used in metadatafile in DocKIT.ini
        If OptImport.Checked Then
            ' With OptImport checked the condition selects matching rows. Otherwise both texts are
            ' wrapped as "Not (...)" to select the rows that do not match.
            Return LstrText
        Else
            AStrActual = "Not (" & vbCrLf & AStrActual & vbCrLf & ")"
            Return "Not (" & vbCrLf & LstrText & vbCrLf & ")"
        End If

    End Function

    ''' <summary>
    ''' Scans LstCondBack from top to bottom, after stripping any AND/OR prefix. Each leading "("
    ''' counts +1 and each trailing ")" counts -1. Brackets elsewhere in a line are not counted.
    ''' </summary>
    Private Function CountBracket() As Integer
        '*******************************************************
        ' counts the brackets in the condition:
        ' more open brackets -> positive number and more closing -> negative number
        '*******************************************************
        On Error GoTo L1
        Dim LnCount As Integer, LintValue As Integer
        Dim LInt_Count As Integer
        Dim LStr_Condition As String

        LInt_Count = 0
        For LnCount = 0 To LstCondBack.Items.Count - 1
            LStr_Condition = Trim(CType(LstCondBack.Items(LnCount), String))

            If LStr_Condition.StartsWith("AND ") Then
                LStr_Condition = Trim(Mid(LStr_Condition, 5))
            End If
            If LStr_Condition.StartsWith("OR ") Then
                LStr_Condition = Trim(Mid(LStr_Condition, 4))
            End If

            While LStr_Condition.StartsWith("(")
                LInt_Count += 1
                LStr_Condition = Mid(LStr_Condition, 2)
            End While

            While LStr_Condition.EndsWith(")")
                LInt_Count -= 1
                ' A close bracket with no earlier open one selects the offending line and returns
                ' the negative count at once. For example, "[a] = 1)" on the first line returns
                ' -1.
                If LInt_Count < 0 Then
                    lstCond.SelectedIndex = LnCount
                    Return LInt_Count
                End If

                LStr_Condition = Mid(LStr_Condition, 1, Len(LStr_Condition) - 1)
            End While
        Next

        If LInt_Count > 0 Then
            LintValue = 0
            For LnCount = LstCondBack.Items.Count - 1 To 0 Step -1
                LStr_Condition = Trim(CType(LstCondBack.Items(LnCount), String))
                If LStr_Condition.StartsWith("AND ") Then
                    LStr_Condition = Trim(Mid(LStr_Condition, 5))
                End If
                If LStr_Condition.StartsWith("OR ") Then
                    LStr_Condition = Trim(Mid(LStr_Condition, 4))
                End If

                While LStr_Condition.EndsWith(")")
                    LintValue += 1
                    LStr_Condition = Mid(LStr_Condition, 1, Len(LStr_Condition) - 1)

                End While

                While LStr_Condition.StartsWith("(")
                    LintValue -= 1
                    If LintValue < 0 Then
                        lstCond.SelectedIndex = LnCount
                        Exit For
                    End If
                    LStr_Condition = Mid(LStr_Condition, 2)
                End While
            Next
        End If
        Return LInt_Count
L1:
        Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Erl(), Err.Number, Err.Description, "")
        ' After logging, execution continues with the statement after the failing one.
        Resume Next
    End Function

    ''' <summary>
    ''' Copies the text up to the first "[", then takes the bracketed name up to the first "]" and
    ''' looks it up in ObjAccess. It swaps in the combo caption at the same position and appends the
    ''' rest. For example, "AND [Author] = 5" becomes "AND [Created By] = 5" if Author is mapped to
    ''' that caption.
    ''' </summary>
    Private Function ParseForField(ByVal AStr_Condition As String) As String
        '**********************************************************
        ' evaluating the condition, but retaining the access name of the field
        '*********************************************************
        Dim LFlag As Boolean = False
        Dim LStr_FName As String
        Dim LnCount As Integer
        Dim LStr_Value As String
        Dim LnTotal As Integer

        For LnCount = 1 To Len(AStr_Condition)
            If Mid(AStr_Condition, LnCount, 1) = "[" Then
                LFlag = True
            End If
            If Not LFlag Then
                LStr_Value = LStr_Value & Mid(AStr_Condition, LnCount, 1)
            Else
                LStr_FName = LStr_FName & Mid(AStr_Condition, LnCount, 1)
            End If
            If Mid(AStr_Condition, LnCount, 1) = "]" Then
                Exit For
            End If
        Next LnCount

        ' Drops the surrounding "[" and "]" from the captured field name.
        LStr_FName = Mid(LStr_FName, 2, Len(LStr_FName) - 2)

        For LnTotal = 1 To ObjAccess.Count
            If ObjAccess(LnTotal) = LStr_FName Then
                LStr_Value = LStr_Value & "[" & cmbColumn.Items(LnTotal - 1) & "]"
                Exit For
            End If
        Next LnTotal

        ' LnCount stops on the "]", so the text after it is appended unchanged.
        LStr_Value = LStr_Value & Mid(AStr_Condition, LnCount + 1)

        Return LStr_Value
    End Function

    ''' <summary>
    ''' Clear and OR follow the argument. Verify depends only on the list having lines. The
    ''' line-editing buttons also need a selected line.
    ''' </summary>
    Public Sub SetEnabled(ByVal AB_Enable As Boolean)
        cmdClear.Enabled = AB_Enable
        cmdOr.Enabled = AB_Enable
        cmdVerify.Enabled = lstCond.Items.Count > 0
        AB_Enable = AB_Enable And lstCond.SelectedIndices.Count > 0
        cmdOpen.Enabled = AB_Enable
        cmdClose.Enabled = AB_Enable
        cmdopenClear.Enabled = AB_Enable
        cmdCloseClear.Enabled = AB_Enable
        cmdUndo.Enabled = AB_Enable
    End Sub

    ''' <summary>
    ''' Runs the checks in order: brackets first (CountBracket also selects the faulty line), then
    ''' building the text, then a trial query. The two ByRef outputs are reset first, so they are
    ''' empty whenever the check fails.
    ''' </summary>
    Private Function IsValidCondition(ByRef AStrCondition As String, ByRef AStrConditionActual As String) As Boolean
        ' Sets Condition, perform check on conditions and checks execution
        Dim LnBracketCount As Integer = 0

        AStrCondition = ""
        AStrConditionActual = ""

        ' A negative count means extra closing brackets; a positive count means unclosed opening
        ' ones.
        LnBracketCount = CountBracket()
        If LnBracketCount < 0 Then
            ShowMsg("Missing operator '('.", Me.Text, MessageBoxIcon.Information)
            Return False
        ElseIf LnBracketCount > 0 Then
            ShowMsg("Missing operator ')'.", Me.Text, MessageBoxIcon.Information)
            Return False
        End If

        '05-Oct-06[Setting Condition Here]
        AStrCondition = Trim(GetListText(AStrConditionActual))
        ' An empty condition needs no trial query.
        If AStrCondition = "" Then
            Return True
        End If

        On Error GoTo 0     'Ensure no formal error handling is in affect.

        'Error Handle: below error handling is reqd to detect invalid condition formula.
        On Error Resume Next
        Dim LRs As Object
        LRs = CreateObject("ADODB.Recordset")
        Err.Clear()
        ' Opens the condition against Meta_Data after passing it through GetActualCondition. In
        ' ADO, cursor type 3 is static and lock type 3 is optimistic. A syntax or field error
        ' surfaces as Err.Number.
        LRs.open("Select * from Meta_Data where " & GetActualCondition(AStrCondition), LObjCn, 3, 3)
        ' The provider's error text is logged and shown, and the user stays on the form to correct
        ' the condition.
        If Err.Number Then
            'Display information and let the user correct.
            Dim errmsg As String
            errmsg = Err.Description
            Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Erl(), Err.Number, Err.Description, "")
            ShowMsg("Error in conditions due to " & errmsg, Me.Text, MessageBoxIcon.Information)
            Return False
        End If
        ' The trial recordset is only for validation and is closed straight away.
        LRs.Close()
        LRs = Nothing

        Return True

    End Function

End Class
