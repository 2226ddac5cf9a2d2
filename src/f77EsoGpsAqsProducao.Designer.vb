<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class f77EsoGpsAqsProducao
    Inherits VBLibrary.VB6Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f77EsoGpsAqsProducao))
        Me.Picture1 = New VBLibrary.VB6PictureBox
        Me.lblDescricao = New VBLibrary.VB6Label
        Me.Label28 = New VBLibrary.VB6Label
        Me.cmdSP1Dir = New VBLibrary.VB6CommandButton
        Me.cmdSp1Esq = New VBLibrary.VB6CommandButton
        Me.cmdBuscaFolhas = New VBLibrary.VB6CommandButton
        Me.grCot = New VBLibrary.VB6MSFlexGrid
        Me.txeCompet = New VBLibrary.VB6MaskEdBox
        Me.CRTBAR1 = New CRToolBar80.CRTBAR
        Me.lblGPS = New VBLibrary.VB6Label
        Me.lbCodRec = New VBLibrary.VB6Label
        Me.Label8 = New VBLibrary.VB6Label
        Me.cmdLayout = New VBLibrary.VB6CommandButton
        Me.cmdImportValAquis = New VBLibrary.VB6CommandButton
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture1.SuspendLayout()
        CType(Me.grCot, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Picture1
        '
        Me.Picture1.AutoSize = True
        Me.Picture1.BackColor = System.Drawing.SystemColors.Window
        Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6Fixed_Single
        Me.Picture1.Controls.Add(Me.lblDescricao)
        Me.Picture1.Controls.Add(Me.Label28)
        Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(0, 0)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(892, 49)
        Me.Picture1.TabIndex = 7
        '
        'lblDescricao
        '
        Me.lblDescricao.AutoSize = True
        Me.lblDescricao.BackColor = System.Drawing.SystemColors.Control
        Me.lblDescricao.BackStyle = VBLibrary.VB6BackStyleConstants.vb6_Transparent
        Me.lblDescricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescricao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDescricao.Location = New System.Drawing.Point(16, 4)
        Me.lblDescricao.Name = "lblDescricao"
        Me.lblDescricao.Size = New System.Drawing.Size(138, 13)
        Me.lblDescricao.TabIndex = 9
        Me.lblDescricao.Text = "Aquisição de Produção"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.BackColor = System.Drawing.SystemColors.Control
        Me.Label28.BackStyle = VBLibrary.VB6BackStyleConstants.vb6_Transparent
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label28.Location = New System.Drawing.Point(32, 24)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(360, 13)
        Me.Label28.TabIndex = 8
        Me.Label28.Text = "Informação de aquisição de produção para fins de composição do eSocial."
        '
        'cmdSP1Dir
        '
        Me.cmdSP1Dir.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSP1Dir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSP1Dir.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSP1Dir.Location = New System.Drawing.Point(516, 95)
        Me.cmdSP1Dir.Name = "cmdSP1Dir"
        Me.cmdSP1Dir.Size = New System.Drawing.Size(17, 22)
        Me.cmdSP1Dir.TabIndex = 5
        Me.cmdSP1Dir.Text = ">"
        Me.cmdSP1Dir.UseVisualStyleBackColor = False
        '
        'cmdSp1Esq
        '
        Me.cmdSp1Esq.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSp1Esq.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSp1Esq.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSp1Esq.Location = New System.Drawing.Point(496, 95)
        Me.cmdSp1Esq.Name = "cmdSp1Esq"
        Me.cmdSp1Esq.Size = New System.Drawing.Size(17, 22)
        Me.cmdSp1Esq.TabIndex = 4
        Me.cmdSp1Esq.Text = "<"
        Me.cmdSp1Esq.UseVisualStyleBackColor = False
        '
        'cmdBuscaFolhas
        '
        Me.cmdBuscaFolhas.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBuscaFolhas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBuscaFolhas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBuscaFolhas.Location = New System.Drawing.Point(544, 96)
        Me.cmdBuscaFolhas.Name = "cmdBuscaFolhas"
        Me.cmdBuscaFolhas.Size = New System.Drawing.Size(93, 22)
        Me.cmdBuscaFolhas.TabIndex = 2
        Me.cmdBuscaFolhas.Text = "Busca Valores"
        Me.cmdBuscaFolhas.UseVisualStyleBackColor = False
        '
        'grCot
        '
        Me.grCot.AllowBigSelection = False
        Me.grCot.AllowUserResizing = CType(1, VBLibrary.MSFlexGridLib.AllowUserResizeSettings)
        Me.grCot.Appearance = CType(0, VBLibrary.MSFlexGridLib.AppearanceSettings)
        Me.grCot.BackColor = System.Drawing.Color.White
        Me.grCot.BackColorBkg = System.Drawing.Color.Empty
        Me.grCot.BackColorFixed = System.Drawing.Color.Empty
        Me.grCot.BackColorSel = System.Drawing.Color.Empty
        Me.grCot.BorderStyle = CType(0, VBLibrary.MSFlexGridLib.BorderStyleSettings)
        Me.grCot.Cols = 5
        Me.grCot.FixedCols = 0
        Me.grCot.FocusRect = CType(0, VBLibrary.MSFlexGridLib.FocusRectSettings)
        Me.grCot.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grCot.ForeColorFixed = System.Drawing.Color.Empty
        Me.grCot.ForeColorSel = System.Drawing.Color.Empty
        Me.grCot.FormatString = Nothing
        Me.grCot.GridColor = System.Drawing.Color.Empty
        Me.grCot.GridColorFixed = System.Drawing.Color.Empty
        Me.grCot.GridLines = CType(0, VBLibrary.MSFlexGridLib.GridLineSettings)
        Me.grCot.GridLinesFixed = CType(0, VBLibrary.MSFlexGridLib.GridLineSettings)
        Me.grCot.GridLineWidth = CType(0, Short)
        Me.grCot.HighLight = CType(0, VBLibrary.MSFlexGridLib.HighLightSettings)
        Me.grCot.Location = New System.Drawing.Point(8, 124)
        Me.grCot.Name = "grCot"
        Me.grCot.Redraw = False
        Me.grCot.SelectionMode = CType(1, VBLibrary.MSFlexGridLib.SelectionModeSettings)
        Me.grCot.Size = New System.Drawing.Size(878, 361)
        Me.grCot.TabIndex = 0
        '
        'txeCompet
        '
        Me.txeCompet.AllowPromptAsInput = False
        Me.txeCompet.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
        Me.txeCompet.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        Me.txeCompet.Enabled = False
        Me.txeCompet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeCompet.HidePromptOnLeave = True
        Me.txeCompet.Location = New System.Drawing.Point(416, 96)
        Me.txeCompet.Name = "txeCompet"
        Me.txeCompet.ResetOnPrompt = False
        Me.txeCompet.ResetOnSpace = False
        Me.txeCompet.Size = New System.Drawing.Size(77, 20)
        Me.txeCompet.TabIndex = 1
        Me.txeCompet.TextMaskFormat = System.Windows.Forms.MaskFormat.IncludePromptAndLiterals
        '
        'CRTBAR1
        '
        Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
        Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CRTBAR1.Location = New System.Drawing.Point(0, 49)
        Me.CRTBAR1.Name = "CRTBAR1"
        Me.CRTBAR1.Size = New System.Drawing.Size(892, 39)
        Me.CRTBAR1.TabIndex = 10
        '
        'lblGPS
        '
        Me.lblGPS.BackColor = System.Drawing.SystemColors.Control
        Me.lblGPS.BackStyle = VBLibrary.VB6BackStyleConstants.vb6_Transparent
        Me.lblGPS.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6Fixed_Single
        Me.lblGPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGPS.ForeColor = System.Drawing.Color.Blue
        Me.lblGPS.Location = New System.Drawing.Point(8, 96)
        Me.lblGPS.Name = "lblGPS"
        Me.lblGPS.Size = New System.Drawing.Size(325, 17)
        Me.lblGPS.TabIndex = 11
        '
        'lbCodRec
        '
        Me.lbCodRec.BackColor = System.Drawing.SystemColors.Control
        Me.lbCodRec.BackStyle = VBLibrary.VB6BackStyleConstants.vb6_Transparent
        Me.lbCodRec.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6Fixed_Single
        Me.lbCodRec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCodRec.ForeColor = System.Drawing.Color.Blue
        Me.lbCodRec.Location = New System.Drawing.Point(649, 99)
        Me.lbCodRec.Name = "lbCodRec"
        Me.lbCodRec.Size = New System.Drawing.Size(233, 17)
        Me.lbCodRec.TabIndex = 6
        Me.lbCodRec.Text = "A competência 13 corresponde ao 13º Salário."
        Me.lbCodRec.Visible = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.BackStyle = VBLibrary.VB6BackStyleConstants.vb6_Transparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(344, 99)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(69, 13)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Competência"
        '
        'cmdLayout
        '
        Me.cmdLayout.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLayout.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLayout.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLayout.Location = New System.Drawing.Point(110, 489)
        Me.cmdLayout.Name = "cmdLayout"
        Me.cmdLayout.Size = New System.Drawing.Size(116, 22)
        Me.cmdLayout.TabIndex = 15
        Me.cmdLayout.Text = "Layout do Arquivo"
        Me.cmdLayout.UseVisualStyleBackColor = False
        '
        'cmdImportValAquis
        '
        Me.cmdImportValAquis.BackColor = System.Drawing.SystemColors.Control
        Me.cmdImportValAquis.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdImportValAquis.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdImportValAquis.Location = New System.Drawing.Point(6, 489)
        Me.cmdImportValAquis.Name = "cmdImportValAquis"
        Me.cmdImportValAquis.Size = New System.Drawing.Size(93, 22)
        Me.cmdImportValAquis.TabIndex = 14
        Me.cmdImportValAquis.Text = "Importa Valores"
        Me.cmdImportValAquis.UseVisualStyleBackColor = False
        '
        'f77EsoGpsAqsProducao
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(892, 517)
        Me.Controls.Add(Me.cmdLayout)
        Me.Controls.Add(Me.cmdImportValAquis)
        Me.Controls.Add(Me.CRTBAR1)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.cmdSP1Dir)
        Me.Controls.Add(Me.cmdSp1Esq)
        Me.Controls.Add(Me.cmdBuscaFolhas)
        Me.Controls.Add(Me.grCot)
        Me.Controls.Add(Me.txeCompet)
        Me.Controls.Add(Me.lblGPS)
        Me.Controls.Add(Me.lbCodRec)
        Me.Controls.Add(Me.Label8)
        Me.HelpContextID = 60101100
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(153, 27)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "f77EsoGpsAqsProducao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "GPS - eSocial"
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture1.ResumeLayout(False)
        Me.Picture1.PerformLayout()
        CType(Me.grCot, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Picture1 As VBLibrary.VB6PictureBox
    Public WithEvents lblDescricao As VBLibrary.VB6Label
    Public WithEvents Label28 As VBLibrary.VB6Label
    Public WithEvents cmdSP1Dir As VBLibrary.VB6CommandButton
    Public WithEvents cmdSp1Esq As VBLibrary.VB6CommandButton
    Public WithEvents cmdBuscaFolhas As VBLibrary.VB6CommandButton
    Public WithEvents grCot As VBLibrary.VB6MSFlexGrid
    Public WithEvents txeCompet As VBLibrary.VB6MaskEdBox
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents lblGPS As VBLibrary.VB6Label
    Public WithEvents lbCodRec As VBLibrary.VB6Label
    Public WithEvents Label8 As VBLibrary.VB6Label
    Public WithEvents cmdLayout As VBLibrary.VB6CommandButton
    Public WithEvents cmdImportValAquis As VBLibrary.VB6CommandButton
End Class
