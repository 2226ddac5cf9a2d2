Option Strict Off
Option Explicit On

Namespace Global.CRCadPes80

    ''' <summary>
    ''' The personnel register: reads one person of a company, with the personal data
    ''' (CR_BuscaDadosPessoais: MATRICULA_EXTERNA, PESSOA_PESS and, for a natural person,
    ''' PESSOA_FISICA and PESSOA_FIS_FUNC) and the contract data (CR_BuscaDadosFuncionais:
    ''' PESSOA_FUNC). It works over its own connection, which CR_Conecta opens from the connection
    ''' string it is given. Each CR_EEM*/CR_PES*/CR_PFI*/CR_PFF*/CR_PFU* property holds the column
    ''' of the same name of the person last read; a NULL column, or a missing row, gives "" for
    ''' text and dates and 0 for numbers.
    ''' CR_oRetorno: 0 the person was read, 1 the person is not in the register of that company,
    ''' 2 the read failed.
    ''' </summary>
    Public Class CRCadastroDePessoal

        Const ctObj As String = "CRCadastroDePessoal"

        ''' <summary>
        ''' The connection that fAbreSet runs every query on. It stays Nothing from construction
        ''' until CR_Conecta opens it, and CR_Conecta sets it back to Nothing when opening fails.
        ''' fAbreSet tests exactly that state and refuses the read with CR_oRetorno 2, so an
        ''' unopened connection is never used.
        ''' </summary>
        Private mCnx As ADODB.Connection
        ''' <summary>
        ''' Given through CR_iDBClasse. The constructor stores -1 here to mean that no class was
        ''' given. CR_Conecta only compares this field with -1, and nothing else in this class reads
        ''' it, so any other value passes.
        ''' </summary>
        Private mDBClasse As Short
        ''' <summary>
        ''' Passed unchanged to ADODB.Connection.Open. CR_Conecta trims it before testing, so a
        ''' string of spaces counts as missing just like "".
        ''' </summary>
        Private mDBConectStr As String
        ''' <summary>
        ''' Decides the path CR_BuscaDadosPessoais takes. With True, a PESSOA_FISICA row is required
        ''' (without it the person is not found) and the PESSOA_FIS_FUNC row is optional. With
        ''' False, both of those groups are emptied and no query is made for them. As a Boolean it
        ''' starts False, so a caller that never sets CR_iPessoaFisica reads only MATRICULA_EXTERNA
        ''' and PESSOA_PESS.
        ''' </summary>
        Private mPessoaFisica As Boolean
        ''' <summary>
        ''' Only CR_BuscaDadosPessoais sets this back to 0. CR_BuscaDadosFuncionais and fAbreSet
        ''' only ever raise it to 2. After a call to CR_BuscaDadosPessoais followed by
        ''' CR_BuscaDadosFuncionais, it holds 2 if either read failed; otherwise it holds the 0 or 1
        ''' that CR_BuscaDadosPessoais left.
        ''' </summary>
        Private mRetorno As Short

        '= Key of the person to read
        Private mEEMCodEmpresa As String
        ''' <summary>
        ''' Together with mEEMCodEmpresa, this is the key of both reads. In each query text it
        ''' follows a % marker, and the company code sits inside $[ ] markers.
        ''' DraneRio.CR77Lib.oSQL.CR_Traduz turns that notation into the statement that actually
        ''' runs. The field starts at 0 because nothing assigns it before a caller does.
        ''' </summary>
        Private mEEMCodPessoa As Integer

        '= MATRICULA_EXTERNA: the person in the company (mte*)
        Private mEEMNomeExtenso As String
        ''' <summary>
        ''' Filled from mteNroFilial. A NULL column and a missing row both give 0, so 0 here does
        ''' not show which of the two it was.
        ''' </summary>
        Private mEEMNroFilial As Short
        ''' <summary>
        ''' Filled from the column mteNroMatrExterno, whose name differs from this field's name. It
        ''' is 0 when the column is NULL or when no row was read.
        ''' </summary>
        Private mEEMNroMatricula As Integer

        '= PESSOA_PESS: every person (pes*)
        Private mPESEmail As String
        Private mPESEndBairro As String
        Private mPESEndCEP As String
        Private mPESEndComplem As String
        Private mPESEndEstado As String
        Private mPESEndNumero As String
        Private mPESEndRua As String
        Private mPESESEndCodMunicipio As String
        Private mPESESEndTpLogradouro As String
        Private mPESESExtBairro As String
        Private mPESESExtCodPostal As String
        Private mPESESExtComplemento As String
        Private mPESESExtDescLogradouro As String
        Private mPESESExtNomeCidade As String
        Private mPESESExtNrLogradouro As String
        Private mPESESExtPaisResidencia As String
        ''' <summary>
        ''' A Short filled through fCampo with 0 as its empty value. A column value that does not
        ''' fit a Short raises a conversion error inside sMovePES, and CR_BuscaDadosPessoais turns
        ''' that error into CR_oRetorno 2.
        ''' </summary>
        Private mPESESResidExterior As Short
        Private mPESTelCelular As String
        Private mPESTelefone As String
        ''' <summary>
        ''' Read from the person row like the other fields, but the class never uses it to choose
        ''' what to read. Only CR_iPessoaFisica decides whether the PESSOA_FISICA and
        ''' PESSOA_FIS_FUNC groups are queried.
        ''' </summary>
        Private mPESTipoPessoa As String

        '= PESSOA_FISICA: the natural person (pfi*)
        Private mPFICPFNumeroDigito As String
        Private mPFIPISNumeroDigito As String
        ''' <summary>
        ''' Date-like columns are held as Object. Each holds the column's value as ADO returns it,
        ''' or the String "" when the column is NULL or there is no row. A caller must therefore
        ''' test for "" before using the value as a date. The same rule holds for every Object field
        ''' of this class.
        ''' </summary>
        Private mPFIDataNascimento As Object
        Private mPFISexo As String
        Private mPFIEstadoCivil As String
        Private mPFIGrauInstrucao As String
        Private mPFINomeSocial As String
        Private mPFIESNascCodMunicipio As String
        Private mPFIEstadoNascimento As String
        Private mPFIESNascCodPaisNascto As String
        Private mPFINacionalidade As String
        Private mPFINomeMae As String
        Private mPFINomePai As String
        Private mPFICTPSNumero As String
        Private mPFICTPSSerie As String
        Private mPFICTPSEstado As String
        Private mPFINroRegIdentCivil As String
        Private mPFIESRICOrgaoEmissor As String
        Private mPFIESRICDtExpedicao As Object
        Private mPFIDINumero As String
        Private mPFIDIOrgaoEmissor As String
        Private mPFIDIDataEmissao As Object
        Private mPFIEstrangCartNro As String
        Private mPFIESRNEOrgaoEmissor As String
        Private mPFIESRNEDtExpedicao As Object
        Private mPFINroRegProfissional As String
        Private mPFIProfSiglaConselho As String
        Private mPFIESOCDtExpedicao As Object
        Private mPFIESOCDtValidade As Object
        Private mPFICNHNumero As String
        Private mPFIESCNHDtExpedicao As Object
        Private mPFIESCNHEstadoEmissor As String
        Private mPFICNHDataVencimento As Object
        Private mPFIESCNHDtPrimHabilitacao As Object
        Private mPFICNHCategoria As String
        Private mPFIDataChegada As Object
        ''' <summary>
        ''' This and the Short fields that follow are filled through fCampo with 0 as the empty
        ''' value. A value of 0 cannot be told apart from a NULL column or a missing PESSOA_FISICA
        ''' row.
        ''' </summary>
        Private mPFIESEstrClassifCond As Short
        Private mPFICasadoBrasil As Short
        Private mPFIESEstrFilhosBr As Short
        Private mPFIESDeficDeMotora As Short
        Private mPFIESDeficDeVisual As Short
        Private mPFIESDeficDeAuditiva As Short
        Private mPFIESDeficDeMental As Short
        Private mPFIESDeficDeIntelectual As Short
        Private mPFIESDeficReabilitado As Short
        Private mPFIESDeficObservacao As String
        ''' <summary>
        ''' The only text field whose empty value is the String "0" rather than "". A NULL column, a
        ''' missing row and a legal person all give "0" here.
        ''' </summary>
        Private mPFIESIncFisMen As String
        ''' <summary>
        ''' Holds a date-like value as Object, following the same "" rule as the other Object
        ''' fields.
        ''' </summary>
        Private mPFIESDtIncFisMen As Object

        '= PESSOA_FIS_FUNC: the natural person as employee (pff*)
        Private mPFFNroRegistro As Integer
        Private mPFFCodCargo As String
        Private mPFFCodHorario As String
        Private mPFFCodSindicato As String
        Private mPFFDtRescisao As Object
        ''' <summary>
        ''' Filled from the column pffFGTSDtOpcao, whose name differs from this field's name. It
        ''' holds "" when the column is NULL or there is no row.
        ''' </summary>
        Private mPFFFGTSDataOpcao As Object
        Private mPFFRacaCor As String
        ''' <summary>
        ''' A Double. fCampo's empty value of 0 becomes 0.0 when assigned, and a column value is
        ''' converted from whatever numeric type ADO returns it as.
        ''' </summary>
        Private mPFFValorSalario As Double
        ''' <summary>
        ''' This number and the text in mPFFESMatrESocialTx are read from two separate columns,
        ''' pffESMatrESocial and pffESMatrESocialTx. Neither is derived from the other, so they can
        ''' differ.
        ''' </summary>
        Private mPFFESMatrESocial As Integer
        Private mPFFESMatrESocialTx As String
        Private mPFFESTpRegimeTrab As Short
        Private mPFFESTpRegimePrev As Short
        Private mPFFESTpRegimeJor As Short
        Private mPFFESTpAdmissao As Short
        Private mPFFESIndAdmissao As Short
        Private mPFFESIndPrimeiroEmprego As Short
        Private mPFFESNatAtividade As Short
        Private mPFFESUnidSalVariavel As String
        Private mPFFEStrabAposentado As Short
        Private mPFFESmotivoContratacao As Short
        Private mPFFESJustifContr As String
        Private mPFFESTipoInclContrato As Short
        Private mPFFESTpInscrEstabVinc As Short
        Private mPFFESNrInscrEstabVinc As String
        Private mPFFEScpfSubstituido As String
        Private mPFFESmatricTrabSubstituido As String
        Private mPFFESTAprdTpInscr As Short
        Private mPFFESTAprdNrInscr As String
        Private mPFFESIndProvim As Short
        Private mPFFESTpProvim As Short
        Private mPFFESDtNomeacao As Object
        Private mPFFESDtPosse As Object
        Private mPFFESDtExercicio As Object
        Private mPFFESTTpPlanRP As Short
        Private mPFFESDtIngrCarreira As Object
        Private mPFFESIdTetoRegGeral As Short
        Private mPFFESIdAbPerman As Short
        Private mPFFESDtAbPerman As Object
        Private mPFFESIdCtrParcRem As Short
        Private mPFFESDtCtrParcRem As Object
        Private mPFFESIdRemCrgCedente As Short
        Private mPFFESCNPJEmpregadorAnterior As String
        Private mPFFESMatriculaAnterior As String
        Private mPFFESInicioVinculo As Object
        Private mPFFESObsVincAnterior As String
        Private mPFFESMSCategOrigem As String
        Private mPFFESMSCNPJOrigem As String
        Private mPFFESMSDtAdmissaoOrigem As Object
        Private mPFFESMSMatricOrigem As String
        Private mPFFESCECategOrigem As String
        Private mPFFESCNPJCedente As String
        Private mPFFESMatriculaCedente As String
        Private mPFFESAdmissaoCedente As Object
        Private mPFFESInfoOnusCedente As Short
        Private mPFFESESNatEstagio As Short
        Private mPFFESESNivEstagio As Short
        Private mPFFESESAreaAtuacao As String
        Private mPFFESESNrApolice As String
        ''' <summary>
        ''' A Double like mPFFValorSalario; 0 stands for a NULL column or a missing row.
        ''' </summary>
        Private mPFFESESVlrBolsa As Double
        Private mPFFESESDtPrevistaTermino As Object
        Private mPFFESESCodInstEnsino As Integer
        Private mPFFESESCodAgenteIntegracao As Integer
        Private mPFFESESCoordEstagioCPF As String
        Private mPFFESESCoordEstagioNome As String
        ''' <summary>
        ''' mPFFESProcJud is its own text column. Each Short indicator below is paired with a text
        ''' column ending in Nro, and every column of a pair is read on its own, with no cross-check
        ''' between indicator and number.
        ''' </summary>
        Private mPFFESProcJud As String
        Private mPFFESProcJudINSS As Short
        Private mPFFESProcJudINSSNro As String
        Private mPFFESProcJudIRRF As Short
        Private mPFFESProcJudIRRFNro As String
        Private mPFFESProcJudFGTS As Short
        Private mPFFESProcJudFGTSNro As String
        Private mPFFESProcJudCSind As Short
        Private mPFFESProcJudCSindNro As String
        Private mPFFESProcJudSPIRRF As Short
        Private mPFFESProcJudSPIRRFNro As String
        Private mPFFESProcJudSPRPPS As Short
        Private mPFFESProcJudSPRPPSNro As String
        Private mPFFESProcJudBNIRRF As Short
        Private mPFFESProcJudBNIRRFNro As String
        Private mPFFESProcJudBNRPPS As Short
        Private mPFFESProcJudBNRPPSNro As String

        '= PESSOA_FUNC: the contract of any person (pfu*)
        Private mPFUCodGRPS As Integer
        Private mPFUCodLotacao As String
        ''' <summary>
        ''' The contract dates are Object fields and follow the "" rule for NULL or no row.
        ''' </summary>
        Private mPFUDtInicioContrato As Object
        Private mPFUDtTerminoContrato As Object
        Private mPFUDtTermProrrogContr As Object
        Private mPFUESCodCateg As String
        Private mPFUESDesMotCtrPrazo As String
        Private mPFUObservacao As String
        Private mPFUTipoContrato As String
        Private mPFUTipoSalario As String

        Public WriteOnly Property CR_iDBClasse() As Short
            Set(ByVal value As Short)
                ' Any value other than -1 satisfies the check in CR_Conecta. The value must be
                ' stored before CR_Conecta is called, because it is read only there.
                mDBClasse = value
            End Set
        End Property

        Public WriteOnly Property CR_iDBConectStr() As String
            Set(ByVal value As String)
                ' Read only by CR_Conecta. Changing it later does not affect a connection that is
                ' already open in mCnx.
                mDBConectStr = value
            End Set
        End Property

        ''' <summary>True: a natural person, so PESSOA_FISICA and PESSOA_FIS_FUNC are read too.</summary>
        Public WriteOnly Property CR_iPessoaFisica() As Boolean
            Set(ByVal value As Boolean)
                ' Read afresh at each call to CR_BuscaDadosPessoais, and it keeps its value
                ' between calls. A caller reading people of both kinds must set it to match each
                ' person before each read.
                mPessoaFisica = value
            End Set
        End Property

        Public ReadOnly Property CR_oRetorno() As Short
            Get
                ' Before any read this is 0, the Short default, so 0 alone does not prove that a
                ' read took place.
                CR_oRetorno = mRetorno
            End Get
        End Property

        ''' <summary>
        ''' The company half of the key. The constructor gives it "". Changing the key does not
        ''' clear the data already read: the fields keep describing the previous person until the
        ''' next read.
        ''' </summary>
        Public Property CR_EEMCodEmpresa() As String
            Get
                CR_EEMCodEmpresa = mEEMCodEmpresa
            End Get
            Set(ByVal value As String)
                mEEMCodEmpresa = value
            End Set
        End Property

        ''' <summary>
        ''' The person half of the key; it starts at 0. As with the company code, setting it clears
        ''' nothing.
        ''' </summary>
        Public Property CR_EEMCodPessoa() As Integer
            Get
                CR_EEMCodPessoa = mEEMCodPessoa
            End Get
            Set(ByVal value As Integer)
                mEEMCodPessoa = value
            End Set
        End Property

        Public ReadOnly Property CR_EEMNomeExtenso() As String
            Get
                CR_EEMNomeExtenso = mEEMNomeExtenso
            End Get
        End Property

        Public ReadOnly Property CR_EEMNroFilial() As Short
            Get
                CR_EEMNroFilial = mEEMNroFilial
            End Get
        End Property

        Public ReadOnly Property CR_EEMNroMatricula() As Integer
            Get
                ' Exposes the value taken from the column mteNroMatrExterno.
                CR_EEMNroMatricula = mEEMNroMatricula
            End Get
        End Property

        Public ReadOnly Property CR_PESEmail() As String
            Get
                CR_PESEmail = mPESEmail
            End Get
        End Property

        Public ReadOnly Property CR_PESEndBairro() As String
            Get
                CR_PESEndBairro = mPESEndBairro
            End Get
        End Property

        Public ReadOnly Property CR_PESEndCEP() As String
            Get
                CR_PESEndCEP = mPESEndCEP
            End Get
        End Property

        Public ReadOnly Property CR_PESEndComplem() As String
            Get
                CR_PESEndComplem = mPESEndComplem
            End Get
        End Property

        Public ReadOnly Property CR_PESEndEstado() As String
            Get
                CR_PESEndEstado = mPESEndEstado
            End Get
        End Property

        Public ReadOnly Property CR_PESEndNumero() As String
            Get
                CR_PESEndNumero = mPESEndNumero
            End Get
        End Property

        Public ReadOnly Property CR_PESEndRua() As String
            Get
                CR_PESEndRua = mPESEndRua
            End Get
        End Property

        Public ReadOnly Property CR_PESESEndCodMunicipio() As String
            Get
                CR_PESESEndCodMunicipio = mPESESEndCodMunicipio
            End Get
        End Property

        Public ReadOnly Property CR_PESESEndTpLogradouro() As String
            Get
                CR_PESESEndTpLogradouro = mPESESEndTpLogradouro
            End Get
        End Property

        Public ReadOnly Property CR_PESESExtBairro() As String
            Get
                CR_PESESExtBairro = mPESESExtBairro
            End Get
        End Property

        Public ReadOnly Property CR_PESESExtCodPostal() As String
            Get
                CR_PESESExtCodPostal = mPESESExtCodPostal
            End Get
        End Property

        Public ReadOnly Property CR_PESESExtComplemento() As String
            Get
                CR_PESESExtComplemento = mPESESExtComplemento
            End Get
        End Property

        Public ReadOnly Property CR_PESESExtDescLogradouro() As String
            Get
                CR_PESESExtDescLogradouro = mPESESExtDescLogradouro
            End Get
        End Property

        Public ReadOnly Property CR_PESESExtNomeCidade() As String
            Get
                CR_PESESExtNomeCidade = mPESESExtNomeCidade
            End Get
        End Property

        Public ReadOnly Property CR_PESESExtNrLogradouro() As String
            Get
                CR_PESESExtNrLogradouro = mPESESExtNrLogradouro
            End Get
        End Property

        Public ReadOnly Property CR_PESESExtPaisResidencia() As String
            Get
                CR_PESESExtPaisResidencia = mPESESExtPaisResidencia
            End Get
        End Property

        Public ReadOnly Property CR_PESESResidExterior() As Short
            Get
                CR_PESESResidExterior = mPESESResidExterior
            End Get
        End Property

        Public ReadOnly Property CR_PESTelCelular() As String
            Get
                CR_PESTelCelular = mPESTelCelular
            End Get
        End Property

        Public ReadOnly Property CR_PESTelefone() As String
            Get
                CR_PESTelefone = mPESTelefone
            End Get
        End Property

        Public ReadOnly Property CR_PESTipoPessoa() As String
            Get
                ' Only informative for the caller; it does not steer which tables
                ' CR_BuscaDadosPessoais reads.
                CR_PESTipoPessoa = mPESTipoPessoa
            End Get
        End Property

        Public ReadOnly Property CR_PFICPFNumeroDigito() As String
            Get
                CR_PFICPFNumeroDigito = mPFICPFNumeroDigito
            End Get
        End Property

        Public ReadOnly Property CR_PFIPISNumeroDigito() As String
            Get
                CR_PFIPISNumeroDigito = mPFIPISNumeroDigito
            End Get
        End Property

        Public ReadOnly Property CR_PFIDataNascimento() As Object
            Get
                ' Filled from the column pfiDataNascim. It returns either the date value ADO gave
                ' or "" when there is none, so callers test for "" first.
                CR_PFIDataNascimento = mPFIDataNascimento
            End Get
        End Property

        Public ReadOnly Property CR_PFISexo() As String
            Get
                CR_PFISexo = mPFISexo
            End Get
        End Property

        Public ReadOnly Property CR_PFIEstadoCivil() As String
            Get
                CR_PFIEstadoCivil = mPFIEstadoCivil
            End Get
        End Property

        Public ReadOnly Property CR_PFIGrauInstrucao() As String
            Get
                CR_PFIGrauInstrucao = mPFIGrauInstrucao
            End Get
        End Property

        Public ReadOnly Property CR_pfiNomeSocial() As String
            Get
                ' Visual Basic names are case-insensitive, so callers can write this name in any
                ' case, such as CR_PFINomeSocial.
                CR_pfiNomeSocial = mPFINomeSocial
            End Get
        End Property

        Public ReadOnly Property CR_PFIESNascCodMunicipio() As String
            Get
                CR_PFIESNascCodMunicipio = mPFIESNascCodMunicipio
            End Get
        End Property

        Public ReadOnly Property CR_PFIEstadoNascimento() As String
            Get
                CR_PFIEstadoNascimento = mPFIEstadoNascimento
            End Get
        End Property

        Public ReadOnly Property CR_PFIESNascCodPaisNascto() As String
            Get
                CR_PFIESNascCodPaisNascto = mPFIESNascCodPaisNascto
            End Get
        End Property

        Public ReadOnly Property CR_PFINacionalidade() As String
            Get
                CR_PFINacionalidade = mPFINacionalidade
            End Get
        End Property

        Public ReadOnly Property CR_PFINomeMae() As String
            Get
                CR_PFINomeMae = mPFINomeMae
            End Get
        End Property

        Public ReadOnly Property CR_PFINomePai() As String
            Get
                CR_PFINomePai = mPFINomePai
            End Get
        End Property

        Public ReadOnly Property CR_PFICTPSNumero() As String
            Get
                CR_PFICTPSNumero = mPFICTPSNumero
            End Get
        End Property

        Public ReadOnly Property CR_PFICTPSSerie() As String
            Get
                CR_PFICTPSSerie = mPFICTPSSerie
            End Get
        End Property

        Public ReadOnly Property CR_PFICTPSEstado() As String
            Get
                CR_PFICTPSEstado = mPFICTPSEstado
            End Get
        End Property

        Public ReadOnly Property CR_PFINroRegIdentCivil() As String
            Get
                CR_PFINroRegIdentCivil = mPFINroRegIdentCivil
            End Get
        End Property

        Public ReadOnly Property CR_PFIESRICOrgaoEmissor() As String
            Get
                CR_PFIESRICOrgaoEmissor = mPFIESRICOrgaoEmissor
            End Get
        End Property

        Public ReadOnly Property CR_PFIESRICDtExpedicao() As Object
            Get
                CR_PFIESRICDtExpedicao = mPFIESRICDtExpedicao
            End Get
        End Property

        Public ReadOnly Property CR_PFIDINumero() As String
            Get
                CR_PFIDINumero = mPFIDINumero
            End Get
        End Property

        Public ReadOnly Property CR_PFIDIOrgaoEmissor() As String
            Get
                CR_PFIDIOrgaoEmissor = mPFIDIOrgaoEmissor
            End Get
        End Property

        Public ReadOnly Property CR_PFIDIDataEmissao() As Object
            Get
                CR_PFIDIDataEmissao = mPFIDIDataEmissao
            End Get
        End Property

        Public ReadOnly Property CR_PFIEstrangCartNro() As String
            Get
                CR_PFIEstrangCartNro = mPFIEstrangCartNro
            End Get
        End Property

        Public ReadOnly Property CR_PFIESRNEOrgaoEmissor() As String
            Get
                CR_PFIESRNEOrgaoEmissor = mPFIESRNEOrgaoEmissor
            End Get
        End Property

        Public ReadOnly Property CR_PFIESRNEDtExpedicao() As Object
            Get
                CR_PFIESRNEDtExpedicao = mPFIESRNEDtExpedicao
            End Get
        End Property

        Public ReadOnly Property CR_PFINroRegProfissional() As String
            Get
                CR_PFINroRegProfissional = mPFINroRegProfissional
            End Get
        End Property

        Public ReadOnly Property CR_PFIProfSiglaConselho() As String
            Get
                CR_PFIProfSiglaConselho = mPFIProfSiglaConselho
            End Get
        End Property

        Public ReadOnly Property CR_PFIESOCDtExpedicao() As Object
            Get
                CR_PFIESOCDtExpedicao = mPFIESOCDtExpedicao
            End Get
        End Property

        Public ReadOnly Property CR_PFIESOCDtValidade() As Object
            Get
                CR_PFIESOCDtValidade = mPFIESOCDtValidade
            End Get
        End Property

        Public ReadOnly Property CR_PFICNHNumero() As String
            Get
                CR_PFICNHNumero = mPFICNHNumero
            End Get
        End Property

        Public ReadOnly Property CR_PFIESCNHDtExpedicao() As Object
            Get
                CR_PFIESCNHDtExpedicao = mPFIESCNHDtExpedicao
            End Get
        End Property

        Public ReadOnly Property CR_PFIESCNHEstadoEmissor() As String
            Get
                CR_PFIESCNHEstadoEmissor = mPFIESCNHEstadoEmissor
            End Get
        End Property

        Public ReadOnly Property CR_PFICNHDataVencimento() As Object
            Get
                CR_PFICNHDataVencimento = mPFICNHDataVencimento
            End Get
        End Property

        Public ReadOnly Property CR_PFIESCNHDtPrimHabilitacao() As Object
            Get
                CR_PFIESCNHDtPrimHabilitacao = mPFIESCNHDtPrimHabilitacao
            End Get
        End Property

        Public ReadOnly Property CR_PFICNHCategoria() As String
            Get
                CR_PFICNHCategoria = mPFICNHCategoria
            End Get
        End Property

        Public ReadOnly Property CR_PFIDataChegada() As Object
            Get
                CR_PFIDataChegada = mPFIDataChegada
            End Get
        End Property

        Public ReadOnly Property CR_PFIESEstrClassifCond() As Short
            Get
                CR_PFIESEstrClassifCond = mPFIESEstrClassifCond
            End Get
        End Property

        Public ReadOnly Property CR_PFICasadoBrasil() As Short
            Get
                CR_PFICasadoBrasil = mPFICasadoBrasil
            End Get
        End Property

        Public ReadOnly Property CR_PFIESEstrFilhosBr() As Short
            Get
                CR_PFIESEstrFilhosBr = mPFIESEstrFilhosBr
            End Get
        End Property

        Public ReadOnly Property CR_PFIESDeficDeMotora() As Short
            Get
                CR_PFIESDeficDeMotora = mPFIESDeficDeMotora
            End Get
        End Property

        Public ReadOnly Property CR_PFIESDeficDeVisual() As Short
            Get
                CR_PFIESDeficDeVisual = mPFIESDeficDeVisual
            End Get
        End Property

        Public ReadOnly Property CR_PFIESDeficDeAuditiva() As Short
            Get
                CR_PFIESDeficDeAuditiva = mPFIESDeficDeAuditiva
            End Get
        End Property

        Public ReadOnly Property CR_PFIESDeficDeMental() As Short
            Get
                CR_PFIESDeficDeMental = mPFIESDeficDeMental
            End Get
        End Property

        Public ReadOnly Property CR_PFIESDeficDeIntelectual() As Short
            Get
                CR_PFIESDeficDeIntelectual = mPFIESDeficDeIntelectual
            End Get
        End Property

        Public ReadOnly Property CR_PFIESDeficReabilitado() As Short
            Get
                CR_PFIESDeficReabilitado = mPFIESDeficReabilitado
            End Get
        End Property

        Public ReadOnly Property CR_PFIESDeficObservacao() As String
            Get
                CR_PFIESDeficObservacao = mPFIESDeficObservacao
            End Get
        End Property

        Public ReadOnly Property CR_PFIESIncFisMen() As String
            Get
                ' Returns "0", not "", when the column is NULL, the PESSOA_FISICA row is missing
                ' or the person is not natural.
                CR_PFIESIncFisMen = mPFIESIncFisMen
            End Get
        End Property

        Public ReadOnly Property CR_PFIESDtIncFisMen() As Object
            Get
                CR_PFIESDtIncFisMen = mPFIESDtIncFisMen
            End Get
        End Property

        Public ReadOnly Property CR_PFFNroRegistro() As Integer
            Get
                ' 0 here, together with empty text fields in this group, is what a caller sees for
                ' a natural person who has no PESSOA_FIS_FUNC row. CR_oRetorno is still 0 in that
                ' case.
                CR_PFFNroRegistro = mPFFNroRegistro
            End Get
        End Property

        Public ReadOnly Property CR_PFFCodCargo() As String
            Get
                CR_PFFCodCargo = mPFFCodCargo
            End Get
        End Property

        Public ReadOnly Property CR_PFFCodHorario() As String
            Get
                CR_PFFCodHorario = mPFFCodHorario
            End Get
        End Property

        Public ReadOnly Property CR_PFFCodSindicato() As String
            Get
                CR_PFFCodSindicato = mPFFCodSindicato
            End Get
        End Property

        Public ReadOnly Property CR_PFFDtRescisao() As Object
            Get
                CR_PFFDtRescisao = mPFFDtRescisao
            End Get
        End Property

        Public ReadOnly Property CR_PFFFGTSDataOpcao() As Object
            Get
                ' Returns the value read from pffFGTSDtOpcao, or "" when there is none.
                CR_PFFFGTSDataOpcao = mPFFFGTSDataOpcao
            End Get
        End Property

        Public ReadOnly Property CR_PFFRacaCor() As String
            Get
                CR_PFFRacaCor = mPFFRacaCor
            End Get
        End Property

        Public ReadOnly Property CR_PFFValorSalario() As Double
            Get
                CR_PFFValorSalario = mPFFValorSalario
            End Get
        End Property

        Public ReadOnly Property CR_pffESMatrESocial() As Integer
            Get
                ' The numeric form of the value, filled from its own column; the text form comes
                ' through CR_pffESMatrESocialTx.
                CR_pffESMatrESocial = mPFFESMatrESocial
            End Get
        End Property

        Public ReadOnly Property CR_pffESMatrESocialTx() As String
            Get
                CR_pffESMatrESocialTx = mPFFESMatrESocialTx
            End Get
        End Property

        Public ReadOnly Property CR_PFFESTpRegimeTrab() As Short
            Get
                CR_PFFESTpRegimeTrab = mPFFESTpRegimeTrab
            End Get
        End Property

        Public ReadOnly Property CR_PFFESTpRegimePrev() As Short
            Get
                CR_PFFESTpRegimePrev = mPFFESTpRegimePrev
            End Get
        End Property

        Public ReadOnly Property CR_PFFESTpRegimeJor() As Short
            Get
                CR_PFFESTpRegimeJor = mPFFESTpRegimeJor
            End Get
        End Property

        Public ReadOnly Property CR_PFFESTpAdmissao() As Short
            Get
                CR_PFFESTpAdmissao = mPFFESTpAdmissao
            End Get
        End Property

        Public ReadOnly Property CR_PFFESIndAdmissao() As Short
            Get
                CR_PFFESIndAdmissao = mPFFESIndAdmissao
            End Get
        End Property

        Public ReadOnly Property CR_PFFESIndPrimeiroEmprego() As Short
            Get
                CR_PFFESIndPrimeiroEmprego = mPFFESIndPrimeiroEmprego
            End Get
        End Property

        Public ReadOnly Property CR_PFFESNatAtividade() As Short
            Get
                CR_PFFESNatAtividade = mPFFESNatAtividade
            End Get
        End Property

        Public ReadOnly Property CR_PFFESUnidSalVariavel() As String
            Get
                CR_PFFESUnidSalVariavel = mPFFESUnidSalVariavel
            End Get
        End Property

        Public ReadOnly Property CR_PFFEStrabAposentado() As Short
            Get
                CR_PFFEStrabAposentado = mPFFEStrabAposentado
            End Get
        End Property

        Public ReadOnly Property CR_PFFESmotivoContratacao() As Short
            Get
                CR_PFFESmotivoContratacao = mPFFESmotivoContratacao
            End Get
        End Property

        Public ReadOnly Property CR_pffESJustifContr() As String
            Get
                CR_pffESJustifContr = mPFFESJustifContr
            End Get
        End Property

        Public ReadOnly Property CR_pffESTipoInclContrato() As Short
            Get
                CR_pffESTipoInclContrato = mPFFESTipoInclContrato
            End Get
        End Property

        Public ReadOnly Property CR_pffESTpInscrEstabVinc() As Short
            Get
                CR_pffESTpInscrEstabVinc = mPFFESTpInscrEstabVinc
            End Get
        End Property

        Public ReadOnly Property CR_pffESNrInscrEstabVinc() As String
            Get
                CR_pffESNrInscrEstabVinc = mPFFESNrInscrEstabVinc
            End Get
        End Property

        Public ReadOnly Property CR_PFFEScpfSubstituido() As String
            Get
                CR_PFFEScpfSubstituido = mPFFEScpfSubstituido
            End Get
        End Property

        Public ReadOnly Property CR_PFFESmatricTrabSubstituido() As String
            Get
                CR_PFFESmatricTrabSubstituido = mPFFESmatricTrabSubstituido
            End Get
        End Property

        Public ReadOnly Property CR_pffESTAprdTpInscr() As Short
            Get
                CR_pffESTAprdTpInscr = mPFFESTAprdTpInscr
            End Get
        End Property

        Public ReadOnly Property CR_pffESTAprdNrInscr() As String
            Get
                CR_pffESTAprdNrInscr = mPFFESTAprdNrInscr
            End Get
        End Property

        Public ReadOnly Property CR_PFFESIndProvim() As Short
            Get
                CR_PFFESIndProvim = mPFFESIndProvim
            End Get
        End Property

        Public ReadOnly Property CR_PFFESTpProvim() As Short
            Get
                CR_PFFESTpProvim = mPFFESTpProvim
            End Get
        End Property

        Public ReadOnly Property CR_PFFESDtNomeacao() As Object
            Get
                CR_PFFESDtNomeacao = mPFFESDtNomeacao
            End Get
        End Property

        Public ReadOnly Property CR_PFFESDtPosse() As Object
            Get
                CR_PFFESDtPosse = mPFFESDtPosse
            End Get
        End Property

        Public ReadOnly Property CR_PFFESDtExercicio() As Object
            Get
                CR_PFFESDtExercicio = mPFFESDtExercicio
            End Get
        End Property

        Public ReadOnly Property CR_pffESTTpPlanRP() As Short
            Get
                CR_pffESTTpPlanRP = mPFFESTTpPlanRP
            End Get
        End Property

        Public ReadOnly Property CR_pffESDtIngrCarreira() As Object
            Get
                CR_pffESDtIngrCarreira = mPFFESDtIngrCarreira
            End Get
        End Property

        Public ReadOnly Property CR_PFFESIdTetoRegGeral() As Short
            Get
                CR_PFFESIdTetoRegGeral = mPFFESIdTetoRegGeral
            End Get
        End Property

        Public ReadOnly Property CR_PFFESIdAbPerman() As Short
            Get
                CR_PFFESIdAbPerman = mPFFESIdAbPerman
            End Get
        End Property

        Public ReadOnly Property CR_PFFESDtAbPerman() As Object
            Get
                CR_PFFESDtAbPerman = mPFFESDtAbPerman
            End Get
        End Property

        Public ReadOnly Property CR_PFFESIdCtrParcRem() As Short
            Get
                CR_PFFESIdCtrParcRem = mPFFESIdCtrParcRem
            End Get
        End Property

        Public ReadOnly Property CR_PFFESDtCtrParcRem() As Object
            Get
                CR_PFFESDtCtrParcRem = mPFFESDtCtrParcRem
            End Get
        End Property

        Public ReadOnly Property CR_PFFESIdRemCrgCedente() As Short
            Get
                CR_PFFESIdRemCrgCedente = mPFFESIdRemCrgCedente
            End Get
        End Property

        Public ReadOnly Property CR_PFFESCNPJEmpregadorAnterior() As String
            Get
                CR_PFFESCNPJEmpregadorAnterior = mPFFESCNPJEmpregadorAnterior
            End Get
        End Property

        Public ReadOnly Property CR_PFFESMatriculaAnterior() As String
            Get
                CR_PFFESMatriculaAnterior = mPFFESMatriculaAnterior
            End Get
        End Property

        Public ReadOnly Property CR_PFFESInicioVinculo() As Object
            Get
                CR_PFFESInicioVinculo = mPFFESInicioVinculo
            End Get
        End Property

        Public ReadOnly Property CR_PFFESObsVincAnterior() As String
            Get
                CR_PFFESObsVincAnterior = mPFFESObsVincAnterior
            End Get
        End Property

        Public ReadOnly Property CR_PFFESMSCategOrigem() As String
            Get
                CR_PFFESMSCategOrigem = mPFFESMSCategOrigem
            End Get
        End Property

        Public ReadOnly Property CR_PFFESMSCNPJOrigem() As String
            Get
                CR_PFFESMSCNPJOrigem = mPFFESMSCNPJOrigem
            End Get
        End Property

        Public ReadOnly Property CR_PFFESMSDtAdmissaoOrigem() As Object
            Get
                CR_PFFESMSDtAdmissaoOrigem = mPFFESMSDtAdmissaoOrigem
            End Get
        End Property

        Public ReadOnly Property CR_PFFESMSMatricOrigem() As String
            Get
                CR_PFFESMSMatricOrigem = mPFFESMSMatricOrigem
            End Get
        End Property

        Public ReadOnly Property CR_PFFESCECategOrigem() As String
            Get
                CR_PFFESCECategOrigem = mPFFESCECategOrigem
            End Get
        End Property

        Public ReadOnly Property CR_PFFESCNPJCedente() As String
            Get
                CR_PFFESCNPJCedente = mPFFESCNPJCedente
            End Get
        End Property

        Public ReadOnly Property CR_PFFESMatriculaCedente() As String
            Get
                CR_PFFESMatriculaCedente = mPFFESMatriculaCedente
            End Get
        End Property

        Public ReadOnly Property CR_PFFESAdmissaoCedente() As Object
            Get
                CR_PFFESAdmissaoCedente = mPFFESAdmissaoCedente
            End Get
        End Property

        Public ReadOnly Property CR_PFFESInfoOnusCedente() As Short
            Get
                CR_PFFESInfoOnusCedente = mPFFESInfoOnusCedente
            End Get
        End Property

        Public ReadOnly Property CR_PFFESESNatEstagio() As Short
            Get
                CR_PFFESESNatEstagio = mPFFESESNatEstagio
            End Get
        End Property

        Public ReadOnly Property CR_PFFESESNivEstagio() As Short
            Get
                CR_PFFESESNivEstagio = mPFFESESNivEstagio
            End Get
        End Property

        Public ReadOnly Property CR_PFFESESAreaAtuacao() As String
            Get
                CR_PFFESESAreaAtuacao = mPFFESESAreaAtuacao
            End Get
        End Property

        Public ReadOnly Property CR_PFFESESNrApolice() As String
            Get
                CR_PFFESESNrApolice = mPFFESESNrApolice
            End Get
        End Property

        Public ReadOnly Property CR_PFFESESVlrBolsa() As Double
            Get
                CR_PFFESESVlrBolsa = mPFFESESVlrBolsa
            End Get
        End Property

        Public ReadOnly Property CR_PFFESESDtPrevistaTermino() As Object
            Get
                CR_PFFESESDtPrevistaTermino = mPFFESESDtPrevistaTermino
            End Get
        End Property

        Public ReadOnly Property CR_PFFESESCodInstEnsino() As Integer
            Get
                CR_PFFESESCodInstEnsino = mPFFESESCodInstEnsino
            End Get
        End Property

        Public ReadOnly Property CR_PFFESESCodAgenteIntegracao() As Integer
            Get
                CR_PFFESESCodAgenteIntegracao = mPFFESESCodAgenteIntegracao
            End Get
        End Property

        Public ReadOnly Property CR_PFFESESCoordEstagioCPF() As String
            Get
                CR_PFFESESCoordEstagioCPF = mPFFESESCoordEstagioCPF
            End Get
        End Property

        Public ReadOnly Property CR_PFFESESCoordEstagioNome() As String
            Get
                CR_PFFESESCoordEstagioNome = mPFFESESCoordEstagioNome
            End Get
        End Property

        Public ReadOnly Property CR_PFFESProcJud() As String
            Get
                CR_PFFESProcJud = mPFFESProcJud
            End Get
        End Property

        Public ReadOnly Property CR_PFFESProcJudINSS() As Short
            Get
                CR_PFFESProcJudINSS = mPFFESProcJudINSS
            End Get
        End Property

        Public ReadOnly Property CR_PFFESProcJudINSSNro() As String
            Get
                CR_PFFESProcJudINSSNro = mPFFESProcJudINSSNro
            End Get
        End Property

        Public ReadOnly Property CR_PFFESProcJudIRRF() As Short
            Get
                CR_PFFESProcJudIRRF = mPFFESProcJudIRRF
            End Get
        End Property

        Public ReadOnly Property CR_PFFESProcJudIRRFNro() As String
            Get
                CR_PFFESProcJudIRRFNro = mPFFESProcJudIRRFNro
            End Get
        End Property

        Public ReadOnly Property CR_PFFESProcJudFGTS() As Short
            Get
                CR_PFFESProcJudFGTS = mPFFESProcJudFGTS
            End Get
        End Property

        Public ReadOnly Property CR_PFFESProcJudFGTSNro() As String
            Get
                CR_PFFESProcJudFGTSNro = mPFFESProcJudFGTSNro
            End Get
        End Property

        Public ReadOnly Property CR_PFFESProcJudCSind() As Short
            Get
                CR_PFFESProcJudCSind = mPFFESProcJudCSind
            End Get
        End Property

        Public ReadOnly Property CR_PFFESProcJudCSindNro() As String
            Get
                CR_PFFESProcJudCSindNro = mPFFESProcJudCSindNro
            End Get
        End Property

        Public ReadOnly Property CR_PFFESProcJudSPIRRF() As Short
            Get
                CR_PFFESProcJudSPIRRF = mPFFESProcJudSPIRRF
            End Get
        End Property

        Public ReadOnly Property CR_PFFESProcJudSPIRRFNro() As String
            Get
                CR_PFFESProcJudSPIRRFNro = mPFFESProcJudSPIRRFNro
            End Get
        End Property

        Public ReadOnly Property CR_PFFESProcJudSPRPPS() As Short
            Get
                CR_PFFESProcJudSPRPPS = mPFFESProcJudSPRPPS
            End Get
        End Property

        Public ReadOnly Property CR_PFFESProcJudSPRPPSNro() As String
            Get
                CR_PFFESProcJudSPRPPSNro = mPFFESProcJudSPRPPSNro
            End Get
        End Property

        Public ReadOnly Property CR_PFFESProcJudBNIRRF() As Short
            Get
                CR_PFFESProcJudBNIRRF = mPFFESProcJudBNIRRF
            End Get
        End Property

        Public ReadOnly Property CR_PFFESProcJudBNIRRFNro() As String
            Get
                CR_PFFESProcJudBNIRRFNro = mPFFESProcJudBNIRRFNro
            End Get
        End Property

        Public ReadOnly Property CR_PFFESProcJudBNRPPS() As Short
            Get
                CR_PFFESProcJudBNRPPS = mPFFESProcJudBNRPPS
            End Get
        End Property

        Public ReadOnly Property CR_PFFESProcJudBNRPPSNro() As String
            Get
                CR_PFFESProcJudBNRPPSNro = mPFFESProcJudBNRPPSNro
            End Get
        End Property

        Public ReadOnly Property CR_PFUCodGRPS() As Integer
            Get
                ' This and the properties below change only when CR_BuscaDadosFuncionais runs. A
                ' call to CR_BuscaDadosPessoais for another person leaves them describing the
                ' earlier contract.
                CR_PFUCodGRPS = mPFUCodGRPS
            End Get
        End Property

        Public ReadOnly Property CR_PFUCodLotacao() As String
            Get
                CR_PFUCodLotacao = mPFUCodLotacao
            End Get
        End Property

        Public ReadOnly Property CR_PFUDtInicioContrato() As Object
            Get
                CR_PFUDtInicioContrato = mPFUDtInicioContrato
            End Get
        End Property

        Public ReadOnly Property CR_PFUDtTerminoContrato() As Object
            Get
                CR_PFUDtTerminoContrato = mPFUDtTerminoContrato
            End Get
        End Property

        Public ReadOnly Property CR_PFUDtTermProrrogContr() As Object
            Get
                CR_PFUDtTermProrrogContr = mPFUDtTermProrrogContr
            End Get
        End Property

        Public ReadOnly Property CR_PFUESCodCateg() As String
            Get
                CR_PFUESCodCateg = mPFUESCodCateg
            End Get
        End Property

        Public ReadOnly Property CR_PFUESDesMotCtrPrazo() As String
            Get
                CR_PFUESDesMotCtrPrazo = mPFUESDesMotCtrPrazo
            End Get
        End Property

        Public ReadOnly Property CR_PFUObservacao() As String
            Get
                CR_PFUObservacao = mPFUObservacao
            End Get
        End Property

        Public ReadOnly Property CR_PFUTipoContrato() As String
            Get
                CR_PFUTipoContrato = mPFUTipoContrato
            End Get
        End Property

        Public ReadOnly Property CR_PFUTipoSalario() As String
            Get
                CR_PFUTipoSalario = mPFUTipoSalario
            End Get
        End Property

        ''' <summary>
        ''' Opens the register's own connection with the connection string given. False (with the
        ''' message shown) when the database class or the string is missing or the server refuses.
        ''' </summary>
        Public Function CR_Conecta() As Boolean

            Dim lErrLib As Short

            ' Tested first, so a caller missing both the class and the string sees only this
            ' message. It returns before mCnx is touched, which leaves any connection opened by an
            ' earlier call in place.
            If mDBClasse = -1 Then
                lErrLib = DraneRio.CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: CR_Conecta", 1)
                Return False
            End If

            ' Trim makes "   " count as missing. This test also leaves mCnx untouched.
            If Trim(mDBConectStr) = "" Then
                lErrLib = DraneRio.CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: CR_Conecta", 1)
                Return False
            End If

            ' The handler is armed only after both checks, so those checks return through their
            ' own messages. Only the creation or opening of the connection can reach TrataErro.
            On Error GoTo TrataErro

            ' Each call stores a new Connection object in mCnx before opening it. If Open raises
            ' an error, the handler sets mCnx back to Nothing, so fAbreSet reports no connection
            ' instead of using one that was never opened.
            mCnx = New ADODB.Connection
            mCnx.Open(mDBConectStr)
            Return True

' Reached only through On Error. Err.Number and Err.Description go to the library's error display,
' mCnx is cleared and the Function returns False.
TrataErro:
            lErrLib = DraneRio.CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: CR_Conecta", 0)
            mCnx = Nothing
            Return False

        End Function

        ''' <summary>
        ''' Reads the person CR_EEMCodPessoa of company CR_EEMCodEmpresa: the company's record of the
        ''' person (MATRICULA_EXTERNA), the person (PESSOA_PESS) and, for a natural person,
        ''' PESSOA_FISICA and PESSOA_FIS_FUNC. When any of the first three rows is missing the
        ''' person is not in the register (CR_oRetorno 1) and every field is emptied; a natural
        ''' person with no employee row keeps only those fields empty.
        ''' </summary>
        Public Sub CR_BuscaDadosPessoais()

            Dim oDset As ADODB.Recordset
            Dim lErrLib As Short

            ' Errors raised here, and in fAbreSet, fCampo and the sMove routines, which have no
            ' handlers of their own, all reach TrataErro. That includes a column value that does
            ' not convert to its field's type. Any of them ends with CR_oRetorno 2 and every group
            ' emptied.
            On Error GoTo TrataErro

            ' This reset makes each mRetorno = 2 test below reflect only the fAbreSet call just
            ' made. Without it, a 2 left by an earlier read, or by CR_BuscaDadosFuncionais, would
            ' send the first test straight to Limpa.
            mRetorno = 0

            ' Example: company "01" and person 123 give fAbreSet the text SELECT * FROM
            ' MATRICULA_EXTERNA WHERE mteCodEmpresa = $[01] AND mteCodPessoa = %123, which
            ' CR_Traduz translates before it runs. Only the current row, the first of the result,
            ' is used, so any further rows are ignored.
            oDset = fAbreSet("SELECT * FROM MATRICULA_EXTERNA WHERE mteCodEmpresa = $[" & mEEMCodEmpresa & "] AND mteCodPessoa = %" & CStr(mEEMCodPessoa), "CR_BuscaDadosPessoais")
            ' The mRetorno test comes before oDset.EOF. When there is no connection or the text
            ' fails to translate, fAbreSet returns Nothing, and reading EOF on Nothing would raise
            ' a second error.
            If mRetorno = 2 Then GoTo Limpa
            ' With no row here, the person is not registered in that company, even if PESSOA_PESS
            ' has them. NaoExiste then empties everything.
            If oDset.EOF Then GoTo NaoExiste
            ' Filled before the next query runs. If a later step finds no row or fails, Limpa
            ' wipes these values again, so a caller never sees half a person.
            sMoveEEM(oDset)

            ' Filtered by person only. The company counts only through the MATRICULA_EXTERNA row
            ' already found above.
            oDset = fAbreSet("SELECT * FROM PESSOA_PESS WHERE pesCodPessoa = %" & CStr(mEEMCodPessoa), "CR_BuscaDadosPessoais")
            If mRetorno = 2 Then GoTo Limpa
            If oDset.EOF Then GoTo NaoExiste
            sMovePES(oDset)

            If mPessoaFisica Then
                oDset = fAbreSet("SELECT * FROM PESSOA_FISICA WHERE pfiCodPessoa = %" & CStr(mEEMCodPessoa), "CR_BuscaDadosPessoais")
                If mRetorno = 2 Then GoTo Limpa
                ' A natural person without a PESSOA_FISICA row counts as not registered
                ' (CR_oRetorno 1), even though the two earlier rows exist.
                If oDset.EOF Then GoTo NaoExiste
                sMovePFI(oDset)

                oDset = fAbreSet("SELECT * FROM PESSOA_FIS_FUNC WHERE pffCodPessoa = %" & CStr(mEEMCodPessoa), "CR_BuscaDadosPessoais")
                If mRetorno = 2 Then GoTo Limpa
                ' There is no EOF test here. With no row, fCampo gives each field its empty value,
                ' so the person is still found and CR_oRetorno stays 0.
                sMovePFF(oDset)
            Else
                ' Emptied without querying, so the data of a natural person read earlier cannot
                ' remain under a legal person.
                sMovePFI(Nothing)
                sMovePFF(Nothing)
            End If

            ' Leaves CR_oRetorno at 0. The PESSOA_FUNC fields are left as they were, since this
            ' Sub neither reads nor clears them.
            Exit Sub

NaoExiste:
            ' Example: a natural person with MATRICULA_EXTERNA and PESSOA_PESS rows but no
            ' PESSOA_FISICA row arrives here. The two groups already filled are then emptied at
            ' Limpa.
            mRetorno = 1
            GoTo Limpa

TrataErro:
            ' The failure is shown through the library, and the code falls through into Limpa, so
            ' a failed read empties the same groups as a person not found.
            lErrLib = DraneRio.CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: CR_BuscaDadosPessoais", 0)
            mRetorno = 2
Limpa:
            ' A person not found, or a failed read, leaves no data behind.
            sMoveEEM(Nothing)
            sMovePES(Nothing)
            sMovePFI(Nothing)
            ' The PESSOA_FUNC fields are not in this list. After a failure or a not-found result,
            ' they still hold what the last CR_BuscaDadosFuncionais read.
            sMovePFF(Nothing)

        End Sub

        ''' <summary>
        ''' Reads the contract (PESSOA_FUNC) of the person CR_EEMCodPessoa in company
        ''' CR_EEMCodEmpresa. A person with no contract there keeps the fields empty; CR_oRetorno only
        ''' changes (to 2) when the read fails.
        ''' </summary>
        Public Sub CR_BuscaDadosFuncionais()

            Dim oDset As ADODB.Recordset
            Dim lErrLib As Short

            ' This handler also receives errors from the Execute inside fAbreSet and from the
            ' conversions inside sMovePFU. A failure part-way through sMovePFU is therefore
            ' followed by a full emptying.
            On Error GoTo TrataErro

            ' The company limits the result only by requiring a MATRICULA_EXTERNA row of this
            ' person in that company; PESSOA_FUNC itself is filtered only by person. There is no
            ' ORDER BY, so when the join yields several rows, whichever the server returns first
            ' is read.
            oDset = fAbreSet("SELECT PESSOA_FUNC.* FROM PESSOA_FUNC, MATRICULA_EXTERNA WHERE pfuCodPessoa = %" & CStr(mEEMCodPessoa) & _
                             " AND mteCodPessoa = pfuCodPessoa AND mteCodEmpresa = $[" & mEEMCodEmpresa & "]", "CR_BuscaDadosFuncionais")
            ' No mRetorno or EOF test is needed here. When fAbreSet returns Nothing (having
            ' already set CR_oRetorno to 2) or the result is empty, fCampo gives every field its
            ' empty value.
            sMovePFU(oDset)

            Exit Sub

TrataErro:
            lErrLib = DraneRio.CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: CR_BuscaDadosFuncionais", 0)
            ' Only this failure path changes CR_oRetorno here. A successful read keeps the 0 or 1
            ' left by CR_BuscaDadosPessoais, because this Sub never resets it.
            mRetorno = 2
            sMovePFU(Nothing)

        End Sub

        ' Translates and runs one query over the register's connection. Nothing, with CR_oRetorno 2
        ' and the message shown, when there is no connection or the text does not translate.
        Private Function fAbreSet(ByVal pSql As String, ByVal pMetodo As String) As ADODB.Recordset

            Dim lErrLib As Short

            ' Tests only whether the connection object exists. That object is Nothing before
            ' CR_Conecta and after a failed CR_Conecta. The library message used here is the same
            ' one CR_Conecta shows for a missing connection string.
            If mCnx Is Nothing Then
                lErrLib = DraneRio.CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: " & pMetodo, 1)
                mRetorno = 2
                Return Nothing
            End If

            With DraneRio.CR77Lib.oSQL
                ' On failure, the translator's message and the text it produced are shown
                ' together, under the calling method's name from pMetodo.
                If .CR_Traduz(pSql, False) = False Then
                    lErrLib = DraneRio.CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: " & pMetodo, 0)
                    mRetorno = 2
                    Return Nothing
                End If
                ' CR_SQLGerado is read from oSQL right after CR_Traduz, so it holds this
                ' translation. Errors raised by Execute are not caught here and go to the calling
                ' method's handler. As usual in ADO, the returned Recordset sits on its first row,
                ' or at EOF when it is empty.
                Return mCnx.Execute(.CR_SQLGerado, , 0)
            End With

        End Function

        ' The value of a column of the current row, or pVazio when the column is NULL or there is
        ' no row.
        Private Function fCampo(ByVal pDset As ADODB.Recordset, ByVal pNome As String, ByVal pVazio As Object) As Object
            ' Nothing comes either from a failed fAbreSet or from a sMove call meant to empty its
            ' group. Both cases give pVazio.
            If pDset Is Nothing Then Return pVazio
            ' Tested before Fields, because ADO raises an error when a field is read without a
            ' current record. This is how an empty result turns into empty values.
            If pDset.EOF Then Return pVazio
            ' Example: a NULL pfiSexo with pVazio "" gives "", and a NULL pffValorSalario with
            ' pVazio 0 gives 0.
            If IsDBNull(pDset.Fields(pNome).Value) Then Return pVazio
            ' Returned as Object. Under Option Strict Off, the conversion to the field's type
            ' happens at the caller's assignment, where a value that does not fit raises the
            ' error. A column name the row lacks raises an error at Fields.
            Return pDset.Fields(pNome).Value
        End Function

        Public Sub New()
            MyBase.New()
            mCnx = Nothing
            ' -1 marks the database class as not yet given, which makes CR_Conecta refuse to open
            ' a connection until CR_iDBClasse is set.
            mDBClasse = -1
            mDBConectStr = ""
            mEEMCodEmpresa = ""
            ' Calling every sMove routine with Nothing puts each data field's empty value in
            ' place, so String properties return "" rather than Nothing before the first read.
            sMoveEEM(Nothing)
            sMovePES(Nothing)
            sMovePFI(Nothing)
            sMovePFF(Nothing)
            sMovePFU(Nothing)
        End Sub

        ''' <summary>
        ''' Copies the current row of MATRICULA_EXTERNA, or empties the group when given Nothing or
        ''' a result with no row. Each sMove routine below follows the same pattern for its own
        ''' table.
        ''' </summary>
        Private Sub sMoveEEM(ByVal pDset As ADODB.Recordset)
            mEEMNomeExtenso = fCampo(pDset, "mteNomeExtenso", "")
            mEEMNroFilial = fCampo(pDset, "mteNroFilial", 0)
            mEEMNroMatricula = fCampo(pDset, "mteNroMatrExterno", 0)
        End Sub

        ''' <summary>
        ''' PESSOA_PESS columns map one to one onto the PES fields, with "" as the empty value for
        ''' text and 0 for the Short.
        ''' </summary>
        Private Sub sMovePES(ByVal pDset As ADODB.Recordset)
            mPESEmail = fCampo(pDset, "pesEmail", "")
            mPESEndBairro = fCampo(pDset, "pesEndBairro", "")
            mPESEndCEP = fCampo(pDset, "pesEndCEP", "")
            mPESEndComplem = fCampo(pDset, "pesEndComplem", "")
            mPESEndEstado = fCampo(pDset, "pesEndEstado", "")
            mPESEndNumero = fCampo(pDset, "pesEndNumero", "")
            mPESEndRua = fCampo(pDset, "pesEndRua", "")
            mPESESEndCodMunicipio = fCampo(pDset, "pesESEndCodMunicipio", "")
            mPESESEndTpLogradouro = fCampo(pDset, "pesESEndTpLogradouro", "")
            mPESESExtBairro = fCampo(pDset, "pesESExtBairro", "")
            mPESESExtCodPostal = fCampo(pDset, "pesESExtCodPostal", "")
            mPESESExtComplemento = fCampo(pDset, "pesESExtComplemento", "")
            mPESESExtDescLogradouro = fCampo(pDset, "pesESExtDescLogradouro", "")
            mPESESExtNomeCidade = fCampo(pDset, "pesESExtNomeCidade", "")
            mPESESExtNrLogradouro = fCampo(pDset, "pesESExtNrLogradouro", "")
            mPESESExtPaisResidencia = fCampo(pDset, "pesESExtPaisResidencia", "")
            mPESESResidExterior = fCampo(pDset, "pesESResidExterior", 0)
            mPESTelCelular = fCampo(pDset, "pesTelCelular", "")
            mPESTelefone = fCampo(pDset, "pesTelefone", "")
            mPESTipoPessoa = fCampo(pDset, "pesTipoPessoa", "")
        End Sub

        ''' <summary>
        ''' Only CR_BuscaDadosPessoais passes a real Recordset here, and only for a natural person.
        ''' Every other caller passes Nothing to empty the group.
        ''' </summary>
        Private Sub sMovePFI(ByVal pDset As ADODB.Recordset)
            mPFICPFNumeroDigito = fCampo(pDset, "pfiCPFNumeroDigito", "")
            mPFIPISNumeroDigito = fCampo(pDset, "pfiPISNumeroDigito", "")
            ' The column is pfiDataNascim. Its empty value is the String "", kept in an Object
            ' field.
            mPFIDataNascimento = fCampo(pDset, "pfiDataNascim", "")
            mPFISexo = fCampo(pDset, "pfiSexo", "")
            mPFIEstadoCivil = fCampo(pDset, "pfiEstadoCivil", "")
            mPFIGrauInstrucao = fCampo(pDset, "pfiGrauInstrucao", "")
            mPFINomeSocial = fCampo(pDset, "pfiNomeSocial", "")
            mPFIESNascCodMunicipio = fCampo(pDset, "pfiESNascCodMunicipio", "")
            mPFIEstadoNascimento = fCampo(pDset, "pfiEstadoNascimento", "")
            mPFIESNascCodPaisNascto = fCampo(pDset, "pfiESNascCodPaisNascto", "")
            mPFINacionalidade = fCampo(pDset, "pfiNacionalidade", "")
            mPFINomeMae = fCampo(pDset, "pfiNomeMae", "")
            mPFINomePai = fCampo(pDset, "pfiNomePai", "")
            mPFICTPSNumero = fCampo(pDset, "pfiCTPSNumero", "")
            mPFICTPSSerie = fCampo(pDset, "pfiCTPSSerie", "")
            mPFICTPSEstado = fCampo(pDset, "pfiCTPSEstado", "")
            mPFINroRegIdentCivil = fCampo(pDset, "pfiNroRegIdentCivil", "")
            mPFIESRICOrgaoEmissor = fCampo(pDset, "pfiESRICOrgaoEmissor", "")
            mPFIESRICDtExpedicao = fCampo(pDset, "pfiESRICDtExpedicao", "")
            mPFIDINumero = fCampo(pDset, "pfiDINumero", "")
            mPFIDIOrgaoEmissor = fCampo(pDset, "pfiDIOrgaoEmissor", "")
            mPFIDIDataEmissao = fCampo(pDset, "pfiDIDataEmissao", "")
            mPFIEstrangCartNro = fCampo(pDset, "pfiEstrangCartNro", "")
            mPFIESRNEOrgaoEmissor = fCampo(pDset, "pfiESRNEOrgaoEmissor", "")
            mPFIESRNEDtExpedicao = fCampo(pDset, "pfiESRNEDtExpedicao", "")
            mPFINroRegProfissional = fCampo(pDset, "pfiNroRegProfissional", "")
            mPFIProfSiglaConselho = fCampo(pDset, "pfiProfSiglaConselho", "")
            mPFIESOCDtExpedicao = fCampo(pDset, "pfiESOCDtExpedicao", "")
            mPFIESOCDtValidade = fCampo(pDset, "pfiESOCDtValidade", "")
            mPFICNHNumero = fCampo(pDset, "pfiCNHNumero", "")
            mPFIESCNHDtExpedicao = fCampo(pDset, "pfiESCNHDtExpedicao", "")
            mPFIESCNHEstadoEmissor = fCampo(pDset, "pfiESCNHEstadoEmissor", "")
            mPFICNHDataVencimento = fCampo(pDset, "pfiCNHDataVencimento", "")
            mPFIESCNHDtPrimHabilitacao = fCampo(pDset, "pfiESCNHDtPrimHabilitacao", "")
            mPFICNHCategoria = fCampo(pDset, "pfiCNHCategoria", "")
            mPFIDataChegada = fCampo(pDset, "pfiDataChegada", "")
            mPFIESEstrClassifCond = fCampo(pDset, "pfiESEstrClassifCond", 0)
            mPFICasadoBrasil = fCampo(pDset, "pfiCasadoBrasil", 0)
            mPFIESEstrFilhosBr = fCampo(pDset, "pfiESEstrFilhosBr", 0)
            mPFIESDeficDeMotora = fCampo(pDset, "pfiESDeficDeMotora", 0)
            mPFIESDeficDeVisual = fCampo(pDset, "pfiESDeficDeVisual", 0)
            mPFIESDeficDeAuditiva = fCampo(pDset, "pfiESDeficDeAuditiva", 0)
            mPFIESDeficDeMental = fCampo(pDset, "pfiESDeficDeMental", 0)
            mPFIESDeficDeIntelectual = fCampo(pDset, "pfiESDeficDeIntelectual", 0)
            mPFIESDeficReabilitado = fCampo(pDset, "pfiESDeficReabilitado", 0)
            mPFIESDeficObservacao = fCampo(pDset, "pfiESDeficObservacao", "")
            ' The empty value is "0", unlike the "" used for the other text columns.
            mPFIESIncFisMen = fCampo(pDset, "pfiESIncFisMen", "0")
            mPFIESDtIncFisMen = fCampo(pDset, "pfiESDtIncFisMen", "")
        End Sub

        ''' <summary>
        ''' A Recordset with no row gives the same result as Nothing, which is how a natural person
        ''' without an employee row ends up with an empty group.
        ''' </summary>
        Private Sub sMovePFF(ByVal pDset As ADODB.Recordset)
            mPFFNroRegistro = fCampo(pDset, "pffNroRegistro", 0)
            mPFFCodCargo = fCampo(pDset, "pffCodCargo", "")
            mPFFCodHorario = fCampo(pDset, "pffCodHorario", "")
            mPFFCodSindicato = fCampo(pDset, "pffCodSindicato", "")
            mPFFDtRescisao = fCampo(pDset, "pffDtRescisao", "")
            ' The column name pffFGTSDtOpcao differs from the field name.
            mPFFFGTSDataOpcao = fCampo(pDset, "pffFGTSDtOpcao", "")
            mPFFRacaCor = fCampo(pDset, "pffRacaCor", "")
            ' The Integer 0 given as the empty value becomes 0.0 in the Double field.
            mPFFValorSalario = fCampo(pDset, "pffValorSalario", 0)
            mPFFESMatrESocial = fCampo(pDset, "pffESMatrESocial", 0)
            mPFFESMatrESocialTx = fCampo(pDset, "pffESMatrESocialTx", "")
            mPFFESTpRegimeTrab = fCampo(pDset, "pffESTpRegimeTrab", 0)
            mPFFESTpRegimePrev = fCampo(pDset, "pffESTpRegimePrev", 0)
            mPFFESTpRegimeJor = fCampo(pDset, "pffESTpRegimeJor", 0)
            mPFFESTpAdmissao = fCampo(pDset, "pffESTpAdmissao", 0)
            mPFFESIndAdmissao = fCampo(pDset, "pffESIndAdmissao", 0)
            mPFFESIndPrimeiroEmprego = fCampo(pDset, "pffESIndPrimeiroEmprego", 0)
            mPFFESNatAtividade = fCampo(pDset, "pffESNatAtividade", 0)
            mPFFESUnidSalVariavel = fCampo(pDset, "pffESUnidSalVariavel", "")
            mPFFEStrabAposentado = fCampo(pDset, "pffEStrabAposentado", 0)
            mPFFESmotivoContratacao = fCampo(pDset, "pffESmotivoContratacao", 0)
            mPFFESJustifContr = fCampo(pDset, "pffESJustifContr", "")
            mPFFESTipoInclContrato = fCampo(pDset, "pffESTipoInclContrato", 0)
            mPFFESTpInscrEstabVinc = fCampo(pDset, "pffESTpInscrEstabVinc", 0)
            mPFFESNrInscrEstabVinc = fCampo(pDset, "pffESNrInscrEstabVinc", "")
            mPFFEScpfSubstituido = fCampo(pDset, "pffEScpfSubstituido", "")
            mPFFESmatricTrabSubstituido = fCampo(pDset, "pffESmatricTrabSubstituido", "")
            mPFFESTAprdTpInscr = fCampo(pDset, "pffESTAprdTpInscr", 0)
            mPFFESTAprdNrInscr = fCampo(pDset, "pffESTAprdNrInscr", "")
            mPFFESIndProvim = fCampo(pDset, "pffESIndProvim", 0)
            mPFFESTpProvim = fCampo(pDset, "pffESTpProvim", 0)
            mPFFESDtNomeacao = fCampo(pDset, "pffESDtNomeacao", "")
            mPFFESDtPosse = fCampo(pDset, "pffESDtPosse", "")
            mPFFESDtExercicio = fCampo(pDset, "pffESDtExercicio", "")
            mPFFESTTpPlanRP = fCampo(pDset, "pffESTTpPlanRP", 0)
            mPFFESDtIngrCarreira = fCampo(pDset, "pffESDtIngrCarreira", "")
            mPFFESIdTetoRegGeral = fCampo(pDset, "pffESIdTetoRegGeral", 0)
            mPFFESIdAbPerman = fCampo(pDset, "pffESIdAbPerman", 0)
            mPFFESDtAbPerman = fCampo(pDset, "pffESDtAbPerman", "")
            mPFFESIdCtrParcRem = fCampo(pDset, "pffESIdCtrParcRem", 0)
            mPFFESDtCtrParcRem = fCampo(pDset, "pffESDtCtrParcRem", "")
            mPFFESIdRemCrgCedente = fCampo(pDset, "pffESIdRemCrgCedente", 0)
            mPFFESCNPJEmpregadorAnterior = fCampo(pDset, "pffESCNPJEmpregadorAnterior", "")
            mPFFESMatriculaAnterior = fCampo(pDset, "pffESMatriculaAnterior", "")
            mPFFESInicioVinculo = fCampo(pDset, "pffESInicioVinculo", "")
            mPFFESObsVincAnterior = fCampo(pDset, "pffESObsVincAnterior", "")
            mPFFESMSCategOrigem = fCampo(pDset, "pffESMSCategOrigem", "")
            mPFFESMSCNPJOrigem = fCampo(pDset, "pffESMSCNPJOrigem", "")
            mPFFESMSDtAdmissaoOrigem = fCampo(pDset, "pffESMSDtAdmissaoOrigem", "")
            mPFFESMSMatricOrigem = fCampo(pDset, "pffESMSMatricOrigem", "")
            mPFFESCECategOrigem = fCampo(pDset, "pffESCECategOrigem", "")
            mPFFESCNPJCedente = fCampo(pDset, "pffESCNPJCedente", "")
            mPFFESMatriculaCedente = fCampo(pDset, "pffESMatriculaCedente", "")
            mPFFESAdmissaoCedente = fCampo(pDset, "pffESAdmissaoCedente", "")
            mPFFESInfoOnusCedente = fCampo(pDset, "pffESInfoOnusCedente", 0)
            mPFFESESNatEstagio = fCampo(pDset, "pffESESNatEstagio", 0)
            mPFFESESNivEstagio = fCampo(pDset, "pffESESNivEstagio", 0)
            mPFFESESAreaAtuacao = fCampo(pDset, "pffESESAreaAtuacao", "")
            mPFFESESNrApolice = fCampo(pDset, "pffESESNrApolice", "")
            mPFFESESVlrBolsa = fCampo(pDset, "pffESESVlrBolsa", 0)
            mPFFESESDtPrevistaTermino = fCampo(pDset, "pffESESDtPrevistaTermino", "")
            mPFFESESCodInstEnsino = fCampo(pDset, "pffESESCodInstEnsino", 0)
            mPFFESESCodAgenteIntegracao = fCampo(pDset, "pffESESCodAgenteIntegracao", 0)
            mPFFESESCoordEstagioCPF = fCampo(pDset, "pffESESCoordEstagioCPF", "")
            mPFFESESCoordEstagioNome = fCampo(pDset, "pffESESCoordEstagioNome", "")
            mPFFESProcJud = fCampo(pDset, "pffESProcJud", "")
            mPFFESProcJudINSS = fCampo(pDset, "pffESProcJudINSS", 0)
            mPFFESProcJudINSSNro = fCampo(pDset, "pffESProcJudINSSNro", "")
            mPFFESProcJudIRRF = fCampo(pDset, "pffESProcJudIRRF", 0)
            mPFFESProcJudIRRFNro = fCampo(pDset, "pffESProcJudIRRFNro", "")
            mPFFESProcJudFGTS = fCampo(pDset, "pffESProcJudFGTS", 0)
            mPFFESProcJudFGTSNro = fCampo(pDset, "pffESProcJudFGTSNro", "")
            mPFFESProcJudCSind = fCampo(pDset, "pffESProcJudCSind", 0)
            mPFFESProcJudCSindNro = fCampo(pDset, "pffESProcJudCSindNro", "")
            mPFFESProcJudSPIRRF = fCampo(pDset, "pffESProcJudSPIRRF", 0)
            mPFFESProcJudSPIRRFNro = fCampo(pDset, "pffESProcJudSPIRRFNro", "")
            mPFFESProcJudSPRPPS = fCampo(pDset, "pffESProcJudSPRPPS", 0)
            mPFFESProcJudSPRPPSNro = fCampo(pDset, "pffESProcJudSPRPPSNro", "")
            mPFFESProcJudBNIRRF = fCampo(pDset, "pffESProcJudBNIRRF", 0)
            mPFFESProcJudBNIRRFNro = fCampo(pDset, "pffESProcJudBNIRRFNro", "")
            mPFFESProcJudBNRPPS = fCampo(pDset, "pffESProcJudBNRPPS", 0)
            mPFFESProcJudBNRPPSNro = fCampo(pDset, "pffESProcJudBNRPPSNro", "")
        End Sub

        ''' <summary>
        ''' Filled from the first row of the PESSOA_FUNC join in CR_BuscaDadosFuncionais, or emptied
        ''' by the constructor and on failure.
        ''' </summary>
        Private Sub sMovePFU(ByVal pDset As ADODB.Recordset)
            mPFUCodGRPS = fCampo(pDset, "pfuCodGRPS", 0)
            mPFUCodLotacao = fCampo(pDset, "pfuCodLotacao", "")
            mPFUDtInicioContrato = fCampo(pDset, "pfuDtInicioContrato", "")
            mPFUDtTerminoContrato = fCampo(pDset, "pfuDtTerminoContrato", "")
            mPFUDtTermProrrogContr = fCampo(pDset, "pfuDtTermProrrogContr", "")
            mPFUESCodCateg = fCampo(pDset, "pfuESCodCateg", "")
            mPFUESDesMotCtrPrazo = fCampo(pDset, "pfuESDesMotCtrPrazo", "")
            mPFUObservacao = fCampo(pDset, "pfuObservacao", "")
            mPFUTipoContrato = fCampo(pDset, "pfuTipoContrato", "")
            mPFUTipoSalario = fCampo(pDset, "pfuTipoSalario", "")
        End Sub

    End Class

End Namespace
