Imports System.Xml
Imports Microsoft.SharePoint
''' <summary>
''' Dialog that collects the settings for one column of the grid row selected in _Grd. It validates
''' the inputs for the column type shown in lblType and, on OK, stores a
''' DataDefinitions.OptionalValues under that row's column-0 text in colColumn. Callers fill the
''' lists first with AddCurrencyFormats, InitializeValue and LoadColumns.
''' </summary>
Public Class frmOptionalValues
    ''' <summary>
    ''' Grid owned by the caller and set before the dialog is shown. Its current row's column-0 text
    ''' is the key in colColumn, and column 4 of that row is marked "Yes" once settings are saved.
    ''' </summary>
    Friend _Grd As AxVSFlex7.AxVSFlexGrid

#Region "CommandButtonClick"
    ''' <summary>
    ''' Validates the controls for the current type, copies them into a new OptionalValues and saves
    ''' it. Every validation failure shows a message, focuses the bad field and exits without
    ''' setting DialogResult, so the dialog stays open.
    ''' </summary>
    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        Dim Col As DataDefinitions.OptionalValues
        Dim locstr() As String
        Dim locLoop1 As Integer
        Dim locCurrencyFmt As Integer
        Dim locfieldtext As String

        On Error GoTo Err_Handler

        ' The currency format is required whenever its panel is visible, because the Currency
        ' branch reads InvCmb at the selected index.
        If PanCurrency.Visible Then
            If cmbCurrencyformat.SelectedIndex = -1 Then
                ShowMsg("Select the currency format.", Me.Text, MsgBoxStyle.Exclamation)
                cmbCurrencyformat.Focus()
                Exit Sub
            End If
        End If
        Col = New DataDefinitions.OptionalValues
        Col.Description = txtDescription.Text
        ' DefaultValue starts as Nothing so that an empty default box leaves it unset rather than
        ' storing an empty string.
        Col.DefaultValue = Nothing

        locfieldtext = lblType.Text
        Select Case locfieldtext
            Case "Single line of text"
                ' Val of an empty box is 0, so a blank or zero maximum becomes 255. For example ""
                ' becomes 255, "300" is rejected and "40" is kept.
                If Val(txtMaxchar.Text) = 0 Then txtMaxchar.Text = 255
                If Val(txtMaxchar.Text) > 255 Then
                    ShowMsg("Maximum number of characters must be between 1 and 255.", Me.Text, MsgBoxStyle.Information)
                    txtMaxchar.Focus()
                    Exit Sub
                ElseIf optTxt.Checked And Len(txtdefault.Text) > Val(txtMaxchar.Text) Then
                    ShowMsg("Please enter a valid Default value.  It must not be greater than the maximum number of characters.", Me.Text, MsgBoxStyle.Exclamation)
                    txtdefault.Focus()
                    Exit Sub
                End If
                Col.MaximumValue = Val(txtMaxchar.Text)
                Col.Choice = optCv.Checked
                If txtdefault.Text <> "" Then Col.DefaultValue = txtdefault.Text

            Case "Multiple lines of text"
                ' A blank or zero line count becomes 5, and anything over 1000 is refused.
                If Val(txtNumline.Text) = 0 Then txtNumline.Text = 5
                If Val(txtNumline.Text) > 1000 Then
                    ShowMsg("Number of Lines to Display must be between 1 and 1,000.", Me.Text, MsgBoxStyle.Exclamation)
                    txtNumline.Focus()
                    Exit Sub
                End If
                Col.MaximumValue = Val(txtNumline.Text)

            Case "Choice (Drop-Down Menu/Radio Buttons)", "Choice (Checkboxes)"
                txtChoices.Text = Trim(txtChoices.Text)
                txtD.Text = Trim(txtD.Text)
                ' A default with no choices at all can never match, so it is refused before the
                ' choices are split.
                If Trim(txtChoices.Text) = "" And txtD.Text <> "" Then
                    ShowMsg("The default value for a Choice field must be chosen from amongst the specified choices. Hence specify at least one choice.", Me.Text, MsgBoxStyle.Information)
                    txtChoices.Focus()
                    Exit Sub
                ElseIf txtD.Text <> "" Then
                    ' Choices are one per line. If the loop runs to the end without a match, its
                    ' counter finishes one past UBound. With "Red" and "Blue" and a default of
                    ' "Green", UBound is 1 and locLoop1 ends at 2, which triggers the message.
                    locstr = Split(txtChoices.Text, vbCrLf)
                    For locLoop1 = 0 To UBound(locstr)
                        If Trim(locstr(locLoop1)) = txtD.Text Then Exit For
                    Next
                    If locLoop1 > UBound(locstr) Then
                        ShowMsg("The default value for a Choice field must be chosen from amongst the specified choices.", Me.Text, MsgBoxStyle.Information)
                        txtD.Focus()
                        Exit Sub
                    End If
                End If
                Col.Choice = optFillinyes.Checked
                If txtD.Text <> "" Then Col.DefaultValue = txtD.Text
                ' The whole choices text, one choice per line, is stored in Formula.
                Col.Formula = txtChoices.Text
                Col.CalculatedValue = Not optChoiceTxt.Checked

            Case "Number"
                ' An empty maximum means no upper limit, so the order is checked only when a
                ' maximum is given.
                If txtMax.Text <> "" And Val(txtMin.Text) > Val(txtMax.Text) Then
                    ShowMsg("Please enter a valid Maximum and Minimum value. The Minimum must be less than or equal to the Maximum.", Me.Text, MsgBoxStyle.Information)
                    txtMin.Focus()
                    Exit Sub
                ElseIf txtMin.Text <> "" And txtDe.Text <> "" Then
                    If Val(txtDe.Text) < Val(txtMin.Text) Then
                        ShowMsg("Please enter a valid Default value. It must not be less than the Minimum value.", Me.Text, MsgBoxStyle.Information)
                        txtDe.Focus()
                        Exit Sub
                    End If
                End If
                ' Default against maximum, for example min 10, max 20, default 25: it passes the
                ' minimum check and is refused here.
                If txtMax.Text <> "" And txtDe.Text <> "" Then
                    If Val(txtDe.Text) > Val(txtMax.Text) Then
                        ShowMsg("Please enter a valid Default value. It must not be greater than the Maximum value.", Me.Text, MsgBoxStyle.Information)
                        txtDe.Focus()
                        Exit Sub
                    End If
                End If
                ' Blank limits are not stored, which leaves the corresponding property unset.
                If txtMin.Text <> "" Then Col.MinimumValue = Val(txtMin.Text)
                If txtMax.Text <> "" Then Col.MaximumValue = Val(txtMax.Text)

                Col.CalculatedValue = Not optNo.Checked

                If txtDe.Text <> "" Then Col.DefaultValue = txtDe.Text
                Col.Choice = chkPer.CheckState
                Col.DisplayFormat = cmbNumdecPlaces.SelectedIndex

            Case "Currency"
                ' Same order of checks as the Number branch, applied to the currency boxes txtMi,
                ' txtMa and txtDef.
                If txtMa.Text <> "" And Val(txtMi.Text) > Val(txtMa.Text) Then
                    ShowMsg("Please enter a valid Maximum and Minimum value. The Minimum must be less than or equal to the Maximum.", Me.Text, MsgBoxStyle.Information)
                    txtMi.Focus()
                    Exit Sub
                ElseIf txtMi.Text <> "" And txtDef.Text <> "" Then
                    If Val(txtDef.Text) < Val(txtMi.Text) Then
                        ShowMsg("Please enter a valid Default value.  It must not be less than the Minimum value.", Me.Text, MsgBoxStyle.Information)
                        txtDef.Focus()
                        Exit Sub
                    End If
                End If
                If txtMa.Text <> "" And txtDef.Text <> "" Then
                    If Val(txtDef.Text) > Val(txtMa.Text) Then
                        ShowMsg("Please enter a valid Default value.  It must not be greater than the Maximum value.", Me.Text, MsgBoxStyle.Information)
                        txtDef.Focus()
                        Exit Sub
                    End If
                End If
                If txtMi.Text <> "" Then Col.MinimumValue = Val(txtMi.Text)
                If txtMa.Text <> "" Then Col.MaximumValue = Val(txtMa.Text)
                ' The combo index is shifted down by one, so item 0 stores -1 and item 3 stores 2.
                Col.DisplayFormat = cmbNumDec.SelectedIndex - 1
                ' InvCmb is filled in step with cmbCurrencyformat by AddCurrencyFormats, so the
                ' same index gives the ID that matches the visible name.
                locCurrencyFmt = CInt(InvCmb.Items(cmbCurrencyformat.SelectedIndex))
                Col.FldFormat = CType(locCurrencyFmt, SPCurrencyFieldFormats)
                ' If neither option is checked, Choice keeps its unset value.
                If OptC.Checked Then Col.Choice = True
                If optCur.Checked Then Col.Choice = False

                If txtDef.Text <> "" Then Col.DefaultValue = txtDef.Text

            Case "Date and Time"
                If optDate.Checked Then
                    Col.DisplayFormat = SPDateTimeFieldFormatType.DateOnly
                Else
                    Col.DisplayFormat = SPDateTimeFieldFormatType.DateTime
                End If
                If optToday.Checked Then
                    ' "Today" stores the moment OK is pressed, together with Choice = True. A
                    ' fixed date stores the picker's text instead, with Choice = False.
                    Col.DefaultValue = Now
                    Col.Choice = True
                ElseIf optDateVal.Checked Then
                    Col.DefaultValue = dtPicker.Text
                    Col.Choice = False
                ElseIf optDateCalc.Checked Then
                    ' A calculated default stores the formula text, but only if some was typed.
                    If txtCalval.Text <> "" Then Col.DefaultValue = txtCalval.Text
                End If
                Col.CalculatedValue = optDateCalc.Checked

            Case "Lookup (File-Name Reference)", "Lookup (Column Value Reference)", "Lookup (User Information)"
                If cmbLists.Text = "" Then
                    ShowMsg("List name cannot be empty.", Me.Text, MsgBoxStyle.Information)
                    Exit Sub
                ElseIf cmbColoumn.Text = "" Then
                    ShowMsg("Column name cannot be empty.", Me.Text, MsgBoxStyle.Information)
                    Exit Sub
                End If
                ' For lookups, the column name goes into DefaultFormula and the list name into
                ' DefaultValue.
                Col.DefaultFormula = cmbColoumn.Text
                Col.DefaultValue = cmbLists.Text

            Case "Yes/No"
                Col.Choice = Oyes.Checked
            Case "Hyperlink or Picture"
                Col.DisplayFormat = cmbH.SelectedIndex

        End Select
        Col.AddToView = chkDefaultView.Checked
        ' Switches from the handler to inline checking so a failed Add can be caught just below.
        On Error GoTo 0
        On Error Resume Next
        Err.Clear()

        With _Grd
            colColumn.Add(.TextMatrix(_Grd.Row, 0), Col)
            ' A failed Add under an existing key is followed by removing the old entry and adding
            ' again, so the latest settings replace the earlier ones.
            If Err.Number <> 0 Then
                colColumn.Remove(.TextMatrix(_Grd.Row, 0))
                colColumn.Add(.TextMatrix(_Grd.Row, 0), Col)
            End If
            ' Only rows after the first get the "Yes" mark in column 4.
            If .Row > 0 Then
                .TextMatrix(.Row, 4) = "Yes"
            End If
        End With
        ' Setting DialogResult closes a dialog shown modally and reports OK to the caller. It is
        ' reached only after a successful save.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Exit Sub
Err_Handler:
        ' Error 457 removes the entry keyed by the grid row and retries the failing statement with
        ' Resume. Any other error is logged and the dialog stays open.
        If Err.Number = 457 Then
            colColumn.Remove(_Grd.TextMatrix(_Grd.Row, 0))
            Resume
        Else
            Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        End If
    End Sub
#End Region

#Region "AddCurrencyFormats"
    ''' <summary>
    ''' Fills cmbCurrencyformat with currency names and the hidden InvCmb with their IDs, in the
    ''' same order. The path is built from the install path and GStr_lngNum, and only the first
    ''' Currencies element's children are read.
    ''' </summary>
    Public Sub AddCurrencyFormats()
        On Error GoTo err_Renamed
        Dim locFilePath As String
        Dim locFormat As Short
        Dim AccountingFields As XmlNodeList
        Dim doc As XmlDocument
        doc = New XmlDocument
        locFilePath = GetInstallPath.Trim & "\Program Files\Common Files\Microsoft Shared\web server extensions\60\TEMPLATE\" & GStr_lngNum & "\XML\" & "rgnlstng.xml"
        doc.Load(locFilePath)
        AccountingFields = doc.GetElementsByTagName("Currencies")
        cmbCurrencyformat.Items.Clear()
        InvCmb.Items.Clear()
        ' Each child must carry both Name and ID attributes; the two combos must keep the same
        ' index for cmdOk_Click.
        For locFormat = 0 To AccountingFields.Item(0).ChildNodes.Count - 1
            cmbCurrencyformat.Items.Add(AccountingFields.Item(0).ChildNodes.Item(locFormat).Attributes("Name").Value.Trim)
            InvCmb.Items.Add(AccountingFields.Item(0).ChildNodes.Item(locFormat).Attributes("ID").Value.Trim)
        Next
        Exit Sub
' Errors are logged and Resume Next carries on with the statement after the one that failed.
err_Renamed:
        Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        Resume Next
    End Sub
#End Region

#Region "InitializeValue"
    ''' <summary>
    ''' Fills cmbLists with the lists of the site at GStrUrl, skipping list template and web part
    ''' catalogs. The SPSite is disposed on both the normal path and the error path.
    ''' </summary>
    Public Sub InitializeValue()
        Dim _SpList As SPList
        Dim Tmpcol As SPListCollection
        Dim objWss As SPWeb
        Dim objSite As SPSite

        On Error GoTo Err_Handler
        objSite = New SPSite(GStrUrl)
        objWss = objSite.OpenWeb
        Tmpcol = objWss.Lists
        objWss.Close()
        objWss = Nothing
        For Each _SpList In Tmpcol
            If _SpList.BaseTemplate <> SPListTemplateType.ListTemplateCatalog And _SpList.BaseTemplate <> SPListTemplateType.WebPartCatalog Then

                cmbLists.Items.Add(_SpList.ToString.Trim)
            End If
        Next
        objSite.Dispose()
        Exit Sub
Err_Handler:
        Log_Error(Me.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        If Not objSite Is Nothing Then objSite.Dispose()
    End Sub
#End Region

#Region "LoadColumns"
    ''' <summary>
    ''' Fills cmbColoumn with the columns that can be picked for the list chosen in cmbLists. It
    ''' records that list name in cmbColoumn.Tag and enables OK only when columns are loaded.
    ''' </summary>
    Public Sub LoadColumns()
        Dim objSpField As SPField
        Dim objWss As SPWeb
        Dim objSpList As SPList
        Dim objSite As SPSite

        On Error GoTo Err_Handler
        ' A user lookup needs no site access: it offers four fixed user properties.
        If PanLookup.Tag = "Lookup (User Information)" Then
            cmbColoumn.Items.Clear()
            cmbColoumn.Items.Add("Display Name")
            cmbColoumn.Items.Add("ID")
            cmbColoumn.Items.Add("EMail")
            cmbColoumn.Items.Add("User Name")
            cmbColoumn.Tag = cmbLists.Text
            cmbColoumn.Enabled = True
            cmbColoumn.SelectedIndex = 0
            cmdOk.Enabled = True
            Exit Sub
        End If

        objSite = New SPSite(GStrUrl)
        objWss = objSite.OpenWeb
        objSpList = objWss.Lists(cmbLists.Text.Trim)
        objWss.Close()
        objWss = Nothing
        cmbColoumn.Items.Clear()
        ' When CanRetrieveColumns refuses the list, OK is disabled and the column box is left
        ' empty.
        If Not CanRetrieveColumns(objSpList) Then
            cmdOk.Enabled = False
            objSpList = Nothing
            objSite.Dispose()
            Exit Sub
        End If
        For Each objSpField In objSpList.Fields
            ' Only visible text or counter fields that are filterable, sortable and cannot toggle
            ' hidden are offered.
            If (objSpField.Type = SPFieldType.Text Or objSpField.Type = SPFieldType.Counter) And Not objSpField.CanToggleHidden And objSpField.Filterable And objSpField.Sortable And Not objSpField.Hidden Then

                cmbColoumn.Items.Add(objSpField.Title.Trim)
            End If
        Next
        ' The Tag remembers which list the columns came from, and cmbLists_Validated uses it to
        ' skip reloading.
        cmbColoumn.Tag = cmbLists.Text
        cmbColoumn.Enabled = True
        cmbColoumn.SelectedIndex = 0
        cmdOk.Enabled = True
        objSite.Dispose()
        Exit Sub
Err_Handler:
        Log_Error(Me.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        If Not objSite Is Nothing Then objSite.Dispose()

    End Sub
#End Region

#Region "Events from Controls"

    ''' <summary>
    ''' Reloads columns when a list is picked from the drop-down. Refresh repaints the form before
    ''' the blocking site call, and the wait cursor shows during the load.
    ''' </summary>
    Private Sub cmbLists_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbLists.SelectionChangeCommitted
        Me.Refresh()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        LoadColumns()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Covers a list name typed or changed without a committed selection. If the Tag already
    ''' matches the text, the columns are current and the reload is skipped.
    ''' </summary>
    Private Sub cmbLists_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbLists.Validated
        If IsNothing(cmbColoumn.Tag) = False Then
            If cmbColoumn.Tag = cmbLists.Text Then Exit Sub
        End If

        Me.Refresh()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        LoadColumns()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Date only gives "MM/dd/yyyy". Date and time adds " HH:mm" when GBlnIsTimein24Hrs is set,
    ''' otherwise " hh:mm tt" for a 12-hour clock with AM/PM.
    ''' </summary>
    Private Sub optdatetimeOnClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optdatetime.Click, optDate.Click

        dtPicker.CustomFormat = "MM/dd/yyyy" & IIf(optDate.Checked, "", IIf(GBlnIsTimein24Hrs, " HH:mm", " hh:mm tt"))

    End Sub

    ''' <summary>
    ''' Shared digit filter for the limit and size boxes. Escape returns early; a rejected key shows
    ''' a message, and e.Handled = True stops the character from reaching the box.
    ''' </summary>
    Private Sub NumericFieldOnKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMa.KeyPress, txtMax.KeyPress, txtMaxchar.KeyPress, txtMi.KeyPress, txtMin.KeyPress, txtNumline.KeyPress
        If Asc(e.KeyChar) = System.Windows.Forms.Keys.Escape Then Exit Sub
        If (Asc(e.KeyChar) <> System.Windows.Forms.Keys.Back) And (Asc(e.KeyChar) <> System.Windows.Forms.Keys.Tab) And (Asc(e.KeyChar) <> System.Windows.Forms.Keys.Delete) And (Asc(e.KeyChar) < Asc("0")) Or (Asc(e.KeyChar) > Asc("9")) Then
            ShowMsg("Enter number only.", Me.Text, MsgBoxStyle.Information)
            e.Handled = True
        End If
    End Sub

    Private Sub txtDe_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDe.KeyPress

        ' The default is filtered only when optNo is checked, which is the case cmdOk_Click stores
        ' as CalculatedValue = False. Otherwise any text may be typed.
        If optNo.Checked Then
            If (Asc(e.KeyChar) <> System.Windows.Forms.Keys.Back) And (Asc(e.KeyChar) <> System.Windows.Forms.Keys.Tab) And (Asc(e.KeyChar) <> System.Windows.Forms.Keys.Delete) And (Asc(e.KeyChar) < Asc("0")) Or (Asc(e.KeyChar) > Asc("9")) Then
                ShowMsg("Enter number only.", Me.Text, MsgBoxStyle.Information)
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub txtDef_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDef.KeyPress
        ' The currency default is filtered to digits only while optCur is checked.
        If optCur.Checked Then
            If (Asc(e.KeyChar) <> System.Windows.Forms.Keys.Back) And (Asc(e.KeyChar) <> System.Windows.Forms.Keys.Tab) And (Asc(e.KeyChar) <> System.Windows.Forms.Keys.Delete) And (Asc(e.KeyChar) < Asc("0")) Or (Asc(e.KeyChar) > Asc("9")) Then
                ShowMsg("Enter number only.", Me.Text, MsgBoxStyle.Information)
                e.Handled = True
            End If
        End If

    End Sub
#End Region
End Class
