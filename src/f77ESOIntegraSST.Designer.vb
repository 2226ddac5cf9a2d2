<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f77ESOIntegraSST
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponents()
	End Sub
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		MyBase.ObjectIsInitializing = False
	End Sub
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
    Public WithEvents lblLista As VBLibrary.VB6Label
    Public WithEvents lstLista As VBLibrary.VB6ListBox
    Public WithEvents GridHeader As VBLibrary.VB6MSFlexGrid
    Public WithEvents lblIdEventoTerc As VBLibrary.VB6Label
    Public WithEvents txtIdEventoTerc As VBLibrary.VB6TextBox
    Public WithEvents lblRecibo As VBLibrary.VB6Label
    Public WithEvents txtRecibo As VBLibrary.VB6TextBox
    Public WithEvents lblLog As VBLibrary.VB6Label
    Public WithEvents lstLog As VBLibrary.VB6ListBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.CRTBAR1 = New CRToolBar80.CRTBAR()
        Me.lblLista = New VBLibrary.VB6Label()
        Me.lstLista = New VBLibrary.VB6ListBox()
        Me.GridHeader = New VBLibrary.VB6MSFlexGrid()
        Me.lblIdEventoTerc = New VBLibrary.VB6Label()
        Me.txtIdEventoTerc = New VBLibrary.VB6TextBox()
        Me.lblRecibo = New VBLibrary.VB6Label()
        Me.txtRecibo = New VBLibrary.VB6TextBox()
        Me.lblLog = New VBLibrary.VB6Label()
        Me.lstLog = New VBLibrary.VB6ListBox()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CRTBAR1
        '
        Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CRTBAR1.Location = New System.Drawing.Point(0, 0)
        Me.CRTBAR1.Name = "CRTBAR1"
        Me.CRTBAR1.Size = New System.Drawing.Size(780, 39)
        Me.CRTBAR1.TabIndex = 0
        '
        'lblLista
        '
        Me.lblLista.AutoSize = True
        Me.lblLista.Location = New System.Drawing.Point(8, 46)
        Me.lblLista.Name = "lblLista"
        Me.lblLista.Text = "Gerações"
        '
        'lstLista
        '
        Me.lstLista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstLista.Location = New System.Drawing.Point(8, 62)
        Me.lstLista.Name = "lstLista"
        Me.lstLista.Size = New System.Drawing.Size(177, 316)
        Me.lstLista.TabIndex = 1
        '
        'GridHeader
        '
        Me.GridHeader.AllowBigSelection = False
        Me.GridHeader.AllowUserResizing = VBLibrary.MSFlexGridLib.AllowUserResizeSettings.flexResizeColumns
        Me.GridHeader.FixedCols = 0
        Me.GridHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridHeader.Location = New System.Drawing.Point(192, 62)
        Me.GridHeader.Name = "GridHeader"
        Me.GridHeader.SelectionMode = VBLibrary.MSFlexGridLib.SelectionModeSettings.flexSelectionByRow
        Me.GridHeader.Size = New System.Drawing.Size(580, 316)
        Me.GridHeader.TabIndex = 2
        '
        'lblIdEventoTerc
        '
        Me.lblIdEventoTerc.AutoSize = True
        Me.lblIdEventoTerc.Location = New System.Drawing.Point(8, 390)
        Me.lblIdEventoTerc.Name = "lblIdEventoTerc"
        Me.lblIdEventoTerc.Text = "Id.Evento no sistema de SST"
        '
        'txtIdEventoTerc
        '
        Me.txtIdEventoTerc.Location = New System.Drawing.Point(192, 386)
        Me.txtIdEventoTerc.MaxLength = 40
        Me.txtIdEventoTerc.Name = "txtIdEventoTerc"
        Me.txtIdEventoTerc.Size = New System.Drawing.Size(280, 20)
        Me.txtIdEventoTerc.TabIndex = 3
        '
        'lblRecibo
        '
        Me.lblRecibo.AutoSize = True
        Me.lblRecibo.Location = New System.Drawing.Point(8, 416)
        Me.lblRecibo.Name = "lblRecibo"
        Me.lblRecibo.Text = "Nro. Recibo"
        '
        'txtRecibo
        '
        Me.txtRecibo.Location = New System.Drawing.Point(192, 412)
        Me.txtRecibo.MaxLength = 40
        Me.txtRecibo.Name = "txtRecibo"
        Me.txtRecibo.Size = New System.Drawing.Size(280, 20)
        Me.txtRecibo.TabIndex = 4
        '
        'lblLog
        '
        Me.lblLog.AutoSize = True
        Me.lblLog.Location = New System.Drawing.Point(8, 442)
        Me.lblLog.Name = "lblLog"
        Me.lblLog.Text = "Log da integração"
        '
        'lstLog
        '
        Me.lstLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstLog.Location = New System.Drawing.Point(8, 458)
        Me.lstLog.Name = "lstLog"
        Me.lstLog.Size = New System.Drawing.Size(764, 95)
        Me.lstLog.TabIndex = 5
        '
        'f77ESOIntegraSST
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(780, 560)
        Me.Controls.Add(Me.lstLog)
        Me.Controls.Add(Me.lblLog)
        Me.Controls.Add(Me.txtRecibo)
        Me.Controls.Add(Me.lblRecibo)
        Me.Controls.Add(Me.txtIdEventoTerc)
        Me.Controls.Add(Me.lblIdEventoTerc)
        Me.Controls.Add(Me.GridHeader)
        Me.Controls.Add(Me.lstLista)
        Me.Controls.Add(Me.lblLista)
        Me.Controls.Add(Me.CRTBAR1)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.MaxButton = False
        Me.MinimizeBox = False
        Me.Name = "f77ESOIntegraSST"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Integração dos Eventos de SST"
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
