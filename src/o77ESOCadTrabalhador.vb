' Holds the state for one worker record: an ADODB connection and recordset, a return code, an
' event type and generation date set by callers, and a large set of field values. The field values
' come in two parallel groups: m-prefixed current values and Hm-prefixed history values, matched
' mostly by name. Dates are kept as String or Object and codes as Short, so no date or range check
' happens at this level. Only the event type and generation date can be set from outside through
' properties; every other field is private.
Partial Friend Class o77ESOCadTrabalhador
	Implements IDisposable

	''' <summary>
	''' A fixed text constant shared by all instances. It is not the full class name, so do not
	''' rebuild it from the type name.
	''' </summary>
	Private Const ctObj As String = "o77ESOCadTrabalhad"

	''' <summary>
	''' Kept at instance level, so every member of the class that uses this connection shares the
	''' same one.
	''' </summary>
	Private mCnx As ADODB.Connection
	''' <summary>
	''' A single recordset per instance, so two members of this class that use it cannot each hold
	''' their own open result at the same time.
	''' </summary>
	Private mDset As ADODB.Recordset
	''' <summary>
	''' Short, so a return code starts at 0 until something assigns it.
	''' </summary>
	Private mRetorno As Short

	''' <summary>
	''' A Boolean flag with a Short companion below; both start at False and 0 on a new instance.
	''' </summary>
	Private mTotalSet As Boolean
	Private mOrdemSet As Short

	''' <summary>
	''' Starts at 0, so an unset event type cannot be told apart from an explicit 0.
	''' </summary>
	Private mTipoEvento As Short

    ''' <summary>
    ''' Write-only: callers can set the event type but cannot read it back, so only code inside the
    ''' class can act on it.
    ''' </summary>
    WriteOnly Property TipoEvento() As Short
        Set(ByVal value As Short)
            mTipoEvento = value
        End Set
    End Property
    Private mDataGeracao As String
    ''' <summary>
    ''' Stores any text without parsing or checking. It is a separate field from mDtGeracao, so
    ''' setting one does not change the other.
    ''' </summary>
    Property DataGeracao() As String
        Get
            Return mDataGeracao
        End Get
        Set(ByVal value As String)
            mDataGeracao = value
        End Set
    End Property

    ''' <summary>
    ''' Numeric fields in this group default to 0 and String fields default to Nothing. An
    ''' unassigned code therefore reads the same as a real code of 0.
    ''' </summary>
    Private mNroFilial As Short
    Private mCodPessoa As Integer
    Private mESTipoCategoria As Short
    Private mESTipoVinculo As Short
    Private mDtInicioIntervGeracao As String
    Private mDtFinalIntervGeracao As String
    Private mDtGeracao As String
    Private mindRetificacao As Short
    Private mtpAmb As Short
    Private mprocEmi As Short
    Private mtpInscricao As Short
    Private mdtAlteracao As String
    Private mdtEf As String
    Private mracaCor As Short
    Private mestadoCivil As Short
    Private mgrauInstrucao As Short
    Private mdtNascto As String
    Private mdtExpedicaoRIC As String
    Private mdtExpedicaoRG As String
    Private mdtExpedicaoRNE As String
    Private mdtExpedicaoOC As String
    Private mdtValidadeOC As String
    Private mdtExpedicaoCNH As String
    Private mdtValidadeCNH As String
    Private mdtPriHab As String
    Private mdtChegadaEstrang As String
    Private mclassTrabEstrang As Short
    Private mtpRegimeTrab As Short
    Private mtpRegimePrev As Short
    Private mdtAdmissao As String
    Private mtpAdmissao As Short
    Private mindAdmissao As Short
    Private mtpRegimeJor As Short
    Private mnatAtividade As Short
    Private mmesdataBase As Short
    Private moptanteFGTS As Short
    Private mdtOpcaoFGTS As String
    Private mhipLeg As Short
    Private mtpInscrAlocTemp As Short
    Private mindProvimEstat As Short
    Private mtpProvEstat As Short
    Private mdtNomeacaoEstat As String
    Private mdtPosseEstat As String
    Private mdtExercicioEstat As String
    Private mvlrSalFixo As Double
    Private munidSalFixo As Short
    Private mtpContrato As Short
    Private mdtTermino As String
    Private mtpInscricaoLocTrab As Short
    Private mdtTransfDom As String
    Private mqtdHorasTF As Double
    Private mtpJornadaTF As Short
    Private mdtInicioVinculoEmprAnterior As String
    Private mdtIniAfast As String
    Private mdtDeslig As String
    Private mdtAdmissaoOrigemTSVDS As String
    Private mdtAdmissaoCedente As String
    Private minfoOnusCedente As Short
    Private mtpRegTrabCedente As Short
    Private mtpRegPrevCedente As Short
    Private mvlrBolsaTSVES As Double
    Private mdtPrevistoTerminoTSVES As String




	''' <summary>
	''' Typed as Object rather than String like the other dates, so they can hold any value, such as
	''' DBNull read from an ADODB field. Code that reads them must check the type before treating
	''' them as text.
	''' </summary>
	Private mdtIngSvPub As Object
	Private mdtIniAbono As Object
	Private mdtIniParc As Object
	Private mdtIngrCargo As Object

	Private mdtIniCessao As Object




	''' <summary>
	''' History counterparts of the Object date fields above, with the same need for a type check
	''' before use.
	''' </summary>
	Private HmdtIngSvPub As Object
	Private HmdtIniAbono As Object
	Private HmdtIniParc As Object
	Private HmdtIngrCargo As Object

	Private HmdtIniCessao As Object




	Private mtpInclContr As Short
	Private mtpInscrTomaServ As Short
	Private mtpInscrAprend As Short
	Private mtpPlanRP As Short
	Private mdtIngrCarr As String

	'------Historico-----------------



	Private HmtpInclContr As Short
	''' <summary>
	''' Each Hm field here mirrors the m field of the same suffix and type, so a new tracked value
	''' needs both declarations.
	''' </summary>
	Private HmtpInscrTomaServ As Short
	Private HmtpInscrAprend As Short
	Private HmtpPlanRP As Short
	Private HmdtIngrCarr As String

	Private mmtvAlter As Integer

	''' <summary>
	''' The history group mostly mirrors the current group. HmdtAsoAdm has no m-prefixed partner in
	''' this class.
	''' </summary>
	Private HmmtvAlter As Integer
	Private HmDataGeracao As String
	Private HmNroFilial As Short
	Private HmCodPessoa As Integer
	Private HmESTipoCategoria As Short
	Private HmESTipoVinculo As Short
	Private HmDtInicioIntervGeracao As String
	Private HmDtFinalIntervGeracao As String
	Private HmDtGeracao As String
	Private HmindRetificacao As Short
	Private HmtpAmb As Short
	Private HmprocEmi As Short
	Private HmtpInscricao As Short
	Private HmdtAlteracao As String
	Private HmdtEf As String
	Private HmracaCor As Short
	Private HmestadoCivil As Short
	Private HmgrauInstrucao As Short
	Private HmdtNascto As String
	Private HmdtExpedicaoRIC As String
	Private HmdtExpedicaoRG As String
	Private HmdtExpedicaoRNE As String
	Private HmdtExpedicaoOC As String
	Private HmdtValidadeOC As String
	Private HmdtExpedicaoCNH As String
	Private HmdtValidadeCNH As String
	Private HmdtPriHab As String
	Private HmdtChegadaEstrang As String
	Private HmclassTrabEstrang As Short
	Private HmtpRegimeTrab As Short
	Private HmtpRegimePrev As Short
	Private HmdtAdmissao As String
	Private HmtpAdmissao As Short
	Private HmindAdmissao As Short
	Private HmtpRegimeJor As Short
	Private HmnatAtividade As Short
	Private HmmesdataBase As Short
	Private HmoptanteFGTS As Short
	Private HmdtOpcaoFGTS As String
	Private HmhipLeg As Short
	Private HmtpInscrAlocTemp As Short
	Private HmindProvimEstat As Short
	Private HmtpProvEstat As Short
	Private HmdtNomeacaoEstat As String
	Private HmdtPosseEstat As String
	Private HmdtExercicioEstat As String
	Private HmvlrSalFixo As Double
	Private HmunidSalFixo As Short
	Private HmtpContrato As Short
	Private HmdtTermino As String
	Private HmtpInscricaoLocTrab As Short
	Private HmdtTransfDom As String
	Private HmqtdHorasTF As Double
	Private HmtpJornadaTF As Short
	Private HmdtInicioVinculoEmprAnterior As String
	Private HmdtIniAfast As String
	Private HmdtDeslig As String
	Private HmdtAsoAdm As String
	Private HmdtAdmissaoOrigemTSVDS As String
	Private HmdtAdmissaoCedente As String
	Private HminfoOnusCedente As Short
	Private HmtpRegTrabCedente As Short
	Private HmtpRegPrevCedente As Short
	Private HmvlrBolsaTSVES As Double
	Private HmdtPrevistoTerminoTSVES As String



	''' <summary>
	''' mdtAltCPFMD is an Object like the other Object dates, while mtpInscAnt is a Short code that
	''' defaults to 0.
	''' </summary>
	Private mtpInscAnt As Short
	Private mdtAltCPFMD As Object


	''' <summary>
	''' History pair for the two fields above, using the same types.
	''' </summary>
	Private HmtpInscAnt As Short
	Private HmdtAltCPFMD As Object
End Class
