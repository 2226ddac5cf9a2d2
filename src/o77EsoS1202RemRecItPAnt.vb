Option Strict Off
Option Explicit On

Imports VBLibrary.VB6Methods

''' <summary>
''' One payroll item of S-1202 (ESO_S1202_RMRPPS_REC_ITENS_PA): a rubric of one payment and establishment of the worker.
''' MontaSet lists the items of one payment (TotalSet) or reads one item.
''' </summary>
Friend Class o77EsoS1202RemRecItPAnt
	Implements System.IDisposable
	Private Const ctObj As String = "o77EsoS1202RemRecItPAnt"

	' classe posicionada / busca solicitada
	Private mChaveExiste As Boolean = False
	Private mBuscaChave As Boolean = False
	''' <summary>
	''' Supplied through BDConexao and used by every query here; MontaSet and BuscaChave stop with
	''' error 1002 while it is Nothing.
	''' </summary>
	Private mCnx As ADODB.Connection = Nothing
	''' <summary>
	''' Cursor opened by MontaSet and advanced by LeProximo; sMoveDados copies its current row into
	''' the fields below.
	''' </summary>
	Private mDset As ADODB.Recordset = Nothing
	' 0 - Ok, 1 - Final de file, 2 - Erro
	Private mRetorno As Short
	''' <summary>
	''' True makes MontaSet list all items of one payment, filtering on the first six key columns
	''' and sorting by the rest; False makes it fetch a single item by the full ten-column key.
	''' Setting BDConexao forces this back to True, so TotalSet = False must be assigned after the
	''' connection.
	''' </summary>
	Private mTotalSet As Boolean
	''' <summary>
	''' Stays -1 until BDClasse is set; MontaSet and BuscaChave refuse to run while it is -1, and
	''' SalvaDireto batches inserts only when it is 1.
	''' </summary>
	Private mTipoBanco As Short = -1
	' SQL Server queues the inserts of SalvaDireto here until SalvaDireto(9)
	Private mSqlLote As String = ""

	''' <summary>
	''' DataGeracao through ideChavePeriodo, plus perRef, ideChaveLocal, CodPessoa and codRubr, form
	''' the key used by BuscaChave, by single-item MontaSet and by the UPDATE in Salva. This field
	''' is an Object because sMoveDados stores either the column value or an empty string for a
	''' null.
	''' </summary>
	Private mDataGeracao As Object
	Private mHoraGeracao As String = ""
	Private mCodEmpresa As String = ""
	Private mCompetencia As Integer
	Private mcpfTrab As String = ""
	Private mideChavePeriodo As String = ""
	Private mperRef As String = ""
	Private mideEstabLotTpInsc As Short
	Private mideEstabLotNrInsc As String = ""
	Private mideChaveLocal As String = ""
	Private mCodPessoa As Integer
	Private mmatricula As String = ""
	Private mcodRubr As String = ""
	Private mideTabRubr As String = ""
	''' <summary>
	''' The four Double values are written with the # marker and read back through
	''' oLib.CR_fFormataValor; a null column becomes 0.
	''' </summary>
	Private mqtdRubr As Double
	Private mfatorRubr As Double
	Private mvrUnit As Double
	Private mvrRubr As Double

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
	Public Property Competencia() As Integer
		Get
			Competencia = mCompetencia
		End Get
		Set(ByVal Value As Integer)
			mCompetencia = Value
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
	Public Property ideChavePeriodo() As String
		Get
			ideChavePeriodo = mideChavePeriodo
		End Get
		Set(ByVal Value As String)
			mideChavePeriodo = Value
		End Set
	End Property
	Public Property perRef() As String
		Get
			perRef = mperRef
		End Get
		Set(ByVal Value As String)
			mperRef = Value
		End Set
	End Property
	Public Property ideEstabLotTpInsc() As Short
		Get
			ideEstabLotTpInsc = mideEstabLotTpInsc
		End Get
		Set(ByVal Value As Short)
			mideEstabLotTpInsc = Value
		End Set
	End Property
	Public Property ideEstabLotNrInsc() As String
		Get
			ideEstabLotNrInsc = mideEstabLotNrInsc
		End Get
		Set(ByVal Value As String)
			mideEstabLotNrInsc = Value
		End Set
	End Property
	Public Property ideChaveLocal() As String
		Get
			ideChaveLocal = mideChaveLocal
		End Get
		Set(ByVal Value As String)
			mideChaveLocal = Value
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
	Public Property matricula() As String
		Get
			matricula = mmatricula
		End Get
		Set(ByVal Value As String)
			mmatricula = Value
		End Set
	End Property
	Public Property codRubr() As String
		Get
			codRubr = mcodRubr
		End Get
		Set(ByVal Value As String)
			mcodRubr = Value
		End Set
	End Property
	Public Property ideTabRubr() As String
		Get
			ideTabRubr = mideTabRubr
		End Get
		Set(ByVal Value As String)
			mideTabRubr = Value
		End Set
	End Property
	Public Property qtdRubr() As Double
		Get
			qtdRubr = mqtdRubr
		End Get
		Set(ByVal Value As Double)
			mqtdRubr = Value
		End Set
	End Property
	Public Property fatorRubr() As Double
		Get
			fatorRubr = mfatorRubr
		End Get
		Set(ByVal Value As Double)
			mfatorRubr = Value
		End Set
	End Property
	Public Property vrUnit() As Double
		Get
			vrUnit = mvrUnit
		End Get
		Set(ByVal Value As Double)
			mvrUnit = Value
		End Set
	End Property
	Public Property vrRubr() As Double
		Get
			vrRubr = mvrRubr
		End Get
		Set(ByVal Value As Double)
			mvrRubr = Value
		End Set
	End Property

	' Referentes a Conexao com o Banco de Dados
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			' Assigning a connection also resets TotalSet to True, discarding an earlier TotalSet
			' = False.
			mCnx = Value
			mTotalSet = True
		End Set
	End Property

	''' <summary>
	''' Result of the last MontaSet, LeProximo, Salva or SalvaDireto call: 0 ok, 1 no more rows, 2
	''' error. BuscaChave answers through its return value instead and leaves this unchanged.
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

	Public WriteOnly Property BDClasse() As Short
		Set(ByVal Value As Short)
			mTipoBanco = Value
		End Set
	End Property

	''' <summary>
	''' Opens mDset for either the whole payment or one item and loads the first row, so after a
	''' call that leaves Retorno 0 the properties hold that row. Callers then loop on LeProximo
	''' until Retorno is 1.
	''' </summary>
	Public Sub MontaSet()
		Dim mSQLCmd As String

		On Error GoTo TrataErro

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

		' Dropping the old cursor first means a failed translation leaves no cursor behind, so a
		' later LeProximo returns 1 instead of reading rows from an earlier query.
		mDset = Nothing
		' The markers @ (date), $[...] (text), % (integer) and # (double) tag each value for
		' oSQL.CR_Traduz; only its output, CR_SQLGerado, is executed.
		mSQLCmd = "SELECT * FROM ESO_S1202_RMRPPS_REC_ITENS_PA"
		mSQLCmd = mSQLCmd & " WHERE "
		mSQLCmd = mSQLCmd & " DataGeracao = @" & mDataGeracao
		mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mCompetencia)
		mSQLCmd = mSQLCmd & " AND cpfTrab =$[" & mcpfTrab & "]"
		mSQLCmd = mSQLCmd & " AND ideChavePeriodo =$[" & mideChavePeriodo & "]"
		If Not mTotalSet Then
			mSQLCmd = mSQLCmd & " AND perRef =$[" & mperRef & "]"
			mSQLCmd = mSQLCmd & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
			mSQLCmd = mSQLCmd & " AND CodPessoa = %" & CStr(mCodPessoa)
			mSQLCmd = mSQLCmd & " AND codRubr =$[" & mcodRubr & "]"
		Else
			' In list mode the last four key columns are not filtered but sort the rows; for
			' example perRef 01, local A, person 5 yields rubric 100 before rubric 200 of that
			' same person.
			mSQLCmd = mSQLCmd & " Order By perRef, ideChaveLocal, CodPessoa, codRubr ASC"
		End If

		With oSQL
			' A False return means the statement could not be translated; the message and the
			' generated text are shown together as error 1019.
			If .CR_Traduz(mSQLCmd) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet")
				mRetorno = 2
				Exit Sub
			End If
		End With

		' EOF on a fresh recordset means no row matched; Retorno becomes 1 and the properties keep
		' their previous values.
		If mDset.EOF Then
			mRetorno = 1
		Else
			Call sMoveDados()
		End If
		Exit Sub

TrataErro:
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet")
		mRetorno = 2
	End Sub

	''' <summary>
	''' Checks whether a row with the full ten-column key exists and records the answer in
	''' mChaveExiste for Salva. mBuscaChave turns True only when the query actually ran, so an error
	''' or a missing connection leaves Salva refusing to write.
	''' </summary>
	Public Function BuscaChave() As Boolean
		Dim mSQLCmd As String
		Dim mRS As ADODB.Recordset = Nothing

		On Error GoTo TrataErro

		' Clearing mBuscaChave first means a failed lookup cannot leave Salva relying on an
		' earlier answer.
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

		mSQLCmd = "SELECT * FROM ESO_S1202_RMRPPS_REC_ITENS_PA"
		mSQLCmd = mSQLCmd & " WHERE "
		mSQLCmd = mSQLCmd & " DataGeracao = @" & mDataGeracao
		mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mCompetencia)
		mSQLCmd = mSQLCmd & " AND cpfTrab =$[" & mcpfTrab & "]"
		mSQLCmd = mSQLCmd & " AND ideChavePeriodo =$[" & mideChavePeriodo & "]"
		mSQLCmd = mSQLCmd & " AND perRef =$[" & mperRef & "]"
		mSQLCmd = mSQLCmd & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
		mSQLCmd = mSQLCmd & " AND CodPessoa = %" & CStr(mCodPessoa)
		mSQLCmd = mSQLCmd & " AND codRubr =$[" & mcodRubr & "]"

		With oSQL
			If .CR_Traduz(mSQLCmd) Then
				mRS = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave")
				GoTo TrataFim
			End If
		End With

		If mRS.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		mBuscaChave = True

TrataFim:
		' Reached on success, on translation failure and from TrataErro, so the temporary
		' recordset is released on each of those paths.
		mRS = Nothing
		Exit Function

TrataErro:
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave")
		mBuscaChave = False
		BuscaChave = False
		Resume TrataFim
	End Function

	' Inclui (1) ou Altera (2) um registro; BuscaChave decide qual dos dois vale
	Public Sub Salva(ByVal pModo As Short)
		Dim mSQLCmd As String
		Dim mModoReal As Short

		On Error GoTo TrataErro

		If Not mBuscaChave Then
			Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If

		If Not mChaveExiste Then
			If pModo = 1 Then
				mModoReal = 1
			Else
				Call oErr.CR_ExibeErros(45, "", 16, "Método: Salva")
				mRetorno = 2
				Exit Sub
			End If
		Else
			If pModo = 1 Then
				Call oErr.CR_ExibeErros(15, "", 16, "Método: Salva")
				mRetorno = 2
				Exit Sub
			Else
				' 0 selects the UPDATE branch below.
				mModoReal = 0
			End If
		End If

' Target of the retry in TrataErro, so the whole statement is rebuilt from the current field
' values before it is executed again.
MontaComando:
		If mModoReal = 1 Then
			mSQLCmd = "INSERT INTO ESO_S1202_RMRPPS_REC_ITENS_PA("
			mSQLCmd = mSQLCmd & "DataGeracao,"
			mSQLCmd = mSQLCmd & "HoraGeracao,"
			mSQLCmd = mSQLCmd & "CodEmpresa,"
			mSQLCmd = mSQLCmd & "Competencia,"
			mSQLCmd = mSQLCmd & "cpfTrab,"
			mSQLCmd = mSQLCmd & "ideChavePeriodo,"
			mSQLCmd = mSQLCmd & "perRef,"
			mSQLCmd = mSQLCmd & "ideEstabLotTpInsc,"
			mSQLCmd = mSQLCmd & "ideEstabLotNrInsc,"
			mSQLCmd = mSQLCmd & "ideChaveLocal,"
			mSQLCmd = mSQLCmd & "CodPessoa,"
			mSQLCmd = mSQLCmd & "matricula,"
			mSQLCmd = mSQLCmd & "codRubr,"
			mSQLCmd = mSQLCmd & "ideTabRubr,"
			mSQLCmd = mSQLCmd & "qtdRubr,"
			mSQLCmd = mSQLCmd & "fatorRubr,"
			mSQLCmd = mSQLCmd & "vrUnit,"
			mSQLCmd = mSQLCmd & "vrRubr)"
			mSQLCmd = mSQLCmd & " VALUES ("
			' IsDate6 decides whether DataGeracao goes in as NULL or as an @ date; after
			' sMoveDados a null date arrives here as an empty string.
			If Not IsDate6(mDataGeracao) Then
				mSQLCmd = mSQLCmd & "NULL,"
			Else
				mSQLCmd = mSQLCmd & "@" & mDataGeracao & ","
			End If
			mSQLCmd = mSQLCmd & "$[" & mHoraGeracao & "],"
			mSQLCmd = mSQLCmd & "$[" & mCodEmpresa & "],"
			mSQLCmd = mSQLCmd & "%" & CStr(mCompetencia) & ","
			mSQLCmd = mSQLCmd & "$[" & mcpfTrab & "],"
			mSQLCmd = mSQLCmd & "$[" & mideChavePeriodo & "],"
			mSQLCmd = mSQLCmd & "$[" & mperRef & "],"
			mSQLCmd = mSQLCmd & "%" & CStr(mideEstabLotTpInsc) & ","
			mSQLCmd = mSQLCmd & "$[" & mideEstabLotNrInsc & "],"
			mSQLCmd = mSQLCmd & "$[" & mideChaveLocal & "],"
			mSQLCmd = mSQLCmd & "%" & CStr(mCodPessoa) & ","
			mSQLCmd = mSQLCmd & "$[" & mmatricula & "],"
			mSQLCmd = mSQLCmd & "$[" & mcodRubr & "],"
			mSQLCmd = mSQLCmd & "$[" & mideTabRubr & "],"
			mSQLCmd = mSQLCmd & "#" & CStr(mqtdRubr) & ","
			mSQLCmd = mSQLCmd & "#" & CStr(mfatorRubr) & ","
			mSQLCmd = mSQLCmd & "#" & CStr(mvrUnit) & ","
			mSQLCmd = mSQLCmd & "#" & CStr(mvrRubr) & ")"
		Else
			' Only non-key columns are rewritten; the WHERE repeats the ten key columns of
			' BuscaChave, so changing a key property between BuscaChave and Salva(2) aims the
			' update at a different row.
			mSQLCmd = "UPDATE ESO_S1202_RMRPPS_REC_ITENS_PA SET "
			mSQLCmd = mSQLCmd & "ideEstabLotTpInsc = " & "%" & CStr(mideEstabLotTpInsc) & ","
			mSQLCmd = mSQLCmd & "ideEstabLotNrInsc =" & "$[" & mideEstabLotNrInsc & "],"
			mSQLCmd = mSQLCmd & "matricula =" & "$[" & mmatricula & "],"
			mSQLCmd = mSQLCmd & "ideTabRubr =" & "$[" & mideTabRubr & "],"
			mSQLCmd = mSQLCmd & "qtdRubr = " & "#" & CStr(mqtdRubr) & ","
			mSQLCmd = mSQLCmd & "fatorRubr = " & "#" & CStr(mfatorRubr) & ","
			mSQLCmd = mSQLCmd & "vrUnit = " & "#" & CStr(mvrUnit) & ","
			mSQLCmd = mSQLCmd & "vrRubr = " & "#" & CStr(mvrRubr) & ""
			mSQLCmd = mSQLCmd & " WHERE "
			mSQLCmd = mSQLCmd & " DataGeracao = @" & mDataGeracao
			mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mCompetencia)
			mSQLCmd = mSQLCmd & " AND cpfTrab =$[" & mcpfTrab & "]"
			mSQLCmd = mSQLCmd & " AND ideChavePeriodo =$[" & mideChavePeriodo & "]"
			mSQLCmd = mSQLCmd & " AND perRef =$[" & mperRef & "]"
			mSQLCmd = mSQLCmd & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
			mSQLCmd = mSQLCmd & " AND CodPessoa = %" & CStr(mCodPessoa)
			mSQLCmd = mSQLCmd & " AND codRubr =$[" & mcodRubr & "]"
		End If

		With oSQL
			If .CR_Traduz(mSQLCmd) Then
				mCnx.Execute(.CR_SQLGerado, , -1)
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva")
				mRetorno = 2
				Exit Sub
			End If
		End With

		mRetorno = 0

TrataFim:
		Exit Sub

TrataErro:
		' A return of 4 from the error display resumes at MontaComando to rebuild and run the
		' statement again; any other return ends with Retorno 2.
		If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva") = 4 Then
			Resume MontaComando
		End If
		mRetorno = 2
		Resume TrataFim
	End Sub

	' Inclusao sem busca da chave: SalvaDireto(1) inclui, SalvaDireto(9) finaliza a instrucao
	Public Sub SalvaDireto(ByVal pModo As Short)
		Dim mSQLCmd As String

		On Error GoTo TrataErro

		If pModo = 9 Then
			' Only SQL Server keeps a block of inserts; it is sent here
			If mTipoBanco = 1 And mSqlLote <> "" Then
				' Example: two inserts leave mSqlLote as "INSERT ...;INSERT ...;", which is sent
				' in one call as "Begin INSERT ...;INSERT ...;End;".
				mCnx.Execute("Begin " & mSqlLote & "End;", , -1)
			End If
			' The buffer is cleared for every database type, but an error in the Execute above
			' jumps to TrataErro before this line and keeps the buffer.
			mSqlLote = ""
			mRetorno = 0
			Exit Sub
		End If

		mSQLCmd = "INSERT INTO ESO_S1202_RMRPPS_REC_ITENS_PA("
		mSQLCmd = mSQLCmd & "DataGeracao,"
		mSQLCmd = mSQLCmd & "HoraGeracao,"
		mSQLCmd = mSQLCmd & "CodEmpresa,"
		mSQLCmd = mSQLCmd & "Competencia,"
		mSQLCmd = mSQLCmd & "cpfTrab,"
		mSQLCmd = mSQLCmd & "ideChavePeriodo,"
		mSQLCmd = mSQLCmd & "perRef,"
		mSQLCmd = mSQLCmd & "ideEstabLotTpInsc,"
		mSQLCmd = mSQLCmd & "ideEstabLotNrInsc,"
		mSQLCmd = mSQLCmd & "ideChaveLocal,"
		mSQLCmd = mSQLCmd & "CodPessoa,"
		mSQLCmd = mSQLCmd & "matricula,"
		mSQLCmd = mSQLCmd & "codRubr,"
		mSQLCmd = mSQLCmd & "ideTabRubr,"
		mSQLCmd = mSQLCmd & "qtdRubr,"
		mSQLCmd = mSQLCmd & "fatorRubr,"
		mSQLCmd = mSQLCmd & "vrUnit,"
		mSQLCmd = mSQLCmd & "vrRubr)"
		mSQLCmd = mSQLCmd & " VALUES ("
		If Not IsDate6(mDataGeracao) Then
			mSQLCmd = mSQLCmd & "NULL,"
		Else
			mSQLCmd = mSQLCmd & "@" & mDataGeracao & ","
		End If
		mSQLCmd = mSQLCmd & "$[" & mHoraGeracao & "],"
		mSQLCmd = mSQLCmd & "$[" & mCodEmpresa & "],"
		mSQLCmd = mSQLCmd & "%" & CStr(mCompetencia) & ","
		mSQLCmd = mSQLCmd & "$[" & mcpfTrab & "],"
		mSQLCmd = mSQLCmd & "$[" & mideChavePeriodo & "],"
		mSQLCmd = mSQLCmd & "$[" & mperRef & "],"
		mSQLCmd = mSQLCmd & "%" & CStr(mideEstabLotTpInsc) & ","
		mSQLCmd = mSQLCmd & "$[" & mideEstabLotNrInsc & "],"
		mSQLCmd = mSQLCmd & "$[" & mideChaveLocal & "],"
		mSQLCmd = mSQLCmd & "%" & CStr(mCodPessoa) & ","
		mSQLCmd = mSQLCmd & "$[" & mmatricula & "],"
		mSQLCmd = mSQLCmd & "$[" & mcodRubr & "],"
		mSQLCmd = mSQLCmd & "$[" & mideTabRubr & "],"
		mSQLCmd = mSQLCmd & "#" & CStr(mqtdRubr) & ","
		mSQLCmd = mSQLCmd & "#" & CStr(mfatorRubr) & ","
		mSQLCmd = mSQLCmd & "#" & CStr(mvrUnit) & ","
		mSQLCmd = mSQLCmd & "#" & CStr(mvrRubr) & ")"

		With oSQL
			If .CR_Traduz(mSQLCmd) Then
				If mTipoBanco = 1 Then
					' For type 1 nothing reaches the database yet; Retorno 0 here only means the
					' statement was queued until SalvaDireto(9).
					mSqlLote = mSqlLote & .CR_SQLGerado & ";"
				Else
					mCnx.Execute(.CR_SQLGerado, , -1)
				End If
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: SalvaDireto")
				mRetorno = 2
				Exit Sub
			End If
		End With
		mRetorno = 0
		Exit Sub

TrataErro:
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: SalvaDireto")
		mRetorno = 2
	End Sub

	''' <summary>
	''' Copies the current mDset row into the fields: null text becomes "", null numbers 0, null
	''' dates an empty string. A failure midway sets Retorno 2 and can leave the fields partly from
	''' the new row and partly from the old one.
	''' </summary>
	Private Sub sMoveDados()
		On Error GoTo TrataErro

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
			mCompetencia = mDset.Fields("Competencia").Value
		End If
		If IsDBNull(mDset.Fields("cpfTrab").Value) Then
			mcpfTrab = ""
		Else
			mcpfTrab = mDset.Fields("cpfTrab").Value
		End If
		If IsDBNull(mDset.Fields("ideChavePeriodo").Value) Then
			mideChavePeriodo = ""
		Else
			mideChavePeriodo = mDset.Fields("ideChavePeriodo").Value
		End If
		If IsDBNull(mDset.Fields("perRef").Value) Then
			mperRef = ""
		Else
			mperRef = mDset.Fields("perRef").Value
		End If
		If IsDBNull(mDset.Fields("ideEstabLotTpInsc").Value) Then
			mideEstabLotTpInsc = 0
		Else
			mideEstabLotTpInsc = mDset.Fields("ideEstabLotTpInsc").Value
		End If
		If IsDBNull(mDset.Fields("ideEstabLotNrInsc").Value) Then
			mideEstabLotNrInsc = ""
		Else
			mideEstabLotNrInsc = mDset.Fields("ideEstabLotNrInsc").Value
		End If
		If IsDBNull(mDset.Fields("ideChaveLocal").Value) Then
			mideChaveLocal = ""
		Else
			mideChaveLocal = mDset.Fields("ideChaveLocal").Value
		End If
		If IsDBNull(mDset.Fields("CodPessoa").Value) Then
			mCodPessoa = 0
		Else
			mCodPessoa = mDset.Fields("CodPessoa").Value
		End If
		If IsDBNull(mDset.Fields("matricula").Value) Then
			mmatricula = ""
		Else
			mmatricula = mDset.Fields("matricula").Value
		End If
		If IsDBNull(mDset.Fields("codRubr").Value) Then
			mcodRubr = ""
		Else
			mcodRubr = mDset.Fields("codRubr").Value
		End If
		If IsDBNull(mDset.Fields("ideTabRubr").Value) Then
			mideTabRubr = ""
		Else
			mideTabRubr = mDset.Fields("ideTabRubr").Value
		End If
		If IsDBNull(mDset.Fields("qtdRubr").Value) Then
			mqtdRubr = 0
		Else
			mqtdRubr = oLib.CR_fFormataValor(mDset.Fields("qtdRubr").Value)
		End If
		If IsDBNull(mDset.Fields("fatorRubr").Value) Then
			mfatorRubr = 0
		Else
			mfatorRubr = oLib.CR_fFormataValor(mDset.Fields("fatorRubr").Value)
		End If
		If IsDBNull(mDset.Fields("vrUnit").Value) Then
			mvrUnit = 0
		Else
			mvrUnit = oLib.CR_fFormataValor(mDset.Fields("vrUnit").Value)
		End If
		If IsDBNull(mDset.Fields("vrRubr").Value) Then
			mvrRubr = 0
		Else
			mvrRubr = oLib.CR_fFormataValor(mDset.Fields("vrRubr").Value)
		End If

		mRetorno = 0
		Exit Sub

TrataErro:
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados")
		mRetorno = 2
	End Sub

	''' <summary>
	''' Advances the cursor opened by MontaSet and loads the new row; Retorno 1 marks the end or a
	''' missing cursor. Under On Error Resume Next a failed MoveNext is not reported here, while
	''' sMoveDados still reports its own failures.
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
		Else
			sMoveDados()
		End If
	End Sub

	''' <summary>
	''' Drops both references without calling Close on either; the connection is the one supplied
	''' through BDConexao.
	''' </summary>
	Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
		mDset = Nothing
		mCnx = Nothing
		GC.SuppressFinalize(Me)
	End Sub
End Class
