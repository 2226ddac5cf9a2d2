' Form that lists, for one worker, the records returned by an o77EsoS1210RendTrabPagR query in a
' four-column grid: reference period (hidden column), previous category code, IRRF incidence
' description and formatted value. The caller fills the CR_ write-only properties before the form
' loads. Form_Load then binds the query object to the session connection, builds the grid header
' and the cbESIRRF code list, and calls sMostraGrid. sMostraGrid copies the stored filters onto
' the query object, runs MontaSet and reads records with LeProximo until Retorno is non-zero,
' using cbESIRRF as a code-to-text lookup through fBuscaDescrIncid.
Option Strict Off
Option Explicit On
Friend Class f77ESOS1210PagtoRendTrabPgAnt
    Inherits VBLibrary.VB6Form
    ''' <summary>
    ''' One query object for the form's whole life: Form_Load sets its connection, and sMostraGrid
    ''' sets its filters and reads its records.
    ''' </summary>
    Private oEsoS1210RendTrabPagAn As New o77EsoS1210RendTrabPagR

    Private lsUsrPrivInd As String = ""
    Private mCodEmpresa As String = ""
    Private mCompetencia As Integer
    Private mNroFilial As Short
    ''' <summary>
    ''' Held as Object and passed unchanged to the query's DataGeracao.
    ''' </summary>
    Private mDataGeracao As Object
    Private mHoraGeracao As String = ""
    Private mNomeTrabalhador As String = ""
    Private mNroMatricula As String = ""
    Private mNroRecibo As String = ""
    Private mCPF As String = ""
    ''' <summary>
    ''' Sent to the query as text through CStr, so if the property is never set the key goes as "0".
    ''' </summary>
    Private mCodPessoa As Integer
    ''' <summary>
    ''' Filled in Form_Load for slots 1 to 4 only; slot 0 and slots 5 to 10 keep their default
    ''' values.
    ''' </summary>
    Private vtESTipoInscricao() As TD_ESTipoInscricao
    Private mchvSegmento As String = ""

    ''' <summary>
    ''' Numeric value of a module option, read once in Form_Load.
    ''' </summary>
    Private iGrpRubPgAnt As Short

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

    ''' <summary>
    ''' These setters only store values. Form_Load and sMostraGrid read them, so they must all be
    ''' set before the form loads; setting them later has no effect.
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

    Public WriteOnly Property CR_CPF() As String
        Set(ByVal Value As String)
            mCPF = Value
        End Set
    End Property

    Public WriteOnly Property CR_CodEmpresa() As String
        Set(ByVal Value As String)
            mCodEmpresa = Value
        End Set
    End Property

    Public WriteOnly Property CR_NomeTrabalhador() As String
        Set(ByVal Value As String)
            mNomeTrabalhador = Value
        End Set
    End Property

    Public WriteOnly Property CR_NroFilial() As Short
        Set(ByVal Value As Short)
            mNroFilial = Value
        End Set
    End Property

    Public WriteOnly Property CR_Competencia() As Integer
        Set(ByVal Value As Integer)
            mCompetencia = Value
        End Set
    End Property

    Public WriteOnly Property CR_NroRecibo() As String
        Set(ByVal Value As String)
            mNroRecibo = Value
        End Set
    End Property

    Public WriteOnly Property CR_chvSegmento() As String
        Set(ByVal Value As String)
            mchvSegmento = Value
        End Set
    End Property

    Public WriteOnly Property CR_CodPessoa() As Integer
        Set(ByVal Value As Integer)
            mCodPessoa = Value
        End Set
    End Property

    Public WriteOnly Property CR_NroMatricula() As String
        Set(ByVal Value As String)
            mNroMatricula = Value
        End Set
    End Property


    ''' <summary>
    ''' Uses cbESIRRF as the code-to-description table: it selects the list position that matches
    ''' the IRRF code, and the caller then reads cbESIRRF.Text. Each index here must match the
    ''' AddItem order in Form_Load. For example, code 31 is the ninth item added, so it maps to
    ''' index 8. Inserting an item in Form_Load shifts every later index here. Callers use only the
    ''' change to the combo, not any return value.
    ''' </summary>
    Private Function fBuscaDescrIncid(ByVal tpBcIRRF As Short)

        Select Case tpBcIRRF
            Case 0
                cbESIRRF.ListIndex = 0
            Case 1
                cbESIRRF.ListIndex = 1
            Case 9
                cbESIRRF.ListIndex = 2
            Case 11
                cbESIRRF.ListIndex = 3
            Case 12
                cbESIRRF.ListIndex = 4
            Case 13
                cbESIRRF.ListIndex = 5
            Case 14
                cbESIRRF.ListIndex = 6
            Case 15
                cbESIRRF.ListIndex = 7
            Case 31
                cbESIRRF.ListIndex = 8
            Case 32
                cbESIRRF.ListIndex = 9
            Case 33
                cbESIRRF.ListIndex = 10
            Case 34
                cbESIRRF.ListIndex = 11
            Case 35
                cbESIRRF.ListIndex = 12
            Case 41
                cbESIRRF.ListIndex = 13
            Case 42
                cbESIRRF.ListIndex = 14
            Case 43
                cbESIRRF.ListIndex = 15
            Case 44
                cbESIRRF.ListIndex = 16
            Case 46
                cbESIRRF.ListIndex = 17
            Case 47
                cbESIRRF.ListIndex = 18
            Case 51
                cbESIRRF.ListIndex = 19
            Case 52
                cbESIRRF.ListIndex = 20
            Case 53
                cbESIRRF.ListIndex = 21
            Case 54
                cbESIRRF.ListIndex = 22
            Case 55
                cbESIRRF.ListIndex = 23
            Case 61
                cbESIRRF.ListIndex = 24
            Case 62
                cbESIRRF.ListIndex = 25
            Case 63
                cbESIRRF.ListIndex = 26
            Case 64
                cbESIRRF.ListIndex = 27
            Case 65
                cbESIRRF.ListIndex = 28
            Case 66
                cbESIRRF.ListIndex = 29
            Case 70
                cbESIRRF.ListIndex = 30
            Case 71
                cbESIRRF.ListIndex = 31
            Case 72
                cbESIRRF.ListIndex = 32
            Case 73
                cbESIRRF.ListIndex = 33
            Case 74
                cbESIRRF.ListIndex = 34
            Case 75
                cbESIRRF.ListIndex = 35
            Case 76
                cbESIRRF.ListIndex = 36
            Case 77
                cbESIRRF.ListIndex = 37
            Case 78
                cbESIRRF.ListIndex = 38
            Case 79
                cbESIRRF.ListIndex = 39
            Case 81
                cbESIRRF.ListIndex = 40
            Case 82
                cbESIRRF.ListIndex = 41
            Case 83
                cbESIRRF.ListIndex = 42
            Case 91
                cbESIRRF.ListIndex = 43
            Case 92
                cbESIRRF.ListIndex = 44
            Case 93
                cbESIRRF.ListIndex = 45
            Case 94
                cbESIRRF.ListIndex = 46
            Case 95
                cbESIRRF.ListIndex = 47
            ' Any code not listed falls back to index 0. For example, code 20 shows the "00"
            ' description in the grid.
            Case Else
                cbESIRRF.ListIndex = 0

        End Select

    End Function



    ''' <summary>
    ''' The toolbar acts only on the "SAI" key, which closes the form. Every other key falls through
    ''' to L0 and just restores the cursor.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado


        On Error GoTo L1

        Select Case Button.Key

            Case "SAI"
                Me.Close()
                Return

        End Select

' Common exit point for both the normal path and the error path, so the cursor is always reset.
L0:
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Return

' Shows the error through the library's message routine, then resumes at L0 so the handler ends
' normally.
L1:
        Dim iRet As Short
        iRet = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)

        Resume L0
    End Sub

    ''' <summary>
    ''' Runs once per form instance, and the order matters: the query gets its connection first, the
    ''' combo is filled before sMostraGrid, and sMostraGrid reads the CR_ values the caller set.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        Dim lsConteudo As String

        CR77Lib.setaHelpContextID(Me)

        Me.Icon = CR77LibView.FMDI.Icon


        lsConteudo = ""

        CRTBAR1.CR_MostraTitulo((CR77LibLogin.HSIS.MostraTituloTBar))
        CRTBAR1.CR_SetBarra("0000000")

        ' Takes the connection and class from the logged-in session, so MontaSet in sMostraGrid
        ' runs against the session database.
        With oEsoS1210RendTrabPagAn
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With


        lsUsrPrivInd = ""


        CR77LibView.CR_s76CenterForm(Me)

        ' The status bar shows the identity values passed in by the caller, not values read from
        ' the query.
        stBar_Panel1.Text = "Matr.: " & mNroMatricula
        stBar_Panel2.Text = mNomeTrabalhador
        stBar_Panel3.Text = mNroRecibo

        Dim iRetorno As Short
        ' Reads the module option text into lsConteudo. Val then takes its leading number, so " 3
        ' " gives 3.
        iRetorno = CR77Lib.oFAD.CR_fGetOpcaoModulo(CR77Lib.FADOpcaoModulo.medRTGrupoRubPgAnt, (CR77LibConst.Atributos.generico), lsConteudo)

        iGrpRubPgAnt = Val(Trim(lsConteudo))

        ' Indices 0 to 10 exist, but only 1 to 4 receive a code and a label.
        ReDim vtESTipoInscricao(10)

        vtESTipoInscricao(1).CodTipo = "1"
        vtESTipoInscricao(1).DenTipo = "1-CNPJ"
        vtESTipoInscricao(2).CodTipo = "2"
        vtESTipoInscricao(2).DenTipo = "2-CPF"
        vtESTipoInscricao(3).CodTipo = "3"
        vtESTipoInscricao(3).DenTipo = "3-CAEPF"
        vtESTipoInscricao(4).CodTipo = "4"
        vtESTipoInscricao(4).DenTipo = "4-CNO"

        With grCot
            .Cols = 4
            ' The first row count comes from the control height; a height of 2300 gives 10 rows.
            ' sMostraGrid resets this later using a different divisor.
            .Rows = CInt(CType(grCot, VBLibrary.VB6Control).Height / 230)

            .FixedAlignment(0) = 5
            .FixedAlignment(1) = 5
            .FixedAlignment(2) = 5
            .FixedAlignment(3) = 5

            ' Column 0 has zero width. It still receives perRef in sMostraGrid, but the user never
            ' sees it.
            .ColWidth(0) = 0
            .ColWidth(1) = 3000
            .ColWidth(2) = 5600
            .ColWidth(3) = 2000


            .Row = 0
            .Col = 0
            .Text = ""
            .Col = 1

            .Text = "Cód. Categoria"
            .Col = 2
            .Text = "Tipo Incidência"
            .Col = 3
            .Text = "Valor Incidência"

            ' The order of the AddItem calls below sets the list indices that fBuscaDescrIncid
            ' relies on. ItemData stores the numeric code beside each text.
            cbESIRRF.Clear()

            cbESIRRF.AddItem("00-Rendimento não Tributável")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 0
            cbESIRRF.AddItem("01-Rendimento não Tributável em Função de Acordos Internacionais de Prev.Social")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 1
            cbESIRRF.AddItem("09-Outras verbas não consideradas como base de cálculo ou rendimento")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 9

            cbESIRRF.AddItem("11-Base de cálculo do IRRF - Remuneração Mensal")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 11
            cbESIRRF.AddItem("12-Base de cálculo do IRRF - 13o Salário")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 12
            cbESIRRF.AddItem("13-Base de cálculo do IRRF - Férias")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 13
            cbESIRRF.AddItem("14-Base de cálculo do IRRF - PLR")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 14
            cbESIRRF.AddItem("15-Base de cálculo do IRRF - Rendimentos Recebidos Acumuladamente - RRA")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 15

            cbESIRRF.AddItem("31-Valor do IRRF - Remuneração Mensal")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 31
            cbESIRRF.AddItem("32-Valor do IRRF - 13o Salário")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 32
            cbESIRRF.AddItem("33-Valor do IRRF - Férias")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 33
            cbESIRRF.AddItem("34-Valor do IRRF - PLR")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 34
            cbESIRRF.AddItem("35-Valor do IRRF - RRA")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 35

            'Outros itens menos utilizados
            cbESIRRF.AddItem("41-(Ded.)Previdência Social Oficial - Remuneração Mensal")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 41
            cbESIRRF.AddItem("42-(Ded.)Previdência Social Oficial - 13° salário")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 42
            cbESIRRF.AddItem("43-(Ded.)Previdência Social Oficial - Férias")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 43
            cbESIRRF.AddItem("44-(Ded.)Previdência Social Oficial - RRA")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 44

            cbESIRRF.AddItem("46-(Ded.)Previdência Privada - Remuneração Mensal")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 46
            cbESIRRF.AddItem("47-(Ded.)Previdência Privada - 13° salário")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 47

            cbESIRRF.AddItem("51-(Ded.)Pensão Alimentícia - Remuneração Mensal")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 51
            cbESIRRF.AddItem("52-(Ded.)Pensão Alimentícia - 13° salário")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 52
            cbESIRRF.AddItem("53-(Ded.)Pensão Alimentícia - Férias")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 53
            cbESIRRF.AddItem("54-(Ded.)Pensão Alimentícia - PLR")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 54
            cbESIRRF.AddItem("55-(Ded.)Pensão Alimentícia - RRA")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 55

            cbESIRRF.AddItem("61-(Ded.)Fundo de Aposentadoria Programada Individual - FAPI - Remuneração Mensal")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 61
            cbESIRRF.AddItem("62-(Ded.)Fundo de Aposentadoria Programada Individual - FAPI - 13° salário")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 62

            cbESIRRF.AddItem("63-Previdência Complementar do Servidor Público-Remuneração mensal")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 63
            cbESIRRF.AddItem("64-Previdência Complementar do Servidor Público-13° salário")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 64
            cbESIRRF.AddItem("65-Previdência Complementar do Servidor Público-RRA")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 65
            cbESIRRF.AddItem("66-Previdência Complementar do Servidor Público-Contribuição de Risco")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 66

            cbESIRRF.AddItem("70-(Isenções IRRF)Parcela Isenta 65 anos - Remuneração Mensal")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 70
            cbESIRRF.AddItem("71-(Isenções IRRF)Parcela Isenta 65 anos - 13° salário")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 71
            cbESIRRF.AddItem("72-(Isenções IRRF)Diárias")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 72
            cbESIRRF.AddItem("73-(Isenções IRRF)Ajuda de Custo")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 73
            cbESIRRF.AddItem("74-(Isenções IRRF)Indenização e rescisão de contrato, inclusive a título de PDV")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 74

            cbESIRRF.AddItem("75-(Isenções IRRF)Abono pecuniário")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 75


            cbESIRRF.AddItem("76-(Isenções)Pensão, aposent. ou ref. por moléstia grave ou acid. em serviço - Rem.Mensal")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 76
            cbESIRRF.AddItem("77-(Isenções)Pensão, aposent. ou ref. por moléstia grave ou acid. em serviço - 13° Sal.")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 77
            cbESIRRF.AddItem("78-(Isenções)Valores pagos a titular ou sócio de ME ou EPP, exceto pró-labore e alugueis")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 78
            cbESIRRF.AddItem("79-(Isenções)Outros (o nome da rubrica deve ser claro para identificação)")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 79
            cbESIRRF.AddItem("81-(Isenções)Depósito Judicial")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 81
            cbESIRRF.AddItem("82-(Isenções)Compensação Judicial do ano calendário")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 82
            cbESIRRF.AddItem("83-(Isenções)Compensação Judicial de anos anteriores")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 83

            cbESIRRF.AddItem("91-Inc.susp. em decorrência de decisão jud. ou Cons.Interna RFB (BC IRRF Rem.Mensal)")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 91
            cbESIRRF.AddItem("92-Inc.susp. em decorrência de decisão jud. ou Cons.Interna RFB (BC IRRF 13o Sal.)")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 92
            cbESIRRF.AddItem("93-Inc.susp. em decorrência de decisão jud. ou Cons.Interna RFB (BC IRRF Férias)")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 93
            cbESIRRF.AddItem("94-Inc.susp. em decorrência de decisão jud. ou Cons.Interna RFB (BC IRRF PLR)")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 94
            cbESIRRF.AddItem("95-Inc.susp. em decorrência de decisão jud. ou Cons.Interna RFB (BC IRRF RRA)")
            cbESIRRF.ItemData(cbESIRRF.NewIndex) = 95


            ' Starts on the first item ("00"), the same index fBuscaDescrIncid uses for unknown
            ' codes.
            cbESIRRF.ListIndex = 0


        End With

        ' Called last, because fBuscaDescrIncid needs the combo already filled.
        sMostraGrid()


    End Sub

    ''' <summary>
    ''' Fills grid rows from 1 downward, one per query record. The grid grows by one row whenever
    ''' the next row would pass the last one, so there is always a spare row after the last record.
    ''' If MontaSet returns no records, only the empty rows sized from the height remain.
    ''' </summary>
    Private Sub sMostraGrid()
        On Error GoTo L0

        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        With grCot
            ' Shrinking to the header row first drops earlier data rows, so the rows added back
            ' start empty.
            .Rows = 1
            .Rows = CInt(CType(grCot, VBLibrary.VB6Control).Height / 235)
        End With

        Dim sRet As Short

        With oEsoS1210RendTrabPagAn
            .DataGeracao = mDataGeracao
            .HoraGeracao = mHoraGeracao
            .CodEmpresa = mCodEmpresa
            .Competencia = mCompetencia
            .cpfTrab = mCPF
            ' chvIdentificacao receives the person code; cpfTrab and chvSegmento come straight
            ' from the caller's values.
            .chvIdentificacao = CStr(mCodPessoa)
            .chvSegmento = mchvSegmento
            .TotalSet = True
            ' TotalSet is set before MontaSet, so it must stay ahead of this call.
            Call .MontaSet()
        End With

        Dim sRow As Short
        Dim sMaxRow As Short
        sRow = 1
        ' sMaxRow is the last usable row index. For a height of 2350 there are 10 rows (0 to 9),
        ' so sMaxRow is 9.
        sMaxRow = CShort(grCot.Rows - 1)

        With oEsoS1210RendTrabPagAn


            ' Retorno of 0 means a record is current. Any other value, on the first read or after
            ' LeProximo, ends the loop.
            Do While .Retorno = 0

                grCot.Row = CInt(sRow)
                grCot.Col = 0
                grCot.ColAlignment(0) = 5
                grCot.Text = .perRef

                grCot.Col = 1
                grCot.ColAlignment(1) = 5
                grCot.Text = .codCategAnt

                grCot.Col = 2

                grCot.ColAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
                ' Selects the matching combo entry so that cbESIRRF.Text on the next line holds
                ' its description. The user's combo selection changes as a side effect.
                fBuscaDescrIncid(.tpBcIRRF)
                grCot.Text = cbESIRRF.Text

                grCot.Col = 3
                grCot.ColAlignment(3) = 7
                ' Shows the value with grouped thousands and exactly two decimals.
                grCot.Text = VBLibrary.VB6Methods.Format6(.vrBcIRRF, "#,##0.00")

                sRow = CShort(sRow + 1)
                ' Continuing the example with sMaxRow 9: after row 9 is written, sRow becomes 10,
                ' so Rows becomes 11 and row 10 is ready for the next record.
                If sRow > sMaxRow Then
                    sMaxRow = sRow
                    grCot.Rows = sMaxRow + 1
                End If

                ' Advances the query and updates Retorno; without this call the loop would never
                ' end.
                .LeProximo()

            Loop

        End With

        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub

L0:
        ' The library decides how to react. The string passed is a label for the message.
        Select Case CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), CR77LibConst.ApoioErros.Cursores_e_Msg, "CarregaItensDemonstrativos")
            Case CR77LibConst.BotaoAcionado.botIgnorar
                ' Ignore resumes at the statement after the one that failed, so the loop goes on.
                Resume Next
        End Select
        ' Any other choice leaves the routine, and the grid keeps the rows already written.
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

    End Sub


    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

    End Sub

    ''' <summary>
    ''' A click on a row whose category column (1) is blank does nothing. Otherwise the selection is
    ''' stretched from column 0 to the last column, so the whole row is highlighted.
    ''' </summary>
    Private Sub grCot_Click() Handles grCot.Click
        ' Errors from setting grid properties are ignored, so a click never raises a message.
        On Error Resume Next

        With grCot
            .Col = 1
            ' Rows past the last record have a blank column 1, so clicking them selects nothing.
            If Trim(.Text) = "" Then
                Exit Sub
            End If
        End With

        grCot.Col = 0
        grCot.ColSel = grCot.Cols - 1

    End Sub

    ''' <summary>
    ''' Auto-sizing is switched on only after the form is first shown, so the window then grows or
    ''' shrinks to fit its laid-out controls.
    ''' </summary>
    Private Sub Me_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.AutoSize = True
        Me.AutoSizeMode = AutoSizeMode.GrowAndShrink
    End Sub


End Class
