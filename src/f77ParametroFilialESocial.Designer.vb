<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class f77ParametroFilialESocial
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

    Public WithEvents picTitulo As VBLibrary.VB6PictureBox
    Public WithEvents lblTitulo As VBLibrary.VB6Label
    Public WithEvents lblSubtitulo As VBLibrary.VB6Label
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents grCot As VBLibrary.VB6MSFlexGrid
    Public WithEvents lblFilial As VBLibrary.VB6Label
    Public WithEvents cbFilial As VBLibrary.VB6ComboBox
    Public WithEvents cmdCertificado As VBLibrary.VB6CommandButton
    Public WithEvents cmdSoftwareHouse As VBLibrary.VB6CommandButton

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.picTitulo = New VBLibrary.VB6PictureBox()
        Me.lblTitulo = New VBLibrary.VB6Label()
        Me.lblSubtitulo = New VBLibrary.VB6Label()
        Me.CRTBAR1 = New CRToolBar80.CRTBAR()
        Me.grCot = New VBLibrary.VB6MSFlexGrid()
        Me.lblFilial = New VBLibrary.VB6Label()
        Me.cbFilial = New VBLibrary.VB6ComboBox()
        Me.cmdCertificado = New VBLibrary.VB6CommandButton()
        Me.cmdSoftwareHouse = New VBLibrary.VB6CommandButton()
        CType(Me.picTitulo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTitulo.SuspendLayout()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grCot, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picTitulo
        '
        Me.picTitulo.BackColor = System.Drawing.SystemColors.HighlightText
        Me.picTitulo.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picTitulo.Controls.Add(Me.lblTitulo)
        Me.picTitulo.Controls.Add(Me.lblSubtitulo)
        Me.picTitulo.Dock = System.Windows.Forms.DockStyle.Top
        Me.picTitulo.Location = New System.Drawing.Point(0, 0)
        Me.picTitulo.Name = "picTitulo"
        Me.picTitulo.Size = New System.Drawing.Size(700, 49)
        Me.picTitulo.TabIndex = 1
        '
        'lblTitulo
        '
        Me.lblTitulo.AutoSize = True
        Me.lblTitulo.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitulo.Location = New System.Drawing.Point(12, 8)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.TabIndex = 2
        Me.lblTitulo.Text = "Parâmetros eSocial de Filial"
        '
        'lblSubtitulo
        '
        Me.lblSubtitulo.AutoSize = True
        Me.lblSubtitulo.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblSubtitulo.Location = New System.Drawing.Point(28, 28)
        Me.lblSubtitulo.Name = "lblSubtitulo"
        Me.lblSubtitulo.TabIndex = 3
        Me.lblSubtitulo.Text = "Parâmetros eSocial de cada filial da empresa em uso."
        '
        'CRTBAR1
        '
        Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CRTBAR1.Location = New System.Drawing.Point(0, 49)
        Me.CRTBAR1.Name = "CRTBAR1"
        Me.CRTBAR1.Size = New System.Drawing.Size(700, 39)
        Me.CRTBAR1.TabIndex = 4
        '
        'grCot
        '
        Me.grCot.AllowBigSelection = False
        Me.grCot.FixedCols = 0
        Me.grCot.Location = New System.Drawing.Point(4, 124)
        Me.grCot.Name = "grCot"
        Me.grCot.ScrollBars = VBLibrary.MSFlexGridLib.ScrollBarsSettings.flexScrollBarVertical
        Me.grCot.SelectionMode = VBLibrary.MSFlexGridLib.SelectionModeSettings.flexSelectionByRow
        Me.grCot.Size = New System.Drawing.Size(692, 312)
        Me.grCot.TabIndex = 0
        '
        'lblFilial
        '
        Me.lblFilial.AutoSize = True
        Me.lblFilial.Location = New System.Drawing.Point(8, 100)
        Me.lblFilial.Name = "lblFilial"
        Me.lblFilial.TabIndex = 5
        Me.lblFilial.Text = "Filial"
        '
        'cbFilial
        '
        Me.cbFilial.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbFilial.Location = New System.Drawing.Point(48, 96)
        Me.cbFilial.Name = "cbFilial"
        Me.cbFilial.Size = New System.Drawing.Size(420, 21)
        Me.cbFilial.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cbFilial.TabIndex = 6
        '
        'cmdCertificado
        '
        Me.cmdCertificado.Location = New System.Drawing.Point(540, 94)
        Me.cmdCertificado.Name = "cmdCertificado"
        Me.cmdCertificado.Size = New System.Drawing.Size(152, 24)
        Me.cmdCertificado.TabIndex = 7
        Me.cmdCertificado.Text = "Certificado Digital..."
        '
        'cmdSoftwareHouse
        '
        Me.cmdSoftwareHouse.Location = New System.Drawing.Point(382, 94)
        Me.cmdSoftwareHouse.Name = "cmdSoftwareHouse"
        Me.cmdSoftwareHouse.Size = New System.Drawing.Size(152, 24)
        Me.cmdSoftwareHouse.TabIndex = 8
        Me.cmdSoftwareHouse.Text = "Software House..."
        '
        'f77ParametroFilialESocial
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(700, 440)
        Me.Controls.Add(Me.grCot)
        Me.Controls.Add(Me.lblFilial)
        Me.Controls.Add(Me.cbFilial)
        Me.Controls.Add(Me.cmdCertificado)
        Me.Controls.Add(Me.cmdSoftwareHouse)
        Me.Controls.Add(Me.CRTBAR1)
        Me.Controls.Add(Me.picTitulo)
        Me.MaxButton = False
        Me.MinimizeBox = False
        Me.Name = "f77ParametroFilialESocial"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Parâmetros eSocial de Filial"
        CType(Me.picTitulo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTitulo.ResumeLayout(False)
        Me.picTitulo.PerformLayout()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grCot, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
