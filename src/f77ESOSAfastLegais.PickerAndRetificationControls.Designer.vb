Partial Class f77ESOSAfastLegais
    Inherits VBLibrary.VB6Form

    Public WithEvents CRMATR1 As CRSelMat80.CRMATR
    Public WithEvents lblTitLista As VBLibrary.VB6Label
    Public WithEvents Frame4 As VBLibrary.VB6Frame
    Public WithEvents Label13 As VBLibrary.VB6Label
End Class
