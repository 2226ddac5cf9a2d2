Option Strict Off
Option Explicit On

Imports VBLibrary

''' <summary>
''' Prints the S-1210 events of a competence (ESO_S1210_PAGTO_REND_TRAB) with the report rr1210: the caller, the
''' S-1210 screen's Imprimir button, only shows it. Imprimir asks the report engine for the rows of the
''' company and competence typed, in the current eSocial environment.
''' </summary>
Friend Class f77ESOS1210Impressao
    Inherits VB6Form

    ''' <summary>
    ''' Replaced by a new instance in Form_Load before any use.
    ''' </summary>
    Dim Report1 As New CRRelMgr80.CRGerenciadorRelatorios

    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents lbCompet As VB6Label
    Public WithEvents txeCompet As VB6MaskEdBox

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CRTBAR1 = New CRToolBar80.CRTBAR
        Me.lbCompet = New VB6Label
        Me.txeCompet = New VB6MaskEdBox
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.CRTBAR1.Align = VBRUN.AlignConstants.vbAlignTop
        Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CRTBAR1.Name = "CRTBAR1"
        Me.CRTBAR1.Size = New System.Drawing.Size(360, 39)
        Me.lbCompet.AutoSize = True
        Me.lbCompet.Location = New System.Drawing.Point(12, 58)
        Me.lbCompet.Name = "lbCompet"
        Me.lbCompet.Text = "Competência"
        Me.txeCompet.Location = New System.Drawing.Point(90, 55)
        Me.txeCompet.Mask = "####\/##"
        Me.txeCompet.Name = "txeCompet"
        Me.txeCompet.Size = New System.Drawing.Size(65, 20)
        Me.txeCompet.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        Me.ClientSize = New System.Drawing.Size(360, 90)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.CRTBAR1, Me.lbCompet, Me.txeCompet})
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "f77ESOS1210Impressao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Impressão - Pagamentos de Rendimentos do Trabalho (S-1210)"
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        CR77Lib.setaHelpContextID(Me)
        CR77LibView.CR_s76CenterForm(Me)
        Me.Icon = CR77LibView.FMDI.Icon

        Report1 = New CRRelMgr80.CRGerenciadorRelatorios
        ' The preview dimensions are set on the new instance with the report title.
        CR77LibRelats.CR_s77SetRPreviewDim(Report1, "Pagamentos de Rendimentos do Trabalho (S-1210)")

        CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("0000001")
        ' Month is zero-padded so the six digits fit the ####/## mask. For example, month 7 gives
        ' "07" after the year.
        txeCompet.Text = Year(Today) & VB6Methods.Format6(Month(Today), "0#", 0, 0)
    End Sub

    Private Sub CRTBAR1_Clicado(ByVal Button As VB6Button) Handles CRTBAR1.Clicado
        Dim i As Short
        ' Errors raised in sImprime land at L1, and Resume L0 resets the pointer.
        On Error GoTo L1
        Select Case Button.Key
            Case "SAI"
                Me.Close()
                Exit Sub
            Case "IMPRIME"
                sImprime()
        End Select
L0:
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L1:
        i = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical + vbOKOnly, "Operação", 0)
        Resume L0
    End Sub

    Private Sub sImprime()
        Dim i As Short
        Dim sFormula As String

        ' Month 13 stands for the 13th salary, so it is accepted as it is.
        If Strings.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2) <> "13" And CR77Lib.oLib.CR_fValidaCompetencia(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)) Then
            ' A True result from CR_fValidaCompetencia is treated as a rejected competence.
            ' Message 535 is shown and focus goes back to the field.
            CR77Lib.oErr.CR_Msg(535, 16, "Crítica")
            txeCompet.SetFocus()
            Exit Sub
        End If

        MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' The report engine is logged on before the filter and file are set.
        Report1.LogOnServer(CR77Lib.CR_oRegConexao.FonteDados, CR77Lib.CR_oRegConexao.UserID, CR77Lib.CR_oRegConexao.UserPWD)

        ' The company is compared as a quoted string, while competence and environment are
        ' numbers. Company "01" with competence 202407 gives {...CodEmpresa} = '01' AND
        ' {...Competencia} = 202407 AND {...TpAmb} = followed by the environment.
        sFormula = "{ESO_S1210_PAGTO_REND_TRAB.CodEmpresa} = '" & CR77LibLogin.HSIS.CodEmpresa & "'"
        sFormula = sFormula & " AND {ESO_S1210_PAGTO_REND_TRAB.Competencia} = " & CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)
        sFormula = sFormula & " AND {ESO_S1210_PAGTO_REND_TRAB.TpAmb} = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial
        Report1.SetFormula("NomEmpr= '" & CR77LibLogin.HSIS.NomeEmpresa & "'", 0)
        Report1.SetFormula("Titulo= 'Pagamentos de Rendimentos do Trabalho (S-1210)'", 1)
        ' The subtitle uses FormattedText with the slash, while the filter uses the raw digits.
        Report1.SetFormula("SubTitulo= 'Competência " & txeCompet.FormattedText & "'", 2)

        Report1.SelectionFormula = sFormula
        Report1.ReportFileName = CR77Lib.CR_f76MontaNomeExterno("rr1210", False, 0)

        ' When Action(1) returns False, the report's own error code and message are shown.
        If Report1.Action(1) = False Then
            i = CR77Lib.oErr.CR_ExibeErros(Report1.CodErro, Report1.MsgErro, vbCritical + vbOKOnly, "Impressão", 0)
        End If

        MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

End Class
