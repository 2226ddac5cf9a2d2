Partial Friend Class f77CadBenefPrevid
	Inherits VBLibrary.VB6Form
#Region "Windows Form Designer generated code "
    Public WithEvents Frame10 As VBLibrary.VB6Frame
    Public WithEvents chkIndSuspensao As VBLibrary.VB6CheckBox
	Public WithEvents frHomologTribContas As VBLibrary.VB6Frame
	Public WithEvents Frame9 As VBLibrary.VB6Frame
	Public WithEvents chkIndHomologTC As VBLibrary.VB6CheckBox
	Public WithEvents txNroAtoLegal As VBLibrary.VB6TextBox
	Public WithEvents txeDtHomologTC As VBLibrary.VB6MaskEdBox
    Public WithEvents Label17 As VBLibrary.VB6Label
    Public WithEvents Frame5 As VBLibrary.VB6Frame
	Public WithEvents chkPenMorteAposentado As VBLibrary.VB6CheckBox
	Public WithEvents txePenMorteCpfInst As VBLibrary.VB6MaskEdBox
	Public WithEvents txePenMorteDtObito As VBLibrary.VB6MaskEdBox
	Public WithEvents Label10 As VBLibrary.VB6Label
	Public WithEvents Label11 As VBLibrary.VB6Label
	Public WithEvents frTpPenMorte As VBLibrary.VB6Frame
    Public WithEvents txDescrSitOrigem As VBLibrary.VB6TextBox
    Public WithEvents cbTpPlanRP As VBLibrary.VB6ComboBox
    Public WithEvents SSTab1_TabPage2 As System.Windows.Forms.TabPage
#End Region
End Class
