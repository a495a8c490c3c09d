' Stand-in for the VSFlexGrid 7 ActiveX wrapper (AxInterop.VSFlex7.dll): an owner-drawn grid that keeps the
' cells, rows and columns the forms use. This base class holds the data and the method form of the indexed
' members (get_TextMatrix, set_Cell, ...); AxVSFlexGrid adds the property form over them.
' Design-time settings carried by OcxState are not kept: a new grid has 1 fixed row, no fixed column, 5 columns.
Option Strict Off
Imports System.ComponentModel
Imports VSFlex7

Namespace AxVSFlex7

    Public Class AxVSFlexGridBase
        Inherits Control
        Implements ISupportInitialize

        ' Cell settings by their CellPropertySettings number.
        Private Const CpText As Integer = 0, CpTextStyle As Integer = 1, CpPicture As Integer = 3, CpPictureAlignment As Integer = 4
        Private Const CpBackColor As Integer = 6, CpForeColor As Integer = 7, CpFontSize As Integer = 12, CpFontBold As Integer = 13, CpFontUnderline As Integer = 15
        ''' <summary>
        ''' This is fixed at 15 pixels per twip, the figure for a 96 dpi screen. The control
        ''' converts by the screen's actual resolution, so at other dpi settings twip widths, cell
        ''' positions and mouse coordinates here differ from it.
        ''' </summary>
        Protected Const TwipsPerPixel As Integer = 15

        Private Class GridRow
            Public Cells As New List(Of Dictionary(Of Integer, Object))
            Public Data As Object
        End Class

        Private Class GridCol
            Public Width As Integer = 1200
            Public Hidden As Boolean
            Public Alignment As AlignmentSettings = 9
            Public FixedAlignment As AlignmentSettings = 9
            Public Data As Object
            Public Sort As SortSettings = SortSettings.flexSortNone
            Public DataType As DataTypeSettings
            Public Merge As Boolean
        End Class

        Private MRows As New List(Of GridRow)
        Private MCols As New List(Of GridCol)
        Private MFixedRows As Integer = 1
        Private MFixedCols As Integer = 0
        Private MRow As Integer = 0
        Private MCol As Integer = 0
        Private MMouseRow As Integer = -1
        Private MMouseCol As Integer = -1
        Private MSource As Object
        Private MSort As SortSettings
        Private MResizeCol As Integer = -1
        Private WithEvents VBar As New VScrollBar
        Private WithEvents HBar As New HScrollBar
        Private MTopRow As Integer
        Private MLeftCol As Integer

        Public Event ClickEvent As EventHandler
        Public Event DblClick As EventHandler
        Public Event RowColChange As EventHandler
        Public Event EnterCell As EventHandler
        Public Event LeaveCell As EventHandler
        Public Event MouseMoveEvent As _IVSFlexGridEvents_MouseMoveEventHandler
        Public Event KeyDownEvent As _IVSFlexGridEvents_KeyDownEventHandler
        Public Event KeyPressEvent As _IVSFlexGridEvents_KeyPressEventHandler
        Public Event AfterScroll As _IVSFlexGridEvents_AfterScrollEventHandler
        Public Event BeforeUserResize As _IVSFlexGridEvents_BeforeUserResizeEventHandler
        Public Event AfterUserResize As _IVSFlexGridEvents_AfterUserResizeEventHandler

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.DoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            BackColor = SystemColors.Window
            VBar.Dock = DockStyle.Right : HBar.Dock = DockStyle.Bottom
            VBar.Visible = False : HBar.Visible = False
            Controls.Add(VBar) : Controls.Add(HBar)
            Cols = 5
            Rows = 1
        End Sub

#Region "Settings"

        Public Property OcxState() As AxHost.State
        Public Property ContainingControl() As ContainerControl
        Public Property AutoSizeMode() As AutoSizeSettings
        Public Property HighLight() As ShowSelSettings = ShowSelSettings.flexHighlightAlways
        Public Property SelectionMode() As SelModeSettings
        ''' <summary>
        ''' This setting is only stored: no focus rectangle is ever drawn here. VSFlexGrid outlines
        ''' the current cell in the style this setting names.
        ''' </summary>
        Public Property FocusRect() As FocusRectSettings
        Public Property ColWidthMin() As Integer

        Private MMerge As MergeSettings
        Public Property MergeCells() As MergeSettings
            Get
                Return MMerge
            End Get
            Set(ByVal value As MergeSettings)
                MMerge = value : Changed()
            End Set
        End Property

        Private MPointer As MousePointerSettings
        Public Property MousePointer() As MousePointerSettings
            Get
                Return MPointer
            End Get
            Set(ByVal value As MousePointerSettings)
                MPointer = value
                ' Every pointer other than flexHand shows the default arrow here. VSFlexGrid shows
                ' the cursor each setting names, such as an hourglass.
                Cursor = IIf(value = MousePointerSettings.flexHand, Cursors.Hand, Cursors.Default)
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

#End Region

#Region "Rows and columns"

        Public Property Rows() As Integer
            Get
                Return MRows.Count
            End Get
            Set(ByVal value As Integer)
                Do While MRows.Count > value : MRows.RemoveAt(MRows.Count - 1) : Loop
                Do While MRows.Count < value : MRows.Add(NewRow()) : Loop
                If MFixedRows > value Then MFixedRows = value
                If MRow >= value Then MRow = Math.Max(value - 1, 0)
                Changed()
            End Set
        End Property

        Public Property Cols() As Integer
            Get
                Return MCols.Count
            End Get
            Set(ByVal value As Integer)
                Do While MCols.Count > value : MCols.RemoveAt(MCols.Count - 1) : Loop
                Do While MCols.Count < value : MCols.Add(New GridCol) : Loop
                For Each R As GridRow In MRows
                    Do While R.Cells.Count > value : R.Cells.RemoveAt(R.Cells.Count - 1) : Loop
                    Do While R.Cells.Count < value : R.Cells.Add(New Dictionary(Of Integer, Object)) : Loop
                Next
                If MFixedCols > value Then MFixedCols = value
                If MCol >= value Then MCol = Math.Max(value - 1, 0)
                Changed()
            End Set
        End Property

        Public Property FixedRows() As Integer
            Get
                Return MFixedRows
            End Get
            Set(ByVal value As Integer)
                If value < 0 Or value > MRows.Count Then Throw New ArgumentOutOfRangeException("FixedRows")
                MFixedRows = value : Changed()
            End Set
        End Property

        Public Property FixedCols() As Integer
            Get
                Return MFixedCols
            End Get
            Set(ByVal value As Integer)
                If value < 0 Or value > MCols.Count Then Throw New ArgumentOutOfRangeException("FixedCols")
                MFixedCols = value : Changed()
            End Set
        End Property

        Public Property Row() As Integer
            Get
                Return MRow
            End Get
            Set(ByVal value As Integer)
                ' Out-of-range values raise a .NET ArgumentOutOfRangeException here rather than
                ' the control's COM error, so On Error code in a caller sees a different
                ' Err.Number. The same holds for Col, FixedRows and FixedCols.
                If value < 0 Or value >= MRows.Count Then Throw New ArgumentOutOfRangeException("Row")
                MoveTo(value, MCol)
            End Set
        End Property

        Public Property Col() As Integer
            Get
                Return MCol
            End Get
            Set(ByVal value As Integer)
                If value < 0 Or value >= MCols.Count Then Throw New ArgumentOutOfRangeException("Col")
                MoveTo(MRow, value)
            End Set
        End Property

        Public ReadOnly Property MouseRow() As Integer
            Get
                Return MMouseRow
            End Get
        End Property

        Public ReadOnly Property MouseCol() As Integer
            Get
                Return MMouseCol
            End Get
        End Property

        ' Adds a row at the end (or before index); a tab-separated text fills the columns from the left.
        Public Sub AddItem(ByVal Item As String, Optional ByVal Index As Object = Nothing)
            Dim R As GridRow = NewRow()
            Dim Parts() As String = Split(Item, vbTab)
            For I As Integer = 0 To Math.Min(Parts.Length, MCols.Count) - 1
                R.Cells(I)(CpText) = Parts(I)
            Next
            If Index Is Nothing Then MRows.Add(R) Else MRows.Insert(CInt(Index), R)
            Changed()
        End Sub

        Public Sub RemoveItem(Optional ByVal Index As Object = Nothing)
            MRows.RemoveAt(If(Index Is Nothing, MRow, CInt(Index)))
            If MFixedRows > MRows.Count Then MFixedRows = MRows.Count
            If MRow >= MRows.Count Then MRow = Math.Max(MRows.Count - 1, 0)
            Changed()
        End Sub

        ' Clears the text and formatting of every cell; the size stays.
        Public Sub Clear(Optional ByVal Where As Object = Nothing, Optional ByVal What As Object = Nothing)
            ' Where and What are ignored, so every cell, fixed ones included, loses both its text
            ' and its formatting. In VSFlexGrid these arguments narrow which area is cleared and
            ' whether text, formatting or both go.
            For Each R As GridRow In MRows
                For Each C As Dictionary(Of Integer, Object) In R.Cells
                    C.Clear()
                Next
            Next
            Changed()
        End Sub

        Private Function NewRow() As GridRow
            Dim R As New GridRow
            For I As Integer = 1 To MCols.Count
                R.Cells.Add(New Dictionary(Of Integer, Object))
            Next
            Return R
        End Function

#End Region

#Region "Indexed members, method form"

        Public Function get_TextMatrix(ByVal Row As Integer, ByVal Col As Integer) As String
            Return CellText(MRows(Row), Col)
        End Function

        Public Sub set_TextMatrix(ByVal Row As Integer, ByVal Col As Integer, ByVal Value As String)
            MRows(Row).Cells(Col)(CpText) = CStr(Value) : Changed()
        End Sub

        ' Row2 and Col2 default to Row1 and Col1, Row1 and Col1 to the current cell.
        Public Function get_Cell(ByVal Setting As CellPropertySettings, Optional ByVal Row1 As Object = Nothing, Optional ByVal Col1 As Object = Nothing, Optional ByVal Row2 As Object = Nothing, Optional ByVal Col2 As Object = Nothing) As Object
            Dim V As Object = Nothing
            MRows(IIf(Row1 Is Nothing, MRow, Row1)).Cells(IIf(Col1 Is Nothing, MCol, Col1)).TryGetValue(Setting, V)
            If V Is Nothing And Setting = CpText Then V = ""
            Return V
        End Function

        Public Sub set_Cell(ByVal Setting As CellPropertySettings, Optional ByVal Row1 As Object = Nothing, Optional ByVal Col1 As Object = Nothing, Optional ByVal Row2 As Object = Nothing, Optional ByVal Col2 As Object = Nothing, Optional ByVal Value As Object = Nothing)
            Dim R1 As Integer = IIf(Row1 Is Nothing, MRow, Row1), C1 As Integer = IIf(Col1 Is Nothing, MCol, Col1)
            Dim R2 As Integer = IIf(Row2 Is Nothing, R1, Row2), C2 As Integer = IIf(Col2 Is Nothing, C1, Col2)
            For R As Integer = Math.Min(R1, R2) To Math.Max(R1, R2)
                For C As Integer = Math.Min(C1, C2) To Math.Max(C1, C2)
                    MRows(R).Cells(C)(Setting) = If(Setting = CpText, CStr(Value), Value)
                Next
            Next
            Changed()
        End Sub

        Public Function get_RowData(ByVal Row As Integer) As Object
            Return MRows(Row).Data
        End Function

        Public Sub set_RowData(ByVal Row As Integer, ByVal Value As Object)
            MRows(Row).Data = Value
        End Sub

        Public Function get_ColData(ByVal Col As Integer) As Object
            Return MCols(Col).Data
        End Function

        Public Sub set_ColData(ByVal Col As Integer, ByVal Value As Object)
            MCols(Col).Data = Value
        End Sub

        Public Function get_ColSort(ByVal Col As Integer) As SortSettings
            Return MCols(Col).Sort
        End Function

        Public Sub set_ColSort(ByVal Col As Integer, ByVal Value As SortSettings)
            MCols(Col).Sort = Value
        End Sub

        ' Widths are in twips.
        Public Function get_ColWidth(ByVal Col As Integer) As Integer
            Return MCols(Col).Width
        End Function

        Public Sub set_ColWidth(ByVal Col As Integer, ByVal Value As Integer)
            ' A width of -1 becomes 0 here, which leaves the column zero pixels wide. VSFlexGrid
            ' takes -1 as a return to the default width.
            MCols(Col).Width = Math.Max(Value, 0) : Changed()
        End Sub

        Public Function get_ColHidden(ByVal Col As Integer) As Boolean
            Return MCols(Col).Hidden
        End Function

        Public Sub set_ColHidden(ByVal Col As Integer, ByVal Value As Boolean)
            MCols(Col).Hidden = Value : Changed()
        End Sub

        Public Function get_ColAlignment(ByVal Col As Integer) As AlignmentSettings
            Return MCols(Col).Alignment
        End Function

        Public Sub set_ColAlignment(ByVal Col As Integer, ByVal Value As AlignmentSettings)
            MCols(Col).Alignment = Value : Changed()
        End Sub

        Public Function get_FixedAlignment(ByVal Col As Integer) As AlignmentSettings
            Return MCols(Col).FixedAlignment
        End Function

        Public Sub set_FixedAlignment(ByVal Col As Integer, ByVal Value As AlignmentSettings)
            MCols(Col).FixedAlignment = Value : Changed()
        End Sub

        Public Function get_ColDataType(ByVal Col As Integer) As DataTypeSettings
            Return MCols(Col).DataType
        End Function

        Public Sub set_ColDataType(ByVal Col As Integer, ByVal Value As DataTypeSettings)
            MCols(Col).DataType = Value
        End Sub

        Public Function get_MergeCol(ByVal Col As Integer) As Boolean
            Return MCols(Col).Merge
        End Function

        Public Sub set_MergeCol(ByVal Col As Integer, ByVal Value As Boolean)
            MCols(Col).Merge = Value : Changed()
        End Sub

#End Region

#Region "Current cell"

        Public Property CellFontBold() As Boolean
            Get
                Return CBool(IIf(get_Cell(CpFontBold) Is Nothing, False, get_Cell(CpFontBold)))
            End Get
            Set(ByVal value As Boolean)
                set_Cell(CpFontBold, , , , , value)
            End Set
        End Property

        Public Property CellFontUnderline() As Boolean
            Get
                Return CBool(IIf(get_Cell(CpFontUnderline) Is Nothing, False, get_Cell(CpFontUnderline)))
            End Get
            Set(ByVal value As Boolean)
                set_Cell(CpFontUnderline, , , , , value)
            End Set
        End Property

        Public Property CellFontSize() As Single
            Get
                Return IIf(get_Cell(CpFontSize) Is Nothing, Font.Size, get_Cell(CpFontSize))
            End Get
            Set(ByVal value As Single)
                set_Cell(CpFontSize, , , , , value)
            End Set
        End Property

        Public Property CellBackColor() As Color
            Get
                Return IIf(get_Cell(CpBackColor) Is Nothing, Color.Empty, get_Cell(CpBackColor))
            End Get
            Set(ByVal value As Color)
                set_Cell(CpBackColor, , , , , value)
            End Set
        End Property

        Public Property CellForeColor() As Color
            Get
                Return IIf(get_Cell(CpForeColor) Is Nothing, Color.Empty, get_Cell(CpForeColor))
            End Get
            Set(ByVal value As Color)
                set_Cell(CpForeColor, , , , , value)
            End Set
        End Property

        Public Property CellTextStyle() As TextStyleSettings
            Get
                Return IIf(get_Cell(CpTextStyle) Is Nothing, TextStyleSettings.flexTextFlat, get_Cell(CpTextStyle))
            End Get
            Set(ByVal value As TextStyleSettings)
                set_Cell(CpTextStyle, , , , , value)
            End Set
        End Property

        ' Position and size of the current cell in twips, from the grid's top left corner.
        Public ReadOnly Property CellLeft() As Integer
            Get
                Return CellRect(MRow, MCol).Left * TwipsPerPixel
            End Get
        End Property

        Public ReadOnly Property CellTop() As Integer
            Get
                Return CellRect(MRow, MCol).Top * TwipsPerPixel
            End Get
        End Property

        Public ReadOnly Property CellWidth() As Integer
            Get
                Return CellRect(MRow, MCol).Width * TwipsPerPixel
            End Get
        End Property

        Public ReadOnly Property CellHeight() As Integer
            Get
                Return CellRect(MRow, MCol).Height * TwipsPerPixel
            End Get
        End Property

#End Region

#Region "Sorting, sizing, binding"

        ' Sorts the rows below the fixed rows by the current column, or by every column's ColSort.
        Public Property Sort() As SortSettings
            Get
                Return MSort
            End Get
            Set(ByVal value As SortSettings)
                MSort = value
                Dim Keys As New List(Of Integer())
                If value = SortSettings.flexSortUseColSort Then
                    For C As Integer = 0 To MCols.Count - 1
                        If MCols(C).Sort <> SortSettings.flexSortNone And MCols(C).Sort <> SortSettings.flexSortUseColSort Then Keys.Add(New Integer() {C, MCols(C).Sort})
                    Next
                ElseIf value <> SortSettings.flexSortNone Then
                    ' Only Col serves as the key, because no RowSel or ColSel are kept here, so
                    ' every row below the fixed rows is sorted by that one column. VSFlexGrid does
                    ' the same only when the selection is a single cell; with a larger selection
                    ' it sorts just the selected rows by the selected columns.
                    Keys.Add(New Integer() {MCol, value})
                End If
                If Keys.Count = 0 Or MRows.Count - MFixedRows < 2 Then Exit Property
                Dim Body As List(Of GridRow) = MRows.GetRange(MFixedRows, MRows.Count - MFixedRows)
                Dim Order As New Dictionary(Of GridRow, Integer)
                For I As Integer = 0 To Body.Count - 1 : Order(Body(I)) = I : Next
                Body.Sort(Function(A As GridRow, B As GridRow)
                              For Each K As Integer() In Keys
                                  Dim N As Integer = CompareText(CellText(A, K(0)), CellText(B, K(0)), K(1))
                                  If N <> 0 Then Return N
                              Next
                              Return Order(A).CompareTo(Order(B))
                          End Function)
                MRows.RemoveRange(MFixedRows, Body.Count)
                MRows.AddRange(Body)
                Changed()
            End Set
        End Property

        Private Shared Function CellText(ByVal R As GridRow, ByVal C As Integer) As String
            Dim V As Object = Nothing
            R.Cells(C).TryGetValue(CpText, V)
            Return If(V Is Nothing, "", CStr(V))
        End Function

        ' Odd settings sort ascending; 1-2 generic (numbers, dates, then text), 3-4 numeric, 5-6 text without case, 7-8 text.
        Private Shared Function CompareText(ByVal A As String, ByVal B As String, ByVal Setting As Integer) As Integer
            Dim N As Integer
            Select Case (Setting + 1) \ 2
                Case 1
                    If IsNumeric(A) And IsNumeric(B) Then
                        N = CDbl(A).CompareTo(CDbl(B))
                    ElseIf IsDate(A) And IsDate(B) Then
                        N = CDate(A).CompareTo(CDate(B))
                    Else
                        N = String.Compare(A, B, StringComparison.CurrentCultureIgnoreCase)
                    End If
                Case 2
                    N = Val(A).CompareTo(Val(B))
                Case 3
                    N = String.Compare(A, B, StringComparison.CurrentCultureIgnoreCase)
                Case Else
                    N = String.Compare(A, B, StringComparison.CurrentCulture)
            End Select
            Return IIf(Setting Mod 2 = 0, -N, N)
        End Function

        ' Fits the widths of columns Col1 to Col2 to their text; rows keep one line of text.
        Public Shadows Sub AutoSize(ByVal Col1 As Integer, Optional ByVal Col2 As Object = Nothing, Optional ByVal Equal As Object = Nothing, Optional ByVal ExtraSpace As Object = Nothing)
            ' With AutoSizeMode set to row heights, this returns without doing anything here,
            ' whereas VSFlexGrid then fits the row heights. Equal and ExtraSpace are ignored, so
            ' columns are never made equal in width and never get extra space added.
            If AutoSizeMode <> AutoSizeSettings.flexAutoSizeColWidth Then Exit Sub
            Using G As Graphics = CreateGraphics()
                For C As Integer = Col1 To IIf(Col2 Is Nothing, Col1, Col2)
                    Dim W As Integer = 0
                    For R As Integer = 0 To MRows.Count - 1
                        Dim Pic As Image = CellImage(R, C)
                        W = Math.Max(W, CInt(G.MeasureString(get_TextMatrix(R, C), CellFont(R, C)).Width) + If(Pic Is Nothing, 0, Pic.Width) + 6)
                    Next
                    MCols(C).Width = Math.Max(W * TwipsPerPixel, ColWidthMin)
                Next
            End Using
            Changed()
        End Sub

        ' An ADO Recordset is copied at once: field names in row 0, field i in column FixedCols + i.
        Public Property DataSource() As Object
            Get
                Return MSource
            End Get
            Set(ByVal value As Object)
                MSource = value
                If Not value Is Nothing Then DataRefresh()
            End Set
        End Property

        Public Sub DataRefresh()
            ' The copy walks the Recordset to its end and leaves it at EOF. Unlike a bound
            ' VSFlexGrid, moving the grid's current row afterwards does not move the Recordset.
            ' Changes made through the Recordset also show only after another DataRefresh.
            Dim Rs As Object = MSource
            Dim Count As Integer = Rs.Fields.Count
            Dim Data As New List(Of String())
            Dim Names(Count - 1) As String
            For I As Integer = 0 To Count - 1 : Names(I) = CStr(Rs.Fields(I).Name) : Next
            Try
                Rs.MoveFirst()
            Catch
            End Try
            Do While Not Rs.EOF
                Dim Values(Count - 1) As String
                For I As Integer = 0 To Count - 1
                    Dim V As Object = Rs.Fields(I).Value
                    Values(I) = If(V Is Nothing OrElse IsDBNull(V), "", CStr(V))
                Next
                Data.Add(Values)
                Rs.MoveNext()
            Loop
            Dim Heads As Integer = Math.Min(MFixedRows, 1)
            MRows.Clear()
            Cols = MFixedCols + Count
            Rows = Heads + Data.Count
            For I As Integer = 0 To Count - 1
                If Heads = 1 Then MRows(0).Cells(MFixedCols + I)(CpText) = Names(I)
                For R As Integer = 0 To Data.Count - 1
                    MRows(Heads + R).Cells(MFixedCols + I)(CpText) = Data(R)(I)
                Next
            Next
            MRow = Math.Min(MFixedRows, Math.Max(MRows.Count - 1, 0)) : MCol = Math.Min(MFixedCols, Math.Max(MCols.Count - 1, 0))
            Changed()
        End Sub

#End Region

#Region "Drawing"

        Private ReadOnly Property RowHeight() As Integer
            Get
                Return Font.Height + 4
            End Get
        End Property

        Private Function ColPixels(ByVal C As Integer) As Integer
            Return IIf(MCols(C).Hidden, 0, MCols(C).Width \ TwipsPerPixel)
        End Function

        Private Function DataWidth() As Integer
            Return ClientSize.Width - IIf(VBar.Visible, VBar.Width, 0)
        End Function

        Private Function DataHeight() As Integer
            Return ClientSize.Height - IIf(HBar.Visible, HBar.Height, 0)
        End Function

        Private Function CellRect(ByVal R As Integer, ByVal C As Integer) As Rectangle
            Dim X As Integer = 0, Y As Integer
            If C < MFixedCols Then
                For I As Integer = 0 To C - 1 : X += ColPixels(I) : Next
            Else
                For I As Integer = 0 To MFixedCols - 1 : X += ColPixels(I) : Next
                For I As Integer = MLeftCol To C - 1 : X += ColPixels(I) : Next
                For I As Integer = C To MLeftCol - 1 : X -= ColPixels(I) : Next
            End If
            Y = IIf(R < MFixedRows, R * RowHeight, (MFixedRows + R - MTopRow) * RowHeight)
            Return New Rectangle(X, Y, ColPixels(C), RowHeight)
        End Function

        Private Sub HitTest(ByVal X As Integer, ByVal Y As Integer, ByRef R As Integer, ByRef C As Integer)
            R = -1 : C = -1
            If X >= DataWidth() Or Y >= DataHeight() Then Exit Sub
            R = IIf(Y < MFixedRows * RowHeight, Y \ RowHeight, MTopRow + (Y - MFixedRows * RowHeight) \ RowHeight)
            If R >= MRows.Count Then R = -1
            For I As Integer = 0 To MCols.Count - 1
                If I >= MFixedCols And I < MLeftCol Then Continue For
                Dim Rc As Rectangle = CellRect(0, I)
                If X >= Rc.Left And X < Rc.Right Then C = I : Exit For
            Next
        End Sub

        Private Function CellFont(ByVal R As Integer, ByVal C As Integer) As Font
            Dim Cell As Dictionary(Of Integer, Object) = MRows(R).Cells(C)
            Dim Style As FontStyle = FontStyle.Regular
            If Cell.ContainsKey(CpFontBold) AndAlso CBool(Cell(CpFontBold)) Then Style = Style Or FontStyle.Bold
            If Cell.ContainsKey(CpFontUnderline) AndAlso CBool(Cell(CpFontUnderline)) Then Style = Style Or FontStyle.Underline
            If Style = FontStyle.Regular And Not Cell.ContainsKey(CpFontSize) Then Return Font
            Return New Font(Font.FontFamily, If(Cell.ContainsKey(CpFontSize), CSng(Cell(CpFontSize)), Font.Size), Style)
        End Function

        ' A picture is an Image or an object holding one (VB6.ImageToIPicture).
        Private Function CellImage(ByVal R As Integer, ByVal C As Integer) As Image
            Dim Pic As Object = Nothing
            If Not MRows(R).Cells(C).TryGetValue(CpPicture, Pic) OrElse Pic Is Nothing Then Return Nothing
            If TypeOf Pic Is Image Then Return Pic
            Return Pic.Image
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim G As Graphics = e.Graphics
            G.SetClip(New Rectangle(0, 0, DataWidth(), DataHeight()))
            For R As Integer = 0 To MRows.Count - 1
                If R >= MFixedRows And R < MTopRow Then Continue For
                If CellRect(R, 0).Top > DataHeight() Then Exit For
                For C As Integer = 0 To MCols.Count - 1
                    If C >= MFixedCols And C < MLeftCol Or MCols(C).Hidden Then Continue For
                    DrawCell(G, R, C)
                Next
            Next
        End Sub

        Private Sub DrawCell(ByVal G As Graphics, ByVal R As Integer, ByVal C As Integer)
            Dim Rc As Rectangle = CellRect(R, C)
            If Rc.Left > DataWidth() Then Exit Sub
            Dim Cell As Dictionary(Of Integer, Object) = MRows(R).Cells(C)
            Dim Fixed As Boolean = R < MFixedRows Or C < MFixedCols
            Dim Selected As Boolean = Not Fixed And R = MRow And (C = MCol Or SelectionMode = SelModeSettings.flexSelectionByRow) _
                And (HighLight = ShowSelSettings.flexHighlightAlways Or (HighLight = ShowSelSettings.flexHighlightWithFocus And Focused))
            Dim Back As Color = IIf(Fixed, SystemColors.Control, BackColor), Fore As Color = ForeColor
            If Cell.ContainsKey(CpBackColor) Then Back = Cell(CpBackColor)
            If Cell.ContainsKey(CpForeColor) Then Fore = Cell(CpForeColor)
            If Selected Then Back = SystemColors.Highlight : Fore = SystemColors.HighlightText
            Using B As New SolidBrush(Back)
                G.FillRectangle(B, Rc)
            End Using
            G.DrawRectangle(IIf(Fixed, SystemPens.ControlDark, SystemPens.ControlLight), Rc.Left, Rc.Top, Rc.Width - 1, Rc.Height - 1)
            Dim Pic As Image = CellImage(R, C)
            Dim TextRc As Rectangle = Rc
            If Not Pic Is Nothing Then
                Dim PicRight As Boolean = Cell.ContainsKey(CpPictureAlignment) AndAlso CInt(Cell(CpPictureAlignment)) >= 6
                Dim Px As Integer = IIf(PicRight, Rc.Right - Pic.Width - 2, Rc.Left + 2)
                G.DrawImage(Pic, Px, Rc.Top + (Rc.Height - Pic.Height) \ 2, Pic.Width, Pic.Height)
                TextRc = New Rectangle(IIf(PicRight, Rc.Left, Px + Pic.Width), Rc.Top, Rc.Width - Pic.Width - 2, Rc.Height)
            End If
            Dim Text As String = get_TextMatrix(R, C)
            ' Merged cells show their text once, in the first row of the run.
            If Not Fixed And MMerge <> MergeSettings.flexMergeNever And MCols(C).Merge And R > MFixedRows AndAlso Text = get_TextMatrix(R - 1, C) Then
                ' Only the text is blanked: the borders between the rows of a run are still drawn,
                ' and each row keeps its own background. VSFlexGrid paints a merged run as one
                ' cell.
                If C = 0 OrElse MMerge <> MergeSettings.flexMergeRestrictRows OrElse get_TextMatrix(R, C - 1) = get_TextMatrix(R - 1, C - 1) Then Text = ""
            End If
            Dim Align As Integer = IIf(R < MFixedRows, MCols(C).FixedAlignment, MCols(C).Alignment)
            If Align = 9 Then Align = IIf(IsNumeric(Text), 7, 1)
            Using Fmt As New StringFormat(StringFormatFlags.NoWrap), Br As New SolidBrush(Fore)
                Fmt.Alignment = CType(Align \ 3, StringAlignment)
                Fmt.LineAlignment = CType(Align Mod 3, StringAlignment)
                Fmt.Trimming = StringTrimming.EllipsisCharacter
                G.DrawString(Text, CellFont(R, C), Br, New RectangleF(TextRc.Left + 2, TextRc.Top + 1, TextRc.Width - 4, TextRc.Height - 2), Fmt)
            End Using
        End Sub

        ' Called after every change: fits the scroll bars and repaints.
        Private Sub Changed()
            Dim Visible As Integer = Math.Max((DataHeight() - MFixedRows * RowHeight) \ RowHeight, 1)
            Dim Scrolled As Integer = MRows.Count - MFixedRows
            VBar.Visible = Scrolled > Visible
            VBar.Maximum = Math.Max(Scrolled - 1, 0) : VBar.LargeChange = Visible
            Dim Total As Integer = 0
            For I As Integer = 0 To MCols.Count - 1 : Total += ColPixels(I) : Next
            HBar.Visible = Total > DataWidth()
            HBar.Maximum = Math.Max(MCols.Count - MFixedCols - 1, 0) : HBar.LargeChange = 1
            If Not VBar.Visible Then VBar.Value = 0
            If Not HBar.Visible Then HBar.Value = 0
            MTopRow = MFixedRows + VBar.Value : MLeftCol = MFixedCols + HBar.Value
            Invalidate()
        End Sub

        Private Sub Bar_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles VBar.ValueChanged, HBar.ValueChanged
            Dim OldTop As Integer = MTopRow, OldLeft As Integer = MLeftCol
            MTopRow = MFixedRows + VBar.Value : MLeftCol = MFixedCols + HBar.Value
            Invalidate()
            If OldTop <> MTopRow Or OldLeft <> MLeftCol Then RaiseEvent AfterScroll(Me, New _IVSFlexGridEvents_AfterScrollEvent(OldTop, OldLeft, MTopRow, MLeftCol))
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            Changed()
        End Sub

#End Region

#Region "Mouse and keyboard"

        Private Sub MoveTo(ByVal R As Integer, ByVal C As Integer)
            If R = MRow And C = MCol Then Exit Sub
            RaiseEvent LeaveCell(Me, EventArgs.Empty)
            MRow = R : MCol = C
            ' Keeps the current cell in view.
            If MRow >= MFixedRows Then
                Dim Visible As Integer = Math.Max(VBar.LargeChange, 1)
                If MRow < MTopRow Then VBar.Value = Math.Max(MRow - MFixedRows, 0)
                If MRow >= MTopRow + Visible And VBar.Visible Then VBar.Value = Math.Min(MRow - MFixedRows - Visible + 1, VBar.Maximum)
            End If
            Invalidate()
            RaiseEvent RowColChange(Me, EventArgs.Empty)
            RaiseEvent EnterCell(Me, EventArgs.Empty)
        End Sub

        ' The column whose right edge is under X in a fixed row, for a user resize.
        Private Function EdgeAt(ByVal X As Integer, ByVal Y As Integer) As Integer
            If Y >= MFixedRows * RowHeight Then Return -1
            For C As Integer = 0 To MCols.Count - 1
                If C >= MFixedCols And C < MLeftCol Or MCols(C).Hidden Then Continue For
                If Math.Abs(CellRect(0, C).Right - X) <= 2 Then Return C
            Next
            Return -1
        End Function

        Private Shared Function ShiftState() As Short
            Return IIf((ModifierKeys And Keys.Shift) <> 0, 1, 0) Or IIf((ModifierKeys And Keys.Control) <> 0, 2, 0) Or IIf((ModifierKeys And Keys.Alt) <> 0, 4, 0)
        End Function

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Focus()
            Dim Edge As Integer = EdgeAt(e.X, e.Y)
            If Edge >= 0 Then
                Dim Ev As New _IVSFlexGridEvents_BeforeUserResizeEvent(-1, Edge, False)
                RaiseEvent BeforeUserResize(Me, Ev)
                If Not Ev.cancel Then MResizeCol = Edge
                Exit Sub
            End If
            Dim R, C As Integer
            HitTest(e.X, e.Y, R, C)
            If R >= MFixedRows And C >= MFixedCols Then MoveTo(R, C)
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If MResizeCol >= 0 Then
                MCols(MResizeCol).Width = Math.Max(e.X - CellRect(0, MResizeCol).Left, 2) * TwipsPerPixel
                Changed()
                Exit Sub
            End If
            HitTest(e.X, e.Y, MMouseRow, MMouseCol)
            Dim Btn As Short = IIf(e.Button = MouseButtons.Left, 1, 0) Or IIf(e.Button = MouseButtons.Right, 2, 0)
            RaiseEvent MouseMoveEvent(Me, New _IVSFlexGridEvents_MouseMoveEvent(Btn, ShiftState(), e.X * TwipsPerPixel, e.Y * TwipsPerPixel))
            If EdgeAt(e.X, e.Y) >= 0 Then Cursor = Cursors.VSplit Else MousePointer = MPointer
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If MResizeCol < 0 Then Exit Sub
            Dim C As Integer = MResizeCol
            MResizeCol = -1
            RaiseEvent AfterUserResize(Me, New _IVSFlexGridEvents_AfterUserResizeEvent(-1, C))
        End Sub

        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            MyBase.OnClick(e)
            RaiseEvent ClickEvent(Me, e)
        End Sub

        Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
            MyBase.OnDoubleClick(e)
            RaiseEvent DblClick(Me, e)
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
            MyBase.OnLostFocus(e)
            Invalidate()
        End Sub

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.Home, Keys.End, Keys.PageUp, Keys.PageDown
                    Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            Dim Ev As New _IVSFlexGridEvents_KeyDownEvent(CShort(e.KeyCode And Keys.KeyCode), ShiftState())
            RaiseEvent KeyDownEvent(Me, Ev)
            If Ev.keyCode = 0 Or MRows.Count <= MFixedRows Or MCols.Count <= MFixedCols Then Exit Sub
            Dim R As Integer = Math.Max(MRow, MFixedRows), C As Integer = Math.Max(MCol, MFixedCols)
            Select Case Ev.keyCode
                Case Keys.Up : R -= 1
                Case Keys.Down : R += 1
                Case Keys.Left : C -= 1
                Case Keys.Right : C += 1
                Case Keys.PageUp : R -= VBar.LargeChange
                Case Keys.PageDown : R += VBar.LargeChange
                Case Keys.Home : C = MFixedCols
                Case Keys.End : C = MCols.Count - 1
                Case Else : Exit Sub
            End Select
            MoveTo(Math.Min(Math.Max(R, MFixedRows), MRows.Count - 1), Math.Min(Math.Max(C, MFixedCols), MCols.Count - 1))
            e.Handled = True
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            Dim Ev As New _IVSFlexGridEvents_KeyPressEvent(AscW(e.KeyChar))
            RaiseEvent KeyPressEvent(Me, Ev)
            If Ev.keyAscii = 0 Then e.Handled = True
        End Sub

#End Region

    End Class

End Namespace
