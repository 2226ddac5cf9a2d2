Partial Class f77ESOMonitSauTrab
    Inherits VBLibrary.VB6Form
#Region "Código gerado pelo Windows Form Designer"
    Public WithEvents lblTitLista As VBLibrary.VB6Label
#End Region 
End Class
