''' <summary>
''' Builds a grid that describes which file extensions to import or exclude. Each row's RowData
''' holds a prefix letter followed by a comma list of extensions. Clicking an underlined cell turns
''' that data into a message. Hovering over column 1 changes the pointer for rows that have data.
''' </summary>
Public Class frmColError

    Private Sub flxCols_AfterUserResize(ByVal sender As Object, ByVal e As AxVSFlex7._IVSFlexGridEvents_AfterUserResizeEvent) Handles flxCols.AfterUserResize
        ' After any user resize, every column from 0 to the last is autosized, so manual widths
        ' are refit to their content.
        flxCols.AutoSize(0, flxCols.Cols - 1)
    End Sub

    Private Sub flxCols_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles flxCols.ClickEvent
        If flxCols.CellFontUnderline = True Then
            Dim acc As String
            acc = flxCols.RowData(flxCols.Row)
            ' For example, "Ydoc,pdf" shows "Import files…" with "doc, pdf"; any prefix other than
            ' "Y" gives the exclusion wording.
            If acc.StartsWith("Y") Then
                acc = "Import files having the following extension(s): " & vbCrLf & _
                Replace(Mid(acc, 2), ",", ", ")
            Else
                acc = "Do not import files having the following extension(s): " & vbCrLf & _
                Replace(Mid(acc, 2), ",", ", ")
            End If
            ShowMsg(acc, ThisApp.ShortName, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub flxCols_MouseMoveEvent(ByVal sender As Object, ByVal e As AxVSFlex7._IVSFlexGridEvents_MouseMoveEvent) Handles flxCols.MouseMoveEvent
        With flxCols
            ' The pointer resets to 0 on every move, so it leaves pointer 54 once the mouse exits
            ' a data row.
            .MousePointer = 0
            If .MouseCol = 1 Then
                If Not IsNothing(.RowData(.MouseRow)) Then .MousePointer = 54
            End If
        End With
    End Sub
End Class
