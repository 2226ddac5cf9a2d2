Partial Class f77ESOS1207BenPrev
    Inherits VBLibrary.VB6Form

    Public WithEvents lstLista As VBLibrary.VB6ListBox
    Public WithEvents CmdBusca As VBLibrary.VB6CommandButton
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents Picture1 As VBLibrary.VB6PictureBox
    Public WithEvents lblDescrTitulo As VBLibrary.VB6Label
    Public WithEvents lblTitulo As VBLibrary.VB6Label
    Public WithEvents lblTitLista As VBLibrary.VB6Label
    Public WithEvents picOk As VBLibrary.VB6PictureBox
    Public WithEvents cmdRemPerAnt As VBLibrary.VB6CommandButton
    Public WithEvents cmdProcJud As VBLibrary.VB6CommandButton
End Class
