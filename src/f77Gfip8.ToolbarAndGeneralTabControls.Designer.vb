Imports VBLibrary

Partial Friend Class f77Gfip8
	Inherits VBLibrary.VB6Form
#Region "Windows Form Designer generated code "
   Public WithEvents chkInfDtRescisao As VB6CheckBox
	Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
	Public WithEvents Picture1 As VB6PictureBox
	Public WithEvents Label32 As VB6Label
	Public WithEvents Label31 As VB6Label
	Public WithEvents Frame9 As VB6Frame
	Public WithEvents chkGrAlt As VB6CheckBox
	Public WithEvents cbGrpFil As VB6ComboBox
	Public WithEvents Label30 As VB6Label
	Public WithEvents frFgtsAtraso As VB6Frame
	Public WithEvents txeDtRecFgts As VB6MaskEdBox
	Public WithEvents Label3 As VB6Label
	Public WithEvents Label29 As VB6Label
	Public WithEvents frGrpsAtraso As VB6Frame
	Public WithEvents txeDtRecGrps As VB6MaskEdBox
	Public WithEvents Label5 As VB6Label
	Public WithEvents Label1 As VB6Label
	Public WithEvents Frame10 As VB6Frame
	Public WithEvents txCodPagto As VB6TextBox
	Public WithEvents Label19 As VB6Label
	Public WithEvents Label15 As VB6Label
	Public WithEvents frIndRecFGTS As VB6Frame
	Public WithEvents opIndRecFgts_000 As VB6OptionButton
	Public WithEvents opIndRecFgts_001 As VB6OptionButton
	Public WithEvents opIndRecFgts_002 As VB6OptionButton
	Public WithEvents frIndRecGRPS As VB6Frame
	Public WithEvents opIndRecGrps_000 As VB6OptionButton
	Public WithEvents opIndRecGrps_001 As VB6OptionButton
	Public WithEvents opIndRecGrps_002 As VB6OptionButton
	Public WithEvents Frame3 As VB6Frame
   Public WithEvents cmdPLst_001 As VB6CommandButton
   Public WithEvents txCategTra As VB6TextBox
	Public WithEvents cmdPLst_002 As VB6CommandButton
	Public WithEvents txOcorrencia As VB6TextBox
	Public WithEvents txClasseContrib As VB6TextBox
	Public WithEvents Label6 As VB6Label
	Public WithEvents Label8 As VB6Label
	Public WithEvents Label11 As VB6Label
   Public WithEvents cmdGeraSefip As VB6CommandButton
   Public WithEvents cmdInicTabHist As VB6CommandButton
   Public WithEvents SSTab1 As VB6SSTab
   Public WithEvents SSTab1_TabPage0 As System.Windows.Forms.TabPage
   Public WithEvents Frame13 As VB6Frame
   Public WithEvents chkRec13Sal As VB6CheckBox
   Public WithEvents txeCompet13 As VB6MaskEdBox
   Public WithEvents Label12 As VB6Label
   Public WithEvents Label18 As VB6Label
   Public WithEvents Label17 As VB6Label
   Public WithEvents Frame11 As VB6Frame
   Public WithEvents Frame1 As VB6Frame
   Public WithEvents opTpProc_001 As VB6OptionButton
   Public WithEvents opTpProc_000 As VB6OptionButton
   Public WithEvents txeCompet As VB6MaskEdBox
   Public WithEvents Label4 As VB6Label
   Public WithEvents SSTab1_TabPage1 As System.Windows.Forms.TabPage
   Public WithEvents Frame8 As VB6Frame
   Public WithEvents chkProcUnif As VB6CheckBox
	Public WithEvents chkGlobal As VB6CheckBox
   Public WithEvents Label20 As VB6Label
   Public WithEvents Label22 As VB6Label
   Public WithEvents Frame7 As VB6Frame
   Public WithEvents cmdPLst_000 As VB6CommandButton
#End Region
End Class
