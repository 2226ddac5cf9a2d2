' Shows, in a seven-column flex grid, the instructor rows that the data object returns for one
' training record, and can only be closed. The caller must set the write-only CR_ properties
' before the form loads, because Form_Load ends by calling sMostraGrid. Form_Load gives the data
' object its connection, fills the status bar and writes the grid headers. sMostraGrid copies the
' stored keys into oEsoS2245Pro, calls MontaSet, and reads rows with LeProximo until Retorno is
' nonzero, growing the grid as it goes.
Option Strict Off
Option Explicit On
Friend Class f77ESOS2245TreiCapProf
    Inherits VBLibrary.VB6Form
    '---------------------------------------------------------------------------------------
    ' Declarações
    Private oEsoS2245Pro As New o77ESOS2245TreiCapPr
    '
    Private lsUsrPrivInd As String = ""
    '
    Private mchvIdentificacao As String = ""
    ''' <summary>
    ''' The company, branch, generation date, generation time and identification key are filled only
    ''' by the CR_ setters. sMostraGrid copies them into oEsoS2245Pro as the selection for the rows
    ''' it lists.
    ''' </summary>
    Private mCodEmpresa As String = ""
    Private mNroFilial As Short
    Private mDataGeracao As Object
    Private mHoraGeracao As String = ""
    '
    ' ------------------------------------------------------------------------------------------------------
    ' Variáveis para controlar as chamadas das opções do Formulário
    ' ------------------------------------------------------------------------------------------------------
    '
    Private mNomeTrabalhador As String = ""
    ''' <summary>
    ''' The registration number and name are used only for the two status bar panels. They are never
    ''' passed to the data object.
    ''' </summary>
    Private mNroMatricula As Integer
    ''' <summary>
    ''' The training date and code are the last two selection keys that sMostraGrid passes on.
    ''' </summary>
    Private mdtTreiCap As Object
    Private mcodTreiCap As String = ""

    '
    Public WriteOnly Property CR_DataGeracao() As Object
        Set(ByVal Value As Object)
            mDataGeracao = Value
        End Set
    End Property
    '
    Public WriteOnly Property CR_HoraGeracao() As String
        Set(ByVal Value As String)
            mHoraGeracao = Value
        End Set
    End Property
    '
    Public WriteOnly Property CR_ChvIdentificacao() As String
        Set(ByVal Value As String)
            mchvIdentificacao = Value
        End Set
    End Property
    '
    Public WriteOnly Property CR_CodEmpresa() As String
        Set(ByVal Value As String)
            mCodEmpresa = Value
        End Set
    End Property
    '
    Public WriteOnly Property CR_NomeTrabalhador() As String
        Set(ByVal Value As String)
            mNomeTrabalhador = Value
        End Set
    End Property
    '
    Public WriteOnly Property CR_NroFilial() As Short
        Set(ByVal Value As Short)
            mNroFilial = Value
        End Set
    End Property
    '
    Public WriteOnly Property CR_codTreiCap() As String
        Set(ByVal Value As String)
            mcodTreiCap = Value
        End Set
    End Property
    '
    Public WriteOnly Property CR_dtTreiCap() As Object
        Set(ByVal Value As Object)
            mdtTreiCap = Value
        End Set
    End Property
    '
    Public WriteOnly Property CR_NroMatricula() As Integer
        Set(ByVal Value As Integer)
            mNroMatricula = Value
        End Set
    End Property

    '
    Private Sub CRTBAR1_Clicado(ByVal Button As Object) Handles CRTBAR1.Clicado
        Dim lsErro As Short
        On Error GoTo L1
        ' Only the SAI key does anything. It unloads the form and returns before L0. Any other key
        ' falls through to L0, which just restores the default pointer.
        If Button.Key = "SAI" Then
            VBLibrary.VB6Methods.Unload6(Me)
            Exit Sub
        End If
L0:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
' An error is shown through CR_ExibeErros and then resumes at L0, so the handler ends with the
' default pointer.
L1:
        lsErro = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume L0
    End Sub
    '
    Private Sub Form_Load() Handles MyBase.Load
        CR77Lib.setaHelpContextID(Me)
        Me.Icon = CR77LibView.FMDI.Icon
        '
        CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("0000000")
        With oEsoS2245Pro
            ' The connection is copied from the login object here, before the sMostraGrid call at
            ' the end of Form_Load, so oEsoS2245Pro has it when MontaSet runs.
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With
        '
        lsUsrPrivInd = ""
        CR77LibView.CR_s76CenterForm(Me)
        '
        stBar.Panels(1).Text = mNroMatricula
        stBar.Panels(2).Text = mNomeTrabalhador
        '
        With grCot
            .Cols = 7
            ' The row count comes from the grid height: a height of 2300 gives 10 rows, which is
            ' one fixed header row plus 9 data rows.
            .Rows = .Height / 230
            .FixedAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .FixedAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .FixedAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .FixedAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .FixedAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .FixedAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .FixedAlignment(6) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom

            .ColWidth(0) = 1600
            .ColWidth(1) = 3500
            .ColWidth(2) = 2200
            .ColWidth(3) = 1500
            .ColWidth(4) = 3500
            .ColWidth(5) = 1500
            .ColWidth(6) = 1600
        End With
        '
        grCot.Row = 0
        grCot.Col = 0
        grCot.Text = "CPF.Professor"
        grCot.Col = 1
        grCot.Text = "Nome Professor"
        grCot.Col = 2
        grCot.Text = "Tipo de Profissional"
        grCot.Col = 3
        grCot.Text = "Matrícula"
        grCot.Col = 4
        grCot.Text = "Formação do profissional"
        grCot.Col = 5
        grCot.Text = "Código CBO"
        grCot.Col = 6
        grCot.Text = "Nacionalidade"
        '
        sMostraGrid()
    End Sub
    '
    Private Sub sMostraGrid()
        Dim lsErro As Short
        Dim lintCont As Short
        Dim lintNRows As Short
        '
        On Error GoTo CarregaExames_Err
        '
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        '
        grCot.Rows = 1
        grCot.Rows = grCot.Height / 235
        With oEsoS2245Pro
            .DataGeracao = mDataGeracao
            .HoraGeracao = mHoraGeracao
            .CodEmpresa = mCodEmpresa
            .NroFilial = mNroFilial
            .chvIdentificacao = mchvIdentificacao
            .dtTreiCap = mdtTreiCap
            .codTreiCap = mcodTreiCap
            .TotalSet = True
            .MontaSet()
            '
            lintCont = 1
            lintNRows = grCot.Rows - 1

            ' Retorno is tested before each record, so a nonzero value straight after MontaSet
            ' leaves only the header and the blank rows.
            Do Until .Retorno <> 0
                grCot.Row = lintCont
                '
                grCot.Col = 0
                grCot.ColAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .cpfProf
                '
                grCot.Col = 1
                grCot.ColAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
                grCot.Text = .nomeProf
                '
                grCot.Col = 2
                grCot.ColAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
                ' Only the codes 1 and 2 have a fixed description. Any other value leaves the cell
                ' blank.
                If .tpProf = 1 Then
                    grCot.Text = "1 - Profissional empregado do declarante"
                ElseIf .tpProf = 2 Then
                    grCot.Text = "2 - Profissional sem vínculo de emprego/estatutário com o declarante"
                Else
                    grCot.Text = ""
                End If
                '
                grCot.Col = 3
                grCot.ColAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .matricula
                '
                grCot.Col = 4
                grCot.ColAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
                grCot.Text = .formProf

                '
                grCot.Col = 5
                grCot.ColAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .codCBO

                '
                grCot.Col = 6
                grCot.ColAlignment(6) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                ' Nationality follows the same rule: 1 and 2 are mapped to text, and anything else
                ' is left blank.
                If .NacProf = 1 Then
                    grCot.Text = "Brasileiro"
                ElseIf .NacProf = 2 Then
                    grCot.Text = "Estrangeiro"
                Else
                    grCot.Text = ""
                End If
                '
                lintCont = lintCont + 1
                ' The grid grows one row at a time. For example, with rows 0 to 9, writing row 9
                ' makes lintCont 10, which is greater than 9, so Rows becomes 11 and row 10 is
                ' ready for the next record.
                If lintCont > lintNRows Then
                    lintNRows = lintCont
                    grCot.Rows = lintNRows + 1
                End If
                ' Retorno is read again after this call at the top of the loop, so this call
                ' decides whether another row is written.
                .LeProximo()
                '
            Loop
        End With
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        '
        Exit Sub
        '
CarregaExames_Err:
        ' When CR_TrataErros returns 5, execution resumes at the statement after the one that
        ' failed, so the loop can go on. Any other result restores the pointer and leaves the
        ' routine.
        lsErro = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "CarregaExames")
        If lsErro = 5 Then
            Resume Next
        End If
        '
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    End Sub

    '
    Private Sub Me_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Automatic sizing is turned on in Shown rather than in Load, so it takes effect only
        ' after the form is first displayed.
        Me.AutoSize = True
        Me.AutoSizeMode = Windows.Forms.AutoSizeMode.GrowAndShrink
    End Sub
End Class
