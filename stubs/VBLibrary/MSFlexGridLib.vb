' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers.
' MSFlexGridLib: the MSFlexGrid enumerations that the program names, with the VB6 values.
' The migration's spelling variants of a member are extra members with the same value.
Namespace VBLibrary.MSFlexGridLib

    Public Enum AlignmentSettings
        flexAlignLeftTop = 0
        flexAlignLeftCenter = 1
        flexAlignLeftBottom = 2
        flexAlignCenterTop = 3
        flexAlignCenterCenter = 4
        flexAlignCenter = 4
        flexAlignCenterBottom = 5
        flexAlignRightCenter = 7
    End Enum

    Public Enum AllowUserResizeSettings
        flexResizeColumns = 1
        Columns = 1
        VB6FlexGridResizeColumns = 1
    End Enum

    Public Enum AppearanceSettings
        flexFlat = 0
        Flat = 0
        VB6Flat = 0
    End Enum

    Public Enum BorderStyleSettings
        flexBorderNone = 0
        None = 0
    End Enum

    Public Enum FocusRectSettings
        flexFocusNone = 0
        None = 0
        VB6FlexGridNoFocusRect = 0
        flexFocusHeavy = 2
    End Enum

    Public Enum GridLineSettings
        flexGridNone = 0
        None = 0
        VB6FlexGridNoGridLines = 0
    End Enum

    Public Enum HighLightSettings
        flexHighlightNever = 0
        Never = 0
        VB6FlexGridNoHighLight = 0
        flexHighlightWithFocus = 2
    End Enum

    Public Enum MergeCellsSettings
        flexMergeFree = 1
        Free = 1
        flexMergeRestrictAll = 4
    End Enum

    Public Enum ScrollBarsSettings
        flexScrollBarVertical = 2
        flexScrollVertical = 2
        flexScrollBarBoth = 3
        flexScrollBoth = 3
    End Enum

    Public Enum SelectionModeSettings
        flexSelectionByRow = 1
        ByRow = 1
    End Enum

End Namespace
