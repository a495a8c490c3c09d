' Shows the run history of scheduled tasks in the flxJobDetails grid and lets the user open each
' run's activity log. Init copies task names from column 0 of a caller's grid into CmbTasks, after
' an "All" entry, then selects the caller's current task and calls LoadTask. The combo box calls
' LoadTask again whenever the user commits a choice. LoadTask queries tblSchRepDetails, binds the
' rows to the grid, sizes and styles the columns, then sorts through DoSort, which header clicks
' also use. Clicking a cell reading "View", or pressing Space or Enter on it, opens the file path
' held in the hidden column to its right.
Imports System.IO
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Public Class frmScheduleHistory

    ''' <summary>
    ''' Marker text that ShowFile ignores instead of trying to open it as a file.
    ''' </summary>
    Private Const _NO_METADATAERROR As String = "No Metadata Error."

    ''' <summary>
    ''' Grid handed in by Init; in this class only Init reads it.
    ''' </summary>
    Private MGrid As AxVSFlex7.AxVSFlexGrid

    ''' <summary>
    ''' The pointer is reset first, so the hand shows only over data rows, in columns past 4, whose
    ''' text begins with "View".
    ''' </summary>
    Private Sub flxJobDetails_MouseMoveEvent(ByVal sender As Object, ByVal e As AxVSFlex7._IVSFlexGridEvents_MouseMoveEvent) Handles flxJobDetails.MouseMoveEvent
        With flxJobDetails
            .MousePointer = VSFlex7.MousePointerSettings.flexDefault
            If .MouseRow <= 0 Or .MouseRow > .Rows - 1 Then Exit Sub
            If .MouseCol <= 4 Then Exit Sub
            If .TextMatrix(.MouseRow, .MouseCol).StartsWith("View") = False Then Exit Sub
            .MousePointer = VSFlex7.MousePointerSettings.flexHand
        End With
    End Sub

    Private Sub flxJobDetails_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles flxJobDetails.ClickEvent
        On Error Resume Next
        With flxJobDetails
            ' A click on the header row sorts by that column and never opens a file.
            If .MouseRow = 0 Then DoSort(.MouseCol) : Exit Sub
            If .MouseRow <= 0 Or .MouseRow > .Rows - 1 Then Exit Sub
            If .MouseCol <= 4 Then Exit Sub
            ' The click has moved the current cell, so Row and Col are read here; the path sits
            ' one column right, so for Activity log (column 5) it comes from the hidden column 6.
            If .TextMatrix(.Row, .Col).StartsWith("View") = False Then Exit Sub
            Dim AstrFileName As String = .TextMatrix(.Row, .Col + 1)
            If File.Exists(AstrFileName) = False Then
                Functions.ShowMsg("Unable to open """ & AstrFileName & """", Me.Text, MessageBoxIcon.Information)
                Exit Sub
            End If
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Functions.OpenDocument(AstrFileName) 'if file is word, use word for viewing instead of IE
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End With
    End Sub

    Private Sub flxJobDetails_AfterUserResize(ByVal sender As Object, ByVal e As AxVSFlex7._IVSFlexGridEvents_AfterUserResizeEvent) Handles flxJobDetails.AfterUserResize
        With flxJobDetails
            ' With the seven columns LoadTask binds, Cols - 3 is 4, so only Task Name through
            ' Remarks are resized.
            .AutoSize(0, .Cols - 3)
        End With
    End Sub

    Private Sub flxJobDetails_KeyPressEvent(ByVal sender As Object, ByVal e As AxVSFlex7._IVSFlexGridEvents_KeyPressEvent) Handles flxJobDetails.KeyPressEvent
        ' Only Space (32) and Enter (13) open the log.
        If e.keyAscii <> 32 And e.keyAscii <> 13 Then Exit Sub
        With flxJobDetails
            If .Row = 0 Then Exit Sub
            ' Unlike the mouse handlers, this check ignores case.
            If (VB.LCase(.TextMatrix(.Row, .Col)).StartsWith("view")) Then
                ShowFile(.TextMatrix(.Row, .Col + 1))
            End If
        End With
    End Sub

    Private Sub CmbTasks_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbTasks.SelectionChangeCommitted
        LoadTask(CmbTasks.SelectedItem)
    End Sub

    Public Sub Init(ByRef AGrid As AxVSFlex7.AxVSFlexGrid)
        Dim L As Integer

        MGrid = AGrid

        CmbTasks.Items.Clear()
        CmbTasks.Items.Add("All")
        With MGrid
            ' Row 0 is the header, so task names start at row 1.
            For L = 1 To .Rows - 1
                CmbTasks.Items.Add(.TextMatrix(L, 0))
            Next L
            CmbTasks.SelectedItem = .TextMatrix(.Row, 0)

        End With
        LoadTask(CmbTasks.SelectedItem)


    End Sub

    Private Sub LoadTask(ByVal AstrTaskName As String)
        ' The handler sets LErr and resumes at the next line, so the LErr checks after
        ' OpenConnection and Open end the load early.
        On Error GoTo LOAD_PROFILE_HISTORY_GRID
        Dim r As Integer
        Dim LErr As Boolean = False
        Dim adoCon As Object
        adoCon = OpenConnection(ThisApp.SchedulerDBPath, "", False)
        If LErr = True Then Exit Sub
        Dim adoRs As Object = CreateObject("ADODB.Recordset")

        With adoRs
            ' Column 5 reads 'View' only when a log file name exists; the raw file name is the
            ' last column, and the Where filter is added for any choice but "All".
            .Open("Select Sch_TaskName as [Task Name], SR_StartDate as [Start Time], SR_EndDate As [End Time], " & _
                    "SR_Status as [Status], SR_ErrorLogFileName as [Remarks], iif(SR_ActLogFileName='' or SR_ActLogFileName is null, '', 'View') as [Activity log], " & _
                  "SR_ActLogFileName from tblSchRepDetails" & IIf(AstrTaskName = "All", "", " Where [Sch_TaskName]=" & Quotes(AstrTaskName)), adoCon, 0, 2)
            If LErr = True Then
                adoCon.Close()
                adoCon = Nothing
                Exit Sub
            End If
            With flxJobDetails
                .AutoSizeMode = VSFlex7.AutoSizeSettings.flexAutoSizeColWidth
                .DataSource = adoRs 'put the data to the grid
                .DataRefresh()
                ' Recordset and connection are closed only after DataRefresh has filled the grid.
                adoRs.Close()
                adoRs = Nothing
                adoCon.Close()
                adoCon = Nothing
                Dim C As Integer
                For C = 0 To .Cols - 1
                    ' Typing the time columns as dates makes them sort chronologically rather than
                    ' as text.
                    Select Case .TextMatrix(0, C)
                        Case "Start Time", "End Time"
                            .ColDataType(C) = VSFlex7.DataTypeSettings.flexDTDate
                        Case Else
                            .ColDataType(C) = VSFlex7.DataTypeSettings.flexDTString
                    End Select
                    .ColAlignment(C) = VSFlex7.AlignmentSettings.flexAlignLeftTop
                Next C
                ' Styles every Activity log cell in column 5 as a blue underlined link.
                For r = 1 To .Rows - 1
                    .Row = r : .Col = 5
                    .CellFontUnderline = True
                    .CellForeColor = Color.Blue
                Next
                ' Hides the file-name column that the click and key handlers read at Col + 1.
                .ColHidden(.Cols - 1) = True
                ' With only the header row there is nothing to size or sort, and the cursor
                ' placement at the end is skipped.
                If .Rows = 1 Then Exit Sub
                .Row = 1
                ' For one task every Task Name cell is the same, so that column is hidden.
                If AstrTaskName <> "All" Then .ColHidden(0) = True : .Col = 0 Else .Col = 1
                .AutoSizeMode = VSFlex7.AutoSizeSettings.flexAutoSizeColWidth
                .AutoSize(0, .Cols - 1)
                If AstrTaskName = "All" Then
                    .ColWidth(3) = .ColWidthMin
                    ' Remarks takes the remaining width: at 15 twips per pixel, a 630-pixel grid
                    ' gives (630 - 30) × 15 = 9000 twips, minus the other visible columns.
                    .ColWidth(4) = (VB6.PixelsToTwipsX(.Width - 30) - .ColWidth(0) - .ColWidth(1) - .ColWidth(2) - .ColWidth(3) - .ColWidth(5))
                Else
                    .ColWidth(4) = (VB6.PixelsToTwipsX(.Width - 30) - .ColWidth(1) - .ColWidth(2) - .ColWidth(3) - .ColWidth(5))
                End If
                .AutoSizeMode = VSFlex7.AutoSizeSettings.flexAutoSizeRowHeight
                ' Row heights grow so that long remarks in columns 0 to 5 fit.
                .AutoSize(0, 5)
                If AstrTaskName <> "All" Then
                    DoSort(1)
                    .MergeCells = VSFlex7.MergeSettings.flexMergeNever
                Else
                    ' Adjacent rows with the same task name are merged into one cell in column 0.
                    .MergeCells = VSFlex7.MergeSettings.flexMergeRestrictRows
                    .MergeCol(0) = True
                End If
                ' For "All", sorting on column 0 keeps each task's runs adjacent so the merge can
                ' group them; a single task sorts on Start Time.
                DoSort(IIf(AstrTaskName <> "All", 1, 0))
            End With
        End With
        flxJobDetails.Row = 1
        flxJobDetails.Col = 0
        Exit Sub
LOAD_PROFILE_HISTORY_GRID:
        LErr = True
        Log_Error(Me.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        Resume Next
    End Sub

    Public Sub DoSort(ByVal CurrCol As Integer)
        Dim C As Integer
        Dim UpPict As Object
        Dim DownPict As Object

        On Error GoTo LoadFields_Err
        With flxJobDetails
            .Col = CurrCol
            ' Read before the loop below clears it, because the toggle depends on the previous
            ' direction.
            Dim ColSort As VSFlex7.SortSettings = .ColSort(CurrCol)
            'Remove the Current sort Pictures From the headings
            For C = 0 To .Cols - 1
                .Cell(VSFlex7.CellPropertySettings.flexcpPictureAlignment, 0, C) = VSFlex7.PictureAlignmentSettings.flexPicAlignRightCenter
                .Cell(VSFlex7.CellPropertySettings.flexcpPicture, 0, C) = VB6.ImageToIPicture(frmMan.PictNone.Image)
                ' Clearing every ColSort leaves CurrCol as the only key when flexSortUseColSort is
                ' applied.
                .ColSort(C) = VSFlex7.SortSettings.flexSortNone
            Next C
            UpPict = VB6.ImageToIPicture(frmMan.PictAsc.Image)
            DownPict = VB6.ImageToIPicture(frmMan.PictDesc.Image)
            ' Ascending flips to descending; none or descending becomes ascending. Repeated clicks
            ' on Start Time therefore go ascending, descending, ascending.
            If ColSort = VSFlex7.SortSettings.flexSortGenericAscending Then
                .ColSort(CurrCol) = VSFlex7.SortSettings.flexSortGenericDescending
                .Cell(VSFlex7.CellPropertySettings.flexcpPicture, 0, CurrCol) = DownPict
            Else
                .ColSort(CurrCol) = VSFlex7.SortSettings.flexSortGenericAscending
                .Cell(VSFlex7.CellPropertySettings.flexcpPicture, 0, CurrCol) = UpPict
            End If
            .Sort = VSFlex7.SortSettings.flexSortUseColSort
            .Refresh()
        End With
        Exit Sub
LoadFields_Err:
        ' The error is logged and the routine resumes at the next line, so the sort still finishes
        ' where it can.
        Log_Error(Me.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        Resume Next
    End Sub

    Private Sub ShowFile(ByVal AstrFileName As String)
        ' Any error in this routine is skipped, so the cursor is still reset after a failed
        ' open.
        On Error Resume Next
        ' The marker text is skipped before the File.Exists check, so no "Unable to open" message
        ' is shown for it.
        If AstrFileName = _NO_METADATAERROR Then Exit Sub
        If File.Exists(AstrFileName) = False Then
            Functions.ShowMsg("Unable to open """ & AstrFileName & """", Me.Text, MessageBoxIcon.Information)
            Exit Sub
        End If
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Functions.OpenDocument(AstrFileName)
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

End Class
