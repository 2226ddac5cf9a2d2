' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers.
' The control-style enumerations of VBLibrary itself, with the VB6 values. The migration's
' spelling variants of a member are extra members with the same value. The border values match
' System.Windows.Forms.BorderStyle (None 0, FixedSingle 1, Fixed3D 2), to which they are assigned.
Namespace VBLibrary

    Public Enum VB6AppearanceConstants
        vbFlat = 0
        VB6_Appearance_Flat = 0
        VB6Flat = 0
        Flat = 0
        vb2D = 0
        vbAppearFlat = 0
        cc2D = 0
    End Enum

    Public Enum VB6BackStyleConstants
        vbTransparent = 0
        Transparent = 0
        VB6_BackStyle_Transparent = 0
        vb6Transparent = 0
        vb6_Transparent = 0
        vbBSTransparent = 0
        FIXED_TRANSPARENT = 0
    End Enum

    Public Enum VB6BorderStyleConstants
        vbFixedSingle = 1
        FixedSingle = 1
        FIXED_SINGLE = 1
        vbBSSingle = 1
        vb6Fixed_Single = 1
        vb6FixedSingle = 1
        VB6_BorderStyle_Fixed_Single = 1
        vbFixedSolid = 1
        vbBSSolid = 1
        vb6Fixed3D = 2
        Fixed3D = 2
    End Enum

    Public Enum VbAppWinStyle
        vbNormalFocus = 1
    End Enum

End Namespace
