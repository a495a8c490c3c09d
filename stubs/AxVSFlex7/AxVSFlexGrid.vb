' Stand-in for the VSFlexGrid 7 ActiveX wrapper (AxInterop.VSFlex7.dll): the grid control the forms hold.
' It adds the property form of the indexed members (.TextMatrix(r, c) = v) over the method form of its base.
Option Strict Off
Imports VSFlex7

Namespace AxVSFlex7

    Public Class AxVSFlexGrid
        Inherits AxVSFlexGridBase

        Public Shadows Property Cell(ByVal Setting As CellPropertySettings, Optional ByVal Row1 As Object = Nothing, Optional ByVal Col1 As Object = Nothing, Optional ByVal Row2 As Object = Nothing, Optional ByVal Col2 As Object = Nothing) As Object
            Get
                Return get_Cell(Setting, Row1, Col1, Row2, Col2)
            End Get
            Set(ByVal value As Object)
                set_Cell(Setting, Row1, Col1, Row2, Col2, value)
            End Set
        End Property

        Public Shadows Property TextMatrix(ByVal Row As Integer, ByVal Col As Integer) As String
            Get
                Return get_TextMatrix(Row, Col)
            End Get
            Set(ByVal value As String)
                set_TextMatrix(Row, Col, value)
            End Set
        End Property

        Public Shadows Property RowData(ByVal Row As Integer) As Object
            Get
                Return get_RowData(Row)
            End Get
            Set(ByVal value As Object)
                set_RowData(Row, value)
            End Set
        End Property

        Public Shadows Property ColData(ByVal Col As Integer) As Object
            Get
                Return get_ColData(Col)
            End Get
            Set(ByVal value As Object)
                set_ColData(Col, value)
            End Set
        End Property

        Public Shadows Property ColSort(ByVal Col As Integer) As SortSettings
            Get
                Return get_ColSort(Col)
            End Get
            Set(ByVal value As SortSettings)
                set_ColSort(Col, value)
            End Set
        End Property

        Public Shadows Property ColWidth(ByVal Col As Integer) As Integer
            Get
                Return get_ColWidth(Col)
            End Get
            Set(ByVal value As Integer)
                set_ColWidth(Col, value)
            End Set
        End Property

        Public Shadows Property ColHidden(ByVal Col As Integer) As Boolean
            Get
                Return get_ColHidden(Col)
            End Get
            Set(ByVal value As Boolean)
                set_ColHidden(Col, value)
            End Set
        End Property

        Public Shadows Property ColAlignment(ByVal Col As Integer) As AlignmentSettings
            Get
                Return get_ColAlignment(Col)
            End Get
            Set(ByVal value As AlignmentSettings)
                set_ColAlignment(Col, value)
            End Set
        End Property

        Public Shadows Property FixedAlignment(ByVal Col As Integer) As AlignmentSettings
            Get
                Return get_FixedAlignment(Col)
            End Get
            Set(ByVal value As AlignmentSettings)
                set_FixedAlignment(Col, value)
            End Set
        End Property

        Public Shadows Property ColDataType(ByVal Col As Integer) As DataTypeSettings
            Get
                Return get_ColDataType(Col)
            End Get
            Set(ByVal value As DataTypeSettings)
                set_ColDataType(Col, value)
            End Set
        End Property

        Public Shadows Property MergeCol(ByVal Col As Integer) As Boolean
            Get
                Return get_MergeCol(Col)
            End Get
            Set(ByVal value As Boolean)
                set_MergeCol(Col, value)
            End Set
        End Property

    End Class

End Namespace
