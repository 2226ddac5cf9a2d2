Imports System.Math

Partial Friend Class o77ESOCadTrabalhador
    Implements IDisposable

    ''' <summary>
    ''' Resets every history field so values from an earlier load cannot carry over into the next
    ''' one. Strings become "" rather than Nothing, and numbers become 0. After a clear, a caller
    ''' can test a text field with = "" without a null check. Any Hm field added to the history copy
    ''' must also be reset here, or it keeps the previous worker's value.
    ''' </summary>
    Private Sub sLimpaHistorico()
        ' The generation date and time are cleared as text; nothing here parses or checks their
        ' format.
        HmDataGeracao = ""
        ' HmHoraGeracao is held apart from HmDataGeracao, so both are reset here together;
        ' clearing only one would leave a time from the earlier load beside an empty date, or the
        ' reverse.
        HmHoraGeracao = ""
        ' The company code is text, so a code such as "007" keeps its leading zeros, and after a
        ' clear it reads as "" rather than "0".
        HmCodEmpresa = ""
        ' Numeric codes reset to 0, which is also what an unset Short or Integer holds. A cleared
        ' code therefore cannot be told apart from a real code of 0.
        HmNroFilial = 0
        ' Registration numbers such as the CPF are kept as strings. This keeps leading zeros that
        ' a numeric type would drop, and the cleared value "" has a length of 0.
        HmcpfTrab = ""
        HmnisTrab = ""
        ' HmCodPessoa is an Integer, so the literal 0 needs no conversion. For the Short fields, 0
        ' is an Integer constant that fits the range and is narrowed at compile time.
        HmCodPessoa = 0
        HmchvIdentificacao = ""
        Hmmatricula = ""
        ' HmESTipoCategoria and HmESTipoVinculo are Short. Because the literal 0 is a constant
        ' that fits a Short, the assignment compiles under Option Strict On and costs no runtime
        ' overflow check.
        HmESTipoCategoria = 0
        HmESTipoVinculo = 0
        ' The two generation-interval bounds are cleared together. With both at "", a caller
        ' testing either one sees an empty interval rather than one left half-set from an earlier
        ' load.
        HmDtInicioIntervGeracao = ""
        HmDtFinalIntervGeracao = ""
        ' HmDtGeracao is a text date separate from HmDataGeracao above, so each one needs its own
        ' reset line.
        HmDtGeracao = ""
        ' The export flags are strings. A cleared flag reads "" and compares unequal to any
        ' non-empty flag value, so a test for a set flag is False right after a clear.
        HmIndExportacao = ""
        HmExportado = ""
        HmEvento = ""
        Hmversao = ""
        HmidEvento = ""
        ' HmindRetificacao is a Short and returns to 0 here, while the receipt number on the next
        ' line, a String, returns to "".
        HmindRetificacao = 0
        HmnrRecibo = ""
        HmtpAmb = 0
        HmprocEmi = 0
        HmverProc = ""
        ' HmtpInscricao (a Short) and HmnrInscricao (a String) form a type-and-number pair. Both
        ' are cleared here so a stale number is never left beside a fresh 0 type.
        HmtpInscricao = 0
        HmnrInscricao = ""
        ' Name fields become "", so a String method such as Trim called on them after a clear
        ' returns "" instead of throwing NullReferenceException.
        HmnomeTrab = ""
        HmdtAlteracao = ""
        HmdtEf = ""
        HmdscAlt = ""
        ' Hmsexo is a String, while the race, marital-status and schooling codes after it are
        ' Short. The declared type of each field decides whether it resets to "" or to 0.
        Hmsexo = ""
        HmracaCor = 0
        HmestadoCivil = 0
        HmgrauInstrucao = 0
        ' The birth-place codes and names are text, so a municipality code starting with 0 keeps
        ' that digit after it is loaded.
        HmdtNascto = ""
        HmcodMunicipioNascto = ""
        HmufNascto = ""
        HmpaisNascto = ""
        HmpaisNacionalidade = ""
        HmnomeMae = ""
        HmnomePai = ""
        ' Each document block has its own number, issuing body and date strings. Every part of
        ' every block is reset, so no document stays partly filled from the previous record.
        HmnrCtps = ""
        HmserieCtps = ""
        HmufCtps = ""
        HmnrRIC = ""
        HmorgaoEmissorRIC = ""
        HmdtExpedicaoRIC = ""
        HmnrRG = ""
        HmorgaoEmissorRG = ""
        HmdtExpedicaoRG = ""
        HmnrRNE = ""
        HmorgaoEmissorRNE = ""
        HmdtExpedicaoRNE = ""
        HmnrOC = ""
        HmorgaoEmissorOC = ""
        HmdtExpedicaoOC = ""
        ' The OC block has both an issue date and a validity date, and the CNH block below it does
        ' too. All four are text and are reset independently of one another.
        HmdtValidadeOC = ""
        HmnrCNH = ""
        HmdtExpedicaoCNH = ""
        HmufCNH = ""
        HmdtValidadeCNH = ""
        HmdtPriHab = ""
        HmcategoriaCNH = ""
        ' The EndBR and EndExt address groups are both reset. A record that fills only one group
        ' therefore does not inherit the other group from an earlier load.
        HmtpLogradouroEndBR = ""
        HmdescLogradouroEndBR = ""
        HmnrLogradouroEndBR = ""
        HmcomplementoEndBR = ""
        HmbairroEndBR = ""
        ' The postal code stays text, so a value with a leading zero or a hyphen is kept exactly
        ' as written.
        HmcepEndBR = ""
        HmcodMunicipioEndBR = ""
        HmufEndBR = ""
        HmpaisResidenciaEndExt = ""
        HmdescLogradouroEndExt = ""
        HmnrLogradouroEndExt = ""
        HmcomplementoEndExt = ""
        HmbairroEndExt = ""
        HmnomeCidadeEndExt = ""
        HmcodPostalEndExt = ""
        ' In this Estrang group, HmclassTrabEstrang is the only Short and resets to 0; the other
        ' three fields reset to "".
        HmdtChegadaEstrang = ""
        HmclassTrabEstrang = 0
        HmcasadoBrEstrang = ""
        HmfilhosBrEstrang = ""
        ' The InfoDefic indicators are separate strings with nothing grouping them, so each one
        ' must be reset on its own line.
        HmdefMotoraInfoDefic = ""
        HmdefVisualInfoDefic = ""
        HmdefAuditivaInfoDefic = ""
        HmdefMentalInfoDefic = ""
        HmdefIntelectualInfoDefic = ""
        HmreabilitacaoInfoDefic = ""
        HmObservacaoInfoDefic = ""
        HmtrabAposentado = ""
        ' Contact phones and e-mail fields are plain text. Clearing sets each one to "", so a
        ' later length test reads 0.
        HmfonePrincipalContato = ""
        HmfoneAlternativoContato = ""
        HmemaiPrincipalContato = ""
        HmemaiAlternativoContato = ""
        ' HmtpRegimeTrab and HmtpRegimePrev are Short, while HmmtvAlter four lines down is an
        ' Integer. The literal 0 suits both types without a cast.
        HmtpRegimeTrab = 0
        HmtpRegimePrev = 0
        HmnrRecINfPrelim = ""
        HmcadIni = ""
        HmmtvAlter = 0
        ' The admission date is text, while the admission type and indicator on the next two lines
        ' are Short, so this stretch alternates between "" and 0.
        HmdtAdmissao = ""
        HmtpAdmissao = 0
        HmindAdmissao = 0
        HmindPrimeiroEmprego = ""
        HmtpRegimeJor = 0
        HmnatAtividade = 0
        HmmesdataBase = 0
        HmcnpjSindCategProf = ""
        ' HmoptanteFGTS is a Short, even though the indicators near it are strings, so it resets
        ' to 0 rather than "".
        HmoptanteFGTS = 0
        HmdtOpcaoFGTS = ""
        HmhipLeg = 0
        ' The AlocTemp fields pair a Short inscription type with a text number, followed by the
        ' two Temp identifiers as text. All four reset here.
        HmtpInscrAlocTemp = 0
        HmnrInscrAlocTemp = ""
        HmcpfTrabSubstituidoTemp = ""
        HmmatricTrabSubstituidoTemp = ""
        ' The Estat block mixes two Short indicators with three text dates, and each date resets
        ' to "".
        HmindProvimEstat = 0
        HmtpProvEstat = 0
        HmdtNomeacaoEstat = ""
        HmdtPosseEstat = ""
        HmdtExercicioEstat = ""
        ' HmCodCargo, HmcodFuncao and HmcodCateg are strings, unlike the Short HmESTipoCategoria
        ' near the top, so they clear to "" rather than 0.
        HmCodCargo = ""
        HmcodFuncao = ""
        HmcodCateg = ""
        ' The fixed salary resets to the Double 0.0. Amounts are binary floating point, so a value
        ' such as 0.1 is not held exactly, and rounding has to happen where the figure is written
        ' out.
        HmvlrSalFixo = 0.0
        ' HmunidSalFixo is a Short that is reset together with the amount, so after a clear both
        ' the salary amount and its unit read zero.
        HmunidSalFixo = 0
        HmdescSalVariavel = ""
        ' The contract type resets to 0 and the end date to "", so a cleared record reports
        ' neither a contract type nor an end date.
        HmtpContrato = 0
        HmdtTermino = ""
        HmclauAsseg = ""
        ' The LocTrab fields follow the same pattern as the address groups: a numeric inscription
        ' type first, then text for the number and for each address part.
        HmtpInscricaoLocTrab = 0
        HmnrInscricaoLocTrab = ""
        HmtpLogradLocTrabDom = ""
        HmdscLogradLocTrabDom = ""
        HmnrLogradLocTrabDom = ""
        HmcomplementoLocTrabDom = ""
        HmbairroLocTrabDom = ""
        HmcepLocTrabDom = ""
        HmcodMunicLocTrabDom = ""
        HmufLocTrabDom = ""
        HmcpfSubstituidoDom = ""
        HmmatricAntDom = ""
        HmdtTransfDom = ""
        ' HmqtdHorasTF and HmtpJornadaTF are numeric and reset to 0, while the description after
        ' them is text and resets to "".
        HmqtdHorasTF = 0
        HmtpJornadaTF = 0
        HmdscTpJornadaTF = ""
        ' There are eight day codes, one for each of Seg to Dom plus DiaVar. They are distinct
        ' String fields, so each one needs its own line to be emptied.
        HmcodJornadaSegTFix = ""
        HmcodJornadaTerTFix = ""
        HmcodJornadaQuaTFix = ""
        HmcodJornadaQuiTFix = ""
        HmcodJornadaSexTFix = ""
        HmcodJornadaSabTFix = ""
        HmcodJornadaDomTFix = ""
        HmcodJornadaDiaVarTFix = ""
        ' HmcnpjSindTrabalhador through HmobservacaoEmprAnterior are all text and reset to "".
        ' Otherwise an earlier EmprAnterior start date could sit alongside the next record's data.
        HmcnpjSindTrabalhador = ""
        HmnrProcJudAlvJud = ""
        HmcnpjEmpregadorAnterior = ""
        HmdtInicioVinculoEmprAnterior = ""
        HmmatriculaEmpregadorAnterior = ""
        HmobservacaoEmprAnterior = ""
        ' HmdtIniAfast and HmdtDeslig reset to "" rather than to any sentinel date, and the Aso
        ' fields after them are text as well.
        HmdtIniAfast = ""
        HmdtDeslig = ""
        HmdtAsoAdm = ""
        HmnrCrmAso = ""
        HmufCrmAso = ""
        ' The TSVDS and Cedente origin fields are text up to HmdtAdmissaoCedente. The three
        ' Cedente codes that follow are numeric and reset to 0.
        HmcodCategOrigemTSVDS = ""
        HmcnpjOrigemTSVDS = ""
        HmdtAdmissaoOrigemTSVDS = ""
        HmmatricOrigemTSVDS = ""
        HmcategOrigemCedente = ""
        HmcnpjCedente = ""
        HmmatriculaCedente = ""
        HmdtAdmissaoCedente = ""
        HminfoOnusCedente = 0
        HmtpRegPrevCedente = 0
        HmtpRegTrabCedente = 0
        ' The TSVES nature, level, area and policy number are text. In this group, only the amount
        ' two lines down is numeric.
        HmnatEstagioTSVES = ""
        HmnivEstagioTSVES = ""
        HmareaAtuacaoTSVES = ""
        HmnrApoliceTSVES = ""
        ' The grant amount is a Double like the salary and resets to 0.0 the same way, so a
        ' cleared amount reads the same as a real zero amount.
        HmvlrBolsaTSVES = 0.0
        HmdtPrevistoTerminoTSVES = ""
        ' The InstEns fields and the AgInt fields after them mirror each other. Each set has eight
        ' text fields, a cnpj, a name and six address parts, and all of them reset to "".
        HmcnpjInstEnsinoTSVES = ""
        HmnomeRazaoInstEnsTSVES = ""
        HmdescLogradouroInstEnsTSVES = ""
        HmnrLogradouroInstEnsTSVES = ""
        HmbairroInstEnsTSVES = ""
        HmcepInstEnsTSVES = ""
        HmcodMunicipioInstEnsTSVES = ""
        HmufInstEnsTSVES = ""
        HmcnpjAgIntTSVES = ""
        HmnomeRazaoAgIntTSVES = ""
        HmdescLogradouroAgIntTSVES = ""
        HmnrLogradouroAgIntTSVES = ""
        HmbairroAgIntTSVES = ""
        HmcepAgIntTSVES = ""
        HmcodMunicipioAgIntTSVES = ""
        HmufAgIntTSVES = ""
        ' The coordinator's cpf and name close the TSVES group, and both are text.
        HmcpfCoordenadorTSVES = ""
        HmnomeCoordenadorTSVES = ""
        ' From HmnmSoc onward the fields are text except for the four tp codes at the end of this
        ' run, HmtpInclContr to HmtpPlanRP, which reset to 0.
        HmnmSoc = ""
        HminfoCota = ""
        HmjustContr = ""
        ' HmnrInscrTomaServ and HmnrInscrAprend are text numbers whose types sit a few lines down
        ' as HmtpInscrTomaServ and HmtpInscrAprend. Each pair is emptied within this same call.
        HmnrInscrTomaServ = ""
        HmnrInscrAprend = ""
        HmnrProcJud = ""
        HmcodCarreira = ""
        HmtmpParc = ""
        HmtpInclContr = 0
        HmtpInscrTomaServ = 0
        HmtpInscrAprend = 0
        HmtpPlanRP = 0
        HmdtIngrCarr = ""
        ' The contract notes are kept as twenty-one numbered slots, 0 to 20, rather than an array.
        ' Each slot is cleared by its own line, and none may be left out.
        HmobsContrTrab0 = ""
        HmobsContrTrab1 = ""
        HmobsContrTrab2 = ""
        HmobsContrTrab3 = ""
        HmobsContrTrab4 = ""
        HmobsContrTrab5 = ""
        HmobsContrTrab6 = ""
        HmobsContrTrab7 = ""
        HmobsContrTrab8 = ""
        HmobsContrTrab9 = ""
        HmobsContrTrab10 = ""
        HmobsContrTrab11 = ""
        HmobsContrTrab12 = ""
        HmobsContrTrab13 = ""
        HmobsContrTrab14 = ""
        HmobsContrTrab15 = ""
        HmobsContrTrab16 = ""
        HmobsContrTrab17 = ""
        HmobsContrTrab18 = ""
        HmobsContrTrab19 = ""
        HmobsContrTrab20 = ""
        ' The final run, HmdtIngSvPub to HmindRemunCargo, is all text, indicators and dates alike.
        ' Every field resets to "", so an indicator test after a clear matches no non-empty value.
        HmdtIngSvPub = ""
        HmindTetoRGPS = ""
        HmindAbonoPerm = ""
        HmdtIniAbono = ""
        HmindParcRemun = ""
        HmdtIniParc = ""
        HmdtIngrCargo = ""
        HmdtIniCessao = ""
        ' The order of these resets has no effect, because no line reads another field. Moving
        ' lines around therefore changes nothing as long as each field is still assigned once.
        HmindRemunCargo = ""
    End Sub

    ''' <summary>
    ''' The current-record properties store the value exactly as given, with no trimming, no format
    ''' check and no rejection of Nothing. A string read back from them may therefore be Nothing,
    ''' even though sLimpaHistorico uses "" for the history copy.
    ''' </summary>
    Public Property HoraGeracao() As String
        Get
            ' The getter returns the stored string. Strings are immutable, so a caller cannot
            ' change mHoraGeracao through the value it receives.
            Return mHoraGeracao
        End Get
        Set(ByVal value As String)
            ' Assigning Nothing stores Nothing. A later test HoraGeracao = "" is still True under
            ' Visual Basic string comparison, while HoraGeracao.Length would throw
            ' NullReferenceException.
            mHoraGeracao = value
        End Set
    End Property

    ''' <summary>
    ''' CodEmpresa reads and writes only mCodEmpresa, and its history counterpart HCodEmpresa uses
    ''' HmCodEmpresa. The two never share a value unless a caller copies one into the other.
    ''' </summary>
    Public Property CodEmpresa() As String
        Get
            Return mCodEmpresa
        End Get
        Set(ByVal value As String)
            mCodEmpresa = value
        End Set
    End Property

    ''' <summary>
    ''' NroFilial is a Short, so branch numbers are limited to -32768 to 32767. Assigning a larger
    ''' Integer or Long through CShort or an implicit narrowing conversion raises an
    ''' OverflowException.
    ''' </summary>
    Public Property NroFilial() As Short
        Get
            ' Reading a Short returns a copy of the number, so changing the returned value does
            ' not alter mNroFilial.
            Return mNroFilial
        End Get
        Set(ByVal value As Short)
            ' The setter accepts a negative branch number such as -1 as readily as a positive one,
            ' because no sign check happens here.
            mNroFilial = value
        End Set
    End Property

    ''' <summary>
    ''' cpfTrab is stored as text, so a value starting with 0 keeps that digit, which conversion to
    ''' an Integer or Long would drop.
    ''' </summary>
    Public Property cpfTrab() As String
        Get
            Return mcpfTrab
        End Get
        Set(ByVal value As String)
            mcpfTrab = value
        End Set
    End Property

    ''' <summary>
    ''' nisTrab uses the same plain text storage as cpfTrab, with no length or digit check on set.
    ''' </summary>
    Public Property nisTrab() As String
        Get
            Return mnisTrab
        End Get
        Set(ByVal value As String)
            mnisTrab = value
        End Set
    End Property

    ''' <summary>
    ''' CodPessoa is an Integer, wider than the Short fields, so it holds person codes up to
    ''' 2147483647.
    ''' </summary>
    Public Property CodPessoa() As Integer
        Get
            ' CodPessoa returns mCodPessoa as an Integer. Its history copy HCodPessoa is also an
            ' Integer, so copying one into the other needs no conversion.
            Return mCodPessoa
        End Get
        Set(ByVal value As Integer)
            mCodPessoa = value
        End Set
    End Property

    ''' <summary>
    ''' The property chvIdentificacao and its field mChvIdentificacao differ in the m prefix and in
    ''' the case of the C. Since case is ignored, only the m keeps the two names apart.
    ''' </summary>
    Public Property chvIdentificacao() As String
        Get
            Return mChvIdentificacao
        End Get
        Set(ByVal value As String)
            mChvIdentificacao = value
        End Set
    End Property

    ''' <summary>
    ''' matricula is text, so a registration containing letters or leading zeros is stored
    ''' unchanged.
    ''' </summary>
    Public Property matricula() As String
        Get
            Return mmatricula
        End Get
        Set(ByVal value As String)
            mmatricula = value
        End Set
    End Property

    ''' <summary>
    ''' ESTipoCategoria and ESTipoVinculo hold Short codes. The setter performs no narrowing itself
    ''' because it already receives a Short, so any overflow happens in the caller's conversion.
    ''' </summary>
    Public Property ESTipoCategoria() As Short
        Get
            Return mESTipoCategoria
        End Get
        Set(ByVal value As Short)
            mESTipoCategoria = value
        End Set
    End Property

    Public Property ESTipoVinculo() As Short
        Get
            Return mESTipoVinculo
        End Get
        Set(ByVal value As Short)
            mESTipoVinculo = value
        End Set
    End Property

    ''' <summary>
    ''' The interval bounds are plain strings, and nothing here checks that the start is not after
    ''' the end.
    ''' </summary>
    Public Property DtInicioIntervGeracao() As String
        Get
            ' Because both bounds are strings, comparing them with < compares text, so "10" sorts
            ' before "9". Dates must be converted before they can be ordered by calendar.
            Return mDtInicioIntervGeracao
        End Get
        Set(ByVal value As String)
            ' The start bound is stored even when it is Nothing or not a date at all.
            mDtInicioIntervGeracao = value
        End Set
    End Property

    Public Property DtFinalIntervGeracao() As String
        Get
            ' DtFinalIntervGeracao mirrors DtInicioIntervGeracao and writes only
            ' mDtFinalIntervGeracao.
            Return mDtFinalIntervGeracao
        End Get
        Set(ByVal value As String)
            mDtFinalIntervGeracao = value
        End Set
    End Property

    ''' <summary>
    ''' DtGeracao stores any text it is given; no conversion to a date happens on get or on set.
    ''' </summary>
    Public Property DtGeracao() As String
        Get
            Return mDtGeracao
        End Get
        Set(ByVal value As String)
            mDtGeracao = value
        End Set
    End Property

    ''' <summary>
    ''' IndExportacao and Exportado are separate string fields. Setting one never changes the other,
    ''' so keeping them consistent is left to the caller.
    ''' </summary>
    Public Property IndExportacao() As String
        Get
            Return mIndExportacao
        End Get
        Set(ByVal value As String)
            mIndExportacao = value
        End Set
    End Property

    Public Property Exportado() As String
        Get
            Return mExportado
        End Get
        Set(ByVal value As String)
            mExportado = value
        End Set
    End Property

    ''' <summary>
    ''' Evento, versao and idEvento are independent strings, and nothing here ties an event id to
    ''' its event or to its version.
    ''' </summary>
    Public Property Evento() As String
        Get
            Return mEvento
        End Get
        Set(ByVal value As String)
            mEvento = value
        End Set
    End Property

    Public Property versao() As String
        Get
            Return mversao
        End Get
        Set(ByVal value As String)
            mversao = value
        End Set
    End Property

    Public Property idEvento() As String
        Get
            Return midEvento
        End Get
        Set(ByVal value As String)
            midEvento = value
        End Set
    End Property

    ''' <summary>
    ''' indRetificacao is a Short with no range check, so any value the caller assigns is kept.
    ''' </summary>
    Public Property indRetificacao() As Short
        Get
            Return mindRetificacao
        End Get
        Set(ByVal value As Short)
            mindRetificacao = value
        End Set
    End Property

    ''' <summary>
    ''' nrRecibo is a free string, so an empty receipt reads as "" or as Nothing depending on what
    ''' the caller last assigned.
    ''' </summary>
    Public Property nrRecibo() As String
        Get
            Return mnrRecibo
        End Get
        Set(ByVal value As String)
            mnrRecibo = value
        End Set
    End Property

    ''' <summary>
    ''' tpAmb is stored as given; no check limits it to particular codes.
    ''' </summary>
    Public Property tpAmb() As Short
        Get
            Return mtpAmb
        End Get
        Set(ByVal value As Short)
            mtpAmb = value
        End Set
    End Property

    ''' <summary>
    ''' procEmi, like tpAmb, is a Short code with no validation.
    ''' </summary>
    Public Property procEmi() As Short
        Get
            Return mprocEmi
        End Get
        Set(ByVal value As Short)
            mprocEmi = value
        End Set
    End Property

    ''' <summary>
    ''' verProc holds a version as text, so comparing versions compares characters. For example,
    ''' "1.10" is less than "1.9".
    ''' </summary>
    Public Property verProc() As String
        Get
            Return mverProc
        End Get
        Set(ByVal value As String)
            mverProc = value
        End Set
    End Property

    ''' <summary>
    ''' tpInscricao and nrInscricao form a type-and-number pair stored in separate fields with no
    ''' cross-check between them.
    ''' </summary>
    Public Property tpInscricao() As Short
        Get
            Return mtpInscricao
        End Get
        Set(ByVal value As Short)
            mtpInscricao = value
        End Set
    End Property

    Public Property nrInscricao() As String
        Get
            Return mnrInscricao
        End Get
        Set(ByVal value As String)
            mnrInscricao = value
        End Set
    End Property

    ''' <summary>
    ''' nomeTrab keeps any surrounding spaces, so a value with leading or trailing spaces is
    ''' returned with them intact.
    ''' </summary>
    Public Property nomeTrab() As String
        Get
            Return mnomeTrab
        End Get
        Set(ByVal value As String)
            mnomeTrab = value
        End Set
    End Property

    ''' <summary>
    ''' From here on, the H properties expose the history copy, one per Hm field. Writing them never
    ''' touches the current-record fields, and sLimpaHistorico is what empties them.
    ''' </summary>
    Public Property HDataGeracao() As String
        Get
            ' sLimpaHistorico sets HmDataGeracao to "", so right after a clear this getter returns
            ' "" and not Nothing.
            Return HmDataGeracao
        End Get
        Set(ByVal Value As String)
            ' Setting HDataGeracao to Nothing after a clear undoes that guarantee, and reads
            ' return Nothing until the next clear.
            HmDataGeracao = Value
        End Set
    End Property

    Public Property HHoraGeracao() As String
        Get
            Return HmHoraGeracao
        End Get
        Set(ByVal Value As String)
            HmHoraGeracao = Value
        End Set
    End Property

    Public Property HCodEmpresa() As String
        Get
            Return HmCodEmpresa
        End Get
        Set(ByVal Value As String)
            HmCodEmpresa = Value
        End Set
    End Property

    ''' <summary>
    ''' HNroFilial and NroFilial are both Short, so copying NroFilial into HNroFilial needs no
    ''' conversion and cannot overflow.
    ''' </summary>
    Public Property HNroFilial() As Short
        Get
            Return HmNroFilial
        End Get
        Set(ByVal Value As Short)
            HmNroFilial = Value
        End Set
    End Property

    ''' <summary>
    ''' Comparing HcpfTrab with cpfTrab using = treats Nothing and "" as equal, so an unset current
    ''' value matches a cleared history value.
    ''' </summary>
    Public Property HcpfTrab() As String
        Get
            Return HmcpfTrab
        End Get
        Set(ByVal Value As String)
            HmcpfTrab = Value
        End Set
    End Property

    Public Property HnisTrab() As String
        Get
            Return HmnisTrab
        End Get
        Set(ByVal Value As String)
            HmnisTrab = Value
        End Set
    End Property

    ''' <summary>
    ''' HCodPessoa is an Integer like CodPessoa, so every Integer value round-trips between the
    ''' current copy and the history copy.
    ''' </summary>
    Public Property HCodPessoa() As Integer
        Get
            Return HmCodPessoa
        End Get
        Set(ByVal Value As Integer)
            HmCodPessoa = Value
        End Set
    End Property

    Public Property HchvIdentificacao() As String
        Get
            Return HmchvIdentificacao
        End Get
        Set(ByVal Value As String)
            HmchvIdentificacao = Value
        End Set
    End Property

    ''' <summary>
    ''' Hmatricula is the property and Hmmatricula is the field. Visual Basic names ignore letter
    ''' case, so a rename that made the two differ only in case would collide.
    ''' </summary>
    Public Property Hmatricula() As String
        Get
            Return Hmmatricula
        End Get
        Set(ByVal Value As String)
            Hmmatricula = Value
        End Set
    End Property

    ''' <summary>
    ''' HESTipoCategoria and HESTipoVinculo mirror the current-record Short properties one for one,
    ''' each over its own Hm field.
    ''' </summary>
    Public Property HESTipoCategoria() As Short
        Get
            Return HmESTipoCategoria
        End Get
        Set(ByVal Value As Short)
            HmESTipoCategoria = Value
        End Set
    End Property

    Public Property HESTipoVinculo() As Short
        Get
            Return HmESTipoVinculo
        End Get
        Set(ByVal Value As Short)
            HmESTipoVinculo = Value
        End Set
    End Property

    ''' <summary>
    ''' CDate("") throws InvalidCastException, so a caller converting HDtInicioIntervGeracao or
    ''' HDtFinalIntervGeracao after a clear has to test for "" first.
    ''' </summary>
    Public Property HDtInicioIntervGeracao() As String
        Get
            Return HmDtInicioIntervGeracao
        End Get
        Set(ByVal Value As String)
            HmDtInicioIntervGeracao = Value
        End Set
    End Property

    Public Property HDtFinalIntervGeracao() As String
        Get
            Return HmDtFinalIntervGeracao
        End Get
        Set(ByVal Value As String)
            HmDtFinalIntervGeracao = Value
        End Set
    End Property

    Public Property HDtGeracao() As String
        Get
            Return HmDtGeracao
        End Get
        Set(ByVal Value As String)
            HmDtGeracao = Value
        End Set
    End Property

    ''' <summary>
    ''' HIndExportacao and HExportado are cleared to "" in the same call, so after a clear both
    ''' flags read empty at the same time.
    ''' </summary>
    Public Property HIndExportacao() As String
        Get
            Return HmIndExportacao
        End Get
        Set(ByVal Value As String)
            HmIndExportacao = Value
        End Set
    End Property

    Public Property HExportado() As String
        Get
            Return HmExportado
        End Get
        Set(ByVal Value As String)
            HmExportado = Value
        End Set
    End Property

    Public Property HEvento() As String
        Get
            Return HmEvento
        End Get
        Set(ByVal Value As String)
            HmEvento = Value
        End Set
    End Property

    Public Property Hversao() As String
        Get
            Return Hmversao
        End Get
        Set(ByVal Value As String)
            Hmversao = Value
        End Set
    End Property

    Public Property HidEvento() As String
        Get
            Return HmidEvento
        End Get
        Set(ByVal Value As String)
            HmidEvento = Value
        End Set
    End Property

    ''' <summary>
    ''' HindRetificacao takes a Short, so assigning it from an Integer expression needs an explicit
    ''' CShort under Option Strict On.
    ''' </summary>
    Public Property HindRetificacao() As Short
        Get
            Return HmindRetificacao
        End Get
        Set(ByVal Value As Short)
            HmindRetificacao = Value
        End Set
    End Property

    Public Property HnrRecibo() As String
        Get
            Return HmnrRecibo
        End Get
        Set(ByVal Value As String)
            HmnrRecibo = Value
        End Set
    End Property

    ''' <summary>
    ''' HtpAmb, HprocEmi and HtpInscricao are Short codes stored as plain values, with no lookup or
    ''' range check here.
    ''' </summary>
    Public Property HtpAmb() As Short
        Get
            Return HmtpAmb
        End Get
        Set(ByVal Value As Short)
            HmtpAmb = Value
        End Set
    End Property

    Public Property HprocEmi() As Short
        Get
            Return HmprocEmi
        End Get
        Set(ByVal Value As Short)
            HmprocEmi = Value
        End Set
    End Property

    ''' <summary>
    ''' HverProc is text like verProc, so two versions compare character by character and not
    ''' numerically.
    ''' </summary>
    Public Property HverProc() As String
        Get
            Return HmverProc
        End Get
        Set(ByVal Value As String)
            HmverProc = Value
        End Set
    End Property

    Public Property HtpInscricao() As Short
        Get
            Return HmtpInscricao
        End Get
        Set(ByVal Value As Short)
            HmtpInscricao = Value
        End Set
    End Property

    Public Property HnrInscricao() As String
        Get
            Return HmnrInscricao
        End Get
        Set(ByVal Value As String)
            HmnrInscricao = Value
        End Set
    End Property

    ''' <summary>
    ''' Under the default Option Compare Binary, string equality is case-sensitive, so "ABC" stored
    ''' in HnomeTrab is not equal to "abc".
    ''' </summary>
    Public Property HnomeTrab() As String
        Get
            Return HmnomeTrab
        End Get
        Set(ByVal Value As String)
            HmnomeTrab = Value
        End Set
    End Property

    ''' <summary>
    ''' HdtAlteracao, HdtEf and HdscAlt are three separate strings, and none of them is checked
    ''' against the others.
    ''' </summary>
    Public Property HdtAlteracao() As String
        Get
            Return HmdtAlteracao
        End Get
        Set(ByVal Value As String)
            HmdtAlteracao = Value
        End Set
    End Property

    Public Property HdtEf() As String
        Get
            Return HmdtEf
        End Get
        Set(ByVal Value As String)
            HmdtEf = Value
        End Set
    End Property

    Public Property HdscAlt() As String
        Get
            Return HmdscAlt
        End Get
        Set(ByVal Value As String)
            HmdscAlt = Value
        End Set
    End Property

    ''' <summary>
    ''' The property is HSexo with a capital S while the field is Hmsexo. Visual Basic ignores case,
    ''' so HSexo and Hsexo name the same property.
    ''' </summary>
    Public Property HSexo() As String
        Get
            Return Hmsexo
        End Get
        Set(ByVal Value As String)
            Hmsexo = Value
        End Set
    End Property

    ''' <summary>
    ''' HRacaCor, HEstadoCivil and HgrauInstrucao are independent Short codes. The getters do no
    ''' mapping, so the number stored is the number returned.
    ''' </summary>
    Public Property HRacaCor() As Short
        Get
            Return HmracaCor
        End Get
        Set(ByVal Value As Short)
            HmracaCor = Value
        End Set
    End Property

    Public Property HEstadoCivil() As Short
        Get
            Return HmestadoCivil
        End Get
        Set(ByVal Value As Short)
            HmestadoCivil = Value
        End Set
    End Property

    Public Property HgrauInstrucao() As Short
        Get
            Return HmgrauInstrucao
        End Get
        Set(ByVal Value As Short)
            HmgrauInstrucao = Value
        End Set
    End Property

    ''' <summary>
    ''' Dates in the history copy are strings, so an empty value after a clear is "" rather than a
    ''' minimum date. Code comparing dates has to handle "" before converting.
    ''' </summary>
    Public Property HdtNascto() As String
        Get
            Return HmdtNascto
        End Get
        Set(ByVal Value As String)
            HmdtNascto = Value
        End Set
    End Property

    ''' <summary>
    ''' HcodMunicipioNascto is text, so a code starting with 0 keeps that digit. HufNascto is a
    ''' separate string, with no check that the two agree.
    ''' </summary>
    Public Property HcodMunicipioNascto() As String
        Get
            Return HmcodMunicipioNascto
        End Get
        Set(ByVal Value As String)
            HmcodMunicipioNascto = Value
        End Set
    End Property

    Public Property HufNascto() As String
        Get
            Return HmufNascto
        End Get
        Set(ByVal Value As String)
            HmufNascto = Value
        End Set
    End Property

    ''' <summary>
    ''' HpaisNascto and HpaisNacionalidade are separate strings, so the two may differ without any
    ''' check.
    ''' </summary>
    Public Property HpaisNascto() As String
        Get
            Return HmpaisNascto
        End Get
        Set(ByVal Value As String)
            HmpaisNascto = Value
        End Set
    End Property

    Public Property HpaisNacionalidade() As String
        Get
            Return HmpaisNacionalidade
        End Get
        Set(ByVal Value As String)
            HmpaisNacionalidade = Value
        End Set
    End Property

    Public Property HNomeMae() As String
        Get
            Return HmnomeMae
        End Get
        Set(ByVal Value As String)
            HmnomeMae = Value
        End Set
    End Property

    Public Property HnomePai() As String
        Get
            Return HmnomePai
        End Get
        Set(ByVal Value As String)
            HmnomePai = Value
        End Set
    End Property

    ''' <summary>
    ''' The Ctps number, series and uf are three strings with no joint check, so a series without a
    ''' number is stored as given.
    ''' </summary>
    Public Property HnrCtps() As String
        Get
            Return HmnrCtps
        End Get
        Set(ByVal Value As String)
            HmnrCtps = Value
        End Set
    End Property

    Public Property HserieCtps() As String
        Get
            Return HmserieCtps
        End Get
        Set(ByVal Value As String)
            HmserieCtps = Value
        End Set
    End Property

    Public Property HufCtps() As String
        Get
            Return HmufCtps
        End Get
        Set(ByVal Value As String)
            HmufCtps = Value
        End Set
    End Property

    ''' <summary>
    ''' The RIC, RG and RNE blocks each have a number, an issuing body and an issue date. That makes
    ''' nine strings, all independent of one another.
    ''' </summary>
    Public Property HnrRIC() As String
        Get
            Return HmnrRIC
        End Get
        Set(ByVal Value As String)
            HmnrRIC = Value
        End Set
    End Property

    Public Property HorgaoEmissorRIC() As String
        Get
            Return HmorgaoEmissorRIC
        End Get
        Set(ByVal Value As String)
            HmorgaoEmissorRIC = Value
        End Set
    End Property

    Public Property HdtExpedicaoRIC() As String
        Get
            Return HmdtExpedicaoRIC
        End Get
        Set(ByVal Value As String)
            HmdtExpedicaoRIC = Value
        End Set
    End Property

    Public Property HnrRG() As String
        Get
            Return HmnrRG
        End Get
        Set(ByVal Value As String)
            HmnrRG = Value
        End Set
    End Property

    Public Property HorgaoEmissorRG() As String
        Get
            Return HmorgaoEmissorRG
        End Get
        Set(ByVal Value As String)
            HmorgaoEmissorRG = Value
        End Set
    End Property

    Public Property HdtExpedicaoRG() As String
        Get
            Return HmdtExpedicaoRG
        End Get
        Set(ByVal Value As String)
            HmdtExpedicaoRG = Value
        End Set
    End Property

    Public Property HnrRNE() As String
        Get
            Return HmnrRNE
        End Get
        Set(ByVal Value As String)
            HmnrRNE = Value
        End Set
    End Property

    Public Property HorgaoEmissorRNE() As String
        Get
            Return HmorgaoEmissorRNE
        End Get
        Set(ByVal Value As String)
            HmorgaoEmissorRNE = Value
        End Set
    End Property

    Public Property HdtExpedicaoRNE() As String
        Get
            Return HmdtExpedicaoRNE
        End Get
        Set(ByVal Value As String)
            HmdtExpedicaoRNE = Value
        End Set
    End Property

    Public Property HnrOC() As String
        Get
            Return HmnrOC
        End Get
        Set(ByVal Value As String)
            HmnrOC = Value
        End Set
    End Property

    Public Property HorgaoEmissorOC() As String
        Get
            Return HmorgaoEmissorOC
        End Get
        Set(ByVal Value As String)
            HmorgaoEmissorOC = Value
        End Set
    End Property

    Public Property HdtExpedicaoOC() As String
        Get
            Return HmdtExpedicaoOC
        End Get
        Set(ByVal Value As String)
            HmdtExpedicaoOC = Value
        End Set
    End Property

    ''' <summary>
    ''' HdtValidadeOC and HdtExpedicaoOC are text, so nothing stops a validity date earlier than the
    ''' issue date from being stored.
    ''' </summary>
    Public Property HdtValidadeOC() As String
        Get
            Return HmdtValidadeOC
        End Get
        Set(ByVal Value As String)
            HmdtValidadeOC = Value
        End Set
    End Property

    ''' <summary>
    ''' The CNH properties add HdtPriHab and HcategoriaCNH beside the number and dates, and like the
    ''' others they are plain strings.
    ''' </summary>
    Public Property HnrCNH() As String
        Get
            Return HmnrCNH
        End Get
        Set(ByVal Value As String)
            HmnrCNH = Value
        End Set
    End Property

    Public Property HdtExpedicaoCNH() As String
        Get
            Return HmdtExpedicaoCNH
        End Get
        Set(ByVal Value As String)
            HmdtExpedicaoCNH = Value
        End Set
    End Property

    Public Property HufCNH() As String
        Get
            Return HmufCNH
        End Get
        Set(ByVal Value As String)
            HmufCNH = Value
        End Set
    End Property

    Public Property HdtValidadeCNH() As String
        Get
            Return HmdtValidadeCNH
        End Get
        Set(ByVal Value As String)
            HmdtValidadeCNH = Value
        End Set
    End Property

    Public Property HdtPriHab() As String
        Get
            Return HmdtPriHab
        End Get
        Set(ByVal Value As String)
            HmdtPriHab = Value
        End Set
    End Property

    Public Property HcategoriaCNH() As String
        Get
            Return HmcategoriaCNH
        End Get
        Set(ByVal Value As String)
            HmcategoriaCNH = Value
        End Set
    End Property

    ''' <summary>
    ''' The EndBR address is split into eight text parts, from HtpLogradouroEndBR to HufEndBR, each
    ''' with its own property.
    ''' </summary>
    Public Property HtpLogradouroEndBR() As String
        Get
            Return HmtpLogradouroEndBR
        End Get
        Set(ByVal Value As String)
            HmtpLogradouroEndBR = Value
        End Set
    End Property

    Public Property HdescLogradouroEndBR() As String
        Get
            Return HmdescLogradouroEndBR
        End Get
        Set(ByVal Value As String)
            HmdescLogradouroEndBR = Value
        End Set
    End Property

    ''' <summary>
    ''' The number part of the address is text, so values containing letters are kept unchanged.
    ''' </summary>
    Public Property HnrLogradouroEndBR() As String
        Get
            Return HmnrLogradouroEndBR
        End Get
        Set(ByVal Value As String)
            HmnrLogradouroEndBR = Value
        End Set
    End Property

    Public Property HcomplementoEndBR() As String
        Get
            Return HmcomplementoEndBR
        End Get
        Set(ByVal Value As String)
            HmcomplementoEndBR = Value
        End Set
    End Property

    Public Property HbairroEndBR() As String
        Get
            Return HmbairroEndBR
        End Get
        Set(ByVal Value As String)
            HmbairroEndBR = Value
        End Set
    End Property

    ''' <summary>
    ''' HcepEndBR is text, whereas a numeric type would drop a leading 0 from the code.
    ''' </summary>
    Public Property HcepEndBR() As String
        Get
            Return HmcepEndBR
        End Get
        Set(ByVal Value As String)
            HmcepEndBR = Value
        End Set
    End Property

    Public Property HcodMunicipioEndBR() As String
        Get
            Return HmcodMunicipioEndBR
        End Get
        Set(ByVal Value As String)
            HmcodMunicipioEndBR = Value
        End Set
    End Property

    Public Property HufEndBR() As String
        Get
            Return HmufEndBR
        End Get
        Set(ByVal Value As String)
            HmufEndBR = Value
        End Set
    End Property

    ''' <summary>
    ''' The EndExt address has seven text parts and, unlike EndBR, no uf field.
    ''' </summary>
    Public Property HpaisResidenciaEndExt() As String
        Get
            Return HmpaisResidenciaEndExt
        End Get
        Set(ByVal Value As String)
            HmpaisResidenciaEndExt = Value
        End Set
    End Property

    Public Property HdescLogradouroEndExt() As String
        Get
            Return HmdescLogradouroEndExt
        End Get
        Set(ByVal Value As String)
            HmdescLogradouroEndExt = Value
        End Set
    End Property

    Public Property HnrLogradouroEndExt() As String
        Get
            Return HmnrLogradouroEndExt
        End Get
        Set(ByVal Value As String)
            HmnrLogradouroEndExt = Value
        End Set
    End Property

    Public Property HcomplementoEndExt() As String
        Get
            Return HmcomplementoEndExt
        End Get
        Set(ByVal Value As String)
            HmcomplementoEndExt = Value
        End Set
    End Property

    Public Property HbairroEndExt() As String
        Get
            Return HmbairroEndExt
        End Get
        Set(ByVal Value As String)
            HmbairroEndExt = Value
        End Set
    End Property

    Public Property HnomeCidadeEndExt() As String
        Get
            Return HmnomeCidadeEndExt
        End Get
        Set(ByVal Value As String)
            HmnomeCidadeEndExt = Value
        End Set
    End Property

    Public Property HcodPostalEndExt() As String
        Get
            Return HmcodPostalEndExt
        End Get
        Set(ByVal Value As String)
            HmcodPostalEndExt = Value
        End Set
    End Property

    ''' <summary>
    ''' HdtChegadaEstrang is a text date, and HclassTrabEstrang after it is the only Short in the
    ''' Estrang group.
    ''' </summary>
    Public Property HdtChegadaEstrang() As String
        Get
            Return HmdtChegadaEstrang
        End Get
        Set(ByVal Value As String)
            HmdtChegadaEstrang = Value
        End Set
    End Property

    ''' <summary>
    ''' HclassTrabEstrang is a Short and reads 0 after a clear, the same as a stored code of 0.
    ''' </summary>
    Public Property HclassTrabEstrang() As Short
        Get
            Return HmclassTrabEstrang
        End Get
        Set(ByVal Value As Short)
            HmclassTrabEstrang = Value
        End Set
    End Property

    ''' <summary>
    ''' HcasadoBrEstrang and HfilhosBrEstrang are strings rather than Booleans, so their values are
    ''' whatever text the caller stores.
    ''' </summary>
    Public Property HcasadoBrEstrang() As String
        Get
            Return HmcasadoBrEstrang
        End Get
        Set(ByVal Value As String)
            HmcasadoBrEstrang = Value
        End Set
    End Property

    Public Property HfilhosBrEstrang() As String
        Get
            Return HmfilhosBrEstrang
        End Get
        Set(ByVal Value As String)
            HmfilhosBrEstrang = Value
        End Set
    End Property

    ''' <summary>
    ''' The InfoDefic group has six indicator properties plus an observation text, and no property
    ''' here derives its value from another.
    ''' </summary>
    Public Property HdefMotoraInfoDefic() As String
        Get
            Return HmdefMotoraInfoDefic
        End Get
        Set(ByVal Value As String)
            HmdefMotoraInfoDefic = Value
        End Set
    End Property

    Public Property HdefVisualInfoDefic() As String
        Get
            Return HmdefVisualInfoDefic
        End Get
        Set(ByVal Value As String)
            HmdefVisualInfoDefic = Value
        End Set
    End Property

    Public Property HdefAuditivaInfoDefic() As String
        Get
            Return HmdefAuditivaInfoDefic
        End Get
        Set(ByVal Value As String)
            HmdefAuditivaInfoDefic = Value
        End Set
    End Property

    Public Property HdefMentalInfoDefic() As String
        Get
            Return HmdefMentalInfoDefic
        End Get
        Set(ByVal Value As String)
            HmdefMentalInfoDefic = Value
        End Set
    End Property

    Public Property HdefIntelectualInfoDefic() As String
        Get
            Return HmdefIntelectualInfoDefic
        End Get
        Set(ByVal Value As String)
            HmdefIntelectualInfoDefic = Value
        End Set
    End Property

    Public Property HreabilitacaoInfoDefic() As String
        Get
            Return HmreabilitacaoInfoDefic
        End Get
        Set(ByVal Value As String)
            HmreabilitacaoInfoDefic = Value
        End Set
    End Property

    Public Property HObservacaoInfoDefic() As String
        Get
            Return HmObservacaoInfoDefic
        End Get
        Set(ByVal Value As String)
            HmObservacaoInfoDefic = Value
        End Set
    End Property

    ''' <summary>
    ''' HtrabAposentado is a String rather than a Boolean, so testing it takes a text comparison.
    ''' </summary>
    Public Property HtrabAposentado() As String
        Get
            Return HmtrabAposentado
        End Get
        Set(ByVal Value As String)
            HmtrabAposentado = Value
        End Set
    End Property

    ''' <summary>
    ''' Phone and e-mail values are plain strings with no format check on set, so "" and partial
    ''' values pass straight through.
    ''' </summary>
    Public Property HfonePrincipalContato() As String
        Get
            Return HmfonePrincipalContato
        End Get
        Set(ByVal Value As String)
            HmfonePrincipalContato = Value
        End Set
    End Property

    Public Property HfoneAlternativoContato() As String
        Get
            Return HmfoneAlternativoContato
        End Get
        Set(ByVal Value As String)
            HmfoneAlternativoContato = Value
        End Set
    End Property

    Public Property HemaiPrincipalContato() As String
        Get
            Return HmemaiPrincipalContato
        End Get
        Set(ByVal Value As String)
            HmemaiPrincipalContato = Value
        End Set
    End Property

    Public Property HemaiAlternativoContato() As String
        Get
            Return HmemaiAlternativoContato
        End Get
        Set(ByVal Value As String)
            HmemaiAlternativoContato = Value
        End Set
    End Property

    ''' <summary>
    ''' HtpRegimeTrab and HtpRegimePrev are Short codes stored with no link between them.
    ''' </summary>
    Public Property HtpRegimeTrab() As Short
        Get
            Return HmtpRegimeTrab
        End Get
        Set(ByVal Value As Short)
            HmtpRegimeTrab = Value
        End Set
    End Property

    Public Property HtpRegimePrev() As Short
        Get
            Return HmtpRegimePrev
        End Get
        Set(ByVal Value As Short)
            HmtpRegimePrev = Value
        End Set
    End Property

    ''' <summary>
    ''' Visual Basic ignores case in names, so callers may write this property as HnrRecInfPrelim
    ''' and still reach the same member.
    ''' </summary>
    Public Property HnrRecINfPrelim() As String
        Get
            Return HmnrRecINfPrelim
        End Get
        Set(ByVal Value As String)
            HmnrRecINfPrelim = Value
        End Set
    End Property

    ''' <summary>
    ''' HcadIni is text, so after a clear it reads "" rather than any default indicator value.
    ''' </summary>
    Public Property HcadIni() As String
        Get
            Return HmcadIni
        End Get
        Set(ByVal Value As String)
            HmcadIni = Value
        End Set
    End Property

    ''' <summary>
    ''' The property name is H plus mtvAlter, while its backing field is HmmtvAlter with a doubled
    ''' m, so the Hm prefix here does not mark a field. It is an Integer, unlike the Short codes
    ''' around it, so a value above 32767 is kept rather than overflowing.
    ''' </summary>
    Public Property HmtvAlter() As Integer
        Get
            Return HmmtvAlter
        End Get
        Set(ByVal Value As Integer)
            HmmtvAlter = Value
        End Set
    End Property

    ''' <summary>
    ''' HDtAdmissao is text while HtpAdmissao and HindAdmissao are Short. None of the setters
    ''' converts between those types.
    ''' </summary>
    Public Property HDtAdmissao() As String
        Get
            Return HmdtAdmissao
        End Get
        Set(ByVal Value As String)
            HmdtAdmissao = Value
        End Set
    End Property

    Public Property HtpAdmissao() As Short
        Get
            Return HmtpAdmissao
        End Get
        Set(ByVal Value As Short)
            HmtpAdmissao = Value
        End Set
    End Property

    Public Property HindAdmissao() As Short
        Get
            Return HmindAdmissao
        End Get
        Set(ByVal Value As Short)
            HmindAdmissao = Value
        End Set
    End Property

    ''' <summary>
    ''' HindPrimeiroEmprego is a string indicator, in contrast with the Short HindAdmissao just
    ''' above it.
    ''' </summary>
    Public Property HindPrimeiroEmprego() As String
        Get
            Return HmindPrimeiroEmprego
        End Get
        Set(ByVal Value As String)
            HmindPrimeiroEmprego = Value
        End Set
    End Property

    Public Property HtpRegimeJor() As Short
        Get
            Return HmtpRegimeJor
        End Get
        Set(ByVal Value As Short)
            HmtpRegimeJor = Value
        End Set
    End Property

    ''' <summary>
    ''' HnatAtividade is a Short that round-trips unchanged, like the other codes.
    ''' </summary>
    Public Property HnatAtividade() As Short
        Get
            Return HmnatAtividade
        End Get
        Set(ByVal Value As Short)
            HmnatAtividade = Value
        End Set
    End Property

    ''' <summary>
    ''' HmesdataBase is the property and HmmesdataBase is the field, so reading the prefix as Hm
    ''' points at the wrong member. The month is held as a Short with no range check, so 0 (the
    ''' cleared value) and 13 are both accepted.
    ''' </summary>
    Public Property HmesdataBase() As Short
        Get
            Return HmmesdataBase
        End Get
        Set(ByVal Value As Short)
            HmmesdataBase = Value
        End Set
    End Property

    ''' <summary>
    ''' HcnpjSindCategProf is text, so a value starting with 0 keeps that digit.
    ''' </summary>
    Public Property HcnpjSindCategProf() As String
        Get
            Return HmcnpjSindCategProf
        End Get
        Set(ByVal Value As String)
            HmcnpjSindCategProf = Value
        End Set
    End Property

    ''' <summary>
    ''' HoptanteFGTS is a Short and HdtOpcaoFGTS is its text date, and nothing ties a 0 code to an
    ''' empty date.
    ''' </summary>
    Public Property HoptanteFGTS() As Short
        Get
            Return HmoptanteFGTS
        End Get
        Set(ByVal Value As Short)
            HmoptanteFGTS = Value
        End Set
    End Property

    Public Property HdtOpcaoFGTS() As String
        Get
            Return HmdtOpcaoFGTS
        End Get
        Set(ByVal Value As String)
            HmdtOpcaoFGTS = Value
        End Set
    End Property

    Public Property HhipLeg() As Short
        Get
            Return HmhipLeg
        End Get
        Set(ByVal Value As Short)
            HmhipLeg = Value
        End Set
    End Property

    ''' <summary>
    ''' HtpInscrAlocTemp (a Short) pairs with HnrInscrAlocTemp (text), the same type-and-number
    ''' shape as HtpInscricao and HnrInscricao.
    ''' </summary>
    Public Property HtpInscrAlocTemp() As Short
        Get
            Return HmtpInscrAlocTemp
        End Get
        Set(ByVal Value As Short)
            HmtpInscrAlocTemp = Value
        End Set
    End Property

    Public Property HnrInscrAlocTemp() As String
        Get
            Return HmnrInscrAlocTemp
        End Get
        Set(ByVal Value As String)
            HmnrInscrAlocTemp = Value
        End Set
    End Property

    Public Property HcpfTrabSubstituidoTemp() As String
        Get
            Return HmcpfTrabSubstituidoTemp
        End Get
        Set(ByVal Value As String)
            HmcpfTrabSubstituidoTemp = Value
        End Set
    End Property

    ''' <summary>
    ''' Property HmatricTrabSubstituidoTemp wraps field HmmatricTrabSubstituidoTemp, and the two
    ''' names differ only by the second m.
    ''' </summary>
    Public Property HmatricTrabSubstituidoTemp() As String
        Get
            Return HmmatricTrabSubstituidoTemp
        End Get
        Set(ByVal Value As String)
            HmmatricTrabSubstituidoTemp = Value
        End Set
    End Property

    ''' <summary>
    ''' HindProvimEstat and HtpProvEstat are Short codes, and the three Estat dates after them are
    ''' text, each with its own property.
    ''' </summary>
    Public Property HindProvimEstat() As Short
        Get
            Return HmindProvimEstat
        End Get
        Set(ByVal Value As Short)
            HmindProvimEstat = Value
        End Set
    End Property

    Public Property HtpProvEstat() As Short
        Get
            Return HmtpProvEstat
        End Get
        Set(ByVal Value As Short)
            HmtpProvEstat = Value
        End Set
    End Property

    Public Property HdtNomeacaoEstat() As String
        Get
            Return HmdtNomeacaoEstat
        End Get
        Set(ByVal Value As String)
            HmdtNomeacaoEstat = Value
        End Set
    End Property

    Public Property HdtPosseEstat() As String
        Get
            Return HmdtPosseEstat
        End Get
        Set(ByVal Value As String)
            HmdtPosseEstat = Value
        End Set
    End Property

    Public Property HdtExercicioEstat() As String
        Get
            Return HmdtExercicioEstat
        End Get
        Set(ByVal Value As String)
            HmdtExercicioEstat = Value
        End Set
    End Property

    ''' <summary>
    ''' HCodCargo wraps HmCodCargo, while HCodFuncao wraps the lower-case HmcodFuncao. These case
    ''' differences have no effect in Visual Basic.
    ''' </summary>
    Public Property HCodCargo() As String
        Get
            Return HmCodCargo
        End Get
        Set(ByVal Value As String)
            HmCodCargo = Value
        End Set
    End Property

    Public Property HCodFuncao() As String
        Get
            Return HmcodFuncao
        End Get
        Set(ByVal Value As String)
            HmcodFuncao = Value
        End Set
    End Property

    Public Property HcodCateg() As String
        Get
            Return HmcodCateg
        End Get
        Set(ByVal Value As String)
            HmcodCateg = Value
        End Set
    End Property

    ''' <summary>
    ''' HvlrSalFixo holds the fixed salary as a Double with no sign or range check, so a negative
    ''' amount is stored as given.
    ''' </summary>
    Public Property HvlrSalFixo() As Double
        Get
            ' The getter returns the Double as stored, with no rounding. If a caller stores 0.1 +
            ' 0.2, it reads back as 0.30000000000000004.
            Return HmvlrSalFixo
        End Get
        Set(ByVal Value As Double)
            HmvlrSalFixo = Value
        End Set
    End Property

    ''' <summary>
    ''' The salary unit is a Short code stored independently of the amount; nothing here ties a
    ''' non-zero salary to a non-zero unit.
    ''' </summary>
    Public Property HunidSalFixo() As Short
        Get
            Return HmunidSalFixo
        End Get
        Set(ByVal Value As Short)
            HmunidSalFixo = Value
        End Set
    End Property

    ''' <summary>
    ''' HdescSalVariavel is a separate string, so it can be set whether or not HvlrSalFixo is zero.
    ''' </summary>
    Public Property HdescSalVariavel() As String
        Get
            Return HmdescSalVariavel
        End Get
        Set(ByVal Value As String)
            HmdescSalVariavel = Value
        End Set
    End Property

    ''' <summary>
    ''' HtpContrato is a Short and HdtTermino is a string, and nothing checks that an end date goes
    ''' with any particular contract type.
    ''' </summary>
    Public Property HtpContrato() As Short
        Get
            Return HmtpContrato
        End Get
        Set(ByVal Value As Short)
            HmtpContrato = Value
        End Set
    End Property

    Public Property HdtTermino() As String
        Get
            Return HmdtTermino
        End Get
        Set(ByVal Value As String)
            HmdtTermino = Value
        End Set
    End Property

    ''' <summary>
    ''' HclauAsseg is text, and no check is made on its content.
    ''' </summary>
    Public Property HclauAsseg() As String
        Get
            Return HmclauAsseg
        End Get
        Set(ByVal Value As String)
            HmclauAsseg = Value
        End Set
    End Property

    ''' <summary>
    ''' Each numbered HobsContrTrab property wraps one slot, and the number in the name is the only
    ''' index. Code that goes over all the notes has to name each property in turn.
    ''' </summary>
    Public Property HobsContrTrab0() As String
        Get
            Return HmobsContrTrab0
        End Get
        Set(ByVal Value As String)
            HmobsContrTrab0 = Value
        End Set
    End Property

    ''' <summary>
    ''' Slot 1 is independent of slot 0, so writing one numbered slot never shifts or clears the
    ''' others.
    ''' </summary>
    Public Property HobsContrTrab1() As String
        Get
            Return HmobsContrTrab1
        End Get
        Set(ByVal Value As String)
            HmobsContrTrab1 = Value
        End Set
    End Property

    Public Property HobsContrTrab2() As String
        Get
            Return HmobsContrTrab2
        End Get
        Set(ByVal Value As String)
            HmobsContrTrab2 = Value
        End Set
    End Property

    Public Property HobsContrTrab3() As String
        Get
            Return HmobsContrTrab3
        End Get
        Set(ByVal Value As String)
            HmobsContrTrab3 = Value
        End Set
    End Property

    ''' <summary>
    ''' Slot numbers stay fixed, so an empty slot 4 between filled slots 3 and 5 stays empty rather
    ''' than closing the gap.
    ''' </summary>
    Public Property HobsContrTrab4() As String
        Get
            Return HmobsContrTrab4
        End Get
        Set(ByVal Value As String)
            HmobsContrTrab4 = Value
        End Set
    End Property

    Public Property HobsContrTrab5() As String
        Get
            Return HmobsContrTrab5
        End Get
        Set(ByVal Value As String)
            HmobsContrTrab5 = Value
        End Set
    End Property

    Public Property HobsContrTrab6() As String
        Get
            Return HmobsContrTrab6
        End Get
        Set(ByVal Value As String)
            ' HobsContrTrab6 writes only HmobsContrTrab6, and sLimpaHistorico resets that slot to
            ' "" along with every other numbered slot.
            HmobsContrTrab6 = Value
        End Set
    End Property

End Class
