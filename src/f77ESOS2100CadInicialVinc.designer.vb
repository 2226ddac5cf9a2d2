Partial Class f77ESOS2100CadInicialVinc
    Inherits VBLibrary.VB6Form

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f77ESOS2100CadInicialVinc))
        Me.picOk = New VBLibrary.VB6PictureBox
        Me.cmdExportacao = New VBLibrary.VB6CommandButton
        Me.frCompetencia = New VBLibrary.VB6Frame
        Me.txeCompet = New VBLibrary.VB6MaskEdBox
        Me.Label3 = New VBLibrary.VB6Label
        Me.lstLista = New VBLibrary.VB6ListBox
        Me.CmdBusca = New VBLibrary.VB6CommandButton
        Me.CRTBAR1 = New CRToolBar80.CRTBAR
        Me.Picture1 = New VBLibrary.VB6PictureBox
        Me.lblTitulo = New VBLibrary.VB6Label
        Me.lblDescrTitulo = New VBLibrary.VB6Label
        Me.lblTitLista = New VBLibrary.VB6Label
        Me.frVisualizacaoBloco = New VBLibrary.VB6Frame
        Me.cmpProximo = New VBLibrary.VB6CommandButton
        Me.cmdAnterior = New VBLibrary.VB6CommandButton
        Me.SSTab1 = New VBLibrary.VB6SSTab
        Me.SSTab1_TabPage0 = New System.Windows.Forms.TabPage
        Me.GridHeader = New VBLibrary.VB6MSFlexGrid
        Me.cmdGeraExclEvento = New VBLibrary.VB6CommandButton
        Me.cmdDesmarcaTodos = New VBLibrary.VB6CommandButton
        Me.cmdSelecionaTodos = New VBLibrary.VB6CommandButton
        Me.cmdExcluiEvento = New VBLibrary.VB6CommandButton
        Me.cmdDependentes = New VBLibrary.VB6CommandButton
        Me.SSTab1_TabPage1 = New System.Windows.Forms.TabPage
        Me.Frame2 = New VBLibrary.VB6Frame
        Me.Frame4 = New VBLibrary.VB6Frame
        Me.opRet_000 = New VBLibrary.VB6OptionButton
        Me.opRet_001 = New VBLibrary.VB6OptionButton
        Me.lblOpcProc = New VBLibrary.VB6Label
        Me.frIntervaloGeracao = New VBLibrary.VB6Frame
        Me.txeDataInicial = New VBLibrary.VB6MaskEdBox
        Me.txeDataFinal = New VBLibrary.VB6MaskEdBox
        Me.Label2 = New VBLibrary.VB6Label
        Me.Label5 = New VBLibrary.VB6Label
        Me.cmdAtualizacao = New VBLibrary.VB6CommandButton
        Me.SSTab2 = New VBLibrary.VB6SSTab
        Me.SSTab2_TabPage0 = New System.Windows.Forms.TabPage
        Me.cmdTodDes_000 = New VBLibrary.VB6CommandButton
        Me.cmdTodSel_000 = New VBLibrary.VB6CommandButton
        Me.lstDados_000 = New VBLibrary.VB6CheckedListBox
        Me.Label34 = New VBLibrary.VB6Label
        Me.SSTab2_TabPage1 = New System.Windows.Forms.TabPage
        Me.lstDados_001 = New VBLibrary.VB6CheckedListBox
        Me.cmdTodSel_001 = New VBLibrary.VB6CommandButton
        Me.cmdTodDes_001 = New VBLibrary.VB6CommandButton
        Me.SSTab2_TabPage2 = New System.Windows.Forms.TabPage
        Me.cmdTodDes_002 = New VBLibrary.VB6CommandButton
        Me.cmdTodSel_002 = New VBLibrary.VB6CommandButton
        Me.lstDados_002 = New VBLibrary.VB6CheckedListBox
        Me.SSTab2_TabPage3 = New System.Windows.Forms.TabPage
        Me.CRMATR1 = New CRSelMat80.CRMATR
        Me.lstDados_003 = New VBLibrary.VB6CheckedListBox
        Me.cmdTodSel_003 = New VBLibrary.VB6CommandButton
        Me.cmdTodDes_003 = New VBLibrary.VB6CommandButton
        Me.frDtReferencia = New VBLibrary.VB6Frame
        Me.txeDataReferencia = New VBLibrary.VB6MaskEdBox
        Me.Label1 = New VBLibrary.VB6Label
        Me.Label7 = New VBLibrary.VB6Label
        Me.frGeracao = New VBLibrary.VB6Frame
        Me.txcampo_004 = New VBLibrary.VB6TextBox
        Me.txcampo_000 = New VBLibrary.VB6TextBox
        Me.txcampo_001 = New VBLibrary.VB6TextBox
        Me.txcampo_003 = New VBLibrary.VB6TextBox
        Me.txcampo_002 = New VBLibrary.VB6TextBox
        Me.Label4 = New VBLibrary.VB6Label
        Me.Label10 = New VBLibrary.VB6Label
        Me.Label9 = New VBLibrary.VB6Label
        Me.Label79 = New VBLibrary.VB6Label
        Me.Label80 = New VBLibrary.VB6Label
        Me.Label11 = New VBLibrary.VB6Label
        Me.Label6 = New VBLibrary.VB6Label
        Me.Label8 = New VBLibrary.VB6Label
        CType(Me.picOk, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frCompetencia.SuspendLayout()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture1.SuspendLayout()
        Me.frVisualizacaoBloco.SuspendLayout()
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1.SuspendLayout()
        Me.SSTab1_TabPage0.SuspendLayout()
        CType(Me.GridHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.frIntervaloGeracao.SuspendLayout()
        CType(Me.SSTab2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab2.SuspendLayout()
        Me.SSTab2_TabPage0.SuspendLayout()
        Me.SSTab2_TabPage1.SuspendLayout()
        Me.SSTab2_TabPage2.SuspendLayout()
        Me.SSTab2_TabPage3.SuspendLayout()
        CType(Me.CRMATR1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frDtReferencia.SuspendLayout()
        Me.frGeracao.SuspendLayout()
        Me.SuspendLayout()
        '
        'picOk
        '
        Me.picOk.Appearance = VBLibrary.VB6AppearanceConstants.vbFlat
        Me.picOk.BackColor = System.Drawing.SystemColors.Window
        Me.picOk.BackgroundImage = CType(resources.GetObject("picOk.BackgroundImage"), System.Drawing.Image)
        Me.picOk.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picOk.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picOk.Location = New System.Drawing.Point(7, 84)
        Me.picOk.Name = "picOk"
        Me.picOk.Size = New System.Drawing.Size(25, 17)
        Me.picOk.TabIndex = 55
        Me.picOk.Visible = False
        '
        'cmdExportacao
        '
        Me.cmdExportacao.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExportacao.Enabled = False
        Me.cmdExportacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExportacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExportacao.Location = New System.Drawing.Point(7, 583)
        Me.cmdExportacao.Name = "cmdExportacao"
        Me.cmdExportacao.Size = New System.Drawing.Size(180, 21)
        Me.cmdExportacao.TabIndex = 48
        Me.cmdExportacao.Text = "Envio Evento Ambiente eSocial"
        Me.cmdExportacao.UseVisualStyleBackColor = False
        '
        'frCompetencia
        '
        Me.frCompetencia.BackColor = System.Drawing.SystemColors.Control
        Me.frCompetencia.Controls.Add(Me.txeCompet)
        Me.frCompetencia.Controls.Add(Me.Label3)
        Me.frCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frCompetencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frCompetencia.Location = New System.Drawing.Point(8, 87)
        Me.frCompetencia.Name = "frCompetencia"
        Me.frCompetencia.Size = New System.Drawing.Size(177, 41)
        Me.frCompetencia.TabIndex = 7
        Me.frCompetencia.TabStop = False
        '
        'txeCompet
        '
        Me.txeCompet.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
        Me.txeCompet.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        Me.txeCompet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeCompet.HidePromptOnLeave = True
        Me.txeCompet.Location = New System.Drawing.Point(83, 14)
        Me.txeCompet.Mask = "####\/##"
        Me.txeCompet.Name = "txeCompet"
        Me.txeCompet.ResetOnPrompt = False
        Me.txeCompet.ResetOnSpace = False
        Me.txeCompet.Size = New System.Drawing.Size(65, 20)
        Me.txeCompet.TabIndex = 8
        Me.txeCompet.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(11, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(69, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Competência"
        '
        'lstLista
        '
        Me.lstLista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstLista.Location = New System.Drawing.Point(8, 147)
        Me.lstLista.Name = "lstLista"
        Me.lstLista.Size = New System.Drawing.Size(177, 368)
        Me.lstLista.TabIndex = 5
        '
        'CmdBusca
        '
        Me.CmdBusca.BackColor = System.Drawing.SystemColors.Control
        Me.CmdBusca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBusca.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdBusca.Location = New System.Drawing.Point(871, 65)
        Me.CmdBusca.Name = "CmdBusca"
        Me.CmdBusca.Size = New System.Drawing.Size(81, 21)
        Me.CmdBusca.TabIndex = 4
        Me.CmdBusca.Text = "Busca"
        Me.CmdBusca.UseVisualStyleBackColor = False
        Me.CmdBusca.Visible = False
        '
        'CRTBAR1
        '
        Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
        Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CRTBAR1.Location = New System.Drawing.Point(0, 49)
        Me.CRTBAR1.Name = "CRTBAR1"
        Me.CRTBAR1.Size = New System.Drawing.Size(961, 39)
        Me.CRTBAR1.TabIndex = 3
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.SystemColors.Window
        Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.Picture1.Controls.Add(Me.lblTitulo)
        Me.Picture1.Controls.Add(Me.lblDescrTitulo)
        Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(0, 0)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(961, 49)
        Me.Picture1.TabIndex = 0
        '
        'lblTitulo
        '
        Me.lblTitulo.AutoSize = True
        Me.lblTitulo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTitulo.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitulo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitulo.Location = New System.Drawing.Point(8, 4)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(201, 13)
        Me.lblTitulo.TabIndex = 1
        Me.lblTitulo.Text = "Cadastramento Inicial de Vínculos"
        '
        'lblDescrTitulo
        '
        Me.lblDescrTitulo.BackColor = System.Drawing.SystemColors.Control
        Me.lblDescrTitulo.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblDescrTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescrTitulo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDescrTitulo.Location = New System.Drawing.Point(32, 24)
        Me.lblDescrTitulo.Name = "lblDescrTitulo"
        Me.lblDescrTitulo.Size = New System.Drawing.Size(458, 21)
        Me.lblDescrTitulo.TabIndex = 2
        Me.lblDescrTitulo.Text = "Rotina de geração do cadastramento inicial de vínculos."
        '
        'lblTitLista
        '
        Me.lblTitLista.AutoSize = True
        Me.lblTitLista.BackColor = System.Drawing.SystemColors.Control
        Me.lblTitLista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitLista.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitLista.Location = New System.Drawing.Point(5, 130)
        Me.lblTitLista.Name = "lblTitLista"
        Me.lblTitLista.Size = New System.Drawing.Size(93, 13)
        Me.lblTitLista.TabIndex = 6
        Me.lblTitLista.Text = "Lista de Gerações"
        '
        'frVisualizacaoBloco
        '
        Me.frVisualizacaoBloco.BackColor = System.Drawing.SystemColors.Control
        Me.frVisualizacaoBloco.Controls.Add(Me.cmpProximo)
        Me.frVisualizacaoBloco.Controls.Add(Me.cmdAnterior)
        Me.frVisualizacaoBloco.Enabled = False
        Me.frVisualizacaoBloco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frVisualizacaoBloco.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frVisualizacaoBloco.Location = New System.Drawing.Point(8, 521)
        Me.frVisualizacaoBloco.Name = "frVisualizacaoBloco"
        Me.frVisualizacaoBloco.Size = New System.Drawing.Size(177, 53)
        Me.frVisualizacaoBloco.TabIndex = 59
        Me.frVisualizacaoBloco.TabStop = False
        Me.frVisualizacaoBloco.Text = "Visualização de Bloco"
        Me.ToolTip1.SetToolTip(Me.frVisualizacaoBloco, "Visualização utilizada quando a quantidade de registros gerados para a filial for" & _
                " superior a 1.500 registros.")
        '
        'cmpProximo
        '
        Me.cmpProximo.BackColor = System.Drawing.SystemColors.Control
        Me.cmpProximo.Enabled = False
        Me.cmpProximo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmpProximo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmpProximo.Location = New System.Drawing.Point(92, 20)
        Me.cmpProximo.Name = "cmpProximo"
        Me.cmpProximo.Size = New System.Drawing.Size(73, 21)
        Me.cmpProximo.TabIndex = 60
        Me.cmpProximo.Text = "Próximo"
        Me.cmpProximo.UseVisualStyleBackColor = False
        '
        'cmdAnterior
        '
        Me.cmdAnterior.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAnterior.Enabled = False
        Me.cmdAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAnterior.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAnterior.Location = New System.Drawing.Point(12, 20)
        Me.cmdAnterior.Name = "cmdAnterior"
        Me.cmdAnterior.Size = New System.Drawing.Size(73, 21)
        Me.cmdAnterior.TabIndex = 59
        Me.cmdAnterior.Text = "Anterior"
        Me.cmdAnterior.UseVisualStyleBackColor = False
        '
        'SSTab1
        '
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage0)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage1)
        Me.SSTab1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1.ItemSize = New System.Drawing.Size(62, 20)
        Me.SSTab1.Location = New System.Drawing.Point(195, 92)
        Me.SSTab1.Multiline = True
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.ShowToolTips = True
        Me.SSTab1.Size = New System.Drawing.Size(761, 517)
        Me.SSTab1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.SSTab1.Tab = CType(1, Short)
        Me.SSTab1.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.SSTab1.TabIndex = 60
        Me.SSTab1.TabMaxWidth = 0.0!
        '
        'SSTab1_TabPage0
        '
        Me.SSTab1_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage0.Controls.Add(Me.GridHeader)
        Me.SSTab1_TabPage0.Controls.Add(Me.cmdGeraExclEvento)
        Me.SSTab1_TabPage0.Controls.Add(Me.cmdDesmarcaTodos)
        Me.SSTab1_TabPage0.Controls.Add(Me.cmdSelecionaTodos)
        Me.SSTab1_TabPage0.Controls.Add(Me.cmdExcluiEvento)
        Me.SSTab1_TabPage0.Controls.Add(Me.cmdDependentes)
        Me.SSTab1_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage0.Name = "SSTab1_TabPage0"
        Me.SSTab1_TabPage0.Size = New System.Drawing.Size(753, 489)
        Me.SSTab1_TabPage0.TabIndex = 0
        Me.SSTab1_TabPage0.Text = "Evento"
        '
        'GridHeader
        '
        Me.GridHeader.AllowBigSelection = False
        Me.GridHeader.Appearance = VBLibrary.MSFlexGridLib.AppearanceSettings.flexFlat
        Me.GridHeader.BackColorBkg = System.Drawing.Color.Empty
        Me.GridHeader.BackColorFixed = System.Drawing.Color.Empty
        Me.GridHeader.BackColorSel = System.Drawing.Color.Empty
        Me.GridHeader.BorderStyle = VBLibrary.MSFlexGridLib.BorderStyleSettings.flexBorderNone
        Me.GridHeader.Cols = 34
        Me.GridHeader.FixedCols = 0
        Me.GridHeader.FocusRect = VBLibrary.MSFlexGridLib.FocusRectSettings.flexFocusNone
        Me.GridHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridHeader.ForeColorFixed = System.Drawing.Color.Empty
        Me.GridHeader.ForeColorSel = System.Drawing.Color.Empty
        Me.GridHeader.FormatString = Nothing
        Me.GridHeader.GridColor = System.Drawing.Color.Empty
        Me.GridHeader.GridColorFixed = System.Drawing.Color.Empty
        Me.GridHeader.GridLines = VBLibrary.MSFlexGridLib.GridLineSettings.flexGridNone
        Me.GridHeader.GridLinesFixed = VBLibrary.MSFlexGridLib.GridLineSettings.flexGridNone
        Me.GridHeader.GridLineWidth = CType(0, Short)
        Me.GridHeader.HighLight = VBLibrary.MSFlexGridLib.HighLightSettings.flexHighlightNever
        Me.GridHeader.Location = New System.Drawing.Point(8, 12)
        Me.GridHeader.Name = "GridHeader"
        Me.GridHeader.Redraw = False
        Me.GridHeader.SelectionMode = VBLibrary.MSFlexGridLib.SelectionModeSettings.flexSelectionByRow
        Me.GridHeader.Size = New System.Drawing.Size(742, 433)
        Me.GridHeader.TabIndex = 55
        Me.ToolTip1.SetToolTip(Me.GridHeader, "F4 - Exporta conteúdo para Excel")
        '
        'cmdGeraExclEvento
        '
        Me.cmdGeraExclEvento.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGeraExclEvento.Enabled = False
        Me.cmdGeraExclEvento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGeraExclEvento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdGeraExclEvento.Location = New System.Drawing.Point(368, 460)
        Me.cmdGeraExclEvento.Name = "cmdGeraExclEvento"
        Me.cmdGeraExclEvento.Size = New System.Drawing.Size(151, 21)
        Me.cmdGeraExclEvento.TabIndex = 50
        Me.cmdGeraExclEvento.Text = "Gera Evento Exclusão"
        Me.cmdGeraExclEvento.UseVisualStyleBackColor = False
        '
        'cmdDesmarcaTodos
        '
        Me.cmdDesmarcaTodos.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDesmarcaTodos.Enabled = False
        Me.cmdDesmarcaTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDesmarcaTodos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDesmarcaTodos.Location = New System.Drawing.Point(248, 460)
        Me.cmdDesmarcaTodos.Name = "cmdDesmarcaTodos"
        Me.cmdDesmarcaTodos.Size = New System.Drawing.Size(117, 21)
        Me.cmdDesmarcaTodos.TabIndex = 51
        Me.cmdDesmarcaTodos.Text = "Desmarca Todos"
        Me.cmdDesmarcaTodos.UseVisualStyleBackColor = False
        '
        'cmdSelecionaTodos
        '
        Me.cmdSelecionaTodos.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSelecionaTodos.Enabled = False
        Me.cmdSelecionaTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSelecionaTodos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSelecionaTodos.Location = New System.Drawing.Point(128, 460)
        Me.cmdSelecionaTodos.Name = "cmdSelecionaTodos"
        Me.cmdSelecionaTodos.Size = New System.Drawing.Size(117, 21)
        Me.cmdSelecionaTodos.TabIndex = 52
        Me.cmdSelecionaTodos.Text = "Seleciona Todos"
        Me.cmdSelecionaTodos.UseVisualStyleBackColor = False
        '
        'cmdExcluiEvento
        '
        Me.cmdExcluiEvento.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExcluiEvento.Enabled = False
        Me.cmdExcluiEvento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExcluiEvento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExcluiEvento.Location = New System.Drawing.Point(8, 460)
        Me.cmdExcluiEvento.Name = "cmdExcluiEvento"
        Me.cmdExcluiEvento.Size = New System.Drawing.Size(117, 21)
        Me.cmdExcluiEvento.TabIndex = 53
        Me.cmdExcluiEvento.Text = "Exclusão Eventos"
        Me.cmdExcluiEvento.UseVisualStyleBackColor = False
        '
        'cmdDependentes
        '
        Me.cmdDependentes.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDependentes.Enabled = False
        Me.cmdDependentes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDependentes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDependentes.Location = New System.Drawing.Point(622, 460)
        Me.cmdDependentes.Name = "cmdDependentes"
        Me.cmdDependentes.Size = New System.Drawing.Size(128, 21)
        Me.cmdDependentes.TabIndex = 54
        Me.cmdDependentes.Text = "Dependentes"
        Me.cmdDependentes.UseVisualStyleBackColor = False
        '
        'SSTab1_TabPage1
        '
        Me.SSTab1_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage1.Controls.Add(Me.Frame2)
        Me.SSTab1_TabPage1.Controls.Add(Me.frGeracao)
        Me.SSTab1_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage1.Name = "SSTab1_TabPage1"
        Me.SSTab1_TabPage1.Size = New System.Drawing.Size(753, 489)
        Me.SSTab1_TabPage1.TabIndex = 1
        Me.SSTab1_TabPage1.Text = "Edição/Geração Evento"
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Frame4)
        Me.Frame2.Controls.Add(Me.frIntervaloGeracao)
        Me.Frame2.Controls.Add(Me.cmdAtualizacao)
        Me.Frame2.Controls.Add(Me.SSTab2)
        Me.Frame2.Controls.Add(Me.frDtReferencia)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(8, 204)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(741, 281)
        Me.Frame2.TabIndex = 24
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Filtros/Geração do Evento"
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.opRet_000)
        Me.Frame4.Controls.Add(Me.opRet_001)
        Me.Frame4.Controls.Add(Me.lblOpcProc)
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(552, 140)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(185, 93)
        Me.Frame4.TabIndex = 62
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Retificação"
        '
        'opRet_000
        '
        Me.opRet_000.BackColor = System.Drawing.SystemColors.Control
        Me.opRet_000.Checked = True
        Me.opRet_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opRet_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opRet_000.Location = New System.Drawing.Point(36, 16)
        Me.opRet_000.Name = "opRet_000"
        Me.opRet_000.Size = New System.Drawing.Size(46, 17)
        Me.opRet_000.TabIndex = 64
        Me.opRet_000.TabStop = True
        Me.opRet_000.Text = "Não"
        Me.opRet_000.UseVisualStyleBackColor = False
        '
        'opRet_001
        '
        Me.opRet_001.BackColor = System.Drawing.SystemColors.Control
        Me.opRet_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opRet_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opRet_001.Location = New System.Drawing.Point(100, 16)
        Me.opRet_001.Name = "opRet_001"
        Me.opRet_001.Size = New System.Drawing.Size(46, 17)
        Me.opRet_001.TabIndex = 63
        Me.opRet_001.TabStop = True
        Me.opRet_001.Text = "Sim"
        Me.opRet_001.UseVisualStyleBackColor = False
        '
        'lblOpcProc
        '
        Me.lblOpcProc.BackColor = System.Drawing.SystemColors.Control
        Me.lblOpcProc.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblOpcProc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOpcProc.ForeColor = System.Drawing.Color.Blue
        Me.lblOpcProc.Location = New System.Drawing.Point(8, 36)
        Me.lblOpcProc.Name = "lblOpcProc"
        Me.lblOpcProc.Size = New System.Drawing.Size(170, 52)
        Me.lblOpcProc.TabIndex = 65
        Me.lblOpcProc.Text = "Sim-processa eventos que já tiveram retorno com sucesso, Não-processa eventos ainda" & _
            " sem retorno."
        '
        'frIntervaloGeracao
        '
        Me.frIntervaloGeracao.BackColor = System.Drawing.SystemColors.Control
        Me.frIntervaloGeracao.Controls.Add(Me.txeDataInicial)
        Me.frIntervaloGeracao.Controls.Add(Me.txeDataFinal)
        Me.frIntervaloGeracao.Controls.Add(Me.Label2)
        Me.frIntervaloGeracao.Controls.Add(Me.Label5)
        Me.frIntervaloGeracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frIntervaloGeracao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frIntervaloGeracao.Location = New System.Drawing.Point(552, 36)
        Me.frIntervaloGeracao.Name = "frIntervaloGeracao"
        Me.frIntervaloGeracao.Size = New System.Drawing.Size(185, 100)
        Me.frIntervaloGeracao.TabIndex = 40
        Me.frIntervaloGeracao.TabStop = False
        Me.frIntervaloGeracao.Text = "Intervalo de Geração do Processo"
        '
        'txeDataInicial
        '
        Me.txeDataInicial.AllowPromptAsInput = False
        Me.txeDataInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeDataInicial.HidePromptOnLeave = True
        Me.txeDataInicial.Location = New System.Drawing.Point(92, 24)
        Me.txeDataInicial.Mask = "##/##/####"
        Me.txeDataInicial.Name = "txeDataInicial"
        Me.txeDataInicial.ResetOnPrompt = False
        Me.txeDataInicial.ResetOnSpace = False
        Me.txeDataInicial.Size = New System.Drawing.Size(77, 20)
        Me.txeDataInicial.TabIndex = 41
        Me.txeDataInicial.TextMaskFormat = System.Windows.Forms.MaskFormat.IncludePromptAndLiterals
        '
        'txeDataFinal
        '
        Me.txeDataFinal.AllowPromptAsInput = False
        Me.txeDataFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeDataFinal.HidePromptOnLeave = True
        Me.txeDataFinal.Location = New System.Drawing.Point(92, 52)
        Me.txeDataFinal.Mask = "##/##/####"
        Me.txeDataFinal.Name = "txeDataFinal"
        Me.txeDataFinal.ResetOnPrompt = False
        Me.txeDataFinal.ResetOnSpace = False
        Me.txeDataFinal.Size = New System.Drawing.Size(77, 20)
        Me.txeDataFinal.TabIndex = 42
        Me.txeDataFinal.TextMaskFormat = System.Windows.Forms.MaskFormat.IncludePromptAndLiterals
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(20, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 13)
        Me.Label2.TabIndex = 44
        Me.Label2.Text = "Data Inicial"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(25, 55)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(55, 13)
        Me.Label5.TabIndex = 43
        Me.Label5.Text = "Data Final"
        '
        'cmdAtualizacao
        '
        Me.cmdAtualizacao.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAtualizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAtualizacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAtualizacao.Location = New System.Drawing.Point(551, 244)
        Me.cmdAtualizacao.Name = "cmdAtualizacao"
        Me.cmdAtualizacao.Size = New System.Drawing.Size(185, 21)
        Me.cmdAtualizacao.TabIndex = 48
        Me.cmdAtualizacao.Text = "Geração do Vínculo Inicial "
        Me.cmdAtualizacao.UseVisualStyleBackColor = False
        '
        'SSTab2
        '
        Me.SSTab2.Controls.Add(Me.SSTab2_TabPage0)
        Me.SSTab2.Controls.Add(Me.SSTab2_TabPage1)
        Me.SSTab2.Controls.Add(Me.SSTab2_TabPage2)
        Me.SSTab2.Controls.Add(Me.SSTab2_TabPage3)
        Me.SSTab2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab2.ItemSize = New System.Drawing.Size(62, 20)
        Me.SSTab2.Location = New System.Drawing.Point(12, 24)
        Me.SSTab2.Multiline = True
        Me.SSTab2.Name = "SSTab2"
        Me.SSTab2.SelectedIndex = 0
        Me.SSTab2.ShowToolTips = True
        Me.SSTab2.Size = New System.Drawing.Size(533, 241)
        Me.SSTab2.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.SSTab2.Tab = CType(0, Short)
        Me.SSTab2.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.SSTab2.TabIndex = 25
        Me.SSTab2.TabMaxWidth = 0.0!
        '
        'SSTab2_TabPage0
        '
        Me.SSTab2_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab2_TabPage0.Controls.Add(Me.cmdTodDes_000)
        Me.SSTab2_TabPage0.Controls.Add(Me.cmdTodSel_000)
        Me.SSTab2_TabPage0.Controls.Add(Me.lstDados_000)
        Me.SSTab2_TabPage0.Controls.Add(Me.Label34)
        Me.SSTab2_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab2_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.SSTab2_TabPage0.Name = "SSTab2_TabPage0"
        Me.SSTab2_TabPage0.Size = New System.Drawing.Size(525, 213)
        Me.SSTab2_TabPage0.TabIndex = 0
        Me.SSTab2_TabPage0.Text = "Filial"
        '
        'cmdTodDes_000
        '
        Me.cmdTodDes_000.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTodDes_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTodDes_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTodDes_000.Location = New System.Drawing.Point(314, 189)
        Me.cmdTodDes_000.Name = "cmdTodDes_000"
        Me.cmdTodDes_000.Size = New System.Drawing.Size(100, 21)
        Me.cmdTodDes_000.TabIndex = 37
        Me.cmdTodDes_000.Text = "&Desmarca Todos"
        Me.cmdTodDes_000.UseVisualStyleBackColor = False
        '
        'cmdTodSel_000
        '
        Me.cmdTodSel_000.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTodSel_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTodSel_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTodSel_000.Location = New System.Drawing.Point(421, 189)
        Me.cmdTodSel_000.Name = "cmdTodSel_000"
        Me.cmdTodSel_000.Size = New System.Drawing.Size(100, 21)
        Me.cmdTodSel_000.TabIndex = 36
        Me.cmdTodSel_000.Text = "&Seleciona Todos"
        Me.cmdTodSel_000.UseVisualStyleBackColor = False
        '
        'lstDados_000
        '
        Me.lstDados_000.CheckOnClick = True
        Me.lstDados_000.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstDados_000.Location = New System.Drawing.Point(12, 16)
        Me.lstDados_000.Name = "lstDados_000"
        Me.lstDados_000.Size = New System.Drawing.Size(509, 148)
        Me.lstDados_000.TabIndex = 35
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.SystemColors.Control
        Me.Label34.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.ForeColor = System.Drawing.Color.Blue
        Me.Label34.Location = New System.Drawing.Point(12, 174)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(279, 27)
        Me.Label34.TabIndex = 39
        Me.Label34.Text = "Utilize filtros somente se for necessário diminuir o universo de abrangência, o p" & _
            "adrão é processar toda empresa."
        '
        'SSTab2_TabPage1
        '
        Me.SSTab2_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab2_TabPage1.Controls.Add(Me.lstDados_001)
        Me.SSTab2_TabPage1.Controls.Add(Me.cmdTodSel_001)
        Me.SSTab2_TabPage1.Controls.Add(Me.cmdTodDes_001)
        Me.SSTab2_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab2_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.SSTab2_TabPage1.Name = "SSTab2_TabPage1"
        Me.SSTab2_TabPage1.Size = New System.Drawing.Size(525, 213)
        Me.SSTab2_TabPage1.TabIndex = 1
        Me.SSTab2_TabPage1.Text = "Lotação"
        '
        'lstDados_001
        '
        Me.lstDados_001.CheckOnClick = True
        Me.lstDados_001.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstDados_001.Location = New System.Drawing.Point(12, 16)
        Me.lstDados_001.Name = "lstDados_001"
        Me.lstDados_001.Size = New System.Drawing.Size(509, 148)
        Me.lstDados_001.TabIndex = 32
        '
        'cmdTodSel_001
        '
        Me.cmdTodSel_001.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTodSel_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTodSel_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTodSel_001.Location = New System.Drawing.Point(421, 189)
        Me.cmdTodSel_001.Name = "cmdTodSel_001"
        Me.cmdTodSel_001.Size = New System.Drawing.Size(100, 21)
        Me.cmdTodSel_001.TabIndex = 33
        Me.cmdTodSel_001.Text = "&Seleciona Todos"
        Me.cmdTodSel_001.UseVisualStyleBackColor = False
        '
        'cmdTodDes_001
        '
        Me.cmdTodDes_001.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTodDes_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTodDes_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTodDes_001.Location = New System.Drawing.Point(314, 189)
        Me.cmdTodDes_001.Name = "cmdTodDes_001"
        Me.cmdTodDes_001.Size = New System.Drawing.Size(100, 21)
        Me.cmdTodDes_001.TabIndex = 34
        Me.cmdTodDes_001.Text = "&Desmarca Todos"
        Me.cmdTodDes_001.UseVisualStyleBackColor = False
        '
        'SSTab2_TabPage2
        '
        Me.SSTab2_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab2_TabPage2.Controls.Add(Me.cmdTodDes_002)
        Me.SSTab2_TabPage2.Controls.Add(Me.cmdTodSel_002)
        Me.SSTab2_TabPage2.Controls.Add(Me.lstDados_002)
        Me.SSTab2_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab2_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.SSTab2_TabPage2.Name = "SSTab2_TabPage2"
        Me.SSTab2_TabPage2.Size = New System.Drawing.Size(525, 213)
        Me.SSTab2_TabPage2.TabIndex = 2
        Me.SSTab2_TabPage2.Text = "Tipo de Pessoa"
        '
        'cmdTodDes_002
        '
        Me.cmdTodDes_002.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTodDes_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTodDes_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTodDes_002.Location = New System.Drawing.Point(314, 189)
        Me.cmdTodDes_002.Name = "cmdTodDes_002"
        Me.cmdTodDes_002.Size = New System.Drawing.Size(100, 21)
        Me.cmdTodDes_002.TabIndex = 29
        Me.cmdTodDes_002.Text = "&Desmarca Todos"
        Me.cmdTodDes_002.UseVisualStyleBackColor = False
        '
        'cmdTodSel_002
        '
        Me.cmdTodSel_002.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTodSel_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTodSel_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTodSel_002.Location = New System.Drawing.Point(421, 189)
        Me.cmdTodSel_002.Name = "cmdTodSel_002"
        Me.cmdTodSel_002.Size = New System.Drawing.Size(100, 21)
        Me.cmdTodSel_002.TabIndex = 30
        Me.cmdTodSel_002.Text = "&Seleciona Todos"
        Me.cmdTodSel_002.UseVisualStyleBackColor = False
        '
        'lstDados_002
        '
        Me.lstDados_002.CheckOnClick = True
        Me.lstDados_002.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstDados_002.Location = New System.Drawing.Point(12, 16)
        Me.lstDados_002.Name = "lstDados_002"
        Me.lstDados_002.Size = New System.Drawing.Size(509, 148)
        Me.lstDados_002.TabIndex = 31
        '
        'SSTab2_TabPage3
        '
        Me.SSTab2_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab2_TabPage3.Controls.Add(Me.CRMATR1)
        Me.SSTab2_TabPage3.Controls.Add(Me.lstDados_003)
        Me.SSTab2_TabPage3.Controls.Add(Me.cmdTodSel_003)
        Me.SSTab2_TabPage3.Controls.Add(Me.cmdTodDes_003)
        Me.SSTab2_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab2_TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.SSTab2_TabPage3.Name = "SSTab2_TabPage3"
        Me.SSTab2_TabPage3.Size = New System.Drawing.Size(525, 213)
        Me.SSTab2_TabPage3.TabIndex = 3
        Me.SSTab2_TabPage3.Text = "Colaborador Específico"
        '
        'CRMATR1
        '
        Me.CRMATR1.BackColor = System.Drawing.SystemColors.Control
        Me.CRMATR1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.CRMATR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CRMATR1.Location = New System.Drawing.Point(8, 18)
        Me.CRMATR1.MaximumSize = New System.Drawing.Size(694, 98)
        Me.CRMATR1.MinimumSize = New System.Drawing.Size(414, 76)
        Me.CRMATR1.Name = "CRMATR1"
        Me.CRMATR1.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbPixels
        Me.CRMATR1.Size = New System.Drawing.Size(505, 76)
        Me.CRMATR1.TabIndex = 37
        '
        'lstDados_003
        '
        Me.lstDados_003.CheckOnClick = True
        Me.lstDados_003.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstDados_003.Location = New System.Drawing.Point(6, 105)
        Me.lstDados_003.Name = "lstDados_003"
        Me.lstDados_003.Size = New System.Drawing.Size(509, 79)
        Me.lstDados_003.TabIndex = 28
        '
        'cmdTodSel_003
        '
        Me.cmdTodSel_003.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTodSel_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTodSel_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTodSel_003.Location = New System.Drawing.Point(421, 189)
        Me.cmdTodSel_003.Name = "cmdTodSel_003"
        Me.cmdTodSel_003.Size = New System.Drawing.Size(100, 21)
        Me.cmdTodSel_003.TabIndex = 27
        Me.cmdTodSel_003.Text = "&Seleciona Todos"
        Me.cmdTodSel_003.UseVisualStyleBackColor = False
        '
        'cmdTodDes_003
        '
        Me.cmdTodDes_003.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTodDes_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTodDes_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTodDes_003.Location = New System.Drawing.Point(314, 189)
        Me.cmdTodDes_003.Name = "cmdTodDes_003"
        Me.cmdTodDes_003.Size = New System.Drawing.Size(100, 21)
        Me.cmdTodDes_003.TabIndex = 26
        Me.cmdTodDes_003.Text = "&Desmarca Todos"
        Me.cmdTodDes_003.UseVisualStyleBackColor = False
        '
        'frDtReferencia
        '
        Me.frDtReferencia.BackColor = System.Drawing.SystemColors.Control
        Me.frDtReferencia.Controls.Add(Me.txeDataReferencia)
        Me.frDtReferencia.Controls.Add(Me.Label1)
        Me.frDtReferencia.Controls.Add(Me.Label7)
        Me.frDtReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frDtReferencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frDtReferencia.Location = New System.Drawing.Point(552, 36)
        Me.frDtReferencia.Name = "frDtReferencia"
        Me.frDtReferencia.Size = New System.Drawing.Size(185, 101)
        Me.frDtReferencia.TabIndex = 45
        Me.frDtReferencia.TabStop = False
        Me.frDtReferencia.Text = "Data de Referência do Processo"
        '
        'txeDataReferencia
        '
        Me.txeDataReferencia.AllowPromptAsInput = False
        Me.txeDataReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeDataReferencia.HidePromptOnLeave = True
        Me.txeDataReferencia.Location = New System.Drawing.Point(88, 20)
        Me.txeDataReferencia.Mask = "##/##/####"
        Me.txeDataReferencia.Name = "txeDataReferencia"
        Me.txeDataReferencia.ResetOnPrompt = False
        Me.txeDataReferencia.ResetOnSpace = False
        Me.txeDataReferencia.Size = New System.Drawing.Size(77, 20)
        Me.txeDataReferencia.TabIndex = 46
        Me.txeDataReferencia.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(4, 39)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(168, 52)
        Me.Label1.TabIndex = 57
        Me.Label1.Text = "Informe a data imediatamente anterior ao inicio de informação dos eventos NÂO per" & _
            "iódicos, considerando o faseamento."
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(-1, 23)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(85, 13)
        Me.Label7.TabIndex = 47
        Me.Label7.Text = "Data Referência"
        '
        'frGeracao
        '
        Me.frGeracao.BackColor = System.Drawing.SystemColors.Control
        Me.frGeracao.Controls.Add(Me.txcampo_004)
        Me.frGeracao.Controls.Add(Me.txcampo_000)
        Me.frGeracao.Controls.Add(Me.txcampo_001)
        Me.frGeracao.Controls.Add(Me.txcampo_003)
        Me.frGeracao.Controls.Add(Me.txcampo_002)
        Me.frGeracao.Controls.Add(Me.Label4)
        Me.frGeracao.Controls.Add(Me.Label10)
        Me.frGeracao.Controls.Add(Me.Label9)
        Me.frGeracao.Controls.Add(Me.Label79)
        Me.frGeracao.Controls.Add(Me.Label80)
        Me.frGeracao.Controls.Add(Me.Label11)
        Me.frGeracao.Controls.Add(Me.Label6)
        Me.frGeracao.Controls.Add(Me.Label8)
        Me.frGeracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frGeracao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frGeracao.Location = New System.Drawing.Point(8, 12)
        Me.frGeracao.Name = "frGeracao"
        Me.frGeracao.Size = New System.Drawing.Size(741, 185)
        Me.frGeracao.TabIndex = 11
        Me.frGeracao.TabStop = False
        Me.frGeracao.Text = "Edição do Evento"
        '
        'txcampo_004
        '
        Me.txcampo_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txcampo_004.Location = New System.Drawing.Point(396, 156)
        Me.txcampo_004.Name = "txcampo_004"
        Me.txcampo_004.Size = New System.Drawing.Size(281, 20)
        Me.txcampo_004.TabIndex = 19
        '
        'txcampo_000
        '
        Me.txcampo_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txcampo_000.Location = New System.Drawing.Point(12, 36)
        Me.txcampo_000.Name = "txcampo_000"
        Me.txcampo_000.Size = New System.Drawing.Size(36, 20)
        Me.txcampo_000.TabIndex = 12
        '
        'txcampo_001
        '
        Me.txcampo_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txcampo_001.Location = New System.Drawing.Point(12, 76)
        Me.txcampo_001.Name = "txcampo_001"
        Me.txcampo_001.Size = New System.Drawing.Size(36, 20)
        Me.txcampo_001.TabIndex = 14
        '
        'txcampo_003
        '
        Me.txcampo_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txcampo_003.Location = New System.Drawing.Point(12, 116)
        Me.txcampo_003.Name = "txcampo_003"
        Me.txcampo_003.Size = New System.Drawing.Size(36, 20)
        Me.txcampo_003.TabIndex = 16
        '
        'txcampo_002
        '
        Me.txcampo_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txcampo_002.Location = New System.Drawing.Point(12, 156)
        Me.txcampo_002.Name = "txcampo_002"
        Me.txcampo_002.Size = New System.Drawing.Size(235, 20)
        Me.txcampo_002.TabIndex = 18
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(393, 140)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(105, 13)
        Me.Label4.TabIndex = 61
        Me.Label4.Text = "Nro. Recibo Retorno"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(9, 60)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(107, 13)
        Me.Label10.TabIndex = 23
        Me.Label10.Text = "Exportação Efetuada"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(9, 20)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(103, 13)
        Me.Label9.TabIndex = 22
        Me.Label9.Text = "Seleção Exportação"
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.BackColor = System.Drawing.SystemColors.Control
        Me.Label79.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label79.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label79.Location = New System.Drawing.Point(56, 40)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(77, 13)
        Me.Label79.TabIndex = 21
        Me.Label79.Text = "(S-Sim N-Não )"
        '
        'Label80
        '
        Me.Label80.AutoSize = True
        Me.Label80.BackColor = System.Drawing.SystemColors.Control
        Me.Label80.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label80.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label80.Location = New System.Drawing.Point(56, 80)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(77, 13)
        Me.Label80.TabIndex = 20
        Me.Label80.Text = "(S-Sim N-Não )"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(9, 100)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(82, 13)
        Me.Label11.TabIndex = 17
        Me.Label11.Text = "Ind. Retificação"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(56, 120)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(71, 13)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "(1-Não 2-Sim)"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(9, 140)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(102, 13)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "Nro. Recibo Original"
        '
        'f77ESOS2100CadInicialVinc
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(961, 610)
        Me.Controls.Add(Me.SSTab1)
        Me.Controls.Add(Me.frVisualizacaoBloco)
        Me.Controls.Add(Me.picOk)
        Me.Controls.Add(Me.cmdExportacao)
        Me.Controls.Add(Me.CmdBusca)
        Me.Controls.Add(Me.frCompetencia)
        Me.Controls.Add(Me.lstLista)
        Me.Controls.Add(Me.CRTBAR1)
        Me.Controls.Add(Me.lblTitLista)
        Me.Controls.Add(Me.Picture1)
        Me.HelpContextID = 120307000
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(81, 88)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "f77ESOS2100CadInicialVinc"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Cadastramento Inicial de Vínculos"
        CType(Me.picOk, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frCompetencia.ResumeLayout(False)
        Me.frCompetencia.PerformLayout()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture1.ResumeLayout(False)
        Me.Picture1.PerformLayout()
        Me.frVisualizacaoBloco.ResumeLayout(False)
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1.ResumeLayout(False)
        Me.SSTab1_TabPage0.ResumeLayout(False)
        CType(Me.GridHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage1.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.frIntervaloGeracao.ResumeLayout(False)
        Me.frIntervaloGeracao.PerformLayout()
        CType(Me.SSTab2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab2.ResumeLayout(False)
        Me.SSTab2_TabPage0.ResumeLayout(False)
        Me.SSTab2_TabPage1.ResumeLayout(False)
        Me.SSTab2_TabPage2.ResumeLayout(False)
        Me.SSTab2_TabPage3.ResumeLayout(False)
        CType(Me.CRMATR1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frDtReferencia.ResumeLayout(False)
        Me.frDtReferencia.PerformLayout()
        Me.frGeracao.ResumeLayout(False)
        Me.frGeracao.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
