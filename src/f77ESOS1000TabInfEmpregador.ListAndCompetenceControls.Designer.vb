Partial Class f77ESOS1000TabInfEmpregador
    Inherits VBLibrary.VB6Form

    Public WithEvents Label79 As VBLibrary.VB6Label
    Public WithEvents Label78 As VBLibrary.VB6Label
    Public WithEvents Label9 As VBLibrary.VB6Label
    Public WithEvents Label10 As VBLibrary.VB6Label
    Public WithEvents Label5 As VBLibrary.VB6Label
    Public WithEvents frmExclui As VBLibrary.VB6Frame
    Public WithEvents chkExclui As VBLibrary.VB6CheckBox
    Public WithEvents Frame1 As VBLibrary.VB6Frame
    Public WithEvents txeCompet As VBLibrary.VB6MaskEdBox
    Public WithEvents Label3 As VBLibrary.VB6Label
    Public WithEvents lstLista As VBLibrary.VB6ListBox
    Public WithEvents Label95 As VBLibrary.VB6Label
    Public WithEvents txcampo_056 As VBLibrary.VB6TextBox
    Public WithEvents Label56 As VBLibrary.VB6Label
End Class
