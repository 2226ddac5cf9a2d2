Partial Class f77ESOS2299Deslig
    Inherits VBLibrary.VB6Form

    Public WithEvents cmdTodDes_003 As VBLibrary.VB6CommandButton
    Public WithEvents cmdTodSel_003 As VBLibrary.VB6CommandButton
    Public WithEvents lstDados_003 As VBLibrary.VB6CheckedListBox
    Public WithEvents SSTab2_TabPage4 As System.Windows.Forms.TabPage
    Public WithEvents grCot As VBLibrary.VB6MSFlexGrid
    Public WithEvents CmdDesTodasFolhas As VBLibrary.VB6CommandButton
    Public WithEvents CmdSelTodasFolhas As VBLibrary.VB6CommandButton
    Public WithEvents lstLista As VBLibrary.VB6ListBox
    Public WithEvents CmdBusca As VBLibrary.VB6CommandButton
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents Picture1 As VBLibrary.VB6PictureBox
    Public WithEvents lblDescrTitulo As VBLibrary.VB6Label
    Public WithEvents lblTitulo As VBLibrary.VB6Label
    Public WithEvents lblTitLista As VBLibrary.VB6Label
    Public WithEvents cmd5003 As VBLibrary.VB6CommandButton
    Public WithEvents Frame7 As VBLibrary.VB6Frame
    Public WithEvents opCargaFolha_000 As VBLibrary.VB6OptionButton
    Public WithEvents opCargaFolha_001 As VBLibrary.VB6OptionButton
    Public WithEvents Frame6 As VBLibrary.VB6Frame
    Public WithEvents Frame5 As VBLibrary.VB6Frame
    Public WithEvents chkVerifMudancaCPF As VBLibrary.VB6CheckBox
    Public WithEvents picOk As VBLibrary.VB6PictureBox
End Class
