' Loads a text file line by line into a grid and lets the user sort it by clicking column
' headings. Init picks the file: with no path it reads the MetaDataError.txt log with the full
' button layout, and with a path it switches to a close-only viewer. After loading, it counts
' rows, sizes columns and calls DoSort on column 0. DoSort keeps at most one sorted column, marked
' by an arrow picture in row 0. Errors go to Log_Error.
Imports compat = Microsoft.VisualBasic.Compatibility

Public Class frmErrorInfo
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' An omitted path selects the default log. A supplied path hides Continue and the details
    ''' panel and shrinks the button panel to fit the single button.
    ''' </summary>
    Public Sub Init(Optional ByVal AStrPath As String = Nothing)

        On Error GoTo ERR_Renamed
        Dim my_streamReader As System.IO.StreamReader
        Dim dataLine As String

        If IsNothing(AStrPath) Then
            AStrPath = ThisApp.LogPath & "MetaDataError.txt"
        Else
            cmdContinue.Visible = False
            cmdCancel.Text = "&Close"
            PnlButtons.Height = cmdContinue.Height + 10
            PnlDetails.Visible = False
        End If

        'OPEN TEXTFILE AND READ CONTENTS INTO GRID 
        my_streamReader = System.IO.File.OpenText(AStrPath)
        dataLine = my_streamReader.ReadLine

        ' ReadLine returns Nothing at end of file, and VB treats Nothing = "" as True. So loading
        ' stops at end of file or at the first blank line, whichever comes first.
        Do While Not dataLine = ""
            FlxDetails.AddItem(dataLine)
            dataLine = my_streamReader.ReadLine
        Loop
        my_streamReader.Close()
        ' Row 0 is the heading row, so it is subtracted from the count.
        lblCount.Text = CStr(Me.FlxDetails.Rows - 1) & " row(s)"
        FlxDetails.AutoSize(0, Me.FlxDetails.Cols - 1)

        DoSort(0)

        Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Sub

' The reader is closed here, because an error may skip the normal Close above.
ERR_Renamed:
        Call Log_Error((Me.Name), System.Reflection.MethodBase.GetCurrentMethod.Name, CStr(Err.Erl), CStr(Err.Number), Err.Description, "")
        If Not IsNothing(my_streamReader) Then my_streamReader.Close()
    End Sub

#End Region

    Private Sub FlxDetails_AfterUserResize(ByVal sender As Object, ByVal e As AxVSFlex7._IVSFlexGridEvents_AfterUserResizeEvent) Handles FlxDetails.AfterUserResize
        FlxDetails.AutoSize(0, Me.FlxDetails.Cols - 1)
    End Sub

    ''' <summary>
    ''' Only clicks on a heading cell inside the column range trigger a sort.
    ''' </summary>
    Private Sub FlxDetails_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles FlxDetails.ClickEvent
        With FlxDetails
            If .MouseRow <> 0 Then
                Exit Sub
            End If
            'if it was clicked on white space
            If .MouseCol < 0 Or .MouseCol > (.Cols - 1) Then
                Exit Sub
            End If
            DoSort(.MouseCol)
        End With
    End Sub

    ''' <summary>
    ''' Toggles the sort on CurrCol: an ascending column becomes descending, and any other state
    ''' becomes ascending. For example, three clicks give ascending, descending, then ascending.
    ''' </summary>
    Public Sub DoSort(ByVal CurrCol As Integer)
        On Error GoTo ERR_Renamed
        Dim MyPict As Object
        Dim MyPictDesc As Object
        Dim cnt As Integer
        Dim CurrSort As VSFlex7.SortSettings

        With FlxDetails
            .Col = CurrCol
            ' The current setting is captured first, because the loop below resets every column to
            ' flexSortNone.
            CurrSort = .get_ColSort(CurrCol)

            'THIS IS DONE IN THE MSFLEXGRID TO CLEAR THE HEADINGS
            For cnt = 0 To .Cols - 1
                .set_Cell(VSFlex7.CellPropertySettings.flexcpPictureAlignment, 0, cnt, , , VSFlex7.PictureAlignmentSettings.flexPicAlignRightCenter)
                .set_Cell(VSFlex7.CellPropertySettings.flexcpPicture, 0, cnt, , , compat.VB6.ImageToIPicture(frmMan.PictNone.Image))
                .set_ColSort(cnt, VSFlex7.SortSettings.flexSortNone)
            Next cnt

            'AT THIS POINT, I'LL SET THE MYPICT PICTURE AND CELLPICTUREALIGNMENT...SINCE THEY'RE IN A LOOP
            MyPict = compat.VB6.ImageToIPicture(frmMan.PictAsc.Image)
            MyPictDesc = compat.VB6.ImageToIPicture(frmMan.PictDesc.Image)


            If CurrSort = VSFlex7.SortSettings.flexSortGenericAscending Then
                .set_ColSort(CurrCol, VSFlex7.SortSettings.flexSortGenericDescending)
                .set_Cell(VSFlex7.CellPropertySettings.flexcpPicture, 0, CurrCol, , , MyPictDesc)
            Else
                .set_ColSort(CurrCol, VSFlex7.SortSettings.flexSortGenericAscending)
                .set_Cell(VSFlex7.CellPropertySettings.flexcpPicture, 0, CurrCol, , , MyPict)
            End If

            ' Only CurrCol now has a non-none setting, so the grid sorts by that column alone.
            .Sort = VSFlex7.SortSettings.flexSortUseColSort
            .Refresh()
        End With
        Exit Sub

ERR_Renamed:
        Call Log_Error((Me.Name), System.Reflection.MethodBase.GetCurrentMethod.Name, CStr(Err.Erl), CStr(Err.Number), Err.Description, "")
        ' Resume Next continues with the statement after the failure, so the remaining steps still
        ' run.
        Resume Next
    End Sub

End Class
