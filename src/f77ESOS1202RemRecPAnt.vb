Option Strict Off
Option Explicit On

Imports VBLibrary

''' <summary>
''' The laws of earlier periods of one worker in a generation of S-1202 (ESO_S1202_RMRPPS_REC_PA) with
''' their items (ESO_S1202_RMRPPS_REC_ITENS_PA), one grid row an item.
''' The caller sets the CR_ properties before Show; Form_Load reads them for the key and the
''' title. A click on a row fills the fields below the grid; Alterar unlocks them and Salvar
''' writes them back to the row (Salva(2)) and reloads the grid.
''' </summary>
Friend Class f77ESOS1202RemRecPAnt
    Inherits VB6Form

    ''' <summary>
    ''' o1 lists the worker's periods, and each of its rows gives the ideChavePeriodo that o2 uses
    ''' to list that period's items; o2 is also the object that rewrites an item in SALVA.
    ''' </summary>
    Private o1 As New o77EsoS1202RemRecPAnt
    Private o2 As New o77EsoS1202RemRecItPAnt

    ''' <summary>
    ''' Filled in Form_Load from L_LIB.P_Priv.RemRPPS and checked for the change privilege before
    ''' each save.
    ''' </summary>
    Private lsUsrPrivInd As String = ""
    ''' <summary>
    ''' Passed unchanged to o1 and o2 as part of the key and joined as text into the audit message.
    ''' </summary>
    Private mDataGeracao As Object
    Private mHoraGeracao As String = ""
    Private mCodEmpresa As String = ""
    Private mCompetencia As Integer
    Private mCPF As String = ""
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
    ''' <summary>
    ''' Index 0 to 3 maps to grid columns 7 to 10 (Quantidade, Fator, Vlr.Unitário, Valor), both
    ''' when a row is clicked and when it is saved.
    ''' </summary>
    Public txCampo As VB6ControlArray(Of VB6TextBox)

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' InitializeComponents must run InitializeComponent first, because the txCampo array is
        ' built from the text box instances it creates.
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        txCampo = New VB6ControlArray(Of VB6TextBox)(New VB6TextBox() {txCampo_000, txCampo_001, txCampo_002, txCampo_003})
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
        CType(Me.grCot, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.CRTBAR1.Align = VBRUN.AlignConstants.vbAlignTop
        Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CRTBAR1.Name = "CRTBAR1"
        Me.CRTBAR1.Size = New System.Drawing.Size(980, 39)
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
        Me.grCot.Size = New System.Drawing.Size(964, 240)
        Me.lbCampo_000.AutoSize = True
        Me.lbCampo_000.Location = New System.Drawing.Point(8, 314)
        Me.lbCampo_000.Name = "lbCampo_000"
        Me.lbCampo_000.Text = "Quantidade"
        Me.txCampo_000.Location = New System.Drawing.Point(8, 330)
        Me.txCampo_000.MaxLength = 15
        Me.txCampo_000.Name = "txCampo_000"
        Me.txCampo_000.Size = New System.Drawing.Size(120, 20)
        Me.lbCampo_001.AutoSize = True
        Me.lbCampo_001.Location = New System.Drawing.Point(138, 314)
        Me.lbCampo_001.Name = "lbCampo_001"
        Me.lbCampo_001.Text = "Fator"
        Me.txCampo_001.Location = New System.Drawing.Point(138, 330)
        Me.txCampo_001.MaxLength = 15
        Me.txCampo_001.Name = "txCampo_001"
        Me.txCampo_001.Size = New System.Drawing.Size(120, 20)
        Me.lbCampo_002.AutoSize = True
        Me.lbCampo_002.Location = New System.Drawing.Point(268, 314)
        Me.lbCampo_002.Name = "lbCampo_002"
        Me.lbCampo_002.Text = "Vlr.Unitário"
        Me.txCampo_002.Location = New System.Drawing.Point(268, 330)
        Me.txCampo_002.MaxLength = 15
        Me.txCampo_002.Name = "txCampo_002"
        Me.txCampo_002.Size = New System.Drawing.Size(120, 20)
        Me.lbCampo_003.AutoSize = True
        Me.lbCampo_003.Location = New System.Drawing.Point(398, 314)
        Me.lbCampo_003.Name = "lbCampo_003"
        Me.lbCampo_003.Text = "Valor"
        Me.txCampo_003.Location = New System.Drawing.Point(398, 330)
        Me.txCampo_003.MaxLength = 15
        Me.txCampo_003.Name = "txCampo_003"
        Me.txCampo_003.Size = New System.Drawing.Size(120, 20)
        Me.ClientSize = New System.Drawing.Size(980, 360)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.CRTBAR1, Me.lbTrabalhador, Me.grCot, Me.lbCampo_000, Me.txCampo_000, Me.lbCampo_001, Me.txCampo_001, Me.lbCampo_002, Me.txCampo_002, Me.lbCampo_003, Me.txCampo_003})
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "f77ESOS1202RemRecPAnt"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Remuneração de Períodos Anteriores - S-1202"
        CType(Me.grCot, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ''' <summary>
    ''' The CR_ setters only store their values. Form_Load reads them all, so they must be set
    ''' before the form loads, or the key and title use empty or zero values.
    ''' </summary>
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

    Public WriteOnly Property CR_CPF() As String
        Set(ByVal Value As String)
            mCPF = Value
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

    ''' <summary>
    ''' o1 and o2 get their connections before sMostraGrid reads through them. sMontaGrid must run
    ''' before sMostraGrid because it sets the 13 columns that sMostraGrid writes into.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        CR77Lib.setaHelpContextID(Me)
        Me.Icon = CR77LibView.FMDI.Icon
        lsUsrPrivInd = L_LIB.P_Priv.RemRPPS
        CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        ' Form_Load, CANCELA with no row chosen, and a finished save all show this toolbar state.
        CRTBAR1.CR_SetBarra("0222000")
        With o1
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With
        With o2
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With
        CR77LibView.CR_s76CenterForm(Me)
        lbTrabalhador.Text = "Matrícula: " & mNroMatricula & "   " & mNomeTrabalhador & "   CPF: " & mCPF
        sBloqueiaCampos(True)
        sMontaGrid()
        sMostraGrid()
    End Sub

    ''' <summary>
    ''' Rows = 2 leaves a blank row under the titles. Columns 11 and 12 have zero width: they hold
    ''' ideChaveLocal and CodPessoa, which SALVA needs to find the item again.
    ''' </summary>
    Private Sub sMontaGrid()
        With grCot
            .Clear()
            .Rows = 2
            .Cols = 13
            .Row = 0
            .set_ColWidth(0, 2200)
            .set_TextMatrix(0, 0, "Demonstrativo")
            .set_ColWidth(1, 1800)
            .set_TextMatrix(0, 1, "Acordo")
            .set_ColWidth(2, 500)
            .set_TextMatrix(0, 2, "Tipo")
            .set_ColWidth(3, 900)
            .set_TextMatrix(0, 3, "Dt.Acordo")
            .set_ColWidth(4, 800)
            .set_TextMatrix(0, 4, "Período")
            .set_ColWidth(5, 2000)
            .set_TextMatrix(0, 5, "Estab./Lotação")
            .set_ColWidth(6, 900)
            .set_TextMatrix(0, 6, "Rubrica")
            .set_ColWidth(7, 1100)
            .set_TextMatrix(0, 7, "Quantidade")
            .set_ColWidth(8, 1000)
            .set_TextMatrix(0, 8, "Fator")
            .set_ColWidth(9, 1100)
            .set_TextMatrix(0, 9, "Vlr.Unitário")
            .set_ColWidth(10, 1200)
            .set_TextMatrix(0, 10, "Valor")
            .set_ColWidth(11, 0)
            .set_TextMatrix(0, 11, "")
            .set_ColWidth(12, 0)
            .set_TextMatrix(0, 12, "")
        End With
    End Sub

    ''' <summary>
    ''' For each period row read by o1, o2 is opened on that period's ideChavePeriodo, and each item
    ''' becomes one grid row that repeats the period's columns 0 to 3. For example, periods with 3
    ''' and 1 items fill rows 1 to 4 and leave Rows = 5. Retorno = 0 means a row was read.
    ''' </summary>
    Private Sub sMostraGrid()
        Dim liLinha As Integer

        On Error GoTo TrataErro

        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' miLinha goes back to 0 because the old row number may no longer match the reloaded rows,
        ' so EDITA and SALVA wait for a new click.
        miLinha = 0
        grCot.Rows = 1
        liLinha = 0
        With o1
            .DataGeracao = mDataGeracao
            .HoraGeracao = mHoraGeracao
            .CodEmpresa = mCodEmpresa
            .Competencia = mCompetencia
            .cpfTrab = mCPF
            .TotalSet = True
            .MontaSet()
            Do While .Retorno = 0
                With o2
                    .DataGeracao = mDataGeracao
                    .HoraGeracao = mHoraGeracao
                    .CodEmpresa = mCodEmpresa
                    .Competencia = mCompetencia
                    .cpfTrab = mCPF
                    .ideChavePeriodo = o1.ideChavePeriodo
                    .TotalSet = True
                    .MontaSet()
                    Do While .Retorno = 0
                        liLinha = liLinha + 1
                        ' The grid grows by one row before each write, so row liLinha always
                        ' exists.
                        grCot.Rows = liLinha + 1
                        grCot.set_TextMatrix(liLinha, 0, o1.ideRecPgto)
                        grCot.set_TextMatrix(liLinha, 1, o1.ideChavePeriodo)
                        grCot.set_TextMatrix(liLinha, 2, o1.tpAcConv)
                        grCot.set_TextMatrix(liLinha, 3, VB6Methods.Format6(o1.dtAcConv, "dd/mm/yyyy", 0, 0))
                        grCot.set_TextMatrix(liLinha, 4, o2.perRef)
                        grCot.set_TextMatrix(liLinha, 5, o2.ideEstabLotNrInsc)
                        grCot.set_TextMatrix(liLinha, 6, o2.codRubr)
                        ' The fields later receive this formatted text, and SALVA turns it back
                        ' into numbers with CDbl.
                        grCot.set_TextMatrix(liLinha, 7, VB6Methods.Format6(o2.qtdRubr, "#,##0.00", 0, 0))
                        grCot.set_TextMatrix(liLinha, 8, VB6Methods.Format6(o2.fatorRubr, "#,##0.00", 0, 0))
                        grCot.set_TextMatrix(liLinha, 9, VB6Methods.Format6(o2.vrUnit, "#,##0.00", 0, 0))
                        grCot.set_TextMatrix(liLinha, 10, VB6Methods.Format6(o2.vrRubr, "#,##0.00", 0, 0))
                        grCot.set_TextMatrix(liLinha, 11, o2.ideChaveLocal)
                        grCot.set_TextMatrix(liLinha, 12, o2.CodPessoa)
                        .LeProximo()
                    Loop
                End With
                .LeProximo()
            Loop
        End With
        ' An empty grid keeps one blank row under the titles
        If liLinha = 0 Then grCot.Rows = 2

TrataFim:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        ' Rows already written stay in the grid. Resume TrataFim restores the mouse pointer.
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "f77ESOS1202RemRecPAnt.sMostraGrid", 0)
        Resume TrataFim
    End Sub

    Private Sub grCot_Click() Handles grCot.Click
        ' Blank rows have no key in column 1
        If grCot.Row < 1 OrElse Trim(grCot.TextMatrix(grCot.Row, 1)) = "" Then Exit Sub
        ' miLinha ties the fields to this row until the next reload or click. Clicking another row
        ' replaces the field text and locks the fields again.
        miLinha = grCot.Row
        txCampo(0).Text = grCot.TextMatrix(miLinha, 7)
        txCampo(1).Text = grCot.TextMatrix(miLinha, 8)
        txCampo(2).Text = grCot.TextMatrix(miLinha, 9)
        txCampo(3).Text = grCot.TextMatrix(miLinha, 10)
        ' Col 0 with ColSel on the last column highlights the whole row, including the hidden
        ' columns.
        grCot.Col = 0
        grCot.ColSel = grCot.Cols - 1
        sBloqueiaCampos(True)
        CRTBAR1.CR_SetBarra("0122000")
    End Sub

    ''' <summary>
    ''' True locks all four fields and False unlocks them. Locked fields still show their text.
    ''' </summary>
    Private Sub sBloqueiaCampos(ByVal pTipo As Boolean)
        Dim i As Short
        For i = 0 To 3
            txCampo(i).Locked = pTipo
        Next i
    End Sub

    Private Sub CRTBAR1_Clicado(ByVal Button As VB6Button) Handles CRTBAR1.Clicado
        Dim X As Short

        On Error GoTo Erro_Operacao

        Select Case Button.Key
            Case "SAI"
                ' Exit Sub skips Fim, which is harmless here because the pointer was not changed.
                Me.Close()
                Exit Sub

            Case "EDITA"
                ' Without a clicked row there is nothing to edit, so the toolbar and the locks
                ' stay as they are.
                If miLinha = 0 Then Exit Select
                sBloqueiaCampos(False)
                CRTBAR1.CR_SetBarra("0211000")

            Case "CANCELA"
                sBloqueiaCampos(True)
                ' Only the locks and the toolbar change. Text edited in the fields stays until the
                ' next row click, and the grid still shows the stored values.
                CRTBAR1.CR_SetBarra(If(miLinha = 0, "0222000", "0122000"))

            Case "SALVA"
                If miLinha = 0 Then Exit Select
                ' When the privilege check fails, Exit Select jumps to Fim and leaves the fields
                ' unlocked and the grid as it was.
                If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivAlteracao, 0) Then Exit Select
                With o2
                    .DataGeracao = mDataGeracao
                    .HoraGeracao = mHoraGeracao
                    .CodEmpresa = mCodEmpresa
                    .Competencia = mCompetencia
                    .cpfTrab = mCPF
                    ' The key comes from the chosen row: period from column 1, perRef from column
                    ' 4, rubric from column 6, and the two hidden columns 11 and 12.
                    .ideChavePeriodo = grCot.TextMatrix(miLinha, 1)
                    .perRef = grCot.TextMatrix(miLinha, 4)
                    .ideChaveLocal = grCot.TextMatrix(miLinha, 11)
                    .CodPessoa = grCot.TextMatrix(miLinha, 12)
                    .codRubr = grCot.TextMatrix(miLinha, 6)
                    ' The row is read again so that Salva writes its other columns unchanged
                    .TotalSet = False
                    .MontaSet()
                    ' When the item is not found, nothing is saved and the form stays in edit
                    ' mode.
                    If .Retorno <> 0 Then Exit Select
                    ' CDbl raises an error on empty or non-numeric text. Erro_Operacao then shows
                    ' it, and o2 is never saved.
                    .qtdRubr = CDbl(Trim(txCampo(0).Text))
                    .fatorRubr = CDbl(Trim(txCampo(1).Text))
                    .vrUnit = CDbl(Trim(txCampo(2).Text))
                    .vrRubr = CDbl(Trim(txCampo(3).Text))
                    .BuscaChave()
                    .Salva(2)
                    If .Retorno = 0 Then
                        ' The audit line is written only when Salva returns 0.
                        CR77Lib.oAudit.CR_Registra("S-1202 Itens de Períodos Anteriores/Altera/Data-Hora " & mDataGeracao & "-" & mHoraGeracao & " /Empresa " & mCodEmpresa & " /CPF: " & mCPF)
                    End If
                End With
                ' The fields are locked and the grid is reloaded whether Salva succeeded or not.
                ' The reload resets miLinha, so the next edit needs a new click.
                sBloqueiaCampos(True)
                CRTBAR1.CR_SetBarra("0222000")
                sMostraGrid()
        End Select

Fim:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Erro_Operacao:
        ' The message names "Operação" as its place. Resume Fim restores the pointer after any
        ' failure in the toolbar handler.
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume Fim
    End Sub

End Class
