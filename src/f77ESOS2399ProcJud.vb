Option Strict Off
Option Explicit On

Imports VBLibrary

''' <summary>
''' The judicial processes of one worker in a generation of S-2399 (o77EsoS2399RemPJud).
''' The caller sets the CR_ properties before Show; Form_Load reads them for the key and the
''' title. A click on a row fills the fields below the grid; Alterar unlocks them and Salvar
''' writes them back to the row (Salva(2)) and reloads the grid.
''' </summary>
Friend Class f77ESOS2399ProcJud
    Inherits VB6Form

    Private o1 As New o77EsoS2399RemPJud

    Private lsUsrPrivInd As String = ""
    Private mDataGeracao As Object
    Private mHoraGeracao As String = ""
    Private mCodEmpresa As String = ""
    Private mCompetencia As Integer
    Private mNroMatricula As String = ""
    Private mNomeTrabalhador As String = ""
    Private mChvIdentificacao As String = ""
    ' Grid row whose values are in the fields (0 none)
    Private miLinha As Integer

    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents lbTrabalhador As VB6Label
    Public WithEvents grCot As VB6MSFlexGrid
    Public WithEvents lbCampo_000 As VB6Label
    Public WithEvents txCampo_000 As VB6TextBox
    Public txCampo As VB6ControlArray(Of VB6TextBox)

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        txCampo = New VB6ControlArray(Of VB6TextBox)(New VB6TextBox() {txCampo_000})
        Me.ObjectIsInitializing = False
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CRTBAR1 = New CRToolBar80.CRTBAR
        Me.lbTrabalhador = New VB6Label
        Me.grCot = New VB6MSFlexGrid
        Me.lbCampo_000 = New VB6Label
        Me.txCampo_000 = New VB6TextBox
        CType(Me.grCot, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.CRTBAR1.Align = VBRUN.AlignConstants.vbAlignTop
        Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CRTBAR1.Name = "CRTBAR1"
        Me.CRTBAR1.Size = New System.Drawing.Size(700, 39)
        Me.lbTrabalhador.AutoSize = True
        Me.lbTrabalhador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbTrabalhador.Location = New System.Drawing.Point(8, 46)
        Me.lbTrabalhador.Name = "lbTrabalhador"
        Me.grCot.AllowUserResizing = MSFlexGridLib.AllowUserResizeSettings.flexResizeColumns
        Me.grCot.FixedCols = 0
        Me.grCot.Location = New System.Drawing.Point(8, 66)
        Me.grCot.Name = "grCot"
        Me.grCot.ScrollBars = MSFlexGridLib.ScrollBarsSettings.flexScrollBoth
        Me.grCot.SelectionMode = MSFlexGridLib.SelectionModeSettings.flexSelectionByRow
        Me.grCot.Size = New System.Drawing.Size(684, 240)
        Me.lbCampo_000.AutoSize = True
        Me.lbCampo_000.Location = New System.Drawing.Point(8, 314)
        Me.lbCampo_000.Name = "lbCampo_000"
        Me.lbCampo_000.Text = "Cód.Suspensão"
        Me.txCampo_000.Location = New System.Drawing.Point(8, 330)
        Me.txCampo_000.MaxLength = 14
        Me.txCampo_000.Name = "txCampo_000"
        Me.txCampo_000.Size = New System.Drawing.Size(120, 20)
        Me.ClientSize = New System.Drawing.Size(700, 360)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.CRTBAR1, Me.lbTrabalhador, Me.grCot, Me.lbCampo_000, Me.txCampo_000})
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "f77ESOS2399ProcJud"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Processos Judiciais - S-2399"
        CType(Me.grCot, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Public WriteOnly Property CR_DataGeracao() As Object
        Set(ByVal Value As Object)
            mDataGeracao = Value
        End Set
    End Property

    Public WriteOnly Property CR_HoraGeracao() As String
        Set(ByVal Value As String)
            mHoraGeracao = Value
        End Set
    End Property

    Public WriteOnly Property CR_CodEmpresa() As String
        Set(ByVal Value As String)
            mCodEmpresa = Value
        End Set
    End Property

    Public WriteOnly Property CR_Competencia() As Integer
        Set(ByVal Value As Integer)
            mCompetencia = Value
        End Set
    End Property

    Public WriteOnly Property CR_NroMatricula() As String
        Set(ByVal Value As String)
            mNroMatricula = Value
        End Set
    End Property

    Public WriteOnly Property CR_NomeTrabalhador() As String
        Set(ByVal Value As String)
            mNomeTrabalhador = Value
        End Set
    End Property

    Public WriteOnly Property CR_chvIdentificacao() As String
        Set(ByVal Value As String)
            mChvIdentificacao = Value
        End Set
    End Property

    Private Sub Form_Load() Handles MyBase.Load
        CR77Lib.setaHelpContextID(Me)
        Me.Icon = CR77LibView.FMDI.Icon
        lsUsrPrivInd = L_LIB.P_Priv.TSVTermino
        CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("0222000")
        With o1
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With
        CR77LibView.CR_s76CenterForm(Me)
        lbTrabalhador.Text = "Matrícula: " & mNroMatricula & "   " & mNomeTrabalhador
        sBloqueiaCampos(True)
        sMontaGrid()
        sMostraGrid()
    End Sub

    Private Sub sMontaGrid()
        With grCot
            .Clear()
            .Rows = 2
            .Cols = 4
            .Row = 0
            .ColWidth(0) = 1500
            .TextMatrix(0, 0) = "Tributo"
            .ColWidth(1) = 2600
            .TextMatrix(0, 1) = "Nro.Processo"
            .ColWidth(2) = 1500
            .TextMatrix(0, 2) = "Cód.Suspensão"
            .ColWidth(3) = 0
            .TextMatrix(0, 3) = ""
        End With
    End Sub

    Private Sub sMostraGrid()
        Dim liLinha As Integer

        On Error GoTo TrataErro

        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        miLinha = 0
        grCot.Rows = 1
        liLinha = 0
        With o1
            .DataGeracao = mDataGeracao
            .HoraGeracao = mHoraGeracao
            .CodEmpresa = mCodEmpresa
            .Competencia = mCompetencia
            .chvIdentificacao = mChvIdentificacao
            .TotalSet = True
            .MontaSet()
            Do While .Retorno = 0
                liLinha = liLinha + 1
                grCot.Rows = liLinha + 1
                grCot.TextMatrix(liLinha, 0) = If(o1.ProcJudTpTrib = 1, "1-IRRF", "2-Contribuição Prev.")
                grCot.TextMatrix(liLinha, 1) = o1.ProcJudNrProcJud
                grCot.TextMatrix(liLinha, 2) = o1.ProcJudCodSusp
                grCot.TextMatrix(liLinha, 3) = o1.ProcJudTpTrib
                .LeProximo()
            Loop
        End With
        ' An empty grid keeps one blank row under the titles
        If liLinha = 0 Then grCot.Rows = 2

TrataFim:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "f77ESOS2399ProcJud.sMostraGrid", 0)
        Resume TrataFim
    End Sub

    Private Sub grCot_Click() Handles grCot.Click
        ' Blank rows have no key in column 0
        If grCot.Row < 1 OrElse Trim(grCot.TextMatrix(grCot.Row, 0)) = "" Then Exit Sub
        miLinha = grCot.Row
        txCampo(0).Text = grCot.TextMatrix(miLinha, 2)
        grCot.Col = 0
        grCot.ColSel = grCot.Cols - 1
        sBloqueiaCampos(True)
        CRTBAR1.CR_SetBarra("0122000")
    End Sub

    Private Sub sBloqueiaCampos(ByVal pTipo As Boolean)
        Dim i As Short
        For i = 0 To 0
            txCampo(i).Locked = pTipo
        Next i
    End Sub

    Private Sub CRTBAR1_Clicado(ByVal Button As VB6Button) Handles CRTBAR1.Clicado
        Dim X As Short

        On Error GoTo Erro_Operacao

        Select Case Button.Key
            Case "SAI"
                Me.Close()
                Exit Sub

            Case "EDITA"
                If miLinha = 0 Then Exit Select
                sBloqueiaCampos(False)
                CRTBAR1.CR_SetBarra("0211000")

            Case "CANCELA"
                sBloqueiaCampos(True)
                CRTBAR1.CR_SetBarra(If(miLinha = 0, "0222000", "0122000"))

            Case "SALVA"
                If miLinha = 0 Then Exit Select
                If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivAlteracao, 0) Then Exit Select
                With o1
                    .DataGeracao = mDataGeracao
                    .HoraGeracao = mHoraGeracao
                    .CodEmpresa = mCodEmpresa
                    .Competencia = mCompetencia
                    .chvIdentificacao = mChvIdentificacao
                    .ProcJudTpTrib = grCot.TextMatrix(miLinha, 3)
                    .ProcJudNrProcJud = grCot.TextMatrix(miLinha, 1)
                    ' The row is read again so that Salva writes its other columns unchanged
                    .TotalSet = False
                    .MontaSet()
                    If .Retorno <> 0 Then Exit Select
                    .ProcJudCodSusp = Trim(txCampo(0).Text)
                    .BuscaChave()
                    .Salva(2)
                    If .Retorno = 0 Then
                        CR77Lib.oAudit.CR_Registra("S-2399 Processos Judiciais/Altera/Data-Hora " & mDataGeracao & "-" & mHoraGeracao & " /Empresa " & mCodEmpresa & " /Trabalhador: " & mChvIdentificacao)
                    End If
                End With
                sBloqueiaCampos(True)
                CRTBAR1.CR_SetBarra("0222000")
                sMostraGrid()
        End Select

Fim:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Erro_Operacao:
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume Fim
    End Sub

End Class
