Partial Friend Class f77ESOCondAmbFatRisco
    Inherits VBLibrary.VB6Form
#Region "Windows Form Designer generated code "
    Public WithEvents cmdTodSel_003 As VBLibrary.VB6CommandButton
    Public WithEvents CRMATR1 As CRSelMat80.CRMATR
    Public WithEvents lblTitLista As VBLibrary.VB6Label
	Public WithEvents cmdAmbientes As VBLibrary.VB6CommandButton
#End Region
End Class
