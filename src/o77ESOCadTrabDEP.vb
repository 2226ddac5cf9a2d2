''' <summary>
''' Reads and writes rows of ESO_CAD_TRABALHADOR_DEP, one dependent of one worker per row, keyed by
''' generation date and time, company, filial, chvIdentificacao and dependent number. Callers set
''' BDConexao and BDClasse and fill the key properties. They then either call MontaSet to load one
''' dependent or all of them and step with LeProximo, or call BuscaChave and then Salva to insert or
''' update the current values. MontaSetAnt copies the newest matching row whose worker row has a
''' nrReciboRetorno into the H properties, so it can be compared with the current values. The query
''' and write methods build marked-up SQL text, have CR77Lib.oSQL.CR_Traduz produce the final
''' statement for the connection, and most report through Retorno: 0 done, 1 no row, 2 error.
''' </summary>
Class o77ESOCadTrabDEP
	Implements IDisposable

	'= Arquivo fonte...............: o77ESOCadTrabDEP.cls
	'= Objetivo....................: Dependentes dos Trabalhadores

	'= Objeto de acesso à tabela ESO_CAD_TRABALHADOR_DEP
	Const ctObj As String = "o77ESOCadTrabDEP"

	''' <summary>
	''' Set only by BuscaChave: True when the key built from the current properties matched a row.
	''' Salva reads it to choose between INSERT and UPDATE.
	''' </summary>
	Private mChaveExiste As Boolean
	''' <summary>
	''' True only after BuscaChave ran its query without error; Salva refuses to run (error 1024)
	''' while it is False. Salva resets neither flag, so call BuscaChave again before each save to
	''' keep both in step with the table.
	''' </summary>
	Private mBuscaChave As Boolean

	''' <summary>
	''' Connection supplied by the caller through BDConexao; every statement of this class is
	''' executed on it.
	''' </summary>
	Private mCnx As ADODB.Connection
	''' <summary>
	''' Result of the last MontaSet or MontaSetAnt, left open so LeProximo can walk it row by row.
	''' </summary>
	Private mDset As ADODB.Recordset
	''' <summary>
	''' Status read through Retorno: 0 success, 1 no row (empty result or end of recordset), 2 error
	''' already shown by CR_ExibeErros.
	''' </summary>
	Private mRetorno As Short

	''' <summary>
	''' Chooses the MontaSet mode: False loads only the dependent named by NroDependente, True loads
	''' every dependent of the worker ordered by NroDependente.
	''' </summary>
	Private mTotalSet As Boolean
	Private mOrdemSet As Short

	''' <summary>
	''' Database kind from BDClasse. New sets it to -1, and the query methods reject -1 with error
	''' 1020, so BDClasse must be set first. MontaSetAnt applies one receipt test fewer when it is
	''' 1.
	''' </summary>
	Private mTipoBanco As Short

	'= Colunas da tabela
	Private mDataGeracao As Object
	Private mHoraGeracao As String
	Private mCodEmpresa As String
	Private mNroFilial As Short
	Private mcpfTrab As String
	Private mnisTrab As String
	Private mCodPessoa As Integer
	Private mchvIdentificacao As String
	Private mmatricula As String
	Private mNroDependente As Short
	Private mtpDep As String
	Private mnomeDep As String
	Private mdtNascto As Object
	Private mcpfDep As String
	Private mdepIRRF As String
	Private mdepRPPS As String
	Private mdepSF As String
	Private mdepPlan As String
	Private mincTrab As String
	''' <summary>
	''' The H-prefixed fields hold the row MontaSetAnt found, kept apart from the current values;
	''' apart from New and their own setters, only sMoveDadosAnt fills them.
	''' </summary>
	Private HmdepPlan As String 'hist
	Private HmincTrab As String 'hist
	Private mChaveAlteracao As String
	Private HmDataGeracao As Object
	Private HmHoraGeracao As String
	Private HmCodEmpresa As String
	Private HmNroFilial As Short
	Private HmcpfTrab As String
	Private HmnisTrab As String
	Private HmCodPessoa As Integer
	Private HmchvIdentificacao As String
	Private Hmmatricula As String
	Private HmNroDependente As Short
	Private HmtpDep As String
	Private HmnomeDep As String
	Private HmdtNascto As Object
	Private HmcpfDep As String
	Private HmdepIRRF As String
	Private HmdepSF As String
	Private msexoDep As String
	Private mdepFinsPrev As String
	Private HmsexoDep As String
	Private HmdepFinsPrev As String

	Public Property DataGeracao() As Object
		Get
			DataGeracao = mDataGeracao
		End Get
		Set(ByVal value As Object)
			mDataGeracao = value
		End Set
	End Property

	Public Property HoraGeracao() As String
		Get
			HoraGeracao = mHoraGeracao
		End Get
		Set(ByVal value As String)
			mHoraGeracao = value
		End Set
	End Property

	Public Property CodEmpresa() As String
		Get
			CodEmpresa = mCodEmpresa
		End Get
		Set(ByVal value As String)
			mCodEmpresa = value
		End Set
	End Property

	Public Property NroFilial() As Short
		Get
			NroFilial = mNroFilial
		End Get
		Set(ByVal value As Short)
			mNroFilial = value
		End Set
	End Property

	Public Property cpfTrab() As String
		Get
			cpfTrab = mcpfTrab
		End Get
		Set(ByVal value As String)
			mcpfTrab = value
		End Set
	End Property

	Public Property nisTrab() As String
		Get
			nisTrab = mnisTrab
		End Get
		Set(ByVal value As String)
			mnisTrab = value
		End Set
	End Property

	Public Property CodPessoa() As Integer
		Get
			CodPessoa = mCodPessoa
		End Get
		Set(ByVal value As Integer)
			mCodPessoa = value
		End Set
	End Property

	Public Property chvIdentificacao() As String
		Get
			chvIdentificacao = mchvIdentificacao
		End Get
		Set(ByVal value As String)
			mchvIdentificacao = value
		End Set
	End Property

	Public Property matricula() As String
		Get
			matricula = mmatricula
		End Get
		Set(ByVal value As String)
			mmatricula = value
		End Set
	End Property

	Public Property NroDependente() As Short
		Get
			NroDependente = mNroDependente
		End Get
		Set(ByVal value As Short)
			mNroDependente = value
		End Set
	End Property

	Public Property tpDep() As String
		Get
			tpDep = mtpDep
		End Get
		Set(ByVal value As String)
			mtpDep = value
		End Set
	End Property

	Public Property nomeDep() As String
		Get
			nomeDep = mnomeDep
		End Get
		Set(ByVal value As String)
			mnomeDep = value
		End Set
	End Property

	Public Property dtNascto() As Object
		Get
			dtNascto = mdtNascto
		End Get
		Set(ByVal value As Object)
			mdtNascto = value
		End Set
	End Property

	Public Property cpfDep() As String
		Get
			cpfDep = mcpfDep
		End Get
		Set(ByVal value As String)
			mcpfDep = value
		End Set
	End Property

	Public Property depIRRF() As String
		Get
			depIRRF = mdepIRRF
		End Get
		Set(ByVal value As String)
			mdepIRRF = value
		End Set
	End Property

	Public Property depSF() As String
		Get
			depSF = mdepSF
		End Get
		Set(ByVal value As String)
			mdepSF = value
		End Set
	End Property

	Public Property sexoDep() As String
		Get
			sexoDep = msexoDep
		End Get
		Set(ByVal value As String)
			msexoDep = value
		End Set
	End Property

	Public Property depFinsPrev() As String
		Get
			depFinsPrev = mdepFinsPrev
		End Get
		Set(ByVal value As String)
			mdepFinsPrev = value
		End Set
	End Property

	Public Property ChaveAlteracao() As String
		Get
			ChaveAlteracao = mChaveAlteracao
		End Get
		Set(ByVal value As String)
			mChaveAlteracao = value
		End Set
	End Property

	Public Property depRPPS() As String
		Get
			depRPPS = mdepRPPS
		End Get
		Set(ByVal value As String)
			mdepRPPS = value
		End Set
	End Property

	Public Property depPlan() As String
		Get
			depPlan = mdepPlan
		End Get
		Set(ByVal value As String)
			mdepPlan = value
		End Set
	End Property

	Public Property incTrab() As String
		Get
			incTrab = mincTrab
		End Get
		Set(ByVal value As String)
			mincTrab = value
		End Set
	End Property
	''' <summary>
	''' Setting the connection also sets mTotalSet to True, so MontaSet lists all dependents unless
	''' TotalSet is set to False after BDConexao, not before it.
	''' </summary>
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal value As ADODB.Connection)
			mCnx = New ADODB.Connection
			mCnx = value
			mTotalSet = True
		End Set
	End Property

	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mRetorno
		End Get
	End Property

	''' <summary>
	''' Overrides the mode that BDConexao sets; whichever of the two assignments runs last decides
	''' the MontaSet mode.
	''' </summary>
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal value As Boolean)
			mTotalSet = value
		End Set
	End Property

	Public WriteOnly Property BDClasse() As Short
		Set(ByVal value As Short)
			mTipoBanco = value
		End Set
	End Property

	Public WriteOnly Property OrdemSet() As Short
		Set(ByVal value As Short)
			mOrdemSet = value
		End Set
	End Property


	'= Rotina de montagem de recordset
	Sub MontaSet()

		' Loads dependents for the key in the current properties into mDset and copies the first
		' row into the current fields through sMoveDados. With TotalSet False the filter also
		' includes NroDependente, so at most one row is expected. With TotalSet True every
		' dependent of that generation and worker comes back, lowest number first, ready for
		' LeProximo. Example: with dependents 1 and 3 stored and TotalSet True, dependent 1 is
		' loaded now and dependent 3 after one LeProximo.
		Dim uwsqlTxt As String = ""
		On Error GoTo ErrorHandler

		Dim lErrLib As Short
		Dim uwMsgErr As String

		' Both checks run before any SQL is built; each shows its error and sets Retorno to 2.
		If mCnx Is Nothing Then
			lErrLib = CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If

		If mTipoBanco = -1 Then
			lErrLib = CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If

		' A fresh recordset replaces any earlier one, so a LeProximo walk still in progress is
		' lost.
		mDset = Nothing
		mDset = New ADODB.Recordset
		'=
		'= Seleciona todos os dependentes - ESO_CAD_TRABALHADOR_DEP da partir do 1
		'=
		uwsqlTxt = "SELECT * FROM ESO_CAD_TRABALHADOR_DEP"
		uwsqlTxt = uwsqlTxt & " WHERE "
		' The @, $[ ] and % prefixes mark the date, text and numeric values for CR_Traduz, which
		' turns this text into the statement held in CR_SQLGerado.
		uwsqlTxt = uwsqlTxt & " DataGeracao = @" & mDataGeracao
		uwsqlTxt = uwsqlTxt & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		uwsqlTxt = uwsqlTxt & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		uwsqlTxt = uwsqlTxt & " AND NroFilial = %" & CStr(mNroFilial)
		uwsqlTxt = uwsqlTxt & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		If mTotalSet = False Then
			uwsqlTxt = uwsqlTxt & " AND NroDependente = %" & CStr(mNroDependente)
		Else
			uwsqlTxt = uwsqlTxt & " ORDER BY NroDependente ASC"
		End If

		With CR77Lib.oSQL
			' If translation fails, the message and the generated text are shown together and
			' nothing is executed.
			If .CR_Traduz(uwsqlTxt, False) = False Then
				uwMsgErr = .CR_MsgErro & vbNewLine & .CR_SQLGerado
				lErrLib = CR77Lib.oErr.CR_ExibeErros(1019, uwMsgErr, 16, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If

			mDset = mCnx.Execute(.CR_SQLGerado, , 0)
		End With

		' An empty result leaves every field as it was and sets Retorno to 1. Otherwise sMoveDados
		' overwrites the fields, key fields included, from the first row and sets Retorno to 0.
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		Else
			sMoveDados()
		End If

		Exit Sub

ErrorHandler:
		lErrLib = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		mRetorno = 2

	End Sub

	'= Rotina de montagem de recordset
	Sub MontaSetAnt()

		' Finds this dependent under related identification keys where the parent worker row in
		' ESO_CAD_TRABALHADOR has a return receipt. It copies the first such row into the H fields
		' through sMoveDadosAnt and leaves the current fields untouched. It filters by CodEmpresa,
		' NroFilial and NroDependente but not by generation date or time, so rows from any
		' generation qualify.
		Dim wchvIdentificacao As String = ""
		On Error GoTo ErrorHandler

		Dim uwtSQL As String = ""
		Dim lErrLib As Short
		Dim uwMsgErr As String

		If mCnx Is Nothing Then
			lErrLib = CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSetAnt", 1)
			mRetorno = 2
			Exit Sub
		End If

		If mTipoBanco = -1 Then
			lErrLib = CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSetAnt", 1)
			mRetorno = 2
			Exit Sub
		End If

		mDset = Nothing
		mDset = New ADODB.Recordset
		'=
		'= Seleciona todos os dependentes - ESO_CAD_TRABALHADOR_DEP da partir do 1
		'=
		uwtSQL = "SELECT ESO_CAD_TRABALHADOR_DEP.* FROM ESO_CAD_TRABALHADOR_DEP, ESO_CAD_TRABALHADOR "
		' The five join conditions tie each dependent row to the worker row of the same generation
		' and identification key, so the receipt tests below apply to that worker row.
		uwtSQL = uwtSQL & " WHERE ESO_CAD_TRABALHADOR_DEP.Datageracao = ESO_CAD_TRABALHADOR.Datageracao "
		uwtSQL = uwtSQL & " AND ESO_CAD_TRABALHADOR_DEP.Horageracao = ESO_CAD_TRABALHADOR.Horageracao "
		uwtSQL = uwtSQL & " AND ESO_CAD_TRABALHADOR_DEP.codempresa = ESO_CAD_TRABALHADOR.codempresa "
		uwtSQL = uwtSQL & " AND ESO_CAD_TRABALHADOR_DEP.nrofilial = ESO_CAD_TRABALHADOR.nrofilial "
		uwtSQL = uwtSQL & " AND ESO_CAD_TRABALHADOR_DEP.chvIdentificacao = ESO_CAD_TRABALHADOR.chvIdentificacao "

		uwtSQL = uwtSQL & " AND ESO_CAD_TRABALHADOR_DEP.CodEmpresa =$[" & mCodEmpresa & "]"
		uwtSQL = uwtSQL & " AND ESO_CAD_TRABALHADOR_DEP.NroFilial = %" & CStr(mNroFilial)

		wchvIdentificacao = mchvIdentificacao

		'= Refinamento do filtro - Troca unicidade pela chave sem a revisão
		wchvIdentificacao = Mid(wchvIdentificacao, 1, VBLibrary.VB6Methods.Len6(wchvIdentificacao) - 2)
		' Mid keeps all but the last two characters of the key, and the three OR terms add back
		' _1, _2 and _3. Example: a key ending in _2 matches stored keys with the same stem ending
		' in _1, _2 or _3. A key shorter than two characters gives Mid a negative length, which
		' raises an error; the handler below then sets Retorno to 2.
		uwtSQL = uwtSQL & " AND (ESO_CAD_TRABALHADOR_DEP.chvIdentificacao =$[" & wchvIdentificacao & "_1]"
		uwtSQL = uwtSQL & " OR ESO_CAD_TRABALHADOR_DEP.chvIdentificacao =$[" & wchvIdentificacao & "_2]"
		uwtSQL = uwtSQL & " OR ESO_CAD_TRABALHADOR_DEP.chvIdentificacao =$[" & wchvIdentificacao & "_3])"
		'=
		uwtSQL = uwtSQL & " AND ESO_CAD_TRABALHADOR_DEP.NroDependente = %" & CStr(mNroDependente)

		' Only worker rows with a receipt number qualify; when mTipoBanco is 1 the IS NOT NULL
		' test is the only receipt test applied.
		uwtSQL = uwtSQL & " AND ESO_CAD_TRABALHADOR.nrReciboRetorno Is not Null "
		If mTipoBanco <> 1 Then 'ORACLE EM BRANCO = NULL
			uwtSQL = uwtSQL & "  AND ESO_CAD_TRABALHADOR.nrReciboRetorno <> $[@@]"
		End If
		' Newest generation comes first, so the row copied into the H fields is the most recent
		' one that qualifies.
		uwtSQL = uwtSQL & " ORDER BY ESO_CAD_TRABALHADOR.DataGeracao DESC, ESO_CAD_TRABALHADOR.HoraGeracao DESC, ESO_CAD_TRABALHADOR.nrReciboRetorno DESC"

		'= ESO_CAD_TRABALHADOR.nrReciboRetorno DESC
		'= Para ser feito o sort descendente por causa dos valores nulos no DB2
		'= No DB2 valores nulo vem sempre primeiro na ordenação

		With CR77Lib.oSQL
			If .CR_Traduz(uwtSQL, False) = False Then
				uwMsgErr = .CR_MsgErro & vbNewLine & .CR_SQLGerado
				lErrLib = CR77Lib.oErr.CR_ExibeErros(1019, uwMsgErr, 16, "Método: MontaSetAnt", 0)
				mRetorno = 2
				Exit Sub
			End If

			mDset = mCnx.Execute(.CR_SQLGerado, , 0)
		End With

		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		Else
			' Only the first row goes into the H fields; LeProximo would copy later rows into the
			' current fields through sMoveDados instead.
			sMoveDadosAnt()
		End If

		Exit Sub

ErrorHandler:
		lErrLib = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSetAnt", 0)
		mRetorno = 2

	End Sub

	''' <summary>
	''' Tests whether a row exists for the full six-part key held in the current properties, returns
	''' the answer and stores it in mChaveExiste for Salva. It does not change Retorno. On any
	''' failure, including a missing connection or BDClasse, it returns False with mBuscaChave
	''' False, which makes a following Salva stop with error 1024.
	''' </summary>
	Function BuscaChave() As Boolean
		Dim uwsqlTxt As String = ""
		On Error GoTo ErrorHandler

		Dim lErrLib As Short
		Dim uwMsgErr As String

		' Cleared before the checks so that an early exit still blocks Salva.
		mBuscaChave = False

		BuscaChave = False

		If mCnx Is Nothing Then
			lErrLib = CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If

		If mTipoBanco = -1 Then
			lErrLib = CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If

		uwsqlTxt = "SELECT * FROM ESO_CAD_TRABALHADOR_DEP"
		uwsqlTxt = uwsqlTxt & " WHERE "
		uwsqlTxt = uwsqlTxt & " DataGeracao = @" & mDataGeracao
		uwsqlTxt = uwsqlTxt & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		uwsqlTxt = uwsqlTxt & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		uwsqlTxt = uwsqlTxt & " AND NroFilial = %" & CStr(mNroFilial)
		uwsqlTxt = uwsqlTxt & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		uwsqlTxt = uwsqlTxt & " AND NroDependente = %" & CStr(mNroDependente)

		' Local recordset, closed and released at Saida on every path, so mDset and any LeProximo
		' walk are unaffected.
		Dim uSet As ADODB.Recordset
		With CR77Lib.oSQL
			If .CR_Traduz(uwsqlTxt, False) = False Then
				uwMsgErr = .CR_MsgErro & vbNewLine & .CR_SQLGerado
				lErrLib = CR77Lib.oErr.CR_ExibeErros(1019, uwMsgErr, 16, "Método: BuscaChave", 0)
				' Leaves through Saida with uSet still Nothing, so the close step is skipped and
				' the function returns False.
				GoTo Saida
			End If

			uSet = mCnx.Execute(.CR_SQLGerado, , 0)
		End With

		If uSet.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If

		' Reached only when the query ran, whether or not it found a row.
		mBuscaChave = True

Saida:
		If Not uSet Is Nothing Then
			If uSet.State <> 0 Then uSet.Close()
		End If
		uSet = Nothing
		Exit Function

ErrorHandler:
		lErrLib = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		' Resume Saida closes the recordset if the error came after it was opened.
		Resume Saida

	End Function

	''' <summary>
	''' Writes the current field values: pModo 1 inserts a new row, any other value updates the row
	''' with the current key. BuscaChave must run first, and its result decides what is allowed. Key
	''' absent with pModo 1 inserts, and key absent with another pModo shows error 45. Key present
	''' with pModo 1 shows error 15, and key present with another pModo updates. Example: a new
	''' dependent after BuscaChave returned False is saved with Salva(1). Success sets Retorno to 0;
	''' every refusal or failure sets 2.
	''' </summary>
	Sub Salva(ByVal pModo As Short)

		Dim uwsqlTxt As String = ""
		On Error GoTo ErrorHandler

		Dim lErrLib As Short
		Dim uwMsgErr As String

		If mBuscaChave = False Then
			lErrLib = CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If

		Dim uwExec As Short
		If mChaveExiste = False Then
			If pModo = 1 Then
				uwExec = 1
			Else
				lErrLib = CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		Else
			If pModo = 1 Then
				lErrLib = CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			Else
				uwExec = 0
			End If
		End If

		'=
		'= Executa o SQL
		'=
ExecutaSQL:
		' The error handler can jump back to ExecutaSQL, so the statement is rebuilt from the
		' fields and executed again.
		If uwExec = 1 Then

			uwsqlTxt = "INSERT INTO ESO_CAD_TRABALHADOR_DEP("
			uwsqlTxt = uwsqlTxt & "DataGeracao,"
			uwsqlTxt = uwsqlTxt & "HoraGeracao,"
			uwsqlTxt = uwsqlTxt & "CodEmpresa,"
			uwsqlTxt = uwsqlTxt & "NroFilial,"
			uwsqlTxt = uwsqlTxt & "cpfTrab,"
			uwsqlTxt = uwsqlTxt & "nisTrab,"
			uwsqlTxt = uwsqlTxt & "CodPessoa,"
			uwsqlTxt = uwsqlTxt & "chvIdentificacao,"
			uwsqlTxt = uwsqlTxt & "matricula,"
			uwsqlTxt = uwsqlTxt & "NroDependente,"
			uwsqlTxt = uwsqlTxt & "tpDep,"
			uwsqlTxt = uwsqlTxt & "nomeDep,"
			uwsqlTxt = uwsqlTxt & "dtNascto,"
			uwsqlTxt = uwsqlTxt & "cpfDep,"
			uwsqlTxt = uwsqlTxt & "depIRRF,"
			uwsqlTxt = uwsqlTxt & "depRPPS,"
			uwsqlTxt = uwsqlTxt & "depSF,"
			uwsqlTxt = uwsqlTxt & "depPlan,"
			uwsqlTxt = uwsqlTxt & "incTrab,"
			uwsqlTxt = uwsqlTxt & "sexoDep,"
			uwsqlTxt = uwsqlTxt & "depFinsPrev,"
			uwsqlTxt = uwsqlTxt & "ChaveAlteracao)"
			uwsqlTxt = uwsqlTxt & " VALUES ("
			' A blank date is written as NULL. A date field still Nothing from New also trims to
			' an empty string and so becomes NULL.
			If Trim(mDataGeracao) = "" Then 'Data
				uwsqlTxt = uwsqlTxt & "NULL,"
			Else
				uwsqlTxt = uwsqlTxt & "@" & mDataGeracao & ","
			End If

			uwsqlTxt = uwsqlTxt & "$[" & mHoraGeracao & "],"
			uwsqlTxt = uwsqlTxt & "$[" & mCodEmpresa & "],"
			uwsqlTxt = uwsqlTxt & "%" & CStr(mNroFilial) & ","
			uwsqlTxt = uwsqlTxt & "$[" & mcpfTrab & "],"
			uwsqlTxt = uwsqlTxt & "$[" & mnisTrab & "],"
			uwsqlTxt = uwsqlTxt & "%" & CStr(mCodPessoa) & ","
			uwsqlTxt = uwsqlTxt & "$[" & mchvIdentificacao & "],"
			uwsqlTxt = uwsqlTxt & "$[" & mmatricula & "],"
			uwsqlTxt = uwsqlTxt & "%" & CStr(mNroDependente) & ","
			uwsqlTxt = uwsqlTxt & "$[" & mtpDep & "],"
			uwsqlTxt = uwsqlTxt & "$[" & mnomeDep & "],"
			If Trim(mdtNascto) = "" Then 'Data
				uwsqlTxt = uwsqlTxt & "NULL,"
			Else
				uwsqlTxt = uwsqlTxt & "@" & mdtNascto & ","
			End If

			uwsqlTxt = uwsqlTxt & "$[" & mcpfDep & "],"
			uwsqlTxt = uwsqlTxt & "$[" & mdepIRRF & "],"
			uwsqlTxt = uwsqlTxt & "$[" & mdepRPPS & "],"
			uwsqlTxt = uwsqlTxt & "$[" & mdepSF & "],"
			uwsqlTxt = uwsqlTxt & "$[" & mdepPlan & "],"
			uwsqlTxt = uwsqlTxt & "$[" & mincTrab & "],"
			uwsqlTxt = uwsqlTxt & "$[" & msexoDep & "],"
			uwsqlTxt = uwsqlTxt & "$[" & mdepFinsPrev & "],"
			uwsqlTxt = uwsqlTxt & "$[" & mChaveAlteracao & "])"
		Else

			' The six key columns appear only in the WHERE clause, so an update never moves a row
			' to another key.
			uwsqlTxt = "UPDATE ESO_CAD_TRABALHADOR_DEP SET "
			uwsqlTxt = uwsqlTxt & "cpfTrab =$[" & mcpfTrab & "],"
			uwsqlTxt = uwsqlTxt & "nisTrab =$[" & mnisTrab & "],"
			uwsqlTxt = uwsqlTxt & "CodPessoa = %" & CStr(mCodPessoa) & ","
			uwsqlTxt = uwsqlTxt & "matricula =$[" & mmatricula & "],"
			uwsqlTxt = uwsqlTxt & "tpDep =$[" & mtpDep & "],"
			uwsqlTxt = uwsqlTxt & "nomeDep =$[" & mnomeDep & "],"
			' Unlike the insert branch, dtNascto becomes NULL here whenever IsDate6 rejects it,
			' not only when it is blank.
			If Not VBLibrary.VB6Methods.IsDate6(mdtNascto) Then
				uwsqlTxt = uwsqlTxt & "dtNascto = NULL,"
			Else
				uwsqlTxt = uwsqlTxt & "dtNascto = @" & mdtNascto & ","
			End If
			uwsqlTxt = uwsqlTxt & "cpfDep =$[" & mcpfDep & "],"
			uwsqlTxt = uwsqlTxt & "depIRRF =$[" & mdepIRRF & "],"
			uwsqlTxt = uwsqlTxt & "depRPPS =$[" & mdepRPPS & "],"
			uwsqlTxt = uwsqlTxt & "depSF =$[" & mdepSF & "],"
			uwsqlTxt = uwsqlTxt & "depPlan =$[" & mdepPlan & "],"
			uwsqlTxt = uwsqlTxt & "incTrab =$[" & mincTrab & "],"
			uwsqlTxt = uwsqlTxt & "sexoDep =$[" & msexoDep & "],"
			uwsqlTxt = uwsqlTxt & "depFinsPrev =$[" & mdepFinsPrev & "],"
			uwsqlTxt = uwsqlTxt & "ChaveAlteracao =$[" & mChaveAlteracao & "]"
			uwsqlTxt = uwsqlTxt & " WHERE "
			uwsqlTxt = uwsqlTxt & " DataGeracao = @" & mDataGeracao
			uwsqlTxt = uwsqlTxt & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			uwsqlTxt = uwsqlTxt & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			uwsqlTxt = uwsqlTxt & " AND NroFilial = %" & CStr(mNroFilial)
			uwsqlTxt = uwsqlTxt & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			uwsqlTxt = uwsqlTxt & " AND NroDependente = %" & CStr(mNroDependente)
		End If

		With CR77Lib.oSQL
			If .CR_Traduz(uwsqlTxt, False) = False Then
				uwMsgErr = .CR_MsgErro & vbNewLine & .CR_SQLGerado
				lErrLib = CR77Lib.oErr.CR_ExibeErros(1019, uwMsgErr, 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If

			' Nothing checks how many rows were affected; Retorno 0 only means the statement ran
			' without error.
			mCnx.Execute(.CR_SQLGerado)
		End With

		mRetorno = 0

Saida:
		Exit Sub

ErrorHandler:
		lErrLib = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0)
		' Each time CR_ExibeErros returns 4, control resumes at ExecutaSQL to rebuild and run the
		' statement again; any other result ends with Retorno 2.
		If lErrLib = 4 Then
			Resume ExecutaSQL
		End If
		mRetorno = 2
		Resume Saida

	End Sub

	Public Property HDataGeracao() As Object
		Get
			Return HmDataGeracao
		End Get
		Set(ByVal Value As Object)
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

	Public Property HNroFilial() As Short
		Get
			Return HmNroFilial
		End Get
		Set(ByVal Value As Short)
			HmNroFilial = Value
		End Set
	End Property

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

	Public Property Hmatricula() As String
		Get
			Return Hmmatricula
		End Get
		Set(ByVal Value As String)
			Hmmatricula = Value
		End Set
	End Property

	Public Property HNroDependente() As Short
		Get
			Return HmNroDependente
		End Get
		Set(ByVal Value As Short)
			HmNroDependente = Value
		End Set
	End Property

	Public Property HtpDep() As String
		Get
			Return HmtpDep
		End Get
		Set(ByVal Value As String)
			HmtpDep = Value
		End Set
	End Property

	Public Property HnomeDep() As String
		Get
			Return HmnomeDep
		End Get
		Set(ByVal Value As String)
			HmnomeDep = Value
		End Set
	End Property

	Public Property HdtNascto() As Object
		Get
			Return HmdtNascto
		End Get
		Set(ByVal Value As Object)
			HmdtNascto = Value
		End Set
	End Property

	Public Property HcpfDep() As String
		Get
			Return HmcpfDep
		End Get
		Set(ByVal Value As String)
			HmcpfDep = Value
		End Set
	End Property

	Public Property HdepIRRF() As String
		Get
			Return HmdepIRRF
		End Get
		Set(ByVal Value As String)
			HmdepIRRF = Value
		End Set
	End Property

	Public Property HdepSF() As String
		Get
			Return HmdepSF
		End Get
		Set(ByVal Value As String)
			HmdepSF = Value
		End Set
	End Property

	Public Property HdepFinsPrev() As String
		Get
			Return HmdepFinsPrev
		End Get
		Set(ByVal Value As String)
			HmdepFinsPrev = Value
		End Set
	End Property
	Public Property HsexoDep() As String
		Get
			Return HmsexoDep
		End Get
		Set(ByVal Value As String)
			HmsexoDep = Value
		End Set
	End Property

	''' <summary>
	''' Copies the row under the cursor of mDset into the current fields, turning NULL into an empty
	''' string for text and date fields and 0 for numeric ones. The key fields are overwritten too,
	''' so a following BuscaChave, Salva or delete uses the key of the loaded row. Retorno becomes 1
	''' with no recordset or at the end, 0 after a full copy, and 2 if a column is missing or a
	''' value does not convert to its field type.
	''' </summary>
	Private Sub sMoveDados()

		On Error GoTo ErrorHandler

		Dim lErrLib As Short

		'=
		'= Move os campos para as variaveis do objeto
		'=
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If

		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If

		' DataGeracao and dtNascto are Object fields, so they take the provider's value as it
		' comes, or an empty string for NULL, which Salva's blank test turns back into NULL.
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

		If IsDBNull(mDset.Fields("NroDependente").Value) Then
			mNroDependente = 0
		Else
			mNroDependente = mDset.Fields("NroDependente").Value
		End If

		If IsDBNull(mDset.Fields("tpDep").Value) Then
			mtpDep = ""
		Else
			mtpDep = mDset.Fields("tpDep").Value
		End If

		If IsDBNull(mDset.Fields("nomeDep").Value) Then
			mnomeDep = ""
		Else
			mnomeDep = mDset.Fields("nomeDep").Value
		End If

		If IsDBNull(mDset.Fields("dtNascto").Value) Then
			mdtNascto = ""
		Else
			mdtNascto = mDset.Fields("dtNascto").Value
		End If

		If IsDBNull(mDset.Fields("cpfDep").Value) Then
			mcpfDep = ""
		Else
			mcpfDep = mDset.Fields("cpfDep").Value
		End If

		If IsDBNull(mDset.Fields("depIRRF").Value) Then
			mdepIRRF = ""
		Else
			mdepIRRF = mDset.Fields("depIRRF").Value
		End If

		If IsDBNull(mDset.Fields("depRPPS").Value) Then
			mdepRPPS = ""
		Else
			mdepRPPS = mDset.Fields("depRPPS").Value
		End If

		If IsDBNull(mDset.Fields("depSF").Value) Then
			mdepSF = ""
		Else
			mdepSF = mDset.Fields("depSF").Value
		End If

		If IsDBNull(mDset.Fields("depPlan").Value) Then
			mdepPlan = ""
		Else
			mdepPlan = mDset.Fields("depPlan").Value
		End If

		If IsDBNull(mDset.Fields("incTrab").Value) Then
			mincTrab = ""
		Else
			mincTrab = mDset.Fields("incTrab").Value
		End If

		If IsDBNull(mDset.Fields("sexoDep").Value) Then
			msexoDep = ""
		Else
			msexoDep = mDset.Fields("sexoDep").Value
		End If

		If IsDBNull(mDset.Fields("depFinsPrev").Value) Then
			mdepFinsPrev = ""
		Else
			mdepFinsPrev = mDset.Fields("depFinsPrev").Value
		End If

		If IsDBNull(mDset.Fields("ChaveAlteracao").Value) Then
			mChaveAlteracao = ""
		Else
			mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
		End If

		mRetorno = 0

		Exit Sub

ErrorHandler:
		lErrLib = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
		mRetorno = 2

	End Sub

	''' <summary>
	''' Same copy as sMoveDados, but into the H fields and from the row MontaSetAnt found; the
	''' current fields are left as they are, and Retorno follows the same 0, 1 and 2 rules.
	''' </summary>
	Private Sub sMoveDadosAnt()

		On Error GoTo ErrorHandler

		Dim lErrLib As Short
		Dim uwMsgErr As String

		'=
		'= Move os campos para as variaveis do objeto
		'=
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If

		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If

		If IsDBNull(mDset.Fields("DataGeracao").Value) Then
			HmDataGeracao = ""
		Else
			HmDataGeracao = mDset.Fields("DataGeracao").Value
		End If

		If IsDBNull(mDset.Fields("HoraGeracao").Value) Then
			HmHoraGeracao = ""
		Else
			HmHoraGeracao = mDset.Fields("HoraGeracao").Value
		End If

		If IsDBNull(mDset.Fields("CodEmpresa").Value) Then
			HmCodEmpresa = ""
		Else
			HmCodEmpresa = mDset.Fields("CodEmpresa").Value
		End If

		If IsDBNull(mDset.Fields("NroFilial").Value) Then
			HmNroFilial = 0
		Else
			HmNroFilial = mDset.Fields("NroFilial").Value
		End If

		If IsDBNull(mDset.Fields("cpfTrab").Value) Then
			HmcpfTrab = ""
		Else
			HmcpfTrab = mDset.Fields("cpfTrab").Value
		End If

		If IsDBNull(mDset.Fields("nisTrab").Value) Then
			HmnisTrab = ""
		Else
			HmnisTrab = mDset.Fields("nisTrab").Value
		End If

		If IsDBNull(mDset.Fields("CodPessoa").Value) Then
			HmCodPessoa = 0
		Else
			HmCodPessoa = mDset.Fields("CodPessoa").Value
		End If

		If IsDBNull(mDset.Fields("chvIdentificacao").Value) Then
			HmchvIdentificacao = ""
		Else
			HmchvIdentificacao = mDset.Fields("chvIdentificacao").Value
		End If

		If IsDBNull(mDset.Fields("matricula").Value) Then
			Hmmatricula = ""
		Else
			Hmmatricula = mDset.Fields("matricula").Value
		End If

		If IsDBNull(mDset.Fields("NroDependente").Value) Then
			HmNroDependente = 0
		Else
			HmNroDependente = mDset.Fields("NroDependente").Value
		End If

		If IsDBNull(mDset.Fields("tpDep").Value) Then
			HmtpDep = ""
		Else
			HmtpDep = mDset.Fields("tpDep").Value
		End If

		If IsDBNull(mDset.Fields("nomeDep").Value) Then
			HmnomeDep = ""
		Else
			HmnomeDep = mDset.Fields("nomeDep").Value
		End If

		If IsDBNull(mDset.Fields("dtNascto").Value) Then
			HmdtNascto = ""
		Else
			HmdtNascto = mDset.Fields("dtNascto").Value
		End If

		If IsDBNull(mDset.Fields("cpfDep").Value) Then
			HmcpfDep = ""
		Else
			HmcpfDep = mDset.Fields("cpfDep").Value
		End If

		If IsDBNull(mDset.Fields("depIRRF").Value) Then
			HmdepIRRF = ""
		Else
			HmdepIRRF = mDset.Fields("depIRRF").Value
		End If

		If IsDBNull(mDset.Fields("depSF").Value) Then
			HmdepSF = ""
		Else
			HmdepSF = mDset.Fields("depSF").Value
		End If

		If IsDBNull(mDset.Fields("sexoDep").Value) Then
			HmsexoDep = ""
		Else
			HmsexoDep = mDset.Fields("sexoDep").Value
		End If

		If IsDBNull(mDset.Fields("depFinsPrev").Value) Then
			HmdepFinsPrev = ""
		Else
			HmdepFinsPrev = mDset.Fields("depFinsPrev").Value
		End If

		mRetorno = 0

		Exit Sub

ErrorHandler:
		lErrLib = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDadosAnt", 0)
		mRetorno = 2

	End Sub

	''' <summary>
	''' Deletes the dependent rows matching CodEmpresa, NroFilial and chvIdentificacao across every
	''' generation date and time, whereas ExcluiDependentes limits the delete to one generation.
	''' Neither checks mCnx or mTipoBanco; with no connection the Execute call fails into the error
	''' handler and Retorno becomes 2. Retorno 0 means the statement ran, even when it deleted
	''' nothing.
	''' </summary>
	Public Sub Exclui()
		Dim uwsqlTxt As String = ""
		On Error GoTo ErrorHandler

		Dim lErrLib As Short
		Dim uwMsgErr As String

		'=
		'= Exclui os dependentes do trabalhador
		'=
		uwsqlTxt = "DELETE FROM ESO_CAD_TRABALHADOR_DEP"
		uwsqlTxt = uwsqlTxt & " WHERE "
		uwsqlTxt = uwsqlTxt & " CodEmpresa =$[" & mCodEmpresa & "]"
		uwsqlTxt = uwsqlTxt & " AND NroFilial = %" & CStr(mNroFilial)
		uwsqlTxt = uwsqlTxt & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"

		With CR77Lib.oSQL
			If .CR_Traduz(uwsqlTxt, False) = False Then
				uwMsgErr = .CR_MsgErro & vbNewLine & .CR_SQLGerado
				lErrLib = CR77Lib.oErr.CR_ExibeErros(1019, uwMsgErr, 16, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If

			mCnx.Execute(.CR_SQLGerado)
		End With

		mRetorno = 0

		Exit Sub

ErrorHandler:
		lErrLib = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		mRetorno = 2

	End Sub

	''' <summary>
	''' Deletes every dependent of one worker within the generation given by DataGeracao and
	''' HoraGeracao, so other generations under the same key remain; Retorno follows the same rules
	''' as Exclui.
	''' </summary>
	Public Sub ExcluiDependentes()
		Dim uwsqlTxt As String = ""
		On Error GoTo ErrorHandler

		Dim lErrLib As Short
		Dim uwMsgErr As String

		'=
		'= Exclui todos os dependentes para este trabalhador
		'=
		uwsqlTxt = "DELETE FROM ESO_CAD_TRABALHADOR_DEP"
		uwsqlTxt = uwsqlTxt & " WHERE "
		uwsqlTxt = uwsqlTxt & " DataGeracao = @" & mDataGeracao
		uwsqlTxt = uwsqlTxt & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		uwsqlTxt = uwsqlTxt & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		uwsqlTxt = uwsqlTxt & " AND NroFilial = %" & CStr(mNroFilial)
		uwsqlTxt = uwsqlTxt & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"

		With CR77Lib.oSQL
			If .CR_Traduz(uwsqlTxt, False) = False Then
				uwMsgErr = .CR_MsgErro & vbNewLine & .CR_SQLGerado
				lErrLib = CR77Lib.oErr.CR_ExibeErros(1019, uwMsgErr, 16, "Método: ExcluiDependentes", 0)
				mRetorno = 2
				Exit Sub
			End If

			mCnx.Execute(.CR_SQLGerado)
		End With

		mRetorno = 0

		Exit Sub

ErrorHandler:
		lErrLib = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: ExcluiDependentes", 0)
		mRetorno = 2

	End Sub
	''' <summary>
	''' Advances mDset one row and copies it into the current fields through sMoveDados, whichever
	''' of MontaSet or MontaSetAnt filled mDset. Retorno becomes 1 at the end or with no recordset.
	''' On Error Resume Next lets errors from MoveNext pass without a message, so loops should stop
	''' on Retorno rather than wait for an exception.
	''' </summary>
	Public Sub LeProximo()

		On Error Resume Next

		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If

		mDset.MoveNext()

		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If

		sMoveDados()

	End Sub

	''' <summary>
	''' Puts the object in its unconfigured state. There is no connection or recordset, and
	''' mTipoBanco -1 makes queries refuse until BDClasse is set. Both search flags are False, so
	''' Salva refuses until BuscaChave runs. String fields start empty; the Object date fields and
	''' the numeric fields keep their defaults of Nothing and 0.
	''' </summary>
	Public Sub New()
		MyBase.New()

		mChaveExiste = False
		mBuscaChave = False

		mCnx = Nothing
		mDset = Nothing

		mTipoBanco = -1

		mHoraGeracao = ""
		mCodEmpresa = ""
		mcpfTrab = ""
		mnisTrab = ""
		mchvIdentificacao = ""
		mmatricula = ""
		mtpDep = ""
		mnomeDep = ""
		mcpfDep = ""
		mdepIRRF = ""
		mdepRPPS = ""
		mdepSF = ""
		mdepPlan = ""
		mincTrab = ""
		HmdepPlan = "" 'hist
		HmincTrab = "" 'hist
		mChaveAlteracao = ""
		HmHoraGeracao = ""
		HmCodEmpresa = ""
		HmcpfTrab = ""
		HmnisTrab = ""
		HmchvIdentificacao = ""
		Hmmatricula = ""
		HmtpDep = ""
		HmnomeDep = ""
		HmcpfDep = ""
		HmdepIRRF = ""
		HmdepSF = ""
		msexoDep = ""
		mdepFinsPrev = ""
		HmsexoDep = ""
		HmdepFinsPrev = ""

		Class_Initialize_VB6()
	End Sub

	Private Sub Class_Initialize_VB6()

	End Sub

	''' <summary>
	''' Sets mDset and mCnx to Nothing without calling Close on either; Dispose is the path that
	''' reaches here.
	''' </summary>
	Private Sub Class_Terminate_VB6()

		On Error Resume Next

		mDset = Nothing
		mCnx = Nothing

	End Sub

#Region "IDisposable Support"
	''' <summary>
	''' Runs the terminate routine and then suppresses finalization. Dispose(disposing) never reads
	''' its argument, so passing False changes nothing.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(False)
		GC.SuppressFinalize(Me)
	End Sub

	Protected Overridable Sub Dispose(disposing As Boolean)
		Class_Terminate_VB6()
	End Sub

#End Region

End Class
