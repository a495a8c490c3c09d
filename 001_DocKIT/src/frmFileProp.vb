' Shows a dialog where the user picks which document file properties (Title, Subject, Author,
' Category, Keywords, Comments, Manager, Company) to copy into SharePoint columns, and names the
' column for each. Prepare must run first: it builds three parallel collections of check boxes,
' column-name text boxes and data-type controls, all in the same order, and loads any earlier
' choices from the shared ObjFileProp. The check-box handlers then keep each row's controls
' enabled only while its box is ticked. On OK the input is validated against the site's columns in
' SiteCol, and ObjFileProp is rebuilt from the ticked rows.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Windows.Forms.HorizontalAlignment
Imports VSFlex7

Public Class frmFileProp
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Parallel 1-based lists filled by Prepare, so index 4 is Category in all three. MTxtOpts is
    ''' also keyed by check-box text. MCtrlDType holds a fixed label for most rows and a combo for
    ''' Category and Keywords.
    ''' </summary>
    Private MChkOpts, MTxtOpts, MCtrlDType As Collection

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Double buffering cuts flicker when the form repaints.
    ''' </summary>
    Private Sub frmFileProp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer, True)
    End Sub

    Private Sub frmFileProp_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' On success the dialog closes with OK and ObjFileProp holds one entry per ticked property, or
    ''' Nothing when none is ticked. On a failed validation the dialog stays open.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim IntA As Integer
        Dim IntB As Integer
        Dim BLnSelect As Boolean = False

        Cursor.Current = Cursors.WaitCursor

        If Not AreAllFieldsProvided() Then
            Cursor.Current = Cursors.Default
            Exit Sub
        End If

        ' Any ticked box means a collection is built; none means ObjFileProp is cleared.
        For IntA = 1 To MTxtOpts.Count
            If MChkOpts.Item(IntA).Checked Then
                BLnSelect = True
                Exit For
            End If
        Next

        If Not BLnSelect Then
            ObjFileProp = Nothing
        Else
            ObjFileProp = New Collection

            For IntA = 1 To MChkOpts.Count
                If MChkOpts.Item(IntA).Checked Then
                    ' For "Choice (Checkboxes)" the separator is put in front of the type name,
                    ' e.g. ";Choice (Checkboxes)"; Prepare later splits this first character off
                    ' again. The entry key is the check-box text with any "*" removed and trimmed.
                    ObjFileProp.Add(New DataDefinitions.DocKITFileProperties(MChkOpts.Item(IntA).Text, MTxtOpts.Item(IntA).Text, False, IIf(MCtrlDType.Item(IntA).Text = "Choice (Checkboxes)", TxtSeparator.Text, "") & MCtrlDType.Item(IntA).Text, False), Trim(Replace(MChkOpts.Item(IntA).Text, "*", "")))
                End If
            Next
        End If

        Cursor.Current = Cursors.Default

        ' Setting DialogResult closes the modal form and returns OK to the caller.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Unticks every property and disables its controls. Each text box gets back the value held in
    ''' its check box's Tag. The separator goes back to "," and both combos go back to index 0,
    ''' "Choice (Checkboxes)".
    ''' </summary>
    Private Sub CmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdReset.Click
        Dim IntA As Integer
        Dim ObjCtrl As Object
        For IntA = 1 To MChkOpts.Count
            ObjCtrl = MChkOpts.Item(IntA)
            ObjCtrl.Checked = False

            If ObjCtrl.Text = "Category" Or ObjCtrl.Text = "Keywords" Then
                ' Only Category and Keywords pass their combo, so the separator state is worked
                ' out again for them.
                EnableDisableCtrls(MChkOpts.Item(IntA), MTxtOpts.Item(IntA), MCtrlDType.Item(IntA))
            Else
                EnableDisableCtrls(MChkOpts.Item(IntA), MTxtOpts.Item(IntA))
            End If
            MTxtOpts.Item(IntA).Text = MChkOpts.Item(IntA).Tag
            ObjCtrl = Nothing
        Next
        TxtSeparator.Text = ","
        CmbDTypeCategory.SelectedIndex = 0
        CmbDTypeKeywords.SelectedIndex = 0
    End Sub

    Private Sub CmdSelectOrClearAllOnClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSelectAll.Click, CmdClearAll.Click
        ' One handler serves both buttons: sender decides whether every box is ticked or cleared.
        DoSetAllChecked(sender Is CmdSelectAll)
    End Sub

    ''' <summary>
    ''' Builds a read-only help dialog at run time and disposes it after it closes, since ShowDialog
    ''' does not dispose the form.
    ''' </summary>
    Private Sub CmdTips_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdTips.Click
        Dim OForm As New Form
        Dim OPanel As New Panel
        Dim ORTextBox As New RichTextBox
        Dim OButton As New Button
        Dim OLabel As New Label
        OForm.StartPosition = FormStartPosition.CenterScreen

        OForm.Size = New Size(400, 210)
        OForm.Text = "Tips for File Properties"
        OForm.FormBorderStyle = FormBorderStyle.FixedDialog
        OForm.Icon = Nothing
        OForm.MinimizeBox = False
        OForm.MaximizeBox = False

        OPanel.Size = New Size(400, 28)
        OPanel.Dock = DockStyle.Bottom

        OLabel.Text = "Use the following tips given below to assign file properties in SharePoint:"
        OLabel.Height = 16
        OLabel.Dock = DockStyle.Top

        OButton.Text = "Close"
        OButton.Location = New Point(OForm.Width - 71, 3)
        OButton.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        OButton.Size = New Size(70, 24)
        OButton.DialogResult = Windows.Forms.DialogResult.Cancel

        ORTextBox.Dock = DockStyle.Fill
        ORTextBox.ReadOnly = True
        ORTextBox.ScrollBars = RichTextBoxScrollBars.Vertical

        OPanel.Controls.Add(OButton)

        OForm.Controls.Add(OLabel)
        OForm.Controls.Add(OPanel)
        OForm.Controls.Add(ORTextBox)
        ' The Close button is both the accept and the cancel button, so Enter and Esc both close
        ' the dialog.
        OForm.CancelButton = OButton
        OForm.AcceptButton = OButton

        ' Bringing the text box to the front makes it dock last, so its Fill takes only the space
        ' left between the top label and the bottom panel.
        ORTextBox.BringToFront()

        With ORTextBox
            .ScrollBars = RichTextBoxScrollBars.None
            .RightMargin = .Width - 10
            .SelectionIndent = 5
            .BulletIndent = 10

            AddBulletText(ORTextBox, "Manager and Company file properties are applicable only for MS Office documents (Word, Excel and PowerPoint)." & ChrW(13) & ChrW(10))
            AddBulletText(ORTextBox, "DocKIT will not update any SharePoint read-only columns." & ChrW(13) & ChrW(10))
            AddBulletText(ORTextBox, "DocKIT expects the data type of the SharePoint Columns, which are specified to store Title, Subject, Author, Comments, Manager and Company file properties to be either " & Quotes("Single line of text") & " or " & Quotes("Multiple lines of text") & ChrW(13) & ChrW(10))
            AddBulletText(ORTextBox, "DocKIT expects the data type of the SharePoint Columns, which are specified to store Category and Keywords file properties to be " & Quotes("Single line of text") & " or " & Quotes("Multiple lines of text") & " or " & Quotes("Choice (Drop-Down Menu/Radio Buttons)") & " or " & Quotes("Choice (Checkboxes)") & ChrW(10))

            ' Puts the caret at the start so no text is selected and the view opens at the first
            ' tip.
            .Select(0, 0)
        End With

        OForm.ShowDialog()
        OForm.Dispose()
    End Sub


    ''' <summary>
    ''' By the time Click fires, the check box has already toggled, so Checked holds the new state.
    ''' </summary>
    Private Sub ChkCategory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkCategory.Click
        EnableDisableCtrls(ChkCategory, TxtCategory, CmbDTypeCategory)
    End Sub

    Private Sub ChkKeywords_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkKeywords.Click
        EnableDisableCtrls(ChkKeywords, TxtKeywords, CmbDTypeKeywords)
    End Sub

    ''' <summary>
    ''' Finds the text box by the MTxtOpts key, which is the check box's own text. These six rows
    ''' have no combo, so the separator is not touched.
    ''' </summary>
    Private Sub ChkOthersOnClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkTitle.Click, ChkSubject.Click, ChkAuthor.Click, ChkComments.Click, ChkManager.Click, ChkCompany.Click
        EnableDisableCtrls(sender, MTxtOpts.Item(sender.text))
    End Sub

    ''' <summary>
    ''' Both events are handled, so the separator's state follows every change of the selected data
    ''' type.
    ''' </summary>
    Private Sub CmbOnClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbDTypeCategory.Click, CmbDTypeCategory.SelectedIndexChanged, CmbDTypeKeywords.Click, CmbDTypeKeywords.SelectedIndexChanged
        CheckForEnablingSeparator()
    End Sub

    ''' <summary>
    ''' Must run before the form is shown, because every other member reads the collections created
    ''' here. It fills both combos in the order listed, so index 0 is "Choice (Checkboxes)".
    ''' </summary>
    Public Sub Prepare()
        Dim ObjArr As Object() = New Object() {"Choice (Checkboxes)", "Choice (Drop-Down Menu/Radio Buttons)", "Single line of text", "Multiple lines of text"}
        Dim IntA As Integer
        Dim StrDataType As String
        Dim ObjChkCtrl As CheckBox
        Dim ObjFilePropRow As DataDefinitions.DocKITFileProperties

        MChkOpts = New Collection
        MTxtOpts = New Collection
        MCtrlDType = New Collection

        CmbDTypeCategory.Items.AddRange(ObjArr)
        CmbDTypeKeywords.Items.AddRange(ObjArr)
        ObjArr = Nothing

        With MChkOpts
            .Add(ChkTitle)
            .Add(ChkSubject)
            .Add(ChkAuthor)
            .Add(ChkCategory)
            .Add(ChkKeywords)
            .Add(ChkComments)
            .Add(ChkManager)
            .Add(ChkCompany)
        End With

        With MTxtOpts
            ' Keys equal to the check-box text let ChkOthersOnClick find a row's text box straight
            ' from sender.Text.
            .Add(TxtTitle, ChkTitle.Text)
            .Add(TxtSubject, ChkSubject.Text)
            .Add(TxtAuthor, ChkAuthor.Text)
            .Add(TxtCategory, ChkCategory.Text)
            .Add(TxtKeywords, ChkKeywords.Text)
            .Add(TxtComments, ChkComments.Text)
            .Add(TxtManager, ChkManager.Text)
            .Add(TxtCompany, ChkCompany.Text)
        End With

        With MCtrlDType
            .Add(LblDTypeTitle)
            .Add(LblDTypeSubject)
            .Add(LblDTypeAuthor)
            .Add(CmbDTypeCategory)
            .Add(CmbDTypeKeywords)
            .Add(LblDTypeComments)
            .Add(LblDTypeManager)
            .Add(LblDTypeCompany)
        End With


        ' With no earlier selection, every row starts unticked and disabled.
        If IsNothing(ObjFileProp) Then
            DoSetAllChecked(False)
        Else
            ' A first pass recovers the separator from a stored checkbox-choice type, e.g.
            ' ";Choice (Checkboxes)" gives ";". If both Category and Keywords store one, the later
            ' entry wins.
            For Each ObjFilePropRow In ObjFileProp
                If (ObjFilePropRow.PropertyName = "Category" Or ObjFilePropRow.PropertyName = "Keywords") AndAlso Mid(ObjFilePropRow.DataType, 2) = "Choice (Checkboxes)" Then
                    TxtSeparator.Text = Mid(ObjFilePropRow.DataType, 1, 1)
                End If
            Next
            ' Ticks each matching row, restores its column name, and sets the data-type control's
            ' text with any separator prefix removed. For a combo, that text picks the matching
            ' item.
            For Each ObjFilePropRow In ObjFileProp
                For IntA = 1 To MChkOpts.Count
                    ObjChkCtrl = MChkOpts.Item(IntA)

                    With ObjChkCtrl
                        If .Text = ObjFilePropRow.PropertyName Then
                            .Checked = True
                            MTxtOpts.Item(IntA).Text = ObjFilePropRow.SPName
                            StrDataType = ObjFilePropRow.DataType
                            If Mid(StrDataType, 2) = "Choice (Checkboxes)" Then
                                StrDataType = Mid(StrDataType, 2)
                            End If
                            MCtrlDType.Item(IntA).text = StrDataType
                        End If
                    End With
                Next
            Next
        End If

        ' Brings every row's enabled state in line with the Checked values just set.
        For IntA = 1 To MChkOpts.Count
            ObjChkCtrl = MChkOpts.Item(IntA)
            With ObjChkCtrl
                If (.Text = "Category" Or .Text = "Keywords") Then
                    EnableDisableCtrls(MChkOpts.Item(IntA), MTxtOpts.Item(IntA), _
                    MCtrlDType.Item(IntA))
                Else
                    EnableDisableCtrls(MChkOpts.Item(IntA), MTxtOpts.Item(IntA))
                End If
            End With
        Next

        ' A stored type that matched no combo item leaves the index at -1, so it falls back to the
        ' first item.
        If CmbDTypeCategory.SelectedIndex = -1 Then
            CmbDTypeCategory.SelectedIndex = 0
        End If
        If CmbDTypeKeywords.SelectedIndex = -1 Then
            CmbDTypeKeywords.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Text box and combo follow the check box. Only calls that pass a combo refresh the separator,
    ''' since only Category and Keywords affect it.
    ''' </summary>
    Private Sub EnableDisableCtrls(ByRef ACheckBox As CheckBox, ByRef ATextBox As TextBox, Optional ByRef AComboBox As ComboBox = Nothing)
        ATextBox.Enabled = ACheckBox.Checked
        If Not IsNothing(AComboBox) Then
            AComboBox.Enabled = ACheckBox.Checked
            CheckForEnablingSeparator()
        End If
    End Sub

    ''' <summary>
    ''' Sets every box the same way and enables or disables its controls to match.
    ''' </summary>
    Private Sub DoSetAllChecked(ByVal ABChecked As Boolean)
        Dim IntA As Integer
        Dim ObjVn As Object
        For IntA = 1 To MChkOpts.Count
            MChkOpts.Item(IntA).Checked = ABChecked
            ObjVn = MChkOpts.Item(IntA).Text
            If ObjVn = "Category" OrElse ObjVn = "Keywords" Then
                EnableDisableCtrls(MChkOpts.Item(IntA), MTxtOpts.Item(IntA), MCtrlDType.Item(IntA))
            Else
                EnableDisableCtrls(MChkOpts.Item(IntA), MTxtOpts.Item(IntA))
            End If
        Next
    End Sub

    ''' <summary>
    ''' The separator is editable when an enabled Category or Keywords combo shows either Choice
    ''' type. A disabled combo counts as false whatever it shows.
    ''' </summary>
    Private Sub CheckForEnablingSeparator()
        TxtSeparator.Enabled = IIf(CmbDTypeCategory.Enabled, _
        CmbDTypeCategory.Text = "Choice (Checkboxes)" Or CmbDTypeCategory.Text = "Choice (Drop-Down Menu/Radio Buttons)", False) _
        Or IIf(CmbDTypeKeywords.Enabled, _
        CmbDTypeKeywords.Text = "Choice (Checkboxes)" Or CmbDTypeKeywords.Text = "Choice (Drop-Down Menu/Radio Buttons)", False)
    End Sub

    ''' <summary>
    ''' Lets AreAllFieldsProvided accept the form at once when nothing is ticked.
    ''' </summary>
    Private Function IsAnyFilePropSelected() As Boolean
        Dim IntA As Integer
        For IntA = 1 To MChkOpts.Count
            If MChkOpts.Item(IntA).Checked Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns True at the first problem, after telling the user and focusing the control at fault.
    ''' Ticked column names are trimmed in place first, so the checks that follow see trimmed names.
    ''' When no problem is found, the function ends without a Return and gives False.
    ''' </summary>
    Private Function IsAnyFilePropEmpty() As Boolean
        Dim IntA As Integer

        For IntA = 1 To MChkOpts.Count
            If MChkOpts.Item(IntA).Checked Then
                MTxtOpts.Item(IntA).Text = Trim(MTxtOpts.Item(IntA).Text)

                If MTxtOpts.Item(IntA).Text = "" Then
                    ShowMsg("Specify a SharePoint column name to which value of " & Quotes(MChkOpts.Item(IntA).Text) & " is to be updated (Cannot be blank).", ThisApp.ShortName, MessageBoxIcon.Information)
                    MTxtOpts.Item(IntA).Focus()
                    Return True
                ElseIf InStr(MTxtOpts.Item(IntA).text, "]") > 0 Or InStr(MTxtOpts.Item(IntA).text, "[") > 0 Then
                    ShowMsg("The [ and ] symbols may not be used in SharePoint Column names. " & vbCrLf & "Specify a valid SharePoint column name for " & Quotes(MChkOpts.Item(IntA).Text), ThisApp.ShortName, MessageBoxIcon.Information)
                    MTxtOpts.Item(IntA).Focus()
                    Return True
                End If
            End If
        Next

        ' A separator is only needed while CheckForEnablingSeparator has enabled the box.
        If TxtSeparator.Enabled And TxtSeparator.Text = "" Then
            ShowMsg("Provide a Separator that has to been used to Separate data for Choice (Checkboxes) fields.", ThisApp.ShortName, MessageBoxIcon.Information)
            TxtSeparator.Focus()
            Return True
        End If
    End Function

    ''' <summary>
    ''' Finds duplicates by adding each lower-cased name as a Collection key: a repeat key raises an
    ''' error, which Resume Next swallows and Err.Number reports. For example, "Title", "title" and
    ''' "TITLE" ticked: the second fails and goes into ObjExist. The third fails both adds, so
    ''' "title" is listed once.
    ''' </summary>
    Private Function IsAnyFilePropRepeated() As Boolean
        On Error Resume Next
        Dim ObjErrs As New Collection
        Dim ObjExist As New Collection
        Dim IntA As Integer, StrTxt As String, ObjTxtBx

        For IntA = 1 To MTxtOpts.Count
            If MChkOpts.Item(IntA).Checked Then
                ObjTxtBx = MTxtOpts.Item(IntA)
                StrTxt = LCase(ObjTxtBx.Text)
                Err.Clear()
                ObjErrs.Add(StrTxt, StrTxt)
                If Err.Number Then ObjExist.Add(StrTxt, StrTxt)
            End If
        Next

        ' Lists each duplicate once, separated by commas, with no trailing comma.
        If ObjExist.Count > 0 Then
            StrTxt = ""
            For IntA = 1 To ObjExist.Count
                StrTxt &= ObjExist(IntA) & IIf(IntA < ObjExist.Count, ",", "")
            Next
            ShowMsg("The following fields are found more than once: " & vbCrLf & vbCrLf & StrTxt, ThisApp.ShortName, MessageBoxIcon.Information)
            Return True
        End If
    End Function

    ''' <summary>
    ''' Checks each ticked property against every site column whose name matches, as decided by
    ''' IsSame. A match is an error if the column is read-only, or its type is not single or
    ''' multiple lines of text. Choice types are the exception: they are accepted only for Category
    ''' and Keywords. Each bad match adds one grid row, so one property can give several rows. The
    ''' dialog is shown only when at least one error was found.
    ''' </summary>
    Private Function IsAnyFilePropError() As Boolean
        Dim BLnError As Boolean = False, BLnRO As Boolean
        Dim ObjErrFrm As New frmColError
        Dim IntA As Integer, IntB As Integer
        Dim ObjType As Object, IAnyKey As Integer
        InitColErrFrm(ObjErrFrm)
        For IntA = 1 To MChkOpts.Count
            If MChkOpts.Item(IntA).Checked Then
                ' Reset per property. Because the test below compares it with the current IntB,
                ' only a match flagged in this same pass adds a row.
                IAnyKey = 0
                For IntB = 1 To SiteCol.FieldNames.Count
                    If IsSame(MTxtOpts.Item(IntA).Text, SiteCol.FieldNames(IntB)) Then
                        BLnRO = IsReadOnly(SiteCol.FieldKeys(IntB), SiteCol.FieldNames(IntB))
                        If Not BLnRO Then
                            ObjType = SiteCol.DataTypes(IntB)
                            If ObjType <> "Single line of text" AndAlso ObjType <> "Multiple lines of text" Then
                                If ObjType = "Choice (Drop-Down Menu/Radio Buttons)" OrElse ObjType = "Choice (Checkboxes)" Then
                                    ObjType = MChkOpts.Item(IntA).Text
                                    If ObjType <> ChkCategory.Text AndAlso ObjType <> ChkKeywords.Text Then IAnyKey = IntB
                                Else
                                    IAnyKey = IntB
                                End If
                            End If
                        End If
                        If BLnRO Or IAnyKey = IntB Then
                            BLnError = True
                            With ObjErrFrm.flxCols
                                .AddItem(Replace(MChkOpts.Item(IntA).Text, "*", ""))
                                ' Rows - 1 is the row AddItem has just appended below the header.
                                .TextMatrix(.Rows - 1, 1) = MTxtOpts.Item(IntA).text
                                .TextMatrix(.Rows - 1, 2) = SiteCol.FieldKeys(IntB)
                                ' Remarks show either "Read-only" or the column's actual data
                                ' type.
                                .TextMatrix(.Rows - 1, 3) = IIf(BLnRO, "Read-only", SiteCol.DataTypes(IntB))
                                .TextMatrix(.Rows - 1, 4) = IIf(BLnRO, "", "Change the data type of the SharePoint Column or ") & "Specify a valid SharePoint Column Name or Deselect the File Property."
                            End With
                        End If
                    End If
                Next
            End If
        Next
        If BLnError Then
            With ObjErrFrm
                .Text = "Issues in File Properties"
                .LblNote.Visible = False
                .flxCols.AutoSize(0, .flxCols.Cols - 1)
                .ShowDialog()
            End With
            ObjErrFrm.Dispose()
            ObjErrFrm = Nothing
        Else
            ObjErrFrm.Dispose()
        End If
        Return BLnError
    End Function

    ''' <summary>
    ''' Sets up a header-only grid with five columns, so that AddItem in IsAnyFilePropError appends
    ''' each error row below it.
    ''' </summary>
    Private Sub InitColErrFrm(ByRef AObj_Frm As frmColError)
        With AObj_Frm.flxCols
            .FixedCols = 0
            .Rows = 1
            .Cols = 5
            .TextMatrix(0, 0) = "File Properties"
            .ColAlignment(0) = AlignmentSettings.flexAlignLeftCenter
            .TextMatrix(0, 1) = "SharePoint Column Name"
            .ColAlignment(1) = AlignmentSettings.flexAlignLeftCenter
            .TextMatrix(0, 2) = "Library Name"
            .ColAlignment(2) = AlignmentSettings.flexAlignLeftCenter
            .TextMatrix(0, 3) = "Remarks"
            .ColAlignment(3) = AlignmentSettings.flexAlignLeftCenter
            .TextMatrix(0, 4) = "Resolution"
            .ColAlignment(4) = AlignmentSettings.flexAlignLeftCenter
        End With
    End Sub

    ''' <summary>
    ''' Runs the checks in order and stops at the first failure, so the user sees one kind of
    ''' problem at a time. Trimming in IsAnyFilePropEmpty happens before the duplicate and
    ''' site-column checks. Nothing ticked counts as valid, and cmdOK then clears ObjFileProp.
    ''' </summary>
    Private Function AreAllFieldsProvided() As Boolean
        If Not IsAnyFilePropSelected() Then Return True
        If IsAnyFilePropEmpty() Then Return False
        If IsAnyFilePropRepeated() Then Return False
        If IsAnyFilePropError() Then Return False
        Return True
    End Function

End Class
