''' <summary>
''' Maps rows of table ESO_S2416_BENEF_PREVID to member fields and builds the SELECT, INSERT, UPDATE
''' and DELETE statements for that table. A caller sets the connection through BDConexao and the
''' database kind through BDClasse, fills the key properties, and then calls MontaSet and LeProximo
''' to read rows, or BuscaChave followed by Salva to write one. sMoveDados copies the current
''' recordset row into the fields that every statement is built from, so a row that was read can be
''' saved or deleted without setting its key again. Text, date and numeric values are written into
''' the statements with their own markers, and oSQL.CR_Traduz turns that text into the SQL that
''' runs. Results come back through Retorno: 0 when the call succeeds, 1 when there is no row, and 2
''' when there is an error.
''' </summary>
Class o77EsoS2416BenPrevid
	Implements IDisposable
	Private Const ctObj As String = "o77EsoS2416BenPrevid" 'nome da classe
	' Variáveis membros
	Private mChaveExiste As Boolean = False
	''' <summary>
	''' True only after BuscaChave has finished its query without error. Salva refuses to run until
	''' this is set, so BuscaChave must be called first.
	''' </summary>
	Private mBuscaChave As Boolean = False
	Private mCnx As ADODB.Connection = Nothing
	Private mDset As ADODB.Recordset = Nothing
	''' <summary>
	''' Status read through Retorno. Set to 0 on success, 1 when MontaSet or LeProximo finds no row,
	''' and 2 on any reported error.
	''' </summary>
	Private mRetorno As Short
	''' <summary>
	''' BDConexao sets this to True, so TotalSet(False) has to be set after the connection or it is
	''' overwritten. When False, MontaSet filters on the whole key instead of loading and ordering
	''' the full set.
	''' </summary>
	Private mTotalSet As Boolean ' Permite montar set total de campos
	Private mOrdemSet As Short
	''' <summary>
	''' -1 means BDClasse was never called. Every query method checks for it and stops before
	''' building any SQL.
	''' </summary>
	Private mTipoBanco As Short = -1
	''' <summary>
	''' Holds either a date value or "" after a null column is read. Salva and the WHERE clauses
	''' write it after the date marker.
	''' </summary>
	Dim mDataGeracao As Object
	Private mHoraGeracao As String = ""
	Private mCodEmpresa As String = ""
	Dim mCompetencia As Integer
	Dim mNroFilial As Short
	Private mcpfTrab As String = ""
	Private mnisTrab As String = ""
	Dim mCodPessoa As Integer
	Private mchvIdentificacao As String = ""
	Private mmatricula As String = ""
	Dim mESTipoCategoria As Short
	Dim mESTipoVinculo As Short
	Private mIndExportacao As String = ""
	Private mExportado As String = ""
	Private mEvento As String = ""
	Private midEvento As String = ""
	Dim mindRetificacao As Short
	Private mnrRecibo As String = ""
	Dim mtpAmb As Short
	Dim mprocEmi As Short
	Private mverProc As String = ""
	Dim mtpInscricao As Short
	Private mnrInscricao As String = ""
	Private mnomeTrab As String = ""
	Private mcpfBenef As String = ""
	Private mnrBenef As String = ""
	''' <summary>
	''' Like mDataGeracao, this holds a date or "" after sMoveDados reads a null. The blank value is
	''' what makes Salva write NULL.
	''' </summary>
	Dim mdtBenef As Object
	Private mtpBenef As String = ""
	Dim mtpPlanRP As Short
	Private mdscSit As String = ""
	Private mindDecJud As String = ""
	Private mindHomologTC As String = ""
	Private mindSuspensao As String = ""
	Dim mtpPenMorte As Short
	Private mnrAtoLegal As String = ""
	Private mmtvSuspensao As String = ""
	Private mdscSuspensao As String = ""
	Private mnrReciboRetorno As String = ""
	Sub New()
		' The initializer body is empty, so every default comes from the field initializers above,
		' including mTipoBanco = -1.
		Call Class_Initialize_VB6()
	End Sub
	''' <summary>
	''' Closes the open result set and releases the references held by this object.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		Call Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
	''' <summary>
	''' The flag is not read. Every call runs Class_Terminate_VB6, which checks for Nothing and
	''' resumes past errors, so a repeated Dispose does nothing further.
	''' </summary>
	Protected Overridable Sub Dispose(disposing As Boolean)
		Call Class_Terminate_VB6()
	End Sub
	''' <summary>
	''' Looks for the latest receipt already returned for this beneficiary and returns it through
	''' pnrReciboRetorno. It matches on company, competência, chvIdentificacao, tpBenef and nrBenef
	''' across all generation dates, considers only rows with Exportado 'S' or 'E' in the current
	''' gTipoAmbAtualeSocial environment, and ignores rows with no receipt. Returns True when one is
	''' found.
	''' </summary>
	Public Function VerifExistenciaRecAnterior(ByRef pnrReciboRetorno As String) As Boolean
		On Error GoTo default_error_handler
		' Variaveis locais
		Dim lSQL As String = ""
		' The guard checks exit before pnrReciboRetorno is cleared, so on these paths the caller's
		' argument keeps its old value and the function returns False.
		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(1002, "", 16, "Método: VerifExistenciaRecAnteerior", 1)
			Exit Function
		End If
		If mTipoBanco = -1 Then
			Call oErr.CR_ExibeErros(1020, "", 16, "Método: VerifExistenciaRecAnteerior", 1)
			Exit Function
		End If
		' Cleared before the query, so a failure from here on does not leave a stale receipt in
		' the caller's variable.
		pnrReciboRetorno = ""
		lSQL = "SELECT * FROM ESO_S2416_BENEF_PREVID"
		lSQL = lSQL & " WHERE "
		' Unlike the other methods, this one writes plain quoted SQL. Single quotes are doubled by
		' Replace, so O'Neil becomes 'O''Neil'.
		lSQL = lSQL & " CodEmpresa ='" & Replace(mCodEmpresa, "'", "''") & "'"
		lSQL = lSQL & " AND Competencia = " & mCompetencia
		lSQL = lSQL & " AND chvIdentificacao ='" & Replace(mchvIdentificacao, "'", "''") & "'"
		lSQL = lSQL & " AND tpBenef ='" & Replace(mtpBenef, "'", "''") & "'"
		lSQL = lSQL & " AND nrBenef ='" & Replace(mnrBenef, "'", "''") & "'"
		lSQL = lSQL & " AND (Exportado = 'S' OR Exportado = 'E')"
		lSQL = lSQL & " AND tpAmb = " & gTipoAmbAtualeSocial
		lSQL = lSQL & " AND nrReciboRetorno Is not Null"
		' A null receipt is excluded for every database kind. An empty-string receipt is filtered
		' out only when mTipoBanco is not 1.
		If mTipoBanco <> 1 Then
			lSQL = lSQL & " AND nrReciboRetorno <> '' "
		End If
		' Newest generation first (date, then time, then receipt), so the single row read below is
		' the most recent one.
		lSQL = lSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"
		' Verificação de erros na montagem do set
		Dim oRs As ADODB.Recordset
		If oSQL.CR_Traduz(lSQL, True) Then
			' Uses the module-level oSQL; no local oSQL is declared in this method.
			oRs = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
		Else
			Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: VerifExistenciaRecAnteerior", 0)
			GoTo ExitProc
		End If
		' Verifica se o registro existe
		If Not oRs.EOF Then
			' Concatenating with "" turns a null field value into an empty string instead of
			' raising an error.
			pnrReciboRetorno = "" & oRs.Fields("nrReciboRetorno").Value
			VerifExistenciaRecAnterior = True
		Else
			pnrReciboRetorno = ""
			VerifExistenciaRecAnterior = False
		End If
ExitProc:
		oRs = Nothing
		Exit Function
default_error_handler:
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: VerifExistenciaRecAnteerior", 0)
		VerifExistenciaRecAnterior = False
		' Resume ExitProc releases the recordset reference on the error path too.
		Resume ExitProc
	End Function
	#Region "get_e_set para ESO_S2416_BENEF_PREVID"
	''' <summary>
	''' Part of the row key used by every SELECT, UPDATE and Exclui. After a read it holds a date or
	''' "".
	''' </summary>
	Public Property DataGeracao() As Object
		Get
			DataGeracao = mDataGeracao
		End Get
		Set(ByVal Value As Object)
			mDataGeracao = Value
		End Set
	End Property
	Public Property HoraGeracao() As String
		Get
			HoraGeracao = mHoraGeracao
		End Get
		Set(ByVal Value As String)
			mHoraGeracao = Value
		End Set
	End Property
	Public Property CodEmpresa() As String
		Get
			CodEmpresa = mCodEmpresa
		End Get
		Set(ByVal Value As String)
			mCodEmpresa = Value
		End Set
	End Property
	''' <summary>
	''' Part of the key in every statement, and also a filter in ExcluiVinc.
	''' </summary>
	Public Property Competencia() As Integer
		Get
			Competencia = mCompetencia
		End Get
		Set(ByVal Value As Integer)
			mCompetencia = Value
		End Set
	End Property
	''' <summary>
	''' Not part of the key for Exclui, but ExcluiVinc filters on it, and MontaSet sorts the full
	''' set by it.
	''' </summary>
	Public Property NroFilial() As Short
		Get
			NroFilial = mNroFilial
		End Get
		Set(ByVal Value As Short)
			mNroFilial = Value
		End Set
	End Property
	Public Property cpfTrab() As String
		Get
			cpfTrab = mcpfTrab
		End Get
		Set(ByVal Value As String)
			mcpfTrab = Value
		End Set
	End Property
	Public Property nisTrab() As String
		Get
			nisTrab = mnisTrab
		End Get
		Set(ByVal Value As String)
			mnisTrab = Value
		End Set
	End Property
	Public Property CodPessoa() As Integer
		Get
			CodPessoa = mCodPessoa
		End Get
		Set(ByVal Value As Integer)
			mCodPessoa = Value
		End Set
	End Property
	''' <summary>
	''' Key column. When empty, Exclui drops its three beneficiary conditions and deletes more than
	''' one row (see Exclui).
	''' </summary>
	Public Property chvIdentificacao() As String
		Get
			chvIdentificacao = mchvIdentificacao
		End Get
		Set(ByVal Value As String)
			mchvIdentificacao = Value
		End Set
	End Property
	Public Property matricula() As String
		Get
			matricula = mmatricula
		End Get
		Set(ByVal Value As String)
			mmatricula = Value
		End Set
	End Property
	Public Property ESTipoCategoria() As Short
		Get
			ESTipoCategoria = mESTipoCategoria
		End Get
		Set(ByVal Value As Short)
			mESTipoCategoria = Value
		End Set
	End Property
	Public Property ESTipoVinculo() As Short
		Get
			ESTipoVinculo = mESTipoVinculo
		End Get
		Set(ByVal Value As Short)
			mESTipoVinculo = Value
		End Set
	End Property
	Public Property IndExportacao() As String
		Get
			IndExportacao = mIndExportacao
		End Get
		Set(ByVal Value As String)
			mIndExportacao = Value
		End Set
	End Property
	Public Property Exportado() As String
		Get
			Exportado = mExportado
		End Get
		Set(ByVal Value As String)
			mExportado = Value
		End Set
	End Property
	Public Property Evento() As String
		Get
			Evento = mEvento
		End Get
		Set(ByVal Value As String)
			mEvento = Value
		End Set
	End Property
	Public Property idEvento() As String
		Get
			idEvento = midEvento
		End Get
		Set(ByVal Value As String)
			midEvento = Value
		End Set
	End Property
	Public Property indRetificacao() As Short
		Get
			indRetificacao = mindRetificacao
		End Get
		Set(ByVal Value As Short)
			mindRetificacao = Value
		End Set
	End Property
	Public Property nrRecibo() As String
		Get
			nrRecibo = mnrRecibo
		End Get
		Set(ByVal Value As String)
			mnrRecibo = Value
		End Set
	End Property
	Public Property tpAmb() As Short
		Get
			tpAmb = mtpAmb
		End Get
		Set(ByVal Value As Short)
			mtpAmb = Value
		End Set
	End Property
	Public Property procEmi() As Short
		Get
			procEmi = mprocEmi
		End Get
		Set(ByVal Value As Short)
			mprocEmi = Value
		End Set
	End Property
	Public Property verProc() As String
		Get
			verProc = mverProc
		End Get
		Set(ByVal Value As String)
			mverProc = Value
		End Set
	End Property
	Public Property tpInscricao() As Short
		Get
			tpInscricao = mtpInscricao
		End Get
		Set(ByVal Value As Short)
			mtpInscricao = Value
		End Set
	End Property
	Public Property nrInscricao() As String
		Get
			nrInscricao = mnrInscricao
		End Get
		Set(ByVal Value As String)
			mnrInscricao = Value
		End Set
	End Property
	Public Property nomeTrab() As String
		Get
			nomeTrab = mnomeTrab
		End Get
		Set(ByVal Value As String)
			mnomeTrab = Value
		End Set
	End Property
	Public Property cpfBenef() As String
		Get
			cpfBenef = mcpfBenef
		End Get
		Set(ByVal Value As String)
			mcpfBenef = Value
		End Set
	End Property
	''' <summary>
	''' Key column, matched together with tpBenef and chvIdentificacao.
	''' </summary>
	Public Property nrBenef() As String
		Get
			nrBenef = mnrBenef
		End Get
		Set(ByVal Value As String)
			mnrBenef = Value
		End Set
	End Property
	''' <summary>
	''' Object so that it can hold either a date or "". Salva writes NULL for "" on INSERT and for
	''' any non-date value on UPDATE.
	''' </summary>
	Public Property dtBenef() As Object
		Get
			dtBenef = mdtBenef
		End Get
		Set(ByVal Value As Object)
			mdtBenef = Value
		End Set
	End Property
	Public Property tpBenef() As String
		Get
			tpBenef = mtpBenef
		End Get
		Set(ByVal Value As String)
			mtpBenef = Value
		End Set
	End Property
	Public Property tpPlanRP() As Short
		Get
			tpPlanRP = mtpPlanRP
		End Get
		Set(ByVal Value As Short)
			mtpPlanRP = Value
		End Set
	End Property
	Public Property dscSit() As String
		Get
			dscSit = mdscSit
		End Get
		Set(ByVal Value As String)
			mdscSit = Value
		End Set
	End Property
	Public Property indDecJud() As String
		Get
			indDecJud = mindDecJud
		End Get
		Set(ByVal Value As String)
			mindDecJud = Value
		End Set
	End Property
	Public Property indHomologTC() As String
		Get
			indHomologTC = mindHomologTC
		End Get
		Set(ByVal Value As String)
			mindHomologTC = Value
		End Set
	End Property
	Public Property indSuspensao() As String
		Get
			indSuspensao = mindSuspensao
		End Get
		Set(ByVal Value As String)
			mindSuspensao = Value
		End Set
	End Property
	Public Property tpPenMorte() As Short
		Get
			tpPenMorte = mtpPenMorte
		End Get
		Set(ByVal Value As Short)
			mtpPenMorte = Value
		End Set
	End Property
	Public Property nrAtoLegal() As String
		Get
			nrAtoLegal = mnrAtoLegal
		End Get
		Set(ByVal Value As String)
			mnrAtoLegal = Value
		End Set
	End Property
	Public Property mtvSuspensao() As String
		Get
			mtvSuspensao = mmtvSuspensao
		End Get
		Set(ByVal Value As String)
			mmtvSuspensao = Value
		End Set
	End Property
	Public Property dscSuspensao() As String
		Get
			dscSuspensao = mdscSuspensao
		End Get
		Set(ByVal Value As String)
			mdscSuspensao = Value
		End Set
	End Property
	''' <summary>
	''' Receipt copied from and to the column of the same name. VerifExistenciaRecAnterior reads it
	''' from earlier exported rows.
	''' </summary>
	Public Property nrReciboRetorno() As String
		Get
			nrReciboRetorno = mnrReciboRetorno
		End Get
		Set(ByVal Value As String)
			mnrReciboRetorno = Value
		End Set
	End Property
	#End Region
	''' <summary>
	''' Besides storing the connection, this switches mTotalSet back to True. Any TotalSet(False)
	''' must therefore be set afterwards.
	''' </summary>
	Public WriteOnly Property BDConexao() As ADODB.Connection
		Set(ByVal Value As ADODB.Connection)
			mCnx = New ADODB.Connection
			mCnx = Value
			mTotalSet = True
		End Set
	End Property
	''' <summary>
	''' 0 success, 1 no row, 2 error, as set by MontaSet, LeProximo, sMoveDados, Salva, Exclui and
	''' ExcluiVinc.
	''' </summary>
	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mRetorno
		End Get
	End Property
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
			mTotalSet = Value
		End Set
	End Property
	''' <summary>
	''' Any value other than -1 lets the query methods run. VerifExistenciaRecAnterior also compares
	''' it with 1 to decide whether empty receipts are filtered.
	''' </summary>
	Public WriteOnly Property BDClasse() As Short
		Set(ByVal Value As Short)
			mTipoBanco = Value
		End Set
	End Property
	Public WriteOnly Property OrdemSet() As Short
		Set(ByVal Value As Short)
			mOrdemSet = Value
		End Set
	End Property
	''' <summary>
	''' Opens mDset for the generation (DataGeracao, HoraGeracao), company and competência, then
	''' loads its first row through sMoveDados. With mTotalSet False it narrows to the single key
	''' row; otherwise it returns every beneficiary, ordered for reading with LeProximo. An empty
	''' result sets Retorno to 1 and leaves the fields unchanged.
	''' </summary>
	Public Sub MontaSet()
		On Error GoTo default_error_handler
		Dim lSQL As String = ""
		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		If mTipoBanco = -1 Then
			Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		' Objeto dataset para armazenar o resultado do select
		If Not mDset Is Nothing AndAlso mDset.State = ADODB.ObjectStateEnum.adStateOpen Then mDset.Close()
		mDset = Nothing
		mDset = New ADODB.Recordset
		' Monta o select com a tabela ESO_S2416_BENEF_PREVID
		lSQL = "SELECT * FROM ESO_S2416_BENEF_PREVID"
		lSQL = lSQL & " WHERE "
		' Values are written straight into the text with the markers CR_Traduz reads: @ for dates,
		' $[ ] around text, % for numbers.
		lSQL = lSQL & " DataGeracao = @" & mDataGeracao
		lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		lSQL = lSQL & " AND Competencia = %" & mCompetencia
		' gAbrirSomenteEvento is a one-shot global switch. It narrows this query to idEvento and
		' is reset at once, so the next MontaSet call from anywhere runs unfiltered unless the
		' flag is set again. An empty midEvento leaves the flag untouched.
		If (gAbrirSomenteEvento And midEvento <> "") Then
			lSQL = lSQL & " AND Idevento =$[" & midEvento & "]"
			gAbrirSomenteEvento = False
		End If
		If mTotalSet = False Then
			' Inclui a chave primaria
			lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			lSQL = lSQL & " AND tpBenef =$[" & mtpBenef & "]"
			lSQL = lSQL & " AND nrBenef =$[" & mnrBenef & "]"
		Else
			' Set total: ordena por filial, trabalhador e beneficio
			lSQL = lSQL & " Order By NroFilial, nomeTrab, tpBenef, nrBenef ASC"
		End If
		Dim oSQL As CRSql80.CRSql = CR77Lib.oSQL
		' Verificação de erros na montagem do set
		If oSQL.CR_Traduz(lSQL, False) Then
			mDset = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
		Else
			Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
			mRetorno = 2
			Exit Sub
		End If
		' No row: status 1. sMoveDados is not called, so the fields still hold what the caller
		' set.
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		Call sMoveDados()
		Exit Sub
default_error_handler:
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		mRetorno = 2
		Exit Sub
	End Sub
	''' <summary>
	''' Checks whether a row with the full seven-column key exists (generation date and time,
	''' company, competência, chvIdentificacao, nrBenef, tpBenef), recording the answer in
	''' mChaveExiste. On success it also sets mBuscaChave, which Salva requires.
	''' </summary>
	Public Function BuscaChave() As Boolean
		On Error GoTo default_error_handler
		' Variaveis locais
		Dim lSQL As String = ""
		' Both flags start False, so an early exit or a failure leaves Salva blocked rather than
		' acting on an earlier lookup.
		mBuscaChave = False
		BuscaChave = False
		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		If mTipoBanco = -1 Then
			Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		' Monta o select com a tabela ESO_S2416_BENEF_PREVID
		lSQL = "SELECT * FROM ESO_S2416_BENEF_PREVID"
		lSQL = lSQL & " WHERE "
		lSQL = lSQL & " DataGeracao = @" & mDataGeracao
		lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		lSQL = lSQL & " AND Competencia = %" & mCompetencia
		lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		lSQL = lSQL & " AND nrBenef =$[" & mnrBenef & "]"
		lSQL = lSQL & " AND tpBenef =$[" & mtpBenef & "]"
		' Objeto dataset para armazenar o resultado do select
		Dim oRs As ADODB.Recordset
		Dim oSQL As CRSql80.CRSql = CR77Lib.oSQL
		' Verificação de erros na montagem do set
		If oSQL.CR_Traduz(lSQL, False) Then
			oRs = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
		Else
			Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: BuscaChave", 0)
			GoTo ExitProc
		End If
		' Verifica se o registro existe
		If oRs.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		' Reached only when the query ran. A translation failure jumps past it, so mBuscaChave
		' stays False.
		mBuscaChave = True
ExitProc:
		' The check for Nothing is needed because the translation-failure path reaches here before
		' oRs was ever assigned.
		If Not oRs Is Nothing AndAlso oRs.State = ADODB.ObjectStateEnum.adStateOpen Then oRs.Close()
		oRs = Nothing
		Exit Function
default_error_handler:
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		Resume ExitProc
	End Function
	''' <summary>
	''' Writes the current fields to the table. pModo 1 asks for an insert; any other value asks for
	''' an update. The decision also depends on the last BuscaChave result. For example, pModo 1
	''' with no existing key gives an INSERT, pModo 2 with an existing key gives an UPDATE, pModo 1
	''' with an existing key reports error 15, and pModo 2 with no key reports error 45. Each
	''' refusal sets Retorno to 2.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		On Error GoTo default_error_handler
		'Finalidade:  Salvar o registro corrente. Se a chave existir, faz UPDATE, se não, faz INSERT
		'Parametros:  ModoOperacao(I,A)
		'Retorno:     Via mRetorno. 0-Ok. 2-Erro
		' Variaveis locais
		Dim lSQL As String = ""
		Dim lInsert As Short   ' 1-INSERT, 0-UPDATE
		' Verificação se pode salvar
		If mBuscaChave = False Then
			Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If
		' Verificação se chave existe para o modo solicitado
		If mChaveExiste = False Then
			If pModo = 1 Then ' Chave nao existe. Pode incluir
				lInsert = 1
			Else ' Verifica se chave nao existe para o update
				Call oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		Else ' Verifica se ja existe para o caso de inclusao (pModo = 1)
			If pModo = 1 Then	' Chave existe, e o usuario esta pedindo um insert
				Call oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			Else
				lInsert = 0
			End If
		End If
' The error handler can resume here, rebuilding and re-executing the whole statement from the
' current field values.
MontaSQL:
		' Monta sql de salvamento
		If lInsert = 1 Then ' Opcao de inclusao
			lSQL = "INSERT INTO ESO_S2416_BENEF_PREVID("
			lSQL = lSQL & "DataGeracao,"
			lSQL = lSQL & "HoraGeracao,"
			lSQL = lSQL & "CodEmpresa,"
			lSQL = lSQL & "Competencia,"
			lSQL = lSQL & "NroFilial,"
			lSQL = lSQL & "cpfTrab,"
			lSQL = lSQL & "nisTrab,"
			lSQL = lSQL & "CodPessoa,"
			lSQL = lSQL & "chvIdentificacao,"
			lSQL = lSQL & "matricula,"
			lSQL = lSQL & "ESTipoCategoria,"
			lSQL = lSQL & "ESTipoVinculo,"
			lSQL = lSQL & "IndExportacao,"
			lSQL = lSQL & "Exportado,"
			lSQL = lSQL & "Evento,"
			lSQL = lSQL & "idEvento,"
			lSQL = lSQL & "indRetificacao,"
			lSQL = lSQL & "nrRecibo,"
			lSQL = lSQL & "tpAmb,"
			lSQL = lSQL & "procEmi,"
			lSQL = lSQL & "verProc,"
			lSQL = lSQL & "tpInscricao,"
			lSQL = lSQL & "nrInscricao,"
			lSQL = lSQL & "nomeTrab,"
			lSQL = lSQL & "cpfBenef,"
			lSQL = lSQL & "nrBenef,"
			lSQL = lSQL & "dtBenef,"
			lSQL = lSQL & "tpBenef,"
			lSQL = lSQL & "tpPlanRP,"
			lSQL = lSQL & "dscSit,"
			lSQL = lSQL & "indDecJud,"
			lSQL = lSQL & "indHomologTC,"
			lSQL = lSQL & "indSuspensao,"
			lSQL = lSQL & "tpPenMorte,"
			lSQL = lSQL & "nrAtoLegal,"
			lSQL = lSQL & "mtvSuspensao,"
			lSQL = lSQL & "dscSuspensao,"
			lSQL = lSQL & "nrReciboRetorno)"
			lSQL = lSQL & " VALUES ("
			' A blank or unset generation date is written as NULL. This matches sMoveDados, which
			' turns a null date column into "".
			If Trim(mDataGeracao) = "" Then
				lSQL = lSQL & "NULL,"
			Else
				lSQL = lSQL & "@" & mDataGeracao & ","
			End If
			lSQL = lSQL & "$[" & mHoraGeracao & "],"
			lSQL = lSQL & "$[" & mCodEmpresa & "],"
			lSQL = lSQL & "%" & mCompetencia & ","
			lSQL = lSQL & "%" & mNroFilial & ","
			lSQL = lSQL & "$[" & mcpfTrab & "],"
			lSQL = lSQL & "$[" & mnisTrab & "],"
			lSQL = lSQL & "%" & mCodPessoa & ","
			lSQL = lSQL & "$[" & mchvIdentificacao & "],"
			lSQL = lSQL & "$[" & mmatricula & "],"
			lSQL = lSQL & "%" & mESTipoCategoria & ","
			lSQL = lSQL & "%" & mESTipoVinculo & ","
			lSQL = lSQL & "$[" & mIndExportacao & "],"
			lSQL = lSQL & "$[" & mExportado & "],"
			lSQL = lSQL & "$[" & mEvento & "],"
			lSQL = lSQL & "$[" & midEvento & "],"
			lSQL = lSQL & "%" & mindRetificacao & ","
			lSQL = lSQL & "$[" & mnrRecibo & "],"
			lSQL = lSQL & "%" & mtpAmb & ","
			lSQL = lSQL & "%" & mprocEmi & ","
			lSQL = lSQL & "$[" & mverProc & "],"
			lSQL = lSQL & "%" & mtpInscricao & ","
			lSQL = lSQL & "$[" & mnrInscricao & "],"
			lSQL = lSQL & "$[" & mnomeTrab & "],"
			lSQL = lSQL & "$[" & mcpfBenef & "],"
			lSQL = lSQL & "$[" & mnrBenef & "],"
			' INSERT decides NULL by blankness only. Any other value, date or not, is written
			' after the date marker.
			If Trim(mdtBenef) = "" Then
				lSQL = lSQL & "NULL,"
			Else
				lSQL = lSQL & "@" & mdtBenef & ","
			End If
			lSQL = lSQL & "$[" & mtpBenef & "],"
			lSQL = lSQL & "%" & mtpPlanRP & ","
			lSQL = lSQL & "$[" & mdscSit & "],"
			lSQL = lSQL & "$[" & mindDecJud & "],"
			lSQL = lSQL & "$[" & mindHomologTC & "],"
			lSQL = lSQL & "$[" & mindSuspensao & "],"
			lSQL = lSQL & "%" & mtpPenMorte & ","
			lSQL = lSQL & "$[" & mnrAtoLegal & "],"
			lSQL = lSQL & "$[" & mmtvSuspensao & "],"
			lSQL = lSQL & "$[" & mdscSuspensao & "],"
			lSQL = lSQL & "$[" & mnrReciboRetorno & "])"
		Else
			' The SET list leaves out all seven key columns, so an update can never move a row to
			' a different key. To change a key, delete the row and insert it again.
			lSQL = "UPDATE ESO_S2416_BENEF_PREVID SET "
			lSQL = lSQL & "NroFilial = %" & mNroFilial & ","
			lSQL = lSQL & "cpfTrab =$[" & mcpfTrab & "],"
			lSQL = lSQL & "nisTrab =$[" & mnisTrab & "],"
			lSQL = lSQL & "CodPessoa = %" & mCodPessoa & ","
			lSQL = lSQL & "matricula =$[" & mmatricula & "],"
			lSQL = lSQL & "ESTipoCategoria = %" & mESTipoCategoria & ","
			lSQL = lSQL & "ESTipoVinculo = %" & mESTipoVinculo & ","
			lSQL = lSQL & "IndExportacao =$[" & mIndExportacao & "],"
			lSQL = lSQL & "Exportado =$[" & mExportado & "],"
			lSQL = lSQL & "Evento =$[" & mEvento & "],"
			lSQL = lSQL & "idEvento =$[" & midEvento & "],"
			lSQL = lSQL & "indRetificacao = %" & mindRetificacao & ","
			lSQL = lSQL & "nrRecibo =$[" & mnrRecibo & "],"
			lSQL = lSQL & "tpAmb = %" & mtpAmb & ","
			lSQL = lSQL & "procEmi = %" & mprocEmi & ","
			lSQL = lSQL & "verProc =$[" & mverProc & "],"
			lSQL = lSQL & "tpInscricao = %" & mtpInscricao & ","
			lSQL = lSQL & "nrInscricao =$[" & mnrInscricao & "],"
			lSQL = lSQL & "nomeTrab =$[" & mnomeTrab & "],"
			lSQL = lSQL & "cpfBenef =$[" & mcpfBenef & "],"
			' Unlike INSERT, UPDATE checks with IsDate6. A value that is not a valid date, such as
			' "" or free text, becomes NULL here.
			If VBLibrary.VB6Methods.IsDate6(mdtBenef) = False Then
				lSQL = lSQL & "dtBenef = NULL,"
			Else
				lSQL = lSQL & "dtBenef = @" & mdtBenef & ","
			End If
			lSQL = lSQL & "tpPlanRP = %" & mtpPlanRP & ","
			lSQL = lSQL & "dscSit =$[" & mdscSit & "],"
			lSQL = lSQL & "indDecJud =$[" & mindDecJud & "],"
			lSQL = lSQL & "indHomologTC =$[" & mindHomologTC & "],"
			lSQL = lSQL & "indSuspensao =$[" & mindSuspensao & "],"
			lSQL = lSQL & "tpPenMorte = %" & mtpPenMorte & ","
			lSQL = lSQL & "nrAtoLegal =$[" & mnrAtoLegal & "],"
			lSQL = lSQL & "mtvSuspensao =$[" & mmtvSuspensao & "],"
			lSQL = lSQL & "dscSuspensao =$[" & mdscSuspensao & "],"
			lSQL = lSQL & "nrReciboRetorno =$[" & mnrReciboRetorno & "]"
			lSQL = lSQL & " WHERE "
			' The WHERE clause repeats the BuscaChave key, so an UPDATE touches the row found
			' there, unless the key fields changed between the two calls.
			lSQL = lSQL & " DataGeracao = @" & mDataGeracao
			lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			lSQL = lSQL & " AND Competencia = %" & mCompetencia
			lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			lSQL = lSQL & " AND nrBenef =$[" & mnrBenef & "]"
			lSQL = lSQL & " AND tpBenef =$[" & mtpBenef & "]"
		End If
		Dim oSQL As CRSql80.CRSql = CR77Lib.oSQL
		' 2o. verificação de erros. No insert/update
		If oSQL.CR_Traduz(lSQL, False) Then
			Call mCnx.Execute(oSQL.CR_SQLGerado)
		Else
			Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: Salva", 0)
			mRetorno = 2
			Exit Sub
		End If
		' Retorno normal da funcao
		mRetorno = 0
ExitProc:
		Exit Sub
default_error_handler:
		' When the error reporter returns 4, control resumes at MontaSQL and the statement is
		' tried again. Any other reply ends with Retorno 2.
		If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
			Resume MontaSQL
		End If
		mRetorno = 2
		Resume ExitProc
	End Sub
	''' <summary>
	''' Copies each column of the current mDset row into its field. Nulls become "" for text and
	''' date fields and 0 for numeric fields, so a row read and saved again turns null numbers into
	''' 0, while blank dates go back as NULL on insert. Sets Retorno to 0 on success and 1 when
	''' there is no current row.
	''' </summary>
	Private Sub sMoveDados()
		On Error GoTo default_error_handler
		'----------------------------------------------------------------------
		'Finalidade:  Passar valores do dataset para as variaveis membro da classe
		'Retorno:     Nada
		If mDset Is Nothing Then mRetorno = 1 : Exit Sub
		If mDset.EOF Then mRetorno = 1 : Exit Sub
		If IsDBNull(mDset.Fields("DataGeracao").Value) Then
			mDataGeracao = ""
		Else
			mDataGeracao = mDset.Fields("DataGeracao").Value
		End If
		If IsDBNull(mDset.Fields("HoraGeracao").Value) Then
			mHoraGeracao = ""
		Else
			mHoraGeracao = mDset.Fields("HoraGeracao").Value
		End If
		If IsDBNull(mDset.Fields("CodEmpresa").Value) Then
			mCodEmpresa = ""
		Else
			mCodEmpresa = mDset.Fields("CodEmpresa").Value
		End If
		If IsDBNull(mDset.Fields("Competencia").Value) Then
			mCompetencia = 0
		Else
			' Numeric columns are assigned to Short or Integer fields. A stored value outside that
			' range raises an error, which the handler reports as Retorno 2, leaving the fields
			' after it unchanged.
			mCompetencia = mDset.Fields("Competencia").Value
		End If
		If IsDBNull(mDset.Fields("NroFilial").Value) Then
			mNroFilial = 0
		Else
			mNroFilial = mDset.Fields("NroFilial").Value
		End If
		If IsDBNull(mDset.Fields("cpfTrab").Value) Then
			mcpfTrab = ""
		Else
			mcpfTrab = mDset.Fields("cpfTrab").Value
		End If
		If IsDBNull(mDset.Fields("nisTrab").Value) Then
			mnisTrab = ""
		Else
			mnisTrab = mDset.Fields("nisTrab").Value
		End If
		If IsDBNull(mDset.Fields("CodPessoa").Value) Then
			mCodPessoa = 0
		Else
			mCodPessoa = mDset.Fields("CodPessoa").Value
		End If
		If IsDBNull(mDset.Fields("chvIdentificacao").Value) Then
			mchvIdentificacao = ""
		Else
			mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
		End If
		If IsDBNull(mDset.Fields("matricula").Value) Then
			mmatricula = ""
		Else
			mmatricula = mDset.Fields("matricula").Value
		End If
		If IsDBNull(mDset.Fields("ESTipoCategoria").Value) Then
			mESTipoCategoria = 0
		Else
			mESTipoCategoria = mDset.Fields("ESTipoCategoria").Value
		End If
		If IsDBNull(mDset.Fields("ESTipoVinculo").Value) Then
			mESTipoVinculo = 0
		Else
			mESTipoVinculo = mDset.Fields("ESTipoVinculo").Value
		End If
		If IsDBNull(mDset.Fields("IndExportacao").Value) Then
			mIndExportacao = ""
		Else
			mIndExportacao = mDset.Fields("IndExportacao").Value
		End If
		If IsDBNull(mDset.Fields("Exportado").Value) Then
			mExportado = ""
		Else
			mExportado = mDset.Fields("Exportado").Value
		End If
		If IsDBNull(mDset.Fields("Evento").Value) Then
			mEvento = ""
		Else
			mEvento = mDset.Fields("Evento").Value
		End If
		If IsDBNull(mDset.Fields("idEvento").Value) Then
			midEvento = ""
		Else
			midEvento = mDset.Fields("idEvento").Value
		End If
		If IsDBNull(mDset.Fields("indRetificacao").Value) Then
			mindRetificacao = 0
		Else
			mindRetificacao = mDset.Fields("indRetificacao").Value
		End If
		If IsDBNull(mDset.Fields("nrRecibo").Value) Then
			mnrRecibo = ""
		Else
			mnrRecibo = mDset.Fields("nrRecibo").Value
		End If
		If IsDBNull(mDset.Fields("tpAmb").Value) Then
			mtpAmb = 0
		Else
			mtpAmb = mDset.Fields("tpAmb").Value
		End If
		If IsDBNull(mDset.Fields("procEmi").Value) Then
			mprocEmi = 0
		Else
			mprocEmi = mDset.Fields("procEmi").Value
		End If
		If IsDBNull(mDset.Fields("verProc").Value) Then
			mverProc = ""
		Else
			mverProc = mDset.Fields("verProc").Value
		End If
		If IsDBNull(mDset.Fields("tpInscricao").Value) Then
			mtpInscricao = 0
		Else
			mtpInscricao = mDset.Fields("tpInscricao").Value
		End If
		If IsDBNull(mDset.Fields("nrInscricao").Value) Then
			mnrInscricao = ""
		Else
			mnrInscricao = mDset.Fields("nrInscricao").Value
		End If
		If IsDBNull(mDset.Fields("nomeTrab").Value) Then
			mnomeTrab = ""
		Else
			mnomeTrab = mDset.Fields("nomeTrab").Value
		End If
		If IsDBNull(mDset.Fields("cpfBenef").Value) Then
			mcpfBenef = ""
		Else
			mcpfBenef = mDset.Fields("cpfBenef").Value
		End If
		If IsDBNull(mDset.Fields("nrBenef").Value) Then
			mnrBenef = ""
		Else
			mnrBenef = mDset.Fields("nrBenef").Value
		End If
		If IsDBNull(mDset.Fields("dtBenef").Value) Then
			mdtBenef = ""
		Else
			mdtBenef = mDset.Fields("dtBenef").Value
		End If
		If IsDBNull(mDset.Fields("tpBenef").Value) Then
			mtpBenef = ""
		Else
			mtpBenef = mDset.Fields("tpBenef").Value
		End If
		If IsDBNull(mDset.Fields("tpPlanRP").Value) Then
			mtpPlanRP = 0
		Else
			mtpPlanRP = mDset.Fields("tpPlanRP").Value
		End If
		If IsDBNull(mDset.Fields("dscSit").Value) Then
			mdscSit = ""
		Else
			mdscSit = mDset.Fields("dscSit").Value
		End If
		If IsDBNull(mDset.Fields("indDecJud").Value) Then
			mindDecJud = ""
		Else
			mindDecJud = mDset.Fields("indDecJud").Value
		End If
		If IsDBNull(mDset.Fields("indHomologTC").Value) Then
			mindHomologTC = ""
		Else
			mindHomologTC = mDset.Fields("indHomologTC").Value
		End If
		If IsDBNull(mDset.Fields("indSuspensao").Value) Then
			mindSuspensao = ""
		Else
			mindSuspensao = mDset.Fields("indSuspensao").Value
		End If
		If IsDBNull(mDset.Fields("tpPenMorte").Value) Then
			mtpPenMorte = 0
		Else
			mtpPenMorte = mDset.Fields("tpPenMorte").Value
		End If
		If IsDBNull(mDset.Fields("nrAtoLegal").Value) Then
			mnrAtoLegal = ""
		Else
			mnrAtoLegal = mDset.Fields("nrAtoLegal").Value
		End If
		If IsDBNull(mDset.Fields("mtvSuspensao").Value) Then
			mmtvSuspensao = ""
		Else
			mmtvSuspensao = mDset.Fields("mtvSuspensao").Value
		End If
		If IsDBNull(mDset.Fields("dscSuspensao").Value) Then
			mdscSuspensao = ""
		Else
			mdscSuspensao = mDset.Fields("dscSuspensao").Value
		End If
		If IsDBNull(mDset.Fields("nrReciboRetorno").Value) Then
			mnrReciboRetorno = ""
		Else
			mnrReciboRetorno = mDset.Fields("nrReciboRetorno").Value
		End If
		' retorno normal
		mRetorno = 0
		Exit Sub
default_error_handler:
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
		mRetorno = 2
		Exit Sub
	End Sub
	''' <summary>
	''' Deletes rows of the current generation, company and competência that have not been exported.
	''' Exportado must be null or something other than 'S' and 'E'. With chvIdentificacao filled
	''' only the one beneficiary row goes; with chvIdentificacao "" every unexported row of that
	''' generation is deleted. Exported rows are never removed, and a delete that matches nothing
	''' still returns 0.
	''' </summary>
	Public Sub Exclui()
		On Error GoTo default_error_handler
		'----------------------------------------------------------------------
		'Finalidade:  Excluir o registro corrente
		' Variaveis locais
		Dim lSQL As String   ' Montagem do sql
		' Monta o sql de exclusao da tabela ESO_S2416_BENEF_PREVID, pela chave primaria
		lSQL = "DELETE FROM ESO_S2416_BENEF_PREVID"
		lSQL = lSQL & " WHERE "
		lSQL = lSQL & " DataGeracao = @" & mDataGeracao
		lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		lSQL = lSQL & " AND Competencia = %" & mCompetencia
		' The Is Null branch is needed because a null Exportado would fail both <> comparisons and
		' the row would otherwise never be deleted.
		lSQL = lSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
		' tpBenef and nrBenef are added only together with chvIdentificacao, so filling them alone
		' does not narrow the delete.
		If mchvIdentificacao <> "" Then
			lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			lSQL = lSQL & " AND tpBenef =$[" & mtpBenef & "]"
			lSQL = lSQL & " AND nrBenef =$[" & mnrBenef & "]"
		End If
		Dim oSQL As CRSql80.CRSql = CR77Lib.oSQL
		' Verificação de erros na montagem do dataset
		If oSQL.CR_Traduz(lSQL, False) Then
			Call mCnx.Execute(oSQL.CR_SQLGerado)
		Else
			Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: Exclui", 0)
			mRetorno = 2
			Exit Sub
		End If
		' Retorno normal da funcao
		mRetorno = 0
		Exit Sub
default_error_handler:
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		mRetorno = 2
		Exit Sub
	End Sub
	''' <summary>
	''' Deletes a beneficiary's unexported rows across every generation date and time. It matches
	''' company, NroFilial, competência, the three beneficiary key columns and the current
	''' gTipoAmbAtualeSocial environment. Unlike Exclui, the beneficiary columns are always applied,
	''' so an empty chvIdentificacao matches only rows where that column is empty.
	''' </summary>
	Public Sub ExcluiVinc()
		On Error GoTo default_error_handler
		'----------------------------------------------------------------------
		'Finalidade:  Excluir o registro corrente
		' Variaveis locais
		Dim lSQL As String   ' Montagem do sql
		' Monta o sql de exclusao da tabela ESO_S2416_BENEF_PREVID, pela chave primaria
		lSQL = "DELETE FROM ESO_S2416_BENEF_PREVID"
		lSQL = lSQL & " WHERE "
		lSQL = lSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
		lSQL = lSQL & " AND NroFilial = %" & mNroFilial
		lSQL = lSQL & " AND Competencia = %" & mCompetencia
		lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		lSQL = lSQL & " AND tpBenef =$[" & mtpBenef & "]"
		lSQL = lSQL & " AND nrBenef =$[" & mnrBenef & "]"
		lSQL = lSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
		' Only rows of the current environment are removed, so the same beneficiary's rows in
		' another tpAmb are kept.
		lSQL = lSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial
		' Executa sql
		Dim oSQL As CRSql80.CRSql = CR77Lib.oSQL
		' Verificação de erros na montagem do dataset
		If oSQL.CR_Traduz(lSQL, False) Then
			Call mCnx.Execute(oSQL.CR_SQLGerado, , 0)
		Else
			Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
			mRetorno = 2
			Exit Sub
		End If
ExitProc:
		' Retorno normal da funcao
		mRetorno = 0
		Exit Sub
default_error_handler:
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: ExcluiVinc", 0)
		mRetorno = 2
		Exit Sub
	End Sub
	''' <summary>
	''' Moves to the next row of the set opened by MontaSet and loads it. Retorno becomes 1 at the
	''' end of the set or when no set exists, and sMoveDados sets 0 or 2 otherwise. A typical loop
	''' is MontaSet, then LeProximo until Retorno is not 0.
	''' </summary>
	Public Sub LeProximo()
		'Finalidade:  Trazer o próximo registro do set
		On Error Resume Next
		If mDset Is Nothing Then ' Nao existe o set de dados
			mRetorno = 1
		Else
			' With On Error Resume Next, a failing MoveNext is silently skipped; the EOF test that
			' follows decides the result.
			mDset.MoveNext()
			If mDset.EOF Then
				mRetorno = 1
			Else
				Call sMoveDados()
			End If
		End If
	End Sub
	Private Sub Class_Initialize_VB6()
		'----------------------------------------------------------------------
		'Finalidade:  Inicializa a classe
		'Parametros:  Nada
		'Retorno:     Nada
	End Sub
	''' <summary>
	''' Runs from Dispose. Resume Next lets cleanup continue even if closing the recordset fails.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		'----------------------------------------------------------------------
		'Finalidade:  Eliminar a classe da memoria
		'Parametros:  Nada
		'Retorno:     Nada
		On Error Resume Next
		' Destruir o objeto
		If Not mDset Is Nothing AndAlso mDset.State = ADODB.ObjectStateEnum.adStateOpen Then mDset.Close()
		mDset = Nothing
		' The recordset is closed; only the reference to the caller's connection is dropped, and
		' that connection is not closed here.
		mCnx = Nothing
	End Sub
End Class
