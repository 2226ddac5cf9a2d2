Partial Class f77Caged40Port768
	Inherits VBLibrary.VB6Form
#Region "Windows Form Designer generated code "
	Public WithEvents chkGerArqEmpFilial As VBLibrary.VB6CheckBox
	Public WithEvents Frame7 As VBLibrary.VB6Frame
    Public WithEvents chkProcUnif As VBLibrary.VB6CheckBox
    Public WithEvents chkGlobal As VBLibrary.VB6CheckBox
    Public WithEvents Frame6 As VBLibrary.VB6Frame
    Public WithEvents txeCompet As VBLibrary.VB6MaskEdBox
    Public WithEvents Label4 As VBLibrary.VB6Label
	Public WithEvents Frame5 As VBLibrary.VB6Frame
	Public WithEvents frmCAGED2 As VBLibrary.VB6Frame
	Public WithEvents optSegDesemp_000 As VBLibrary.VB6OptionButton
	Public WithEvents optSegDesemp_001 As VBLibrary.VB6OptionButton
	Public WithEvents Label1 As VBLibrary.VB6Label
	Public WithEvents Frame4 As VBLibrary.VB6Frame
	Public WithEvents txeDataInicio As VBLibrary.VB6MaskEdBox
	Public WithEvents txeDataFinal As VBLibrary.VB6MaskEdBox
	Public WithEvents Label5 As VBLibrary.VB6Label
	Public WithEvents Label8 As VBLibrary.VB6Label
    Public WithEvents opGeracao_001 As VBLibrary.VB6OptionButton
    Public WithEvents opGeracao_000 As VBLibrary.VB6OptionButton
    Public WithEvents chkPrimDia As VBLibrary.VB6CheckBox
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents Picture1 As VBLibrary.VB6PictureBox
    Public WithEvents Label27 As VBLibrary.VB6Label
    Public WithEvents Label7 As VBLibrary.VB6Label
    Public WithEvents Frame3 As VBLibrary.VB6Frame
    Public WithEvents opTpProc_000 As VBLibrary.VB6OptionButton
    Public WithEvents opTpProc_001 As VBLibrary.VB6OptionButton
    Public WithEvents Frame2 As VBLibrary.VB6Frame
    Public WithEvents chkBuscaGratificacao As VBLibrary.VB6CheckBox
    Public WithEvents opAprRem_001 As VBLibrary.VB6OptionButton
    Public WithEvents opAprRem_000 As VBLibrary.VB6OptionButton
    Public WithEvents Label2 As VBLibrary.VB6Label
    Public WithEvents Frame1 As VBLibrary.VB6Frame
    Public WithEvents lstTpPes As VBLibrary.VB6ListBox
    Public WithEvents cmdSelTodos As VBLibrary.VB6CommandButton
    Public WithEvents cmdDesmTodos As VBLibrary.VB6CommandButton
    Public WithEvents CMDialog1_old As VBLibrary.VB6CommonDialog
    Public WithEvents cmdRelEsp As VBLibrary.VB6CommandButton
    Public WithEvents cmdGeraCaged As VBLibrary.VB6CommandButton
    Public WithEvents chkRotExmCaged As VBLibrary.VB6CheckBox
#End Region 
End Class
