Imports VBLibrary

Partial Friend Class f77ESOS1250MensalAqsProducao
    Inherits VBLibrary.VB6Form
#Region "Código gerado pelo Windows Form Designer"

    Public WithEvents lstLista As VB6ListBox
    Public WithEvents picOk As VB6PictureBox
    Public WithEvents cmdExcluiEvento As VB6CommandButton
    Public WithEvents cmdSelecionaTodos As VB6CommandButton
    Public WithEvents cmdDesmarcaTodos As VB6CommandButton
    Public WithEvents cmdGeraExclEvento As VB6CommandButton
    Public WithEvents Frame5 As VB6Frame
    Public WithEvents txCampo_003 As VB6TextBox
    Public WithEvents txCampo_002 As VB6TextBox
    Public WithEvents txCampo_000 As VB6TextBox
    Public WithEvents txCampo_001 As VB6TextBox
    Public WithEvents Label14 As VB6Label
    Public WithEvents Label80 As VB6Label
    Public WithEvents Label8 As VB6Label
    Public WithEvents Label5 As VB6Label
    Public WithEvents Label7 As VB6Label
    Public WithEvents Label9 As VB6Label
    Public WithEvents Label10 As VB6Label
    Public WithEvents cmdAtualizacao As VB6CommandButton
    Public WithEvents cmdExportacao As VB6CommandButton
    Public WithEvents Frame4 As VB6Frame
    Public WithEvents opRet_000 As VB6OptionButton
    Public WithEvents opRet_001 As VB6OptionButton
    Public WithEvents CmdBusca As VB6CommandButton
    Public WithEvents Frame1 As VB6Frame
    Public WithEvents txeCompet As VB6MaskEdBox
    Public WithEvents Label3 As VB6Label
    Public WithEvents GridHeader As VB6MSFlexGrid
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents Picture1 As VB6PictureBox
    Public WithEvents Label2 As VB6Label
    Public WithEvents Label1_000 As VB6Label
    Public WithEvents txFiltroInscrProdutor As VB6TextBox
    Public WithEvents VB6Label1 As VB6Label
    Public WithEvents txFiltroNF As VB6TextBox
    Public WithEvents VB6Label2 As VB6Label
    Public WithEvents txeFiltroDataNF As VB6MaskEdBox
    Public WithEvents VB6Label3 As VB6Label
    Public WithEvents cmdFiltrar As VB6CommandButton
#End Region
End Class
