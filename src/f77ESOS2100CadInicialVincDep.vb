Option Strict Off
Option Explicit On

Imports VBLibrary

''' <summary>
''' The dependants of one worker in a generation of S-2200/S-2300/S-2205 (o77ESOCadTrabDEP).
''' The caller sets the CR_ properties before Show; Form_Load reads them for the key and the
''' title. A click on a row fills the fields below the grid; Alterar unlocks them and Salvar
''' writes them back to the row (Salva(2)) and reloads the grid.
''' </summary>
Friend Class f77ESOS2100CadInicialVincDep
    Inherits VB6Form

    Private o1 As New o77ESOCadTrabDEP

    Private lsUsrPrivInd As String = ""
    Private mDataGeracao As Object
    Private mHoraGeracao As String = ""
    Private mCodEmpresa As String = ""
    Private mNroFilial As Short
    Private mchvIdentificacao As String = ""
    Private mNroMatricula As String = ""
    Private mNomeTrabalhador As String = ""
    ' Grid row whose values are in the fields (0 none)
    Private miLinha As Integer

    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents lbTrabalhador As VB6Label
    Public WithEvents grCot As VB6MSFlexGrid
    Public WithEvents lbCampo_000 As VB6Label
    Public WithEvents txCampo_000 As VB6TextBox
    Public WithEvents lbCampo_001 As VB6Label
    Public WithEvents txCampo_001 As VB6TextBox
    Public WithEvents lbCampo_002 As VB6Label
    Public WithEvents txCampo_002 As VB6TextBox
    Public WithEvents lbCampo_003 As VB6Label
    Public WithEvents txCampo_003 As VB6TextBox
    Public WithEvents lbCampo_004 As VB6Label
    Public WithEvents txCampo_004 As VB6TextBox
    Public WithEvents lbCampo_005 As VB6Label
    Public WithEvents txCampo_005 As VB6TextBox
    Public WithEvents lbCampo_006 As VB6Label
    Public WithEvents txCampo_006 As VB6TextBox
    Public WithEvents lbCampo_007 As VB6Label
    Public WithEvents txCampo_007 As VB6TextBox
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
        txCampo = New VB6ControlArray(Of VB6TextBox)(New VB6TextBox() {txCampo_000, txCampo_001, txCampo_002, txCampo_003, txCampo_004, txCampo_005, txCampo_006, txCampo_007})
        Me.ObjectIsInitializing = False
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CRTBAR1 = New CRToolBar80.CRTBAR
        Me.lbTrabalhador = New VB6Label
        Me.grCot = New VB6MSFlexGrid
        Me.lbCampo_000 = New VB6Label
        Me.txCampo_000 = New VB6TextBox
        Me.lbCampo_001 = New VB6Label
        Me.txCampo_001 = New VB6TextBox
        Me.lbCampo_002 = New VB6Label
        Me.txCampo_002 = New VB6TextBox
        Me.lbCampo_003 = New VB6Label
        Me.txCampo_003 = New VB6TextBox
        Me.lbCampo_004 = New VB6Label
        Me.txCampo_004 = New VB6TextBox
        Me.lbCampo_005 = New VB6Label
        Me.txCampo_005 = New VB6TextBox
        Me.lbCampo_006 = New VB6Label
        Me.txCampo_006 = New VB6TextBox
        Me.lbCampo_007 = New VB6Label
        Me.txCampo_007 = New VB6TextBox
        CType(Me.grCot, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.CRTBAR1.Align = VBRUN.AlignConstants.vbAlignTop
        Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CRTBAR1.Name = "CRTBAR1"
        Me.CRTBAR1.Size = New System.Drawing.Size(900, 39)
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
        Me.grCot.Size = New System.Drawing.Size(884, 240)
        Me.lbCampo_000.AutoSize = True
        Me.lbCampo_000.Location = New System.Drawing.Point(8, 314)
        Me.lbCampo_000.Name = "lbCampo_000"
        Me.lbCampo_000.Text = "Tipo"
        Me.txCampo_000.Location = New System.Drawing.Point(8, 330)
        Me.txCampo_000.MaxLength = 2
        Me.txCampo_000.Name = "txCampo_000"
        Me.txCampo_000.Size = New System.Drawing.Size(120, 20)
        Me.lbCampo_001.AutoSize = True
        Me.lbCampo_001.Location = New System.Drawing.Point(138, 314)
        Me.lbCampo_001.Name = "lbCampo_001"
        Me.lbCampo_001.Text = "Nome"
        Me.txCampo_001.Location = New System.Drawing.Point(138, 330)
        Me.txCampo_001.MaxLength = 70
        Me.txCampo_001.Name = "txCampo_001"
        Me.txCampo_001.Size = New System.Drawing.Size(120, 20)
        Me.lbCampo_002.AutoSize = True
        Me.lbCampo_002.Location = New System.Drawing.Point(268, 314)
        Me.lbCampo_002.Name = "lbCampo_002"
        Me.lbCampo_002.Text = "Dt.Nascto"
        Me.txCampo_002.Location = New System.Drawing.Point(268, 330)
        Me.txCampo_002.MaxLength = 10
        Me.txCampo_002.Name = "txCampo_002"
        Me.txCampo_002.Size = New System.Drawing.Size(120, 20)
        Me.lbCampo_003.AutoSize = True
        Me.lbCampo_003.Location = New System.Drawing.Point(398, 314)
        Me.lbCampo_003.Name = "lbCampo_003"
        Me.lbCampo_003.Text = "CPF"
        Me.txCampo_003.Location = New System.Drawing.Point(398, 330)
        Me.txCampo_003.MaxLength = 11
        Me.txCampo_003.Name = "txCampo_003"
        Me.txCampo_003.Size = New System.Drawing.Size(120, 20)
        Me.lbCampo_004.AutoSize = True
        Me.lbCampo_004.Location = New System.Drawing.Point(528, 314)
        Me.lbCampo_004.Name = "lbCampo_004"
        Me.lbCampo_004.Text = "Dep.IRRF (S/N)"
        Me.txCampo_004.Location = New System.Drawing.Point(528, 330)
        Me.txCampo_004.MaxLength = 1
        Me.txCampo_004.Name = "txCampo_004"
        Me.txCampo_004.Size = New System.Drawing.Size(120, 20)
        Me.lbCampo_005.AutoSize = True
        Me.lbCampo_005.Location = New System.Drawing.Point(658, 314)
        Me.lbCampo_005.Name = "lbCampo_005"
        Me.lbCampo_005.Text = "Sal.Família (S/N)"
        Me.txCampo_005.Location = New System.Drawing.Point(658, 330)
        Me.txCampo_005.MaxLength = 1
        Me.txCampo_005.Name = "txCampo_005"
        Me.txCampo_005.Size = New System.Drawing.Size(120, 20)
        Me.lbCampo_006.AutoSize = True
        Me.lbCampo_006.Location = New System.Drawing.Point(8, 354)
        Me.lbCampo_006.Name = "lbCampo_006"
        Me.lbCampo_006.Text = "Plano (S/N)"
        Me.txCampo_006.Location = New System.Drawing.Point(8, 370)
        Me.txCampo_006.MaxLength = 1
        Me.txCampo_006.Name = "txCampo_006"
        Me.txCampo_006.Size = New System.Drawing.Size(120, 20)
        Me.lbCampo_007.AutoSize = True
        Me.lbCampo_007.Location = New System.Drawing.Point(138, 354)
        Me.lbCampo_007.Name = "lbCampo_007"
        Me.lbCampo_007.Text = "Incapaz (S/N)"
        Me.txCampo_007.Location = New System.Drawing.Point(138, 370)
        Me.txCampo_007.MaxLength = 1
        Me.txCampo_007.Name = "txCampo_007"
        Me.txCampo_007.Size = New System.Drawing.Size(120, 20)
        Me.ClientSize = New System.Drawing.Size(900, 400)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.CRTBAR1, Me.lbTrabalhador, Me.grCot, Me.lbCampo_000, Me.txCampo_000, Me.lbCampo_001, Me.txCampo_001, Me.lbCampo_002, Me.txCampo_002, Me.lbCampo_003, Me.txCampo_003, Me.lbCampo_004, Me.txCampo_004, Me.lbCampo_005, Me.txCampo_005, Me.lbCampo_006, Me.txCampo_006, Me.lbCampo_007, Me.txCampo_007})
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "f77ESOS2100CadInicialVincDep"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Dependentes do Trabalhador"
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

    Public WriteOnly Property CR_NroFilial() As Short
        Set(ByVal Value As Short)
            mNroFilial = Value
        End Set
    End Property

    Public WriteOnly Property CR_chvIdentificacao() As String
        Set(ByVal Value As String)
            mchvIdentificacao = Value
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

    Private Sub Form_Load() Handles MyBase.Load
        CR77Lib.setaHelpContextID(Me)
        Me.Icon = CR77LibView.FMDI.Icon
        lsUsrPrivInd = L_LIB.P_Priv.CadIniVinc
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
            .Cols = 9
            .Row = 0
            .ColWidth(0) = 500
            .TextMatrix(0, 0) = "Nro"
            .ColWidth(1) = 600
            .TextMatrix(0, 1) = "Tipo"
            .ColWidth(2) = 2800
            .TextMatrix(0, 2) = "Nome"
            .ColWidth(3) = 1000
            .TextMatrix(0, 3) = "Dt.Nascto"
            .ColWidth(4) = 1200
            .TextMatrix(0, 4) = "CPF"
            .ColWidth(5) = 700
            .TextMatrix(0, 5) = "Dep.IRRF"
            .ColWidth(6) = 800
            .TextMatrix(0, 6) = "Sal.Família"
            .ColWidth(7) = 600
            .TextMatrix(0, 7) = "Plano"
            .ColWidth(8) = 700
            .TextMatrix(0, 8) = "Incapaz"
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
            .NroFilial = mNroFilial
            .chvIdentificacao = mchvIdentificacao
            .TotalSet = True
            .MontaSet()
            Do While .Retorno = 0
                liLinha = liLinha + 1
                grCot.Rows = liLinha + 1
                grCot.TextMatrix(liLinha, 0) = o1.NroDependente
                grCot.TextMatrix(liLinha, 1) = o1.tpDep
                grCot.TextMatrix(liLinha, 2) = o1.nomeDep
                grCot.TextMatrix(liLinha, 3) = VB6Methods.Format6(o1.dtNascto, "dd/mm/yyyy", 0, 0)
                grCot.TextMatrix(liLinha, 4) = o1.cpfDep
                grCot.TextMatrix(liLinha, 5) = o1.depIRRF
                grCot.TextMatrix(liLinha, 6) = o1.depSF
                grCot.TextMatrix(liLinha, 7) = o1.depPlan
                grCot.TextMatrix(liLinha, 8) = o1.incTrab
                .LeProximo()
            Loop
        End With
        ' An empty grid keeps one blank row under the titles
        If liLinha = 0 Then grCot.Rows = 2

TrataFim:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "f77ESOS2100CadInicialVincDep.sMostraGrid", 0)
        Resume TrataFim
    End Sub

    Private Sub grCot_Click() Handles grCot.Click
        ' Blank rows have no key in column 0
        If grCot.Row < 1 OrElse Trim(grCot.TextMatrix(grCot.Row, 0)) = "" Then Exit Sub
        miLinha = grCot.Row
        txCampo(0).Text = grCot.TextMatrix(miLinha, 1)
        txCampo(1).Text = grCot.TextMatrix(miLinha, 2)
        txCampo(2).Text = grCot.TextMatrix(miLinha, 3)
        txCampo(3).Text = grCot.TextMatrix(miLinha, 4)
        txCampo(4).Text = grCot.TextMatrix(miLinha, 5)
        txCampo(5).Text = grCot.TextMatrix(miLinha, 6)
        txCampo(6).Text = grCot.TextMatrix(miLinha, 7)
        txCampo(7).Text = grCot.TextMatrix(miLinha, 8)
        grCot.Col = 0
        grCot.ColSel = grCot.Cols - 1
        sBloqueiaCampos(True)
        CRTBAR1.CR_SetBarra("0122000")
    End Sub

    Private Sub sBloqueiaCampos(ByVal pTipo As Boolean)
        Dim i As Short
        For i = 0 To 7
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
                    .NroFilial = mNroFilial
                    .chvIdentificacao = mchvIdentificacao
                    .NroDependente = grCot.TextMatrix(miLinha, 0)
                    ' The row is read again so that Salva writes its other columns unchanged
                    .TotalSet = False
                    .MontaSet()
                    If .Retorno <> 0 Then Exit Select
                    .tpDep = Trim(txCampo(0).Text)
                    .nomeDep = Trim(txCampo(1).Text)
                    .dtNascto = Trim(txCampo(2).Text)
                    .cpfDep = Trim(txCampo(3).Text)
                    .depIRRF = Trim(txCampo(4).Text)
                    .depSF = Trim(txCampo(5).Text)
                    .depPlan = Trim(txCampo(6).Text)
                    .incTrab = Trim(txCampo(7).Text)
                    .BuscaChave()
                    .Salva(2)
                    If .Retorno = 0 Then
                        CR77Lib.oAudit.CR_Registra("Dependentes/Altera/Data-Hora " & mDataGeracao & "-" & mHoraGeracao & " /Empresa " & mCodEmpresa & " /Filial " & mNroFilial & " /Trabalhador: " & mchvIdentificacao & " /Dep: " & .NroDependente)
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
