' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers.
' MSMask: the masked edit box enumeration that the program names, with the VB6 value.
Namespace VBLibrary.MSMask

    Public Enum ClipModeConstants
        mskExcludeLiterals = 1
        ExcludeLiterals = 1
        VB6 = 1
        VB6_ClipMode_ExcludeLiterals = 1
        vbExcludeLiterals = 1
    End Enum

End Namespace
