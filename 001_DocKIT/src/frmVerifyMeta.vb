Imports DataDefinitions
Imports Microsoft.VisualBasic.Compatibility.VB6
''' <summary>
''' Shows the rows of the Meta_Data table in a flex grid, optionally filtered by a condition, and
''' relabels the grid's headers with friendly field names. Process is the entry point: it sets the
''' title, hides the options panel when there is no condition, toggles the mandatory legend, then
''' calls ShowDetails to load and format the grid. Closing the form detaches the grid from its data.
''' </summary>
Public Class frmVerifyMeta

#Region "Form Events"

    Private Sub frmVerifyMeta_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.SetStyle(ControlStyles.DoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
    End Sub

    Private Sub frmVerifyMeta_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        'release the data from the grid
        flxVerify.DataSource = Nothing
    End Sub

    Private Sub flxVerify_AfterUserResize(ByVal sender As Object, ByVal e As AxVSFlex7._IVSFlexGridEvents_AfterUserResizeEvent) Handles flxVerify.AfterUserResize
        ' Refits every column, 0 to Cols-1, to its content after the user drags a column edge.
        flxVerify.AutoSize(0, flxVerify.Cols - 1)
    End Sub

#End Region

#Region "Methods"

    Sub Process(ByVal AstrCondition As String, ByVal ABlnShowMandatory As Boolean, ByVal AstrTitle As String)
        ' Errors are logged with their line number through Log_Error and not rethrown, so the
        ' caller gets no failure signal.
        On Error GoTo L0
        Me.Text = AstrTitle
        If AstrCondition = "" Then
            PnlOptions.Visible = False
        End If
        LblMandatory.Visible = ABlnShowMandatory
        ShowDetails(AstrCondition, ABlnShowMandatory)
        Exit Sub
L0:
        Dim lstrerr As String = Err.Erl
        Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, lstrerr, Err.Number, Err.Description, "")
    End Sub

    Sub ShowDetails(ByVal AStr_Condition As String, ByVal AblnShowMandatory As Boolean)
        On Error GoTo L0
        Dim larWidth As Single
        Dim llngRows As Integer
        Dim lngcounter1 As Integer
        Dim llngCols As Integer
        Dim lCn As Object
        Dim lRs As Object
        lCn = OpenConnection(ThisApp.DBPath, "", False)
        ' The unfiltered load comes first only so the total row count can be read; Rows-1 leaves
        ' out the header row.
        lRs = OpenRecordSet("Select * from Meta_Data", lCn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic, False)
        flxVerify.DataSource = lRs
        llngRows = flxVerify.Rows - 1
        If Not AStr_Condition = "" Then
            lRs.Close()
            ' The condition text goes in as-is after WHERE, so it must be a valid expression over
            ' Meta_Data columns.
            lRs = OpenRecordSet("Select * from Meta_Data where " & AStr_Condition, lCn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic, False)
        End If
        flxVerify.DataSource = lRs
        lRs.Close()

        ' For example, a filter matching 4 of 20 rows gives "4 of 20 row(s)", and no condition
        ' gives "20 row(s)".
        lblVerify.Text = CStr(IIf((Not AStr_Condition = ""), CStr(flxVerify.Rows - 1) & " of ", "") & llngRows & " row(s)")

        With flxVerify
            'set the width
            larWidth = PixelsToTwipsX((.Width - 20) / .Cols) 'Set the column width equally
            .TextMatrix(0, 0) = "Path"
            .ColWidth(0) = larWidth
            .ColAlignment(0) = VSFlex7.AlignmentSettings.flexAlignLeftTop
            .FixedAlignment(0) = VSFlex7.AlignmentSettings.flexAlignLeftTop
            For llngCols = 1 To .Cols - 1
                .ColWidth(llngCols) = larWidth
                .ColAlignment(llngCols) = VSFlex7.AlignmentSettings.flexAlignLeftTop
                .FixedAlignment(llngCols) = VSFlex7.AlignmentSettings.flexAlignLeftTop
                ' Header.AccessField, FieldNames and Mandatory are indexed from 1 in parallel. "*"
                ' is added when ABlnShowMandatory is set and Mandatory holds the string "True".
                For lngcounter1 = 1 To Header.AccessField.Count
                    If Header.AccessField(lngcounter1) = .TextMatrix(0, llngCols) Then
                        .TextMatrix(0, llngCols) = Header.FieldNames(lngcounter1) & IIf(AblnShowMandatory And Header.Mandatory(lngcounter1) = "True", "*", "")
                        Exit For
                    End If
                Next
            Next
            ' This fits all columns to their content and replaces the equal widths set above.
            .AutoSize(0, .Cols - 1)
        End With
        lRs = Nothing
        lCn.Close()
        lCn = Nothing
        Exit Sub

L0:
        Dim lstrerr As String = Err.Erl
        Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, lstrerr, Err.Number, Err.Description, "")
        ' Only objects that are still open are closed, so a failure before they open does not
        ' raise a second error.
        If lRs IsNot Nothing AndAlso lRs.State <> ADODB.ObjectStateEnum.adStateClosed Then lRs.Close()
        lRs = Nothing
        If lCn IsNot Nothing AndAlso lCn.State <> ADODB.ObjectStateEnum.adStateClosed Then lCn.Close()
        lCn = Nothing
    End Sub

#End Region

End Class
