Partial Friend Class f77ESOPainelComunicacaoeSocial
	Inherits VBLibrary.VB6Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f77ESOPainelComunicacaoeSocial))
		Me.CRTBAR1 = New CRToolBar80.CRTBAR()
		Me.Picture1 = New VBLibrary.VB6PictureBox()
		Me.lblTitulo = New VBLibrary.VB6Label()
		Me.lblDescrTitulo = New VBLibrary.VB6Label()
		Me.lblPainel = New VBLibrary.VB6Label()
		Me.Timer1 = New VBLibrary.VB6Timer(Me.components)
		Me.SSTab1 = New VBLibrary.VB6SSTab()
		Me.SSTab1_TabPage0 = New System.Windows.Forms.TabPage()
		Me.Frame2 = New VBLibrary.VB6Frame()
		Me.Frame27 = New VBLibrary.VB6Frame()
		Me.optAmbiente_001 = New VBLibrary.VB6OptionButton()
		Me.optAmbiente_000 = New VBLibrary.VB6OptionButton()
		Me.Frame26 = New VBLibrary.VB6Frame()
		Me.txeDataInicialRecep = New VBLibrary.VB6MaskEdBox()
		Me.txeDataFinalRecep = New VBLibrary.VB6MaskEdBox()
		Me.Label16 = New VBLibrary.VB6Label()
		Me.Label17 = New VBLibrary.VB6Label()
		Me.Label18 = New VBLibrary.VB6Label()
		Me.Frame17 = New VBLibrary.VB6Frame()
		Me.chkRemovidos = New VBLibrary.VB6CheckBox()
		Me.cmdRemove = New VBLibrary.VB6CommandButton()
		Me.Frame14 = New VBLibrary.VB6Frame()
		Me.cmdReconsulta = New VBLibrary.VB6CommandButton()
		Me.cmdAtualiza = New VBLibrary.VB6CommandButton()
		Me.Frame4 = New VBLibrary.VB6Frame()
		Me.optAuto = New VBLibrary.VB6OptionButton()
		Me.optManual = New VBLibrary.VB6OptionButton()
		Me.frmEnvio = New VBLibrary.VB6Frame()
		Me.cmdEnvioManual = New VBLibrary.VB6CommandButton()
		Me.Frame5 = New VBLibrary.VB6Frame()
		Me.txCampo_001 = New VBLibrary.VB6TextBox()
		Me.txCampo_000 = New VBLibrary.VB6TextBox()
		Me.txCampo_003 = New VBLibrary.VB6TextBox()
		Me.Label3 = New VBLibrary.VB6Label()
		Me.Label2 = New VBLibrary.VB6Label()
		Me.Label1 = New VBLibrary.VB6Label()
		Me.Frame3 = New VBLibrary.VB6Frame()
		Me.grdEmProcessamento = New VBLibrary.VB6MSFlexGrid()
		Me.SSTab2 = New VBLibrary.VB6SSTab()
		Me.SSTab2_TabPage0 = New System.Windows.Forms.TabPage()
		Me.Frame7 = New VBLibrary.VB6Frame()
		Me.Frame9 = New VBLibrary.VB6Frame()
		Me.grdLoteProcessamento = New VBLibrary.VB6MSFlexGrid()
		Me.lblOcorrenciaProcesLote = New VBLibrary.VB6Label()
		Me.Frame8 = New VBLibrary.VB6Frame()
		Me.grdLoteEnvio = New VBLibrary.VB6MSFlexGrid()
		Me.lblOcorrenciaEnvioLote = New VBLibrary.VB6Label()
		Me.SSTab2_TabPage1 = New System.Windows.Forms.TabPage()
		Me.Frame13 = New VBLibrary.VB6Frame()
		Me.Frame6 = New VBLibrary.VB6Frame()
		Me.grdEventosLote = New VBLibrary.VB6MSFlexGrid()
		Me.lblEvtExib1 = New VBLibrary.VB6Label()
		Me.lblTotalEvento = New VBLibrary.VB6Label()
		Me.Frame15 = New VBLibrary.VB6Frame()
		Me.grdDetEvento = New VBLibrary.VB6MSFlexGrid()
		Me.lblOcrEvt = New VBLibrary.VB6Label()
		Me.SSTab1_TabPage1 = New System.Windows.Forms.TabPage()
		Me.Frame1 = New VBLibrary.VB6Frame()
		Me.Frame12 = New VBLibrary.VB6Frame()
		Me.grdEventoProcessado = New VBLibrary.VB6MSFlexGrid()
		Me.lblEvtExib2 = New VBLibrary.VB6Label()
		Me.lblTotEventoProcessado = New VBLibrary.VB6Label()
		Me.Frame11 = New VBLibrary.VB6Frame()
		Me.grdLoteProcessado = New VBLibrary.VB6MSFlexGrid()
		Me.Frame10 = New VBLibrary.VB6Frame()
		Me.cboEvento = New VBLibrary.VB6ComboBox()
		Me.txCampo_005 = New VBLibrary.VB6TextBox()
		Me.txCampo_004 = New VBLibrary.VB6TextBox()
		Me.cmdBusca = New VBLibrary.VB6CommandButton()
		Me.txeDataInicial = New VBLibrary.VB6MaskEdBox()
		Me.txeDataFinal = New VBLibrary.VB6MaskEdBox()
		Me.Label13 = New VBLibrary.VB6Label()
		Me.Label12 = New VBLibrary.VB6Label()
		Me.Label10 = New VBLibrary.VB6Label()
		Me.Label6 = New VBLibrary.VB6Label()
		Me.Label5 = New VBLibrary.VB6Label()
		Me.Label4 = New VBLibrary.VB6Label()
		Me.SSTab1_TabPage2 = New System.Windows.Forms.TabPage()
		Me.Frame21 = New VBLibrary.VB6Frame()
		Me.Frame22 = New VBLibrary.VB6Frame()
		Me.Frame19 = New VBLibrary.VB6Frame()
		Me.Frame20 = New VBLibrary.VB6Frame()
		Me.optOrdem_000 = New VBLibrary.VB6OptionButton()
		Me.optOrdem_001 = New VBLibrary.VB6OptionButton()
		Me.Frame25 = New VBLibrary.VB6Frame()
		Me.chkExibeSEMFalha = New VBLibrary.VB6CheckBox()
		Me.cmdBuscaEventos = New VBLibrary.VB6CommandButton()
		Me.chkExibeFalha = New VBLibrary.VB6CheckBox()
		Me.Frame23 = New VBLibrary.VB6Frame()
		Me.txeDataInicialHist = New VBLibrary.VB6MaskEdBox()
		Me.txeDataFinalHist = New VBLibrary.VB6MaskEdBox()
		Me.Label11 = New VBLibrary.VB6Label()
		Me.Label14 = New VBLibrary.VB6Label()
		Me.Label15 = New VBLibrary.VB6Label()
		Me.Frame24 = New VBLibrary.VB6Frame()
		Me.chkTodos = New VBLibrary.VB6CheckBox()
		Me.lstEventos = New VBLibrary.VB6CheckedListBox()
		Me.Frame32 = New VBLibrary.VB6Frame()
		Me.grdHistorico = New VBLibrary.VB6MSFlexGrid()
		Me.lblErrado = New VBLibrary.VB6Label()
		Me.lblCerto = New VBLibrary.VB6Label()
		Me.lblTotal = New VBLibrary.VB6Label()
		Me.CRMATR1 = New CRSelMat80.CRMATR()
		Me.SSTab1_TabPage3 = New System.Windows.Forms.TabPage()
		Me.Frame16 = New VBLibrary.VB6Frame()
		Me.Frame18 = New VBLibrary.VB6Frame()
		Me.Frame29 = New VBLibrary.VB6Frame()
		Me.grdNaoEnviado = New VBLibrary.VB6MSFlexGrid()
		Me.Frame28 = New VBLibrary.VB6Frame()
		Me.lstNaoEnviado = New VBLibrary.VB6CheckedListBox()
		Me.chkMarcaNaoEniado = New VBLibrary.VB6CheckBox()
		CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Picture1.SuspendLayout()
		CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SSTab1.SuspendLayout()
		Me.SSTab1_TabPage0.SuspendLayout()
		Me.Frame2.SuspendLayout()
		Me.Frame27.SuspendLayout()
		Me.Frame26.SuspendLayout()
		Me.Frame17.SuspendLayout()
		Me.Frame14.SuspendLayout()
		Me.Frame4.SuspendLayout()
		Me.frmEnvio.SuspendLayout()
		Me.Frame5.SuspendLayout()
		Me.Frame3.SuspendLayout()
		CType(Me.grdEmProcessamento, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.SSTab2, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SSTab2.SuspendLayout()
		Me.SSTab2_TabPage0.SuspendLayout()
		Me.Frame7.SuspendLayout()
		Me.Frame9.SuspendLayout()
		CType(Me.grdLoteProcessamento, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Frame8.SuspendLayout()
		CType(Me.grdLoteEnvio, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SSTab2_TabPage1.SuspendLayout()
		Me.Frame13.SuspendLayout()
		Me.Frame6.SuspendLayout()
		CType(Me.grdEventosLote, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Frame15.SuspendLayout()
		CType(Me.grdDetEvento, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SSTab1_TabPage1.SuspendLayout()
		Me.Frame1.SuspendLayout()
		Me.Frame12.SuspendLayout()
		CType(Me.grdEventoProcessado, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Frame11.SuspendLayout()
		CType(Me.grdLoteProcessado, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Frame10.SuspendLayout()
		Me.SSTab1_TabPage2.SuspendLayout()
		Me.Frame21.SuspendLayout()
		Me.Frame22.SuspendLayout()
		Me.Frame19.SuspendLayout()
		Me.Frame20.SuspendLayout()
		Me.Frame25.SuspendLayout()
		Me.Frame23.SuspendLayout()
		Me.Frame24.SuspendLayout()
		Me.Frame32.SuspendLayout()
		CType(Me.grdHistorico, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.CRMATR1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SSTab1_TabPage3.SuspendLayout()
		Me.Frame16.SuspendLayout()
		Me.Frame18.SuspendLayout()
		Me.Frame29.SuspendLayout()
		CType(Me.grdNaoEnviado, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Frame28.SuspendLayout()
		Me.SuspendLayout()
		'
		'CRTBAR1
		'
		Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
		Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
		Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
		Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CRTBAR1.Location = New System.Drawing.Point(0, 49)
		Me.CRTBAR1.Name = "CRTBAR1"
		Me.CRTBAR1.Size = New System.Drawing.Size(1028, 39)
		Me.CRTBAR1.TabIndex = 5
		'
		'Picture1
		'
		Me.Picture1.BackColor = System.Drawing.SystemColors.Window
		Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
		Me.Picture1.Controls.Add(Me.lblTitulo)
		Me.Picture1.Controls.Add(Me.lblDescrTitulo)
		Me.Picture1.Controls.Add(Me.lblPainel)
		Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
		Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Picture1.Location = New System.Drawing.Point(0, 0)
		Me.Picture1.Name = "Picture1"
		Me.Picture1.Size = New System.Drawing.Size(1028, 49)
		Me.Picture1.TabIndex = 0
		'
		'lblTitulo
		'
		Me.lblTitulo.AutoSize = True
		Me.lblTitulo.BackColor = System.Drawing.SystemColors.Control
		Me.lblTitulo.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.lblTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTitulo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTitulo.Location = New System.Drawing.Point(8, 4)
		Me.lblTitulo.Name = "lblTitulo"
		Me.lblTitulo.Size = New System.Drawing.Size(204, 13)
		Me.lblTitulo.TabIndex = 1
		Me.lblTitulo.Text = "Painel de Comunicação do eSocial"
		'
		'lblDescrTitulo
		'
		Me.lblDescrTitulo.BackColor = System.Drawing.SystemColors.Control
		Me.lblDescrTitulo.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.lblDescrTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDescrTitulo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDescrTitulo.Location = New System.Drawing.Point(18, 24)
		Me.lblDescrTitulo.Name = "lblDescrTitulo"
		Me.lblDescrTitulo.Size = New System.Drawing.Size(561, 21)
		Me.lblDescrTitulo.TabIndex = 2
		Me.lblDescrTitulo.Text = "Rotina que estabelece a comunicação e retorna as informações enviadas ao ambi" & _
	"ente do eSocial."
		'
		'lblPainel
		'
		Me.lblPainel.BackColor = System.Drawing.SystemColors.HighlightText
		Me.lblPainel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPainel.ForeColor = System.Drawing.Color.Red
		Me.lblPainel.Location = New System.Drawing.Point(501, 24)
		Me.lblPainel.Name = "lblPainel"
		Me.lblPainel.Size = New System.Drawing.Size(505, 17)
		Me.lblPainel.TabIndex = 66
		Me.lblPainel.Text = "ATENÇÃO - A licença de avaliação do Painel de Comunicação expira em: "
		Me.lblPainel.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Timer1
		'
		Me.Timer1.Interval = 1
		Me.Timer1.Name6 = "Timer1"
		Me.Timer1.ParentForm = Me
		'
		'SSTab1
		'
		Me.SSTab1.Controls.Add(Me.SSTab1_TabPage0)
		Me.SSTab1.Controls.Add(Me.SSTab1_TabPage1)
		Me.SSTab1.Controls.Add(Me.SSTab1_TabPage2)
		Me.SSTab1.Controls.Add(Me.SSTab1_TabPage3)
		Me.SSTab1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1.ItemSize = New System.Drawing.Size(62, 20)
		Me.SSTab1.Location = New System.Drawing.Point(13, 95)
		Me.SSTab1.Multiline = True
		Me.SSTab1.Name = "SSTab1"
		Me.SSTab1.SelectedIndex = 0
		Me.SSTab1.ShowToolTips = True
		Me.SSTab1.Size = New System.Drawing.Size(1009, 509)
		Me.SSTab1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
		Me.SSTab1.Tab = 0
		Me.SSTab1.TabCaptionAlignment = System.Drawing.StringAlignment.Center
		Me.SSTab1.TabIndex = 6
		Me.SSTab1.TabMaxWidth = 0
		'
		'SSTab1_TabPage0
		'
		Me.SSTab1_TabPage0.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab1_TabPage0.Controls.Add(Me.Frame2)
		Me.SSTab1_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1_TabPage0.Location = New System.Drawing.Point(4, 24)
		Me.SSTab1_TabPage0.Name = "SSTab1_TabPage0"
		Me.SSTab1_TabPage0.Size = New System.Drawing.Size(1001, 481)
		Me.SSTab1_TabPage0.TabIndex = 0
		Me.SSTab1_TabPage0.Text = "Painel de Processamento"
		'
		'Frame2
		'
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Controls.Add(Me.Frame27)
		Me.Frame2.Controls.Add(Me.Frame26)
		Me.Frame2.Controls.Add(Me.Frame17)
		Me.Frame2.Controls.Add(Me.Frame14)
		Me.Frame2.Controls.Add(Me.Frame4)
		Me.Frame2.Controls.Add(Me.frmEnvio)
		Me.Frame2.Controls.Add(Me.Frame5)
		Me.Frame2.Controls.Add(Me.Frame3)
		Me.Frame2.Controls.Add(Me.SSTab2)
		Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(12, 4)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.Size = New System.Drawing.Size(985, 473)
		Me.Frame2.TabIndex = 6
		Me.Frame2.TabStop = False
		'
		'Frame27
		'
		Me.Frame27.BackColor = System.Drawing.SystemColors.Control
		Me.Frame27.Controls.Add(Me.optAmbiente_001)
		Me.Frame27.Controls.Add(Me.optAmbiente_000)
		Me.Frame27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame27.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame27.Location = New System.Drawing.Point(12, 80)
		Me.Frame27.Name = "Frame27"
		Me.Frame27.Size = New System.Drawing.Size(434, 45)
		Me.Frame27.TabIndex = 78
		Me.Frame27.TabStop = False
		Me.Frame27.Text = "Tipo de Exibição do Ambiente"
		'
		'optAmbiente_001
		'
		Me.optAmbiente_001.BackColor = System.Drawing.SystemColors.Control
		Me.optAmbiente_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optAmbiente_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optAmbiente_001.Location = New System.Drawing.Point(188, 20)
		Me.optAmbiente_001.Name = "optAmbiente_001"
		Me.optAmbiente_001.Size = New System.Drawing.Size(237, 17)
		Me.optAmbiente_001.TabIndex = 80
		Me.optAmbiente_001.TabStop = True
		Me.optAmbiente_001.Text = "Exibir o ambiente atualmente parametrizado"
		Me.optAmbiente_001.UseVisualStyleBackColor = False
		'
		'optAmbiente_000
		'
		Me.optAmbiente_000.BackColor = System.Drawing.SystemColors.Control
		Me.optAmbiente_000.Checked = True
		Me.optAmbiente_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optAmbiente_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optAmbiente_000.Location = New System.Drawing.Point(12, 20)
		Me.optAmbiente_000.Name = "optAmbiente_000"
		Me.optAmbiente_000.Size = New System.Drawing.Size(169, 17)
		Me.optAmbiente_000.TabIndex = 79
		Me.optAmbiente_000.TabStop = True
		Me.optAmbiente_000.Text = "Exibir todos os ambientes"
		Me.optAmbiente_000.UseVisualStyleBackColor = False
		'
		'Frame26
		'
		Me.Frame26.BackColor = System.Drawing.SystemColors.Control
		Me.Frame26.Controls.Add(Me.txeDataInicialRecep)
		Me.Frame26.Controls.Add(Me.txeDataFinalRecep)
		Me.Frame26.Controls.Add(Me.Label16)
		Me.Frame26.Controls.Add(Me.Label17)
		Me.Frame26.Controls.Add(Me.Label18)
		Me.Frame26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame26.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame26.Location = New System.Drawing.Point(248, 16)
		Me.Frame26.Name = "Frame26"
		Me.Frame26.Size = New System.Drawing.Size(198, 57)
		Me.Frame26.TabIndex = 67
		Me.Frame26.TabStop = False
		Me.Frame26.Text = "Período de Consulta"
		'
		'txeDataInicialRecep
		'
		Me.txeDataInicialRecep.AllowPromptAsInput = False
		Me.txeDataInicialRecep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txeDataInicialRecep.HidePromptOnLeave = True
		Me.txeDataInicialRecep.Location = New System.Drawing.Point(12, 31)
		Me.txeDataInicialRecep.Mask = "##/##/####"
		Me.txeDataInicialRecep.Name = "txeDataInicialRecep"
		Me.txeDataInicialRecep.ResetOnPrompt = False
		Me.txeDataInicialRecep.ResetOnSpace = False
		Me.txeDataInicialRecep.Size = New System.Drawing.Size(73, 20)
		Me.txeDataInicialRecep.TabIndex = 68
		Me.txeDataInicialRecep.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		'
		'txeDataFinalRecep
		'
		Me.txeDataFinalRecep.AllowPromptAsInput = False
		Me.txeDataFinalRecep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txeDataFinalRecep.HidePromptOnLeave = True
		Me.txeDataFinalRecep.Location = New System.Drawing.Point(108, 31)
		Me.txeDataFinalRecep.Mask = "##/##/####"
		Me.txeDataFinalRecep.Name = "txeDataFinalRecep"
		Me.txeDataFinalRecep.ResetOnPrompt = False
		Me.txeDataFinalRecep.ResetOnSpace = False
		Me.txeDataFinalRecep.Size = New System.Drawing.Size(73, 20)
		Me.txeDataFinalRecep.TabIndex = 69
		Me.txeDataFinalRecep.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		'
		'Label16
		'
		Me.Label16.AutoSize = True
		Me.Label16.BackColor = System.Drawing.SystemColors.Control
		Me.Label16.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label16.Location = New System.Drawing.Point(92, 35)
		Me.Label16.Name = "Label16"
		Me.Label16.Size = New System.Drawing.Size(13, 13)
		Me.Label16.TabIndex = 72
		Me.Label16.Text = "à"
		'
		'Label17
		'
		Me.Label17.AutoSize = True
		Me.Label17.BackColor = System.Drawing.SystemColors.Control
		Me.Label17.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label17.Location = New System.Drawing.Point(105, 16)
		Me.Label17.Name = "Label17"
		Me.Label17.Size = New System.Drawing.Size(55, 13)
		Me.Label17.TabIndex = 71
		Me.Label17.Text = "Data Final"
		'
		'Label18
		'
		Me.Label18.AutoSize = True
		Me.Label18.BackColor = System.Drawing.SystemColors.Control
		Me.Label18.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label18.Location = New System.Drawing.Point(9, 16)
		Me.Label18.Name = "Label18"
		Me.Label18.Size = New System.Drawing.Size(60, 13)
		Me.Label18.TabIndex = 70
		Me.Label18.Text = "Data Inicial"
		'
		'Frame17
		'
		Me.Frame17.BackColor = System.Drawing.SystemColors.Control
		Me.Frame17.Controls.Add(Me.chkRemovidos)
		Me.Frame17.Controls.Add(Me.cmdRemove)
		Me.Frame17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame17.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame17.Location = New System.Drawing.Point(12, 320)
		Me.Frame17.Name = "Frame17"
		Me.Frame17.Size = New System.Drawing.Size(169, 85)
		Me.Frame17.TabIndex = 57
		Me.Frame17.TabStop = False
		Me.Frame17.Text = "Manutenção"
		'
		'chkRemovidos
		'
		Me.chkRemovidos.BackColor = System.Drawing.SystemColors.Control
		Me.chkRemovidos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkRemovidos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkRemovidos.Location = New System.Drawing.Point(16, 24)
		Me.chkRemovidos.Name = "chkRemovidos"
		Me.chkRemovidos.Size = New System.Drawing.Size(138, 21)
		Me.chkRemovidos.TabIndex = 59
		Me.chkRemovidos.Text = "Exibir Lotes Ocultados"
		Me.chkRemovidos.UseVisualStyleBackColor = False
		'
		'cmdRemove
		'
		Me.cmdRemove.BackColor = System.Drawing.SystemColors.Control
		Me.cmdRemove.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdRemove.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdRemove.Location = New System.Drawing.Point(9, 52)
		Me.cmdRemove.Name = "cmdRemove"
		Me.cmdRemove.Size = New System.Drawing.Size(154, 21)
		Me.cmdRemove.TabIndex = 58
		Me.cmdRemove.Text = "Ocultar Lotes com Falha"
		Me.cmdRemove.UseVisualStyleBackColor = False
		'
		'Frame14
		'
		Me.Frame14.BackColor = System.Drawing.SystemColors.Control
		Me.Frame14.Controls.Add(Me.cmdReconsulta)
		Me.Frame14.Controls.Add(Me.cmdAtualiza)
		Me.Frame14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame14.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame14.Location = New System.Drawing.Point(12, 408)
		Me.Frame14.Name = "Frame14"
		Me.Frame14.Size = New System.Drawing.Size(148, 53)
		Me.Frame14.TabIndex = 54
		Me.Frame14.TabStop = False
		Me.Frame14.Text = "Atualizar Dados"
		'
		'cmdReconsulta
		'
		Me.cmdReconsulta.BackColor = System.Drawing.SystemColors.Control
		Me.cmdReconsulta.Enabled = False
		Me.cmdReconsulta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdReconsulta.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdReconsulta.Location = New System.Drawing.Point(75, 14)
		Me.cmdReconsulta.Name = "cmdReconsulta"
		Me.cmdReconsulta.Size = New System.Drawing.Size(69, 34)
		Me.cmdReconsulta.TabIndex = 56
		Me.cmdReconsulta.Text = "Reconsulta Lote"
		Me.cmdReconsulta.UseVisualStyleBackColor = False
		'
		'cmdAtualiza
		'
		Me.cmdAtualiza.BackColor = System.Drawing.SystemColors.Control
		Me.cmdAtualiza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdAtualiza.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdAtualiza.Location = New System.Drawing.Point(4, 14)
		Me.cmdAtualiza.Name = "cmdAtualiza"
		Me.cmdAtualiza.Size = New System.Drawing.Size(69, 34)
		Me.cmdAtualiza.TabIndex = 55
		Me.cmdAtualiza.Text = "Atualizar F5"
		Me.cmdAtualiza.UseVisualStyleBackColor = False
		'
		'Frame4
		'
		Me.Frame4.BackColor = System.Drawing.SystemColors.Control
		Me.Frame4.Controls.Add(Me.optAuto)
		Me.Frame4.Controls.Add(Me.optManual)
		Me.Frame4.Enabled = False
		Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame4.Location = New System.Drawing.Point(12, 16)
		Me.Frame4.Name = "Frame4"
		Me.Frame4.Size = New System.Drawing.Size(225, 57)
		Me.Frame4.TabIndex = 30
		Me.Frame4.TabStop = False
		Me.Frame4.Text = "Tipo de Processamento dos XML's"
		'
		'optAuto
		'
		Me.optAuto.BackColor = System.Drawing.SystemColors.Control
		Me.optAuto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optAuto.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optAuto.Location = New System.Drawing.Point(12, 28)
		Me.optAuto.Name = "optAuto"
		Me.optAuto.Size = New System.Drawing.Size(113, 17)
		Me.optAuto.TabIndex = 32
		Me.optAuto.TabStop = True
		Me.optAuto.Text = "Envio Automático"
		Me.optAuto.UseVisualStyleBackColor = False
		'
		'optManual
		'
		Me.optManual.BackColor = System.Drawing.SystemColors.Control
		Me.optManual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optManual.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optManual.Location = New System.Drawing.Point(128, 28)
		Me.optManual.Name = "optManual"
		Me.optManual.Size = New System.Drawing.Size(94, 17)
		Me.optManual.TabIndex = 31
		Me.optManual.TabStop = True
		Me.optManual.Text = "Envio Manual"
		Me.optManual.UseVisualStyleBackColor = False
		'
		'frmEnvio
		'
		Me.frmEnvio.BackColor = System.Drawing.SystemColors.Control
		Me.frmEnvio.Controls.Add(Me.cmdEnvioManual)
		Me.frmEnvio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frmEnvio.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frmEnvio.Location = New System.Drawing.Point(167, 408)
		Me.frmEnvio.Name = "frmEnvio"
		Me.frmEnvio.Size = New System.Drawing.Size(279, 53)
		Me.frmEnvio.TabIndex = 13
		Me.frmEnvio.TabStop = False
		Me.frmEnvio.Text = "Envio Manual"
		'
		'cmdEnvioManual
		'
		Me.cmdEnvioManual.BackColor = System.Drawing.SystemColors.Control
		Me.cmdEnvioManual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdEnvioManual.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdEnvioManual.Location = New System.Drawing.Point(3, 20)
		Me.cmdEnvioManual.Name = "cmdEnvioManual"
		Me.cmdEnvioManual.Size = New System.Drawing.Size(273, 21)
		Me.cmdEnvioManual.TabIndex = 14
		Me.cmdEnvioManual.Text = "Estabelecer Comunicação com o Ambiente do eSocial"
		Me.cmdEnvioManual.UseVisualStyleBackColor = False
		'
		'Frame5
		'
		Me.Frame5.BackColor = System.Drawing.SystemColors.Control
		Me.Frame5.Controls.Add(Me.txCampo_001)
		Me.Frame5.Controls.Add(Me.txCampo_000)
		Me.Frame5.Controls.Add(Me.txCampo_003)
		Me.Frame5.Controls.Add(Me.Label3)
		Me.Frame5.Controls.Add(Me.Label2)
		Me.Frame5.Controls.Add(Me.Label1)
		Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame5.Location = New System.Drawing.Point(188, 320)
		Me.Frame5.Name = "Frame5"
		Me.Frame5.Size = New System.Drawing.Size(258, 85)
		Me.Frame5.TabIndex = 9
		Me.Frame5.TabStop = False
		Me.Frame5.Text = "Resumo"
		'
		'txCampo_001
		'
		Me.txCampo_001.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txCampo_001.Enabled = False
		Me.txCampo_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txCampo_001.Location = New System.Drawing.Point(192, 16)
		Me.txCampo_001.Name = "txCampo_001"
		Me.txCampo_001.ReadOnly = True
		Me.txCampo_001.Size = New System.Drawing.Size(48, 20)
		Me.txCampo_001.TabIndex = 43
		Me.txCampo_001.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'txCampo_000
		'
		Me.txCampo_000.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txCampo_000.Enabled = False
		Me.txCampo_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txCampo_000.Location = New System.Drawing.Point(192, 36)
		Me.txCampo_000.Name = "txCampo_000"
		Me.txCampo_000.ReadOnly = True
		Me.txCampo_000.Size = New System.Drawing.Size(48, 20)
		Me.txCampo_000.TabIndex = 42
		Me.txCampo_000.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'txCampo_003
		'
		Me.txCampo_003.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txCampo_003.Enabled = False
		Me.txCampo_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txCampo_003.Location = New System.Drawing.Point(192, 56)
		Me.txCampo_003.Name = "txCampo_003"
		Me.txCampo_003.ReadOnly = True
		Me.txCampo_003.Size = New System.Drawing.Size(48, 20)
		Me.txCampo_003.TabIndex = 41
		Me.txCampo_003.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(8, 60)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(183, 13)
		Me.Label3.TabIndex = 12
		Me.Label3.Text = "Lotes com Inconsistência/Erro.......:"
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(8, 20)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(182, 13)
		Me.Label2.TabIndex = 11
		Me.Label2.Text = "Arquivos XML não Enviados...........:"
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(8, 40)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(183, 13)
		Me.Label1.TabIndex = 10
		Me.Label1.Text = "Lotes Aguardando Processamento.:"
		'
		'Frame3
		'
		Me.Frame3.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3.Controls.Add(Me.grdEmProcessamento)
		Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3.Location = New System.Drawing.Point(12, 132)
		Me.Frame3.Name = "Frame3"
		Me.Frame3.Size = New System.Drawing.Size(434, 181)
		Me.Frame3.TabIndex = 7
		Me.Frame3.TabStop = False
		Me.Frame3.Text = "Lotes em Processamento/Falha"
		'
		'grdEmProcessamento
		'
		Me.grdEmProcessamento.AllowBigSelection = False
		Me.grdEmProcessamento.AllowUserResizing = VBLibrary.MSFlexGridLib.AllowUserResizeSettings.Columns
		Me.grdEmProcessamento.Appearance = VBLibrary.MSFlexGridLib.AppearanceSettings.Flat
		Me.grdEmProcessamento.BackColorBkg = System.Drawing.Color.Empty
		Me.grdEmProcessamento.BackColorFixed = System.Drawing.Color.Empty
		Me.grdEmProcessamento.BackColorSel = System.Drawing.Color.Empty
		Me.grdEmProcessamento.BorderStyle = VBLibrary.MSFlexGridLib.BorderStyleSettings.None
		Me.grdEmProcessamento.FixedCols = 0
		Me.grdEmProcessamento.FixedRows = 2
		Me.grdEmProcessamento.FocusRect = VBLibrary.MSFlexGridLib.FocusRectSettings.None
		Me.grdEmProcessamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.grdEmProcessamento.ForeColorFixed = System.Drawing.Color.Empty
		Me.grdEmProcessamento.ForeColorSel = System.Drawing.Color.Empty
		Me.grdEmProcessamento.FormatString = Nothing
		Me.grdEmProcessamento.GridColor = System.Drawing.Color.Empty
		Me.grdEmProcessamento.GridColorFixed = System.Drawing.Color.Empty
		Me.grdEmProcessamento.GridLines = VBLibrary.MSFlexGridLib.GridLineSettings.None
		Me.grdEmProcessamento.GridLinesFixed = VBLibrary.MSFlexGridLib.GridLineSettings.None
		Me.grdEmProcessamento.GridLineWidth = CType(0, Short)
		Me.grdEmProcessamento.HighLight = VBLibrary.MSFlexGridLib.HighLightSettings.Never
		Me.grdEmProcessamento.Location = New System.Drawing.Point(8, 20)
		Me.grdEmProcessamento.MergeCells = VBLibrary.MSFlexGridLib.MergeCellsSettings.Free
		Me.grdEmProcessamento.Name = "grdEmProcessamento"
		Me.grdEmProcessamento.Redraw = False
		Me.grdEmProcessamento.Rows = 3
		Me.grdEmProcessamento.SelectionMode = VBLibrary.MSFlexGridLib.SelectionModeSettings.ByRow
		Me.grdEmProcessamento.Size = New System.Drawing.Size(413, 153)
		Me.grdEmProcessamento.TabIndex = 8
		'
		'SSTab2
		'
		Me.SSTab2.Controls.Add(Me.SSTab2_TabPage0)
		Me.SSTab2.Controls.Add(Me.SSTab2_TabPage1)
		Me.SSTab2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab2.ItemSize = New System.Drawing.Size(62, 20)
		Me.SSTab2.Location = New System.Drawing.Point(452, 20)
		Me.SSTab2.Multiline = True
		Me.SSTab2.Name = "SSTab2"
		Me.SSTab2.SelectedIndex = 0
		Me.SSTab2.ShowToolTips = True
		Me.SSTab2.Size = New System.Drawing.Size(521, 441)
		Me.SSTab2.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
		Me.SSTab2.Tab = 0
		Me.SSTab2.TabCaptionAlignment = System.Drawing.StringAlignment.Center
		Me.SSTab2.TabIndex = 26
		Me.SSTab2.TabMaxWidth = 0
		'
		'SSTab2_TabPage0
		'
		Me.SSTab2_TabPage0.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab2_TabPage0.Controls.Add(Me.Frame7)
		Me.SSTab2_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab2_TabPage0.Location = New System.Drawing.Point(4, 24)
		Me.SSTab2_TabPage0.Name = "SSTab2_TabPage0"
		Me.SSTab2_TabPage0.Size = New System.Drawing.Size(513, 413)
		Me.SSTab2_TabPage0.TabIndex = 0
		Me.SSTab2_TabPage0.Text = "Lote"
		'
		'Frame7
		'
		Me.Frame7.BackColor = System.Drawing.SystemColors.Control
		Me.Frame7.Controls.Add(Me.Frame9)
		Me.Frame7.Controls.Add(Me.Frame8)
		Me.Frame7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame7.Location = New System.Drawing.Point(12, 8)
		Me.Frame7.Name = "Frame7"
		Me.Frame7.Size = New System.Drawing.Size(497, 401)
		Me.Frame7.TabIndex = 33
		Me.Frame7.TabStop = False
		Me.Frame7.Text = "Detalhes do Lote"
		'
		'Frame9
		'
		Me.Frame9.BackColor = System.Drawing.SystemColors.Control
		Me.Frame9.Controls.Add(Me.grdLoteProcessamento)
		Me.Frame9.Controls.Add(Me.lblOcorrenciaProcesLote)
		Me.Frame9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame9.Location = New System.Drawing.Point(12, 208)
		Me.Frame9.Name = "Frame9"
		Me.Frame9.Size = New System.Drawing.Size(473, 181)
		Me.Frame9.TabIndex = 36
		Me.Frame9.TabStop = False
		Me.Frame9.Text = "Ocorrências de Processamento"
		'
		'grdLoteProcessamento
		'
		Me.grdLoteProcessamento.AllowBigSelection = False
		Me.grdLoteProcessamento.AllowUserResizing = VBLibrary.MSFlexGridLib.AllowUserResizeSettings.Columns
		Me.grdLoteProcessamento.Appearance = VBLibrary.MSFlexGridLib.AppearanceSettings.Flat
		Me.grdLoteProcessamento.BackColorBkg = System.Drawing.Color.Empty
		Me.grdLoteProcessamento.BackColorFixed = System.Drawing.Color.Empty
		Me.grdLoteProcessamento.BackColorSel = System.Drawing.Color.Empty
		Me.grdLoteProcessamento.BorderStyle = VBLibrary.MSFlexGridLib.BorderStyleSettings.None
		Me.grdLoteProcessamento.FixedCols = 0
		Me.grdLoteProcessamento.FocusRect = VBLibrary.MSFlexGridLib.FocusRectSettings.None
		Me.grdLoteProcessamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.grdLoteProcessamento.ForeColorFixed = System.Drawing.Color.Empty
		Me.grdLoteProcessamento.ForeColorSel = System.Drawing.Color.Empty
		Me.grdLoteProcessamento.FormatString = Nothing
		Me.grdLoteProcessamento.GridColor = System.Drawing.Color.Empty
		Me.grdLoteProcessamento.GridColorFixed = System.Drawing.Color.Empty
		Me.grdLoteProcessamento.GridLines = VBLibrary.MSFlexGridLib.GridLineSettings.None
		Me.grdLoteProcessamento.GridLinesFixed = VBLibrary.MSFlexGridLib.GridLineSettings.None
		Me.grdLoteProcessamento.GridLineWidth = CType(0, Short)
		Me.grdLoteProcessamento.HighLight = VBLibrary.MSFlexGridLib.HighLightSettings.Never
		Me.grdLoteProcessamento.Location = New System.Drawing.Point(8, 16)
		Me.grdLoteProcessamento.MergeCells = VBLibrary.MSFlexGridLib.MergeCellsSettings.Free
		Me.grdLoteProcessamento.Name = "grdLoteProcessamento"
		Me.grdLoteProcessamento.Redraw = False
		Me.grdLoteProcessamento.SelectionMode = VBLibrary.MSFlexGridLib.SelectionModeSettings.ByRow
		Me.grdLoteProcessamento.Size = New System.Drawing.Size(457, 145)
		Me.grdLoteProcessamento.TabIndex = 37
		'
		'lblOcorrenciaProcesLote
		'
		Me.lblOcorrenciaProcesLote.BackColor = System.Drawing.SystemColors.Control
		Me.lblOcorrenciaProcesLote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblOcorrenciaProcesLote.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblOcorrenciaProcesLote.Location = New System.Drawing.Point(8, 164)
		Me.lblOcorrenciaProcesLote.Name = "lblOcorrenciaProcesLote"
		Me.lblOcorrenciaProcesLote.Size = New System.Drawing.Size(281, 13)
		Me.lblOcorrenciaProcesLote.TabIndex = 50
		Me.lblOcorrenciaProcesLote.Text = "Total de Ocorrências de Processamento no Lote:"
		'
		'Frame8
		'
		Me.Frame8.BackColor = System.Drawing.SystemColors.Control
		Me.Frame8.Controls.Add(Me.grdLoteEnvio)
		Me.Frame8.Controls.Add(Me.lblOcorrenciaEnvioLote)
		Me.Frame8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame8.Location = New System.Drawing.Point(12, 20)
		Me.Frame8.Name = "Frame8"
		Me.Frame8.Size = New System.Drawing.Size(473, 181)
		Me.Frame8.TabIndex = 34
		Me.Frame8.TabStop = False
		Me.Frame8.Text = "Ocorrências de Envio"
		'
		'grdLoteEnvio
		'
		Me.grdLoteEnvio.AllowBigSelection = False
		Me.grdLoteEnvio.AllowUserResizing = VBLibrary.MSFlexGridLib.AllowUserResizeSettings.Columns
		Me.grdLoteEnvio.Appearance = VBLibrary.MSFlexGridLib.AppearanceSettings.Flat
		Me.grdLoteEnvio.BackColorBkg = System.Drawing.Color.Empty
		Me.grdLoteEnvio.BackColorFixed = System.Drawing.Color.Empty
		Me.grdLoteEnvio.BackColorSel = System.Drawing.Color.Empty
		Me.grdLoteEnvio.BorderStyle = VBLibrary.MSFlexGridLib.BorderStyleSettings.None
		Me.grdLoteEnvio.FixedCols = 0
		Me.grdLoteEnvio.FocusRect = VBLibrary.MSFlexGridLib.FocusRectSettings.None
		Me.grdLoteEnvio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.grdLoteEnvio.ForeColorFixed = System.Drawing.Color.Empty
		Me.grdLoteEnvio.ForeColorSel = System.Drawing.Color.Empty
		Me.grdLoteEnvio.FormatString = Nothing
		Me.grdLoteEnvio.GridColor = System.Drawing.Color.Empty
		Me.grdLoteEnvio.GridColorFixed = System.Drawing.Color.Empty
		Me.grdLoteEnvio.GridLines = VBLibrary.MSFlexGridLib.GridLineSettings.None
		Me.grdLoteEnvio.GridLinesFixed = VBLibrary.MSFlexGridLib.GridLineSettings.None
		Me.grdLoteEnvio.GridLineWidth = CType(0, Short)
		Me.grdLoteEnvio.HighLight = VBLibrary.MSFlexGridLib.HighLightSettings.Never
		Me.grdLoteEnvio.Location = New System.Drawing.Point(8, 16)
		Me.grdLoteEnvio.MergeCells = VBLibrary.MSFlexGridLib.MergeCellsSettings.Free
		Me.grdLoteEnvio.Name = "grdLoteEnvio"
		Me.grdLoteEnvio.Redraw = False
		Me.grdLoteEnvio.SelectionMode = VBLibrary.MSFlexGridLib.SelectionModeSettings.ByRow
		Me.grdLoteEnvio.Size = New System.Drawing.Size(457, 145)
		Me.grdLoteEnvio.TabIndex = 35
		'
		'lblOcorrenciaEnvioLote
		'
		Me.lblOcorrenciaEnvioLote.BackColor = System.Drawing.SystemColors.Control
		Me.lblOcorrenciaEnvioLote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblOcorrenciaEnvioLote.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblOcorrenciaEnvioLote.Location = New System.Drawing.Point(8, 164)
		Me.lblOcorrenciaEnvioLote.Name = "lblOcorrenciaEnvioLote"
		Me.lblOcorrenciaEnvioLote.Size = New System.Drawing.Size(225, 13)
		Me.lblOcorrenciaEnvioLote.TabIndex = 49
		Me.lblOcorrenciaEnvioLote.Text = "Total de Ocorrências de Envio no Lote:"
		'
		'SSTab2_TabPage1
		'
		Me.SSTab2_TabPage1.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab2_TabPage1.Controls.Add(Me.Frame13)
		Me.SSTab2_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab2_TabPage1.Location = New System.Drawing.Point(4, 24)
		Me.SSTab2_TabPage1.Name = "SSTab2_TabPage1"
		Me.SSTab2_TabPage1.Size = New System.Drawing.Size(513, 413)
		Me.SSTab2_TabPage1.TabIndex = 1
		Me.SSTab2_TabPage1.Text = "Evento"
		'
		'Frame13
		'
		Me.Frame13.BackColor = System.Drawing.SystemColors.Control
		Me.Frame13.Controls.Add(Me.Frame6)
		Me.Frame13.Controls.Add(Me.Frame15)
		Me.Frame13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame13.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame13.Location = New System.Drawing.Point(12, 8)
		Me.Frame13.Name = "Frame13"
		Me.Frame13.Size = New System.Drawing.Size(497, 401)
		Me.Frame13.TabIndex = 38
		Me.Frame13.TabStop = False
		Me.Frame13.Text = "Detalhes do Evento"
		'
		'Frame6
		'
		Me.Frame6.BackColor = System.Drawing.SystemColors.Control
		Me.Frame6.Controls.Add(Me.grdEventosLote)
		Me.Frame6.Controls.Add(Me.lblEvtExib1)
		Me.Frame6.Controls.Add(Me.lblTotalEvento)
		Me.Frame6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame6.Location = New System.Drawing.Point(12, 16)
		Me.Frame6.Name = "Frame6"
		Me.Frame6.Size = New System.Drawing.Size(473, 237)
		Me.Frame6.TabIndex = 44
		Me.Frame6.TabStop = False
		Me.Frame6.Text = "Eventos do Lote"
		'
		'grdEventosLote
		'
		Me.grdEventosLote.AllowBigSelection = False
		Me.grdEventosLote.AllowUserResizing = VBLibrary.MSFlexGridLib.AllowUserResizeSettings.Columns
		Me.grdEventosLote.Appearance = VBLibrary.MSFlexGridLib.AppearanceSettings.Flat
		Me.grdEventosLote.BackColorBkg = System.Drawing.Color.Empty
		Me.grdEventosLote.BackColorFixed = System.Drawing.Color.Empty
		Me.grdEventosLote.BackColorSel = System.Drawing.Color.Empty
		Me.grdEventosLote.BorderStyle = VBLibrary.MSFlexGridLib.BorderStyleSettings.None
		Me.grdEventosLote.FixedCols = 0
		Me.grdEventosLote.FocusRect = VBLibrary.MSFlexGridLib.FocusRectSettings.None
		Me.grdEventosLote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.grdEventosLote.ForeColorFixed = System.Drawing.Color.Empty
		Me.grdEventosLote.ForeColorSel = System.Drawing.Color.Empty
		Me.grdEventosLote.FormatString = Nothing
		Me.grdEventosLote.GridColor = System.Drawing.Color.Empty
		Me.grdEventosLote.GridColorFixed = System.Drawing.Color.Empty
		Me.grdEventosLote.GridLines = VBLibrary.MSFlexGridLib.GridLineSettings.None
		Me.grdEventosLote.GridLinesFixed = VBLibrary.MSFlexGridLib.GridLineSettings.None
		Me.grdEventosLote.GridLineWidth = CType(0, Short)
		Me.grdEventosLote.HighLight = VBLibrary.MSFlexGridLib.HighLightSettings.Never
		Me.grdEventosLote.Location = New System.Drawing.Point(8, 16)
		Me.grdEventosLote.MergeCells = VBLibrary.MSFlexGridLib.MergeCellsSettings.Free
		Me.grdEventosLote.Name = "grdEventosLote"
		Me.grdEventosLote.Redraw = False
		Me.grdEventosLote.SelectionMode = VBLibrary.MSFlexGridLib.SelectionModeSettings.ByRow
		Me.grdEventosLote.Size = New System.Drawing.Size(457, 201)
		Me.grdEventosLote.TabIndex = 45
		'
		'lblEvtExib1
		'
		Me.lblEvtExib1.BackColor = System.Drawing.SystemColors.Control
		Me.lblEvtExib1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblEvtExib1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblEvtExib1.Location = New System.Drawing.Point(272, 220)
		Me.lblEvtExib1.Name = "lblEvtExib1"
		Me.lblEvtExib1.Size = New System.Drawing.Size(189, 13)
		Me.lblEvtExib1.TabIndex = 76
		Me.lblEvtExib1.Text = "Total de Eventos Exibidos:"
		Me.lblEvtExib1.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblTotalEvento
		'
		Me.lblTotalEvento.BackColor = System.Drawing.SystemColors.Control
		Me.lblTotalEvento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTotalEvento.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTotalEvento.Location = New System.Drawing.Point(8, 220)
		Me.lblTotalEvento.Name = "lblTotalEvento"
		Me.lblTotalEvento.Size = New System.Drawing.Size(189, 13)
		Me.lblTotalEvento.TabIndex = 46
		Me.lblTotalEvento.Text = "Total de Eventos no Lote:"
		'
		'Frame15
		'
		Me.Frame15.BackColor = System.Drawing.SystemColors.Control
		Me.Frame15.Controls.Add(Me.grdDetEvento)
		Me.Frame15.Controls.Add(Me.lblOcrEvt)
		Me.Frame15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame15.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame15.Location = New System.Drawing.Point(12, 256)
		Me.Frame15.Name = "Frame15"
		Me.Frame15.Size = New System.Drawing.Size(473, 133)
		Me.Frame15.TabIndex = 39
		Me.Frame15.TabStop = False
		Me.Frame15.Text = "Ocorrências do Evento"
		'
		'grdDetEvento
		'
		Me.grdDetEvento.AllowBigSelection = False
		Me.grdDetEvento.AllowUserResizing = VBLibrary.MSFlexGridLib.AllowUserResizeSettings.Columns
		Me.grdDetEvento.Appearance = VBLibrary.MSFlexGridLib.AppearanceSettings.Flat
		Me.grdDetEvento.BackColorBkg = System.Drawing.Color.Empty
		Me.grdDetEvento.BackColorFixed = System.Drawing.Color.Empty
		Me.grdDetEvento.BackColorSel = System.Drawing.Color.Empty
		Me.grdDetEvento.BorderStyle = VBLibrary.MSFlexGridLib.BorderStyleSettings.None
		Me.grdDetEvento.FixedCols = 0
		Me.grdDetEvento.FocusRect = VBLibrary.MSFlexGridLib.FocusRectSettings.None
		Me.grdDetEvento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.grdDetEvento.ForeColorFixed = System.Drawing.Color.Empty
		Me.grdDetEvento.ForeColorSel = System.Drawing.Color.Empty
		Me.grdDetEvento.FormatString = Nothing
		Me.grdDetEvento.GridColor = System.Drawing.Color.Empty
		Me.grdDetEvento.GridColorFixed = System.Drawing.Color.Empty
		Me.grdDetEvento.GridLines = VBLibrary.MSFlexGridLib.GridLineSettings.None
		Me.grdDetEvento.GridLinesFixed = VBLibrary.MSFlexGridLib.GridLineSettings.None
		Me.grdDetEvento.GridLineWidth = CType(0, Short)
		Me.grdDetEvento.HighLight = VBLibrary.MSFlexGridLib.HighLightSettings.Never
		Me.grdDetEvento.Location = New System.Drawing.Point(8, 16)
		Me.grdDetEvento.MergeCells = VBLibrary.MSFlexGridLib.MergeCellsSettings.Free
		Me.grdDetEvento.Name = "grdDetEvento"
		Me.grdDetEvento.Redraw = False
		Me.grdDetEvento.SelectionMode = VBLibrary.MSFlexGridLib.SelectionModeSettings.ByRow
		Me.grdDetEvento.Size = New System.Drawing.Size(457, 97)
		Me.grdDetEvento.TabIndex = 40
		'
		'lblOcrEvt
		'
		Me.lblOcrEvt.BackColor = System.Drawing.SystemColors.Control
		Me.lblOcrEvt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblOcrEvt.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblOcrEvt.Location = New System.Drawing.Point(8, 116)
		Me.lblOcrEvt.Name = "lblOcrEvt"
		Me.lblOcrEvt.Size = New System.Drawing.Size(213, 13)
		Me.lblOcrEvt.TabIndex = 47
		Me.lblOcrEvt.Text = "Total de Ocorrências no Evento:"
		'
		'SSTab1_TabPage1
		'
		Me.SSTab1_TabPage1.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab1_TabPage1.Controls.Add(Me.Frame1)
		Me.SSTab1_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1_TabPage1.Location = New System.Drawing.Point(4, 24)
		Me.SSTab1_TabPage1.Name = "SSTab1_TabPage1"
		Me.SSTab1_TabPage1.Size = New System.Drawing.Size(1001, 481)
		Me.SSTab1_TabPage1.TabIndex = 1
		Me.SSTab1_TabPage1.Text = "Registros Processados - OK"
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.Frame12)
		Me.Frame1.Controls.Add(Me.Frame11)
		Me.Frame1.Controls.Add(Me.Frame10)
		Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(12, 4)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Size = New System.Drawing.Size(985, 473)
		Me.Frame1.TabIndex = 5
		Me.Frame1.TabStop = False
		'
		'Frame12
		'
		Me.Frame12.BackColor = System.Drawing.SystemColors.Control
		Me.Frame12.Controls.Add(Me.grdEventoProcessado)
		Me.Frame12.Controls.Add(Me.lblEvtExib2)
		Me.Frame12.Controls.Add(Me.lblTotEventoProcessado)
		Me.Frame12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame12.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame12.Location = New System.Drawing.Point(404, 76)
		Me.Frame12.Name = "Frame12"
		Me.Frame12.Size = New System.Drawing.Size(569, 385)
		Me.Frame12.TabIndex = 17
		Me.Frame12.TabStop = False
		Me.Frame12.Text = "Eventos"
		'
		'grdEventoProcessado
		'
		Me.grdEventoProcessado.AllowBigSelection = False
		Me.grdEventoProcessado.AllowUserResizing = VBLibrary.MSFlexGridLib.AllowUserResizeSettings.Columns
		Me.grdEventoProcessado.Appearance = VBLibrary.MSFlexGridLib.AppearanceSettings.Flat
		Me.grdEventoProcessado.BackColorBkg = System.Drawing.Color.Empty
		Me.grdEventoProcessado.BackColorFixed = System.Drawing.Color.Empty
		Me.grdEventoProcessado.BackColorSel = System.Drawing.Color.Empty
		Me.grdEventoProcessado.BorderStyle = VBLibrary.MSFlexGridLib.BorderStyleSettings.None
		Me.grdEventoProcessado.FixedCols = 0
		Me.grdEventoProcessado.FocusRect = VBLibrary.MSFlexGridLib.FocusRectSettings.None
		Me.grdEventoProcessado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.grdEventoProcessado.ForeColorFixed = System.Drawing.Color.Empty
		Me.grdEventoProcessado.ForeColorSel = System.Drawing.Color.Empty
		Me.grdEventoProcessado.FormatString = Nothing
		Me.grdEventoProcessado.GridColor = System.Drawing.Color.Empty
		Me.grdEventoProcessado.GridColorFixed = System.Drawing.Color.Empty
		Me.grdEventoProcessado.GridLines = VBLibrary.MSFlexGridLib.GridLineSettings.None
		Me.grdEventoProcessado.GridLinesFixed = VBLibrary.MSFlexGridLib.GridLineSettings.None
		Me.grdEventoProcessado.GridLineWidth = CType(0, Short)
		Me.grdEventoProcessado.HighLight = VBLibrary.MSFlexGridLib.HighLightSettings.Never
		Me.grdEventoProcessado.Location = New System.Drawing.Point(12, 16)
		Me.grdEventoProcessado.MergeCells = VBLibrary.MSFlexGridLib.MergeCellsSettings.Free
		Me.grdEventoProcessado.Name = "grdEventoProcessado"
		Me.grdEventoProcessado.Redraw = False
		Me.grdEventoProcessado.SelectionMode = VBLibrary.MSFlexGridLib.SelectionModeSettings.ByRow
		Me.grdEventoProcessado.Size = New System.Drawing.Size(545, 349)
		Me.grdEventoProcessado.TabIndex = 19
		'
		'lblEvtExib2
		'
		Me.lblEvtExib2.BackColor = System.Drawing.SystemColors.Control
		Me.lblEvtExib2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblEvtExib2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblEvtExib2.Location = New System.Drawing.Point(364, 368)
		Me.lblEvtExib2.Name = "lblEvtExib2"
		Me.lblEvtExib2.Size = New System.Drawing.Size(189, 13)
		Me.lblEvtExib2.TabIndex = 77
		Me.lblEvtExib2.Text = "Total de Eventos Exibidos:"
		Me.lblEvtExib2.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblTotEventoProcessado
		'
		Me.lblTotEventoProcessado.BackColor = System.Drawing.SystemColors.Control
		Me.lblTotEventoProcessado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTotEventoProcessado.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTotEventoProcessado.Location = New System.Drawing.Point(8, 368)
		Me.lblTotEventoProcessado.Name = "lblTotEventoProcessado"
		Me.lblTotEventoProcessado.Size = New System.Drawing.Size(189, 13)
		Me.lblTotEventoProcessado.TabIndex = 48
		Me.lblTotEventoProcessado.Text = "Total de Eventos no Lote:"
		'
		'Frame11
		'
		Me.Frame11.BackColor = System.Drawing.SystemColors.Control
		Me.Frame11.Controls.Add(Me.grdLoteProcessado)
		Me.Frame11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame11.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame11.Location = New System.Drawing.Point(12, 76)
		Me.Frame11.Name = "Frame11"
		Me.Frame11.Size = New System.Drawing.Size(381, 385)
		Me.Frame11.TabIndex = 16
		Me.Frame11.TabStop = False
		Me.Frame11.Text = "Lotes"
		'
		'grdLoteProcessado
		'
		Me.grdLoteProcessado.AllowBigSelection = False
		Me.grdLoteProcessado.AllowUserResizing = VBLibrary.MSFlexGridLib.AllowUserResizeSettings.Columns
		Me.grdLoteProcessado.Appearance = VBLibrary.MSFlexGridLib.AppearanceSettings.Flat
		Me.grdLoteProcessado.BackColorBkg = System.Drawing.Color.Empty
		Me.grdLoteProcessado.BackColorFixed = System.Drawing.Color.Empty
		Me.grdLoteProcessado.BackColorSel = System.Drawing.Color.Empty
		Me.grdLoteProcessado.BorderStyle = VBLibrary.MSFlexGridLib.BorderStyleSettings.None
		Me.grdLoteProcessado.FixedCols = 0
		Me.grdLoteProcessado.FixedRows = 2
		Me.grdLoteProcessado.FocusRect = VBLibrary.MSFlexGridLib.FocusRectSettings.None
		Me.grdLoteProcessado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.grdLoteProcessado.ForeColorFixed = System.Drawing.Color.Empty
		Me.grdLoteProcessado.ForeColorSel = System.Drawing.Color.Empty
		Me.grdLoteProcessado.FormatString = Nothing
		Me.grdLoteProcessado.GridColor = System.Drawing.Color.Empty
		Me.grdLoteProcessado.GridColorFixed = System.Drawing.Color.Empty
		Me.grdLoteProcessado.GridLines = VBLibrary.MSFlexGridLib.GridLineSettings.None
		Me.grdLoteProcessado.GridLinesFixed = VBLibrary.MSFlexGridLib.GridLineSettings.None
		Me.grdLoteProcessado.GridLineWidth = CType(0, Short)
		Me.grdLoteProcessado.HighLight = VBLibrary.MSFlexGridLib.HighLightSettings.Never
		Me.grdLoteProcessado.Location = New System.Drawing.Point(12, 16)
		Me.grdLoteProcessado.MergeCells = VBLibrary.MSFlexGridLib.MergeCellsSettings.Free
		Me.grdLoteProcessado.Name = "grdLoteProcessado"
		Me.grdLoteProcessado.Redraw = False
		Me.grdLoteProcessado.Rows = 3
		Me.grdLoteProcessado.SelectionMode = VBLibrary.MSFlexGridLib.SelectionModeSettings.ByRow
		Me.grdLoteProcessado.Size = New System.Drawing.Size(357, 361)
		Me.grdLoteProcessado.TabIndex = 18
		'
		'Frame10
		'
		Me.Frame10.BackColor = System.Drawing.SystemColors.Control
		Me.Frame10.Controls.Add(Me.cboEvento)
		Me.Frame10.Controls.Add(Me.txCampo_005)
		Me.Frame10.Controls.Add(Me.txCampo_004)
		Me.Frame10.Controls.Add(Me.cmdBusca)
		Me.Frame10.Controls.Add(Me.txeDataInicial)
		Me.Frame10.Controls.Add(Me.txeDataFinal)
		Me.Frame10.Controls.Add(Me.Label13)
		Me.Frame10.Controls.Add(Me.Label12)
		Me.Frame10.Controls.Add(Me.Label10)
		Me.Frame10.Controls.Add(Me.Label6)
		Me.Frame10.Controls.Add(Me.Label5)
		Me.Frame10.Controls.Add(Me.Label4)
		Me.Frame10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame10.Location = New System.Drawing.Point(12, 16)
		Me.Frame10.Name = "Frame10"
		Me.Frame10.Size = New System.Drawing.Size(961, 57)
		Me.Frame10.TabIndex = 15
		Me.Frame10.TabStop = False
		Me.Frame10.Text = "Filtros de Pesquisa"
		'
		'cboEvento
		'
		Me.cboEvento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboEvento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboEvento.Location = New System.Drawing.Point(188, 30)
		Me.cboEvento.Name = "cboEvento"
		Me.cboEvento.Size = New System.Drawing.Size(82, 21)
		Me.cboEvento.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
		Me.cboEvento.TabIndex = 27
		'
		'txCampo_005
		'
		Me.txCampo_005.BackColor = System.Drawing.Color.White
		Me.txCampo_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txCampo_005.Location = New System.Drawing.Point(584, 30)
		Me.txCampo_005.Name = "txCampo_005"
		Me.txCampo_005.Size = New System.Drawing.Size(260, 20)
		Me.txCampo_005.TabIndex = 28
		'
		'txCampo_004
		'
		Me.txCampo_004.BackColor = System.Drawing.Color.White
		Me.txCampo_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txCampo_004.Location = New System.Drawing.Point(276, 30)
		Me.txCampo_004.Name = "txCampo_004"
		Me.txCampo_004.Size = New System.Drawing.Size(300, 20)
		Me.txCampo_004.TabIndex = 52
		'
		'cmdBusca
		'
		Me.cmdBusca.BackColor = System.Drawing.SystemColors.Control
		Me.cmdBusca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdBusca.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdBusca.Location = New System.Drawing.Point(852, 26)
		Me.cmdBusca.Name = "cmdBusca"
		Me.cmdBusca.Size = New System.Drawing.Size(97, 25)
		Me.cmdBusca.TabIndex = 25
		Me.cmdBusca.Text = "Busca Lotes"
		Me.cmdBusca.UseVisualStyleBackColor = False
		'
		'txeDataInicial
		'
		Me.txeDataInicial.AllowPromptAsInput = False
		Me.txeDataInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txeDataInicial.HidePromptOnLeave = True
		Me.txeDataInicial.Location = New System.Drawing.Point(12, 30)
		Me.txeDataInicial.Mask = "##/##/####"
		Me.txeDataInicial.Name = "txeDataInicial"
		Me.txeDataInicial.ResetOnPrompt = False
		Me.txeDataInicial.ResetOnSpace = False
		Me.txeDataInicial.Size = New System.Drawing.Size(73, 20)
		Me.txeDataInicial.TabIndex = 20
		Me.txeDataInicial.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		'
		'txeDataFinal
		'
		Me.txeDataFinal.AllowPromptAsInput = False
		Me.txeDataFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txeDataFinal.HidePromptOnLeave = True
		Me.txeDataFinal.Location = New System.Drawing.Point(108, 30)
		Me.txeDataFinal.Mask = "##/##/####"
		Me.txeDataFinal.Name = "txeDataFinal"
		Me.txeDataFinal.ResetOnPrompt = False
		Me.txeDataFinal.ResetOnSpace = False
		Me.txeDataFinal.Size = New System.Drawing.Size(73, 20)
		Me.txeDataFinal.TabIndex = 21
		Me.txeDataFinal.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		'
		'Label13
		'
		Me.Label13.AutoSize = True
		Me.Label13.BackColor = System.Drawing.SystemColors.Control
		Me.Label13.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label13.Location = New System.Drawing.Point(581, 14)
		Me.Label13.Name = "Label13"
		Me.Label13.Size = New System.Drawing.Size(41, 13)
		Me.Label13.TabIndex = 29
		Me.Label13.Text = "Recibo"
		'
		'Label12
		'
		Me.Label12.AutoSize = True
		Me.Label12.BackColor = System.Drawing.SystemColors.Control
		Me.Label12.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label12.Location = New System.Drawing.Point(273, 14)
		Me.Label12.Name = "Label12"
		Me.Label12.Size = New System.Drawing.Size(53, 13)
		Me.Label12.TabIndex = 53
		Me.Label12.Text = "Id.Evento"
		'
		'Label10
		'
		Me.Label10.AutoSize = True
		Me.Label10.BackColor = System.Drawing.SystemColors.Control
		Me.Label10.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label10.Location = New System.Drawing.Point(185, 14)
		Me.Label10.Name = "Label10"
		Me.Label10.Size = New System.Drawing.Size(41, 13)
		Me.Label10.TabIndex = 51
		Me.Label10.Text = "Evento"
		'
		'Label6
		'
		Me.Label6.AutoSize = True
		Me.Label6.BackColor = System.Drawing.SystemColors.Control
		Me.Label6.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label6.Location = New System.Drawing.Point(92, 34)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(13, 13)
		Me.Label6.TabIndex = 24
		Me.Label6.Text = "à"
		'
		'Label5
		'
		Me.Label5.AutoSize = True
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(105, 14)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(55, 13)
		Me.Label5.TabIndex = 23
		Me.Label5.Text = "Data Final"
		'
		'Label4
		'
		Me.Label4.AutoSize = True
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(9, 14)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(60, 13)
		Me.Label4.TabIndex = 22
		Me.Label4.Text = "Data Inicial"
		'
		'SSTab1_TabPage2
		'
		Me.SSTab1_TabPage2.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab1_TabPage2.Controls.Add(Me.Frame21)
		Me.SSTab1_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1_TabPage2.Location = New System.Drawing.Point(4, 24)
		Me.SSTab1_TabPage2.Name = "SSTab1_TabPage2"
		Me.SSTab1_TabPage2.Size = New System.Drawing.Size(1001, 481)
		Me.SSTab1_TabPage2.TabIndex = 2
		Me.SSTab1_TabPage2.Text = "Histórico de Eventos Enviados"
		'
		'Frame21
		'
		Me.Frame21.BackColor = System.Drawing.SystemColors.Control
		Me.Frame21.Controls.Add(Me.Frame22)
		Me.Frame21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame21.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame21.Location = New System.Drawing.Point(12, 4)
		Me.Frame21.Name = "Frame21"
		Me.Frame21.Size = New System.Drawing.Size(985, 473)
		Me.Frame21.TabIndex = 60
		Me.Frame21.TabStop = False
		'
		'Frame22
		'
		Me.Frame22.BackColor = System.Drawing.SystemColors.Control
		Me.Frame22.Controls.Add(Me.Frame19)
		Me.Frame22.Controls.Add(Me.Frame24)
		Me.Frame22.Controls.Add(Me.Frame32)
		Me.Frame22.Controls.Add(Me.CRMATR1)
		Me.Frame22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame22.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame22.Location = New System.Drawing.Point(12, 12)
		Me.Frame22.Name = "Frame22"
		Me.Frame22.Size = New System.Drawing.Size(961, 449)
		Me.Frame22.TabIndex = 61
		Me.Frame22.TabStop = False
		'
		'Frame19
		'
		Me.Frame19.BackColor = System.Drawing.SystemColors.Control
		Me.Frame19.Controls.Add(Me.Frame20)
		Me.Frame19.Controls.Add(Me.Frame25)
		Me.Frame19.Controls.Add(Me.Frame23)
		Me.Frame19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame19.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame19.Location = New System.Drawing.Point(424, 10)
		Me.Frame19.Name = "Frame19"
		Me.Frame19.Size = New System.Drawing.Size(525, 89)
		Me.Frame19.TabIndex = 89
		Me.Frame19.TabStop = False
		'
		'Frame20
		'
		Me.Frame20.BackColor = System.Drawing.SystemColors.Control
		Me.Frame20.Controls.Add(Me.optOrdem_000)
		Me.Frame20.Controls.Add(Me.optOrdem_001)
		Me.Frame20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame20.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame20.Location = New System.Drawing.Point(216, 12)
		Me.Frame20.Name = "Frame20"
		Me.Frame20.Size = New System.Drawing.Size(105, 65)
		Me.Frame20.TabIndex = 99
		Me.Frame20.TabStop = False
		Me.Frame20.Text = "Ordem"
		'
		'optOrdem_000
		'
		Me.optOrdem_000.BackColor = System.Drawing.SystemColors.Control
		Me.optOrdem_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optOrdem_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optOrdem_000.Location = New System.Drawing.Point(10, 20)
		Me.optOrdem_000.Name = "optOrdem_000"
		Me.optOrdem_000.Size = New System.Drawing.Size(77, 16)
		Me.optOrdem_000.TabIndex = 101
		Me.optOrdem_000.TabStop = True
		Me.optOrdem_000.Text = "Crescente"
		Me.optOrdem_000.UseVisualStyleBackColor = False
		'
		'optOrdem_001
		'
		Me.optOrdem_001.BackColor = System.Drawing.SystemColors.Control
		Me.optOrdem_001.Checked = True
		Me.optOrdem_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optOrdem_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optOrdem_001.Location = New System.Drawing.Point(10, 40)
		Me.optOrdem_001.Name = "optOrdem_001"
		Me.optOrdem_001.Size = New System.Drawing.Size(89, 16)
		Me.optOrdem_001.TabIndex = 100
		Me.optOrdem_001.TabStop = True
		Me.optOrdem_001.Text = "Decrescente"
		Me.optOrdem_001.UseVisualStyleBackColor = False
		'
		'Frame25
		'
		Me.Frame25.BackColor = System.Drawing.SystemColors.Control
		Me.Frame25.Controls.Add(Me.chkExibeSEMFalha)
		Me.Frame25.Controls.Add(Me.cmdBuscaEventos)
		Me.Frame25.Controls.Add(Me.chkExibeFalha)
		Me.Frame25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame25.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame25.Location = New System.Drawing.Point(332, 12)
		Me.Frame25.Name = "Frame25"
		Me.Frame25.Size = New System.Drawing.Size(179, 65)
		Me.Frame25.TabIndex = 96
		Me.Frame25.TabStop = False
		Me.Frame25.Text = "Exibição"
		'
		'chkExibeSEMFalha
		'
		Me.chkExibeSEMFalha.BackColor = System.Drawing.SystemColors.Control
		Me.chkExibeSEMFalha.Checked = True
		Me.chkExibeSEMFalha.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkExibeSEMFalha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkExibeSEMFalha.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkExibeSEMFalha.Location = New System.Drawing.Point(12, 20)
		Me.chkExibeSEMFalha.Name = "chkExibeSEMFalha"
		Me.chkExibeSEMFalha.Size = New System.Drawing.Size(92, 16)
		Me.chkExibeSEMFalha.TabIndex = 102
		Me.chkExibeSEMFalha.Text = "Sem FALHA"
		Me.chkExibeSEMFalha.UseVisualStyleBackColor = False
		'
		'cmdBuscaEventos
		'
		Me.cmdBuscaEventos.BackColor = System.Drawing.SystemColors.Control
		Me.cmdBuscaEventos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdBuscaEventos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdBuscaEventos.Location = New System.Drawing.Point(108, 20)
		Me.cmdBuscaEventos.Name = "cmdBuscaEventos"
		Me.cmdBuscaEventos.Size = New System.Drawing.Size(57, 33)
		Me.cmdBuscaEventos.TabIndex = 98
		Me.cmdBuscaEventos.Text = "Buscar"
		Me.cmdBuscaEventos.UseVisualStyleBackColor = False
		'
		'chkExibeFalha
		'
		Me.chkExibeFalha.BackColor = System.Drawing.SystemColors.Control
		Me.chkExibeFalha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkExibeFalha.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkExibeFalha.Location = New System.Drawing.Point(12, 40)
		Me.chkExibeFalha.Name = "chkExibeFalha"
		Me.chkExibeFalha.Size = New System.Drawing.Size(92, 16)
		Me.chkExibeFalha.TabIndex = 97
		Me.chkExibeFalha.Text = "Com FALHA"
		Me.chkExibeFalha.UseVisualStyleBackColor = False
		'
		'Frame23
		'
		Me.Frame23.BackColor = System.Drawing.SystemColors.Control
		Me.Frame23.Controls.Add(Me.txeDataInicialHist)
		Me.Frame23.Controls.Add(Me.txeDataFinalHist)
		Me.Frame23.Controls.Add(Me.Label11)
		Me.Frame23.Controls.Add(Me.Label14)
		Me.Frame23.Controls.Add(Me.Label15)
		Me.Frame23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame23.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame23.Location = New System.Drawing.Point(12, 12)
		Me.Frame23.Name = "Frame23"
		Me.Frame23.Size = New System.Drawing.Size(193, 65)
		Me.Frame23.TabIndex = 90
		Me.Frame23.TabStop = False
		Me.Frame23.Text = "Período de Geração"
		'
		'txeDataInicialHist
		'
		Me.txeDataInicialHist.AllowPromptAsInput = False
		Me.txeDataInicialHist.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txeDataInicialHist.HidePromptOnLeave = True
		Me.txeDataInicialHist.Location = New System.Drawing.Point(12, 35)
		Me.txeDataInicialHist.Mask = "##/##/####"
		Me.txeDataInicialHist.Name = "txeDataInicialHist"
		Me.txeDataInicialHist.ResetOnPrompt = False
		Me.txeDataInicialHist.ResetOnSpace = False
		Me.txeDataInicialHist.Size = New System.Drawing.Size(73, 20)
		Me.txeDataInicialHist.TabIndex = 91
		Me.txeDataInicialHist.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		'
		'txeDataFinalHist
		'
		Me.txeDataFinalHist.AllowPromptAsInput = False
		Me.txeDataFinalHist.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txeDataFinalHist.HidePromptOnLeave = True
		Me.txeDataFinalHist.Location = New System.Drawing.Point(108, 35)
		Me.txeDataFinalHist.Mask = "##/##/####"
		Me.txeDataFinalHist.Name = "txeDataFinalHist"
		Me.txeDataFinalHist.ResetOnPrompt = False
		Me.txeDataFinalHist.ResetOnSpace = False
		Me.txeDataFinalHist.Size = New System.Drawing.Size(73, 20)
		Me.txeDataFinalHist.TabIndex = 92
		Me.txeDataFinalHist.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		'
		'Label11
		'
		Me.Label11.AutoSize = True
		Me.Label11.BackColor = System.Drawing.SystemColors.Control
		Me.Label11.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label11.Location = New System.Drawing.Point(92, 39)
		Me.Label11.Name = "Label11"
		Me.Label11.Size = New System.Drawing.Size(13, 13)
		Me.Label11.TabIndex = 95
		Me.Label11.Text = "à"
		'
		'Label14
		'
		Me.Label14.AutoSize = True
		Me.Label14.BackColor = System.Drawing.SystemColors.Control
		Me.Label14.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label14.Location = New System.Drawing.Point(105, 19)
		Me.Label14.Name = "Label14"
		Me.Label14.Size = New System.Drawing.Size(55, 13)
		Me.Label14.TabIndex = 94
		Me.Label14.Text = "Data Final"
		'
		'Label15
		'
		Me.Label15.AutoSize = True
		Me.Label15.BackColor = System.Drawing.SystemColors.Control
		Me.Label15.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label15.Location = New System.Drawing.Point(9, 19)
		Me.Label15.Name = "Label15"
		Me.Label15.Size = New System.Drawing.Size(60, 13)
		Me.Label15.TabIndex = 93
		Me.Label15.Text = "Data Inicial"
		'
		'Frame24
		'
		Me.Frame24.BackColor = System.Drawing.SystemColors.Control
		Me.Frame24.Controls.Add(Me.chkTodos)
		Me.Frame24.Controls.Add(Me.lstEventos)
		Me.Frame24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame24.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame24.Location = New System.Drawing.Point(12, 108)
		Me.Frame24.Name = "Frame24"
		Me.Frame24.Size = New System.Drawing.Size(105, 329)
		Me.Frame24.TabIndex = 63
		Me.Frame24.TabStop = False
		Me.Frame24.Text = "Eventos"
		'
		'chkTodos
		'
		Me.chkTodos.BackColor = System.Drawing.SystemColors.Control
		Me.chkTodos.Checked = True
		Me.chkTodos.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkTodos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkTodos.Location = New System.Drawing.Point(12, 20)
		Me.chkTodos.Name = "chkTodos"
		Me.chkTodos.Size = New System.Drawing.Size(85, 17)
		Me.chkTodos.TabIndex = 81
		Me.chkTodos.Text = "Selecionar"
		Me.chkTodos.UseVisualStyleBackColor = False
		'
		'lstEventos
		'
		Me.lstEventos.CheckOnClick = True
		Me.lstEventos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstEventos.Location = New System.Drawing.Point(12, 39)
		Me.lstEventos.Name = "lstEventos"
		Me.lstEventos.Size = New System.Drawing.Size(81, 274)
		Me.lstEventos.TabIndex = 64
		'
		'Frame32
		'
		Me.Frame32.BackColor = System.Drawing.SystemColors.Control
		Me.Frame32.Controls.Add(Me.grdHistorico)
		Me.Frame32.Controls.Add(Me.lblErrado)
		Me.Frame32.Controls.Add(Me.lblCerto)
		Me.Frame32.Controls.Add(Me.lblTotal)
		Me.Frame32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame32.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame32.Location = New System.Drawing.Point(126, 108)
		Me.Frame32.Name = "Frame32"
		Me.Frame32.Size = New System.Drawing.Size(823, 329)
		Me.Frame32.TabIndex = 62
		Me.Frame32.TabStop = False
		Me.Frame32.Text = "Histórico de gerações de eventos"
		'
		'grdHistorico
		'
		Me.grdHistorico.AllowBigSelection = False
		Me.grdHistorico.AllowUserResizing = VBLibrary.MSFlexGridLib.AllowUserResizeSettings.Columns
		Me.grdHistorico.Appearance = VBLibrary.MSFlexGridLib.AppearanceSettings.Flat
		Me.grdHistorico.BackColorBkg = System.Drawing.Color.Empty
		Me.grdHistorico.BackColorFixed = System.Drawing.Color.Empty
		Me.grdHistorico.BackColorSel = System.Drawing.Color.Empty
		Me.grdHistorico.BorderStyle = VBLibrary.MSFlexGridLib.BorderStyleSettings.None
		Me.grdHistorico.FixedCols = 0
		Me.grdHistorico.FixedRows = 2
		Me.grdHistorico.FocusRect = VBLibrary.MSFlexGridLib.FocusRectSettings.None
		Me.grdHistorico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.grdHistorico.ForeColorFixed = System.Drawing.Color.Empty
		Me.grdHistorico.ForeColorSel = System.Drawing.Color.Empty
		Me.grdHistorico.FormatString = Nothing
		Me.grdHistorico.GridColor = System.Drawing.Color.Empty
		Me.grdHistorico.GridColorFixed = System.Drawing.Color.Empty
		Me.grdHistorico.GridLines = VBLibrary.MSFlexGridLib.GridLineSettings.None
		Me.grdHistorico.GridLinesFixed = VBLibrary.MSFlexGridLib.GridLineSettings.None
		Me.grdHistorico.GridLineWidth = CType(0, Short)
		Me.grdHistorico.HighLight = VBLibrary.MSFlexGridLib.HighLightSettings.Never
		Me.grdHistorico.Location = New System.Drawing.Point(12, 24)
		Me.grdHistorico.MergeCells = VBLibrary.MSFlexGridLib.MergeCellsSettings.Free
		Me.grdHistorico.Name = "grdHistorico"
		Me.grdHistorico.Redraw = False
		Me.grdHistorico.Rows = 3
		Me.grdHistorico.Size = New System.Drawing.Size(797, 281)
		Me.grdHistorico.TabIndex = 66
		Me.ToolTip1.SetToolTip(Me.grdHistorico, "F4 - Exporta conteúdo para Excel")
		'
		'lblErrado
		'
		Me.lblErrado.BackColor = System.Drawing.SystemColors.Control
		Me.lblErrado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblErrado.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblErrado.Location = New System.Drawing.Point(608, 308)
		Me.lblErrado.Name = "lblErrado"
		Me.lblErrado.Size = New System.Drawing.Size(209, 13)
		Me.lblErrado.TabIndex = 75
		Me.lblErrado.Text = "Total de Eventos com Falha: "
		'
		'lblCerto
		'
		Me.lblCerto.BackColor = System.Drawing.SystemColors.Control
		Me.lblCerto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCerto.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCerto.Location = New System.Drawing.Point(304, 308)
		Me.lblCerto.Name = "lblCerto"
		Me.lblCerto.Size = New System.Drawing.Size(209, 13)
		Me.lblCerto.TabIndex = 74
		Me.lblCerto.Text = "Total de Eventos com Sucesso: "
		'
		'lblTotal
		'
		Me.lblTotal.BackColor = System.Drawing.SystemColors.Control
		Me.lblTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTotal.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTotal.Location = New System.Drawing.Point(12, 308)
		Me.lblTotal.Name = "lblTotal"
		Me.lblTotal.Size = New System.Drawing.Size(209, 13)
		Me.lblTotal.TabIndex = 73
		Me.lblTotal.Text = "Total de Eventos Transmitidos: "
		'
		'CRMATR1
		'
		Me.CRMATR1.BackColor = System.Drawing.SystemColors.Control
		Me.CRMATR1.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.CRMATR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CRMATR1.Location = New System.Drawing.Point(8, 11)
		Me.CRMATR1.MaximumSize = New System.Drawing.Size(694, 98)
		Me.CRMATR1.MinimumSize = New System.Drawing.Size(414, 76)
		Me.CRMATR1.Name = "CRMATR1"
		Me.CRMATR1.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbPixels
		Me.CRMATR1.Size = New System.Drawing.Size(414, 98)
		Me.CRMATR1.TabIndex = 90
		'
		'SSTab1_TabPage3
		'
		Me.SSTab1_TabPage3.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab1_TabPage3.Controls.Add(Me.Frame16)
		Me.SSTab1_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1_TabPage3.Location = New System.Drawing.Point(4, 24)
		Me.SSTab1_TabPage3.Name = "SSTab1_TabPage3"
		Me.SSTab1_TabPage3.Size = New System.Drawing.Size(1001, 481)
		Me.SSTab1_TabPage3.TabIndex = 3
		Me.SSTab1_TabPage3.Text = "Eventos Pendentes de Envio"
		'
		'Frame16
		'
		Me.Frame16.BackColor = System.Drawing.SystemColors.Control
		Me.Frame16.Controls.Add(Me.Frame18)
		Me.Frame16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame16.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame16.Location = New System.Drawing.Point(12, 4)
		Me.Frame16.Name = "Frame16"
		Me.Frame16.Size = New System.Drawing.Size(985, 473)
		Me.Frame16.TabIndex = 82
		Me.Frame16.TabStop = False
		'
		'Frame18
		'
		Me.Frame18.BackColor = System.Drawing.SystemColors.Control
		Me.Frame18.Controls.Add(Me.Frame29)
		Me.Frame18.Controls.Add(Me.Frame28)
		Me.Frame18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame18.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame18.Location = New System.Drawing.Point(12, 12)
		Me.Frame18.Name = "Frame18"
		Me.Frame18.Size = New System.Drawing.Size(961, 449)
		Me.Frame18.TabIndex = 83
		Me.Frame18.TabStop = False
		'
		'Frame29
		'
		Me.Frame29.BackColor = System.Drawing.SystemColors.Control
		Me.Frame29.Controls.Add(Me.grdNaoEnviado)
		Me.Frame29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame29.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame29.Location = New System.Drawing.Point(126, 16)
		Me.Frame29.Name = "Frame29"
		Me.Frame29.Size = New System.Drawing.Size(823, 421)
		Me.Frame29.TabIndex = 87
		Me.Frame29.TabStop = False
		Me.Frame29.Text = "Histórico de eventos gerados e NÃO enviados"
		'
		'grdNaoEnviado
		'
		Me.grdNaoEnviado.AllowBigSelection = False
		Me.grdNaoEnviado.AllowUserResizing = VBLibrary.MSFlexGridLib.AllowUserResizeSettings.Columns
		Me.grdNaoEnviado.Appearance = VBLibrary.MSFlexGridLib.AppearanceSettings.Flat
		Me.grdNaoEnviado.BackColorBkg = System.Drawing.Color.Empty
		Me.grdNaoEnviado.BackColorFixed = System.Drawing.Color.Empty
		Me.grdNaoEnviado.BackColorSel = System.Drawing.Color.Empty
		Me.grdNaoEnviado.BorderStyle = VBLibrary.MSFlexGridLib.BorderStyleSettings.None
		Me.grdNaoEnviado.FixedCols = 0
		Me.grdNaoEnviado.FixedRows = 2
		Me.grdNaoEnviado.FocusRect = VBLibrary.MSFlexGridLib.FocusRectSettings.None
		Me.grdNaoEnviado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.grdNaoEnviado.ForeColorFixed = System.Drawing.Color.Empty
		Me.grdNaoEnviado.ForeColorSel = System.Drawing.Color.Empty
		Me.grdNaoEnviado.FormatString = Nothing
		Me.grdNaoEnviado.GridColor = System.Drawing.Color.Empty
		Me.grdNaoEnviado.GridColorFixed = System.Drawing.Color.Empty
		Me.grdNaoEnviado.GridLines = VBLibrary.MSFlexGridLib.GridLineSettings.None
		Me.grdNaoEnviado.GridLinesFixed = VBLibrary.MSFlexGridLib.GridLineSettings.None
		Me.grdNaoEnviado.GridLineWidth = CType(0, Short)
		Me.grdNaoEnviado.HighLight = VBLibrary.MSFlexGridLib.HighLightSettings.Never
		Me.grdNaoEnviado.Location = New System.Drawing.Point(12, 24)
		Me.grdNaoEnviado.MergeCells = VBLibrary.MSFlexGridLib.MergeCellsSettings.Free
		Me.grdNaoEnviado.Name = "grdNaoEnviado"
		Me.grdNaoEnviado.Redraw = False
		Me.grdNaoEnviado.Rows = 3
		Me.grdNaoEnviado.Size = New System.Drawing.Size(797, 385)
		Me.grdNaoEnviado.TabIndex = 88
		'
		'Frame28
		'
		Me.Frame28.BackColor = System.Drawing.SystemColors.Control
		Me.Frame28.Controls.Add(Me.lstNaoEnviado)
		Me.Frame28.Controls.Add(Me.chkMarcaNaoEniado)
		Me.Frame28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame28.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame28.Location = New System.Drawing.Point(12, 16)
		Me.Frame28.Name = "Frame28"
		Me.Frame28.Size = New System.Drawing.Size(105, 421)
		Me.Frame28.TabIndex = 84
		Me.Frame28.TabStop = False
		Me.Frame28.Text = "Eventos"
		'
		'lstNaoEnviado
		'
		Me.lstNaoEnviado.CheckOnClick = True
		Me.lstNaoEnviado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstNaoEnviado.ItemDataValues = "lstNaoEnviado\r0"
		Me.lstNaoEnviado.Location = New System.Drawing.Point(12, 34)
		Me.lstNaoEnviado.Name = "lstNaoEnviado"
		Me.lstNaoEnviado.Size = New System.Drawing.Size(81, 379)
		Me.lstNaoEnviado.TabIndex = 86
		'
		'chkMarcaNaoEniado
		'
		Me.chkMarcaNaoEniado.BackColor = System.Drawing.SystemColors.Control
		Me.chkMarcaNaoEniado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkMarcaNaoEniado.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkMarcaNaoEniado.Location = New System.Drawing.Point(12, 15)
		Me.chkMarcaNaoEniado.Name = "chkMarcaNaoEniado"
		Me.chkMarcaNaoEniado.Size = New System.Drawing.Size(85, 17)
		Me.chkMarcaNaoEniado.TabIndex = 85
		Me.chkMarcaNaoEniado.Text = "Selecionar"
		Me.chkMarcaNaoEniado.UseVisualStyleBackColor = False
		Me.chkMarcaNaoEniado.Visible = False
		'
		'f77ESOPainelComunicacaoeSocial
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
		Me.ClientSize = New System.Drawing.Size(1028, 609)
		Me.Controls.Add(Me.SSTab1)
		Me.Controls.Add(Me.CRTBAR1)
		Me.Controls.Add(Me.Picture1)
		Me.HelpContextID = 120307000
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(81, 94)
		Me.MaxButton = False
		Me.MDIChild = True
		Me.MinButton = False
		Me.MinimizeBox = False
		Me.Name = "f77ESOPainelComunicacaoeSocial"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Painel de Comunicação do eSocial"
		CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Picture1.ResumeLayout(False)
		Me.Picture1.PerformLayout()
		CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.SSTab1.ResumeLayout(False)
		Me.SSTab1_TabPage0.ResumeLayout(False)
		Me.Frame2.ResumeLayout(False)
		Me.Frame27.ResumeLayout(False)
		Me.Frame26.ResumeLayout(False)
		Me.Frame26.PerformLayout()
		Me.Frame17.ResumeLayout(False)
		Me.Frame14.ResumeLayout(False)
		Me.Frame4.ResumeLayout(False)
		Me.frmEnvio.ResumeLayout(False)
		Me.Frame5.ResumeLayout(False)
		Me.Frame5.PerformLayout()
		Me.Frame3.ResumeLayout(False)
		CType(Me.grdEmProcessamento, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.SSTab2, System.ComponentModel.ISupportInitialize).EndInit()
		Me.SSTab2.ResumeLayout(False)
		Me.SSTab2_TabPage0.ResumeLayout(False)
		Me.Frame7.ResumeLayout(False)
		Me.Frame9.ResumeLayout(False)
		CType(Me.grdLoteProcessamento, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frame8.ResumeLayout(False)
		CType(Me.grdLoteEnvio, System.ComponentModel.ISupportInitialize).EndInit()
		Me.SSTab2_TabPage1.ResumeLayout(False)
		Me.Frame13.ResumeLayout(False)
		Me.Frame6.ResumeLayout(False)
		CType(Me.grdEventosLote, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frame15.ResumeLayout(False)
		CType(Me.grdDetEvento, System.ComponentModel.ISupportInitialize).EndInit()
		Me.SSTab1_TabPage1.ResumeLayout(False)
		Me.Frame1.ResumeLayout(False)
		Me.Frame12.ResumeLayout(False)
		CType(Me.grdEventoProcessado, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frame11.ResumeLayout(False)
		CType(Me.grdLoteProcessado, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frame10.ResumeLayout(False)
		Me.Frame10.PerformLayout()
		Me.SSTab1_TabPage2.ResumeLayout(False)
		Me.Frame21.ResumeLayout(False)
		Me.Frame22.ResumeLayout(False)
		Me.Frame19.ResumeLayout(False)
		Me.Frame20.ResumeLayout(False)
		Me.Frame25.ResumeLayout(False)
		Me.Frame23.ResumeLayout(False)
		Me.Frame23.PerformLayout()
		Me.Frame24.ResumeLayout(False)
		Me.Frame32.ResumeLayout(False)
		CType(Me.grdHistorico, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.CRMATR1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.SSTab1_TabPage3.ResumeLayout(False)
		Me.Frame16.ResumeLayout(False)
		Me.Frame18.ResumeLayout(False)
		Me.Frame29.ResumeLayout(False)
		CType(Me.grdNaoEnviado, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frame28.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
