' Lets the user review and adjust, per imported metadata column, the SharePoint field data type,
' mandatory flag and additional field settings before an import. Prepare must run before the form
' is shown: it fills the flxDataTypes grid from the Header collections, then CheckColValidity
' compares each field with SiteCol through SetExists and records per-library problems in a
' frmColError grid. Grid columns are 0 name, 1 data type, 2 mandatory Yes/No, 3 a "..." button and
' 4 a Yes/No flag for whether colColumn holds an OptionalValues entry keyed by the field name.
' Cell editing uses floating combos that UpdateControls places over the cell, or the
' frmOptionalValues dialog for column 3. cmdOK checks the lookup rows, then rebuilds the Header
' collections and GStrDateFormat from the grid.
Imports VSFlex7

Imports Microsoft.SharePoint
Imports DataDefinitions
Imports Microsoft.VisualBasic.Compatibility.VB6

Imports System.Collections.CollectionBase
Imports System.ComponentModel

Public Class frmMapDataTypes
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set only by Prepare, so the Activated handler does nothing if the form is shown without
    ''' Prepare having run first.
    ''' </summary>
    Dim LB_Loaded As Boolean = False
    ''' <summary>
    ''' Activated fires each time the form regains focus; this flag limits the read-only setup and
    ''' the error dialog to the first activation.
    ''' </summary>
    Dim LB_Activated As Boolean = False
    ''' <summary>
    ''' Error report created anew by each Prepare call, filled by InitColErrFrm, SetExists and
    ''' CheckColValidity, shown on first activation and from CmdMore, and disposed together with
    ''' this form.
    ''' </summary>
    Dim LObj_frmColError As frmColError

#Region "Form Load"
    ''' <summary>
    ''' Fills the RtInfo help box with numbered steps and bulleted notes; paragraph indents are set
    ''' before appending so that they apply to the appended text.
    ''' </summary>
    Private Sub frmMapDataTypes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With RtInfo
            .Text = ""
            ' Keeps the wrapped text five units inside the box's right edge.
            .RightMargin = .Width - 5
            .SelectionIndent = 5
            .SelectionHangingIndent = 10

            .AppendText(vbCrLf)
            .AppendText("1. Select appropriate 'Data type' from the dropdown in 'Data Types' column for the new field." + vbCrLf)
            .AppendText(vbCrLf)
            ' The blank run inside step 2 leaves room for ImgBtn, which is placed over it at the
            ' end of Load.
            .AppendText("2. Click          button to view 'Additional info' screen. Specify the additional information to be used when creating the field." + vbCrLf)
            .AppendText(vbCrLf)
            .AppendText("3. Specify additional information for Lookup columns for the values to be assigned correctly." + vbCrLf)
            .AppendText(vbCrLf)
            .AppendText("4. Select date & time format used in metadata file, if the values are in different formats in the metadata file and regional settings of the local machine." + vbCrLf)
            AddBoldText(RtInfo, vbCrLf + "Note: " + vbCrLf)

            ' Set before the two bullet paragraphs so that AddBulletText indents them by this
            ' amount.
            .BulletIndent = 10

            AddBulletText(RtInfo, "Field names that are grayed are non editable and are already present in one or more Libraries." + vbCrLf)
            .AppendText(vbCrLf)
            AddBulletText(RtInfo, "The fields marked in Red denotes that the data type is different across each Library, refers to non-existing value or is read-only in one or more Libraries in the current import." + vbCrLf)
            .AppendText(vbCrLf)
        End With

        '7.1.6
        ImgBtn.Left = 44
        ' Position matching the gap left in the step 2 text.
        ImgBtn.Top = 48
    End Sub

    ''' <summary>
    ''' When CheckColValidity has disabled cmdOk, the grid is turned into a read-only view: no focus
    ''' rectangle, button column hidden, CmdMore shown, and the error report opened modally.
    ''' </summary>
    Private Sub frmMapDataTypes_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If Not LB_Loaded Then Exit Sub
        If LB_Activated Then Exit Sub
        LB_Activated = True

        If Not cmdOk.Enabled Then
            flxDataTypes.FocusRect = FocusRectSettings.flexFocusNone
            flxDataTypes.ColHidden(3) = True
        End If

        CmdMore.Visible = Not cmdOk.Enabled

        If Not cmdOk.Enabled Then
            With LObj_frmColError.flxCols
                ' Column widths are fitted first, then row heights, so that cells whose messages
                ' contain line breaks (such as an appended "Read-only") end up tall enough for
                ' every line.
                .AutoSizeMode = AutoSizeSettings.flexAutoSizeColWidth
                .AutoSize(0, LObj_frmColError.flxCols.Cols - 1)
                .Refresh()
                .AutoSizeMode = AutoSizeSettings.flexAutoSizeRowHeight
                .AutoSize(0, LObj_frmColError.flxCols.Cols - 1)
                LObj_frmColError.ShowDialog()
            End With
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Clicking anywhere on the form closes whichever floating editor is open without committing
    ''' anything further.
    ''' </summary>
    Private Sub frmMapDataTypes_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Click
        cboDataTypes.Visible = False
        cmbMand.Visible = False
    End Sub

#Region "Flex Grid Events"
    ''' <summary>
    ''' After a scroll the combos would no longer sit over their cell, so both are hidden.
    ''' </summary>
    Private Sub flxDataTypes_AfterScroll(ByVal sender As Object, ByVal e As AxVSFlex7._IVSFlexGridEvents_AfterScrollEvent) Handles flxDataTypes.AfterScroll
        cboDataTypes.Visible = False
        cmbMand.Visible = False
    End Sub

    Private Sub flxDataTypes_BeforeUserResize(ByVal sender As Object, ByVal e As AxVSFlex7._IVSFlexGridEvents_BeforeUserResizeEvent) Handles flxDataTypes.BeforeUserResize
        cboDataTypes.Visible = False
        cmbMand.Visible = False
        ' Column 3 holds only the "..." button, so resizing it is refused.
        If e.col = 3 Then e.cancel = True
    End Sub

    Private Sub flxDataTypes_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles flxDataTypes.ClickEvent
        ' Errors in this handler are ignored, so a bad mouse position cannot raise from a click.
        On Error Resume Next
        cboDataTypes.Visible = False
        cmbMand.Visible = False

        With flxDataTypes
            ' Clicks past the last row or column, or on a fixed header (index 0 or below), open no
            ' editor.
            If .MouseRow > .Rows - 1 Or .MouseCol > .Cols - 1 Then Exit Sub
            If .MouseCol <= 0 Or .MouseRow <= 0 Then Exit Sub

            ' A disabled cmdOk means the grid is in read-only view, so clicks only hide the
            ' combos.
            If Not cmdOk.Enabled Then Exit Sub
            UpdateControls()
        End With
    End Sub

    ''' <summary>
    ''' Handles both EnterCell and GotFocus; the button cell is drawn with a light inset look while
    ''' it is current.
    ''' </summary>
    Private Sub flxDataTypes_EnterCell(ByVal sender As Object, ByVal e As System.EventArgs) Handles flxDataTypes.EnterCell, flxDataTypes.GotFocus
        cboDataTypes.Visible = False
        cmbMand.Visible = False

        If flxDataTypes.Col = 3 Then flxDataTypes.CellTextStyle = VSFlex7.TextStyleSettings.flexTextInsetLight
    End Sub

    Private Sub flxDataTypes_LeaveCell(ByVal sender As Object, ByVal e As System.EventArgs) Handles flxDataTypes.LeaveCell
        ' Restores the raised button look that PrepareOptCol gives column 3.
        If flxDataTypes.Col = 3 Then flxDataTypes.CellTextStyle = VSFlex7.TextStyleSettings.flexTextRaisedLight
    End Sub

    ''' <summary>
    ''' Keyboard editing: any Shift/Ctrl/Alt state is ignored, F4 opens the editor for the current
    ''' cell, and the other keys are handled per column below.
    ''' </summary>
    Private Sub flxDataTypes_KeyDownEvent(ByVal sender As Object, ByVal e As AxVSFlex7._IVSFlexGridEvents_KeyDownEvent) Handles flxDataTypes.KeyDownEvent
        With flxDataTypes

            If e.shift <> 0 Then Exit Sub

            If e.keyCode = Keys.F4 Then
                UpdateControls()
                Exit Sub
            End If

            ' The header row (row 0) is not editable.
            If .Row < 1 Or .Row > .Rows Then Exit Sub

            ' On rows already present in a library only the data type column and the button column
            ' react to keys.
            If .RowData(.Row) = "Exists" And .Col <> 1 And .Col <> 3 Then Exit Sub


            Select Case .Col
                Case 1
                    ' An existing field's type can only be changed when it is a lookup;
                    ' UpdateControls then lists just the lookup kinds.
                    If .RowData(.Row) = "Exists" Then
                        If InStr(UCase(.TextMatrix(.Row, 1)), "LOOKUP") = 0 Then
                            Exit Sub
                        End If
                    End If

                    ' Only letter keys open the type combo; SendKeys then resends the same letter
                    ' so it reaches the combo as its first keystroke after UpdateControls gives it
                    ' focus.
                    If e.keyCode < Asc("A") Or e.keyCode > Asc("Z") Then
                        Exit Sub
                    End If

                    UpdateControls()

                    Support.SendKeys(Chr(e.keyCode), False)

                Case 2
                    ' Mandatory is set straight from the Y or N key without opening the combo;
                    ' other keys leave the cell unchanged.
                    If e.keyCode = Asc("Y") Then
                        .TextMatrix(.Row, 2) = "Yes"
                    ElseIf e.keyCode = Asc("N") Then
                        .TextMatrix(.Row, 2) = "No"
                    End If

                Case 3
                    ' Space or Enter on the button column opens the additional-info dialog, the
                    ' same as a click.
                    If e.keyCode = Keys.Space Or e.keyCode = Keys.Enter Then
                        UpdateControls()
                    End If
            End Select
        End With
    End Sub
#End Region

#Region "Ok/Cancel Clicked"
    ''' <summary>
    ''' Runs in two passes. The first checks every lookup row and stops at the first one lacking a
    ''' column 4 "Yes" flag, a colColumn entry, or a DefaultFormula on that entry, leaving the
    ''' dialog open. The loop counter is one ahead of the grid row: LI_Row 2 to FieldKeys.Count
    ''' covers grid rows 1 onward, which relies on FieldKeys having as many entries as the
    ''' FieldNames list Prepare built the rows from.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click
        Cursor.Current = Cursors.WaitCursor
        '7.1.6
        On Error Resume Next

        With flxDataTypes
            Dim LI_Row As Integer
            For LI_Row = 2 To Header.FieldKeys.Count
                ' Matches only the three exact lookup names; a combined type text such as "A, B"
                ' from SetExists is not checked here.
                Select Case .TextMatrix(LI_Row - 1, 1)
                    Case "Lookup (File-Name Reference)", "Lookup (Column Value Reference)", "Lookup (User Information)"
                        If .TextMatrix(LI_Row - 1, 4) = "No" Then
                            ShowMsg("Specify the reference column in the 'Additional Values' screen for " & Quotes(.TextMatrix(LI_Row - 1, 0)) & " Lookup column.", Me.Text, MessageBoxIcon.Error)
                            Cursor.Current = Cursors.Default
                            Exit Sub
                        End If

                        ' Cleared so that a nonzero Err.Number below can only come from the
                        ' colColumn lookup, which fails when no entry exists for this field name.
                        Err.Clear()

                        Dim LStr_formula As String = ""
                        Dim LObj_OptionalValues As OptionalValues
                        LObj_OptionalValues = colColumn.Item(.TextMatrix(LI_Row - 1, 0))

                        If Err.Number <> 0 Then
                            ShowMsg(.TextMatrix(LI_Row - 1, 0) & " Lookup column doesnot have additional information about the datatype. Specify the list to get information and the reference column in the 'Additional Info.' Screen.", Me.Text, MessageBoxIcon.Error)
                            Cursor.Current = Cursors.Default
                            Exit Sub
                        End If

                        ' The lookup target column is kept in DefaultFormula, as CheckColValidity
                        ' and the additional-info dialog use it, so an entry without one is not
                        ' enough.
                        If IsNothing(LObj_OptionalValues.DefaultFormula) Then
                            ShowMsg(.TextMatrix(LI_Row - 1, 0) & " Lookup column doesnot have additional information about the datatype. Specify the list to get information and the reference column in the 'Additional Info.' Screen.", Me.Text, MessageBoxIcon.Error)
                            Cursor.Current = Cursors.Default
                            Exit Sub
                        End If
                        LObj_OptionalValues = Nothing
                        Err.Clear()
                End Select
            Next
        End With

        On Error GoTo 0
        ' From here on errors are logged and skipped instead of silently ignored.
        On Error GoTo ErrHandler

        ' The Header collections are rebuilt from the grid. FieldNames, AccessField and DataTypes
        ' first get a leading placeholder entry, which is removed again after the loop, together
        ' with the first FieldKeys entry. Example: with FieldKeys.Count 4 and grid rows a, b, c,
        ' FieldNames ends as a, b, c and AccessField as F2, F3, F4, so the access names keep the
        ' original position numbers.
        Header.AccessField = New Collection

        '7.0.8
        Header.FieldNames = New Collection
        Header.DataTypes = New Collection
        Header.Mandatory = New Collection
        Header.OptValues = New Collection
        Header.FieldNames.Add("Path")
        Header.AccessField.Add("F1")
        Header.DataTypes.Add("Single line of text")

        With flxDataTypes
            Dim LI_Col As Integer
            For LI_Col = 2 To Header.FieldKeys.Count
                Header.FieldNames.Add(Trim(.TextMatrix(LI_Col - 1, 0)))
                Header.AccessField.Add("F" & LI_Col)
                Header.DataTypes.Add(Trim(.TextMatrix(LI_Col - 1, 1)))
                ' Stored as a Boolean; Mandatory and OptValues get no placeholder, so they already
                ' line up with FieldNames after the removals.
                Header.Mandatory.Add(.TextMatrix(LI_Col - 1, 2) = "Yes")

                ' Records whether an additional-info entry exists for the field, taken from the
                ' column 4 flag.
                Header.OptValues.Add((.TextMatrix(LI_Col - 1, 4) = "Yes"))

            Next LI_Col
        End With

        Header.FieldNames.Remove(1)
        Header.FieldKeys.Remove(1)

        Header.DataTypes.Remove(1)
        Header.AccessField.Remove(1)

        ' Date format index 0 means no explicit format, giving an empty GStrDateFormat. Otherwise
        ' the value is the date item, then "[]", then the time item only when a time format other
        ' than index 0 is chosen; with time index 0 the string ends in "[]".
        If CmbDateFormat.SelectedIndex = 0 Then
            GStrDateFormat = ""
        Else
            GStrDateFormat = CmbDateFormat.SelectedItem & "[]"
            If CmbTimeFormat.SelectedIndex <> 0 Then
                GStrDateFormat = GStrDateFormat & CmbTimeFormat.SelectedItem
            End If
        End If


        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        ' Setting DialogResult closes the modal form with OK.
        Me.DialogResult = Windows.Forms.DialogResult.OK

        Exit Sub


ErrHandler:
        Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Erl(), Err.Number, Err.Description, "")
        ' After logging, execution continues at the following statement, so a failing step does
        ' not stop the form from closing.
        Resume Next


    End Sub
#End Region

    ''' <summary>
    ''' Reopens the error report that was filled during Prepare.
    ''' </summary>
    Private Sub CmdMore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdMore.Click
        LObj_frmColError.ShowDialog()
    End Sub

    Private Sub frmMapDataTypes_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        If LObj_frmColError IsNot Nothing Then LObj_frmColError.Dispose()
    End Sub

#Region "Data type combo handler"
    ''' <summary>
    ''' F4, Up and Down are left to the combo for browsing. Enter commits the shown type to the
    ''' cell, Escape leaves the cell unchanged, and all other keys are marked handled.
    ''' </summary>
    Private Sub cboDataTypes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboDataTypes.KeyDown
        If e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then Exit Sub

        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Escape Then
            ' Tells cboDataTypes_Validated that this edit is already finished, so losing focus
            ' afterwards does not write the cell a second time.
            cboDataTypes.Tag = True
            cboDataTypes.Visible = False

            If e.KeyCode = Keys.Escape Then
                ' Rechecked even on cancel, because while the combo was visible CheckForDateFields
                ' used its selection for this row.
                CheckForDateFields()
                Exit Sub
            End If

            With flxDataTypes
                ' Choosing a different type for a new field resets the additional-info flag, so
                ' settings collected for the old type are no longer used; existing rows keep
                ' theirs.
                If .TextMatrix(.Row, 1) <> cboDataTypes.Text And .RowData(.Row) <> "Exists" Then
                    .TextMatrix(.Row, 4) = "No"
                End If
                .TextMatrix(.Row, 1) = cboDataTypes.Text
                CheckForDateFields()

            End With

        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Commits the combo text when focus leaves without Enter or Escape, using the Tag that
    ''' UpdateControls sets to False.
    ''' </summary>
    Private Sub cboDataTypes_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDataTypes.Validated
        If Not cboDataTypes.Tag Then
            With flxDataTypes
                If .TextMatrix(.Row, 1) <> cboDataTypes.Text And .RowData(.Row) <> "Exists" Then
                    .TextMatrix(.Row, 4) = "No"
                End If
                .TextMatrix(.Row, 1) = cboDataTypes.Text
                CheckForDateFields()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Lets the date-format controls follow the combo's selection before it is committed.
    ''' </summary>
    Private Sub cboDataTypes_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDataTypes.SelectedIndexChanged
        CheckForDateFields()
    End Sub
#End Region

    ''' <summary>
    ''' Same key scheme as the type combo, writing to the mandatory column; Escape closes it without
    ''' changing the cell.
    ''' </summary>
    Private Sub cmbMand_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbMand.KeyDown
        If e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then Exit Sub

        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Escape Then
            cmbMand.Tag = True
            cmbMand.Visible = False
            If e.KeyCode = Keys.Escape Then Exit Sub
            flxDataTypes.TextMatrix(flxDataTypes.Row, 2) = cmbMand.Text

        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Commits on focus loss unless Enter or Escape already handled the edit.
    ''' </summary>
    Private Sub cmbMand_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbMand.Validated
        If Not cmbMand.Tag Then
            Me.flxDataTypes.TextMatrix(Me.flxDataTypes.Row, 2) = cmbMand.Text
        End If
    End Sub

    Private Sub CmbDateFormat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbDateFormat.SelectedIndexChanged
        ' A time format only applies once a date format other than index 0 is chosen.
        CmbTimeFormat.Enabled = CmbDateFormat.SelectedIndex <> 0
    End Sub

#Region "Add Data Types"
    ''' <summary>
    ''' True lists only the two non-user lookup kinds, which UpdateControls passes for existing
    ''' lookup fields so they can only switch between those two; False lists all eleven types.
    ''' </summary>
    Private Sub LoadAllDataTypes(ByVal ABlnOnlyLookUp As Boolean)
        With cboDataTypes
            If ABlnOnlyLookUp = False Then
                .Items.Add("Single line of text")
                .Items.Add("Multiple lines of text")
                .Items.Add("Choice (Drop-Down Menu/Radio Buttons)")
                .Items.Add("Choice (Checkboxes)")
                .Items.Add("Number")
                .Items.Add("Currency")
                .Items.Add("Date and Time")
            End If

            .Items.Add("Lookup (File-Name Reference)")
            .Items.Add("Lookup (Column Value Reference)")

            If ABlnOnlyLookUp = False Then
                .Items.Add("Lookup (User Information)")
                .Items.Add("Yes/No")
                .Items.Add("Hyperlink or Picture")
            End If
        End With

    End Sub
#End Region

#Region "Controls update"

    ''' <summary>
    ''' Opens the editor for the current cell. Existing rows allow the type combo only for lookups
    ''' other than User Information, never the mandatory combo, and always the button column.
    ''' </summary>
    Private Sub UpdateControls()
        With flxDataTypes
            If .Row > .Rows - 1 Or .Col > .Cols - 1 Then Exit Sub
            If .Col <= 0 Or .Row <= 0 Then Exit Sub
            If .RowData(.Row) = "Exists" And .Col <> 1 And .Col <> 3 Then Exit Sub

            Select Case .Col
                Case 1                                              'Data type column
                    If .RowData(.Row) = "Exists" Then
                        If InStr(UCase(.TextMatrix(.Row, 1)), "LOOKUP") = 0 Then
                            Exit Sub
                        End If
                    End If

                    If .RowData(.Row) = "Exists" Then
                        If UCase(.TextMatrix(.Row, 1)) = UCase("Lookup (User Information)") Then
                            Exit Sub
                        End If
                    End If

                    cboDataTypes.Items.Clear()

                    ' The list is rebuilt on every open because its contents depend on whether the
                    ' row is an existing lookup.
                    LoadAllDataTypes((.RowData(.Row) = "Exists" And InStr(UCase(.TextMatrix(.Row, 1)), "LOOKUP") <> 0))

                    ' Cell position in twips is added to the grid's own offset converted to twips,
                    ' plus a 10-twip inset, then converted back to pixels; the width matches the
                    ' cell.
                    cboDataTypes.Left = CInt(Support.TwipsToPixelsX(.CellLeft + Support.PixelsToTwipsY(Me.flxDataTypes.Left) + 10))
                    cboDataTypes.Top = CInt(Support.TwipsToPixelsY(.CellTop + Support.PixelsToTwipsY(Me.flxDataTypes.Top) + 10))
                    cboDataTypes.Width = CInt(Support.TwipsToPixelsX(.CellWidth))
                    cboDataTypes.Text = .TextMatrix(.Row, 1)
                    ' False arms cboDataTypes_Validated to commit when focus leaves the combo.
                    cboDataTypes.Tag = False
                    cboDataTypes.Visible = True
                    cboDataTypes.BringToFront()
                    cboDataTypes.Focus()

                Case 2                                                'Mandatory column
                    cmbMand.Left = CInt(Support.TwipsToPixelsX(.CellLeft + Support.PixelsToTwipsY(Me.flxDataTypes.Left) + 10))
                    cmbMand.Top = CInt(Support.TwipsToPixelsY(.CellTop + Support.PixelsToTwipsY(Me.flxDataTypes.Top) + 10))
                    cmbMand.Width = CInt(Support.TwipsToPixelsX(.CellWidth))
                    cmbMand.Text = .TextMatrix(.Row, 2)
                    cmbMand.Tag = False
                    cmbMand.Visible = True
                    cmbMand.BringToFront()
                    cmbMand.Focus()
                Case 3
                    ' The button looks pressed while the modal dialog is open and raised again
                    ' once it closes.
                    flxDataTypes.CellTextStyle = TextStyleSettings.flexTextInset
                    cmdOptionalValues()
                    flxDataTypes.CellTextStyle = TextStyleSettings.flexTextRaisedLight
            End Select
        End With

    End Sub
#End Region

#Region "Additional Options"
    ''' <summary>
    ''' Builds a frmOptionalValues dialog for the current row. It picks the panel that matches the
    ''' data type, fills in the defaults, and when column 4 is "Yes" overlays the values from the
    ''' colColumn entry keyed by the field name. The dialog gets a reference to the grid through
    ''' _Grd before it is shown modally.
    ''' </summary>
    Private Sub cmdOptionalValues()
        On Error GoTo ErrHandler

        ' A row with no data type gets no dialog.
        If flxDataTypes.TextMatrix(flxDataTypes.Row, 1) = "" Then Exit Sub
        Dim LObj_OptionalValues As OptionalValues = Nothing
        ' The stored entry is read only when the flag is "Yes"; every later use of it below is
        ' guarded by that same flag, held in LstrMandat.
        If flxDataTypes.TextMatrix(flxDataTypes.Row, 4) = "Yes" Then LObj_OptionalValues = colColumn(flxDataTypes.TextMatrix(flxDataTypes.Row, 0))

        Dim LstrMandat As String

        Cursor.Current = Cursors.WaitCursor
        Dim LObj_frmOptionalValues As frmOptionalValues = New frmOptionalValues

        With LObj_frmOptionalValues
            .Text = "Additional information for " & Quotes(flxDataTypes.TextMatrix(flxDataTypes.Row, 0))
            .lblType.Text = flxDataTypes.TextMatrix(flxDataTypes.Row, 1)

            LstrMandat = flxDataTypes.TextMatrix(flxDataTypes.Row, 4)
            If LstrMandat = "Yes" Then .txtDescription.Text = LObj_OptionalValues.Description

            Dim LPanel As Panel
            Select Case flxDataTypes.TextMatrix(flxDataTypes.Row, 1)
                Case "Single line of text"
                    LPanel = .PanText
                    ' Default length 255 is shown first and is replaced only when stored values
                    ' exist.
                    .txtMaxchar.Text = 255
                    .optTxt.Checked = True
                    If LstrMandat = "Yes" Then
                        .txtMaxchar.Text = OnNothing(LObj_OptionalValues.MaximumValue, 255)
                        .txtdefault.Text = OnNothing(LObj_OptionalValues.DefaultValue, "")
                        If LObj_OptionalValues.Choice Then .optCv.Checked = True
                    End If

                Case "Multiple lines of text"
                    LPanel = .PanMultilines
                    .txtNumline.Text = 5
                    If LstrMandat = "Yes" Then .txtNumline.Text = OnNothing(LObj_OptionalValues.MaximumValue, 5)

                Case "Choice (Drop-Down Menu/Radio Buttons)", "Choice (Checkboxes)"
                    LPanel = .PanChoice
                    .optFillinno.Checked = True
                    .optChoiceTxt.Checked = True
                    If LstrMandat = "Yes" Then
                        If LObj_OptionalValues.Choice Then .optFillinyes.Checked = True
                        .txtD.Text = OnNothing(LObj_OptionalValues.DefaultValue, "")
                        .txtChoices.Text = OnNothing(LObj_OptionalValues.Formula, "")
                        If LObj_OptionalValues.CalculatedValue Then .optChoiceCal.Checked = True
                    End If

                Case "Number"
                    LPanel = .PanNumber
                    .optChoiceTxt.Checked = True
                    .cmbNumdecPlaces.SelectedIndex = 0

                    If LstrMandat = "Yes" Then
                        .optNo.Checked = True
                        .txtMin.Text = OnNothing(LObj_OptionalValues.MinimumValue, "")
                        .txtMax.Text = OnNothing(LObj_OptionalValues.MaximumValue, "")
                        If LObj_OptionalValues.CalculatedValue Then .optCalc.Checked = True
                        .txtDe.Text = OnNothing(LObj_OptionalValues.DefaultValue, "")
                        .chkPer.Checked = LObj_OptionalValues.Choice
                        .cmbNumdecPlaces.SelectedIndex = OnNothing(LObj_OptionalValues.DisplayFormat, 0)
                    End If

                Case "Currency"
                    .AddCurrencyFormats()
                    LPanel = .PanCurrency
                    .optCur.Checked = True
                    .cmbNumDec.SelectedIndex = 0

                    If LstrMandat = "Yes" Then
                        .txtMi.Text = OnNothing(LObj_OptionalValues.MinimumValue, "")
                        .txtMa.Text = OnNothing(LObj_OptionalValues.MaximumValue, "")
                        ' The stored DisplayFormat is shifted up by one for this list, e.g. a
                        ' DisplayFormat of 2 selects item 3.
                        .cmbNumDec.SelectedIndex = OnNothing(LObj_OptionalValues.DisplayFormat, -1) + 1

                        ' The stored FldFormat is located in the hidden InvCmb list, and the
                        ' visible currency list takes the same index, so both lists must keep
                        ' their formats in the same order; with no match both stay at -1.
                        .InvCmb.SelectedIndex = -1
                        Dim LI_index As Integer
                        For LI_index = 0 To .InvCmb.Items.Count - 1
                            If .InvCmb.Items.Item(LI_index) = LObj_OptionalValues.FldFormat Then
                                .InvCmb.SelectedIndex = LI_index
                                Exit For
                            End If
                        Next LI_index

                        .cmbCurrencyformat.SelectedIndex = .InvCmb.SelectedIndex

                        If LObj_OptionalValues.Choice Then .OptC.Checked = True
                        .txtDef.Text = OnNothing(LObj_OptionalValues.DefaultValue, "")
                    End If

                Case "Date and Time"
                    LPanel = .PanDate
                    .optDate.Checked = True
                    .optTxt.Checked = True

                    If LstrMandat = "Yes" Then
1:                      Select Case LObj_OptionalValues.DisplayFormat
                            ' Only the DateTime display format switches to date-and-time; any
                            ' other value keeps the date-only default.
                            Case SPDateTimeFieldFormatType.DateTime
                                .optdatetime.Checked = True
                        End Select

2:                      If Not IsNothing(LObj_OptionalValues.DefaultValue) Then
3:                          If LObj_OptionalValues.Choice Then
4:                              .optToday.Checked = True
5:                          ElseIf LObj_OptionalValues.CalculatedValue Then
6:                              .optDateCalc.Checked = True
7:                              .txtCalval.Text = LObj_OptionalValues.DefaultValue
8:                          Else
9:                              .optDateVal.Checked = True
10:                             If IsDate(LObj_OptionalValues.DefaultValue) Then
                                    ' A stored default that is not a parseable date leaves the
                                    ' picker unchanged.
                                    .dtPicker.Text = CDate(LObj_OptionalValues.DefaultValue)
                                End If
11:                         End If
12:                     End If

13:                     .dtPicker.CustomFormat = "MM/dd/yyyy" & IIf(.optDate.Checked, "", IIf(GBlnIsTimein24Hrs, " HH:mm", " hh:mm tt"))
14:                 End If


                ' Both non-user lookup kinds share one panel and the same Tag. With stored info,
                ' the list comes from DefaultValue and the column from DefaultFormula, the fields
                ' CheckColValidity fills from GetLookUpInfo; otherwise the column combo starts
                ' disabled.
                Case "Lookup (File-Name Reference)", "Lookup (Column Value Reference)"
                    .PanLookup.Tag = "Lookup (File-Name Reference)"
                    .InitializeValue()
                    LPanel = .PanLookup

                    If LstrMandat = "Yes" Then
                        .cmbLists.SelectedItem = LObj_OptionalValues.DefaultValue.ToString
                        .LoadColumns()
                        .cmbColoumn.SelectedItem = LObj_OptionalValues.DefaultFormula.ToString
                    Else
                        .cmbColoumn.Enabled = False
                    End If

                ' User Information lookups have a single fixed list, so the columns are loaded at
                ' once and only the stored column is restored.
                Case "Lookup (User Information)"
                    .PanLookup.Tag = "Lookup (User Information)"
                    .cmbLists.Items.Clear()
                    .cmbLists.Items.Add("User Information")
                    .cmbLists.SelectedIndex = 0
                    .LoadColumns()
                    LPanel = .PanLookup

                    If LstrMandat = "Yes" Then .cmbColoumn.SelectedItem = LObj_OptionalValues.DefaultFormula.ToString

                Case "Yes/No"
                    LPanel = .PanYesNo
                    .Oyes.Checked = True
                    If LstrMandat = "Yes" Then
                        If Not LObj_OptionalValues.Choice Then .Ono.Checked = True
                    End If

                Case "Hyperlink or Picture"
                    LPanel = .PanHyperLink
                    .cmbH.SelectedIndex = 0
                    If LstrMandat = "Yes" Then .cmbH.SelectedIndex = OnNothing(LObj_OptionalValues.DisplayFormat, 0)
            End Select

            ' AddToView is applied only when a stored entry exists.
            If flxDataTypes.TextMatrix(flxDataTypes.Row, 4) = "Yes" Then
                .chkDefaultView.Checked = LObj_OptionalValues.AddToView
            End If

            ' A data type matching no case above, such as a combined "A, B" text or "System
            ' Field", leaves LPanel as Nothing, so this line fails and control passes to
            ' ErrHandler.
            LPanel.Visible = True

            Cursor.Current = Cursors.Default

            ' 180 is the additional Height of a child form
            .Height = LPanel.Height + 180

            ._Grd = flxDataTypes
            .ShowDialog()

            ' Disposed straight after the modal dialog closes, so each call works with a new
            ' dialog.
            .Dispose()
        End With
        LObj_frmOptionalValues = Nothing

        Exit Sub
' Logs the error and resets the cursor and button style; the method then ends without showing the
' dialog.
ErrHandler:
        Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Erl(), Err.Number, Err.Description, "")
        Cursor.Current = Cursors.Default
        flxDataTypes.CellTextStyle = VSFlex7.TextStyleSettings.flexTextRaisedLight
    End Sub
#End Region

#Region "Optional values column"
    ''' <summary>
    ''' Styles the current row's column 3 as a bold raised button on a dark background and column 4
    ''' as raised; it works through .Col, so the caller must set .Row first, and .Col is left at 4.
    ''' </summary>
    Private Sub PrepareOptCol()
        With flxDataTypes
            .Col = 3
            .CellFontBold = True
            .CellFontSize = 12
            .CellTextStyle = TextStyleSettings.flexTextRaisedLight
            .CellBackColor = System.Drawing.Color.FromKnownColor(KnownColor.ControlDark)
            .CellForeColor = System.Drawing.Color.FromKnownColor(KnownColor.WindowText)
            .Col = 4
            .CellTextStyle = TextStyleSettings.flexTextRaised
        End With
    End Sub
#End Region

    ''' <summary>
    ''' Lays out the error report grid: column 0 for library names, then one column per field, with
    ''' field i of Header.FieldNames in column i - 1, the same offset flxDataTypes uses for rows.
    ''' There is one row per named library that is not new, and every cell starts as " - ", which
    ''' SetExists reads as not yet filled.
    ''' </summary>
    Private Sub InitColErrFrm(ByRef AObj_Frm As frmColError)
        With AObj_Frm.flxCols
            .Rows = 1
            .Cols = Header.FieldNames.Count


            Dim LObj_DistLib As DistinctLibrary
            For Each LObj_DistLib In GobjDistinctLibraries
                If Trim(LObj_DistLib.Name) <> "" And Not LObj_DistLib.IsNew Then
                    .AddItem(LObj_DistLib.Name)
                End If
            Next

            Dim LI_ColIndex, LI_RowIndex As Integer

            For LI_ColIndex = 2 To Header.FieldNames.Count
                .TextMatrix(0, LI_ColIndex - 1) = Header.FieldNames(LI_ColIndex)
                .ColAlignment(LI_ColIndex - 1) = AlignmentSettings.flexAlignLeftTop


                For LI_RowIndex = 1 To .Rows - 1
                    .TextMatrix(LI_RowIndex, LI_ColIndex - 1) = " - "
                Next LI_RowIndex
            Next LI_ColIndex

        End With
    End Sub

    ''' <summary>
    ''' Handles one match between metadata field AI_ColIndex and site column AI_IndexInSiteCol. It
    ''' marks the grid row "Exists", sets its type and mandatory flag from the site, and writes a
    ''' message into the error report cell for the library row matching SiteCol.FieldKeys. It
    ''' returns True when the match needs attention: a lookup that GetLookUpInfo could not resolve,
    ''' a read-only column, or types that differ across libraries.
    ''' </summary>
    Private Function SetExists(ByVal AI_ColIndex As Integer, ByVal AI_IndexInSiteCol As Integer, ByRef AObj_Frm As frmColError, ByRef AStr_OldType As String, ByRef ABln_IsDtypeError As Boolean) As Boolean
        Dim LBln_Err As Boolean = False
        Dim LBln_ReadOnly As Boolean = False
        Dim LStr_Column As String
        Dim LStr_List As String
        Dim LI_ErrNo As Byte
        Dim LStrError As String

        On Error GoTo LocalErr

        Dim LStr_SiteColDtype As String = SiteCol.DataTypes(AI_IndexInSiteCol)
        Dim LStr_DataType As String = LStr_SiteColDtype
        Dim LI_Row As Integer
        Dim LB_IsLookup As Boolean

        With flxDataTypes
            .Row = AI_ColIndex - 1
            .RowData(.Row) = "Exists"

            .Col = 0
            .CellBackColor = System.Drawing.Color.FromKnownColor(KnownColor.ControlLight)

            .Col = 1

            LStr_DataType = IIf(LStr_SiteColDtype.ToUpper = "LOOKUP", "Lookup (File-Name Reference)", LStr_SiteColDtype)
            If AStr_OldType <> "" Then
                ' AStr_OldType is shared across all matches of one field. Example: "Number" from
                ' one library, then "Currency" from another, gives "Number, Currency"; a repeated
                ' type already in the text is not appended again.
                If InStr(AStr_OldType, LStr_DataType) = 0 Then LStr_DataType = AStr_OldType & ", " & LStr_DataType
            End If
            ' Written back so the next SetExists call for the same field sees the types gathered
            ' so far.
            AStr_OldType = LStr_DataType
            .TextMatrix(.Row, 1) = LStr_DataType

            If LStr_SiteColDtype.ToUpper <> "LOOKUP" Then
                .CellBackColor = System.Drawing.Color.FromKnownColor(KnownColor.Control)
                LB_IsLookup = False
            Else
                .CellBackColor = System.Drawing.Color.FromKnownColor(KnownColor.Window)
                LB_IsLookup = True
                ' The return code picks the message below: 0 resolved, 1 list missing, 2 column
                ' missing, 3 invalid lookup.
                LI_ErrNo = GetLookUpInfo(SiteCol.FieldKeys(AI_IndexInSiteCol), SiteCol.FieldNames(AI_IndexInSiteCol), LStr_List, LStr_Column)
                If LI_ErrNo <> 0 Then LBln_Err = True
            End If

            .Col = 2
            .CellBackColor = System.Drawing.Color.FromKnownColor(KnownColor.Control)
            If SiteCol.Mandatory(AI_IndexInSiteCol) Then
                .TextMatrix(.Row, 2) = "Yes"
            Else
                .TextMatrix(.Row, 2) = "No"
            End If

        End With
        With AObj_Frm.flxCols
            For LI_Row = 1 To .Rows - 1
                If IsSame(.TextMatrix(LI_Row, 0), SiteCol.FieldKeys(AI_IndexInSiteCol)) Then
                    ' " - " means this library's cell is still empty for this field. A second
                    ' matching site column in the same library finds it filled and marks it as a
                    ' read-only system field, also replacing the grid type with "System Field".
                    If .TextMatrix(LI_Row, AI_ColIndex - 1) = " - " Then
                        LBln_ReadOnly = IsReadOnly(SiteCol.FieldKeys(AI_IndexInSiteCol), SiteCol.FieldNames(AI_IndexInSiteCol))
                        If LBln_ReadOnly Then LBln_Err = True

                        ' A comma can only come from the type text gathered across libraries, so
                        ' it signals differing types and sets ABln_IsDtypeError.
                        If InStr(LStr_DataType, ",") > 0 Then
                            LBln_Err = True
                            ABln_IsDtypeError = True
                        End If

                        If Not LB_IsLookup Then
                            LStrError = LStr_SiteColDtype
                        Else
                            Select Case LI_ErrNo
                                Case 0
                                    LStrError = LStr_SiteColDtype & " (" & LStr_List & ", " & LStr_Column & ")"
                                Case 1
                                    LStrError = LStr_SiteColDtype & vbCrLf & "Refers to a non-existing list"
                                Case 2
                                    LStrError = LStr_SiteColDtype & vbCrLf & "Refers to a non-existing column " & Quotes(LStr_Column) & " in " & Quotes(LStr_List)
                                Case 3
                                    LStrError = "Invalid Lookup"
                            End Select
                        End If

                        ' Read-only is added on a new line so the report shows it under the type.
                        LStrError = LStrError & IIf(LBln_ReadOnly, vbCrLf & "Read-only", "")

                    Else
                        LStrError = "System Field" & vbCrLf & "Read-Only"
                        flxDataTypes.TextMatrix(flxDataTypes.Row, 1) = "System Field"
                    End If
                    .TextMatrix(LI_Row, AI_ColIndex - 1) = LStrError
                End If
            Next LI_Row
        End With

        ' Normal exit; LocalErr below is reached only through an error, and Resume Next there
        ' skips the failing statement.
        Return LBln_Err

LocalErr:
        Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Erl(), Err.Number, Err.Description, "")
        Resume Next
    End Function

    ''' <summary>
    ''' Compares every metadata field with every site column of the same name through SetExists.
    ''' When any match needs attention, the row turns red and cmdOk is disabled; otherwise the
    ''' field's report column is hidden. It then prunes report rows that have no message worth
    ''' showing. Only when no conflicts exist and at most one library is named, it pre-fills
    ''' colColumn for each lookup row from GetLookUpInfo. It returns False on conflicts and True
    ''' when more than one library is named.
    ''' </summary>
    Private Function CheckColValidity(ByRef AObjMetadataFrm As frmMetaData, ByRef AObj_Frm As frmColError) As Boolean
        On Error GoTo ErrHandler

        Dim LI_Col, LI_SiteColIndex, LI_MetaColIndex As Integer

1:      With flxDataTypes
2:          For LI_Col = 2 To Header.FieldNames.Count
3:              Dim LBln_Added As Boolean = False
                Dim LBln_IsReadOnly As Boolean = False
                Dim LStr_OldType As String = ""

4:              For LI_SiteColIndex = 1 To SiteCol.FieldNames.Count

5:                  If IsSame(Header.FieldNames(LI_Col), SiteCol.FieldNames(LI_SiteColIndex)) Then
6:                      LBln_Added = LBln_Added Or SetExists(LI_Col, LI_SiteColIndex, AObj_Frm, LStr_OldType, LBln_IsReadOnly)
7:                  End If

8:              Next
9:              If LBln_Added Then
10:                 cmdOk.Enabled = False
                    ' Grid row for field LI_Col, one less than its Header index.
                    .Row = LI_Col - 1
12:                 .Col = 0
13:                 .CellForeColor = Color.Red
14:                 .Col = 1
15:                 .CellForeColor = Color.Red
16:                 .Col = 2
17:                 .CellForeColor = Color.Red
18:                 .Col = 3
19:                 .CellForeColor = Color.Red

                    ' Holds the differing-types result from SetExists; then every filled,
                    ' non-system cell in this field's report column gets a discrepancy note.
                    If LBln_IsReadOnly Then
                        For LI_MetaColIndex = 1 To AObj_Frm.flxCols.Rows - 1
                            If Not AObj_Frm.flxCols.TextMatrix(LI_MetaColIndex, LI_Col - 1) = " - " _
                                And InStr(AObj_Frm.flxCols.TextMatrix(LI_MetaColIndex, LI_Col - 1), "System Field") = 0 Then
                                AObj_Frm.flxCols.TextMatrix(LI_MetaColIndex, LI_Col - 1) = AObj_Frm.flxCols.TextMatrix(LI_MetaColIndex, LI_Col - 1) & vbCrLf & "Data type discrepancy"
                            End If
                        Next LI_MetaColIndex
                    End If
                Else
23:                 AObj_Frm.flxCols.ColHidden(LI_Col - 1) = True
                End If
                ' One progress step per field, matching the count passed to initiateProgressBar in
                ' Prepare.
                frmMan.UpdateProgressBar()

            Next LI_Col
        End With
        ' Remove the field that does not have error on col names

        Dim LI_Row As Integer
24:     With AObj_Frm.flxCols
25:         LI_Row = 1
26:         While (LI_Row <= .Rows - 1)
27:             For LI_Col = 1 To .Cols - 1
28:                 If Not .ColHidden(LI_Col) Then
29:                     If Not .TextMatrix(LI_Row, LI_Col) = " - " Then
30:                         If Not .TextMatrix(LI_Row, LI_Col) = "Lookup (File-Name Reference)" And Not .TextMatrix(LI_Row, LI_Col) = "Lookup (Column Value Reference)" Then
                                ' A visible cell with a real message keeps the row. Leaving early
                                ' keeps LI_Col within range, which is how the check after the loop
                                ' tells kept rows from removed ones; a row holding only " - " or
                                ' plain lookup names runs to LI_Col = .Cols and is removed, and
                                ' LI_Row is not advanced because the next row moves up.
                                Exit For
                            End If
                        End If
                    End If
                Next LI_Col
31:             If LI_Col > .Cols - 1 Then
32:                 .RemoveItem(LI_Row)
33:                 .Refresh()
                Else
34:                 LI_Row = LI_Row + 1
                End If
            End While
        End With

        ' With conflicts the form is read-only, so no lookup info is pre-filled.
        If Not cmdOk.Enabled Then Return False

        Dim LObjDistLib As DistinctLibrary

        ' Returns True on the second non-empty library name, so the code below runs only when at
        ' most one library is named, and LStr_lib holds that library's name.
        Dim LStr_lib As String = ""
        For Each LObjDistLib In GobjDistinctLibraries
            If Trim(LObjDistLib.Name) <> "" Then
                If LStr_lib <> "" Then
                    Return True
                Else
                    LStr_lib = LObjDistLib.Name
                End If
            End If
        Next

        On Error GoTo 0
        ' From here each failing step is skipped, which the Err checks around colColumn.Add rely
        ' on.
        On Error Resume Next

        Dim LObjVFlexGr As AxVSFlex7.AxVSFlexGrid
        LObjVFlexGr = flxDataTypes

        Dim LStr_ListName As String
        Dim LStr_ColumnName As String
        Dim LI_ErrNo As Byte

        Dim LObj_OptionalValues As OptionalValues


        For LI_Row = 1 To LObjVFlexGr.Rows - 1
            If InStr(UCase(LObjVFlexGr.TextMatrix(LI_Row, 1)), "LOOKUP") > 0 Then

                ' A fresh entry with neutral values; only DefaultValue (list) and DefaultFormula
                ' (column) carry the lookup target, the fields cmdOK requires and the
                ' additional-info dialog reads.
                LObj_OptionalValues = New OptionalValues
                LObj_OptionalValues.AddToView = False
                LObj_OptionalValues.CalculatedValue = False
                LObj_OptionalValues.Choice = False
                LObj_OptionalValues.DefaultFormula = ""
                LObj_OptionalValues.DefaultValue = ""
                LObj_OptionalValues.Description = ""
                LObj_OptionalValues.DisplayFormat = 0
                LObj_OptionalValues.FldFormat = 0
                LObj_OptionalValues.Formula = ""
                LObj_OptionalValues.MaximumValue = 0
                LObj_OptionalValues.MinimumValue = 0
                LObj_OptionalValues.OutputType = 0

                ' Looks up the field by its name in the single library.
                LI_ErrNo = GetLookUpInfo(LStr_lib, LObjVFlexGr.TextMatrix(LI_Row, 0), LStr_ListName, LStr_ColumnName)

                LObj_OptionalValues.DefaultFormula = LStr_ColumnName
                LObj_OptionalValues.DefaultValue = LStr_ListName

                Err.Clear()
                ' If adding under this field name fails, for example because an entry already
                ' exists, the old entry is removed and the add is repeated, so the new info
                ' replaces it.
                colColumn.Add(LObjVFlexGr.TextMatrix(LI_Row, 0), LObj_OptionalValues)
                If Err.Number <> 0 Then
                    colColumn.Remove(LObjVFlexGr.TextMatrix(LI_Row, 0))
                    colColumn.Add(LObjVFlexGr.TextMatrix(LI_Row, 0), LObj_OptionalValues)
                End If

                ' Marks the row as having additional info, so cmdOK accepts it and the dialog
                ' preloads it.
                LObjVFlexGr.TextMatrix(LI_Row, 4) = "Yes"

            End If
        Next LI_Row
        LObjVFlexGr = Nothing

        Exit Function
ErrHandler:
        Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Erl(), Err.Number, Err.Description, "")
        Resume Next
    End Function

    ''' <summary>
    ''' Entry point used before the form is shown. It enables the Activated handler, replaces the
    ''' error report form, resets the date and time formats to index 0, builds the grid rows, runs
    ''' the site comparison under a progress bar, then fills the type combo and sets the regional
    ''' controls.
    ''' </summary>
    Public Sub Prepare(ByRef AFrm As frmMetaData)
        '7.1.6
        On Error GoTo ErrHandler

        LB_Loaded = True
        ' Calling Prepare again releases the previous report form before creating a new one.
        If LObj_frmColError IsNot Nothing Then LObj_frmColError.Dispose()
        LObj_frmColError = New frmColError
        CmbDateFormat.SelectedIndex = 0
        CmbTimeFormat.SelectedIndex = 0

        Cursor.Current = Cursors.Default

        ' Needs Header.FieldNames, because the report columns are laid out from it.
        InitColErrFrm(LObj_frmColError)

        ' Disabled here and re-enabled by CheckForDateFields only when some row is "Date and
        ' Time".
        Me.LblRegionalTitle.Enabled = False
        Me.CmbDateFormat.Enabled = False
        Me.CmbTimeFormat.Enabled = False

        With flxDataTypes
            ' Only the header row is kept. Each Header field from index 2 becomes a tab-separated
            ' row with mandatory "No" and the "..." button; e.g. four field names give grid rows 1
            ' to 3.
            .Rows = 1
            Dim LI_Row As Integer
            For LI_Row = 2 To Header.FieldNames.Count
                .AddItem(Header.FieldNames(LI_Row) & vbTab & Header.DataTypes(LI_Row) & vbTab & "No" & vbTab & "...")
                .Row = .Rows - 1
                ' Default mark for every new row; SetExists changes it to "Exists" for fields
                ' found in a library.
                .RowData(.Row) = "Not Exists"
                PrepareOptCol()
            Next LI_Row
        End With

6:      SetStatus("Verifying column details...")
7:      frmMan.initiateProgressBar(Header.FieldNames.Count)
8:      CheckColValidity(AFrm, LObj_frmColError)
9:      frmMan.ResetStatusBar()

        ' Full type list for the combo; UpdateControls rebuilds it per cell later.
        LoadAllDataTypes(False)
        cmbMand.Visible = False
        cboDataTypes.Visible = False
        flxDataTypes.Row = 1
        flxDataTypes.Col = 1

        CheckForDateFields()
        ' Processes pending window messages before the caller continues.
        Application.DoEvents()
        Exit Sub
ErrHandler:
        Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Erl(), Err.Number, Err.Description, "")
        ' Logs the error and continues with the next step, so a single failure does not stop the
        ' preparation.
        Resume Next
    End Sub

    ''' <summary>
    ''' Enables the regional date and time controls only while cmdOk is enabled and some row has
    ''' type "Date and Time". For the current row, the open type combo's selection counts instead of
    ''' the cell, so choosing "Date and Time" enables them before the choice is committed. The time
    ''' combo also needs a date format other than index 0; in every other case all three are
    ''' disabled.
    ''' </summary>
    Private Sub CheckForDateFields()
        If cmdOk.Enabled Then
            Dim LI_Row As Integer

            For LI_Row = 1 To flxDataTypes.Rows - 1
                Dim LStr_DataType As String = flxDataTypes.TextMatrix(LI_Row, 1)
                If IIf(LI_Row = flxDataTypes.Row, IIf(cboDataTypes.Visible, cboDataTypes.SelectedItem = "Date and Time", LStr_DataType = "Date and Time"), LStr_DataType = "Date and Time") Then
                    LblRegionalTitle.Enabled = True
                    CmbDateFormat.Enabled = True
                    CmbTimeFormat.Enabled = CmbDateFormat.SelectedIndex <> 0
                    Exit Sub
                End If
            Next
        End If
        LblRegionalTitle.Enabled = False
        CmbDateFormat.Enabled = False
        CmbTimeFormat.Enabled = False
    End Sub

End Class
