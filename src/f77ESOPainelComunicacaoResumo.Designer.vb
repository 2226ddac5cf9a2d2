<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class f77ESOPainelComunicacaoResumo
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
    Public WithEvents lblEvento As VBLibrary.VB6Label
    Public WithEvents lblIdEvento As VBLibrary.VB6Label
    Public WithEvents lblRecibo As VBLibrary.VB6Label
    Public WithEvents lblSituacao As VBLibrary.VB6Label
    Public WithEvents lblLotes As VBLibrary.VB6Label
    Public WithEvents grdLotes As VBLibrary.VB6MSFlexGrid
    Public WithEvents lblOcorrencias As VBLibrary.VB6Label
    Public WithEvents grdOcorrencias As VBLibrary.VB6MSFlexGrid

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.CRTBAR1 = New CRToolBar80.CRTBAR()
        Me.lblEvento = New VBLibrary.VB6Label()
        Me.lblIdEvento = New VBLibrary.VB6Label()
        Me.lblRecibo = New VBLibrary.VB6Label()
        Me.lblSituacao = New VBLibrary.VB6Label()
        Me.lblLotes = New VBLibrary.VB6Label()
        Me.grdLotes = New VBLibrary.VB6MSFlexGrid()
        Me.lblOcorrencias = New VBLibrary.VB6Label()
        Me.grdOcorrencias = New VBLibrary.VB6MSFlexGrid()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdLotes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdOcorrencias, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CRTBAR1
        '
        Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CRTBAR1.Location = New System.Drawing.Point(0, 0)
        Me.CRTBAR1.Name = "CRTBAR1"
        Me.CRTBAR1.Size = New System.Drawing.Size(800, 39)
        Me.CRTBAR1.TabIndex = 0
        '
        'lblEvento .. lblSituacao
        '
        Me.lblEvento.AutoSize = True
        Me.lblEvento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblEvento.Location = New System.Drawing.Point(8, 46)
        Me.lblEvento.Name = "lblEvento"
        Me.lblIdEvento.AutoSize = True
        Me.lblIdEvento.Location = New System.Drawing.Point(160, 46)
        Me.lblIdEvento.Name = "lblIdEvento"
        Me.lblRecibo.AutoSize = True
        Me.lblRecibo.Location = New System.Drawing.Point(8, 66)
        Me.lblRecibo.Name = "lblRecibo"
        Me.lblSituacao.AutoSize = True
        Me.lblSituacao.Location = New System.Drawing.Point(400, 66)
        Me.lblSituacao.Name = "lblSituacao"
        '
        'lblLotes, grdLotes
        '
        Me.lblLotes.AutoSize = True
        Me.lblLotes.Location = New System.Drawing.Point(8, 90)
        Me.lblLotes.Name = "lblLotes"
        Me.lblLotes.Text = "Lotes do evento"
        Me.grdLotes.AllowBigSelection = False
        Me.grdLotes.FixedCols = 0
        Me.grdLotes.Location = New System.Drawing.Point(8, 106)
        Me.grdLotes.Name = "grdLotes"
        Me.grdLotes.ScrollBars = VBLibrary.MSFlexGridLib.ScrollBarsSettings.flexScrollBarBoth
        Me.grdLotes.SelectionMode = VBLibrary.MSFlexGridLib.SelectionModeSettings.flexSelectionByRow
        Me.grdLotes.Size = New System.Drawing.Size(784, 130)
        Me.grdLotes.TabIndex = 1
        '
        'lblOcorrencias, grdOcorrencias
        '
        Me.lblOcorrencias.AutoSize = True
        Me.lblOcorrencias.Location = New System.Drawing.Point(8, 244)
        Me.lblOcorrencias.Name = "lblOcorrencias"
        Me.lblOcorrencias.Text = "Ocorrências do evento"
        Me.grdOcorrencias.AllowBigSelection = False
        Me.grdOcorrencias.FixedCols = 0
        Me.grdOcorrencias.Location = New System.Drawing.Point(8, 260)
        Me.grdOcorrencias.Name = "grdOcorrencias"
        Me.grdOcorrencias.ScrollBars = VBLibrary.MSFlexGridLib.ScrollBarsSettings.flexScrollBarBoth
        Me.grdOcorrencias.SelectionMode = VBLibrary.MSFlexGridLib.SelectionModeSettings.flexSelectionByRow
        Me.grdOcorrencias.Size = New System.Drawing.Size(784, 130)
        Me.grdOcorrencias.TabIndex = 2
        '
        'f77ESOPainelComunicacaoResumo
        '
        Me.ClientSize = New System.Drawing.Size(800, 398)
        Me.Controls.Add(Me.grdOcorrencias)
        Me.Controls.Add(Me.lblOcorrencias)
        Me.Controls.Add(Me.grdLotes)
        Me.Controls.Add(Me.lblLotes)
        Me.Controls.Add(Me.lblSituacao)
        Me.Controls.Add(Me.lblRecibo)
        Me.Controls.Add(Me.lblIdEvento)
        Me.Controls.Add(Me.lblEvento)
        Me.Controls.Add(Me.CRTBAR1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "f77ESOPainelComunicacaoResumo"
        Me.Text = "Painel de Comunicação eSocial - Resumo do Evento"
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdLotes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdOcorrencias, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
