' Reads, checks for, inserts, updates and deletes rows of the ESO_COND_AMB_TRAB_RESP table through
' an ADO connection, holding one row's columns in private fields that are exposed as properties.
' Callers set BDConexao, BDClasse and the key properties first. MontaSet loads matching rows into
' a recordset, sMoveDados copies the current row into the fields, and LeProximo steps through the
' rest. Salva needs a BuscaChave call beforehand, because BuscaChave sets the existence flags that
' decide between INSERT and UPDATE. Every statement is written with $[ ], % and @ markers and
' passed through CR_Traduz before execution, and outcomes are reported through Retorno rather than
' by raising errors.
Option Strict Off
Option Explicit On

Friend Class o77EsoCnAmTrResp
	Implements System.IDisposable
	'
	'-----------------------------------------------------------------------------------------------
	'
	'Rotinas references:
	'    HABILITACAO
	'-----------------------------------------------------------------------------------------------
	Private Const ctObj As String = "o77EsoCnAmTrResp"
	
	''' <summary>
	''' Set by BuscaChave when its query finds a row. Salva reads it to decide whether the save is
	''' an INSERT or an UPDATE.
	''' </summary>
	Private mChaveExiste As Boolean
	''' <summary>
	''' True only after a BuscaChave call has completed its query. Salva refuses to run while it is
	''' False, so BuscaChave must be called before Salva.
	''' </summary>
	Private mBuscaChave As Boolean
	Private mCnx As ADODB.Connection
	Private mDset As ADODB.Recordset
	''' <summary>
	''' Result code read through Retorno. MontaSet, Salva, sMoveDados, Exclui and LeProximo write
	''' it, but BuscaChave does not, so after BuscaChave it still holds the previous method's value.
	''' </summary>
	Private mRetorno As Short
	''' <summary>
	''' Chooses how MontaSet filters: False restricts the query to one nroSeql, True loads all
	''' sequences for the key. Assigning BDConexao forces it to True.
	''' </summary>
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' Starts at -1, and MontaSet and BuscaChave refuse to query while it still has that value, so
	''' BDClasse must be assigned before them.
	''' </summary>
	Private mTipoBanco As Short
	
	''' <summary>
	''' Declared as Object so it can hold either a date read from the table or the empty string
	''' sMoveDados stores for a NULL column.
	''' </summary>
	Private mDataGeracao As Object
	Private mHoraGeracao As String
	Private mCodEmpresa As String
	Private mNroFilial As Short
	Private mcpfTrab As String
	Private mnisTrab As String
	Private mCodPessoa As Integer
	Private mchvIdentificacao As String
	Private mmatricula As String
	Private mCodAmbiente As String
	Private mnroSeql As Short
	Private mnisRespRegAmb As String
	Private mnrOcRegAmb As String
	Private mufOcRegAmb As String
	Private mChaveAlteracao As String
	Private mcpfResp As String
	Private mnmResp As String
	Private mideOC As Short
	Private mdscOC As String
	Private mmetErg1 As String
	Private mmetErg2 As String
	Private mmetErg3 As String
	Private mmetErg4 As String
	Private mobservacao1 As String
	Private mobservacao2 As String
	Private mobservacao3 As String
	Private mobservacao4 As String
	
	'% cpfResp: Propriedade para armazenar e retornar o valor do campo cpfResp
	Public Property cpfResp() As String
		Get
			cpfResp = mcpfResp
		End Get
		Set(ByVal Value As String)
			mcpfResp = Value
		End Set
	End Property
	
	'% nmResp: Propriedade para armazenar e retornar o valor do campo nmResp
	Public Property nmResp() As String
		Get
			nmResp = mnmResp
		End Get
		Set(ByVal Value As String)
			mnmResp = Value
		End Set
	End Property
	
	'% ideOC: Propriedade para armazenar e retornar o valor do campo ideOC
	Public Property ideOC() As Short
		Get
			ideOC = mideOC
		End Get
		Set(ByVal Value As Short)
			mideOC = Value
		End Set
	End Property
	
	'% dscOC: Propriedade para armazenar e retornar o valor do campo dscOC
	Public Property dscOC() As String
		Get
			dscOC = mdscOC
		End Get
		Set(ByVal Value As String)
			mdscOC = Value
		End Set
	End Property
	
	'% metErg1: Propriedade para armazenar e retornar o valor do campo metErg1
	Public Property metErg1() As String
		Get
			metErg1 = mmetErg1
		End Get
		Set(ByVal Value As String)
			mmetErg1 = Value
		End Set
	End Property
	
	'% metErg2: Propriedade para armazenar e retornar o valor do campo metErg2
	Public Property metErg2() As String
		Get
			metErg2 = mmetErg2
		End Get
		Set(ByVal Value As String)
			mmetErg2 = Value
		End Set
	End Property
	
	'% metErg3: Propriedade para armazenar e retornar o valor do campo metErg3
	Public Property metErg3() As String
		Get
			metErg3 = mmetErg3
		End Get
		Set(ByVal Value As String)
			mmetErg3 = Value
		End Set
	End Property
	
	'% metErg4: Propriedade para armazenar e retornar o valor do campo metErg4
	Public Property metErg4() As String
		Get
			metErg4 = mmetErg4
		End Get
		Set(ByVal Value As String)
			mmetErg4 = Value
		End Set
	End Property
	
	'% observacao1: Propriedade para armazenar e retornar o valor do campo observacao1
	Public Property observacao1() As String
		Get
			observacao1 = mobservacao1
		End Get
		Set(ByVal Value As String)
			mobservacao1 = Value
		End Set
	End Property
	
	'% observacao2: Propriedade para armazenar e retornar o valor do campo observacao2
	Public Property observacao2() As String
		Get
			observacao2 = mobservacao2
		End Get
		Set(ByVal Value As String)
			mobservacao2 = Value
		End Set
	End Property
	
	'% observacao3: Propriedade para armazenar e retornar o valor do campo observacao3
	Public Property observacao3() As String
		Get
			observacao3 = mobservacao3
		End Get
		Set(ByVal Value As String)
			mobservacao3 = Value
		End Set
	End Property
	
	'% Observacao4: Propriedade para armazenar e retornar o valor do campo Observacao4
	Public Property Observacao4() As String
		Get
			Observacao4 = mobservacao4
		End Get
		Set(ByVal Value As String)
			mobservacao4 = Value
		End Set
	End Property
	
	'% DataGeracao: Propriedade para armazenar e retornar o valor do campo DataGeracao
	Public Property DataGeracao() As Object
		Get
			DataGeracao = mDataGeracao
		End Get
		Set(ByVal Value As Object)
			mDataGeracao = Value
		End Set
	End Property
	
	'% HoraGeracao: Propriedade para armazenar e retornar o valor do campo HoraGeracao
	Public Property HoraGeracao() As String
		Get
			HoraGeracao = mHoraGeracao
		End Get
		Set(ByVal Value As String)
			mHoraGeracao = Value
		End Set
	End Property
	
	'% CodEmpresa: Propriedade para armazenar e retornar o valor do campo CodEmpresa
	Public Property CodEmpresa() As String
		Get
			CodEmpresa = mCodEmpresa
		End Get
		Set(ByVal Value As String)
			mCodEmpresa = Value
		End Set
	End Property
	
	'% NroFilial: Propriedade para armazenar e retornar o valor do campo NroFilial
	Public Property NroFilial() As Short
		Get
			NroFilial = mNroFilial
		End Get
		Set(ByVal Value As Short)
			mNroFilial = Value
		End Set
	End Property
	
	'% cpfTrab: Propriedade para armazenar e retornar o valor do campo cpfTrab
	Public Property cpfTrab() As String
		Get
			cpfTrab = mcpfTrab
		End Get
		Set(ByVal Value As String)
			mcpfTrab = Value
		End Set
	End Property
	
	'% nisTrab: Propriedade para armazenar e retornar o valor do campo nisTrab
	Public Property nisTrab() As String
		Get
			nisTrab = mnisTrab
		End Get
		Set(ByVal Value As String)
			mnisTrab = Value
		End Set
	End Property
	
	'% CodPessoa: Propriedade para armazenar e retornar o valor do campo CodPessoa
	Public Property CodPessoa() As Integer
		Get
			CodPessoa = mCodPessoa
		End Get
		Set(ByVal Value As Integer)
			mCodPessoa = Value
		End Set
	End Property
	
	'% chvIdentificacao: Propriedade para armazenar e retornar o valor do campo chvIdentificacao
	Public Property chvIdentificacao() As String
		Get
			chvIdentificacao = mchvIdentificacao
		End Get
		Set(ByVal Value As String)
			mchvIdentificacao = Value
		End Set
	End Property
	
	'% matricula: Propriedade para armazenar e retornar o valor do campo matricula
	Public Property matricula() As String
		Get
			matricula = mmatricula
		End Get
		Set(ByVal Value As String)
			mmatricula = Value
		End Set
	End Property
	
	'% CodAmbiente: Propriedade para armazenar e retornar o valor do campo CodAmbiente
	Public Property CodAmbiente() As String
		Get
			CodAmbiente = mCodAmbiente
		End Get
		Set(ByVal Value As String)
			mCodAmbiente = Value
		End Set
	End Property
	
	'% nroSeql: Propriedade para armazenar e retornar o valor do campo nroSeql
	Public Property nroSeql() As Short
		Get
			nroSeql = mnroSeql
		End Get
		Set(ByVal Value As Short)
			mnroSeql = Value
		End Set
	End Property
	
	'% nisRespRegAmb: Propriedade para armazenar e retornar o valor do campo nisRespRegAmb
	Public Property nisRespRegAmb() As String
		Get
			nisRespRegAmb = mnisRespRegAmb
		End Get
		Set(ByVal Value As String)
			mnisRespRegAmb = Value
		End Set
	End Property
	
	'% nrOcRegAmb: Propriedade para armazenar e retornar o valor do campo nrOcRegAmb
	Public Property nrOcRegAmb() As String
		Get
			nrOcRegAmb = mnrOcRegAmb
		End Get
		Set(ByVal Value As String)
			mnrOcRegAmb = Value
		End Set
	End Property
	
	'% ufOcRegAmb: Propriedade para armazenar e retornar o valor do campo ufOcRegAmb
	Public Property ufOcRegAmb() As String
		Get
			ufOcRegAmb = mufOcRegAmb
		End Get
		Set(ByVal Value As String)
			mufOcRegAmb = Value
		End Set
	End Property
	
	'% ChaveAlteracao: Propriedade para armazenar e retornar o valor do campo ChaveAlteracao
	Public Property ChaveAlteracao() As String
		Get
			ChaveAlteracao = mChaveAlteracao
		End Get
		Set(ByVal Value As String)
			mChaveAlteracao = Value
		End Set
	End Property
	
	'% BDConexao: devolve o objeto Connection
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			' The reference assigned on the next line replaces the newly created Connection, so
			' mCnx ends up pointing to the caller's connection.
			mCnx = New ADODB.Connection
			mCnx = Value
			' Connecting switches MontaSet to whole-set mode as a side effect. A caller that wants
			' a single nroSeql must set TotalSet to False after setting BDConexao, not before.
			mTotalSet = True
		End Set
	End Property
	
	'% Retorno: Valor de retorno do metodo (0=OK,1=EOF/BOF, 2=Erro)
	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mRetorno
		End Get
	End Property
	
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
			' Overrides the True that BDConexao sets, so its effect depends on being assigned
			' after the connection.
			mTotalSet = Value
		End Set
	End Property
	
	'% BDClasse: Propriedade que informa a classe do banco de dados.
	
	Public WriteOnly Property BDClasse() As Short
		Set(ByVal Value As Short)
			' Any value other than -1 satisfies the checks in MontaSet and BuscaChave. The value
			' itself is not read anywhere else in this class.
			mTipoBanco = Value
		End Set
	End Property
	
	'---------------------------------------------------------------------------------------
	' Procedure : OrdemSet
	' DateTime  : 05/10/1999 10:47
	' Purpose   : Determina a ordem de montagem do Set de dados
	'---------------------------------------------------------------------------------------
	'
	
	Public WriteOnly Property OrdemSet() As Short
		Set(ByVal Value As Short)
			' Stored for the caller's use. None of the queries built in this class append an
			' ordering based on it.
			mOrdemSet = Value
		End Set
	End Property
	
	'% MontaSet: monta conjunto de dados para o objeto
	Public Sub MontaSet()
		On Error GoTo ErrorHandler
		Dim Sql As String = ""
		Dim tmpErro As Short
		
		' A missing connection is reported through oErr and flagged with Retorno 2 before any
		' recordset is created.
		If mCnx Is Nothing Then
			tmpErro = oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2 '   Erro
			Exit Sub
		End If
		
		If mTipoBanco = -1 Then
			tmpErro = oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2 '   Erro
			Exit Sub
		End If
		
		' Releasing the previous recordset before creating a new one means an earlier MontaSet
		' result is dropped even if this call fails later.
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		Sql = "SELECT * FROM ESO_COND_AMB_TRAB_RESP"
		Sql = Sql & " WHERE "
		' DataGeracao is concatenated without brackets after an @ marker. Through implicit
		' conversion, the date's text form becomes part of the statement that CR_Traduz rewrites.
		Sql = Sql & (" DataGeracao = @" & mDataGeracao)
		Sql = Sql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		Sql = Sql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		' Numeric keys use the % marker and text keys the $[ ] marker. For example, NroFilial 3 is
		' appended as " AND NroFilial = %3".
		Sql = Sql & " AND NroFilial = %" & CStr(mNroFilial)
		Sql = Sql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		' Unlike BuscaChave, Salva and Exclui, this query does not filter on CodAmbiente, so it
		' can return rows for several environments under the same key.
		If Not mTotalSet Then
			Sql = Sql & " AND nroSeql = %" & CStr(mnroSeql)
		Else
			' In whole-set mode the highest nroSeql comes first. For sequences 1, 2 and 3,
			' sMoveDados first loads 3, and each LeProximo moves down toward 1.
			Sql = Sql & " ORDER BY nroSeql DESC"
		End If
		
		Dim tmp_SQL As CRSql80.CRSql
		tmp_SQL = oSQL
		
		' CR_Traduz converts the marked-up statement into the final SQL exposed as CR_SQLGerado.
		' When it returns False, the translator's message and generated text are shown together,
		' and nothing is executed.
		If tmp_SQL.CR_Traduz(Sql, False) Then
			mDset = mCnx.Execute(tmp_SQL.CR_SQLGerado, , 0)
		Else
			tmpErro = oErr.CR_ExibeErros(1019, tmp_SQL.CR_MsgErro & vbNewLine & tmp_SQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
			mRetorno = 2 '   Erro
			Exit Sub
		End If
		
		
		tmp_SQL = Nothing
		
		
		' With no match, Retorno is set to 1 and the fields keep their previous values. Otherwise
		' sMoveDados fills them from the first row and sets Retorno itself.
		If mDset.EOF Then
			mRetorno = 1
		Else
			sMoveDados()
		End If
		
		Exit Sub

ErrorHandler: 
		
		' Any runtime error, including one raised inside Execute, lands here and leaves Retorno at
		' 2.
		tmpErro = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		mRetorno = 2 '   Erro
		
	End Sub
	
	'% BuscaChave: Rotina que determina se um cadastro existe
	Public Function BuscaChave() As Boolean
		On Error GoTo ErrorHandler
		Dim Sql As String = ""
		Dim tmpErro As Short
		' montagem da validação do registro
		' retorno positivo caso encontre o registro
		
		mBuscaChave = False
		' Both return paths start False, so every early exit reports the record as not found and
		' leaves mBuscaChave False, which later blocks Salva.
		BuscaChave = False
		
		
		If mCnx Is Nothing Then
			tmpErro = oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		If mTipoBanco = -1 Then
			tmpErro = oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		Sql = "SELECT * FROM ESO_COND_AMB_TRAB_RESP"
		Sql = Sql & " WHERE "
		Sql = Sql & (" DataGeracao = @" & mDataGeracao)
		Sql = Sql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		Sql = Sql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		Sql = Sql & " AND NroFilial = %" & CStr(mNroFilial)
		Sql = Sql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		' This key, including CodAmbiente and nroSeql, is the same one Salva's UPDATE and Exclui's
		' DELETE use, so BuscaChave checks exactly the row those statements would touch.
		Sql = Sql & " AND CodAmbiente =$[" & mCodAmbiente & "]"
		Sql = Sql & " AND nroSeql = %" & CStr(mnroSeql)
		
		Dim DsetBuscaChave As ADODB.Recordset
		
		Dim tmp_SQL As CRSql80.CRSql
		tmp_SQL = oSQL
		
		' The recordset is used only to test for a row. Its columns are never copied into the
		' fields, so this call does not overwrite the values a caller has set.
		If tmp_SQL.CR_Traduz(Sql, False) Then
			DsetBuscaChave = mCnx.Execute(tmp_SQL.CR_SQLGerado, , 0)
		Else
			tmpErro = oErr.CR_ExibeErros(1019, tmp_SQL.CR_MsgErro & vbNewLine & tmp_SQL.CR_SQLGerado, 16, "Método: BuscaChave", 0)
			GoTo BuscaChave_Fim
		End If
		
		
		tmp_SQL = Nothing
		
		
		' An empty result means the key is free, which later lets Salva with mode 1 insert it.
		If DsetBuscaChave.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		
		' Reached only after the query ran, whether or not it found a row. Error paths jump past
		' this line and so keep Salva blocked.
		mBuscaChave = True
		
' Both the normal path and the error path pass through here, so the local recordset reference is
' released either way.
BuscaChave_Fim: 
		DsetBuscaChave = Nothing
		Exit Function

ErrorHandler: 
		
		tmpErro = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		' Resume clears the error state before the shared cleanup label runs.
		Resume BuscaChave_Fim
		
	End Function
	
	'% Salva: inclui novo cadastro
	Public Sub Salva(ByVal pModo As Short)
		On Error GoTo ErrorHandler
		Dim Sql As String = ""
		Dim tmpErro As Short
		Dim tmpModo As Short
		
		' Salva depends on the flags that BuscaChave leaves behind and does not reset them itself.
		' Changing key properties between the two calls still uses the earlier result.
		If Not mBuscaChave Then
			tmpErro = oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2 '   Erro
			Exit Sub
		End If
		
		If Not mChaveExiste Then
			' Mode 1 means insert. It is accepted only when BuscaChave found no row, and otherwise
			' error 15 is reported and nothing is written.
			If pModo = 1 Then
				tmpModo = 1
				GoTo Atualiza
			Else
				tmpErro = oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
				mRetorno = 2 '   Erro
				Exit Sub
			End If
		Else
			' Any mode other than 1 is treated as an update, and only an existing row may be
			' updated. For example, mode 0 with an absent key ends with error 45 and Retorno 2.
			If pModo <> 1 Then
				tmpModo = 0
			Else
				tmpErro = oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
				mRetorno = 2 '   Erro
				Exit Sub
			End If
		End If
' The error handler resumes here when the user chooses to retry, so the statement is rebuilt from
' the current field values and executed again.
Atualiza: 
		If tmpModo = 1 Then
			Sql = "INSERT INTO ESO_COND_AMB_TRAB_RESP("
			Sql = Sql & "DataGeracao,"
			Sql = Sql & "HoraGeracao,"
			Sql = Sql & "CodEmpresa,"
			Sql = Sql & "NroFilial,"
			Sql = Sql & "cpfTrab,"
			Sql = Sql & "nisTrab,"
			Sql = Sql & "CodPessoa,"
			Sql = Sql & "chvIdentificacao,"
			Sql = Sql & "matricula,"
			Sql = Sql & "CodAmbiente,"
			Sql = Sql & "nroSeql,"
			Sql = Sql & "cpfResp,"
			Sql = Sql & "nisRespRegAmb,"
			Sql = Sql & "nmResp,"
			Sql = Sql & "ideOC,"
			Sql = Sql & "dscOC,"
			Sql = Sql & "nrOcRegAmb,"
			Sql = Sql & "ufOcRegAmb,"
			Sql = Sql & "metErg1,"
			Sql = Sql & "metErg2,"
			Sql = Sql & "metErg3,"
			Sql = Sql & "metErg4,"
			Sql = Sql & "observacao1,"
			Sql = Sql & "observacao2,"
			Sql = Sql & "observacao3,"
			Sql = Sql & "observacao4,"
			Sql = Sql & "ChaveAlteracao)"
			Sql = Sql & " VALUES ("
			' An empty or blank DataGeracao, such as the "" that sMoveDados stores for a NULL
			' column, is written as SQL NULL rather than as an @ marker with no value.
			If Trim(CStr(mDataGeracao)) = "" Then
				Sql = Sql & "NULL,"
			Else
				Sql = Sql & ("@" & mDataGeracao & ",")
			End If
			Sql = Sql & "$[" & mHoraGeracao & "],"
			Sql = Sql & "$[" & mCodEmpresa & "],"
			Sql = Sql & "%" & CStr(mNroFilial) & ","
			Sql = Sql & "$[" & mcpfTrab & "],"
			Sql = Sql & "$[" & mnisTrab & "],"
			Sql = Sql & "%" & CStr(mCodPessoa) & ","
			Sql = Sql & "$[" & mchvIdentificacao & "],"
			Sql = Sql & "$[" & mmatricula & "],"
			Sql = Sql & "$[" & mCodAmbiente & "],"
			Sql = Sql & "%" & CStr(mnroSeql) & ","
			Sql = Sql & "$[" & mcpfResp & "],"
			Sql = Sql & "$[" & mnisRespRegAmb & "],"
			Sql = Sql & "$[" & mnmResp & "],"
			Sql = Sql & "%" & CStr(mideOC) & ","
			Sql = Sql & "$[" & mdscOC & "],"
			Sql = Sql & "$[" & mnrOcRegAmb & "],"
			Sql = Sql & "$[" & mufOcRegAmb & "],"
			Sql = Sql & "$[" & mmetErg1 & "],"
			Sql = Sql & "$[" & mmetErg2 & "],"
			Sql = Sql & "$[" & mmetErg3 & "],"
			Sql = Sql & "$[" & mmetErg4 & "],"
			Sql = Sql & "$[" & mobservacao1 & "],"
			Sql = Sql & "$[" & mobservacao2 & "],"
			Sql = Sql & "$[" & mobservacao3 & "],"
			Sql = Sql & "$[" & mobservacao4 & "],"
			Sql = Sql & "$[" & mChaveAlteracao & "])"
		Else
			' The UPDATE changes only the non-key columns. The seven columns in its WHERE clause,
			' which identify the row, are never rewritten, so changing a key property targets a
			' different row.
			Sql = "UPDATE ESO_COND_AMB_TRAB_RESP SET "
			Sql = Sql & "cpfTrab =$[" & mcpfTrab & "],"
			Sql = Sql & "nisTrab =$[" & mnisTrab & "],"
			Sql = Sql & "CodPessoa = %" & CStr(mCodPessoa) & ","
			Sql = Sql & "matricula =$[" & mmatricula & "],"
			Sql = Sql & "cpfResp =$[" & mcpfResp & "],"
			Sql = Sql & "nisRespRegAmb =$[" & mnisRespRegAmb & "],"
			Sql = Sql & "nmResp =$[" & mnmResp & "],"
			Sql = Sql & "ideOC = %" & CStr(mideOC) & ","
			Sql = Sql & "dscOC =$[" & mdscOC & "],"
			Sql = Sql & "nrOcRegAmb =$[" & mnrOcRegAmb & "],"
			Sql = Sql & "ufOcRegAmb =$[" & mufOcRegAmb & "],"
			Sql = Sql & "metErg1 =$[" & mmetErg1 & "],"
			Sql = Sql & "metErg2 =$[" & mmetErg2 & "],"
			Sql = Sql & "metErg3 =$[" & mmetErg3 & "],"
			Sql = Sql & "metErg4 =$[" & mmetErg4 & "],"
			Sql = Sql & "observacao1 =$[" & mobservacao1 & "],"
			Sql = Sql & "observacao2 =$[" & mobservacao2 & "],"
			Sql = Sql & "observacao3 =$[" & mobservacao3 & "],"
			Sql = Sql & "observacao4 =$[" & mobservacao4 & "],"
			Sql = Sql & "ChaveAlteracao =$[" & mChaveAlteracao & "]"
			Sql = Sql & " WHERE "
			Sql = Sql & (" DataGeracao = @" & mDataGeracao)
			Sql = Sql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			Sql = Sql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			Sql = Sql & " AND NroFilial = %" & CStr(mNroFilial)
			Sql = Sql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			Sql = Sql & " AND CodAmbiente =$[" & mCodAmbiente & "]"
			Sql = Sql & " AND nroSeql = %" & CStr(mnroSeql)
		End If
		
		Dim en_SQL As CRSql80.CRSql
		en_SQL = oSQL
		
		' The translated statement is executed for its effect only, and no recordset is kept.
		' Retorno becomes 0 only after Execute returns without raising an error.
		If en_SQL.CR_Traduz(Sql, False) Then
			mCnx.Execute(en_SQL.CR_SQLGerado, , -1)
		Else
			tmpErro = oErr.CR_ExibeErros(1019, en_SQL.CR_MsgErro & vbNewLine & en_SQL.CR_SQLGerado, 16, "Método: Salva", 0)
			mRetorno = 2 '   Erro
			Exit Sub
		End If
		
		
		en_SQL = Nothing
		
		mRetorno = 0
		
Salva_Fim: 
		Exit Sub
		
ErrorHandler: 
		
		tmpErro = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0)
		' The error is shown through oErr. A return value of 4 from that call loops back to
		' rebuild and retry the statement, and any other value ends with Retorno 2.
		If tmpErro = 4 Then
			Resume Atualiza
		End If
		
		mRetorno = 2 '   Erro
		Resume Salva_Fim
		
	End Sub
	
	'---------------------------------------------------------------------------------------
	' Procedure : sMoveDados
	' DateTime  : 23/04/1999 10:30
	' Purpose   : PREENCHE AS VARIAVEIS DA CLASSE COM OS DADOS DO RECORDSET
	'---------------------------------------------------------------------------------------
	'
	Private Sub sMoveDados()
		
		On Error GoTo ErrorHandler
		Dim tmpErro As Short
		
		' Guards both entry points. LeProximo can call this after the recordset was released, and
		' MontaSet calls it only when the recordset has a row.
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		Else
			If mDset.EOF Then
				mRetorno = 1
				Exit Sub
			End If
		End If
		' Each column is checked for DBNull before it is copied. Text columns fall back to "" and
		' numeric ones to 0, so the properties never return DBNull.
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
		' The assignment relies on Option Strict Off for an implicit narrowing from the field
		' value to Short. A stored value outside the Short range raises an error, which the
		' handler turns into Retorno 2.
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
		If IsDBNull(mDset.Fields("CodAmbiente").Value) Then
			mCodAmbiente = ""
		Else
			mCodAmbiente = mDset.Fields("CodAmbiente").Value
		End If
		If IsDBNull(mDset.Fields("nroSeql").Value) Then
			mnroSeql = 0
		Else
			mnroSeql = mDset.Fields("nroSeql").Value
		End If
		If IsDBNull(mDset.Fields("cpfResp").Value) Then
			mcpfResp = ""
		Else
			mcpfResp = mDset.Fields("cpfResp").Value
		End If
		If IsDBNull(mDset.Fields("nisRespRegAmb").Value) Then
			mnisRespRegAmb = ""
		Else
			mnisRespRegAmb = mDset.Fields("nisRespRegAmb").Value
		End If
		If IsDBNull(mDset.Fields("nmResp").Value) Then
			mnmResp = ""
		Else
			mnmResp = mDset.Fields("nmResp").Value
		End If
		If IsDBNull(mDset.Fields("ideOC").Value) Then
			mideOC = 0
		Else
			mideOC = mDset.Fields("ideOC").Value
		End If
		If IsDBNull(mDset.Fields("dscOC").Value) Then
			mdscOC = ""
		Else
			mdscOC = mDset.Fields("dscOC").Value
		End If
		If IsDBNull(mDset.Fields("nrOcRegAmb").Value) Then
			mnrOcRegAmb = ""
		Else
			mnrOcRegAmb = mDset.Fields("nrOcRegAmb").Value
		End If
		If IsDBNull(mDset.Fields("ufOcRegAmb").Value) Then
			mufOcRegAmb = ""
		Else
			mufOcRegAmb = mDset.Fields("ufOcRegAmb").Value
		End If
		If IsDBNull(mDset.Fields("metErg1").Value) Then
			mmetErg1 = ""
		Else
			mmetErg1 = mDset.Fields("metErg1").Value
		End If
		If IsDBNull(mDset.Fields("metErg2").Value) Then
			mmetErg2 = ""
		Else
			mmetErg2 = mDset.Fields("metErg2").Value
		End If
		If IsDBNull(mDset.Fields("metErg3").Value) Then
			mmetErg3 = ""
		Else
			mmetErg3 = mDset.Fields("metErg3").Value
		End If
		If IsDBNull(mDset.Fields("metErg4").Value) Then
			mmetErg4 = ""
		Else
			mmetErg4 = mDset.Fields("metErg4").Value
		End If
		If IsDBNull(mDset.Fields("observacao1").Value) Then
			mobservacao1 = ""
		Else
			mobservacao1 = mDset.Fields("observacao1").Value
		End If
		If IsDBNull(mDset.Fields("observacao2").Value) Then
			mobservacao2 = ""
		Else
			mobservacao2 = mDset.Fields("observacao2").Value
		End If
		If IsDBNull(mDset.Fields("observacao3").Value) Then
			mobservacao3 = ""
		Else
			mobservacao3 = mDset.Fields("observacao3").Value
		End If
		' The column is read as Observacao4 here but written as observacao4 by Salva. Both names
		' map to the same column only if the database compares column names without regard to
		' case.
		If IsDBNull(mDset.Fields("Observacao4").Value) Then
			mobservacao4 = ""
		Else
			mobservacao4 = mDset.Fields("Observacao4").Value
		End If
		If IsDBNull(mDset.Fields("ChaveAlteracao").Value) Then
			mChaveAlteracao = ""
		Else
			mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
		End If
		
		' Set only after every column has been copied. An error part way through leaves the
		' earlier fields updated and the later ones holding their old values.
		mRetorno = 0
		Exit Sub
		
ErrorHandler: 
		
		tmpErro = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
		mRetorno = 2 '   Erro
		
	End Sub
	
	'% Exclui: exclui um registro na tabela
	Public Sub Exclui()
		On Error GoTo ErrorHandler
		Dim Sql As String = ""
		Dim tmpErro As Short
		
		'Monta o SQL
		Sql = "DELETE FROM ESO_COND_AMB_TRAB_RESP"
		' No connection or BDClasse checks are made here. The same seven-column key as BuscaChave
		' and Salva's UPDATE selects the rows to delete, so it removes at most the row BuscaChave
		' would find.
		Sql = Sql & " WHERE "
		Sql = Sql & (" DataGeracao = @" & mDataGeracao)
		Sql = Sql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		Sql = Sql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		Sql = Sql & " AND NroFilial = %" & CStr(mNroFilial)
		Sql = Sql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		Sql = Sql & " AND CodAmbiente =$[" & mCodAmbiente & "]"
		Sql = Sql & " AND nroSeql = %" & CStr(mnroSeql)
		
		Dim ex_SQL As CRSql80.CRSql
		ex_SQL = oSQL
		
		' Retorno 0 only means the DELETE ran. It is also 0 when no row matched the key.
		If ex_SQL.CR_Traduz(Sql, False) Then
			mCnx.Execute(ex_SQL.CR_SQLGerado, , -1)
		Else
			tmpErro = oErr.CR_ExibeErros(1019, ex_SQL.CR_MsgErro & vbNewLine & ex_SQL.CR_SQLGerado, 16, "Método: Exclui", 0)
			mRetorno = 2 '   Erro
			Exit Sub
			
		End If
		
		
		ex_SQL = Nothing
		
		
		mRetorno = 0
		
		Exit Sub

ErrorHandler: 
		
		tmpErro = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		
		mRetorno = 2 '   Erro
		
	End Sub
	
	'% LeProximo: posiciona no próximo registro
	Public Sub LeProximo()
		
		' Errors are suppressed here, so a failing MoveNext or sMoveDados is not reported through
		' oErr. Callers should check Retorno after each step.
		On Error Resume Next
		
		'Verifica se o recordset está setado
		If mDset Is Nothing Then
			mRetorno = 1
		Else
			' Advances the recordset that MontaSet opened. In whole-set mode this walks toward
			' lower nroSeql values, and Retorno 1 marks the end of the set.
			mDset.MoveNext()
			If mDset.EOF Then
				mRetorno = 1
			Else
				'Move dados para as propriedades
				sMoveDados()
			End If
			
		End If
		
	End Sub
	
	' Trata do evento de inicialização da classe
	Private Sub Class_Initialize_VB6()
	End Sub
	
	' Trata do evento de destruição da classe.
	Private Sub Class_Terminate_VB6()
		
		On Error Resume Next
		
		' Drops this object's references to the recordset and the connection. The connection
		' itself is not closed here.
		mDset = Nothing
		mCnx = Nothing
		
	End Sub
	
	Public Sub New()
		MyBase.New()
		'---------------------------------------------------------------------------------------
		' Procedure : Class_Initialize
		' DateTime  : 05/10/1999 10:47
		' Purpose   : Inicializa as propriedades da classe
		'---------------------------------------------------------------------------------------
		'
		
		mChaveExiste = False
		' Starting False makes Salva refuse to run until BuscaChave has been called on this
		' instance.
		mBuscaChave = False
		mCnx = Nothing
		mDset = Nothing
		
		' This value makes MontaSet and BuscaChave report an error until BDClasse assigns another
		' value.
		mTipoBanco = -1
		
		' The text fields start as "" so that string concatenation in the SQL builders produces
		' empty $[ ] values rather than depending on Nothing. mDataGeracao is not initialized
		' here.
		mHoraGeracao = ""
		mCodEmpresa = ""
		mcpfTrab = ""
		mnisTrab = ""
		mchvIdentificacao = ""
		mmatricula = ""
		mCodAmbiente = ""
		mnisRespRegAmb = ""
		mnrOcRegAmb = ""
		mufOcRegAmb = ""
		mChaveAlteracao = ""
		mcpfResp = ""
		mnmResp = ""
		mdscOC = ""
		mmetErg1 = ""
		mmetErg2 = ""
		mmetErg3 = ""
		mmetErg4 = ""
		mobservacao1 = ""
		mobservacao2 = ""
		mobservacao3 = ""
		mobservacao4 = ""
		' The initialization hook is empty, so all setup happens in the assignments above.
		Class_Initialize_VB6()
	End Sub
	
	Public Overloads Sub Dispose() Implements IDisposable.Dispose
		' Both Dispose overloads end in Class_Terminate_VB6, and the Disposing flag is not
		' consulted. Suppressing finalization is harmless here because the class declares no
		' finalizer.
		Dispose(False)
		GC.SuppressFinalize(Me)
	End Sub
	
	Protected Overridable Overloads Sub Dispose(ByVal Disposing As Boolean)
		' Releasing the references is the only cleanup this class performs.
		Class_Terminate_VB6()
	End Sub
End Class
