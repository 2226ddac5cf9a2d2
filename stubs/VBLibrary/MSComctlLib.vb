' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers.
' MSComctlLib: the tree view enumerations that the program names, with the VB6 values.
Namespace VBLibrary.MSComctlLib

    Public Enum LabelEditConstants
        tvwManual = 1
        VB6_LabelEdit_Manual = 1
    End Enum

    Public Enum TreeStyleConstants
        tvwTreelinesPlusMinusPictureText = 7
    End Enum

End Namespace
