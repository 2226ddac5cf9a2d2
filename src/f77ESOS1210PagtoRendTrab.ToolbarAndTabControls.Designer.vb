Partial Friend Class f77ESOS1210PagtoRendTrab
    Inherits VBLibrary.VB6Form
#Region "Código gerado pelo Windows Form Designer"

    Public WithEvents picOk As VBLibrary.VB6PictureBox
    Public WithEvents cmdExportacao As VBLibrary.VB6CommandButton
    Public WithEvents frCompetencia As VBLibrary.VB6Frame
    Public WithEvents txeCompet As VBLibrary.VB6MaskEdBox
    Public WithEvents Label3 As VBLibrary.VB6Label
    Public WithEvents SSTab1 As VBLibrary.VB6SSTab
    Public WithEvents SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents CmdPagtoAntESocial As VBLibrary.VB6CommandButton
    Public WithEvents cmdRubricas As VBLibrary.VB6CommandButton
    Public WithEvents cmdExcluiEvento As VBLibrary.VB6CommandButton
    Public WithEvents cmdSelecionaTodos As VBLibrary.VB6CommandButton
    Public WithEvents cmdDesmarcaTodos As VBLibrary.VB6CommandButton
    Public WithEvents cmdGeraExclEvento As VBLibrary.VB6CommandButton
    Public WithEvents GridHeader As VBLibrary.VB6MSFlexGrid
    Public WithEvents GridDetalhe As VBLibrary.VB6MSFlexGrid
    Public WithEvents lblNomeColab As VBLibrary.VB6Label
    Public WithEvents lblCPF As VBLibrary.VB6Label
    Public WithEvents SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents Frame1 As VBLibrary.VB6Frame
    Public WithEvents txCampo_009 As VBLibrary.VB6TextBox
    Public WithEvents txCampo_008 As VBLibrary.VB6TextBox
    Public WithEvents txCampo_001 As VBLibrary.VB6TextBox
    Public WithEvents txCampo_000 As VBLibrary.VB6TextBox
    Public WithEvents Label8 As VBLibrary.VB6Label
    Public WithEvents Label6 As VBLibrary.VB6Label
    Public WithEvents Label11 As VBLibrary.VB6Label
    Public WithEvents Label80 As VBLibrary.VB6Label
    Public WithEvents Label79 As VBLibrary.VB6Label
    Public WithEvents Label9 As VBLibrary.VB6Label
    Public WithEvents Label10 As VBLibrary.VB6Label
    Public WithEvents frGeracao As VBLibrary.VB6Frame
    Public WithEvents Frame2 As VBLibrary.VB6Frame
    Public WithEvents txeCompetFiltro As VBLibrary.VB6MaskEdBox
    Public WithEvents Label1 As VBLibrary.VB6Label
    Public WithEvents Frame4 As VBLibrary.VB6Frame
    Public WithEvents opRet_001 As VBLibrary.VB6OptionButton
    Public WithEvents opRet_000 As VBLibrary.VB6OptionButton
    Public WithEvents cmdAtualizacao As VBLibrary.VB6CommandButton
    Public WithEvents SSTab2 As VBLibrary.VB6SSTab
    Public WithEvents SSTab2_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents frTpPgto As VBLibrary.VB6Frame
    Public WithEvents lstDados_000 As VBLibrary.VB6CheckedListBox
    Public WithEvents SSTab2_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents cmdTodDes_001 As VBLibrary.VB6CommandButton
    Public WithEvents cmdTodSel_001 As VBLibrary.VB6CommandButton
    Public WithEvents lstDados_001 As VBLibrary.VB6CheckedListBox
    Public WithEvents CRMATR1 As CRSelMat80.CRMATR
    Public WithEvents lstLista As VBLibrary.VB6ListBox
    Public WithEvents CmdBusca As VBLibrary.VB6CommandButton
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents Picture1 As VBLibrary.VB6PictureBox
    Public WithEvents lblDescrTitulo As VBLibrary.VB6Label
    Public WithEvents lblTitulo As VBLibrary.VB6Label
    Public WithEvents lblTitLista As VBLibrary.VB6Label
    Public WithEvents cmd5002 As VBLibrary.VB6CommandButton
    Public WithEvents lblOpcProc As VBLibrary.VB6Label
    Public WithEvents frCondtEspProc As VBLibrary.VB6Frame
    Public WithEvents chkCES1200 As VBLibrary.VB6CheckBox
    Public WithEvents chkCES2299 As VBLibrary.VB6CheckBox
#End Region
End Class
