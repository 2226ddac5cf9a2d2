<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f77ImportaAquisProd
    Inherits VBLibrary.VB6Form

    'Required by the Microsoft Visual Basic Form Designer
    Private components As System.ComponentModel.IContainer

    Public WithEvents cmdComando_000 As VBLibrary.VB6CommandButton
    Public WithEvents cmdComando_001 As VBLibrary.VB6CommandButton
    Public cmdComando As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

	'NOTE: The following procedure is required by the Visual Basic Form Designer
	'It can be modified using the Visual Basic Form Designer. 
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f77ImportaAquisProd))
		Me.cmdComando_000 = New VBLibrary.VB6CommandButton
		Me.cmdComando_001 = New VBLibrary.VB6CommandButton
		Me.Frame5 = New VBLibrary.VB6Frame
		Me.CmdBusca = New VBLibrary.VB6CommandButton
		Me.TxtCaminho = New VBLibrary.VB6TextBox
		Me.CmdDialog_old = New VBLibrary.VB6CommonDialog
		Me.CRTBAR1 = New CRToolBar80.CRTBAR
		Me.Label2 = New VBLibrary.VB6Label
		Me.Frame5.SuspendLayout()
		CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'cmdComando_000
		'
		Me.cmdComando_000.BackColor = System.Drawing.SystemColors.Control
		Me.cmdComando_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdComando_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdComando_000.Location = New System.Drawing.Point(544, 112)
		Me.cmdComando_000.Name = "cmdComando_000"
		Me.cmdComando_000.Size = New System.Drawing.Size(105, 21)
		Me.cmdComando_000.TabIndex = 4
		Me.cmdComando_000.Text = "Valida"
		Me.cmdComando_000.UseVisualStyleBackColor = False
		'
		'cmdComando_001
		'
		Me.cmdComando_001.BackColor = System.Drawing.SystemColors.Control
		Me.cmdComando_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdComando_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdComando_001.Location = New System.Drawing.Point(660, 112)
		Me.cmdComando_001.Name = "cmdComando_001"
		Me.cmdComando_001.Size = New System.Drawing.Size(105, 21)
		Me.cmdComando_001.TabIndex = 3
		Me.cmdComando_001.Text = "&Importa"
		Me.cmdComando_001.UseVisualStyleBackColor = False
		'
		'Frame5
		'
		Me.Frame5.BackColor = System.Drawing.SystemColors.Control
		Me.Frame5.Controls.Add(Me.CmdBusca)
		Me.Frame5.Controls.Add(Me.TxtCaminho)
		Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame5.Location = New System.Drawing.Point(8, 40)
		Me.Frame5.Name = "Frame5"
		Me.Frame5.Size = New System.Drawing.Size(757, 57)
		Me.Frame5.TabIndex = 0
		Me.Frame5.TabStop = False
		Me.Frame5.Text = "Selecione o Diretório Origem"
		'
		'CmdBusca
		'
		Me.CmdBusca.BackColor = System.Drawing.SystemColors.Control
		Me.CmdBusca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CmdBusca.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdBusca.Location = New System.Drawing.Point(712, 23)
		Me.CmdBusca.Name = "CmdBusca"
		Me.CmdBusca.Size = New System.Drawing.Size(24, 22)
		Me.CmdBusca.Style = VBLibrary.VBRUN.ButtonConstants.vbGraphical
		Me.CmdBusca.TabIndex = 2
		Me.CmdBusca.Text = "..."
		Me.CmdBusca.UseVisualStyleBackColor = False
		'
		'TxtCaminho
		'
		Me.TxtCaminho.Enabled = False
		Me.TxtCaminho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtCaminho.Location = New System.Drawing.Point(8, 24)
		Me.TxtCaminho.Name = "TxtCaminho"
		Me.TxtCaminho.Size = New System.Drawing.Size(697, 20)
		Me.TxtCaminho.TabIndex = 1
		'
		'CmdDialog_old
		'
		Me.CmdDialog_old.ColorDialog = Nothing
		Me.CmdDialog_old.FontDialog = Nothing
		Me.CmdDialog_old.FontSize = 8
		Me.CmdDialog_old.Name = "CmdDialog"
		Me.CmdDialog_old.Name6 = "CmdDialog"
		Me.CmdDialog_old.OpenFileDialog = Nothing
		Me.CmdDialog_old.ParentForm = Me
		Me.CmdDialog_old.PrintDialog = Nothing
		Me.CmdDialog_old.SaveFileDialog = Nothing
		'
		'CRTBAR1
		'
		Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
		Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
		Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
		Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CRTBAR1.Location = New System.Drawing.Point(0, 0)
		Me.CRTBAR1.Name = "CRTBAR1"
		Me.CRTBAR1.Size = New System.Drawing.Size(773, 39)
		Me.CRTBAR1.TabIndex = 6
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.Color.Red
		Me.Label2.Location = New System.Drawing.Point(8, 107)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(358, 13)
		Me.Label2.TabIndex = 5
		Me.Label2.Text = "Esta importação somente aceita arquivos separados por ponto e vírgula (;)"
		'
		'f77ImportaAquisProd
		'
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedDialog
		Me.ClientSize = New System.Drawing.Size(773, 144)
		Me.Controls.Add(Me.CRTBAR1)
		Me.Controls.Add(Me.cmdComando_000)
		Me.Controls.Add(Me.cmdComando_001)
		Me.Controls.Add(Me.Frame5)
		Me.Controls.Add(Me.Label2)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(200, 370)
		Me.MaxButton = False
		Me.MinButton = False
		Me.MinimizeBox = False
		Me.Name = "f77ImportaAquisProd"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Importação de Aquisição de Produção"
		Me.Frame5.ResumeLayout(False)
		Me.Frame5.PerformLayout()
		CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
    Public WithEvents Frame5 As VBLibrary.VB6Frame
    Public WithEvents CmdBusca As VBLibrary.VB6CommandButton
    Public WithEvents TxtCaminho As VBLibrary.VB6TextBox
    Public WithEvents CmdDialog_old As VBLibrary.VB6CommonDialog
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents Label2 As VBLibrary.VB6Label
End Class
