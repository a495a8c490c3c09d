' Stand-in for the VSFlexGrid 7 type library (Interop.VSFlex7.dll): the settings enums the program names.
Namespace VSFlex7

    ''' <summary>
    ''' Only the members the program names are defined; VSFlexGrid's own enums hold more, such as
    ''' flexAlignCenterCenter, which has no name here.
    ''' </summary>
    Public Enum AlignmentSettings
        flexAlignLeftTop = 0
        flexAlignLeftCenter = 1
        flexAlignRightTop = 6
    End Enum

    Public Enum AutoSizeSettings
        flexAutoSizeColWidth = 0
        flexAutoSizeRowHeight = 1
    End Enum

    Public Enum CellPropertySettings
        flexcpPicture = 3
        flexcpPictureAlignment = 4
        flexcpFontUnderline = 15
    End Enum

    Public Enum DataTypeSettings
        flexDTDate = 7
        flexDTString = 8
    End Enum

    Public Enum FocusRectSettings
        flexFocusNone = 0
    End Enum

    Public Enum MergeSettings
        flexMergeNever = 0
        flexMergeRestrictRows = 2
    End Enum

    Public Enum MousePointerSettings
        flexDefault = 0
        flexHand = 54
    End Enum

    Public Enum PictureAlignmentSettings
        flexPicAlignRightCenter = 7
    End Enum

    Public Enum SelModeSettings
        flexSelectionFree = 0
        flexSelectionByRow = 1
    End Enum

    Public Enum ShowSelSettings
        flexHighlightNever = 0
        flexHighlightAlways = 1
        flexHighlightWithFocus = 2
    End Enum

    Public Enum SortSettings
        flexSortNone = 0
        flexSortGenericAscending = 1
        flexSortGenericDescending = 2
        flexSortStringNoCaseAscending = 5
        flexSortStringDescending = 8
        flexSortUseColSort = 10
    End Enum

    Public Enum TextStyleSettings
        flexTextFlat = 0
        flexTextRaised = 1
        flexTextInset = 2
        flexTextRaisedLight = 3
        flexTextInsetLight = 4
    End Enum

End Namespace
