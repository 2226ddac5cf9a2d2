Partial Friend Class f77ESOS2400BeneficiarioEntPubl
	Inherits VBLibrary.VB6Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f77ESOS2400BeneficiarioEntPubl))
		Me.Frame5 = New VBLibrary.VB6Frame()
		Me.opAlter_001 = New VBLibrary.VB6OptionButton()
		Me.opAlter_000 = New VBLibrary.VB6OptionButton()
		Me.frCompetencia = New VBLibrary.VB6Frame()
		Me.txeCompet = New VBLibrary.VB6MaskEdBox()
		Me.Label3 = New VBLibrary.VB6Label()
		Me.SSTab1 = New VBLibrary.VB6SSTab()
		Me.SSTab1_TabPage0 = New System.Windows.Forms.TabPage()
		Me.cmdGeraExclEvento = New VBLibrary.VB6CommandButton()
		Me.cmdDesmarcaTodos = New VBLibrary.VB6CommandButton()
		Me.cmdSelecionaTodos = New VBLibrary.VB6CommandButton()
		Me.cmdExcluiEvento = New VBLibrary.VB6CommandButton()
		Me.cmdDependentes = New VBLibrary.VB6CommandButton()
		Me.GridHeader = New VBLibrary.VB6MSFlexGrid()
		Me.SSTab1_TabPage1 = New System.Windows.Forms.TabPage()
		Me.Frame2 = New VBLibrary.VB6Frame()
		Me.frDtReferencia = New VBLibrary.VB6Frame()
		Me.txeDataReferencia = New VBLibrary.VB6MaskEdBox()
		Me.Label7 = New VBLibrary.VB6Label()
		Me.Label2 = New VBLibrary.VB6Label()
		Me.Frame4 = New VBLibrary.VB6Frame()
		Me.opRet_001 = New VBLibrary.VB6OptionButton()
		Me.opRet_000 = New VBLibrary.VB6OptionButton()
		Me.Frame6 = New VBLibrary.VB6Frame()
		Me.cmdAtualizacao = New VBLibrary.VB6CommandButton()
		Me.Label6 = New VBLibrary.VB6Label()
		Me.SSTab2 = New VBLibrary.VB6SSTab()
		Me.SSTab2_TabPage0 = New System.Windows.Forms.TabPage()
		Me.lstDados_000 = New VBLibrary.VB6CheckedListBox()
		Me.cmdTodSel_000 = New VBLibrary.VB6CommandButton()
		Me.cmdTodDes_000 = New VBLibrary.VB6CommandButton()
		Me.Label34 = New VBLibrary.VB6Label()
		Me.SSTab2_TabPage1 = New System.Windows.Forms.TabPage()
		Me.lstDados_001 = New VBLibrary.VB6CheckedListBox()
		Me.cmdTodSel_001 = New VBLibrary.VB6CommandButton()
		Me.cmdTodDes_001 = New VBLibrary.VB6CommandButton()
		Me.SSTab2_TabPage2 = New System.Windows.Forms.TabPage()
		Me.cmdTodDes_002 = New VBLibrary.VB6CommandButton()
		Me.cmdTodSel_002 = New VBLibrary.VB6CommandButton()
		Me.lstDados_002 = New VBLibrary.VB6CheckedListBox()
		Me.SSTab2_TabPage3 = New System.Windows.Forms.TabPage()
		Me.cmdTodDes_003 = New VBLibrary.VB6CommandButton()
		Me.cmdTodSel_003 = New VBLibrary.VB6CommandButton()
		Me.lstDados_003 = New VBLibrary.VB6CheckedListBox()
		Me.CRMATR1 = New CRSelMat80.CRMATR()
		Me.frGeracao = New VBLibrary.VB6Frame()
		Me.txcampo_004 = New VBLibrary.VB6TextBox()
		Me.txcampo_002 = New VBLibrary.VB6TextBox()
		Me.txcampo_003 = New VBLibrary.VB6TextBox()
		Me.txcampo_001 = New VBLibrary.VB6TextBox()
		Me.txcampo_000 = New VBLibrary.VB6TextBox()
		Me.Label13 = New VBLibrary.VB6Label()
		Me.Label12 = New VBLibrary.VB6Label()
		Me.Label5 = New VBLibrary.VB6Label()
		Me.Label4 = New VBLibrary.VB6Label()
		Me.Label8 = New VBLibrary.VB6Label()
		Me.Label1 = New VBLibrary.VB6Label()
		Me.Label11 = New VBLibrary.VB6Label()
		Me.Label80 = New VBLibrary.VB6Label()
		Me.Label79 = New VBLibrary.VB6Label()
		Me.Label9 = New VBLibrary.VB6Label()
		Me.Label10 = New VBLibrary.VB6Label()
		Me.picOk = New VBLibrary.VB6PictureBox()
		Me.cmdExportacao = New VBLibrary.VB6CommandButton()
		Me.lstLista = New VBLibrary.VB6ListBox()
		Me.CmdBusca = New VBLibrary.VB6CommandButton()
		Me.CRTBAR1 = New CRToolBar80.CRTBAR()
		Me.Picture1 = New VBLibrary.VB6PictureBox()
		Me.lblTitulo = New VBLibrary.VB6Label()
		Me.lblDescrTitulo = New VBLibrary.VB6Label()
		Me.lblTitLista = New VBLibrary.VB6Label()
		Me.Frame5.SuspendLayout
		Me.frCompetencia.SuspendLayout
		CType(Me.SSTab1,System.ComponentModel.ISupportInitialize).BeginInit
		Me.SSTab1.SuspendLayout
		Me.SSTab1_TabPage0.SuspendLayout
		CType(Me.GridHeader,System.ComponentModel.ISupportInitialize).BeginInit
		Me.SSTab1_TabPage1.SuspendLayout
		Me.Frame2.SuspendLayout
		Me.frDtReferencia.SuspendLayout
		Me.Frame4.SuspendLayout
		Me.Frame6.SuspendLayout
		CType(Me.SSTab2,System.ComponentModel.ISupportInitialize).BeginInit
		Me.SSTab2.SuspendLayout
		Me.SSTab2_TabPage0.SuspendLayout
		Me.SSTab2_TabPage1.SuspendLayout
		Me.SSTab2_TabPage2.SuspendLayout
		Me.SSTab2_TabPage3.SuspendLayout
		CType(Me.CRMATR1,System.ComponentModel.ISupportInitialize).BeginInit
		Me.frGeracao.SuspendLayout
		CType(Me.picOk,System.ComponentModel.ISupportInitialize).BeginInit
		CType(Me.CRTBAR1,System.ComponentModel.ISupportInitialize).BeginInit
		CType(Me.Picture1,System.ComponentModel.ISupportInitialize).BeginInit
		Me.Picture1.SuspendLayout
		Me.SuspendLayout
		'
		'Frame5
		'
		Me.Frame5.BackColor = System.Drawing.SystemColors.Control
		Me.Frame5.Controls.Add(Me.opAlter_001)
		Me.Frame5.Controls.Add(Me.opAlter_000)
		Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame5.Location = New System.Drawing.Point(8, 136)
		Me.Frame5.Name = "Frame5"
		Me.Frame5.Size = New System.Drawing.Size(177, 73)
		Me.Frame5.TabIndex = 13
		Me.Frame5.TabStop = false
		Me.Frame5.Text = "Selecione o Evento"
		'
		'opAlter_001
		'
		Me.opAlter_001.BackColor = System.Drawing.SystemColors.Control
		Me.opAlter_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.opAlter_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.opAlter_001.Location = New System.Drawing.Point(4, 48)
		Me.opAlter_001.Name = "opAlter_001"
		Me.opAlter_001.Size = New System.Drawing.Size(170, 16)
		Me.opAlter_001.TabIndex = 15
		Me.opAlter_001.TabStop = true
		Me.opAlter_001.Text = "S-2405 - Cad.Benef.-Alteração"
		Me.opAlter_001.UseVisualStyleBackColor = false
		'
		'opAlter_000
		'
		Me.opAlter_000.BackColor = System.Drawing.SystemColors.Control
		Me.opAlter_000.Checked = true
		Me.opAlter_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.opAlter_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.opAlter_000.Location = New System.Drawing.Point(4, 24)
		Me.opAlter_000.Name = "opAlter_000"
		Me.opAlter_000.Size = New System.Drawing.Size(168, 16)
		Me.opAlter_000.TabIndex = 14
		Me.opAlter_000.TabStop = true
		Me.opAlter_000.Text = "S-2400 - Cad.Benef.-Início"
		Me.opAlter_000.UseVisualStyleBackColor = false
		'
		'frCompetencia
		'
		Me.frCompetencia.BackColor = System.Drawing.SystemColors.Control
		Me.frCompetencia.Controls.Add(Me.txeCompet)
		Me.frCompetencia.Controls.Add(Me.Label3)
		Me.frCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.frCompetencia.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frCompetencia.Location = New System.Drawing.Point(8, 88)
		Me.frCompetencia.Name = "frCompetencia"
		Me.frCompetencia.Size = New System.Drawing.Size(177, 41)
		Me.frCompetencia.TabIndex = 10
		Me.frCompetencia.TabStop = false
		'
		'txeCompet
		'
		Me.txeCompet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.txeCompet.HidePromptOnLeave = true
		Me.txeCompet.Location = New System.Drawing.Point(92, 16)
		Me.txeCompet.Mask = "####\/##"
		Me.txeCompet.Name = "txeCompet"
		Me.txeCompet.ResetOnPrompt = false
		Me.txeCompet.ResetOnSpace = false
		Me.txeCompet.Size = New System.Drawing.Size(65, 20)
		Me.txeCompet.TabIndex = 11
		Me.txeCompet.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		'
		'Label3
		'
		Me.Label3.AutoSize = true
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(16, 16)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(69, 13)
		Me.Label3.TabIndex = 12
		Me.Label3.Text = "Competência"
		'
		'SSTab1
		'
		Me.SSTab1.Controls.Add(Me.SSTab1_TabPage0)
		Me.SSTab1.Controls.Add(Me.SSTab1_TabPage1)
		Me.SSTab1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.SSTab1.ItemSize = New System.Drawing.Size(62, 20)
		Me.SSTab1.Location = New System.Drawing.Point(192, 84)
		Me.SSTab1.Multiline = true
		Me.SSTab1.Name = "SSTab1"
		Me.SSTab1.SelectedIndex = 0
		Me.SSTab1.ShowToolTips = true
		Me.SSTab1.Size = New System.Drawing.Size(761, 517)
		Me.SSTab1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
		Me.SSTab1.Tab = CType(1,Short)
		Me.SSTab1.TabCaptionAlignment = System.Drawing.StringAlignment.Center
		Me.SSTab1.TabIndex = 8
		Me.SSTab1.TabMaxWidth = 0!
		'
		'SSTab1_TabPage0
		'
		Me.SSTab1_TabPage0.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab1_TabPage0.Controls.Add(Me.cmdGeraExclEvento)
		Me.SSTab1_TabPage0.Controls.Add(Me.cmdDesmarcaTodos)
		Me.SSTab1_TabPage0.Controls.Add(Me.cmdSelecionaTodos)
		Me.SSTab1_TabPage0.Controls.Add(Me.cmdExcluiEvento)
		Me.SSTab1_TabPage0.Controls.Add(Me.cmdDependentes)
		Me.SSTab1_TabPage0.Controls.Add(Me.GridHeader)
		Me.SSTab1_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.SSTab1_TabPage0.Location = New System.Drawing.Point(4, 24)
		Me.SSTab1_TabPage0.Name = "SSTab1_TabPage0"
		Me.SSTab1_TabPage0.Size = New System.Drawing.Size(753, 489)
		Me.SSTab1_TabPage0.TabIndex = 0
		Me.SSTab1_TabPage0.Text = "Evento"
		'
		'cmdGeraExclEvento
		'
		Me.cmdGeraExclEvento.BackColor = System.Drawing.SystemColors.Control
		Me.cmdGeraExclEvento.Enabled = false
		Me.cmdGeraExclEvento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.cmdGeraExclEvento.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdGeraExclEvento.Location = New System.Drawing.Point(368, 468)
		Me.cmdGeraExclEvento.Name = "cmdGeraExclEvento"
		Me.cmdGeraExclEvento.Size = New System.Drawing.Size(117, 21)
		Me.cmdGeraExclEvento.TabIndex = 51
		Me.cmdGeraExclEvento.Text = "Gera Evento Exclusão"
		Me.cmdGeraExclEvento.UseVisualStyleBackColor = false
		'
		'cmdDesmarcaTodos
		'
		Me.cmdDesmarcaTodos.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDesmarcaTodos.Enabled = false
		Me.cmdDesmarcaTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.cmdDesmarcaTodos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDesmarcaTodos.Location = New System.Drawing.Point(248, 468)
		Me.cmdDesmarcaTodos.Name = "cmdDesmarcaTodos"
		Me.cmdDesmarcaTodos.Size = New System.Drawing.Size(117, 21)
		Me.cmdDesmarcaTodos.TabIndex = 50
		Me.cmdDesmarcaTodos.Text = "Desmarca Todos"
		Me.cmdDesmarcaTodos.UseVisualStyleBackColor = false
		'
		'cmdSelecionaTodos
		'
		Me.cmdSelecionaTodos.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSelecionaTodos.Enabled = false
		Me.cmdSelecionaTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.cmdSelecionaTodos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSelecionaTodos.Location = New System.Drawing.Point(128, 468)
		Me.cmdSelecionaTodos.Name = "cmdSelecionaTodos"
		Me.cmdSelecionaTodos.Size = New System.Drawing.Size(117, 21)
		Me.cmdSelecionaTodos.TabIndex = 49
		Me.cmdSelecionaTodos.Text = "Seleciona Todos"
		Me.cmdSelecionaTodos.UseVisualStyleBackColor = false
		'
		'cmdExcluiEvento
		'
		Me.cmdExcluiEvento.BackColor = System.Drawing.SystemColors.Control
		Me.cmdExcluiEvento.Enabled = false
		Me.cmdExcluiEvento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.cmdExcluiEvento.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdExcluiEvento.Location = New System.Drawing.Point(8, 468)
		Me.cmdExcluiEvento.Name = "cmdExcluiEvento"
		Me.cmdExcluiEvento.Size = New System.Drawing.Size(117, 21)
		Me.cmdExcluiEvento.TabIndex = 48
		Me.cmdExcluiEvento.Text = "Exclusão Eventos"
		Me.cmdExcluiEvento.UseVisualStyleBackColor = false
		'
		'cmdDependentes
		'
		Me.cmdDependentes.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDependentes.Enabled = false
		Me.cmdDependentes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.cmdDependentes.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDependentes.Location = New System.Drawing.Point(576, 468)
		Me.cmdDependentes.Name = "cmdDependentes"
		Me.cmdDependentes.Size = New System.Drawing.Size(176, 21)
		Me.cmdDependentes.TabIndex = 46
		Me.cmdDependentes.Text = "Dependentes"
		Me.cmdDependentes.UseVisualStyleBackColor = false
		'
		'GridHeader
		'
		Me.GridHeader.AllowBigSelection = false
		Me.GridHeader.Appearance = VBLibrary.MSFlexGridLib.AppearanceSettings.Flat
		Me.GridHeader.BackColorBkg = System.Drawing.Color.Empty
		Me.GridHeader.BackColorFixed = System.Drawing.Color.Empty
		Me.GridHeader.BackColorSel = System.Drawing.Color.Empty
		Me.GridHeader.BorderStyle = VBLibrary.MSFlexGridLib.BorderStyleSettings.None
		Me.GridHeader.Cols = 34
		Me.GridHeader.FixedCols = 0
		Me.GridHeader.FocusRect = VBLibrary.MSFlexGridLib.FocusRectSettings.None
		Me.GridHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.GridHeader.ForeColorFixed = System.Drawing.Color.Empty
		Me.GridHeader.ForeColorSel = System.Drawing.Color.Empty
		Me.GridHeader.FormatString = Nothing
		Me.GridHeader.GridColor = System.Drawing.Color.Empty
		Me.GridHeader.GridColorFixed = System.Drawing.Color.Empty
		Me.GridHeader.GridLines = VBLibrary.MSFlexGridLib.GridLineSettings.None
		Me.GridHeader.GridLinesFixed = VBLibrary.MSFlexGridLib.GridLineSettings.None
		Me.GridHeader.GridLineWidth = CType(0,Short)
		Me.GridHeader.HighLight = VBLibrary.MSFlexGridLib.HighLightSettings.Never
		Me.GridHeader.Location = New System.Drawing.Point(8, 12)
		Me.GridHeader.Name = "GridHeader"
		Me.GridHeader.Redraw = false
		Me.GridHeader.SelectionMode = VBLibrary.MSFlexGridLib.SelectionModeSettings.FlexSelectionByRow
		Me.GridHeader.Size = New System.Drawing.Size(745, 453)
		Me.GridHeader.TabIndex = 9
		Me.ToolTip1.SetToolTip(Me.GridHeader, "F4 - Exporta conteúdo para Excel")
		'
		'SSTab1_TabPage1
		'
		Me.SSTab1_TabPage1.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab1_TabPage1.Controls.Add(Me.Frame2)
		Me.SSTab1_TabPage1.Controls.Add(Me.frGeracao)
		Me.SSTab1_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.SSTab1_TabPage1.Location = New System.Drawing.Point(4, 24)
		Me.SSTab1_TabPage1.Name = "SSTab1_TabPage1"
		Me.SSTab1_TabPage1.Size = New System.Drawing.Size(753, 489)
		Me.SSTab1_TabPage1.TabIndex = 1
		Me.SSTab1_TabPage1.Text = "Edição/Geração Evento"
		'
		'Frame2
		'
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Controls.Add(Me.frDtReferencia)
		Me.Frame2.Controls.Add(Me.Frame4)
		Me.Frame2.Controls.Add(Me.Frame6)
		Me.Frame2.Controls.Add(Me.SSTab2)
		Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(8, 204)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.Size = New System.Drawing.Size(741, 281)
		Me.Frame2.TabIndex = 28
		Me.Frame2.TabStop = false
		Me.Frame2.Text = "Filtros/Geração do Evento"
		'
		'frDtReferencia
		'
		Me.frDtReferencia.BackColor = System.Drawing.SystemColors.Control
		Me.frDtReferencia.Controls.Add(Me.txeDataReferencia)
		Me.frDtReferencia.Controls.Add(Me.Label7)
		Me.frDtReferencia.Controls.Add(Me.Label2)
		Me.frDtReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.frDtReferencia.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frDtReferencia.Location = New System.Drawing.Point(552, 20)
		Me.frDtReferencia.Name = "frDtReferencia"
		Me.frDtReferencia.Size = New System.Drawing.Size(181, 97)
		Me.frDtReferencia.TabIndex = 61
		Me.frDtReferencia.TabStop = false
		Me.frDtReferencia.Text = "Data de Referência do Processo"
		'
		'txeDataReferencia
		'
		Me.txeDataReferencia.AllowPromptAsInput = false
		Me.txeDataReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.txeDataReferencia.HidePromptOnLeave = true
		Me.txeDataReferencia.Location = New System.Drawing.Point(92, 24)
		Me.txeDataReferencia.Mask = "##/##/####"
		Me.txeDataReferencia.Name = "txeDataReferencia"
		Me.txeDataReferencia.ResetOnPrompt = false
		Me.txeDataReferencia.ResetOnSpace = false
		Me.txeDataReferencia.Size = New System.Drawing.Size(77, 20)
		Me.txeDataReferencia.TabIndex = 62
		Me.txeDataReferencia.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		'
		'Label7
		'
		Me.Label7.AutoSize = true
		Me.Label7.BackColor = System.Drawing.SystemColors.Control
		Me.Label7.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label7.Location = New System.Drawing.Point(8, 24)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(85, 13)
		Me.Label7.TabIndex = 64
		Me.Label7.Text = "Data Referência"
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(8, 52)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(170, 39)
		Me.Label2.TabIndex = 63
		Me.Label2.Text = "Data base para cálculo das dependência de IRRF dos dependentes."
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'Frame4
		'
		Me.Frame4.BackColor = System.Drawing.SystemColors.Control
		Me.Frame4.Controls.Add(Me.opRet_001)
		Me.Frame4.Controls.Add(Me.opRet_000)
		Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame4.Location = New System.Drawing.Point(552, 128)
		Me.Frame4.Name = "Frame4"
		Me.Frame4.Size = New System.Drawing.Size(177, 37)
		Me.Frame4.TabIndex = 56
		Me.Frame4.TabStop = false
		Me.Frame4.Text = "Retificação"
		'
		'opRet_001
		'
		Me.opRet_001.BackColor = System.Drawing.SystemColors.Control
		Me.opRet_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.opRet_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.opRet_001.Location = New System.Drawing.Point(100, 16)
		Me.opRet_001.Name = "opRet_001"
		Me.opRet_001.Size = New System.Drawing.Size(47, 17)
		Me.opRet_001.TabIndex = 58
		Me.opRet_001.TabStop = true
		Me.opRet_001.Text = "Sim"
		Me.opRet_001.UseVisualStyleBackColor = false
		'
		'opRet_000
		'
		Me.opRet_000.BackColor = System.Drawing.SystemColors.Control
		Me.opRet_000.Checked = true
		Me.opRet_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.opRet_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.opRet_000.Location = New System.Drawing.Point(36, 16)
		Me.opRet_000.Name = "opRet_000"
		Me.opRet_000.Size = New System.Drawing.Size(48, 17)
		Me.opRet_000.TabIndex = 57
		Me.opRet_000.TabStop = true
		Me.opRet_000.Text = "Não"
		Me.opRet_000.UseVisualStyleBackColor = false
		'
		'Frame6
		'
		Me.Frame6.BackColor = System.Drawing.SystemColors.Control
		Me.Frame6.Controls.Add(Me.cmdAtualizacao)
		Me.Frame6.Controls.Add(Me.Label6)
		Me.Frame6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame6.Location = New System.Drawing.Point(552, 176)
		Me.Frame6.Name = "Frame6"
		Me.Frame6.Size = New System.Drawing.Size(181, 89)
		Me.Frame6.TabIndex = 44
		Me.Frame6.TabStop = false
		'
		'cmdAtualizacao
		'
		Me.cmdAtualizacao.BackColor = System.Drawing.SystemColors.Control
		Me.cmdAtualizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.cmdAtualizacao.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdAtualizacao.Location = New System.Drawing.Point(8, 20)
		Me.cmdAtualizacao.Name = "cmdAtualizacao"
		Me.cmdAtualizacao.Size = New System.Drawing.Size(164, 21)
		Me.cmdAtualizacao.TabIndex = 47
		Me.cmdAtualizacao.Text = "Geração dos Eventos"
		Me.ToolTip1.SetToolTip(Me.cmdAtualizacao, "Os três tipos de alteração são geradas ao mesmo tempo, somente a exportação deve " &
        "ser executada em passos distintor.")
		Me.cmdAtualizacao.UseVisualStyleBackColor = false
		'
		'Label6
		'
		Me.Label6.BackColor = System.Drawing.SystemColors.Control
		Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label6.Location = New System.Drawing.Point(8, 52)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(166, 26)
		Me.Label6.TabIndex = 45
		Me.Label6.Text = "Os 2 tipos de eventos são geradas ao mesmo tempo."
		Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'SSTab2
		'
		Me.SSTab2.Controls.Add(Me.SSTab2_TabPage0)
		Me.SSTab2.Controls.Add(Me.SSTab2_TabPage1)
		Me.SSTab2.Controls.Add(Me.SSTab2_TabPage2)
		Me.SSTab2.Controls.Add(Me.SSTab2_TabPage3)
		Me.SSTab2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.SSTab2.ItemSize = New System.Drawing.Size(62, 20)
		Me.SSTab2.Location = New System.Drawing.Point(12, 24)
		Me.SSTab2.Multiline = true
		Me.SSTab2.Name = "SSTab2"
		Me.SSTab2.SelectedIndex = 0
		Me.SSTab2.ShowToolTips = true
		Me.SSTab2.Size = New System.Drawing.Size(533, 241)
		Me.SSTab2.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
		Me.SSTab2.Tab = CType(3,Short)
		Me.SSTab2.TabCaptionAlignment = System.Drawing.StringAlignment.Center
		Me.SSTab2.TabIndex = 29
		Me.SSTab2.TabMaxWidth = 0!
		'
		'SSTab2_TabPage0
		'
		Me.SSTab2_TabPage0.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab2_TabPage0.Controls.Add(Me.lstDados_000)
		Me.SSTab2_TabPage0.Controls.Add(Me.cmdTodSel_000)
		Me.SSTab2_TabPage0.Controls.Add(Me.cmdTodDes_000)
		Me.SSTab2_TabPage0.Controls.Add(Me.Label34)
		Me.SSTab2_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.SSTab2_TabPage0.Location = New System.Drawing.Point(4, 24)
		Me.SSTab2_TabPage0.Name = "SSTab2_TabPage0"
		Me.SSTab2_TabPage0.Size = New System.Drawing.Size(525, 213)
		Me.SSTab2_TabPage0.TabIndex = 0
		Me.SSTab2_TabPage0.Text = "Filial"
		'
		'lstDados_000
		'
		Me.lstDados_000.CheckOnClick = true
		Me.lstDados_000.Font = New System.Drawing.Font("Courier New", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lstDados_000.Location = New System.Drawing.Point(12, 16)
		Me.lstDados_000.Name = "lstDados_000"
		Me.lstDados_000.Size = New System.Drawing.Size(509, 148)
		Me.lstDados_000.TabIndex = 32
		'
		'cmdTodSel_000
		'
		Me.cmdTodSel_000.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTodSel_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.cmdTodSel_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTodSel_000.Location = New System.Drawing.Point(421, 189)
		Me.cmdTodSel_000.Name = "cmdTodSel_000"
		Me.cmdTodSel_000.Size = New System.Drawing.Size(100, 21)
		Me.cmdTodSel_000.TabIndex = 31
		Me.cmdTodSel_000.Text = "&Seleciona Todos"
		Me.cmdTodSel_000.UseVisualStyleBackColor = false
		'
		'cmdTodDes_000
		'
		Me.cmdTodDes_000.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTodDes_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.cmdTodDes_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTodDes_000.Location = New System.Drawing.Point(314, 189)
		Me.cmdTodDes_000.Name = "cmdTodDes_000"
		Me.cmdTodDes_000.Size = New System.Drawing.Size(100, 21)
		Me.cmdTodDes_000.TabIndex = 30
		Me.cmdTodDes_000.Text = "&Desmarca Todos"
		Me.cmdTodDes_000.UseVisualStyleBackColor = false
		'
		'Label34
		'
		Me.Label34.BackColor = System.Drawing.SystemColors.Control
		Me.Label34.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Label34.ForeColor = System.Drawing.Color.Blue
		Me.Label34.Location = New System.Drawing.Point(9, 173)
		Me.Label34.Name = "Label34"
		Me.Label34.Size = New System.Drawing.Size(287, 34)
		Me.Label34.TabIndex = 43
		Me.Label34.Text = "Utilize filtros somente se for necessário diminuir o universo de abrangência, o p" &
    "adrão é processar toda empresa."
		'
		'SSTab2_TabPage1
		'
		Me.SSTab2_TabPage1.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab2_TabPage1.Controls.Add(Me.lstDados_001)
		Me.SSTab2_TabPage1.Controls.Add(Me.cmdTodSel_001)
		Me.SSTab2_TabPage1.Controls.Add(Me.cmdTodDes_001)
		Me.SSTab2_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.SSTab2_TabPage1.Location = New System.Drawing.Point(4, 24)
		Me.SSTab2_TabPage1.Name = "SSTab2_TabPage1"
		Me.SSTab2_TabPage1.Size = New System.Drawing.Size(525, 213)
		Me.SSTab2_TabPage1.TabIndex = 1
		Me.SSTab2_TabPage1.Text = "Lotação"
		'
		'lstDados_001
		'
		Me.lstDados_001.CheckOnClick = true
		Me.lstDados_001.Font = New System.Drawing.Font("Courier New", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lstDados_001.Location = New System.Drawing.Point(12, 16)
		Me.lstDados_001.Name = "lstDados_001"
		Me.lstDados_001.Size = New System.Drawing.Size(509, 148)
		Me.lstDados_001.TabIndex = 35
		'
		'cmdTodSel_001
		'
		Me.cmdTodSel_001.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTodSel_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.cmdTodSel_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTodSel_001.Location = New System.Drawing.Point(421, 189)
		Me.cmdTodSel_001.Name = "cmdTodSel_001"
		Me.cmdTodSel_001.Size = New System.Drawing.Size(100, 21)
		Me.cmdTodSel_001.TabIndex = 34
		Me.cmdTodSel_001.Text = "&Seleciona Todos"
		Me.cmdTodSel_001.UseVisualStyleBackColor = false
		'
		'cmdTodDes_001
		'
		Me.cmdTodDes_001.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTodDes_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.cmdTodDes_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTodDes_001.Location = New System.Drawing.Point(314, 189)
		Me.cmdTodDes_001.Name = "cmdTodDes_001"
		Me.cmdTodDes_001.Size = New System.Drawing.Size(100, 21)
		Me.cmdTodDes_001.TabIndex = 33
		Me.cmdTodDes_001.Text = "&Desmarca Todos"
		Me.cmdTodDes_001.UseVisualStyleBackColor = false
		'
		'SSTab2_TabPage2
		'
		Me.SSTab2_TabPage2.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab2_TabPage2.Controls.Add(Me.cmdTodDes_002)
		Me.SSTab2_TabPage2.Controls.Add(Me.cmdTodSel_002)
		Me.SSTab2_TabPage2.Controls.Add(Me.lstDados_002)
		Me.SSTab2_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.SSTab2_TabPage2.Location = New System.Drawing.Point(4, 24)
		Me.SSTab2_TabPage2.Name = "SSTab2_TabPage2"
		Me.SSTab2_TabPage2.Size = New System.Drawing.Size(525, 213)
		Me.SSTab2_TabPage2.TabIndex = 2
		Me.SSTab2_TabPage2.Text = "Tipo de Pessoa"
		'
		'cmdTodDes_002
		'
		Me.cmdTodDes_002.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTodDes_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.cmdTodDes_002.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTodDes_002.Location = New System.Drawing.Point(314, 189)
		Me.cmdTodDes_002.Name = "cmdTodDes_002"
		Me.cmdTodDes_002.Size = New System.Drawing.Size(100, 21)
		Me.cmdTodDes_002.TabIndex = 38
		Me.cmdTodDes_002.Text = "&Desmarca Todos"
		Me.cmdTodDes_002.UseVisualStyleBackColor = false
		'
		'cmdTodSel_002
		'
		Me.cmdTodSel_002.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTodSel_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.cmdTodSel_002.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTodSel_002.Location = New System.Drawing.Point(421, 189)
		Me.cmdTodSel_002.Name = "cmdTodSel_002"
		Me.cmdTodSel_002.Size = New System.Drawing.Size(100, 21)
		Me.cmdTodSel_002.TabIndex = 37
		Me.cmdTodSel_002.Text = "&Seleciona Todos"
		Me.cmdTodSel_002.UseVisualStyleBackColor = false
		'
		'lstDados_002
		'
		Me.lstDados_002.CheckOnClick = true
		Me.lstDados_002.Font = New System.Drawing.Font("Courier New", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lstDados_002.Location = New System.Drawing.Point(12, 16)
		Me.lstDados_002.Name = "lstDados_002"
		Me.lstDados_002.Size = New System.Drawing.Size(509, 148)
		Me.lstDados_002.TabIndex = 36
		'
		'SSTab2_TabPage3
		'
		Me.SSTab2_TabPage3.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab2_TabPage3.Controls.Add(Me.cmdTodDes_003)
		Me.SSTab2_TabPage3.Controls.Add(Me.cmdTodSel_003)
		Me.SSTab2_TabPage3.Controls.Add(Me.lstDados_003)
		Me.SSTab2_TabPage3.Controls.Add(Me.CRMATR1)
		Me.SSTab2_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.SSTab2_TabPage3.Location = New System.Drawing.Point(4, 24)
		Me.SSTab2_TabPage3.Name = "SSTab2_TabPage3"
		Me.SSTab2_TabPage3.Size = New System.Drawing.Size(525, 213)
		Me.SSTab2_TabPage3.TabIndex = 3
		Me.SSTab2_TabPage3.Text = "Colaborador Específico"
		'
		'cmdTodDes_003
		'
		Me.cmdTodDes_003.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTodDes_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.cmdTodDes_003.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTodDes_003.Location = New System.Drawing.Point(314, 189)
		Me.cmdTodDes_003.Name = "cmdTodDes_003"
		Me.cmdTodDes_003.Size = New System.Drawing.Size(100, 21)
		Me.cmdTodDes_003.TabIndex = 41
		Me.cmdTodDes_003.Text = "&Desmarca Todos"
		Me.cmdTodDes_003.UseVisualStyleBackColor = false
		'
		'cmdTodSel_003
		'
		Me.cmdTodSel_003.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTodSel_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.cmdTodSel_003.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTodSel_003.Location = New System.Drawing.Point(421, 189)
		Me.cmdTodSel_003.Name = "cmdTodSel_003"
		Me.cmdTodSel_003.Size = New System.Drawing.Size(100, 21)
		Me.cmdTodSel_003.TabIndex = 40
		Me.cmdTodSel_003.Text = "&Seleciona Todos"
		Me.cmdTodSel_003.UseVisualStyleBackColor = false
		'
		'lstDados_003
		'
		Me.lstDados_003.CheckOnClick = true
		Me.lstDados_003.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lstDados_003.Location = New System.Drawing.Point(12, 84)
		Me.lstDados_003.Name = "lstDados_003"
		Me.lstDados_003.Size = New System.Drawing.Size(509, 79)
		Me.lstDados_003.TabIndex = 39
		'
		'CRMATR1
		'
		Me.CRMATR1.BackColor = System.Drawing.SystemColors.Control
		Me.CRMATR1.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.CRMATR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.CRMATR1.Location = New System.Drawing.Point(12, 4)
		Me.CRMATR1.MaximumSize = New System.Drawing.Size(694, 98)
		Me.CRMATR1.MinimumSize = New System.Drawing.Size(414, 76)
		Me.CRMATR1.Name = "CRMATR1"
		Me.CRMATR1.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.Pixel
		Me.CRMATR1.Size = New System.Drawing.Size(510, 76)
		Me.CRMATR1.TabIndex = 42
		'
		'frGeracao
		'
		Me.frGeracao.BackColor = System.Drawing.SystemColors.Control
		Me.frGeracao.Controls.Add(Me.txcampo_004)
		Me.frGeracao.Controls.Add(Me.txcampo_002)
		Me.frGeracao.Controls.Add(Me.txcampo_003)
		Me.frGeracao.Controls.Add(Me.txcampo_001)
		Me.frGeracao.Controls.Add(Me.txcampo_000)
		Me.frGeracao.Controls.Add(Me.Label13)
		Me.frGeracao.Controls.Add(Me.Label12)
		Me.frGeracao.Controls.Add(Me.Label5)
		Me.frGeracao.Controls.Add(Me.Label4)
		Me.frGeracao.Controls.Add(Me.Label8)
		Me.frGeracao.Controls.Add(Me.Label1)
		Me.frGeracao.Controls.Add(Me.Label11)
		Me.frGeracao.Controls.Add(Me.Label80)
		Me.frGeracao.Controls.Add(Me.Label79)
		Me.frGeracao.Controls.Add(Me.Label9)
		Me.frGeracao.Controls.Add(Me.Label10)
		Me.frGeracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.frGeracao.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frGeracao.Location = New System.Drawing.Point(8, 8)
		Me.frGeracao.Name = "frGeracao"
		Me.frGeracao.Size = New System.Drawing.Size(741, 185)
		Me.frGeracao.TabIndex = 16
		Me.frGeracao.TabStop = false
		Me.frGeracao.Text = "Edição do Evento"
		'
		'txcampo_004
		'
		Me.txcampo_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.txcampo_004.Location = New System.Drawing.Point(432, 156)
		Me.txcampo_004.Name = "txcampo_004"
		Me.txcampo_004.Size = New System.Drawing.Size(281, 20)
		Me.txcampo_004.TabIndex = 59
		'
		'txcampo_002
		'
		Me.txcampo_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.txcampo_002.Location = New System.Drawing.Point(12, 156)
		Me.txcampo_002.Name = "txcampo_002"
		Me.txcampo_002.Size = New System.Drawing.Size(235, 20)
		Me.txcampo_002.TabIndex = 20
		'
		'txcampo_003
		'
		Me.txcampo_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.txcampo_003.Location = New System.Drawing.Point(12, 116)
		Me.txcampo_003.Name = "txcampo_003"
		Me.txcampo_003.Size = New System.Drawing.Size(36, 20)
		Me.txcampo_003.TabIndex = 19
		'
		'txcampo_001
		'
		Me.txcampo_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.txcampo_001.Location = New System.Drawing.Point(12, 76)
		Me.txcampo_001.Name = "txcampo_001"
		Me.txcampo_001.Size = New System.Drawing.Size(36, 20)
		Me.txcampo_001.TabIndex = 18
		'
		'txcampo_000
		'
		Me.txcampo_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.txcampo_000.Location = New System.Drawing.Point(12, 36)
		Me.txcampo_000.Name = "txcampo_000"
		Me.txcampo_000.Size = New System.Drawing.Size(36, 20)
		Me.txcampo_000.TabIndex = 17
		'
		'Label13
		'
		Me.Label13.AutoSize = true
		Me.Label13.BackColor = System.Drawing.SystemColors.Control
		Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label13.Location = New System.Drawing.Point(432, 142)
		Me.Label13.Name = "Label13"
		Me.Label13.Size = New System.Drawing.Size(105, 13)
		Me.Label13.TabIndex = 60
		Me.Label13.Text = "Nro. Recibo Retorno"
		'
		'Label12
		'
		Me.Label12.BackColor = System.Drawing.SystemColors.Control
		Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label12.Location = New System.Drawing.Point(484, 72)
		Me.Label12.Name = "Label12"
		Me.Label12.Size = New System.Drawing.Size(133, 13)
		Me.Label12.TabIndex = 55
		Me.Label12.Text = "Tempo Decorrido: "
		Me.Label12.Visible = false
		'
		'Label5
		'
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(484, 48)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(133, 13)
		Me.Label5.TabIndex = 54
		Me.Label5.Text = "Tempo Final: "
		Me.Label5.Visible = false
		'
		'Label4
		'
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(484, 24)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(133, 13)
		Me.Label4.TabIndex = 53
		Me.Label4.Text = "Tempo Inicial: "
		Me.Label4.Visible = false
		'
		'Label8
		'
		Me.Label8.AutoSize = true
		Me.Label8.BackColor = System.Drawing.SystemColors.Control
		Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label8.Location = New System.Drawing.Point(12, 141)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(102, 13)
		Me.Label8.TabIndex = 27
		Me.Label8.Text = "Nro. Recibo Original"
		'
		'Label1
		'
		Me.Label1.AutoSize = true
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(56, 120)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(71, 13)
		Me.Label1.TabIndex = 26
		Me.Label1.Text = "(1-Não 2-Sim)"
		'
		'Label11
		'
		Me.Label11.AutoSize = true
		Me.Label11.BackColor = System.Drawing.SystemColors.Control
		Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label11.Location = New System.Drawing.Point(12, 100)
		Me.Label11.Name = "Label11"
		Me.Label11.Size = New System.Drawing.Size(82, 13)
		Me.Label11.TabIndex = 25
		Me.Label11.Text = "Ind. Retificação"
		'
		'Label80
		'
		Me.Label80.AutoSize = true
		Me.Label80.BackColor = System.Drawing.SystemColors.Control
		Me.Label80.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Label80.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label80.Location = New System.Drawing.Point(56, 80)
		Me.Label80.Name = "Label80"
		Me.Label80.Size = New System.Drawing.Size(77, 13)
		Me.Label80.TabIndex = 24
		Me.Label80.Text = "(S-Sim N-Não )"
		'
		'Label79
		'
		Me.Label79.AutoSize = true
		Me.Label79.BackColor = System.Drawing.SystemColors.Control
		Me.Label79.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Label79.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label79.Location = New System.Drawing.Point(56, 40)
		Me.Label79.Name = "Label79"
		Me.Label79.Size = New System.Drawing.Size(77, 13)
		Me.Label79.TabIndex = 23
		Me.Label79.Text = "(S-Sim N-Não )"
		'
		'Label9
		'
		Me.Label9.AutoSize = true
		Me.Label9.BackColor = System.Drawing.SystemColors.Control
		Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label9.Location = New System.Drawing.Point(12, 21)
		Me.Label9.Name = "Label9"
		Me.Label9.Size = New System.Drawing.Size(103, 13)
		Me.Label9.TabIndex = 22
		Me.Label9.Text = "Seleção Exportação"
		'
		'Label10
		'
		Me.Label10.AutoSize = true
		Me.Label10.BackColor = System.Drawing.SystemColors.Control
		Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label10.Location = New System.Drawing.Point(12, 61)
		Me.Label10.Name = "Label10"
		Me.Label10.Size = New System.Drawing.Size(107, 13)
		Me.Label10.TabIndex = 21
		Me.Label10.Text = "Exportação Efetuada"
		'
		'picOk
		'
		Me.picOk.Appearance = VBLibrary.VB6AppearanceConstants.[Flat]
		Me.picOk.BackColor = System.Drawing.SystemColors.Window
		Me.picOk.BackgroundImage = CType(resources.GetObject("picOk.BackgroundImage"),System.Drawing.Image)
		Me.picOk.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
		Me.picOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.picOk.ForeColor = System.Drawing.SystemColors.WindowText
		Me.picOk.Location = New System.Drawing.Point(0, 70)
		Me.picOk.Name = "picOk"
		Me.picOk.Size = New System.Drawing.Size(25, 17)
		Me.picOk.TabIndex = 52
		Me.picOk.Visible = false
		'
		'cmdExportacao
		'
		Me.cmdExportacao.BackColor = System.Drawing.SystemColors.Control
		Me.cmdExportacao.Enabled = false
		Me.cmdExportacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.cmdExportacao.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdExportacao.Location = New System.Drawing.Point(8, 580)
		Me.cmdExportacao.Name = "cmdExportacao"
		Me.cmdExportacao.Size = New System.Drawing.Size(176, 21)
		Me.cmdExportacao.TabIndex = 6
		Me.cmdExportacao.Text = "Envio Evento Ambiente eSocial"
		Me.cmdExportacao.UseVisualStyleBackColor = false
		'
		'lstLista
		'
		Me.lstLista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lstLista.Location = New System.Drawing.Point(8, 236)
		Me.lstLista.Name = "lstLista"
		Me.lstLista.Size = New System.Drawing.Size(177, 329)
		Me.lstLista.TabIndex = 5
		'
		'CmdBusca
		'
		Me.CmdBusca.BackColor = System.Drawing.SystemColors.Control
		Me.CmdBusca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.CmdBusca.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdBusca.Location = New System.Drawing.Point(867, 56)
		Me.CmdBusca.Name = "CmdBusca"
		Me.CmdBusca.Size = New System.Drawing.Size(81, 21)
		Me.CmdBusca.TabIndex = 4
		Me.CmdBusca.Text = "Busca"
		Me.CmdBusca.UseVisualStyleBackColor = false
		Me.CmdBusca.Visible = false
		'
		'CRTBAR1
		'
		Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
		Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.CRTBAR1.Location = New System.Drawing.Point(0, 48)
		Me.CRTBAR1.Name = "CRTBAR1"
		Me.CRTBAR1.Size = New System.Drawing.Size(507, 39)
		Me.CRTBAR1.TabIndex = 3
		'
		'Picture1
		'
		Me.Picture1.BackColor = System.Drawing.SystemColors.Window
		Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
		Me.Picture1.Controls.Add(Me.lblTitulo)
		Me.Picture1.Controls.Add(Me.lblDescrTitulo)
		Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
		Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Picture1.Location = New System.Drawing.Point(0, 0)
		Me.Picture1.Name = "Picture1"
		Me.Picture1.Size = New System.Drawing.Size(961, 49)
		Me.Picture1.TabIndex = 0
		'
		'lblTitulo
		'
		Me.lblTitulo.AutoSize = true
		Me.lblTitulo.BackColor = System.Drawing.SystemColors.Control
		Me.lblTitulo.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.lblTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lblTitulo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTitulo.Location = New System.Drawing.Point(8, 4)
		Me.lblTitulo.Name = "lblTitulo"
		Me.lblTitulo.Size = New System.Drawing.Size(445, 13)
		Me.lblTitulo.TabIndex = 1
		Me.lblTitulo.Text = "S-2400 S-2405 Cadastro de Beneficiários - Início/Alteração  - Entes Públicos"
		'
		'lblDescrTitulo
		'
		Me.lblDescrTitulo.BackColor = System.Drawing.SystemColors.Control
		Me.lblDescrTitulo.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.lblDescrTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lblDescrTitulo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDescrTitulo.Location = New System.Drawing.Point(32, 24)
		Me.lblDescrTitulo.Name = "lblDescrTitulo"
		Me.lblDescrTitulo.Size = New System.Drawing.Size(603, 21)
		Me.lblDescrTitulo.TabIndex = 2
		Me.lblDescrTitulo.Text = "Rotina de geração das ocorrência de início e alteração do cadastro de beneficiári" &
    "os."
		'
		'lblTitLista
		'
		Me.lblTitLista.AutoSize = true
		Me.lblTitLista.BackColor = System.Drawing.SystemColors.Control
		Me.lblTitLista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lblTitLista.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTitLista.Location = New System.Drawing.Point(8, 216)
		Me.lblTitLista.Name = "lblTitLista"
		Me.lblTitLista.Size = New System.Drawing.Size(93, 13)
		Me.lblTitLista.TabIndex = 7
		Me.lblTitLista.Text = "Lista de Gerações"
		'
		'f77ESOS2400BeneficiarioEntPubl
		'
		Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"),System.Drawing.Image)
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
		Me.ClientSize = New System.Drawing.Size(961, 609)
		Me.Controls.Add(Me.picOk)
		Me.Controls.Add(Me.Picture1)
		Me.Controls.Add(Me.Frame5)
		Me.Controls.Add(Me.frCompetencia)
		Me.Controls.Add(Me.SSTab1)
		Me.Controls.Add(Me.cmdExportacao)
		Me.Controls.Add(Me.lstLista)
		Me.Controls.Add(Me.CmdBusca)
		Me.Controls.Add(Me.CRTBAR1)
		Me.Controls.Add(Me.lblTitLista)
		Me.HelpContextID = 120307000
		Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
		Me.KeyPreview = true
		Me.Location = New System.Drawing.Point(162, 54)
		Me.MaxButton = false
		Me.MDIChild = true
		Me.MinButton = false
		Me.MinimizeBox = false
		Me.Name = "f77ESOS2400BeneficiarioEntPubl"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "S-2400 S-2405 Cadastro de Beneficiários - Entes Públicos"
		Me.Frame5.ResumeLayout(false)
		Me.frCompetencia.ResumeLayout(false)
		Me.frCompetencia.PerformLayout
		CType(Me.SSTab1,System.ComponentModel.ISupportInitialize).EndInit
		Me.SSTab1.ResumeLayout(false)
		Me.SSTab1_TabPage0.ResumeLayout(false)
		CType(Me.GridHeader,System.ComponentModel.ISupportInitialize).EndInit
		Me.SSTab1_TabPage1.ResumeLayout(false)
		Me.Frame2.ResumeLayout(false)
		Me.frDtReferencia.ResumeLayout(false)
		Me.frDtReferencia.PerformLayout
		Me.Frame4.ResumeLayout(false)
		Me.Frame6.ResumeLayout(false)
		CType(Me.SSTab2,System.ComponentModel.ISupportInitialize).EndInit
		Me.SSTab2.ResumeLayout(false)
		Me.SSTab2_TabPage0.ResumeLayout(false)
		Me.SSTab2_TabPage1.ResumeLayout(false)
		Me.SSTab2_TabPage2.ResumeLayout(false)
		Me.SSTab2_TabPage3.ResumeLayout(false)
		CType(Me.CRMATR1,System.ComponentModel.ISupportInitialize).EndInit
		Me.frGeracao.ResumeLayout(false)
		Me.frGeracao.PerformLayout
		CType(Me.picOk,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.CRTBAR1,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.Picture1,System.ComponentModel.ISupportInitialize).EndInit
		Me.Picture1.ResumeLayout(false)
		Me.Picture1.PerformLayout
		Me.ResumeLayout(false)
		Me.PerformLayout

End Sub
#End Region 
End Class
