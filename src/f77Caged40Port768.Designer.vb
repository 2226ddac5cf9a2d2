Partial Class f77Caged40Port768
	Inherits VBLibrary.VB6Form
#Region "Código gerado pelo Windows Form Designer"

	'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
	'Pode ser modificado usando o Windows Form Designer.  
	'Não o modifique usando o editor de códigos.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f77Caged40Port768))
		Me.chkGerArqEmpFilial = New VBLibrary.VB6CheckBox()
		Me.Frame7 = New VBLibrary.VB6Frame()
		Me.chkProcUnif = New VBLibrary.VB6CheckBox()
		Me.chkGlobal = New VBLibrary.VB6CheckBox()
		Me.Frame6 = New VBLibrary.VB6Frame()
		Me.txeCompet = New VBLibrary.VB6MaskEdBox()
		Me.Label4 = New VBLibrary.VB6Label()
		Me.Frame5 = New VBLibrary.VB6Frame()
		Me.frmCAGED2 = New VBLibrary.VB6Frame()
		Me.optSegDesemp_000 = New VBLibrary.VB6OptionButton()
		Me.optSegDesemp_001 = New VBLibrary.VB6OptionButton()
		Me.Label1 = New VBLibrary.VB6Label()
		Me.Frame4 = New VBLibrary.VB6Frame()
		Me.txeDataInicio = New VBLibrary.VB6MaskEdBox()
		Me.txeDataFinal = New VBLibrary.VB6MaskEdBox()
		Me.Label5 = New VBLibrary.VB6Label()
		Me.Label8 = New VBLibrary.VB6Label()
		Me.opGeracao_001 = New VBLibrary.VB6OptionButton()
		Me.opGeracao_000 = New VBLibrary.VB6OptionButton()
		Me.chkPrimDia = New VBLibrary.VB6CheckBox()
		Me.CRTBAR1 = New CRToolBar80.CRTBAR()
		Me.Picture1 = New VBLibrary.VB6PictureBox()
		Me.Label27 = New VBLibrary.VB6Label()
		Me.Label7 = New VBLibrary.VB6Label()
		Me.Frame3 = New VBLibrary.VB6Frame()
		Me.opTpProc_000 = New VBLibrary.VB6OptionButton()
		Me.opTpProc_001 = New VBLibrary.VB6OptionButton()
		Me.Frame2 = New VBLibrary.VB6Frame()
		Me.chkBuscaGratificacao = New VBLibrary.VB6CheckBox()
		Me.opAprRem_001 = New VBLibrary.VB6OptionButton()
		Me.opAprRem_000 = New VBLibrary.VB6OptionButton()
		Me.Label2 = New VBLibrary.VB6Label()
		Me.Frame1 = New VBLibrary.VB6Frame()
		Me.lstTpPes = New VBLibrary.VB6ListBox()
		Me.cmdSelTodos = New VBLibrary.VB6CommandButton()
		Me.cmdDesmTodos = New VBLibrary.VB6CommandButton()
		Me.CMDialog1_old = New VBLibrary.VB6CommonDialog()
		Me.cmdRelEsp = New VBLibrary.VB6CommandButton()
		Me.cmdGeraCaged = New VBLibrary.VB6CommandButton()
		Me.chkRotExmCaged = New VBLibrary.VB6CheckBox()
		Me.Frame7.SuspendLayout()
		Me.Frame6.SuspendLayout()
		Me.Frame5.SuspendLayout()
		Me.frmCAGED2.SuspendLayout()
		Me.Frame4.SuspendLayout()
		CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Picture1.SuspendLayout()
		Me.Frame3.SuspendLayout()
		Me.Frame2.SuspendLayout()
		Me.Frame1.SuspendLayout()
		Me.SuspendLayout()
		'
		'chkGerArqEmpFilial
		'
		Me.chkGerArqEmpFilial.BackColor = System.Drawing.SystemColors.Control
		Me.chkGerArqEmpFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkGerArqEmpFilial.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkGerArqEmpFilial.Location = New System.Drawing.Point(216, 344)
		Me.chkGerArqEmpFilial.Name = "chkGerArqEmpFilial"
		Me.chkGerArqEmpFilial.Size = New System.Drawing.Size(227, 17)
		Me.chkGerArqEmpFilial.TabIndex = 15
		Me.chkGerArqEmpFilial.Text = "Geração de Arquivos por Empresa/Filial"
		Me.ToolTip1.SetToolTip(Me.chkGerArqEmpFilial, "São gerados tantos arquivos quantos forem as filiais participantes do processo de " & _
				"geração.")
		Me.chkGerArqEmpFilial.UseVisualStyleBackColor = False
		'
		'Frame7
		'
		Me.Frame7.BackColor = System.Drawing.SystemColors.Control
		Me.Frame7.Controls.Add(Me.chkProcUnif)
		Me.Frame7.Controls.Add(Me.chkGlobal)
		Me.Frame7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame7.Location = New System.Drawing.Point(8, 140)
		Me.Frame7.Name = "Frame7"
		Me.Frame7.Size = New System.Drawing.Size(201, 69)
		Me.Frame7.TabIndex = 35
		Me.Frame7.TabStop = False
		'
		'chkProcUnif
		'
		Me.chkProcUnif.BackColor = System.Drawing.SystemColors.Control
		Me.chkProcUnif.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkProcUnif.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkProcUnif.Location = New System.Drawing.Point(8, 34)
		Me.chkProcUnif.Name = "chkProcUnif"
		Me.chkProcUnif.Size = New System.Drawing.Size(189, 31)
		Me.chkProcUnif.TabIndex = 2
		Me.chkProcUnif.Text = "Processo Unificação Empresas / Filiais"
		Me.ToolTip1.SetToolTip(Me.chkProcUnif, "Esta opção unifica a empresa que eventualmente esteja separada em mais de um códi" & _
				"go de empresa.")
		Me.chkProcUnif.UseVisualStyleBackColor = False
		'
		'chkGlobal
		'
		Me.chkGlobal.BackColor = System.Drawing.SystemColors.Control
		Me.chkGlobal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkGlobal.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkGlobal.Location = New System.Drawing.Point(8, 14)
		Me.chkGlobal.Name = "chkGlobal"
		Me.chkGlobal.Size = New System.Drawing.Size(185, 17)
		Me.chkGlobal.TabIndex = 1
		Me.chkGlobal.Text = "Processamento Global"
		Me.ToolTip1.SetToolTip(Me.chkGlobal, "Esta opção gera o CAGED para todas as empresas do Cadastro de Empresas.")
		Me.chkGlobal.UseVisualStyleBackColor = False
		'
		'Frame6
		'
		Me.Frame6.BackColor = System.Drawing.SystemColors.Control
		Me.Frame6.Controls.Add(Me.txeCompet)
		Me.Frame6.Controls.Add(Me.Label4)
		Me.Frame6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame6.Location = New System.Drawing.Point(8, 96)
		Me.Frame6.Name = "Frame6"
		Me.Frame6.Size = New System.Drawing.Size(201, 45)
		Me.Frame6.TabIndex = 33
		Me.Frame6.TabStop = False
		'
		'txeCompet
		'
		Me.txeCompet.ClipMode = VBLibrary.MSMask.ClipModeConstants.VB6
		Me.txeCompet.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		Me.txeCompet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txeCompet.HidePromptOnLeave = True
		Me.txeCompet.Location = New System.Drawing.Point(80, 16)
		Me.txeCompet.Mask = "####/##"
		Me.txeCompet.Name = "txeCompet"
		Me.txeCompet.ResetOnPrompt = False
		Me.txeCompet.ResetOnSpace = False
		Me.txeCompet.Size = New System.Drawing.Size(65, 20)
		Me.txeCompet.TabIndex = 0
		Me.txeCompet.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		'
		'Label4
		'
		Me.Label4.Appearance = VBLibrary.VB6AppearanceConstants.VB6Flat
		Me.Label4.AutoSize = True
		Me.Label4.BackColor = System.Drawing.SystemColors.Window
		Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
		Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label4.Location = New System.Drawing.Point(8, 19)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(69, 13)
		Me.Label4.TabIndex = 34
		Me.Label4.Text = "Competência"
		'
		'Frame5
		'
		Me.Frame5.BackColor = System.Drawing.SystemColors.Control
		Me.Frame5.Controls.Add(Me.frmCAGED2)
		Me.Frame5.Controls.Add(Me.Frame4)
		Me.Frame5.Controls.Add(Me.opGeracao_001)
		Me.Frame5.Controls.Add(Me.opGeracao_000)
		Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame5.Location = New System.Drawing.Point(216, 96)
		Me.Frame5.Name = "Frame5"
		Me.Frame5.Size = New System.Drawing.Size(309, 217)
		Me.Frame5.TabIndex = 29
		Me.Frame5.TabStop = False
		Me.Frame5.Text = "Opções de Geração do CAGED"
		'
		'frmCAGED2
		'
		Me.frmCAGED2.BackColor = System.Drawing.SystemColors.Control
		Me.frmCAGED2.Controls.Add(Me.optSegDesemp_000)
		Me.frmCAGED2.Controls.Add(Me.optSegDesemp_001)
		Me.frmCAGED2.Controls.Add(Me.Label1)
		Me.frmCAGED2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frmCAGED2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frmCAGED2.Location = New System.Drawing.Point(36, 88)
		Me.frmCAGED2.Name = "frmCAGED2"
		Me.frmCAGED2.Size = New System.Drawing.Size(265, 95)
		Me.frmCAGED2.TabIndex = 36
		Me.frmCAGED2.TabStop = False
		'
		'optSegDesemp_000
		'
		Me.optSegDesemp_000.BackColor = System.Drawing.SystemColors.Control
		Me.optSegDesemp_000.Checked = True
		Me.optSegDesemp_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optSegDesemp_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optSegDesemp_000.Location = New System.Drawing.Point(16, 12)
		Me.optSegDesemp_000.Name = "optSegDesemp_000"
		Me.optSegDesemp_000.Size = New System.Drawing.Size(241, 32)
		Me.optSegDesemp_000.TabIndex = 11
		Me.optSegDesemp_000.TabStop = True
		Me.optSegDesemp_000.Text = "Somente para os colaboradores assinalados para geração imediata do CAGED "
		Me.optSegDesemp_000.UseVisualStyleBackColor = False
		'
		'optSegDesemp_001
		'
		Me.optSegDesemp_001.BackColor = System.Drawing.SystemColors.Control
		Me.optSegDesemp_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optSegDesemp_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optSegDesemp_001.Location = New System.Drawing.Point(16, 44)
		Me.optSegDesemp_001.Name = "optSegDesemp_001"
		Me.optSegDesemp_001.Size = New System.Drawing.Size(244, 31)
		Me.optSegDesemp_001.TabIndex = 12
		Me.optSegDesemp_001.TabStop = True
		Me.optSegDesemp_001.Text = "Todos os colaboradores assinalados como recebendo seguro desemprego na admissão "
		Me.optSegDesemp_001.UseVisualStyleBackColor = False
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.Color.Blue
		Me.Label1.Location = New System.Drawing.Point(44, 76)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(172, 15)
		Me.Label1.TabIndex = 37
		Me.Label1.Text = "(Eventualmente já foi gerado.)"
		'
		'Frame4
		'
		Me.Frame4.BackColor = System.Drawing.SystemColors.Control
		Me.Frame4.Controls.Add(Me.txeDataInicio)
		Me.Frame4.Controls.Add(Me.txeDataFinal)
		Me.Frame4.Controls.Add(Me.Label5)
		Me.Frame4.Controls.Add(Me.Label8)
		Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame4.Location = New System.Drawing.Point(36, 40)
		Me.Frame4.Name = "Frame4"
		Me.Frame4.Size = New System.Drawing.Size(265, 45)
		Me.Frame4.TabIndex = 30
		Me.Frame4.TabStop = False
		Me.Frame4.Text = "Intervalo de Seleção de Admissões"
		'
		'txeDataInicio
		'
		Me.txeDataInicio.ClipMode = VBLibrary.MSMask.ClipModeConstants.VB6
		Me.txeDataInicio.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.IncludePromptAndLiterals
		Me.txeDataInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txeDataInicio.HidePromptOnLeave = True
		Me.txeDataInicio.Location = New System.Drawing.Point(52, 20)
		Me.txeDataInicio.Mask = "##/##/####"
		Me.txeDataInicio.Name = "txeDataInicio"
		Me.txeDataInicio.ResetOnPrompt = False
		Me.txeDataInicio.ResetOnSpace = False
		Me.txeDataInicio.Size = New System.Drawing.Size(77, 20)
		Me.txeDataInicio.TabIndex = 9
		Me.txeDataInicio.TextMaskFormat = System.Windows.Forms.MaskFormat.IncludePromptAndLiterals
		'
		'txeDataFinal
		'
		Me.txeDataFinal.ClipMode = VBLibrary.MSMask.ClipModeConstants.VB6
		Me.txeDataFinal.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.IncludePromptAndLiterals
		Me.txeDataFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txeDataFinal.HidePromptOnLeave = True
		Me.txeDataFinal.Location = New System.Drawing.Point(168, 20)
		Me.txeDataFinal.Mask = "##/##/####"
		Me.txeDataFinal.Name = "txeDataFinal"
		Me.txeDataFinal.ResetOnPrompt = False
		Me.txeDataFinal.ResetOnSpace = False
		Me.txeDataFinal.Size = New System.Drawing.Size(77, 20)
		Me.txeDataFinal.TabIndex = 10
		Me.txeDataFinal.TextMaskFormat = System.Windows.Forms.MaskFormat.IncludePromptAndLiterals
		'
		'Label5
		'
		Me.Label5.Appearance = VBLibrary.VB6AppearanceConstants.VB6Flat
		Me.Label5.AutoSize = True
		Me.Label5.BackColor = System.Drawing.SystemColors.Window
		Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
		Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label5.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label5.Location = New System.Drawing.Point(135, 23)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(29, 13)
		Me.Label5.TabIndex = 32
		Me.Label5.Text = "Final"
		'
		'Label8
		'
		Me.Label8.Appearance = VBLibrary.VB6AppearanceConstants.VB6Flat
		Me.Label8.AutoSize = True
		Me.Label8.BackColor = System.Drawing.SystemColors.Window
		Me.Label8.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
		Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label8.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label8.Location = New System.Drawing.Point(14, 23)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(34, 13)
		Me.Label8.TabIndex = 31
		Me.Label8.Text = "Início"
		'
		'opGeracao_001
		'
		Me.opGeracao_001.BackColor = System.Drawing.SystemColors.Control
		Me.opGeracao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.opGeracao_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.opGeracao_001.Location = New System.Drawing.Point(16, 191)
		Me.opGeracao_001.Name = "opGeracao_001"
		Me.opGeracao_001.Size = New System.Drawing.Size(278, 18)
		Me.opGeracao_001.TabIndex = 13
		Me.opGeracao_001.TabStop = True
		Me.opGeracao_001.Text = "Processamento Mensal (Até dia 7 Mês Seguinte)"
		Me.ToolTip1.SetToolTip(Me.opGeracao_001, "Colaboradores admitidos que estão recebendo seguro desemprego ou com data de regi" & _
				"stro conduzido por auditor fiscal.")
		Me.opGeracao_001.UseVisualStyleBackColor = False
		'
		'opGeracao_000
		'
		Me.opGeracao_000.BackColor = System.Drawing.SystemColors.Control
		Me.opGeracao_000.Checked = True
		Me.opGeracao_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.opGeracao_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.opGeracao_000.Location = New System.Drawing.Point(16, 18)
		Me.opGeracao_000.Name = "opGeracao_000"
		Me.opGeracao_000.Size = New System.Drawing.Size(281, 18)
		Me.opGeracao_000.TabIndex = 8
		Me.opGeracao_000.TabStop = True
		Me.opGeracao_000.Text = "Admissões com Seg. Desemprego ou Data Registro"
		Me.ToolTip1.SetToolTip(Me.opGeracao_000, "Colaboradores admitidos que estão recebendo seguro desemprego ou com data de regi" & _
				"stro conduzido por auditor fiscal.")
		Me.opGeracao_000.UseVisualStyleBackColor = False
		'
		'chkPrimDia
		'
		Me.chkPrimDia.BackColor = System.Drawing.SystemColors.Control
		Me.chkPrimDia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkPrimDia.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkPrimDia.Location = New System.Drawing.Point(216, 323)
		Me.chkPrimDia.Name = "chkPrimDia"
		Me.chkPrimDia.Size = New System.Drawing.Size(530, 17)
		Me.chkPrimDia.TabIndex = 14
		Me.chkPrimDia.Text = "Relaciona os colaboradores do primeiro dia no relatório de ocorrências para fins d" & _
			"e conferência."
		Me.ToolTip1.SetToolTip(Me.chkPrimDia, "Esta opção marcada relaciona todos os colaboradores que fazem parte da contagem p" & _
				"ara determinação do total de colaboradores do primeiro dia do mês.")
		Me.chkPrimDia.UseVisualStyleBackColor = False
		'
		'CRTBAR1
		'
		Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.VB6Top
		Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
		Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
		Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CRTBAR1.Location = New System.Drawing.Point(0, 49)
		Me.CRTBAR1.Name = "CRTBAR1"
		Me.CRTBAR1.Size = New System.Drawing.Size(778, 39)
		Me.CRTBAR1.TabIndex = 28
		'
		'Picture1
		'
		Me.Picture1.BackColor = System.Drawing.SystemColors.Window
		Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
		Me.Picture1.Controls.Add(Me.Label27)
		Me.Picture1.Controls.Add(Me.Label7)
		Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
		Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Picture1.Location = New System.Drawing.Point(0, 0)
		Me.Picture1.Name = "Picture1"
		Me.Picture1.Size = New System.Drawing.Size(778, 49)
		Me.Picture1.TabIndex = 25
		'
		'Label27
		'
		Me.Label27.AutoSize = True
		Me.Label27.BackColor = System.Drawing.SystemColors.Control
		Me.Label27.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
		Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label27.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label27.Location = New System.Drawing.Point(12, 8)
		Me.Label27.Name = "Label27"
		Me.Label27.Size = New System.Drawing.Size(349, 13)
		Me.Label27.TabIndex = 27
		Me.Label27.Text = "CAGED Versão 4.xx (Portaria MTE Nº 1.129 de 23/07/2014)"
		'
		'Label7
		'
		Me.Label7.AutoSize = True
		Me.Label7.BackColor = System.Drawing.SystemColors.Control
		Me.Label7.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
		Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label7.Location = New System.Drawing.Point(36, 28)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(273, 13)
		Me.Label7.TabIndex = 26
		Me.Label7.Text = "Geração do CAGED em Meio Magnético (Lay-out 2010)."
		'
		'Frame3
		'
		Me.Frame3.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3.Controls.Add(Me.opTpProc_000)
		Me.Frame3.Controls.Add(Me.opTpProc_001)
		Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3.Location = New System.Drawing.Point(8, 320)
		Me.Frame3.Name = "Frame3"
		Me.Frame3.Size = New System.Drawing.Size(201, 45)
		Me.Frame3.TabIndex = 24
		Me.Frame3.TabStop = False
		Me.Frame3.Text = "Tipo de Processamento"
		'
		'opTpProc_000
		'
		Me.opTpProc_000.BackColor = System.Drawing.SystemColors.Control
		Me.opTpProc_000.Checked = True
		Me.opTpProc_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.opTpProc_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.opTpProc_000.Location = New System.Drawing.Point(12, 20)
		Me.opTpProc_000.Name = "opTpProc_000"
		Me.opTpProc_000.Size = New System.Drawing.Size(76, 17)
		Me.opTpProc_000.TabIndex = 6
		Me.opTpProc_000.TabStop = True
		Me.opTpProc_000.Text = "Empresa"
		Me.opTpProc_000.UseVisualStyleBackColor = False
		'
		'opTpProc_001
		'
		Me.opTpProc_001.BackColor = System.Drawing.SystemColors.Control
		Me.opTpProc_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.opTpProc_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.opTpProc_001.Location = New System.Drawing.Point(92, 20)
		Me.opTpProc_001.Name = "opTpProc_001"
		Me.opTpProc_001.Size = New System.Drawing.Size(100, 17)
		Me.opTpProc_001.TabIndex = 7
		Me.opTpProc_001.TabStop = True
		Me.opTpProc_001.Text = "Filial Empresa"
		Me.ToolTip1.SetToolTip(Me.opTpProc_001, "O tipo de processamento Filial Empresa trata cada filial como uma empresa distint" & _
				"a, e aplica os parâmetros de empresa para cada uma das filiais empresa.")
		Me.opTpProc_001.UseVisualStyleBackColor = False
		'
		'Frame2
		'
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Controls.Add(Me.chkBuscaGratificacao)
		Me.Frame2.Controls.Add(Me.opAprRem_001)
		Me.Frame2.Controls.Add(Me.opAprRem_000)
		Me.Frame2.Controls.Add(Me.Label2)
		Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(8, 216)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.Size = New System.Drawing.Size(201, 97)
		Me.Frame2.TabIndex = 22
		Me.Frame2.TabStop = False
		Me.Frame2.Text = "Apuração da Remuneração"
		'
		'chkBuscaGratificacao
		'
		Me.chkBuscaGratificacao.BackColor = System.Drawing.SystemColors.Control
		Me.chkBuscaGratificacao.Enabled = False
		Me.chkBuscaGratificacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkBuscaGratificacao.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkBuscaGratificacao.Location = New System.Drawing.Point(40, 71)
		Me.chkBuscaGratificacao.Name = "chkBuscaGratificacao"
		Me.chkBuscaGratificacao.Size = New System.Drawing.Size(142, 17)
		Me.chkBuscaGratificacao.TabIndex = 5
		Me.chkBuscaGratificacao.Text = "Busca Gratificações"
		Me.ToolTip1.SetToolTip(Me.chkBuscaGratificacao, "Busca gratificações e adiciona ao salário contratual.")
		Me.chkBuscaGratificacao.UseVisualStyleBackColor = False
		'
		'opAprRem_001
		'
		Me.opAprRem_001.BackColor = System.Drawing.SystemColors.Control
		Me.opAprRem_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.opAprRem_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.opAprRem_001.Location = New System.Drawing.Point(16, 52)
		Me.opAprRem_001.Name = "opAprRem_001"
		Me.opAprRem_001.Size = New System.Drawing.Size(162, 16)
		Me.opAprRem_001.TabIndex = 4
		Me.opAprRem_001.TabStop = True
		Me.opAprRem_001.Text = "Salário Básico Contratual"
		Me.opAprRem_001.UseVisualStyleBackColor = False
		'
		'opAprRem_000
		'
		Me.opAprRem_000.BackColor = System.Drawing.SystemColors.Control
		Me.opAprRem_000.Checked = True
		Me.opAprRem_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.opAprRem_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.opAprRem_000.Location = New System.Drawing.Point(16, 16)
		Me.opAprRem_000.Name = "opAprRem_000"
		Me.opAprRem_000.Size = New System.Drawing.Size(162, 17)
		Me.opAprRem_000.TabIndex = 3
		Me.opAprRem_000.TabStop = True
		Me.opAprRem_000.Text = "Remuneração CAGED"
		Me.opAprRem_000.UseVisualStyleBackColor = False
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.Color.Blue
		Me.Label2.Location = New System.Drawing.Point(32, 34)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(167, 15)
		Me.Label2.TabIndex = 23
		Me.Label2.Text = "(Rubrica c/ vínculo RemCaged)"
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.lstTpPes)
		Me.Frame1.Controls.Add(Me.cmdSelTodos)
		Me.Frame1.Controls.Add(Me.cmdDesmTodos)
		Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(532, 96)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Size = New System.Drawing.Size(237, 217)
		Me.Frame1.TabIndex = 21
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "Seleção de Tipos de Pessoa"
		'
		'lstTpPes
		'
		Me.lstTpPes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstTpPes.Location = New System.Drawing.Point(8, 16)
		Me.lstTpPes.Name = "lstTpPes"
		Me.lstTpPes.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
		Me.lstTpPes.Size = New System.Drawing.Size(221, 160)
		Me.lstTpPes.Sorted = True
		Me.lstTpPes.TabIndex = 16
		'
		'cmdSelTodos
		'
		Me.cmdSelTodos.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSelTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSelTodos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSelTodos.Location = New System.Drawing.Point(8, 184)
		Me.cmdSelTodos.Name = "cmdSelTodos"
		Me.cmdSelTodos.Size = New System.Drawing.Size(109, 22)
		Me.cmdSelTodos.TabIndex = 17
		Me.cmdSelTodos.Text = "&Seleciona Todos"
		Me.cmdSelTodos.UseVisualStyleBackColor = False
		'
		'cmdDesmTodos
		'
		Me.cmdDesmTodos.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDesmTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDesmTodos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDesmTodos.Location = New System.Drawing.Point(120, 184)
		Me.cmdDesmTodos.Name = "cmdDesmTodos"
		Me.cmdDesmTodos.Size = New System.Drawing.Size(109, 22)
		Me.cmdDesmTodos.TabIndex = 18
		Me.cmdDesmTodos.Text = "&Desmarca Todos"
		Me.cmdDesmTodos.UseVisualStyleBackColor = False
		'
		'CMDialog1_old
		'
		Me.CMDialog1_old.ColorDialog = Nothing
		Me.CMDialog1_old.FontDialog = Nothing
		Me.CMDialog1_old.FontSize = 8!
		Me.CMDialog1_old.Name = "CMDialog1"
		Me.CMDialog1_old.Name6 = "CMDialog1"
		Me.CMDialog1_old.OpenFileDialog = Nothing
		Me.CMDialog1_old.ParentForm = Me
		Me.CMDialog1_old.PrintDialog = Nothing
		Me.CMDialog1_old.SaveFileDialog = Nothing
		'
		'cmdRelEsp
		'
		Me.cmdRelEsp.BackColor = System.Drawing.SystemColors.Control
		Me.cmdRelEsp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdRelEsp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdRelEsp.Location = New System.Drawing.Point(490, 364)
		Me.cmdRelEsp.Name = "cmdRelEsp"
		Me.cmdRelEsp.Size = New System.Drawing.Size(155, 22)
		Me.cmdRelEsp.TabIndex = 19
		Me.cmdRelEsp.Text = "Relatório Es&pelho CAGED"
		Me.cmdRelEsp.UseVisualStyleBackColor = False
		'
		'cmdGeraCaged
		'
		Me.cmdGeraCaged.BackColor = System.Drawing.SystemColors.Control
		Me.cmdGeraCaged.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdGeraCaged.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdGeraCaged.Location = New System.Drawing.Point(649, 364)
		Me.cmdGeraCaged.Name = "cmdGeraCaged"
		Me.cmdGeraCaged.Size = New System.Drawing.Size(121, 22)
		Me.cmdGeraCaged.TabIndex = 20
		Me.cmdGeraCaged.Text = "&Geração Caged"
		Me.cmdGeraCaged.UseVisualStyleBackColor = False
		'
		'chkRotExmCaged
		'
		Me.chkRotExmCaged.BackColor = System.Drawing.SystemColors.Control
		Me.chkRotExmCaged.Checked = True
		Me.chkRotExmCaged.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkRotExmCaged.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkRotExmCaged.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkRotExmCaged.Location = New System.Drawing.Point(8, 369)
		Me.chkRotExmCaged.Name = "chkRotExmCaged"
		Me.chkRotExmCaged.Size = New System.Drawing.Size(441, 17)
		Me.chkRotExmCaged.TabIndex = 39
		Me.chkRotExmCaged.Text = "Portaria 116 de 13/11/2015 - Exames Toxicológicos Motoristas (Vigência 16/08/2017)"
		Me.ToolTip1.SetToolTip(Me.chkRotExmCaged, "São gerados tantos arquivos quantos forem as filiais participantes do processo de " & _
				"geração.")
		Me.chkRotExmCaged.UseVisualStyleBackColor = False
		'
		'f77Caged40Port768
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
		Me.ClientSize = New System.Drawing.Size(778, 395)
		Me.Controls.Add(Me.chkRotExmCaged)
		Me.Controls.Add(Me.CRTBAR1)
		Me.Controls.Add(Me.Picture1)
		Me.Controls.Add(Me.chkGerArqEmpFilial)
		Me.Controls.Add(Me.Frame7)
		Me.Controls.Add(Me.Frame6)
		Me.Controls.Add(Me.Frame5)
		Me.Controls.Add(Me.chkPrimDia)
		Me.Controls.Add(Me.Frame3)
		Me.Controls.Add(Me.Frame2)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.cmdRelEsp)
		Me.Controls.Add(Me.cmdGeraCaged)
		Me.HelpContextID = 60301000
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(34, 94)
		Me.MaxButton = False
		Me.MDIChild = True
		Me.MinButton = False
		Me.MinimizeBox = False
		Me.Name = "f77Caged40Port768"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Operação"
		Me.Frame7.ResumeLayout(False)
		Me.Frame6.ResumeLayout(False)
		Me.Frame6.PerformLayout()
		Me.Frame5.ResumeLayout(False)
		Me.frmCAGED2.ResumeLayout(False)
		Me.Frame4.ResumeLayout(False)
		Me.Frame4.PerformLayout()
		CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Picture1.ResumeLayout(False)
		Me.Picture1.PerformLayout()
		Me.Frame3.ResumeLayout(False)
		Me.Frame2.ResumeLayout(False)
		Me.Frame1.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

#End Region

End Class
