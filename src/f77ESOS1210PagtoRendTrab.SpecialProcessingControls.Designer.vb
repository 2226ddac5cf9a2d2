Partial Friend Class f77ESOS1210PagtoRendTrab
	Inherits VBLibrary.VB6Form
#Region "Windows Form Designer generated code "
	Public WithEvents chkCES2399 As VBLibrary.VB6CheckBox
	Public WithEvents Label2 As VBLibrary.VB6Label
#End Region 
End Class
