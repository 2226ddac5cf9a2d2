Partial Friend Class f77EsoS2410BeneficiosPrevid
    Inherits VBLibrary.VB6Form
#Region "Código gerado pelo Windows Form Designer"
    Public WithEvents Frame5 As VBLibrary.VB6Frame
    Public WithEvents opAlter_002 As VBLibrary.VB6OptionButton
    Public WithEvents opAlter_000 As VBLibrary.VB6OptionButton
    Public WithEvents opAlter_001 As VBLibrary.VB6OptionButton
    Public WithEvents picOk As VBLibrary.VB6PictureBox
    Public WithEvents frCompetencia As VBLibrary.VB6Frame
    Public WithEvents txeCompet As VBLibrary.VB6MaskEdBox
    Public WithEvents Label3 As VBLibrary.VB6Label
    Public WithEvents SSTab1 As VBLibrary.VB6SSTab
    Public WithEvents SSTab1_TabPage0 As System.Windows.Forms.TabPage 'SSTab1
    Public WithEvents cmdGeraExclEvento As VBLibrary.VB6CommandButton
    Public WithEvents cmdDesmarcaTodos As VBLibrary.VB6CommandButton
    Public WithEvents cmdSelecionaTodos As VBLibrary.VB6CommandButton
    Public WithEvents cmdExcluiEvento As VBLibrary.VB6CommandButton
    Public WithEvents GridHeader As VBLibrary.VB6MSFlexGrid
    Public WithEvents SSTab1_TabPage1 As System.Windows.Forms.TabPage 'SSTab1
    Public WithEvents frGeracao As VBLibrary.VB6Frame
    Public WithEvents txCampo_000 As VBLibrary.VB6TextBox
    Public WithEvents txCampo_001 As VBLibrary.VB6TextBox
    Public WithEvents txCampo_008 As VBLibrary.VB6TextBox
    Public WithEvents txCampo_009 As VBLibrary.VB6TextBox
    Public WithEvents Label10 As VBLibrary.VB6Label
    Public WithEvents Label9 As VBLibrary.VB6Label
    Public WithEvents Label79 As VBLibrary.VB6Label
    Public WithEvents Label80 As VBLibrary.VB6Label
    Public WithEvents Label11 As VBLibrary.VB6Label
    Public WithEvents Label6 As VBLibrary.VB6Label
    Public WithEvents Label8 As VBLibrary.VB6Label
    Public WithEvents Frame1 As VBLibrary.VB6Frame
    Public WithEvents Frame3 As VBLibrary.VB6Frame
    Public WithEvents cmdAtualizacao As VBLibrary.VB6CommandButton
    Public WithEvents Label2 As VBLibrary.VB6Label
    Public WithEvents Frame2 As VBLibrary.VB6Frame
    Public WithEvents txeCompetFiltro As VBLibrary.VB6MaskEdBox
    Public WithEvents Label1 As VBLibrary.VB6Label
    Public WithEvents Frame4 As VBLibrary.VB6Frame
    Public WithEvents opRet_001 As VBLibrary.VB6OptionButton
    Public WithEvents opRet_000 As VBLibrary.VB6OptionButton
    Public WithEvents SSTab2 As VBLibrary.VB6SSTab
    Public WithEvents SSTab2_TabPage0 As System.Windows.Forms.TabPage 'SSTab2
    Public WithEvents cmdTodDes_000 As VBLibrary.VB6CommandButton
    Public WithEvents cmdTodSel_000 As VBLibrary.VB6CommandButton
    Public WithEvents lstDados_000 As VBLibrary.VB6CheckedListBox
    Public WithEvents SSTab2_TabPage1 As System.Windows.Forms.TabPage 'SSTab2
    Public WithEvents cmdTodDes_001 As VBLibrary.VB6CommandButton
    Public WithEvents cmdTodSel_001 As VBLibrary.VB6CommandButton
    Public WithEvents lstDados_001 As VBLibrary.VB6CheckedListBox
    Public WithEvents SSTab2_TabPage2 As System.Windows.Forms.TabPage 'SSTab2
    Public WithEvents lstDados_002 As VBLibrary.VB6CheckedListBox
    Public WithEvents cmdTodSel_002 As VBLibrary.VB6CommandButton
    Public WithEvents cmdTodDes_002 As VBLibrary.VB6CommandButton
    Public WithEvents SSTab2_TabPage3 As System.Windows.Forms.TabPage 'SSTab2
    Public WithEvents lstDados_003 As VBLibrary.VB6CheckedListBox
    Public WithEvents cmdTodSel_003 As VBLibrary.VB6CommandButton
    Public WithEvents cmdTodDes_003 As VBLibrary.VB6CommandButton
    Public WithEvents CRMATR1 As CRSelMat80.CRMATR
    Public WithEvents cmdExportacao As VBLibrary.VB6CommandButton
    Public WithEvents lstLista As VBLibrary.VB6ListBox
    Public WithEvents CmdBusca As VBLibrary.VB6CommandButton
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents Picture1 As VBLibrary.VB6PictureBox
    Public WithEvents lblDescrTitulo As VBLibrary.VB6Label
    Public WithEvents lblTitulo As VBLibrary.VB6Label
    Public WithEvents lblTitLista As VBLibrary.VB6Label
#End Region 
End Class
