' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers.
' The bare VB6 constants that the program uses without a qualifier and that
' Microsoft.VisualBasic does not already hold (those, such as vbYes or vbInformation, come
' from there and are not repeated here).
Namespace VBLibrary

    Public Module VB6Constants

        ' Column alignments for the grid: vbAlignLeft keeps its VB6 value (3); the others name
        ' the grid alignment they stand for (centre, left and right, vertically centred).
        Public Const vbAlignLeft As Short = 3
        Public Const vbAlignCenter As Short = 4
        Public Const vbAlignLeftJustify As Short = 1
        Public Const vbAlignRightJustify As Short = 7

        ' Mouse pointers.
        Public Const vbDefault As Short = 0
        Public Const vbHourglass As Short = 11

        ' Form.Show modes.
        Public Const vbModeless As Short = 0
        Public Const vbModal As Short = 1

        ' Key code of F4 in KeyDown.
        Public Const vbKeyF4 As Short = 115

        ' Check box values.
        Public Const vbUncheckedAPI As Short = 0
        Public Const vbCheckedAPI As Short = 1

    End Module

End Namespace
