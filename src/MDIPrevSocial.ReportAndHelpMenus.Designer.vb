Partial Friend Class MDIPrevSocial
    Inherits VBLibrary.VB6MdiForm

    Public WithEvents mnueSocialTipoEventos_013 As VBLibrary.VB6Menu
    Public WithEvents mnueSocialTipoEventos_014 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnueSocialTipoEventos_015 As VBLibrary.VB6Menu
    Public WithEvents mnuHistoricos As VBLibrary.VB6Menu
    Public WithEvents mnuHistOpc_000 As VBLibrary.VB6Menu
    Public WithEvents mnuOpcoes As VBLibrary.VB6Menu
    Public WithEvents mnuRelat As VBLibrary.VB6Menu
    Public WithEvents mnuRelatOpc_000 As VBLibrary.VB6Menu
    Public WithEvents mnuCustom As VBLibrary.VB6Menu
    Public WithEvents mnuCustomOpc_000 As VBLibrary.VB6Menu
    Public WithEvents mnuAjuda As VBLibrary.VB6Menu
    Public WithEvents mnuAjuOpc_000 As VBLibrary.VB6Menu
    Public WithEvents mnuAjuOpc_001 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuAjuOpc_002 As VBLibrary.VB6Menu
End Class
