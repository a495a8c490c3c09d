' Lets the user pick a metadata file, choose a worksheet when it is an Excel file, and load its
' rows into a database whose columns are built from the file's fields. Browsing sets the file and
' lists its sheets, and Extract runs DoExtract. DoExtract reads the column names, asks for field
' types in frmMapDataTypes, creates the database and then calls ExtractProcess. After a successful
' extraction the file and sheet names are kept in the shared GStrMetaDataFileName and
' GStrWorkSheetName and copied into txtFile.Tag and CmbSheet.Tag. Init reads those globals back
' when the form reopens, and Verify uses them to title frmVerifyMeta.
Imports VB = Microsoft.VisualBasic
Imports Microsoft

Public Class frmMetaData
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Extension of the chosen file as returned by GetFileExtension; only the value "XLS" is
    ''' tested, both to enable the sheet list and to decide whether DoExtract records a worksheet
    ''' name.
    ''' </summary>
    Private LStrExtension As String

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmMetaData_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Double buffering with all painting in WM_PAINT reduces flicker while the dialogs above
        ' this form open and close.
        Me.SetStyle(ControlStyles.DoubleBuffer Or _
                    ControlStyles.UserPaint Or _
                    ControlStyles.AllPaintingInWmPaint, True)
        With RtInfo
            .Text = ""
            ' Bullets use an indent of 7; the example line below is set to 18 so it lines up under
            ' the bullet text, and the indent goes back to 7 before the next bullet.
            .SelectionIndent = 7 : .BulletIndent = 10
            Functions.AddBulletText(RtInfo, "The first column should contain the path of the file." & vbCrLf)
            .SelectionIndent = 18 'Wraps up the files location text.
            .AppendText("E.g., C:\Projects\Brochures.doc (or) \\DevServer\Documents\Support.xls" & vbCrLf)
            ' Moves the caret to the end so the indent change applies to the text appended next.
            .SelectionStart = .TextLength
            .SelectionIndent = 7
            Functions.AddBulletText(RtInfo, "The name of the first field should be 'Path'." & vbCrLf)
            Functions.AddBulletText(RtInfo, "'Path' field should be followed by document properties separated by comma in csv/txt file and as separate column in xls file." & vbCrLf)
            Functions.AddBulletText(RtInfo, "For CSV and TXT formats, all field names and their corresponding metadata values should be enclosed within double quotes ("" "") e.g., ""John Doe""." & vbCrLf)
            Functions.AddBulletText(RtInfo, "For local/mapped drives used as source, ensure the 'Path' field has the corresponding local/mapped drive path (e.g., Z:\Projects\Brochures.doc)." & vbCrLf)
            Functions.AddBulletText(RtInfo, "When network shares are used as source, ensure the 'Path' field has the corresponding UNC path (e.g.,\\DevServer\Documents\Support.xls)." & vbCrLf)
            Functions.AddBulletText(RtInfo, "Ensure date values are in 'Date Only' or 'Date And Time' format." & vbCrLf)
            ' Leaves the caret at the start of the text rather than after the last bullet.
            RtInfo.Select(0, 0)
        End With
    End Sub

    Private Sub frmMetaData_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Handles both sample buttons; Prepare gets True for the CSV button and False for the Excel
    ''' one, and the dialog is disposed because a form shown with ShowDialog is not disposed when it
    ''' closes.
    ''' </summary>
    Private Sub CmdSampleFileOnClick(ByVal Sender As Object, _
                                     ByVal eventArgs As System.EventArgs) Handles cmdSampleCSVFile.Click, cmdSampleExeclFile.Click
        Dim LFrmMetaDataSample As frmMetaDataSample

        LFrmMetaDataSample = New frmMetaDataSample

        With LFrmMetaDataSample
            .Prepare((Sender Is cmdSampleCSVFile))
            .ShowDialog()
        End With

        LFrmMetaDataSample.Dispose()
        LFrmMetaDataSample = Nothing
        Me.Refresh()
    End Sub

    Private Sub cmdBrowse_Click(ByVal eventSender As System.Object, _
                                ByVal eventArgs As System.EventArgs) Handles cmdBrowse.Click

        ' Each error is logged and Resume Next carries on with the next statement, so the
        ' remaining controls still get their state.
        On Error GoTo ErrorHandler

        If OpenFile.ShowDialog = DialogResult.Cancel Then
            Exit Sub
        End If
        ' Repaints the area left by the closed file dialog before the possibly slow sheet
        ' enumeration.
        Me.Refresh()
        System.Windows.Forms.Application.DoEvents()
        Me.Refresh()

        cmdExtract.Enabled = False : CmdVerify.Enabled = False
        CmdClose.Text = "&Cancel"
        txtFile.Text = OpenFile.FileName
        CmbSheet.Items.Clear()

        LStrExtension = GetFileExtension(txtFile.Text)
        If LStrExtension = "XLS" Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            Functions.SetStatus("Enumerating worksheets...")
            Functions.GetWorkSheets(CmbSheet, txtFile.Text)
            frmMan.ResetStatusBar()
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End If

        ' Not binds tighter than Or, so the box stays enabled for any non-XLS file, or for an XLS
        ' file with at least one sheet; an XLS with no sheets gives Not True Or False = False.
        txtFile.Enabled = Not (LStrExtension = "XLS") Or (CmbSheet.Items.Count > 0)
        CmbSheet.Enabled = (CmbSheet.Items.Count > 0)
        LblSheet.Enabled = (CmbSheet.Items.Count > 0)
        If CmbSheet.Items.Count > 0 Then
            ' No sheet is preselected, so the user must pick one, which raises
            ' SelectedIndexChanged and enables Extract.
            CmbSheet.SelectedIndex = -1
        End If

        SetToExtractMode(True)
        ' Overrides the line above for Excel files: Extract stays disabled until a sheet is
        ' chosen.
        cmdExtract.Enabled = (LStrExtension <> "XLS")

        Exit Sub
ErrorHandler:
        Functions.Log_Error(Me.Name, Reflection.MethodBase.GetCurrentMethod().Name, Err.Erl, Err.Number, Err.Description, "")
        Resume Next
    End Sub

    Private Sub cmdExtract_Click(ByVal eventSender As System.Object, _
                                 ByVal eventArgs As System.EventArgs) Handles cmdExtract.Click
        ' A non-empty Tag means an earlier extraction succeeded (set by DoExtract or Init), so its
        ' data would be lost.
        If (txtFile.Tag <> "") Then
            If Functions.Ask("This action will clear the extracted metadata. Do you want to continue?", Nothing, MessageBoxDefaultButton.Button1) = DialogResult.No Then
                Exit Sub
            End If
        End If
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        DoExtract()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub CmdVerify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdVerify.Click
        Dim LfrmVerifyMeta As frmVerifyMeta

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        LfrmVerifyMeta = New frmVerifyMeta
        With LfrmVerifyMeta
            ' The title is the file name plus the sheet in brackets when one is stored, e.g.
            ' "C:\Data\meta.xls (Sheet1)".
            .Process("", True, GStrMetaDataFileName & IIf(Not GStrWorkSheetName = "", " (" & GStrWorkSheetName & ")", ""))
            .ShowDialog()
            Me.Refresh()
            System.Windows.Forms.Application.DoEvents()
            Me.Refresh()
            LfrmVerifyMeta = Nothing
        End With
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub CmbSheet_SelectedIndexChanged(ByVal sender As System.Object, _
                                              ByVal e As System.EventArgs) Handles CmbSheet.SelectedIndexChanged
        ' Init disables txtFile before adding the stored sheet, so this guard keeps that selection
        ' from switching the buttons back to extract mode.
        If Not txtFile.Enabled Then
            Exit Sub
        End If
        SetToExtractMode(CmbSheet.SelectedIndex <> -1)
    End Sub
    ''' <summary>
    ''' With no stored file only the Close caption changes; otherwise the stored file and sheet are
    ''' shown read-only and only Verify is enabled.
    ''' </summary>
    Public Sub Init()
        If GStrMetaDataFileName = "" Then
            CmdClose.Text = "&Cancel"
            Exit Sub
        End If

        txtFile.Tag = GStrMetaDataFileName
        txtFile.Text = GStrMetaDataFileName
        txtFile.Enabled = False
        If GStrWorkSheetName <> "" Then
            CmbSheet.Items.Add(GStrWorkSheetName)
            CmbSheet.SelectedItem = GStrWorkSheetName
            CmbSheet.Tag = GStrWorkSheetName
        End If

        cmdExtract.Enabled = False
        CmdVerify.Enabled = True
    End Sub

    Private Sub Reset_MetaDataInfo()
        Call Reset_CollectionValues(False, False)
        SetToExtractMode(True)
        txtFile.Focus()
    End Sub
    Private Sub DoExtract()

        Dim LFrmMapDataTypes As frmMapDataTypes
        Dim LObjDataType As Object
        Dim LIntIndex As Integer
        Dim LStrColumnInfo As String = ""

        ' Any failing step jumps to ErrorHandler, which logs the error. Other failures show up
        ' through the return values checked below.
        On Error GoTo ErrorHandler

        ' Globals and tags are cleared first, so a failed run leaves no record of an earlier
        ' extraction.
        Call Reset_CollectionValues(False, False)
        GStrMetaDataFileName = "" : GStrWorkSheetName = ""
        GStrMetaConditions = "" : GStrMetaActual = ""
        txtFile.Tag = ""
        CmbSheet.Tag = ""
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' Removes the error file left in the log folder by an earlier run.
        If IO.File.Exists(ThisApp.LogPath & "MetaDataError.txt") Then
            IO.File.Delete(ThisApp.LogPath & "MetaDataError.txt")
        End If
        Functions.SetStatus("Extracting field list...")

        ' For text files CmbSheet.SelectedItem is Nothing; a False result clears the collections
        ' and stops here.
        If Not GetColumnNames(txtFile.Text, CmbSheet.SelectedItem) Then
            Call Reset_CollectionValues(False, False)
            frmMan.ResetStatusBar()
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        LFrmMapDataTypes = New frmMapDataTypes
        colColumn = New DataDefinitions.ColumnCollection

        With LFrmMapDataTypes
            .Prepare(Me)
            If .ShowDialog() = DialogResult.Cancel Then
                Me.Refresh()
                System.Windows.Forms.Application.DoEvents()
                Me.Refresh()
                frmMan.ResetStatusBar()
                Reset_MetaDataInfo()
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

                Exit Sub
            End If
        End With

        Me.Refresh()
        System.Windows.Forms.Application.DoEvents()
        Me.Refresh()
        Functions.SetStatus("Extracting metadata contents...")


        LStrColumnInfo = ""
        ' Indexes run from 1 to FieldNames.Count. E.g. access fields Title (Single line of text)
        ' and Due (Date and Time) give "[Title] Text(255), [Due] DateTime, ", and the next line
        ' drops the trailing ", ".
        For LIntIndex = 1 To Header.FieldNames.Count
            LObjDataType = Header.DataTypes.Item(LIntIndex)
            Select Case LObjDataType
                Case "Choice (Checkboxes)", "Multiple lines of text"
                    LStrColumnInfo = LStrColumnInfo & "[" & Header.AccessField.Item(LIntIndex) & "] Memo, "
                Case "Date and Time"
                    LStrColumnInfo = LStrColumnInfo & "[" & Header.AccessField.Item(LIntIndex) & "] DateTime, "
                Case "Number", "Currency"
                    LStrColumnInfo = LStrColumnInfo & "[" & Header.AccessField.Item(LIntIndex) & "] Number, "
                Case Else
                    LStrColumnInfo = LStrColumnInfo & "[" & Header.AccessField.Item(LIntIndex) & "] Text(255), "
            End Select
        Next
        ' With no fields the length would be -2, and Mid raises an error that goes to
        ' ErrorHandler.
        LStrColumnInfo = Mid(LStrColumnInfo, 1, Len(LStrColumnInfo) - 2)

        ' A fixed F1 text column always comes ahead of the mapped fields.
        LStrColumnInfo = "[F1] Text(255) , " & LStrColumnInfo


        If Not Create_DataBaseforMetaData(LStrColumnInfo) Then
            Functions.ShowMsg("An error occured while creating the database.", Me.Text, MessageBoxIcon.Error)
            Reset_MetaDataInfo()
            frmMan.ResetStatusBar()
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        ' Only on success is the form switched to verify mode and the file and sheet recorded; the
        ' sheet name is stored for XLS files only.
        If ExtractProcess() Then
            SetToExtractMode(False)
            CmdClose.Text = "&Done"
            GStrMetaDataFileName = txtFile.Text
            txtFile.Tag = txtFile.Text
            If LStrExtension = "XLS" Then
                GStrWorkSheetName = CmbSheet.SelectedItem
                CmbSheet.Tag = GStrWorkSheetName
            End If

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Functions.ShowMsg("Data Extraction completed.", Me.Text, MessageBoxIcon.Information)
        End If
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        frmMan.ResetStatusBar()
        Exit Sub
ErrorHandler:
        ' The 3704 branch neither logs nor resets the cursor.
        If Err.Number <> 3704 Then
            Functions.Log_Error(Me.Name, Reflection.MethodBase.GetCurrentMethod().Name, Err.Erl, Err.Number, Err.Description, "")
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Else
            'just to give a clean screen when user clicks cancel in the file open dialog
        End If
    End Sub

    ''' <summary>
    ''' Calls GetMetaData twice: first with False under the "Verifying data" status, then with True
    ''' to insert. If the first pass fails, frmErrorInfo is shown and only an OK result lets the
    ''' insert run; any other result returns False.
    ''' </summary>
    Private Function ExtractProcess() As Boolean
        Functions.SetStatus("Verifying data ...")
        Dim LFrmError As frmErrorInfo
        Dim LBlnSuccess As Boolean

        If Not GetMetaData(Me, txtFile.Text, CmbSheet.Text, False) Then
            LFrmError = New frmErrorInfo
            LFrmError.Init(Nothing)
            LBlnSuccess = (LFrmError.ShowDialog() = DialogResult.OK)

            Me.Refresh()
            System.Windows.Forms.Application.DoEvents()
            Me.Refresh()
            LFrmError = Nothing

            If Not LBlnSuccess Then
                Return LBlnSuccess
            End If
        End If

        Functions.SetStatus("Extracting data ...")
        If Not GetMetaData(Me, txtFile.Text, CmbSheet.Text, True) Then
            Functions.ShowMsg("An error occured while inserting metadata into the database.", _
                              Me.Text, MessageBoxIcon.Information)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' True enables Extract, disables Verify and captions Close "&amp;Cancel"; False does the
    ''' reverse with "&amp;Close", which DoExtract then changes to "&amp;Done".
    ''' </summary>
    Private Sub SetToExtractMode(ByVal ABlnIsExtractMode As Boolean)
        cmdExtract.Enabled = ABlnIsExtractMode
        CmdVerify.Enabled = Not ABlnIsExtractMode
        CmdClose.Text = IIf(ABlnIsExtractMode, "&Cancel", "&Close")
    End Sub

End Class
