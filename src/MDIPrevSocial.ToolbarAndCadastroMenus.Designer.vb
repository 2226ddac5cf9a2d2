Partial Friend Class MDIPrevSocial
#Region "Código gerado pelo Windows Form Designer "
    Inherits VBLibrary.VB6MdiForm
    Public WithEvents ImageList1 As VBLibrary.VB6ImageList
	Public WithEvents tmrMsgXML As VBLibrary.VB6Timer
	Public WithEvents Timer1 As VBLibrary.VB6Timer
	Public WithEvents stBar As VBLibrary.VB6StatusBar
	Public WithEvents picSelEmp As VBLibrary.VB6PictureBox
	Public WithEvents cmdFechaPic As VBLibrary.VB6CommandButton
	Public WithEvents cbEmpresa As VBLibrary.VB6ComboBox
	Public WithEvents lblSelEmp As VBLibrary.VB6Label
	Public WithEvents Toolbar As VBLibrary.VB6Toolbar
	Public WithEvents txtXML As VBLibrary.VB6TextBox
	Public WithEvents txtXMLauto As VBLibrary.VB6TextBox
	
	'UPGRADE_NOTE: Propriedade o eventos declarados automaticamente. Clique aqui para obter mais informações. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
	Public WithEvents ImageList1_Control As System.Windows.Forms.ImageList
	'UPGRADE_NOTE: Propriedade o eventos declarados automaticamente. Clique aqui para obter mais informações. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
	Public WithEvents stBar_Control As System.Windows.Forms.StatusStrip
	'UPGRADE_NOTE: Propriedade o eventos declarados automaticamente. Clique aqui para obter mais informações. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
	Public WithEvents stBar_Panel1 As System.Windows.Forms.ToolStripStatusLabel
	'UPGRADE_NOTE: Propriedade o eventos declarados automaticamente. Clique aqui para obter mais informações. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
	Public WithEvents stBar_Panel2 As System.Windows.Forms.ToolStripStatusLabel
	'UPGRADE_NOTE: Propriedade o eventos declarados automaticamente. Clique aqui para obter mais informações. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
	Public WithEvents stBar_Panel3 As System.Windows.Forms.ToolStripStatusLabel
	'UPGRADE_NOTE: Propriedade o eventos declarados automaticamente. Clique aqui para obter mais informações. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
	Public WithEvents stBar_Panel4 As System.Windows.Forms.ToolStripStatusLabel
	'UPGRADE_NOTE: Propriedade o eventos declarados automaticamente. Clique aqui para obter mais informações. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
	Public WithEvents Toolbar_Control As System.Windows.Forms.ToolStrip
	'UPGRADE_NOTE: Propriedade o eventos declarados automaticamente. Clique aqui para obter mais informações. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
	Public WithEvents Toolbar_Button1 As System.Windows.Forms.ToolStripButton
	'UPGRADE_NOTE: Propriedade o eventos declarados automaticamente. Clique aqui para obter mais informações. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
	Public WithEvents Toolbar_Button2 As System.Windows.Forms.ToolStripButton
	'UPGRADE_NOTE: Propriedade o eventos declarados automaticamente. Clique aqui para obter mais informações. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
	Public WithEvents Toolbar_Button3 As System.Windows.Forms.ToolStripSeparator
	'UPGRADE_NOTE: Propriedade o eventos declarados automaticamente. Clique aqui para obter mais informações. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
	Public WithEvents Toolbar_Button4 As System.Windows.Forms.ToolStripButton
	'UPGRADE_NOTE: Propriedade o eventos declarados automaticamente. Clique aqui para obter mais informações. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
	Public WithEvents Toolbar_Button5 As System.Windows.Forms.ToolStripButton
	'UPGRADE_NOTE: Propriedade o eventos declarados automaticamente. Clique aqui para obter mais informações. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
	Public WithEvents Toolbar_Button6 As System.Windows.Forms.ToolStripButton
	'UPGRADE_NOTE: Propriedade o eventos declarados automaticamente. Clique aqui para obter mais informações. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
	Public WithEvents Toolbar_Button7 As System.Windows.Forms.ToolStripSeparator
	'UPGRADE_NOTE: Propriedade o eventos declarados automaticamente. Clique aqui para obter mais informações. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
	Public WithEvents Toolbar_Button8 As System.Windows.Forms.ToolStripButton
	'UPGRADE_NOTE: Propriedade o eventos declarados automaticamente. Clique aqui para obter mais informações. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
	Public WithEvents Toolbar_Button9 As System.Windows.Forms.ToolStripButton
	'UPGRADE_NOTE: Propriedade o eventos declarados automaticamente. Clique aqui para obter mais informações. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
	Public WithEvents Toolbar_Button10 As System.Windows.Forms.ToolStripButton
	'UPGRADE_NOTE: Propriedade o eventos declarados automaticamente. Clique aqui para obter mais informações. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
	Public WithEvents Toolbar_Button99 As System.Windows.Forms.ToolStripButton
	Public WithEvents MenuStrip1 As VBLibrary.VB6MainMenu
	Public WithEvents mnuArquivo As VBLibrary.VB6Menu
	Public WithEvents mnuArqOpc_000 As VBLibrary.VB6Menu
	'UPGRADE_NOTE: Propriedade o eventos declarados automaticamente. Clique aqui para obter mais informações. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
	Public WithEvents mnuArqOpc_001 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents mnuArqOpc_002 As VBLibrary.VB6Menu
	Public WithEvents mnuArqOpc_003 As VBLibrary.VB6Menu
	Public WithEvents mnuArqOpc_004 As VBLibrary.VB6Menu
	'UPGRADE_NOTE: Propriedade o eventos declarados automaticamente. Clique aqui para obter mais informações. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
	Public WithEvents mnuArqOpc_005 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents mnuArqOpc_006 As VBLibrary.VB6Menu
	Public WithEvents mnuCadastros As VBLibrary.VB6Menu
	Public WithEvents mnuCadOpc_000 As VBLibrary.VB6Menu
	Public WithEvents mnuCadOpc_001 As VBLibrary.VB6Menu
	Public WithEvents mnuCadOpc_002 As VBLibrary.VB6Menu
	Public WithEvents mnuCadOpcParam_000 As VBLibrary.VB6Menu
	Public WithEvents mnuCadOpcParam_001 As VBLibrary.VB6Menu
	Public WithEvents mnuCadOpcParam_002 As VBLibrary.VB6Menu
	'UPGRADE_NOTE: Propriedade o eventos declarados automaticamente. Clique aqui para obter mais informações. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
	Public WithEvents mnuCadOpc_003 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents mnuCadOpc_004 As VBLibrary.VB6Menu
	Public WithEvents mnuCadOpc_005 As VBLibrary.VB6Menu
	Public WithEvents mnuCadOpc_006 As VBLibrary.VB6Menu
	'UPGRADE_NOTE: Propriedade o eventos declarados automaticamente. Clique aqui para obter mais informações. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
	Public WithEvents mnuCadOpc_007 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents mnuCadOpc_008 As VBLibrary.VB6Menu
	Public WithEvents mnuCadOpc_009 As VBLibrary.VB6Menu
	'UPGRADE_NOTE: Propriedade o eventos declarados automaticamente. Clique aqui para obter mais informações. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
	Public WithEvents mnuCadOpc_010 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents mnuCadOpc_011 As VBLibrary.VB6Menu
	Public WithEvents mnuOperacao As VBLibrary.VB6Menu
	Public WithEvents mnuOperOpc_000 As VBLibrary.VB6Menu
	Public WithEvents mnuOperOpc_001 As VBLibrary.VB6Menu
	Public WithEvents mnuOperOpc_002 As VBLibrary.VB6Menu
	'UPGRADE_NOTE: Propriedade o eventos declarados automaticamente. Clique aqui para obter mais informações. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
	Public WithEvents mnuOperOpc_003 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents mnuOperOpc_004 As VBLibrary.VB6Menu
	'UPGRADE_NOTE: Propriedade o eventos declarados automaticamente. Clique aqui para obter mais informações. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
	Public WithEvents mnuOperOpc_005 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents mnuOperOpc_006 As VBLibrary.VB6Menu
	Public WithEvents mnuRescOpc_000 As VBLibrary.VB6Menu
	Public WithEvents mnuRescOpc_001 As VBLibrary.VB6Menu
	Public WithEvents mnuRescOpc_002 As VBLibrary.VB6Menu
	'UPGRADE_NOTE: Propriedade o eventos declarados automaticamente. Clique aqui para obter mais informações. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
	Public WithEvents mnuOperOpc_007 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents mnuOperOpc_008 As VBLibrary.VB6Menu
#End Region 
End Class
