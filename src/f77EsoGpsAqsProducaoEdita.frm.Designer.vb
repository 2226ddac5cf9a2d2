<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f77EsoGpsAqsProducaoEdita
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponents()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		cmdPList = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdPList_002, cmdPList_001})
		opindOpcCP = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opindOpcCP_001, opindOpcCP_000})
		opESTpEmpContr = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opESTpEmpContr_001, opESTpEmpContr_000})
		MyBase.ObjectIsInitializing = False
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public cmdPList As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
	Public opindOpcCP As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
	Public opESTpEmpContr As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f77EsoGpsAqsProducaoEdita))
		Me.PL1 = New CRPLst80.PL()
		Me.Frame3 = New VBLibrary.VB6Frame()
		Me.lblGPS = New VBLibrary.VB6Label()
		Me.Frame1 = New VBLibrary.VB6Frame()
		Me.Frame6 = New VBLibrary.VB6Frame()
		Me.txJNrprocJud = New VBLibrary.VB6TextBox()
		Me.txJvrRatNRet = New VBLibrary.VB6TextBox()
		Me.txJvrCPNRet = New VBLibrary.VB6TextBox()
		Me.txJvrSenarNRet = New VBLibrary.VB6TextBox()
		Me.cmdPList_002 = New VBLibrary.VB6CommandButton()
		Me.Label19 = New VBLibrary.VB6Label()
		Me.Label18 = New VBLibrary.VB6Label()
		Me.Label17 = New VBLibrary.VB6Label()
		Me.Label6 = New VBLibrary.VB6Label()
		Me.Frame5 = New VBLibrary.VB6Frame()
		Me.opindOpcCP_001 = New VBLibrary.VB6OptionButton()
		Me.opindOpcCP_000 = New VBLibrary.VB6OptionButton()
		Me.Frame4 = New VBLibrary.VB6Frame()
		Me.cmdPList_001 = New VBLibrary.VB6CommandButton()
		Me.txvrSenarNRet = New VBLibrary.VB6TextBox()
		Me.txvrCPNRet = New VBLibrary.VB6TextBox()
		Me.txvrRatNRet = New VBLibrary.VB6TextBox()
		Me.txNrprocJud = New VBLibrary.VB6TextBox()
		Me.Label15 = New VBLibrary.VB6Label()
		Me.Label14 = New VBLibrary.VB6Label()
		Me.Label13 = New VBLibrary.VB6Label()
		Me.Label5 = New VBLibrary.VB6Label()
		Me.txVlrGilratDescPR = New VBLibrary.VB6TextBox()
		Me.txVlrContribDescPR = New VBLibrary.VB6TextBox()
		Me.frInfContratante = New VBLibrary.VB6Frame()
		Me.frContratante = New VBLibrary.VB6Frame()
		Me.opESTpEmpContr_001 = New VBLibrary.VB6OptionButton()
		Me.opESTpEmpContr_000 = New VBLibrary.VB6OptionButton()
		Me.txeNrInscricaoCNPJ = New VBLibrary.VB6MaskEdBox()
		Me.txeNrInscricaoCPF = New VBLibrary.VB6MaskEdBox()
		Me.Label10 = New VBLibrary.VB6Label()
		Me.Label4 = New VBLibrary.VB6Label()
		Me.txVlrBruto = New VBLibrary.VB6TextBox()
		Me.txVlrSenarDescPR = New VBLibrary.VB6TextBox()
		Me.cbIndAquisicao = New VBLibrary.VB6ComboBox()
		Me.txNumDocto = New VBLibrary.VB6TextBox()
		Me.txSerie = New VBLibrary.VB6TextBox()
		Me.txNmPrestador = New VBLibrary.VB6TextBox()
		Me.txeDtEmissaoNF = New VBLibrary.VB6MaskEdBox()
		Me.Label12 = New VBLibrary.VB6Label()
		Me.Label11 = New VBLibrary.VB6Label()
		Me.Label16 = New VBLibrary.VB6Label()
		Me.Label9 = New VBLibrary.VB6Label()
		Me.Label8 = New VBLibrary.VB6Label()
		Me.Label7 = New VBLibrary.VB6Label()
		Me.Label2 = New VBLibrary.VB6Label()
		Me.Label25 = New VBLibrary.VB6Label()
		Me.Label1 = New VBLibrary.VB6Label()
		Me.Frame2 = New VBLibrary.VB6Frame()
		Me.Label3 = New VBLibrary.VB6Label()
		Me.lblCompet = New VBLibrary.VB6Label()
		Me.Picture1 = New VBLibrary.VB6PictureBox()
		Me.lblDescricao = New VBLibrary.VB6Label()
		Me.Label28 = New VBLibrary.VB6Label()
		Me.CRTBAR1 = New CRToolBar80.CRTBAR()
		CType(Me.PL1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Frame3.SuspendLayout()
		Me.Frame1.SuspendLayout()
		Me.Frame6.SuspendLayout()
		Me.Frame5.SuspendLayout()
		Me.Frame4.SuspendLayout()
		Me.frInfContratante.SuspendLayout()
		Me.frContratante.SuspendLayout()
		Me.Frame2.SuspendLayout()
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Picture1.SuspendLayout()
		CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'PL1
		'
		Me.PL1.BackColor = System.Drawing.SystemColors.Control
		Me.PL1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.PL1.InvisibleAtRuntime = True
		Me.PL1.KeyPreview = True
		Me.PL1.Location = New System.Drawing.Point(0, 108)
		Me.PL1.Name = "PL1"
		Me.PL1.Size = New System.Drawing.Size(22, 22)
		Me.PL1.TabIndex = 0
		'
		'Frame3
		'
		Me.Frame3.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3.Controls.Add(Me.lblGPS)
		Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3.Location = New System.Drawing.Point(8, 80)
		Me.Frame3.Name = "Frame3"
		Me.Frame3.Size = New System.Drawing.Size(417, 41)
		Me.Frame3.TabIndex = 25
		Me.Frame3.TabStop = False
		'
		'lblGPS
		'
		Me.lblGPS.BackColor = System.Drawing.SystemColors.Control
		Me.lblGPS.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.lblGPS.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
		Me.lblGPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblGPS.ForeColor = System.Drawing.Color.Blue
		Me.lblGPS.Location = New System.Drawing.Point(12, 16)
		Me.lblGPS.Name = "lblGPS"
		Me.lblGPS.Size = New System.Drawing.Size(393, 17)
		Me.lblGPS.TabIndex = 26
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.Frame6)
		Me.Frame1.Controls.Add(Me.Frame5)
		Me.Frame1.Controls.Add(Me.Frame4)
		Me.Frame1.Controls.Add(Me.txVlrGilratDescPR)
		Me.Frame1.Controls.Add(Me.txVlrContribDescPR)
		Me.Frame1.Controls.Add(Me.frInfContratante)
		Me.Frame1.Controls.Add(Me.txVlrBruto)
		Me.Frame1.Controls.Add(Me.txVlrSenarDescPR)
		Me.Frame1.Controls.Add(Me.cbIndAquisicao)
		Me.Frame1.Controls.Add(Me.txNumDocto)
		Me.Frame1.Controls.Add(Me.txSerie)
		Me.Frame1.Controls.Add(Me.txNmPrestador)
		Me.Frame1.Controls.Add(Me.txeDtEmissaoNF)
		Me.Frame1.Controls.Add(Me.Label12)
		Me.Frame1.Controls.Add(Me.Label11)
		Me.Frame1.Controls.Add(Me.Label16)
		Me.Frame1.Controls.Add(Me.Label9)
		Me.Frame1.Controls.Add(Me.Label8)
		Me.Frame1.Controls.Add(Me.Label7)
		Me.Frame1.Controls.Add(Me.Label2)
		Me.Frame1.Controls.Add(Me.Label25)
		Me.Frame1.Controls.Add(Me.Label1)
		Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(8, 124)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Size = New System.Drawing.Size(609, 389)
		Me.Frame1.TabIndex = 27
		Me.Frame1.TabStop = False
		'
		'Frame6
		'
		Me.Frame6.BackColor = System.Drawing.SystemColors.Control
		Me.Frame6.Controls.Add(Me.txJNrprocJud)
		Me.Frame6.Controls.Add(Me.txJvrRatNRet)
		Me.Frame6.Controls.Add(Me.txJvrCPNRet)
		Me.Frame6.Controls.Add(Me.txJvrSenarNRet)
		Me.Frame6.Controls.Add(Me.cmdPList_002)
		Me.Frame6.Controls.Add(Me.Label19)
		Me.Frame6.Controls.Add(Me.Label18)
		Me.Frame6.Controls.Add(Me.Label17)
		Me.Frame6.Controls.Add(Me.Label6)
		Me.Frame6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame6.Location = New System.Drawing.Point(12, 316)
		Me.Frame6.Name = "Frame6"
		Me.Frame6.Size = New System.Drawing.Size(585, 60)
		Me.Frame6.TabIndex = 49
		Me.Frame6.TabStop = False
		Me.Frame6.Text = "Informações Processo Adquirente ou de Terc. que Abranja a Totalidade dos Produtor" & _
		"es"
		'
		'txJNrprocJud
		'
		Me.txJNrprocJud.Enabled = False
		Me.txJNrprocJud.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txJNrprocJud.Location = New System.Drawing.Point(12, 31)
		Me.txJNrprocJud.MaxLength = 20
		Me.txJNrprocJud.Name = "txJNrprocJud"
		Me.txJNrprocJud.Size = New System.Drawing.Size(211, 20)
		Me.txJNrprocJud.TabIndex = 55
		Me.txJNrprocJud.Text = " "
		'
		'txJvrRatNRet
		'
		Me.txJvrRatNRet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txJvrRatNRet.Location = New System.Drawing.Point(360, 31)
		Me.txJvrRatNRet.Name = "txJvrRatNRet"
		Me.txJvrRatNRet.Size = New System.Drawing.Size(100, 20)
		Me.txJvrRatNRet.TabIndex = 52
		'
		'txJvrCPNRet
		'
		Me.txJvrCPNRet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txJvrCPNRet.Location = New System.Drawing.Point(252, 31)
		Me.txJvrCPNRet.Name = "txJvrCPNRet"
		Me.txJvrCPNRet.Size = New System.Drawing.Size(100, 20)
		Me.txJvrCPNRet.TabIndex = 51
		'
		'txJvrSenarNRet
		'
		Me.txJvrSenarNRet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txJvrSenarNRet.Location = New System.Drawing.Point(472, 31)
		Me.txJvrSenarNRet.Name = "txJvrSenarNRet"
		Me.txJvrSenarNRet.Size = New System.Drawing.Size(104, 20)
		Me.txJvrSenarNRet.TabIndex = 53
		'
		'cmdPList_002
		'
		Me.cmdPList_002.BackColor = System.Drawing.SystemColors.Control
		Me.cmdPList_002.DisabledPicture = CType(resources.GetObject("cmdPList_002.DisabledPicture"), System.Drawing.Image)
		Me.cmdPList_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdPList_002.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdPList_002.Location = New System.Drawing.Point(226, 30)
		Me.cmdPList_002.Name = "cmdPList_002"
		Me.cmdPList_002.Picture = CType(resources.GetObject("cmdPList_002.Picture"), System.Drawing.Image)
		Me.cmdPList_002.Size = New System.Drawing.Size(24, 22)
		Me.cmdPList_002.TabIndex = 50
		Me.cmdPList_002.Text = "..."
		Me.cmdPList_002.UseVisualStyleBackColor = False
		'
		'Label19
		'
		Me.Label19.AutoSize = True
		Me.Label19.BackColor = System.Drawing.SystemColors.Control
		Me.Label19.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label19.Location = New System.Drawing.Point(12, 16)
		Me.Label19.Name = "Label19"
		Me.Label19.Size = New System.Drawing.Size(106, 13)
		Me.Label19.TabIndex = 58
		Me.Label19.Text = "Número do Processo"
		'
		'Label18
		'
		Me.Label18.AutoSize = True
		Me.Label18.BackColor = System.Drawing.SystemColors.Control
		Me.Label18.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label18.Location = New System.Drawing.Point(360, 16)
		Me.Label18.Name = "Label18"
		Me.Label18.Size = New System.Drawing.Size(97, 13)
		Me.Label18.TabIndex = 57
		Me.Label18.Text = "Valor Rat.Não Ret."
		'
		'Label17
		'
		Me.Label17.AutoSize = True
		Me.Label17.BackColor = System.Drawing.SystemColors.Control
		Me.Label17.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label17.Location = New System.Drawing.Point(252, 16)
		Me.Label17.Name = "Label17"
		Me.Label17.Size = New System.Drawing.Size(105, 13)
		Me.Label17.TabIndex = 56
		Me.Label17.Text = "Valor Contr.Não Ret."
		'
		'Label6
		'
		Me.Label6.AutoSize = True
		Me.Label6.BackColor = System.Drawing.SystemColors.Control
		Me.Label6.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label6.Location = New System.Drawing.Point(468, 16)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(108, 13)
		Me.Label6.TabIndex = 54
		Me.Label6.Text = "Valor Senar Não Ret."
		'
		'Frame5
		'
		Me.Frame5.BackColor = System.Drawing.SystemColors.Control
		Me.Frame5.Controls.Add(Me.opindOpcCP_001)
		Me.Frame5.Controls.Add(Me.opindOpcCP_000)
		Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame5.Location = New System.Drawing.Point(12, 156)
		Me.Frame5.Name = "Frame5"
		Me.Frame5.Size = New System.Drawing.Size(585, 41)
		Me.Frame5.TabIndex = 46
		Me.Frame5.TabStop = False
		Me.Frame5.Text = "Forma de Tributação da Contribuição Previdenciária"
		'
		'opindOpcCP_001
		'
		Me.opindOpcCP_001.BackColor = System.Drawing.SystemColors.Control
		Me.opindOpcCP_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.opindOpcCP_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.opindOpcCP_001.Location = New System.Drawing.Point(372, 17)
		Me.opindOpcCP_001.Name = "opindOpcCP_001"
		Me.opindOpcCP_001.Size = New System.Drawing.Size(199, 17)
		Me.opindOpcCP_001.TabIndex = 48
		Me.opindOpcCP_001.TabStop = True
		Me.opindOpcCP_001.Text = "Sobre aFolha de Pagamento"
		Me.opindOpcCP_001.UseVisualStyleBackColor = False
		'
		'opindOpcCP_000
		'
		Me.opindOpcCP_000.BackColor = System.Drawing.SystemColors.Control
		Me.opindOpcCP_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.opindOpcCP_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.opindOpcCP_000.Location = New System.Drawing.Point(32, 17)
		Me.opindOpcCP_000.Name = "opindOpcCP_000"
		Me.opindOpcCP_000.Size = New System.Drawing.Size(243, 17)
		Me.opindOpcCP_000.TabIndex = 47
		Me.opindOpcCP_000.TabStop = True
		Me.opindOpcCP_000.Text = "Sobre a Comercialização da Produção"
		Me.opindOpcCP_000.UseVisualStyleBackColor = False
		'
		'Frame4
		'
		Me.Frame4.BackColor = System.Drawing.SystemColors.Control
		Me.Frame4.Controls.Add(Me.cmdPList_001)
		Me.Frame4.Controls.Add(Me.txvrSenarNRet)
		Me.Frame4.Controls.Add(Me.txvrCPNRet)
		Me.Frame4.Controls.Add(Me.txvrRatNRet)
		Me.Frame4.Controls.Add(Me.txNrprocJud)
		Me.Frame4.Controls.Add(Me.Label15)
		Me.Frame4.Controls.Add(Me.Label14)
		Me.Frame4.Controls.Add(Me.Label13)
		Me.Frame4.Controls.Add(Me.Label5)
		Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame4.Location = New System.Drawing.Point(12, 252)
		Me.Frame4.Name = "Frame4"
		Me.Frame4.Size = New System.Drawing.Size(585, 58)
		Me.Frame4.TabIndex = 40
		Me.Frame4.TabStop = False
		Me.Frame4.Text = "Informações Processo Produtor"
		'
		'cmdPList_001
		'
		Me.cmdPList_001.BackColor = System.Drawing.SystemColors.Control
		Me.cmdPList_001.DisabledPicture = CType(resources.GetObject("cmdPList_001.DisabledPicture"), System.Drawing.Image)
		Me.cmdPList_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdPList_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdPList_001.Location = New System.Drawing.Point(225, 30)
		Me.cmdPList_001.Name = "cmdPList_001"
		Me.cmdPList_001.Picture = CType(resources.GetObject("cmdPList_001.Picture"), System.Drawing.Image)
		Me.cmdPList_001.Size = New System.Drawing.Size(24, 22)
		Me.cmdPList_001.TabIndex = 15
		Me.cmdPList_001.Text = "..."
		Me.cmdPList_001.UseVisualStyleBackColor = False
		'
		'txvrSenarNRet
		'
		Me.txvrSenarNRet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txvrSenarNRet.Location = New System.Drawing.Point(472, 31)
		Me.txvrSenarNRet.Name = "txvrSenarNRet"
		Me.txvrSenarNRet.Size = New System.Drawing.Size(104, 20)
		Me.txvrSenarNRet.TabIndex = 18
		'
		'txvrCPNRet
		'
		Me.txvrCPNRet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txvrCPNRet.Location = New System.Drawing.Point(252, 31)
		Me.txvrCPNRet.Name = "txvrCPNRet"
		Me.txvrCPNRet.Size = New System.Drawing.Size(100, 20)
		Me.txvrCPNRet.TabIndex = 16
		'
		'txvrRatNRet
		'
		Me.txvrRatNRet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txvrRatNRet.Location = New System.Drawing.Point(360, 31)
		Me.txvrRatNRet.Name = "txvrRatNRet"
		Me.txvrRatNRet.Size = New System.Drawing.Size(100, 20)
		Me.txvrRatNRet.TabIndex = 17
		'
		'txNrprocJud
		'
		Me.txNrprocJud.Enabled = False
		Me.txNrprocJud.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txNrprocJud.Location = New System.Drawing.Point(12, 31)
		Me.txNrprocJud.MaxLength = 20
		Me.txNrprocJud.Name = "txNrprocJud"
		Me.txNrprocJud.Size = New System.Drawing.Size(211, 20)
		Me.txNrprocJud.TabIndex = 14
		Me.txNrprocJud.Text = " "
		'
		'Label15
		'
		Me.Label15.AutoSize = True
		Me.Label15.BackColor = System.Drawing.SystemColors.Control
		Me.Label15.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label15.Location = New System.Drawing.Point(468, 16)
		Me.Label15.Name = "Label15"
		Me.Label15.Size = New System.Drawing.Size(108, 13)
		Me.Label15.TabIndex = 44
		Me.Label15.Text = "Valor Senar Não Ret."
		'
		'Label14
		'
		Me.Label14.AutoSize = True
		Me.Label14.BackColor = System.Drawing.SystemColors.Control
		Me.Label14.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label14.Location = New System.Drawing.Point(252, 16)
		Me.Label14.Name = "Label14"
		Me.Label14.Size = New System.Drawing.Size(105, 13)
		Me.Label14.TabIndex = 43
		Me.Label14.Text = "Valor Contr.Não Ret."
		'
		'Label13
		'
		Me.Label13.AutoSize = True
		Me.Label13.BackColor = System.Drawing.SystemColors.Control
		Me.Label13.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label13.Location = New System.Drawing.Point(360, 16)
		Me.Label13.Name = "Label13"
		Me.Label13.Size = New System.Drawing.Size(97, 13)
		Me.Label13.TabIndex = 42
		Me.Label13.Text = "Valor Rat.Não Ret."
		'
		'Label5
		'
		Me.Label5.AutoSize = True
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(12, 16)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(106, 13)
		Me.Label5.TabIndex = 41
		Me.Label5.Text = "Número do Processo"
		'
		'txVlrGilratDescPR
		'
		Me.txVlrGilratDescPR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txVlrGilratDescPR.Location = New System.Drawing.Point(408, 224)
		Me.txVlrGilratDescPR.Name = "txVlrGilratDescPR"
		Me.txVlrGilratDescPR.Size = New System.Drawing.Size(88, 20)
		Me.txVlrGilratDescPR.TabIndex = 11
		'
		'txVlrContribDescPR
		'
		Me.txVlrContribDescPR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txVlrContribDescPR.Location = New System.Drawing.Point(312, 224)
		Me.txVlrContribDescPR.Name = "txVlrContribDescPR"
		Me.txVlrContribDescPR.Size = New System.Drawing.Size(88, 20)
		Me.txVlrContribDescPR.TabIndex = 10
		'
		'frInfContratante
		'
		Me.frInfContratante.BackColor = System.Drawing.SystemColors.Control
		Me.frInfContratante.Controls.Add(Me.frContratante)
		Me.frInfContratante.Controls.Add(Me.txeNrInscricaoCNPJ)
		Me.frInfContratante.Controls.Add(Me.txeNrInscricaoCPF)
		Me.frInfContratante.Controls.Add(Me.Label10)
		Me.frInfContratante.Controls.Add(Me.Label4)
		Me.frInfContratante.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frInfContratante.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frInfContratante.Location = New System.Drawing.Point(12, 12)
		Me.frInfContratante.Name = "frInfContratante"
		Me.frInfContratante.Size = New System.Drawing.Size(585, 57)
		Me.frInfContratante.TabIndex = 35
		Me.frInfContratante.TabStop = False
		'
		'frContratante
		'
		Me.frContratante.BackColor = System.Drawing.SystemColors.Control
		Me.frContratante.Controls.Add(Me.opESTpEmpContr_001)
		Me.frContratante.Controls.Add(Me.opESTpEmpContr_000)
		Me.frContratante.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frContratante.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frContratante.Location = New System.Drawing.Point(12, 12)
		Me.frContratante.Name = "frContratante"
		Me.frContratante.Size = New System.Drawing.Size(109, 33)
		Me.frContratante.TabIndex = 45
		Me.frContratante.TabStop = False
		'
		'opESTpEmpContr_001
		'
		Me.opESTpEmpContr_001.BackColor = System.Drawing.SystemColors.Control
		Me.opESTpEmpContr_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.opESTpEmpContr_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.opESTpEmpContr_001.Location = New System.Drawing.Point(59, 13)
		Me.opESTpEmpContr_001.Name = "opESTpEmpContr_001"
		Me.opESTpEmpContr_001.Size = New System.Drawing.Size(48, 17)
		Me.opESTpEmpContr_001.TabIndex = 2
		Me.opESTpEmpContr_001.TabStop = True
		Me.opESTpEmpContr_001.Text = "CPF"
		Me.opESTpEmpContr_001.UseVisualStyleBackColor = False
		'
		'opESTpEmpContr_000
		'
		Me.opESTpEmpContr_000.BackColor = System.Drawing.SystemColors.Control
		Me.opESTpEmpContr_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.opESTpEmpContr_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.opESTpEmpContr_000.Location = New System.Drawing.Point(2, 13)
		Me.opESTpEmpContr_000.Name = "opESTpEmpContr_000"
		Me.opESTpEmpContr_000.Size = New System.Drawing.Size(52, 16)
		Me.opESTpEmpContr_000.TabIndex = 1
		Me.opESTpEmpContr_000.TabStop = True
		Me.opESTpEmpContr_000.Text = "CNPJ"
		Me.opESTpEmpContr_000.UseVisualStyleBackColor = False
		'
		'txeNrInscricaoCNPJ
		'
		Me.txeNrInscricaoCNPJ.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txeNrInscricaoCNPJ.HidePromptOnLeave = True
		Me.txeNrInscricaoCNPJ.Location = New System.Drawing.Point(128, 28)
		Me.txeNrInscricaoCNPJ.Name = "txeNrInscricaoCNPJ"
		Me.txeNrInscricaoCNPJ.ResetOnPrompt = False
		Me.txeNrInscricaoCNPJ.ResetOnSpace = False
		Me.txeNrInscricaoCNPJ.Size = New System.Drawing.Size(217, 20)
		Me.txeNrInscricaoCNPJ.TabIndex = 3
		Me.txeNrInscricaoCNPJ.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		'
		'txeNrInscricaoCPF
		'
		Me.txeNrInscricaoCPF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txeNrInscricaoCPF.HidePromptOnLeave = True
		Me.txeNrInscricaoCPF.Location = New System.Drawing.Point(352, 28)
		Me.txeNrInscricaoCPF.Name = "txeNrInscricaoCPF"
		Me.txeNrInscricaoCPF.ResetOnPrompt = False
		Me.txeNrInscricaoCPF.ResetOnSpace = False
		Me.txeNrInscricaoCPF.Size = New System.Drawing.Size(221, 20)
		Me.txeNrInscricaoCPF.TabIndex = 4
		Me.txeNrInscricaoCPF.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		'
		'Label10
		'
		Me.Label10.AutoSize = True
		Me.Label10.BackColor = System.Drawing.SystemColors.Control
		Me.Label10.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label10.Location = New System.Drawing.Point(349, 12)
		Me.Label10.Name = "Label10"
		Me.Label10.Size = New System.Drawing.Size(70, 13)
		Me.Label10.TabIndex = 37
		Me.Label10.Text = "CPF Produtor"
		'
		'Label4
		'
		Me.Label4.AutoSize = True
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(125, 12)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(77, 13)
		Me.Label4.TabIndex = 36
		Me.Label4.Text = "CNPJ Produtor"
		'
		'txVlrBruto
		'
		Me.txVlrBruto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txVlrBruto.Location = New System.Drawing.Point(216, 224)
		Me.txVlrBruto.Name = "txVlrBruto"
		Me.txVlrBruto.Size = New System.Drawing.Size(88, 20)
		Me.txVlrBruto.TabIndex = 9
		'
		'txVlrSenarDescPR
		'
		Me.txVlrSenarDescPR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txVlrSenarDescPR.Location = New System.Drawing.Point(504, 224)
		Me.txVlrSenarDescPR.Name = "txVlrSenarDescPR"
		Me.txVlrSenarDescPR.Size = New System.Drawing.Size(92, 20)
		Me.txVlrSenarDescPR.TabIndex = 12
		'
		'cbIndAquisicao
		'
		Me.cbIndAquisicao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cbIndAquisicao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cbIndAquisicao.Location = New System.Drawing.Point(12, 128)
		Me.cbIndAquisicao.Name = "cbIndAquisicao"
		Me.cbIndAquisicao.Size = New System.Drawing.Size(585, 21)
		Me.cbIndAquisicao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
		Me.cbIndAquisicao.TabIndex = 13
		'
		'txNumDocto
		'
		Me.txNumDocto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txNumDocto.Location = New System.Drawing.Point(152, 224)
		Me.txNumDocto.MaxLength = 20
		Me.txNumDocto.Name = "txNumDocto"
		Me.txNumDocto.Size = New System.Drawing.Size(57, 20)
		Me.txNumDocto.TabIndex = 8
		'
		'txSerie
		'
		Me.txSerie.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txSerie.Location = New System.Drawing.Point(100, 224)
		Me.txSerie.MaxLength = 5
		Me.txSerie.Name = "txSerie"
		Me.txSerie.Size = New System.Drawing.Size(45, 20)
		Me.txSerie.TabIndex = 7
		'
		'txNmPrestador
		'
		Me.txNmPrestador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txNmPrestador.Location = New System.Drawing.Point(12, 88)
		Me.txNmPrestador.MaxLength = 70
		Me.txNmPrestador.Name = "txNmPrestador"
		Me.txNmPrestador.Size = New System.Drawing.Size(583, 20)
		Me.txNmPrestador.TabIndex = 5
		'
		'txeDtEmissaoNF
		'
		Me.txeDtEmissaoNF.AllowPromptAsInput = False
		Me.txeDtEmissaoNF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txeDtEmissaoNF.HidePromptOnLeave = True
		Me.txeDtEmissaoNF.Location = New System.Drawing.Point(12, 224)
		Me.txeDtEmissaoNF.Mask = "##/##/####"
		Me.txeDtEmissaoNF.Name = "txeDtEmissaoNF"
		Me.txeDtEmissaoNF.ResetOnPrompt = False
		Me.txeDtEmissaoNF.ResetOnSpace = False
		Me.txeDtEmissaoNF.Size = New System.Drawing.Size(81, 20)
		Me.txeDtEmissaoNF.TabIndex = 6
		Me.txeDtEmissaoNF.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		'
		'Label12
		'
		Me.Label12.AutoSize = True
		Me.Label12.BackColor = System.Drawing.SystemColors.Control
		Me.Label12.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label12.Location = New System.Drawing.Point(405, 208)
		Me.Label12.Name = "Label12"
		Me.Label12.Size = New System.Drawing.Size(85, 13)
		Me.Label12.TabIndex = 39
		Me.Label12.Text = "Vlr Rat.Desc.PR"
		'
		'Label11
		'
		Me.Label11.AutoSize = True
		Me.Label11.BackColor = System.Drawing.SystemColors.Control
		Me.Label11.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label11.Location = New System.Drawing.Point(309, 208)
		Me.Label11.Name = "Label11"
		Me.Label11.Size = New System.Drawing.Size(93, 13)
		Me.Label11.TabIndex = 38
		Me.Label11.Text = "Vlr Contr.Desc.PR"
		'
		'Label16
		'
		Me.Label16.AutoSize = True
		Me.Label16.BackColor = System.Drawing.SystemColors.Control
		Me.Label16.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label16.Location = New System.Drawing.Point(213, 208)
		Me.Label16.Name = "Label16"
		Me.Label16.Size = New System.Drawing.Size(47, 13)
		Me.Label16.TabIndex = 34
		Me.Label16.Text = "Vlr Bruto"
		'
		'Label9
		'
		Me.Label9.AutoSize = True
		Me.Label9.BackColor = System.Drawing.SystemColors.Control
		Me.Label9.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label9.Location = New System.Drawing.Point(501, 208)
		Me.Label9.Name = "Label9"
		Me.Label9.Size = New System.Drawing.Size(99, 13)
		Me.Label9.TabIndex = 33
		Me.Label9.Text = "Vlr Senar Desc. PR"
		'
		'Label8
		'
		Me.Label8.AutoSize = True
		Me.Label8.BackColor = System.Drawing.SystemColors.Control
		Me.Label8.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label8.Location = New System.Drawing.Point(9, 113)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(123, 13)
		Me.Label8.TabIndex = 32
		Me.Label8.Text = "Tipo de Comercialização"
		'
		'Label7
		'
		Me.Label7.AutoSize = True
		Me.Label7.BackColor = System.Drawing.SystemColors.Control
		Me.Label7.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label7.Location = New System.Drawing.Point(9, 208)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(77, 13)
		Me.Label7.TabIndex = 31
		Me.Label7.Text = "Dt Emissão NF"
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(149, 208)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(61, 13)
		Me.Label2.TabIndex = 30
		Me.Label2.Text = "Número NF"
		'
		'Label25
		'
		Me.Label25.AutoSize = True
		Me.Label25.BackColor = System.Drawing.SystemColors.Control
		Me.Label25.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label25.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label25.Location = New System.Drawing.Point(97, 208)
		Me.Label25.Name = "Label25"
		Me.Label25.Size = New System.Drawing.Size(48, 13)
		Me.Label25.TabIndex = 29
		Me.Label25.Text = "Série NF"
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(9, 72)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(78, 13)
		Me.Label1.TabIndex = 28
		Me.Label1.Text = "Nome Produtor"
		'
		'Frame2
		'
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Controls.Add(Me.Label3)
		Me.Frame2.Controls.Add(Me.lblCompet)
		Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(436, 80)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.Size = New System.Drawing.Size(181, 41)
		Me.Frame2.TabIndex = 22
		Me.Frame2.TabStop = False
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
		Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.Color.Blue
		Me.Label3.Location = New System.Drawing.Point(12, 16)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(73, 17)
		Me.Label3.TabIndex = 24
		Me.Label3.Text = "Competência:"
		'
		'lblCompet
		'
		Me.lblCompet.BackColor = System.Drawing.SystemColors.Control
		Me.lblCompet.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
		Me.lblCompet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCompet.ForeColor = System.Drawing.Color.Blue
		Me.lblCompet.Location = New System.Drawing.Point(92, 16)
		Me.lblCompet.Name = "lblCompet"
		Me.lblCompet.Size = New System.Drawing.Size(77, 17)
		Me.lblCompet.TabIndex = 23
		Me.lblCompet.Text = "Competência"
		'
		'Picture1
		'
		Me.Picture1.AutoSize = True
		Me.Picture1.BackColor = System.Drawing.SystemColors.Window
		Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
		Me.Picture1.Controls.Add(Me.lblDescricao)
		Me.Picture1.Controls.Add(Me.Label28)
		Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
		Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Picture1.ForeColor = System.Drawing.SystemColors.Control
		Me.Picture1.Location = New System.Drawing.Point(0, 0)
		Me.Picture1.Name = "Picture1"
		Me.Picture1.Size = New System.Drawing.Size(625, 49)
		Me.Picture1.TabIndex = 0
		'
		'lblDescricao
		'
		Me.lblDescricao.AutoSize = True
		Me.lblDescricao.BackColor = System.Drawing.SystemColors.Control
		Me.lblDescricao.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.lblDescricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDescricao.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDescricao.Location = New System.Drawing.Point(12, 4)
		Me.lblDescricao.Name = "lblDescricao"
		Me.lblDescricao.Size = New System.Drawing.Size(138, 13)
		Me.lblDescricao.TabIndex = 19
		Me.lblDescricao.Text = "Aquisição de Produção"
		'
		'Label28
		'
		Me.Label28.AutoSize = True
		Me.Label28.BackColor = System.Drawing.SystemColors.Control
		Me.Label28.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label28.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label28.Location = New System.Drawing.Point(32, 24)
		Me.Label28.Name = "Label28"
		Me.Label28.Size = New System.Drawing.Size(360, 13)
		Me.Label28.TabIndex = 20
		Me.Label28.Text = "Informação de aquisição de produção para fins de composição do eSocial."
		'
		'CRTBAR1
		'
		Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
		Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
		Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
		Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CRTBAR1.Location = New System.Drawing.Point(0, 49)
		Me.CRTBAR1.Name = "CRTBAR1"
		Me.CRTBAR1.Size = New System.Drawing.Size(625, 39)
		Me.CRTBAR1.TabIndex = 21
		'
		'f77EsoGpsAqsProducaoEdita
		'
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
		Me.ClientSize = New System.Drawing.Size(625, 525)
		Me.Controls.Add(Me.CRTBAR1)
		Me.Controls.Add(Me.Picture1)
		Me.Controls.Add(Me.PL1)
		Me.Controls.Add(Me.Frame3)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.Frame2)
		Me.HelpContextID = 60101110
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(116, 106)
		Me.MaxButton = False
		Me.MinButton = False
		Me.MinimizeBox = False
		Me.Name = "f77EsoGpsAqsProducaoEdita"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "GPS - eSocial"
		CType(Me.PL1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frame3.ResumeLayout(False)
		Me.Frame1.ResumeLayout(False)
		Me.Frame1.PerformLayout()
		Me.Frame6.ResumeLayout(False)
		Me.Frame6.PerformLayout()
		Me.Frame5.ResumeLayout(False)
		Me.Frame4.ResumeLayout(False)
		Me.Frame4.PerformLayout()
		Me.frInfContratante.ResumeLayout(False)
		Me.frInfContratante.PerformLayout()
		Me.frContratante.ResumeLayout(False)
		Me.Frame2.ResumeLayout(False)
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Picture1.ResumeLayout(False)
		Me.Picture1.PerformLayout()
		CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Public WithEvents PL1 As CRPLst80.PL
	Public WithEvents Frame3 As VBLibrary.VB6Frame
	Public WithEvents lblGPS As VBLibrary.VB6Label
	Public WithEvents Frame1 As VBLibrary.VB6Frame
	Public WithEvents Frame6 As VBLibrary.VB6Frame
	Public WithEvents txJNrprocJud As VBLibrary.VB6TextBox
	Public WithEvents txJvrRatNRet As VBLibrary.VB6TextBox
	Public WithEvents txJvrCPNRet As VBLibrary.VB6TextBox
	Public WithEvents txJvrSenarNRet As VBLibrary.VB6TextBox
	Public WithEvents cmdPList_002 As VBLibrary.VB6CommandButton
	Public WithEvents Label19 As VBLibrary.VB6Label
	Public WithEvents Label18 As VBLibrary.VB6Label
	Public WithEvents Label17 As VBLibrary.VB6Label
	Public WithEvents Label6 As VBLibrary.VB6Label
	Public WithEvents Frame5 As VBLibrary.VB6Frame
	Public WithEvents opindOpcCP_001 As VBLibrary.VB6OptionButton
	Public WithEvents opindOpcCP_000 As VBLibrary.VB6OptionButton
	Public WithEvents Frame4 As VBLibrary.VB6Frame
	Public WithEvents cmdPList_001 As VBLibrary.VB6CommandButton
	Public WithEvents txvrSenarNRet As VBLibrary.VB6TextBox
	Public WithEvents txvrCPNRet As VBLibrary.VB6TextBox
	Public WithEvents txvrRatNRet As VBLibrary.VB6TextBox
	Public WithEvents txNrprocJud As VBLibrary.VB6TextBox
	Public WithEvents Label15 As VBLibrary.VB6Label
	Public WithEvents Label14 As VBLibrary.VB6Label
	Public WithEvents Label13 As VBLibrary.VB6Label
	Public WithEvents Label5 As VBLibrary.VB6Label
	Public WithEvents txVlrGilratDescPR As VBLibrary.VB6TextBox
	Public WithEvents txVlrContribDescPR As VBLibrary.VB6TextBox
	Public WithEvents frInfContratante As VBLibrary.VB6Frame
	Public WithEvents frContratante As VBLibrary.VB6Frame
	Public WithEvents opESTpEmpContr_001 As VBLibrary.VB6OptionButton
	Public WithEvents opESTpEmpContr_000 As VBLibrary.VB6OptionButton
	Public WithEvents txeNrInscricaoCNPJ As VBLibrary.VB6MaskEdBox
	Public WithEvents txeNrInscricaoCPF As VBLibrary.VB6MaskEdBox
	Public WithEvents Label10 As VBLibrary.VB6Label
	Public WithEvents Label4 As VBLibrary.VB6Label
	Public WithEvents txVlrBruto As VBLibrary.VB6TextBox
	Public WithEvents txVlrSenarDescPR As VBLibrary.VB6TextBox
	Public WithEvents cbIndAquisicao As VBLibrary.VB6ComboBox
	Public WithEvents txNumDocto As VBLibrary.VB6TextBox
	Public WithEvents txSerie As VBLibrary.VB6TextBox
	Public WithEvents txNmPrestador As VBLibrary.VB6TextBox
	Public WithEvents txeDtEmissaoNF As VBLibrary.VB6MaskEdBox
	Public WithEvents Label12 As VBLibrary.VB6Label
	Public WithEvents Label11 As VBLibrary.VB6Label
	Public WithEvents Label16 As VBLibrary.VB6Label
	Public WithEvents Label9 As VBLibrary.VB6Label
	Public WithEvents Label8 As VBLibrary.VB6Label
	Public WithEvents Label7 As VBLibrary.VB6Label
	Public WithEvents Label2 As VBLibrary.VB6Label
	Public WithEvents Label25 As VBLibrary.VB6Label
	Public WithEvents Label1 As VBLibrary.VB6Label
	Public WithEvents Frame2 As VBLibrary.VB6Frame
	Public WithEvents Label3 As VBLibrary.VB6Label
	Public WithEvents lblCompet As VBLibrary.VB6Label
	Public WithEvents Picture1 As VBLibrary.VB6PictureBox
	Public WithEvents Label28 As VBLibrary.VB6Label
	Public WithEvents lblDescricao As VBLibrary.VB6Label
	Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
#End Region 
End Class
