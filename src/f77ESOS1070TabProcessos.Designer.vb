<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class f77ESOS1070TabProcessos
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            If Disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents Frame1 As VBLibrary.VB6Frame
    Public WithEvents Label3 As VBLibrary.VB6Label
    Public WithEvents txeCompet As VBLibrary.VB6MaskEdBox
    Public WithEvents lstLista As VBLibrary.VB6ListBox
    Public WithEvents CmdBusca As VBLibrary.VB6CommandButton
    Public WithEvents GridHeader As VBLibrary.VB6MSFlexGrid
    Public WithEvents Frame3 As VBLibrary.VB6Frame
    Public WithEvents txCampo_000 As VBLibrary.VB6TextBox
    Public WithEvents lblCampo_000 As VBLibrary.VB6Label
    Public WithEvents txCampo_001 As VBLibrary.VB6TextBox
    Public WithEvents lblCampo_001 As VBLibrary.VB6Label
    Public WithEvents txCampo_002 As VBLibrary.VB6TextBox
    Public WithEvents lblCampo_002 As VBLibrary.VB6Label
    Public WithEvents txCampo_003 As VBLibrary.VB6TextBox
    Public WithEvents lblCampo_003 As VBLibrary.VB6Label
    Public WithEvents txCampo_004 As VBLibrary.VB6TextBox
    Public WithEvents lblCampo_004 As VBLibrary.VB6Label
    Public WithEvents txCampo_005 As VBLibrary.VB6TextBox
    Public WithEvents lblCampo_005 As VBLibrary.VB6Label
    Public WithEvents txCampo_006 As VBLibrary.VB6TextBox
    Public WithEvents lblCampo_006 As VBLibrary.VB6Label
    Public WithEvents txCampo_007 As VBLibrary.VB6TextBox
    Public WithEvents lblCampo_007 As VBLibrary.VB6Label
    Public WithEvents txCampo_008 As VBLibrary.VB6TextBox
    Public WithEvents lblCampo_008 As VBLibrary.VB6Label
    Public WithEvents txCampo_009 As VBLibrary.VB6TextBox
    Public WithEvents lblCampo_009 As VBLibrary.VB6Label
    Public WithEvents txCampo_010 As VBLibrary.VB6TextBox
    Public WithEvents lblCampo_010 As VBLibrary.VB6Label
    Public WithEvents txeCampo_000 As VBLibrary.VB6MaskEdBox
    Public WithEvents lblData_000 As VBLibrary.VB6Label
    Public WithEvents txeCampo_001 As VBLibrary.VB6MaskEdBox
    Public WithEvents lblData_001 As VBLibrary.VB6Label
    Public WithEvents txeCampo_002 As VBLibrary.VB6MaskEdBox
    Public WithEvents lblData_002 As VBLibrary.VB6Label
    Public WithEvents txeCampo_003 As VBLibrary.VB6MaskEdBox
    Public WithEvents lblData_003 As VBLibrary.VB6Label

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.CRTBAR1 = New CRToolBar80.CRTBAR()
        Me.Frame1 = New VBLibrary.VB6Frame()
        Me.Label3 = New VBLibrary.VB6Label()
        Me.txeCompet = New VBLibrary.VB6MaskEdBox()
        Me.lstLista = New VBLibrary.VB6ListBox()
        Me.CmdBusca = New VBLibrary.VB6CommandButton()
        Me.GridHeader = New VBLibrary.VB6MSFlexGrid()
        Me.Frame3 = New VBLibrary.VB6Frame()
        Me.txCampo_000 = New VBLibrary.VB6TextBox()
        Me.lblCampo_000 = New VBLibrary.VB6Label()
        Me.txCampo_001 = New VBLibrary.VB6TextBox()
        Me.lblCampo_001 = New VBLibrary.VB6Label()
        Me.txCampo_002 = New VBLibrary.VB6TextBox()
        Me.lblCampo_002 = New VBLibrary.VB6Label()
        Me.txCampo_003 = New VBLibrary.VB6TextBox()
        Me.lblCampo_003 = New VBLibrary.VB6Label()
        Me.txCampo_004 = New VBLibrary.VB6TextBox()
        Me.lblCampo_004 = New VBLibrary.VB6Label()
        Me.txCampo_005 = New VBLibrary.VB6TextBox()
        Me.lblCampo_005 = New VBLibrary.VB6Label()
        Me.txCampo_006 = New VBLibrary.VB6TextBox()
        Me.lblCampo_006 = New VBLibrary.VB6Label()
        Me.txCampo_007 = New VBLibrary.VB6TextBox()
        Me.lblCampo_007 = New VBLibrary.VB6Label()
        Me.txCampo_008 = New VBLibrary.VB6TextBox()
        Me.lblCampo_008 = New VBLibrary.VB6Label()
        Me.txCampo_009 = New VBLibrary.VB6TextBox()
        Me.lblCampo_009 = New VBLibrary.VB6Label()
        Me.txCampo_010 = New VBLibrary.VB6TextBox()
        Me.lblCampo_010 = New VBLibrary.VB6Label()
        Me.txeCampo_000 = New VBLibrary.VB6MaskEdBox()
        Me.lblData_000 = New VBLibrary.VB6Label()
        Me.txeCampo_001 = New VBLibrary.VB6MaskEdBox()
        Me.lblData_001 = New VBLibrary.VB6Label()
        Me.txeCampo_002 = New VBLibrary.VB6MaskEdBox()
        Me.lblData_002 = New VBLibrary.VB6Label()
        Me.txeCampo_003 = New VBLibrary.VB6MaskEdBox()
        Me.lblData_003 = New VBLibrary.VB6Label()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.SuspendLayout()
        '
        'CRTBAR1
        '
        Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CRTBAR1.Location = New System.Drawing.Point(0, 0)
        Me.CRTBAR1.Name = "CRTBAR1"
        Me.CRTBAR1.Size = New System.Drawing.Size(964, 39)
        Me.CRTBAR1.TabIndex = 0
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.Label3)
        Me.Frame1.Controls.Add(Me.txeCompet)
        Me.Frame1.Location = New System.Drawing.Point(8, 44)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(181, 37)
        Me.Frame1.TabIndex = 1
        Me.Frame1.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Competência"
        '
        'txeCompet
        '
        Me.txeCompet.HidePromptOnLeave = True
        Me.txeCompet.Location = New System.Drawing.Point(90, 12)
        Me.txeCompet.Mask = "####\/##"
        Me.txeCompet.Name = "txeCompet"
        Me.txeCompet.Size = New System.Drawing.Size(65, 20)
        Me.txeCompet.TabIndex = 0
        Me.txeCompet.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'lstLista
        '
        Me.lstLista.Location = New System.Drawing.Point(8, 88)
        Me.lstLista.Name = "lstLista"
        Me.lstLista.Size = New System.Drawing.Size(181, 250)
        Me.lstLista.TabIndex = 2
        '
        'CmdBusca
        '
        Me.CmdBusca.Location = New System.Drawing.Point(8, 344)
        Me.CmdBusca.Name = "CmdBusca"
        Me.CmdBusca.Size = New System.Drawing.Size(181, 24)
        Me.CmdBusca.TabIndex = 3
        Me.CmdBusca.Text = "Busca"
        '
        'GridHeader
        '
        Me.GridHeader.AllowBigSelection = False
        Me.GridHeader.FixedCols = 0
        Me.GridHeader.Location = New System.Drawing.Point(196, 44)
        Me.GridHeader.Name = "GridHeader"
        Me.GridHeader.SelectionMode = VBLibrary.MSFlexGridLib.SelectionModeSettings.flexSelectionByRow
        Me.GridHeader.Size = New System.Drawing.Size(760, 324)
        Me.GridHeader.TabIndex = 4
        '
        'Frame3
        '
        Me.Frame3.Controls.Add(Me.lblCampo_000)
        Me.Frame3.Controls.Add(Me.txCampo_000)
        Me.Frame3.Controls.Add(Me.lblCampo_001)
        Me.Frame3.Controls.Add(Me.txCampo_001)
        Me.Frame3.Controls.Add(Me.lblCampo_002)
        Me.Frame3.Controls.Add(Me.txCampo_002)
        Me.Frame3.Controls.Add(Me.lblCampo_003)
        Me.Frame3.Controls.Add(Me.txCampo_003)
        Me.Frame3.Controls.Add(Me.lblCampo_004)
        Me.Frame3.Controls.Add(Me.txCampo_004)
        Me.Frame3.Controls.Add(Me.lblCampo_005)
        Me.Frame3.Controls.Add(Me.txCampo_005)
        Me.Frame3.Controls.Add(Me.lblCampo_006)
        Me.Frame3.Controls.Add(Me.txCampo_006)
        Me.Frame3.Controls.Add(Me.lblCampo_007)
        Me.Frame3.Controls.Add(Me.txCampo_007)
        Me.Frame3.Controls.Add(Me.lblCampo_008)
        Me.Frame3.Controls.Add(Me.txCampo_008)
        Me.Frame3.Controls.Add(Me.lblCampo_009)
        Me.Frame3.Controls.Add(Me.txCampo_009)
        Me.Frame3.Controls.Add(Me.lblCampo_010)
        Me.Frame3.Controls.Add(Me.txCampo_010)
        Me.Frame3.Controls.Add(Me.lblData_000)
        Me.Frame3.Controls.Add(Me.txeCampo_000)
        Me.Frame3.Controls.Add(Me.lblData_001)
        Me.Frame3.Controls.Add(Me.txeCampo_001)
        Me.Frame3.Controls.Add(Me.lblData_002)
        Me.Frame3.Controls.Add(Me.txeCampo_002)
        Me.Frame3.Controls.Add(Me.lblData_003)
        Me.Frame3.Controls.Add(Me.txeCampo_003)
        Me.Frame3.Location = New System.Drawing.Point(8, 374)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(948, 150)
        Me.Frame3.TabIndex = 5
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Dados do Evento"
        '
        'txCampo_000
        '
        Me.lblCampo_000.AutoSize = True
        Me.lblCampo_000.Location = New System.Drawing.Point(8, 23)
        Me.lblCampo_000.Name = "lblCampo_000"
        Me.lblCampo_000.Text = "Data Geração"
        Me.txCampo_000.Location = New System.Drawing.Point(98, 20)
        Me.txCampo_000.Name = "txCampo_000"
        Me.txCampo_000.Size = New System.Drawing.Size(130, 20)
        Me.txCampo_000.TabIndex = 10
        '
        'txCampo_001
        '
        Me.lblCampo_001.AutoSize = True
        Me.lblCampo_001.Location = New System.Drawing.Point(244, 23)
        Me.lblCampo_001.Name = "lblCampo_001"
        Me.lblCampo_001.Text = "Hora Geração"
        Me.txCampo_001.Location = New System.Drawing.Point(334, 20)
        Me.txCampo_001.Name = "txCampo_001"
        Me.txCampo_001.Size = New System.Drawing.Size(130, 20)
        Me.txCampo_001.TabIndex = 11
        '
        'txCampo_002
        '
        Me.lblCampo_002.AutoSize = True
        Me.lblCampo_002.Location = New System.Drawing.Point(480, 23)
        Me.lblCampo_002.Name = "lblCampo_002"
        Me.lblCampo_002.Text = "Cód.Empresa"
        Me.txCampo_002.Location = New System.Drawing.Point(570, 20)
        Me.txCampo_002.Name = "txCampo_002"
        Me.txCampo_002.Size = New System.Drawing.Size(130, 20)
        Me.txCampo_002.TabIndex = 12
        '
        'txCampo_003
        '
        Me.lblCampo_003.AutoSize = True
        Me.lblCampo_003.Location = New System.Drawing.Point(716, 23)
        Me.lblCampo_003.Name = "lblCampo_003"
        Me.lblCampo_003.Text = "Nro.Filial"
        Me.txCampo_003.Location = New System.Drawing.Point(806, 20)
        Me.txCampo_003.Name = "txCampo_003"
        Me.txCampo_003.Size = New System.Drawing.Size(130, 20)
        Me.txCampo_003.TabIndex = 13
        '
        'txCampo_004
        '
        Me.lblCampo_004.AutoSize = True
        Me.lblCampo_004.Location = New System.Drawing.Point(8, 55)
        Me.lblCampo_004.Name = "lblCampo_004"
        Me.lblCampo_004.Text = "Ident.Processo"
        Me.txCampo_004.Location = New System.Drawing.Point(98, 52)
        Me.txCampo_004.Name = "txCampo_004"
        Me.txCampo_004.Size = New System.Drawing.Size(130, 20)
        Me.txCampo_004.TabIndex = 14
        '
        'txCampo_005
        '
        Me.lblCampo_005.AutoSize = True
        Me.lblCampo_005.Location = New System.Drawing.Point(244, 55)
        Me.lblCampo_005.Name = "lblCampo_005"
        Me.lblCampo_005.Text = "Operação"
        Me.txCampo_005.Location = New System.Drawing.Point(334, 52)
        Me.txCampo_005.Name = "txCampo_005"
        Me.txCampo_005.Size = New System.Drawing.Size(130, 20)
        Me.txCampo_005.TabIndex = 15
        '
        'txCampo_006
        '
        Me.lblCampo_006.AutoSize = True
        Me.lblCampo_006.Location = New System.Drawing.Point(480, 55)
        Me.lblCampo_006.Name = "lblCampo_006"
        Me.lblCampo_006.Text = "Selec."
        Me.txCampo_006.Location = New System.Drawing.Point(570, 52)
        Me.txCampo_006.Name = "txCampo_006"
        Me.txCampo_006.Size = New System.Drawing.Size(130, 20)
        Me.txCampo_006.TabIndex = 16
        '
        'txCampo_007
        '
        Me.lblCampo_007.AutoSize = True
        Me.lblCampo_007.Location = New System.Drawing.Point(716, 55)
        Me.lblCampo_007.Name = "lblCampo_007"
        Me.lblCampo_007.Text = "Exportado"
        Me.txCampo_007.Location = New System.Drawing.Point(806, 52)
        Me.txCampo_007.Name = "txCampo_007"
        Me.txCampo_007.Size = New System.Drawing.Size(130, 20)
        Me.txCampo_007.TabIndex = 17
        '
        'txCampo_008
        '
        Me.lblCampo_008.AutoSize = True
        Me.lblCampo_008.Location = New System.Drawing.Point(8, 87)
        Me.lblCampo_008.Name = "lblCampo_008"
        Me.lblCampo_008.Text = "Nr.Processo"
        Me.txCampo_008.Location = New System.Drawing.Point(98, 84)
        Me.txCampo_008.Name = "txCampo_008"
        Me.txCampo_008.Size = New System.Drawing.Size(130, 20)
        Me.txCampo_008.TabIndex = 18
        '
        'txCampo_009
        '
        Me.lblCampo_009.AutoSize = True
        Me.lblCampo_009.Location = New System.Drawing.Point(244, 87)
        Me.lblCampo_009.Name = "lblCampo_009"
        Me.lblCampo_009.Text = "Nro.Recibo"
        Me.txCampo_009.Location = New System.Drawing.Point(334, 84)
        Me.txCampo_009.Name = "txCampo_009"
        Me.txCampo_009.Size = New System.Drawing.Size(130, 20)
        Me.txCampo_009.TabIndex = 19
        '
        'txCampo_010
        '
        Me.lblCampo_010.AutoSize = True
        Me.lblCampo_010.Location = New System.Drawing.Point(480, 87)
        Me.lblCampo_010.Name = "lblCampo_010"
        Me.lblCampo_010.Text = "Chave"
        Me.txCampo_010.Location = New System.Drawing.Point(570, 84)
        Me.txCampo_010.Name = "txCampo_010"
        Me.txCampo_010.Size = New System.Drawing.Size(130, 20)
        Me.txCampo_010.TabIndex = 20
        '
        'txeCampo_000
        '
        Me.lblData_000.AutoSize = True
        Me.lblData_000.Location = New System.Drawing.Point(8, 119)
        Me.lblData_000.Name = "lblData_000"
        Me.lblData_000.Text = "Início Validade"
        Me.txeCampo_000.HidePromptOnLeave = True
        Me.txeCampo_000.Location = New System.Drawing.Point(98, 116)
        Me.txeCampo_000.Mask = "####-##"
        Me.txeCampo_000.Name = "txeCampo_000"
        Me.txeCampo_000.Size = New System.Drawing.Size(60, 20)
        Me.txeCampo_000.TabIndex = 40
        '
        'txeCampo_001
        '
        Me.lblData_001.AutoSize = True
        Me.lblData_001.Location = New System.Drawing.Point(244, 119)
        Me.lblData_001.Name = "lblData_001"
        Me.lblData_001.Text = "Fim Validade"
        Me.txeCampo_001.HidePromptOnLeave = True
        Me.txeCampo_001.Location = New System.Drawing.Point(334, 116)
        Me.txeCampo_001.Mask = "####-##"
        Me.txeCampo_001.Name = "txeCampo_001"
        Me.txeCampo_001.Size = New System.Drawing.Size(60, 20)
        Me.txeCampo_001.TabIndex = 41
        '
        'txeCampo_002
        '
        Me.lblData_002.AutoSize = True
        Me.lblData_002.Location = New System.Drawing.Point(480, 119)
        Me.lblData_002.Name = "lblData_002"
        Me.lblData_002.Text = "Alt.In.Validade"
        Me.txeCampo_002.HidePromptOnLeave = True
        Me.txeCampo_002.Location = New System.Drawing.Point(570, 116)
        Me.txeCampo_002.Mask = "####-##"
        Me.txeCampo_002.Name = "txeCampo_002"
        Me.txeCampo_002.Size = New System.Drawing.Size(60, 20)
        Me.txeCampo_002.TabIndex = 42
        '
        'txeCampo_003
        '
        Me.lblData_003.AutoSize = True
        Me.lblData_003.Location = New System.Drawing.Point(716, 119)
        Me.lblData_003.Name = "lblData_003"
        Me.lblData_003.Text = "Alt.Fim Validade"
        Me.txeCampo_003.HidePromptOnLeave = True
        Me.txeCampo_003.Location = New System.Drawing.Point(806, 116)
        Me.txeCampo_003.Mask = "####-##"
        Me.txeCampo_003.Name = "txeCampo_003"
        Me.txeCampo_003.Size = New System.Drawing.Size(60, 20)
        Me.txeCampo_003.TabIndex = 43
        '
        'f77ESOS1070TabProcessos
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(964, 532)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.GridHeader)
        Me.Controls.Add(Me.CmdBusca)
        Me.Controls.Add(Me.lstLista)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.CRTBAR1)
        Me.MaxButton = False
        Me.Name = "f77ESOS1070TabProcessos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "S-1070 - Tabela de Processos Administrativos/Judiciais"
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
