' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers.
' VBRUN: the VB6 runtime enumerations that the program names, with the VB6 values. The
' migration's spelling variants of a member are extra members with the same value.
Namespace VBLibrary.VBRUN

    Public Enum AlignConstants
        vbAlignTop = 1
        VB6_Align_Top = 1
        VB6Top = 1
        Top = 1
        ALIGN_TOP = 1
    End Enum

    Public Enum ButtonConstants
        vbGraphical = 1
    End Enum

    Public Enum CheckBoxConstants
        vbUnchecked = 0
        vbChecked = 1
        vbGrayed = 2
    End Enum

    Public Enum ComboBoxConstants
        vbComboDropdownList = 2
        VB6_Style_DropDownList = 2
    End Enum

    Public Enum FormBorderStyleConstants
        vbFixedSingle = 1
        FixedSingle = 1
        VB6_FixedSingle = 1
        Fixed_Single = 1
        vb6FixedSingle = 1
        vbFixedDialog = 3
    End Enum

    Public Enum FormShowConstants
        vbModal = 1
    End Enum

    Public Enum MousePointerConstants
        vbDefault = 0
        vbHourglass = 11
    End Enum

    Public Enum MsgBoxStyleConstants
        vbOKOnly = 0
        vbCritical = 16
    End Enum

    Public Enum ScaleModeConstants
        vbPixels = 3
        Pixel = 3
        VB6_ScaleMode_Pixel = 3
    End Enum

    Public Enum ScrollBarConstants
        vbVertical = 2
        VB6_ScrollBars_Vertical = 2
    End Enum

    ''' <summary>Answers of the error dialog that ask to retry the statement or go on with the next.</summary>
    Public Enum ResumeConstants
        vbRetry = 4
        vbIgnore = 5
    End Enum

End Namespace
