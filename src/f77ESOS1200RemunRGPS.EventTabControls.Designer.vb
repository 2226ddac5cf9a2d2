Partial Class f77ESOS1200RemunRGPS
    Inherits VBLibrary.VB6Form
#Region "Código gerado pelo Windows Form Designer"

    Public WithEvents cmdExportacao As VBLibrary.VB6CommandButton
    Public WithEvents frCompetencia As VBLibrary.VB6Frame
    Public WithEvents opTpApur_002 As VBLibrary.VB6OptionButton
    Public WithEvents opTpApur_003 As VBLibrary.VB6OptionButton
    Public WithEvents txeCompet As VBLibrary.VB6MaskEdBox
    Public WithEvents Label3 As VBLibrary.VB6Label
    Public WithEvents SSTab1 As VBLibrary.VB6SSTab
    Public WithEvents SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents cmd5001 As VBLibrary.VB6CommandButton
    Public WithEvents cmdRemPerAnt As VBLibrary.VB6CommandButton
    Public WithEvents cmdRemPerApur As VBLibrary.VB6CommandButton
    Public WithEvents cmdOutrosVinc As VBLibrary.VB6CommandButton
    Public WithEvents cmdProcJud As VBLibrary.VB6CommandButton
    Public WithEvents cmdExcluiEvento As VBLibrary.VB6CommandButton
    Public WithEvents cmdSelecionaTodos As VBLibrary.VB6CommandButton
    Public WithEvents cmdDesmarcaTodos As VBLibrary.VB6CommandButton
    Public WithEvents cmdGeraExclEvento As VBLibrary.VB6CommandButton
    Public WithEvents GridHeader As VBLibrary.VB6MSFlexGrid
    Public WithEvents SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents frGeracao As VBLibrary.VB6Frame
    Public WithEvents Frame2 As VBLibrary.VB6Frame
    Public WithEvents txeCompetFiltro As VBLibrary.VB6MaskEdBox
    Public WithEvents Label1 As VBLibrary.VB6Label
    Public WithEvents Frame4 As VBLibrary.VB6Frame
    Public WithEvents opRet_001 As VBLibrary.VB6OptionButton
    Public WithEvents opRet_000 As VBLibrary.VB6OptionButton
    Public WithEvents Frame3 As VBLibrary.VB6Frame
    Public WithEvents opTpApur_000 As VBLibrary.VB6OptionButton
    Public WithEvents opTpApur_001 As VBLibrary.VB6OptionButton
    Public WithEvents cmdAtualizacao As VBLibrary.VB6CommandButton
    Public WithEvents SSTab2 As VBLibrary.VB6SSTab
    Public WithEvents SSTab2_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents cmdTodDes_000 As VBLibrary.VB6CommandButton
    Public WithEvents cmdTodSel_000 As VBLibrary.VB6CommandButton
    Public WithEvents lstDados_000 As VBLibrary.VB6CheckedListBox
    Public WithEvents SSTab2_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents lstDados_001 As VBLibrary.VB6CheckedListBox
    Public WithEvents cmdTodSel_001 As VBLibrary.VB6CommandButton
    Public WithEvents cmdTodDes_001 As VBLibrary.VB6CommandButton
    Public WithEvents SSTab2_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents cmdTodDes_002 As VBLibrary.VB6CommandButton
    Public WithEvents cmdTodSel_002 As VBLibrary.VB6CommandButton
    Public WithEvents lstDados_002 As VBLibrary.VB6CheckedListBox
    Public WithEvents SSTab2_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents lstDados_003 As VBLibrary.VB6CheckedListBox
    Public WithEvents cmdTodSel_003 As VBLibrary.VB6CommandButton
    Public WithEvents cmdTodDes_003 As VBLibrary.VB6CommandButton
    Public WithEvents CRMATR1 As CRSelMat80.CRMATR
    Public WithEvents SSTab2_TabPage4 As System.Windows.Forms.TabPage
    Public WithEvents grCot As VBLibrary.VB6MSFlexGrid
    Public WithEvents CmdDesTodasFolhas As VBLibrary.VB6CommandButton
    Public WithEvents CmdSelTodasFolhas As VBLibrary.VB6CommandButton
    Public WithEvents Frame1 As VBLibrary.VB6Frame
    Public WithEvents txCampo_009 As VBLibrary.VB6TextBox
    Public WithEvents txCampo_008 As VBLibrary.VB6TextBox
    Public WithEvents txCampo_001 As VBLibrary.VB6TextBox
    Public WithEvents txCampo_000 As VBLibrary.VB6TextBox
#End Region
End Class
