Partial Class f77CadBenefPrevid
    Inherits VBLibrary.VB6Form

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f77CadBenefPrevid))
        Me.Picture1 = New VBLibrary.VB6PictureBox
        Me.Label7 = New VBLibrary.VB6Label
        Me.Label3 = New VBLibrary.VB6Label
        Me.Frame3 = New VBLibrary.VB6Frame
        Me.cmdBusca = New VBLibrary.VB6CommandButton
        Me.Frame2 = New VBLibrary.VB6Frame
        Me.opOrdem_001 = New VBLibrary.VB6OptionButton
        Me.opOrdem_000 = New VBLibrary.VB6OptionButton
        Me.Frame1 = New VBLibrary.VB6Frame
        Me.Frame4 = New VBLibrary.VB6Frame
        Me.opDtEnq_002 = New VBLibrary.VB6OptionButton
        Me.opDtEnq_001 = New VBLibrary.VB6OptionButton
        Me.opDtEnq_000 = New VBLibrary.VB6OptionButton
        Me.txeDataSelInicio = New VBLibrary.VB6MaskEdBox
        Me.txeDataSelFinal = New VBLibrary.VB6MaskEdBox
        Me.Label1_000 = New VBLibrary.VB6Label
        Me.Label4 = New VBLibrary.VB6Label
        Me.cbFilial = New VBLibrary.VB6ComboBox
        Me.LWMatr = New VBLibrary.VB6TreeView
        Me.PL1 = New CRPLst80.PL
        Me.CRTBAR1 = New CRToolBar80.CRTBAR
        Me.frBenef = New VBLibrary.VB6Frame
        Me.SSTab1 = New VBLibrary.VB6SSTab
        Me.SSTab1_TabPage0 = New System.Windows.Forms.TabPage
        Me.Frame8 = New VBLibrary.VB6Frame
        Me.cmdPLst_001 = New VBLibrary.VB6CommandButton
        Me.txMotivoFim = New VBLibrary.VB6TextBox
        Me.txeDataFim = New VBLibrary.VB6MaskEdBox
        Me.Label8 = New VBLibrary.VB6Label
        Me.Label9 = New VBLibrary.VB6Label
        Me.lblMotivoCessacao = New VBLibrary.VB6Label
        Me.Frame7 = New VBLibrary.VB6Frame
        Me.txeDataAlteracao = New VBLibrary.VB6MaskEdBox
        Me.Label6 = New VBLibrary.VB6Label
        Me.txTipoBenef = New VBLibrary.VB6TextBox
        Me.cmdPLst_000 = New VBLibrary.VB6CommandButton
        Me.Frame6 = New VBLibrary.VB6Frame
        Me.txMatrESocial = New VBLibrary.VB6TextBox
        Me.txeCNPJOrigem = New VBLibrary.VB6MaskEdBox
        Me.Label14 = New VBLibrary.VB6Label
        Me.Label12 = New VBLibrary.VB6Label
        Me.txVlrBenef = New VBLibrary.VB6TextBox
        Me.txNroSeq = New VBLibrary.VB6TextBox
        Me.txNroBenef = New VBLibrary.VB6TextBox
        Me.CRMATR1 = New CRSelMat80.CRMATR
        Me.txeDataInicio = New VBLibrary.VB6MaskEdBox
        Me.Label15 = New VBLibrary.VB6Label
        Me.Label16 = New VBLibrary.VB6Label
        Me.lblNomeBenef = New VBLibrary.VB6Label
        Me.Label13 = New VBLibrary.VB6Label
        Me.Label5 = New VBLibrary.VB6Label
        Me.Label1_001 = New VBLibrary.VB6Label
        Me.Label2_000 = New VBLibrary.VB6Label
        Me.SSTab1_TabPage1 = New System.Windows.Forms.TabPage
        Me.Frame11 = New VBLibrary.VB6Frame
        Me.chkIndDecJud = New VBLibrary.VB6CheckBox
        Me.txDescrSuspensao = New VBLibrary.VB6TextBox
        Me.frSuspBenef = New VBLibrary.VB6Frame
        Me.opMtvSuspensao_001 = New VBLibrary.VB6OptionButton
        Me.opMtvSuspensao_000 = New VBLibrary.VB6OptionButton
        Me.Frame10 = New VBLibrary.VB6Frame
        Me.chkIndSuspensao = New VBLibrary.VB6CheckBox
        Me.frHomologTribContas = New VBLibrary.VB6Frame
        Me.Frame9 = New VBLibrary.VB6Frame
        Me.chkIndHomologTC = New VBLibrary.VB6CheckBox
        Me.txNroAtoLegal = New VBLibrary.VB6TextBox
        Me.txeDtHomologTC = New VBLibrary.VB6MaskEdBox
        Me.Label2_001 = New VBLibrary.VB6Label
        Me.Label17 = New VBLibrary.VB6Label
        Me.Frame5 = New VBLibrary.VB6Frame
        Me.chkPenMorteAposentado = New VBLibrary.VB6CheckBox
        Me.txePenMorteCpfInst = New VBLibrary.VB6MaskEdBox
        Me.txePenMorteDtObito = New VBLibrary.VB6MaskEdBox
        Me.Label10 = New VBLibrary.VB6Label
        Me.Label11 = New VBLibrary.VB6Label
        Me.frTpPenMorte = New VBLibrary.VB6Frame
        Me.opTpPenMorte_001 = New VBLibrary.VB6OptionButton
        Me.opTpPenMorte_000 = New VBLibrary.VB6OptionButton
        Me.txDescrSitOrigem = New VBLibrary.VB6TextBox
        Me.cbTpPlanRP = New VBLibrary.VB6ComboBox
        Me.Label2_003 = New VBLibrary.VB6Label
        Me.Label2_002 = New VBLibrary.VB6Label
        Me.Label72_041 = New VBLibrary.VB6Label
        Me.SSTab1_TabPage2 = New System.Windows.Forms.TabPage
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture1.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.Frame4.SuspendLayout()
        CType(Me.PL1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frBenef.SuspendLayout()
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1.SuspendLayout()
        Me.SSTab1_TabPage0.SuspendLayout()
        Me.Frame8.SuspendLayout()
        Me.Frame7.SuspendLayout()
        Me.Frame6.SuspendLayout()
        CType(Me.CRMATR1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage1.SuspendLayout()
        Me.Frame11.SuspendLayout()
        Me.frSuspBenef.SuspendLayout()
        Me.Frame10.SuspendLayout()
        Me.frHomologTribContas.SuspendLayout()
        Me.Frame9.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.frTpPenMorte.SuspendLayout()
        Me.SuspendLayout()
        '
        'Picture1
        '
        Me.Picture1.AutoRedraw = True
        Me.Picture1.AutoSize = True
        Me.Picture1.BackColor = System.Drawing.SystemColors.Window
        Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6_BorderStyle_Fixed_Single
        Me.Picture1.Controls.Add(Me.Label7)
        Me.Picture1.Controls.Add(Me.Label3)
        Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(0, 0)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(1019, 49)
        Me.Picture1.TabIndex = 6
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.BackStyle = VBLibrary.VB6BackStyleConstants.VB6_BackStyle_Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(8, 4)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(231, 13)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Cadastro de Benefícios Previdenciários"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.VB6_BackStyle_Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(24, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(267, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Registro e manutenção dos benefícios previdenciários."
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.cmdBusca)
        Me.Frame3.Controls.Add(Me.Frame2)
        Me.Frame3.Controls.Add(Me.Frame1)
        Me.Frame3.Controls.Add(Me.cbFilial)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(408, 88)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(609, 149)
        Me.Frame3.TabIndex = 3
        Me.Frame3.TabStop = False
        '
        'cmdBusca
        '
        Me.cmdBusca.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBusca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBusca.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBusca.Location = New System.Drawing.Point(373, 114)
        Me.cmdBusca.Name = "cmdBusca"
        Me.cmdBusca.Size = New System.Drawing.Size(221, 22)
        Me.cmdBusca.TabIndex = 42
        Me.cmdBusca.Text = "Busca"
        Me.cmdBusca.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.opOrdem_001)
        Me.Frame2.Controls.Add(Me.opOrdem_000)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(373, 10)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(208, 29)
        Me.Frame2.TabIndex = 39
        Me.Frame2.TabStop = False
        '
        'opOrdem_001
        '
        Me.opOrdem_001.BackColor = System.Drawing.SystemColors.Control
        Me.opOrdem_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opOrdem_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opOrdem_001.Location = New System.Drawing.Point(118, 8)
        Me.opOrdem_001.Name = "opOrdem_001"
        Me.opOrdem_001.Size = New System.Drawing.Size(78, 18)
        Me.opOrdem_001.TabIndex = 41
        Me.opOrdem_001.TabStop = True
        Me.opOrdem_001.Text = "Matrícula"
        Me.opOrdem_001.UseVisualStyleBackColor = False
        '
        'opOrdem_000
        '
        Me.opOrdem_000.BackColor = System.Drawing.SystemColors.Control
        Me.opOrdem_000.Checked = True
        Me.opOrdem_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opOrdem_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opOrdem_000.Location = New System.Drawing.Point(11, 8)
        Me.opOrdem_000.Name = "opOrdem_000"
        Me.opOrdem_000.Size = New System.Drawing.Size(82, 18)
        Me.opOrdem_000.TabIndex = 40
        Me.opOrdem_000.TabStop = True
        Me.opOrdem_000.Text = "Alfabética"
        Me.opOrdem_000.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.Frame4)
        Me.Frame1.Controls.Add(Me.txeDataSelInicio)
        Me.Frame1.Controls.Add(Me.txeDataSelFinal)
        Me.Frame1.Controls.Add(Me.Label1_000)
        Me.Frame1.Controls.Add(Me.Label4)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(12, 44)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(349, 93)
        Me.Frame1.TabIndex = 14
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Seleção de Datas"
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.opDtEnq_002)
        Me.Frame4.Controls.Add(Me.opDtEnq_001)
        Me.Frame4.Controls.Add(Me.opDtEnq_000)
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(12, 44)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(325, 41)
        Me.Frame4.TabIndex = 19
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Enquadramento"
        '
        'opDtEnq_002
        '
        Me.opDtEnq_002.BackColor = System.Drawing.SystemColors.Control
        Me.opDtEnq_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opDtEnq_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opDtEnq_002.Location = New System.Drawing.Point(235, 18)
        Me.opDtEnq_002.Name = "opDtEnq_002"
        Me.opDtEnq_002.Size = New System.Drawing.Size(86, 17)
        Me.opDtEnq_002.TabIndex = 22
        Me.opDtEnq_002.TabStop = True
        Me.opDtEnq_002.Text = "Data de Fim"
        Me.opDtEnq_002.UseVisualStyleBackColor = False
        '
        'opDtEnq_001
        '
        Me.opDtEnq_001.BackColor = System.Drawing.SystemColors.Control
        Me.opDtEnq_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opDtEnq_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opDtEnq_001.Location = New System.Drawing.Point(112, 18)
        Me.opDtEnq_001.Name = "opDtEnq_001"
        Me.opDtEnq_001.Size = New System.Drawing.Size(116, 17)
        Me.opDtEnq_001.TabIndex = 21
        Me.opDtEnq_001.TabStop = True
        Me.opDtEnq_001.Text = "Data de Alteração"
        Me.opDtEnq_001.UseVisualStyleBackColor = False
        '
        'opDtEnq_000
        '
        Me.opDtEnq_000.BackColor = System.Drawing.SystemColors.Control
        Me.opDtEnq_000.Checked = True
        Me.opDtEnq_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opDtEnq_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opDtEnq_000.Location = New System.Drawing.Point(9, 18)
        Me.opDtEnq_000.Name = "opDtEnq_000"
        Me.opDtEnq_000.Size = New System.Drawing.Size(97, 17)
        Me.opDtEnq_000.TabIndex = 20
        Me.opDtEnq_000.TabStop = True
        Me.opDtEnq_000.Text = "Data de Início"
        Me.opDtEnq_000.UseVisualStyleBackColor = False
        '
        'txeDataSelInicio
        '
        Me.txeDataSelInicio.AllowPromptAsInput = False
        Me.txeDataSelInicio.ClipMode = VBLibrary.MSMask.ClipModeConstants.VB6_ClipMode_ExcludeLiterals
        Me.txeDataSelInicio.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        Me.txeDataSelInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeDataSelInicio.HidePromptOnLeave = True
        Me.txeDataSelInicio.Location = New System.Drawing.Point(56, 20)
        Me.txeDataSelInicio.Mask = "##/##/####"
        Me.txeDataSelInicio.Name = "txeDataSelInicio"
        Me.txeDataSelInicio.ResetOnPrompt = False
        Me.txeDataSelInicio.ResetOnSpace = False
        Me.txeDataSelInicio.Size = New System.Drawing.Size(81, 20)
        Me.txeDataSelInicio.TabIndex = 15
        Me.txeDataSelInicio.TextMaskFormat = System.Windows.Forms.MaskFormat.IncludePromptAndLiterals
        '
        'txeDataSelFinal
        '
        Me.txeDataSelFinal.AllowPromptAsInput = False
        Me.txeDataSelFinal.ClipMode = VBLibrary.MSMask.ClipModeConstants.VB6_ClipMode_ExcludeLiterals
        Me.txeDataSelFinal.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        Me.txeDataSelFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeDataSelFinal.HidePromptOnLeave = True
        Me.txeDataSelFinal.Location = New System.Drawing.Point(224, 20)
        Me.txeDataSelFinal.Mask = "##/##/####"
        Me.txeDataSelFinal.Name = "txeDataSelFinal"
        Me.txeDataSelFinal.ResetOnPrompt = False
        Me.txeDataSelFinal.ResetOnSpace = False
        Me.txeDataSelFinal.Size = New System.Drawing.Size(81, 20)
        Me.txeDataSelFinal.TabIndex = 16
        Me.txeDataSelFinal.TextMaskFormat = System.Windows.Forms.MaskFormat.IncludePromptAndLiterals
        '
        'Label1_000
        '
        Me.Label1_000.Appearance = VBLibrary.VB6AppearanceConstants.VB6_Appearance_Flat
        Me.Label1_000.AutoSize = True
        Me.Label1_000.BackColor = System.Drawing.SystemColors.Window
        Me.Label1_000.BackStyle = VBLibrary.VB6BackStyleConstants.VB6_BackStyle_Transparent
        Me.Label1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_000.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label1_000.Location = New System.Drawing.Point(190, 23)
        Me.Label1_000.Name = "Label1_000"
        Me.Label1_000.Size = New System.Drawing.Size(29, 13)
        Me.Label1_000.TabIndex = 18
        Me.Label1_000.Text = "Final"
        '
        'Label4
        '
        Me.Label4.Appearance = VBLibrary.VB6AppearanceConstants.VB6_Appearance_Flat
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.VB6_BackStyle_Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label4.Location = New System.Drawing.Point(18, 23)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(34, 13)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "Início"
        '
        'cbFilial
        '
        Me.cbFilial.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbFilial.Location = New System.Drawing.Point(12, 16)
        Me.cbFilial.Name = "cbFilial"
        Me.cbFilial.Size = New System.Drawing.Size(353, 21)
        Me.cbFilial.Style = VBLibrary.VBRUN.ComboBoxConstants.VB6_Style_DropDownList
        Me.cbFilial.TabIndex = 13
        '
        'LWMatr
        '
        Me.LWMatr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LWMatr.Indent = 38
        Me.LWMatr.LabelEdit = VBLibrary.MSComctlLib.LabelEditConstants.VB6_LabelEdit_Manual
        Me.LWMatr.Location = New System.Drawing.Point(8, 96)
        Me.LWMatr.Name = "LWMatr"
        Me.LWMatr.ShowRootLines = False
        Me.LWMatr.Size = New System.Drawing.Size(393, 501)
        Me.LWMatr.TabIndex = 1
        '
        'PL1
        '
        Me.PL1.BackColor = System.Drawing.SystemColors.Control
        Me.PL1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PL1.InvisibleAtRuntime = True
        Me.PL1.KeyPreview = True
        Me.PL1.Location = New System.Drawing.Point(348, 88)
        Me.PL1.Name = "PL1"
        Me.PL1.Size = New System.Drawing.Size(22, 22)
        Me.PL1.TabIndex = 7
        '
        'CRTBAR1
        '
        Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.VB6_Align_Top
        Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
        Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CRTBAR1.Location = New System.Drawing.Point(0, 49)
        Me.CRTBAR1.Name = "CRTBAR1"
        Me.CRTBAR1.Size = New System.Drawing.Size(1019, 39)
        Me.CRTBAR1.TabIndex = 9
        '
        'frBenef
        '
        Me.frBenef.BackColor = System.Drawing.SystemColors.Control
        Me.frBenef.Controls.Add(Me.SSTab1)
        Me.frBenef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frBenef.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frBenef.Location = New System.Drawing.Point(408, 243)
        Me.frBenef.Name = "frBenef"
        Me.frBenef.Size = New System.Drawing.Size(609, 354)
        Me.frBenef.TabIndex = 21
        Me.frBenef.TabStop = False
        '
        'SSTab1
        '
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage0)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage1)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage2)
        Me.SSTab1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1.ItemSize = New System.Drawing.Size(62, 20)
        Me.SSTab1.Location = New System.Drawing.Point(8, 12)
        Me.SSTab1.Multiline = True
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.ShowToolTips = True
        Me.SSTab1.Size = New System.Drawing.Size(595, 336)
        Me.SSTab1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.SSTab1.Tab = 0
        Me.SSTab1.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.SSTab1.TabIndex = 21
        Me.SSTab1.TabMaxWidth = 0.0!
        '
        'SSTab1_TabPage0
        '
        Me.SSTab1_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage0.Controls.Add(Me.Frame8)
        Me.SSTab1_TabPage0.Controls.Add(Me.Frame7)
        Me.SSTab1_TabPage0.Controls.Add(Me.txTipoBenef)
        Me.SSTab1_TabPage0.Controls.Add(Me.cmdPLst_000)
        Me.SSTab1_TabPage0.Controls.Add(Me.Frame6)
        Me.SSTab1_TabPage0.Controls.Add(Me.txVlrBenef)
        Me.SSTab1_TabPage0.Controls.Add(Me.txNroSeq)
        Me.SSTab1_TabPage0.Controls.Add(Me.txNroBenef)
        Me.SSTab1_TabPage0.Controls.Add(Me.CRMATR1)
        Me.SSTab1_TabPage0.Controls.Add(Me.txeDataInicio)
        Me.SSTab1_TabPage0.Controls.Add(Me.Label15)
        Me.SSTab1_TabPage0.Controls.Add(Me.Label16)
        Me.SSTab1_TabPage0.Controls.Add(Me.lblNomeBenef)
        Me.SSTab1_TabPage0.Controls.Add(Me.Label13)
        Me.SSTab1_TabPage0.Controls.Add(Me.Label5)
        Me.SSTab1_TabPage0.Controls.Add(Me.Label1_001)
        Me.SSTab1_TabPage0.Controls.Add(Me.Label2_000)
        Me.SSTab1_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage0.Name = "SSTab1_TabPage0"
        Me.SSTab1_TabPage0.Size = New System.Drawing.Size(587, 308)
        Me.SSTab1_TabPage0.TabIndex = 0
        Me.SSTab1_TabPage0.Text = "Benefício"
        '
        'Frame8
        '
        Me.Frame8.BackColor = System.Drawing.SystemColors.Control
        Me.Frame8.Controls.Add(Me.cmdPLst_001)
        Me.Frame8.Controls.Add(Me.txMotivoFim)
        Me.Frame8.Controls.Add(Me.txeDataFim)
        Me.Frame8.Controls.Add(Me.Label8)
        Me.Frame8.Controls.Add(Me.Label9)
        Me.Frame8.Controls.Add(Me.lblMotivoCessacao)
        Me.Frame8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame8.Location = New System.Drawing.Point(140, 185)
        Me.Frame8.Name = "Frame8"
        Me.Frame8.Size = New System.Drawing.Size(434, 53)
        Me.Frame8.TabIndex = 45
        Me.Frame8.TabStop = False
        '
        'cmdPLst_001
        '
        Me.cmdPLst_001.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPLst_001.DisabledPicture = CType(resources.GetObject("cmdPLst_001.DisabledPicture"), System.Drawing.Image)
        Me.cmdPLst_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPLst_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPLst_001.Location = New System.Drawing.Point(176, 27)
        Me.cmdPLst_001.Name = "cmdPLst_001"
        Me.cmdPLst_001.Picture = CType(resources.GetObject("cmdPLst_001.Picture"), System.Drawing.Image)
        Me.cmdPLst_001.Size = New System.Drawing.Size(24, 22)
        Me.cmdPLst_001.TabIndex = 49
        Me.cmdPLst_001.Text = "..."
        Me.cmdPLst_001.UseVisualStyleBackColor = False
        '
        'txMotivoFim
        '
        Me.txMotivoFim.Enabled = False
        Me.txMotivoFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txMotivoFim.Location = New System.Drawing.Point(104, 28)
        Me.txMotivoFim.Name = "txMotivoFim"
        Me.txMotivoFim.Size = New System.Drawing.Size(69, 20)
        Me.txMotivoFim.TabIndex = 48
        Me.txMotivoFim.TabStop = False
        '
        'txeDataFim
        '
        Me.txeDataFim.AllowPromptAsInput = False
        Me.txeDataFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeDataFim.HidePromptOnLeave = True
        Me.txeDataFim.Location = New System.Drawing.Point(8, 28)
        Me.txeDataFim.Mask = "##/##/####"
        Me.txeDataFim.Name = "txeDataFim"
        Me.txeDataFim.ResetOnPrompt = False
        Me.txeDataFim.ResetOnSpace = False
        Me.txeDataFim.Size = New System.Drawing.Size(81, 20)
        Me.txeDataFim.TabIndex = 50
        Me.txeDataFim.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.BackStyle = VBLibrary.VB6BackStyleConstants.VB6_BackStyle_Transparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(6, 12)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(49, 13)
        Me.Label8.TabIndex = 53
        Me.Label8.Text = "Data Fim"
        '
        'Label9
        '
        Me.Label9.Appearance = VBLibrary.VB6AppearanceConstants.VB6_Appearance_Flat
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.SystemColors.Window
        Me.Label9.BackStyle = VBLibrary.VB6BackStyleConstants.VB6_BackStyle_Transparent
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label9.Location = New System.Drawing.Point(101, 13)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(89, 13)
        Me.Label9.TabIndex = 52
        Me.Label9.Text = "Motivo Cessação"
        '
        'lblMotivoCessacao
        '
        Me.lblMotivoCessacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblMotivoCessacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMotivoCessacao.ForeColor = System.Drawing.Color.Blue
        Me.lblMotivoCessacao.Location = New System.Drawing.Point(204, 14)
        Me.lblMotivoCessacao.Name = "lblMotivoCessacao"
        Me.lblMotivoCessacao.Size = New System.Drawing.Size(219, 30)
        Me.lblMotivoCessacao.TabIndex = 51
        Me.lblMotivoCessacao.Text = "blbMotivoCessacao"
        '
        'Frame7
        '
        Me.Frame7.BackColor = System.Drawing.SystemColors.Control
        Me.Frame7.Controls.Add(Me.txeDataAlteracao)
        Me.Frame7.Controls.Add(Me.Label6)
        Me.Frame7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame7.Location = New System.Drawing.Point(15, 185)
        Me.Frame7.Name = "Frame7"
        Me.Frame7.Size = New System.Drawing.Size(109, 53)
        Me.Frame7.TabIndex = 44
        Me.Frame7.TabStop = False
        '
        'txeDataAlteracao
        '
        Me.txeDataAlteracao.AllowPromptAsInput = False
        Me.txeDataAlteracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeDataAlteracao.HidePromptOnLeave = True
        Me.txeDataAlteracao.Location = New System.Drawing.Point(8, 24)
        Me.txeDataAlteracao.Mask = "##/##/####"
        Me.txeDataAlteracao.Name = "txeDataAlteracao"
        Me.txeDataAlteracao.ResetOnPrompt = False
        Me.txeDataAlteracao.ResetOnSpace = False
        Me.txeDataAlteracao.Size = New System.Drawing.Size(81, 20)
        Me.txeDataAlteracao.TabIndex = 46
        Me.txeDataAlteracao.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.BackStyle = VBLibrary.VB6BackStyleConstants.VB6_BackStyle_Transparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(8, 8)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(78, 13)
        Me.Label6.TabIndex = 47
        Me.Label6.Text = "Data Alteração"
        '
        'txTipoBenef
        '
        Me.txTipoBenef.Enabled = False
        Me.txTipoBenef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txTipoBenef.Location = New System.Drawing.Point(10, 162)
        Me.txTipoBenef.Name = "txTipoBenef"
        Me.txTipoBenef.Size = New System.Drawing.Size(73, 20)
        Me.txTipoBenef.TabIndex = 38
        Me.txTipoBenef.TabStop = False
        '
        'cmdPLst_000
        '
        Me.cmdPLst_000.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPLst_000.DisabledPicture = CType(resources.GetObject("cmdPLst_000.DisabledPicture"), System.Drawing.Image)
        Me.cmdPLst_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPLst_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPLst_000.Location = New System.Drawing.Point(86, 161)
        Me.cmdPLst_000.Name = "cmdPLst_000"
        Me.cmdPLst_000.Picture = CType(resources.GetObject("cmdPLst_000.Picture"), System.Drawing.Image)
        Me.cmdPLst_000.Size = New System.Drawing.Size(24, 22)
        Me.cmdPLst_000.TabIndex = 37
        Me.cmdPLst_000.Text = "..."
        Me.cmdPLst_000.UseVisualStyleBackColor = False
        '
        'Frame6
        '
        Me.Frame6.BackColor = System.Drawing.SystemColors.Control
        Me.Frame6.Controls.Add(Me.txMatrESocial)
        Me.Frame6.Controls.Add(Me.txeCNPJOrigem)
        Me.Frame6.Controls.Add(Me.Label14)
        Me.Frame6.Controls.Add(Me.Label12)
        Me.Frame6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame6.Location = New System.Drawing.Point(421, 4)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Size = New System.Drawing.Size(161, 93)
        Me.Frame6.TabIndex = 29
        Me.Frame6.TabStop = False
        '
        'txMatrESocial
        '
        Me.txMatrESocial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txMatrESocial.Location = New System.Drawing.Point(12, 24)
        Me.txMatrESocial.MaxLength = 30
        Me.txMatrESocial.Name = "txMatrESocial"
        Me.txMatrESocial.Size = New System.Drawing.Size(121, 20)
        Me.txMatrESocial.TabIndex = 31
        '
        'txeCNPJOrigem
        '
        Me.txeCNPJOrigem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeCNPJOrigem.HidePromptOnLeave = True
        Me.txeCNPJOrigem.Location = New System.Drawing.Point(12, 64)
        Me.txeCNPJOrigem.Name = "txeCNPJOrigem"
        Me.txeCNPJOrigem.ResetOnPrompt = False
        Me.txeCNPJOrigem.ResetOnSpace = False
        Me.txeCNPJOrigem.Size = New System.Drawing.Size(121, 20)
        Me.txeCNPJOrigem.TabIndex = 33
        Me.txeCNPJOrigem.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.BackStyle = VBLibrary.VB6BackStyleConstants.VB6_BackStyle_Transparent
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(12, 48)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(70, 13)
        Me.Label14.TabIndex = 32
        Me.Label14.Text = "CNPJ Origem"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.BackStyle = VBLibrary.VB6BackStyleConstants.VB6_BackStyle_Transparent
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(12, 8)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(90, 13)
        Me.Label12.TabIndex = 30
        Me.Label12.Text = "Matrícula eSocial"
        '
        'txVlrBenef
        '
        Me.txVlrBenef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txVlrBenef.Location = New System.Drawing.Point(344, 120)
        Me.txVlrBenef.Name = "txVlrBenef"
        Me.txVlrBenef.Size = New System.Drawing.Size(108, 20)
        Me.txVlrBenef.TabIndex = 27
        '
        'txNroSeq
        '
        Me.txNroSeq.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txNroSeq.Enabled = False
        Me.txNroSeq.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txNroSeq.Location = New System.Drawing.Point(10, 120)
        Me.txNroSeq.Name = "txNroSeq"
        Me.txNroSeq.Size = New System.Drawing.Size(96, 20)
        Me.txNroSeq.TabIndex = 24
        Me.txNroSeq.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txNroBenef
        '
        Me.txNroBenef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txNroBenef.Location = New System.Drawing.Point(116, 120)
        Me.txNroBenef.MaxLength = 20
        Me.txNroBenef.Name = "txNroBenef"
        Me.txNroBenef.Size = New System.Drawing.Size(193, 20)
        Me.txNroBenef.TabIndex = 23
        '
        'CRMATR1
        '
        Me.CRMATR1.BackColor = System.Drawing.SystemColors.Control
        Me.CRMATR1.BackStyle = VBLibrary.VB6BackStyleConstants.VB6_BackStyle_Transparent
        Me.CRMATR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CRMATR1.Location = New System.Drawing.Point(9, 4)
        Me.CRMATR1.MaximumSize = New System.Drawing.Size(694, 98)
        Me.CRMATR1.MinimumSize = New System.Drawing.Size(414, 76)
        Me.CRMATR1.Name = "CRMATR1"
        Me.CRMATR1.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.VB6_ScaleMode_Pixel
        Me.CRMATR1.Size = New System.Drawing.Size(414, 98)
        Me.CRMATR1.TabIndex = 46
        '
        'txeDataInicio
        '
        Me.txeDataInicio.AllowPromptAsInput = False
        Me.txeDataInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeDataInicio.HidePromptOnLeave = True
        Me.txeDataInicio.Location = New System.Drawing.Point(488, 120)
        Me.txeDataInicio.Mask = "##/##/####"
        Me.txeDataInicio.Name = "txeDataInicio"
        Me.txeDataInicio.ResetOnPrompt = False
        Me.txeDataInicio.ResetOnSpace = False
        Me.txeDataInicio.Size = New System.Drawing.Size(77, 20)
        Me.txeDataInicio.TabIndex = 34
        Me.txeDataInicio.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Blue
        Me.Label15.Location = New System.Drawing.Point(8, 241)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(562, 51)
        Me.Label15.TabIndex = 54
        Me.Label15.Text = resources.GetString("Label15.Text")
        '
        'Label16
        '
        Me.Label16.Appearance = VBLibrary.VB6AppearanceConstants.VB6_Appearance_Flat
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.SystemColors.Window
        Me.Label16.BackStyle = VBLibrary.VB6BackStyleConstants.VB6_BackStyle_Transparent
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label16.Location = New System.Drawing.Point(7, 147)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(77, 13)
        Me.Label16.TabIndex = 39
        Me.Label16.Text = "Tipo Benefício"
        '
        'lblNomeBenef
        '
        Me.lblNomeBenef.BackColor = System.Drawing.SystemColors.Control
        Me.lblNomeBenef.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6_BorderStyle_Fixed_Single
        Me.lblNomeBenef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNomeBenef.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNomeBenef.Location = New System.Drawing.Point(116, 148)
        Me.lblNomeBenef.Name = "lblNomeBenef"
        Me.lblNomeBenef.Size = New System.Drawing.Size(454, 35)
        Me.lblNomeBenef.TabIndex = 36
        Me.lblNomeBenef.Text = "blbNomeBenef"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.BackStyle = VBLibrary.VB6BackStyleConstants.VB6_BackStyle_Transparent
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(488, 104)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(60, 13)
        Me.Label13.TabIndex = 35
        Me.Label13.Text = "Data Início"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.VB6_BackStyle_Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(344, 104)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(95, 13)
        Me.Label5.TabIndex = 28
        Me.Label5.Text = "Valor do Benefício"
        '
        'Label1_001
        '
        Me.Label1_001.AutoSize = True
        Me.Label1_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_001.BackStyle = VBLibrary.VB6BackStyleConstants.VB6_BackStyle_Transparent
        Me.Label1_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_001.Location = New System.Drawing.Point(8, 104)
        Me.Label1_001.Name = "Label1_001"
        Me.Label1_001.Size = New System.Drawing.Size(97, 13)
        Me.Label1_001.TabIndex = 26
        Me.Label1_001.Text = "Nro.Seql.Benefício"
        '
        'Label2_000
        '
        Me.Label2_000.Appearance = VBLibrary.VB6AppearanceConstants.VB6_Appearance_Flat
        Me.Label2_000.AutoSize = True
        Me.Label2_000.BackColor = System.Drawing.SystemColors.Window
        Me.Label2_000.BackStyle = VBLibrary.VB6BackStyleConstants.VB6_BackStyle_Transparent
        Me.Label2_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2_000.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label2_000.Location = New System.Drawing.Point(116, 104)
        Me.Label2_000.Name = "Label2_000"
        Me.Label2_000.Size = New System.Drawing.Size(108, 13)
        Me.Label2_000.TabIndex = 25
        Me.Label2_000.Text = "Número do Benefício"
        '
        'SSTab1_TabPage1
        '
        Me.SSTab1_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage1.Controls.Add(Me.Frame11)
        Me.SSTab1_TabPage1.Controls.Add(Me.txDescrSuspensao)
        Me.SSTab1_TabPage1.Controls.Add(Me.frSuspBenef)
        Me.SSTab1_TabPage1.Controls.Add(Me.frHomologTribContas)
        Me.SSTab1_TabPage1.Controls.Add(Me.Frame5)
        Me.SSTab1_TabPage1.Controls.Add(Me.frTpPenMorte)
        Me.SSTab1_TabPage1.Controls.Add(Me.txDescrSitOrigem)
        Me.SSTab1_TabPage1.Controls.Add(Me.cbTpPlanRP)
        Me.SSTab1_TabPage1.Controls.Add(Me.Label2_003)
        Me.SSTab1_TabPage1.Controls.Add(Me.Label2_002)
        Me.SSTab1_TabPage1.Controls.Add(Me.Label72_041)
        Me.SSTab1_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage1.Name = "SSTab1_TabPage1"
        Me.SSTab1_TabPage1.Size = New System.Drawing.Size(587, 308)
        Me.SSTab1_TabPage1.TabIndex = 1
        Me.SSTab1_TabPage1.Text = "Informações Complementares"
        '
        'Frame11
        '
        Me.Frame11.BackColor = System.Drawing.SystemColors.Control
        Me.Frame11.Controls.Add(Me.chkIndDecJud)
        Me.Frame11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame11.Location = New System.Drawing.Point(352, 8)
        Me.Frame11.Name = "Frame11"
        Me.Frame11.Size = New System.Drawing.Size(225, 31)
        Me.Frame11.TabIndex = 78
        Me.Frame11.TabStop = False
        '
        'chkIndDecJud
        '
        Me.chkIndDecJud.BackColor = System.Drawing.SystemColors.Control
        Me.chkIndDecJud.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIndDecJud.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIndDecJud.Location = New System.Drawing.Point(4, 10)
        Me.chkIndDecJud.Name = "chkIndDecJud"
        Me.chkIndDecJud.Size = New System.Drawing.Size(209, 17)
        Me.chkIndDecJud.TabIndex = 79
        Me.chkIndDecJud.Text = "Concessão por Determinação Judicial"
        Me.ToolTip1.SetToolTip(Me.chkIndDecJud, "Esta opção gera o CAGED para todas as empresas do Cadastro de Empresas.")
        Me.chkIndDecJud.UseVisualStyleBackColor = False
        '
        'txDescrSuspensao
        '
        Me.txDescrSuspensao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txDescrSuspensao.Location = New System.Drawing.Point(7, 240)
        Me.txDescrSuspensao.MaxLength = 255
        Me.txDescrSuspensao.Multiline = True
        Me.txDescrSuspensao.Name = "txDescrSuspensao"
        Me.txDescrSuspensao.ScrollBars = VBLibrary.VBRUN.ScrollBarConstants.VB6_ScrollBars_Vertical
        Me.txDescrSuspensao.Size = New System.Drawing.Size(574, 65)
        Me.txDescrSuspensao.TabIndex = 76
        '
        'frSuspBenef
        '
        Me.frSuspBenef.BackColor = System.Drawing.SystemColors.Control
        Me.frSuspBenef.Controls.Add(Me.opMtvSuspensao_001)
        Me.frSuspBenef.Controls.Add(Me.opMtvSuspensao_000)
        Me.frSuspBenef.Controls.Add(Me.Frame10)
        Me.frSuspBenef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frSuspBenef.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frSuspBenef.Location = New System.Drawing.Point(364, 168)
        Me.frSuspBenef.Name = "frSuspBenef"
        Me.frSuspBenef.Size = New System.Drawing.Size(217, 53)
        Me.frSuspBenef.TabIndex = 71
        Me.frSuspBenef.TabStop = False
        Me.frSuspBenef.Text = "Suspensão Benefício"
        '
        'opMtvSuspensao_001
        '
        Me.opMtvSuspensao_001.BackColor = System.Drawing.SystemColors.Control
        Me.opMtvSuspensao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opMtvSuspensao_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opMtvSuspensao_001.Location = New System.Drawing.Point(104, 33)
        Me.opMtvSuspensao_001.Name = "opMtvSuspensao_001"
        Me.opMtvSuspensao_001.Size = New System.Drawing.Size(97, 16)
        Me.opMtvSuspensao_001.TabIndex = 75
        Me.opMtvSuspensao_001.TabStop = True
        Me.opMtvSuspensao_001.Text = "Outros Motivos"
        Me.opMtvSuspensao_001.UseVisualStyleBackColor = False
        '
        'opMtvSuspensao_000
        '
        Me.opMtvSuspensao_000.BackColor = System.Drawing.SystemColors.Control
        Me.opMtvSuspensao_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opMtvSuspensao_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opMtvSuspensao_000.Location = New System.Drawing.Point(104, 15)
        Me.opMtvSuspensao_000.Name = "opMtvSuspensao_000"
        Me.opMtvSuspensao_000.Size = New System.Drawing.Size(105, 16)
        Me.opMtvSuspensao_000.TabIndex = 74
        Me.opMtvSuspensao_000.TabStop = True
        Me.opMtvSuspensao_000.Text = "Não Recadastro"
        Me.opMtvSuspensao_000.UseVisualStyleBackColor = False
        '
        'Frame10
        '
        Me.Frame10.BackColor = System.Drawing.SystemColors.Control
        Me.Frame10.Controls.Add(Me.chkIndSuspensao)
        Me.Frame10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame10.Location = New System.Drawing.Point(8, 12)
        Me.Frame10.Name = "Frame10"
        Me.Frame10.Size = New System.Drawing.Size(85, 33)
        Me.Frame10.TabIndex = 72
        Me.Frame10.TabStop = False
        '
        'chkIndSuspensao
        '
        Me.chkIndSuspensao.BackColor = System.Drawing.SystemColors.Control
        Me.chkIndSuspensao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIndSuspensao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIndSuspensao.Location = New System.Drawing.Point(7, 11)
        Me.chkIndSuspensao.Name = "chkIndSuspensao"
        Me.chkIndSuspensao.Size = New System.Drawing.Size(73, 16)
        Me.chkIndSuspensao.TabIndex = 73
        Me.chkIndSuspensao.Text = "Suspenso"
        Me.ToolTip1.SetToolTip(Me.chkIndSuspensao, "Esta opção gera o CAGED para todas as empresas do Cadastro de Empresas.")
        Me.chkIndSuspensao.UseVisualStyleBackColor = False
        '
        'frHomologTribContas
        '
        Me.frHomologTribContas.BackColor = System.Drawing.SystemColors.Control
        Me.frHomologTribContas.Controls.Add(Me.Frame9)
        Me.frHomologTribContas.Controls.Add(Me.txNroAtoLegal)
        Me.frHomologTribContas.Controls.Add(Me.txeDtHomologTC)
        Me.frHomologTribContas.Controls.Add(Me.Label2_001)
        Me.frHomologTribContas.Controls.Add(Me.Label17)
        Me.frHomologTribContas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frHomologTribContas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frHomologTribContas.Location = New System.Drawing.Point(8, 168)
        Me.frHomologTribContas.Name = "frHomologTribContas"
        Me.frHomologTribContas.Size = New System.Drawing.Size(353, 53)
        Me.frHomologTribContas.TabIndex = 64
        Me.frHomologTribContas.TabStop = False
        Me.frHomologTribContas.Text = "Homologação pelo Tribunal de Contas"
        '
        'Frame9
        '
        Me.Frame9.BackColor = System.Drawing.SystemColors.Control
        Me.Frame9.Controls.Add(Me.chkIndHomologTC)
        Me.Frame9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame9.Location = New System.Drawing.Point(8, 12)
        Me.Frame9.Name = "Frame9"
        Me.Frame9.Size = New System.Drawing.Size(97, 33)
        Me.Frame9.TabIndex = 69
        Me.Frame9.TabStop = False
        '
        'chkIndHomologTC
        '
        Me.chkIndHomologTC.BackColor = System.Drawing.SystemColors.Control
        Me.chkIndHomologTC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIndHomologTC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIndHomologTC.Location = New System.Drawing.Point(5, 12)
        Me.chkIndHomologTC.Name = "chkIndHomologTC"
        Me.chkIndHomologTC.Size = New System.Drawing.Size(87, 17)
        Me.chkIndHomologTC.TabIndex = 70
        Me.chkIndHomologTC.Text = "Homologado"
        Me.ToolTip1.SetToolTip(Me.chkIndHomologTC, "Esta opção gera o CAGED para todas as empresas do Cadastro de Empresas.")
        Me.chkIndHomologTC.UseVisualStyleBackColor = False
        '
        'txNroAtoLegal
        '
        Me.txNroAtoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txNroAtoLegal.Location = New System.Drawing.Point(208, 28)
        Me.txNroAtoLegal.MaxLength = 20
        Me.txNroAtoLegal.Name = "txNroAtoLegal"
        Me.txNroAtoLegal.Size = New System.Drawing.Size(137, 20)
        Me.txNroAtoLegal.TabIndex = 67
        '
        'txeDtHomologTC
        '
        Me.txeDtHomologTC.AllowPromptAsInput = False
        Me.txeDtHomologTC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeDtHomologTC.HidePromptOnLeave = True
        Me.txeDtHomologTC.Location = New System.Drawing.Point(112, 28)
        Me.txeDtHomologTC.Mask = "##/##/####"
        Me.txeDtHomologTC.Name = "txeDtHomologTC"
        Me.txeDtHomologTC.ResetOnPrompt = False
        Me.txeDtHomologTC.ResetOnSpace = False
        Me.txeDtHomologTC.Size = New System.Drawing.Size(85, 20)
        Me.txeDtHomologTC.TabIndex = 65
        Me.txeDtHomologTC.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'Label2_001
        '
        Me.Label2_001.Appearance = VBLibrary.VB6AppearanceConstants.VB6_Appearance_Flat
        Me.Label2_001.AutoSize = True
        Me.Label2_001.BackColor = System.Drawing.SystemColors.Window
        Me.Label2_001.BackStyle = VBLibrary.VB6BackStyleConstants.VB6_BackStyle_Transparent
        Me.Label2_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2_001.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label2_001.Location = New System.Drawing.Point(208, 12)
        Me.Label2_001.Name = "Label2_001"
        Me.Label2_001.Size = New System.Drawing.Size(107, 13)
        Me.Label2_001.TabIndex = 68
        Me.Label2_001.Text = "Número do Ato Legal"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.SystemColors.Control
        Me.Label17.BackStyle = VBLibrary.VB6BackStyleConstants.VB6_BackStyle_Transparent
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(112, 12)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(87, 13)
        Me.Label17.TabIndex = 66
        Me.Label17.Text = "Dt.Homologação"
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.chkPenMorteAposentado)
        Me.Frame5.Controls.Add(Me.txePenMorteCpfInst)
        Me.Frame5.Controls.Add(Me.txePenMorteDtObito)
        Me.Frame5.Controls.Add(Me.Label10)
        Me.Frame5.Controls.Add(Me.Label11)
        Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(172, 108)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Size = New System.Drawing.Size(409, 57)
        Me.Frame5.TabIndex = 58
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Pensão por Morte"
        '
        'chkPenMorteAposentado
        '
        Me.chkPenMorteAposentado.BackColor = System.Drawing.SystemColors.Control
        Me.chkPenMorteAposentado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPenMorteAposentado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPenMorteAposentado.Location = New System.Drawing.Point(252, 35)
        Me.chkPenMorteAposentado.Name = "chkPenMorteAposentado"
        Me.chkPenMorteAposentado.Size = New System.Drawing.Size(137, 17)
        Me.chkPenMorteAposentado.TabIndex = 63
        Me.chkPenMorteAposentado.Text = "Instituidor Aposentado"
        Me.ToolTip1.SetToolTip(Me.chkPenMorteAposentado, "Esta opção gera o CAGED para todas as empresas do Cadastro de Empresas.")
        Me.chkPenMorteAposentado.UseVisualStyleBackColor = False
        '
        'txePenMorteCpfInst
        '
        Me.txePenMorteCpfInst.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txePenMorteCpfInst.HidePromptOnLeave = True
        Me.txePenMorteCpfInst.Location = New System.Drawing.Point(12, 32)
        Me.txePenMorteCpfInst.Name = "txePenMorteCpfInst"
        Me.txePenMorteCpfInst.ResetOnPrompt = False
        Me.txePenMorteCpfInst.ResetOnSpace = False
        Me.txePenMorteCpfInst.Size = New System.Drawing.Size(129, 20)
        Me.txePenMorteCpfInst.TabIndex = 59
        Me.txePenMorteCpfInst.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'txePenMorteDtObito
        '
        Me.txePenMorteDtObito.AllowPromptAsInput = False
        Me.txePenMorteDtObito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txePenMorteDtObito.HidePromptOnLeave = True
        Me.txePenMorteDtObito.Location = New System.Drawing.Point(152, 32)
        Me.txePenMorteDtObito.Mask = "##/##/####"
        Me.txePenMorteDtObito.Name = "txePenMorteDtObito"
        Me.txePenMorteDtObito.ResetOnPrompt = False
        Me.txePenMorteDtObito.ResetOnSpace = False
        Me.txePenMorteDtObito.Size = New System.Drawing.Size(85, 20)
        Me.txePenMorteDtObito.TabIndex = 61
        Me.txePenMorteDtObito.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.BackStyle = VBLibrary.VB6BackStyleConstants.VB6_BackStyle_Transparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(152, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(80, 13)
        Me.Label10.TabIndex = 62
        Me.Label10.Text = "Óbito Instituidor"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.BackStyle = VBLibrary.VB6BackStyleConstants.VB6_BackStyle_Transparent
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(12, 16)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(129, 13)
        Me.Label11.TabIndex = 60
        Me.Label11.Text = "CPF Instituidor da Pensão"
        '
        'frTpPenMorte
        '
        Me.frTpPenMorte.BackColor = System.Drawing.SystemColors.Control
        Me.frTpPenMorte.Controls.Add(Me.opTpPenMorte_001)
        Me.frTpPenMorte.Controls.Add(Me.opTpPenMorte_000)
        Me.frTpPenMorte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frTpPenMorte.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frTpPenMorte.Location = New System.Drawing.Point(8, 108)
        Me.frTpPenMorte.Name = "frTpPenMorte"
        Me.frTpPenMorte.Size = New System.Drawing.Size(157, 57)
        Me.frTpPenMorte.TabIndex = 55
        Me.frTpPenMorte.TabStop = False
        Me.frTpPenMorte.Text = "Tipo de Pensão por Morte"
        '
        'opTpPenMorte_001
        '
        Me.opTpPenMorte_001.BackColor = System.Drawing.SystemColors.Control
        Me.opTpPenMorte_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opTpPenMorte_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opTpPenMorte_001.Location = New System.Drawing.Point(16, 36)
        Me.opTpPenMorte_001.Name = "opTpPenMorte_001"
        Me.opTpPenMorte_001.Size = New System.Drawing.Size(95, 17)
        Me.opTpPenMorte_001.TabIndex = 57
        Me.opTpPenMorte_001.TabStop = True
        Me.opTpPenMorte_001.Text = "Temporária"
        Me.opTpPenMorte_001.UseVisualStyleBackColor = False
        '
        'opTpPenMorte_000
        '
        Me.opTpPenMorte_000.BackColor = System.Drawing.SystemColors.Control
        Me.opTpPenMorte_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opTpPenMorte_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opTpPenMorte_000.Location = New System.Drawing.Point(16, 20)
        Me.opTpPenMorte_000.Name = "opTpPenMorte_000"
        Me.opTpPenMorte_000.Size = New System.Drawing.Size(83, 17)
        Me.opTpPenMorte_000.TabIndex = 56
        Me.opTpPenMorte_000.TabStop = True
        Me.opTpPenMorte_000.Text = "Vitalícia"
        Me.opTpPenMorte_000.UseVisualStyleBackColor = False
        '
        'txDescrSitOrigem
        '
        Me.txDescrSitOrigem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txDescrSitOrigem.Location = New System.Drawing.Point(4, 60)
        Me.txDescrSitOrigem.MaxLength = 255
        Me.txDescrSitOrigem.Multiline = True
        Me.txDescrSitOrigem.Name = "txDescrSitOrigem"
        Me.txDescrSitOrigem.ScrollBars = VBLibrary.VBRUN.ScrollBarConstants.VB6_ScrollBars_Vertical
        Me.txDescrSitOrigem.Size = New System.Drawing.Size(577, 43)
        Me.txDescrSitOrigem.TabIndex = 42
        '
        'cbTpPlanRP
        '
        Me.cbTpPlanRP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTpPlanRP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTpPlanRP.Location = New System.Drawing.Point(156, 16)
        Me.cbTpPlanRP.Name = "cbTpPlanRP"
        Me.cbTpPlanRP.Size = New System.Drawing.Size(177, 21)
        Me.cbTpPlanRP.Style = VBLibrary.VBRUN.ComboBoxConstants.VB6_Style_DropDownList
        Me.cbTpPlanRP.TabIndex = 40
        '
        'Label2_003
        '
        Me.Label2_003.Appearance = VBLibrary.VB6AppearanceConstants.VB6_Appearance_Flat
        Me.Label2_003.AutoSize = True
        Me.Label2_003.BackColor = System.Drawing.SystemColors.Window
        Me.Label2_003.BackStyle = VBLibrary.VB6BackStyleConstants.VB6_BackStyle_Transparent
        Me.Label2_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2_003.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label2_003.Location = New System.Drawing.Point(7, 224)
        Me.Label2_003.Name = "Label2_003"
        Me.Label2_003.Size = New System.Drawing.Size(269, 13)
        Me.Label2_003.TabIndex = 77
        Me.Label2_003.Text = "Descrição Suspensão (Obrigatório para Outros Motivos)"
        '
        'Label2_002
        '
        Me.Label2_002.Appearance = VBLibrary.VB6AppearanceConstants.VB6_Appearance_Flat
        Me.Label2_002.AutoSize = True
        Me.Label2_002.BackColor = System.Drawing.SystemColors.Window
        Me.Label2_002.BackStyle = VBLibrary.VB6BackStyleConstants.VB6_BackStyle_Transparent
        Me.Label2_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2_002.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label2_002.Location = New System.Drawing.Point(4, 44)
        Me.Label2_002.Name = "Label2_002"
        Me.Label2_002.Size = New System.Drawing.Size(185, 13)
        Me.Label2_002.TabIndex = 43
        Me.Label2_002.Text = "Descrição Situação Origem Benefício"
        '
        'Label72_041
        '
        Me.Label72_041.BackColor = System.Drawing.SystemColors.Control
        Me.Label72_041.BackStyle = VBLibrary.VB6BackStyleConstants.VB6_BackStyle_Transparent
        Me.Label72_041.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label72_041.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label72_041.Location = New System.Drawing.Point(4, 17)
        Me.Label72_041.Name = "Label72_041"
        Me.Label72_041.Size = New System.Drawing.Size(154, 17)
        Me.Label72_041.TabIndex = 41
        Me.Label72_041.Text = "Tipo de Segregação da Massa"
        '
        'SSTab1_TabPage2
        '
        Me.SSTab1_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage2.Name = "SSTab1_TabPage2"
        Me.SSTab1_TabPage2.Size = New System.Drawing.Size(587, 308)
        Me.SSTab1_TabPage2.TabIndex = 2
        Me.SSTab1_TabPage2.Text = "Tab 2"
        '
        'f77CadBenefPrevid
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.VB6_FixedSingle
        Me.ClientSize = New System.Drawing.Size(1019, 601)
        Me.Controls.Add(Me.frBenef)
        Me.Controls.Add(Me.CRTBAR1)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.LWMatr)
        Me.Controls.Add(Me.PL1)
        Me.HelpContextID = 70204100
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(0, -3)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "f77CadBenefPrevid"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Cadastro de Benefícios Previdenciários"
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture1.ResumeLayout(False)
        Me.Picture1.PerformLayout()
        Me.Frame3.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.Frame4.ResumeLayout(False)
        CType(Me.PL1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frBenef.ResumeLayout(False)
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1.ResumeLayout(False)
        Me.SSTab1_TabPage0.ResumeLayout(False)
        Me.SSTab1_TabPage0.PerformLayout()
        Me.Frame8.ResumeLayout(False)
        Me.Frame8.PerformLayout()
        Me.Frame7.ResumeLayout(False)
        Me.Frame7.PerformLayout()
        Me.Frame6.ResumeLayout(False)
        Me.Frame6.PerformLayout()
        CType(Me.CRMATR1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage1.ResumeLayout(False)
        Me.SSTab1_TabPage1.PerformLayout()
        Me.Frame11.ResumeLayout(False)
        Me.frSuspBenef.ResumeLayout(False)
        Me.Frame10.ResumeLayout(False)
        Me.frHomologTribContas.ResumeLayout(False)
        Me.frHomologTribContas.PerformLayout()
        Me.Frame9.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.Frame5.PerformLayout()
        Me.frTpPenMorte.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
