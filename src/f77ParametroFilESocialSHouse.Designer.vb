<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class f77ParametroFilESocialSHouse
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
    Public WithEvents grCot As VBLibrary.VB6MSFlexGrid
    Public WithEvents lblCampo_000 As VBLibrary.VB6Label
    Public WithEvents txCampo_000 As VBLibrary.VB6TextBox
    Public WithEvents lblCampo_001 As VBLibrary.VB6Label
    Public WithEvents txCampo_001 As VBLibrary.VB6TextBox
    Public WithEvents lblCampo_002 As VBLibrary.VB6Label
    Public WithEvents txCampo_002 As VBLibrary.VB6TextBox
    Public WithEvents lblCampo_003 As VBLibrary.VB6Label
    Public WithEvents txCampo_003 As VBLibrary.VB6TextBox
    Public WithEvents lblCampo_004 As VBLibrary.VB6Label
    Public WithEvents txCampo_004 As VBLibrary.VB6TextBox

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.CRTBAR1 = New CRToolBar80.CRTBAR()
        Me.grCot = New VBLibrary.VB6MSFlexGrid()
        Me.lblCampo_000 = New VBLibrary.VB6Label()
        Me.txCampo_000 = New VBLibrary.VB6TextBox()
        Me.lblCampo_001 = New VBLibrary.VB6Label()
        Me.txCampo_001 = New VBLibrary.VB6TextBox()
        Me.lblCampo_002 = New VBLibrary.VB6Label()
        Me.txCampo_002 = New VBLibrary.VB6TextBox()
        Me.lblCampo_003 = New VBLibrary.VB6Label()
        Me.txCampo_003 = New VBLibrary.VB6TextBox()
        Me.lblCampo_004 = New VBLibrary.VB6Label()
        Me.txCampo_004 = New VBLibrary.VB6TextBox()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grCot, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CRTBAR1
        '
        Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CRTBAR1.Location = New System.Drawing.Point(0, 0)
        Me.CRTBAR1.Name = "CRTBAR1"
        Me.CRTBAR1.Size = New System.Drawing.Size(760, 39)
        Me.CRTBAR1.TabIndex = 0
        '
        'grCot
        '
        Me.grCot.AllowBigSelection = False
        Me.grCot.FixedCols = 0
        Me.grCot.Location = New System.Drawing.Point(4, 44)
        Me.grCot.Name = "grCot"
        Me.grCot.ScrollBars = VBLibrary.MSFlexGridLib.ScrollBarsSettings.flexScrollBarVertical
        Me.grCot.SelectionMode = VBLibrary.MSFlexGridLib.SelectionModeSettings.flexSelectionByRow
        Me.grCot.Size = New System.Drawing.Size(752, 208)
        Me.grCot.TabIndex = 1
        '
        'txCampo_000
        '
        Me.lblCampo_000.AutoSize = True
        Me.lblCampo_000.Location = New System.Drawing.Point(8, 263)
        Me.lblCampo_000.Name = "lblCampo_000"
        Me.lblCampo_000.Text = "CNPJ"
        Me.txCampo_000.Location = New System.Drawing.Point(98, 260)
        Me.txCampo_000.Name = "txCampo_000"
        Me.txCampo_000.Size = New System.Drawing.Size(270, 20)
        Me.txCampo_000.TabIndex = 2
        '
        'txCampo_001
        '
        Me.lblCampo_001.AutoSize = True
        Me.lblCampo_001.Location = New System.Drawing.Point(388, 263)
        Me.lblCampo_001.Name = "lblCampo_001"
        Me.lblCampo_001.Text = "Razão Social"
        Me.txCampo_001.Location = New System.Drawing.Point(478, 260)
        Me.txCampo_001.Name = "txCampo_001"
        Me.txCampo_001.Size = New System.Drawing.Size(270, 20)
        Me.txCampo_001.TabIndex = 3
        '
        'txCampo_002
        '
        Me.lblCampo_002.AutoSize = True
        Me.lblCampo_002.Location = New System.Drawing.Point(8, 291)
        Me.lblCampo_002.Name = "lblCampo_002"
        Me.lblCampo_002.Text = "Contato"
        Me.txCampo_002.Location = New System.Drawing.Point(98, 288)
        Me.txCampo_002.Name = "txCampo_002"
        Me.txCampo_002.Size = New System.Drawing.Size(270, 20)
        Me.txCampo_002.TabIndex = 4
        '
        'txCampo_003
        '
        Me.lblCampo_003.AutoSize = True
        Me.lblCampo_003.Location = New System.Drawing.Point(388, 291)
        Me.lblCampo_003.Name = "lblCampo_003"
        Me.lblCampo_003.Text = "Telefone"
        Me.txCampo_003.Location = New System.Drawing.Point(478, 288)
        Me.txCampo_003.Name = "txCampo_003"
        Me.txCampo_003.Size = New System.Drawing.Size(270, 20)
        Me.txCampo_003.TabIndex = 5
        '
        'txCampo_004
        '
        Me.lblCampo_004.AutoSize = True
        Me.lblCampo_004.Location = New System.Drawing.Point(8, 319)
        Me.lblCampo_004.Name = "lblCampo_004"
        Me.lblCampo_004.Text = "E-mail"
        Me.txCampo_004.Location = New System.Drawing.Point(98, 316)
        Me.txCampo_004.Name = "txCampo_004"
        Me.txCampo_004.Size = New System.Drawing.Size(270, 20)
        Me.txCampo_004.TabIndex = 6
        '
        'f77ParametroFilESocialSHouse
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(760, 352)
        Me.Controls.Add(Me.lblCampo_000)
        Me.Controls.Add(Me.txCampo_000)
        Me.Controls.Add(Me.lblCampo_001)
        Me.Controls.Add(Me.txCampo_001)
        Me.Controls.Add(Me.lblCampo_002)
        Me.Controls.Add(Me.txCampo_002)
        Me.Controls.Add(Me.lblCampo_003)
        Me.Controls.Add(Me.txCampo_003)
        Me.Controls.Add(Me.lblCampo_004)
        Me.Controls.Add(Me.txCampo_004)
        Me.Controls.Add(Me.grCot)
        Me.Controls.Add(Me.CRTBAR1)
        Me.MaxButton = False
        Me.MinimizeBox = False
        Me.Name = "f77ParametroFilESocialSHouse"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Parâmetros eSocial de Filial - Software House"
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grCot, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
