Partial Class f77Gfip8
    Inherits VBLibrary.VB6Form

    Public WithEvents Label45 As VBLibrary.VB6Label
    Public WithEvents Label41 As VBLibrary.VB6Label
    Public WithEvents Label40 As VBLibrary.VB6Label
End Class
