' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers.
' ConstantsAndMore.ColorConstants: VB6 colour constants as OLE colours (&HBBGGRR).
Namespace VBLibrary.ConstantsAndMore

    Public Enum ColorConstants
        vbYellow = &HFFFF
    End Enum

End Namespace
